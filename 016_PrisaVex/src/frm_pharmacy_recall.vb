''' <summary>
''' Lists pharmacy recall records for one item code within a date range, and lets the user pick the
''' item from a lookup dialog, add records through another form and delete the selected one.
''' Changing either date picker or the item code text calls load_records, and adding or deleting a
''' record reloads the grid with the current filters.
''' </summary>
Public Class frm_pharmacy_recall
    Sub load_records()
        Try

            ' Rows must match the item code exactly and have a doc_date between the two picker
            ' dates, inclusive; both dates are formatted with GlobalDatedFromat and converted
            ' server-side, so that format must be one SQL Server can parse.
            Dim SQL As String = "select * from pharmacy_call_records where item_code=@item_code "
            SQL += " and doc_date between convert(datetime,@fromdate) and convert(datetime,@todate) "

            Dim dt As New DataTable

            Dim cmd As New SqlClient.SqlCommand(SQL, GetConnection(60))
            cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
            dt.Load(cmd.ExecuteReader)

            DataGridView1.DataSource = dt
            ' The branch_code column is expected in the select * result and is hidden from the
            ' user; any error while loading is shown in a message box.
            DataGridView1.Columns("branch_code").Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try

            Dim F As New Items_HelpBarcode(True, Nothing, False)
            F.Default_Price_List_code = Default_Price_List_Code
            F.BringToFront()
            F.TXTFIND.Focus()
            Dim resault As DialogResult = F.ShowDialog
            If resault = DialogResult.OK Then
                ' Clearing the code and then setting it raises TextChanged twice, so load_records
                ' runs once with an empty code and again with the chosen code.
                txt_item_code.Text = ""
                txt_item_name.Text = ""
                txt_item_code.Text = F.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_name.Text = F.DataGridView1.CurrentRow.Cells("name").Value

            End If

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        load_records()
    End Sub

    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        load_records()
    End Sub

    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged
        load_records()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim F As New frm_add_new_recall_record

            Dim resault As DialogResult = F.ShowDialog()
            ' Only an OK result from the add form reloads the grid; a cancelled dialog leaves it
            ' as it was.
            If resault = DialogResult.OK Then
                load_records()
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If MsgBox("are you want to delete selected record?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            If IsNothing(DataGridView1.CurrentRow) = False Then
                ' The delete matches on doc_ref, so every record that shares the selected row's
                ' doc_ref is removed, not just that row.
                Dim doc_ref As String = DataGridView1.CurrentRow.Cells("doc_ref").Value
                Dim sql As String = "delete from pharmacy_call_records where doc_ref=@doc_ref;"

                Dim con As SqlClient.SqlConnection = GetConnection(60)
                Dim cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.ExecuteNonQuery()

                load_records()
            End If
        End If

    End Sub

End Class
