' Shows a searchable grid of supplier code and name pairs read from a database view, and passes
' the chosen pair back through supp_code and supp_name, which are declared outside this class. On
' load the grid is filled with every row, ordered by code. Each text change runs the query again
' with a LIKE filter built from two pieces of form state, the match position and the searched
' column, which the option handlers set. Double-clicking a row or pressing Enter on it copies that
' row's code and name and closes the form, so callers read the two values after it has closed.
Imports System.Data.SqlClient
Public Class Supp_help
    Public Enum Searcher
        _Begining
        _Middle
        _End
    End Enum
    Public Enum SearchColumn
        _Name
        _Code
    End Enum
    ''' <summary>
    ''' One dataset is shared by load and search. Both clear it and refill the same table name, so
    ''' the grid is always bound to the latest result.
    ''' </summary>
    Private dset As New DataSet

    Private Const SupplierPartyTableName As String = "supplier_party"
    Private Const SupplierPartySourceName As String = "dbo.vw_supplier_party"

    Private sql As String

    ''' <summary>
    ''' With these defaults, until an option changes, typing matches the text anywhere in the name
    ''' column.
    ''' </summary>
    Dim SSearcher As Searcher = Searcher._Middle
    Dim Scolumn As SearchColumn = SearchColumn._Name

    Private Sub Supp_help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call connect()
            Dim sq As String
            ' Column order matters here, because the selection handlers read code as item 0 and
            ' name as item 1.
            sq = "select CODE,NAME FROM " & SupplierPartySourceName & " order by code"
            Dim cmdf As New SqlCommand(sq, conn)
            dset.Clear()
            Dim dap = New SqlDataAdapter
            dap.SelectCommand = cmdf
            dap.Fill(dset, SupplierPartyTableName)
            DataGridView1.DataMember = SupplierPartyTableName
            DataGridView1.DataSource = dset
            conn.Close()
            ' The width is set after binding because the grid's columns only exist once the data
            ' source is attached.
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Any error, including a missing current row, is skipped, so the Close call at the end
        ' still runs.
        On Error Resume Next

        If dset.Tables(SupplierPartyTableName).Rows.Count > 0 Then
            ' A null code leaves supp_code and supp_name unchanged, so the caller keeps whatever
            ' values they held before.
            If Not (IsDBNull((CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)))) Then
                supp_code = CType(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0), String)
                supp_name = CType(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1), String)

            End If
        End If
        Me.Close()
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            ' Key code 13 is Enter, and this branch repeats the double-click logic.
            Case 13
                On Error Resume Next

                If dset.Tables(SupplierPartyTableName).Rows.Count > 0 Then
                    If Not (IsDBNull((CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)))) Then
                        supp_code = CType(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0), String)
                        supp_name = CType(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1), String)

                    End If
                End If
                Me.Close()
        End Select

    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rb.CheckedChanged, rm.CheckedChanged, re.CheckedChanged
        On Error Resume Next
        ' The sender's Name property is looked up late-bound, and any name not listed leaves
        ' SSearcher as it was.
        Select Case sender.name
            Case "rb"
                SSearcher = Searcher._Begining
            Case "rm"
                SSearcher = Searcher._Middle
            Case "re"
                SSearcher = Searcher._End
        End Select
    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Try
            Call connect()
            Dim fieldCode As String = "code"
            Dim fieldName As String = "name"

            Dim TableSearchedName As String = SupplierPartyTableName
            Dim sortField As String
            Dim findPattern As String = ""

            Select Case Scolumn
                Case SearchColumn._Code
                    sortField = "code"
                    ' The query text differs between branches only in the column it filters. Only
                    ' the wildcard placement changes: typing "ab" gives "ab%" for beginning,
                    ' "%ab%" for middle and "%ab" for end.
                    Select Case SSearcher
                        Case Searcher._Begining
                            sql = "select code,name from " & SupplierPartySourceName & " where " & fieldCode & " like @find"
                            findPattern = TXTFIND.Text & "%"
                        Case Searcher._Middle
                            sql = "select code,name from " & SupplierPartySourceName & " where " & fieldCode & " like @find"
                            findPattern = "%" & TXTFIND.Text & "%"
                        Case Searcher._End
                            sql = "select code,name from " & SupplierPartySourceName & " where " & fieldCode & " like @find"
                            findPattern = "%" & TXTFIND.Text
                    End Select
                Case SearchColumn._Name
                    sortField = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            sql = "select code,name from " & SupplierPartySourceName & " where " & fieldName & " like @find"
                            findPattern = TXTFIND.Text & "%"
                        Case Searcher._Middle
                            sql = "select code,name from " & SupplierPartySourceName & " where " & fieldName & " like @find"
                            findPattern = "%" & TXTFIND.Text & "%"
                        Case Searcher._End
                            sql = "select code,name from " & SupplierPartySourceName & " where " & fieldName & " like @find"
                            findPattern = "%" & TXTFIND.Text
                    End Select
            End Select
            Dim cmdf As New SqlCommand(sql, conn)
            ' The typed text is passed as a parameter value rather than joined into the SQL, but
            ' any % or _ the user types still acts as a LIKE wildcard.
            cmdf.Parameters.AddWithValue("@find", findPattern)

            ' Clearing before Fill makes each search replace the previous rows instead of adding
            ' to them.
            dset.Clear()
            Dim dap = New SqlDataAdapter
            dap.SelectCommand = cmdf
            ' The same table name as the load step is reused, so resetting DataMember keeps the
            ' grid on the one table the dataset holds.
            dap.Fill(dset, TableSearchedName)
            DataGridView1.DataMember = TableSearchedName
            DataGridView1.DataSource = dset
            conn.Close()
            DataGridView1.Columns(1).Width = 180
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rc.CheckedChanged, rn.CheckedChanged
        ' The match is made on the sender's Text caption, so changing the captions "Name" or
        ' "Code" would leave Scolumn unchanged.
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
