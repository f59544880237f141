' A touch-oriented WinForms control that lays catalog tiles out in a grid, paints them itself, and
' raises an event when a command or product tile is accepted. LoadTiles fills the tile list, and
' RebuildLayout turns it into a parallel list of rectangles in unscrolled content coordinates.
' Painting and hit testing shift those rectangles by scrollOffset, which every scroll path (wheel,
' finger drag, custom scrollbar, keyboard) sets through ScrollTo so it stays clamped. The pointer
' and scrollbar fields track one press at a time, and a tile is accepted only when it is released
' on the same tile without a drag. Product images are resolved lazily while painting, cached by
' key, and remembered as missing when no source yields one.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Controls
    Public Class ModernProductCatalogControl
        Inherits Control

        ''' <summary>
        ''' Raised by AcceptTile for Command tiles, carrying the tile's Command value.
        ''' </summary>
        Public Event CommandRequested(sender As Object, command As PosCommandKind)
        ''' <summary>
        ''' Raised by AcceptTile for ProductGroup tiles; Status and EmptyState tiles raise neither
        ''' event.
        ''' </summary>
        Public Event ProductTileRequested(sender As Object, tile As ModernPosCatalogTileModel)

        ''' <summary>
        ''' Non-null tile models in display order; an index into this list is also the index into
        ''' tileBounds.
        ''' </summary>
        Private ReadOnly tiles As New List(Of ModernPosCatalogTileModel)
        ''' <summary>
        ''' One rectangle per tile, in content coordinates before scrolling; OnPaint rebuilds it
        ''' when its count no longer matches tiles.
        ''' </summary>
        Private ReadOnly tileBounds As New List(Of Rectangle)
        ''' <summary>
        ''' Case-insensitive cache keyed "raw:code:hash" or "file:path"; the control owns every
        ''' image here and disposes them in Dispose.
        ''' </summary>
        Private ReadOnly imageCache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' Negative cache keyed "item:code:barcode", so an item with no image does not probe the
        ''' disk on every paint; entries are cleared only on disposal.
        ''' </summary>
        Private ReadOnly missingImageKeys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>
        ''' -1 means no tile; hoverIndex follows the mouse, selectedIndex drives keyboard navigation
        ''' and the focus ring, pressedIndex lasts only while a press is active.
        ''' </summary>
        Private hoverIndex As Integer = -1
        Private selectedIndex As Integer = -1
        Private pressedIndex As Integer = -1
        ''' <summary>
        ''' Pixels scrolled from the top, kept within 0..MaxScroll by ScrollTo.
        ''' </summary>
        Private scrollOffset As Integer
        ''' <summary>
        ''' Total laid-out height including top and bottom padding, set by RebuildLayout and used
        ''' for scroll limits and thumb size.
        ''' </summary>
        Private contentHeight As Integer
        ''' <summary>
        ''' Tiles per row from the last layout; Up/Down and PageUp/PageDown move the selection by
        ''' multiples of it.
        ''' </summary>
        Private columnCount As Integer = 1

        ''' <summary>
        ''' Set on a left press outside the scrollbar; together with the next three fields it is the
        ''' baseline for finger-drag scrolling.
        ''' </summary>
        Private pointerDown As Boolean
        ''' <summary>
        ''' Becomes True once vertical movement passes TouchScrollThreshold and stays True until
        ''' release, so that press can no longer accept a tile.
        ''' </summary>
        Private pointerDragged As Boolean
        Private pointerStart As Point
        Private pointerStartScroll As Integer
        ''' <summary>
        ''' True while the scrollbar thumb is being dragged; scrollbarDragOffset is the distance
        ''' from the thumb top to the pointer, so the thumb does not jump under the finger.
        ''' </summary>
        Private scrollbarDragging As Boolean
        Private scrollbarDragOffset As Integer

        ''' <summary>
        ''' Drives the column count only; the width actually drawn is fitted to the space and
        ''' clamped to MinimumTileWidth..MaximumTileWidth.
        ''' </summary>
        Public Property PreferredTileWidth As Integer = 142

        Public Property MinimumTileWidth As Integer = 124

        Public Property MaximumTileWidth As Integer = 190

        Public Property TileHeight As Integer = 82

        Public Property TileGap As Integer = 8

        Public Property ScrollBarWidth As Integer = 18

        ''' <summary>
        ''' Width withheld from the right side of the tile area, where the scrollbar track is drawn
        ''' (track 18 wide plus a 2 px margin by default).
        ''' </summary>
        Public Property ScrollBarReserve As Integer = 24

        ''' <summary>
        ''' Vertical pixels a press may move before it turns into drag scrolling.
        ''' </summary>
        Public Property TouchScrollThreshold As Integer = 7

        ''' <summary>
        ''' Pixels scrolled per wheel event; only the sign of the wheel delta is used, not its size.
        ''' </summary>
        Public Property WheelScrollAmount As Integer = 88

        Public Sub New()
            ' All drawing happens in OnPaint with double buffering; ResizeRedraw repaints on
            ' resize, and SupportsTransparentBackColor is required for the Transparent BackColor
            ' set below.
            DoubleBuffered = True
            SetStyle(ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or
                     ControlStyles.SupportsTransparentBackColor Or
                     ControlStyles.UserPaint, True)
            UpdateStyles()

            ' Lets the control take keyboard focus so the arrow, paging and Enter keys reach
            ' OnKeyDown.
            TabStop = True
            BackColor = Color.Transparent
            AccessibleName = "Products and actions"
            AccessibleDescription = "Touch product catalog with item images and keyboard navigation"
            AccessibleRole = AccessibleRole.List
        End Sub

        ''' <summary>
        ''' Cached images are Bitmap copies made by the loader methods, so the control disposes them
        ''' itself.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                For Each cachedImage In imageCache.Values
                    cachedImage?.Dispose()
                Next

                imageCache.Clear()
                missingImageKeys.Clear()
            End If

            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Replaces the contents; a Nothing source gives an empty grid and Nothing entries are
        ''' dropped. Scroll and pointer state reset, and the selection moves to the first Command or
        ''' ProductGroup tile, or -1 if there is none.
        ''' </summary>
        Public Sub LoadTiles(sourceTiles As IEnumerable(Of ModernPosCatalogTileModel))
            tiles.Clear()

            If sourceTiles IsNot Nothing Then
                For Each tile In sourceTiles
                    If tile IsNot Nothing Then tiles.Add(tile)
                Next
            End If

            scrollOffset = 0
            hoverIndex = -1
            pressedIndex = -1
            selectedIndex = FirstInteractiveIndex()
            ' Layout is rebuilt before repainting so tileBounds matches the new list; the ScrollTo
            ' inside it re-clamps the offset.
            RebuildLayout()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' A new width can change the column count and tile width, and a new height changes
            ' MaxScroll, so the layout is rebuilt on every resize.
            RebuildLayout()
            Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            ' Restores a selection if none exists; the repaint is needed because the focus ring is
            ' drawn only while Focused.
            If selectedIndex < 0 Then selectedIndex = FirstInteractiveIndex()
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            ' Clears the pressed shading so a tile does not stay darkened once focus moves away.
            pressedIndex = -1
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ' Nothing happens when all content fits.
            If Not NeedsScroll() Then Return

            ' A positive delta (wheel away from the user) scrolls toward the top. Example: offset
            ' 100, wheel toward the user, gives ScrollTo(188), clamped to MaxScroll.
            Dim direction As Integer = If(e.Delta > 0, -1, 1)
            ScrollTo(scrollOffset + (direction * WheelScrollAmount))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return

            ' Takes focus on touch so keyboard navigation and the focus ring work afterwards.
            Focus()

            ' The scrollbar gets first claim on the press; if it takes it, no tile press starts.
            If BeginScrollbarDrag(e.Location) Then Return

            pointerDown = True
            pointerDragged = False
            pointerStart = e.Location
            pointerStartScroll = scrollOffset
            ' Pressing any tile, including a Status or EmptyState tile, moves the selection there;
            ' a press in a gap leaves it unchanged.
            pressedIndex = HitTestTile(e.Location)
            If pressedIndex >= 0 Then selectedIndex = pressedIndex

            ' Capture keeps move and up events arriving even if the pointer leaves the control
            ' during the drag.
            Capture = True
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)

            ' Order matters: a scrollbar drag wins over finger dragging, which wins over hover
            ' tracking.
            If scrollbarDragging Then
                ScrollFromScrollbar(e.Location.Y)
                Return
            End If

            If pointerDown Then
                Dim deltaY As Integer = e.Location.Y - pointerStart.Y
                ' Example: press at y=200 with offset 0, move to y=150; delta -50 exceeds 7, so
                ' ScrollTo(50) and the content follows the finger upward.
                If pointerDragged OrElse Math.Abs(deltaY) > TouchScrollThreshold Then
                    pointerDragged = True
                    pressedIndex = -1
                    ScrollTo(pointerStartScroll - deltaY)
                    Return
                End If
            End If

            ' Repaints only when the hovered tile actually changes, avoiding a repaint on every
            ' mouse move.
            Dim nextHover As Integer = HitTestTile(e.Location)
            If nextHover <> hoverIndex Then
                hoverIndex = nextHover
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)

            ' A scrollbar drag never accepts a tile; it only ends the drag.
            If scrollbarDragging Then
                EndPointerWork()
                Return
            End If

            Dim clickedIndex As Integer = HitTestTile(e.Location)
            ' Accepts only a press that started in this control, did not become a drag, and was
            ' released on the very tile it was pressed on.
            Dim shouldAccept As Boolean =
                pointerDown AndAlso
                Not pointerDragged AndAlso
                clickedIndex >= 0 AndAlso
                clickedIndex = pressedIndex

            ' Pointer state and capture are released before the event is raised, so handlers see
            ' the control idle.
            EndPointerWork()

            If shouldAccept Then
                selectedIndex = clickedIndex
                AcceptTile(clickedIndex)
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            ' Hover is cleared only if the cursor is really outside the client area; pressed state
            ' survives while a press or scrollbar drag is active, because capture still routes the
            ' release here.
            If Not ClientRectangle.Contains(PointToClient(MousePosition)) Then
                hoverIndex = -1
                If Not pointerDown AndAlso Not scrollbarDragging Then
                    pressedIndex = -1
                End If
                Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Left/Right step one tile, Up/Down step one row, PageUp/PageDown step a screenful of
        ''' rows. Example: 4 columns and a height of 450 give VisibleRows 5, so PageDown moves the
        ''' selection 20 tiles ahead.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If e Is Nothing Then Return

            Select Case e.KeyCode
                Case Keys.Right
                    MoveSelection(1)
                    e.Handled = True
                Case Keys.Left
                    MoveSelection(-1)
                    e.Handled = True
                Case Keys.Down
                    MoveSelection(Math.Max(1, columnCount))
                    e.Handled = True
                Case Keys.Up
                    MoveSelection(-Math.Max(1, columnCount))
                    e.Handled = True
                Case Keys.PageDown
                    MoveSelection(Math.Max(1, columnCount) * Math.Max(1, VisibleRows()))
                    e.Handled = True
                Case Keys.PageUp
                    MoveSelection(-Math.Max(1, columnCount) * Math.Max(1, VisibleRows()))
                    e.Handled = True
                Case Keys.Home
                    ' Home and End jump to the first or last interactive tile, skipping Status and
                    ' EmptyState tiles.
                    selectedIndex = FirstInteractiveIndex()
                    EnsureSelectedVisible()
                    Invalidate()
                    e.Handled = True
                Case Keys.End
                    selectedIndex = LastInteractiveIndex()
                    EnsureSelectedVisible()
                    Invalidate()
                    e.Handled = True
                Case Keys.Enter, Keys.Space
                    ' Enter and Space accept the selected tile; SuppressKeyPress stops the
                    ' matching KeyPress, such as the space character, from following.
                    If selectedIndex >= 0 Then AcceptTile(selectedIndex)
                    e.Handled = True
                    e.SuppressKeyPress = True
            End Select

            ' The base call comes last, so KeyDown subscribers see Handled already set for the
            ' keys used here.
            MyBase.OnKeyDown(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            ' The transparent, user-painted control clears to the parent's resolved background,
            ' with a fixed colour as fallback.
            g.Clear(ModernUiPath.ResolveBackColor(Parent, Color.FromArgb(244, 247, 251)))

            ' Keeps tileBounds indexable for every tile even if a layout pass was missed.
            If tileBounds.Count <> tiles.Count Then RebuildLayout()

            For i As Integer = 0 To tiles.Count - 1
                Dim rect As Rectangle = tileBounds(i)
                rect.Offset(0, -scrollOffset)
                ' Tiles wholly above or below the visible area are skipped.
                If rect.Bottom < 0 OrElse rect.Top > ClientSize.Height Then Continue For
                DrawTile(g, rect, tiles(i), i)
            Next

            ' Drawn last so the scrollbar sits on top of any tile that reaches under it.
            DrawScrollbar(g)
        End Sub

        ''' <summary>
        ''' Out-of-range indexes are ignored, and only Command and ProductGroup tiles raise an
        ''' event.
        ''' </summary>
        Private Sub AcceptTile(index As Integer)
            If index < 0 OrElse index >= tiles.Count Then Return

            Dim tile As ModernPosCatalogTileModel = tiles(index)
            If tile Is Nothing Then Return

            Select Case tile.Kind
                Case ModernPosCatalogTileKind.Command
                    RaiseEvent CommandRequested(Me, tile.Command)
                Case ModernPosCatalogTileKind.ProductGroup
                    RaiseEvent ProductTileRequested(Me, tile)
            End Select
        End Sub

        ''' <summary>
        ''' The target is clamped into the list, then walked further in the direction of travel past
        ''' non-interactive tiles. If the walk runs off either end, the selection stays put.
        ''' Example: 10 tiles, selection 8, delta +4 clamps to 9; if tile 9 is a Status tile, the
        ''' walk reaches 10 and nothing changes.
        ''' </summary>
        Private Sub MoveSelection(delta As Integer)
            If tiles.Count = 0 Then Return

            If selectedIndex < 0 Then selectedIndex = FirstInteractiveIndex()
            If selectedIndex < 0 Then Return

            Dim nextIndex As Integer = Math.Max(0, Math.Min(tiles.Count - 1, selectedIndex + delta))
            Dim direction As Integer = If(delta < 0, -1, 1)

            While nextIndex >= 0 AndAlso nextIndex < tiles.Count AndAlso Not IsInteractiveTile(nextIndex)
                nextIndex += direction
            End While

            If nextIndex >= 0 AndAlso nextIndex < tiles.Count Then
                selectedIndex = nextIndex
                EnsureSelectedVisible()
                Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Returns -1 when no tile is interactive; LoadTiles, OnGotFocus and MoveSelection treat
        ''' that as "no selection".
        ''' </summary>
        Private Function FirstInteractiveIndex() As Integer
            For i As Integer = 0 To tiles.Count - 1
                If IsInteractiveTile(i) Then Return i
            Next
            Return -1
        End Function

        Private Function LastInteractiveIndex() As Integer
            For i As Integer = tiles.Count - 1 To 0 Step -1
                If IsInteractiveTile(i) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Only Command and ProductGroup tiles count as interactive; Status, EmptyState and any
        ''' other kind are skipped by keyboard navigation.
        ''' </summary>
        Private Function IsInteractiveTile(index As Integer) As Boolean
            If index < 0 OrElse index >= tiles.Count Then Return False

            Dim tile As ModernPosCatalogTileModel = tiles(index)
            If tile Is Nothing Then Return False

            Return tile.Kind = ModernPosCatalogTileKind.Command OrElse
                   tile.Kind = ModernPosCatalogTileKind.ProductGroup
        End Function

        ''' <summary>
        ''' Whole rows that fit in the client height, at least 1; used only for paging.
        ''' </summary>
        Private Function VisibleRows() As Integer
            Return Math.Max(1, CInt(Math.Floor(ClientSize.Height / Math.Max(1, TileHeight + TileGap))))
        End Function

        ''' <summary>
        ''' Scrolls just enough to show the selected tile with a TileGap margin. Example: a tile
        ''' from 370 to 452 with offset 0 and height 400 gives visibleBottom 392, so ScrollTo(452 -
        ''' 400 + 8) = 60.
        ''' </summary>
        Private Sub EnsureSelectedVisible()
            If selectedIndex < 0 OrElse selectedIndex >= tileBounds.Count Then Return

            Dim rect As Rectangle = tileBounds(selectedIndex)
            Dim visibleTop As Integer = scrollOffset + TileGap
            Dim visibleBottom As Integer = scrollOffset + ClientSize.Height - TileGap

            If rect.Top < visibleTop Then
                ScrollTo(rect.Top - TileGap)
            ElseIf rect.Bottom > visibleBottom Then
                ScrollTo(rect.Bottom - ClientSize.Height + TileGap)
            End If
        End Sub

        ''' <summary>
        ''' Lays tiles out row-major from (0, 4). Example: client width 640 gives usable width 616,
        ''' gap 8 and 4 columns, so tile width is floor((616 - 3*8) / 4) = 148, inside 124..190. The
        ''' gap is never below 4 px.
        ''' </summary>
        Private Sub RebuildLayout()
            tileBounds.Clear()
            columnCount = ResolveColumnCount()

            Dim usableWidth As Integer = Math.Max(1, ClientSize.Width - ScrollBarReserve)
            Dim gap As Integer = Math.Max(4, TileGap)
            Dim calculatedTileWidth As Integer = CInt(Math.Floor((usableWidth - ((columnCount - 1) * gap)) / columnCount))
            calculatedTileWidth = Math.Max(MinimumTileWidth, Math.Min(MaximumTileWidth, calculatedTileWidth))

            Dim startX As Integer = 0
            Dim startY As Integer = 4

            For i As Integer = 0 To tiles.Count - 1
                Dim row As Integer = i \ columnCount
                Dim column As Integer = i Mod columnCount
                Dim x As Integer = startX + column * (calculatedTileWidth + gap)
                Dim y As Integer = startY + row * (TileHeight + gap)
                tileBounds.Add(New Rectangle(x, y, calculatedTileWidth, TileHeight))
            Next

            ' Example: 10 tiles in 4 columns gives 3 rows, so contentHeight = 4 + 3*(82 + 8) + 4 =
            ' 278.
            Dim rowCount As Integer = If(tiles.Count = 0, 0, CInt(Math.Ceiling(tiles.Count / CDbl(columnCount))))
            contentHeight = startY + (rowCount * (TileHeight + gap)) + 4
            ' Re-clamps the offset to the new MaxScroll without invalidating; the callers
            ' invalidate themselves.
            ScrollTo(scrollOffset, False)
        End Sub

        ''' <summary>
        ''' n tiles of width w with n-1 gaps g fit when n*w + (n-1)*g &lt;= usable, that is when n
        ''' &lt;= (usable + g)/(w + g). Example: (616 + 8)/(142 + 8) = 4.16, so 4 columns. The
        ''' preferred width is never taken below MinimumTileWidth.
        ''' </summary>
        Private Function ResolveColumnCount() As Integer
            Dim usableWidth As Integer = Math.Max(1, ClientSize.Width - ScrollBarReserve)
            Dim gap As Integer = Math.Max(4, TileGap)
            Dim preferredWidth As Integer = Math.Max(MinimumTileWidth, PreferredTileWidth)
            Return Math.Max(1, CInt(Math.Floor((usableWidth + gap) / CDbl(preferredWidth + gap))))
        End Function

        ''' <summary>
        ''' Shifts each rectangle into client coordinates before testing; returns -1 for gaps and
        ''' empty space. Non-interactive tiles are hit too.
        ''' </summary>
        Private Function HitTestTile(pointLocation As Point) As Integer
            For i As Integer = 0 To tileBounds.Count - 1
                Dim rect As Rectangle = tileBounds(i)
                rect.Offset(0, -scrollOffset)
                If rect.Contains(pointLocation) Then Return i
            Next
            Return -1
        End Function

        Private Function NeedsScroll() As Boolean
            Return contentHeight > ClientSize.Height
        End Function

        ''' <summary>
        ''' Zero when content fits, so ScrollTo then pins the offset at 0.
        ''' </summary>
        Private Function MaxScroll() As Integer
            Return Math.Max(0, contentHeight - ClientSize.Height)
        End Function

        Private Sub ScrollTo(value As Integer)
            ScrollTo(value, True)
        End Sub

        ''' <summary>
        ''' Clamps to 0..MaxScroll and returns early when the value is unchanged, so a redundant
        ''' scroll does not repaint.
        ''' </summary>
        Private Sub ScrollTo(value As Integer, repaint As Boolean)
            Dim nextValue As Integer = Math.Max(0, Math.Min(MaxScroll(), value))
            If scrollOffset = nextValue Then Return

            scrollOffset = nextValue
            If repaint Then Invalidate()
        End Sub

        ''' <summary>
        ''' Shared end of both press kinds: clears every press and drag flag, releases capture and
        ''' repaints to drop pressed shading.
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
        ''' A track along the right edge with a 2 px margin and a width of at least 12. The default
        ''' width of 18 puts it at x = ClientSize.Width - 20.
        ''' </summary>
        Private Function GetScrollbarTrack() As Rectangle
            Dim trackWidth As Integer = Math.Max(12, ScrollBarWidth)
            Dim trackMargin As Integer = 2
            Return New Rectangle(ClientSize.Width - trackWidth - trackMargin,
                                 trackMargin,
                                 trackWidth,
                                 Math.Max(0, ClientSize.Height - trackMargin * 2))
        End Function

        ''' <summary>
        ''' Thumb height follows the visible fraction, at least 48 and at most the track; its top
        ''' maps scrollOffset/MaxScroll onto the travel. Example: client 400, content 1000, track
        ''' 396 gives height 158 and travel 238; offset 300 of 600 puts the top at 2 + 119 = 121.
        ''' </summary>
        Private Function GetScrollbarThumb(track As Rectangle) As Rectangle
            If Not NeedsScroll() OrElse track.Height <= 0 Then Return Rectangle.Empty

            Dim thumbHeight As Integer = Math.Max(48,
                                                  CInt(Math.Round(track.Height * (ClientSize.Height / CDbl(Math.Max(ClientSize.Height + 1, contentHeight))))))
            thumbHeight = Math.Min(track.Height, thumbHeight)

            Dim thumbTravel As Integer = Math.Max(1, track.Height - thumbHeight)
            Dim ratio As Double = scrollOffset / CDbl(Math.Max(1, MaxScroll()))
            Dim thumbTop As Integer = track.Top + CInt(Math.Round(thumbTravel * ratio))
            Return New Rectangle(track.Left + 4, thumbTop, Math.Max(6, track.Width - 8), thumbHeight)
        End Function

        ''' <summary>
        ''' Runs only when scrolling is needed and the press lands in the track. Grabbing the thumb
        ''' keeps the grip point; pressing elsewhere centres the thumb on the pointer and scrolls at
        ''' once. Tile press state is cleared so this press cannot accept a tile.
        ''' </summary>
        Private Function BeginScrollbarDrag(pointerLocation As Point) As Boolean
            If Not NeedsScroll() Then Return False

            Dim track As Rectangle = GetScrollbarTrack()
            If Not track.Contains(pointerLocation) Then Return False

            Dim thumb As Rectangle = GetScrollbarThumb(track)
            scrollbarDragging = True
            pointerDown = False
            pointerDragged = False
            pressedIndex = -1
            Capture = True

            If Not thumb.IsEmpty AndAlso thumb.Contains(pointerLocation) Then
                scrollbarDragOffset = pointerLocation.Y - thumb.Top
            Else
                scrollbarDragOffset = If(thumb.IsEmpty, 0, thumb.Height \ 2)
                ScrollFromScrollbar(pointerLocation.Y)
            End If

            Invalidate()
            Return True
        End Function

        ''' <summary>
        ''' Inverse of GetScrollbarThumb: thumb top = pointer minus grip, clamped to the track, then
        ''' scaled onto MaxScroll. Example: pointer 200 with grip 79 gives top 121, ratio (121 -
        ''' 2)/238 = 0.5, offset 300 of 600.
        ''' </summary>
        Private Sub ScrollFromScrollbar(pointerY As Integer)
            Dim track As Rectangle = GetScrollbarTrack()
            Dim thumb As Rectangle = GetScrollbarThumb(track)
            If track.Height <= 0 OrElse thumb.Height <= 0 Then Return

            Dim thumbTravel As Integer = Math.Max(1, track.Height - thumb.Height)
            Dim thumbTop As Integer = Math.Max(track.Top,
                                               Math.Min(track.Bottom - thumb.Height,
                                                        pointerY - scrollbarDragOffset))
            Dim ratio As Double = (thumbTop - track.Top) / CDbl(thumbTravel)
            ScrollTo(CInt(Math.Round(MaxScroll() * ratio)))
        End Sub

        ''' <summary>
        ''' Any kind other than Command, Status or EmptyState, ProductGroup included, is drawn as a
        ''' product tile.
        ''' </summary>
        Private Sub DrawTile(g As Graphics, rect As Rectangle, tile As ModernPosCatalogTileModel, index As Integer)
            If tile Is Nothing Then Return

            Select Case tile.Kind
                Case ModernPosCatalogTileKind.Command
                    DrawCommandTile(g, rect, tile, index)
                Case ModernPosCatalogTileKind.Status
                    DrawStatusTile(g, rect, tile)
                Case ModernPosCatalogTileKind.EmptyState
                    DrawEmptyTile(g, rect, tile)
                Case Else
                    DrawProductTile(g, rect, tile, index)
            End Select
        End Sub

        Private Sub DrawCommandTile(g As Graphics, rect As Rectangle, tile As ModernPosCatalogTileModel, index As Integer)
            ' The Accent flag selects the fill, border and text colours; the title and subtitle
            ' are each centred in their own band.
            Dim fill As Color = If(tile.Accent, Color.FromArgb(235, 243, 255), Color.FromArgb(248, 250, 252))
            Dim border As Color = If(tile.Accent, Color.FromArgb(191, 219, 254), Color.FromArgb(224, 231, 240))
            DrawTileShell(g, rect, fill, border, index)

            Using titleFont As New Font("Segoe UI", 9.3F, FontStyle.Bold)
                Dim titleRect As New Rectangle(rect.Left + 10, rect.Top + 18, rect.Width - 20, 24)
                TextRenderer.DrawText(g, tile.Title, titleFont, titleRect, If(tile.Accent, Color.FromArgb(22, 78, 178), Color.FromArgb(15, 23, 42)), CenterFlags())
            End Using

            Using subtitleFont As New Font("Segoe UI", 8.6F, FontStyle.Bold)
                Dim subtitleRect As New Rectangle(rect.Left + 10, rect.Top + 42, rect.Width - 20, 22)
                TextRenderer.DrawText(g, tile.Subtitle, subtitleFont, subtitleRect, If(tile.Accent, Color.FromArgb(22, 78, 178), Color.FromArgb(15, 23, 42)), CenterFlags())
            End Using
        End Sub

        ''' <summary>
        ''' Border colour priority is grouped, then price entry required, then default. An ungrouped
        ''' tile with DetailText gets a price line at the bottom, and the title area shrinks to make
        ''' room.
        ''' </summary>
        Private Sub DrawProductTile(g As Graphics, rect As Rectangle, tile As ModernPosCatalogTileModel, index As Integer)
            Dim item As ModernPosItemModel = tile.PrimaryItem
            Dim requiresPrice As Boolean = item IsNot Nothing AndAlso item.RequiresPriceEntry
            Dim grouped As Boolean = tile.IsGrouped
            Dim fill As Color = Color.White
            Dim border As Color = If(grouped, Color.FromArgb(191, 219, 254), If(requiresPrice, Color.FromArgb(253, 230, 138), Color.FromArgb(224, 231, 240)))

            DrawTileShell(g, rect, fill, border, index)

            Dim showCornerPrice As Boolean = Not grouped AndAlso Not String.IsNullOrWhiteSpace(tile.DetailText)
            Dim imageMargin As Integer = 9
            Dim tileImage As Image = ResolveProductImage(tile)
            If tileImage IsNot Nothing Then
                ' At the default tile height of 82, both branches compute 26 or 8, so the 44
                ' minimum applies; the image grows to at most 58 only on taller tiles.
                Dim imageHeight As Integer = Math.Max(44, Math.Min(58, rect.Height - imageMargin * 2 - If(showCornerPrice, 56, 38)))
                Dim imageRect As New Rectangle(rect.Left + imageMargin, rect.Top + imageMargin, Math.Max(1, rect.Width - imageMargin * 2), imageHeight)
                DrawProductImage(g, imageRect, tileImage)

                Dim titleBottom As Integer = If(showCornerPrice, rect.Bottom - 26, rect.Bottom - 8)
                Dim titleRect As New Rectangle(rect.Left + 8, imageRect.Bottom + 5, Math.Max(1, rect.Width - 16), Math.Max(22, titleBottom - imageRect.Bottom - 5))
                Using titleFont As New Font("Segoe UI", 8.9F, FontStyle.Bold)
                    TextRenderer.DrawText(g, tile.Title, titleFont, titleRect, Color.FromArgb(15, 23, 42), CenterWrapFlags())
                End Using
            Else
                ' In the no-image layout, titleBottom is a height measured from the tile top, not
                ' a coordinate.
                Dim titleBottom As Integer = If(showCornerPrice, rect.Height - 42, rect.Height - 16)
                Dim titleRect As New Rectangle(rect.Left + 10, rect.Top + 8, Math.Max(1, rect.Width - 20), Math.Max(24, titleBottom))
                Using titleFont As New Font("Segoe UI", 9.2F, FontStyle.Bold)
                    TextRenderer.DrawText(g, tile.Title, titleFont, titleRect, Color.FromArgb(15, 23, 42), CenterWrapFlags())
                End Using
            End If

            If showCornerPrice Then
                Using priceFont As New Font("Segoe UI", 8.7F, FontStyle.Bold)
                    Dim priceRect As New Rectangle(rect.Left + 8, rect.Bottom - 24, Math.Max(1, rect.Width - 16), 18)
                    TextRenderer.DrawText(g, tile.DetailText, priceFont, priceRect, Color.FromArgb(22, 78, 178), CenterFlags())
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Returns the first image that any item in the tile resolves, or Nothing.
        ''' </summary>
        Private Function ResolveProductImage(tile As ModernPosCatalogTileModel) As Image
            If tile Is Nothing OrElse tile.Items Is Nothing Then Return Nothing

            For Each item In tile.Items
                Dim itemImage As Image = ResolveProductImage(item)
                If itemImage IsNot Nothing Then Return itemImage
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Order: negative cache, then the source item's Img value, then a file found by code or
        ''' barcode. An exception while reading Img counts as no value. A raw value that fails to
        ''' load falls through to the file lookup.
        ''' </summary>
        Private Function ResolveProductImage(item As ModernPosItemModel) As Image
            If item Is Nothing Then Return Nothing

            Dim cacheKey As String = "item:" & item.Code & ":" & item.Barcode
            If missingImageKeys.Contains(cacheKey) Then Return Nothing

            Dim rawImage As Object = Nothing
            Try
                If item.SourceItem IsNot Nothing Then rawImage = item.SourceItem.Img
            Catch
                rawImage = Nothing
            End Try

            If rawImage IsNot Nothing AndAlso Not Convert.IsDBNull(rawImage) Then
                ' The key combines the item code with the raw object's hash code.
                Dim rawKey As String = "raw:" & item.Code & ":" & rawImage.GetHashCode().ToString()
                If imageCache.ContainsKey(rawKey) Then Return imageCache(rawKey)

                Dim loadedRaw As Image = LoadImageFromObject(rawImage)
                If loadedRaw IsNot Nothing Then
                    imageCache(rawKey) = loadedRaw
                    Return loadedRaw
                End If
            End If

            Dim imageFilePath As String = ResolveMenuImageFilePath(item)
            If String.IsNullOrWhiteSpace(imageFilePath) Then
                ' Only the file step records a miss; a later paint skips every lookup for this
                ' code/barcode pair.
                missingImageKeys.Add(cacheKey)
                Return Nothing
            End If

            Dim fileKey As String = "file:" & imageFilePath
            If imageCache.ContainsKey(fileKey) Then Return imageCache(fileKey)

            Dim loadedFile As Image = LoadImageFromFile(imageFilePath)
            ' Successes are cached by path, so items that resolve to the same file share one
            ' Bitmap.
            If loadedFile IsNot Nothing Then imageCache(fileKey) = loadedFile
            If loadedFile Is Nothing Then missingImageKeys.Add(cacheKey)
            Return loadedFile
        End Function

        ''' <summary>
        ''' Accepts an Image (copied into a new Bitmap the cache can own), a byte array, or a string
        ''' read as a file path if one exists and otherwise as base64. Any exception, such as
        ''' invalid base64, yields Nothing.
        ''' </summary>
        Private Shared Function LoadImageFromObject(rawImage As Object) As Image
            Try
                If rawImage Is Nothing OrElse Convert.IsDBNull(rawImage) Then Return Nothing
                If TypeOf rawImage Is Image Then Return New Bitmap(CType(rawImage, Image))
                If TypeOf rawImage Is Byte() Then Return LoadImageFromBytes(CType(rawImage, Byte()))

                Dim rawText As String = TryCast(rawImage, String)
                If Not String.IsNullOrWhiteSpace(rawText) Then
                    If File.Exists(rawText) Then
                        Return LoadImageFromFile(rawText)
                    End If

                    Dim normalized As String = NormalizeBase64ImageText(rawText)
                    If Not String.IsNullOrWhiteSpace(normalized) Then
                        Return LoadImageFromBytes(Convert.FromBase64String(normalized))
                    End If
                End If
            Catch
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' The decoded image is copied into a new Bitmap before the stream closes, because an image
        ''' from Image.FromStream needs its stream for its whole lifetime.
        ''' </summary>
        Private Shared Function LoadImageFromBytes(bytes As Byte()) As Image
            Try
                If bytes Is Nothing OrElse bytes.Length = 0 Then Return Nothing
                Using ms As New MemoryStream(bytes)
                    Using sourceImage As Image = Image.FromStream(ms)
                        Return New Bitmap(sourceImage)
                    End Using
                End Using
            Catch
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Image.FromFile keeps the file locked until the image is disposed; copying into a Bitmap
        ''' and disposing the source releases the lock.
        ''' </summary>
        Private Shared Function LoadImageFromFile(imageFilePath As String) As Image
            Try
                If String.IsNullOrWhiteSpace(imageFilePath) OrElse Not File.Exists(imageFilePath) Then Return Nothing
                Using sourceImage As Image = Image.FromFile(imageFilePath)
                    Return New Bitmap(sourceImage)
                End Using
            Catch
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Trims the text and removes a data URI header, so "data:image/png;base64,&lt;payload&gt;"
        ''' becomes "&lt;payload&gt;"; any other text is returned unchanged.
        ''' </summary>
        Private Shared Function NormalizeBase64ImageText(value As String) As String
            If String.IsNullOrWhiteSpace(value) Then Return ""

            Dim source As String = value.Trim()
            Dim commaIndex As Integer = source.IndexOf(","c)
            If source.StartsWith("data:image", StringComparison.OrdinalIgnoreCase) AndAlso commaIndex >= 0 Then
                source = source.Substring(commaIndex + 1)
            End If

            Return source
        End Function

        Private Shared Function ResolveMenuImageFilePath(item As ModernPosItemModel) As String
            If item Is Nothing Then Return ""

            ' Code is tried before Barcode; a Nothing value becomes an empty key, which the lookup
            ' skips.
            Dim candidateKeys As New List(Of String) From {If(item.Code, ""), If(item.Barcode, "")}
            For Each key In candidateKeys
                Dim imagePath As String = ResolveMenuImageFilePath(key)
                If Not String.IsNullOrWhiteSpace(imagePath) Then Return imagePath
            Next

            Return ""
        End Function

        ''' <summary>
        ''' A key that is an existing path is used as is. Otherwise it is sanitised and searched for
        ''' in MenuImages under the startup folder, first as the exact name and then with each
        ''' listed extension in order. Example: code "A/1" checks MenuImages\A_1, then A_1.png and
        ''' so on. IO errors give "".
        ''' </summary>
        Private Shared Function ResolveMenuImageFilePath(imageKey As String) As String
            Try
                If String.IsNullOrWhiteSpace(imageKey) Then Return ""
                If File.Exists(imageKey) Then Return imageKey

                Dim folder As String = Path.Combine(Application.StartupPath, "MenuImages")
                If Not Directory.Exists(folder) Then Return ""

                Dim safeName As String = SafeFileName(imageKey)
                If String.IsNullOrWhiteSpace(safeName) Then Return ""

                Dim candidate As String = Path.Combine(folder, safeName)
                If File.Exists(candidate) Then Return candidate

                Dim extensions() As String = {".png", ".jpg", ".jpeg", ".bmp", ".gif", ".webp", ".bin"}
                For Each extension In extensions
                    Dim withExtension As String = candidate & extension
                    If File.Exists(withExtension) Then Return withExtension
                Next
            Catch
            End Try

            Return ""
        End Function

        ''' <summary>
        ''' Trims, then replaces each character invalid in a file name with an underscore.
        ''' </summary>
        Private Shared Function SafeFileName(value As String) As String
            If String.IsNullOrWhiteSpace(value) Then Return ""

            Dim safe As String = value.Trim()
            For Each invalidChar In Path.GetInvalidFileNameChars()
                safe = safe.Replace(invalidChar, "_"c)
            Next

            Return safe
        End Function

        ''' <summary>
        ''' Fills and outlines a rounded frame, clips to a 1 px smaller rounded shape, draws the
        ''' cropped image, then redraws the border so it is not covered by the image.
        ''' </summary>
        Private Shared Sub DrawProductImage(g As Graphics, frameBounds As Rectangle, productImage As Image)
            If frameBounds.Width <= 0 OrElse frameBounds.Height <= 0 Then Return

            Using framePath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(frameBounds, 8)
                Using frameBrush As New SolidBrush(Color.FromArgb(241, 245, 249))
                    g.FillPath(frameBrush, framePath)
                End Using
                Using framePen As New Pen(Color.FromArgb(226, 232, 240))
                    g.DrawPath(framePen, framePath)
                End Using
            End Using

            Dim imageBounds As Rectangle = Rectangle.Inflate(frameBounds, -1, -1)
            Using clipBefore As Region = g.Clip.Clone()
                Try
                    Using imagePath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(imageBounds, 7)
                        g.SetClip(imagePath)
                        DrawImageCover(g, productImage, imageBounds)
                    End Using
                Finally
                    ' The previous clip is restored in Finally, so later tiles are not clipped
                    ' even if drawing throws.
                    g.SetClip(clipBefore, CombineMode.Replace)
                End Try
            End Using

            Using borderPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(frameBounds, 8)
                Using borderPen As New Pen(Color.FromArgb(226, 232, 240))
                    g.DrawPath(borderPen, borderPath)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Centre crop: the larger scale ratio makes the image cover the target, and the source
        ''' rectangle is the target size divided by that scale, centred. Example: target 100x50 and
        ''' image 400x400 give scale 0.25, so the source is 400x200 at (0, 100).
        ''' </summary>
        Private Shared Sub DrawImageCover(g As Graphics, coverImage As Image, targetBounds As Rectangle)
            If coverImage Is Nothing OrElse targetBounds.Width <= 0 OrElse targetBounds.Height <= 0 OrElse coverImage.Width <= 0 OrElse coverImage.Height <= 0 Then Return

            Dim coverScale As Single = Math.Max(targetBounds.Width / CSng(coverImage.Width), targetBounds.Height / CSng(coverImage.Height))
            If coverScale <= 0 Then Return

            Dim sourceWidth As Integer = Math.Max(1, CInt(Math.Round(targetBounds.Width / coverScale)))
            Dim sourceHeight As Integer = Math.Max(1, CInt(Math.Round(targetBounds.Height / coverScale)))
            Dim sourceX As Integer = Math.Max(0, (coverImage.Width - sourceWidth) \ 2)
            Dim sourceY As Integer = Math.Max(0, (coverImage.Height - sourceHeight) \ 2)

            ' Rounding can push the source rectangle a pixel past the image edge, so it is trimmed
            ' back.
            If sourceX + sourceWidth > coverImage.Width Then sourceWidth = coverImage.Width - sourceX
            If sourceY + sourceHeight > coverImage.Height Then sourceHeight = coverImage.Height - sourceY

            g.DrawImage(coverImage, targetBounds, New Rectangle(sourceX, sourceY, sourceWidth, sourceHeight), GraphicsUnit.Pixel)
        End Sub

        Private Sub DrawStatusTile(g As Graphics, rect As Rectangle, tile As ModernPosCatalogTileModel)
            ' Index -1 gives this tile no hover, pressed or focus shading.
            DrawTileShell(g, rect, Color.FromArgb(255, 247, 237), Color.FromArgb(253, 230, 138), -1)

            Using titleFont As New Font("Segoe UI", 8.8F, FontStyle.Bold)
                Dim titleRect As New Rectangle(rect.Left + 12, rect.Top + 12, rect.Width - 24, 22)
                TextRenderer.DrawText(g, tile.Title, titleFont, titleRect, Color.FromArgb(146, 64, 14), TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter)
            End Using

            Using subtitleFont As New Font("Segoe UI", 7.8F, FontStyle.Bold)
                Dim subtitleRect As New Rectangle(rect.Left + 12, rect.Top + 36, rect.Width - 24, 34)
                TextRenderer.DrawText(g, tile.Subtitle, subtitleFont, subtitleRect, Color.FromArgb(146, 64, 14), TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak)
            End Using
        End Sub

        Private Sub DrawEmptyTile(g As Graphics, rect As Rectangle, tile As ModernPosCatalogTileModel)
            DrawTileShell(g, rect, Color.FromArgb(235, 243, 255), Color.FromArgb(191, 219, 254), -1)

            Using titleFont As New Font("Segoe UI", 9.2F, FontStyle.Bold)
                Dim titleRect As New Rectangle(rect.Left + 12, rect.Top + 20, rect.Width - 24, 22)
                TextRenderer.DrawText(g, tile.Title, titleFont, titleRect, Color.FromArgb(22, 78, 178), CenterFlags())
            End Using

            Using subtitleFont As New Font("Segoe UI", 8F, FontStyle.Bold)
                Dim subtitleRect As New Rectangle(rect.Left + 12, rect.Top + 44, rect.Width - 24, 22)
                TextRenderer.DrawText(g, tile.Subtitle, subtitleFont, subtitleRect, Color.FromArgb(22, 78, 178), CenterFlags())
            End Using
        End Sub

        ''' <summary>
        ''' Pressed shading takes precedence over hover (6% towards black versus 18% towards white);
        ''' the focus ring is drawn only while the control is focused and the index is the
        ''' selection.
        ''' </summary>
        Private Sub DrawTileShell(g As Graphics, rect As Rectangle, fill As Color, border As Color, index As Integer)
            Dim shadeFill As Color = fill

            If index >= 0 AndAlso index = pressedIndex Then
                shadeFill = Blend(fill, Color.Black, 0.06F)
            ElseIf index >= 0 AndAlso index = hoverIndex Then
                shadeFill = Blend(fill, Color.White, 0.18F)
            End If

            Using shellPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(rect, 8)
                Using shellBrush As New SolidBrush(shadeFill)
                    g.FillPath(shellBrush, shellPath)
                End Using

                Using shellPen As New Pen(border)
                    g.DrawPath(shellPen, shellPath)
                End Using
            End Using

            If Focused AndAlso index = selectedIndex AndAlso index >= 0 Then
                Dim focusRect As Rectangle = Rectangle.Inflate(rect, -3, -3)
                Using focusPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(focusRect, 6)
                    Using focusPen As New Pen(Color.FromArgb(37, 99, 235), 1.5F)
                        g.DrawPath(focusPen, focusPath)
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' The badge is text width plus 16, clamped to 46..74, anchored 9 px from the tile's right
        ''' edge and 8 px from its top, with the text uppercased.
        ''' </summary>
        Private Sub DrawBadge(g As Graphics, rect As Rectangle, badgeText As String, fill As Color)
            If String.IsNullOrWhiteSpace(badgeText) Then Return

            Using badgeFont As New Font("Segoe UI", 7.3F, FontStyle.Bold)
                Dim textSize As Size = TextRenderer.MeasureText(g, badgeText, badgeFont)
                Dim badgeWidth As Integer = Math.Max(46, Math.Min(74, textSize.Width + 16))
                Dim badgeRect As New Rectangle(rect.Right - badgeWidth - 9, rect.Top + 8, badgeWidth, 20)

                Using badgePath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(badgeRect, 10)
                    Using badgeBrush As New SolidBrush(fill)
                        g.FillPath(badgeBrush, badgePath)
                    End Using
                    Using badgePen As New Pen(Color.FromArgb(187, 247, 208))
                        g.DrawPath(badgePen, badgePath)
                    End Using
                End Using

                TextRenderer.DrawText(g, badgeText.ToUpperInvariant(), badgeFont, badgeRect, Color.FromArgb(15, 81, 50), CenterFlags())
            End Using
        End Sub

        ''' <summary>
        ''' Nothing is drawn when content fits; the thumb turns darker during a scrollbar drag or
        ''' finger drag.
        ''' </summary>
        Private Sub DrawScrollbar(g As Graphics)
            If Not NeedsScroll() Then Return

            Dim track As Rectangle = GetScrollbarTrack()
            If track.Width <= 0 OrElse track.Height <= 0 Then Return

            Using trackPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(track, Math.Max(4, track.Width \ 2))
                Using trackBrush As New SolidBrush(Color.FromArgb(237, 242, 247))
                    g.FillPath(trackBrush, trackPath)
                End Using
            End Using

            Dim thumb As Rectangle = GetScrollbarThumb(track)
            If thumb.IsEmpty Then Return

            Using thumbPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(thumb, Math.Max(4, thumb.Width \ 2))
                Using thumbBrush As New SolidBrush(If(scrollbarDragging OrElse pointerDragged, Color.FromArgb(100, 116, 139), Color.FromArgb(148, 163, 184)))
                    g.FillPath(thumbBrush, thumbPath)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Single-line centred text with ellipsis; NoPrefix shows "&amp;" literally instead of as a
        ''' mnemonic.
        ''' </summary>
        Private Shared Function CenterFlags() As TextFormatFlags
            Return TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter
        End Function

        ''' <summary>
        ''' Same as CenterFlags plus WordBreak, so product titles wrap within their rectangle.
        ''' </summary>
        Private Shared Function CenterWrapFlags() As TextFormatFlags
            Return TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak
        End Function

        ''' <summary>
        ''' Per-channel linear mix, keeping the base alpha and clamping amount to 0..1. Example: a
        ''' channel of 248 mixed with black at 0.06 gives CInt(233.12) = 233.
        ''' </summary>
        Private Shared Function Blend(baseColor As Color, overlay As Color, amount As Single) As Color
            Dim clampedAmount As Single = Math.Max(0F, Math.Min(1F, amount))
            Dim inverse As Single = 1F - clampedAmount
            Return Color.FromArgb(baseColor.A,
                                  CInt(baseColor.R * inverse + overlay.R * clampedAmount),
                                  CInt(baseColor.G * inverse + overlay.G * clampedAmount),
                                  CInt(baseColor.B * inverse + overlay.B * clampedAmount))
        End Function
    End Class
End Namespace
