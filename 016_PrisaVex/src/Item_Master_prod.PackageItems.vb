' Maintains the package groups of the item open in the item master form, and the items inside each
' group, all held as rows of the "package" table in dst_item. Top-level groups (parent_package_id
' null or 0) are loaded into ListBox1 as DataRow objects and owner-drawn with colors stored as
' "A,R,G,B" text. Selecting a group fills dg_package_items with its child rows for the chosen
' price list. Every add, edit or remove changes the table, calls AcceptChanges, then runs Load_All
' and load_groups(False) and restores the list position. The file also holds handlers for stock
' value, stock price and the maximum discount in the price list.
Imports System.Drawing.Drawing2D
Partial Public Class Item_Master_prod
    Inherits PrisaVex.MyFrmStyle

    Private WithEvents RD As RadioButton
    ''' <summary>
    ''' btn_Click handles this button's Click, and it reads sender.Tag as a package DataRow.
    ''' </summary>
    Private WithEvents btn As Button

    ''' <summary>
    ''' A non-numeric entry is reported, cleared and given focus back. A numeric one is reformatted
    ''' with Currency_Format, so "12.5" is shown in that format.
    ''' </summary>
    Private Sub TextBox8_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' stock price ===========================
        If txt_stock_price.Text <> "" Then
            If IsNumeric(txt_stock_price.Text) = False Then
                Code.MsgBox("Sorry Numaric Value Expected", "Numaric", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_stock_price.Text = ""
                txt_stock_price.Focus()
            End If
        End If
        ' After a rejected entry the text is "", which is not numeric, so the formatting step is
        ' skipped.
        If IsNumeric(txt_stock_price.Text) Then
            txt_stock_price.Text = Format(CDec(txt_stock_price.Text), Currency_Format)
        End If
    End Sub

    ''' <summary>
    ''' The picker's selected tree node supplies both fields: its Name becomes the group code and
    ''' its Text the group name.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim drug As New frm_select_item_group
        If drug.ShowDialog = DialogResult.OK Then
            txt_group_code.Text = drug.TreeView1.SelectedNode.Name
            txt_group_name.Text = drug.TreeView1.SelectedNode.Text

        End If
    End Sub

    Private Sub txt_on_hand_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_on_hand.TextChanged
        ' Only recomputes while the user is typing in on-hand or average cost, so values set from
        ' code leave the stock value untouched. The value is on-hand times Avg_Cost, e.g. 10 × 2.5
        ' = 25 in Currency_Format. Zero, negative or non-numeric input gives 0.
        If txt_on_hand.Focused Or txt_avg_cost.Focused Then
            If IsNumeric(txt_on_hand.Text) AndAlso IsNumeric(Avg_Cost) Then
                If CDec(txt_on_hand.Text) <= 0 Then
                    txt_stock_values.Text = 0
                Else
                    txt_stock_values.Text = Format(CDec(mycon.IsNull(txt_on_hand.Text, 0)) * CDec(Avg_Cost), Currency_Format)
                End If
            Else
                txt_stock_values.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Is run before every load_groups call after a change, so the owner-drawn list is repainted
    ''' and can scroll sideways for long names.
    ''' </summary>
    Public Sub Load_All()
        Try
            ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            ListBox1.ShowScrollbar = True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub



    ''' <summary>
    ''' Rebuilds ListBox1 from the top-level package rows and clears chk_remove each time. Only with
    ''' First_Load = True are the level and price settings read into their controls and the first
    ''' group selected. Later reloads leave both to the caller.
    ''' </summary>
    Public Sub load_groups(First_Load As Boolean)
        Try
            ListBox1.Items.Clear()
            chk_remove.Checked = False
            If IsNothing(dst_item) = False Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables("package").Rows.Count > 0 Then
                        If First_Load Then
                            ' Both settings come from the first package row only; a null value
                            ' becomes 0, which makes the check box False.
                            NumericUpDown1.Value = mycon.IsNull(dst_item.Tables("package").Rows(0)("max_package_level"), 0)
                            chk_auto_change_price.Checked = mycon.IsNull(dst_item.Tables("package").Rows(0)("change_package_price"), 0)
                        End If
                        ' isnull in the filter treats a null parent the same as 0. The rows go
                        ' into the list as DataRow objects, which DrawItem and the button handlers
                        ' cast back.
                        Dim rows() As DataRow = dst_item.Tables("package").Select("isnull(parent_package_id,0)=0")
                        If rows.Length > 0 Then
                            For Each row As DataRow In rows
                                ListBox1.Items.Add(row)
                            Next
                        End If
                    End If
                End If
            End If
            If First_Load Then
                ' Setting SelectedIndex raises SelectedIndexChanged, which loads that group's
                ' items into the grid.
                If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Parses the "A,R,G,B" text written by Set_Color, alpha first, so "255,0,128,255" is an opaque
    ''' color. Each part is converted to a number implicitly. Text with fewer than four parts
    ''' throws.
    ''' </summary>
    Function Get_color(vl As String) As Color
        Dim cot() As String = vl.Split(",")
        Return Color.FromArgb(cot(0), cot(1), cot(2), cot(3))

    End Function
    ''' <summary>
    ''' Inverse of Get_color: Color.FromArgb(255, 10, 20, 30) becomes "255,10,20,30".
    ''' </summary>
    Function Set_Color(vl As Color) As String
        Return vl.A & "," & vl.R & "," & vl.G & "," & vl.B

    End Function


    ''' <summary>
    ''' Paints each group as a block in its stored button color with the package name in its font
    ''' color, centered vertically.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem


        'Make sure we don't have a -1 index
        If (e.Index < 0) Then
            Return
        Else
            ' A bad color string or a missing column makes only that statement fail; drawing
            ' continues with the next one.
            On Error Resume Next
            e.DrawBackground()
            e.DrawFocusRectangle()
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            If ListBox1.Items.Count > 0 Then
                If TypeOf ListBox1.Items(e.Index) Is DataRow Then
                    ' frmt is a shared StringFormat field, so every item draws with the same
                    ' vertical centering.
                    frmt.LineAlignment = StringAlignment.Center
                    Dim bgBrush As New SolidBrush(Get_color(DirectCast(ListBox1.Items(e.Index), DataRow)("btn_color")))
                    e.Graphics.FillRectangle(bgBrush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
                    bgBrush.Dispose()
                    Dim fgBrush As New SolidBrush(Get_color(ListBox1.Items(e.Index)("fnt_color")))
                    e.Graphics.DrawString(mycon.IsNull(ListBox1.Items(e.Index)("package_name"), ""), ListBox1.Font, fgBrush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), frmt)
                    fgBrush.Dispose()
                End If
                'Draw the selection rectangle if selected
                If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
                    Dim selPen As New Pen(Brushes.Blue, 2)
                    e.Graphics.DrawRectangle(selPen, New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + 4, e.Bounds.Width - 8, e.Bounds.Height - 8))
                    selPen.Dispose()
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' The grid is cleared first, so it stays empty when no group or no price list is selected. The
    ''' child rows of the selected group are copied into a new DataTable through DataView.ToTable.
    ''' The grid shows that copy, not the rows of dst_item.
    ''' </summary>
    Public Sub Load_items()
        Try
            dg_package_items.DataSource = Nothing
            If TypeOf ListBox1.SelectedItem Is DataRow Then
                Dim drw As DataRow = ListBox1.SelectedItem
                If IsNothing(cmb_price_list.SelectedValue) Then
                    Exit Sub
                End If
                If IsNothing(dst_item) = False Then
                    If dst_item.Tables.Count > 0 Then
                        If dst_item.Tables("package").Rows.Count > 0 Then
                            Dim src As New BindingSource(dst_item, dst_item.Tables("package").TableName)
                            ' Both values are quoted in the filter. Package 3 with price list 1
                            ' gives "parent_package_id='3' and price_list='1'".
                            src.Filter = "parent_package_id='" & drw("package_id") & "' and price_list='" & cmb_price_list.SelectedValue & "'"
                            Dim Tbg As DataTable = CType(src.List, DataView).ToTable
                            src.Dispose()
                            dg_package_items.DataSource = Tbg
                            ' All columns are hidden first, then only name, price and quantity are
                            ' shown again.
                            For Each clm As DataGridViewColumn In dg_package_items.Columns
                                clm.Visible = False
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


    ''' <summary>
    ''' Does nothing unless chk_remove is checked. When it is, the row with the button's package_id
    ''' is removed and the list reloaded. The removal mode is switched back on because load_groups
    ''' clears it.
    ''' </summary>
    Private Sub btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn.Click
        Try
            Dim pos As Integer = ListBox1.SelectedIndex
            If chk_remove.Checked = False Then
            Else
                Dim ind As Integer = ListBox1.SelectedIndex
                Dim dr As DataRow = sender.tag
                Dim package_id As Integer = dr("package_id")
                Dim rows() As DataRow = dst_item.Tables("package").Select("package_id=" & package_id)
                If rows.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(rows(0))
                End If


                ' Commits every pending change in all tables of dst_item, not only this removal.
                dst_item.AcceptChanges()
                Call Load_All()
                Call load_groups(False)
                ListBox1.SelectedIndex = ind
                chk_remove.Checked = True
            End If
            ' Restores the position taken before the removal.
            ListBox1.SelectedIndex = pos

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Each selection change reloads the grid with the newly selected group's items.
    ''' </summary>
    Private Sub MyListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Call Load_items()
    End Sub
    ''' <summary>
    ''' Returns the highest package_id plus one: ids 1, 2 and 5 give 6. An empty table gives 1, and
    ''' a null top id counts as 0, so it also gives 1.
    ''' </summary>
    Public Function get_new_package_trn() As Integer
        Dim rows() As DataRow = dst_item.Tables("package").Select("", "package_id desc")
        If rows.Length > 0 Then
            Dim trn As Integer = mycon.IsNull(rows(0)("package_id"), 0)

            trn = trn + 1
            Return trn
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Both groups (parent 0) and items (parent = group id) are added here. Only package_id 0 adds
    ''' a row. Any other value adds nothing and only refreshes the grid.
    ''' </summary>
    Public Sub Add_Temp_Package_Item(
                                    main_item_code As String,
                                    package_id As Integer,
                                    package_name As String,
                                    parent_package_id As Integer,
                                    pck_itemcode As String,
                                    pck_barcode As String,
                                    btn_color As Color,
                                    fnt_color As Color,
                                    change_package_price As Boolean,
                                    asksalesman As Boolean, item_price As Double, allow_change_qty As Boolean
                                    )
        Try


            Select Case package_id
                Case 0
                    ' package_id is passed ByVal, so the new id replaces only the local copy.
                    package_id = get_new_package_trn()

                    Dim nr As DataRow = dst_item.Tables("package").Rows.Add()
                    nr("main_item_code") = main_item_code
                    nr("package_id") = package_id
                    nr("package_name") = package_name
                    nr("parent_package_id") = parent_package_id
                    nr("item_code") = pck_itemcode
                    nr("barcode") = pck_barcode
                    ' Callers that pass Nothing get the default Color, which is stored as
                    ' "0,0,0,0".
                    nr("btn_color") = Set_Color(btn_color)
                    nr("fnt_color") = Set_Color(fnt_color)
                    nr("item_name") = package_name
                    nr("change_package_price") = change_package_price
                    nr("asksalesman") = asksalesman
                    nr("item_price") = item_price
                    ' A new row takes the price list selected at that moment, with quantity 1.
                    nr("price_list") = cmb_price_list.SelectedValue
                    nr("qty") = 1
                    nr("allow_change_qty") = allow_change_qty
                    ' Committed at once so the new row does not stay in the Added state.
                    dst_item.AcceptChanges()

                Case Else
            End Select
            ' Refreshes the grid for whichever group is selected, even when no row was added.
            Load_items()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try



    End Sub

    ''' <summary>
    ''' Adds a top-level group from the dialog's values, then reloads and selects the last entry in
    ''' the list.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim drag As New pop_add_package_groups
        If drag.ShowDialog = DialogResult.OK Then
            Call Add_Temp_Package_Item(txt_item_code.Text, 0, drag.txt_group_name.Text, 0, "", "", drag.btn_color.BackColor, drag.btn_font_color.BackColor, drag.chk_update_price.Checked, drag.chk_ask_empoyee.Checked, 0, drag.chk_change_qty.Checked)
            Call Load_All()
            Call load_groups(False)
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1

        End If
        drag.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the selected group's values into the dialog and, on OK, writes them back to the row
    ''' found by package_id. A null flag reads as 0 and shows unchecked.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pck_edit_group.Click
        If ListBox1.SelectedItems.Count > 0 Then
            Dim pos As Integer = ListBox1.SelectedIndex
            Dim d As DataRow = DirectCast(ListBox1.SelectedItem, DataRow)
            Dim drag As New pop_add_package_groups
            drag.btn_color.BackColor = Get_color(d("btn_color"))
            drag.btn_font_color.BackColor = Get_color(d("fnt_color"))

            Dim package_id As Integer = ListBox1.SelectedItem("package_id")
            drag.txt_group_name.Text = ListBox1.SelectedItem("package_name")
            drag.chk_ask_empoyee.Checked = mycon.IsNull(ListBox1.SelectedItem("asksalesman"), 0)
            drag.chk_update_price.Checked = mycon.IsNull(ListBox1.SelectedItem("change_package_price"), 0)
            drag.chk_change_qty.Checked = mycon.IsNull(ListBox1.SelectedItem("allow_change_qty"), 0)

            If drag.ShowDialog = DialogResult.OK Then
                Dim rows() As DataRow = dst_item.Tables("package").Select("package_id=" & package_id)
                If rows.Length > 0 Then
                    rows(0)("package_name") = drag.txt_group_name.Text
                    rows(0)("btn_color") = Set_Color(drag.btn_color.BackColor)
                    rows(0)("fnt_color") = Set_Color(drag.btn_font_color.BackColor)
                    rows(0)("asksalesman") = drag.chk_ask_empoyee.Checked
                    rows(0)("change_package_price") = drag.chk_update_price.Checked
                    rows(0)("allow_change_qty") = drag.chk_change_qty.Checked
                End If
                dst_item.AcceptChanges()
                Call Load_All()
                Call load_groups(False)
                ListBox1.SelectedIndex = pos
            End If
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, removes the group row and then its direct children. Rows whose parent is
    ''' one of those children are not removed here. The last remaining group is selected afterwards.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pck_remove_group.Click
        If ListBox1.SelectedItems.Count > 0 Then
            If Code.MsgBox("Are you sure want to remove selected group and items ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim pos As Integer = ListBox1.SelectedIndex
                Dim package_id As Integer = ListBox1.SelectedItem("package_id")
                Dim rows() As DataRow = dst_item.Tables("package").Select("package_id=" & package_id)
                If rows.Length > 0 Then
                    dst_item.Tables("package").Rows.Remove(rows(0))

                End If
                ' Matches only rows whose parent is the removed group, one level down.
                rows = dst_item.Tables("package").Select("parent_package_id=" & package_id)
                If rows.Length > 0 Then
                    For Each dr As DataRow In rows
                        dst_item.Tables("package").Rows.Remove(dr)
                    Next

                End If
                dst_item.AcceptChanges()
                Call Load_All()
                Call load_groups(False)
                If ListBox1.Items.Count > 0 Then
                    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the item picker. Each ticked item is added under the selected group with that group's
    ''' price, salesman and quantity flags and the picker's "Sell Price". The list is reloaded and
    ''' the same group reselected.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pck_add_item.Click
        Try


            If ListBox1.SelectedItems.Count > 0 Then
                chk_remove.Checked = False

                Dim pos As Integer = ListBox1.SelectedIndex
                Dim package_id As Integer = ListBox1.SelectedItem("package_id")
                Dim dr As DataRow = ListBox1.SelectedItem

                Dim itemHelp As New Items_HelpBarcode(False, "Booking,Package Item,Specific id,ExpiryItem", True)
                itemHelp.Find_Item_Master = False
                itemHelp.CheckBox1.Checked = False
                itemHelp.BringToFront()
                itemHelp.TXTFIND.Focus()
                If itemHelp.ShowDialog = DialogResult.OK Then
                    ' The picker's "Select" column is compared to the text 'True' to find the
                    ' ticked rows.
                    Dim rows() As DataRow = itemHelp.dst_items.Tables(0).Select("Select='True'")
                    For Each rd As DataRow In rows
                        ' The item being edited is skipped, so it never becomes part of its own
                        ' package.
                        If rd("code") = txt_item_code.Text Then
                            Continue For
                        End If

                        ' An item already in this group with the same code, barcode and price list
                        ' is skipped, so it is not added twice.
                        Dim _rows() As DataRow = dst_item.Tables("package").Select("parent_package_id=" & package_id & " and item_code='" & rd("code") & "' and Barcode ='" & rd("Bar_code") & "' and price_list='" & cmb_price_list.SelectedValue & "'")
                        If _rows.Length > 0 Then
                            Continue For
                        End If

                        Call Add_Temp_Package_Item(txt_item_code.Text, 0, rd("name"), package_id, rd("code"), rd("bar_code"), Nothing, Nothing, CBool(mycon.IsNull(dr("change_package_price"), 0)), CBool(mycon.IsNull(dr("asksalesman"), 0)), rd("Sell Price"), CBool(mycon.IsNull(dr("allow_change_qty"), 0)))



                    Next
                    Call Load_All()
                    Call load_groups(False)
                    ListBox1.SelectedIndex = pos
                End If
                itemHelp.Dispose()

            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub


    ''' <summary>
    ''' Moves the selection up one group. With no selection the index is -1, and setting -2 raises
    ''' an error that On Error Resume Next ignores.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = 0 Then
            Exit Sub
        End If
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex -= 1
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection down one group and stops at the last entry.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        If ListBox1.SelectedIndex = (ListBox1.Items.Count - 1) Then
            Exit Sub
        End If
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex += 1
        End If
    End Sub
    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        add_new_price_list_record()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected price-list grid row, never the new-row placeholder.
    ''' The stock price is then recomputed as buy_price divided by factor from the dt_price_list row
    ''' with the highest factor: factor 12 and buy_price 60 give 5.
    ''' </summary>
    Private Sub Button13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        If IsNothing(dst_item) = False Then
            If txt_item_code.Text <> "" Then
                If Code.MsgBox("Are you want to remove sected barcode?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    If dg_price_list.SelectedCells.Count > 0 Then
                        If dg_price_list.SelectedCells(0).RowIndex <> dg_price_list.NewRowIndex Then
                            dg_price_list.Rows.RemoveAt(dg_price_list.SelectedCells(0).RowIndex)
                            dg_price_list.EndEdit()
                            dg_price_list.Refresh()
                            Dim rows() As DataRow = dt_price_list.Select("", "factor DESC")
                            If rows.Length > 0 Then
                                Dim mx As Double = mycon.IsNull(rows(0)("factor"), 0)
                                If mx > 0 Then
                                    ' The division runs only when the highest factor is above 0,
                                    ' so a zero factor gives a stock price of 0 rather than an
                                    ' error.
                                    txt_stock_price.Text = Code.Currency(mycon.IsNull(rows(0)("buy_price"), 0) / rows(0)("factor"), True)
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
    ''' Copies the typed maximum discount into max_discount of every price_list row. It runs only
    ''' while the box has focus and an item code is present. _updatingMaxDisc stops the handler from
    ''' re-running when it resets the text itself, and the Finally block always clears that flag.
    ''' </summary>
    Private Sub txt_max_disc_per_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_max_disc_per.TextChanged


        Try
            If _updatingMaxDisc Then Exit Sub
            If txt_max_disc_per Is Nothing OrElse Not txt_max_disc_per.Focused Then Exit Sub
            If dst_item Is Nothing OrElse Not dst_item.Tables.Contains("price_list") Then Exit Sub
            If txt_item_code Is Nothing OrElse String.IsNullOrWhiteSpace(txt_item_code.Text) Then Exit Sub
            Dim txt As String = txt_max_disc_per.Text.Trim()
            Dim maxDisc As Decimal
            ' Parsed with the current culture; "12.5" gives 12.5. Text that does not parse, or a
            ' negative value such as "-5", resets the box to "0" and applies 0.
            If Not Decimal.TryParse(txt, Globalization.NumberStyles.Number, Globalization.CultureInfo.CurrentCulture, maxDisc) OrElse maxDisc < 0 Then
                _updatingMaxDisc = True
                txt_max_disc_per.Text = "0"
                _updatingMaxDisc = False
                maxDisc = 0
            End If
            Dim priceTable As DataTable = dst_item.Tables("price_list")
            If priceTable Is Nothing OrElse priceTable.Rows.Count = 0 Then Exit Sub
            If Not priceTable.Columns.Contains("max_discount") Then Exit Sub
            For Each pr As DataRow In priceTable.Rows
                pr("max_discount") = maxDisc
            Next

        Catch ex As Exception
            Code.MsgBox("txt_max_disc_per_TextChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            _updatingMaxDisc = False
        End Try
    End Sub


End Class
