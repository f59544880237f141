' Manages the package groups and their member items for the item being edited, and the item's
' price-list grid, all held in the shared dataset dst_item and the table dt_price_list. Groups are
' rows of the "package" table, shown in ListBox1 as owner-drawn colored tiles. Selecting a group
' runs Load_items, which filters the child rows by parent_package_id and the chosen price list
' into dg_package_items. Each add, edit or remove handler changes the package table, calls
' AcceptChanges, then calls Load_All and load_groups(False) to rebuild the list. It then restores
' a selection, so the item grid is reloaded. The price-grid handlers normalize typed values and
' call Factor_Changed after committing edits.
Imports System.Data.Common
Imports System.Data.SqlClient
Partial Public Class Item_Master_Pharmacy
    Inherits MyFrmStyle

    ''' <summary>
    ''' Paints each group row as a tile filled with its stored btn_color, with package_name drawn in
    ''' fnt_color. Items that are not DataRows get only the default background, focus rectangle and
    ''' selection border.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem
        ' A negative index names no item, so indexing Items below would throw.
        If e.Index < 0 Then Exit Sub
        ' From here on, an error such as a missing column is skipped and the next statement still
        ' runs, so a bad row leaves a partly painted tile instead of stopping the repaint.
        On Error Resume Next
        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        If ListBox1.Items.Count > 0 Then
            If TypeOf ListBox1.Items(e.Index) Is DataRow Then

                ' Only the vertical alignment of frmt is set here; its other settings are left as
                ' they are.
                frmt.LineAlignment = StringAlignment.Center

                ' btn_color is stored as a string and converted back with Get_color; the edit
                ' dialog is filled the same way.
                Dim bg_brush As New SolidBrush(Get_color(CType(ListBox1.Items(e.Index)("btn_color"), String)))
                e.Graphics.FillRectangle(bg_brush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
                ' Brushes and pens are disposed right after use because DrawItem runs for every
                ' visible item on each repaint.
                bg_brush.Dispose()

                Dim fnt_brush As New SolidBrush(Get_color(ListBox1.Items(e.Index)("fnt_color")))
                e.Graphics.DrawString(mycon.IsNull(ListBox1.Items(e.Index)("package_name"), ""), ListBox1.Font, fnt_brush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), frmt)
                fnt_brush.Dispose()

            End If

            ' The selection check sits outside the DataRow test, so a selected item of any type
            ' gets the border.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                ' Draw thick border to show selection
                Dim sel_pen As New Pen(Brushes.Blue, 2)
                ' The rectangle is inset by 4 pixels on each side so the 2-pixel pen stays inside
                ' the tile; a 100x40 tile gets a 92x32 border.
                e.Graphics.DrawRectangle(sel_pen, New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + 4, e.Bounds.Width - 8, e.Bounds.Height - 8))
                sel_pen.Dispose()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds dg_package_items from the package rows whose parent_package_id is the selected
    ''' group's package_id and whose price_list is the chosen price list, showing only name, price
    ''' and quantity.
    ''' </summary>
    Sub Load_items()
        Try
            Dim dr As DataRow
            ' The grid is cleared first, so it stays empty whenever a guard below exits early, for
            ' example with no group selected or no price list chosen.
            dg_package_items.DataSource = Nothing
            If TypeOf (ListBox1.SelectedItem) Is DataRow Then
                dr = ListBox1.SelectedItem

                If IsNothing(cmb_price_list.SelectedValue) Then Exit Sub
                If IsNothing(dst_item) = False Then

                    If dst_item.Tables.Count > 0 Then
                        If dst_item.Tables("package").Rows.Count > 0 Then
                            ' A BindingSource over the package table gives a filterable view. Its
                            ' List is a DataView, which ToTable copies, so the grid gets its own
                            ' table and the source can be disposed.
                            Dim df As New BindingSource(dst_item, dst_item.Tables("package").TableName)

                            ' Both values are quoted as strings; group 3 on price list 1 gives
                            ' parent_package_id='3' and price_list='1'. Groups themselves have
                            ' parent 0, and ids start at 1, so group rows never match.
                            df.Filter = "parent_package_id='" & dr("package_id") & "' and price_list='" & cmb_price_list.SelectedValue & "'"
                            Dim dt_Package As DataTable = DirectCast(df.List, DataView).ToTable()
                            df.Dispose()
                            dg_package_items.DataSource = dt_Package

                            ' All columns are hidden first, so only the three chosen below show,
                            ' whatever the table's schema holds.
                            For Each column As DataGridViewColumn In dg_package_items.Columns
                                column.Visible = False
                            Next

                            If dg_package_items.Columns.Count > 0 Then
                                dg_package_items.Columns("item_name").Visible = True
                                dg_package_items.Columns("item_price").Visible = True
                                dg_package_items.Columns("qty").Visible = True
                            End If
                        End If

                    End If
                End If

            End If


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Declared WithEvents so btn_Click handles its Click; the clicked button must carry its
    ''' package DataRow in Tag.
    ''' </summary>
    WithEvents btn As Button

    ''' <summary>
    ''' When chk_remove is checked, removes the package row carried in the clicked button's Tag and
    ''' rebuilds the lists; when it is unchecked, the handler only reapplies the current index.
    ''' </summary>
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click

        Try

            ' The index is captured before any reload and reapplied at the end, which re-runs
            ' Load_items through SelectedIndexChanged.
            Dim bi As Integer = ListBox1.SelectedIndex


            If chk_remove.Checked = False Then
            Else

                Dim currentIndex As Integer = ListBox1.SelectedIndex 'reture index before remove selected item from listbox
                Dim dr_package As DataRow = sender.tag
                Dim trn As Integer = dr_package("package_id")
                Dim dr() As DataRow
                ' The id is concatenated into a numeric filter, for example package_id=5; Select
                ' returns the matching rows without changing the table.
                dr = dst_item.Tables("package").Select("package_id=" & trn)
                If dr.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(dr(0))
                End If
                dst_item.AcceptChanges()
                Load_All()
                load_groups(False)

                ' Setting an index beyond the rebuilt list throws and is handled by the Catch
                ' below.
                ListBox1.SelectedIndex = currentIndex
                chk_remove.Checked = True
            End If
            ListBox1.SelectedIndex = bi

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub MyListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Load_items()
    End Sub

    ''' <summary>
    ''' Returns one more than the highest package_id, or 1 when the table is empty; ids 1, 2 and 7
    ''' give 8. Groups and items share this counter, so each new row of either kind gets a distinct
    ''' id.
    ''' </summary>
    Public Function get_new_package_trn() As Integer
        Dim dr() As DataRow = dst_item.Tables("package").Select("", "package_id desc")
        If dr.Length > 0 Then
            Dim tr As Integer = mycon.IsNull(dr(0)("package_id"), 0)
            tr += 1
            Return tr
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' Appends one package row, either a group (parent_package_id 0) or an item under a group,
    ''' tagged with the current price list and quantity 1, then refreshes the item grid. Only
    ''' package_id 0 creates a row; any other value goes straight to Load_items.
    ''' </summary>
    Sub Add_Temp_Package_Item(main_item_code As String, package_id As Integer, package_name As String, parent_package_id As Integer, pck_itemcode As String, pck_barcode As String, btn_color As Color, fnt_color As Color, change_package_price As Boolean, asksalesman As Boolean, item_price As Double, allow_change_qty As Boolean)

        Try
            Select Case package_id

                Case 0
                    package_id = get_new_package_trn()

                    ' Rows.Add with no values creates a row already attached to the table, so the
                    ' assignments below fill it in place.
                    Dim dr_package As DataRow = dst_item.Tables("package").Rows.Add
                    dr_package("main_item_code") = main_item_code
                    dr_package("package_id") = package_id
                    dr_package("package_name") = package_name
                    dr_package("parent_package_id") = parent_package_id
                    dr_package("item_code") = pck_itemcode
                    dr_package("barcode") = pck_barcode
                    dr_package("btn_color") = Set_Color(btn_color)
                    dr_package("fnt_color") = Set_Color(fnt_color)
                    ' item_name repeats package_name because the item grid shows the item_name
                    ' column.
                    dr_package("item_name") = package_name
                    dr_package("change_package_price") = change_package_price
                    dr_package("asksalesman") = asksalesman
                    dr_package("item_price") = item_price
                    ' The price list stored here is the one Load_items and the duplicate check in
                    ' the add-item handler filter on.
                    dr_package("price_list") = cmb_price_list.SelectedValue
                    dr_package("qty") = 1
                    dr_package("allow_change_qty") = allow_change_qty

                    dst_item.AcceptChanges()
            End Select

            Load_items()


        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Adds a new top-level group from the group dialog, then selects the last list entry.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click

        Dim pop As New pop_add_package_groups

        If pop.ShowDialog() = DialogResult.OK Then
            ' Passing 0 as package_id makes Add_Temp_Package_Item allocate a new id; parent 0
            ' marks the row as a group, with no item code, barcode or price.
            Add_Temp_Package_Item(txt_item_code.Text, 0, pop.txt_group_name.Text, 0, "", "", pop.btn_color.BackColor, pop.btn_font_color.BackColor, pop.chk_update_price.Checked, pop.chk_ask_empoyee.Checked, 0, pop.chk_change_qty.Checked)
            Load_All()
            load_groups(False)
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        End If
        ' The dialog is disposed whether or not it was confirmed.
        pop.Dispose()

    End Sub
    ''' <summary>
    ''' Edits the selected group's name, colors and flags through the group dialog, preloaded from
    ''' the row, and writes them back to the table row with the same package_id.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles btn_pck_edit_group.Click

        If ListBox1.SelectedItems.Count > 0 Then

            Dim currentIndex As Integer = ListBox1.SelectedIndex 'reture index before remove selected item from listbox
            Dim drselct As DataRow = ListBox1.SelectedItem

            Dim pop As New pop_add_package_groups()

            pop.btn_color.BackColor = Get_color(CType(drselct("btn_color"), String))
            pop.btn_font_color.BackColor = Get_color(CType(drselct("fnt_color"), String))

            ' The id is read before the dialog opens because the row is found by id afterwards,
            ' not through the list item.
            Dim package_id As Integer = ListBox1.SelectedItem("package_id")
            pop.txt_group_name.Text = ListBox1.SelectedItem("package_name")
            pop.chk_ask_empoyee.Checked = mycon.IsNull(ListBox1.SelectedItem("asksalesman"), 0)
            pop.chk_update_price.Checked = mycon.IsNull(ListBox1.SelectedItem("change_package_price"), 0)
            pop.chk_change_qty.Checked = mycon.IsNull(ListBox1.SelectedItem("allow_change_qty"), 0)
            If pop.ShowDialog = DialogResult.OK Then
                Dim dr(-1) As DataRow
                dr = dst_item.Tables("package").Select("package_id=" & package_id)

                If dr.Length > 0 Then
                    dr(0)("package_name") = pop.txt_group_name.Text
                    dr(0)("btn_color") = Set_Color(pop.btn_color.BackColor)
                    dr(0)("fnt_color") = Set_Color(pop.btn_font_color.BackColor)
                    dr(0)("asksalesman") = pop.chk_ask_empoyee.Checked
                    dr(0)("change_package_price") = pop.chk_update_price.Checked
                    dr(0)("allow_change_qty") = pop.chk_change_qty.Checked

                End If

                dst_item.AcceptChanges()
                Load_All()
                load_groups(False)
                ' The list was rebuilt, so the saved index is reselected; this also reloads that
                ' group's items.
                ListBox1.SelectedIndex = currentIndex

            End If
        End If
    End Sub
    ''' <summary>
    ''' After confirmation, removes the selected group and the rows whose parent_package_id is that
    ''' group's id; only direct children are selected.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles btn_pck_remove_group.Click
        If ListBox1.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure want to remove selected group and items ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then


                Dim currentIndex As Integer = ListBox1.SelectedIndex 'reture index before remove selected item from listbox

                Dim package_id As Integer = ListBox1.SelectedItem("package_id")
                Dim dr(-1) As DataRow
                dr = dst_item.Tables("package").Select("package_id=" & package_id)

                If dr.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(dr(0))
                End If

                ' Select returns an array, so removing rows while looping over it leaves the loop
                ' intact.
                dr = dst_item.Tables("package").Select("parent_package_id=" & package_id)

                If dr.Length > 0 Then
                    For Each r As DataRow In dr
                        dst_item.Tables("package").Rows.Remove(r)
                    Next
                End If

                dst_item.AcceptChanges()

                Load_All()
                load_groups(False)
                ' The last group is selected after removal; nothing is selected when no groups
                ' remain.
                If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = ListBox1.Items.Count - 1

            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the item lookup and adds each ticked item as a child of the selected group. Each child
    ''' takes the group's price, salesman and quantity flags and the item's own sell price.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles btn_pck_add_item.Click
        Try
            If ListBox1.SelectedItems.Count > 0 Then

                ' chk_remove is cleared, so a later btn click only reapplies the index instead of
                ' removing a row.
                chk_remove.Checked = False
                Dim currentIndex As Integer = ListBox1.SelectedIndex 'reture index before remove selected item from listbox

                Dim package_id As Integer = ListBox1.SelectedItem("package_id")
                Dim dr_selected_package As DataRow = ListBox1.SelectedItem
                Dim f As New Items_HelpBarcode(False, "Booking,Package Item,Specific id,ExpiryItem", True)

                f.Find_Item_Master = False

                f.CheckBox1.Checked = False

                f.BringToFront()
                f.TXTFIND.Focus()
                If f.ShowDialog() = DialogResult.OK Then

                    ' Only rows whose Select column is 'True' were ticked in the lookup.
                    Dim dr() As DataRow = f.dst_items.Tables(0).Select("Select='True'")
                    For Each r As DataRow In dr
                        ' The item being edited is skipped, so it cannot become a member of its
                        ' own package.
                        If r("code") = txt_item_code.Text Then
                            Continue For
                        End If

                        ' An item already in this group with the same code and barcode on the same
                        ' price list is skipped. The same item on another price list is still
                        ' added.
                        Dim dr_chk() As DataRow = dst_item.Tables("package").Select("parent_package_id=" & package_id & " and item_code='" & r("code") & "' and Barcode ='" & r("Bar_code") & "' and price_list='" & cmb_price_list.SelectedValue & "'")
                        If dr_chk.Length > 0 Then
                            Continue For
                        End If

                        ' New Drawing.Color is the empty color, stored for both colors of item
                        ' rows.
                        Add_Temp_Package_Item(txt_item_code.Text, 0, r("name"), package_id, r("code"), r("bar_code"), New Drawing.Color, New Drawing.Color, mycon.IsNull(dr_selected_package("change_package_price"), 0), mycon.IsNull(dr_selected_package("asksalesman"), 0), r("Sell Price"), mycon.IsNull(dr_selected_package("allow_change_qty"), 0))
                    Next

                    f.dst_items.Dispose()
                    Load_All()
                    load_groups(False)
                    ListBox1.SelectedIndex = currentIndex
                End If
                f.Dispose()
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the selection up one group; the first entry stays put. With nothing selected, -1
    ''' becomes -2, which throws, and On Error Resume Next ignores the error.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = 0 Then Exit Sub
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex -= 1
    End Sub

    ''' <summary>
    ''' Moves the selection down one group; the last entry stays put, and the index change reloads
    ''' the item grid.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then Exit Sub
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex += 1
    End Sub

    Private Sub Button12_Click_1(sender As Object, e As EventArgs) Handles Button12.Click
        add_new_price_list_record()
    End Sub ' BTN ADD NEW PRICE LIST

    ''' <summary>
    ''' After confirmation, deletes the price-list grid row holding the first selected cell. It then
    ''' recomputes txt_stock_price from the remaining row with the largest factor.
    ''' </summary>
    Private Sub Button13_Click_1(sender As Object, e As EventArgs) Handles Button13.Click

        'remove barcode and prices

        If IsNothing(dst_item) = False Then
            If txt_item_code.Text <> "" Then
                If MsgBox("Are you want to remove sected barcode?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                    If dg_price_list.SelectedCells.Count > 0 Then
                        ' The grid's new-row placeholder cannot be removed, so it is excluded.
                        If dg_price_list.SelectedCells(0).RowIndex <> dg_price_list.NewRowIndex Then
                            dg_price_list.Rows.RemoveAt(dg_price_list.SelectedCells(0).RowIndex)
                            dg_price_list.EndEdit()
                            dg_price_list.Refresh()

                            ' The highest-factor row gives the unit cost as buy_price divided by
                            ' factor; buy_price 120 at factor 12 gives 10.
                            Dim dr() As DataRow = dt_price_list.Select("", "factor DESC")
                            If dr.Length > 0 Then
                                Dim cst As Double = mycon.IsNull(dr(0)("factor"), 0)
                                ' With a zero or missing factor, the stock price is set to 0
                                ' instead of dividing.
                                If cst > 0 Then
                                    txt_stock_price.Text = Code.Currency(mycon.IsNull(dr(0)("buy_price"), 0) / dr(0)("factor"), True)

                                Else
                                    txt_stock_price.Text = 0
                                End If

                            Else
                                txt_stock_price.Text = 0
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies a typed maximum discount into max_discount on every price_list row.
    ''' </summary>
    Private Sub txt_max_disc_per_TextChanged(sender As Object, e As EventArgs) Handles txt_max_disc_per.TextChanged
        On Error Resume Next

        If IsNothing(dst_item) Then Exit Sub

        If txt_item_code.Text = "" Then Exit Sub
        ' The Focused check means text set by code, while the box is not focused, leaves the rows
        ' unchanged.
        If txt_max_disc_per.Focused = False Then Exit Sub
        If IsNothing(dst_item) Then Exit Sub
        If dst_item.Tables("price_list").Rows.Count < 1 Then Exit Sub
        If IsNumeric(txt_max_disc_per.Text) AndAlso CDec(txt_max_disc_per.Text) >= 0 Then

            For Each du As DataRow In dst_item.Tables("price_list").Rows
                If IsNumeric(txt_max_disc_per.Text) Then
                    du("max_discount") = mycon.IsNull(txt_max_disc_per.Text, 0)
                Else
                    du("max_discount") = 0
                End If
            Next

        Else

            ' Non-numeric or negative input is reset to 0. That assignment fires this handler
            ' again, which then writes 0 to every row.
            txt_max_disc_per.Text = 0

        End If
    End Sub

    ''' <summary>
    ''' Normalizes typed cell values before they are stored. Price columns (names containing PR/)
    ''' accept a percentage markup over buy_price, buy_price is kept non-negative, and Factor is
    ''' kept at least 1.
    ''' </summary>
    Private Sub dg_price_list_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dg_price_list.CellParsing

        If e.RowIndex = -1 Then Exit Sub

        If dg_price_list.Columns(e.ColumnIndex).Name.Contains("PR/") Then

            ' A value like 25% is a markup on the row's buy_price: buy_price 80 and 25% give
            ' 80*25/100 = 20, and 20+80 goes through Code.Currency.
            If mycon.IsNull(e.Value, "0").ToString.Contains("%") AndAlso IsNumeric(Replace(mycon.IsNull(e.Value, "0").ToString, "%", "")) Then

                Dim tp As Double = (mycon.IsNull(dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value, 0) * Replace(mycon.IsNull(e.Value, "0"), "%", "")) / 100

                e.Value = CDbl(Code.Currency(tp + mycon.IsNull(dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value, 0), False))
            End If

            ' Anything still not numeric becomes 0, and negatives are clamped to 0.
            If IsNumeric(e.Value) = False Then
                e.Value = 0.0
            End If
            If IsNumeric(e.Value) = True Then
                If e.Value < 0 Then
                    e.Value = 0.0
                End If
            End If

            ' ParsingApplied tells the grid the value is final, so its own parsing is skipped.
            e.ParsingApplied = True
        End If

        Select Case e.ColumnIndex
            Case dg_price_list.Columns("buy_price").Index
                If IsNumeric(e.Value) = False Then
                    e.Value = 0D
                End If
                If IsNumeric(e.Value) = True Then
                    If e.Value < 0 Then
                        e.Value = 0D
                    End If
                End If
                e.ParsingApplied = True

            ' Non-numeric text or a factor of zero or less becomes 1, so a factor entered here is
            ' never zero when divided by.
            Case dg_price_list.Columns("Factor").Index


                If IsNumeric(e.Value) = False Then
                    e.Value = 1D
                End If
                If IsNumeric(e.Value) = True Then
                    If e.Value <= 0 Then
                        e.Value = 1D
                    End If
                End If
                e.ParsingApplied = True

        End Select
        ' After every parse, including columns not matched above, the on-hand and TextBox8
        ' handlers are called directly with a new empty EventArgs.
        txt_on_hand_TextChanged(Me, New System.EventArgs)
        TextBox8_Validated(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Reacts to committed cell edits: factor, buy_price and price-column changes are accepted into
    ''' dt_price_list and passed to Factor_Changed.
    ''' </summary>
    Private Sub dg_price_list_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_price_list.CellValueChanged
        Try
            If e.RowIndex = -1 Then
                Exit Sub
            End If
            If IsNothing(dg_price_list.CurrentRow) = True Then Exit Sub

            If dg_price_list.Rows.Count <= 0 Then
                Exit Sub
            End If
            Select Case e.ColumnIndex

                Case dg_price_list.Columns("factor").Index

                    ' AcceptChanges commits the edit before Factor_Changed and the Select below
                    ' read dt_price_list.
                    dt_price_list.AcceptChanges()
                    Factor_Changed(e)

                    ' The row with the smallest factor different from this one supplies the unit
                    ' cost. A reference of 60 at factor 6 and a new factor of 12 give buy_price
                    ' 60/6*12 = 120.
                    Dim dr() As DataRow = dt_price_list.Select("factor<>" & dg_price_list.Rows(e.RowIndex).Cells("factor").Value, "factor")
                    If dr.Length > 0 Then
                        ' Setting buy_price raises this handler again for the buy_price column,
                        ' which runs Factor_Changed once more.
                        dg_price_list.Rows(e.RowIndex).Cells("buy_price").Value = (dr(0)("buy_price") / dr(0)("factor") * dg_price_list.Rows(e.RowIndex).Cells("factor").Value)
                    End If

                Case dg_price_list.Columns("buy_price").Index

                    dt_price_list.AcceptChanges()

                    Factor_Changed(e)

            End Select

            ' Price columns are recognized by PR/ in their name rather than by a fixed index.
            If dg_price_list.Columns(e.ColumnIndex).Name.Contains("PR/") Then
                dt_price_list.AcceptChanges()
                Factor_Changed(e)
            End If

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the names of the dt_price_list columns containing PR/, in column order, or an empty
    ''' array when there are none.
    ''' </summary>
    Function Get_All_Price_Columns() As String()
        Dim Ar As String
        For Each dc As DataColumn In dt_price_list.Columns
            If dc.ColumnName.ToString.Contains("PR/") Then
                ' Ar starts as Nothing, so the first name is assigned and later ones are appended
                ' after a comma; PR/A and PR/B give "PR/A,PR/B", which is split back into two
                ' names.
                If IsNothing(Ar) Then
                    Ar = dc.ColumnName
                Else
                    Ar &= "," & dc.ColumnName
                End If
            End If
        Next

        If IsNothing(Ar) Then Return New String() {}
        Return Ar.Split(",")
    End Function
End Class
