''' <summary>
''' Adds or edits a package group of an item: its name, button and font colours, and whether the
''' POS asks for the employee, lets the package price change, and lets the quantity change.
''' The item master reads the controls after OK.
''' </summary>
Public Class pop_add_package_groups

    Private Sub color_Click(sender As Object, e As EventArgs) Handles btn_color.Click, btn_font_color.Click
        Dim btn As Button = CType(sender, Button)
        Using dlg As New ColorDialog With {.Color = btn.BackColor}
            If dlg.ShowDialog(Me) = DialogResult.OK Then btn.BackColor = dlg.Color
        End Using
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Trim(txt_group_name.Text) = "" Then
            txt_group_name.Focus()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
    End Sub

End Class
