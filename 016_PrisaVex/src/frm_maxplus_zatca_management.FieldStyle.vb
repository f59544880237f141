' Two shared helpers give combo and date fields the same white background, caption, fill docking
' and one-pixel margin, then set a dropdown-list style or a short date format with a checkbox.
Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    ''' <summary>
    ''' Being Shared, it changes only the field passed in, so it can style any combo field.
    ''' </summary>
    Private Shared Sub ConfigureComboField(
        field As MaxBootstrapWinFormsControls.usrBsComboField,
        caption As String
    )

        field.BackColor = Color.White
        field.Caption = caption
        field.Dock = DockStyle.Fill
        field.DropDownStyle = ComboBoxStyle.DropDownList
        field.Margin = New Padding(1)

    End Sub

    Private Shared Sub ConfigureDateField(
        field As MaxBootstrapWinFormsControls.usrBsDateField,
        caption As String
    )

        field.BackColor = Color.White
        field.Caption = caption
        field.Dock = DockStyle.Fill
        field.Format = DateTimePickerFormat.Short
        field.Margin = New Padding(1)
        field.ShowCheckBox = True

    End Sub

End Class
