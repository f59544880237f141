' Draws a scrollable grid of item cards (one or two columns) and raises ItemClicked when a card is
' clicked, or chosen with Enter or Space. LoadItems copies the list, resets scroll and focus, then
' recomputes the scroll bar. All geometry comes from the constants and the current width, so
' painting, hit testing and keyboard scrolling share one layout. A single _scrollOffset drives
' painting and hit testing, and SetScrollOffset clamps it and syncs it with the scroll bar.
' Language checks flip the accent, the badge, the text alignment and the Left/Right keys for
' Arabic.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports LanriDex
Imports LanriDex.Inventory

Public Class ItemCardListControl
    Inherits UserControl

    ''' <summary>
    ''' Raised on a mouse release that did not start a drag, and on Enter or Space, always with the
    ''' item object from the loaded list.
    ''' </summary>
    Public Event ItemClicked(item As ItemMasterModel)

    ''' <summary>
    ''' Private copy made by LoadItems, so later changes to the caller's list do not reach the
    ''' control.
    ''' </summary>
    Private _items As New List(Of ItemMasterModel)
    ''' <summary>
    ''' Card indices in _items, or -1 for none; hover and focus can point at different cards.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    Private _focusedIndex As Integer = -1
    ''' <summary>
    ''' Pixels of content scrolled past the top, kept between 0 and GetMaxScrollValue by
    ''' SetScrollOffset.
    ''' </summary>
    Private _scrollOffset As Integer = 0
    Private _isDragging As Boolean = False
    ''' <summary>
    ''' Set once the pointer moves DragThreshold pixels with the left button down; a release after
    ''' that scrolls instead of clicking.
    ''' </summary>
    Private _dragMoved As Boolean = False
    Private _dragStartPoint As Point
    ''' <summary>
    ''' Offset at mouse-down, so each move sets an absolute position rather than adding up small
    ''' deltas.
    ''' </summary>
    Private _dragStartOffset As Integer = 0

    Private ReadOnly _vScroll As New VScrollBar()

    Private Const CardHeight As Integer = 132
    Private Const CardGap As Integer = 12
    Private Const OuterPadding As Integer = 14
    Private Const ScrollBarWidth As Integer = 48
    Private Const BadgeLaneWidth As Integer = 50
    Private Const BadgeSize As Integer = 32
    Private Const MinCardWidth As Integer = 330
    Private Const MaxColumns As Integer = 2
    Private Const CornerRadius As Integer = 8
    Private Const DragThreshold As Integer = 8

    Public Sub New()
        InitializeComponent()
        DoubleBuffered = True
        BackColor = Color.FromArgb(242, 244, 248)
        Cursor = Cursors.Hand
        MinimumSize = New Size(320, 240)
        TabStop = True
        AccessibleRole = AccessibleRole.List
        AccessibleName = "Item selector"
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable Or ControlStyles.UserPaint, True)

        _vScroll.Dock = DockStyle.Right
        _vScroll.Width = ScrollBarWidth
        _vScroll.LargeChange = CardHeight
        ' 132 \ 2 is 66, so one wheel notch or arrow click moves 66 pixels.
        _vScroll.SmallChange = Math.Max(48, CardHeight \ 2)
        AddHandler _vScroll.Scroll, AddressOf HandleScroll
        AddHandler MouseWheel, AddressOf HandleMouseWheel
        Controls.Add(_vScroll)
    End Sub

    Public Sub LoadItems(items As List(Of ItemMasterModel))
        ' Nothing becomes an empty list, so later code can rely on _items not being Nothing.
        _items = If(items Is Nothing, New List(Of ItemMasterModel)(), New List(Of ItemMasterModel)(items))
        _scrollOffset = 0
        _hoverIndex = -1
        ' The first card gets focus so Enter works at once after loading.
        _focusedIndex = If(_items.Count > 0, 0, -1)
        UpdateScroll()
        Invalidate()
    End Sub

    Private Sub UpdateScroll()
        ' The column count does not depend on whether the bar is visible, so showing or hiding the
        ' bar cannot change the content height it was based on.
        Dim totalHeight = GetContentHeight(GetColumnCount())
        If totalHeight <= Height Then
            _vScroll.Visible = False
            _vScroll.Value = 0
            _scrollOffset = 0
            Return
        End If

        _vScroll.Visible = True
        _vScroll.Minimum = 0
        ' Page size is the visible height, so the thumb size matches the share of content on
        ' screen.
        _vScroll.LargeChange = Math.Max(CardHeight, Height)
        _vScroll.SmallChange = Math.Max(48, CardHeight \ 2)
        ' Together with LargeChange this makes the largest reachable value totalHeight - Height;
        ' for content 448 high in a 300-high control that is 148.
        _vScroll.Maximum = Math.Max(0, totalHeight - 1)
        ' Re-clamps the current offset against the new range, for example after a resize makes the
        ' content shorter.
        SetScrollOffset(_scrollOffset)
    End Sub

    Private Sub HandleScroll(sender As Object, e As ScrollEventArgs)
        ' Mirrors the bar's value into the offset, clamped with the same range that
        ' SetScrollOffset uses.
        _scrollOffset = Math.Max(0, Math.Min(GetMaxScrollValue(), e.NewValue))
        Invalidate()
    End Sub

    Private Sub HandleMouseWheel(sender As Object, e As MouseEventArgs)
        If Not _vScroll.Visible Then
            Return
        End If

        ' Only the sign of Delta is used, so each wheel event moves one SmallChange; wheel up
        ' (positive) lowers the offset.
        Dim newOffset = _scrollOffset - Math.Sign(e.Delta) * _vScroll.SmallChange
        SetScrollOffset(newOffset)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.Clear(BackColor)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        If _items.Count = 0 Then
            DrawEmptyState(e.Graphics)
            Return
        End If

        ' Clipping out the scroll bar strip keeps cards from being painted under the bar.
        Dim scrollWidth = If(_vScroll.Visible, _vScroll.Width, 0)
        e.Graphics.SetClip(New Rectangle(0, 0, Math.Max(0, Width - scrollWidth), Height))

        For i = 0 To _items.Count - 1
            Dim rect = GetCardBounds(i)
            ' Cards entirely above or below the visible area are skipped; the last argument is the
            ' 1-based number shown in the badge.
            If rect.Bottom < 0 OrElse rect.Top > Height Then
                Continue For
            End If
            DrawCard(e.Graphics, rect, _items(i), i = _hoverIndex, i = _focusedIndex, i + 1)
        Next

        e.Graphics.ResetClip()
    End Sub

    Private Sub DrawEmptyState(g As Graphics)
        Using placeholderFont = New Font("Segoe UI", 13, FontStyle.Bold)
            TextRenderer.DrawText(g, "No items", placeholderFont, ClientRectangle, Color.FromArgb(100, 116, 139), TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
        End Using
    End Sub

    Private Sub DrawCard(g As Graphics, r As Rectangle, item As ItemMasterModel, hover As Boolean, focused As Boolean, indexNo As Integer)
        ' The same shape shifted 1 right and 2 down, drawn first so the card covers all but its
        ' lower right edge.
        Dim shadowRect As New Rectangle(r.X + 1, r.Y + 2, r.Width, r.Height)
        Using shadowPath = RoundedRect(shadowRect, CornerRadius)
            Using shadowBrush As New SolidBrush(Color.FromArgb(22, 15, 23, 42))
                g.FillPath(shadowBrush, shadowPath)
            End Using
        End Using

        Dim fillColor = If(hover OrElse focused, Color.FromArgb(248, 251, 255), Color.White)
        Dim borderColor = If(hover OrElse focused, Color.FromArgb(37, 99, 235), Color.FromArgb(203, 213, 225))

        Using path = RoundedRect(r, CornerRadius)
            Using fillBrush As New SolidBrush(fillColor)
                ' Focus beats hover for the border width: 2.4 when focused, 2.0 when only hovered,
                ' 1.2 otherwise.
                Using borderPen As New Pen(borderColor, If(focused, 2.4F, If(hover, 2.0F, 1.2F)))
                    g.FillPath(fillBrush, path)
                    g.DrawPath(borderPen, path)
                End Using
            End Using
        End Using

        DrawAccent(g, r, focused)
        DrawIndexBadge(g, r, hover OrElse focused, indexNo)
        DrawCardContent(g, r, item)
    End Sub

    Private Sub DrawAccent(g As Graphics, r As Rectangle, active As Boolean)
        Dim isArabic = IsArabicUi()
        Dim accentWidth = If(active, 6, 4)
        ' The strip is inset 8 pixels top and bottom, and goes on the right edge in Arabic and on
        ' the left edge otherwise.
        Dim accentRect = If(isArabic,
                           New Rectangle(r.Right - accentWidth, r.Top + 8, accentWidth, r.Height - 16),
                           New Rectangle(r.Left, r.Top + 8, accentWidth, r.Height - 16))

        Using accentBrush As New SolidBrush(If(active, Color.FromArgb(37, 99, 235), Color.FromArgb(14, 165, 233)))
            g.FillRectangle(accentBrush, accentRect)
        End Using
    End Sub

    Private Sub DrawIndexBadge(g As Graphics, r As Rectangle, active As Boolean, indexNo As Integer)
        Dim isArabic = IsArabicUi()
        ' The badge sits 16 pixels in from the same edge as the accent strip, inside the lane that
        ' DrawCardContent keeps free of text.
        Dim badgeX = If(isArabic, r.Right - BadgeSize - 16, r.Left + 16)
        Dim badgeRect As New Rectangle(badgeX, r.Top + 16, BadgeSize, BadgeSize)
        Dim badgeColor = If(active, Color.FromArgb(29, 78, 216), Color.FromArgb(2, 132, 199))

        Using badgeBrush As New SolidBrush(badgeColor)
            Using badgePen As New Pen(Color.White, 1.5F)
                Using numberFont = New Font("Segoe UI", 9.5F, FontStyle.Bold)
                    g.FillEllipse(badgeBrush, badgeRect)
                    g.DrawEllipse(badgePen, badgeRect)
                    TextRenderer.DrawText(g, indexNo.ToString(), numberFont, badgeRect, Color.White, TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
                End Using
            End Using
        End Using
    End Sub

    Private Sub DrawCardContent(g As Graphics, r As Rectangle, item As ItemMasterModel)
        If item Is Nothing Then
            Return
        End If

        Dim isArabic = IsArabicUi()
        Dim contentRect As New Rectangle(r.X + 16, r.Y + OuterPadding, r.Width - 32, r.Height - 28)
        Dim textRect As Rectangle
        If isArabic Then
            ' In Arabic the text starts at the left of the content area and ends before the badge
            ' lane on the right; the width never drops below 80.
            textRect = New Rectangle(contentRect.X, contentRect.Y, Math.Max(80, contentRect.Width - BadgeLaneWidth - 8), contentRect.Height)
        Else
            ' Otherwise the text moves right by the badge lane plus 8; for a 356-wide card the
            ' content is 324 wide and the text 266.
            textRect = New Rectangle(contentRect.X + BadgeLaneWidth + 8, contentRect.Y, Math.Max(80, contentRect.Width - BadgeLaneWidth - 8), contentRect.Height)
        End If

        Dim textFlags As TextFormatFlags = If(isArabic, TextFormatFlags.RightToLeft Or TextFormatFlags.Right, TextFormatFlags.Left)
        textFlags = textFlags Or TextFormatFlags.NoPrefix

        Using itemFont = New Font("Segoe UI", 12.5F, FontStyle.Bold)
            Using priceFont = New Font("Segoe UI", 13.0F, FontStyle.Bold)
                Using factorFont = New Font("Segoe UI", 10.5F, FontStyle.Regular)
                    Using barcodeFont = New Font("Segoe UI", 8.75F, FontStyle.Regular)
                        Dim itemText = GetUnitName(item)
                        ' The price always shows three decimals, while the factor drops trailing
                        ' zeros, so 2.5 prints as "2.5".
                        Dim priceText = "Price: " & item.SellPrice.ToString("0.000")
                        Dim factorText = "Factor: " & item.Factor.ToString("0.###")
                        Dim barcodeText = If(String.IsNullOrWhiteSpace(item.Barcode), String.Empty, "Barcode: " & item.Barcode)

                        ' A 46-pixel box with word wrap allows about two lines of name, and an
                        ' ellipsis marks anything longer.
                        Dim itemRect = New Rectangle(textRect.X, textRect.Y, textRect.Width, 46)
                        TextRenderer.DrawText(g, itemText, itemFont, itemRect, Color.FromArgb(15, 23, 42), textFlags Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)

                        Dim priceRect = New Rectangle(textRect.X, itemRect.Bottom + 2, textRect.Width, 30)
                        TextRenderer.DrawText(g, priceText, priceFont, priceRect, Color.FromArgb(2, 132, 199), textFlags Or TextFormatFlags.VerticalCenter)

                        ' The barcode and factor row is anchored to the card bottom, not to the
                        ' price, so it stays in place however the name wraps.
                        Dim bottomY = r.Bottom - 34
                        ' The factor gets the trailing half (at least 80) and the barcode the
                        ' rest; with text 266 wide each gets 133.
                        Dim factorWidth = Math.Max(80, textRect.Width \ 2)
                        Dim barcodeRect = New Rectangle(textRect.X, bottomY, textRect.Width - factorWidth, 22)
                        Dim factorRect = New Rectangle(textRect.Right - factorWidth, bottomY, factorWidth, 22)

                        If Not String.IsNullOrWhiteSpace(barcodeText) Then
                            TextRenderer.DrawText(g, barcodeText, barcodeFont, barcodeRect, Color.FromArgb(100, 116, 139), textFlags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                        End If
                        TextRenderer.DrawText(g, factorText, factorFont, factorRect, Color.FromArgb(71, 85, 105), textFlags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    End Using
                End Using
            End Using
        End Using
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Clicking gives the control keyboard focus, so the arrow keys work after a click.
        Focus()
        If e.Button <> MouseButtons.Left Then
            Return
        End If

        _isDragging = True
        _dragMoved = False
        _dragStartPoint = e.Location
        _dragStartOffset = _scrollOffset
        ' Capturing the mouse keeps move and up events coming while the pointer drags outside the
        ' control.
        Capture = True

        Dim idx = HitTest(e.Location)
        If idx >= 0 Then
            ' Focus moves to the pressed card without scrolling it into view, so the card does not
            ' jump under the pointer.
            SetFocusedIndex(idx, False)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If _isDragging AndAlso (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            Dim deltaY = e.Y - _dragStartPoint.Y
            ' Once the 8-pixel threshold is crossed, the drag stays active until release, even if
            ' the pointer comes back near the start.
            If _dragMoved OrElse Math.Abs(deltaY) >= DragThreshold Then
                _dragMoved = True
                ' Dragging down scrolls up: moving 50 pixels down from offset 120 sets the offset
                ' to 70.
                SetScrollOffset(_dragStartOffset - deltaY)
            End If
            Return
        End If

        Dim newIndex = HitTest(e.Location)
        If newIndex <> _hoverIndex Then
            _hoverIndex = newIndex
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Read before the reset below; it is cleared again by the next mouse-down.
        Dim wasDragging = _dragMoved
        _isDragging = False
        Capture = False

        If e.Button = MouseButtons.Left AndAlso Not wasDragging Then
            ' The hit test uses the release point, so the item under the pointer on release is the
            ' one reported.
            Dim clickIndex = HitTest(e.Location)
            If clickIndex >= 0 AndAlso clickIndex < _items.Count Then
                SetFocusedIndex(clickIndex, False)
                RaiseEvent ItemClicked(_items(clickIndex))
            End If
        End If

        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        ' During a drag the hover highlight stays as it was, since capture keeps the control
        ' tracking the pointer.
        If Not _isDragging Then
            _hoverIndex = -1
            Invalidate()
        End If
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If _items.Count = 0 Then
            Return
        End If

        ' With no focus, movement starts from the first card.
        Dim index = If(_focusedIndex < 0, 0, _focusedIndex)
        Select Case e.KeyCode
            Case Keys.Left
                ' In Arabic the cards read right to left, so Left moves forward and Right moves
                ' back.
                index += If(IsArabicUi(), 1, -1)
            Case Keys.Right
                index += If(IsArabicUi(), -1, 1)
            Case Keys.Up
                index -= GetColumnCount()
            Case Keys.Down
                index += GetColumnCount()
            Case Keys.Home
                index = 0
            Case Keys.End
                index = _items.Count - 1
            Case Keys.PageUp
                ' Moves one screen of cards: with 2 visible rows and 2 columns, PageDown from
                ' index 1 targets 5.
                index -= Math.Max(1, GetVisibleRowCount()) * GetColumnCount()
            Case Keys.PageDown
                index += Math.Max(1, GetVisibleRowCount()) * GetColumnCount()
            Case Keys.Enter, Keys.Space
                If _focusedIndex >= 0 AndAlso _focusedIndex < _items.Count Then
                    RaiseEvent ItemClicked(_items(_focusedIndex))
                    e.Handled = True
                End If
                Return
            Case Else
                Return
        End Select

        ' Out-of-range targets are clamped here, so Down from index 3 of 5 items in 2 columns
        ' lands on 4.
        SetFocusedIndex(index, True)
        e.Handled = True
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        ' Gives the keyboard a starting card if none has focus yet.
        If _focusedIndex < 0 AndAlso _items.Count > 0 Then
            _focusedIndex = 0
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        UpdateScroll()
        ' Keeps the focused card on screen after the column count or height changes.
        EnsureIndexVisible(_focusedIndex)
        Invalidate()
    End Sub

    Private Sub SetFocusedIndex(index As Integer, ensureVisible As Boolean)
        If _items.Count = 0 Then
            _focusedIndex = -1
            Return
        End If

        ' Clamps to the valid range, so the keyboard code can pass any index.
        _focusedIndex = Math.Max(0, Math.Min(_items.Count - 1, index))
        If ensureVisible Then
            EnsureIndexVisible(_focusedIndex)
        End If
        Invalidate()
    End Sub

    Private Sub EnsureIndexVisible(index As Integer)
        If index < 0 OrElse index >= _items.Count Then
            Return
        End If

        Dim columns = GetColumnCount()
        Dim row = index \ columns
        ' Positions are in content coordinates, without the scroll offset, so they compare
        ' directly with the visible window.
        Dim cardTop = OuterPadding + row * (CardHeight + CardGap)
        Dim cardBottom = cardTop + CardHeight
        Dim viewTop = _scrollOffset
        Dim viewBottom = _scrollOffset + Height

        If cardTop < viewTop Then
            SetScrollOffset(cardTop)
        ElseIf cardBottom > viewBottom Then
            ' Scrolls so the card's bottom sits OuterPadding above the view bottom; a card at row
            ' 3 (bottom 578) in a 300-high view gives 292 before clamping.
            SetScrollOffset(cardBottom - Height + OuterPadding)
        End If
    End Sub

    Private Function HitTest(p As Point) As Integer
        ' The scroll bar strip never counts as a hit, even where a card lies behind it.
        If _vScroll.Visible AndAlso p.X >= Width - _vScroll.Width Then
            Return -1
        End If

        For i = 0 To _items.Count - 1
            If GetCardBounds(i).Contains(p) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the card's rectangle in client coordinates, shifted by the scroll offset.
    ''' </summary>
    Private Function GetCardBounds(index As Integer) As Rectangle
        Dim columns = GetColumnCount()
        Dim row = index \ columns
        Dim col = index Mod columns
        Dim availableWidth = Math.Max(0, Width - (If(_vScroll.Visible, _vScroll.Width, 0)))
        Dim totalGapWidth = (columns - 1) * CardGap
        ' With Width 800 and the bar visible, (752 - 28 - 12) \ 2 gives 356 per card; the width is
        ' never below 1.
        Dim cardWidth = Math.Max(1, (availableWidth - (OuterPadding * 2) - totalGapWidth) \ columns)

        Dim x = OuterPadding + col * (cardWidth + CardGap)
        Dim y = OuterPadding + row * (CardHeight + CardGap) - _scrollOffset
        Return New Rectangle(x, y, cardWidth, CardHeight)
    End Function

    Private Function GetColumnCount() As Integer
        ' The bar width is always subtracted, shown or not, so two columns need Width of at least
        ' 748 (672 + 28 + 48).
        Dim availableWidth = Math.Max(0, Width - ScrollBarWidth - (OuterPadding * 2))
        If availableWidth >= ((2 * MinCardWidth) + CardGap) Then
            Return 2
        End If
        Return 1
    End Function

    Private Function GetVisibleRowCount() As Integer
        ' Whole rows of card plus gap that fit, at least 1; Height 300 gives 2.
        Return Math.Max(1, CInt(Math.Floor(Math.Max(1, CDbl(Height) / CDbl(CardHeight + CardGap)))))
    End Function

    Private Function GetContentHeight(columns As Integer) As Integer
        If _items.Count = 0 Then
            Return 0
        End If

        ' Rows are rounded up: 5 items in 2 columns make 3 rows, so the height is 14 + 396 + 24 +
        ' 14 = 448.
        Dim rows = CInt(Math.Ceiling(_items.Count / CDbl(Math.Max(1, columns))))
        Return OuterPadding + (rows * CardHeight) + (Math.Max(0, rows - 1) * CardGap) + OuterPadding
    End Function

    Private Function GetMaxScrollValue() As Integer
        If Not _vScroll.Visible Then
            Return 0
        End If

        ' The highest offset a user can reach on a ScrollBar; it is 0 while the bar is hidden,
        ' which pins content to the top.
        Return Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
    End Function

    Private Sub SetScrollOffset(value As Integer)
        Dim maxScroll = GetMaxScrollValue()
        Dim clamped = Math.Max(0, Math.Min(maxScroll, value))
        _scrollOffset = clamped

        ' Writes back only on a change, so the bar and the offset stay equal without redundant
        ' updates.
        If _vScroll.Visible AndAlso _vScroll.Value <> clamped Then
            _vScroll.Value = clamped
        End If

        Invalidate()
    End Sub

    ''' <summary>
    ''' Picks the display name for the current language, then falls back to the other language's
    ''' unit name, Name, ArName and Barcode, trimming each; the result can still be empty.
    ''' </summary>
    Private Function GetUnitName(item As ItemMasterModel) As String
        If item Is Nothing Then
            Return String.Empty
        End If

        Dim selectedName As String
        Dim fallbackName As String
        If IsArabicUi() Then
            selectedName = System.Convert.ToString(item.ArUnitName).Trim()
            fallbackName = System.Convert.ToString(item.EnUnitName).Trim()
        Else
            selectedName = System.Convert.ToString(item.EnUnitName).Trim()
            fallbackName = System.Convert.ToString(item.ArUnitName).Trim()
        End If

        If String.IsNullOrWhiteSpace(selectedName) Then
            selectedName = fallbackName
        End If

        If String.IsNullOrWhiteSpace(selectedName) Then
            selectedName = System.Convert.ToString(item.Name).Trim()
        End If

        If String.IsNullOrWhiteSpace(selectedName) Then
            selectedName = System.Convert.ToString(item.ArName).Trim()
        End If

        If String.IsNullOrWhiteSpace(selectedName) Then
            selectedName = System.Convert.ToString(item.Barcode).Trim()
        End If

        Return selectedName
    End Function

    Private Function IsArabicUi() As Boolean
        ' Read on every draw and key press, so a language switch takes effect at the next repaint.
        Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic
    End Function

    Private Function RoundedRect(r As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath
        ' The diameter is capped by the smaller side and kept at least 1, so short or narrow
        ' rectangles still make a valid path; radius 8 gives 16.
        Dim diameter = Math.Max(1, Math.Min(radius * 2, Math.Min(r.Width, r.Height)))
        ' Arcs go clockwise from the top-left corner, and CloseFigure adds the left edge; the
        ' caller must dispose the path.
        path.AddArc(r.X, r.Y, diameter, diameter, 180, 90)
        path.AddArc(r.Right - diameter, r.Y, diameter, diameter, 270, 90)
        path.AddArc(r.Right - diameter, r.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(r.X, r.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function

End Class
