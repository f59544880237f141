' Runs the cash screen's order lifecycle: holding, cancelling and recalling bills, searching
' items, and paying through BillPaymentProcessor, followed by ZATCA work for paid bills. Payment
' goes through one `_payCtx` context. `Pay_Bill` builds it once with `InitPayProcessor`, and
' `RefreshPayCtx` copies the form's bill, shift and customer state into it before each run. The
' processor then calls back through the context's delegates to print, to do ZATCA pre-print work
' and to start the ZATCA submit with its status badge. Afterwards the bill and customer fields are
' copied back to the form. Any code that clears the bill should use
' `ClearNewBillAndSyncPaymentContext`, so that `_payCtx` never keeps a bill that was already
' submitted.
Imports System.ComponentModel
Imports MaxMail
Imports MaxPlusZatca
Imports MaxPlusZatca.Storage
Imports MaxPlusZatca.Security
Imports GreenTechEventViewer
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports BH.CIO.Smartcard
Imports PrisaVex.BillPaymentProcessor
Imports LanriDex

Partial Public Class Cash_Main
    Inherits MyFrmStyle

#Region "Order methods"

    ''' <summary>
    ''' Saves the bill to the held transactions.
    ''' </summary>
    Public Sub Hold_Bill(shift_id As Object, HoldRemark As String, billid As Object)
        ' The outer Try only reports failures to get a connection or start a transaction. The
        ' inner Try rolls back command failures and shows them. Neither rethrows, so callers
        ' cannot see whether the hold was stored.
        Try
            ' `BeginTransaction` is called straight on the returned connection, so `GetConnection`
            ' must hand it back already open.
            Using con = GetConnection(60)
                Using transaction = con.BeginTransaction()
                    Try
                        ' This is an upsert keyed on the bill number. The first hold of bill 105
                        ' inserts a row with the remark, user and shift. Holding 105 again only
                        ' overwrites `Hold_Remark`, so the first user and shift are kept.
                        Dim query As String = "
                        DECLARE @counter INT = (SELECT COUNT(*) FROM hold_trans WHERE bill_no = @bill_id);

                        IF @counter = 0 BEGIN
                            INSERT INTO hold_trans (Bill_no, Hold_Remark, usr_id, shift_id)
                            VALUES (@bill_id, @Hold_Remark, @usr_id, @shift_id);
                        END
                        ELSE BEGIN
                            UPDATE hold_trans SET Hold_Remark = @Hold_Remark WHERE Bill_no = @bill_id;
                        END
                    "
                        Using command = New SqlCommand(query, con, transaction)
                            command.Parameters.AddWithValue("@shift_id", shift_id)
                            command.Parameters.AddWithValue("@Hold_Remark", HoldRemark)
                            command.Parameters.AddWithValue("@bill_id", billid)
                            command.Parameters.AddWithValue("@usr_id", usr_id)
                            command.Parameters.AddWithValue("@branch_code", Branch_Code)
                            command.Parameters.AddWithValue("@doc_ref", String.Empty)
                            command.ExecuteNonQuery()
                        End Using

                        ' The commit comes only after the statement succeeds. Any exception before
                        ' it reaches the Rollback below, which leaves `hold_trans` untouched.
                        transaction.Commit()
                    Catch ex As Exception
                        transaction.Rollback()
                        MsgBox("Hold_Bill: " & ex.Message, "Hold_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Hold_Bill (Connection): " & ex.Message, "Hold_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Submits the current bill as held.
    ''' </summary>
    Public Sub Hold_Bill()
        ' `Submit_Order` returns True only when the bill service reports success, so the safe-mode
        ' logout after each submit never runs on an empty bill or a failed submit.
        If Submit_Order() Then
            If autologouteachsubmit Then
                GoSafeMode()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates that the bill has lines and submits it in mode "H". On success it adopts the
    ''' stored bill returned by the service, prints any hold receipts, moves `shift_date` to that
    ''' bill's sales date, and clears the screen through the context-sync helper. It returns False
    ''' for an empty bill, a Nothing or failed service result, or an exception.
    ''' </summary>
    Public Function Submit_Order() As Boolean
        ' The order-mode reference is taken at entry, so the hold-receipt count used below comes
        ' from the mode that was active when the submit started.
        Dim CurrentOrderModecopy As OrderModeModel = Me.CurrentOrderMode
        Dim totalSw As Stopwatch = Stopwatch.StartNew()
        Dim submitStatus As Boolean = False
        TracePosStartup("Submit_Order", "BEGIN", BuildBillTraceState())
        Try
            TracePosStartup("Submit_Order.Validation", "BEGIN", BuildBillTraceState())
            ' The three cases are a Nothing bill, a Nothing line list and a zero-line list. Each
            ' returns False before any database call, and the Finally block still logs END with
            ' `submitStatus` False.
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
                TracePosStartup("Submit_Order.Validation", "EMPTY_BILL", BuildBillTraceState())
                If sound Then RUNSOUND()
                MsgBox("Sorry There Is No Transactions To Submit", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txtbarcode.Focus()
                Return False
            End If
            TracePosStartup("Submit_Order.Validation", "END", BuildBillTraceState())

            TracePosStartup("Submit_Order.Submit_bill", "BEGIN", "mode=H; " & BuildBillTraceState())
            Dim submitstatusmodel As BillMasterService.SubmitStatus = BillMasterService.Submit_bill(mycon.selectedConnectionDetails, CurrentBill, shift_id, shift_date, "H", Branch_Code, usr_id, pos_id, Default_Location_Code, user_name, Default_Currency_Code, GlobalDatedFromat, Promotion_Query, Maintainance_doc_ref, 0, True, Nothing, "")
            ' A Nothing result from `Submit_bill` counts as a failure, the same as `Status` being
            ' False.
            submitStatus = submitstatusmodel IsNot Nothing AndAlso submitstatusmodel.Status
            TracePosStartup("Submit_Order.Submit_bill", "END", "elapsedMs=" & totalSw.ElapsedMilliseconds.ToString() & "; status=" & submitStatus.ToString() & "; " & BuildBillTraceState())
            If submitstatusmodel IsNot Nothing AndAlso submitstatusmodel.Status Then
                ' `CurrentBill` is replaced by the model the service returned, so the `BillNo` and
                ' `SalesDate` read below are the stored values, not the ones on the screen.
                CurrentBill = submitstatusmodel.billModel
                If CurrentOrderModecopy.countHoldReceipt > 0 Then
                    TracePosStartup("Submit_Order.PrintHoldReceipt", "BEGIN", "count=" & CurrentOrderModecopy.countHoldReceipt.ToString() & "; billNo=" & Convert.ToString(submitstatusmodel.billModel.Bill.BillNo))
                    ' Receipts print only when the order mode asks for at least one, and that
                    ' count is passed as the number of copies.
                    Print_Reprint(submitstatusmodel.billModel.Bill.BillNo, CurrentOrderModecopy.countHoldReceipt, False)
                    TracePosStartup("Submit_Order.PrintHoldReceipt", "END", "elapsedMs=" & totalSw.ElapsedMilliseconds.ToString())
                End If
                shift_date = CurrentBill.Bill.SalesDate.ToString
                TracePosStartup("Submit_Order.Clear_New_Bill", "BEGIN", BuildBillTraceState())
                ' Clearing through this helper also resets `_payCtx`, so a payment started next
                ' does not pick up the bill that was just held.
                ClearNewBillAndSyncPaymentContext()
                TracePosStartup("Submit_Order.Clear_New_Bill", "END", "elapsedMs=" & totalSw.ElapsedMilliseconds.ToString() & "; " & BuildBillTraceState())
            End If
        Catch ex As Exception
            TracePosStartup("Submit_Order", "ERROR", "elapsedMs=" & totalSw.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            MsgBox("Submit_Order: " & ex.Message, "Submit_Order", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Returning from inside Catch still runs the Finally block, so the focus reset and END
            ' trace happen on the error path too.
            Return False
        Finally
            ' The Finally block runs on every exit, including the early empty-bill return. The
            ' stopwatch is stopped before the final elapsed time is logged.
            If totalSw IsNot Nothing AndAlso totalSw.IsRunning Then totalSw.Stop()
            txtbarcode.Focus()
            TracePosStartup("Submit_Order", "END", "elapsedMs=" & totalSw.ElapsedMilliseconds.ToString() & "; submitStatus=" & submitStatus.ToString() & "; " & BuildBillTraceState())
        End Try
        Return submitStatus
    End Function

    ''' <summary>
    ''' Requires the `cbill` right and a confirmation. It then runs six commands in one transaction:
    ''' reverse the document and cancel issued items through stored procedures, mark the bill
    ''' cancelled, free its serials, delete its return records, flag its hold row, and zero its
    ''' stock transactions. If any command fails, all of them roll back.
    ''' </summary>
    Public Sub Cancel_Bill()
        If GetRights(Rights.cbill, True) = False Then Exit Sub
        ' Only an explicit No aborts; every other answer goes on to cancel.
        If MsgBox("Are You Sure You Want Cancel This Bill?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.No Then Exit Sub
        txtbarcode.Focus()
        Try
            Using con = GetConnection(60)
                Using transaction = con.BeginTransaction()
                    Try
                        ' Two procedures run in one batch. The POS_BILL document is reversed
                        ' first, then the items issued by that bill are cancelled, and both get
                        ' the same reason text.
                        Using sqlC As New SqlCommand("
EXEC dbo.POS_CN_ReverseDocument
    @source_type='POS_BILL', @document_no=@bill_no, @branch_code=@branch_code,
    @user_id=@user_id, @pos_id=@pos_id, @shift_id=@shift_id, @reason=@reason;
EXEC dbo.POS_CN_CancelIssuedByBill
    @bill_no=@bill_no, @branch_code=@branch_code, @user_id=@user_id, @reason=@reason;", con, transaction)
                            ' Every command below keys on the same `Bill_no(0)` value, so all six
                            ' act on one bill.
                            sqlC.Parameters.AddWithValue("@bill_no", Bill_no(0))
                            sqlC.Parameters.AddWithValue("@branch_code", Branch_Code)
                            sqlC.Parameters.AddWithValue("@user_id", usr_id)
                            sqlC.Parameters.AddWithValue("@pos_id", pos_id)
                            sqlC.Parameters.AddWithValue("@shift_id", shift_id)
                            sqlC.Parameters.AddWithValue("@reason", "Bill cancellation")
                            sqlC.ExecuteNonQuery()
                        End Using
                        ' Sets `bill_mast` to status 'C' and `Cancled`='Y' for this bill in this
                        ' branch only.
                        Using sqlC2 As New SqlCommand("UPDATE bill_mast SET status='C', Cancled='Y' WHERE bill_no=@bill_no AND branch_code=@branch_code", con, transaction)
                            sqlC2.Parameters.AddWithValue("@bill_no", Bill_no(0))
                            sqlC2.Parameters.AddWithValue("@branch_code", Branch_Code)
                            sqlC2.ExecuteNonQuery()
                        End Using
                        ' Serial rows sold on this bill in the current shift return to 'Available'
                        ' with their warranty and sold fields reset. The filter is bill plus
                        ' shift, not bill plus branch.
                        Using sqlC3 As New SqlCommand("UPDATE sc_serial SET status='Available', warranty=0, sold_warranty=0, sold_date=NULL WHERE bill_no=@bill_no AND shift_id=@shift_id", con, transaction)
                            sqlC3.Parameters.AddWithValue("@bill_no", Bill_no(0))
                            sqlC3.Parameters.AddWithValue("@shift_id", shift_id)
                            sqlC3.ExecuteNonQuery()
                        End Using
                        Using sqlC4 As New SqlCommand("DELETE FROM pos_return_bill WHERE bill_no=@bill_no AND branch_code=@branch_code", con, transaction)
                            sqlC4.Parameters.AddWithValue("@bill_no", Bill_no(0))
                            sqlC4.Parameters.AddWithValue("@branch_code", Branch_Code)
                            sqlC4.ExecuteNonQuery()
                        End Using
                        ' The bill's `Hold_Trans` row, if there is one, gets `retr`='Y'.
                        Using sqlC5 As New SqlCommand("UPDATE Hold_Trans SET retr='Y' WHERE bill_no=@bill_no", con, transaction)
                            sqlC5.Parameters.AddWithValue("@bill_no", Bill_no(0))
                            sqlC5.ExecuteNonQuery()
                        End Using
                        ' Stock transaction rows whose `OTH_REF` is the bill are kept, but their
                        ' qty, cost and price become 0.
                        Using sqlC6 As New SqlCommand("UPDATE sc_tran SET qty=0, cost=0, price=0 WHERE OTH_REF=@bill_no", con, transaction)
                            sqlC6.Parameters.AddWithValue("@bill_no", Bill_no(0))
                            sqlC6.ExecuteNonQuery()
                        End Using
                        transaction.Commit()
                        ' The screen is cleared only after a successful commit. After a rollback
                        ' the cancelled bill stays loaded.
                        Clear_New_Bill(-100, Nothing, False)
                    Catch ex As Exception
                        transaction.Rollback()
                        MsgBox("Cancel_Bill: " & ex.Message, "Cancel_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Cancel_Bill (Connection): " & ex.Message, "Cancel_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        txtbarcode.Focus()
    End Sub

#End Region
#Region "Items button"

    ''' <summary>
    ''' Opens the item search dialog
    ''' </summary>
    Public Sub Find_Item(Optional vl As String = Nothing)
        Try
            ' `Safed_time` is set back to 0 each time the search is opened.
            Safed_time = 0
            ' If the item list has not been loaded yet, the user is told to retry and no dialog
            ' opens.
            If IsNothing(ItemMasterList) Then
                MsgBox("items not initiated rigt now. Please try after 1 second.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' The dialog gets the current price list and is pre-filled with the optional search
            ' text. `Using` disposes it whether or not an item is chosen.
            Using frm As New frmItemSearch(ItemMasterList, SelectedPriceListCode, True, False)
                frm.txtSearch.Text = vl
                If frm.ShowDialog() = DialogResult.OK Then
                    If Not IsNothing(frm.SelectedItem) Then
                        Dim selectedItem = frm.SelectedItem
                        Dim itemBarcode = selectedItem.Barcode
                        ' Items are added by barcode through `Tran`, so an item with a blank
                        ' barcode cannot be added and is rejected here.
                        If String.IsNullOrWhiteSpace(itemBarcode) Then
                            MsgBox("Invalid barcode.", MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If
                        txtbarcode.Text = itemBarcode
                        txtbarcode.Focus()
                        ' The second argument is True only when the screen is in barcode scan
                        ' mode.
                        Tran(itemBarcode, Scan_Mode = ScanMode.Barcode)
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox("Find_Item: " & ex.Message, "Find_Item", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles btnFindItem.Click
        Find_Item()
    End Sub


#End Region
#Region "UnHold"

    ''' <summary>
    ''' Loads a held bill into the current bill.
    ''' </summary>
    Public Sub UnHold_Bill()
        Try
            ' A `shift_id` of 0 blocks recalling a held bill and tells the user the shift is
            ' closed.
            If shift_id = 0 Then
                If sound Then RUNSOUND()
                MsgBox("Your shift is closed. Please restart PrisaVex to open a new shift!", "Add_Line", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If GetRights(Rights.ret, True) = False Then Exit Sub
            ' Check if there are items in the current bill
            If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count > 0 Then
                Dim result As MsgBoxResult = MsgBox("There are items in the current bill. Clear and start a new bill?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
                If result = MsgBoxResult.Yes Then
                    ' Answering Yes throws away the unsaved lines. Any other answer leaves the
                    ' current bill as it is and exits.
                    Clear_New_Bill(-100, Nothing, False)
                Else
                    Exit Sub
                End If
            End If

            Using frm As New Form_HeldBills(shift_id, shift_date)
                If frm.ShowDialog() = DialogResult.OK Then
                    If Not IsNothing(frm.SelectedCard) Then
                        Dim billNo = frm.SelectedCard.BillNo
                        ' A fresh bill is created first, and then `Fillgrid` loads the held bill's
                        ' lines into it by bill number.
                        CurrentBill = CreateNewBill()
                        Fillgrid(billNo, Nothing, False)
                        ' Null amounts read as 0. The bill label shows Amt plus VatAmt, so Amt 100
                        ' and VatAmt 15 display as 115 in the `Currency` format.
                        BillDiscount = Currency(Val(mycon.IsNull(CurrentBill.Bill.DiscAmt, 0)), False)
                        lbl_bill_amt.Text = Currency(Val(mycon.IsNull(CurrentBill.Bill.Amt, 0)) + Val(mycon.IsNull(CurrentBill.Bill.VatAmt, 0)), False)
                        lbl_bill_vat.Text = Currency(Val(mycon.IsNull(CurrentBill.Bill.VatAmt, 0)), False)
                        Dim NetBillcash = NetBill()
                        ' The grid is reloaded from the loaded lines before totals are
                        ' recalculated, so the totals match what is shown.
                        LoadTranListToGrid(False)
                        Update_Total_Info()
                    Else
                        ' This message only appears when the dialog returns OK with no card
                        ' selected. Cancelling the dialog simply closes it.
                        MsgBox("No held bill selected.", MsgBoxStyle.Exclamation, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                End If
            End Using

        Catch ex As Exception
            MsgBox("UnHold_Bill: " & ex.Message, "UnHold_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub
#End Region
#Region "Bill Pay Processor"

    ''' <summary>
    ''' Builds the payment context once. Each delegate forwards a processor callback to the matching
    ''' method on this form.
    ''' </summary>
    Private Sub InitPayProcessor()
        _payCtx = New BillPaymentProcessor.Context() With {
        .FocusBarcode = Sub()
                            txtbarcode.Focus()
                        End Sub,
        .LoadTranListToGrid = Sub()
                                  LoadTranListToGrid(False)
                              End Sub,
        .Update_Total_Info = Sub()
                                 Update_Total_Info()
                             End Sub,
        .Clear_New_Bill = Sub()
                              ' The processor's clear callback goes through the sync helper, so
                              ' the context's `CurrentBill` becomes the new empty bill after a
                              ' paid bill is cleared.
                              ClearNewBillAndSyncPaymentContext()
                          End Sub,
        .PrintBill = Sub(b, copies)
                         PrintBill(b, copies, False)
                     End Sub,
        .BeforePaidBillPrint = Function(bill, submitMode)
                                   ' `ProcessPaidBillZatcaForPrint` always returns True, so this
                                   ' hook never stops printing.
                                   Return ProcessPaidBillZatcaForPrint(bill, submitMode)
                               End Function,
        .OnPaidBillSubmitted = Sub(bill, submitMode)
                                    ' After a paid submit, the customer display closes the sale
                                    ' first, and then the ZATCA submit is queued on the UI thread.
                                    customerDisplay.CompleteSale(bill)
                                    StartPaidBillZatcaSubmit(bill, submitMode)
                                End Sub,
        .Show_Balance_Form = Sub(b)
                                 Show_Balance_Form(b)
                             End Sub,
        .PrintToPole = Sub(a, b, c, d)
                           ShowCustomerDisplayMessage(a, b, c, d)
                       End Sub,
        .Set_Customer_Information = Sub(dr)
                                        Call Set_Customer_Information(dr)
                                    End Sub,
        .Get_Selected_Customer_info = AddressOf Get_Selected_Customer_info,
        .Set_Terms_And_Condition = Function() As Boolean
                                       Return Set_Terms_And_Condition()
                                   End Function,
        .NetBillGetter = Function() As Double
                             Return NetBill()
                         End Function,
        .DisplayPaymentScreen = True
        }
    End Sub

    ''' <summary>
    ''' Clears the bill, then copies the fresh bill, order mode, shift, promotion and customer
    ''' fields into `_payCtx`. If the context has not been built yet, only the clear happens. Unlike
    ''' `RefreshPayCtx`, it leaves the price list, the ask flags, `user_name` and the connection as
    ''' they were.
    ''' </summary>
    Private Sub ClearNewBillAndSyncPaymentContext()
        Clear_New_Bill(-100, Nothing, False)
        If _payCtx IsNot Nothing Then
            _payCtx.CurrentBill = CurrentBill
            _payCtx.CurrentOrderMode = CurrentOrderMode
            _payCtx.shift_id = shift_id
            _payCtx.shift_date = shift_date
            _payCtx.Promotion_Query = Promotion_Query
            _payCtx.Maintainance_doc_ref = Maintainance_doc_ref
            _payCtx.serial_customer_code = serial_customer_code
            _payCtx.advacne_customer_code = advacne_customer_code
            _payCtx.advacne_customer_name = advacne_customer_name
            _payCtx.Auto_Customer_Discount_Perc = Auto_Customer_Discount_Perc
        End If
    End Sub

    ''' <summary>
    ''' Copies the form's full state into `_payCtx` before each payment. It assumes the context
    ''' exists, which `Pay_Bill` ensures by building it first.
    ''' </summary>
    Private Sub RefreshPayCtx()
        With _payCtx
            .CurrentBill = CurrentBill
            .CurrentOrderMode = CurrentOrderMode
            .Selected_Price_List = Selected_Price_List
            .shift_id = shift_id
            .shift_date = shift_date
            .Ask_Customer_Details = Ask_Customer_Details
            .Ask_Sales_Repr = Ask_Sales_Repr
            .Ask_Terms_Condition = Ask_Terms_Condition
            .advacne_customer_code = advacne_customer_code
            .advacne_customer_name = advacne_customer_name
            .serial_customer_code = serial_customer_code
            .Auto_Customer_Discount_Perc = Auto_Customer_Discount_Perc
            .Promotion_Query = Promotion_Query
            .Maintainance_doc_ref = Maintainance_doc_ref
            .DisplayPaymentScreen = True
            .user_name = user_name
            .selectedConnectionDetails = mycon.selectedConnectionDetails
        End With
        ' When the order mode sets a paid-receipt count, that count overrides the copies the
        ' processor asks for. With `countPaidReceipt` = 2 and a request for 1, two copies print;
        ' otherwise the processor's number is used. Each call replaces the print delegate set in
        ' `InitPayProcessor`.
        If CurrentOrderMode IsNot Nothing AndAlso CurrentOrderMode.countPaidReceipt > 0 Then
            _payCtx.PrintBill = Sub(b, copies)
                                    PrintBill(b, CurrentOrderMode.countPaidReceipt, False)
                                End Sub
        Else
            _payCtx.PrintBill = Sub(b, copies)
                                    PrintBill(b, copies, False)

                                End Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds the context on first use, refreshes it, shows the net total on the customer display,
    ''' and hands control to the processor. Any exception becomes a message box, and state is still
    ''' copied back in Finally.
    ''' </summary>
    Public Sub Pay_Bill(Submit_Mode As String, Optional CashCollect As Boolean = False)
        Try
            If _payCtx Is Nothing Then InitPayProcessor()
            RefreshPayCtx()
            Dim billTotal = NetBill()
            ShowCustomerDisplayMessage("Total Bill", Format(billTotal, Code.Currency_Format).ToString)
            BillPaymentProcessor.Pay_Bill(_payCtx, Submit_Mode, CashCollect)
        Catch ex As Exception
            MsgBox("Pay_Bill: " & ex.Message, "Pay_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' The processor may replace the bill and the customer fields on the context, so they
            ' are copied back here, whether or not Pay_Bill throws.
            If _payCtx IsNot Nothing Then
                Me.CurrentBill = _payCtx.CurrentBill
                Me.Promotion_Query = _payCtx.Promotion_Query
                Me.serial_customer_code = _payCtx.serial_customer_code
                Me.advacne_customer_code = _payCtx.advacne_customer_code
                Me.advacne_customer_name = _payCtx.advacne_customer_name
                Me.Auto_Customer_Discount_Perc = _payCtx.Auto_Customer_Discount_Perc
            End If
        End Try

    End Sub

    Private Function CreateCashMainZatcaStatusBadge(documentKind As String, invoiceNo As String) As frm_maxplus_zatca_submit_result
        Try
            ' Returns Nothing when the form or the badge host panel is gone, so callers must
            ' accept a Nothing badge.
            If IsDisposed OrElse pnlZatcaStatusBadgeHost Is Nothing OrElse pnlZatcaStatusBadgeHost.IsDisposed Then Return Nothing
            If InvokeRequired Then
                ' `Invoke` blocks until the UI thread has built the badge, so a background caller
                ' still gets the badge back.
                Return CType(Invoke(New Func(Of frm_maxplus_zatca_submit_result)(Function() CreateCashMainZatcaStatusBadge(documentKind, invoiceNo))), frm_maxplus_zatca_submit_result)
            End If
            ' Only one badge is shown at a time: the previous one is disposed and the host panel
            ' emptied before the new one is added.
            DisposeCashMainZatcaStatusBadge()
            pnlZatcaStatusBadgeHost.Controls.Clear()
            pnlZatcaStatusBadgeHost.Visible = True
            Dim badge As New frm_maxplus_zatca_submit_result(documentKind, invoiceNo, Branch_Code)
            badge.ConfigureEmbeddedBadge()
            badge.Dock = DockStyle.Fill
            pnlZatcaStatusBadgeHost.Controls.Add(badge)
            ' The badge is kept in `cashMainZatcaStatusBadge` so the next call, or
            ' `DisposeCashMainZatcaStatusBadge`, can remove it.
            cashMainZatcaStatusBadge = badge
            badge.Show()
            badge.BringToFront()
            Return badge
        Catch ex As Exception
            TracePosStartup("CreateCashMainZatcaStatusBadge", "ERROR", ex.GetType().Name & ": " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Disposes the current badge if it is still alive, forgets it, and empties and hides the host
    ''' panel. With no badge it only hides the panel. Errors are traced and never rethrown.
    ''' </summary>
    Private Sub DisposeCashMainZatcaStatusBadge()
        Try
            If cashMainZatcaStatusBadge IsNot Nothing Then
                If Not cashMainZatcaStatusBadge.IsDisposed Then cashMainZatcaStatusBadge.Dispose()
                cashMainZatcaStatusBadge = Nothing
            End If
            If pnlZatcaStatusBadgeHost IsNot Nothing AndAlso Not pnlZatcaStatusBadgeHost.IsDisposed Then
                pnlZatcaStatusBadgeHost.Controls.Clear()
                pnlZatcaStatusBadgeHost.Visible = False
            End If
        Catch ex As Exception
            TracePosStartup("DisposeCashMainZatcaStatusBadge", "ERROR", ex.GetType().Name & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True on every path: non-paid modes, a blank invoice number, failed processing and
    ''' exceptions. Printing therefore always goes ahead, and a failure only produces a warning.
    ''' </summary>
    Private Function ProcessPaidBillZatcaForPrint(bill As BillMasterModel, submitMode As String) As Boolean
        Try
            ' Only modes that `IsPaidCustomerPrintMode` accepts get ZATCA processing before
            ' printing.
            If Not IsPaidCustomerPrintMode(submitMode) Then Return True
            Dim invoiceNo As String = ResolvePosZatcaInvoiceNo(bill)
            If String.IsNullOrWhiteSpace(invoiceNo) Then Return True
            Dim statusMessage As String = ""
            Dim success As Boolean = MaxPlusZatcaManagementLauncher.ProcessInvoiceForPrint(Me, "POS Bill", invoiceNo, Branch_Code, statusMessage)
            If success Then Return True
            ' The status text from the launcher is passed through `RedactZatcaSubmitMessage`
            ' before it is shown.
            MsgBox("Bill posted, but Max Plus ZATCA did not return a printable QR artifact yet. Printing will continue with the existing QR fallback. Retry from Max Plus ZATCA management. " & RedactZatcaSubmitMessage(statusMessage), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        Catch ex As Exception
            TracePosStartup("ProcessPaidBillZatcaForPrint", "ERROR", ex.GetType().Name & ": " & ex.Message)
            MsgBox("Bill posted, but ZATCA pre-print processing failed. Printing will continue with the existing QR fallback. " & RedactZatcaSubmitMessage(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Runs on the UI thread, re-queuing itself with `BeginInvoke`. Unlike the badge creator's
    ''' `Invoke`, this does not block the caller. For companies that skip ZATCA it only removes any
    ''' badge. Otherwise it creates a badge and starts an interactive submit, or shows a
    ''' missing-number status in that badge.
    ''' </summary>
    Private Sub StartPaidBillZatcaSubmit(bill As BillMasterModel, submitMode As String)
        Try
            If IsDisposed Then Return
            If InvokeRequired Then
                BeginInvoke(New MethodInvoker(Sub() StartPaidBillZatcaSubmit(bill, submitMode)))
                Return
            End If
            If MaxPlusZatcaManagementLauncher.ShouldIgnoreZatcaProcessingForCurrentCompany() Then
                DisposeCashMainZatcaStatusBadge()
                Return
            End If
            Dim invoiceNo As String = ResolvePosZatcaInvoiceNo(bill)
            ' The badge is created before the invoice number is checked, so the missing-number
            ' status below also appears in it.
            Dim badge As frm_maxplus_zatca_submit_result = CreateCashMainZatcaStatusBadge("POS Bill", invoiceNo)
            If String.IsNullOrWhiteSpace(invoiceNo) Then
                MaxPlusZatcaManagementLauncher.ShowInteractiveSubmitStatus(Me, "POS Bill", "", Branch_Code, "POS bill posted, but the receipt number could not be resolved for ZATCA submission.", "missing_document", badge)
                Return
            End If
            MaxPlusZatcaManagementLauncher.StartInteractiveSubmit(Me, "POS Bill", invoiceNo, Branch_Code, Nothing, Nothing, Nothing, badge)
        Catch ex As Exception
            ' The same company check runs again on the error path, so companies that skip ZATCA
            ' never see a failure badge.
            If MaxPlusZatcaManagementLauncher.ShouldIgnoreZatcaProcessingForCurrentCompany() Then
                DisposeCashMainZatcaStatusBadge()
                Exit Sub
            End If
            TracePosStartup("StartPaidBillZatcaSubmit", "ERROR", ex.GetType().Name & ": " & ex.Message)
            ' The failure badge gets an empty invoice number, because the exception may have
            ' happened before the number was resolved.
            Dim badge As frm_maxplus_zatca_submit_result = CreateCashMainZatcaStatusBadge("POS Bill", "")
            MaxPlusZatcaManagementLauncher.ShowInteractiveSubmitFailure(Me, "POS Bill", "", Branch_Code, "POS bill posted, but ZATCA submit could not start. " & ex.Message, badge)
        End Try
    End Sub

    ''' <summary>
    ''' Redacts with a limit of 1200 and treats a null message as empty. If `Redact` throws, the
    ''' message is returned only trimmed.
    ''' </summary>
    Private Shared Function RedactZatcaSubmitMessage(message As String) As String
        Try
            Return ZatcaRedactor.Redact(If(message, ""), 1200)
        Catch
            Return If(message, "").Trim()
        End Try
    End Function
#End Region

End Class
