' Lets the user view, add, rename and delete the rows of lab_operation_status_master.
' Double-clicking a grid row copies its id and name into the text boxes, and Save and Delete both
' act on whatever id is in txt_code. Clear sets that id to 0, so the next save inserts a new row.
' After a successful save or delete, the boxes are cleared and the grid is reloaded from the
' table.
Imports System.Data.SqlClient
Public Class frm_lab_operation_status_master
#Region "M-Vars"
    ''' <summary>
    ''' This is kept as a field so the Finally block in SaveBtn_Click can still dispose it after the
    ''' Catch block has run.
    ''' </summary>
    Dim doc_Transactions As SqlTransaction
#End Region

    Sub load_lab_operation_master()
        ' Any failure is swallowed, so the grid silently keeps its previous contents.
        Try
            Dim Conn As SqlConnection = GetConnection(60)
            Dim sqlstr As String = "select * from lab_operation_status_master;"
            Dim Cmd As New SqlCommand(sqlstr, Conn)
            Dim dt As New DataTable
            dt.Load(Cmd.ExecuteReader)
            '
            DataGridView1.DataSource = dt
            '
            Conn.Close() : Conn.Dispose() : Cmd.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    Sub Clear()
        ' An id of 0 matches no row, so the save query takes its insert branch.
        txt_code.Text = CStr(0)
        txt_name.Text = ""

    End Sub
    Private Sub NewBtn_Click(sender As Object, e As EventArgs) Handles NewBtn.Click
        Clear()
    End Sub

    Private Sub frm_mn_agent_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Clear()
        load_lab_operation_master()
    End Sub

    Private Sub SaveBtn_Click(sender As Object, e As EventArgs) Handles SaveBtn.Click
        Dim MyConnection As SqlConnection = GetConnection(60)
        Dim MyCommand As SqlCommand = MyConnection.CreateCommand

        Try


            doc_Transactions = MyConnection.BeginTransaction()
            MyCommand.Connection = MyConnection
            MyCommand = MyConnection.CreateCommand
            ' ADO.NET rejects a command on a connection with a pending transaction unless the
            ' command is enrolled in that transaction.
            MyCommand.Transaction = doc_Transactions
            '


            '
            MyCommand.Parameters.Clear()

            Dim sqlstr As String
            sqlstr = "declare @counter int ;"

            ' This is an upsert. For example, with txt_code "0" the counter is 0 and only the name
            ' is inserted, so the table supplies the id. With an existing id such as "7" the
            ' counter is 1 and that row's name is updated.
            sqlstr = sqlstr & "set @counter = (select count(*) from lab_operation_status_master where status_id=@status_id );"
            sqlstr = sqlstr & "if @counter = 0 begin "
            sqlstr = sqlstr & "insert into lab_operation_status_master (  status_name) values (  @status_name)"
            sqlstr = sqlstr & " end "
            sqlstr = sqlstr & "if @counter > 0 begin "
            sqlstr = sqlstr & "update lab_operation_status_master set status_name=@status_name where status_id=@status_id;"
            sqlstr = sqlstr & "end "

            MyCommand.CommandText = sqlstr
            MyCommand.CommandType = CommandType.Text

            MyCommand.Parameters.AddWithValue("@status_id", txt_code.Text)
            MyCommand.Parameters.AddWithValue("@status_name", txt_name.Text)


            MyCommand.ExecuteNonQuery()


            doc_Transactions.Commit()

            If Not IsNothing(MyConnection) Then
                If MyConnection.State = ConnectionState.Open Then
                    MyConnection.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            MyConnection.Dispose()
            MyCommand.Dispose()
            GC.Collect()
            Clear()
            load_lab_operation_master()

        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls back anything the command had
                ' done.
                doc_Transactions.Dispose()
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException
            End Try
        Finally
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            GC.Collect()
        End Try
    End Sub


    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        ' If no row is selected, indexing throws. On Error Resume Next then skips every failing
        ' line, so the boxes stay as they were.
        Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
        txt_code.Text = row.Cells("status_id").Value
        txt_name.Text = row.Cells("status_name").Value

    End Sub

    Private Sub DeleteBtn_Click(sender As Object, e As EventArgs) Handles DeleteBtn.Click
        Try
            If Code.MsgBox("Are you sure , want to delete selected status?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then


                Using MyConnection As SqlConnection = GetConnection(60)
                Dim sqlstr As String = "delete from lab_operation_status_master where status_id=@status_id ;"
                Using MyCommand As New SqlCommand(sqlstr, MyConnection)
                ' After Clear the id is "0", which matches no row, so the delete removes nothing.
                MyCommand.Parameters.AddWithValue("@status_id", txt_code.Text)

                MyCommand.ExecuteNonQuery()
                End Using
                End Using

                Clear()
                load_lab_operation_master()
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub
End Class
