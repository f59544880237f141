''' <summary>
''' The HR screens: the employee file as it loads a stored employee, an allowance row and keeps an
''' experience entry, and the HR calendar's check before it saves. SQL Server is not here, so the
''' employee's data sets are handed in as the screen's own load would fill them.
''' </summary>
Public Class HrMastersTests

    ''' <summary>
    ''' Puts the data set into the form's private dst_employee field by reflection, as the screen's
    ''' own load would fill it, before any form method that reads the employee is run.
    ''' </summary>
    Private Shared Sub SetEmployee(f As frmEmployeeMstr, ds As DataSet)
        Field(f, "dst_employee").SetValue(f, ds)
    End Sub

    <Fact>
    Public Sub EmployeeWithEmptyOptionalColumnsShowsTheRest()
        Dim ds As New DataSet
        Dim emp = ds.Tables.Add("emp")
        ' The text columns carry the names the form reads, spelling included, such as "Buidling".
        ' Only emp_no, FNAME, FULLNAME, CPR, Mobile, iban and BASIC_SAL get values, so every other
        ' column stays DBNull. Init_Controls must get past those empty optional columns and still
        ' show Mobile and iban.
        For Each c In {"emp_no", "FNAME", "FULLNAME", "LNAME", "CPR", "EMP_CAT", "EMP_STAT", "GENDER", "NATI", "LOCATION",
                       "DESG", "EMP_TYPE", "BANK_CODE", "DEPT_CODE", "devi_code", "Emp_Status", "Area", "Block", "Avenue",
                       "Buidling", "Flat", "TEL", "Mobile", "email", "Address1", "Address2", "Mobile2", "email2", "Fax1",
                       "Fax2", "iban", "WorkingHr", "FIX_OT", "acc_ref"}
            emp.Columns.Add(c)
        Next
        emp.Columns.Add("BIRTH_DATE", GetType(Date))
        emp.Columns.Add("JOIN_DATE", GetType(Date))
        emp.Columns.Add("BASIC_SAL", GetType(Decimal))
        emp.Columns.Add("img", GetType(Byte()))
        Dim r = emp.Rows.Add()
        r("emp_no") = "E7" : r("FNAME") = "Ana" : r("FULLNAME") = "Ana Lopez" : r("CPR") = "880101234"
        r("Mobile") = "36001234" : r("iban") = "BH67BMAG00001299123456" : r("BASIC_SAL") = 450D
        Using f As New frmEmployeeMstr, closer As New ModalBoxCloser()
            SetEmployee(f, ds)
            f.Init_Controls()
            Assert.Equal("36001234", f.txtMob1.Text)
            Assert.Equal("BH67BMAG00001299123456", f.txt_iban.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OpenEndedAllowanceLoadsIntoTheForm()
        Dim master As New DataSet
        For Each name In {"HR_ALLO_MASTER", "HR_DEDUCT_MASTER"}
            master.Tables.Add(name).Columns.Add("code")
            master.Tables(name).Columns.Add("name")
        Next
        ' The allowance row's code ALLHRA has a match in the allowance master, whose name HOUSING
        ' is what the description box is expected to show.
        master.Tables("HR_ALLO_MASTER").Rows.Add("ALLHRA", "HOUSING")
        Dim t As New DataTable
        For Each c In {"trn", "AllowType", "Frequency", "Active", "Code", "descr", "amt"}
            t.Columns.Add(c)
        Next
        t.Columns.Add("StartDate", GetType(Date))
        t.Columns.Add("EndDate", GetType(Date))
        ' The EndDate value is left out of Add, so it stays DBNull, and the allowance is
        ' open-ended.
        t.Rows.Add("1", "ALLOWANCE", "Monthly", "Active", "ALLHRA", "HOUSING", "120", New Date(2024, 1, 1))
        Using f As New frmEmployeeMstr, closer As New ModalBoxCloser()
            Field(f, "dst_master").SetValue(f, master)
            ' The form is never shown, so the grid is given a BindingContext of its own before its
            ' data is bound. Rows(0) then exists, and its descr cell can be made current for the
            ' double-click handler.
            f.dgvAllowance.BindingContext = New Windows.Forms.BindingContext()
            f.dgvAllowance.DataSource = t
            f.dgvAllowance.CurrentCell = f.dgvAllowance.Rows(0).Cells("descr")
            Run(f, "dgvAllowance_DoubleClick", f, EventArgs.Empty)
            Assert.Equal(New Date(2024, 1, 1), f.dtpADStart.Value.Date)
            Assert.Equal("HOUSING", f.txt_allo_descr.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExperienceEntryKeepsTheDatesPickedOnItsTab()
        Dim ds As New DataSet
        Dim t = ds.Tables.Add("hr_exper_tran")
        For Each c In {"Emp_No", "code", "Company", "DATEFROM", "DATETO", "COUNTRY", "DESG", "WORK_N", "LEAVE_R"}
            t.Columns.Add(c)
        Next
        t.Columns.Add("trn", GetType(Integer))
        t.Columns.Add("img", GetType(Byte()))
        Using f As New frmEmployeeMstr, closer As New ModalBoxCloser()
            SetEmployee(f, ds)
            ' The experience table starts empty, so the save must add row 0. DATEFROM and DATETO
            ' are untyped, and they are expected to hold the picked dates as text formatted with
            ' GlobalDatedFromat.
            f.dtpFromDate.Value = New Date(2015, 2, 1)
            f.dtpToDate.Value = New Date(2019, 8, 31)
            Run(f, "btn_save_exp_Click", f, EventArgs.Empty)
            Assert.Equal(Format(New Date(2015, 2, 1), GlobalDatedFromat), t.Rows(0)("DATEFROM"))
            Assert.Equal(Format(New Date(2019, 8, 31), GlobalDatedFromat), t.Rows(0)("DATETO"))
        End Using
    End Sub

    <Fact>
    Public Sub HrCalendarRefusesANewEntryEndingBeforeItStarts()
        Using f As New frmHRCalenderMstr, closer As New ModalBoxCloser()
            f.txtDesc.Text = "EID HOLIDAY"
            f.dtpFromDate.Value = New Date(2024, 4, 12)
            ' The end, 10 April, is two days before the start, 12 April. ValidateData must return
            ' False, and the closer shuts any message box it shows.
            f.dtpToDate.Value = New Date(2024, 4, 10)
            Assert.False(CBool(Run(f, "ValidateData")))
        End Using
    End Sub

    <Fact>
    Public Sub GradePercentTakesTwoDecimalsAndNoMore()
        Using f As New frmGradeMstr
            f.txtPerc.Text = "12.5"
            ' With "12.5" and the caret at the end (4), a "0" is the second decimal and must pass
            ' (Handled False). With "12.50" and the caret at 5, a "7" would be a third decimal and
            ' must be swallowed (Handled True).
            f.txtPerc.SelectionStart = 4
            Dim second As New Windows.Forms.KeyPressEventArgs("0"c)
            Run(f, "txtPerc_KeyPress", f.txtPerc, second)
            Assert.False(second.Handled)
            f.txtPerc.Text = "12.50"
            f.txtPerc.SelectionStart = 5
            Dim third As New Windows.Forms.KeyPressEventArgs("7"c)
            Run(f, "txtPerc_KeyPress", f.txtPerc, third)
            Assert.True(third.Handled)
        End Using
    End Sub

End Class
