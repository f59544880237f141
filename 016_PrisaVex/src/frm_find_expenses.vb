' Search dialog that lists expense transactions in a grid, filtered by expense account, date range
' and document status. Every change to one of the four filter controls reruns Load_expenses, which
' builds a parameterized query and rebinds the grid to a fresh DataSet. The Connect property
' creates the shared connection on first use, and the FormClosed handler disposes it. OK closes
' the dialog only when a grid row is selected, so the caller can read that row.
Imports System.Data.SqlClient

Public Class frm_find_expenses
    Inherits MyFrmStyle

    Private cn_ As SqlConnection
    ''' <summary>
    ''' Replaces the cached connection whenever it is Closed or Broken, disposing the old object
    ''' first, so callers always get a new connection object in place of a dead one.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)
            End If

            If cn_.State = ConnectionState.Closed OrElse cn_.State = ConnectionState.Broken Then
                cn_.Dispose()
                cn_ = Code.GetConnection(60)
            End If

            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            ' Disposes the previous connection unless the same object is assigned again, so the
            ' form never holds two connections.
            If cn_ IsNot Nothing AndAlso Not ReferenceEquals(cn_, value) Then
                cn_.Dispose()
            End If

            cn_ = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the status combo text to a status code; any text other than the three listed gives "P".
    ''' </summary>
    Public Function Get_Status() As String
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


    Public Sub Load_expenses()
        Try
            ' Skips loading while the combo's SelectedValue is still a DataRowView rather than a
            ' key value.
            If TypeOf cmb_expenses.SelectedValue Is DataRowView Then
                Return
            End If

            Dim acc_ref As String = SelectedValueText(cmb_expenses)
            If acc_ref = "" Then
                Return
            End If
            Dim status As String = Get_Status()

            Dim d1 As DateTime = dt_from.Value.Date
            Dim d2 As DateTime = dt_to.Value.Date
            ' Swaps reversed dates so a "from" later than "to" still gives a valid range.
            If d1 > d2 Then
                Dim tmp As DateTime = d1
                d1 = d2
                d2 = tmp
            End If

            Dim sqlexp As String = "select doc_ref,doc_date,descr,amt,(select acc_name from acc_master where acc_master.acc_ref=acc_expenses_trans.acc_ref)  as Expense,status from acc_expenses_trans "
            ' Using less than the day after the to-date includes the whole last day: a to-date of
            ' day 7 matches any time before midnight at the start of day 8.
            sqlexp = sqlexp & " where doc_date >= @fromdate and doc_date < dateadd(day,1,@todate) "
            ' The key "0" means all accounts, so no account filter is added.
            If acc_ref <> "0" Then
                sqlexp = sqlexp & " and expense_acc_ref=@acc_ref "
            End If
            ' Status "A" means all statuses, so no status filter is added.
            If status <> "A" Then
                sqlexp = sqlexp & " and acc_expenses_trans.status=@status "
            End If
            sqlexp = sqlexp & " order by doc_date desc, doc_ref desc "

            Dim cmd As New SqlCommand(sqlexp, Connect)
            cmd.Parameters.Add("@fromdate", SqlDbType.DateTime).Value = d1
            cmd.Parameters.Add("@todate", SqlDbType.DateTime).Value = d2
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = acc_ref
            cmd.Parameters.Add("@status", SqlDbType.VarChar, 1).Value = status

            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, "exp")

            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "exp"
        Catch ex As Exception
            ' On any error the message is shown and the grid keeps its previous rows.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub dt_from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dt_from.ValueChanged
        Load_expenses()
    End Sub

    Private Sub dt_to_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dt_to.ValueChanged
        Load_expenses()
    End Sub

    Private Sub cmb_expenses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_expenses.SelectedIndexChanged
        Load_expenses()
    End Sub

    Private Sub frm_find_expenses_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Setting these selections can raise the change handlers, which trigger the first load.
        cmb_expenses.SelectedValue = "0"
        cmb_doc_status.SelectedIndex = 0

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Without a selected row the dialog stays open.
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub cmb_doc_status_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_doc_status.SelectedIndexChanged
        Load_expenses()
    End Sub

    ''' <summary>
    ''' Disposes the shared connection; a later Connect call would create a new one.
    ''' </summary>
    Private Sub frm_find_expenses_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If cn_ IsNot Nothing Then
            cn_.Dispose()
            cn_ = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty string for no selection, DBNull or a DataRowView value, otherwise the
    ''' trimmed key text.
    ''' </summary>
    Private Shared Function SelectedValueText(ByVal combo As ComboBox) As String
        If combo Is Nothing OrElse combo.SelectedValue Is Nothing OrElse combo.SelectedValue Is DBNull.Value Then
            Return String.Empty
        End If

        If TypeOf combo.SelectedValue Is DataRowView Then
            Return String.Empty
        End If

        Return combo.SelectedValue.ToString().Trim()
    End Function
End Class
