' Draws a vertical, touch-oriented list of category cards with its own scrolling and scrollbar,
' and reports the card a user picks through CategoryRequested. LoadCategories fills the list, and
' RebuildLayout turns it into one rectangle per card in unscrolled content coordinates. Painting
' and hit-testing both shift those rectangles by scrollOffset, which ScrollTo keeps clamped
' between zero and MaxScroll. Mouse input tells a tap from a drag using TouchScrollThreshold, and
' a press in the scrollbar track instead maps pointer height to an offset. Keyboard keys only move
' the selection, while a tap, Enter or Space accepts it and raises the event.
Imports System.Drawing.Drawing2D
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Controls
    Public Class ModernCategoryListControl
        Inherits Control

        ''' <summary>
        ''' Raised only from AcceptCategory: by a tap released on the card it started on, or by
        ''' Enter or Space. Arrow keys, LoadCategories and SelectCategoryCode move the selection
        ''' without raising it.
        ''' </summary>
        Public Event CategoryRequested(sender As Object, category As ModernPosCategoryModel)

        Private ReadOnly categories As New List(Of ModernPosCategoryModel)()
        ''' <summary>
        ''' Holds one rectangle per category at the same index, in content coordinates; subtract
        ''' scrollOffset to get client coordinates.
        ''' </summary>
        Private ReadOnly categoryBounds As New List(Of Rectangle)()
        ''' <summary>
        ''' Each of these three indexes uses -1 for no card; pressed takes drawing precedence over
        ''' hover.
        ''' </summary>
        Private selectedIndex As Integer = -1
        Private hoverIndex As Integer = -1
        Private pressedIndex As Integer = -1
        Private scrollOffset As Integer
        ''' <summary>
        ''' Total laid-out height, including 4 px of padding above the first card and below the
        ''' last.
        ''' </summary>
        Private contentHeight As Integer
        Private pointerDown As Boolean
        Private pointerDragged As Boolean
        Private pointerStart As Point
        ''' <summary>
        ''' Scroll offset at the moment of the press, so a drag scrolls by pointer travel from that
        ''' point rather than by accumulated steps.
        ''' </summary>
        Private pointerStartScroll As Integer
        Private scrollbarDragging As Boolean
        ''' <summary>
        ''' Distance from the thumb top to the grab point, so the thumb does not jump under the
        ''' pointer while being dragged.
        ''' </summary>
        Private scrollbarDragOffset As Integer

        ''' <summary>
        ''' RebuildLayout raises CardHeight to at least 44 and CardGap to at least 4, but
        ''' VisibleRows and EnsureSelectedVisible use the raw values.
        ''' </summary>
        Public Property CardHeight As Integer = 56
        Public Property CardGap As Integer = 8
        Public Property ScrollBarWidth As Integer = 18
        ''' <summary>
        ''' Width taken from the cards for the scrollbar; the track itself uses ScrollBarWidth plus
        ''' a 2 px margin, so 24 leaves room for the default 18 px track.
        ''' </summary>
        Public Property ScrollBarReserve As Integer = 24
        Public Property TouchScrollThreshold As Integer = 7
        ''' <summary>
        ''' Pixels per wheel event; only the sign of Delta is used, not its size.
        ''' </summary>
        Public Property WheelScrollAmount As Integer = 72

        Public Sub New()
            DoubleBuffered = True
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor Or
                     ControlStyles.UserPaint, True)
            UpdateStyles()

            TabStop = True
            BackColor = Color.Transparent
            AccessibleName = "Categories"
            AccessibleDescription = "Touch category list with custom scrolling"
            AccessibleRole = AccessibleRole.List
        End Sub

        ''' <summary>
        ''' Nothing entries in the source are skipped. Layout must be rebuilt before
        ''' EnsureSelectedVisible, because that method reads categoryBounds.
        ''' </summary>
        Public Sub LoadCategories(sourceCategories As IEnumerable(Of ModernPosCategoryModel), selectedCategoryCode As String)
            categories.Clear()
            If sourceCategories IsNot Nothing Then
                For Each category In sourceCategories
                    If category IsNot Nothing Then categories.Add(category)
                Next
            End If

            selectedIndex = ResolveSelectedIndex(selectedCategoryCode)
            hoverIndex = -1
            pressedIndex = -1
            ' Starts each load at the top; EnsureSelectedVisible then scrolls just far enough to
            ' show the selected card.
            scrollOffset = 0
            RebuildLayout()
            EnsureSelectedVisible()
            Invalidate()
        End Sub

        ''' <summary>
        ''' An unknown code falls back to the first card, as ResolveSelectedIndex does; no event is
        ''' raised.
        ''' </summary>
        Public Sub SelectCategoryCode(categoryCode As String)
            selectedIndex = ResolveSelectedIndex(categoryCode)
            EnsureSelectedVisible()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' Card width and MaxScroll depend on the client size, and RebuildLayout re-clamps the
            ' current offset to the new limit.
            RebuildLayout()
            EnsureSelectedVisible()
            Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            ' Gives keyboard navigation a starting card when nothing is selected yet.
            If selectedIndex < 0 AndAlso categories.Count > 0 Then selectedIndex = 0
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            pressedIndex = -1
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not NeedsScroll() Then Return
            ' A positive Delta (wheel away from the user) scrolls toward the top.
            Dim direction = If(e.Delta > 0, -1, 1)
            ScrollTo(scrollOffset + direction * WheelScrollAmount)
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return

            Focus()
            ' The scrollbar is tested first, so a press inside the track never selects or presses
            ' a card.
            If BeginScrollbarDrag(e.Location) Then Return

            pointerDown = True
            pointerDragged = False
            pointerStart = e.Location
            pointerStartScroll = scrollOffset
            pressedIndex = HitTestCategory(e.Location)
            ' Selection follows the press right away for feedback, but the event waits for a
            ' matching release.
            If pressedIndex >= 0 Then selectedIndex = pressedIndex
            ' Capture keeps mouse events coming if the pointer leaves the control mid-drag.
            Capture = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)

            If scrollbarDragging Then
                ScrollFromScrollbar(e.Location.Y)
                Return
            End If

            If pointerDown Then
                Dim deltaY = e.Location.Y - pointerStart.Y
                ' pointerDragged latches once the threshold is passed, so later small movements
                ' keep scrolling. Example: press at Y 200 with offset 100, move to Y 150; deltaY
                ' is -50, which passes 7, so the offset becomes 100 - (-50) = 150 and the content
                ' follows the pointer upward.
                If pointerDragged OrElse Math.Abs(deltaY) > TouchScrollThreshold Then
                    pointerDragged = True
                    ' Clearing the pressed card makes the later release fail the tap test in
                    ' OnMouseUp.
                    pressedIndex = -1
                    ScrollTo(pointerStartScroll - deltaY)
                    Return
                End If
            End If

            Dim nextHover = HitTestCategory(e.Location)
            If nextHover <> hoverIndex Then
                hoverIndex = nextHover
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If scrollbarDragging Then
                EndPointerWork()
                Return
            End If

            Dim releasedIndex = HitTestCategory(e.Location)
            ' A tap needs no drag and a release over the pressed card. Example: press card 2, move
            ' 5 px, release on card 2: accepted. Move 10 px: treated as a drag, so nothing is
            ' accepted. Release on card 3: nothing is accepted.
            Dim shouldSelect = pointerDown AndAlso Not pointerDragged AndAlso releasedIndex >= 0 AndAlso releasedIndex = pressedIndex
            ' Pointer state is reset before the event, so handlers see the control idle.
            EndPointerWork()
            If shouldSelect Then AcceptCategory(releasedIndex)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' Leave can be reported while the cursor is still inside the client area, so the real
            ' cursor position decides whether to clear hover.
            If Not ClientRectangle.Contains(PointToClient(MousePosition)) Then
                hoverIndex = -1
                ' A press or scrollbar drag in progress keeps its pressed state until the button
                ' is released.
                If Not pointerDown AndAlso Not scrollbarDragging Then pressedIndex = -1
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e Is Nothing Then Return

            Select Case e.KeyCode
                Case Keys.Down
                    MoveSelection(1)
                    e.Handled = True
                Case Keys.Up
                    MoveSelection(-1)
                    e.Handled = True
                Case Keys.PageDown
                    ' PageUp and PageDown move by one viewport of rows, and always by at least one
                    ' card.
                    MoveSelection(Math.Max(1, VisibleRows()))
                    e.Handled = True
                Case Keys.PageUp
                    MoveSelection(-Math.Max(1, VisibleRows()))
                    e.Handled = True
                Case Keys.Home
                    selectedIndex = If(categories.Count = 0, -1, 0)
                    EnsureSelectedVisible()
                    Invalidate()
                    e.Handled = True
                Case Keys.End
                    ' An empty list gives -1, which EnsureSelectedVisible ignores.
                    selectedIndex = categories.Count - 1
                    EnsureSelectedVisible()
                    Invalidate()
                    e.Handled = True
                Case Keys.Enter, Keys.Space
                    If selectedIndex >= 0 Then AcceptCategory(selectedIndex)
                    e.Handled = True
                    ' Stops Enter or Space from also producing a KeyPress after the card is
                    ' accepted.
                    e.SuppressKeyPress = True
            End Select

            ' The base handler runs after the switch, so listeners see Handled already set for the
            ' keys used here.
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' Because BackColor is transparent, the control clears to the color
            ' ModernUiPath.ResolveBackColor gives for the parent, passing a light fallback color.
            g.Clear(ModernUiPath.ResolveBackColor(Parent, Color.FromArgb(244, 247, 251)))

            ' Rebuilds the rectangles if the list changed without a layout pass, so indexing
            ' categoryBounds below stays in range.
            If categoryBounds.Count <> categories.Count Then RebuildLayout()

            For index = 0 To categories.Count - 1
                Dim visibleRect = categoryBounds(index)
                visibleRect.Offset(0, -scrollOffset)
                ' Skips cards wholly above or below the viewport; partly visible cards are drawn
                ' and clipped.
                If visibleRect.Bottom < 0 OrElse visibleRect.Top > ClientSize.Height Then Continue For
                DrawCategoryCard(g, visibleRect, categories(index), index)
            Next

            DrawScrollbar(g)
        End Sub

        Private Sub AcceptCategory(index As Integer)
            ' Guards against stale indexes, such as one kept after the list was reloaded.
            If index < 0 OrElse index >= categories.Count Then Return
            selectedIndex = index
            EnsureSelectedVisible()
            Invalidate()
            RaiseEvent CategoryRequested(Me, categories(index))
        End Sub

        Private Sub MoveSelection(delta As Integer)
            If categories.Count = 0 Then Return
            If selectedIndex < 0 Then selectedIndex = 0
            ' Clamps rather than wraps. Example: 5 cards, selected 3, PageDown with 4 visible rows
            ' gives min(4, 7) = 4, the last card.
            selectedIndex = Math.Max(0, Math.Min(categories.Count - 1, selectedIndex + delta))
            EnsureSelectedVisible()
            Invalidate()
        End Sub

        ''' <summary>
        ''' Matches trimmed codes case-insensitively and returns the first hit in list order. A
        ''' blank code also matches the first IsAllItems card. With no match the first card is used,
        ''' and with an empty list -1.
        ''' </summary>
        Private Function ResolveSelectedIndex(categoryCode As String) As Integer
            Dim expected = If(categoryCode, "").Trim()
            For index = 0 To categories.Count - 1
                Dim category = categories(index)
                ' LoadCategories never stores Nothing, so this check only matters if the list is
                ' filled some other way.
                If category Is Nothing Then Continue For
                If category.IsAllItems AndAlso String.IsNullOrWhiteSpace(expected) Then Return index
                If String.Equals(If(category.Code, "").Trim(), expected, StringComparison.OrdinalIgnoreCase) Then Return index
            Next
            Return If(categories.Count = 0, -1, 0)
        End Function

        ''' <summary>
        ''' Example with defaults and 3 cards: tops at 4, 68 and 132, each 56 high; y ends at 196,
        ''' so contentHeight is 200.
        ''' </summary>
        Private Sub RebuildLayout()
            categoryBounds.Clear()
            Dim gap = Math.Max(4, CardGap)
            Dim cardWidth = Math.Max(1, ClientSize.Width - ScrollBarReserve)
            Dim y = 4
            For Each category In categories
                Dim height = Math.Max(44, CardHeight)
                categoryBounds.Add(New Rectangle(0, y, cardWidth, height))
                y += height + gap
            Next
            contentHeight = y + 4
            ' Re-clamps the offset without painting; every caller invalidates afterwards.
            ScrollTo(scrollOffset, repaint:=False)
        End Sub

        Private Function HitTestCategory(location As Point) As Integer
            ' Shifts each rectangle into client coordinates before testing; a point in a gap or
            ' below the last card returns -1.
            For index = 0 To categoryBounds.Count - 1
                Dim rect = categoryBounds(index)
                rect.Offset(0, -scrollOffset)
                If rect.Contains(location) Then Return index
            Next
            Return -1
        End Function

        Private Function VisibleRows() As Integer
            ' Example: a 300 px height with 56 + 8 per row gives floor(4.69) = 4 rows.
            Return Math.Max(1, CInt(Math.Floor(ClientSize.Height / Math.Max(1, CardHeight + CardGap))))
        End Function

        ''' <summary>
        ''' Keeps a CardGap margin around the selected card. Example: height 300, gap 8, offset 0,
        ''' card bottom 324; 324 exceeds 292, so the offset becomes 324 - 300 + 8 = 32.
        ''' </summary>
        Private Sub EnsureSelectedVisible()
            If selectedIndex < 0 OrElse selectedIndex >= categoryBounds.Count Then Return
            Dim rect = categoryBounds(selectedIndex)
            Dim top = scrollOffset + CardGap
            Dim bottom = scrollOffset + ClientSize.Height - CardGap
            If rect.Top < top Then
                ScrollTo(rect.Top - CardGap)
            ElseIf rect.Bottom > bottom Then
                ScrollTo(rect.Bottom - ClientSize.Height + CardGap)
            End If
        End Sub

        Private Function NeedsScroll() As Boolean
            Return contentHeight > ClientSize.Height
        End Function

        Private Function MaxScroll() As Integer
            Return Math.Max(0, contentHeight - ClientSize.Height)
        End Function

        Private Sub ScrollTo(value As Integer)
            ScrollTo(value, repaint:=True)
        End Sub

        Private Sub ScrollTo(value As Integer, repaint As Boolean)
            ' Clamps into 0..MaxScroll and skips the repaint when the offset does not change; when
            ' the content fits, the offset is always 0.
            Dim nextValue = Math.Max(0, Math.Min(MaxScroll(), value))
            If scrollOffset = nextValue Then Return
            scrollOffset = nextValue
            If repaint Then Invalidate()
        End Sub

        ''' <summary>
        ''' Ends every pointer mode at once: press, content drag and scrollbar drag.
        ''' </summary>
        Private Sub EndPointerWork()
            pointerDown = False
            pointerDragged = False
            scrollbarDragging = False
            pressedIndex = -1
            Capture = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' The track is a full-height strip at the right edge, inset 2 px on the top, right and
        ''' bottom.
        ''' </summary>
        Private Function GetScrollbarTrack() As Rectangle
            Dim width = Math.Max(10, ScrollBarWidth)
            Dim margin = 2
            Return New Rectangle(ClientSize.Width - width - margin,
                                 margin,
                                 width,
                                 Math.Max(0, ClientSize.Height - margin * 2))
        End Function

        ''' <summary>
        ''' Thumb length follows the share of content in view, is at least 48 px, and is capped at
        ''' the track height. Its position follows scrollOffset / MaxScroll. Example: track 296,
        ''' client 300, content 600 gives a 148 px thumb; at offset 150 of 300 the top is 2 + 148 *
        ''' 0.5 = 76.
        ''' </summary>
        Private Function GetScrollbarThumb(track As Rectangle) As Rectangle
            If Not NeedsScroll() OrElse track.Height <= 0 Then Return Rectangle.Empty
            ' Taking the larger of height + 1 and content height keeps the ratio below 1 and the
            ' divisor non-zero.
            Dim thumbHeight = Math.Max(48, CInt(track.Height * (ClientSize.Height / Math.Max(ClientSize.Height + 1, contentHeight))))
            thumbHeight = Math.Min(track.Height, thumbHeight)
            Dim max = Math.Max(1, track.Height - thumbHeight)
            Dim thumbY = track.Top + CInt(max * (scrollOffset / Math.Max(1, MaxScroll())))
            Return New Rectangle(track.Left + 4, thumbY, Math.Max(6, track.Width - 8), thumbHeight)
        End Function

        ''' <summary>
        ''' Returns True when the press belongs to the scrollbar, and OnMouseDown then stops.
        ''' Grabbing the thumb keeps the grab point. A press elsewhere in the track centres the
        ''' thumb on the pointer and scrolls at once.
        ''' </summary>
        Private Function BeginScrollbarDrag(location As Point) As Boolean
            If Not NeedsScroll() Then Return False
            Dim track = GetScrollbarTrack()
            If Not track.Contains(location) Then Return False

            Dim thumb = GetScrollbarThumb(track)
            scrollbarDragging = True
            pointerDown = False
            pointerDragged = False
            pressedIndex = -1
            Capture = True
            If Not thumb.IsEmpty AndAlso thumb.Contains(location) Then
                scrollbarDragOffset = location.Y - thumb.Top
            Else
                scrollbarDragOffset = If(thumb.IsEmpty, 0, thumb.Height \ 2)
                ScrollFromScrollbar(location.Y)
            End If
            Invalidate()
            Return True
        End Function

        ''' <summary>
        ''' Reverses GetScrollbarThumb by clamping the thumb top into the track and mapping it to
        ''' 0..MaxScroll. Example: travel 148, pointer at 150 with a grab offset of 74 gives a top
        ''' of 76, a ratio of (76 - 2) / 148 = 0.5, and ScrollTo(150).
        ''' </summary>
        Private Sub ScrollFromScrollbar(pointerY As Integer)
            Dim track = GetScrollbarTrack()
            Dim thumb = GetScrollbarThumb(track)
            If track.Height <= 0 OrElse thumb.Height <= 0 Then Return
            Dim travel = Math.Max(1, track.Height - thumb.Height)
            Dim thumbY = Math.Max(track.Top, Math.Min(track.Bottom - thumb.Height, pointerY - scrollbarDragOffset))
            Dim ratio = (thumbY - track.Top) / CDbl(travel)
            ScrollTo(CInt(MaxScroll() * ratio))
        End Sub

        ''' <summary>
        ''' Selected cards get blue fill and border. Pressed darkens the fill 5% toward black;
        ''' otherwise hover lightens it 14% toward white. The name sits 9 px down, and the count
        ''' line sits 30 px down only when ItemCount is positive.
        ''' </summary>
        Private Sub DrawCategoryCard(g As Graphics, rect As Rectangle, category As ModernPosCategoryModel, index As Integer)
            If category Is Nothing Then Return
            Dim selected = index = selectedIndex
            Dim fill = If(selected, Color.FromArgb(235, 243, 255), Color.FromArgb(248, 250, 252))
            Dim border = If(selected, Color.FromArgb(96, 165, 250), Color.FromArgb(224, 231, 240))
            If index = pressedIndex Then
                fill = Blend(fill, Color.Black, 0.05F)
            ElseIf index = hoverIndex Then
                fill = Blend(fill, Color.White, 0.14F)
            End If

            Using path = ModernUiPath.CreateRoundedRectangle(rect, 8)
                Using brush = New SolidBrush(fill)
                    g.FillPath(brush, path)
                End Using
                Using pen = New Pen(border, If(selected, 1.5F, 1F))
                    g.DrawPath(pen, path)
                End Using
            End Using

            Dim textColor = If(selected, Color.FromArgb(22, 78, 178), Color.FromArgb(15, 23, 42))
            ' Fonts are created and disposed for each card on every paint.
            Using font = New Font("Segoe UI", 9.2F, FontStyle.Bold)
                Dim textRect = New Rectangle(rect.Left + 16, rect.Top + 9, Math.Max(1, rect.Width - 32), 22)
                TextRenderer.DrawText(g, category.DisplayName, font,
                                      textRect, textColor,
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            End Using

            If category.ItemCount > 0 Then
                Using countFont = New Font("Segoe UI", 8.4F, FontStyle.Bold)
                    Dim countRect = New Rectangle(rect.Left + 16, rect.Top + 30, Math.Max(1, rect.Width - 32), 18)
                    ' N0 adds the current culture's thousands separators with no decimals.
                    TextRenderer.DrawText(g, category.ItemCount.ToString("N0") & " items", countFont,
                                          countRect, textColor,
                                          TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                End Using
            End If

            ' The inner focus ring appears only when the control has focus, marking the keyboard
            ' position.
            If Focused AndAlso selected Then
                Dim focusRect = Rectangle.Inflate(rect, -3, -3)
                Using focusPath = ModernUiPath.CreateRoundedRectangle(focusRect, 6)
                    Using focusPen = New Pen(Color.FromArgb(37, 99, 235), 1.2F)
                        g.DrawPath(focusPen, focusPath)
                    End Using
                End Using
            End If
        End Sub

        Private Sub DrawScrollbar(g As Graphics)
            If Not NeedsScroll() Then Return
            Dim track = GetScrollbarTrack()
            If track.Width <= 0 OrElse track.Height <= 0 Then Return

            ' The track is drawn only when the content overflows the viewport.
            Using trackPath = ModernUiPath.CreateRoundedRectangle(track, Math.Max(4, track.Width \ 2))
                Using trackBrush = New SolidBrush(Color.FromArgb(237, 242, 247))
                    g.FillPath(trackBrush, trackPath)
                End Using
            End Using

            Dim thumb = GetScrollbarThumb(track)
            If thumb.IsEmpty Then Return

            ' The thumb darkens during both a scrollbar drag and a content drag.
            Dim fill = If(scrollbarDragging OrElse pointerDragged,
                          Color.FromArgb(100, 116, 139),
                          Color.FromArgb(148, 163, 184))
            Using thumbPath = ModernUiPath.CreateRoundedRectangle(thumb, Math.Max(4, thumb.Width \ 2))
                Using thumbBrush = New SolidBrush(fill)
                    g.FillPath(thumbBrush, thumbPath)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Mixes each channel linearly and keeps the base alpha. Example: red 235 blended 0.05
        ''' toward black gives 235 * 0.95 = 223.25, stored as 223.
        ''' </summary>
        Private Shared Function Blend(baseColor As Color, overlay As Color, amount As Single) As Color
            Dim ratio = Math.Max(0F, Math.Min(1F, amount))
            Dim inverse = 1F - ratio
            Return Color.FromArgb(CInt(baseColor.A),
                                  CInt(baseColor.R * inverse + overlay.R * ratio),
                                  CInt(baseColor.G * inverse + overlay.G * ratio),
                                  CInt(baseColor.B * inverse + overlay.B * ratio))
        End Function
    End Class
End Namespace
