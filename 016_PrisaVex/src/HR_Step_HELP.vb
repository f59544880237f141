' A lookup form that lists the steps (Step, Name, salary) of one grade from the table named by
' HELP_TAB, and hands the chosen row's first two columns back through supp_code and supp_name. On
' load it fills dset with the steps of grade_pup, ordered by Step. Each edit of TXTFIND refills
' the same dataset table with rows whose step or step_name matches the text at the start, middle
' or end. The radio buttons set SSearcher and Scolumn, which choose that query. Double-click or
' Enter reads the current row and closes the form.
Partial Public Class HR_Step_HELP

    ''' <summary>
    ''' Shared by load and search: both fill the table named TAB_NAME, and the double-click and
    ''' Enter handlers read the selection back from it.
    ''' </summary>
    Dim dset As New DataSet
    Dim TAB_NAME As String
    Public Property grade_pup As String

    Private Sub HR_Step_HELP_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' TAB_NAME is set here and used in every query, as the dataset table name and as the
        ' grid's DataMember.
        TAB_NAME = HELP_TAB
        Me.Text = Code.HELP_FORM_NAME
        Try
            connect()
            Dim stepSql As String = "select Step,step_name as [Name],salary FROM " & TAB_NAME & " where grade=@grade order by Step"
            Dim CMD2 As New SqlClient.SqlCommand(stepSql, conn)
            ' A grade_pup of Nothing is sent as an empty string, not as DBNull.
            CMD2.Parameters.AddWithValue("@grade", If(grade_pup, ""))
            ' Clear removes every row of every table in dset, so the fill below replaces earlier
            ' results instead of adding to them.
            dset.Clear()
            Dim Ada As New SqlClient.SqlDataAdapter
            Ada.SelectCommand = CMD2
            Ada.Fill(dset, TAB_NAME)
            DataGridView1.DataMember = TAB_NAME
            DataGridView1.DataSource = dset
            conn.Close()

            ' Columns(1) is the Name column, by its place in the select list.
            Me.DataGridView1.Columns(1).Width = 180

        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        On Error Resume Next
        If dset.Tables(TAB_NAME).Rows.Count > 0 Then
            ' Item(0) and Item(1) are the first two selected columns of whichever query filled the
            ' table last, read from the row bound to the current grid row, so the grid's sort order
            ' does not matter. Any error, such as no current row, is skipped and the form still
            ' closes.
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)
                supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter does the same as a double-click: it copies the current row's first two columns, then
    ''' closes.
    ''' </summary>
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter

                On Error Resume Next
                If dset.Tables(TAB_NAME).Rows.Count > 0 Then
                    If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                        supp_code = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)
                        supp_name = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(1)
                    End If
                End If
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Maps each search-position radio button to SSearcher by the control's Name; a sender with any
    ''' other name leaves SSearcher unchanged.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles re.CheckedChanged, rb.CheckedChanged, rm.CheckedChanged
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

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTFIND.TextChanged
        Try
            Dim drow As DataRow()
            Dim idField, nameField, TabName As String
            connect()
            idField = "step"
            nameField = "step_name"
            TabName = TAB_NAME
            Dim SortField As String
            ' _Code searches the step column and _Name searches step_name, both with the same
            ' select list as the load query.
            Select Case Scolumn
                Case SearchColumn._Code
                    SortField = "code"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select Step,step_name as [Name],salary from " & TabName & " where " & idField & " like @find + '%'"

                        Case Searcher._Middle
                            SQL = "select Step,step_name as [Name],salary from " & TabName & " where " & idField & " like '%' + @find + '%'"

                        Case Searcher._End
                            SQL = "select Step,step_name as [Name],salary from " & TabName & " where " & idField & " like '%' + @find"
                    End Select

                Case SearchColumn._Name
                    SortField = "name"
                    Select Case SSearcher
                        Case Searcher._Begining
                            SQL = "select Step,step_name as [Name],salary from " & TabName & " where " & nameField & " like @find + '%'"

                        Case Searcher._Middle
                            SQL = "select Step,step_name as [Name],salary from " & TabName & " where " & nameField & " like '%' + @find + '%'"

                        Case Searcher._End
                            SQL = "select Step,step_name as [Name],salary from " & TabName & " where " & nameField & " like '%' + @find"

                    End Select
            End Select

            Dim cmd As New SqlClient.SqlCommand(SQL, conn)
            cmd.Parameters.AddWithValue("@find", TXTFIND.Text)
            ' Same clear-and-refill as on load, so the grid shows only the latest matches.
            dset.Clear()
            Dim ada As New SqlClient.SqlDataAdapter
            ada.SelectCommand = cmd
            ada.Fill(dset, TabName)
            DataGridView1.DataMember = TabName
            DataGridView1.DataSource = dset
            conn.Close()
            ' The width is set again because rebinding the grid rebuilds its columns.
            Me.DataGridView1.Columns(1).Width = 180
        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the column by the button's displayed Text; a caption other than "Name" or "Code"
    ''' leaves Scolumn unchanged.
    ''' </summary>
    Private Sub rn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rn.CheckedChanged, rc.CheckedChanged
        Select Case sender.text
            Case "Name"
                Scolumn = SearchColumn._Name
            Case "Code"
                Scolumn = SearchColumn._Code
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btnclose.Click
        Close()
    End Sub

#Region " Searcher "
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
    ''' Before any radio button changes them, searches look for the text anywhere within step_name.
    ''' </summary>
    Private SSearcher As Searcher = Searcher._Middle
    Private Scolumn As SearchColumn = SearchColumn._Name
    Private SQL As String
#End Region
End Class
