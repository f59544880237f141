' Computes bill line amounts and document totals, and runs the line-item grid's editing, painting
' and picker interactions. CalculateRow works forward from quantity, price, discount and tax,
' while RecalculateFromNet works backward from a tax-inclusive net. Both use the shared
' _applyingLineCalculation flag to refuse nested runs. Typing in a popup column saves a pending
' row and text and restarts a 250 ms timer, whose tick opens the item search dialog; _pickerBusy
' stops two dialogs from overlapping. Clicking a batch cell on an expiry item row opens the batch
' picker. Its chosen batches are validated, written onto the source row and onto cloned rows, and
' each resulting line is recalculated.
Imports LanriDex

Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds document totals from each line, using the line's stored totals when it has any and
    ''' otherwise recomputing them. It also sums tax per VAT group. Example with no stored totals:
    ''' Qty 2, UnitPrice 50, Discount 10 and tax 15 give base 100, net 90 and tax 13.5. A null
    ''' sequence returns an empty result, and null items are skipped.
    ''' </summary>
    Private Function CalculateZatcaDocumentTotals(items As IEnumerable(Of BillTransaction)) As ZatcaDocumentTotals
        Dim result As New ZatcaDocumentTotals()
        Dim groups As New Dictionary(Of String, VatGroupAccumulator)(StringComparer.OrdinalIgnoreCase)

        If items Is Nothing Then Return result

        For Each item In items
            If item Is Nothing Then Continue For

            Dim lineBase As Decimal = RoundCurrencyAmount(item.Qty * item.UnitPrice)
            Dim lineDiscount As Decimal = RoundCurrencyAmount(item.Discount)
            ' A negative discount counts as zero. When the base is not negative, the discount is
            ' capped at the base, so a discount of 120 on a base of 100 becomes 100 and the net is
            ' 0.
            If lineDiscount < 0D Then lineDiscount = 0D
            If lineBase >= 0D AndAlso lineDiscount > lineBase Then lineDiscount = lineBase

            Dim lineNet As Decimal = RoundCurrencyAmount(item.Qty * item.UnitPrice - lineDiscount)
            Dim taxPercentage As Decimal = NormalizeTaxPercentage(item.TaxPercentage)
            Dim lineTax As Decimal = RoundCurrencyAmount((lineNet * taxPercentage) / 100D)
            Dim lineRounding As Decimal = RoundCurrencyAmount(CDec(item.roundingAmt))
            ' Any nonzero stored Gross, NetPrice, VatAmt or rounding marks the line as already
            ' calculated, so the stored values replace the amounts computed above.
            Dim hasLineTotals = (item.Gross <> 0D OrElse item.NetPrice <> 0D OrElse item.VatAmt <> 0D OrElse lineRounding <> 0D)

            If hasLineTotals Then
                lineTax = RoundCurrencyAmount(item.VatAmt)
                lineNet = RoundCurrencyAmount(item.Gross)

                ' When Gross is zero but other stored amounts exist, the net is backed out of
                ' NetPrice. Example: NetPrice 115, VatAmt 15 and rounding 0 give a net of 100.
                If lineNet = 0D AndAlso (item.NetPrice <> 0D OrElse lineTax <> 0D OrElse lineRounding <> 0D) Then
                    lineNet = RoundCurrencyAmount(item.NetPrice - lineTax - lineRounding)
                End If

                ' Rounding is recomputed as the gap between NetPrice and net plus tax, so for
                ' stored lines net + tax + rounding always equals NetPrice. The base is rebuilt as
                ' net plus discount, so base minus discount equals net.
                lineRounding = RoundCurrencyAmount(item.NetPrice - (lineNet + lineTax))
                lineBase = RoundCurrencyAmount(lineNet + lineDiscount)
            End If

            result.LineBaseAmount += lineBase
            result.LineDiscountAmount += lineDiscount
            result.LineExtensionAmount += lineNet
            result.LineTaxAmount += lineTax
            result.LineRoundingAmount += lineRounding

            ' The first line seen in a group fixes that group's tax percentage. Later lines with
            ' the same key only add their net and tax.
            Dim key = VatGroupKey(item)
            Dim group As VatGroupAccumulator = Nothing
            If Not groups.TryGetValue(key, group) Then
                group = New VatGroupAccumulator() With {.TaxPercentage = taxPercentage}
                groups.Add(key, group)
            End If

            group.TaxableAmount += lineNet
            group.TaxAmount += lineTax
        Next

        ' Each group's tax is rounded on its own before it is added. Every running sum is then
        ' rounded once more below.
        For Each group In groups.Values
            result.GroupTaxAmount += RoundCurrencyAmount(group.TaxAmount)
        Next

        result.LineBaseAmount = RoundCurrencyAmount(result.LineBaseAmount)
        result.LineDiscountAmount = RoundCurrencyAmount(result.LineDiscountAmount)
        result.LineExtensionAmount = RoundCurrencyAmount(result.LineExtensionAmount)
        result.LineTaxAmount = RoundCurrencyAmount(result.LineTaxAmount)
        result.GroupTaxAmount = RoundCurrencyAmount(result.GroupTaxAmount)
        result.LineRoundingAmount = RoundCurrencyAmount(result.LineRoundingAmount)

        ' The tax-inclusive amount uses the group tax, not the summed line tax. The payable amount
        ' then adds the summed line rounding on top.
        result.TaxInclusiveAmount = RoundCurrencyAmount(result.LineExtensionAmount + result.GroupTaxAmount)
        result.PayableAmount = RoundCurrencyAmount(result.TaxInclusiveAmount + result.LineRoundingAmount)

        Return result
    End Function

    ''' <summary>
    ''' Forward line calculation. Rows with zero or negative quantity are left untouched. While this
    ''' runs, the flag makes any nested CalculateRow or RecalculateFromNet return at once, and
    ''' Finally always clears it. Example: Qty 2, UnitPrice 50, Discount 10 and tax 15 give Gross
    ''' 90, VatAmt 13.5, and NetPrice and TotalPrice of 103.5, with rounding reset to 0.
    ''' </summary>
    Private Sub CalculateRow(row As BillTransaction)
        If row Is Nothing OrElse row.Qty <= 0 Then Return
        If _applyingLineCalculation Then Return

        Try
            _applyingLineCalculation = True

            Dim lineTotal As Decimal = row.Qty * row.UnitPrice
            Dim discountAmount As Decimal = RoundCurrencyAmount(row.Discount)
            If discountAmount < 0 Then discountAmount = 0D
            ' The discount is capped at the line total, so Qty 3, UnitPrice 10 and Discount 40
            ' store Discount 30, Gross 0 and NetPrice 0.
            If discountAmount > lineTotal Then discountAmount = RoundCurrencyAmount(lineTotal)
            Dim subTotalWithoutTax As Decimal = RoundCurrencyAmount(lineTotal - discountAmount)
            Dim taxAmount As Decimal = RoundCurrencyAmount((subTotalWithoutTax * NormalizeTaxPercentage(row.TaxPercentage)) / 100D)

            row.Discount = discountAmount
            row.Gross = subTotalWithoutTax
            row.VatAmt = taxAmount
            row.NetPrice = RoundCurrencyAmount(subTotalWithoutTax + taxAmount)
            row.TotalPrice = row.NetPrice
            row.roundingAmt = 0
        Finally
            _applyingLineCalculation = False
        End Try
    End Sub

    ''' <summary>
    ''' Backward calculation from the tax-inclusive NetPrice, which is kept as entered. It derives
    ''' the pre-tax net, the tax and a new UnitPrice, and stores any leftover difference in
    ''' roundingAmt. Example: NetPrice 115, tax 15, Qty 2 and Discount 0 give Gross 100, VatAmt 15,
    ''' UnitPrice 50 and rounding 0.
    ''' </summary>
    Private Sub RecalculateFromNet(row As BillTransaction)
        If IsInDesigner Then Return
        If row Is Nothing OrElse row.Qty <= 0 Then Return
        If _applyingLineCalculation Then Return

        Try
            _applyingLineCalculation = True

            Dim netWithTax As Decimal = RoundCurrencyAmount(row.NetPrice)
            Dim taxPercentage As Decimal = NormalizeTaxPercentage(row.TaxPercentage)

            row.Discount = RoundCurrencyAmount(row.Discount)
            If row.Discount < 0 Then row.Discount = 0D
            ' A discount larger than the tax-inclusive net is dropped to zero rather than capped.
            If row.Discount > netWithTax Then row.Discount = 0D

            Dim netWithoutTax As Decimal
            If taxPercentage > 0 Then
                ' With a positive rate, the tax-inclusive amount is divided by 1 + rate/100, so
                ' 115 at 15 gives 100. At zero or negative rates, net and tax-inclusive amounts
                ' are equal and the tax is 0.
                netWithoutTax = RoundCurrencyAmount(netWithTax / (1D + (taxPercentage / 100D)))
            Else
                netWithoutTax = netWithTax
            End If

            Dim taxAmount As Decimal
            If taxPercentage > 0 Then
                taxAmount = RoundCurrencyAmount((netWithoutTax * taxPercentage) / 100D)
            Else
                taxAmount = 0D
            End If

            Dim grossWithoutTax As Decimal = netWithoutTax + row.Discount
            ' The unit price is the pre-tax net plus the discount, divided by quantity and
            ' rounded. Re-multiplying that rounded price can miss NetPrice, and the miss becomes
            ' roundingAmt.
            Dim unitPriceWithTax As Decimal = RoundCurrencyAmount(grossWithoutTax / row.Qty)
            Dim recalculatedWithoutTax As Decimal = RoundCurrencyAmount((row.Qty * unitPriceWithTax) - row.Discount)
            Dim recalculatedWithTax As Decimal = RoundCurrencyAmount(recalculatedWithoutTax + taxAmount)

            row.Gross = netWithoutTax
            row.UnitPrice = unitPriceWithTax
            row.VatAmt = taxAmount
            row.NetPrice = netWithTax
            row.TotalPrice = row.NetPrice
            ' roundingAmt is a Double on the row, so the Decimal difference is converted with
            ' CDbl.
            row.roundingAmt = CDbl(RoundCurrencyAmount(netWithTax - recalculatedWithTax))

        Finally
            _applyingLineCalculation = False
        End Try
    End Sub

    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If IsInDesigner Then Return
        If Not DataGridView1.IsCurrentCellDirty Then Exit Sub
        ' Check box and combo box cells commit as soon as they turn dirty, so their new value
        ' reaches the bound row without the user leaving the cell.
        If TypeOf DataGridView1.CurrentCell Is DataGridViewCheckBoxCell OrElse TypeOf DataGridView1.CurrentCell Is DataGridViewComboBoxCell Then
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub DataGridView1_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridView1.RowsAdded
    End Sub

    Private Sub DataGridView1_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridView1.RowsRemoved
    End Sub

    Private Sub DataGridView1_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DataGridView1.UserAddedRow
        ' Only rows the user adds through the grid's new-row line set hasChanges here. The
        ' RowsAdded and RowsRemoved handlers above do nothing.
        hasChanges = True
    End Sub

    ''' <summary>
    ''' Paints batch cells on expiry item rows as buttons. Setting Handled suppresses the grid's
    ''' default painting, and any exception sets it back to False so the grid paints the cell
    ''' itself.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        If IsInDesigner Then Return
        If Not IsExpiryBatchButtonCell(e.RowIndex, e.ColumnIndex) Then Return

        Try
            e.Handled = True
            Dim backColor As Color = If((e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected, e.CellStyle.SelectionBackColor, e.CellStyle.BackColor)
            Using backgroundBrush As New SolidBrush(backColor)
                e.Graphics.FillRectangle(backgroundBrush, e.CellBounds)
            End Using

            Using gridPen As New Pen(DataGridView1.GridColor)
                e.Graphics.DrawRectangle(gridPen, e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width - 1, e.CellBounds.Height - 1)
            End Using

            ' The button is inset 4 px horizontally and 5 px vertically. If the result is under 22
            ' by 14 px, only the background and the grid border are drawn.
            Dim buttonBounds As Rectangle = Rectangle.Inflate(e.CellBounds, -4, -5)
            If buttonBounds.Width < 22 OrElse buttonBounds.Height < 14 Then Return

            Dim rowObj As BillTransaction = GetBillTransactionRow(e.RowIndex)
            Dim colName As String = DataGridView1.Columns(e.ColumnIndex).Name
            Dim label As String = BatchButtonText(rowObj, colName)
            Dim hasValue As Boolean = BatchButtonHasValue(rowObj, colName)
            ' One fill, border and text palette is used when the cell holds a value, and another
            ' when it still shows its placeholder.
            Dim fillColor As Color = If(hasValue, Color.FromArgb(240, 253, 244), Color.FromArgb(224, 242, 254))
            Dim borderColor As Color = If(hasValue, Color.FromArgb(22, 163, 74), Color.FromArgb(2, 132, 199))
            Dim textColor As Color = If(hasValue, Color.FromArgb(20, 83, 45), Color.FromArgb(7, 89, 133))

            Using buttonBrush As New SolidBrush(fillColor)
                e.Graphics.FillRectangle(buttonBrush, buttonBounds)
            End Using
            ControlPaint.DrawBorder(e.Graphics, buttonBounds, borderColor, ButtonBorderStyle.Solid)

            ' The rightmost 22 px of the button hold the "..." glyph. The label area starts 6 px
            ' in, leaves 30 px for the glyph and is never narrower than 8 px.
            Dim iconBounds As New Rectangle(buttonBounds.Right - 22, buttonBounds.Top, 20, buttonBounds.Height)
            Dim textBounds As New Rectangle(buttonBounds.Left + 6, buttonBounds.Top, Math.Max(8, buttonBounds.Width - 30), buttonBounds.Height)
            Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter
            ' Arabic labels are drawn right-aligned and right-to-left; other languages keep the
            ' default alignment.
            If Code.Selected_language = LanriDex.LanriDex.Language.Arabic Then
                textFlags = textFlags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
            Else
                textFlags = textFlags Or TextFormatFlags.Default
            End If

            TextRenderer.DrawText(e.Graphics, label, e.CellStyle.Font, textBounds, textColor, textFlags)
            TextRenderer.DrawText(e.Graphics, "...", e.CellStyle.Font, iconBounds, borderColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        Catch
            e.Handled = False
        End Try
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If IsInDesigner Then Return
        ' A click on any data row refreshes the active item info. Only batch button cells then go
        ' on to open the batch picker.
        If e.RowIndex >= 0 Then RefreshActiveItemInfoState(True)
        If Not IsExpiryBatchButtonCell(e.RowIndex, e.ColumnIndex) Then Return
        OpenBatchPickerForRow(e.RowIndex)
    End Sub

    Private Sub DataGridView1_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        If IsInDesigner Then Return
        ' The hand cursor and localized tooltip are set only over batch button cells.
        ' CellMouseLeave puts the default cursor back.
        If IsExpiryBatchButtonCell(e.RowIndex, e.ColumnIndex) Then
            DataGridView1.Cursor = Cursors.Hand
            DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                                                                                 "اضغط لاختيار أو مسح رقم الباتش",
                                                                                 "Click to select or scan batch")
        End If
    End Sub

    Private Sub DataGridView1_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellMouseLeave
        If IsInDesigner Then Return
        DataGridView1.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A cell counts as a batch button only if four conditions hold. The indices must be in range,
    ''' the document type must not use manual batch entry, the column must be in BatchColumns, and
    ''' the bound row must be an expiry item.
    ''' </summary>
    Private Function IsExpiryBatchButtonCell(rowIndex As Integer, columnIndex As Integer) As Boolean
        If rowIndex < 0 OrElse columnIndex < 0 Then Return False
        If columnIndex >= DataGridView1.Columns.Count Then Return False
        If IsManualBatchEntryDocument() Then Return False
        Dim colName As String = DataGridView1.Columns(columnIndex).Name
        If Not BatchColumns.Contains(colName) Then Return False
        Dim rowObj As BillTransaction = GetBillTransactionRow(rowIndex)
        If rowObj Is Nothing Then Return False
        Return IsExpiryItemRow(rowObj)
    End Function

    ''' <summary>
    ''' Grid rows are mapped through the BindingSource by index. The result is Nothing when there is
    ''' no BindingSource, when the index is out of range, or when the item is not a BillTransaction.
    ''' </summary>
    Private Function GetBillTransactionRow(rowIndex As Integer) As BillTransaction
        Dim bs As BindingSource = TryCast(DataGridView1.DataSource, BindingSource)
        If bs Is Nothing OrElse rowIndex < 0 OrElse rowIndex >= bs.Count Then Return Nothing
        Return TryCast(bs.Item(rowIndex), BillTransaction)
    End Function

    ''' <summary>
    ''' Returns the trimmed batch reference or the formatted date when one is present, and otherwise
    ''' a localized placeholder. Column names are compared case-insensitively, and unknown columns
    ''' or a null row give an empty string.
    ''' </summary>
    Private Function BatchButtonText(rowObj As BillTransaction, colName As String) As String
        If rowObj Is Nothing Then Return String.Empty
        Select Case colName.ToLowerInvariant()
            Case "batchref"
                If Not String.IsNullOrWhiteSpace(rowObj.BatchRef) Then Return rowObj.BatchRef.Trim()
                Return If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "اختيار باتش", "Select Batch")
            Case "prodate"
                If rowObj.proDate.HasValue Then Return rowObj.proDate.Value.ToString(Code.GlobalDatedFromat)
                Return If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "تاريخ الإنتاج", "Prod Date")
            Case "expdate"
                If rowObj.expDate.HasValue Then Return rowObj.expDate.Value.ToString(Code.GlobalDatedFromat)
                Return If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "تاريخ الانتهاء", "Exp Date")
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Uses the same column matching as BatchButtonText and decides which palette the painted
    ''' button gets.
    ''' </summary>
    Private Function BatchButtonHasValue(rowObj As BillTransaction, colName As String) As Boolean
        If rowObj Is Nothing Then Return False
        Select Case colName.ToLowerInvariant()
            Case "batchref"
                Return Not String.IsNullOrWhiteSpace(rowObj.BatchRef)
            Case "prodate"
                Return rowObj.proDate.HasValue
            Case "expdate"
                Return rowObj.expDate.HasValue
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The timer is created lazily, once, and its Tick handler is attached only at creation, so
    ''' restarts never add handlers.
    ''' </summary>
    Private Sub EnsureSearchTimer()
        If _searchTimer Is Nothing Then
            _searchTimer = New Timer() With {.Interval = 250}
            AddHandler _searchTimer.Tick, AddressOf SearchTimer_Tick
        End If
    End Sub

    ''' <summary>
    ''' A double-click on a popup column that is not a batch column opens the item picker with no
    ''' search text. The pending typed search is cleared first so the timer cannot open a second
    ''' picker.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If IsInDesigner Then Return
        Try
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim currentCol As String = DataGridView1.Columns(e.ColumnIndex).Name
            If BatchColumns.Contains(currentCol) Then Exit Sub
            If Not PopupColumns.Contains(currentCol) Then Exit Sub
            ResetPendingPickerSearch()
            OpenItemPicker(e.RowIndex, "")
        Catch ex As Exception
            Code.MsgBox("DataGridView1_CellDoubleClick: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function IsManualBatchEntryDocument() As Boolean
        If DocumentMaster Is Nothing Then Return False
        ' A null docType is treated as empty and trimmed before it is looked up.
        Return ManualBatchEntryDocumentTypes.Contains(If(DocumentMaster.docType, String.Empty).Trim())
    End Function

    Private Function IsExpiryItemRow(rowObj As BillTransaction) As Boolean
        Return rowObj IsNot Nothing AndAlso String.Equals(If(rowObj.ItemType, String.Empty), "ExpiryItem", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Removing the handler before adding it keeps at most one TextChanged subscription, however
    ''' often the editing TextBox is shown. _itemEditor keeps the latest editor for
    ''' ItemEditor_TextChanged.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If IsInDesigner Then Return
        Dim tb As TextBox = TryCast(e.Control, TextBox)
        If tb Is Nothing Then Exit Sub
        RemoveHandler tb.TextChanged, AddressOf ItemEditor_TextChanged
        AddHandler tb.TextChanged, AddressOf ItemEditor_TextChanged
        _itemEditor = tb
    End Sub

    ''' <summary>
    ''' Debounces typing in popup columns: each change saves the row and trimmed text and restarts
    ''' the timer, so the picker opens 250 ms after the last keystroke. Empty or whitespace-only
    ''' text leaves any earlier pending search as it was.
    ''' </summary>
    Private Sub ItemEditor_TextChanged(sender As Object, e As EventArgs)
        If IsInDesigner Then Return
        If _pickerBusy Then Exit Sub
        If DataGridView1.CurrentCell Is Nothing Then Exit Sub

        Dim currentCol As String = DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name
        If Not PopupColumns.Contains(currentCol) Then Exit Sub

        Dim typedText As String = _itemEditor.Text.Trim()
        If typedText.Length = 0 Then Exit Sub
        _pendingRow = DataGridView1.CurrentCell.RowIndex
        _pendingText = typedText

        EnsureSearchTimer()
        If _searchTimer Is Nothing Then Exit Sub
        _searchTimer.Stop()
        _searchTimer.Start()
    End Sub

    Private Sub SearchTimer_Tick(sender As Object, e As EventArgs)
        ' Stopping the timer makes each debounce fire once. If a picker is already open, the
        ' pending search is dropped rather than queued.
        _searchTimer.Stop()
        If _pickerBusy Then
            ResetPendingPickerSearch()
            Exit Sub
        End If

        If _pendingRow < 0 OrElse String.IsNullOrEmpty(_pendingText) Then Exit Sub

        Dim rowIndex As Integer = _pendingRow
        Dim typedText As String = _pendingText
        ' The row and text are copied before the pending state is cleared. The edit is then ended
        ' so the typed text is committed before the dialog opens.
        ResetPendingPickerSearch()

        DataGridView1.EndEdit()
        OpenItemPicker(rowIndex, typedText)
    End Sub

    Private Sub ResetPendingPickerSearch()
        If _searchTimer IsNot Nothing Then _searchTimer.Stop()
        _pendingRow = -1
        _pendingText = ""
    End Sub

    ''' <summary>
    ''' Opens the item search dialog for a row, filtered by the selected price list and seeded with
    ''' initialText. _pickerBusy blocks re-entry and is always cleared in Finally. On OK the chosen
    ''' item is applied and the selection moves to the same column of the next row.
    ''' </summary>
    Private Sub OpenItemPicker(rowIndex As Integer, initialText As String)
        If IsInDesigner Then Return
        If _pickerBusy Then Exit Sub
        _pickerBusy = True
        Try
            ResetPendingPickerSearch()

            If rowIndex < 0 OrElse rowIndex >= DataGridView1.Rows.Count Then Exit Sub
            ' Nothing opens when the item master list is missing or empty.
            If Code.ItemMasterList Is Nothing OrElse Code.ItemMasterList.Count = 0 Then Exit Sub

            If DataGridView1.IsCurrentCellInEditMode Then DataGridView1.EndEdit()

            Using picker As New frmItemSearch(Code.ItemMasterList, CStr(cmbPriceList.ComboBox.SelectedValue), False, False)
                picker.InitialSearchText = initialText
                If picker.ShowDialog() = DialogResult.OK Then
                    ApplyItemToRow(rowIndex, picker.SelectedItem)
                    MoveToNextRowSameColumn(rowIndex)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("OpenItemPicker: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            _pickerBusy = False
        End Try

    End Sub

    ''' <summary>
    ''' Opens the batch picker for an expiry item row that already has an item code.
    ''' _batchPickerBusy blocks re-entry. Non-expiry rows and rows without an item get an
    ''' explanatory message instead. Chosen batches must pass the date check before they are applied
    ''' and hasChanges is set.
    ''' </summary>
    Private Sub OpenBatchPickerForRow(rowIndex As Integer)
        If IsInDesigner OrElse _batchPickerBusy Then Exit Sub
        _batchPickerBusy = True
        Try
            If rowIndex < 0 OrElse rowIndex >= DataGridView1.Rows.Count Then Exit Sub
            If DataGridView1.IsCurrentCellInEditMode Then DataGridView1.EndEdit()

            Dim bs As BindingSource = TryCast(DataGridView1.DataSource, BindingSource)
            If bs Is Nothing OrElse rowIndex >= bs.Count Then Exit Sub
            Dim rowObj As BillTransaction = TryCast(bs.Item(rowIndex), BillTransaction)
            If rowObj Is Nothing Then Exit Sub

            If Not String.Equals(If(rowObj.ItemType, String.Empty), "ExpiryItem", StringComparison.OrdinalIgnoreCase) Then
                Code.MsgBox("Batch, product date, and expiry date are required only for expiry items.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(rowObj.ItemCode) Then
                Code.MsgBox("Please, choose the item before selecting batches.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If


            Using picker As New pop_choose_batch_ref()
                ' SingleBatch is False, so several batches can come back. The item name is shown
                ' in English only when English is selected and in Arabic otherwise.
                picker.SingleBatch = False
                picker.doc_type = If(DocumentMaster Is Nothing, String.Empty, DocumentMaster.docType)
                picker.item_code = rowObj.ItemCode
                picker.barcode = rowObj.Barcode
                picker.TextBox1.Text = If(Code.Selected_language = LanriDex.LanriDex.Language.English, rowObj.ItemEnName, rowObj.ItemArName)

                If picker.ShowDialog() <> DialogResult.OK Then Exit Sub
                If picker.dst_batches Is Nothing OrElse Not picker.dst_batches.Tables.Contains("batches") Then Exit Sub

                Dim selectedRows As New List(Of DataRow)
                For Each batchRow As DataRow In picker.dst_batches.Tables("batches").Rows
                    ' Only batches with a positive quantity count as selected; if none remain, the
                    ' row is left unchanged.
                    If BatchQty(batchRow) > 0 Then selectedRows.Add(batchRow)
                Next
                If selectedRows.Count = 0 Then Exit Sub

                Dim validationMessage As String = String.Empty
                If Not SelectedBatchDatesMatch(selectedRows, validationMessage) Then
                    Code.MsgBox(validationMessage, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ApplyBatchRows(rowIndex, rowObj, selectedRows, bs)

                hasChanges = True
            End Using
        Catch ex As Exception
            Code.MsgBox("OpenBatchPickerForRow: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            _batchPickerBusy = False
        End Try
    End Sub

    ''' <summary>
    ''' The first batch overwrites the source row in place, and each further batch gets a clone of
    ''' the original row added as a new line. Example: Discount 10 over batch quantities 1 and 2
    ''' gives the first line the rounded value of 10 × 1 / 3, and the last line gets 10 minus that.
    ''' The shares therefore always add up to the original discount.
    ''' </summary>
    Private Sub ApplyBatchRows(rowIndex As Integer, sourceRow As BillTransaction, selectedRows As List(Of DataRow), bs As BindingSource)
        Dim firstRow As Boolean = True
        ' The line discount is shared across the batch lines by qty; the last line takes the remainder.
        Dim totalDiscount As Decimal = sourceRow.Discount
        Dim remainingDiscount As Decimal = totalDiscount
        Dim totalQty As Decimal = 0D
        For Each qtyRow As DataRow In selectedRows
            totalQty += BatchQty(qtyRow)
        Next
        Dim lineIndex As Integer = 0

        For Each batchRow As DataRow In selectedRows
            Dim targetRow As BillTransaction = If(firstRow, sourceRow, CloneBatchLine(sourceRow))
            ApplyBatchData(targetRow, batchRow)
            lineIndex += 1
            ' The last line takes whatever discount remains. When the total quantity is zero or
            ' less, every line is assigned the whole remaining discount.
            If lineIndex = selectedRows.Count OrElse totalQty <= 0D Then
                targetRow.Discount = remainingDiscount
            Else
                targetRow.Discount = RoundCurrencyAmount(totalDiscount * targetRow.Qty / totalQty)
                remainingDiscount -= targetRow.Discount
            End If
            ' Every line is recalculated forward from its batch quantity and its share of the
            ' discount.
            CalculateRow(targetRow)

            If firstRow Then
                ' The in-place row only needs its binding refreshed, while clones are appended
                ' through AddNewRow. ResetBindings afterwards refreshes the whole list.
                bs.ResetItem(rowIndex)
            Else
                AddNewRow(targetRow)
            End If

            firstRow = False
        Next

        bs.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Copies every readable and writable property by reflection, so reference-typed values are
    ''' shared with the source. The clone then gets a new TranId from NextLocalTrn and SN 0, so it
    ''' is a separate line.
    ''' </summary>
    Private Function CloneBatchLine(source As BillTransaction) As BillTransaction
        Dim result As New BillTransaction()

        For Each prop In GetType(BillTransaction).GetProperties()
            If Not prop.CanRead OrElse Not prop.CanWrite Then Continue For
            prop.SetValue(result, prop.GetValue(source, Nothing), Nothing)
        Next

        result.TranId = NextLocalTrn()
        result.SN = 0

        Return result
    End Function

    ''' <summary>
    ''' Only batch reference, both dates and quantity come from the batch row; price, tax and item
    ''' data stay as they were.
    ''' </summary>
    Private Sub ApplyBatchData(target As BillTransaction, batchRow As DataRow)
        target.BatchRef = Convert.ToString(BatchValue(batchRow, "batch_ref")).Trim()
        target.expDate = BatchDate(batchRow, "expire_date")
        target.proDate = BatchDate(batchRow, "production_date")
        target.Qty = BatchQty(batchRow)
    End Sub

    ''' <summary>
    ''' Every selected batch must have both dates, with expiry not before production, and must share
    ''' the first batch's dates. Only the date parts are compared. On the first failure, message
    ''' names the batch and the function returns False.
    ''' </summary>
    Private Function SelectedBatchDatesMatch(selectedRows As List(Of DataRow), ByRef message As String) As Boolean
        Dim firstExpiryDate As Date? = Nothing
        Dim firstProductionDate As Date? = Nothing
        Dim firstBatchRef As String = String.Empty

        For Each batchRow As DataRow In selectedRows
            Dim batchRefValue As String = Convert.ToString(BatchValue(batchRow, "batch_ref")).Trim()
            Dim expDateValue As Date? = BatchDate(batchRow, "expire_date")
            Dim productionDateValue As Date? = BatchDate(batchRow, "production_date")

            If Not expDateValue.HasValue OrElse Not productionDateValue.HasValue Then
                message = "Selected batch " & batchRefValue & " requires expiry date and production date."
                Return False
            End If

            If expDateValue.Value.Date < productionDateValue.Value.Date Then
                message = "Selected batch " & batchRefValue & " has expiry date before production date."
                Return False
            End If

            If Not firstExpiryDate.HasValue Then
                firstExpiryDate = expDateValue.Value.Date
                firstProductionDate = productionDateValue.Value.Date
                firstBatchRef = batchRefValue
            ElseIf firstExpiryDate.Value.Date <> expDateValue.Value.Date OrElse
                           firstProductionDate.Value.Date <> productionDateValue.Value.Date Then
                message = "Selected batches must have the same expiry date and production date. " &
                                "Batch " & batchRefValue & " differs from batch " & firstBatchRef & "."
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' A missing or DBNull quantity gives 0. If direct conversion throws, the value is parsed from
    ''' its string form and gives 0 when that fails. Negative results are clamped to 0.
    ''' </summary>
    Private Function BatchQty(batchRow As DataRow) As Decimal
        Dim value As Object = BatchValue(batchRow, "Qty")
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D
        Try
            Return Math.Max(0D, Convert.ToDecimal(value))
        Catch
            Dim decimalValue As Decimal
            If Decimal.TryParse(Convert.ToString(value), decimalValue) Then
                Return Math.Max(0D, decimalValue)
            End If
            Return 0D
        End Try
    End Function

End Class
