' Sets up the cash screen at startup and lays it out for the window's width. Timed trace wrappers
' and state-snapshot strings record each startup step. A splash loader is shown, reused or closed,
' and disposal can be postponed through a second field that DisposeDeferredStartupLoader clears
' later. The current bill's transactions are rebound to the painted grid. A responsive pass picks
' compact or normal sizing from the client width and applies it to the shell, summary panel,
' action rail, splitters and barcode search. Load hides the form until startup completes and
' queues tax loading, which then repeats the surface and layout steps.
Imports syslic.license
Imports LanriDex
Imports LanriDex.LanriDex
Imports GreenTechDatabaseManager.DatabaseManager
Imports System
Imports System.Drawing.Printing
Imports CustomerDisplay
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports GreenTechEventViewer.GreenTechEvent
Imports System.Security.Permissions
Imports Newtonsoft.Json
Imports PrisaVex.DesignSystem
Partial Public Class Cash_Main
    Inherits MyFrmStyle
    ''' <summary>
    ''' Builds a one-line snapshot of startup flags and bill state for trace output, such as
    ''' "startupInProgress=True; startupCompleted=False; ...; tranCount=0; billType=; ...". Any
    ''' exception while reading state becomes a "stateError=" string, so calling this inside a trace
    ''' never throws.
    ''' </summary>
    Private Function BuildStartupTraceState() As String
        Try
            Dim tranCount As Integer = 0
            Dim billType As String = ""

            ' A missing bill, missing transaction list or missing bill record leaves the defaults
            ' 0 and empty text, so the snapshot still builds.
            If CurrentBill IsNot Nothing Then
                If CurrentBill.TranList IsNot Nothing Then tranCount = CurrentBill.TranList.Count
                If CurrentBill.Bill IsNot Nothing Then billType = mycon.IsNull(CurrentBill.Bill.BillType, "").ToString()
            End If

            Return "startupInProgress=" & startupInProgress.ToString() & "; startupCompleted=" & startupCompleted.ToString() & "; formLoaded=" & Form_Loaded.ToString() & "; isHandleCreated=" & Me.IsHandleCreated.ToString() & "; invokeRequired=" & Me.InvokeRequired.ToString() & "; tranCount=" & tranCount.ToString() & "; billType=" & billType & "; billDiscountSystemEnabled=" & billDiscountSystemEnabled.ToString() & "; selectedPriceList=" & SelectedPriceListCode
        Catch ex As Exception
            Return "stateError=" & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Counts the current bill's transactions by kind for trace output. tranCount is the raw list
    ''' size, null entries included, while the per-type counts skip nulls. A line with type "sa"
    ''' counts as a sale because the match ignores case, and a promoted sale also adds to promoted,
    ''' so the counts can overlap. Errors come back as "billStateError=" text rather than an
    ''' exception.
    ''' </summary>
    Private Function BuildBillTraceState() As String
        Try
            Dim tranCount As Integer = 0
            Dim promotedCount As Integer = 0
            Dim returnCount As Integer = 0
            Dim voidCount As Integer = 0
            Dim salesCount As Integer = 0
            Dim billType As String = ""

            If CurrentBill IsNot Nothing Then
                If CurrentBill.Bill IsNot Nothing Then billType = mycon.IsNull(CurrentBill.Bill.BillType, "").ToString()
                If CurrentBill.TranList IsNot Nothing Then
                    tranCount = CurrentBill.TranList.Count

                    For Each transaction As BillTransaction In CurrentBill.TranList
                        If transaction Is Nothing Then Continue For

                        Dim tranType As String = mycon.IsNull(transaction.TranType, "").ToString()
                        If String.Equals(tranType, "SA", StringComparison.OrdinalIgnoreCase) Then salesCount += 1
                        If String.Equals(tranType, "SR", StringComparison.OrdinalIgnoreCase) Then returnCount += 1
                        If String.Equals(tranType, "V", StringComparison.OrdinalIgnoreCase) Then voidCount += 1
                        If IsPromotedTransaction(transaction) Then promotedCount += 1
                    Next
                End If
            End If

            ' promotionQuerySet reports only whether Promotion_Query holds non-blank text, not the
            ' query itself.
            Return "tranCount=" & tranCount.ToString() & "; sales=" & salesCount.ToString() & "; returns=" & returnCount.ToString() & "; voids=" & voidCount.ToString() & "; promoted=" & promotedCount.ToString() & "; billType=" & billType & "; billDiscount=" & BillDiscount.ToString() & "; promotionQuerySet=" & (Not String.IsNullOrWhiteSpace(Promotion_Query)).ToString()
        Catch ex As Exception
            Return "billStateError=" & ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Runs a startup step between BEGIN and END trace entries with its elapsed milliseconds. A
    ''' null action returns without any trace. On failure it writes an ERROR entry with the
    ''' exception type and message, then rethrows with the bare Throw, which keeps the original
    ''' stack trace for the caller.
    ''' </summary>
    Private Sub TraceStartupProcess(processName As String, action As Action, Optional details As String = Nothing)
        If action Is Nothing Then Return

        Dim timer As Stopwatch = Stopwatch.StartNew()
        TracePosStartup(processName, "BEGIN", details)

        Try
            action.Invoke()
            timer.Stop()
            TracePosStartup(processName, "END", "elapsedMs=" & timer.ElapsedMilliseconds.ToString())
        Catch ex As Exception
            timer.Stop()
            TracePosStartup(processName, "ERROR", "elapsedMs=" & timer.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same timing and trace pattern as TraceStartupProcess, but passes back the function's result.
    ''' A null function yields Nothing, which is the default of T, so a value type comes back as
    ''' zero or False.
    ''' </summary>
    Private Function TraceStartupFunction(Of T)(processName As String, func As Func(Of T), Optional details As String = Nothing) As T
        If func Is Nothing Then Return Nothing

        Dim timer As Stopwatch = Stopwatch.StartNew()
        TracePosStartup(processName, "BEGIN", details)

        Try
            Dim result As T = func.Invoke()
            timer.Stop()
            TracePosStartup(processName, "END", "elapsedMs=" & timer.ElapsedMilliseconds.ToString())
            Return result
        Catch ex As Exception
            timer.Stop()
            TracePosStartup(processName, "ERROR", "elapsedMs=" & timer.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Shows the splash loader, or resets an open one to zero progress with the new message. It is
    ''' skipped in the designer. Failures are only traced and logged as a warning, so startup
    ''' carries on without a loader.
    ''' </summary>
    Private Sub ShowStartupLoader(Optional message As String = "Initializing POS system...")
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then Return

        Try
            TracePosStartup("ShowStartupLoader", "BEGIN", message)
            If startupLoader IsNot Nothing AndAlso Not startupLoader.IsDisposed Then
                startupLoader.UpdateProgress(0, message)
                startupLoader.BringToFront()
                startupLoader.Refresh()
                TracePosStartup("ShowStartupLoader", "REUSED", message)
                Return
            End If

            ' The shared completion flag on frmLoader is cleared before the new instance is
            ' created, so the fresh loader does not start out marked as finished.
            frmLoader.LoadingCompleted = False
            startupLoader = New frmLoader()
            startupLoader.ShowInTaskbar = False
            startupLoader.Show()
            startupLoader.UpdateProgress(0, message)
            startupLoader.BringToFront()
            startupLoader.Refresh()
            TracePosStartup("ShowStartupLoader", "SHOWN", message)
        Catch ex As Exception
            TracePosStartup("ShowStartupLoader", "ERROR", ex.GetType().Name & ": " & ex.Message)
            Try
                ' On failure the half-built loader is closed and disposed, and the field is
                ' cleared, so the next call creates a fresh one instead of reusing a broken form.
                If startupLoader IsNot Nothing AndAlso Not startupLoader.IsDisposed Then
                    startupLoader.Close()
                    startupLoader.Dispose()
                End If
            Catch
            End Try
            startupLoader = Nothing
            Try
                GreenTechEventViewer.GreenTechEvent.Message("ShowStartupLoader: " & ex.Message, System.Diagnostics.EventLogEntryType.Warning, Nothing)
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Returns the loader and creates one when none is open. It can still return Nothing in the
    ''' designer or when ShowStartupLoader failed and cleared the field.
    ''' </summary>
    Private Function GetStartupLoader() As frmLoader
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then Return Nothing

        If startupLoader Is Nothing OrElse startupLoader.IsDisposed Then
            ShowStartupLoader("Initializing POS system...")
        End If

        Return GetStartupLoaderIfOpen()
    End Function
    ''' <summary>
    ''' The startup loader when one is open; unlike GetStartupLoader it never shows a new one.
    ''' </summary>
    Private Function GetStartupLoaderIfOpen() As frmLoader
        Return If(startupLoader IsNot Nothing AndAlso Not startupLoader.IsDisposed, startupLoader, Nothing)
    End Function
    ''' <summary>
    ''' Closes the loader in one of two ways. With markCompleted False it is disposed at once. With
    ''' True it is dismissed visually and parked in startupLoaderDeferredDispose, and
    ''' DisposeDeferredStartupLoader must be called later to release it.
    ''' </summary>
    Private Sub CloseStartupLoader(Optional markCompleted As Boolean = True)
        Dim loaderToClose As frmLoader = startupLoader
        ' The field is cleared before any work, so a second call, or GetStartupLoaderIfOpen during
        ' the close, no longer sees this loader.
        startupLoader = Nothing
        If loaderToClose Is Nothing OrElse loaderToClose.IsDisposed Then Return

        Try
            TracePosStartup("CloseStartupLoader", "BEGIN", "markCompleted=" & markCompleted.ToString())
            TracePosStartup("CloseStartupLoader.PrepareForClose", "BEGIN", "markCompleted=" & markCompleted.ToString())
            loaderToClose.PrepareForClose(markCompleted)
            TracePosStartup("CloseStartupLoader.PrepareForClose", "END")
            If Not markCompleted Then
                TracePosStartup("CloseStartupLoader.DirectDispose", "BEGIN")
                loaderToClose.Dispose()
                TracePosStartup("CloseStartupLoader.DirectDispose", "END")
                TracePosStartup("CloseStartupLoader", "END", "directDispose=True")
                Return
            End If

            startupLoaderDeferredDispose = loaderToClose

            If loaderToClose.IsHandleCreated AndAlso Not loaderToClose.IsDisposed Then
                TracePosStartup("CloseStartupLoader.DeferredVisualDismiss", "POSTING")
                ' When the loader has a window handle, the dismiss is posted to its message queue
                ' with BeginInvoke, so this method returns before the loader finishes hiding.
                ' Without a handle the dismiss runs directly here.
                loaderToClose.BeginInvoke(New MethodInvoker(Sub() loaderToClose.DismissForDeferredDispose()))
            Else
                TracePosStartup("CloseStartupLoader.DeferredVisualDismiss", "DIRECT_BEGIN")
                loaderToClose.DismissForDeferredDispose()
                TracePosStartup("CloseStartupLoader.DeferredVisualDismiss", "DIRECT_END")
            End If

            TracePosStartup("CloseStartupLoader", "END", "visualDismissPosted=True; disposeDeferred=True")

        Catch ex As Exception
            TracePosStartup("CloseStartupLoader", "ERROR", ex.GetType().Name & ": " & ex.Message)
            Try
                ' The error path disposes the loader directly, but the deferred field may already
                ' point at it. DisposeDeferredStartupLoader checks IsDisposed first, so it does
                ' not dispose it twice.
                loaderToClose.Dispose()
            Catch
            End Try
        End Try
    End Sub
    ''' <summary>
    ''' Releases the loader that CloseStartupLoader parked for later. The field is cleared first, so
    ''' repeated calls do nothing. Disposal errors are only traced.
    ''' </summary>
    Private Sub DisposeDeferredStartupLoader()
        Dim loaderToDispose As frmLoader = startupLoaderDeferredDispose
        startupLoaderDeferredDispose = Nothing
        If loaderToDispose Is Nothing OrElse loaderToDispose.IsDisposed Then Return

        Try
            TracePosStartup("DisposeDeferredStartupLoader", "BEGIN")
            loaderToDispose.Dispose()
            TracePosStartup("DisposeDeferredStartupLoader", "END")
        Catch ex As Exception
            TracePosStartup("DisposeDeferredStartupLoader", "ERROR", ex.GetType().Name & ": " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' True only while startup is running and not yet complete and the bill exists with an empty
    ''' transaction list. Callers can use it to hold off redrawing an empty bill during startup. Any
    ''' exception gives False, which means do not defer.
    ''' </summary>
    Private Function ShouldDeferStartupEmptyBillUiRefresh() As Boolean
        Try
            Return startupInProgress AndAlso Not startupCompleted AndAlso CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count = 0
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Rebinds the grid to the current bill's transactions. The old handlers are removed and the
    ''' binding list is dropped before the new one is attached, so events from the previous list
    ''' cannot reach the grid. Errors inside are shown in a message box rather than thrown. The
    ''' Finally block always traces END with the elapsed time, even on the early return for an empty
    ''' bill.
    ''' </summary>
    Private Sub LoadTranListToGrid(Optional deferBillDiscountState As Boolean = False)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        TracePosStartup("LoadTranListToGrid", "BEGIN", "deferBillDiscountState=" & deferBillDiscountState.ToString() & "; " & BuildBillTraceState())
        Try
            Try
                TracePosStartup("LoadTranListToGrid.ClearHandlers", "BEGIN", BuildBillTraceState())
                ClearTransactionEventHandlers()
                BindingTranList = Nothing
                TracePosStartup("LoadTranListToGrid.ClearHandlers", "END", BuildBillTraceState())

                ' With no bill or no transaction list, the grid is bound with BindingTranList
                ' still Nothing and the method returns. Selection and the bill discount state are
                ' left as they were.
                If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then
                    TracePosStartup("LoadTranListToGrid.BindEmpty", "BEGIN")
                    BindPaintedTransactionGrid()
                    TracePosStartup("LoadTranListToGrid.BindEmpty", "END")
                    Return
                End If

                TracePosStartup("LoadTranListToGrid.CreateBinding", "BEGIN", BuildBillTraceState())
                ' A BindingList built from an IList wraps that list rather than copying it.
                ' Changes made through BindingTranList therefore land in CurrentBill.TranList, and
                ' its ListChanged event drives OnBindingTranListChanged.
                BindingTranList = New System.ComponentModel.BindingList(Of BillTransaction)(CurrentBill.TranList)
                AddHandler BindingTranList.ListChanged, AddressOf OnBindingTranListChanged
                SyncTransactionEventHandlers()
                TracePosStartup("LoadTranListToGrid.CreateBinding", "END", BuildBillTraceState())

                TracePosStartup("LoadTranListToGrid.BindGrid", "BEGIN", BuildBillTraceState())
                EnsureTransactionGridSurface()
                BindPaintedTransactionGrid()
                TracePosStartup("LoadTranListToGrid.BindGrid", "END", BuildBillTraceState())

                '-------select last line
                TracePosStartup("LoadTranListToGrid.SelectLastTransactionRecord", "BEGIN", BuildBillTraceState())
                SelectLastTransactionRecord()
                TracePosStartup("LoadTranListToGrid.SelectLastTransactionRecord", "END", BuildBillTraceState())

                ' When the caller asks to defer, the bill discount controls are not updated here.
                ' The trace marks the step DEFERRED, so the caller must update them itself later.
                If deferBillDiscountState Then
                    TracePosStartup("LoadTranListToGrid.UpdateBillDiscountControlState", "DEFERRED", BuildBillTraceState())
                Else
                    TracePosStartup("LoadTranListToGrid.UpdateBillDiscountControlState", "BEGIN", BuildBillTraceState())
                    UpdateBillDiscountControlState()
                    TracePosStartup("LoadTranListToGrid.UpdateBillDiscountControlState", "END", BuildBillTraceState())
                End If

            Catch ex As Exception
                TracePosStartup("LoadTranListToGrid", "ERROR", "elapsedMs=" & watch.ElapsedMilliseconds.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
                Code.MsgBox("LoadTranListToGrid: " & ex.Message, "LoadTranListToGrid", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        Finally
            If watch.IsRunning Then watch.Stop()
            TracePosStartup("LoadTranListToGrid", "END", "elapsedMs=" & watch.ElapsedMilliseconds.ToString() & "; " & BuildBillTraceState())
        End Try
    End Sub

    ''' <summary>
    ''' At runtime, until startup is complete, the form is made fully transparent and removed from
    ''' the taskbar so it is not seen half-built. The function keys, layout and icons are applied
    ''' synchronously during Load.
    ''' </summary>
    Private Sub frmCashMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If System.ComponentModel.LicenseManager.UsageMode <> System.ComponentModel.LicenseUsageMode.Designtime AndAlso Not startupCompleted Then
            Me.Opacity = 0
            If Me.ShowInTaskbar Then
                Me.ShowInTaskbar = False
                TracePosStartup("Cash_Main_Load.HideUntilReady", "TASKBAR_HIDDEN", "setInLoad=True; " & BuildStartupTraceState())
            Else
                TracePosStartup("Cash_Main_Load.HideUntilReady", "TASKBAR_HIDDEN", "alreadyHidden=True; " & BuildStartupTraceState())
            End If
        End If
        EnsurePosFunctionKeysSurface()
        ApplyResponsivePosLayout()
        ApplyCashMainActionIcons()
        ' Load tax data, then refresh the POS surfaces and layout.
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             GreenTechTaxManager.TaxDataLoader.ConnectionDetails = mycon.selectedConnectionDetails
                                             LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
                                             EnsurePosFunctionKeysSurface()
                                             EnsureTransactionGridSurface()
                                             ApplyResponsivePosLayout()
                                             ApplyCashMainActionIcons()
                                             EnsurePaintedTransactionGrid()
                                         End Sub))
    End Sub
    ''' <summary>
    ''' Puts design-system icons on the action buttons. Text buttons draw their icon in the button's
    ''' own fore color, while the two remove buttons get white icon-only images. A failure shows a
    ''' message box at runtime and is silent in the designer.
    ''' </summary>
    Private Sub ApplyCashMainActionIcons()
        Try
            ApplyCashMainTextButtonIcon(btn_remove, "eraser")
            ApplyCashMainTextButtonIcon(btn_tran_rep, "salesman")
            ApplyCashMainTextButtonIcon(btn_filter_bill_item, "filter")
            ApplyCashMainTextButtonIcon(btnModifires, "modifiers")
            ApplyCashMainIconOnlyButton(btn_remove_sales_rep, "eraser", Color.White)
            ApplyCashMainIconOnlyButton(btnRemoveSchedual, "eraser", Color.White)
        Catch ex As Exception
            If Not System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
                Code.MsgBox("ApplyCashMainActionIcons: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Ensures the function keys control exists and sits docked in cell (0,0) of
    ''' cashFunctionLayout. A disposed or missing instance is recreated. A control that has a
    ''' different parent is first removed from it and then added at (0,0). If it is already in the
    ''' layout, it is only moved back to (0,0) when it has drifted. Nothing happens in the designer
    ''' or when the layout is missing.
    ''' </summary>
    Private Sub EnsurePosFunctionKeysSurface()
        Try
            If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then Return
            If cashFunctionLayout Is Nothing Then Return

            If PosFunctionKeys1 Is Nothing OrElse PosFunctionKeys1.IsDisposed Then
                PosFunctionKeys1 = New POSFunctionKeys()
                PosFunctionKeys1.Name = "PosFunctionKeys1"
                PosFunctionKeys1.TabIndex = 0
                PosFunctionKeys1.TabStop = True
                PosFunctionKeys1.AutoLoadData = True
            End If

            PosFunctionKeys1.Dock = System.Windows.Forms.DockStyle.Fill
            PosFunctionKeys1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
            PosFunctionKeys1.Visible = True

            If PosFunctionKeys1.Parent IsNot cashFunctionLayout Then
                If PosFunctionKeys1.Parent IsNot Nothing Then
                    PosFunctionKeys1.Parent.Controls.Remove(PosFunctionKeys1)
                End If
                cashFunctionLayout.Controls.Add(PosFunctionKeys1, 0, 0)
            Else
                Dim position As System.Windows.Forms.TableLayoutPanelCellPosition = cashFunctionLayout.GetCellPosition(PosFunctionKeys1)

                If position.Column <> 0 OrElse position.Row <> 0 Then
                    cashFunctionLayout.SetCellPosition(PosFunctionKeys1, New System.Windows.Forms.TableLayoutPanelCellPosition(0, 0))
                End If
            End If

            PosFunctionKeys1.BringToFront()
        Catch ex As Exception
            Code.MsgBox("EnsurePosFunctionKeysSurface: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Stacks a 20-pixel icon above the text. The icon color follows the button's ForeColor at the
    ''' moment of the call, so it will not follow a later ForeColor change on its own.
    ''' </summary>
    Private Sub ApplyCashMainTextButtonIcon(button As System.Windows.Forms.Button, iconName As String)
        If button Is Nothing Then Return
        button.Image = PrisaVex.DesignSystem.IconManager.GetIcon(iconName, 20, button.ForeColor)
        button.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        button.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    End Sub
    ''' <summary>
    ''' Centers a 20-pixel icon in an explicit color. The button's text and text alignment are left
    ''' untouched.
    ''' </summary>
    Private Sub ApplyCashMainIconOnlyButton(button As System.Windows.Forms.Button, iconName As String, iconColor As System.Drawing.Color)
        If button Is Nothing Then Return
        button.Image = PrisaVex.DesignSystem.IconManager.GetIcon(iconName, 20, iconColor)
        button.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
    End Sub
    ''' <summary>
    ''' Compact mode applies when the width is below PosCompactWidthThreshold. When the client width
    ''' is zero, the outer form width is used instead.
    ''' </summary>
    Private Function IsCompactPosLayout() As Boolean
        Dim layoutWidth As Integer = If(Me.ClientSize.Width > 0, Me.ClientSize.Width, Me.Width)
        Return layoutWidth < PosCompactWidthThreshold
    End Function
    ''' <summary>
    ''' Runs the whole responsive pass once per call. The applyingResponsivePosLayout flag makes
    ''' nested calls return at once, which stops layout events raised during the pass from
    ''' recursing. Splitter minimums are set before the optional default profile and before
    ''' clamping, so the clamps respect the new limits.
    ''' </summary>
    Private Sub ApplyResponsivePosLayout(Optional enforceDefaultSplitterProfile As Boolean = False)
        If Me.IsDisposed OrElse applyingResponsivePosLayout Then Return
        If SplitContainer1 Is Nothing OrElse SplitContainer2 Is Nothing Then Return

        applyingResponsivePosLayout = True
        Try
            Dim compact As Boolean = IsCompactPosLayout()

            ' Layout is suspended on the form and its main panels so the many size changes do not
            ' each trigger a layout pass.
            Me.SuspendLayout()
            If pnl_header IsNot Nothing Then pnl_header.SuspendLayout()
            If FlowLayoutPanel1 IsNot Nothing Then FlowLayoutPanel1.SuspendLayout()
            If Panel2 IsNot Nothing Then Panel2.SuspendLayout()
            If cashSearchLayout IsNot Nothing Then cashSearchLayout.SuspendLayout()

            EnsurePosFunctionKeysSurface()
            ApplyBootstrapPosShell(compact)
            ApplyResponsiveSummaryPanel(compact)
            ApplyResponsiveActionRail(compact)
            ApplyResponsiveSplitterMinimums(compact)
            If enforceDefaultSplitterProfile Then ApplyResponsiveSplitterProfile(compact)
            ClampResponsiveSplitter(SplitContainer2)
            ClampResponsiveSplitter(SplitContainer1)
            PositionResponsiveBarcodeSearch(compact)
            ApplyPaintedTransactionGridMode()

        Catch ex As Exception
            If Not System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
                Code.MsgBox("ApplyResponsivePosLayout: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End If
        Finally
            ' Layout resumes in the reverse order of suspension, with False so no immediate pass
            ' is forced. The flag is cleared even when a step throws.
            If cashSearchLayout IsNot Nothing Then cashSearchLayout.ResumeLayout(False)
            If Panel2 IsNot Nothing Then Panel2.ResumeLayout(False)
            If FlowLayoutPanel1 IsNot Nothing Then FlowLayoutPanel1.ResumeLayout(False)
            If pnl_header IsNot Nothing Then pnl_header.ResumeLayout(False)
            Me.ResumeLayout(False)
            applyingResponsivePosLayout = False
        End Try
    End Sub
    ''' <summary>
    ''' Fixes the summary panel's width and minimum width to the compact or normal constant and sets
    ''' padding to match. When cashSummaryLayout is missing or has fewer than three columns, the
    ''' badge host and row sizing are skipped as well.
    ''' </summary>
    Private Sub ApplyResponsiveSummaryPanel(compact As Boolean)
        If Panel2 Is Nothing Then Return

        Dim responsiveWidth As Integer = If(compact, PosSummaryCompactWidth, PosSummaryNormalWidth)
        Dim minimumWidth As Integer = If(compact, PosSummaryCompactWidth, PosSummaryNormalWidth)
        Panel2.MinimumSize = New System.Drawing.Size(minimumWidth, 4)

        If Panel2.Width <> responsiveWidth Then
            Panel2.Width = responsiveWidth
        End If
        Panel2.Padding = If(compact, New System.Windows.Forms.Padding(6, 5, 6, 5), New System.Windows.Forms.Padding(10, 8, 10, 8))

        If cashSummaryLayout Is Nothing OrElse cashSummaryLayout.ColumnStyles.Count < 3 Then Return
        cashSummaryLayout.Padding = If(compact, New System.Windows.Forms.Padding(2, 4, 2, 4), New System.Windows.Forms.Padding(4, 6, 4, 6))
        cashSummaryLayout.ColumnStyles(2).SizeType = System.Windows.Forms.SizeType.Absolute
        ' The third column gets a fixed width of 34 pixels in compact mode and 61 otherwise.
        cashSummaryLayout.ColumnStyles(2).Width = If(compact, 34.0!, 61.0!)
        ApplyResponsiveZatcaStatusBadgeHost(compact)
        ApplyResponsiveSummaryRows(compact)
    End Sub
    ''' <summary>
    ''' Shrinks the badge host's top margin and minimum height (40 compact, 48 normal). It then asks
    ''' the badge to lay itself out again for the new space.
    ''' </summary>
    Private Sub ApplyResponsiveZatcaStatusBadgeHost(compact As Boolean)
        If pnlZatcaStatusBadgeHost Is Nothing Then Return

        pnlZatcaStatusBadgeHost.Margin = If(compact, New System.Windows.Forms.Padding(0, 4, 0, 0), New System.Windows.Forms.Padding(0, 6, 0, 0))
        pnlZatcaStatusBadgeHost.MinimumSize = New System.Drawing.Size(0, If(compact, 40, 48))
        If cashMainZatcaStatusBadge IsNot Nothing AndAlso Not cashMainZatcaStatusBadge.IsDisposed Then
            cashMainZatcaStatusBadge.PerformLayout()
        End If
    End Sub
    ''' <summary>
    ''' Gives the first seven summary rows fixed heights and lets an eighth row, if present, take
    ''' the remaining space. With 8 row styles, Min(7, 8) - 1 = 6, so rows 0 to 6 become absolute
    ''' and row 7 becomes 100 percent. Fewer than seven rows skips all sizing, fonts included.
    ''' </summary>
    Private Sub ApplyResponsiveSummaryRows(compact As Boolean)
        If cashSummaryLayout Is Nothing OrElse cashSummaryLayout.RowStyles.Count < 7 Then Return

        Dim rowHeights As Single() = If(compact,
                                        {33.0!, 33.0!, 33.0!, 35.0!, 44.0!, 34.0!, 34.0!},
                                        {33.0!, 33.0!, 33.0!, 35.0!, 44.0!, 34.0!, 34.0!})

        Dim rowCount As Integer = Math.Min(rowHeights.Length, cashSummaryLayout.RowStyles.Count) - 1
        For rowIndex As Integer = 0 To rowCount
            cashSummaryLayout.RowStyles(rowIndex).SizeType = System.Windows.Forms.SizeType.Absolute
            cashSummaryLayout.RowStyles(rowIndex).Height = rowHeights(rowIndex)
        Next

        If cashSummaryLayout.RowStyles.Count > rowHeights.Length Then
            cashSummaryLayout.RowStyles(rowHeights.Length).SizeType = System.Windows.Forms.SizeType.Percent
            cashSummaryLayout.RowStyles(rowHeights.Length).Height = 100.0!
        End If

        ApplyResponsiveSummaryFonts(compact)
    End Sub
    ''' <summary>
    ''' Label and button text is 8.25 or 9.5 points. Totals are 10.25 or 11.5 bold, and the collect
    ''' button is 14 or 15.5 bold.
    ''' </summary>
    Private Sub ApplyResponsiveSummaryFonts(compact As Boolean)
        Dim labelSize As Single = If(compact, 8.25!, 9.5!)
        Dim valueSize As Single = If(compact, 10.25!, 11.5!)
        Dim buttonSize As Single = If(compact, 8.25!, 9.5!)
        Dim collectSize As Single = If(compact, 14.0!, 15.5!)

        SetControlFont(Label3, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(Label4, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(lbl_nomqty, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(Label13, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(Label14, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(Label1, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(Label7, labelSize, System.Drawing.FontStyle.Regular)
        SetControlFont(lbl_bill_amt, valueSize, System.Drawing.FontStyle.Bold)
        SetControlFont(lbl_bill_vat, valueSize, System.Drawing.FontStyle.Bold)
        SetControlFont(lbl_qty, valueSize, System.Drawing.FontStyle.Bold)
        SetControlFont(btn_bill_discount, buttonSize, System.Drawing.FontStyle.Regular)
        SetControlFont(btn_sales_rep, buttonSize, System.Drawing.FontStyle.Regular)
        SetControlFont(btnAddSchedual, buttonSize, System.Drawing.FontStyle.Regular)
        SetControlFont(btnCollectBill, collectSize, System.Drawing.FontStyle.Bold)
    End Sub
    ''' <summary>
    ''' Replaces the font only when the size differs by more than 0.1 point or the style differs. A
    ''' control already at 9.5 Regular keeps its Font object, so repeated layout passes do not keep
    ''' creating fonts. A change to 8.25 does create a new Segoe UI font.
    ''' </summary>
    Private Sub SetControlFont(control As System.Windows.Forms.Control, size As Single, style As System.Drawing.FontStyle)
        If control Is Nothing Then Return
        If Math.Abs(control.Font.Size - size) <= 0.1F AndAlso control.Font.Style = style Then Return

        control.Font = New System.Drawing.Font("Segoe UI", size, style, System.Drawing.GraphicsUnit.Point)
    End Sub
    ''' <summary>
    ''' Applies the light page, card and border colors to the shell panels. Padding is 4 pixels in
    ''' compact mode and 8 otherwise. The barcode box gets accessible text and a minimum height of
    ''' 34 or 42 pixels. Each control is skipped when it is Nothing.
    ''' </summary>
    Private Sub ApplyBootstrapPosShell(compact As Boolean)
        Dim pageSurface As System.Drawing.Color = System.Drawing.Color.FromArgb(241, 245, 249)
        Dim cardSurface As System.Drawing.Color = System.Drawing.Color.White
        Dim functionSurface As System.Drawing.Color = System.Drawing.Color.FromArgb(236, 241, 248)
        Dim cardBorder As System.Drawing.Color = System.Drawing.Color.FromArgb(226, 232, 240)

        Me.BackColor = pageSurface
        Me.Padding = If(compact, New System.Windows.Forms.Padding(4), New System.Windows.Forms.Padding(8))

        If pnl_header IsNot Nothing Then
            pnl_header.BackColor = pageSurface
        End If

        If Panel2 IsNot Nothing Then
            Panel2.BackColor = cardSurface
            Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Panel2.AutoScroll = True
        End If

        If FlowLayoutPanel1 IsNot Nothing Then
            FlowLayoutPanel1.BackColor = cardBorder
            FlowLayoutPanel1.AutoScroll = True
        End If

        If SplitContainer1 IsNot Nothing Then SplitContainer1.BackColor = cardBorder
        If SplitContainer2 IsNot Nothing Then SplitContainer2.BackColor = cardBorder

        If Panel5 IsNot Nothing Then
            Panel5.BackColor = pageSurface
            Panel5.Padding = If(compact, New System.Windows.Forms.Padding(4, 0, 4, 0), New System.Windows.Forms.Padding(6, 0, 6, 0))
        End If

        If Usr_pos_shortcut1 IsNot Nothing Then
            Usr_pos_shortcut1.BackColor = System.Drawing.Color.FromArgb(245, 247, 250)
            Usr_pos_shortcut1.Margin = System.Windows.Forms.Padding.Empty
        End If

        If cashFunctionLayout IsNot Nothing Then
            cashFunctionLayout.BackColor = functionSurface
            cashFunctionLayout.Padding = If(compact, New System.Windows.Forms.Padding(5), New System.Windows.Forms.Padding(8))
        End If

        If PosFunctionKeys1 IsNot Nothing Then
            PosFunctionKeys1.BackColor = functionSurface
        End If

        If cashSearchLayout IsNot Nothing Then
            cashSearchLayout.BackColor = System.Drawing.Color.Transparent
        End If

        If txtbarcode IsNot Nothing Then
            txtbarcode.AccessibleName = "Barcode or item search"
            txtbarcode.AccessibleDescription = "Scan a barcode or type an item search value."
            txtbarcode.MinimumSize = New System.Drawing.Size(160, If(compact, 34, 42))
        End If

        ApplySummaryTextAccessibility()
    End Sub
    ''' <summary>
    ''' Summary captions truncate with an ellipsis and align left. Totals and buttons that have a
    ''' blank AccessibleName get their control Name instead, so names that are already set are kept.
    ''' </summary>
    Private Sub ApplySummaryTextAccessibility()
        Dim summaryLabels As System.Windows.Forms.Label() = {Label3, Label4, lbl_nomqty, Label13, Label14, Label1, Label7}
        Dim label As System.Windows.Forms.Label
        For Each label In summaryLabels
            If label Is Nothing Then Continue For
            label.AutoEllipsis = True
            label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Next

        Dim actionControls As System.Windows.Forms.Control() = {
            lbl_bill_amt,
            lbl_bill_vat,
            lbl_qty,
            btn_bill_discount,
            btnCollectBill,
            btn_sales_rep,
            btnAddSchedual
        }
        Dim control As System.Windows.Forms.Control
        For Each control In actionControls
            If control Is Nothing Then Continue For
            control.AccessibleName = If(String.IsNullOrWhiteSpace(control.AccessibleName), control.Name, control.AccessibleName)
        Next
    End Sub
    ''' <summary>
    ''' Sizes the action rail as a single non-wrapping top-down column that scrolls when its buttons
    ''' overflow.
    ''' </summary>
    Private Sub ApplyResponsiveActionRail(compact As Boolean)
        If FlowLayoutPanel1 Is Nothing Then Return

        Dim railWidth As Integer = If(compact, PosActionRailCompactWidth, PosActionRailNormalWidth)
        FlowLayoutPanel1.Width = railWidth
        FlowLayoutPanel1.Padding = If(compact, New System.Windows.Forms.Padding(5, 5, 5, 5), New System.Windows.Forms.Padding(7, 8, 7, 8))
        FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        FlowLayoutPanel1.WrapContents = False
        FlowLayoutPanel1.AutoScroll = True

        ' Buttons fill the rail width minus its side padding and 2 more pixels, with at least 48.
        ' For a 100-pixel rail with normal padding, 100 - 7 - 7 - 2 = 84. The order-mode button is
        ' 48 or 80 pixels tall, and the other buttons are 42 or 56.
        Dim buttonWidth As Integer = Math.Max(48, railWidth - FlowLayoutPanel1.Padding.Left - FlowLayoutPanel1.Padding.Right - 2)
        ApplyResponsiveActionButton(btnOrderMode, buttonWidth, If(compact, 48, 80), compact)
        ApplyResponsiveActionButton(btn_remove, buttonWidth, If(compact, 42, 56), compact)
        ApplyResponsiveActionButton(btn_tran_rep, buttonWidth, If(compact, 42, 56), compact)
        ApplyResponsiveActionButton(btn_filter_bill_item, buttonWidth, If(compact, 42, 56), compact)
        ApplyResponsiveActionButton(btnModifires, buttonWidth, If(compact, 42, 56), compact)
    End Sub
End Class
