''' <summary>
''' A progress dialog whose status label, progress bar and Cancel button are all created and
''' positioned in code by the constructor. A caller is expected to call SetMaximum, then call
''' SetProgress for each step and check CancelRequested between steps to end its own loop.
''' Cancelling only sets a flag; the dialog never stops the work itself. Each method shows its own
''' exceptions through Code.MsgBox instead of rethrowing them.
''' </summary>
Public Class frmProgressCancel
    Public ReadOnly Property CancelRequested As Boolean
        Get
            Return _cancelRequested
        End Get
    End Property
    ''' <summary>
    ''' Nothing in this class clears the flag once it is set, so an instance can report cancellation
    ''' only once.
    ''' </summary>
    Private _cancelRequested As Boolean = False

    Public Sub New()
        Try
            Me.Text = "Processing"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterParent
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.ShowInTaskbar = False
            ' With no title-bar control box, the Cancel button is the visible way for the user to
            ' stop.
            Me.ControlBox = False
            Me.Width = 420
            Me.Height = 160

            lblStatusValue = New Label()
            lblStatusValue.Left = 15
            lblStatusValue.Top = 15
            lblStatusValue.Width = 370
            lblStatusValue.Height = 20
            lblStatusValue.Text = "Starting..."
            Me.Controls.Add(lblStatusValue)

            ProgressBarValue = New ProgressBar()
            ProgressBarValue.Left = 15
            ProgressBarValue.Top = 45
            ProgressBarValue.Width = 370
            ProgressBarValue.Height = 23
            ProgressBarValue.Minimum = 0
            ProgressBarValue.Maximum = 100
            ProgressBarValue.Value = 0
            Me.Controls.Add(ProgressBarValue)

            btnCancelValue = New Button()
            btnCancelValue.Left = 290
            btnCancelValue.Top = 78
            btnCancelValue.Width = 95
            btnCancelValue.Height = 28
            btnCancelValue.Text = "Cancel"
            AddHandler btnCancelValue.Click, AddressOf btnCancelValue_Click
            Me.Controls.Add(btnCancelValue)
        Catch ex As Exception
            Code.MsgBox("frmProgressCancel.New failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnCancelValue_Click(sender As Object, e As EventArgs)
        Try
            _cancelRequested = True
            ' Disabling the button makes repeated clicks do nothing more; the "Cancelling..." text
            ' stays until the caller's next SetProgress replaces it.
            btnCancelValue.Enabled = False
            lblStatusValue.Text = "Cancelling..."
        Catch ex As Exception
            Code.MsgBox("frmProgressCancel.btnCancelValue_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub SetMaximum(maxValue As Integer)
        Try
            ' A zero or negative maximum becomes 1, so Maximum stays above Minimum 0;
            ' SetMaximum(0) gives a 0 to 1 bar.
            If maxValue <= 0 Then maxValue = 1
            ProgressBarValue.Minimum = 0
            ProgressBarValue.Maximum = maxValue
            ProgressBarValue.Value = 0
        Catch ex As Exception
            Code.MsgBox("frmProgressCancel.SetMaximum failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub SetProgress(value As Integer, statusText As String)
        Try
            ' Clamping keeps the assignment to Value in range; with Maximum 50, SetProgress(60,
            ' text) shows 50.
            If value < ProgressBarValue.Minimum Then value = ProgressBarValue.Minimum
            If value > ProgressBarValue.Maximum Then value = ProgressBarValue.Maximum
            ProgressBarValue.Value = value
            lblStatusValue.Text = statusText
            ' Pending messages, including a Cancel click, are handled here, so CancelRequested can
            ' change between the caller's steps.
            Application.DoEvents()
        Catch ex As Exception
            Code.MsgBox("frmProgressCancel.SetProgress failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
