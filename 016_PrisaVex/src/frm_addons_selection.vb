''' <summary>
''' Keeps a list of item codes in table g_sc_addons and shows it in dg_addons through the shared
''' dataset dst_adds. On load, Fill_adds rebuilds dst_adds from a query that looks up each code's
''' name in sc_mast. Adding an item opens a lookup dialog, skips codes already in the dataset,
''' appends a row, and takes that row out again if the database insert fails. Removing an item
''' deletes the selected code from the database first, and drops the grid row only if that
''' succeeded.
''' </summary>
Public Class frm_addons_selection
    Property dst_adds As New DataSet
    Sub Fill_adds()
        Try
            ' A fresh DataSet replaces the old one on each call, so Added sees only rows from the
            ' latest load plus any added since.
            dst_adds = New DataSet
            Dim sql As String = "select item_code,(select name from sc_mast where code=item_code) as  name from g_sc_addons;"
            Dim cmd As New SqlClient.SqlCommand(sql, Code.GetConnection(60))
            Dim adapter As New SqlClient.SqlDataAdapter(cmd)
            adapter.Fill(dst_adds, "addons")
            dg_addons.DataSource = dst_adds
            dg_addons.DataMember = "addons"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>Returns False when the insert failed; the error has been shown.</summary>
    Function Insert_adds(item_code As String) As Boolean
        Try
            Dim str_cmd As String = "insert into g_sc_addons (item_code) values (@item_code);"
            Dim __cmd As New SqlClient.SqlCommand(str_cmd, Code.GetConnection(60))
            __cmd.Parameters.AddWithValue("@item_code", item_code)
            __cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function
    ''' <summary>Returns False when the delete failed; the error has been shown.</summary>
    Function delete_adds(item_code As String) As Boolean
        Try
            Dim str_cmd As String = "delete from   g_sc_addons where item_code=@item_code;"
            Dim __cmd As New SqlClient.SqlCommand(str_cmd, Code.GetConnection(60))
            __cmd.Parameters.AddWithValue("@item_code", item_code)
            __cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try

    End Function
    Function Added(item_code As String) As Boolean
        ' Single quotes are doubled so the filter stays valid: a code O'K becomes
        ' item_code='O''K'. Tables(0) exists only after Fill_adds has filled the dataset.
        If dst_adds.Tables(0).Select("item_code='" & Replace(item_code, "'", "''") & "'").Length > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim x As New Items_HelpBarcode(True, Nothing, False)
            x.Find_Item_Master = True
            x.Default_Price_List_code = (Default_Price_List_code)

            x.BringToFront()
            x.TXTFIND.Focus()
            If x.ShowDialog() = DialogResult.OK Then
                If Added(x.DataGridView1.CurrentRow.Cells("code").Value) = False Then
                    Dim new_row As DataRow = dst_adds.Tables(0).Rows.Add({x.DataGridView1.CurrentRow.Cells("code").Value, x.DataGridView1.CurrentRow.Cells("name").Value})
                    If Not Insert_adds(x.DataGridView1.CurrentRow.Cells("code").Value) Then dst_adds.Tables(0).Rows.Remove(new_row)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_addons_selection_Load(sender As Object, e As EventArgs) Handles Me.Load
        Fill_adds()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Any error, such as when no row is selected, is skipped and execution goes on to the next
        ' statement.
        On Error Resume Next
        Dim delete_failed As Boolean = Not delete_adds(dg_addons.SelectedRows(0).Cells("item_code").Value)
        If delete_failed Then Exit Sub
        dg_addons.Rows.Remove(dg_addons.SelectedRows(0))
        dg_addons.EndEdit()
        ' AcceptChanges commits the row removal in dst_adds, so Added no longer finds that code.
        dst_adds.AcceptChanges()
        dg_addons.DataSource = dst_adds
        dg_addons.DataMember = "addons"
    End Sub
End Class
