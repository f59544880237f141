''' <summary>
''' Adds or renames a book author (sc_stationary_author), as the publisher screen does for
''' publishers; the stationery item master reloads its author list after it closes.
''' </summary>
Public Class frm_author

    ''' <summary>
    ''' Clearing the code makes the next save create a new author instead of renaming the one shown.
    ''' </summary>
    Private Sub btn_new_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        txt_code.Text = ""
        txt_name.Text = ""
        txt_name.Focus()
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' A name that is empty or only spaces saves nothing.
        If txt_name.Text.Trim = "" Then
            txt_name.Focus()
            Exit Sub
        End If
        Try
            ' An empty code means a new author and gets a generated "AUTH" code. Otherwise the
            ' shown author is renamed.
            Dim code As String = If(txt_code.Text = "", Auto_Generate("AUTH"), txt_code.Text)
            Using con As SqlClient.SqlConnection = GetConnection(60)
                ' Without a connection the save ends silently and the code box stays as it was.
                If con Is Nothing Then Exit Sub
                Dim sql As String = "if not exists (select 1 from sc_stationary_author where author_code=@author_code) insert into sc_stationary_author (author_code, name) values (@author_code, @name) " &
                    "else update sc_stationary_author set name=@name where author_code=@author_code;"
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@author_code", code)
                    cmd.Parameters.AddWithValue("@name", txt_name.Text.Trim)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' The code is written back only after a save succeeds, so saving again updates the
            ' same row instead of adding another.
            txt_code.Text = code
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
