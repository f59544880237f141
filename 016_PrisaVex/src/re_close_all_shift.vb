''' <summary>
''' Closes again each shift in dt (columns ShiftID and branch_code, as the shift end report lists
''' them) through ShiftCloseHelper, showing progress and one result line a shift.
''' </summary>
Public Class re_close_all_shift

    Public Property dt As DataTable

    Private Sub re_close_all_shift_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
        btn_close.Enabled = False
        ProgressBar1.Maximum = dt.Rows.Count
        For Each row As DataRow In dt.Rows
            Dim shiftId As Integer = CInt(Val(mycon.IsNull(row("ShiftID"), 0)))
            Dim branch As String = If(dt.Columns.Contains("branch_code"), CStr(mycon.IsNull(row("branch_code"), Code.Branch_Code)), Code.Branch_Code)
            lbl_status.Text = "Closing shift " & shiftId & "..."
            lbl_status.Refresh()
            Dim result As ShiftCloseResult = ShiftCloseHelper.CloseShiftDetailed(shiftId, branch)
            ListBox1.Items.Add("Shift " & shiftId & ": " & If(Not result.Success, "failed - " & result.UserMessage,
                               If(result.HasAccountingWarning, "closed, " & result.AccountingWarning, "closed")))
            ProgressBar1.Value += 1
            ListBox1.Refresh()
        Next
        lbl_status.Text = "Done."
        btn_close.Enabled = True
    End Sub

End Class
