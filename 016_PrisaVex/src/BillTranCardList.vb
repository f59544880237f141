' Draws a bill's transactions as a scrollable list of rounded cards under a fixed column header,
' and turns mouse input into card selection. OnPaint drives each redraw: it derives column
' positions from the client width, has RecalculateRowHeights measure and cache one height per
' transaction, sizes the scroll bar from the summed heights, then hands off to DrawHeader and
' DrawRows. HitTest repeats the same card geometry, so hover, press and click map to the rows that
' were drawn. The mouse handlers and the painters share the hover, pressed and selected indexes,
' the scroll offset and the row-height cache. Anything that changes the transactions or the widths
' marks the cache dirty and invalidates, so the next paint re-measures.
Imports System.Drawing.Drawing2D

Public Class BillTranCardList
    Inherits Control

    ' Layout constants
    Private _cardHeight As Integer = 40
    ''' <summary>
    ''' Gap in pixels around and between cards; it is also the left inset of every card.
    ''' </summary>
    Private _cardPadding As Integer = 4
    ''' <summary>
    ''' Cards never shrink below this width, so when the area beside the scroll bar is narrower than
    ''' 188 pixels they extend past the right edge instead.
    ''' </summary>
    Private _minCardWidth As Integer = 180
    ''' <summary>
    ''' Height of the header band; every card's Y position is offset by it, and the scrollable view
    ''' excludes it.
    ''' </summary>
    Private Const HeaderHeight As Integer = 32

    Private ReadOnly _vScrollBar As VScrollBar
    ''' <summary>
    ''' Vertical pixel offset subtracted from every card's Y; kept equal to the scroll bar's Value.
    ''' </summary>
    Private _scrollOffset As Integer = 0
    ''' <summary>
    ''' One measured height per transaction, in TranList order; DrawRows indexes it directly, so it
    ''' must be filled for the current list before rows are drawn.
    ''' </summary>
    Private _rowHeights As New List(Of Integer)
    Private Const MinRowHeight As Integer = 40
    ''' <summary>
    ''' The dirty flag and the three last-seen values below form the cache key for _rowHeights; the
    ''' -1 starting values make the first comparison fail.
    ''' </summary>
    Private _rowHeightsDirty As Boolean = True
    Private _lastItemTextWidth As Integer = -1
    Private _lastWaiterTextWidth As Integer = -1
    Private _lastTranCount As Integer = -1

    ' Selection changed event
    Public Event SelectionChanged(sender As Object, e As BillTranCardClickEventArgs)

    ''' <summary>
    ''' Measures each transaction's item name and waiter text at the given wrap widths and stores
    ''' the taller of the two plus 12 px, floored at MinRowHeight. OnPaint passes the same widths
    ''' that DrawRowCard gives those columns, so measured and drawn wrapping agree.
    ''' </summary>
    Private Sub RecalculateRowHeights(g As Graphics, itemTextWidth As Integer, waiterTextWidth As Integer)
        Dim tranCount As Integer = If(Bill IsNot Nothing AndAlso Bill.TranList IsNot Nothing, Bill.TranList.Count, 0)
        ' Re-measuring is skipped only when nothing was marked dirty and the widths, the
        ' transaction count and the cache size all match the last run. An edit that keeps the
        ' count and widths the same is re-measured only if MarkRowHeightsDirty was called.
        If Not _rowHeightsDirty AndAlso _lastItemTextWidth = itemTextWidth AndAlso
           _lastWaiterTextWidth = waiterTextWidth AndAlso _lastTranCount = tranCount AndAlso
           _rowHeights.Count = tranCount Then
            Return
        End If

        _rowHeights.Clear()

        For Each tran As LanriDex.BillTransaction In Bill.TranList
            ' A proposed height of 0 with a fixed width lets WordBreak wrap the text and report
            ' its full wrapped height.
            Dim itemSize As Size = TextRenderer.MeasureText(
                g,
                If(Code.Selected_language = LanriDex.LanriDex.Language.English, tran.GetDisplayEnName, tran.GetDisplayArName),
                Font,
                New Size(itemTextWidth, 0),
                TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding
            )

            ' Built exactly as in DrawRowCard, with the user name and the timestamp on separate
            ' lines, so the measured height matches the drawn text.
            Dim waiterText As String = tran.userName & vbCrLf & tran.stampdatetime.ToString("dd/MMM HH:mm:ss")
            Dim waiterSize As Size = TextRenderer.MeasureText(
                g,
                waiterText,
                Font,
                New Size(waiterTextWidth, 0),
                TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding
            )

            ' Example: item text 30 px high and waiter text 34 px give 46; if the taller text is
            ' 20 px, 32 is raised to the 40 px floor.
            Dim h As Integer = Math.Max(itemSize.Height, waiterSize.Height) + 12
            If h < MinRowHeight Then h = MinRowHeight
            _rowHeights.Add(h)
        Next

        ' Recording the inputs lets later paints with the same layout reuse the list.
        _lastItemTextWidth = itemTextWidth
        _lastWaiterTextWidth = waiterTextWidth
        _lastTranCount = tranCount
        _rowHeightsDirty = False
    End Sub

    ''' <summary>
    ''' Forces the next RecalculateRowHeights call to re-measure even when the widths and count are
    ''' unchanged.
    ''' </summary>
    Private Sub MarkRowHeightsDirty()
        _rowHeightsDirty = True
    End Sub

    ' Model data
    Private _bill As LanriDex.BillMasterModel

    ''' <summary>
    ''' Turns on custom double-buffered painting with a full repaint on resize, then docks a scroll
    ''' bar on the right; OnPaint rewrites its range and change sizes once the content height is
    ''' known.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.UserPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw, True)
        UpdateStyles()

        _vScrollBar = New VScrollBar()
        _vScrollBar.Dock = DockStyle.Right
        _vScrollBar.Width = 26
        _vScrollBar.SmallChange = 24
        _vScrollBar.LargeChange = _cardHeight * 2
        AddHandler _vScrollBar.Scroll, AddressOf VScrollBar_Scroll
        Controls.Add(_vScrollBar)
    End Sub

    ''' <summary>
    ''' Detaches the scroll handler and clears the model through the Bill setter, which resets
    ''' scrolling and selection, before the base class disposes.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            RemoveHandler _vScrollBar.Scroll, AddressOf VScrollBar_Scroll
            Bill = Nothing
            _rowHeights.Clear()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Never returns Nothing. When no bill is stored, each read returns a new empty model that is
    ''' not kept, so changes made to it are lost.
    ''' </summary>
    Public Property Bill As LanriDex.BillMasterModel
        Get
            Return If(_bill, New LanriDex.BillMasterModel())
        End Get
        Set(value As LanriDex.BillMasterModel)
            ' Replacing the bill discards every cached height and resets scroll position and
            ' selection through initiate; failures go to Code.MsgBox and are not rethrown.
            Try
                _bill = value
                MarkRowHeightsDirty()
                initiate()
            Catch ex As Exception
                Code.MsgBox("Setting Bill in ucSplitBillCard failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Resets the view for the current bill: it clears the height cache, scrolls to the top and
    ''' selects the first transaction, or none when the list is empty. Selection is set on the field
    ''' directly, so SelectionChanged is not raised here.
    ''' </summary>
    Public Sub initiate()
        Try
            _rowHeights.Clear()
            MarkRowHeightsDirty()

            ' Bill itself cannot be Nothing because of its getter, so this branch is reached only
            ' when the list is missing.
            If Bill Is Nothing OrElse Bill.TranList Is Nothing Then
                _scrollOffset = 0
                _vScrollBar.Visible = False
                _selectedIndex = -1
                Invalidate()
                Return
            End If
        Catch ex As Exception
            Code.MsgBox("SetModel error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
        ' These steps run outside the Try, so an exception here goes to the caller; when initiate
        ' runs from the Bill setter, that setter's Try catches it.
        _scrollOffset = 0
        _vScrollBar.Value = 0

        If Bill.TranList.Count > 0 Then
            _selectedIndex = 0
        Else
            _selectedIndex = -1
        End If

        Invalidate()
    End Sub

    ' Card clicked event
    Public Event CardClicked(sender As Object, e As BillTranCardClickEventArgs)

    ' Click event args
    Public Class BillTranCardClickEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Position of the card in Bill.TranList at the moment the event was raised.
        ''' </summary>
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Item As LanriDex.BillTransaction

        ''' <summary>
        ''' Assigns the auto-property backing fields directly, because both properties are
        ''' read-only.
        ''' </summary>
        Public Sub New(index As Integer, item As LanriDex.BillTransaction)
            Me._Index = index
            Me._Item = item
        End Sub
    End Class

    ' Hit-test helper
    Private Function HitTest(p As Point) As Integer
        ' Repeats the card layout of OnPaint and DrawRows to map a client point to a transaction
        ' index; it returns -1 for an empty list, a non-positive width, a point between cards, a
        ' miss or an error.
        Try
            If Bill.TranList.Count = 0 Then Return -1

            ' Width excluding the scroll bar, matching clientW in OnPaint so the hit areas line up
            ' with the drawn cards.
            Dim clientW As Integer = ClientRectangle.Width - If(_vScrollBar.Visible, _vScrollBar.Width, 0)
            If clientW <= 0 Then Return -1
            Dim cardW As Integer = Math.Max(_minCardWidth, clientW - _cardPadding * 2)
            Dim x As Integer = _cardPadding
            Dim y As Integer = _cardPadding
            For i As Integer = 0 To Bill.TranList.Count - 1
                ' Until a paint fills _rowHeights, rows fall back to _cardHeight (40), so early
                ' hits can differ from the measured layout.
                Dim rowHeight As Integer = If(i < _rowHeights.Count, _rowHeights(i), _cardHeight)
                ' Translate card Y position with scroll offset
                Dim cardY As Integer = HeaderHeight + y - _scrollOffset
                Dim cardRect As New Rectangle(x, cardY, cardW, rowHeight)
                If cardRect.Contains(p) Then
                    Return i
                End If
                ' Example: with heights 40 and 50 and no scrolling, card 0 spans Y 36 to 76 and
                ' card 1 spans 80 to 130; a point at Y 78 lies in the padding gap and gives -1.
                y += rowHeight + _cardPadding
            Next
        Catch ex As Exception
            Code.MsgBox("HitTest error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Tracks the hovered card and repaints only when it changes, showing a hand cursor over any
    ''' card.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim idx As Integer = HitTest(e.Location)
        If idx <> _hoverIndex Then
            _hoverIndex = idx
            Cursor = If(_hoverIndex >= 0, Cursors.Hand, Cursors.Default)
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the control clears the hover and any pending press and restores the default cursor.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hoverIndex = -1
        _mouseDownIndex = -1
        Cursor = Cursors.Default
        Invalidate()
    End Sub

    ' Card clicked event handlers
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Only the left button starts a press; the pressed index selects the pressed colours in
        ' DrawRowCard and is compared on release.
        If e.Button <> MouseButtons.Left Then Return
        _mouseDownIndex = HitTest(e.Location)
        If _mouseDownIndex >= 0 Then
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' A click counts only when the left button is released over the same card it was pressed on.
    ''' CardClicked is raised first, then SelectionChanged with the same index, even when that card
    ''' was already selected.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Return
        Try
            Dim idx As Integer = HitTest(e.Location)
            If idx >= 0 AndAlso idx = _mouseDownIndex Then
                _selectedIndex = idx
                RaiseEvent CardClicked(Me, New BillTranCardClickEventArgs(idx, Bill.TranList(idx)))
                RaiseEvent SelectionChanged(Me, New BillTranCardClickEventArgs(idx, Bill.TranList(idx)))
            End If
            ' The press is cleared on every left release, hit or miss, so the pressed colours go
            ' away.
            _mouseDownIndex = -1
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("OnMouseUp failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Returns the selected item
    Public ReadOnly Property SelectedItem As LanriDex.BillTransaction
        Get
            Try
                ' Returns Nothing when there is no selection (-1) or when list changes have left
                ' the index out of range.
                If _selectedIndex >= 0 AndAlso _selectedIndex < Bill.TranList.Count Then
                    Return Bill.TranList(_selectedIndex)
                End If
                Return Nothing
            Catch ex As Exception
                Code.MsgBox("BillTranCardList.SelectedItem failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return Nothing
            End Try
        End Get
    End Property

    ' Gets or sets the selected index
    Public Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
        Set(value As Integer)
            Try
                ' Out-of-range values, including -1, clear the selection without raising
                ' SelectionChanged; a valid value raises it even when it equals the current index.
                If value < 0 OrElse value >= Bill.TranList.Count Then
                    _selectedIndex = -1
                Else
                    _selectedIndex = value
                    RaiseEvent SelectionChanged(Me, New BillTranCardClickEventArgs(value, Bill.TranList(value)))
                End If
                Invalidate()
            Catch ex As Exception
                Code.MsgBox("SelectedIndex set failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Set
    End Property

    ' Handle scrollbar value changes
    Private Sub VScrollBar_Scroll(sender As Object, e As ScrollEventArgs)
        ' The bar's value becomes the pixel offset directly, because OnPaint keeps the bar's range
        ' in pixels.
        _scrollOffset = e.NewValue
        Invalidate()
    End Sub

    ' Handle resize
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Column wrap widths depend on the client width, so row heights must be re-measured.
        MarkRowHeightsDirty()
        Invalidate()
    End Sub

    ' Handle mouse wheel
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Wheel input is ignored while all rows fit and the bar is hidden.
        If Not _vScrollBar.Visible Then Return

        Dim delta As Integer = -e.Delta  ' Invert wheel direction
        ' Example: one notch toward the user gives e.Delta -120, so delta is 120 and the view
        ' moves 40 px down; integer division truncates partial deltas toward zero.
        Dim newValue As Integer = _vScrollBar.Value + delta \ 3  ' Scroll 1/3 of wheel click for smoothness

        ' Clamp value within scrollbar range
        If newValue < _vScrollBar.Minimum Then newValue = _vScrollBar.Minimum
        ' Value is clamped to Maximum - LargeChange + 1, the top offset for the range OnPaint sets up.
        Dim maxVal As Integer = Math.Max(_vScrollBar.Minimum, _vScrollBar.Maximum - _vScrollBar.LargeChange + 1)
        If newValue > maxVal Then newValue = maxVal

        _vScrollBar.Value = newValue
        ' Setting Value in code does not raise the Scroll event, so the offset is copied here
        ' explicitly.
        _scrollOffset = _vScrollBar.Value ' Sync offset
        Invalidate()
    End Sub

    ''' <summary>
    ''' In these indexes -1 means no card; DrawRowCard compares each with the row index to pick
    ''' colours.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    Private _selectedIndex As Integer = -1
    Private _mouseDownIndex As Integer = -1

    ''' <summary>
    ''' Lays out the columns from the width, refreshes the row heights, sizes the scroll bar, then
    ''' draws the header and the visible rows; any exception goes to Code.MsgBox.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            Dim rcClient As Rectangle = ClientRectangle

            If rcClient.Width <= 0 OrElse rcClient.Height <= 0 Then Return

            ' An empty list shows a centred message panel instead of the header and cards, and
            ' resets scrolling.
            If Bill.TranList.Count = 0 Then
                _vScrollBar.Visible = False
                _scrollOffset = 0
                Dim message As String = "No transactions to display"
                Dim emptyRect As Rectangle = New Rectangle(
                    _cardPadding + 20,
                    HeaderHeight + _cardPadding + 20,
                    rcClient.Width - (_cardPadding * 2) - 40,
                    rcClient.Height - HeaderHeight - (_cardPadding * 2) - 40)

                Using backBrush = New SolidBrush(Color.White)
                    RoundedGraphics.FillRoundedRectangle(g, backBrush, emptyRect, 12)
                End Using
                Using borderPen = New Pen(Color.FromArgb(216, 224, 232), 1.4F)
                    RoundedGraphics.DrawRoundedRectangle(g, borderPen, emptyRect, 12)
                End Using
                Using messageFont = New Font("Segoe UI Semibold", 12.0F, FontStyle.Bold)
                    TextRenderer.DrawText(
                        g,
                        message,
                        messageFont,
                        emptyRect,
                        Color.FromArgb(100, 116, 139),
                        TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                End Using
                Return
            End If

            ' Example: for clientW 408, cardW is 400 and labelX is 12, and the four fractions give
            ' 212, 248, 288 and 336.
            Dim clientW As Integer = rcClient.Width - If(_vScrollBar.Visible, _vScrollBar.Width, 0)
            If clientW <= 0 Then Return
            Dim cardW As Integer = Math.Max(_minCardWidth, clientW - _cardPadding * 2)
            Dim labelX As Integer = _cardPadding + 8
            Dim headerItemX As Integer = CInt(cardW * 0.53)
            Dim headerQtyX As Integer = CInt(cardW * 0.62)
            Dim headerUnitX As Integer = CInt(cardW * 0.72)
            Dim headerNetX As Integer = CInt(cardW * 0.84)
            ' Item text wraps from labelX to 6 px before the 53% mark (194 in the example). Waiter
            ' text wraps from the 84% mark to 6 px before the card's right edge (4 + 400 - 336 - 6
            ' = 62). Both are floored at 10.
            Dim itemTextW As Integer = Math.Max(10, headerItemX - labelX - 6)
            Dim waiterTextW As Integer = Math.Max(10, _cardPadding + cardW - headerNetX - 6)

            ' Pre-calculate row heights with the same text widths used while drawing.
            RecalculateRowHeights(g, itemTextW, waiterTextW)

            ' Content height is the top padding plus each row and the gap after it; rows of 40, 50
            ' and 40 give 4 + 44 + 54 + 44 = 146.
            Dim contentHeight As Integer = _cardPadding
            For Each rowHeight In _rowHeights
                contentHeight += rowHeight + _cardPadding
            Next

            Dim viewHeight As Integer = rcClient.Height - HeaderHeight
            If viewHeight < 1 Then viewHeight = 1
            ' With a control 132 px high the view is 100 px, so maxScroll in that example is 46.
            Dim maxScroll As Integer = Math.Max(0, contentHeight - viewHeight)
            If maxScroll > 0 Then
                _vScrollBar.Visible = True
                _vScrollBar.Minimum = 0
                _vScrollBar.LargeChange = viewHeight
                _vScrollBar.SmallChange = 16
                ' The offset is clamped to 0..maxScroll first, so it stays in range after rows
                ' shrink. Maximum is updated before Value is assigned, because the scroll bar
                ' rejects a Value outside Minimum..Maximum.
                If _scrollOffset > maxScroll Then _scrollOffset = maxScroll
                If _scrollOffset < 0 Then _scrollOffset = 0
                ' A scroll bar can only reach Maximum - LargeChange + 1, so this makes the highest
                ' reachable Value exactly maxScroll: 46 + 100 - 1 = 145, and 145 - 100 + 1 = 46.
                _vScrollBar.Maximum = maxScroll + _vScrollBar.LargeChange - 1
                If _vScrollBar.Value <> _scrollOffset Then
                    _vScrollBar.Value = _scrollOffset
                End If
            Else
                _vScrollBar.Visible = False
                _scrollOffset = 0
                _vScrollBar.Value = 0
            End If

            ' Arguments are positional. labelX goes to DrawHeader's headerItemX, headerItemX to
            ' its headerQtyX, and so on, until headerNetX becomes headerWaiterX. The five columns
            ' therefore start at labelX and at 53%, 62%, 72% and 84% of cardW.
            DrawHeader(
                g,
                rcClient,
                labelX,
                headerItemX,
                headerQtyX,
                headerUnitX,
                headerNetX)

            ' DrawRows receives the same shifted values, so the card columns line up with the
            ' header labels and with the widths RecalculateRowHeights measured.
            DrawRows(
                g,
                rcClient,
                cardW,
                labelX,
                headerItemX,
                headerQtyX,
                headerUnitX,
                headerNetX)
        Catch ex As Exception
            Code.MsgBox("BillTranCardList paint error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Paints the header band across the full client width, unaffected by scrolling. It draws one
    ''' label at each column start and a divider 6 px left of every column after the first.
    ''' </summary>
    Private Sub DrawHeader(g As Graphics,
                           rcClient As Rectangle,
                           headerItemX As Integer,
                           headerQtyX As Integer,
                           headerUnitX As Integer,
                           headerNetX As Integer,
                           headerWaiterX As Integer)
        Dim rc As New Rectangle(0, 0, rcClient.Width, HeaderHeight)
        Using bg = New SolidBrush(Color.FromArgb(239, 245, 251))
            RoundedGraphics.FillRoundedRectangle(g, bg, New Rectangle(0, 0, rcClient.Width - 1, HeaderHeight), 7)
        End Using
        Using line = New Pen(Color.FromArgb(216, 224, 232))
            g.DrawLine(line, 0, HeaderHeight - 1, rcClient.Width, HeaderHeight - 1)
        End Using

        Using headerFont = New Font("Segoe UI Semibold", 8.8F, FontStyle.Bold)
            Dim headerColor As Color = Color.FromArgb(34, 50, 68)
            ' Labels sit at Y 8 inside the 32 px band.
            TextRenderer.DrawText(g, "Item", headerFont, New Point(headerItemX, 8), headerColor)

            TextRenderer.DrawText(g, "Qty", headerFont, New Point(headerQtyX, 8), headerColor)
            TextRenderer.DrawText(g, "Unit", headerFont, New Point(headerUnitX, 8), headerColor)
            TextRenderer.DrawText(g, "Net", headerFont, New Point(headerNetX, 8), headerColor)
            TextRenderer.DrawText(g, "Waiter", headerFont, New Point(headerWaiterX, 8), headerColor)
        End Using

        Using headerDivider = New Pen(Color.FromArgb(218, 226, 235))
            g.DrawLine(headerDivider, headerQtyX - 6, 0, headerQtyX - 6, HeaderHeight)
            g.DrawLine(headerDivider, headerUnitX - 6, 0, headerUnitX - 6, HeaderHeight)
            g.DrawLine(headerDivider, headerNetX - 6, 0, headerNetX - 6, HeaderHeight)
            g.DrawLine(headerDivider, headerWaiterX - 6, 0, headerWaiterX - 6, HeaderHeight)
        End Using
    End Sub

    ''' <summary>
    ''' Paints one transaction card and its five text columns. Each column's rectangle runs from its
    ''' start to 6 px before the next start, and the last one ends 6 px before the card's right
    ''' edge.
    ''' </summary>
    Private Sub DrawRowCard(
        g As Graphics,
        it As LanriDex.BillTransaction,
        rowIndex As Integer,
        cardRect As Rectangle,
        headerItemX As Integer,
        headerQtyX As Integer,
        headerUnitX As Integer,
        headerNetX As Integer,
        headerWaiterX As Integer)

        ' A TranType of V, in either case, marks a voided transaction.
        Dim isVoided As Boolean = String.Equals(it.TranType, "V", StringComparison.OrdinalIgnoreCase)
        Dim isHover As Boolean = rowIndex = _hoverIndex
        Dim isSelected As Boolean = rowIndex = _selectedIndex
        Dim isMouseDown As Boolean = rowIndex = _mouseDownIndex

        Dim cardFill As Color
        Dim borderColor As Color = Color.FromArgb(218, 226, 235)
        Dim itemColor As Color = Color.FromArgb(30, 41, 59)

        ' Colour priority runs voided, then pressed, then selected, then hover. The thicker border
        ' and the accent bar follow selection even on a voided card.
        If isVoided Then
            cardFill = Color.FromArgb(255, 241, 242)
            borderColor = Color.FromArgb(232, 121, 121)
            itemColor = Color.FromArgb(127, 29, 29)
        ElseIf isMouseDown Then
            cardFill = Color.FromArgb(232, 244, 255)
            borderColor = Color.FromArgb(15, 108, 189)
        ElseIf isSelected Then
            cardFill = Color.FromArgb(248, 251, 255)
            borderColor = Color.FromArgb(15, 108, 189)
        ElseIf isHover Then
            cardFill = Color.FromArgb(250, 252, 255)
        Else
            cardFill = Color.White
        End If

        Using cardBrush = New SolidBrush(cardFill)
            RoundedGraphics.FillRoundedRectangle(g, cardBrush, cardRect, 8)
        End Using

        Using cardPen = New Pen(borderColor, If(isSelected, 1.6F, 1.0F))
            RoundedGraphics.DrawRoundedRectangle(g, cardPen, cardRect, 8)
        End Using

        If isSelected Then
            Using selectionAccent = New SolidBrush(Color.FromArgb(15, 108, 189))
                ' The accent bar is 4 px wide on the card's left edge, inset 8 px at top and
                ' bottom.
                RoundedGraphics.FillRoundedRectangle(g, selectionAccent, New Rectangle(cardRect.X + 1, cardRect.Y + 8, 4, cardRect.Height - 16), 2)
            End Using
        End If

        ' Draw tran type/name
        Dim textFmt As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding

        ' This width equals itemTextW in OnPaint, so the name wraps as it was measured.
        Dim itemRect As New Rectangle(
            headerItemX,
            cardRect.Top + 1,
            headerQtyX - headerItemX - 6,
            cardRect.Height - 2)

        TextRenderer.DrawText(g, If(Code.Selected_language = LanriDex.LanriDex.Language.English, it.GetDisplayEnName, it.GetDisplayArName), Font, itemRect, itemColor, textFmt)

        Dim qtyRect As New Rectangle(
            headerQtyX,
            cardRect.Top + 1,
            headerUnitX - headerQtyX - 6,
            cardRect.Height - 2)
        ' Quantity shows up to three decimals with no trailing zeros: 2.5 shows as 2.5 and 3 as 3.
        TextRenderer.DrawText(g, it.Qty.ToString("0.###"), Font, qtyRect, itemColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)

        Dim unitRect As New Rectangle(
            headerUnitX,
            cardRect.Top + 1,
            headerNetX - headerUnitX - 6,
            cardRect.Height - 2)
        TextRenderer.DrawText(
            g,
            ResolveUnitText(it),
            Font,
            unitRect,
            itemColor,
            TextFormatFlags.EndEllipsis Or
            TextFormatFlags.HorizontalCenter Or
            TextFormatFlags.VerticalCenter Or
            TextFormatFlags.NoPadding)

        Dim netRect As New Rectangle(
            headerNetX,
            cardRect.Top + 1,
            headerWaiterX - headerNetX - 6,
            cardRect.Height - 2)
        ' Net price always shows three decimals, so 12.5 appears as 12.500.
        TextRenderer.DrawText(g, it.NetPrice.ToString("0.000"), Font, netRect, itemColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)

        ' This width equals waiterTextW in OnPaint, so the two-line text fits the measured row
        ' height.
        Dim waiterRect As New Rectangle(
            headerWaiterX,
            cardRect.Top + 1,
            cardRect.Right - headerWaiterX - 6,
            cardRect.Height - 2)
        Dim waiterText As String = it.userName & vbCrLf & it.stampdatetime.ToString("dd/MMM HH:mm:ss")
        TextRenderer.DrawText(g, waiterText, Font, waiterRect, itemColor, textFmt)

        If isVoided Then
            ' The VOID badge is 50 by 18 px, placed 5 px in from the card's right edge, over the
            ' waiter column.
            Dim badgeRect As New Rectangle(cardRect.Right - 55, cardRect.Top + 4, 50, 18)
            Using badgeBrush = New SolidBrush(Color.Maroon)
                Using badgeFont = New Font(Font, FontStyle.Bold)
                    g.FillRectangle(badgeBrush, badgeRect)
                    TextRenderer.DrawText(g, "VOID", badgeFont, badgeRect, Color.White, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Stacks the cards top to bottom from the cached heights, offset by the header and the scroll,
    ''' and draws only those that overlap the visible area.
    ''' </summary>
    Private Sub DrawRows(g As Graphics,
                         rcClient As Rectangle,
                         cardWidth As Integer,
                         headerItemX As Integer,
                         headerQtyX As Integer,
                         headerUnitX As Integer,
                         headerNetX As Integer,
                         headerWaiterX As Integer)
        Dim x As Integer = _cardPadding
        Dim y As Integer = _cardPadding
        For i As Integer = 0 To Bill.TranList.Count - 1
            ' Indexes _rowHeights directly, relying on OnPaint having just filled it with one
            ' entry per transaction.
            Dim cardH As Integer = _rowHeights(i)
            Dim it As LanriDex.BillTransaction = Bill.TranList(i)
            Dim cardY As Integer = HeaderHeight + y - _scrollOffset
            Dim cardRect As New Rectangle(x, cardY, cardWidth, cardH)

            ' Cards entirely above the header or below the client area are skipped, but y still
            ' advances so later cards keep their positions.
            If cardRect.Bottom < HeaderHeight OrElse cardRect.Top > rcClient.Height Then
                y += cardH + _cardPadding
                Continue For
            End If

            DrawRowCard(
                g,
                it,
                i,
                cardRect,
                headerItemX,
                headerQtyX,
                headerUnitX,
                headerNetX,
                headerWaiterX)

            y += cardH + _cardPadding
        Next
    End Sub

    ''' <summary>
    ''' Picks the unit name for the current language and falls back to Unit when that name is blank
    ''' or whitespace; the result is trimmed. A missing item or name yields an empty string.
    ''' </summary>
    Private Function ResolveUnitText(it As LanriDex.BillTransaction) As String
        If it Is Nothing Then
            Return String.Empty
        End If

        Dim display As String = String.Empty
        If Code.Selected_language = LanriDex.LanriDex.Language.English Then
            display = If(it.enUnitName, String.Empty)
        Else
            display = If(it.arUnitName, String.Empty)
        End If

        If String.IsNullOrWhiteSpace(display) Then
            display = If(it.Unit, String.Empty)
        End If

        Return display.Trim()
    End Function

    Public Sub AddItem(item As LanriDex.BillTransaction)
        Try
            If item Is Nothing Then Return
            ' _bill is created first because reading Bill while it is unset returns a new model
            ' that is not kept, and the item would be added to that model and lost.
            If _bill Is Nothing Then _bill = New LanriDex.BillMasterModel()
            Bill.TranList.Add(item)
            MarkRowHeightsDirty()
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("BillTranCardList.AddItem failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub RemoveItem(item As LanriDex.BillTransaction)
        Try
            If item Is Nothing Then Return
            Bill.TranList.Remove(item)
            ' Selection is cleared rather than adjusted, and SelectionChanged is not raised.
            _selectedIndex = -1
            MarkRowHeightsDirty()
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("BillTranCardList.RemoveItem failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
