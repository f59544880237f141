' Flow panel for touch screens that hides the native scrollbars and paints its own wide vertical
' scrollbar. It scrolls when the user drags on the panel, on its child controls or on the drawn
' track. Mouse input moves between three modes: a touch candidate after a left press, a finger
' drag once movement passes TouchScrollThreshold, and a scrollbar drag when the press lands on the
' track. Child controls get handlers that convert their mouse events to panel coordinates and feed
' the same modes. Optionally, children are resized to fill the width, either as a one-column list
' or as a grid of equal tiles. HideNativeScrollbars is re-run after each layout, scroll or wheel
' change.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Namespace NewPOSScreen.CashMainModern.Controls
    Public Class ModernTouchFlowPanel
        Inherits FlowLayoutPanel

        ''' <summary>
        ''' Win32 call that shows or hides one scrollbar of a window. SB_HORZ and SB_VERT are its
        ''' standard bar identifiers.
        ''' </summary>
        <DllImport("user32.dll")>
        Private Shared Function ShowScrollBar(hWnd As IntPtr, wBar As Integer, bShow As Boolean) As Boolean
        End Function

        Private Const SB_HORZ As Integer = 0
        Private Const SB_VERT As Integer = 1

        ''' <summary>
        ''' Set once a touch candidate has moved past the threshold. From then on the mouse is
        ''' captured and every move scrolls.
        ''' </summary>
        Private dragging As Boolean
        ''' <summary>
        ''' A left press was recorded on scrollable content, but the pointer has not yet moved far
        ''' enough to count as a drag, so plain clicks still work.
        ''' </summary>
        Private touchCandidate As Boolean
        ''' <summary>
        ''' True while the drawn thumb is being dragged. BeginScrollbarDrag clears the two touch
        ''' flags, so this mode never runs alongside them.
        ''' </summary>
        Private scrollbarDragging As Boolean
        ''' <summary>
        ''' Distance from the thumb's top to the pointer at grab time. It keeps the thumb from
        ''' jumping under the pointer.
        ''' </summary>
        Private scrollbarDragOffset As Integer
        ''' <summary>
        ''' Pointer Y and scroll value at the moment of the press. Each finger-drag move is computed
        ''' against these, not against the previous move.
        ''' </summary>
        Private dragStartY As Integer
        Private dragStartScroll As Integer

        Public Property ResponsiveTileSizing As Boolean
        Public Property VerticalListMode As Boolean
        Public Property PreferredTileWidth As Integer = 142
        Public Property MinimumTileWidth As Integer = 124
        Public Property MaximumTileWidth As Integer = 190
        ''' <summary>
        ''' Subtracted from the width given to children, on top of the panel's Padding.
        ''' </summary>
        Public Property ReservedScrollWidth As Integer = 24
        Public Property TouchScrollThreshold As Integer = 8
        Public Property TouchScrollBarWidth As Integer = 18
        Public Property TouchScrollBarMargin As Integer = 3
        Public Property TileGap As Integer = 8
        Public Property ScrollTrackColor As Color = Color.FromArgb(237, 242, 247)
        Public Property ScrollThumbColor As Color = Color.FromArgb(148, 163, 184)
        Public Property ScrollThumbActiveColor As Color = Color.FromArgb(100, 116, 139)

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = Color.Transparent
            Margin = Padding.Empty
            ' The 24-pixel right padding keeps flowed content clear of the drawn scrollbar. With
            ' defaults, that bar occupies 18+3 = 21 pixels at the right edge.
            Padding = New Padding(0, 0, 24, 0)
            SetStyle(ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or
                     ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            HideNativeScrollbars()
        End Sub

        ''' <summary>
        ''' Handlers are attached before sizing so the new child is already wired when layout runs.
        ''' </summary>
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            AttachTouchHandlers(e.Control)
            ApplyResponsiveChildSizes()
            HideNativeScrollbars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
            ' Handlers come off so a removed control no longer drives this panel's scrolling.
            DetachTouchHandlers(e.Control)
            MyBase.OnControlRemoved(e)
            ApplyResponsiveChildSizes()
            HideNativeScrollbars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            ApplyResponsiveChildSizes()
            HideNativeScrollbars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            HideNativeScrollbars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            HideNativeScrollbars()
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' A press on the drawn track is consumed: the base handler is skipped and no touch
            ' candidate starts.
            If e.Button = MouseButtons.Left AndAlso BeginScrollbarDrag(e.Location) Then
                Return
            End If
            If e.Button = MouseButtons.Left Then
                BeginTouchCandidate(PointToClient(MousePosition).Y)
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            ' While dragging the thumb, the base MouseMove is not raised.
            If scrollbarDragging Then
                ScrollFromScrollbar(e.Location.Y)
            Else
                If touchCandidate OrElse dragging Then
                    ScrollFromPointer(PointToClient(MousePosition).Y)
                End If
                MyBase.OnMouseMove(e)
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            EndTouchScroll()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            ' MouseLeave also fires when the pointer moves onto a child control. The drag is ended
            ' only when the pointer is truly outside the panel.
            If Not ClientRectangle.Contains(PointToClient(MousePosition)) Then
                EndTouchScroll()
            End If
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            DrawTouchScrollbar(e.Graphics)
        End Sub

        ''' <summary>
        ''' List mode takes precedence over tile mode. Example: a 600-pixel client width minus
        ''' Padding.Horizontal 24 and ReservedScrollWidth 24 leaves 552 available. The grid gets
        ''' floor((552+8)/(142+8)) = 3 columns and a tile width of floor((552-16)/3) = 178, which
        ''' lies within 124..190. A child with 3-pixel side margins is then set to 172 pixels wide.
        ''' </summary>
        Private Sub ApplyResponsiveChildSizes()
            If Not ResponsiveTileSizing AndAlso Not VerticalListMode Then
                Return
            End If
            If ClientSize.Width <= 0 Then
                Return
            End If

            Dim availableWidth As Integer = Math.Max(1, ClientSize.Width - Padding.Horizontal - ReservedScrollWidth)

            If VerticalListMode Then
                For Each child As Control In Controls
                    child.Width = Math.Max(MinimumTileWidth, availableWidth - child.Margin.Horizontal)
                Next
                Return
            End If

            Dim gap As Integer = Math.Max(4, TileGap)
            ' This is the preferred tile width, raised to at least MinimumTileWidth, and used only
            ' to estimate the column count.
            Dim startingColumns As Integer = Math.Max(MinimumTileWidth, PreferredTileWidth)
            Dim columns As Integer = Math.Max(1, CInt(Math.Floor((availableWidth + gap) / (startingColumns + gap))))
            Dim tileWidth As Integer = CInt(Math.Floor((availableWidth - ((columns - 1) * gap)) / columns))
            ' Clamping can make the tiles wider or narrower than what exactly fills the row.
            tileWidth = Math.Max(MinimumTileWidth, Math.Min(MaximumTileWidth, tileWidth))

            For Each child As Control In Controls
                child.Width = Math.Max(MinimumTileWidth, tileWidth - child.Margin.Horizontal)
            Next
        End Sub

        ''' <summary>
        ''' Scrolling is needed only when the laid-out content is taller than the visible client
        ''' area.
        ''' </summary>
        Private Function NeedsVerticalScroll() As Boolean
            Return DisplayRectangle.Height > ClientSize.Height
        End Function

        Private Function GetMaxScroll() As Integer
            Return Math.Max(0, DisplayRectangle.Height - ClientSize.Height)
        End Function

        ''' <summary>
        ''' AutoScrollPosition.Y reads negative when scrolled down, so it is negated to get a
        ''' positive offset.
        ''' </summary>
        Private Function GetScrollValue() As Integer
            Return Math.Max(0, -AutoScrollPosition.Y)
        End Function

        ''' <summary>
        ''' The value is clamped to 0..max scroll. AutoScrollPosition is assigned positive offsets,
        ''' and the current horizontal offset is kept.
        ''' </summary>
        Private Sub ScrollTo(value As Integer)
            Dim positiveValue As Integer = Math.Max(0, Math.Min(GetMaxScroll(), value))
            AutoScrollPosition = New Point(Math.Max(0, -AutoScrollPosition.X), positiveValue)
            HideNativeScrollbars()
            Invalidate()
        End Sub

        ''' <summary>
        ''' On a panel that cannot scroll, no candidate is recorded, so presses behave as plain
        ''' clicks.
        ''' </summary>
        Private Sub BeginTouchCandidate(pointerY As Integer)
            If Not NeedsVerticalScroll() Then
                Return
            End If

            touchCandidate = True
            dragging = False
            dragStartY = pointerY
            dragStartScroll = GetScrollValue()
        End Sub

        ''' <summary>
        ''' Example: a press at Y=200 with scroll 300. A move to 205 (delta 5, at most 8) does
        ''' nothing. A move to 150 (delta -50) starts dragging, captures the mouse and scrolls to
        ''' 350, so the content follows the finger upward. Once dragging has started, the threshold
        ''' is no longer checked.
        ''' </summary>
        Private Sub ScrollFromPointer(pointerY As Integer)
            If Not touchCandidate AndAlso Not dragging Then
                Return
            End If

            Dim delta As Integer = pointerY - dragStartY
            If Not dragging AndAlso Math.Abs(delta) <= TouchScrollThreshold Then
                Return
            End If

            If Not dragging Then
                dragging = True
                ' Capturing the mouse keeps move and up events coming to the panel even when the
                ' pointer leaves it.
                Capture = True
            End If

            ScrollTo(dragStartScroll - delta)
        End Sub

        ''' <summary>
        ''' Resets all three modes and releases capture. The repaint returns the thumb to its
        ''' inactive color.
        ''' </summary>
        Private Sub EndTouchScroll()
            dragging = False
            touchCandidate = False
            scrollbarDragging = False
            Capture = False
            Invalidate()
        End Sub

        ''' <summary>
        ''' Recurses only through descendants that exist when the control is added to the panel.
        ''' </summary>
        Private Sub AttachTouchHandlers(target As Control)
            If target Is Nothing Then
                Return
            End If
            AddHandler target.MouseDown, AddressOf ChildMouseDown
            AddHandler target.MouseMove, AddressOf ChildMouseMove
            AddHandler target.MouseUp, AddressOf ChildMouseUp
            For Each child As Control In target.Controls
                AttachTouchHandlers(child)
            Next
        End Sub

        Private Sub DetachTouchHandlers(target As Control)
            If target Is Nothing Then
                Return
            End If
            RemoveHandler target.MouseDown, AddressOf ChildMouseDown
            RemoveHandler target.MouseMove, AddressOf ChildMouseMove
            RemoveHandler target.MouseUp, AddressOf ChildMouseUp
            For Each child As Control In target.Controls
                DetachTouchHandlers(child)
            Next
        End Sub

        ''' <summary>
        ''' Child coordinates are converted through screen space into this panel's client space, so
        ''' drags on children and on the panel share one origin.
        ''' </summary>
        Private Sub ChildMouseDown(sender As Object, e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                BeginTouchCandidate(PointToClient(DirectCast(sender, Control).PointToScreen(e.Location)).Y)
            End If
        End Sub

        Private Sub ChildMouseMove(sender As Object, e As MouseEventArgs)
            If touchCandidate OrElse dragging Then
                ScrollFromPointer(PointToClient(DirectCast(sender, Control).PointToScreen(e.Location)).Y)
            End If
        End Sub

        Private Sub ChildMouseUp(sender As Object, e As MouseEventArgs)
            EndTouchScroll()
        End Sub

        ''' <summary>
        ''' Needs a window handle. OnHandleCreated covers the calls that arrive before the handle
        ''' exists.
        ''' </summary>
        Private Sub HideNativeScrollbars()
            If Not IsHandleCreated Then
                Return
            End If
            ShowScrollBar(Handle, SB_VERT, False)
            ShowScrollBar(Handle, SB_HORZ, False)
        End Sub

        ''' <summary>
        ''' The track sits along the right edge, at least 12 pixels wide and inset by the margin at
        ''' the top, right and bottom. Example: a 400x500 client area with defaults gives (379, 3,
        ''' 18, 494).
        ''' </summary>
        Private Function GetTrackBounds() As Rectangle
            Dim barWidth As Integer = Math.Max(12, TouchScrollBarWidth)
            Dim barMargin As Integer = Math.Max(0, TouchScrollBarMargin)
            Return New Rectangle(ClientSize.Width - barWidth - barMargin, barMargin, barWidth, Math.Max(0, ClientSize.Height - (barMargin * 2)))
        End Function

        ''' <summary>
        ''' Continuing the example with content 2000 pixels tall: the view ratio is 0.25 and
        ''' 494*0.25 = 123.5, which rounds to a thumb height of 124 (never below 48). That leaves
        ''' 370 pixels of travel. At scroll 750 of 1500, the thumb top is 3+185 = 188. The thumb is
        ''' inset 4 pixels per side, giving a width of 10.
        ''' </summary>
        Private Function GetThumbBounds(track As Rectangle) As Rectangle
            If track.Height <= 0 OrElse Not NeedsVerticalScroll() Then
                Return Rectangle.Empty
            End If
            ' Forcing the total above the client height keeps the ratio under 1. The Max(1, …) on
            ' maxScroll below rules out division by zero.
            Dim totalHeight As Integer = Math.Max(ClientSize.Height + 1, DisplayRectangle.Height)
            Dim viewRatio As Double = ClientSize.Height / totalHeight
            Dim maxScroll As Integer = Math.Max(1, GetMaxScroll())
            Dim thumbHeight As Integer = Math.Max(48, CInt(track.Height * viewRatio))
            thumbHeight = Math.Min(track.Height, thumbHeight)
            Dim travel As Integer = Math.Max(0, track.Height - thumbHeight)
            Dim thumbTop As Integer = track.Top + CInt(travel * (CDbl(GetScrollValue()) / maxScroll))
            Return New Rectangle(track.Left + 4, thumbTop, Math.Max(6, track.Width - 8), thumbHeight)
        End Function

        Private Sub DrawTouchScrollbar(g As Graphics)
            If Not NeedsVerticalScroll() Then
                Return
            End If

            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim track As Rectangle = GetTrackBounds()
            If track.Width <= 0 OrElse track.Height <= 0 Then
                Return
            End If

            Using trackPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(track, Math.Max(4, track.Width \ 2))
                Using trackBrush As New SolidBrush(ScrollTrackColor)
                    g.FillPath(trackBrush, trackPath)
                End Using
            End Using

            Dim thumb As Rectangle = GetThumbBounds(track)
            If thumb.IsEmpty Then
                Return
            End If
            Using thumbPath As GraphicsPath = ModernUiPath.CreateRoundedRectangle(thumb, Math.Max(4, thumb.Width \ 2))
                ' The thumb uses the active color during either a thumb drag or a finger drag.
                Using thumbBrush As New SolidBrush(If(scrollbarDragging OrElse dragging, ScrollThumbActiveColor, ScrollThumbColor))
                    g.FillPath(thumbBrush, thumbPath)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Returns True when the press lands on the track. A press on the thumb keeps its grab
        ''' offset. A press elsewhere on the track centers the thumb on the pointer and jumps there
        ''' at once.
        ''' </summary>
        Private Function BeginScrollbarDrag(pointerLocation As Point) As Boolean
            If Not NeedsVerticalScroll() Then
                Return False
            End If

            Dim track As Rectangle = GetTrackBounds()
            If Not track.Contains(pointerLocation) Then
                Return False
            End If

            Dim thumb As Rectangle = GetThumbBounds(track)
            scrollbarDragging = True
            touchCandidate = False
            dragging = False
            Capture = True
            If thumb.Contains(pointerLocation) Then
                scrollbarDragOffset = pointerLocation.Y - thumb.Top
            Else
                scrollbarDragOffset = Math.Max(0, thumb.Height \ 2)
                ScrollFromScrollbar(pointerLocation.Y)
            End If
            Invalidate()
            Return True
        End Function

        ''' <summary>
        ''' Maps the pointer back to a scroll value, the inverse of GetThumbBounds. Continuing the
        ''' example, pointer Y 300 with offset 62 puts the thumb top at 238. That gives a ratio of
        ''' 235/370 ≈ 0.635 and a scroll of about 953 of 1500.
        ''' </summary>
        Private Sub ScrollFromScrollbar(pointerY As Integer)
            Dim track As Rectangle = GetTrackBounds()
            Dim thumb As Rectangle = GetThumbBounds(track)
            If track.Height <= 0 OrElse thumb.Height <= 0 Then
                Return
            End If
            Dim travel As Integer = Math.Max(1, track.Height - thumb.Height)
            ' The thumb top is clamped so the thumb never leaves the track, even when the pointer
            ' goes past either end.
            Dim thumbTop As Integer = Math.Max(track.Top, Math.Min(track.Bottom - thumb.Height, pointerY - scrollbarDragOffset))
            Dim ratio As Double = CDbl(thumbTop - track.Top) / travel
            ScrollTo(CInt(GetMaxScroll() * ratio))
        End Sub
    End Class
End Namespace
