''' <summary>
''' Shows a progress dialog for a counted job: the caller creates it with the total, calls
''' UpdateProgress after each step, and polls Cancelled, which the Cancel button sets.
''' </summary>
Public Class FrmProgress

    Public Property Cancelled As Boolean = False

    Public Sub New(total As Integer)
        Me.Text = "Printing..."
        Me.Size = New Size(400, 130)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False

        pb.Dock = DockStyle.Top
        pb.Minimum = 0
        pb.Maximum = total
        pb.Value = 0

        lbl.Dock = DockStyle.Top
        lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.Height = 30

        btnCancel.Text = "Cancel"
        btnCancel.Dock = DockStyle.Bottom
        btnCancel.Height = 30

        Me.Controls.Add(btnCancel)
        Me.Controls.Add(lbl)
        ' Docking lays out later-added controls first, so pb ends up above lbl.
        Me.Controls.Add(pb)
    End Sub

    Public Sub UpdateProgress(current As Integer, text As String)
        ' Values past Maximum leave the bar unchanged; DoEvents lets the Cancel click register
        ' during the caller's loop.
        If current <= pb.Maximum Then pb.Value = current
        lbl.Text = text
        Application.DoEvents()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Cancelled = True
    End Sub

End Class
