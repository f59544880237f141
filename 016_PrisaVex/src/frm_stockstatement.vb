' Drives a stock statement screen. The user picks an inventory period, a branch, a location, an
' optional item and product groups from a checkable tree. A stored procedure fills a report table,
' the rows are read back into a DataSet bound to the grid, and that DataSet can be handed to a
' Crystal Reports viewer. Two more actions change stock data: per-item recalculation over the
' codes in the grid, and a maintenance pass that posts missing sales movements, pending purchase
' documents and pending FIFO cost. Long work runs through Task.Run on shared static helpers that
' take a CancellationToken and turn a SQL error raised after cancellation into
' OperationCanceledException; while an action's CancellationTokenSource field is set, its button
' acts as Cancel and SetBusyState locks the rest.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GreenTechEventViewer
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Threading.Tasks
Public Class frm_stockstatement
    ''' <summary>
    ''' Thirty minutes, applied to every stored-procedure call and report query below; it is
    ''' separate from the 60 passed to GetConnection.
    ''' </summary>
    Private Const LongRunningSqlCommandTimeoutSeconds As Integer = 1800
    ''' <summary>
    ''' Non-Nothing only while a stock recalculation runs; the recalculate button checks it to
    ''' choose between starting and cancelling, and its Finally block disposes and clears it.
    ''' </summary>
    Private _stockRecalculateCancel As CancellationTokenSource
    ''' <summary>
    ''' Non-Nothing only while stock maintenance runs; btnFixMinusStock uses it the same way, to
    ''' cancel instead of starting a second run.
    ''' </summary>
    Private _stockMaintenanceCancel As CancellationTokenSource
    ''' <summary>
    ''' Non-Nothing only while a report load runs; btn_excute uses it to cancel the running load
    ''' instead of starting another.
    ''' </summary>
    Private _stockReportCancel As CancellationTokenSource
    ''' <summary>
    ''' Raw SC_GROUPS rows (code, name, parent) that BuildTree turns into the checkable group tree.
    ''' </summary>
    Private dst_groups As DataTable
    ''' <summary>
    ''' Last loaded report data: table inventoryModule for the grid and the report's inventory
    ''' table, plus COMPANY_MASTER for printing. Stays Nothing until a load succeeds.
    ''' </summary>
    Private dst_report As DataSet
    ''' <summary>
    ''' Comma-separated codes of the checked group nodes, for example "A,A1,B". It is an empty
    ''' string when nothing is checked and is set to Nothing whenever an item code is entered.
    ''' </summary>
    Private Selected_Groups As String = Nothing

    ''' <summary>
    ''' Pushes the master box's state to every root node and, through SetChildChecked, to every
    ''' descendant. The explicit recursive call is needed because these programmatic changes raise
    ''' AfterCheck with Action Unknown, which TreeView1_AfterCheck ignores.
    ''' </summary>
    Private Sub chk_groups_CheckedChanged(sender As Object, e As EventArgs) Handles chk_groups.CheckedChanged
        For Each f As TreeNode In Me.TreeView1.Nodes
            f.Checked = Me.chk_groups.Checked
            SetChildChecked(f, Me.chk_groups.Checked)
        Next
        Return
    End Sub
    ''' <summary>
    ''' Reloads the group tree from SC_GROUPS. BeginUpdate and EndUpdate wrap the clearing and
    ''' rebuilding so the tree repaints once. EndUpdate sits in Finally so it still runs when the
    ''' connection is missing, the query fails, or Exit Sub leaves early.
    ''' </summary>
    Private Sub FillData()
        Try
            TreeView1.BeginUpdate()
            TreeView1.Nodes.Clear()

            Using cn As SqlClient.SqlConnection = GetConnection(60)
                ' No connection: return with the tree left empty.
                If cn Is Nothing Then Exit Sub

                Using da As New SqlClient.SqlDataAdapter(
            "SELECT code, name, parent FROM SC_GROUPS ORDER BY name", cn)
                    ' A fresh table each time, so a reload never appends rows to the previous
                    ' result.
                    dst_groups = New DataTable("sc_groups")
                    da.Fill(dst_groups)
                End Using
            End Using

            Call BuildTree()

        Catch ex As Exception
            Call MsgBox("FillData: " & ex.Message)
        Finally
            TreeView1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Builds the tree in two passes so row order does not matter. The first pass creates one node
    ''' per code, with the name as text, the code as Name and the row as Tag. The second attaches
    ''' each node under its parent's node. A node whose parent is blank, DBNull, or not among the
    ''' loaded codes becomes a root, so a child whose parent row is absent still shows. Node.Name
    ''' carries the code that CollectCheckedNodes later reports.
    ''' </summary>
    Private Sub BuildTree()
        Try
            Dim nodeMap As New Dictionary(Of String, TreeNode)

            For Each row As DataRow In dst_groups.Rows
                Dim code As String = row("code").ToString()
                Dim nd As New TreeNode(row("name").ToString())  ' name first
                nd.Name = code
                nd.Tag = row
                nodeMap(code) = nd
            Next

            For Each row As DataRow In dst_groups.Rows
                Dim code As String = row("code").ToString()
                ' A DBNull parent is treated like an empty code, which places the node at the top
                ' level.
                Dim parentCode As String =
                If(IsDBNull(row("parent")), "", row("parent").ToString())

                If parentCode = "" OrElse Not nodeMap.ContainsKey(parentCode) Then
                    TreeView1.Nodes.Add(nodeMap(code))
                Else
                    nodeMap(parentCode).Nodes.Add(nodeMap(code))
                End If
            Next
        Catch ex As Exception
            Call MsgBox("BuildTree: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the item search dialog and copies the chosen item's code and name into the filter
    ''' boxes. Nothing changes when the dialog is cancelled or returns no item. An item with a blank
    ''' barcode is rejected with a warning and also leaves the boxes unchanged.
    ''' </summary>
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            supp_code = ""
            Using frm As New frmItemSearch(ItemMasterList, Default_Price_List_code, True, False)

                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If Not IsNothing(frm.SelectedItem) Then
                        Dim selectedItem As LanriDex.Inventory.ItemMasterModel = frm.SelectedItem

                        Dim barcode As String = selectedItem.Barcode
                        If String.IsNullOrWhiteSpace(barcode) Then
                            MsgBox("Invalid barcode.", MsgBoxStyle.Critical, , MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        txt_item_code.Clear()
                        txt_item_name.Clear()
                        txt_item_code.Text = selectedItem.Code
                        txt_item_name.Text = selectedItem.Name
                    Else
                        Exit Sub
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox("Find_Item: " & ex.Message, "Find_Item", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking the code box opens the same search as the Find button.
    ''' </summary>
    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        btn_find_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Fills the period, branch and location lists, preselects the current branch from Branch_Code,
    ''' builds the group tree, then hides the progress bar and label. Locations are loaded only when
    ''' the branch preselection matched and left SelectedValue non-Nothing.
    ''' </summary>
    Private Sub frm_stockstatement_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            load_inventory_period(cmb_period)
            Call load_branches(cmb_branch_master, False)

            cmb_branch_master.SelectedValue = Branch_Code
            If Not cmb_branch_master.SelectedValue Is Nothing Then
                Call load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
            End If

            FillData()
            ResetProgressDisplay()

        Catch ex As Exception
            Call MsgBox("frm_stockstatement_Load: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Propagates a user's check to the subtree. Only user actions (mouse or keyboard) pass the
    ''' Unknown test. The child assignments in SetChildChecked raise this event with Action Unknown
    ''' and return at once, so the recursion below is the only traversal and the events do not
    ''' cascade.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        Try
            If e.Action = TreeViewAction.Unknown Then Exit Sub
            SetChildChecked(e.Node, e.Node.Checked)
        Catch ex As Exception
            Call MsgBox("TreeView1_AfterCheck: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first: sets each child, then recurses into it, so every descendant of node ends with
    ''' the given state while node itself is left untouched.
    ''' </summary>
    Private Sub SetChildChecked(node As TreeNode, ByVal [checked] As Boolean)
        For Each child As TreeNode In node.Nodes
            child.Checked = [checked]
            SetChildChecked(child, [checked])
        Next
    End Sub

    ''' <summary>
    ''' Reloads locations for the newly chosen branch. While the combo is being bound, SelectedValue
    ''' can still be Nothing or a DataRowView instead of a branch code. Both cases are skipped, so
    ''' load_Inventory only receives a real code.
    ''' </summary>
    Private Sub cmb_branch_master_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch_master.SelectedIndexChanged
        Try
            If cmb_branch_master.SelectedValue Is Nothing Then Exit Sub
            If TypeOf cmb_branch_master.SelectedValue Is DataRowView Then Exit Sub
            load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
        Catch ex As Exception
            Call MsgBox("cmb_branch_master_SelectedIndexChanged: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Public form of the group collection. Passing Nothing walks the whole tree; otherwise only
    ''' the given collection and its descendants are walked. Selected_Groups is cleared first, so
    ''' after an exception it stays Nothing rather than holding a partial list.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Selected_Groups = Nothing
        Dim sb As New Text.StringBuilder()
        Try
            If IsNothing(n) Then
                n = TreeView1.Nodes
            End If
            CollectCheckedNodes(n, sb)
            Selected_Groups = sb.ToString()
        Catch ex As Exception
            MsgBox("An error occurred: " & ex.Message, vbCritical, "Error", vbExclamation)
        End Try
    End Sub
    Private _ST As String
    Public Property ST As String
        Get
            Return _ST
        End Get
        Set(value As String)
            _ST = value
        End Set
    End Property
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim year_str As String
        Dim month_str As String
        Dim connectionString As String = "your_connection_string"

        ' Two-digit month and four-digit year taken from the period's from_date, for example month
        ' 3 becomes "03".
        month_str = Format(CInt(Format(cmb_period.SelectedItem("from_date"), "MM")), "00")
        year_str = Format(CInt(Format(cmb_period.SelectedItem("from_date"), "yyyy")), "0000")

        Using connection As New SqlClient.SqlConnection(connectionString)
            connection.Open()

            Using command As New SqlClient.SqlCommand("rpt_stockstatementreport_pro2", connection)
                command.CommandType = CommandType.StoredProcedure
                command.CommandType = CommandType.StoredProcedure
                command.Parameters.Clear()
                command.Parameters.AddWithValue("@prd", month_str)
                command.Parameters.AddWithValue("@year", year_str)
                command.Parameters.AddWithValue("@pos_id", pos_id)
                command.Parameters.AddWithValue("@loc_code", cmb_inv.SelectedValue)
                command.ExecuteNonQuery()

                ' Report the progress to the main thread
                BackgroundWorker1.ReportProgress(100)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Raised back on the thread that owns the worker, so the bar is set directly from the reported
    ''' percentage.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Update the progress bar to show the current progress
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' Synchronous load on the calling UI thread, with a token that never cancels; btnPrint uses it
    ''' when the grid is still empty. When no period is selected or no connection is available, the
    ''' grid is left as it was.
    ''' </summary>
    Public Sub get_stock_statement()
        Try
            Dim request = CreateStockStatementRequest()
            If request Is Nothing Then Exit Sub

            BindStockStatementData(LoadStockStatementData(request, CancellationToken.None))
        Catch ex As Exception
            MsgBox("get_stock_statement: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every control value the load needs into a plain object on the UI thread, so
    ''' LoadStockStatementData can run on a worker without touching controls. Returns Nothing when
    ''' no period is selected.
    ''' </summary>
    Private Function CreateStockStatementRequest() As StockStatementRequest
        Selected_Groups = Nothing
        Get_Selected_Nodes()
        ' An item code overrides the group filter: with text in the box the request carries no
        ' groups, so the single item is reported whatever is checked.
        If txt_item_code.TextLength > 0 Then
            Selected_Groups = Nothing
        End If

        If cmb_period.SelectedItem Is Nothing Then
            Return Nothing
        End If

        Dim request As New StockStatementRequest()
        ' Only the month and year of this date are used later, as the @prd and @year integers.
        request.PeriodDate = CDate(cmb_period.SelectedItem("from_date"))
        request.PosId = CInt(pos_id)
        request.ItemCode = txt_item_code.Text.Trim()
        ' Missing combo selections become empty strings rather than Nothing, so parameter values
        ' and text downstream always get a string.
        request.LocCode = If(cmb_inv.SelectedValue Is Nothing, "", cmb_inv.SelectedValue.ToString())
        request.BranchCode = If(cmb_branch_master.SelectedValue Is Nothing, "", cmb_branch_master.SelectedValue.ToString())
        request.BranchName = cmb_branch_master.Text
        request.InventoryName = cmb_inv.Text
        request.SelectedGroups = Selected_Groups

        Return request
    End Function

    ''' <summary>
    ''' Loads in two steps. The stored procedure first writes the statement into
    ''' rpt_stockstatementreport tagged with the POS id; the adapter then reads back that POS id's
    ''' rows. The method is Shared so it can run on a worker from Task.Run, and every database call
    ''' goes through the cancellable helpers. It returns Nothing only when no connection is
    ''' available; otherwise it returns a DataSet with tables inventoryModule and COMPANY_MASTER.
    ''' </summary>
    Private Shared Function LoadStockStatementData(request As StockStatementRequest, cancellationToken As CancellationToken) As DataSet
        Using cn As SqlClient.SqlConnection = GetConnection(60)
            If cn Is Nothing Then Return Nothing

            Using cmd As New SqlClient.SqlCommand("rpt_stockstatementreport_pro_ver2", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                cmd.Parameters.Add("@prd", SqlDbType.Int).Value = request.PeriodDate.Month
                cmd.Parameters.Add("@year", SqlDbType.Int).Value = request.PeriodDate.Year
                cmd.Parameters.Add("@pos_id", SqlDbType.Int).Value = request.PosId
                ' An empty item code is sent as NULL rather than as an empty string.
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value =
                    If(request.ItemCode.Length > 0, CType(request.ItemCode, Object), DBNull.Value)
                cmd.Parameters.Add("@loc_code", SqlDbType.VarChar, 20).Value = request.LocCode

                ' The group parameter is added only when at least one group is checked, so an
                ' empty selection sends no @selected_groups at all.
                If Not String.IsNullOrWhiteSpace(request.SelectedGroups) Then
                    cmd.Parameters.Add("@selected_groups", SqlDbType.VarChar, -1).Value = request.SelectedGroups
                End If

                ' Must finish before the SELECT below, which reads the rows this procedure has
                ' just produced.
                ExecuteCommandWithCancellation(cmd, cancellationToken)
            End Using

            Dim ds As New DataSet()

            ' Adds the first barcode found for each item and repeats the branch and location codes
            ' and names as constant columns. Every row therefore carries the header data the
            ' printed report uses, and the grid hides those four columns.
            Using da As New SqlClient.SqlDataAdapter("
                SELECT
                    (SELECT TOP 1 bar_code FROM sc_bar_code WHERE item_code = r.item_code) AS barcode,
                    r.*,
                    @branch_code AS branch_code,
                    @branch_name AS branch_name,
                    @inv_code AS inv_code,
                    @inv_name AS inv_name
                FROM rpt_stockstatementreport r
                WHERE pos_id = @pos_id", cn)
                da.SelectCommand.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                da.SelectCommand.Parameters.Add("@pos_id", SqlDbType.Int).Value = request.PosId
                da.SelectCommand.Parameters.Add("@branch_code", SqlDbType.VarChar, 20).Value = request.BranchCode
                da.SelectCommand.Parameters.Add("@branch_name", SqlDbType.VarChar, 100).Value = request.BranchName
                da.SelectCommand.Parameters.Add("@inv_code", SqlDbType.VarChar, 20).Value = request.LocCode
                da.SelectCommand.Parameters.Add("@inv_name", SqlDbType.VarChar, 100).Value = request.InventoryName

                ' The grid's DataMember, the print mapping and the recalculate button all expect
                ' the table name inventoryModule.
                FillAdapterWithCancellation(da, ds, "inventoryModule", cancellationToken)
            End Using

            Using da As New SqlClient.SqlDataAdapter("SELECT * FROM COMPANY_MASTER", cn)
                da.SelectCommand.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                FillAdapterWithCancellation(da, ds, "COMPANY_MASTER", cancellationToken)
            End Using

            Return ds
        End Using
    End Function

    ''' <summary>
    ''' Binds a loaded DataSet to the grid through the inventoryModule table, hides the repeated
    ''' branch and location columns, then applies the value and quantity toggles. A Nothing argument
    ''' is ignored, keeping the previous data in place.
    ''' </summary>
    Private Sub BindStockStatementData(reportData As DataSet)
        If reportData Is Nothing Then Exit Sub

        dst_report = reportData
        DataGridView1.DataSource = dst_report
        DataGridView1.DataMember = "inventoryModule"
        SetColVisible("branch_code", False)
        SetColVisible("branch_name", False)
        SetColVisible("inv_code", False)
        SetColVisible("inv_name", False)
        RefreshColumns()
    End Sub

    ''' <summary>
    ''' Runs da.Fill so that cancelling the token cancels the running SELECT. The registration lives
    ''' only for the fill, so a later Cancel cannot reach this adapter's command. A SqlException
    ''' raised while cancellation is requested is rethrown as OperationCanceledException, so callers
    ''' treat a cancelled query like a token check; other SQL errors pass through unchanged.
    ''' </summary>
    Private Shared Sub FillAdapterWithCancellation(da As SqlClient.SqlDataAdapter, target As DataSet, tableName As String, cancellationToken As CancellationToken)
        ' Already cancelled: stop before any query is sent.
        cancellationToken.ThrowIfCancellationRequested()

        Try
            Using registration = cancellationToken.Register(Sub()
                                                                ' Errors from Cancel itself are swallowed, so the
                                                                ' callback never throws into the code that cancelled
                                                                ' the token source.
                                                                Try
                                                                    If da.SelectCommand IsNot Nothing Then
                                                                        da.SelectCommand.Cancel()
                                                                    End If
                                                                Catch
                                                                End Try
                                                            End Sub)
                da.Fill(target, tableName)
            End Using
        Catch ex As SqlClient.SqlException When cancellationToken.IsCancellationRequested
            Throw New OperationCanceledException(cancellationToken)
        End Try
    End Sub
    ''' <summary>
    ''' Private overload used by CreateStockStatementRequest; it always walks the whole tree. On an
    ''' exception Selected_Groups keeps its previous value, which that caller has already set to
    ''' Nothing.
    ''' </summary>
    Private Sub Get_Selected_Nodes()
        Try
            Dim selectedGroups As New Text.StringBuilder()
            CollectCheckedNodes(TreeView1.Nodes, selectedGroups)
            Me.Selected_Groups = selectedGroups.ToString()
        Catch ex As Exception
            MsgBox("Get_Selected_Nodes: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Pre-order walk that appends the Name (group code) of each checked node, separated by commas.
    ''' Children are visited whether or not their parent is checked. A checked parent with two
    ''' checked children gives three codes, for example "A,A1,A2", and an unchecked parent with one
    ''' checked child gives only that child.
    ''' </summary>
    Private Sub CollectCheckedNodes(nodes As TreeNodeCollection, sb As Text.StringBuilder)
        For Each nd As TreeNode In nodes
            If nd.Checked Then
                If sb.Length > 0 Then sb.Append(",")
                sb.Append(nd.Name)
            End If
            If nd.Nodes.Count > 0 Then
                CollectCheckedNodes(nd.Nodes, sb)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies column visibility after a bind or a toggle. Three technical columns are always
    ''' hidden. Then, ignoring case, any column whose name contains "value" follows chk_value, and
    ''' otherwise any column containing "qty" follows chk_qty, so a column named qty_value follows
    ''' chk_value. Other columns keep their visibility, and ResumeLayout sits in Finally so layout
    ''' resumes even after an error.
    ''' </summary>
    Public Sub RefreshColumns()
        Try
            ' Nothing bound yet, so there are no columns to adjust.
            If DataGridView1.DataSource Is Nothing Then Exit Sub
            DataGridView1.SuspendLayout()
            SetColVisible("item_ar_name", False)
            SetColVisible("pos_id", False)
            SetColVisible("loc_code", False)
            For Each colDataGridView As DataGridViewColumn In DataGridView1.Columns
                If colDataGridView.Name.IndexOf("value", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    colDataGridView.Visible = chk_value.Checked
                ElseIf colDataGridView.Name.IndexOf("qty", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    colDataGridView.Visible = chk_qty.Checked
                End If
            Next
        Catch ex As Exception
            MsgBox("RefreshColumns: " & ex.Message)
        Finally
            DataGridView1.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Names the current data does not contain are skipped, so an absent column never throws.
    ''' </summary>
    Private Sub SetColVisible(ByVal colName As String, ByVal visible As Boolean)
        If DataGridView1.Columns.Contains(colName) Then
            DataGridView1.Columns(colName).Visible = visible
        End If
    End Sub

    Private Sub chk_value_CheckedChanged(sender As Object, e As EventArgs) Handles chk_value.CheckedChanged
        RefreshColumns()
    End Sub

    Private Sub chk_qty_CheckedChanged(sender As Object, e As EventArgs) Handles chk_qty.CheckedChanged
        RefreshColumns()
    End Sub


    ''' <summary>
    ''' Prints the statement, loading it first on the UI thread when the grid is empty. The layout
    ''' comes from the .rpt file in the configured report folder when that file exists, otherwise
    ''' from the compiled rpt_inventory_statement class. Report tables COMPANY_MASTER and inventory
    ''' are fed from the DataSet's COMPANY_MASTER and inventoryModule tables. The period, currency
    ''' decimals, branch and location are passed as parameters.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            If DataGridView1.DataSource Is Nothing Then
                get_stock_statement()
            End If
            ' Covers both a load that returned nothing and a load that failed with its error
            ' already shown.
            If dst_report Is Nothing OrElse Not dst_report.Tables.Contains("inventoryModule") Then
                MsgBox("No stock statement data is available to print.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim report_path As String
            Dim rpt As New ReportDocument

            If Selected_language = LanriDex.LanriDex.Language.English Then
                report_path = mycon.con().Report_Path & "\rpt_inventory_statement.rpt"
                If File.Exists(report_path) Then
                    rpt.Load(report_path, OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_inventory_statement
                End If
            Else
                report_path = mycon.con().Report_Path & "\rpt_inventory_statement.rpt"
                If File.Exists(report_path) Then
                    rpt.Load(report_path, OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_inventory_statement
                End If
            End If
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(dst_report.Tables("COMPANY_MASTER"))
            rpt.Database.Tables("inventory").SetDataSource(dst_report.Tables("inventoryModule"))

            ' The period bounds go in as month-and-year text, taken from the from_date and to_date
            ' of the selected period row.
            rpt.SetParameterValue("fromdate", Format(CDate(cmb_period.SelectedItem("from_date")), "MM yyyy"))
            rpt.SetParameterValue("todate", Format(CDate(cmb_period.SelectedItem("to_date")), "MM yyyy"))
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            rpt.SetParameterValue("branch", cmb_branch_master.Text)
            rpt.SetParameterValue("inventory", cmb_inv.Text)

            ' The viewer is shown modelessly with the ReportDocument as its source.
            Dim frm As New frmReports_Viewer
            frm.CrystalReportViewer1.ReportSource = rpt

            frm.Show()

        Catch ex As Exception
            MsgBox("Print Inventory Statement: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the item history dialog for the double-clicked row, passing its item code, English
    ''' name and the selected period value. Header clicks (row or column index -1) and rows without
    ''' an item code are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            If DataGridView1.CurrentRow Is Nothing Then Exit Sub

            Dim itemCode = DataGridView1.CurrentRow.Cells("item_code").Value
            If itemCode Is Nothing Then Exit Sub
            Using frm As New frm_item_history
                frm.Item_Code = itemCode.ToString()

                frm.txt_item_name.Text = DataGridView1.CurrentRow.Cells("item_en_name").Value.ToString()

                frm.Selected_Period = cmb_period.SelectedValue
                frm.ShowDialog(Me)
            End Using

        Catch ex As Exception
            MsgBox("DataGridView1_CellDoubleClick: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Locks input while a long action runs. Each of the three action buttons stays enabled only if
    ''' it is activeCancelButton, so the running action's button remains clickable as Cancel. The
    ''' other two action buttons are disabled, along with print, the date-range button, find and the
    ''' three combos. Calling with False re-enables everything and restores the default cursor.
    ''' </summary>
    Private Sub SetBusyState(isBusy As Boolean, Optional activeCancelButton As Button = Nothing)
        btn_excute.Enabled = Not isBusy OrElse btn_excute Is activeCancelButton
        btn_recalculate.Enabled = Not isBusy OrElse btn_recalculate Is activeCancelButton
        btnPrint.Enabled = Not isBusy
        btnFixMinusStock.Enabled = Not isBusy OrElse btnFixMinusStock Is activeCancelButton
        Button1.Enabled = Not isBusy
        btn_find.Enabled = Not isBusy
        cmb_period.Enabled = Not isBusy
        cmb_inv.Enabled = Not isBusy
        cmb_branch_master.Enabled = Not isBusy
        Cursor = If(isBusy, Cursors.WaitCursor, Cursors.Default)
    End Sub

    ''' <summary>
    ''' Switches the bar to a fixed range for a counted job. Maximum is at least 1 so an empty job
    ''' still has a valid range, matching the clamp in UpdateProgressDisplay. The label starts as,
    ''' for example, "0/20 (0%)".
    ''' </summary>
    Private Sub StartProgress(total As Integer)
        ProgressBar1.Style = ProgressBarStyle.Blocks
        ProgressBar1.MarqueeAnimationSpeed = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = Math.Max(total, 1)
        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        lblProgress.Visible = True
        lblProgress.Text = $"0/{total} (0%)"
    End Sub

    ''' <summary>
    ''' Hides the bar and label and returns them to a neutral state (block style, range 0 to 1),
    ''' undoing the marquee used by the report load.
    ''' </summary>
    Private Sub ResetProgressDisplay()
        ProgressBar1.Style = ProgressBarStyle.Blocks
        ProgressBar1.MarqueeAnimationSpeed = 0
        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = 1
        ProgressBar1.Value = 0
        ProgressBar1.Visible = False
        lblProgress.Text = ""
        lblProgress.Visible = False
    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Progress(Of T). Total is raised to at least 1 and Current is
    ''' capped at Total, keeping Value in range. The percent is truncated, so 7 of 20 shows 35% and
    ''' 19 of 20 shows 95%. Times are shown as hh:mm:ss, and any message is appended after a bar
    ''' separator.
    ''' </summary>
    Private Sub UpdateProgressDisplay(info As RecalculateProgressInfo)
        Dim total = Math.Max(info.Total, 1)
        Dim current = Math.Min(info.Current, total)
        Dim percent = CInt(Math.Truncate((current / total) * 100))

        If ProgressBar1.Maximum <> total Then ProgressBar1.Maximum = total
        ProgressBar1.Value = current

        Dim elapsedText = info.Elapsed.ToString("hh\:mm\:ss")
        Dim remainingText = info.Remaining.ToString("hh\:mm\:ss")
        Dim messageText = If(String.IsNullOrWhiteSpace(info.Message), "", " | " & info.Message)

        lblProgress.Text = $"{current}/{total} ({percent}%) | Time: {elapsedText} | Left: {remainingText}{messageText}"
    End Sub

    Private Sub RecalculateStockItems(itemCodes As List(Of String), periodValue As String, periodMonth As String, periodYear As String, invCode As String, progress As IProgress(Of RecalculateProgressInfo), cancellationToken As CancellationToken)
        Dim total = itemCodes.Count
        Dim sw = Stopwatch.StartNew()
        Dim current = 0

        Using cn As SqlClient.SqlConnection = GetConnection(60)
            ' Thrown rather than skipped, so the caller's error message tells the user nothing was
            ' recalculated.
            If cn Is Nothing Then Throw New Exception("Database connection is not available.")

            Dim costMethod = GetStockCostMethod(cn)
            Dim useFifo = IsFifoCostMethod(costMethod)
            ' Checked before any item runs, so an absent FIFO procedure fails the whole job up
            ' front instead of on the first item.
            If useFifo AndAlso Not StoredProcedureExists(cn, "SC_FIFO_RecalculateItem") Then
                Throw New Exception("FIFO recalculation procedure SC_FIFO_RecalculateItem is not installed. Please run the latest database upgrade package first.")
            End If

            Using cmd As New SqlClient.SqlCommand(If(useFifo, "SC_FIFO_RecalculateItem", "recalculate_stock"), cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                cmd.Parameters.Add("@period", SqlDbType.VarChar, 6).Value = periodValue
                cmd.Parameters.Add("@prd", SqlDbType.VarChar, 2).Value = periodMonth
                cmd.Parameters.Add("@year", SqlDbType.VarChar, 4).Value = periodYear
                ' The value is set for each item inside the loop.
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50)
                cmd.Parameters.Add("@inv_code", SqlDbType.VarChar, 20).Value = invCode
                If useFifo Then
                    cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = usr_id.ToString()
                    cmd.Parameters.Add("@processed_count", SqlDbType.Int).Direction = ParameterDirection.Output
                    cmd.Parameters.Add("@resolved_count", SqlDbType.Int).Direction = ParameterDirection.Output
                    cmd.Parameters.Add("@pending_count", SqlDbType.Int).Direction = ParameterDirection.Output
                End If

                For Each itemCode In itemCodes
                    cancellationToken.ThrowIfCancellationRequested()
                    cmd.Parameters("@item_code").Value = itemCode
                    ExecuteCommandWithCancellation(cmd, cancellationToken)
                    current += 1

                    Dim elapsed = sw.Elapsed
                    Dim remaining = TimeSpan.Zero
                    ' Estimates from the average time per finished item: 4 of 10 done in 10 s
                    ' gives 2.5 s each and 15 s left. After the last item the estimate stays zero.
                    If current > 0 AndAlso current < total Then
                        Dim avgMs = elapsed.TotalMilliseconds / current
                        remaining = TimeSpan.FromMilliseconds(avgMs * (total - current))
                    End If
                    Dim msg = itemCode
                    ' Output parameters are read after the call returns; SafeOutputInt gives 0 for
                    ' an absent or NULL value.
                    If useFifo Then
                        msg = $"{itemCode} | FIFO processed {SafeOutputInt(cmd, "@processed_count")}, resolved {SafeOutputInt(cmd, "@resolved_count")}, pending {SafeOutputInt(cmd, "@pending_count")}"
                    End If

                    If progress IsNot Nothing Then
                        progress.Report(New RecalculateProgressInfo With {
                                .Current = current,
                                .Total = total,
                                .Elapsed = elapsed,
                                .Remaining = remaining,
                                .Message = msg
                            })
                    End If
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Reads the COST_METHOD value from dbo.param, trimmed and upper-cased in SQL. A missing row or
    ''' NULL becomes an empty string, which IsFifoCostMethod treats as non-FIFO.
    ''' </summary>
    Private Shared Function GetStockCostMethod(cn As SqlClient.SqlConnection) As String
        Using cmd As New SqlClient.SqlCommand("SELECT TOP 1 UPPER(LTRIM(RTRIM(ISNULL(valuee,'')))) FROM dbo.param WITH (NOLOCK) WHERE code = 'COST_METHOD'", cn)
            Dim result = cmd.ExecuteScalar()
            Return If(result Is Nothing OrElse result Is DBNull.Value, "", result.ToString())
        End Using
    End Function

    ''' <summary>
    ''' Two cost method values count as FIFO, compared without regard to case. Anything else,
    ''' including an empty string, selects the non-FIFO path.
    ''' </summary>
    Private Shared Function IsFifoCostMethod(costMethod As String) As Boolean
        Return String.Equals(costMethod, "FIFO", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(costMethod, "BATCH COST + FEFO", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Looks the name up in the dbo schema and counts only objects of type P (stored procedures),
    ''' so a table or function with the same name gives False.
    ''' </summary>
    Private Shared Function StoredProcedureExists(cn As SqlClient.SqlConnection, procedureName As String) As Boolean
        Using cmd As New SqlClient.SqlCommand("SELECT COUNT(1) FROM sys.objects WHERE object_id = OBJECT_ID(@procedureName) AND type = 'P'", cn)
            cmd.Parameters.Add("@procedureName", SqlDbType.NVarChar, 256).Value = "dbo." & procedureName
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Runs ExecuteNonQuery with the same cancellation pattern as FillAdapterWithCancellation. The
    ''' token is checked before starting, cmd.Cancel is registered for the length of the call, and a
    ''' SqlException that arrives while cancellation is requested is rethrown as
    ''' OperationCanceledException. The report procedure and every write below go through it.
    ''' </summary>
    Private Shared Sub ExecuteCommandWithCancellation(cmd As SqlClient.SqlCommand, cancellationToken As CancellationToken)
        cancellationToken.ThrowIfCancellationRequested()

        Try
            Using registration = cancellationToken.Register(Sub()
                                                                Try
                                                                    cmd.Cancel()
                                                                Catch
                                                                End Try
                                                            End Sub)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As SqlClient.SqlException When cancellationToken.IsCancellationRequested
            Throw New OperationCanceledException(cancellationToken)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an integer output parameter, giving 0 when the parameter was never added or came back
    ''' NULL.
    ''' </summary>
    Private Shared Function SafeOutputInt(cmd As SqlClient.SqlCommand, parameterName As String) As Integer
        If Not cmd.Parameters.Contains(parameterName) Then Return 0

        Dim value = cmd.Parameters(parameterName).Value
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0

        Return Convert.ToInt32(value)
    End Function

    ''' <summary>
    ''' Posts stock movements for sales lines in the selected period that have no matching SC_TRAN
    ''' row for the same bill, item and location, calling Pos_Minuse_Stock once per line. A count
    ''' query runs first to size the progress. A reader then streams the lines while each call runs
    ''' on a second connection, because the open reader occupies the first. An empty branch or
    ''' location means no filter on that field. Cancellation is rethrown untouched; any other error
    ''' is logged and rethrown.
    ''' </summary>
    Public Shared Sub FixMinuseStock(selectedInventoryPeriodID As Integer, Optional progress As Action(Of Integer) = Nothing, Optional cancellationToken As CancellationToken = Nothing, Optional locCode As String = Nothing, Optional branchCode As String = Nothing)
        Try
            ' With no locCode passed, Default_Location_Code serves both as the SQL filter and as
            ' the location for bills whose own location is blank.
            Dim locDefault As String = If(String.IsNullOrWhiteSpace(locCode), Default_Location_Code, locCode)
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                Using cnMain As SqlClient.SqlConnection = GetConnection(60)
                    If cn Is Nothing OrElse cnMain Is Nothing Then Exit Sub

                    ' A bill line qualifies when its bill date lies inside the period's from and
                    ' to dates, its quantity is non-zero, and no SC_TRAN row has the bill number
                    ' as OTH_REF with the same item and location. A blank bill location is
                    ' compared as @locCode.
                    Dim sqlSelect As String = "
;WITH cal AS (
    SELECT from_date, to_date
    FROM sc_inv_calender
    WHERE id = @selectedInventoryPeriodID
)
SELECT
    t.tranid,
    t.qty,
    t.barcode,
    t.cost,
    t.net_price,
    t.factor,
    bm.sales_date,
    t.bill_no,
    t.branch_code,
    bm.loc_code
FROM transactions t
JOIN Bill_Mast bm
    ON bm.bill_no = t.bill_no
   AND bm.branch_code = t.branch_code
JOIN cal
    ON bm.sales_date BETWEEN cal.from_date AND cal.to_date
WHERE
    t.qty <> 0
    AND (@branchCode = '' OR ISNULL(t.branch_code,'') = @branchCode)
    AND (@locCode = '' OR ISNULL(bm.loc_code,'') = @locCode)
    AND NOT EXISTS (
        SELECT 1
        FROM SC_TRAN s
        WHERE s.OTH_REF = CAST(t.bill_no AS VARCHAR(50))
          AND s.ITEM = t.item_code
          AND s.LOCN_CODE = CASE WHEN ISNULL(bm.loc_code,'') = '' THEN @locCode ELSE bm.loc_code END
    );

"

                    ' Same joins and filters as sqlSelect, but counting instead of listing, so
                    ' totalRows matches the rows the reader returns and the percentage ends at
                    ' 100.
                    Dim sqlCount As String = "
;WITH cal AS (
    SELECT from_date, to_date
    FROM sc_inv_calender
    WHERE id = @selectedInventoryPeriodID
)
SELECT COUNT(1)
FROM transactions t
JOIN Bill_Mast bm
    ON bm.bill_no = t.bill_no
   AND bm.branch_code = t.branch_code
JOIN cal
    ON bm.sales_date BETWEEN cal.from_date AND cal.to_date
WHERE
    t.qty <> 0
    AND (@branchCode = '' OR ISNULL(t.branch_code,'') = @branchCode)
    AND (@locCode = '' OR ISNULL(bm.loc_code,'') = @locCode)
    AND NOT EXISTS (
        SELECT 1
        FROM SC_TRAN s
        WHERE s.OTH_REF = CAST(t.bill_no AS VARCHAR(50))
          AND s.ITEM = t.item_code
          AND s.LOCN_CODE = CASE WHEN ISNULL(bm.loc_code,'') = '' THEN @locCode ELSE bm.loc_code END
    );
"

                    Dim totalRows As Integer
                    Using cmdCount As New SqlClient.SqlCommand(sqlCount, cn)
                        cmdCount.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                        cmdCount.Parameters.Add("@selectedInventoryPeriodID", SqlDbType.Int).Value = selectedInventoryPeriodID
                        cmdCount.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(branchCode), "", branchCode)
                        cmdCount.Parameters.Add("@locCode", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(locDefault), "", locDefault)
                        totalRows = Convert.ToInt32(cmdCount.ExecuteScalar())
                    End Using

                    ' Nothing to post: report 100 so the overall maintenance bar moves past this
                    ' step.
                    If totalRows = 0 Then
                        If progress IsNot Nothing Then progress(100)
                        Exit Sub
                    End If

                    Using cmdRead As New SqlClient.SqlCommand(sqlSelect, cn)
                        cmdRead.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                        cmdRead.Parameters.Add("@selectedInventoryPeriodID", SqlDbType.Int).Value = selectedInventoryPeriodID
                        cmdRead.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(branchCode), "", branchCode)
                        cmdRead.Parameters.Add("@locCode", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(locDefault), "", locDefault)
                        Using reader As SqlClient.SqlDataReader = cmdRead.ExecuteReader()
                            ' Parameters are declared once and their values replaced for each row;
                            ' @User is the same for every row.
                            Using cmd As New SqlClient.SqlCommand("Pos_Minuse_Stock", cnMain)
                                cmd.CommandType = CommandType.StoredProcedure
                                cmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                                cmd.Parameters.Add("@Qty", SqlDbType.Decimal)
                                cmd.Parameters.Add("@Barcode", SqlDbType.VarChar, 50)
                                cmd.Parameters.Add("@LocID", SqlDbType.VarChar, 50)
                                cmd.Parameters.Add("@User", SqlDbType.Int).Value = usr_id
                                cmd.Parameters.Add("@BillNo", SqlDbType.Int)
                                cmd.Parameters.Add("@DocDate", SqlDbType.DateTime)
                                cmd.Parameters.Add("@Prd", SqlDbType.Char, 2)
                                cmd.Parameters.Add("@Year", SqlDbType.Char, 4)
                                cmd.Parameters.Add("@UnitPrice", SqlDbType.Decimal)
                                cmd.Parameters.Add("@UnitCost", SqlDbType.Decimal)
                                cmd.Parameters.Add("@Factor", SqlDbType.Decimal)
                                cmd.Parameters.Add("@TranId", SqlDbType.Int)

                                Dim processedCount As Integer = 0
                                While reader.Read()
                                    cancellationToken.ThrowIfCancellationRequested()
                                    ' Reader ordinals follow the SELECT list: 0 tranid, 1 qty, 2
                                    ' barcode, 3 cost, 4 net_price, 5 factor, 6 sales_date, 7
                                    ' bill_no, 8 branch_code, 9 loc_code.
                                    Dim qty As Decimal = If(reader.IsDBNull(1), 0D, reader.GetDecimal(1))
                                    If qty = 0D Then Continue While
                                    Dim tranId As Integer = If(reader.IsDBNull(0), 0, reader.GetInt32(0))
                                    Dim sDate As DateTime = reader.GetDateTime(6)
                                    ' The bill's own location wins; NULL or blank falls back to
                                    ' locDefault.
                                    Dim locForTran As String = If(Not reader.IsDBNull(9) AndAlso Not String.IsNullOrWhiteSpace(reader.GetString(9)), reader.GetString(9), locDefault)

                                    cmd.Parameters("@Qty").Value = qty
                                    cmd.Parameters("@Barcode").Value = reader.GetString(2)
                                    cmd.Parameters("@UnitCost").Value = If(reader.IsDBNull(3), 0D, reader.GetDecimal(3))
                                    cmd.Parameters("@UnitPrice").Value = If(reader.IsDBNull(4), 0D, reader.GetDecimal(4))
                                    ' A NULL factor defaults to 1, and a NULL cost or price to 0.
                                    cmd.Parameters("@Factor").Value = If(reader.IsDBNull(5), 1D, reader.GetDecimal(5))
                                    cmd.Parameters("@DocDate").Value = sDate
                                    ' Period and year come from the sale date, not from the
                                    ' selected period; a sale in month 3 sends "03".
                                    cmd.Parameters("@Prd").Value = sDate.Month.ToString("00")
                                    cmd.Parameters("@Year").Value = sDate.Year.ToString("0000")
                                    cmd.Parameters("@BillNo").Value = reader.GetInt32(7)
                                    cmd.Parameters("@LocID").Value = locForTran
                                    cmd.Parameters("@TranId").Value = tranId
                                    ExecuteCommandWithCancellation(cmd, cancellationToken)

                                    processedCount += 1
                                    If progress IsNot Nothing Then
                                        ' Percent of rows processed, rounded by Convert.ToInt32: 1
                                        ' of 3 gives 33, 2 of 3 gives 67.
                                        progress(Convert.ToInt32((CDec(processedCount) * 100D) / CDec(totalRows)))
                                    End If
                                End While
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As OperationCanceledException
            ' Cancellation passes through without logging, so the caller can report it as a cancel
            ' rather than a failure.
            Throw
        Catch ex As Exception
            GreenTechEvent.Message("FixMinuseStock: " & ex.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Brings purchase receipts into stock for the selected period. Each GRN header with status P,
    ''' dated inside the period and with no GRN row in SC_TRAN, gets calculatcost and then
    ''' UPDATESC_TRAN_GRN. The list is read in full and the reader closed before any update, because
    ''' both run on one connection. Progress is reported per document, and any exception,
    ''' cancellation included, is logged and rethrown.
    ''' </summary>
    Public Shared Sub ProcessPendingGRN(selectedInventoryPeriodID As Integer, Optional progress As Action(Of Integer) = Nothing, Optional cancellationToken As CancellationToken = Nothing)
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                ' 1) Load pending GRNs for the selected period (we need doc_ref AND doc_date per row)
                ' 2) Use calculatcost + UPDATESC_TRAN_GRN to update only these GRNs

                ' 1) Get the list of documents to process (ref + date) from the selected inventory period range
                Dim pendingDocs As New List(Of Tuple(Of String, Date))

                Using selectCmd As New SqlClient.SqlCommand("
SELECT
    h.doc_ref,
    h.doc_date
FROM po_grn_header h
CROSS APPLY (
    SELECT from_date, to_date
    FROM sc_inv_calender
    WHERE id = @selectedInventoryPeriodID
) c
WHERE h.status = 'P'
  AND h.doc_date BETWEEN c.from_date AND c.to_date
  AND NOT EXISTS (
        SELECT 1
        FROM SC_TRAN s
        WHERE s.doc_ref = h.doc_ref
          AND s.DOC_TYPE = 'GRN'
  );
", cn)
                    selectCmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                    selectCmd.Parameters.AddWithValue("@selectedInventoryPeriodID", selectedInventoryPeriodID)

                    Using reader = selectCmd.ExecuteReader()
                        While reader.Read()
                            pendingDocs.Add(New Tuple(Of String, Date)(reader.GetString(0), reader.GetDateTime(1)))
                        End While
                    End Using
                End Using

                ' No pending receipts: returns without reporting progress, so the maintenance bar
                ' stays where the previous step left it.
                If pendingDocs.Count = 0 Then Exit Sub

                ' One command object serves both procedures. Each step clears the parameters and
                ' resets type and text before adding its own.
                Using cmd = New SqlClient.SqlCommand()
                    cmd.Connection = cn
                    cmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds

                    Dim total = pendingDocs.Count
                    Dim current As Integer = 0

                    For Each doc In pendingDocs
                        cancellationToken.ThrowIfCancellationRequested()

                        current += 1

                        Dim docRef As String = doc.Item1
                        Dim docDate As Date = doc.Item2

                        ' Period and year come from each document's own date, as two and four
                        ' digits.
                        Dim prd As String = docDate.Month.ToString("00")
                        Dim yy As String = docDate.Year.ToString("0000")

                        ' Recalculate cost for ONLY this doc
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.CommandText = "calculatcost"
                        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar).Value = docRef
                        cmd.Parameters.Add("@usr", SqlDbType.Int).Value = usr_id
                        cmd.Parameters.Add("@ttime", SqlDbType.VarChar, 8).Value = Now().ToString("HH:mm:ss")
                        ExecuteCommandWithCancellation(cmd, cancellationToken)

                        ' Update SC_TRAN for GRN of ONLY this doc
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.CommandText = "UPDATESC_TRAN_GRN"

                        cmd.Parameters.Add("@doc_Ref", SqlDbType.VarChar).Value = docRef
                        cmd.Parameters.Add("@prd", SqlDbType.Char, 2).Value = prd
                        cmd.Parameters.Add("@year", SqlDbType.Char, 4).Value = yy
                        ExecuteCommandWithCancellation(cmd, cancellationToken)

                        ' Report progress
                        If progress IsNot Nothing Then
                            ' The document share in percent, for example 2 of 3 gives 67.
                            progress(Convert.ToInt32((CDec(current) * 100D) / CDec(total)))
                        End If
                    Next
                End Using

            End Using
        Catch ex As Exception
            GreenTechEvent.Message("ProcessPendingGRN: " & ex.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same flow as ProcessPendingGRN for purchase headers in po_po_header whose
    ''' references have no PINV row in SC_TRAN. The difference is a single UPDATESC_TRAN_PINV call
    ''' per document. CONVERT(date) drops the time part of doc_date before it is read into the list.
    ''' </summary>
    Public Shared Sub ProcessPendingPINV(selectedInventoryPeriodID As Integer, Optional progress As Action(Of Integer) = Nothing, Optional cancellationToken As CancellationToken = Nothing)
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Exit Sub

                ' 1) Get list of PINVs to process for the selected period range

                Dim pendingDocs As New List(Of Tuple(Of String, Date))

                Using selectCmd As New SqlClient.SqlCommand("
SELECT
    h.doc_ref,
    CONVERT(date, h.doc_date) AS doc_date
FROM po_po_header h
CROSS APPLY (
    SELECT from_date, to_date
    FROM sc_inv_calender
    WHERE id = @selectedInventoryPeriodID
) c
WHERE h.status = 'P'
  AND h.doc_date BETWEEN c.from_date AND c.to_date
  AND NOT EXISTS (
        SELECT 1
        FROM SC_TRAN s
        WHERE s.doc_ref = h.doc_ref
          AND s.DOC_TYPE = 'PINV'
  );
", cn)

                    selectCmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                    selectCmd.Parameters.AddWithValue("@selectedInventoryPeriodID", selectedInventoryPeriodID)

                    Using reader = selectCmd.ExecuteReader()
                        While reader.Read()
                            pendingDocs.Add(New Tuple(Of String, Date)(reader.GetString(0), reader.GetDateTime(1)))
                        End While
                    End Using
                End Using


                ' Empty list: returns with no progress report, as in the GRN path.
                If pendingDocs.Count = 0 Then Exit Sub

                Using updateCmd = New SqlClient.SqlCommand()
                    updateCmd.Connection = cn
                    updateCmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds

                    Dim total = pendingDocs.Count
                    Dim current As Integer = 0

                    For Each doc In pendingDocs
                        cancellationToken.ThrowIfCancellationRequested
                        current += 1

                        Dim docRef As String = doc.Item1
                        Dim docDate As Date = doc.Item2

                        Dim prd As String = docDate.Month.ToString("00")
                        Dim yy As String = docDate.Year.ToString("0000")

                        updateCmd.Parameters.Clear()
                        updateCmd.CommandType = CommandType.StoredProcedure
                        updateCmd.CommandText = "UPDATESC_TRAN_PINV"

                        updateCmd.Parameters.Add("@doc_Ref", SqlDbType.VarChar).Value = docRef
                        updateCmd.Parameters.Add("@prd", SqlDbType.Char, 2).Value = prd
                        updateCmd.Parameters.Add("@year", SqlDbType.Char, 4).Value = yy

                        ExecuteCommandWithCancellation(updateCmd, cancellationToken)

                        ' report progress
                        If progress IsNot Nothing Then
                            ' 1 of 3 gives 33; 3 of 3 gives 100.
                            Dim p As Integer = CInt((CDec(current) * 100D) / CDec(total))
                            progress(p)
                        End If


                    Next
                End Using
            End Using
        Catch ex As Exception
            ' The log text names the procedure rather than the method, and cancellation is logged
            ' here too before it is rethrown.
            GreenTechEvent.Message("UPDATESC_TRAN_PINV: " & ex.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs the pending FIFO cost procedure once for the period, with an optional location and an
    ''' optional item; blank filters are sent as NULL. Under a non-FIFO cost method it only reports
    ''' 100 and returns, so the overall progress still completes. An absent procedure raises an
    ''' error instead of being skipped.
    ''' </summary>
    Public Shared Sub ProcessPendingFifoCost(selectedInventoryPeriodID As Integer, locCode As String, itemCode As String, Optional progress As Action(Of Integer) = Nothing, Optional cancellationToken As CancellationToken = Nothing)
        Using cn = GetConnection(60)
            If cn Is Nothing Then Exit Sub

            Dim costMethod = GetStockCostMethod(cn)
            If Not IsFifoCostMethod(costMethod) Then
                If progress IsNot Nothing Then progress(100)
                Exit Sub
            End If

            If Not StoredProcedureExists(cn, "SC_FIFO_RecalculatePendingCost") Then
                Throw New Exception("FIFO pending-cost procedure SC_FIFO_RecalculatePendingCost is not installed. Please run the latest database upgrade package first.")
            End If

            Using cmd = New SqlClient.SqlCommand("SC_FIFO_RecalculatePendingCost", cn)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = LongRunningSqlCommandTimeoutSeconds
                cmd.Parameters.Add("@selectedInventoryPeriodID", SqlDbType.Int).Value = selectedInventoryPeriodID
                cmd.Parameters.Add("@locn_code", SqlDbType.VarChar, 50).Value =
                    If(String.IsNullOrWhiteSpace(locCode), CType(DBNull.Value, Object), CType(locCode, Object))
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value =
                    If(String.IsNullOrWhiteSpace(itemCode), CType(DBNull.Value, Object), CType(itemCode, Object))
                cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = usr_id.ToString()
                cmd.Parameters.Add("@max_rows", SqlDbType.Int).Value = 0
                cmd.Parameters.Add("@processed_count", SqlDbType.Int).Direction = ParameterDirection.Output
                cmd.Parameters.Add("@resolved_count", SqlDbType.Int).Direction = ParameterDirection.Output
                cmd.Parameters.Add("@pending_count", SqlDbType.Int).Direction = ParameterDirection.Output
                ' A single call, so this step's progress jumps from 0 to 100 once it returns.
                ExecuteCommandWithCancellation(cmd, cancellationToken)

                If progress IsNot Nothing Then
                    progress(100)
                End If
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Maintenance sequence behind btnFixMinusStock. It posts missing sales movements, then pending
    ''' purchase documents (GRN when Purchase_Invoice_Stock is true, otherwise PINV), then pending
    ''' FIFO cost. Each step's 0 to 100 progress maps into one bar: sales into 0 to 35, purchases
    ''' into 35 to 70, FIFO into 70 to 100. For example 60% of the sales step shows 21, 40% of the
    ''' purchase step shows 49, and a finished FIFO step shows 100. The steps run in order on the
    ''' calling thread, so an exception stops the later ones.
    ''' </summary>
    Public Shared Sub RunStockMaintenance(selectedInventoryPeriodID As Integer, Optional progress As Action(Of Integer) = Nothing, Optional cancellationToken As CancellationToken = Nothing, Optional locCode As String = Nothing, Optional branchCode As String = Nothing, Optional itemCode As String = Nothing)
        Dim minuseOffset As Integer = 0
        Dim pinvOffset As Integer = 0
        Dim fifoOffset As Integer = 0

        FixMinuseStock(selectedInventoryPeriodID,
                       Sub(v)
                           minuseOffset = v
                           If progress IsNot Nothing Then
                               progress(CInt(minuseOffset * 0.35))
                           End If
                       End Sub,
                       cancellationToken,
                       locCode,
                       branchCode)

        ' A missing or unparsable value reads as False, which selects the PINV path.
        Dim purchInvoice As Boolean =
            LanriDex.ValueParse.ToBool(
            get_system_parameter_value("Purchase_Invoice_Stock"),
            False
        )

        If purchInvoice Then
            ProcessPendingGRN(selectedInventoryPeriodID,
                              Sub(v)
                                  pinvOffset = v
                                  If progress IsNot Nothing Then
                                      progress(35 + CInt(pinvOffset * 0.35))
                                  End If
                              End Sub,
                              cancellationToken)
        Else

            ProcessPendingPINV(selectedInventoryPeriodID,
                               Sub(v)
                                   pinvOffset = v
                                   If progress IsNot Nothing Then
                                       progress(35 + CInt(pinvOffset * 0.35))
                                   End If
                               End Sub,
                               cancellationToken)
        End If

        ' Runs last, so FIFO costs are worked out after the sales and purchase movements of this
        ' run are in place.
        ProcessPendingFifoCost(selectedInventoryPeriodID, locCode, itemCode,
                               Sub(v)
                                   fifoOffset = v
                                   If progress IsNot Nothing Then
                                       progress(70 + CInt(fifoOffset * 0.3))
                                   End If
                               End Sub,
                               cancellationToken)

    End Sub
    ''' <summary>
    ''' Opens the date-range statement form modelessly.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim S As New frm_stockstatement_date_range
        S.Show()
    End Sub

    ''' <summary>
    ''' One recalculation step's data passed through Progress(Of T): the counts for the bar and
    ''' label, elapsed and estimated remaining time, and the item or FIFO message.
    ''' </summary>
    Private Class RecalculateProgressInfo
        Public Property Current As Integer
        Public Property Total As Integer
        Public Property Elapsed As TimeSpan
        Public Property Remaining As TimeSpan
        Public Property Message As String
    End Class

    ''' <summary>
    ''' Control values captured on the UI thread for LoadStockStatementData. SelectedGroups is
    ''' Nothing when an item code is given and an empty string when no group is checked.
    ''' </summary>
    Private Class StockStatementRequest
        Public Property PeriodDate As Date
        Public Property PosId As Integer
        Public Property ItemCode As String
        Public Property LocCode As String
        Public Property BranchCode As String
        Public Property BranchName As String
        Public Property InventoryName As String
        Public Property SelectedGroups As String
    End Class

    ''' <summary>
    ''' Starts the stock statement load, or cancels the one already running. The first click builds
    ''' the request on the UI thread, shows a marquee bar and awaits LoadStockStatementData on a
    ''' worker. The await resumes on the UI thread, where the result is bound. A second click
    ''' cancels the token and disables the button until the load ends. Finally always disposes the
    ''' token source, restores the caption and progress display and unlocks the form.
    ''' </summary>
    Private Async Sub btn_excute_Click(sender As Object, e As EventArgs) Handles btn_excute.Click
        If _stockReportCancel IsNot Nothing Then
            _stockReportCancel.Cancel()
            ' Disabling the button stops repeated cancel clicks; SetBusyState(False) in the
            ' running call's Finally enables it again.
            btn_excute.Enabled = False
            lblProgress.Text = "Canceling report load..."
            Exit Sub
        End If

        Try
            Dim request = CreateStockStatementRequest()
            If request Is Nothing Then Exit Sub

            _stockReportCancel = New CancellationTokenSource()
            SetBusyState(True, btn_excute)
            btn_excute.Text = "Cancel"
            ProgressBar1.Style = ProgressBarStyle.Marquee
            ProgressBar1.MarqueeAnimationSpeed = 35
            ProgressBar1.Visible = True
            lblProgress.Visible = True
            lblProgress.Text = "Loading stock statement..."

            ' The token also goes to Task.Run, so a cancel requested before the task starts skips
            ' the load entirely.
            Dim reportData = Await Task.Run(Function() LoadStockStatementData(request, _stockReportCancel.Token), _stockReportCancel.Token)
            BindStockStatementData(reportData)
        Catch ex As OperationCanceledException
            ' Reached from the token checks and from SQL errors the helpers convert after a
            ' cancel.
            ResetProgressDisplay()
            MsgBox("Stock statement loading canceled.", , , MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("btn_excute_Click: " & ex.Message)
        Finally
            If _stockReportCancel IsNot Nothing Then
                _stockReportCancel.Dispose()
                _stockReportCancel = Nothing
            End If
            btn_excute.Text = "Excute"
            ResetProgressDisplay()
            SetBusyState(False)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates stock for every distinct item now in the grid, for the selected period and
    ''' location, on a worker thread with live per-item progress. As with the report load, clicking
    ''' again while it runs cancels it. It needs a period, a location and a loaded report with an
    ''' item_code column.
    ''' </summary>
    Private Async Sub Button3_Click(sender As Object, e As EventArgs) Handles btn_recalculate.Click
        If _stockRecalculateCancel IsNot Nothing Then
            _stockRecalculateCancel.Cancel()
            btn_recalculate.Enabled = False
            lblProgress.Text = "Canceling stock recalculation..."
            Exit Sub
        End If

        Try
            If cmb_period.SelectedItem Is Nothing Then
                MsgBox("Please select a period first.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If cmb_inv.SelectedValue Is Nothing Then
                MsgBox("Please select a location first.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            ' The item list comes from the grid, so a report must be loaded before recalculation
            ' can start.
            If Not DataGridView1.Columns.Contains("item_code") Then
                MsgBox("The report does not contain an item code column.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Skips the new-row placeholder and blank codes, trims each code and removes
            ' duplicates without regard to case, so an item listed twice is recalculated once.
            Dim itemCodes As List(Of String) = DataGridView1.Rows _
                .Cast(Of DataGridViewRow)() _
                .Where(Function(r) Not r.IsNewRow AndAlso r.Cells("item_code").Value IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(r.Cells("item_code").Value.ToString())) _
                .Select(Function(r) r.Cells("item_code").Value.ToString().Trim()) _
                .Distinct(StringComparer.OrdinalIgnoreCase) _
                .ToList()

            ' The grid can hold the item_code column with no usable rows, for example after an
            ' empty report.
            If itemCodes.Count = 0 Then
                MsgBox("No items found to recalculate. Run the report first.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            _stockRecalculateCancel = New CancellationTokenSource()
            SetBusyState(True, btn_recalculate)
            btn_recalculate.Text = "Cancel"
            StartProgress(itemCodes.Count)

            Dim minDate As Date = CDate(cmb_period.SelectedItem("from_date"))
            ' Three forms of the period start: six characters of year followed by month, a
            ' two-digit month and a four-digit year, matching the VarChar sizes of the procedure
            ' parameters.
            Dim periodValue As String = minDate.ToString("yyyyMM")
            Dim periodMonth As String = minDate.ToString("MM")
            Dim periodYear As String = minDate.ToString("yyyy")
            Dim locCode As String = cmb_inv.SelectedValue.ToString()

            ' Created on the UI thread, so reports from the worker are posted back to it and
            ' UpdateProgressDisplay can touch the controls.
            Dim recalculateProgress = New Progress(Of RecalculateProgressInfo)(
                    Sub(info) UpdateProgressDisplay(info)
                )

            Await Task.Run(Sub() RecalculateStockItems(itemCodes, periodValue, periodMonth, periodYear, locCode, recalculateProgress, _stockRecalculateCancel.Token), _stockRecalculateCancel.Token)

            MsgBox("Stock recalculation completed successfully.", , , MsgBoxStyle.Information)
            ResetProgressDisplay()
        Catch ex As OperationCanceledException
            ResetProgressDisplay()
            MsgBox("Stock recalculation canceled.", , , MsgBoxStyle.Information)
        Catch ex As Exception
            ResetProgressDisplay()
            MsgBox("Recalculate stock failed: " & ex.Message)
        Finally
            If _stockRecalculateCancel IsNot Nothing Then
                _stockRecalculateCancel.Dispose()
                _stockRecalculateCancel = Nothing
            End If
            btn_recalculate.Text = "Re-Calculate Stock"
            SetBusyState(False)
        End Try
    End Sub

    ''' <summary>
    ''' Runs RunStockMaintenance on a worker for the selected period, location, branch and item,
    ''' with a 0 to 100 bar; clicking again while it runs cancels it. The period id comes from the
    ''' combo's SelectedValue, with 0 meaning no selection.
    ''' </summary>
    Private Async Sub btnFixMinusStock_Click(sender As Object, e As EventArgs) Handles btnFixMinusStock.Click
        Dim selectedPeriodID As Integer
        If _stockMaintenanceCancel IsNot Nothing Then
            _stockMaintenanceCancel.Cancel()
            btnFixMinusStock.Enabled = False
            lblProgress.Text = "Canceling stock maintenance..."
            Exit Sub
        End If

        selectedPeriodID = mycon.IsNull(cmb_period.SelectedValue, 0)

        Try
            If selectedPeriodID = 0 Then
                MsgBox("Please select a period first.", , , MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            _stockMaintenanceCancel = New CancellationTokenSource()
            SetBusyState(True, btnFixMinusStock)
            btnFixMinusStock.Text = "Cancel"
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 0
            ProgressBar1.Visible = True
            lblProgress.Visible = True
            lblProgress.Text = "Starting stock maintenance..."

            ' A blank location, branch or item means no filter in the maintenance steps; a blank
            ' location still falls back to the default location in FixMinuseStock.
            Dim locCodeForMaintenance As String = If(cmb_inv.SelectedValue Is Nothing, "", cmb_inv.SelectedValue.ToString())
            Dim branchCodeForMaintenance As String = If(cmb_branch_master.SelectedValue Is Nothing, "", cmb_branch_master.SelectedValue.ToString())
            Dim itemCodeForMaintenance As String = txt_item_code.Text.Trim()

            Await Task.Run(Sub() RunStockMaintenance(selectedPeriodID,
                                                     Sub(p)
                                                         ' This callback runs on the worker thread.
                                                         ' BeginInvoke posts the update to the UI thread
                                                         ' without waiting, and the handle check skips
                                                         ' updates once the bar no longer has a live handle.
                                                         ' Values are clamped to 0 to 100 before they are
                                                         ' shown.
                                                         If ProgressBar1.IsHandleCreated AndAlso Not ProgressBar1.IsDisposed Then
                                                             ProgressBar1.BeginInvoke(Sub()
                                                                                          Dim value = Math.Max(0, Math.Min(100, p))
                                                                                          ProgressBar1.Value = value
                                                                                          lblProgress.Text = $"Stock maintenance {value}%"
                                                                                      End Sub)
                                                         End If
                                                     End Sub,
                                                     _stockMaintenanceCancel.Token,
                                                     locCodeForMaintenance,
                                                     branchCodeForMaintenance,
                                                     itemCodeForMaintenance), _stockMaintenanceCancel.Token)
            MsgBox("Stock maintenance completed successfully.", , , MsgBoxStyle.Information)
        Catch ex As OperationCanceledException
            MsgBox("Stock maintenance canceled.", , , MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Stock maintenance failed: " & ex.Message)
            ' The maintenance steps log their own errors before rethrowing, so a failure is also
            ' logged there; cancellations reach the catch above and are not logged here.
            GreenTechEvent.Message("RunStockMaintenance: " & ex.Message, EventLogEntryType.Error, MethodBase.GetCurrentMethod().DeclaringType.FullName)
        Finally
            If _stockMaintenanceCancel IsNot Nothing Then
                _stockMaintenanceCancel.Dispose()
                _stockMaintenanceCancel = Nothing
            End If
            btnFixMinusStock.Text = "Fix Minus Stock"
            ' Cleanup is done here directly rather than through ResetProgressDisplay, leaving the
            ' bar's range at the 0 to 100 set above.
            ProgressBar1.Visible = False
            lblProgress.Text = ""
            lblProgress.Visible = False
            SetBusyState(False)
        End Try
    End Sub
End Class
