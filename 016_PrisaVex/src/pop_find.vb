' A search popup that queries one table and lets the user pick a row. Find stores the select list,
' table, extra filter, sort and searchable columns, then runs a first search with an empty
' pattern. When the form is shown, it builds one button-style radio button per column, and the
' checked one picks the column that ExecuteSearch filters with a parameterised LIKE on the text
' box contents. Each text change or column switch reruns the query and rebinds the grid.
' Double-click, the select button or Enter stores the chosen row in DataGridRow and closes the
' form with OK.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class pop_find
    Public Sort As String
    Public Table As String
    Public row2 As String
    Public row1 As String
    Private CurrentSql As String
    Private Exp As String = " "
    ''' <summary>
    ''' Holds the row the user picked; the caller reads it after the dialog returns OK.
    ''' </summary>
    Public DataGridRow As New DataGridViewRow
    Public Columns As String()
    ''' <summary>
    ''' Latest search result, replaced on every query.
    ''' </summary>
    Public dst As New DataSet
    Public Column As Integer = 0
    ''' <summary>
    ''' Row entries are "field" or "field:header". The sql argument is only the select list, because
    ''' " FROM " and the table name are appended to it.
    ''' </summary>
    Public Function Find(ByVal sql As String, ByVal TableName As String, ByVal Exp As String, ByVal Sort As String, ByVal Column As Integer, ByVal ParamArray Row() As String) As DataSet
        If Me.DesignMode Then Return Nothing
        Columns = Row
        Try
            If String.IsNullOrWhiteSpace(sql) Then Throw New ArgumentException("sql is required.", NameOf(sql))
            If String.IsNullOrWhiteSpace(TableName) Then Throw New ArgumentException("TableName is required.", NameOf(TableName))
            If Row Is Nothing OrElse Row.Length = 0 Then Throw New ArgumentException("At least one searchable column is required.", NameOf(Row))
            Table = TableName
            Me.Column = Column
            row1 = Row(0)
            row2 = If(Row.Length > 1, Row(1), Row(0))
            ' The caller's filter is joined after the LIKE clause, so "Active=1" becomes " AND
            ' Active=1 ".
            If String.IsNullOrWhiteSpace(Exp) Then Me.Exp = "" Else Me.Exp = " AND " & Exp.Trim & " "
            ' A sort of exactly " order by " (any case) means no sort. Other text is appended as
            ' given, so it must carry its own ORDER BY.
            If String.Equals(Sort, " order by ", StringComparison.OrdinalIgnoreCase) Then Me.Sort = "" Else Me.Sort = If(Sort, "").Trim
            CurrentSql = sql.Trim & " FROM " & TableName.Trim
            ' An empty search text gives the pattern "%%", which matches every non-null value. No
            ' radio button is checked yet, so the search falls back to row1.
            dst = ExecuteSearch(String.Empty)
        Catch ex As Exception
            Throw New Exception("pop_find.Find failed. " & ex.Message, ex)
        End Try
        Return dst
    End Function


    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If Not IsNothing(DataGridView1) Then
            ' A row index of -1 is a header double-click, which selects nothing.
            If e.RowIndex < 0 OrElse e.RowIndex >= DataGridView1.Rows.Count Then Return
            DataGridRow = DataGridView1.Rows(e.RowIndex)
            DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Returns the field part (Tag) of the checked column button, or an empty string when none is
    ''' checked.
    ''' </summary>
    Public Function GetRow() As String
        For Each R As RadioButton In FlowLayoutPanel1.Controls
            If R.Checked Then Return Convert.ToString(R.Tag)
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Skipped until Find has set Table. Focus goes back to the text box even if the refresh
    ''' throws.
    ''' </summary>
    Private Sub rr_CheckedChanged(sender As Object, e As EventArgs) Handles RR.CheckedChanged
        If String.IsNullOrWhiteSpace(Table) Then Return
        Try
            RefreshGrid()
        Finally
            TXTFIND.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Every keystroke runs a full database query.
    ''' </summary>
    Private Sub TXTFIND_TextChanged(sender As Object, e As EventArgs) Handles TXTFIND.TextChanged
        Try
            RefreshGrid()
        Catch ex As Exception
            Throw New Exception("pop_find search failed. " & ex.Message, ex)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_select.Click
        If Not IsNothing(DataGridView1) Then
            If Not DataGridView1.CurrentRow Is Nothing Then
                DataGridRow = DataGridView1.CurrentRow
                DialogResult = DialogResult.OK
            End If
        End If
    End Sub
    Private Sub pop_find_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then Button2_Click(sender, New EventArgs)
    End Sub
    Private Sub F_Find_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Return
    End Sub
    Private Sub F_Find_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' Clearing text that was not empty raises TextChanged, and this happens before the
            ' column buttons are rebuilt.
            TXTFIND.Text = ""
            If Me.DesignMode Then Return
            If IsNothing(Columns) Then Return
            FlowLayoutPanel1.Controls.Clear()
            For i As Integer = 0 To Columns.Length - 1
                Dim rr As New RadioButton
                rr.Appearance = Appearance.Button
                rr.AutoSize = False
                rr.Width = 110
                rr.Height = 30
                ' "CODE:Code No" gives Tag "CODE" for the query and Text "Code No" for the button.
                Dim headerParts = Columns(i).Split(":"c)
                If headerParts.Length > 1 Then
                    rr.Text = headerParts(1)
                    rr.Tag = headerParts(0)
                Else
                    rr.Text = headerParts(0)
                    rr.Tag = headerParts(0)
                End If
                rr.TextAlign = ContentAlignment.MiddleCenter
                FlowLayoutPanel1.Controls.Add(rr)
                AddHandler rr.CheckedChanged, AddressOf rr_CheckedChanged
            Next
            ' Checking the first button raises CheckedChanged, which loads the grid for that
            ' column.
            If FlowLayoutPanel1.Controls.Count > 0 Then CType(FlowLayoutPanel1.Controls(0), RadioButton).Checked = True

            ' Focus is posted to run after the Shown handling completes, so the text box receives
            ' typing at once.
            BeginInvoke(CType(Sub()
                                  TXTFIND.Select()
                                  TXTFIND.Focus()
                              End Sub, MethodInvoker))
        Catch ex As Exception
            Throw New Exception("pop_find initialization failed. " & ex.Message, ex)
        End Try
    End Sub


    Private Sub RefreshGrid()
        If String.IsNullOrWhiteSpace(CurrentSql) OrElse String.IsNullOrWhiteSpace(Table) Then Return
        dst = ExecuteSearch(TXTFIND.Text)
        BindGrid(dst)
    End Sub
    Private Function ExecuteSearch(searchText As String) As DataSet
        Dim searchColumn As String = GetRow()
        If String.IsNullOrWhiteSpace(searchColumn) Then searchColumn = row1
        If String.IsNullOrWhiteSpace(searchColumn) Then Throw New InvalidOperationException("No search column is selected.")
        ' The column name is concatenated because identifiers cannot be parameters. For example,
        ' "SELECT Id, Name FROM Customers" with column Name and sort "ORDER BY Name" becomes
        ' "SELECT Id, Name FROM Customers WHERE Name LIKE @searchText ORDER BY Name".
        Dim searchSql As String = CurrentSql & " WHERE " & searchColumn & " LIKE @searchText" & Exp
        If Not String.IsNullOrWhiteSpace(Sort) Then searchSql &= " " & Sort
        Dim result As New DataSet
        ' GetConnection must return an open connection, or the search stops here. Using closes it
        ' after the fill.
        Using BottomCon As SqlConnection = Code.GetConnection(60)
            If BottomCon Is Nothing OrElse BottomCon.State <> ConnectionState.Open Then Throw New InvalidOperationException("Database connection is not available.")
            Using HeaderCom As New SqlCommand(searchSql, BottomCon)
                HeaderCom.CommandType = CommandType.Text
                ' A timeout of 0 lets the command run without a time limit.
                HeaderCom.CommandTimeout = 0
                ' Wildcards on both sides match the text anywhere, so "ab" becomes "%ab%". A % or
                ' _ typed by the user keeps its LIKE meaning.
                HeaderCom.Parameters.Add("@searchText", SqlDbType.NVarChar).Value = "%" & searchText & "%"
                Using HeaderAdp As New SqlDataAdapter(HeaderCom)
                    ' The filled DataTable is named after Table, which BindGrid uses as its
                    ' DataMember.
                    HeaderAdp.Fill(result, Table)
                End Using
            End Using
        End Using
        Return result
    End Function
    Private Sub BindGrid(ds As DataSet)
        DataGridView1.DataMember = Table
        DataGridView1.DataSource = ds
        DataGridView1.RowHeadersVisible = False
        DataGridView1.ColumnHeadersHeight = 40
        DataGridView1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken
        If Columns Is Nothing Then Return
        For i As Integer = 0 To Columns.Length - 1
            Dim headerParts = Columns(i).Split(":"c)
            Dim fieldName = headerParts(0)
            ' Listed fields that the query did not return are skipped.
            If Not DataGridView1.Columns.Contains(fieldName) Then Continue For
            If headerParts.Length > 1 Then
                DataGridView1.Columns(fieldName).HeaderText = headerParts(1)
            Else
                DataGridView1.Columns(fieldName).HeaderText = fieldName
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runtime buttons are wired to rr_CheckedChanged through AddHandler, not through this field.
    ''' </summary>
    Friend WithEvents RR As System.Windows.Forms.RadioButton
End Class
