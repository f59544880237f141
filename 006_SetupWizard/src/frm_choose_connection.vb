''' <summary>
''' Lists the saved connections of the chosen licence type; the user picks one, or adds, edits or
''' removes one. After OK the caller reads connection.
''' </summary>
Public Class frm_choose_connection

    ''' <summary>
    ''' Licence type of the listed connections; Nothing lists all.
    ''' </summary>
    Public SelectedLicenseTypes As String
    ''' <summary>
    ''' Set only when the user confirms a selection with OK or a double click, just before the
    ''' dialog closes with OK; the caller should read it only after an OK result.
    ''' </summary>
    Public connection As MyRegistery.SolviLorConnection
    ''' <summary>
    ''' Kept in the same order as ListBox1's items, so a list-box index is also an index into this
    ''' list; load_connection_list rebuilds both together.
    ''' </summary>
    Private connections As New List(Of MyRegistery.SolviLorConnection)

    Private Sub load_connection_list()
        connections = frm_conn.Get_All_Connections(SelectedLicenseTypes)
        ' An empty list stands in for a missing result, so the loop below and SelectedConnection
        ' still work.
        If connections Is Nothing Then connections = New List(Of MyRegistery.SolviLorConnection)
        ListBox1.Items.Clear()
        For Each saved In connections
            ' The text is only for display; selection goes by index, so two entries with the same
            ' text still map to different connections.
            ListBox1.Items.Add(saved.Connection_Name & "  (" & saved.Server_Name & " / " & saved.Database_Name & ")")
        Next
        ' Preselecting the first entry lets OK work at once; with no entries SelectedIndex stays
        ' -1 and OK, edit and remove do nothing.
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
    End Sub

    Private Function SelectedConnection() As MyRegistery.SolviLorConnection
        If ListBox1.SelectedIndex < 0 Then Return Nothing
        Return connections(ListBox1.SelectedIndex)
    End Function

    ''' <summary>
    ''' The button and a double click on the list share this handler.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click, ListBox1.DoubleClick
        If ListBox1.SelectedIndex < 0 Then Return
        connection = SelectedConnection()
        DialogResult = DialogResult.OK
    End Sub

    Private Sub chk_add_Click(sender As Object, e As EventArgs) Handles chk_add.Click
        ' The click resets the check state, so the control behaves like a push button.
        chk_add.Checked = False
        Using editor As New frmaddnewconnection
            If editor.ShowDialog(Me) = DialogResult.OK Then
                ' A new entry gets the running program's version, the listed licence type or
                ' "RETA" when all types are listed, and an empty application path; the password is
                ' stored untrimmed.
                frm_conn.Add_New_Connection(editor.txt_connection_name.Text.Trim(), editor.cmb_server.Text.Trim(), editor.cmb_database.Text.Trim(), editor.txt_user.Text.Trim(), editor.txt_password.Text, Application.ProductVersion, If(SelectedLicenseTypes, "RETA"), String.Empty)
            End If
        End Using
        ' The list is reloaded even after Cancel, so the selection goes back to the first entry.
        load_connection_list()
    End Sub

    Private Sub chk_edit_Click(sender As Object, e As EventArgs) Handles chk_edit.Click
        chk_edit.Checked = False
        If ListBox1.SelectedIndex < 0 Then Return
        Dim saved = SelectedConnection()
        Using editor As New frmaddnewconnection
            editor.txt_connection_name.Text = saved.Connection_Name
            ' The name identifies the entry passed to Update_Connection, so it cannot be edited
            ' here.
            editor.txt_connection_name.Enabled = False
            editor.cmb_server.Text = saved.Server_Name
            editor.cmb_database.Text = saved.Database_Name
            editor.txt_user.Text = saved.User
            editor.txt_password.Text = saved.Password
            If editor.ShowDialog(Me) = DialogResult.OK Then
                ' Version, application path and licence type are carried over from the saved entry
                ' unchanged.
                frm_conn.Update_Connection(saved.Connection_Name, editor.cmb_server.Text.Trim(), editor.cmb_database.Text.Trim(), editor.txt_user.Text.Trim(), editor.txt_password.Text, saved.Version, saved.App_Path, saved.License_Type)
            End If
        End Using
        load_connection_list()
    End Sub

    Private Sub chk_remove_Click(sender As Object, e As EventArgs) Handles chk_remove.Click
        chk_remove.Checked = False
        If ListBox1.SelectedIndex < 0 Then Return
        Dim saved = SelectedConnection()
        If MsgBox("Remove the saved connection " & saved.Connection_Name & "?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            frm_conn.Delete_Connections(saved.Connection_Name)
            ' The list is reloaded only when the user confirms the removal.
            load_connection_list()
        End If
    End Sub

    Private Sub frm_choose_connection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_connection_list()
        SetupWizardBranding.Apply(Me)
    End Sub
End Class
