' Builds a per-item stock statement for one inventory location over a date range: opening balance,
' in, out and damage movements in the period, and closing balance, as quantities and costed
' values. The chosen location, dates, optional item and checked groups from a tree loaded from
' SC_GROUPS go to BuildReportSql and AddReportParameters, which must agree on the @groupN
' parameter names. LoadReport fills _reportTable and binds it through _bindingSource.
' ConfigureGrid then styles the generated columns, and ApplyGridFilter applies an in-memory search
' and zero-row filter whose visible rows UpdateSummary totals and the export writes as a
' SpreadsheetML workbook. _updatingGroups stops the tree's check-cascade handlers from re-entering
' each other.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text
Imports System.Xml

Public Class frm_stockstatement_date_range

    ''' <summary>
    ''' Single binding source shared by the grid, the row filter, the summary totals and the export,
    ''' so all four always see the same filtered view.
    ''' </summary>
    Private ReadOnly _bindingSource As New BindingSource()
    ''' <summary>
    ''' Result of the last successful load; Nothing until then, which ApplyGridFilter treats as "no
    ''' data".
    ''' </summary>
    Private _reportTable As DataTable
    ''' <summary>
    ''' Raw group rows from the last LoadGroups call; each tree node's Tag points back into this
    ''' table.
    ''' </summary>
    Private _groupsTable As DataTable
    ''' <summary>
    ''' Set while code changes check states, so the handlers skip programmatic check events instead
    ''' of cascading again.
    ''' </summary>
    Private _updatingGroups As Boolean

    Private Sub frm_stockstatement_date_range_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The default range runs from the first of the current month to today.
            dtFrom.Value = New Date(Today.Year, Today.Month, 1)
            dtTo.Value = Today

            dgvStock.DataSource = _bindingSource

            Code.load_branches(cmbBranch, False)
            cmbBranch.SelectedValue = Code.Branch_Code
            ' A DataRowView as SelectedValue is treated as no real selection, so the inventory
            ' list is loaded only for an actual branch code.
            If cmbBranch.SelectedValue IsNot Nothing AndAlso Not TypeOf cmbBranch.SelectedValue Is DataRowView Then
                Code.load_Inventory(cmbInventory, CStr(cmbBranch.SelectedValue), False)
                cmbInventory.SelectedValue = Code.Default_Location_Code
            End If

            LoadGroups()
            ConfigureGrid()
            UpdateSummary()
        Catch ex As Exception
            Code.MsgBox("frm_stockstatement_date_range_Load: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmbBranch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBranch.SelectedIndexChanged
        Try
            ' Same no-selection rule as in Load; without it CStr would run on a DataRowView.
            If cmbBranch.SelectedValue Is Nothing OrElse TypeOf cmbBranch.SelectedValue Is DataRowView Then
                Exit Sub
            End If
            Code.load_Inventory(cmbInventory, CStr(cmbBranch.SelectedValue), False)
        Catch ex As Exception
            Code.MsgBox("cmbBranch_SelectedIndexChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the group tree in two passes, so a child can be attached whatever position its
    ''' parent has in the name-sorted rows. BeginUpdate/EndUpdate in Finally keeps the tree from
    ''' redrawing per node, even when loading fails.
    ''' </summary>
    Private Sub LoadGroups()
        Try
            tvGroups.BeginUpdate()
            tvGroups.Nodes.Clear()
            Using cn As SqlConnection = Code.GetConnection(60)
                ' With no connection the tree stays empty and the previous _groupsTable is kept.
                If cn Is Nothing Then Exit Sub
                Using cons As New SqlDataAdapter("SELECT code, name, parent FROM SC_GROUPS ORDER BY name", cn)
                    _groupsTable = New DataTable("SC_GROUPS")
                    cons.Fill(_groupsTable)
                End Using
            End Using

            ' Lookup is case-insensitive, so a parent code "a1" finds the node for group "A1". A
            ' later row with the same code replaces the earlier node.
            Dim nodeLookup As New Dictionary(Of String, TreeNode)(StringComparer.OrdinalIgnoreCase)
            For Each row As DataRow In _groupsTable.Rows
                Dim groupCode As String = row("code").ToString()
                If String.IsNullOrWhiteSpace(groupCode) Then Continue For
                ' The node's Name carries the group code that CollectSelectedGroups later sends as
                ' an @groupN parameter; the displayed text is the group name.
                nodeLookup(groupCode) = New TreeNode(row("name").ToString()) With {
                    .Name = groupCode,
                    .Tag = row
                }
            Next

            For Each row As DataRow In _groupsTable.Rows
                Dim groupCode As String = row("code").ToString()
                If Not nodeLookup.ContainsKey(groupCode) Then Continue For
                Dim parentCode As String = If(row.IsNull("parent"), String.Empty, row("parent").ToString())
                ' A blank parent, or a parent code with no matching group row, makes the node a
                ' root, so orphaned groups stay visible and selectable.
                If String.IsNullOrWhiteSpace(parentCode) OrElse Not nodeLookup.ContainsKey(parentCode) Then
                    tvGroups.Nodes.Add(nodeLookup(groupCode))
                Else
                    nodeLookup(parentCode).Nodes.Add(nodeLookup(groupCode))
                End If
            Next
            tvGroups.ExpandAll()
        Catch ex As Exception
            Code.MsgBox("LoadGroups: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            tvGroups.EndUpdate()
        End Try
    End Sub

    Private Sub chkSelectAllGroups_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelectAllGroups.CheckedChanged
        ' When Reset sets the flag before changing this box, the whole-tree update is skipped.
        If _updatingGroups Then Exit Sub
        Try
            _updatingGroups = True
            For Each node As TreeNode In tvGroups.Nodes
                SetNodeChecked(node, chkSelectAllGroups.Checked)
            Next
        Finally
            _updatingGroups = False
        End Try
    End Sub

    Private Sub tvGroups_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles tvGroups.AfterCheck
        ' Check changes made in code arrive with Action Unknown; together with the flag this
        ' limits cascading to user clicks. Only descendants follow the clicked node; its parent's
        ' state is left as it is.
        If _updatingGroups OrElse e.Action = TreeViewAction.Unknown Then Exit Sub
        Try
            _updatingGroups = True
            SetChildrenChecked(e.Node, e.Node.Checked)
        Finally
            _updatingGroups = False
        End Try
    End Sub

    Private Sub SetNodeChecked(node As TreeNode, checked As Boolean)
        node.Checked = checked
        SetChildrenChecked(node, checked)
    End Sub

    ''' <summary>
    ''' Recursive depth-first pass that gives every descendant the same state; the node itself is
    ''' not touched here.
    ''' </summary>
    Private Sub SetChildrenChecked(node As TreeNode, checked As Boolean)
        For Each child As TreeNode In node.Nodes
            child.Checked = checked
            SetChildrenChecked(child, checked)
        Next
    End Sub

    Private Function GetSelectedGroupCodes() As List(Of String)
        Dim result As New List(Of String)
        CollectSelectedGroups(tvGroups.Nodes, result)
        Return result
    End Function

    ''' <summary>
    ''' Adds each checked node's code, then always descends, so a checked child under an unchecked
    ''' parent is still included. An empty result means BuildReportSql adds no group filter and all
    ''' groups are reported.
    ''' </summary>
    Private Sub CollectSelectedGroups(nodes As TreeNodeCollection, result As List(Of String))
        For Each node As TreeNode In nodes
            If node.Checked AndAlso Not String.IsNullOrWhiteSpace(node.Name) Then
                result.Add(node.Name)
            End If
            If node.Nodes.Count > 0 Then
                CollectSelectedGroups(node.Nodes, result)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Also wired to double-clicking the item code box. Only an OK result with a selected item
    ''' changes the code and name fields.
    ''' </summary>
    Private Sub btnFindItem_Click(sender As Object, e As EventArgs) Handles btnFindItem.Click, txtItemCode.DoubleClick
        Try
            Using frm As New frmItemSearch(Code.ItemMasterList, Code.Default_Price_List_code, True, False)
                If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                If frm.SelectedItem Is Nothing Then Exit Sub
                txtItemCode.Text = frm.SelectedItem.Code
                txtItemName.Text = frm.SelectedItem.Name
            End Using
        Catch ex As Exception
            Code.MsgBox("btnFindItem_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnClearItem_Click(sender As Object, e As EventArgs) Handles btnClearItem.Click
        txtItemCode.Clear()
        txtItemName.Clear()
        txtItemCode.Focus()
    End Sub

    ''' <summary>
    ''' Resets the filter controls and clears the search and zero-row filters on the grid. The
    ''' loaded data stays until the next Load, so the reset dates and groups apply only after
    ''' reloading.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        Try
            txtItemCode.Clear()
            txtItemName.Clear()
            txtSearch.Clear()
            chkShowZero.Checked = False
            chkShowValue.Checked = True
            dtFrom.Value = New Date(Today.Year, Today.Month, 1)
            dtTo.Value = Today
            ' Raised before the select-all box changes so its CheckedChanged handler exits, and
            ' lowered in Finally even if a step throws.
            _updatingGroups = True
            chkSelectAllGroups.Checked = False
            For Each node As TreeNode In tvGroups.Nodes
                SetNodeChecked(node, False)
            Next
        Finally
            _updatingGroups = False
        End Try
        ApplyGridFilter()
    End Sub

    ''' <summary>
    ''' Validates, then loads and rebinds the data, restyles the columns and reapplies the current
    ''' search and zero filters.
    ''' </summary>
    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        Try
            If Not ValidateFilters() Then Exit Sub
            SetBusy(True, "Loading stock statement...")
            LoadReport()
            ' Must run after LoadReport: the grid's columns come from the newly bound table, so
            ' headers, visibility and formats have to be applied again.
            ConfigureGrid()
            ApplyGridFilter()
            statusLabel.Text = "Loaded"
        Catch ex As Exception
            Code.MsgBox("btnLoad_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            statusLabel.Text = "Load failed"
        Finally
            ' Passes the status set in Try or Catch back in, so "Loaded" or "Load failed" stays on
            ' screen after the busy state ends.
            SetBusy(False, statusLabel.Text)
        End Try
    End Sub

    Private Function ValidateFilters() As Boolean
        If cmbInventory.SelectedValue Is Nothing OrElse TypeOf cmbInventory.SelectedValue Is DataRowView Then
            Code.MsgBox("Please select an inventory location.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            cmbInventory.Focus()
            Return False
        End If
        ' Only the date parts are compared, so the same day with different times passes.
        If dtFrom.Value.Date > dtTo.Value.Date Then
            Code.MsgBox("From Date cannot be after To Date.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            dtFrom.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Group codes are read once and used both for the SQL text and for its parameters, so names
    ''' and values line up.
    ''' </summary>
    Private Sub LoadReport()
        Dim selectedGroups As List(Of String) = GetSelectedGroupCodes()
        Using cn As SqlConnection = Code.GetConnection(60)
            ' With no connection the method returns silently and the previous table stays bound.
            If cn Is Nothing Then Exit Sub
            Using cmd As New SqlCommand(BuildReportSql(selectedGroups), cn)
                ' A timeout of 0 lets the command run with no time limit.
                cmd.CommandTimeout = 0
                AddReportParameters(cmd, selectedGroups)
                _reportTable = New DataTable("stock_statement_date_range")
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(_reportTable)
                End Using
            End Using
        End Using
        ' Binding after Fill keeps the grid from updating row by row while the table is filled.
        _bindingSource.DataSource = _reportTable
    End Sub

    Private Sub AddReportParameters(cmd As SqlCommand, selectedGroups As List(Of String))
        cmd.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = SafeSelectedValue(cmbBranch)
        cmd.Parameters.Add("@branchName", SqlDbType.NVarChar, 200).Value = cmbBranch.Text
        cmd.Parameters.Add("@locCode", SqlDbType.VarChar, 50).Value = SafeSelectedValue(cmbInventory)
        cmd.Parameters.Add("@locName", SqlDbType.NVarChar, 200).Value = cmbInventory.Text
        cmd.Parameters.Add("@fromDate", SqlDbType.DateTime).Value = dtFrom.Value.Date
        ' The end bound is exclusive and one day past the To date, so the whole last day is
        ' included. A To date of the 31st at 15:00 gives "< the 1st of next month, 00:00".
        cmd.Parameters.Add("@toDateExclusive", SqlDbType.DateTime).Value = dtTo.Value.Date.AddDays(1)

        Dim itemCode As String = txtItemCode.Text.Trim()
        ' A blank item box sends NULL, which makes the SQL "@itemCode IS NULL" test true and
        ' includes every item.
        cmd.Parameters.Add("@itemCode", SqlDbType.VarChar, 50).Value = If(Not String.IsNullOrWhiteSpace(itemCode), CType(itemCode, Object), DBNull.Value)

        ' Creates @group0, @group1 and so on in list order, matching the names BuildReportSql
        ' writes into the IN list.
        For i As Integer = 0 To selectedGroups.Count - 1
            cmd.Parameters.Add("@group" & i.ToString(CultureInfo.InvariantCulture), SqlDbType.VarChar, 50).Value = selectedGroups(i)
        Next
    End Sub

    ''' <summary>
    ''' Returns DBNull for no selection or a DataRowView, so the parameter is sent as SQL NULL
    ''' instead of failing.
    ''' </summary>
    Private Function SafeSelectedValue(combo As ComboBox) As Object
        If combo.SelectedValue Is Nothing OrElse TypeOf combo.SelectedValue Is DataRowView Then
            Return DBNull.Value
        End If
        Return combo.SelectedValue
    End Function

    ''' <summary>
    ''' Movement reads every transaction at the location up to the end of the range and gives each a
    ''' signed quantity and value. The first list of document types and 'DI' always subtract, using
    ''' -ABS, whatever sign is stored; all other types keep their stored sign. LastCost finds, per
    ''' item, the highest TRN with a non-zero cost up to the range end, and that row's COST becomes
    ''' unit_cost. Branch parameters only fill output columns; the rows are filtered by location.
    ''' </summary>
    Private Function BuildReportSql(selectedGroups As List(Of String)) As String
        Dim groupSql As String = String.Empty
        ' With no groups checked, groupSql stays empty and no group condition is added.
        If selectedGroups IsNot Nothing AndAlso selectedGroups.Count > 0 Then
            Dim params As New List(Of String)
            For i As Integer = 0 To selectedGroups.Count - 1
                params.Add("@group" & i.ToString(CultureInfo.InvariantCulture))
            Next
            ' Three selected groups give " AND m.GROUP_A IN (@group0,@group1,@group2)"; only
            ' parameter names go into the text, never the codes.
            groupSql = " AND m.GROUP_A IN (" & String.Join(",", params.ToArray()) & ")"
        End If

        ' Each SC_MAST row becomes one output row; LEFT JOINs keep items with no movement, whose
        ' sums become 0. Opening totals sum signed movements before @fromDate. In, out and damage
        ' count only movements within the range, using the type lists and, for 'ST'/'SA', the sign
        ' of the stored quantity. A type in none of those lists still moves the opening balance
        ' but no period column. Closing = open + in - out - damage, e.g. 10 + 5 - 3 - 1 = 11. The
        ' barcode is the lowest one for the item.
        Return "
;WITH Movement AS
(
    SELECT
        s.ITEM,
        s.LOCN_CODE,
        s.DOC_DATE,
        s.DOC_TYPE,
        ISNULL(s.QTY, 0) AS qty,
        ISNULL(s.COST, 0) AS unit_cost,
        CASE
            WHEN s.DOC_TYPE IN ('BS','DT','PN','PR','LO','IN','CAR_M','CM','DISN','RESREV') THEN -1 * ABS(ISNULL(s.QTY, 0))
            WHEN s.DOC_TYPE IN ('DI') THEN -1 * ABS(ISNULL(s.QTY, 0))
            ELSE ISNULL(s.QTY, 0)
        END AS signed_qty,
        CASE
            WHEN s.DOC_TYPE IN ('BS','DT','PN','PR','LO','IN','CAR_M','CM','DISN','RESREV') THEN -1 * ABS(ISNULL(s.QTY, 0)) * ISNULL(s.COST, 0)
            WHEN s.DOC_TYPE IN ('DI') THEN -1 * ABS(ISNULL(s.QTY, 0)) * ISNULL(s.COST, 0)
            ELSE ISNULL(s.QTY, 0) * ISNULL(s.COST, 0)
        END AS signed_value
    FROM SC_TRAN s
    WHERE s.LOCN_CODE = @locCode
      AND s.DOC_DATE < @toDateExclusive
),
LastCost AS
(
    SELECT
        s.ITEM,
        s.LOCN_CODE,
        MAX(s.TRN) AS last_trn
    FROM SC_TRAN s
    WHERE s.LOCN_CODE = @locCode
      AND s.DOC_DATE < @toDateExclusive
      AND ISNULL(s.COST, 0) <> 0
    GROUP BY s.ITEM, s.LOCN_CODE
),
Aggregated AS
(
    SELECT
        @branchCode AS branch_code,
        @branchName AS branch_name,
        @locCode AS loc_code,
        ISNULL(loc.name, @locName) AS loc_name,
        (SELECT TOP 1 b.bar_code FROM sc_bar_code b WHERE b.item_code = m.code ORDER BY b.bar_code) AS barcode,
        m.code AS item_code,
        m.name AS item_en_name,
        ISNULL(m.ar_descr, '') AS item_ar_name,
        ISNULL(g.name, '') AS group_name,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE WHEN mv.DOC_DATE < @fromDate THEN mv.signed_qty ELSE 0 END), 0)) AS open_qty,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE WHEN mv.DOC_DATE < @fromDate THEN mv.signed_value ELSE 0 END), 0)) AS open_value,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE
            WHEN mv.DOC_DATE >= @fromDate
             AND mv.DOC_DATE < @toDateExclusive
             AND (
                    mv.DOC_TYPE IN ('OB','GRN','PINV','SR','PC','CR','CN','LT','LI')
                    OR (mv.DOC_TYPE IN ('ST','SA') AND mv.qty > 0)
                 )
            THEN mv.qty ELSE 0 END), 0)) AS in_qty,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE
            WHEN mv.DOC_DATE >= @fromDate
             AND mv.DOC_DATE < @toDateExclusive
             AND (
                    mv.DOC_TYPE IN ('OB','GRN','PINV','SR','PC','CR','CN','LT','LI')
                    OR (mv.DOC_TYPE IN ('ST','SA') AND mv.qty > 0)
                 )
            THEN mv.qty * mv.unit_cost ELSE 0 END), 0)) AS in_value,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE
            WHEN mv.DOC_DATE >= @fromDate
             AND mv.DOC_DATE < @toDateExclusive
             AND (
                    mv.DOC_TYPE IN ('BS','DT','PN','PR','LO','IN','CAR_M','CM','DISN','RESREV')
                    OR (mv.DOC_TYPE IN ('ST','SA') AND mv.qty < 0)
                 )
            THEN ABS(mv.qty) ELSE 0 END), 0)) AS out_qty,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE
            WHEN mv.DOC_DATE >= @fromDate
             AND mv.DOC_DATE < @toDateExclusive
             AND (
                    mv.DOC_TYPE IN ('BS','DT','PN','PR','LO','IN','CAR_M','CM','DISN','RESREV')
                    OR (mv.DOC_TYPE IN ('ST','SA') AND mv.qty < 0)
                 )
            THEN ABS(mv.qty) * mv.unit_cost ELSE 0 END), 0)) AS out_value,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE
            WHEN mv.DOC_DATE >= @fromDate
             AND mv.DOC_DATE < @toDateExclusive
             AND mv.DOC_TYPE IN ('DI')
            THEN ABS(mv.qty) ELSE 0 END), 0)) AS damage_qty,
        CONVERT(decimal(18,3), ISNULL(SUM(CASE
            WHEN mv.DOC_DATE >= @fromDate
             AND mv.DOC_DATE < @toDateExclusive
             AND mv.DOC_TYPE IN ('DI')
            THEN ABS(mv.qty) * mv.unit_cost ELSE 0 END), 0)) AS damage_value,
        CONVERT(decimal(18,6), ISNULL(lastTran.COST, 0)) AS unit_cost
    FROM SC_MAST m
    LEFT JOIN Movement mv
        ON mv.ITEM = m.code
    LEFT JOIN SC_LOC loc
        ON loc.code = @locCode
    LEFT JOIN SC_GROUPS g
        ON g.code = m.GROUP_A
    LEFT JOIN LastCost lc
        ON lc.ITEM = m.code
       AND lc.LOCN_CODE = @locCode
    LEFT JOIN SC_TRAN lastTran
        ON lastTran.TRN = lc.last_trn
    WHERE (@itemCode IS NULL OR m.code = @itemCode)
" & groupSql & "
    GROUP BY
        loc.name,
        m.code,
        m.name,
        m.ar_descr,
        g.name,
        lastTran.COST
)
SELECT
    branch_code,
    branch_name,
    loc_code,
    loc_name,
    barcode,
    item_code,
    item_en_name,
    item_ar_name,
    group_name,
    open_qty,
    open_value,
    in_qty,
    in_value,
    out_qty,
    out_value,
    damage_qty,
    damage_value,
    CONVERT(decimal(18,3), open_qty + in_qty - out_qty - damage_qty) AS closed_qty,
    CONVERT(decimal(18,3), open_value + in_value - out_value - damage_value) AS closed_value,
    unit_cost
FROM Aggregated
ORDER BY item_en_name, item_code;"
    End Function

    ''' <summary>
    ''' Does nothing before the first load, when the grid has no columns. The value columns and unit
    ''' cost are shown only while chkShowValue is checked; the quantity and item columns are always
    ''' shown, and branch and location columns are always hidden.
    ''' </summary>
    Private Sub ConfigureGrid()
        If dgvStock.Columns.Count = 0 Then Exit Sub

        SetColumn("branch_code", "Branch Code", False, Nothing)
        SetColumn("branch_name", "Branch", False, Nothing)
        SetColumn("loc_code", "Inventory Code", False, Nothing)
        SetColumn("loc_name", "Inventory", False, Nothing)
        SetColumn("barcode", "Barcode", True, Nothing)
        SetColumn("item_code", "Item Code", True, Nothing)
        SetColumn("item_en_name", "Item Name", True, Nothing)
        SetColumn("item_ar_name", "Arabic Name", True, Nothing)
        SetColumn("group_name", "Group", True, Nothing)
        SetColumn("open_qty", "Open Qty", True, "N3")
        SetColumn("open_value", "Open Value", chkShowValue.Checked, "N3")
        SetColumn("in_qty", "In Qty", True, "N3")
        SetColumn("in_value", "In Value", chkShowValue.Checked, "N3")
        SetColumn("out_qty", "Out Qty", True, "N3")
        SetColumn("out_value", "Out Value", chkShowValue.Checked, "N3")
        SetColumn("damage_qty", "Damage Qty", True, "N3")
        SetColumn("damage_value", "Damage Value", chkShowValue.Checked, "N3")
        SetColumn("closed_qty", "Closed Qty", True, "N3")
        SetColumn("closed_value", "Closed Value", chkShowValue.Checked, "N3")
        SetColumn("unit_cost", "Unit Cost", chkShowValue.Checked, "N3")

        ' Every column sorts by clicking its header; numeric columns are recognised by name only.
        For Each col As DataGridViewColumn In dgvStock.Columns
            col.SortMode = DataGridViewColumnSortMode.Automatic
            If IsNumericColumn(col.Name) Then
                col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
        Next

        ' The item name column takes the remaining width but keeps at least 180 pixels.
        If dgvStock.Columns.Contains("item_en_name") Then
            dgvStock.Columns("item_en_name").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvStock.Columns("item_en_name").MinimumWidth = 180
        End If
    End Sub

    ''' <summary>
    ''' A column the current table lacks is skipped silently. A blank format leaves any existing
    ''' cell format unchanged.
    ''' </summary>
    Private Sub SetColumn(columnName As String, headerText As String, isVisible As Boolean, Optional numberFormat As String = Nothing)
        If Not dgvStock.Columns.Contains(columnName) Then Exit Sub
        Dim col As DataGridViewColumn = dgvStock.Columns(columnName)
        col.HeaderText = headerText
        col.Visible = isVisible
        If Not String.IsNullOrWhiteSpace(numberFormat) Then
            col.DefaultCellStyle.Format = numberFormat
        End If
    End Sub

    ''' <summary>
    ''' Numeric means a name ending in "_qty" or "_value", or exactly "unit_cost"; "closed_value"
    ''' matches, "item_code" does not.
    ''' </summary>
    Private Function IsNumericColumn(columnName As String) As Boolean
        Return columnName.EndsWith("_qty", StringComparison.OrdinalIgnoreCase) OrElse
            columnName.EndsWith("_value", StringComparison.OrdinalIgnoreCase) OrElse
            columnName.Equals("unit_cost", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        ApplyGridFilter()
    End Sub

    Private Sub chkShowZero_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowZero.CheckedChanged
        ApplyGridFilter()
    End Sub

    Private Sub chkShowValue_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowValue.CheckedChanged
        ConfigureGrid()
    End Sub

    ''' <summary>
    ''' Builds the DataView row filter from the search box and the zero-row option, ANDs the parts
    ''' together and refreshes the totals. Before any load it just clears the filter.
    ''' </summary>
    Private Sub ApplyGridFilter()
        Try
            If _reportTable Is Nothing Then
                _bindingSource.Filter = String.Empty
                UpdateSummary()
                Exit Sub
            End If

            Dim filters As New List(Of String)
            Dim search As String = txtSearch.Text.Trim()
            ' One search term is matched as a substring against barcode, codes, both names and
            ' group.
            If Not String.IsNullOrWhiteSpace(search) Then
                Dim escaped As String = EscapeRowFilterValue(search)
                filters.Add("(barcode LIKE '%" & escaped & "%' OR item_code LIKE '%" & escaped & "%' OR item_en_name LIKE '%" & escaped & "%' OR item_ar_name LIKE '%" & escaped & "%' OR group_name LIKE '%" & escaped & "%')")
            End If
            ' Hides rows whose five quantity columns are all zero; value columns play no part in
            ' this test.
            If Not chkShowZero.Checked Then
                filters.Add("(open_qty <> 0 OR in_qty <> 0 OR out_qty <> 0 OR damage_qty <> 0 OR closed_qty <> 0)")
            End If

            ' With no parts the filter is an empty string, which shows all rows.
            _bindingSource.Filter = String.Join(" AND ", filters.ToArray())
            UpdateSummary()
        Catch ex As Exception
            statusLabel.Text = "Filter failed"
            Code.MsgBox("ApplyGridFilter: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares text for a quoted LIKE pattern: quotes are doubled and "[", "%" and "*" are
    ''' bracketed so they match literally. "[" must be replaced first; otherwise the brackets added
    ''' around "%" would be escaped again, e.g. "50%" would end up as "50[[]%]" instead of "50[%]".
    ''' </summary>
    Private Function EscapeRowFilterValue(value As String) As String
        Return value.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]")
    End Function

    ''' <summary>
    ''' Totals come from the filtered view, so the labels always match the visible rows. Without a
    ''' bound DataView every label shows zero.
    ''' </summary>
    Private Sub UpdateSummary()
        Dim view As DataView = TryCast(_bindingSource.List, DataView)
        If view Is Nothing Then
            lblOpenValue.Text = FormatAmount(0D)
            lblInOutValue.Text = FormatAmount(0D) & " / " & FormatAmount(0D)
            lblDamageValue.Text = FormatAmount(0D)
            lblClosedValue.Text = FormatAmount(0D)
            lblRowCount.Text = "Rows: 0"
            Exit Sub
        End If

        Dim openValue As Decimal = SumColumn(view, "open_value")
        Dim inValue As Decimal = SumColumn(view, "in_value")
        Dim outValue As Decimal = SumColumn(view, "out_value")
        Dim damageValue As Decimal = SumColumn(view, "damage_value")
        Dim closedValue As Decimal = SumColumn(view, "closed_value")

        lblOpenValue.Text = FormatAmount(openValue)
        lblInOutValue.Text = FormatAmount(inValue) & " / " & FormatAmount(outValue)
        lblDamageValue.Text = FormatAmount(damageValue)
        lblClosedValue.Text = FormatAmount(closedValue)
        ' The row count is formatted with thousands separators, e.g. 1234 rows display as "1,234"
        ' under an English culture.
        lblRowCount.Text = "Rows: " & view.Count.ToString("N0")
    End Sub

    ''' <summary>
    ''' Missing columns give 0 and null cells are skipped, so an empty or partial view never throws
    ''' here.
    ''' </summary>
    Private Function SumColumn(view As DataView, columnName As String) As Decimal
        Dim total As Decimal = 0D
        If view.Table Is Nothing OrElse Not view.Table.Columns.Contains(columnName) Then Return total
        For Each rowView As DataRowView In view
            If rowView.Row.IsNull(columnName) Then Continue For
            total += Convert.ToDecimal(rowView(columnName), CultureInfo.InvariantCulture)
        Next
        Return total
    End Function

    ''' <summary>
    ''' The decimal count comes from Code.Default_Currency_Decimal; a value of 2 gives format "N2",
    ''' so 1234.5 shows as "1,234.50" under an English culture.
    ''' </summary>
    Private Function FormatAmount(value As Decimal) As String
        Return value.ToString("N" & Code.Default_Currency_Decimal.ToString(CultureInfo.InvariantCulture))
    End Function

    Private Sub btnExportExcel_Click(sender As Object, e As EventArgs) Handles btnExportExcel.Click
        Try
            Dim exportTable As DataTable = BuildExportTable()
            ' The table is built first, so an empty filtered view stops the export before the save
            ' dialog opens.
            If exportTable.Rows.Count = 0 Then
                Code.MsgBox("There is no data to export.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using sfd As New SaveFileDialog()
                sfd.Title = "Export Stock Statement"
                ' The suggested name puts both range dates in yyyyMMdd form, joined by a hyphen.
                sfd.FileName = "Stock Statement " & dtFrom.Value.ToString("yyyyMMdd") & "-" & dtTo.Value.ToString("yyyyMMdd") & ".xls"
                sfd.Filter = "Excel XML Workbook (*.xls)|*.xls|XML Spreadsheet (*.xml)|*.xml"
                sfd.OverwritePrompt = True
                If sfd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                WriteExcelXml(exportTable, sfd.FileName)
            End Using

            statusLabel.Text = "Exported"
            MessageBox.Show("Stock statement exported successfully.", "Export Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            statusLabel.Text = "Export failed"
            Code.MsgBox("btnExportExcel_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Export follows the grid: only visible columns, in display order, under their header texts,
    ''' and only the rows in the current filtered and sorted view.
    ''' </summary>
    Private Function BuildExportTable() As DataTable
        Dim exportTable As New DataTable("Stock Statement")
        ' DisplayIndex order keeps any column reordering the user made in the grid.
        Dim columns As List(Of DataGridViewColumn) = (From c As DataGridViewColumn In dgvStock.Columns.Cast(Of DataGridViewColumn)() Where c.Visible Order By c.DisplayIndex).ToList()

        For Each col As DataGridViewColumn In columns
            ' Header texts become DataTable column names, so the visible headers must be distinct.
            ' The Object type keeps each value's own type, such as Decimal, for WriteDataCell.
            exportTable.Columns.Add(col.HeaderText, GetType(Object))
        Next

        Dim view As DataView = TryCast(_bindingSource.List, DataView)
        If view Is Nothing Then Return exportTable

        For Each rowView As DataRowView In view
            Dim newRow As DataRow = exportTable.NewRow()
            For i As Integer = 0 To columns.Count - 1
                Dim dataPropertyName As String = If(String.IsNullOrWhiteSpace(columns(i).DataPropertyName), columns(i).Name, columns(i).DataPropertyName)
                If rowView.Row.Table.Columns.Contains(dataPropertyName) Then
                    ' Null database values become empty strings.
                    newRow(i) = If(rowView.Row.IsNull(dataPropertyName), String.Empty, rowView(dataPropertyName))
                End If
            Next
            exportTable.Rows.Add(newRow)
        Next
        Return exportTable
    End Function

    ''' <summary>
    ''' Writes a SpreadsheetML workbook with one worksheet, a bold header row and one row per table
    ''' row. The encoding omits the byte-order mark.
    ''' </summary>
    Private Sub WriteExcelXml(table As DataTable, filePath As String)
        Dim settings As New XmlWriterSettings() With {
            .Encoding = New UTF8Encoding(False),
            .Indent = True
        }

        Using writer As XmlWriter = XmlWriter.Create(filePath, settings)
            writer.WriteStartDocument()
            ' This processing instruction lets Excel open the XML file directly even with an .xls
            ' extension.
            writer.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
            writer.WriteStartElement("Workbook", "urn:schemas-microsoft-com:office:spreadsheet")
            writer.WriteAttributeString("xmlns", "o", Nothing, "urn:schemas-microsoft-com:office:office")
            writer.WriteAttributeString("xmlns", "x", Nothing, "urn:schemas-microsoft-com:office:excel")
            writer.WriteAttributeString("xmlns", "ss", Nothing, "urn:schemas-microsoft-com:office:spreadsheet")

            WriteWorkbookStyles(writer)
            writer.WriteStartElement("Worksheet")
            writer.WriteAttributeString("ss", "Name", Nothing, "Stock Statement")
            writer.WriteStartElement("Table")

            writer.WriteStartElement("Row")
            For Each column As DataColumn In table.Columns
                WriteCell(writer, column.ColumnName, "String", "Header")
            Next
            writer.WriteEndElement()

            For Each row As DataRow In table.Rows
                writer.WriteStartElement("Row")
                For Each column As DataColumn In table.Columns
                    WriteDataCell(writer, row(column))
                Next
                writer.WriteEndElement()
            Next

            ' Closes Table, Worksheet and Workbook in that order, matching the three elements
            ' opened above.
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteEndDocument()
        End Using
    End Sub

    ''' <summary>
    ''' Defines the "Default" style and the "Header" style that the header cells name; WriteCell's
    ''' style IDs must match these.
    ''' </summary>
    Private Sub WriteWorkbookStyles(writer As XmlWriter)
        writer.WriteStartElement("Styles")
        writer.WriteStartElement("Style")
        writer.WriteAttributeString("ss", "ID", Nothing, "Default")
        writer.WriteAttributeString("ss", "Name", Nothing, "Normal")
        writer.WriteEndElement()
        writer.WriteStartElement("Style")
        writer.WriteAttributeString("ss", "ID", Nothing, "Header")
        writer.WriteStartElement("Font")
        writer.WriteAttributeString("ss", "Bold", Nothing, "1")
        writer.WriteEndElement()
        writer.WriteStartElement("Interior")
        writer.WriteAttributeString("ss", "Color", Nothing, "#E9EEF5")
        writer.WriteAttributeString("ss", "Pattern", Nothing, "Solid")
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Null and DBNull become empty strings, dates become invariant yyyy-MM-dd text, and the listed
    ''' numeric types become Number cells; anything else is written as its ToString text.
    ''' </summary>
    Private Sub WriteDataCell(writer As XmlWriter, value As Object)
        If value Is Nothing OrElse value Is DBNull.Value Then
            WriteCell(writer, String.Empty, "String", Nothing)
        ElseIf TypeOf value Is DateTime OrElse TypeOf value Is Date Then
            WriteCell(writer, CDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture), "String", Nothing)
        ElseIf TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single OrElse TypeOf value Is Integer OrElse TypeOf value Is Long OrElse TypeOf value Is Short Then
            ' Invariant culture gives "1234.5" rather than "1234,5", the form the Number type
            ' needs whatever the machine's culture is.
            WriteCell(writer, Convert.ToString(value, CultureInfo.InvariantCulture), "Number", Nothing)
        Else
            WriteCell(writer, value.ToString(), "String", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Writes one Cell containing a typed Data element; the value is written with WriteString,
    ''' which escapes XML characters.
    ''' </summary>
    Private Sub WriteCell(writer As XmlWriter, value As String, dataType As String, styleId As String)
        writer.WriteStartElement("Cell")
        ' Data cells carry no StyleID and fall back to the workbook default.
        If Not String.IsNullOrWhiteSpace(styleId) Then
            writer.WriteAttributeString("ss", "StyleID", Nothing, styleId)
        End If
        writer.WriteStartElement("Data")
        writer.WriteAttributeString("ss", "Type", Nothing, dataType)
        writer.WriteString(value)
        writer.WriteEndElement()
        writer.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Locks the load, export and reset buttons while busy so a second load cannot start, and shows
    ''' a wait cursor.
    ''' </summary>
    Private Sub SetBusy(isBusy As Boolean, message As String)
        Cursor = If(isBusy, Cursors.WaitCursor, Cursors.Default)
        btnLoad.Enabled = Not isBusy
        btnExportExcel.Enabled = Not isBusy
        btnReset.Enabled = Not isBusy
        statusLabel.Text = message
        ' The report query runs on the UI thread, so DoEvents lets the cursor and status text
        ' repaint before the form blocks.
        Application.DoEvents()
    End Sub

End Class
