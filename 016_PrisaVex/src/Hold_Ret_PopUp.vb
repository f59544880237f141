' Shows a picker of held bills that have not yet been retrieved, read from hold_trans together
' with the name of the user who held each one. Load fills a DataSet and binds it to the grid. The
' OK button, a double-click and the Enter key all set DialogResult.OK, but only when a row is
' selected. The Cancel button and the Escape key set DialogResult.Cancel.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Public Class Hold_Ret_PopUp
    Public shift_id As Integer
    Private Sub Hold_Ret_PopUp_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        DataGridView1.Focus()
    End Sub

    Private Sub Hold_Ret_PopUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim con As SqlClient.SqlConnection
            Dim strSQL As String
            con = GetConnection(60)
            ' Rows are listed only when Retr is null or anything other than 'Y', so retrieved
            ' holds drop out. The correlated subquery looks up the user name for each row's
            ' usr_id.
            strSQL = "select Hold_id as [ID],Bill_no as [Bill Number],Hold_Remark as [Remark],(select usermast.User_Name from usermast where usermast.user_id=usr_id) from hold_trans where  isnull(Retr,'N')<>'Y'"
            Dim ds As New DataSet
            Dim cmd As New SqlClient.SqlCommand(strSQL, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@usr_id", usr_id)
            cmd.Parameters.AddWithValue("@shift_id", shift_id)

            Dim da As New SqlClient.SqlDataAdapter(cmd)
            ' The table name "hold_trans" must match the DataMember set below, or the grid binds
            ' to nothing.
            da.Fill(ds, "hold_trans")
            con.Close()
            con.Dispose()
            cmd.Dispose()
            DataGridView1.DataMember = "hold_trans"
            DataGridView1.DataSource = ds

        Catch sqEx As System.Data.SqlClient.SqlException
            ' Only SQL errors are caught here, and the grid then stays unbound. Any other
            ' exception escapes the Load handler.
            MsgBox(sqEx.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' With no selected row, the click does nothing and the form stays open. When the form is
        ' shown modally, setting DialogResult closes it.
        If DataGridView1.SelectedRows.Count > 0 Then
            DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button11.Click
        DialogResult = DialogResult.Cancel
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Double-click and Enter reuse the OK handler, so the same selected-row check applies to
        ' them.
        Button24_Click(sender, New EventArgs())
    End Sub
    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button24_Click(sender, New EventArgs())
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If DataGridView1.SelectedRows.Count > 0 Then

            Else
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
