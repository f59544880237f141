' Lets a maintainer change the payment account of a posted debit note, find and reload an existing
' document, and carry the source document's reference and customer into the form after lines are
' copied in. The payment change goes through several steps in order. The change-payment dialog
' loads the header's current account. The latest accounting transaction for the document is then
' looked up. The header and the matching transaction line are then repointed in one batch. Several
' handlers depend on Button10's enabled state: it blocks the payment change and drives the line
' toolbar. The shared doc_type property filters every lookup, update and find dialog here.
Imports System.Data.SqlClient
Imports LanriDex

Partial Public Class frm_debit_note
    Inherits PrisaVex.MyFrmStyle

    Public Property DocumentMaster As DocumentMasterModel
    ''' <summary>
    ''' Document type code used as from_doc_type in the transaction lookup, as doc_type in the
    ''' payment update and as the filter passed to the find dialog.
    ''' </summary>
    Public Property doc_type As String

    ''' <summary>
    ''' Returns the newest acc_tran_header row (highest tran_ref) created from this document and
    ''' type, or Nothing when doc_ref is blank, no connection is available, no row matches or the
    ''' query throws.
    ''' </summary>
    Private Function get_doc_acc_info(ByVal doc_ref As String, ByVal receipt_voucher As String) As DataRow
        If String.IsNullOrWhiteSpace(doc_ref) Then Return Nothing

        Try
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return Nothing
                ' TOP (1) with ORDER BY tran_ref DESC picks the latest posting when a document was
                ' posted more than once; receipt_acc_ref is always returned as an empty string.
                Using cmd As New SqlCommand("SELECT TOP (1) tran_ref AS doc_tran_ref, '' AS receipt_acc_ref FROM acc_tran_header WITH (NOLOCK) WHERE from_doc_ref=@doc_ref AND from_doc_type=@doc_type ORDER BY tran_ref DESC", cn)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc_ref.Trim()
                    cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = doc_type
                    Using dt As New DataTable()
                        Using dq As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                            dt.Load(dq)
                        End Using
                        If dt.Rows.Count > 0 Then Return dt.Rows(0)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("get_doc_acc_info failed: " & ex.Message, doc_ref, receipt_voucher, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Repoints a debit note's payment account in both the sales header and its posted accounting
    ''' line, after the user confirms a new method in frm_change_payment_method.
    ''' </summary>
    Private Sub btn_change_payment_method_Click(sender As Object, e As EventArgs) Handles btn_change_payment_method.Click
        Try
            ' While Button10 is enabled the change is refused.
            If Button10.Enabled Then Exit Sub
            If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then Exit Sub
            Dim doc_ref_trimmed As String = txt_doc_ref.Text.Trim()
            ' Single quotes are doubled because doc_ref is concatenated into the SQL text handed
            ' to the dialog rather than passed as a parameter.
            Dim doc_ref_safe As String = doc_ref_trimmed.Replace("'", "''")

            Using ff As New frm_change_payment_method
                ff.txt_cust_code.Text = txt_cust_code.Text
                ff.txt_cust_name.Text = txt_cust_name.Text

                Dim v As String = "SELECT payment_acc_ref, cust_code, " & _
               "       (SELECT acc_ref FROM cust_master WHERE code=cust_code) AS cust_acc_ref, " & _
               "       '' AS receipt_voucher " & _
               "FROM SO_IN_HEADER WHERE doc_ref='" & doc_ref_safe & "' AND doc_type='DN'"

                ' The dialog runs this query itself to fill its old payment method, customer
                ' account and receipt voucher fields.
                ff.Load_doc_info(doc_ref_trimmed, v)
                If ff.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

                Dim acc_info As DataRow = get_doc_acc_info(doc_ref_trimmed, ff.old_receipt_voucher)
                ' Without a posted transaction nothing is updated, so the header and the ledger
                ' never disagree through this path.
                If acc_info Is Nothing OrElse IsDBNull(acc_info("doc_tran_ref")) Then Exit Sub

                ' A payment method of "0" means the customer's own account is used, so the account
                ' ref is taken from the customer instead; e.g. old method "0" with cust_acc_ref
                ' "1201" gives old_acc_ref "1201", while old method "4100" is used as is.
                Dim old_acc_ref As String = If(ValueParse.ToStr(ff.old_payment_method, "") = "0", _
                                                ValueParse.ToStr(ff.cust_acc_ref, ""), _
                                                ValueParse.ToStr(ff.old_payment_method, ""))
                Dim new_acc_ref As String = If(ValueParse.ToStr(ff.cmb_payment.SelectedValue, "") = "0", _
                                                ValueParse.ToStr(ff.txt_acc_ref.Text, ""), _
                                                ValueParse.ToStr(ff.cmb_payment.SelectedValue, ""))

                Using pmcn As SqlConnection = GetConnection(60)
                    If pmcn Is Nothing Then Exit Sub
                    ' The second UPDATE matches on acc_ref=@old_acc_ref, so only the transaction
                    ' line posted to the previous account moves; if no line carries that account,
                    ' the header still changes and no ledger row is touched.
                    Using pmcmd As New SqlCommand("UPDATE so_in_header SET payment_acc_ref=@new_acc_ref WHERE doc_ref=@doc_ref AND doc_type=@doc_type; UPDATE acc_trans_master SET acc_ref=@new_acc_ref WHERE tran_ref=@tran_ref AND acc_ref=@old_acc_ref;", pmcn)
                        pmcmd.CommandTimeout = 0
                        pmcmd.Parameters.Add("@new_acc_ref", SqlDbType.VarChar, 50).Value = new_acc_ref
                        pmcmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = doc_ref_trimmed
                        pmcmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = doc_type
                        pmcmd.Parameters.Add("@tran_ref", SqlDbType.Int).Value = ValueParse.ToInt(acc_info("doc_tran_ref"), 0)
                        pmcmd.Parameters.Add("@old_acc_ref", SqlDbType.VarChar, 50).Value = old_acc_ref
                        pmcmd.ExecuteNonQuery()
                    End Using
                End Using

                ' Copies the dialog's final selections back so the open form shows what was saved.
                cmb_payment.SelectedValue = ff.cmb_payment.SelectedValue
                txt_cust_code.Text = ff.txt_cust_code.Text
                txt_cust_name.Text = ff.txt_cust_name.Text
                MsgBox("Payment Method Changed", MsgBoxStyle.Information, "", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_note_Click(sender As Object, e As EventArgs) Handles btn_note.Click
        MsgBox("Debit notes increase the customer balance and post to the configured other revenue account when posted.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Keeps the line-entry toolbar enabled exactly when Button10 is, and any error while doing so
    ''' is ignored.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        Try
            If UsrDocumentTransactions2 IsNot Nothing AndAlso UsrDocumentTransactions2.ToolStrip1 IsNot Nothing Then
                UsrDocumentTransactions2.ToolStrip1.Enabled = Button10.Enabled
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Opens the find dialog for the current doc_type, reloads the chosen document and, when the
    ''' dialog's Re_Open flag is set, deletes the loaded document through DocumentDeleteRepository
    ''' so it can be edited again.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Using fff As New frm_find_document
                fff.doc_type = doc_type
                If fff.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                If fff.DataGridView1 Is Nothing Then Exit Sub
                If fff.DataGridView1.SelectedRows.Count = 0 Then Exit Sub
                If Not fff.DataGridView1.Columns.Contains("Doc Ref") Then Exit Sub
                ' Only the first selected row is read, and the grid must expose a "Doc Ref"
                ' column, otherwise nothing is loaded.
                Dim doc_ref As String = mycon.IsNull(fff.DataGridView1.SelectedRows(0).Cells.Item("Doc Ref").Value, "").ToString()
                If String.IsNullOrWhiteSpace(doc_ref) Then Exit Sub
                ' The form is cleared before loading so values from the previous document do not
                ' remain.
                ClearForm()
                LoadSalesInvoice(doc_ref)
                If fff.Re_Open Then
                    ' DocumentMaster is expected to be filled by LoadSalesInvoice; without it the
                    ' re-open step is skipped.
                    If Not IsNothing(DocumentMaster) Then
                        Using cn As SqlConnection = GetConnection(60)
                            If cn Is Nothing Then Exit Sub
                            Dim result2 As LanriDex.SaveDocumentResult
                            result2 = DocumentDeleteRepository.Delete(cn, DocumentMaster, usr_id, Business_type, False)
                            If Not result2.Result Then
                                MsgBox(result2.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                            Else
                                ' Button10 is re-enabled only when the delete succeeds.
                                Button10.Enabled = True
                            End If
                            ' Permissions are reapplied whether or not the delete succeeded, so
                            ' button states follow the result.
                            ApplySalesInvoiceActionPermissions()
                        End Using
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox("Button9_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_print_thermall_Click(sender As Object, e As EventArgs) Handles btn_print_thermall.Click
        PrintInvoice(txt_doc_ref.Text)
    End Sub

    Private Sub btn_find_invoice_Click(sender As Object, e As EventArgs) Handles btn_find_invoice.Click
        FindDebitNoteSourceDocument()
    End Sub

    ''' <summary>
    ''' After lines are copied from another document, records that document's doc_ref as the other
    ''' reference and, if no customer is chosen yet, takes the customer from the source.
    ''' </summary>
    Private Sub UsrDocumentTransactions2_Copy_Finished(ByVal From_Doc As DataTable, ByVal Copied_Rows As System.Collections.Generic.List(Of DataRow)) Handles UsrDocumentTransactions2.Copy_Finished
        Try
            If From_Doc IsNot Nothing AndAlso From_Doc.Rows.Count > 0 AndAlso From_Doc.Columns.Contains("doc_ref") Then
                Dim source_doc_ref As String = Convert.ToString(From_Doc.Rows(0)("doc_ref")).Trim()
                If Not String.IsNullOrWhiteSpace(source_doc_ref) Then txt_other_ref.Text = source_doc_ref
            End If

            ' An already entered customer is never overwritten by the source document's customer.
            If String.IsNullOrWhiteSpace(txt_cust_code.Text) Then
                If From_Doc Is Nothing OrElse From_Doc.Rows.Count = 0 OrElse Not From_Doc.Columns.Contains("cust_code") Then Return
                Dim cust_code As String = Convert.ToString(From_Doc.Rows(0)("cust_code")).Trim()
                If String.IsNullOrWhiteSpace(cust_code) Then Return
                txt_cust_code.Text = cust_code
                Get_Customer_Info(cust_code, True)
            End If
        Catch ex As Exception
            ' Failures are written to the event log rather than shown to the user.
            GreenTechEventViewer.GreenTechEvent.Message("UsrDocumentTransactions2_Copy_Finished failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    Private Sub UsrDocumentTransactions2_Load(sender As Object, e As EventArgs) Handles UsrDocumentTransactions2.Load
    End Sub

End Class
