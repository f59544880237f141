' Builds an account tree from acc_master and produces general-ledger and balance-summary reports
' for the selected account. When the form loads, it fills dst_account and builds the tree
' recursively by parent_acc_ref. Selecting a node stores a quoted list of its account reference
' and those of its direct children in SelectedAccoounts. Load_report uses that list and the two
' date pickers to fill dst_report with ledger rows and an opening balance, then shows the totals
' in the text boxes. Button2 prints from dst_report and those totals, so Load_report must run
' first for the printout to match the selection; Button3 queries and prints on its own, and typing
' in txt_find highlights matching nodes.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Imports System.Data.SqlClient

Public Class pop_general_ledger_report
    ''' <summary>
    ''' Holds every acc_master row in its first table; filltree and addchild query it in memory, so
    ''' filldata must fill it before either runs.
    ''' </summary>
    Dim dst_account As DataSet
    Sub filldata()

        Try

            TreeView1.Nodes.Clear()
            Dim cn As SqlClient.SqlConnection = GetConnection(60)

            Dim sqlstr As String = "Select * From acc_master ORDER BY acc_name"
            Dim cmd As New SqlClient.SqlCommand(sqlstr, cn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            dst_account = New DataSet
            Dim da As New SqlClient.SqlDataAdapter

            da.SelectCommand = cmd
            ' The table is named sc_groups, but later code reads it only as Tables(0).
            da.Fill(dst_account, "sc_groups")


            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()

            ' The tree is built only after the data set is filled; a SqlException skips this call
            ' and leaves the tree empty, because it was cleared at the start.
            filltree()

        Catch w As SqlException
            MsgBox(w.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub


    ''' <summary>
    ''' Works in two passes: first it adds one root node per account with no parent, keyed by
    ''' acc_ref, then it builds each root's descendants through addchild. The key lets
    ''' Nodes.Item(acc_ref) find the root again in the second pass. For example, rows (10, Assets,
    ''' null) and (11, Cash, 10) give root 10-Assets with child 11-Cash.
    ''' </summary>
    Function filltree()
        Try

            Dim a As DataRow() = dst_account.Tables(0).Select("parent_acc_ref is null")


            For Each row As DataRow In a
                Dim nd2 As TreeNode = TreeView1.Nodes.Add(row("acc_ref").ToString, CStr(row("acc_name")))
                nd2.Name = row("acc_ref")
                nd2.Text = row("acc_ref") & "-" & row("acc_name")

                nd2.Tag = row
            Next

            For Each r As DataRow In a
                Dim parent As String = CStr(r("acc_ref"))
                addchild(parent, TreeView1.Nodes.Item(r("acc_ref")))
            Next

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)


        End Try
    End Function
    ''' <summary>
    ''' Adds under nd a node for each account whose parent_acc_ref equals parent, then recurses into
    ''' each new node, so the whole subtree is built depth-first. Add(key, text) sets each child's
    ''' Name to acc_ref, which TreeView1_AfterSelect and Button3 later read as the account
    ''' reference. Any exception is swallowed, leaving that branch partly built with no message.
    ''' </summary>
    Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If IsNothing(parent) Then

            Else
                Dim a As DataRow() = dst_account.Tables(0).Select("parent_acc_ref ='" & parent & "'")

                For Each row As DataRow In a
                    Dim nd2 As TreeNode = nd.Nodes.Add(row("acc_ref").ToString, CStr(row("acc_name")))

                    nd2.Tag = row
                    nd2.Text = row("acc_ref") & "-" & row("acc_name")
                    addchild(CStr(row("acc_ref")), nd2)

                Next
            End If

        Catch ex As Exception


        End Try
    End Sub

    Private Sub pop_general_ledger_report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        filldata()

    End Sub

    ''' <summary>
    ''' Renders e.Tables(0) as an HTML pivot with one column per distinct descr, one block of rows
    ''' per distinct category and one row per item_name inside it. Each cell holds qty, and a Total
    ''' closes each row. The table needs the columns descr, category, item_name and qty, and
    ''' TreeView1 must have a selected node because its text is read first.
    ''' </summary>
    Sub Preview_Report(e As DataSet)

        Dim account_name As String = TreeView1.SelectedNode.Text
        Dim preoid_name As String = Format(DateTimePicker1.Value, GlobalDatedFromat)
        Dim title As String = "General Ledger Report"

        Dim P As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
   .comment {
                background-color: lavender;
                text-align:  center;
font-style:  italic;
                 }

        </style>

            </head>
            <body>
       


                    <h1>" & Old_Program.frmfirst.lbl_companyname.Text & "</h1>
                    <h1>" & title & "</h1>
                   <div> <h4> For Period  " & preoid_name & "</h4>
                   
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        P = P & " <table id='orders' > 
            <tr>
                <th>ID</th>
                <th>Meals</th> 
                <th>Dish Name</th> "

        ' Distinct descr values fix both the header order and the cell order of every row, because
        ' the inner loop walks dt_comment again. Example: descr values A and B give the headers
        ' ID, Meals, Dish Name, A, B, Total.
        Dim dt_comment As System.Data.DataTable = e.Tables(0).DefaultView.ToTable(True, "descr")

        For Each row As DataRow In dt_comment.Rows

            P = P & " <th>" & row("descr") & "</th>"
        Next

        P = P & "  <th>Total</th>    </tr>"

        Dim g As Integer = 0
        For Each row As DataRow In e.Tables(0).DefaultView.ToTable(True, "category").Rows

            Dim account_number As String = row("category")
            g = g + 1

            P = vbNewLine & P & "<tr> <td>" & g & "</td>"

            Dim sub_group As System.Data.DataTable = e.Tables(0).DefaultView.ToTable(True, "item_name", "category")
            Dim select_subgroup As DataRow() = sub_group.Select("category='" & account_number & "'")
            ' The rowspan equals the number of distinct items in the category, so the category
            ' cell covers all of its item rows. With three items, rows two and three carry no
            ' category cell.
            P = vbNewLine & P & " <td class='cust_group' rowspan = '" & select_subgroup.Length() & "' >" & account_number & "</td>"


            For s1 As Integer = 0 To select_subgroup.Length() - 1

                ' Rows after the first in a category open with an empty cell, because the ID
                ' column is not spanned.
                If s1 <> 0 Then
                    P = vbNewLine & P & "<tr> <td></td>"
                End If

                Dim customer_subgroup As String = select_subgroup(s1)("item_name")

                P = vbNewLine & P &
                 " <td>" & select_subgroup(s1)("item_name") & "</td>"


                Dim sum_balance As Double
                For Each dr As DataRow In dt_comment.Rows

                    Dim comment_group As String = IsNull(dr("descr"), "")
                    Dim select_comment As DataRow() = e.Tables(0).Select("item_name='" & customer_subgroup & "'  and descr='" & comment_group & "'")

                    ' Each row matching this item and descr adds its own cell and adds its qty to
                    ' the row total; no match adds one empty cell, which keeps the row aligned
                    ' with the header.
                    If select_comment.Length > 0 Then
                        For Each a1 As DataRow In select_comment


                            P = P &
                                   " <td>" & a1("qty") & "</td>"
                            sum_balance = sum_balance + IsNull(a1("qty"), 0)

                        Next
                    Else
                        P = P &
                                   " <td></td>"
                    End If


                Next

                P = vbNewLine & P &
                                   " <td>" & IsNull(sum_balance, "") & "</td>"
                ' A Dim without an initializer inside a loop keeps its value across iterations in
                ' VB, so the total is reset here after each item row.
                sum_balance = 0
                P = vbNewLine & P & " </tr>"

            Next

        Next


        P = P & " </table>    "

        P = P & "
            </body>
        </html>"
        Dim hr As New frm_html_preview
        hr.WebBrowser1.DocumentText = P
        hr.Show()
    End Sub
    ''' <summary>
    ''' Comma-separated list of quoted account references, set by TreeView1_AfterSelect and inserted
    ''' as text into the IN lists of Load_report. It is Nothing until a node is selected.
    ''' </summary>
    Public Property SelectedAccoounts() As String

    ''' <summary>
    ''' This DataSet is shared by the grid and the Print Report button.
    ''' </summary>
    Dim dst_report As New DataSet
    ''' <summary>
    ''' Fills dst_report from a two-statement batch. SqlDataAdapter names the first result set
    ''' general_ledger_report and the second general_ledger_report1; the second holds the single
    ''' open_balance row that is read as Tables(1). The text boxes are reset to 0 first, so a failed
    ''' query leaves zeros rather than the previous totals.
    ''' </summary>
    Function Load_report() As DataSet

        Try
            dst_report = New DataSet

            txt_open_balance.Text = 0
            txt_debit.Text = 0
            txt_credit.Text = 0
            txt_close_balance.Text = 0

            ' amt is debit minus credit for each line; for example, drAmt 50 and a null crAmt give
            ' 50. open_balance is a constant 0 column here, and the real opening balance comes
            ' from the second query.
            Dim sqlstr As String = "SELECT acc_tran_header.tran_date, acc_trans_master.tran_ref, (ISNULL(acc_trans_master.drAmt,0)-ISNULL(acc_trans_master.crAmt,0)) AS amt, acc_trans_master.user_id, acc_tran_header.descr AS Expr1, acc_tran_header.sub_code, acc_tran_header.sub_name, 
                  acc_tran_header.from_doc_ref, acc_tran_header.from_doc_type, acc_trans_master.stampdatetime, acc_trans_master.acc_ref, UserMast.User_Name, 
                  ISNULL(acc_trans_master.drAmt,0) AS Debit, 
                  ISNULL(acc_trans_master.crAmt,0) AS Credit, acc_master.acc_name,(0) as open_balance
FROM     acc_trans_master INNER JOIN
                  acc_tran_header ON acc_trans_master.tran_ref = acc_tran_header.tran_ref INNER JOIN
                  acc_master ON acc_trans_master.acc_ref = acc_master.acc_ref LEFT OUTER JOIN
                  UserMast ON acc_tran_header.user_id = UserMast.User_Id   "


            sqlstr = sqlstr & " where acc_trans_master.acc_ref in (" & IsNull(SelectedAccoounts, 0) & ")  and acc_tran_header.tran_date between convert(datetime,@fromdate) and  convert(datetime,@todate) "

            ' The opening balance sums debit minus credit for the same accounts strictly before
            ' the from date, so a line dated on the from date counts in the period and not in the
            ' opening balance. Example: 100 debit and 30 credit before the period give 70.
            sqlstr = sqlstr & " select sum(ISNULL(acc_trans_master.drAmt,0)-ISNULL(acc_trans_master.crAmt,0)) as open_balance from acc_trans_master inner join acc_tran_header on acc_trans_master.tran_ref = acc_tran_header.tran_ref where acc_trans_master.acc_ref in (" & IsNull(SelectedAccoounts, 0) & ") and acc_tran_header.tran_date < convert(datetime,@fromdate)  "


            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlClient.SqlCommand(sqlstr, cn)
            cmd.Parameters.AddWithValue("@acc_ref", TreeView1.SelectedNode.Name)
            ' Passing .Date drops the time part, so both ends of the BETWEEN range fall at
            ' midnight of the picked days.
            cmd.Parameters.AddWithValue("@fromdate", DateTimePicker1.Value.Date)
            cmd.Parameters.AddWithValue("@todate", DateTimePicker2.Value.Date)
            cmd.CommandText = sqlstr
            cmd.CommandType = CommandType.Text



            Dim da As New SqlClient.SqlDataAdapter(cmd)

            da.Fill(dst_report, "general_ledger_report")


            cn.Close()
            cmd.Dispose()
            da.Dispose()

            DataGridView1.DataSource = dst_report
            DataGridView1.DataMember = "general_ledger_report"
            ' Hiding a column affects only the grid; the column stays in dst_report for Button2's
            ' report.
            DataGridView1.Columns("open_balance").Visible = False
            DataGridView1.Columns("acc_name").Visible = False
            DataGridView1.Columns("acc_ref").Visible = False
            DataGridView1.Columns("Expr1").Visible = False
            DataGridView1.Columns("user_id").Visible = False
            DataGridView1.Columns("amt").Visible = False

            If Not IsNothing(dst_report) Then
                If dst_report.Tables.Count > 0 Then
                    ' The second SELECT is an aggregate without GROUP BY, so it returns exactly
                    ' one row, whose value is NULL when no earlier lines exist.
                    If dst_report.Tables(1).Rows.Count > 0 Then
                        txt_open_balance.Text = IsNull(dst_report.Tables(1).Rows(0)("open_balance"), 0)

                    End If
                    If dst_report.Tables(0).Rows.Count > 0 Then
                        ' The empty filter makes Compute sum Debit and Credit over every row of
                        ' the period.
                        txt_debit.Text = IsNull(dst_report.Tables(0).Compute("sum(Debit)", ""), 0)
                        txt_credit.Text = IsNull(dst_report.Tables(0).Compute("sum(Credit)", ""), 0)
                    End If
                    ' The closing balance is opening plus debits minus credits. For example,
                    ' 100 + 50 - 30 = 120. With no transaction rows it equals the opening balance.
                    txt_close_balance.Text = CDbl(txt_open_balance.Text) + CDbl(txt_debit.Text) - CDbl(txt_credit.Text)

                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Builds SelectedAccoounts from the selected node and its direct children only; grandchildren
    ''' are left out. Each Name is wrapped in single quotes, with embedded quotes doubled, so the
    ''' list fits inside a SQL IN clause. Example: node 10 with children 11 and 12 gives
    ''' '10','11','12'.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        SelectedAccoounts = "'" & e.Node.Name.Replace("'", "''") & "'"
        For Each nd As TreeNode In e.Node.Nodes
            If IsNothing(SelectedAccoounts) Then
                SelectedAccoounts = "'" & nd.Name.Replace("'", "''") & "'"

            Else
                SelectedAccoounts = SelectedAccoounts & ",'" & nd.Name.Replace("'", "''") & "'"
            End If
        Next

    End Sub
    Public Sub Open_Node(ByVal nd As TreeNode)
        If Not IsNothing(nd) Then
            nd.Expand()
        End If
    End Sub
    ''' <summary>
    ''' Walks the whole subtree, resets each node's back color to the tree's, and colors
    ''' case-insensitive text matches blue and expands them. The fore color is never reset, so
    ''' earlier matches stay blue.
    ''' </summary>
    Private Sub FindInTreeView(ByVal TreeListNode As TreeNodeCollection, ByVal strNode As String)
        For Each child As TreeNode In TreeListNode

            child.BackColor = TreeView1.BackColor 'get the BackColor of TreeView 
            If child.Text.ToLower().Contains(strNode.ToLower()) Then
                child.ForeColor = System.Drawing.Color.Blue
                Open_Node(child)

            End If
            FindInTreeView(child.Nodes, strNode)
        Next
    End Sub



    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick

        Try

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' BeginUpdate and EndUpdate suppress repainting while the tree is collapsed, cleared and
    ''' searched, so each keystroke shows only the final state.
    ''' </summary>
    Private Sub txt_find_TextChanged(sender As Object, e As EventArgs) Handles txt_find.TextChanged
        TreeView1.BeginUpdate()
        TreeView1.CollapseAll()
        ClearBackColor()
        FindByText()
        TreeView1.EndUpdate()
        TreeView1.Refresh()
    End Sub

#Region "Methods==>"

    Private Sub ClearBackColor()
        Dim treeNodes As TreeNodeCollection = TreeView1.Nodes
        For Each treeNode As TreeNode In treeNodes
            ClearRecursive(treeNode)
        Next
    End Sub

    ''' <summary>
    ''' Sets every descendant of the given node to white; the node passed in, so each root, keeps
    ''' its own color.
    ''' </summary>
    Private Sub ClearRecursive(ByVal treeNode As TreeNode)
        For Each tNode As TreeNode In treeNode.Nodes
            tNode.BackColor = Color.White
            ClearRecursive(tNode)
        Next
    End Sub

    Private Sub FindByText()
        Dim treeNodes As TreeNodeCollection = TreeView1.Nodes
        For Each tNode As TreeNode In treeNodes
            FindRecursive(tNode)
        Next
    End Sub

    ''' <summary>
    ''' A case-sensitive search that tests only the descendants of tNode, so root nodes are never
    ''' highlighted. Each match turns yellow, and EnsureVisible expands its ancestors after the
    ''' collapse done in txt_find_TextChanged. An empty search box instead collapses the tree and
    ''' whitens its background, once per root.
    ''' </summary>
    Private Sub FindRecursive(ByVal tNode As TreeNode)
        Dim treeNode As TreeNode
        If txt_find.Text = "" Then
            TreeView1.CollapseAll()
            TreeView1.BackColor = Color.White
        Else
            For Each treeNode In tNode.Nodes
                If treeNode.Text.Contains(txt_find.Text) Then
                    treeNode.BackColor = Color.Yellow
                    treeNode.EnsureVisible()
                End If
                FindRecursive(treeNode)
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Refreshes the grid and the totals for the current selection and dates.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Load_report()


    End Sub

    ''' <summary>
    ''' Prints the general ledger from dst_report and the totals text boxes as they stand, so it
    ''' reflects the last Load_report run. A label listing the selected node and its direct children
    ''' goes in as the accounts parameter. If no node is selected, reading nd.Text throws, and the
    ''' catch reports it.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try


            If Not IsNothing(dst_report) Then
                Dim nd As TreeNode
                nd = TreeView1.SelectedNode
                Dim selectedaeeounts As String = "<a>" & nd.Text & " </a>"
                For Each no As TreeNode In nd.Nodes
                    selectedaeeounts = selectedaeeounts & "<br><a>" & no.Text & "</a>"
                Next
                Dim cn = GetConnection(60)
                Dim cmd As New SqlCommand("Select * from company_master", cn)
                cmd.CommandType = CommandType.Text
                Dim da As New SqlDataAdapter(cmd)
                ' Fill appends rows to an existing table, so the company table is cleared first to
                ' keep a single copy across repeated prints.
                If dst_report.Tables.Contains("COMPANY_MASTER") Then
                    dst_report.Tables("COMPANY_MASTER").Clear()
                End If
                da.Fill(dst_report, "COMPANY_MASTER")
                cn.Close()
                cmd.Dispose()
                da.Dispose()
                Dim doc_rpt As New ReportDocument
                ' A language id other than 1 looks for the Arabic layout file in Report_Path; on
                ' either branch, a missing file falls back to the compiled English report.
                If Not Default_language_master_id = 1 Then
                    Dim Search_path = con().Report_Path & "\rpt_general_ledger_ar.rpt"
                    If File.Exists(Search_path) = False Then
                        doc_rpt = New rpt_general_ledger_en
                    Else
                        doc_rpt.Load(Search_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    Dim Search_path = con().Report_Path & "\rpt_general_ledger_en.rpt"
                    If File.Exists(Search_path) = False Then
                        doc_rpt = New rpt_general_ledger_en
                    Else
                        doc_rpt.Load(Search_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                End If

                ' SetDataSource binds every table in dst_report, including the COMPANY_MASTER
                ' table added above.
                doc_rpt.SetDataSource(dst_report)
                doc_rpt.SetParameterValue("curr", Default_Currency_Decimal)
                doc_rpt.SetParameterValue("fromdate", Format(DateTimePicker1.Value, GlobalDatedFromat))
                doc_rpt.SetParameterValue("todate", Format(DateTimePicker2.Value, GlobalDatedFromat))
                doc_rpt.SetParameterValue("openbalance", txt_open_balance.Text)
                doc_rpt.SetParameterValue("close_balance", txt_close_balance.Text)
                doc_rpt.SetParameterValue("accounts", selectedaeeounts)
                Dim frshow As New frmReports_Viewer
                frshow.CrystalReportViewer1.ReportSource = doc_rpt
                frshow.Show()

            End If

        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prints an account balance summary for the selected node and its direct children, independent
    ''' of Load_report. A local list and a local DataSet hide the property and the field of the same
    ''' names.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            If Not IsNothing(TreeView1.SelectedNode) Then
                Dim nd As TreeNode
                nd = TreeView1.SelectedNode
                Dim SelectedAccoounts As String = "'" & nd.Name.Replace("'", "''") & "'"
                For Each no As TreeNode In nd.Nodes
                    SelectedAccoounts = SelectedAccoounts & ",'" & no.Name.Replace("'", "''") & "'"
                Next
                ' The summary tables go into a local DataSet, so the grid and the Print Report
                ' button keep reading the ledger data in the form field.
                Dim dst_report As New DataSet

                Dim cn = GetConnection(60)

                ' The UPDATE recomputes the balance of every account, not only the selected ones.
                ' Accounts with no transactions get NULL, which isnull turns into 0, so the WHERE
                ' clause leaves them out. Example: drAmt 200 and crAmt 50 on one account store
                ' 150.
                Dim str As String = "update acc_master set balance = (select sum(ISNULL(drAmt,0)-ISNULL(crAmt,0)) from acc_trans_master where acc_trans_master.acc_ref=acc_master.acc_ref) ;"
                str = str & "SELECT acc_code, acc_ref, acc_name, descr, parent_acc_ref, isnull(balance,0) AS balance FROM     acc_master "
                str = str & " where isnull(balance,0) <> 0  and acc_ref in (" & SelectedAccoounts & ") "
                Dim cmd As New SqlCommand(str, cn)
                cmd.CommandType = CommandType.Text
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(dst_report, "acc_master")
                ' The second query reuses the same connection before it is closed.
                cmd = New SqlCommand("Select * from company_master", cn)
                cmd.CommandType = CommandType.Text
                da = New SqlDataAdapter(cmd)

                da.Fill(dst_report, "COMPANY_MASTER")
                cn.Close()

                cmd.Dispose()
                da.Dispose()


                Dim doc_rpt As New ReportDocument
                ' Unlike Button2, a missing Arabic file here falls back to the compiled Arabic
                ' summary report.
                If Not Default_language_master_id = 1 Then
                    Dim Search_path = con().Report_Path & "\rpt_account_balance_summary_ar.rpt"
                    If File.Exists(Search_path) = False Then
                        doc_rpt = New rpt_account_balance_summary_ar
                    Else
                        doc_rpt.Load(Search_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                Else
                    Dim Search_path = con().Report_Path & "\rpt_account_balance_summary_en.rpt"
                    If File.Exists(Search_path) = False Then
                        doc_rpt = New rpt_account_balance_summary_en
                    Else
                        doc_rpt.Load(Search_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    End If
                End If

                doc_rpt.SetDataSource(dst_report)
                doc_rpt.SetParameterValue("curr", Default_Currency_Decimal)
                Dim frshow As New frmReports_Viewer
                frshow.CrystalReportViewer1.ReportSource = doc_rpt
                frshow.Show()
            Else
                MsgBox("please,select account !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
