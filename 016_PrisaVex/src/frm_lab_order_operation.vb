''' <summary>
''' Starts a step of a lab job: the operation (lab_operation_master tree), its status
''' (lab_operation_status_master) and a note. The job list records them after OK.
''' </summary>
Public Class frm_lab_order_operation

    Private Sub frm_lab_order_operation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frm_lab_operation_select.Fill_Operations(TreeView1.Nodes, 0)
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select status_id, status_name from lab_operation_status_master order by status_id;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    cmb_status.DisplayMember = "status_name"
                    cmb_status.ValueMember = "status_id"
                    cmb_status.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If TreeView1.SelectedNode Is Nothing Then
            TreeView1.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
