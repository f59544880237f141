' Builds the touch-screen cash register layout inside a host control and hands back a
' CashMainLayoutRegions object that holds references to the controls other code needs to fill or
' wire up. Build stacks three rows: a header, a three-column content area, and a bottom strip.
' Each row is produced by a private Build… helper, and every helper stores the controls it creates
' on the shared regions instance as it goes. CreateShellPanel gives each section its rounded,
' padded frame. The header and mode buttons get fixed minimum sizes through two small factories.
Imports System.Drawing
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Layouts
Public Class RetailTouchLayoutTemplate
    Implements ICashMainLayoutTemplate

    ''' <summary>
    ''' Overridable so a derived template can report a different name while reusing the same Build.
    ''' </summary>
    Public Overridable ReadOnly Property TemplateName As String Implements ICashMainLayoutTemplate.TemplateName
        Get
            Return "Retail Touch"
        End Get
    End Property

    ''' <summary>
    ''' Fills the host and returns the populated regions. Any children already on the host are
    ''' removed first, so calling Build again replaces the previous layout rather than stacking a
    ''' second one.
    ''' </summary>
    Public Function Build(host As Control) As CashMainLayoutRegions Implements ICashMainLayoutTemplate.Build
        If host Is Nothing Then Throw New ArgumentNullException(NameOf(host))

        host.Controls.Clear()
        host.BackColor = PosLayoutStyler.Surface

        Dim regions As New CashMainLayoutRegions()
        Dim root As New TableLayoutPanel()
        regions.RootLayout = root
        root.Name = "cashMainModernRoot"
        root.ColumnCount = 1
        root.RowCount = 3
        ' The header and bottom rows are fixed at 76 px and 92 px. The middle row takes all
        ' remaining height, so resizing the window only grows or shrinks the content area.
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 76))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 92))
        PosLayoutStyler.ConfigureTable(root)
        ' Set after ConfigureTable so this padding wins over anything that call assigns.
        root.Padding = New Padding(8)
        host.Controls.Add(root)

        root.Controls.Add(BuildHeader(regions), 0, 0)

        Dim content As New TableLayoutPanel()
        content.Name = "cashMainModernContent"
        content.ColumnCount = 3
        content.RowCount = 1
        ' The three columns share width by percentage. For example, on 1264 px of usable width
        ' they get about 430 px for the cart, 594 px for the product tiles and 240 px for the
        ' categories.
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 47))
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 19))
        PosLayoutStyler.ConfigureTable(content)
        content.Margin = New Padding(0, 8, 0, 8)
        root.Controls.Add(content, 0, 1)

        content.Controls.Add(BuildTransactionPanel(regions), 0, 0)
        content.Controls.Add(BuildItemPanel(regions), 1, 0)
        content.Controls.Add(BuildCategoryPanel(regions), 2, 0)

        Dim bottom As New TableLayoutPanel()
        bottom.Name = "cashMainModernBottom"
        bottom.ColumnCount = 2
        bottom.RowCount = 1
        ' The first column uses the same 34 percent as the cart column above it, so the totals
        ' panel lines up roughly under the cart.
        bottom.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        bottom.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 66))
        PosLayoutStyler.ConfigureTable(bottom)
        root.Controls.Add(bottom, 0, 2)

        bottom.Controls.Add(BuildTotalsPanel(regions), 0, 0)
        bottom.Controls.Add(BuildFunctionsPanel(regions), 1, 0)

        Return regions
    End Function

    ''' <summary>
    ''' Returns the rounded shell rather than the inner table, but exposes the inner table as
    ''' HeaderStrip so callers can reach the header contents directly.
    ''' </summary>
    Private Function BuildHeader(regions As CashMainLayoutRegions) As Control
        ' The shell's 8 px padding leaves about 60 px of the 76 px header row for the 54 px
        ' buttons.
        Dim shell As ModernRoundedPanel = CreateShellPanel("pnlModernHeaderShell", 10, 8)

        Dim header As New TableLayoutPanel()
        regions.HeaderStrip = header
        header.Name = "cashMainModernHeader"
        header.ColumnCount = 1
        header.RowCount = 1
        header.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        header.Dock = DockStyle.Fill
        header.Margin = Padding.Empty
        header.Padding = Padding.Empty
        header.BackColor = Color.Transparent
        shell.Controls.Add(header)

        Dim headerContent As New TableLayoutPanel()
        headerContent.Dock = DockStyle.Fill
        headerContent.ColumnCount = 3
        headerContent.RowCount = 1
        ' Splits the header into left chips, a centre status area and right mode tabs. The two
        ' outer columns get equal 34 percent shares, so the centre stays centred.
        headerContent.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        headerContent.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 32))
        headerContent.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34))
        headerContent.Margin = Padding.Empty
        headerContent.Padding = Padding.Empty
        headerContent.BackColor = Color.Transparent

        headerContent.Controls.Add(BuildInfoChipRow(regions), 0, 0)
        headerContent.Controls.Add(BuildZatcaStatusHost(regions), 1, 0)
        headerContent.Controls.Add(BuildModeTabRow(regions), 2, 0)
        header.Controls.Add(headerContent, 0, 0)

        Return shell
    End Function

    Private Function BuildInfoChipRow(regions As CashMainLayoutRegions) As Control
        Dim chipRow As New TableLayoutPanel()
        chipRow.Dock = DockStyle.Fill
        chipRow.ColumnCount = 3
        chipRow.RowCount = 1
        ' The three shares add up to exactly 100 percent; the last column absorbs the rounding
        ' remainder.
        chipRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333F))
        chipRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333F))
        chipRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3334F))
        chipRow.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        chipRow.Margin = Padding.Empty
        chipRow.Padding = Padding.Empty
        chipRow.BackColor = Color.Transparent

        ' Each caption is split by Environment.NewLine into a heading line and a value line on the
        ' same button.
        regions.BillInfoButton = CreateHeaderButton("btnModernBillInfo", "Cashier" & Environment.NewLine & "Dana")
        regions.ShiftInfoButton = CreateHeaderButton("btnModernShiftInfo", "Shift" & Environment.NewLine & "S-102")
        regions.CustomerInfoButton = CreateHeaderButton("btnModernCustomerInfo", "Customer" & Environment.NewLine & "Walk-in")
        chipRow.Controls.Add(regions.BillInfoButton, 0, 0)
        chipRow.Controls.Add(regions.ShiftInfoButton, 1, 0)
        chipRow.Controls.Add(regions.CustomerInfoButton, 2, 0)

        Return chipRow
    End Function

    Private Function BuildZatcaStatusHost(regions As CashMainLayoutRegions) As Control
        ' The warning fill and border colours are set after CreateShellPanel, replacing its
        ' default panel colours for this frame only.
        Dim outer As ModernRoundedPanel = CreateShellPanel("pnlModernZatcaOuter", 8, 6)
        outer.FillColor = PosLayoutStyler.WarningSoft
        outer.BorderColor = PosLayoutStyler.WarningBorder
        outer.Margin = New Padding(6, 0, 6, 0)

        ' Left empty and transparent. Callers receive it through ZatcaHostPanel and place their
        ' own content inside the coloured frame.
        regions.ZatcaHostPanel = New Panel()
        regions.ZatcaHostPanel.Name = "pnlModernZatcaHost"
        regions.ZatcaHostPanel.Dock = DockStyle.Fill
        regions.ZatcaHostPanel.BackColor = Color.Transparent
        regions.ZatcaHostPanel.Margin = Padding.Empty
        regions.ZatcaHostPanel.Padding = Padding.Empty
        outer.Controls.Add(regions.ZatcaHostPanel)

        Return outer
    End Function

    Private Function BuildModeTabRow(regions As CashMainLayoutRegions) As Control
        Dim modeRow As New TableLayoutPanel()
        modeRow.Dock = DockStyle.Fill
        modeRow.ColumnCount = 3
        modeRow.RowCount = 1
        modeRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333F))
        modeRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3333F))
        modeRow.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3334F))
        modeRow.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        modeRow.Margin = Padding.Empty
        modeRow.Padding = Padding.Empty
        modeRow.BackColor = Color.Transparent

        ' Only the Retail button is created in the active style. Creation order differs from
        ' on-screen order, because the column arguments below decide placement, putting Retail
        ' first.
        regions.DineInInfoButton = CreateModeButton("btnModernDineInInfo", "Dine In", False)
        regions.OrderModeButton = CreateModeButton("btnModernOrderMode", "Retail", True)
        modeRow.Controls.Add(regions.OrderModeButton, 0, 0)
        modeRow.Controls.Add(regions.DineInInfoButton, 1, 0)
        ' The Delivery button is not stored on regions, so it can only be reached through this
        ' row's Controls collection.
        modeRow.Controls.Add(CreateModeButton("btnModernDeliveryMode", "Delivery", False), 2, 0)

        Return modeRow
    End Function

    Private Function BuildTransactionPanel(regions As CashMainLayoutRegions) As Control
        Dim panel As ModernRoundedPanel = CreateShellPanel("pnlModernTransactions", 10, 12)
        ' The 10 px right margin opens the gap between this column and the product panel. The
        ' category panel has no such margin because it is the last column.
        panel.Margin = New Padding(0, 0, 10, 0)

        Dim content As New TableLayoutPanel()
        content.Dock = DockStyle.Fill
        content.ColumnCount = 1
        content.RowCount = 2
        content.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        ' The grid fills whatever height remains after reserving a fixed 64 px row for the barcode
        ' entry.
        content.RowStyles.Add(New RowStyle(SizeType.Absolute, 64))
        content.Margin = Padding.Empty
        content.Padding = Padding.Empty
        content.BackColor = Color.Transparent
        panel.Controls.Add(content)

        regions.TransactionGrid = New ModernCartGrid()
        regions.TransactionGrid.Name = "dgvModernTransactions"
        regions.TransactionGrid.Margin = New Padding(0, 0, 0, 8)
        ' When the grid sizes its columns by fill weight, the 180/52/76 weights (total 308) give
        ' Item about 58 percent, Qty about 17 percent and Net about 25 percent of the width.
        regions.TransactionGrid.Columns.Add(CreateGridColumn("ItemName", "Item", 180, DataGridViewContentAlignment.MiddleLeft))
        regions.TransactionGrid.Columns.Add(CreateGridColumn("Qty", "Qty", 52, DataGridViewContentAlignment.MiddleCenter))
        regions.TransactionGrid.Columns.Add(CreateGridColumn("Net", "Net", 76, DataGridViewContentAlignment.MiddleRight))
        content.Controls.Add(regions.TransactionGrid, 0, 0)
        content.Controls.Add(BuildBarcodePanel(regions), 0, 1)

        Return panel
    End Function

    Private Function BuildBarcodePanel(regions As CashMainLayoutRegions) As Control
        Dim panel As ModernRoundedPanel = CreateShellPanel("pnlModernBarcodeShell", 8, 8)
        panel.FillColor = PosLayoutStyler.SoftBack
        panel.BorderColor = PosLayoutStyler.BorderColor
        panel.Margin = Padding.Empty

        Dim row As New TableLayoutPanel()
        row.Dock = DockStyle.Fill
        row.ColumnCount = 2
        row.RowCount = 1
        ' A fixed 92 px column for the caption; the text box gets all remaining width.
        row.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 92))
        row.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        row.Margin = Padding.Empty
        row.Padding = Padding.Empty
        row.BackColor = Color.Transparent

        row.Controls.Add(PosLayoutStyler.CreateLabel("Barcode", 9, FontStyle.Bold, PosLayoutStyler.Muted), 0, 0)
        regions.BarcodeTextBox = New TextBox()
        With regions.BarcodeTextBox
            .Name = "txtModernBarcode"
            .Dock = DockStyle.Fill
            .Font = New Font("Segoe UI", 16, FontStyle.Bold)
            .TextAlign = HorizontalAlignment.Center
            ' No border and the same SoftBack colour as the surrounding shell, so the box blends
            ' into the rounded frame.
            .BorderStyle = BorderStyle.None
            .BackColor = PosLayoutStyler.SoftBack
            .ForeColor = PosLayoutStyler.Ink
            ' The 64 px row minus the shell's 8 px padding on each side leaves 48 px. The 10 px
            ' top margin pushes the single-line box down toward the middle of that space.
            .Margin = New Padding(0, 10, 0, 0)
            .AccessibleName = "Barcode"
            .AccessibleDescription = "Scan or type item barcode"
        End With
        row.Controls.Add(regions.BarcodeTextBox, 1, 0)
        panel.Controls.Add(row)
        Return panel
    End Function

    Private Function BuildItemPanel(regions As CashMainLayoutRegions) As Control
        Dim panel As ModernRoundedPanel = CreateShellPanel("pnlModernItems", 10, 12)
        panel.Margin = New Padding(0, 0, 10, 0)

        Dim content As New TableLayoutPanel()
        content.Dock = DockStyle.Fill
        content.ColumnCount = 1
        content.RowCount = 1
        content.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        content.Margin = Padding.Empty
        content.Padding = Padding.Empty
        content.BackColor = Color.Transparent
        panel.Controls.Add(content)

        regions.ProductCatalogControl = New ModernProductCatalogControl()
        With regions.ProductCatalogControl
            .Name = "ctlModernProductCatalog"
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
            .Margin = Padding.Empty
            ' Tile width is kept between 136 and 200 px, with 150 preferred. The scroll reserve is
            ' 6 px wider than the bar itself.
            .PreferredTileWidth = 150
            .MinimumTileWidth = 136
            .MaximumTileWidth = 200
            .TileHeight = 118
            .TileGap = 8
            .ScrollBarReserve = 24
            .ScrollBarWidth = 18
        End With
        content.Controls.Add(regions.ProductCatalogControl, 0, 0)
        Return panel
    End Function

    Private Function BuildCategoryPanel(regions As CashMainLayoutRegions) As Control
        Dim panel As ModernRoundedPanel = CreateShellPanel("pnlModernCategories", 10, 12)

        Dim content As New TableLayoutPanel()
        content.Dock = DockStyle.Fill
        content.ColumnCount = 1
        content.RowCount = 1
        content.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        content.Margin = Padding.Empty
        content.Padding = Padding.Empty
        content.BackColor = Color.Transparent
        panel.Controls.Add(content)

        regions.CategoryListPanel = New ModernCategoryListControl()
        With regions.CategoryListPanel
            .Name = "ctlModernCategories"
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
            .Margin = Padding.Empty
            ' Fixed 56 px cards with 8 px gaps between them.
            .CardHeight = 56
            .CardGap = 8
            .ScrollBarReserve = 22
            .ScrollBarWidth = 16
        End With
        content.Controls.Add(regions.CategoryListPanel, 0, 0)
        Return panel
    End Function

    Private Function BuildTotalsPanel(regions As CashMainLayoutRegions) As Control
        Dim panel As ModernRoundedPanel = CreateShellPanel("pnlModernTotals", 10, 12)
        panel.FillColor = PosLayoutStyler.PrimarySoft
        panel.BorderColor = PosLayoutStyler.PrimaryBorder
        panel.Margin = New Padding(0, 0, 10, 0)
        ' The outer shell, not the inner table, is exposed, so callers that restyle
        ' BillTotalsPanel change the whole rounded frame.
        regions.BillTotalsPanel = panel

        Dim content As New TableLayoutPanel()
        content.Dock = DockStyle.Fill
        content.ColumnCount = 4
        content.RowCount = 2
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 42))
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 18))
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 18))
        ' Row 0 is a fixed 28 px caption strip. Row 1 takes the rest for the large value labels
        ' and the pay button.
        content.RowStyles.Add(New RowStyle(SizeType.Absolute, 28))
        content.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        content.Margin = Padding.Empty
        content.Padding = Padding.Empty
        content.BackColor = Color.Transparent
        panel.Controls.Add(content)

        content.Controls.Add(PosLayoutStyler.CreateLabel("TOTAL", 10, FontStyle.Bold, PosLayoutStyler.PrimaryDark), 0, 0)
        content.Controls.Add(PosLayoutStyler.CreateLabel("QTY", 9, FontStyle.Bold, PosLayoutStyler.Muted), 1, 0)
        content.Controls.Add(PosLayoutStyler.CreateLabel("VAT", 9, FontStyle.Bold, PosLayoutStyler.Muted), 2, 0)

        ' Starts at "0.00" in a larger, darker style than the quantity and VAT figures, so the net
        ' total stands out.
        regions.NetTotalValueLabel = PosLayoutStyler.CreateLabel("0.00", 26, FontStyle.Bold, PosLayoutStyler.PrimaryDark)
        regions.NetTotalValueLabel.TextAlign = ContentAlignment.MiddleLeft
        content.Controls.Add(regions.NetTotalValueLabel, 0, 1)

        regions.QtyTotalValueLabel = PosLayoutStyler.CreateLabel("0", 18, FontStyle.Bold, Nothing)
        regions.QtyTotalValueLabel.TextAlign = ContentAlignment.MiddleLeft
        content.Controls.Add(regions.QtyTotalValueLabel, 1, 1)

        regions.VatTotalValueLabel = PosLayoutStyler.CreateLabel("0.00", 18, FontStyle.Bold, Nothing)
        regions.VatTotalValueLabel.TextAlign = ContentAlignment.MiddleLeft
        content.Controls.Add(regions.VatTotalValueLabel, 2, 1)

        regions.PayButton = PosLayoutStyler.CreateButton("btnModernPay", "Charge", True, False)
        regions.PayButton.Dock = DockStyle.Fill
        regions.PayButton.Margin = New Padding(8, 6, 0, 0)
        ' Placed only in row 1 of the fourth column, beside the value labels rather than under the
        ' captions.
        content.Controls.Add(regions.PayButton, 3, 1)

        ' Created and hidden but not added to any container here; it is reachable only through
        ' regions.DiscountButton.
        regions.DiscountButton = PosLayoutStyler.CreateButton("btnModernDiscount", "Bill Notes", False, False)
        regions.DiscountButton.Visible = False

        Return panel
    End Function

    Private Function BuildFunctionsPanel(regions As CashMainLayoutRegions) As Control
        Dim panel As ModernRoundedPanel = CreateShellPanel("pnlModernFunctions", 10, 12)

        Dim content As New TableLayoutPanel()
        content.Dock = DockStyle.Fill
        content.ColumnCount = 1
        content.RowCount = 1
        content.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        content.Margin = Padding.Empty
        content.Padding = Padding.Empty
        content.BackColor = Color.Transparent
        panel.Controls.Add(content)

        ' Created hidden and not added to the panel, so it is reachable only through
        ' regions.StatusLabel.
        regions.StatusLabel = PosLayoutStyler.CreateLabel("Ready for next item scan", 11, FontStyle.Bold, Nothing)
        regions.StatusLabel.Visible = False

        regions.FunctionListPanel = New ModernTouchFlowPanel()
        With regions.FunctionListPanel
            .Name = "flpModernFunctions"
            .Dock = DockStyle.Fill
            .AutoScroll = True
            ' No wrapping plus right-to-left flow keeps the function tiles in a single row that
            ' starts at the right edge and scrolls sideways when they overflow.
            .WrapContents = False
            .FlowDirection = FlowDirection.RightToLeft
            .BackColor = Color.Transparent
            .Margin = Padding.Empty
            ' The 22 px right padding matches ReservedScrollWidth below.
            .Padding = New Padding(0, 0, 22, 0)
        End With
        ' The casts reach properties that exist only on ModernTouchFlowPanel. They cannot fail
        ' here because the field was just assigned that type.
        CType(regions.FunctionListPanel, ModernTouchFlowPanel).ResponsiveTileSizing = True
        CType(regions.FunctionListPanel, ModernTouchFlowPanel).PreferredTileWidth = 104
        CType(regions.FunctionListPanel, ModernTouchFlowPanel).MinimumTileWidth = 92
        CType(regions.FunctionListPanel, ModernTouchFlowPanel).MaximumTileWidth = 132
        CType(regions.FunctionListPanel, ModernTouchFlowPanel).ReservedScrollWidth = 22
        CType(regions.FunctionListPanel, ModernTouchFlowPanel).TouchScrollBarWidth = 16
        content.Controls.Add(regions.FunctionListPanel, 0, 0)
        Return panel
    End Function

    ''' <summary>
    ''' Turns sorting off so a header click cannot reorder the cart rows.
    ''' </summary>
    Private Shared Function CreateGridColumn(name As String, header As String, fillWeight As Single, align As DataGridViewContentAlignment) As DataGridViewTextBoxColumn
        Dim column As New DataGridViewTextBoxColumn()
        column.Name = name
        column.HeaderText = header
        column.FillWeight = fillWeight
        column.SortMode = DataGridViewColumnSortMode.NotSortable
        column.DefaultCellStyle.Alignment = align
        Return column
    End Function

    Private Shared Function CreateHeaderButton(name As String, text As String) As Button
        Dim button As Button = PosLayoutStyler.CreateButton(name, text, False, False)
        ' Dock Fill overrides Height, but MinimumSize still keeps each chip at least 92 x 54 px.
        ' The 6 px right margin spaces neighbouring chips.
        button.Height = 54
        button.MinimumSize = New Size(92, 54)
        button.Dock = DockStyle.Fill
        button.Margin = New Padding(0, 0, 6, 0)
        Return button
    End Function

    Private Shared Function CreateModeButton(name As String, text As String, active As Boolean) As Button
        Dim button As Button = PosLayoutStyler.CreateButton(name, text, active, False)
        button.Height = 54
        button.MinimumSize = New Size(72, 54)
        button.Dock = DockStyle.Fill
        ' Mirrors the chip buttons with a 6 px left margin and a smaller 72 px minimum width.
        button.Margin = New Padding(6, 0, 0, 0)
        Return button
    End Function

    ''' <summary>
    ''' Shared frame for every section, with default fill, border and no margin. Callers override
    ''' colours or margin afterwards when a section needs its own look.
    ''' </summary>
    Private Shared Function CreateShellPanel(name As String, radius As Integer, paddingSize As Integer) As ModernRoundedPanel
        Dim panel As New ModernRoundedPanel()
        panel.Name = name
        panel.CornerRadius = radius
        panel.FillColor = PosLayoutStyler.PanelBack
        panel.BorderColor = PosLayoutStyler.BorderColor
        panel.Dock = DockStyle.Fill
        panel.Margin = Padding.Empty
        panel.Padding = New Padding(paddingSize)
        Return panel
    End Function
End Class
End Namespace
