''' <summary>
''' Changes the logged-in user's password (usermast.User_Pass, compared as the login compares it):
''' the current password must match before the new one, typed twice, is stored.
''' </summary>
Public Class frmchangepassword

    ''' <summary>
    ''' The new password is checked against its confirmation before any database call, and an empty
    ''' new password is refused too, so nothing is sent until both boxes hold the same non-empty
    ''' text.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If txt_new.Text = "" OrElse txt_new.Text <> txt_confirm.Text Then
            MsgBox("The new password and its confirmation do not match", "Change Password", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_confirm.Focus()
            Exit Sub
        End If
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' One UPDATE both checks and stores: it matches the user id in TextBox1, the typed
                ' current password and a row not flagged deleted. A wrong current password changes
                ' no row.
                Using cmd As New SqlClient.SqlCommand("update usermast set User_Pass=@new_pass where user_id=@id and User_PASS=@old_pass and isnull(delflag,'N')<>'Y';", con)
                    cmd.Parameters.AddWithValue("@id", TextBox1.Text)
                    cmd.Parameters.AddWithValue("@old_pass", txt_old.Text)
                    cmd.Parameters.AddWithValue("@new_pass", txt_new.Text)
                    ' Zero rows affected is the only sign of a wrong current password; the dialog
                    ' stays open on txt_old.
                    If cmd.ExecuteNonQuery() = 0 Then
                        MsgBox("The current password is not correct", "Change Password", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        txt_old.Focus()
                        Exit Sub
                    End If
                End Using
            End Using
            ' Reached only after a row changed. A Nothing connection leaves earlier without
            ' closing the dialog.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
