' Saves the employee form to the database inside one SQL transaction. The main HR_EMPLOYEE row and
' its linked acc_master account are written first, then the photo. Then the dependent,
' qualification, experience, document, allowance/deduction and language tables are wiped for the
' employee and rebuilt from the in-memory dst_employee tables. SaveBtn_Click calls
' Check_Before_Save, then Save_Employee_Master, and on success reloads the record through
' Find_Employee using the code the save may have just generated. SearchBtn_Click clears the form
' and loads the employee picked in a popup. The transaction lives in the form's
' Employee_Transactions member, and every command below is enlisted in it.
Imports System.Data.SqlClient

Partial Public Class frmEmployeeMstr
    Inherits MyFrmStyle
    ''' <summary>
    ''' Returns True only after every statement has run and the transaction has committed. If any
    ''' step throws, the message is shown, the function ends without a Return, and the result is
    ''' False by default, so callers treat False as "nothing was saved".
    ''' </summary>
    Public Function Save_Employee_Master() As Boolean
        Dim acc_ref As String
        ' A selected account value of "0" means the employee has no ledger account yet, so a fresh
        ' ACC reference is generated. Otherwise the selected reference is reused and later passed
        ' as @acc_ref.
        If IsNull(cmb_acc_ref.SelectedValue, "") = "0" Then
            acc_ref = Auto_Generate("ACC")
        Else
            acc_ref = IsNull(cmb_acc_ref.SelectedValue, "0")
        End If
        Dim emp_no As String
        ' An empty code means a new employee. The generated code is written back into the textbox
        ' so that the caller's later Find_Employee(txt_emp_code.Text) reloads the row just
        ' inserted.
        If txt_emp_code.Text = "" Then
            txt_emp_code.Text = Auto_Generate("EMP")
            emp_no = txt_emp_code.Text
        Else
            emp_no = txt_emp_code.Text
        End If
        ' Opens the connection and starts the transaction before any SQL runs. From here on, every
        ' ExecuteNonQuery must carry Employee_Transactions, or SqlClient rejects the command.
        Dim cnn As SqlConnection = Code.GetConnection(60)
        Dim cmd As SqlCommand = cnn.CreateCommand
        Try
            Employee_Transactions = cnn.BeginTransaction
            cmd.Connection = cnn
            cmd = cnn.CreateCommand
            cmd.Transaction = Employee_Transactions
            ' The batch decides insert versus update on the server. @counter holds how many
            ' HR_EMPLOYEE rows already use this code, and the IF blocks below take exactly one
            ' branch.
            Dim sql As String = "declare @counter int ;set @counter =(Select count(*) from HR_EMPLOYEE where emp_no=@emp_no) ;"
            ' Resyncs the ACC number sequence for this branch from the accounts that actually
            ' exist. It strips the "ACC/" prefix, takes the largest remaining number, and stores
            ' that plus one in code_g. For example, with ACC/7 and ACC/12 on file the max is 12,
            ' so Ncode becomes 13. This runs on both the insert and the update path.
            sql = sql & "declare @account_counter int ; set @account_counter= (select max(convert(int,replace (acc_ref,'ACC/',''))) from acc_master where acc_ref like 'ACC%'); update code_g set Ncode=@account_counter+1  where code= 'ACC' and branch_code=@branch_code;"
            ' New employee path: insert the employee row, then create its account under the salary
            ' GL parent in the default currency.
            sql = sql & "if @counter = 0 begin "
            sql = sql & "INSERT INTO [HR_EMPLOYEE] ( Emp_no, " &
                    "    FNAME, " &
                    "    FULLNAME, " &
                    "    CPR, " &
                    "    EMP_CAT, " &
                    "    EMP_STAT, " &
                    "    GENDER, " &
                    "    NATI, " &
                    "    REL, " &
                    "    BIRTH_DATE, " &
                    "    JOIN_DATE, " &
                    "    LOCATION, " &
                    "    DESG, " &
                    "    EMP_TYPE, " &
                    "    BANK_CODE, " &
                    "    BASIC_SAL, " &
                    "    DEPT_CODE, " &
                    "     " &
                    "    FSTFIVE, " &
                    "    AFTERFIVE, " &
                    "    WORKHRS, " &
                    "    FIX_OT, " &
                    "    AIR_FIR, " &
                    "    INDEM, " &
                    "    GOSI, " &
                    "    TTP, " &
                    " " &
                    "    LEAVE_SAL, " &
                    "  " &
                    "    Emp_Status, " &
                    "    Area, " &
                    "    Block, " &
                    "    Avenue, " &
                    "    Buidling, " &
                    "    Flat, " &
                    "    TEL, " &
                    "    Mobile, " &
                    "    email,grade_no,step_no, " &
                    "	Address1, " &
                    "	Address2, " &
                    "	Mobile2, " &
                    "	email2, " &
                    "	Fax1, " &
                    "	Fax2, " &
                    "	Devi_Code, " &
                    "	LName, " &
                    "	Remarks, " &
                    "	WorkingHr " &
                    ",transfer_salary,iban,acc_ref) "
            sql = sql & " VALUES (" &
                    "    @Emp_no, " &
                    "    @FNAME, " &
                    "    @FULLNAME, " &
                    "    @CPR, " &
                    "    @EMP_CAT, " &
                    "    @EMP_STAT, " &
                    "    @GENDER, " &
                    "    @NATI, " &
                    "    @REL, " &
                    "    @BIRTH_DATE, " &
                    "    @JOIN_DATE, " &
                    "    @LOCATION, " &
                    "    @DESG, " &
                    "    @EMP_TYPE, " &
                    "    @BANK_CODE, " &
                    "    @BASIC_SAL, " &
                    "    @DEPT_CODE, " &
                    "     " &
                    "    @FSTFIVE, " &
                    "    @AFTERFIVE, " &
                    "    @WORKHRS, " &
                    "    @FIX_OT, " &
                    "    @AIR_FIR, " &
                    "    @INDEM, " &
                    "    @GOSI, " &
                    "    @TTP, " &
                    "    @LEAVE_SAL, " &
                    "    @Emp_Status, " &
                    "    @Area, " &
                    "    @Block, " &
                    "    @Avenue, " &
                    "    @Buidling, " &
                    "    @Flat, " &
                    "    @TEL, " &
                    "    @Mobile, " &
                    "    @email,@grade_no,@step_no, " &
                    "	@Address1, " &
                    "	@Address2, " &
                    "	@Mobile2, " &
                    "	@email2, " &
                    "	@Fax1, " &
                    "	@Fax2, " &
                    "	@Devi_Code, " &
                    "	@LName, " &
                    "	@Remarks, " &
                    "	@WorkingHr" &
                    ",@transfer_salary ,@iban,@acc_ref) ; "
            ' The new account is named after the upper-cased full name and uses the same @acc_ref
            ' just stored on the employee row, which links the two records.
            sql = sql & "insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@FULLNAME,@salary_gl,@curr)"
            sql = sql & "end ;"
            ' Existing employee path: overwrite every column from the form, including acc_ref,
            ' then rename the account.
            sql = sql & "if @counter > 0 begin "
            sql = sql & "UPDATE [HR_EMPLOYEE]  " &
                "SET " &
                "    FNAME = @FNAME, " &
                "    FULLNAME = @FULLNAME, " &
                "    CPR = @CPR, " &
                "    EMP_CAT = @EMP_CAT, " &
                "    EMP_STAT = @EMP_STAT, " &
                "    GENDER = @GENDER, " &
                "    NATI = @NATI, " &
                "    REL = @REL, " &
                "    BIRTH_DATE = @BIRTH_DATE, " &
                "    JOIN_DATE = @JOIN_DATE, " &
                "    LOCATION = @LOCATION, " &
                "    DESG = @DESG, " &
                "    EMP_TYPE = @EMP_TYPE, " &
                "    BANK_CODE = @BANK_CODE, " &
                "    BASIC_SAL = @BASIC_SAL, " &
                "    DEPT_CODE = @DEPT_CODE, " &
                "     " &
                "    FSTFIVE = @FSTFIVE, " &
                "    AFTERFIVE = @AFTERFIVE, " &
                "    WORKHRS = @WORKHRS, " &
                "    FIX_OT = @FIX_OT, " &
                "    AIR_FIR = @AIR_FIR, " &
                "    INDEM = @INDEM," &
                "    GOSI = @GOSI," &
                "  " &
                "    TTP = @TTP," &
                "    " &
                "    LEAVE_SAL = @LEAVE_SAL," &
                " " &
                " " &
                "    Emp_Status = @Emp_Status, " &
                "    Area = @Area, " &
                "    Block = @Block, " &
                "    Avenue = @Avenue, " &
                "    Buidling = @Buidling, " &
                "    Flat = @Flat, " &
                "    TEL = @TEL, " &
                "    Mobile = @Mobile, " &
                "    email = @email,grade_no=@grade_no,step_no=@step_no," &
                "     Address1=@Address1, " &
                "	Address2=@Address2, " &
                "	Mobile2=@Mobile2, " &
                "	email2=@email2, " &
                "	Fax1=@Fax1, 	Fax2=@Fax2, " &
                "	Devi_Code=@Devi_Code, " &
                "	LName=@LName, 	Remarks=@Remarks, 	WorkingHr=@WorkingHr,transfer_salary=@transfer_salary,iban=@iban,acc_ref=@acc_ref    " &
                "Where      " &
                "Emp_no = @Emp_no ;"
            ' The rename targets @old_acc_ref, the reference selected in the combo before saving.
            ' When that value was "0", no account matches and nothing is renamed.
            sql = sql & "update acc_master set acc_name=@FULLNAME where acc_ref=@old_acc_ref"
            sql = sql & " end;"
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            ' The parameters below bind by name, so their order does not matter. Every name used
            ' in either branch of the batch must be added, even on the path that doesn't use it.
            cmd.Parameters.AddWithValue("@curr", Default_Currency_Code)
            cmd.Parameters.AddWithValue("@acc_ref ", acc_ref)
            cmd.Parameters.AddWithValue("@salary_gl", IsNull(salary_gl, ""))
            ' Carries the combo's raw selection, which differs from @acc_ref when a new reference
            ' was generated above.
            cmd.Parameters.AddWithValue("@old_acc_ref", CStr(IsNull(cmb_acc_ref.SelectedValue, "")))
            cmd.Parameters.AddWithValue("@iban ", txt_iban.Text)
            cmd.Parameters.AddWithValue("@transfer_salary ", chk_transfer_salary.Checked)
            cmd.Parameters.AddWithValue("@Emp_no ", txt_emp_code.Text)
            ' First and full names are stored upper-cased, and the full name also becomes the
            ' account name. The last name is stored as typed.
            cmd.Parameters.AddWithValue("@FNAME", txt_first_name.Text.ToUpper)
            cmd.Parameters.AddWithValue("@FULLNAME", txt_full_name.Text.ToUpper)
            cmd.Parameters.AddWithValue("@CPR", txt_emp_id.Text)
            cmd.Parameters.AddWithValue("@EMP_CAT", cmb_category.Text)
            cmd.Parameters.AddWithValue("@EMP_STAT", cmb_status.Text)
            cmd.Parameters.AddWithValue("@GENDER", cmb_gender.Text)
            cmd.Parameters.AddWithValue("@NATI", cmb_nationality.SelectedValue)
            cmd.Parameters.AddWithValue("@REL", cmb_religion.SelectedValue)
            ' Dates are sent as text formatted with GlobalDatedFromat, so the database converts
            ' the string into the column's type.
            cmd.Parameters.AddWithValue("@BIRTH_DATE", Format(dt_birth.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@JOIN_DATE", Format(dt_join.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@LOCATION", cmb_locations.SelectedValue)
            cmd.Parameters.AddWithValue("@DESG", cmb_designation.SelectedValue)
            cmd.Parameters.AddWithValue("@EMP_TYPE", cmb_employee_type.SelectedValue)
            cmd.Parameters.AddWithValue("@BANK_CODE", txt_bank_name.Text)
            cmd.Parameters.AddWithValue("@BASIC_SAL", txt_basic_salary.Text)
            cmd.Parameters.AddWithValue("@DEPT_CODE", cmb_department.SelectedValue)
            cmd.Parameters.AddWithValue("@FSTFIVE", txtLeaveF5Years.Text)
            cmd.Parameters.AddWithValue("@AFTERFIVE", IsNull(txtLeaveA5Years.Text, ""))
            ' WORKHRS and WorkingHr receive the same working-hours textbox value, keeping both
            ' columns equal on insert and update.
            cmd.Parameters.AddWithValue("@WORKHRS", IsNull(txtWorkingHr.Text, 0))
            cmd.Parameters.AddWithValue("@WorkingHr", IsNull(txtWorkingHr.Text, 0))
            cmd.Parameters.AddWithValue("@FIX_OT", IsNull(txtFixedOTHr.Text, 0))
            ' These five columns are always written as 0 from this form, on both insert and
            ' update, so any earlier values in them are replaced.
            cmd.Parameters.AddWithValue("@AIR_FIR", 0)
            cmd.Parameters.AddWithValue("@INDEM", 0)
            cmd.Parameters.AddWithValue("@GOSI", 0)
            cmd.Parameters.AddWithValue("@TTP", 0)
            cmd.Parameters.AddWithValue("@LEAVE_SAL", 0)
            cmd.Parameters.AddWithValue("@Emp_Status", cmb_active.Text)
            cmd.Parameters.AddWithValue("@Area", txtArea.Text)
            cmd.Parameters.AddWithValue("@Block", txtBlock.Text)
            cmd.Parameters.AddWithValue("@Avenue", txtAvenue.Text)
            cmd.Parameters.AddWithValue("@Buidling", txtBuilNo.Text)
            cmd.Parameters.AddWithValue("@Flat", txtFlatNo.Text)
            cmd.Parameters.AddWithValue("@TEL", txtPh.Text)
            cmd.Parameters.AddWithValue("@Mobile", txtMob1.Text)
            cmd.Parameters.AddWithValue("@email", txtEmail1.Text)
            cmd.Parameters.AddWithValue("@grade_no", cmb_grade.SelectedValue)
            cmd.Parameters.AddWithValue("@step_no", txtSteps.Text)
            cmd.Parameters.AddWithValue("@Address1", txtAddress1.Text)
            cmd.Parameters.AddWithValue("@Address2", txtAddress2.Text)
            cmd.Parameters.AddWithValue("@Mobile2", txtMob2.Text)
            cmd.Parameters.AddWithValue("@email2", txtEmail2.Text)
            cmd.Parameters.AddWithValue("@Fax1", txtFax1.Text)
            cmd.Parameters.AddWithValue("@Fax2", txtFax2.Text)
            cmd.Parameters.AddWithValue("@Devi_Code", IsNull(cmb_division.SelectedValue, 0))
            cmd.Parameters.AddWithValue("@LName", txt_last_name.Text)
            cmd.Parameters.AddWithValue("@Remarks", txtEmpAddRemarks.Text)
            ' Used only by the code_g update at the top of the batch, which scopes the sequence
            ' resync to the current branch.
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            ' The whole multi-statement batch runs as one command. A failure in any part raises
            ' here and skips straight to the Catch, before the photo or child tables are touched.
            cmd.ExecuteNonQuery()
            ' The photo is saved in a separate statement after the main row exists, so it works on
            ' both the insert and the update paths.
            sql = "update HR_EMPLOYEE set img=@img " &
                  "where emp_no=@emp_no;"
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@emp_no", emp_no)
            ' The parameter starts as DBNull, so saving with an empty picture box clears any
            ' stored photo rather than leaving the old one.
            cmd.Parameters.AddWithValue("@img", SqlDbType.Image).Value = System.DBNull.Value
            Dim ms As New System.IO.MemoryStream
            ' The image is serialised in its own original format (RawFormat), and the byte array
            ' becomes the parameter value.
            If Not IsNothing(PicEmployee.Image) Then
                PicEmployee.Image.Save(ms, PicEmployee.Image.RawFormat)
                cmd.Parameters("@img").Value = ms.ToArray()
            End If
            cmd.ExecuteNonQuery()
            ms.Close()
            ms.Dispose()
            ' Child rows are replaced wholesale, not merged. Every row for this employee is
            ' deleted, then each row in the matching dst_employee table is inserted. A child table
            ' left empty on the form therefore ends up with no rows in the database. Because this
            ' runs inside the transaction, a failed insert later leaves the previous rows intact.
            sql = "delete  from HR_DEPENDENT_TRAN " &
            "where emp_no=@emp_no;"
            sql = sql & "delete  from hr_qual_tran " &
            "where emp_no=@emp_no;"
            sql = sql & "delete  from hr_exper_tran " &
            "where emp_no=@emp_no;"
            sql = sql & "delete  from hr_doc_tran " &
            "where emp_no=@emp_no;"
            sql = sql & "delete  from HR_AlloDed_TRAN " &
            "where emp_no=@emp_no;"
            sql = sql & "delete  from HR_Language_TRAN " &
            "where emp_no=@emp_no;"
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@emp_no", emp_no)
            cmd.ExecuteNonQuery()
            ' Each dependent row is inserted with its own command text and a freshly cleared
            ' parameter set. The employee code always comes from emp_no, never from the DataRow,
            ' so every row is tied to the employee being saved.
            For Each dtr As DataRow In dst_employee.Tables("HR_DEPENDENT_TRAN").Rows
                sql = "INSERT INTO [HR_DEPENDENT_TRAN] ( " &
                      " img, " &
                      "  emp_no, " &
                      "	FName, " &
                      "	MName, " &
                      "	LName, " &
                      "	FullName, " &
                      "	Relation, " &
                      "	OTRelation, " &
                      "	DOF, " &
                      "	Address, " &
                      "	PhNo, " &
                      "	MobNo, " &
                      "	eMail, " &
                      "	Remarks     " &
                      ") "
                sql = sql & " VALUES (" &
                      "@img, " &
                      "    @emp_no, " &
                      "	@FName, " &
                      "	@MName, " &
                      "	@LName, " &
                      "	@FullName, " &
                      "	@Relation, " &
                      "	@OTRelation, " &
                      "	@DOF, " &
                      "	@Address, " &
                      "	@PhNo, " &
                      "	@MobNo, " &
                      "	@eMail, " &
                      "	@Remarks  " &
                      ") ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@FName", dtr("FName"))
                cmd.Parameters.AddWithValue("@MName", dtr("MName"))
                cmd.Parameters.AddWithValue("@LName", dtr("LName"))
                cmd.Parameters.AddWithValue("@FullName", dtr("FullName"))
                cmd.Parameters.AddWithValue("@Relation", dtr("Relation"))
                cmd.Parameters.AddWithValue("@OTRelation", dtr("OTRelation"))
                cmd.Parameters.AddWithValue("@DOF", dtr("DOF"))
                cmd.Parameters.AddWithValue("@Address", dtr("Address"))
                cmd.Parameters.AddWithValue("@PhNo", dtr("PhNo"))
                cmd.Parameters.AddWithValue("@MobNo", dtr("MobNo"))
                cmd.Parameters.AddWithValue("@eMail", dtr("eMail"))
                cmd.Parameters.AddWithValue("@Remarks", dtr("Remarks"))
                cmd.Parameters.AddWithValue("@img", SqlDbType.Image).Value = System.DBNull.Value
                ' A dependent's image is copied only when the DataRow holds one. Otherwise the
                ' column receives DBNull.
                If Not IsDBNull(dtr("img")) Then cmd.Parameters("@img").Value = dtr("img")
                cmd.ExecuteNonQuery()
            Next
            '********************EXPERENCE****************************
            For Each dtr As DataRow In dst_employee.Tables("HR_EXPER_TRAN").Rows
                ' Experience rows follow the same pattern: one insert per DataRow, with the
                ' employee code from emp_no and an optional image.
                sql = "INSERT INTO HR_EXPER_TRAN (img,emp_no,CODE,COMPANY,DATEFROM,DATETO,COUNTRY,DESG,WORK_N,LEAVE_R )"
                sql = sql & " VALUES (@img,@emp_no,  @CODE,@COMPANY,@DATEFROM, @DATETO, @COUNTRY, @DESG,@WORK_N, @LEAVE_R) ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@CODE", dtr("CODE"))
                cmd.Parameters.AddWithValue("@COMPANY", dtr("COMPANY"))
                cmd.Parameters.AddWithValue("@DATEFROM", dtr("DATEFROM"))
                cmd.Parameters.AddWithValue("@DATETO", dtr("DATETO"))
                cmd.Parameters.AddWithValue("@COUNTRY", dtr("COUNTRY"))
                cmd.Parameters.AddWithValue("@DESG", dtr("DESG"))
                cmd.Parameters.AddWithValue("@WORK_N", dtr("WORK_N"))
                cmd.Parameters.AddWithValue("@LEAVE_R", dtr("LEAVE_R"))
                cmd.Parameters.AddWithValue("@img", SqlDbType.Image).Value = System.DBNull.Value
                If Not IsDBNull(dtr("img")) Then cmd.Parameters("@img").Value = dtr("img")
                cmd.ExecuteNonQuery()
            Next
            ' Qualification rows are inserted one by one from the hr_qual_tran table, using the
            ' same clear-and-rebind pattern as the tables above.
            For Each dtr As DataRow In dst_employee.Tables("hr_qual_tran").Rows
                sql = "INSERT INTO [hr_qual_tran] (" &
                      "img, " &
                      "emp_no, " &
                      "CODE, " &
                      "ABBS, " &
                      "PYEAR, " &
                      "SYEAR, " &
                      "PERC, " &
                      "UNI, " &
                      "REMARK, " &
                      "Total_Year, " &
                      "Major_Activity, " &
                      "QualDesc " &
                      ") "
                sql = sql & " VALUES (" &
                      "@img, " &
                      "@emp_no, " &
                      "@CODE, " &
                      "@ABBS, " &
                      "@PYEAR, " &
                      "@SYEAR, " &
                      "@PERC, " &
                      "@UNI, " &
                      "@REMARK, " &
                      "@Total_Year, " &
                      "@Major_Activity, " &
                      "@QualDesc" &
                      ") "
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@CODE", dtr("CODE"))
                cmd.Parameters.AddWithValue("@ABBS", dtr("ABBS"))
                cmd.Parameters.AddWithValue("@PYEAR", dtr("PYEAR"))
                cmd.Parameters.AddWithValue("@SYEAR", dtr("SYEAR"))
                cmd.Parameters.AddWithValue("@PERC", dtr("PERC"))
                cmd.Parameters.AddWithValue("@UNI", dtr("UNI"))
                cmd.Parameters.AddWithValue("@REMARK", dtr("REMARK"))
                cmd.Parameters.AddWithValue("@Total_Year", dtr("Total_Year"))
                cmd.Parameters.AddWithValue("@Major_Activity", dtr("Major_Activity"))
                cmd.Parameters.AddWithValue("@QualDesc", dtr("QualDesc"))
                cmd.Parameters.AddWithValue("@img", SqlDbType.Image).Value = System.DBNull.Value
                ' Only a non-null image in the DataRow replaces the DBNull default.
                If Not IsDBNull(dtr("img")) Then cmd.Parameters("@img").Value = dtr("img")
                cmd.ExecuteNonQuery()
            Next
            '****************DOCUMENT********************************
            For Each dtr As DataRow In dst_employee.Tables("HR_DOC_TRAN").Rows
                ' Document rows carry the issue, expiry and alert dates and the active flag
                ' straight from the DataRow, passed through without conversion.
                sql = "INSERT INTO [HR_DOC_TRAN] (" &
                      "img, " &
                      "emp_no, " &
                      "CODE, " &
                      "DOC_NO," &
                      "ISS_DATE, " &
                      "EXP_DATE, " &
                      "ISS_PLACE," &
                      "DESCR," &
                      "REMARKS," &
                      "Total_Doc," &
                      "DocDesc ," &
                      "active," &
                      "alert_date) "
                sql = sql & " VALUES (" &
                      "@img, " &
                      "@emp_no, " &
                      "@CODE," &
                      "@DOC_NO, " &
                      "@ISS_DATE," &
                      "@EXP_DATE," &
                      "@ISS_PLACE," &
                      "@DESCR, " &
                      "@REMARKS," &
                      "@Total_Doc, " &
                      "@DocDesc," &
                      "@active," &
                      "@alert_date) "
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@CODE", dtr("CODE"))
                cmd.Parameters.AddWithValue("@DOC_NO", dtr("DOC_NO"))
                cmd.Parameters.AddWithValue("@ISS_DATE", dtr("ISS_DATE"))
                cmd.Parameters.AddWithValue("@EXP_DATE", dtr("EXP_DATE"))
                cmd.Parameters.AddWithValue("@ISS_PLACE", dtr("ISS_PLACE"))
                cmd.Parameters.AddWithValue("@DESCR", dtr("DESCR"))
                cmd.Parameters.AddWithValue("@REMARKS", dtr("REMARKS"))
                cmd.Parameters.AddWithValue("@Total_Doc", dtr("Total_Doc"))
                cmd.Parameters.AddWithValue("@DocDesc", dtr("DocDesc"))
                cmd.Parameters.AddWithValue("@active", dtr("active"))
                cmd.Parameters.AddWithValue("@alert_date", dtr("alert_date"))
                cmd.Parameters.AddWithValue("@img", SqlDbType.Image).Value = System.DBNull.Value
                If Not IsDBNull(dtr("img")) Then cmd.Parameters("@img").Value = dtr("img")
                cmd.ExecuteNonQuery()
            Next
            '******************Allowance Deduction**************
            For Each dtr As DataRow In dst_employee.Tables("HR_AlloDed_TRAN").Rows
                ' Allowance/deduction rows have no image column, so no @img parameter is bound
                ' here.
                sql = "INSERT INTO [HR_AlloDed_TRAN] (" &
                      " emp_no, " &
                      "	AllowType , " &
                      "Code , " &
                      "StartDate , " &
                      "EndDate," &
                      "Frequency ," &
                      "Active," &
                      "amt ) " &
                      "VALUES (" &
                      "@emp_no, " &
                      "@AllowType , " &
                      "@Code , " &
                      "@StartDate , " &
                      "	@EndDate, @Frequency,@Active,@amt);"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@AllowType", dtr("AllowType"))
                cmd.Parameters.AddWithValue("@Code", dtr("Code"))
                cmd.Parameters.AddWithValue("@StartDate", dtr("StartDate"))
                cmd.Parameters.AddWithValue("@EndDate", dtr("EndDate"))
                cmd.Parameters.AddWithValue("@Frequency", dtr("Frequency"))
                cmd.Parameters.AddWithValue("@Active", dtr("Active"))
                cmd.Parameters.AddWithValue("@amt", dtr("amt"))
                cmd.ExecuteNonQuery()
            Next
            ' Language rows store read, write and speak values from the DataRow as they are.
            For Each dtr As DataRow In dst_employee.Tables("HR_Language_TRAN").Rows
                sql = "INSERT INTO [HR_Language_TRAN] (" &
                      " Emp_No, " &
                      "Language, " &
                      "ReadL, " &
                      "WriteL, " &
                      "SpeakL ) " &
                      "VALUES (" &
                      "@Emp_No, " &
                      "@Language, " &
                      "@ReadL, " &
                      "@WriteL, " &
                      "@SpeakL);"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@emp_no", emp_no)
                cmd.Parameters.AddWithValue("@Language", dtr("Language"))
                cmd.Parameters.AddWithValue("@ReadL", dtr("ReadL"))
                cmd.Parameters.AddWithValue("@WriteL", dtr("WriteL"))
                cmd.Parameters.AddWithValue("@SpeakL", dtr("SpeakL"))
                cmd.ExecuteNonQuery()
            Next
            ' Commits only after every statement above has succeeded. Nothing becomes visible to
            ' other connections before this point.
            Employee_Transactions.Commit()
            If Not IsNothing(cnn) Then
                If cnn.State = ConnectionState.Open Then
                    cnn.Close()
                    ' Clears every SqlClient connection pool in the process, not just this
                    ' connection's, so the next GetConnection opens a new physical connection.
                    SqlClient.SqlConnection.ClearAllPools()
                End If
            End If
            cnn.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return True
        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back, so everything written in
                ' this call is undone before the error message is shown.
                Employee_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch ex1 As SqlException
            End Try
        Finally
            ' Runs on both paths. After a commit, disposing the transaction only releases it, and
            ' after a failure it ensures the rollback has happened.
            If Not IsNothing(Employee_Transactions) Then
                Employee_Transactions.Dispose()
            End If
            GC.Collect()
        End Try

    End Function
    ''' <summary>
    ''' The full name is the only required field. Every other control is saved as it stands, and
    ''' Save_Employee_Master supplies the missing employee code and account reference itself.
    ''' </summary>
    Public Function Check_Before_Save() As Boolean
        If txt_full_name.Text = "" Then

            MsgBox("Please,enter employee name!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            txt_full_name.Focus()
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' The save runs only when validation passes, and the success message is shown only when
    ''' Save_Employee_Master returns True.
    ''' </summary>
    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        If Check_Before_Save() Then
            If Save_Employee_Master() Then

                MsgBox("Finished Update Employee Data", Nothing, Nothing, MsgBoxStyle.Exclamation)
                ' Reloads from the database using the textbox code, which Save_Employee_Master
                ' fills in for new employees. The form then shows the stored data, including the
                ' generated code.
                Find_Employee(txt_emp_code.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The search popup is modal, and the selection is read from its grid only after it closes with
    ''' OK.
    ''' </summary>
    Private Sub SearchBtn_Click(sender As Object, e As EventArgs) Handles SearchBtn.Click
        Dim Popup As New pop_find_employee

        If Popup.ShowDialog = DialogResult.OK Then
            ' Clears the form before loading, so fields and child tables from the previous
            ' employee don't carry over into the one being loaded.
            Clear_New()
            Find_Employee(IsNull(Popup.DataGridView1.SelectedRows(0).Cells("emp_no").Value, ""))
        End If

    End Sub


End Class
