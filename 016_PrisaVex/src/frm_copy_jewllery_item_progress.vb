''' <summary>
''' Shows the progress of copying a jewellery item (ProgressBar1, advanced by the caller before each
''' copy). Each showing closes by itself with OK, so the caller saves the next copy; Stop ends the
''' copying with Cancel.
''' </summary>
Public Class frm_copy_jewllery_item_progress

    Private Sub frm_copy_jewllery_item_progress_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lbl_progress.Text = "Copy " & ProgressBar1.Value & " of " & ProgressBar1.Maximum
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btn_stop_Click(sender As Object, e As EventArgs) Handles btn_stop.Click
        Timer1.Stop()
        DialogResult = DialogResult.Cancel
    End Sub

End Class
