' Saves one customer receipt against one invoice, using a SqlCommand and whatever transaction it
' carries. It upserts the voucher header and replaces the voucher's detail rows with a single row.
' For BILL invoices it also writes customer transaction rows and lowers the customer's credit. It
' then posts a two-line double entry to the general ledger and recomputes the ledger header total.
' For non-cash modes it records a post-dated instrument row. Every step reuses the one cmd, so
' parameters are cleared and the text is reset before each statement.
Imports System.Data
Imports System.Data.SqlClient
Imports LanriDex.Accounts
Module mdl_receipt_voucher

    Public Function SLQ_Update_acc_receipt_voucher_header() As String
        ' sql starts as Nothing, and VB string concatenation treats that as an empty string, so
        ' the first += works.
        Dim sql As String
        sql += "declare @counter int;declare @currentdate  datetime;"
        sql += "set @currentdate = (select getdate());"
        sql += "set @counter  = (select count(doc_ref) from acc_receipt_voucher_header where doc_ref=@doc_ref); "
        sql += "if @counter > 0 begin    update  acc_receipt_voucher_header set method_name=@method_name,pay_mode=@pay_mode,doc_date=@doc_date, cust_code=@cust_code, cust_name=@cust_name, collect_method=@collect_method, rate=@rate, amount=@amount, ref_no=@ref_no, ref_date=@ref_date, bank_name=@bank_name, note=@note,foriegn_tran_amt=@foriegn_tran_amt,branch_code=@branch_code,user_id=@user_id where doc_ref=@doc_ref     end;"
        sql += "if @counter = 0 begin  insert into acc_receipt_voucher_header (pay_mode,doc_ref, doc_date, cust_code, cust_name, collect_method, rate, amount, ref_no, ref_date, bank_name, note,modify_date,foriegn_tran_amt,method_name,branch_code,status,user_id) values (@pay_mode,@doc_ref, @doc_date, @cust_code, @cust_name, @collect_method, @rate, @amount, @ref_no, @ref_date, @bank_name, @note,@currentdate,@foriegn_tran_amt,@method_name,@branch_code,'P',@user_id)   end ;"
        Return sql
    End Function
    ''' <summary>
    ''' Holds the doc_ref of the last successful Generate_Receipt_Voucher call. It is module-level,
    ''' so all callers share it.
    ''' </summary>
    Public Property Receipt_Vouchr_Ref() As String
    Public Function Generate_Receipt_Voucher(cmd As SqlCommand, _
                                             ByVal invoice_ref As String, _
                                             ByVal inv_type As String, _
                                             ByVal doc_ref As String, _
                                             ByVal doc_date As String, _
                                             ByVal cust_code As String, _
                                             ByVal collect_method As String, _
                                             ByVal curr_rate As Double, _
                                             ByVal amount As Double, _
                                             ByVal cheque_ref_no As String, _
                                             ByVal cheque_date As String, _
                                             ByVal bank_name As String, _
                                             ByVal note As String, _
                                             ByVal cust_name As String, _
                                             ByVal foriegn_tran_amt As Double, _
                                             ByVal pay_mode As String, _
                                             ByVal method_name As String, _
                                             ByVal paid_amt As Double, _
                                             ByVal due_amt As Double, _
                                             ByVal inv_branch_code As String, _
                                             ByVal curr_code As String, _
                                             ByVal bank_ref As String) As Boolean

        Try
            ' An empty doc_ref means a new voucher. A number from the "RV" series is generated
            ' with the same cmd, which is why parameters are cleared right after.
            If doc_ref = "" Then
                doc_ref = Auto_Generate(cmd, "RV")
            End If
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = SLQ_Update_acc_receipt_voucher_header()
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            ' doc_date is parsed with CDate. An unparsable date throws before any write, and the
            ' method returns False.
            cmd.Parameters.AddWithValue("@doc_date", Format(CDate(doc_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@cust_code", cust_code)
            cmd.Parameters.AddWithValue("@collect_method", collect_method)
            cmd.Parameters.AddWithValue("@rate", curr_rate)
            ' The header amount is converted by the rate: paid_amt 500 at rate 4 stores 125. A
            ' rate of 0 gives a non-finite Double here.
            cmd.Parameters.AddWithValue("@amount", paid_amt / curr_rate)
            cmd.Parameters.AddWithValue("@ref_no", cheque_ref_no)
       
            ' The cheque date is optional. Anything IsDate rejects, including an empty string, is
            ' stored as NULL.
            If IsDate(cheque_date) Then
                cmd.Parameters.AddWithValue("@ref_date", Format(CDate(cheque_date), GlobalDatedFromat))
            Else
                cmd.Parameters.AddWithValue("@ref_date", DBNull.Value)
            End If
          
            cmd.Parameters.AddWithValue("@bank_name", bank_name)
            cmd.Parameters.AddWithValue("@note", note)
            cmd.Parameters.AddWithValue("@cust_name", cust_name)
            cmd.Parameters.AddWithValue("@foriegn_tran_amt", foriegn_tran_amt)
            cmd.Parameters.AddWithValue("@pay_mode", pay_mode)
            cmd.Parameters.AddWithValue("@method_name", method_name)
            ' The header branch always comes from the module-level Branch_Code, not from
            ' inv_branch_code.
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.Parameters.AddWithValue("@user_id", usr_id)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' Deleting every detail row first means a re-save of an existing doc_ref ends with
            ' exactly one detail row.
            cmd.CommandText = "delete acc_receipt_voucher_details where doc_ref=@doc_ref;"
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' In the detail row, amount and foriegn_tran_amt both hold the unconverted paid_amt,
            ' doc_tran_amt holds the amount argument and doc_amt_due holds due_amt.
            cmd.CommandText = "insert into acc_receipt_voucher_details (doc_ref, collect_from_doc_ref, amount, collect_from_doc_type,doc_amt_due,rate,doc_tran_amt,foriegn_tran_amt,status,branch_code) values (@doc_ref, @collect_from_doc_ref, @amount, @collect_from_doc_type,@doc_amt_due,@rate,@doc_tran_amt,@foriegn_tran_amt,'P',@branch_code)"
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@collect_from_doc_ref", invoice_ref)
            cmd.Parameters.AddWithValue("@amount", paid_amt)
            cmd.Parameters.AddWithValue("@collect_from_doc_type", inv_type)
            cmd.Parameters.AddWithValue("@doc_amt_due", due_amt)
            cmd.Parameters.AddWithValue("@rate", curr_rate)
            cmd.Parameters.AddWithValue("@doc_tran_amt", amount)
            cmd.Parameters.AddWithValue("@foriegn_tran_amt", paid_amt)
            ' IsNull falls back to Branch_Code when inv_branch_code is Nothing, DBNull, empty or
            ' ".".
            cmd.Parameters.AddWithValue("@branch_code", IsNull(inv_branch_code, Branch_Code))
   
            cmd.ExecuteNonQuery()
            'Update Customer Tarns
            Dim newid As Integer
            ' Only BILL invoices touch the customer ledger tables. The insert and update are
            ' joined into one batch, which T-SQL accepts without a separator.
            If inv_type = "BILL" Then
                Dim Sql As String
                Sql = "insert into CUST_TRAN (shift_id, code, name, amt_to_pay, amt, bal,branch_code) values (@shift_id, @code, @name, @amt_to_pay, @amt, (@amt_to_pay-@amt),@branch_code)"
                Sql += "update CUST_STAT set cridit=(cridit-@amt),modifiy_date=(getdate()) where code=@code"
                cmd.CommandText = Sql
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", cust_code)
                cmd.Parameters.AddWithValue("@name", cust_name)
                ' amt_to_pay and amt get the same converted value, so bal works out to 0. The
                ' customer's credit drops by that amount, e.g. 500 at rate 4 lowers cridit by 125.
                cmd.Parameters.AddWithValue("@amt_to_pay", paid_amt / curr_rate)
                cmd.Parameters.AddWithValue("@amt", paid_amt / curr_rate)
                cmd.Parameters.AddWithValue("@shift_id", 0)
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)

                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Takes the highest recipt_no for this customer as the number of the CUST_TRAN row
                ' just inserted, and uses it to link the detail row.
                cmd.CommandText = "(select max(recipt_no) from CUST_TRAN where code=@code)"
                cmd.Parameters.AddWithValue("@code", cust_code)
                Dim dr As SqlDataReader
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    newid = dr.Item(0)
                End If
                dr.Close()
                dr.Dispose()
                ' Links the receipt to the bill, with both figures converted by the rate: due_amt
                ' 800 at rate 4 stores a balance of 200.
                cmd.CommandText = "insert into CUST_TRAN_DETAILS (recipt_no, cust_code, bill_no, amt, balance,branch_code) values (@recipt_no, @cust_code, @bill_no, @amt, @balance,@branch_code)"
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@recipt_no", newid)
                cmd.Parameters.AddWithValue("@bill_no", invoice_ref)
                cmd.Parameters.AddWithValue("@cust_code", cust_code)
                cmd.Parameters.AddWithValue("@amt", paid_amt / curr_rate)
                cmd.Parameters.AddWithValue("@balance", due_amt / curr_rate)
                cmd.Parameters.AddWithValue("@branch_code", IsNull(inv_branch_code, Branch_Code))
                cmd.ExecuteNonQuery()

            End If

            ' =========================================================
            ' Post Receipt Voucher to Accounting GL (RV)
            ' =========================================================
            ' Dr = payment account (cash/bank/cheques/CC)
            ' Cr = customer receivable
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' Looks up the customer's ledger account. A missing or blank account throws. By then
            ' the voucher and customer rows have already gone through cmd, and no rollback is done
            ' here.
            cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code=@code"
            cmd.Parameters.AddWithValue("@code", cust_code)
            Dim cust_acc_ref As String = ""
            Dim cust_acc_obj As Object = cmd.ExecuteScalar()
            If cust_acc_obj IsNot Nothing AndAlso Not IsDBNull(cust_acc_obj) Then
                cust_acc_ref = cust_acc_obj.ToString()
            End If
            If String.IsNullOrWhiteSpace(cust_acc_ref) Then Throw New ApplicationException("Customer account not defined for: " & cust_code)

            ' Worked numbers: paid 500 at rate 4 gives 125. The customer line is -125 and the
            ' payment line is +125: the customer line always takes the opposite sign of the payment
            ' line.
            Dim rv_amt_sys As Decimal = CDec(paid_amt / curr_rate)
            Dim dr_amt_sys As Decimal = rv_amt_sys * -1D
            Dim cash_amt_sys As Decimal = rv_amt_sys

            ' IsNull turns a missing system parameter into "". The empty result is then caught by
            ' the payment-account check below.
            Dim pdc_acc_ref As String = IsNull(get_system_parameter_value("pdc_Acc_ref"), "")
            Dim pos_cc_acc_ref As String = IsNull(get_system_parameter_value("pos_credit_card_Acc_ref"), "")

            Dim paymentAcc_ref As String = String.Empty
            ' Picks the debit account. Cash uses collect_method directly as the account ref.
            ' Cheques and Transfer share the PDC account, and Credit Card uses the POS card
            ' account. Any other pay_mode throws.
            Select Case pay_mode
                Case "Cash"
                    paymentAcc_ref = collect_method
                Case "Cheques", "Transfer"
                    paymentAcc_ref = pdc_acc_ref
                Case "Credit Card"
                    paymentAcc_ref = pos_cc_acc_ref
                Case Else
                    Throw New ApplicationException("Unsupported pay_mode: " & pay_mode)
            End Select
            If String.IsNullOrWhiteSpace(paymentAcc_ref) Then Throw New ApplicationException("Payment account not configured for mode: " & pay_mode)

            ' tran_ref starts at 0. The statements after Update_Tran read rvAcc.tran_ref to find
            ' the rows that were posted.
            Dim rvAcc As New DoubleEntery()
            rvAcc.tran_ref = 0
            rvAcc.tran_date = CDate(doc_date)
            rvAcc.from_doc_ref = doc_ref
            rvAcc.from_doc_type = "RV"
            rvAcc.sub_code = cust_code
            rvAcc.sub_name = cust_name
            rvAcc.Description = "Receipt Voucher"
            rvAcc.Enteries = New List(Of AccountEntery)
            rvAcc.Enteries.Add(New AccountEntery() With {
                .tran_ref = 0,
                .tran_id = 0,
                .user_id = usr_id,
                .curr_code = curr_code,
                .rate = curr_rate,
                .amt = dr_amt_sys,
                .acc_ref = cust_acc_ref,
                .descr = "Receipt Voucher"
            })
            rvAcc.Enteries.Add(New AccountEntery() With {
                .tran_ref = 0,
                .tran_id = 0,
                .user_id = usr_id,
                .curr_code = curr_code,
                .rate = curr_rate,
                .amt = cash_amt_sys,
                .acc_ref = paymentAcc_ref,
                .descr = "Receipt Voucher"
            })

            ' Posts on cmd's own connection and transaction. A False result is turned into an
            ' exception, so the catch returns False.
            If Not Transactions.Update_Tran(rvAcc, cmd.Connection, cmd.Transaction, usr_id, Default_Currency_Code, Transactions.EnteryMode.NormalEntery) Then
                Throw New ApplicationException("Failed to post Receipt Voucher accounting (RV).")
            End If

            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' Sets the ledger header amt to the sum of the positive drAmt rows for this tran_ref.
            ' NULL and negative rows are left out, and 0 is stored when none match.
            cmd.CommandText = "UPDATE acc_tran_header SET amt = (SELECT ISNULL(SUM(ISNULL(drAmt,0)),0) FROM acc_trans_master WHERE tran_ref=@tran_ref AND ISNULL(drAmt,0)>0) WHERE tran_ref=@tran_ref;"
            cmd.Parameters.AddWithValue("@tran_ref", rvAcc.tran_ref)
            cmd.ExecuteNonQuery()

            ' =========================================================
            ' PDC RECORD for payment mode (Cheques/Transfer/Credit Card)
            ' Non-cash receipt vouchers
            ' =========================================================
            If pay_mode <> "Cash" Then
                ' For the modes that reach this point, this gives the same account as
                ' paymentAcc_ref: POS card for Credit Card, PDC for Cheques and Transfer.
                Dim pdc_mode_acc_ref As String = If(pay_mode = "Credit Card", pos_cc_acc_ref, pdc_acc_ref)
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' Finds the ledger row id of the payment line. ISNULL gives 0 when there is no
                ' match, and then no PDC row is written.
                cmd.CommandText = "SELECT ISNULL(MAX(tran_id),0) FROM acc_trans_master WHERE tran_ref=@tran_ref AND acc_ref=@acc_ref;"
                cmd.Parameters.AddWithValue("@tran_ref", rvAcc.tran_ref)
                cmd.Parameters.AddWithValue("@acc_ref", paymentAcc_ref)
                Dim acc_tran_id As Integer = CInt(cmd.ExecuteScalar())
                If acc_tran_id > 0 Then
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "INSERT INTO acc_pdc_master (pdc_tran_type,pdc_tran_ref,pdc_mode,pdc_acc_ref,acc_tran_id,acc_tran_ref, tran_date,bank_ref,bank_acc_ref,cheque_date,from_doc_ref,from_doc_type,cheque_ref) VALUES ('CUST',@cust_code,@pdc_mode,@pdc_acc_ref,@acc_tran_id,@tran_ref, @tran_date,@bank_ref,@bank_acc_ref,@cheque_date,@doc_ref,'RV',@cheque_ref);"
                    cmd.Parameters.AddWithValue("@cust_code", cust_code)
                    cmd.Parameters.AddWithValue("@pdc_mode", If(pay_mode = "Credit Card", "Credit Card", pay_mode))
                    cmd.Parameters.AddWithValue("@pdc_acc_ref", pdc_mode_acc_ref)
                    cmd.Parameters.AddWithValue("@acc_tran_id", acc_tran_id)
                    cmd.Parameters.AddWithValue("@tran_ref", rvAcc.tran_ref)
                    cmd.Parameters.AddWithValue("@tran_date", CDate(doc_date))
                    cmd.Parameters.AddWithValue("@bank_ref", bank_ref)
                    ' bank_acc_ref stores collect_method, the same value Cash mode uses as its
                    ' account.
                    cmd.Parameters.AddWithValue("@bank_acc_ref", collect_method)
                    ' Credit cards never carry a cheque date. An invalid date is stored as NULL,
                    ' as in the header.
                    If pay_mode = "Credit Card" OrElse Not IsDate(cheque_date) Then
                        cmd.Parameters.AddWithValue("@cheque_date", DBNull.Value)
                    Else
                        cmd.Parameters.AddWithValue("@cheque_date", CDate(cheque_date))
                    End If
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@cheque_ref", cheque_ref_no)
                    cmd.ExecuteNonQuery()
                End If
            End If
            Receipt_Vouchr_Ref = doc_ref
            Return True

        Catch ex As Exception
            ' Shows only the stack trace and reports failure. Whatever cmd already executed is
            ' left for the caller's transaction to commit or roll back.
            Code.MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function
End Module
