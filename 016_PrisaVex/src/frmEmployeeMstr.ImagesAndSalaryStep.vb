' Stores and clears attachment references and pictures for the employee record's personal,
' dependant, qualification, experience and document tabs, and fills edit fields from grid rows. It
' also looks up the basic salary for a grade and step, and the account reference for an employee.
' The currently selected tab decides which table and key columns the path update and clear methods
' touch. Those methods use the form's shared `conn` through `connect()` and close it when they
' finish. The salary lookup runs after the step code passes validation, and the grid double-click
' handlers reset their section before loading a row.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Data
Imports GreenTechConnections
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing
Imports LanriDex.Connection
Imports LanriDex

Partial Public Class frmEmployeeMstr
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Writes a path into the img column of one row, chosen by the active tab. Personal updates
    ''' HR_EMPLOYEE by employee number alone. Dependants also match on the first-name textbox.
    ''' Qualification, experience and documents also match on a code taken from the qualification
    ''' combo, the experience textbox or the document combo.
    ''' </summary>
    Public Sub Update_DocPath(ByVal emp_code As String, ByVal Path As String)
        Try
            connect()
            Dim sql As String
            Dim code As String = ""
            ' `code` stays "" for the personal and dependant tabs because their statements have no
            ' Code filter.
            If TabControl1.SelectedTab.Name = "TabPagePersonal" Then
                sql = "update HR_EMPLOYEE  set img = @img where Emp_No = @emp_no"
            ElseIf TabControl1.SelectedTab.Name = "TabPageDependants" Then
                sql = "update HR_DEPENDENT_TRAN  set img = @img where Emp_No = @emp_no And FName = @fname"
            ElseIf TabControl1.SelectedTab.Name = "TabPageQualification" Then
                sql = "update hr_qual_tran  set img = @img where Emp_No = @emp_no And Code = @code"
                code = Convert.ToString(cmb_qualifications.SelectedValue)
            ElseIf TabControl1.SelectedTab.Name = "TabPageExperience" Then
                sql = "update hr_exper_tran  set img = @img where Emp_No = @emp_no And Code = @code"
                code = txtExper.Text
            ElseIf TabControl1.SelectedTab.Name = "TabPageDocuments" Then
                sql = "update hr_DOC_tran  set img = @img where Emp_No = @emp_no And Code = @code"
                code = Convert.ToString(cmb_document.SelectedValue)
            End If
            Dim DelCmd As New SqlCommand(sql, conn)
            ' All four parameters are added whatever statement was chosen. A Nothing argument
            ' becomes "" through `If(x, "")`, so no parameter is sent with a null value.
            DelCmd.Parameters.AddWithValue("@img", If(Path, ""))
            DelCmd.Parameters.AddWithValue("@emp_no", If(emp_code, ""))
            DelCmd.Parameters.AddWithValue("@fname", If(txtDepdFName.Text, ""))
            DelCmd.Parameters.AddWithValue("@code", If(code, ""))
            DelCmd.ExecuteNonQuery()
            conn.Close()
        Catch myerror As SqlException
            ' Only SqlException is caught here. When it is, the method returns without reaching
            ' `conn.Close()`.
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    Public Sub DeleteImagePath(ByVal emp_code As String, ByVal sPath As String)
        Try
            connect()
            Dim sql As String
            Dim code As String = ""

            If TabControl1.SelectedTab.Name = "TabPagePersonal" Then
                sql = "update HR_EMPLOYEE  set img = '' where Emp_No = @emp_no And  Img=@img"
            ElseIf TabControl1.SelectedTab.Name = "TabPageDependants" Then
                sql = "update HR_DEPENDENT_TRAN  set img = '' where Emp_No = @emp_no And  Img=@img And FName = @fname"
            ElseIf TabControl1.SelectedTab.Name = "TabPageQualification" Then
                sql = "update hr_qual_tran  set img = '' where Emp_No = @emp_no And  Img=@img And Code = @code"
                code = Convert.ToString(cmb_qualifications.SelectedValue)
            ElseIf TabControl1.SelectedTab.Name = "TabPageExperience" Then
                sql = "update hr_exper_tran  set img = '' where Emp_No = @emp_no And  Img=@img And Code = @code"
                code = txtExper.Text
            ElseIf TabControl1.SelectedTab.Name = "TabPageDocuments" Then
                sql = "update hr_DOC_tran  set img = '' where Emp_No = @emp_no And  Img=@img And Code = @code"
                code = Convert.ToString(cmb_document.SelectedValue)
            End If

            Dim DelCmd As New SqlCommand(sql, conn)
            DelCmd.Parameters.AddWithValue("@img", If(sPath, ""))
            DelCmd.Parameters.AddWithValue("@emp_no", If(emp_code, ""))
            DelCmd.Parameters.AddWithValue("@fname", If(txtDepdFName.Text, ""))
            DelCmd.Parameters.AddWithValue("@code", If(code, ""))
            DelCmd.ExecuteNonQuery()
            conn.Close()
        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Stores the raw bytes of the chosen document picture through the HR_pic_update_doc stored
    ''' procedure. It does nothing when no file was picked in OpenFileDocPic.
    ''' </summary>
    Public Sub UpdatePicDoc()
        If OpenFileDocPic.FileName <> "" Then
            Try
                connect()

                Dim Comm1 As String = "HR_pic_update_doc"
                Dim Command1 As New SqlClient.SqlCommand(Comm1, conn)
                Command1.CommandType = CommandType.StoredProcedure

                ' `ReadAllBytes` loads the whole file into memory, so the byte array is as large
                ' as the file.
                Dim photo1() As Byte = File.ReadAllBytes(OpenFileDocPic.FileName)
                Dim itmID As String
                itmID = cmb_document.SelectedValue

                Command1.Parameters.AddWithValue("@img", photo1)
                Command1.Parameters.AddWithValue("@EMP_NO", Me.txt_emp_code.Text)
                ' `@trn` is always passed as 0 here, not the selected document's trn.
                Command1.Parameters.AddWithValue("@trn", 0)

                Command1.ExecuteNonQuery()
            Catch myerror As SqlException
                MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Exit Sub
            Finally
                ' The Finally block closes the connection on every path, including the early `Exit
                ' Sub` in the Catch.
                If conn IsNot Nothing Then conn.Close()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same flow as UpdatePicDoc for the employee photo, using HR_pic_update with only the image
    ''' and employee number. The connection is closed only on the success path.
    ''' </summary>
    Public Sub UpdatePic()
        If OpenFileEmpPic.FileName <> "" Then
            Try
                connect()

                Dim Comm1 As String = "HR_pic_update"
                Dim Command1 As New SqlClient.SqlCommand(Comm1, conn)
                Command1.CommandType = CommandType.StoredProcedure

                Dim photo1() As Byte = File.ReadAllBytes(OpenFileEmpPic.FileName)
                Dim itmID As String
                itmID = txt_emp_code.Text

                Command1.Parameters.AddWithValue("@img", photo1)
                Command1.Parameters.AddWithValue("@EMP_NO", Me.txt_emp_code.Text)

                Command1.ExecuteNonQuery()
                conn.Close()
            Catch myerror As SqlException
                MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                Exit Sub
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Each DrawToScale variant gives its PictureBox a new Bitmap copied from the source. The box
    ''' therefore keeps its own image even if the caller later disposes `bmp`.
    ''' </summary>
    Private Sub DrawToScale(ByVal bmp As Image)
        Me.PicEmployee.Image = New Bitmap(bmp)
    End Sub


    Private Sub DrawToScalequa(ByVal bmp As Image)
        Me.PicQual.Image = New Bitmap(bmp)
    End Sub

    Private Sub DrawToScaleEXPER(ByVal bmp As Image)
        Me.PicExper.Image = New Bitmap(bmp)
    End Sub

    Private Sub DrawToScaleDOC(ByVal bmp As Image)
        Me.PicDocument.Image = New Bitmap(bmp)
    End Sub

    ''' <summary>
    ''' Loads the double-clicked qualification row into the qualification fields and picture box.
    ''' Clear_Qualifications runs first so that values from a previously loaded row do not remain.
    ''' Any exception, including one from a missing column, is shown in a message box.
    ''' </summary>
    Private Sub dgvQualification_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvQualification.DoubleClick
        Try
            Clear_Qualifications()

            Dim row As DataGridViewRow
            row = Me.dgvQualification.CurrentRow

            ' The row's trn is kept in form state as the selected qualification.
            Selected_Qualification_Trn = row.Cells("trn").Value
            Me.txt_emp_code.Text = row.Cells("Emp_No").Value
            Me.cmb_qualifications.SelectedValue = mycon.IsNull(row.Cells("CODE").Value, "")
            Me.txtAbb.Text = mycon.IsNull(row.Cells("ABBS").Value, "")
            Me.txtPassYr.Text = mycon.IsNull(row.Cells("PYEAR").Value, "")
            Me.txtStudyYr.Text = mycon.IsNull(row.Cells("SYEAR").Value, "")
            Me.txtPerc.Text = mycon.IsNull(row.Cells("PERC").Value, "")
            Me.txtTotalYr.Text = mycon.IsNull(row.Cells("Total_Year").Value, "")
            Me.txtUniv.Text = mycon.IsNull(row.Cells("UNI").Value, "")
            Me.txtRemarksQual.Text = mycon.IsNull(row.Cells("REMARK").Value, "")
            Me.txtMajor.Text = mycon.IsNull(row.Cells("Major_Activity").Value, "")

            Dim img_ As Object = row.Cells("img").Value

            ' The picture is reset before decoding, so a row without an image shows an empty box.
            PicQual.Image = Nothing
            If IsNothing(img_) = False Then
                ' A database null turns into an empty string through ToString, while a byte array
                ' turns into its non-empty type name. This check therefore lets through only
                ' non-null values before the cast to Byte().
                If img_.ToString.Length > 0 Then
                    Dim ImageBytes As Byte() = img_
                    If ImageBytes.Length > 0 Then

                        ' The stream is left open because a Bitmap built from a stream needs that
                        ' stream for as long as the image exists.
                        Dim msTemp As IO.MemoryStream = New IO.MemoryStream(ImageBytes, True)
                        msTemp.Write(ImageBytes, 0, ImageBytes.Length)
                        'this displays our image 
                        PicQual.Image = New Bitmap(msTemp)
                    End If
                    ImageBytes = Nothing
                End If
            End If

        Catch myerror As Exception
            MsgBox(myerror.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only character codes 45 to 57, which are '-', '.', '/' and the digits 0 to 9. For
    ''' example, 'a' (97) is blocked and '5' (53) passes. Backspace (8) is then re-allowed so the
    ''' user can still delete. txtStudyYr and txtPerc below use the same rule.
    ''' </summary>
    Private Sub txtPassYr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassYr.KeyPress
        If (Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtStudyYr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStudyYr.KeyPress
        If (Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub

    Private Sub txtPerc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPerc.KeyPress
        If (Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the experience fields and picture from the double-clicked row. It returns early when
    ''' no row is current. Missing dates fall back to the current time so the date pickers always
    ''' receive a value.
    ''' </summary>
    Private Sub dgvExperience_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvExperience.DoubleClick

        Try
            If IsNothing(Me.dgvExperience.CurrentRow) Then
                Exit Sub
            End If

            Dim row As DataGridViewRow
            row = Me.dgvExperience.CurrentRow


            Clear_Experiance()
            ' Kept as the selected experience trn, with 0 as the fallback for a null cell.
            Selected_Experiance_Trn = mycon.IsNull(row.Cells("trn").Value, 0)
            txtExper.Text = mycon.IsNull(row.Cells("Code").Value, "")
            txtCompany.Text = mycon.IsNull(row.Cells("COMPANY").Value, "")
            txtCountry.Text = mycon.IsNull(row.Cells("COUNTRY").Value, "")
            txtWorkNature.Text = mycon.IsNull(row.Cells("WORK_N").Value, "")
            txtLeaveReason.Text = mycon.IsNull(row.Cells("LEAVE_R").Value, "")
            txtDesigPrev.Text = mycon.IsNull(row.Cells("DESG").Value, "")
            dtpFromDate.Value = mycon.IsNull(row.Cells("DATEFROM").Value, Now)
            dtpToDate.Value = mycon.IsNull(row.Cells("DATETO").Value, Now)

            Dim img_ As Object = row.Cells("img").Value

            PicExper.Image = Nothing
            If IsNothing(img_) = False Then
                If img_.ToString.Length > 0 Then
                    Dim ImageBytes As Byte() = img_
                    If ImageBytes.Length > 0 Then

                        Dim msTemp As IO.MemoryStream = New IO.MemoryStream(ImageBytes, True)
                        msTemp.Write(ImageBytes, 0, ImageBytes.Length)
                        'this displays our image 
                        PicExper.Image = New Bitmap(msTemp)
                    End If
                    ImageBytes = Nothing
                End If
            End If

        Catch myerror As Exception
            MsgBox(myerror.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Document counterpart of the other grid handlers. It has no Try block, so an error reading a
    ''' cell propagates to the caller of the event.
    ''' </summary>
    Private Sub dgvDocument_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDocument.DoubleClick
        If IsNothing(Me.dgvDocument.CurrentRow) Then
            Exit Sub
        End If

        Dim row As DataGridViewRow
        row = Me.dgvDocument.CurrentRow


        Clear_Document()
        Selected_Document_Trn = row.Cells("trn").Value
        txtDocNo.Text = mycon.IsNull(row.Cells("DOC_NO").Value, "")
        txtIssuePlace.Text = mycon.IsNull(row.Cells("DocDesc").Value, "")
        txtTotalDoc.Text = mycon.IsNull(row.Cells("Total_Doc").Value, "")

        txtRemarksDoc.Text = mycon.IsNull(row.Cells("REMARKS").Value, "")
        dtpIssueDate.Value = mycon.IsNull(row.Cells("ISS_DATE").Value, Now)
        dtpExpireDate.Value = mycon.IsNull(row.Cells("EXP_DATE").Value, Now)
        txtPlaceDesc.Text = mycon.IsNull(row.Cells("ISS_PLACE").Value, "")
        ' A null active flag falls back to 0, which leaves the checkbox unchecked.
        chk_doc_active.Checked = mycon.IsNull(row.Cells("active").Value, 0)
        dt_doc_alert_date.Value = mycon.IsNull(row.Cells("alert_date").Value, Now)

        Dim img_ As Object = row.Cells("img").Value

        PicDocument.Image = Nothing
        If IsNothing(img_) = False Then
            If img_.ToString.Length > 0 Then
                Dim ImageBytes As Byte() = img_
                If ImageBytes.Length > 0 Then

                    Dim msTemp As IO.MemoryStream = New IO.MemoryStream(ImageBytes, True)
                    msTemp.Write(ImageBytes, 0, ImageBytes.Length)
                    'this displays our image 
                    PicDocument.Image = New Bitmap(msTemp)
                End If
                ImageBytes = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation before discarding the form only when an employee code is present. With
    ''' an empty code it calls `Find_Employee("0")` directly. Answering No leaves the form
    ''' untouched.
    ''' </summary>
    Private Sub NewBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewBtn.Click
        If txt_emp_code.Text.Length >= 1 Then
            If MsgBox("Are you sure want to clear current employe data ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then Find_Employee("0") Else Exit Sub
        Else
            Find_Employee("0")
        End If
    End Sub

    ''' <summary>
    ''' Holds the grade selected in cmb_grade when the step popup is opened from the keyboard.
    ''' </summary>
    Public Property grade_pup() As String
    ''' <summary>
    ''' Space opens the STEPGRADE popup after recording the current grade in grade_pup. The chosen
    ''' code goes into txtSteps, and `supp_name` fills the step-name box after the popup returns.
    ''' </summary>
    Private Sub txtSteps_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSteps.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Me.grade_pup = cmb_grade.SelectedValue
                Dim popup_event As New Validation
                txtSteps.Text = popup_event.POPUP("STEPGRADE")
                txtStepsName.Text = supp_name
        End Select
    End Sub

    ''' <summary>
    ''' The double-click path opens the same popup but does not refresh grade_pup, so grade_pup
    ''' keeps whatever value it last had.
    ''' </summary>
    Private Sub txtSteps_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSteps.DoubleClick
        Dim popup_event As New Validation
        txtSteps.Text = popup_event.POPUP("STEPGRADE")
        txtStepsName.Text = supp_name
    End Sub

    ''' <summary>
    ''' Runs after focus leaves txtSteps with a non-empty code. An unknown code is cleared and focus
    ''' returns so the user must re-enter it. A known code triggers the salary lookup for the
    ''' current grade and step.
    ''' </summary>
    Private Sub txtSteps_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSteps.Validated
        If txtSteps.Text <> "" Then
            Dim Validate_event As New Validation
            If Validate_event.valid_Entry("STEPS", txtSteps.Text, "sc_mast", "NAME", "code") = False Then
                MsgBox("Wrong STEPS Code", "STEPS Code", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                txtSteps.Text = ""
                txtSteps.Focus()
            Else
                SELECTSALARY()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the salary for the selected grade and step from hr_steps_detail. Only the first
    ''' returned row is used. The value is formatted to three decimals, so 1250.5 becomes
    ''' "1250.500". When no row matches or the salary is null, txt_basic_salary keeps its previous
    ''' text.
    ''' </summary>
    Sub SELECTSALARY()
        Try
            connect()
            Dim sql As String = "select salary from hr_steps_detail where grade=@grade and step=@step"
            Dim SelCmd As New SqlCommand(sql, conn)
            SelCmd.Parameters.AddWithValue("@grade", Convert.ToString(cmb_grade.SelectedValue))
            SelCmd.Parameters.AddWithValue("@step", If(txtSteps.Text, ""))
            Dim Read1 As SqlDataReader = SelCmd.ExecuteReader
            If Read1.HasRows Then
                Read1.Read()
                If Not IsDBNull(Read1.GetValue(0)) Then
                    txt_basic_salary.Text = Format(CDbl(Read1.GetValue(0)), "0.000")
                End If
            End If
            conn.Close()
        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Selects the account-reference combo for an employee. The combo is first set to "0" so that
    ''' an unknown employee number leaves it on that value. When the employee exists, the acc_ref
    ''' column of the first matching row is selected instead.
    ''' </summary>
    Public Sub Find_acc_ref(ByVal empno As String)
        Try
            Dim sql As String = "select * from hr_employee where emp_no=@emp_no;"
            Dim com As New SqlCommand(sql, GetConnection(60))
            com.Parameters.AddWithValue("@emp_no", empno)

            Dim dt As New DataTable
            ' Loading into a DataTable reads the whole result set before any column is accessed by
            ' name.
            dt.Load(com.ExecuteReader)

            cmb_acc_ref.SelectedValue = "0"
            If dt.Rows.Count() > 0 Then

                cmb_acc_ref.SelectedValue = dt.Rows(0).Item("acc_ref")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class
