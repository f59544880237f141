' Fills and edits the item lines of a document held in the shared DataSet dst_doc, whose "items",
' "serial" and optional "package" tables are tied together by a transaction number ("trn", or
' "package_trn" in package). Lines arrive from an imported spreadsheet, are copied from another
' document or are typed into DataGridView1, and each new line gets its number from GenerateTranID.
' A discount can be typed as an amount or a percentage, and the two boxes keep each other in step;
' the percentage is then applied to every line's total. After import, copy, removal or an Enter in
' the grid, the code calls dst_doc.AcceptChanges where it changed rows and then Update_amt, so
' totals are recalculated from the current rows.
Imports System.ComponentModel

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declared WithEvents so that btn_copy_from_Click can attach to its Click event through a
    ''' Handles clause.
    ''' </summary>
    Private WithEvents btn_copy_from As ToolStripItem

    Public Property Supp_Cust_Code As String


    ''' <summary>
    ''' Uses frm_export_item_master in Import mode to read the chosen workbook into a DataSet, then
    ''' turns each usable sheet row into a new items row. Catches any error and shows its message
    ''' instead of letting it leave the method.
    ''' </summary>
    Public Sub Import()
        Try

            OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Dim frm As New frm_export_item_master
                frm.filepath = OpenFileDialog1.FileName
                frm.ProcessMode = frm_export_item_master.Process_Mode.Import
                If frm.ShowDialog = DialogResult.OK Then
                    Dim dst As DataSet = frm.dst_.Copy
                    ' Only rows whose doc_ref compares unequal to an empty string are taken; in a
                    ' DataTable.Select filter a null doc_ref makes the comparison unknown, so
                    ' those rows are skipped as well.
                    For Each dr As DataRow In dst.Tables(0).Select("doc_ref <> ''")
                        Dim IT As itemDetails = Code.Get_Item_Details(dr("item_code"),
                                                                      dr("barcode"),
                                                                      dr("item_unit"),
                                                                      cmb_price_list.ComboBox.SelectedValue,
                                                                      cmb_store.SelectedItem("code"))


                        ' Rows that Get_Item_Details does not report as an item are dropped
                        ' without any message.
                        If IT.IS_Item Then
                            Dim dr1 As DataRow = dst_doc.Tables("items").Rows.Add
                            dr1("item_code") = dr("item_code")
                            dr1("barcode") = dr("barcode")
                            dr1("name") = IT.Item_Name
                            dr1("Discount") = mycon.IsNull(dr("disc_amt"), 0)
                            dr1("factor") = mycon.IsNull(dr("item_factor"), 1)


                            ' Sales-side document types default to the item's sales price and
                            ' average cost, and purchase-side types default to the last buy price;
                            ' any other doc_type leaves Price unset. The item_price from the sheet
                            ' is passed first to mycon.IsNull in both cases.
                            Select Case doc_type
                                Case "IN", "SR", "QU", "SO", "DT", "SQ", "CN", "DN"
                                    dr1("Price") = mycon.IsNull(dr("item_price"), IT.sales_price)
                                    dr1("item_cost") = mycon.IsNull(dr("item_cost"), IT.avg_cost)
                                Case "GRN", "PO", "PINV", "PR", "DI", "LT", "PSR", "PI"
                                    dr1("Price") = mycon.IsNull(dr("item_price"), IT.Last_Buy_Price)
                                    dr1("Last_Buy_Price") = mycon.IsNull(dr("item_price"), IT.Last_Buy_Price)
                            End Select
                            dr1("qty") = dr("item_qty")
                            ' Net price is the line's local total less its VAT, for example
                            ' LOC_TOT_AMT 115 and vat_amt 15 give 100.
                            dr1("net_price") = mycon.IsNull(dr("LOC_TOT_AMT"), 0) - mycon.IsNull(dr("vat_amt"), 0)
                            dr1("unit") = dr("item_unit")
                            dr1("vat_amt") = mycon.IsNull(dr("vat_amt"), 0)
                            dr1("taxHeaderID") = IT.taxHeaderID
                            ' Each added row is already in the items table, so the next
                            ' GenerateTranID call sees it and returns a higher number.
                            dr1("trn") = GenerateTranID()
                            dr1("isnew") = 1
                            dr1("stock_type") = IT.stock_type
                        End If
                    Next
                    ' Marks the imported rows as unchanged, so they no longer carry the Added row
                    ' state.
                    dst_doc.AcceptChanges()
                    DataGridView1.PerformLayout()   ' refresh layout
                    DataGridView1.Invalidate()      ' repaint
                    DataGridView1.EndEdit()         ' commit pending edits
                    DataGridView1.Update()          ' force update
                    If DataGridView1.CurrentRow.IsNewRow Then
                        SendKeys.Send("{Enter}")
                    End If
                    Update_amt()
                    ' Update_Row_QTY is called with every grid row index, including the grid's
                    ' blank new row if it has one.
                    For Each row As DataGridViewRow In DataGridView1.Rows
                        Update_Row_QTY(row.Index)

                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Handles both discount boxes. Characters with codes 45 to 57 are kept, which are '-', '.',
    ''' '/' and the digits 0 to 9; everything else is swallowed except Backspace (code 8).
    ''' </summary>
    Private Sub txt_disc_amt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_disc_amt.KeyPress, txt_disc_perc.KeyPress
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then e.Handled = True
        ' Allows: BACKSPACE (allow delete)
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If


    End Sub

    ''' <summary>
    ''' Reduces each row's total by the given percentage, for example 10 turns a total of 200 into
    ''' 200 - 20 = 180. Zero or negative values do nothing, and any error is swallowed silently.
    ''' </summary>
    Public Sub Apply_Discount(Percentage As Double)
        Try


            If Percentage > 0 Then
                For Each row As DataGridViewRow In DataGridView1.Rows
                    ' Rows with no total, such as the grid's blank new row, are skipped so the
                    ' arithmetic is not run on Nothing or DBNull.
                    If row.Cells("total").Value Is Nothing OrElse IsDBNull(row.Cells("total").Value) Then Continue For
                    row.Cells("total").Value = row.Cells("total").Value - (row.Cells("total").Value * (Percentage / 100))
                Next
                Update_amt()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the amount box loses focus, but acts on the percentage box. Both boxes are cleared
    ''' before the discount is applied, so the same percentage is not applied again on the next
    ''' validation.
    ''' </summary>
    Private Sub txt_disc_amt_Validating(sender As Object, e As CancelEventArgs) Handles txt_disc_amt.Validating
        If IsNumeric(txt_disc_perc.Text) Then
            If CDbl(txt_disc_perc.Text) > 0 Then
                Dim dblAmount As Double = txt_disc_perc.Text
                txt_disc_perc.Text = 0
                txt_disc_amt.Text = 0

                Apply_Discount(dblAmount)

            End If
        End If
    End Sub

    ''' <summary>
    ''' The Focused check means only typing by the user recalculates; the changes made by the other
    ''' box's handler do not bounce back here. Example: an amount of 500 and a discount of 50 give
    ''' 50 / 500 * 100 = "10.00".
    ''' </summary>
    Private Sub txt_disc_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_disc_amt.TextChanged
        If txt_disc_amt.Focused = True Then
            If mycon.IsNull(txt_amt.Text, "") > 0 Then
                If IsNumeric(txt_disc_amt.Text) Then
                    If mycon.IsNull(txt_disc_amt.Text, 0) > 0 Then
                        txt_disc_perc.Text = Format(CDec((mycon.IsNull(txt_disc_amt.Text, "") / mycon.IsNull(txt_amt.Text, 0)) * 100), "0.00")
                    Else
                        txt_disc_perc.Text = 0
                    End If
                Else
                    txt_disc_perc.Text = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the amount handler: 10 percent of an amount of 500 gives 50, which is passed
    ''' through Currency before it is shown.
    ''' </summary>
    Private Sub txt_disc_perc_TextChanged(sender As Object, e As EventArgs) Handles txt_disc_perc.TextChanged
        If txt_disc_perc.Focused Then
            If IsNumeric(txt_disc_perc.Text) Then
                If mycon.IsNull(txt_disc_perc.Text, 0) > 0 Then
                    txt_disc_amt.Text = Currency((mycon.IsNull(txt_disc_perc.Text, "") * mycon.IsNull(txt_amt.Text, 0)) / 100, False)
                Else
                    txt_disc_amt.Text = 0
                End If
            Else
                txt_disc_amt.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets each later step still run if an earlier one fails, for example if
    ''' the "serial" table raises an error.
    ''' </summary>
    Private Sub btn_remove_Click(sender As Object, e As EventArgs) Handles btn_remove.Click
        On Error Resume Next
        If DataGridView1.SelectedCells.Count > 0 Then
            If MsgBox("Are you want to remove all records?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = vbYes Then
                dst_doc.Tables("items").Rows.Clear()
                dst_doc.Tables("serial").Rows.Clear()
                If dst_doc.Tables.Contains("package") Then
                    dst_doc.Tables("package").Rows.Clear()
                End If

                dst_doc.AcceptChanges()
                ' Leaves one empty items row after clearing, so the grid still has a line to type
                ' into.
                dst_doc.Tables("items").Rows.Add()
                Update_amt()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The tag names the source document type, and an "Any" suffix (for example "SOAny" giving
    ''' "SO") also blanks the supplier filter of the copy list. Only the first selected row in the
    ''' list is copied.
    ''' </summary>
    Public Sub ProcessCopyFrom(tag As String)
        If Not IsNothing(tag) Then


            Dim F = New Po_Copy_List
            Dim doc_type As String
            doc_type = tag.ToString.Replace("Any", "")
            If tag.ToString.Contains("Any") Then
                F.doc_type_list = doc_type
                F.supplier_code = ""

            Else
                F.doc_type_list = doc_type
            End If

            If F.ShowDialog = DialogResult.OK Then
                Copy_From(mycon.IsNull(F.DataGridView1.SelectedRows(0).Cells("Doc_Ref").Value, ""), doc_type, Nothing, "S")
                ' Rows with no unit are removed after the copy. Select returns a separate array,
                ' so removing rows inside this loop does not disturb the loop.
                For Each dr As DataRow In dst_doc.Tables("items").Select("unit is null")
                    dst_doc.Tables("items").Rows.Remove(dr)
                Next

                dst_doc.AcceptChanges()
                Update_amt()
            End If
        End If
    End Sub
    Private Sub btn_copy_from_Click(sender As Object, e As EventArgs) Handles btn_copy_from.Click
        ' The document type to copy from comes from the Tag of the item that raised the event,
        ' read through late binding.
        ProcessCopyFrom(sender.tag)
    End Sub

    ''' <summary>
    ''' isLoading is False while Fill_Grid runs and is set to True once it returns.
    ''' </summary>
    Public Sub Clear(docref As String, doctype As String, Optional UpdateGrid As Boolean = True)
        Doc_ref = docref
        Me.doc_type = doctype
        isLoading = False


        Fill_Grid(docref, Nothing, UpdateGrid)


        isLoading = True

    End Sub

    ''' <summary>
    ''' Returns one more than the largest non-null trn in items, for example 1, 2 and 5 give 6. An
    ''' empty table, or one whose trn values are all null, gives 1, and an error also gives 1 after
    ''' a message.
    ''' </summary>
    Public Function GenerateTranID() As Integer
        Try
            Dim itemTable As DataTable = dst_doc.Tables("items")
            If itemTable Is Nothing OrElse itemTable.Rows.Count = 0 Then Return 1

            Dim usedIDs = From r In itemTable.AsEnumerable()
                          Where Not IsDBNull(r("trn"))
                          Select CInt(r("trn"))

            Return usedIDs.DefaultIfEmpty(0).Max() + 1
        Catch ex As Exception

            MsgBox("GenerateTranID: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "GenerateTranID", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Enter commits the current cell and then refreshes totals. Other keys are left to the grid.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Try
            If e.KeyCode <> Keys.Enter Then Return

            ' 1) If user is typing in a multiline cell (like Notes), let Enter insert newline.
            Dim tb = TryCast(DataGridView1.EditingControl, DataGridViewTextBoxEditingControl)
            If tb IsNot Nothing Then
                If tb.Multiline AndAlso tb.AcceptsReturn Then
                    ' Let the textbox handle newline
                    Return
                End If
            End If

            ' 2) Commit edit
            '    Prefer CurrencyManager if available
            Dim cm = TryCast(Me.BindingContext(dst_doc, "items"), CurrencyManager)
            If cm IsNot Nothing Then
                cm.EndCurrentEdit()
            Else
                DataGridView1.EndEdit()
            End If

            ' 3) Consume Enter so grid doesn't also navigate (or beep)
            e.Handled = True
            e.SuppressKeyPress = True

            ' 4) Update after the commit has happened
            Me.BeginInvoke(New Action(
            Sub()
                Try
                    Update_amt()
                Catch ex As Exception
                    MsgBox("DataGridView1_KeyDown(Update_amt): " & ex.Message,
                       MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                       "DataGridView1_KeyDown",
                       MsgBoxStyle.Exclamation,
                       MsgBoxStyle.OkOnly)
                End Try
            End Sub))

        Catch ex As Exception
            MsgBox("DataGridView1_KeyDown: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "DataGridView1_KeyDown", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Removes every row that has a selected cell, together with its serial rows and package rows
    ''' that share the same transaction number.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Try

            If DataGridView1.SelectedCells.Count = 0 Then Return


            ' A HashSet keeps each row once, even when several of its cells are selected.
            Dim rowIndexes As New HashSet(Of Integer)()

            For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                rowIndexes.Add(cell.RowIndex)
            Next

            Dim answer = MessageBox.Show("Are you sure you want to remove the selected record?", _
                                             "Confirm",
                                             MessageBoxButtons.YesNo)

            If answer = DialogResult.Yes Then


                ' Goes from the highest index to the lowest, for example 5 then 2. When a deleted
                ' row leaves the bound view, only the rows below it move, so the lower indexes
                ' still to be visited stay valid.
                For Each idx As Integer In rowIndexes.OrderByDescending(Function(i) i)
                    Dim row As DataGridViewRow = DataGridView1.Rows(idx)
                    If row Is Nothing Then Continue For
                    ' Rows without a transaction number, such as the blank new row, have nothing
                    ' linked to them and are skipped.
                    If row.Cells("trn").Value Is Nothing OrElse IsDBNull(row.Cells("trn").Value) Then Continue For

                    Dim tranId As Integer = Convert.ToInt32(row.Cells("trn").Value)


                    ' ===== serial =====
                    For Each dRow As DataRow In dst_doc.Tables("serial").Select("trn = " & tranId)
                        dRow.Delete()
                    Next

                    ' ===== items =====
                    For Each dRow As DataRow In dst_doc.Tables("items").Select("trn = " & tranId)
                        dRow.Delete()
                    Next

                    ' ===== package (if exists) =====
                    If dst_doc.Tables.Contains("package") Then
                        For Each dRow As DataRow In dst_doc.Tables("package").Select("package_trn = " & tranId)
                            dRow.Delete()
                        Next
                    End If


                Next

                ' AcceptChanges turns the rows marked by Delete into real removals from each
                ' table.
                dst_doc.AcceptChanges()
                Update_amt()
            End If

        Catch ex As Exception
            MessageBox.Show("An error occurred: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Puts the item information labels back to neutral values, with a factor of 1 and every other
    ''' figure 0.
    ''' </summary>
    Private Sub ResetItemInfoLabels()
        lbl_last_buy_price.Text = "0"
        lbl_unit.Text = ""
        lbl_factor.Text = "1"
        lbl_avg_cost.Text = "0"
        lbl_sales_price.Text = "0"
        lbl_tag_price.Text = "0"
        lbl_on_hand.Text = "0"
    End Sub
    ''' <summary>
    ''' Resets the package button first, so a previous row's stock type does not leave it visible or
    ''' renamed, and then sets it from this row's stock type.
    ''' </summary>
    Private Sub ApplyStockTypeRules(row As DataGridViewRow)
        Me.btn_package_details.Visible = False
        Me.btn_package_details.Text = "Package Details"

        Select Case CStr(mycon.IsNull(row.Cells("stock_type").Value, ""))

            Case "Package Item", "Specific id"
                Me.btn_package_details.Visible = True


            Case "Optical(Power)"
                Me.btn_package_details.Visible = True
                Me.btn_package_details.Text = "Optical Powers"

            Case "ExpiryItem"
                Me.btn_package_details.Visible = True

                ' Each column is checked before use, because looking up a missing column name in
                ' the grid throws an exception.
                Dim hasBatchRef = DataGridView1.Columns.Contains("batch_ref")
                Dim hasExpireDate = DataGridView1.Columns.Contains("expire_date")
                Dim hasProductionDate = DataGridView1.Columns.Contains("production_date")
                Dim hasQty = DataGridView1.Columns.Contains("Qty")
                Dim mustReadOnly As Boolean
                ' For IN, CN and DN the batch, date and quantity cells of an expiry item are
                ' read-only; for every other document type they can be edited.
                Select Case doc_type
                    Case "IN", "CN", "DN"
                        mustReadOnly = True
                    Case Else
                        mustReadOnly = False
                End Select
                If hasBatchRef Then
                    row.Cells("batch_ref").ReadOnly = mustReadOnly
                End If

                If hasExpireDate Then
                    row.Cells("expire_date").ReadOnly = mustReadOnly
                End If

                If hasProductionDate Then
                    row.Cells("production_date").ReadOnly = mustReadOnly
                End If


                If hasQty Then
                    row.Cells("Qty").ReadOnly = mustReadOnly
                End If
        End Select
    End Sub
End Class
