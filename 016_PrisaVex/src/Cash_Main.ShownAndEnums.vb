' Runs the cash form's one-time startup when it is first shown, and declares the enums for cost
' method, edited field, open-price column and scan mode. Cash_Main_Shown runs InitializeCashMain
' on a worker thread while a Progress object passes percent and message updates to the loader. On
' success it runs the small Mark, Show and Make helpers in order, each wrapped by
' TraceStartupProcess. Its Finally block closes the loader and clears startupInProgress. Only when
' startup completed does it select the first hotkey group and queue the deferred bill discount
' update.
#Region "Namespaces"
Imports System.ComponentModel
Imports System.Threading

#End Region

Partial Public Class Cash_Main
    Inherits MyFrmStyle

#Region "Startup"

    Private Async Sub Cash_Main_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Exit Sub
        ' Together these flags let startup run at most once, and make a second Shown event that
        ' arrives during the await exit here.
        If startupCompleted OrElse startupInProgress Then Exit Sub

        TracePosStartup("Cash_Main_Shown", "BEGIN", BuildStartupTraceState())
        ' Set before the first Await, so a re-entrant Shown exits at the check above.
        startupInProgress = True
        ' This is reset through the frmLoader type rather than the loader instance, and before the
        ' loader is fetched.
        frmLoader.LoadingCompleted = False
        Dim loader As frmLoader = GetStartupLoader()

        Try
            Try
                If loader IsNot Nothing AndAlso Not loader.IsDisposed Then
                    loader.UpdateProgress(0, "Initializing POS system...")
                    loader.BringToFront()
                    loader.Refresh()
                End If

                ' The Progress is built on the UI thread, so reports made from the worker run this
                ' lambda back on that thread. The disposed check covers a loader closed in the
                ' meantime.
                Dim progress As IProgress(Of ProgressInfo) = New Progress(Of ProgressInfo)(
                    Sub(p)
                        If loader IsNot Nothing AndAlso Not loader.IsDisposed Then loader.UpdateProgress(p.Percent, p.Message)
                    End Sub)

                ' Nothing can cancel this call. The await resumes on the UI thread, so the form
                ' members below are touched directly.
                Dim startupOk As Boolean = Await Task.Run(Function() InitializeCashMain(progress, CancellationToken.None))
                TracePosStartup("Cash_Main_Shown.InitializeCashMain", "RETURNED", "startupOk=" & startupOk.ToString() & "; " & BuildStartupTraceState())

                ' On failure the Finally block still runs, closing the loader with
                ' startupCompleted still False.
                If Not startupOk Then
                    Close()
                    Exit Sub
                End If

                TracePosStartup("Cash_Main_Shown.FormReadyFlags", "BEGIN", BuildStartupTraceState())
                TraceStartupProcess("Cash_Main_Shown.FormReadyFlags.FormLoaded", AddressOf MarkFormLoaded, BuildStartupTraceState())
                TraceStartupProcess("Cash_Main_Shown.FormReadyFlags.StartMemoryCleaner", AddressOf StartMemoryCleaner, BuildStartupTraceState())
                TraceStartupProcess("Cash_Main_Shown.FormReadyFlags.StartZatcaKeepAlive",
                                    Sub() ServiceOps.StartZatcaServiceKeepAliveBackground(150000),
                                    BuildStartupTraceState())

                ' The form may have been disposed during the await. startupCompleted is set only
                ' in this branch, and every follow-up step in Finally depends on it.
                If Not IsDisposed Then
                    TraceStartupProcess("Cash_Main_Shown.FormReadyFlags.StartupCompleted", AddressOf MarkStartupCompleted, BuildStartupTraceState())
                    If ShowInTaskbar Then
                        TracePosStartup("Cash_Main_Shown.FormReadyFlags.ShowInTaskbar", "SKIPPED", "alreadyVisible=True; " & BuildStartupTraceState())
                    Else
                        TraceStartupProcess("Cash_Main_Shown.FormReadyFlags.ShowInTaskbar", AddressOf ShowFormInTaskbar, BuildStartupTraceState())
                    End If
                    TraceStartupProcess("Cash_Main_Shown.FormReadyFlags.OpacityVisible", AddressOf MakeFormOpaqueAndVisible, BuildStartupTraceState())
                    ' Nothing here calls Activate; the trace only records that activation waits
                    ' until the loader closes.
                    TracePosStartup("Cash_Main_Shown.FormReadyFlags.Activate", "DEFERRED", "loaderClosingFirst=True; " & BuildStartupTraceState())
                Else
                    TracePosStartup("Cash_Main_Shown.FormReadyFlags.VisibleActivation", "SKIPPED", "formDisposed=True; " & BuildStartupTraceState())
                End If

                TracePosStartup("Cash_Main_Shown.FormReadyFlags", "END", BuildStartupTraceState())
            Catch ex As Exception
                TracePosStartup("Cash_Main_Shown", "ERROR", ex.GetType().Name & ": " & ex.Message)
                ' The loader is closed before the message box is shown. Finally calls
                ' CloseStartupLoader again afterwards.
                CloseStartupLoader(False)
                Code.MsgBox("Cash_Main_Shown: " & ex.Message, MsgBoxStyle.Critical, "Cash_Main_Shown", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Close()
            End Try
        Finally
            TracePosStartup("Cash_Main_Shown.Finally", "BEGIN", BuildStartupTraceState())
            ' Receives False after a failure, an exception or a disposed form.
            CloseStartupLoader(startupCompleted)
            startupInProgress = False

            Try
                ' Any exception here is swallowed, so the remaining Finally steps still run.
                If startupCompleted AndAlso Usr_pos_shortcut1 IsNot Nothing AndAlso Usr_pos_shortcut1.PosHotKeyGroupsControl1 IsNot Nothing Then Usr_pos_shortcut1.PosHotKeyGroupsControl1.SelectFirst()
            Catch
            End Try

            If startupCompleted AndAlso Not IsDisposed AndAlso IsHandleCreated Then
                Try
                    ' BeginInvoke needs a created handle, which is why IsHandleCreated is checked.
                    ' It queues the update to run on the UI thread after this handler returns.
                    BeginInvoke(New MethodInvoker(AddressOf ApplyDeferredBillDiscountState))
                Catch ex As Exception
                    TracePosStartup("Cash_Main_Shown.DeferredBillDiscountState", "ERROR", ex.GetType().Name & ": " & ex.Message)
                End Try
            End If

            TracePosStartup("Cash_Main_Shown", "END", BuildStartupTraceState())
        End Try
    End Sub

    ' The steps Cash_Main_Shown runs once InitializeCashMain has succeeded.
    Private Sub MarkFormLoaded()
        Form_Loaded = True
    End Sub

    Private Sub MarkStartupCompleted()
        startupCompleted = True
    End Sub

    ' frmCashMain_Load and the constructor keep the form off the taskbar and at Opacity 0 until
    ' startup completes.
    Private Sub ShowFormInTaskbar()
        ShowInTaskbar = True
    End Sub

    Private Sub MakeFormOpaqueAndVisible()
        Opacity = 1
        Visible = True
    End Sub

    ' The bill discount state that LoadTranListToGrid leaves to its caller while startup runs.
    Private Sub ApplyDeferredBillDiscountState()
        UpdateBillDiscountControlState()
    End Sub

#End Region

#Region "Enums"

    ''' <summary>
    ''' The numeric values are fixed explicitly, so any stored or compared integer stays tied to the
    ''' same name.
    ''' </summary>
    Public Enum CostMethod As Integer
        Average_Cost = 0
        Buy_Price = 1
        FIFO = 2
        Moving_Average = 3
        Batch_Cost_FEFO = 4
    End Enum

    Public Enum FeildName As Integer
        Qty = 0
        UnitPrice = 1
        NetPrice = 2
        Discount = 3
        TotalDiscount = 4
    End Enum

#Region "Price column calculate By (Enum)"

    ''' <summary>
    ''' Selects which price column an open price is calculated by.
    ''' </summary>
    Public Enum OpenPriceMode As Integer
        UnitPrice = 0
        NetPrice = 1
    End Enum

#End Region

    Public Enum ScanMode As Integer
        Barcode = 0
        Any = 1
    End Enum

#End Region

End Class
