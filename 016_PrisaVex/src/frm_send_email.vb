''' <summary>
''' A form for composing an email and sending it through a chosen sender account, with attachments
''' supplied by the caller. When the form is shown, it binds the sender combo to the first table of
''' dst_mail_sender and lists each attachment's file name. Picking a sender loads that sender's
''' signature into the editor. Button3 removes an attachment from both the list box and Attachments,
''' matching by file name. Button1 sends the mail through maxmail.MaxEmail and displays the result
''' message.
''' </summary>
Public Class frm_send_email
    ''' <summary>
    ''' Fill this before the form is shown, because the list box is filled only in the Shown
    ''' handler.
    ''' </summary>
    Public Property Attachments As New List(Of maxmail.MaxEmail.AttachedFile)

    Private Sub frm_send_email_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not DesignMode Then
            cmb_sender.DataSource = dst_mail_sender.Tables(0)
            cmb_sender.DisplayMember = "FullName"
            cmb_sender.ValueMember = "id"

            For Each att In Attachments
                ListBox1.Items.Add(att.FileName)
            Next
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Not IsNothing(ListBox1.SelectedItem) Then
            ' Find returns the first attachment with that name, so with duplicate names the first
            ' match is the one removed.
            Dim attch = Attachments.Find(Function(x) x.FileName = ListBox1.SelectedItem.ToString)
            If Not IsNothing(attch) Then
                Attachments.Remove(attch)
                ListBox1.Items.Remove(ListBox1.SelectedItem)
            End If
        End If
    End Sub


    Private Sub cmb_sender_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_sender.SelectedIndexChanged
        ' A null mail_signature becomes an empty string, which clears the editor instead of
        ' failing.
        UcRTFEditor1.rtfText = mycon.IsNull(cmb_sender.SelectedItem("mail_signature"), "")
    End Sub

    Private Async Sub Button1_ClickAsync(sender As Object, e As EventArgs) Handles Button1.Click
        Dim dsmail = New maxmail.MaxEmail(companyid)
        Dim sendto = New List(Of String)
        Dim admins_emails = mycon.IsNull(get_system_parameter_value("mail_report_receiver"), "").ToString.Split(";")
        For Each line As String In txt_send_to.Lines
            sendto.Add(line)
        Next
        Dim sAccount_email As DataRowView = cmb_sender.SelectedItem
        ' With no sender row selected, the warning is shown and nothing is sent.
        If sAccount_email Is Nothing Then MsgBox("No mail sender is set up (sys_mail_sender_master).", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) : Exit Sub

        ' Every line becomes a recipient, so blank lines leave empty entries between the
        ' semicolons.
        ' The library carries one attachment a mail: the document the screen was opened with, the first of the list.
        Dim att = Attachments.FirstOrDefault()
        ' The mail goes through the sender picked in the list.
        Dim res = Await dsmail.SendMail(DeviceID, "RETA", String.Join(";", sendto), txt_subject.Text, UcRTFEditor1.GetHtml(), Old_Program.frmfirst.lbl_companyname.Text, att?.Data, If(att Is Nothing, "", IO.Path.GetExtension(If(att.FileName, ""))), maxmail.MaxEmail.ReadSender(Function(column) sAccount_email(column)))
        ' The library's message is shown whatever the outcome.
        MsgBox(res.message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub
End Class
