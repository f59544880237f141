' Turns the cash register form from a blank window into a ready POS screen through a fixed
' sequence run by InitializeCashMain: shift initialisation, the first Posmaster row, system
' parameters, weight-barcode departments, device and printer settings, receipt defaults and
' rights, shift-date adjustment, a queued promotion refresh, screen finalisation and a new bill.
' The steps can be called from a thread other than the form's, so every control access goes
' through SafeInvoke, and progress goes either to an IProgress or straight to the loader form
' through Report. A single StepTimer is passed to every step and records a mark for each one. The
' cancellation token is checked between steps, so a cancel ends startup with False instead of an
' exception. Configuration comes from PosDataSet and from the param table, read by
' LoadSystemParameters and read leniently with defaults by PBool and PInt.
Imports System.Data.SqlClient
Imports System.Threading
Imports LanriDex

Partial Public Class Cash_Main
    Inherits MyFrmStyle
    ''' <summary>
    ''' Returns True only when every step completes. It returns False on a cancel seen between steps
    ''' or on an OperationCanceledException. It also returns False when shift initialisation fails
    ''' or the Posmaster row is missing, and in those two cases it also closes the form. Any other
    ''' exception is recorded on the timer and rethrown to the caller. posRow feeds steps 3 to 8.
    ''' </summary>
    Private Function InitializeCashMain(progress As IProgress(Of ProgressInfo), token As CancellationToken) As Boolean
        ' Declared outside Try so Catch and Finally can test them; tm is still Nothing if the
        ' first trace call throws, hence the IsNot Nothing checks there.
        Dim tm As StepTimer = Nothing
        Dim loader As frmLoader = Nothing
        Const TraceName As String = "InitializeCashMain"
        Try
            TracePosStartup(TraceName, "BEGIN", BuildStartupTraceState())
            tm = New StepTimer(TraceName, Nothing, Nothing)

            ' Cancellation is polled only between steps, so a step already running finishes before
            ' the cancel is noticed.
            If IsCanceled(token, tm, "Canceled before start") Then Return False

            ' 1) Set cursor & create loader
            loader = TraceStartupFunction(Of frmLoader)("InitializeCashMain.SetCursorAndGetLoader", Function() SetCursorAndGetLoader(tm), BuildStartupTraceState())
            ' Percentages rise 5, 10, 25, 50, 65, 75, 85, 95, 97, 100; when an IProgress is
            ' supplied the loader form is not updated directly.
            Report(loader, progress, 5, "Initializing shift and core components...")

            ' 2) Init Shift (Critical)
            If IsCanceled(token, tm, "Canceled before InitShiftSafe") Then Return False
            ' This is the only step whose Boolean result can abort startup; Close goes through
            ' SafeInvoke so it is marshalled to the form thread when required.
            If Not TraceStartupFunction(Of Boolean)("InitializeCashMain.InitShiftSafe", Function() InitShiftSafe(Me), BuildStartupTraceState()) Then
                tm.Mark("InitShiftSafe FAILED", Nothing)
                TracePosStartup(TraceName, "INIT_SHIFT_FAILED", BuildStartupTraceState())
                SafeInvoke(Sub() Me.Close(), "InitializeCashMain.CloseAfterInitShiftFailed")
                Return False
            End If
            tm.Mark("InitShiftSafe OK", Nothing)

            ' 3) Load POS master config row
            Report(loader, progress, 10, "Loading POS master config...")
            If IsCanceled(token, tm, "Canceled before UI init") Then Return False
            ' GetPosRowSafe turns every failure into Nothing, so a missing dataset, missing table,
            ' empty table or read error all end startup here the same way.
            Dim posRow As DataRow = TraceStartupFunction(Of DataRow)("InitializeCashMain.GetPosRowSafe", Function() GetPosRowSafe(), Nothing)
            If posRow Is Nothing Then
                tm.Mark("Posmaster row missing", Nothing)
                TracePosStartup(TraceName, "POSMASTER_ROW_MISSING", BuildStartupTraceState())
                SafeInvoke(Sub() Me.Close(), "InitializeCashMain.CloseAfterMissingPosRow")
                Return False
            End If
            TraceStartupProcess("InitializeCashMain.InitUiFromPosRow", Sub() InitUiFromPosRow(posRow, tm), BuildStartupTraceState())

            ' 4) Load and apply system parameters
            Report(loader, progress, 25, "Loading system parameters...")
            If IsCanceled(token, tm, "Canceled before system parameters") Then Return False
            TraceStartupProcess("InitializeCashMain.LoadAndApplySystemParameters", Sub() LoadAndApplySystemParameters(posRow, tm), BuildStartupTraceState())

            ' 5) Load item and pricing information
            Report(loader, progress, 50, "Loading item and pricing info...")
            If IsCanceled(token, tm, "Canceled before item/pricing") Then Return False
            TraceStartupProcess("InitializeCashMain.Get_Weight_item_departments", Sub()
                                                                                      BarcodeDepartments = Get_Weight_item_departments()
                                                                                  End Sub, BuildStartupTraceState())
            tm.Mark("Barcode departments loaded", Nothing)

            ' 6) Load device and printer settings
            Report(loader, progress, 65, "Loading device and printer settings...")
            If IsCanceled(token, tm, "Canceled before device/printer") Then Return False
            TraceStartupProcess("InitializeCashMain.LoadDeviceAndPrinterSettings", Sub() LoadDeviceAndPrinterSettings(posRow, tm), BuildStartupTraceState())

            ' 7) Default order mode
            Report(loader, progress, 75, "Setting default order mode...")

            ' 8) Receipt language, layouts, price list and user rights
            TraceStartupProcess("InitializeCashMain.LoadReceiptDefaultsAndRights", Sub() LoadReceiptDefaultsAndRights(posRow, tm), BuildStartupTraceState())

            ' This runs after step 4, which sets Day_End_Mode, and before the promotion cache and
            ' Clear_New_Bill, so both get the adjusted shift date.
            TraceStartupProcess("InitializeCashMain.ApplyShiftDateLogic", Sub() ApplyShiftDateLogic(tm), BuildStartupTraceState())

            ' 9) Background services & POS functions
            Report(loader, progress, 85, "Preparing background services...")
            If IsCanceled(token, tm, "Canceled before background services") Then Return False
            TraceStartupProcess("InitializeCashMain.LoadPosFunctionsAndPromotions", Sub() LoadPosFunctionsAndPromotions(tm), BuildStartupTraceState())

            ' 10) Finalize screen UI, scrollbars and header info
            Report(loader, progress, 95, "Finalizing screen...")
            If IsCanceled(token, tm, "Canceled before finalize screen") Then Return False
            TraceStartupProcess("InitializeCashMain.FinalizeScreenUi", Sub() FinalizeScreenUi(tm), BuildStartupTraceState())

            Report(loader, progress, 97, "Preparing new bill...")
            ' Placed after every configuration step; because it runs inside SafeInvoke, an
            ' exception from Clear_New_Bill is traced and swallowed, and startup still reports
            ' ready.
            SafeInvoke(Sub() Clear_New_Bill(-100, Nothing, True), "InitializeCashMain.Clear_New_Bill.UI")
            tm.Mark("Clear_New_Bill", Nothing)
            ' Signal deferred startup UI wait helper before the final loader status is shown.
            frmLoader.LoadingCompleted = True

            Report(loader, progress, 100, "POS ready.")
            tm.Mark("POS ready", Nothing)
            tm.Finish(Nothing)
            ' Configured only after ready has been reported and the timer finished, so the safe
            ' mode timer cannot start while earlier steps are still running.
            TraceStartupProcess("InitializeCashMain.SetupSafeModeTimer", Sub() SetupSafeModeTimer(tm), BuildStartupTraceState())
            TracePosStartup(TraceName, "END", BuildStartupTraceState())
            Return True

        Catch ex As OperationCanceledException
            ' Reached when a step throws OperationCanceledException instead of being stopped by
            ' IsCanceled; the caller sees the same plain False as for a polled cancel.
            TracePosStartup(TraceName, "CANCELED", ex.Message)
            If tm IsNot Nothing Then tm.Mark("Canceled (OCE)", Nothing)
            Return False
        Catch ex As Exception
            ' Other failures are traced and recorded, then rethrown with Throw so the original
            ' stack trace is kept.
            TracePosStartup(TraceName, "ERROR", ex.GetType().Name & ": " & ex.Message)
            If tm IsNot Nothing Then tm.Error(ex)
            Throw
        Finally
            ' Restores the default cursor on every path, including returns and throws before
            ' FinalizeScreenUi resets it; the inner Try covers errors raised outside SafeInvoke's
            ' own Try.
            Try : SafeInvoke(Sub() Cursor = Cursors.Default, "InitializeCashMain.FinalCursorDefault.UI") : Catch : End Try
            loader = Nothing : tm = Nothing
            TracePosStartup(TraceName, "FINALLY", BuildStartupTraceState())
        End Try
    End Function

    ''' <summary>
    ''' Sets the wait cursor and fetches any open startup loader in one UI-thread call; the loader
    ''' may be Nothing, which Report tolerates.
    ''' </summary>
    Private Function SetCursorAndGetLoader(tm As StepTimer) As frmLoader
        Dim loader As frmLoader = Nothing
        SafeInvoke(Sub()
                       Cursor = Cursors.WaitCursor
                       loader = GetStartupLoaderIfOpen()
                   End Sub, "SetCursorAndGetLoader.UI")
        tm.Mark("Loader/Cursor set", Nothing)
        Return loader
    End Function

    ''' <summary>
    ''' Only the first row of the Posmaster table is used; any further rows are ignored.
    ''' </summary>
    Private Function GetPosRowSafe() As DataRow
        Try
            If PosDataSet Is Nothing Then Return Nothing
            Dim dt As DataTable = PosDataSet.Tables("Posmaster")
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)
        Catch
            Return Nothing
        End Try
    End Function

    Private Sub InitUiFromPosRow(posRow As DataRow, tm As StepTimer)
        SafeInvoke(Sub()
                       ' Only a stored value of exactly "1" enables the flag; any other value
                       ' leaves it False.
                       autologouteachsubmit = (IsNull(posRow.Item("autologouteachsubmit"), "").ToString = "1")
                   End Sub, "InitUiFromPosRow.UI")
        tm.Mark("UI init", Nothing)
    End Sub

    Private Sub LoadAndApplySystemParameters(posRow As DataRow, tm As StepTimer)
        If mycon.IsNull(posRow.Item("autologouteachsubmit"), "").ToString = "1" Then
            autologouteachsubmit = True
        Else
            autologouteachsubmit = False
        End If

        ' All keys are fetched in one query. A missing key, an empty result or a failed query
        ' falls back to the default given below; for example, a missing weightbarcodelength gives
        ' 5.
        Dim p = LoadSystemParameters(New String() {
            "totalbilldiscount", "posgroupingitems", "scan_mode", "popuppricemode",
            "SCALMETHOD", "weightbarcodelength", "COST_METHOD", "SOUND",
            "display_pos_item_image", "block_sales_no_stock", "DAYTM", "PrintSalesReprInReceipt", "pos_inv_top_margin"})

        billDiscountSystemEnabled = PBool(p, "totalbilldiscount")
        SafeInvoke(Sub() UpdateBillDiscountControlState(), "LoadAndApplySystemParameters.UpdateBillDiscountControlState.UI")
        Grouping_Items = PBool(p, "posgroupingitems")
        ' This Enum.Parse overload is case-sensitive and throws ArgumentException when the stored
        ' text is not a ScanMode name; an absent key gives "Barcode".
        Scan_Mode = CType([Enum].Parse(GetType(ScanMode), PStr(p, "scan_mode", "Barcode")), ScanMode)
        Open_Price_Mode = CType([Enum].Parse(GetType(OpenPriceMode), PStr(p, "popuppricemode", "UnitPrice")), OpenPriceMode)
        scale_method = PStr(p, "SCALMETHOD", "Qty")
        Weight_Barcode_Length = PInt(p, "weightbarcodelength", 5)

        ' Values are trimmed and upper-cased first, so " fifo " matches FIFO; "STANDERD COST" and
        ' "STANDARD COST" both select Buy_Price, and a value outside these cases leaves
        ' Cost_Method as it was.
        Select Case PStr(p, "COST_METHOD", "Average Cost").Trim.ToUpperInvariant()
            Case "AVERAGE COST" : Cost_Method = CostMethod.Average_Cost
            Case "STANDERD COST" : Cost_Method = CostMethod.Buy_Price
            Case "STANDARD COST", "BUY PRICE" : Cost_Method = CostMethod.Buy_Price
            Case "FIFO" : Cost_Method = CostMethod.FIFO
            Case "MOVING AVERAGE" : Cost_Method = CostMethod.Moving_Average
            Case "BATCH COST + FEFO", "BATCH COST FEFO" : Cost_Method = CostMethod.Batch_Cost_FEFO
        End Select

        sound = PBool(p, "SOUND")
        display_pos_item_image = PBool(p, "display_pos_item_image")
        Block_Sell_None_Stock_Items = PBool(p, "block_sales_no_stock")
        ' Kept as raw text; "0" means no day-end cutoff, and any other value must parse as a
        ' TimeSpan in ApplyShiftDateLogic.
        Day_End_Mode = PStr(p, "DAYTM", "0")
        Print_Sales_Man_In_Receiptheader = PStr(p, "PrintSalesReprInReceipt", "No")
        ' Pos invoice top margin line
        pos_invoice_top_margin = String.Join("", Enumerable.Repeat(ControlChars.CrLf, PInt(p, "pos_inv_top_margin")))
        tm.Mark("System parameters loaded", Nothing)
    End Sub

    ''' <summary>
    ''' Every column named here must exist in the Posmaster table, because DataRow.Item throws
    ''' ArgumentException for an unknown column name.
    ''' </summary>
    Private Sub LoadDeviceAndPrinterSettings(posRow As DataRow, tm As StepTimer)

        ' Pull various POS configuration flags from the master row.
        Ask_bill_mode = IsNull(posRow.Item("ask_bill_mode_ref"), 0)
        Ask_Terms_Condition = IsNull(posRow.Item("force_terms_condition"), 0)
        SelectedReceiptLayOut = TemplateRepository.GetById(IsNull(posRow.Item("bill_language"), 0))
        default_receipt_paper_size = IsNull(posRow.Item("papper_size"), "Roll")
        Ask_Customer_Details = IsNull(posRow.Item("askcustomerdetails"), 0)
        Ask_Sales_Repr = IsNull(posRow.Item("asksalesrepr"), 0)

        Roll_Printer_name = IsNull(posRow.Item("printer_name"), "")
        A4_Printer_name = IsNull(posRow.Item("a4_printer_name"), "")

        ' The customer display loads its own settings keyed by this POS id as text; it is disposed
        ' again in Cash_Main_FormClosed.
        customerDisplay.LoadSettingsForPos(Convert.ToString(pos_id))

        tm.Mark("Device/printer settings loaded", Nothing)
    End Sub

    ''' <summary>
    ''' The safe mode value read here decides in SetupSafeModeTimer whether Timer1 starts (above
    ''' zero) or is disposed.
    ''' </summary>
    Private Sub LoadReceiptDefaultsAndRights(posRow As DataRow, tm As StepTimer)

        ' Safe mode timer configuration based on POS master.
        SafeModetime_Parameter = IsNull(posRow.Item("safe_mode_time"), 0)

        ' Initialise default price list information for new bills and rights for void operations.
        SelectedPriceListCode = Default_Price_List_code
        Selected_Price_List.Name = Get_Price_List_Name(SelectedPriceListCode)
        AllowUserVoidTransactions = Get_New_User_Right_System(509, usr_id, False, Nothing)

        tm.Mark("Rights + receipt defaults", Nothing)
    End Sub

    Private Sub FinalizeScreenUi(tm As StepTimer)
        ' Uses a 10 second timeout and showErrors False, so startup never waits on a message box,
        ' and a failed load only keeps the previous table.
        TraceStartupProcess("FinalizeScreenUi.Load_Bill_header_footer", Sub() Load_Bill_header_footer(False, 10), BuildStartupTraceState())
        If tm IsNot Nothing Then tm.Mark("Bill header/footer loaded", Nothing)
        ' Update scrollbars and header info on the UI thread.

        SafeInvoke(Sub()
                       TracePosStartup("FinalizeScreenUi.RefreshScrollBar", "BEGIN", BuildStartupTraceState())
                       RefreshScrollBar()
                       TracePosStartup("FinalizeScreenUi.RefreshScrollBar", "END", BuildStartupTraceState())
                       TracePosStartup("FinalizeScreenUi.Set_Header_Info", "BEGIN", BuildStartupTraceState())
                       Set_Header_Info()
                       TracePosStartup("FinalizeScreenUi.Set_Header_Info", "END", BuildStartupTraceState())
                       ' Ends the wait cursor set in SetCursorAndGetLoader; the Finally block in
                       ' InitializeCashMain resets it again for failure paths.
                       Cursor = Cursors.Default ' release WaitCursor
                   End Sub, "FinalizeScreenUi.UI")
        If tm IsNot Nothing Then tm.Mark("Finalize screen UI", Nothing)
    End Sub

    ''' <summary>
    ''' Moves shift_date to yesterday while the clock is still before the day-end time. With
    ''' Day_End_Mode "04:00", at 02:30 shift_date is yesterday's date and at 09:00 it is today. "0"
    ''' leaves shift_date unchanged. A value TimeSpan.Parse cannot read is caught and only marked on
    ''' the timer.
    ''' </summary>
    Private Sub ApplyShiftDateLogic(tm As StepTimer)
        Try
            'True=yesterday          Flase=Today
            If mycon.IsNull(Day_End_Mode, "0").ToString <> "0" Then
                Dim currentTime As TimeSpan = Now.TimeOfDay
                Dim dayEndTime As TimeSpan = TimeSpan.Parse(Day_End_Mode)
                shift_date = If(currentTime < dayEndTime, CDate(Now.Date.AddDays(-1)), Now.Date)
            End If
            tm.Mark("Shift date logic", Nothing)
        Catch ex As Exception
            tm.Mark("Shift date logic failed: " & ex.Message, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The promotion refresh is queued, not awaited; an exception while queueing is traced and
    ''' marked but never stops startup.
    ''' </summary>
    Private Sub LoadPosFunctionsAndPromotions(tm As StepTimer)
        Try
            TracePosStartup("LoadPosFunctionsAndPromotions.RefreshInBackground", "BEGIN", BuildStartupTraceState())
            ' The refresh reads the shift date and price list as they are at this point.
            PromotionCacheService.RefreshInBackground(
                CurrentPromotionShiftDate(),
                CurrentPromotionPriceListCode())
            TracePosStartup("LoadPosFunctionsAndPromotions.RefreshInBackground", "END", BuildStartupTraceState())
            If tm IsNot Nothing Then tm.Mark("Promotion cache refresh queued", Nothing)

        Catch ex As Exception
            TracePosStartup("LoadPosFunctionsAndPromotions.RefreshInBackground", "ERROR", ex.GetType().Name & ": " & ex.Message)
            If tm IsNot Nothing Then tm.Mark("Promotion cache refresh queue failed: " & ex.Message, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the parameter is zero or negative, Timer1 is disabled and disposed rather than just
    ''' left idle.
    ''' </summary>
    Private Sub SetupSafeModeTimer(tm As StepTimer)
        SafeInvoke(Sub()
                       If SafeModetime_Parameter > 0 Then
                           Timer1.Start()
                       Else
                           Timer1.Enabled = False
                           Timer1.Dispose()
                       End If
                   End Sub, "SetupSafeModeTimer.UI")

        tm.Mark("Safe mode timer set", Nothing)
    End Sub

    ''' <summary>
    ''' Handles the FormClosed event of Cash_Main.
    ''' 
    ''' This method ensures that if the deferred startup loader was used
    ''' to keep a frmLoader open (showLoader = False), that form is closed
    ''' and disposed when the POS screen closes.
    ''' 
    ''' It prevents orphan frmLoader windows that could remain visible or
    ''' block the user after returning from IDLE.
    ''' </summary>
    ''' <param name="sender">The sender object (Cash_Main form)</param>
    ''' <param name="e">The FormClosedEventArgs</param>
    Private Sub Cash_Main_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        CloseStartupLoader(False)
        DisposeDeferredStartupLoader()
        DisposeCashMainZatcaStatusBadge()
        ' Pairs with LoadDeviceAndPrinterSettings, which loaded this display's settings during
        ' startup.
        customerDisplay.Dispose()
    End Sub

    ''' <summary>
    ''' Prefers the IProgress channel and returns after reporting to it. The loader form is updated
    ''' directly only when no progress object is given. That path uses BeginInvoke, so a background
    ''' caller does not wait for the UI. Every failure is swallowed because the loader may already
    ''' be closing.
    ''' </summary>
    Private Sub Report(loader As frmLoader, progress As IProgress(Of ProgressInfo), pct As Integer, msg As String)
        TracePosStartup("Cash_Main.StartupProgress", "REPORT", "pct=" & pct.ToString() & "; msg=" & msg)

        Try
            If progress IsNot Nothing Then
                progress.Report(New ProgressInfo With {.Percent = pct, .Message = msg})
                Return
            End If
        Catch
        End Try

        Try
            If loader Is Nothing OrElse loader.IsDisposed Then Return

            Dim u As New MethodInvoker(Sub() loader.UpdateProgress(pct, msg))
            If loader.InvokeRequired Then
                loader.BeginInvoke(CType(u, System.Delegate))
            Else
                u.Invoke()
            End If
        Catch
            ' UI already being torn down; ignore.
        End Try
    End Sub
    ''' <summary>
    ''' Marks the timer with the given reason when cancellation was requested; an error while
    ''' marking is swallowed so the cancel is still reported.
    ''' </summary>
    Private Function IsCanceled(token As CancellationToken, tm As StepTimer, mark As String) As Boolean
        If token.IsCancellationRequested Then
            Try
                If tm IsNot Nothing Then tm.Mark(mark, Nothing)
            Catch ex As Exception
            End Try
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Invoke is used only when the handle exists and the caller is on another thread; otherwise
    ''' the action runs directly, including before the handle is created. Invoke blocks until the
    ''' action ends. Exceptions are caught and traced with the elapsed time only when a trace name
    ''' is given, so callers cannot detect a failure.
    ''' </summary>
    Private Sub SafeInvoke(action As Action, Optional traceName As String = Nothing)
        If action Is Nothing Then Return

        Dim useTrace As Boolean = Not String.IsNullOrWhiteSpace(traceName)
        Dim sw As Stopwatch = Nothing
        If useTrace Then
            sw = Stopwatch.StartNew()
            TracePosStartup(traceName, "BEGIN", BuildStartupTraceState())
        End If

        Try
            Dim needInvoke As Boolean = Me IsNot Nothing AndAlso Me.IsHandleCreated AndAlso Me.InvokeRequired
            If useTrace Then
                TracePosStartup(traceName, If(needInvoke, "INVOKE_BEGIN", "DIRECT_BEGIN"), BuildStartupTraceState())
            End If

            If needInvoke Then
                Me.Invoke(DirectCast(action, System.Delegate))
            Else
                action()
            End If

            If useTrace Then
                sw.Stop()
                TracePosStartup(traceName, "END", "elapsedMs=" & sw.ElapsedMilliseconds.ToString() & "; " & BuildStartupTraceState())
            End If
        Catch ex As Exception
            If useTrace Then
                If sw IsNot Nothing AndAlso sw.IsRunning Then sw.Stop()
                TracePosStartup(traceName, "ERROR", "elapsedMs=" & If(sw Is Nothing, "0", sw.ElapsedMilliseconds.ToString()) & "; " & ex.GetType().Name & ": " & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads the header and footer lines, location and the first company VAT reference into a table
    ''' named bill_header, replacing Bill_header_footer only after a successful load; with no
    ''' connection or on an error the previous table stays.
    ''' </summary>
    Private Sub Load_Bill_header_footer(Optional showErrors As Boolean = True, Optional commandTimeoutSeconds As Integer = 120)
        Const TraceName As String = "Load_Bill_header_footer"
        Dim sw As Stopwatch = Stopwatch.StartNew()
        TracePosStartup(TraceName, "BEGIN", "showErrors=" & showErrors.ToString() & "; timeoutSeconds=" & commandTimeoutSeconds.ToString())

        Try
            Try
                Dim q As String = "SELECT Loc_id, Loc_name, HdLine1, HdLine2, HdLine3, HdLine4," & ControlChars.CrLf &
                                  "        Dline1, Dline2, Dline3, Dline4," & ControlChars.CrLf &
                                  "        (SELECT TOP 1 company_vat_ref FROM company_master) AS company_vat_ref" & ControlChars.CrLf &
                                  " FROM posmsg WITH (NOLOCK);"

                ' GetConnection may return Nothing; the early Return still passes through Finally,
                ' which traces END with the elapsed time.
                Using conn As SqlConnection = GetConnection(60)
                    If conn Is Nothing Then
                        TracePosStartup(TraceName, "NO_CONNECTION", "elapsedMs=" & sw.ElapsedMilliseconds.ToString())
                        Return
                    End If

                    Using cmd As New SqlCommand(q, conn)
                        ' Clamped to at least 1, so a caller passing 0 gets a one second timeout
                        ' instead of SqlCommand's unlimited wait.
                        cmd.CommandTimeout = Math.Max(1, commandTimeoutSeconds)
                        Using dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SingleResult)
                            Dim dataTable As New DataTable
                            dataTable.Load(dr)
                            dataTable.TableName = "bill_header"

                            ' The old table is disposed only after the new one has fully loaded,
                            ' so a failed query never leaves Bill_header_footer disposed.
                            If Bill_header_footer IsNot Nothing Then
                                Try
                                    Bill_header_footer.Dispose()
                                Catch
                                End Try
                            End If

                            Bill_header_footer = dataTable
                            TracePosStartup(TraceName, "DATA_LOADED", "rows=" & dataTable.Rows.Count.ToString())
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                TracePosStartup(TraceName, "ERROR", "elapsedMs=" & sw.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
                Try
                    GreenTechEventViewer.GreenTechEvent.Message(TraceName & ": " & ex.Message, EventLogEntryType.Warning, Nothing)
                Catch
                End Try
                ' With showErrors False, as during startup, the failure is only traced and logged;
                ' True also shows a critical message box.
                If showErrors Then Code.MsgBox(TraceName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        Finally
            If sw.IsRunning Then sw.Stop()
            TracePosStartup(TraceName, "END", "elapsedMs=" & sw.ElapsedMilliseconds.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Fetches param rows for the given codes in one parameterised query into a case-insensitive
    ''' dictionary. Blank keys are dropped, and keys that differ only in case are sent once. Null
    ''' keys, no usable keys or no connection give an empty dictionary. An error while reading is
    ''' logged, and the rows read so far are returned.
    ''' </summary>
    Private Shared Function LoadSystemParameters(keys As IEnumerable(Of String)) As Dictionary(Of String, String)
        Const TraceName As String = "LoadSystemParameters"
        Dim dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Try
            If keys Is Nothing Then Return dic
            Dim distinct = keys.Where(Function(x) Not String.IsNullOrWhiteSpace(x)).
                                Select(Function(x) x.Trim()).
                                Distinct(StringComparer.OrdinalIgnoreCase).
                                ToArray()
            If distinct.Length = 0 Then
                Return dic
            End If
            Using con = GetConnection(60)
                If con Is Nothing Then Return dic
                Dim prms As New List(Of String)(distinct.Length)
                ' One placeholder per key: 13 keys give @p0 through @p12 in the IN list, so no key
                ' text is concatenated into the SQL.
                For i As Integer = 0 To distinct.Length - 1
                    prms.Add("@p" & i.ToString())
                Next
                Dim q As String = "SELECT code, Valuee FROM param WITH (NOLOCK) WHERE code IN (" & String.Join(",", prms) & ");"
                Using cmd As New SqlCommand(q, con)
                    cmd.CommandTimeout = 120
                    For i As Integer = 0 To distinct.Length - 1
                        ' Each key is sent as a VarChar of 100 characters.
                        cmd.Parameters.Add(prms(i), Data.SqlDbType.VarChar, 100).Value = distinct(i)
                    Next
                    ' SequentialAccess requires the columns to be read in order, which the loop
                    ' does: column 0, then column 1.
                    Using r = cmd.ExecuteReader(Data.CommandBehavior.SequentialAccess)
                        While r.Read()
                            Dim k As String = (If(r.IsDBNull(0), "", r.GetString(0))).Trim()
                            Dim v As String = If(r.IsDBNull(1), "", r.GetValue(1).ToString())

                            ' When several rows share a code, the first one read wins; codes are
                            ' trimmed, and the comparer makes "SOUND" and "sound" the same key.
                            If k.Length > 0 AndAlso Not dic.ContainsKey(k) Then
                                dic.Add(k, v)
                            End If
                        End While
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Try
                GreenTechEventViewer.GreenTechEvent.Message($"{TraceName} {ex.Message}", Diagnostics.EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Catch
            End Try
        End Try
        Return dic
    End Function

    ''' <summary>
    ''' Accepts 1/true/yes and 0/false/no, trimmed and case-insensitive; a blank value, a missing
    ''' key or anything else returns def, so "Yes" gives True and "2" gives def.
    ''' </summary>
    Private Shared Function PBool(p As Dictionary(Of String, String), key As String, Optional def As Boolean = False) As Boolean
        Dim s As String = Nothing
        If p IsNot Nothing AndAlso p.TryGetValue(key, s) Then
            If String.IsNullOrWhiteSpace(s) Then Return def
            s = s.Trim()
            If s = "1" OrElse s.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse s.Equals("yes", StringComparison.OrdinalIgnoreCase) Then Return True
            If s = "0" OrElse s.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse s.Equals("no", StringComparison.OrdinalIgnoreCase) Then Return False

        End If
        Return def
    End Function
    ''' <summary>
    ''' Returns the trimmed value parsed as Integer, or def when the key is missing or the text does
    ''' not parse: " 7 " gives 7, while "7.5" gives def.
    ''' </summary>
    Private Shared Function PInt(p As Dictionary(Of String, String), key As String, Optional def As Integer = 0) As Integer
        Dim s As String = Nothing
        Dim v As Integer
        If p IsNot Nothing AndAlso p.TryGetValue(key, s) AndAlso Integer.TryParse(If(s, "").Trim(), v) Then Return v
        Return def
    End Function
End Class
