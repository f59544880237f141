''' <summary>
''' Shows a lookup grid of CODE and NAME rows from the table named by HELP_TAB and returns the
''' chosen row through supp_code and supp_name. On load, the shared data set is filled with every
''' row, ordered by code. Each change to TXTFIND refills the same data set with a LIKE query built
''' from the chosen column and match position. The radio buttons only set those two choices, which
''' take effect on the next text change. Double-click or Enter copies the current row out and closes
''' the form, so callers read the two values after it closes.
''' </summary>
Public Class HR_NAT_HELP
    ''' <summary>
    ''' Holds the single table, named by TAB_NAME, that loading, searching and selecting all index.
    ''' </summary>
    Dim dset As New Data.DataSet
    Dim TAB_NAME As String
    Dim SQL As String

    Public Enum SearchColumn
        _Name = 0
        _Code = 1
    End Enum
    Public Enum Searcher
        _Begining = 0
        _Middle = 1
        _End = 2
    End Enum

    ''' <summary>
    ''' By default the search matches text anywhere in the name column.
    ''' </summary>
    Dim SSearcher As Searcher = Searcher._Middle
    Dim Scolumn As SearchColumn = SearchColumn._Name

    Private Sub Bank_Help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' TAB_NAME must be set before any query, because the search and selection handlers look up
        ' the data set table by it.
        TAB_NAME = HELP_TAB
        Me.Text = HELP_FORM_NAME
        Try
            connect()
            Dim str As String
            str = "select CODE,NAME FROM " & TAB_NAME & " order by code"
            Dim cmd As New SqlClient.SqlCommand(str, conn)
            dset.Clear()
            Dim S As New SqlClient.SqlDataAdapter
            S.SelectCommand = cmd
            S.Fill(dset, TAB_NAME)
            DataGridView1.DataMember = TAB_NAME
            DataGridView1.DataSource = dset
            conn.Close()
            ' Column 1 is NAME, following the select order CODE,NAME.
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        If dset.Tables(TAB_NAME).Rows.Count > 0 Then
            ' Row(0) is CODE and Row(1) is NAME. A row whose code is null leaves both outputs
            ' unchanged, but the form still closes.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)) = False Then
                supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)
                supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(1)
            End If
        End If
        Me.Close()
    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter

                On Error Resume Next
                ' Enter follows the same path as double-click, and other keys do nothing.
                If dset.Tables(TAB_NAME).Rows.Count > 0 Then
                    If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)) = False Then
                        supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(0)
                        supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row(1)
                    End If
                End If
                Me.Close()
        End Select

    End Sub
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged, rm.CheckedChanged, re.CheckedChanged
        On Error Resume Next
        ' Chooses by control name, so rb, rm and re map to beginning, middle and end matching.
        Select Case sender.name
            Case "rb"
                SSearcher = Searcher._Begining
            Case "rm"
                SSearcher = Searcher._Middle
            Case "re"
                SSearcher = Searcher._End
        End Select
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Try
            connect()
            Dim _Searchcode As String = "code"
            Dim _Searchname As String = "name"
            Dim _TableName As String = TAB_NAME
            Dim strSearchField As String
            Dim findValue As String = ""
            ' Only the LIKE pattern changes here, and the typed text is passed as the @find
            ' parameter. For example, AB becomes AB% for beginning, %AB% for middle and %AB for
            ' end. Empty text reduces to % or %%, which matches every non-null value.
            Select Case Scolumn
                Case SearchColumn._Code
                    strSearchField = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select code,name from " & _TableName & " where " & _Searchcode & " like @find"
                            findValue = TXTFIND.Text & "%"
                        Case Searcher._Middle
                            SQL = "select code,name from " & _TableName & " where " & _Searchcode & " like @find"
                            findValue = "%" & TXTFIND.Text & "%"
                        Case Searcher._End
                            SQL = "select code,name from " & _TableName & " where " & _Searchcode & " like @find"
                            findValue = "%" & TXTFIND.Text
                    End Select
                Case SearchColumn._Name
                    strSearchField = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select code,name from " & _TableName & " where " & _Searchname & " like @find"
                            findValue = TXTFIND.Text & "%"
                        Case Searcher._Middle
                            SQL = "select code,name from " & _TableName & " where " & _Searchname & " like @find"
                            findValue = "%" & TXTFIND.Text & "%"
                        Case Searcher._End
                            SQL = "select code,name from " & _TableName & " where " & _Searchname & " like @find"
                            findValue = "%" & TXTFIND.Text
                    End Select
            End Select

            Dim cmd As New SqlClient.SqlCommand(SQL, conn)
            cmd.Parameters.AddWithValue("@find", findValue)
            ' Clearing first stops old results from mixing with the new ones in the same table.
            dset.Clear()
            Dim S As New SqlClient.SqlDataAdapter
            S.SelectCommand = cmd
            S.Fill(dset, _TableName)
            DataGridView1.DataMember = _TableName
            DataGridView1.DataSource = dset
            conn.Close()
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        ' Chooses by the button caption, so the text must stay exactly Name or Code.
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
