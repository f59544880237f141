' Manages the document's line-item toolbar: import menus, the copy-from menu, totals, and item
' selection. Both import and copy-from menus are built from DocumentMaster.docType. An import
' handler returns BillTransaction rows, which are normalized, appended to DocumentMaster.items,
' hooked and redrawn through initialGrid. Item added, removed and changed events call
' RefreshTotal, which computes the totals, rounds them and writes them to the summary text boxes.
' The public total properties parse those boxes back, so they only reflect the most recent
' RefreshTotal. Grid selection events decide whether the item card button is enabled.
Imports LanriDex

Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

#Region "Import Button Logic"

    '========Init Import Button Menu items======
    Private Sub InitImportButtons()
        Try
            ' Clearing first lets this run again after a document change without stacking
            ' duplicate menu entries.
            btnImportFrom.DropDownItems.Clear()


            ' With no document loaded the menu stays empty, but the button's visibility is left as
            ' it was.
            If DocumentMaster Is Nothing Then Return

            ' Only "ST" and "IN" add an entry. Every other type leaves the menu empty, so the line
            ' after the Select hides the button.
            Select Case DocumentMaster.docType

                Case "ST"
                    AddImportButton("Import From Mobile Sessions",
                            "استيراد من جرد الموبايل",
                            AddressOf ImportFromMobileSessions)

                Case "IN"

                    AddImportButton("Import From Vehicle Cards",
                            "استيراد من كارت صيانة",
                            AddressOf ImportFromVehicleCards)

                Case "PINV"


                Case "CN"


                Case ""


                Case Else


            End Select

            ' The button is shown only when at least one import entry was added for the current
            ' document type.
            btnImportFrom.Visible = btnImportFrom.DropDownItems.Count > 0

        Catch ex As Exception
            Code.MsgBox("InitImportButtons: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    '=====AddImportButton Locales=====
    Private Sub AddImportButton(textEn As String,
                            textAr As String,
                            handler As ImportHandler)

        ' The label is chosen once, when the item is created, so a later language switch does not
        ' relabel an existing entry until InitImportButtons rebuilds the menu.
        Dim text = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                  textAr,
                  textEn)

        Dim item As New ToolStripMenuItem(text)

        ' The lambda captures this call's handler, so each menu entry runs its own import through
        ' ExecuteImport and gets that method's error reporting.
        AddHandler item.Click,
        Sub()
            ExecuteImport(handler)
        End Sub

        btnImportFrom.DropDownItems.Add(item)

    End Sub

    '======Execute Import Operation======
    Private Sub ExecuteImport(handler As ImportHandler)

        Try
            ' A handler may return Nothing or an empty list for a cancelled dialog. Both end here
            ' without touching the document or redrawing the grid.
            Dim rows = handler.Invoke()

            If rows Is Nothing OrElse rows.Count = 0 Then Exit Sub

            ApplyImportedItems(rows)

        Catch ex As Exception
            Code.MsgBox("ExecuteImport: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    Private Sub ApplyImportedItems(items As List(Of BillTransaction))
        Try
            ' Imports can arrive before the document has any lines, so the list is created on
            ' demand rather than assumed.
            If DocumentMaster.items Is Nothing Then DocumentMaster.items = New List(Of BillTransaction)
            For Each item In items
                ' Each row is normalized before it joins the list and is hooked afterwards. This
                ' way the grid never shows an unprepared row, and later edits to the row raise the
                ' control's item events.
                NormalizeDocumentLineForDisplay(item)
                DocumentMaster.items.Add(item)
                HookItem(item)
            Next

            ' The grid is rebuilt once after the whole batch, not once per row. An exception
            ' part-way through leaves the rows added so far in DocumentMaster.items, but the grid
            ' is not redrawn.
            initialGrid(DocumentMaster)

        Catch ex As Exception
            Code.MsgBox("ApplyImportedItems: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
#Region "Import Handlers"

    Private Function ImportFromMobileSessions() As List(Of BillTransaction)

        Using frm As New frmImportStockMobileSessions()

            ' Rows are taken only when the dialog closes with OK. Cancelling, or an OK that yields
            ' Nothing, falls through to the empty list below.
            If frm.ShowDialog() = DialogResult.OK Then
                Dim rows = frm.ImportSelectedSessions()
                If rows IsNot Nothing Then Return rows
            End If
        End Using

        ' Returning an empty list instead of Nothing keeps the caller's contract: ExecuteImport
        ' treats it as "nothing to import".
        Return New List(Of BillTransaction)

    End Function

#End Region

    Public Sub RefreshTotal()
        Try
            If DocumentMaster Is Nothing Then
                ' With no document, every summary box is shown as zero, so values from a previous
                ' document do not linger.
                SetSummaryTotals(0, 0, 0, 0, 0)
                Return
            End If

            Dim totals = CalculateZatcaDocumentTotals(DocumentMaster.items)
            ' The adjustment impact is based on the payable amount, which is the line net after
            ' tax. It is not based on the gross line extension.
            Dim adjustmentImpact = GetDocumentAdjustmentImpact(totals.PayableAmount)

            SetSummaryTotals(totals.LineExtensionAmount,
                             totals.LineDiscountAmount,
                             totals.GroupTaxAmount,
                             totals.PayableAmount,
                             adjustmentImpact)
        Catch ex As Exception
            ' On failure the boxes are zeroed before the message. Otherwise stale totals would
            ' stay visible and be read back through NetAmount and the other properties.
            SetSummaryTotals(0, 0, 0, 0, 0)
            Code.MsgBox("RefreshTotal failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function GetDocumentAdjustmentImpact(baseAmountLc As Decimal) As Decimal
        If DocumentMaster Is Nothing Then Return 0

        ' Percent-type adjustments are recalculated against the current payable amount and
        ' currency rate before the summary is taken. Reversing these two calls would sum percent
        ' adjustments computed against an older base.
        DocumentAdjustmentService.RefreshPercentBaseAmounts(DocumentMaster.DocumentAdjustments,
                                                            baseAmountLc,
                                                            DocumentMaster.currencyRate)
        Return DocumentAdjustmentService.CalculateSummary(DocumentMaster.DocumentAdjustments).DocumentTotalImpactLc
    End Function

    Private Sub SetSummaryTotals(totalAmt As Decimal,
                                 totalDisc As Decimal,
                                 totalVat As Decimal,
                                 lineNet As Decimal,
                                 adjustmentImpact As Decimal)

        ' Every input is rounded before use, so the displayed figures are exactly the ones the net
        ' sum is built from.
        totalAmt = RoundCurrencyAmount(totalAmt)
        totalDisc = RoundCurrencyAmount(totalDisc)
        totalVat = RoundCurrencyAmount(totalVat)
        lineNet = RoundCurrencyAmount(lineNet)
        adjustmentImpact = RoundCurrencyAmount(adjustmentImpact)

        ' The net is formed from the already-rounded parts. For example, lineNet 100 and
        ' adjustment −5 give 95, and the shown net always equals the shown net plus the shown
        ' adjustment.
        Dim netDocumentAmount = RoundCurrencyAmount(lineNet + adjustmentImpact)

        txtTotalAmt.Text = FormatCurrencyValue(totalAmt)
        txttotalDiscount.Text = FormatCurrencyValue(totalDisc)
        txtTotalVat.Text = FormatCurrencyValue(totalVat)
        txttotalNetAmt.Text = FormatCurrencyValue(lineNet)
        ' Adjustments are the only box with an explicit sign, so a positive adjustment reads as an
        ' addition to the net.
        txtTotalAdjustments.Text = FormatSignedCurrencyValue(adjustmentImpact)
        txtNetDocumentAmount.Text = FormatCurrencyValue(netDocumentAmount)
    End Sub

    Private Function FormatSignedCurrencyValue(value As Decimal) As String
        ' The sign is added by hand and the formatter only ever receives a non-negative value. For
        ' example, −12.5 is formatted as 12.5 and becomes "-" followed by that text. Zero gets no
        ' sign.
        If value > 0 Then Return "+" & FormatCurrencyValue(value)
        If value < 0 Then Return "-" & FormatCurrencyValue(Math.Abs(value))
        Return FormatCurrencyValue(0)
    End Function

#End Region

#Region "Start New Code"

    '=======================VALUES ITEMS==================

    Public ReadOnly Property NetAmount As Decimal
        Get
            ' These properties read the displayed text rather than recomputing from the items.
            ' Their values are therefore rounded, and they only change when RefreshTotal runs.
            ' Text that cannot be parsed yields 0.
            Return ValueParse.ToDec(txttotalNetAmt.Text, 0D)
        End Get
    End Property

    Public ReadOnly Property TotalVat As Decimal
        Get
            Return ValueParse.ToDec(txtTotalVat.Text, 0D)
        End Get
    End Property

    Public ReadOnly Property TotalAmount As Decimal
        Get
            Return ValueParse.ToDec(txtTotalAmt.Text, 0D)
        End Get
    End Property
    Public ReadOnly Property TotalDiscount As Decimal
        Get
            Return ValueParse.ToDec(txttotalDiscount.Text, 0D)
        End Get
    End Property

    Public ReadOnly Property TotalAdjustments As Decimal
        Get
            ' FormatSignedCurrencyValue puts a leading "+" on positive values, and that sign is
            ' removed before parsing. A leading "-" is kept, so a negative adjustment parses back
            ' as negative.
            Return ValueParse.ToDec(ValueParse.ToStr(txtTotalAdjustments.Text, "").Replace("+", ""), 0D)
        End Get
    End Property

    Public ReadOnly Property NetDocumentAmount As Decimal
        Get
            Return ValueParse.ToDec(txtNetDocumentAmount.Text, 0D)
        End Get
    End Property

    '================EVENTS ITEMS=============================
    Private Sub UsrDocumentTransactions_ItemValueChanged(item As BillTransaction) Handles Me.ItemValueChanged
        ' Any change to a line's values recalculates the whole document, not just the one line.
        RefreshTotal()

    End Sub
    Private Sub UsrDocumentTransactions_ItemAdded(item As BillTransaction) Handles Me.ItemAdded
        RefreshTotal()

    End Sub
    Private Sub UsrDocumentTransactions_ItemRemoved(item As BillTransaction) Handles Me.ItemRemoved
        RefreshTotal()

    End Sub

    ''' <summary>
    ''' The text box and its label share this handler, so clicking either one asks the host to open
    ''' the adjustments editor.
    ''' </summary>
    Private Sub AdjustmentSummary_Click(sender As Object, e As EventArgs) Handles txtTotalAdjustments.Click,
                                                                              lblTotalAdjustments.Click


        ' The designer check keeps the event from being raised while the form is being edited in
        ' the Visual Studio designer.
        If IsInDesigner Then Return

        ' The event only signals the request. Opening the adjustments editor is left to whatever
        ' subscribes to it.
        RaiseEvent DocumentAdjustmentsRequested(Me, EventArgs.Empty)

    End Sub

    Private Function GetActiveGridRowIndex() As Integer
        If IsInDesigner OrElse DataGridView1 Is Nothing Then Return -1

        ' The row is resolved in order: current cell, then current row, then the first selected
        ' cell. Negative indexes at each step are ignored, and −1 means no row could be found.
        If DataGridView1.CurrentCell IsNot Nothing AndAlso Not DataGridView1.CurrentCell.RowIndex < 0 Then
            Return DataGridView1.CurrentCell.RowIndex
        End If

        If DataGridView1.CurrentRow IsNot Nothing AndAlso Not DataGridView1.CurrentRow.Index < 0 Then
            Return DataGridView1.CurrentRow.Index
        End If

        If DataGridView1.SelectedCells.Count > 0 AndAlso Not DataGridView1.SelectedCells(0).RowIndex < 0 Then
            Return DataGridView1.SelectedCells(0).RowIndex
        End If

        Return -1
    End Function

    Private Function GetSelectedItem() As BillTransaction
        If IsInDesigner Then Return Nothing
        If DataGridView1 Is Nothing Then Return Nothing

        Dim rowIndex = GetActiveGridRowIndex()
        If rowIndex < 0 Then Return Nothing

        Dim source = TryCast(DataGridView1.DataSource, BindingSource)
        ' The grid row index is also used as the index into the BindingSource. A row at or beyond
        ' source.Count has no bound item behind it, so it returns Nothing.
        If source Is Nothing OrElse Not rowIndex < source.Count Then Return Nothing

        ' TryCast gives Nothing if the bound object is not a BillTransaction, instead of throwing.
        Return TryCast(source(rowIndex), BillTransaction)
    End Function

    Private Sub RefreshActiveItemInfoState(Optional forceInsight As Boolean = False)
        Dim canOpenItemCard As Boolean = False
        Try
            Dim row = GetSelectedItem()
            ' The item card can open only for a selected line that has both an ItemCode and a
            ' Barcode. A line with only one of the two leaves the button disabled.
            If row IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(row.ItemCode) AndAlso Not String.IsNullOrWhiteSpace(row.Barcode) Then canOpenItemCard = True
        Catch ex As Exception
            ' Any failure while resolving the selection disables the button instead of leaving it
            ' in its previous state.
            canOpenItemCard = False
        End Try

        btnItemCard.Enabled = canOpenItemCard
        ' The insight panel is only updated while it is open. forceInsight is passed through
        ' unchanged, and every grid handler here passes False.
        If _itemInsightOpen Then UpdateItemInsightFromSelection(forceInsight)
    End Sub


    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        ' Selection, current-cell, cell-enter and row-enter events all feed the same refresh. The
        ' button state therefore follows keyboard navigation as well as mouse clicks.
        RefreshActiveItemInfoState(False)
    End Sub

    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        RefreshActiveItemInfoState(False)
    End Sub

    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        ' Negative row indexes come from header positions, which have no item behind them.
        If e.RowIndex < 0 Then Exit Sub
        RefreshActiveItemInfoState(False)
    End Sub

    Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        If e.RowIndex < 0 Then Exit Sub
        RefreshActiveItemInfoState(False)
    End Sub

    Private Sub UsrDocumentTransactions_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The shared layout is applied again on every resize of the control.
        ApplySharedDocumentResponsiveLayout()
    End Sub

#End Region

#Region "Item Actions"
    Private Sub btnItemCard_click(sender As Object, e As EventArgs) Handles btnItemCard.Click
        Try
            ' A pending cell edit is committed first, so the item read next reflects what the user
            ' just typed.
            If DataGridView1.IsCurrentCellInEditMode Then DataGridView1.EndEdit()

            Dim row = GetSelectedItem()
            If row Is Nothing Then Exit Sub
            ' The line's ItemType code chooses which item-type form opens for the line's ItemCode.
            Dim itemType = Inventory.InventoryItemTypes.GetByCode(row.ItemType)
            frmItemMaster.OpenItemTypeForm(itemType, row.ItemCode, Nothing)

        Catch ex As Exception
            Code.MsgBox("OpenItemTypeForm failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub btnCreateNewItem_Click(sender As Object, e As EventArgs) Handles btnCreateNewItem.Click
        Dim frmItem As New frmItemMaster
        ' The item form opens without a dialog, so this method returns immediately and the grid is
        ' not refreshed when the form closes.
        frmItem.Show()
        Exit Sub

    End Sub


#End Region

#Region "Copy From"
    Public Sub initiateCopyFrom()
        Try
            ' The flag makes this a one-time build per control. A later change of docType does not
            ' rebuild the menu unless the flag is cleared elsewhere.
            If iniatedCopyFrom Then Exit Sub
            dropCopyFrom.DropDownItems.Clear()

            ' A DocumentMaster of Nothing throws here, and the exception is reported by the Catch
            ' below. The flag stays unset, so the next call tries again.
            Select Case DocumentMaster.docType
                Case "IN", "CN", "DN"
                    ' Labels carry both English and Arabic text at once, unlike the import menu,
                    ' which picks one language.
                    Dim qu = dropCopyFrom.DropDownItems.Add("Quotation عرض اسعار")
                    Dim sr = dropCopyFrom.DropDownItems.Add("Sales Order طلب مبيعات")
                    Dim sq = dropCopyFrom.DropDownItems.Add("Sales Request طلبية مبيعات")
                    Dim st = dropCopyFrom.DropDownItems.Add("Delivry Note سند توصيل بضاعه")
                    Dim inv = dropCopyFrom.DropDownItems.Add("Sales Invoice فاتورة مبيعات")
                    AddHandler qu.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler sr.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler sq.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler st.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler inv.Click, AddressOf dropCopyFrom_from_Click

                    ' Every Tag is a source document type code passed to ProcessCopyFrom. An "Any"
                    ' prefix marks a lookup that also clears the supplier filter.
                    qu.Tag = "QU"
                    sr.Tag = "SO"
                    sq.Tag = "SQ"
                    st.Tag = "DT"
                    inv.Tag = "AnyIN"
                Case "QU"
                    Dim qu = dropCopyFrom.DropDownItems.Add("Quotation عرض اسعار")
                    Dim inv = dropCopyFrom.DropDownItems.Add("Sales Invoice فاتورة مبيعات")
                    Dim po = dropCopyFrom.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler qu.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler inv.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler po.Click, AddressOf dropCopyFrom_from_Click

                    qu.Tag = "QU"
                    inv.Tag = "IN"
                    po.Tag = "PO"
                Case "DT"

                    ' "DT" documents offer five sources mixing sales and purchase types. Each
                    ' entry still goes through the same click handler.
                    Dim inv = dropCopyFrom.DropDownItems.Add("Invoice فاتورة")
                    Dim qu = dropCopyFrom.DropDownItems.Add("Quotation عرض اسعار")
                    AddHandler inv.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler qu.Click, AddressOf dropCopyFrom_from_Click

                    Dim drop As ToolStripItem
                    drop = dropCopyFrom.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler drop.Click, AddressOf dropCopyFrom_from_Click

                    Dim grn As ToolStripItem
                    grn = dropCopyFrom.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler grn.Click, AddressOf dropCopyFrom_from_Click

                    Dim st As ToolStripItem
                    st = dropCopyFrom.DropDownItems.Add("Delivery Note سند توصيل بضاعة")
                    AddHandler st.Click, AddressOf dropCopyFrom_from_Click


                    inv.Tag = "IN"
                    qu.Tag = "QU"
                    drop.Tag = "PO"
                    grn.Tag = "GRN"
                    st.Tag = "DT"

                Case "SO"
                    Dim qu = dropCopyFrom.DropDownItems.Add("Quotation عرض اسعار")
                    Dim sq = dropCopyFrom.DropDownItems.Add("Sales Request طلبية مبيعات")
                    Dim so = dropCopyFrom.DropDownItems.Add("Sales Order طلب مبيعات")
                    AddHandler qu.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler sq.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler so.Click, AddressOf dropCopyFrom_from_Click

                    qu.Tag = "QU"
                    sq.Tag = "SQ"
                    so.Tag = "AnySO"
                Case "GRN"
                    Dim po = dropCopyFrom.DropDownItems.Add("Purchase Order طلب مشتريات")
                    Dim grn = dropCopyFrom.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    Dim rg = dropCopyFrom.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler po.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler grn.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler rg.Click, AddressOf dropCopyFrom_from_Click

                    po.Tag = "PO"
                    grn.Tag = "PINV"
                    rg.Tag = "AnyGRN"


                ' "PINV" and "PI" documents share one menu of five purchase-side sources.
                Case "PINV", "PI"

                    Dim po = dropCopyFrom.DropDownItems.Add("Purchase Order طلب مشتريات")
                    Dim rg = dropCopyFrom.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    Dim psr = dropCopyFrom.DropDownItems.Add("Purchase Request(PSR) طلبية مشتريات")
                    Dim pi = dropCopyFrom.DropDownItems.Add("Proforma Invoice(PI) فاتورة تقييم مشتريات")
                    Dim drop = dropCopyFrom.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    AddHandler po.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler rg.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler psr.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler pi.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler drop.Click, AddressOf dropCopyFrom_from_Click

                    po.Tag = "PO"
                    rg.Tag = "GRN"
                    psr.Tag = "PSR"
                    pi.Tag = "PI"
                    drop.Tag = "AnyPINV"


                Case "PR"
                    Dim rg = dropCopyFrom.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    Dim pinv = dropCopyFrom.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    Dim drop = dropCopyFrom.DropDownItems.Add("Return GRN مرتجع بضاعة مشتريات")
                    AddHandler rg.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler pinv.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler drop.Click, AddressOf dropCopyFrom_from_Click

                    rg.Tag = "GRN"
                    pinv.Tag = "PINV"
                    drop.Tag = "AnyPR"


                Case "SR"
                    Dim inv = dropCopyFrom.DropDownItems.Add("Sales Invoice فاتورة مبيعات")
                    Dim drop = dropCopyFrom.DropDownItems.Add("Sales Return مرتجع مبيعات")
                    AddHandler inv.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler drop.Click, AddressOf dropCopyFrom_from_Click

                    inv.Tag = "IN"
                    drop.Tag = "AnySR"


                Case "PO"
                    Dim po = dropCopyFrom.DropDownItems.Add("Purchase Order طلب مشتريات")
                    Dim grn = dropCopyFrom.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    Dim pinv = dropCopyFrom.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    Dim inv = dropCopyFrom.DropDownItems.Add("Sales Quotation عرض اسعار")
                    AddHandler po.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler grn.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler pinv.Click, AddressOf dropCopyFrom_from_Click
                    AddHandler inv.Click, AddressOf dropCopyFrom_from_Click

                    po.Tag = "PO"
                    grn.Tag = "GRN"
                    pinv.Tag = "PINV"
                    inv.Tag = "QU"

                Case "SQ"
                    ' "SQ" documents can copy only from another "SQ".
                    Dim sq = dropCopyFrom.DropDownItems.Add("Sales Request")
                    AddHandler sq.Click, AddressOf dropCopyFrom_from_Click
                    sq.Tag = "SQ"

                ' Unlisted types get an empty menu, but the flag below is still set, so the menu
                ' is not rebuilt later for this control.
                Case Else
                    'other doc types
            End Select

            ' Set only after the menu is fully built, so a build that throws is retried on the next call.
            iniatedCopyFrom = True

        Catch ex As Exception
            Code.MsgBox("initiateCopyFrom: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub


    Private Sub dropCopyFrom_from_Click(sender As Object, e As System.EventArgs) Handles dropCopyFrom.Click
        ' The clicked item's Tag is passed through late binding. A sender whose Tag is Nothing
        ' ends in ProcessCopyFrom doing nothing.
        ProcessCopyFrom(sender.tag)
    End Sub

    Public Sub ProcessCopyFrom(tag As String)
        ' A Nothing tag skips the lookup entirely and opens no dialog.
        If Not IsNothing(tag) Then
            Using frm As New Po_Copy_List

            ' The "Any" prefix is removed to get the real document type. For example, "AnyPINV"
            ' becomes "PINV" and "QU" stays "QU".
            Dim doc As String = tag.ToString.Replace("Any", "")

            ' Both branches set the same document type list. Only the "Any" branch also clears
            ' supplier_code, which widens the lookup.
            If tag.ToString.Contains("Any") Then
                frm.doc_type_list = (doc)
                frm.supplier_code = ""
            Else

                frm.doc_type_list = (doc)
            End If

            If frm.ShowDialog = DialogResult.OK Then
                ' On OK, the Doc_Ref of the first selected row is copied together with the
                ' stripped type. "" is the fallback given to IsNull for that reference.
                Copy_From(IsNull(frm.DataGridView1.SelectedRows(0).Cells("Doc_Ref").Value, ""), doc, Nothing, "S")

            End If
            End Using
        End If
    End Sub


#End Region

End Class
