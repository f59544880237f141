''' <summary>
''' A modal dialog that collects a reason and an approver for reopening a period. The caller sets
''' CurrentPeriodText and CurrentStatusText before showing it, and after an OK result reads the
''' trimmed ReasonText and ApprovedBy.
''' </summary>
Public Class frm_financial_reopen_period
    Public Property CurrentPeriodText As String
    Public Property CurrentStatusText As String
    Public ReadOnly Property ApprovedBy As String
        Get
            Return txtApprovedBy.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property ReasonText As String
        Get
            Return txtReason.Text.Trim()
        End Get
    End Property

    ''' <summary>
    ''' The values are copied once at load, so setting the properties afterwards does not update the
    ''' boxes.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        txtPeriod.Text = CurrentPeriodText
        txtCurrentStatus.Text = CurrentStatusText
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        ' Fields are checked reason first, and focus moves to the first empty one. OK is returned
        ' only when both hold non-whitespace text.
        If String.IsNullOrWhiteSpace(txtReason.Text) Then
            MessageBox.Show("Reopen reason is required.", "Reopen Period", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtReason.Focus()
            Return
        End If

        If String.IsNullOrWhiteSpace(txtApprovedBy.Text) Then
            MessageBox.Show("Approved By is required.", "Reopen Period", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtApprovedBy.Focus()
            Return
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
