' Shows the currency master (code, name and rate) in a grid as a lookup list, narrows it on every
' keystroke in the find box, and hands the chosen row back through supp_code and supp_name before
' closing. Two radio groups set the fields SSearcher and Scolumn, and txtFind_TextChanged reads
' them to build a LIKE query. The load and search handlers refill the same DataSet under the same
' table name, so the grid binding stays the same. Double-click and Enter read the current grid
' row.
Imports System.Data.SqlClient
Imports PrisaVex.Code

Public Class Curr_Help

    ''' <summary>
    ''' Shared by the load, search and pick handlers; the pick handlers read the rows that the last
    ''' fill left here.
    ''' </summary>
    Dim dset As New DataSet
    Dim SQL As String
    ''' <summary>
    ''' Default search is "contains" on the name column until a radio button changes these.
    ''' </summary>
    Dim SSearcher As Searcher = Searcher._Middle
    Dim Scolumn As SearchColumn = SearchColumn._Name

    Private Sub Curr_Help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Code.connect()
            Dim SSQL = "select CODE,NAME,RATE FROM Curr_MASTER order by code"
            Dim cmd As New SqlCommand(SSQL, conn)
            ' Clearing before Fill keeps rows from piling up across reloads.
            dset.Clear()
            Dim adp As New SqlDataAdapter()
            adp.SelectCommand = cmd
            adp.Fill(dset, "Curr_MASTER")
            DataGridView1.DataMember = "Curr_MASTER"
            DataGridView1.DataSource = dset
            conn.Close()
            ' Widens the second grid column (NAME); grid columns exist only once the grid is
            ' bound, so this runs after binding.
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Also closes the connection when Fill throws, since the close in the Try block is
            ' then skipped.
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub
    '*************************************
    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error here, such as there being no current row, is passed over, and the form still
        ' closes.
        On Error Resume Next
        If dset.Tables("Curr_MASTER").Rows.Count > 0 Then
            ' Values are set only when the code cell is not DBNull; the first and third bound
            ' columns are copied.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)) = False Then
                supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)
                supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(2)
            End If
        End If
        Me.Close()
    End Sub
    '*************************************
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter does the same as a double-click; other keys are ignored.
                On Error Resume Next
                If dset.Tables("Curr_MASTER").Rows.Count > 0 Then
                    If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)) = False Then
                        supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)
                        supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(2)
                    End If
                End If
                Me.Close()
        End Select
    End Sub
    '*************************************
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged, re.CheckedChanged, rm.CheckedChanged
        On Error Resume Next
        ' Late-bound on the control's Name, so the three radio buttons must keep the names rb, rm
        ' and re.
        Select Case sender.name
            Case "rb"
                SSearcher = Searcher._Begining
            Case "rm"
                SSearcher = Searcher._Middle
            Case "re"
                SSearcher = Searcher._End
        End Select
    End Sub
    '*************************************
    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Try
            Code.connect()

            Dim col1 = "code"
            Dim Col2 = "name"
            Dim TableName = "Curr_MASTER"
            Dim SearchCol As String
            ' Example: with Scolumn = _Code, SSearcher = _Begining and the text "US", the query
            ' becomes "where code like @find + '%'" and matches codes that start with US. An empty
            ' box gives '%', which matches every non-null value.
            Select Case Scolumn
                Case SearchColumn._Code
                    SearchCol = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select code,name,rate from " & TableName & " where " & col1 & " like @find + '%'"
                        Case Searcher._Middle
                            SQL = "select code,name,rate from " & TableName & " where " & col1 & " like '%' + @find + '%'"
                        Case Searcher._End
                            SQL = "select code,name,rate from " & TableName & " where " & col1 & " like '%' + @find"
                    End Select
                Case SearchColumn._Name
                    SearchCol = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select code,name,rate from " & TableName & " where " & Col2 & " like @find + '%'"
                        Case Searcher._Middle
                            SQL = "select code,name,rate from " & TableName & " where " & Col2 & " like '%' + @find + '%'"
                        Case Searcher._End
                            SQL = "select code,name,rate from " & TableName & " where " & Col2 & " like '%' + @find"
                    End Select
            End Select
            Dim cmd As New SqlCommand(SQL, conn)
            ' Only the typed text goes in as a parameter; the column and table names are fixed
            ' literals.
            cmd.Parameters.AddWithValue("@find", TXTFIND.Text)
            dset.Clear()
            Dim adp As New SqlDataAdapter()
            adp.SelectCommand = cmd
            ' Fills under the same "Curr_MASTER" table name as the load, so DataMember keeps
            ' pointing at it.
            adp.Fill(dset, TableName)
            DataGridView1.DataMember = TableName
            DataGridView1.DataSource = dset
            conn.Close()
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub
    Enum SearchColumn
        _Name
        _Code
    End Enum
    Enum Searcher
        _Begining
        _Middle
        _End
    End Enum
    '*************************************
    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        ' Matched on the caption text, so the radio buttons must read exactly "Name" and "Code".
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code
        End Select
    End Sub
    '*************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        ' Closes without touching supp_code or supp_name.
        Me.Close()
    End Sub
End Class
