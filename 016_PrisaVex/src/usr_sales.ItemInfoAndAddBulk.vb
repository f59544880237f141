' Supports the item grid of a sales or purchase document. When the current row changes, the info
' labels are cleared, stock-type rules run, and an info panel is filled with cost, prices and
' on-hand quantity looked up by item code, barcode, unit, default price list and selected store.
' Entering an expiry or production date cell makes it an editable calendar cell or a read-only
' text cell, depending on whether the row's stock_type is ExpiryItem. In POS mode, clicking a
' numeric column opens a number-pad dialog and writes its text back to the cell. Bulk add appends
' one row per picked item, with a price chosen by document type and tax fields from the item
' lookup, and then recalculates totals.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs after the caller has reset the labels, so each early return leaves the panel blank
    ''' except for the last buy price set below.
    ''' </summary>
    Private Sub UpdateItemInfoFromRow(row As DataGridViewRow)
        ' The method stops if no connection comes back; the connection is only tested for Nothing
        ' here and is disposed at End Using.
        Using mycon = GetConnection(60)
            If mycon Is Nothing Then
                Return
            End If

            ' Last Buy Price fallout:
            If DataGridView1.Columns.Contains("Last_Buy_Price") Then
                ' The last buy price is taken from the grid row first, with a null read as 0. The
                ' label therefore has a value even when the panel is hidden or the barcode is
                ' empty.
                lbl_last_buy_price.Text = Currency(IsNull(row.Cells("Last_Buy_Price").Value, 0), False)
            Else
                lbl_last_buy_price.Text = "0"
            End If

            ' لو مفيش groupbox: سيب كده
            If grp_item_info Is Nothing OrElse Not grp_item_info.Visible Then
                Return
            End If

            Dim barcode As String = IsNull((row.Cells("barcode").Value), "")
            ' Without a barcode the details are not looked up.
            If barcode = "" Then
                Return
            End If

            ' نكمل زي اللي كتبته
            Dim Item_code As String = IsNull((row.Cells("item_code").Value), "")
            Dim unit As String = IsNull((row.Cells("Unit").Value), "")
            ' The lookup here always uses the default price list. Bulk add instead uses the price
            ' list picked in cmb_price_list.
            Dim price_list_code As String = Code.Default_Price_List_code
            Dim store As Object = Nothing
            ' If the store combo or its inner ComboBox is missing, store stays Nothing and is
            ' passed to the lookup that way.
            If cmb_store IsNot Nothing AndAlso cmb_store.ComboBox IsNot Nothing Then
                store = cmb_store.ComboBox.SelectedValue
            End If

            Dim obj = Code.Get_Item_Details(Item_code, barcode, unit, price_list_code, store)
            If obj IsNot Nothing Then
                ' When the lookup succeeds, its last buy price replaces the value taken from the
                ' row above.
                lbl_last_buy_price.Text = IsNull(obj.Last_Buy_Price, 0)
                lbl_unit.Text = unit
                ' Factor comes from the grid row, not from the lookup result.
                lbl_factor.Text = IsNull(row.Cells("Factor").Value, 0)
                lbl_avg_cost.Text = Currency(obj.avg_cost, False)
                lbl_sales_price.Text = Currency(obj.sales_price, False)
                lbl_tag_price.Text = Currency(obj.tag_price, False)
                lbl_on_hand.Text = obj.on_hand
            End If
        End Using
    End Sub

    ' ===== DataGridView1_SelectionChanged (مؤمّن + API حديثة) =====
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Try
            ' Labels are cleared before the row checks, so a missing row, a blank barcode or a
            ' failed lookup never shows the previous item's figures.
            ResetItemInfoLabels()

            Dim Row As DataGridViewRow = Nothing
            If DataGridView1 IsNot Nothing Then
                Row = DataGridView1.CurrentRow
            End If
            If Row Is Nothing Then Exit Sub

            ' Stock-type rules are applied to the current row before the info panel is refreshed.
            ApplyStockTypeRules(Row)
            UpdateItemInfoFromRow(Row)

        Catch ex As Exception
            MsgBox("DataGridView1_SelectionChanged: " & ex.Message,
               MsgBoxStyle.Critical, "DataGridView1_SelectionChanged", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True after a deletion, or when dst_full_doc is Nothing and nothing is deleted.
    ''' Returns the Boolean default False when the user declines, when the delete reports failure,
    ''' or after an exception. Re_open skips both the confirmation and the success message.
    ''' </summary>
    Public Function Delete_Document(doc_ref As String, dst_full_doc As DataSet, Optional Re_open As Boolean = False) As Boolean
        Try
            If Not Re_open Then
                ' Any answer other than Yes exits with False before any data is touched.
                If MsgBox("Are you sure want to delete current document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Else
                    Exit Function
                End If
            End If
            If Not IsNothing(dst_full_doc) Then
                Dim obj_delete As New cls_delete_document()

                ' Opens a new connection and passes the document reference, doc_type, the full
                ' dataset, dst_doc and the Re_open flag. On failure, customer balances are
                ' refreshed before False is returned.
                If Not obj_delete.Delete(GetConnection(60), doc_ref, doc_type, dst_full_doc, dst_doc, Re_open) Then
                    update_all_customer_balance()
                    Return False
                End If
            End If
            If Not Re_open Then
                MsgBox("Document Deleted Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function


    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        Try
            ' Header and row-header clicks arrive with index -1 and are ignored.
            If e Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim g As DataGridView = DataGridView1
            Dim st As DataGridViewColumn = g.Columns("stock_type")
            Dim exp As DataGridViewColumn = g.Columns("expire_date")
            Dim prod As DataGridViewColumn = g.Columns("production_date")
            ' If any of the three columns is absent, the handler does nothing, so grids without
            ' date columns are unaffected.
            If st Is Nothing OrElse exp Is Nothing OrElse prod Is Nothing Then Exit Sub

            ' Only the expire_date and production_date cells are switched; entering any other
            ' column is ignored.
            If e.ColumnIndex <> exp.Index AndAlso e.ColumnIndex <> prod.Index Then Exit Sub

            Dim stValueObj = g.Rows(e.RowIndex).Cells(st.Index).Value
            ' A null or DBNull stock type becomes "". The test is case-insensitive, so
            ' "expiryitem" also counts as an expiry row.
            Dim stVal As String = If(stValueObj Is Nothing OrElse stValueObj Is DBNull.Value, "", Convert.ToString(stValueObj))
            Dim isExpiryRow As Boolean = String.Equals(stVal, "ExpiryItem", StringComparison.OrdinalIgnoreCase)

            EnsureCellTypeAndState(g, e.RowIndex, e.ColumnIndex, isExpiryRow)

        Catch ex As Exception
            MsgBox("DataGridView1_CellEnter: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellEnter", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' For expiry rows the cell must be an editable CalendarCell; for other rows it must be a
    ''' read-only text cell. A cell already of the right kind only has ReadOnly set. Otherwise it is
    ''' replaced, and its value is carried over through SafeDate or SafeText.
    ''' </summary>
    Private Sub EnsureCellTypeAndState(grid As DataGridView, rowIndex As Integer, colIndex As Integer, isExpiry As Boolean)
        Try
            Dim rowObj = grid.Rows(rowIndex)
            Dim cell = rowObj.Cells(colIndex)

            If isExpiry Then
                If TypeOf cell Is CalendarCell Then
                    cell.ReadOnly = False
                Else
                    Dim calCell As New CalendarCell()
                    ' A value that does not parse as a date becomes DBNull, so unparseable text is
                    ' dropped when the cell turns into a calendar.
                    calCell.Value = SafeDate(cell.Value)
                    grid.Rows(rowIndex).Cells(colIndex) = calCell
                End If
            Else
                ' CalendarCell is excluded explicitly, so a calendar cell is replaced by a plain
                ' text cell even if it also counts as a DataGridViewTextBoxCell.
                If TypeOf cell Is DataGridViewTextBoxCell AndAlso Not (TypeOf cell Is CalendarCell) Then
                    cell.ReadOnly = True
                Else
                    Dim tb As New DataGridViewTextBoxCell()
                    ' The value is stored as text, so a date becomes its string form in the
                    ' read-only cell.
                    tb.Value = SafeText(cell.Value)
                    tb.ReadOnly = True
                    grid.Rows(rowIndex).Cells(colIndex) = tb
                End If
            End If

        Catch ex As Exception
            MsgBox("EnsureCellTypeAndState: " & ex.Message, MsgBoxStyle.Critical, "EnsureCellTypeAndState", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Nothing and DBNull map to ""; any other value goes through Convert.ToString.
    ''' </summary>
    Private Function SafeText(v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        Return Convert.ToString(v)
    End Function

    ''' <summary>
    ''' Returns a DateTime when the value's string form parses under the current culture, and DBNull
    ''' otherwise, so the calendar cell never receives an unparsed string.
    ''' </summary>
    Private Function SafeDate(v As Object) As Object
        If v Is Nothing OrElse v Is DBNull.Value Then Return DBNull.Value
        Dim dt As DateTime
        If DateTime.TryParse(Convert.ToString(v), dt) Then Return dt
        Return DBNull.Value
    End Function

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            ' The number pad is used only in POS mode; outside it, clicks are left to normal grid
            ' editing.
            If Not POSMode Then Exit Sub

            Dim ci As Integer = e.ColumnIndex

            ' Qty, Net_Price, Price and Discount share one pattern. The dialog's TextBox1 text is
            ' written to the clicked row's cell only on OK, so cancelling leaves the cell as it
            ' was.
            If ci = DataGridView1.Columns("Qty").Index Then

                Using frm As New frm_num_bad
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DataGridView1.Rows(e.RowIndex).Cells("Qty").Value = frm.TextBox1.Text
                    End If
                End Using


            ElseIf ci = DataGridView1.Columns("Net_Price").Index Then

                Using frm As New frm_num_bad
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DataGridView1.Rows(e.RowIndex).Cells("Net_Price").Value = frm.TextBox1.Text
                    End If
                End Using


            ElseIf ci = DataGridView1.Columns("Price").Index Then

                Using frm As New frm_num_bad
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DataGridView1.Rows(e.RowIndex).Cells("Price").Value = frm.TextBox1.Text
                    End If
                End Using


            ElseIf ci = DataGridView1.Columns("Discount").Index Then

                Using frm As New frm_num_bad
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DataGridView1.Rows(e.RowIndex).Cells("Discount").Value = frm.TextBox1.Text
                    End If
                End Using


            ElseIf ci = DataGridView1.Columns("Barcode").Index Then
                ' A click on the barcode column is passed on to Cell_Action with the same event
                ' arguments.
                Cell_Action(e)
            End If

        Catch ex As Exception
            MsgBox("DataGridView1_CellClick: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellClick", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Opens item history for the current row's item code and name, with the purchase option
    ''' preselected. The form is modeless.
    ''' </summary>
    Private Sub lbl_last_buy_price_Click(sender As Object, e As EventArgs) Handles lbl_last_buy_price.Click
        If Not IsNothing(DataGridView1.CurrentRow) Then
            Dim frm As New frm_item_history
            frm.Item_Code = IsNull(DataGridView1.CurrentRow.Cells("item_code").Value, "")
            frm.txt_item_name.Text = IsNull(DataGridView1.CurrentRow.Cells("Name").Value, "")
            frm.rd_purchase.Checked = True
            frm.Show()
        End If
    End Sub
    ''' <summary>
    ''' Picks the item editor by Business_type. The jewellery form loads the item with its product
    ''' number made read-only. The other two fill the item code and search by it. Each form is shown
    ''' before it is loaded.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_edit_item_information.Click
        If Not IsNothing(DataGridView1.CurrentRow) Then
            Select Case Business_type
                Case BusinessType.Jewellery
                    Dim frm As New pop_jewelery_specifications_ver2
                    frm.Show()
                    frm.txt_product_no.ReadOnly = True
                    frm.load_item(IsNull(DataGridView1.CurrentRow.Cells("item_code").Value, ""))
                Case BusinessType.Stationary
                    Dim frm As New item_master_stationary
                    frm.Show()
                    frm.txt_item_code.Text = IsNull(DataGridView1.CurrentRow.Cells("item_code").Value, "")
                    frm.find_item_by_item_code(IsNull(DataGridView1.CurrentRow.Cells("item_code").Value, ""), True)
                Case Else
                    Dim frm As New Item_Master_prod
                    frm.Show()
                    frm.txt_item_code.Text = IsNull(DataGridView1.CurrentRow.Cells("item_code").Value, "")
                    frm.find_item_by_item_code(IsNull(DataGridView1.CurrentRow.Cells("item_code").Value, ""), True)
            End Select
        End If
    End Sub

    Private Sub AddBulkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddBulkToolStripMenuItem.Click
        On Error Resume Next
        Dim frm As New Items_HelpBarcode(True, Nothing, True)
        frm.Doc_type = doc_type
        frm.POSMode = POSMode
        Select Case doc_type
            ' For sales-side document types the picker is marked Salesable. For purchase-side
            ' types it is filtered to the document's supplier, and "Service" is removed from the
            ' item-type filter text.
            Case "IN", "SR", "QU", "SO", "DT", "SQ", "CN", "DN"
                frm.Salesable = True
            Case "GRN", "PO", "PINV", "PR", "DI", "LT", "PSR", "PI"
                frm.SelectedFilter.SupplierCode = Supp_Cust_Code
                frm.Filter_Item_Types = frm.Filter_Item_Types.Replace("Service", "")
        End Select
        frm.Default_Price_List_code = cmb_price_list.ComboBox.SelectedValue
        frm.Find_Item_Master = False
        frm.TXTFIND.Text = ""
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            frm.dst_items.AcceptChanges()
            DataGridView1.EndEdit()
            DataGridView1.RefreshEdit()
            ' Only rows whose Select column is the string 'True' are taken, read from a copy of
            ' the picker's table.
            Dim dr As DataRow() = frm.dst_items.Tables(0).Copy.Select("Select='True'")
            ' When at least one item was picked, existing rows with an empty barcode are removed
            ' first. The loop runs backward so RemoveAt does not shift rows not yet visited: with
            ' a blank row at index 1 of four, it visits indices 3, 2 and 1, and removes row 1.
            If dr.Length > 0 Then
                For i As Integer = dst_doc.Tables("items").Rows.Count - 1 To 0 Step -1
                    If IsNull(dst_doc.Tables("items").Rows(i).Item("barcode"), "") = "" Then
                        dst_doc.Tables("items").Rows.RemoveAt(i)
                    End If
                Next
            End If

            For Each row As DataRow In dr
                Dim nw_item_ro As DataRow = dst_doc.Tables("items").Rows.Add()
                ' The lookup uses the selected price list and store; its result supplies only the
                ' tax fields set below.
                Dim obj As itemDetails = Code.Get_Item_Details(IsNull(row("code"), ""), IsNull(row("bar_code"), ""), IsNull(row("Unit"), ""), cmb_price_list.ComboBox.SelectedValue, cmb_store.ComboBox.SelectedValue)
                nw_item_ro("item_code") = row("code")
                nw_item_ro("barcode") = row("bar_code")
                nw_item_ro("name") = row("name")
                nw_item_ro("Discount") = 0
                ' A null factor defaults to 1, and Discount always starts at 0.
                nw_item_ro("factor") = IsNull(row("factor"), 1)


                Select Case doc_type
                    Case "IN", "SR", "QU", "SO", "DT", "SQ", "CN", "DN"
                        ' Sales documents take the picker's Sell Price. Cost comes from buy_price
                        ' only under Buy_Price; the other four listed methods use avg_cost. Under
                        ' any other method, item_cost is left unset.
                        nw_item_ro("Price") = row("Sell Price")
                        Select Case Cost_Method
                            Case CostMethod.Average_Cost
                                nw_item_ro("item_cost") = IsNull(row("avg_cost"), 0)
                            Case CostMethod.Buy_Price
                                nw_item_ro("item_cost") = IsNull(row("buy_price"), 0)
                            Case CostMethod.FIFO
                                'calculated later
                                nw_item_ro("item_cost") = IsNull(row("avg_cost"), 0)
                            Case CostMethod.Moving_Average
                                nw_item_ro("item_cost") = IsNull(row("avg_cost"), 0)
                            Case CostMethod.Batch_Cost_FEFO
                                'calculated later
                                nw_item_ro("item_cost") = IsNull(row("avg_cost"), 0)
                        End Select
                    Case "GRN", "PO", "PINV", "PR", "DI", "LT", "PSR", "PI"
                        ' The purchase price falls back from Buy_Price to Last_Buy_Price to 0. For
                        ' example, Buy_Price null and Last_Buy_Price 12.5 give a Price of 12.5.
                        nw_item_ro("Price") = IsNull(row("Buy_Price"), IsNull(row("Last_Buy_Price"), 0))
                        nw_item_ro("Last_Buy_Price") = row("Last_Buy_Price")
                End Select
                nw_item_ro("force_batch_ref") = row("force_batch_ref")
                nw_item_ro("unit") = row("Unit")
                nw_item_ro("stock_type") = row("stock_type")
                nw_item_ro("force_batch_ref") = row("force_batch_ref")
                ' Each added row gets a fresh transaction id and is flagged isnew = 1.
                nw_item_ro("trn") = GenerateTranID()
                nw_item_ro("isnew") = 1
                nw_item_ro("QTY") = 1
                ' Quantity starts at 1, so net_price equals Price when the row is created.
                nw_item_ro("net_price") = nw_item_ro("QTY") * nw_item_ro("Price")
                nw_item_ro("taxHeaderID") = obj.taxHeaderID
                nw_item_ro("taxPercentage") = obj.taxPercentage
                nw_item_ro("taxList") = obj.taxList
                nw_item_ro("taxValues") = obj.taxValues
                nw_item_ro("vatCategory") = obj.vatCategory
            Next
            ' Accepting changes marks the appended rows as Unchanged in dst_doc rather than Added.
            dst_doc.AcceptChanges()
            DataGridView1.PerformLayout()
            DataGridView1.Invalidate()
            DataGridView1.EndEdit()
            DataGridView1.Update()
            ' If the grid's current row is the new-row placeholder, an Enter keystroke is sent to
            ' the focused control.
            If DataGridView1.CurrentRow.IsNewRow Then
                SendKeys.Send("{Enter}")
            End If
            ' Document totals are recalculated once, after all picked items have been added.
            Update_amt()
        End If
    End Sub

    Private Sub ImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem.Click
        Import()
    End Sub

    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        Export()
    End Sub

End Class
