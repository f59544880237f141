' Lists receipt or payment voucher headers for a date range and status, and prints or deletes the
' selected rows. The public doc_type field ("RV" or "PV") picks the table. Load_Document fills the
' grid using the formatted dates and the code from Get_Status, and it reruns whenever either date
' picker or the status combo changes. Printing hands each selected doc_ref to the matching voucher
' print form. Deleting passes each doc_ref to cls_delete_document and then recalculates customer
' balances. Both loops show a frm_print_progress window whose Finished flag stops them early.
Imports System.Data
Imports System.Data.SqlClient
Public Class frm_find_voucher
    ''' <summary>
    ''' Must be "RV" or "PV" before the form loads; it picks the table in Load_Document and the
    ''' wording used for printing and deleting.
    ''' </summary>
    Public doc_type As String

    ''' <summary>
    ''' Maps the combo text to the one-letter status stored in the header tables; e.g. "Posted"
    ''' gives "P", and any other text, including an empty combo, gives "O".
    ''' </summary>
    Function Get_Status() As String
        Select Case cmb_doc_status.Text
            Case "Open"
                Return "O"
            Case "Deleted"
                Return "D"
            Case "Posted"
                Return "P"
            Case Else
                Return "O"
        End Select
    End Function
    Sub Load_Document()
        Dim UserSQL As String
        Try

            Dim mycmd As SqlCommand
            Select Case doc_type
                Case "RV"
                    ' isnull(status,'P') makes headers with no status count as posted, so they
                    ' appear only under the "Posted" filter.
                    UserSQL = "select doc_ref,doc_date,cust_name,amount,pay_mode,note from acc_receipt_voucher_header where doc_date between convert(datetime,@fromdate ) and convert(datetime,@todate) and isnull(status,'P') = @status;"
                Case "PV"
                    UserSQL = "select doc_ref,doc_date,supp_name,amount,pay_mode,note from acc_payment_voucher_header   where doc_date between convert(datetime,@fromdate ) and convert(datetime,@todate) and isnull(status,'P') = @status;"

            End Select


            mycmd = New SqlCommand(UserSQL, GetConnection(60))

            mycmd.CommandType = CommandType.Text

            ' Dates are sent as formatted strings and turned back into datetime by the SQL
            ' convert, so GlobalDatedFromat must be a format the server accepts.
            mycmd.Parameters.AddWithValue("@fromdate", Format(dt_from.Value, GlobalDatedFromat))
            mycmd.Parameters.AddWithValue("@todate", Format(dt_to.Value, GlobalDatedFromat))
            mycmd.Parameters.AddWithValue("@status", Get_Status())
            Dim UserAdapter = New SqlDataAdapter(mycmd)

            Dim UserDataSet As New DataSet

            UserAdapter.Fill(UserDataSet, "doc")

            DataGridView1.DataSource = UserDataSet
            DataGridView1.DataMember = "doc"
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_find_receipt_voucher_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The query runs before the combo is set to its first entry, so this first load filters by
        ' whatever text the combo holds then.
        Load_Document()
        cmb_doc_status.SelectedIndex = 0
    End Sub


    Private Sub dt_from_ValueChanged(sender As Object, e As EventArgs) Handles dt_from.ValueChanged, dt_to.ValueChanged, cmb_doc_status.SelectedValueChanged
        Load_Document()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Dim row As DataGridViewRow
        Select Case doc_type
            Case "RV"
                Dim RV As New pop_receipt_voucher
                Dim prog As New frm_print_progress
                ' One progress step per selected row, so the bar reaches its maximum on the last
                ' voucher.
                prog.ProgressBar1.Maximum = DataGridView1.SelectedRows.Count
                prog.Label1.Text = ""
                prog.Show()

                ' DoEvents lets the progress window handle input, and its Finished flag ends the
                ' loop before the next voucher is printed.
                For Each row In DataGridView1.SelectedRows
                    Application.DoEvents()
                    prog.BringToFront()

                    If prog.Finished Then
                        Exit For

                    End If

                    Application.DoEvents()
                    prog.ProgressBar1.Value += 1
                    prog.Label1.Text = "Printing Receipt Voucher No." & row.Cells("doc_ref").Value

                    ' One print form instance is reused: each pass sets the document reference,
                    ' clears its other filter fields and calls its print handler directly.
                    RV.txtDocRefFrom.Text = row.Cells("doc_ref").Value
                    RV.txtfromcust.Text = ""
                    RV.MaskedTextBox1.Text = ""
                    RV.MaskedTextBox2.Text = ""
                    RV.btnPrint_Click(sender, New EventArgs)

                Next
                prog.Close()
            Case "PV"
                Dim PV As New pop_payment_voucher
                Dim prog As New frm_print_progress
                prog.ProgressBar1.Maximum = DataGridView1.SelectedRows.Count
                prog.Label1.Text = ""
                prog.Show()
                For Each row In DataGridView1.SelectedRows
                    Application.DoEvents()
                    prog.BringToFront()

                    If prog.Finished Then
                        Exit For

                    End If

                    Application.DoEvents()
                    prog.ProgressBar1.Value += 1
                    prog.Label1.Text = "Printing Payment Voucher No." & row.Cells("doc_ref").Value

                    PV.txtDocRefFrom.Text = row.Cells("doc_ref").Value
                    PV.txt_sup_code.Text = ""
                    PV.MaskedTextBox1.Text = ""
                    PV.MaskedTextBox2.Text = ""
                    PV.btnPrint_Click(sender, New EventArgs)

                Next
                prog.Close()


        End Select


    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Dim row As DataGridViewRow

        Dim prog As New frm_print_progress
        prog.ProgressBar1.Maximum = DataGridView1.SelectedRows.Count
        prog.Label1.Text = ""
        Dim Msg As String
        Select Case doc_type
            Case "RV"
                Msg = "Delete Receipt Voucher No. :"

            Case "PV"
                Msg = "Delete Payment Voucher No. :"
        End Select


        For Each row In DataGridView1.SelectedRows
            Application.DoEvents()
            prog.Show()
            prog.BringToFront()

            If prog.Finished Then Exit For


            Dim obj As New cls_delete_document
            Application.DoEvents()

            prog.Label1.Text = Msg & row.Cells("doc_ref").Value
            ' A null note cell is passed as an empty string.
            If obj.Delete_Vouchers(GetConnection(60), row.Cells("doc_ref").Value, doc_type, mycon.IsNull(row.Cells("note").Value, "")) = False Then

            End If
            prog.ProgressBar1.Value += 1

        Next

        ' Customer balances are recalculated once by the stored procedure after all selected
        ' deletions, not once per voucher.
        Dim cn As SqlClient.SqlConnection = Get_Connection()
        Dim mycmd As SqlClient.SqlCommand = Nothing
        Try
            mycmd = New SqlClient.SqlCommand("update_all_customer_balance", cn)

            mycmd.CommandType = CommandType.StoredProcedure
            mycmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    ' ClearAllPools runs while this connection is still open, so every pooled
                    ' connection in the process is cleared, not only this one.
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            If Not IsNothing(mycmd) Then mycmd.Dispose()
        End Try

        prog.Close()
        Load_Document()
    End Sub

    ''' <summary>
    ''' Delete is disabled while deleted vouchers are shown and enabled for any other status; this
    ''' event fires only on a user's selection, not when the index is set in code.
    ''' </summary>
    Private Sub cmb_doc_status_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmb_doc_status.SelectionChangeCommitted
        Select Case cmb_doc_status.Text
            Case "Deleted"
                btn_delete.Enabled = False
                Exit Sub
            Case Else
                btn_delete.Enabled = True

        End Select
    End Sub
End Class
