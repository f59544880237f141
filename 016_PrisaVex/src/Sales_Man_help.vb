''' <summary>
''' Lookup form for sales representatives that fills a grid from the Sales_Repr table, filters it as
''' the user types and hands back the chosen row through supp_code and supp_name, which are set
''' outside this class. Load and each search open the connection through connect() and conn, refill
''' the shared dset and rebind the grid to it. The two groups of radio buttons only record a column
''' and a match position, and the text-changed handler reads both when it builds its query.
''' Double-click or Enter copies the current row's code and name, then closes the form.
''' </summary>
Public Class Sales_Man_help
    Dim dset As New DataSet
    Dim sql As String
#Region "Enum"
    Public Enum Searcher
        _Begining = 0
        _Middle = 1
        _End = 2
    End Enum
    Public Enum SearchColumn
        _Name = 0
        _Code = 1
    End Enum
#End Region
    ''' <summary>
    ''' Default match position, so typed text is found anywhere in the value until a radio button
    ''' changes it.
    ''' </summary>
    Dim SSearcher As Searcher = Searcher._Middle
    Dim Scolumn As SearchColumn = SearchColumn._Name
    Private Sub Sales_Man_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            connect()
            Dim Sql As String = "select CODE,NAME FROM Sales_Repr where code=@code order by code"
            Dim Cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(Sql, conn)
            ' Appending "" turns a Nothing supp_code into an empty string, so the parameter always
            ' receives a string value.
            Cmd.Parameters.AddWithValue("@code", supp_code & "")
            dset = New DataSet()
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = Cmd
            da.Fill(dset, "Sales_Repr")
            DataGridView1.DataMember = "Sales_Repr"
            DataGridView1.DataSource = dset
            conn.Close()
            ' Column 1 is NAME, the second column in both the load query and the search query.
            DataGridView1.Columns(1).Width = 180
            ' Setting two spaces and then empty text makes sure TextChanged fires even if the box
            ' was already empty. The last search runs with an empty find, so with the default
            ' middle mode the pattern becomes '%' + '' + '%', and the grid then lists every row
            ' whose name is not null instead of only the row for supp_code.
            TXTFIND.Text = "  "
            TXTFIND.Text = ""
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        ' The values are read from the row bound to the current grid row, so the grid's sort
        ' order does not matter. The form closes even when nothing is picked, leaving supp_code
        ' unchanged.
        If dset.Tables("Sales_Repr").Rows.Count > 0 Then
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0).ToString
                supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1).ToString
            End If
        End If
        Me.Close()
    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            ' Enter selects the row the same way a double-click does.
            Case Keys.Enter
                On Error Resume Next
                If dset.Tables("Sales_Repr").Rows.Count > 0 Then
                    If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                        supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0).ToString
                        supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1).ToString
                    End If
                End If
                Me.Close()
        End Select
    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged, rm.CheckedChanged, re.CheckedChanged
        On Error Resume Next
        ' Buttons are matched by control name through late binding. Choosing a mode does not rerun
        ' the search; it takes effect on the next text change.
        Select Case sender.name
            Case "rb" : SSearcher = Searcher._Begining
            Case "rm" : SSearcher = Searcher._Middle
            Case "re" : SSearcher = Searcher._End
        End Select
    End Sub
    
    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Try
            connect()
            Dim code As String = "code"
            Dim name As String = "name"
            Dim TableName As String = "Sales_Repr"
            ' Only the column and the LIKE pattern vary. The typed text always goes through @find,
            ' so characters such as % or _ typed by the user still act as wildcards. For example,
            ' typing "ab" in end mode matches names ending in "ab".
            Select Case Scolumn
                Case SearchColumn._Code
                    Dim colName As String = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            sql = "select code,name from " & TableName & " where " & code & " like @find + '%'"
                        Case Searcher._Middle
                            sql = "select code,name from " & TableName & " where " & code & " like '%' + @find + '%'"
                        Case Searcher._End
                            sql = "select code,name from " & TableName & " where " & code & " like '%' + @find"
                    End Select
                Case SearchColumn._Name
                    Dim colName As String = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            sql = "select code,name from " & TableName & " where " & name & " like @find + '%'"
                        Case Searcher._Middle
                            sql = "select code,name from " & TableName & " where " & name & " like '%' + @find + '%'"
                        Case Searcher._End
                            sql = "select code,name from " & TableName & " where " & name & " like '%' + @find"
                    End Select
            End Select
            Dim Cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sql, conn)
            Cmd.Parameters.AddWithValue("@find", TXTFIND.Text)
            ' Clear removes the rows but keeps the Sales_Repr table and its columns, so Fill adds
            ' the new results into the same table the grid is bound to.
            dset.Clear()
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = Cmd
            da.Fill(dset, TableName)
            DataGridView1.DataMember = TableName
            DataGridView1.DataSource = dset
            conn.Close()
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub rn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        ' Buttons are matched by caption, so a caption other than "Name" or "Code" leaves the
        ' column unchanged.
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
End Class
