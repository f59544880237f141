''' <summary>
''' Progress of a run over the selected vouchers (printing or deleting). The caller moves
''' ProgressBar1 and Label1 and stops when Finished turns True, which Stop or closing the window sets.
''' </summary>
Public Class frm_print_progress

    Public Property Finished As Boolean

    Private Sub btn_stop_Click(sender As Object, e As EventArgs) Handles btn_stop.Click
        Finished = True
        Close()
    End Sub

    Private Sub frm_print_progress_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Finished = True
    End Sub

End Class
