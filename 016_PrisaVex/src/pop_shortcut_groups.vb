Imports LanriDex

''' <summary>
''' Edits the style of a POS shortcut group (name, fonts, colours, item layout, rows and columns)
''' in a property grid. The edit works on a copy; OK puts it in Group, Cancel leaves Group as it was.
''' </summary>
Public Class pop_shortcut_groups

    Public Property Group As cl_shortcut

    Private Sub pop_shortcut_groups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Group Is Nothing Then Group = New cl_shortcut(0)
        PropertyGrid1.SelectedObject = cl_shortcut.DeserializeShortcut(cl_shortcut.SerializeShortcut(Group))
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Dim edited As cl_shortcut = CType(PropertyGrid1.SelectedObject, cl_shortcut)
        If String.IsNullOrWhiteSpace(edited.GroupName) Then
            PropertyGrid1.Focus()
            Exit Sub
        End If
        edited.ID = Group.ID
        Group = edited
        DialogResult = DialogResult.OK
    End Sub

End Class
