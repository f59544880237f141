''' <summary>
''' Maintains rows of ass_status_master, each holding an id and English and Arabic status names,
''' through three text boxes. FindStatus is the shared read path: it blanks the boxes, loads the row
''' matching an id and fills them only on a match. Saving, deleting and picking a row in the
''' pop_find dialog each end by calling FindStatus, so the boxes then show what the table holds.
''' Each database step runs its command on a connection from Connect, and save, delete and lookup
''' report exceptions in a message box instead of throwing them.
''' </summary>
Public Class frm_ass_status
    Public Function Connect() As SqlClient.SqlConnection


        Return Code.GetConnection()
    End Function

    ''' <summary>
    ''' Clears the three boxes without touching the table, so a following save starts from an empty
    ''' code.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""
    End Sub
    Public Sub FindStatus(status_code As String)
        Try
            ' Blanking first means a code with no matching row leaves the form empty rather than
            ' showing the previous record.
            txt_code.Text = ""
            txt_en_name.Text = ""
            txt_ar_name.Text = ""

            Dim sql As String = "select * from ass_status_master where id=@id;"
            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", status_code)
            Dim dt As New DataTable

            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                ' The code box is filled from the argument, not from the row, and only when a row
                ' was found.
                txt_code.Text = status_code
                txt_en_name.Text = mycon.IsNull(dt.Rows(0)("status_en_name"), "")
                txt_ar_name.Text = mycon.IsNull(dt.Rows(0)("status_ar_name"), "")

            End If
            dt.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim sql As String
            sql += "declare @counter int ;"

            Dim max_id = txt_code.Text

            ' The batch chooses between insert and update on the server in one round trip, by
            ' counting rows whose id equals the code box.
            sql += " set @counter = (select count(id) from ass_status_master where id=@id)"
            ' With no match, for example an empty code box, a new row is inserted with only the
            ' two names; no id value is supplied here.
            sql += "if @counter = 0 begin insert into  ass_status_master (status_en_name,status_ar_name) values (@status_en_name,@status_ar_name)   ; end "
            ' With code 7 and an existing row 7, the count is 1 and that row's names are
            ' overwritten.
            sql += "if @counter  > 0 begin  update ass_status_master set status_en_name=@status_en_name,status_ar_name =@status_ar_name  where id=@id; end  "

            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", max_id)
            cmd.Parameters.AddWithValue("@status_en_name", txt_en_name.Text)
            cmd.Parameters.AddWithValue("@status_ar_name", txt_ar_name.Text)
            cmd.ExecuteNonQuery()
            ' Reloads the boxes from the table using the same code.
            FindStatus(max_id)

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim pop As New pop_find
        ' Offers id and both names from the table for selection; the chosen row's id is loaded
        ' only when the dialog returns OK.
        pop.Find("select id,status_en_name,status_ar_name", "ass_status_master", "", "", 1, {"status_en_name", "status_ar_name"})

        If pop.ShowDialog = DialogResult.OK Then

            FindStatus(mycon.IsNull(pop.DataGridRow.Cells("id").Value, ""))

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Nothing is deleted unless the user answers Yes.
            If Code.MsgBox("Are you sure want to delete ?!", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                Dim sql As String
                sql = " delete from  ass_status_master where id=@id ;"
                Dim cmd As New SqlClient.SqlCommand(sql, Connect)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@id", txt_code.Text)
                cmd.ExecuteNonQuery()
                ' Passing an empty code clears the boxes after the delete, because FindStatus
                ' blanks them before querying.
                FindStatus("")
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
