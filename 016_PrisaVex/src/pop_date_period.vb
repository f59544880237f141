''' <summary>
''' Asks for a date period: from DateTimePicker1 to DateTimePicker2, which the caller presets and
''' reads after OK.
''' </summary>
Public Class pop_date_period

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If DateTimePicker2.Value.Date < DateTimePicker1.Value.Date Then
            DateTimePicker2.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
