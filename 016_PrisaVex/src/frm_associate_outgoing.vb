''' <summary>
''' Lists outgoing expense documents for the picked date and lets the user add, delete or print
''' them. Load_Trans joins acc_expenses_trans to cust_master, keeps rows whose doc_ref contains AOUT
''' and whose status is not 'D', and binds the result to the grid. It runs on form load, on every
''' date change, after the add dialog closes and after a delete. Deleting only marks the document,
''' so the following reload drops it from the list. Printing passes the picked date as both report
''' bounds and then calls the report form's button handler.
''' </summary>
Public Class frm_associate_outgoing

    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Sub Load_Trans()
        Try
            Dim strsql As String

            strsql = "SELECT        acc_expenses_trans.doc_ref, acc_expenses_trans.doc_date, acc_expenses_trans.reference AS needy_cpr, cust_master.NAME AS needy_name, acc_expenses_trans.amt, 
                         acc_expenses_trans.branch_code, acc_expenses_trans.descr
FROM            acc_expenses_trans INNER JOIN
                         cust_master ON acc_expenses_trans.reference = cust_master.CODE "

            ' isnull maps a null status to '' so rows with no status are still listed; only status
            ' 'D' is excluded, and AOUT may appear anywhere in doc_ref.
            strsql &= " where  (doc_ref like '%AOUT%')  and      (isnull(status,'') <> 'D')   and " & _
                    " (acc_expenses_trans.doc_date between convert(datetime ,@fromdate) And convert(datetime ,@todate)) "

            Dim com As New SqlClient.SqlCommand(strsql, Code.GetConnection(60))
            com.CommandType = CommandType.Text
            ' Both bounds come from the same picker value, so BETWEEN starts and ends at the same
            ' formatted date string, which SQL Server converts with convert(datetime).
            com.Parameters.AddWithValue("@fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            com.Parameters.AddWithValue("@todate", Format(DateTimePicker1.Value, GlobalDatedFromat))
            Dim ds As New DataSet

            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = com
            da.Fill(ds, "acc_expenses_trans")

            ' Setting DataMember to the filled table's name makes the grid generate its columns,
            ' which hiding branch_code below relies on.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "acc_expenses_trans"

            DataGridView1.Columns("branch_code").Visible = False
        Catch ex As Exception
            ' Query or binding errors are shown and swallowed, leaving the grid as it was.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, )
        End Try
    End Sub

    Private Sub Button16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim pop As New frm_needy_out
        pop.ShowDialog()
        pop.Dispose()
        ' Reloading after the dialog closes shows any document added there.
        Load_Trans()
    End Sub

    Private Sub frm_associate_outgoing_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_Trans()
    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Load_Trans()
    End Sub

    Private Sub btn_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_delete.Click
        Try
            If IsNothing(DataGridView1.CurrentCell) = False Then
                Dim doc_ref As String = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex).Cells("doc_ref").Value
                ' A selected row with an empty doc_ref is skipped without prompting.
                If doc_ref <> "" Then
                    If Code.MsgBox("Are you sure want to delete selected document ?", "", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                        ' Zeros the ledger amounts before marking the document 'D'; both
                        ' statements run as one batch in a single transaction, and the 'D' status is what drops the row
                        ' from the list.
                        Dim strSQL As String = "set xact_abort on; begin tran; update acc_trans_master set amt = 0, drAmt = 0, crAmt = 0 where tran_ref = (select tran_ref  from acc_expenses_trans where doc_ref=@doc_ref);"
                        strSQL &= "update acc_expenses_trans set status = 'D' where doc_ref=@doc_ref ; commit tran; "
                        Dim com As New SqlClient.SqlCommand(strSQL, Code.GetConnection(60))
                        com.CommandType = CommandType.Text
                        com.Parameters.AddWithValue("@doc_ref", doc_ref)
                        ' With xact_abort on, an error in either statement rolls back both, and
                        ' the Catch below reports it.
                        com.ExecuteNonQuery()
                        Load_Trans()
                    End If
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, )
        End Try
    End Sub

    Private Sub Button15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_print.Click
        Dim fm As New pop_needy_cash_report
        fm.dt_from.Value = DateTimePicker1.Value
        fm.dt_to.Value = DateTimePicker1.Value
        ' The report form is never shown here; its click handler is invoked directly with this
        ' form's sender.
        fm.Button1_Click(sender, New EventArgs)
    End Sub

End Class
