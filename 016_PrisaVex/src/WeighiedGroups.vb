''' <summary>
''' Maintains the sc_weight_item_departments table from a grid form: loading fills the grid,
''' Button16 adds a department, Button10 edits the selected row and Button1 deletes it. Add and edit
''' collect their values in a frm_weight_item_department dialog and pass them to
''' update_sc_weight_item_departments, which inserts or updates by department_code. Add and edit
''' then call fillgrid to rebind the grid from a fresh query, and delete calls it once the delete
''' has run. Database errors are caught and shown in a message box instead of being rethrown.
''' </summary>
Public Class WeighiedGroups

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub WeighiedGroups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        fillgrid()
    End Sub

    ''' <summary>
    ''' Saves one department by department_code: it inserts when no row has that code and otherwise
    ''' updates every row that has it, so callers need not know whether the department exists.
    ''' Errors are shown and swallowed, so callers continue as if it succeeded.
    ''' </summary>
    Sub update_sc_weight_item_departments(department_code As String, department_name As String, barcode_format As String, price_format As String, adjust_price As Decimal)
        Try
            Dim sql As String
            Using con As SqlClient.SqlConnection = GetConnection(60)
            Dim ds As New DataSet
            ' The count, insert and update go to the server as one batch, so each save takes a
            ' single round trip and the branch is chosen by @counter on the server side.
            sql = "declare @counter int ; set @counter = (select count(*) from sc_weight_item_departments where department_code=@department_code ) ;"
            sql = sql & "if @counter =0 begin   insert into sc_weight_item_departments (department_code,department_name,barcode_format,price_format,adjust_price) values (@department_code,@department_name,@barcode_format,@price_format,@adjust_price)  end;"
            sql = sql & "if @counter >0 begin   update sc_weight_item_departments set department_name=@department_name,barcode_format=@barcode_format,price_format=@price_format,adjust_price=@adjust_price   where department_code=@department_code end ;"

            Using cmd As New SqlClient.SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@department_code", department_code)
            cmd.Parameters.AddWithValue("@department_name", department_name)
            cmd.Parameters.AddWithValue("@barcode_format", barcode_format)
            cmd.Parameters.AddWithValue("@price_format", price_format)
            cmd.Parameters.AddWithValue("@adjust_price", adjust_price)
            cmd.ExecuteNonQuery()
            End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Dim ff As New frm_weight_item_department
        If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' CDec runs before the save is called, so price text that cannot be converted raises
            ' an exception in this handler rather than inside the save's Try block.
            update_sc_weight_item_departments(ff.txt_code.Text, ff.txt_name.Text, ff.txt_barcode_format.Text, ff.txt_price_format.Text, CDec(ff.txt_price_adjust.Text))
            fillgrid()
        End If
    End Sub
    ''' <summary>
    ''' Replaces the grid's data source with a new DataSet holding every row of the table, so edits
    ''' made elsewhere appear after each call.
    ''' </summary>
    Sub fillgrid()
        Try
            Dim sql As String
            Using con As SqlClient.SqlConnection = GetConnection(60)
            Dim ds As New DataSet
            sql = "select * from sc_weight_item_departments ;"
            Dim cmd As New SqlClient.SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "sc_weight_item_departments")
            SqlClient.SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            cmd.Dispose()
            ' The DataSet is bound as a whole, and DataMember picks out the table by the same name
            ' that was given to Fill.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "sc_weight_item_departments"
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim ff As New frm_weight_item_department
            ' The dialog is pre-filled from the first selected row. IsNull is given an empty
            ' string for the text fields and 1 for adjust_price.
            ff.txt_code.Text = DataGridView1.SelectedRows(0).Cells("department_code").Value
            ff.txt_name.Text = IsNull(DataGridView1.SelectedRows(0).Cells("department_name").Value, "")
            ff.txt_barcode_format.Text = IsNull(DataGridView1.SelectedRows(0).Cells("barcode_format").Value, "")
            ff.txt_price_format.Text = IsNull(DataGridView1.SelectedRows(0).Cells("price_format").Value, "")
            ff.txt_price_adjust.Text = IsNull(DataGridView1.SelectedRows(0).Cells("adjust_price").Value, 1)
            If ff.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The code field stays editable, so if the user changes it, the save finds no row
                ' with the new code, inserts one, and leaves the original row in place.
                update_sc_weight_item_departments(ff.txt_code.Text, ff.txt_name.Text, ff.txt_barcode_format.Text, ff.txt_price_format.Text, CDec(ff.txt_price_adjust.Text))
                fillgrid()
            End If

        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            ' Nothing is deleted unless the user answers Yes.
            If MsgBox("Are you sure want to delete selected department ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Try
                Dim sql As String
                Using con As SqlClient.SqlConnection = GetConnection(60)
                sql = "delete  from sc_weight_item_departments where department_code=@department_code ;"
                Dim cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                ' Only the first selected row's code is used, so at most one department code is
                ' deleted per click, even when several rows are selected.
                cmd.Parameters.AddWithValue("@department_code", DataGridView1.SelectedRows(0).Cells("department_code").Value)
                cmd.ExecuteNonQuery()
                SqlClient.SqlConnection.ClearAllPools()
                con.Close()
                con.Dispose()
                cmd.Dispose()
                End Using
                ' The refresh sits inside the Try, so if the delete fails the grid is not
                ' reloaded.
                fillgrid()
                Catch ex As Exception
                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End If
        End If
    End Sub

End Class
