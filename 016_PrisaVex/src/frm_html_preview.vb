' Shows an HTML report in a WebBrowser control and lets the user zoom, print, export it to PDF or
' Excel, hide zero-balance rows and send it to a POS printer. Every zoom change goes through
' ApplyPreviewZoom, which sends the optical-zoom command to the browser's ActiveX object and
' records the applied percent for the status bar. Fit view first resets to 100%, measures the
' content width and then applies the percent that fits the control. The fit button and the zoom
' combo are kept in step, and _isUpdatingZoomCombo stops the combo's own event from firing while
' code selects an entry. PDF export and POS printing take page settings from meta tags and a CSS
' @page rule in the HTML. Excel export parses every table with regular expressions and writes the
' rows to one OpenXML sheet.
Imports System.Net
Imports System.Web
Imports GreenTechPrint
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.IO
Imports System.Globalization
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Text.RegularExpressions

Public Class frm_html_preview
    ''' <summary>
    ''' Every zoom percent is clamped to 10..500 by ParseZoomPercent, CalculateFitViewZoomPercent,
    ''' ApplyPreviewZoom and SetZoomComboText, so no path can send the browser a value outside this
    ''' range.
    ''' </summary>
    Private Const BrowserZoomActualPercent As Integer = 100
    Private Const BrowserZoomMinimumPercent As Integer = 10
    Private Const BrowserZoomMaximumPercent As Integer = 500
    ''' <summary>
    ''' Subtracted from the browser's client width when fitting, leaving room for the scroll bar and
    ''' margins; a client width of 848 gives a usable viewport of 800.
    ''' </summary>
    Private Const BrowserZoomHorizontalPadding As Integer = 48
    ''' <summary>
    ''' Containers narrower than this many pixels are ignored when GetPreviewContentWidth looks for
    ''' the widest content block.
    ''' </summary>
    Private Const MinimumFitContentWidth As Integer = 80
    ''' <summary>
    ''' The command id and the execution option passed to ExecWB in ApplyPreviewZoom; option 2 asks
    ''' the browser to apply the zoom without showing any prompt.
    ''' </summary>
    Private Const OleCmdIdOpticalZoom As Integer = 63
    Private Const OleCmdExecOptDontPromptUser As Integer = 2
    ''' <summary>
    ''' Holds the last percent that ExecWB accepted; UpdateZoomStatus reads it, and it starts at 100
    ''' so the status is correct before any document loads.
    ''' </summary>
    Private _currentPreviewZoomPercent As Integer = BrowserZoomActualPercent
    ''' <summary>
    ''' Set to True while code changes cboZoom, so cboZoom_SelectedIndexChanged returns at once
    ''' instead of treating the change as a user choice.
    ''' </summary>
    Private _isUpdatingZoomCombo As Boolean = False
    ''' <summary>
    ''' Set only after InitialZoomPercent has been applied without error, so a failed attempt is
    ''' retried on the next DocumentCompleted and a later navigation does not reset a zoom the user
    ''' has chosen.
    ''' </summary>
    Private _initialZoomApplied As Boolean = False
    ' Add a public property to allow custom zoom level before showing the form
    Public Property InitialZoomPercent As Integer = BrowserZoomActualPercent

    ''' <summary>
    ''' Fills and selects the combo from InitialZoomPercent before any document exists; the zoom
    ''' itself waits for DocumentCompleted, because ExecWB needs a loaded page.
    ''' </summary>
    Private Sub frm_html_preview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitializeZoomSelector()
        UpdateZoomStatus()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' Taken before the Try so that the Finally block knows whether fit view must be restored,
        ' even after the early Return or an exception.
        Dim hadFitView As Boolean = IsFitViewEnabled()

        Try
            If WebBrowser1.Document Is Nothing Then
                Code.MsgBox("No document loaded.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Return
            End If

            ' Drops to 100% with updateStatus False, so the combo and status keep showing fit view
            ' while the print preview lays the page out at its natural size.
            If hadFitView Then
                ApplyPreviewZoom(BrowserZoomActualPercent, False)
            End If

            WebBrowser1.ShowPrintPreviewDialog()
        Catch ex As Exception
            Code.MsgBox("Print preview error: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        Finally
            ' Runs on every exit path, including "No document loaded", where TryApplyFitViewZoom
            ' only writes a status message.
            If hadFitView Then
                TryApplyFitViewZoom()
            End If
        End Try
    End Sub

    Private Sub btnFitView_Click(sender As Object, e As EventArgs) Handles btnFitView.Click
        Try
            ' Branches on the button's checked state after the click. Checked gives fit view;
            ' unchecked returns to 100% and updates the combo to "100%".
            If btnFitView.Checked Then
                ApplyFitViewZoom()
            Else
                ApplyPreviewZoom(BrowserZoomActualPercent)
            End If
        Catch ex As Exception
            ' On failure the button is unchecked, so the toolbar never shows fit view as active
            ' when the fit zoom was not applied.
            btnFitView.Checked = False
            Code.MsgBox("Fit view error: " & ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub

    Private Sub btn_action_Click(sender As Object, e As EventArgs) Handles btn_action.Click
        Try
            Dim doc = WebBrowser1.Document
            If doc Is Nothing Then
                Code.MsgBox("No document loaded.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Return
            End If

            ' Hides each row whose id is "row" plus a suffix and whose matching "balance" plus the
            ' same suffix element reads as zero. A row with id "row12" is paired with "balance12",
            ' and a text of "0.00" hides that row.
            Dim rows = doc.GetElementsByTagName("tr")
            For Each row As HtmlElement In rows
                Dim id = If(row.Id, "").Trim()
                If id.StartsWith("row", StringComparison.OrdinalIgnoreCase) Then
                    Dim idx = id.Substring(3)
                    Dim balEl = doc.GetElementById("balance" & idx)
                    ' Rows without a matching balance element stay visible; rows whose ids do not
                    ' start with "row" are never looked at.
                    If balEl Is Nothing Then Continue For
                    ' SafeToDouble returns 0 for empty or unparseable text, so a balance cell
                    ' holding a dash or a word also hides its row.
                    Dim v = SafeToDouble(If(balEl.InnerText, "0"))
                    If v = 0.0 Then
                        row.Style = "display:none"
                    End If
                End If
            Next
        Catch ex As Exception
            Code.MsgBox("Hide rows error: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Tries the invariant culture first and the user's culture second, and returns 0 when both
    ''' fail. "1,234.50" gives 1234.5 from the first attempt; null, blank or unreadable text gives
    ''' 0.
    ''' </summary>
    Private Shared Function SafeToDouble(s As String) As Double
        If String.IsNullOrWhiteSpace(s) Then Return 0.0
        Dim invariant As Double
        If Double.TryParse(s.Trim(), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, invariant) Then
            Return invariant
        End If
        Dim currentCulture As Double
        If Double.TryParse(s.Trim(), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, currentCulture) Then
            Return currentCulture
        End If
        Return 0.0
    End Function

    Private Sub WebBrowser1_ProgressChanged(sender As Object, e As WebBrowserProgressChangedEventArgs) Handles WebBrowser1.ProgressChanged

    End Sub

    ''' <summary>
    ''' Fit view takes priority on every load. Otherwise InitialZoomPercent is applied once, and any
    ''' failure only reaches the status label, so loading never shows a message box.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        If IsFitViewEnabled() Then
            TryApplyFitViewZoom()
        ElseIf Not _initialZoomApplied Then
            Try
                ApplyPreviewZoom(InitialZoomPercent)
                _initialZoomApplied = True
            Catch ex As Exception
                ReportStatus("Zoom unavailable: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The fit is recomputed only when the document is complete, because the element sizes it
    ''' measures are not reliable during loading.
    ''' </summary>
    Private Sub WebBrowser1_Resize(sender As Object, e As EventArgs) Handles WebBrowser1.Resize
        If Not IsFitViewEnabled() Then Return
        If WebBrowser1.ReadyState = WebBrowserReadyState.Complete Then
            TryApplyFitViewZoom()
        End If
    End Sub

    Private Sub btnPrintDialog_Click(sender As Object, e As EventArgs) Handles btnPrintDialog.Click
        ' Same restore pattern as the print preview button: leave fit view for the dialog and
        ' re-fit in Finally.
        Dim hadFitView As Boolean = IsFitViewEnabled()

        Try
            If WebBrowser1.Document Is Nothing Then
                Code.MsgBox("No document loaded for printing.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Return
            End If

            If hadFitView Then
                ApplyPreviewZoom(BrowserZoomActualPercent, False)
            End If

            WebBrowser1.ShowPrintDialog()
        Catch ex As Exception
            Code.MsgBox("Print dialog error: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        Finally
            If hadFitView Then
                TryApplyFitViewZoom()
            End If
        End Try
    End Sub

    Private Sub cboZoom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboZoom.SelectedIndexChanged
        ' Returns early when SetZoomComboText or InitializeZoomSelector changed the selection,
        ' which would otherwise start a second zoom while one is in progress.
        If _isUpdatingZoomCombo Then Return

        Try
            Dim selectedZoomText = Convert.ToString(cboZoom.SelectedItem)
            ' The button is checked before fitting, so that SetZoomComboText inside
            ' ApplyPreviewZoom selects "Fit" and the status reads "Fit view N%".
            If String.Equals(selectedZoomText, "Fit", StringComparison.OrdinalIgnoreCase) Then
                btnFitView.Checked = True
                ApplyFitViewZoom()
                Return
            End If

            Dim selectedZoomPercent = ParseZoomPercent(selectedZoomText)
            ' ParseZoomPercent returns 0 for text it cannot read, and such a selection is ignored.
            If selectedZoomPercent <= 0 Then Return

            ' Unchecked before the zoom call; otherwise SetZoomComboText would see fit view on and
            ' jump the combo back to "Fit".
            btnFitView.Checked = False
            ApplyPreviewZoom(selectedZoomPercent)
        Catch ex As Exception
            Code.MsgBox("Zoom error: " & ex.Message, Nothing, Nothing, vbExclamation, vbOKOnly)
        End Try
    End Sub


    Private Sub btnExportPdf_Click(sender As Object, e As EventArgs) Handles btnExportPdf.Click
        Try
            ' DocumentText is the loaded HTML source, which both the PDF renderer and
            ' BuildPdfSettingsFromHtml receive.
            Dim html As String = WebBrowser1.DocumentText
            If String.IsNullOrWhiteSpace(html) Then
                Code.MsgBox("No HTML content to export.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Return
            End If

            Using dialog As New SaveFileDialog()
                dialog.Filter = "PDF File (*.pdf)|*.pdf"
                dialog.FileName = BuildDefaultExportFileName("pdf")
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Return


                ' Shown only after the user confirms the dialog, but the Finally block hides it on
                ' every path, including a cancel, which also resets the status to "Ready".
                ShowExportProgress("Exporting PDF...")

                ' Renders to the chosen file with page settings read from the HTML; the last
                ' argument is passed on unchanged to RenderPDF.
                Dim resultPath As String = GreenTechPrint.WkHtmlToPdfPrinter.RenderPDF(
                    html,
                    dialog.FileName,
                    BuildPdfSettingsFromHtml(html),
                    180000)

                ' A missing or blank result path, or no file at that path, is turned into an
                ' exception so that the Catch block reports it as a failure.
                If String.IsNullOrWhiteSpace(resultPath) OrElse Not System.IO.File.Exists(resultPath) Then
                    Throw New Exception("PDF file was not generated.")
                End If

                Code.MsgBox("PDF exported: " & dialog.FileName, Nothing, Nothing, vbInformation, vbOKOnly)
            End Using

        Catch ex As Exception

            Code.MsgBox("Export PDF failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        Finally
            HideExportProgress()
        End Try
    End Sub

    Private Function IsFitViewEnabled() As Boolean
        ' Checks for Nothing because this runs from browser events that can fire before or after
        ' the toolbar exists.
        Return btnFitView IsNot Nothing AndAlso btnFitView.Checked
    End Function

    Private Sub InitializeZoomSelector()
        If cboZoom Is Nothing Then Return

        _isUpdatingZoomCombo = True
        Try
            ' Entries are added only when the list is empty, so a second call does not duplicate
            ' them; later custom percents come from SetZoomComboText.
            If cboZoom.Items.Count = 0 Then
                cboZoom.Items.AddRange(New Object() {"Fit", "50%", "75%", "100%", "125%", "150%", "200%", "300%"})
            End If

            ' DropDownList lets the user pick only listed items, which is why SetZoomComboText
            ' adds any percent missing from the list before selecting it.
            cboZoom.DropDownStyle = ComboBoxStyle.DropDownList
            SetZoomComboText(InitialZoomPercent)
        Finally
            _isUpdatingZoomCombo = False
        End Try
    End Sub

    ''' <summary>
    ''' Strips "%" and clamps to 10..500; it returns 0 for blank or non-integer text such as "Fit".
    ''' "125%" gives 125, "5%" gives 10 and "900" gives 500.
    ''' </summary>
    Private Shared Function ParseZoomPercent(zoomText As String) As Integer
        If String.IsNullOrWhiteSpace(zoomText) Then Return 0

        Dim numericText = zoomText.Replace("%", String.Empty).Trim()
        Dim zoomPercent As Integer
        If Not Integer.TryParse(numericText, zoomPercent) Then Return 0

        Return System.Math.Max(BrowserZoomMinimumPercent, System.Math.Min(BrowserZoomMaximumPercent, zoomPercent))
    End Function

    ''' <summary>
    ''' Turns any zoom failure into status text, for callers such as event handlers and Finally
    ''' blocks, where a message box would interrupt the user.
    ''' </summary>
    Private Sub TryApplyFitViewZoom()
        Try
            ApplyFitViewZoom()
        Catch ex As Exception
            ReportStatus("Fit view unavailable: " & ex.Message)
        End Try
    End Sub

    Private Sub ApplyFitViewZoom()
        If WebBrowser1.Document Is Nothing OrElse WebBrowser1.Document.Body Is Nothing Then
            ReportStatus("No document loaded.")
            Return
        End If

        ' Reset the DOM CSS zoom first so GetPreviewContentWidth() always
        ' measures the true natural content width. A previous CSS zoom would
        ' cause the scrollWidth reported by HtmlDocument to stay at the
        ' current/zoomed value, producing a wrong fit percentage.
        ApplyPreviewZoom(BrowserZoomActualPercent, False)

        ' This second call uses the default updateStatus, so the combo shows "Fit" and the status
        ' label shows the new percent.
        ApplyPreviewZoom(CalculateFitViewZoomPercent())
    End Sub

    ''' <summary>
    ''' Divides the usable viewport by the content width. With a client width of 848, the viewport
    ''' is 800; content 1000 wide gives 80%, content 1200 wide gives 67% (66.67 rounded by CInt) and
    ''' content 100 wide gives 800, clamped to 500.
    ''' </summary>
    Private Function CalculateFitViewZoomPercent() As Integer
        Dim viewportWidth As Integer = System.Math.Max(1, WebBrowser1.ClientSize.Width - BrowserZoomHorizontalPadding)
        Dim contentWidth As Integer = GetPreviewContentWidth()
        ' With no document or body, the measured width is 0 and actual size is kept, which avoids
        ' dividing by zero.
        If contentWidth <= 0 Then Return BrowserZoomActualPercent

        Dim zoomPercent As Integer = CInt((viewportWidth / CDbl(contentWidth)) * 100.0R)
        Return System.Math.Max(BrowserZoomMinimumPercent, System.Math.Min(BrowserZoomMaximumPercent, zoomPercent))
    End Function

    ''' <summary>
    ''' Uses the body width when the page overflows the control; otherwise it uses the largest
    ''' container that fits, so that a narrow report centred in a wide body is zoomed up to fill the
    ''' view.
    ''' </summary>
    Private Function GetPreviewContentWidth() As Integer
        Dim doc = WebBrowser1.Document
        If doc Is Nothing OrElse doc.Body Is Nothing Then Return 0

        Dim clientWidth As Integer = System.Math.Max(1, WebBrowser1.ClientSize.Width)
        Dim bodyWidth As Integer = GetElementContentWidth(doc.Body)
        ' Despite its name, this keeps the largest width among containers that fit inside the
        ' control.
        Dim narrowestContainerWidth As Integer = 0

        ' Intentionally excluded from this list:
        '   "td", "th" – their scrollWidth is larger than their visible size when
        '                text is clipped, so they would inflate the reported width.
        '   "tr", "tbody", "thead" – they span the entire table width; never useful
        '                            as a narrowest-container measurement.
        ' These elements are still covered by the overall bodyWidth measurement.
        For Each selector As String In {"main", "article", "section", "div", "table"}
            Dim elements = doc.GetElementsByTagName(selector)
            If elements Is Nothing Then Continue For

            For Each element As HtmlElement In elements
                Dim elementWidth As Integer = GetElementContentWidth(element)
                ' Tiny elements such as spacers are skipped, so they cannot set the fit width.
                If elementWidth < MinimumFitContentWidth Then Continue For
                ' A container wider than the client minus 16 counts as overflow and raises
                ' bodyWidth instead of being a candidate. With a client 900 wide, a table 1200
                ' wide makes bodyWidth 1200.
                If elementWidth > clientWidth - 16 Then
                    bodyWidth = System.Math.Max(bodyWidth, elementWidth)
                    Continue For
                End If
                narrowestContainerWidth = System.Math.Max(narrowestContainerWidth, elementWidth)
            Next
        Next

        ' Overflow wins first. With client 900, a body of 900, a div of 600 and a table of 700,
        ' the result is 700; if the table were 1200, the result would be 1200.
        If bodyWidth > clientWidth + 16 Then Return bodyWidth
        If narrowestContainerWidth > 0 Then Return narrowestContainerWidth
        Return bodyWidth
    End Function

    ''' <summary>
    ''' Takes the larger of the scroll width, which includes content that overflows, and the offset
    ''' width, which includes padding and borders; Nothing gives 0.
    ''' </summary>
    Private Shared Function GetElementContentWidth(element As HtmlElement) As Integer
        If element Is Nothing Then Return 0

        Dim width As Integer = 0
        width = System.Math.Max(width, element.ScrollRectangle.Width)
        width = System.Math.Max(width, element.OffsetRectangle.Width)

        Return width
    End Function

    Private Sub ApplyPreviewZoom(zoomPercent As Integer, Optional updateStatus As Boolean = True)
        ' Clamped again here, so that callers may pass any integer, such as a raw fit result.
        Dim safeZoomPercent As Integer = System.Math.Max(BrowserZoomMinimumPercent, System.Math.Min(BrowserZoomMaximumPercent, zoomPercent))
        Dim activeX = WebBrowser1.ActiveXInstance
        ' ActiveXInstance is Nothing before the browser's COM object exists. The exception is
        ' caught by each caller: TryApplyFitViewZoom, the DocumentCompleted handler or a click
        ' handler's Catch block.
        If activeX Is Nothing Then Throw New InvalidOperationException("Preview browser is not ready.")

        ' ExecWB is called through late-bound reflection on the COM object, so a failure there
        ' comes back as an exception from InvokeMember.
        activeX.GetType().InvokeMember(
            "ExecWB",
            BindingFlags.InvokeMethod,
            Nothing,
            activeX,
            New Object() {OleCmdIdOpticalZoom, OleCmdExecOptDontPromptUser, safeZoomPercent, IntPtr.Zero})

        ' Recorded only after ExecWB returns without throwing, so the status never shows a zoom
        ' that was not applied.
        _currentPreviewZoomPercent = safeZoomPercent

        ' Callers pass False for temporary resets, such as before printing or before measuring, so
        ' that the combo and label do not flicker to 100%.
        If updateStatus Then
            SetZoomComboText(safeZoomPercent)
            UpdateZoomStatus()
        End If
    End Sub


    Private Sub UpdateZoomStatus()
        ' Produces text such as "Fit view 80%" or "Zoom 125%"; the invariant culture keeps the
        ' digits free of local formatting.
        If IsFitViewEnabled() Then
            ReportStatus("Fit view " & _currentPreviewZoomPercent.ToString(CultureInfo.InvariantCulture) & "%")
        Else
            ReportStatus("Zoom " & _currentPreviewZoomPercent.ToString(CultureInfo.InvariantCulture) & "%")
        End If
    End Sub

    Private Sub SetZoomComboText(zoomPercent As Integer)
        If cboZoom Is Nothing Then Return

        ' The guard flag is cleared in Finally, including after the early Return in the fit-view
        ' branch.
        _isUpdatingZoomCombo = True
        Try
            ' In fit view the combo always shows "Fit", whatever percent was applied.
            If IsFitViewEnabled() Then
                cboZoom.SelectedItem = "Fit"
                Return
            End If

            Dim zoomText As String = System.Math.Max(BrowserZoomMinimumPercent, System.Math.Min(BrowserZoomMaximumPercent, zoomPercent)).ToString(CultureInfo.InvariantCulture) & "%"
            ' A value of 90 becomes "90%"; if that text is not already an item, it is added before
            ' it is selected.
            If cboZoom.Items.Contains(zoomText) Then
                cboZoom.SelectedItem = zoomText
            Else
                ' Percentages not in the list, such as a clamped value or a custom initial zoom,
                ' are added to the list and selected, because the drop-down-list style cannot show
                ' free text.
                cboZoom.Items.Add(zoomText)
                cboZoom.SelectedItem = zoomText
            End If
        Finally
            _isUpdatingZoomCombo = False
        End Try
    End Sub


    ''' <summary>
    ''' Reads printer settings from the first row of the "Posmaster" table in Code.PosDataSet and
    ''' exits without a message if that table is missing or empty.
    ''' </summary>
    Private Sub btnThermalPrint_Click(sender As Object, e As EventArgs) Handles btnThermalPrint.Click
        Try
            Dim pos As DataRow = Nothing
            Dim paperSize As String = "Roll"
            Dim printerName As String = ""
            Dim a4PrinterName As String = ""
            Dim showPreview As Boolean = False

            If Code.PosDataSet Is Nothing Then Exit Sub
            If Not Code.PosDataSet.Tables.Contains("Posmaster") Then Exit Sub
            If Code.PosDataSet.Tables("Posmaster").Rows.Count = 0 Then Exit Sub

            Dim tempPrinterName As String = ""
            pos = Code.PosDataSet.Tables("Posmaster").Rows(0)

            ' Each column is read only if it exists and is not DBNull, so an older table layout
            ' falls back to the defaults declared above.
            If pos.Table.Columns.Contains("papper_size") AndAlso Not IsDBNull(pos("papper_size")) Then
                paperSize = pos("papper_size").ToString()
            End If

            If pos.Table.Columns.Contains("printer_name") AndAlso Not IsDBNull(pos("printer_name")) Then
                tempPrinterName = pos("printer_name").ToString()
            End If

            If pos.Table.Columns.Contains("a4_printer_name") AndAlso Not IsDBNull(pos("a4_printer_name")) Then
                a4PrinterName = pos("a4_printer_name").ToString()
            End If
            ' printer_name is the only required setting; when it is blank the user is told and
            ' nothing is printed.
            If String.IsNullOrWhiteSpace(tempPrinterName) Then
                Code.MsgBox("No printer assigned for this POS.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Exit Sub
            End If
            Dim html As String = WebBrowser1.DocumentText
            If String.IsNullOrWhiteSpace(html) Then
                Code.MsgBox("No HTML content to print.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Return
            End If

            ' Sends the current HTML, with page settings derived from its meta tags and @page
            ' rule, to the POS printer named in Posmaster; the remaining arguments are passed on
            ' unchanged to RenderAndPrint.
            GreenTechPrint.WkHtmlToPdfPrinter.RenderAndPrint(
                html,
                tempPrinterName,
                "",
                BuildPdfSettingsFromHtml(html),
                True,
                180000,
                60000)


        Catch ex As Exception
            Code.MsgBox("Thermal print error: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub


    Private Sub ReportProgress(p As Integer)
        If Me.IsDisposed OrElse ProgressBar1 Is Nothing Then Return
        ' Clamped to 0..100 because the ProgressBar throws when Value falls outside its range.
        Dim v As Integer = System.Math.Max(0, System.Math.Min(100, p))
        ' The Excel export may call this from any thread, so off-thread calls are queued to the UI
        ' thread with BeginInvoke; the clamped value is captured in v before queuing.
        If Me.InvokeRequired Then
            Me.BeginInvoke(DirectCast(Sub() ProgressBar1.Value = v, MethodInvoker))
        Else
            ProgressBar1.Value = v
        End If
    End Sub

    Private Sub ReportStatus(s As String)
        If Me.IsDisposed OrElse lblStatus Is Nothing Then Return
        If Me.InvokeRequired Then
            ' Same marshalling as ReportProgress. Calls after the form is disposed are dropped, so
            ' a late callback cannot touch a destroyed control.
            Me.BeginInvoke(DirectCast(Sub() lblStatus.Text = s, MethodInvoker))
        Else
            lblStatus.Text = s
        End If
    End Sub

    Private Sub ShowExportProgress(statusText As String)
        If ProgressBar1 IsNot Nothing Then
            ' Marquee style is used because PDF rendering reports no percent.
            ProgressBar1.Visible = True
            ProgressBar1.Style = ProgressBarStyle.Marquee
        End If

        ReportStatus(statusText)
        ' Refresh and DoEvents let the status text paint before the blocking render call keeps the
        ' UI thread busy.
        StatusStrip1.Refresh()
        Application.DoEvents()
    End Sub


    Private Sub HideExportProgress()
        If ProgressBar1 IsNot Nothing Then
            ' Returns the bar to Blocks style and to 0, so that the Excel export, which sets Value
            ' directly, starts from a plain bar.
            ProgressBar1.Style = ProgressBarStyle.Blocks
            ProgressBar1.Visible = False
            ProgressBar1.Value = 0
        End If

        ReportStatus("Ready")
        StatusStrip1.Refresh()
        Application.DoEvents()
    End Sub


    Private Function BuildDefaultExportFileName(extensionText As String) As String
        ' Uses the document title when a document is loaded and the form caption otherwise, with
        ' "Report" for a blank name.
        Dim baseName As String = If(WebBrowser1 IsNot Nothing AndAlso WebBrowser1.Document IsNot Nothing, WebBrowser1.DocumentTitle, Me.Text)
        If String.IsNullOrWhiteSpace(baseName) Then baseName = "Report"

        ' Replaces characters that are not allowed in file names. A title of "Sales/Q1" becomes
        ' "Sales_Q1".
        For Each invalidChar In System.IO.Path.GetInvalidFileNameChars()
            baseName = baseName.Replace(invalidChar, "_"c)
        Next

        ' Appends a yyyyMMdd_HHmm timestamp and the extension; a leading dot is trimmed, so "pdf"
        ' and ".pdf" give the same name.
        Return baseName.Trim() & "_" & Date.Now.ToString("yyyyMMdd_HHmm", System.Globalization.CultureInfo.InvariantCulture) & "." & extensionText.TrimStart("."c)
    End Function


    Private Function BuildPdfSettingsFromHtml(html As String) As GreenTechPrint.WkhtmlSettings
        ' The defaults are A4 portrait with no custom width or height; each later step overrides
        ' them in order: the meta tags, then the CSS @page size, then the A4 minimum or the
        ' POS-width settings.
        Dim settings As New GreenTechPrint.WkhtmlSettings With {
            .PageSize = "A4",
            .Orientation = "Portrait",
            .PageWidth = String.Empty,
            .PageHeight = String.Empty
        }

        ' Track if we have explicit custom size
        Dim hasCustomSize As Boolean = False

        ' First try to get values from meta tags (these are explicit)
        Dim paper As String = GetMetaValue(html, "pdf-paper")
        ' Each meta value is the trimmed content of a meta tag with that name, or empty if no such
        ' tag is found, so an empty value leaves the default in place.
        Dim orientation As String = GetMetaValue(html, "pdf-orientation")
        Dim pdfWidth As String = GetMetaValue(html, "pdf-width")
        Dim pdfHeight As String = GetMetaValue(html, "pdf-height")

        ' Apply meta tag values if they exist
        If Not String.IsNullOrWhiteSpace(paper) Then
            settings.PageSize = paper
        End If

        If Not String.IsNullOrWhiteSpace(orientation) Then
            settings.Orientation = orientation
        End If

        ' If meta tags have explicit width/height, they take precedence
        If Not String.IsNullOrWhiteSpace(pdfWidth) Then
            ' An explicit width or height clears the named paper size, so that the renderer uses
            ' the custom dimensions.
            settings.PageSize = Nothing
            settings.PageWidth = pdfWidth
            hasCustomSize = True
        End If

        If Not String.IsNullOrWhiteSpace(pdfHeight) Then
            settings.PageSize = Nothing
            settings.PageHeight = pdfHeight
            hasCustomSize = True
        End If

        ' Values from a CSS @page size rule are applied after the meta tags
        Dim cssPageSize As Match = Regex.Match(html, "@page\s*{[^}]*size\s*:\s*([^;}{]+)", RegexOptions.IgnoreCase)

        ' The regex captures the first @page block's size value up to ";" or "}". For "@page {
        ' size: 80mm auto; }" it captures "80mm auto".
        If cssPageSize.Success Then
            ' The size value is split on spaces and tabs, and each token is classified in the
            ' order it appears.
            Dim sizeTokens As String() = cssPageSize.Groups(1).Value.Trim().Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim cssWidthSet As Boolean = False
            For Each token As String In sizeTokens
                Dim t As String = token.Trim()
                If String.IsNullOrWhiteSpace(t) Then Continue For

                If t.Equals("auto", StringComparison.OrdinalIgnoreCase) Then
                    ' "auto" clears the height only once a custom size is known. In "80mm auto",
                    ' "80mm" sets the width first, so the height ends empty and the POS-width
                    ' branch below can apply.
                    If hasCustomSize Then settings.PageHeight = String.Empty
                    Continue For
                End If

                If t.Equals("landscape", StringComparison.OrdinalIgnoreCase) OrElse
                   t.Equals("portrait", StringComparison.OrdinalIgnoreCase) Then
                    ' ToTitleCase on lower-case text gives "Landscape" or "Portrait", the same
                    ' form as the default.
                    settings.Orientation = CultureInfo.InvariantCulture.TextInfo.ToTitleCase(t.ToLowerInvariant())
                    Continue For
                End If

                ' Check if this is a dimension (contains mm, cm, in, or x)
                If t.IndexOf("mm", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   t.IndexOf("cm", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   t.IndexOf("in", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   t.IndexOf("x", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    settings.PageSize = Nothing
                    ' The first dimension token becomes the width and any later one the height, so
                    ' "210mm 297mm" gives width 210mm and height 297mm.
                    If cssWidthSet Then
                        settings.PageHeight = t
                    Else
                        settings.PageWidth = t
                        cssWidthSet = True
                    End If
                    hasCustomSize = True
                    Continue For
                End If

                ' If we get here, it's a paper size like A4, A5, Letter, etc.
                settings.PageSize = t.ToUpperInvariant()
            Next
        End If

        ' If no custom size was detected, ensure at least an A4 layout
        If Not hasCustomSize Then
            ' Only sizes named by paper name or meta paper reach this point, so A5 and smaller
            ' become A4.
            EnsureMinimumA4Layout(settings)
        End If

        ' Check if we have a custom width (thermal printer scenario)
        Dim widthMm As Decimal = ConvertToMillimeters(settings.PageWidth)

        ' If we have a custom width and no height specified, auto-calculate height for thermal printers
        If hasCustomSize AndAlso widthMm > 0 AndAlso widthMm <= 120D AndAlso String.IsNullOrWhiteSpace(settings.PageHeight) Then
            ' A custom width of up to 120 mm with no height, such as "80mm auto", swaps the whole
            ' result for the settings that PrintShift.BuildThermalReportWkhtmlSettings builds from
            ' that width and the HTML.
            Return PrintShift.BuildThermalReportWkhtmlSettings(widthMm, html)
        End If

        Return settings
    End Function
    Private Sub EnsureMinimumA4Layout(settings As GreenTechPrint.WkhtmlSettings)
        If settings Is Nothing Then Return

        ' Nothing and mixed case are normalised, so that "a5" and "A5" are handled alike.
        Dim normalizedPageSize As String = If(settings.PageSize, String.Empty).Trim().ToUpperInvariant()

        If normalizedPageSize.StartsWith("A", StringComparison.OrdinalIgnoreCase) Then
            Dim numberText As String = normalizedPageSize.Substring(1)
            Dim number As Integer

            ' A-series sizes above 4, such as A5 and A6, become A4; A3 and A4 are kept. A lone "A"
            ' fails TryParse and falls through to the dimension check.
            If Integer.TryParse(numberText, number) AndAlso number > 4 Then
                settings.PageSize = "A4"
                settings.PageWidth = String.Empty
                settings.PageHeight = String.Empty
                Return
            End If
        End If

        ' These values are 0 for blank or unit-less text, and the dimension check then does
        ' nothing.
        Dim widthMm As Decimal = ConvertToMillimeters(settings.PageWidth)
        Dim heightMm As Decimal = ConvertToMillimeters(settings.PageHeight)

        If widthMm > 0D AndAlso heightMm > 0D Then
            Dim smallestSide As Decimal = System.Math.Min(widthMm, heightMm)
            Dim largestSide As Decimal = System.Math.Max(widthMm, heightMm)

            ' A page smaller than A4 on either side is replaced by A4. 148 mm by 210 mm becomes
            ' A4; 300 mm by 400 mm is kept.
            If smallestSide < 210D OrElse largestSide < 297D Then
                settings.PageSize = "A4"
                settings.PageWidth = String.Empty
                settings.PageHeight = String.Empty
            End If
        End If
    End Sub

    Private Function ConvertToMillimeters(sizeText As String) As Decimal
        ' Removes every character except digits, "." and "-", parses the rest invariantly and
        ' scales by the suffix: "8cm" gives 80, "3.15in" gives 80.01 and "80mm" gives 80.
        If String.IsNullOrWhiteSpace(sizeText) Then Return 0D

        Dim normalized As String = sizeText.Trim().ToLowerInvariant()
        Dim numericText As String = Regex.Replace(normalized, "[^0-9\.\-]", String.Empty)

        If String.IsNullOrWhiteSpace(numericText) Then Return 0D

        Dim numericValue As Decimal
        If Not Decimal.TryParse(numericText, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, numericValue) Then Return 0D

        If normalized.EndsWith("mm") Then
            Return numericValue
        ElseIf normalized.EndsWith("cm") Then
            Return numericValue * 10D
        ElseIf normalized.EndsWith("in") Then
            Return numericValue * 25.4D
        End If

        ' Units other than mm, cm and in, such as px, pt or a bare number, give 0, which callers
        ' treat as no usable width.
        Return 0D
    End Function

    Private Function GetMetaValue(html As String, name As String) As String
        If String.IsNullOrWhiteSpace(html) Then Return String.Empty

        ' The name attribute must come before content and both values must be quoted; the name is
        ' escaped, so any regex characters in it match literally. For <meta name="pdf-width"
        ' content="80mm"> the result is "80mm".
        Dim pattern As String = "<meta\s+[^>]*name\s*=\s*[""']" & Regex.Escape(name) & "[""'][^>]*content\s*=\s*[""']([^""']+)[""'][^>]*>"
        Dim match As Match = Regex.Match(html, pattern, RegexOptions.IgnoreCase)

        If match.Success AndAlso match.Groups.Count > 1 Then
            Return match.Groups(1).Value.Trim()
        End If

        Return String.Empty
    End Function

    Private Sub btnExportExcel_Click(sender As Object, e As EventArgs) Handles btnExportExcel.Click
        Try
            ' Uses the loaded HTML source, not the live DOM, so rows hidden by btn_action are
            ' still exported.
            Dim html As String = WebBrowser1.DocumentText
            If String.IsNullOrWhiteSpace(html) Then
                Code.MsgBox("No HTML content to export.", Nothing, Nothing, vbExclamation, vbOKOnly)
                Return
            End If

            Using dlg As New SaveFileDialog()
                dlg.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                dlg.FileName = BuildDefaultExportFileName("xlsx")
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

                ' optional UI
                If ProgressBar1 IsNot Nothing Then
                    ' The bar is set to a 0..100 range because ReportProgress sends whole
                    ' percentages.
                    ProgressBar1.Visible = True
                    ProgressBar1.Minimum = 0
                    ProgressBar1.Maximum = 100
                    ProgressBar1.Value = 0
                End If
                If lblStatus IsNot Nothing Then lblStatus.Text = "Starting..."

                ' ReportProgress and ReportStatus are passed as callbacks. The function reports
                ' its own errors and returns False, so the success message is shown only when it
                ' returns True.
                Dim ok As Boolean = ExportHtmlAllTablesToXlsx(
                    filePath:=dlg.FileName,
                    html:=html,
                    progress:=AddressOf ReportProgress,
                    status:=AddressOf ReportStatus,
                    addBlankRowBetweenTables:=True,
                    openAfter:=True
                )

                If ok Then Code.MsgBox("Excel exported: " & dlg.FileName, Nothing, Nothing, vbInformation, vbOKOnly)
            End Using

        Catch ex As Exception
            Code.MsgBox("Export error: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        Finally
            ' Only the bar is hidden; the status label keeps the last text, such as "Done" or a
            ' table count.
            If ProgressBar1 IsNot Nothing Then ProgressBar1.Visible = False
        End Try
    End Sub

    ' --- Strong typed styling structures and fast export ---
    ' Export of **all** HTML <table> rows into a single sheet.
    ' - Converts <br> to line breaks and strips nested tags in <th>/<td> content.
    ' - Uses OpenXML SDK (DocumentFormat.OpenXml).
    '
    ' Example:
    '   ExportHtmlAllTablesToXlsx("C:\Temp\Tables.xlsx", html)
    '
    Public Shared Function ExportHtmlAllTablesToXlsx(
    filePath As String,
    html As String,
    Optional progress As Action(Of Integer) = Nothing,
    Optional status As Action(Of String) = Nothing,
    Optional addBlankRowBetweenTables As Boolean = True,
    Optional openAfter As Boolean = True) As Boolean
        Try
            ' Blank arguments throw into this function's own Catch block, which shows the message
            ' and returns False rather than letting the exception reach the caller.
            If String.IsNullOrWhiteSpace(filePath) Then Throw New ArgumentException("filePath")
            If String.IsNullOrWhiteSpace(html) Then Throw New ArgumentException("html")

            ' A missing folder in the target path is created first; a bare file name has no
            ' directory part and is written to the current directory.
            Dim dir = Path.GetDirectoryName(filePath)
            If Not String.IsNullOrEmpty(dir) AndAlso Not Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If

            ' Each match runs from an opening <table tag to the nearest </table>; these substrings
            ' are the only HTML that the row and cell passes below read.
            Dim tableMatches = Regex.Matches(
            html,
            "<table\b[\s\S]*?</table>",
            RegexOptions.IgnoreCase Or RegexOptions.Compiled)

            If tableMatches.Count = 0 Then Throw New InvalidOperationException("No <table> found in HTML.")

            ' X = rows, Y = columns
            Dim totalRows As Integer = 0
            ' A first pass counts the rows in every table, so that progress can be a true
            ' percentage of all rows; with no rows at all the export stops before a file is
            ' created.
            Dim rowCounts As Integer() = New Integer(tableMatches.Count - 1) {}
            For ti = 0 To tableMatches.Count - 1
                Dim trs = Regex.Matches(
                tableMatches(ti).Value,
                "<tr\b[\s\S]*?</tr>",
                RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                rowCounts(ti) = trs.Count
                totalRows += trs.Count
            Next
            If totalRows = 0 Then Throw New InvalidOperationException("No <tr> rows found inside tables.")

            Using doc = SpreadsheetDocument.Create(filePath, SpreadsheetDocumentType.Workbook)
                Dim wbPart = doc.AddWorkbookPart()
                wbPart.Workbook = New Workbook()
                ' The styles part is built before any cells exist, because every cell's StyleIndex
                ' points into it.
                Dim styleIdx = EnsureStyles(wbPart)

                Dim wsPart = wbPart.AddNewPart(Of WorksheetPart)()
                Dim sheetData = New SheetData()
                wsPart.Worksheet = New Worksheet(sheetData)

                ' One sheet named "Sheet1" is linked to the worksheet part by its relationship id;
                ' every table is written into it.
                Dim sheets = wbPart.Workbook.AppendChild(New Sheets())
                sheets.Append(New DocumentFormat.OpenXml.Spreadsheet.Sheet() With {
                    .Id = wbPart.GetIdOfPart(wsPart),
                    .SheetId = 1,
                    .Name = "Sheet1"
                })

                ' doneRows drives progress; maxWidths holds the widest estimate for each column
                ' position and grows when a row has more cells than any earlier row.
                Dim doneRows As Integer = 0
                Dim maxWidths As New System.Collections.Generic.List(Of Integer)()

                For ti = 0 To tableMatches.Count - 1
                    If status Is Nothing Then
                    Else
                        status(String.Format("Exporting table {0}/{1}", ti + 1, tableMatches.Count))
                    End If

                    Dim trMatches = Regex.Matches(
                    tableMatches(ti).Value,
                    "<tr\b[\s\S]*?</tr>",
                    RegexOptions.IgnoreCase Or RegexOptions.Compiled)

                    For Each trm As Match In trMatches
                        Dim cellMatches = Regex.Matches(
                        trm.Value,
                        "<t[dh]\b[\s\S]*?</t[dh]>",
                        RegexOptions.IgnoreCase Or RegexOptions.Compiled)

                        Dim values As New System.Collections.Generic.List(Of String)(System.Math.Max(cellMatches.Count, 1))
                        For Each c As Match In cellMatches
                            ' Cell text is cleaned in order: strip the outer td or th tag, turn
                            ' <br> into a line feed, remove any other tags, HTML-decode, then
                            ' trim. "<td>A&amp;B<br/>C</td>" becomes "A&B", a line feed and "C".
                            Dim inner As String = Regex.Replace(
                            c.Value,
                            "^<t[dh]\b[^>]*>|</t[dh]>$",
                            "",
                            RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)
                            inner = Regex.Replace(inner, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                            inner = Regex.Replace(inner, "<.*?>", "", RegexOptions.Compiled Or RegexOptions.Singleline)
                            values.Add(System.Net.WebUtility.HtmlDecode(inner).Trim())
                        Next

                        ' A row with any th cell is styled as a header as a whole, including any
                        ' td cells in it.
                        Dim isHeader As Boolean = Regex.IsMatch(
                        trm.Value, "<th\b", RegexOptions.IgnoreCase Or RegexOptions.Compiled)

                        ' Write row with styles
                        AppendRowTyped(sheetData, values, isHeader, styleIdx)

                        ' Track max widths per column
                        For ci = 0 To values.Count - 1
                            Dim w = MeasureDisplayChars(values(ci), isHeader)
                            If ci >= maxWidths.Count Then
                                maxWidths.Add(w)
                            ElseIf w > maxWidths(ci) Then
                                maxWidths(ci) = w
                            End If
                        Next

                        doneRows += 1
                        ' Progress is reported every 100 rows and at the last row. With 250 rows
                        ' it reports 40, 80 and 100; the Long multiply keeps doneRows * 100 from
                        ' overflowing.
                        If doneRows Mod 100 = 0 OrElse doneRows = totalRows Then
                            Dim pct = CInt(doneRows * 100L \ totalRows)
                            If progress Is Nothing Then
                            Else
                                progress(pct)
                            End If
                        End If
                    Next

                    ' A blank row separates consecutive tables, but none follows the last one.
                    If addBlankRowBetweenTables AndAlso ti < tableMatches.Count - 1 Then
                        AppendRowTyped(sheetData, New System.Collections.Generic.List(Of String)() From {String.Empty}, False, styleIdx)
                    End If
                Next

                ' Add column widths
                If maxWidths.Count > 0 Then
                    Dim cols As New Columns()
                    For i = 1 To maxWidths.Count
                        ' Each width is the estimate plus 2, held between 12 and 60: an estimate
                        ' of 30 gives 32 and one of 5 gives 12.
                        Dim width = System.Math.Min(60, System.Math.Max(12, maxWidths(i - 1) + 2))
                        cols.Append(New [Column] With {
                        .Min = CType(i, UInt32Value),
                        .Max = CType(i, UInt32Value),
                        .Width = width,
                        .CustomWidth = True
                    })
                    Next
                    ' SpreadsheetML requires Columns before SheetData in a worksheet, so it is
                    ' inserted at position 0 rather than appended.
                    wsPart.Worksheet.InsertAt(cols, 0)
                End If

                ' Both parts are saved before the Using block disposes the package.
                wsPart.Worksheet.Save()
                wbPart.Workbook.Save()
            End Using

            If progress Is Nothing Then
            Else
                progress(100)
            End If
            If status Is Nothing Then
            Else
                status("Done")
            End If
            ' Opens the workbook with the program Windows associates with .xlsx; a failure here is
            ' caught and returns False, even though the file was already written.
            If openAfter Then
                Dim psi As New ProcessStartInfo(filePath) With {.UseShellExecute = True}
                Process.Start(psi)
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox("ExportHtmlAllTablesToXlsx: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
            Return False
        End Try
    End Function

    Private Shared Function EnsureStyles(wbPart As WorkbookPart) As StyleIndexes
        ' Each collection is appended in a fixed order, and the positions returned in StyleIndexes
        ' must match the order of CellFormats below.
        Dim stylesPart = wbPart.AddNewPart(Of WorkbookStylesPart)()

        Dim stylesheet As New Stylesheet()

        Dim numFmts As New NumberingFormats()
        ' The ids 165 and 166 are above the built-in format range, so they are defined here and
        ' referenced by CellFormats 3 and 4.
        numFmts.Append(New NumberingFormat() With {.NumberFormatId = 165UI, .FormatCode = "yyyy-MMM-dd hh:mm"})
        numFmts.Append(New NumberingFormat() With {.NumberFormatId = 166UI, .FormatCode = "#,##0.00"})

        Dim fonts As New Fonts With {.Count = 2UI}
        fonts.Append(New Font()) ' 0 normal
        fonts.Append(New Font(New Bold())) ' 1 bold

        Dim fills As New Fills With {.Count = 2UI}
        fills.Append(New Fill(New PatternFill() With {.PatternType = PatternValues.None})) ' 0 none
        ' Fill 1 is Gray125 because spreadsheet readers expect the first two fills to be None and
        ' Gray125, even when neither is used.
        fills.Append(New Fill(New PatternFill() With {.PatternType = PatternValues.Gray125})) ' 1 required

        Dim borders As New Borders With {.Count = 1UI}
        borders.Append(New Border())

        Dim cellStyleFormats As New CellStyleFormats With {.Count = 1UI}
        cellStyleFormats.Append(New CellFormat())

        Dim cellFormats As New CellFormats()

        cellFormats.Append(New CellFormat() With {
        .FontId = 0UI,
        .FillId = 0UI,
        .BorderId = 0UI,
        .ApplyAlignment = True
    }) ' 0 text

        cellFormats.Append(New CellFormat() With {
        .FontId = 1UI,
        .FillId = 0UI,
        .BorderId = 0UI,
        .ApplyAlignment = True,
        .Alignment = New Alignment() With {.WrapText = True, .Horizontal = HorizontalAlignmentValues.Center}
    }) ' 1 header

        cellFormats.Append(New CellFormat() With {
        .FontId = 0UI,
        .FillId = 0UI,
        .BorderId = 0UI,
        .NumberFormatId = 1UI,
        .ApplyNumberFormat = True,
        .ApplyAlignment = True,
        .Alignment = New Alignment() With {.Horizontal = HorizontalAlignmentValues.Right}
    }) ' 2 integer

        cellFormats.Append(New CellFormat() With {
        .FontId = 0UI,
        .FillId = 0UI,
        .BorderId = 0UI,
        .NumberFormatId = 165UI,
        .ApplyNumberFormat = True
    }) ' 3 datetime

        cellFormats.Append(New CellFormat() With {
        .FontId = 0UI,
        .FillId = 0UI,
        .BorderId = 0UI,
        .NumberFormatId = 166UI,
        .ApplyNumberFormat = True,
        .ApplyAlignment = True,
        .Alignment = New Alignment() With {.Horizontal = HorizontalAlignmentValues.Right}
    }) ' 4 currency

        ' Set by hand to match the five formats appended above.
        cellFormats.Count = 5UI

        stylesheet.Append(numFmts, fonts, fills, borders, cellStyleFormats, cellFormats)
        stylesPart.Stylesheet = stylesheet
        stylesPart.Stylesheet.Save()

        ' These values are the positions of the formats appended above: 0 text, 1 header, 2
        ' integer, 3 datetime and 4 currency.
        Return New StyleIndexes With {
        .Header = 1UI,
        .Text = 0UI,
        .Number = 2UI,
        .DateFmt = 3UI,
        .Currency = 4UI
    }
    End Function

    Private Shared Sub AppendRowTyped(
    sd As SheetData,
    values As System.Collections.Generic.IList(Of String),
    header As Boolean,
    styleIdx As StyleIndexes)

        Dim row = New [Row]()
        ' An empty or missing list still writes one empty text cell, so that the row occupies a
        ' line; the blank separator row between tables is written this way.
        If values Is Nothing OrElse values.Count = 0 Then
            row.Append(CreateCellText(String.Empty, styleIdx.Text))
            sd.Append(row)
            Return
        End If

        ' Cells carry no cell reference and rows no row index, so their positions follow the order
        ' in which they are appended.
        For Each v In values
            row.Append(CreateCellAuto(v, header, styleIdx))
        Next
        sd.Append(row)
    End Sub

    Private Shared Function CreateCellAuto(val As String, header As Boolean, styleIdx As StyleIndexes) As [Cell]
        ' Every value is stored as a string, including numbers and dates, and only the header flag
        ' changes the style.
        Dim c As New [Cell]() With {
        .DataType = CellValues.String,
        .CellValue = New CellValue(val),
        .StyleIndex = If(header, styleIdx.Header, styleIdx.Text)
    }
        Return c
    End Function

    Private Structure StyleIndexes
        ''' <summary>
        ''' These fields hold CellFormat positions from EnsureStyles and are only meaningful for the
        ''' stylesheet that function built.
        ''' </summary>
        Public Header As UInteger
        Public Text As UInteger
        Public Number As UInteger
        Public DateFmt As UInteger
        Public Currency As UInteger
    End Structure

    Private Shared Function CreateCellText(val As String, style As UInteger) As [Cell]
        Return New [Cell]() With {
        .DataType = CellValues.String,
        .CellValue = New CellValue(val),
        .StyleIndex = style
    }
    End Function


    Private Shared Function MeasureDisplayChars(val As String, isHeader As Boolean) As Integer
        ' Simple estimate: header width = text length; numbers/dates = fixed approx
        If isHeader Then
            ' A header estimate is its text length held between 6 and 60: "Qty" gives 6 and a
            ' 75-character title gives 60.
            Return System.Math.Max(6, System.Math.Min(60, val.Length))
        End If

        Dim d As Date
        ' Anything the current culture parses as a date is given a fixed 16.
        If Date.TryParse(val, d) Then
            Return 16
        End If

        Dim n As Double
        ' Numbers are measured by their "#,##0.00" form plus 6: 1234.5 becomes "1,234.50", which
        ' is 8 characters, giving 14.
        If Double.TryParse(val, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.CurrentCulture, n) OrElse
       Double.TryParse(val, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, n) Then
            Dim s = n.ToString("#,##0.00", System.Globalization.CultureInfo.InvariantCulture)
            Return s.Length + 6
        End If

        ' Other text is estimated by length, held between 6 and 60.
        Return System.Math.Min(60, System.Math.Max(6, val.Length))
    End Function

    Private Sub btnExportExcel_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
