' Runs a lookup dialog that lists rows from a table chosen through shared settings (tab_name,
' clname, CLWHERE, clorder) and hands the picked row's first two values back through supp_code and
' supp_name. On load, the whole filtered set is read into one DataSet and bound to the grid.
' Typing in the find box rebuilds the query with a LIKE parameter on either the code or the name
' column and refills the same DataSet table. Radio-button handlers set the search column and match
' position that the find handler reads. Double-click or Enter closes with OK, and the close button
' closes with Cancel.
Imports System.Data.SqlClient
Public Class All_Help
    ''' <summary>
    ''' Which column the find box filters on: txtFind_TextChanged compares clcode for _Code and
    ''' clbname for _Name.
    ''' </summary>
    Public Enum SearchColumn
        _Name
        _Code
    End Enum

    ''' <summary>
    ''' Where the typed text must occur: _Begining adds a trailing %, _End a leading %, and _Middle
    ''' both.
    ''' </summary>
    Public Enum Searcher
        _Begining
        _Middle
        _End
    End Enum

    ''' <summary>
    ''' Holds the single result table; load and every search clear and refill it under
    ''' currentTableMember, and the selection handlers read it back.
    ''' </summary>
    Dim dset As New DataSet
    ''' <summary>
    ''' Name of the table inside dset, set from tab_name by load and by each search so the grid and
    ''' the selection handlers look at the same table.
    ''' </summary>
    Private currentTableMember As String
    Private Const LegacySupplierTableName As String = "supp_master"
    ''' <summary>
    ''' Redirects the legacy supplier table, and the view itself, to dbo.vw_supplier_party. The
    ''' comparison trims and ignores case, so " SUPP_MASTER " maps to the view, while any other
    ''' name, including Nothing, comes back unchanged.
    ''' </summary>
    Private Function GetHelpTableSource(ByVal tableName As String) As String

        If String.Equals((If(tableName, "")).Trim(), LegacySupplierTableName, StringComparison.OrdinalIgnoreCase) OrElse
           String.Equals((If(tableName, "")).Trim(), "dbo.vw_supplier_party", StringComparison.OrdinalIgnoreCase) Then

            Return "dbo.vw_supplier_party"
        End If

        Return tableName
    End Function
    ''' <summary>
    ''' Gives the DataSet table name to fill: "supplier_party" for the same two supplier names,
    ''' otherwise the table name as passed.
    ''' </summary>
    Private Function GetHelpTableMember(ByVal tableName As String) As String

        If String.Equals((If(tableName, "")).Trim(), LegacySupplierTableName, StringComparison.OrdinalIgnoreCase) OrElse
           String.Equals((If(tableName, "")).Trim(), "dbo.vw_supplier_party", StringComparison.OrdinalIgnoreCase) Then

            Return "supplier_party"
        End If

        Return tableName
    End Function

    Private Sub All_Help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            connect()

            Dim helpTableSource As String
            Dim STRSQL As String
            helpTableSource = GetHelpTableSource(tab_name)
            currentTableMember = GetHelpTableMember(tab_name)

            ' Without an extra condition the WHERE keyword is left out entirely; otherwise CLWHERE
            ' is inserted as raw SQL text.
            If CLWHERE = "" Then
                STRSQL = "select " & clname & " FROM " & helpTableSource & "  order by " & clorder
            Else
                STRSQL = "select " & clname & " FROM " & helpTableSource & " where " & CLWHERE & "  order by " & clorder
            End If
            Dim scom As New SqlCommand(STRSQL, conn)
            ' Clearing first stops a refill from appending to rows already in the table.
            dset.Clear()
            Dim adp As New SqlDataAdapter
            adp.SelectCommand = scom

            adp.Fill(dset, currentTableMember)

            ' DataMember must match the table name used in Fill, or the grid binds to no table.
            DataGridView1.DataMember = currentTableMember
            DataGridView1.DataSource = dset

            conn.Close()
        Catch tr As SqlException
            MsgBox(tr.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.DoubleClick
        ' Nothing to pick when no row is current, for example after a search returns no rows.
        If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
        On Error Resume Next


        If dset.Tables(currentTableMember).Rows.Count > 0 Then
            ' The values are read from the row bound to the current grid row, so the grid's sort
            ' order does not matter.
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)) = False Then

                supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            End If
        End If
        ' Close does not end this handler, so this block still runs after the first one and also
        ' stores column 1. When column 0 is null but column 1 is not, the dialog still closes with
        ' OK and only supp_name is set.
        If dset.Tables(currentTableMember).Rows.Count > 0 Then
            If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(1)) = False Then
                supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(1)
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()

            End If
        End If

    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same guard as the double-click path, so Enter on an empty grid does nothing.
                If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.DataBoundItem Is Nothing Then Exit Sub
                On Error Resume Next
                If dset.Tables(currentTableMember).Rows.Count > 0 Then

                    If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)) = False Then

                        supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(0)
                        DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()

                    End If
                    ' Runs after the code block regardless of its outcome, so one key press stores
                    ' both values when neither is null.
                    If IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(1)) = False Then
                        supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView)(1)
                        DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()

                    End If
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Search defaults: match anywhere in the name column until a radio button changes them.
    ''' </summary>
    Dim SSearcher As Searcher = Searcher._Middle
    Dim Scolumn As SearchColumn = SearchColumn._Name
    Dim SQL As String
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rm.CheckedChanged, rb.CheckedChanged, re.CheckedChanged
        On Error Resume Next
        ' The sender's Name picks the match position. The Checked state is not examined, so the
        ' value follows whichever button raised the event last.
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
        Dim clcode As String
        Dim clbname As String
        Dim helpTableSource As String
        Dim findname As String
        Dim findcode As String
        Dim findPattern As String = ""

        Try

            Call connect()
            clcode = Code.clcode
            clbname = Code.clbname
            helpTableSource = GetHelpTableSource(tab_name)
            currentTableMember = GetHelpTableMember(tab_name)
            findname = "TAB_NAME"
            ' With _Code, _Begining and the text "AB", the query filters clcode like @find with
            ' @find = "AB%"; _Middle gives "%AB%" and _End gives "%AB". Any % or _ typed stays a
            ' wildcard because the text goes into the pattern as is.
            Select Case Scolumn
                Case SearchColumn._Code
                    findcode = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            findPattern = TXTFIND.Text & "%"
                            If CLWHERE = "" Then
                                SQL = "select " & clname & " from " & helpTableSource & " where " & clcode & " like @find"
                            Else
                                SQL = "select " & clname & " from " & helpTableSource & " where " & CLWHERE & " and " & clcode & " like @find"
                            End If
                        Case Searcher._Middle
                            findPattern = "%" & TXTFIND.Text & "%"
                            If CLWHERE = "" Then
                                SQL = "select " & clname & " from " & helpTableSource & " where " & clcode & " like @find"
                            Else
                                SQL = "select " & clname & " from " & helpTableSource & " where " & CLWHERE & " and " & clcode & " like @find"
                            End If
                        Case Searcher._End
                            findPattern = "%" & TXTFIND.Text
                            If CLWHERE = "" Then
                                SQL = "select " & clname & " from " & helpTableSource & " where " & clcode & " like @find"
                            Else
                                SQL = "select " & clname & " from " & helpTableSource & " where " & CLWHERE & " and " & clcode & " like @find"
                            End If
                    End Select
                Case SearchColumn._Name
                    findcode = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            findPattern = TXTFIND.Text & "%"
                            If CLWHERE = "" Then
                                SQL = "select " & clname & " from " & helpTableSource & " where " & clbname & " like @find"
                            Else
                                SQL = "select " & clname & " from " & helpTableSource & " where " & CLWHERE & " and " & clbname & " like @find"
                            End If
                        Case Searcher._Middle
                            findPattern = "%" & TXTFIND.Text & "%"
                            If CLWHERE = "" Then
                                SQL = "select " & clname & " from " & helpTableSource & " where " & clbname & " like @find"
                            Else
                                SQL = "select " & clname & " from " & helpTableSource & " where " & CLWHERE & " and " & clbname & " like @find"
                            End If
                        Case Searcher._End
                            findPattern = "%" & TXTFIND.Text
                            If CLWHERE = "" Then
                                SQL = "select " & clname & " from " & helpTableSource & " where " & clbname & " like @find"
                            Else
                                SQL = "select " & clname & " from " & helpTableSource & " where " & CLWHERE & " and " & clbname & " like @find"
                            End If
                    End Select
            End Select

            Dim scom As New SqlCommand(SQL, conn)
            ' The typed text reaches the server only as this parameter value; column names, the
            ' table and CLWHERE are joined into the SQL text.
            scom.Parameters.AddWithValue("@find", findPattern)
            dset.Clear()
            Dim adp As New SqlDataAdapter
            adp.SelectCommand = scom

            adp.Fill(dset, currentTableMember)


            DataGridView1.DataMember = currentTableMember
            DataGridView1.DataSource = dset


            conn.Close()
            ' Runs after each refill, so the second column is resized on every keystroke. This
            ' line and the selection handlers expect clname to yield at least two columns.
            DataGridView1.Columns(1).Width = 180
        Catch tr As SqlException
            MsgBox(tr.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Sub
        End Try
    End Sub

    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        ' Matched on the button's caption, so a caption other than "Name" or "Code" leaves Scolumn
        ' unchanged.
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnclose.Click
        ' Cancel tells the caller nothing was picked; supp_code and supp_name are left as they
        ' were.
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
