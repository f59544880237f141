''' <summary>
''' Lets the user search project records in g_projects by status and free text and pick one from a
''' grid. Typing in TXTFIND or changing the status combo reruns Find_document, which rebinds
''' DataGridView1 to a fresh DataSet each time. Button2 or a double-click on a data row closes the
''' dialog with OK, but only when a grid row is selected. Button1 closes it with Cancel.
''' </summary>
Public Class frm_find_project_document
    Public dst As New DataSet
    Public DataGridRow As New DataGridViewRow

    ''' <summary>
    ''' Maps the combo's display text to the one-letter status code used in the query, for example
    ''' "Deleted" gives "D". Empty or unknown text falls back to "O", so the query always gets one
    ''' of three letters.
    ''' </summary>
    Public Function Get_Status() As String
        Dim Status As String
        Status = cmb_doc_status.Text
        Select Case Status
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

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' RowIndex -1 is the column header, so double-clicking a header does not accept a
        ' selection.
        If e.RowIndex = -1 Then Exit Sub
        Button2_Click(sender, New EventArgs)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Sub Find_document()
        Try
            Dim Cn As SqlClient.SqlConnection
            Cn = GetConnection(60)
            ' The status letter is spliced into the SQL text, while the search text goes only
            ' through @find. A row matches if the job number, date, customer reference or customer
            ' name contains the text.
            Dim str As String = "select doc_ref as Job_No,branch_code,other_ref as Cust_Job_No,doc_date,status,(select name from cust_master where code=cust_code) as Customer from g_projects where " & _
                                " (status = '" & Get_Status() & "') and (( doc_ref like @find )" & _
                                " or (doc_date like @find)"

            str = str + " or (other_ref like @find)"
            str = str + " or (cust_code in (select code from cust_master where name like  @find)) "
            str = str + ")"

            Dim cmd As New SqlClient.SqlCommand(str, Cn)
            ' Wrapping in % makes a contains-match, so "12" becomes "%12%". Empty text gives "%%",
            ' which lists every row with the chosen status.
            cmd.Parameters.AddWithValue("@find", "%" & TXTFIND.Text & "%")
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New DataSet
            da.Fill(ds, "doc")

            If Not IsNothing(Cn) Then
                If Cn.State = ConnectionState.Open Then SqlClient.SqlConnection.ClearAllPools() : Cn.Close()
                Cn.Dispose()
            End If
            cmd.Dispose()
            ' "doc" must match the table name passed to Fill, or the grid binds to nothing.
            DataGridView1.DataMember = "doc"
            DataGridView1.DataSource = ds
            ' The branch_code column exists only after binding, so it is hidden here.
            DataGridView1.Columns("branch_code").Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TXTFIND_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Find_document()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        ' Without a selected row the dialog result is left unchanged and the form stays open.
        If Me.DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub cmb_doc_status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_doc_status.SelectedIndexChanged
        Find_document()
    End Sub
    Private Sub frm_find_inv_document_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The initial filter shows posted projects.
        cmb_doc_status.Text = "Posted"
    End Sub
End Class
