' Holds the button and grid event handlers of the promotion setup form, together with its document
' delete routine. Saving runs checks first, then a duplicate test, and only then writes the
' document. Finding a document and deleting one both end by reloading through Load_Document, or by
' closing with OK when the form runs in editor mode. Rows are removed through their bound DataRow,
' and the bulk barcode import adds rows to the details table. Both paths call
' TogglePriceListAvailability afterwards. Changing the mode decides which rule tab and price
' column are visible.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class frm_promotion_setup
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Saves the document only when three steps pass in order: Check_Values, then the duplicate
    ''' item test, then Save_Promotion_document. If any step returns False, nothing further happens
    ''' here. Only SqlException is caught, so other exceptions propagate to the caller.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        '  save data
        Try

            Me.Invalidate()
            ' Commits the edit still pending in the current cell, so the value just typed is
            ' included in the checks and the save.
            DataGridView1.EndEdit()
            DataGridView1.Refresh()
            If (Check_Values()) Then
                If Is_Doublicate_Item_Promotion() = False Then


                    If (Save_Promotion_document()) Then
                        MsgBox("Finished Update Process")

                        ' In editor mode the caller receives OK and the form closes. Otherwise the
                        ' saved document is reloaded by its reference.
                        If _editorMode Then
                            DialogResult = Windows.Forms.DialogResult.OK
                            Close()
                        Else
                            Load_Document(txt_doc_ref.Text)
                        End If
                    End If
                End If
            End If
        Catch ex As SqlException

            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the rows the user selected. Whole-row selections, cell selections and, as a last
    ''' resort, the current row are all collected. The placeholder new row is never deleted.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            If DataGridView1 Is Nothing OrElse DataGridView1.RowCount = 0 Then Exit Sub
            DataGridView1.EndEdit()
            Dim rowsToRemove As New List(Of DataGridViewRow)()
            ' Indexes of the rows collected so far, whole rows and cell rows alike.
            Dim seen As New HashSet(Of Integer)()
            If DataGridView1.SelectedRows IsNot Nothing AndAlso DataGridView1.SelectedRows.Count > 0 Then
                For Each r As DataGridViewRow In DataGridView1.SelectedRows
                    If r.IsNewRow Then Continue For
                    rowsToRemove.Add(r)
                    seen.Add(r.Index)
                Next
            End If
            ' Whole-row and cell selections are both collected, so a row can be deleted from a
            ' partial cell selection. Rows already collected and repeated cells are skipped.
            If DataGridView1.SelectedCells IsNot Nothing AndAlso DataGridView1.SelectedCells.Count > 0 Then
                For Each c As DataGridViewCell In DataGridView1.SelectedCells
                    If c Is Nothing OrElse c.OwningRow Is Nothing OrElse c.OwningRow.IsNewRow Then Continue For
                    Dim idx As Integer = c.OwningRow.Index
                    If seen.Contains(idx) Then Continue For
                    rowsToRemove.Add(c.OwningRow)
                    seen.Add(idx)
                Next
            End If
            ' Used only when nothing is selected, so a click with just a focused cell still
            ' removes that row.
            If rowsToRemove.Count = 0 AndAlso DataGridView1.CurrentRow IsNot Nothing AndAlso Not DataGridView1.CurrentRow.IsNewRow Then
                rowsToRemove.Add(DataGridView1.CurrentRow)
            End If
            If rowsToRemove.Count = 0 Then Exit Sub

            ' The binding manager is suspended while rows are deleted, so the grid does not rebind
            ' after each deletion while the loop still holds the collected row objects.
            Dim bindingManager As CurrencyManager =
                TryCast(Me.BindingContext(DataGridView1.DataSource, DataGridView1.DataMember), CurrencyManager)
            If bindingManager IsNot Nothing Then bindingManager.SuspendBinding()
            For Each row In rowsToRemove
                ' Bound rows are deleted through their DataRow, so the DataTable records the
                ' deletion. Rows without a DataRowView are removed from the grid directly, and
                ' only if they are still in it.
                Dim rowView As DataRowView = TryCast(row.DataBoundItem, DataRowView)
                If rowView IsNot Nothing AndAlso rowView.Row IsNot Nothing Then
                    rowView.Row.Delete()
                ElseIf DataGridView1.Rows.Contains(row) Then
                    DataGridView1.Rows.Remove(row)
                End If
            Next
            If bindingManager IsNot Nothing Then bindingManager.ResumeBinding()

            ' If the current cell was lost or sits on the new row, focus moves to column 0 of row
            ' 0. With RowCount 5, Math.Min(4, 0) gives 0 and Math.Max(0, 0) gives 0.
            If DataGridView1.RowCount > 0 AndAlso DataGridView1.ColumnCount > 0 Then
                If DataGridView1.CurrentCell Is Nothing OrElse DataGridView1.CurrentCell.OwningRow Is Nothing OrElse DataGridView1.CurrentCell.OwningRow.IsNewRow Then
                    DataGridView1.CurrentCell = DataGridView1(0, Math.Max(0, Math.Min(DataGridView1.RowCount - 1, 0)))
                End If
            End If

            DataGridView1.Refresh()
            ' AcceptChanges on dst_doc removes any of its rows marked Deleted and marks the
            ' remaining rows Unchanged.
            If dst_doc IsNot Nothing Then dst_doc.AcceptChanges()
            TogglePriceListAvailability()

        Catch ex As Exception
            MsgBox("Button5_Click: " & ex.Message, MsgBoxStyle.Critical, "Button5_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick a promotion header and loads it. The form is cleared before loading, and
    ''' a DBNull reference loads nothing.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        Using pop As New pop_find
            pop.Find("select doc_ref,doc_date,descr,from_date,to_date", "sc_promotion_header", "", "", 1,
                     {"doc_ref", "descr"})
            If pop.ShowDialog() = DialogResult.OK Then
                clear()
                If Not IsDBNull(pop.DataGridRow.Cells("doc_ref").Value) Then
                    Load_Document(mycon.IsNull(pop.DataGridRow.Cells("doc_ref").Value, ""))

                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Every mode starts with the tab control, the apply-to-all button and the promotion price
    ''' column hidden. Each case then shows only what that mode uses. The tab pages are cleared, so
    ''' at most the one page for the mode is added before AddRulesTab runs.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_mode.SelectedIndexChanged
        EnsurePromotionRuleControls()
        TabControl1.Visible = False
        btn_apply_to_all.Visible = False
        If DataGridView1.Columns.Contains("promotion_price") Then
            DataGridView1.Columns("promotion_price").Visible = False
        End If

        Select Case cmb_mode.Text
            Case ModeSalesPrice
                If DataGridView1.Columns.Contains("promotion_price") Then
                    DataGridView1.Columns("promotion_price").Visible = True
                End If
                btn_apply_to_all.Visible = True
                TabControl1.TabPages.Clear()

            Case ModeQty

                TabControl1.Visible = True
                TabControl1.TabPages.Clear()
                TabControl1.TabPages.Add(tb_qty)
            Case ModeAmountDiscountPercentage

                TabControl1.Visible = True
                TabControl1.TabPages.Clear()
                TabControl1.TabPages.Add(tb_total_percentage)
            Case ModeItemQtyPoints

                TabControl1.Visible = True
                TabControl1.TabPages.Clear()
                TabControl1.TabPages.Add(tb_Item_Qty_Points)
                btn_apply_to_all.Visible = True
                ' The loyalty list is loaded only the first time this mode is chosen, while the
                ' combo still has no DataSource.
                If cmb_loyalty.DataSource Is Nothing Then
                    load_loyality_master()
                End If
        End Select
        AddRulesTab()
    End Sub

    Private Sub chk_all_day_CheckedChanged(sender As Object, e As EventArgs) Handles chk_all_day.CheckedChanged
        UpdateTimeRangeState()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chk_auto_generate_voucher.CheckedChanged

        ' A voucher reference is generated only when the box is empty, so an existing reference is
        ' never overwritten.
        If chk_auto_generate_voucher.Checked Then
            If txt_voucher_ref.Text = "" Then
                txt_voucher_ref.Text = Auto_Generate("VOCH")
            End If
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_find_voucher.Click
        Using pop As New pop_find
            pop.Find("select doc_ref,doc_date,amt,from_no,to_no", "vouch_master_header", "", "", 1,
                     {"doc_ref", "doc_date"})
            If pop.ShowDialog() = DialogResult.OK Then
                txt_voucher_ref.Text = pop.DataGridRow.Cells("doc_ref").Value
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Forces promotion_price input to a non-negative number. For example, "abc" becomes 0 and "-5"
    ''' becomes 0, while "12.5" is left as entered. ParsingApplied stops the grid's default parsing
    ''' from running on top of this.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        Dim col As Integer = e.ColumnIndex

        ' Check if the column is 'promotion_price'
        If col = DataGridView1.Columns("promotion_price").Index Then : If Not IsNumeric(e.Value) Then
                e.Value = 0D
            ElseIf IsNumeric(e.Value) AndAlso e.Value < 0 Then
                e.Value = 0D
            End If
            e.ParsingApplied = True
        End If


    End Sub

    ''' <summary>
    ''' Deletes the detail rows and then the header for the given reference, in one batch on one
    ''' connection. The reference must be numeric and greater than zero: an empty value fails
    ''' IsNumeric and "0" fails the &gt; 0 test, and both show a message and return False. Declining
    ''' the confirmation also returns False.
    ''' </summary>
    Public Function Delete_Document(ByVal doc_ref As String) As Boolean
        Try
            If Not IsNumeric(mycon.IsNull(doc_ref, "")) OrElse CInt(mycon.IsNull(doc_ref, 0)) <= 0 Then
                MsgBox("Please select a promotion before deleting.", MsgBoxStyle.Exclamation, "Promotions")
                Return False
            End If

            If MsgBox("Are you sure want to delete current document?", "", MsgBoxStyle.YesNo) <>
               MsgBoxResult.Yes Then
                Return False
            End If

            Dim query As String =
                    "delete from sc_promotion_details where doc_ref=@doc_ref;" &
                    "delete from sc_promotion_header where doc_ref=@doc_ref;"

            Using Conn = GetConnection(60)
                Using command As New SqlCommand(query, Conn)
                    ' The reference is sent as an Int parameter, so the text is converted with
                    ' CInt after the numeric check above.
                    command.Parameters.Add("@doc_ref", SqlDbType.Int).Value = CInt(mycon.IsNull(doc_ref, 0))
                    command.ExecuteNonQuery()
                End Using
            End Using

            MsgBox("Document Deleted Successfully")
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' After a successful delete, editor mode returns OK and closes. Otherwise Load_Document is
    ''' called with 0.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        If Delete_Document(txt_doc_ref.Text) Then
            If _editorMode Then
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
            Else
                Load_Document(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves four text boxes and reaches Text through the late-bound sender.
    ''' Non-numeric or negative input is reset to 0, for example "-3" becomes "0", so the numeric
    ''' fields never keep invalid text.
    ''' </summary>
    Private Sub txt_buy_amt_Validating(sender As Object, e As CancelEventArgs) _
        Handles txt_get_qty.Validating, txt_get_discount.Validating, txt_buy_amt.Validating, txt_buy_qty.Validating

        If Not IsNumeric(sender.Text) Then
            sender.Text = 0
        ElseIf CDec(sender.Text) < 0 Then
            sender.Text = 0
        End If

    End Sub


    ''' <summary>
    ''' Adding a tab page raises ControlAdded, so translation is reapplied to each page the mode
    ''' handler adds. The loyalty list is loaded when the points page is the selected tab.
    ''' </summary>
    Private Sub TabControl1_ControlAdded(sender As Object, e As ControlEventArgs) _
        Handles TabControl1.ControlAdded
        ' translate
        Set_Translation(Me, True, TabControl1)
        If TabControl1.SelectedTab Is tb_Item_Qty_Points Then
            load_loyality_master()
        End If
    End Sub


    ''' <summary>
    ''' Imports items from pasted barcode lines into the details table. Each barcode is looked up
    ''' against the selected price list, and the first matching row is added unless that item and
    ''' unit are already present.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' The set ignores case, so "ab12" and "AB12" count as one barcode and are queried only
            ' once.
            Dim barcodeList As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

            Using bulkPopup As New frm_bulk_promotion()
                bulkPopup.lbl_format.Text = "BarCode"
                If bulkPopup.ShowDialog() <> DialogResult.OK Then Exit Sub

                For Each line In bulkPopup.RichTextBox1.Lines
                    ' Tabs are stripped and the text is trimmed, so lines pasted from a
                    ' spreadsheet still match, and blank lines are dropped.
                    Dim normalizedBarcode As String = Convert.ToString(line).Replace(vbTab, "").Trim()
                    If normalizedBarcode <> "" Then
                        barcodeList.Add(normalizedBarcode)
                    End If
                Next
            End Using

            If barcodeList.Count = 0 Then Exit Sub

            Dim detailsTable As DataTable = EnsureDetailsTable()

            Using Conn = GetConnection(60)
                If Conn Is Nothing Then Exit Sub

                Dim sqlText As String =
                        "SELECT " & vbCrLf &
                        "  SC_MAST.code," & vbCrLf &
                        "  SC_MAST.NAME," & vbCrLf &
                        "  SO_sALES_DETAIL.Factor," & vbCrLf &
                        "  SO_sALES_DETAIL.unit," & vbCrLf &
                        "  " & UnitNameSqlExpression("SC_UNIT", "SO_sALES_DETAIL.unit") & " AS unit_name," & vbCrLf &
                        "  SO_sALES_DETAIL.barcode," & vbCrLf &
                        "  SO_sALES_DETAIL.AVG_COST AS avg_cost," & vbCrLf &
                        "  SO_sALES_DETAIL.CUR_PRICE AS cur_price" & vbCrLf &
                        "FROM SC_MAST" & vbCrLf &
                        "INNER JOIN SO_sALES_DETAIL" & vbCrLf &
                        "  ON SC_MAST.code = SO_sALES_DETAIL.item_code" & vbCrLf &
                        "LEFT JOIN SC_UNIT ON SC_UNIT.code = SO_sALES_DETAIL.unit" & vbCrLf &
                        "WHERE SO_sALES_DETAIL.barcode = @barcode" & vbCrLf &
                        "  AND SO_sALES_DETAIL.price_code = @price_list;"

                Using commandText As New SqlCommand(sqlText, Conn)
                    commandText.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 lets each lookup run without a time limit.
                    commandText.CommandTimeout = 0

                    commandText.Parameters.Add("@price_list", SqlDbType.VarChar, 30).Value =
                        Convert.ToString(cmb_price_list.SelectedValue)

                    ' One command is reused for every barcode; only the parameter value changes
                    ' between executions.
                    Dim barcodeParameter = commandText.Parameters.Add("@barcode", SqlDbType.VarChar, 100)
                    Dim rowsBuffer As New DataTable()

                    For Each singleBarcode In barcodeList

                        barcodeParameter.Value = singleBarcode
                        ' Reset clears both rows and schema, so each Load holds only the current
                        ' barcode's result.
                        rowsBuffer.Reset()

                        Using reader As SqlDataReader = commandText.ExecuteReader()
                            rowsBuffer.Load(reader)
                        End Using

                        If rowsBuffer.Rows.Count = 0 Then Continue For

                        Dim sourceRow = rowsBuffer.Rows(0)
                        ' Single quotes are doubled because these values are placed inside
                        ' DataTable.Select filter literals. For example, O'K becomes 'O''K'.
                        Dim itemCode As String = Convert.ToString(sourceRow("code")).Replace("'", "''")
                        Dim unitValue As String = Convert.ToString(sourceRow("unit")).Replace("'", "''")

                        ' An item with the same unit already in the details is skipped, which
                        ' keeps pairs unique even when two barcodes map to the same item and unit.
                        Dim existent = detailsTable.Select("item_code='" & itemCode & "' AND unit='" & unitValue & "'")
                        If existent IsNot Nothing AndAlso existent.Length > 0 Then
                            Continue For
                        End If

                        Dim newRow As DataRow = detailsTable.NewRow()
                        newRow("item_name") = Convert.ToString(sourceRow("NAME"))
                        newRow("item_code") = Convert.ToString(sourceRow("code"))
                        newRow("barcode") = Convert.ToString(sourceRow("barcode"))
                        ' A missing factor defaults to 1, and missing prices and cost default to
                        ' 0. The promotion price starts at 0 and the item is marked as not
                        ' excluded.
                        newRow("factor") = Convert.ToDecimal(mycon.IsNull(sourceRow("Factor"), 1D))
                        newRow("unit") = Convert.ToString(sourceRow("unit"))
                        newRow(UnitNameColumnName) = UnitDisplayName(sourceRow, "unit")

                        newRow("sales_price") = Convert.ToDecimal(mycon.IsNull(sourceRow("cur_price"), 0D))
                        newRow("promotion_price") = 0D
                        newRow("avg_cost") = Convert.ToDecimal(mycon.IsNull(sourceRow("avg_cost"), 0D))
                        newRow("is_excluded") = False


                        detailsTable.Rows.Add(newRow)
                    Next
                End Using
            End Using
            TogglePriceListAvailability()
        Catch ex As Exception
            MsgBox("Button3_Click: " & ex.Message, MsgBoxStyle.Critical, "Button3_Click")
        End Try
    End Sub
End Class
