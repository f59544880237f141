''' <summary>
''' Draws a scrollable bill summary grid with its own scroll bar and a per-row action button, and
''' raises ResettleRequested when that button is clicked. OnPaint sets the layout from the
''' GetContentRect, GetViewportRect and GetBodyRect chain and the column list from BuildColumns. It
''' draws a fixed header, then every row and a totals footer shifted by _scrollOffset, then the
''' scroll bar. While painting, DrawActionButton records each button's on-screen rectangle in
''' _rowButtonBounds, which OnMouseDown and OnMouseMove later hit-test, so button clicks and hover
''' only work once a paint has run. _scrollOffset is clamped to 0..maxScroll by OnPaint, ScrollBy
''' and thumb dragging.
''' </summary>
<System.ComponentModel.DefaultEvent("ResettleRequested")>
Public Class BillSummarySurface
    Inherits Control

    ''' <summary>
    ''' Sets both the scroll bar's width and how much width the grid gives up to it, because
    ''' GetContentRect subtracts it and GetScrollBarRect uses it.
    ''' </summary>
    Public Property ScrollBarWidth As Integer

    ''' <summary>
    ''' All rows share one fixed height, so a row's index is its content Y divided by RowHeight and
    ''' the content height is rows times RowHeight plus FooterHeight.
    ''' </summary>
    Private Const HeaderHeight As Integer = 42
    Private Const RowHeight As Integer = 42
    Private Const FooterHeight As Integer = 46
    Private Const CaptionHeight As Integer = 56
    Private Const OuterPadding As Integer = 14
    Private Const CellPadding As Integer = 8
    Private Const MinimumThumbHeight As Integer = 54

    ''' <summary>
    ''' Maps row index to the action button's rectangle in control coordinates with the scroll
    ''' offset already taken out. It is rebuilt on each paint and holds an entry for every row,
    ''' including rows clipped out of view.
    ''' </summary>
    Private ReadOnly _rowButtonBounds As New Dictionary(Of Integer, Rectangle)
    Private _reportData As BillSummaryReportModel
    ''' <summary>
    ''' Pixels of content scrolled past the top of the body, kept between 0 and the content height
    ''' minus the body height.
    ''' </summary>
    Private _scrollOffset As Integer
    ''' <summary>
    ''' Index into ReportData.Rows, or -1 for none; the two hover indexes use the same -1
    ''' convention.
    ''' </summary>
    Private _selectedRowIndex As Integer = -1
    Private _hoverRowIndex As Integer = -1
    Private _hoverButtonRowIndex As Integer = -1
    ''' <summary>
    ''' The start point and start offset are captured on mouse down, so each move computes the
    ''' offset from the drag origin rather than adding up per-move deltas.
    ''' </summary>
    Private _draggingThumb As Boolean
    Private _thumbDragOriginY As Integer
    Private _thumbDragOriginScroll As Integer

    Public Sub New()
        ' UserPaint with AllPaintingInWmPaint and double buffering lets OnPaint draw everything
        ' with no flicker, and Selectable lets OnMouseDown take focus so wheel input reaches the
        ' control.
        DoubleBuffered = True
        SetStyle(ControlStyles.UserPaint Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.Selectable Or
                 ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer, True)

        BackColor = Color.FromArgb(247, 249, 252)
        Font = New Font("Segoe UI", 9.75F, FontStyle.Regular)
        ScrollBarWidth = 34
        TabStop = True
    End Sub

    Public Property ReportData As BillSummaryReportModel
        Get
            Return _reportData
        End Get
        Set(value As BillSummaryReportModel)
            ' A new report resets scroll, selection and hover, because old indexes would point at
            ' unrelated rows or past the end of the new list.
            _reportData = value
            _scrollOffset = 0
            _selectedRowIndex = -1
            _hoverRowIndex = -1
            _hoverButtonRowIndex = -1
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property SelectedRow As BillSummaryRow
        Get
            ' Returns Nothing when no report is loaded or the stored index is outside the current
            ' row list.
            If _reportData Is Nothing Then
                Return Nothing
            End If

            If _selectedRowIndex < 0 OrElse _selectedRowIndex >= _reportData.Rows.Count Then
                Return Nothing
            End If

            Return _reportData.Rows(_selectedRowIndex)
        End Get
    End Property

    ''' <summary>
    ''' Raised from OnMouseDown with the clicked row; DefaultEvent makes it the event a designer
    ''' wires on double-click.
    ''' </summary>
    Public Event ResettleRequested As EventHandler(Of BillSummaryRowEventArgs)

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        e.Graphics.Clear(BackColor)

        DrawBackground(e.Graphics)

        ' With no report only the message is drawn, and with an empty report the caption is drawn
        ' too; neither path reaches the code that clears _rowButtonBounds.
        If _reportData Is Nothing Then
            DrawCenteredMessage(e.Graphics, "Tap 'Summary Wise' to load the bill summary.")
            Return
        End If

        DrawCaption(e.Graphics)

        If _reportData.Rows.Count = 0 Then
            DrawCenteredMessage(e.Graphics, "No bills found for the selected filters.")
            Return
        End If

        Dim contentRect As Rectangle = GetContentRect()
        Dim viewportRect As Rectangle = GetViewportRect()
        Dim bodyRect As Rectangle = GetBodyRect()
        Dim columns As List(Of SummaryColumnLayout) = BuildColumns(contentRect.Width)
        Dim headerRect As New Rectangle(viewportRect.X, viewportRect.Y, contentRect.Width, HeaderHeight)
        DrawGridSurface(e.Graphics, contentRect)
        DrawHeader(e.Graphics, headerRect, columns)

        ' Cleared before rows are drawn, so DrawActionButton re-adds only the rows of the current
        ' report.
        _rowButtonBounds.Clear()

        ' The clamp is redone on every paint, so a resize or a shorter report pulls an
        ' out-of-range offset back. For example, 20 rows give 20*42+46 = 886 px; with a 474 px
        ' body maxScroll is 412.
        Dim totalContentHeight As Integer = (_reportData.Rows.Count * RowHeight) + FooterHeight
        Dim maxScroll As Integer = Math.Max(0, totalContentHeight - bodyRect.Height)
        _scrollOffset = Math.Max(0, Math.Min(maxScroll, _scrollOffset))

        ' The clip confines rows and footer to the body, below the fixed header, and the negative
        ' translate scrolls them. Saving the state lets Restore undo both before the scroll bar is
        ' drawn.
        Dim previousState = e.Graphics.Save()
        e.Graphics.SetClip(bodyRect)
        e.Graphics.TranslateTransform(0, -_scrollOffset)

        Dim currentTop As Integer = bodyRect.Y
        ' Every row is drawn, not just the visible ones, and the clip discards the rest; row i
        ' sits at body top plus i*42 in untranslated coordinates.
        For rowIndex As Integer = 0 To _reportData.Rows.Count - 1
            Dim rowRect As New Rectangle(bodyRect.X, currentTop + (rowIndex * RowHeight), contentRect.Width, RowHeight)
            DrawRow(e.Graphics, rowRect, columns, _reportData.Rows(rowIndex), rowIndex)
        Next

        ' The footer follows the last row directly, so it scrolls with the rows and is only seen
        ' at the bottom of the scroll range.
        Dim footerRect As New Rectangle(bodyRect.X, currentTop + (_reportData.Rows.Count * RowHeight), contentRect.Width, FooterHeight)
        DrawFooter(e.Graphics, footerRect, columns)
        e.Graphics.Restore(previousState)

        ' Drawn after Restore, so the scroll bar stays in place and is not cut off by the body
        ' clip.
        DrawScrollBar(e.Graphics, viewportRect, totalContentHeight)
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Each wheel notch moves 126 px, three rows, down for a negative delta and up for a
        ' positive one; ScrollBy clamps the result.
        ScrollBy(If(e.Delta < 0, 126, -126))
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Taking focus on click keeps later wheel messages coming to this control.
        Focus()

        Dim viewportRect As Rectangle = GetViewportRect()
        Dim totalContentHeight As Integer = Math.Max(0, (GetRowCount() * RowHeight) + FooterHeight)
        Dim scrollBarRect As Rectangle = GetScrollBarRect(viewportRect)
        Dim thumbRect As Rectangle = GetThumbRect(scrollBarRect, totalContentHeight)
        ' The scroll bar only reacts when content is taller than the body. Otherwise the click
        ' falls through to row hit-testing, which returns -1 because the bar lies outside the
        ' body.
        If scrollBarRect.Contains(e.Location) AndAlso totalContentHeight > GetBodyRect().Height Then
            If thumbRect.Contains(e.Location) Then
                _draggingThumb = True
                _thumbDragOriginY = e.Y
                _thumbDragOriginScroll = _scrollOffset
            ElseIf e.Y < thumbRect.Top Then
                ' Clicking the track above or below the thumb pages by the viewport height less
                ' one row, for example 516-42 = 474 px, so one row stays visible across the jump.
                ScrollBy(-viewportRect.Height + RowHeight)
            ElseIf e.Y > thumbRect.Bottom Then
                ScrollBy(viewportRect.Height - RowHeight)
            End If
            Return
        End If

        ' HitTestRow allows for the scroll offset and rejects the header, the footer and points
        ' outside the body.
        Dim rowIndex As Integer = HitTestRow(e.Location)
        If rowIndex < 0 OrElse _reportData Is Nothing OrElse rowIndex >= _reportData.Rows.Count Then
            Return
        End If

        _selectedRowIndex = rowIndex

        Dim buttonBounds As Rectangle = Nothing
        ' A click inside the row's button both selects the row and raises the event. The handler
        ' checks only the stored bounds, so the grey Canceled button raises it as well.
        If _rowButtonBounds.TryGetValue(rowIndex, buttonBounds) AndAlso buttonBounds.Contains(e.Location) Then
            RaiseEvent ResettleRequested(Me, New BillSummaryRowEventArgs(_reportData.Rows(rowIndex)))
        End If

        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        ' While dragging, all mouse moves go to the thumb and hover tracking is skipped.
        If _draggingThumb Then
            Dim viewportRect As Rectangle = GetViewportRect()
            Dim bodyRect As Rectangle = GetBodyRect()
            Dim scrollBarRect As Rectangle = GetScrollBarRect(viewportRect)
            Dim totalContentHeight As Integer = (GetRowCount() * RowHeight) + FooterHeight
            Dim maxScroll As Integer = Math.Max(0, totalContentHeight - bodyRect.Height)
            ' Travel is the track height minus the drawn thumb height, kept at 1 or more so the
            ' division below cannot be by zero.
            Dim trackTravel As Integer = Math.Max(1, scrollBarRect.Height - GetThumbRect(scrollBarRect, totalContentHeight).Height)
            Dim deltaY As Integer = e.Y - _thumbDragOriginY
            ' Maps pixels of thumb movement to pixels of content. With a 246 px travel and
            ' maxScroll 412, dragging 123 px down moves the offset by 123/246*412 = 206.
            Dim deltaScroll As Integer = CInt(deltaY / trackTravel * maxScroll)
            _scrollOffset = Math.Max(0, Math.Min(maxScroll, _thumbDragOriginScroll + deltaScroll))
            Invalidate()
            Return
        End If

        ' Earlier values are kept so the control repaints only when the hovered row or hovered
        ' button actually changes.
        Dim oldHover As Integer = _hoverRowIndex
        Dim oldButtonHover As Integer = _hoverButtonRowIndex
        _hoverRowIndex = HitTestRow(e.Location)
        _hoverButtonRowIndex = -1

        ' Button hover is tested against the bounds from the last paint; the first rectangle that
        ' contains the point wins.
        For Each item In _rowButtonBounds
            If item.Value.Contains(e.Location) Then
                _hoverButtonRowIndex = item.Key
                Exit For
            End If
        Next

        If oldHover <> _hoverRowIndex OrElse oldButtonHover <> _hoverButtonRowIndex Then
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Ends a thumb drag; mouse up never changes the offset.
        _draggingThumb = False
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        _hoverRowIndex = -1
        _hoverButtonRowIndex = -1
        Invalidate()
    End Sub

    ''' <summary>
    ''' Scrolls relative to the current offset and clamps the result. When content fits the body, it
    ''' snaps the offset to 0 whatever the delta.
    ''' </summary>
    Private Sub ScrollBy(delta As Integer)
        Dim bodyRect As Rectangle = GetBodyRect()
        Dim totalContentHeight As Integer = (GetRowCount() * RowHeight) + FooterHeight
        Dim maxScroll As Integer = Math.Max(0, totalContentHeight - bodyRect.Height)
        If maxScroll <= 0 Then
            _scrollOffset = 0
            Invalidate()
            Return
        End If

        _scrollOffset = Math.Max(0, Math.Min(maxScroll, _scrollOffset + delta))
        Invalidate()
    End Sub

    ''' <summary>
    ''' Maps a control point to a row index, or -1 when there is no report or the point is outside
    ''' the body or past the last row.
    ''' </summary>
    Private Function HitTestRow(location As Point) As Integer
        If _reportData Is Nothing Then Return -1

        Dim bodyRect As Rectangle = GetBodyRect()
        If Not bodyRect.Contains(location) Then Return -1

        ' The point is turned into a content Y by adding the offset. For example, y=200 with the
        ' body at 112 and offset 84 gives 172, and 172\42 = row 4.
        Dim relativeY As Integer = location.Y - bodyRect.Y + _scrollOffset
        Dim rowIndex As Integer = relativeY \ RowHeight
        If rowIndex < 0 OrElse rowIndex >= _reportData.Rows.Count Then
            Return -1
        End If

        Return rowIndex
    End Function

    Private Function GetRowCount() As Integer
        If _reportData Is Nothing Then
            Return 0
        End If

        Return _reportData.Rows.Count
    End Function

    Private Function GetContentRect() As Rectangle
        ' The grid starts at (14, 70) and leaves 14 px on each side (28 total), plus the scroll
        ' bar and an 8 px gap. A 1000x600 client gives 930x516; the minimums of 120 and 100 keep
        ' the grid from collapsing on tiny sizes.
        Return New Rectangle(OuterPadding, 70, Math.Max(120, Me.ClientSize.Width - 28 - ScrollBarWidth - 8), Math.Max(100, Me.ClientSize.Height - CaptionHeight - 28))
    End Function

    ''' <summary>
    ''' Returns a copy of the content rectangle; the viewport and the content area are the same
    ''' rectangle here.
    ''' </summary>
    Private Function GetViewportRect() As Rectangle
        Dim contentRect As Rectangle = GetContentRect()
        Return New Rectangle(contentRect.X, contentRect.Y, contentRect.Width, contentRect.Height)
    End Function

    ''' <summary>
    ''' The body is the viewport minus the header strip, so a 516 px viewport leaves 474 px for rows
    ''' and footer, never less than 0.
    ''' </summary>
    Private Function GetBodyRect() As Rectangle
        Dim viewportRect As Rectangle = GetViewportRect()
        Return New Rectangle(viewportRect.X, viewportRect.Y + HeaderHeight, viewportRect.Width, Math.Max(0, viewportRect.Height - HeaderHeight))
    End Function

    Private Function GetScrollBarRect(viewportRect As Rectangle) As Rectangle
        ' Placed 8 px right of the viewport and exactly as tall, so a 930 px grid at x=14 puts the
        ' bar at x=952.
        Return New Rectangle(viewportRect.Right + 8, viewportRect.Y, ScrollBarWidth, viewportRect.Height)
    End Function

    ''' <summary>
    ''' Returns the thumb in control coordinates. When content fits, the thumb fills the whole track
    ''' inset by 4 px, showing there is nothing to scroll.
    ''' </summary>
    Private Function GetThumbRect(scrollBarRect As Rectangle, totalContentHeight As Integer) As Rectangle
        Dim bodyHeight As Integer = GetBodyRect().Height
        If totalContentHeight <= bodyHeight OrElse totalContentHeight <= 0 Then
            Return New Rectangle(scrollBarRect.X + 4, scrollBarRect.Y + 4, scrollBarRect.Width - 8, scrollBarRect.Height - 8)
        End If

        Dim trackHeight As Integer = Math.Max(1, scrollBarRect.Height)
        ' The thumb height is proportional to the visible fraction. For example, a 516 px track
        ' with a 474 px body over 886 px of content gives about 276 px, never below 54 or above
        ' the track.
        Dim thumbHeight As Integer = Math.Max(MinimumThumbHeight, CInt(trackHeight * (bodyHeight / CDbl(totalContentHeight))))
        thumbHeight = Math.Min(trackHeight, thumbHeight)
        ' Thumb position is proportional to the scroll fraction. With maxScroll 412 and 516-276 =
        ' 240 px of travel, an offset of 206 puts the thumb 120 px down the track.
        Dim maxScroll As Integer = Math.Max(1, totalContentHeight - bodyHeight)
        Dim maxThumbTravel As Integer = Math.Max(1, trackHeight - thumbHeight)
        Dim thumbY As Integer = scrollBarRect.Y + CInt((_scrollOffset / CDbl(maxScroll)) * maxThumbTravel)
        ' The drawn thumb is inset 4 px on each side and 3 px at top and bottom, and is never
        ' shorter than 22 px.
        Return New Rectangle(scrollBarRect.X + 4, thumbY + 3, scrollBarRect.Width - 8, Math.Max(22, thumbHeight - 6))
    End Function

    ''' <summary>
    ''' Column X values are offsets from the left edge of the grid. The Key chooses what DrawRow and
    ''' DrawFooter put in each cell.
    ''' </summary>
    Private Function BuildColumns(availableWidth As Integer) As List(Of SummaryColumnLayout)
        Dim columns As New List(Of SummaryColumnLayout)()

        Dim paymentCount As Integer = If(_reportData Is Nothing, 0, _reportData.PaymentColumns.Count)
        Dim paymentColumnWidth As Integer = 88
        If paymentCount > 0 Then
            ' 832 is the sum of the seven fixed columns (700) plus the 132 px Action column.
            ' Payment columns split the leftover width but never go below 88 px, so 2 payments on
            ' a 1200 px grid get 184 px each and on a 930 px grid get 88.
            Dim fixedWidth As Integer = 832
            Dim extraWidth As Integer = Math.Max(0, availableWidth - fixedWidth)
            paymentColumnWidth = Math.Max(88, extraWidth \ paymentCount)
        End If

        Dim x As Integer = 0
        columns.Add(New SummaryColumnLayout("Bill No", x, 90, SummaryColumnKind.TextLeft, "bill_no")) : x += 90
        columns.Add(New SummaryColumnLayout("Sales Date", x, 100, SummaryColumnKind.TextCenter, "sales_date")) : x += 100
        columns.Add(New SummaryColumnLayout("Amount", x, 100, SummaryColumnKind.Amount, "gross")) : x += 100
        columns.Add(New SummaryColumnLayout("Disc", x, 90, SummaryColumnKind.Amount, "disc")) : x += 90
        columns.Add(New SummaryColumnLayout("VAT", x, 90, SummaryColumnKind.Amount, "vat")) : x += 90
        columns.Add(New SummaryColumnLayout("Net", x, 110, SummaryColumnKind.Amount, "net")) : x += 110
        columns.Add(New SummaryColumnLayout("Order Mode", x, 120, SummaryColumnKind.TextLeft, "order_mode")) : x += 120

        If _reportData IsNot Nothing Then
            For Each payment In _reportData.PaymentColumns
                ' A payment column uses the payment name as both header and key, so rows and
                ' totals must key their payment values by that exact name.
                columns.Add(New SummaryColumnLayout(payment, x, paymentColumnWidth, SummaryColumnKind.Amount, payment))
                x += paymentColumnWidth
            Next
        End If

        ' Action is always added last, after any payment columns.
        columns.Add(New SummaryColumnLayout("Action", x, 132, SummaryColumnKind.Action, "action"))
        Return columns
    End Function

    Private Sub DrawBackground(g As Graphics)
        ' Fills an 80 px horizontal gradient band across the top. The caption text sits on it, and
        ' the grid, which starts at y=70, overlaps its lower 10 px.
        Using backgroundBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Me.ClientSize.Width, 80),
                                                                                  Color.FromArgb(15, 74, 114),
                                                                                  Color.FromArgb(47, 128, 185),
                                                                                  0F)
            g.FillRectangle(backgroundBrush, 0, 0, Me.ClientSize.Width, 80)
        End Using
    End Sub

    ''' <summary>
    ''' The title falls back to "Sales Summary" when the report has no non-blank title; the subtitle
    ''' is drawn on the line below.
    ''' </summary>
    Private Sub DrawCaption(g As Graphics)
        Dim title As String = "Sales Summary"
        If _reportData IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_reportData.Title) Then
            title = _reportData.Title
        End If

        Dim subtitle As String = BuildSubtitle()
        Using textFont As New Font(Font.FontFamily, 13.5F, FontStyle.Bold)
            Using subtitleFont As New Font(Font.FontFamily, 9.0F, FontStyle.Regular)
                TextRenderer.DrawText(g, title, textFont, New Rectangle(OuterPadding, 10, Me.ClientSize.Width - 28, 24), Color.White, TextFormatFlags.VerticalCenter)
                TextRenderer.DrawText(g, subtitle, subtitleFont, New Rectangle(OuterPadding, 34, Me.ClientSize.Width - 28, 18), Color.FromArgb(228, 240, 248), TextFormatFlags.VerticalCenter)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Only the filters that are present are included, with the bill count always last, for example
    ''' "From 2020-01-01   Branch X   20 bill(s)".
    ''' </summary>
    Private Function BuildSubtitle() As String
        If _reportData Is Nothing Then
            Return String.Empty
        End If

        Dim parts As New List(Of String)()
        If _reportData.FromDate.HasValue Then
            parts.Add("From " & _reportData.FromDate.Value.ToString("yyyy-MM-dd"))
        End If
        If _reportData.ToDate.HasValue Then
            parts.Add("To " & _reportData.ToDate.Value.ToString("yyyy-MM-dd"))
        End If
        If Not String.IsNullOrWhiteSpace(_reportData.BranchCode) Then
            parts.Add("Branch " & _reportData.BranchCode)
        End If
        parts.Add(_reportData.Rows.Count.ToString() & " bill(s)")

        ' The parts are joined by three spaces, so a missing filter leaves no empty gap.
        Return String.Join("   ", parts)
    End Function

    ''' <summary>
    ''' Paints the white grid area and its border before the header and rows are drawn over it.
    ''' </summary>
    Private Sub DrawGridSurface(g As Graphics, contentRect As Rectangle)
        Using backBrush As New SolidBrush(Color.White)
            g.FillRectangle(backBrush, contentRect)
        End Using

        Using borderPen As New Pen(Color.FromArgb(208, 216, 228))
            g.DrawRectangle(borderPen, contentRect)
        End Using
    End Sub

    ''' <summary>
    ''' The header sits outside the body clip and the translate, so it stays fixed while rows
    ''' scroll.
    ''' </summary>
    Private Sub DrawHeader(g As Graphics, headerRect As Rectangle, columns As List(Of SummaryColumnLayout))
        Using fillBrush As New SolidBrush(Color.FromArgb(233, 239, 247))
            g.FillRectangle(fillBrush, headerRect)
        End Using

        For Each column In columns
            Dim cellRect As New Rectangle(headerRect.X + column.X, headerRect.Y, column.Width, headerRect.Height)
            Using cellPen As New Pen(Color.FromArgb(214, 221, 232))
                g.DrawRectangle(cellPen, cellRect)
            End Using

            DrawCellText(g, cellRect, column.Header, FontStyle.Bold, Color.FromArgb(34, 53, 75), column.Kind)
        Next
    End Sub

    ''' <summary>
    ''' Base colours alternate by row; a canceled row beats a row without payments, and the selected
    ''' or hovered tint then overrides both.
    ''' </summary>
    Private Sub DrawRow(g As Graphics, rowRect As Rectangle, columns As List(Of SummaryColumnLayout), row As BillSummaryRow, rowIndex As Integer)
        Dim rowBackground As Color = If(rowIndex Mod 2 = 0, Color.White, Color.FromArgb(249, 251, 254))
        If row.IsCanceled Then
            rowBackground = Color.FromArgb(255, 237, 237)
        ElseIf Not row.HasPayments Then
            rowBackground = Color.FromArgb(255, 247, 232)
        End If

        If rowIndex = _selectedRowIndex Then
            rowBackground = Color.FromArgb(221, 236, 252)
        ElseIf rowIndex = _hoverRowIndex Then
            rowBackground = Color.FromArgb(239, 246, 255)
        End If

        Using rowBrush As New SolidBrush(rowBackground)
            g.FillRectangle(rowBrush, rowRect)
        End Using

        For Each column In columns
            Dim cellRect As New Rectangle(rowRect.X + column.X, rowRect.Y, column.Width, rowRect.Height)
            Using cellBorder As New Pen(Color.FromArgb(230, 235, 243))
                g.DrawRectangle(cellBorder, cellRect)
            End Using

            ' Fixed columns are matched by key; any other key is treated as a payment name.
            Select Case column.Key
                Case "bill_no"
                    DrawCellText(g, cellRect, row.BillNo.ToString(), FontStyle.Bold, Color.FromArgb(27, 51, 77), SummaryColumnKind.TextLeft)
                Case "sales_date"
                    DrawCellText(g, cellRect, row.SalesDate.ToString("yyyy-MM-dd"), FontStyle.Regular, Color.FromArgb(68, 80, 96), SummaryColumnKind.TextCenter)
                Case "gross"
                    DrawCellText(g, cellRect, FormatAmount(row.GrossAmount), FontStyle.Regular, Color.FromArgb(30, 52, 83), SummaryColumnKind.Amount)
                Case "disc"
                    DrawCellText(g, cellRect, FormatAmount(row.DiscountAmount), FontStyle.Regular, Color.FromArgb(159, 88, 23), SummaryColumnKind.Amount)
                Case "vat"
                    DrawCellText(g, cellRect, FormatAmount(row.VatAmount), FontStyle.Regular, Color.FromArgb(24, 92, 117), SummaryColumnKind.Amount)
                Case "net"
                    DrawCellText(g, cellRect, FormatAmount(row.NetAmount), FontStyle.Bold, Color.FromArgb(19, 98, 67), SummaryColumnKind.Amount)
                Case "order_mode"
                    DrawCellText(g, cellRect, row.OrderMode, FontStyle.Regular, Color.FromArgb(59, 71, 84), SummaryColumnKind.TextLeft)
                Case "action"
                    DrawActionButton(g, cellRect, rowIndex, row.IsCanceled)
                Case Else
                    Dim paymentValue As Decimal = 0D
                    If row.PaymentValues.ContainsKey(column.Key) Then
                        paymentValue = row.PaymentValues(column.Key)
                    End If

                    ' A missing or zero payment leaves the cell blank instead of showing 0.000.
                    DrawCellText(g, cellRect, If(paymentValue = 0D, String.Empty, FormatAmount(paymentValue)), FontStyle.Regular, Color.FromArgb(52, 65, 79), SummaryColumnKind.Amount)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Totals come from the report's Totals, not from summing rows here. A missing payment total
    ''' shows as 0.000, unlike the blank row cells.
    ''' </summary>
    Private Sub DrawFooter(g As Graphics, footerRect As Rectangle, columns As List(Of SummaryColumnLayout))
        Using footerBrush As New SolidBrush(Color.FromArgb(226, 235, 247))
            g.FillRectangle(footerBrush, footerRect)
        End Using

        For Each column In columns
            Dim cellRect As New Rectangle(footerRect.X + column.X, footerRect.Y, column.Width, footerRect.Height)
            Using cellBorder As New Pen(Color.FromArgb(201, 212, 228))
                g.DrawRectangle(cellBorder, cellRect)
            End Using

            Select Case column.Key
                Case "bill_no"
                    DrawCellText(g, cellRect, "TOTAL", FontStyle.Bold, Color.FromArgb(36, 77, 113), SummaryColumnKind.TextLeft)
                Case "gross"
                    DrawCellText(g, cellRect, FormatAmount(_reportData.Totals.GrossAmount), FontStyle.Bold, Color.FromArgb(36, 77, 113), SummaryColumnKind.Amount)
                Case "disc"
                    DrawCellText(g, cellRect, FormatAmount(_reportData.Totals.DiscountAmount), FontStyle.Bold, Color.FromArgb(36, 77, 113), SummaryColumnKind.Amount)
                Case "vat"
                    DrawCellText(g, cellRect, FormatAmount(_reportData.Totals.VatAmount), FontStyle.Bold, Color.FromArgb(36, 77, 113), SummaryColumnKind.Amount)
                Case "net"
                    DrawCellText(g, cellRect, FormatAmount(_reportData.Totals.NetAmount), FontStyle.Bold, Color.FromArgb(27, 89, 65), SummaryColumnKind.Amount)
                Case "sales_date", "order_mode", "action"
                    DrawCellText(g, cellRect, String.Empty, FontStyle.Regular, Color.FromArgb(36, 77, 113), column.Kind)
                Case Else
                    Dim paymentTotal As Decimal = 0D
                    If _reportData.Totals.PaymentTotals.ContainsKey(column.Key) Then
                        paymentTotal = _reportData.Totals.PaymentTotals(column.Key)
                    End If

                    DrawCellText(g, cellRect, FormatAmount(paymentTotal), FontStyle.Bold, Color.FromArgb(36, 77, 113), SummaryColumnKind.Amount)
            End Select
        Next
    End Sub

    Private Sub DrawActionButton(g As Graphics, cellRect As Rectangle, rowIndex As Integer, isCanceled As Boolean)
        Dim buttonRect As New Rectangle(cellRect.X + 12, cellRect.Y + 8, cellRect.Width - 24, cellRect.Height - 16)
        ' The button is drawn under the scroll translate, so the offset is subtracted to store
        ' where it actually appears on screen for mouse hit-testing.
        _rowButtonBounds(rowIndex) = New Rectangle(buttonRect.X, buttonRect.Y - _scrollOffset, buttonRect.Width, buttonRect.Height)

        Dim fillColor As Color = Color.FromArgb(28, 116, 188)
        ' Canceled rows always get the grey fill, even when hovered; otherwise hover darkens the
        ' blue.
        If isCanceled Then
            fillColor = Color.FromArgb(153, 160, 171)
        ElseIf rowIndex = _hoverButtonRowIndex Then
            fillColor = Color.FromArgb(20, 98, 165)
        End If

        Using buttonBrush As New SolidBrush(fillColor)
            g.FillRectangle(buttonBrush, buttonRect)
        End Using

        Using buttonBorder As New Pen(Color.FromArgb(16, 74, 130))
            g.DrawRectangle(buttonBorder, buttonRect)
        End Using

        DrawCellText(g, buttonRect, If(isCanceled, "Canceled", "Re-Settle"), FontStyle.Bold, Color.White, SummaryColumnKind.TextCenter)
    End Sub

    ''' <summary>
    ''' Draws the track and then the thumb, which is darker while a drag is in progress.
    ''' </summary>
    Private Sub DrawScrollBar(g As Graphics, viewportRect As Rectangle, totalContentHeight As Integer)
        Dim scrollBarRect As Rectangle = GetScrollBarRect(viewportRect)

        Using trackBrush As New SolidBrush(Color.FromArgb(232, 237, 244))
            g.FillRectangle(trackBrush, scrollBarRect)
        End Using

        Using trackBorder As New Pen(Color.FromArgb(206, 214, 226))
            g.DrawRectangle(trackBorder, scrollBarRect)
        End Using

        Dim thumbRect As Rectangle = GetThumbRect(scrollBarRect, totalContentHeight)

        Dim thumbColor As Color = If(_draggingThumb, Color.FromArgb(24, 98, 164), Color.FromArgb(67, 126, 173))
        Using thumbBrush As New SolidBrush(thumbColor)
            g.FillRectangle(thumbBrush, thumbRect)
        End Using

        Using thumbBorder As New Pen(Color.FromArgb(20, 87, 147))
            g.DrawRectangle(thumbBorder, thumbRect)
        End Using
    End Sub

    ''' <summary>
    ''' The message fills the area below the caption band and wraps, centred both ways.
    ''' </summary>
    Private Sub DrawCenteredMessage(g As Graphics, message As String)
        Dim textRect As New Rectangle(OuterPadding, 96, Me.ClientSize.Width - 28, Me.ClientSize.Height - CaptionHeight - 80)
        Using messageFont As New Font(Font.FontFamily, 11.0F, FontStyle.Regular)
            TextRenderer.DrawText(g, message, messageFont, textRect, Color.FromArgb(70, 84, 102), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Using
    End Sub

    ''' <summary>
    ''' Amounts are right-aligned, centred text and Action are centred, and anything else is
    ''' left-aligned. NoPrefix shows '&amp;' literally, and EndEllipsis cuts long text with "...".
    ''' </summary>
    Private Sub DrawCellText(g As Graphics, rect As Rectangle, text As String, style As FontStyle, foreColor As Color, kind As SummaryColumnKind)
        Dim flags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter
        Select Case kind
            Case SummaryColumnKind.Amount
                flags = flags Or TextFormatFlags.Right
            Case SummaryColumnKind.TextCenter, SummaryColumnKind.Action
                flags = flags Or TextFormatFlags.HorizontalCenter
            Case Else
                flags = flags Or TextFormatFlags.Left
        End Select

        ' Text is inset 8 px from each side, and the width is kept at 1 or more for very narrow
        ' cells.
        Dim textRect As New Rectangle(rect.X + 8, rect.Y, Math.Max(1, rect.Width - 16), rect.Height)
        ' A new font is created and disposed for every cell, taking the control's family and size
        ' with the requested style.
        Using textFont As New Font(Font.FontFamily, Font.Size, style)
            TextRenderer.DrawText(g, If(text, String.Empty), textFont, textRect, foreColor, flags)
        End Using
    End Sub

    ''' <summary>
    ''' Always shows three decimal places using the current culture's separator, so 12.5 becomes
    ''' 12.500.
    ''' </summary>
    Private Shared Function FormatAmount(value As Decimal) As String
        Return value.ToString("0.000")
    End Function

    ''' <summary>
    ''' Controls only text alignment in DrawCellText; the Action column's content is drawn by
    ''' DrawActionButton.
    ''' </summary>
    Private Enum SummaryColumnKind
        TextLeft
        TextCenter
        Amount
        Action
    End Enum

    ''' <summary>
    ''' An immutable description of one column: its header text, X offset from the grid's left edge,
    ''' width, alignment kind and the key that picks its cell content.
    ''' </summary>
    Private NotInheritable Class SummaryColumnLayout
        Public Sub New(header As String, x As Integer, width As Integer, kind As SummaryColumnKind, key As String)
            Me.Header = header
            Me.X = x
            Me.Width = width
            Me.Kind = kind
            Me.Key = key
        End Sub

        Public ReadOnly Property Header As String
        Public ReadOnly Property X As Integer
        Public ReadOnly Property Width As Integer
        Public ReadOnly Property Kind As SummaryColumnKind
        Public ReadOnly Property Key As String
    End Class
End Class
