' Fills cmb_day with the distinct day names from lines of subscriptions not marked 'D'. Choosing a
' day loads those lines into dt_lines and binds them to the grid, with only qty and comment
' editable. Save writes each modified row back by trn in one transaction, then accepts the
' changes. dt_lines is rebuilt on every day change, so edits not yet saved are dropped when the
' day is switched.
Imports System.Data.SqlClient

''' <summary>
''' Edits the menu of one day across every live subscription at once: the lines of
''' cust_subscription_details with that day_name (subscriptions not deleted), with their quantity
''' and comment open to change, saved back line by line (trn).
''' </summary>
Public Class frm_ss_edit_multi_menu

    Private dt_lines As DataTable

    Private Sub frm_ss_edit_multi_menu_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Dim days As New DataTable
                Using da As New SqlDataAdapter("select distinct d.day_name from cust_subscription_details d inner join cust_subscription_master m on m.doc_ref = d.doc_ref where isnull(m.doc_status,'P') <> 'D' order by d.day_name;", con)
                    da.Fill(days)
                End Using
                cmb_day.DataSource = days
                cmb_day.DisplayMember = "day_name"
                cmb_day.ValueMember = "day_name"
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_day_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_day.SelectedIndexChanged
        ' This skips the call when no day is chosen, or when SelectedValue is still a whole
        ' DataRowView rather than a day name.
        If cmb_day.SelectedValue Is Nothing OrElse TypeOf cmb_day.SelectedValue Is DataRowView Then Exit Sub
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' The inner join on SC_MAST leaves out lines whose item_code has no SC_MAST row,
                ' so those lines are neither shown nor saved here.
                Using cmd As New SqlCommand("select d.trn, d.doc_ref, (select name from cust_master where code = m.cust_ref) as cust_name, SC_MAST.NAME, d.barcode, d.qty, d.comment " &
                                            "from cust_subscription_details d inner join cust_subscription_master m on m.doc_ref = d.doc_ref " &
                                            "inner join SC_MAST on SC_MAST.code = d.item_code " &
                                            "where d.day_name = @day_name and isnull(m.doc_status,'P') <> 'D' order by d.doc_ref, d.trn;", con)
                    cmd.Parameters.AddWithValue("@day_name", cmb_day.SelectedValue.ToString())
                    dt_lines = New DataTable
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt_lines)
                    End Using
                End Using
            End Using
            DataGridView1.DataSource = dt_lines
            For Each col As DataGridViewColumn In DataGridView1.Columns
                ' trn stays in the table, hidden, because the save uses it as the key.
                col.ReadOnly = col.Name <> "qty" AndAlso col.Name <> "comment"
            Next
            DataGridView1.Columns("trn").Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        If dt_lines Is Nothing Then Exit Sub
        DataGridView1.EndEdit()
        Try
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using tran = con.BeginTransaction()
                    ' Only rows in the ModifiedCurrent state are written, so unchanged lines send
                    ' no update.
                    For Each row As DataRow In dt_lines.Select("", "", DataViewRowState.ModifiedCurrent)
                        Using cmd As New SqlCommand("update cust_subscription_details set qty = @qty, comment = @comment where trn = @trn;", con, tran)
                            ' A cleared qty is saved as 0 and a cleared comment as an empty
                            ' string.
                            cmd.Parameters.AddWithValue("@qty", mycon.IsNull(row("qty"), 0))
                            cmd.Parameters.AddWithValue("@comment", mycon.IsNull(row("comment"), ""))
                            cmd.Parameters.AddWithValue("@trn", row("trn"))
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    ' An exception in any update skips Commit, and disposing the transaction rolls
                    ' it back. AcceptChanges is skipped too, so the edits stay pending for another
                    ' save.
                    tran.Commit()
                End Using
            End Using
            ' After the commit, the rows are marked unchanged so a second save does not resend
            ' them.
            dt_lines.AcceptChanges()
            MsgBox("Saved", "Menu", MsgBoxStyle.Information, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
