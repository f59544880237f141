' Builds a stock ageing report for a chosen inventory period and location. Item groups are loaded
' into a checkable tree, and the checked group codes become a quoted list used to filter sc_mast,
' or the report is limited to a single item code. For each item, one SQL batch sums incoming
' quantity over the whole period and outgoing quantity in five day-based intervals, then inserts a
' row into rpt_ageing_report under the current pos_id; that pos_id's old rows are deleted first.
' The rows and company details are read back into dst_report, which feeds both the grid and the
' printed report, so printing depends on a prior run of Button1_Click.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Public Class frm_stock_ageing_report
    ''' <summary>
    ''' cn_ is the connection cached behind Connect. dst_groups holds the SC_GROUPS rows that
    ''' filltree and addchild turn into tree nodes.
    ''' </summary>
    Dim cn_ As SqlConnection, dst_groups As New DataSet
    ''' <summary>
    ''' Filled by Button1_Click with the tables inventoryModule and COMPANY_MASTER, and read by
    ''' Button2_Click_1. It stays Nothing until a report has been run.
    ''' </summary>
    Dim dst_report As DataSet
    ''' <summary>
    ''' Comma-separated list of quoted group codes with any single quote doubled; checking A and O'B
    ''' gives 'A','O''B'. Nothing means no group is checked, and then no group filter is applied.
    ''' </summary>
    Dim Selected_Groups As String = Nothing
    ''' <summary>
    ''' Returns cn_, and replaces it with a new connection from GetConnection(60) when it is Nothing
    ''' or not in the Open state.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If Not cn_.State = ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets every root node to match the checkbox. TreeView1_AfterCheck then carries the state down
    ''' to all descendants.
    ''' </summary>
    Private Sub chk_groups_CheckedChanged(sender As Object, e As EventArgs) Handles chk_groups.CheckedChanged
        For Each dg As TreeNode In TreeView1.Nodes
            dg.Checked = chk_groups.Checked
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from scratch: it clears the nodes, refills dst_groups with all SC_GROUPS
    ''' rows sorted by name, then calls filltree. Only SqlException is caught and shown.
    ''' </summary>
    Public Sub filldata()
        Try
            TreeView1.Nodes.Clear()
            dst_groups = New DataSet
            Dim s As String = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd As New SqlCommand(s, Connect)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_groups, "sc_groups")
            cmd.Dispose() : da.Dispose()
            filltree()
        Catch sqlex As SqlException
            MsgBox(sqlex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Adds a top-level node for each row whose PARENT is NULL. The node's key and Name are the
    ''' code, its text is the name, and its Tag is the DataRow. A second pass then attaches
    ''' children.
    ''' </summary>
    Public Function filltree()
        Try
            Dim rows = dst_groups.Tables(0).Select("[PARENT] is null")
            Dim n As TreeNode
            For Each r In rows
                n = TreeView1.Nodes.Add(r("code").ToString, r("name"))
                n.Tag = r
                n.Name = r("code")
            Next
            For Each r In rows
                ' Children are added only after all roots exist. Each root is found again by its
                ' code, which was used as the node key.
                addchild(r("code"), TreeView1.Nodes.Item(r("code")))
            Next
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Recursively attaches, depth-first, the rows whose PARENT equals the given code under nd.
    ''' Quotes in the code are doubled so the DataTable.Select filter expression stays valid. Child
    ''' nodes get their Name from the code used as key, which Get_Selected_Nodes reads.
    ''' </summary>
    Public Sub addchild(parent As String, nd As TreeNode)

        Try
            If Not IsNothing(parent) Then
                Dim rows = dst_groups.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'")
                Dim n As TreeNode
                For Each r In rows
                    n = nd.Nodes.Add(r("code").ToString, r("name"))
                    n.Tag = r
                    addchild(r("code"), n)
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens the item lookup dialog. On OK it copies the code and name of the dialog's current grid
    ''' row into the text boxes, and Button1_Click then limits the report to that code.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            Dim f As New Items_HelpBarcode(True, Nothing, False)
            f.Find_Item_Master = True
            f.Default_Price_List_code = Default_Price_List_code
            f.BringToFront()
            f.TXTFIND.Focus()
            If (f.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                txt_item_code.Text = "" : txt_item_name.Text = ""
                txt_item_code.Text = f.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_name.Text = f.DataGridView1.CurrentRow.Cells("name").Value
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the code box opens the same lookup as the find button.
    ''' </summary>
    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        Button2_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' The order matters. Periods and branches load first, and the branch is set to Branch_Code
    ''' before its locations are loaded. The default location is selected only after cmb_inv has
    ''' been filled.
    ''' </summary>
    Private Sub frm_stockstatement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_inventory_period()
        load_branches(cmb_branch_master, False)
        cmb_branch_master.SelectedValue = Branch_Code
        load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
        filldata()
        cmb_inv.SelectedValue = Default_Location_Code
    End Sub

    ''' <summary>
    ''' Setting a child's Checked raises AfterCheck for that child too, so one click cascades
    ''' through every descendant.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        For Each dg As TreeNode In e.Node.Nodes
            dg.Checked = e.Node.Checked
        Next
    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch_master.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can still be a DataRowView rather than a
        ' branch code. Locations are reloaded only once a real value is available.
        If TypeOf (cmb_branch_master.SelectedValue) Is DataRowView Then Exit Sub
        load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
    End Sub
    ''' <summary>
    ''' Walks the tree depth-first and appends each checked node's Name to Selected_Groups; passing
    ''' Nothing starts at the roots. It only appends, so the caller must reset Selected_Groups
    ''' first. A checked parent and its checked children each add their own code.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Try
            If IsNothing(n) Then n = TreeView1.Nodes
            For Each node As TreeNode In n
                If CBool(node.Checked) Then
                    If IsNothing(Selected_Groups) Then
                        Selected_Groups = "'" & node.Name.Replace("'", "''") & "'"
                    Else
                        Selected_Groups = Selected_Groups & ",'" & node.Name.Replace("'", "''") & "'"

                    End If
                End If
                Get_Selected_Nodes(node.Nodes)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Selected_Groups = Nothing : Get_Selected_Nodes(Nothing)
            ' Both lists are inserted verbatim into SQL IN clauses. doc_in types are summed as
            ' bought quantity, and doc_out types as issued quantity in each interval.
            Dim doc_in = "'PINV','GRN','PC','SR'"
            Dim doc_out = "'PR','IN','CM','PN'"
            Dim sql As String
            ' An empty item code selects all items, optionally filtered by group. Otherwise only
            ' the row matching @code is read. The @code parameter is added in both cases.
            If txt_item_code.Text = "" Then
                sql = "select  *  from sc_mast "
                If Not IsNothing(Selected_Groups) Then
                    sql &= " where (SC_MAST.GROUP_A in (" & Selected_Groups & "))"
                End If
            Else
                sql = "select  *  from sc_mast where code=@code  "
                If Not IsNothing(Selected_Groups) Then
                    sql &= " and (SC_MAST.GROUP_A in (" & Selected_Groups & "))"
                End If
            End If

            Dim cmd As New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@code", txt_item_code.Text)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)

            ' The bar's maximum is the item count, and it advances once per item inserted.
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = dt.Rows.Count
            ' Clears earlier rows for this pos_id so the read-back holds only this run's items.
            cmd = New SqlCommand("delete from rpt_ageing_report where pos_id=@pos_id;", Connect)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            cmd.ExecuteNonQuery()

            ' Runs one batch per item. DoEvents lets the form repaint, including the progress bar,
            ' between items.
            For Each dr As DataRow In dt.Rows
                Application.DoEvents()
                sql = Nothing
                sql &= "set @fromdate = convert(datetime,@fromdate);"
                sql &= "set @todate = convert(datetime,@todate);"

                sql &= "declare @buy_qty decimal(18,2);" &
                        "declare @per1 decimal(18,2);" &
                        "declare @per2 decimal(18,2);" &
                        "declare @per3 decimal(18,2);" &
                        "declare @per4 decimal(18,2);" &
                        "declare @per5 decimal(18,2);"

                ' @buy_qty covers the whole period, from from_date to to_date, at the selected
                ' location. The bounds are embedded as strings formatted with GlobalDatedFromat,
                ' and the sum is NULL when no documents match.
                sql &= "set @buy_qty = (select sum(qty) from sc_tran where (doc_type in (" & doc_in & "))  and (item=@item_code)" & " and (convert(datetime,doc_date ) between '" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "' and " & "'" & Format(cmb_period.SelectedItem("to_date"), GlobalDatedFromat) & "') and (locn_code = @locn_code)) ;"
                ' Issued quantities are split by the day interval N from NumericUpDown1 (minimum
                ' 5, default 30), counted from the period start D: per1 covers D to D+N, per2 D+N
                ' to D+2N, per3 D+2N to D+3N, per4 D+3N to D+4N, and per5 D+4N to the period end.
                ' With N = 30 the cut points are D+30, D+60, D+90 and D+120. Each interval after
                ' per1 excludes its start day, so a document dated exactly on a cut point is counted
                ' only in the earlier interval.
                sql &= "set @per1 = (select sum(qty) from sc_tran where (doc_type in (" & doc_out & "))  and (item=@item_code)" & " and (convert(datetime,doc_date ) between '" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "' and dateadd(D,(" & NumericUpDown1.Value & "*1),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "')) and (locn_code = @locn_code)) ;"
                ' Each interval's bounds come from dateadd on the period start, using
                ' NumericUpDown1.Value times the interval number.
                sql &= "set @per2 = (select sum(qty) from sc_tran where (doc_type in (" & doc_out & ")) and (item=@item_code)" & " and (convert(datetime,doc_date ) > dateadd(D,(" & NumericUpDown1.Value & "*1),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "') and convert(datetime,doc_date ) <= dateadd(D,(" & NumericUpDown1.Value & "*2),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "')) and (locn_code = @locn_code)) ;"
                sql &= "set @per3 = (select sum(qty) from sc_tran where (doc_type in (" & doc_out & ")) and (item=@item_code)" & " and (convert(datetime,doc_date ) > dateadd(D,(" & NumericUpDown1.Value & "*2),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "') and convert(datetime,doc_date ) <= dateadd(D,(" & NumericUpDown1.Value & "*3),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "')) and (locn_code = @locn_code)) ;"
                sql &= "set @per4 = (select sum(qty) from sc_tran where (doc_type in (" & doc_out & "))  and (item=@item_code)" & " and (convert(datetime,doc_date ) > dateadd(D,(" & NumericUpDown1.Value & "*3),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "') and convert(datetime,doc_date ) <= dateadd(D,(" & NumericUpDown1.Value & "*4),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "')) and (locn_code = @locn_code)) ;"
                ' per5 takes everything after D+4N up to the end of the period. If the period ends
                ' before D+4N, no dates match and per5 is NULL. Any interval with no matching
                ' documents is also NULL rather than 0.
                sql &= "set @per5 = (select sum(qty) from sc_tran where (doc_type in (" & doc_out & ")) and (item=@item_code)" & " and (convert(datetime,doc_date ) > dateadd(D,(" & NumericUpDown1.Value & "*4),'" & Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat) & "') and convert(datetime,doc_date ) <= '" & Format(cmb_period.SelectedItem("to_date"), GlobalDatedFromat) & "')  and (locn_code = @locn_code)) ;"
                ' current_qty is always written as 0 by the parameter below. The stored item name
                ' is the one from the name column.
                sql &= "insert into rpt_ageing_report (item_code, item_name, buy_qty, per1, per2, per3, per4, per5, current_qty, pos_id) values (@item_code, @item_en_name, @buy_qty, @per1, @per2, @per3, @per4, @per5, @current_qty, @pos_id);"
                cmd = New SqlCommand(sql, Connect)
                cmd.Parameters.AddWithValue("@fromdate", Format(cmb_period.SelectedItem("from_date"), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@todate", Format(cmb_period.SelectedItem("to_date"), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@period", NumericUpDown1.Value)
                cmd.Parameters.AddWithValue("@item_code", dr("code"))
                cmd.Parameters.AddWithValue("@item_en_name", IsNull(dr("name"), ""))
                cmd.Parameters.AddWithValue("@item_ar_name", IsNull(dr("ar_descr"), ""))
                cmd.Parameters.AddWithValue("@pos_id", pos_id)
                cmd.Parameters.AddWithValue("@current_qty", 0)
                ' Every sum in the batch is restricted to the location chosen in cmb_inv.
                cmd.Parameters.AddWithValue("@locn_code", cmb_inv.SelectedValue)
                cmd.Parameters.AddWithValue("@doc_in", doc_in)
                cmd.Parameters.AddWithValue("@doc_out", doc_out)
                cmd.ExecuteNonQuery()
                ProgressBar1.Value += 1
            Next

            ' Rows come back sorted by per1 through per5 ascending. In SQL Server, NULL intervals
            ' sort before any quantity.
            sql = "select item_code, item_name, buy_qty, per1, per2, per3, per4, per5 from rpt_ageing_report where pos_id=@pos_id order by per1,per2,per3,per4,per5 ;"
            cmd = New SqlCommand(sql, Connect)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            Dim adp As New SqlClient.SqlDataAdapter(cmd)
            dst_report = New DataSet
            adp.Fill(dst_report, "inventoryModule")

            ' Company details are loaded as a second table so the printed report can show them
            ' next to the item rows.
            cmd = New SqlCommand("select * from COMPANY_MASTER ;", Connect)

            adp = New SqlClient.SqlDataAdapter(cmd)
            adp.Fill(dst_report, "COMPANY_MASTER")

            DataGridView1.DataSource = dst_report
            DataGridView1.DataMember = "inventoryModule"
            ' The per columns, in grid order, get headers N, 2N, 3N and 4N. The fifth first gets
            ' 5N, then i reaches 6 and its header becomes "Past Due". With N = 30 the headers are
            ' 30, 60, 90, 120 and Past Due.
            Dim i As Integer = 1
            For Each hdd As DataGridViewColumn In DataGridView1.Columns
                If hdd.Name.Contains("per") Then
                    hdd.HeaderText = i * NumericUpDown1.Value
                    i += 1
                    If i = 6 Then hdd.HeaderText = "Past Due"
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Binds both dst_report tables to rpt_inventory_statement by name and passes the period start
    ''' formatted as "MM yyyy", plus the currency decimals, branch text and location text, before
    ''' showing the report in a viewer. dst_report must already be filled by Button1_Click.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Dim x As New rpt_inventory_statement
        x.Database.Tables("COMPANY_MASTER").SetDataSource(dst_report.Tables("COMPANY_MASTER"))
        x.Database.Tables("inventoryModule").SetDataSource(dst_report.Tables("inventoryModule"))
        x.SetParameterValue("fromdate", Format(cmb_period.SelectedItem("from_date"), "MM yyyy"))
        x.SetParameterValue("curr", Default_Currency_Decimal)
        x.SetParameterValue("branch", cmb_branch_master.Text)
        x.SetParameterValue("inventoryModule", cmb_inv.Text)
        Dim f2 As New frmReports_Viewer
        f2.CrystalReportViewer1.ReportSource = x
        f2.Show()
    End Sub
    ''' <summary>
    ''' Clicks on a header or row header give index -1 and are ignored. Any cell opens the item
    ''' history for that row's item_code. For a per column, the current period is also copied and
    ''' the sales option is selected.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex = -1 Or e.ColumnIndex = -1 Then Exit Sub
        Dim f As New frm_item_history
        If DataGridView1.Columns(e.ColumnIndex).Name.Contains("per") Then
            Dim i As Integer = CInt(DataGridView1.Columns(e.ColumnIndex).Name.Replace("per", "")) - 1
            f.cmb_period.SelectedValue = cmb_period.SelectedValue
            f.rd_sales.Checked = True
        End If
        f.Item_Code = CStr(DataGridView1.Rows(e.RowIndex).Cells("item_code").Value)
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Uses its own connection, separate from Connect. Each period is labelled "month-year TO
    ''' month-year", with months not zero-padded, and sorted by closed, then yer, then prd. The
    ''' ValueMember is id.
    ''' </summary>
    Public Sub load_inventory_period()
        Try
            Dim dss As New DataSet
            Dim cn As SqlConnection = GetConnection(60)
            Dim sql As String = ("select id,(convert(varchar,Month(from_date))+'-'+convert(varchar,year(from_date))) + ' TO ' + (convert(varchar,Month(to_date))+'-'+convert(varchar,year(to_date))) as period , * from sc_inv_calender order by  closed,yer,prd ;")
            Dim cmd As New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            Dim dts As New DataTable
            dts.Load(cmd.ExecuteReader)
            cmb_period.DataSource = dts
            cmb_period.ValueMember = "id"
            cmb_period.DisplayMember = "period"
            ' Once the DataTable holds the rows, the local connection is no longer needed, so it
            ' is closed and disposed.
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then SqlConnection.ClearAllPools() : cn.Close()
                cn.Dispose()
            End If
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
