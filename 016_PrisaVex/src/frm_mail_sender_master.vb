''' <summary>
''' Maintains the SMTP sender accounts held in sys_mail_sender_master through a grid and an edit
''' panel. Load_All fills the grid, and a double-click copies the chosen row into the edit controls.
''' The save and delete handlers write back by the id in txt_id, then call Clear and Load_All so the
''' panel and grid match the table. The id field decides whether a save inserts or updates, so
''' Clear, which empties it, is what starts a new sender. The RTF signature travels in
''' btn_mail_signature.Tag between the grid, the signature dialog and the save, while other handlers
''' edit the report receiver list, ping the host and send a test mail.
''' </summary>
Public Class frm_mail_sender_master
    ''' <summary>
    ''' Resets the panel to a blank new sender, with SMTP authentication on and the other flags off.
    ''' It also empties the signature held in the button's Tag so it is not carried into the next
    ''' save.
    ''' </summary>
    Sub Clear()
        txt_host.Text = ""
        txt_id.Text = ""
        txt_mail_id.Text = ""
        txt_name.Text = ""
        txt_password.Text = ""
        txt_port.Text = ""
        txt_username.Text = ""
        SMTPAuth.Checked = True
        SMTPAutoTLS.Checked = False
        SMTPSecure.Checked = False
        chk_send_shift.Checked = False
        btn_mail_signature.Tag = ""
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Clear()
    End Sub
    Sub Load_All()
        Try

            ' Selects every column, so the grid's column names come from the table. The three hide
            ' calls below depend on those names, and a missing one throws, which the Catch shows
            ' as a message.
            Dim SqlString = "select * from sys_mail_sender_master;"
            Dim cmd As New SqlClient.SqlCommand(SqlString, Code.GetConnection(60))
            Dim DS As New DataSet()
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(DS, "senders")
            DataGridView1.DataSource = DS
            DataGridView1.DataMember = "senders"

            ' Dates and the password stay in the data set, so the double-click handler can still
            ' read the password from the row, but they are not shown in the grid.
            DataGridView1.Columns("create_date").Visible = False
            DataGridView1.Columns("modifiy_date").Visible = False
            DataGridView1.Columns("Password").Visible = False
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim sql As String
        Try
            ' Counts rows with the current id so the batch below can choose between insert and
            ' update in one round trip, with every value passed as a parameter.
            sql += "declare @counter int ;set @counter = (select count(*) from sys_mail_sender_master where id=@id) ; "

            ' When this sender is marked for shift reports, the flag is first cleared on every
            ' row, and the insert or update below sets it again on this one, so afterwards just
            ' this sender holds it. Saving with the box unchecked leaves the other rows' flags
            ' alone.
            sql += "if @send_shift_report = 1 begin "
            sql += " update sys_mail_sender_master set send_shift_report= 0 "
            sql += " end "

            ' A zero count means no row has this id, as after Clear empties the field, so a new
            ' row is added; the insert lists no id or modified date column.
            sql += "if @counter = 0 begin "
            sql += " insert into sys_mail_sender_master ( name, mail_id, host, SMTPAuth, Username, Password, port, SMTPSecure, SMTPAutoTLS,send_shift_report,mail_signature) values ( @name, @mail_id, @host, @SMTPAuth, @Username, @Password, @port, @SMTPSecure, @SMTPAutoTLS,@send_shift_report,@mail_signature) ;"
            sql += " end "

            sql += "if @counter > 0 begin "
            ' Unlike the insert, the update stamps modifiy_date with the server's current time.
            sql += " update sys_mail_sender_master set name=@name, mail_id=@mail_id, host=@host, SMTPAuth=@SMTPAuth, Username=@Username, Password=@Password, port=@port, SMTPSecure=@SMTPSecure, SMTPAutoTLS=@SMTPAutoTLS,modifiy_date=(select getdate()) ,send_shift_report=@send_shift_report ,mail_signature=@mail_signature where id=@id ;"
            sql += " end "
            Dim cmd As New SqlClient.SqlCommand(sql, Code.GetConnection(60))
            cmd.Parameters.AddWithValue("@id", txt_id.Text)
            cmd.Parameters.AddWithValue("@name", txt_name.Text)
            cmd.Parameters.AddWithValue("@mail_id", txt_mail_id.Text)
            cmd.Parameters.AddWithValue("@host", txt_host.Text)
            cmd.Parameters.AddWithValue("@SMTPAuth", SMTPAuth.Checked)
            cmd.Parameters.AddWithValue("@Username", txt_username.Text)
            cmd.Parameters.AddWithValue("@Password", txt_password.Text)
            cmd.Parameters.AddWithValue("@port", txt_port.Text)
            cmd.Parameters.AddWithValue("@SMTPSecure", SMTPSecure.Checked)
            cmd.Parameters.AddWithValue("@SMTPAutoTLS", SMTPAutoTLS.Checked)
            cmd.Parameters.AddWithValue("@send_shift_report", chk_send_shift.Checked)
            ' The signature is RTF text from the signature dialog; an unset Tag is passed through
            ' mycon.IsNull with an empty string as fallback.
            cmd.Parameters.AddWithValue("@mail_signature", mycon.IsNull(btn_mail_signature.Tag, ""))
            cmd.ExecuteNonQuery()
            ' Clearing before reloading empties txt_id, so another save click adds a new row
            ' instead of rewriting the one just saved.
            Clear()
            Load_All()
            ' Asks the splash form to reload the mail sender data after the change.
            Old_Program.frmsplash.load_mail_sender()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_mail_sender_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_All()

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Loads the first selected row into the edit panel. Putting its id in txt_id turns the
        ' next save into an update of that row.
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
            txt_host.Text = row.Cells("host").Value
            txt_id.Text = row.Cells("id").Value
            txt_mail_id.Text = row.Cells("mail_id").Value
            txt_name.Text = row.Cells("name").Value
            txt_password.Text = row.Cells("password").Value
            txt_port.Text = row.Cells("port").Value
            txt_username.Text = row.Cells("Username").Value
            SMTPAuth.Checked = row.Cells("SMTPAuth").Value
            SMTPSecure.Checked = row.Cells("SMTPSecure").Value
            SMTPAutoTLS.Checked = row.Cells("SMTPAutoTLS").Value
            chk_send_shift.Checked = row.Cells("send_shift_report").Value
            ' Only the signature is wrapped in mycon.IsNull here; it goes into the button's Tag,
            ' where the signature dialog and the save read it.
            btn_mail_signature.Tag = mycon.IsNull(row.Cells("mail_signature").Value, "")


        End If


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' An empty id means no sender has been loaded, so there is nothing to delete and no prompt
        ' is shown.
        If txt_id.Text <> "" Then
            If Code.MsgBox("are you sure want to delete selected sender?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                Dim sql As String
                sql = "delete from sys_mail_sender_master where id=@id;"
                Dim cmd As New SqlClient.SqlCommand(sql, Code.GetConnection(60))
                cmd.Parameters.AddWithValue("@id", txt_id.Text)
                cmd.ExecuteNonQuery()
                Clear()
                Load_All()
            End If
        End If

    End Sub

    Private Sub btn_ping_Click(sender As Object, e As EventArgs) Handles btn_ping.Click
        Try
            If txt_host.Text <> "" Then
                If My.Computer.Network.Ping(txt_host.Text, 1000) = True Then 'Depending on server, you may need to increase this time.
                    Code.MsgBox("Server pinged successfully.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Else
                    Code.MsgBox("Ping request timed out.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If


            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("https://accounts.google.com/b/0/DisplayUnlockCaptcha")
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("https://myaccount.google.com/lesssecureapps")
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_mail_signature.Click
        ' Opens the signature editor seeded with the current Tag text and keeps the edited RTF
        ' only when the dialog returns OK, so a cancel leaves the Tag unchanged. The Tag reaches
        ' the database only on the next save.
        Dim f As New frm_email_signature
        f.UcRTFEditor1.rtfText = btn_mail_signature.Tag
        If f.ShowDialog = DialogResult.OK Then
            btn_mail_signature.Tag = f.UcRTFEditor1.rtfText

        End If
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Dim f As New frm_email_receiver
        ' The receivers parameter is one string separated by semicolons, and splitting puts each
        ' entry on its own line of the dialog's text box.
        f.TextBox1.Lines = mycon.IsNull(Code.get_system_parameter_value("mail_report_receiver"), "").ToString().Split(New Char() {";"c})
        Dim sql As String
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim receivers As String = ""
            sql = "update Param set valuee = @valuee where code='mail_report_receiver';"
            ' Rebuilds the semicolon list from the lines: two lines alpha and beta become
            ' alpha;beta, one line is taken as the text itself, and no lines give an empty string.
            Select Case f.TextBox1.Lines.Length
                Case 0
                    receivers = ""
                Case 1
                    receivers = f.TextBox1.Text
                Case Is > 1
                    receivers = String.Join(";", f.TextBox1.Lines)
            End Select

            Dim cmd As New SqlClient.SqlCommand(sql, Code.GetConnection(60))
            cmd.Parameters.AddWithValue("@valuee", receivers)
            cmd.ExecuteNonQuery()
            ' Has the splash form reload the system parameters after the write.
            Old_Program.frmsplash.load_System_parameters()

        End If
    End Sub

    Private Sub chk_display_password_CheckedChanged(sender As Object, e As EventArgs) Handles chk_display_password.CheckedChanged

        If chk_display_password.Checked Then
            ' The null character turns masking off so the password is readable; the asterisk masks
            ' it again.
            txt_password.PasswordChar = ControlChars.NullChar
        Else
            txt_password.PasswordChar = "*"c
        End If

    End Sub

    Private Sub txt_host_TextChanged(sender As Object, e As EventArgs) Handles txt_host.TextChanged

    End Sub

    Private Sub txt_host_Validated(sender As Object, e As EventArgs) Handles txt_host.Validated
        ' Trims on leaving the field, so the saved host and the ping target carry no leading or
        ' trailing blanks.
        txt_host.Text = Trim(txt_host.Text)
    End Sub

    ''' <summary>
    ''' Sends a test message to the report receiver list. The panel fields are not passed, so
    ''' unsaved edits play no part in the call.
    ''' </summary>
    Private Async Function btn_testmail_ClickAsync(sender As Object, e As EventArgs) As Task Handles btn_testmail.Click
        Try

            Dim mail As New maxmail.MaxEmail(Code.companyid)
            Dim x As Integer
            Dim _sub As String = mycon.IsNull(Code.get_system_parameter_value("mail_report_receiver"), "").ToString()
            ' The stored list uses semicolons but is passed with commas, so alpha;beta becomes
            ' alpha,beta.
            _sub = _sub.Replace(";", ",")
            x = Await mail.SendMail(Code.DeviceID, "RETA", _sub, "Test Mail", _
                                                  "Automatic Email Message from SolviLor Solutions", "SolviLor Auto Mail Service", Nothing, "jpeg")
            ' A result of 1 is reported as sent and any other value as a mail error, while a
            ' thrown exception shows its own message.
            If x = 1 Then
                Code.MsgBox("mail sent", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Else
                Code.MsgBox("mail error", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
End Class
