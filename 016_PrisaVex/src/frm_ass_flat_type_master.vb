''' <summary>
''' A data-entry form for the ass_flat_type_master table that shows one record's id and English and
''' Arabic names in three text boxes. A record gets into the boxes either by picking it in a
''' pop_find dialog or by reloading after a save or delete. FindStatus is the shared loader, and
''' saving and deleting both call it afterwards. Each database action gets a fresh connection from
''' Connect and disposes it before returning.
''' </summary>
Public Class frm_ass_flat_type_master
    Function Connect() As SqlClient.SqlConnection
        Return GetConnection(60)
    End Function
    ''' <summary>
    ''' Only clears the three boxes and never touches the database.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""
    End Sub
    ''' <summary>
    ''' The boxes are cleared before the query runs. So an id with no matching row leaves the form
    ''' blank, and only the first returned row is shown.
    ''' </summary>
    Sub FindStatus(ByVal status_code As String)
        Try
            txt_code.Text = ""
            txt_en_name.Text = ""
            txt_ar_name.Text = ""
            Dim str As String
            str = "select id, flat_type_en_name, flat_type_ar_name from ass_flat_type_master where id=@id;"
            Dim cmd As New SqlClient.SqlCommand(str, Connect())
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", status_code)
            Dim adp As New DataTable
            adp.Load(cmd.ExecuteReader)
            If adp.Rows.Count > 0 Then
                txt_code.Text = status_code
                txt_en_name.Text = IsNull(adp.Rows(0)("flat_type_en_name"), "")
                txt_ar_name.Text = IsNull(adp.Rows(0)("flat_type_ar_name"), "")
            End If
            adp.Dispose()
            cmd.Connection.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim str As String
            str = ""
            str = str & "declare @counter int ;"
            Dim ccode As String
            ccode = txt_code.Text
            str = str & " set @counter = (select count(id) from ass_flat_type_master where id=@id)"
            str = str & "if @counter = 0 begin insert into  ass_flat_type_master (flat_type_en_name,flat_type_ar_name) values (@flat_type_en_name,@flat_type_ar_name)   ; end "
            str = str & "if @counter  > 0 begin  update ass_flat_type_master set flat_type_en_name=@flat_type_en_name,flat_type_ar_name =@flat_type_ar_name  where id=@id; end  "
            Dim cmd As New SqlClient.SqlCommand(str, Connect())
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@id", ccode)
            cmd.Parameters.AddWithValue("@flat_type_en_name", txt_en_name.Text)
            cmd.Parameters.AddWithValue("@flat_type_ar_name", txt_ar_name.Text)
            cmd.ExecuteNonQuery()
            cmd.Connection.Dispose()
            cmd.Dispose()
            ' Reloads the form from the database using the text in the code box.
            FindStatus(ccode)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim p As New pop_find
        ' Lists the popup's columns for this table and passes the two name columns. On OK, the
        ' selected grid row's id cell drives FindStatus.
        p.Find("select id,flat_type_en_name,flat_type_ar_name", "ass_flat_type_master", "", "", 1, New String() {"flat_type_en_name", "flat_type_ar_name"})
        If p.ShowDialog = Windows.Forms.DialogResult.OK Then
            FindStatus(IsNull(p.DataGridRow.Cells("id").Value, ""))
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim msg = MsgBox("Are you sure want to delete ?!", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If msg = MsgBoxResult.Yes Then
                Dim str As String
                str = " delete from  ass_flat_type_master where id=@id ;"
                Dim cmd As New SqlClient.SqlCommand(str, Connect())
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@id", txt_code.Text)
                cmd.ExecuteNonQuery()
                cmd.Connection.Dispose()
                cmd.Dispose()
                ' The empty code is meant to clear the form after the delete.
                FindStatus("")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
