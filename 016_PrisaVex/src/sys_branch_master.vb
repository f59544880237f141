' A form for maintaining branch records. On load it fills the company combo from company_master
' and then lists sys_branch_master in the grid. Double-clicking a row copies it into the edit
' fields. Save then inserts or updates by branch_code, and delete removes the row whose code is in
' txt_code. After any change the grid is refilled through FillGrid, which reuses the form-level
' dset.
Imports System.Data.SqlClient
Public Class sys_branch_master

    Sub load_company_master()
        Try

            Dim con As SqlConnection
            con = mycon.Get_Connection

            Dim ds As New DataSet
            Dim sqlstring As String = "select * from company_master;"
            Dim sqlcom As New SqlCommand(sqlstring, con)
            sqlcom.CommandType = CommandType.Text

            Dim sqlda As New SqlDataAdapter(sqlcom)
            sqlda.Fill(ds, "company_master")


            ' The connection is closed right after Fill because the company rows now live in the
            ' disconnected DataSet.
            If IsNothing(con) = False Then

                If (con.State = ConnectionState.Open) Then

                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If

            sqlcom.Dispose()
            sqlda.Dispose()
            ' The combo shows each company's name, and SelectedValue returns its code, which save
            ' writes as company_code.
            cmb_company.DataSource = ds.Tables("company_master")
            cmb_company.DisplayMember = "name"
            cmb_company.ValueMember = "code"
            ' An empty company table leaves the combo with nothing selected, since index 0 would
            ' not exist.
            If ds.Tables("company_master").Rows.Count > 0 Then


                cmb_company.SelectedIndex = 0
            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click

        Me.Close()

    End Sub

    Private Sub Cost_center_Load(sender As Object, e As EventArgs) Handles Me.Load
        load_company_master()
        FillGrid()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clearall()
        FillGrid()
    End Sub
    Sub clearall()
        txt_code.Text = ""
        txt_branch_name.Text = ""
        txt_prefix.Text = ""
        txt_item_master_code.Text = ""
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            ' Only the branch code is required; blank name, prefix or item master code are saved
            ' as empty strings.
            If txt_code.Text = "" Then

                Code.MsgBox("Please,enter branch code !", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim sqlcon As SqlConnection
            sqlcon = Code.GetConnection(60)

            ' The batch checks whether the code exists and then takes one branch. For example, if
            ' branch_code "B01" has zero rows, a new row is inserted; if it has one, that row's
            ' other fields are overwritten and modifiy_date is set to the server time.
            Dim sqlstring As String = "declare @counter int ;set @counter =(select count(*) from sys_branch_master where branch_code=@branch_code);"
            sqlstring = sqlstring + "if @counter = 0 begin   "
            sqlstring = sqlstring + "insert into sys_branch_master (company_code, branch_code, branch_name, prefix,item_master_code) values(@company_code, @branch_code, @branch_name, @prefix,@item_master_code) ;end  "
            sqlstring = sqlstring + "if @counter > 0 begin   "
            sqlstring = sqlstring + "UPDATE sys_branch_master SET company_code=@company_code,  branch_name=@branch_name, prefix=@prefix ,modifiy_date=(select getdate()),item_master_code=@item_master_code where branch_code=@branch_code; end "
            ' This seeds CODE_G only when the branch code is absent from it. For example, if
            ' CODE_G holds codes A and B for other branches, the first save of "B02" adds
            ' (A,0,B02) and (B,0,B02), and later saves add nothing.
            sqlstring = sqlstring + "insert into CODE_G (code,Ncode,branch_code) select distinct  code,0,@branch_code  from  CODE_G where  @branch_code not in (select branch_code from code_g);"

            Dim sqlcom As New SqlCommand(sqlstring, sqlcon)
            sqlcom.CommandType = CommandType.Text

            sqlcom.Parameters.AddWithValue("@company_code", cmb_company.SelectedValue)
            sqlcom.Parameters.AddWithValue("@branch_code", txt_code.Text)
            sqlcom.Parameters.AddWithValue("@branch_name", txt_branch_name.Text)
            sqlcom.Parameters.AddWithValue("@prefix", txt_prefix.Text)
            sqlcom.Parameters.AddWithValue("@item_master_code", txt_item_master_code.Text)
            sqlcom.ExecuteNonQuery()
            sqlcon.Dispose()

            Code.MsgBox("One Record Updated Sucessfully", "Update", Windows.Forms.MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Call clearall()
            Call FillGrid()
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' dset is shared across refreshes, so FillGrid clears it first; without that, each refill
    ''' would append duplicate rows.
    ''' </summary>
    Dim dset As New DataSet
    Sub FillGrid()
        Try
            Dim mystring As String

            mystring = "select * from sys_branch_master ;"
            Dim sqlcom As New SqlCommand(mystring, Code.GetConnection(60))
            dset.Clear()
            Dim adapt As New SqlDataAdapter
            adapt.SelectCommand = sqlcom
            adapt.Fill(dset, "sys_branch_master")
            sqlcom.Connection.Dispose()
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "sys_branch_master"
            ' The column name here must match the table's spelling exactly, or setting Visible
            ' fails.
            DataGridView1.Columns.Item("modifiy_date").Visible = False
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Deletion runs only on a Yes answer and targets whatever code is in txt_code, which is
        ' usually filled by double-clicking a grid row.
        If Code.MsgBox("Are You Sure You Want To Delete This Recrod?", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            Dim sqlstring As String = "delete  from sys_branch_master where branch_code=@branch_code;"
            Dim sqlcom As New SqlCommand(sqlstring, Code.GetConnection(60))
            sqlcom.CommandType = CommandType.Text
            sqlcom.Parameters.AddWithValue("@branch_code", txt_code.Text)

            sqlcom.ExecuteNonQuery()
            sqlcom.Connection.Dispose()
            Call FillGrid()
            Code.MsgBox("One Record Deleted Successfully", "Delete", Windows.Forms.MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If

    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Call clearall()
        ' With no current row, the fields stay blank from clearall.
        If DataGridView1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' Null cells are turned into empty strings, so the text boxes never receive DBNull.
        txt_code.Text = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("branch_code").Value, "")
        txt_branch_name.Text = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("branch_name").Value, "")
        txt_prefix.Text = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("prefix").Value, "")

        ' Setting SelectedValue picks the company whose code matches the row's company_code.
        cmb_company.SelectedValue = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("company_code").Value, "")
        txt_item_master_code.Text = mycon.IsNull(DataGridView1.Rows(DataGridView1.CurrentRow.Index).Cells("item_master_code").Value, "")
    End Sub
End Class
