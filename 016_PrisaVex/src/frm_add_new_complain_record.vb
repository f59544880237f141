' Records a customer complaint about a pharmacy item. The user picks a customer, either by typing
' a code or from a help list, and picks an item and its batch through two chained pickers. The
' save button inserts one row into pharmacy_complain_master inside a transaction, under a
' generated document reference. Customer lookups fill only the name. The batch picker fills batch,
' manufacturer, country and description. The form's DialogResult becomes OK only after the insert
' commits.
Imports System.Data.SqlClient
Imports PrisaVex.Code

Public Class frm_add_new_complain_record

    ''' <summary>
    ''' Holds the transaction for the current Save call as a field, so the Catch and Finally blocks
    ''' can both reach it.
    ''' </summary>
    Dim Items_Transactions As SqlTransaction

    ''' <summary>
    ''' Returns OK only after the commit. On any exception it shows the message and reaches End
    ''' Function with no Return, so it yields the default DialogResult (None), which Button1_Click
    ''' treats as failure.
    ''' </summary>
    Public Function Save() As DialogResult
        Dim dbCon As SqlConnection = Nothing
        Dim cmd As SqlCommand = Nothing
        Try
            dbCon = GetConnection(60)
            Items_Transactions = dbCon.BeginTransaction()
            cmd = dbCon.CreateCommand
            ' SqlClient refuses to run a command on a connection with a pending local transaction
            ' unless the command carries that transaction.
            cmd.Transaction = Items_Transactions
            ' Auto_Generate receives the command after its Transaction is set, so anything it runs
            ' through that command is part of this transaction.
            Dim doc_ref As String = Auto_Generate(cmd, "PCOM")
            Dim q As String = "insert into  pharmacy_complain_master  (doc_ref, doc_date, branch_code, cust_cpr, cust_name, complain_descr, buy_date, item_descr, item_code, batch_no, item_manfactory, item_country, complain_date, action_taken, category_of_complain, nahra_date_inform, date_of_closeur, remark,user_id ) values (@doc_ref, @doc_date, @branch_code, @cust_cpr, @cust_name, @complain_descr, @buy_date, @item_descr, @item_code, @batch_no, @item_manfactory, @item_country, @complain_date, @action_taken, @category_of_complain, @nahra_date_inform, @date_of_closeur, @remark,@user_id);"

            ' Clears any parameters left on the shared command, so only the insert's own
            ' parameters are bound.
            cmd.Parameters.Clear()
            cmd.CommandText = q
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)

            ' Every date is sent as text formatted with GlobalDatedFromat, and doc_date takes the
            ' current clock time. Each date picker's value is always sent, so none of these
            ' columns receives an empty date from this form.
            cmd.Parameters.AddWithValue("@doc_date", Format(Now, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@cust_cpr", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@cust_name", txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@complain_descr", complain_descr.Text)
            cmd.Parameters.AddWithValue("@buy_date", Format(buy_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@item_descr", item_descr.Text)
            cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
            cmd.Parameters.AddWithValue("@batch_no", batch_no.Text)
            cmd.Parameters.AddWithValue("@item_manfactory", item_manfactory.Text)
            cmd.Parameters.AddWithValue("@item_country", item_country.Text)
            cmd.Parameters.AddWithValue("@complain_date", Format(complain_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@action_taken", txt_action_taken.Text)
            cmd.Parameters.AddWithValue("@category_of_complain", category_of_complain.Text)
            cmd.Parameters.AddWithValue("@nahra_date_inform", Format(nahra_date_inform.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@date_of_closeur", Format(date_of_closeur.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@remark", remark.Text)
            cmd.Parameters.AddWithValue("@user_id", usr_id)

            cmd.ExecuteNonQuery()

            ' Complete the transaction.
            Items_Transactions.Commit()


            ' Clears every connection pool in the process, so the next GetConnection opens a fresh
            ' physical connection. Finally still disposes the connection after it has been closed
            ' here.
            If Not IsNothing(dbCon) Then
                If dbCon.State = ConnectionState.Open Then
                    dbCon.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            Return DialogResult.OK
        Catch ex As Exception
            ' Disposing an uncommitted SqlTransaction rolls it back, so a failed insert leaves no
            ' row behind.
            If Not IsNothing(Items_Transactions) Then
                Items_Transactions.Dispose()
            End If
            MsgBox(ex.Message, vbExclamation)
            GC.Collect()

        Finally
            If Not IsNothing(Items_Transactions) Then
                Items_Transactions.Dispose()
            End If
            If Not IsNothing(cmd) Then
                cmd.Dispose()
            End If
            If Not IsNothing(dbCon) Then
                dbCon.Dispose()
            End If
            GC.Collect()
        End Try
    End Function
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' On failure the form keeps its DialogResult and stays open with the entered data, so the
        ' user can correct it and retry.
        If Save() = DialogResult.OK Then
            DialogResult = DialogResult.OK

        End If

    End Sub

    ''' <summary>
    ''' Returns True when a customer with this code exists. A Nothing code is queried as "". The
    ''' balance subquery is computed but not used here. A SqlException is shown to the user and the
    ''' function then returns the default False; other exceptions propagate to the caller.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal codee As String, ByVal refill As Boolean) As Boolean
        Try
            Using dbCon As SqlConnection = GetConnection(60)

            Dim q As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance " & _
                " from cust_master  where code=@code;"
            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(q, dbCon)
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "info")
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    If refill = True Then
                        txt_cust_name.Text = mycon.IsNull(dr("name"), "")
                    End If
                    Return True
                End If
            End If
            Return False
            End Using
        Catch ex As SqlException
            MsgBox(ex.Message, MsgBoxStyle.Critical, "error")
        End Try
    End Function


    ''' <summary>
    ''' Clears the name first, so a partial code matching no customer leaves the name blank. A query
    ''' runs on every keystroke.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        txt_cust_name.Text = ""
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Reuses the double-click handler, so the button and double-clicking the code box open the
        ' same picker.
        txt_cust_code_DoubleClick(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the customer help list. Setting txt_cust_code.Text also raises TextChanged, which
    ''' already runs a lookup.
    ''' </summary>
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick

        Dim fr As New Cus_List_Help
        fr.Backoffice_mode = True
        fr.BringToFront()
        If (fr.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txt_cust_code.Text = mycon.IsNull(fr.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(fr.Selected_Customer.Cells("name").Value, "")
        End If


        ' Runs even if the dialog was cancelled, which re-fills the name from whatever code is in
        ' the box.
        Get_Customer_Info(txt_cust_code.Text, True)

    End Sub

    ''' <summary>
    ''' Selection happens in two stages: the item help dialog, then that item's batches. Item code
    ''' and name are cleared once an item is chosen and are refilled only when a batch is confirmed.
    ''' Cancelling the batch popup therefore leaves them blank while the previous batch fields
    ''' remain.
    ''' </summary>
    Private Sub btn_find_Click_1(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            Using fi As Items_HelpBarcode = New Items_HelpBarcode(True, Nothing, False)
            fi.Default_Price_List_code = Default_Price_List_code
            fi.BringToFront()
            fi.TXTFIND.Focus()
            If fi.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txt_item_code.Text = ""
                txt_item_name.Text = ""
                Using fx As pop_find_item_batches = New pop_find_item_batches
                fx.TextBox1.Text = fi.DataGridView1.CurrentRow.Cells("name").Value
                fx.item_code = fi.DataGridView1.CurrentRow.Cells("code").Value
                fx.barcode = fi.DataGridView1.CurrentRow.Cells("bar_code").Value
                If fx.ShowDialog() = Windows.Forms.DialogResult.OK Then

                    batch_no.Text = mycon.IsNull(fx.DataGridView1.CurrentRow.Cells("batch_ref").Value, "")
                    item_manfactory.Text = mycon.IsNull(fx.DataGridView1.CurrentRow.Cells("manufacture").Value, "")
                    item_country.Text = mycon.IsNull(fx.DataGridView1.CurrentRow.Cells("country").Value, "")
                    item_descr.Text = mycon.IsNull(fx.DataGridView1.CurrentRow.Cells("item_description").Value, "")
                    txt_item_code.Text = fi.DataGridView1.CurrentRow.Cells("code").Value
                    txt_item_name.Text = fi.DataGridView1.CurrentRow.Cells("name").Value

                End If
                End Using

            End If
            End Using

        Catch ex As Exception
            MsgBox(ex, vbExclamation)
        End Try
    End Sub

End Class
