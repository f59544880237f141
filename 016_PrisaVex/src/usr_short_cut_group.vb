' Shows the rows of a DataSet as a grid of tiles, one page of Column_Count × Row_Count rows at a
' time. Set_DataSource prepares the table (one row per item_code in Items mode, plus a "rowid"
' position column) and goes to page 0. The Page_No setter wraps out-of-range pages and calls
' Load_Page, which copies that page's rows into the tiles built by Init_Items. Draw_Items renders
' the tiles into an offscreen bitmap, which OnPaint copies to the screen before outlining the
' hovered and selected tiles. Nothing is built until OnCreateControl sets Loaded; after that every
' resize rebuilds the tiles and returns to page 0.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports LanriDex

Partial Public Class usr_short_cut_group
    Inherits Control
    Public In_Design_Mode As Boolean = False
    ''' <summary>
    ''' Set once by OnCreateControl; until then Init_Items builds nothing, so Column_Count,
    ''' Row_Count and the resize handler have no effect on the tiles.
    ''' </summary>
    Private Loaded As Boolean = False

    ''' <summary>
    ''' The data being paged; Set_DataSource leaves exactly one table in it with a "rowid" column,
    ''' which Load_Page uses to find where a page starts.
    ''' </summary>
    Public Property dtItems As DataSet

    Private ColumnCount As Integer
    Private RowCount As Integer

    ''' <summary>
    ''' Setting either count rebuilds the tiles at once (after load), so setting both builds twice;
    ''' the new tiles hold no data until a page is loaded again through Page_No, Set_DataSource or
    ''' ResetControl.
    ''' </summary>
    Public Property Column_Count As Integer
        Get
            Return ColumnCount
        End Get
        Set(ByVal value As Integer)
            ColumnCount = value
            Init_Items()
        End Set
    End Property

    Public Property Row_Count As Integer
        Get
            Return RowCount
        End Get
        Set(ByVal value As Integer)
            RowCount = value
            Init_Items()
        End Set
    End Property

    ''' <summary>
    ''' One entry per grid cell in column-major order: Init_Items adds column 0 top to bottom, then
    ''' column 1, so with 2 rows the index is column × 2 + row, and a page's rows fill the grid down
    ''' each column before moving right.
    ''' </summary>
    Public Items As List(Of Item) 'Each Item is List of ucItem
    ''' <summary>
    ''' One grid cell: its fixed rectangle and grid position, plus the row, display text, style and
    ''' decoded picture that Load_Page and Draw_Items put into it for the current page.
    ''' </summary>
    Public Class Item
        Public CL_Short_Cut As cl_shortcut
        Public Rec As Rectangle
        Public Item_Data As DataRow
        ''' <summary>
        ''' Display text built by Load_Page, one line per shown field; Draw_Items draws no text when
        ''' it is empty.
        ''' </summary>
        Public Value As String
        Public Location As Point
        Public Column_Index As Integer
        Public Row_Index As Integer
        ''' <summary>
        ''' Picture decoded lazily from the row's "img" column by Draw_Items and kept until
        ''' Load_Page or Init_Items disposes it.
        ''' </summary>
        Public Item_Image As Image
        ''' <summary>
        ''' Position in Items at creation; Location is the top-left corner of Rec.
        ''' </summary>
        Public Index As Integer
        Public Property Is_Group As Boolean
        Public Sub New(itemIndex As Integer, img As Image, loc As Point, vl As String, rc As Rectangle, dt As DataRow, Columnindx As Integer, rowindx As Integer, CLShortCut As cl_shortcut)
            MyBase.New()
            Index = itemIndex
            Rec = rc
            Item_Data = dt
            Value = vl
            Location = loc
            Column_Index = Columnindx
            Row_Index = rowindx
            Item_Image = img
            CL_Short_Cut = CLShortCut
        End Sub
    End Class

    ''' <summary>
    ''' Returns the first tile whose style has the given ID, or Nothing when none does.
    ''' </summary>
    Public Function Find_Item(ID As Integer) As Item
        Return Items.Find(Function(x) x.CL_Short_Cut.ID = ID)
    End Function

    Private pgno As Integer

    ''' <summary>
    ''' Offscreen back buffer, recreated at the control's size by each Draw_Items call.
    ''' </summary>
    Private bit As Bitmap
    ''' <summary>
    ''' Tile size from Init_Items; the mouse handlers divide pointer coordinates by it to find the
    ''' column and row.
    ''' </summary>
    Private rec_width As Integer
    Private rec_height As Integer
    ''' <summary>
    ''' Column whose value becomes the first text line of each tile in Items mode.
    ''' </summary>
    Private Value_Member As String
    Public Enum Browsmode
        Groups
        Items
    End Enum

    ''' <summary>
    ''' Chooses whether tiles take group colours and the group_name text, or item colours and the
    ''' item, barcode and unit lines.
    ''' </summary>
    Private Browse_Mode As Browsmode

    ''' <summary>
    ''' Style passed to Set_DataSource; in Items mode every tile refers to this one instance, and in
    ''' Groups mode it is the fallback when a row's own style cannot be read.
    ''' </summary>
    Private ItemStyle As cl_shortcut
    Private string_format As New StringFormat
    ''' <summary>
    ''' Copy of the data from the current page's first row onward; tiles' Item_Data point at rows of
    ''' this copy, not of dtItems, because DataView.ToTable builds a new table.
    ''' </summary>
    Private tb_page_items As DataTable

    Public display_item_name As Boolean
    Public display_barcode As Boolean
    Public display_unit As Boolean
    Private backbrush As New SolidBrush(Color.White)
    Private fontbrush As New SolidBrush(Color.Black)

    ''' <summary>
    ''' Navigation wraps around: with Total_Page() = 2, setting 3 gives page 0 and setting -1 gives
    ''' page 2. Any assignment, even of the current page, reloads and redraws.
    ''' </summary>
    Public Property Page_No As Integer
        Get
            Return pgno
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then
                Value = Total_Page()
            ElseIf Value > Total_Page() Then
                Value = 0
            End If

            pgno = Value
            Load_Page(Value)
        End Set
    End Property

    Public Function Total_Page() As Integer
        ' With no rows the expression is (0 - 1) \ n, and \ truncates toward zero, so an empty
        ' table still reports page 0. A zero per-page count returns 0 here, which keeps the
        ' division from running.
        If Item_Count_Per_Page > 0 Then
            If Not IsNothing(dtItems) Then

                ' Integer division; Page_No treats the result as the highest page index. With 25
                ' rows and 12 per page this gives 2, so pages 0, 1 and 2; 24 rows give pages 0 and 1.
                Return (dtItems.Tables(0).Rows.Count - 1) \ Item_Count_Per_Page
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Replaces the tables in the caller's DataSet with the prepared one, so that DataSet is
    ''' changed in place. Errors are shown in a message box; one raised before dtItems is assigned
    ''' leaves the old data in use.
    ''' </summary>
    Public Sub Set_DataSource(dt_items As DataSet, ValueMember As String, cl As cl_shortcut, mode As Browsmode)
        Try

            Browse_Mode = mode
            Value_Member = ValueMember

            ItemStyle = cl
            Dim _dt As DataTable = dt_items.Tables(0)
            ' Items mode keeps only the first row for each item_code: codes A, B, A keep the first
            ' and second rows.
            If mode = Browsmode.Items Then
                If _dt.Columns.Contains("item_code") Then

                    Dim View = New DataView(_dt)
                    Dim distinctValues As DataTable = View.ToTable(True, "item_code")
                    ' Clone copies the columns but no rows, and the clone belongs to no DataSet,
                    ' so it can be added to dt_items below.
                    Dim resultTable = _dt.Clone()
                    For Each row As DataRow In distinctValues.Rows
                        ' Single quotes are doubled so the code is a valid filter literal: ab'c
                        ' becomes 'ab''c'.
                        Dim f = _dt.Select($"item_code = '{row("item_code").ToString().Replace("'", "''")}'")
                        If f.Length > 0 Then
                            resultTable.ImportRow(f(0))
                        End If
                    Next
                    _dt = resultTable
                End If

            End If
            ' Positions are renumbered 0 to n-1 on every call, so rowid matches each row's order
            ' in the table Load_Page pages through.
            If Not _dt.Columns.Contains("rowid") Then
                _dt.Columns.Add("rowid", GetType(Integer))
            End If
            For i = 0 To _dt.Rows.Count - 1
                _dt.Rows(i)("rowid") = i
            Next

            ' Clearing first matters in Groups mode, where _dt is still the table already in this
            ' DataSet; adding it again without removing it would throw.
            dt_items.Tables.Clear()
            dt_items.Tables.Add(_dt)

            dtItems = dt_items
            ' New data starts on page 0, whatever page was shown before.
            Page_No = 0
        Catch ex As Exception
            MsgBox(ex.StackTrace, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the tiles with the rows of page pgno and redraws; the hover and selection are cleared
    ''' first, and errors are reported in a message box.
    ''' </summary>
    Public Sub Load_Page(pgno As Integer)
        Try
            ' Reset selections at page load
            SelectedCell = Nothing
            FocusedCell = Nothing

            ' Check if we can draw
            If Not (Height > 0 AndAlso Width > 0) OrElse dtItems Is Nothing Then
                ' Returning here leaves the tiles as they were, pictures included.
                Return
            End If

            ' Check if we have data
            If dtItems.Tables.Count = 0 OrElse dtItems.Tables(0).Rows.Count = 0 Then
                Return
            End If

            ' Check if Items list is initialized
            If Items Is Nothing Then
                Return ' Items will be initialized by Init_Items
            End If

            ' Load the data for this page
            string_format.Alignment = StringAlignment.Center
            string_format.FormatFlags = StringFormatFlags.FitBlackBox
            string_format.LineAlignment = StringAlignment.Center
            tb_page_items?.Dispose()
            tb_page_items = New DataTable
            ' First row of the page: page 2 with 3 × 4 tiles starts at rowid 24.
            Dim startRow As Integer = Math.Max(0, pgno * Item_Count_Per_Page)
            ' Get the DataView
            Dim dv = New DataView(dtItems.Tables(0))

            ' Apply the filter (only if 'rowid' exists)
            If dv.Table.Columns.Contains("rowid") Then
                ' Only a lower bound is set, so the copy holds every row from the page start to
                ' the end; the loop below uses just the first itemsToShow of them. Without a rowid
                ' column no filter applies and every page shows the first rows.
                dv.RowFilter = $"rowid >= {startRow}"
            End If

            ' Now convert to DataTable (with filter applied)
            tb_page_items = dv.ToTable()
            ' The pictures belong to the rows shown before; Draw_Items decodes them again for these.
            For Each pageItem In Items
                pageItem.Item_Image?.Dispose()
                pageItem.Item_Image = Nothing
            Next
            ' Normally equal to the tile count, since Init_Items builds Column_Count × Row_Count
            ' tiles.
            Dim itemsToShow As Integer = Math.Min(Item_Count_Per_Page, Items.Count)
            Dim dataRows As Integer = tb_page_items.Rows.Count
            ' Fill items with data or make them empty
            For i = 0 To itemsToShow - 1
                ' Tiles past the last row on the final page are emptied and get the shared style,
                ' so Draw_Items paints them as blank tiles.
                If i < dataRows Then
                    Dim dr = tb_page_items.Rows(i)

                    If Items(i) IsNot Nothing Then
                        Items(i).Item_Data = dr

                        ' Set short cut properties
                        If Browse_Mode = Browsmode.Groups Then
                            Try
                                ' Each group row carries its own style as XML; if reading it or
                                ' setting the group name throws (for example with no group_name
                                ' column), the tile falls back to the shared ItemStyle.
                                Dim GroupStyleXml As String = If(tb_page_items.Columns.Contains("group_style"), CStr(IsNull(dr("group_style"), "")), "")
                                Items(i).CL_Short_Cut = cl_shortcut.DeserializeShortcut(GroupStyleXml)
                                Items(i).CL_Short_Cut.GroupName = IsNull(dr("group_name"), "").ToString
                            Catch ex As Exception
                                Items(i).CL_Short_Cut = ItemStyle
                            End Try
                        Else
                            Items(i).CL_Short_Cut = ItemStyle
                        End If

                        ' Build display text
                        Dim sb As New Text.StringBuilder

                        If Browse_Mode = Browsmode.Groups Then
                            If tb_page_items.Columns.Contains("group_name") Then
                                sb.Append(IsNull(dr("group_name"), ""))
                            End If
                        Else
                            ' Each field is added only if the style enables it and the column
                            ' exists, one per line; with all three on, the text is name, barcode
                            ' and unit on three lines.
                            If Items(i).CL_Short_Cut.Display_Item_Name AndAlso tb_page_items.Columns.Contains(Value_Member) Then
                                sb.AppendLine(IsNull(dr(Value_Member), "").ToString)
                            End If
                            If Items(i).CL_Short_Cut.Display_barcode AndAlso tb_page_items.Columns.Contains("barcode") Then
                                sb.AppendLine(IsNull(dr("barcode"), "").ToString)
                            End If
                            If Items(i).CL_Short_Cut.Display_Barcode_Unit AndAlso tb_page_items.Columns.Contains("unit") Then
                                sb.AppendLine(IsNull(dr("unit"), "").ToString)
                            End If
                        End If
                        Console.WriteLine(sb)
                        ' TrimEnd drops the line break after the last field so no empty line is
                        ' measured when fitting the font.
                        Items(i).Value = sb.ToString.TrimEnd()
                    End If
                Else
                    If Items(i) IsNot Nothing Then
                        Items(i).Item_Data = Nothing
                        Items(i).Value = Nothing
                        Items(i).CL_Short_Cut = ItemStyle
                    End If
                End If
            Next

            ' Clear remaining items
            For i = itemsToShow To Items.Count - 1
                ' Tiles beyond the per-page count are cleared too; with Items built from the same
                ' counts this loop normally has nothing to do.
                If Items(i) IsNot Nothing Then
                    Items(i).Item_Data = Nothing
                    Items(i).Value = Nothing
                    Items(i).CL_Short_Cut = ItemStyle
                End If
            Next

            ' Draw the items
            Draw_Items()

            ' Set initial selection for groups mode
            If Browse_Mode = Browsmode.Groups AndAlso Items.Count > 0 AndAlso Items(0) IsNot Nothing AndAlso Items(0).Item_Data IsNot Nothing Then
                ' In Groups mode each page load selects the first tile and raises Selected_Item,
                ' so listeners see a group chosen without a click.
                SelectedCell = Items(0)
                RaiseEvent Selected_Item(SelectedCell)
            End If
        Catch ex As Exception
            MsgBox("Load_Page: " & ex.Message, MsgBoxStyle.Critical, "Load_Page", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Parses "r,g,b" text: "255,128,0" gives FromArgb(255, 128, 0). On any parse error a message
    ''' is shown and, as the function then has no return statement, Color.Empty is the result.
    ''' </summary>
    Public Function Get_color(vl As String) As Color
        Try
            Dim s = vl.Split(",")
            Return Color.FromArgb(CInt(s(0)), CInt(s(1)), CInt(s(2)))
        Catch ex As Exception
            MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Set while Draw_Items runs; a call made while one is running returns at once instead of
    ''' drawing into the same bitmap.
    ''' </summary>
    Private _isDrawing As Boolean = False

    ''' <summary>
    ''' Renders every tile of the page into a fresh back buffer, then invalidates so OnPaint shows
    ''' it; it does not paint the screen itself.
    ''' </summary>
    Private Sub Draw_Items()
        Try
            ' Prevent reentrancy during drawing
            If _isDrawing Then Return
            _isDrawing = True

            ' Skip drawing if control size is invalid
            If Width <= 0 OrElse Height <= 0 Then
                _isDrawing = False
                Return
            End If

            ' Skip if no items to draw
            If Items Is Nothing OrElse Items.Count = 0 Then
                ' Even with no tiles the buffer is replaced by a blank one, so an old grid is not
                ' shown.
                SafeResetBackBuffer() ' Clear any existing graphics
                _isDrawing = False

                Invalidate() ' Trigger repaint with empty canvas
                Return
            End If

            ' Initialize string format once if needed
            If string_format Is Nothing Then
                string_format = New StringFormat()
            End If

            ' Safely reset backbuffer
            SafeResetBackBuffer()

            Using g = Graphics.FromImage(bit)
                ' Set quality settings
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                g.Clear(Color.White)

                ' Calculate how many items to display based on current page
                Dim itemsToShow As Integer = Math.Min(Item_Count_Per_Page, Items.Count)

                ' Draw each item on this page
                For itemIndex = 0 To itemsToShow - 1
                    ' Skip invalid indices
                    If itemIndex < 0 OrElse itemIndex >= Items.Count Then Continue For

                    Dim cellItem As Item = Items(itemIndex)
                    If cellItem Is Nothing Then Continue For

                    Dim r As Rectangle = cellItem.Rec

                    ' Skip invalid rectangles
                    If r.Width <= 0 OrElse r.Height <= 0 Then Continue For

                    ' Get colors and font properties based on item type
                    Dim bkgColor As Color
                    Dim InnerBorderColor As Color
                    Dim fontColor As Color
                    Dim fontname As String
                    Dim fontsize As Single
                    Dim itemFontStyle As FontStyle

                    If cellItem.CL_Short_Cut IsNot Nothing Then
                        If Browse_Mode = Browsmode.Groups Then
                            bkgColor = cellItem.CL_Short_Cut.GroupBackColor
                            fontColor = cellItem.CL_Short_Cut.GroupFontColor
                            fontname = cellItem.CL_Short_Cut.GroupFontName
                            fontsize = cellItem.CL_Short_Cut.GroupFontSize
                            itemFontStyle = cellItem.CL_Short_Cut.GroupFontStyle
                        Else
                            bkgColor = cellItem.CL_Short_Cut.ItemsBackColor
                            fontColor = cellItem.CL_Short_Cut.ItemFontColor
                            fontname = cellItem.CL_Short_Cut.ItemFontName
                            fontsize = cellItem.CL_Short_Cut.ItemFontSize
                            itemFontStyle = cellItem.CL_Short_Cut.ItemsFontStyle
                        End If
                    Else
                        ' A tile with no style ends the loop, so it and all later tiles stay
                        ' white.
                        Exit For
                    End If
                    InnerBorderColor = Color.Black
                    ' Draw the outer rectangle with background color
                    Using bkgBrush As New SolidBrush(bkgColor)
                        g.FillRectangle(bkgBrush, r)
                    End Using

                    ' Draw the outer rectangle border with a simple approach
                    Using borderPen As New Pen(InnerBorderColor, 0.05)
                        ' Explicitly set the alignment to avoid size issues
                        borderPen.Alignment = PenAlignment.Inset
                        ' Calculate rectangle for the outer border (slightly inset for visibility)
                        g.DrawRectangle(borderPen, r.X, r.Y, r.Width - 1, r.Height - 1)
                    End Using

                    ' --- BEGIN PADDING LOGIC ---
                    ' Ensure padding doesn't make dimensions too small or negative
                    Dim minDimension As Integer = Math.Min(r.Width, r.Height)
                    ' Padding is 5% of the tile's shorter side, kept within 4..16 pixels: a 200 ×
                    ' 150 tile gets CInt(7.5) = 8, leaving a padded area of 184 × 134.
                    Dim cellPadding As Integer = CInt(minDimension * 0.05)
                    If cellPadding < 4 Then cellPadding = 4
                    If cellPadding > 16 Then cellPadding = 16 ' max padding

                    Dim paddedRect = New Rectangle(r.X + cellPadding, r.Y + cellPadding, r.Width - (cellPadding * 2), r.Height - (cellPadding * 2))

                    ' --- SAFEGUARD AGAINST INVALID RECTANGLES ---
                    If paddedRect.Width <= 0 OrElse paddedRect.Height <= 0 Then
                        ' Skip drawing this item if padding makes it too small
                        Continue For
                    End If

                    ' --- IMAGE/TEXT SPLIT LOGIC ---
                    ' Ensure image column width is reasonable
                    Dim imageColWidth As Integer = CInt(paddedRect.Width * 0.3) ' 30% for image
                    ' The picture column takes 30% of the padded width, within 40..128 pixels: 184
                    ' wide gives CInt(55.2) = 55.
                    If imageColWidth < 40 Then imageColWidth = 40
                    If imageColWidth > 128 Then imageColWidth = 128 ' cap image column width

                    ' Make sure image column isn't too wide
                    If imageColWidth > paddedRect.Width - 20 Then
                        ' If less than 20 pixels would remain for text, a third of the width (at
                        ' least 40) is used instead; a 50-wide area still gets 40, leaving 6
                        ' pixels of text width with padding 4.
                        imageColWidth = Math.Max(40, paddedRect.Width \ 3)
                    End If

                    Dim imageRect As Rectangle = New Rectangle(paddedRect.X, paddedRect.Y, imageColWidth, paddedRect.Height)
                    ' The text area starts one padding gap right of the picture column: with the
                    ' numbers above it is 184 - 55 - 8 = 121 wide.
                    Dim textRect As Rectangle = New Rectangle(paddedRect.X + imageColWidth + cellPadding, paddedRect.Y, paddedRect.Width - imageColWidth - cellPadding, paddedRect.Height)

                    ' Add safeguard for text rectangle
                    If textRect.Width < 1 Then textRect.Width = 1
                    If textRect.Height < 1 Then textRect.Height = 1

                    ' --- IMAGE LOGIC ---
                    If cellItem.Item_Image Is Nothing Then
                        Try
                            ' A row without an "img" column throws here and the tile simply has no
                            ' picture; a decoded picture is cached on the tile, so later redraws
                            ' of the same page skip decoding.
                            If cellItem.Item_Data IsNot Nothing AndAlso Not IsDBNull(cellItem.Item_Data("img")) Then
                                Dim do_value = CType(cellItem.Item_Data("img"), String)
                                cellItem.Item_Image = LanriDex.LanriDex.Base64ToImage(do_value)
                            End If
                        Catch
                        End Try
                    End If
                    Dim hasValidImage As Boolean = (cellItem.Item_Image IsNot Nothing AndAlso cellItem.Item_Image.Width > 0 AndAlso cellItem.Item_Image.Height > 0)

                    If Not hasValidImage Then
                        ' Without a usable picture the text takes the whole padded area and is
                        ' centred both ways below.
                        textRect = paddedRect
                    End If

                    ' The square side is the picture column width minus two paddings, or 80% of
                    ' its height if smaller: a 55 × 134 column with padding 8 gives min(39, 107) =
                    ' 39.
                    If hasValidImage Then
                        ' Ensure image isn't too large
                        Dim maxSquareSide As Integer = Math.Min(imageRect.Width - (cellPadding * 2), CInt(imageRect.Height * 0.8))
                        If maxSquareSide < 16 Then maxSquareSide = 16
                        If maxSquareSide > imageRect.Width - (cellPadding * 2) Then maxSquareSide = imageRect.Width - (cellPadding * 2)

                        ' Make sure maxSquareSide is valid
                        If maxSquareSide < 1 Then maxSquareSide = 1

                        ' The square is centred in the column: (55 - 39) \ 2 = 8 across and (134 -
                        ' 39) \ 2 = 47 down.
                        Dim squareX As Integer = imageRect.X + (imageRect.Width - maxSquareSide) \ 2
                        Dim squareY As Integer = imageRect.Y + (imageRect.Height - maxSquareSide) \ 2
                        Dim imageSquare As New Rectangle(squareX, squareY, maxSquareSide, maxSquareSide)

                        ' Fill the square with white (clears background)
                        Using whiteBrush As New SolidBrush(Color.White)
                            g.FillRectangle(whiteBrush, imageSquare)
                        End Using
                        ' Draw border for the image square
                        Using borderPen As New Pen(Color.Silver, 1.0F)
                            g.DrawRectangle(borderPen, imageSquare.X, imageSquare.Y, imageSquare.Width - 1, imageSquare.Height - 1)
                        End Using

                        ' Draw image centered inside the square
                        Dim imgW = cellItem.Item_Image.Width
                        Dim imgH = cellItem.Item_Image.Height
                        ' The picture keeps its aspect ratio and fits inside the square, and /
                        ' here is floating-point division: a 78 × 26 picture in a 39 square scales
                        ' by min(0.5, 1.5) = 0.5 to 39 × 13 and sits 13 pixels down.
                        Dim scaleFactor As Double = Math.Min(imageSquare.Width / imgW, imageSquare.Height / imgH)
                        Dim drawW = CInt(imgW * scaleFactor)
                        Dim drawH = CInt(imgH * scaleFactor)
                        Dim drawX As Integer = imageSquare.X + (imageSquare.Width - drawW) \ 2
                        Dim drawY As Integer = imageSquare.Y + (imageSquare.Height - drawH) \ 2
                        Dim drawRect As New Rectangle(drawX, drawY, drawW, drawH)
                        g.DrawImage(cellItem.Item_Image, drawRect)
                    End If

                    ' --- TEXT LOGIC ---
                    If Not String.IsNullOrEmpty(cellItem.Value) Then
                        Dim itemText As String = cellItem.Value
                        Dim maxFontSize As Single = fontsize
                        Dim minFontSize As Single = 6.0F
                        Dim textFont As Font = Nothing

                        Using measureG As Graphics = Graphics.FromImage(bit)
                            Dim sf As New StringFormat() With {
                                .Alignment = StringAlignment.Near,
                                .LineAlignment = StringAlignment.Near,
                                .Trimming = StringTrimming.EllipsisWord,
                                .FormatFlags = StringFormatFlags.LineLimit
                            }

                            ' Starts from the style's font size, taken in pixels, and steps down
                            ' by 0.5 until the text, wrapped to the text area's width, fits its
                            ' height or the size reaches 6; from 14 that is at most 16 steps. A
                            ' style size already below 6 is used as it is.
                            Dim currentFontSize As Single = maxFontSize
                            Do
                                If textFont IsNot Nothing Then
                                    textFont.Dispose()
                                    textFont = Nothing
                                End If

                                ' The previous trial font is disposed before each new one, so only
                                ' the final font outlives the loop.
                                textFont = New Font(fontname, currentFontSize, itemFontStyle, GraphicsUnit.Pixel)
                                Dim textSize = measureG.MeasureString(itemText, textFont, textRect.Width, sf)

                                If textSize.Height <= textRect.Height OrElse currentFontSize <= minFontSize Then
                                    Exit Do
                                End If
                                currentFontSize -= 0.5F
                                If currentFontSize < minFontSize Then
                                    currentFontSize = minFontSize
                                    Exit Do
                                End If
                            Loop
                        End Using

                        Using brush As New SolidBrush(fontColor)
                            Dim sf As New StringFormat() With {
                                .Alignment = StringAlignment.Near,
                                .LineAlignment = StringAlignment.Near,
                                .Trimming = StringTrimming.EllipsisWord,
                                .FormatFlags = StringFormatFlags.LineLimit
                            }

                            ' With a picture the text is left-aligned beside it and centred
                            ' vertically; without one it is centred both ways.
                            If hasValidImage Then
                                sf.LineAlignment = StringAlignment.Center
                            Else
                                sf.LineAlignment = StringAlignment.Center
                                sf.Alignment = StringAlignment.Center
                            End If

                            ' LineLimit shows only whole lines, and EllipsisWord ends cut text
                            ' with an ellipsis at a word boundary.
                            g.DrawString(itemText, textFont, brush, textRect, sf)
                        End Using

                        If textFont IsNot Nothing Then
                            textFont.Dispose()
                        End If
                    End If
                Next
            End Using

            ' Invalidate the control to refresh the display
            Invalidate()
        Catch ex As Exception
            MsgBox("Draw Error: " & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs on every exit, including the early returns and errors, so the reentrancy flag
            ' does not stay set.
            _isDrawing = False
        End Try
    End Sub
    ''' <summary>
    ''' Disposes the old bitmap before creating the new one so repeated redraws do not pile up GDI+
    ''' memory; the size is at least 1 × 1 because Bitmap rejects zero dimensions.
    ''' </summary>
    Private Sub SafeResetBackBuffer()
        ' Properly dispose existing backbuffer first
        If bit IsNot Nothing Then
            bit.Dispose()
            bit = Nothing
        End If

        ' Create new backbuffer with proper dimensions
        bit = New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1), PixelFormat.Format32bppPArgb)
    End Sub

    ''' <summary>
    ''' Rebuilds the tile list for the current size and counts, then redraws; before Loaded it does
    ''' nothing, and at zero width or height it only redraws. Old pictures are disposed first
    ''' because the new tiles start without them.
    ''' </summary>
    Public Sub Init_Items()
        Try
            If Loaded Then
                If Height > 0 AndAlso Width > 0 Then

                    Items?.ForEach(Sub(m) m.Item_Image?.Dispose())
                    Items = New List(Of Item)
                    Dim built = Items

                    ' With either count zero the loops below add no tiles; the whole-control size
                    ' is then used only by the mouse handlers, which find nothing.
                    If Row_Count = 0 Or Column_Count = 0 Then
                        rec_width = Width
                        rec_height = Height
                    Else
                        ' Tile size is rounded with CInt: 500 pixels across 3 columns gives 167.
                        rec_width = CInt(Width / Column_Count)
                        rec_height = CInt(Height / Row_Count)
                    End If
                    ' Columns form the outer loop, so Items runs down each column before moving
                    ' right.
                    For i = 0 To Column_Count - 1
                        For j = 0 To Row_Count - 1
                            ' Pending messages are processed here, so paint and mouse handlers can
                            ' run while Items is only partly filled. A resize among them rebuilds
                            ' the tiles itself, and this older build stops.
                            Application.DoEvents()
                            If Items IsNot built Then Return
                            Dim rec = New Rectangle(i * rec_width, j * rec_height, rec_width, rec_height)
                            ' Each tile gets its own new style object until Load_Page assigns the
                            ' page's style; the index is the tile's position in the list.
                            Items.Add(New Item(Items.Count, Nothing, New Point(rec.X, rec.Y), "", rec, Nothing, i, j, New cl_shortcut(0)))
                        Next
                    Next
                End If
                Draw_Items()
            End If
        Catch ex As Exception
            MsgBox(ex.StackTrace.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Zero when either count is zero, which makes Total_Page return 0 and Load_Page fill no tiles.
    ''' </summary>
    Public ReadOnly Property Item_Count_Per_Page As Integer
        Get
            Return Column_Count * Row_Count
        End Get
    End Property

    ''' <summary>
    ''' Tile under the mouse pointer, outlined in light blue; cleared when focus or the pointer
    ''' leaves and on every page load.
    ''' </summary>
    Private FocusedCell As Item

    ''' <summary>
    ''' Copies the back buffer, then outlines the hovered tile and the selected tile, the selected
    ''' one last so it shows on top when both are the same tile. Exceptions here are swallowed
    ''' without a message.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Try
            MyBase.OnPaint(e)

            ' Draw the offscreen backbuffer first (safe fallback is clearing).
            If bit IsNot Nothing Then
                e.Graphics.DrawImage(bit, 0, 0)
            Else
                ' backbuffer missing -> clear surface so we don't show stale content
                e.Graphics.Clear(Color.White)
            End If

            ' Defensive: guard against bad rectangle values which can cause huge allocations
            If FocusedCell IsNot Nothing Then
                Dim r As Rectangle = FocusedCell.Rec

                ' validate rect (non-empty, within reasonable bounds)
                If IsValidRect(r) Then
                    ' clamp rect to the client area to avoid GDI allocation / invalid width
                    r = ClampRectToClient(r)

                    Using focusPen As New Pen(Color.LightBlue, 2)
                        focusPen.Alignment = PenAlignment.Inset
                        ' The outline is inset 2 pixels on each side: a 150 × 100 tile gets a 146
                        ' × 96 rectangle.
                        e.Graphics.DrawRectangle(focusPen, r.X + 2, r.Y + 2, r.Width - 4, r.Height - 4)
                    End Using
                End If
            End If
            If SelectedCell IsNot Nothing Then
                Dim r As Rectangle = SelectedCell.Rec

                ' validate rect (non-empty, within reasonable bounds)
                If IsValidRect(r) Then
                    ' clamp rect to the client area to avoid GDI allocation / invalid width
                    r = ClampRectToClient(r)

                    Using focusPen As New Pen(Color.Blue, 2)
                        focusPen.Alignment = PenAlignment.Inset
                        e.Graphics.DrawRectangle(focusPen, r.X + 2, r.Y + 2, r.Width - 4, r.Height - 4)
                    End Using
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' Simple helper to verify rect sanity
    Private Function IsValidRect(r As Rectangle) As Boolean
        ' Rejects empty rectangles and ones with coordinates or sizes beyond fixed limits before
        ' any drawing uses them.
        If r.Width <= 0 OrElse r.Height <= 0 Then Return False
        ' reject absurd values that can cause huge allocations or native crashes
        If r.X < -10000 OrElse r.Y < -10000 Then Return False
        If r.Width > 100000 OrElse r.Height > 100000 Then Return False
        Return True
    End Function

    ' Clamp rectangle to the control's ClientSize to avoid drawing off-screen giant rectangles
    Private Function ClampRectToClient(r As Rectangle) As Rectangle
        ' Only the right and bottom edges are clipped; the width is not reduced when X is raised
        ' to 0. A rectangle at (-5, 10) of 100 × 50 in an 80-wide client becomes (0, 10) 80 × 50.
        Dim x As Integer = Math.Max(0, r.X)
        Dim y As Integer = Math.Max(0, r.Y)
        Dim w As Integer = r.Width
        Dim h As Integer = r.Height

        If x + w > ClientSize.Width Then w = Math.Max(0, ClientSize.Width - x)
        If y + h > ClientSize.Height Then h = Math.Max(0, ClientSize.Height - y)

        Return New Rectangle(x, y, w, h)
    End Function

    ''' <summary>
    ''' Tile chosen by the last left click, or by Load_Page in Groups mode; Load_Page clears it on
    ''' each page load and ResetControl restores it by position.
    ''' </summary>
    Public SelectedCell As Item
    ''' <summary>
    ''' The hover outline is removed and the control repainted at once with Refresh.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        FocusedCell = Nothing
        Refresh()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        FocusedCell = Nothing
        Refresh()
    End Sub

    Private pn As Pen = New Pen(Brushes.Blue, 3)
    ''' <summary>
    ''' Finds the hovered tile by dividing the pointer position by the tile size: with 150-pixel
    ''' tiles, X = 320 gives column Fix(2.13) = 2. Outside every tile the result is Nothing. The
    ''' tile size is zero until Init_Items has built the list, which keeps Find from running before
    ''' then; it repaints on every move.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Me.rec_width > 0 AndAlso Me.rec_height > 0 Then
            FocusedCell = Me.Items.Find(Function(m) m.Column_Index = Fix(e.X / Me.rec_width) AndAlso m.Row_Index = Fix(e.Y / Me.rec_height))
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Marking Loaded here, once the control is created, lets ResetControl build the tiles and load
    ''' page 0.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        Loaded = True
        ResetControl()
    End Sub

    ''' <summary>
    ''' With these styles all painting happens in OnPaint on a double buffer, and a size change
    ''' repaints the whole control.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        Select Case e.Button
            Case MouseButtons.Left
                If Me.rec_width > 0 AndAlso Me.rec_height > 0 Then
                    ' Uses the same column and row lookup as OnMouseMove; the event is raised even
                    ' when the click misses every tile (SelectedCell is Nothing) or lands on a
                    ' tile with no row.
                    SelectedCell = Me.Items.Find(Function(m) m.Column_Index = Fix(e.X / Me.rec_width) AndAlso m.Row_Index = Fix(e.Y / Me.rec_height))
                    RaiseEvent Selected_Item(SelectedCell)
                    Refresh()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the tiles, reloads page 0 and then selects the tile at the previously selected
    ''' column and row, without raising Selected_Item for it. In Groups mode Load_Page has already
    ''' raised the event for the first tile before this restore.
    ''' </summary>
    Public Sub ResetControl()
        Init_Items()
        FocusedCell = Nothing
        Dim prevCell As Item = SelectedCell
        Page_No = 0
        ' Init_Items has rebuilt the tiles and Load_Page cleared the selection, so it is looked up
        ' again by column and row in the new list.
        If Not IsNothing(prevCell) Then
            SelectedCell = Items.Find(Function(m) m.Column_Index = prevCell.Column_Index AndAlso m.Row_Index = prevCell.Row_Index)
        End If
        Refresh()
    End Sub
    ''' <summary>
    ''' Any size change after load rebuilds the grid and returns to page 0.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        If Loaded Then ResetControl()
    End Sub

    Private Sub usr_short_cut_group_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

    End Sub
    ''' <summary>
    ''' Raised with the clicked tile, which can be Nothing, and in Groups mode with the first tile
    ''' on each page load.
    ''' </summary>
    Public Event Selected_Item(e As Item)


End Class
