''' <summary>
''' A lookup dialog that lists cost_center rows (CODE, NAME) in a grid, filters them as the user
''' types, and hands the chosen row back through supp_code and supp_name before closing. Two fields,
''' SSearcher and Scolumn, are set by the radio-button handlers. They decide how txtFind_TextChanged
''' builds its LIKE pattern and which column it filters. Load and each keystroke refill the same
''' DataSet table, so the selection handlers read the latest result. Double-click or Enter picks the
''' current row, and btnclose closes without picking.
''' </summary>
Public Class cost_help
    ''' <summary>
    ''' Shared by load, search and selection. Each refill clears it first, so the "cost_center"
    ''' table holds only the latest query's rows.
    ''' </summary>
    Dim dset As New DataSet
    Dim SQL As String
    ''' <summary>
    ''' Until a radio button changes them, searches match anywhere in the text, within the name
    ''' column.
    ''' </summary>
    Private SSearcher As Searcher = Searcher._Middle
    Private Scolumn As SearchColumn = SearchColumn._Name
    Enum Searcher
        _Begining
        _Middle
        _End
    End Enum
    Enum SearchColumn
        _Name
        _Code
    End Enum

    Private Sub cost_help_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            Call connect()
            ' This is the unfiltered initial list, ordered by code. The search queries add no
            ' ORDER BY.
            Dim str As String = "select CODE,NAME FROM cost_center order by code"
            Dim com As New SqlClient.SqlCommand(str, conn)
            dset.Clear()
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = com
            ' The table name "cost_center" is what DataMember and both selection handlers look up,
            ' so it must match here and in the search.
            da.Fill(dset, "cost_center")
            DataGridView1.DataMember = "cost_center"
            DataGridView1.DataSource = dset
            conn.Close()

            ' Index 1 is NAME, following the order of the select list.
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next

        ' The values are read from the row bound to the current grid row, so the grid's sort
        ' order does not matter. If nothing is selected or the code is null, supp_code and
        ' supp_name keep their earlier values and the form still closes.
        If dset.Tables("cost_center").Rows.Count > 0 Then
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then

                ' Item(0) is CODE and Item(1) is NAME, in the order of the select list.
                supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)
                supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)


            End If
        End If
        Me.Close()

    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                ' This repeats the double-click selection logic, so keep both in step when
                ' changing either.
                On Error Resume Next
                If dset.Tables("cost_center").Rows.Count > 0 Then
                    If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then

                        supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)
                        supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)


                    End If
                End If
                Me.Close()

        End Select


    End Sub

    ''' <summary>
    ''' Dispatches on the control's Name, so renaming rb, rm or re stops the switch. The new mode
    ''' applies from the next text change and does not re-run the current search.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles rm.CheckedChanged, rb.CheckedChanged, re.CheckedChanged
        On Error Resume Next
        Select Case sender.name
            Case "rb"
                SSearcher = Searcher._Begining

            Case "rm"
                SSearcher = Searcher._Middle

            Case "re"
                SSearcher = Searcher._End
        End Select
    End Sub

    ''' <summary>
    ''' Runs a fresh query on every text change. For the text "12", beginning gives "12%", middle
    ''' "%12%" and end "%12". An empty box in middle mode gives "%%", which matches every non-null
    ''' value.
    ''' </summary>
    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Try
            Call connect()
            Dim _COLUMNCODE = "code"
            Dim _COLUMNNAME = "name"
            Dim _TABLE = "cost_center"
            Dim findPattern As String = ""
            Select Case Scolumn
                Case SearchColumn._Code
                    Dim _COLUMNTOSORT As String = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            ' The SQL text is the same in every branch; only findPattern differs.
                            ' Column and table names are fixed literals, and the typed text enters
                            ' only through @find.
                            SQL = "select " & "code,name" & " from " & _TABLE & " where " & _COLUMNCODE & _
                                    " like @find"
                            findPattern = TXTFIND.Text & "%"
                        Case Searcher._Middle
                            SQL = "select " & "code,name" & " from " & _TABLE & " where " & _COLUMNCODE & _
                                   " like @find"
                            findPattern = "%" & TXTFIND.Text & "%"
                        Case Searcher._End
                            SQL = "select " & "code,name" & " from " & _TABLE & " where " & _COLUMNCODE & _
                                   " like @find"
                            findPattern = "%" & TXTFIND.Text
                    End Select

                Case SearchColumn._Name
                    Dim _COLUMNTOSORT As String = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select " & "code,name" & " from " & _TABLE & " where " & _COLUMNNAME & _
                                   " like @find"
                            findPattern = TXTFIND.Text & "%"
                        Case Searcher._Middle
                            SQL = "select " & "code,name" & " from " & _TABLE & " where " & _COLUMNNAME & _
                                   " like @find"
                            findPattern = "%" & TXTFIND.Text & "%"
                        Case Searcher._End
                            SQL = "select " & "code,name" & " from " & _TABLE & " where " & _COLUMNNAME & _
                                   " like @find"
                            findPattern = "%" & TXTFIND.Text
                    End Select

            End Select

            Dim com As New SqlClient.SqlCommand(SQL, conn)
            ' Characters such as % or _ typed by the user are not escaped, so they act as LIKE
            ' wildcards inside the pattern.
            com.Parameters.AddWithValue("@find", findPattern)
            dset.Clear()
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = com
            da.Fill(dset, _TABLE)
            DataGridView1.DataMember = _TABLE
            DataGridView1.DataSource = dset
            conn.Close()
            ' The width is set again because rebinding the grid rebuilds its columns.
            DataGridView1.Columns(1).Width = 180
        Catch exp As SqlClient.SqlException
            MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rn_CheckedChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged

        ' Matches on the button's Text rather than its Name, so changing the caption "Name" or
        ' "Code" breaks the switch. The new column applies from the next search.
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code

        End Select
    End Sub


    ''' <summary>
    ''' Closes without touching supp_code or supp_name, which keep whatever values they held.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
End Class
