' Lets an administrator pick a zip file, derive a version id from its file name, and upload the
' file into the database. Choosing a file sets TextBox1, which also fires TextBox1_TextChanged.
' The button handler then overwrites the id with a reordered date string. Button2 reads the chosen
' path and the id, and replaces the stored version rows through the Connect property. The form
' closes as soon as it is shown unless the password dialog passes.
Imports System.IO
Imports System.Data.SqlClient
Public Class frm_versions
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Getter reopens through GetConnection(60) when there is no connection or it isn't open, and
    ''' clears every connection pool on each read.
    ''' </summary>
    Property Connect() As SqlConnection
        Set(value As SqlConnection)
            cn_ = value
        End Set
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
    End Property
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim version_date As String
        Dim d1, d2 As Integer
        Dim v As String
        Try
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                TextBox1.Text = OpenFileDialog1.FileName
                version_date = OpenFileDialog1.SafeFileName.Replace("zip", "").Replace(".", "")
                ' Implicit conversion to Integer drops leading zeros and throws on non-digit
                ' names, which the Catch reports. For example, "050524.zip" becomes 50524.
                d1 = version_date
                d2 = d1.ToString.Length
                Select Case d1.ToString.Length
                    ' A five-digit value comes from a name with a dropped leading zero. For
                    ' example, 50524 gives "24"+"05"+"05" = "240505".
                    Case 5
                        v = d1.ToString.Substring(3, 2) + d1.ToString.Substring(1, 2) + "0" + d1.ToString.Substring(0, 1)
                        v = Format(CInt(d1.ToString.Substring(3, 2)), "00") + Format(CInt(d1.ToString.Substring(1, 2)), "00").ToString + Format(CInt(d1.ToString.Substring(0, 1)), "00").ToString
                    Case 6
                        ' A six-digit value such as 150524 is reversed in two-digit pairs to
                        ' "240515".
                        v = Format(CInt(d1.ToString.Substring(4, 2)), "00") + Format(CInt(d1.ToString.Substring(2, 2)), "00").ToString + Format(CInt(d1.ToString.Substring(0, 2)), "00").ToString
                    Case 7
                        v = d1.ToString.Substring(4, 2) + d1.ToString.Substring(3, 2) + d1.ToString.Substring(0, 2)
                End Select
                txt_version_id.Text = v
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Dim imageArr() As Byte = System.IO.File.ReadAllBytes(TextBox1.Text)
            ' for the insert command we use one parameter that directly
            ' contain the whole file as a one big byte array
            ' (@file_data parameter)
            '3) set the insert commandtext
            Dim sql As String
            sql = " declare @counter int ;"
            ' Both tables are emptied first, so @counter is 0 and the insert branch runs whenever
            ' the deletes succeed.
            sql += " delete from   sys_versions ;"
            sql += " delete from sys_versions_files ;"
            sql += " set @counter = (select count(*) from  sys_versions where version_id=@version_id) "
            sql += " declare @id int ;"
            sql += " if @counter = 0 begin"
            sql += " insert into sys_versions (version_id, must_update) values ( @version_id, 1);"

            ' SCOPE_IDENTITY returns the identity just generated by the sys_versions insert, and
            ' it links the file row to that version.
            sql += " set @id=  (Select SCOPE_IDENTITY()) "
            sql += " insert into sys_versions_files (id, file_data) values (@id, @file_data)"
            sql += " end "

            ' add the file data parameter.
            '7) call ExecuteNonQuery to send command
            Using stream As Stream = New StreamReader(TextBox1.Text).BaseStream
                Using reader As BinaryReader = New BinaryReader(stream)
                    Dim file_data() As Byte
                    file_data = reader.ReadBytes(stream.Length)
                    Dim sqlCmd As New SqlCommand(sql, Connect)
                    sqlCmd.CommandType = CommandType.Text
                    ' add parameters.
                    sqlCmd.Parameters.AddWithValue("@version_id", txt_version_id.Text)
                    sqlCmd.Parameters.AddWithValue("@file_data", DbType.Binary)
                    ' Replaces the placeholder value passed to AddWithValue with the actual file
                    ' bytes.
                    sqlCmd.Parameters("@file_data").Value = file_data
                    sqlCmd.ExecuteNonQuery()
                End Using
            End Using
            MsgBox("File Uploaded", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Private Sub frm_versions_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim frm = New frm_password
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The form stays open only when the dialog returns OK and the entered text matches the
            ' expected password; any other outcome closes it.
            If frm.TextBox1.Text <> "ADMIN_PASSWORD_PLACEHOLDER" Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Try
            txt_version_id.Text = ""
            ' Any exception from building FileInfo, such as an empty or invalid path, leaves the
            ' id blank.
            Dim f As New FileInfo(TextBox1.Text)
            txt_version_id.Text = f.Name.Replace(".zip", "")
            txt_version_id.Text = txt_version_id.Text.ToString.Replace(".", "")

        Catch ex As Exception
            txt_version_id.Text = ""
        End Try
    End Sub

    Private Sub txt_version_id_TextChanged(sender As Object, e As EventArgs) Handles txt_version_id.TextChanged

    End Sub
End Class
