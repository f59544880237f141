' Builds and shows a trial balance for the dates chosen on the form, as an expandable HTML tree of
' accounts. BuildTrialBalanceHtml reads one row of sums per account from SQL Server and links each
' account to its parent. AggregateRollup then adds each account's descendants into its own
' figures. AppendTrialRow writes the rows depth-first, and only under parents the shared viewer
' state marks as expanded. Clicks on links go to the shared link handler with LoadTrialBalance as
' its callback, so expanding or collapsing a node rebuilds the whole page.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text

Public Class frmTrialBalanceReport
    ''' <summary>
    ''' One account in the tree. The Direct values hold only the account's own postings. The
    ''' unprefixed values start equal to them and are replaced by AggregateRollup with subtree
    ''' totals.
    ''' </summary>
    Private Class TrialNode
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
        Public Property AccType As String
        Public Property DirectOpening As Decimal
        Public Property DirectPeriodDr As Decimal
        Public Property DirectPeriodCr As Decimal
        Public Property DirectClosing As Decimal
        Public Property Opening As Decimal
        Public Property PeriodDr As Decimal
        Public Property PeriodCr As Decimal
        Public Property Closing As Decimal
    End Class

    ''' <summary>
    ''' Subtree sums that AggregateRollup returns and stores in its memo.
    ''' </summary>
    Private Structure TrialTotals
        Public Opening As Decimal
        Public PeriodDr As Decimal
        Public PeriodCr As Decimal
        Public Closing As Decimal
    End Structure

    ''' <summary>
    ''' The viewer is created in code and only placed into pnlHTMLViewer on Load.
    ''' </summary>
    Private WithEvents HtmlViewerControl1 As New HtmlViewerControl
    Private _lastHtml As String = String.Empty
    ''' <summary>
    ''' Holds which parent accounts are expanded. It is passed to the shared helpers both when
    ''' rendering and when handling clicks, so it survives reloads.
    ''' </summary>
    Private ReadOnly _viewerState As New AccountingReportViewerState()

    Private Sub frmTrialBalanceReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            HtmlViewerControl1.Dock = DockStyle.Fill
            HtmlViewerControl1.BackColor = Color.White
            pnlHTMLViewer.Controls.Clear()
            pnlHTMLViewer.Controls.Add(HtmlViewerControl1)

            ' Equal from and to dates are replaced by the current month so far: the first of this
            ' month through today.
            If dtFromdate.Value.Date = dtToDate.Value.Date Then
                dtFromdate.Value = New Date(Date.Today.Year, Date.Today.Month, 1)
                dtToDate.Value = Date.Today
            End If
        Catch ex As Exception
            MsgBox("Failed to initialize Trial Balance viewer: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnLoadReport_Click(sender As Object, e As EventArgs) Handles btnLoadReport.Click
        LoadTrialBalance()
    End Sub

    Private Sub LoadTrialBalance()
        Try
            Dim html = BuildTrialBalanceHtml(dtFromdate.Value.Date, dtToDate.Value.Date)
            ' An empty result (no connection, no rows, or no usable account refs) is shown as a
            ' placeholder page rather than a blank viewer.
            If String.IsNullOrWhiteSpace(html) Then
                html = FinancialReportHtmlHelper.BuildEmptyHtml("No trial balance data for selected period.")
            End If
            _lastHtml = html
            HtmlViewerControl1.LoadHtml(html)
        Catch ex As Exception
            MsgBox("Failed to load trial balance report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function BuildTrialBalanceHtml(fromDate As Date, toDate As Date) As String
        Dim dt As New DataTable()

        ' A missing or unopened connection is treated the same as having no data.
        Using connect = GetConnection(60)
            If connect Is Nothing OrElse connect.State <> ConnectionState.Open Then
                Return String.Empty
            End If

            ' LEFT JOINs keep accounts with no postings as all-zero rows. The upper bound is the
            ' day after @toDate, so postings at any time on the to-date day are counted as period
            ' movement. Anything before @fromDate goes into Opening as net debit minus credit.
            Using cmd As New SqlCommand("
SELECT
    a.acc_ref,
    a.acc_code,
    a.acc_name,
    a.parent_acc_ref,
    a.acc_type,
    Opening = ISNULL(SUM(CASE WHEN h.tran_date < @fromDate THEN ISNULL(t.drAmt,0) - ISNULL(t.crAmt,0) ELSE 0 END),0),
    PeriodDr = ISNULL(SUM(CASE WHEN h.tran_date >= @fromDate AND h.tran_date < DATEADD(DAY,1,@toDate) THEN ISNULL(t.drAmt,0) ELSE 0 END),0),
    PeriodCr = ISNULL(SUM(CASE WHEN h.tran_date >= @fromDate AND h.tran_date < DATEADD(DAY,1,@toDate) THEN ISNULL(t.crAmt,0) ELSE 0 END),0)
FROM acc_master a WITH (NOLOCK)
LEFT JOIN acc_trans_master t WITH (NOLOCK) ON t.acc_ref = a.acc_ref
LEFT JOIN acc_tran_header h WITH (NOLOCK) ON h.tran_ref = t.tran_ref
GROUP BY a.acc_ref, a.acc_code, a.acc_name, a.parent_acc_ref, a.acc_type
ORDER BY a.acc_code, a.acc_ref;", connect)
                ' A value of 0 lets this command run without a time limit.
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

        Dim nodes As New Dictionary(Of String, TrialNode)(StringComparer.OrdinalIgnoreCase)

        ' For example, Opening 100, PeriodDr 50 and PeriodCr 30 give a Closing of 120. The Direct
        ' copies are kept because the rollup overwrites the unprefixed fields.
        For Each row As DataRow In dt.Rows
            Dim n As New TrialNode() With {
                .AccRef = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(row("acc_ref"))),
                .AccCode = Convert.ToString(row("acc_code")),
                .AccName = Convert.ToString(row("acc_name")),
                .ParentAccRef = FinancialReportHtmlHelper.NormalizeAccRef(Convert.ToString(row("parent_acc_ref"))),
                .AccType = Convert.ToString(row("acc_type")),
                .Opening = Convert.ToDecimal(row("Opening")),
                .PeriodDr = Convert.ToDecimal(row("PeriodDr")),
                .PeriodCr = Convert.ToDecimal(row("PeriodCr"))
            }
            n.Closing = n.Opening + n.PeriodDr - n.PeriodCr
            n.DirectOpening = n.Opening
            n.DirectPeriodDr = n.PeriodDr
            n.DirectPeriodCr = n.PeriodCr
            n.DirectClosing = n.Closing
            ' Rows with a blank normalized ref are dropped. When two refs match ignoring case,
            ' only the first row is kept.
            If Not String.IsNullOrWhiteSpace(n.AccRef) AndAlso Not nodes.ContainsKey(n.AccRef) Then
                nodes.Add(n.AccRef, n)
            End If
        Next

        If nodes.Count = 0 Then
            Return String.Empty
        End If

        ' Parent refs go through the shared resolver together with the set of loaded refs before
        ' any tree links are made.
        Dim validRefs As New HashSet(Of String)(nodes.Keys, StringComparer.OrdinalIgnoreCase)
        For Each n In nodes.Values
            n.ParentAccRef = AccountingReportViewerShared.ResolveParentAccRef(n.AccRef, n.ParentAccRef, validRefs)
        Next

        ' Maps a parent ref to its children. A Nothing parent becomes the empty key, so parentless
        ' accounts share one list.
        Dim childMap As New Dictionary(Of String, List(Of TrialNode))(StringComparer.OrdinalIgnoreCase)
        For Each n In nodes.Values
            Dim parent = If(n.ParentAccRef, String.Empty)
            If Not childMap.ContainsKey(parent) Then
                childMap.Add(parent, New List(Of TrialNode)())
            End If
            childMap(parent).Add(n)
        Next

        For Each kv In childMap
            ' Sibling order is ordinal and text-based, so the code "10" sorts before "9".
            kv.Value.Sort(Function(a, b) String.Compare(a.ShownCode, b.ShownCode, StringComparison.OrdinalIgnoreCase))
        Next

        Dim topNodes As New List(Of TrialNode)
        For Each n In nodes.Values
            Dim parent = If(n.ParentAccRef, String.Empty)
            ' An account is a root when its parent is blank or is not a loaded account.
            If String.IsNullOrWhiteSpace(parent) OrElse Not nodes.ContainsKey(parent) Then
                topNodes.Add(n)
            End If
        Next

        topNodes.Sort(Function(a, b) String.Compare(a.ShownCode, b.ShownCode, StringComparison.OrdinalIgnoreCase))

        ' The memo makes each account roll up only once. A second pass would add its children into
        ' figures that already include them. The visiting set stops a parent loop from recursing
        ' forever.
        Dim memo As New Dictionary(Of String, TrialTotals)(StringComparer.OrdinalIgnoreCase)
        Dim visiting As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each n In topNodes
            AggregateRollup(n, childMap, memo, visiting)
        Next

        ' Every loaded account is added here, so the visibility check in AppendTrialRow filters
        ' nothing out for accounts in the tree.
        Dim visible As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For Each n In nodes.Values
            visible.Add(n.AccRef)
        Next

        Dim gTotalOpening As Decimal = 0D
        Dim gTotalDr As Decimal = 0D
        Dim gTotalCr As Decimal = 0D
        Dim gTotalClosing As Decimal = 0D
        ' The grand total adds up Direct figures, so each posting counts once even though parent
        ' rows show subtree sums. Accounts whose four figures are all within 0.0005 of zero are
        ' skipped.
        For Each n In nodes.Values
            If Math.Abs(n.DirectOpening) <= 0.0005D AndAlso _
               Math.Abs(n.DirectPeriodDr) <= 0.0005D AndAlso _
               Math.Abs(n.DirectPeriodCr) <= 0.0005D AndAlso _
               Math.Abs(n.DirectClosing) <= 0.0005D Then
                Continue For
            End If
            gTotalOpening += n.DirectOpening
            gTotalDr += n.DirectPeriodDr
            gTotalCr += n.DirectPeriodCr
            gTotalClosing += n.DirectClosing
        Next

        ' Only accounts that have children can be expanded. This list is handed to the shared
        ' helper together with the viewer state.
        Dim parentRefs As New List(Of String)
        For Each n In nodes.Values
            If childMap.ContainsKey(n.AccRef) Then
                parentRefs.Add(n.AccRef)
            End If
        Next
        AccountingReportViewerShared.ApplyExpansionState(_viewerState, parentRefs)

        Dim body As New StringBuilder(65536)
        body.AppendLine(AccountingReportViewerShared.BuildExpandCollapseToolbarHtml())
        body.AppendLine("<table>")
        ' Each header label is picked through L from an English and an Arabic text, then
        ' HTML-encoded.
        body.AppendLine("<tr><th style='width:16%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Account", "الحساب")) & "</th><th>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Account Name", "اسم الحساب")) & "</th><th style='width:10%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Type", "النوع")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Opening", "الرصيد الافتتاحي")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Debit", "مدين")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Credit", "دائن")) & "</th><th style='width:12%'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Closing", "الرصيد الختامي")) & "</th></tr>")

        For Each n In topNodes
            AppendTrialRow(body, n, 0, childMap, visible, fromDate, toDate, True)
        Next

        body.AppendLine("<tr class='total-row'><td colspan='3'>" & FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Grand Total", "الإجمالي العام")) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(gTotalOpening) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(gTotalDr) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(gTotalCr) & "</td><td class='num'>" & FinancialReportHtmlHelper.FmtAmt(gTotalClosing) & "</td></tr>")
        body.AppendLine("</table>")

        Return FinancialReportHtmlHelper.BuildHtmlDocument(
            FinancialReportHtmlHelper.L("Trial Balance", "ميزان المراجعة"),
            FinancialReportHtmlHelper.ResolveCompanyName(),
            fromDate,
            toDate,
            body.ToString(),
            "Portrait")
    End Function

    ''' <summary>
    ''' Works post-order. Each child's subtree total is added to this account's own values, then the
    ''' sums are written back onto the node. For example, a parent with own Opening 10 and child
    ''' subtrees of 5 and 7 ends with Opening 22.
    ''' </summary>
    Private Function AggregateRollup(n As TrialNode, childMap As Dictionary(Of String, List(Of TrialNode)), memo As Dictionary(Of String, TrialTotals), visiting As HashSet(Of String)) As TrialTotals
        Dim key = If(n.AccRef, String.Empty)
        If memo.ContainsKey(key) Then
            Return memo(key)
        End If

        ' Reached only through a parent loop. The node's current values are returned unchanged and
        ' nothing is added to the memo.
        If visiting.Contains(key) Then
            Dim fallback As New TrialTotals() With {
                .Opening = n.Opening,
                .PeriodDr = n.PeriodDr,
                .PeriodCr = n.PeriodCr
            }
            fallback.Closing = fallback.Opening + fallback.PeriodDr - fallback.PeriodCr
            Return fallback
        End If

        visiting.Add(key)

        Dim total As New TrialTotals() With {
            .Opening = n.Opening,
            .PeriodDr = n.PeriodDr,
            .PeriodCr = n.PeriodCr
        }

        If childMap.ContainsKey(key) Then
            For Each ch In childMap(key)
                Dim childTotal = AggregateRollup(ch, childMap, memo, visiting)
                total.Opening += childTotal.Opening
                total.PeriodDr += childTotal.PeriodDr
                total.PeriodCr += childTotal.PeriodCr
            Next
        End If

        ' Closing is recomputed from the summed parts rather than by adding the children's
        ' closings; the result is the same.
        total.Closing = total.Opening + total.PeriodDr - total.PeriodCr

        n.Opening = total.Opening
        n.PeriodDr = total.PeriodDr
        n.PeriodCr = total.PeriodCr
        n.Closing = total.Closing

        ' The key is cleared from the visiting set before memoising, so later visits take the memo
        ' path instead of the loop fallback.
        visiting.Remove(key)
        memo(key) = total
        Return total
    End Function

    ''' <summary>
    ''' Writes one row, then recurses into the sorted children only when this account is expanded.
    ''' Collapsed subtrees are left out of the HTML entirely, not hidden.
    ''' </summary>
    Private Sub AppendTrialRow(sb As StringBuilder, n As TrialNode, level As Integer, childMap As Dictionary(Of String, List(Of TrialNode)), visible As HashSet(Of String), fromDate As Date, toDate As Date, isVisibleByParent As Boolean)
        If Not visible.Contains(n.AccRef) Then
            Return
        End If

        Dim parentRef = If(n.ParentAccRef, String.Empty)
        Dim hasChildren = childMap.ContainsKey(n.AccRef)
        ' Each tree level indents the name by 16 pixels.
        Dim indentPx = level * 16
        Dim href = FinancialReportHtmlHelper.BuildAccountHref(n.AccRef, fromDate, toDate)

        ' Top rows pass True and children pass on the caller's value. So in this form's calls, no
        ' row gets the display:none style.
        sb.Append("<tr data-level='" & level.ToString(CultureInfo.InvariantCulture) & "' data-ref='" & FinancialReportHtmlHelper.HtmlEncode(n.AccRef) & "' data-parent='" & FinancialReportHtmlHelper.HtmlEncode(parentRef) & "'" & If(isVisibleByParent, "", " style='display:none'") & ">")
        sb.Append("<td>")
        If hasChildren Then
            ' The toggle shows "-" when the node is expanded and "+" when it is collapsed. Its
            ' href comes from the shared helper, which lets the click handler tell toggles apart
            ' from account links.
            sb.Append("<a class='acc-link' href='" & FinancialReportHtmlHelper.HtmlEncode(AccountingReportViewerShared.BuildNodeHref(n.AccRef)) & "' style='margin-right:6px'>" & If(_viewerState.ExpandedNodes.Contains(n.AccRef), "-", "+") & "</a>")
        End If
        ' The code links to the account detail href, built with the same period as the report.
        sb.Append("<a class='acc-link' href='" & FinancialReportHtmlHelper.HtmlEncode(href) & "'>" & FinancialReportHtmlHelper.HtmlEncode(n.ShownCode) & "</a></td>")
        sb.Append("<td><span class='indent' style='width:" & indentPx.ToString(CultureInfo.InvariantCulture) & "px'></span>" & FinancialReportHtmlHelper.HtmlEncode(n.AccName) & "</td>")
        sb.Append("<td>" & FinancialReportHtmlHelper.HtmlEncode(n.AccType) & "</td>")
        sb.Append("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.Opening) & "</td>")
        sb.Append("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.PeriodDr) & "</td>")
        sb.Append("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.PeriodCr) & "</td>")
        sb.Append("<td class='num'>" & FinancialReportHtmlHelper.FmtAmt(n.Closing) & "</td>")
        sb.AppendLine("</tr>")

        If hasChildren AndAlso _viewerState.ExpandedNodes.Contains(n.AccRef) Then
            For Each child In childMap(n.AccRef)
                AppendTrialRow(sb, child, level + 1, childMap, visible, fromDate, toDate, isVisibleByParent)
            Next
        End If
    End Sub

    Private Sub HtmlViewerControl1_LinkElementClicked(sender As Object, e As HtmlElementClickedEventArgs) Handles HtmlViewerControl1.LinkElementClicked
        Try
            ' Uses the dates currently in the pickers, which may differ from the dates the shown
            ' report was built with. LoadTrialBalance is passed so the shared handler can rebuild
            ' the page.
            Dim handled = AccountingReportViewerShared.HandleViewerLink(e.Href, e.InnerText, dtFromdate.Value.Date, dtToDate.Value.Date, _viewerState, AddressOf LoadTrialBalance)
            If handled Then Return
        Catch ex As Exception
            MsgBox("Failed to open account details: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
