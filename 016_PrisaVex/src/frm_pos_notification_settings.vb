''' <summary>
''' The order-status notification settings (channel, send mode, SMS and Meta endpoints) read and
''' saved through PosOrderNotificationRepository; OK after a save so the status screen reloads.
''' </summary>
Public Class frm_pos_notification_settings

    Private ReadOnly repository As New Services.PosOrderNotificationRepository()

    Private Sub frm_pos_notification_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PropertyGrid1.SelectedObject = repository.LoadSettings()
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Try
            repository.SaveSettings(DirectCast(PropertyGrid1.SelectedObject, Services.PosOrderNotificationSettings), Code.usr_id)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            Code.MsgBox("Save settings: " & ex.Message, Icon:=MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
