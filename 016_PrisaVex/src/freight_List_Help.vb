''' <summary>
''' Finds a freight company (sys_freight_master) by code, name or country; the freight master loads
''' the current row's freight_code after OK.
''' </summary>
Public Class freight_List_Help

    Private Sub freight_List_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Find_Freight()
    End Sub

    ''' <summary>
    ''' Runs on load and on every change to TXTFIND, and each run binds a new table to the grid;
    ''' when no connection is returned, the previous results stay shown.
    ''' </summary>
    Private Sub Find_Freight()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select freight_code, name, country, contact, tel1 from sys_freight_master where freight_code like @like or name like @like or country like @like order by name;", con)
                    ' The trimmed text is wrapped in wildcards and shared by all three columns, so
                    ' "tr" matches any code, name or country containing it, and empty text lists
                    ' every row.
                    cmd.Parameters.AddWithValue("@like", "%" & TXTFIND.Text.Trim & "%")
                    Dim dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    DataGridView1.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TXTFIND_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Find_Freight()
    End Sub

    ''' <summary>
    ''' OK and a double-click on a cell set the OK result only when a row is current, so the caller
    ''' always has a row to read.
    ''' </summary>
    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click, DataGridView1.CellDoubleClick
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
