' Lays out the cash screen for compact and normal modes, keeps the sale's line items wired to
' change handlers, and keeps bill-level discount adjustments on the current bill. The responsive
' helpers size action buttons, splitter bars and the barcode search row, and the splitter profiles
' move each divider only when it falls outside a target window. A change to BindingTranList flows
' through OnBindingTranListChanged, which syncs handlers against the shared HookedTransactions
' set, renumbers rows and refreshes the bill discount control. Field edits on a hooked line come
' back through Transaction_ValueChanged or Transaction_TaxHeaderChanged and end in
' UpdateRowValues. Discount helpers run EnsurePosDocumentAdjustments before touching
' CurrentBill.DocumentAdjustments, where discount entries are told apart by type code and
' narration.
Imports System.Drawing
Imports System.Threading
Imports GreenTechConnections
Imports GreenTechCPRReader
Imports LanriDex
Imports GroupByLib
Imports System.Windows.Forms.Control
Imports CustomerDisplay.Shared
Imports MaxMail
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Printing
Imports BarcodeLib.Barcode
Imports System.Collections.Concurrent
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Drawing.Drawing2D
Imports LanriDex.ThemeHelper
Imports GreenTechDatabaseManager
Imports Max_Combo
Imports MaxMessageBoxTemplate

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    Public Property AllowUserVoidTransactions As Boolean
        Get
            Return _AllowUserVoidTransactions
        End Get
        Set(value As Boolean)
            _AllowUserVoidTransactions = value
        End Set
    End Property


    ''' <summary>
    ''' Compact mode uses a 5px bottom margin and a 7.4pt caption, against 8px and 8.5pt in normal
    ''' mode. Minimum height stays at 40 whatever height is passed, and the image sits above a
    ''' bottom-aligned caption that is cut with an ellipsis when it does not fit.
    ''' </summary>
    Private Sub ApplyResponsiveActionButton(button As Button, width As Integer, height As Integer, compact As Boolean)
        If button Is Nothing Then Exit Sub
        button.Width = width
        button.Height = height
        ' The minimum width is the normal button width, or the requested width when that is smaller.
        button.MinimumSize = New Size(Math.Min(width, PosSearchNormalButtonWidth), 40)
        button.Margin = New Padding(0, 0, 0, If(compact, 5, 8))
        button.ImageAlign = ContentAlignment.TopCenter
        button.TextAlign = ContentAlignment.BottomCenter
        button.AutoEllipsis = True
        Dim captionFont As Single = If(compact, 7.4F, 8.5F)
        ' A new Font is built only when the size differs by more than 0.1pt, so repeated layout
        ' passes at the same mode leave the existing font in place.
        If Math.Abs(button.Font.Size - captionFont) > 0.1F Then
            button.Font = New Font("Segoe UI", captionFont, FontStyle.Regular, GraphicsUnit.Point)
        End If
    End Sub

    ''' <summary>
    ''' Both panel minimums are reset to zero so that later splitter distance changes are not held
    ''' back by old minimum sizes.
    ''' </summary>
    Private Sub ApplyResponsiveSplitterMinimums(compact As Boolean)
        SplitContainer1.SplitterWidth = If(compact, 6, 8)
        SplitContainer2.SplitterWidth = If(compact, 6, 8)
        SetSplitterMinimumsSafe(SplitContainer1, 0, 0)
        SetSplitterMinimumsSafe(SplitContainer2, 0, 0)
    End Sub

    ''' <summary>
    ''' Requested minimums that do not fit are scaled down in proportion. Example: width 400 with an
    ''' 8px bar gives safeSize 390, and minimums 300 and 200 (total 500) become 234 and 156 at ratio
    ''' 0.6. When safeSize is 0, as before the control has a size, the minimums are applied
    ''' unchanged.
    ''' </summary>
    Private Sub SetSplitterMinimumsSafe(splitter As SplitContainer, panel1Min As Integer, panel2Min As Integer)
        If splitter Is Nothing Then Exit Sub

        Dim availableSize As Integer = If(splitter.Orientation = Orientation.Vertical, splitter.ClientSize.Width, splitter.ClientSize.Height)
        Dim safeSize As Integer = Math.Max(0, availableSize - splitter.SplitterWidth - 2)
        Dim totalMin As Integer = Math.Max(0, panel1Min + panel2Min)

        If safeSize > 0 AndAlso totalMin > safeSize Then
            Dim ratio As Double = panel1Min / totalMin
            panel1Min = Math.Max(0, CInt(Math.Floor(safeSize * ratio)))
            panel2Min = Math.Max(0, safeSize - panel1Min)
        End If

        splitter.Panel1MinSize = Math.Max(0, panel1Min)
        splitter.Panel2MinSize = Math.Max(0, panel2Min)
    End Sub

    ''' <summary>
    ''' The top splitter goes first, then the bottom one.
    ''' </summary>
    Private Sub ApplyResponsiveSplitterProfile(compact As Boolean)
        ApplyResponsiveTopSplitterProfile(compact)
        ApplyResponsiveBottomSplitterProfile(compact)
    End Sub

    ''' <summary>
    ''' Moves SplitContainer2's divider only when it lies outside [desiredMin, desiredMax], and
    ''' exits when the minimum sizes leave no room. Normal example: height 700, Panel2MinSize 0, bar
    ''' 8 gives maxAllowed 692, so the window is 320 to 380, and a distance of 250 becomes 320 while
    ''' 450 becomes 380. Compact caps the top panel at PosCompactTopPanelMaxHeight or 46% of the
    ''' height, whichever is smaller.
    ''' </summary>
    Private Sub ApplyResponsiveTopSplitterProfile(compact As Boolean)
        If SplitContainer2 Is Nothing OrElse SplitContainer2.ClientSize.Height <= 0 Then Exit Sub

        Dim availableHeight As Integer = SplitContainer2.ClientSize.Height
        Dim maxAllowedForTopPanel As Integer = availableHeight - SplitContainer2.Panel2MinSize - SplitContainer2.SplitterWidth
        If maxAllowedForTopPanel < SplitContainer2.Panel1MinSize Then Exit Sub

        Dim desiredMin As Integer
        Dim desiredMax As Integer
        If compact Then
            desiredMax = Math.Min(PosCompactTopPanelMaxHeight, CInt(Math.Round(Math.Max(1, availableHeight) * 0.46)))
            desiredMin = SplitContainer2.Panel1MinSize
        Else
            desiredMin = Math.Max(SplitContainer2.Panel1MinSize, Math.Min(320, maxAllowedForTopPanel))
            desiredMax = Math.Min(380, maxAllowedForTopPanel)
        End If
        ' Keeps the window from inverting when the compact 46% cap falls below Panel1MinSize.
        desiredMax = Math.Max(desiredMin, desiredMax)

        If SplitContainer2.SplitterDistance < desiredMin Then
            ApplySplitterDistance(SplitContainer2, desiredMin)
        ElseIf SplitContainer2.SplitterDistance > desiredMax Then
            ApplySplitterDistance(SplitContainer2, desiredMax)
        End If
    End Sub

    ''' <summary>
    ''' Works on SplitContainer1's width. A divider left of desiredMin jumps to desiredMax rather
    ''' than desiredMin, and one beyond maxAllowed is pulled back to maxAllowed. Positions between
    ''' desiredMax and maxAllowed are left alone. Example: width 1000 in normal mode gives 520 to
    ''' 580, so 400 becomes 580. Compact mode targets 54% of the width.
    ''' </summary>
    Private Sub ApplyResponsiveBottomSplitterProfile(compact As Boolean)
        If SplitContainer1 Is Nothing OrElse SplitContainer1.ClientSize.Width <= 0 Then Exit Sub

        Dim availableWidth As Integer = SplitContainer1.ClientSize.Width
        Dim maxAllowed As Integer = availableWidth - SplitContainer1.Panel2MinSize - SplitContainer1.SplitterWidth
        If maxAllowed < SplitContainer1.Panel1MinSize Then Exit Sub

        Dim desiredMin As Integer
        Dim desiredMax As Integer
        If compact Then
            desiredMin = SplitContainer1.Panel1MinSize
            desiredMax = Math.Max(desiredMin, CInt(Math.Round(availableWidth * 0.54)))
        Else
            desiredMin = Math.Max(SplitContainer1.Panel1MinSize, CInt(Math.Round(availableWidth * 0.52)))
            desiredMax = Math.Max(desiredMin, CInt(Math.Round(availableWidth * 0.58)))
        End If
        ' Caps the jump target so the divider never takes space reserved for Panel2MinSize and the
        ' bar.
        desiredMax = Math.Min(desiredMax, maxAllowed)

        If SplitContainer1.SplitterDistance < desiredMin Then
            ApplySplitterDistance(SplitContainer1, desiredMax)
        ElseIf SplitContainer1.SplitterDistance > maxAllowed Then
            ApplySplitterDistance(SplitContainer1, maxAllowed)
        End If
    End Sub

    ''' <summary>
    ''' Re-submits the current distance through ApplySplitterDistance, so the existing position
    ''' passes through the same path as every other distance change here.
    ''' </summary>
    Private Sub ClampResponsiveSplitter(splitter As SplitContainer)
        If splitter Is Nothing Then Exit Sub
        ApplySplitterDistance(splitter, splitter.SplitterDistance)
    End Sub

    ''' <summary>
    ''' Places the barcode row in one of two ways. Inside cashFunctionLayout it docks to fill row 1,
    ''' which is 42 or 54 high. Otherwise it is placed by hand at the bottom of
    ''' SplitContainer1.Panel2. Example: a 500x300 panel in normal mode gives height 42, width 484,
    ''' left 8 and top 250.
    ''' </summary>
    Private Sub PositionResponsiveBarcodeSearch(compact As Boolean)
        If SplitContainer1 Is Nothing OrElse cashSearchLayout Is Nothing Then Exit Sub

        Dim margin As Integer = If(compact, 5, 8)
        Dim targetHeight As Integer = If(compact, 34, 42)
        Dim targetButtonWidth As Integer = If(compact, PosSearchCompactButtonWidth, PosSearchNormalButtonWidth)
        ' Columns are rebuilt only when at least three exist: the text column takes the remaining
        ' width and the two button columns get a fixed width for the mode.
        If cashSearchLayout.ColumnStyles.Count >= 3 Then
            cashSearchLayout.ColumnStyles.Clear()
            cashSearchLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            cashSearchLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, targetButtonWidth))
            cashSearchLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, targetButtonWidth))
        End If

        If cashSearchLayout.Parent Is cashFunctionLayout Then
            cashSearchLayout.Dock = DockStyle.Fill
            cashSearchLayout.Margin = New Padding(0)
            If cashFunctionLayout.RowStyles.Count >= 2 Then
                cashFunctionLayout.RowStyles(1).Height = If(compact, 42.0F, 54.0F)
            End If
            cashFunctionLayout.Padding = New Padding(margin)
            If PosFunctionKeys1 IsNot Nothing Then PosFunctionKeys1.Margin = New Padding(0, 0, 0, If(compact, 5, 8))
        Else
            Dim panel = SplitContainer1.Panel2
            cashSearchLayout.Height = targetHeight
            ' The 180px floor keeps the search row usable in a very narrow panel, even if it then
            ' overflows the panel.
            cashSearchLayout.Width = Math.Max(180, panel.ClientSize.Width - (margin * 2))
            cashSearchLayout.Left = margin
            cashSearchLayout.Top = Math.Max(margin, panel.ClientSize.Height - targetHeight - margin)
        End If
        ' Keeps the search row above sibling controls in whichever container holds it.
        cashSearchLayout.BringToFront()

        If txtbarcode IsNot Nothing Then
            Dim targetFont As Single = If(compact, 12.5F, 17.3F)
            If Math.Abs(txtbarcode.Font.Size - targetFont) > 0.1F Then
                txtbarcode.Font = New Font("Segoe UI", targetFont, FontStyle.Bold, GraphicsUnit.Point)
            End If
        End If
    End Sub

    ''' <summary>
    ''' SN is 1-based list position, rewritten on every list change. Removing the second of four
    ''' rows leaves 1, 2, 3.
    ''' </summary>
    Private Sub RecalculateTransactionSN()
        Try
            If BindingTranList Is Nothing Then Exit Sub
            For i As Integer = 0 To BindingTranList.Count - 1
                BindingTranList(i).SN = i + 1
            Next
        Catch ex As Exception
            Code.MsgBox("RecalculateTransactionSN: " & ex.Message, "RecalculateTransactionSN",
               MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Handlers are synced first so that new lines are hooked before renumbering and the discount
    ''' control update run.
    ''' </summary>
    Private Sub OnBindingTranListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
        SyncTransactionEventHandlers()
        RecalculateTransactionSN()
        UpdateBillDiscountControlState()
    End Sub

    ''' <summary>
    ''' Iterates over a copy because UnhookTransaction removes entries from HookedTransactions
    ''' during the loop.
    ''' </summary>
    Private Sub ClearTransactionEventHandlers()
        Try
            If BindingTranList IsNot Nothing Then
                RemoveHandler BindingTranList.ListChanged, AddressOf OnBindingTranListChanged
            End If

            For Each tran As BillTransaction In HookedTransactions.ToList()
                UnhookTransaction(tran)
            Next
        Catch ex As Exception
            Code.MsgBox("ClearTransactionEventHandlers: " & ex.Message, "ClearTransactionEventHandlers",
               MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Hooks every non-null line now in the list and unhooks tracked lines that have left it, so
    ''' removed lines stop driving recalculation. A missing list clears all handlers.
    ''' HookTransaction skips lines already hooked, so repeated syncs do not stack subscriptions.
    ''' </summary>
    Private Sub SyncTransactionEventHandlers()
        Try
            If BindingTranList Is Nothing Then
                ClearTransactionEventHandlers()
                Exit Sub
            End If

            Dim currentTrans As New HashSet(Of BillTransaction)(BindingTranList.Where(Function(t) t IsNot Nothing))

            For Each tran As BillTransaction In currentTrans
                HookTransaction(tran)
            Next

            For Each tran As BillTransaction In HookedTransactions.ToList()
                If Not currentTrans.Contains(tran) Then
                    UnhookTransaction(tran)
                End If
            Next

        Catch ex As Exception
            Code.MsgBox("SyncTransactionEventHandlers: " & ex.Message, "SyncTransactionEventHandlers",
           MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' HookedTransactions records each subscribed line, so its ValueChanged and TaxHeaderChanged
    ''' handlers are attached once. Attaching them twice would make every edit recalculate twice.
    ''' </summary>
    Private Sub HookTransaction(tran As BillTransaction)
        If tran Is Nothing OrElse HookedTransactions.Contains(tran) Then Exit Sub

        AddHandler tran.ValueChanged, AddressOf Transaction_ValueChanged
        AddHandler tran.TaxHeaderChanged, AddressOf Transaction_TaxHeaderChanged
        HookedTransactions.Add(tran)
    End Sub

    Private Sub UnhookTransaction(tran As BillTransaction)
        If tran Is Nothing OrElse Not HookedTransactions.Contains(tran) Then Exit Sub

        RemoveHandler tran.ValueChanged, AddressOf Transaction_ValueChanged
        RemoveHandler tran.TaxHeaderChanged, AddressOf Transaction_TaxHeaderChanged
        HookedTransactions.Remove(tran)
    End Sub

    ''' <summary>
    ''' suppressTransactionValueEvents lets code set line values without starting recalculation.
    ''' Field names are matched case-insensitively, and names outside the four cases are ignored. A
    ''' null field name throws inside the Try and ends in the error message box.
    ''' </summary>
    Private Sub Transaction_ValueChanged(sender As BillTransaction,
                                    field As String,
                                    oldValue As Decimal,
                                    newValue As Decimal)
        If suppressTransactionValueEvents OrElse sender Is Nothing Then Exit Sub

        Try
            Select Case field.ToLowerInvariant()
                Case "qty"
                    sender.isUpdated = True
                    ' For quantity and discount, the old and new values go to the preserve helper
                    ' before UpdateRowValues recalculates the row.
                    PreserveVatIncludedNetOnQtyChange(sender, oldValue, newValue)
                    UpdateRowValues(sender.TranId, FeildName.Qty)
                Case "unitprice"
                    sender.isUpdated = True
                    UpdateRowValues(sender.TranId, FeildName.UnitPrice)
                Case "discount"
                    sender.isUpdated = True
                    PreserveVatIncludedNetOnDiscountChange(sender, oldValue, newValue)
                    UpdateRowValues(sender.TranId, FeildName.Discount)
                Case "netprice"
                    sender.isUpdated = True
                    UpdateRowValues(sender.TranId, FeildName.NetPrice)
            End Select

        Catch ex As Exception
            Code.MsgBox("Transaction_ValueChanged: " & ex.Message, "Transaction_ValueChanged",
               MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The new tax id is normalized and resolved to a header, which is applied to the line. The row
    ''' is then recalculated as if the unit price had changed.
    ''' </summary>
    Private Sub Transaction_TaxHeaderChanged(sender As BillTransaction, oldTaxId As Integer, newTaxId As Integer)
        If suppressTransactionValueEvents OrElse sender Is Nothing Then Exit Sub

        Try
            ApplyTaxHeaderToTransaction(sender, ResolveTaxHeader(NormalizeTaxHeaderIdValue(newTaxId)))
            sender.isUpdated = True
            UpdateRowValues(sender.TranId, FeildName.UnitPrice)
        Catch ex As Exception
            Code.MsgBox("Transaction_TaxHeaderChanged: " & ex.Message, "Transaction_TaxHeaderChanged",
               MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Has no backing field: the value lives in btn_bill_discount's text. The getter reads it
    ''' through mycon.IsNull with a fallback of 0, and the setter writes it formatted by
    ''' Code.Currency.
    ''' </summary>
    Public Property BillDiscount As Double
        Get
            Return mycon.IsNull(btn_bill_discount.Text, 0)
        End Get
        Set(value As Double)
            btn_bill_discount.Text = Code.Currency(value, False).ToString()
        End Set
    End Property

    ''' <summary>
    ''' Creates the bill and its adjustment list when missing. Callers that add to
    ''' DocumentAdjustments run this first.
    ''' </summary>
    Private Sub EnsurePosDocumentAdjustments()
        If CurrentBill Is Nothing Then
            CurrentBill = CreateNewBill()
        End If
        If CurrentBill.DocumentAdjustments Is Nothing Then
            CurrentBill.DocumentAdjustments = New List(Of DocumentAdjustment)()
        End If
    End Sub

    ''' <summary>
    ''' Uses the trimmed bill type and falls back to "IN" when it is blank or reading it throws.
    ''' </summary>
    Private Function GetPosDocumentAdjustmentType() As String
        Try
            If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then
                Dim docType As String = ValueParse.ToStr(CurrentBill.Bill.BillType, "").Trim()
                If docType <> "" Then Return docType
            End If
        Catch

        End Try

        Return "IN"
    End Function

    ''' <summary>
    ''' Prefers a positive receipt number, then the trimmed BillNo unless it is blank or "0", and
    ''' otherwise returns an empty reference. Example: receiptNo 0 and BillNo " 17 " give "17".
    ''' </summary>
    Private Function GetPosDocumentAdjustmentRef() As String
        Try
            If CurrentBill Is Nothing OrElse CurrentBill.Bill Is Nothing Then Return ""
            If CurrentBill.Bill.receiptNo > 0 Then Return CurrentBill.Bill.receiptNo.ToString()
            Dim billNo As String = ValueParse.ToStr(CurrentBill.Bill.BillNo, "").Trim()
            If billNo <> "" AndAlso billNo <> "0" Then Return billNo
        Catch

        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Percent adjustments are rebased on the current line total at rate 1 before summing, so they
    ''' follow line edits. With no bill, an empty summary is returned.
    ''' </summary>
    Private Function GetPosDocumentAdjustmentSummary() As DocumentAdjustmentSummary
        If CurrentBill Is Nothing Then Return New DocumentAdjustmentSummary()
        DocumentAdjustmentService.RefreshPercentBaseAmounts(CurrentBill.DocumentAdjustments, GetPosAdjustmentBaseAmount(), 1D)
        Return DocumentAdjustmentService.CalculateSummary(CurrentBill.DocumentAdjustments)
    End Function

    ''' <summary>
    ''' Sums NetPrice over non-null lines. For example, lines of 10.50 and 4.50 give 15.00, and no
    ''' bill or no lines gives 0.
    ''' </summary>
    Private Function GetPosAdjustmentBaseAmount() As Decimal
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Return 0D

        Dim baseAmount As Decimal = 0D
        For Each tran As BillTransaction In CurrentBill.TranList
            If tran IsNot Nothing Then baseAmount += tran.NetPrice
        Next
        Return baseAmount
    End Function

    ''' <summary>
    ''' The automatic customer discount shares its type code with manual discounts, so it is told
    ''' apart by narration as well. Both comparisons ignore case.
    ''' </summary>
    Private Function IsPosAutoCustomerDiscountAdjustment(adj As DocumentAdjustment) As Boolean
        If adj Is Nothing Then Return False
        Return String.Equals(ValueParse.ToStr(adj.AdjustmentTypeCode, ""), PosDiscountAdjustmentType, StringComparison.OrdinalIgnoreCase) _
           AndAlso String.Equals(ValueParse.ToStr(adj.Narration, ""), PosAutoCustomerDiscountNarration, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function IsPosDiscountAdjustment(adj As DocumentAdjustment) As Boolean
        If adj Is Nothing Then Return False
        Return String.Equals(ValueParse.ToStr(adj.AdjustmentTypeCode, ""), PosDiscountAdjustmentType, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' By default every discount-type adjustment is removed, manual and automatic alike. With
    ''' autoOnly, only the automatic customer discount goes.
    ''' </summary>
    Private Sub RemovePosDiscountAdjustments(Optional autoOnly As Boolean = False)
        If CurrentBill Is Nothing OrElse CurrentBill.DocumentAdjustments Is Nothing Then Exit Sub
        CurrentBill.DocumentAdjustments.RemoveAll(Function(adj As DocumentAdjustment) If(autoOnly, IsPosAutoCustomerDiscountAdjustment(adj), IsPosDiscountAdjustment(adj)))
    End Sub

    ''' <summary>
    ''' Discounts carry EffectSign -1 and are booked in the default currency at rate 1 with equal FC
    ''' and LC amounts and no tax. CalcMode is PERCENT only when a positive percent is given.
    ''' </summary>
    Private Function CreatePosDiscountAdjustment(amount As Decimal, narration As String, Optional percentValue As Decimal = 0D, Optional baseAmount As Decimal = 0D) As DocumentAdjustment
        Return New DocumentAdjustment() With {
            .DocSide = PosDocumentAdjustmentSide,
            .DocType = GetPosDocumentAdjustmentType(),
            .DocRef = GetPosDocumentAdjustmentRef(),
            .AdjustmentTypeCode = PosDiscountAdjustmentType,
            .ProcessingKind = "DOCUMENT_ADJUSTMENT",
            .EffectSign = -1,
            .CalcMode = If(percentValue > 0D, "PERCENT", "AMOUNT"),
            .PercentValue = percentValue,
            .AmountFc = amount,
            .AmountLc = amount,
            .TaxAmountFc = 0D,
            .TaxAmountLc = 0D,
            .BaseAmountFc = baseAmount,
            .BaseAmountLc = baseAmount,
            .CurrencyCode = Code.Default_Currency_Code,
            .CurrencyRate = 1D,
            .AllocationMethod = "VALUE",
            .Narration = narration,
            .Status = "DRAFT"}
    End Function

    ''' <summary>
    ''' Runs only while the bill has no adjustments at all, so an existing list is never topped up.
    ''' It takes the larger of the bill's DiscAmt and the button text, rounded. For example, 5 and
    ''' 7.5 give a single 7.5 manual discount, and a result of zero or less adds nothing.
    ''' </summary>
    Private Sub EnsureLegacyBillDiscountAdjustment()
        If CurrentBill Is Nothing OrElse CurrentBill.Bill Is Nothing Then Exit Sub
        EnsurePosDocumentAdjustments()
        If CurrentBill.DocumentAdjustments.Count > 0 Then Exit Sub

        Dim legacyAmount As Decimal = CDec(Math.Max(Val(mycon.IsNull(CurrentBill.Bill.DiscAmt, 0)), Val(mycon.IsNull(btn_bill_discount.Text, 0))))
        legacyAmount = RoundCurrencyAmount(legacyAmount)
        If legacyAmount <= 0D Then Exit Sub

        CurrentBill.DocumentAdjustments.Add(CreatePosDiscountAdjustment(legacyAmount, PosManualBillDiscountNarration))
    End Sub

    ''' <summary>
    ''' The amount is the rounded percent of totalBillAmount. For example, 5% of 200 gives 10. A
    ''' zero result removes any existing automatic discount. Otherwise the first existing automatic
    ''' entry is reused, or a new one is added, so at most one is kept up to date by this method.
    ''' </summary>
    Private Sub ApplyAutoCustomerDiscountAdjustment(totalBillAmount As Decimal)
        EnsurePosDocumentAdjustments()
        Dim discountAmount As Decimal = 0D
        If Auto_Customer_Discount_Perc > 0 Then
            discountAmount = RoundCurrencyAmount(totalBillAmount * CDec(Auto_Customer_Discount_Perc) / 100D)
        End If

        Dim existingAutoDiscount = CurrentBill.DocumentAdjustments.FirstOrDefault(Function(adj) IsPosAutoCustomerDiscountAdjustment(adj))
        If discountAmount <= 0D Then
            If existingAutoDiscount IsNot Nothing Then CurrentBill.DocumentAdjustments.Remove(existingAutoDiscount)
            Exit Sub
        End If

        Dim autoDiscount = existingAutoDiscount
        If autoDiscount Is Nothing Then
            autoDiscount = CreatePosDiscountAdjustment(discountAmount, PosAutoCustomerDiscountNarration, CDec(Auto_Customer_Discount_Perc), totalBillAmount)
            CurrentBill.DocumentAdjustments.Add(autoDiscount)
        End If

        ' Every field is rewritten, so a reused entry picks up the current percent, amount, base
        ' and document reference.
        With autoDiscount
            .DocSide = PosDocumentAdjustmentSide
            .DocType = GetPosDocumentAdjustmentType()
            .DocRef = GetPosDocumentAdjustmentRef()
            .AdjustmentTypeCode = PosDiscountAdjustmentType
            .ProcessingKind = "DOCUMENT_ADJUSTMENT"
            .EffectSign = -1
            .CalcMode = "PERCENT"
            .PercentValue = CDec(Auto_Customer_Discount_Perc)
            .AmountFc = discountAmount
            .AmountLc = discountAmount
            .TaxAmountFc = 0D
            .TaxAmountLc = 0D
            .BaseAmountFc = totalBillAmount
            .BaseAmountLc = totalBillAmount
            .CurrencyCode = Code.Default_Currency_Code
            .CurrencyRate = 1D
            .AllocationMethod = "VALUE"
            .Narration = PosAutoCustomerDiscountNarration
            .Status = "DRAFT"
        End With
    End Sub

End Class
