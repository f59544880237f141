' Lets the user build the contents of one package line on a bill. On load, the form reads the
' package definition for the main item's barcode and price list into dst_item and the main item's
' price into the "item" table of dst_selection. It also copies the bill's existing package items
' for this Tranid into a "tran" table, which DataGridView1 is bound to. Top-level rows appear as
' owner-drawn groups in ListBox1. Selecting a group fills flo_items with one button per child
' item, and clicking a button appends a row to "tran", capped by the package level. Each grid
' change can recompute the price label as the sum of qty × unit_price.
Imports LanriDex
Imports System.Data.SqlClient

Public Class frm_package_item_tran
    ''' <summary>
    ''' Transaction id whose package items are loaded; only PackageList entries with a matching
    ''' SubTranId are copied into the "tran" table.
    ''' </summary>
    Public Tranid As Integer
    Public Property CUrrentBill As BillMasterModel
    ''' <summary>
    ''' Barcode of the package's main item; the Load handler passes it to Load_Item_details and
    ''' load_item_info reads it as a query parameter.
    ''' </summary>
    Public barcode As String
    ''' <summary>
    ''' Package definition rows from sc_packages_items: row 0 supplies the level and auto-price
    ''' settings, top-level rows become groups, and rows whose parent_package_id matches a group
    ''' become that group's item buttons.
    ''' </summary>
    Dim dst_item As DataSet
    ''' <summary>
    ''' Holds "item" (the main item's price row) and "tran" (the selected package items). Because
    ''' "item" is filled first and "tran" is added after it, Tables(1) elsewhere in this form always
    ''' refers to "tran".
    ''' </summary>
    Public dst_selection As DataSet
    Public Price_List As String
    ''' <summary>
    ''' Unit of measure of the main item, taken from the "Unit" column of the first "item" row.
    ''' </summary>
    Public unit As String

    ''' <summary>
    ''' Fills dst_selection, shows the main item's code, name and price, and binds the grid to
    ''' "tran". Load_Item_details runs first so the package level and auto-price flag are set before
    ''' the grid appears.
    ''' </summary>
    Public Sub load_item_info()
        Try
            Using mcon As SqlConnection = Code.GetConnection(60)
                Dim sql As String = "
                SELECT 
                    CONVERT(VARCHAR(50), '') AS promotion_doc_ref,
                    SC_MAST.code,
                    SC_MAST.NAME,
                    SC_MAST.DESCR,
                    SC_MAST.ON_HAND,
                    SC_BAR_CODE.Bar_code,
                    PO_SUPP_ITEM.SUPP_ITEM_CODE,
                    PO_SUPP_ITEM.SUPP_ITEM_SDESC,
                    cur_price AS [Sell Price],
                    uom AS [Unit],
                    ISNULL(SC_MAST.avg_cost, 0) AS cost
                FROM SC_BAR_CODE
                INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code
                INNER JOIN SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit
                LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.SUPP_CODE = PO_SUPP_ITEM.SUPP_CODE AND SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE
                WHERE SC_BAR_CODE.Bar_code = @barcode AND price_code = @Price_List;
            "
                Using cmd As New SqlCommand(sql, mcon)
                    cmd.CommandType = CommandType.Text
                    ' The price row must match both the barcode and the price list; the inner join
                    ' to SO_sALES_DETAIL on item code and unit keeps only prices defined for the
                    ' barcode's own unit.
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    cmd.Parameters.AddWithValue("@Price_List", Price_List)
                    dst_selection = New DataSet

                    Using adapter As New SqlDataAdapter(cmd)
                        adapter.Fill(dst_selection, "item")
                    End Using
                End Using


                ' Gives the bill an empty package list when it has none, so the filter below
                ' yields an empty "tran" table rather than failing on Nothing.
                If CUrrentBill?.PackageList Is Nothing Then CUrrentBill.PackageList = New List(Of PackageItem)
                Dim currentitems As List(Of PackageItem) = CUrrentBill.PackageList.Where(Function(p) p.SubTranId = Tranid).ToList()
                Dim ItemTable As DataTable = ConvertPackageListToTable(currentitems)
                ItemTable.TableName = "tran"
                ' The "tran" table is attached before the price check below, so a cancelled form
                ' still leaves dst_selection holding both tables.
                dst_selection.Tables.Add(ItemTable)

                ' No price row for this barcode and price list means the package cannot be priced,
                ' so the form reports it and sets DialogResult to Cancel.
                If dst_selection.Tables("item").Rows.Count <= 0 Then
                    Code.MsgBox("Item price not found!", Nothing, "load_item_info", MsgBoxStyle.Critical)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Exit Sub
                End If
                Dim aRow As DataRow = dst_selection.Tables("item").Rows(0)

                txt_item_code.Text = aRow("code").ToString()
                txt_item_name.Text = aRow("NAME").ToString()
                ' Starting price is the item's list price; Update_unit_Price later overwrites this
                ' label with the summed total when auto pricing is on.
                lbl_unit_price.Text = Val(mycon.IsNull(aRow("Sell Price"), 0))
                unit = aRow("Unit").ToString()


                With DataGridView1
                    .DataSource = dst_selection
                    .DataMember = "tran"
                    ' Hides every bound column first so only the four columns made visible below
                    ' show; the rest stay in the row data for the caller.
                    For Each col As DataGridViewColumn In .Columns
                        col.Visible = False
                    Next

                    .Columns("unit_name").Visible = True
                    .Columns("unit_name").HeaderText = "Service"
                    .Columns("unit_name").ReadOnly = True

                    ' Read-only because the sales person is picked through the Selectwaiter dialog
                    ' opened in DataGridView1_CellClick, not typed.
                    .Columns("sales_man").Visible = True
                    .Columns("sales_man").ReadOnly = True


                    ' Quantity and price stay editable here; Refresh_Qty and CellPainting later
                    ' lock individual qty cells per row.
                    .Columns("qty").Visible = True
                    .Columns("qty").ReadOnly = False


                    .Columns("unit_price").Visible = True
                    .Columns("unit_price").ReadOnly = False

                End With


            End Using

        Catch ex As Exception
            Code.MsgBox("load_item_info: " & ex.Message, "load_item_info", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Converts package items into a DataTable whose column names are the ones the grid and the
    ''' row-building code use. The values in Rows.Add must stay in the same order as the column
    ''' definitions, since they are matched by position.
    ''' </summary>
    Private Function ConvertPackageListToTable(list As List(Of PackageItem)) As DataTable
        Dim dt As New DataTable()

        ' Define columns
        dt.Columns.Add("ItemArName", GetType(String))
        dt.Columns.Add("ItemEnName", GetType(String))
        ' unit_name is the grid's "Service" column and is filled with the English item name, both
        ' here and when rows are added from buttons.
        dt.Columns.Add("unit_name", GetType(String))
        dt.Columns.Add("item_code", GetType(String))
        dt.Columns.Add("barcode", GetType(String))
        dt.Columns.Add("unit", GetType(String))
        dt.Columns.Add("sales_man", GetType(String))
        dt.Columns.Add("sales_rep", GetType(String))
        dt.Columns.Add("rep_perc", GetType(Decimal))
        dt.Columns.Add("qty", GetType(Decimal))
        dt.Columns.Add("unit_price", GetType(Decimal))
        dt.Columns.Add("factor", GetType(Decimal))
        dt.Columns.Add("sub_tranid", GetType(Integer))
        dt.Columns.Add("tranid", GetType(Integer))
        dt.Columns.Add("package_group_name", GetType(String))
        dt.Columns.Add("change_qty", GetType(Boolean))
        dt.Columns.Add("cost", GetType(Decimal))

        ' Populate rows
        For Each item As PackageItem In list
            dt.Rows.Add(
            item.ItemArName, item.ItemEnName, item.ItemEnName, item.ItemCode, item.Barcode, item.Unit,
            item.SalesMan, item.SalesRep, item.RepPerc, item.Qty, item.UnitPrice, item.Factor,
            item.SubTranId, item.TranId, item.PackageGroupName, item.ChangeQty, item.Cost
        )
        Next

        Return dt
    End Function
    ''' <summary>
    ''' Sets lbl_unit_price to the total of qty × unit_price over all "tran" rows, but only while
    ''' chk_auto_price is checked; otherwise the label keeps its last value. For example, rows 2 ×
    ''' 15 and 1 × 10 give 40.
    ''' </summary>
    Public Sub Update_unit_Price()
        Try
            If chk_auto_price.Checked = False Then Exit Sub
            If dst_selection Is Nothing OrElse dst_selection.Tables("tran") Is Nothing Then Exit Sub
            Dim total As Decimal = 0
            ' The total is summed from the rows of the "tran" table shown in the grid.
            For Each row As DataRow In dst_selection.Tables("tran").Rows
                ' Nulls count as 0, so a row with an empty qty or price adds nothing to the total.
                total += Val(mycon.IsNull(row("unit_price"), 0)) * Val(mycon.IsNull(row("qty"), 0))
            Next
            lbl_unit_price.Text = Code.Currency(total)

        Catch ex As Exception
            Code.MsgBox("Update_unit_Price: " & ex.Message, "Update_unit_Price", MsgBoxStyle.Critical)
        End Try


    End Sub
    Public Sub Update_Sales_Person()
        Dim frm As New Selectwaiter()
        frm.Waiters1.SelectionMode = SelectionMode.One
    End Sub
    ''' <summary>
    ''' Reads the package definition for the given barcode into dst_item, then applies the main
    ''' row's level and auto-price settings and fills the group list.
    ''' </summary>
    Public Sub Load_Item_details(ByVal barcode As String)
        Try
            ' The StringFormat must exist before load_groups adds rows, because
            ' MyListBox1_DrawItem draws every group with it.
            frmt = New StringFormat
            frmt.Alignment = StringAlignment.Center
            frmt.LineAlignment = StringAlignment.Far
            frmt.Trimming = StringTrimming.EllipsisPath

            ' Fetch package items
            Using cn As SqlConnection = Code.GetConnection(60)
                Dim query As String = "
                SELECT 
                    sc_packages_items.main_item_code, 
                    sc_packages_items.package_id, 
                    sc_packages_items.parent_package_id, 
                    sc_packages_items.package_name, 
                    sc_packages_items.max_package_level, 
                    sc_packages_items.item_code, 
                    sc_packages_items.barcode, 
                    sc_packages_items.unit, 
                    sc_packages_items.qty, 
                    sc_packages_items.max_item_level, 
                    sc_packages_items.btn_color, 
                    sc_packages_items.fnt_color, 
                    sc_packages_items.item_price, 
                    sc_packages_items.change_package_price, 
                    sc_packages_items.price_list, 
                    sc_packages_items.asksalesman, 
                    SC_MAST.NAME AS item_name,
                    SC_MAST.ar_descr AS ar_name, 
                    SC_MAST.AVG_COST,
                    allow_change_qty 
                FROM sc_packages_items 
                LEFT JOIN SC_MAST ON sc_packages_items.item_code = SC_MAST.code
                WHERE main_item_code = (
                    SELECT item_code FROM sc_bar_code WHERE bar_code = @barcode
                ) 
                AND (price_list = @price_list OR parent_package_id = 0)
            "

                Using cmd As SqlCommand = New SqlCommand(query, cn)
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    cmd.Parameters.AddWithValue("@price_list", Price_List)

                    dst_item = New DataSet()
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dst_item, "item")
                    End Using
                End Using
            End Using

            ' Load main package level and options
            lbl_package_level.Text = "0"
            chk_auto_price.Checked = False

            If dst_item IsNot Nothing AndAlso dst_item.Tables.Count > 0 AndAlso dst_item.Tables(0).Rows.Count > 0 Then
                Dim mainPackage As DataRow = dst_item.Tables(0).Rows(0)
                lbl_package_level.Text = mycon.IsNull(mainPackage("max_package_level"), 0).ToString
                ' change_package_price decides whether the price label follows the sum of selected
                ' items; a null counts as 0, which leaves it off.
                chk_auto_price.Checked = Convert.ToBoolean(mycon.IsNull(mainPackage("change_package_price"), 0))
            End If

            ' Populate the group list
            Load_All()
            load_groups()

        Catch ex As Exception
            Code.MsgBox("Load_Item_details: " & ex.Message, "Load_Item_details", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the package settings must be loaded before load_item_info binds the grid.
    ''' Update_unit_Price needs chk_auto_price and the "tran" table, and Refresh_Qty needs the
    ''' grid's rows.
    ''' </summary>
    Private Sub frm_package_item_tran_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Item_details(barcode)
        load_item_info()
        Update_unit_Price()
        Refresh_Qty()
    End Sub

    Public Sub Load_All()
        Try

            Me.ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            ListBox1.ShowScrollbar = True

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)

        End Try
    End Sub
    WithEvents RD As RadioButton
    ''' <summary>
    ''' Lists every top-level package row (parent_package_id null or 0) as a DataRow item in
    ''' ListBox1; MyListBox1_DrawItem renders these rows and Load_items reads them.
    ''' </summary>
    Public Sub load_groups()
        Try


            ListBox1.Items.Clear()
            If dst_item IsNot Nothing AndAlso dst_item.Tables.Count <> 0 Then

                ' Rows.Count is compared with Nothing, which for an Integer means 0, so this only
                ' checks that the table has rows.
                If dst_item.Tables(0).Rows.Count <> Nothing Then

                    Dim dr() As DataRow
                    dr = dst_item.Tables(0).Select("ISNULL(parent_package_id, 0) = 0")
                    For Each r As DataRow In dr

                        ListBox1.Items.Add(r)

                    Next
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("load_groups: " & ex.Message, "load_groups", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Shared text format for drawing groups; created in Load_Item_details and forced to centre
    ''' alignment in MyListBox1_DrawItem.
    ''' </summary>
    Private frmt As StringFormat

    ''' <summary>
    ''' Parses an "A,R,G,B" string into a Color; for example "255,0,0,0" gives opaque black. Any
    ''' string without exactly four parts, or any conversion error, yields Transparent.
    ''' </summary>
    Public Function Get_color(ByVal vl As String) As Color
        Try
            Dim arr() As String = vl.Split(",")
            If arr.Length = 4 Then
                Return Color.FromArgb(arr(0), arr(1), arr(2), arr(3))
            End If
        Catch ex As Exception
            Code.MsgBox("Get_color: " & ex.Message, "Get_color", MsgBoxStyle.Critical)
        End Try
        Return Color.Transparent
    End Function
    ''' <summary>
    ''' Inverse of Get_color: writes alpha, red, green and blue in that order, so the result can be
    ''' passed back to Get_color.
    ''' </summary>
    Public Function Set_Color(ByVal vl As Color) As String
        Return String.Format("{0},{1},{2},{3}", vl.A, vl.R, vl.G, vl.B)
    End Function

    ''' <summary>
    ''' Changing the group, whether by mouse or by the up/down buttons, rebuilds the item buttons
    ''' for that group.
    ''' </summary>
    Private Sub MyListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Load_items()
    End Sub

    ''' <summary>
    ''' Paints each group with its own btn_color background and fnt_color text, centred in the item
    ''' bounds. Null colours fall back to white and black, and selected items get an extra blue
    ''' outline.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem
        Try
            If e.Index >= 0 AndAlso e.Index < ListBox1.Items.Count Then
                ' Erase behind the item and draw the focus rectangle first
                e.DrawBackground()
                e.DrawFocusRectangle()

                ' Set quality rendering
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                ' Get the object from the listbox
                Dim item As Object = ListBox1.Items(e.Index)

                ' Check if the item is a DataRow
                If TypeOf item Is DataRow Then
                    Dim itm As DataRow = DirectCast(item, DataRow)

                    ' Get background and font color
                    Dim backGColor As Color = Get_color(mycon.IsNull(itm("btn_color"), "255,255,255,255"))
                    Dim fontColor As Color = Get_color(mycon.IsNull(itm("fnt_color"), "255,0,0,0"))

                    ' Get the display text
                    Dim displayText As String = mycon.IsNull(itm("package_name"), "").ToString

                    ' Draw background and text
                    Using backgroundBrush As New SolidBrush(backGColor), fontBrush As New SolidBrush(fontColor)
                        Dim bounds As New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
                        frmt.LineAlignment = StringAlignment.Center
                        frmt.Alignment = StringAlignment.Center
                        e.Graphics.FillRectangle(backgroundBrush, bounds)

                        e.Graphics.DrawString(displayText, ListBox1.Font, fontBrush, bounds, frmt)
                    End Using
                End If

                ' Draw selection rectangle if the item is selected
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    ' Draw the focus rectangle
                    Using focusPen As New Pen(Brushes.Blue, 2) ' Use blue for the outline
                        ' The outline is inset by 2 pixels on each side so the 2-pixel pen stays
                        ' inside the item bounds.
                        Dim focusRectangle As New Rectangle(e.Bounds.Left + 2, e.Bounds.Top + 2, e.Bounds.Width - 4, e.Bounds.Height - 4)
                        e.Graphics.DrawRectangle(focusPen, focusRectangle)
                    End Using
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("MyListBox1_DrawItem: " & ex.Message, "MyListBox1_DrawItem", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the buttons in flo_items with one 90×90 button per child row of the selected group.
    ''' Each button keeps its package row in Tag for btn_Click.
    ''' </summary>
    Public Sub Load_items()
        Try


            If TypeOf ListBox1.SelectedItem Is DataRow Then
                Dim aRow As DataRow = ListBox1.SelectedItem
                flo_items.Controls.Clear()
                If dst_item IsNot Nothing AndAlso dst_item.Tables.Count <> 0 Then

                    If dst_item.Tables(0).Rows.Count <> Nothing Then

                        Dim dr() As DataRow
                        ' Child rows are those whose parent_package_id equals the selected group's
                        ' package_id.
                        dr = dst_item.Tables(0).Select("parent_package_id = '" & aRow("package_id") & "'")
                        For Each r As DataRow In dr
                            Dim btn As New Button
                            btn.Font = New Font("Arial", 8)
                            ' Colours come from the group row, not the child row, so every button
                            ' in a group shares the group's colours.
                            btn.ForeColor = Get_color(mycon.IsNull(aRow("fnt_color"), "255,0,0,0"))
                            btn.BackColor = Get_color(mycon.IsNull(aRow("btn_color"), "255,255,255,255"))
                            btn.Size = New Size(90, 90)
                            btn.TextAlign = ContentAlignment.MiddleCenter
                            btn.Text = mycon.IsNull(r("item_name"), "")
                            btn.Tag = r
                            ' Handlers are attached per button; clearing flo_items on the next
                            ' group change drops the old buttons.
                            AddHandler btn.Click, AddressOf btn_Click
                            flo_items.Controls.Add(btn)
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("Load_items: " & ex.Message, "Load_items", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The Handles clause on btn_Click names this field, but the generated item buttons reach
    ''' btn_Click through AddHandler in Load_items.
    ''' </summary>
    WithEvents btn As Button
    ''' <summary>
    ''' Moves the group selection up one; at the first group nothing changes. Changing SelectedIndex
    ''' raises SelectedIndexChanged, which reloads the buttons.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = 0 Then
            Exit Sub
        End If
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex -= 1
        End If
    End Sub

    ''' <summary>
    ''' Moves the group selection down one, stopping at the last group.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then
            Exit Sub
        End If
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex += 1
        End If
    End Sub
    ''' <summary>
    ''' Adds the clicked button's package item to "tran" if the package level allows another row. If
    ''' the selected group asks for a sales person, that person is chosen before the row is filled.
    ''' </summary>
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        Try

            ' A level of 0 means no limit. With a level of 3, two existing rows give 3 <= 3 and
            ' the item is added, while three rows give 4 <= 3 and the limit message is shown.
            If DataGridView1.Rows.Count + 1 <= CInt(lbl_package_level.Text) Or CInt(lbl_package_level.Text) = 0 Then
                Dim aRow As DataRow = sender.tag
                Dim mRow As DataRow
                ' Rows.Add with no values appends a row with default values and returns it; the
                ' fields are then set on that row, which the bound grid already shows.
                mRow = dst_selection.Tables(1).Rows.Add
                ' The asksalesman flag belongs to the selected group row, not to the clicked item.
                If CBool(mycon.IsNull(ListBox1.SelectedItem("asksalesman"), 0)) Then

                    Dim mfrm As New Selectwaiter
                    mfrm.Waiters1.SelectionMode = SelectionMode.One
                    mfrm.bill_id = 0
                    mfrm.tranid = 0
                    If mfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        mRow("sales_rep") = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).Id
                        mRow("rep_perc") = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).commision
                        mRow("sales_man") = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).name

                    End If

                End If

                ' Row names such as "Unit_Price" resolve to the "unit_price" column because
                ' DataTable column lookup by name ignores case.
                mRow("Unit_Price") = aRow("item_Price")
                mRow("unit_name") = aRow("item_name")
                mRow("ItemEnName") = aRow("item_name")
                mRow("ItemArName") = mycon.IsNull(aRow("ar_name"), aRow("item_name"))
                mRow("qty") = aRow("qty")
                mRow("item_code") = aRow("item_code")
                mRow("barcode") = aRow("barcode")
                mRow("unit") = aRow("unit")
                mRow("factor") = 1
                mRow("cost") = aRow("avg_cost")
                mRow("package_group_name") = ListBox1.SelectedItem("package_name")
                mRow("change_qty") = ListBox1.SelectedItem("allow_change_qty")

                ' Commits the new row so the dataset holds no pending changes, then refreshes the
                ' total and the qty locks.
                dst_selection.AcceptChanges()
                Update_unit_Price()
                Refresh_Qty()

            Else
                Code.MsgBox("Sorry,you reach to package item level,can not choose more than package item level!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)

        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' OK is only accepted once at least one package item is in the grid; otherwise the click does
    ''' nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.Rows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Removes the row of the first selected cell; AcceptChanges commits the deletion so the row
    ''' leaves "tran" before the total is recomputed.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            DataGridView1.Rows.RemoveAt(DataGridView1.SelectedCells(0).RowIndex)
            DataGridView1.EndEdit()
            DataGridView1.Refresh()
            dst_selection.AcceptChanges()
            Update_unit_Price()
        End If
    End Sub

    ''' <summary>
    ''' Adds every button of the current group in order, stopping at the first one that would exceed
    ''' the package level. A sales person is asked for once and applied to all rows added here; if
    ''' none is chosen, those fields keep their default values.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_add_all.Click
        Dim salesRep As String
        Dim sales_man As String
        Dim commission As Double
        If ListBox1.Items.Count > 0 Then
            If TypeOf ListBox1.SelectedItem Is DataRow AndAlso CBool(mycon.IsNull(ListBox1.SelectedItem("asksalesman"), 0)) Then

                Dim mfrm As New Selectwaiter
                mfrm.Waiters1.SelectionMode = SelectionMode.One
                mfrm.bill_id = 0
                mfrm.tranid = 0
                If mfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    salesRep = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).Id
                    commission = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).commision
                    sales_man = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).name

                End If

            End If
        End If
        For Each btn As Button In flo_items.Controls
            ' A level of 0 means no limit. The loop stops at the first button that no longer fits.
            If DataGridView1.Rows.Count + 1 <= CInt(lbl_package_level.Text) Or CInt(lbl_package_level.Text) = 0 Then
                Dim aRow As DataRow = btn.Tag
                Dim mRow As DataRow
                mRow = dst_selection.Tables(1).Rows.Add
                mRow("Unit_Price") = aRow("item_Price")
                mRow("unit_name") = aRow("item_name")
                mRow("ItemEnName") = aRow("item_name")
                mRow("ItemArName") = mycon.IsNull(aRow("ar_name"), aRow("item_name"))
                mRow("qty") = aRow("qty")
                mRow("item_code") = aRow("item_code")
                mRow("barcode") = aRow("barcode")
                mRow("unit") = aRow("unit")
                mRow("factor") = 1
                mRow("sales_rep") = salesRep
                mRow("rep_perc") = commission
                mRow("sales_man") = sales_man
                mRow("cost") = aRow("avg_cost")
                mRow("package_group_name") = ListBox1.SelectedItem("package_name")
                mRow("change_qty") = ListBox1.SelectedItem("allow_change_qty")
                dst_selection.AcceptChanges()

            Else
                Exit For
            End If
        Next
        ' Totals and qty locks are refreshed once after the loop, not per added row.
        Update_unit_Price()
        Refresh_Qty()
    End Sub
    ''' <summary>
    ''' Clicking the sales person cell opens the waiter picker and writes the chosen id, commission
    ''' and name into that row's hidden sales_rep and rep_perc cells and the visible sales_man cell.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex >= 0 Then
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("sales_man").Index
                    Dim mfrm As New Selectwaiter
                    mfrm.Waiters1.SelectionMode = SelectionMode.One
                    mfrm.bill_id = 0
                    mfrm.tranid = 0
                    If mfrm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DataGridView1.Item("sales_rep", e.RowIndex).Value = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).Id
                        DataGridView1.Item("rep_perc", e.RowIndex).Value = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).commision
                        DataGridView1.Item("sales_man", e.RowIndex).Value = CType(mfrm.Waiters1.SelectedItem, Waiters.MyItem).name
                    End If
                Case Else

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Runs on every paint: a row whose qty is negative gets both its qty and unit price locked
    ''' against editing.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If e.RowIndex = -1 Then Exit Sub

        Select Case e.ColumnIndex

            Case DataGridView1.Columns("qty").Index
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("qty").Value, 0) < 0 Then
                    DataGridView1.Rows(e.RowIndex).Cells("qty").ReadOnly = True
                    DataGridView1.Rows(e.RowIndex).Cells("Unit_Price").ReadOnly = True
                End If
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Coerces typed qty and price input: non-numeric text and negative numbers both become 0. For
    ''' example, "abc" and "-3" each end up as 0. ParsingApplied tells the grid to take e.Value as
    ''' the parsed result.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(ByVal sender As Object, ByVal e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Exit Sub

        Select Case e.ColumnIndex

            Case DataGridView1.Columns("qty").Index,
                 DataGridView1.Columns("unit_price").Index
                If Not IsNumeric(e.Value) Then
                    Dim nullValue As Decimal = 0
                    e.Value = nullValue
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    Dim nullValue As Decimal = 0
                    e.Value = nullValue
                End If
                e.ParsingApplied = True

        End Select
    End Sub
    ''' <summary>
    ''' Only edits to qty or unit_price change the total, so only those columns trigger a recompute.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex >= 0 Then
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("unit_price").Index
                    Update_unit_Price()
                Case Else

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Locks and greys the qty cell of every row whose change_qty is false or null. Rows allowed to
    ''' change qty are left as they are, so this method never unlocks a cell.
    ''' </summary>
    Public Sub Refresh_Qty()
        For Each row As DataGridViewRow In DataGridView1.Rows
            If CBool(mycon.IsNull(row.Cells("change_qty").Value, 0)) Then

            Else
                row.Cells("qty").ReadOnly = True
                row.Cells("qty").Style.BackColor = Color.LightGray
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks up a saleable, priced item by barcode on the default price list and returns its first
    ''' row, or Nothing when none matches or the query fails. Input of the form "barcode&amp;batch"
    ''' is split, so "ABC&amp;X1" searches for "ABC" and stores "X1" as batch_ref.
    ''' </summary>
    Public Function Get_Barcode_Details(ByVal vl As String) As DataRow
        Try
            Dim barcode As String
            Dim batchref As String = "" ' Default to empty if not present

            ' Split the input if it contains "&"
            If vl.Contains("&") Then
                Dim parts() As String = vl.Split("&")
                barcode = parts(0)
                If parts.Length > 1 Then
                    batchref = parts(1)
                End If
            Else
                barcode = vl
            End If

            ' SQL Query
            Dim strsql As String = "
            SELECT 
                '' AS batch_ref, 
                d.unit, 
                d.barcode, 
                CONVERT(varchar(50), '') AS promotion_doc_ref, 
                m.code, 
                m.NAME, 
                m.ON_HAND, 
                d.CUR_PRICE AS unit_price, 
                d.Factor, 
                m.Stock_type, 
                m.taxHeaderID,  
                d.buy_price, 
                d.last_buy_price, 
                NULL AS img, 
                ISNULL(m.AVG_COST, 0) AS avg_cost, 
                ISNULL(m.open_price, 0) AS is_open_price, 
                ISNULL(m.ar_descr, '') AS ar_name, 
                ISNULL(m.sales_vat_inclued, 0) AS sales_vat_inclued, 
                ISNULL(m.leasing, 0) AS leasing
            FROM 
                SC_MAST m 
            INNER JOIN 
                SO_sALES_DETAIL d ON m.code = d.item_code
            WHERE 
                d.barcode = @barcode 
                AND d.Price_Code = @priceCode 
                AND ISNULL(m.active, 0) <> 1 
                AND ISNULL(m.saleable, 0) = 1;
        "

            Using conn As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand(strsql, conn)
                    ' Add parameters
                    cmd.Parameters.AddWithValue("@barcode", barcode)
                    ' This lookup uses the program-wide default price list, not the form's
                    ' Price_List.
                    cmd.Parameters.AddWithValue("@priceCode", Code.Default_Price_List_code)

                    ' Execute the query and fill a DataTable
                    Using da As New DataTable
                        da.Load(cmd.ExecuteReader)
                        If da.Rows.Count > 0 Then
                            Dim row As DataRow = da.Rows(0)
                            ' Clearing ReadOnly on these literal columns lets batch_ref be
                            ' assigned below, even if the loaded schema marked them read-only.
                            da.Columns("promotion_doc_ref").ReadOnly = False
                            da.Columns("batch_ref").ReadOnly = False
                            ' Set the batch_ref manually from parsed value
                            row("batch_ref") = mycon.IsNull(batchref, "")

                            Return row
                        End If
                    End Using
                End Using
            End Using

            ' No rows found
            Return Nothing

        Catch ex As Exception
            Code.MsgBox("Get_Barcode_Details: " & ex.Message, "Get_Barcode_Details", MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick any saleable item from the barcode search dialog and appends it to "tran"
    ''' with qty 1. The row's group is "General", and change_qty is True so its quantity stays
    ''' editable.
    ''' </summary>
    Private Sub btn_find_item_Click(sender As Object, e As EventArgs) Handles btn_find_item.Click
        Try
            Code.supp_code = ""

            Using bmfrm As New PrisaVex.Items_HelpBarcode(False, Nothing, False)
                bmfrm.Exactly_Value = False
                bmfrm.POSMode = True
                bmfrm.Salesable = True
                bmfrm.Find_Item_Master = False
                bmfrm.SelectedFilter.Change_Price_List = False
                bmfrm.Default_Price_List_code = Code.Default_Price_List_code
                If bmfrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If bmfrm.DataGridView1.SelectedRows.Count = 0 Then Exit Sub

                    Dim myrow As DataGridViewRow
                    myrow = bmfrm.DataGridView1.SelectedRows(0)

                    Dim str As String
                    ' The chosen grid row's bar_code is passed to Get_Barcode_Details; if that
                    ' returns Nothing, nothing is added.
                    str = myrow.Cells("bar_code").Value.ToString()

                    Dim aRow As DataRow = Get_Barcode_Details(str)

                    If aRow Is Nothing Then Exit Sub

                    ' NewRow creates a row with the "tran" schema that is only added to the table
                    ' after all fields are set.
                    Dim mRow As DataRow = dst_selection.Tables(1).NewRow()
                    mRow("Unit_Price") = Val(mycon.IsNull(aRow("unit_price"), 0))
                    mRow("unit_name") = mycon.IsNull(aRow("NAME"), "")
                    mRow("ItemEnName") = mycon.IsNull(aRow("NAME"), "")
                    mRow("ItemArName") = mycon.IsNull(aRow("ar_name"), mycon.IsNull(aRow("NAME"), ""))
                    mRow("qty") = 1
                    mRow("item_code") = mycon.IsNull(aRow("code"), "")
                    mRow("barcode") = mycon.IsNull(aRow("barcode"), "")
                    mRow("unit") = mycon.IsNull(aRow("unit"), "")
                    mRow("factor") = Val(mycon.IsNull(aRow("factor"), 1))
                    mRow("cost") = Val(mycon.IsNull(aRow("avg_cost"), 0))
                    mRow("package_group_name") = "General"
                    mRow("change_qty") = True

                    dst_selection.Tables(1).Rows.Add(mRow)
                    dst_selection.AcceptChanges()
                    Update_unit_Price()
                    Refresh_Qty()
                End If
            End Using

        Catch ex As Exception
            Code.MsgBox("btn_find_item_Click: " & ex.Message, "btn_find_item_Click", MsgBoxStyle.Critical)
        End Try
    End Sub


    Public Property dt_promotions As DataTable

    Public Selected_Item As DataRow

End Class
