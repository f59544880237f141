''' <summary>
''' Launcher form: its button closes it, and its link opens a new, non-modal item master export
''' window on every click.
''' </summary>
Public Class frm_tally_integeration

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim frmtal As frm_tally_export_item_master
        frmtal = New frm_tally_export_item_master()
        frmtal.Show()
    End Sub
End Class
