' Edits an employee's child lists: qualifications, experience, documents, languages and
' allowances/deductions, each kept as a table in the in-memory dst_employee DataSet and edited on
' its own tab. Each list uses the same cycle: a Selected_*_Trn field holds the trn of the row
' being edited, and 0 or less means a new row. Save either adds a row numbered one past the
' table's highest trn or finds the row with the selected trn, copies the controls into it, calls
' AcceptChanges and rebinds the grid. Remove detaches the selected row. Each Clear routine empties
' the tab and resets its selection to 0. Errors in the save, remove and max routines are caught
' and shown in a message box instead of propagating.
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports System.Data.SqlClient


Partial Public Class frmEmployeeMstr
    Inherits MyFrmStyle
    ''' <summary>
    ''' Resetting Selected_Qualification_Trn to 0 makes the next Button6 save add a new row instead
    ''' of overwriting the last one. The qualification combo box is left as it is.
    ''' </summary>
    Public Sub Clear_Qualifications()
        Selected_Qualification_Trn = 0
        txtPassYr.Text = ""
        txtAbb.Text = ""
        txtPerc.Text = ""
        txtStudyYr.Text = ""
        txtTotalYr.Text = ""
        txtUniv.Text = ""
        txtMajor.Text = ""
        txtRemarksQual.Text = ""
        PicQual.Image = Nothing


    End Sub

    ''' <summary>
    ''' Scans every hr_qual_tran row for the largest trn, passing each value through mycon.IsNull
    ''' with 0 as fallback, so a row without a trn yet does not stop the scan. With trn values 1, 2
    ''' and 5 it returns 5; an empty table gives 0. If an error is caught, the message is shown and
    ''' the function ends without Return, so VB returns 0.
    ''' </summary>
    Function Get_Max_Qualification_Trn() As Integer
        Try
            Dim mx As Integer = 0
            For Each r As DataRow In dst_employee.Tables("hr_qual_tran").Rows
                If mycon.IsNull(r.Item("trn"), 0) > mx Then
                    mx = mycon.IsNull(r.Item("trn"), 0)
                End If
            Next
            Return mx
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Clear_Qualifications()
    End Sub
    ''' <summary>
    ''' Saves the qualification tab into hr_qual_tran through the add-or-find path, then clears the
    ''' tab so the next save starts a new row.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Try

            Dim r As DataRow
            If Selected_Qualification_Trn <= 0 Then
                ' The blank row is added before the max scan. Trn values 1, 2 and 5 give the new
                ' row trn 6. Because numbers are max plus one, removing the row with the highest
                ' trn lets its number be handed out again.
                r = dst_employee.Tables("hr_qual_tran").Rows.Add()
                Selected_Qualification_Trn = Get_Max_Qualification_Trn() + 1
            Else
                ' The filter is built from an Integer, for example "trn=6". If no row matches, r
                ' stays Nothing and the first assignment below throws, which the Catch reports;
                ' nothing is written.
                Dim rw() = dst_employee.Tables("hr_qual_tran").Select("trn=" & Selected_Qualification_Trn)
                If rw.Length > 0 Then
                    r = rw(0)
                End If
            End If

            r("Emp_No") = txt_emp_code.Text
            r("CODE") = cmb_qualifications.SelectedValue
            r("ABBS") = txtAbb.Text
            r("PYEAR") = txtPassYr.Text
            r("SYEAR") = txtStudyYr.Text
            ' Percentage and total years go through mycon.IsNull with 0 as fallback, while pass
            ' and study years are stored as the raw text.
            r("PERC") = mycon.IsNull(txtPerc.Text, 0)
            r("Total_Year") = mycon.IsNull(txtTotalYr.Text, 0)
            r("UNI") = txtUniv.Text
            r("REMARK") = txtRemarksQual.Text
            r("Major_Activity") = txtMajor.Text
            r("trn") = Selected_Qualification_Trn
            ' The picture is saved as bytes in its own RawFormat rather than re-encoded. With no
            ' picture, the column is set to DBNull.
            If Not IsNothing(PicQual.Image) Then
                Dim ms As New MemoryStream
                PicQual.Image.Save(ms, PicQual.Image.RawFormat)
                r("img") = ms.ToArray
                ms.Close()
                ms.Dispose()
            Else
                r("img") = DBNull.Value
            End If
            ' AcceptChanges commits every table in dst_employee, so afterwards no row carries an
            ' Added or Modified state. The edit survives only as the table's current contents.
            dst_employee.AcceptChanges()

            ' Reassigning DataSource and DataMember rebinds the grid so it shows the table's
            ' current rows.
            dgvQualification.DataSource = dst_employee
            dgvQualification.DataMember = "hr_qual_tran"

            Clear_Qualifications()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the hr_qual_tran row whose trn matches the selection. With no selection, or no
    ''' matching row, nothing changes and the selection stays as it was.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Try

            If Selected_Qualification_Trn <= 0 Then
                Exit Sub
            End If
            Dim rw() = dst_employee.Tables("hr_qual_tran").Select("trn=" & Selected_Qualification_Trn)
            Dim r As DataRow
            If rw.Length > 0 Then
                r = rw(0)
                ' Rows.Remove detaches the row at once rather than marking it Deleted, so it is
                ' already gone from the table when AcceptChanges runs.
                dst_employee.Tables("hr_qual_tran").Rows.Remove(r)
                dst_employee.AcceptChanges()
                dgvQualification.DataSource = dst_employee
                dgvQualification.DataMember = "hr_qual_tran"
                Clear_Qualifications()
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Both date pickers are set to the current time. The selection reset to 0 makes the next
    ''' btn_save_exp add a row.
    ''' </summary>
    Sub Clear_Experiance()
        Selected_Experiance_Trn = 0
        txtExper.Text = ""
        txtCompany.Text = ""
        txtCountry.Text = ""
        txtWorkNature.Text = ""
        txtLeaveReason.Text = ""
        txtDesigPrev.Text = ""
        dtpFromDate.Value = Now()
        dtpToDate.Value = Now()
        PicExper.Image = Nothing
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles btn_clear_exp.Click
        Clear_Experiance()
    End Sub
    ''' <summary>
    ''' Same scan as Get_Max_Qualification_Trn, over hr_exper_tran. An empty table or a caught error
    ''' yields 0, so the first new row gets trn 1.
    ''' </summary>
    Function Get_Max_Experiance_Trn() As Integer
        Try
            Dim mx As Integer = 0
            For Each r As DataRow In dst_employee.Tables("hr_exper_tran").Rows
                If mycon.IsNull(r.Item("trn"), 0) > mx Then
                    mx = mycon.IsNull(r.Item("trn"), 0)
                End If
            Next
            Return mx
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Saves the experience tab into hr_exper_tran along the same add-or-find path as the
    ''' qualification save, then clears the tab.
    ''' </summary>
    Private Sub btn_save_exp_Click(sender As Object, e As EventArgs) Handles btn_save_exp.Click
        Try

            Dim r As DataRow
            If Selected_Experiance_Trn <= 0 Then
                r = dst_employee.Tables("hr_exper_tran").Rows.Add()
                Selected_Experiance_Trn = Get_Max_Experiance_Trn() + 1
            Else
                ' If no row has this trn, r stays Nothing and the assignments below throw into the
                ' Catch.
                Dim rw() = dst_employee.Tables("hr_exper_tran").Select("trn=" & Selected_Experiance_Trn)
                If rw.Length > 0 Then
                    r = rw(0)
                End If
            End If

            r("Emp_No") = txt_emp_code.Text
            r("code") = mycon.IsNull(txtExper.Text, "")
            r("Company") = txtCompany.Text

            ' Dates are stored as strings formatted with GlobalDatedFromat, not as DateTime
            ' values.
            r("DATEFROM") = Format(dtpFromDate.Value, GlobalDatedFromat)
            r("DATETO") = Format(dtpToDate.Value, GlobalDatedFromat)
            r("COUNTRY") = mycon.IsNull(txtCountry.Text, "")

            r("DESG") = mycon.IsNull(txtDesigPrev.Text, "")
            r("WORK_N") = mycon.IsNull(txtWorkNature.Text, "")
            r("LEAVE_R") = mycon.IsNull(txtLeaveReason.Text, "")


            r("trn") = Selected_Experiance_Trn

            If Not IsNothing(PicExper.Image) Then
                Dim ms As New MemoryStream
                PicExper.Image.Save(ms, PicExper.Image.RawFormat)
                r("img") = ms.ToArray
                ms.Close()
                ms.Dispose()
            Else
                r("img") = DBNull.Value
            End If
            dst_employee.AcceptChanges()

            dgvExperience.DataSource = dst_employee
            dgvExperience.DataMember = "hr_exper_tran"

            Clear_Experiance()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected experience row. With no selection, or no matching trn, nothing happens
    ''' and the tab keeps its contents.
    ''' </summary>
    Private Sub btn_remove_exp_Click(sender As Object, e As EventArgs) Handles btn_remove_exp.Click
        Try

            If Selected_Experiance_Trn <= 0 Then
                Exit Sub
            End If
            Dim rw() = dst_employee.Tables("hr_exper_tran").Select("trn=" & Selected_Experiance_Trn)
            Dim r As DataRow
            If rw.Length > 0 Then
                r = rw(0)
                dst_employee.Tables("hr_exper_tran").Rows.Remove(r)
                dst_employee.AcceptChanges()
                dgvExperience.DataSource = dst_employee
                dgvExperience.DataMember = "hr_exper_tran"
                Clear_Experiance()
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' New documents default to active. dt_doc_alert_date is not reset here, so the next document
    ''' starts with the last alert date shown.
    ''' </summary>
    Public Sub Clear_Document()
        Selected_Document_Trn = 0
        txtDocNo.Text = ""
        txtIssuePlace.Text = ""
        txtTotalDoc.Text = ""
        txtRemarksDoc.Text = ""
        dtpIssueDate.Value = Now()
        dtpExpireDate.Value = Now()
        txtPlaceDesc.Text = ""
        PicDocument.Image = Nothing
        chk_doc_active.Checked = True

    End Sub

    Private Sub btn_clear_doc_Click(sender As Object, e As EventArgs) Handles btn_clear_doc.Click
        Clear_Document()
    End Sub
    ''' <summary>
    ''' Same max-trn scan over hr_doc_tran; 0 on an empty table or a caught error.
    ''' </summary>
    Function Get_Max_Document_Trn() As Integer
        Try
            Dim mx As Integer = 0
            For Each r As DataRow In dst_employee.Tables("hr_doc_tran").Rows
                If mycon.IsNull(r.Item("trn"), 0) > mx Then
                    mx = mycon.IsNull(r.Item("trn"), 0)
                End If
            Next
            Return mx
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Saves the document tab into hr_doc_tran through the same add-or-find path, storing the
    ''' document combo's SelectedValue as Code.
    ''' </summary>
    Private Sub btn_save_doc_Click(sender As Object, e As EventArgs) Handles btn_save_doc.Click
        Try

            Dim r As DataRow
            If Selected_Document_Trn <= 0 Then
                r = dst_employee.Tables("hr_doc_tran").Rows.Add()
                Selected_Document_Trn = Get_Max_Document_Trn() + 1
            Else
                Dim rw() = dst_employee.Tables("hr_doc_tran").Select("trn=" & Selected_Document_Trn)
                If rw.Length > 0 Then
                    r = rw(0)
                End If
            End If

            r("Emp_No") = txt_emp_code.Text
            r("Code") = cmb_document.SelectedValue
            r("DOC_NO") = mycon.IsNull(txtDocNo.Text, "")
            ' Issue, expiry and alert dates are all written as GlobalDatedFromat strings.
            r("ISS_DATE") = Format(dtpIssueDate.Value, GlobalDatedFromat)
            r("EXP_DATE") = Format(dtpExpireDate.Value, GlobalDatedFromat)
            r("alert_date") = Format(dt_doc_alert_date.Value, GlobalDatedFromat)
            r("ISS_PLACE") = mycon.IsNull(txtIssuePlace.Text, "")
            r("DESCR") = mycon.IsNull(txtPlaceDesc.Text, "")
            r("REMARKS") = mycon.IsNull(txtRemarksDoc.Text, "")
            r("active") = chk_doc_active.Checked
            ' Both REMARKS and DocDesc receive the text of txtRemarksDoc.
            r("DocDesc") = mycon.IsNull(txtRemarksDoc.Text, "")

            r("trn") = Selected_Document_Trn

            If Not IsNothing(PicDocument.Image) Then
                Dim ms As New MemoryStream
                PicDocument.Image.Save(ms, PicDocument.Image.RawFormat)
                r("img") = ms.ToArray
                ms.Close()
                ms.Dispose()
            Else
                r("img") = DBNull.Value
            End If
            dst_employee.AcceptChanges()

            dgvDocument.DataSource = dst_employee
            dgvDocument.DataMember = "hr_doc_tran"

            Clear_Document()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected hr_doc_tran row and clears the tab. Without a matching row, nothing
    ''' changes.
    ''' </summary>
    Private Sub btn_remove_doc_Click(sender As Object, e As EventArgs) Handles btn_remove_doc.Click
        Try

            If Selected_Document_Trn <= 0 Then
                Exit Sub
            End If
            Dim rw() = dst_employee.Tables("hr_doc_tran").Select("trn=" & Selected_Document_Trn)
            Dim r As DataRow
            If rw.Length > 0 Then
                r = rw(0)
                dst_employee.Tables("hr_doc_tran").Rows.Remove(r)
                dst_employee.AcceptChanges()
                dgvDocument.DataSource = dst_employee
                dgvDocument.DataMember = "hr_doc_tran"
                Clear_Document()
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Only the three ability boxes and the selection are reset. cmbLanguage keeps its text, so
    ''' saving again right away adds another row for the same language.
    ''' </summary>
    Sub Clear_Language()
        Selected_Language_Trn = 0
        chkR.Checked = False
        chkW.Checked = False
        chkS.Checked = False
    End Sub

    Private Sub Button7_Click_1(sender As Object, e As EventArgs) Handles btn_clear_language.Click
        Clear_Language()
    End Sub

    ''' <summary>
    ''' Same max-trn scan over HR_Language_TRAN; 0 on an empty table or a caught error.
    ''' </summary>
    Function Get_Max_Language_Trn() As Integer
        Try
            Dim mx As Integer = 0
            For Each r As DataRow In dst_employee.Tables("HR_Language_TRAN").Rows
                If mycon.IsNull(r.Item("trn"), 0) > mx Then
                    mx = mycon.IsNull(r.Item("trn"), 0)
                End If
            Next
            Return mx
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Saves the language tab into HR_Language_TRAN. The language is stored from the combo box's
    ''' Text rather than a SelectedValue.
    ''' </summary>
    Private Sub btn_save_lang_Click(sender As Object, e As EventArgs) Handles btn_save_lang.Click
        Try

            Dim r As DataRow
            If Selected_Language_Trn <= 0 Then
                r = dst_employee.Tables("HR_Language_TRAN").Rows.Add()
                Selected_Language_Trn = Get_Max_Language_Trn() + 1
            Else
                Dim rw() = dst_employee.Tables("HR_Language_TRAN").Select("trn=" & Selected_Language_Trn)
                If rw.Length > 0 Then
                    r = rw(0)
                End If
            End If

            r("Emp_No") = txt_emp_code.Text
            r("Language") = cmbLanguage.Text
            ' Read, write and speak abilities are stored as the Boolean check states.
            r("ReadL") = chkR.Checked
            r("WriteL") = chkW.Checked
            r("SpeakL") = chkS.Checked
            r("trn") = Selected_Language_Trn
            dst_employee.AcceptChanges()
            dgvLanguage.DataSource = dst_employee
            dgvLanguage.DataMember = "HR_Language_TRAN"

            Clear_Language()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected language row and clears the tab. Without a matching row, nothing
    ''' changes.
    ''' </summary>
    Private Sub btn_remove_lang_Click(sender As Object, e As EventArgs) Handles btn_remove_lang.Click
        Try

            If Selected_Language_Trn <= 0 Then
                Exit Sub
            End If
            Dim rw() = dst_employee.Tables("HR_Language_TRAN").Select("trn=" & Selected_Language_Trn)
            Dim r As DataRow
            If rw.Length > 0 Then
                r = rw(0)
                dst_employee.Tables("HR_Language_TRAN").Rows.Remove(r)
                dst_employee.AcceptChanges()
                dgvLanguage.DataSource = dst_employee
                dgvLanguage.DataMember = "HR_Language_TRAN"
                Clear_Language()
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Switches cmb_allow_ded between the two master lists. Index 0 binds HR_ALLO_MASTER and index
    ''' 1 binds HR_DEDUCT_MASTER, each showing name and keeping code as the value. Any other index
    ''' leaves the current binding.
    ''' </summary>
    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged
        Select Case cmbType.SelectedIndex
            Case 0
                cmb_allow_ded.DataSource = dst_master.Tables("HR_ALLO_MASTER")
                cmb_allow_ded.DisplayMember = "name"
                cmb_allow_ded.ValueMember = "code"

            Case 1
                cmb_allow_ded.DataSource = dst_master.Tables("HR_DEDUCT_MASTER")
                cmb_allow_ded.DisplayMember = "name"
                cmb_allow_ded.ValueMember = "code"

        End Select
    End Sub

    ''' <summary>
    ''' Setting cmbType to index 0 raises SelectedIndexChanged when the index actually changes,
    ''' which rebinds cmb_allow_ded to the allowance list. cmbFrequency and cmbAllowActivate are
    ''' each set twice, and the later values, 3 and 0, are what remain, so the frequency combo must
    ''' hold at least four items.
    ''' </summary>
    Sub Clear_Allowance()
        Selectd_Allow_Trn = 0
        cmbType.SelectedIndex = 0
        cmbFrequency.SelectedIndex = 0
        cmbAllowActivate.SelectedIndex = 0
        dtpADStart.Value = Now()
        dtpADEnding.Value = Now()
        ' The Integer 0 becomes the text "0". That passes the numeric check on save but fails the
        ' greater-than-zero check.
        txt_allo_amt.Text = 0
        txt_allo_descr.Text = ""
        cmbFrequency.SelectedIndex = 3
        cmbAllowActivate.SelectedIndex = 0
    End Sub
    Private Sub Button7_Click_2(sender As Object, e As EventArgs) Handles btn_clear_allo.Click
        Clear_Allowance()
    End Sub
    ''' <summary>
    ''' Same max-trn scan over HR_AlloDed_TRAN; 0 on an empty table or a caught error.
    ''' </summary>
    Function Get_Max_Allow_Trn() As Integer
        Try
            Dim mx As Integer = 0
            For Each r As DataRow In dst_employee.Tables("HR_AlloDed_TRAN").Rows
                If mycon.IsNull(r.Item("trn"), 0) > mx Then
                    mx = mycon.IsNull(r.Item("trn"), 0)
                End If
            Next
            Return mx
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function
    ''' <summary>
    ''' Validates and saves the allowance tab into HR_AlloDed_TRAN. Unlike the other saves it does
    ''' not clear the tab, so Selectd_Allow_Trn keeps the saved trn and pressing save again
    ''' overwrites that row instead of adding one.
    ''' </summary>
    Private Sub btn_save_allo_Click(sender As Object, e As EventArgs) Handles btn_save_allo.Click
        Try
            ' With nothing chosen, the message names the type. If cmbType.Text is neither
            ' ALLOWANCE nor DEDUCTION, the handler exits without a message.
            If IsNothing(cmb_allow_ded.SelectedValue) Then
                Select Case cmbType.Text
                    Case "ALLOWANCE"
                        Code.MsgBox("Please,choose [ALLOWANCE]!",,, MsgBoxStyle.Exclamation)
                    Case "DEDUCTION"
                        Code.MsgBox("Please,choose [DEDUCTION]!",,, MsgBoxStyle.Exclamation)

                End Select
                Exit Sub
            End If
            If IsNothing(cmb_allow_ded.SelectedValue) Then
                Code.MsgBox("Please,enter amt as numeric value!",,, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' Empty text is treated as "0" here. For example, "abc" stops at this check, "0" or
            ' "-5" pass it but stop at the next one, and "150" goes on to be saved.
            If Not IsNumeric(mycon.IsNull(txt_allo_amt.Text, "0")) Then
                Code.MsgBox("Please,enter amt as numeric value!",,, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If mycon.IsNull(txt_allo_amt.Text, "0") <= 0 Then
                Code.MsgBox("Please,enter  [" & cmbType.Text & "]  amt!",,, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            Dim r As DataRow
            If Selectd_Allow_Trn <= 0 Then
                r = dst_employee.Tables("HR_AlloDed_TRAN").Rows.Add()
                Selectd_Allow_Trn = Get_Max_Allow_Trn() + 1
            Else
                Dim rw() = dst_employee.Tables("HR_AlloDed_TRAN").Select("trn=" & Selectd_Allow_Trn)
                If rw.Length > 0 Then
                    r = rw(0)
                End If
            End If

            r("Emp_No") = txt_emp_code.Text
            r("AllowType") = cmbType.Text
            r("Code") = cmb_allow_ded.SelectedValue
            ' Start and end dates are stored as the pickers' display Text, not formatted with
            ' GlobalDatedFromat as on the other tabs.
            r("StartDate") = dtpADStart.Text
            r("EndDate") = dtpADEnding.Text
            r("Frequency") = cmbFrequency.Text
            ' Frequency and Active are stored as the combo boxes' texts.
            r("Active") = cmbAllowActivate.Text
            r("amt") = mycon.IsNull(txt_allo_amt.Text, 0)
            r("descr") = txt_allo_descr.Text

            r("trn") = Selectd_Allow_Trn
            dst_employee.AcceptChanges()
            dgvAllowance.DataSource = dst_employee
            dgvAllowance.DataMember = "HR_AlloDed_TRAN"

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the selected allowance/deduction row. The entry controls are left filled.
    ''' </summary>
    Private Sub btn_remove_allow_Click(sender As Object, e As EventArgs) Handles btn_remove_allow.Click
        Try

            If Selectd_Allow_Trn <= 0 Then
                Exit Sub
            End If
            Dim rw() = dst_employee.Tables("HR_AlloDed_TRAN").Select("trn=" & Selectd_Allow_Trn)
            Dim r As DataRow
            If rw.Length > 0 Then
                r = rw(0)
                ' Selectd_Allow_Trn is reset after removal, so the next save adds a new row and
                ' pressing remove again does nothing.
                dst_employee.Tables("HR_AlloDed_TRAN").Rows.Remove(r)
                Selectd_Allow_Trn = 0
                dst_employee.AcceptChanges()
                dgvAllowance.DataSource = dst_employee
                dgvAllowance.DataMember = "HR_AlloDed_TRAN"

            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Forces the tab control to repaint whenever the form is resized.
    ''' </summary>
    Private Sub frmEmployeeMstr_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TabControl1.Refresh()
    End Sub



    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles chk_transfer_salary.CheckedChanged
        ' sender is read late-bound as the check box, so the bank group is enabled exactly while
        ' salary transfer is ticked.
        gp_bank.Enabled = sender.checked
    End Sub

End Class
