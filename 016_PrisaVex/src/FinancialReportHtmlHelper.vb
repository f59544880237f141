Imports System.Globalization
Imports System.Text
Imports System.Data.SqlClient

Public Module FinancialReportHtmlHelper

    ''' <summary>
    ''' Returns arText whenever Code.default_language_master_id is not 1. If reading that setting
    ''' throws, the exception is swallowed and enText is returned.
    ''' </summary>
    Public Function L(ByVal enText As String, ByVal arText As String) As String
        Try
            If Code.default_language_master_id <> 1 Then Return arText
        Catch

        End Try
        Return enText
    End Function

    Public Function HtmlEncode(ByVal value As String) As String
        If String.IsNullOrEmpty(value) Then Return String.Empty
        ' Ampersands are replaced first. Otherwise the ampersands in the entities added afterwards
        ' would be encoded a second time, turning &lt; into &amp;lt;.
        Return value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&#39;")
    End Function

    Public Function FmtAmt(ByVal value As Decimal) As String
        ' Uses invariant culture so the output does not depend on the machine locale. For example,
        ' 1234.5 becomes "1,234.500".
        Return value.ToString("N3", CultureInfo.InvariantCulture)
    End Function

    Public Function BuildAccountHref(ByVal accRef As String, ByVal fromDate As Date, ByVal toDate As Date) As String
        Dim normalizedAccRef As String = NormalizeAccRef(accRef)
        Return "acc://" & Uri.EscapeDataString(normalizedAccRef) &
               "?from=" & fromDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) &
               "&to=" & toDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    Public Function NormalizeAccRef(ByVal value As String) As String
        ' Null becomes empty. Surrounding whitespace is trimmed.
        Dim normalized As String = (If(value, String.Empty)).Trim()
        ' Removes every trailing slash, so " 10/20// " becomes "10/20". Leading slashes are kept.
        While normalized.EndsWith("/", StringComparison.Ordinal)
            normalized = normalized.Substring(0, normalized.Length - 1)
        End While

        Return normalized
    End Function

    Public Function BuildHtmlDocument(ByVal reportTitle As String, ByVal companyName As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal bodyHtml As String, Optional ByVal orientation As String = "Portrait") As String
        Dim sb As New StringBuilder(32768)
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html><head>")
        sb.AppendLine("<meta charset='utf-8' />")
        sb.AppendLine("<meta http-equiv='X-UA-Compatible' content='IE=edge' />")
        sb.AppendLine("<meta name='viewport' content='width=device-width, initial-scale=1.0' />")
        ' Title and orientation are encoded because they are placed inside single-quoted attribute
        ' values.
        sb.AppendLine("<meta name='pdf-report-name' content='" & HtmlEncode(reportTitle) & "' />")
        sb.AppendLine("<meta name='pdf-paper' content='A4' />")
        sb.AppendLine("<meta name='pdf-orientation' content='" & HtmlEncode(orientation) & "' />")
        sb.AppendLine("<style>")
        ' The stylesheet comes from the theme manager, so report styling is not defined in this
        ' module.
        sb.AppendLine(DesignSystem.ThemeManager.BuildFinancialReportHtmlStyles())
        sb.AppendLine("</style>")
        sb.AppendLine("</head><body>")
        sb.AppendLine("<div class='band'>")
        sb.AppendLine("<div class='title'>" & HtmlEncode(companyName) & " - " & HtmlEncode(reportTitle) & "</div>")
        ' The range uses the caller's dates. The generated stamp uses the local clock at build
        ' time.
        sb.AppendLine("<div class='meta'>" & HtmlEncode(L("Date Range", "الفترة")) & ": " &
                      fromDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & " to " & toDate.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) &
                      " | " & HtmlEncode(L("Generated", "تاريخ الإصدار")) & ": " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "</div>")
        sb.AppendLine("</div>")
        ' bodyHtml is inserted without encoding. Callers must pass markup that is already encoded.
        sb.AppendLine(bodyHtml)
        sb.AppendLine("</body></html>")
        Return sb.ToString()
    End Function

    Public Function BuildEmptyHtml(ByVal message As String) As String
        Return "<html><body><div style='font-family:Tahoma;padding:20px'><h3>" & HtmlEncode(message) & "</h3></div></body></html>"
    End Function

    Public Sub OpenAccountSummary(ByVal accRef As String, ByVal fromDate As Date, ByVal toDate As Date)
        ' A blank reference opens nothing.
        If String.IsNullOrWhiteSpace(accRef) Then Return

        accRef = NormalizeAccRef(accRef)

        Dim frm As New frm_account_journal_summary_report()

        frm.Text = "Account Summary"
        frm.FromOther_Form = True
        ' Both the code box and txt_acc_ref receive the same normalized reference.
        frm.txt_code.Text = accRef
        frm.DateTimePicker1.Value = fromDate
        frm.DateTimePicker2.Value = toDate
        frm.txt_acc_ref.Text = accRef

        frm.Show()

        ' The report is loaded only after Show, using the reference just placed in txt_acc_ref.
        frm.Load_report(frm.txt_acc_ref.Text)
    End Sub


    Public Function ResolveCompanyName() As String
        Try
            ' Any failure, including an exception from connecting or querying, falls through to
            ' the "Company" fallback. The same fallback covers a missing connection, no row, or a
            ' DBNull name.
            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return "Company"
                Using cmd As New SqlCommand("SELECT TOP 1 [name] FROM company_master", con)
                    Dim val As Object = cmd.ExecuteScalar()
                    If val IsNot Nothing AndAlso val IsNot DBNull.Value Then Return Convert.ToString(val)
                End Using
            End Using
        Catch

        End Try
        Return "Company"
    End Function

End Module

''' <summary>
''' Per-viewer tree state shared between HandleViewerLink, which records clicks and requests, and
''' ApplyExpansionState, which resolves them.
''' </summary>
Public Class AccountingReportViewerState
    ''' <summary>
    ''' Holds the references of expanded nodes. Matching ignores case, so "A1" and "a1" count as one
    ''' node.
    ''' </summary>
    Public ReadOnly ExpandedNodes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public Property PendingExpandAll As Boolean
    Public Property PendingCollapseAll As Boolean
    ''' <summary>
    ''' When True, the first ApplyExpansionState call behaves as if Expand All had been clicked.
    ''' </summary>
    Public Property ExpandAllOnFirstLoad As Boolean = True
    Public Property IsFirstRender As Boolean = True
End Class

Public Module AccountingReportViewerShared

    ''' <summary>
    ''' Priority order: an explicit parent that exists in the set and is not the node itself, then
    ''' the longest ancestor prefix found in the set, else empty. With no set at all, the normalized
    ''' explicit parent is returned unchecked.
    ''' </summary>
    Public Function ResolveParentAccRef(ByVal accRef As String, ByVal parentAccRef As String, ByVal existingRefs As ISet(Of String)) As String
        Dim normalizedRef As String = FinancialReportHtmlHelper.NormalizeAccRef(accRef)
        Dim normalizedParentRef As String = FinancialReportHtmlHelper.NormalizeAccRef(parentAccRef)

        If String.IsNullOrWhiteSpace(normalizedRef) Then Return String.Empty
        If existingRefs Is Nothing Then Return normalizedParentRef

        If Not String.IsNullOrWhiteSpace(normalizedParentRef) AndAlso
           Not normalizedParentRef.Equals(normalizedRef, StringComparison.OrdinalIgnoreCase) AndAlso
           existingRefs.Contains(normalizedParentRef) Then
            Return normalizedParentRef
        End If

        ' Slashed references climb one segment at a time. For "1/2/3" it tries "1/2", then "1". A
        ' prefix ending at index 0 is never tried.
        If normalizedRef.Contains("/") Then
            Dim lastSlashIdx As Integer = normalizedRef.LastIndexOf("/"c)
            While lastSlashIdx > 0
                Dim candidate As String = normalizedRef.Substring(0, lastSlashIdx)
                If existingRefs.Contains(candidate) Then Return candidate
                lastSlashIdx = normalizedRef.LastIndexOf("/"c, lastSlashIdx - 1)
            End While
        Else
            ' Unslashed references are treated as numeric codes and shortened one character at a
            ' time. For "1101" it tries "110", "11", then "1".
            Dim parentNumericLength As Integer = normalizedRef.Length - 1
            For candidateLength As Integer = parentNumericLength To 1 Step -1
                Dim candidate As String = normalizedRef.Substring(0, candidateLength)
                If existingRefs.Contains(candidate) Then Return candidate
            Next
        End If

        Return String.Empty
    End Function

    Public Function BuildExpandCollapseToolbarHtml() As String
        ' The two hrefs decode to the reserved refs that HandleViewerLink treats as expand-all and
        ' collapse-all rather than as node toggles.
        Return "<div style='margin:0 0 10px 0'>" &
               "<a class='acc-link' href='node://__expandall__' style='display:inline-block;padding:5px 12px;margin-right:6px;border:1px solid #94a3b8;background:#f8fafc;text-decoration:none;'>" &
               FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Expand All", "توسيع الكل")) &
               "</a>" &
               "<a class='acc-link' href='node://__collapseall__' style='display:inline-block;padding:5px 12px;border:1px solid #94a3b8;background:#f8fafc;text-decoration:none;'>" &
               FinancialReportHtmlHelper.HtmlEncode(FinancialReportHtmlHelper.L("Collapse All", "طي الكل")) &
               "</a></div>"
    End Function

    Public Function BuildNodeHref(ByVal accRef As String) As String
        Return "node://" & Uri.EscapeDataString(FinancialReportHtmlHelper.NormalizeAccRef(accRef))
    End Function

    Public Function ParseNodeHref(ByVal href As String) As String
        If String.IsNullOrWhiteSpace(href) Then Return String.Empty
        ' Anything that is not a node link yields an empty string instead of throwing.
        If Not href.StartsWith("node://", StringComparison.OrdinalIgnoreCase) Then Return String.Empty
        Return FinancialReportHtmlHelper.NormalizeAccRef(Uri.UnescapeDataString(href.Substring(Len("node://"))))
    End Function

    Public Sub ParseAccHref(ByVal href As String, ByRef accRef As String, ByRef fromDate As Date, ByRef toDate As Date)
        Dim payload As String = href.Substring(Len("acc://"))
        Dim separatorIndex As Integer = payload.IndexOf("?"c)
        If separatorIndex > -1 Then
            accRef = Uri.UnescapeDataString(payload.Substring(0, separatorIndex))
            Dim query As String = payload.Substring(separatorIndex + 1)
            Dim pairs As String() = query.Split("&"c)
            For Each pair As String In pairs
                Dim parts As String() = pair.Split("="c)
                ' Skips pairs that do not have exactly one "=", and ignores unknown keys.
                If parts.Length <> 2 Then Continue For
                Dim key As String = parts(0).ToLowerInvariant()
                Dim value As String = Uri.UnescapeDataString(parts(1))
                Dim parsedDate As Date
                ' Dates that are missing or not in yyyy-MM-dd form leave the caller's ByRef values
                ' unchanged. The reference, however, is always replaced from the payload.
                If key = "from" AndAlso Date.TryParseExact(value, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsedDate) Then fromDate = parsedDate
                If key = "to" AndAlso Date.TryParseExact(value, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, parsedDate) Then toDate = parsedDate
            Next
        Else
            accRef = Uri.UnescapeDataString(payload)
        End If
        accRef = FinancialReportHtmlHelper.NormalizeAccRef(accRef)
    End Sub

    Public Sub ApplyExpansionState(ByVal state As AccountingReportViewerState, ByVal expandableNodeRefs As IEnumerable(Of String))
        If state Is Nothing Then Return

        ' Only the very first call can trigger the automatic expand-all. IsFirstRender is cleared
        ' below.
        If state.IsFirstRender AndAlso state.ExpandAllOnFirstLoad Then
            state.PendingExpandAll = True
        End If

        ' If both flags are set, expand wins over collapse.
        If state.PendingExpandAll Then
            state.ExpandedNodes.Clear()
            If expandableNodeRefs IsNot Nothing Then
                For Each accRef As String In expandableNodeRefs
                    ' Refs are added as supplied, not normalized. Callers should pass them in the
                    ' same form BuildNodeHref and ParseNodeHref produce, or the toggles will not
                    ' match.
                    If Not String.IsNullOrWhiteSpace(accRef) Then state.ExpandedNodes.Add(accRef)
                Next
            End If
        ElseIf state.PendingCollapseAll Then
            state.ExpandedNodes.Clear()
        End If

        ' Requests are one-shot: each takes effect on this call only.
        state.PendingExpandAll = False
        state.PendingCollapseAll = False
        state.IsFirstRender = False
    End Sub

    Public Function HandleViewerLink(ByVal href As String,
                                     ByVal innerText As String,
                                     ByVal fromDate As Date,
                                     ByVal toDate As Date,
                                     ByVal state As AccountingReportViewerState,
                                     ByVal reloadAction As Action) As Boolean
        ' Returns True when the link was handled here (node or acc), False so the caller can deal
        ' with any other link.
        If String.IsNullOrWhiteSpace(href) Then Return False

        If href.StartsWith("node://", StringComparison.OrdinalIgnoreCase) Then
            Dim rawRef As String = ParseNodeHref(href)
            ' A node link with an empty reference counts as handled but changes nothing and skips
            ' the reload.
            If String.IsNullOrWhiteSpace(rawRef) Then Return True

            If rawRef.Equals("__expandall__", StringComparison.OrdinalIgnoreCase) Then
                state.PendingExpandAll = True
                state.PendingCollapseAll = False
            ElseIf rawRef.Equals("__collapseall__", StringComparison.OrdinalIgnoreCase) Then
                state.PendingCollapseAll = True
                state.PendingExpandAll = False
            Else
                ' Clicking an ordinary node toggles it: an expanded node collapses, a collapsed
                ' one expands.
                If state.ExpandedNodes.Contains(rawRef) Then
                    state.ExpandedNodes.Remove(rawRef)
                Else
                    state.ExpandedNodes.Add(rawRef)
                End If
            End If

            ' State is changed before the reload so the re-render can see it. state must not be
            ' Nothing on this path, since it is used without a check.
            If reloadAction IsNot Nothing Then reloadAction.Invoke()
            Return True
        End If

        If href.StartsWith("acc://", StringComparison.OrdinalIgnoreCase) Then
            Dim resolvedAccRef As String = innerText
            ' The viewer's dates are the defaults, kept when the link's query lacks valid from or
            ' to values.
            Dim resolvedFromDate As Date = fromDate
            Dim resolvedToDate As Date = toDate
            ParseAccHref(href, resolvedAccRef, resolvedFromDate, resolvedToDate)
            resolvedAccRef = FinancialReportHtmlHelper.NormalizeAccRef(resolvedAccRef)

            FinancialReportHtmlHelper.OpenAccountSummary(resolvedAccRef, resolvedFromDate, resolvedToDate)
            Return True
        End If

        Return False
    End Function

End Module
