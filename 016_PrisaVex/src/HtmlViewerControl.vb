' A WinForms user control shows HTML in a browser, turns hyperlink clicks into an event instead of
' navigation, and offers print, PDF and Excel export from toolbar buttons. Setting Html stores the
' text and loads it into the browser; when the document completes, each anchor gets a click
' handler. The Excel path scans the stored HTML with regular expressions, lays each table's cells
' onto a grid that expands colspan, and writes all tables one after another into a single
' worksheet through the Open XML SDK. The PDF path reads page size and orientation from meta tags
' and a CSS @page rule, raises small pages to A4, then passes the HTML to an external renderer.
' Each export button raises a request event and also runs the control's own export.
Option Strict On
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class HtmlViewerControl

#Region "Events"
    ''' <summary>
    ''' Raised from Link_Click with the clicked element, the mouse buttons held at that moment, and
    ''' the click position in the document's client area; the browser's own navigation for that
    ''' click is cancelled.
    ''' </summary>
    Public Event LinkElementClicked As EventHandler(Of HtmlElementClickedEventArgs)
    ''' <summary>
    ''' Raised by BtnExportPdf_Click with the current Html; the same button click also runs
    ''' _btnExportPdf_Click, which writes the PDF itself.
    ''' </summary>
    Public Event ExportPdfRequested As EventHandler(Of ExportRequestedEventArgs)
    ''' <summary>
    ''' Raised at the start of btnExportExcel_Click with the current Html, before the built-in
    ''' export; an exception from a handler is shown and the export still goes on.
    ''' </summary>
    Public Event ExportExcelRequested As EventHandler(Of ExportRequestedEventArgs)
#End Region

#Region "Private Fields"
    ''' <summary>
    ''' Backing store for Html; the setter turns Nothing into an empty string, so readers never get
    ''' Nothing.
    ''' </summary>
    Private _rawHtml As String = String.Empty
#End Region

#Region "Construction / Lifecycle"
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Wires the browser and the print and first PDF handler once the window handle exists; the
    ''' Excel button and the second PDF handler are bound through Handles clauses instead.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)

        AddHandler _browser.DocumentCompleted, AddressOf Browser_DocumentCompleted
        AddHandler _btnPrint.Click, AddressOf BtnPrint_Click
        AddHandler _btnExportPdf.Click, AddressOf BtnExportPdf_Click
    End Sub
#End Region

#Region "Public Properties"
    Public Property Html() As String
        Get
            Return _rawHtml
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, so Html, the export checks and DocumentText always
            ' receive a string.
            _rawHtml = If(value, String.Empty)

            ' Without a live browser the text is only stored.
            If _browser Is Nothing OrElse _browser.IsDisposed Then
                Return
            End If

            ' Stop cancels any navigation still running so the new text replaces it; assigning
            ' DocumentText loads asynchronously and ends in DocumentCompleted, which wires the
            ' links.
            _browser.Stop()
            _browser.DocumentText = _rawHtml
        End Set
    End Property
#End Region

#Region "Public Methods"
    Public Sub LoadHtml(ByVal htmlContent As String)
        Html = htmlContent
    End Sub
#End Region

#Region "Event Handlers - Toolbar"
    Private Sub BtnPrint_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Printing is skipped silently when no document exists or loading has not reached
            ' Complete, so a click during loading does nothing.
            If _browser.Document Is Nothing Then
                Return
            End If

            If _browser.ReadyState <> WebBrowserReadyState.Complete Then
                Return
            End If

            ' Errors from the print dialog are shown in a message box rather than thrown.
            _browser.ShowPrintDialog()
        Catch ex As System.Exception
            MsgBox("Failed to print HTML: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub BtnExportPdf_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Only raises the request; the file itself is produced by _btnExportPdf_Click, which
            ' the same click also runs.
            Dim htmlText As String = Me.Html
            RaiseEvent ExportPdfRequested(Me, New ExportRequestedEventArgs(htmlText))
        Catch ex As System.Exception
            MsgBox("Failed to trigger Export PDF: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Event Handlers - Browser"
    Private Sub Browser_DocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        ' Runs after each load of document text, so the anchors of every new document get wired.
        AttachLinkHandlers()
    End Sub

    ' Intercepts hyperlink clicks so that LinkElementClicked is raised instead of navigating.
    Private Sub AttachLinkHandlers()
        Dim links As HtmlElementCollection
        ' Any failure while wiring is swallowed, so links not yet wired keep navigating normally.
        Try
            If _browser.Document Is Nothing Then
                Return
            End If

            links = _browser.Document.GetElementsByTagName("a")
            If links Is Nothing Then
                Return
            End If

            ' Removing before adding keeps one subscription per element even when
            ' DocumentCompleted fires more than once for the same document.
            For Each element As HtmlElement In links
                RemoveHandler element.Click, AddressOf Link_Click
                AddHandler element.Click, AddressOf Link_Click
            Next
        Catch
        End Try
    End Sub

    Private Sub Link_Click(ByVal sender As Object, ByVal e As HtmlElementEventArgs)
        Try
            ' ReturnValue False cancels the click's default action of following the link, and
            ' BubbleEvent False keeps the click from reaching parent elements.
            e.ReturnValue = False
            e.BubbleEvent = False

            ' clicked is Nothing when the sender is not an HtmlElement; the event is still raised
            ' with it.
            Dim clicked As HtmlElement = TryCast(sender, HtmlElement)
            ' MouseButtons reads the current mouse state when this handler runs, not a value
            ' carried by the click event.
            Dim args As New HtmlElementClickedEventArgs(clicked, System.Windows.Forms.Control.MouseButtons, e.ClientMousePosition.X, e.ClientMousePosition.Y)

            RaiseEvent LinkElementClicked(Me, args)
        Catch ex As System.Exception
            MsgBox("Failed to process hyperlink click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Event Handlers - Buttons"
    Private Sub btnExportExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _btnExportExcel.Click
        Dim htmlText As String
        Dim results As Boolean

        ' The outer Try covers the whole export; the inner one only isolates exceptions thrown by
        ' ExportExcelRequested handlers so the built-in export still runs.
        Try
            Try
                htmlText = Me.Html
                RaiseEvent ExportExcelRequested(Me, New ExportRequestedEventArgs(htmlText))
            Catch ex As System.Exception
                MsgBox("Failed to trigger Export Excel: " & ex.Message, , , MsgBoxStyle.Critical)
            End Try

            ' The request event has already been raised even for empty content; only the built-in
            ' export stops here.
            If String.IsNullOrWhiteSpace(Me.Html) Then
                MsgBox("No HTML content to export.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Using sfd As New SaveFileDialog()
                sfd.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                ' The document title is split at every character illegal in file names and
                ' rejoined with underscores, so "a/b" becomes "a_b"; a yyyyMMdd_HHmm timestamp and
                ' the extension follow with no separator.
                sfd.FileName = String.Join("_", _browser.DocumentTitle.Split(IO.Path.GetInvalidFileNameChars())) & Date.Now.ToString("yyyyMMdd_HHmm") & ".xlsx"
                If sfd.ShowDialog(Me) <> DialogResult.OK Then Return

                ' The bar is reset to 0..100 to match the range ReportProgress clamps to.
                If ProgressBar1 IsNot Nothing Then
                    ProgressBar1.Visible = True
                    ProgressBar1.Minimum = 0
                    ProgressBar1.Maximum = 100
                    ProgressBar1.Value = 0
                End If
                If lblStatus IsNot Nothing Then lblStatus.Text = "Starting..."

                ' Runs synchronously on the UI thread, so ReportProgress and ReportStatus update
                ' the bar and label directly; on failure the function shows its own error box and
                ' returns False instead of throwing.
                results = HtmlViewerControl.ExportHtmlAllTablesToXlsx(
                   filePath:=sfd.FileName,
                   html:=Me.Html,
                   progress:=AddressOf ReportProgress,
                   status:=AddressOf ReportStatus,
                   addBlankRowBetweenTables:=True,
                   openAfter:=True
                )

                ' The success message appears only on True; on False the function has already
                ' shown its error.
                If results Then MsgBox("Excel exported: " & sfd.FileName, , , MsgBoxStyle.Information)
            End Using
        Catch ex As Exception
            MsgBox("Export error: " & ex.Message, , , MsgBoxStyle.Critical)
        Finally
            ' The bar is hidden on every exit path, including the early returns after the dialog.
            If ProgressBar1 IsNot Nothing Then ProgressBar1.Visible = False
        End Try
    End Sub
#End Region

#Region "Excel Export - Helpers"
    ''' <summary>
    ''' One parsed td or th cell: decoded text plus colspan and rowspan, each at least 1 as GetSpan
    ''' returns them.
    ''' </summary>
    Private Class HtmlCellInfo
        Public Property Text As String
        Public Property ColSpan As Integer
        Public Property RowSpan As Integer
    End Class

    ''' <summary>
    ''' Positions in the cellXfs list built by EnsureStyles; each value must match the order in
    ''' which that format is appended there.
    ''' </summary>
    Private Structure StyleIndexes
        Public Header As UInt32
        Public Text As UInt32
        Public Number As UInt32
        Public DateFmt As UInt32
        Public Currency As UInt32
    End Structure

    ''' <summary>
    ''' Finds attrName followed by an optional quote and digits anywhere in cellHtml, so colspan="3"
    ''' gives 3; a missing, unparsable or zero value gives 1.
    ''' </summary>
    Private Overloads Shared Function GetSpan(ByVal cellHtml As String, ByVal attrName As String) As Integer
        Dim m As Match = Regex.Match(cellHtml, attrName & "\s*=\s*[""']?(\d+)", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim value As Integer
        If m.Success AndAlso Integer.TryParse(m.Groups(1).Value, value) AndAlso value > 0 Then
            Return value
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Clamps to 0..100 because ProgressBar.Value rejects values outside Minimum and Maximum; off
    ''' the UI thread the update is posted with BeginInvoke.
    ''' </summary>
    Private Sub ReportProgress(ByVal p As Integer)
        If Me.IsDisposed OrElse ProgressBar1 Is Nothing Then Return
        Dim val As Integer = System.Math.Max(0, System.Math.Min(100, p))
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub() ProgressBar1.Value = val, MethodInvoker))
        Else
            ProgressBar1.Value = val
        End If
    End Sub

    ''' <summary>
    ''' Same thread handling as ReportProgress; a posted update runs later on the UI thread.
    ''' </summary>
    Private Sub ReportStatus(ByVal s As String)
        If Me.IsDisposed OrElse lblStatus Is Nothing Then Return
        If Me.InvokeRequired Then
            Me.BeginInvoke(CType(Sub() lblStatus.Text = s, MethodInvoker))
        Else
            lblStatus.Text = s
        End If
    End Sub
#End Region

#Region "Excel Export - Main"
    ''' <summary>
    ''' Export the HTML to XLSX, restoring each &lt;td&gt;/&lt;th&gt; into a real Excel cell.
    ''' </summary>
    Public Shared Function ExportHtmlAllTablesToXlsx(ByVal filePath As String,
                                                    ByVal html As String,
                                                    Optional ByVal progress As Action(Of Integer) = Nothing,
                                                    Optional ByVal status As Action(Of String) = Nothing,
                                                    Optional ByVal addBlankRowBetweenTables As Boolean = True,
                                                    Optional ByVal openAfter As Boolean = True) As Boolean
        Try
            ' These throws land in this function's own Catch, so callers see a message box and
            ' False, not an exception.
            If String.IsNullOrWhiteSpace(filePath) Then Throw New ArgumentException("filePath")
            If String.IsNullOrWhiteSpace(html) Then Throw New ArgumentException("html")

            ' A bare file name has no directory part, so nothing is created and the file goes to
            ' the current directory.
            Dim dir As String = System.IO.Path.GetDirectoryName(filePath)
            If Not String.IsNullOrEmpty(dir) AndAlso Not Directory.Exists(dir) Then
                Directory.CreateDirectory(dir)
            End If

            ' Lazy match: each table runs from <table to the nearest following </table>.
            Dim tableMatches As MatchCollection = Regex.Matches(html, "<table\b[\s\S]*?</table>", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
            If tableMatches.Count = 0 Then Throw New InvalidOperationException("No <table> found in HTML.")

            Dim totalRows As Integer = 0
            ' A first pass counts the rows of every table so progress percentages have a fixed
            ' denominator before any row is written.
            Dim rowsPerTable(tableMatches.Count - 1) As Integer
            For i As Integer = 0 To tableMatches.Count - 1
                Dim rowsCount = Regex.Matches(tableMatches(i).Value, "<tr\b[\s\S]*?</tr>", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                rowsPerTable(i) = rowsCount.Count
                totalRows += rowsCount.Count
            Next
            ' Tables that hold no rows at all make the export fail here.
            If totalRows = 0 Then Throw New InvalidOperationException("No <tr> rows found inside tables.")

            ' Widest measured text per logical column across all tables, since every table is
            ' written into the same sheet starting at column A.
            Dim colCharWidths As New List(Of Integer)()

            Using spreadSheet As SpreadsheetDocument = SpreadsheetDocument.Create(filePath, SpreadsheetDocumentType.Workbook)
                Dim workbookPart = spreadSheet.AddWorkbookPart()
                workbookPart.Workbook = New Workbook()
                ' The styles part is built before the worksheet, and its returned indexes are
                ' passed to every row write.
                Dim styleIdx = EnsureStyles(workbookPart)
                Dim worksheetPart = workbookPart.AddNewPart(Of WorksheetPart)()
                Dim sheetData As New SheetData()
                worksheetPart.Worksheet = New Worksheet(sheetData)
                ' A single sheet named Sheet1, linked to the worksheet part by relationship id,
                ' receives all tables.
                Dim sheets = workbookPart.Workbook.AppendChild(New Sheets())
                sheets.Append(New Sheet() With {
                    .Id = workbookPart.GetIdOfPart(worksheetPart),
                    .SheetId = 1UI,
                    .Name = "Sheet1"
                })

                ' Rows written so far across all tables, used only for progress.
                Dim rowIndexInSheet As Integer = 0

                For t As Integer = 0 To tableMatches.Count - 1
                    If status Is Nothing Then
                    Else
                        status.Invoke($"Exporting table {t + 1}/{tableMatches.Count}")
                    End If

                    ' Same pattern as the first pass, so the rows found here are the ones counted
                    ' in totalRows.
                    Dim trMatches = Regex.Matches(tableMatches(t).Value, "<tr\b[\s\S]*?</tr>", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                    Dim rowGrid As New List(Of List(Of HtmlCellInfo))()
                    Dim rowIsHeader As New List(Of Boolean)()

                    For Each trMatch As Match In trMatches
                        ' Cells are matched lazily from <td or <th to the nearest closing td or th
                        ' tag.
                        Dim cellMatches = Regex.Matches(trMatch.Value, "<t[dh]\b[\s\S]*?</t[dh]>", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                        Dim cells As New List(Of HtmlCellInfo)()
                        For Each cm As Match In cellMatches
                            ' Removes only the cell's own opening tag and its closing tag at the
                            ' end, keeping inner markup for the next steps.
                            Dim inner As String = Regex.Replace(cm.Value, "^<t[dh]\b[^>]*>|</t[dh]>$", "", RegexOptions.IgnoreCase Or RegexOptions.Compiled Or RegexOptions.Singleline)
                            inner = Regex.Replace(inner, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
                            ' The br tags become line feeds before the remaining tags are
                            ' stripped, or the line breaks would be lost. Entities are decoded
                            ' only after stripping, so an encoded "&lt;b&gt;" survives as text
                            ' instead of being removed as a tag.
                            inner = Regex.Replace(inner, "<.*?>", "", RegexOptions.Compiled Or RegexOptions.Singleline)
                            Dim decoded As String = System.Net.WebUtility.HtmlDecode(inner).Trim()
                            ' Span attributes are read from the full matched cell text.
                            Dim cs As Integer = GetSpan(cm.Value, "colspan")
                            Dim rs As Integer = GetSpan(cm.Value, "rowspan")
                            cells.Add(New HtmlCellInfo() With {.Text = decoded, .ColSpan = cs, .RowSpan = rs})
                        Next
                        rowGrid.Add(cells)
                        ' A row counts as a header when it contains any th, and then every cell in
                        ' it gets the bold, centred header style.
                        rowIsHeader.Add(Regex.IsMatch(trMatch.Value, "<th\b", RegexOptions.IgnoreCase Or RegexOptions.Compiled))
                    Next

                    Dim rowCount As Integer = rowGrid.Count
                    If rowCount = 0 Then Continue For

                    ' The grid width is the widest row in logical columns, each cell adding its
                    ' colspan, so cells with colspans 1, 3 and 1 give 5; rowspans add nothing
                    ' here.
                    Dim maxLogicalCols As Integer = 0
                    For Each r In rowGrid
                        Dim len As Integer = 0
                        For Each ci In r
                            len += System.Math.Max(1, ci.ColSpan)
                        Next
                        If len > maxLogicalCols Then maxLogicalCols = len
                    Next
                    If maxLogicalCols <= 0 Then Continue For

                    ' Texts indexed by row and logical column; slots nothing fills stay Nothing
                    ' and are written as empty strings.
                    Dim grid(rowCount - 1, maxLogicalCols - 1) As String
                    ' spanRemain holds, per logical column, a count set from a rowspan in an
                    ' earlier row; it is decremented at the start of each row, and columns still
                    ' positive are skipped when placing that row's cells.
                    Dim spanRemain(maxLogicalCols - 1) As Integer

                    For c As Integer = 0 To rowCount - 1
                        For ci As Integer = 0 To maxLogicalCols - 1
                            If spanRemain(ci) > 0 Then spanRemain(ci) -= 1
                        Next

                        Dim cellsLine As List(Of HtmlCellInfo) = rowGrid(c)
                        Dim ci2 As Integer = 0

                        For Each cinfo As HtmlCellInfo In cellsLine
                            ' Moves to the next column not held by such a count.
                            While ci2 < maxLogicalCols AndAlso spanRemain(ci2) > 0
                                ci2 += 1
                            End While
                            ' Any remaining cells of this row that do not fit are dropped.
                            If ci2 >= maxLogicalCols Then Exit For

                            Dim cs As Integer = System.Math.Max(1, cinfo.ColSpan)
                            Dim rs As Integer = System.Math.Max(1, cinfo.RowSpan)

                            ' A colspan cell puts its text in its first column and empty strings
                            ' in the rest, so "Total" with colspan 3 gives "Total", "", "";
                            ' columns past the grid edge are cut off.
                            For k As Integer = 0 To cs - 1
                                If ci2 + k >= maxLogicalCols Then Exit For
                                grid(c, ci2 + k) = If(k = 0, cinfo.Text, String.Empty)
                                ' Max keeps the larger count when a column already carries one.
                                If rs > 1 Then spanRemain(ci2 + k) = System.Math.Max(spanRemain(ci2 + k), rs - 1)
                            Next

                            ci2 += cs
                        Next
                    Next

                    ' Rows go out in grid order, so each table's rows follow the previous table's
                    ' directly with no gap.
                    For r As Integer = 0 To rowCount - 1
                        Dim isHeader As Boolean = rowIsHeader(r)
                        Dim outputList As New List(Of String)(maxLogicalCols)

                        For ci As Integer = 0 To maxLogicalCols - 1
                            Dim txt As String = grid(r, ci)
                            If txt Is Nothing Then txt = String.Empty
                            outputList.Add(txt)

                            ' Widths are measured on the final text; header rows are measured by
                            ' length only.
                            Dim w As Integer = MeasureDisplayChars(txt, isHeader)
                            ' The first row reaching a column index adds its width; later rows can
                            ' only widen it.
                            If ci >= colCharWidths.Count Then
                                colCharWidths.Add(w)
                            ElseIf w > colCharWidths(ci) Then
                                colCharWidths(ci) = w
                            End If
                        Next

                        AppendRowTyped(sheetData, outputList, isHeader, styleIdx)
                        rowIndexInSheet += 1

                        ' Progress fires every tenth sheet row and on the last counted row; CLng
                        ' keeps rowIndex * 100 from overflowing Integer. With 25 rows: 40 at row
                        ' 10, 80 at row 20, 100 at row 25.
                        If rowIndexInSheet Mod 10 = 0 OrElse rowIndexInSheet = totalRows Then
                            Dim pct As Integer = CInt(CLng(rowIndexInSheet) * 100 \ totalRows)
                            If progress Is Nothing Then
                            Else
                                progress.Invoke(pct)
                            End If
                        End If
                    Next
                Next

                ' Each measured width gets 2 characters of padding and is clamped to 12..60, so 14
                ' becomes 16 and a header "ID" measured at 6 becomes 12.
                If colCharWidths.Count > 0 Then
                    Dim cols As New Columns()
                    Dim count As Integer = colCharWidths.Count
                    For ci As Integer = 1 To count
                        Dim w As Double = System.Math.Min(60, System.Math.Max(12, colCharWidths(ci - 1) + 2))
                        cols.Append(New Column() With {.Min = CUInt(ci), .Max = CUInt(ci), .Width = w, .CustomWidth = True})
                    Next
                    ' Inserted at position 0 because the worksheet schema requires cols before
                    ' sheetData.
                    worksheetPart.Worksheet.InsertAt(cols, 0)
                End If

                worksheetPart.Worksheet.Save()
                spreadSheet.WorkbookPart.Workbook.Save()
            End Using

            ' Reports 100 and Done after the package is closed, which also covers runs where
            ' skipped tables left the row counter short of totalRows.
            If progress Is Nothing Then
            Else
                progress.Invoke(100)
            End If
            If status Is Nothing Then
            Else
                status.Invoke("Done")
            End If

            ' Opens the file with the shell's handler for its extension; a failure here is caught
            ' below and makes the function return False although the file was written.
            If openAfter Then
                Dim psi As New ProcessStartInfo() With {.FileName = filePath, .UseShellExecute = True}
                Process.Start(psi)
            End If

            Return True
        Catch ex As Exception
            MsgBox("ExportHtmlAllTablesToXlsx: " & ex.Message, , , MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "Excel Export - Helpers"
    ''' <summary>
    ''' Builds the workbook's only stylesheet and returns the cellXfs positions of its five formats.
    ''' </summary>
    Private Shared Function EnsureStyles(ByVal wbPart As WorkbookPart) As StyleIndexes
        Dim stylesPart = wbPart.AddNewPart(Of WorkbookStylesPart)()
        Dim ss As New Stylesheet()
        Dim numFmts As New NumberingFormats()
        ' Custom number formats use ids 165 and 166, above the built-in ids, which stay below 164.
        numFmts.Append(New NumberingFormat() With {
            .NumberFormatId = 165UI,
            .FormatCode = "yyyy-mm-dd hh:mm"
        })
        numFmts.Append(New NumberingFormat() With {
            .NumberFormatId = 166UI,
            .FormatCode = "#,##0.00"
        })
        Dim fonts As New Fonts() With {.Count = 2UI}
        fonts.Append(New Font())
        fonts.Append(New Font(New Bold()))
        ' Excel expects fill 0 to be none and fill 1 to be gray125, so any real fill would start
        ' at index 2.
        Dim fills As New Fills() With {.Count = 2UI}
        fills.Append(New Fill(New PatternFill() With {.PatternType = PatternValues.None}))
        fills.Append(New Fill(New PatternFill() With {.PatternType = PatternValues.Gray125}))
        Dim borders As New Borders() With {.Count = 1UI}
        borders.Append(New Border())
        Dim cellStyleXfs As New CellStyleFormats() With {.Count = 1UI}
        cellStyleXfs.Append(New CellFormat())
        Dim cellXfs As New CellFormats()
        ' Index 0, text: default font with wrapping.
        cellXfs.Append(New CellFormat() With {
            .FontId = 0UI,
            .FillId = 0UI,
            .BorderId = 0UI,
            .ApplyAlignment = True,
            .Alignment = New Alignment() With {.WrapText = True}
        })
        ' Index 1, header: bold font, wrapped and centred.
        cellXfs.Append(New CellFormat() With {
            .FontId = 1UI,
            .FillId = 0UI,
            .BorderId = 0UI,
            .ApplyAlignment = True,
            .Alignment = New Alignment() With {.WrapText = True, .Horizontal = HorizontalAlignmentValues.Center}
        })
        ' Index 2, number: built-in format 1, a whole number, right aligned.
        cellXfs.Append(New CellFormat() With {
            .FontId = 0UI,
            .FillId = 0UI,
            .BorderId = 0UI,
            .NumberFormatId = 1UI,
            .ApplyNumberFormat = True,
            .ApplyAlignment = True,
            .Alignment = New Alignment() With {.Horizontal = HorizontalAlignmentValues.Right}
        })
        ' Index 3, date and time through custom format 165.
        cellXfs.Append(New CellFormat() With {
            .FontId = 0UI,
            .FillId = 0UI,
            .BorderId = 0UI,
            .NumberFormatId = 165UI,
            .ApplyNumberFormat = True
        })
        ' Index 4, grouped two-decimal number through custom format 166, right aligned.
        cellXfs.Append(New CellFormat() With {
            .FontId = 0UI,
            .FillId = 0UI,
            .BorderId = 0UI,
            .NumberFormatId = 166UI,
            .ApplyNumberFormat = True,
            .ApplyAlignment = True,
            .Alignment = New Alignment() With {.Horizontal = HorizontalAlignmentValues.Right}
        })
        ' Must agree with the five formats appended above.
        cellXfs.Count = 5UI
        ss.Append(numFmts)
        ss.Append(fonts)
        ss.Append(fills)
        ss.Append(borders)
        ss.Append(cellStyleXfs)
        ss.Append(cellXfs)
        stylesPart.Stylesheet = ss
        stylesPart.Stylesheet.Save()
        ' These values mirror the append order above; changing one without the other gives cells
        ' the wrong format.
        Dim result As New StyleIndexes()
        result.Header = 1UI
        result.Text = 0UI
        result.Number = 2UI
        result.DateFmt = 3UI
        result.Currency = 4UI
        Return result
    End Function

    ''' <summary>
    ''' Appends one row after those already in sd; a missing or empty list still yields a row with
    ''' one empty text cell, so later rows keep their positions.
    ''' </summary>
    Private Shared Sub AppendRowTyped(
    ByVal sd As SheetData,
    ByVal values As IList(Of String),
    ByVal header As Boolean,
    ByVal styleIdx As StyleIndexes
)
        Dim row As New Row()
        If values Is Nothing OrElse values.Count = 0 Then
            row.Append(CreateCellText("", styleIdx.Text))
            sd.Append(row)
            Return
        End If
        ' Cells carry no references, so their columns follow their order in the row.
        For Each v As String In values
            row.Append(
            CreateCellAuto(v, header, styleIdx)
        )
        Next
        sd.Append(row)
    End Sub

    ''' <summary>
    ''' Every value, even one that looks numeric or like a date, is stored as a string cell; header
    ''' picks the header style, otherwise the text style.
    ''' </summary>
    Private Shared Function CreateCellAuto(
    ByVal val As String,
    ByVal header As Boolean,
    ByVal styleIdx As StyleIndexes
) As Cell
        Dim c As New Cell() With {
              .DataType = CellValues.String,
              .CellValue = New CellValue(val),
              .StyleIndex = If(header, styleIdx.Header, styleIdx.Text)
         }
        Return c
    End Function

    Private Shared Function CreateCellText(ByVal val As String, ByVal style As UInt32) As Cell
        Return New Cell() With {
            .DataType = CellValues.String,
            .CellValue = New CellValue(val),
            .StyleIndex = style
        }
    End Function

    ''' <summary>
    ''' Header text is clamped to 6..60 by length. Dates parsed in the current culture count as 16.
    ''' Numbers, tried in the current then the invariant culture, are measured as their "#,##0.00"
    ''' form plus 6, so "1234.5" gives "1,234.50", 8 characters, hence 14. Other text is clamped to
    ''' 6..60.
    ''' </summary>
    Private Shared Function MeasureDisplayChars(ByVal val As String, ByVal isHeader As Boolean) As Integer
        If isHeader Then Return System.Math.Max(6, System.Math.Min(60, val.Length))
        Dim d As Date
        If Date.TryParse(val, d) Then Return 16
        Dim dn As Double
        If Double.TryParse(val, NumberStyles.Any, CultureInfo.CurrentCulture, dn) OrElse
        Double.TryParse(val, NumberStyles.Any, CultureInfo.InvariantCulture, dn) Then
            Dim txt As String = dn.ToString("#,##0.00", CultureInfo.InvariantCulture)
            Return txt.Length + 6
        End If
        Return System.Math.Min(60, System.Math.Max(6, val.Length))
    End Function
#End Region

#Region "Export PDF"
    ''' <summary>
    ''' Runs on the same PDF button click as BtnExportPdf_Click and writes the file.
    ''' </summary>
    Private Sub _btnExportPdf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _btnExportPdf.Click
        Try
            If String.IsNullOrWhiteSpace(Me.Html) Then
                MsgBox("No HTML content to export.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Using sfd As New SaveFileDialog()
                sfd.Filter = "PDF File (*.pdf)|*.pdf"
                ' Same file name scheme as the Excel export.
                sfd.FileName = String.Join("_", _browser.DocumentTitle.Split(IO.Path.GetInvalidFileNameChars())) & Date.Now.ToString("yyyyMMdd_HHmm") & ".pdf"
                If sfd.ShowDialog(Me) <> DialogResult.OK Then Return

                ' Page settings come from the HTML itself, so the markup controls the PDF layout.
                Dim settings = BuildSettingsFromHtml(Me.Html)
                ' The success message appears only when the renderer returns without throwing.
                Dim pdfPath As String = GreenTechPrint.WkHtmlToPdfPrinter.RenderPDF(Me.Html, sfd.FileName, settings, 180000)
                MsgBox("PDF exported: " & sfd.FileName, , , MsgBoxStyle.Information)
            End Using
        Catch ex As Exception
            MsgBox("Export PDF failed: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ' Builds GreenTechPrint.WkhtmlSettings from the HTML meta tags and the @page size rule.
    Private Function BuildSettingsFromHtml(ByVal html As String) As GreenTechPrint.WkhtmlSettings
        ' Defaults are A4 portrait, overridden first by meta tags and then by the @page rule, so
        ' CSS wins when both set a value.
        Dim settings As New GreenTechPrint.WkhtmlSettings()

        settings.PageSize = "A4"
        settings.Orientation = "Portrait"

        Dim paperMeta As String = GetMetaValue(html, "pdf-paper")
        Dim orientationMeta As String = GetMetaValue(html, "pdf-orientation")
        Dim pwMeta As String = GetMetaValue(html, "pdf-width")
        Dim phMeta As String = GetMetaValue(html, "pdf-height")
        Dim reportNameMeta As String = GetMetaValue(html, "pdf-report-name")

        If Not String.IsNullOrEmpty(paperMeta) Then
            settings.PageSize = paperMeta
        End If
        If Not String.IsNullOrEmpty(orientationMeta) Then
            settings.Orientation = orientationMeta
        End If
        If Not String.IsNullOrEmpty(pwMeta) Then
            settings.PageWidth = pwMeta
        End If
        If Not String.IsNullOrEmpty(phMeta) Then
            settings.PageHeight = phMeta
        End If
        If Not String.IsNullOrEmpty(reportNameMeta) Then
        End If

        ' Only the first @page rule with a size declaration is read, up to the next semicolon or
        ' brace.
        Dim pageSizeMatch As Match = Regex.Match(html, "@page\s*{[^}]*size\s*:\s*([^;}{]+)", RegexOptions.IgnoreCase)
        If pageSizeMatch.Success Then
            Dim tokens() As String = pageSizeMatch.Groups(1).Value.Trim().Split(" "c, ControlChars.Tab)
            Dim cssWidthSet As Boolean = False
            For Each token As String In tokens
                Dim item As String = token.Trim()
                If String.IsNullOrEmpty(item) Then
                    Continue For
                End If
                ' Orientation words are title-cased, so "LANDSCAPE" becomes "Landscape".
                If item.Equals("landscape", StringComparison.OrdinalIgnoreCase) OrElse item.Equals("portrait", StringComparison.OrdinalIgnoreCase) Then
                    settings.Orientation = CultureInfo.InvariantCulture.TextInfo.ToTitleCase(item.ToLowerInvariant())
                    Continue For
                End If
                ' The first token carrying a unit or an "x" is taken as a custom width, a second one
                ' as the height. Any other token is taken as a named paper size and uppercased, so
                ' "a4" becomes "A4".
                If item.IndexOf("mm", StringComparison.OrdinalIgnoreCase) >= 0 OrElse item.IndexOf("cm", StringComparison.OrdinalIgnoreCase) >= 0 OrElse item.IndexOf("in", StringComparison.OrdinalIgnoreCase) >= 0 OrElse item.Contains("x") Then
                    ' Any later token of this kind overwrites the height again.
                    If cssWidthSet Then
                        settings.PageHeight = item
                    Else
                        settings.PageWidth = item
                        cssWidthSet = True
                    End If
                Else
                    settings.PageSize = item.ToUpperInvariant()
                End If
            Next
        End If

        ' Runs last so it sees the values from both meta tags and CSS.
        EnsureMinimumA4Layout(settings)
        Return settings
    End Function

    ''' <summary>
    ''' Replaces a page smaller than A4 with plain A4 and clears the custom width and height.
    ''' </summary>
    Private Sub EnsureMinimumA4Layout(ByVal settings As GreenTechPrint.WkhtmlSettings)
        If settings Is Nothing Then Return

        Dim pageSize As String = If(settings.PageSize, String.Empty)
        pageSize = pageSize.Trim().ToUpperInvariant()

        ' Named A sizes above 4, such as A5 or A6, are smaller than A4 and are replaced; A0 to A4
        ' and names not of the form A plus digits pass through.
        If pageSize.StartsWith("A", StringComparison.OrdinalIgnoreCase) Then
            Dim sizeNumber As String = pageSize.Substring(1)
            Dim numeric As Integer
            If Integer.TryParse(sizeNumber, numeric) Then
                If numeric > 4 Then
                    settings.PageSize = "A4"
                    settings.PageWidth = String.Empty
                    settings.PageHeight = String.Empty
                    Return
                End If
            End If
        End If

        ' Sizes in units other than mm, cm or in convert to 0, and then no dimension check is
        ' made.
        Dim pageWidthMm As Decimal = ConvertToMillimeters(settings.PageWidth)
        Dim pageHeightMm As Decimal = ConvertToMillimeters(settings.PageHeight)

        If pageWidthMm > 0 AndAlso pageHeightMm > 0 Then
            Dim minDimension As Decimal = System.Math.Min(pageWidthMm, pageHeightMm)
            Dim maxDimension As Decimal = System.Math.Max(pageWidthMm, pageHeightMm)
            ' Short side is compared with 210 mm and long side with 297 mm whatever the
            ' orientation; 8.5in by 11in gives 215.9 by 279.4 mm, whose long side is under 297, so
            ' A4 is used.
            If minDimension < 210D OrElse maxDimension < 297D Then
                settings.PageSize = "A4"
                settings.PageWidth = String.Empty
                settings.PageHeight = String.Empty
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps digits, dots and minus signs, parses them invariantly, then scales by the unit suffix,
    ''' so "21cm" gives 210 and "8.5in" gives 215.9; empty, unparsable or other-unit input gives 0.
    ''' </summary>
    Private Function ConvertToMillimeters(ByVal sizeText As String) As Decimal
        If String.IsNullOrWhiteSpace(sizeText) Then
            Return 0D
        End If

        Dim normalized As String = sizeText.Trim().ToLowerInvariant()
        Dim cleaned As String = Regex.Replace(normalized, "[^0-9\.\-]", String.Empty)
        If String.IsNullOrWhiteSpace(cleaned) Then
            Return 0D
        End If

        Dim amount As Decimal
        If Not Decimal.TryParse(cleaned, NumberStyles.Any, CultureInfo.InvariantCulture, amount) Then
            Return 0D
        End If

        If normalized.EndsWith("mm") Then
            Return amount
        ElseIf normalized.EndsWith("cm") Then
            Return amount * 10D
        ElseIf normalized.EndsWith("in") Then
            Return amount * 25.4D
        End If

        Return 0D
    End Function

    ' Reads a single meta tag value by name from the HTML content.
    Private Function GetMetaValue(ByVal html As String, ByVal name As String) As String
        If String.IsNullOrEmpty(html) Then
            Return String.Empty
        End If

        ' The name attribute must precede content, and content must be a non-empty quoted value
        ' with no quote characters inside; the first matching tag wins.
        Dim pattern As String = "<meta\s+[^>]*name\s*=\s*[""']" & Regex.Escape(name) & "[""'][^>]*content\s*=\s*[""']([^""']+)[""'][^>]*>"
        Dim match As Match = Regex.Match(html, pattern, RegexOptions.IgnoreCase)
        If match.Success AndAlso match.Groups.Count > 1 Then
            Return match.Groups(1).Value.Trim()
        End If
        Return String.Empty
    End Function
#End Region

End Class
