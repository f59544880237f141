' Records a product recall for one item. The user picks an item through a lookup dialog, and its
' batches load into a grid with a Choose tick column. Saving writes one pharmacy_call_records row
' for each ticked batch inside a single transaction. The DataSet dt links the grid, the tick-all
' checkbox and the save step, and it is rebuilt whenever the item code changes. The form closes
' with OK only after Save has committed.
Imports System.Data.SqlClient
Public Class frm_add_new_recall_record
    ''' <summary>
    ''' Held at form level so the Catch and Finally blocks can reach the transaction opened inside
    ''' Save.
    ''' </summary>
    Dim Items_Transactions As SqlTransaction
    ''' <summary>
    ''' Returns OK only after the commit. On an exception the message is shown and the function ends
    ''' without a Return, which gives DialogResult.None, and Button1_Click treats that as not saved.
    ''' </summary>
    Function Save() As DialogResult
        Try
            Dim Items_cn As SqlConnection = GetConnection(60)
            Dim Items_cmd As SqlCommand = Items_cn.CreateCommand()
            Items_Transactions = Items_cn.BeginTransaction
            Items_cmd.Connection = Items_cn
            ' From here on the command used is this second one, and the next line binds it to the
            ' transaction. A SqlCommand run on a connection with an open transaction must carry
            ' that transaction.
            Items_cmd = Items_cn.CreateCommand
            Items_cmd.Transaction = Items_Transactions


            ' The document number is generated through the same transactional command, so it is
            ' taken within this transaction.
            Dim doc_ref As String = Auto_Generate(Items_cmd, "PCR")
            Dim sql As String = "insert into  pharmacy_call_records  " _
                  & "(doc_ref, branch_code, doc_date, call_reason, level_of_recall, batch_ref, item_code, qty, manufactor, country, action_taken, inform_nahra_date, nahra_comments, note, user_id ) " _
                  & "values (@doc_ref, @branch_code, @doc_date, @call_reason, @level_of_recall, @batch_ref, @item_code, @qty, @manufactor, @country, @action_taken, @inform_nahra_date, @nahra_comments, @note, @user_id);"


            Items_cmd.Parameters.Clear()
            Items_cmd.CommandText = sql
            Items_cmd.CommandType = CommandType.Text


            Items_cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Items_cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            Items_cmd.Parameters.AddWithValue("@doc_date", Format(Now, GlobalDatedFromat))
            Items_cmd.Parameters.AddWithValue("@call_reason", txt_recall_reason.Text)
            Items_cmd.Parameters.AddWithValue("@level_of_recall", txt_level_of_recall.Text)
            ' This is a placeholder that the loop overwrites for each ticked batch, while every
            ' other parameter stays the same for all rows.
            Items_cmd.Parameters.AddWithValue("@batch_ref", "")
            Items_cmd.Parameters.AddWithValue("@item_code", txt_item_code.Text)
            Items_cmd.Parameters.AddWithValue("@qty", 0)
            Items_cmd.Parameters.AddWithValue("@manufactor", "")
            Items_cmd.Parameters.AddWithValue("@country", "")
            Items_cmd.Parameters.AddWithValue("@action_taken", txt_action_taken.Text)
            ' The NAHRA date comes from the picker, while doc_date is the current time. Both are
            ' sent as strings in the shared date format.
            Items_cmd.Parameters.AddWithValue("@inform_nahra_date", Format(dt_nahra_date.Value, GlobalDatedFromat))
            Items_cmd.Parameters.AddWithValue("@nahra_comments", txt_nahra_comment.Text)
            Items_cmd.Parameters.AddWithValue("@note", txt_note.Text)
            Items_cmd.Parameters.AddWithValue("@user_id", usr_id)
            ' One record is stored for each ticked batch, all under the one doc_ref.
            For Each chosen As DataRow In dt.Tables(0).Select("Choose=1")
                Items_cmd.Parameters("@batch_ref").Value = chosen("Batch_Ref")
                Items_cmd.ExecuteNonQuery()
            Next


            ' Nothing is kept unless every insert succeeded. If an exception comes first, the
            ' transaction is disposed uncommitted, which rolls the inserts back.
            Items_Transactions.Commit()

            If Not IsNothing(Items_cn) Then
                If Items_cn.State = ConnectionState.Open Then
                    Items_cn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            Items_cn.Dispose()
            Items_cmd.Dispose()
            GC.Collect()
            Return Windows.Forms.DialogResult.OK

        Catch ex As Exception
            If Not IsNothing(Items_Transactions) Then Items_Transactions.Dispose()
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            GC.Collect()
        Finally
            If Not IsNothing(Items_Transactions) Then
                Items_Transactions.Dispose()
            End If
            GC.Collect()
        End Try

    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If txt_item_code.Text = "" Then
            MsgBox("please,select item !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        dt.AcceptChanges()
        ' Choose is a bit column, so ticked rows match Choose=1, and at least one ticked row is
        ' needed before saving.
        Dim dt_row() As DataRow = dt.Tables(0).Select("Choose=1")
        If dt_row.Length > 0 Then
            If Save() = Windows.Forms.DialogResult.OK Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            MsgBox("please ,choose which batch going to recall!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If


    End Sub

    Public Property dt As DataSet
    Sub Load_Batch(item_code As String)
        Try
            ' In_Stock sums GRN quantities for the whole item, not per batch, so every batch row
            ' shows the same In_Stock. Sold_Out starts as a literal 0 and Choose as an unticked
            ' bit.
            Dim s As String = "select batch_ref as Batch_Ref,expire_date as Expire_Date,(select sum(qty)  from sc_batch_item_trans where doc_type ='GRN' and sc_batch_item_trans.item_code=sc_batch_item_master.item_code)as In_Stock,on_hand as On_Hand ,(0)as  Sold_Out,convert(bit,0) as Choose  from sc_batch_item_master where item_code=@item_code"

            Dim cmd As SqlCommand = New SqlCommand(s, GetConnection(60))
            cmd.Parameters.AddWithValue("@item_code", item_code)
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            dt = New DataSet

            da.Fill(dt, "items")
            DataGridView1.DataSource = dt
            DataGridView1.DataMember = "items"

            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.ReadOnly = True
            Next
            For Each row As DataGridViewRow In DataGridView1.Rows
                ' Sold_Out becomes In_Stock minus On_Hand, with 0 passed as the fallback for each
                ' cell. For example, a GRN total of 100 and an on_hand of 30 gives 70.
                row.Cells("Sold_Out").Value = mycon.IsNull(row.Cells("In_Stock").Value, 0) - mycon.IsNull(row.Cells("On_Hand").Value, 0)
            Next
            ' After every column was locked above, only the tick column is made editable again.
            DataGridView1.Columns("Choose").ReadOnly = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try

            Dim frm As Items_HelpBarcode = New Items_HelpBarcode(True, Nothing, False)
            frm.Default_Price_List_code = PrisaVex.Code.Default_Price_List_code
            frm.BringToFront()
            frm.TXTFIND.Focus()
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Clearing the code fires TextChanged and reloads the grid with an empty code,
                ' then the chosen code reloads it again.
                txt_item_code.Text = ""
                txt_item_name.Text = ""

                txt_item_code.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value

            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub txt_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_item_code.TextChanged
        ' Every change to the code, whether typed or set by the lookup, builds a new dt and drops
        ' earlier ticks.
        Load_Batch(txt_item_code.Text)
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Writes the checkbox state to every grid row, so the Choose=1 filter in Save then
            ' matches all batches or none.
            row.Cells("Choose").Value = CheckBox1.Checked
        Next
    End Sub
End Class
