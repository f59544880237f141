''' <summary>
''' Dialog that searches document headers by reference or date and lets the user pick one. doc_type
''' is public and never assigned inside the form, so it must hold a document type before any search
''' runs. Each edit of the search box or change of the status combo reruns Find_document, which
''' filters by doc_type and the code from Get_Status, then rebinds the grid. Double-clicking a row
''' or pressing Button2 closes with OK when a row is selected, while Button1 cancels.
''' </summary>
Public Class frm_find_inv_document
    Public doc_type As String
    Public dst As New DataSet
    Public DataGridRow As New DataGridViewRow
    ''' <summary>
    ''' Maps the combo text to the one-letter status stored in the tables, e.g. "Deleted" gives "D";
    ''' empty or unrecognised text falls back to "O".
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
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Row index -1 is the header row, so double-clicking a header does not select a document.
        If e.RowIndex <> -1 Then
            Call Button2_Click(sender, New EventArgs)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Sub Find_document()
        Dim strsql As String

        Try
            Dim Con As SqlClient.SqlConnection = Code.GetConnection(60)

            Dim SqlCmd As SqlClient.SqlCommand
            ' SA documents come from SC_TRHD; ST, CINV and OINV documents come from SC_STHD.
            Select Case doc_type
                Case "SA"
                    ' @find is matched as a substring of either doc_ref or doc_date, so an empty
                    ' search box returns every header of this type and status.
                    strsql = "select doc_ref,doc_date,status from SC_TRHD where (doc_type= @doc_type) and  (status = @status) and (( doc_ref like '%' + @find + '%' )or (doc_date like '%' + @find + '%'))"
                Case "ST", "CINV", "OINV"
                    strsql = "select doc_ref,doc_date,status from SC_STHD where (doc_type= @doc_type) and  (status = @status) and (( doc_ref like '%' + @find + '%' ) or (doc_date like '%' + @find + '%'))"

            End Select


            SqlCmd = New SqlClient.SqlCommand(strsql, Con)
            SqlCmd.Parameters.AddWithValue("@doc_type", doc_type)
            SqlCmd.Parameters.AddWithValue("@status", Get_Status())
            SqlCmd.Parameters.AddWithValue("@find", TXTFIND.Text)
            Dim sql As New SqlClient.SqlDataAdapter


            sql.SelectCommand = SqlCmd
            Dim tbl As New DataSet

            ' The table name "doc" must match the DataMember set below for the grid to show the
            ' rows.
            sql.Fill(tbl, "doc")
            If Not IsNothing(Con) Then
                If Con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    Con.Close()
                End If
                Con.Dispose()
            End If

            SqlCmd.Dispose()
            DataGridView1.DataMember = "doc"
            DataGridView1.DataSource = tbl
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub



    ''' <summary>
    ''' Searches again on every keystroke, one database query per change.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Call Find_document()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        ' With no selected row the dialog stays open rather than returning OK.
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmb_doc_status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_doc_status.SelectedIndexChanged
        Call Find_document()
    End Sub

    Private Sub frm_find_inv_document_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Starts the status filter at posted documents.
        cmb_doc_status.Text = "Posted"
    End Sub
End Class
