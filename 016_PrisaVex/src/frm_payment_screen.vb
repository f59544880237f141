' Settles a bill by collecting one or more payments against the amount in txt_have_to_pay. On load
' the form builds the payment method cards from dst_payment_method and deletes staged
' POS_PAYMENT_TEMP rows for this bill and terminal. Picking a card routes the method's row, by
' trantype and then assign_to, to a handler that opens an entry dialog prefilled from txt_balance.
' The handler then calls Add_Payment, which runs the pos_payment stored procedure and may reload
' the staged rows through Load_payments. Calculate_Amt totals CurrentBill.PaymentList into
' txt_total_paid and txt_balance and closes the form with OK once the amount due is covered.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports LanriDex
''' <summary>
''' A modal form: the caller reads DialogResult, which is OK when Calculate_Amt finds the bill
''' settled and Cancel when the cancel button or Escape is used.
''' </summary>
Public Class frm_payment_screen
    ''' <summary>
    ''' Holds the bill header, customer and PaymentList. Load_payments replaces PaymentList on every
    ''' reload, and the Load handler creates an empty model when the caller set none.
    ''' </summary>
    Public Property CurrentBill As BillMasterModel
    ''' <summary>
    ''' Passed to the voucher and gift card dialogs.
    ''' </summary>
    Public shift_date As String
    ''' <summary>
    ''' Once filled by the customer lookup in HandleCustomerAdvance, the code is reused for later
    ''' customer and loyalty payments without asking again. It can also be set by the caller
    ''' beforehand.
    ''' </summary>
    Public advacne_customer_code, advacne_customer_name As String
    ''' <summary>
    ''' When True, load_paymentmethod drops methods assigned to Customer or L_Customer, so those
    ''' cards are never offered.
    ''' </summary>
    Public Credit_Customer_Collection As Boolean = False
    Public selected_voucher_doc_ref As String
    ''' <summary>
    ''' Created just before a cheque is staged so that Add_Payment can record the new payment's trn
    ''' in it. It stays set afterwards, so later payments also overwrite payment_trn.
    ''' </summary>
    Private Cheque As Cheque_Detals
    ''' <summary>
    ''' The filtered method rows behind the cards. The selection handler looks a row up here by code
    ''' to get trantype, assign_to, rate, curr_digit and acc_ref.
    ''' </summary>
    Private paymentMethodRows As DataTable
    ''' <summary>
    ''' Works on a copy of the shared method table, so the row filter and the curr_digit defaults do
    ''' not change dst_payment_method. Any error is shown in a message box and leaves the cards
    ''' unloaded.
    ''' </summary>
    Public Function load_paymentmethod()
        Try
            If dst_payment_method.Tables(0) Is Nothing Then Exit Function

            Dim Tbl As DataTable = dst_payment_method.Tables(0).Copy
            Using Dv1 As New DataView(Tbl)
                If Credit_Customer_Collection = True Then
                    ' DataView filter syntax. A row whose assign_to matches either value is hidden
                    ' from the collection screen.
                    Dv1.RowFilter = "assign_to NOT IN ('Customer', 'L_Customer')"
                End If
                ' ToTable copies only the rows that pass the filter into a new table, which
                ' outlives the view and the disposed copy.
                Dim dt_paymentmethod = Dv1.ToTable
                For Each dr As DataRow In dt_paymentmethod.Rows
                    ' A zero digit count is replaced by the default, so the format masks built
                    ' from curr_digit in the handlers always get a digit count.
                    If Val(dr("curr_digit")) = 0 Then dr("curr_digit") = Default_Currency_Decimal
                Next
                Dim ds As New DataSet
                ds.Tables.Add(dt_paymentmethod)
                ' The cards show these rows; a chosen card is found again here by its code.
                paymentMethodRows = dt_paymentmethod
                ' Each row becomes a PaymentMethodInfo for the card control. Rate falls back to 1
                ' and Img to Nothing when the icon is DBNull. The event handler maps a card back
                ' to its row through Code, so codes are expected to be unique.
                Usr_paymentmethod1.LoadPaymentMethods(dt_paymentmethod.Rows.Cast(Of DataRow)().Select(Function(r) New PaymentMethodInfo With {
                    .Code = IsNull(r("code"), "").ToString(), .Name = IsNull(r("name"), "").ToString(), .Rate = CDec(Val(IsNull(r("rate"), 1))),
                    .TranType = IsNull(r("trantype"), "").ToString(), .AssignTo = IsNull(r("assign_to"), "").ToString(),
                    .CurrDigit = CInt(Val(r("curr_digit"))), .Img = If(IsDBNull(r("icon")), Nothing, r("icon"))}).ToList(), False, Default_Currency_Decimal)
                ' Only the copy and the wrapper DataSet are disposed. dt_paymentmethod stays in
                ' use through paymentMethodRows.
                Tbl.Dispose()
                ds.Dispose()
            End Using
        Catch ex As Exception
            MsgBox("load_paymentmethod: " & ex.Message, "load_paymentmethod", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Sums the local amount of every staged payment and compares it with the amount due, which is
    ''' read back from txt_have_to_pay as text. It is called after every reload and every
    ''' Add_Payment, and it closes the form as soon as the balance reaches zero.
    ''' </summary>
    Public Sub Calculate_Amt()
        Try
            If CurrentBill Is Nothing OrElse CurrentBill.PaymentList Is Nothing Then Exit Sub
            ' LcAmt is the local amount from POS_PAYMENT_TEMP.PAYamt, so payments in other
            ' currencies count at their converted value.
            Dim total_pay As Double = CurrentBill.PaymentList.Sum(Function(p) Val(IsNull(p.LcAmt, 0)))
            txt_total_paid.Text = Currency(total_pay, True)
            Dim to_pay As Double = Val(IsNull(txt_have_to_pay.Text, 0))
            Dim remain As Double
            ' A negative amount due marks a sales return. The refunds are entered as positive
            ' amounts (the dialogs ask for the balance without its sign), and the bill is settled
            ' once they bring the total up to zero. For example, due -50 and paid 50 gives a
            ' balance of 0 and sets DialogResult OK, which closes the modal form.
            If to_pay < 0 Then
                remain = to_pay + total_pay
                If remain >= 0 Then Me.DialogResult = DialogResult.OK
            Else
                ' For a sale, due 100 and paid 60 gives a balance of 40 and the form stays open.
                ' Paid 120 gives -20, which also counts as settled, so the form closes with OK.
                remain = to_pay - total_pay
                If remain <= 0 Then Me.DialogResult = DialogResult.OK
            End If
            ' The handlers read this box as the amount still due, so it must be refreshed before
            ' another dialog opens.
            txt_balance.Text = Currency(remain, True)
        Catch ex As Exception
            MsgBox("Calculate_Amt: " & ex.Message, "Calculate_Amt", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here: the cards must exist before any selection, and the staged rows are
    ''' deleted before Load_payments, so the grid starts empty and the balance starts at the full
    ''' amount due.
    ''' </summary>
    Private Sub frm_payment_screen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form still opens without a caller-supplied bill. bill_no then stays 0, and the
        ' deletes and reload use that value.
        If IsNothing(CurrentBill) Then CurrentBill = New BillMasterModel
        load_paymentmethod()
        clear_payment()
        Dim bill_no As Integer = 0
        If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then bill_no = IsNull(CurrentBill.Bill.BillNo, 0)
        Load_payments(bill_no)
    End Sub
    ''' <summary>
    ''' Deletes every staged payment of this terminal, whatever its bill. It is used when the screen
    ''' is cancelled so that abandoned payments do not linger.
    ''' </summary>
    Public Sub cleartemp()
        Try
            Dim qury As String = "DELETE FROM POS_PAYMENT_TEMP WHERE pos_id = @pos_id"
            Using myconn = GetConnection(60)
                Using mycom As New SqlClient.SqlCommand(qury, myconn)
                    mycom.Parameters.AddWithValue("@pos_id", pos_id)
                    mycom.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("cleartemp: " & ex.Message, "cleartemp", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes staged rows that match either the current bill or this terminal, so leftovers from
    ''' an earlier bill on the same terminal go as well. If the connection is not open it returns
    ''' without deleting anything and without a message.
    ''' </summary>
    Public Sub clear_payment()
        Try
            Dim bill_no As Integer = 0
            If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then bill_no = IsNull(CurrentBill.Bill.BillNo, 0)
            Dim QRY As String = "DELETE FROM POS_PAYMENT_TEMP WHERE bill_no = @bill_no OR pos_id = @pos_id"
            Using myconn = GetConnection(60)
                If myconn Is Nothing OrElse myconn.State <> ConnectionState.Open Then
                    Exit Sub
                End If
                Using myComm As New SqlCommand(QRY, myconn)
                    myComm.Parameters.AddWithValue("@bill_no", bill_no)
                    myComm.Parameters.AddWithValue("@pos_id", pos_id)
                    myComm.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("clear_payment: " & ex.Message, MsgBoxStyle.Critical, "clear_payment", MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Cancel path: staged rows for this terminal are removed first, and then Cancel is set, which
    ''' closes the modal form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        cleartemp()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Stages one payment through the pos_payment stored procedure and then recalculates. FcAmt is
    ''' the amount in the method's currency and rate is its rate. BILL_NO, card_no, acc_ref,
    ''' trantype, the loyalty ids and otherbalance are passed on to the procedure.
    ''' </summary>
    Public Sub Add_Payment(ByVal payment_name As String, ByVal PAYFCAMT As Double, ByVal FcAmt As Double, ByVal PAYMODE As String, ByVal BILL_NO As String, ByVal card_no As String, ByVal pay_type As String, customer_name As String, ByVal rate As Double, ByVal acc_ref As String, ByVal trantype As String,
                      ByVal loyaltycust_id As Object, ByVal loyaltycardid As Object, ByVal otherbalance As Double)
        Try

            Dim lc_amt As Double = FcAmt / rate
            Dim fun_name As String = "pos_payment"
            Using myconn = GetConnection(60)
                Using mycomm As New SqlCommand(fun_name, myconn)
                    mycomm.CommandType = CommandType.StoredProcedure
                    ' Output parameters: @msg decides below whether the grid is reloaded, and
                    ' @paybal is read back but not used further here.
                    mycomm.Parameters.Add("@msg", SqlDbType.VarChar, 50).Direction = ParameterDirection.Output
                    mycomm.Parameters.Add("@paybal", SqlDbType.VarChar, 50).Direction = ParameterDirection.Output
                    mycomm.Parameters.AddWithValue("@mode", PAYMODE)
                    mycomm.Parameters.AddWithValue("@rate", rate)
                    mycomm.Parameters.AddWithValue("@amt", FcAmt)
                    ' The procedure always receives the amount due without its sign, so a sales
                    ' return of -50 is sent as 50.
                    mycomm.Parameters.AddWithValue("@amtp", Math.Abs(Val(IsNull(txt_have_to_pay.Text, 0))))
                    mycomm.Parameters.AddWithValue("@bill_no", BILL_NO)
                    mycomm.Parameters.AddWithValue("@card_no", card_no)
                    mycomm.Parameters.AddWithValue("@selected_voucher_doc_ref", IsNull(selected_voucher_doc_ref, ""))
                    ' The method code is sent both as the pay mode and as the currency code, and
                    ' the rate is sent as both @rate and @curr_rate.
                    mycomm.Parameters.AddWithValue("@curr_code", PAYMODE)
                    mycomm.Parameters.AddWithValue("@curr_rate", rate)
                    mycomm.Parameters.AddWithValue("@acc_ref", acc_ref)
                    mycomm.Parameters.AddWithValue("@pos_id", pos_id)
                    mycomm.Parameters.AddWithValue("@payment_type", trantype)
                    ' The handlers pass the bill's customer code, or an empty string, so this
                    ' branch is taken for them. Only a Nothing argument falls to the Else branch.
                    If loyaltycust_id IsNot Nothing Then
                        mycomm.Parameters.AddWithValue("@cust_id", loyaltycust_id)
                        mycomm.Parameters.AddWithValue("@loyality", loyaltycardid)
                    Else
                        mycomm.Parameters.AddWithValue("@cust_id", "")
                        mycomm.Parameters.AddWithValue("@loyality", "")
                    End If

                    ' Only HandleGiftCardPayment passes a non-zero value here: the card balance
                    ' left after this payment.
                    mycomm.Parameters.AddWithValue("@otherbalance", otherbalance)
                    mycomm.Parameters.AddWithValue("@branch_code", Branch_Code)
                    mycomm.ExecuteNonQuery()
                    Dim valu As String
                    Dim balc As String
                    ' DBNull outputs become empty strings, so a procedure that sets no message
                    ' skips the reload below.
                    valu = If(IsDBNull(mycomm.Parameters("@msg").Value), "", mycomm.Parameters("@msg").Value.ToString)
                    balc = If(IsDBNull(mycomm.Parameters("@paybal").Value), "", mycomm.Parameters("@paybal").Value.ToString)
                    ' Reads MAX(trn) for the bill after the insert, taking the newest staged row
                    ' to be the one just added. HandleChequePayment uses this value to link its
                    ' pos_cheque_payment row.
                    If Cheque IsNot Nothing Then Cheque.payment_trn = Get_Last_Payment_Trn()
                    If valu <> "" Then
                        ' The grid and PaymentList are reloaded only for these two messages. For
                        ' any other message they keep their old contents, and Calculate_Amt below
                        ' works on the old list.
                        If valu = "F" OrElse valu = "NO" Then
                            Load_payments(BILL_NO)
                        End If
                    End If
                    ' It can set DialogResult OK and close the form straight after this payment.
                    Calculate_Amt()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Add_Payment: " & ex.Message, "Add_Payment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Reads every staged payment of the bill into new PaymentDetail objects, binds them to the
    ''' grid and recalculates the totals. An error shows a message box and leaves the previous list
    ''' and grid in place.
    ''' </summary>
    Public Sub Load_payments(ByVal bill_id As String)
        Try
            If CurrentBill Is Nothing Then Exit Sub
            ' payment_name comes from curr_master for type 'C' and from payment_method for type
            ' 'O'; any other type gives NULL, which becomes an empty name. card_no shows the added
            ' points when cust_points is set. customer_name is looked up only for CUSTOMER
            ' methods, and gift card holder details only for the GFT pay mode. The LEFT JOIN keeps
            ' rows whose pay mode has no payment_method row.
            Dim Qry As String =
                "
SELECT PAYMODETYPE,
    CASE 
        WHEN paymodetype = 'C' THEN (SELECT name FROM curr_master WHERE code = PAYMODE) 
        WHEN paymodetype = 'O' THEN (SELECT name FROM payment_method WHERE code = PAYMODE) 
    END AS payment_name,
    POS_PAYMENT_TEMP.PAYFCAMT AS FcAmt,
    POS_PAYMENT_TEMP.PAYamt AS LcAmt,
    POS_PAYMENT_TEMP.PAYMODE,
    POS_PAYMENT_TEMP.BILL_NO,
    POS_PAYMENT_TEMP.PAYamt,
    CASE 
        WHEN cust_points IS NOT NULL THEN 'Added Points: ' + CONVERT(varchar(50), cust_points) 
        ELSE card_no 
    END AS card_no,
    payment_method.pay_type,
    CASE 
        WHEN ISNULL(payment_method.pay_type, '') = 'CUSTOMER' THEN 
            (SELECT name FROM cust_master WHERE code = card_no) 
    END AS customer_name,
    POS_PAYMENT_TEMP.PAYMENTGIVEN,
    POS_PAYMENT_TEMP.otherbalance,
    CASE 
        WHEN POS_PAYMENT_TEMP.PAYMODE = 'GFT' THEN 
            (SELECT name FROM cust_master 
             WHERE code = (SELECT cust_id FROM pos_gift_card_master WHERE card_ref = POS_PAYMENT_TEMP.card_no)) 
    END AS giftcustname,
    CASE 
        WHEN POS_PAYMENT_TEMP.PAYMODE = 'GFT' THEN 
            (SELECT mobile FROM cust_master 
             WHERE code = (SELECT cust_id FROM pos_gift_card_master WHERE card_ref = POS_PAYMENT_TEMP.card_no)) 
    END AS giftmobile,
    POS_PAYMENT_TEMP.rate
FROM 
    POS_PAYMENT_TEMP 
    LEFT JOIN payment_method ON POS_PAYMENT_TEMP.PAYMODE = payment_method.Code
WHERE 
    bill_no = @bill_no"
            Dim paymentList As New List(Of PaymentDetail)
            Using myconn = GetConnection(60)
                Using MyComm As New SqlCommand(Qry, myconn)
                    MyComm.Parameters.AddWithValue("@bill_no", bill_id)
                    Using sdr = MyComm.ExecuteReader
                        While sdr.Read
                            Dim pay As New PaymentDetail
                            ' NULL columns fall back to 0 for amounts, 1 for the rate and an empty
                            ' string for text, so no binding sees DBNull.
                            pay.FcAmt = Val(IsNull(sdr("FcAmt"), 0))
                            pay.LcAmt = Val(IsNull(sdr("LcAmt"), 0))
                            pay.PayMode = IsNull(sdr("PAYMODE"), "")
                            pay.BillNo = IsNull(sdr("BILL_NO"), "")
                            pay.CardNo = IsNull(sdr("card_no"), "")
                            pay.PaymentName = IsNull(sdr("payment_name"), "")
                            pay.PaymentGiven = IsNull(sdr("PAYMENTGIVEN"), "")
                            pay.PayType = IsNull(sdr("pay_type"), "")
                            pay.CustomerName = IsNull(sdr("customer_name"), "")
                            pay.OtherBalance = Val(IsNull(sdr("otherbalance"), 0))
                            pay.GiftCustName = IsNull(sdr("giftcustname"), "")
                            pay.GiftMobile = IsNull(sdr("giftmobile"), "")
                            pay.Rate = Val(IsNull(sdr("rate"), 1))
                            pay.PAYMODETYPE = IsNull(sdr("PAYMODETYPE"), "")
                            paymentList.Add(pay)
                        End While
                    End Using
                End Using
            End Using
            ' The old list is replaced, not merged, so the grid and the totals always match the
            ' database after a reload.
            CurrentBill.PaymentList = paymentList
            ' Fill DataGridView
            Dim bindingList = New BindingList(Of PaymentDetail)(CurrentBill.PaymentList)
            With DataGridView1
                ' Clearing DataSource before binding the new list forces the grid to rebuild from
                ' the fresh rows.
                .DataSource = Nothing
                .AutoGenerateColumns = False
                .DataSource = bindingList
                ' Add columns if needed
                If .Columns.Count = 0 Then
                    ' Add columns only once
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "PaymentName", .HeaderText = "Payment", .Name = "PaymentName"})
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "LcAmt", .HeaderText = "Paid (Local)", .Name = "LcAmt"})
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "FcAmt", .HeaderText = "Paid (Foreign)", .Name = "FcAmt"})
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "CardNo", .HeaderText = "Card / Points", .Name = "CardNo"})
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "CustomerName", .HeaderText = "Customer", .Name = "CustomerName"})
                    .Columns.Add(New DataGridViewTextBoxColumn() With {.DataPropertyName = "Rate", .HeaderText = "Rate", .Name = "Rate"})
                End If
                ' Apply currency formatting
                If .Columns.Contains("LcAmt") Then .Columns("LcAmt").DefaultCellStyle.Format = Currency_Format
                ' The columns are created only on the first load, but the number format is applied
                ' again on every load.
                If .Columns.Contains("FcAmt") Then .Columns("FcAmt").DefaultCellStyle.Format = Currency_Format
            End With

            ' Recalculate totals
            Calculate_Amt()
        Catch ex As Exception
            MsgBox("Load_payments: " & ex.Message, "Load_payments", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Positive means more has been paid than is due (for example, paid 120 on 100 gives 20).
    ''' Negative means money is still owed. Both values are parsed from the text boxes.
    ''' </summary>
    Public Function Get_balance() As Double
        Return Val(txt_total_paid.Text) - Val(txt_have_to_pay.Text)
    End Function
    Private Sub btn_next_group1_Click(sender As Object, e As EventArgs) Handles btn_next_group1.Click
        ' The card control decides what happens past the last or first page.
        Usr_paymentmethod1.PageIndex += 1
    End Sub

    Private Sub btn_prev_group1_Click(sender As Object, e As EventArgs) Handles btn_prev_group1.Click
        Usr_paymentmethod1.PageIndex -= 1
    End Sub
    ''' <summary>
    ''' Returns the highest trn staged for the current bill, or 0 when there is none or the query
    ''' fails. A missing CurrentBill.Bill raises inside the Try, so it also gives 0. A result of 0
    ''' makes HandleChequePayment skip its insert.
    ''' </summary>
    Public Function Get_Last_Payment_Trn() As Integer
        Try
            Dim query As String = "SELECT MAX(trn) AS trn FROM POS_PAYMENT_TEMP WHERE bill_no = @bill_no"

            Using conn = GetConnection(60)
                Using cmd As New SqlClient.SqlCommand(query, conn)
                    cmd.Parameters.AddWithValue("@bill_no", CurrentBill.Bill.BillNo)

                    Using reader As SqlDataReader = cmd.ExecuteReader()
                        If reader.Read() AndAlso Not IsDBNull(reader("trn")) Then
                            Return Convert.ToInt32(reader("trn"))
                        End If
                    End Using
                End Using
            End Using
            Return 0
        Catch ex As Exception
            MsgBox("Get_Last_Payment_Trn: " & ex.Message, "Get_Last_Payment_Trn", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Finds the method's row again by code. trantype "O" goes to the amount dialog and "P" to the
    ''' assign_to dispatch. A card with any other trantype, or with no matching row, does nothing.
    ''' </summary>
    Private Sub Usr_paymentmethod1_Selected_Item(sender As Object, e As usr_paymentmethod.PaymentMethodSelectedEventArgs) Handles Usr_paymentmethod1.SelectedPayment
        Try
            If e Is Nothing OrElse e.PaymentMethod Is Nothing Then Exit Sub
            ' Only the first row with the code is used.
            Dim dr As DataRow = paymentMethodRows.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) IsNull(r("code"), "").ToString() = e.PaymentMethod.Code)
            If dr Is Nothing Then Exit Sub
            Select Case dr("trantype").ToString()
                Case "O"
                    HandleCashPayment(dr)
                Case "P"
                    HandlePaymentMethod(dr)
            End Select
        Catch ex As Exception
            MsgBox("Usr_paymentmethod1_Selected_Item: " & ex.Message, "Usr_paymentmethod1_Selected_Item", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' The required amount is the balance converted into the method's currency. For example, a
    ''' balance of 40 at rate 2 shows 80. A negative balance is shown without its sign.
    ''' </summary>
    Private Sub HandleCashPayment(dr As DataRow)
        ' Logic for cash payment
        Try
            Dim frm As New frm_enter_cashamt
            frm.CurrCode = IsNull(dr("code"), "").ToString
            frm.lbl_curr_name.Text = IsNull(dr("name"), "").ToString
            frm.PictureBox1.Image = If(IsDBNull(dr("icon")), Nothing, dr("icon"))
            Dim rate As Double = Val(IsNull(dr("rate"), 1))
            Dim requir_amt As Double = Math.Abs(Val(IsNull(txt_balance.Text, 0)) * rate)
            ' The format mask takes its decimals from curr_digit, which falls back to 2 when NULL,
            ' and is used for both the rate and the amount.
            Dim rate_dec = "0." & Length_Format(IsNull(dr("curr_digit"), 2))
            frm.lbl_rate.Text = Format(rate, rate_dec)
            frm.txt_requir_amt.Text = Format(requir_amt, rate_dec)
            If frm.ShowDialog() = DialogResult.OK Then
                Dim FcAmt As Double = Val(IsNull(frm.for_currency, 0))
                Dim name As String = IsNull(dr("name"), "")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim acc_ref As String = IsNull(dr("acc_ref"), "")
                Dim trantype As String = IsNull(dr("trantype"), "O")
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                Dim customercode As String = If(CurrentBill?.Customer?.CustomerCode, "")
                ' The entered amount is sent both as the paid amount and as FcAmt, and the bill's
                ' customer code fills both loyalty arguments.
                Add_Payment(name, FcAmt, FcAmt, paymode, billno, "", "C", "", rate, acc_ref, trantype, customercode, customercode, 0)
            End If
        Catch ex As Exception
            MsgBox("HandleCashPayment: " & ex.Message, "HandleCashPayment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' assign_to is trimmed and upper-cased before the match. Any value not listed, including an
    ''' empty one, opens no dialog.
    ''' </summary>
    Private Sub HandlePaymentMethod(dr As DataRow)
        Dim assign_to As String = dr("assign_to").ToString().Trim().ToUpper
        Select Case assign_to
            Case "CHEQUE" : HandleChequePayment(dr)
            Case "CUSTOMER" : HandleCustomerAdvance(dr, False)
            Case "L_CUSTOMER" : HandleCustomerAdvance(dr, True)
            Case "CARD" : HandleCardPayment(dr)
            Case "CREDIT NOTE" : HandleCreditNotePayment(dr)
            Case "VOUCHER" : HandleVoucherPayment(dr)
            Case "GIFT CARD" : HandleGiftCardPayment(dr)
        End Select
    End Sub
    ''' <summary>
    ''' Stages the cheque as a payment and then writes its details to pos_cheque_payment, keyed by
    ''' the trn of the new staged row.
    ''' </summary>
    Private Sub HandleChequePayment(dr As DataRow)
        ' Logic for cheque payment
        Try
            Dim frm As New frm_pos_cheque_payment
            ' The status label is shown when the method's requirecardref is non-zero.
            frm.lbl_statues.Visible = IsNull(dr("requirecardref"), 0)
            frm.lbl_curr_name.Text = IsNull(dr("name"), "")
            frm.PictureBox1.Image = If(IsDBNull(dr("icon")), Nothing, dr("icon"))
            Dim rate As Double = Val(IsNull(dr("rate"), 1))
            Dim rate_dec = "0." & Length_Format(IsNull(dr("curr_digit"), 2))
            frm.lbl_rate.Text = Format(rate, rate_dec)
            Dim requir_amt As Double = Math.Abs(Val(IsNull(txt_balance.Text, 0)) * rate)
            frm.txt_requir_amt.Text = Format(requir_amt, rate_dec)
            ' The amount box is prefilled with the full required amount, so confirming without
            ' edits pays the whole balance.
            frm.txt_amt.Text = frm.txt_requir_amt.Text
            If frm.ShowDialog() = DialogResult.OK Then
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                Dim customercode As String = If(CurrentBill?.Customer?.CustomerCode, "")
                Dim FcAmt As Double = Val(IsNull(frm.for_currency, 0))
                Dim acc_ref As String = IsNull(dr("acc_ref"), "")
                Dim trantype As String = IsNull(dr("trantype"), "C")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim paymodename As String = IsNull(dr("name"), "")
                ' Bank, reference, date and note are joined into one multi-line text. It is stored
                ' as the payment's card_no and again as the cheque row's code.
                Dim code As String = "Bank:" & frm.txt_bank_name.Text & vbCrLf & "Ref:" & frm.txt_cheque_ref.Text & vbCrLf & "Date:" & frm.dt_cheque_date.Text & vbCrLf &
                   "Note:" & frm.txt_comment.Text
                ' It must be created before Add_Payment, because Add_Payment fills payment_trn
                ' only when Cheque is set.
                Cheque = New Cheque_Detals
                Add_Payment(paymodename, FcAmt, FcAmt, paymode, billno, code, "C", "", rate, acc_ref, trantype, customercode, customercode, 0)
                ' A trn of 0 means the lookup found nothing or failed, so no cheque row is
                ' written.
                If Cheque.payment_trn = 0 Then Exit Sub
                Using mycomm2 As New SqlCommand("INSERT INTO pos_cheque_payment (payment_trn, bill_no, branch_code, bank_name, cheque_date, amount, descr, status, code) VALUES (@payment_trn, @bill_no, @branch_code, @bank_name, @cheque_date, @amount, @descr, @status, @code)", GetConnection(60))
                    mycomm2.Parameters.AddWithValue("@payment_trn", Cheque.payment_trn)
                    mycomm2.Parameters.AddWithValue("@bill_no", billno)
                    mycomm2.Parameters.AddWithValue("@branch_code", Branch_Code)
                    mycomm2.Parameters.AddWithValue("@bank_name", frm.txt_bank_name.Text)
                    mycomm2.Parameters.AddWithValue("@cheque_date", frm.dt_cheque_date.Value)
                    ' The cheque amount is taken from the dialog's amount box, not from FcAmt.
                    mycomm2.Parameters.AddWithValue("@amount", Val(frm.txt_amt.Text))
                    mycomm2.Parameters.AddWithValue("@descr", frm.txt_comment.Text)
                    mycomm2.Parameters.AddWithValue("@status", "T")
                    mycomm2.Parameters.AddWithValue("@code", code)

                    mycomm2.ExecuteNonQuery()
                End Using
            End If
        Catch ex As Exception
            MsgBox("HandleChequePayment: " & ex.Message, "HandleChequePayment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Used for both the plain customer method and the loyalty method. isLoyalty decides whether
    ''' the dialog works in loyalty mode and whether a loyalty card id is sent.
    ''' </summary>
    Private Sub HandleCustomerAdvance(dr As DataRow, isLoyalty As Boolean)
        ' Logic for customer advance payment
        Try
            ' The lookup runs only while no customer is known. Cancelling it aborts the payment,
            ' and a confirmed pick with no selected row stores an empty code.
            If String.IsNullOrWhiteSpace(advacne_customer_code) Then
                Using frm2 As New Cus_List_Help
                    If frm2.ShowDialog() <> DialogResult.OK Then Exit Sub
                    advacne_customer_code = IsNull(frm2.Selected_Customer?.Cells("code")?.Value, "").ToString

                End Using
            End If
            Dim frm As New frm_enter_customer_payment
            ' A negative amount due switches the dialog to sales return mode.
            frm.Is_Sales_Return = Val(IsNull(txt_have_to_pay.Text, 0)) < 0
            frm.loyiality = isLoyalty
            frm.Customer_code = advacne_customer_code
            ' No rate is applied here: the amount stays in local currency, and Add_Payment is
            ' called with rate 1.
            Dim requir_amt As Double = Math.Abs(Val(IsNull(txt_balance.Text, 0)))
            Dim rate_dec = "0." & Length_Format(IsNull(dr("curr_digit"), 2))
            frm.txt_requir_amt.Text = Format(requir_amt, rate_dec)
            frm.txt_amt.Text = frm.txt_requir_amt.Text
            If frm.ShowDialog() = DialogResult.OK Then
                Dim FcAmt As Double = Val(IsNull(frm.for_currency, 0))
                Dim name As String = IsNull(dr("name"), "")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim acc_ref As String = IsNull(frm.acc_ref, "")
                Dim trantype As String = IsNull(dr("trantype"), "O")
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                Dim customer_code As String = frm.Customer_code
                Dim card_id As String = If(isLoyalty, frm.LoyailityCardID, "")
                Dim customer_name As String = frm.txt_customer_name.Text
                ' The customer code goes into card_no and into the loyalty customer id. acc_ref
                ' comes from the dialog rather than from the method row.
                Add_Payment(name, FcAmt, FcAmt, paymode, billno, customer_code, "O", customer_name, 1, acc_ref, trantype, customer_code, card_id, 0)
            End If
        Catch ex As Exception
            MsgBox("HandleCustomerAdvance: " & ex.Message, "HandleCustomerAdvance", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the cash dialog, with the card reference typed in the dialog stored as card_no.
    ''' </summary>
    Private Sub HandleCardPayment(dr As DataRow)
        ' Logic for card payment
        Try
            Dim frm As New frm_enter_card_amt
            ' The status label is shown when requirecardref is non-zero.
            frm.lbl_statues.Visible = IsNull(dr("requirecardref"), 0)
            frm.CurrCode = IsNull(dr("code"), "").ToString
            frm.lbl_curr_name.Text = IsNull(dr("name"), "").ToString
            frm.PictureBox1.Image = If(IsDBNull(dr("icon")), Nothing, dr("icon"))
            Dim rate As Double = Val(IsNull(dr("rate"), 1))
            Dim rate_dec = "0." & Length_Format(IsNull(dr("curr_digit"), 2))
            frm.lbl_rate.Text = Format(rate, rate_dec)
            Dim requir_amt As Double = Math.Abs(Val(IsNull(txt_balance.Text, 0)) * rate)
            frm.txt_requir_amt.Text = Format(requir_amt, rate_dec)
            frm.txt_amt.Text = frm.txt_requir_amt.Text
            If frm.ShowDialog() = DialogResult.OK Then
                Dim FcAmt As Double = Val(IsNull(frm.for_currency, 0))
                Dim name As String = IsNull(dr("name"), "")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim acc_ref As String = IsNull(dr("acc_ref"), "")
                Dim trantype As String = IsNull(dr("trantype"), "P")
                Dim card_ref As String = frm.txt_card_ref.Text
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                Dim customercode As String = If(CurrentBill?.Customer?.CustomerCode, "")
                Add_Payment(name, FcAmt, FcAmt, paymode, billno, card_ref, "C", "", rate, acc_ref, trantype, customercode, customercode, 0)
            End If
        Catch ex As Exception
            MsgBox("HandleCardPayment: " & ex.Message, "HandleCardPayment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Like the card flow, but the amount box is not prefilled, and the credit note reference
    ''' becomes card_no.
    ''' </summary>
    Private Sub HandleCreditNotePayment(dr As DataRow)
        Try
            Dim frm As New frm_enter_creditNote_amt
            frm.lbl_curr_name.Text = IsNull(dr("name"), "")
            frm.PictureBox1.Image = If(IsDBNull(dr("icon")), Nothing, dr("icon"))
            Dim rate As Double = Val(IsNull(dr("rate"), 1))
            Dim rate_dec = "0." & Length_Format(IsNull(dr("curr_digit"), 2))
            frm.lbl_rate.Text = Format(rate, rate_dec)
            Dim requir_amt As Double = Math.Abs(Val(IsNull(txt_balance.Text, 0)) * rate)
            frm.txt_requir_amt.Text = Format(requir_amt, rate_dec)
            If frm.ShowDialog() = DialogResult.OK Then
                Dim FcAmt As Double = Val(IsNull(frm.for_currency, 0))
                Dim name As String = IsNull(dr("name"), "")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim acc_ref As String = IsNull(dr("acc_ref"), "")
                Dim trantype As String = IsNull(dr("trantype"), "C")
                Dim card_ref As String = frm.txt_card_ref.Text
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                Dim customercode As String = If(CurrentBill?.Customer?.CustomerCode, "")
                Add_Payment(name, FcAmt, FcAmt, paymode, billno, card_ref, "C", "", rate, acc_ref, trantype, customercode, customercode, 0)
            End If
        Catch ex As Exception
            MsgBox("HandleCreditNotePayment: " & ex.Message, "HandleCreditNotePayment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' The voucher dialog gets the full amount due from txt_have_to_pay, not the remaining balance,
    ''' and the payment is staged at rate 1.
    ''' </summary>
    Private Sub HandleVoucherPayment(dr As DataRow)
        Try
            Dim frm As New frm_enter_voucher_no
            frm.shift_date = shift_date
            frm.txt_amt_to_pay.Text = txt_have_to_pay.Text
            If frm.ShowDialog() = DialogResult.OK Then
                Dim _selected_voucher_doc_ref As String = ""
                ' doc_ref is taken from the first selected voucher row. With nothing selected, an
                ' empty reference is stored in selected_voucher_doc_ref.
                If frm.DataGridView1.SelectedRows.Count > 0 AndAlso frm.DataGridView1.SelectedRows(0).Cells("doc_ref") IsNot Nothing Then
                    _selected_voucher_doc_ref = frm.DataGridView1.SelectedRows(0).Cells("doc_ref").Value.ToString()
                End If
                selected_voucher_doc_ref = _selected_voucher_doc_ref
                Dim FcAmt As Double = Val(IsNull(frm.for_currency, 0))
                Dim name As String = IsNull(dr("name"), "")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim acc_ref As String = IsNull(dr("acc_ref"), "")
                Dim trantype As String = IsNull(dr("trantype"), "V")
                Dim card_ref As String = frm.txt_voucher_ref.Text
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                Dim customercode As String = If(CurrentBill?.Customer?.CustomerCode, "")

                Add_Payment(name, FcAmt, FcAmt, paymode, billno, card_ref, "C", "", 1, acc_ref, trantype, customercode, customercode, 0)
            End If
        Catch ex As Exception
            MsgBox("HandleVoucherPayment: " & ex.Message, "HandleVoucherPayment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Gift card amounts carry the sign of the amount due. For a sale with 200 due, paying 50 from
    ''' a card holding 80 stages 50 and leaves 30. For a return with -50 due and 50 entered, FcAmt
    ''' is -50 and remaining is 80 + (-50) = 30.
    ''' </summary>
    Private Sub HandleGiftCardPayment(dr As DataRow)
        Try
            Dim frm As New frm_giftcard_payment
            frm.CurrentBill = CurrentBill
            frm.txt_total_bill.Text = txt_have_to_pay.Text
            frm.shift_date = shift_date
            ' Parse amounts
            Dim haveToPayAmount As Double = Val(IsNull(txt_have_to_pay.Text, 0))
            Dim sign As Integer = If(haveToPayAmount < 0, -1, 1)

            If frm.ShowDialog() = DialogResult.OK Then
                Dim card_ref As String = frm.txt_card_ref.Text
                ' Stops when any staged row, for any bill or terminal, already uses this card with
                ' the same method code.
                If Temp_Used(card_ref, IsNull(dr("code"), "")) Then
                    MsgBox("Sorry, this gift card ref. has already been used. You cannot use it more than once!", MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' Calculate FcAmt and CardRemaining with sign
                Dim FcAmt As Double = Val(IsNull(frm.txt_pay_now.Text, 0)) * sign
                Dim cardRemaining As Double = Val(IsNull(frm.txt_remaining.Text, 0))

                Dim remaining As Double
                If haveToPayAmount < 0 Then
                    remaining = cardRemaining + FcAmt
                Else
                    remaining = cardRemaining - FcAmt
                End If

                Dim name As String = IsNull(dr("name"), "")
                Dim paymode As String = IsNull(dr("code"), "")
                Dim acc_ref As String = IsNull(dr("acc_ref"), "")
                Dim trantype As String = IsNull(dr("trantype"), "O")
                Dim billno As String = If(CurrentBill?.Bill?.BillNo, "")
                ' The loyalty arguments are empty strings, and the card balance after this payment
                ' is sent as otherbalance.
                Add_Payment(name, FcAmt, FcAmt, paymode, billno, card_ref, "O", "",
                            1, acc_ref, trantype,
                            "", "", remaining)
            End If
        Catch ex As Exception
            MsgBox("HandleGiftCardPayment: " & ex.Message, "HandleGiftCardPayment", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' True when any row in pos_payment_temp has this card number and pay mode. A query error shows
    ''' a message and returns False, so the caller then lets the card through.
    ''' </summary>
    Public Function Temp_Used(card_ref As String, paymode As String) As Boolean
        Try
            Dim query As String = "
            SELECT 1 
            FROM pos_payment_temp 
            WHERE card_no = @card_ref AND paymode = @paymode"

            Using connection = GetConnection(60)
                Using command As New SqlCommand(query, connection)
                    command.Parameters.AddWithValue("@card_ref", card_ref)
                    command.Parameters.AddWithValue("@paymode", paymode)

                    Using reader As SqlDataReader = command.ExecuteReader()
                        Return reader.HasRows ' Return True if a record is found, otherwise False
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Temp_Used: " & ex.Message, "Temp_Used", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Escape cancels the form. PageUp shows the next card page and PageDown the previous one.
    ''' </summary>
    Private Sub frm_payment_screen_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Escape
                    Button1_Click(Button1, EventArgs.Empty)

                Case Keys.PageUp
                    btn_next_group1_Click(btn_next_group1, EventArgs.Empty)

                Case Keys.PageDown
                    btn_prev_group1_Click(btn_prev_group1, EventArgs.Empty)

                Case Else
                    ' Try to handle number keys
                    Dim keyText As String = e.KeyCode.ToString.Replace("NumPad", "").Replace("D", "")
                    If IsNumeric(keyText) Then
                        ' The digit picks a card on the visible page. What happens for a number
                        ' beyond the page is up to the card control.
                        Dim numKey As Integer = Val(keyText)
                        ' The number is the card's place on the current page, from 0.
                        Usr_paymentmethod1.SelectVisibleItemByNumber(numKey)
                    End If
            End Select

        Catch ex As Exception
            MsgBox("frm_payment_screen_KeyDown: " & ex.Message, "frm_payment_screen_KeyDown", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Carries the trn of the staged cheque payment from Add_Payment back to HandleChequePayment.
    ''' </summary>
    Public Class Cheque_Detals
        Property payment_trn As Integer
    End Class
End Class
