' Shows promotion headers in a read-only grid and lets the user create, edit or delete them. On
' load, outside the designer, the grid is styled and its columns are set up. LoadPromotionsList
' then queries the header rows joined to price list names, binds the result as _promotionList and
' refreshes the record count. Edit and delete requests come from the button columns, a
' double-click, or the Enter and Delete keys, and all of them read the current row's doc_ref
' through SelectedPromotionDocRef, where 0 or less stops the action. After the editor returns OK
' or a delete succeeds, the list is reloaded, and each bound DataTable is disposed when it is
' replaced or when the form closes.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class frm_promotions

    ''' <summary>
    ''' Name given to each DataTable that receives the query rows.
    ''' </summary>
    Private Const PromotionListTableName As String = "promotions"
    ''' <summary>
    ''' Used both when the button column is created and when CellContentClick routes clicks, so a
    ''' rename here keeps creation, ordering and click handling in step.
    ''' </summary>
    Private Const ListEditColumnName As String = "colListEdit"
    Private Const ListDeleteColumnName As String = "colListDelete"
    ''' <summary>
    ''' The table currently bound to the grid; it is replaced by each successful load and stays
    ''' Nothing until the first one, so the summary reports 0 until then.
    ''' </summary>
    Private _promotionList As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frm_promotions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' When the form is hosted by the designer, LicenseManager reports Designtime and the
        ' database load is skipped.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            Return
        End If

        ' The grid is configured before the load so AutoGenerateColumns is already False when the
        ' table is first bound; otherwise a column would be generated for every query field.
        ConfigureListMode()
        LoadPromotionsList()
    End Sub

    Private Sub ConfigureListMode()
        If listLayout IsNot Nothing Then
            listLayout.Dock = DockStyle.Fill
            listLayout.Visible = True
            listLayout.BringToFront()
        End If

        Me.Text = "Promotions"
        ' Pressing Esc triggers btnCloseList and closes the form.
        Me.CancelButton = btnCloseList
        ConfigurePromotionsListGrid()
    End Sub

    Private Sub LoadPromotionsList()
        Try
            ' A new table is filled completely before binding, so a failed query leaves the
            ' previously bound list on screen.
            Dim table As New DataTable(PromotionListTableName)
            Using con As SqlConnection = Code.GetConnection(60)
                ' A Nothing connection becomes an exception so it reaches the same Catch and
                ' message as a query failure.
                If con Is Nothing Then
                    Throw New InvalidOperationException("Database connection is not available.")
                End If

                ' The left join keeps headers without a matching so_sales row, and isnull turns
                ' missing descr and price_list_name into empty strings and missing active into 0;
                ' the newest doc_ref comes first.
                Dim sql As String = "select h.doc_ref, h.doc_date, isnull(h.descr,'') as descr, " &
                    "h.promotion_mode, h.price_list, isnull(s.name,'') as price_list_name, " &
                    "h.from_date, h.to_date, isnull(h.active,0) as active " &
                    "from sc_promotion_header h left join so_sales s on h.price_list=s.price_code " &
                    "order by h.doc_ref desc;"
                Using commandHeader As SqlCommand = New SqlCommand(sql, con)
                    commandHeader.CommandType = CommandType.Text
                    Using adapter As SqlDataAdapter = New SqlDataAdapter(commandHeader)
                        ' SqlDataAdapter.Fill opens the connection if it is closed and returns it
                        ' to its previous state afterwards.
                        adapter.Fill(table)
                    End Using
                End Using
            End Using

            BindPromotionsList(table)
            ' Column settings are applied again after the DataSource changes, so widths and date
            ' formats hold on every reload.
            ConfigurePromotionsListGrid()
            UpdatePromotionsListSummary()
        Catch ex As Exception
            ' On failure the count shown still reflects whichever table is bound, which is
            ' normally the previous one.
            UpdatePromotionsListSummary()
            Code.MsgBox("Loading promotions failed: " & ex.Message, MsgBoxStyle.Critical, "Promotions", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub BindPromotionsList(ByVal data As DataTable)
        ' The old table is kept so it can be disposed only after the grid has let go of it.
        Dim previousTable As DataTable = _promotionList

        ' Detaching first means the grid never points at a table that has already been disposed.
        dgvPromotions.DataSource = Nothing
        _promotionList = data
        dgvPromotions.DataSource = _promotionList

        If previousTable IsNot Nothing Then
            previousTable.Dispose()
        End If
    End Sub

    Private Sub ConfigurePromotionsListGrid()
        If dgvPromotions Is Nothing Then
            Return
        End If

        StyleBootstrapGrid(dgvPromotions)
        ' With auto-generation off, only the ensured columns appear; price_list, the raw code, is
        ' fetched but not shown, and the price_list_name column is shown instead.
        dgvPromotions.AutoGenerateColumns = False
        dgvPromotions.ReadOnly = True
        dgvPromotions.MultiSelect = False
        dgvPromotions.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvPromotions.RowTemplate.Height = 30

        EnsurePromotionListColumns()

        If dgvPromotions.Columns.Contains("colListDocRef") Then
            With dgvPromotions.Columns("colListDocRef")
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = 76
            End With
        End If
        If dgvPromotions.Columns.Contains("colListDescription") Then
            dgvPromotions.Columns("colListDescription").MinimumWidth = 220
        End If
        ' All three date columns share the Code.GlobalDatedFromat format.
        If dgvPromotions.Columns.Contains("colListDocDate") Then
            dgvPromotions.Columns("colListDocDate").DefaultCellStyle.Format = Code.GlobalDatedFromat
        End If
        If dgvPromotions.Columns.Contains("colListFromDate") Then
            dgvPromotions.Columns("colListFromDate").DefaultCellStyle.Format = Code.GlobalDatedFromat
        End If
        If dgvPromotions.Columns.Contains("colListToDate") Then
            dgvPromotions.Columns("colListToDate").DefaultCellStyle.Format = Code.GlobalDatedFromat
        End If
    End Sub

    Private Sub EnsurePromotionListColumns()
        ' Each Ensure call returns the designer column of that name and type, or a newly added
        ' one, and the result is stored back in the form's field. For Fill columns such as
        ' Description, the width argument (180) is ignored and only the 220 minimum applies.
        colListDocRef = EnsurePromotionListTextColumn("colListDocRef", "Doc Ref", "doc_ref", 76, 70, DataGridViewAutoSizeColumnMode.None)
        colListDocDate = EnsurePromotionListTextColumn("colListDocDate", "Doc Date", "doc_date", 94, 88, DataGridViewAutoSizeColumnMode.None)
        colListDescription = EnsurePromotionListTextColumn("colListDescription", "Description", "descr", 180, 220, DataGridViewAutoSizeColumnMode.Fill)
        colListMode = EnsurePromotionListTextColumn("colListMode", "Mode", "promotion_mode", 132, 120, DataGridViewAutoSizeColumnMode.None)
        colListPriceList = EnsurePromotionListTextColumn("colListPriceList", "Price List", "price_list_name", 130, 130, DataGridViewAutoSizeColumnMode.Fill)
        colListFromDate = EnsurePromotionListTextColumn("colListFromDate", "From Date", "from_date", 94, 88, DataGridViewAutoSizeColumnMode.None)
        colListToDate = EnsurePromotionListTextColumn("colListToDate", "To Date", "to_date", 94, 88, DataGridViewAutoSizeColumnMode.None)
        colListActive = EnsurePromotionListCheckColumn("colListActive", "Active", "active", 62, 56)
        colListEdit = EnsurePromotionListButtonColumn(ListEditColumnName, "Edit", 70, 64)
        colListDelete = EnsurePromotionListButtonColumn(ListDeleteColumnName, "Delete", 76, 70)

        ' The array position becomes the DisplayIndex, so Doc Ref shows at 0 and Delete at 9;
        ' names missing from the grid are skipped.
        Dim requiredColumns As String() = {
            "colListDocRef", "colListDocDate", "colListDescription",
            "colListMode", "colListPriceList", "colListFromDate", "colListToDate",
            "colListActive", ListEditColumnName, ListDeleteColumnName
        }
        For displayIndex As Integer = 0 To requiredColumns.Length - 1
            If dgvPromotions.Columns.Contains(requiredColumns(displayIndex)) Then
                dgvPromotions.Columns(requiredColumns(displayIndex)).DisplayIndex = displayIndex
            End If
        Next
    End Sub

    Private Function EnsurePromotionListTextColumn(ByVal name As String, ByVal headerText As String,
                                                   ByVal dataPropertyName As String, ByVal width As Integer,
                                                   ByVal minimumWidth As Integer,
                                                   ByVal autoSizeMode As DataGridViewAutoSizeColumnMode) As DataGridViewTextBoxColumn
        ' TryCast gives Nothing both when no column has this name and when one exists with a
        ' different type, and in either case a new text column is created.
        Dim column As DataGridViewTextBoxColumn =
            TryCast(dgvPromotions.Columns(name), DataGridViewTextBoxColumn)
        If column Is Nothing Then
            column = New DataGridViewTextBoxColumn()
            dgvPromotions.Columns.Add(column)
        End If

        With column
            .Name = name
            .HeaderText = headerText
            .DataPropertyName = dataPropertyName
            .ReadOnly = True
            .MinimumWidth = minimumWidth
            .AutoSizeMode = autoSizeMode
            ' A width is set only for fixed columns, because Fill columns take their width from
            ' the space left over.
            If autoSizeMode = DataGridViewAutoSizeColumnMode.None Then
                .Width = width
            End If
        End With

        Return column
    End Function

    Private Function EnsurePromotionListCheckColumn(ByVal name As String, ByVal headerText As String,
                                                    ByVal dataPropertyName As String, ByVal width As Integer,
                                                    ByVal minimumWidth As Integer) As DataGridViewCheckBoxColumn
        Dim column As DataGridViewCheckBoxColumn =
            TryCast(dgvPromotions.Columns(name), DataGridViewCheckBoxColumn)
        If column Is Nothing Then
            column = New DataGridViewCheckBoxColumn()
            dgvPromotions.Columns.Add(column)
        End If

        With column
            .Name = name
            .HeaderText = headerText
            .DataPropertyName = dataPropertyName
            .ReadOnly = True
            ' A two-state box maps True and False directly, and the False NullValue shows an empty
            ' cell as unchecked.
            .ThreeState = False
            .TrueValue = True
            .FalseValue = False
            .DefaultCellStyle.NullValue = False
            .MinimumWidth = minimumWidth
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = width
        End With

        Return column
    End Function

    Private Function EnsurePromotionListButtonColumn(ByVal name As String, ByVal text As String,
                                                     ByVal width As Integer,
                                                     ByVal minimumWidth As Integer) As DataGridViewButtonColumn
        Dim column As DataGridViewButtonColumn =
            TryCast(dgvPromotions.Columns(name), DataGridViewButtonColumn)
        If column Is Nothing Then
            column = New DataGridViewButtonColumn()
            dgvPromotions.Columns.Add(column)
        End If

        With column
            .Name = name
            ' The header stays blank, and UseColumnTextForButtonValue makes every row show the
            ' same Edit or Delete caption, since no data field is bound.
            .HeaderText = ""
            .Text = text
            .UseColumnTextForButtonValue = True
            .ReadOnly = True
            .FlatStyle = FlatStyle.Flat
            .MinimumWidth = minimumWidth
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .Width = width
        End With

        Return column
    End Function

    Private Shared Sub StyleBootstrapGrid(ByVal grid As DataGridView)
        If grid Is Nothing Then
            Return
        End If

        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        ' Header visual styles must be off, or WinForms ignores the custom header colours below.
        grid.EnableHeadersVisualStyles = False
        grid.GridColor = Color.FromArgb(226, 232, 240)
        grid.RowHeadersVisible = False
        grid.ColumnHeadersHeight = 34
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(31, 41, 55)
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        ' Header selection colours match the normal ones so headers do not change colour when a
        ' cell is selected.
        grid.ColumnHeadersDefaultCellStyle.SelectionBackColor = Color.FromArgb(31, 41, 55)
        grid.ColumnHeadersDefaultCellStyle.SelectionForeColor = Color.White
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9.0!, FontStyle.Bold)
        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
    End Sub

    Private Sub UpdatePromotionsListSummary()
        ' The count stays 0 when nothing is bound yet or after close.
        Dim recordCount As Integer = 0
        If _promotionList IsNot Nothing Then
            recordCount = _promotionList.Rows.Count
        End If

        If promotionListGridCard IsNot Nothing Then
            ' For example, a table with 12 rows shows "Records: 12".
            promotionListGridCard.SummaryText = "Records: " & recordCount.ToString()
        End If
    End Sub

    Private Sub btnNewPromotion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewPromotion.Click
        ' 0 is the same value the list uses for "no promotion selected"; the list reloads only if
        ' the dialog returns OK.
        ShowPromotionEditor(0)
    End Sub

    Private Sub btnRefreshPromotions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefreshPromotions.Click
        LoadPromotionsList()
    End Sub

    Private Sub btnCloseList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCloseList.Click
        Me.Close()
    End Sub

    Private Sub dgvPromotions_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvPromotions.CellContentClick
        ' Clicks on the column header row give a row index of -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Return
        End If

        Dim columnName As String = dgvPromotions.Columns(e.ColumnIndex).Name
        ' Moving CurrentCell to the clicked cell makes SelectedPromotionDocRef read the clicked
        ' row rather than the previously selected one.
        dgvPromotions.CurrentCell = dgvPromotions.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If columnName = ListEditColumnName Then
            OpenSelectedPromotionEditor()
        ElseIf columnName = ListDeleteColumnName Then
            DeleteSelectedPromotion()
        End If
    End Sub

    Private Sub dgvPromotions_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvPromotions.DoubleClick
        OpenSelectedPromotionEditor()
    End Sub

    Private Sub dgvPromotions_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgvPromotions.KeyDown
        If e.KeyCode <> Keys.Enter AndAlso e.KeyCode <> Keys.Delete Then
            Return
        End If

        ' Marking the key handled stops the grid's own Enter handling, which would move to the
        ' next row, so CurrentRow stays the row the user meant.
        e.Handled = True
        e.SuppressKeyPress = True

        If e.KeyCode = Keys.Delete Then
            DeleteSelectedPromotion()
        Else
            OpenSelectedPromotionEditor()
        End If
    End Sub

    Private Sub OpenSelectedPromotionEditor()
        Dim docRef As Integer = SelectedPromotionDocRef()
        If docRef <= 0 Then
            Return
        End If

        ShowPromotionEditor(docRef)
    End Sub

    Private Sub ShowPromotionEditor(ByVal docRef As Integer)
        ' The dialog is disposed after it closes; if it is cancelled, the list is left as it was.
        Using editor As frm_promotion_setup = New frm_promotion_setup(docRef)
            If editor.ShowDialog(Me) = DialogResult.OK Then
                LoadPromotionsList()
            End If
        End Using
    End Sub

    Private Sub DeleteSelectedPromotion()
        Dim docRef As Integer = SelectedPromotionDocRef()
        If docRef <= 0 Then
            Return
        End If

        ' The list is reloaded only when the delete actually ran and reported success.
        If DeletePromotionDocument(docRef) Then
            LoadPromotionsList()
        End If
    End Sub

    Private Function SelectedPromotionDocRef() As Integer
        Dim row As DataGridViewRow = dgvPromotions.CurrentRow
        ' CurrentRow is Nothing when the grid is empty, and the new-row placeholder has no
        ' doc_ref, so both count as no selection.
        If row Is Nothing OrElse row.IsNewRow Then
            Return 0
        End If

        ' The displayed cell text is parsed, so "1045" gives 1045, while an empty or non-numeric
        ' value falls through to 0.
        Dim docRefText As String = GridText(row, "colListDocRef")
        Dim docRef As Integer

        If Integer.TryParse(docRefText, docRef) Then
            Return docRef
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Every unusable case, meaning no row, a detached row, an unknown column, Nothing or DBNull,
    ''' gives an empty string so callers only need to parse text.
    ''' </summary>
    Private Shared Function GridText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        If row Is Nothing OrElse row.DataGridView Is Nothing OrElse
           Not row.DataGridView.Columns.Contains(columnName) Then
            Return ""
        End If

        Dim value As Object = row.Cells(columnName).Value
        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return ""
        End If

        Return Convert.ToString(value).Trim()
    End Function

    Private Function DeletePromotionDocument(ByVal docRef As Integer) As Boolean
        Try
            ' The value is checked here as well, so any caller gets a message instead of a silent
            ' no-op.
            If docRef <= 0 Then
                Code.MsgBox("Please select a promotion before deleting.", MsgBoxStyle.Exclamation, "Promotions", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' Only an explicit Yes continues; any other answer cancels without touching the
            ' database.
            If Code.MsgBox("Are you sure want to delete current document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                Return False
            End If

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then
                    Throw New InvalidOperationException("Database connection is not available.")
                End If

                ' Detail rows are deleted first, then the header, in one command batch that shares
                ' the @doc_ref parameter.
                Dim sql As String = "delete from sc_promotion_details where doc_ref=@doc_ref;" &
                    "delete from sc_promotion_header where doc_ref=@doc_ref;"
                Using command As SqlCommand = New SqlCommand(sql, con)
                    ' A typed Int parameter carries docRef into both statements, so the value is
                    ' never concatenated into the SQL.
                    command.Parameters.Add("@doc_ref", SqlDbType.Int).Value = docRef
                    command.ExecuteNonQuery()
                End Using
            End Using

            Code.MsgBox("Document Deleted Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return True
        Catch ex As Exception
            ' Any failure, including a missing connection, is shown to the user and returns False,
            ' so the caller does not reload.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' The grid is detached before the table is disposed, and the field is then cleared so
        ' later summary calls count 0.
        If dgvPromotions IsNot Nothing Then
            dgvPromotions.DataSource = Nothing
        End If
        If _promotionList IsNot Nothing Then
            _promotionList.Dispose()
        End If
        _promotionList = Nothing
        MyBase.OnFormClosed(e)
    End Sub

End Class
