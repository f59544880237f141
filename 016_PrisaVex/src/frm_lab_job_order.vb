''' <summary>
''' Enters, saves, reloads, soft-deletes and prints lab job orders held in lab_job_order_master. On
''' load the employee list is bound and the fields are reset by Clear. Any change to the customer
''' code, whether typed or picked through the help dialog, runs txt_cust_code_TextChanged, which
''' looks up the customer name and refills the doctor list from that customer's earlier orders.
''' Saving runs one SQL batch inside a transaction: it inserts when no row matches the reference and
''' branch, and updates otherwise. It then writes the final reference back to txt_code, so that
''' later saves, deletes and prints act on the same document.
''' </summary>
Public Class frm_lab_job_order
    Private Sub closebutton_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Sub Clear()

        ' The value "0" is what btn_save_Click treats as a new document, so the next save
        ' generates a fresh reference.
        txt_code.Text = 0
        DateTimePicker1.Value = Now
        ' This assignment fires txt_cust_code_TextChanged, which detaches the doctor list's data
        ' source and blanks the customer name.
        txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        cmb_doctor_list.SelectedValue = Nothing
        ' The gender list needs at least one item, or setting index 0 throws.
        cmb_gender.SelectedIndex = 0
        txt_descr.Text = ""
        txt_file_no.Text = ""
        txt_patient_name.Text = ""
        txt_job_ref.Text = ""
        cmb_employee.SelectedValue = DBNull.Value
        ' Delete permission is read again on every reset, so both new and reloaded documents
        ' follow the user's current right.
        btn_delete.Enabled = mycon.IsNull(GetRights("delete_laborator_order", False), 0)
    End Sub
    Sub load_lab_operation_master()
    End Sub
    ''' <summary>
    ''' The value member is user_id, and btn_save_Click stores it as emp_code. If this query fails
    ''' the error is swallowed, the list stays empty, and every save then stops at the employee
    ''' check.
    ''' </summary>
    Sub load_employee()
        Try
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            Dim str = "select user_id,user_name from usermast;"
            Dim cmd As New SqlClient.SqlCommand(str, con)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)

            cmb_employee.DataSource = dt
            cmb_employee.DisplayMember = "user_name"
            cmb_employee.ValueMember = "user_id"
            con.Close()
            con.Dispose()
            cmd.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Offers the distinct doctor names already saved for the current customer code. Display and
    ''' value are both the name, and save stores cmb_doctor_list.Text.
    ''' </summary>
    Sub load_doctor_name()
        Try
            Dim dyn_con As SqlClient.SqlConnection = GetConnection(60)
            Dim sql_str As String = "select distinct [doctor_name] from lab_job_order_master where cust_code=@cust_code"

            Dim dyn_cmd As New SqlClient.SqlCommand(sql_str, dyn_con)
            dyn_cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)

            Dim dyn_table As New DataTable
            dyn_table.Load(dyn_cmd.ExecuteReader)

            cmb_doctor_list.DataSource = dyn_table

            cmb_doctor_list.DisplayMember = "doctor_name"
            cmb_doctor_list.ValueMember = "doctor_name"

            dyn_con.Close()
            dyn_con.Dispose()
            dyn_cmd.Dispose()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub frm_manpoer_register_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        load_lab_operation_master()
        ' Employees are bound before Clear runs, so Clear's reset of the employee selection acts
        ' on the loaded list.
        load_employee()
        Clear()
    End Sub

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As System.EventArgs) Handles txt_cust_code.DoubleClick

        Dim frm As New Cus_List_Help
        frm.Backoffice_mode = True
        frm.BringToFront()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Setting the code fires txt_cust_code_TextChanged, which refills the name from
            ' Get_Customer_Info. The next line then overwrites it with the dialog's own name.
            txt_cust_code.Text = mycon.IsNull(frm.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(frm.Selected_Customer.Cells("name").Value, "")
        End If
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' The button reuses the double-click handler so both open the same customer picker.
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles btn_new.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Passed to Code.Auto_Generate as the document type when a new reference must be produced.
    ''' </summary>
    Public Property Doc_Type() As String = "LJO"
    ''' <summary>
    ''' Kept at form level so the Catch and Finally blocks below can reach the transaction.
    ''' </summary>
    Dim doc_Transactions As SqlClient.SqlTransaction
    Private Sub btn_save_Click(sender As System.Object, e As System.EventArgs) Handles btn_save.Click

        Try
            ' Checks the name, not the code, because the name is only filled when a customer
            ' lookup or selection succeeded.
            If txt_cust_name.Text = "" Then
                Code.MsgBox("please choose customer!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If mycon.IsNull(cmb_employee.SelectedValue, "") = "" Then
                Code.MsgBox("please choose employee!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim status As String = "P"
            Dim dyn_con As SqlClient.SqlConnection = GetConnection(60)
            Dim cmd As SqlClient.SqlCommand = dyn_con.CreateCommand
            Try
                doc_Transactions = dyn_con.BeginTransaction("update_lab_job_order_master")
                cmd.Connection = dyn_con
                ' This command carries the transaction, so reference generation and the insert or
                ' update share one unit of work.
                cmd = dyn_con.CreateCommand
                cmd.Transaction = doc_Transactions
                Dim doc_ref As String = txt_code.Text

                ' Example: a cleared form holds "0", so a reference is generated and the row is
                ' inserted. A loaded form keeps its reference, and the batch updates that row.
                If doc_ref = "0" Or doc_ref = "" Then

                    doc_ref = Code.Auto_Generate(cmd, Doc_Type)

                End If


                Dim sql_str As String = " declare @counter int ;"
                ' Counts existing rows for this reference and branch: 0 takes the insert branch,
                ' and 1 or more takes the update branch.
                sql_str &= " set @counter = (select count(doc_ref) from lab_job_order_master where doc_ref=@doc_ref and branch_code=@branch_code);"
                sql_str &= " if @counter = 0 begin  "
                sql_str &= " insert into  lab_job_order_master (doc_ref, branch_code, doc_date, cust_code, cust_name, file_no, doctor_name, patient_name, patient_gender, opertaion_code, descr,status,job_ref,emp_code) values (@doc_ref, @branch_code, @doc_date, @cust_code, @cust_name, @file_no, @doctor_name, @patient_name, @patient_gender, @opertaion_code, @descr,@status,@job_ref,@emp_code)"
                sql_str &= " end "
                sql_str &= " if @counter > 0 begin  "
                sql_str &= "update lab_job_order_master set doc_date=@doc_date, cust_code=@cust_code, cust_name=@cust_name, file_no=@file_no, doctor_name=@doctor_name, patient_name=@patient_name, patient_gender=@patient_gender, opertaion_code=@opertaion_code, descr=@descr,status=@status,job_ref=@job_ref,emp_code=@emp_code  where doc_ref=@doc_ref and branch_code=@branch_code;"
                sql_str &= " end "

                cmd.Parameters.Clear()
                cmd.CommandText = sql_str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@Branch_Code", Code.Branch_Code)
                ' The date is sent as text in Code.GlobalDatedFromat, so the server must be able
                ' to parse that format.
                cmd.Parameters.AddWithValue("@doc_date", Format(DateTimePicker1.Value, Code.GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
                cmd.Parameters.AddWithValue("@cust_name", txt_cust_name.Text)
                cmd.Parameters.AddWithValue("@descr", txt_descr.Text)
                cmd.Parameters.AddWithValue("@file_no", txt_file_no.Text)
                cmd.Parameters.AddWithValue("@doctor_name", cmb_doctor_list.Text)
                cmd.Parameters.AddWithValue("@patient_name", txt_patient_name.Text)
                cmd.Parameters.AddWithValue("@patient_gender", cmb_gender.Text)
                cmd.Parameters.AddWithValue("@opertaion_code", "")
                ' Every save writes 'P', so saving a document that was marked 'D' sets it back to
                ' 'P'.
                cmd.Parameters.AddWithValue("@status", status)
                cmd.Parameters.AddWithValue("@job_ref", txt_job_ref.Text)
                cmd.Parameters.AddWithValue("@emp_code", cmb_employee.SelectedValue)
                cmd.ExecuteNonQuery()
                doc_Transactions.Commit()
                ' Set only after commit, so a failed save leaves "0" on a new document and the
                ' next attempt generates again.
                txt_code.Text = doc_ref

                If Not IsNothing(dyn_con) Then

                    If dyn_con.State = ConnectionState.Open Then

                        dyn_con.Close()

                        ' Empties every SqlClient connection pool in the process, not just this
                        ' connection's.
                        SqlClient.SqlConnection.ClearAllPools()

                    End If

                End If

                dyn_con.Dispose()

                cmd.Dispose()
                GC.Collect()
                Code.MsgBox("Record Updated Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Catch ex As Exception

                Try

                    ' Disposing an uncommitted SqlTransaction rolls it back, so neither the
                    ' generated reference nor the row is kept.
                    doc_Transactions.Dispose()
                    Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    GC.Collect()
                Catch ex2 As SqlClient.SqlException
                End Try

            Finally
                ' Runs on both success and failure paths.
                If Not IsNothing(doc_Transactions) Then
                    doc_Transactions.Dispose()
                End If
                GC.Collect()

            End Try

        Catch ex As Exception

            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub

        End Try
    End Sub

    ''' <summary>
    ''' Drives the sales invoice report form without showing it. The range from and to is the
    ''' current reference alone, and its print handler is called directly.
    ''' </summary>
    Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Dim print_inv As New frm_mn_SalesInvoice_Report
        print_inv.rd_details.Checked = True
        print_inv.txtDocRefFrom.Text = txt_code.Text
        print_inv.txtDocRefTo.Text = txt_code.Text
        print_inv.btnPrint_Click(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Looks up by doc_ref only, ignoring branch, and fills the form from the first row returned. A
    ''' NULL in any read column makes the assignment throw, which is reported by the Catch below.
    ''' </summary>
    Sub load_document(ByVal doc_ref As String)

        Try
            Dim ds As New DataSet
            Dim dyn_con As SqlClient.SqlConnection = GetConnection(60)
            Dim sql_str As String
            sql_str = "select * from lab_job_order_master where doc_ref=@doc_ref ;"
            Dim dyn_cmd As New SqlClient.SqlCommand(sql_str, dyn_con)
            dyn_cmd.CommandType = CommandType.Text
            dyn_cmd.Parameters.AddWithValue("@doc_ref", doc_ref)

            Dim dyn_sql_Adp As New SqlClient.SqlDataAdapter(dyn_cmd)
            dyn_sql_Adp.Fill(ds, "lab_job_order_master")

            SqlClient.SqlConnection.ClearAllPools()
            dyn_con.Close()
            dyn_con.Dispose()
            dyn_cmd.Dispose()
            dyn_sql_Adp.Dispose()

            ' When no row is found, the form keeps whatever Clear set before the call.
            If ds.Tables(0).Rows.Count > 0 Then
                With ds.Tables(0).Rows(0)
                    txt_code.Text = .Item("doc_ref")
                    DateTimePicker1.Value = .Item("doc_date")
                    txt_cust_code.Text = .Item("cust_code")
                    txt_cust_name.Text = .Item("cust_name")
                    txt_file_no.Text = .Item("file_no")
                    ' The employee selection is not restored here; it stays as Clear left it.
                    cmb_doctor_list.Text = .Item("doctor_name")
                    txt_patient_name.Text = .Item("patient_name")
                    cmb_gender.Text = .Item("patient_gender")
                    txt_descr.Text = .Item("descr")
                    txt_job_ref.Text = .Item("job_ref")

                End With
            End If
        Catch ex As Exception

            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub

        End Try
    End Sub
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim print_inv As New frm_find_lab_job_order
        If print_inv.ShowDialog = Windows.Forms.DialogResult.OK Then
            Clear()
            ' Clearing first keeps values from the previous document out of fields the loaded row
            ' doesn't cover.
            load_document(print_inv.DataGridView1.CurrentRow.Cells("doc_ref").Value)
        End If
    End Sub

    Private Sub txt_cust_code_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_cust_code.TextChanged
        ' Runs on every change to the text, including each keystroke and the resets in Clear, and
        ' queries customer info each time.
        Dim cus_data As DataRow = Code.Get_Customer_Info(txt_cust_code.Text)
        cmb_doctor_list.DataSource = Nothing
        txt_cust_name.Text = ""
        If Not IsNothing(cus_data) Then
            ' load_doctor_name reads txt_cust_code.Text, which already holds the new code at this
            ' point.
            load_doctor_name()
            txt_cust_name.Text = cus_data("name")

        End If
    End Sub

    ''' <summary>
    ''' Soft delete: the row stays and only its status becomes 'D', matched by reference across all
    ''' branches.
    ''' </summary>
    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Try
            If Code.MsgBox("Are you sure want to delete selected document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim sql_str As String = " update lab_job_order_master set status='D' where doc_ref=@doc_ref;"
                Dim cmd As New SqlClient.SqlCommand(sql_str, Code.GetConnection(60))
                cmd.Parameters.AddWithValue("@doc_ref", txt_code.Text)
                ' A cleared form still holds "0" here, so the update targets reference '0'.
                cmd.ExecuteNonQuery()
                Code.MsgBox("Document Deleted", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception

            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub

        End Try
    End Sub

End Class
