''' <summary>
''' Chooses the display language (hr_language_master); the shell reads ListBox1's selected row
''' (language_master_id, language_en_name) after OK and translates the open screens.
''' </summary>
Public Class frm_select_language

    ''' <summary>
    ''' A Nothing connection ends the load quietly, leaving the list empty and giving OK nothing to
    ''' select.
    ''' </summary>
    Private Sub frm_select_language_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select language_master_id, language_en_name from hr_language_master order by language_master_id;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    ListBox1.DisplayMember = "language_en_name"
                    ListBox1.ValueMember = "language_master_id"
                    ListBox1.DataSource = dt
                    ' DisplayMember and ValueMember are set before DataSource, so SelectedValue
                    ' can preselect the row whose language_master_id equals
                    ' default_language_master_id.
                    ListBox1.SelectedValue = default_language_master_id
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the list confirms as OK does; with no row selected the dialog stays open.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, ListBox1.DoubleClick
        If ListBox1.SelectedItem Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
