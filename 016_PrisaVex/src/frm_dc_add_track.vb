''' <summary>
''' A note and a new status for the selected document clearance requests; the dashboard writes
''' them to dc_tran_status and dc_tran_master after OK.
''' </summary>
Public Class frm_dc_add_track

    ''' <summary>
    ''' Fills cmb_status with every status except id 0, ordered by id. SelectedValue is the id, and
    ''' the shown column follows default_language_master_id: 1 shows en_name and any other value
    ''' shows ar_name. A null connection leaves the list empty.
    ''' </summary>
    Private Sub frm_dc_add_track_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select id, en_name, ar_name from dc_tran_status_master where id <> 0 order by id;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    cmb_status.DisplayMember = If(default_language_master_id = 1, "en_name", "ar_name")
                    cmb_status.ValueMember = "id"
                    cmb_status.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        ' OK is refused while no status is selected, and focus returns to the list. Otherwise the
        ' dialog closes with OK and the chosen status still selected.
        If cmb_status.SelectedValue Is Nothing Then
            cmb_status.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
