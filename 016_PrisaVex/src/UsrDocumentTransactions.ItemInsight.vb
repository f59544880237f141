' Adds an item-information side panel next to the transaction grid and sets the localized captions
' of the totals area. On load, the captions are applied first. The grid is then moved into a
' three-column table: column 0 holds the grid, column 1 a drawer and column 2 a narrow "Info" tab,
' and opening or closing the panel swaps width between the last two columns. While open, the
' drawer shows chips for the selected line's quantity, prices, VAT, cost, database stock, batch,
' expiry and margin, plus at most one warning. A key built from the line's fields skips rebuilding
' when nothing in it changed, and each open or close resets that key.
Imports System.Data.SqlClient

Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Nothing runs in the designer. The side tab is built before the search timer and shared
    ''' layout calls, so the grid already sits inside its host when those later calls run.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If IsInDesigner Then Exit Sub
        ApplySummaryCaptions()
        ApplyResponsiveTotalsLayout()
        EnsureItemInsightSideTab()
        EnsureSearchTimer()
        ApplySharedDocumentResponsiveLayout()
    End Sub

    Private Sub ApplySummaryCaptions()
        Try
            ' One language test chooses both the caption text and the alignment: Arabic text is
            ' right-aligned and English text is left-aligned.
            Dim isArabic As Boolean = (Code.Selected_language = LanriDex.LanriDex.Language.Arabic)
            Dim captionAlign As ContentAlignment = If(isArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)

            lblTotalAmt.Text = If(isArabic, "الإجمالي", "Total")
            lbltotalDiscount.Text = If(isArabic, "الخصم", "Discount")
            lbltotalVat.Text = If(isArabic, "الضريبة", "VAT")
            lblnetAmt.Text = If(isArabic, "صافي السطور", "Line Net")
            lblTotalAdjustments.Text = If(isArabic, "التعديلات (+/-)", "Adjustments (+/-)")
            lblNetDocumentAmount.Text = If(isArabic, "صافي المستند", "Net Document")

            lblTotalAmt.TextAlign = captionAlign
            lbltotalDiscount.TextAlign = captionAlign
            lbltotalVat.TextAlign = captionAlign
            lblnetAmt.TextAlign = captionAlign
            lblTotalAdjustments.TextAlign = captionAlign
            lblNetDocumentAmount.TextAlign = captionAlign

            ' The accessible names copy the caption texts, so they must be set after the texts are
            ' assigned above.
            txtTotalAmt.AccessibleName = lblTotalAmt.Text
            txttotalDiscount.AccessibleName = lbltotalDiscount.Text
            txtTotalVat.AccessibleName = lbltotalVat.Text
            txttotalNetAmt.AccessibleName = lblnetAmt.Text
            txtTotalAdjustments.AccessibleName = lblTotalAdjustments.Text
            txtNetDocumentAmount.AccessibleName = lblNetDocumentAmount.Text
            ' The label and the box of the adjustments total share one description and a hand
            ' cursor, marking both as clickable.
            Dim adjustmentsToolTip As String = If(isArabic, "انقر لفتح تعديلات المستند", "Click to open document adjustments")
            lblTotalAdjustments.AccessibleDescription = adjustmentsToolTip
            txtTotalAdjustments.AccessibleDescription = adjustmentsToolTip
            lblTotalAdjustments.Cursor = Cursors.Hand
            txtTotalAdjustments.Cursor = Cursors.Hand
        Catch ex As Exception
            ' The error is logged and swallowed, so OnLoad carries on with the layout and side-tab
            ' setup even if a caption fails.
            GreenTechEventViewer.GreenTechEvent.Message("ApplySummaryCaptions failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only once, because a non-null host makes it return at once. This makes it safe to call
    ''' again from SetItemInsightSideTabOpen.
    ''' </summary>
    Private Sub EnsureItemInsightSideTab()
        If IsInDesigner Then Exit Sub
        If _itemInsightHost IsNot Nothing Then Exit Sub

        Try
            ' The grid's position among its siblings is recorded before removal, so the host can
            ' take the same slot and keep the docking order the grid had.
            Dim childIndex As Integer = Me.Controls.GetChildIndex(DataGridView1)
            Me.Controls.Remove(DataGridView1)

            _itemInsightHost = New TableLayoutPanel With {
                .ColumnCount = 3,
                .RowCount = 1,
                .Dock = DockStyle.Fill,
                .Margin = New Padding(0),
                .Padding = New Padding(0),
                .BackColor = Color.White
            }
            ' Column 0 takes all remaining width. The drawer column starts at zero. The tab column
            ' gets GetItemInsightTabWidth, which is zero on narrow hosts.
            _itemInsightHost.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
            _itemInsightHost.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 0.0!))
            ' The host is not yet on the form and has zero width here, so the tab width is
            ' measured against the user control's own width.
            _itemInsightHost.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, GetItemInsightTabWidth()))
            _itemInsightHost.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))

            DataGridView1.Dock = DockStyle.Fill
            DataGridView1.Margin = New Padding(0)

            _itemInsightDrawer = BuildItemInsightDrawer()
            _itemInsightTab = New Button With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(0),
                .Text = "Info",
                .TextAlign = ContentAlignment.MiddleCenter,
                .FlatStyle = FlatStyle.Flat,
                .BackColor = Color.FromArgb(23, 107, 91),
                .ForeColor = Color.White,
                .Font = New Font("Segoe UI", 8.0!, FontStyle.Bold),
                .Cursor = Cursors.Hand,
                .AccessibleName = "Item information",
                .AccessibleDescription = "Open selected item information panel"
            }
            _itemInsightTab.FlatAppearance.BorderSize = 0
            _itemInsightTab.FlatAppearance.MouseOverBackColor = Color.FromArgb(18, 87, 74)
            AddHandler _itemInsightTab.Click, AddressOf OpenItemInsightSideTab

            _itemInsightHost.Controls.Add(DataGridView1, 0, 0)
            _itemInsightHost.Controls.Add(_itemInsightDrawer, 1, 0)
            _itemInsightHost.Controls.Add(_itemInsightTab, 2, 0)

            Me.Controls.Add(_itemInsightHost)
            ' Puts the host back at the grid's old child index. A newly added control would
            ' otherwise go to a different position in the docking order.
            Me.Controls.SetChildIndex(_itemInsightHost, childIndex)
            ' Starts in the closed state: the drawer column is zero and the drawer is hidden. The
            ' layout call then syncs the tab's visibility, and the clear call shows the waiting
            ' chip and disables the buttons.
            _itemInsightDrawer.Visible = False
            ApplyItemInsightResponsiveLayout()
            ClearItemInsightDetails()
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("EnsureItemInsightSideTab failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the drawer as a one-column table of four rows. The rows are a 58px header, a chip
    ''' area that fills the rest, a 34px warning strip and a 38px button row. The labels, flow panel
    ''' and buttons it creates are stored in fields that the update and clear methods use later.
    ''' </summary>
    Private Function BuildItemInsightDrawer() As Panel
        Dim drawer As New Panel With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(6),
            .BackColor = Color.FromArgb(248, 250, 252)
        }

        Dim layout As New TableLayoutPanel With {
            .ColumnCount = 1,
            .RowCount = 4,
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(0)
        }
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 58.0!))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0!))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 38.0!))

        Dim header As New Panel With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0)
        }

        _itemInsightTitle = New Label With {
            .AutoEllipsis = True,
            .Dock = DockStyle.Top,
            .Height = 24,
            .Text = "No item selected",
            .ForeColor = Color.FromArgb(15, 23, 42),
            .Font = New Font("Segoe UI", 9.0!, FontStyle.Bold)
        }
        _itemInsightSubTitle = New Label With {
            .AutoEllipsis = True,
            .Dock = DockStyle.Top,
            .Height = 30,
            .Text = "Open a line to view item details.",
            .ForeColor = Color.FromArgb(71, 85, 105),
            .Font = New Font("Segoe UI", 7.75!, FontStyle.Regular)
        }
        ' The subtitle is added first because, among top-docked siblings, the last one added docks
        ' outermost. This places the title above the subtitle.
        header.Controls.Add(_itemInsightSubTitle)
        header.Controls.Add(_itemInsightTitle)

        _itemInsightFlow = New FlowLayoutPanel With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(0),
            .AutoScroll = True,
            .WrapContents = True,
            .FlowDirection = FlowDirection.LeftToRight,
            .BackColor = Color.FromArgb(248, 250, 252)
        }
        ' When the flow panel is resized, every chip is re-widthed so that the chips keep filling
        ' a single column.
        AddHandler _itemInsightFlow.Resize, AddressOf ItemInsightFlow_Resize

        ' The warning strip stays hidden until UpdateItemInsightFromSelection gives it non-blank
        ' text.
        _itemInsightWarning = New Label With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0, 4, 0, 0),
            .Padding = New Padding(6, 4, 6, 4),
            .AutoEllipsis = True,
            .BackColor = Color.FromArgb(255, 247, 237),
            .ForeColor = Color.FromArgb(154, 52, 18),
            .Font = New Font("Segoe UI", 8.0!, FontStyle.Bold),
            .Text = "",
            .Visible = False
        }

        Dim actionsRow As New FlowLayoutPanel With {
            .Dock = DockStyle.Fill,
            .Margin = New Padding(0),
            .Padding = New Padding(0, 4, 0, 0),
            .WrapContents = False,
            .FlowDirection = FlowDirection.LeftToRight
        }

        _btnItemInsightHistory = CreateItemInsightButton("History", Color.FromArgb(23, 107, 91), Color.White)
        _btnItemInsightCard = CreateItemInsightButton("Card", Color.White, Color.FromArgb(15, 23, 42))
        _btnItemInsightClose = CreateItemInsightButton("Close", Color.White, Color.FromArgb(15, 23, 42))
        ' History and Card start enabled here, but the ClearItemInsightDetails call in
        ' EnsureItemInsightSideTab disables them until a line with an item code is shown.
        AddHandler _btnItemInsightHistory.Click, AddressOf OpenSelectedItemHistory
        AddHandler _btnItemInsightCard.Click, AddressOf OpenSelectedItemCard
        AddHandler _btnItemInsightClose.Click, AddressOf CloseItemInsightSideTab
        actionsRow.Controls.Add(_btnItemInsightHistory)
        actionsRow.Controls.Add(_btnItemInsightCard)
        actionsRow.Controls.Add(_btnItemInsightClose)

        layout.Controls.Add(header, 0, 0)
        layout.Controls.Add(_itemInsightFlow, 0, 1)
        layout.Controls.Add(_itemInsightWarning, 0, 2)
        layout.Controls.Add(actionsRow, 0, 3)
        drawer.Controls.Add(layout)

        Return drawer
    End Function

    ''' <summary>
    ''' Buttons have a fixed 58x28 size. A white button gets a light grey hover colour, and any
    ''' other background gets the darker green used by the Info tab.
    ''' </summary>
    Private Function CreateItemInsightButton(text As String, backColor As Color, foreColor As Color) As Button
        Dim button As New Button With {
            .Text = text,
            .Width = 58,
            .Height = 28,
            .Margin = New Padding(0, 0, 4, 0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = backColor,
            .ForeColor = foreColor,
            .Font = New Font("Segoe UI", 8.0!, FontStyle.Bold),
            .Cursor = Cursors.Hand
        }
        button.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 225)
        If backColor = Color.White Then
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(241, 245, 249)
        Else
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(18, 87, 74)
        End If
        Return button
    End Function

    ''' <summary>
    ''' Open and close are thin event adapters, so every state change goes through
    ''' SetItemInsightSideTabOpen.
    ''' </summary>
    Private Sub OpenItemInsightSideTab(sender As Object, e As EventArgs)
        SetItemInsightSideTabOpen(True)
    End Sub

    Private Sub CloseItemInsightSideTab(sender As Object, e As EventArgs)
        SetItemInsightSideTabOpen(False)
    End Sub

    ''' <summary>
    ''' Builds the host if needed and records the state. It then clears the cache key, swaps the
    ''' widths of the drawer column and the tab column, and either rebuilds the details or resets
    ''' them. SetColumnWidthsByPercent runs last because the grid's cell has just changed width.
    ''' </summary>
    Private Sub SetItemInsightSideTabOpen(open As Boolean)
        If IsInDesigner Then Exit Sub
        EnsureItemInsightSideTab()
        _itemInsightOpen = open
        _lastItemInsightKey = String.Empty

        If _itemInsightHost IsNot Nothing Then
            _itemInsightHost.SuspendLayout()
            ' For example, a 1000px host that is opened gives the drawer 220px and the tab 0px.
            ' When closed, the drawer gets 0px and the tab gets its collapsed width.
            _itemInsightHost.ColumnStyles(1).Width = If(open, GetItemInsightDrawerWidth(), 0.0!)
            _itemInsightHost.ColumnStyles(2).Width = If(open, 0.0!, GetItemInsightTabWidth())
            _itemInsightHost.ResumeLayout()
        End If
        If _itemInsightDrawer IsNot Nothing Then _itemInsightDrawer.Visible = open
        ' The tab shows only while the panel is closed and the host is wide enough for the tab to
        ' have a non-zero width.
        If _itemInsightTab IsNot Nothing Then _itemInsightTab.Visible = Not open AndAlso GetItemInsightTabWidth() > 0.0!

        If open Then
            UpdateItemInsightFromSelection(True)
        Else
            ClearItemInsightDetails()
        End If
        SetColumnWidthsByPercent()
    End Sub

    ''' <summary>
    ''' Recomputes the column widths for the current open or closed state without touching the
    ''' drawer's contents. Tab visibility is only updated in the closed branch.
    ''' </summary>
    Private Sub ApplyItemInsightResponsiveLayout()
        If IsInDesigner OrElse _itemInsightHost Is Nothing Then Exit Sub
        _itemInsightHost.SuspendLayout()
        If _itemInsightOpen Then
            _itemInsightHost.ColumnStyles(1).Width = GetItemInsightDrawerWidth()
            _itemInsightHost.ColumnStyles(2).Width = 0.0!
        Else
            Dim tabWidth As Single = GetItemInsightTabWidth()
            _itemInsightHost.ColumnStyles(1).Width = 0.0!
            _itemInsightHost.ColumnStyles(2).Width = tabWidth
            If _itemInsightTab IsNot Nothing Then _itemInsightTab.Visible = tabWidth > 0.0!
        End If
        _itemInsightHost.ResumeLayout()
    End Sub

    Private Function GetItemInsightTabWidth() As Single
        ' The host's width is used once it has been laid out, and the control's width before that.
        ' The value 1086 applies only when both widths are zero.
        Dim availableWidth As Integer = If(_itemInsightHost IsNot Nothing AndAlso _itemInsightHost.Width > 0, _itemInsightHost.Width, Me.Width)
        If availableWidth <= 0 Then availableWidth = 1086
        ' Below the minimum host width the tab collapses to zero, which hides it and leaves the
        ' grid all the space.
        If availableWidth < ItemInsightTabMinimumHostWidth Then Return 0.0!
        Return ItemInsightCollapsedTabWidth
    End Function

    Private Function GetItemInsightDrawerWidth() As Single
        Dim availableWidth As Integer = If(_itemInsightHost IsNot Nothing AndAlso _itemInsightHost.Width > 0, _itemInsightHost.Width, Me.Width)
        If availableWidth <= 0 Then availableWidth = 1086
        ' The drawer is 22% of the available width, clamped to 220–300px. For example, 1086 gives
        ' 238.92, rounded to 239, and 1500 gives 330, capped at 300.
        Dim width As Integer = Convert.ToInt32(CDec(availableWidth) * 0.22D)
        If width < 220 Then width = 220
        If width > 300 Then width = 300
        ' Narrow hosts are limited to a third of the width, but never below 210. For example, 600
        ' gives 132, raised to 220, then limited to min(220, max(210, 200)) = 210.
        If availableWidth < 760 Then
            width = Math.Min(width, Math.Max(210, availableWidth \ 3))
        End If
        Return width
    End Function

    Private Sub ItemInsightFlow_Resize(sender As Object, e As EventArgs)
        RefreshItemInsightChipLayout()
    End Sub

    Private Sub UpdateItemInsightFromSelection(Optional force As Boolean = False)
        ' Does nothing while the panel is closed or not built, so selection changes in the grid
        ' cost nothing in that state.
        If Not _itemInsightOpen Then Exit Sub
        If _itemInsightFlow Is Nothing Then Exit Sub

        Try
            Dim item As LanriDex.BillTransaction = GetSelectedItem()
            ' A missing line or a blank item code shows the waiting state instead of item details.
            If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.ItemCode) Then
                ClearItemInsightDetails()
                Exit Sub
            End If

            ' The key joins the code, barcode, quantity, unit price, net price, cost and batch. An
            ' unforced call with an unchanged key returns early, which also skips the stock query.
            ' VAT or expiry changes alone do not change the key.
            Dim cacheKey As String = item.ItemCode & "|" & item.Barcode & "|" & item.Qty.ToString() & "|" & item.UnitPrice.ToString() & "|" & item.NetPrice.ToString() & "|" & item.Cost.ToString() & "|" & item.BatchRef
            If Not force AndAlso String.Equals(cacheKey, _lastItemInsightKey, StringComparison.Ordinal) Then Exit Sub
            _lastItemInsightKey = cacheKey

            Dim itemName As String = GetInsightItemName(item)
            _itemInsightTitle.Text = If(String.IsNullOrWhiteSpace(itemName), "Selected item", itemName)
            _itemInsightSubTitle.Text = "Code: " & item.ItemCode & " | Barcode: " & If(String.IsNullOrWhiteSpace(item.Barcode), "-", item.Barcode)

            ' Layout is suspended while every chip is disposed and recreated, then resumed after
            ' their widths are set.
            _itemInsightFlow.SuspendLayout()
            ClearItemInsightChips()
            Dim stockQty As Decimal = 0.0D
            ' Each rebuild queries the database for stock at the location in
            ' selectedInventoryCode, or across all locations if that code is blank.
            Dim hasStockQty As Boolean = TryGetCurrentStockQty(item.ItemCode, selectedInventoryCode, stockQty)
            AddItemInsightChip("Qty / Unit", FormatQtyValue(item.Qty) & " " & If(String.IsNullOrWhiteSpace(item.Unit), "-", item.Unit))
            AddItemInsightChip("Price", FormatCurrencyValue(item.UnitPrice))
            AddItemInsightChip("Net", FormatCurrencyValue(item.NetPrice))
            AddItemInsightChip("VAT", FormatCurrencyValue(item.VatAmt))
            ' A cost of zero or below shows "-" instead of a formatted amount.
            AddItemInsightChip("Cost", If(item.Cost > 0D, FormatCurrencyValue(item.Cost), "-"))
            AddItemInsightChip("Stock", If(hasStockQty, FormatQtyValue(stockQty), "-"), If(hasStockQty, Color.FromArgb(236, 253, 245), Color.White))
            If Not String.IsNullOrWhiteSpace(item.BatchRef) Then AddItemInsightChip("Batch", item.BatchRef)
            If item.expDate.HasValue Then AddItemInsightChip("Expiry", item.expDate.Value.ToString("dd/MM/yyyy"))
            Dim marginText As String = "-"
            ' The margin is measured on the selling price and needs both price and cost to be
            ' positive. For example, price 50 and cost 40 give (10 / 50) × 100 = 20.00%. A cost
            ' above the price gives a negative margin and an amber chip.
            If item.UnitPrice > 0D AndAlso item.Cost > 0D Then
                marginText = Math.Round(((item.UnitPrice - item.Cost) / item.UnitPrice) * 100D, 2).ToString("N2") & "%"
            End If
            AddItemInsightChip("Margin", marginText, If(item.Cost > item.UnitPrice AndAlso item.UnitPrice > 0D, Color.FromArgb(255, 247, 237), Color.White))
            ' Widths are refreshed after the chips are added, because adding them can bring up the
            ' vertical scrollbar and narrow the client area.
            RefreshItemInsightChipLayout()
            _itemInsightFlow.ResumeLayout()

            _btnItemInsightHistory.Enabled = True
            _btnItemInsightCard.Enabled = True

            ' Only one warning is shown: the first one that BuildItemInsightWarning matches.
            Dim warning As String = BuildItemInsightWarning(item, hasStockQty, stockQty)
            _itemInsightWarning.Text = warning
            _itemInsightWarning.Visible = Not String.IsNullOrWhiteSpace(warning)
        Catch ex As Exception
            ' On failure, the drawer is reset to the waiting state, and the warning strip is then
            ' reused to show an "unavailable" notice.
            ClearItemInsightDetails()
            _itemInsightWarning.Text = "Item details unavailable."
            _itemInsightWarning.Visible = True
            GreenTechEventViewer.GreenTechEvent.Message("UpdateItemInsightFromSelection failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
    End Sub

    ''' <summary>
    ''' Each field is null-checked, so this method works before the drawer exists. It leaves a
    ''' single "Status: Waiting" chip, hides the warning, and disables History and Card.
    ''' </summary>
    Private Sub ClearItemInsightDetails()
        If _itemInsightTitle IsNot Nothing Then _itemInsightTitle.Text = "No item selected"
        If _itemInsightSubTitle IsNot Nothing Then _itemInsightSubTitle.Text = "Select a grid line to view item details."

        If _itemInsightFlow IsNot Nothing Then
            ClearItemInsightChips()
            AddItemInsightChip("Status", "Waiting")
        End If
        If _itemInsightWarning IsNot Nothing Then
            _itemInsightWarning.Text = ""
            _itemInsightWarning.Visible = False
        End If
        If _btnItemInsightHistory IsNot Nothing Then _btnItemInsightHistory.Enabled = False
        If _btnItemInsightCard IsNot Nothing Then _btnItemInsightCard.Enabled = False
    End Sub

    ''' <summary>
    ''' The colour parameter defaults to Nothing, which is Color.Empty, so chips without a colour
    ''' are white.
    ''' </summary>
    Private Sub AddItemInsightChip(title As String, value As String, Optional backColor As Color = Nothing)
        If _itemInsightFlow Is Nothing Then Exit Sub
        Dim itemBackColor As Color = If(backColor.IsEmpty, Color.White, backColor)
        Dim chip As New Panel With {
            .Width = GetItemInsightChipWidth(),
            .Height = 46,
            .Margin = New Padding(0, 0, 0, 5),
            .Padding = New Padding(7, 3, 7, 3),
            .BackColor = itemBackColor
        }
        chip.BorderStyle = BorderStyle.FixedSingle

        Dim titleLabel As New Label With {
            .Dock = DockStyle.Top,
            .Height = 16,
            .AutoEllipsis = True,
            .Text = title,
            .ForeColor = Color.FromArgb(100, 116, 139),
            .Font = ChipTitleFont
        }
        Dim valueLabel As New Label With {
            .Dock = DockStyle.Fill,
            .AutoEllipsis = True,
            .Text = If(String.IsNullOrWhiteSpace(value), "-", value),
            .ForeColor = Color.FromArgb(15, 23, 42),
            .Font = ChipValueFont
        }

        ' The filling value label is added before the top-docked title. This way the title is
        ' docked first and the value fills the remaining space below it.
        chip.Controls.Add(valueLabel)
        chip.Controls.Add(titleLabel)
        _itemInsightFlow.Controls.Add(chip)
    End Sub

    Private Sub ClearItemInsightChips()
        ' The children are copied into an array first because Clear only detaches them. Each chip
        ' is then disposed separately, outside the collection. An empty flow gives a zero-length
        ' array.
        Dim chips(_itemInsightFlow.Controls.Count - 1) As Control
        _itemInsightFlow.Controls.CopyTo(chips, 0)
        _itemInsightFlow.Controls.Clear()
        For Each chip As Control In chips
            chip.Dispose()
        Next
    End Sub

    ' Every chip shares these two fonts, so disposing a chip leaves them alone.
    Private Shared ReadOnly ChipTitleFont As New Font("Segoe UI", 7.25!, FontStyle.Regular)
    Private Shared ReadOnly ChipValueFont As New Font("Segoe UI", 8.25!, FontStyle.Bold)

    Private Function GetItemInsightChipWidth() As Integer
        ' Returns 180 before the flow panel has a size. Otherwise it subtracts the scrollbar width
        ' plus 2 when the scrollbar is shown, and never goes below 170. For example, a 240px
        ' client with a 17px scrollbar gives 221.
        If _itemInsightFlow Is Nothing OrElse _itemInsightFlow.ClientSize.Width <= 0 Then Return 180
        Dim scrollWidth As Integer = If(_itemInsightFlow.VerticalScroll.Visible, SystemInformation.VerticalScrollBarWidth + 2, 2)
        Return Math.Max(170, _itemInsightFlow.ClientSize.Width - scrollWidth)
    End Function

    Private Sub RefreshItemInsightChipLayout()
        If _itemInsightFlow Is Nothing Then Exit Sub
        Dim width As Integer = GetItemInsightChipWidth()
        ' Every child of the flow panel is given the same width, which keeps the chips stacked in
        ' one column.
        For Each ctrl As Control In _itemInsightFlow.Controls
            ctrl.Width = width
        Next
    End Sub

    ''' <summary>
    ''' Prefers the Arabic name when the UI is in Arabic, otherwise the English name, then the
    ''' Arabic name as a fallback. The result is trimmed.
    ''' </summary>
    Private Function GetInsightItemName(item As LanriDex.BillTransaction) As String
        If item Is Nothing Then Return String.Empty
        If Code.Selected_language = LanriDex.LanriDex.Language.Arabic AndAlso Not String.IsNullOrWhiteSpace(item.ItemArName) Then
            Return item.ItemArName.Trim()
        End If
        If Not String.IsNullOrWhiteSpace(item.ItemEnName) Then Return item.ItemEnName.Trim()
        If Not String.IsNullOrWhiteSpace(item.ItemArName) Then Return item.ItemArName.Trim()
        Return String.Empty
    End Function

    ''' <summary>
    ''' Shares the quantity format: three decimals with group separators, following the current
    ''' culture.
    ''' </summary>
    Private Function FormatDecimalValue(value As Decimal) As String
        Return FormatQtyValue(value)
    End Function

    Private Function FormatQtyValue(value As Decimal) As String
        Return value.ToString("N3")
    End Function

    Private Function FormatCurrencyValue(value As Decimal) As String
        Return value.ToString(EffectiveCurrencyFormat())
    End Function

    ''' <summary>
    ''' Uses Currency_Format unless it is blank. In that case it uses the format that
    ''' SetCurrencyFormat builds from CurrencyDecimals.
    ''' </summary>
    Private Function EffectiveCurrencyFormat() As String
        If String.IsNullOrWhiteSpace(Currency_Format) Then
            Return SetCurrencyFormat(CurrencyDecimals())
        End If
        Return Currency_Format
    End Function

    ''' <summary>
    ''' Checks run in priority order and the first match wins: quantity above stock, then price
    ''' below cost, then an expired batch. A negative stock value skips the stock check.
    ''' </summary>
    Private Function BuildItemInsightWarning(item As LanriDex.BillTransaction, hasStockQty As Boolean, stockQty As Decimal) As String
        If item Is Nothing Then Return String.Empty
        If hasStockQty AndAlso item.Qty > stockQty AndAlso stockQty >= 0D Then Return "Selected quantity is above current stock."
        If item.Cost > item.UnitPrice AndAlso item.UnitPrice > 0D Then Return "Selling price is below item cost."
        If item.expDate.HasValue AndAlso item.expDate.Value.Date < Date.Today Then Return "Selected batch is expired."
        Return String.Empty
    End Function

    ''' <summary>
    ''' Sums the rows in sc_qty for the item, filtered by location only when one is given. If no
    ''' rows match, SUM returns NULL, so the method returns False instead of a zero stock. Both
    ''' values are passed as parameters.
    ''' </summary>
    Private Function TryGetCurrentStockQty(itemCode As String, locationCode As String, ByRef qty As Decimal) As Boolean
        qty = 0D
        If String.IsNullOrWhiteSpace(itemCode) Then Return False
        Try
            Dim sql As String
            If String.IsNullOrWhiteSpace(locationCode) Then
                sql = "SELECT SUM(ISNULL(qty,0)) FROM sc_qty WHERE item_code=@item_code"
            Else
                sql = "SELECT SUM(ISNULL(qty,0)) FROM sc_qty WHERE item_code=@item_code AND locn=@locn"
            End If
            Using conn As SqlConnection = Code.GetConnection(60)
                ' A missing connection reports no stock value instead of throwing.
                If conn Is Nothing Then Return False
                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    ' The 10-second command limit keeps a slow stock query from stalling the UI
                    ' thread for long each time the selection is rebuilt.
                    cmd.CommandTimeout = 10
                    cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                    If Not String.IsNullOrWhiteSpace(locationCode) Then
                        cmd.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = locationCode
                    End If
                    Dim result As Object = cmd.ExecuteScalar()
                    If result Is Nothing OrElse result Is DBNull.Value Then Return False
                    qty = Convert.ToDecimal(result)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            ' Any failure is logged and reported as no stock value, with qty already reset to
            ' zero.
            GreenTechEventViewer.GreenTechEvent.Message("TryGetCurrentStockQty failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return False
        End Try
    End Function

End Class
