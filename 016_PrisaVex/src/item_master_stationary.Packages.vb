' Maintains an item's packages: groups and the items inside them, held as rows of the "package"
' table in the dst_item DataSet. Group rows have a parent_package_id of 0 or null and appear in
' the owner-drawn ListBox1 as DataRow objects; item rows point at their group's package_id and
' appear in dg_package_items for the selected price list. Each add, edit or remove changes that
' in-memory table directly and calls AcceptChanges. It then rebuilds the list with Load_All and
' load_groups(False) and restores a selection. Setting the selection fires Load_items, which
' refills the grid. Colours are stored as "A,R,G,B" text written by Set_Color and read back by
' Get_color; the form also handles price-list, stock-value and discount fields.
Imports System.Drawing.Drawing2D
Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    ''' <summary>
    ''' Opening the package tab restores the maximum package level and rebuilds the group list with
    ''' First_Load True, which selects the first group. Load_items then runs again so the grid
    ''' matches that selection.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab Is tb_package Then
            If dst_item.Tables.Count > 0 Then
                If dst_item.Tables(1).Rows.Count > 0 Then
                    ' Reads the level by position from the second table of dst_item, while
                    ' load_groups reads the same column from the table named "package".
                    NumericUpDown1.Value = mycon.IsNull(dst_item.Tables(1).Rows(0).Item("max_package_level"), 0)
                End If

                load_groups(True)
                Load_items()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric text is cleared and focus is sent back to the box. Any numeric value, including
    ''' one that was already valid, is then rewritten in the currency format. Empty text stays
    ''' empty.
    ''' </summary>
    Private Sub TextBox8_Validated(sender As Object, e As EventArgs)
        If txt_stock_price.Text <> "" Then
            If Not IsNumeric(txt_stock_price.Text) Then
                Code.MsgBox("Sorry Numaric Value Expected", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_stock_price.Text = ""
                txt_stock_price.Focus()
            End If
        End If
        If IsNumeric(txt_stock_price.Text) Then
            txt_stock_price.Text = Format(CDec(txt_stock_price.Text), Code.Currency_Format)
        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim frm As New frm_select_item_group
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The node's Name is used as the group code and its Text as the display name.
            txt_group_code.Text = frm.TreeView1.SelectedNode.Name
            txt_group_name.Text = frm.TreeView1.SelectedNode.Text
        End If
    End Sub
    Private Sub txt_on_hand_TextChanged(sender As Object, e As EventArgs) Handles txt_on_hand.TextChanged
        ' The focus check limits the recalculation to user typing, so values filled in by code
        ' leave the stock value as it is. Example: on hand 10 and average cost 2.5 give 25 in
        ' currency format. A quantity of zero or less, or any non-numeric input, gives 0.
        If txt_on_hand.Focused Or txt_avg_cost.Focused Then
            If IsNumeric(txt_on_hand.Text) AndAlso IsNumeric(txt_avg_cost.Text) Then
                If CDec(txt_on_hand.Text) <= 0 Then
                    txt_stock_values.Text = 0
                Else
                    txt_stock_values.Text = Format(CDec(mycon.IsNull(txt_on_hand.Text, 0)) * CDec(mycon.IsNull(txt_avg_cost.Text, 0)), Code.Currency_Format)
                End If
            Else
                txt_stock_values.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called before every load_groups after a table change. It only repaints ListBox1 and turns on
    ''' its scrollbars.
    ''' </summary>
    Sub Load_All()
        Try
            ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            ListBox1.ShowScrollbar = True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private WithEvents RD As RadioButton

    ''' <summary>
    ''' Clears ListBox1 and fills it with the group rows, adding each as a DataRow because both the
    ''' draw handler and Load_items cast the items back to DataRow. It always unchecks chk_remove.
    ''' When First_Load is False the caller must restore the selection itself.
    ''' </summary>
    Public Sub load_groups(First_Load As Boolean)
        Try
            ListBox1.Items.Clear()
            chk_remove.Checked = False
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables("package").Rows.Count > 0 Then
                        If First_Load Then
                            ' On first load the package settings are taken from the first package
                            ' row, whichever group or item that row belongs to.
                            NumericUpDown1.Value = mycon.IsNull(dst_item.Tables("package").Rows(0).Item("max_package_level"), 0)
                            chk_auto_change_price.Checked = mycon.IsNull(dst_item.Tables("package").Rows(0).Item("change_package_price"), 0)
                        End If
                        ' In this expression isnull maps a null parent to 0, so rows with either a
                        ' null or a zero parent count as top-level groups.
                        Dim filter = dst_item.Tables("package").Select("isnull(parent_package_id,0)=0")
                        If filter.Length > 0 Then
                            For Each row In filter
                                ListBox1.Items.Add(row)
                            Next
                        End If
                    End If
                End If
            End If
            If First_Load Then
                If ListBox1.Items.Count > 0 Then
                    ListBox1.SelectedIndex = 0
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the text written by Set_Color in A,R,G,B order. Example: "255,0,128,255" gives an
    ''' opaque colour with red 0, green 128 and blue 255. Text with fewer than four comma-separated
    ''' parts throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Get_color(vl As String) As Color
        Dim values() = vl.Split(",")
        Return Color.FromArgb(values(0), values(1), values(2), values(3))
    End Function

    ''' <summary>
    ''' Writes alpha first, matching the argument order Get_color passes to Color.FromArgb.
    ''' </summary>
    Function Set_Color(vl As Color) As String
        Return vl.A & "," & vl.R & "," & vl.G & "," & vl.B
    End Function

    ''' <summary>
    ''' Paints each group as a tile: a btn_color background with package_name vertically centred in
    ''' fnt_color. A selected tile also gets a 2-pixel blue frame inset by 4 pixels on each side.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem

        ' DrawItem can arrive with index -1 when the list has no items to draw.
        If e.Index < 0 Then Exit Sub
        ' With this in place, a failure such as a bad colour string skips that drawing step
        ' instead of raising out of the paint handler.
        On Error Resume Next
        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        If ListBox1.Items.Count > 0 Then
            If TypeOf (ListBox1.Items(e.Index)) Is DataRow Then
                frmt.LineAlignment = StringAlignment.Center
                Dim bg_brush As New SolidBrush(Get_color(DirectCast(ListBox1.Items(e.Index), DataRow).Item("btn_color")))
                e.Graphics.FillRectangle(bg_brush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
                bg_brush.Dispose()
                Dim fnt_brush As New SolidBrush(Get_color(ListBox1.Items(e.Index).Item("fnt_color")))
                e.Graphics.DrawString(mycon.IsNull(ListBox1.Items(e.Index).Item("package_name"), ""), ListBox1.Font, fnt_brush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), frmt)
                fnt_brush.Dispose()
            End If

            ' The selection frame is drawn for any entry, including one that is not a DataRow.
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                Dim sel_pen As New Pen(Brushes.Blue, 2)
                e.Graphics.DrawRectangle(sel_pen, New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + 4, e.Bounds.Width - 8, e.Bounds.Height - 8))
                sel_pen.Dispose()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the child rows of the selected group for the current price list. The grid is emptied
    ''' first, so it stays empty when there is no group, no price list or no package rows.
    ''' </summary>
    Sub Load_items()
        Try
            dg_package_items.DataSource = Nothing
            Dim current_rw As DataRow
            If TypeOf ListBox1.SelectedItem Is DataRow Then
                current_rw = ListBox1.SelectedItem
                If IsNothing(cmb_price_list.SelectedValue) Then Exit Sub
                If Not IsNothing(dst_item) Then
                    If dst_item.Tables.Count > 0 Then
                        If dst_item.Tables("package").Rows.Count > 0 Then
                            Dim Bindingconfig As New BindingSource(dst_item, dst_item.Tables("package").TableName)
                            ' Example: group 3 with price list 1 gives the filter
                            ' "parent_package_id='3' and price_list='1'", which keeps only that
                            ' group's items for that price list.
                            Bindingconfig.Filter = "parent_package_id='" & current_rw("package_id") & "' and price_list='" & cmb_price_list.SelectedValue & "'"
                            ' ToTable copies the filtered view into a new DataTable. The grid is
                            ' therefore bound to a copy, and edits made in the grid do not reach
                            ' dst_item.
                            Dim DTR = DirectCast(Bindingconfig.List, DataView).ToTable
                            Bindingconfig.Dispose()
                            dg_package_items.DataSource = DTR

                            ' Every column is hidden first and only item_name, item_price and qty
                            ' are shown again, so new columns in the package table stay hidden.
                            For Each ia As DataGridViewColumn In dg_package_items.Columns
                                ia.Visible = False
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
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private WithEvents btn As Button
    ''' <summary>
    ''' In remove mode, the DataRow stored in the clicked button's Tag names the package to delete.
    ''' Only that row is removed, not its children. In both modes the selection ends at the index it
    ''' had before the click.
    ''' </summary>
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        Try

            Dim current_index As Integer = ListBox1.SelectedIndex
            If chk_remove.Checked = False Then
            Else
                Dim orig_indx = ListBox1.SelectedIndex
                ' Tag is read late-bound and must hold a DataRow with a package_id column, or the
                ' cast fails and the error is shown in a message box.
                Dim main_ro As DataRow = CType(sender.tag, DataRow)
                Dim package_id As Integer = main_ro.Item("package_id")
                Dim par = dst_item.Tables("package").Select("package_id=" & package_id)
                If par.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(par(0))
                End If
                dst_item.AcceptChanges()
                Load_All()
                load_groups(False)
                ListBox1.SelectedIndex = orig_indx

                ' load_groups always unchecks chk_remove, so it is checked again here to keep
                ' remove mode on after the list rebuild.
                chk_remove.Checked = True
            End If
            ListBox1.SelectedIndex = current_index
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub MyListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Load_items()
    End Sub
    ''' <summary>
    ''' The next id is the highest package_id plus one, taken from a descending sort. Example: ids
    ''' 1, 2 and 7 give 8. An empty table gives 1. A deleted id is reused only if it was the
    ''' highest.
    ''' </summary>
    Function get_new_package_trn() As Integer
        Dim load_new_li = dst_item.Tables("package").Select("", "package_id desc")
        If load_new_li.Length > 0 Then
            Dim last As Integer = mycon.IsNull(load_new_li(0)("package_id"), 0)
            Return last + 1
        End If
        Return 1

    End Function
    ''' <summary>
    ''' Only package_id 0 creates a row, and any other value just reloads the grid. The new row gets
    ''' the next id, the same text in package_name and item_name, the current price list and a
    ''' quantity of 1. AcceptChanges then marks it unchanged.
    ''' </summary>
    Sub Add_Temp_Package_Item(main_item_code As String, package_id As Integer, package_name As String, parent_package_id As Integer,
                             pck_itemcode As String,
                             pck_barcode As String, btn_color As Color, fnt_color As Color, change_package_price As Boolean,
                             asksalesman As Boolean, item_price As Double, allow_change_qty As Boolean)
        Try
            Select Case package_id
                Case 0
                    package_id = get_new_package_trn()
                    ' Rows.Add with no values creates a row with column defaults, appends it to
                    ' the table and returns it for filling.
                    Dim last = dst_item.Tables("package").Rows.Add()
                    last.Item("main_item_code") = main_item_code
                    last.Item("package_id") = package_id
                    last.Item("package_name") = package_name
                    last.Item("parent_package_id") = parent_package_id
                    last.Item("item_code") = pck_itemcode
                    last.Item("barcode") = pck_barcode
                    last.Item("btn_color") = Set_Color(btn_color)
                    last.Item("fnt_color") = Set_Color(fnt_color)
                    last.Item("item_name") = package_name
                    last.Item("change_package_price") = change_package_price
                    last.Item("asksalesman") = asksalesman
                    last.Item("item_price") = item_price
                    last.Item("price_list") = cmb_price_list.SelectedValue
                    last.Item("qty") = 1
                    last.Item("allow_change_qty") = allow_change_qty
                    dst_item.AcceptChanges()
            End Select
            Load_items()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a top-level group (parent 0, no item code or barcode, price 0) with the dialog's
    ''' colours and flags. It then rebuilds the list and selects its last entry.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Dim frm As New pop_add_package_groups
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Add_Temp_Package_Item(txt_item_code.Text, 0, frm.txt_group_name.Text, 0, "",
                             "", frm.btn_color.BackColor, frm.btn_font_color.BackColor, frm.chk_update_price.Checked,
                             frm.chk_ask_empoyee.Checked, 0, frm.chk_change_qty.Checked)
            Load_All()
            load_groups(False)
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' The dialog is pre-filled from the selected group. On OK the values are written back to the
    ''' row found by package_id. Items already in the group keep the asksalesman, price and quantity
    ''' flags they copied when they were added.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles btn_pck_edit_group.Click
        If ListBox1.SelectedItems.Count > 0 Then
            Dim indx = ListBox1.SelectedIndex
            Dim dr_row As DataRow = ListBox1.SelectedItem
            Dim frm As New pop_add_package_groups
            frm.btn_color.BackColor = Get_color(dr_row.Item("btn_color"))
            frm.btn_font_color.BackColor = Get_color(dr_row.Item("fnt_color"))
            Dim Package_id As Integer = ListBox1.SelectedItem("package_id")

            frm.txt_group_name.Text = ListBox1.SelectedItem("package_name")
            frm.chk_ask_empoyee.Checked = mycon.IsNull(ListBox1.SelectedItem("asksalesman"), 0)
            frm.chk_update_price.Checked = mycon.IsNull(ListBox1.SelectedItem("change_package_price"), 0)
            frm.chk_change_qty.Checked = mycon.IsNull(ListBox1.SelectedItem("allow_change_qty"), 0)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim main_scr = dst_item.Tables("package").Select("package_id=" & Package_id)
                If main_scr.Length > 0 Then
                    main_scr(0).Item("package_name") = frm.txt_group_name.Text
                    main_scr(0).Item("btn_color") = Set_Color(frm.btn_color.BackColor)
                    main_scr(0).Item("fnt_color") = Set_Color(frm.btn_font_color.BackColor)
                    main_scr(0).Item("asksalesman") = frm.chk_ask_empoyee.Checked
                    main_scr(0).Item("change_package_price") = frm.chk_update_price.Checked
                    main_scr(0).Item("allow_change_qty") = frm.chk_change_qty.Checked
                End If
                dst_item.AcceptChanges()
                Load_All()
                load_groups(False)
                ListBox1.SelectedIndex = indx
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the group row and every row whose parent_package_id is that group's id. Rows nested
    ''' one level deeper are not searched. The last remaining group is then selected.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles btn_pck_remove_group.Click
        If ListBox1.SelectedItems.Count > 0 Then
            If Code.MsgBox("Are you sure want to remove selected group and items ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim indx = ListBox1.SelectedIndex
                Dim Package_id As Integer = ListBox1.SelectedItem("package_id")
                Dim par = dst_item.Tables("package").Select("package_id=" & Package_id)
                If par.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(par(0))
                End If
                par = dst_item.Tables("package").Select("parent_package_id=" & Package_id)
                If par.Length > 0 Then
                    For Each row In par
                        dst_item.Tables("package").Rows.Remove(row)
                    Next
                End If
                dst_item.AcceptChanges()
                Load_All()
                load_groups(False)
                If ListBox1.Items.Count > 0 Then
                    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every row ticked in the item picker (Select='True') becomes an item of the selected group
    ''' for the current price list. Each item copies the group's price-change, ask-salesman and
    ''' quantity flags and uses the picker's sell price.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles btn_pck_add_item.Click
        Try

            If ListBox1.SelectedItems.Count > 0 Then
                chk_remove.Checked = False
                Dim indx = ListBox1.SelectedIndex
                Dim Package_id As Integer = ListBox1.SelectedItem("package_id")
                Dim main_row As DataRow = ListBox1.SelectedItem
                Dim frm As New Items_HelpBarcode(False, "Booking,Package Item,Specific id,ExpiryItem", True)
                frm.Find_Item_Master = False
                frm.CheckBox1.Checked = False
                frm.BringToFront()
                frm.TXTFIND.Focus()
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Repeated and self-referencing items are filtered out item by item, so one
                    ' bad selection does not stop the rest.
                    Dim main_scr = frm.dst_items.Tables(0).Select("Select='True'")
                    For Each row In main_scr
                        ' Skips the master item itself, so a package cannot contain its own item.
                        If row("code") = txt_item_code.Text Then
                            Continue For
                        End If
                        ' An item already in this group with the same code, barcode and price list
                        ' is skipped. The same item under another price list is still added.
                        Dim check_exsit_item = dst_item.Tables("package").Select("parent_package_id=" & Package_id & " and item_code='" & row.Item("code") & "' and Barcode ='" & row.Item("Bar_code") & "' and price_list='" & cmb_price_list.SelectedValue & "'")
                        If check_exsit_item.Length > 0 Then
                            Continue For
                        End If
                        ' Nothing for a Color structure is Color.Empty, so Set_Color stores
                        ' "0,0,0,0" for both colours of an item row. Only group rows are drawn
                        ' with these colours.
                        Add_Temp_Package_Item(txt_item_code.Text, 0, row.Item("name"), Package_id, row.Item("code"), row.Item("bar_code"), Nothing, Nothing, mycon.IsNull(main_row.Item("change_package_price"), 0), mycon.IsNull(main_row.Item("asksalesman"), 0), row.Item("Sell Price"), mycon.IsNull(main_row.Item("allow_change_qty"), 0))
                    Next
                    Load_All()
                    load_groups(False)
                    ListBox1.SelectedIndex = indx
                End If
                frm.Dispose()
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        On Error Resume Next
        ' With nothing selected the index is -1, so subtracting one gives -2. Setting that raises
        ' an error, which On Error Resume Next ignores.
        If ListBox1.SelectedIndex = 0 Then Exit Sub
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex -= 1

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error Resume Next
        ' With an empty list the index -1 equals Count - 1 and the handler exits. With items but
        ' no selection, adding one selects the first entry.
        If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then Exit Sub
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex += 1
    End Sub

    Private Sub Button12_Click_1(sender As Object, e As EventArgs) Handles Button12.Click
        add_new_price_list_record()
    End Sub

    ''' <summary>
    ''' After the chosen price-list row is removed, the stock price is recalculated from the row in
    ''' dt_price_list with the largest factor. Example: buy_price 120 with factor 12 gives a stock
    ''' price of 10. When no rows remain, or the largest factor is not positive, the stock price
    ''' becomes 0.
    ''' </summary>
    Private Sub Button13_Click_1(sender As Object, e As EventArgs) Handles Button13.Click
        If Not IsNothing(dst_item) Then
            If txt_item_code.Text <> "" Then
                If Code.MsgBox("Are you want to remove sected barcode?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    If dg_price_list.SelectedCells.Count > 0 Then
                        ' The grid's placeholder row for new entries cannot be removed, so it is
                        ' skipped.
                        If dg_price_list.SelectedCells(0).RowIndex <> dg_price_list.NewRowIndex Then
                            dg_price_list.Rows.RemoveAt(dg_price_list.SelectedCells(0).RowIndex)
                            dg_price_list.EndEdit()
                            dg_price_list.Refresh()
                            Dim main_scr = dt_price_list.Select("", "factor DESC")
                            If main_scr.Length > 0 Then
                                Dim last_factor As Double = 0
                                last_factor = mycon.IsNull(main_scr(0).Item("factor"), 0)
                                'supposing That we have one factpr = 1 so we have to set it as stock price
                                If last_factor > 0 Then
                                    txt_stock_price.Text = Code.Currency((mycon.IsNull(main_scr(0).Item("buy_price"), 0)) / main_scr(0).Item("factor"), True)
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

    Private Sub txt_max_disc_per_TextChanged(sender As Object, e As EventArgs) Handles txt_max_disc_per.TextChanged
        ' Errors in this handler, such as a missing price_list table, are ignored.
        On Error Resume Next
        If IsNothing(dst_item) Then Exit Sub
        If txt_item_code.Text = "" Then Exit Sub
        ' Only typing by the user updates the rows, so loading the value from code leaves
        ' price_list alone.
        If txt_max_disc_per.Focused Then
            If Not IsNothing(dst_item) Then
                If dst_item.Tables("price_list").Rows.Count >= 1 Then
                    If IsNumeric(txt_max_disc_per.Text) AndAlso CDec(txt_max_disc_per.Text) >= 0 Then
                        ' The typed percentage is copied to max_discount on every price_list row,
                        ' not only the selected one.
                        For Each ia As DataRow In dst_item.Tables("price_list").Rows
                            If IsNumeric(txt_max_disc_per.Text) Then
                                ia("max_discount") = mycon.IsNull(txt_max_disc_per.Text, 0)
                            Else
                                ia("max_discount") = 0
                            End If
                        Next
                    Else
                        ' Negative or non-numeric input resets the text to 0. This fires the
                        ' handler again while the box still has focus, so every row's max_discount
                        ' also becomes 0.
                        txt_max_disc_per.Text = 0
                    End If
                End If
            End If

        End If
    End Sub

End Class
