' Maintains rows of sc_stationary_publisher, each a publisher code with a name, through two text
' boxes. FindAuthor is the one read path: lookup, save and delete all end by calling it, so the
' boxes always show what the database holds afterwards. Save writes the row with a single SQL
' batch that inserts or updates, and delete removes the row whose code is in txt_code.
Imports System.Data.SqlClient
Imports System.Data
Public Class frm_publiser
    Public Function Connect() As SqlConnection
        Return GetConnection(60)
    End Function
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        txt_code.Text = ""
        txt_name.Text = ""
    End Sub
    ''' <summary>
    ''' Empties both boxes before querying, so an unknown code or a failed query leaves the form
    ''' blank rather than showing the previous publisher; only the first matching row is used.
    ''' </summary>
    Sub FindAuthor(ByVal publusher_code As String)
        Try
            txt_code.Text = ""
            txt_name.Text = ""
            Dim sql As String = "select * from sc_stationary_publisher where publusher_code=@publusher_code;"
            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@publusher_code", publusher_code)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                txt_code.Text = publusher_code
                ' A NULL name is shown as an empty string through mycon.IsNull.
                txt_name.Text = CStr(mycon.IsNull(dt.Rows(0)("name"), ""))
            End If
            dt.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim sql As String
        Try

            ' sql starts as Nothing, which VB string concatenation treats as empty, so the batch
            ' begins here.
            sql += "declare @counter int ;"
            Dim code As String = txt_code.Text
            If txt_code.Text = "" Then
                ' A blank code means a new publisher, so a code is generated and saved instead of
                ' an empty one.
                code = Auto_Generate("PUBL")
            End If

            ' One server round trip chooses the action: for code "P1" with no row the count is 0
            ' and the batch inserts ("P1", name), while an existing "P1" gives a count of 1 and
            ' only its name is updated.
            sql += " set @counter = (select count(publusher_code) from sc_stationary_publisher where publusher_code=@publusher_code)"
            sql += "if @counter = 0 begin insert into  sc_stationary_publisher (publusher_code,name) values (@publusher_code,@name)   ; end "
            sql += "if @counter  > 0 begin  update sc_stationary_publisher set name =@name where publusher_code=@publusher_code ; end  "


            Dim cmd As New SqlClient.SqlCommand(sql, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@publusher_code", code)
            cmd.Parameters.AddWithValue("@name", txt_name.Text)
            cmd.ExecuteNonQuery()

            ' Reloading by code puts a generated code into txt_code, so a second save updates that
            ' row instead of generating another.
            FindAuthor(code)

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim frm As New pop_find
        frm.Find("select publusher_code,name", "sc_stationary_publisher", "", "", 1, {"publusher_code", "name"})
        If frm.ShowDialog = DialogResult.OK Then
            ' Only the selected row's code is taken from the dialog; the name is reread from the
            ' database by FindAuthor.
            FindAuthor(CStr(mycon.IsNull(frm.DataGridRow.Cells("publusher_code").Value, "")))
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try

            If MsgBox("Are you sure want to delete ?!", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim sql As String = " delete from  sc_stationary_publisher where publusher_code=@publusher_code ;"
                Dim cmd As New SqlClient.SqlCommand(sql, Connect)
                cmd.CommandType = CommandType.Text
                ' The code in the box is used as it stands; a blank box matches only rows whose
                ' code is empty.
                cmd.Parameters.AddWithValue("@publusher_code", txt_code.Text)
                cmd.ExecuteNonQuery()
                ' Clears the form, because FindAuthor empties both boxes before it searches.
                FindAuthor("")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

End Class
