' Launches the Max Plus ZATCA forms and drives interactive and print-time submission of a single
' document. Progress is reported through a frm_maxplus_zatca_submit_result popup or through a
' badge hosted in a ToolStrip. Each submit and print entry point first asks
' ShouldIgnoreZatcaProcessingForCurrentCompany and does nothing when the company's country is not
' applicable. An interactive submit checks the reference and the device eligibility, then runs the
' processor on a thread-pool task while a watcher polls the stored status every two seconds. Both
' tasks share one CancellationTokenSource that expires after InteractiveSubmitTimeoutSeconds, and
' both feed a lock-guarded publisher. Print-time processing only schedules the same processor in
' the background, and only an empty reference makes it return False.
Imports System.Threading
Imports GreenTechEventViewer

Public NotInheritable Class MaxPlusZatcaManagementLauncher
    ''' <summary>
    ''' Used twice per submit: as the CancelAfter delay on the token source, and as a value passed
    ''' to ProcessInvoiceOnceAsync. The print path uses it the same way.
    ''' </summary>
    Private Const InteractiveSubmitTimeoutSeconds As Integer = 180
    ''' <summary>
    ''' Constant True, so StartInteractiveSubmit always starts the two-second status watcher
    ''' alongside the submit task. Setting it False would leave only the submit task to publish
    ''' results.
    ''' </summary>
    Private Const WaitForTerminalStatusInBackground As Boolean = True
    ''' <summary>
    ''' ClearToolStripSubmitStatusBadge finds badges by this item name, case-insensitively. Any host
    ''' created here must keep this name, or it will never be removed.
    ''' </summary>
    Private Const ToolStripSubmitBadgeHostName As String = "tsMaxPlusZatcaSubmitStatusHost"
    Private Const ToolStripSubmitBadgePanelName As String = "pnlMaxPlusZatcaSubmitStatusBadge"
    ''' <summary>
    ''' Full badge width is used when the strip is at least 1180 pixels wide or reports no width
    ''' yet. Narrower strips get the compact width below, which is also the panel's minimum width.
    ''' </summary>
    Private Const ToolStripSubmitBadgeWidth As Integer = 360
    Private Const ToolStripSubmitBadgeCompactWidth As Integer = 300

    ''' <summary>
    ''' Private constructor and only shared members, so the class holds no state between calls.
    ''' Per-submit state lives in the closures of StartInteractiveSubmit.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Opens the management form modelessly and returns at once. The form is not disposed here, so
    ''' its lifetime ends when the user closes it; with an owner, it is shown as an owned window.
    ''' </summary>
    Public Shared Sub ShowManagementForm(Optional owner As IWin32Window = Nothing)
        Dim form As New frm_maxplus_zatca_management()
        If owner Is Nothing Then
            form.Show()
        Else
            form.Show(owner)
        End If
    End Sub

    ''' <summary>
    ''' Modal, unlike ShowManagementForm: ShowDialog blocks until the settings form closes. The
    ''' Using block disposes it afterwards, because a form shown with ShowDialog is not disposed on
    ''' close.
    ''' </summary>
    Public Shared Sub ShowSettingsForm(Optional owner As IWin32Window = Nothing)
        Using form As New frm_maxplus_zatca_settings()
            If owner Is Nothing Then
                form.ShowDialog()
            Else
                form.ShowDialog(owner)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Shows a fixed status without submitting anything: the message and local status are wrapped
    ''' in a new ProcessingResult and applied to a reused or newly created popup. Null inputs become
    ''' empty strings after trimming, and localStatus defaults to "not_ready". Returns Nothing, with
    ''' no popup, when the company is outside ZATCA applicability.
    ''' </summary>
    Public Shared Function ShowInteractiveSubmitStatus(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String, ByVal message As String, Optional ByVal localStatus As String = "not_ready", Optional ByVal statusForm As frm_maxplus_zatca_submit_result = Nothing) As frm_maxplus_zatca_submit_result
        If ShouldIgnoreZatcaProcessingForCurrentCompany() Then
            Return Nothing
        End If

        Dim normalizedInvoiceNo As String = If(invoiceNo, "").Trim()
        Dim popup As frm_maxplus_zatca_submit_result = UseInteractiveSubmitAlert(owner, documentKind, normalizedInvoiceNo, branchCode, statusForm)
        popup.ApplyResultThreadSafe(New Global.MaxPlusZatca.Core.ProcessingResult() With {
            .InvoiceNo = normalizedInvoiceNo,
            .LocalStatus = If(localStatus, "").Trim(),
            .Message = If(message, "").Trim()
        })
        Return popup
    End Function

    ''' <summary>
    ''' Takes the same reuse-or-create path as ShowInteractiveSubmitStatus. The message is not
    ''' wrapped in a result here; it goes untrimmed to ApplyFailureThreadSafe.
    ''' </summary>
    Public Shared Function ShowInteractiveSubmitFailure(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String, ByVal message As String, Optional ByVal statusForm As frm_maxplus_zatca_submit_result = Nothing) As frm_maxplus_zatca_submit_result
        If ShouldIgnoreZatcaProcessingForCurrentCompany() Then
            Return Nothing
        End If

        Dim popup As frm_maxplus_zatca_submit_result = UseInteractiveSubmitAlert(owner, documentKind, If(invoiceNo, "").Trim(), branchCode, statusForm)
        popup.ApplyFailureThreadSafe(message)
        Return popup
    End Function

    ''' <summary>
    ''' Returns Nothing, and opens no popup, when the company is ignored, when no stored result
    ''' exists, or when the lookup fails. StartInteractiveSubmit relies on that Nothing to fall back
    ''' to an explicit not-ready message.
    ''' </summary>
    Public Shared Function ShowExistingInteractiveSubmitStatus(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String, Optional ByVal statusForm As frm_maxplus_zatca_submit_result = Nothing) As frm_maxplus_zatca_submit_result
        If ShouldIgnoreZatcaProcessingForCurrentCompany() Then
            Return Nothing
        End If

        ' The lookup happens before any popup is touched, so a supplied statusForm is left
        ' unchanged when there is nothing to show.
        Dim existingResult As Global.MaxPlusZatca.Core.ProcessingResult = LoadExistingInvoiceProcessingResult(invoiceNo)
        If existingResult Is Nothing Then
            Return Nothing
        End If

        Dim normalizedInvoiceNo As String = If(invoiceNo, "").Trim()
        Dim popup As frm_maxplus_zatca_submit_result = UseInteractiveSubmitAlert(owner, documentKind, normalizedInvoiceNo, branchCode, statusForm)
        popup.ApplyResultThreadSafe(existingResult)
        Return popup
    End Function

    ''' <summary>
    ''' Starts one submission and returns the popup immediately, while the work continues on
    ''' thread-pool tasks. Outcomes: Nothing when the company is ignored; a "missing_document" popup
    ''' plus failureCallback for an empty reference; for an ineligible document, the stored status
    ''' if one exists (no callback), or else a "not_ready" popup plus failureCallback; otherwise a
    ''' live submit. Callbacks may run on background threads, so handlers that touch controls must
    ''' marshal to the UI thread themselves.
    ''' </summary>
    Public Shared Function StartInteractiveSubmit(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, Optional ByVal branchCode As String = Nothing, Optional ByVal resultCallback As Action(Of Global.MaxPlusZatca.Core.ProcessingResult) = Nothing, Optional ByVal failureCallback As Action(Of String) = Nothing, Optional ByVal cancelledCallback As Action(Of String) = Nothing, Optional ByVal statusForm As frm_maxplus_zatca_submit_result = Nothing) As frm_maxplus_zatca_submit_result
        If ShouldIgnoreZatcaProcessingForCurrentCompany() Then
            Return Nothing
        End If

        Dim normalizedInvoiceNo As String = If(invoiceNo, "").Trim()
        ' Checked after trimming, so a reference made only of spaces counts as empty.
        If String.IsNullOrWhiteSpace(normalizedInvoiceNo) Then
            Dim msg As String = "Document reference is required before ZATCA submission can start."
            Dim popup As frm_maxplus_zatca_submit_result = ShowInteractiveSubmitStatus(owner, documentKind, normalizedInvoiceNo, branchCode, msg, "missing_document", statusForm)
            NotifyMessageCallback(failureCallback, msg)
            LogInteractiveSubmitEvent("Interactive submit skipped. reason=empty_invoice_no", EventLogEntryType.Warning)
            Return popup
        End If

        ' An empty string means eligible. Any other text is the reason shown in the popup and
        ' passed to failureCallback.
        Dim eligibilityMessage As String = ValidateInteractiveSubmitEligibility(normalizedInvoiceNo)
        If Not String.IsNullOrWhiteSpace(eligibilityMessage) Then
            ' A stored outcome for an ineligible document is shown in preference to a bare
            ' refusal. In this branch failureCallback is not raised, and the eligibility reason
            ' only reaches the log.
            Dim existingPopup As frm_maxplus_zatca_submit_result = ShowExistingInteractiveSubmitStatus(owner, documentKind, normalizedInvoiceNo, branchCode, statusForm)
            If existingPopup IsNot Nothing Then
                LogInteractiveSubmitEvent("Interactive submit skipped, showing existing status. invoice_no=" & normalizedInvoiceNo & " reason=" & eligibilityMessage, EventLogEntryType.Warning)
                Return existingPopup
            End If

            Dim popup As frm_maxplus_zatca_submit_result = ShowInteractiveSubmitStatus(owner, documentKind, normalizedInvoiceNo, branchCode, eligibilityMessage, "not_ready", statusForm)
            NotifyMessageCallback(failureCallback, eligibilityMessage)
            LogInteractiveSubmitEvent("Interactive submit skipped. invoice_no=" & normalizedInvoiceNo & " reason=" & eligibilityMessage, EventLogEntryType.Warning)
            Return popup
        End If

        ' From here the submission is live. The popup receives the token source through
        ' AttachCancellation, and the timeout set next cancels both the processor call and the
        ' watcher if neither finishes first.
        Dim submitPopup As frm_maxplus_zatca_submit_result = UseInteractiveSubmitAlert(owner, documentKind, normalizedInvoiceNo, branchCode, statusForm)
        Dim cts As New CancellationTokenSource()
        ' The timer starts before either task is created, so scheduling time counts toward the 180
        ' seconds.
        cts.CancelAfter(TimeSpan.FromSeconds(InteractiveSubmitTimeoutSeconds))
        submitPopup.AttachCancellation(cts)

        ' Captured by publishResult inside this call, so each StartInteractiveSubmit has its own
        ' independent delivery state.
        Dim firstResultDelivered As Boolean = False
        Dim terminalResultDelivered As Boolean = False
        Dim publishGate As New Object()
        ' The callback fires at most twice: once for the first non-terminal result, and once for
        ' the terminal result. The submit task and the status watcher both call this, so it runs
        ' under one lock, and the flags stop either of them from repeating a delivery. A
        ' non-terminal result that arrives after a terminal one is dropped.
        Dim publishResult As Action(Of Global.MaxPlusZatca.Core.ProcessingResult) = Sub(result)
                                                                                        SyncLock publishGate
                                                                                        If IsTerminalResult(result) Then
                                                                                            If Not terminalResultDelivered Then
                                                                                                terminalResultDelivered = True
                                                                                                NotifyResultCallback(resultCallback, result)
                                                                                            End If
                                                                                            Return
                                                                                        End If

                                                                                        If Not terminalResultDelivered AndAlso Not firstResultDelivered Then
                                                                                            firstResultDelivered = True
                                                                                            NotifyResultCallback(resultCallback, result)
                                                                                        End If
                                                                                        End SyncLock
                                                                                    End Sub

        ' The watcher receives publishResult rather than resultCallback, so its terminal result
        ' passes through the same lock and flags as the submit task's.
        If WaitForTerminalStatusInBackground Then
            Dim statusTask As Task = StartTerminalStatusWatcher(submitPopup, normalizedInvoiceNo, publishResult, cts.Token)
        End If

        ' Fire-and-forget: the task is not awaited. Outcomes reach the caller only through the
        ' popup, the three callbacks and the event log.
        Dim submitTask As Task = Task.Run(Async Function()
                                              ' The repository and processor are created inside
                                              ' the task, so this connection work does not run on
                                              ' the caller's thread.
                                              Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
                                              Dim processor As New Global.MaxPlusZatca.Core.MaxPlusZatcaProcessor(repository)
                                              Try
                                                  Dim result As Global.MaxPlusZatca.Core.ProcessingResult = Await processor.ProcessInvoiceOnceAsync(normalizedInvoiceNo, PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CurrentUserName(), cts.Token, True, InteractiveSubmitTimeoutSeconds, False, False, False, documentKind, branchCode).ConfigureAwait(False)
                                                  ' If the processor returns a non-terminal status
                                                  ' while the stored row is already terminal, the
                                                  ' stored row wins. Example: processor says "pending"
                                                  ' and the table says "cleared", so the popup and
                                                  ' callback get the cleared result.
                                                  result = PreferTerminalSnapshot(repository, normalizedInvoiceNo, result)
                                                  ' The watcher may also apply a terminal result, so
                                                  ' the popup can be updated twice. publishResult
                                                  ' still makes resultCallback see the terminal result
                                                  ' only once.
                                                  submitPopup.ApplyResultThreadSafe(result)
                                                  publishResult(result)
                                              Catch cancelException As OperationCanceledException
                                                  Dim message As String = "ZATCA direct submission is still pending in the background. The document remains posted; check Max Plus ZATCA management for the final status."
                                                  submitPopup.ApplyCancelledThreadSafe(message)
                                                  NotifyMessageCallback(cancelledCallback, message)
                                                  LogInteractiveSubmitEvent("Interactive submit cancelled. invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Warning, cancelException)
                                              Catch ex As Exception
                                                  Dim message As String = ex.Message
                                                  submitPopup.ApplyFailureThreadSafe(message)
                                                  NotifyMessageCallback(failureCallback, message)
                                                  LogInteractiveSubmitEvent("Interactive submit failed. invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Error, ex)
                                              End Try
                                          End Function)

        Return submitPopup
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty reference, and also when the repository read throws (logged as
    ''' a warning). Callers therefore cannot tell "no stored result" from "lookup failed".
    ''' </summary>
    Private Shared Function LoadExistingInvoiceProcessingResult(ByVal invoiceNo As String) As Global.MaxPlusZatca.Core.ProcessingResult
        Dim normalizedInvoiceNo As String = If(invoiceNo, "").Trim()
        If String.IsNullOrWhiteSpace(normalizedInvoiceNo) Then
            Return Nothing
        End If

        Try
            Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            Return repository.LoadInvoiceProcessingResult(normalizedInvoiceNo)
        Catch ex As Exception
            LogInteractiveSubmitEvent("Existing submit status lookup failed. invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Warning, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Always builds a new popup and positions it beside the owner before showing it. It is shown
    ''' modelessly, so the caller's form stays usable.
    ''' </summary>
    Private Shared Function ShowInteractiveSubmitAlert(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String) As frm_maxplus_zatca_submit_result
        Dim popup As New frm_maxplus_zatca_submit_result(documentKind, invoiceNo, branchCode)
        popup.PositionNearOwner(owner)
        If owner Is Nothing Then
            popup.Show()
        Else
            popup.Show(owner)
        End If
        Return popup
    End Function

    ''' <summary>
    ''' A caller-supplied form wins whenever it is not disposed: it is re-shown if hidden and
    ''' returned with its own document kind, reference and branch. The arguments here are used only
    ''' when a new popup must be created. Errors from Show are swallowed, and the form is still
    ''' returned.
    ''' </summary>
    Private Shared Function UseInteractiveSubmitAlert(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String, ByVal statusForm As frm_maxplus_zatca_submit_result) As frm_maxplus_zatca_submit_result
        If statusForm IsNot Nothing AndAlso Not statusForm.IsDisposed Then
            Try
                If Not statusForm.Visible Then
                    statusForm.Show()
                End If
            Catch
            End Try

            Return statusForm
        End If

        Return ShowInteractiveSubmitAlert(owner, documentKind, invoiceNo, branchCode)
    End Function

    ''' <summary>
    ''' Embeds a popup as a right-aligned badge in a ToolStrip instead of a separate window. Any
    ''' previous badge on the strip and existingBadge are removed first, so a strip holds at most
    ''' one badge from this method. Without an applicable country or an active profile, the old
    ''' badge is still cleared and Nothing is returned. Any failure clears the strip again and
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function CreateToolStripSubmitStatusBadge(ByVal owner As Control, ByVal toolStrip As ToolStrip, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String, ByVal existingBadge As frm_maxplus_zatca_submit_result) As frm_maxplus_zatca_submit_result
        If owner Is Nothing OrElse toolStrip Is Nothing Then
            Return Nothing
        End If

        Try
            If owner.IsDisposed OrElse toolStrip.IsDisposed Then
                Return Nothing
            End If

            ' When called from another thread, the method re-enters itself on the owner's UI
            ' thread through Invoke and returns that call's result. All control creation below
            ' therefore happens on the thread that owns the strip.
            If owner.InvokeRequired Then
                Return CType(owner.Invoke(New Func(Of frm_maxplus_zatca_submit_result)(Function() CreateToolStripSubmitStatusBadge(owner, toolStrip, documentKind, invoiceNo, branchCode, existingBadge))), frm_maxplus_zatca_submit_result)
            End If

            ' Clearing runs before the profile check, so a call made without an active profile
            ' still hides a stale badge.
            ClearToolStripSubmitStatusBadge(toolStrip, existingBadge)
            If Not HasActiveProfileForSubmitBadge() Then
                Return Nothing
            End If

            ConfigureToolStripForSubmitBadge(toolStrip)

            Dim badgePanel As New Panel() With {
                .Name = ToolStripSubmitBadgePanelName,
                .BackColor = Color.White,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .MinimumSize = New Size(ToolStripSubmitBadgeCompactWidth, 44),
                .AccessibleName = "ZATCA submission status",
                .AccessibleRole = AccessibleRole.StatusBar
            }

            ' ConfigureEmbeddedBadge turns the popup into a child control. It is docked to fill
            ' the panel, so it resizes with the host.
            Dim popup As New frm_maxplus_zatca_submit_result(documentKind, invoiceNo, branchCode)
            popup.ConfigureEmbeddedBadge()
            popup.Dock = DockStyle.Fill
            badgePanel.Controls.Add(popup)

            ' The panel and the host get the same computed size. AutoSize is off on the host, so
            ' the strip keeps that fixed size instead of measuring the panel.
            Dim badgeSize As Size = ResolveToolStripSubmitBadgeSize(toolStrip)
            badgePanel.Size = badgeSize

            Dim hostItem As New ToolStripControlHost(badgePanel) With {
                .Name = ToolStripSubmitBadgeHostName,
                .Alignment = ToolStripItemAlignment.Right,
                .AutoSize = False,
                .Margin = New Padding(8, 0, 4, 0),
                .Padding = Padding.Empty,
                .Size = badgeSize,
                .Overflow = ToolStripItemOverflow.AsNeeded,
                .AccessibleName = "ZATCA submission status"
            }
            toolStrip.Items.Add(hostItem)

            ' Show and BringToFront run only after the host is in the strip, which makes the
            ' embedded form visible within the panel.
            popup.Show()
            popup.BringToFront()
            Return popup
        Catch ex As Exception
            ' Removes any host added before the failure. existingBadge is not passed, because the
            ' clearing call earlier in this method already disposed it.
            ClearToolStripSubmitStatusBadge(toolStrip, Nothing)
            LogInteractiveSubmitEvent("ToolStrip submit badge could not be created. document_kind=" & documentKind & " invoice_no=" & invoiceNo, EventLogEntryType.Warning, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Walks the items from last to first, so RemoveAt does not shift indexes still to be visited.
    ''' Every item with the badge host name is removed and disposed, duplicates included. Errors are
    ''' swallowed, so the caller never sees an exception from here.
    ''' </summary>
    Public Shared Sub ClearToolStripSubmitStatusBadge(ByVal toolStrip As ToolStrip, ByVal existingBadge As frm_maxplus_zatca_submit_result)
        Try
            If toolStrip IsNot Nothing AndAlso Not toolStrip.IsDisposed Then
                For index As Integer = toolStrip.Items.Count - 1 To 0 Step -1
                    Dim item As ToolStripItem = toolStrip.Items(index)
                    If String.Equals(item.Name, ToolStripSubmitBadgeHostName, StringComparison.OrdinalIgnoreCase) Then
                        toolStrip.Items.RemoveAt(index)
                        item.Dispose()
                    End If
                Next
            End If

            ' existingBadge is disposed whatever it is attached to, even a standalone popup window
            ' rather than a strip badge.
            If existingBadge IsNot Nothing AndAlso Not existingBadge.IsDisposed Then
                existingBadge.Dispose()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Turns on overflow and item tooltips for the strip. Only StackWithOverflow is switched to
    ''' HorizontalStackWithOverflow; other layout styles are left as they are.
    ''' </summary>
    Private Shared Sub ConfigureToolStripForSubmitBadge(ByVal toolStrip As ToolStrip)
        If toolStrip Is Nothing OrElse toolStrip.IsDisposed Then
            Return
        End If

        toolStrip.CanOverflow = True
        toolStrip.ShowItemToolTips = True
        If toolStrip.LayoutStyle = ToolStripLayoutStyle.StackWithOverflow Then
            toolStrip.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow
        End If
    End Sub

    ''' <summary>
    ''' Height follows the strip but never goes below 44, and width drops to compact on narrow
    ''' strips. Example: a strip 40 high and 1000 wide gives Max(44, 38)=44 high and 300 wide; 50
    ''' high and 1400 wide gives 48 and 360. A strip reporting width 0 keeps 360.
    ''' </summary>
    Private Shared Function ResolveToolStripSubmitBadgeSize(ByVal toolStrip As ToolStrip) As Size
        Dim badgeHeight As Integer = 48
        Dim badgeWidth As Integer = ToolStripSubmitBadgeWidth

        If toolStrip IsNot Nothing Then
            badgeHeight = Math.Max(44, toolStrip.Height - 2)
            If toolStrip.Width > 0 AndAlso toolStrip.Width < 1180 Then
                badgeWidth = ToolStripSubmitBadgeCompactWidth
            End If
        End If

        Return New Size(badgeWidth, badgeHeight)
    End Function

    ''' <summary>
    ''' Stricter than ShouldIgnoreZatcaProcessingForCurrentCompany: the badge needs both an
    ''' applicable country and an active profile. Any exception returns False, which hides the badge
    ''' rather than showing it.
    ''' </summary>
    Private Shared Function HasActiveProfileForSubmitBadge() As Boolean
        Try
            Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            Dim applicability As Global.MaxPlusZatca.Core.ProcessingEligibility = repository.CheckCountryApplicabilityForCurrentCompany()
            If applicability IsNot Nothing AndAlso applicability.IsNotApplicable Then
                Return False
            End If

            Return HasAnyActiveProfile(repository)
        Catch ex As Exception
            LogInteractiveSubmitEvent("ToolStrip submit badge profile check failed.", EventLogEntryType.Warning, ex)
            Return False
        End Try
    End Function

    Private Shared Function StartTerminalStatusWatcher(ByVal popup As frm_maxplus_zatca_submit_result, ByVal invoiceNo As String, ByVal notifyResult As Action(Of Global.MaxPlusZatca.Core.ProcessingResult), ByVal cancellationToken As CancellationToken) As Task
        ' The token is also given to Task.Run, so a token already cancelled before scheduling
        ' means the watcher body never runs.
        Return Task.Run(Async Function()
                            Try
                                Do
                                    ' Task.Delay throws OperationCanceledException when the token
                                    ' fires, and the empty catch below ends the watcher silently.
                                    ' The Loop While test covers cancellation that lands between
                                    ' the delay and the read.
                                    Await Task.Delay(TimeSpan.FromSeconds(2), cancellationToken).ConfigureAwait(False)
                                    ' Closing the popup stops the polling, but it does not stop
                                    ' the submit task.
                                    If popup Is Nothing OrElse popup.IsDisposed Then
                                        Exit Do
                                    End If

                                    ' A fresh repository is created for each poll. Only a terminal
                                    ' result is applied and published, so the watcher never
                                    ' supplies the first non-terminal delivery.
                                    Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
                                    Dim existing As Global.MaxPlusZatca.Core.ProcessingResult = repository.LoadInvoiceProcessingResult(invoiceNo)
                                    If IsTerminalResult(existing) Then
                                        popup.ApplyResultThreadSafe(existing)
                                        If notifyResult IsNot Nothing Then
                                            notifyResult(existing)
                                        End If
                                        Exit Do
                                    End If
                                Loop While Not cancellationToken.IsCancellationRequested
                            Catch cancelledDuringWatch As OperationCanceledException
                            Catch ex As Exception
                                LogInteractiveSubmitEvent("Interactive submit status watcher failed. invoice_no=" & invoiceNo, EventLogEntryType.Warning, ex)
                            End Try
                        End Function, cancellationToken)
    End Function

    ''' <summary>
    ''' Returns the processor's own result if it is terminal or if there is no repository; otherwise
    ''' it prefers a terminal stored result. Lookup errors are swallowed and the original result is
    ''' kept, so this step cannot turn a finished submit into a failure.
    ''' </summary>
    Private Shared Function PreferTerminalSnapshot(ByVal repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository, ByVal invoiceNo As String, ByVal result As Global.MaxPlusZatca.Core.ProcessingResult) As Global.MaxPlusZatca.Core.ProcessingResult
        If IsTerminalResult(result) Then
            Return result
        End If

        If repository Is Nothing Then
            Return result
        End If

        Try
            Dim existing As Global.MaxPlusZatca.Core.ProcessingResult = repository.LoadInvoiceProcessingResult(invoiceNo)
            If IsTerminalResult(existing) Then
                Return existing
            End If
        Catch
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Terminal means only these outcomes: reported, cleared, or accepted with warning(s), compared
    ''' case-insensitively. TerminalStatus is used if it is non-blank, else LocalStatus. Example:
    ''' TerminalStatus "" and LocalStatus " Cleared " gives "Cleared", so True. TerminalStatus
    ''' "pending" hides a LocalStatus of "cleared", so False. Any other status, rejections included,
    ''' is not terminal, so the watcher keeps polling until timeout or popup disposal.
    ''' </summary>
    Private Shared Function IsTerminalResult(ByVal result As Global.MaxPlusZatca.Core.ProcessingResult) As Boolean
        If result Is Nothing Then
            Return False
        End If

        Dim status As String = FirstNonEmpty(result.TerminalStatus, result.LocalStatus)
        Return String.Equals(status, "reported", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(status, "cleared", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(status, "accepted_with_warnings", StringComparison.OrdinalIgnoreCase) _
            OrElse String.Equals(status, "accepted_with_warning", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Returns the first argument that is not null or whitespace, trimmed. All blank values, or a
    ''' null array, give "".
    ''' </summary>
    Private Shared Function FirstNonEmpty(ParamArray values() As String) As String
        If values Is Nothing Then
            Return ""
        End If

        For Each value As String In values
            If Not String.IsNullOrWhiteSpace(value) Then
                Return value.Trim()
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Decides what happens before a customer print without waiting for submission. It returns
    ''' False only for an empty reference; otherwise it returns True, with message explaining the
    ''' path taken. The order is: ignored company, empty reference, profile check, existing
    ''' printable artifact, device eligibility, then background processing.
    ''' </summary>
    Public Shared Function ProcessInvoiceForPrint(ByVal owner As IWin32Window, ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String, ByRef message As String) As Boolean
        If ShouldIgnoreZatcaProcessingForCurrentCompany() Then
            message = ""
            Return True
        End If

        Dim normalizedInvoiceNo As String = If(invoiceNo, "").Trim()
        Dim normalizedKind As String = If(documentKind, "").Trim()
        Dim normalizedBranchCode As String = If(branchCode, "").Trim()
        message = ""

        If String.IsNullOrWhiteSpace(normalizedInvoiceNo) Then
            message = "Document reference is required before ZATCA customer printing."
            LogInteractiveSubmitEvent("Print submit skipped. reason=empty_invoice_no", EventLogEntryType.Warning)
            Return False
        End If

        Try
            Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            ' A failing profile check is treated like an inactive profile: print continues on the
            ' non-MaxPlus path instead of failing.
            Try
                If Not repository.HasActiveProfile() Then
                    message = "Max Plus ZATCA profile is not active; print will use the existing non-MaxPlus path."
                    Return True
                End If
            Catch profileEx As Exception
                message = "Max Plus ZATCA profile is not available; print will use the existing non-MaxPlus path."
                LogInteractiveSubmitEvent("Print submit profile check skipped. invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Warning, profileEx)
                Return True
            End Try

            ' An artifact already stored for this reference and branch means nothing needs
            ' submitting, so eligibility is not even checked.
            If repository.HasPrintableArtifact(normalizedInvoiceNo, normalizedBranchCode) Then
                message = "Printable ZATCA artifact already exists."
                Return True
            End If

            Dim eligibilityMessage As String = ValidateInteractiveSubmitEligibility(normalizedInvoiceNo)
            If Not String.IsNullOrWhiteSpace(eligibilityMessage) Then
                message = "ZATCA background processing was not started: " & eligibilityMessage & " Print will continue with the existing QR fallback."
                LogInteractiveSubmitEvent("Print submit background skipped. document_kind=" & normalizedKind & " invoice_no=" & normalizedInvoiceNo & " reason=" & eligibilityMessage, EventLogEntryType.Warning)
                Return True
            End If

            ' Returns right after scheduling, and the outcome is only logged. This print therefore
            ' uses the QR fallback even if the submit later succeeds.
            StartPrintProcessingInBackground(normalizedKind, normalizedInvoiceNo, normalizedBranchCode)
            message = "ZATCA direct submission started in background; print will continue with the existing QR fallback until the official artifact is ready."
            LogInteractiveSubmitEvent("Print submit direct background started. document_kind=" & normalizedKind & " invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Information)
            Return True
        Catch cancelException As OperationCanceledException
            message = "ZATCA background processing could not be scheduled before the timeout. Print will continue with the existing QR fallback."
            LogInteractiveSubmitEvent("Print submit background scheduling timed out. document_kind=" & normalizedKind & " invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Warning, cancelException)
            Return True
        Catch ex As Exception
            ' Unlike the interactive failure path, the exception text is redacted before it goes
            ' into the message shown to the caller.
            message = "ZATCA background processing could not be scheduled before print: " & Global.MaxPlusZatca.Security.ZatcaRedactor.Redact(ex.Message, 4000) & ". Print will continue with the existing QR fallback."
            LogInteractiveSubmitEvent("Print submit background scheduling failed. document_kind=" & normalizedKind & " invoice_no=" & normalizedInvoiceNo, EventLogEntryType.Error, ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Fire-and-forget background submit with its own 180-second token source, disposed by Using
    ''' when the task ends. Success is judged by whether a printable artifact now exists, not by the
    ''' processor's status. Without an artifact, the result message (or a fixed text) is logged as
    ''' the reason.
    ''' </summary>
    Private Shared Sub StartPrintProcessingInBackground(ByVal documentKind As String, ByVal invoiceNo As String, ByVal branchCode As String)
        Dim printTask As Task = Task.Run(Async Function()
                                             Using cts As New CancellationTokenSource()
                                                 cts.CancelAfter(TimeSpan.FromSeconds(InteractiveSubmitTimeoutSeconds))
                                                 Try
                                                     Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
                                                     Dim processor As New Global.MaxPlusZatca.Core.MaxPlusZatcaProcessor(repository)
                                                     Dim result As Global.MaxPlusZatca.Core.ProcessingResult = Await processor.ProcessInvoiceOnceAsync(invoiceNo, PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CurrentUserName(), cts.Token, True, InteractiveSubmitTimeoutSeconds, False, False, False, documentKind, branchCode).ConfigureAwait(False)
                                                     If repository.HasPrintableArtifact(invoiceNo, branchCode) Then
                                                         LogInteractiveSubmitEvent("Print submit background succeeded. document_kind=" & documentKind & " invoice_no=" & invoiceNo, EventLogEntryType.Information)
                                                     Else
                                                         Dim reason As String = If(result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.Message), result.Message, "Background ZATCA processing finished without a printable QR artifact.")
                                                         LogInteractiveSubmitEvent("Print submit background finished without QR artifact. document_kind=" & documentKind & " invoice_no=" & invoiceNo & " result=" & reason, EventLogEntryType.Warning)
                                                     End If
                                                 Catch cancelException As OperationCanceledException
                                                     LogInteractiveSubmitEvent("Print submit background left pending. document_kind=" & documentKind & " invoice_no=" & invoiceNo, EventLogEntryType.Warning, cancelException)
                                                 Catch ex As Exception
                                                     LogInteractiveSubmitEvent("Print submit background failed. document_kind=" & documentKind & " invoice_no=" & invoiceNo, EventLogEntryType.Error, ex)
                                                 End Try
                                             End Using
                                         End Function)
    End Sub

    ''' <summary>
    ''' True only when the repository reports the company's country as not applicable. A null answer
    ''' or any exception returns False, so processing goes ahead when applicability cannot be
    ''' determined.
    ''' </summary>
    Public Shared Function ShouldIgnoreZatcaProcessingForCurrentCompany() As Boolean
        Try
            Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            Dim applicability As Global.MaxPlusZatca.Core.ProcessingEligibility = repository.CheckCountryApplicabilityForCurrentCompany()
            Return applicability IsNot Nothing AndAlso applicability.IsNotApplicable
        Catch ex As Exception
            LogInteractiveSubmitEvent("Company country applicability check failed.", EventLogEntryType.Warning, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when the invoice may be processed from this device, otherwise a user-facing
    ''' reason. A null eligibility or a blank message becomes a generic refusal. Any exception
    ''' becomes a refusal carrying the exception text, so an error never reads as eligible.
    ''' </summary>
    Private Shared Function ValidateInteractiveSubmitEligibility(ByVal invoiceNo As String) As String
        Try
            Dim repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository = PrisaVex.MaxPlusZatca.MaxPlusZatcaUiSupport.CreateRepository(mycon.selectedConnectionDetails)
            Dim eligibility As Global.MaxPlusZatca.Core.ProcessingEligibility = repository.CheckInvoiceProcessingEligibilityForCurrentDevice(invoiceNo)
            If eligibility Is Nothing Then
                Return "Current PC/database is not eligible for Max Plus ZATCA processing."
            End If

            If eligibility.IsEligible Then
                Return ""
            End If

            If String.IsNullOrWhiteSpace(eligibility.Message) Then
                Return "Current PC/database is not eligible for Max Plus ZATCA processing."
            End If

            ' A "no registered profile" reason gets a different message when the database does
            ' have an active profile. That message points the user at the Device ID and at
            ' registering the profile for this PC and database.
            If IsMissingCurrentDeviceProfileMessage(eligibility.Message) AndAlso HasAnyActiveProfile(repository) Then
                Return BuildCurrentDeviceProfileMismatchMessage()
            End If

            Return eligibility.Message
        Catch ex As Exception
            Return "Unable to verify Max Plus ZATCA device eligibility: " & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Detection is a case-insensitive substring match, so it depends on that exact phrase
    ''' appearing in the repository's message.
    ''' </summary>
    Private Shared Function IsMissingCurrentDeviceProfileMessage(ByVal message As String) As Boolean
        Dim normalized As String = If(message, "").Trim()
        If normalized.Length = 0 Then
            Return False
        End If

        Return normalized.IndexOf("No registered Max Plus ZATCA profile", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' A null repository and a HasActiveProfile that throws both count as having no active profile.
    ''' </summary>
    Private Shared Function HasAnyActiveProfile(ByVal repository As Global.MaxPlusZatca.Data.MaxPlusZatcaRepository) As Boolean
        Try
            Return repository IsNot Nothing AndAlso repository.HasActiveProfile()
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Names the database when its name can be read. Example: Database_Name " Sales " gives
    ''' "database 'Sales'"; a blank or null name, or an exception, gives "the current database".
    ''' </summary>
    Private Shared Function BuildCurrentDeviceProfileMismatchMessage() As String
        Dim databaseName As String = ""
        Try
            If mycon.selectedConnectionDetails IsNot Nothing Then
                databaseName = If(mycon.selectedConnectionDetails.Database_Name, "").Trim()
            End If
        Catch
            databaseName = ""
        End Try

        Dim databaseText As String = If(String.IsNullOrWhiteSpace(databaseName), "the current database", "database '" & databaseName & "'")
        Return "A Max Plus ZATCA profile exists in " & databaseText & ", but it is not registered for this PC/database identity. Open Max Plus ZATCA Settings on this POS, verify the Device ID, then save/register the profile for this same PC and database before submitting invoices."
    End Function

    ''' <summary>
    ''' Handler exceptions are swallowed, so a faulty resultCallback cannot escape publishResult
    ''' into the submit task. There the surrounding catch would otherwise report it as a submission
    ''' failure.
    ''' </summary>
    Private Shared Sub NotifyResultCallback(ByVal callback As Action(Of Global.MaxPlusZatca.Core.ProcessingResult), ByVal result As Global.MaxPlusZatca.Core.ProcessingResult)
        If callback Is Nothing Then
            Return
        End If

        Try
            callback(result)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Gives message callbacks the same isolation: whatever the handler throws, the caller's flow
    ''' continues.
    ''' </summary>
    Private Shared Sub NotifyMessageCallback(ByVal callback As Action(Of String), ByVal message As String)
        If callback Is Nothing Then
            Return
        End If

        Try
            callback(message)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Redacts both the message and the exception text before writing, and uses this class's full
    ''' name as the event source. Logging errors are swallowed, so logging from inside catch blocks
    ''' never raises a new exception.
    ''' </summary>
    Private Shared Sub LogInteractiveSubmitEvent(ByVal message As String, ByVal entryType As EventLogEntryType, Optional ByVal ex As Exception = Nothing)
        Try
            Dim text As String = Global.MaxPlusZatca.Security.ZatcaRedactor.Redact(If(message, ""), 4000)
            If ex IsNot Nothing Then
                text &= " | " & ex.GetType().Name & ": " & Global.MaxPlusZatca.Security.ZatcaRedactor.Redact(ex.Message, 4000)
            End If
            GreenTechEvent.Message(text, entryType, GetType(MaxPlusZatcaManagementLauncher).FullName)
        Catch
        End Try
    End Sub
End Class
