''' <summary>
''' Manager approval: a user whose role holds the right named by clmname (a PosUserRights column)
''' signs in with user id and password, so one action runs that the current user may not do.
''' OK only when that user exists, the password matches, as the login checks it, and the right is
''' set; log_userid (and Code.log_userid) then holds the approving user.
''' </summary>
Public Class Form1

    Public clmname As String
    ''' <summary>Set by the complimentary approval; kept for the caller, it changes no check here.</summary>
    Public percflag As Boolean
    Public log_userid As String

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If String.IsNullOrWhiteSpace(clmname) Then Exit Sub
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' The right is a column name and cannot be a parameter: it is quoted as one identifier.
                Using cmd As New SqlClient.SqlCommand("select top 1 u.user_id, isnull(r.[" & clmname.Replace("]", "]]") & "], 0) as allowed from usermast u left join PosUserRights r on r.code = u.user_type where u.user_id=@id and u.User_PASS=@pass and isnull(u.delflag,'N')<>'Y';", con)
                    cmd.Parameters.AddWithValue("@id", txt_user.Text.Trim())
                    cmd.Parameters.AddWithValue("@pass", txt_password.Text)
                    Using dr = cmd.ExecuteReader()
                        If Not dr.Read() Then
                            MsgBox("Incorrect Login Data", "Login", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            txt_password.Clear()
                            txt_password.Focus()
                            Exit Sub
                        End If
                        If Not CBool(dr("allowed")) Then
                            MsgBox("This user does not have the permission", "Login", MsgBoxStyle.Exclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Exit Sub
                        End If
                        log_userid = dr("user_id").ToString()
                    End Using
                End Using
            End Using
            Code.log_userid = log_userid
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
