' Draws a vertically scrolling list of order cards on a custom-painted control and turns mouse and
' keyboard input into selection, scrolling and per-card action events. Every position is worked
' out in content coordinates: GetCardTop and GetCardBounds stack the cards from the top,
' GetCardLayout splits each card into three columns, and both painting and hit testing reuse those
' same rectangles, shifted by _scrollOffset through a translate transform or
' TranslatePointToContent. The scroll state (_contentHeight, _scrollOffset and the thumb drag
' fields) is shared by the painter, the self-drawn scroll bar and the input handlers.
' UpdateScrollMetrics has to run whenever the item list or the control size changes, so that the
' offset stays within 0..GetMaxScrollOffset. Clicking a card's Ready, Delivered or Print Receipt
' button raises the matching event with the card's index and item, and can also select that card.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.ComponentModel

''' <summary>
''' A fully owner-drawn control: it draws its own scroll bar instead of using AutoScroll, so
''' scrolling, focus and hit testing are all handled by the members below.
''' </summary>
Public Class SchedualBillSummaryCardList

    ''' <summary>
    ''' Gap in pixels between the control edges and the cards. It is used as the top and bottom
    ''' margin of the content, as the scroll track inset, and as the breathing room
    ''' EnsureCardVisible keeps around a selected card.
    ''' </summary>
    Private Const OuterPadding As Integer = 16
    Private Const CardSpacing As Integer = 14
    ''' <summary>
    ''' Every card is drawn at this height. OnPaint also uses it as an extra margin when deciding
    ''' which cards lie near enough to the viewport to be drawn.
    ''' </summary>
    Private Const BaseCardHeight As Integer = 228
    Private Const NoteExtraHeight As Integer = 0
    Private Const HeaderHeight As Integer = 54
    Private Const InfoLineHeight As Integer = 16
    Private Const StatusTileHeight As Integer = 24
    Private Const StatusTileGap As Integer = 2
    Private Const ActionButtonHeight As Integer = 30
    Private Const ActionButtonMinWidth As Integer = 64
    Private Const ActionButtonGap As Integer = 8
    ''' <summary>
    ''' Upper limit for the label column of a detail row; DrawDetailRow also applies a lower limit
    ''' of 74 px.
    ''' </summary>
    Private Const DetailLabelWidth As Integer = 88
    Private Const ScrollBarWidth As Integer = 12
    Private Const ScrollBarGap As Integer = 12
    Private Const ScrollBarThumbMinHeight As Integer = 42
    ''' <summary>
    ''' Only feeds GetScrollPageStep, where it is subtracted from the client height together with 16
    ''' px, so a page scroll leaves some of the previous view in sight.
    ''' </summary>
    Private Const ScrollStep As Integer = 56
    Private Const EmptyStateHeight As Integer = 132
    ''' <summary>
    ''' The three column ratios add up to 1.0. The action column takes whatever width remains after
    ''' rounding the other two, so the columns always fill the card's content width exactly.
    ''' </summary>
    Private Const LeftColumnWidthRatio As Double = 0.42
    Private Const MiddleColumnWidthRatio As Double = 0.4
    Private Const ActionColumnWidthRatio As Double = 0.18
    ''' <summary>
    ''' The PreserveGraphics flags make TextRenderer honour the clip and the scroll translation set
    ''' in OnPaint. Without them, text would be drawn at unscrolled positions and could spill over
    ''' the scroll bar strip.
    ''' </summary>
    Private Const DefaultTextFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.PreserveGraphicsTranslateTransform
    Private Const WordBreakTextFlags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.PreserveGraphicsTranslateTransform

    ''' <summary>
    ''' The card data. The Items setter stores the caller's list itself rather than a copy, while
    ''' SetItems builds a fresh list.
    ''' </summary>
    Private _items As List(Of SchedualBillSummaryCardItem)
    ''' <summary>
    ''' -1 means nothing is selected. Otherwise the value lies in 0..Count-1, as the SelectedIndex
    ''' setter clamps it.
    ''' </summary>
    Private _selectedIndex As Integer
    Private _allowSelection As Boolean
    ''' <summary>
    ''' Cached total height of all cards plus padding, from CalculateContentHeight.
    ''' GetMaxScrollOffset, and through it the scroll bar and the reserved width, all depend on it.
    ''' </summary>
    Private _contentHeight As Integer
    ''' <summary>
    ''' Number of content pixels scrolled off the top, kept between 0 and GetMaxScrollOffset by
    ''' SetScrollOffset and UpdateScrollMetrics.
    ''' </summary>
    Private _scrollOffset As Integer
    ''' <summary>
    ''' True from a left press on the thumb until the mouse is released or capture is lost. While it
    ''' is set, mouse moves drag the thumb and clicks are ignored.
    ''' </summary>
    Private _draggingScrollThumb As Boolean
    ''' <summary>
    ''' Distance from the thumb's top edge to the point where it was grabbed, so the thumb does not
    ''' jump under the cursor when a drag starts.
    ''' </summary>
    Private _scrollThumbDragOffset As Integer
    ''' <summary>
    ''' Hover state of the thumb, used only to choose the thumb colour and the cursor.
    ''' </summary>
    Private _scrollThumbHot As Boolean

    ''' <summary>
    ''' Raised after card selection changes.
    ''' </summary>
    Public Event SelectedIndexChanged As EventHandler

    ''' <summary>
    ''' Raised when the Ready button is clicked.
    ''' </summary>
    Public Event ReadyClicked As EventHandler(Of SchedualBillSummaryCardActionEventArgs)

    ''' <summary>
    ''' Raised when the Delivered button is clicked.
    ''' </summary>
    Public Event DeliveredClicked As EventHandler(Of SchedualBillSummaryCardActionEventArgs)

    ''' <summary>
    ''' Raised when the Print Receipt button is clicked.
    ''' </summary>
    Public Event PrintReceiptClicked As EventHandler(Of SchedualBillSummaryCardActionEventArgs)

    ''' <summary>
    ''' Initialises the list as empty with no selection. UserPaint with AllPaintingInWmPaint lets
    ''' OnPaint draw everything, including the background. ResizeRedraw repaints on every size
    ''' change, and Selectable lets the control take focus so OnKeyDown receives paging keys.
    ''' </summary>
    Public Sub New()
        _items = New List(Of SchedualBillSummaryCardItem)()
        _selectedIndex = -1
        _allowSelection = True
        _contentHeight = 0
        _scrollOffset = 0
        _draggingScrollThumb = False
        _scrollThumbDragOffset = 0
        _scrollThumbHot = False
        DoubleBuffered = True
        ' AutoScroll stays off because scrolling is done by offsetting the drawing, not by moving
        ' child controls.
        AutoScroll = False
        BackColor = Color.FromArgb(244, 247, 251)
        TabStop = True
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

    ''' <summary>
    ''' Cards rendered by this list.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Items As List(Of SchedualBillSummaryCardItem)
        Get
            Return _items
        End Get
        Set(value As List(Of SchedualBillSummaryCardItem))
            ' Assigning Nothing yields an empty list, so the rest of the class can mostly count on
            ' _items not being Nothing.
            If value Is Nothing Then
                _items = New List(Of SchedualBillSummaryCardItem)()
            Else
                _items = value
            End If

            ' A selection that no longer fits the new list falls back to the first card, or to -1
            ' when the list is empty. This is done directly on the field, so SelectedIndexChanged
            ' is not raised here.
            If _selectedIndex >= _items.Count Then
                _selectedIndex = If(_items.Count > 0, 0, -1)
            End If

            ' Content height depends on the number of cards, so the cached height and the clamped
            ' scroll offset have to be refreshed before the next paint.
            UpdateScrollMetrics()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether clicking a card should change the selected card.
    ''' </summary>
    <DefaultValue(True)>
    Public Property AllowSelection As Boolean
        Get
            Return _allowSelection
        End Get
        Set(value As Boolean)
            _allowSelection = value
            ' Turning selection off clears the selection silently, without raising
            ' SelectedIndexChanged. Turning it back on does not restore the previous selection.
            If Not value Then
                _selectedIndex = -1
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the selected card index.
    ''' </summary>
    <Browsable(False)>
    Public Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
        Set(value As Integer)
            ' Out-of-range values are clamped rather than rejected. For example, with 5 cards a
            ' value of 9 becomes 4, a value of -3 becomes -1, and any value becomes -1 when the
            ' list is empty.
            Dim clampedIndex As Integer = value
            If _items Is Nothing OrElse _items.Count = 0 Then
                clampedIndex = -1
            Else
                If clampedIndex < -1 Then
                    clampedIndex = -1
                End If

                If clampedIndex > _items.Count - 1 Then
                    clampedIndex = _items.Count - 1
                End If
            End If

            ' Setting the current value again does nothing, so SelectedIndexChanged fires only on
            ' a real change.
            If _selectedIndex = clampedIndex Then
                Return
            End If

            _selectedIndex = clampedIndex

            ' The newly selected card is scrolled into view before the repaint, so the event
            ' handler sees the final scroll position.
            If _selectedIndex >= 0 Then
                EnsureCardVisible(_selectedIndex)
            End If

            Invalidate()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Returns the currently selected item.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedItem As SchedualBillSummaryCardItem
        Get
            ' The range check covers both -1 and a list that shrank after selection; in those
            ' cases Nothing is returned.
            If _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
                Return _items(_selectedIndex)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Replaces the card collection.
    ''' </summary>
    Public Sub SetItems(items As IEnumerable(Of SchedualBillSummaryCardItem))
        ' Unlike assigning Items directly, this copies the sequence into a new list, so later
        ' changes to the caller's collection do not reach the control.
        If items Is Nothing Then
            Me.Items = New List(Of SchedualBillSummaryCardItem)()
        Else
            Me.Items = New List(Of SchedualBillSummaryCardItem)(items)
        End If
    End Sub

    ''' <summary>
    ''' Resizing changes the viewport height and therefore the maximum scroll offset. The offset is
    ''' re-clamped before the control is invalidated.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        UpdateScrollMetrics()
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' During a drag the mouse is captured, so leaving the control must not clear the hot state
        ' or the cursor.
        If Not _draggingScrollThumb Then
            If _scrollThumbHot Then
                _scrollThumbHot = False
                ' Only the area around the scroll bar is repainted, because the cards are
                ' unaffected.
                Invalidate(GetScrollBarPaintBounds())
            End If

            If Cursor IsNot Cursors.Default Then
                Cursor = Cursors.Default
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        ' Only left presses on the scroll track are handled here. Card selection and actions are
        ' handled in OnMouseClick.
        If e.Button <> MouseButtons.Left Then
            Return
        End If

        Dim track As Rectangle = GetScrollTrackRect()
        If track = Rectangle.Empty OrElse Not track.Contains(e.Location) Then
            Return
        End If

        Dim thumb As Rectangle = GetScrollThumbRect()
        ' Taking focus here lets PageUp, PageDown, Home and End work straight after interacting
        ' with the scroll bar.
        Focus()

        ' A press on the thumb starts a drag and captures the mouse, so moves and the release are
        ' delivered even when the pointer leaves the control.
        If thumb.Contains(e.Location) Then
            _draggingScrollThumb = True
            ' Example: thumb top at 172 and a press at y 190 store 18. Later moves then place the
            ' thumb top at mouse Y minus 18.
            _scrollThumbDragOffset = e.Y - thumb.Y
            _scrollThumbHot = True
            Capture = True
            Invalidate(GetScrollBarPaintBounds())
            Return
        End If

        ' A press on the track above the thumb pages up, and a press below it pages down, each by
        ' GetScrollPageStep pixels.
        Dim pageStep As Integer = GetScrollPageStep()
        If e.Y < thumb.Top Then
            ScrollBy(-pageStep)
        ElseIf e.Y > thumb.Bottom Then
            ScrollBy(pageStep)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)

        If Not _draggingScrollThumb Then
            Return
        End If

        _draggingScrollThumb = False
        Capture = False
        ' After the drag ends, the thumb stays highlighted only if the pointer was released over
        ' it.
        _scrollThumbHot = GetScrollThumbRect().Contains(e.Location)
        Invalidate(GetScrollBarPaintBounds())
    End Sub

    Protected Overrides Sub OnMouseCaptureChanged(e As EventArgs)
        MyBase.OnMouseCaptureChanged(e)

        ' Losing capture ends any drag in progress, even when no MouseUp arrives.
        If _draggingScrollThumb AndAlso Not Capture Then
            _draggingScrollThumb = False
            Invalidate(GetScrollBarPaintBounds())
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' While dragging, the thumb top follows the pointer less the grab offset, and the scroll
        ' offset is derived from that position. Hover and cursor updates are skipped.
        If _draggingScrollThumb Then
            UpdateScrollOffsetFromThumb(e.Y - _scrollThumbDragOffset)
            Return
        End If

        Dim previousThumbHot As Boolean = _scrollThumbHot
        _scrollThumbHot = False
        Dim track As Rectangle = GetScrollTrackRect()
        If track <> Rectangle.Empty Then
            _scrollThumbHot = GetScrollThumbRect().Contains(e.Location)
        End If

        ' The hand cursor appears over the thumb, or over a card action button that would respond.
        ' Buttons that are drawn disabled keep the default cursor.
        Dim nextCursor As Cursor = If(_scrollThumbHot, Cursors.Hand, Cursors.Default)
        ' Points inside the scroll bar strip are excluded so a card lying under the bar never
        ' shows the action cursor.
        If Not IsPointInScrollBarArea(e.Location) Then
            Dim contentPoint As Point = TranslatePointToContent(e.Location)
            Dim contentAction As CardActionHitInfo = HitTestAction(contentPoint)
            If contentAction IsNot Nothing AndAlso contentAction.Enabled Then
                nextCursor = Cursors.Hand
            End If
        End If

        If Cursor IsNot nextCursor Then
            Cursor = nextCursor
        End If

        ' The scroll bar is repainted only when the hover state actually flips, which avoids a
        ' repaint on every mouse move.
        If previousThumbHot <> _scrollThumbHot Then
            Invalidate(GetScrollBarPaintBounds())
        End If
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        ' Falls back to 3 lines when the system reports zero or a negative value, which includes
        ' the "scroll one page" setting.
        Dim lines As Integer = SystemInformation.MouseWheelScrollLines
        If lines <= 0 Then
            lines = 3
        End If

        ' Each wheel notch (120 units) scrolls lines × 18 px. With 3 lines, one notch moves 54 px
        ' and a 240 delta moves 108 px. Deltas smaller than one notch still count as one step.
        Dim steps As Integer = Math.Max(1, Math.Abs(e.Delta) \ 120)
        Dim delta As Integer = lines * 18 * steps
        ' A positive delta (wheel pushed away from the user) scrolls toward the top by lowering
        ' the offset.
        If e.Delta > 0 Then
            ScrollBy(-delta)
        ElseIf e.Delta < 0 Then
            ScrollBy(delta)
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)

        ' Only paging keys are handled; arrow keys do not change the scroll position or the
        ' selection.
        Select Case e.KeyCode
            Case Keys.PageDown
                ScrollBy(GetScrollPageStep())
                e.Handled = True

            Case Keys.PageUp
                ScrollBy(-GetScrollPageStep())
                e.Handled = True

            Case Keys.End
                ' End jumps to the maximum offset and Home to zero. SetScrollOffset clamps and
                ' does nothing if the position is already there.
                SetScrollOffset(GetMaxScrollOffset())
                e.Handled = True

            Case Keys.Home
                SetScrollOffset(0)
                e.Handled = True
        End Select
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)

        Focus()

        ' MouseClick is raised before MouseUp, so a release that ends a thumb drag is still
        ' flagged here and never selects or triggers actions.
        If _draggingScrollThumb Then
            Return
        End If

        ' Clicks anywhere in the scroll bar strip were already handled by OnMouseDown.
        If IsPointInScrollBarArea(e.Location) Then
            Return
        End If

        ' Hit tests work in content coordinates, so the client point is shifted by the scroll
        ' offset first.
        Dim contentPoint As Point = TranslatePointToContent(e.Location)
        Dim hit As CardActionHitInfo = HitTestAction(contentPoint)
        ' A click on an action button selects its card when selection is allowed, even if the
        ' button is disabled. The action event is raised only for enabled buttons. This path
        ' returns early whether or not selection is allowed.
        If hit IsNot Nothing Then
            If _allowSelection Then
                SelectedIndex = hit.Index
            End If

            If hit.Enabled Then
                RaiseActionEvent(hit)
            End If
            Return
        End If

        ' Selecting by clicking a card's body requires AllowSelection; clicks outside every card
        ' leave the selection unchanged.
        If Not _allowSelection Then
            Return
        End If

        Dim index As Integer = HitTest(contentPoint)
        If index >= 0 Then
            SelectedIndex = index
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        ' The background is cleared in client coordinates before any transform, so the whole
        ' control, including the scroll bar strip, gets the control colour.
        e.Graphics.Clear(BackColor)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        ' The graphics state is saved so the clip and translation can be removed before the scroll
        ' bar is drawn in plain client coordinates.
        Dim graphicsState As GraphicsState = e.Graphics.Save()
        ' The clip is set before the translation, so it stays fixed to the viewport (the client
        ' area minus the scroll bar strip) and cards cannot paint under the bar.
        e.Graphics.SetClip(GetContentViewportRect())
        ' Shifting the drawing up by the offset lets cards be drawn at their content positions.
        ' For example, with offset 300 a card at content Y 742 appears at client Y 442.
        e.Graphics.TranslateTransform(0, -_scrollOffset)

        If _items Is Nothing OrElse _items.Count = 0 Then
            DrawEmptyState(e.Graphics)
        Else
            ' The visible range in content coordinates: the top is the scroll offset and the
            ' bottom is the offset plus the client height.
            Dim visibleTop As Integer = _scrollOffset
            Dim visibleBottom As Integer = _scrollOffset + ClientSize.Height
            For i As Integer = 0 To _items.Count - 1
                Dim cardBounds As Rectangle = GetCardBounds(i)
                ' Cards more than one card height above the view are skipped. Once a card starts
                ' more than one card height below the view, the loop stops, which relies on card
                ' tops rising with the index.
                If cardBounds.Bottom < visibleTop - BaseCardHeight Then
                    Continue For
                End If

                If cardBounds.Top > visibleBottom + BaseCardHeight Then
                    Exit For
                End If

                ' The selected flag is derived from the index here, so drawing never depends on
                ' SelectedItem.
                DrawCard(e.Graphics, cardBounds, _items(i), i = _selectedIndex)
            Next
        End If

        e.Graphics.Restore(graphicsState)
        DrawScrollBar(e.Graphics)
    End Sub

    ''' <summary>
    ''' Draws a rounded placeholder panel with an icon and two lines of text in content coordinates,
    ''' so it scrolls with the offset like cards do. The panel is at least 280 px wide.
    ''' </summary>
    Private Sub DrawEmptyState(g As Graphics)
        Dim availableWidth As Integer = GetAvailableCardWidth()
        Dim emptyBounds As New Rectangle(OuterPadding, 28, Math.Max(280, availableWidth), EmptyStateHeight)
        Dim iconBounds As New Rectangle(emptyBounds.X + 22, emptyBounds.Y + 24, 44, 44)
        ' The text starts 16 px to the right of the icon. Its width subtracts the icon width plus
        ' 56 px: 22 px left inset, 16 px gap and 18 px right margin.
        Dim titleBounds As New Rectangle(iconBounds.Right + 16, emptyBounds.Y + 24, emptyBounds.Width - iconBounds.Width - 56, 24)
        Dim bodyBounds As New Rectangle(iconBounds.Right + 16, emptyBounds.Y + 52, emptyBounds.Width - iconBounds.Width - 56, 38)

        Using path As GraphicsPath = CreateRoundRect(emptyBounds, 18)
            Using brush As New SolidBrush(Color.White)
                Using pen As New Pen(Color.FromArgb(226, 232, 239))
                    g.FillPath(brush, path)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End Using

        Using iconPath As GraphicsPath = CreateRoundRect(iconBounds, 14)
            Using iconBrush As New SolidBrush(Color.FromArgb(232, 241, 251))
                g.FillPath(iconBrush, iconPath)
            End Using
        End Using

        ' The icon's strokes are fixed offsets within the 44 px square: a rectangle with two lines
        ' inside it and one line below it.
        Using iconPen As New Pen(Color.FromArgb(66, 120, 205), 1.7F)
            iconPen.LineJoin = LineJoin.Round
            iconPen.StartCap = LineCap.Round
            iconPen.EndCap = LineCap.Round
            g.DrawRectangle(iconPen, iconBounds.X + 12, iconBounds.Y + 11, 20, 16)
            g.DrawLine(iconPen, iconBounds.X + 16, iconBounds.Y + 16, iconBounds.X + 28, iconBounds.Y + 16)
            g.DrawLine(iconPen, iconBounds.X + 16, iconBounds.Y + 21, iconBounds.X + 24, iconBounds.Y + 21)
            g.DrawLine(iconPen, iconBounds.X + 18, iconBounds.Y + 29, iconBounds.X + 26, iconBounds.Y + 29)
        End Using

        Using titleFont As New Font(Font.FontFamily, 10.0!, FontStyle.Bold)
            Using bodyFont As New Font(Font.FontFamily, 8.5!, FontStyle.Regular)
                DrawTextBlock(g, "No scheduled orders found", titleFont, titleBounds, Color.FromArgb(37, 45, 56), DefaultTextFlags)
                ' This text uses WordBreakTextFlags, so it wraps over its 38 px high box instead
                ' of being cut with an ellipsis.
                DrawTextBlock(g, "Change the filter date or switch the date mode to load matching scheduled orders.", bodyFont, bodyBounds, Color.FromArgb(107, 116, 127), WordBreakTextFlags)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Paints one card with a border and selection accent, then three columns: header and detail
    ''' rows on the left, six status tiles in the middle, and the net amount with three action
    ''' buttons on the right. All rectangles come from GetCardLayout, the same source HitTestAction
    ''' uses, so what is drawn and what can be clicked stay aligned.
    ''' </summary>
    Private Sub DrawCard(g As Graphics, bounds As Rectangle, item As SchedualBillSummaryCardItem, isSelected As Boolean)
        Dim layout As CardLayout = GetCardLayout(bounds, item)
        Dim cardBackColor As Color = If(isSelected, Color.FromArgb(251, 253, 255), Color.White)
        Dim borderColor As Color = If(isSelected, Color.FromArgb(82, 140, 224), Color.FromArgb(224, 230, 237))

        Using path As GraphicsPath = CreateRoundRect(bounds, 18)
            Using brush As New SolidBrush(cardBackColor)
                Using pen As New Pen(borderColor)
                    g.FillPath(brush, path)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End Using

        If isSelected Then
            Using selectionBrush As New SolidBrush(Color.FromArgb(64, 121, 214))
                ' The selection accent is a 4 px bar along the left edge, inset 20 px from the top
                ' and bottom so it stays clear of the rounded corners.
                g.FillRectangle(selectionBrush, bounds.X + 1, bounds.Y + 20, 4, bounds.Height - 40)
            End Using
        End If

        DrawPanelSurface(g, layout.ActionColumnRect, Color.FromArgb(247, 249, 252), Color.FromArgb(232, 237, 243))
        Using dividerPen As New Pen(Color.FromArgb(235, 239, 244))
            ' Each divider sits 8 px left of a column, which is the right edge of the column
            ' before it, because the gap between columns is 8 px.
            g.DrawLine(dividerPen, layout.MiddleColumnRect.X - 8, bounds.Y + 18, layout.MiddleColumnRect.X - 8, bounds.Bottom - 18)
            g.DrawLine(dividerPen, layout.ActionColumnRect.X - 8, bounds.Y + 18, layout.ActionColumnRect.X - 8, bounds.Bottom - 18)
        End Using

        ' All fonts come from the control's font family at fixed point sizes. They are created for
        ' each card and disposed by the nested Using blocks when that card is done.
        Using billFont As New Font(Font.FontFamily, 9.5!, FontStyle.Bold)
            Using customerFont As New Font(Font.FontFamily, 10.8!, FontStyle.Bold)
                Using headerMetaFont As New Font(Font.FontFamily, 8.0!, FontStyle.Regular)
                    Using amountFont As New Font(Font.FontFamily, 6.8!, FontStyle.Bold)
                        Using valueFont As New Font(Font.FontFamily, 8.9!, FontStyle.Bold)
                            Using detailLabelFont As New Font(Font.FontFamily, 7.1!, FontStyle.Bold)
                                Using detailValueFont As New Font(Font.FontFamily, 8.25!, FontStyle.Regular)
                                    Using statusTitleFont As New Font(Font.FontFamily, 6.9!, FontStyle.Bold)
                                        Using statusValueFont As New Font(Font.FontFamily, 7.9!, FontStyle.Bold)
                                            Using buttonFont As New Font(Font.FontFamily, 8.0!, FontStyle.Bold)
                                                ' SafeText swaps blank values for fallbacks, so a
                                                ' missing bill number shows "Bill #-" and a missing
                                                ' customer shows "Walk-In Customer".
                                                DrawTextBlock(g, "Bill #" & SafeText(item.BillNo, "-"), billFont, layout.BillRect, Color.FromArgb(31, 39, 50), DefaultTextFlags)
                                                DrawTextBlock(g, SafeText(item.CustomerName, "Walk-In Customer"), customerFont, layout.CustomerRect, Color.FromArgb(39, 46, 58), DefaultTextFlags)
                                                DrawTextBlock(g, BuildHeaderMetaLine(item), headerMetaFont, layout.HeaderMetaRect, Color.FromArgb(100, 110, 121), DefaultTextFlags)
                                                DrawAmountCard(g, layout.AmountRect, item.NetAmount, amountFont, valueFont)

                                                DrawDetailRow(g, layout.ContactRect, "Contact", BuildContactLine(item), detailLabelFont, detailValueFont)
                                                DrawDetailRow(g, layout.AddressRect, "Address", SafeText(item.Address, "No address provided"), detailLabelFont, detailValueFont)
                                                DrawDetailRow(g, layout.OwnerRect, "Created By", ResolveUserText(item.CreatedUserName, item.UserId), detailLabelFont, detailValueFont)

                                                ' NoteRect is non-empty only when GetCardLayout
                                                ' found non-blank SchedualNote text, so the Trim
                                                ' call here works on a non-blank string.
                                                If layout.NoteRect <> Rectangle.Empty Then
                                                    DrawNotePanel(g, layout.NoteRect, item.SchedualNote.Trim(), detailValueFont)
                                                End If
                                                DrawStatusTile(g, layout.OrderRect, "ORDER DATE", GetOrderTileText(item), statusTitleFont, statusValueFont, Color.Empty, Color.Empty, Color.Empty, Color.Empty)
                                                DrawStatusTile(g, layout.ReceiveRect, "RECEIVE DATE", GetReceiveTileText(item), statusTitleFont, statusValueFont, Color.Empty, Color.Empty, Color.Empty, Color.Empty)
                                                DrawStatusTile(g, layout.KitchenRect, "KITCHEN TIME", GetKitchenTileText(item), statusTitleFont, statusValueFont, Color.Empty, Color.Empty, Color.Empty, Color.Empty)
                                                DrawStatusTile(g, layout.PrintedRect, "PRINTED", GetPrintedTileText(item), statusTitleFont, statusValueFont, Color.Empty, Color.Empty, Color.Empty, Color.Empty)
                                                DrawStatusTile(g, layout.ReadyRect, "READY", GetReadyTileText(item), statusTitleFont, statusValueFont, Color.Empty, Color.Empty, Color.Empty, Color.Empty)
                                                DrawStatusTile(g, layout.DeliveredRect, "DELIVERED", GetDeliveredTileText(item), statusTitleFont, statusValueFont, Color.Empty, Color.Empty, Color.Empty, Color.Empty)
                                                ' The Ready button is shown enabled while
                                                ' MarkedReadyTime is empty, and Delivered while
                                                ' DeliveredTime is empty; Print Receipt is always
                                                ' enabled. HitTestAction uses the same rules, and
                                                ' the two must stay in step.
                                                DrawActionButton(g, layout.ReadyButtonRect, "Ready", buttonFont, Not item.MarkedReadyTime.HasValue, Color.FromArgb(235, 247, 239), Color.FromArgb(34, 110, 58), Color.FromArgb(206, 231, 214), ActionButtonGlyph.Ready)
                                                DrawActionButton(g, layout.DeliveredButtonRect, "Delivered", buttonFont, Not item.DeliveredTime.HasValue, Color.FromArgb(239, 244, 253), Color.FromArgb(47, 86, 154), Color.FromArgb(212, 223, 244), ActionButtonGlyph.Delivered)
                                                DrawActionButton(g, layout.PrintButtonRect, "Print Receipt", buttonFont, True, Color.FromArgb(42, 101, 189), Color.White, Color.FromArgb(42, 101, 189), ActionButtonGlyph.PrintReceipt)
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Fills and outlines a rounded panel with a 12 px radius. It draws the background of the
    ''' action column.
    ''' </summary>
    Private Sub DrawPanelSurface(g As Graphics, bounds As Rectangle, backColor As Color, borderColor As Color)
        Using path As GraphicsPath = CreateRoundRect(bounds, 12)
            Using fillBrush As New SolidBrush(backColor)
                Using borderPen As New Pen(borderColor)
                    g.FillPath(fillBrush, path)
                    g.DrawPath(borderPen, path)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Draws a solid rounded block with a small label above the amount. The amount is formatted
    ''' with exactly three decimals in the current culture, so 12.5 shows as "12.500".
    ''' </summary>
    Private Sub DrawAmountCard(g As Graphics, bounds As Rectangle, amount As Decimal, labelFont As Font, valueFont As Font)
        Using path As GraphicsPath = CreateRoundRect(bounds, 12)
            Using fillBrush As New SolidBrush(Color.FromArgb(42, 101, 189))
                g.FillPath(fillBrush, path)
            End Using
        End Using

        Dim labelBounds As New Rectangle(bounds.X + 10, bounds.Y + 5, bounds.Width - 20, 12)
        Dim valueBounds As New Rectangle(bounds.X + 10, bounds.Y + 16, bounds.Width - 20, bounds.Height - 18)
        DrawTextBlock(g, "NET AMOUNT", labelFont, labelBounds, Color.FromArgb(215, 228, 251), DefaultTextFlags)
        DrawTextBlock(g, amount.ToString("0.000"), valueFont, valueBounds, Color.White, DefaultTextFlags)
    End Sub

    Private Sub DrawDetailRow(g As Graphics, bounds As Rectangle, label As String, value As String, labelFont As Font, valueFont As Font)
        ' The label width is 16% of the row width, kept within 74 to 88 px. A 375 px row gives 60,
        ' raised to 74. A 600 px row gives 96, capped at 88.
        Dim labelWidth As Integer = Math.Min(DetailLabelWidth, Math.Max(74, CInt(bounds.Width * 0.16)))
        Dim labelBounds As New Rectangle(bounds.X, bounds.Y, labelWidth, bounds.Height)
        ' The value takes the rest of the row after a 6 px gap and never gets a negative width.
        Dim valueBounds As New Rectangle(labelBounds.Right + 6, bounds.Y, Math.Max(0, bounds.Width - labelWidth - 6), bounds.Height)
        DrawTextBlock(g, label, labelFont, labelBounds, Color.FromArgb(111, 120, 129), DefaultTextFlags)
        DrawTextBlock(g, SafeText(value, "-"), valueFont, valueBounds, Color.FromArgb(48, 54, 63), DefaultTextFlags)
    End Sub

    Private Sub DrawNotePanel(g As Graphics, bounds As Rectangle, noteText As String, textFont As Font)
        Using path As GraphicsPath = CreateRoundRect(bounds, 10)
            Using fillBrush As New SolidBrush(Color.FromArgb(255, 247, 233))
                Using borderPen As New Pen(Color.FromArgb(245, 226, 194))
                    g.FillPath(fillBrush, path)
                    g.DrawPath(borderPen, path)
                End Using
            End Using
        End Using

        ' The text is inset 10 px on each side so it clears the panel's rounded corners. Long
        ' notes are cut with an ellipsis on one line.
        Dim textBounds As Rectangle = Rectangle.Inflate(bounds, -10, 0)
        DrawTextBlock(g, "Note: " & noteText, textFont, textBounds, Color.FromArgb(129, 91, 26), DefaultTextFlags)
    End Sub

    Private Sub DrawStatusTile(g As Graphics, bounds As Rectangle, title As String, value As String, titleFont As Font, valueFont As Font, backColor As Color, titleColor As Color, valueColor As Color, borderColor As Color)
        ' Tiles narrower than 48 px are skipped entirely instead of being drawn squeezed.
        If bounds.Width < 48 Then
            Return
        End If

        Using dividerPen As New Pen(Color.FromArgb(232, 236, 241))
            ' Tiles are separated by a thin line along their bottom edge instead of a full border.
            g.DrawLine(dividerPen, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
        End Using

        Dim contentBounds As Rectangle = Rectangle.Inflate(bounds, -2, 0)
        ' The title takes 32% of the inset width, kept within 72 to 100 px. A 357 px tile has 353
        ' px inside, 32% of that rounds to 113, which is capped at 100.
        Dim labelWidth As Integer = Math.Min(100, Math.Max(72, CInt(contentBounds.Width * 0.32)))
        Dim titleBounds As New Rectangle(contentBounds.X, contentBounds.Y, labelWidth, contentBounds.Height)
        Dim valueBounds As New Rectangle(titleBounds.Right + 6, contentBounds.Y, Math.Max(0, contentBounds.Width - labelWidth - 6), contentBounds.Height)
        DrawTextBlock(g, title, titleFont, titleBounds, Color.FromArgb(110, 118, 128), DefaultTextFlags)
        DrawTextBlock(g, SafeText(value, "-"), valueFont, valueBounds, Color.FromArgb(34, 40, 48), DefaultTextFlags)
    End Sub

    Private Sub DrawActionButton(g As Graphics, bounds As Rectangle, text As String, textFont As Font, isEnabled As Boolean, backColor As Color, foreColor As Color, borderColor As Color, glyph As ActionButtonGlyph)
        ' Buttons narrower than 64 px are not drawn. HitTestAction checks the same width, so those
        ' buttons cannot be clicked either.
        If bounds.Width < ActionButtonMinWidth Then
            Return
        End If

        Dim effectiveBackColor As Color = backColor
        Dim effectiveForeColor As Color = foreColor
        Dim effectiveBorderColor As Color = borderColor
        ' A disabled button replaces all three colours with fixed greys, whatever colours were
        ' passed in.
        If Not isEnabled Then
            effectiveBackColor = Color.FromArgb(244, 246, 248)
            effectiveForeColor = Color.FromArgb(146, 153, 160)
            effectiveBorderColor = Color.FromArgb(224, 229, 235)
        End If

        Using path As GraphicsPath = CreateRoundRect(bounds, 10)
            Using fillBrush As New SolidBrush(effectiveBackColor)
                Using borderPen As New Pen(effectiveBorderColor)
                    g.FillPath(fillBrush, path)
                    g.DrawPath(borderPen, path)
                End Using
            End Using
        End Using

        ' The 14 px icon sits 10 px from the left and is centred vertically: for a 30 px button,
        ' (30 - 14) \ 2 puts it 8 px down.
        Dim iconBounds As New Rectangle(bounds.X + 10, bounds.Y + (bounds.Height - 14) \ 2, 14, 14)
        ' The text starts 6 px after the icon and ends 6 px before the right edge. For a button w
        ' px wide that gives a width of w - 36.
        Dim textBounds As New Rectangle(iconBounds.Right + 6, bounds.Y, bounds.Width - (iconBounds.Right - bounds.X) - 12, bounds.Height)
        DrawButtonGlyph(g, iconBounds, glyph, effectiveForeColor)
        DrawTextBlock(g, text, textFont, textBounds, effectiveForeColor, DefaultTextFlags)
    End Sub

    ''' <summary>
    ''' Draws a small line icon inside a 14 px square with round caps and joins. The shapes are
    ''' hand-placed offsets from the square's edges and are drawn in the button's current text
    ''' colour, so disabled buttons also grey out their icons.
    ''' </summary>
    Private Sub DrawButtonGlyph(g As Graphics, bounds As Rectangle, glyph As ActionButtonGlyph, color As Color)
        Using pen As New Pen(color, 1.8F)
            pen.StartCap = LineCap.Round
            pen.EndCap = LineCap.Round
            pen.LineJoin = LineJoin.Round

            Select Case glyph
                Case ActionButtonGlyph.Ready
                    g.DrawEllipse(pen, bounds)
                    Dim points() As Point = {
                        New Point(bounds.Left + 3, bounds.Top + 7),
                        New Point(bounds.Left + 6, bounds.Bottom - 4),
                        New Point(bounds.Right - 3, bounds.Top + 4)
                    }
                    g.DrawLines(pen, points)

                Case ActionButtonGlyph.Delivered
                    Dim packageBounds As New Rectangle(bounds.Left + 1, bounds.Top + 3, 7, 8)
                    g.DrawRectangle(pen, packageBounds)
                    g.DrawLine(pen, bounds.Left + 3, packageBounds.Top - 1, bounds.Left + 5, packageBounds.Top - 3)
                    g.DrawLine(pen, bounds.Left + 5, packageBounds.Top - 3, bounds.Left + 7, packageBounds.Top - 1)
                    g.DrawLine(pen, bounds.Left + 9, bounds.Top + 7, bounds.Right - 2, bounds.Top + 7)
                    g.DrawLine(pen, bounds.Right - 5, bounds.Top + 4, bounds.Right - 2, bounds.Top + 7)
                    g.DrawLine(pen, bounds.Right - 5, bounds.Top + 10, bounds.Right - 2, bounds.Top + 7)

                Case ActionButtonGlyph.PrintReceipt
                    ' The receipt outline is inset 2 px on each side and 1 px at the top and
                    ' bottom. Three lines of different lengths sit inside it, and four short
                    ' diagonal strokes along the bottom edge form a zigzag.
                    Dim receiptBounds As New Rectangle(bounds.Left + 2, bounds.Top + 1, bounds.Width - 4, bounds.Height - 2)
                    g.DrawRectangle(pen, receiptBounds)
                    g.DrawLine(pen, receiptBounds.Left + 2, receiptBounds.Top + 4, receiptBounds.Right - 3, receiptBounds.Top + 4)
                    g.DrawLine(pen, receiptBounds.Left + 2, receiptBounds.Top + 7, receiptBounds.Right - 5, receiptBounds.Top + 7)
                    g.DrawLine(pen, receiptBounds.Left + 2, receiptBounds.Top + 10, receiptBounds.Right - 4, receiptBounds.Top + 10)
                    g.DrawLine(pen, receiptBounds.Left + 1, receiptBounds.Bottom - 1, receiptBounds.Left + 3, receiptBounds.Bottom - 3)
                    g.DrawLine(pen, receiptBounds.Left + 4, receiptBounds.Bottom - 3, receiptBounds.Left + 6, receiptBounds.Bottom - 1)
                    g.DrawLine(pen, receiptBounds.Left + 7, receiptBounds.Bottom - 1, receiptBounds.Left + 9, receiptBounds.Bottom - 3)
                    g.DrawLine(pen, receiptBounds.Left + 10, receiptBounds.Bottom - 3, receiptBounds.Left + 12, receiptBounds.Bottom - 1)

            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Draws the track and thumb in client coordinates after OnPaint has restored the untranslated
    ''' state. Nothing is drawn when the content fits the view.
    ''' </summary>
    Private Sub DrawScrollBar(g As Graphics)
        Dim track As Rectangle = GetScrollTrackRect()
        If track = Rectangle.Empty Then
            Return
        End If

        Dim thumb As Rectangle = GetScrollThumbRect()

        Using trackPath As GraphicsPath = CreateRoundRect(track, 6)
            Using trackBrush As New SolidBrush(Color.FromArgb(233, 238, 244))
                g.FillPath(trackBrush, trackPath)
            End Using
        End Using

        ' Colour priority is dragging first, then hovering, then the idle colour.
        Dim thumbColor As Color = If(_draggingScrollThumb, Color.FromArgb(78, 132, 212), If(_scrollThumbHot, Color.FromArgb(102, 145, 216), Color.FromArgb(138, 157, 179)))
        Using thumbPath As GraphicsPath = CreateRoundRect(thumb, 6)
            Using thumbBrush As New SolidBrush(thumbColor)
                g.FillPath(thumbBrush, thumbPath)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Every card shares the same left edge and width. Only the top (from the heights of earlier
    ''' cards) and the height vary with the index.
    ''' </summary>
    Private Function GetCardBounds(index As Integer) As Rectangle
        Return New Rectangle(OuterPadding, GetCardTop(index), GetAvailableCardWidth(), GetCardHeight(index))
    End Function

    ''' <summary>
    ''' Returns the index of the first card containing the content-space point, or -1 when the point
    ''' is in padding, in gaps or below the last card.
    ''' </summary>
    Private Function HitTest(contentPoint As Point) As Integer
        If _items Is Nothing Then
            Return -1
        End If

        For i As Integer = 0 To _items.Count - 1
            If GetCardBounds(i).Contains(contentPoint) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Finds the card under the point and reports which of its buttons was hit, with the same
    ''' enabled rules DrawCard uses. It returns Nothing if the point is on no card, on a card whose
    ''' buttons are too narrow to draw, or on a card but not on a button.
    ''' </summary>
    Private Function HitTestAction(contentPoint As Point) As CardActionHitInfo
        If _items Is Nothing Then
            Return Nothing
        End If

        For i As Integer = 0 To _items.Count - 1
            Dim cardBounds As Rectangle = GetCardBounds(i)
            If Not cardBounds.Contains(contentPoint) Then
                Continue For
            End If

            Dim item As SchedualBillSummaryCardItem = _items(i)
            Dim layout As CardLayout = GetCardLayout(cardBounds, item)
            ' Buttons narrower than 64 px are not drawn, so they are not hit either.
            If layout.ReadyButtonRect.Width < ActionButtonMinWidth Then
                ' All three buttons share one width, so checking the Ready button covers the other
                ' two as well.
                Exit For
            End If

            If layout.ReadyButtonRect.Contains(contentPoint) Then
                Return New CardActionHitInfo() With {.Index = i, .ActionType = CardActionType.Ready, .Enabled = Not item.MarkedReadyTime.HasValue}
            End If

            If layout.DeliveredButtonRect.Contains(contentPoint) Then
                Return New CardActionHitInfo() With {.Index = i, .ActionType = CardActionType.Delivered, .Enabled = Not item.DeliveredTime.HasValue}
            End If

            If layout.PrintButtonRect.Contains(contentPoint) Then
                Return New CardActionHitInfo() With {.Index = i, .ActionType = CardActionType.PrintReceipt, .Enabled = True}
            End If

            ' Cards do not overlap, so once the containing card is found no other card needs
            ' checking.
            Exit For
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Re-checks the index against the current list before building event args, so a hit result
    ''' that no longer matches the list raises nothing.
    ''' </summary>
    Private Sub RaiseActionEvent(hit As CardActionHitInfo)
        If hit Is Nothing OrElse hit.Index < 0 OrElse hit.Index >= _items.Count Then
            Return
        End If

        ' The args carry both the index and the item itself, so handlers do not have to read
        ' SelectedItem, which may not have changed when selection is disabled.
        Dim args As New SchedualBillSummaryCardActionEventArgs(hit.Index, _items(hit.Index))
        Select Case hit.ActionType
            Case CardActionType.Ready
                RaiseEvent ReadyClicked(Me, args)
            Case CardActionType.Delivered
                RaiseEvent DeliveredClicked(Me, args)
            Case CardActionType.PrintReceipt
                RaiseEvent PrintReceiptClicked(Me, args)
        End Select
    End Sub

    ''' <summary>
    ''' Computes every sub-rectangle of a card from its bounds alone. The result is rebuilt on each
    ''' paint and each hit test rather than cached, so a change in width or in note text takes
    ''' effect right away.
    ''' </summary>
    Private Function GetCardLayout(bounds As Rectangle, item As SchedualBillSummaryCardItem) As CardLayout
        Dim layout As New CardLayout()
        Dim hasNote As Boolean = Not String.IsNullOrWhiteSpace(item.SchedualNote)
        ' Content is inset 18 px horizontally and 16 px vertically. A 228 px card therefore leaves
        ' 196 px of height for the columns.
        Dim content As Rectangle = Rectangle.Inflate(bounds, -18, -16)
        Dim columnGap As Integer = 8
        Dim totalGap As Integer = columnGap * 2
        Dim totalWidth As Integer = Math.Max(0, content.Width - totalGap)
        ' Example for a 944 px card: content 908, minus two 8 px gaps gives 892. Left is
        ' CInt(374.64) = 375, middle CInt(356.8) = 357, and action gets the remaining 160, which
        ' leaves 140 px of button width.
        Dim leftWidth As Integer = CInt(totalWidth * LeftColumnWidthRatio)
        Dim middleWidth As Integer = CInt(totalWidth * MiddleColumnWidthRatio)
        ' At the minimum card width of 320 this works out to 113, 107 and 48. That leaves 28 px
        ' for the buttons, below ActionButtonMinWidth, so they are neither drawn nor clickable.
        Dim actionWidth As Integer = Math.Max(0, totalWidth - leftWidth - middleWidth)
        Dim leftColumnRect As New Rectangle(content.X, content.Y, leftWidth, content.Height)
        Dim middleColumnRect As New Rectangle(leftColumnRect.Right + columnGap, content.Y, middleWidth, content.Height)
        Dim actionColumnRect As New Rectangle(middleColumnRect.Right + columnGap, content.Y, actionWidth, content.Height)
        Dim headerBounds As New Rectangle(leftColumnRect.X, leftColumnRect.Y, leftColumnRect.Width, HeaderHeight)
        ' The detail rows stack under the 54 px header with 8 px and then 4 px gaps. Relative to
        ' the content top they fall at 62, 82 and 102, each 16 px tall.
        Dim contactY As Integer = headerBounds.Bottom + 8
        Dim contactBounds As New Rectangle(leftColumnRect.X, contactY, leftColumnRect.Width, InfoLineHeight)
        Dim addressBounds As New Rectangle(leftColumnRect.X, contactBounds.Bottom + 4, leftColumnRect.Width, InfoLineHeight)
        Dim ownerBounds As New Rectangle(leftColumnRect.X, addressBounds.Bottom + 4, leftColumnRect.Width, InfoLineHeight)
        Dim noteBounds As Rectangle = Rectangle.Empty
        Dim middleTop As Integer = middleColumnRect.Y + 2
        If hasNote Then
            ' The note row goes 6 px under the Created By row, at 124 to 144 px from the content
            ' top, which fits within the 196 px column.
            noteBounds = New Rectangle(leftColumnRect.X, ownerBounds.Bottom + 6, leftColumnRect.Width, 20)
        End If
        Dim orderBounds As New Rectangle(middleColumnRect.X, middleTop, middleColumnRect.Width, StatusTileHeight)
        Dim actionContentX As Integer = actionColumnRect.X + 10
        Dim actionContentWidth As Integer = actionColumnRect.Width - 20
        ' The action column is inset 10 px on each side. The amount block spans 8 to 50 px, and
        ' the buttons start 10 px below it.
        Dim amountBounds As New Rectangle(actionContentX, actionColumnRect.Y + 8, actionContentWidth, 42)
        Dim actionsTop As Integer = amountBounds.Bottom + 10

        layout.LeftColumnRect = leftColumnRect
        layout.MiddleColumnRect = middleColumnRect
        layout.ActionColumnRect = actionColumnRect
        layout.BillRect = New Rectangle(headerBounds.X, headerBounds.Y + 2, headerBounds.Width, 19)
        layout.CustomerRect = New Rectangle(headerBounds.X, headerBounds.Y + 23, headerBounds.Width, 23)
        layout.HeaderMetaRect = New Rectangle(headerBounds.X, headerBounds.Y + 46, headerBounds.Width, 15)
        layout.AmountRect = amountBounds
        layout.ContactRect = contactBounds
        layout.AddressRect = addressBounds
        layout.OwnerRect = ownerBounds
        layout.NoteRect = noteBounds
        layout.OrderRect = orderBounds
        ' The six status tiles are 24 px tall with 2 px gaps, starting 2 px down. They end 156 px
        ' below the content top.
        layout.ReceiveRect = New Rectangle(orderBounds.X, layout.OrderRect.Bottom + StatusTileGap, orderBounds.Width, StatusTileHeight)
        layout.KitchenRect = New Rectangle(orderBounds.X, layout.ReceiveRect.Bottom + StatusTileGap, orderBounds.Width, StatusTileHeight)
        layout.PrintedRect = New Rectangle(orderBounds.X, layout.KitchenRect.Bottom + StatusTileGap, orderBounds.Width, StatusTileHeight)
        layout.ReadyRect = New Rectangle(orderBounds.X, layout.PrintedRect.Bottom + StatusTileGap, orderBounds.Width, StatusTileHeight)
        layout.DeliveredRect = New Rectangle(orderBounds.X, layout.ReadyRect.Bottom + StatusTileGap, orderBounds.Width, StatusTileHeight)
        ' The three buttons are 30 px tall with 8 px gaps, starting at 60. The last one ends at
        ' 166 px, inside the 196 px column.
        layout.ReadyButtonRect = New Rectangle(actionContentX, actionsTop, actionContentWidth, ActionButtonHeight)
        layout.DeliveredButtonRect = New Rectangle(actionContentX, layout.ReadyButtonRect.Bottom + ActionButtonGap, actionContentWidth, ActionButtonHeight)
        layout.PrintButtonRect = New Rectangle(actionContentX, layout.DeliveredButtonRect.Bottom + ActionButtonGap, actionContentWidth, ActionButtonHeight)

        Return layout
    End Function


    ''' <summary>
    ''' Recomputes the cached content height and pulls the scroll offset back into range. When
    ''' everything fits, the offset goes to zero. The offset is never raised here.
    ''' </summary>
    Private Sub UpdateScrollMetrics()
        _contentHeight = CalculateContentHeight()
        Dim maxOffset As Integer = GetMaxScrollOffset()
        If maxOffset <= 0 Then
            _scrollOffset = 0
        ElseIf _scrollOffset > maxOffset Then
            _scrollOffset = maxOffset
        End If
    End Sub

    ''' <summary>
    ''' With cards, the height is both paddings plus each card's height plus a spacing between
    ''' neighbours: 5 cards give 16 + 5×228 + 4×14 + 16 = 1228. With no cards it is 16 + 156 + 16 =
    ''' 188, which reserves room for the empty-state panel.
    ''' </summary>
    Private Function CalculateContentHeight() As Integer
        Dim totalHeight As Integer = OuterPadding
        If _items IsNot Nothing AndAlso _items.Count > 0 Then
            For i As Integer = 0 To _items.Count - 1
                totalHeight += GetCardHeight(i)
                If i < _items.Count - 1 Then
                    totalHeight += CardSpacing
                End If
            Next
        Else
            totalHeight += 156
        End If

        totalHeight += OuterPadding
        Return totalHeight
    End Function

    ''' <summary>
    ''' Sums the heights and spacings of all earlier cards, so the cost grows with the index. With
    ''' equal heights, card 3 starts at 16 + 3×242 = 742.
    ''' </summary>
    Private Function GetCardTop(index As Integer) As Integer
        Dim top As Integer = OuterPadding
        If _items Is Nothing OrElse index <= 0 Then
            Return top
        End If

        For i As Integer = 0 To index - 1
            top += GetCardHeight(i) + CardSpacing
        Next

        Return top
    End Function

    ''' <summary>
    ''' Indices outside the list fall back to BaseCardHeight, and cards with or without a note also
    ''' get BaseCardHeight, so every card has the same height.
    ''' </summary>
    Private Function GetCardHeight(index As Integer) As Integer
        If _items Is Nothing OrElse index < 0 OrElse index >= _items.Count Then
            Return BaseCardHeight
        End If

        If Not String.IsNullOrWhiteSpace(_items(index).SchedualNote) Then
            Return BaseCardHeight
        End If

        Return BaseCardHeight
    End Function

    ''' <summary>
    ''' Card width is the client width minus both paddings and any scroll bar reservation, and never
    ''' less than 320. A 1000 px control that needs scrolling gives 1000 - 32 - 24 = 944.
    ''' </summary>
    Private Function GetAvailableCardWidth() As Integer
        Return Math.Max(320, ClientSize.Width - (OuterPadding * 2) - GetScrollBarReservedWidth())
    End Function

    ''' <summary>
    ''' Reserves 24 px (bar plus gap) only while scrolling is possible. The maximum offset depends
    ''' on heights only, never on width, so this does not loop back into the card width.
    ''' </summary>
    Private Function GetScrollBarReservedWidth() As Integer
        If GetMaxScrollOffset() <= 0 Then
            Return 0
        End If

        Return ScrollBarWidth + ScrollBarGap
    End Function

    ''' <summary>
    ''' The painted area used as the clip in OnPaint: the full client height and the width left of
    ''' the scroll bar strip.
    ''' </summary>
    Private Function GetContentViewportRect() As Rectangle
        Dim viewportWidth As Integer = Math.Max(0, ClientSize.Width - GetScrollBarReservedWidth())
        Return New Rectangle(0, 0, viewportWidth, ClientSize.Height)
    End Function

    ''' <summary>
    ''' The track is 12 px wide, 6 px from the right edge, and inset 16 px top and bottom. It is at
    ''' least 80 px tall, even in a shorter control. Rectangle.Empty means no scroll bar, and
    ''' callers test for that.
    ''' </summary>
    Private Function GetScrollTrackRect() As Rectangle
        If GetMaxScrollOffset() <= 0 Then
            Return Rectangle.Empty
        End If

        Dim x As Integer = ClientSize.Width - ScrollBarWidth - 6
        Dim y As Integer = OuterPadding
        Dim height As Integer = Math.Max(80, ClientSize.Height - (OuterPadding * 2))
        Return New Rectangle(x, y, ScrollBarWidth, height)
    End Function

    Private Function GetScrollThumbRect() As Rectangle
        Dim track As Rectangle = GetScrollTrackRect()
        If track = Rectangle.Empty Then
            Return Rectangle.Empty
        End If

        Dim maxOffset As Integer = GetMaxScrollOffset()
        If maxOffset <= 0 Then
            Return track
        End If

        ' The thumb length is in proportion to the visible share of the content, kept between 42
        ' px and the track height. Example: a 500 px view over 1500 px of content has a 468 px
        ' track, a 156 px thumb and a maximum offset of 1000.
        Dim thumbHeight As Integer = CInt(track.Height * (ClientSize.Height / CDbl(Math.Max(ClientSize.Height, _contentHeight))))
        thumbHeight = Math.Max(ScrollBarThumbMinHeight, thumbHeight)
        thumbHeight = Math.Min(track.Height, thumbHeight)

        Dim scrollableTrack As Integer = track.Height - thumbHeight
        Dim thumbTop As Integer = track.Y
        If scrollableTrack > 0 Then
            ' The thumb travels over the track length minus the thumb. Continuing the example,
            ' offset 500 gives 16 + 0.5 × 312 = 172.
            thumbTop += CInt((_scrollOffset / CDbl(maxOffset)) * scrollableTrack)
        End If

        Return New Rectangle(track.X, thumbTop, track.Width, thumbHeight)
    End Function

    ''' <summary>
    ''' The repaint area is the track grown by 6 px on each side, so a partial invalidate fully
    ''' covers the rounded thumb.
    ''' </summary>
    Private Function GetScrollBarPaintBounds() As Rectangle
        Dim track As Rectangle = GetScrollTrackRect()
        If track = Rectangle.Empty Then
            Return Rectangle.Empty
        End If

        Return Rectangle.Inflate(track, 6, 6)
    End Function

    ''' <summary>
    ''' The scroll bar area is the track widened by 4 px on each side but not extended vertically.
    ''' Points above or below the track count as card content.
    ''' </summary>
    Private Function IsPointInScrollBarArea(point As Point) As Boolean
        Dim track As Rectangle = GetScrollTrackRect()
        If track = Rectangle.Empty Then
            Return False
        End If

        Return Rectangle.Inflate(track, 4, 0).Contains(point)
    End Function

    ''' <summary>
    ''' Only Y changes because the list scrolls vertically. A click at client Y 10 with offset 300
    ''' lands at content Y 310.
    ''' </summary>
    Private Function TranslatePointToContent(point As Point) As Point
        Return New Point(point.X, point.Y + _scrollOffset)
    End Function

    ''' <summary>
    ''' Zero when all content fits. For example, 1228 px of content in a 500 px view gives 728.
    ''' </summary>
    Private Function GetMaxScrollOffset() As Integer
        Return Math.Max(0, _contentHeight - ClientSize.Height)
    End Function

    ''' <summary>
    ''' A page is the view height minus 72 px, but never less than 96. A 500 px view pages by 428
    ''' px.
    ''' </summary>
    Private Function GetScrollPageStep() As Integer
        Return Math.Max(96, ClientSize.Height - (ScrollStep + 16))
    End Function

    Private Sub ScrollBy(delta As Integer)
        SetScrollOffset(_scrollOffset + delta)
    End Sub

    ''' <summary>
    ''' Every scroll path goes through here, which clamps to 0..GetMaxScrollOffset. Update repaints
    ''' right away instead of waiting for the message queue, so drags and wheel scrolling track the
    ''' input closely.
    ''' </summary>
    Private Sub SetScrollOffset(value As Integer)
        Dim maxOffset As Integer = GetMaxScrollOffset()
        Dim clamped As Integer = Math.Max(0, Math.Min(maxOffset, value))
        If _scrollOffset = clamped Then
            Return
        End If

        _scrollOffset = clamped
        Invalidate()
        Update()
    End Sub

    ''' <summary>
    ''' Turns a requested thumb top back into a scroll offset, the reverse of GetScrollThumbRect.
    ''' With a 16 px track top, a 156 px thumb and 312 px of travel, a thumb top of 172 gives a
    ''' ratio of 0.5 and an offset of 500 out of 1000.
    ''' </summary>
    Private Sub UpdateScrollOffsetFromThumb(thumbTop As Integer)
        Dim track As Rectangle = GetScrollTrackRect()
        Dim thumb As Rectangle = GetScrollThumbRect()
        If track = Rectangle.Empty OrElse thumb = Rectangle.Empty Then
            Return
        End If

        Dim maxOffset As Integer = GetMaxScrollOffset()
        Dim scrollableTrack As Integer = track.Height - thumb.Height
        If maxOffset <= 0 OrElse scrollableTrack <= 0 Then
            SetScrollOffset(0)
            Return
        End If

        ' The requested top is clamped to the track, so dragging past either end pins the offset
        ' at 0 or at the maximum.
        Dim clampedThumbTop As Integer = Math.Max(track.Top, Math.Min(track.Bottom - thumb.Height, thumbTop))
        Dim ratio As Double = CDbl(clampedThumbTop - track.Top) / scrollableTrack
        SetScrollOffset(CInt(maxOffset * ratio))
    End Sub

    ''' <summary>
    ''' Scrolls just far enough to show the card with 16 px of padding. It aligns the card's top
    ''' when the card is above the view, and its bottom when it is below. A card taller than the
    ''' view is aligned by its top.
    ''' </summary>
    Private Sub EnsureCardVisible(index As Integer)
        If index < 0 OrElse _items Is Nothing OrElse index >= _items.Count Then
            Return
        End If

        Dim cardBounds As Rectangle = GetCardBounds(index)
        Dim visibleTop As Integer = _scrollOffset
        Dim visibleBottom As Integer = _scrollOffset + ClientSize.Height

        If cardBounds.Top < visibleTop + OuterPadding Then
            SetScrollOffset(cardBounds.Top - OuterPadding)
        ElseIf cardBounds.Bottom > visibleBottom - OuterPadding Then
            ' Example: card 3 spans 742 to 970 in a 500 px view at offset 0. Its bottom is past
            ' 484, so the offset becomes 970 - 500 + 16 = 486.
            SetScrollOffset(cardBounds.Bottom - ClientSize.Height + OuterPadding)
        End If
    End Sub


    ''' <summary>
    ''' Trims the text and draws blank or Nothing text as an empty string, so callers can pass raw
    ''' item fields.
    ''' </summary>
    Private Shared Sub DrawTextBlock(g As Graphics, text As String, textFont As Font, bounds As Rectangle, foreColor As Color, flags As TextFormatFlags)
        TextRenderer.DrawText(g, SafeText(text, ""), textFont, bounds, foreColor, flags)
    End Sub

    ''' <summary>
    ''' Builds a closed rounded rectangle from four quarter arcs, clockwise from the top-left. A
    ''' zero or negative size gives an empty path, which fills nothing.
    ''' </summary>
    Private Shared Function CreateRoundRect(bounds As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then
            Return path
        End If

        ' The radius is capped at half the shorter side and is at least 1. A 28 px tall button
        ' asked for radius 18 gets 14, so the arcs never overlap.
        Dim safeRadius As Integer = Math.Max(1, Math.Min(radius, Math.Min(bounds.Width, bounds.Height) \ 2))
        Dim diameter As Integer = safeRadius * 2
        Dim arcBounds As New Rectangle(bounds.Location, New Size(diameter, diameter))

        path.AddArc(arcBounds, 180, 90)
        arcBounds.X = bounds.Right - diameter
        path.AddArc(arcBounds, 270, 90)
        arcBounds.Y = bounds.Bottom - diameter
        path.AddArc(arcBounds, 0, 90)
        arcBounds.X = bounds.Left
        path.AddArc(arcBounds, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Joins the trimmed mobile and telephone numbers with a spaced bar, showing either one alone
    ''' when only it is present. A fixed message is shown when both are blank.
    ''' </summary>
    Private Shared Function BuildContactLine(item As SchedualBillSummaryCardItem) As String
        Dim parts As New List(Of String)()
        If Not String.IsNullOrWhiteSpace(item.Mobile) Then
            parts.Add("Mobile: " & item.Mobile.Trim())
        End If

        If Not String.IsNullOrWhiteSpace(item.Tel) Then
            parts.Add("Tel: " & item.Tel.Trim())
        End If

        If parts.Count = 0 Then
            Return "No mobile or telephone details"
        End If

        Return String.Join("  |  ", parts.ToArray())
    End Function

    ''' <summary>
    ''' The TRN is always shown. The branch and creation time are added only when present. The time
    ''' uses a 12-hour clock with AM/PM and no year.
    ''' </summary>
    Private Shared Function BuildHeaderMetaLine(item As SchedualBillSummaryCardItem) As String
        Dim parts As New List(Of String)()
        parts.Add("TRN " & item.Trn.ToString())

        If Not String.IsNullOrWhiteSpace(item.BranchCode) Then
            parts.Add("Branch " & item.BranchCode.Trim())
        End If

        If item.CreateDateTime.HasValue Then
            parts.Add("Created " & item.CreateDateTime.Value.ToString("dd/MM hh:mm tt"))
        End If

        Return String.Join("  |  ", parts.ToArray())
    End Function

    Private Shared Function GetOrderTileText(item As SchedualBillSummaryCardItem) As String
        Return FormatDateTileValue(item.OrderDate, "-")
    End Function

    Private Shared Function GetReceiveTileText(item As SchedualBillSummaryCardItem) As String
        Return FormatDateTileValue(item.ReceiveDate, "-")
    End Function

    Private Shared Function GetKitchenTileText(item As SchedualBillSummaryCardItem) As String
        Return FormatDateTileValue(item.KitchenTime, "-")
    End Function

    Private Shared Function GetPrintedTileText(item As SchedualBillSummaryCardItem) As String
        Return FormatDateTileValue(item.PrintedTime, "Not printed")
    End Function

    Private Shared Function GetReadyTileText(item As SchedualBillSummaryCardItem) As String
        Return BuildStatusTileValue(item.MarkedReadyTime, item.MarkedReadyUserName, item.MarkedReadyUserId, "Pending")
    End Function

    Private Shared Function GetDeliveredTileText(item As SchedualBillSummaryCardItem) As String
        Return BuildStatusTileValue(item.DeliveredTime, item.DeliveredUserName, item.DeliveredUserId, "Pending")
    End Function

    ''' <summary>
    ''' All tile dates share the "dd/MM hh:mm tt" format. A missing value shows the fallback given
    ''' by the caller, for example "Not printed" for the print time.
    ''' </summary>
    Private Shared Function FormatDateTileValue(value As DateTime?, fallback As String) As String
        If value.HasValue Then
            Return value.Value.ToString("dd/MM hh:mm tt")
        End If

        Return fallback
    End Function

    ''' <summary>
    ''' When the time is set, the text is the time plus the user who acted, if one is known.
    ''' ResolveUserText returns "-" when no user is known, and then only the time is shown. With no
    ''' time the fallback such as "Pending" is shown, whatever the user fields hold.
    ''' </summary>
    Private Shared Function BuildStatusTileValue(value As DateTime?, userName As String, userId As String, fallback As String) As String
        If value.HasValue Then
            Dim timestamp As String = value.Value.ToString("dd/MM hh:mm tt")
            Dim actor As String = ResolveUserText(userName, userId)
            If actor <> "-" Then
                Return timestamp & " | " & actor
            End If

            Return timestamp
        End If

        Return fallback
    End Function

    ''' <summary>
    ''' Prefers the name and adds the id in brackets only when the two differ ignoring case and
    ''' spacing. Name "admin" with id "7" gives "admin (7)", name "admin" with id "ADMIN" gives
    ''' "admin", and both blank gives "-".
    ''' </summary>
    Private Shared Function ResolveUserText(userName As String, userId As String) As String
        If Not String.IsNullOrWhiteSpace(userName) Then
            If Not String.IsNullOrWhiteSpace(userId) AndAlso Not String.Equals(userName.Trim(), userId.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return userName.Trim() & " (" & userId.Trim() & ")"
            End If

            Return userName.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(userId) Then
            Return userId.Trim()
        End If

        Return "-"
    End Function

    ''' <summary>
    ''' Whitespace-only strings count as missing, and any other value has its surrounding whitespace
    ''' trimmed.
    ''' </summary>
    Private Shared Function SafeText(value As String, Optional fallback As String = "") As String
        If String.IsNullOrWhiteSpace(value) Then
            Return fallback
        End If

        Return value.Trim()
    End Function

    ''' <summary>
    ''' Identifies which button a click hit. RaiseActionEvent maps each value to one public event.
    ''' </summary>
    Private Enum CardActionType
        Ready
        Delivered
        PrintReceipt
    End Enum

    ''' <summary>
    ''' Chooses the icon DrawButtonGlyph draws. Its values match CardActionType one to one but are
    ''' kept as a separate type for drawing.
    ''' </summary>
    Private Enum ActionButtonGlyph
        Ready
        Delivered
        PrintReceipt
    End Enum

    ''' <summary>
    ''' A value type holding every rectangle of one card in content coordinates. It is filled only
    ''' by GetCardLayout. NoteRect stays Rectangle.Empty when the card has no note.
    ''' </summary>
    Private Structure CardLayout
        Public LeftColumnRect As Rectangle
        Public MiddleColumnRect As Rectangle
        Public ActionColumnRect As Rectangle
        Public BillRect As Rectangle
        Public CustomerRect As Rectangle
        Public HeaderMetaRect As Rectangle
        Public AmountRect As Rectangle
        Public ContactRect As Rectangle
        Public AddressRect As Rectangle
        Public OwnerRect As Rectangle
        Public NoteRect As Rectangle
        Public OrderRect As Rectangle
        Public ReceiveRect As Rectangle
        Public KitchenRect As Rectangle
        Public PrintedRect As Rectangle
        Public ReadyRect As Rectangle
        Public DeliveredRect As Rectangle
        Public ReadyButtonRect As Rectangle
        Public DeliveredButtonRect As Rectangle
        Public PrintButtonRect As Rectangle
    End Structure

    ''' <summary>
    ''' Result of HitTestAction: the card index, the button hit, and whether that button is enabled
    ''' under the same rules used for drawing.
    ''' </summary>
    Private Class CardActionHitInfo
        Public Property Index As Integer
        Public Property ActionType As CardActionType
        Public Property Enabled As Boolean
    End Class

End Class
