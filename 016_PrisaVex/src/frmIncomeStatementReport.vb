' Builds an income statement for the chosen date range as HTML and shows it in an embedded viewer.
' One SQL query returns each revenue and expense account with its period totals, transaction count
' and signed amount. The rows become IncomeNode objects keyed by normalized account reference and
' linked through a parent-to-children map, and each node's Amount is replaced by the total of its
' whole subtree. A visibility set, which can drop accounts with no activity, then picks the roots
' of each section, and the HTML is written as a summary, a Revenue table, an Expenses table and a
' totals table. Expand and collapse state is kept in _viewerState across rebuilds, and viewer link
' clicks go to a shared handler that is also passed LoadIncomeStatement.
Imports System.Data.SqlClient
Imports System.Text

Public Class frmIncomeStatementReport

    ''' <summary>
    ''' Created in code and placed into pnlHTMLViewer on Load; WithEvents lets LinkElementClicked be
    ''' handled at the end of the class.
    ''' </summary>
    Private WithEvents HtmlViewerControl1 As New HtmlViewerControl()
    ''' <summary>
    ''' Holds the last HTML given to the viewer, including the empty-data placeholder.
    ''' </summary>
    Private _lastHtml As String = String.Empty
    ''' <summary>
    ''' Records which account nodes are expanded. It decides the +/- symbol, whether children are
    ''' drawn and which nodes are expandable, and it goes to the shared link handler. Being
    ''' ReadOnly, one instance serves every rebuild for the form's lifetime.
    ''' </summary>
    Private ReadOnly _viewerState As New AccountingReportViewerState()

    ''' <summary>
    ''' One account row from the query. After RollupIncomeAmount runs, Amount is the subtree total
    ''' rather than the account's own figure, and ParentAccRef has been rewritten by
    ''' ResolveParentAccRef.
    ''' </summary>
    Private Class IncomeNode
        Public Property AccType As String
        Public Property AccRef As String
        Public Property AccCode As String
        ''' <summary>The code, or the reference when the code is blank: rows are shown and sorted by it.</summary>
        Public ReadOnly Property ShownCode As String
            Get
                Return If(String.IsNullOrWhiteSpace(AccCode), AccRef, AccCode)
            End Get
        End Property
        Public Property AccName As String
        Public Property ParentAccRef As String
        ''' <summary>
        ''' Count of transaction lines posted directly to this account in the period. Only the
        ''' hide-zero filter reads it, and it is never rolled up.
        ''' </summary>
        Public Property DirectTransactionCount As Long
        ''' <summary>
        ''' Signed so that a positive value is the account's normal balance: credit minus debit for
        ''' revenue types, debit minus credit for expense types.
        ''' </summary>
        Public Property Amount As Decimal
    End Class

    Private Sub frmIncomeStatementReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            HtmlViewerControl1.Dock = DockStyle.Fill
            HtmlViewerControl1.BackColor = Color.White
            pnlHTMLViewer.Controls.Clear()
            pnlHTMLViewer.Controls.Add(HtmlViewerControl1)
            ApplyIncomeStatementCaptions()

            ' If both pickers start on the same date, the range is widened to run from the first
            ' of the current month to today.
            If dtFromdate.Value.Date = dtToDate.Value.Date Then
                dtFromdate.Value = New DateTime(DateTime.Today.Year, DateTime.Today.Month, 1)
                dtToDate.Value = DateTime.Today
            End If
        Catch ex As Exception
            Code.MsgBox("Failed to initialize Income Statement viewer: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ApplyIncomeStatementCaptions()
        ' Each caption is chosen by L from an English and an Arabic text.
        Text = FinancialReportHtmlHelper.L("Income Statement Report", "تقرير قائمة الدخل")
        Label1.Text = FinancialReportHtmlHelper.L("From Date", "من تاريخ")
        Label2.Text = FinancialReportHtmlHelper.L("To Date", "إلى تاريخ")
        chkHideZeroTransactions.Text = FinancialReportHtmlHelper.L("Hide zero-transaction accounts", "إخفاء الحسابات بدون حركات")
        btnLoadReport.Text = FinancialReportHtmlHelper.L("Load Report", "تحميل التقرير")
        ' Accessible names copy the captions set just above, so they must be assigned after them.
        chkHideZeroTransactions.AccessibleName = chkHideZeroTransactions.Text
        btnLoadReport.AccessibleName = btnLoadReport.Text
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        LoadIncomeStatement()
    End Sub

    Private Sub LoadIncomeStatement()
        Try
            ' Both dates are cut to midnight; the query itself makes the end date inclusive.
            Dim html As String = BuildIncomeStatementHtml(dtFromdate.Value.Date, dtToDate.Value.Date, chkHideZeroTransactions.Checked)
            ' An empty result covers three cases: no open connection, no accounts returned, or
            ' nothing left visible. All three show the same placeholder.
            If String.IsNullOrWhiteSpace(html) Then
                html = FinancialReportHtmlHelper.BuildEmptyHtml("No income statement data for selected period.")
            End If

            ' The HTML is stored before LoadHtml runs, so the field holds the new HTML even if
            ' LoadHtml throws.
            _lastHtml = html
            HtmlViewerControl1.LoadHtml(html)
        Catch ex As Exception
            Code.MsgBox("Failed to load income statement report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order, because each one depends on the previous: load nodes, resolve
    ''' parents, build and sort the child map, roll up amounts, compute visibility, pick roots,
    ''' register expandable nodes, then render.
    ''' </summary>
    Private Function BuildIncomeStatementHtml(fromDate As Date, toDate As Date, hideZeroTransactions As Boolean) As String
        Dim dt As New DataTable()

        Using conn As SqlConnection = Code.GetConnection(60)
            ' A missing or closed connection is treated as no data, not as an error.
            If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                Return String.Empty
            End If

            ' income_accounts keeps five type names compared upper-cased. tx sums debits and
            ' credits and counts lines per account for headers dated in range, using the next day
            ' as an exclusive upper bound so any time on the to-date is included. The LEFT JOIN
            ' keeps accounts with no lines as zeros. Example: revenue with credits 1,000 and
            ' debits 150 gives 850; an expense with debits 400 and credits 50 gives 350.
            Using cmd As New SqlCommand("
;WITH income_accounts AS (
    SELECT
        a.acc_type,
        a.acc_ref,
        a.acc_code,
        a.acc_name,
        a.parent_acc_ref
    FROM acc_master a WITH (NOLOCK)
    WHERE UPPER(ISNULL(a.acc_type,'')) IN ('INCOME','REVENUE','EXPENSE','COST','COGS')
),
tx AS (
    SELECT
        m.acc_ref,
        SUM(ISNULL(m.drAmt,0)) AS period_dr,
        SUM(ISNULL(m.crAmt,0)) AS period_cr,
        COUNT_BIG(*) AS transaction_count
    FROM acc_trans_master m WITH (NOLOCK)
    INNER JOIN acc_tran_header h WITH (NOLOCK) ON h.tran_ref = m.tran_ref
    INNER JOIN income_accounts ia ON ia.acc_ref = m.acc_ref
    WHERE h.tran_date >= @fromDate
      AND h.tran_date < DATEADD(DAY,1,@toDate)
    GROUP BY m.acc_ref
)
SELECT
    ia.acc_type,
    ia.acc_ref,
    ia.acc_code,
    ia.acc_name,
    ia.parent_acc_ref,
    PeriodDr = ISNULL(tx.period_dr,0),
    PeriodCr = ISNULL(tx.period_cr,0),
    TransactionCount = ISNULL(tx.transaction_count,0),
    Amount = CASE
                 WHEN UPPER(ISNULL(ia.acc_type,'')) IN ('INCOME','REVENUE') THEN ISNULL(tx.period_cr,0) - ISNULL(tx.period_dr,0)
                 WHEN UPPER(ISNULL(ia.acc_type,'')) IN ('EXPENSE','COST','COGS') THEN ISNULL(tx.period_dr,0) - ISNULL(tx.period_cr,0)
                 ELSE 0
             END
FROM income_accounts ia
LEFT JOIN tx ON tx.acc_ref = ia.acc_ref
ORDER BY ia.acc_code, ia.acc_ref;", conn)
                ' A value of 0 lets the command run without a time limit.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@fromDate", SqlDbType.DateTime).Value = fromDate
                cmd.Parameters.Add("@toDate", SqlDbType.DateTime).Value = toDate

                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        If dt.Rows.Count = 0 Then
            Return String.Empty
        End If

        Dim nodes As New Dictionary(Of String, IncomeNode)(StringComparer.OrdinalIgnoreCase)
        For Each r As DataRow In dt.Rows
            ' Blank references are skipped. A repeated reference, compared case-insensitively, is
            ' dropped, so the first row in query order (acc_code, acc_ref) wins.
            Dim ref As String = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(r("acc_ref")))
            If String.IsNullOrWhiteSpace(ref) OrElse nodes.ContainsKey(ref) Then Continue For

            nodes.Add(ref, New IncomeNode() With {
                .AccType = Convert.ToString(r("acc_type")),
                .AccRef = ref,
                .AccCode = Convert.ToString(r("acc_code")),
                .AccName = Convert.ToString(r("acc_name")),
                .ParentAccRef = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(r("parent_acc_ref"))),
                .DirectTransactionCount = Convert.ToInt64(r("TransactionCount")),
                .Amount = Convert.ToDecimal(r("Amount"))
            })
        Next

        ' Gives the resolver a snapshot of every loaded reference.
        Dim refs As New HashSet(Of String)(nodes.Keys, StringComparer.OrdinalIgnoreCase)

        For Each n As IncomeNode In nodes.Values
            ' A null result is treated as no parent when the child map is built below.
            n.ParentAccRef = AccountingReportViewerShared.ResolveParentAccRef(n.AccRef, n.ParentAccRef, refs)
        Next

        Dim childMap As New Dictionary(Of String, List(Of IncomeNode))(StringComparer.OrdinalIgnoreCase)
        For Each n As IncomeNode In nodes.Values
            ' Accounts with no parent, or whose parent belongs to the other section, are grouped
            ' under the empty key.
            Dim parent As String = If(n.ParentAccRef, String.Empty)
            ' A parent reference that is not a loaded account stays a key of its own. Such
            ' children are still reached, because GetIncomeRoots treats an unknown parent as a
            ' root.
            If parent.Length > 0 AndAlso nodes.ContainsKey(parent) AndAlso IsRevenueType(nodes(parent).AccType) <> IsRevenueType(n.AccType) Then parent = String.Empty
            If Not childMap.ContainsKey(parent) Then childMap.Add(parent, New List(Of IncomeNode)())
            childMap(parent).Add(n)
        Next

        For Each kvp In childMap
            ' Ordinal, case-insensitive order compares character by character, so "10" sorts
            ' before "9".
            kvp.Value.Sort(Function(a, b) String.Compare(a.ShownCode, b.ShownCode, StringComparison.OrdinalIgnoreCase))
        Next

        ' The memo makes each subtree summed only once. The visiting set breaks parent cycles by
        ' returning a node's own amount.
        Dim rollupMemo As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
        Dim rollupVisiting As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ' Every node is rolled up, including children of other-section parents. Thanks to the
        ' memo, the order of nodes doesn't change the totals.
        For Each n As IncomeNode In nodes.Values
            RollupIncomeAmount(n, childMap, rollupMemo, rollupVisiting)
        Next

        ' Visibility uses transaction counts, not amounts. An account whose debits and credits net
        ' to zero but has lines stays visible.
        Dim visible As HashSet(Of String) = BuildIncomeVisibility(nodes, childMap, hideZeroTransactions)
        If visible.Count = 0 Then
            Return String.Empty
        End If

        Dim revenueRoots As List(Of IncomeNode) = GetIncomeRoots(nodes, visible, True)
        Dim expenseRoots As List(Of IncomeNode) = GetIncomeRoots(nodes, visible, False)

        Dim companyName As String = FinancialReportHtmlHelper.ResolveCompanyName()
        Dim sb As New StringBuilder(32768)
        sb.AppendLine(AccountingReportViewerShared.BuildExpandCollapseToolbarHtml())

        ' Only nodes with at least one visible child get a toggle, and that list is handed to
        ' ApplyExpansionState before any row is drawn.
        Dim expandableRefs As New List(Of String)()
        For Each n As IncomeNode In nodes.Values
            If HasVisibleChildren(n.AccRef, childMap, visible) Then
                expandableRefs.Add(n.AccRef)
            End If
        Next
        AccountingReportViewerShared.ApplyExpansionState(_viewerState, expandableRefs)

        ' Only root amounts are added, and they already include their descendants, so nothing is
        ' counted twice. Accounts hidden by the filter have no lines anywhere below them, so their
        ' amounts are zero and hiding never changes these totals.
        Dim revenueTotal As Decimal = ComputeIncomeSectionTotal(revenueRoots)
        Dim expenseTotal As Decimal = ComputeIncomeSectionTotal(expenseRoots)
        ' For example, revenue of 5,000 and expenses of 3,200 give 1,800; a negative result is a
        ' loss.
        Dim net As Decimal = revenueTotal - expenseTotal

        ' The totals printed come from the values computed above; AppendIncomeSection's return
        ' values are not used here.
        AppendIncomeSummary(sb, revenueTotal, expenseTotal, net, hideZeroTransactions)
        AppendIncomeSection(sb, FinancialReportHtmlHelper.L("Revenue", "الإيرادات"), revenueRoots, childMap, visible, fromDate, toDate)
        AppendIncomeSection(sb, FinancialReportHtmlHelper.L("Expenses", "المصروفات"), expenseRoots, childMap, visible, fromDate, toDate)

        ' The closing table repeats the three figures from the summary.
        sb.AppendLine("<table>")
        sb.AppendLine("<tr class='total-row'><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Revenue", "إجمالي الإيرادات")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(revenueTotal) & "</td></tr>")
        sb.AppendLine("<tr class='total-row'><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Expenses", "إجمالي المصروفات")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(expenseTotal) & "</td></tr>")
        sb.AppendLine("<tr class='total-row'><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Net Profit / (Loss)", "صافي الربح / (الخسارة)")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(net) & "</td></tr>")
        sb.AppendLine("</table>")

        ' Wraps the body with the title, company name and period.
        Return FinancialReportHtmlHelper.BuildHtmlDocument(
            FinancialReportHtmlHelper.L("Income Statement", "قائمة الدخل"),
            companyName,
            fromDate,
            toDate,
            sb.ToString(),
            "Portrait")
    End Function

    ''' <summary>
    ''' Writes the top summary table, followed by a note that says whether zero-transaction accounts
    ''' were hidden for this build.
    ''' </summary>
    Private Sub AppendIncomeSummary(sb As StringBuilder, totalRevenue As Decimal, totalExpense As Decimal, net As Decimal, hideZeroTransactions As Boolean)
        sb.AppendLine("<table style='margin-bottom:8px;'>")
        sb.AppendLine("<tr class='section-row'><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Summary", "الملخص")) & "</td><td class='num'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Amount", "المبلغ")) & "</td></tr>")
        sb.AppendLine("<tr><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Revenue", "إجمالي الإيرادات")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(totalRevenue) & "</td></tr>")
        sb.AppendLine("<tr><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Expenses", "إجمالي المصروفات")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(totalExpense) & "</td></tr>")
        sb.AppendLine("<tr class='total-row'><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Net Profit / (Loss)", "صافي الربح / (الخسارة)")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(net) & "</td></tr>")
        sb.AppendLine("</table>")
        sb.AppendLine("<div class='meta' style='margin:0 0 8px 0;'>" & FinancialReportHtmlHelper.HtmlEncode(If(hideZeroTransactions, FinancialReportHtmlHelper.L("Zero-transaction accounts are hidden.", "الحسابات بدون حركات مخفية."), FinancialReportHtmlHelper.L("Zero-transaction accounts are shown.", "الحسابات بدون حركات معروضة."))) & "</div>")
    End Sub

    Private Function AppendIncomeSection(sb As StringBuilder,
                                         sectionTitle As String,
                                         roots As List(Of IncomeNode),
                                         childMap As Dictionary(Of String, List(Of IncomeNode)),
                                         visible As HashSet(Of String),
                                         fromDate As Date,
                                         toDate As Date) As Decimal
        ' With no roots the section writes nothing at all, not even its heading, and returns 0.
        If roots Is Nothing OrElse roots.Count = 0 Then Return 0D

        sb.AppendLine("<table style='margin-top:8px;'>")
        sb.AppendLine("<tr class='section-row'><td colspan='3'>" & FinancialReportHtmlHelper.HtmlEncode(sectionTitle) & "</td></tr>")
        sb.AppendLine("<tr><th style='width:18%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Account", "الحساب")) & "</th><th>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Account Name", "اسم الحساب")) & "</th><th style='width:20%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Amount", "المبلغ")) & "</th></tr>")

        For Each root As IncomeNode In roots
            ' Roots start at level 0; deeper rows appear only below expanded nodes.
            AppendIncomeNodeRow(sb, root, 0, childMap, visible, fromDate, toDate)
        Next

        Dim total As Decimal = ComputeIncomeSectionTotal(roots)
        sb.AppendLine("<tr class='subtotal-row'><td colspan='2'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total", "الإجمالي")) & " " & FinancialReportHtmlHelper.HtmlEncode(sectionTitle) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(total) & "</td></tr>")
        sb.AppendLine("</table>")

        Return total
    End Function

    Private Sub AppendIncomeNodeRow(sb As StringBuilder,
                                    n As IncomeNode,
                                    level As Integer,
                                    childMap As Dictionary(Of String, List(Of IncomeNode)),
                                    visible As HashSet(Of String),
                                    fromDate As Date,
                                    toDate As Date)
        ' Skipping a hidden account also skips its whole subtree.
        If Not visible.Contains(n.AccRef) Then Return

        Dim hasChildren As Boolean = HasVisibleChildren(n.AccRef, childMap, visible)
        ' The indent is 16 pixels per level, so level 2 gives 32px.
        Dim indentStyle As Integer = level * 16
        ' The code cell links to account details for the same period. The name cell gets a
        ' separate node link that toggles expansion.
        Dim accountHref As String = FinancialReportHtmlHelper.BuildAccountHref(n.AccRef, fromDate, toDate)

        sb.Append("<tr>")
        sb.Append("<td><a class='acc-link' href='" & FinancialReportHtmlHelper.HtmlEncode(accountHref) & "'>" & FinancialReportHtmlHelper.HtmlEncode(n.ShownCode) & "</a></td>")
        sb.Append("<td><span class='indent' style='width:" & indentStyle.ToString(Globalization.CultureInfo.InvariantCulture) & "px'></span>")

        If hasChildren Then
            ' Shows "-" when the node is expanded and "+" otherwise.
            sb.Append("<a class='acc-link' href='" & FinancialReportHtmlHelper.HtmlEncode(AccountingReportViewerShared.BuildNodeHref(n.AccRef)) & "' style='display:inline-block;width:16px;text-align:center;margin-right:4px'>" & If(_viewerState.ExpandedNodes.Contains(n.AccRef), "-", "+") & "</a>")
        End If

        ' The amount is the rolled-up subtree total, so a parent row already includes the rows
        ' listed beneath it.
        sb.Append(FinancialReportHtmlHelper.HtmlEncode(n.AccName) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.Amount) & "</td>")
        sb.AppendLine("</tr>")

        If hasChildren AndAlso _viewerState.ExpandedNodes.Contains(n.AccRef) Then
            ' The key is known to exist here, because hasChildren was true.
            For Each child As IncomeNode In childMap(n.AccRef)
                AppendIncomeNodeRow(sb, child, level + 1, childMap, visible, fromDate, toDate)
            Next
        End If
    End Sub

    Private Function IsRevenueType(accType As String) As Boolean
        ' Null counts as empty, and the value is trimmed and upper-cased invariantly, so " income
        ' " counts as revenue.
        Dim t As String = (If(accType, String.Empty)).Trim().ToUpperInvariant()
        Return t = "INCOME" OrElse t = "REVENUE"
    End Function

    ''' <summary>
    ''' Types outside both lists belong to neither section.
    ''' </summary>
    Private Function IsExpenseType(accType As String) As Boolean
        Dim t As String = (If(accType, String.Empty)).Trim().ToUpperInvariant()
        Return t = "EXPENSE" OrElse t = "COST" OrElse t = "COGS"
    End Function

    ''' <summary>
    ''' An account is a root of its section when its parent is blank, not loaded, or of the other
    ''' section's type. This matches how the child map regroups such accounts.
    ''' </summary>
    Private Function GetIncomeRoots(nodes As Dictionary(Of String, IncomeNode), visible As HashSet(Of String), revenue As Boolean) As List(Of IncomeNode)
        Dim result As New List(Of IncomeNode)()

        For Each n As IncomeNode In nodes.Values
            If Not visible.Contains(n.AccRef) Then Continue For
            Dim isMatch As Boolean = If(revenue, IsRevenueType(n.AccType), IsExpenseType(n.AccType))
            If Not isMatch Then Continue For

            Dim parent As String = If(n.ParentAccRef, String.Empty)
            If String.IsNullOrWhiteSpace(parent) OrElse Not nodes.ContainsKey(parent) Then
                result.Add(n)
            Else
                Dim parentMatch As Boolean = If(revenue, IsRevenueType(nodes(parent).AccType), IsExpenseType(nodes(parent).AccType))
                If Not parentMatch Then result.Add(n)
            End If
        Next

        ' Uses the same order as the children lists.
        result.Sort(Function(a, b) String.Compare(a.ShownCode, b.ShownCode, StringComparison.OrdinalIgnoreCase))
        Return result
    End Function

    ''' <summary>
    ''' Adds only the given nodes. A null list gives 0.
    ''' </summary>
    Private Function ComputeIncomeSectionTotal(roots As List(Of IncomeNode)) As Decimal
        Dim total As Decimal = 0D
        If roots Is Nothing Then Return total
        For Each root As IncomeNode In roots
            total += root.Amount
        Next
        Return total
    End Function

    Private Function BuildIncomeVisibility(nodes As Dictionary(Of String, IncomeNode),
                                           childMap As Dictionary(Of String, List(Of IncomeNode)),
                                           hideZeroTransactions As Boolean) As HashSet(Of String)
        Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        ' Without the filter every loaded account is visible, including those with no lines.
        If Not hideZeroTransactions Then
            For Each n As IncomeNode In nodes.Values
                result.Add(n.AccRef)
            Next
            Return result
        End If

        Dim memo As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        Dim visiting As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

        For Each n As IncomeNode In nodes.Values
            ' An account stays visible if it or any descendant has a line, so a parent with no
            ' direct postings is kept for its active children.
            If HasTransactionActivity(n, childMap, memo, visiting) Then
                result.Add(n.AccRef)
            End If
        Next

        Return result
    End Function

    Private Function HasTransactionActivity(n As IncomeNode,
                                            childMap As Dictionary(Of String, List(Of IncomeNode)),
                                            memo As Dictionary(Of String, Boolean),
                                            visiting As HashSet(Of String)) As Boolean
        Dim key As String = If(n.AccRef, String.Empty)
        If memo.ContainsKey(key) Then Return memo(key)
        ' Meeting a key still being visited means a cycle; the node's own count is used so the
        ' recursion ends.
        If visiting.Contains(key) Then Return n.DirectTransactionCount > 0

        visiting.Add(key)
        Dim result As Boolean = n.DirectTransactionCount > 0

        If childMap.ContainsKey(key) Then
            For Each child As IncomeNode In childMap(key)
                If HasTransactionActivity(child, childMap, memo, visiting) Then
                    result = True
                    ' The loop stops at the first active child. Children not reached here are
                    ' evaluated later, when the outer loop visits them.
                    Exit For
                End If
            Next
        End If

        ' The key is taken out of the visiting set before it is memoized, so later calls get the
        ' stored answer.
        visiting.Remove(key)
        memo(key) = result
        Return result
    End Function

    Private Function HasVisibleChildren(accRef As String,
                                        childMap As Dictionary(Of String, List(Of IncomeNode)),
                                        visible As HashSet(Of String)) As Boolean
        ' Null maps mean no children.
        If childMap Is Nothing OrElse visible Is Nothing Then Return False
        If Not childMap.ContainsKey(accRef) Then Return False

        For Each child As IncomeNode In childMap(accRef)
            If visible.Contains(child.AccRef) Then Return True
        Next

        Return False
    End Function

    Private Function RollupIncomeAmount(n As IncomeNode,
                                        childMap As Dictionary(Of String, List(Of IncomeNode)),
                                        memo As Dictionary(Of String, Decimal),
                                        visiting As HashSet(Of String)) As Decimal
        Dim key As String = If(n.AccRef, String.Empty)
        If memo.ContainsKey(key) Then Return memo(key)
        ' Cycle guard: the node's current Amount is returned without adding its children again.
        If visiting.Contains(key) Then Return n.Amount

        visiting.Add(key)
        Dim total As Decimal = n.Amount

        If childMap.ContainsKey(key) Then
            For Each child As IncomeNode In childMap(key)
                total += RollupIncomeAmount(child, childMap, memo, visiting)
            Next
        End If

        ' Amount is overwritten with the subtree total. For example, a parent with its own 0 and
        ' children of 300 and 200 becomes 500, and the memo keeps it from being summed again in
        ' the same build.
        n.Amount = total
        visiting.Remove(key)
        memo(key) = total
        Return total
    End Function

    ''' <summary>
    ''' Each click is passed to the shared handler together with the current picker dates, the
    ''' shared viewer state and LoadIncomeStatement as a delegate.
    ''' </summary>
    Private Sub HtmlViewerControl1_LinkElementClicked(sender As Object, e As HtmlElementClickedEventArgs) Handles HtmlViewerControl1.LinkElementClicked
        Try
            Dim handled As Boolean = AccountingReportViewerShared.HandleViewerLink(
                e.Href,
                e.InnerText,
                dtFromdate.Value.Date,
                dtToDate.Value.Date,
                _viewerState,
                AddressOf LoadIncomeStatement)

            If handled Then Return

        Catch ex As Exception
            ' Any failure while handling a link is reported in a message box.
            Code.MsgBox("Failed to open account details: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
