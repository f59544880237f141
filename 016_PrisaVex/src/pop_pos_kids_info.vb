''' <summary>
''' A modal form for entering or editing a customer record that includes a child's gender, birthday,
''' loyalty plan, nationality and signature image, read from and saved to cust_master. Every lookup
''' path funnels into load_customer: typing a code or mobile, the customer list dialog, and the
''' declaration dialog. load_customer first calls clear, which also reloads the nationality list.
''' Saving runs through Button1_Click, which validates the inputs, may switch to an existing
''' customer with the same mobile, generates a code when none is set, and then calls
''' update_cust_master. Current_Customer_Acc_ref carries the account reference from load to save,
''' and dt_kids_info exposes declaration rows to the caller.
''' </summary>
Public Class pop_pos_kids_info
    Dim cn_ As SqlClient.SqlConnection
    ''' <summary>
    ''' Filled from acc_ref by load_customer and reset to "" by clear, so a newly generated customer
    ''' is saved with an empty account reference.
    ''' </summary>
    Dim Current_Customer_Acc_ref As String
    Public Property Connect() As SqlClient.SqlConnection
        Get
            ' The getter replaces cn_ with a fresh GetConnection result whenever it is missing or
            ' not open, so each query below gets an open connection.
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' This runs on every read of Connect, and each query in this form reads it, so the
            ' connection pools are cleared once per query.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    Sub load_nationality()
        Try
            Dim ds As New DataSet
            Dim Q As String
            ' isnull maps NULL countries to '', so NULL and blank merge into one entry. Value and
            ' display use the same column, so load_customer selects a country by its text.
            Q = "select distinct  isnull(country,'') as country from cust_master ;"
            Dim cmd_sal As New SqlClient.SqlCommand(Q, Connect)
            cmd_sal.CommandType = CommandType.Text
            Dim da_sal As New SqlClient.SqlDataAdapter(cmd_sal)
            da_sal.Fill(ds, "so_sales")
            cmd_sal.Dispose()
            da_sal.Dispose()
            cmb_nationality.DataSource = ds.Tables(0)
            cmb_nationality.DisplayMember = "country"
            cmb_nationality.ValueMember = "country"
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub load_loyality_master()
        Try
            Dim ds As New DataSet
            Dim Q As String
            Q = "select * from loyalty_master ;"
            Dim cmd_sal As New SqlClient.SqlCommand(Q, Connect)
            cmd_sal.CommandType = CommandType.Text
            Dim da_sal As New SqlClient.SqlDataAdapter(cmd_sal)
            da_sal.Fill(ds, "loyalty_master")
            cmd_sal.Dispose()
            da_sal.Dispose()
            ' Appends a row with DBNull in the first column and "None" in the second. This gives
            ' the combo a no-loyalty choice, which the SelectedValue = DBNull.Value lines here and
            ' in clear select.
            ds.Tables(0).Rows.Add(New Object() {DBNull.Value, "None"})
            cmb_loyalty.DataSource = ds.Tables("loyalty_master")
            cmb_loyalty.DisplayMember = "name"
            cmb_loyalty.ValueMember = "loyalty_code"
            txt_discount.DataBindings.Clear()
            ' txt_discount is bound to the same table as cmb_loyalty, so within the form's
            ' BindingContext it shows disc_amt of the selected loyalty row. Clearing first
            ' prevents a duplicate Text binding from throwing if this method runs again.
            txt_discount.DataBindings.Add("Text", ds.Tables(0), "disc_amt")
            ' After the None row is added the count is at least 1, so this branch always runs.
            If ds.Tables("loyalty_master").Rows.Count > 0 Then
                cmb_loyalty.SelectedValue = DBNull.Value
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub load_customer(ByVal cust_code As String)
        Try
            ' clear does not touch txt_id, so an unknown code leaves the typed id in place with
            ' every other field blank, and that id is later sent to save.
            clear()
            Dim Q As String
            Q = "select * from cust_master where code=@cust_code"
            Dim cmd_sal As New SqlClient.SqlCommand(Q, Connect)
            cmd_sal.CommandType = CommandType.Text
            cmd_sal.Parameters.AddWithValue("@cust_code", cust_code)
            Dim ds As New DataSet
            Dim da_sal As New SqlClient.SqlDataAdapter(cmd_sal)
            da_sal.Fill(ds, "cust_master")
            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' Code, name and mobile stay editable only when the edit right is granted;
                        ' clear re-enables them for the next customer.
                        Dim enabeld As Boolean = GetRights(Rights.edit_pos_cust_information, False)
                        txt_id.Enabled = enabeld
                        txt_name.Enabled = enabeld
                        txt_mobile.Enabled = enabeld
                        txt_id.Text = cust_code
                        txt_name.Text = IsNull(ds.Tables(0).Rows(0).Item("name"), "")
                        txt_mobile.Text = IsNull(ds.Tables(0).Rows(0).Item("mobile"), "")
                        txt_address.Text = IsNull(ds.Tables(0).Rows(0).Item("address"), "")
                        txt_mail.Text = IsNull(ds.Tables(0).Rows(0).Item("email"), "")
                        txt_remark.Text = IsNull(ds.Tables(0).Rows(0).Item("remark"), "")
                        Current_Customer_Acc_ref = IsNull(ds.Tables(0).Rows(0).Item("acc_ref"), "")
                        ' A NULL loyality value is DBNull, which matches the None row appended by
                        ' load_loyality_master.
                        cmb_loyalty.SelectedValue = ds.Tables(0).Rows(0).Item("loyality")
                        txt_points.Text = IsNull(ds.Tables(0).Rows(0).Item("cust_points"), 0)
                        Gender = IsNull(ds.Tables(0).Rows(0).Item("gender"), "")
                        cmb_nationality.SelectedValue = IsNull(ds.Tables(0).Rows(0).Item("country"), "")
                        ' A NULL birthday falls back to the current time, so the age label then
                        ' shows the result for today's date.
                        DateTimePicker1.Value = IsNull(ds.Tables(0).Rows(0).Item("birthday"), Now)
                        ' The age counts whole years, so it rises only once the birthday has come.
                        lbl_age.Text = Age_In_Years(DateTimePicker1.Value)
                        ' Reset first so a previous customer's signature does not remain when this
                        ' one has none or an empty byte array.
                        pic_signature.Image = Nothing
                        If Not IsDBNull(ds.Tables(0).Rows(0).Item("cust_sign")) Then
                            Dim imgarray As Byte() = ds.Tables(0).Rows(0)("cust_sign")
                            If imgarray.Length > 0 Then
                                Dim ms As New IO.MemoryStream(imgarray, True)
                                ms.Write(imgarray, 0, imgarray.Length)
                                pic_signature.Image = New Bitmap(ms)
                            End If
                            imgarray = Nothing
                        End If

                    End If
                End If
            End If
            cmd_sal.Dispose()
            da_sal.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the customer whose code equals txt_id. The Boolean result is never assigned, so it
    ''' returns False.
    ''' </summary>
    Function Check_Code() As Boolean
        Try
            Dim sQl As String
            sQl = "select * from cust_master where code=@code"
            Dim cmd As New SqlClient.SqlCommand(sQl, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", txt_id.Text)
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "cust_master")
            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Dim cust_code As String = ds.Tables(0).Rows(0).Item("code")
                        load_customer(cust_code)
                    End If
                End If
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Function Check_Mobile_No() As Boolean
        Try
            Dim sQl As String
            sQl = "select * from cust_master where mobile=@mobile"
            Dim cmd As New SqlClient.SqlCommand(sQl, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@mobile", txt_mobile.Text)
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "cust_master")
            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        Dim cust_code As String = ds.Tables(0).Rows(0).Item("code")
                        ' Reloads only when the mobile belongs to a code other than the one typed.
                        ' Example: txt_id "C10" with a mobile stored under C12 loads C12 and
                        ' overwrites the typed fields. If the stored code is C10, the edits stay.
                        If IsNull(txt_id.Text, "0") <> cust_code Then
                            load_customer(cust_code)
                        End If
                    End If
                End If
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Maps the two radio buttons to "Female", "Male" or Nothing. Button1_Click treats Nothing as a
    ''' missing gender. The setter unchecks both buttons for any other value, including "".
    ''' </summary>
    Property Gender() As String
        Get
            If rd_female.Checked Then
                Return "Female"
            ElseIf rd_male.Checked Then
                Return "Male"
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "Female"
                    rd_female.Checked = True
                Case "Male"
                    rd_male.Checked = True
                Case Else
                    rd_female.Checked = False
                    rd_male.Checked = False
            End Select
        End Set
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If IsNothing(Gender) Then
                MsgBox("Please,choose children gender!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If txt_name.Text = "" Then
                MsgBox("Please enter customer name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If txt_mobile.Text = "" Then
                MsgBox("Please enter customer mobile!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub

            End If
            ' Runs before a code is generated, so a mobile already on file switches the form to
            ' that customer and saves it instead of creating a second record with the same mobile.
            ' Stored values replace whatever was typed.
            Check_Mobile_No()
            ' A code is generated only for a new entry. If Auto_Generate raises a SqlException,
            ' filldata swallows it, txt_id stays empty, and the next line stops without closing
            ' the form.
            If txt_id.Text = "" Then filldata()
            If txt_id.Text = "" Then Exit Sub
            ' update_cust_master returns False after showing its error, so the dialog stays open
            ' for another try.
            If Not update_cust_master() Then Exit Sub


            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Function update_cust_master() As Boolean
        Try
            ' The loyalty code falls back to "" when None (DBNull) is selected. Nationality is
            ' taken from the combo's Text, which equals its value because both members use the
            ' country column.
            Code.update_cust_master(Connect,
                               Current_Customer_Acc_ref,
                               txt_id.Text,
                               txt_name.Text,
                               txt_address.Text,
                               txt_mobile.Text,
                               txt_mail.Text,
                               txt_remark.Text,
                               Default_Price_List_code,
                               IsNull(cmb_loyalty.SelectedValue, ""),
                               False,
                               0,
                               "",
                               DateTimePicker1.Value,
                               Gender,
                               IsNull(cmb_nationality.Text, ""),
                               0)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim frm As New Cus_List_Help
        supp_code = ""
        supp_name = ""
        frm.BringToFront()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Loads the customer whose code sits in the code cell of the row chosen in the list
            ' dialog.
            load_customer(frm.Selected_Customer.Cells("code").Value.ToString)
        End If
    End Sub

    Sub filldata()
        Try
            ' Only SqlException is caught here; any other exception reaches the caller's handler.
            txt_id.Text = Auto_Generate("Cust")
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves txt_id and the loyalty list untouched. It reloads nationality with a query on each
    ''' call, and load_customer calls it for every lookup.
    ''' </summary>
    Sub clear()
        txt_address.Text = ""
        txt_name.Text = ""
        txt_mobile.Text = ""
        txt_mail.Text = ""
        txt_remark.Text = ""
        txt_points.Text = 0
        Gender = ""
        DateTimePicker1.Value = Now
        Current_Customer_Acc_ref = ""
        ' DBNull selects the None row, which also moves txt_discount to that row's empty disc_amt.
        cmb_loyalty.SelectedValue = DBNull.Value
        txt_id.Enabled = True
        txt_name.Enabled = True
        txt_mobile.Enabled = True
        pic_signature.Image = Nothing
        load_nationality()
    End Sub

    Private Sub btn_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new.Click
        clear()
        filldata()
    End Sub

    Private Sub pop_pos_customer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DateTimePicker1.CalendarFont = New Font("Courier New", 30, FontStyle.Italic, GraphicsUnit.Point)
        txt_mobile.Focus()
        ' The loyalty list must be bound before any load_customer call can select a loyalty code.
        load_loyality_master()
        txt_mobile.Focus()
        ' Shows the age for the picker's starting value, since ValueChanged may not fire before
        ' the first change.
        lbl_age.Text = Age_In_Years(DateTimePicker1.Value)


    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ToolStripButton2.Click
        ShowKeyboard()
    End Sub

    Private Sub txt_mobile_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
    txt_mobile.Validating
        ' An empty mobile skips the lookup. e.Cancel is never set, so focus always moves on.
        If txt_mobile.Text = "" Then Exit Sub
        Check_Mobile_No()
    End Sub

    Private Sub txt_id_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _
    txt_id.Validating
        If txt_id.Text = "" Then Exit Sub
        ' An unknown code still runs load_customer, which clears the other fields and keeps the
        ' typed code.
        load_customer(txt_id.Text)
    End Sub

    Private Sub btn_find_by_mobile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btn_find_by_mobile.Click
        If txt_mobile.Text = "" Then Exit Sub
        Check_Mobile_No()
    End Sub

    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles closebutton.Click
        ' Closes the dialog without saving; the caller sees Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        ' Fires for changes from the user and from load_customer and clear, so the age label
        ' always follows the picker.
        lbl_age.Text = Age_In_Years(DateTimePicker1.Value)
    End Sub
    ''' <summary>
    ''' Replaced by a new table on each declaration pick, so a reference taken earlier keeps the old
    ''' rows.
    ''' </summary>
    Property dt_kids_info As New DataTable
    Private Sub btn_declaration_Click(sender As Object, e As EventArgs) Handles btn_declaration.Click
        Dim frm As New frm_customer_agreement
        If frm.ShowDialog = DialogResult.OK Then
            ' Reads doc_id and code from the first selected grid row. The customer is loaded
            ' before the declaration details are queried by that doc_id.
            Dim doc_id As Integer = frm.DataGridView1.SelectedRows(0).Cells("doc_id").Value
            load_customer(frm.DataGridView1.SelectedRows(0).Cells("code").Value)
            Dim q As String = "select * from cust_declare_details where doc_id=" & doc_id
            Dim cmd As New SqlClient.SqlCommand(q, Me.Connect)
            dt_kids_info = New DataTable
            ' DataTable.Load copies every row of cust_declare_details for this doc_id into
            ' dt_kids_info.
            dt_kids_info.Load(cmd.ExecuteReader())
            cmd.Dispose()
        End If
    End Sub
End Class
