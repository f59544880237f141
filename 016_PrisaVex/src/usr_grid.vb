' Draws a scrollable, owner-painted grid from a DataSet. Table 0 supplies the rows, and Collaps
' takes child rows from table 1, matched by appoint_code. SetDataSource adds layout columns, and
' Update_Binding_Source copies table 0, sorted by time, into dt. init_rows turns the visible slice
' of dt into row and text GraphicsPaths, Draw_Rows and Draw_Columns render them into row_img and
' col_img, and OnPaint only copies those two bitmaps to the screen. Column definitions are rows of
' dst_columns, which Load creates, so Add_Column must follow Load and come before SetDataSource.
Imports System.Drawing.Drawing2D
Public Class usr_grid

    '================================================================================================================
    '  rows parameters
    Public v_scroll_value As Integer
    ''' <summary>
    ''' Rows that fit below the header, rounded, set in SizeChanged.
    ''' </summary>
    Private v_scroll_Height As Integer
    ''' <summary>
    ''' Highest valid row index, taken from Item_Count (row count minus 1); rows past it are never
    ''' laid out.
    ''' </summary>
    Public v_scroll_Max As Integer
    ''' <summary>
    ''' Rows moved per mouse-wheel notch.
    ''' </summary>
    Public v_scroll_value_step As Integer = 5
    ''' <summary>
    ''' Outlines of the visible rows, rebuilt by init_rows; its bounds also set the size of row_img.
    ''' </summary>
    Private rows_ground_pth As GraphicsPath
    ''' <summary>
    ''' Cell text turned into outlines, filled in black on top of the row backgrounds.
    ''' </summary>
    Private rows_font_pth As GraphicsPath
    ''' <summary>
    ''' Reset to the control width on every init_rows, so rows span the control.
    ''' </summary>
    Private row_width As Integer = 400
    Private row_img As Bitmap
    Private rowheight As Integer = 22
    Private row_img_location As Point
    Private top_index As Integer = 0
    ''' <summary>
    ''' Size of the visible window; init_rows draws Item_Per_Page + 1 rows, from v_scroll_value to
    ''' v_scroll_value + Item_Per_Page.
    ''' </summary>
    Private Item_Per_Page As Integer

    ''' <summary>
    ''' Sorted working copy of table 0; init_rows writes each visible row's layout into it and the
    ''' mouse handlers search it, so these layout values stay out of the caller's DataSet.
    ''' </summary>
    Private dt As DataTable
    Private start_init As Boolean
    ''' <summary>
    ''' Starts as a small blank bitmap so OnPaint has a header image before Draw_Columns first runs.
    ''' </summary>
    Private col_img As Bitmap = New Bitmap(10, 10)

    ''' <summary>
    ''' The clicked row; a DataItem whose ground_pth is Nothing draws no highlight, which is how
    ''' assigning New DataItem clears it.
    ''' </summary>
    Public Selected_Item As New DataItem
    Public Hovered_Item As New DataItem


    ''' <summary>
    ''' Up and Down move the window one row and relayout. At the top, Up returns False at once
    ''' without passing the key on, while Down relies on init_rows to stop at the last page. Other
    ''' keys go straight to the base handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Up
                Dim p = v_scroll_value_step
                If v_scroll_value = 0 Then Exit Function
                v_scroll_value_step = 1
                v_scroll_value -= 1
                v_scroll_value_step = p
                init_rows()
            Case Keys.Down
                Dim p = v_scroll_value_step
                v_scroll_value_step = 1
                v_scroll_value += 1
                v_scroll_value_step = p
                init_rows()
        End Select


        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    ''' <summary>
    ''' Changing the height relayouts at once, but Item_Per_Page is recomputed only in SizeChanged,
    ''' so the number of visible rows keeps its old value until the next resize.
    ''' </summary>
    Public Property row_height As Integer
        Get
            Return rowheight
        End Get
        Set(ByVal value As Integer)
            rowheight = value
            init_rows()
        End Set
    End Property
    ''' <summary>
    ''' Index of the last row rather than the count: 5 rows give 4, an empty table gives -1, and no
    ''' data source gives 0.
    ''' </summary>
    Public ReadOnly Property Item_Count As Integer
        Get
            If Not IsNothing(dst_rows) Then
                Return dst_rows.Tables(0).Rows.Count - 1
            Else
                Return 0
            End If
        End Get

    End Property
    ''' <summary>
    ''' Empties both the working copy and the caller's table 0 and drops the selected column and
    ''' row; Hovered_Item is kept until the mouse moves or leaves.
    ''' </summary>
    Public Sub Clear_Rows()
        If Not IsNothing(dt) Then dt.Rows.Clear()
        If Not IsNothing(dst_rows) Then
            If dst_rows.Tables.Count > 0 Then
                dst_rows.Tables(0).Rows.Clear()
            End If
        End If
        Selected_Column = Nothing
        Selected_Item = New DataItem
        Draw_Rows()
    End Sub
    Private dst_rows As DataSet
    Private dst_columns As DataSet
    ''' <summary>
    ''' Binds a DataSet and shows it from the top. It needs a table 0 with a time column for
    ''' sorting, and Load must already have built dst_columns, which Init_Columns reads.
    ''' </summary>
    Public Sub SetDataSource(ByVal dst As DataSet)
        dst_rows = dst
        ' Missing layout columns are added so the sorted copy carries them: init_rows fills x, y,
        ' rec and index, Row_Type marks child rows, and @@expand is read by Collaps.
        If Not dst_rows.Tables(0).Columns.Contains("x") Then dst_rows.Tables(0).Columns.Add("x", GetType(Integer))
        If Not dst_rows.Tables(0).Columns.Contains("y") Then dst_rows.Tables(0).Columns.Add("y", GetType(Integer))
        If Not dst_rows.Tables(0).Columns.Contains("rec") Then dst_rows.Tables(0).Columns.Add("rec", GetType(Rectangle))
        If Not dst_rows.Tables(0).Columns.Contains("index") Then dst_rows.Tables(0).Columns.Add("index", GetType(Integer))
        If Not dst_rows.Tables(0).Columns.Contains("Row_Type") Then dst_rows.Tables(0).Columns.Add("Row_Type", GetType(Row_Type))
        If Not dst_rows.Tables(0).Columns.Contains("@@expand") Then dst_rows.Tables(0).Columns.Add("@@expand", GetType(Boolean))
        Init_Columns()
        v_scroll_Max = Item_Count
        v_scroll_value = 0
        Update_Binding_Source()
        init_rows()
        dst_rows.Dispose()

    End Sub
    ''' <summary>
    ''' Rebuilds dt from the current table 0 ordered by time, discarding layout values stored in the
    ''' previous copy; ToTable returns a new table, so dt holds its own rows, separate from
    ''' dst_rows.
    ''' </summary>
    Public Sub Update_Binding_Source()
        If Not IsNothing(dst_rows) Then
            dt = New DataTable
            dt = dst_rows.Tables(0).Copy

            dt.Rows.Clear()
            Dim bs As New BindingSource(dst_rows, dst_rows.Tables(0).TableName)
            bs.Sort = "time ASC"
            dt = CType(bs.List, DataView).ToTable
        End If
    End Sub
    ''' <summary>
    ''' Replaces the child rows shown in table 0 with those of the selected row: rows with a nonzero
    ''' Row_Type are removed, then each row of table 1 with the same appoint_code is inserted after
    ''' the parent as an Embeded row.
    ''' </summary>
    Public Sub Collaps()
        If Not IsNothing(dst_rows) Then
            ' Nothing happens when the selected row has no appoint_code.
            If IsDBNull(Selected_Item.dr("appoint_code")) Then Exit Sub
            If mycon.IsNull(Selected_Item.dr("@@expand"), False) = False Then
                Dim appoint_code As String = Selected_Item.dr("appoint_code")
                Dim dat As Date = Selected_Item.dr("time")
                ' Selected_Item.dr belongs to the sorted copy dt, so the matching row in the
                ' caller's table is found again by appoint_code; the first match is the parent.
                Dim Parent = dst_rows.Tables(0).Select("appoint_code='" & appoint_code & "'")(0)
                Dim child = dst_rows.Tables(1).Select("appoint_code='" & appoint_code & "'")
                If child.Length > 0 Then
                    ' Children inserted by an earlier call, for this or any other parent, are
                    ' dropped first along with any other nonzero Row_Type rows.
                    For Each item_row In dst_rows.Tables(0).Select("Row_Type<>0")
                        dst_rows.Tables(0).Rows.Remove(item_row)
                    Next
                    dst_rows.AcceptChanges()
                    Dim datt As String
                    For Each iitem In child
                        Dim drw As DataRow = dst_rows.Tables(0).NewRow

                        ' The parent's index is looked up on each pass because insertions shift
                        ' rows. Each child goes directly below the parent, so in table order later
                        ' children sit above earlier ones, and dt's time sort decides the display
                        ' order.
                        Dim ind = dst_rows.Tables(0).Rows.IndexOf(Parent)


                        dst_rows.Tables(0).Rows.InsertAt(drw, ind + 1)
                        Dim newdate As String
                        ' Times are chained: the first child takes the parent's time, and each
                        ' later child adds its own qty in minutes to the previous child's time.
                        ' For a parent at time T with children of qty 15 and 30, they get T and T
                        ' + 30 minutes. The value is carried as a string, so CDate parses it back
                        ' with the current culture.
                        If IsNothing(datt) Then
                            newdate = dat
                        Else
                            newdate = DateAdd(DateInterval.Minute, CDbl(mycon.IsNull(iitem.Item("qty"), 0)), CDate(datt))
                        End If

                        drw.Item("time") = newdate
                        drw.Item("pat_name") = iitem.Item("item_master_en_name")
                        drw.Item("Row_Type") = Row_Type.Embeded

                        datt = newdate
                    Next
                    ' Scroll limit, sorted copy and layout are refreshed to include the new rows.
                    v_scroll_Max = Item_Count
                    Update_Binding_Source()
                    init_rows()
                End If

            End If

        End If
    End Sub
    ''' <summary>
    ''' Lays out the visible slice of dt. For each row in the window, it adds the background
    ''' rectangle and cell text to the two paths and stores the row's geometry in dt, then rebuilds
    ''' the header and both bitmaps and repaints. Nothing happens in design mode or before a data
    ''' source is bound.
    ''' </summary>
    Public Sub init_rows()
        If Me.DesignMode Then Exit Sub
        start_init = True
        row_width = Me.Width
        If Not IsNothing(dt) Then
            ' With no rows only the header is drawn; the empty paths make Draw_Rows produce a 2 by
            ' 2 blank row image.
            If dt.Rows.Count = 0 Then
                rows_ground_pth = New GraphicsPath
                rows_font_pth = New GraphicsPath
                Init_Columns()
                Draw_Rows()
                GC.Collect()
                Me.Refresh()
                Exit Sub
            Else

            End If
            ' A negative value is replaced by 0, the top row.
            If v_scroll_value < 0 Then v_scroll_value = 0

            ' If the window runs past the last row, it is pulled back to end on it. With
            ' v_scroll_Max 49, Item_Per_Page 10 and value 45, value becomes 39 and rows 39 to 49
            ' are shown; with fewer rows than a page it becomes 0.
            If v_scroll_value + Item_Per_Page < v_scroll_Max Then ' we go down
            Else ' hold
                If Item_Per_Page + v_scroll_value > v_scroll_Max Then v_scroll_value = Math.Max(0, v_scroll_Max - Item_Per_Page)
            End If
            rows_ground_pth = New GraphicsPath
            rows_font_pth = New GraphicsPath
            Dim dex As Integer = 0
            For i = v_scroll_value To Item_Per_Page + v_scroll_value
                ' Stops at the last row when the list is shorter than a page.
                If i > v_scroll_Max Then Exit For
                If i < 0 Then  ' we go up 
                    Exit For
                End If
                ' rec is the row's slot on screen, counted from the top of the row image by dex,
                ' not by the row index.
                Dim rec As Rectangle = New Rectangle(0, dex * row_height, row_width, row_height)
                ' Any Row_Type other than Embeded is written back as Normal.
                Dim current_row_type As Row_Type = mycon.IsNull(dt.Rows(i).Item("Row_Type"), 0)
                Select Case current_row_type
                    Case Row_Type.Embeded
                        dt.Rows(i).Item("Row_Type") = Row_Type.Embeded
                        dt.Rows(i).Item("x") = rec.X
                        ' y is the bottom edge of row i in the whole list, (i + 1) * row_height,
                        ' whatever the scroll position; the mouse handlers add the scroll offset
                        ' to match it.
                        dt.Rows(i).Item("y") = (i * row_height) + row_height
                        dt.Rows(i).Item("rec") = rec
                        dt.Rows(i).Item("index") = i
                        ' Child rows are drawn 100 pixels to the right, both background and text.
                        rows_ground_pth.AddRectangle(New Rectangle(rec.X + 100, rec.Y, rec.Width, rec.Height))
                        For cc As Integer = 0 To dst_columns.Tables(0).Rows.Count - 1
                            Dim field As String = dst_columns.Tables(0).Rows(cc).Item("Name")
                            Dim Font_Family As String = dst_columns.Tables(0).Rows(cc).Item("Value_Type").name
                            Dim xrec As Rectangle = dst_columns.Tables(0).Rows(cc).Item("Rec")

                            ' Each cell is the field named by the column, formatted with the
                            ' column's Value_Format through Format and placed in the column's
                            ' horizontal span within the row's slot.
                            Dim xa As String = mycon.IsNull(dst_columns.Tables(0).Rows(cc).Item("Value_Format"), "")
                            Dim fldvalue = mycon.IsNull(dt.Rows(i).Item(field), "")
                            Dim xfont As Font = dst_columns.Tables(0).Rows(cc).Item("Font")
                            Dim str_format As System.Drawing.StringFormat
                            If Not IsNothing(dst_columns.Tables(0).Rows(cc).Item("Str_format")) Then
                                str_format = dst_columns.Tables(0).Rows(cc).Item("Str_format")
                            Else
                                str_format = System.Drawing.StringFormat.GenericDefault

                            End If

                            rows_font_pth.AddString(Format(fldvalue, xa), xfont.FontFamily, xfont.Style, xfont.Size, New Rectangle(rec.X + xrec.X + 100, rec.Y, xrec.Width, rec.Height), str_format)
                        Next
                    Case Else
                        dt.Rows(i).Item("Row_Type") = Row_Type.Normal
                        dt.Rows(i).Item("x") = rec.X
                        dt.Rows(i).Item("y") = (i * row_height) + row_height
                        dt.Rows(i).Item("rec") = rec
                        dt.Rows(i).Item("index") = i
                        rows_ground_pth.AddRectangle(rec)
                        For cc As Integer = 0 To dst_columns.Tables(0).Rows.Count - 1
                            Dim field As String = dst_columns.Tables(0).Rows(cc).Item("Name")
                            Dim Font_Family As String = dst_columns.Tables(0).Rows(cc).Item("Value_Type").name
                            Dim xrec As Rectangle = dst_columns.Tables(0).Rows(cc).Item("Rec")

                            Dim xa As String = mycon.IsNull(dst_columns.Tables(0).Rows(cc).Item("Value_Format"), "")
                            Dim fldvalue = mycon.IsNull(dt.Rows(i).Item(field), "")
                            Dim xfont As Font = dst_columns.Tables(0).Rows(cc).Item("Font")
                            Dim str_format As System.Drawing.StringFormat
                            If Not IsNothing(dst_columns.Tables(0).Rows(cc).Item("Str_format")) Then
                                str_format = dst_columns.Tables(0).Rows(cc).Item("Str_format")
                            Else
                                str_format = System.Drawing.StringFormat.GenericDefault

                            End If
                            ' Normal rows use the same cell layout without the 100-pixel indent.
                            rows_font_pth.AddString(Format(fldvalue, xa), xfont.FontFamily, xfont.Style, xfont.Size, New Rectangle(rec.X + xrec.X, rec.Y, xrec.Width, rec.Height), str_format)
                        Next
                End Select

                dex += 1
            Next
            Init_Columns()
            Draw_Rows()
            GC.Collect()
            Me.Refresh()
            start_init = False
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Renders the row paths into a new row_img sized to the path bounds plus 2 pixels, then
    ''' redraws the header image in every case. Layers go grid lines, hover outline, selection fill,
    ''' then text, so the fill never covers the text.
    ''' </summary>
    Public Sub Draw_Rows()
        If Not IsNothing(dt) Then
            If dt.Rows.Count = 0 Then
                row_img = New Bitmap(CInt(rows_ground_pth.GetBounds.Width + 2), CInt(rows_ground_pth.GetBounds.Height + 2))
                Dim g As Graphics = Graphics.FromImage(row_img)
                g.Clear(Color.White)
                Draw_Columns()
                Exit Sub
            Else

            End If
            If Not IsNothing(rows_ground_pth) Then
                row_img = New Bitmap(CInt(rows_ground_pth.GetBounds.Width + 2), CInt(rows_ground_pth.GetBounds.Height + 2))
                Dim g As Graphics = Graphics.FromImage(row_img)
                g.Clear(Color.White)
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                g.CompositingMode = CompositingMode.SourceOver
                g.InterpolationMode = InterpolationMode.HighQualityBicubic
                g.CompositingQuality = CompositingQuality.HighQuality
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                g.DrawPath(Pens.LightGray, rows_ground_pth)
                If Not IsNothing(Hovered_Item.ground_pth) Then
                    ' The gradient runs over one row height from the top and tiles beyond it;
                    ' since every row slot starts at a multiple of row_height, each highlighted
                    ' row gets the same shading.
                    Dim br As LinearGradientBrush = New LinearGradientBrush(New Point(row_height / 2, 0), New Point(row_height / 2, row_height), Color.SlateBlue, Color.DarkGray)
                    Dim pn As New Pen(br, 2)
                    g.DrawPath(pn, Hovered_Item.ground_pth)
                    pn.Dispose()
                    br.Dispose()
                End If

                If Not IsNothing(Selected_Item.ground_pth) Then
                    Dim br As LinearGradientBrush = New LinearGradientBrush(New Point(row_height / 2, 0), New Point(row_height / 2, row_height), Color.LightSkyBlue, Color.LightBlue)
                    g.FillPath(br, Selected_Item.ground_pth)
                    br.Dispose()
                End If
                g.FillPath(Brushes.Black, rows_font_pth)
                g.Dispose()
            End If

        End If
        Draw_Columns()
    End Sub
    'column
    Private Column_Header_gpth As GraphicsPath
    Private Column_Header_Caption_gpth As GraphicsPath
    Private ColumnHeaderheight As Integer = 22
    ''' <summary>
    ''' Renders the header paths built by Init_Columns into col_img. It does nothing before
    ''' Init_Columns has run, and a header height of 0 or less leaves the previous col_img in place.
    ''' </summary>
    Public Sub Draw_Columns()
        If Not IsNothing(Column_Header_gpth) Then
            If Column_Header_height <= 0 Then Exit Sub
            col_img = New Bitmap(CInt(Column_Header_gpth.GetBounds.Width + 2), CInt(Column_Header_gpth.GetBounds.Height + 2))
            Dim g As Graphics = Graphics.FromImage(col_img)
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

            Dim br As LinearGradientBrush = New LinearGradientBrush(New Point(Column_Header_height / 2, 0), New Point(Column_Header_height / 2, Column_Header_height), Color.Beige, Color.DarkGray)
            g.FillPath(br, Column_Header_gpth)
            g.DrawPath(Pens.Black, Column_Header_gpth)
            g.FillPath(Brushes.Black, Column_Header_Caption_gpth)
            br.Dispose()
            ' The selected column is outlined in red and then traced again with a red-to-yellow
            ' gradient pen.
            If Not IsNothing(Selected_Column) Then g.DrawPath(Pens.Red, Selected_Column.Item("ground_pth"))

            If Not IsNothing(Selected_Column) Then
                Dim br1 As LinearGradientBrush = New LinearGradientBrush(New Point(Column_Header_height / 2, 0), New Point(Column_Header_height / 2, Column_Header_height), Color.Red, Color.Yellow)
                Dim pn As New Pen(br1, 1)
                g.DrawPath(pn, Selected_Column.Item("ground_pth"))
                pn.Dispose()
                br1.Dispose()
            End If
            g.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Paints only the prepared bitmaps: rows start at the header height and the header sits at the
    ''' top. Nothing is drawn until row_img exists.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If IsNothing(row_img) Then Exit Sub
        e.Graphics.DrawImage(row_img, 0, Column_Header_height)
        If Not IsNothing(col_img) Then e.Graphics.DrawImage(col_img, 0, 0)
        GC.Collect()
    End Sub


#Region "events"
    '================================================================================================================
#Region "Selected_Item"
    ''' <summary>
    ''' Raised when a click lands on a row, with that row from dt.
    ''' </summary>
    Public Event _Selected_Item(ByVal dr As DataRow)
#End Region
    '================================================================================================================
#Region "Hovered_Item"
    ''' <summary>
    ''' Raised on each mouse move over a row, with that row from dt.
    ''' </summary>
    Public Event _Hovered_Item(ByVal dr As DataRow)
#End Region
#End Region
    ''' <summary>
    ''' Builds the column definition table that Add_Column, Init_Columns and init_rows read, so they
    ''' need Load to have run; its x and Width fields also serve the header hit test.
    ''' </summary>
    Private Sub usr_grid_Load(sender As Object, e As EventArgs) Handles Me.Load
        dst_columns = New DataSet
        dst_columns.Tables.Add("columns", "columns")
        dst_columns.Tables("columns").Columns.Add("Index", GetType(Integer))
        dst_columns.Tables("columns").Columns.Add("Width", GetType(Integer))
        dst_columns.Tables("columns").Columns.Add("Caption", GetType(String))
        dst_columns.Tables("columns").Columns.Add("Name", GetType(String))
        dst_columns.Tables("columns").Columns.Add("Rec", GetType(Rectangle))
        dst_columns.Tables("columns").Columns.Add("ground_pth", GetType(GraphicsPath))
        dst_columns.Tables("columns").Columns.Add("Value_Type", GetType(Type))
        dst_columns.Tables("columns").Columns.Add("Value_Format", GetType(String))
        dst_columns.Tables("columns").Columns.Add("Str_format", GetType(StringFormat))
        dst_columns.Tables("columns").Columns.Add("Font", GetType(Font))
        dst_columns.Tables("columns").Columns.Add("x", GetType(Integer))
        dst_columns.Tables("columns").Columns.Add("y", GetType(Integer))
        dst_columns.Tables("columns").Columns.Add("column_font", GetType(Font))
        dst_columns.Tables("columns").Columns.Add("column_Str_format", GetType(StringFormat))

    End Sub

    Private Sub usr_grid_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Me.Focus()
        'header
        Select Case e.Y
            ' A click exactly on the header's bottom edge, where e.Y equals Column_Header_height,
            ' matches neither case and is ignored.
            Case Is < Column_Header_height
                If Not IsNothing(dst_columns) Then
                    ' Finds the column whose span x .. x + Width contains the pointer; both ends
                    ' are inclusive, so a shared edge pixel matches two columns and the first
                    ' returned is taken.
                    Dim col = dst_columns.Tables("columns").Select(e.X & " >= x   and  " & e.X & " <= (x+width)")
                    If col.Length > 0 Then
                        Selected_Column = col(0)
                        Draw_Rows()
                        Me.Refresh()
                    End If
                End If
            Case Is > Column_Header_height
                If Not IsNothing(dt) Then
                    ' Converts the click to a list position, Y = e.Y - header + row_height *
                    ' v_scroll_value, and finds rows whose stored bottom edge lies in Y .. Y +
                    ' row_height. With header and rows 22 high, scrolled to the top, e.Y 30 gives
                    ' 8 .. 30 and hits row 0 (y 22). e.Y 44 gives 22 .. 44 and matches rows 0 and
                    ' 1, and the index desc sort picks row 1.
                    Dim Row = dt.Select("y >= " & e.Y + (row_height * v_scroll_value) - Column_Header_height & " and y <= " & e.Y + (row_height * v_scroll_value) + row_height - Column_Header_height, "index desc")

                    If Row.Length > 0 Then
                        Selected_Item = New DataItem
                        Selected_Item.dr = Row(0)
                        ' The highlight path is built once, from the row's rec, its slot in the
                        ' current window.
                        Selected_Item.ground_pth = New GraphicsPath
                        Selected_Item.ground_pth.AddRectangle(Row(0).Item("rec"))

                        RaiseEvent _Selected_Item(Row(0))
                        Draw_Rows()
                        Me.Refresh()
                    End If
                    ' A double click raises Row_Double_Clicked with Selected_Item even when this
                    ' click hit no row, in which case it carries the earlier selection.
                    If e.Clicks = 2 Then
                        RaiseEvent Row_Double_Clicked(Selected_Item)

                    End If
                End If

        End Select

        GC.Collect()
    End Sub

    ''' <summary>
    ''' Leaving the control drops the hover highlight and redraws.
    ''' </summary>
    Private Sub usr_doctorlist_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Hovered_Item = New DataItem
        Draw_Rows()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Hover uses the same hit tests as MouseDown. Over the header it changes Selected_Column just
    ''' as a click does; over rows it sets Hovered_Item and raises _Hovered_Item.
    ''' </summary>
    Private Sub usr_doctorlist_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        Select Case e.Y
            Case Is < Column_Header_height
                If Not IsNothing(dst_columns) Then
                    Dim col = dst_columns.Tables("columns").Select(e.X & " >= x   and  " & e.X & " <= (x+width)")
                    If col.Length > 0 Then
                        Selected_Column = col(0)
                        Draw_Rows()
                        Me.Refresh()
                    End If
                End If

            Case Is > Column_Header_height
                If Not IsNothing(dt) Then
                    Dim Row = dt.Select("y >= " & e.Y + (row_height * v_scroll_value) - Column_Header_height & " and y <= " & e.Y + (row_height * v_scroll_value) + row_height - Column_Header_height, "index desc")

                    If Row.Length > 0 Then
                        Hovered_Item = New DataItem
                        Hovered_Item.dr = Row(0)
                        Hovered_Item.ground_pth = New GraphicsPath
                        Hovered_Item.ground_pth.AddRectangle(Row(0).Item("rec"))

                        RaiseEvent _Hovered_Item(Row(0))
                        Draw_Rows()
                        Me.Refresh()
                    End If
                End If
        End Select


        GC.Collect()
    End Sub
    ''' <summary>
    ''' Wheel up moves v_scroll_value_step rows towards the top and wheel down towards the end.
    ''' init_rows then clamps, so from 3 with step 5 a wheel-up gives -2, which becomes 0.
    ''' </summary>
    Private Sub usr_grid_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        Select Case e.Delta
            Case Is > 0
                If v_scroll_value = 0 Then Exit Sub
                v_scroll_value -= v_scroll_value_step
                init_rows()
            Case Is < 0
                ' Down is refused only once the position is already past v_scroll_Max; otherwise
                ' init_rows pulls it back to the last page.
                If v_scroll_value > v_scroll_Max Then Exit Sub
                v_scroll_value += v_scroll_value_step
                init_rows()

        End Select


    End Sub



    ''' <summary>
    ''' A resize returns to the top, recomputes how many rows fit, then rebuilds dt and relayouts.
    ''' </summary>
    Private Sub usr_grid_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        v_scroll_value = 0
        v_scroll_Height = (Me.Height - Column_Header_height) / row_height

        ' Integer division gives whole rows, minus 1 because init_rows draws Item_Per_Page + 1
        ' rows. Height 300 with a 22-pixel header and 22-pixel rows gives 278 \ 22 = 12, so
        ' Item_Per_Page is 11 and 12 rows are drawn.
        Item_Per_Page = Math.Round(((Me.Height - Column_Header_height) \ row_height), 1, MidpointRounding.AwayFromZero) - 1
        Update_Binding_Source()
        init_rows()
    End Sub
#Region "columns"
    ''' <summary>
    ''' Pairs a row of dt with its highlight path; Draw_Rows treats a ground_pth of Nothing as no
    ''' highlight.
    ''' </summary>
    Public Structure DataItem
        Public dr As DataRow
        Public ground_pth As GraphicsPath
        Public lable_pth As GraphicsPath
    End Structure


    Public Structure Data_Column
        Public Index As Integer
        Public Width As Integer
        Public Caption As String
        Public Name As String
        Public Rec As Rectangle
        Public ground_pth As GraphicsPath
        Public Value_Type As Type
        Public Value_Format As String
    End Structure
    Public Event Row_Double_Clicked(ByVal e As DataItem)

    ''' <summary>
    ''' Normal rows come from the caller; Embeded rows are children inserted by Collaps, drawn 100
    ''' pixels to the right and removed by the next Collaps.
    ''' </summary>
    Public Enum Row_Type As Integer
        Normal = 0
        Embeded = 1
    End Enum

    Private c_h_fnt As Font = Me.Font
    Private c_h_str_format As StringFormat

    ''' <summary>
    ''' Setting it does not relayout: OnPaint uses the new offset on the next paint, header
    ''' rectangles change at the next Init_Columns, and Item_Per_Page changes at the next resize.
    ''' </summary>
    <System.ComponentModel.DefaultValue(22)>
    Public Property Column_Header_height As Integer
        Get
            Return ColumnHeaderheight

        End Get
        Set(ByVal value As Integer)
            ColumnHeaderheight = value
        End Set
    End Property
    Public Property Column_Header_Font As Font
        Get
            Return c_h_fnt
        End Get
        Set(value As Font)
            c_h_fnt = value

        End Set
    End Property
    ''' <summary>
    ''' A row of dst_columns picked by click or hover over the header; Draw_Columns outlines its
    ''' ground_pth.
    ''' </summary>
    Private Selected_Column As DataRow
    ''' <summary>
    ''' Appends a column definition. fnt and str_format style the cells, while Column_Font and
    ''' Column_str_Format style the header caption; missing fonts fall back to the control's font
    ''' and missing formats to StringFormat.GenericDefault. Position and rectangle stay unset until
    ''' Init_Columns runs.
    ''' </summary>
    Public Sub Add_Column(ByVal Field As String _
                          , ByVal Caption As String _
                          , ByVal Width As Integer _
                          , ByVal Value_Type As Type _
                          , Column_Font As Font _
                          , Column_str_Format As StringFormat _
                          , ByVal Value_Format As String _
                          , ByVal str_format As StringFormat _
                          , ByVal fnt As Font)

        Dim x = dst_columns.Tables("columns").Rows.Add()
        x.Item("Caption") = Caption
        x.Item("Name") = Field
        x.Item("Width") = Width
        x.Item("Value_Type") = Value_Type
        x.Item("Value_Format") = Value_Format
        If Not IsNothing(str_format) Then
            x.Item("Str_format") = str_format
        Else
            x.Item("Str_format") = System.Drawing.StringFormat.GenericDefault
        End If
        If Not IsNothing(fnt) Then
            x.Item("Font") = fnt
        Else
            x.Item("Font") = Me.Font
        End If


        If Not IsNothing(Column_Font) Then
            x.Item("Column_Font") = Column_Font
        Else
            x.Item("Column_Font") = Me.Font
        End If
        If Not IsNothing(Column_str_Format) Then
            x.Item("Column_str_Format") = Column_str_Format
        Else
            x.Item("Column_str_Format") = System.Drawing.StringFormat.GenericDefault

        End If
        dst_columns.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Lays the columns out left to right, each starting where the previous one ends, and rebuilds
    ''' the header outline and caption paths.
    ''' </summary>
    Public Sub Init_Columns()
        Dim sum As Integer
        ' Sums the widths of all but the last column, which then takes the rest of the control
        ' width. With widths 100, 150 and 80 on a 400-pixel control it becomes 150; if the others
        ' are wider than the control, it becomes their excess instead, 50 for a 200-pixel control.
        For i As Integer = 0 To dst_columns.Tables("columns").Rows.Count - 1
            If i = dst_columns.Tables("columns").Rows.Count - 1 Then Continue For
            sum += dst_columns.Tables("columns").Rows(i).Item("Width")
        Next
        Column_Header_gpth = New GraphicsPath
        Column_Header_Caption_gpth = New GraphicsPath

        c_h_str_format = New StringFormat
        c_h_str_format.Alignment = StringAlignment.Center
        c_h_str_format.LineAlignment = StringAlignment.Center
        For i As Integer = 0 To dst_columns.Tables("columns").Rows.Count - 1
            Dim row = dst_columns.Tables("columns").Rows.Item(i)
            Dim Width As Integer = dst_columns.Tables("columns").Rows(i).Item("Width")
            If i = dst_columns.Tables("columns").Rows.Count - 1 Then
                If Me.Width > sum Then
                    Width = Me.Width - sum
                Else
                    Width = sum - Me.Width
                End If

            End If
            ' The adjusted width is written back, so the header hit test uses it.
            row.Item("width") = Width
            Dim left As Integer
            If i = 0 Then
                left = 0
            Else
                ' The previous row was already updated in this loop, so its Width and Rec give
                ' this column's left edge.
                left = dst_columns.Tables("columns").Rows(i - 1).Item("Width") + dst_columns.Tables("columns").Rows(i - 1).Item("Rec").X
            End If

            row.Item("Index") = i
            Dim rec As New Rectangle(left, 0, Width, Column_Header_height)
            row.Item("Rec") = rec
            row.Item("x") = rec.X
            row.Item("y") = rec.Y
            Dim ground_pth As New GraphicsPath
            ground_pth.AddRectangle(rec)
            row.Item("ground_pth") = ground_pth
            Column_Header_gpth.AddRectangle(rec)
            ' Captions are drawn with each column's Column_Font and Column_str_Format inside its
            ' header rectangle.
            Column_Header_Caption_gpth.AddString(mycon.IsNull(row.Item("Caption"), ""), row.Item("Column_Font").FontFamily, row.Item("Column_Font").Style, row.Item("Column_Font").Size, rec, row.Item("Column_str_Format"))
        Next
    End Sub
#End Region

End Class
