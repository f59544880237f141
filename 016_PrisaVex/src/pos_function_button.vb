''' <summary>
''' Shows the first table of a DataSet as a paged grid of clickable cells, each drawing one row's
''' text with that row's own colors and font. Set_DataSource numbers the rows in a rowid column and
''' opens page 0. Load_Page copies the current page's rows into the cell list built by Init_Items,
''' and Draw_Items renders them once into an off-screen bitmap. OnPaint copies that bitmap to the
''' screen and outlines the hovered and selected cells on top. Init_Items builds nothing until
''' OnCreateControl has set Loaded, and resizing or changing the grid shape rebuilds the cells, so
''' the cell list must exist before a page is loaded. A left click selects the cell under the mouse
''' and raises Selected_Item.
''' </summary>
Public Class pos_function_button
    Public Exception_Function As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' Set once by OnCreateControl; until then Init_Items builds no cells, so early property sets
    ''' or resizes leave Items empty.
    ''' </summary>
    Dim Loaded As Boolean = False
    Public dtItems As DataSet
    Dim ColumnCount As Integer
    Dim RowCount As Integer
    ''' <summary>
    ''' One Item per grid cell, in the column-major order Init_Items builds; Load_Page indexes it by
    ''' position on the page.
    ''' </summary>
    Dim Items As List(Of Item)
    Dim pgno As Integer
    ''' <summary>
    ''' Off-screen image of all cells, rebuilt by Draw_Items and copied to the screen by OnPaint.
    ''' </summary>
    Dim bit As Bitmap
    ''' <summary>
    ''' Cell size in pixels, also used to turn mouse coordinates into a column and row.
    ''' </summary>
    Dim rec_width As Integer
    Dim rec_height As Integer
    Public Value_Member As String  ' This is the value that will displayed in the item
    ''' <summary>
    ''' When set, this color fills every cell and the rows' backcolor column is not read;
    ''' Set_DataSource replaces it only with a non-Nothing value, so passing Nothing keeps the
    ''' previous one.
    ''' </summary>
    Dim BColor As Object
    Dim Browse_Mode As Browsmode
    Dim string_format As StringFormat = New StringFormat
    Dim pn As Pen = New Pen(Brushes.Blue, 3)

    Public Enum Browsmode
        Groups
        Items
    End Enum

    Public Class Item
        ''' <summary>
        ''' Cell bounds in control pixels; the fill, the text inset and both outlines are all
        ''' derived from it.
        ''' </summary>
        Public Rec As Rectangle
        Public Item_Data As DataRow
        Public Value As String
        Public Location As Point
        Public Column_Index As Integer
        ''' <summary>
        ''' Column and row position used by the hit tests in OnMouseMove, OnMouseDown and
        ''' ResetControl.
        ''' </summary>
        Public Row_Index As Integer
        Public Item_Image As Image
        Public BackColor As Color
        Public Index As Integer
        Public Sub New(itemIndex As Integer, img As Image, loc As Point, vl As String, rc As Rectangle, dt As DataRow, Columnindx As Integer, rowindx As Integer, bc As Color)
            Index = itemIndex
            Rec = rc
            Item_Data = dt
            Value = vl
            Location = loc
            Column_Index = Columnindx
            Row_Index = rowindx
            Item_Image = img
            BackColor = bc
        End Sub
    End Class



    Property Column_Count As Integer
        Get
            Return ColumnCount
        End Get
        Set(value As Integer)
            ' Rebuilds the cells empty at the new shape; their data comes back only on the next
            ' Load_Page.
            ColumnCount = value
            Init_Items()
        End Set
    End Property

    Property Row_Count As Integer
        Get
            Return RowCount
        End Get
        Set(value As Integer)
            RowCount = value
            Init_Items()
        End Set
    End Property

    Property Page_No As Integer
        Get
            Return pgno
        End Get
        Set(value As Integer)
            ' Out-of-range pages wrap around: with a last page of 2, setting -1 gives page 2 and
            ' setting 3 gives page 0.
            If value < 0 Then
                value = Total_Page()
            ElseIf value > Total_Page() Then
                value = 0
            End If
            ' Stored before Load_Page runs because Load_Page filters by the Page_No property, not
            ' by its argument.
            pgno = value
            Load_Page(value)
        End Set
    End Property

    Public Function Total_Page() As Integer
        If Not IsNothing(dtItems) Then
            ' This is the last page index, and Page_No accepts values from 0 up to this value
            ' inclusive. For example, 25 rows at 12 per page gives 2, so pages 0, 1 and 2 are
            ' accepted.
            Return Math.Max(0, CInt(Math.Ceiling(dtItems.Tables(0).Rows.Count / Item_Count_Per_Page)) - 1)
        End If
        Return 0
    End Function

    Public Sub Set_DataSource(dt_items As DataSet, ValueMember As String, BcColor As Object, mode As Browsmode)
        Try
            Browse_Mode = mode
            If Not IsNothing(BcColor) Then
                BColor = BcColor
            End If
            Value_Member = ValueMember
            ' The rowid column is added when missing; a DataSet passed again is renumbered.
            If Not dt_items.Tables(0).Columns.Contains("rowid") Then dt_items.Tables(0).Columns.Add("rowid", GetType(Integer))
            ' Commits pending changes before renumbering; the second AcceptChanges keeps the new
            ' rowid values from being left as pending edits.
            dt_items.AcceptChanges()
            Dim i As Integer
            For Each x As DataRow In dt_items.Tables(0).Rows
                x("rowid") = i
                i += 1
            Next
            dt_items.AcceptChanges()
            dtItems = dt_items
            ' New data starts on page 0, whatever page was shown before.
            Page_No = 0
        Catch ex As Exception
            ' Failures are caught and shown via MsgBox, so callers get no exception; a failure
            ' before dtItems is assigned leaves the previous data in place.
            MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub Load_Page(pgno As Integer)
        Try
            ' Selection and hover are cleared first because the same Item objects are about to
            ' hold different rows.
            SelectedCell = Nothing
            FocusedCell = Nothing
            ' Nothing happens at zero size, matching Init_Items, which builds no cells then.
            If Height > 0 AndAlso Width > 0 Then
                ' Initialize string formatting
                string_format.Alignment = StringAlignment.Center
                string_format.FormatFlags = StringFormatFlags.FitBlackBox
                string_format.LineAlignment = StringAlignment.Center


                Dim bd As BindingSource
                Dim dt_page As New DataTable
                If Not IsNothing(dtItems) Then
                    bd = New BindingSource(dtItems, dtItems.Tables(0).TableName)
                    ' Rows from the page's first rowid onward are taken, and the loop below keeps
                    ' only as many as fit. With 12 cells and Page_No 1, the filter starts at rowid
                    ' 12 and cells 0 to 11 get rows 12 to 23. If dtItems is Nothing, dt_page stays
                    ' empty and every cell is cleared.
                    bd.Filter = "rowid>=" & Page_No * Item_Count_Per_Page
                    dt_page = CType(bd.List, DataView).ToTable
                End If

                ' Create a new bitmap with the control's dimensions
                If bit IsNot Nothing Then bit.Dispose()
                bit = New Bitmap(Width, Height)

                ' Populate data into the Items array
                For i As Integer = 0 To Item_Count_Per_Page - 1
                    ' Items must already hold at least Item_Count_Per_Page cells from Init_Items;
                    ' cells past the remaining rows are cleared so the previous page's data is not
                    ' redrawn.
                    If i >= dt_page.Rows.Count Then
                        Items(i).Item_Data = Nothing
                        Items(i).Value = Nothing
                    Else
                        Items(i).Item_Data = dt_page.Rows(i)
                        ' The Value_Member column must exist in the table; a missing column throws
                        ' and is reported by the handler below.
                        Items(i).Value = dt_page.Rows(i)(Value_Member)
                    End If
                Next

                ' Draw items onto the bitmap
                Draw_Items()

                ' Set the first item as the selected cell if in Groups mode
                If Browse_Mode = Browsmode.Groups Then
                    ' In Groups mode the top-left cell is preselected when it has data, and
                    ' Selected_Item is not raised for it.
                    If Not IsNothing(Items(0).Item_Data) Then
                        SelectedCell = Items(0)
                    End If
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Parses the "A,R,G,B" text written by Set_Color, so "255,10,20,30" gives an opaque color with
    ''' red 10, green 20 and blue 30. On bad text the error is shown and the function returns the
    ''' default Color.
    ''' </summary>
    Public Function Get_color(vl As String) As Color
        Try
            Dim clr() As String = vl.Split(","c)
            Return Color.FromArgb(clr(0), clr(1), clr(2), clr(3))
        Catch ex As Exception
            MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Writes the alpha, red, green and blue components as comma-separated decimal text, in the
    ''' order Get_color reads them.
    ''' </summary>
    Public Function Set_Color(vl As Color) As String
        Return vl.A & "," & vl.R & "," & vl.G & "," & vl.B
    End Function

    Public Sub Draw_Items()
        Try
            If Height <= 0 OrElse Width <= 0 Then
                Return
            End If

            If Items Is Nothing OrElse Items.Count = 0 Then
                Return
            End If

            If string_format Is Nothing Then
                string_format = New StringFormat()
            End If
            With string_format
                .Alignment = StringAlignment.Center
                .LineAlignment = StringAlignment.Center
                .FormatFlags = StringFormatFlags.FitBlackBox
            End With

            If bit IsNot Nothing Then
                bit.Dispose()
                bit = Nothing
            End If

            bit = New Bitmap(Width, Height)

            ' Min keeps the loop inside Items when it holds fewer cells than one page.
            Dim itemsToDraw As Integer = Math.Min(Item_Count_Per_Page, Items.Count)
            ' The overlay image is loaded once per redraw and disposed together with the Graphics
            ' object when the loop ends.
            Using g As Graphics = Graphics.FromImage(bit), oldimgg As Image = My.Resources.buttoneff75x60
                g.SmoothingMode = Drawing2D.SmoothingMode.None
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
                For i As Integer = 0 To itemsToDraw - 1
                    Dim rec = Items(i).Rec
                    Dim cellBackColor As Color = SystemColors.Control

                    ' Color precedence: BColor applies to every cell. Otherwise the row's
                    ' backcolor is used as an ARGB integer, with white as the IsNull fallback.
                    ' Empty cells otherwise keep SystemColors.Control.
                    If BColor IsNot Nothing Then
                        cellBackColor = BColor
                    ElseIf Items(i).Item_Data IsNot Nothing Then
                        Dim backcolor_o = Items(i).Item_Data("backcolor")
                        cellBackColor = Color.FromArgb(IsNull(backcolor_o, Color.White.ToArgb))
                    End If

                    Using backBrush As New SolidBrush(cellBackColor)
                        g.FillRectangle(backBrush, rec)
                    End Using
                    g.DrawRectangle(Pens.Gray, rec)

                    ' Data cells need the font_name, font_size, font_style and forecolor columns;
                    ' reading a missing one throws, so drawing stops at that cell and the error is
                    ' shown.
                    If Items(i).Item_Data IsNot Nothing Then
                        Dim fontName As String = IsNull(Items(i).Item_Data("font_name"), "Tahoma")
                        Dim fontSize As Single = IsNull(Items(i).Item_Data("font_size"), 10.0F)
                        Dim cellFontStyle As FontStyle = DirectCast(IsNull(Items(i).Item_Data("font_style"), 0), FontStyle)

                        Dim forecolor_o = Items(i).Item_Data("forecolor")
                        Dim cellForeColor As Color = Color.FromArgb(IsNull(forecolor_o, Color.Black.ToArgb))

                        ' Because of GraphicsUnit.Pixel the font size is in pixels, not points;
                        ' the text is centered in the cell, inset by 2 pixels on each side.
                        Using cellFont As New Font(fontName, fontSize, cellFontStyle, GraphicsUnit.Pixel)
                            Using textBrush As New SolidBrush(cellForeColor)
                                Dim textRect As New Rectangle(rec.X + 2, rec.Y + 2, rec.Width - 4, rec.Height - 4)
                                g.DrawString(Items(i).Value, cellFont, textBrush, textRect, string_format)
                            End Using
                        End Using

                        ' The overlay is drawn after the text, stretched over the whole cell, and
                        ' only on cells that hold data.
                        If oldimgg IsNot Nothing Then
                            g.DrawImage(oldimgg, rec)
                        End If
                    Else
                        g.DrawString("", Font, Brushes.Black, rec, string_format)
                    End If
                Next
            End Using

            ' Requests a repaint so that OnPaint shows the new bitmap.
            Invalidate()

        Catch ex As Exception
            MsgBox("Draw_Items: " & ex.Message, MsgBoxStyle.Critical, "Draw_Items", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub Init_Items()
        Try

            ' Requires Loaded and a nonzero size; Column_Count and Row_Count divide the client
            ' area here, so both must be above zero.
            If Loaded AndAlso Height > 0 AndAlso Width > 0 Then
                If Items IsNot Nothing Then
                    Items.Clear()
                Else
                    Items = New List(Of Item)
                End If
                ' The quotient is rounded to the nearest integer when stored, so a width of 500
                ' over 3 columns gives 167-pixel cells.
                rec_width = (Width) / Column_Count
                rec_height = (Height) / Row_Count
                Dim c As Integer = Column_Count
                Dim r As Integer = Row_Count
                Dim i As Integer = 0
                ' Cells are added column by column, so Index equals column times Row_Count plus
                ' row. With 4 rows, Index 5 is column 1, row 1, and page data fills down each
                ' column before moving right.
                For x As Integer = 0 To c - 1
                    For y As Integer = 0 To r - 1
                        Dim rc As Rectangle = New Rectangle(x * rec_width, y * rec_height, rec_width, rec_height)
                        Items.Add(New Item(i, Nothing, New Point(rc.X, rc.Y), "", rc, Nothing, x, y, Color.White))
                        i += 1
                    Next
                Next
                ' Draws the new cells empty, since none of them holds a row yet.
                Draw_Items()
            End If
        Catch ex As Exception
            MsgBox("Init_Items: " & ex.Message, MsgBoxStyle.Critical, "Init_Items")
        Finally
            ' Runs after every rebuild, including ones that failed.
            GC.Collect()
            GC.WaitForPendingFinalizers() ' Wait for all finalizers to complete before continuing
        End Try
    End Sub

    ''' <summary>
    ''' Number of cells, which is also the number of rows shown per page; Total_Page and the page
    ''' filter both divide the table by it.
    ''' </summary>
    Public ReadOnly Property Item_Count_Per_Page As Integer
        Get
            Return Column_Count * Row_Count
        End Get
    End Property
    ''' <summary>
    ''' FocusedCell follows the mouse. SelectedCell is set by a click, by ResetControl or by
    ''' Load_Page in Groups mode, and callers may also assign it.
    ''' </summary>
    Dim FocusedCell As Item
    Public SelectedCell As Item


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Try
            MyBase.OnPaint(e)
            ' Set graphics quality
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

            ' Draw the bitmap
            If bit IsNot Nothing Then
                ' The bitmap already contains all the cells; the outlines below are drawn over it.
                e.Graphics.DrawImage(bit, 0, 0)
            End If

            ' Highlight the focused cell
            If FocusedCell IsNot Nothing Then
                Using gp As New Pen(Color.LightBlue)
                    e.Graphics.DrawRectangle(gp, New Rectangle(FocusedCell.Rec.X + 2, FocusedCell.Rec.Y + 2, FocusedCell.Rec.Width - 4, FocusedCell.Rec.Height - 4))
                End Using
            End If

            ' Highlight the selected cell
            If SelectedCell IsNot Nothing Then
                ' Drawn after the hover outline, so a cell that is both hovered and selected shows
                ' the blue selection outline.
                Using gp As New Pen(Color.Blue)
                    gp.Alignment = Drawing2D.PenAlignment.Center
                    e.Graphics.DrawRectangle(gp, New Rectangle(SelectedCell.Rec.X + 2, SelectedCell.Rec.Y + 2, SelectedCell.Rec.Width - 4, SelectedCell.Rec.Height - 4))
                End Using
            End If
        Catch ex As Exception
            ' Paint errors are only written to the console, so painting never opens a message box.
            Console.WriteLine("OnPaint: " & ex.Message)
        End Try
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        ' Clearing the hover and calling Refresh repaints at once, without the light blue outline.
        FocusedCell = Nothing
        Refresh()
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        FocusedCell = Nothing
        Refresh()
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Try
            MyBase.OnMouseMove(e)
            If rec_width > 0 AndAlso rec_height > 0 AndAlso Items IsNot Nothing AndAlso Items.Count > 0 Then
                ' Integer division maps a point to a cell: with cells of 100 by 80, a point at
                ' (250, 90) gives column 2, row 1. Points past the last cell find no Item and
                ' change nothing.
                Dim clm As Integer = e.X \ rec_width
                Dim clr As Integer = e.Y \ rec_height
                Dim cs As Item = Items.Find(Function(m) m.Column_Index = clm AndAlso m.Row_Index = clr)
                ' Repaints only when the hovered cell changes, not on every mouse move.
                If cs IsNot Nothing AndAlso (FocusedCell Is Nothing OrElse Not FocusedCell.Equals(cs)) Then
                    FocusedCell = cs
                    Invalidate()
                End If
            End If
        Catch ex As Exception
            MsgBox("OnMouseMove: " & ex.Message, MsgBoxStyle.Critical, "OnMouseMove", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        ' Loaded must be set before ResetControl runs, or Init_Items would build nothing.
        Loaded = True
        ResetControl()
    End Sub


    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        Try
            MyBase.OnMouseDown(e)
            ' Only the left button selects. A cell without data can still be selected, and
            ' handlers then receive an Item whose Item_Data is Nothing.
            If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso rec_width > 0 AndAlso rec_height > 0 AndAlso Items IsNot Nothing AndAlso Items.Count > 0 Then
                Dim clm As Integer = e.X \ rec_width
                Dim clr As Integer = e.Y \ rec_height
                Dim cs As Item = Items.Find(Function(m) m.Column_Index = clm AndAlso m.Row_Index = clr)
                If cs IsNot Nothing Then
                    SelectedCell = cs
                    RaiseEvent Selected_Item(SelectedCell)
                    Invalidate()
                End If
            End If
        Catch ex As Exception
            MsgBox("OnMouseDown: " & ex.Message, MsgBoxStyle.Critical, "OnMouseDown", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    Public Sub ResetControl()
        Try
            Init_Items()
            FocusedCell = Nothing
            ' Init_Items above replaced every Item, so the old selection is kept only to find the
            ' cell at the same column and row.
            Dim prevCell As Item = SelectedCell
            ' Load_Page reloads the page held by Page_No and clears the selection, reselecting the
            ' first cell only in Groups mode.
            Load_Page(0)

            ' Otherwise the previous column and row are reselected on the new cells, without
            ' raising Selected_Item.
            If SelectedCell Is Nothing AndAlso prevCell IsNot Nothing AndAlso Items IsNot Nothing AndAlso Items.Count > 0 Then
                Dim selColumn As Integer = prevCell.Column_Index
                Dim selRow As Integer = prevCell.Row_Index
                SelectedCell = Items.Find(Function(m) m.Column_Index = selColumn AndAlso m.Row_Index = selRow)
            End If

            Invalidate()
        Catch ex As Exception
            MsgBox("ResetControl: " & ex.Message, MsgBoxStyle.Critical, "ResetControl", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        Try
            MyBase.OnSizeChanged(e)
            ' Styles are set on each size change; while Loaded is still false, OnCreateControl
            ' builds the cells later instead.
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            SetStyle(ControlStyles.ResizeRedraw, True)
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            If Loaded AndAlso Width > 0 AndAlso Height > 0 Then
                ResetControl()
            End If
        Catch ex As Exception
            MsgBox("OnSizeChanged: " & ex.Message, MsgBoxStyle.Critical, "OnSizeChanged", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Raised only from OnMouseDown, carrying the clicked cell.
    ''' </summary>
    Public Event Selected_Item(e As Item)
End Class
