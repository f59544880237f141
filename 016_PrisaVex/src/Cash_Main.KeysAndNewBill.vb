' Turns keyboard input on the cash-register form into barcode lookups and shortcut commands, and
' loads or resets the bill shown on screen. Printable keys that reach the form arrive in KeyPress,
' which gathers quick bursts into _scanBuffer and mirrors them in txtbarcode. Enter in KeyDown
' then passes that text to Tran. When the barcode box has focus, _manualBarcodeMode is set and the
' box's own Enter handler takes over. Clear_New_Bill resets form fields and CurrentBill, then
' relies on Fillgrid's clear path to build an empty bill. The remaining helpers read
' weight-barcode departments and customer discounts, open the cash drawer, show the change form
' and check stock quantities.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Media
Imports System.Text
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ServiceProcess
Imports GreenTechEventViewer
Imports LanriDex
Imports MaxPlusZatcaCore

Partial Public Class Cash_Main
    Inherits MyFrmStyle


    ''' <summary>
    ''' Backing store for TotToPay; Clear_New_Bill zeroes it through the property.
    ''' </summary>
    Dim _TotToPay As Double


    ''' <summary>
    ''' Each tick asks the promotion cache to refresh for the current shift date and price list; a
    ''' failure is only logged as a warning, so no dialog interrupts the cashier.
    ''' </summary>
    Private Sub promotionRefreshTimer_Tick(sender As Object, e As EventArgs) Handles promotionRefreshTimer.Tick
        Try
            If Me.DesignMode Then Exit Sub

            PromotionCacheService.RefreshInBackground(CurrentPromotionShiftDate(), CurrentPromotionPriceListCode())
        Catch ex As Exception
            GreenTechEvent.Message("promotionRefreshTimer_Tick: " & ex.Message, EventLogEntryType.Warning, Nothing)
        End Try
    End Sub

    Sub Load_Price_Promotion_List()
        Try
            If Me.DesignMode Then Exit Sub

            ' The snapshot is taken only when LoadFor reports success; otherwise, or when the
            ' snapshot has no "details" table, dt_promotions keeps whatever table it held before.
            If PromotionCacheService.LoadFor(CurrentPromotionShiftDate(), CurrentPromotionPriceListCode()) Then
                Dim promotions = PromotionCacheService.GetSnapshot(CurrentPromotionShiftDate(), CurrentPromotionPriceListCode())
                If promotions IsNot Nothing AndAlso promotions.Tables.Contains("details") Then
                    dt_promotions = promotions.Tables("details")
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("Load_Price_Promotion_List: " & ex.Message, "Load_Price_Promotion_List", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cash_Main_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' All key handling is skipped before the form finishes loading and while the filter
            ' grid panel is open.
            If (Not Me.DesignMode AndAlso Form_Loaded = True) AndAlso pnl_filter_grid.Visible = False Then
                Dim currentCode As Integer
                ' While the barcode box is in use, only F1–F12 and Ctrl/Alt combinations are tried
                ' as shortcuts. Other keys go to the text box, and the Exit Sub leaves Enter to
                ' txtbarcode_KeyDown.
                If _manualBarcodeMode OrElse txtbarcode.Focused Then
                    Dim isNavigationKey = (e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12) OrElse e.Control OrElse e.Alt
                    If isNavigationKey Then
                        currentCode = IsShortCut(BuildShortcutText(e))
                        If currentCode > 0 Then
                            Run_Function(currentCode)
                            e.SuppressKeyPress = True
                        End If
                    End If
                    Exit Sub
                End If

                Select Case e.KeyCode
                    ' Shift and the left/right arrows return early, so they never reach the
                    ' shortcut lookup.
                    Case Keys.ShiftKey, Keys.Left, Keys.Right, Keys.LShiftKey, Keys.RShiftKey, Keys.Shift
                        Return
                    ' Up wraps around: if there is no previous painted row, the last one is
                    ' selected.
                    Case Keys.Up
                        If Not SelectPreviousPaintedTransactionRecord() Then
                            SelectLastPaintedTransactionRecord()
                        End If
                        FocusPaintedTransactionGrid()
                        e.SuppressKeyPress = True
                        Exit Sub
                    Case Keys.Down
                        ' Down wraps the same way, moving from the last row back to the first.
                        If Not SelectNextPaintedTransactionRecord() Then
                            SelectFirstPaintedTransactionRecord()
                        End If
                        FocusPaintedTransactionGrid()
                        e.SuppressKeyPress = True
                        Exit Sub
                End Select

                ' IsShortCut returns a positive code when the key text matches a configured
                ' shortcut; that code is passed to Run_Function and the key is swallowed.
                currentCode = IsShortCut(BuildShortcutText(e))
                If currentCode > 0 Then
                    Run_Function(currentCode)
                    e.SuppressKeyPress = True
                    Exit Sub
                Else
                    currentCode = IsShortCut(BuildShortcutText(e))
                    If currentCode > 0 Then
                        Run_Function(currentCode)
                        e.SuppressKeyPress = True
                        Exit Sub
                    Else
                        Select Case e.KeyCode
                            Case Keys.Enter
                                ' Get barcode from scan buffer
                                If _scanBuffer.Length > 0 Then
                                    txtbarcode.Text = _scanBuffer.ToString()
                                    txtbarcode.SelectionStart = txtbarcode.Text.Length
                                    Tran(txtbarcode.Text, False)
                                    _scanBuffer.Clear()
                                    e.SuppressKeyPress = True
                                ElseIf txtbarcode.TextLength > 0 Then
                                    Tran(txtbarcode.Text, False)
                                    e.SuppressKeyPress = True
                                End If
                            ' Escape also discards any partial scan before closing the form.
                            Case Keys.Escape
                                _scanBuffer.Clear()
                                Me.Close()
                            Case Else
                                ' Do nothing for other keys
                        End Select
                    End If
                End If
            End If

        Catch ex As Exception
            Code.MsgBox("Cash_Main_KeyDown failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cash_Main_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Try
            If Not Me.DesignMode AndAlso Form_Loaded = True AndAlso pnl_filter_grid.Visible = False Then
                ' Characters typed into the focused barcode box are left to the box itself and are
                ' not buffered here.
                If _manualBarcodeMode OrElse txtbarcode.Focused Then
                    Exit Sub
                End If

                ' Only process printable characters
                If Char.IsControl(e.KeyChar) Then
                    Exit Sub
                End If

                Dim currentTime As DateTime = DateTime.Now

                ' Check if this is part of a barcode scan (keys pressed quickly)
                If _lastKeyTime <> DateTime.MinValue Then
                    Dim timeDiff As TimeSpan = currentTime - _lastKeyTime

                    ' If keys are pressed slowly (more than 100ms apart), clear buffer
                    ' This handles cases where previous scan was incomplete
                    If timeDiff.TotalMilliseconds > ScanResetMs Then
                        _scanBuffer.Clear()
                    End If
                End If

                _lastKeyTime = currentTime

                ' Add character to buffer
                _scanBuffer.Append(e.KeyChar)

                ' The box shows the buffer, with the caret placed at its end. Setting Handled
                ' stops the character from also being processed a second time.
                txtbarcode.Text = _scanBuffer.ToString()
                txtbarcode.SelectionStart = txtbarcode.Text.Length
                e.Handled = True
            End If
        Catch ex As Exception
            Code.MsgBox("Cash_Main_KeyPress failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txtbarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtbarcode.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Typed text is trimmed, and an empty box returns without suppressing the key.
                Dim barcode = txtbarcode.Text.Trim()
                If barcode.Length = 0 Then Return

                ' Leftover form-level buffer content is dropped, so it cannot be merged with the
                ' next scan.
                _scanBuffer.Clear()
                Tran(barcode, True)
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            Code.MsgBox("txtbarcode_KeyDown failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txtbarcode_Enter(sender As Object, e As EventArgs) Handles txtbarcode.Enter
        ' The flag makes the form-level KeyDown and KeyPress handlers defer to the text box.
        ' Clearing the buffer on entry and on exit discards half-gathered scans.
        _manualBarcodeMode = True
        _scanBuffer.Clear()
    End Sub

    Private Sub txtbarcode_Leave(sender As Object, e As EventArgs) Handles txtbarcode.Leave
        _manualBarcodeMode = False
        _scanBuffer.Clear()
    End Sub

    ''' <summary>
    ''' Puts the screen into shortcut-editing mode: it disables the header, the right-hand panel and
    ''' Timer1, then shows the group and item trees. Save_Short_Keys reverses these steps.
    ''' </summary>
    Public Sub Edit_Short_Key()
        pnl_header.Enabled = False
        SplitContainer1.Panel2.Enabled = False
        Timer1.Enabled = False
        Usr_pos_shortcut1.tl_groups.Visible = True
        Usr_pos_shortcut1.tl_items.Visible = True
    End Sub

    Public Sub Save_Short_Keys()
        pnl_header.Enabled = True
        SplitContainer1.Panel2.Enabled = True

        ' Reads safe_mode_time from the first Posmaster row, treating null as 0. A value of 0
        ' turns Timer1 off; any other value starts it.
        SafeModetime_Parameter = CInt(mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("safe_mode_time"), 0))

        If SafeModetime_Parameter = 0 Then
            Timer1.Enabled = False
            Timer1.Dispose()
        Else
            Timer1.Start()
        End If

        Usr_pos_shortcut1.tl_groups.Visible = False
        Usr_pos_shortcut1.tl_items.Visible = False
    End Sub

    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Both this handler and RefreshScrollBar keep VScrollBar1 hidden; here it is hidden again
        ' as soon as it is scrolled.
        If Me.VScrollBar1 IsNot Nothing Then
            Me.VScrollBar1.Visible = False
        End If
    End Sub

    Private Sub RefreshScrollBar()
        If Me.VScrollBar1 IsNot Nothing Then
            Me.VScrollBar1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds one Barcode_Department per row of sc_weight_item_departments. Null columns take fixed
    ''' defaults: code "", barcode format "00000", adjust price 10 and price format "000.000". On
    ''' any error it shows a message and returns an empty list, so callers always get a list.
    ''' </summary>
    Public Function Get_Weight_item_departments() As List(Of Barcode_Department)
        Try
            Dim departments As New List(Of Barcode_Department)
            Dim query = "SELECT * FROM sc_weight_item_departments;"
            Using conn = GetConnection(60)
                Using cmd = New SqlCommand(query, conn)
                    Using dts As DataTable = New DataTable
                        dts.Load(cmd.ExecuteReader)
                        For Each Row As DataRow In dts.Rows
                            Dim x As New Barcode_Department
                            x.Code = CStr(mycon.IsNull(Row!department_code, ""))
                            x.BarcodeFormat = CStr(mycon.IsNull(Row!barcode_format, "00000"))
                            ' Val reads only the leading numeric part of the value before CDec
                            ' converts it to Decimal.
                            x.Adjust_Price = CDec(Val(mycon.IsNull(Row!adjust_price, 10)))
                            x.PriceFormat = CStr(mycon.IsNull(Row!price_format, "000.000"))

                            departments.Add(x)
                        Next
                    End Using
                End Using
            End Using

            Return departments

        Catch ex As Exception
            Code.MsgBox("Get_Weight_item_departments: " & ex.Message, "Get_Weight_item_departments", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New List(Of Barcode_Department)
        End Try
    End Function

    Public Sub Fillgrid(billno As String, Optional BranchCode As String = Nothing, Optional clear As Boolean = False)
        Try
            ' A missing branch code falls back to the till's own Branch_Code.
            If IsNothing(BranchCode) Then BranchCode = Branch_Code
            ' The clear path builds a new empty bill without touching the database. It refreshes
            ' the grid immediately unless the startup refresh is deferred.
            If clear Then
                CurrentBill = CreateNewBill()
                LoadTranListToGrid(ShouldDeferStartupEmptyBillUiRefresh())
                Return
            End If

            Using conn = GetConnection(60)
                ' If no connection is available, the method returns and leaves CurrentBill and the
                ' grid as they were.
                If conn Is Nothing Then
                    Return
                End If
                CurrentBill = POSBillReader.FillBillModel(conn, billno, BranchCode)
            End Using
            ' A bill that is not found gives no model; the screen then shows a new empty bill.
            If CurrentBill Is Nothing Then CurrentBill = CreateNewBill()

            If CurrentBill.SchedualBillDetails IsNot Nothing Then
                ' The schedule button shows the receive date in the "g" format, which is the
                ' culture's short date followed by its short time.
                If CurrentBill.SchedualBillDetails.ReceiveDate.HasValue Then btnAddSchedual.Text = CurrentBill.SchedualBillDetails.ReceiveDate.Value.ToString("g")
            End If
            If CurrentBill.Bill IsNot Nothing Then CurrentOrderMode = LanriDex.LanriDex.FindOrderModeByCode(CurrentBill.Bill.orderMode)

            ' A loaded bill with a customer code restores the advance-customer fields and looks up
            ' that customer's automatic discount.
            If CurrentBill.Bill IsNot Nothing AndAlso CurrentBill.Customer IsNot Nothing AndAlso
               Not String.IsNullOrEmpty(CurrentBill.Customer.CustomerCode) Then
                advacne_customer_code = CurrentBill.Customer.CustomerCode
                advacne_customer_name = mycon.IsNull(CurrentBill.Customer.Name, "").ToString
                Auto_Customer_Discount_Perc = Get_Customer_Auto_Discount(advacne_customer_code)
            End If

            ' The grid is loaded first, then totals are recomputed and line serial numbers
            ' renumbered from it.
            LoadTranListToGrid(False)
            Update_Total_Info()
            RecalculateTransactionSN()
        Catch ex As SqlException
            Code.MsgBox("Fillgrid SQL: " & ex.Message, "Fillgrid", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("Fillgrid: " & ex.Message, "Fillgrid", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the disc_amt of the loyalty scheme named in the customer's loyality column. If there
    ''' is no matching scheme the result is 0, and an unknown customer code returns no row, which
    ''' also leaves 0. Errors show a message and return 0.
    ''' </summary>
    Public Function Get_Customer_Auto_Discount(customer_code As String) As Double
        Try
            Dim callback As Double = 0.0
            Dim query As String = "SELECT ISNULL((SELECT disc_amt FROM loyalty_master WHERE loyalty_code = cust_master.loyality), 0) AS Discount FROM cust_master WHERE code = @customer_code"
            Using conn = GetConnection(60)
                Using sqlcmd As New SqlCommand(query, conn)
                    sqlcmd.CommandType = CommandType.Text
                    sqlcmd.Parameters.AddWithValue("@customer_code", customer_code)

                    Using dr As SqlDataReader = sqlcmd.ExecuteReader()
                        If dr.Read() Then
                            callback = Val(mycon.IsNull(dr("Discount"), 0))
                        End If
                    End Using
                End Using
            End Using
            Return callback

        Catch ex As Exception
            Code.MsgBox("Get_Customer_Auto_Discount: " & ex.Message, "Get_Customer_Auto_Discount", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return 0.0
        End Try
    End Function

    Public Property TotToPay As Double
        Get
            Return _TotToPay
        End Get
        Set(value As Double)
            _TotToPay = value
        End Set
    End Property

    ''' <summary>
    ''' Each reset step is bracketed by BEGIN/END trace entries, and the whole run is timed by
    ''' startupTimer.
    ''' </summary>
    Public Sub Clear_New_Bill(Optional billno As Integer = -100, Optional BranchCode As String = Nothing, Optional suppressPoleOutput As Boolean = False)
        Dim startupTimer = Stopwatch.StartNew()
        TracePosStartup("Clear_New_Bill", "BEGIN", "billno=" & billno.ToString() & "; branch=" & BranchCode & "; suppressPoleOutput=" & suppressPoleOutput.ToString() & "; " & BuildBillTraceState())
        Try
            ' Clear controls
            TracePosStartup("Clear_New_Bill.ClearControls", "BEGIN", Nothing)
            btnAddSchedual.Text = String.Empty
            btn_sales_rep.Text = Nothing
            btn_sales_rep.Tag = Nothing
            TracePosStartup("Clear_New_Bill.ClearControls", "END", Nothing)

            TracePosStartup("Clear_New_Bill.ResetBillProperties", "BEGIN", BuildBillTraceState())
            ' Clears per-bill totals, discounts and the promotion query, and shows zeros in the
            ' amount, quantity and VAT labels.
            Bill_Tran_ID = 0
            NetBill()
            BillDiscount = 0
            Promotion_Query = Nothing
            Auto_Customer_Discount_Perc = 0
            TotToPay = 0
            Safed_time = 0
            lbl_bill_amt.Text = "0"
            lbl_qty.Text = "0"
            lbl_bill_vat.Text = "0"
            TracePosStartup("Clear_New_Bill.ResetBillProperties", "END", BuildBillTraceState())

            TracePosStartup("Clear_New_Bill.ClearCustomerMaintenanceFlags", "BEGIN", Nothing)
            serial_customer_code = ""
            advacne_customer_code = ""
            advacne_customer_name = ""
            Maintainance_doc_ref = Nothing
            Children_Code = Nothing
            TracePosStartup("Clear_New_Bill.ClearCustomerMaintenanceFlags", "END", Nothing)

            TracePosStartup("Clear_New_Bill.ResetBarcode", "BEGIN", Nothing)
            txtbarcode.Clear()
            TracePosStartup("Clear_New_Bill.ResetBarcode", "END", Nothing)

            TracePosStartup("Clear_New_Bill.ServiceAndHeader", "BEGIN", BuildBillTraceState())
            Set_service_button(True)
            Set_Header_Info()
            TracePosStartup("Clear_New_Bill.ServiceAndHeader", "END", BuildBillTraceState())

            TracePosStartup("Clear_New_Bill.ClearCustomerInfo", "BEGIN", Nothing)
            ClearCustomerInfo()
            TracePosStartup("Clear_New_Bill.ClearCustomerInfo", "END", Nothing)

            TracePosStartup("Clear_New_Bill.ResetBillModel", "BEGIN", BuildBillTraceState())
            ' The existing bill model is cleared in place rather than replaced, so the object
            ' reference stays the same here.
            If CurrentBill Is Nothing Then
                CurrentBill = New BillMasterModel
            Else
                CurrentBill.Clear()
            End If
            TracePosStartup("Clear_New_Bill.ResetBillModel", "END", BuildBillTraceState())
            ' Only a non-positive bill number, such as the default -100, runs Fillgrid's clear
            ' path, which then swaps in a fresh CreateNewBill model. A positive number keeps the
            ' model cleared above.
            If billno <= 0 Then
                TracePosStartup("Clear_New_Bill.Fillgrid", "BEGIN", "billno=-100; clear=True")
                Fillgrid(-100, BranchCode, True)
                TracePosStartup("Clear_New_Bill.Fillgrid", "END", BuildBillTraceState())
            End If

            TracePosStartup("Clear_New_Bill.DefaultOrderMode", "BEGIN", Nothing)
            Dim posRow = PosDataSet.Tables("Posmaster").Rows(0)
            ' The default order mode comes from the first Posmaster row, using code 1 when the
            ' column is null.
            DefaultOrderMode = LanriDex.LanriDex.FindOrderModeByCode(CInt(mycon.IsNull(posRow("defaultOrderMode"), 1)))
            OnOrderModeChanged(DefaultOrderMode)
            TracePosStartup("Clear_New_Bill.DefaultOrderMode", "END", Nothing)

            btnCollectBill.Text = 0

            TracePosStartup("Clear_New_Bill.CustomerDisplay", "BEGIN", Nothing)
            customerDisplay.ShowIdle()
            TracePosStartup("Clear_New_Bill.CustomerDisplay", "END", Nothing)

            TracePosStartup("Clear_New_Bill.DiscountStateAndFocus", "BEGIN", BuildBillTraceState())
            ' One deferral flag controls both the discount-control update and the barcode focus,
            ' so during the deferred startup neither happens here.
            Dim deferUiRefresh = ShouldDeferStartupEmptyBillUiRefresh()
            If deferUiRefresh Then
                TracePosStartup("Clear_New_Bill.UpdateBillDiscountControlState", "DEFERRED", BuildBillTraceState())
            Else
                UpdateBillDiscountControlState()
            End If

            If deferUiRefresh Then
                TracePosStartup("Clear_New_Bill.FocusBarcode", "DEFERRED", BuildStartupTraceState())
            Else
                TracePosStartup("Clear_New_Bill.FocusBarcode", "BEGIN", BuildStartupTraceState())
                txtbarcode.Focus()
                TracePosStartup("Clear_New_Bill.FocusBarcode", "END", "focused=" & txtbarcode.Focused.ToString() & "; " & BuildStartupTraceState())
            End If
            TracePosStartup("Clear_New_Bill.DiscountStateAndFocus", "END", BuildBillTraceState())

        Catch ex As Exception
            ' The timer is stopped inside the Catch so the ERROR trace carries the elapsed time.
            ' The Finally block then writes the END trace whether the reset succeeded or failed.
            startupTimer.Stop()
            TracePosStartup("Clear_New_Bill", "ERROR", "elapsedMs=" & startupTimer.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox("Clear_New_Bill: " & ex.Message, "Clear_New_Bill", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If startupTimer.IsRunning Then startupTimer.Stop()
            TracePosStartup("Clear_New_Bill", "END", "elapsedMs=" & startupTimer.ElapsedMilliseconds.ToString() & "; " & BuildBillTraceState())
        End Try
    End Sub

    Public Sub Open_Cash_Drawer()
        ' A fixed raw command string is sent unchanged to the printer named by Get_Printer_Name.
        Dim cmd As String = ChrW(&H1B) & "p" & ChrW(48) & ChrW(64) & ChrW(64)
        GreenTechPrint.RawPrinter.PrintRaw(Get_Printer_Name(), cmd)
    End Sub

    Public Sub Show_Balance_Form(bill As BillMasterModel)
        Try
            ' Logs the whole bill as JSON. The drawer opens and the change form appears only when
            ' at least one payment has PAYMODETYPE "C"; a bill with no payments exits too.
            If bill Is Nothing OrElse bill.Bill Is Nothing Then Exit Sub

            GreenTechEvent.Message(bill.ToJson(True), EventLogEntryType.Information, Nothing)

            If bill.PaymentList.Count > 0 Then
                Dim hasCashPayment = bill.PaymentList.Any(Function(p) p.PAYMODETYPE = "C")
                If hasCashPayment = False Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            Open_Cash_Drawer()

            ' Absolute values let refund bills be handled like sales. For a net of 95.50 and
            ' payments of 100, balance is -4.50, and the form shows 4.50.
            Dim net_bill As Double = Math.Abs(Val(mycon.IsNull(bill.Bill.NetAmt, 0)))
            Dim total_paid As Double = bill.PaymentList.Sum(Function(p) Val(mycon.IsNull(p.LcAmt, 0)))
            Dim balance As Double = net_bill - Math.Abs(total_paid)

            ' The form is shown non-modally, on top of other windows and without a control box, so
            ' it stays visible while the cashier carries on.
            Dim Balance_form As New frm_balance With {.ControlBox = False, .TopMost = True}

            Balance_form.lbl_net_bill.Text = Currency(net_bill, False)
            Balance_form.lbl_total_paid.Text = Currency(total_paid, False)
            Balance_form.lbl_balance.Text = Currency(Math.Abs(balance), False)
            Balance_form.Show()
            Balance_form.BringToFront()

        Catch ex As Exception
            Code.MsgBox("Show_Balance_Form: " & ex.Message, "Show_Balance_Form", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False for no selected line and True when there is no bound list. The stock check
    ''' applies only while Block_Sell_None_Stock_Items is set. Example: 10 on hand and 7 already on
    ''' the bill, so adding 4 gives 11, which exceeds 10 and is rejected. Errors return False.
    ''' </summary>
    Private Function ValidateAvailableStockQty(selectedTran As BillTransaction, newQty As Double, onHand As Double) As Boolean
        Try
            If selectedTran Is Nothing Then Return False
            If BindingTranList Is Nothing Then Return True

            ' Counts quantity already on the bill for the same transaction type and item (the line
            ' model carries no level or POS code: every line is this till's). If the selected line
            ' is in the list, its own quantity is counted too.
            Dim currentItemLvsQty = BindingTranList.Where(Function(t) t.TranType = selectedTran.TranType AndAlso t.ItemCode = selectedTran.ItemCode).Sum(Function(t) Val(t.Qty))

            If Block_Sell_None_Stock_Items = True Then
                If onHand < newQty OrElse (currentItemLvsQty + newQty) > onHand Then
                    Code.MsgBox("Can not sell more than available stock items, stock available is: " & CStr(onHand) & " only!", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            Code.MsgBox("ValidateAvailableStockQty: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub Button35_Click(sender As Object, e As EventArgs)
        ' Safed_time is reset before the quantity edit, the same reset Clear_New_Bill performs.
        Safed_time = 0

        Try
            Dim selectedTran = GetSelectedTransaction()
            If selectedTran Is Nothing Then
                Return
            End If

            EditQtyTransaction(selectedTran)

        Catch ex As Exception
            Code.MsgBox("Button35_Click: " & ex.Message, "Button35_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ShowCustomerDisplayMessage(line1 As String, Optional line2 As String = "")
        ' Null lines are replaced with empty strings before they reach the display.
        customerDisplay.ShowMessage(If(line1, String.Empty), If(line2, String.Empty))
    End Sub

    Private Sub ShowCustomerDisplayMessage(line1 As String, line2 As String, line3 As String, line4 As String)
        ' Each pair of parts is joined into one display line, so four parts become two lines.
        Dim firstLine As String = BuildCustomerDisplayMessageLine(line1, line2)
        Dim secondLine As String = BuildCustomerDisplayMessageLine(line3, line4)
        ShowCustomerDisplayMessage(firstLine, secondLine)
    End Sub

    ''' <summary>
    ''' Trims both parts and joins them with a single space, dropping the space when either part is
    ''' empty. For example, ("Total", " 12.00 ") gives "Total 12.00" and ("", "Paid") gives "Paid".
    ''' </summary>
    Private Function BuildCustomerDisplayMessageLine(firstPart As String, secondPart As String) As String
        Dim leftText As String = If(firstPart, String.Empty).Trim()
        Dim rightText As String = If(secondPart, String.Empty).Trim()

        If leftText = "" Then Return rightText
        If rightText = "" Then Return leftText

        Return leftText & " " & rightText
    End Function
    Public Sub Rates_Screen()
        Try
            ' The rates dialog opens only if the excrtn right is granted. Using disposes it after
            ' it closes, and Finally puts focus back on the barcode box even after a denial or an
            ' error.
            If GetRights(Rights.excrtn, True) Then
                Using rates_frm As New Curr_Varify
                    rates_frm.ShowDialog()
                End Using
            End If
        Catch ex As Exception
            Code.MsgBox("Rates_Screen: " & ex.Message, "Rates_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub

End Class
