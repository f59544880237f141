' Shows the rows of SC_LOC (code, name and cost_LOC headed COST CENTER) in a grid as a pick list,
' and narrows the list as the user types. The load handler and the search handler both refill the
' one shared dset, so the grid holds whatever the last query returned. Radio buttons set SSearcher
' and Scolumn, and the next change in TXTFIND reads both to build its LIKE query. A double-click
' or Enter copies the current row's code and name into supp_code and supp_name, then closes the
' form.
Imports System.Data.SqlClient

Public Class loc_help
    Dim dset As New DataSet
    Dim SQL As String

    ''' <summary>
    ''' These defaults make the first typed text match anywhere in the name column until a radio
    ''' button changes them.
    ''' </summary>
    Private SSearcher As Searcher = Searcher._Middle
    Private Scolumn As SearchColumn = SearchColumn._Name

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
    ''' A database error here is shown in a message box and the grid stays empty.
    ''' </summary>
    Private Sub cost_help_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            connect()
            Dim SQL As String = "select CODE,NAME,cost_LOC as [COST CENTER] FROM SC_LOC  order by code"
            Dim cmd As SqlCommand = New SqlCommand(SQL, conn)
            ' Fill adds rows to an existing table, so clearing first stops rows from piling up.
            dset.Clear()
            Dim ad As New SqlDataAdapter()
            ad.SelectCommand = cmd
            ad.Fill(dset, "SC_LOC")
            Me.DataGridView1.DataMember = "SC_LOC"
            Me.DataGridView1.DataSource = dset
            conn.Close()
            ' Index 1 is NAME, the second column in the select list.
            Me.DataGridView1.Columns(1).Width = 180
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' Any error is passed over and execution goes on at the next statement, so Me.Close still
        ' runs.
        On Error Resume Next
        If dset.Tables("SC_LOC").Rows.Count > 0 Then
            Dim picked As DataRow = CType(Me.DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
            ' If the code is null, supp_code and supp_name keep their earlier values, yet the form
            ' still closes.
            If Not IsDBNull(picked(0)) Then
                supp_code = picked(0)
                supp_name = picked(1)
            End If
        End If
        Me.Close()
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' This uses the same pick logic as the double-click handler. Other keys fall
                ' through and do nothing.
                On Error Resume Next
                If dset.Tables("SC_LOC").Rows.Count > 0 Then
                    Dim picked As DataRow = CType(Me.DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row
                    If Not IsDBNull(picked(0)) Then
                        supp_code = picked(0)
                        supp_name = picked(1)
                    End If
                End If
                Me.Close()
        End Select
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles re.CheckedChanged, rm.CheckedChanged, rb.CheckedChanged
        On Error Resume Next
        ' The mode is chosen by the control's Name. A switch only changes the mode; the grid is
        ' refreshed on the next text change.
        Select Case sender.name
            Case "rb"
                SSearcher = Searcher._Begining
            Case "rm"
                SSearcher = Searcher._Middle
            Case "re"
                SSearcher = Searcher._End
        End Select
    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Try
            connect()
            Dim Code As String = "item_code"
            Dim Name As String = "name"
            Dim Tablename As String = "SC_LOC"
            Dim fieldname As String

            ' Six fixed query strings cover each column and position, and the typed text enters
            ' only through @find. For example, Name with _Begining and the text AB runs name like
            ' 'AB%'.
            Select Case Scolumn
                Case SearchColumn._Code
                    fieldname = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select code,name,cost_LOC as [COST CENTER] FROM SC_LOC where code like @find + '%' ORDER BY CODE"
                        Case Searcher._Middle
                            SQL = "select code,name,cost_LOC as [COST CENTER] FROM SC_LOC where code like '%' + @find + '%' ORDER BY CODE"
                        Case Searcher._End
                            SQL = "select code,name,cost_LOC as [COST CENTER] FROM SC_LOC where code like '%' + @find ORDER BY CODE"
                    End Select

                Case SearchColumn._Name
                    fieldname = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select code,name,cost_LOC as [COST CENTER] FROM SC_LOC where name like @find + '%' ORDER BY CODE"
                        Case Searcher._Middle
                            SQL = "select code,name,cost_LOC as [COST CENTER] FROM SC_LOC where name like '%' + @find + '%'  ORDER BY CODE"
                        Case Searcher._End
                            SQL = "select code,name,cost_LOC as [COST CENTER] FROM SC_LOC where name like '%' + @find ORDER BY CODE"
                    End Select
            End Select


            Dim cmd As SqlCommand = New SqlCommand(SQL, conn)
            cmd.Parameters.AddWithValue("@find", Me.TXTFIND.Text)
            ' Clearing before each fill makes every keystroke replace the grid rows rather than
            ' add to them.
            dset.Clear()
            Dim ad As New SqlDataAdapter()
            ad.SelectCommand = cmd
            ad.Fill(dset, Tablename)
            Me.DataGridView1.DataMember = Tablename
            Me.DataGridView1.DataSource = dset
            conn.Close()
            Me.DataGridView1.Columns(1).Width = 180
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rn_CheckedChanged(sender As Object, e As EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        ' The column is matched on the button's caption. A caption other than Name or Code leaves
        ' Scolumn unchanged, and the new column applies from the next keystroke.
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        Me.Close()
    End Sub
End Class
