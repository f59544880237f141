''' <summary>
''' Builds a WinForms point-of-sale screen inside the view's host panel, in either a retail or a
''' restaurant arrangement. It switches between them when the view raises a mode request. Every
''' switch disposes the old control tree, including the fonts it created, builds the new one from
''' card and button helpers, and then raises LayoutModeChanged. Initialize must be called once after
''' construction, because nothing is drawn until then. Each action button raises ActionRequested
''' with its own caption.
''' </summary>
Public Class POSScreen
    Private ReadOnly _view As IPOSScreenView
    ''' <summary>
    ''' The mode last rendered. Before Initialize, it holds the constructor's mode even though
    ''' nothing has been drawn yet.
    ''' </summary>
    Private _layoutMode As POSLayoutMode
    ''' <summary>
    ''' Root of the control tree now shown. It is Nothing before the first render, or after an
    ''' unlisted mode is rendered.
    ''' </summary>
    Private _currentLayout As Control

    Public Event LayoutModeChanged(mode As POSLayoutMode)
    Public Event ActionRequested(actionKey As String)

    Public Sub New(view As IPOSScreenView, initialMode As POSLayoutMode)
        _view = view
        ' Because this is already initialMode, calling SetLayoutMode(initialMode) before
        ' Initialize returns early and draws nothing.
        _layoutMode = initialMode

        AddHandler _view.RetailModeRequested, AddressOf OnRetailModeRequested
        AddHandler _view.RestaurantModeRequested, AddressOf OnRestaurantModeRequested
    End Sub

    Public Sub Initialize()
        RenderLayout(_layoutMode)
    End Sub

    Public Sub SetLayoutMode(mode As POSLayoutMode)
        ' Repeated requests for the current mode are ignored, so pressing Retail while already in
        ' Retail neither rebuilds the layout nor raises LayoutModeChanged.
        If _layoutMode = mode Then
            Exit Sub
        End If

        RenderLayout(mode)
    End Sub

    Private Sub OnRetailModeRequested()
        SetLayoutMode(POSLayoutMode.Retail)
    End Sub

    Private Sub OnRestaurantModeRequested()
        SetLayoutMode(POSLayoutMode.Restaurant)
    End Sub

    Private Sub RenderLayout(mode As POSLayoutMode)
        _layoutMode = mode
        _view.SetModeLabel(mode)

        ' Suspending layout keeps the panel from recalculating after each clear and add.
        ' ResumeLayout(True) then does a single pass.
        _view.HostPanel.SuspendLayout()
        ' Clear only detaches the old tree. It is disposed explicitly below so its handles and
        ' fonts are released.
        _view.HostPanel.Controls.Clear()
        If _currentLayout IsNot Nothing Then
            DisposeLayout(_currentLayout)
            _currentLayout = Nothing
        End If

        ' Any mode other than these two leaves the host empty, but LayoutModeChanged is still
        ' raised.
        Select Case mode
            Case POSLayoutMode.Retail
                _currentLayout = BuildRetailLayout()
                _view.HostPanel.Controls.Add(_currentLayout)
            Case POSLayoutMode.Restaurant
                _currentLayout = BuildRestaurantLayout()
                _view.HostPanel.Controls.Add(_currentLayout)
        End Select

        _view.HostPanel.ResumeLayout(True)
        RaiseEvent LayoutModeChanged(mode)
    End Sub

    Private Sub DisposeLayout(target As Control)
        ' Children are copied to an array first, because disposing a child removes it from
        ' target.Controls and would change the collection during iteration.
        Dim children(target.Controls.Count - 1) As Control
        target.Controls.CopyTo(children, 0)
        For Each child As Control In children
            DisposeLayout(child)
        Next
        ' Labels and buttons get fonts they own from the builders. The font is captured before
        ' Dispose and released afterwards. Other controls are skipped so that an inherited font is
        ' left alone.
        Dim ownFont As Font = If(TypeOf target Is Label OrElse TypeOf target Is Button, target.Font, Nothing)
        target.Dispose()
        If ownFont IsNot Nothing Then
            ownFont.Dispose()
        End If
    End Sub

    Private Function BuildRetailLayout() As Control
        ' Retail layout divides screen into dual columns for browse and invoice,
        ' with action area docked bottom.
        Dim root As New TableLayoutPanel()
        root.Dock = DockStyle.Fill
        root.ColumnCount = 2
        root.RowCount = 2
        ' Columns split 62/38 between browsing and invoice. Rows split 76/24, and the bottom row
        ' holds the actions.
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 62.0!))
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 38.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 76.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 24.0!))
        root.Padding = New Padding(6)

        Dim leftTopPanel As TableLayoutPanel = BuildVerticalRegion(
            {"Product Browsing", "Barcode / Search Area"},
            {"Categories, product cards, and item shortcuts.", "Quick barcode input and searchable catalog filter."},
            {68.0!, 32.0!})

        Dim rightPanel As TableLayoutPanel = BuildVerticalRegion(
            {"Invoice Panel", "Totals / Payment Section"},
            {"Line item review, quantity edits, and discounts.", "Subtotal, tax, discounts, net total, and payment actions."},
            {64.0!, 36.0!})

        Dim actionPanel As Control = BuildActionArea(
            "Quick Action Buttons",
            {"Hold", "Discount", "Suspend", "Customer", "Void", "Pay"})

        root.Controls.Add(leftTopPanel, 0, 0)
        root.Controls.Add(rightPanel, 1, 0)
        root.Controls.Add(actionPanel, 0, 1)
        ' The action area starts at column 0 of row 1 and spans both columns, so it covers the
        ' full width.
        root.SetColumnSpan(actionPanel, 2)

        Return root
    End Function

    Private Function BuildRestaurantLayout() As Control
        ' Restaurant layout emphasizes service-state awareness and kitchen/order workflow.
        Dim root As New TableLayoutPanel()
        root.Dock = DockStyle.Fill
        root.ColumnCount = 2
        root.RowCount = 2
        ' Columns split 55/45 and rows split 74/26, a little wider on the right than the retail
        ' layout.
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55.0!))
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 74.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 26.0!))
        root.Padding = New Padding(6)

        Dim topLeftPanel As TableLayoutPanel = BuildVerticalRegion(
            {"Table / Service Layout", "Dine-In Workflow Ready"},
            {"Table state map, section picker, and service routing.", "Guest count, order mode, waiter assignment, and timing flow."},
            {64.0!, 36.0!})

        Dim rightPanel As TableLayoutPanel = BuildVerticalRegion(
            {"Item / Order Panel", "Kitchen / Order Action Area", "Bill / Payment Section"},
            {"Selected order lines with modifiers and seat-level tracking.",
             "Send to kitchen, fire/hold courses, and ticket management.",
             "Split/merge bill preparation and payment processing shortcuts."},
            {42.0!, 26.0!, 32.0!})

        Dim actionPanel As Control = BuildActionArea(
            "Restaurant Actions",
            {"Dine-In", "Takeaway", "Delivery", "Hold Bill", "KOT", "Pay Bill"})

        root.Controls.Add(topLeftPanel, 0, 0)
        root.Controls.Add(rightPanel, 1, 0)
        root.Controls.Add(actionPanel, 0, 1)
        root.SetColumnSpan(actionPanel, 2)

        Return root
    End Function

    ''' <summary>
    ''' The three arrays are matched by index. details and percentages need at least as many entries
    ''' as titles, or indexing throws.
    ''' </summary>
    Private Function BuildVerticalRegion(titles() As String, details() As String, percentages() As Single) As TableLayoutPanel
        Dim panel As New TableLayoutPanel()
        panel.Dock = DockStyle.Fill
        panel.ColumnCount = 1
        panel.RowCount = titles.Length

        Dim index As Integer
        For index = 0 To titles.Length - 1
            ' Percent row styles are added in order, so row i takes percentages(i). For example,
            ' {68, 32} gives the first card about two thirds of the height.
            panel.RowStyles.Add(New RowStyle(SizeType.Percent, percentages(index)))
            panel.Controls.Add(BuildSectionCard(titles(index), details(index)), 0, index)
        Next

        Return panel
    End Function

    Private Function BuildSectionCard(title As String, description As String) As Panel
        ' Card styling keeps the canvas organized, readable, and touch-friendly.
        Dim card As New Panel()
        card.Dock = DockStyle.Fill
        card.BackColor = Color.White
        card.Margin = New Padding(6)
        card.Padding = New Padding(12)
        card.BorderStyle = BorderStyle.FixedSingle

        Dim titleLabel As New Label()
        titleLabel.Dock = DockStyle.Top
        titleLabel.AutoSize = False
        ' With AutoSize off, the fixed 30-pixel height holds no matter how long the text is.
        titleLabel.Height = 30
        titleLabel.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold)
        titleLabel.ForeColor = Color.FromArgb(28, 44, 66)
        titleLabel.Text = title

        Dim descriptionLabel As New Label()
        descriptionLabel.Dock = DockStyle.Fill
        descriptionLabel.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular)
        descriptionLabel.ForeColor = Color.FromArgb(70, 70, 70)
        descriptionLabel.Text = description

        ' The Fill label goes in before the Top label. Docking is applied to the most recently
        ' added control first, so the title takes its top strip and the description fills what is
        ' left.
        card.Controls.Add(descriptionLabel)
        card.Controls.Add(titleLabel)
        Return card
    End Function

    Private Function BuildActionArea(title As String, actionNames() As String) As Control
        ' Action area is standardized for a consistent operator experience across modes.
        Dim panel As New Panel()
        panel.Dock = DockStyle.Fill
        panel.Margin = New Padding(6)
        panel.Padding = New Padding(10)
        panel.BackColor = Color.White
        panel.BorderStyle = BorderStyle.FixedSingle

        Dim titleLabel As New Label()
        titleLabel.Dock = DockStyle.Top
        titleLabel.Height = 28
        titleLabel.Font = New Font("Segoe UI", 10.0!, FontStyle.Bold)
        titleLabel.ForeColor = Color.FromArgb(28, 44, 66)
        titleLabel.Text = title

        Dim actionPanel As New FlowLayoutPanel()
        actionPanel.Dock = DockStyle.Fill
        actionPanel.FlowDirection = FlowDirection.LeftToRight
        ' Buttons wrap onto further lines on narrow screens, and AutoScroll shows a scrollbar when
        ' they overflow the panel height.
        actionPanel.WrapContents = True
        actionPanel.Padding = New Padding(2)
        actionPanel.AutoScroll = True

        For Each actionName As String In actionNames
            actionPanel.Controls.Add(CreateActionButton(actionName))
        Next

        ' As with the cards, the Fill panel is added before the Top title so that the title keeps
        ' its strip above the buttons.
        panel.Controls.Add(actionPanel)
        panel.Controls.Add(titleLabel)
        Return panel
    End Function

    Private Function CreateActionButton(actionName As String) As Button
        Dim button As New Button()
        button.Width = 130
        button.Height = 42
        button.Margin = New Padding(6)
        button.FlatStyle = FlatStyle.Flat
        button.BackColor = Color.FromArgb(52, 116, 200)
        button.ForeColor = Color.White
        button.Font = New Font("Segoe UI", 9.0!, FontStyle.Bold)
        button.Text = actionName
        ' The lambda captures actionName, so the Pay button raises ActionRequested("Pay").
        ' Listeners are matched by caption text, so renaming a caption changes the key they
        ' receive.
        AddHandler button.Click, Sub(sender As Object, e As EventArgs) RaiseEvent ActionRequested(actionName)
        Return button
    End Function
End Class
