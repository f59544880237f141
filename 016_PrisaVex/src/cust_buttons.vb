' Draws a paged grid of clickable cells from the first table of a DataSet and reports clicks as
' Selected_Item events. Set_DataSource numbers the rows through a rowid column and calls
' Load_Page, which copies one page of rows into the fixed Items cells. Draw_Items then paints
' every cell into an offscreen bitmap, and OnPaint copies that bitmap to the screen with hover and
' selection frames on top. The cell layout is built only after OnCreateControl sets Loaded, and
' resizing rebuilds it. Mouse handlers map a pixel position to a cell by dividing by the cell
' size.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Data
Imports System.Windows.Forms
Imports System.IO
Imports PrisaVex.mycon


Public Class cust_buttons
    Inherits Control
    Public In_Design_Mode As Boolean = False
    ''' <summary>
    ''' Stays False until OnCreateControl runs. Until then Init_Items does nothing, so the column
    ''' and row setters only store their values.
    ''' </summary>
    Dim Loaded As Boolean = False
    Public dtItems As DataSet
    Private ColumnCount As Integer
    Private RowCount As Integer
    ''' <summary>
    ''' Cells are stored in column-major order, so index = column * Row_Count + row. With 3 rows,
    ''' the cell at column 1, row 2 is index 5, and page data fills down each column before moving
    ''' right. The list is Nothing until Init_Items first succeeds.
    ''' </summary>
    Private Items As List(Of Item)
    Dim pgno As Integer
    ''' <summary>
    ''' Offscreen image of the whole grid, rebuilt by Draw_Items and copied to the screen by
    ''' OnPaint.
    ''' </summary>
    Dim bit As Bitmap
    ''' <summary>
    ''' Cell size in pixels, from integer division, and zero until the grid is built. The mouse
    ''' handlers skip hit-testing while it is zero.
    ''' </summary>
    Dim rec_width As Integer
    Dim rec_height As Integer
    Dim Value_Member As String
    Dim _bcolor As SolidBrush
    Dim _forecolor As SolidBrush
    Dim _groupbcolor As SolidBrush
    Dim _groupforecolor As SolidBrush
    Dim Browse_Mode As Browsmode
    Dim string_format As New StringFormat()
    Dim tb_page_items As DataTable
    Public display_item_name As Boolean
    Public display_barcode As Boolean
    Public display_unit As Boolean
    Public Property Column_Count As Integer
        Get
            Return ColumnCount
        End Get
        Set(ByVal value As Integer)
            ColumnCount = value
            ' Rebuilds the cells with no data. The page is not reloaded here, so once loaded the
            ' grid shows blank cells until Load_Page or ResetControl runs.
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
    Public Property Page_No As Integer
        Get
            Return pgno
        End Get
        Set(ByVal value As Integer)
            ' Page numbers wrap: a negative value goes to the last page, Total_Page() - 1, and a
            ' value past the last page goes to 0. With 25 rows and 12 per page, Total_Page() is 3.
            If value < 0 Then
                value = Math.Max(Total_Page() - 1, 0)
            ElseIf value > Total_Page() - 1 Then
                value = 0
            End If
            pgno = value
            Load_Page(value)
        End Set
    End Property
    ''' <summary>
    ''' Returns the ceiling of the row count over the cells per page, e.g. 13 rows at 12 per page
    ''' gives 2. It returns 0 when there is no table, no rows or a zero-sized grid.
    ''' </summary>
    Private Function Total_Page() As Integer
        If Not dtItems Is Nothing AndAlso dtItems.Tables.Count <> 0 AndAlso dtItems.Tables(0).Rows.Count <> 0 Then
            If Item_Count_Per_Page > 0 Then
                Dim col_Rows = dtItems.Tables(0).Rows.Count
                Return CInt(Math.Ceiling(col_Rows / Item_Count_Per_Page))
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' When no brush was set, each read returns a new white brush rather than a stored default.
    ''' </summary>
    Public Property BColor As SolidBrush
        Get
            If Not IsNothing(_bcolor) Then Return _bcolor

            Return New SolidBrush(Color.White)
        End Get
        Set(ByVal value As SolidBrush)
            _bcolor = value
        End Set
    End Property
    ''' <summary>
    ''' Hides the inherited Color-typed ForeColor with a brush. Code holding the control as a plain
    ''' Control still sees the base property.
    ''' </summary>
    Public Shadows Property ForeColor As SolidBrush
        Get
            If Not IsNothing(_forecolor) Then Return _forecolor

            Return New SolidBrush(Color.Black)
        End Get
        Set(ByVal value As SolidBrush)
            _forecolor = value
        End Set
    End Property
    ''' <summary>
    ''' When set, this colour replaces the per-row btn_color for every cell in both Load_Page and
    ''' Draw_Items. Group_ForeColor must then be set too, since its Color is read without a check.
    ''' </summary>
    Public Property Group_BColor As SolidBrush
        Get
            Return _groupbcolor
        End Get
        Set(ByVal value As SolidBrush)
            _groupbcolor = value
        End Set
    End Property
    Public Property Group_ForeColor As SolidBrush
        Get
            Return _groupforecolor
        End Get
        Set(ByVal value As SolidBrush)
            _groupforecolor = value
        End Set
    End Property

    ''' <summary>
    ''' Binds the grid to the first table of dt_items and shows a page. A "rowid" column is added to
    ''' the caller's table when missing; an existing one is renumbered.
    ''' </summary>
    Public Sub Set_DataSource(ByVal dt_items As DataSet, ByVal ValueMember As String, ByVal BcColor As SolidBrush, ByVal fntcolor As SolidBrush, ByVal mode As Browsmode)
        Try
            Browse_Mode = mode
            BColor = BcColor
            ForeColor = fntcolor
            Value_Member = ValueMember

            If Not dt_items.Tables(0).Columns.Contains("rowid") Then dt_items.Tables(0).Columns.Add("rowid", GetType(Integer))
            ' This AcceptChanges commits any edits pending on the caller's DataSet, not just the
            ' new column.
            dt_items.AcceptChanges()
            Dim i As Integer
            ' Numbers the rows 0, 1, 2… in table order. Load_Page's filter relies on these numbers
            ' running consecutively from 0.
            For Each row As DataRow In dt_items.Tables(0).Rows
                row("rowid") = i
                i += 1
            Next
            ' Commits the rowid writes so the rows are left unmodified.
            dt_items.AcceptChanges()

            dtItems = dt_items
            Load_Page(0)
        Catch ex As Exception : Code.MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Groups shows the descr column and auto-selects the first cell of each page. Items builds the
    ''' text from name, barcode and unit according to the display flags.
    ''' </summary>
    Enum Browsmode
        Groups
        Items
    End Enum
    Public Sub Load_Page(ByVal pgno As Integer)
        Try
            ' Hover and selection are cleared first, even when the control has no size and nothing
            ' else happens.
            SelectedCell = Nothing : FocusedCell = Nothing
            If Me.Height > 0 AndAlso Me.Width > 0 Then
                string_format.Alignment = StringAlignment.Center
                string_format.FormatFlags = StringFormatFlags.FitBlackBox
                string_format.LineAlignment = StringAlignment.Center
                tb_page_items = New DataTable
                If Not IsNothing(dtItems) Then
                    Dim dv As New BindingSource(dtItems, dtItems.Tables(0).TableName)
                    Me.pgno = pgno
                    ' Only a lower bound is filtered. The view keeps every later row, and the loop
                    ' below takes the first Item_Count_Per_Page of them. For 3x4 cells and page 2
                    ' the filter is rowid>=24, so the cells get rows 24 to 35.
                    dv.Filter = "rowid>=" & pgno * Item_Count_Per_Page

                    tb_page_items = CType(dv.List, DataView).ToTable()
                End If

                Dim value As String = String.Empty

                For i As Integer = 0 To Item_Count_Per_Page - 1
                    If i >= tb_page_items.Rows.Count Then
                        ' Cells past the last row are blanked, so data from the previous page is
                        ' not kept.
                        Items(i).Item_Data = Nothing : Items(i).Value = Nothing
                    Else
                        Items(i).Item_Data = tb_page_items.Rows(i)

                        If Not IsNothing(Group_BColor) Then
                            Items(i).BackColor = Group_BColor.Color
                            Items(i).ForeColor = Group_ForeColor.Color
                        Else
                            ' btn_color and fnt_color hold a,r,g,b text. An empty or unparsable
                            ' value gives Color.Empty.
                            Items(i).BackColor = GetColor(Items(i).Item_Data("btn_color").ToString)
                            Items(i).ForeColor = GetColor(Items(i).Item_Data("fnt_color").ToString)
                        End If


                        If Browse_Mode = Browsmode.Groups Then
                            value = IsNull(tb_page_items.Rows(i)("descr"), "").ToString

                        Else
                            value = String.Empty
                            ' Each enabled part goes on its own line. If the name is turned off,
                            ' the text starts with a line break.
                            If display_item_name = True Then value = IsNull(tb_page_items.Rows(i)("name"), "").ToString
                            If display_barcode = True Then
                                value &= vbCrLf & IsNull(tb_page_items.Rows(i)("barcode"), "").ToString
                            End If

                            If display_unit = True Then
                                value &= vbCrLf & IsNull(tb_page_items.Rows(i)("unit"), "").ToString
                            End If
                        End If


                        Items(i).Value = value
                    End If
                Next

                Draw_Items()

                ' In Groups mode the first cell of every loaded page is selected and announced, so
                ' listeners react to a page change without a click.
                If Browse_Mode = Browsmode.Groups Then
                    If Not IsNothing(Items(0).Item_Data) Then
                        SelectedCell = Items(0)
                        RaiseEvent Selected_Item(SelectedCell)
                    End If
                End If
            End If
        Catch ex As Exception : Code.MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Parses four comma-separated integers in alpha, red, green, blue order, e.g. "255,0,128,0"
    ''' gives opaque green. A wrong part count or non-numeric text returns Color.Empty without a
    ''' message. A part outside 0..255 makes Color.FromArgb throw, which shows a message and also
    ''' returns Color.Empty.
    ''' </summary>
    Private Function GetColor(ByVal vl As String) As Color
        If String.IsNullOrWhiteSpace(vl) Then Return Color.Empty

        Try
            Dim parts = vl.Split(","c)
            If parts.Length <> 4 Then Return Color.Empty

            Dim a As Integer, r As Integer, g As Integer, b As Integer
            If Not Integer.TryParse(parts(0).Trim(), a) Then Return Color.Empty
            If Not Integer.TryParse(parts(1).Trim(), r) Then Return Color.Empty
            If Not Integer.TryParse(parts(2).Trim(), g) Then Return Color.Empty
            If Not Integer.TryParse(parts(3).Trim(), b) Then Return Color.Empty

            Return Color.FromArgb(a, r, g, b)
        Catch ex As Exception
            Code.MsgBox("GetColor: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Color.Empty
        End Try
    End Function


    Dim backbrush As New SolidBrush(Color.White)
    Dim fontbrush As New SolidBrush(Color.Black)
    ''' <summary>
    ''' Generation counter. Each Draw_Items call bumps it, and an older call still in its loop sees
    ''' the change and stops.
    ''' </summary>
    Dim drawGen As Integer
    Public Sub Draw_Items()
        Try
            If Me.Height > 0 AndAlso Me.Width > 0 Then
                string_format.Alignment = StringAlignment.Center
                string_format.FormatFlags = StringFormatFlags.FitBlackBox
                string_format.LineAlignment = StringAlignment.Center
                If Not IsNothing(bit) Then bit.Dispose()
                ' The bitmap is recreated at the current size on every call, so it always matches
                ' the control.
                bit = New Bitmap(Me.Width, Me.Height)
                drawGen += 1
                Dim myGen As Integer = drawGen
                Dim rec As New Rectangle
                For i As Integer = 0 To Item_Count_Per_Page - 1

                    ' DoEvents lets queued messages run mid-draw, and these can re-enter
                    ' Draw_Items, e.g. through a resize. The generation check then ends this older
                    ' pass, so only the newest pass finishes.
                    Application.DoEvents()
                    If myGen <> drawGen Then Exit For


                    If Not IsNothing(Group_BColor) Then
                        backbrush.Color = Group_BColor.Color
                        fontbrush.Color = Group_ForeColor.Color
                    Else
                        backbrush.Color = Items(i).BackColor
                        fontbrush.Color = Items(i).ForeColor
                    End If

                    rec = Items(i).Rec
                    Using g As Graphics = Graphics.FromImage(bit)
                        g.FillRectangle(backbrush, rec)
                        g.DrawRectangle(Pens.Gray, rec)
                    End Using

                    If (Not Items(i).Item_Data Is Nothing) Then
                        Using gr As Graphics = Graphics.FromImage(bit)
                            gr.DrawString(Items(i).Value, Me.Font, fontbrush, rec, string_format)

                            ' The img column is read for every filled cell, so the page table must
                            ' have it in both modes.
                            If IsDBNull(Items(i).Item_Data("img")) = False Then
                                Dim imgBytes As Byte() = TryCast(Items(i).Item_Data("img"), Byte())
                                If imgBytes IsNot Nothing AndAlso imgBytes.Length > 0 Then
                                    Using ms As New MemoryStream(imgBytes)
                                        Using itrn As New Bitmap(ms)
                                            ' The decoded image is copied so that Item_Image stays
                                            ' usable after the stream and the decoded bitmap are
                                            ' disposed. It is stretched over the whole cell, on
                                            ' top of the text.
                                            Items(i).Item_Image = New Bitmap(itrn)
                                            gr.DrawImage(Items(i).Item_Image, rec)
                                        End Using
                                    End Using
                                End If
                            End If
                        End Using
                    Else
                        Using gr As Graphics = Graphics.FromImage(bit)
                            gr.DrawString(String.Empty, Me.Font, Brushes.Black, rec, string_format)
                        End Using
                    End If
                Next
            End If
            GC.Collect()
            ' Refresh triggers OnPaint, which copies bit to the screen.
            Refresh()
        Catch ex As Exception : Code.MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Builds the cells only once the control is created and sized and both counts are positive.
    ''' Otherwise the previous Items list is kept.
    ''' </summary>
    Private Sub Init_Items()
        If Not Loaded Then Return
        If Me.Width <= 0 OrElse Me.Height <= 0 Then Return
        If Column_Count <= 0 OrElse Row_Count <= 0 Then Return
        Try
            Items = New List(Of Item)(Column_Count * Row_Count)

            ' Integer division leaves the remainder unused. A 400-pixel width with 3 columns gives
            ' 133-pixel cells and a 1-pixel strip on the right where hit-testing finds no cell.
            rec_width = Me.Width \ Column_Count
            rec_height = Me.Height \ Row_Count
            Dim i As Integer = 0
            For col As Integer = 0 To Column_Count - 1
                For row As Integer = 0 To Row_Count - 1
                    Dim Rec As Rectangle = New Rectangle(col * rec_width, row * rec_height, rec_width, rec_height)
                    Items.Add(New Item(i, Nothing, New Point(Rec.X, Rec.Y), String.Empty, Rec, Nothing, col, row, Color.White, Color.Black))
                    i += 1
                Next
            Next
            ' The cells are drawn empty here, because data is loaded only by Load_Page.
            Draw_Items()
        Catch ex As Exception : Code.MsgBox("Init_Items: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public ReadOnly Property Item_Count_Per_Page As Integer
        Get
            Return Column_Count * Row_Count
        End Get
    End Property
    ''' <summary>
    ''' The selection frame is drawn after the hover frame, so on the same cell the blue frame
    ''' covers the light-blue one. Both frames are inset 2 pixels from the cell edge.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If Not IsNothing(bit) Then
            e.Graphics.DrawImage(bit, 0, 0)
        End If
        If Not IsNothing(FocusedCell) Then
            pn.Color = Color.LightBlue
            e.Graphics.DrawRectangle(pn, FocusedCell.Rec.X + 2, FocusedCell.Rec.Y + 2, FocusedCell.Rec.Width - 4, FocusedCell.Rec.Height - 4)
        End If

        If Not IsNothing(SelectedCell) Then
            pn.Alignment = Drawing2D.PenAlignment.Center
            pn.Color = Color.Blue
            e.Graphics.DrawRectangle(pn, SelectedCell.Rec.X + 2, SelectedCell.Rec.Y + 2, SelectedCell.Rec.Width - 4, SelectedCell.Rec.Height - 4)
        End If
    End Sub
    ''' <summary>
    ''' One 3-pixel pen is shared by both frames, and its colour is set before each use.
    ''' </summary>
    Dim pn As New Pen(Brushes.Blue, 3)
    Dim FocusedCell As Item
    Public SelectedCell As Item
    ''' <summary>
    ''' One grid cell. Init_Items fixes its rectangle and its column and row, and Load_Page and
    ''' Draw_Items assign its data row, text, colours and image for the current page.
    ''' </summary>
    Public Class Item
        Public Rec As Rectangle
        Public Item_Data As DataRow
        Public Value As String
        Public Location As Point
        Public Column_Index As Integer
        Public Row_Index As Integer
        Public Item_Image As Image
        Public BackColor As Color
        Public ForeColor As Color
        Public Index As Integer
        Public Sub New(ByVal itemIndex As Integer, ByVal img As Image, ByVal loc As Point, ByVal vl As String, ByVal rc As Rectangle, ByVal dt As DataRow, ByVal Columnindx As Integer, ByVal rowindx As Integer, ByVal bc As Color, ByVal fnt As Color)
            Index = itemIndex
            Rec = rc : Item_Data = dt : Value = vl : Location = loc
            Column_Index = Columnindx : Row_Index = rowindx : Item_Image = img
            BackColor = bc : ForeColor = fnt
        End Sub
    End Class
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
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Fix(e.X / rec_width) truncates the floating-point quotient to a column index. With
        ' 133-pixel cells, X = 270 gives 2.03, so column 2. A point outside the grid matches no
        ' cell and clears the hover.
        If rec_width > 0 AndAlso rec_height > 0 Then FocusedCell = Items.Find(Function(m As Item) m.Column_Index = Fix(e.X / rec_width) AndAlso m.Row_Index = Fix(e.Y / rec_height))
        Refresh()
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' This is the first point where Loaded is set, so the grid is built here rather than in
        ' the property setters.
        Loaded = True
        ResetControl()
    End Sub

    Public Event Selected_Item(ByVal e As Item)
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Select Case (e.Button)
            Case MouseButtons.Left
                If rec_width > 0 AndAlso rec_height > 0 Then
                    SelectedCell = Items.Find(Function(m As Item) m.Column_Index = Fix(e.X / rec_width) AndAlso m.Row_Index = Fix(e.Y / rec_height))
                    ' The event is raised even when the click hits no cell or an empty cell.
                    ' Handlers can therefore receive Nothing, or an Item whose Item_Data is
                    ' Nothing.
                    RaiseEvent Selected_Item(SelectedCell)
                    Refresh()
                End If
        End Select
    End Sub
    Public Sub ResetControl()
        ' Init_Items must run before Load_Page, so that the page's rows go into the newly built
        ' cells.
        Init_Items()
        FocusedCell = Nothing
        Dim prevCell As Item = SelectedCell
        Load_Page(pgno)
        ' The rebuilt grid holds new Item objects on the same page, and Load_Page cleared the
        ' selection, so it is matched again by column and row.
        If IsNothing(SelectedCell) AndAlso Not IsNothing(prevCell) Then SelectedCell = Items.Find(Function(m As Item) m.Column_Index = prevCell.Column_Index AndAlso m.Row_Index = prevCell.Row_Index)
        Refresh()
    End Sub
    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' Each resize rebuilds the cells at the new size and reloads the current page.
        If Loaded Then ResetControl()
    End Sub
End Class
