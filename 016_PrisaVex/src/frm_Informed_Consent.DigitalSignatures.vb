' Adds keyboard shortcuts and the patient digital-signature workflow to the consent form. Each
' signature action checks signatureOperationRunning and currentSignatureRequest, wraps one awaited
' signatureCoordinator call in SetSignatureBusy(True/False), stores the returned request back into
' currentSignatureRequest and redraws with UpdateSignaturePanel. Creating a request saves the
' consent document first, unless it is retrying a failed submission. A poll timer refreshes active
' requests quietly, while the refresh button reports errors in a dialog.
Imports System.Threading
Imports PrisaVex.MedicalSignatures

Partial Public Class frm_Informed_Consent
    Inherits MyFrmStyle

    ''' <summary>
    ''' Shortcuts call PerformClick on the form's buttons, so a key press runs the same handler and
    ''' checks as a mouse click. Returning True marks the key as handled, and any other key falls
    ''' through to the base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Control Or Keys.N : btnNew.PerformClick() : Return True
            Case Keys.Control Or Keys.S : btnSave.PerformClick() : Return True
            Case Keys.Control Or Keys.F : btnFind.PerformClick() : Return True
            Case Keys.Control Or Keys.P : btnPrint.PerformClick() : Return True
            Case Keys.Escape : Me.Close() : Return True
        End Select

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#Region "Digital Signatures"

    Private Async Sub btnRequestSignature_Click(sender As Object, e As EventArgs) Handles btnRequestSignature.Click
        ' Async Sub handlers can run again while an earlier call is still awaiting, so the busy
        ' flag stops a second signature operation from overlapping one already in progress.
        If signatureOperationRunning OrElse Not EnsureMedicalSignatureReady() Then Exit Sub

        ' A request whose status is "SubmissionFailed" (compared case-insensitively) is retried
        ' without saving again. Otherwise the save must succeed, or no request is sent.
        Dim restartRejectedRequest = currentSignatureRequest IsNot Nothing AndAlso
                                     String.Equals(currentSignatureRequest.Status, "SubmissionFailed", StringComparison.OrdinalIgnoreCase)
        If Not restartRejectedRequest AndAlso Not SaveConsentDocument(False) Then Exit Sub

        SetSignatureBusy(True)
        Try
            ' The provider is built from the trimmed document reference and the branch code
            ' converted to text.
            Dim provider As New InformedConsentSignatureProvider(txt_doc_ref.Text.Trim(), Convert.ToString(Code.Branch_Code))
            currentSignatureRequest = Await signatureCoordinator.RequestAsync(provider, CancellationToken.None)
            UpdateSignaturePanel()
            ' The PIN is read from the repository for the new request, so the message below can
            ' show it to staff.
            Dim pin = signatureRepository.ReadPin(currentSignatureRequest)
            MessageBox.Show(
                Me,
                UiText(
                    "Signature request created. Give the patient PIN " & pin & " after they scan the clinic QR code.",
                    "تم إنشاء طلب التوقيع. أعطِ المريض الرمز " & pin & " بعد مسح رمز الاستجابة السريعة الخاص بالعيادة."),
                UiText("Signature Request", "طلب التوقيع"),
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)
        Catch ex As Exception
            ShowSafeError(
                "frm_Informed_Consent.RequestSignature",
                ex,
                BuildMedicalSignatureFailureMessage(
                    ex,
                    UiText(
                        "The digital signature request could not be created.",
                        "تعذر إنشاء طلب التوقيع الإلكتروني.")))
            ' After a failure, state is reloaded so the panel matches whatever was stored, which
            ' may include a request now marked as failed.
            LoadSignatureState()
        Finally
            ' Runs on success and on failure alike, so the buttons never stay locked.
            SetSignatureBusy(False)
        End Try
    End Sub

    Private Async Sub btnRefreshSignature_Click(sender As Object, e As EventArgs) Handles btnRefreshSignature.Click
        Await RefreshSignatureStateAsync(True)
    End Sub

    Private Async Sub signaturePollTimer_Tick(sender As Object, e As EventArgs) Handles signaturePollTimer.Tick
        ' Polling does nothing when there is no request or its status is no longer active.
        If currentSignatureRequest Is Nothing OrElse Not IsActiveSignatureStatus(currentSignatureRequest.Status) Then Exit Sub
        Await RefreshSignatureStateAsync(False)
    End Sub

    Private Async Function RefreshSignatureStateAsync(showErrors As Boolean) As Task
        ' Without a RemoteRequestId there is nothing remote to query. The busy check also skips a
        ' timer tick that fires during another operation.
        If signatureOperationRunning OrElse currentSignatureRequest Is Nothing OrElse
           String.IsNullOrWhiteSpace(currentSignatureRequest.RemoteRequestId) Then Exit Function

        SetSignatureBusy(True)
        Try
            currentSignatureRequest = Await signatureCoordinator.RefreshAsync(currentSignatureRequest, CancellationToken.None)
            UpdateSignaturePanel()
        Catch ex As Exception
            ' The manual refresh passes True and shows a dialog. The timer passes False, so a lost
            ' connection is logged and shown in the expiry label instead of opening a dialog on
            ' every tick.
            If showErrors Then
                ShowSafeError("frm_Informed_Consent.RefreshSignature", ex,
                              UiText(
                                  "The signature status could not be refreshed. It will retry automatically.",
                                  "تعذر تحديث حالة التوقيع. ستتم إعادة المحاولة تلقائياً."))
            Else
                AppErrorLogger.LogException("frm_Informed_Consent.AutoRefreshSignature", ex, Nothing)
                lblSignatureExpiry.Text = UiText(
                    "Connection unavailable; automatic retry is active.",
                    "الاتصال غير متاح؛ ستتم إعادة المحاولة تلقائياً.")
            End If
        Finally
            SetSignatureBusy(False)
        End Try
    End Function

    Private Async Sub btnResetSignatureAccess_Click(sender As Object, e As EventArgs) Handles btnResetSignatureAccess.Click
        If signatureOperationRunning OrElse currentSignatureRequest Is Nothing Then Exit Sub

        ' Button2 (No) is the default, so pressing Enter does not reset the PIN by accident.
        If MessageBox.Show(
            Me,
            UiText(
                "Generate a new four-digit PIN? The previous PIN and patient session will stop working.",
                "إنشاء رمز جديد من أربعة أرقام؟ سيتوقف الرمز السابق وجلسة المريض عن العمل."),
            UiText("Reset Signature Access", "إعادة تعيين دخول التوقيع"),
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Question,
            MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        SetSignatureBusy(True)
        Try
            currentSignatureRequest = Await signatureCoordinator.ResetAccessAsync(currentSignatureRequest, CancellationToken.None)
            UpdateSignaturePanel()
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.ResetSignatureAccess", ex,
                          UiText("A new patient PIN could not be generated.", "تعذر إنشاء رمز جديد للمريض."))
        Finally
            SetSignatureBusy(False)
        End Try
    End Sub

    Private Async Sub btnCancelSignatureRequest_Click(sender As Object, e As EventArgs) Handles btnCancelSignatureRequest.Click
        If signatureOperationRunning OrElse currentSignatureRequest Is Nothing Then Exit Sub
        ' No is the default here too, so cancelling needs an explicit Yes.
        If MessageBox.Show(
            Me,
            UiText(
                "Cancel this signature request? Any patient session will stop immediately.",
                "إلغاء طلب التوقيع؟ ستتوقف جلسة المريض فوراً."),
            UiText("Cancel Signature Request", "إلغاء طلب التوقيع"),
            MessageBoxButtons.YesNo,
            MessageBoxIcon.Warning,
            MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub

        SetSignatureBusy(True)
        Try
            ' A request with no remote id was never registered remotely. It is abandoned in the
            ' local repository and state is reloaded, with no coordinator call.
            If String.IsNullOrWhiteSpace(currentSignatureRequest.RemoteRequestId) Then
                signatureRepository.AbandonLocalSubmission(currentSignatureRequest.Id)
                LoadSignatureState()
            Else
                currentSignatureRequest = Await signatureCoordinator.CancelAsync(currentSignatureRequest, CancellationToken.None)
            End If
            ' The panel is redrawn in both branches, using either the reloaded state or the
            ' cancelled request returned by the coordinator.
            UpdateSignaturePanel()
        Catch ex As Exception
            ShowSafeError("frm_Informed_Consent.CancelSignature", ex,
                          UiText("The signature request could not be cancelled.", "تعذر إلغاء طلب التوقيع."))
        Finally
            SetSignatureBusy(False)
        End Try
    End Sub

#End Region

End Class
