' Replaces the recorded payment of a POS bill with one payment method the user picks. Resettle
' reads the bill's amount, sales date, shift and cancel flag, and stops on canceled or
' non-positive bills. It then shows a selection dialog and asks for confirmation. In one
' transaction it runs the reversal procedure, deletes the bill's payment rows and inserts a single
' row for the full amount. Any failure after the transaction starts rolls it back and falls
' through to the outer handler, so the method returns True only after a commit.
Imports System.Data.SqlClient
Imports LanriDex
Imports GreenTechDatabaseManager

Public NotInheritable Class BillPaymentResettlementService
    Private Sub New()
    End Sub

    ''' <summary>
    ''' A shiftId of 0 or less means the bill's own shift is used. Every rejection, cancel or error
    ''' returns False, and most paths show a message first.
    ''' </summary>
    Public Shared Function Resettle(owner As IWin32Window, billNo As Integer, branchCode As String, Optional shiftId As Integer = 0) As Boolean
        Try
            If billNo <= 0 Then Return False
            If String.IsNullOrWhiteSpace(branchCode) Then Return False

            ' These defaults stay when a column is NULL: a missing amount keeps 0 and is rejected
            ' below, and a missing sales date falls back to the current time.
            Dim billTotal As Decimal = 0D
            Dim salesDate As DateTime = DateTime.Now
            Dim isCanceled As Boolean = False

            Using cn = getconnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Code.MsgBox("Database connection is not available.", MsgBoxStyle.Critical, "Re-Settle Payment")
                    Return False
                End If

                ' ISNULL(net_amt, amt) prefers the net amount and uses amt only when net_amt is
                ' NULL; ISNULL on Cancled treats NULL as 'N'.
                Using cmd As New SqlCommand("
SELECT TOP 1
    ISNULL(net_amt, amt) AS bill_amt,
    sales_date,
    shift_id,
    ISNULL(Cancled, 'N') AS Cancled
FROM bill_mast
WHERE bill_no=@bill_no
  AND branch_code=@branch_code;", cn)
                    cmd.Parameters.AddWithValue("@bill_no", billNo)
                    cmd.Parameters.AddWithValue("@branch_code", branchCode)

                    ' Only the first row is read, and TOP 1 already limits the result to one bill
                    ' for this number and branch.
                    Using rdr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If Not rdr.Read() Then
                            Code.MsgBox("Bill data was not found.", MsgBoxStyle.Exclamation, "Re-Settle Payment")
                            Return False
                        End If

                        If Not rdr.IsDBNull(rdr.GetOrdinal("bill_amt")) Then billTotal = Convert.ToDecimal(rdr("bill_amt"))
                        If Not rdr.IsDBNull(rdr.GetOrdinal("sales_date")) Then salesDate = Convert.ToDateTime(rdr("sales_date"))
                        ' A positive shiftId from the caller wins over the bill's shift. If the
                        ' stored value does not parse, TryParse leaves shiftId at 0.
                        If Not rdr.IsDBNull(rdr.GetOrdinal("shift_id")) AndAlso shiftId <= 0 Then
                            Integer.TryParse(Convert.ToString(rdr("shift_id")), shiftId)
                        End If
                        ' Only 'Y', in either case, counts as canceled.
                        isCanceled = String.Equals(Convert.ToString(rdr("Cancled")), "Y", StringComparison.OrdinalIgnoreCase)
                    End Using
                End Using

                ' These checks run after the reader is closed, so the connection is free for the
                ' transaction below.
                If isCanceled Then
                    Code.MsgBox("Canceled bills cannot be re-settled.", MsgBoxStyle.Exclamation, "Re-Settle Payment")
                    Return False
                End If

                If billTotal <= 0D Then
                    Code.MsgBox("Bill amount is invalid.", MsgBoxStyle.Exclamation, "Re-Settle Payment")
                    Return False
                End If

                Using frm As New frmSelectPaymentMethod()
                    If frm.ShowDialog(owner) <> DialogResult.OK Then Return False
                    If frm.SelectedPaymentMethod Is Nothing Then Return False
                    Dim payment As PaymentMethodInfo = frm.SelectedPaymentMethod
                    ' The insert always writes an empty card_no and has no way to capture customer
                    ' details, so card-reference, "Customer" and "CN" methods are refused here.
                    If payment.RequireCardRef OrElse String.Equals(payment.PayType, "Customer", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(payment.Code, "CN", StringComparison.OrdinalIgnoreCase) Then
                        Code.MsgBox("The selected payment method requires extra payment details and cannot be re-settled from this screen.", MsgBoxStyle.Exclamation, "Re-Settle Payment")
                        Return False
                    End If
                    ' This is the last point where the user can back out; nothing has been written
                    ' yet.
                    If Code.MsgBox("Replace the current bill payment with the selected payment method?", MsgBoxStyle.YesNo, "Re-Settle Payment") <> MsgBoxResult.Yes Then Return False

                    ' Reversal, delete and insert share this transaction on the same connection,
                    ' so they commit or roll back together.
                    Using tx = cn.BeginTransaction()
                        Try
                            ' The three statements run in order as one batch. Because the delete
                            ' removes every payment row for this bill and branch, the bill ends
                            ' with only the row inserted here.
                            Using reverseCmd As New SqlCommand("
EXEC dbo.POS_CN_ReverseDocument
    @source_type='POS_BILL',
    @document_no=@bill_no,
    @branch_code=@branch_code,
    @user_id=@user_id,
    @pos_id=@pos_id,
    @shift_id=@shift_id,
    @reason=@reason;

DELETE FROM pos_bill_payment
WHERE bill_no=@bill_no
  AND branch_code=@branch_code;

INSERT INTO pos_bill_payment
(
    BILL_NO,
    PAYFCAMT,
    PAYamt,
    PAYMENTGIVEN,
    PAYMODETYPE,
    PAYMODE,
    card_no,
    BALANCE,
    RATE,
    paytype,
    sales_date,
    acc_ref,
    branch_code,
    shift_id,
    charge_perc
)
VALUES
(
    @bill_no,
    @amount,
    @amount,
    @amount,
    @tran_type,
    @pay_mode,
    @card_no,
    0,
    @rate,
    @pay_type,
    @sales_date,
    @acc_ref,
    @branch_code,
    @shift_id,
    @charge_perc
);", cn, tx)
                                reverseCmd.CommandType = CommandType.Text
                                ' A timeout of 0 lets the batch run without a time limit.
                                reverseCmd.CommandTimeout = 0
                                reverseCmd.Parameters.AddWithValue("@bill_no", billNo)
                                reverseCmd.Parameters.AddWithValue("@branch_code", branchCode)
                                ' The same amount fills PAYFCAMT, PAYamt and PAYMENTGIVEN, with
                                ' BALANCE fixed at 0, so one payment covers the whole bill with
                                ' nothing left over.
                                reverseCmd.Parameters.AddWithValue("@amount", billTotal)
                                reverseCmd.Parameters.AddWithValue("@tran_type", If(payment.TranType, String.Empty))
                                reverseCmd.Parameters.AddWithValue("@pay_mode", If(payment.Code, String.Empty))
                                reverseCmd.Parameters.AddWithValue("@card_no", String.Empty)
                                ' A rate of 0 or less is replaced by 1; for example, 0 becomes 1
                                ' and 3.5 stays 3.5.
                                reverseCmd.Parameters.AddWithValue("@rate", If(payment.Rate > 0D, payment.Rate, 1D))
                                reverseCmd.Parameters.AddWithValue("@pay_type", If(payment.PayType, String.Empty))
                                reverseCmd.Parameters.AddWithValue("@sales_date", salesDate)
                                reverseCmd.Parameters.AddWithValue("@acc_ref", If(payment.AccRef, String.Empty))
                                reverseCmd.Parameters.AddWithValue("@shift_id", shiftId)
                                reverseCmd.Parameters.AddWithValue("@charge_perc", payment.ChargePerc)
                                reverseCmd.Parameters.AddWithValue("@user_id", usr_id)
                                reverseCmd.Parameters.AddWithValue("@pos_id", pos_id)
                                reverseCmd.Parameters.AddWithValue("@reason", "Payment re-settlement")
                                reverseCmd.ExecuteNonQuery()
                            End Using

                            tx.Commit()
                            Code.MsgBox("Bill payment was re-settled successfully.", MsgBoxStyle.Information, "Re-Settle Payment")
                            Return True
                        Catch
                            Try
                                tx.Rollback()
                            Catch
                            End Try
                            Throw
                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' This also catches connection and query errors raised before the transaction starts,
            ' and shows them with the method name as a prefix.
            Code.MsgBox("BillPaymentResettlementService.Resettle: " & ex.Message, MsgBoxStyle.Critical, "Re-Settle Payment")
            Return False
        End Try
    End Function
End Class
