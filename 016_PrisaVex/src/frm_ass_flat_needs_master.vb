''' <summary>
''' Edits rows of ass_flat_needs_master through this form: a record is loaded into the text boxes by
''' id, saved as an insert or an update, or deleted. FindStatus is the shared refresh step. Saving,
''' deleting and the search dialog all end by calling it, so the boxes show the stored row for that
''' id, or stay blank when no row matches. Saving sends one batch that counts rows with the id and
''' then either inserts, returning the new identity, or updates. The item picker fills the barcode
''' box, which saving requires.
''' </summary>
Public Class frm_ass_flat_needs_master
    Public Function Connect() As SqlClient.SqlConnection
        Return Code.GetConnection(60)
    End Function
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' Clearing the code box makes the next save insert a new row. The barcode box is left as
        ' it was.
        txt_code.Text = ""
        txt_en_name.Text = ""
        txt_ar_name.Text = ""
    End Sub
    ''' <summary>
    ''' All four boxes are cleared before the query runs. An id with no matching row, such as ""
    ''' after a delete, therefore leaves a blank form. txt_code is filled only when a row is found.
    ''' </summary>
    Public Sub FindStatus(ByVal status_code As String)
        Try
            txt_code.Text = ""
            txt_en_name.Text = ""
            txt_ar_name.Text = ""
            txt_item_code.Text = ""
            Dim sqlstr As String = "select id, en_name, ar_name,barcode from ass_flat_needs_master where id=@id;"
            Dim sqlcmd As New SqlClient.SqlCommand(sqlstr, Connect())
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Parameters.AddWithValue("@id", status_code)
            Dim dat As New DataTable()
            dat.Load(sqlcmd.ExecuteReader)
            ' Only the first returned row is shown.
            If dat.Rows.Count > 0 Then
                txt_code.Text = status_code
                txt_en_name.Text = mycon.IsNull(dat.Rows(0)("en_name"), "")
                txt_ar_name.Text = mycon.IsNull(dat.Rows(0)("ar_name"), "")
                txt_item_code.Text = mycon.IsNull(dat.Rows(0)("barcode"), "")
            End If
            dat.Dispose()
            sqlcmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)
        End Try
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim sqlstr As String
        Try
            ' Only the barcode is checked. An empty code box is allowed and leads to an insert.
            If txt_item_code.Text = "" Then
                Code.MsgBox("Please,enter inventoryModule code!", Nothing, Nothing, vbExclamation, vbOKOnly)
                Exit Sub
            End If
            sqlstr &= "declare @counter int ;"
            Dim item_code As String = txt_code.Text
            ' When no row has this id, the count is 0 and the insert branch runs. The database
            ' then assigns the id.
            sqlstr &= " set @counter = (select count(id) from ass_flat_needs_master where id=@id)"
            sqlstr &= "if @counter = 0 begin insert into  ass_flat_needs_master (en_name,ar_name,barcode) values (@en_name,@ar_name,@barcode)   ; select scope_identity(); end "
            sqlstr &= "if @counter  > 0 begin  update ass_flat_needs_master set en_name=@en_name,ar_name =@ar_name,barcode=@barcode  where id=@id; end  "
            Dim sqlcmd As New SqlClient.SqlCommand(sqlstr, Connect())
            sqlcmd.CommandType = CommandType.Text
            sqlcmd.Parameters.AddWithValue("@id", item_code)
            sqlcmd.Parameters.AddWithValue("@en_name", txt_en_name.Text)
            sqlcmd.Parameters.AddWithValue("@ar_name", txt_ar_name.Text)
            sqlcmd.Parameters.AddWithValue("@barcode", txt_item_code.Text)
            ' Only the insert branch selects scope_identity. After an update, ExecuteScalar
            ' returns Nothing and item_code keeps the typed id. After an insert that assigns 42,
            ' the form reloads with FindStatus("42").
            Dim new_id As Object = sqlcmd.ExecuteScalar()
            If new_id IsNot Nothing AndAlso Not IsDBNull(new_id) Then item_code = new_id.ToString()
            Code.MsgBox("Record updated", Nothing, Nothing, vbExclamation, vbOKOnly)
            FindStatus(item_code)

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)
        End Try
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim frm = New pop_find()

        ' The search dialog matches on en_name and ar_name.
        frm.Find("select id,en_name,ar_name,barcode ", "ass_flat_needs_master", "", "", 1, {"en_name", "ar_name"})
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' If the chosen row's id is null, "" is passed and the form is cleared.
            FindStatus(mycon.IsNull(frm.DataGridRow.Cells("id").Value, ""))
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' The delete runs only when the user answers Yes.
            If Code.MsgBox("Are you sure want to delete ?!", "", vbYesNo, vbExclamation, vbOKOnly) = vbYes Then
                Dim sqlstr As String = " delete from  ass_flat_needs_master where id=@id ;"
                Dim sqlcmd As New SqlClient.SqlCommand(sqlstr, Connect())
                sqlcmd.CommandType = CommandType.Text
                sqlcmd.Parameters.AddWithValue("@id", txt_code.Text)
                sqlcmd.ExecuteNonQuery()
                ' Passing "" blanks every box after the row is removed.
                FindStatus("")
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", vbCritical, vbExclamation, vbOKOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub btn_find_Click(ByVal sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            Dim frm As New Items_HelpBarcode(True, Nothing, False)
            frm.Default_Price_List_code = Code.Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()

            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txt_item_code.Text = ""
                txt_item_name.Text = ""

                ' The picked bar_code becomes the value that saving writes to the barcode column.
                ' txt_item_name is only shown and is never saved.
                txt_item_code.Text = frm.DataGridView1.CurrentRow.Cells("bar_code").Value
                txt_item_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value

            End If

        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub
End Class
