' Shows the complimentary reasons as a read-only list with Edit and Delete buttons, and lets users
' add, edit or deactivate reasons. LoadReasons pulls a fresh DataTable from
' PosComplimentaryRepository, BindGridData swaps it into the grid, ConfigureReasonGrid styles the
' known columns and appends the button columns, and UpdateListSummary shows the row count. New,
' double-click, Enter and the Edit button open the modal editor, and the list reloads when the
' editor returns OK. Delete and the Delete button ask for confirmation, deactivate through the
' repository and reload. The form owns the bound table and disposes it on rebind and on close.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Public Class frm_pos_complimentary_reason_master
    ''' <summary>
    ''' Names of the two button columns, used when adding them and for telling which button was
    ''' clicked in grid_CellContentClick.
    ''' </summary>
    Private Const EditColumnName As String = "colEditReason"
    Private Const DeleteColumnName As String = "colDeleteReason"
    ''' <summary>
    ''' Table currently bound to the grid; owned by this form and disposed when it is replaced or
    ''' the form closes.
    ''' </summary>
    Private reasonData As DataTable

    Public Sub New()
        Me.InitializeComponent()

        ' Runs before any data is bound, so at this point only the button columns and grid styling
        ' apply; LoadReasons configures the grid again after binding.
        Me.ConfigureReasonGrid()

        AddHandler btnNew.Click, AddressOf btnNew_Click
        AddHandler btnRefresh.Click, Sub() LoadReasons()
        AddHandler btnClose.Click, Sub() Me.Close()
        AddHandler _grid.DoubleClick, AddressOf grid_DoubleClick
        AddHandler _grid.KeyDown, AddressOf grid_KeyDown
        AddHandler _grid.CellContentClick, AddressOf grid_CellContentClick
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Skips the repository load inside the designer, where the data source cannot be reached.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
            Return
        End If

        LoadReasons()
        _grid.Focus()
    End Sub

    Private Sub LoadReasons()
        Try
            ' If the repository call throws, BindGridData is never reached, so the previous table
            ' stays bound and the summary still counts it.
            Me.BindGridData(PosComplimentaryRepository.LoadReasonDataTable(True))
            ' Must follow binding, because BindGridData clears every column, including the Edit
            ' and Delete buttons.
            Me.ConfigureReasonGrid()
            UpdateListSummary()
        Catch ex As Exception
            UpdateListSummary()
            Code.MsgBox("Loading complimentary reasons failed: " & ex.Message, Me.Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches and clears the grid before binding the new table, and disposes the old table only
    ''' afterwards, so the grid is never left bound to a disposed table.
    ''' </summary>
    Private Sub BindGridData(ByVal newData As DataTable)
        Dim oldData As DataTable = Me.reasonData

        _grid.DataSource = Nothing
        _grid.Columns.Clear()

        reasonData = newData
        _grid.DataSource = reasonData

        If oldData IsNot Nothing Then
            oldData.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Styles each data column only if it exists, so a table missing a column is still shown. The
    ''' Edit and Delete buttons are re-added last so they sit after the data columns.
    ''' </summary>
    Private Sub ConfigureReasonGrid()
        Dim grid As DataGridView = _grid

        If grid Is Nothing Then
            Return
        End If

        StyleBootstrapGrid(grid)
        grid.RowTemplate.Height = 30
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False
        grid.ReadOnly = True

        If grid.Columns.Contains("reason_code") Then
            grid.Columns("reason_code").HeaderText = "Code"
            grid.Columns("reason_code").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            grid.Columns("reason_code").Width = 120
        End If

        If grid.Columns.Contains("reason_en_name") Then
            grid.Columns("reason_en_name").HeaderText = "English Name"
        End If

        If grid.Columns.Contains("reason_ar_name") Then
            grid.Columns("reason_ar_name").HeaderText = "Arabic Name"
            grid.Columns("reason_ar_name").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        If grid.Columns.Contains("requires_description") Then
            grid.Columns("requires_description").HeaderText = "Requires Description"
            grid.Columns("requires_description").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            grid.Columns("requires_description").Width = 150
        End If

        If grid.Columns.Contains("requires_manager_approval") Then
            grid.Columns("requires_manager_approval").HeaderText = "Requires Approval"
            grid.Columns("requires_manager_approval").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            grid.Columns("requires_manager_approval").Width = 130
        End If

        If grid.Columns.Contains("inactive") Then
            grid.Columns("inactive").HeaderText = "Inactive"
            grid.Columns("inactive").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            grid.Columns("inactive").Width = 80
        End If

        If grid.Columns.Contains("sort_order") Then
            grid.Columns("sort_order").HeaderText = "Sort"
            grid.Columns("sort_order").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            grid.Columns("sort_order").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            grid.Columns("sort_order").Width = 70
        End If

        Me.AddListActionColumns()
    End Sub

    ''' <summary>
    ''' Header selection colours match the header back colours, so a selected header keeps the same
    ''' look as an unselected one.
    ''' </summary>
    Private Shared Sub StyleBootstrapGrid(ByVal grid As DataGridView)
        If grid Is Nothing Then
            Return
        End If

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
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 9.0!, FontStyle.Bold)

        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(15, 23, 42)

        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
    End Sub

    Private Sub AddListActionColumns()
        ' Removing first keeps repeated configuration from adding duplicate button columns.
        Me.RemoveGridColumnIfExists(EditColumnName)
        Me.RemoveGridColumnIfExists(DeleteColumnName)

        Dim editColumn As New DataGridViewButtonColumn()
        editColumn.Name = EditColumnName
        editColumn.HeaderText = ""
        editColumn.Text = "Edit"
        ' Shows the column's fixed caption on every row instead of a cell value.
        editColumn.UseColumnTextForButtonValue = True
        editColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        editColumn.Width = 76
        editColumn.MinimumWidth = 70
        editColumn.FlatStyle = FlatStyle.Flat
        editColumn.ReadOnly = True
        _grid.Columns.Add(editColumn)

        Dim deleteColumn As New DataGridViewButtonColumn()
        deleteColumn.Name = DeleteColumnName
        deleteColumn.HeaderText = ""
        deleteColumn.Text = "Delete"
        deleteColumn.UseColumnTextForButtonValue = True
        deleteColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        deleteColumn.Width = 82
        deleteColumn.MinimumWidth = 76
        deleteColumn.FlatStyle = FlatStyle.Flat
        deleteColumn.ReadOnly = True
        _grid.Columns.Add(deleteColumn)
    End Sub

    Private Sub RemoveGridColumnIfExists(ByVal columnName As String)
        If _grid.Columns.Contains(columnName) Then
            _grid.Columns.Remove(columnName)
        End If
    End Sub

    ''' <summary>
    ''' Shows zero when no table has been bound yet, for example after a failed first load.
    ''' </summary>
    Private Sub UpdateListSummary()
        Dim rowCount As Integer = 0

        If reasonData IsNot Nothing Then
            rowCount = reasonData.Rows.Count
        End If

        listGridCard.SummaryText = "Records: " & rowCount.ToString()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs)
        ' An empty code tells the editor to create a new reason, the same value
        ' OpenSelectedReasonEditor refuses to pass.
        Me.ShowReasonEditor("")
    End Sub

    Private Sub grid_DoubleClick(sender As Object, e As EventArgs)
        Me.OpenSelectedReasonEditor()
    End Sub

    Private Sub grid_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter AndAlso e.KeyCode <> Keys.Delete Then
            Return
        End If

        ' Marks Enter and Delete as handled so the grid does not also act on these keys; all other
        ' keys pass through unchanged.
        e.Handled = True
        e.SuppressKeyPress = True

        If e.KeyCode = Keys.Delete Then
            Me.DeleteSelectedReason()
        Else
            Me.OpenSelectedReasonEditor()
        End If
    End Sub

    Private Sub grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
        ' Negative indexes come from header clicks, which have no row to act on.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Return
        End If

        Dim columnName As String = _grid.Columns(e.ColumnIndex).Name
        ' Moves the current cell to the clicked button, because the edit and delete methods read
        ' CurrentRow rather than the clicked row.
        _grid.CurrentCell = _grid.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If columnName = EditColumnName Then
            Me.OpenSelectedReasonEditor()
        ElseIf columnName = DeleteColumnName Then
            Me.DeleteSelectedReason()
        End If
    End Sub

    Private Sub OpenSelectedReasonEditor()
        Dim selectedRow As DataGridViewRow = _grid.CurrentRow
        Dim reasonCode As String

        ' Returns on no selection or the placeholder new row, which has no saved reason.
        If selectedRow Is Nothing OrElse selectedRow.IsNewRow Then
            Return
        End If

        reasonCode = GridText(selectedRow, "reason_code")

        ' Rows with a blank or null code are ignored, since GridText turns those into an empty
        ' string.
        If reasonCode <> "" Then
            Me.ShowReasonEditor(reasonCode)
        End If
    End Sub

    Private Sub ShowReasonEditor(ByVal reasonCode As String)
        ' The dialog is disposed when the block ends; the list reloads only when the editor
        ' reports OK, so a cancelled edit costs no round trip.
        Using editor As New frm_pos_complimentary_reason_editor(reasonCode)
            If editor.ShowDialog(Me) = DialogResult.OK Then
                LoadReasons()
            End If
        End Using
    End Sub

    Private Sub DeleteSelectedReason()
        Dim selectedRow As DataGridViewRow = _grid.CurrentRow
        Dim reasonCode As String
        Dim reasonName As String
        Dim confirmationMessage As String

        If selectedRow Is Nothing OrElse selectedRow.IsNewRow Then
            Return
        End If

        ' A blank code means there is nothing to deactivate, so the method returns without
        ' prompting.
        reasonCode = GridText(selectedRow, "reason_code")

        If reasonCode = "" Then
            Return
        End If

        reasonName = GridText(selectedRow, "reason_en_name")
        confirmationMessage = "Delete will deactivate this complimentary reason and keep history/report references."

        ' The name line is added only when the English name is present; the message still asks for
        ' confirmation without it.
        If reasonName <> "" Then
            confirmationMessage = confirmationMessage & Environment.NewLine & "Reason: " & reasonName
        End If

        confirmationMessage = confirmationMessage & Environment.NewLine & Environment.NewLine & "Do you want to continue?"

        ' Anything other than Yes, including closing the box, leaves the reason untouched.
        If Code.MsgBox(confirmationMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "POS Complimentary Reasons", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
            Return
        End If

        Try
            ' Passes the current user id along with the code; the list reloads only if
            ' deactivation succeeds, and a failure leaves the grid as it was.
            PosComplimentaryRepository.DeactivateReason(reasonCode, Code.usr_id)
            LoadReasons()
        Catch ex As Exception
            Code.MsgBox("Deleting complimentary reason failed: " & ex.Message, Me.Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a cell as trimmed text, returning an empty string for a missing row, a missing column,
    ''' Nothing or DBNull. A cell holding " R01 " yields "R01".
    ''' </summary>
    Private Shared Function GridText(ByVal row As DataGridViewRow, ByVal columnName As String) As String
        Dim value As Object

        If row Is Nothing OrElse row.DataGridView Is Nothing Then
            Return ""
        End If

        If Not row.DataGridView.Columns.Contains(columnName) Then
            Return ""
        End If

        value = row.Cells(columnName).Value

        If value Is Nothing OrElse Convert.IsDBNull(value) Then
            Return ""
        End If

        Return Convert.ToString(value).Trim()
    End Function

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' Unbinds before disposing so the grid never holds a disposed table while the form
        ' finishes closing.
        _grid.DataSource = Nothing

        If reasonData IsNot Nothing Then
            reasonData.Dispose()
            reasonData = Nothing
        End If

        MyBase.OnFormClosed(e)
    End Sub
End Class
