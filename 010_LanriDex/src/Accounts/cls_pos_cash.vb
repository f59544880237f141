' Records cash box transactions and prints their receipts. The connection overload of
' Add_Cash_Tran makes or borrows a transaction and hands a bound command to the command overload.
' That overload inserts a pos_pay_trans row under a newly numbered doc_id, then a matching
' pos_bill_payment row, and returns the doc_id. Print_Report follows the same pattern: the
' connection overload builds a command on the optional transaction and delegates to the command
' overload. That overload fills the report from a stored procedure, prints it, and always closes
' and disposes the report afterwards. Failures are logged through LogErr and become a 0 result or
' a silent return, never a thrown exception.
Imports GreenTechEventViewer
Imports System.Data.SqlClient
Imports GreenTechConnections
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing

Namespace Accounts
Public NotInheritable Class cls_pos_cash

    ''' <summary>
    ''' Logs to the event viewer under this class's full name. Any exception from the logging itself
    ''' is swallowed, so it cannot escape the catch blocks that call LogErr.
    ''' </summary>
    Private Shared Sub LogErr(fn As String, ex As Exception)
        Try
            GreenTechEventViewer.GreenTechEvent.Message(fn & " failed: " & ex.Message,
                EventLogEntryType.Error,
                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        Catch
        End Try
    End Sub

    ' ══════════════════════════════════════════════════════════════════════════
    '  CASH TRANSACTION + PAYMENT – wraps everything in one transaction
    ' ══════════════════════════════════════════════════════════════════════════
    Public Shared Function Add_Cash_Tran(con As SqlConnection,
                                          amount As Double,
                                          selected_acc_ref As String,
                                          shift_id As Integer,
                                          descr As String,
                                          pay_id As Integer,
                                          pay_type As String,
                                          shift_date As DateTime,
                                          payModeType As String,
                                          payMode As String,
                                          Branch_Code As String,
                                          usr_id As String,
                                          Optional externalTran As SqlTransaction = Nothing) As Integer
        Dim fn As String = "cls_pos_cash.Add_Cash_Tran(con)"
        ' A missing connection or an amount of 0 or less (for example -5) returns 0 without
        ' touching the database. Real doc ids start at 1, so callers can treat 0 as failure.
        If con Is Nothing OrElse amount <= 0 Then Return 0
        Dim ownTran As SqlTransaction = Nothing
        Try
            ' A transaction is started only when the caller supplied none; otherwise the caller
            ' owns commit and rollback. On a connection that is not open, BeginTransaction throws,
            ' and the catch returns 0.
            If externalTran Is Nothing Then ownTran = con.BeginTransaction()
            Using cmd As SqlCommand = con.CreateCommand()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                ' The command must be enlisted in whichever transaction is pending on the
                ' connection, or SqlClient refuses to execute it.
                cmd.Transaction = If(externalTran, ownTran)
                ' The command overload catches its own errors and returns 0. Failures inside it
                ' therefore arrive here as docId 0, not as exceptions.
                Dim docId As Integer = Add_Cash_Tran(cmd, amount, selected_acc_ref, shift_id, descr, pay_id, pay_type, shift_date, payModeType, payMode, Branch_Code, usr_id)
                ' Commits only a positive doc id. On 0, the own transaction is left uncommitted
                ' and disposed in Finally, which rolls back any row already inserted by step 1. An
                ' external transaction is never committed here.
                If docId > 0 AndAlso ownTran IsNot Nothing Then ownTran.Commit()
                Return docId
            End Using
        Catch ex As Exception
            Try
                ' Rollback is wrapped in its own Try because the transaction may already be
                ' unusable after the failure.
                If ownTran IsNot Nothing Then ownTran.Rollback()
            Catch
            End Try
            LogErr(fn, ex) : Return 0
        Finally
            ' Only the transaction created here is disposed; an external one stays open for the
            ' caller.
            If ownTran IsNot Nothing Then
                Try : ownTran.Dispose() : Catch : End Try
            End If
        End Try
    End Function

    ' ══════════════════════════════════════════════════════════════════════════
    '  ADD CASH TRAN + PAYMENT – raw SqlCommand (core logic)
    '
    '  Inserts into:
    '    1. pos_pay_trans   – the cash tran with auto-generated doc_id
    '    2. pos_bill_payment – the payment/checkout record
    ' ══════════════════════════════════════════════════════════════════════════
    Public Shared Function Add_Cash_Tran(cmd As SqlCommand,
                                          amount As Double,
                                          selected_acc_ref As String,
                                          shift_id As Integer,
                                          descr As String,
                                          pay_id As Integer,
                                          pay_type As String,
                                          shift_date As DateTime,
                                          payModeType As String,
                                          payMode As String,
                                          Branch_Code As String,
                                          usr_id As String) As Integer
        Dim fn As String = "cls_pos_cash.Add_Cash_Tran(cmd)"
        ' Same guard as the connection overload: a missing command, a command with no connection,
        ' or a non-positive amount returns 0.
        If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse amount <= 0 Then Return 0
        Try
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            Dim bill_no As String = "0" ' default for cash tran

            ' ───────────────────────────────────────────────────────────
            '  STEP 1 : INSERT into pos_pay_trans
            '  ─────────────────────────────────────────────────────────
            '  Self-generating doc_id (MAX+1) inside the same batch
            '  as the INSERT.
            ' ───────────────────────────────────────────────────────────
            cmd.Parameters.Clear()

            ' The UPDLOCK, HOLDLOCK locks last until the enclosing transaction ends. A second
            ' caller in its own transaction therefore waits instead of reading the same MAX. On an
            ' empty table the first doc_id is 0 + 1 = 1.
            cmd.CommandText = "DECLARE @new_doc_id INT;
 SELECT @new_doc_id = ISNULL(MAX(doc_id),0) + 1
 FROM pos_pay_trans WITH (UPDLOCK, HOLDLOCK);

 INSERT INTO pos_pay_trans
 (doc_id, bill_no, shift_id, amt, descr, pay_id, pay_type, shift_date, pay_mode, pay_code, acc_ref, sales_date, branch_code, user_id)
 VALUES
 (@new_doc_id, @bill_no, @shift_id, @amt, @descr, @pay_id, @pay_type, @shift_date, @pay_mode, @pay_code, @acc_ref, @sales_date, @branch_code, @user_id);

 SELECT @new_doc_id;"

            cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = bill_no
            cmd.Parameters.Add("@shift_id", SqlDbType.Int).Value = shift_id
            ' The amount is sent as Decimal(18,3), so it is stored with three decimal places.
            cmd.Parameters.Add("@amt", SqlDbType.Decimal).Precision = 18 : cmd.Parameters("@amt").Scale = 3 : cmd.Parameters("@amt").Value = CDec(amount)
            cmd.Parameters.Add("@descr", SqlDbType.NVarChar, 200).Value = If(descr, String.Empty)
            cmd.Parameters.Add("@pay_id", SqlDbType.Int).Value = pay_id
            cmd.Parameters.Add("@pay_type", SqlDbType.VarChar, 20).Value = If(pay_type, String.Empty)
            cmd.Parameters.Add("@shift_date", SqlDbType.DateTime).Value = shift_date
            ' "C" in any case gives "Cash". Any other value, including Nothing, gives "Other".
            Dim pay_mode As String = If(String.Equals(payModeType, "C", StringComparison.OrdinalIgnoreCase), "Cash", "Other")
            cmd.Parameters.Add("@pay_mode", SqlDbType.VarChar, 20).Value = pay_mode
            cmd.Parameters.Add("@pay_code", SqlDbType.VarChar, 50).Value = If(payMode, String.Empty)
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = If(selected_acc_ref, String.Empty)
            cmd.Parameters.Add("@sales_date", SqlDbType.DateTime).Value = shift_date
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 20).Value = If(Branch_Code, String.Empty)
            cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = usr_id

            ' ExecuteScalar returns the batch's final SELECT, which is the doc_id just inserted.
            ' That value is reused below as card_no.
            Dim new_doc_id As Integer = CInt(cmd.ExecuteScalar())

            ' ───────────────────────────────────────────────────────────
            '  STEP 2 : INSERT into pos_bill_payment
            ' ───────────────────────────────────────────────────────────
            cmd.Parameters.Clear()
            cmd.CommandText = "INSERT INTO pos_bill_payment
 (BILL_NO, PAYFCAMT, PAYamt, PAYMENTGIVEN, PAYMODETYPE, PAYMODE, card_no, BALANCE, RATE, paytype, sales_date, acc_ref, branch_code, shift_id)
 VALUES
 (@BILL_NO, @PAYFCAMT, @PAYamt, @PAYMENTGIVEN, @PAYMODETYPE, @PAYMODE, @card_no, @BALANCE, @RATE, @paytype, @sales_date, @acc_ref, @branch_code, @shift_id);"

            ' Cash Out = negative amount; everything else = positive
            Dim multiplier As Decimal = If(String.Equals(pay_type, "Cash Out", StringComparison.OrdinalIgnoreCase), -1D _
                                        , 1D)
            ' Only the payment row is signed. For amount 50 with pay_type "cash out",
            ' pos_pay_trans.amt holds 50, while PAYFCAMT, PAYamt and PAYMENTGIVEN hold -50.
            Dim signedAmount As Decimal = CDec(amount) * multiplier

            cmd.Parameters.Add("@BILL_NO", SqlDbType.VarChar, 50).Value = bill_no
            cmd.Parameters.Add("@PAYFCAMT", SqlDbType.Decimal).Precision = 18 : cmd.Parameters("@PAYFCAMT").Scale = 3 : cmd.Parameters("@PAYFCAMT").Value = signedAmount
            cmd.Parameters.Add("@PAYamt", SqlDbType.Decimal).Precision = 18 : cmd.Parameters("@PAYamt").Scale = 3 : cmd.Parameters("@PAYamt").Value = signedAmount
            cmd.Parameters.Add("@PAYMENTGIVEN", SqlDbType.Decimal).Precision = 18 : cmd.Parameters("@PAYMENTGIVEN").Scale = 3 : cmd.Parameters("@PAYMENTGIVEN").Value = signedAmount
            cmd.Parameters.Add("@PAYMODETYPE", SqlDbType.VarChar, 5).Value = If(payModeType, String.Empty)
            cmd.Parameters.Add("@PAYMODE", SqlDbType.VarChar, 50).Value = If(payMode, String.Empty)
            ' card_no carries the new doc_id, which links this payment row back to its
            ' pos_pay_trans row.
            cmd.Parameters.Add("@card_no", SqlDbType.Int).Value = new_doc_id
            ' BALANCE is fixed at 0 and RATE at 1, matching PAYFCAMT equal to PAYamt above.
            cmd.Parameters.Add("@BALANCE", SqlDbType.Decimal).Precision = 18 : cmd.Parameters("@BALANCE").Scale = 3 : cmd.Parameters("@BALANCE").Value = 0D
            cmd.Parameters.Add("@RATE", SqlDbType.Decimal).Precision = 18 : cmd.Parameters("@RATE").Scale = 6 : cmd.Parameters("@RATE").Value = 1D
            cmd.Parameters.Add("@paytype", SqlDbType.VarChar, 20).Value = If(pay_type, String.Empty)
            cmd.Parameters.Add("@sales_date", SqlDbType.DateTime).Value = shift_date
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = If(selected_acc_ref, String.Empty)
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 20).Value = If(Branch_Code, String.Empty)
            cmd.Parameters.Add("@shift_id", SqlDbType.Int).Value = shift_id

            ' If this insert throws, the catch returns 0 even though step 1 already ran. The
            ' connection overload then discards its own transaction; with an external transaction,
            ' the caller must roll back.
            cmd.ExecuteNonQuery()

            Return new_doc_id
        Catch ex As Exception
            LogErr(fn, ex) : Return 0
        End Try
    End Function

    ' ══════════════════════════════════════════════════════════════════════════
    '  PRINT REPORT – uses the caller's connection
    ' ══════════════════════════════════════════════════════════════════════════
    Public Shared Sub Print_Report(con As SqlConnection,
                                    doc_id As Integer,
                                    rpt As ReportClass,
                                    printerName As String,
                                    currencyDecimals As Integer,
                                    currencyCode As String,
                                    Optional externalTran As SqlTransaction = Nothing)
        ' This guard returns without logging and without closing rpt.
        If con Is Nothing OrElse doc_id <= 0 OrElse rpt Is Nothing Then Return
        Try
            Using cmd As SqlCommand = con.CreateCommand()
                ' externalTran may be Nothing. When a transaction is pending on the connection,
                ' binding it here lets the stored procedure run on that connection.
                cmd.Transaction = externalTran
                Print_Report(cmd, doc_id, rpt, printerName, currencyDecimals, currencyCode)
            End Using
        Catch ex As Exception
            LogErr("cls_pos_cash.Print_Report(con)", ex)
            ' Reached only for failures outside the command overload, such as CreateCommand. The
            ' report is closed here too; the nested Try absorbs a second close.
            Try : rpt.Close() : rpt.Dispose() : Catch : End Try
        End Try
    End Sub

    ' ══════════════════════════════════════════════════════════════════════════
    '  PRINT CASH BOX RECEIPT  (uses caller's SqlCommand)
    ' ══════════════════════════════════════════════════════════════════════════
    Public Shared Sub Print_Report(cmd As SqlCommand,
                                    doc_id As Integer,
                                    rpt As ReportClass,
                                    printerName As String,
                                    currencyDecimals As Integer,
                                    currencyCode As String)
        ' Invalid input returns before the Finally block, so in that case neither the parameters
        ' nor rpt are touched.
        If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse doc_id <= 0 OrElse rpt Is Nothing Then Return
        Try
            Try
                cmd.Parameters.Clear()
                cmd.CommandText = "pro_print_pos_receipt_voucher"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_id", SqlDbType.Int).Value = doc_id

                Using da As New SqlClient.SqlDataAdapter(cmd)
                Using ds As New DataSet
                    ' The stored procedure is expected to return the voucher data first and
                    ' company data second.
                    da.Fill(ds)
                    ' Result sets are renamed so the report can bind them by table name. Sets that
                    ' are absent keep no name change.
                    If ds.Tables.Count > 0 Then ds.Tables(0).TableName = "pos_pay_trans"
                    If ds.Tables.Count > 1 Then ds.Tables(1).TableName = "COMPANY_MASTER"
                    rpt.SetDataSource(ds)
                    ' The report must define parameters named curr and curr_name; they receive the
                    ' decimal count and the currency code.
                    rpt.SetParameterValue("curr", currencyDecimals)
                    rpt.SetParameterValue("curr_name", currencyCode)

                    Dim name As String = If(printerName, "").Trim()
                    ' A blank or missing printer name, or a name that PrinterSettings reports as
                    ' invalid, falls back to one copy on the report's default printer.
                    If name <> "" Then
                        Dim ps As New PrinterSettings With {.PrinterName = name}
                        If ps.IsValid Then
                            Dim pg As New PageSettings(ps)
                            ' A valid named printer receives the report using that printer's
                            ' default page settings.
                            rpt.PrintToPrinter(ps, pg, False)
                        Else
                            rpt.PrintToPrinter(1, False, 0, 0)
                        End If
                    Else
                        rpt.PrintToPrinter(1, False, 0, 0)
                    End If
                End Using
                End Using
            Catch ex As Exception
                LogErr("cls_pos_cash.Print_Report(cmd)", ex)
            End Try
        Finally
            ' Runs on every path after the guard. Clearing the parameters leaves the caller's
            ' command reusable. Closing and disposing rpt means the caller cannot print the same
            ' report object again.
            Try : cmd.Parameters.Clear() : Catch : End Try
            Try : rpt.Close() : rpt.Dispose() : Catch : End Try
        End Try
    End Sub

End Class
End Namespace
