''' <summary>
''' Lets the user choose a day, month or year unit and type a non-negative amount. Confirming, by
''' the first button or the Enter key, stores the unit in DateInterval and sets DialogResult to OK.
''' The second button or Escape sets Cancel. If no option is checked, DateInterval keeps its earlier
''' value.
''' </summary>
Public Class frm_add_date
    Public DateInterval As DateInterval
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If rd_day.Checked Then
            DateInterval = DateInterval.Day
        End If
        If rd_month.Checked Then
            DateInterval = DateInterval.Month
        End If
        If rd_year.Checked Then
            DateInterval = DateInterval.Year
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Text that is not a number, including an empty box, becomes 0. That assignment raises
        ' TextChanged again, and the new text then passes this check.
        If Not IsNumeric(TextBox1.Text) Then
            TextBox1.Text = 0
            Exit Sub
        End If
        ' A negative entry such as -5 is rewritten as 5.
        If CDbl(TextBox1.Text) < 0 Then
            TextBox1.Text = Math.Abs(CDbl(TextBox1.Text))
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_add_date_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Key code 13 is Enter and 27 is Escape; each reuses the matching button handler.
            Case 13
                Button1_Click(sender, New System.EventArgs)
            Case 27
                Button2_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Private Sub rd_day_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_day.CheckedChanged
        ' Picking a unit moves focus to the amount box.
        TextBox1.Focus()
    End Sub

    Private Sub rd_month_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_month.CheckedChanged
        TextBox1.Focus()
    End Sub

    Private Sub rd_year_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_year.CheckedChanged
        TextBox1.Focus()
    End Sub
End Class
