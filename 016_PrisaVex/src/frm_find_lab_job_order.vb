''' <summary>
''' Finds a lab job order (lab_job_order_master, deleted ones left out) by reference, customer,
''' doctor or patient; the job order screen loads the current row's doc_ref after OK.
''' </summary>
Public Class frm_find_lab_job_order

    Private Sub frm_find_lab_job_order_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Opening with an empty box lists every job order that is not deleted.
        Find_Jobs()
    End Sub

    Private Sub Find_Jobs()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' isnull keeps rows whose status is NULL; only status 'D' is left out. One typed
                ' text is matched against all six columns, and the newest documents come first.
                Dim sql As String = "select doc_ref, job_ref, doc_date, cust_name, doctor_name, patient_name, file_no from lab_job_order_master " &
                    "where isnull(status,'') <> 'D' and (@find = '' or doc_ref like @like or job_ref like @like or cust_name like @like or doctor_name like @like or patient_name like @like or file_no like @like) order by doc_date desc;"
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    ' A box holding only spaces trims to empty, which lists everything.
                    cmd.Parameters.AddWithValue("@find", TXTFIND.Text.Trim)
                    cmd.Parameters.AddWithValue("@like", "%" & TXTFIND.Text.Trim & "%")
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    DataGridView1.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Every change to the text runs the query again on a new connection.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Find_Jobs()
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, DataGridView1.CellDoubleClick
        ' The job order screen reads the current row, so OK is refused only when there is none.
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
