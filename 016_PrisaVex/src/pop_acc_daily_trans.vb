' Shows the accounting transactions between two picked dates as a tree of accounts, each with a
' running amount total. load_Trans reads the transaction rows for the date range into dst_tran,
' then calls filldata, which resets the grid, reads every account into dst_account and calls
' filltree. filltree adds the top-level accounts and addchild recurses through child accounts,
' each hanging its own transaction rows beneath it. The expand handlers recompute totals bottom-up
' through Update_Node_Text, and the search button recolours matches and opens their ancestors.
Imports System.Data.SqlClient
Imports WinControls.ListView

Public Class pop_acc_daily_trans
    ''' <summary>
    ''' Holds every account row; filldata refills it and filltree and addchild read it, so it must
    ''' be loaded before the tree is built.
    ''' </summary>
    Dim dst_account As DataSet
    ''' <summary>
    ''' Holds the transaction rows for the chosen dates; load_Trans replaces it before filldata
    ''' runs, so the tree always reflects the current range.
    ''' </summary>
    Dim dst_tran As New DataSet
    Sub filldata()
        Try
            TreeListView1.Columns.Clear()
            TreeListView1.Nodes.Clear()
            ' The Account column holds the node text, and the six columns after it map to
            ' SubItems(0) through SubItems(5), so SubItems(0) is always the Amount cell.
            TreeListView1.Columns.Add("Account", 400, HorizontalAlignment.Left)
            TreeListView1.Columns.Add("Amount", 100, HorizontalAlignment.Center)
            TreeListView1.Columns.Add("Tran Time", 100, HorizontalAlignment.Center)
            TreeListView1.Columns.Add("From Doc", 100, HorizontalAlignment.Center)
            TreeListView1.Columns.Add("Doc Type", 100, HorizontalAlignment.Center)
            TreeListView1.Columns.Add("Sub code", 80, HorizontalAlignment.Center)
            TreeListView1.Columns.Add("Sub Name", 250, HorizontalAlignment.Center)
            TreeListView1.GridLines = TreeListView.GridLineSelections.Both
            TreeListView1.GridLineColor = Color.LightGray
            TreeListView1.ShowRootLines = False
            TreeListView1.FullRowSelect = True
            TreeListView1.AllowColumnReOrder = True
            TreeListView1.ColumnTracking = True
            Dim cn As SqlConnection = GetConnection(60)
            Dim qurey As String = "Select * From acc_master ORDER BY acc_name"
            Dim cmd As New SqlCommand(qurey, cn)
            cmd.CommandType = System.Data.CommandType.Text
            cmd.ExecuteNonQuery()
            dst_account = New DataSet
            Dim da As New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_account, "sc_groups")
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            dst_account.Tables(0).Columns.Add("node", GetType(Integer))
            filltree()

        Catch sqlexc As SqlException
            MsgBox(sqlexc.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Function filltree()
        Try
            ' Accounts whose parent reference is null become the tree's roots; every other account
            ' is reached through addchild.
            Dim drdParent As DataRow() = dst_account.Tables(0).Select("parent_acc_ref is null")
            For Each dr As DataRow In drdParent
                Dim n As TreeListNode
                n = TreeListView1.Nodes.Add(IsNull(dr("acc_name"), ""))
                ' An account node fills only the first four subitem cells, and its amount starts
                ' at zero before its transactions are added.
                n.SubItems.Add(Currency(0, False))
                n.SubItems.Add("")
                n.SubItems.Add("")
                n.SubItems.Add("")
                ' Picks this account's transaction rows; header rows brought in by the outer join
                ' with no matching account reference match no account here.
                Dim dr_pack As DataRow() = dst_tran.Tables(0).Select("acc_ref ='" & dr("acc_ref") & "'")
                If dr_pack.Length > 0 Then
                    For Each dr1 As DataRow In dr_pack
                        ' The amount cell's text serves as the running total; each transaction
                        ' amount is added to it, so rows of 100 and -40 leave it at 60.
                        n.SubItems(0).Text = Currency(CDec(IsNull(n.SubItems(0).Text, 0) + CDec(IsNull(dr1("amt"), ""))), False)
                        ' Each transaction becomes a child with empty text, so its details show
                        ' only in the subitem columns.
                        Dim n1 As TreeListNode = n.Nodes.Add("")
                        n1.SubItems.Add(CDec(IsNull(dr1("amt"), 0)))
                        n1.SubItems.Add(IsNull(dr1("tran_date"), ""))
                        n1.SubItems.Add(IsNull(dr1("from_doc_ref"), ""))
                        n1.SubItems.Add(IsNull(dr1("from_doc_type"), ""))
                        n1.SubItems.Add(IsNull(dr1("sub_code"), ""))
                        ' The last column shows the line description and falls back to the
                        ' header's sub name.
                        n1.SubItems.Add(IsNull(dr1("descr"), IsNull(dr1("sub_name"), "")))
                    Next
                End If
                n.Expand()
                ' Builds the account's sub-accounts after its own transaction rows, so those rows
                ' appear above them.
                addchild(dr("acc_ref"), n)
            Next
            ' Expanding, collapsing and expanding again sends the nodes through the expand
            ' handlers, which recompute totals that include sub-accounts.
            TreeListView1.ExpandAll()
            TreeListView1.CollapseAll()
            TreeListView1.ExpandAll()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Sub addchild(parent As String, nd As TreeListNode)
        Try
            ' Stops the recursion on a missing parent reference; otherwise it ends at accounts
            ' that have no children.
            If Not IsNothing(parent) Then
                Dim drdchild As DataRow() = dst_account.Tables(0).Select("parent_acc_ref ='" & parent & "'")
                For Each dr As DataRow In drdchild
                    Dim dr_pack As DataRow() = dst_account.Tables(0).Select("acc_ref ='" & dr("acc_ref") & "'")
                    Dim n1 As TreeListNode = nd.Nodes.Add(IsNull(dr("acc_name"), ""))
                    n1.SubItems.Add(Currency(0, False))
                    n1.SubItems.Add("")
                    n1.SubItems.Add("")
                    n1.SubItems.Add("")
                    ' Same per-account transaction step as filltree, applied one level deeper.
                    Dim dr_pack1 As DataRow() = dst_tran.Tables(0).Select("acc_ref ='" & dr("acc_ref") & "'")
                    If dr_pack1.Length > 0 Then
                        For Each drt As DataRow In dr_pack1
                            n1.SubItems(0).Text = Currency(CDec(IsNull(n1.SubItems(0).Text, 0) + CDec(IsNull(drt("amt"), ""))), False)

                            Dim n As TreeListNode = n1.Nodes.Add("")
                            n.SubItems.Add(CDec(IsNull(drt("amt"), 0)))
                            n.SubItems.Add(IsNull(drt("tran_date"), ""))
                            n.SubItems.Add(IsNull(drt("from_doc_ref"), ""))
                            n.SubItems.Add(IsNull(drt("from_doc_type"), ""))
                            n.SubItems.Add(IsNull(drt("sub_code"), ""))
                            n.SubItems.Add(IsNull(drt("descr"), IsNull(drt("sub_name"), "")))

                        Next
                    End If

                    ' Descends into this account's own children, so the tree follows the parent
                    ' chain to any depth.
                    addchild(dr("acc_ref"), n1)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub load_Trans()
        Dim sql As String
        Try
            ' amt is debit minus credit, with missing values treated as zero, so a debit of 500
            ' with a credit of 200 gives 300.
            sql = "SELECT        acc_tran_header.tran_date, acc_tran_header.from_doc_ref, acc_tran_header.from_doc_type, acc_tran_header.tran_ref, acc_tran_header.sub_code, acc_tran_header.sub_name, " & _
                    "                          acc_tran_header.stampdatetime, acc_trans_master.acc_ref,(ISNULL(acc_trans_master.drAmt,0) - ISNULL(acc_trans_master.crAmt,0)) as amt, acc_trans_master.rate, acc_master.acc_name,acc_trans_master.descr " & _
                    "FROM            acc_trans_master INNER JOIN  " & _
                    "                         acc_master ON acc_trans_master.acc_ref = acc_master.acc_ref RIGHT OUTER JOIN  " & _
                    "                         acc_tran_header ON acc_trans_master.tran_ref = acc_tran_header.tran_ref      WHERE        (dbo.acc_tran_header.tran_date BETWEEN CONVERT(datetime, @fromdate) AND CONVERT(datetime, @todate))  ;"
            ' Both dates are passed as text in the global format and converted in SQL; BETWEEN
            ' includes both end dates.
            Dim fromdate1 As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
            Dim todate1 As String = Format(DateTimePicker2.Value, GlobalDatedFromat)

            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@fromdate", fromdate1)
            cmd.Parameters.AddWithValue("@todate", todate1)
            dst_tran = New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_tran, "acc_trans_master")
            cn.Close()
            ' filldata runs only after dst_tran is filled, because the tree reads both datasets.
            filldata()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Handles both pickers, so a change to either end of the range reloads the whole tree.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged
        load_Trans()
    End Sub

    Private Sub rd_details_CheckedChanged(sender As Object, e As EventArgs)
        ' Reloads only when the sender becomes checked, not when it is cleared.
        If sender.Checked = True Then
            load_Trans()
        End If

    End Sub

    Private Sub pop_acc_daily_trans_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Moves the start date back one month, say 15 March to 15 February; the value change fires
        ' the picker handler, which loads the data.
        DateTimePicker1.Value = DateAdd(DateInterval.Month, -1, DateTimePicker1.Value)
        ' Index 1 takes the collapse branch of the combo handler, so the view opens collapsed.
        ComboBox1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' A node with no children keeps its amount, so transaction rows and empty accounts act as the
    ''' base values.
    ''' </summary>
    Sub Update_Node_Text(e As TreeListNode)
        If (e.Nodes.Count > 0) Then
            ' Clears the total before summing; children of 60 and 30 then give 90, which includes
            ' any direct transaction rows.
            e.SubItems(0).Text = 0
            For Each i As TreeListNode In e.Nodes
                ' Each child is recomputed before its amount is added, so this call uses the
                ' current child totals.
                Update_Node_Text(i)
                ' The cell texts must parse as decimals for CDec to succeed.
                e.SubItems(0).Text = CDec(i.SubItems(0).Text) + CDec(e.SubItems(0).Text)
            Next
        End If
    End Sub

    Private Sub TreeListView1_AfterCollapse(sender As Object, e As WinControls.ListView.EventArgClasses.TreeListViewEventArgs) Handles TreeListView1.AfterCollapse

    End Sub

    Private Sub TreeListView1_AfterExpand(sender As Object, e As WinControls.ListView.EventArgClasses.TreeListViewEventArgs) Handles TreeListView1.AfterExpand
        ' Recomputes the expanded node's totals after it opens, as well as in the handler before
        ' expansion.
        If e.Item.Nodes.Count > 0 Then
            Update_Node_Text(e.Item)
        End If
    End Sub

    Private Sub TreeListView1_BeforeExpand(sender As Object, e As WinControls.ListView.EventArgClasses.TreeListViewCancelEventArgs) Handles TreeListView1.BeforeExpand
        If e.Item.Nodes.Count > 0 Then
            Update_Node_Text(e.Item)
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 0 expands the whole tree; any other index collapses it.
        If ComboBox1.SelectedIndex = 0 Then
            TreeListView1.ExpandAll()
        Else
            TreeListView1.CollapseAll()
        End If
    End Sub
    ''' <summary>
    ''' Expands the node and walks up its parents to the root, so a match deep in the tree becomes
    ''' visible.
    ''' </summary>
    Public Sub Open_Node(nd As TreeListNode)
        If Not IsNothing(nd) Then
            nd.Expand()
            If nd.IsRootNode = False Then
                Open_Node(nd.ParentNode)
            End If
        End If
    End Sub
    Private Sub FindInTreeView(TreeListNode As WinControls.ListView.Collections.TreeListNodeCollection, strNode As String)
        For Each tn As TreeListNode In TreeListNode
            ' Every visited node is reset to the view's colours first, so marks from an earlier
            ' search are cleared.
            tn.BackColor = TreeListView1.BackColor
            tn.ForeColor = TreeListView1.ForeColor
            For Each sb As ContainerListViewObject.ContainerListViewSubItem In tn.SubItems
                sb.ForeColor = TreeListView1.ForeColor
                ' The comparison ignores case; an empty search text matches every cell, because
                ' every string contains the empty string.
                If sb.Text.ToLower().Contains(strNode.ToLower()) Then
                    tn.ForeColor = Color.Blue
                    tn.Selected = True
                    ' Opens the path from the root to this node's parent, leaving the matching
                    ' node in view.
                    Open_Node(tn.ParentNode)
                End If
            Next
            If tn.Text.ToLower().Contains(strNode.ToLower()) Then
                tn.ForeColor = Color.Blue
                tn.Selected = True
                Open_Node(tn.ParentNode)
            End If
            ' Recurses through all children, so every level is searched and reset whether or not
            ' its parent matched.
            FindInTreeView(tn.Nodes, strNode)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Collapsing first means that, after the search, only the branches holding matches stay
        ' open.
        TreeListView1.CollapseAll()
        FindInTreeView(TreeListView1.Nodes, txt_find.Text)
    End Sub
End Class
