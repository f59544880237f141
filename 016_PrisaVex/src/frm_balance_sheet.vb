''' <summary>
''' Builds and shows a hierarchical balance sheet as HTML for the dates in the two pickers.
''' BuildBalanceSheetHtml runs three queries on one connection: the account list, per-account debit
''' and credit sums, and one income-minus-expense figure. It passes them to
''' BuildBalanceSheetFromData, which rolls each account's movement up its parent chain, splits the
''' tree into asset, liability and equity sections, and writes rows and totals. The viewer state
''' field keeps expansion across rebuilds, and viewer link clicks go to the shared handler together
''' with LoadBalanceSheet as a callback. The progress bar advances from 5 to 100 as each stage
''' finishes.
''' </summary>
Public Class frm_balance_sheet
    Inherits MyFrmStyle

    Private WithEvents HtmlViewerControl1 As New HtmlViewerControl()
    ''' <summary>
    ''' Lives as long as the form, so expansion survives each rebuild; the link handler,
    ''' ApplyExpansionState and AppendBalanceRow all work on this same instance.
    ''' </summary>
    Private ReadOnly _viewerState As New AccountingReportViewerState()

    Private Sub frm_balance_sheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            HtmlViewerControl1.Dock = DockStyle.Fill
            HtmlViewerControl1.BackColor = Color.White

            pnlHTMLViewer.Controls.Clear()
            pnlHTMLViewer.Controls.Add(HtmlViewerControl1)

            ' Equal dates are taken as unset pickers and replaced with the first of January of the
            ' current year through today.
            If DateTimePicker1.Value.Date = DateTimePicker2.Value.Date Then
                DateTimePicker1.Value = New Date(Date.Today.Year, 1, 1)
                DateTimePicker2.Value = Date.Today
            End If
        Catch ex As Exception
            Code.MsgBox("Failed to initialize Balance Sheet viewer: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        LoadBalanceSheet()
    End Sub

    ''' <summary>
    ''' Called by the button and passed as the callback to the link handler. Any exception from the
    ''' queries or the HTML building is shown in a message box.
    ''' </summary>
    Private Sub LoadBalanceSheet()
        Try
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = 100
            ProgressBar1.Value = 5

            Dim html = BuildBalanceSheetHtml(DateTimePicker1.Value.Date, DateTimePicker2.Value.Date)
            ' An empty string comes back both when no open connection was obtained and when the
            ' account query returned no rows, so both cases show the same empty-data page.
            If String.IsNullOrWhiteSpace(html) Then
                html = FinancialReportHtmlHelper.BuildEmptyHtml("No balance sheet data for selected period.")
            End If

            ProgressBar1.Value = 95
            HtmlViewerControl1.LoadHtml(html)
            ProgressBar1.Value = 100
        Catch ex As Exception
            Code.MsgBox("Failed to load balance sheet: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' All three queries share the connection opened here, and the HTML is built before that
    ''' connection is disposed. The prior-balances checkbox is read once and passed on, so both date
    ''' filters and the mode label agree.
    ''' </summary>
    Private Function BuildBalanceSheetHtml(fromDate As Date, toDate As Date) As String
        Dim accounts As New DataTable()
        Dim movement As New DataTable()
        Dim includePriorBalances = chkIncludePriorBalances.Checked

        Using cn = Code.GetConnection(60)
            ' A missing or closed connection raises nothing here; the caller turns the empty
            ' result into a message page.
            If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return String.Empty

            ' The second condition pulls in every account named as some account's parent, whatever
            ' its type. This lets roll-ups climb through header accounts that are not asset,
            ' liability or equity themselves.
            Using da As New SqlClient.SqlDataAdapter("
SELECT
    acc_ref,
    acc_code,
    acc_name,
    parent_acc_ref,
    acc_type
FROM acc_master WITH (NOLOCK)
WHERE UPPER(ISNULL(acc_type,'')) IN ('ASSET','LIAB','LIABILITY','EQUITY')
   OR acc_ref IN (SELECT DISTINCT parent_acc_ref FROM acc_master WHERE parent_acc_ref IS NOT NULL AND parent_acc_ref <> '');", cn)
                da.Fill(accounts)
            End Using

            ' Sums are per account over transactions in range. The upper bound is the day after
            ' toDate, exclusive, so entries at any time on toDate count. With includePrior set,
            ' the lower bound drops to a fixed early date, giving as-of balances instead of period
            ' movement.
            Using cmd As New SqlClient.SqlCommand("
SELECT
    m.acc_ref,
    SUM(ISNULL(m.drAmt,0)) AS debit_amt,
    SUM(ISNULL(m.crAmt,0)) AS credit_amt
FROM acc_trans_master m WITH (NOLOCK)
INNER JOIN acc_tran_header h WITH (NOLOCK) ON h.tran_ref = m.tran_ref
WHERE h.tran_date >= CASE WHEN @includePrior = 1 THEN CONVERT(DATETIME,'19000101',112) ELSE @fromDate END
  AND h.tran_date < DATEADD(DAY,1,@toDate)
GROUP BY m.acc_ref;", cn)
                cmd.Parameters.Add("@includePrior", SqlDbType.Bit).Value = If(includePriorBalances, 1, 0)
                cmd.Parameters.Add("@fromDate", SqlDbType.DateTime).Value = fromDate
                cmd.Parameters.Add("@toDate", SqlDbType.DateTime).Value = toDate

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(movement)
                End Using
            End Using

            Dim currentEarn As Decimal = 0
            ' Uses the same date window as the movement query. The result is income credits less
            ' debits, minus expense debits less credits; for example, income credits of 500 and
            ' expense debits of 200 with nothing else give 300.
            Using cmdPnL As New SqlClient.SqlCommand("
SELECT
    ISNULL(SUM(CASE WHEN UPPER(ISNULL(a.acc_type,''))='INCOME'  THEN ISNULL(m.crAmt,0) - ISNULL(m.drAmt,0) ELSE 0 END),0) -
    ISNULL(SUM(CASE WHEN UPPER(ISNULL(a.acc_type,''))='EXPENSE' THEN ISNULL(m.drAmt,0) - ISNULL(m.crAmt,0) ELSE 0 END),0) AS current_earnings
FROM acc_trans_master m WITH (NOLOCK)
INNER JOIN acc_tran_header h WITH (NOLOCK) ON h.tran_ref = m.tran_ref
INNER JOIN acc_master a WITH (NOLOCK) ON a.acc_ref = m.acc_ref
WHERE h.tran_date >= CASE WHEN @includePrior = 1 THEN CONVERT(DATETIME,'19000101',112) ELSE @fromDate END
  AND h.tran_date < DATEADD(DAY,1,@toDate);", cn)
                cmdPnL.Parameters.Add("@includePrior", SqlDbType.Bit).Value = If(includePriorBalances, 1, 0)
                cmdPnL.Parameters.Add("@fromDate", SqlDbType.DateTime).Value = fromDate
                cmdPnL.Parameters.Add("@toDate", SqlDbType.DateTime).Value = toDate

                Dim result = cmdPnL.ExecuteScalar()
                ' A null or DBNull result leaves current earnings at zero.
                If result IsNot Nothing AndAlso Not IsDBNull(result) Then
                    currentEarn = Convert.ToDecimal(result)
                End If
            End Using

            Return BuildBalanceSheetFromData(fromDate, toDate, accounts, movement, currentEarn, includePriorBalances)
        End Using
    End Function

    ''' <summary>
    ''' Returns an empty string when no account rows came back, which the caller shows as the
    ''' empty-data page. Otherwise it builds a node per account, applies movement, groups children,
    ''' renders the three sections and the totals block, and wraps the table in the helper's full
    ''' document.
    ''' </summary>
    Private Function BuildBalanceSheetFromData(fromDate As Date, toDate As Date, accounts As DataTable, movement As DataTable, currentEarnings As Decimal, includePriorBalances As Boolean) As String
        If accounts.Rows.Count = 0 Then Return String.Empty

        ProgressBar1.Value = 20

        Dim nodes As New Dictionary(Of String, BalanceNode)(StringComparer.OrdinalIgnoreCase)
        For Each r As DataRow In accounts.Rows
            Dim accRef = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(r("acc_ref")))
            ' References are normalized before being used as keys, and the dictionary ignores
            ' case. So the first row for a reference wins, and blank references are dropped.
            If String.IsNullOrWhiteSpace(accRef) OrElse nodes.ContainsKey(accRef) Then Continue For

            nodes.Add(accRef, New BalanceNode() With {
                .AccRef = accRef,
                .AccCode = Convert.ToString(r("acc_code")),
                .AccName = Convert.ToString(r("acc_name")),
                .ParentAccRef = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(r("parent_acc_ref"))),
                .AccType = Convert.ToString(r("acc_type"))
            })
        Next

        Dim movementMap As New Dictionary(Of String, Tuple(Of Decimal, Decimal))(StringComparer.OrdinalIgnoreCase)
        For Each r As DataRow In movement.Rows
            Dim accRef = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(r("acc_ref")))
            If String.IsNullOrWhiteSpace(accRef) Then Continue For
            ' Assignment rather than Add: if two rows normalize to the same reference, the later
            ' one replaces the earlier one instead of throwing.
            movementMap(accRef) = Tuple.Create(Convert.ToDecimal(r("debit_amt")), Convert.ToDecimal(r("credit_amt")))
        Next

        Dim visible = New HashSet(Of String)(nodes.Keys, StringComparer.OrdinalIgnoreCase)

        For Each node In nodes.Values
            ' Each parent reference is rewritten by the shared resolver against the set of loaded
            ' accounts before any roll-up or grouping uses it.
            node.ParentAccRef = AccountingReportViewerShared.ResolveParentAccRef(node.AccRef, node.ParentAccRef, visible)
        Next

        ' The Direct pair keeps only the account's own movement, while Debit and Credit also
        ' gather every descendant's movement. For example, a child with debit 100 and credit 30
        ' under parent P adds 100 and 30 to the child's four fields and to P's Debit and Credit,
        ' while P's Direct pair stays at zero. Movement for references that are not in the account
        ' list is dropped.
        For Each kvp In movementMap
            If Not nodes.ContainsKey(kvp.Key) Then Continue For

            nodes(kvp.Key).DirectDebit += kvp.Value.Item1
            nodes(kvp.Key).DirectCredit += kvp.Value.Item2
            nodes(kvp.Key).Debit += kvp.Value.Item1
            nodes(kvp.Key).Credit += kvp.Value.Item2

            Dim parentRef = nodes(kvp.Key).ParentAccRef
            Dim safety = 0
            ' The walk stops at a blank or unknown parent, or after 64 steps, so a parent chain
            ' that loops back on itself cannot run forever.
            Do While Not String.IsNullOrWhiteSpace(parentRef) AndAlso nodes.ContainsKey(parentRef) AndAlso safety < 64
                nodes(parentRef).Debit += kvp.Value.Item1
                nodes(parentRef).Credit += kvp.Value.Item2
                parentRef = nodes(parentRef).ParentAccRef
                safety += 1
            Loop
        Next

        ProgressBar1.Value = 55

        Dim children As New Dictionary(Of String, List(Of BalanceNode))(StringComparer.OrdinalIgnoreCase)
        For Each node In nodes.Values
            ' Accounts without a parent are grouped under the empty-string key. Rendering looks
            ' children up by a non-blank AccRef, so this bucket is never listed as anyone's
            ' children.
            Dim p = If(node.ParentAccRef, String.Empty)
            If Not children.ContainsKey(p) Then children.Add(p, New List(Of BalanceNode)())
            children(p).Add(node)
        Next

        For Each kvp In children
            kvp.Value.Sort(Function(a, b) String.Compare(a.ShownCode, b.ShownCode, StringComparison.OrdinalIgnoreCase))
        Next

        ' Every loaded account goes into this set, so the visibility checks in GetSectionRoots and
        ' AppendBalanceRow pass for all of them. What appears below a row depends on _viewerState.
        Dim expandedNodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each n In nodes.Values
            expandedNodes.Add(n.AccRef)
        Next

        ' Sections are matched after type normalization, so "LIAB" and "LIABILITY" accounts land
        ' in the same section.
        Dim assetRoots = GetSectionRoots(nodes, expandedNodes, "ASSET")
        Dim liabilityRoots = GetSectionRoots(nodes, expandedNodes, "LIAB")
        Dim equityRoots = GetSectionRoots(nodes, expandedNodes, "EQUITY")

        Dim expandableByDefault As New List(Of String)()
        For Each n In nodes.Values
            If children.ContainsKey(n.AccRef) Then expandableByDefault.Add(n.AccRef)
        Next
        ' Only accounts with children are passed as expandable. The rows read
        ' _viewerState.ExpandedNodes afterwards, so this call has to come before any row is
        ' appended.
        AccountingReportViewerShared.ApplyExpansionState(_viewerState, expandableByDefault)

        Dim sb As New Text.StringBuilder(65536)
        sb.AppendLine(AccountingReportViewerShared.BuildExpandCollapseToolbarHtml())
        sb.AppendLine("<div style='margin:0 0 8px 0;font-size:11px;color:#374151;'><b>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Mode", "الوضع")) & ":</b> " & FinancialReportHtmlHelper.HtmlEncode(If(includePriorBalances, FinancialReportHtmlHelper.L("As-Of (includes prior years)", "حتى تاريخ التقرير (يشمل السنوات السابقة)"), FinancialReportHtmlHelper.L("Period Only (from/to)", "الفترة فقط (من/إلى)"))) & "</div>")
        sb.AppendLine("<table>")
        sb.AppendLine("<tr><th style='width:16%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Account", "الحساب")) & "</th><th>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Account Name", "اسم الحساب")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Debit", "مدين")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Credit", "دائن")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Balance", "الرصيد")) & "</th></tr>")

        ' Section totals use the Direct pair, not the rolled-up amounts, so a parent and its
        ' children are not counted twice. Assets are debit minus credit; the other two sections
        ' are credit minus debit.
        Dim assets = ComputeSectionDirectTotal(nodes, "ASSET", True)
        Dim liabilities = ComputeSectionDirectTotal(nodes, "LIAB", False)
        Dim equity = ComputeSectionDirectTotal(nodes, "EQUITY", False)
        Dim mergeEarnings = chkMergeCurrentEarnings.Checked

        AppendBalanceSection(sb, FinancialReportHtmlHelper.L("Assets", "الأصول"), assetRoots, children, expandedNodes, fromDate, toDate, assets)
        AppendBalanceSection(sb, FinancialReportHtmlHelper.L("Liabilities", "الالتزامات"), liabilityRoots, children, expandedNodes, fromDate, toDate, liabilities)
        AppendBalanceSection(sb, FinancialReportHtmlHelper.L("Equity", "حقوق الملكية"), equityRoots, children, expandedNodes, fromDate, toDate, equity)

        ' Current earnings always go into rhsTotal, and so into the Difference row, in either
        ' mode; the merge checkbox only changes which labelled rows are printed. For example,
        ' liabilities 400, equity 250 and earnings 50 give 650 before earnings and 700 after.
        Dim liabEqTotal = liabilities + equity
        Dim adjustedLiabEqTotal = liabEqTotal + currentEarnings
        Dim rhsTotal = adjustedLiabEqTotal
        Dim equitySectionAfterMerge = If(mergeEarnings, equity + currentEarnings, equity)

        sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Assets", "إجمالي الأصول")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(assets) & "</td></tr>")
        sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Liabilities", "إجمالي الالتزامات")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(liabilities) & "</td></tr>")
        sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Equity", "إجمالي حقوق الملكية")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(equity) & "</td></tr>")
        If mergeEarnings Then
            sb.AppendLine("<tr class='subtotal-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Current Earnings Merged Into Equity", "تم دمج أرباح/خسائر الفترة في حقوق الملكية")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(currentEarnings) & "</td></tr>")
            sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Adjusted Equity", "حقوق الملكية بعد الدمج")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(equitySectionAfterMerge) & "</td></tr>")
            sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Liabilities + Adjusted Equity", "إجمالي الالتزامات وحقوق الملكية بعد الدمج")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(rhsTotal) & "</td></tr>")
        Else
            sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total Liabilities + Equity", "إجمالي الالتزامات وحقوق الملكية")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(liabEqTotal) & "</td></tr>")
            sb.AppendLine("<tr class='subtotal-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Current Earnings (Unclosed P&L)", "أرباح/خسائر الفترة غير المقفلة")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(currentEarnings) & "</td></tr>")
            sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Total RHS After Earnings", "إجمالي الطرف الدائن بعد الأرباح")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(adjustedLiabEqTotal) & "</td></tr>")
        End If
        ' Assets minus liabilities, equity and current earnings; with assets of 700 in the example
        ' above, this row shows zero.
        sb.AppendLine("<tr class='total-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Difference", "الفرق")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(assets - rhsTotal) & "</td></tr>")
        sb.AppendLine("</table>")

        ProgressBar1.Value = 85
        Return FinancialReportHtmlHelper.BuildHtmlDocument(FinancialReportHtmlHelper.L("Balance Sheet", "الميزانية العمومية"), FinancialReportHtmlHelper.ResolveCompanyName(), fromDate, toDate, sb.ToString(), "Portrait")
    End Function

    ''' <summary>
    ''' One account in the tree. Debit and Credit include the movement of all descendants, while
    ''' DirectDebit and DirectCredit hold only the account's own movement.
    ''' </summary>
    Private Class BalanceNode
        Public Property AccRef As String
        Public Property AccName As String
        Public Property AccCode As String
        ''' <summary>The code, or the reference when the code is blank: rows are shown and sorted by it.</summary>
        Public ReadOnly Property ShownCode As String
            Get
                Return If(String.IsNullOrWhiteSpace(AccCode), AccRef, AccCode)
            End Get
        End Property
        Public Property ParentAccRef As String
        Public Property AccType As String
        Public Property DirectDebit As Decimal
        Public Property DirectCredit As Decimal
        Public Property Debit As Decimal
        Public Property Credit As Decimal
    End Class

    ''' <summary>
    ''' An account is a section root when its type maps to the section and its parent is blank, not
    ''' loaded, or of another section. For example, an asset account under a header whose type maps
    ''' to no section becomes an asset root, and that header appears in no section. Roots are sorted
    ''' by ShownCode, like each children list.
    ''' </summary>
    Private Function GetSectionRoots(nodes As Dictionary(Of String, BalanceNode), visible As HashSet(Of String), section As String) As List(Of BalanceNode)
        Dim result As New List(Of BalanceNode)()
        For Each n In nodes.Values
            If Not visible.Contains(n.AccRef) Then Continue For
            If NormalizeSection(n.AccType) <> section Then Continue For

            Dim p = If(n.ParentAccRef, String.Empty)
            If Not String.IsNullOrWhiteSpace(p) AndAlso nodes.ContainsKey(p) Then
                If NormalizeSection(nodes(p).AccType) = section Then Continue For
            End If

            result.Add(n)
        Next
        result.Sort(Function(a, b) String.Compare(a.ShownCode, b.ShownCode, StringComparison.OrdinalIgnoreCase))
        Return result
    End Function

    ''' <summary>
    ''' Trims and upper-cases the type; any unrecognized value yields an empty string, which matches
    ''' no section.
    ''' </summary>
    Private Function NormalizeSection(accType As String) As String
        Dim t = (If(accType, String.Empty)).Trim().ToUpperInvariant()
        If t = "ASSET" Then Return "ASSET"
        If t = "LIAB" OrElse t = "LIABILITY" Then Return "LIAB"
        If t = "EQUITY" Then Return "EQUITY"
        Return String.Empty
    End Function

    ''' <summary>
    ''' Writes nothing, not even the section header or subtotal, when there are no roots. The passed
    ''' total is printed as given and is not recomputed from the rows shown.
    ''' </summary>
    Private Sub AppendBalanceSection(sb As Text.StringBuilder, title As String, roots As List(Of BalanceNode), childMap As Dictionary(Of String, List(Of BalanceNode)), visible As HashSet(Of String), fromDate As Date, toDate As Date, sectionTotal As Decimal)
        If roots Is Nothing OrElse roots.Count = 0 Then Return
        sb.AppendLine("<tr class='section-row'><td colspan='5'>" & FinancialReportHtmlHelper.HtmlEncode(title) & "</td></tr>")
        For Each r In roots
            AppendBalanceRow(sb, r, 0, childMap, visible, fromDate, toDate, True)
        Next
        sb.AppendLine("<tr class='subtotal-row'><td colspan='4'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Subtotal", "مجموع فرعي")) & " - " & FinancialReportHtmlHelper.HtmlEncode(title) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(sectionTotal) & "</td></tr>")
    End Sub

    ''' <summary>
    ''' Emits one row, then recurses into the sorted children only while the account is expanded in
    ''' _viewerState, indenting 16 pixels per level. A collapsed account still shows its rolled-up
    ''' amounts, so hiding children never changes a displayed figure.
    ''' </summary>
    Private Sub AppendBalanceRow(sb As Text.StringBuilder, n As BalanceNode, level As Integer, childMap As Dictionary(Of String, List(Of BalanceNode)), visible As HashSet(Of String), fromDate As Date, toDate As Date, isVisibleByParent As Boolean)
        If Not visible.Contains(n.AccRef) Then Return

        Dim hasChildren = childMap.ContainsKey(n.AccRef)
        Dim indent = level * 16
        Dim section = NormalizeSection(n.AccType)
        ' Asset accounts show debit minus credit and all others show credit minus debit. So a
        ' header with no recognized type shows credit minus debit even when it sits under an asset
        ' root.
        Dim balance As Decimal = If(section = "ASSET", n.Debit - n.Credit, n.Credit - n.Debit)
        Dim accountHref = FinancialReportHtmlHelper.BuildAccountHref(n.AccRef, fromDate, toDate)

        sb.AppendLine("<tr>")
        ' An account with children gets a toggle link reading "-" when expanded and "+" when
        ' collapsed. It is followed by a code link built from the reference and the report dates.
        sb.AppendLine("<td>" & If(hasChildren, "<a class='acc-link' href='" & FinancialReportHtmlHelper.HtmlEncode(AccountingReportViewerShared.BuildNodeHref(n.AccRef)) & "' style='margin-right:6px'>" & If(_viewerState.ExpandedNodes.Contains(n.AccRef), "-", "+") & "</a>", "") & "<a class='acc-link' href='" & FinancialReportHtmlHelper.HtmlEncode(accountHref) & "'>" & FinancialReportHtmlHelper.HtmlEncode(n.ShownCode) & "</a></td>")
        sb.AppendLine("<td><span class='indent' style='width:" & indent.ToString(Globalization.CultureInfo.InvariantCulture) & "px'></span>" & FinancialReportHtmlHelper.HtmlEncode(n.AccName) & "</td>")
        sb.AppendLine("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.Debit) & "</td>")
        sb.AppendLine("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.Credit) & "</td>")
        sb.AppendLine("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(balance) & "</td>")
        sb.AppendLine("</tr>")

        If hasChildren AndAlso _viewerState.ExpandedNodes.Contains(n.AccRef) Then
            For Each c In childMap(n.AccRef)
                AppendBalanceRow(sb, c, level + 1, childMap, visible, fromDate, toDate, isVisibleByParent)
            Next
        End If
    End Sub

    Private Function ComputeSectionDirectTotal(nodes As Dictionary(Of String, BalanceNode), section As String, isAsset As Boolean) As Decimal
        Dim total As Decimal = 0
        For Each n In nodes.Values
            If NormalizeSection(n.AccType) <> section Then Continue For
            ' Accounts whose own debit and credit are both within 0.0005 of zero are skipped; such
            ' an account would add at most a negligible amount anyway.
            If Math.Abs(n.DirectDebit) <= 0.0005D AndAlso Math.Abs(n.DirectCredit) <= 0.0005D Then Continue For
            total += If(isAsset, n.DirectDebit - n.DirectCredit, n.DirectCredit - n.DirectDebit)
        Next
        Return total
    End Function

    Private Sub HtmlViewerControl1_LinkElementClicked(sender As Object, e As HtmlElementClickedEventArgs) Handles HtmlViewerControl1.LinkElementClicked
        Try
            ' The handler gets the pickers' current dates, the shared viewer state and
            ' LoadBalanceSheet as a callback. Its return value only decides the early exit.
            Dim handled = AccountingReportViewerShared.HandleViewerLink(e.Href, e.InnerText, DateTimePicker1.Value.Date, DateTimePicker2.Value.Date, _viewerState, AddressOf LoadBalanceSheet)
            If handled Then Return
        Catch ex As Exception
            Code.MsgBox("Failed to open account details: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
