' Lists the loyalty setups from loyalty_master in a read-only grid. It opens an editor dialog to
' add or change a setup and deletes a setup with all of its dependent rows. load_all_doc fetches
' the rows, BindGridData swaps the bound table, ConfigureAllGrid styles the grid and appends the
' Edit/Delete button columns, and UpdateListSummary shows the row count. After an editor closes
' with OK, or after a delete succeeds, the whole list is reloaded. The form owns the bound table
' in allLoyaltyData and disposes it whenever it is replaced and when the form closes.
Imports System.Data.SqlClient

Public Class frm_loyalty_master
    ''' <summary>
    ''' CellContentClick compares the clicked column's name against these two constants to decide
    ''' between editing and deleting.
    ''' </summary>
    Private Const AllEditColumnName As String = "colEditLoyalty"
    Private Const AllDeleteColumnName As String = "colDeleteLoyalty"
    ''' <summary>
    ''' The table currently bound to dg_all. It is replaced and disposed in BindGridData and
    ''' disposed again in FormClosed.
    ''' </summary>
    Private allLoyaltyData As DataTable

    Private Sub frm_loyalty_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_all_doc()
        dg_all.Focus()
    End Sub

    Private Sub load_all_doc()
        Try
            Dim dtTable As New DataTable("loyalty_master")

            Using cn As SqlConnection = GetConnection(60)
                ' The CASE turns the numeric mode into display text: 0 gives 'Auto Discount
                ' System', 1 gives 'Points System', and any other value, NULL included, gives an
                ' empty string. The raw mode column is still returned but is hidden in the grid.
                Using cmd As New SqlCommand("select loyalty_code, name, mode, (case when mode = 0 then 'Auto Discount System' when mode = 1 then 'Points System' else '' end) as loyalty_mode, disc_amt from loyalty_master order by name, loyalty_code;", cn)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dtTable)
                    End Using
                End Using
            End Using

            BindGridData(dtTable)
            ConfigureAllGrid()
            UpdateListSummary()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub BindGridData(ByVal newData As DataTable)
        ' The old table is kept so it can be disposed only after the grid has let go of it.
        Dim previousData As DataTable = allLoyaltyData

        ' Detaching the grid before the swap means it never points at a table that is about to be
        ' disposed.
        dg_all.DataSource = Nothing
        allLoyaltyData = newData
        dg_all.DataSource = allLoyaltyData

        If previousData IsNot Nothing Then previousData.Dispose()
    End Sub

    Private Sub ConfigureAllGrid()
        StyleBootstrapGrid(dg_all)
        dg_all.RowTemplate.Height = 28
        dg_all.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dg_all.MultiSelect = False
        dg_all.ReadOnly = True

        ' Each Contains check skips a column missing from the result set, so renaming a SQL column
        ' only drops its styling instead of throwing.
        If dg_all.Columns.Contains("mode") Then dg_all.Columns("mode").Visible = False
        If dg_all.Columns.Contains("loyalty_code") Then dg_all.Columns("loyalty_code").HeaderText = "Loyalty Code"
        If dg_all.Columns.Contains("name") Then dg_all.Columns("name").HeaderText = "Name"
        If dg_all.Columns.Contains("loyalty_mode") Then dg_all.Columns("loyalty_mode").HeaderText = "Mode"
        If dg_all.Columns.Contains("disc_amt") Then
            dg_all.Columns("disc_amt").HeaderText = "Fixed Discount %"
            dg_all.Columns("disc_amt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' N3 shows three decimals, so 12.5 is displayed as 12.500, with separators from the
            ' current culture.
            dg_all.Columns("disc_amt").DefaultCellStyle.Format = "N3"
        End If

        ' The button columns are added after the data columns are configured, so they appear at
        ' the right-hand end.
        AddListActionColumns()
    End Sub

    Private Sub AddListActionColumns()
        ' Removing any existing action columns first keeps repeated reloads from stacking
        ' duplicate Edit/Delete buttons.
        RemoveGridColumnIfExists(AllEditColumnName)
        RemoveGridColumnIfExists(AllDeleteColumnName)

        Dim editColumn As New DataGridViewButtonColumn()
        editColumn.Name = AllEditColumnName
        editColumn.HeaderText = ""
        editColumn.Text = "Edit"
        ' With this set, every row shows the column's Text ("Edit") rather than a per-cell value.
        editColumn.UseColumnTextForButtonValue = True
        editColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        editColumn.Width = 76
        editColumn.MinimumWidth = 70
        editColumn.FlatStyle = FlatStyle.Flat
        editColumn.ReadOnly = True
        dg_all.Columns.Add(editColumn)

        Dim deleteColumn As New DataGridViewButtonColumn()
        deleteColumn.Name = AllDeleteColumnName
        deleteColumn.HeaderText = ""
        deleteColumn.Text = "Delete"
        deleteColumn.UseColumnTextForButtonValue = True
        deleteColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        deleteColumn.Width = 82
        deleteColumn.MinimumWidth = 76
        deleteColumn.FlatStyle = FlatStyle.Flat
        deleteColumn.ReadOnly = True
        dg_all.Columns.Add(deleteColumn)
    End Sub

    Private Sub RemoveGridColumnIfExists(ByVal columnName As String)
        If dg_all.Columns.Contains(columnName) Then dg_all.Columns.Remove(columnName)
    End Sub

    Private Shared Sub StyleBootstrapGrid(ByVal grid As DataGridView)
        ' A null grid returns without changing anything.
        If grid Is Nothing Then Return

        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        grid.EnableHeadersVisualStyles = False
        grid.GridColor = Color.FromArgb(226, 232, 240)
        grid.RowHeadersVisible = False
        grid.ColumnHeadersHeight = 34
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 41, 55)
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.FromArgb(31, 41, 55)
        grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.White
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
    End Sub

    Private Sub UpdateListSummary()
        Dim rowCount As Integer = 0
        ' Before any table has been bound, the count stays 0 and the card shows "Records: 0".
        If allLoyaltyData IsNot Nothing Then rowCount = allLoyaltyData.Rows.Count
        listGridCard.SummaryText = "Records: " & rowCount.ToString()
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ' An empty code is passed here. The edit path returns before it would ever pass an empty
        ' code.
        ShowLoyaltyEditor("")
    End Sub

    Private Sub dg_all_DoubleClick(sender As Object, e As EventArgs) Handles dg_all.DoubleClick
        OpenSelectedLoyaltyEditor()
    End Sub

    Private Sub dg_all_KeyDown(sender As Object, e As KeyEventArgs) Handles dg_all.KeyDown
        ' Only Enter and Delete are handled; every other key keeps the grid's default behaviour.
        If e.KeyCode <> Keys.Enter AndAlso e.KeyCode <> Keys.Delete Then Return

        ' This suppresses the grid's own handling of the key, such as Enter moving down a row, so
        ' the action applies to the row that was highlighted.
        e.Handled = True
        e.SuppressKeyPress = True

        If e.KeyCode = Keys.Delete Then
            DeleteSelectedLoyalty()
        Else
            OpenSelectedLoyaltyEditor()
        End If
    End Sub

    Private Sub dg_all_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dg_all.CellContentClick
        ' A header click reports a row index of -1 and is ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        Dim columnName As String = dg_all.Columns(e.ColumnIndex).Name
        ' The editor and delete paths read CurrentRow rather than the event's row, so the clicked
        ' row is made current first.
        dg_all.CurrentCell = dg_all.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If columnName = AllEditColumnName Then
            OpenSelectedLoyaltyEditor()
        ElseIf columnName = AllDeleteColumnName Then
            DeleteSelectedLoyalty()
        End If
    End Sub

    Private Sub OpenSelectedLoyaltyEditor()
        Dim row As DataGridViewRow = dg_all.CurrentRow
        ' The new-row placeholder holds no data, so it is skipped.
        If row Is Nothing OrElse row.IsNewRow Then Return

        Dim loyaltyCode As String = GridText(row, "loyalty_code")
        ' GridText returns an empty string when the column is missing or the cell is empty, so
        ' such rows open nothing.
        If loyaltyCode = "" Then Return

        ShowLoyaltyEditor(loyaltyCode)
    End Sub

    Private Sub ShowLoyaltyEditor(ByVal loyaltyCode As String)
        Using editor As New frm_loyalty_editor(loyaltyCode)
            ' Only OK triggers a reload; cancelling leaves the grid and its selection untouched.
            If editor.ShowDialog(Me) = DialogResult.OK Then
                load_all_doc()
            End If
        End Using
    End Sub

    Private Sub DeleteSelectedLoyalty()
        Dim row As DataGridViewRow = dg_all.CurrentRow
        If row Is Nothing OrElse row.IsNewRow Then Return

        If DeleteLoyaltySetup(GridText(row, "loyalty_code"), GridText(row, "name")) Then
            load_all_doc()
        End If
    End Sub

    Private Function DeleteLoyaltySetup(ByVal loyaltyCode As String, ByVal loyaltyName As String) As Boolean
        ' If() turns Nothing into an empty string before trimming. A blank code returns False
        ' without showing a prompt.
        Dim loyaltyCodeText As String = If(loyaltyCode, "").Trim()
        If loyaltyCodeText = "" Then Return False

        Dim loyaltyNameText As String = If(loyaltyName, "").Trim()
        Dim promptText As String = "Are you sure you want to delete the selected loyalty setup?"
        ' For example, the name " Gold " produces the prompt "Are you sure you want to delete
        ' 'Gold'?".
        If loyaltyNameText <> "" Then
            promptText = "Are you sure you want to delete '" & loyaltyNameText & "'?"
        End If

        ' Any answer other than Yes returns False without touching the database.
        If MsgBox(promptText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Loyalty Setup", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return False

        Try
            Using cn As SqlConnection = GetConnection(60)
                Using tran As SqlTransaction = cn.BeginTransaction()
                    ' One batch inside a transaction first clears the customer references, then
                    ' removes the detail rows, and removes the master row last. If any statement
                    ' fails, Commit is never reached and disposing the uncommitted transaction
                    ' rolls the whole batch back.
                    Using cmd As New SqlCommand("update cust_master set loyality = null where loyality = @loyalty_code;" &
                                                "delete loyalty_discount_details where loyalty_code = @loyalty_code;" &
                                                "delete loyalty_details where loyalty_code = @loyalty_code;" &
                                                "delete loyalty_master where loyalty_code = @loyalty_code;",
                                                cn, tran)
                        ' The single parameter is shared by all four statements.
                        cmd.Parameters.Add("@loyalty_code", SqlDbType.VarChar, 50).Value = loyaltyCodeText
                        cmd.ExecuteNonQuery()
                        tran.Commit()
                    End Using
                End Using
            End Using

            ' Returning True tells the caller to reload the list.
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Shared Function GridText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        ' A row that is no longer attached to a grid yields an empty string.
        If row Is Nothing OrElse row.DataGridView Is Nothing Then Return ""
        If Not row.DataGridView.Columns.Contains(columnName) Then Return ""

        Return IsNull(row.Cells(columnName).Value, "").ToString().Trim()
    End Function

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub frm_loyalty_master_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The grid is detached before the table is disposed, in the same order as BindGridData.
        dg_all.DataSource = Nothing
        If allLoyaltyData IsNot Nothing Then allLoyaltyData.Dispose()
        allLoyaltyData = Nothing
    End Sub
End Class
