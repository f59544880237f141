' Manages the transaction lines shown in DataGridView1: it adds blank or prefilled lines, fills a
' line from item master data, removes selected lines, and reacts to per-line value and tax
' changes. Lines live in the BindingSource bound to the grid. When that source does not wrap
' DocumentMaster.items itself, AddNewRow and btnRemove_Click keep the document list in step by
' object reference. Each added line gets a local TranId if it has none and is hooked so its events
' drive CalculateRow; removal unhooks it first. AddItem and the add button reuse a blank line (no
' item code and no barcode) before appending a new one.
Imports System.Diagnostics.CodeAnalysis
Imports System.Security.Cryptography
Imports System.Threading
Imports GreenTech.ViewModels
Imports GreenTechDatabaseManagerV2
Imports LanriDex
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports DocumentFormat.OpenXml.Bibliography
Imports DocumentFormat.OpenXml.Office2013.Word
Imports zatcaService
Imports ZXing.Aztec.Internal

Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns only the date part of a batch column, found by name without regard to case. A
    ''' DateTime value is used directly; any other value goes through its string form and
    ''' DateTime.TryParse under the current culture. Nothing, DBNull and unparseable text all give
    ''' Nothing.
    ''' </summary>
    Private Function BatchDate(batchRow As DataRow, columnName As String) As DateTime?
        Dim value = BatchValue(batchRow, columnName)
        If value Is Nothing OrElse value Is DBNull.Value Then Return Nothing
        If TypeOf value Is DateTime Then Return DirectCast(value, DateTime).Date

        Dim parsed As DateTime
        If DateTime.TryParse(Convert.ToString(value), parsed) Then Return parsed.Date
        Return Nothing
    End Function

    ''' <summary>
    ''' Scans the columns so that name matching ignores case, so "expdate" finds a column named
    ''' "ExpDate", and the first match wins. A missing row, a row without a table, or no matching
    ''' column all give Nothing, which a caller cannot tell apart from a stored Nothing.
    ''' </summary>
    Private Function BatchValue(batchRow As DataRow, columnName As String) As Object
        If batchRow Is Nothing OrElse batchRow.Table Is Nothing Then Return Nothing
        For Each c As DataColumn In batchRow.Table.Columns
            If String.Equals(c.ColumnName, columnName, StringComparison.OrdinalIgnoreCase) Then Return batchRow(c)
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Commits the pending edit to the grid, then to the BindingSource, so the typed value reaches
    ''' the bound BillTransaction before EnsureRow may append a row. The caret stays in the current
    ''' column. Any error is shown in a message box rather than thrown.
    ''' </summary>
    Private Sub MoveToNextRowSameColumn(currentRow As Integer)
        Try
            If IsInDesigner Then Exit Sub

            Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing Then Exit Sub

            If DataGridView1.IsCurrentCellInEditMode Then
                DataGridView1.EndEdit()
            End If

            bs.EndEdit()

            Dim col As Integer = DataGridView1.CurrentCell.ColumnIndex
            ' For example, if currentRow is 4 and the source holds 5 items, index 5 is past the
            ' end, so EnsureRow appends a fresh line and returns its index. If row 5 exists it is
            ' reused.
            Dim newRow As Integer = EnsureRow(currentRow + 1)

            If newRow < 0 Then Exit Sub

            DataGridView1.CurrentCell = DataGridView1.Rows(newRow).Cells(col)
            ' Passing True selects the cell's whole content, so typing replaces it.
            DataGridView1.BeginEdit(True)

        Catch ex As Exception
            Code.MsgBox($"MoveToNextRowSameColumn: {ex.Message}", Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Hands out ids from a counter shared by every instance of the control. Interlocked keeps
    ''' concurrent callers from getting the same value. A non-positive result triggers one extra
    ''' increment. Callers use it only for lines whose TranId is zero or below, so ids already set
    ''' are kept.
    ''' </summary>
    Private Shared Function NextLocalTrn() As Integer
        Dim v = Interlocked.Increment(_trnSeed)
        If v <= 0 Then v = Interlocked.Increment(_trnSeed)   ' safety
        Return v
    End Function

    ''' <summary>
    ''' Creates the master and its list on demand, so callers always get a non-null list that is the
    ''' same instance as DocumentMaster.items.
    ''' </summary>
    Private Function EnsureDocumentItems() As List(Of BillTransaction)
        If DocumentMaster Is Nothing Then DocumentMaster = New DocumentMasterModel
        If DocumentMaster.items Is Nothing Then DocumentMaster.items = New List(Of BillTransaction)
        Return DocumentMaster.items
    End Function

    ''' <summary>
    ''' True only when the binding source's DataSource is that very list instance. In that case
    ''' bs.Add and bs.RemoveAt already change the document list, so callers skip their own add or
    ''' remove to avoid doing it twice.
    ''' </summary>
    Private Shared Function BindingSourceUsesDocumentItems(bs As BindingSource, documentItems As List(Of BillTransaction)) As Boolean
        If bs Is Nothing OrElse documentItems Is Nothing Then Return False
        Return Object.ReferenceEquals(TryCast(bs.DataSource, List(Of BillTransaction)), documentItems)
    End Function

    ''' <summary>
    ''' Compares by reference rather than List.Contains, so only the same object counts as present.
    ''' </summary>
    Private Shared Function ContainsTransactionByReference(items As List(Of BillTransaction), item As BillTransaction) As Boolean
        If items Is Nothing OrElse item Is Nothing Then Return False
        For Each existing As BillTransaction In items
            If Object.ReferenceEquals(existing, item) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks from the end and removes only the last instance found. Returns whether anything was
    ''' removed.
    ''' </summary>
    Private Shared Function RemoveTransactionByReference(items As List(Of BillTransaction), item As BillTransaction) As Boolean
        If items Is Nothing OrElse item Is Nothing Then Return False
        For i As Integer = items.Count - 1 To 0 Step -1
            If Object.ReferenceEquals(items(i), item) Then
                items.RemoveAt(i)
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the index from bs.Add, or -1 in the designer or when the grid is not bound to a
    ''' BindingSource. The steps run in this order: assign an id, hook events, add to the separate
    ''' document list if needed, add to the binding source, recalculate, and raise ItemAdded.
    ''' </summary>
    Public Function AddNewRow(Optional it As BillTransaction = Nothing) As Integer
        If IsInDesigner Then Return -1
        Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
        If bs Is Nothing Then Return -1

        Dim documentItems As List(Of BillTransaction) = EnsureDocumentItems()
        Dim usingDocumentItems As Boolean = BindingSourceUsesDocumentItems(bs, documentItems)

        If it Is Nothing Then
            ' A new blank line carries the current usr_id.
            it = New BillTransaction() With {.userID = usr_id}
        End If
        If it.TranId <= 0 Then it.TranId = NextLocalTrn()
        HookItem(it)

        ' The document list needs the item only when the binding source wraps some other list. The
        ' reference check stops a line passed in twice from being stored twice.
        If Not usingDocumentItems AndAlso Not ContainsTransactionByReference(documentItems, it) Then
            documentItems.Add(it)
        End If

        Dim i = bs.Add(it)
        CalculateRow(it)
        RaiseEvent ItemAdded(it)
        Return i
    End Function

    ''' <summary>
    ''' Fills the first blank line in place, or else appends a new line built from the raw item
    ''' arguments. It calls initialGrid when the grid is not yet bound. Returns the filled line, or
    ''' Nothing in the designer, when binding still fails, or after an error, which is shown in a
    ''' message box.
    ''' </summary>
    Public Function AddItem(qty As Double, barcode As String, item_code As String, item_name As String, unit As String, factor As Integer, sell_price As Decimal, avg_cost As Decimal, buy_price As Decimal, last_buy_price As Decimal, stock_type As String, taxHeaderID As Integer, force_batch_ref As Boolean, line_type As String, Optional batch_ref As String = Nothing, Optional expireDate As String = Nothing) As BillTransaction
        If IsInDesigner Then Return Nothing

        Try
            If DocumentMaster Is Nothing Then DocumentMaster = New DocumentMasterModel
            If DocumentMaster.items Is Nothing Then DocumentMaster.items = New List(Of BillTransaction)

            Dim bsItems As BindingSource = TryCast(DataGridView1.DataSource, BindingSource)
            If bsItems Is Nothing Then
                initialGrid(DocumentMaster)
                bsItems = TryCast(DataGridView1.DataSource, BindingSource)
            End If

            If bsItems Is Nothing Then Return Nothing

            ' targetIdx stays -1 when no blank line exists, and that value selects the append path
            ' below.
            Dim target As BillTransaction = FindBlankTransactionRow(bsItems)
            Dim targetIdx As Integer = -1
            If target IsNot Nothing Then targetIdx = bsItems.IndexOf(target)
            If target Is Nothing Then target = New BillTransaction() With {.userID = usr_id}

            ApplyLegacyItemArguments(target, qty, barcode, item_code, item_name, unit, factor, sell_price, avg_cost, buy_price, last_buy_price, stock_type, taxHeaderID, force_batch_ref, line_type, batch_ref, expireDate)

            ' A reused line is already in the binding source and the list. It only needs an id,
            ' hooking, recalculation, and ResetItem so the grid repaints that row. The append path
            ' gets all of this through AddNewRow.
            If targetIdx >= 0 Then
                If target.TranId <= 0 Then target.TranId = NextLocalTrn()
                HookItem(target)
                CalculateRow(target)
                bsItems.ResetItem(targetIdx)
                RaiseEvent ItemAdded(target)
                SelectGridRow(targetIdx)
            Else
                SelectGridRow(AddNewRow(target))
            End If

            ' Totals are refreshed once, after either path.
            RefreshTotal()
            Return target

        Catch ex As Exception
            Code.MsgBox($"AddItem: {ex.Message}", Nothing, Nothing, vbCritical, vbOKOnly)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Public entry point that only refreshes the totals.
    ''' </summary>
    Public Sub Update_amt()
        RefreshTotal()
    End Sub

    ''' <summary>
    ''' Returns the first item, in binding-source order, whose ItemCode and Barcode are both empty
    ''' or whitespace. Entries that are not BillTransaction are skipped.
    ''' </summary>
    Private Function FindBlankTransactionRow(bs As BindingSource) As BillTransaction
        If bs Is Nothing Then Return Nothing

        For i = 0 To bs.Count - 1
            Dim itm = TryCast(bs(i), BillTransaction)
            If itm Is Nothing Then Continue For
            If String.IsNullOrWhiteSpace(itm.ItemCode) AndAlso String.IsNullOrWhiteSpace(itm.Barcode) Then
                Return itm
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Converts the raw arguments into line fields. taxFactor is 1 + percentage/100. For
    ''' purchase-type document codes, the price is buy_price with tax removed whenever the
    ''' percentage is positive. Other codes use sell_price and remove tax only when the header's
    ''' VatIncludePrice is non-zero. For example, on a GRN with buy_price 115 at 15%, the factor is
    ''' 1.15 and the unit price is 100. With factor 12, FactorPrice becomes 1200.
    ''' </summary>
    Private Sub ApplyLegacyItemArguments(target As BillTransaction, qty As Double, barcode As String, item_code As String, item_name As String, unit As String, factor As Integer, sell_price As Decimal, avg_cost As Decimal, buy_price As Decimal, last_buy_price As Decimal, stock_type As String, taxHeaderID As Integer, force_batch_ref As Boolean, line_type As String, batch_ref As String, expireDate As String)
        If target Is Nothing Then Exit Sub

        Dim taxHeader = ResolveTaxHeader(Math.Max(0, taxHeaderID))
        Dim taxPercentage = If(taxHeader Is Nothing, 0D, NormalizeTaxPercentage(taxHeader.TaxPercentage))
        Dim taxFactor = 1D + (taxPercentage / 100D)
        ' A percentage at or below -100 would give a zero or negative divisor, so the code falls
        ' back to no tax adjustment.
        If taxFactor <= 0 Then taxFactor = 1D

        ' A negative quantity is clamped to 0, and a factor of zero or below is treated as 1.
        Dim lineQty = Math.Max(0D, CDec(qty))
        Dim lineFactor = If(factor <= 0, 1D, CDec(factor))
        ' line_type defaults to "S" when it is null or blank. Only its first character is kept, so
        ' "Sx" becomes "S".
        Dim toStringValue = ValueParse.ToStr(line_type, "S").Trim()
        If toStringValue = "" Then toStringValue = "S"
        Dim tranType = toStringValue
        If tranType.Length > 1 Then tranType = tranType.Substring(0, 1)

        ' The document type is upper-cased, so "grn" matches "GRN".
        Dim docType As String = If(DocumentMaster Is Nothing, String.Empty, ValueParse.ToStr(DocumentMaster.docType, "").ToUpperInvariant())
        Dim unitPrice As Decimal
        Select Case docType
            Case "GRN", "PO", "PINV", "DI", "LT", "PSR", "PI", "SQ", "PR"
                unitPrice = If(taxPercentage > 0D, buy_price / taxFactor, buy_price)
            Case Else
                unitPrice = sell_price
                If taxHeader IsNot Nothing AndAlso taxHeader.VatIncludePrice <> 0 AndAlso taxPercentage > 0D Then
                    unitPrice = unitPrice / taxFactor
                End If
        End Select

        target.Qty = lineQty
        target.Barcode = ValueParse.ToStr(barcode, "")
        target.ItemCode = ValueParse.ToStr(item_code, "")
        target.ItemEnName = ValueParse.ToStr(item_name, "")
        ' Only one name and one unit are supplied, so the same text fills the English and Arabic
        ' fields and all three unit fields.
        target.ItemArName = ValueParse.ToStr(item_name, "")
        target.Unit = ValueParse.ToStr(unit, "")
        target.enUnitName = ValueParse.ToStr(unit, "")
        target.arUnitName = ValueParse.ToStr(unit, "")
        target.Factor = lineFactor
        target.FactorPrice = RoundCurrencyAmount(unitPrice * lineFactor)
        target.UnitPrice = RoundCurrencyAmount(unitPrice)
        ' Cost takes avg_cost when it is positive; otherwise it takes buy_price.
        target.Cost = RoundCurrencyAmount(If(avg_cost > 0D, avg_cost, buy_price))
        target.Discount = 0D
        target.TranType = tranType
        target.ItemType = ValueParse.ToStr(stock_type, "")
        target.BatchRef = ValueParse.ToStr(batch_ref, "")
        target.proDate = Nothing
        target.expDate = ParseOptionalLineDate(expireDate)
        ' An "ExpiryItem" line with no parseable expiry date gets quantity 0, whatever qty was
        ' passed.
        If String.Equals(target.ItemType, "ExpiryItem", StringComparison.OrdinalIgnoreCase) AndAlso Not target.expDate.HasValue Then
            target.Qty = 0D
        End If

        ApplyTaxHeaderToItem(target, taxHeader)
    End Sub

    ''' <summary>
    ''' Blank or unparseable text gives Nothing; otherwise the time part is dropped.
    ''' </summary>
    Private Function ParseOptionalLineDate(value As String) As DateTime?
        If String.IsNullOrWhiteSpace(value) Then Return Nothing
        Dim parsed As DateTime
        If DateTime.TryParse(value, parsed) Then Return parsed.Date
        Return Nothing
    End Function

    ''' <summary>
    ''' Silently ignores indexes out of range, including -1 from a failed AddNewRow, and any
    ''' exception. Moves the current cell to the "barcode" column when that column exists.
    ''' </summary>
    Private Sub SelectGridRow(rowIndex As Integer)
        If rowIndex < 0 Then Exit Sub
        If DataGridView1 Is Nothing OrElse DataGridView1.Rows Is Nothing Then Exit Sub
        If rowIndex >= DataGridView1.Rows.Count Then Exit Sub
        Try
            DataGridView1.ClearSelection()
            DataGridView1.Rows(rowIndex).Selected = True
            If DataGridView1.Columns.Contains("barcode") Then
                DataGridView1.CurrentCell = DataGridView1.Rows(rowIndex).Cells("barcode")
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Returns rowIndex unchanged when it points at an existing binding-source item. A negative or
    ''' past-the-end index appends a blank line and returns the new index instead, so the result can
    ''' differ from the argument. Returns -1 when the grid is unbound.
    ''' </summary>
    Private Function EnsureRow(rowIndex As Integer) As Integer
        If IsInDesigner Then Return -1
        Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
        If bs Is Nothing Then Return -1

        If rowIndex < 0 Then Return AddNewRow()

        If rowIndex >= bs.Count Then Return AddNewRow()

        Return rowIndex
    End Function

    ''' <summary>
    ''' Overwrites the line at rowIndex with item master data. Quantity resets to 1, batch and dates
    ''' are cleared, and the item's tax header is applied before pricing. Purchase-type codes take
    ''' BuyPrice. Other codes take UnitPrice when positive, otherwise SellPrice, with tax removed
    ''' when VatIncludePrice is set; for example, 115 at 15% becomes 100. The line is then hooked,
    ''' recalculated, repainted and flagged as changed.
    ''' </summary>
    Private Sub ApplyItemToRow(rowIndex As Integer, itm As Inventory.ItemMasterModel)
        Try


            If IsInDesigner Then Exit Sub
            If itm Is Nothing Then Exit Sub
            Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing OrElse rowIndex < 0 OrElse rowIndex >= bs.Count Then Exit Sub
            Dim target = TryCast(bs(rowIndex), BillTransaction)
            If target Is Nothing Then Exit Sub
            Dim resolvedTax = ResolveTaxHeader(NormalizeTaxHeaderIdValue(itm.TaxHeaderID))
            Dim taxPercentage = If(resolvedTax Is Nothing, 0D, ValueParse.ToDec(resolvedTax.TaxPercentage, 0D))
            With target
                .Qty = 1D
                .Factor = itm.Factor
                .ItemType = itm.StockType
                .ItemCode = itm.Code
                .ItemEnName = itm.Name
                .ItemArName = itm.ArName
                .Barcode = itm.Barcode
                .BatchRef = String.Empty
                .proDate = Nothing
                .expDate = Nothing
                .enUnitName = itm.EnUnitName
                .arUnitName = itm.ArUnitName
                .Unit = itm.Unit
                ApplyTaxHeaderToItem(target, resolvedTax)
                .Cost = If(itm.AvgCost > 0D, itm.AvgCost, itm.BuyPrice)
                .Discount = 0D
            End With
            ' The document type is compared as stored, with case mattering, against a shorter
            ' purchase list than the one in ApplyLegacyItemArguments.
            Select Case DocumentMaster.docType
                Case "PINV", "GRN", "PR", "RPL"
                    target.UnitPrice = RoundCurrencyAmount(itm.BuyPrice)
                Case Else
                    Dim basePrice = If(itm.UnitPrice > 0D, itm.UnitPrice, itm.SellPrice)
                    target.UnitPrice = RoundCurrencyAmount(basePrice)
                    If resolvedTax IsNot Nothing AndAlso resolvedTax.VatIncludePrice <> 0 AndAlso taxPercentage > 0D Then target.UnitPrice = RoundCurrencyAmount(basePrice / (1D + (taxPercentage / 100D)))
            End Select

            HookItem(target)
            CalculateRow(target)
            bs.ResetItem(rowIndex)
            hasChanges = True
        Catch ex As Exception
            Code.MsgBox($"ApplyItemToRow: {ex.Message}", Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Removes every row that has at least one selected cell. For each row, the handler unhooks it
    ''' so its events no longer reach this control, drops it from a separate document list, removes
    ''' it from the binding source, and raises ItemRemoved.
    ''' </summary>
    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        If IsInDesigner Then Exit Sub
        Try
            Dim bs = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing OrElse bs.Count = 0 Then Exit Sub

            If DataGridView1.SelectedCells.Count = 0 Then Exit Sub

            ' Get target rows (distinct + order desc so indexes don't shift while removing)
            Dim rowIndexes = DataGridView1.SelectedCells.Cast(Of DataGridViewCell)() _
        .Select(Function(c) c.RowIndex) _
        .Where(Function(i) i >= 0 AndAlso i < bs.Count) _
        .Distinct() _
        .OrderByDescending(Function(i) i) _
        .ToList()

            For Each idx In rowIndexes
                Dim row = TryCast(bs(idx), BillTransaction)
                If row Is Nothing Then Continue For

                Dim documentItems As List(Of BillTransaction) = If(DocumentMaster Is Nothing, Nothing, DocumentMaster.items)
                Dim usingDocumentItems As Boolean = BindingSourceUsesDocumentItems(bs, documentItems)

                UnHookItem(row)
                ' Without this step the line would stay in DocumentMaster.items after it leaves
                ' the grid, whenever the grid is bound to a different list.
                If Not usingDocumentItems Then RemoveTransactionByReference(documentItems, row)
                bs.RemoveAt(idx)

                RaiseEvent ItemRemoved(row)
            Next

            ' Update UI
            bs.ResetBindings(False)
            hasChanges = True

            ' If all rows are deleted, add a new blank row
            If bs.Count = 0 Then
                AddNewRow()
            End If
        Catch ex As Exception
            Code.MsgBox("Remove rows failed: {0}", ex.Message, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces DocumentMaster.items with a new list that drops null lines and any line missing
    ''' either an item code or a barcode, then calls RefreshAll. This test is stricter than the
    ''' blank-line test, so a line with only a code is also dropped.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        If DocumentMaster Is Nothing OrElse DocumentMaster.items Is Nothing Then Exit Sub
        DocumentMaster.items = DocumentMaster.items.
        Where(Function(x) x IsNot Nothing AndAlso
                          Not String.IsNullOrWhiteSpace(x.ItemCode) AndAlso
                          Not String.IsNullOrWhiteSpace(x.Barcode)).ToList
        RefreshAll()
    End Sub
    ''' <summary>
    ''' Applies the chosen tax header to each row that has a selected cell, once per row, tracked
    ''' through updatedRows. The new-row placeholder and rows not bound to a BillTransaction are
    ''' skipped. A DataRowView selected value is a whole bound row rather than an id, so it is
    ''' ignored.
    ''' </summary>
    Private Sub cmbTax_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTax.SelectedIndexChanged
        If IsInDesigner Then Exit Sub
        If cmbTax.ComboBox.SelectedValue Is Nothing Then Exit Sub
        If TypeOf cmbTax.ComboBox.SelectedValue Is DataRowView Then Exit Sub
        Dim newTaxHeaderId = NormalizeTaxHeaderIdValue(cmbTax.ComboBox.SelectedValue)
        Try

            Dim selectedTaxHeader = ResolveTaxHeader(newTaxHeaderId)
            Dim updatedRows As New HashSet(Of Integer)
            For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                If cell.RowIndex < 0 OrElse updatedRows.Contains(cell.RowIndex) Then Continue For
                updatedRows.Add(cell.RowIndex)

                Dim row As DataGridViewRow = DataGridView1.Rows(cell.RowIndex)
                If row.IsNewRow Then Continue For

                Dim itm = TryCast(row.DataBoundItem, BillTransaction)
                If itm Is Nothing Then Continue For

                ApplyTaxHeaderToItem(itm, selectedTaxHeader)
                CalculateRow(itm)
            Next

            DataGridView1.Refresh()
        Catch ex As Exception
            Code.MsgBox("Tax change failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the first blank row in grid order, using the same test as FindBlankTransactionRow, or
    ''' appends one if none exists. It then opens the item picker for that row with an empty string
    ''' argument.
    ''' </summary>
    Private Sub btnaddItem_Click(sender As Object, e As EventArgs) Handles btnaddItem.Click
        Try
            If IsInDesigner Then Exit Sub
            Dim rowIndex As Integer = -1
            For Each row As DataGridViewRow In DataGridView1.Rows
                If row.IsNewRow Then Continue For
                Dim item = TryCast(row.DataBoundItem, BillTransaction)
                If item Is Nothing Then Continue For
                If String.IsNullOrWhiteSpace(item.ItemCode) AndAlso String.IsNullOrWhiteSpace(item.Barcode) Then
                    rowIndex = row.Index
                    Exit For
                End If
            Next

            If rowIndex = -1 Then rowIndex = AddNewRow()
            If rowIndex < 0 Then Exit Sub
            OpenItemPicker(rowIndex, "")
        Catch ex As Exception
            Code.MsgBox("Add item failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The _hooked set makes hooking idempotent. Subscribing a reused or re-added line twice would
    ''' run each handler twice per change.
    ''' </summary>
    Private Sub HookItem(it As BillTransaction)
        If it Is Nothing OrElse _hooked.Contains(it) Then Exit Sub
        AddHandler it.ValueChanged, AddressOf Item_ValueChanged
        AddHandler it.TaxHeaderChanged, AddressOf Item_TaxHeaderChanged
        _hooked.Add(it)
    End Sub

    ''' <summary>
    ''' Mirrors HookItem, so it is a no-op for a line that was never hooked.
    ''' </summary>
    Private Sub UnHookItem(it As BillTransaction)
        If it Is Nothing OrElse Not _hooked.Contains(it) Then Exit Sub
        RemoveHandler it.ValueChanged, AddressOf Item_ValueChanged
        RemoveHandler it.TaxHeaderChanged, AddressOf Item_TaxHeaderChanged
        _hooked.Remove(it)
    End Sub

    ''' <summary>
    ''' Quantity, unit price and discount edits recalculate the line forward, while net price edits
    ''' go through RecalculateFromNet. Other field names only mark the document changed and raise
    ''' ItemValueChanged.
    ''' </summary>
    Private Sub Item_ValueChanged(sender As BillTransaction, field As String, oldV As Decimal, newV As Decimal)
        Try
            ' If a header-driven tax update or line recalculation is already running,
            ' ApplyTaxHeaderToItem/CalculateRow already owns totals and will finish.
            If _applyingLineCalculation Then Exit Sub
            ' Lines loaded from a stored document also raise changes; skipping them keeps
            ' hasChanges unset and leaves loaded values unrecalculated.
            If _loadingDocumentLines Then Exit Sub

            hasChanges = True

            Select Case field
                Case "qty", "unitprice", "discount"
                    ' Recalculate the complete line.
                    CalculateRow(sender)

                Case "netprice"
                    RecalculateFromNet(sender)

                    ' tax percentage / flags are handled in the TaxHeaderChanged handler.
            End Select

            RaiseEvent ItemValueChanged(sender)
        Catch ex As Exception
            Code.MsgBox("Item_ValueChanged failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the new tax id, applies that header, recalculates the line, and raises
    ''' ItemTaxHeaderChanged. Unlike Item_ValueChanged, it has no guard for loading or ongoing
    ''' recalculation.
    ''' </summary>
    Private Sub Item_TaxHeaderChanged(sender As BillTransaction, oldTaxId As Integer, newTaxId As Integer)
        Try

            hasChanges = True
            ApplyTaxHeaderToItem(sender, ResolveTaxHeader(NormalizeTaxHeaderIdValue(newTaxId)))
            CalculateRow(sender)
            RaiseEvent ItemTaxHeaderChanged(sender)
        Catch ex As Exception
            Code.MsgBox("Item_TaxHeaderChanged failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub

End Class
