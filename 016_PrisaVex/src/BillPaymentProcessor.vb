' Runs checkout for a point-of-sale bill through a chain of shared steps driven by Pay_Bill.
' Pay_Bill validates the bill and runs the terms, sales-rep and customer prompts. The net amount's
' sign then picks the zero, positive or negative path. The positive and credit-note paths end in
' SubmitAndFinalize: it submits through BillMasterService, re-reads the saved bill, saves
' insurance claims, sends notifications, shows the balance form, prints, clears the screen and
' fires the paid-bill callback. All state and UI hooks travel in one Context object that the
' caller fills before calling Pay_Bill. Each step returns False to stop the chain, and every stage
' appends a timed line to a daily trace file.
Imports GreenTechConnections
Imports LanriDex
Imports GreenTechMessaging
Imports System.Data.SqlClient
Imports PrisaVex.InsuranceService
Imports PrisaVex.Services

''' <summary>
''' Holds only shared members and the nested Context and Price_List types, so callers pass a Context
''' into each call instead of keeping state in an instance.
''' </summary>
Public NotInheritable Class BillPaymentProcessor
    ''' <summary>
    ''' Serialises appends to the daily trace file so lines written from different threads do not
    ''' interleave. It guards only the file write; building the message happens outside the lock.
    ''' </summary>
    Private Shared ReadOnly PayBillTraceLock As New Object

    ''' <summary>
    ''' The private constructor, together with NotInheritable, means no instance can be created;
    ''' everything is reached through the shared methods.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Flattens text so a trace entry stays on one line. Each CR and LF becomes a space and the
    ''' ends are trimmed, so "a" &amp; vbCrLf &amp; "b " becomes "a  b". Nothing becomes an empty
    ''' string, so callers can pass unchecked values.
    ''' </summary>
    Private Shared Function CleanPayBillTraceText(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace(ChrW(13), " "c).Replace(ChrW(10), " "c).Trim()
    End Function

    ''' <summary>
    ''' Gives the line count for trace output: 0 when the model or its TranList is missing, and -1
    ''' when reading the count throws. This lets a log reader tell "no lines" apart from
    ''' "unreadable".
    ''' </summary>
    Private Shared Function GetTraceTransactionCount(model As LanriDex.BillMasterModel) As Integer
        Try
            If model Is Nothing OrElse model.TranList Is Nothing Then Return 0
            Return model.TranList.Count
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same rule as the transaction count, applied to PaymentList: 0 for missing, -1 when reading
    ''' the count fails.
    ''' </summary>
    Private Shared Function GetTracePaymentCount(model As LanriDex.BillMasterModel) As Integer
        Try
            If model Is Nothing OrElse model.PaymentList Is Nothing Then Return 0
            Return model.PaymentList.Count
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string both for a missing bill number and for any exception, so building a
    ''' trace line can never throw out of a payment step.
    ''' </summary>
    Private Shared Function GetTraceBillNo(model As LanriDex.BillMasterModel) As String
        Try
            If model Is Nothing OrElse model.Bill Is Nothing OrElse model.Bill.BillNo Is Nothing Then Return ""
            Return Convert.ToString(model.Bill.BillNo)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the semicolon-separated snapshot added to most trace lines, for example
    ''' "submitMode=P; displayPaymentScreen=True; tranCount=3; paymentCount=1; billNo=1042". A
    ''' Nothing ctx gives displayPaymentScreen=unknown, and a Nothing bill gives counts of 0 and an
    ''' empty bill number, so it is safe to call before null checks.
    ''' </summary>
    Private Shared Function BuildPayBillTraceState(ctx As BillPaymentProcessor.Context, bill As LanriDex.BillMasterModel, Optional submitMode As String = Nothing) As String
        Dim displayPayment As String = "unknown"
        If ctx IsNot Nothing Then displayPayment = ctx.DisplayPaymentScreen.ToString()
        Return "submitMode=" & CleanPayBillTraceText(submitMode) &
               "; displayPaymentScreen=" & displayPayment &
               "; tranCount=" & GetTraceTransactionCount(bill).ToString() &
               "; paymentCount=" & GetTracePaymentCount(bill).ToString() &
               "; billNo=" & CleanPayBillTraceText(GetTraceBillNo(bill))
    End Function

    ''' <summary>
    ''' Summarises the result of BillMasterService.Submit_bill for the trace. It shows the Status
    ''' flag and the bill number and counts read from the returned billModel. A Nothing status gives
    ''' a fixed "null" marker, and any exception gives "unavailable".
    ''' </summary>
    Private Shared Function GetSubmitStatusText(status As BillMasterService.SubmitStatus) As String
        Try
            If status Is Nothing Then Return "submitStatus=null"
            Return "submitStatus=" & status.Status.ToString() &
                   "; submittedBillNo=" & CleanPayBillTraceText(GetTraceBillNo(status.billModel)) &
                   "; submittedTranCount=" & GetTraceTransactionCount(status.billModel).ToString() &
                   "; submittedPaymentCount=" & GetTracePaymentCount(status.billModel).ToString()
        Catch
            Return "submitStatus=unavailable"
        End Try
    End Function

    ''' <summary>
    ''' Appends one line to logs\pos-startup-trace-yyyyMMdd.log under the application's startup
    ''' folder, creating the folder on first use. The line format is timestamp | T&lt;managed thread
    ''' id&gt; | BillPaymentProcessor.&lt;process&gt; | &lt;stage&gt;, with " | details" added only
    ''' when details are not blank. Every failure (permissions, a locked file, a full disk) is
    ''' swallowed, so tracing can never interrupt a payment.
    ''' </summary>
    Private Shared Sub TracePayBill(processName As String, stage As String, Optional details As String = Nothing)
        Try
            Dim logDirectory As String = IO.Path.Combine(Application.StartupPath, "logs")
            If Not IO.Directory.Exists(logDirectory) Then IO.Directory.CreateDirectory(logDirectory)
            Dim detailText As String = If(String.IsNullOrWhiteSpace(details), "", " | " & CleanPayBillTraceText(details))
            Dim message As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") &
                                    " | T" & Threading.Thread.CurrentThread.ManagedThreadId.ToString() &
                                    " | BillPaymentProcessor." & CleanPayBillTraceText(processName) &
                                    " | " & CleanPayBillTraceText(stage) & detailText
            SyncLock PayBillTraceLock
                ' The file name is computed at write time, separately from the timestamp above. An
                ' entry written just after midnight therefore lands in the next day's file.
                IO.File.AppendAllText(IO.Path.Combine(logDirectory, "pos-startup-trace-" & DateTime.Now.ToString("yyyyMMdd") & ".log"), message & Environment.NewLine, System.Text.Encoding.UTF8)
            End SyncLock
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A name and code pair for the active price list. In this class only Code is read, when it is
    ''' handed to the promotion engine.
    ''' </summary>
    Public Structure Price_List
        Public Name As String
        Public Code As String
    End Structure
    ''' <summary>
    ''' Per-checkout state and hooks shared by all steps. CurrentBill may be replaced by
    ''' ApplyPromotions. The customer fields are written by Sell_serial_items, and
    ''' DisplayPaymentScreen is set False by the credit-note path. Every delegate is optional: each
    ''' call site checks for Nothing and skips the hook, except Set_Terms_And_Condition, whose
    ''' absence blocks payment when terms are required.
    ''' </summary>
    Public Class Context
        Public Property CurrentBill As LanriDex.BillMasterModel
        Public Property CurrentOrderMode As LanriDex.OrderModeModel
        Public Property Selected_Price_List As Price_List

        ''' <summary>
        ''' Both values are passed unchanged to Submit_bill. shift_date also goes to the promotion
        ''' engine and to the built-in payment form.
        ''' </summary>
        Public Property shift_id As Integer
        Public Property shift_date As String

        ''' <summary>
        ''' These flags gate the prompts. Ask_Customer_Details forces the customer picker even
        ''' without serial lines. Ask_Sales_Repr enables the sales-rep picker. Ask_Terms_Condition
        ''' enables the terms check in HandleTermsAndConditions.
        ''' </summary>
        Public Property Ask_Customer_Details As Boolean
        Public Property Ask_Sales_Repr As Boolean
        Public Property Ask_Terms_Condition As Boolean

        ''' <summary>
        ''' Spelled as they stand. When the advance code is non-empty, Sell_serial_items copies it
        ''' into serial_customer_code and skips the picker. A successful pick fills all three fields
        ''' from the chosen customer's id and name.
        ''' </summary>
        Public Property advacne_customer_code As String
        Public Property advacne_customer_name As String
        Public Property serial_customer_code As String

        ''' <summary>
        ''' Filled from the customer picker's discount box, with a default of 0 through
        ''' mycon.IsNull.
        ''' </summary>
        Public Property Auto_Customer_Discount_Perc As Decimal
        ''' <summary>
        ''' Promotion_Query is overwritten by ApplyPromotions after an accepted promotion and then
        ''' passed to Submit_bill. Maintainance_doc_ref is passed to Submit_bill unchanged.
        ''' </summary>
        Public Property Promotion_Query As String
        Public Property Maintainance_doc_ref As String
        Public Property user_name As String
        Public Property selectedConnectionDetails As GreenTechConnection

        ' UI actions
        Public Property FocusBarcode As Action
        ''' <summary>
        ''' When set, this replaces the built-in frmPaymentScreen, and its Boolean result alone
        ''' decides whether submission goes ahead.
        ''' </summary>
        Public Property ShowPaymentScreen As Func(Of BillMasterModel, Boolean)
        ''' <summary>
        ''' SubmitAndFinalize and HandleZeroBill call PrintBill with the bill and a receipt count
        ''' taken from the order mode: countPaidReceipt for paid modes and countHoldReceipt for "H".
        ''' </summary>
        Public Property PrintToPole As Action(Of String, String, String, String)
        Public Property LoadTranListToGrid As Action
        Public Property Update_Total_Info As Action
        Public Property Clear_New_Bill As Action
        Public Property PrintBill As Action(Of BillMasterModel, Integer)
        Public Property Show_Balance_Form As Action(Of BillMasterModel)
        ''' <summary>
        ''' OnPaidBillSubmitted runs after the screen is cleared and only for the modes accepted by
        ''' IsPaidZatcaSubmitMode; any exception from it is traced and ignored. If
        ''' BeforePaidBillPrint returns False or throws, printing is skipped, but the bill is still
        ''' submitted.
        ''' </summary>
        Public Property OnPaidBillSubmitted As Action(Of BillMasterModel, String)
        Public Property BeforePaidBillPrint As Func(Of BillMasterModel, String, Boolean)

        ' Customer functions
        Public Property Set_Customer_Information As Action(Of DataRow)
        ''' <summary>
        ''' When Get_Selected_Customer_info is unset, Sell_serial_items falls back to
        ''' Code.Get_Selected_Customer_info. The returned Object is assigned to a DataRow variable.
        ''' </summary>
        Public Property Get_Selected_Customer_info As Func(Of String, Object)
        ''' <summary>
        ''' Consulted only when terms are required and the bill carries no terms text. Its result
        ''' becomes the step's result.
        ''' </summary>
        Public Property Set_Terms_And_Condition As Func(Of Boolean)
        ''' <summary>
        ''' NetBill prefers this getter over the bill header's NetAmt. An exception from the getter
        ''' yields 0, which sends Pay_Bill down the zero-bill path.
        ''' </summary>
        Public Property NetBillGetter As Func(Of Double)
        ''' <summary>
        ''' Defaults to True. The credit-note path sets it False, and nothing in this class sets it
        ''' back, so it stays False on that Context unless the caller resets it.
        ''' </summary>
        Public Property DisplayPaymentScreen As Boolean = True

    End Class
    ''' <summary>
    ''' True when any line carries a serial that is neither empty nor "0". For example, serials "",
    ''' "0" and "SN12" give True. A missing context, bill or line list gives False, and an exception
    ''' is shown to the user and also treated as False.
    ''' </summary>
    Shared Function Is_Serial_Bill(ctx As Context) As Boolean
        Try
            If ctx Is Nothing OrElse ctx.CurrentBill Is Nothing OrElse ctx.CurrentBill.TranList Is Nothing Then
                Return False
            End If

            Return ctx.CurrentBill.TranList.Any(Function(t) Not String.IsNullOrEmpty(t.Serial) AndAlso t.Serial <> "0")
        Catch ex As Exception
            Code.MsgBox("Is_Serial_Bill: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Makes sure a customer is attached when one is needed. An advance customer wins at once and
    ''' returns True. Otherwise, if the bill has serial lines or Ask_Customer_Details is set, and no
    ''' serial customer is chosen yet, the customer picker opens. Cancelling the picker returns
    ''' False, which ends Pay_Bill. In every other case it returns True and changes nothing.
    ''' </summary>
    Shared Function Sell_serial_items(ctx As Context) As Boolean
        Dim methodName As String = "Sell_serial_items"

        Try
            If ctx Is Nothing Then Return False

            ' If advance customer set, use it as the serial customer
            If mycon.IsNull(ctx.advacne_customer_code, "") <> "" Then
                ctx.serial_customer_code = ctx.advacne_customer_code
                Return True
            End If

            ' Ask for customer if required
            If (Is_Serial_Bill(ctx) OrElse ctx.Ask_Customer_Details) AndAlso mycon.IsNull(ctx.serial_customer_code, "") = "" Then
                ' The form is disposed when the Using block ends, including on the early returns
                ' inside it.
                Using frm As New pop_pos_customer()
                    frm.load_customer(ctx.serial_customer_code)
                    If frm.ShowDialog() = DialogResult.OK Then
                        Dim drinfo As DataRow = Nothing

                        ' Use ctx function if available
                        If ctx.Get_Selected_Customer_info IsNot Nothing Then
                            ' The customer row is looked up by the id shown in the form's id box
                            ' after the dialog closes with OK.
                            drinfo = ctx.Get_Selected_Customer_info.Invoke(frm.txt_id.Text)
                        Else
                            drinfo = Code.Get_Selected_Customer_info(frm.txt_id.Text)
                        End If

                        ' Set customer info if ctx provides a setter
                        If ctx.Set_Customer_Information IsNot Nothing Then
                            ctx.Set_Customer_Information.Invoke(drinfo)
                        End If

                        ' Set discount
                        ctx.Auto_Customer_Discount_Perc = mycon.IsNull(frm.txt_discount.Text, 0)

                        ' Set customer info fields
                        ctx.serial_customer_code = frm.txt_id.Text
                        ' Setting the advance code as well means a later call on the same Context
                        ' takes the early return and does not prompt again.
                        ctx.advacne_customer_code = frm.txt_id.Text
                        ctx.advacne_customer_name = frm.txt_name.Text

                        ' Update total info if ctx provides
                        If ctx.Update_Total_Info IsNot Nothing Then
                            ctx.Update_Total_Info.Invoke()
                        End If

                        Return True
                    Else
                        Return False
                    End If
                End Using
            End If

            ' Default return
            Return True

        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The meaning is inverted against the name: it returns False when at least one line already
    ''' has a SalesMan, and True when none do. It also returns True when there is nothing to check
    ''' or an error occurs. HandleSalesRepresentative reads True as "a rep still has to be chosen".
    ''' </summary>
    Shared Function Get_Tran_Sales_Repr(ctx As Context) As Boolean
        Try
            If ctx Is Nothing OrElse ctx.CurrentBill Is Nothing OrElse ctx.CurrentBill.TranList Is Nothing Then
                Return True
            End If

            If ctx.CurrentBill.TranList.Any(Function(t) Not String.IsNullOrEmpty(t.SalesMan)) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox("Get_Tran_Sales_Repr: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Asks for a sales rep only when Ask_Sales_Repr is set and no line has a salesman yet. The
    ''' chosen waiter is stamped on the bill header and on every line. Cancelling returns False and
    ''' ends Pay_Bill. Any exception is shown and also returns False.
    ''' </summary>
    Shared Function HandleSalesRepresentative(ctx As Context) As Boolean
        Dim methodName As String = "HandleSalesRepresentative"
        Try
            If ctx Is Nothing Then Return False

            ' 1. Check if you should ask for a sales representative
            If Not ctx.Ask_Sales_Repr Then
                Return True
            End If

            ' 2. Check the current bill for transactions needing a rep
            If Not Get_Tran_Sales_Repr(ctx) Then
                ' Get_Tran_Sales_Repr returns False if a transaction already has a rep
                Return True
            End If

            ' 3. Ask user to select a sales rep
            Using frm As New Selectwaiter()
                ' CInt needs a numeric bill number. A non-numeric or missing number throws here,
                ' and the Catch below reports it and stops the payment.
                frm.bill_id = CInt(ctx.CurrentBill.Bill.BillNo) ' Use context value
                frm.Waiters1.SelectionMode = SelectionMode.One
                frm.Show_Login = False

                If frm.ShowDialog() = DialogResult.OK Then
                    ' Assumes an item is selected and that it is a Waiters.MyItem. Otherwise the
                    ' cast throws and the Catch returns False.
                    Dim waiter = DirectCast(frm.Waiters1.SelectedItem, Waiters.MyItem)

                    ' Set bill-level waiter
                    ctx.CurrentBill.Bill.WaiterId = waiter.Id
                    ctx.CurrentBill.Bill.WaiterPerc = waiter.commision
                    ctx.CurrentBill.Bill.SalesMan = waiter.name

                    ' Set transaction-level sales rep & commission
                    For Each BillTran In ctx.CurrentBill.TranList
                        BillTran.SalesMan = waiter.name
                        BillTran.SalesRep = waiter.Id
                        BillTran.RepPerc = waiter.commision
                        ' Each line's commission is the commission percentage of its NetPrice,
                        ' passed through Code.Currency and converted to Decimal. For example, 2.5
                        ' percent on a NetPrice of 80 gives 2.5 / 100 * 80 = 2 before
                        ' Code.Currency.
                        BillTran.CommissionAmt = CType(Code.Currency((waiter.commision / 100 * BillTran.NetPrice), False), Decimal)
                    Next

                    Return True
                Else
                    ' User cancelled
                    Return False
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Shared Sub Send_Submit_SMS(confg As SMS_Configurations.SMSStatus, mode As GreenTechMessaging.cls_sms.SMS_Mode, cust_mobile As String, bill_no As String, cust_name As String, giftcardref As String, otherbalance As Double, totalbillamount As Double)
        Dim methodName As String = "Send_Submit_SMS"
        Try
            Dim sms_obj As SMS_Configurations = Code.Get_SMS_Configurations(confg)
            If sms_obj Is Nothing Then
                Return
            End If

            If sms_obj.auto_send_sms = False Then
                Return
            End If

            Return
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return
        End Try
    End Sub
    Shared Sub Send_sms(mode As GreenTechMessaging.cls_sms.SMS_Mode, cust_mobile As String, bill_no As String, cust_name As String, giftcardref As String, otherbalance As Double, totalbillamount As Double)
        Dim methodName As String = "Send_sms"
        Try
            Dim sms_obj As SMS_Configurations = Code.Get_SMS_Configurations(SMS_Configurations.SMSStatus.For_Coupon)
            If sms_obj Is Nothing Then
                Return
            End If

            If sms_obj.auto_send_sms = False Then
                Return
            End If

            Return
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Checkout entry point. It runs the steps in order: bill check, terms, sales rep, serial
    ''' customer, then a branch on the net amount. Any step returning False stops it quietly. The
    ''' positive and negative handlers each receive a Clone of CurrentBill, not the screen's own
    ''' bill object. The Finally block always traces END and refocuses the barcode field, even after
    ''' early returns and errors.
    ''' </summary>
    Shared Sub Pay_Bill(ctx As Context, Submit_Mode As String, Optional CashCollect As Boolean = False)

        Dim methodName As String = "Pay_Bill"
        ' One stopwatch spans the whole call, so every stage's trace shows the milliseconds
        ' elapsed since checkout began.
        Dim payBillSw As Stopwatch = Stopwatch.StartNew()

        Try
            ' The BEGIN trace is written before the ctx null check. This works because
            ' BuildPayBillTraceState tolerates a Nothing context and a Nothing bill.
            TracePayBill("Pay_Bill", "BEGIN", "cashCollect=" & CashCollect.ToString() & "; " & BuildPayBillTraceState(ctx, If(ctx Is Nothing, Nothing, ctx.CurrentBill), Submit_Mode))
            If ctx Is Nothing Then
                TracePayBill("Pay_Bill", "NO_CONTEXT", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString())
                Return
            End If
            ' A bill needs at least one transaction line. An empty bill returns without any
            ' message; it is only traced.
            If Not IsValidBill(ctx) Then
                TracePayBill("Pay_Bill", "INVALID_BILL", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, ctx.CurrentBill, Submit_Mode))
                Return
            End If

            ' Capture selected order mode locally
            Dim selectedMode = ctx.CurrentOrderMode
            TracePayBill("Pay_Bill", "TERMS_BEGIN", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, ctx.CurrentBill, Submit_Mode))
            If Not HandleTermsAndConditions(ctx) Then
                Return
            End If
            TracePayBill("Pay_Bill", "TERMS_END", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString())
            TracePayBill("Pay_Bill", "SALES_REP_BEGIN", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, ctx.CurrentBill, Submit_Mode))
            If Not HandleSalesRepresentative(ctx) Then
                Return
            End If
            TracePayBill("Pay_Bill", "SALES_REP_END", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString())
            TracePayBill("Pay_Bill", "SERIAL_VALIDATION_BEGIN", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, ctx.CurrentBill, Submit_Mode))
            If Not ValidateSerialItems(ctx) Then
                Return
            End If
            TracePayBill("Pay_Bill", "SERIAL_VALIDATION_END", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString())
            ' NetBill prefers ctx.NetBillGetter. The comparison is exact, so 0.001 takes the
            ' positive path and -0.001 the negative one.
            Dim netAmount As Double = NetBill(ctx)
            Dim netSign As String = If(netAmount = 0, "Zero", If(netAmount > 0, "Positive", "Negative"))
            TracePayBill("Pay_Bill", "NET_BILL_EVALUATED", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString() & "; netSign=" & netSign & "; " & BuildPayBillTraceState(ctx, ctx.CurrentBill, Submit_Mode))

            ' Zero bill
            If netAmount = 0 Then
                ' The zero path shows its own prompt and submits without the payment screen or
                ' promotions.
                HandleZeroBill(ctx)
                Return
            End If

            ' Positive bill
            If netAmount > 0 Then

                ' HandlePositiveBill re-clones CurrentBill after promotions, keeping only the
                ' BillType of this clone.
                If Not HandlePositiveBill(ctx, ctx.CurrentBill.Clone(), Submit_Mode, selectedMode) Then
                    Return
                End If

            Else
                ' Negative bill
                If Not HandleNegativeBill(ctx, ctx.CurrentBill.Clone(), Submit_Mode, selectedMode) Then
                    Return
                End If

            End If

        Catch ex As Exception
            TracePayBill("Pay_Bill", "ERROR", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            TracePayBill("Pay_Bill", "END", "elapsedMs=" & payBillSw.ElapsedMilliseconds.ToString())
            If ctx IsNot Nothing AndAlso ctx.FocusBarcode IsNot Nothing Then
                ctx.FocusBarcode.Invoke()
            End If
        End Try
    End Sub

#Region "Negative Bill Handling"


    ''' <summary>
    ''' Marks the clone as a credit note ("CN") and then asks the user what to do. "other" goes
    ''' through the normal payment path, and HandlePositiveBill carries the CN type across its
    ''' re-clone. "note" issues a credit note without the payment screen. Cancelling, or any other
    ''' mode value, returns False.
    ''' </summary>
    Private Shared Function HandleNegativeBill(ctx As Context,
                                      _billModel As BillMasterModel,
                                      Submit_Mode As String,
                                      selectedMode As LanriDex.OrderModeModel) As Boolean

        If _billModel Is Nothing OrElse _billModel.Bill Is Nothing Then
            Return False
        End If

        _billModel.Bill.BillType = "CN"
        Using Frm As New frm_credit_note_message
            If Frm.ShowDialog = DialogResult.OK Then
                Select Case Frm.Mode
                    Case "other"
                        Return HandlePositiveBill(ctx, _billModel, Submit_Mode, selectedMode)
                    Case "note"
                        Return ProcessCreditNoteForNegativeBill(ctx, _billModel, Submit_Mode, selectedMode)
                End Select
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Issues a credit note for a negative bill. The payment screen is switched off, and the bill
    ''' is submitted with a callback that creates the note and replaces the payments. A NetAmt of
    ''' zero or more returns True without submitting. That test reads the clone's own NetAmt, not
    ''' NetBillGetter.
    ''' </summary>
    Private Shared Function ProcessCreditNoteForNegativeBill(ctx As Context,
                                       _billModel As BillMasterModel,
                                       Submit_Mode As String,
                                       selectedMode As LanriDex.OrderModeModel) As Boolean
        Dim methodName As String = "ProcessCreditNoteForNegativeBill"
        If ctx Is Nothing OrElse _billModel Is Nothing OrElse _billModel.Bill Is Nothing Then
            Return False
        End If

        If _billModel.Bill.NetAmt >= 0 Then
            Return True
        End If

        Try


            _billModel.Bill.BillType = "CN"
            Dim creditNoteNo As String = String.Empty
            ' Only HandlePositiveBill reads this flag, so here it shows in the trace state. It
            ' also stays False for later checkouts that use the same Context.
            ctx.DisplayPaymentScreen = False
            ' Submit + Finalize
            TracePayBill("ProcessCreditNoteForNegativeBill", "BEGIN", BuildPayBillTraceState(ctx, _billModel, Submit_Mode))
            ' The lambda stores the number returned by PrepareCreditNotePaymentForNegativeBill in
            ' the local creditNoteNo, so the END trace below can log it. If Submit_bill never
            ' calls the callback, the value stays empty.
            If Not SubmitAndFinalize(ctx, _billModel, Submit_Mode, selectedMode, Sub(cmd, model, newBillNo, branchCode) creditNoteNo = PrepareCreditNotePaymentForNegativeBill(cmd, model, newBillNo, branchCode)) Then
                TracePayBill("ProcessCreditNoteForNegativeBill", "SUBMIT_FAILED", BuildPayBillTraceState(ctx, _billModel, Submit_Mode))
                Return False
            End If
            TracePayBill("ProcessCreditNoteForNegativeBill", "END", "creditNoteNo=" & CleanPayBillTraceText(creditNoteNo) & "; " & BuildPayBillTraceState(ctx, _billModel, Submit_Mode))
            Return True

        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs as the pre-process callback of Submit_bill with the submit's SqlCommand. Every failure
    ''' is raised as an exception, because the callback returns only the note number. The credit
    ''' equals the absolute net amount: a NetAmt of -125.50 gives a credit of 125.50. Existing
    ''' payments are cleared and replaced by one "CN" payment of 125.50 at rate 1, with the note
    ''' number as its CardNo.
    ''' </summary>
    Private Shared Function PrepareCreditNotePaymentForNegativeBill(cmd As SqlClient.SqlCommand,
                                                                   model As BillMasterModel,
                                                                   newBillNo As Integer,
                                                                   branchCode As String) As String
        If cmd Is Nothing Then
            Throw New InvalidOperationException("Credit-note command is not available.")
        End If

        If model Is Nothing OrElse model.Bill Is Nothing Then
            Throw New InvalidOperationException("Credit-note bill model is not available.")
        End If

        If newBillNo <= 0 Then
            Throw New InvalidOperationException("Credit-note bill number was not generated.")
        End If

        Dim creditAmount As Double = Math.Abs(model.Bill.NetAmt)
        If creditAmount <= 0 Then
            Throw New InvalidOperationException("Credit-note amount must be greater than zero.")
        End If

        ' Generate_Credit_Note catches its own errors and returns an empty string. The blank check
        ' below turns that result into an exception here.
        Dim creditNoteNo As String = Generate_Credit_Note(cmd, newBillNo, creditAmount, branchCode)
        If String.IsNullOrWhiteSpace(creditNoteNo) Then
            Throw New InvalidOperationException("Credit-note number could not be generated.")
        End If

        If model.PaymentList Is Nothing Then
            model.PaymentList = New List(Of PaymentDetail)
        End If

        ' The header's bill number, type and credit-note fields are set to the generated values
        ' before the single payment line is built.
        model.Bill.BillNo = newBillNo.ToString()
        model.Bill.BillType = "CN"
        model.Bill.CnNo = creditNoteNo
        model.Bill.CnAmt = creditAmount

        model.PaymentList.Clear()
        model.PaymentList.Add(New PaymentDetail With {
            .PaymentName = "Credit Note",
            .PaymentGiven = creditAmount,
            .FcAmt = creditAmount,
            .LcAmt = creditAmount,
            .PayMode = "CN",
            .PAYMODETYPE = "CN",
            .PayType = "O",
            .CardNo = creditNoteNo,
            .BillNo = newBillNo,
            .OtherBalance = 0.0,
            .Rate = 1.0,
            .posID = Code.pos_id
        })

        Return creditNoteNo
    End Function
    ''' <summary>
    ''' Public wrapper around BillPaymentRepository.GenerateCreditNote. A blank branchCode falls
    ''' back to Code.Branch_Code, and the Double amount is converted with CDec. SQL and other errors
    ''' are shown to the user and returned as an empty string, so callers must test for empty.
    ''' </summary>
    Public Shared Function Generate_Credit_Note(cmd As SqlClient.SqlCommand, new_bill_no As Integer, netbill As Double, Optional branchCode As String = Nothing) As String
        Dim methodName As String = "Generate_Credit_Note"
        Try
            Return BillPaymentRepository.GenerateCreditNote(cmd, new_bill_no, CDec(netbill), If(String.IsNullOrWhiteSpace(branchCode), Code.Branch_Code, branchCode))
        Catch sqlex As SqlClient.SqlException
            Code.MsgBox(methodName & " (SQL): " & sqlex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function
#End Region

#Region "Zero bill handling"
    ''' <summary>
    ''' Handles a zero-net bill. On Yes, a clone is submitted directly as "P", without promotions,
    ''' payment screen, insurance claims, SMS or notifications. It then prints if the pre-print
    ''' check passes and clears the screen. On No, or when the submit fails, the bill stays on
    ''' screen and no extra message is shown.
    ''' </summary>
    Private Shared Sub HandleZeroBill(ctx As Context)
        Dim methodName As String = "HandleZeroBill"
        Try
            Select Case Code.MsgBox("Total Bill Is Zero Amount. Do You Want To Print Bill?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.DefaultButton1)
                Case MsgBoxResult.Yes
                    If ctx Is Nothing OrElse ctx.CurrentBill Is Nothing Then Return
                    ' Submit bill (paid zero)
                    Dim m_bill_x As BillMasterService.SubmitStatus =
                        BillMasterService.Submit_bill(
                            ctx.selectedConnectionDetails,
                            ctx.CurrentBill.Clone(), ctx.shift_id, ctx.shift_date, "P",
                            Code.Branch_Code, Code.usr_id, Code.pos_id, Code.Default_Location_Code, ctx.user_name,
                            Code.Default_Currency_Code, Code.GlobalDatedFromat, ctx.Promotion_Query,
                            ctx.Maintainance_doc_ref, 0, True, Nothing, "")
                    If m_bill_x IsNot Nothing AndAlso m_bill_x.Status Then
                        If CanPrintPaidBill(ctx, m_bill_x.billModel, "P") Then
                            ' Reads ctx.CurrentOrderMode directly. If it is Nothing this throws,
                            ' and the Catch below reports the error after the bill has already
                            ' been submitted.
                            If ctx.PrintBill IsNot Nothing Then ctx.PrintBill.Invoke(m_bill_x.billModel, ctx.CurrentOrderMode.countPaidReceipt)
                        Else
                            TracePayBill("HandleZeroBill", "PRINT_BILL_SKIPPED_ZATCA", BuildPayBillTraceState(ctx, m_bill_x.billModel, "P"))
                        End If
                        If ctx.Clear_New_Bill IsNot Nothing Then ctx.Clear_New_Bill.Invoke()
                    End If
            End Select

        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

#Region "Positive & Helpers"
    ''' <summary>
    ''' Wraps Sell_serial_items so that an unexpected exception is reported under this step's name
    ''' and stops Pay_Bill.
    ''' </summary>
    Private Shared Function ValidateSerialItems(ctx As Context) As Boolean
        Dim methodName As String = "ValidateSerialItems"
        Try
            If Not Sell_serial_items(ctx) Then Return False

            Return True
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A valid bill needs a context, a bill and at least one transaction line. The same rule is
    ''' checked again in SubmitAndFinalize on the bill being submitted.
    ''' </summary>
    Private Shared Function IsValidBill(ctx As Context) As Boolean
        Return ctx IsNot Nothing AndAlso ctx.CurrentBill IsNot Nothing AndAlso ctx.CurrentBill.TranList IsNot Nothing AndAlso ctx.CurrentBill.TranList.Count > 0
    End Function

    ''' <summary>
    ''' With no hook set, printing is allowed. If the hook throws, a warning is shown and False is
    ''' returned, so the print is skipped while the already-submitted bill stands.
    ''' </summary>
    Private Shared Function CanPrintPaidBill(ctx As Context, bill As BillMasterModel, submitMode As String) As Boolean
        If ctx Is Nothing OrElse ctx.BeforePaidBillPrint Is Nothing Then Return True
        Try
            Return ctx.BeforePaidBillPrint.Invoke(bill, submitMode)
        Catch ex As Exception
            TracePayBill("CanPrintPaidBill", "ERROR", ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox("ZATCA pre-print check failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.DefaultButton1)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Terms are enforced only when Ask_Terms_Condition is set and both the English and the Arabic
    ''' terms text on the bill are blank. The delegate then decides the result, and a missing
    ''' delegate blocks payment. A missing bill header throws here, and the Catch reports it and
    ''' returns False.
    ''' </summary>
    Private Shared Function HandleTermsAndConditions(ctx As Context) As Boolean
        Dim methodName As String = "HandleTermsAndConditions"
        Try
            If ctx Is Nothing Then Return False
            If ctx.Ask_Terms_Condition = False Then Return True
            If String.IsNullOrWhiteSpace(ctx.CurrentBill.Bill.ConditionEnDetails) AndAlso String.IsNullOrWhiteSpace(ctx.CurrentBill.Bill.ConditionArDetails) Then
                If ctx.Set_Terms_And_Condition Is Nothing Then Return False
                Return ctx.Set_Terms_And_Condition.Invoke()
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The positive payment path: apply promotions, rebuild the bill from CurrentBill, show the
    ''' payment screen if enabled, then submit and finalize. Any False result or exception ends the
    ''' path with False, and Pay_Bill then stops.
    ''' </summary>
    Private Shared Function HandlePositiveBill(
      ctx As Context,
      paymentBill As LanriDex.BillMasterModel,
      Submit_Mode As String,
      selectedMode As LanriDex.OrderModeModel
  ) As Boolean

        Dim methodName As String = "HandlePositiveBill"
        Dim positiveBillSw As Stopwatch = Stopwatch.StartNew()

        Try
            TracePayBill("HandlePositiveBill", "BEGIN", BuildPayBillTraceState(ctx, paymentBill, Submit_Mode))
            TracePayBill("HandlePositiveBill", "APPLY_PROMOTIONS_BEGIN", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, paymentBill, Submit_Mode))
            If Not ApplyPromotions(ctx) Then
                TracePayBill("HandlePositiveBill", "APPLY_PROMOTIONS_CANCELLED", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString())
                Return False
            End If
            ' ApplyPromotions may replace ctx.CurrentBill, which leaves the incoming clone stale.
            ' A fresh clone is taken and only the earlier BillType is copied onto it. This is how
            ' "CN" set by HandleNegativeBill survives into the submission.
            Dim paymentBillType As String = paymentBill?.Bill?.BillType
            paymentBill = ctx.CurrentBill.Clone()
            If paymentBill.Bill IsNot Nothing AndAlso paymentBillType IsNot Nothing Then paymentBill.Bill.BillType = paymentBillType
            TracePayBill("HandlePositiveBill", "APPLY_PROMOTIONS_END", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, paymentBill, Submit_Mode))
            ' When the screen is off, the bill is submitted with whatever payment lines the fresh
            ' clone already holds.
            If ctx.DisplayPaymentScreen Then
                TracePayBill("HandlePositiveBill", "PAYMENT_SCREEN_BEGIN", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, paymentBill, Submit_Mode))
                ' The bill object handed to the payment screen is the same one passed to
                ' SubmitAndFinalize next, so changes made to that object's contents carry into the
                ' submit.
                If Not ShowPaymentScreen_Default(ctx, paymentBill) Then
                    TracePayBill("HandlePositiveBill", "PAYMENT_SCREEN_CANCELLED", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString())
                    Return False
                End If
                TracePayBill("HandlePositiveBill", "PAYMENT_SCREEN_END", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, paymentBill, Submit_Mode))
            End If
            TracePayBill("HandlePositiveBill", "SUBMIT_AND_FINALIZE_BEGIN", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, paymentBill, Submit_Mode))
            If Not SubmitAndFinalize(ctx, paymentBill, Submit_Mode, selectedMode) Then
                TracePayBill("HandlePositiveBill", "SUBMIT_AND_FINALIZE_FAILED", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString())
                Return False
            End If
            TracePayBill("HandlePositiveBill", "SUBMIT_AND_FINALIZE_END", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString())
            TracePayBill("HandlePositiveBill", "END", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; result=True")
            Return True
        Catch ex As Exception
            TracePayBill("HandlePositiveBill", "ERROR", "elapsedMs=" & positiveBillSw.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Runs the promotion engine on the current bill with the price list code and the shift date.
    ''' If Apply_Promotions returns False, payment stops. An OK dialog result adopts the engine's
    ''' bill and query and refreshes the grid and totals. Any other dialog result continues with the
    ''' bill unchanged.
    ''' </summary>
    Private Shared Function ApplyPromotions(ctx As Context) As Boolean
        Dim methodName As String = "ApplyPromotions"
        Try
            If ctx Is Nothing OrElse ctx.CurrentBill Is Nothing Then Return False

            Dim ml As New cls_Promotion() With {
                .Selected_Price_List = ctx.Selected_Price_List.Code,
                .shift_date = ctx.shift_date,
                .currentBill = ctx.CurrentBill
            }

            If Not ml.Apply_Promotions() Then Return False

            Select Case ml.DialogResult
                Case DialogResult.OK
                    If ml.promotion_mode = "Qty" OrElse ml.promotion_mode = "Item_Qty_Points" Then
                        Dim netamt As Double = NetBill(ctx)
                    End If
                    ' The query saved here is later passed to Submit_bill by SubmitAndFinalize and
                    ' HandleZeroBill.
                    ctx.Promotion_Query = ml.promotion_query
                    ' Replacing CurrentBill here is why HandlePositiveBill clones again after this
                    ' call.
                    ctx.CurrentBill = ml.currentBill

                    If ctx.LoadTranListToGrid IsNot Nothing Then ctx.LoadTranListToGrid.Invoke()
                    If ctx.Update_Total_Info IsNot Nothing Then ctx.Update_Total_Info.Invoke()
                    Return True
                Case Else
                    Return True
            End Select
        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses ctx.ShowPaymentScreen when it is set; otherwise it opens frmPaymentScreen. Only an OK
    ''' result returns True. Cancelling, a Nothing context or bill, or an exception returns False,
    ''' and no submission follows.
    ''' </summary>
    Private Shared Function ShowPaymentScreen_Default(ctx As Context, bill As BillMasterModel) As Boolean
        Dim methodName As String = "ShowPaymentScreen"
        Dim paymentSw As Stopwatch = Stopwatch.StartNew()
        Try
            TracePayBill("ShowPaymentScreen_Default", "BEGIN", BuildPayBillTraceState(ctx, bill))
            If ctx Is Nothing OrElse bill Is Nothing Then
                Return False
            End If

            If ctx.ShowPaymentScreen IsNot Nothing Then
                Dim customPaymentSw As Stopwatch = Stopwatch.StartNew()
                TracePayBill("ShowPaymentScreen_Default", "CUSTOM_BEGIN", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill))
                Dim customResult As Boolean = ctx.ShowPaymentScreen.Invoke(bill)
                TracePayBill("ShowPaymentScreen_Default", "CUSTOM_END", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & customPaymentSw.ElapsedMilliseconds.ToString() & "; result=" & customResult.ToString() & "; " & BuildPayBillTraceState(ctx, bill))
                Return customResult
            End If

            TracePayBill("ShowPaymentScreen_Default", "FORM_CREATE_BEGIN", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString())
            Using frm As New frmPaymentScreen()
                ' Keep the form header in sync with the bill total before opening payment.
                Dim currentBillNetAmount As Double = NetBill(ctx)
                If bill.Bill IsNot Nothing Then
                    bill.Bill.NetAmt = currentBillNetAmount
                End If
                frm.Text = "Payment"
                frm.shift_date = ctx.shift_date
                frm.UseAdjustedHeaderTotal = True
                frm.CurrentBill = bill
                TracePayBill("ShowPaymentScreen_Default", "FORM_CREATE_END", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill))
                If ctx.PrintToPole IsNot Nothing Then
                    Dim poleOutputSw As Stopwatch = Stopwatch.StartNew()
                    TracePayBill("ShowPaymentScreen_Default", "POLE_OUTPUT_BEGIN", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString())
                    TracePayBill("ShowPaymentScreen_Default", "POLE_OUTPUT_END", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & poleOutputSw.ElapsedMilliseconds.ToString())
                End If
                Dim showDialogSw As Stopwatch = Stopwatch.StartNew()
                TracePayBill("ShowPaymentScreen_Default", "SHOW_DIALOG_BEGIN", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString())
                ' The call is modal; the stopwatch around it measures how long the cashier spent
                ' on the payment screen.
                Dim paymentDialogResult As DialogResult = frm.ShowDialog()
                TracePayBill("ShowPaymentScreen_Default", "SHOW_DIALOG_END", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & showDialogSw.ElapsedMilliseconds.ToString() & "; dialogResult=" & paymentDialogResult.ToString())
                If paymentDialogResult <> DialogResult.OK Then
                    TracePayBill("ShowPaymentScreen_Default", "END", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; result=False")
                    Return False
                End If

                ' capture edited bill
                bill = frm.CurrentBill
                TracePayBill("ShowPaymentScreen_Default", "END", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; result=True; " & BuildPayBillTraceState(ctx, bill))
                Return True
            End Using
        Catch ex As Exception
            TracePayBill("ShowPaymentScreen_Default", "ERROR", "elapsedMs=" & paymentSw.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Submits the bill, then finalizes in a fixed order: reload the saved bill from the database,
    ''' save insurance claims, SMS and notifications, balance form, printing, clearing the screen,
    ''' then the paid-bill callback. It returns True only when it gets through all of these.
    ''' Failures in SMS, printing or the callback do not change the result. The optional callback is
    ''' passed straight to Submit_bill.
    ''' </summary>
    Private Shared Function SubmitAndFinalize(
                         ctx As Context,
                         bill As BillMasterModel,
                         Submit_Mode As String,
                         selectedMode As OrderModeModel,
                         Optional preparePaymentsBeforeProcess As Action(Of SqlClient.SqlCommand, LanriDex.BillMasterModel, Integer, String) = Nothing) As Boolean

        Dim methodName As String = "SubmitAndFinalize"
        Dim submitSw As Stopwatch = Stopwatch.StartNew()

        Try
            TracePayBill("SubmitAndFinalize", "BEGIN", BuildPayBillTraceState(ctx, bill, Submit_Mode))
            If ctx Is Nothing OrElse bill Is Nothing OrElse bill.TranList Is Nothing OrElse bill.TranList.Count = 0 Then
                TracePayBill("SubmitAndFinalize", "INVALID_BILL", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                Return False
            End If
            Dim submitBillSw As Stopwatch = Stopwatch.StartNew()
            TracePayBill("SubmitAndFinalize", "SUBMIT_BILL_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))

            ' Passes the submit mode, shift, branch, user, POS, location, currency, date format,
            ' promotion query, maintenance reference and role, along with the pre-payment
            ' callback.
            Dim m_bill As BillMasterService.SubmitStatus =
            BillMasterService.Submit_bill(
                ctx.selectedConnectionDetails,
                bill, ctx.shift_id, ctx.shift_date, Submit_Mode, Code.Branch_Code, Code.usr_id, Code.pos_id,
                Code.Default_Location_Code, ctx.user_name, Code.Default_Currency_Code, Code.GlobalDatedFromat,
                ctx.Promotion_Query, ctx.Maintainance_doc_ref, 0, True,
                preparePaymentsBeforeProcess, Code.role)
            TracePayBill("SubmitAndFinalize", "SUBMIT_BILL_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & submitBillSw.ElapsedMilliseconds.ToString() & "; " & GetSubmitStatusText(m_bill))

            ' Success needs a True status and a non-blank bill number on the returned model. A
            ' Nothing BillNo throws on ToString, and the outer Catch reports it and returns False.
            If m_bill Is Nothing OrElse Not m_bill.Status OrElse m_bill.billModel Is Nothing OrElse m_bill.billModel.Bill Is Nothing OrElse String.IsNullOrWhiteSpace(m_bill.billModel.Bill.BillNo.ToString) Then
                TracePayBill("SubmitAndFinalize", "SUBMIT_RESULT_INVALID", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & GetSubmitStatusText(m_bill))
                Return False
            End If
            Dim fillBillSw As Stopwatch = Stopwatch.StartNew()
            TracePayBill("SubmitAndFinalize", "FILL_BILL_MODEL_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; submittedBillNo=" & CleanPayBillTraceText(m_bill.billModel.Bill.BillNo.ToString()))
            ' From here on, bill is the model reloaded from the database by the saved bill number.
            ' Claims, SMS, printing and the callback therefore all work from stored data, not from
            ' the in-memory submission.
            Using cn1 As SqlConnection = Code.GetConnection(60)
                If cn1 Is Nothing Then
                    TracePayBill("SubmitAndFinalize", "FILL_BILL_MODEL_NO_CONNECTION", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & fillBillSw.ElapsedMilliseconds.ToString())
                    Return False
                End If
                bill = POSBillReader.FillBillModel(cn1, m_bill.billModel.Bill.BillNo.ToString(), Code.Branch_Code)
            End Using
            TracePayBill("SubmitAndFinalize", "FILL_BILL_MODEL_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & fillBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
            If bill Is Nothing Then
                TracePayBill("SubmitAndFinalize", "FILL_BILL_MODEL_EMPTY", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString())
                Return False
            End If
            ' Insurance claims are the only post-submit step whose failure stops the rest: no SMS
            ' or print follows, but the saved bill is cleared from the screen.
            Try
                Dim insuranceClaimSw As Stopwatch = Stopwatch.StartNew()
                TracePayBill("SubmitAndFinalize", "INSURANCE_CLAIMS_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                ' Insurance claims are built from the reloaded bill under the current branch and
                ' user.
                SavePosInsuranceClaimsFromBill(bill, Code.Branch_Code, Code.usr_id)
                TracePayBill("SubmitAndFinalize", "INSURANCE_CLAIMS_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & insuranceClaimSw.ElapsedMilliseconds.ToString())
            Catch ex As Exception
                TracePayBill("SubmitAndFinalize", "INSURANCE_CLAIMS_ERROR", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & CleanPayBillTraceText(ex.ToString()))
                Code.MsgBox(New ApplicationException("Insurance claim creation failed for bill " & bill.Bill.BillNo & ": " & ex.Message, ex), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                If ctx.Clear_New_Bill IsNot Nothing Then ctx.Clear_New_Bill.Invoke()
                Return False
            End Try

            ' Conditions after submit bill
            Dim smsSw As Stopwatch = Stopwatch.StartNew()
            TracePayBill("SubmitAndFinalize", "SMS_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
            ' Errors in SMS and notifications are handled inside HandleSMSAfterSubmit, so they
            ' never fail the submit.
            HandleSMSAfterSubmit(ctx, bill, Submit_Mode)
            TracePayBill("SubmitAndFinalize", "SMS_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & smsSw.ElapsedMilliseconds.ToString())
            If ctx.Show_Balance_Form IsNot Nothing Then
                Dim balanceSw As Stopwatch = Stopwatch.StartNew()
                TracePayBill("SubmitAndFinalize", "BALANCE_FORM_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                ctx.Show_Balance_Form.Invoke(bill)
                TracePayBill("SubmitAndFinalize", "BALANCE_FORM_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & balanceSw.ElapsedMilliseconds.ToString())
            End If

            ' Printing needs an order mode. Paid modes print countPaidReceipt copies after the
            ' pre-print check, and "H" prints countHoldReceipt copies with no check. Other modes
            ' print nothing. Select Case matches exactly, so a lowercase "p" does not print.
            If selectedMode IsNot Nothing Then
                Select Case Submit_Mode
                    Case "P", "S", "SR", "R", "CR", "CN"
                        If ctx.PrintBill IsNot Nothing Then
                            Dim printBillSw As Stopwatch = Stopwatch.StartNew()
                            If CanPrintPaidBill(ctx, bill, Submit_Mode) Then
                                TracePayBill("SubmitAndFinalize", "PRINT_BILL_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; receiptCount=" & selectedMode.countPaidReceipt.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                                ctx.PrintBill.Invoke(bill, selectedMode.countPaidReceipt)
                                TracePayBill("SubmitAndFinalize", "PRINT_BILL_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & printBillSw.ElapsedMilliseconds.ToString())
                            Else
                                TracePayBill("SubmitAndFinalize", "PRINT_BILL_SKIPPED_ZATCA", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & printBillSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                            End If
                        End If
                    Case "H"
                        If ctx.PrintBill IsNot Nothing Then
                            Dim holdPrintSw As Stopwatch = Stopwatch.StartNew()
                            TracePayBill("SubmitAndFinalize", "PRINT_HOLD_BILL_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; receiptCount=" & selectedMode.countHoldReceipt.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                            ctx.PrintBill.Invoke(bill, selectedMode.countHoldReceipt)
                            TracePayBill("SubmitAndFinalize", "PRINT_HOLD_BILL_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & holdPrintSw.ElapsedMilliseconds.ToString())
                        End If
                End Select
            End If
            ' The screen is cleared after printing and before the paid-bill callback, so that
            ' callback cannot rely on the screen still showing the bill.
            If ctx.Clear_New_Bill IsNot Nothing Then
                Dim clearBillSw As Stopwatch = Stopwatch.StartNew()
                TracePayBill("SubmitAndFinalize", "CLEAR_NEW_BILL_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                ctx.Clear_New_Bill.Invoke()
                TracePayBill("SubmitAndFinalize", "CLEAR_NEW_BILL_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; stepElapsedMs=" & clearBillSw.ElapsedMilliseconds.ToString())
            End If
            ' IsPaidZatcaSubmitMode trims and ignores case, unlike the print Select Case above.
            ' For example, " p " triggers the callback but does not print.
            If IsPaidZatcaSubmitMode(Submit_Mode) AndAlso ctx.OnPaidBillSubmitted IsNot Nothing Then
                Try
                    TracePayBill("SubmitAndFinalize", "ZATCA_CALLBACK_BEGIN", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & BuildPayBillTraceState(ctx, bill, Submit_Mode))
                    ctx.OnPaidBillSubmitted.Invoke(bill, Submit_Mode)
                    TracePayBill("SubmitAndFinalize", "ZATCA_CALLBACK_END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString())
                Catch ex As Exception
                    TracePayBill("SubmitAndFinalize", "ZATCA_CALLBACK_ERROR", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
                End Try
            End If

            TracePayBill("SubmitAndFinalize", "END", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; result=True")
            Return True

        Catch ex As Exception
            TracePayBill("SubmitAndFinalize", "ERROR", "elapsedMs=" & submitSw.ElapsedMilliseconds.ToString() & "; " & CleanPayBillTraceText(ex.ToString()))
            Code.MsgBox(New ApplicationException(methodName & ": " & ex.Message, ex), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Normalises the mode by trimming and upper-casing, treating Nothing as empty. It then accepts
    ''' P, S, SR, R, CR and CN.
    ''' </summary>
    Private Shared Function IsPaidZatcaSubmitMode(submitMode As String) As Boolean
        Dim mode As String = If(submitMode, "").Trim().ToUpperInvariant()
        Return mode = "P" OrElse mode = "S" OrElse mode = "SR" OrElse mode = "R" OrElse mode = "CR" OrElse mode = "CN"
    End Function
    ''' <summary>
    ''' For every payment whose PayMode is "GFT", it calls both SMS helpers with the card number and
    ''' the payment's LcAmt. It then queues at most one notification: "CreditNote" for a credit-note
    ''' bill, otherwise "Submit" for mode "P" when the customer has a mobile number. Errors are
    ''' shown but not passed back.
    ''' </summary>
    Private Shared Sub HandleSMSAfterSubmit(ctx As Context, bill As BillMasterModel, submitMode As String)
        Dim methodName As String = "HandleSMSAfterSubmit"
        Try
            If ctx Is Nothing OrElse bill Is Nothing OrElse bill.Bill Is Nothing Then Return

            Dim billNo As String = bill.Bill.BillNo
            Dim totalAmount As Double = bill.Bill.NetAmt
            Dim customerName As String = mycon.IsNull(bill.Customer?.Name, "")
            Dim customerMobile As String = mycon.IsNull(bill.Customer?.Mobile, "")

            If bill.PaymentList IsNot Nothing Then
                For Each pay In bill.PaymentList
                    If mycon.IsNull(pay.PayMode, "") = "GFT" Then
                        Dim giftCardRef As String = mycon.IsNull(pay.CardNo, "")
                        Dim customerMobile1 As String = mycon.IsNull(bill.Customer?.Mobile, "")
                        Dim customerName1 As String = mycon.IsNull(bill.Customer?.Name, "")
                        Dim otherBalance1 As Double = mycon.IsNull(pay.LcAmt, 0)

                        Send_sms(GreenTechMessaging.cls_sms.SMS_Mode.For_total_amount, customerMobile1, billNo, customerName1, giftCardRef, otherBalance1, totalAmount)

                        ' Send new SMS
                        Send_Submit_SMS(SMS_Configurations.SMSStatus.Gift_sold, GreenTechMessaging.cls_sms.SMS_Mode.For_total_amount, customerMobile1, billNo, customerName1, giftCardRef, otherBalance1, totalAmount)
                    End If
                Next
            End If

            ' The credit-note test takes priority, so a "P" submit of a bill typed CN gets a
            ' CreditNote notification and not a Submit one.
            If IsCreditNoteNotificationBill(bill, submitMode) Then
                QueuePosNotificationFromBill(bill, "CreditNote")
            ElseIf IsPaidSubmitNotificationMode(submitMode) AndAlso customerMobile <> "" Then
                QueuePosNotificationFromBill(bill, "Submit")
            End If

        Catch ex As Exception
            Code.MsgBox(methodName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Only a submit mode of "P" counts, after trimming and ignoring case.
    ''' </summary>
    Private Shared Function IsPaidSubmitNotificationMode(submitMode As String) As Boolean
        Return String.Equals(If(submitMode, "").Trim(), "P", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A bill counts as a credit note when the submit mode is "CN", the bill type is "CN", or a
    ''' credit-note number is present. Any one of these is enough; for example, mode "P" with a CnNo
    ''' counts.
    ''' </summary>
    Private Shared Function IsCreditNoteNotificationBill(bill As BillMasterModel, submitMode As String) As Boolean
        If bill Is Nothing OrElse bill.Bill Is Nothing Then Return False
        If String.Equals(If(submitMode, "").Trim(), "CN", StringComparison.OrdinalIgnoreCase) Then Return True
        If String.Equals(If(bill.Bill.BillType, "").Trim(), "CN", StringComparison.OrdinalIgnoreCase) Then Return True
        If Not String.IsNullOrWhiteSpace(If(bill.Bill.CnNo, "")) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Builds a notification order from the bill and queues it for the given status under the
    ''' current user. Failures are only traced, never shown, so the checkout carries on.
    ''' </summary>
    Private Shared Sub QueuePosNotificationFromBill(bill As BillMasterModel, statusCode As String)
        Try
            Dim helper As New PosOrderNotificationService()
            Dim posOrder As PosOrderNotificationOrder = helper.CreateOrderFromBill(bill, statusCode)
            helper.QueueAfterBusinessEvent(posOrder, statusCode, Code.usr_id)
        Catch ex As Exception
            TracePayBill("QueuePosNotificationFromBill", "ERROR", ex.GetType().Name & ": " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the net amount by priority: the NetBillGetter result, or 0 if the getter throws; then
    ''' the bill header's NetAmt with a default of 0; then 0. For example, with no getter and NetAmt
    ''' -40, it returns -40 and Pay_Bill takes the negative path.
    ''' </summary>
    Private Shared Function NetBill(ctx As Context) As Double
        If ctx Is Nothing Then Return 0
        If ctx.NetBillGetter IsNot Nothing Then
            Try
                Return ctx.NetBillGetter.Invoke()
            Catch
                Return 0
            End Try
        End If
        If ctx.CurrentBill IsNot Nothing AndAlso ctx.CurrentBill.Bill IsNot Nothing Then
            Return CDbl(mycon.IsNull(ctx.CurrentBill.Bill.NetAmt, 0))
        End If
        Return 0
    End Function
#End Region

End Class
