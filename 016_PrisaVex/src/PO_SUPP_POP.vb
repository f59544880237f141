''' <summary>
''' The suppliers of an item and the code each uses for it, edited on a copy of the item master's
''' data set (table "codelist": supp_code, Supplier_name, supp_item_code, item_code). The item
''' master takes the copy back on OK and writes po_supp_item when the item is saved.
''' </summary>
Public Class PO_SUPP_POP

    Public Property dst_item As DataSet

    Private Sub PO_SUPP_POP_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If dst_item Is Nothing OrElse Not dst_item.Tables.Contains("codelist") Then Exit Sub
        DataGridView1.DataSource = dst_item.Tables("codelist")
        If DataGridView1.Columns.Contains("item_code") Then DataGridView1.Columns("item_code").Visible = False
        If DataGridView1.Columns.Contains("Supplier_name") Then DataGridView1.Columns("Supplier_name").ReadOnly = True
    End Sub

    ''' <summary>
    ''' A supplier code typed in a row brings its name from the supplier list.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        If DataGridView1.Columns(e.ColumnIndex).Name <> "supp_code" Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using cmd As New SqlClient.SqlCommand("select name from dbo.vw_supplier_party where code=@code;", con)
                    cmd.Parameters.AddWithValue("@code", mycon.IsNull(row.Cells("supp_code").Value, ""))
                    row.Cells("Supplier_name").Value = mycon.IsNull(cmd.ExecuteScalar(), "")
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        DataGridView1.EndEdit()
        DialogResult = DialogResult.OK
    End Sub

End Class
