' Records a supplier payment: on load the cash and bank accounts fill the payment source list,
' each change to the supplier code reloads that supplier's name and unpaid invoices, and Save
' checks the input and then writes the voucher. The save runs on a single connection and
' transaction: it generates the number, inserts the header, inserts one detail row per paid
' invoice plus an optional credit row, looks up the supplier account, and posts the ledger entry.
' Any failure rolls all of it back, and the voucher number is shown only after the commit.
Imports System.Data.SqlClient

''' <summary>
''' Supplier payment voucher (doc type PV), the payment side of the receipt voucher: the supplier's
''' posted purchase invoices (PINV) still owing are listed, the amount typed in Pay on each is
''' allocated to it and any rest is kept as the supplier's credit. Saving writes
''' acc_payment_voucher_header / _details and the PV ledger entry (supplier account debited, the
''' chosen cash or bank account credited) in one transaction.
''' </summary>
Public Class frm_payment_voucher

    Private Sub frm_payment_voucher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Dim dt As New DataTable
                ' Cash accounts are always tagged Cash, and banks use their own class or Cheques
                ' when it is null. acc_ref is the ledger account credited on save, and acc_class
                ' is written to the header as pay_mode.
                Using da As New SqlDataAdapter("select cash_ref as code, cash_name as name, acc_ref, N'Cash' as acc_class from acc_cash_master union all select bank_ref, bank_name, acc_ref, isnull(acc_class,'Cheques') from acc_bank_master;", con)
                    da.Fill(dt)
                End Using
                cmb_source.DataSource = dt
                cmb_source.DisplayMember = "name"
                cmb_source.ValueMember = "acc_ref"
                ' No source is preselected, so Save refuses to run until the user picks one.
                cmb_source.SelectedIndex = -1
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_supplier_TextChanged(sender As Object, e As EventArgs) Handles txt_supplier.TextChanged
        ' Runs on every keystroke. A partial or unknown code leaves the supplier name empty, which
        ' blocks Save.
        Load_Supplier_Documents(txt_supplier.Text.Trim())
    End Sub

    ''' <summary>The supplier's name and its posted purchase invoices with an amount still due.</summary>
    Public Sub Load_Supplier_Documents(supp_code As String)
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' Returns two result sets: the supplier name in Tables(0) and the invoices in
                ' Tables(1). Local_Amt is BASE_AMT times RATE, with a null rate counted as 1; for
                ' example 100 at 3.75 gives 375.000. Paid sums this supplier's voucher details
                ' that are not status D. Only posted PINV rows with Local_Amt above Paid are
                ' listed, oldest first, and Pay starts at 0 for the user.
                Using cmd As New SqlCommand("select name from dbo.vw_supplier_party where code=@supp_code;" &
                    "select h.doc_type, h.doc_ref, h.doc_date, convert(decimal(18,3), h.BASE_AMT*isnull(h.RATE,1)) as Local_Amt, " &
                    "convert(decimal(18,3), isnull((select sum(d.amount) from acc_payment_voucher_details d where d.pay_for_doc_ref=h.doc_ref and isnull(d.status,'P')<>'D'),0)) as Paid, " &
                    "convert(decimal(18,3), 0) as Pay from PO_PO_HEADER h where h.supp_code=@supp_code and h.doc_type='PINV' and isnull(h.status,'P')='P' " &
                    "and h.BASE_AMT*isnull(h.RATE,1) > isnull((select sum(d.amount) from acc_payment_voucher_details d where d.pay_for_doc_ref=h.doc_ref and isnull(d.status,'P')<>'D'),0) order by h.doc_date;", con)
                    cmd.Parameters.AddWithValue("@supp_code", supp_code)
                    Dim ds As New DataSet
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using
                    txt_supp_name.Text = If(ds.Tables(0).Rows.Count > 0, CStr(mycon.IsNull(ds.Tables(0).Rows(0)("name"), "")), "")
                    DataGridView1.DataSource = ds.Tables(1)
                End Using
            End Using
            ' Only the Pay column stays editable; the amounts from the database are read-only.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.ReadOnly = col.Name <> "Pay"
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' Commits a Pay cell still being edited so the total and the detail rows use the typed
        ' value.
        DataGridView1.EndEdit()
        If txt_supp_name.Text = "" Then
            MsgBox("Please,choose supplier", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If cmb_source.SelectedValue Is Nothing Then
            MsgBox("please,choose payment method!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If Not IsNumeric(txt_amt.Text) OrElse CDec(txt_amt.Text) <= 0 Then
            MsgBox("Please,enter amount", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim amount As Decimal = CDec(txt_amt.Text)
        Dim lines = CType(DataGridView1.DataSource, DataTable)
        ' When the grid was never loaded the allocation is 0, so the whole amount becomes supplier
        ' credit.
        Dim allocated As Decimal = If(lines Is Nothing, 0D, lines.AsEnumerable().Sum(Function(r) CDec(mycon.IsNull(r("Pay"), 0D))))
        If allocated > amount Then
            MsgBox("The amounts paid on the invoices are more than the voucher amount", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using tran = con.BeginTransaction(), cmd = con.CreateCommand()
                    cmd.Transaction = tran
                    Try
                        ' The number is generated through the transaction's command, so it is part
                        ' of the same unit of work. The parameters are cleared afterwards because
                        ' the command is reused for every statement.
                        Dim doc_ref As String = Auto_Generate(cmd, "PV")
                        Dim source As DataRowView = CType(cmb_source.SelectedItem, DataRowView)
                        cmd.Parameters.Clear()
                        ' The rate is fixed at 1, ref_date takes the document date and bank_name
                        ' is empty.
                        cmd.CommandText = "insert into acc_payment_voucher_header (doc_ref, doc_date, supp_code, supp_name, payment_method, method_name, pay_mode, rate, amount, ref_no, ref_date, bank_name, note, modify_date, branch_code, status, user_id) " &
                                          "values (@doc_ref, @doc_date, @supp_code, @supp_name, @payment_method, @method_name, @pay_mode, 1, @amount, @ref_no, @doc_date, '', @note, getdate(), @branch_code, 'P', @user_id);"
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@doc_date", dt_doc.Value.Date)
                        cmd.Parameters.AddWithValue("@supp_code", txt_supplier.Text.Trim())
                        cmd.Parameters.AddWithValue("@supp_name", txt_supp_name.Text)
                        cmd.Parameters.AddWithValue("@payment_method", cmb_source.SelectedValue)
                        cmd.Parameters.AddWithValue("@method_name", source("name"))
                        cmd.Parameters.AddWithValue("@pay_mode", source("acc_class"))
                        cmd.Parameters.AddWithValue("@amount", amount)
                        cmd.Parameters.AddWithValue("@ref_no", txt_ref_no.Text)
                        cmd.Parameters.AddWithValue("@note", txt_note.Text)
                        cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                        cmd.Parameters.AddWithValue("@user_id", usr_id)
                        cmd.ExecuteNonQuery()

                        If lines IsNot Nothing Then
                            For Each r As DataRow In lines.Rows
                                Dim pay As Decimal = CDec(mycon.IsNull(r("Pay"), 0D))
                                ' Invoices with no positive Pay get no detail row.
                                If pay <= 0D Then Continue For
                                ' doc_amt_due is what the invoice still owes after this payment.
                                ' With Local_Amt 375, Paid 100 and Pay 200, it comes to 75.
                                Insert_Detail(cmd, doc_ref, CStr(r("doc_ref")), CStr(r("doc_type")), pay, CDec(r("Local_Amt")) - CDec(r("Paid")) - pay, CDec(r("Local_Amt")))
                            Next
                        End If
                        ' What no invoice takes stays with the supplier as credit, as the receipt voucher keeps a customer's.
                        If amount - allocated > 0D Then Insert_Detail(cmd, doc_ref, "Credit", "Credit", amount - allocated, 0D, amount - allocated)

                        cmd.Parameters.Clear()
                        cmd.CommandText = "select acc_ref from dbo.vw_supplier_party where code=@code"
                        cmd.Parameters.AddWithValue("@code", txt_supplier.Text.Trim())
                        Dim supp_acc As String = CStr(mycon.IsNull(cmd.ExecuteScalar(), ""))
                        ' Throwing here rolls back the header and details already inserted.
                        If supp_acc = "" Then Throw New ApplicationException("Supplier account not configured.")
                        Dim ent As New LanriDex.Accounts.DoubleEntery With {.tran_ref = 0, .tran_date = dt_doc.Value, .from_doc_ref = doc_ref, .from_doc_type = "PV",
                            .sub_code = txt_supplier.Text.Trim(), .sub_name = txt_supp_name.Text, .Description = "Payment Voucher", .Enteries = New List(Of LanriDex.Accounts.AccountEntery)()}
                        ent.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = usr_id, .curr_code = Default_Currency_Code, .rate = 1, .amt = amount, .acc_ref = supp_acc, .descr = ent.Description})
                        ' The two entries carry +amount and -amount and so always net to zero.
                        ent.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = usr_id, .curr_code = Default_Currency_Code, .rate = 1, .amt = -amount, .acc_ref = CStr(cmb_source.SelectedValue), .descr = ent.Description})
                        ' The connection and transaction are passed in, so the posting commits or
                        ' rolls back together with the voucher rows. A False result is turned into
                        ' an exception so it takes the rollback path.
                        If Not LanriDex.Accounts.Transactions.Update_Tran(ent, con, tran, usr_id, Default_Currency_Code, 0) Then
                            Throw New ApplicationException("Failed to post Payment Voucher (PV).")
                        End If
                        tran.Commit()
                        txt_doc_ref.Text = doc_ref
                    Catch
                        ' A failing rollback is swallowed so that the rethrow reports the original
                        ' error to the outer handler.
                        Try : tran.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
            MsgBox("Payment voucher saved: " & txt_doc_ref.Text, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ' Disabled after a successful save so the same input cannot be saved as a second
            ' voucher.
            btn_save.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Shared Sub Insert_Detail(cmd As SqlCommand, doc_ref As String, pay_for_doc_ref As String, pay_for_doc_type As String, amount As Decimal, doc_amt_due As Decimal, doc_tran_amt As Decimal)
        ' Clearing first lets the caller's command be reused without parameters left over from the
        ' previous statement.
        cmd.Parameters.Clear()
        ' Rows are written with status P, so the invoice query counts them in Paid from then on.
        ' The next load then lowers the invoice's due, and drops the invoice once it is fully
        ' paid.
        cmd.CommandText = "insert into acc_payment_voucher_details (doc_ref, pay_for_doc_ref, pay_for_doc_type, amount, doc_amt_due, rate, doc_tran_amt, status) values (@doc_ref, @pay_for_doc_ref, @pay_for_doc_type, @amount, @doc_amt_due, 1, @doc_tran_amt, 'P');"
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@pay_for_doc_ref", pay_for_doc_ref)
        cmd.Parameters.AddWithValue("@pay_for_doc_type", pay_for_doc_type)
        cmd.Parameters.AddWithValue("@amount", amount)
        cmd.Parameters.AddWithValue("@doc_amt_due", doc_amt_due)
        cmd.Parameters.AddWithValue("@doc_tran_amt", doc_tran_amt)
        cmd.ExecuteNonQuery()
    End Sub

End Class
