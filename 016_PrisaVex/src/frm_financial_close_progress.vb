' Plays back a list of step captions as a timed progress display when the form is shown. Callers
' set ActionCaption and call SetSteps before showing the form, because OnShown reads both only
' once. The loop runs on the UI thread and uses Application.DoEvents, so a cancel click can set
' _cancelRequested between steps.
Imports System.Threading
Public Class frm_financial_close_progress
    Inherits MyFrmStyle

    Private ReadOnly _steps As New List(Of String)()
    Private _cancelRequested As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property ActionCaption As String

    Public Sub SetSteps(steps As IEnumerable(Of String))
        _steps.Clear()
        If steps IsNot Nothing Then
            _steps.AddRange(steps)
        End If
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        lblAction.Text = If(String.IsNullOrWhiteSpace(ActionCaption), "Validation", ActionCaption)
        ProgressBar1.Minimum = 0
        ' Max keeps Maximum at 1 or more, so an empty step list still gives the bar a valid range.
        ProgressBar1.Maximum = System.Math.Max(1, _steps.Count)
        ProgressBar1.Value = 0
        lstProgress.Items.Clear()

        For i As Integer = 0 To _steps.Count - 1
            If _cancelRequested Then
                lstProgress.Items.Add("Process cancelled by user.")
                Exit For
            End If

            lblCurrentStep.Text = _steps(i)
            lstProgress.Items.Add(Date.Now.ToString("HH:mm:ss") & " - " & _steps(i))
            lstProgress.TopIndex = lstProgress.Items.Count - 1
            ProgressBar1.Value = System.Math.Min(ProgressBar1.Maximum, i + 1)
            ' DoEvents lets a pending cancel click run here, and the 120 ms sleep paces the steps,
            ' so 10 steps take about 1.2 s.
            Application.DoEvents()
            Thread.Sleep(120)
        Next

        lblCurrentStep.Text = If(_cancelRequested, "Cancelled", "Completed")
        btnCancel.Text = "Close"
        btnCancel.Enabled = True
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Once OnShown finishes, the button's text reads Close and it closes the form; before
        ' that, a click only sets the flag, which the loop checks at its next step.
        If btnCancel.Text = "Close" Then
            Me.Close()
        Else
            _cancelRequested = True
            btnCancel.Enabled = False
            lblCurrentStep.Text = "Cancelling..."
        End If
    End Sub
End Class
