' Presents the variants (sizes or barcodes) of one item as tall clickable cards and records which
' one the user picks. The constructor drops null items, builds a three-row layout and calls
' LoadRows. LoadRows sorts the variants and creates one nested VariantCardControl per variant,
' wiring each card's Activated, GotFocus and KeyDown events back to the dialog. A click, Enter or
' Space on a card goes through AcceptItem, which stores the item and sets DialogResult to OK
' before the dialog closes. Callers read the choice afterwards through the Selected* properties,
' which all resolve through CurrentSelectedItem.
Imports System.Drawing.Drawing2D
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Layouts
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs
Public Class ModernPosVariantPickerDialog
    Inherits ModernPosDialogBase

    ''' <summary>
    ''' Vertical list host for the cards, or for the empty-state label when no variants exist.
    ''' </summary>
    Private ReadOnly cardList As ModernTouchFlowPanel
    Private ReadOnly statusLabel As Label
    ''' <summary>
    ''' Cards in display (sorted) order; the index in this list drives arrow-key navigation and the
    ''' first-card fallbacks.
    ''' </summary>
    Private ReadOnly variantCards As New List(Of VariantCardControl)()
    ''' <summary>
    ''' Non-null input items in their original order; LoadRows sorts a copy for display.
    ''' </summary>
    Private ReadOnly variants As List(Of ModernPosItemModel)
    ''' <summary>
    ''' Set only by AcceptItem, and read by CurrentSelectedItem only while DialogResult is OK.
    ''' </summary>
    Private selectedItem As ModernPosItemModel

    ''' <summary>
    ''' The dialog caption is always the fixed base text; the title argument only feeds the summary
    ''' heading.
    ''' </summary>
    Public Sub New(title As String, items As IEnumerable(Of ModernPosItemModel))
        MyBase.New("Choose Size / Barcode")

        MinimumSize = New Size(720, 500)
        Size = New Size(920, 620)

        ' The OK button is hidden and disabled, and AcceptButton is cleared, so the form does not
        ' treat Enter as an OK click; choosing happens only through a card.
        BtnOk.Visible = False
        BtnOk.Enabled = False
        AcceptButton = Nothing

        ' A Nothing argument becomes an empty list, and null entries are dropped, so later code
        ' can read item members without null checks; an empty result shows the empty state.
        variants = If(items, New List(Of ModernPosItemModel)()).Where(Function(item) item IsNot Nothing).ToList()

        Dim layout As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 3,
            .Margin = Padding.Empty,
            .Padding = Padding.Empty,
            .BackColor = Color.Transparent
        }
        ' Row heights: 62 px for the title and help text, 32 px for the status line, and the
        ' remaining height for the card list.
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 62))
        layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 32))
        layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        layout.Controls.Add(CreateSummaryPanel(If(title, "")), 0, 0)

        statusLabel = PosLayoutStyler.CreateLabel("", 9.0F, FontStyle.Bold, PosLayoutStyler.Muted)
        statusLabel.TextAlign = ContentAlignment.MiddleLeft
        layout.Controls.Add(statusLabel, 0, 1)

        cardList = CreateCardList()
        layout.Controls.Add(cardList, 0, 2)

        BodyPanel.Controls.Add(layout)
        ' The status label and card list must exist before this call, because LoadRows writes to
        ' both.
        LoadRows()
    End Sub

    ''' <summary>
    ''' Returns the accepted item after a card was chosen; before that it returns the focused or
    ''' current card's item, then the first card's item, or Nothing when the list is empty.
    ''' </summary>
    Public ReadOnly Property SelectedCatalogItem As ModernPosItemModel
        Get
            Return CurrentSelectedItem()
        End Get
    End Property

    ''' <summary>
    ''' Returns "" instead of Nothing when no item resolves, and the same holds for SelectedBarcode
    ''' and SelectedName.
    ''' </summary>
    Public ReadOnly Property SelectedCode As String
        Get
            Dim item = CurrentSelectedItem()
            Return If(item Is Nothing, "", item.Code)
        End Get
    End Property

    Public ReadOnly Property SelectedBarcode As String
        Get
            Dim item = CurrentSelectedItem()
            Return If(item Is Nothing, "", item.Barcode)
        End Get
    End Property

    Public ReadOnly Property SelectedName As String
        Get
            Dim item = CurrentSelectedItem()
            Return If(item Is Nothing, "", item.DisplayName)
        End Get
    End Property

    ''' <summary>
    ''' Focus is set here rather than in the constructor because the cards need a visible form to
    ''' take focus; the first card is also marked current in case focus did not land on it.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        If variantCards.Count > 0 Then
            variantCards(0).Focus()
            MarkFocusedCard(variantCards(0))
        End If
    End Sub

    Private Function CreateSummaryPanel(title As String) As Control
        Dim panel As New TableLayoutPanel With {
            .Dock = DockStyle.Fill,
            .ColumnCount = 1,
            .RowCount = 2,
            .Margin = Padding.Empty,
            .Padding = Padding.Empty,
            .BackColor = Color.Transparent
        }
        panel.RowStyles.Add(New RowStyle(SizeType.Percent, 58))
        panel.RowStyles.Add(New RowStyle(SizeType.Percent, 42))

        ' A blank or whitespace title falls back to the generic heading.
        Dim titleLabel As Label = PosLayoutStyler.CreateLabel(If(String.IsNullOrWhiteSpace(title), "Select item variant", title), 13.0F, FontStyle.Bold, PosLayoutStyler.Ink)
        Dim helpLabel As Label = PosLayoutStyler.CreateLabel("Tap one size card to add it immediately. Enter or Space selects the focused card.", 8.8F, FontStyle.Bold, PosLayoutStyler.Muted)

        panel.Controls.Add(titleLabel, 0, 0)
        panel.Controls.Add(helpLabel, 0, 1)
        Return panel
    End Function

    ''' <summary>
    ''' TopDown without wrapping, with VerticalListMode on, stacks the cards in a single column; the
    ''' right padding of 28 leaves room beside the 18 px touch scroll bar.
    ''' </summary>
    Private Shared Function CreateCardList() As ModernTouchFlowPanel
        Dim panel As New ModernTouchFlowPanel With {
            .Dock = DockStyle.Fill,
            .FlowDirection = FlowDirection.TopDown,
            .WrapContents = False,
            .VerticalListMode = True,
            .MinimumTileWidth = 320,
            .ReservedScrollWidth = 30,
            .TouchScrollBarWidth = 18,
            .TileGap = 10,
            .Padding = New Padding(0, 6, 28, 0),
            .Margin = New Padding(0, 6, 0, 0),
            .AccessibleName = "Item size cards",
            .AccessibleDescription = "Click a size card once to add the selected barcode variant to the cart"
        }
        Return panel
    End Function

    ''' <summary>
    ''' Safe to call again: it clears both the panel's controls and variantCards before rebuilding,
    ''' and SuspendLayout/ResumeLayout batch the additions into one layout pass.
    ''' </summary>
    Private Sub LoadRows()
        cardList.SuspendLayout()
        cardList.Controls.Clear()
        variantCards.Clear()

        ' Sort order is factor ascending, with zero or negative factors sent last through
        ' Decimal.MaxValue, then unit text, price and barcode. For example, factors 12, 0 and 1
        ' display as 1, 12, 0.
        Dim orderedItems = variants.OrderBy(Function(item) If(item.Factor > 0D, item.Factor, Decimal.MaxValue)) _
            .ThenBy(Function(item) If(String.IsNullOrWhiteSpace(item.UnitName), item.Unit, item.UnitName)) _
            .ThenBy(Function(item) item.Price) _
            .ThenBy(Function(item) item.Barcode)

        Dim index As Integer = 0
        For Each item In orderedItems
            ' TabIndex follows the sorted position, so Tab order matches the visual order.
            Dim card As New VariantCardControl(item, ResolveUnitText(item)) With {
                .TabIndex = index
            }
            AddHandler card.Activated, AddressOf VariantCardActivated
            AddHandler card.GotFocus, AddressOf VariantCardGotFocus
            AddHandler card.KeyDown, AddressOf VariantCardKeyDown
            cardList.Controls.Add(card)
            variantCards.Add(card)
            index += 1
        Next

        ' With no cards, a single empty-state label fills the list; otherwise the first card
        ' starts highlighted even before it has focus.
        If variantCards.Count = 0 Then
            cardList.Controls.Add(CreateEmptyState())
        Else
            MarkFocusedCard(variantCards(0))
        End If

        cardList.ResumeLayout()
        ' The count is formatted with N0 in the invariant culture, so 1200 variants read "1,200
        ' variant(s)…".
        statusLabel.Text = If(variantCards.Count = 0,
                              "No size or barcode variants are available.",
                              variantCards.Count.ToString("N0", Globalization.CultureInfo.InvariantCulture) & " variant(s). Click a card once to add it.")
    End Sub

    ''' <summary>
    ''' The 320 px minimum width matches the card minimum, so the message lines up with where the
    ''' cards would sit.
    ''' </summary>
    Private Shared Function CreateEmptyState() As Control
        Dim label = PosLayoutStyler.CreateLabel("No size or barcode variants are available for this item.", 10.0F, FontStyle.Bold, PosLayoutStyler.Muted)
        label.Height = 78
        label.MinimumSize = New Size(320, 78)
        label.Margin = New Padding(0, 8, 0, 0)
        label.TextAlign = ContentAlignment.MiddleCenter
        Return label
    End Function

    ''' <summary>
    ''' Raised by a card only for a short left click that starts and ends inside it; acceptance sets
    ''' DialogResult to OK before Close runs.
    ''' </summary>
    Private Sub VariantCardActivated(sender As Object, e As EventArgs)
        Dim card = TryCast(sender, VariantCardControl)
        If card Is Nothing Then
            Return
        End If

        If AcceptItem(card.CatalogItem) Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Keeps exactly one card marked current as focus moves, whether by mouse, Tab or the arrow
    ''' keys.
    ''' </summary>
    Private Sub VariantCardGotFocus(sender As Object, e As EventArgs)
        MarkFocusedCard(TryCast(sender, VariantCardControl))
    End Sub

    ''' <summary>
    ''' Handles keys on the focused card. Enter and Space accept the card, and the arrow keys move
    ''' one card; Handled and SuppressKeyPress stop these keys from reaching other handlers or
    ''' producing a KeyPress.
    ''' </summary>
    Private Sub VariantCardKeyDown(sender As Object, e As KeyEventArgs)
        If e Is Nothing Then
            Return
        End If

        Dim card = TryCast(sender, VariantCardControl)
        If card Is Nothing Then
            Return
        End If

        Select Case e.KeyCode
            Case Keys.Enter, Keys.Space
                If AcceptItem(card.CatalogItem) Then
                    Close()
                End If

                e.Handled = True
                e.SuppressKeyPress = True
            ' Right and Down both move forward because the cards form one vertical column; these
            ' keys arrive here only because the card's IsInputKey claims them.
            Case Keys.Right, Keys.Down
                FocusAdjacentCard(card, 1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Left, Keys.Up
                FocusAdjacentCard(card, -1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.PageUp
            Case Keys.PageDown
            Case Keys.End
            Case Keys.Home
        End Select
    End Sub

    ''' <summary>
    ''' The target index is clamped to the list bounds, so moving past either end keeps focus on the
    ''' same card. With 5 cards, index 4 plus 1 stays at 4, and index 0 minus 1 stays at 0. A card
    ''' not in variantCards is ignored.
    ''' </summary>
    Private Sub FocusAdjacentCard(card As VariantCardControl, direction As Integer)
        Dim index = variantCards.IndexOf(card)
        If index < 0 Then
            Return
        End If

        Dim targetIndex = Math.Max(0, Math.Min(variantCards.Count - 1, index + direction))
        variantCards(targetIndex).Focus()
        MarkFocusedCard(variantCards(targetIndex))
    End Sub

    ''' <summary>
    ''' Passing Nothing clears every card; because IsCurrent skips unchanged values, only the cards
    ''' whose state flips repaint.
    ''' </summary>
    Private Sub MarkFocusedCard(card As VariantCardControl)
        For Each variantCard In variantCards
            variantCard.IsCurrent = ReferenceEquals(variantCard, card)
        Next
    End Sub

    Private Function AcceptCurrentSelection() As Boolean
        Dim item = CurrentSelectedItem()
        Return AcceptItem(item)
    End Function

    ''' <summary>
    ''' A Nothing item is rejected and leaves DialogResult untouched, so the callers do not close
    ''' the dialog.
    ''' </summary>
    Private Function AcceptItem(item As ModernPosItemModel) As Boolean
        If item Is Nothing Then
            Return False
        End If

        selectedItem = item
        DialogResult = DialogResult.OK
        Return True
    End Function

    ''' <summary>
    ''' Lookup order: the accepted item (only while DialogResult is OK), then the first card that is
    ''' focused or current, then the first card, then Nothing.
    ''' </summary>
    Private Function CurrentSelectedItem() As ModernPosItemModel
        If selectedItem IsNot Nothing AndAlso DialogResult = DialogResult.OK Then
            Return selectedItem
        End If

        For Each card In variantCards
            If card.Focused OrElse card.IsCurrent Then
                Return card.CatalogItem
            End If
        Next

        Return If(variantCards.Count > 0, variantCards(0).CatalogItem, Nothing)
    End Function

    ''' <summary>
    ''' Fallback chain: UnitName, Unit, EnglishUnitName, ArabicUnitName, then the literal "Unit",
    ''' each skipped when it is null or whitespace. The sort uses only the first two of these.
    ''' </summary>
    Private Shared Function ResolveUnitText(item As ModernPosItemModel) As String
        If item Is Nothing Then
            Return ""
        End If

        Dim text = If(String.IsNullOrWhiteSpace(item.UnitName), item.Unit, item.UnitName)
        If String.IsNullOrWhiteSpace(text) Then text = item.EnglishUnitName
        If String.IsNullOrWhiteSpace(text) Then text = item.ArabicUnitName
        If String.IsNullOrWhiteSpace(text) Then text = "Unit"
        Return text
    End Function

    ''' <summary>
    ''' Owner-drawn, focusable card for one variant. It raises Activated for a clean click, and the
    ''' dialog handles the keys.
    ''' </summary>
    Private NotInheritable Class VariantCardControl
        Inherits Control

        Private Const CardHeight As Integer = 82
        Private ReadOnly itemValue As ModernPosItemModel
        Private ReadOnly unitTextValue As String
        ''' <summary>
        ''' Mouse state used for painting and for deciding whether a release counts as a click.
        ''' </summary>
        Private hovered As Boolean
        Private pressed As Boolean
        ''' <summary>
        ''' Set once the pointer moves more than 8 px from mouseDownPoint while pressed; it cancels
        ''' activation for that press.
        ''' </summary>
        Private dragCandidate As Boolean
        Private mouseDownPoint As Point
        ''' <summary>
        ''' Backing field for IsCurrent; the focus overrides also write it directly.
        ''' </summary>
        Private currentValue As Boolean

        Public Event Activated As EventHandler

        Public Sub New(item As ModernPosItemModel, unitText As String)
            itemValue = item
            unitTextValue = If(unitText, "")
            ' UserPaint with double buffering draws the card in OnPaint without flicker,
            ' Selectable lets it take focus, and ResizeRedraw repaints on width changes because
            ' the layout depends on width.
            SetStyle(ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint Or
                     ControlStyles.Selectable Or
                     ControlStyles.SupportsTransparentBackColor,
                     True)
            TabStop = True
            Cursor = Cursors.Hand
            Height = CardHeight
            MinimumSize = New Size(320, CardHeight)
            Margin = New Padding(0, 0, 0, 10)
            Padding = Padding.Empty
            BackColor = Color.Transparent
            AccessibleRole = AccessibleRole.PushButton
            ' Must run after itemValue and unitTextValue are assigned, since the accessible name
            ' is built from them.
            AccessibleName = BuildAccessibleName()
            AccessibleDescription = "Click once to select this size and add it to the cart"
        End Sub

        Public ReadOnly Property CatalogItem As ModernPosItemModel
            Get
                Return itemValue
            End Get
        End Property

        Public Property IsCurrent As Boolean
            Get
                Return currentValue
            End Get
            Set(value As Boolean)
                If currentValue = value Then
                    Return
                End If

                currentValue = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            hovered = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        ''' <summary>
        ''' Leaving the card cancels any press, so a release outside it cannot activate.
        ''' </summary>
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            hovered = False
            pressed = False
            dragCandidate = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        ''' <summary>
        ''' The left button takes focus immediately, so the dialog's GotFocus handler highlights the
        ''' card before the button is released.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                pressed = True
                dragCandidate = False
                mouseDownPoint = e.Location
                Focus()
                Invalidate()
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            ' Distance is measured as |dx| + |dy|: moving 5 px right and 4 px down gives 9, which
            ' is over 8, so the press becomes a drag.
            If pressed AndAlso (Math.Abs(e.X - mouseDownPoint.X) + Math.Abs(e.Y - mouseDownPoint.Y)) > 8 Then
                dragCandidate = True
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            ' Activation needs a left-button press on this card, no drag, and a release point
            ' still inside ClientRectangle; the flags are reset before the event is raised.
            Dim shouldActivate = pressed AndAlso Not dragCandidate AndAlso e.Button = MouseButtons.Left AndAlso ClientRectangle.Contains(e.Location)
            pressed = False
            dragCandidate = False
            Invalidate()

            If shouldActivate Then
                RaiseEvent Activated(Me, EventArgs.Empty)
            End If
            MyBase.OnMouseUp(e)
        End Sub

        ''' <summary>
        ''' currentValue is set before the base call raises GotFocus, so the dialog's
        ''' MarkFocusedCard sees this card already current.
        ''' </summary>
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            currentValue = True
            Invalidate()
            MyBase.OnGotFocus(e)
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            currentValue = False
            Invalidate()
            MyBase.OnLostFocus(e)
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            ' Arrow keys go to KeyDown so the dialog moves between cards itself.
            Select Case keyData
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>
        ''' Tiny sizes are skipped so the 1 px inset rectangle never has zero or negative size.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If Width <= 1 OrElse Height <= 1 Then
                Return
            End If

            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' The background is first cleared to a color resolved from Parent, with White as the
            ' second argument, so the area outside the rounded corners matches what surrounds the
            ' card.
            g.Clear(ModernUiPath.ResolveBackColor(Parent, Color.White))

            Dim isActive = Focused OrElse IsCurrent
            Dim fill = If(isActive, PosLayoutStyler.PrimarySoft, Color.White)
            ' A press darkens the base fill 8% toward Primary; hover without a press mixes 45%
            ' toward PrimarySoft.
            If pressed Then
                fill = Blend(fill, PosLayoutStyler.Primary, 0.08F)
            ElseIf hovered Then
                fill = Blend(fill, PosLayoutStyler.PrimarySoft, 0.45F)
            End If

            Dim border = If(isActive, PosLayoutStyler.Primary, PosLayoutStyler.BorderColor)
            ' The 1 px inset and the -3 size keep the border pen, up to 2 px wide, inside the
            ' control; a height of 82 gives a path from y 1 to y 80.
            Dim outerBounds = New Rectangle(1, 1, Width - 3, Height - 3)

            Using path = ModernUiPath.CreateRoundedRectangle(outerBounds, 12)
                Using brush As New SolidBrush(fill)
                    g.FillPath(brush, path)
                End Using

                Using pen As New Pen(border, If(isActive, 2.0F, 1.2F))
                    g.DrawPath(pen, path)
                End Using
            End Using

            DrawContent(g, outerBounds)
        End Sub

        Private Sub DrawContent(g As Graphics, bounds As Rectangle)
            Dim item = CatalogItem
            If item Is Nothing Then
                Return
            End If

            Dim horizontalPadding As Integer = 18
            Dim priceWidth As Integer = 210
            Dim stockWidth As Integer = 160
            ' Three columns are laid out left to right. For an outer width of 857 starting at x 1,
            ' the barcode column is max(210, 857-210-160-72) = 415, spanning x 19 to 434. The
            ' price box spans x 452 to 612, and the metadata column starts at 630 with width
            ' max(150, 858-612-36) = 210.
            Dim barcodeWidth As Integer = Math.Max(210, bounds.Width - priceWidth - stockWidth - (horizontalPadding * 4))

            Dim barcodeBounds = New Rectangle(bounds.Left + horizontalPadding,
                                              bounds.Top + 11,
                                              barcodeWidth,
                                              bounds.Height - 22)
            Dim priceBounds = New Rectangle(barcodeBounds.Right + horizontalPadding,
                                            bounds.Top + 18,
                                            stockWidth,
                                            42)
            Dim metadataBounds = New Rectangle(priceBounds.Right + horizontalPadding,
                                               bounds.Top + 14,
                                               Math.Max(150, bounds.Right - priceBounds.Right - (horizontalPadding * 2)),
                                               bounds.Height - 28)

            Using unitFont As New Font("Segoe UI", 13.0F, FontStyle.Bold, GraphicsUnit.Point)
                Using labelFontLocal As New Font("Segoe UI", 8.3F, FontStyle.Bold, GraphicsUnit.Point)
                    Using valueFontLocal As New Font("Segoe UI", 9.0F, FontStyle.Bold, GraphicsUnit.Point)
                        Using priceFont As New Font("Segoe UI", 15.5F, FontStyle.Bold, GraphicsUnit.Point)

                            TextRenderer.DrawText(g, unitTextValue, unitFont,
                                                  New Rectangle(barcodeBounds.Left, barcodeBounds.Top, barcodeBounds.Width, 26),
                                                  PosLayoutStyler.Ink, TextFlags(ContentAlignment.MiddleLeft, True))

                            TextRenderer.DrawText(g, "Barcode", labelFontLocal,
                                                  New Rectangle(barcodeBounds.Left, barcodeBounds.Top + 38, 62, 20),
                                                  PosLayoutStyler.Muted, TextFlags(ContentAlignment.MiddleLeft, False))

                            TextRenderer.DrawText(g, If(item.Barcode, ""), valueFontLocal,
                                                  New Rectangle(barcodeBounds.Left + 68, barcodeBounds.Top + 38, Math.Max(40, barcodeBounds.Width - 68), 20),
                                                  PosLayoutStyler.Ink, TextFlags(ContentAlignment.MiddleLeft, True))

                            TextRenderer.DrawText(g, FormatPrice(item.Price), priceFont, priceBounds,
                                                  PosLayoutStyler.SuccessDark, TextFlags(ContentAlignment.MiddleCenter, True))

                            ' The stock pill is at most 102 px wide; the factor pill takes the
                            ' rest of the metadata row, at least 78 px.
                            Dim stockBounds = New Rectangle(metadataBounds.Left, metadataBounds.Top, Math.Min(102, metadataBounds.Width), 28)
                            Dim factorBounds = New Rectangle(stockBounds.Right + 8, metadataBounds.Top, Math.Max(78, metadataBounds.Right - stockBounds.Right - 8), 28)

                            ' A negative on-hand quantity switches the stock pill to warning
                            ' colors with Danger text; zero or above uses the success colors.
                            DrawPill(g, stockBounds,
                                     If(item.OnHand < 0D, PosLayoutStyler.WarningSoft, PosLayoutStyler.SuccessSoft),
                                     If(item.OnHand < 0D, PosLayoutStyler.WarningBorder, PosLayoutStyler.SuccessBorder),
                                     "Stock " & FormatDecimal(item.OnHand),
                                     If(item.OnHand < 0D, PosLayoutStyler.Danger, PosLayoutStyler.SuccessDark),
                                     valueFontLocal)

                            DrawPill(g, factorBounds,
                                     PosLayoutStyler.SoftBack,
                                     PosLayoutStyler.BorderColor,
                                     "Factor " & FormatDecimal(item.Factor),
                                     PosLayoutStyler.Muted,
                                     valueFontLocal)

                            TextRenderer.DrawText(g, "Code", labelFontLocal,
                                                  New Rectangle(metadataBounds.Left, metadataBounds.Top + 38, 38, 20),
                                                  PosLayoutStyler.Muted, TextFlags(ContentAlignment.MiddleLeft, False))

                            TextRenderer.DrawText(g, If(item.Code, ""), valueFontLocal,
                                                  New Rectangle(metadataBounds.Left + 42, metadataBounds.Top + 38, Math.Max(40, metadataBounds.Width - 42), 20),
                                                  PosLayoutStyler.Ink, TextFlags(ContentAlignment.MiddleLeft, True))
                        End Using
                    End Using
                End Using
            End Using
        End Sub

        Private Shared Sub DrawPill(g As Graphics,
                                    rect As Rectangle,
                                    fill As Color,
                                    border As Color,
                                    text As String,
                                    foreColor As Color,
                                    font As Font)
            If rect.Width <= 1 OrElse rect.Height <= 1 Then
                Return
            End If

            ' A radius of half the height gives fully round ends: a 28 px pill uses 14; the
            ' minimum of 6 applies only to pills under 12 px high.
            Using path = ModernUiPath.CreateRoundedRectangle(rect, Math.Max(6, rect.Height \ 2))
                Using brush As New SolidBrush(fill)
                    g.FillPath(brush, path)
                End Using

                Using pen As New Pen(border)
                    g.DrawPath(pen, path)
                End Using
            End Using

            ' Text is inset 8 px horizontally and 2 px vertically so it stays clear of the rounded
            ' border.
            TextRenderer.DrawText(g, text, font,
                                  Rectangle.Inflate(rect, -8, -2),
                                  foreColor,
                                  TextFlags(ContentAlignment.MiddleCenter, True))
        End Sub

        Private Function BuildAccessibleName() As String
            Dim item = CatalogItem
            If item Is Nothing Then
                Return "Select item size"
            End If
            ' Example output: "Select Box, barcode 123, price SAR 12.50, stock 4".
            Return "Select " & unitTextValue & ", barcode " & item.Barcode & ", price " & FormatPrice(item.Price) & ", stock " & FormatDecimal(item.OnHand)
        End Function

        Private Shared Function FormatPrice(value As Decimal) As String
            ' N2 in the invariant culture always uses a comma for thousands and a dot for
            ' decimals: 1234.5 becomes "SAR 1,234.50".
            Return "SAR " & value.ToString("N2", Globalization.CultureInfo.InvariantCulture)
        End Function

        Private Shared Function FormatDecimal(value As Decimal) As String
            ' Shows up to two decimals and trims trailing zeros: 3 gives "3", 12.50 gives "12.5",
            ' and -1.256 rounds to "-1.26".
            Return value.ToString("0.##", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' NoPrefix keeps "&amp;" in barcodes or codes from turning into mnemonic underlines; any
        ''' alignment other than MiddleCenter or MiddleRight is drawn middle-left.
        ''' </summary>
        Private Shared Function TextFlags(alignment As ContentAlignment, ellipsis As Boolean) As TextFormatFlags
            Dim flags = TextFormatFlags.NoPrefix Or TextFormatFlags.PreserveGraphicsClipping
            If ellipsis Then
                flags = flags Or TextFormatFlags.EndEllipsis
            End If

            Select Case alignment
                Case ContentAlignment.MiddleCenter
                    flags = flags Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
                Case ContentAlignment.MiddleRight
                    flags = flags Or TextFormatFlags.Right Or TextFormatFlags.VerticalCenter
                Case Else
                    flags = flags Or TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
            End Select

            Return flags
        End Function

        ''' <summary>
        ''' Linear mix per RGB channel, keeping the base alpha; amount is clamped to 0–1. A base red
        ''' of 255 mixed 0.08 toward 0 gives 255 × 0.92 = 234.6, which CInt rounds to 235.
        ''' </summary>
        Private Shared Function Blend(baseColor As Color, overlay As Color, amount As Single) As Color
            Dim clamped = Math.Max(0.0F, Math.Min(1.0F, amount))
            Dim inverse = 1.0F - clamped
            Return Color.FromArgb(baseColor.A,
                                  CInt(baseColor.R * inverse + overlay.R * clamped),
                                  CInt(baseColor.G * inverse + overlay.G * clamped),
                                  CInt(baseColor.B * inverse + overlay.B * clamped))
        End Function
    End Class
End Class
End Namespace
