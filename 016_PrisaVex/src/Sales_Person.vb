''' <summary>
''' The sales person list (Sales_Repr) that the sales screens open from their "add sales man"
''' button: add a person with a commission percent, or change a listed one. The callers reload their
''' sales man list when it closes. Codes come from the REPR series, as the user master gives them.
''' </summary>
Public Class Sales_Person

    Private Sub Sales_Person_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Sales_Persons()
    End Sub

    ''' <summary>
    ''' Fills the grid with every Sales_Repr row sorted by name, reading a null commission as 0 so
    ''' the selection handler always has a number. If no connection comes back, the grid keeps its
    ''' old rows.
    ''' </summary>
    Private Sub Load_Sales_Persons()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select code, name, isnull(comision,0) as comision from Sales_Repr order by name;", con)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    DataGridView1.DataSource = dt
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row into the edit boxes. An empty txt_code later makes Save insert, and a
    ''' filled one makes it update that code.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        txt_code.Text = mycon.IsNull(DataGridView1.CurrentRow.Cells("code").Value, "")
        txt_name.Text = mycon.IsNull(DataGridView1.CurrentRow.Cells("name").Value, "")
        num_comision.Value = CDec(mycon.IsNull(DataGridView1.CurrentRow.Cells("comision").Value, 0))
    End Sub

    Private Sub btn_new_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        ' Clearing txt_code is what makes the next save insert a new person instead of updating
        ' the one last selected.
        txt_code.Text = ""
        txt_name.Text = ""
        num_comision.Value = 0
        txt_name.Focus()
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        ' A blank or spaces-only name stops the save without any message.
        If txt_name.Text.Trim = "" Then
            txt_name.Focus()
            Exit Sub
        End If
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Dim sql As String
                If txt_code.Text = "" Then
                    ' The new REPR code is written into txt_code before the insert, so @code takes
                    ' it, and saving again without New updates this row.
                    txt_code.Text = Code.Auto_Generate("REPR")
                    sql = "insert into Sales_Repr (Code, Name, comision, active, branch_code) values (@code, @name, @comision, N'True', @branch_code);"
                Else
                    sql = "update Sales_Repr set Name = @name, comision = @comision, modifiy_date = getdate() where code = @code;"
                End If
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@code", txt_code.Text)
                    ' Names are stored trimmed and upper-cased, so " ali " is saved as "ALI".
                    cmd.Parameters.AddWithValue("@name", txt_name.Text.Trim.ToUpper)
                    cmd.Parameters.AddWithValue("@comision", num_comision.Value)
                    cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code & "")
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' Reloading rebinds the grid, which can fire SelectionChanged and refill the boxes
            ' from the current row.
            Load_Sales_Persons()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
