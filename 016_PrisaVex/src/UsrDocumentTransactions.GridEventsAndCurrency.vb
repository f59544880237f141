' Drives the document line grid of the control: it lays out the totals strip and column widths for
' the available space, handles grid edit events, applies tax headers to line items and manages the
' currency decimal count used for rounding and display. A typical edit flows from CellParsing,
' which rounds typed money to the current decimals, into CellValueChanged, which recalculates the
' bound BillTransaction, resets that binding item and refreshes totals and item insight. The
' _applyingLineCalculation and _loadingDocumentLines flags stop CellValueChanged from
' recalculating while lines are being calculated or loaded. _currencyDecimals is shared state:
' RoundCurrencyAmount, the column formats and line normalization all read it, so normalization
' rounds with whatever decimal count is set at the moment it runs. Edits that change data set
' hasChanges.
Imports LanriDex
Imports GreenTechTaxManager
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Globalization
Imports System.Linq
Imports System.Reflection
Imports System.Web
Imports System.Windows.Forms

Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

#Region "Class variables"
#End Region

#Region "responsivity functions"
    ''' <summary>
    ''' Returns a fixed minimum pixel width for a grid column, matched case-insensitively by name;
    ''' any column not listed gets 54.
    ''' </summary>
    Private Function GetGridColumnMinimumWidth(columnName As String) As Integer
        Dim key As String = columnName.ToLowerInvariant()
        Select Case key
            Case "barcode"
                Return 92
            Case "transactionenname", "transactionarname"
                Return 190
            Case "btneditnote"
                Return 42
            Case "qty"
                Return 70
            Case "unitprice", "discount"
                Return 78
            Case "vatamt"
                Return 72
            Case "netprice"
                Return 82
            Case "taxheader"
                Return 110
            Case "batchref"
                Return 72
            Case "prodate", "expdate"
                Return 94
            Case Else
                Return 54
        End Select
    End Function

    ''' <summary>
    ''' Runs in a set order (totals strip, item insight, then column widths) and does nothing at
    ''' design time.
    ''' </summary>
    Private Sub ApplySharedDocumentResponsiveLayout()
        If IsInDesigner Then Exit Sub
        ApplyResponsiveTotalsLayout()
        ApplyItemInsightResponsiveLayout()
        SetColumnWidthsByPercent()
    End Sub

    Private Sub ApplyResponsiveTotalsLayout()
        If IsInDesigner OrElse summaryTotalsLayout Is Nothing OrElse Panel1 Is Nothing Then Exit Sub

        ' The width falls back to the control width and then to 1086 when neither has been sized
        ' yet, so the breakpoint test always has a positive number.
        Dim availableWidth As Integer = summaryTotalsLayout.Width
        If availableWidth <= 0 Then availableWidth = Me.Width
        If availableWidth <= 0 Then availableWidth = 1086

        Dim compact As Boolean = availableWidth < CompactTotalsBreakpoint
        ' The panel height is applied on every call, but the grid rebuild below runs only when the
        ' compact state flips; _summaryTotalsCompact starts empty, so the first call always
        ' rebuilds.
        Panel1.Height = If(compact, CompactTotalsPanelHeight, StandardTotalsPanelHeight)
        If _summaryTotalsCompact.HasValue AndAlso _summaryTotalsCompact.Value = compact Then Exit Sub

        _summaryTotalsCompact = compact
        ' Layout is suspended so the control does not relayout after each panel is removed and
        ' re-added.
        summaryTotalsLayout.SuspendLayout()
        ' All six panels are detached and the old styles cleared so they can be re-added at new
        ' cells without stale column percentages piling up.
        RemoveSummaryPanel(pnlTotalAmt)
        RemoveSummaryPanel(pnlTotalDiscount)
        RemoveSummaryPanel(pnlTotalVat)
        RemoveSummaryPanel(pnlLineNet)
        RemoveSummaryPanel(pnlTotalAdjustments)
        RemoveSummaryPanel(pnlNetDocumentAmount)
        summaryTotalsLayout.ColumnStyles.Clear()
        summaryTotalsLayout.RowStyles.Clear()

        ' The compact form is a 3-by-2 grid filled left to right and then on the second row, which
        ' keeps the same reading order as the single six-column row.
        If compact Then
            summaryTotalsLayout.ColumnCount = 3
            summaryTotalsLayout.RowCount = 2
            AddPercentColumnStyles(summaryTotalsLayout, 3)
            summaryTotalsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
            summaryTotalsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
            summaryTotalsLayout.Controls.Add(pnlTotalAmt, 0, 0)
            summaryTotalsLayout.Controls.Add(pnlTotalDiscount, 1, 0)
            summaryTotalsLayout.Controls.Add(pnlTotalVat, 2, 0)
            summaryTotalsLayout.Controls.Add(pnlLineNet, 0, 1)
            summaryTotalsLayout.Controls.Add(pnlTotalAdjustments, 1, 1)
            summaryTotalsLayout.Controls.Add(pnlNetDocumentAmount, 2, 1)
        Else
            summaryTotalsLayout.ColumnCount = 6
            summaryTotalsLayout.RowCount = 1
            AddPercentColumnStyles(summaryTotalsLayout, 6)
            summaryTotalsLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            summaryTotalsLayout.Controls.Add(pnlTotalAmt, 0, 0)
            summaryTotalsLayout.Controls.Add(pnlTotalDiscount, 1, 0)
            summaryTotalsLayout.Controls.Add(pnlTotalVat, 2, 0)
            summaryTotalsLayout.Controls.Add(pnlLineNet, 3, 0)
            summaryTotalsLayout.Controls.Add(pnlTotalAdjustments, 4, 0)
            summaryTotalsLayout.Controls.Add(pnlNetDocumentAmount, 5, 0)
        End If
        summaryTotalsLayout.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Removes the panel only if the totals layout currently hosts it; a null panel or layout is
    ''' ignored.
    ''' </summary>
    Private Sub RemoveSummaryPanel(panel As Control)
        If panel Is Nothing OrElse summaryTotalsLayout Is Nothing Then Exit Sub
        If summaryTotalsLayout.Controls.Contains(panel) Then summaryTotalsLayout.Controls.Remove(panel)
    End Sub

    ''' <summary>
    ''' Adds equal percentage columns, for example 3 gives 33.33 each and 6 gives 16.67 each; a
    ''' count of zero or less adds nothing and avoids dividing by zero.
    ''' </summary>
    Private Sub AddPercentColumnStyles(layout As TableLayoutPanel, count As Integer)
        If layout Is Nothing OrElse count <= 0 Then Exit Sub
        Dim width As Single = CSng(100 / count)
        For i As Integer = 1 To count
            layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, width))
        Next
    End Sub

    ''' <summary>
    ''' Handle DataGridView1 resize — re-apply column widths when grid size changes.
    ''' </summary>
    Private Sub DataGridView1_Resize(sender As Object, e As EventArgs) Handles DataGridView1.Resize
        SetColumnWidthsByPercent()
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Header cells (index -1) are ignored, and only the note button column opens the editor.
        If Not IsInDesigner AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
            If DataGridView1.Columns(e.ColumnIndex).Name = "btnEditNote" Then
                Try
                    Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
                    If bs Is Nothing Then Exit Sub
                    ' The grid row index is used directly as the BindingSource position; the
                    ' handler quits if the item is not a BillTransaction.
                    Dim row = TryCast(bs(e.RowIndex), BillTransaction)
                    If row Is Nothing Then Exit Sub
                    Using frm As New frm_tran_comment()
                        ' A null note is shown as empty text.
                        frm.RichTextBox1.Text = If(row.itemNote, String.Empty)
                        If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            Dim newNote = frm.RichTextBox1.Text.Trim()
                            ' An ordinal compare of the trimmed text means only a real change
                            ' marks the document dirty; ResetItem then repaints that row from the
                            ' object.
                            If Not String.Equals(row.itemNote, newNote, StringComparison.Ordinal) Then
                                row.itemNote = newNote
                                bs.ResetItem(e.RowIndex)
                                hasChanges = True
                            End If
                        End If
                    End Using
                Catch ex As Exception
                    ' Errors are shown to the user instead of being raised out of the grid event.
                    Code.MsgBox("Edit Item Note: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                End Try
            End If
        End If
    End Sub

#End Region

    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If IsInDesigner Then Exit Sub
        Try
            Dim columnName = DataGridView1.Columns(e.ColumnIndex).Name
            ' Money columns are parsed with the current culture first and the invariant culture
            ' second, then rounded to the currency decimals; with 2 decimals, typing 12.345 stores
            ' 12.35.
            If IsMoneyInputColumn(columnName) Then
                If e.Value Is Nothing Then Exit Sub
                Dim rawValue = e.Value.ToString().Trim()
                If rawValue = "" Then Exit Sub

                Dim parsed As Decimal
                If Decimal.TryParse(rawValue, NumberStyles.Any, CultureInfo.CurrentCulture, parsed) OrElse
                   Decimal.TryParse(rawValue, NumberStyles.Any, CultureInfo.InvariantCulture, parsed) Then
                    e.Value = RoundCurrencyAmount(parsed)
                    e.ParsingApplied = True
                End If
                ' Money columns leave here whether parsing worked or not; text that fails both
                ' attempts is left to the grid's default parsing.
                Exit Sub
            End If

            ' Only proDate and expDate get date handling, and unlike the money check these names
            ' are matched case-sensitively.
            If columnName <> "proDate" AndAlso columnName <> "expDate" Then Exit Sub
            If e.Value Is Nothing Then Exit Sub

            Dim rawDateValue = e.Value.ToString().Trim()
            If rawDateValue = "" Then Exit Sub

            Dim parsedDate As Date
            ' Date.TryParse uses the current culture, so typed text in the local date format is
            ' accepted first.
            If Date.TryParse(rawDateValue, parsedDate) Then
                e.Value = parsedDate
                e.ParsingApplied = True
                Exit Sub
            End If

            ' Support compact numeric dates typed by users, for example 02022026.
            If rawDateValue.Length = 8 AndAlso rawDateValue.All(AddressOf Char.IsDigit) Then
                ' The digits are read as day, month and year; an impossible date such as 31022026
                ' makes New Date throw, and the catch below leaves parsing to the grid.
                Dim day = Integer.Parse(rawDateValue.Substring(0, 2))
                Dim month = Integer.Parse(rawDateValue.Substring(2, 2))
                Dim year = Integer.Parse(rawDateValue.Substring(4, 4))
                parsedDate = New Date(year, month, day)
                e.Value = parsedDate
                e.ParsingApplied = True
            End If
        Catch ex As Exception
            ' Any failure hands the value back to the grid's default parsing.
            e.ParsingApplied = False
        End Try
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        If IsInDesigner Then Exit Sub
        Try
            ' The column index is range-checked before the Columns indexer is used.
            If e.ColumnIndex < 0 OrElse e.ColumnIndex >= DataGridView1.Columns.Count Then Exit Sub
            ' Errors are suppressed only for manual batch entry documents and only on batch
            ' columns; every other data error keeps the grid's default behaviour.
            If Not IsManualBatchEntryDocument() Then Exit Sub
            If Not BatchColumns.Contains(DataGridView1.Columns(e.ColumnIndex).Name) Then Exit Sub

            ' Manual batch columns may contain free text; do not block the UI with parsing dialogs.
            e.ThrowException = False
            ' Clearing Cancel lets the edit go ahead instead of holding the user in the cell.
            e.Cancel = False
        Catch ex As Exception
            e.ThrowException = False
        End Try
    End Sub

    ' Handle mouse wheel scrolling based on rows count (not pixels)
    Private Sub DataGridView1_MouseWheel(sender As Object, e As MouseEventArgs) Handles DataGridView1.MouseWheel
        If IsInDesigner Then Exit Sub
        ' Each wheel event moves exactly one row, whatever the size of Delta; an empty grid is
        ' skipped.
        If DataGridView1.RowCount = 0 Then Exit Sub

        If e.Delta > 0 Then
            ' Scroll up
            If DataGridView1.FirstDisplayedScrollingRowIndex > 0 Then
                DataGridView1.FirstDisplayedScrollingRowIndex -= 1
            End If
        Else
            ' Scroll down
            DataGridView1.FirstDisplayedScrollingRowIndex = Math.Min(DataGridView1.FirstDisplayedScrollingRowIndex + 1, DataGridView1.RowCount - 1)
        End If
    End Sub

    Private Sub DataGridView1_DefaultValuesNeeded(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView1.DefaultValuesNeeded
        If IsInDesigner Then Exit Sub
        ' qty is set without a check, so the grid must have a qty column; the other defaults apply
        ' only when their columns exist.
        e.Row.Cells("qty").Value = 1D

        If DataGridView1.Columns.Contains("avgCost") Then
            e.Row.Cells("avgCost").Value = 0D
        End If

        If DataGridView1.Columns.Contains("proDate") Then
            e.Row.Cells("proDate").Value = Date.Today
        End If

        If DataGridView1.Columns.Contains("expDate") Then
            ' A new line defaults to a production date of today and an expiry date one year later.
            e.Row.Cells("expDate").Value = Date.Today.AddYears(1)
        End If

        ' A new row marks the document changed even before the user types in it.
        hasChanges = True
    End Sub

    ''' <summary>
    ''' Turns any cell value into a tax header id; null, DBNull, blank or non-numeric text all give
    ''' 0, so " 5 " gives 5 and "abc" gives 0.
    ''' </summary>
    Private Shared Function NormalizeTaxHeaderIdValue(value As Object) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0
        Dim raw = Convert.ToString(value).Trim()
        If raw = "" Then Return 0
        Dim parsed As Integer
        If Integer.TryParse(raw, parsed) Then Return parsed
        Return 0
    End Function

    ''' <summary>
    ''' Negative ids are clamped to 0, and header 0 is used as a fallback when the lookup returns
    ''' nothing or returns a different id, for example asking for 7 and getting back header 3.
    ''' </summary>
    Private Shared Function ResolveTaxHeader(taxHeaderId As Integer) As SysTaxHeader
        Dim targetId = Math.Max(0, taxHeaderId)
        Dim header = LanriDex.LanriDex.GetTaxHeader(targetId)

        If header Is Nothing Then
            Return LanriDex.LanriDex.GetTaxHeader(0)
        End If

        If targetId > 0 AndAlso header.Id <> targetId Then
            Return LanriDex.LanriDex.GetTaxHeader(0)
        End If

        Return header
    End Function

    Private Shared Sub ApplyTaxHeaderToItem(item As BillTransaction, taxHeader As SysTaxHeader)
        If item Is Nothing Then Exit Sub

        Dim selectedId = If(taxHeader Is Nothing, 0, Math.Max(0, taxHeader.Id))
        ' The id is written only when it differs, which avoids a needless write to the item.
        If item.TaxHeaderId <> selectedId Then item.TaxHeaderId = selectedId

        ' Without a header, the item's tax fields are cleared and it is left at id 0 with no tax.
        If taxHeader Is Nothing Then
            item.TaxPercentage = 0
            item.TaxEnName = String.Empty
            item.TaxArName = String.Empty
            item.TaxList = String.Empty
            item.TaxValues = String.Empty
            item.vatCategory = String.Empty
            Exit Sub
        End If

        ' Every value is copied through ValueParse with an empty or zero default, so null header
        ' fields do not reach the item.
        item.TaxPercentage = ValueParse.ToDec(taxHeader.TaxPercentage, 0D)
        item.TaxEnName = ValueParse.ToStr(taxHeader.EnName, String.Empty)
        item.TaxArName = ValueParse.ToStr(taxHeader.ArName, String.Empty)
        item.TaxList = ValueParse.ToStr(taxHeader.TaxList, String.Empty)
        item.TaxValues = ValueParse.ToStr(taxHeader.TaxValues, String.Empty)
        item.vatCategory = ValueParse.ToStr(taxHeader.VatCategory, String.Empty)
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If IsInDesigner Then Exit Sub
        ' Recalculation is skipped while a line calculation is writing values back or while
        ' document lines are being loaded or normalized, which prevents re-entry.
        If _applyingLineCalculation Then Exit Sub
        If _loadingDocumentLines Then Exit Sub
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing Then Exit Sub

            Dim row = TryCast(bs(e.RowIndex), BillTransaction)
            If row Is Nothing Then Exit Sub

            ' Quantity, price and discount edits recalculate forward; a net price edit works
            ' backward from the net; a tax header edit re-resolves the header from the id already
            ' bound into the row and then recalculates forward.
            Select Case DataGridView1.Columns(e.ColumnIndex).Name.ToLowerInvariant()
                Case "qty", "unitprice", "discount"
                    CalculateRow(row)
                Case "netprice"
                    RecalculateFromNet(row)
                Case "taxheader"
                    ApplyTaxHeaderToItem(row, ResolveTaxHeader(NormalizeTaxHeaderIdValue(row.TaxHeaderId)))
                    CalculateRow(row)
            End Select

            ' The item reset, total refresh and dirty flag run for every column, including ones
            ' with no recalculation case.
            bs.ResetItem(e.RowIndex)
            RefreshTotal()
            UpdateItemInsightFromSelection(True)

            hasChanges = True
        Catch ex As Exception
            Code.MsgBox("CellValueChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clamps a negative stored value to 0 so Math.Round never gets a negative digit count.
    ''' </summary>
    Private Function CurrencyDecimals() As Integer
        Return Math.Max(0, _currencyDecimals)
    End Function

    Public Function SetCurrencyFormat(Digit As Integer) As String
        ' The digit count is clamped to 0 to 6, so 3 gives "0.000", 9 gives "0.000000" and -1
        ' gives "0".
        Dim decimals = Math.Max(0, Math.Min(6, Digit))
        If decimals = 0 Then Return "0"
        Return "0." & New String("0"c, decimals)
    End Function

    Public Sub SetCurrency_Decimal(vl As Integer)
        ' The decimals are stored first, then the format string is built, then the columns are
        ' restyled and the totals recomputed with the new precision.
        _currencyDecimals = Math.Max(0, Math.Min(6, vl))
        Currency_Format = SetCurrencyFormat(_currencyDecimals)
        ApplyCurrencyFormatToAmounts()
    End Sub

    ''' <summary>
    ''' Loads currency decimals from the current document currency when available,
    ''' otherwise uses the default currency decimals.
    ''' </summary>
    Private Sub ApplyDocumentCurrencyFormat(document As DocumentMasterModel)
        ' A missing document or blank currency code falls back to the default decimal count.
        If document Is Nothing OrElse String.IsNullOrWhiteSpace(document.currencyCode) Then
            SetCurrency_Decimal(Code.Default_Currency_Decimal)
            Exit Sub
        End If

        SetCurrency_Decimal(ResolveCurrencyDecimals(document.currencyCode))
    End Sub

    ''' <summary>
    ''' Reads the digit count for a currency code from the first matching Curr_Master row through a
    ''' parameterized query; a null connection, an exception or, through the ToInt fallback, an
    ''' unreadable result gives the default decimals. The result is not clamped here;
    ''' SetCurrency_Decimal does that.
    ''' </summary>
    Private Function ResolveCurrencyDecimals(currencyCode As String) As Integer
        If String.IsNullOrWhiteSpace(currencyCode) Then Return Code.Default_Currency_Decimal

        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing Then Return Code.Default_Currency_Decimal
                Using cmd As New SqlCommand("SELECT TOP 1 curr_digit FROM Curr_Master WHERE code = @code", cn)
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = currencyCode.Trim()
                    Dim value = cmd.ExecuteScalar()
                    Return LanriDex.ValueParse.ToInt(value, Code.Default_Currency_Decimal)
                End Using
            End Using
        Catch ex As Exception
            ' The failure is logged to the event log and the default returned, so loading a
            ' document does not stop over a missing currency.
            GreenTechEventViewer.GreenTechEvent.Message("ResolveCurrencyDecimals failed: " & ex.Message, System.Diagnostics.EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Return Code.Default_Currency_Decimal
        End Try
    End Function

    ''' <summary>
    ''' Applies the format to the four amount columns only (quantity is left alone), repaints the
    ''' grid, and refreshes totals and insight even if the grid is absent.
    ''' </summary>
    Private Sub ApplyCurrencyFormatToAmounts()
        Try
            If DataGridView1 IsNot Nothing Then
                ApplyCurrencyFormatToColumn("unitPrice")
                ApplyCurrencyFormatToColumn("discount")
                ApplyCurrencyFormatToColumn("vatAmt")
                ApplyCurrencyFormatToColumn("netPrice")
                DataGridView1.Invalidate()
            End If
            RefreshTotal()
            UpdateItemInsightFromSelection(True)
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("ApplyCurrencyFormatToAmounts failed: " & ex.Message, System.Diagnostics.EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
        End Try
    End Sub

    Private Sub ApplyCurrencyFormatToColumn(columnName As String)
        If DataGridView1 Is Nothing OrElse DataGridView1.Columns Is Nothing Then Exit Sub
        If Not DataGridView1.Columns.Contains(columnName) Then Exit Sub
        DataGridView1.Columns(columnName).DefaultCellStyle.Format = EffectiveCurrencyFormat()
        ' Amount columns are right-aligned along with the new format.
        DataGridView1.Columns(columnName).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    Private Function RoundCurrencyAmount(value As Decimal) As Decimal
        ' Rounding is away from zero, so with 2 decimals 2.345 becomes 2.35 and -2.345 becomes
        ' -2.35, where banker's rounding would give 2.34.
        Return Math.Round(value, CurrencyDecimals(), MidpointRounding.AwayFromZero)
    End Function

    Private Function IsMoneyInputColumn(columnName As String) As Boolean
        If String.IsNullOrWhiteSpace(columnName) Then Return False

        Select Case columnName.ToLowerInvariant()
            ' These are the three money columns the user can type into; vatAmt is not one of them.
            Case "unitprice", "discount", "netprice"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Normalize loaded document lines so displayed item rows do not show raw floating-point noise.
    ''' Recomputes derived amount fields from quantity/price/discount/tax percentage at the selected currency decimals.
    ''' </summary>
    Private Sub NormalizeDocumentLinesForDisplay()
        If DocumentMaster Is Nothing OrElse DocumentMaster.items Is Nothing Then Exit Sub
        ' The earlier flag value is saved and restored in Finally, so a nested call does not clear
        ' an outer load's flag and an exception still restores it.
        Dim previousLoading = _loadingDocumentLines
        _loadingDocumentLines = True
        Try
            For Each row In DocumentMaster.items
                NormalizeDocumentLineForDisplay(row)
            Next
        Finally
            _loadingDocumentLines = previousLoading
        End Try
    End Sub

    Private Sub NormalizeDocumentLineForDisplay(row As BillTransaction)
        If row Is Nothing Then Exit Sub

        row.Discount = RoundCurrencyAmount(row.Discount)
        row.VatAmt = RoundCurrencyAmount(row.VatAmt)
        row.NetPrice = RoundCurrencyAmount(row.NetPrice)

        ' With zero or negative quantity, no unit price is derived (which would divide by zero);
        ' only rounding is applied and the total follows the net.
        If row.Qty <= 0 Then
            row.UnitPrice = RoundCurrencyAmount(row.UnitPrice)
            row.TotalPrice = row.NetPrice
            Exit Sub
        End If

        ' When a stored net or VAT exists, those figures are kept and gross and unit price are
        ' worked backward. With 2 decimals, net 115.00, VAT 15.00, rounding 0, discount 5.00 and
        ' qty 3, gross is 100.00 and unit price is (100 + 5) / 3 = 35.00.
        If row.NetPrice <> 0 OrElse row.VatAmt <> 0 Then

            ' First, recompute unit price from displayed values so tax rounding differences
            ' do not shift tiny amounts into derived columns.
            Dim lineRounding = RoundCurrencyAmount(CDec(row.roundingAmt))
            Dim derivedGross = RoundCurrencyAmount(row.NetPrice - row.VatAmt - lineRounding)
            row.UnitPrice = RoundCurrencyAmount((derivedGross + row.Discount) / row.Qty)
            row.Gross = derivedGross
            ' The rounding amount is recomputed as whatever is left between net and gross plus VAT
            ' after rounding, so the three figures always add up to the net.
            row.roundingAmt = CDbl(RoundCurrencyAmount(row.NetPrice - (row.Gross + row.VatAmt)))

        Else
            ' With no stored net or VAT, the line is calculated forward. With 2 decimals, qty 2,
            ' unit price 10.005 and 15% tax, the unit price becomes 10.01, gross 20.02, VAT 3.00
            ' and net 23.02.
            row.UnitPrice = RoundCurrencyAmount(row.UnitPrice)
            row.Gross = RoundCurrencyAmount((row.Qty * row.UnitPrice) - row.Discount)
            row.VatAmt = RoundCurrencyAmount(row.Gross * NormalizeTaxPercentage(row.TaxPercentage) / 100D)
            row.NetPrice = RoundCurrencyAmount(row.Gross + row.VatAmt)
        End If
        row.TotalPrice = row.NetPrice
    End Sub

    Private Function NormalizeTaxPercentage(value As Decimal) As Decimal
        ' Negative tax rates become 0; other rates are kept to 6 decimals so equal rates compare
        ' equal.
        Return If(value < 0, 0D, Math.Round(value, 6, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' Builds a "category|rate" key for grouping VAT lines. A blank category falls back to "TAX:"
    ''' plus the header id, so category "s" at 15 gives "S|15", and no category with header 4 at 5.5
    ''' gives "TAX:4|5.5". The invariant format drops trailing zeros, and a null row gives "NONE|0".
    ''' </summary>
    Private Function VatGroupKey(row As BillTransaction) As String
        If row Is Nothing Then Return "NONE|0"

        Dim category = ValueParse.ToStr(row.vatCategory, "").Trim().ToUpperInvariant()
        If category = "" Then category = "TAX:" & ValueParse.ToInt(row.TaxHeaderId, 0).ToString()
        Dim percentage = NormalizeTaxPercentage(row.TaxPercentage)
        Return category & "|" & percentage.ToString("0.######", CultureInfo.InvariantCulture)
    End Function

End Class
