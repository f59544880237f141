' Collects payments from a credit customer against that customer's outstanding POS bills, and can
' also cancel a selected bill. Entering a customer code reads the customer's name and credit, then
' loads the bills into the grid, where Update_status works out each row's balance and Paid/Due
' status. The cashier enters a Collect amount per row, by hand or through CheckBox1, and the row
' totals flow into TXTAMT. Button10 checks the input, takes the tender from frmPaymentScreen, and
' writes the receipt header, payment rows, bill detail rows and the account balance change in one
' transaction. After commit it queues a notification, shows the change popup, clears the form and
' prints the receipt. The grid and the text boxes carry all state between these steps.
Imports System.Data.SqlClient
Public Class Frm_Cr_customer
    ''' <summary>
    ''' Never assigned in this form. It must hold an integer string before a payment is saved,
    ''' because BuildCustomerCollectionPaymentBill and Button10_Click convert it with CInt.
    ''' </summary>
    Public shift_id As String
    ''' <summary>
    ''' Read with CDate by InsertCustTran, Button10_Click and Button15_Click. Only
    ''' BuildCustomerCollectionPaymentBill falls back to Now when it is not a date.
    ''' </summary>
    Public shift_date As String
    Public Day_End_Mode As String
    Public cashscreen_handle As IntPtr
    ''' <summary>
    ''' Fallback printer for print_report when the Posmaster row gives no printer name. It is also
    ''' the name passed to Open_Cash_Drawer.
    ''' </summary>
    Public printername As String
    ''' <summary>
    ''' Set after the first successful bill load. Until then CheckBox1_CheckedChanged does nothing,
    ''' so ticking it early changes no rows.
    ''' </summary>
    Private isloaded As Boolean
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Rebinds the grid to the customer's credit bills, meaning pos_bill_payment rows with paymode
    ''' 'CUS' and no paytype. Total_Paid is the sum of earlier collections in CUST_TRAN_DETAILS for
    ''' the same bill and branch. Balance and Collect come back as zero placeholders and Status as
    ''' blank, which Update_status and the cashier fill in afterwards.
    ''' </summary>
    Public Sub load_cust_bill(ByVal cust_code As String)
        Try
            Using con = mycon.Get_Connection
                ' With no open connection it returns quietly: the grid keeps its old rows and
                ' isloaded is not set.
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Return
                End If
                ' BookRef takes the first non-null book_ref from transactions for the bill and
                ' branch. The decimal scale of Balance and Collect comes from
                ' Default_Currency_Decimal, so the editable column matches the currency precision.
                Dim sSQL As String =
                                "SELECT 
                     pb.bill_no AS Bill_No,
                     (SELECT TOP (1) book_ref 
                      FROM transactions t 
                      WHERE t.book_ref IS NOT NULL 
                        AND t.bill_no = pb.bill_no 
                        AND t.branch_code = pb.branch_code) AS BookRef,
                     pb.payamt AS Bill_Amt,
                     pb.sales_date AS Bill_Date,
                     (SELECT ISNULL(SUM(amt), 0) 
                      FROM CUST_TRAN_DETAILS d 
                      WHERE d.bill_no = pb.bill_no 
                        AND d.branch_code = pb.branch_code 
                        AND pb.paytype IS NULL) AS Total_Paid,
                     '' AS Status,
                     CONVERT(decimal(18," & Default_Currency_Decimal & "), 0) AS Balance,
                     CONVERT(decimal(18," & Default_Currency_Decimal & "), 0) AS Collect,
                     pb.branch_code
                 FROM pos_bill_payment pb
                 WHERE pb.paymode = 'CUS'
                   AND pb.card_no = @cust_code
                   AND pb.paytype IS NULL"
                ' The filter drops fully settled bills. A bill of 100 with 100 already collected
                ' is hidden, and one with 40 collected stays.
                If chk_zerobalance.Checked Then
                    sSQL &= " AND (pb.payamt - 
                            (SELECT ISNULL(SUM(amt), 0) 
                             FROM CUST_TRAN_DETAILS d 
                             WHERE d.bill_no = pb.bill_no 
                               AND d.branch_code = pb.branch_code 
                               AND pb.paytype IS NULL)) <> 0"
                End If
                Using cmd = New SqlCommand(sSQL, con)
                    cmd.Parameters.AddWithValue("@cust_code", cust_code)
                    Using da As New SqlDataAdapter(cmd)
                        Dim dt As DataTable = New DataTable("credit")
                        da.Fill(dt)
                        ' Setting DataSource replaces the table, so any Collect amounts typed
                        ' before a reload are discarded.
                        DataGridView1.DataSource = dt
                        ' Every column is locked except Collect, so the cashier can change only
                        ' the amount to collect on each bill.
                        For Each col As DataGridViewColumn In DataGridView1.Columns
                            col.ReadOnly = True
                        Next
                        If DataGridView1.Columns.Contains("Collect") Then
                            DataGridView1.Columns("Collect").ReadOnly = False
                        End If
                    End Using

                End Using
            End Using

            ' Runs after binding because the query returns Balance as zero and Status as blank.
            Update_status()
            isloaded = True
        Catch ex As Exception
            MsgBox("load_cust_bill: " & ex.Message, vbCritical, "load_cust_bill", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Computes the balance of each data row as Bill_Amt minus Total_Paid and adds it to TXTAMTPAY.
    ''' For example, a bill of 250 with 100 paid gets a balance of 150 and is marked Due. This runs
    ''' after Select_customer_credit_amount has put the cust_stat credit into TXTAMTPAY, so the grid
    ''' total replaces that figure.
    ''' </summary>
    Public Sub Update_status()
        Try
            Dim total_to_pay As Decimal = 0
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then
                    Continue For
                End If
                ' The lowercase names match the SQL aliases because DataGridView looks up column
                ' names without regard to case. A null cell counts as 0.
                Dim amount As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("bill_amt").Value, 0))
                Dim total_paid As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("total_paid").Value, 0))
                Dim balance As Decimal = amount - total_paid
                row.Cells("Balance").Value = balance
                total_to_pay += balance
                ' Only an exact match counts as Paid. An overpaid bill of 100 with 120 collected
                ' has a balance of -20 and stays Due.
                If amount = total_paid Then
                    row.Cells("Status").Value = "Paid"
                    ' Paid rows show a green Collect cell. Due rows are reset to TXTID's back
                    ' colour so that a reload clears any old green.
                    row.Cells("collect").Style.BackColor = Color.LightGreen
                Else
                    row.Cells("Status").Value = "Due"
                    row.Cells("collect").Style.BackColor = TXTID.BackColor
                End If
            Next
            TXTAMTPAY.Text = total_to_pay
        Catch ex As Exception
            MsgBox("Update_status: " & ex.Message, vbCritical, "Update_status", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Adds up the Collect cells of the grid into TXTAMT, the amount being collected. CellEndEdit
    ''' and CheckBox1_CheckedChanged call it after changing Collect values.
    ''' </summary>
    Public Sub Update_total_paid()
        Dim total_paid As Decimal
        For Each row As DataGridViewRow In DataGridView1.Rows
            total_paid += row.Cells("collect").Value
        Next
        TXTAMT.Text = total_paid
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        ' Errors raised while the form closes are ignored.
        On Error Resume Next
        Me.Close()

    End Sub
    ''' <summary>
    ''' Clears the name and credit, then runs two SELECTs as one batch for the code in TXTID. The
    ''' first result set gives the name and the second the cridit value, and both boxes are filled
    ''' only when their rows exist. It then reloads the bills. An unknown code leaves the name blank
    ''' and the credit at 0.
    ''' </summary>
    Public Sub Select_customer_credit_amount()
        Try
            TXTNAME.Text = ""
            TXTAMTPAY.Text = 0
            Using con = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Return
                End If
                ' The adapter puts each result set in its own table in order, which is why
                ' Tables(0) is read for name and Tables(1) for cridit.
                Dim sSQL As String = "SELECT name FROM cust_master WHERE code = @code;SELECT cridit FROM cust_stat WHERE code = @code;
            "

                Using cmd As New SqlCommand(sSQL, con)
                    cmd.Parameters.AddWithValue("@code", TXTID.Text)
                    Using Adapter As New SqlDataAdapter(cmd)
                        Dim ds As New DataSet
                        Adapter.Fill(ds)
                        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                            TXTNAME.Text = Convert.ToString(mycon.IsNull(ds.Tables(0).Rows(0)("name"), ""))
                        End If

                        If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                            TXTAMTPAY.Text = Convert.ToDecimal(mycon.IsNull(ds.Tables(1).Rows(0)("cridit"), 0))
                        End If
                    End Using
                End Using
            End Using

            ' load_cust_bill calls Update_status, which overwrites the credit just shown with the
            ' sum of the grid balances.
            load_cust_bill(TXTID.Text)
            isloaded = True
        Catch ex As Exception
            MsgBox("Select_customer_credit_amount: " & ex.Message, vbCritical, "Select_customer_credit_amount", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Filters typed keys for the amount box so that only digits, control keys such as backspace,
    ''' and a single decimal point get through. Text written from code, as in Update_total_paid, is
    ''' not filtered here, which is why TXTAMT_Validated parses it again.
    ''' </summary>
    Private Sub TXTAMT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTAMT.KeyPress
        ' Allow control keys (e.g., backspace)
        If Char.IsControl(e.KeyChar) Then
            e.Handled = False
        ElseIf Char.IsDigit(e.KeyChar) Then
            e.Handled = False
        ElseIf e.KeyChar = "."c AndAlso Not TXTAMT.Text.Contains(".") Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Reformats the amount to three decimals and sets TXTBAL to the amount due minus the amount
    ''' entered. With 150 due and 100 entered, TXTBAL shows 50.000. ValidatePaymentInput also calls
    ''' it directly so that TXTBAL is current before it checks the sign.
    ''' </summary>
    Private Sub TXTAMT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTAMT.Validated
        Try
            If String.IsNullOrWhiteSpace(TXTAMT.Text) Then
                Return
            End If
            ' An empty TXTAMTPAY means no customer is loaded, because TXTID_TextChanged clears it
            ' before the lookup.
            If String.IsNullOrWhiteSpace(TXTAMTPAY.Text) Then
                MsgBox("Please Fill Customer Code", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TXTID.Focus()
                Exit Sub
            End If
            Dim amt As Decimal
            If Decimal.TryParse(TXTAMT.Text, amt) Then
                TXTAMT.Text = amt.ToString("N3")
                ' The TryParse result is only a test. When the text parses, CDec reads it again,
                ' and otherwise the amount due counts as 0.
                Dim amt_topay As Decimal = If(Decimal.TryParse(TXTAMTPAY.Text, 0), CDec(TXTAMTPAY.Text), 0)
                Dim balance = amt_topay - amt
                TXTBAL.Text = balance.ToString("N3")
            Else
                ' Unparseable input resets both the amount and the balance to zero instead of
                ' keeping stale figures.
                MsgBox("Invalid amount entered", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TXTAMT.Text = "0.000"
                TXTBAL.Text = "0.000"
            End If
        Catch ex As Exception
            MsgBox("TXTAMT_Validated: " & ex.Message, vbCritical, "TXTAMT_Validated", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True as soon as any data row has a nonzero Collect. Button10_Click uses it to refuse
    ''' a payment with nothing allocated to a bill.
    ''' </summary>
    Public Function Check_Amt() As Boolean
        Try
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then
                    Continue For
                End If

                Dim collect_amount As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("collect").Value, 0))
                If collect_amount <> 0 Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            MsgBox("Check_Amt: " & ex.Message, vbCritical, "Check_Amt", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds the bill handed to frmPaymentScreen. BillNo is 0 because a collection has no sales
    ''' bill, NetAmt is the total to collect, and PaymentList starts empty for the payment screen to
    ''' fill. CInt(shift_id) throws if the shift id is not numeric.
    ''' </summary>
    Private Function BuildCustomerCollectionPaymentBill(ByVal totalAmount As Decimal) As LanriDex.BillMasterModel
        Return New LanriDex.BillMasterModel() With {
            .Bill = New LanriDex.BillInfo() With {
                .BillNo = 0,
                .ShiftId = CInt(shift_id),
                .SalesDate = If(IsDate(shift_date), CDate(shift_date), Now),
                .UserName = usr_id,
                .PosId = pos_id,
                .NetAmt = CDbl(totalAmount)
            },
            .Customer = New LanriDex.CustomerMaster() With {
                .CustomerCode = TXTID.Text.Trim()
            },
            .PaymentList = New List(Of LanriDex.PaymentDetail)()
        }
    End Function

    ''' <summary>
    ''' Saves a collection in a fixed order: commit the grid edit, check that something is
    ''' allocated, check the inputs, take the tender, then write everything in one transaction. Work
    ''' that does not need the transaction runs after the commit.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            ' EndEdit commits a Collect cell still being edited. That runs the clamping in
            ' CellEndEdit before Check_Amt reads the values.
            DataGridView1.EndEdit()
            DataGridView1.Refresh()
            If Check_Amt() = False Then
                MsgBox("please enter amount to pay !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim bill_no As Integer = 0
            ' The total comes from TXTAMT, which holds the sum of the Collect cells unless the
            ' cashier typed over it.
            Dim totalAmount As Double = mycon.IsNull(TXTAMT.Text, 0)
            If Not ValidatePaymentInput() Then Return
            Dim currentBill = BuildCustomerCollectionPaymentBill(totalAmount)
            Dim paymentList As List(Of LanriDex.PaymentDetail) = Nothing
            ' Credit_Customer_Collection switches the payment screen into collection mode. Any
            ' result other than OK leaves without touching the database, and the chosen tenders
            ' are read back from CurrentBill.PaymentList.
            Using o = New frmPaymentScreen
                o.Text = "Payment"
                o.shift_date = shift_date
                o.Credit_Customer_Collection = True
                o.CurrentBill = currentBill
                o.txt_have_to_pay.Text = Format(totalAmount, Currency_Format)
                If o.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
                If o.CurrentBill IsNot Nothing AndAlso o.CurrentBill.PaymentList IsNot Nothing Then
                    paymentList = o.CurrentBill.PaymentList
                End If
            End Using

            ' Accepting the screen with no tender chosen stops here, before a connection is
            ' opened.
            If paymentList Is Nothing OrElse paymentList.Count = 0 Then
                MsgBox("Please select at least one payment method.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Using con = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Return
                End If
                Using cmd = con.CreateCommand
                    ' Every helper below reuses this command, so all of them run inside the one
                    ' transaction. Each helper clears the parameters of the previous step before
                    ' adding its own.
                    cmd.Transaction = con.BeginTransaction()
                    Try
                        ' A blank receipt number means InsertCustTran failed and has already shown
                        ' its message, so nothing is kept.
                        Dim receipt_no = InsertCustTran(cmd, paymentList)
                        If String.IsNullOrWhiteSpace(receipt_no) Then
                            cmd.Transaction.Rollback()
                            Exit Sub
                        End If

                        ' The bill number is 0 for these rows because a collection has no bill of
                        ' its own.
                        If Not InsertCustTranPaymentDetails(cmd, paymentList, CInt(receipt_no), CInt(shift_id), bill_no, CDate(shift_date), Branch_Code) Then Exit Sub
                        ' InsertCustTranDetails rethrows its errors, so a failure lands in the
                        ' Catch below and rolls back.
                        InsertCustTranDetails(cmd, receipt_no)
                        UpdateCustomerAccountBalance(cmd)
                        ' The steps after Commit lie outside the transaction. The notification
                        ' helper logs its own errors instead of raising them.
                        cmd.Transaction.Commit()
                        ' Must run before clearall, because the notification reads the customer
                        ' code, name, amount and balance from the text boxes.
                        QueuePaymentCollectionNotification(receipt_no, paymentList)
                        ShowBalancePopup(paymentList)
                        ' Clearing TXTID fires TXTID_TextChanged, which looks up and loads bills
                        ' for an empty code. print_report reads the receipt back from the
                        ' database, so the cleared boxes do not affect it.
                        clearall()
                        print_report(CInt(receipt_no))
                    Catch
                        cmd.Transaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using

        Catch ex As Exception
            MsgBox("Button10_Click: " & ex.Message, vbCritical, "Button10_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one CustTranPaymentDetails row per tender through the caller's command and
    ''' transaction. It is Shared, so it depends only on its arguments. PaymentGiven fills all three
    ''' amount columns, PayMode doubles as curr_code, PayType fills both acc_type and PAYTYPE, and
    ''' blank strings become "". It returns True for an empty list, and False with a message on a
    ''' missing command or on an error.
    ''' </summary>
    Public Shared Function InsertCustTranPaymentDetails(ByVal cmd As SqlClient.SqlCommand, ByVal paymentList As List(Of LanriDex.PaymentDetail), ByVal receiptNo As Integer, ByVal shiftId As Integer, ByVal billNo As Integer, ByVal salesDate As Date, ByVal branchCode As String) As Boolean
        Dim FunctionName As String = "InsertCustTranPaymentDetails"
        Try
            If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False
            If paymentList Is Nothing OrElse paymentList.Count = 0 Then Return True
            ' Removes the parameters left by InsertCustTran on the shared command.
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            ' A CommandTimeout of 0 lets the inserts run with no time limit.
            cmd.CommandTimeout = 0
            cmd.CommandText = "INSERT INTO CustTranPaymentDetails (receipt_no, shift_id, bill_no, PAYFCAMT, PAYamt, PAYMENTGIVEN, PAYMODETYPE, PAYMODE, card_no, BALANCE, RATE, sales_date, curr_code, curr_rate, acc_ref, acc_type, PAYTYPE, cust_points, otherbalance, branch_code) VALUES (@receipt_no, @shift_id, @bill_no, @PAYFCAMT, @PAYamt, @PAYMENTGIVEN, @PAYMODETYPE, @PAYMODE, @card_no, @BALANCE, @RATE, @sales_date, @curr_code, @curr_rate, @acc_ref, @acc_type, @PAYTYPE, @cust_points, @otherbalance, @branch_code)"
            cmd.Parameters.Add("@receipt_no", SqlDbType.Int)
            cmd.Parameters.Add("@shift_id", SqlDbType.Int)
            cmd.Parameters.Add("@bill_no", SqlDbType.Int)
            ' The amounts are declared as decimal(18,3), so they are sent at three decimal places.
            cmd.Parameters.Add("@PAYFCAMT", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@PAYFCAMT").Scale = 3
            cmd.Parameters.Add("@PAYamt", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@PAYamt").Scale = 3
            cmd.Parameters.Add("@PAYMENTGIVEN", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@PAYMENTGIVEN").Scale = 3
            cmd.Parameters.Add("@PAYMODETYPE", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@PAYMODE", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@card_no", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@BALANCE", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@BALANCE").Scale = 3
            cmd.Parameters.Add("@RATE", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@RATE").Scale = 3
            cmd.Parameters.Add("@sales_date", SqlDbType.DateTime)
            cmd.Parameters.Add("@curr_code", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@curr_rate", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@curr_rate").Scale = 3
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@acc_type", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@PAYTYPE", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@cust_points", SqlDbType.Decimal).Precision = 18
            cmd.Parameters("@cust_points").Scale = 3
            cmd.Parameters.Add("@otherbalance", SqlDbType.VarChar, 50)
            cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50)

            ' The parameter objects are created once, and only their values change for each row.
            For Each p In paymentList
                cmd.Parameters("@receipt_no").Value = receiptNo
                cmd.Parameters("@shift_id").Value = shiftId
                cmd.Parameters("@bill_no").Value = billNo
                cmd.Parameters("@PAYFCAMT").Value = p.PaymentGiven
                cmd.Parameters("@PAYamt").Value = p.PaymentGiven
                cmd.Parameters("@PAYMENTGIVEN").Value = p.PaymentGiven
                cmd.Parameters("@PAYMODETYPE").Value = If(String.IsNullOrWhiteSpace(p.PAYMODETYPE), "", p.PAYMODETYPE)
                cmd.Parameters("@PAYMODE").Value = If(String.IsNullOrWhiteSpace(p.PayMode), "", p.PayMode)
                cmd.Parameters("@card_no").Value = If(String.IsNullOrWhiteSpace(p.CardNo), "", p.CardNo)
                cmd.Parameters("@BALANCE").Value = 0
                cmd.Parameters("@RATE").Value = p.Rate
                cmd.Parameters("@sales_date").Value = salesDate
                cmd.Parameters("@curr_code").Value = If(String.IsNullOrWhiteSpace(p.PayMode), "", p.PayMode)
                cmd.Parameters("@curr_rate").Value = p.Rate
                cmd.Parameters("@acc_ref").Value = If(String.IsNullOrWhiteSpace(p.AccRef), "", p.AccRef)
                cmd.Parameters("@acc_type").Value = If(String.IsNullOrWhiteSpace(p.PayType), "", p.PayType)
                cmd.Parameters("@PAYTYPE").Value = If(String.IsNullOrWhiteSpace(p.PayType), "", p.PayType)
                cmd.Parameters("@cust_points").Value = 0
                ' OtherBalance is stored as text, so it is converted with Convert.ToString.
                cmd.Parameters("@otherbalance").Value = Convert.ToString(p.OtherBalance)
                cmd.Parameters("@branch_code").Value = If(String.IsNullOrWhiteSpace(branchCode), "", branchCode)
                cmd.ExecuteNonQuery()
            Next

            ' Leaves the shared command with no parameters for the next helper.
            cmd.Parameters.Clear()
            Return True
        Catch ex As Exception
            ' A failure while clearing is swallowed so that the message below reports the original
            ' error.
            Try
                If cmd IsNot Nothing Then cmd.Parameters.Clear()
            Catch
            End Try
            MsgBox(FunctionName & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks run in order: required boxes, then pending control validation, then a fresh TXTBAL.
    ''' It rejects a customer whose amount due is 0 and a collection larger than the amount due.
    ''' With 150 due and 200 entered, TXTBAL is -50 and the save stops.
    ''' </summary>
    Private Function ValidatePaymentInput() As Boolean
        If Not checkempty() Then Return False
        ' Validate runs the Validated handler of the control being left, such as TXTID, so the
        ' customer data is current before the checks below.
        Me.Validate()
        TXTAMT_Validated(TXTAMT, New System.EventArgs)
        If Val(TXTAMTPAY.Text) = 0 Then
            MsgBox("This Customer Do Not Have Any Credit To Pay", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        If Val(TXTBAL.Text) < 0 Then
            MsgBox("Balance should be zero or greater than zero", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Inserts the receipt header and, in the same batch, lowers cust_stat.cridit by the collected
    ''' amount. It returns the new recipt_no as a string, or "" on failure. The header stores the
    ''' tender names joined by newlines, the tendered total, and the change as tendered minus
    ''' collected: 200 tendered against 150 gives a balance of 50.
    ''' </summary>
    Private Function InsertCustTran(cmd As SqlCommand, bill As List(Of LanriDex.PaymentDetail)) As String
        Try
            Dim payModes As String = String.Join(vbCrLf, bill.Select(Function(p) p.PaymentName))
            ' Val reads the number from each PaymentGiven, with null treated as 0, and the results
            ' are added up as the tendered total.
            Dim totalAmount As Decimal = bill.Sum(Function(p) Val(mycon.IsNull(p.PaymentGiven, 0)))
            Dim balansamount As Decimal = totalAmount - CDec(TXTAMT.Text)
            ' OUTPUT INSERTED.recipt_no returns the identity value of the new header as a result
            ' set. The UPDATE that follows returns no rows.
            Dim Sql As String = "
        INSERT INTO CUST_TRAN 
            (shift_id, code, name, amt_to_pay, amt, bal, sales_date, pay_mode, pay_code, descr, branch_code, total_collect, collect_balance)
        OUTPUT INSERTED.recipt_no
        VALUES (@shift_id, @code, @name, @amt_to_pay, @amt, @bal, @sales_date, @pay_mode, @pay_code, @descr, @branch_code, @total_collect, @collect_balance);

        UPDATE CUST_STAT 
        SET cridit = (cridit - @amt), modifiy_date = GETDATE() 
        WHERE code = @code;
        "

            cmd.CommandText = Sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@shift_id", shift_id)
            cmd.Parameters.AddWithValue("@code", TXTID.Text)
            cmd.Parameters.AddWithValue("@name", TXTNAME.Text)
            cmd.Parameters.AddWithValue("@amt_to_pay", CDec(TXTAMTPAY.Text))
            cmd.Parameters.AddWithValue("@amt", CDec(TXTAMT.Text))
            cmd.Parameters.AddWithValue("@bal", CDec(balansamount))
            ' The date is sent as text in GlobalDatedFromat, and SQL Server converts it into the
            ' column type.
            cmd.Parameters.AddWithValue("@sales_date", Format(CDate(shift_date), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@pay_mode", payModes)
            cmd.Parameters.AddWithValue("@pay_code", "")
            cmd.Parameters.AddWithValue("@descr", "")
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.Parameters.AddWithValue("@total_collect", totalAmount)
            cmd.Parameters.AddWithValue("@collect_balance", balansamount)
            ' ExecuteScalar reads the first value of the first result set, which is the OUTPUT
            ' receipt number.
            Dim result = cmd.ExecuteScalar()
            Return If(result IsNot Nothing, result.ToString(), "")
        Catch ex As Exception
            MsgBox("InsertCustTran: " & ex.Message, vbCritical, "InsertCustTran", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' For each grid row with a nonzero Collect it adds a CUST_TRAN_DETAILS line that ties the
    ''' receipt to that bill. It also builds a description of the bills paid and writes it into the
    ''' header's descr, which InsertCustTran left empty. Rows with a zero Collect are skipped
    ''' entirely.
    ''' </summary>
    Private Sub InsertCustTranDetails(cmd As SqlCommand, receipt_no As String)
        Try
            ' === Build description string ===
            Dim strdescr As String = ""

            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then Continue For

                Dim collect As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("collect").Value, 0))
                If collect = 0 Then Continue For

                Dim billRef As String = ""
                ' The book reference is added only when it is not blank, giving text such as "Bill
                ' No :12 Book Ref :B7".
                If Not String.IsNullOrWhiteSpace(Convert.ToString(mycon.IsNull(row.Cells("bookref").Value, ""))) Then
                    billRef = " Book Ref :" & Convert.ToString(row.Cells("bookref").Value)
                End If

                ' A CRLF goes between entries only, so the description has no leading blank line.
                strdescr &= (If(String.IsNullOrWhiteSpace(strdescr), "", vbCrLf)) &
                            "Bill No :" & Convert.ToString(row.Cells("bill_no").Value) & billRef

                ' === Insert transaction line ===
                cmd.CommandText = "
                INSERT INTO CUST_TRAN_DETAILS (recipt_no, cust_code, bill_no, amt, balance, branch_code, bookref)
                VALUES (@recipt_no, @cust_code, @bill_no, @amt, @balance, @branch_code, @bookref);
            "
                ' All parameters are added again on each pass, so the previous row's values must
                ' be removed first.
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@recipt_no", receipt_no)
                cmd.Parameters.AddWithValue("@cust_code", TXTID.Text)
                cmd.Parameters.AddWithValue("@bill_no", row.Cells("bill_no").Value)
                cmd.Parameters.AddWithValue("@amt", collect)

                Dim total_bill As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("bill_amt").Value, 0))
                Dim total_paid As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("Total_paid").Value, 0))
                ' This is the balance before this collection, as loaded. A bill of 250 with 100
                ' paid stores 150 even when 50 is collected now.
                Dim balance As Decimal = total_bill - total_paid
                cmd.Parameters.AddWithValue("@balance", balance)

                cmd.Parameters.AddWithValue("@branch_code", row.Cells("branch_code").Value)
                cmd.Parameters.AddWithValue("@bookref", mycon.IsNull(row.Cells("bookref").Value, ""))
                cmd.ExecuteNonQuery()
            Next

            ' === Update description in CUST_TRAN ===
            If Not String.IsNullOrWhiteSpace(strdescr) Then
                ' The header is updated only when at least one bill line was written.
                cmd.CommandText = "UPDATE CUST_TRAN SET descr = @descr WHERE recipt_no = @recipt_no"
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@descr", strdescr)
                cmd.Parameters.AddWithValue("@recipt_no", receipt_no)
                cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            MsgBox("InsertCustTranDetails: " & ex.Message, vbCritical, "InsertCustTranDetails", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Rethrows after the message so that Button10_Click rolls back the whole receipt.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reduces the balance of the ledger account linked to the customer through cust_master.acc_ref
    ''' by the collected total. A null balance counts as 0, and no row changes when the customer has
    ''' no matching account.
    ''' </summary>
    Private Sub UpdateCustomerAccountBalance(cmd As SqlCommand)
        cmd.CommandText = "
        UPDATE acc_master 
        SET balance = ISNULL(balance, 0) - @amt 
        WHERE acc_ref = (SELECT acc_ref FROM cust_master WHERE code = @code)
    "
        cmd.CommandType = CommandType.Text
        cmd.Parameters.Clear()

        ' Uses TXTAMT, the amount allocated to bills, not the tendered total, which may include
        ' change.
        Dim total_collect As Decimal = CDec(mycon.IsNull(TXTAMT.Text, 0))

        cmd.Parameters.AddWithValue("@amt", total_collect)
        cmd.Parameters.AddWithValue("@code", TXTID.Text)
        cmd.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Shows the change due in frm_balance: collected amount minus tendered total. With 150
    ''' collected and 200 tendered it shows -50. Show is modeless, so the save continues without
    ''' waiting for the popup.
    ''' </summary>
    Private Sub ShowBalancePopup(bill As List(Of LanriDex.PaymentDetail))
        Dim totalPaid As Double = bill.Sum(Function(p) Val(mycon.IsNull(p.PaymentGiven, 0)))
        Dim balance As Double = CDbl(SafeDecimalText(TXTAMT.Text)) - totalPaid
        Dim newscreen As New frm_balance
        newscreen.lbl_net_bill.Text = Currency(TXTAMT.Text, False)
        newscreen.lbl_total_paid.Text = Currency(totalPaid, False)
        newscreen.lbl_balance.Text = Currency(balance, False)
        newscreen.Show()
    End Sub
    ''' <summary>
    ''' Builds a payment collection order from the customer, the receipt, the amounts, the tender
    ''' names and the per-bill lines, and queues it under "PaymentCollection". It runs after the
    ''' commit, and any error is only logged, so a failed notification never blocks or undoes the
    ''' saved receipt.
    ''' </summary>
    Private Sub QueuePaymentCollectionNotification(ByVal receiptNo As String,
                                                   ByVal paymentList As List(Of LanriDex.PaymentDetail))
        Try
            Dim service As New Services.PosOrderNotificationService()
            Dim order = service.CreatePaymentCollectionOrder(
                TXTID.Text,
                TXTNAME.Text,
                LoadCustomerMobile(TXTID.Text),
                receiptNo,
                SafeDecimalText(TXTAMT.Text),
                SafeDecimalText(TXTBAL.Text),
                PaymentMethodsText(paymentList),
                Branch_Code,
                BuildCollectionLineDetails()
            )
            service.QueueAfterBusinessEvent(order, "PaymentCollection", usr_id)
        Catch ex As Exception
            Try
                ' The logging call has its own guard, so a failing logger cannot raise an error
                ' from here either.
                AppErrorLogger.LogException("Frm_Cr_customer.QueuePaymentCollectionNotification", ex, Nothing)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Reads the customer's mobile number on its own connection, outside the save transaction, with
    ''' NOLOCK. It returns a trimmed value, or an empty string when no row is found, the value is
    ''' null, or any error occurs.
    ''' </summary>
    Private Function LoadCustomerMobile(ByVal customerCode As String) As String
        Try
            Using con = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return String.Empty
                Using cmd As New SqlCommand("SELECT TOP 1 MOBILE FROM cust_master WITH (NOLOCK) WHERE CODE = @code;", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 30
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = If(customerCode, String.Empty).Trim()
                    Dim record = cmd.ExecuteScalar()
                    If record Is Nothing OrElse Convert.IsDBNull(record) Then Return String.Empty
                    Return Convert.ToString(record).Trim()
                End Using
            End Using
        Catch ex As Exception
            Try
                AppErrorLogger.LogException("Frm_Cr_customer.LoadCustomerMobile", ex, Nothing)
            Catch
            End Try
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Lists each tender name once, in first-seen order, comparing names without regard to case. A
    ''' blank PaymentName falls back to PayMode, and blank or null entries are skipped. For example,
    ''' Cash, cash and Visa become "Cash, Visa". The dictionary serves only as a set of names
    ''' already seen.
    ''' </summary>
    Private Shared Function PaymentMethodsText(ByVal paymentList As List(Of LanriDex.PaymentDetail)) As String
        If paymentList Is Nothing Then Return String.Empty
        Dim names As New List(Of String)
        Dim seen As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        For Each payment In paymentList
            If payment Is Nothing Then Continue For
            Dim value = If(payment.PaymentName, String.Empty).Trim()
            If value.Length = 0 Then value = If(payment.PayMode, String.Empty).Trim()
            If value.Length = 0 OrElse seen.ContainsKey(value) Then Continue For
            seen.Add(value, True)
            names.Add(value)
        Next
        Return String.Join(", ", names.ToArray())
    End Function

    ''' <summary>
    ''' Builds up to five text lines for the notification, one per bill with a nonzero Collect,
    ''' showing the amount paid and the invoice balance left. The balance left is Balance minus
    ''' Collect. Further bills are summed up in one closing line, so seven paid bills give five
    ''' lines and "- plus 2 more line(s)".
    ''' </summary>
    Private Function BuildCollectionLineDetails() As String
        Dim lines As New Text.StringBuilder()
        Dim shownLines As Integer = 0
        Dim paidLines As Integer = 0

        For Each row As DataGridViewRow In DataGridView1.Rows
            If row Is Nothing OrElse row.IsNewRow Then Continue For

            ' Two spellings are passed so that the first matching column name is used.
            Dim paidAmount = GridCellDecimal(row, "Collect", "collect")
            If paidAmount = 0D Then Continue For
            paidLines += 1

            ' Rows past the fifth are still counted in paidLines, which feeds the closing "more"
            ' line.
            If shownLines >= 5 Then Continue For
            Dim billNo = GridCellText(row, "Bill_No", "bill_no")
            Dim bookRef = GridCellText(row, "BookRef", "bookref")
            Dim oldBalance = GridCellDecimal(row, "Balance", "balance")
            Dim remaining = oldBalance - paidAmount
            Dim bookText = If(bookRef.Length = 0, String.Empty, " / Book Ref: " & bookRef)
            Dim lineText = "- Bill " & If(billNo.Length = 0, "-", billNo) _
                & bookText _
                & ": paid " & FormatNotificationAmount(paidAmount) _
                & ", invoice balance " & FormatNotificationAmount(remaining)
            ' False means the 900-character limit was reached. Exit For also stops counting, so
            ' the closing line covers only the rows reached so far.
            If Not AppendLineDetail(lines, lineText) Then Exit For
            shownLines += 1
        Next

        If paidLines > shownLines Then
            AppendLineDetail(lines, "- plus " & (paidLines - shownLines).ToString(Globalization.CultureInfo.InvariantCulture) & " more line(s)")
        End If
        Return lines.ToString()
    End Function

    ''' <summary>
    ''' Tries each name in order and reads the first one that exists as a grid column. A null or
    ''' DBNull cell gives "", as does the case where no name matches.
    ''' </summary>
    Private Shared Function GridCellText(ByVal row As DataGridViewRow, ByVal ParamArray names() As String) As String
        If row Is Nothing OrElse names Is Nothing Then Return String.Empty
        For Each name As String In names
            If String.IsNullOrWhiteSpace(name) Then Continue For
            If row.DataGridView IsNot Nothing AndAlso row.DataGridView.Columns.Contains(name) Then
                Dim cellValue = row.Cells(name).Value
                If cellValue Is Nothing OrElse Convert.IsDBNull(cellValue) Then Return String.Empty
                Return Convert.ToString(cellValue).Trim()
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Parses the text of the cell. Missing, empty or non-numeric cells give 0.
    ''' </summary>
    Private Shared Function GridCellDecimal(ByVal row As DataGridViewRow, ByVal ParamArray names() As String) As Decimal
        Return SafeDecimalText(GridCellText(row, names))
    End Function

    ''' <summary>
    ''' Formats with as many decimals as Default_Currency_Decimal and invariant separators, so
    ''' 1234.5 with 3 decimals becomes "1,234.500". If the format string is rejected, it falls back
    ''' to "0.###".
    ''' </summary>
    Private Shared Function FormatNotificationAmount(ByVal value As Decimal) As String
        Try
            Return value.ToString("N" & Code.Default_Currency_Decimal.ToString(Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture)
        Catch
            Return value.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
        End Try
    End Function

    ''' <summary>
    ''' Appends a trimmed line, with a newline before every line except the first, and keeps the
    ''' text at 900 characters or fewer, separator included. A blank line adds nothing but returns
    ''' True. False means a null builder or a line that would pass the limit.
    ''' </summary>
    Private Shared Function AppendLineDetail(ByVal lines As Text.StringBuilder, ByVal lineText As String) As Boolean
        If lines Is Nothing Then Return False
        Dim cleanLine = If(lineText, String.Empty).Trim()
        If cleanLine.Length = 0 Then Return True
        Dim separator = If(lines.Length = 0, String.Empty, Environment.NewLine)
        If lines.Length + separator.Length + cleanLine.Length > 900 Then Return False
        lines.Append(separator)
        lines.Append(cleanLine)
        Return True
    End Function

    ''' <summary>
    ''' Tries the current culture with default number rules, then any number style under the current
    ''' culture, then under the invariant culture. Null, empty or unparseable text gives 0.
    ''' </summary>
    Private Shared Function SafeDecimalText(ByVal value As String) As Decimal
        Dim parsed As Decimal
        If Decimal.TryParse(If(value, String.Empty), parsed) Then Return parsed
        If Decimal.TryParse(If(value, String.Empty), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, parsed) Then Return parsed
        If Decimal.TryParse(If(value, String.Empty), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, parsed) Then Return parsed
        Return 0D
    End Function

    ''' <summary>
    ''' Setting TXTID to "" fires TXTID_TextChanged, which reloads the form for an empty code.
    ''' </summary>
    Public Sub clearall()
        TXTID.Text = ""
        TXTNAME.Text = ""
        TXTAMT.Text = ""
        TXTAMTPAY.Text = ""
        TXTBAL.Text = ""
    End Sub

    ''' <summary>
    ''' Prints the receipt only when the system parameter printreceiptvoucher is a positive integer,
    ''' and passes that value to PrintReportToThermalPrinter. The printer name is taken from the
    ''' Posmaster row first, then from the printername field. Every early exit, including a missing
    ''' printer, also skips opening the cash drawer.
    ''' </summary>
    Public Sub print_report(receipt_no As Integer)
        Try
            Dim printReportValue As Integer = 0
            Dim reportValue As Object = get_system_parameter_value("printreceiptvoucher")
            If reportValue Is Nothing Then Exit Sub
            If Not Integer.TryParse(reportValue.ToString(), printReportValue) Then Exit Sub
            If printReportValue <= 0 Then Exit Sub

            Using con = GetConnection(60)
                ' Only a missing connection is checked here, and the adapter handles the rest.
                If con Is Nothing Then Exit Sub
                Dim sSQL As String = "SELECT * FROM CUST_TRAN WHERE recipt_no = @code"
                Using cmd As New SqlClient.SqlCommand(sSQL, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@code", receipt_no)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Using ds As New DataSet
                            da.Fill(ds, "CUST_TRAN")
                            If ds.Tables.Count = 0 Then Exit Sub
                            ' A receipt number with no CUST_TRAN row prints nothing.
                            If ds.Tables("CUST_TRAN").Rows.Count = 0 Then Exit Sub
                            Using report As New RPT_Voucher_Recipt
                                report.SetDataSource(ds)
                                ' The report gets the currency decimals and code as parameters,
                                ' since neither is in the CUST_TRAN data.
                                report.SetParameterValue("curr", Default_Currency_Decimal)
                                report.SetParameterValue("curr_name", Default_Currency_Code)
                                Dim resolvedPrinterName As String = ""
                                If PosDataSet IsNot Nothing AndAlso PosDataSet.Tables.Contains("Posmaster") AndAlso PosDataSet.Tables("Posmaster").Rows.Count > 0 Then
                                    resolvedPrinterName = Convert.ToString(PosDataSet.Tables("Posmaster").Rows(0)("printer_name")).Trim()
                                End If
                                If String.IsNullOrWhiteSpace(resolvedPrinterName) Then
                                    resolvedPrinterName = Convert.ToString(printername).Trim()
                                End If
                                If String.IsNullOrWhiteSpace(resolvedPrinterName) Then
                                    MsgBox("Thermal printer name not found.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                                    Exit Sub
                                End If
                                PrintReportToThermalPrinter(report, resolvedPrinterName, printReportValue)
                            End Using
                        End Using
                    End Using
                End Using
            End Using
            Open_Cash_Drawer(printername)
        Catch ex As Exception
            MsgBox("print_report failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False and moves focus to the first empty required box, the customer code and then
    ''' the amount.
    ''' </summary>
    Public Function checkempty()
        If Me.TXTID.Text = "" Then
            MsgBox("Please Fill Customer Code", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TXTID.Focus()
            Return False
        End If
        If Me.TXTAMT.Text = "" Then
            MsgBox("Please Fill Amount", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            TXTAMT.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Picks a customer from Cus_List_Help. Setting TXTID fires TXTID_TextChanged and its lookup,
    ''' and the bills are loaded again afterwards even when the dialog is cancelled.
    ''' </summary>
    Private Sub TXTID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTID.DoubleClick
        Dim hp As New Cus_List_Help
        supp_code = ""
        supp_name = ""
        hp.BringToFront()
        If hp.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TXTID.Text = hp.Selected_Customer.Cells("code").Value
            TXTNAME.Text = mycon.IsNull(hp.Selected_Customer.Cells("name").Value, "")
        End If
        load_cust_bill(TXTID.Text)
    End Sub

    ''' <summary>
    ''' Runs on every change to the code, including each keystroke and clearall. Every run queries
    ''' the name and credit and reloads the bills.
    ''' </summary>
    Private Sub TXTID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTID.TextChanged
        TXTNAME.Text = ""
        TXTAMTPAY.Text = ""
        Select_customer_credit_amount()
    End Sub

    ''' <summary>
    ''' The cancel button is revealed only when GetRights grants Rights.cbill.
    ''' </summary>
    Private Sub Frm_Cr_customer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TXTAMTPAY.Text = 0
        If GetRights(Rights.cbill, False) = True Then
            btn_cancel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Stops edits on rows already marked Paid, since they have nothing left to collect.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        If DataGridView1.Rows(e.RowIndex).Cells("status").Value = "Paid" Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Keeps the entered Collect amount within the bill's balance. With a positive balance of 150,
    ''' an entry of 200 becomes 150 and an entry of -5 becomes 0. With an overpaid balance of -20,
    ''' an entry of -30 is raised to -20. A zero balance means Paid, which is skipped. TXTAMT is
    ''' then recalculated.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Try
            If e.ColumnIndex = DataGridView1.Columns("Collect").Index AndAlso e.RowIndex >= 0 Then
                Dim row = DataGridView1.Rows(e.RowIndex)
                Dim status = Convert.ToString(mycon.IsNull(row.Cells("status").Value, ""))
                If status <> "Paid" Then
                    Dim inputCollect As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("Collect").Value, 0))
                    Dim balance As Decimal = Convert.ToDecimal(mycon.IsNull(row.Cells("Balance").Value, 0))
                    If balance > 0 Then
                        If inputCollect > balance Then
                            row.Cells("Collect").Value = Currency(balance, False)
                        ElseIf inputCollect < 0 Then
                            row.Cells("Collect").Value = 0D
                        End If
                    ElseIf balance < 0 Then
                        If inputCollect = 0 Then
                            row.Cells("Collect").Value = 0D
                        ElseIf inputCollect < balance Then
                            row.Cells("Collect").Value = Currency(balance, False)
                        End If
                    End If
                End If
                Update_total_paid()
            End If
        Catch ex As Exception
            MsgBox("DataGridView1_CellEndEdit: " & ex.Message, vbCritical, "CellEndEdit", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' When ticked, fills Collect with the full balance on every Due row, and when cleared, sets
    ''' those rows to 0. Paid rows are left alone. It does nothing until a load has finished.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Try
            If isloaded Then
                For Each row As DataGridViewRow In DataGridView1.Rows
                    If row.IsNewRow Then Continue For
                    Dim status As String = Convert.ToString(mycon.IsNull(row.Cells("Status").Value, ""))
                    If status = "Due" Then
                        If CheckBox1.Checked = True Then
                            row.Cells("collect").Value = Convert.ToDecimal(mycon.IsNull(row.Cells("Balance").Value, 0))
                        Else
                            row.Cells("collect").Value = 0D
                        End If
                    End If
                Next
                Update_total_paid()
            End If
        Catch ex As Exception
            MsgBox("CheckBox1_CheckedChanged: " & ex.Message, vbCritical, "CheckBox1_CheckedChanged", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the code box runs the lookup again, in case the text was set without a change event
    ''' having been handled.
    ''' </summary>
    Private Sub TXTID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTID.Validated
        Select_customer_credit_amount()
    End Sub
    ''' <summary>
    ''' Reloads the bills with or without settled ones. Collect amounts typed before the reload are
    ''' dropped.
    ''' </summary>
    Private Sub chk_zerobalance_CheckStateChanged(sender As Object, e As EventArgs) Handles chk_zerobalance.CheckStateChanged
        load_cust_bill(TXTID.Text)
    End Sub

    Private Sub Frm_Cr_customer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TXTNAME.Focus()
    End Sub

    ''' <summary>
    ''' Does the same as double-clicking TXTID: the customer lookup, then a bill reload.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim hp As New Cus_List_Help
        supp_code = ""
        supp_name = ""
        hp.BringToFront()
        If hp.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TXTID.Text = hp.Selected_Customer.Cells("code").Value
            TXTNAME.Text = mycon.IsNull(hp.Selected_Customer.Cells("name").Value, "")
        End If
        load_cust_bill(TXTID.Text)
    End Sub

    ''' <summary>
    ''' Turns non-numeric text in the Collect column into 0 before it reaches the bound decimal
    ''' column. ParsingApplied is set for every column, so the grid keeps e.Value as given without
    ''' parsing it again.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Exit Sub
        Select Case e.ColumnIndex
            Case Me.DataGridView1.Columns("Collect").Index
                If (Not IsNumeric(e.Value)) Then
                    e.Value = 0D
                End If
        End Select
        e.ParsingApplied = True
    End Sub

    ''' <summary>
    ''' Runs the stored procedure update_all_customer_balance with no arguments, on request.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Try
            Using DB = mycon.Get_Connection
                If DB Is Nothing OrElse DB.State <> ConnectionState.Open Then
                    Exit Sub
                End If
                Using cmd = New SqlClient.SqlCommand("update_all_customer_balance", DB)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            MsgBox("Customer Balance Updated", vbInformation, "Update Balance", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("ToolStripButton1_Click_1: " & ex.Message, vbCritical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the bill in the selected row inside one transaction. It zeroes the stock lines,
    ''' refreshes stock status for each item on the bill, then runs the reversal procedures, marks
    ''' the bill cancelled, frees serials, removes payments and returns, and logs the deletion. It
    ''' asks again for the cbill right, this time with prompting, and asks for confirmation first.
    ''' </summary>
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        Try
            If DataGridView1.SelectedCells.Count = 0 Then Exit Sub
            ' The bill is taken from the row of the first selected cell.
            Dim row = DataGridView1.Rows(DataGridView1.SelectedCells(0).RowIndex)
            If GetRights(Rights.cbill, True) Then
                If MsgBox("Are You Sure You Want Cancel This Bill?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Using dbCom = GetConnection(60)
                        If dbCom Is Nothing OrElse dbCom.State <> ConnectionState.Open Then Exit Sub
                        Using comm = dbCom.BeginTransaction()
                            Try
                                Dim billno As Integer = Convert.ToInt32(row.Cells("bill_no").Value)
                                Dim branch_code = Convert.ToString(row.Cells("branch_code").Value)
                                Dim dt As New DataTable
                                Using cmd As New SqlClient.SqlCommand("SELECT * FROM transactions WHERE bill_no=@bill_no AND branch_code=@branch_code", dbCom, comm)
                                    cmd.Parameters.AddWithValue("@bill_no", billno)
                                    cmd.Parameters.AddWithValue("@branch_code", branch_code)
                                    ' The transaction lines are read fully into a table first,
                                    ' because the connection cannot run the commands below while a
                                    ' reader is still open on it.
                                    dt.Load(cmd.ExecuteReader)
                                End Using
                                ' These stay DBNull when sc_tran has no row for the bill, and are
                                ' then passed on as nulls.
                                Dim scLocn As Object = DBNull.Value
                                Dim scPrd As Object = DBNull.Value
                                Dim scYear As Object = DBNull.Value
                                Dim scDocType As Object = DBNull.Value
                                ' Zeroes the stock lines whose OTH_REF is the bill number, then
                                ' returns the location, period, year and document type of the
                                ' first such line. Those values feed Update_SC_STAT.
                                Using cmd As New SqlClient.SqlCommand("
                                UPDATE sc_tran SET QTY=0,cost=0,PRICE=0 WHERE OTH_REF=@bill_no;
                                DECLARE @LOCN_CODE VARCHAR(50)=(SELECT TOP(1) locn_code FROM sc_tran WHERE oth_ref=@bill_no);
                                DECLARE @prd VARCHAR(50)=(SELECT TOP(1) prd FROM sc_tran WHERE oth_ref=@bill_no);
                                DECLARE @year VARCHAR(50)=(SELECT TOP(1) [year] FROM sc_tran WHERE oth_ref=@bill_no);
                                DECLARE @DOC_TYPE VARCHAR(50)=(SELECT TOP(1) doc_type FROM sc_tran WHERE oth_ref=@bill_no);
                                SELECT @LOCN_CODE, @prd, @year, @DOC_TYPE;
                            ", dbCom, comm)
                                    cmd.Parameters.AddWithValue("@bill_no", billno)
                                    Using rd = cmd.ExecuteReader()
                                        If rd.Read() Then
                                            scLocn = rd(0)
                                            scPrd = rd(1)
                                            scYear = rd(2)
                                            scDocType = rd(3)
                                        End If
                                    End Using
                                End Using
                                ' Update_SC_STAT runs once for each transactions row, so an item
                                ' that appears on several lines is refreshed several times.
                                For Each r As DataRow In dt.Rows
                                    Using cmd As New SqlClient.SqlCommand("exec Update_SC_STAT @LOCN_CODE,@prd,@year,@item_code,@DOC_TYPE,@user_id", dbCom, comm)
                                        cmd.Parameters.AddWithValue("@LOCN_CODE", scLocn)
                                        cmd.Parameters.AddWithValue("@prd", scPrd)
                                        cmd.Parameters.AddWithValue("@year", scYear)
                                        cmd.Parameters.AddWithValue("@item_code", r("item_code"))
                                        cmd.Parameters.AddWithValue("@DOC_TYPE", scDocType)
                                        cmd.Parameters.AddWithValue("@user_id", usr_id)
                                        cmd.ExecuteNonQuery()
                                    End Using
                                Next
                                ' Reverses the bill's documents and issued items, sets status C
                                ' and Cancled Y, returns serials to Available, deletes the return
                                ' and payment rows, releases holds, and records the deletion. The
                                ' reason is sent as an empty string and the shift as 0.
                                Dim doReverse = "
                                EXEC dbo.POS_CN_ReverseDocument
                                    @source_type='POS_BILL', @document_no=@bill_no, @branch_code=@branch_code,
                                    @user_id=@user_id, @pos_id=@pos_id, @shift_id=0, @reason=@reason;
                                EXEC dbo.POS_CN_CancelIssuedByBill
                                    @bill_no=@bill_no, @branch_code=@branch_code, @user_id=@user_id, @reason=@reason;
                                UPDATE bill_mast SET status='C', Cancled='Y' WHERE bill_no=@bill_no AND branch_code=@branch_code;
                                UPDATE sc_serial SET status='Available', warranty=0, sold_warranty=0, sold_date=NULL WHERE bill_no=@bill_no AND branch_code=@branch_code;
                                DELETE FROM pos_return_bill WHERE bill_no=@bill_no AND branch_code=@branch_code;
                                UPDATE Hold_Trans SET retr='Y' WHERE bill_no=@bill_no;
                                DELETE FROM pos_bill_payment WHERE bill_no=@bill_no AND branch_code=@branch_code;
                                INSERT INTO sys_doc_deleted_master (doc_ref, branch_code, reason, user_id) 
                                VALUES (@bill_no, @branch_code, @reason, @user_id);
                            "
                                Using cmd As New SqlClient.SqlCommand(doReverse, dbCom, comm)
                                    cmd.Parameters.AddWithValue("@bill_no", billno)
                                    cmd.Parameters.AddWithValue("@branch_code", branch_code)
                                    cmd.Parameters.AddWithValue("@reason", "")
                                    cmd.Parameters.AddWithValue("@user_id", usr_id)
                                    cmd.Parameters.AddWithValue("@pos_id", pos_id)
                                    cmd.ExecuteNonQuery()
                                End Using
                                comm.Commit()
                                MsgBox("Bill Canceled", vbInformation, "Cancel Bill", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Catch ex As Exception
                                ' Any failure undoes every step of the cancellation, including the
                                ' stock updates above.
                                comm.Rollback()
                                MsgBox("btn_cancel_Click: " & ex.Message, vbCritical, "Cancel Bill", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            End Try
                        End Using
                    End Using
                End If
            End If
        Catch ex As Exception
            MsgBox("btn_cancel_Click Outer: " & ex.Message, vbCritical, "Cancel Bill", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the receipt voucher report with both date pickers set to the current shift date.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Using f As New pop_pos_receipt_voucher_report
            f.dtfrom.Value = CDate(shift_date)
            f.dtto.Value = CDate(shift_date)
            f.ShowDialog()
        End Using
    End Sub

    Private Sub Button10_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
