' Implements a package-selection dialog for an item: it loads the package definition for the
' item's barcode and the price list, shows the top-level groups in an owner-drawn ListBox, and
' shows each group's child items as buttons. load_item_info fills dst_selection with the item row
' as table 0 and a filtered copy of dst_order's "package" rows as table 1, "tran". Clicks on item
' buttons, "add all" and the item finder append rows to "tran". Update_unit_Price and Refresh_Qty
' then recompute the price label and lock quantity cells. The Load handler runs these steps in a
' fixed order, because frmt, dst_item and the ListBox groups must exist before drawing and before
' Load_items.
Imports System.Data.SqlClient
Imports LanriDex
Public Class frm_package_item_tran_laundry
    ''' <summary>
    ''' Identifies the order line whose package rows are edited here. A value of 0 is changed to -1
    ''' in load_item_info before it is used as a filter.
    ''' </summary>
    Public Tranid As Integer
    Public barcode As String
    Dim dst_item As DataSet
    ''' <summary>
    ''' Table 0 is "item", the looked-up item. Table 1 is "tran", the package lines chosen so far.
    ''' Callers read the result from here, not from dst_order.
    ''' </summary>
    Public dst_selection As DataSet
    Public Price_List As String
    Public unit As String
    ''' <summary>
    ''' Must contain a "package" table with a sub_tranid column before load_item_info runs.
    ''' </summary>
    Property dst_order As DataSet

    Public Property dt_promotions As DataTable
    ''' <summary>
    ''' Looks up the item by barcode and Price_List, then builds the editable line table and binds
    ''' it to the grid. It shows the item's code, name and sell price only if the lookup returns a
    ''' row.
    ''' </summary>
    Public Sub load_item_info()
        Try
            Dim cn As SqlConnection = GetConnection(60)
            Dim sSQL As String = "select  convert(varchar(50),'') as promotion_doc_ref, SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_MAST.ON_HAND, SC_BAR_CODE.Bar_code, PO_SUPP_ITEM.SUPP_ITEM_CODE,  PO_SUPP_ITEM.SUPP_ITEM_SDESC,cur_price as [Sell Price],uom as [Unit],isnull(SC_MAST.avg_cost,0) as cost" & _
                                " FROM SC_BAR_CODE INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code INNER JOIN " & _
                                " SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit " & _
                                " LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.SUPP_CODE = PO_SUPP_ITEM.SUPP_CODE AND SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE where SC_BAR_CODE.Bar_code=@barcode and price_code=@Price_List;"

            Dim cm As New Data.SqlClient.SqlCommand(sSQL, cn) With {.CommandType = CommandType.Text}
            ' The field itself is overwritten. After a load with Tranid 0, the filter below
            ' becomes "sub_tranid=-1", and Tranid stays -1 for later use.
            If Tranid = 0 Then Tranid = -1
            cm.Parameters.AddWithValue("@TRANID", Tranid)
            cm.Parameters.AddWithValue("@Price_List", Price_List)
            cm.Parameters.AddWithValue("@barcode", If(barcode, ""))
            dst_selection = New DataSet
            Dim da As New SqlDataAdapter(cm)
            da.Fill(dst_selection, "item")
            ' The filter is applied through a BindingSource, and ToTable copies the matching rows
            ' into a new table. Edits made in this dialog therefore change that copy, not
            ' dst_order.
            Dim bs As New BindingSource(dst_order, "package")
            bs.Filter = "sub_tranid=" & Tranid
            Dim dt = CType(bs.List, DataView).ToTable
            dt.TableName = "tran"
            dst_selection.Tables.Add(dt)

            cm.Dispose()
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            ' With no price row for this barcode and price list, the dialog is marked cancelled
            ' and the grid is left unbound.
            If dst_selection.Tables(0).Rows.Count > 0 Then
                txt_item_code.Text = dst_selection.Tables(0).Rows(0)("code")
                txt_item_name.Text = dst_selection.Tables(0).Rows(0)("NAME")
                ' Column lookup by name is case-insensitive, so "sell price" finds the [Sell
                ' Price] alias. A null price shows as 0.
                lbl_unit_price.Text = IsNull(dst_selection.Tables(0).Rows(0)("sell price"), 0)
                unit = dst_selection.Tables(0).Rows(0)("unit")

                DataGridView1.DataSource = dst_selection
                DataGridView1.DataMember = ("tran")
                ' Every column is hidden first, so only unit_name, sales_man, qty and unit_price
                ' show. Only qty and unit_price can be edited. The package table must contain all
                ' four columns, or these lines throw.
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    col.Visible = False
                Next
                DataGridView1.Columns("unit_name").Visible = True
                DataGridView1.Columns("unit_name").ReadOnly = True
                DataGridView1.Columns("sales_man").Visible = True
                DataGridView1.Columns("sales_man").ReadOnly = True
                DataGridView1.Columns("qty").Visible = True
                DataGridView1.Columns("qty").ReadOnly = False
                DataGridView1.Columns("unit_name").HeaderText = "Service"
                DataGridView1.Columns("unit_price").Visible = True
                DataGridView1.Columns("unit_price").ReadOnly = False
            Else
                MsgBox("Item price not find!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Only when automatic pricing is on, sets the price label to the sum of unit_price times qty
    ''' over the "tran" rows. For example, lines of (5, 2) and (3, 1) give 13. When it is off, the
    ''' price from load_item_info stays.
    ''' </summary>
    Public Sub Update_unit_Price()
        Try

            If chk_auto_price.Checked Then
                If Not IsNothing(dst_selection) Then
                    If dst_selection.Tables.Count > 0 Then
                        Dim unit_Price As Decimal
                        If chk_auto_price.Checked Then
                            For Each R As DataRow In dst_selection.Tables(1).Rows
                                ' Null prices or quantities count as 0. This loop would throw on a
                                ' row marked deleted, which is why the callers accept changes
                                ' before calling it.
                                unit_Price += IsNull(R("unit_price"), 0) * IsNull(R("qty"), 0)
                            Next
                        End If
                        lbl_unit_price.Text = Currency(unit_Price, False)
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub Update_Sales_Person()
        Dim F As New Selectwaiter

        F.Waiters1.SelectionMode = SelectionMode.One
    End Sub
    ''' <summary>
    ''' Loads the package definition for the main item behind the barcode. Rows are kept if they
    ''' match the price list, or if they are top-level groups (parent_package_id 0), whatever their
    ''' price list. It then rebuilds the group list.
    ''' </summary>
    Public Sub Load_Item_details(ByVal barcode As String)
        Try
            ' The shared StringFormat used by the ListBox DrawItem handler is created here, so
            ' this method must run before any group is drawn.
            frmt = New StringFormat
            frmt.Alignment = StringAlignment.Center
            frmt.LineAlignment = StringAlignment.Far
            frmt.Trimming = StringTrimming.EllipsisPath


            Dim cn As SqlConnection = GetConnection(60)
            Dim sSQL As String = "SELECT     sc_packages_items.main_item_code, sc_packages_items.package_id, sc_packages_items.parent_package_id, sc_packages_items.package_name, " & _
                       " sc_packages_items.max_package_level, sc_packages_items.item_code, sc_packages_items.barcode, sc_packages_items.unit, sc_packages_items.qty, " & _
                       " sc_packages_items.max_item_level, sc_packages_items.btn_color, sc_packages_items.fnt_color, sc_packages_items.item_price, sc_packages_items.change_package_price, " & _
                       " sc_packages_items.price_list, sc_packages_items.asksalesman, SC_MAST.NAME AS item_name,SC_MAST.ar_descr AS ar_name, SC_MAST.AVG_COST,allow_change_qty" & _
                       " FROM         sc_packages_items LEFT OUTER JOIN " & _
                       " SC_MAST ON sc_packages_items.item_code = SC_MAST.code   where main_item_code=( select item_code from sc_bar_code where bar_code=@barcode) and ((price_list=@Price_List) or (parent_package_id=0))"


            Dim cm As New Data.SqlClient.SqlCommand(sSQL, cn)
            cm.Parameters.AddWithValue("@barcode", If(barcode, ""))
            cm.Parameters.AddWithValue("@Price_List", If(Price_List, ""))
            dst_item = New DataSet
            Dim da As New SqlDataAdapter(cm)
            da.Fill(dst_item, "item")

            cm.Dispose()
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            ' Reset first, so an empty result leaves a line limit of 0 and automatic pricing off.
            lbl_package_level.Text = 0
            chk_auto_price.Checked = False
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(0).Rows.Count > 0 Then
                        ' The limit and the pricing flag are read only from the first returned
                        ' row.
                        lbl_package_level.Text = dst_item.Tables(0).Rows(0)("max_package_level")
                        chk_auto_price.Checked = IsNull(dst_item.Tables(0).Rows(0)("change_package_price"), 0)
                    End If
                End If
            End If
            Load_All()
            load_groups()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub frm_package_item_tran_Leave(sender As Object, e As EventArgs) Handles Me.Leave


    End Sub

    Private Sub frm_package_item_tran_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Item_details(barcode)
        load_item_info()
        Update_unit_Price()
        Refresh_Qty()
        Load_items()


    End Sub
    ''' <summary>
    ''' Only refreshes the ListBox and turns on its scrollbars; the items themselves are filled by
    ''' load_groups.
    ''' </summary>
    Public Sub Load_All()
        Try
            ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            ListBox1.ShowScrollbar = True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Dim WithEvents RD As RadioButton
    Dim frmt As StringFormat
    ''' <summary>
    ''' Clears the ListBox and adds the top-level group rows, those whose parent_package_id is 0 or
    ''' null. The DataRow objects themselves are added, so the draw and click handlers can read the
    ''' group's columns straight from ListBox1.SelectedItem.
    ''' </summary>
    Public Sub load_groups()
        Try
            ListBox1.Items.Clear()


            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(0).Rows.Count > 0 Then
                        Dim drs() As DataRow = dst_item.Tables(0).Select("isnull(parent_package_id,0)=0")
                        If drs.Length > 0 Then
                            For Each R As DataRow In drs
                                ListBox1.Items.Add(R)
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Parses a stored "A,R,G,B" string; "255,0,128,255" gives alpha 255, red 0, green 128 and blue
    ''' 255. The string needs at least four comma-separated integers, or this throws.
    ''' </summary>
    Function Get_color(ByVal vl As String) As Color
        Dim sp As String() = vl.Split(",")
        Return Color.FromArgb(sp(0), sp(1), sp(2), sp(3))
    End Function
    ''' <summary>
    ''' Inverse of Get_color: produces the same "A,R,G,B" text from a Color.
    ''' </summary>
    Function Set_Color(ByVal vl As Color) As String
        Return vl.A & "," & vl.R & "," & vl.G & "," & vl.B
    End Function


    ''' <summary>
    ''' Changing the group, by clicking or with the previous/next buttons, rebuilds the item buttons
    ''' for that group.
    ''' </summary>
    Private Sub MyListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Load_items()

    End Sub
    ''' <summary>
    ''' Paints each group with its btn_color background and its package_name in fnt_color. It uses
    ''' frmt from Load_Item_details. Errors are ignored so a bad color string does not stop
    ''' painting.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        ' The handler can be called with index -1 when the list is empty.
        If e.Index < 0 Then Exit Sub
        On Error Resume Next
        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        If ListBox1.Items.Count > 0 Then
            If TypeOf (ListBox1.Items(e.Index)) Is DataRow Then
                frmt.LineAlignment = StringAlignment.Center
                e.Graphics.FillRectangle(New SolidBrush(Get_color(CType(ListBox1.Items(e.Index), DataRow)("btn_color"))), New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
                e.Graphics.DrawString(IsNull(ListBox1.Items(e.Index)("package_name"), ""), ListBox1.Font, New SolidBrush(Get_color(ListBox1.Items(e.Index)("fnt_color"))), New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), frmt)
            End If
            ' The selected group gets a 2-pixel blue border set 4 pixels inside its bounds.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                e.Graphics.DrawRectangle(New Pen(Brushes.Blue, 2), New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + 4, e.Bounds.Width - 8, e.Bounds.Height - 8))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replaces the buttons in flo_items with one button per child row of the selected group. A
    ''' child row is one whose parent_package_id equals the group's package_id.
    ''' </summary>
    Sub Load_items()
        Try
            ' With no selection the first group is selected. With no groups this throws, and the
            ' Catch reports it.
            If ListBox1.SelectedIndex < 0 Then ListBox1.SelectedItem = ListBox1.Items(0)
            Dim row As DataRow = ListBox1.SelectedItem
            flo_items.Controls.Clear()
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(0).Rows.Count > 0 Then
                        ' The filter compares against the quoted package_id text. Every button
                        ' takes its colors from the group row, and only its caption and Tag come
                        ' from the child row R.
                        For Each R As DataRow In dst_item.Tables(0).Select("parent_package_id = '" & row("package_id") & "'")
                            Dim btn As New Button
                            btn.Font = New Font("Arial", 10)
                            btn.ForeColor = Get_color(row("fnt_color"))
                            btn.BackColor = Get_color(row("btn_color"))
                            btn.Size = New Size(100, 90)
                            btn.TextAlign = ContentAlignment.MiddleCenter
                            btn.Text = IsNull(R("item_name"), "")
                            ' The child row is kept in Tag. btn_Click and btn_add_all read
                            ' item_price, qty, item_code and other columns from it.
                            btn.Tag = R
                            AddHandler btn.Click, AddressOf btn_Click
                            flo_items.Controls.Add(btn)
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Dim WithEvents btn As Button
    Public Selected_Item As DataRow

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = 0 Then Exit Sub

        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex -= 1

        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then Exit Sub

        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex += 1

        End If
    End Sub
    ''' <summary>
    ''' Adds one "tran" line from the clicked item button, then accepts the dialog with OK. One
    ''' click therefore picks a single item and closes a modal dialog.
    ''' </summary>
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        Try
            Dim row As DataRow = sender.tag
            Dim r As DataRow = dst_selection.Tables(1).Rows.Add()
            ' The salesman prompt depends on the selected group's asksalesman flag. If the prompt
            ' is cancelled, the line is still added, with no salesman.
            If IsNull(ListBox1.SelectedItem("asksalesman"), 0) Then
                Dim f As New Selectwaiter
                f.Waiters1.SelectionMode = SelectionMode.One
                f.bill_id = 0
                f.tranid = 0
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    r("sales_rep") = CType(f.Waiters1.SelectedItem, Waiters.MyItem).Id
                    r("rep_perc") = CType(f.Waiters1.SelectedItem, Waiters.MyItem).commision
                    r("sales_man") = CType(f.Waiters1.SelectedItem, Waiters.MyItem).name
                End If
            End If


            r("Unit_Price") = row("item_Price")
            r("unit_name") = row("item_name")
            r("qty") = row("qty")
            r("item_code") = row("item_code")
            r("barcode") = row("barcode")
            r("cost") = row("avg_cost")

            ' The line keeps the group name and the group's allow_change_qty flag. Refresh_Qty
            ' later uses that flag to lock or unlock the qty cell.
            r("package_group_name") = ListBox1.SelectedItem("package_name")
            r("change_qty") = ListBox1.SelectedItem("allow_change_qty")
            dst_selection.AcceptChanges()
            Update_unit_Price()
            Refresh_Qty()
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the dialog without accepting the choices.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Accepts the dialog only when the grid has at least one row; otherwise nothing happens.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.Rows.Count > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Removes the row holding the first selected cell. AcceptChanges runs before the price is
    ''' recomputed, because Update_unit_Price cannot read values from a row still marked deleted.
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
    ''' Adds every item button of the current group as a line, but stops once the grid's row count
    ''' would go past the package level limit. At most one salesman prompt covers all the added
    ''' lines.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_add_all.Click
        Dim Sales_Man_Id As String
        Dim Sales_Man_Name As String
        Dim rep_perc As Double
        If ListBox1.Items.Count > 0 Then
            If IsNull(ListBox1.SelectedItem("asksalesman"), 0) Then
                Dim f As New Selectwaiter
                f.Waiters1.SelectionMode = SelectionMode.One
                f.bill_id = 0
                f.tranid = 0
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Sales_Man_Id = CType(f.Waiters1.SelectedItem, Waiters.MyItem).Id
                    rep_perc = CType(f.Waiters1.SelectedItem, Waiters.MyItem).commision
                    Sales_Man_Name = CType(f.Waiters1.SelectedItem, Waiters.MyItem).name
                End If
            End If
        End If
        For Each vl As Windows.Forms.Button In flo_items.Controls
            ' With a limit of 3, a grid with 2 rows checks 3 > 3 and adds a line; with 3 rows it
            ' checks 4 > 3 and stops. A limit of 0 adds nothing.
            If (DataGridView1.Rows.Count + 1) > CInt(lbl_package_level.Text) Then Exit For
            Dim row As DataRow = CType(vl.Tag, DataRow)
            Dim r As DataRow = dst_selection.Tables(1).Rows.Add()
            r("Unit_Price") = row("item_Price")
            r("unit_name") = row("item_name")
            r("qty") = row("qty")
            r("item_code") = row("item_code")
            r("barcode") = row("barcode")

            ' If no salesman was asked for, or the prompt was cancelled, these variables are still
            ' Nothing and are written as such.
            r("sales_rep") = Sales_Man_Id
            r("rep_perc") = rep_perc
            r("sales_man") = Sales_Man_Name
            r("cost") = row("avg_cost")
            r("package_group_name") = ListBox1.SelectedItem("package_name")
            r("change_qty") = ListBox1.SelectedItem("allow_change_qty")
            dst_selection.AcceptChanges()
        Next
        Update_unit_Price()
        Refresh_Qty()
    End Sub

    ''' <summary>
    ''' Clicking the visible sales_man cell opens the waiter picker. The choice is written into that
    ''' row's sales_rep, rep_perc and sales_man cells; the first two are hidden columns.
    ''' </summary>
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex < 0 Then Exit Sub

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("sales_man").Index
                Dim f As New Selectwaiter
                f.Waiters1.SelectionMode = SelectionMode.One
                f.bill_id = 0
                f.tranid = 0
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    DataGridView1("sales_rep", e.RowIndex).Value = CType(f.Waiters1.SelectedItem, Waiters.MyItem).Id
                    DataGridView1("rep_perc", e.RowIndex).Value = CType(f.Waiters1.SelectedItem, Waiters.MyItem).commision
                    DataGridView1("sales_man", e.RowIndex).Value = CType(f.Waiters1.SelectedItem, Waiters.MyItem).name
                End If
        End Select
    End Sub

    Private Sub flo_items_Paint(sender As Object, e As PaintEventArgs) Handles flo_items.Paint

    End Sub

    ''' <summary>
    ''' A line with a negative quantity is made read-only for both qty and Unit_Price whenever its
    ''' qty cell is painted.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If e.RowIndex = -1 Then
            Return
        End If

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index
                If IsNull(DataGridView1.Rows(e.RowIndex).Cells("qty").Value, 0) < 0 Then
                    DataGridView1.Rows(e.RowIndex).Cells("qty").ReadOnly = True
                    DataGridView1.Rows(e.RowIndex).Cells("Unit_Price").ReadOnly = True
                End If
        End Select

    End Sub

    ''' <summary>
    ''' For qty and unit_price, non-numeric or negative input becomes 0, so "abc" and "-2" both
    ''' store 0. Setting ParsingApplied makes the grid keep e.Value without parsing it again.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing

        If e.RowIndex = -1 Then
            Return
        End If

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("unit_price").Index
                If Not IsNumeric(e.Value) Then
                    Dim vll As New Decimal
                    e.Value = vll
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    Dim vll As New Decimal
                    e.Value = vll
                End If
                e.ParsingApplied = True
        End Select


    End Sub

    ''' <summary>
    ''' Any committed change to a quantity or price recalculates the automatic package price.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex < 0 Then Exit Sub
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("unit_price").Index
                Update_unit_Price()

        End Select

    End Sub

    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
    End Sub
    ''' <summary>
    ''' Locks and greys the qty cell of each line whose change_qty is false or null, since null
    ''' counts as 0. Cells that are already locked are not unlocked.
    ''' </summary>
    Public Sub Refresh_Qty()
        For Each r As DataGridViewRow In DataGridView1.Rows
            If Not IsNull(r.Cells("change_qty").Value, 0) Then
                r.Cells("qty").ReadOnly = True
                r.Cells("qty").Style.BackColor = Color.LightGray
            End If
        Next
    End Sub
    ''' <summary>
    ''' Connection cached for the Connect property and used by Get_Barcode_Details.
    ''' </summary>
    Dim cn_ As SqlClient.SqlConnection
    ''' <summary>
    ''' The getter asks GetConnection for a new connection when none is cached or when the cached
    ''' one is not open. It also clears all connection pools each time it is read.
    ''' </summary>
    Property Connect() As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Looks up a saleable item by barcode in the default price list, not Price_List, and excludes
    ''' items whose active value is 1. Input may be "barcode&amp;line". Only the first row is
    ''' returned, with the text after "&amp;" stored in batch_ref. On no match or on error it
    ''' returns Nothing.
    ''' </summary>
    Public Function Get_Barcode_Details(ByVal vl As String) As DataRow
        Dim R As DataRow
        Dim _Drown_Line As String
        Try
            Dim _barcode As String
            If vl.Contains("&") Then
                _barcode = vl.Split("&")(0)
                _Drown_Line = vl.Split("&")(1)
            Else
                _barcode = vl

            End If
            Dim sSql As String = "SELECT      '' as batch_ref,  SO_sALES_DETAIL.unit, SO_sALES_DETAIL.barcode, CONVERT(varchar(50), '') AS promotion_doc_ref, SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND, " & _
                                     " SO_sALES_DETAIL.CUR_PRICE AS unit_price, SO_sALES_DETAIL.Factor, SC_MAST.Stock_type, SC_MAST.taxHeaderID, " & _
                                     " SO_sALES_DETAIL.buy_price, " & _
                                     " SO_sALES_DETAIL.last_buy_price, " & _
                                     "    (NULL) AS img, ISNULL(SC_MAST.AVG_COST, 0) AS avg_cost, ISNULL(SC_MAST.open_price, 0) AS is_open_price,isnull(SC_MAST.ar_descr,'') as ar_name,isnull(SC_MAST.sales_vat_inclued,0) as sales_vat_inclued ,isnull(leasing,0) as leasing " & _
                                     " FROM            SC_MAST INNER JOIN " & _
                                     "                         SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code "

            sSql &= " where SO_sALES_DETAIL.barcode= @barcode " & _
                                                " and  SO_sALES_DETAIL.Price_Code=@price_code and  (isnull(sc_mast.active,0) <> 1) and (isnull(sc_mast.saleable,0) = 1) ;"

            Dim cm As New SqlClient.SqlCommand(sSql, Connect)
            cm.Parameters.AddWithValue("@barcode", If(_barcode, ""))
            cm.Parameters.AddWithValue("@price_code", If(Default_Price_List_code, ""))

            Dim dt As New DataTable
            dt.Load(cm.ExecuteReader)
            ' Read-only is cleared on the literal-select columns before batch_ref is written
            ' below.
            dt.Columns("promotion_doc_ref").ReadOnly = False
            dt.Columns("batch_ref").ReadOnly = False
            If dt.Rows.Count > 0 Then
                R = dt.Rows(0)
                dt.Dispose()
                cm.Dispose()
                ' With no "&" in the input, _Drown_Line stays Nothing and batch_ref is set to the
                ' empty string.
                R("batch_ref") = IsNull(_Drown_Line, "")
                Return R
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Opens the item search, resolves the chosen barcode, and appends one line with qty 1 to the
    ''' group "General". Unlike an item button, this leaves the dialog open.
    ''' </summary>
    Private Sub btn_find_item_Click(sender As Object, e As EventArgs) Handles btn_find_item.Click
        supp_code = ""
        Dim fr As Items_HelpBarcode
        fr = New Items_HelpBarcode(False, Nothing, False)
        fr.Exactly_Value = False
        fr.POSMode = True
        fr.Salesable = True

        fr.Find_Item_Master = False
        fr.SelectedFilter.Change_Price_List = False
        fr.Default_Price_List_code = Default_Price_List_code
        If fr.ShowDialog = Windows.Forms.DialogResult.OK Then


            ' Only the first selected row of the search grid is used, through its bar_code cell.
            Dim row As DataRow = Get_Barcode_Details(CType(fr.DataGridView1.SelectedRows(0).Cells("bar_code").Value, String))
            If IsNothing(row) Then Exit Sub
            Dim r As DataRow = dst_selection.Tables(1).Rows.Add()
            r("Unit_Price") = row("unit_price")
            r("unit_name") = row("NAME")
            r("qty") = 1
            r("item_code") = row("code")
            r("barcode") = row("barcode")
            r("cost") = row("avg_cost")

            r("package_group_name") = "General"
            ' Lines added this way always keep an editable quantity in Refresh_Qty.
            r("change_qty") = True
            dst_selection.AcceptChanges()
            Update_unit_Price()
            Refresh_Qty()
        End If
    End Sub

    ''' <summary>
    ''' Same effect as Button2: the dialog closes with Cancel.
    ''' </summary>
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_package_item_tran_laundry_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub
End Class
