' Loads lookup data and one employee's record into the employee master form, and writes chosen
' images back for qualification and dependant rows. On form load, load_masters fills the lookup
' combos and load_accounts fills the salary-account combo. Find_Employee then reloads accounts,
' clears the form with Clear_New and pulls the employee and six child tables into dst_employee in
' one batch. It passes the header row to Init_Controls before binding the grids. Most combos get
' an extra "None" row whose value Clear_New selects, so loading must come before clearing.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing
Imports System.ComponentModel
Partial Public Class frmEmployeeMstr
    Inherits MyFrmStyle

    ''' <summary>
    ''' ////Master loading
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub load_accounts()
        Try
            ' Fills cmb_acc_ref with the accounts whose parent is the account held in system
            ' parameter hr_salary_expense_acc_ref; that value is also kept in salary_gl.
            salary_gl = get_system_parameter_value("hr_salary_expense_acc_ref")
            Dim con As SqlConnection = mycon.Get_Connection()
            Dim ds As New DataSet()
            Dim sqlcmd As String
            sqlcmd = "select * from acc_master where  parent_acc_ref = @acc_ref;"
            Dim command As SqlCommand = New SqlCommand(sqlcmd, con)
            command.Parameters.AddWithValue("@acc_ref", salary_gl)
            command.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(command)
            da.Fill(ds, "acc_master")
            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            command.Dispose()
            da.Dispose()
            ' Rows.Add fills columns by position, so the first two columns get "0" and "None";
            ' Clear_New and the form load select this row by value "0". Because the row is
            ' appended last, SelectedIndex 0 picks the first real account when the query returned
            ' any.
            ds.Tables(0).Rows.Add("0", "None")
            cmb_acc_ref.DataSource = ds.Tables(0)
            cmb_acc_ref.DisplayMember = "acc_name"
            cmb_acc_ref.ValueMember = "acc_ref"
            If ds.Tables(0).Rows.Count > 0 Then
                cmb_acc_ref.SelectedIndex = 0
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Loads every HR lookup table with one batched command and binds the lookup combos; the tables
    ''' stay in dst_master while the form is open.
    ''' </summary>
    Public Sub load_masters()
        Try
            dst_master = New DataSet()
            Dim con As SqlConnection = Code.GetConnection(60)
            Dim sqlcmd As String
            ' The order of these statements fixes the table index used by the renames below, so
            ' inserting or moving one shifts every later index.
            sqlcmd = "select * from HR_REL_MASTER;"
            sqlcmd += "select * from HR_NAT_MASTER order by name;"
            sqlcmd += "select * from HR_GRADE_MASTER ;"
            sqlcmd += "select * from Cost_Center;"
            sqlcmd += "select * from HR_DESG_MASTER;"
            ' Yields a one-row, one-column placeholder so index 5 still exists for HR_BANK_MASTER;
            ' no bank table is queried.
            sqlcmd += "select  '' as HR_BANK_MASTER;"
            sqlcmd += "select * from HR_EMP_TYPE;"
            sqlcmd += "select * from HR_Dept_Master;"
            sqlcmd += "select * from HR_Devision_Master;"
            sqlcmd += "select * from HR_QUAL_MASTER;"
            sqlcmd += "select * from HR_DOC_Master;"
            sqlcmd += "select * from HR_ALLO_MASTER;"
            sqlcmd += "select * from HR_DEDUCT_MASTER;"

            Dim command As SqlCommand = New SqlCommand(sqlcmd, con)
            command.CommandType = CommandType.Text
            Dim da As New SqlDataAdapter(command)
            ' With a batch, Fill names the results HR_REL_MASTER, HR_REL_MASTER1, HR_REL_MASTER2
            ' and so on, so each is renamed by position next.
            da.Fill(dst_master, "HR_REL_MASTER")
            dst_master.Tables(0).TableName = "HR_REL_MASTER"
            dst_master.Tables(1).TableName = "HR_NAT_MASTER"
            dst_master.Tables(2).TableName = "HR_GRADE_MASTER"
            dst_master.Tables(3).TableName = "Cost_Center"
            dst_master.Tables(4).TableName = "HR_DESG_MASTER"
            dst_master.Tables(5).TableName = "HR_BANK_MASTER"
            dst_master.Tables(6).TableName = "HR_EMP_TYPE"
            dst_master.Tables(7).TableName = "HR_Dept_Master"
            dst_master.Tables(8).TableName = "HR_Devision_Master"
            dst_master.Tables(9).TableName = "HR_QUAL_MASTER"
            dst_master.Tables(10).TableName = "HR_DOC_Master"

            dst_master.Tables(11).TableName = "HR_ALLO_MASTER"
            dst_master.Tables(12).TableName = "HR_DEDUCT_MASTER"


            ' The division table gets its "None" row here, before any binding in this method; the
            ' other tables get theirs right after their combo is bound.
            dst_master.Tables("HR_Devision_Master").Rows.Add("", "None")
            dst_master.Tables(9).TableName = "HR_QUAL_MASTER"


            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            command.Dispose()
            da.Dispose()
            ' Each combo displays column name and stores column code. The row appended after
            ' binding puts "" and "None" into the first two columns by position, and its "" is the
            ' value Clear_New selects.
            cmb_religion.DataSource = dst_master.Tables("HR_REL_MASTER")
            cmb_religion.DisplayMember = "name"
            cmb_religion.ValueMember = "code"
            dst_master.Tables("HR_REL_MASTER").Rows.Add("", "None")

            cmb_nationality.DataSource = dst_master.Tables("HR_NAT_MASTER")
            cmb_nationality.DisplayMember = "name"
            cmb_nationality.ValueMember = "code"
            dst_master.Tables("HR_NAT_MASTER").Rows.Add("", "None")

            cmb_grade.DataSource = dst_master.Tables("HR_GRADE_MASTER")
            cmb_grade.DisplayMember = "name"
            cmb_grade.ValueMember = "code"
            dst_master.Tables("HR_GRADE_MASTER").Rows.Add("", "None")


            cmb_locations.DataSource = dst_master.Tables("Cost_Center")
            cmb_locations.DisplayMember = "name"
            cmb_locations.ValueMember = "code"
            dst_master.Tables("Cost_Center").Rows.Add("", "None")

            cmb_designation.DataSource = dst_master.Tables("HR_DESG_MASTER")
            cmb_designation.DisplayMember = "name"
            cmb_designation.ValueMember = "code"
            dst_master.Tables("HR_DESG_MASTER").Rows.Add("", "None")


            cmb_employee_type.DataSource = dst_master.Tables("HR_EMP_TYPE")
            cmb_employee_type.DisplayMember = "name"
            cmb_employee_type.ValueMember = "code"
            dst_master.Tables("HR_EMP_TYPE").Rows.Add("", "None")


            cmb_department.DataSource = dst_master.Tables("HR_Dept_Master")
            cmb_department.DisplayMember = "name"
            cmb_department.ValueMember = "code"
            dst_master.Tables("HR_Dept_Master").Rows.Add("", "None")


            cmb_qualifications.DataSource = dst_master.Tables("HR_QUAL_MASTER")
            cmb_qualifications.DisplayMember = "name"
            cmb_qualifications.ValueMember = "code"
            dst_master.Tables("HR_QUAL_MASTER").Rows.Add("", "None")


            ' The document combo gets no "None" row, and the allowance and deduction tables are
            ' loaded but not bound to any control here.
            cmb_document.DataSource = dst_master.Tables("HR_DOC_Master")
            cmb_document.DisplayMember = "name"
            cmb_document.ValueMember = "code"


        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Copies the first row of dst_employee's emp table into the header controls. It does nothing
    ''' when dst_employee is Nothing or the employee was not found, so the cleared form stays as it
    ''' is.
    ''' </summary>
    Public Sub Init_Controls()
        Try

            If Not IsNothing(dst_employee) Then
                If dst_employee.Tables("emp").Rows.Count > 0 Then
                    ' An existing employee's code is locked here; Clear_New unlocks it for a new
                    ' entry.
                    txt_emp_code.ReadOnly = True
                    Dim drh As DataRow = dst_employee.Tables("emp").Rows(0)
                    ' These three columns have no null guard, so a DBNull raises and the Catch
                    ' shows the message, leaving the later fields unfilled.
                    txt_emp_code.Text = drh.Item("emp_no")
                    txt_first_name.Text = drh.Item("FNAME")
                    txt_full_name.Text = drh.Item("FULLNAME")
                    ' Columns shown as text go through mycon.IsNull, so a DBNull there shows as
                    ' empty instead of raising.
                    txt_last_name.Text = mycon.IsNull(drh.Item("LNAME"), "")
                    txt_emp_id.Text = mycon.IsNull(drh.Item("CPR"), "")
                    cmb_category.Text = mycon.IsNull(drh.Item("EMP_CAT"), "")
                    cmb_status.Text = mycon.IsNull(drh.Item("EMP_STAT"), "")
                    cmb_gender.Text = mycon.IsNull(drh.Item("GENDER"), "")
                    ' Lookup combos are selected by code through SelectedValue, matching the
                    ' ValueMember set in load_masters or load_accounts.
                    cmb_nationality.SelectedValue = drh.Item("NATI")
                    dt_birth.Text = mycon.IsNull(drh.Item("BIRTH_DATE"), "")
                    dt_join.Text = mycon.IsNull(drh.Item("JOIN_DATE"), "")
                    cmb_locations.SelectedValue = drh.Item("LOCATION")
                    cmb_designation.Text = mycon.IsNull(drh.Item("DESG"), "")
                    cmb_employee_type.SelectedValue = drh.Item("EMP_TYPE")
                    txt_bank_name.Text = mycon.IsNull(drh.Item("BANK_CODE"), "")
                    ' A null salary becomes 0 before CDec and Currency format it, so a DBNull
                    ' BASIC_SAL shows as Currency(0, False).
                    txt_basic_salary.Text = Currency(CDec(mycon.IsNull(drh.Item("BASIC_SAL"), 0)), False)
                    cmb_department.SelectedValue = drh.Item("DEPT_CODE")
                    cmb_division.SelectedValue = drh.Item("devi_code")
                    cmb_active.Text = mycon.IsNull(drh.Item("Emp_Status"), "")
                    txtArea.Text = mycon.IsNull(drh.Item("Area"), "")
                    txtBlock.Text = mycon.IsNull(drh.Item("Block"), "")
                    txtAvenue.Text = mycon.IsNull(drh.Item("Avenue"), "")
                    txtBuilNo.Text = mycon.IsNull(drh.Item("Buidling"), "")
                    txtFlatNo.Text = mycon.IsNull(drh.Item("Flat"), "")
                    txtPh.Text = mycon.IsNull(drh.Item("TEL"), "")
                    txtMob1.Text = mycon.IsNull(drh.Item("Mobile"), "")
                    txtEmail1.Text = mycon.IsNull(drh.Item("email"), "")
                    txtAddress1.Text = mycon.IsNull(drh.Item("Address1"), "")
                    txtAddress2.Text = mycon.IsNull(drh.Item("Address2"), "")
                    txtMob2.Text = mycon.IsNull(drh.Item("Mobile2"), "")
                    txtEmail2.Text = mycon.IsNull(drh.Item("email2"), "")
                    txtFax1.Text = mycon.IsNull(drh.Item("Fax1"), "")
                    txtFax2.Text = mycon.IsNull(drh.Item("Fax2"), "")
                    txt_iban.Text = mycon.IsNull(drh.Item("iban"), "")
                    ' Hour fields fall back to 0 rather than an empty string when the column is
                    ' null.
                    txtWorkingHr.Text = mycon.IsNull(drh.Item("WorkingHr"), 0)
                    txtFixedOTHr.Text = mycon.IsNull(drh.Item("FIX_OT"), 0)
                    cmb_acc_ref.SelectedValue = drh.Item("acc_ref")
                    PicEmployee.Image = Nothing
                    ' DBNull.ToString returns an empty string, so the length test skips employees
                    ' without a stored image, and the cast to a Byte array only runs on real data.
                    If Not IsNothing(drh.Item("img")) Then
                        If drh.Item("img").ToString.Length > 0 Then
                            Dim bytes() As Byte
                            bytes = drh.Item("img")
                            If bytes.Length > 0 Then
                                ' The stream is not closed, because a Bitmap built from a stream
                                ' needs that stream for the image's lifetime.
                                Dim ms As MemoryStream = New MemoryStream(bytes, True)
                                ms.Write(bytes, 0, bytes.Length)
                                PicEmployee.Image = New Bitmap(ms)
                            End If
                            bytes = Nothing
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try


    End Sub
    ''' <summary>
    ''' Resets every header field for a new employee and calls the Clear_ helpers for each child
    ''' section. Value "0" selects the account combo's "None" row from load_accounts, and "" selects
    ''' the "None" rows that load_masters appends; the hour boxes are reset to 0, not blank.
    ''' </summary>
    Public Sub Clear_New()
        txt_emp_code.ReadOnly = False
        cmb_acc_ref.SelectedValue = "0"
        txt_emp_code.Text = ""
        txt_first_name.Text = ""
        txt_full_name.Text = ""
        txt_emp_id.Text = ""
        cmb_category.Text = ""
        cmb_status.Text = ""
        cmb_gender.Text = ""
        cmb_nationality.SelectedValue = ""
        dt_birth.Text = ""
        dt_join.Text = ""
        cmb_locations.SelectedValue = ""
        cmb_designation.Text = ""
        cmb_employee_type.SelectedValue = ""
        txt_bank_name.Text = ""
        txt_basic_salary.Text = ""
        cmb_department.SelectedValue = ""
        cmb_active.Text = ""
        txtArea.Text = ""
        txtBlock.Text = ""
        txtAvenue.Text = ""
        txtBuilNo.Text = ""
        txtFlatNo.Text = ""
        txtPh.Text = ""
        txtMob1.Text = ""
        txtEmail1.Text = ""
        txtAddress1.Text = ""
        txtAddress2.Text = ""
        txtMob2.Text = ""
        txtEmail2.Text = ""
        txtFax1.Text = ""
        txtFax2.Text = ""
        txt_iban.Text = ""
        txtEmpAddRemarks.Text = ""

        txt_last_name.Text = ""
        PicEmployee.Image = Nothing
        txtWorkingHr.Text = 0
        txtFixedOTHr.Text = 0
        Clear_Allowance()
        Clear_Dependant()
        Clear_Document()
        Clear_Experiance()
        Clear_Language()
        Clear_Qualifications()
    End Sub
    Public Sub Find_Employee(ByVal emp_code As String)
        Try
            load_accounts()
            Clear_New()
            Selectd_Allow_Trn = 0
            Selected_Dependant_trn = 0
            Selected_Document_Trn = 0
            Selected_Experiance_Trn = 0
            Selected_Language_Trn = 0
            Selected_Qualification_Trn = 0
            ' A fresh DataSet replaces the previous employee's data, so the grids rebound below
            ' show only this employee.
            dst_employee = New DataSet()
            Dim sqlcmd As String
            sqlcmd = "select * from  HR_EMPLOYEE  where Emp_no=@emp_no;"
            sqlcmd += "select * from HR_DEPENDENT_TRAN where emp_no=@emp_no;"
            sqlcmd += "select * from hr_qual_tran where emp_no=@emp_no;"
            sqlcmd += "select * from hr_exper_tran where emp_no=@emp_no;"
            sqlcmd += "select * from hr_doc_tran where emp_no=@emp_no;"
            sqlcmd += "select * from HR_AlloDed_TRAN where emp_no=@emp_no;"
            sqlcmd += "select * from HR_Language_TRAN where emp_no=@emp_no;"

            Dim sqlcon As SqlConnection = Code.GetConnection(60)
            Dim sqlcommand As SqlCommand = New SqlCommand(sqlcmd, sqlcon)
            sqlcommand.Parameters.AddWithValue("@emp_no", emp_code)
            Dim sqldataadp As SqlDataAdapter = New SqlDataAdapter(sqlcommand)
            ' Fill names the batch results emp, emp1, emp2 and so on, renamed next by position in
            ' the same order as the SELECT statements.
            sqldataadp.Fill(dst_employee, "emp")
            dst_employee.Tables(0).TableName = "emp"
            dst_employee.Tables(1).TableName = "HR_DEPENDENT_TRAN"
            dst_employee.Tables(2).TableName = "hr_qual_tran"
            dst_employee.Tables(3).TableName = "hr_exper_tran"
            dst_employee.Tables(4).TableName = "hr_doc_tran"
            dst_employee.Tables(5).TableName = "HR_AlloDed_TRAN"
            dst_employee.Tables(6).TableName = "HR_Language_TRAN"

            ' If no HR_EMPLOYEE row matched, Init_Controls leaves the cleared form, yet the grids
            ' below are still bound to the empty child tables.
            Init_Controls()

            ' Marks every loaded row unchanged, so only edits made after this point count as
            ' modifications of dst_employee.
            dst_employee.AcceptChanges()

            dgvDependent.DataSource = dst_employee
            dgvDependent.DataMember = "HR_DEPENDENT_TRAN"
            ' Each child table's trn and emp_no columns are hidden. Both must exist in every child
            ' table, or the Columns lookup fails and the Catch stops the binding of the remaining
            ' grids.
            dgvDependent.Columns("trn").Visible = False
            dgvDependent.Columns("emp_no").Visible = False


            dgvQualification.DataSource = dst_employee
            dgvQualification.DataMember = "hr_qual_tran"
            dgvQualification.Columns("trn").Visible = False
            dgvQualification.Columns("emp_no").Visible = False


            dgvExperience.DataSource = dst_employee
            dgvExperience.DataMember = "hr_exper_tran"
            dgvExperience.Columns("trn").Visible = False
            dgvExperience.Columns("emp_no").Visible = False


            dgvDocument.DataSource = dst_employee
            dgvDocument.DataMember = "hr_doc_tran"
            dgvDocument.Columns("trn").Visible = False
            dgvDocument.Columns("emp_no").Visible = False

            dgvLanguage.DataSource = dst_employee
            dgvLanguage.DataMember = "HR_Language_TRAN"
            dgvLanguage.Columns("trn").Visible = False
            dgvLanguage.Columns("emp_no").Visible = False

            dgvAllowance.DataSource = dst_employee
            dgvAllowance.DataMember = "HR_AlloDed_TRAN"
            dgvAllowance.Columns("trn").Visible = False
            dgvAllowance.Columns("emp_no").Visible = False
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' The first test holds for any character, so every key press is swallowed except backspace
    ''' (code 8); a value can be picked from the list or erased but not typed.
    ''' </summary>
    Private Sub cmbMStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_status.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rule as cmbMStatus_KeyPress: only backspace gets through.
    ''' </summary>
    Private Sub cmbGender_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_gender.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rule as cmbMStatus_KeyPress: only backspace gets through.
    ''' </summary>
    Private Sub cmbCategory_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_category.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rule as cmbMStatus_KeyPress: only backspace gets through.
    ''' </summary>
    Private Sub cmbEmpStatus_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_active.KeyPress
        If Asc(e.KeyChar) > -1 Or Asc(e.KeyChar) < 500 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Shared by the salary and hour boxes. It accepts only character codes 45 to 57, which are
    ''' '-', '.', '/' and the digits, plus backspace (8).
    ''' </summary>
    Private Sub txtBasicSal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_basic_salary.KeyPress, txtWorkingHr.KeyPress, txtFixedOTHr.KeyPress
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub
    ''' <summary>
    ''' Loads lookups and accounts when the form first opens, then selects the "None" account.
    ''' cmb_active.SelectedIndex = 0 runs before any data load, so cmb_active needs items defined at
    ''' design time.
    ''' </summary>
    Private Sub EmpPrfle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmb_active.SelectedIndex = 0
        txt_emp_code.Focus()
        load_masters()
        load_accounts()
        cmb_acc_ref.SelectedValue = "0"
    End Sub
    Public Sub load_data()

    End Sub
    Public Sub load_data_qua()
    End Sub
    ''' <summary>
    ''' Sends the picture chosen in OpenFileQualPic to stored procedure HR_pic_update_qua for the
    ''' current employee's qualification row Selected_Qualification_Trn. Nothing happens when no
    ''' file was chosen.
    ''' </summary>
    Public Sub UpdatePicQua()

        If OpenFileQualPic.FileName <> "" Then

            Try
                Dim storedProcName As String
                connect()
                storedProcName = "HR_pic_update_qua"
                Dim cmd As SqlCommand = New SqlCommand(storedProcName, conn)
                cmd.CommandType = CommandType.StoredProcedure
                ' The whole file is read into a byte array sized to its length; for example, a
                ' 2,048-byte file fills indexes 0 to 2047.
                Dim FS As New System.IO.FileStream(OpenFileQualPic.FileName, IO.FileMode.Open, FileAccess.Read)
                Dim reader As String = cmb_qualifications.SelectedValue
                Dim br As New BinaryReader(FS)
                Dim imgbtye(FS.Length - 1) As Byte
                br.Read(imgbtye, 0, FS.Length)
                FS.Close()
                cmd.Parameters.AddWithValue("@img", imgbtye)
                cmd.Parameters.AddWithValue("@EMP_NO", txt_emp_code.Text)
                cmd.Parameters.AddWithValue("@trn", Selected_Qualification_Trn)
                cmd.ExecuteNonQuery()

            Catch ex As SqlException
                ' Only SqlException is caught, so file errors reach the caller; the Finally closes
                ' the form-level conn either way.
                Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Finally
                If Not IsNothing(conn) Then conn.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Works like UpdatePicQua, but reads the file from OpenFileDependPic and calls
    ''' HR_pic_update_Depend for the dependant row Selected_Dependant_trn.
    ''' </summary>
    Public Sub UpdatePicDependent()

        If OpenFileDependPic.FileName <> "" Then

            Try
                Dim storedProcName As String
                connect()
                storedProcName = "HR_pic_update_Depend"
                Dim cmd As SqlCommand = New SqlCommand(storedProcName, conn)
                cmd.CommandType = CommandType.StoredProcedure
                Dim FS As New System.IO.FileStream(OpenFileDependPic.FileName, IO.FileMode.Open, FileAccess.Read)
                Dim br As New BinaryReader(FS)
                Dim imgbtye(FS.Length - 1) As Byte
                br.Read(imgbtye, 0, FS.Length)
                FS.Close()
                cmd.Parameters.AddWithValue("@img", imgbtye)
                cmd.Parameters.AddWithValue("@EMP_NO", txt_emp_code.Text)
                cmd.Parameters.AddWithValue("@trn", Selected_Dependant_trn)
                cmd.ExecuteNonQuery()

            Catch ex As SqlException
                Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Finally
                If Not IsNothing(conn) Then conn.Close()
            End Try
        End If
    End Sub

End Class
