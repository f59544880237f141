' Parts of the Parameters form that show and edit settings rows and fill in their values from
' lookup dialogs. load_parameters reads the param table into dst_parameters, and fillgrid then
' binds that DataSet to the grid through db, filtered to the module named by the checked radio
' button's Tag; fillgrid clears the grid if load_parameters has not filled the DataSet first.
' Edits to the value set the shared change flag. Some settings keep their full data in a control's
' Tag while the visible text shows a summary: the SMS settings as XML and the shift report
' sections as JSON. A separate async button runs the medical signature service test and reports
' the result in a status label and a message box.
Imports System.Web
Imports GreenTechMessaging
Imports MaxBootstrapWinFormsControls
Imports PrisaVex.MedicalSignatures
Partial Public Class Parameters
    Inherits MyFrmStyle


    Public Enum Subscription_Method
        PackageSelection
        ItemsSelection
    End Enum

    ''' <summary>
    ''' Pressing Enter on a cell does the same as clicking it, by passing the current column and row
    ''' to the CellClick handler.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown

        If e.KeyCode = Keys.Enter AndAlso DataGridView1.CurrentCell IsNot Nothing AndAlso DataGridView1.CurrentRow IsNot Nothing Then


            DataGridView1_CellClick(sender, New DataGridViewCellEventArgs(DataGridView1.CurrentCell.ColumnIndex, DataGridView1.CurrentRow.Index))
            ' Marking the key as handled keeps the grid from doing its own Enter action, which
            ' moves to the next row, so the row just opened stays current.
            e.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Replaces dst_parameters with a new DataSet holding one "param" table, so rows bound before
    ''' this call are not refreshed in place. The connection is opened with a 60 argument; if it
    ''' comes back Nothing the old DataSet is kept. Only SqlException is caught here, so any other
    ''' error goes to the caller.
    ''' </summary>
    Public Sub load_parameters()
        Try

            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                ' Columns are renamed to Module, Description and Value for display, and a fixed
                ' list of codes is left out so those settings never appear in the grid.
                Using c As New SqlClient.SqlCommand("select modd as [Module], Code, Descr as [Description], valuee as [Value], trn from param where code not in ('Mail_Server','mail_report_list','mail_report_receiver','pos_inv_top_margin','PrintSalesRepr','PrintSalesReprInReceipt','exportshiftreportpath','itemmastercodeformat','','','')", cn)
                    c.CommandType = CommandType.Text
                    Using da As New SqlClient.SqlDataAdapter(c)

                        dst_parameters = New DataSet
                        da.Fill(dst_parameters, "param")

                    End Using
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' A new BindingSource is made on each call, so any earlier filter or position is dropped. Any
    ''' error, such as a column that is not found, is caught and shown instead of being thrown.
    ''' </summary>
    Public Sub fillgrid(mode As String)
        Try

            If dst_parameters Is Nothing OrElse Not dst_parameters.Tables.Contains("param") Then
                DataGridView1.DataSource = Nothing
                Exit Sub
            End If

            db = New BindingSource(dst_parameters, "param")
            ' Single quotes in the module name are doubled for the DataView filter syntax, e.g.
            ' mode Sales's gives the filter [Module]='Sales''s'.
            db.Filter = "[Module]='" & Convert.ToString(mode).Replace("'", "''") & "'"
            DataGridView1.DataSource = db


            ' trn, code and Module stay in the bound data for the handlers to read but are hidden,
            ' so only Description and Value show.
            DataGridView1.Columns("trn").Visible = False
            DataGridView1.Columns("code").Visible = False
            DataGridView1.Columns("Module").Visible = False
            ' Clears the grid's default first-row selection, so no parameter looks chosen after a
            ' module switch.
            DataGridView1.ClearSelection()
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Typing in the code or value boxes marks the form as changed; the KeyPress event is only
    ''' raised by keyboard input, not by text set from code.
    ''' </summary>
    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_param_code.KeyPress
        change = True
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        change = True
    End Sub


    Private Sub cmb_values_DropDown(sender As Object, e As EventArgs) Handles cmb_values.DropDown


    End Sub

    ''' <summary>
    ''' Looks up the item name for a code in sc_mast using a parameter rather than string
    ''' concatenation. It returns an empty string when there is no connection, no matching row, a
    ''' DBNull name, or an error, and on an error it shows a message first.
    ''' </summary>
    Public Function Find_Item_Name(vl As String) As String
        Try

            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return String.Empty

                Using c As New SqlClient.SqlCommand("select name from sc_mast where code=@code;", cn)
                    c.CommandType = CommandType.Text
                    c.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = Convert.ToString(vl)
                    Dim result = c.ExecuteScalar()
                    If result Is Nothing OrElse result Is DBNull.Value Then Return String.Empty
                    Return Convert.ToString(result)

                End Using
            End Using
        Catch ex As Exception
            MsgBox("Find_Item_Name: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
        Return String.Empty
    End Function

    Private Sub ComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_values.SelectedValueChanged
        ' While the selected parameter is loading into the controls, value changes come from code
        ' and must not mark the form as changed.
        If isLoadingSelectedParameter Then
            Exit Sub
        End If

        change = True
    End Sub

    Private Sub btn_mode_CheckedChanged(sender As Object, e As EventArgs) Handles btn_mode.CheckedChanged
        Dim rad As RadioButton = TryCast(sender, RadioButton)
        ' CheckedChanged fires for the button being unchecked as well as the one being checked, so
        ' only the newly checked button reloads the grid.
        If rad Is Nothing OrElse Not rad.Checked Then
            Exit Sub
        End If

        ' The Tag of each mode radio button is the module name that fillgrid matches against the
        ' [Module] column.
        Selected_mode = Convert.ToString(rad.Tag)
        fillgrid(Selected_mode)
        StyleModuleButtons()
    End Sub



    Private Sub cmb_values_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_values.SelectedIndexChanged
        ' Only the DAYTM parameter ties the value list to a panel: index 0 shows pnl_close_day,
        ' index 1 hides it, and any other index or parameter leaves it as it is.
        Select Case txt_param_code.Text
            Case "DAYTM"


                Select Case cmb_values.SelectedIndex

                    Case 1
                        pnl_close_day.Visible = False
                    Case 0
                        pnl_close_day.Visible = True

                End Select
        End Select
    End Sub

    Private Sub btn_find_item_Click(sender As Object, e As EventArgs) Handles btn_find_item.Click
        Using f As New Items_HelpBarcode(True, Nothing, False)

            f.Find_Item_Master = False
            f.TXTFIND.Text = ""
            f.BringToFront()
            f.TXTFIND.Focus()

            ' Only the first selected row of the search grid is used; its code becomes the
            ' parameter value and its name fills the item name box.
            If f.ShowDialog() = DialogResult.OK Then
                If f.DataGridView1.SelectedRows.Count > 0 Then

                    cmb_values.Text = Convert.ToString(f.DataGridView1.SelectedRows(0).Cells("code").Value)
                    txt_item_name.Text = Convert.ToString(f.DataGridView1.SelectedRows(0).Cells("name").Value)

                End If
            End If
        End Using
    End Sub

    Private Sub btn_shift_report_settings_Click(sender As Object, e As EventArgs) Handles btn_shift_report_settings.Click
        Try
            ' The button works only while the shiftendreportsections parameter is loaded, compared
            ' without regard to case.
            If Not String.Equals(txt_param_code.Text, "shiftendreportsections", StringComparison.OrdinalIgnoreCase) Then
                Exit Sub
            End If

            ' The Tag holds the full settings JSON while the Text shows a summary, so the Tag is
            ' passed when set and the Text only when the Tag is Nothing.
            Dim currentSettings = Convert.ToString(If(cmb_values.Tag, cmb_values.Text))
            Using dialog As New frm_shift_report_sections_settings(currentSettings)

                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    cmb_values.Tag = dialog.SettingsJson
                    cmb_values.Text = dialog.SettingsSummary
                    change = True
                    ' After OK the new JSON and summary are set and the form is marked as changed
                    ' before the Button10 click handler is run directly.
                    Button10_Click(sender, New EventArgs())
                End If

            End Using
        Catch ex As Exception
            MsgBox("Shift report settings: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btn_sms_configuration_Click(sender As Object, e As EventArgs) Handles btn_sms_configuration.Click
        Try
            Using f As New frm_sms_configuration
                Dim ser As New Xml.Serialization.XmlSerializer(GetType(List(Of SMS_Configurations)))
                Dim store As List(Of SMS_Configurations) = Nothing
                ' The button's Tag carries the SMS settings as an XML-serialized list of nine
                ' entries in a fixed order: Ready, Delivered, Reserved, Submit, GiftCardBalance,
                ' Submit_GiftCard and the three appointment messages.
                Dim serializedStore = Convert.ToString(btn_sms_configuration.Tag)

                If Not String.IsNullOrWhiteSpace(serializedStore) Then
                    Using sw As New IO.StringReader(serializedStore)
                        store = DirectCast(ser.Deserialize(sw), List(Of SMS_Configurations))
                    End Using

                    ' Fields are filled only when the list has at least nine entries; a shorter
                    ' list leaves the form's own defaults. A Tag that fails to deserialize reaches
                    ' the Catch, so the dialog is not shown.
                    If store IsNot Nothing AndAlso store.Count > 8 Then
                        f.chk_ready.Checked = store(0).auto_send_sms
                        f.txt_ready.Text = store(0).sms_URL

                        f.chk_deliverd.Checked = store(1).auto_send_sms
                        f.txt_deliverd.Text = store(1).sms_URL

                        f.chk_reservation.Checked = store(2).auto_send_sms
                        f.txt_reservation.Text = store(2).sms_URL

                        f.chk_submit_order.Checked = store(3).auto_send_sms
                        f.txt_submit.Text = store(3).sms_URL

                        f.chk_giftbalance.Checked = store(4).auto_send_sms
                        f.txt_giftbalance.Text = store(4).sms_URL

                        f.chk_submit_giftcard.Checked = store(5).auto_send_sms
                        f.txt_submit_gift_card.Text = store(5).sms_URL
                        ' The keyword and encoding settings are read from entry 5 only, although
                        ' every entry written below carries the same keyword and encoding.
                        f.txt_keyword.Text = store(5).KeyWords
                        f.chk_encoding.Checked = store(5).EncodingMessage

                        f.chk_new_appointment_auto.Checked = store(6).auto_send_sms
                        f.txt_new_appointment.Text = store(6).sms_URL

                        f.chk_cancel_appointment.Checked = store(7).auto_send_sms
                        f.txt_cancel_appointment.Text = store(7).sms_URL

                        f.chk_reminder_appointment.Checked = store(8).auto_send_sms
                        f.txt_remind_appointment.Text = store(8).sms_URL
                    End If
                End If

                ' A new list is built and serialized back into the Tag only on OK; cancelling
                ' keeps the earlier Tag unchanged.
                If f.ShowDialog() = DialogResult.OK Then
                    store = New List(Of SMS_Configurations)
                    store.Add(New SMS_Configurations(f.chk_ready.Checked, "Ready", f.txt_ready.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_deliverd.Checked, "Delivered", f.txt_deliverd.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_reservation.Checked, "Reserved", f.txt_reservation.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_submit_order.Checked, "Submit", f.txt_submit.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_giftbalance.Checked, "GiftCardBalance", f.txt_giftbalance.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_submit_giftcard.Checked, "Submit_GiftCard", f.txt_submit_gift_card.Text, f.txt_keyword.Text, f.chk_encoding.Checked))

                    store.Add(New SMS_Configurations(f.chk_new_appointment_auto.Checked, "New_Appointment", f.txt_new_appointment.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_cancel_appointment.Checked, "Cancel_Appointment", f.txt_cancel_appointment.Text, f.txt_keyword.Text, f.chk_encoding.Checked))
                    store.Add(New SMS_Configurations(f.chk_reminder_appointment.Checked, "Reminder_Appointment", f.txt_remind_appointment.Text, f.txt_keyword.Text, f.chk_encoding.Checked))

                    Using sw As New IO.StringWriter
                        ser.Serialize(sw, store)
                        btn_sms_configuration.Tag = sw.ToString
                    End Using
                End If
            End Using

        Catch ex As Exception
            MsgBox("SMS configuration could not be opened: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btn_find_acc_Click(sender As Object, e As EventArgs) Handles btn_find_acc.Click
        Using f As New frm_choose_acount

            If f.ShowDialog = DialogResult.OK Then
                If f.TreeView1.SelectedNode IsNot Nothing Then
                    ' The DataSource must be cleared before Items.Clear, because the combo's Items
                    ' cannot be changed while it is data-bound.
                    cmb_values.DataSource = Nothing
                    cmb_values.Items.Clear()
                    ' The node's Name, not its displayed Text, becomes the parameter value.
                    cmb_values.Text = f.TreeView1.SelectedNode.Name


                End If
            End If

        End Using
    End Sub

    Private Async Sub btn_medical_signature_test_Click(sender As Object, e As EventArgs) Handles btn_medical_signature_test.Click
        ' The flag and the disabled button together stop a second test from starting while one is
        ' awaited, since Async Sub returns to the message loop at the first Await.
        If medicalSignatureTestRunning Then
            Exit Sub
        End If

        medicalSignatureTestRunning = True
        btn_medical_signature_test.Enabled = False
        lbl_medical_signature_client_status.ForeColor = Color.FromArgb(30, 64, 175)
        lbl_medical_signature_client_status.Text = ParameterUiText("Testing HTTPS, credentials, encryption, and Company Master CR...", "جارٍ اختبار HTTPS وبيانات الاعتماد والتشفير...")
        ' The status text is copied to AccessibleDescription each time it changes, so screen
        ' readers report the same message.
        lbl_medical_signature_client_status.AccessibleDescription = lbl_medical_signature_client_status.Text
        UseWaitCursor = True

        Try
            Dim result = Await RunMedicalSignatureServiceTestAsync()
            ' Adds the HTTP status only when the result has one, e.g. status 401 gives " (HTTP
            ' 401)"; the text is formatted with the invariant culture.
            Dim statusCodeSuffix = If(result.HttpStatus.HasValue, " (HTTP " & result.HttpStatus.Value.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")", String.Empty)
            AppErrorLogger.LogInfo("Parameters.TestMedicalSignatureService", "Success=" & result.Success.ToString() & "; Code=" & result.Code & statusCodeSuffix)
            If result.Success Then
                lbl_medical_signature_client_status.ForeColor = Color.FromArgb(21, 128, 61)
                ' On success the English text shows the most specific outcome, CR registered
                ' first, then company data synced, else a plain pass.
                lbl_medical_signature_client_status.Text = ParameterUiText(
                    If(result.CompanyCrRegisteredNow, "Service test passed; CR registered.",
                       If(result.CompanyProfileUpdated, "Service test passed; company data synced.", "Service test passed.")),
                    "نجح اختبار الخدمة.")
            Else
                lbl_medical_signature_client_status.ForeColor = Color.FromArgb(185, 28, 28)
                lbl_medical_signature_client_status.Text = ParameterUiText("Test failed: " & result.Code, "فشل الاختبار: " & result.Code)
            End If
            lbl_medical_signature_client_status.AccessibleDescription = lbl_medical_signature_client_status.Text
            MessageBox.Show(Me, BuildMedicalSignatureDiagnosticReport(result), ParameterUiText("Medical Signature Service Test", "اختبار خدمة التوقيع الإلكتروني"), MessageBoxButtons.OK, If(result.Success, MessageBoxIcon.Information, MessageBoxIcon.Warning))
        Catch ex As Exception
            ' Reached only by errors outside the test helper, which turns configuration and client
            ' failures into results of its own.
            AppErrorLogger.LogException("Parameters.TestMedicalSignatureService", ex, Nothing)
            lbl_medical_signature_client_status.ForeColor = Color.FromArgb(185, 28, 28)
            lbl_medical_signature_client_status.Text = ParameterUiText("Test could not start. Check HTTPS, credentials, and Company Master CR No.", "تعذر بدء الاختبار. تحقق من إعداد عميل ERP المثبت.")
            lbl_medical_signature_client_status.AccessibleDescription = lbl_medical_signature_client_status.Text
            MessageBox.Show(Me, ParameterUiText("The service test could not start. Verify the HTTPS URL, installed ERP API credentials, and COMPANY_MASTER.LIC_NO.", "تعذر بدء اختبار الخدمة. تحقق من رابط HTTPS وبيانات اعتماد ERP المثبتة ورقم السجل في COMPANY_MASTER.LIC_NO."), ParameterUiText("Medical Signature Service Test", "اختبار خدمة التوقيع الإلكتروني"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on failure alike, so the button, the flag and the cursor are
            ' always reset.
            medicalSignatureTestRunning = False
            btn_medical_signature_test.Enabled = True
            UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Loading the configuration and calling the service use separate Try blocks, so each failure
    ''' becomes a diagnostic result tagged "configuration" or "client" rather than an exception. The
    ''' API client is disposed only after the awaited test finishes.
    ''' </summary>
    Private Async Function RunMedicalSignatureServiceTestAsync() As Task(Of MedicalSignatureDiagnosticResult)
        Dim cfg As MedicalSignatureConfiguration = Nothing
        Try
            cfg = MedicalSignatureConfiguration.Load()
        Catch exConfig As Exception
            Return BuildMedicalSignatureStartupDiagnostic(exConfig, "configuration")
        End Try
        Try
            Using api As New MedicalSignatureApiClient(cfg)
                Return Await api.TestServiceAsync(Nothing)
            End Using
        Catch exClient As Exception
            Return BuildMedicalSignatureStartupDiagnostic(exClient, "client")
        End Try
    End Function

End Class
