' Supports the employee master form's delete flow and its field-entry handlers. DeleteBtn_Click
' first calls CheckUsed_Employee, which counts salary detail rows for the employee code and warns
' when any exist. Only when none exist and the user confirms does it delete the employee row and
' its related transaction rows in one batch, then call Find_Employee("0"). Validating handlers
' coerce the numeric fields to 0 when their text is non-numeric or negative. Typing a full name
' fills the first and last name boxes, and each employee code change calls Find_acc_ref.
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class frmEmployeeMstr
    Inherits MyFrmStyle

    ''' <summary>
    ''' Returns True when salary slips exist for emp_no; on an exception it shows the error and
    ''' returns True, so the caller does not treat an unchecked employee as unused.
    ''' </summary>
    Public Function CheckUsed_Employee(ByVal emp_no As String) As Boolean
        Try
            Dim store_msg As String = Nothing
            Dim cmd As SqlCommand
            Dim sql As String = ""
            Dim cn As SqlConnection = GetConnection(60)
            sql &= "select count(*) as counter,'Slip Salary' as used from hr_salary_details where emp_no=@emp_no;"


            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@emp_no", emp_no)
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds)
            ' Folds every returned result set into the first table so the row loop below sees them
            ' all; the query here issues a single select.
            For Each dt As DataTable In ds.Tables
                ds.Tables(0).Merge(dt, True)
            Next
            For Each dr As DataRow In ds.Tables(0).Rows
                ' Each row with a positive count adds a line such as "Slip Salary  3 Record" to
                ' the warning text.
                If dr("counter") > 0 Then
                    store_msg = store_msg & dr("used") & "  " & dr("counter") & " Record" & vbNewLine
                End If

            Next
            ' store_msg stays Nothing only when no row had a positive count, which is the sole
            ' path that reports the employee as unused.
            If IsNothing(store_msg) Then
                Return False
            Else
                MsgBox("Its Already Used :" & vbNewLine & store_msg, Nothing, Nothing, MsgBoxStyle.Exclamation)
                Return True

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return True
        End Try
    End Function

    Private Sub cmb_employee_type_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_employee_type.SelectedIndexChanged

    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        ' With an empty code box the click does nothing.
        If txt_emp_code.Text <> "" Then
            ' Stops both when salary slips exist and when the check itself failed, since both
            ' return True.
            If CheckUsed_Employee(txt_emp_code.Text) Then Return
            If MsgBox("are you sure want to delete current employee file?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.No Then Exit Sub
            ' All seven statements run as one batch on one command, sharing the single @emp_no
            ' parameter.
            Dim sql As String = "delete from   HR_EMPLOYEE  where Emp_no=@emp_no;"
            sql &= "delete from HR_DEPENDENT_TRAN where emp_no=@emp_no;"
            sql &= "delete from hr_qual_tran where emp_no=@emp_no;"
            sql &= "delete from hr_exper_tran where emp_no=@emp_no;"
            sql &= "delete from hr_doc_tran where emp_no=@emp_no;"
            sql &= "delete from HR_AlloDed_TRAN where emp_no=@emp_no;"
            sql &= "delete from HR_Language_TRAN where emp_no=@emp_no;"

            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@emp_no", txt_emp_code.Text)
            cmd.ExecuteNonQuery()
            Find_Employee("0")
        End If
    End Sub

    Private Sub txt_full_name_TextChanged(sender As Object, e As EventArgs) Handles txt_full_name.TextChanged
        ' The focus test limits the split to user typing, so text set by code does not overwrite
        ' the name parts.
        If txt_full_name.Focused = True Then
            ' For "John Paul Smith" the first name becomes "John" and the last "Smith", and middle
            ' words are dropped. A single word leaves both boxes unchanged.
            Dim ss() As String = txt_full_name.Text.ToString.Split(" "c)
            If ss.Length > 1 Then
                txt_first_name.Text = ss(0)
                txt_last_name.Text = ss(ss.Length - 1)
            End If
        End If


    End Sub


    Private Sub txt_basic_salary_TextChanged(sender As Object, e As EventArgs) Handles txt_basic_salary.TextChanged
    End Sub

    Private Sub txt_basic_salary_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_basic_salary.Validating
        ' Non-numeric text such as "abc" becomes 0, and then "-5" also becomes 0 while "12.5" is
        ' kept. e.Cancel is never set, so focus can always leave.
        If IsNumeric(txt_basic_salary.Text) = False Then txt_basic_salary.Text = 0
        If IsNumeric(txt_basic_salary.Text) Then
            If txt_basic_salary.Text < 0 Then txt_basic_salary.Text = 0
        End If
    End Sub

    Private Sub txtWorkingHr_TextChanged(sender As Object, e As EventArgs) Handles txtWorkingHr.TextChanged

    End Sub

    Private Sub txtWorkingHr_Validating(sender As Object, e As CancelEventArgs) Handles txtWorkingHr.Validating
        ' Applies the same non-numeric and negative-to-zero rule as the basic salary box.
        If IsNumeric(txtWorkingHr.Text) = False Then txtWorkingHr.Text = 0
        If IsNumeric(txtWorkingHr.Text) Then
            If txtWorkingHr.Text < 0 Then txtWorkingHr.Text = 0
        End If
    End Sub

    Private Sub txtFixedOTHr_TextChanged(sender As Object, e As EventArgs) Handles txtFixedOTHr.TextChanged

    End Sub

    Private Sub txtFixedOTHr_Validating(sender As Object, e As CancelEventArgs) Handles txtFixedOTHr.Validating
        ' Applies the same zero-coercion rule to the fixed overtime hours.
        If IsNumeric(txtFixedOTHr.Text) = False Then txtFixedOTHr.Text = 0
        If IsNumeric(txtFixedOTHr.Text) Then
            If txtFixedOTHr.Text < 0 Then txtFixedOTHr.Text = 0
        End If
    End Sub

    Private Sub txt_emp_code_TextChanged(sender As Object, e As EventArgs) Handles txt_emp_code.TextChanged
        ' Runs on every text change, including text set by code.
        Find_acc_ref(txt_emp_code.Text)
    End Sub
End Class

Public Class Values1
    Public OldValue As String
    Public NewValue As String
End Class
