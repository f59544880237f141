' Maintains the mp_description_master table from one form. A grid lists every row, and
' double-clicking a row copies its id and name into the code and name boxes. Save and Delete act
' on the id in the code box, then clear the fields and reload the grid. Clear puts "0" in the code
' box, so Save inserts a new row unless a row with id 0 exists.
Imports System.Data.SqlClient
Public Class frm_mn_description_master

    Public Sub Clear()
        txt_code.Text = "0"
        txt_name.Text = ""
    End Sub

    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        Clear()
    End Sub

    Private Sub frm_mn_agent_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Clear()
        load_description()
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Try
            Dim con As SqlConnection = GetConnection(60)
            ' The script chooses insert or update on the server by counting rows with @id. For
            ' example, code "0" with no such row inserts only the name, while code "5" with an
            ' existing row 5 updates that row's name.
            Dim sql As String = "declare @counter int ;"
            sql += "set @counter = (select count(*) from mp_description_master where id=@id );"
            sql += "if @counter = 0 begin "
            sql += "insert into mp_description_master ( name) values (@name)"
            sql += " end "
            sql += "if @counter > 0 begin "
            sql += "update mp_description_master set name=@name   where id=@id;"
            sql += "end "
            Dim cmd As SqlCommand = New SqlCommand(sql, con)
            cmd.Parameters.AddWithValue("@id", txt_code.Text)
            cmd.Parameters.AddWithValue("@name", txt_name.Text)

            cmd.ExecuteNonQuery()
            con.Dispose()

            ' Clearing before the reload returns the code box to "0", so the next Save starts a
            ' new entry and the grid shows the change just saved.
            Clear()
            load_description()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' If no row is selected, SelectedRows(0) fails and each later line is skipped, so the
        ' boxes keep their values.
        On Error Resume Next

        Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
        txt_code.Text = row.Cells("id").Value
        txt_name.Text = row.Cells("name").Value

    End Sub
    Sub load_description()
        Try
            Dim con As SqlConnection = GetConnection(60)
            Dim sql_select As String = "select * from mp_description_master;"
            Dim cmd_select As SqlCommand = New SqlCommand(sql_select, con)
            Dim dt As New DataTable
            ' The grid binds to every column returned, which supplies the "id" and "name" cells
            ' read on double-click.
            dt.Load(cmd_select.ExecuteReader())
            DataGridView1.DataSource = dt
            con.Close()
            con.Dispose()
            cmd_select.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        Try
            If MsgBox("Are you sure , want to delete selected decription?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Dim con As SqlConnection = GetConnection(60)
                Dim sql As String = "delete from mp_description_master where id=@id ;"
                Dim cmd As SqlCommand = New SqlCommand(sql, con)
                ' If the code box is still "0", the delete matches only a row whose id is 0.
                cmd.Parameters.AddWithValue("@id", txt_code.Text)
                cmd.ExecuteNonQuery()
                con.Dispose()
                Clear()
                load_description()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

End Class
