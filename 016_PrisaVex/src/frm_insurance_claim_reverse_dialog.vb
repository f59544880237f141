''' <summary>
''' Modal dialog that shows a claim's latest status change and collects a reason for reversing it.
''' The caller runs Configure before showing the form, then reads ReasonText once the result is OK.
''' Cancel returns without storing any reason.
''' </summary>
Public Class frm_insurance_claim_reverse_dialog
    Private _reasonText As String = String.Empty

    Public ReadOnly Property ReasonText As String
        Get
            Return _reasonText
        End Get
    End Property

    Public Sub Configure(ByVal claimCaption As String, ByVal lastAction As InsuranceService.ClaimStatusLogInfo)
        lblClaimInfo.Text = claimCaption

        ' With no log entry every field shows "-" and Reverse is disabled, so this dialog cannot
        ' return OK.
        If lastAction Is Nothing Then
            lblActionValue.Text = "No reversible action found."
            lblAmountValue.Text = "-"
            lblUserValue.Text = "-"
            lblDateValue.Text = "-"
            lblPreviousReasonValue.Text = "-"
            btnReverse.Enabled = False
            Return
        End If

        ' Reads like "Open -> Paid (log #42)", so the user sees both statuses and the log entry
        ' being reversed.
        lblActionValue.Text = lastAction.OldStatus & " -> " & lastAction.NewStatus & " (log #" & lastAction.StatusLogId.ToString() & ")"
        lblAmountValue.Text = Code.Currency(lastAction.ActionAmount, False)
        lblUserValue.Text = lastAction.UserId
        lblDateValue.Text = If(lastAction.ActionDate.HasValue, lastAction.ActionDate.Value.ToString(Code.GlobalDatedFromat & " HH:mm"), "-")
        lblPreviousReasonValue.Text = If(String.IsNullOrWhiteSpace(lastAction.Reason), "-", lastAction.Reason)
    End Sub

    Private Sub btnReverse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReverse.Click
        Dim reasonText As String = txtReason.Text.Trim()

        ' A blank or whitespace-only reason keeps the dialog open. Only the trimmed text reaches
        ' ReasonText.
        If String.IsNullOrWhiteSpace(reasonText) Then
            Code.MsgBox("Please enter a reason before reversing the claim action.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txtReason.Focus()
            Return
        End If

        _reasonText = reasonText
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
