' Lets the user pick one deposit record from acc_deposit_tran, filtered by a date range and a
' document status. Each change to either date picker or the status combo reruns Load_deposite.
' That method builds a parameterized query, fills a DataSet and binds its "exp" table to the grid.
' Button1 or a double-click stores the first selected row in selectedRecord and closes with OK,
' while Button2 closes with Cancel, so callers should read selectedRecord only after OK.
Imports LanriDex
Imports System.Data.SqlClient

Public Class frm_find_deposite
    Dim cn_ As SqlConnection

    ''' <summary>
    ''' Get keeps the cached connection only while its state is Open; otherwise it takes a new one
    ''' from Code.GetConnection(60).
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If

            If (cn_.State <> Data.ConnectionState.Open) Then
                cn_ = Code.GetConnection(60)
            End If
            SqlConnection.ClearAllPools()

            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property

    ''' <summary>
    ''' Any combo text other than the three listed, including empty text, maps to "P", the same as
    ''' Posted.
    ''' </summary>
    Function Get_Status() As String
        Select Case cmb_doc_status.Text
            Case "All"
                Return "A"
            Case "Deleted"
                Return "D"
            Case "Posted"
                Return "P"
            Case Else
                Return "P"
        End Select
    End Function


    Public Sub Load_deposite()
        Try

            ' A NULL docStatus is shown and filtered as "P", and toAccount is looked up in
            ' acc_master by deposit_to_acc_ref.
            Dim sql As String = "
            select doc_ref, doc_date, acc_tran_ref, descr, source_code, source_name as fromAccount,(select acc_name from acc_master where acc_master.acc_ref=acc_deposit_tran.deposit_to_acc_ref) as toAccount , source_acc_ref, amt, curr_code, rate, cheque_ref, cheque_date, deposit_to_acc_ref, stampdatetime, ISNULL(docStatus, 'P') as docStatus ,tranType from  [dbo].[acc_deposit_tran]

            WHERE doc_date BETWEEN @fromdate AND @todate"

            ' "A" leaves out the status clause so all statuses in the date range are returned;
            ' @status is added under the same test below, so the query and its parameters stay in
            ' step.
            If Get_Status() <> "A" Then
                sql &= " AND ISNULL(docStatus, 'P') = @status"
            End If

            Using cn = Connect
                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    ' Only the date part is passed, and BETWEEN includes both bounds.
                    cmd.Parameters.AddWithValue("@fromdate", dt_from.Value.Date)
                    cmd.Parameters.AddWithValue("@todate", dt_to.Value.Date)
                    If Get_Status() <> "A" Then
                        cmd.Parameters.AddWithValue("@status", Get_Status)
                    End If
                    Dim ds As New DataSet
                    Dim da As New SqlClient.SqlDataAdapter(cmd)

                    da.Fill(ds, "exp")
                    DataGridView1.DataSource = ds
                    DataGridView1.DataMember = "exp"
                    ' These columns stay in the bound table, so selectedRecord still carries their
                    ' values though the grid hides them.
                    DataGridView1.Columns("source_code").Visible = False
                    DataGridView1.Columns("stampdatetime").Visible = False
                    DataGridView1.Columns("cheque_date").Visible = False
                    DataGridView1.Columns("cheque_ref").Visible = False
                End Using
            End Using
        Catch ex As Exception
            ' Any failure in the query or binding is reported here, and the grid keeps whatever it
            ' showed before.
            Code.MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub dt_from_ValueChanged(sender As Object, e As EventArgs) Handles dt_from.ValueChanged
        Load_deposite()
    End Sub

    Private Sub dt_to_ValueChanged(sender As Object, e As EventArgs) Handles dt_to.ValueChanged
        Load_deposite()
    End Sub

    Private Sub frm_find_expenses_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' If this changes the index, cmb_doc_status_SelectedIndexChanged also runs and calls
        ' Load_deposite.
        cmb_doc_status.SelectedIndex = 0
        Load_deposite()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Public Property selectedRecord As DataGridViewRow = Nothing

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With no selected row the form stays open and selectedRecord keeps its earlier value.
        If DataGridView1.SelectedRows.Count > 0 Then
            selectedRecord = DataGridView1.SelectedRows(0)
            Me.DialogResult = DialogResult.OK

        End If
    End Sub

    Private Sub cmb_doc_status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_doc_status.SelectedIndexChanged
        Load_deposite()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A double-click follows the same path as Button1, so it closes the form only when the
        ' grid has a selected row.
        Button1_Click(sender, New EventArgs)
    End Sub
End Class
