' Owner-drawn WinForms control that shows outbox entries either as wrapped cards or as a sortable
' grid with an optional pager footer. Hosts feed it through LoadItems, SetPager, SetSortState and
' SetGridColumns. Each paint computes positions, draws, and records the clickable rectangles of
' every visible card or row in layout dictionaries, so mouse hit testing reflects the last paint.
' Selection is a set of positions in the item list, and it is cleared whenever the list is
' reloaded or re-sorted. Button, header and pager clicks raise CardAction, CardActivated,
' SortChanged or PagerClicked for the host to act on, while one docked vertical scroll bar,
' re-ranged by UpdateScroll, drives the scroll offset.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Globalization

Namespace MaxPlusZatca
Public Class OutboxCardListControl
    Inherits UserControl

    ''' <summary>
    ''' CardHeight and CardMargin together give the vertical step between card rows, 330 + 10 = 340
    ''' pixels, which both DrawCards and UpdateScroll rely on.
    ''' </summary>
    Private Const CardHeight As Integer = 330
    Private Const CardMargin As Integer = 10
    Private Const ScrollBarWidth As Integer = 20
    ''' <summary>
    ''' Passed to RoundedRect, which uses it as the side of each corner arc's bounding square, so
    ''' the visible corner radius is half this value.
    ''' </summary>
    Private Const CardCornerRadius As Integer = 14
    Private Const MinCardWidth As Integer = 300
    Private Const ButtonHeight As Integer = 28
    Private Const BadgeHeight As Integer = 22
    Private Const TopAreaHeight As Integer = 46
    ''' <summary>
    ''' The first grid row is drawn at this y offset, and HitTest treats y from 0 to this value as
    ''' the sort header band.
    ''' </summary>
    Private Const GridHeaderHeight As Integer = 42
    Private Const GridRowHeight As Integer = 56
    Private Const GridFooterHeight As Integer = 52
    ''' <summary>
    ''' Floor width for every grid column; ComputeGridColumnRects never returns a narrower column,
    ''' so on a very narrow control the columns together can be wider than the visible area.
    ''' </summary>
    Private Const GridMinColumnWidth As Integer = 56
    ''' <summary>
    ''' PagerButtonWidth plus a 6-pixel gap gives the fixed 40-pixel step between pager buttons that
    ''' both DrawGridPager and HitTest use.
    ''' </summary>
    Private Const PagerButtonWidth As Integer = 34
    Private Const PagerButtonHeight As Integer = 24
    Private Const PagerEllipsisWidth As Integer = 24

    ''' <summary>
    ''' Rows in display order. LoadItems fills it and every sort reorders it in place, so a position
    ''' here only holds until the next sort or reload.
    ''' </summary>
    Private ReadOnly _items As New List(Of OutboxCardListItem)()
    ''' <summary>
    ''' Positions into _items, not ItemId values; because sorting moves items, every path that sorts
    ''' also clears this set.
    ''' </summary>
    Private ReadOnly _selectedIndexes As New HashSet(Of Integer)()
    ''' <summary>
    ''' Rebuilt during each paint with screen-space rectangles for the cards actually drawn, keyed
    ''' by item position; HitTest reads it, so a card can't be hit until it has been painted.
    ''' </summary>
    Private ReadOnly _cardLayout As New Dictionary(Of Integer, CardLayoutData)()
    ''' <summary>
    ''' Grid counterpart of _cardLayout, also rebuilt on each paint for visible rows only.
    ''' </summary>
    Private ReadOnly _gridLayout As New Dictionary(Of Integer, GridLayoutData)()
    ''' <summary>
    ''' Header cell rectangles from the last grid paint, keyed by column key; HitTest turns a point
    ''' inside one into a "sort:" action.
    ''' </summary>
    Private ReadOnly _gridHeaderLayout As New Dictionary(Of String, Rectangle)()

    Private ReadOnly _vScroll As New VScrollBar()
    Private ReadOnly _gridColumns As New List(Of OutboxGridColumn)()
    ''' <summary>
    ''' Hover state has three parts: item position, action name and extra text (the target page for
    ''' pager buttons); -1 and empty strings mean nothing is hovered.
    ''' </summary>
    Private _hoverCardIndex As Integer = -1
    Private _hoverAction As String = ""
    Private _hoverItemExtra As String = ""
    ''' <summary>
    ''' Pixel distance scrolled from the top, kept equal to the scroll bar value and subtracted from
    ''' every card or row y coordinate.
    ''' </summary>
    Private _scrollOffset As Integer
    Private _cardColumnCount As Integer = 2
    Private _suspendUpdate As Boolean
    Private _viewMode As OutboxListViewMode = OutboxListViewMode.Card
    Private _showGridPager As Boolean = True
    Private _sortColumnKey As String = "UpdatedAt"
    Private _sortAscending As Boolean
    ''' <summary>
    ''' One-based page shown in the pager. Only SetPager changes it; clicking a pager button just
    ''' raises PagerClicked with the target page.
    ''' </summary>
    Private _currentPage As Integer = 1
    Private _pageSize As Integer = 20
    ''' <summary>
    ''' Row count across all pages as reported by the host, independent of how many items are loaded
    ''' here.
    ''' </summary>
    Private _totalRows As Integer
    Private _isPagerPrev As Boolean
    Private _isPagerNext As Boolean

    Public Event SelectionChanged As EventHandler(Of OutboxCardSelectionChangedEventArgs)
    Public Event CardAction As EventHandler(Of OutboxCardActionEventArgs)
    Public Event CardActivated As EventHandler(Of OutboxCardActionEventArgs)
    Public Event PagerClicked As EventHandler(Of OutboxPagerEventArgs)
    Public Event SortChanged As EventHandler(Of OutboxSortChangedEventArgs)

    ''' <summary>
    ''' Turns on user painting and double buffering so the whole surface is drawn in OnPaint without
    ''' flicker, then docks a hidden scroll bar on the right that UpdateScroll shows when content
    ''' overflows.
    ''' </summary>
    Public Sub New()
        DoubleBuffered = True
        BackColor = Color.FromArgb(244, 247, 251)
        Dock = DockStyle.Fill

        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        ConfigureDefaultGridColumns()

        _vScroll.Dock = DockStyle.Right
        _vScroll.Width = ScrollBarWidth
        _vScroll.Visible = False
        _vScroll.Minimum = 0
        AddHandler _vScroll.Scroll, AddressOf OnScroll
        Controls.Add(_vScroll)
    End Sub

    ''' <summary>
    ''' Switching mode resets scroll, hover and selection, because card and grid layouts put the
    ''' same item at different positions.
    ''' </summary>
    Public Property ViewMode As OutboxListViewMode
        Get
            Return _viewMode
        End Get
        Set(value As OutboxListViewMode)
            If _viewMode = value Then
                Return
            End If

            _viewMode = value
            _scrollOffset = 0
            _vScroll.Value = 0
            _hoverCardIndex = -1
            _hoverAction = ""
            _selectedIndexes.Clear()
            UpdateScroll()
            ' Raised after the clear, so listeners get an empty selection even when nothing was
            ' selected before.
            RaiseSelectionChanged()
            Invalidate()
        End Set
    End Property

    Public Property ShowGridPager As Boolean
        Get
            Return _showGridPager
        End Get
        Set(value As Boolean)
            If _showGridPager = value Then
                Return
            End If

            _showGridPager = value
            ' The footer height is part of the grid's content height, so the scroll range has to
            ' be recomputed.
            UpdateScroll()
            Invalidate()
        End Set
    End Property

    Public ReadOnly Property Page As Integer
        Get
            ' Floors at 1, so callers never see a page number below one.
            Return Math.Max(1, _currentPage)
        End Get
    End Property

    Public ReadOnly Property TotalRows As Integer
        Get
            Return Math.Max(0, _totalRows)
        End Get
    End Property

    Public ReadOnly Property SortColumn As String
        Get
            Return _sortColumnKey
        End Get
    End Property

    Public ReadOnly Property SortAscending As Boolean
        Get
            Return _sortAscending
        End Get
    End Property

    ''' <summary>
    ''' Derived from the host-supplied total rather than the loaded items: 45 rows at 20 per page
    ''' gives ceiling(2.25) = 3 pages, and zero rows still reports one page.
    ''' </summary>
    Public ReadOnly Property TotalPages As Integer
        Get
            Dim pageSize As Integer = Math.Max(1, _pageSize)
            If TotalRows <= 0 Then
                Return 1
            End If

            Return CInt(Math.Ceiling(CDbl(TotalRows) / CDbl(pageSize)))
        End Get
    End Property

    ''' <summary>
    ''' Keeps only columns with a key and a positive width percent. A null argument, or a sequence
    ''' where nothing survives, falls back to the default eight columns.
    ''' </summary>
    Public Sub SetGridColumns(columns As IEnumerable(Of OutboxGridColumn))
        _gridColumns.Clear()

        If columns Is Nothing Then
            ConfigureDefaultGridColumns()
        Else
            For Each column As OutboxGridColumn In columns
                If column Is Nothing Then
                    Continue For
                End If

                If String.IsNullOrWhiteSpace(column.Key) Then
                    Continue For
                End If

                If column.WidthPercent <= 0 Then
                    Continue For
                End If

                _gridColumns.Add(column)
            Next

            If _gridColumns.Count = 0 Then
                ConfigureDefaultGridColumns()
            End If

            UpdateScroll()
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Clicking the current sort column flips the direction; any other key becomes the sort column
    ''' in ascending order. The comparison with the current key happens before normalization, so
    ''' with "UpdatedAt" active, a click on the "Actions" header normalizes to "UpdatedAt" but is
    ''' set ascending rather than toggled.
    ''' </summary>
    Public Sub SetSort(columnKey As String)
        If String.IsNullOrWhiteSpace(columnKey) Then
            Return
        End If

        If String.Equals(_sortColumnKey, columnKey, StringComparison.OrdinalIgnoreCase) Then
            _sortAscending = Not _sortAscending
        Else
            _sortColumnKey = GetNormalizedSortColumn(columnKey)
            _sortAscending = True
        End If

        ' Sorting moves items, so position-based selection and hover would point at other items;
        ' both are cleared below.
        _items.Sort(AddressOf CompareItemsForSort)
        _selectedIndexes.Clear()
        ' Raised after the selection set is already empty but before SelectionChanged fires.
        RaiseEvent SortChanged(Me, New OutboxSortChangedEventArgs() With {.SortColumn = _sortColumnKey, .SortAscending = _sortAscending})
        _hoverCardIndex = -1
        _hoverAction = ""
        RaiseSelectionChanged()
        UpdateScroll()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Applies a given column and direction directly without toggling. Unlike SetSort it raises no
    ''' SortChanged event, only SelectionChanged.
    ''' </summary>
    Public Sub SetSortState(columnKey As String, sortAscending As Boolean)
        If String.IsNullOrWhiteSpace(columnKey) Then
            Return
        End If

        _sortColumnKey = GetNormalizedSortColumn(columnKey)
        _sortAscending = sortAscending
        _items.Sort(AddressOf CompareItemsForSort)
        _selectedIndexes.Clear()
        _hoverCardIndex = -1
        _hoverAction = ""
        _hoverItemExtra = ""
        RaiseSelectionChanged()
        UpdateScroll()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Clamps inputs (page at least 1, rows at least 0, page size at least 1), then pulls the page
    ''' down to the last page; SetPager(5, 30, 20) gives two pages and stores page 2.
    ''' </summary>
    Public Sub SetPager(currentPage As Integer, totalRows As Integer, pageSize As Integer)
        _currentPage = Math.Max(1, currentPage)
        _totalRows = Math.Max(0, totalRows)
        _pageSize = Math.Max(1, pageSize)

        Dim pageCount As Integer = Math.Max(1, Me.TotalPages)
        If _currentPage > pageCount Then
            _currentPage = pageCount
        End If

        UpdateScroll()
        ' Only the pager shows these values, so a repaint is requested only when it is enabled.
        ' The scroll range above still changes, because the footer height depends on the page
        ' count.
        If _showGridPager Then
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Mutates each incoming item. ItemId records load order (null entries are skipped without
    ''' using a number), and the two action flags are derived here. Because CanRetry needs a
    ''' positive OutboxId and CanEnqueue needs zero or less, LoadItems never sets both.
    ''' </summary>
    Public Sub LoadItems(items As IEnumerable(Of OutboxCardListItem))
        _items.Clear()

        If items IsNot Nothing Then
            Dim rowId As Integer = 0
            For Each item As OutboxCardListItem In items
                If item Is Nothing Then
                    Continue For
                End If

                item.ItemId = rowId
                ' Retry needs an existing outbox record whose local status is "failed" or
                ' "blocked", compared case-insensitively.
                item.CanRetry = item.OutboxId > 0 AndAlso IsRetryableStatus(item.LocalStatus)
                item.CanEnqueue = item.OutboxId <= 0
                _items.Add(item)
                rowId += 1
            Next
        End If

        _selectedIndexes.Clear()
        _hoverCardIndex = -1
        _hoverAction = ""
        _scrollOffset = 0
        _vScroll.Value = 0
        ' A reload always returns to newest-first by UpdatedAt, replacing any sort the user
        ' picked.
        ApplyDefaultSort()
        UpdateScroll()
        RaiseSelectionChanged()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Builds a new list on each read. Out-of-range positions are skipped, and the order follows
    ''' the set's enumeration rather than the display order.
    ''' </summary>
    Public ReadOnly Property SelectedItems As List(Of OutboxCardListItem)
        Get
            Dim selected As New List(Of OutboxCardListItem)()

            For Each itemIndex As Integer In _selectedIndexes
                If itemIndex >= 0 AndAlso itemIndex < _items.Count Then
                    selected.Add(_items(itemIndex))
                End If
            Next

            Return selected
        End Get
    End Property

    ''' <summary>
    ''' Positions outside the current list are ignored. With clearOthers False the given positions
    ''' are added to the existing selection, and SelectionChanged fires even if nothing changed.
    ''' </summary>
    Public Sub SetSelection(allIndexes As IEnumerable(Of Integer), Optional clearOthers As Boolean = True)
        If clearOthers Then
            _selectedIndexes.Clear()
        End If

        If allIndexes IsNot Nothing Then
            For Each itemIndex As Integer In allIndexes
                If itemIndex < 0 OrElse itemIndex >= _items.Count Then
                    Continue For
                End If

                _selectedIndexes.Add(itemIndex)
            Next
        End If

        RaiseSelectionChanged()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Returns early when the selection is already empty, so no event is raised in that case.
    ''' </summary>
    Public Sub ClearSelection()
        If _selectedIndexes.Count = 0 Then
            Return
        End If

        _selectedIndexes.Clear()
        RaiseSelectionChanged()
        Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        UpdateScroll()
        Invalidate()
    End Sub

    ''' <summary>
    ''' While _suspendUpdate is set only the base background is painted, and the layout dictionaries
    ''' keep whatever the previous paint stored.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        If _suspendUpdate Then
            Return
        End If

        If _viewMode = OutboxListViewMode.Grid Then
            DrawGrid(e.Graphics)
        Else
            DrawCards(e.Graphics)
        End If
    End Sub

    ''' <summary>
    ''' Hit testing on every move drives both the hand cursor and hover highlighting. A repaint is
    ''' requested only when one of the three hover values changes.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim hit As HitTestResult = Me.HitTest(e.Location)

        Dim targetCursor As Cursor = If(IsClickableHit(hit), Cursors.Hand, Cursors.Default)
        If Cursor IsNot targetCursor Then
            Cursor = targetCursor
        End If

        If hit.ItemIndex <> _hoverCardIndex OrElse hit.ActionName <> _hoverAction OrElse hit.ItemExtra <> _hoverItemExtra Then
            _hoverCardIndex = hit.ItemIndex
            _hoverAction = hit.ActionName
            _hoverItemExtra = hit.ItemExtra
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Clearing all three hover values removes button, row and pager highlights once the pointer
    ''' leaves.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _hoverCardIndex = -1
        _hoverAction = ""
        _hoverItemExtra = ""
        Cursor = Cursors.Default
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Order matters here: header sort hits and pager hits are handled first, because both carry
    ''' item index -1, which the later branch treats as a click on empty space.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then
            Return
        End If

        Dim hit As HitTestResult = Me.HitTest(e.Location)

        If hit.ActionName.StartsWith("sort:", StringComparison.OrdinalIgnoreCase) Then
            ' Header hits carry the column key after the five-character "sort:" prefix, so
            ' "sort:RetryCount" yields "RetryCount".
            Dim columnKey As String = hit.ActionName.Substring(5)
            Me.SetSort(columnKey)
            Return
        End If

        If String.Equals(hit.ActionName, "page", StringComparison.OrdinalIgnoreCase) Then
            Dim targetPage As Integer
            ' If the page text doesn't parse, control falls through to the empty-space branch
            ' below, which does nothing in grid mode.
            If Int32.TryParse(hit.ItemExtra, targetPage) Then
                RaiseEvent PagerClicked(Me, New OutboxPagerEventArgs(targetPage))
                Return
            End If
        End If

        If hit.ItemIndex < 0 OrElse hit.ItemIndex >= _items.Count Then
            ' In card mode a plain click on empty space clears the selection. A Ctrl-click there,
            ' or any empty-space click in grid mode, leaves the selection alone.
            If _viewMode = OutboxListViewMode.Card AndAlso (ModifierKeys And Keys.Control) <> Keys.Control Then
                _selectedIndexes.Clear()
                RaiseSelectionChanged()
                Invalidate()
            End If

            Return
        End If

        Dim index As Integer = hit.ItemIndex

        Select Case hit.ActionName
            Case "details"
                RaiseEvent CardActivated(Me, New OutboxCardActionEventArgs("details", _items(index)))
                Return
            Case "retry"
                ' CanRetry is checked again here, even though HitTest already returns an empty
                ' action for a disabled retry button.
                If Not _items(index).CanRetry Then
                    Return
                End If

                RaiseEvent CardAction(Me, New OutboxCardActionEventArgs("retry", _items(index)))
                Return
            Case "enqueue"
                If Not _items(index).CanEnqueue Then
                    Return
                End If

                RaiseEvent CardAction(Me, New OutboxCardActionEventArgs("enqueue", _items(index)))
                Return
            Case Else
                ' Disabled buttons arrive here with an empty action, so clicking one selects its
                ' item as a body click would. Ctrl toggles the item in the selection; a plain
                ' click replaces the selection with this one item.
                Dim isCtrl As Boolean = (ModifierKeys And Keys.Control) = Keys.Control

                If isCtrl Then
                    If _selectedIndexes.Contains(index) Then
                        _selectedIndexes.Remove(index)
                    Else
                        _selectedIndexes.Add(index)
                    End If
                Else
                    _selectedIndexes.Clear()
                    _selectedIndexes.Add(index)
                End If

                RaiseSelectionChanged()
                Invalidate()
        End Select
    End Sub

    ''' <summary>
    ''' A double-click anywhere on an item, including on its buttons, raises CardActivated with
    ''' "details".
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)

        If e.Button <> MouseButtons.Left Then
            Return
        End If

        Dim hit As HitTestResult = Me.HitTest(e.Location)
        If hit.ItemIndex < 0 OrElse hit.ItemIndex >= _items.Count Then
            Return
        End If

        RaiseEvent CardActivated(Me, New OutboxCardActionEventArgs("details", _items(hit.ItemIndex)))
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If Not _vScroll.Visible Then
            Return
        End If

        ' Each wheel event moves one SmallChange in the direction of its delta, whatever the
        ' delta's size; a positive delta (wheel up) scrolls toward the top. Card SmallChange is
        ' max(30, 182) = 182 pixels; grid SmallChange is 48.
        Dim movement As Integer = Math.Sign(e.Delta) * _vScroll.SmallChange * -1
        Me.ScrollTo(_vScroll.Value + movement)
    End Sub

    ''' <summary>
    ''' Keeps _scrollOffset in step when the user drags or clicks the scroll bar directly.
    ''' </summary>
    Private Sub OnScroll(sender As Object, e As ScrollEventArgs)
        _scrollOffset = _vScroll.Value
        Invalidate()
    End Sub

    Private Sub DrawCards(g As Graphics)
        Dim viewport As New Rectangle(0, 0, Width - If(_vScroll.Visible, ScrollBarWidth, 0), Height)
        ' All three layout maps are cleared first, so HitTest can't match grid rows or headers
        ' left over from the other mode.
        _cardLayout.Clear()
        _gridLayout.Clear()
        _gridHeaderLayout.Clear()

        ' The column count is recomputed from the current width on every paint.
        _cardColumnCount = ComputeColumnCount(viewport.Width)

        Dim cardWidth As Integer = ComputeCardWidth(viewport.Width, _cardColumnCount)

        If _items.Count = 0 Then
            Dim msg As String = "No items match current filters."
            TextRenderer.DrawText(g, msg, New Font("Segoe UI", 10F, FontStyle.Italic), New Rectangle(20, 20, viewport.Width - 20, 24), Color.DimGray, TextFormatFlags.Default)
            Return
        End If

        ' Cards fill left to right, then wrap. With two 385-pixel columns, item 4 lands in row 2,
        ' column 0, at x = 10 and y = 10 + 2 × 340 − offset = 690 − offset.
        For i As Integer = 0 To _items.Count - 1
            Dim row As Integer = i \ _cardColumnCount
            Dim column As Integer = i Mod _cardColumnCount
            Dim x As Integer = CardMargin + column * (cardWidth + CardMargin)
            Dim y As Integer = CardMargin + row * (CardHeight + CardMargin) - _scrollOffset

            Dim rect As New Rectangle(x, y, cardWidth, CardHeight)
            ' Cards lying entirely above or below the control are neither drawn nor recorded, so
            ' they have no layout entry.
            If rect.Bottom < 0 OrElse rect.Top > Height Then
                Continue For
            End If

            DrawCard(g, rect, _items(i), i)
        Next

    End Sub

    ''' <summary>
    ''' Renders the grid row by row with the same sort state and action hooks as the card view.
    ''' </summary>
    Private Sub DrawGrid(g As Graphics)
        ' The footer appears only when the pager is enabled and there is more than one page; rows
        ' get the remaining height.
        Dim hasPager As Boolean = _showGridPager AndAlso TotalPages > 1
        Dim pagerHeight As Integer = If(hasPager, GridFooterHeight, 0)

        Dim viewport As New Rectangle(0, 0, Width - If(_vScroll.Visible, ScrollBarWidth, 0), Height - pagerHeight)
        _cardLayout.Clear()
        _gridLayout.Clear()

        ' Header rectangles are copied into _gridHeaderLayout so HitTest can map header clicks to
        ' sort keys.
        Dim gridColumnsLayout As Dictionary(Of String, Rectangle) = ComputeGridColumnRects(viewport.Width)
        _gridHeaderLayout.Clear()
        For Each headerEntry As KeyValuePair(Of String, Rectangle) In gridColumnsLayout
            _gridHeaderLayout(headerEntry.Key) = headerEntry.Value
        Next

        ' With no items the header and pager are still drawn, so sorting and paging stay usable on
        ' an empty page.
        If _items.Count = 0 Then
            Me.DrawGridHeader(g, viewport.Width)
            Dim emptyRect As New Rectangle(20, 62, viewport.Width - 40, viewport.Height - GridHeaderHeight - 40)
            TextRenderer.DrawText(g, "No items match current filters.", New Font("Segoe UI", 10F, FontStyle.Italic), emptyRect, Color.DimGray, TextFormatFlags.Default)

            If hasPager Then
                Dim emptyPagerRect As New Rectangle(0, Height - pagerHeight, viewport.Width, pagerHeight)
                DrawGridPager(g, emptyPagerRect)
            End If

            Return
        End If

        Dim rowTop As Integer
        For i As Integer = 0 To _items.Count - 1
            ' Row i starts below the header band at 42 + i × 56 − offset; with no scroll, row 3
            ' sits at y = 210.
            rowTop = GridHeaderHeight + i * GridRowHeight - _scrollOffset

            Dim rowRect As New Rectangle(0, rowTop, viewport.Width, GridRowHeight)
            ' Rows outside the area above the footer are skipped and get no layout entry.
            If rowRect.Bottom < 0 OrElse rowRect.Top > viewport.Height - 1 Then
                Continue For
            End If

            DrawGridRow(g, rowRect, _items(i), i)
        Next
        ' The header is drawn after the rows, so rows scrolled upward slide under it; HitTest
        ' checks the header band before the rows for the same reason.
        Me.DrawGridHeader(g, viewport.Width)

        ' The pager is drawn last, over the band below the row area.
        If hasPager Then
            Dim pagerRect As New Rectangle(0, viewport.Height, viewport.Width, pagerHeight)
            DrawGridPager(g, pagerRect)
        End If

    End Sub

    ''' <summary>
    ''' Recomputes column rectangles from the same width DrawGrid uses, so header cells line up with
    ''' row cells.
    ''' </summary>
    Private Sub DrawGridHeader(g As Graphics, availableWidth As Integer)
        Dim headerRect As New Rectangle(0, 0, availableWidth, GridHeaderHeight)
        Using gradientBrush As New LinearGradientBrush(headerRect, Color.FromArgb(248, 252, 255), Color.FromArgb(236, 244, 252), 90.0F)
            g.FillRectangle(gradientBrush, headerRect)
        End Using
        Using separator As New Pen(Color.FromArgb(170, 186, 198), 1.0F)
            g.DrawLine(separator, 0, GridHeaderHeight - 1, availableWidth, GridHeaderHeight - 1)
        End Using

        Dim columnsRect As Dictionary(Of String, Rectangle) = ComputeGridColumnRects(availableWidth)
        Dim columnIndex As Integer = 0

        For Each column As OutboxGridColumn In _gridColumns
            Dim rect As Rectangle = columnsRect(column.Key)
            Dim labelRect As New Rectangle(rect.Left + CardMargin, 12, rect.Width - 12, 18)

            If columnIndex > 0 Then
                g.DrawLine(New Pen(Color.FromArgb(205, 216, 228), 1.0F), rect.Left, 0, rect.Left, GridHeaderHeight)
            End If

            Dim label As String = column.Header
            ' The sort column's label gets an up arrow for ascending or a down arrow for
            ' descending.
            If String.Equals(_sortColumnKey, column.Key, StringComparison.OrdinalIgnoreCase) Then
                label &= If(_sortAscending, " ▲", " ▼")
            End If

            Using labelFont As New Font("Segoe UI", 9.0F, FontStyle.Bold)
                TextRenderer.DrawText(g, label, labelFont, labelRect, Color.FromArgb(32, 52, 74), TextFormatFlags.EndEllipsis)
            End Using
            Using glyphFont As New Font("Segoe UI", 7.0F)
                g.DrawString("⟱", glyphFont, Brushes.Transparent, rect.Right - 12, 12)
            End Using

            columnIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Paints one row and stores its button rectangles and action flags in _gridLayout under the
    ''' item's position; that entry is what makes the row clickable.
    ''' </summary>
    Private Sub DrawGridRow(g As Graphics, rowRect As Rectangle, item As OutboxCardListItem, index As Integer)
        Dim isSelected As Boolean = _selectedIndexes.Contains(index)
        Dim isHoverRow As Boolean = index = _hoverCardIndex
        ' Selection takes precedence over hover for both fill and border colors.
        Dim rowFill As Color = If(isSelected, Color.FromArgb(233, 243, 254), If(isHoverRow, Color.FromArgb(247, 250, 254), Color.White))
        Dim rowBorder As Color = If(isSelected, Color.FromArgb(0, 104, 180), If(isHoverRow, Color.FromArgb(98, 160, 224), Color.FromArgb(214, 222, 231)))

        Using rowBrush As New SolidBrush(rowFill)
            g.FillRectangle(rowBrush, rowRect)
        End Using
        Using rowPen As New Pen(rowBorder, If(isSelected, 1.6F, 1.0F))
            g.DrawRectangle(rowPen, New Rectangle(rowRect.Left, rowRect.Top, rowRect.Width - 1, rowRect.Height - 1))
        End Using

        Dim rowLayout As New GridLayoutData()
        rowLayout.RowRect = rowRect
        rowLayout.IsRetryEnabled = item.CanRetry
        rowLayout.IsEnqueueEnabled = item.CanEnqueue
        Dim textTop As Integer = rowRect.Top + 8

        Dim columnsRect As Dictionary(Of String, Rectangle) = ComputeGridColumnRects(rowRect.Width)
        Dim fontMain As New Font("Segoe UI", 9.0F)
        Dim fontMeta As New Font("Segoe UI", 8.5F, FontStyle.Regular)

        Dim invoiceText As String = DisplayOrDash(item.InvoiceNo, "Invoice")
        Dim branchText As String = DisplayOrDash(item.BranchCode)
        Dim typeText As String = DisplayOrDash(item.SourceDocType)
        Dim localStatusText As String = DisplayOrDash(item.LocalStatus)
        Dim terminalStatusText As String = DisplayOrDash(item.TerminalStatus)
        Dim retryCountText As String = item.RetryCount.ToString(CultureInfo.InvariantCulture)
        Dim updatedText As String = If(item.UpdatedAt.HasValue, item.UpdatedAt.Value.ToString("yyyy-MM-dd HH:mm"), "-")

        ' Each cell's content is placed relative to the rectangle computed for its key; a key not
        ' listed in this Select draws nothing in its cell.
        For Each kv As KeyValuePair(Of String, Rectangle) In ComputeGridColumnRects(rowRect.Width)
            Select Case kv.Key
                Case "InvoiceNo"
                    Dim invoiceRect As New Rectangle(kv.Value.Left + 38, textTop, kv.Value.Width - 44, 18)
                    ' A blue dot marks a "failed" or "blocked" local status; any other status gets
                    ' a grey dot.
                    DrawDotIcon(g, kv.Value.Left + 12, rowRect.Top + 12, If(IsRetryableStatus(item.LocalStatus), Color.FromArgb(29, 117, 188), Color.FromArgb(102, 112, 123)))
                    TextRenderer.DrawText(g, invoiceText, fontMain, invoiceRect, Color.FromArgb(28, 40, 53), TextFormatFlags.EndEllipsis)
                    ' An empty SourceModule is shown as "POS".
                    Dim sourceModuleText As String = "POS"
                    If Not String.IsNullOrWhiteSpace(item.SourceModule) Then
                        sourceModuleText = item.SourceModule
                    End If
                    TextRenderer.DrawText(g, sourceModuleText, fontMeta, New Rectangle(kv.Value.Left + 38, textTop + 18, kv.Value.Width - 44, 18), Color.FromArgb(90, 103, 120), TextFormatFlags.EndEllipsis)

                Case "BranchCode"
                    TextRenderer.DrawText(g, branchText, fontMain, New Rectangle(kv.Value.Left + CardMargin, textTop + 8, kv.Value.Width - 16, 18), Color.FromArgb(28, 40, 53), TextFormatFlags.EndEllipsis)

                Case "SourceDocType"
                    TextRenderer.DrawText(g, typeText, fontMain, New Rectangle(kv.Value.Left + CardMargin, textTop + 8, kv.Value.Width - 16, 18), Color.FromArgb(28, 40, 53), TextFormatFlags.EndEllipsis)

                Case "LocalStatus"
                    ' The badge is 42 pixels narrower than the status column and starts 10 pixels
                    ' in from its left edge.
                    Dim badgeRect As New Rectangle(kv.Value.Left + CardMargin, textTop + 4, kv.Value.Width - 42, BadgeHeight)
                    DrawGridStatusBadge(g, badgeRect, localStatusText)

                Case "TerminalStatus"
                    TextRenderer.DrawText(g, terminalTextSafe(terminalStatusText), fontMain, New Rectangle(kv.Value.Left + CardMargin, textTop + 12, kv.Value.Width - 16, 18), Color.FromArgb(28, 40, 53), TextFormatFlags.EndEllipsis)

                Case "RetryCount"
                    TextRenderer.DrawText(g, retryCountText, fontMain, New Rectangle(kv.Value.Left + CardMargin, textTop + 8, kv.Value.Width - 16, 18), Color.FromArgb(28, 40, 53), TextFormatFlags.Default)

                Case "UpdatedAt"
                    TextRenderer.DrawText(g, updatedText, fontMain, New Rectangle(kv.Value.Left + CardMargin, textTop + 8, kv.Value.Width - 16, 18), Color.FromArgb(28, 40, 53), TextFormatFlags.EndEllipsis)

                Case "Actions"
                    ' Worked example at 1000 pixels wide: the Actions column is 150, so
                    ' actionWidth is 134 and each button would be max(44, 39) = 44. Upload would
                    ' then end at left + 158, beyond the column's right edge, so the buttons are
                    ' rebuilt at width 42 and Upload gets max(46, 30) = 46, ending at left + 156.
                    Dim buttonTop As Integer = rowRect.Top + 12
                    Dim buttonGap As Integer = 8
                    Dim actionWidth As Integer = kv.Value.Width - 16
                    Dim baseButtonWidth As Integer = Math.Max(44, (actionWidth - buttonGap * 2) \ 3)
                    Dim btnY As Integer = rowRect.Top + 14
                    Dim firstX As Integer = kv.Value.Left + CardMargin
                    Dim detailsRect As New Rectangle(firstX, btnY, baseButtonWidth, ButtonHeight)
                    Dim retryRect As New Rectangle(detailsRect.Right + buttonGap, btnY, baseButtonWidth, ButtonHeight)
                    Dim enqueueRect As New Rectangle(retryRect.Right + buttonGap, btnY, baseButtonWidth, ButtonHeight)
                    If enqueueRect.Right > kv.Value.Right Then
                        baseButtonWidth = Math.Max(42, (actionWidth - buttonGap * 2) \ 3)
                        detailsRect = New Rectangle(firstX, btnY, baseButtonWidth, ButtonHeight)
                        retryRect = New Rectangle(detailsRect.Right + buttonGap, btnY, baseButtonWidth, ButtonHeight)
                        enqueueRect = New Rectangle(retryRect.Right + buttonGap, btnY, Math.Max(46, kv.Value.Right - retryRect.Right - buttonGap - CardMargin), ButtonHeight)
                    End If

                    ' HitTest checks these rectangles before the row body, so a click on a button
                    ' takes priority over row selection.
                    rowLayout.DetailsRect = detailsRect
                    rowLayout.RetryRect = retryRect
                    rowLayout.EnqueueRect = enqueueRect

                    DrawGridButton(g, detailsRect, "Details", False, isHoverRow AndAlso _hoverAction = "details")
                    DrawGridButton(g, retryRect, "Retry", Not item.CanRetry, isHoverRow AndAlso _hoverAction = "retry")
                    DrawGridButton(g, enqueueRect, "Upload", Not item.CanEnqueue, isHoverRow AndAlso _hoverAction = "enqueue")
                    ' Disabled buttons get a small lock mark in addition to their greyed colors.
                    If Not item.CanRetry Then
                        DrawButtonStateLock(g, retryRect)
                    End If
                    If Not item.CanEnqueue Then
                        DrawButtonStateLock(g, enqueueRect)
                    End If
            End Select
        Next

        ' The selection dot is 16 pixels square at the row's left edge, its top 8 pixels above the
        ' row's middle.
        rowLayout.SelectRect = New Rectangle(rowRect.Left + CardMargin, rowRect.Top + rowRect.Height \ 2 - 8, 16, 16)
        DrawSelectionDot(g, rowLayout.SelectRect, isSelected, isHoverRow)
        ' Stored after drawing; HitTest sees this row from now until the next paint clears the
        ' map.
        _gridLayout(index) = rowLayout
        fontMain.Dispose()
        fontMeta.Dispose()
    End Sub

    ''' <summary>
    ''' Colors come from the shared status palettes, which match on trimmed lowercase text; the "-"
    ''' shown for an empty status falls to neutral grey.
    ''' </summary>
    Private Sub DrawGridStatusBadge(g As Graphics, badgeRect As Rectangle, statusText As String)
        Dim fill As Color = StatusPalette(statusText)
        Dim textColor As Color = StatusTextPalette(statusText)
        Using path As GraphicsPath = RoundedRect(badgeRect, 10)
            Using badgeBrush As New SolidBrush(fill)
                g.FillPath(badgeBrush, path)
            End Using
            Using border As New Pen(ControlPaint.Dark(fill, 0.02F))
                g.DrawPath(border, path)
            End Using
        End Using

        Using badgeFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)
            TextRenderer.DrawText(g, statusText.ToUpperInvariant(), badgeFont, badgeRect, textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Using
    End Sub

    Private Sub DrawGridButton(g As Graphics, rect As Rectangle, caption As String, isDisabled As Boolean, hover As Boolean)
        ' A disabled button ignores hover, so it never shows the blue highlight.
        Dim showHover As Boolean = hover AndAlso Not isDisabled
        Dim fillColor As Color = If(isDisabled, Color.FromArgb(228, 232, 236), If(showHover, Color.FromArgb(37, 103, 184), Color.FromArgb(244, 249, 254)))
        Dim border As Color = If(isDisabled, Color.FromArgb(200, 205, 213), If(showHover, Color.FromArgb(19, 98, 182), Color.FromArgb(168, 186, 204)))
        Dim effectiveTextColor As Color = If(isDisabled, Color.FromArgb(128, 144, 161), If(showHover, Color.White, Color.FromArgb(30, 52, 80)))

        Using path As GraphicsPath = RoundedRect(rect, 7)
            Using bg As New SolidBrush(fillColor)
                g.FillPath(bg, path)
            End Using
            Using bd As New Pen(border)
                g.DrawPath(bd, path)
            End Using
        End Using
        Using captionFont As New Font("Segoe UI", 8.0F, FontStyle.Bold)
            TextRenderer.DrawText(g, caption, captionFont, rect, effectiveTextColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Using
    End Sub

    ''' <summary>
    ''' Draws a 7-pixel ring with a short bar, placed 10 pixels in from the button's right edge.
    ''' </summary>
    Private Sub DrawButtonStateLock(g As Graphics, rect As Rectangle)
        Dim lockX As Integer = rect.Right - CardMargin
        Dim lockY As Integer = rect.Top + 5
        Using lockPen As New Pen(Color.FromArgb(171, 181, 191), 1.5F)
            g.DrawEllipse(lockPen, lockX, lockY, 7, 7)
            g.DrawLine(lockPen, lockX + 2, lockY + 3, lockX + 5, lockY + 3)
        End Using
    End Sub

    Private Sub DrawDotIcon(g As Graphics, x As Integer, y As Integer, dotColor As Color)
        Dim rect As New Rectangle(x, y, 12, 12)
        Using b As New SolidBrush(dotColor)
            g.FillEllipse(b, rect)
        End Using
        Using p As New Pen(Color.White, 1.0F)
            g.DrawEllipse(p, rect)
        End Using
    End Sub

    ''' <summary>
    ''' Lays out up to five page numbers around the current page. A first-page button and an
    ''' ellipsis come before the window when it doesn't start at 1, and an ellipsis plus a last-page
    ''' button come after it when it doesn't reach the end.
    ''' </summary>
    Private Sub DrawGridPager(g As Graphics, pagerRect As Rectangle)
        Using footerBrush As New SolidBrush(Color.FromArgb(245, 248, 254))
            g.FillRectangle(footerBrush, pagerRect)
        End Using
        Using footerBorder As New Pen(Color.FromArgb(196, 211, 226), 1.0F)
            g.DrawLine(footerBorder, 0, pagerRect.Top, pagerRect.Right, pagerRect.Top)
        End Using

        Dim pageText As String = "Page " & _currentPage.ToString(CultureInfo.InvariantCulture) & " of " & TotalPages.ToString(CultureInfo.InvariantCulture) & "  (" & TotalRows.ToString(CultureInfo.InvariantCulture) & " total)"
        TextRenderer.DrawText(g, pageText, New Font("Segoe UI", 10.0F, FontStyle.Regular), New Rectangle(pagerRect.Left + 14, pagerRect.Top + 14, 300, BadgeHeight), Color.FromArgb(53, 68, 86), TextFormatFlags.Default)

        Dim prevX As Integer = pagerRect.Right - 420
        Dim pagerY As Integer = pagerRect.Top + (pagerRect.Height - PagerButtonHeight) \ 2
        Dim total As Integer = TotalPages
        ' The window starts two pages before the current page and spans up to five; if it reaches
        ' the end early it is shifted back. Page 7 of 20 gives 5 to 9. Page 19 of 20 first gives
        ' 17 to 20, then shifts to 16 to 20. With three pages in total the window is 1 to 3.
        Dim start As Integer = Math.Max(1, _currentPage - 2)
        Dim finish As Integer = Math.Min(total, start + 4)

        If finish - start < 4 Then
            start = Math.Max(1, finish - 4)
        End If
        finish = Math.Min(total, start + 4)

        If total > 1 Then
            ' The arrows carry their target page in the extra text; at the first or last page they
            ' are drawn disabled with empty extra text, and HitTest refuses them there too.
            DrawPagerButton(g, New Rectangle(prevX, pagerY, PagerButtonWidth, PagerButtonHeight), "‹", _currentPage > 1 AndAlso total > 1, "page", If(_currentPage > 1, (_currentPage - 1).ToString(CultureInfo.InvariantCulture), ""))

            Dim pageX As Integer = prevX + PagerButtonWidth + 6

            If start > 1 Then
                DrawPagerButton(g, New Rectangle(pageX, pagerY, PagerButtonWidth, PagerButtonHeight), "1", True, "page", "1")
                pageX += 40
                DrawPagerEllipsis(g, pageX, pagerY)
                pageX += PagerEllipsisWidth
            End If

            For p As Integer = start To finish
                DrawPagerButton(g, New Rectangle(pageX, pagerY, PagerButtonWidth, PagerButtonHeight), p.ToString(CultureInfo.InvariantCulture), True, "page", p.ToString(CultureInfo.InvariantCulture), p = _currentPage)
                pageX += 40
            Next

            If finish < total Then
                DrawPagerEllipsis(g, pageX, pagerY)
                pageX += PagerEllipsisWidth
                DrawPagerButton(g, New Rectangle(pageX, pagerY, PagerButtonWidth, PagerButtonHeight), total.ToString(CultureInfo.InvariantCulture), True, "page", total.ToString(CultureInfo.InvariantCulture), False)
                pageX += 40
            End If

            DrawPagerButton(g, New Rectangle(pageX, pagerY, PagerButtonWidth, PagerButtonHeight), "›", _currentPage < total, "page", If(_currentPage < total, (_currentPage + 1).ToString(CultureInfo.InvariantCulture), ""))
        End If
    End Sub

    ''' <summary>
    ''' Color precedence is disabled, then current page, then hover, then normal. Hover matches on
    ''' action and target page text, so hovering the next arrow also highlights the numbered button
    ''' for the same page: with page 3 current, both "›" and "4" light up.
    ''' </summary>
    Private Sub DrawPagerButton(g As Graphics, rect As Rectangle, caption As String, isEnabled As Boolean, actionName As String, itemExtra As String, Optional isCurrent As Boolean = False)
        _isPagerPrev = False
        _isPagerNext = False

        Dim fill As Color
        Dim textColor As Color
        Dim border As Color

        If Not isEnabled Then
            fill = Color.FromArgb(230, 236, 242)
            textColor = Color.FromArgb(150, 163, 176)
            border = Color.FromArgb(198, 205, 213)
        ElseIf isCurrent Then
            fill = Color.FromArgb(16, 104, 184)
            textColor = Color.White
            border = Color.FromArgb(16, 86, 154)
        ElseIf _hoverAction = actionName AndAlso itemExtra = _hoverItemExtra Then
            fill = Color.FromArgb(31, 117, 184)
            textColor = Color.White
            border = Color.FromArgb(20, 98, 173)
        Else
            fill = Color.White
            textColor = Color.FromArgb(45, 66, 85)
            border = Color.FromArgb(175, 189, 206)
        End If

        Using bg As New SolidBrush(fill)
            g.FillRectangle(bg, rect)
        End Using
        Using b As New Pen(border)
            g.DrawRectangle(b, rect)
        End Using

        TextRenderer.DrawText(g, caption, New Font("Segoe UI", 8.0F, FontStyle.Bold), rect, textColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    ''' <summary>
    ''' The ellipsis is drawn in a 16-pixel box, within the PagerEllipsisWidth advance that both
    ''' drawing and HitTest use.
    ''' </summary>
    Private Sub DrawPagerEllipsis(g As Graphics, x As Integer, y As Integer)
        TextRenderer.DrawText(g, "...", New Font("Segoe UI", 9.0F, FontStyle.Bold), New Rectangle(x, y + 4, 16, 16), Color.FromArgb(88, 102, 119), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

    ''' <summary>
    ''' Each column except the last takes its percent of the width, clamped so at least 56 pixels
    ''' remain for every later column and never below 56; the last column takes what is left, also
    ''' at least 56. With the defaults, 1000 pixels gives 200, 90, 100, 150, 130, 80, 100 and 150.
    ''' At 400 pixels every column hits the floor: eight 56-pixel columns, 448 pixels in total.
    ''' </summary>
    Private Function ComputeGridColumnRects(availableWidth As Integer) As Dictionary(Of String, Rectangle)
        Dim res As New Dictionary(Of String, Rectangle)()
        Dim leftPos As Integer = 0
        Dim totalPercent As Integer = 0

        For Each col As OutboxGridColumn In _gridColumns
            totalPercent += Math.Max(GridMinColumnWidth, CInt(availableWidth * (col.WidthPercent / 100.0)))
        Next

        Dim spare As Integer = 0
        If _gridColumns.Count = 0 Then
            ConfigureDefaultGridColumns()
        End If

        For i As Integer = 0 To _gridColumns.Count - 1
            Dim col As OutboxGridColumn = _gridColumns(i)
            Dim w As Integer
            If i = _gridColumns.Count - 1 Then
                w = Math.Max(GridMinColumnWidth, availableWidth - leftPos)
            Else
                w = Math.Max(GridMinColumnWidth, CInt(availableWidth * (col.WidthPercent / 100.0)))
            End If
            If i < _gridColumns.Count - 1 Then
                w = Math.Max(GridMinColumnWidth, Math.Min(availableWidth - leftPos - (GridMinColumnWidth * (_gridColumns.Count - i - 1)), w))
            End If

            Dim rect As New Rectangle(leftPos, 0, w, GridHeaderHeight)
            res(col.Key) = rect
            leftPos += w
        Next

        Return res
    End Function

    ''' <summary>
    ''' Checks run in priority order and return on the first match: in grid mode the header band,
    ''' then the pager footer, then each painted row; in card mode each painted card. Within a row
    ''' or card the three buttons are tested before the body, and a disabled button yields the item
    ''' with an empty action, which callers treat as a plain selection click.
    ''' </summary>
    Private Function HitTest(point As Point) As HitTestResult
        If _viewMode = OutboxListViewMode.Grid Then
            Dim pagerHandleHeight As Integer

            ' The header check uses the rectangles saved at the last paint, so a row scrolled
            ' behind the header can't be hit in that band.
            If point.Y <= GridHeaderHeight AndAlso point.Y >= 0 Then
                For Each header As KeyValuePair(Of String, Rectangle) In _gridHeaderLayout
                    If header.Value.Contains(point) Then
                        Return New HitTestResult(-1, "sort:" & header.Key)
                    End If
                Next
            End If

            Dim hasPager As Boolean = _showGridPager AndAlso TotalPages > 1
            pagerHandleHeight = If(hasPager, GridFooterHeight, 0)
            Dim rowsBottom As Integer = Height - pagerHandleHeight

            ' This pager geometry must match DrawGridPager step for step. Both use prev at Right -
            ' 420, a 40-pixel step per button, and PagerEllipsisWidth per ellipsis. If
            ' one side changes alone, clicks land on the wrong page.
            If hasPager AndAlso point.Y >= rowsBottom Then
                Dim pagerTop As Integer = rowsBottom
                Dim pagerRect As New Rectangle(0, pagerTop, Width - If(_vScroll.Visible, ScrollBarWidth, 0), GridFooterHeight)
                Dim footerHeight As Integer = pagerRect.Height
                Dim pagerY As Integer = pagerTop + (footerHeight - PagerButtonHeight) \ 2

                ' Points in the footer but outside the button strip fall through to the empty
                ' result below, so they never reach the rows.
                If point.Y >= pagerY AndAlso point.Y <= pagerY + PagerButtonHeight Then
                    Dim total As Integer = TotalPages
                    Dim prevX As Integer = pagerRect.Right - 420
                    Dim prevRect As New Rectangle(prevX, pagerY, PagerButtonWidth, PagerButtonHeight)
                    If prevRect.Contains(point) Then
                        ' A point on a disabled previous arrow falls through the remaining checks
                        ' and ends as an empty hit.
                        If _currentPage > 1 Then
                            Return New HitTestResult(-1, "page", (_currentPage - 1).ToString(CultureInfo.InvariantCulture))
                        End If
                    End If

                    prevX += 40

                    Dim start As Integer = Math.Max(1, _currentPage - 2)
                    Dim finish As Integer = Math.Min(total, start + 4)

                    If finish - start < 4 Then
                        start = Math.Max(1, finish - 4)
                    End If
                    finish = Math.Min(total, start + 4)

                    If start > 1 Then
                        Dim firstPage As New Rectangle(prevX, pagerY, PagerButtonWidth, PagerButtonHeight)
                        If firstPage.Contains(point) Then
                            Return New HitTestResult(-1, "page", "1")
                        End If

                        prevX += 40
                        prevX += PagerEllipsisWidth
                    End If

                    Dim p As Integer
                    For p = start To finish
                        Dim pageRect As New Rectangle(prevX, pagerY, PagerButtonWidth, PagerButtonHeight)
                        If pageRect.Contains(point) Then
                            If p >= 1 AndAlso p <= total Then
                                Return New HitTestResult(-1, "page", p.ToString(CultureInfo.InvariantCulture))
                            End If
                        End If

                        prevX += 40
                    Next

                    If finish < total Then
                        prevX += PagerEllipsisWidth
                        Dim lastPageRect As New Rectangle(prevX, pagerY, PagerButtonWidth, PagerButtonHeight)
                        If lastPageRect.Contains(point) Then
                            Return New HitTestResult(-1, "page", total.ToString(CultureInfo.InvariantCulture))
                        End If

                        prevX += 40
                    End If

                    Dim nextRect As New Rectangle(prevX, pagerY, PagerButtonWidth, PagerButtonHeight)
                    If nextRect.Contains(point) Then
                        If _currentPage < total Then
                            Return New HitTestResult(-1, "page", (_currentPage + 1).ToString(CultureInfo.InvariantCulture))
                        End If
                    End If
                End If

                Return New HitTestResult(-1, "")
            End If

            ' Only rows drawn by the last paint are in the map. The row rectangle is grown by 2
            ' pixels on each side, so clicks on its border line still count.
            For Each entry As KeyValuePair(Of Integer, GridLayoutData) In _gridLayout
                Dim rowData As GridLayoutData = entry.Value
                Dim rowHitArea As Rectangle = rowData.RowRect
                rowHitArea.Inflate(2, 2)
                If rowData.DetailsRect.Contains(point) Then
                    Return New HitTestResult(entry.Key, "details")
                End If
                If rowData.RetryRect.Contains(point) Then
                    If Not rowData.IsRetryEnabled Then
                        Return New HitTestResult(entry.Key, "")
                    End If
                    Return New HitTestResult(entry.Key, "retry")
                End If
                If rowData.EnqueueRect.Contains(point) Then
                    If Not rowData.IsEnqueueEnabled Then
                        Return New HitTestResult(entry.Key, "")
                    End If
                    Return New HitTestResult(entry.Key, "enqueue")
                End If
                If rowHitArea.Contains(point) OrElse rowData.RowRect.Contains(point) Then
                    Return New HitTestResult(entry.Key, "")
                End If
            Next

            Return New HitTestResult(-1, "")
        End If

        _gridHeaderLayout.Clear()

        For Each entry As KeyValuePair(Of Integer, CardLayoutData) In _cardLayout
            Dim key As Integer = entry.Key
            Dim cardData As CardLayoutData = entry.Value

            Dim bodyRect As Rectangle = cardData.BodyRect
            bodyRect.Inflate(2, 2)

            ' Points over the scroll bar or outside the control never match a card.
            If point.X < 0 OrElse point.X > Width - If(_vScroll.Visible, ScrollBarWidth, 0) OrElse point.Y < 0 OrElse point.Y > Height Then
                Continue For
            End If

            If cardData.DetailsRect.Contains(point) Then
                Return New HitTestResult(key, "details")
            End If

            If cardData.RetryRect.Contains(point) Then
                If Not cardData.IsRetryEnabled Then
                    Return New HitTestResult(key, "")
                End If

                Return New HitTestResult(key, "retry")
            End If

            If cardData.EnqueueRect.Contains(point) Then
                If Not cardData.IsEnqueueEnabled Then
                    Return New HitTestResult(key, "")
                End If

                Return New HitTestResult(key, "enqueue")
            End If

            If bodyRect.Contains(point) OrElse cardData.CardRect.Contains(point) Then
                Return New HitTestResult(key, "")
            End If
        Next

        Return New HitTestResult(-1, "")
    End Function

    ''' <summary>
    ''' Draws shadow, body, badge, selection dot, text and three buttons, then records every
    ''' rectangle in _cardLayout under the item's position so HitTest can find them.
    ''' </summary>
    Private Sub DrawCard(g As Graphics, cardBounds As Rectangle, item As OutboxCardListItem, index As Integer)
        Dim isHover As Boolean = index = _hoverCardIndex
        Dim isSelected As Boolean = _selectedIndexes.Contains(index)

        Dim borderColor As Color = If(isSelected, Color.FromArgb(0, 105, 180), Color.FromArgb(190, 206, 220))
        ' Hover or selection turns the gradient's starting color plain white; selection also
        ' strengthens the border color and width.
        Dim cardFill As Color = If(isSelected OrElse isHover, Color.White, Color.FromArgb(248, 252, 255))
        Dim cardTopFill As Color = If(isSelected, Color.FromArgb(235, 245, 255), Color.FromArgb(236, 244, 252))
        Dim fillBorder As Color = If(isSelected, Color.FromArgb(0, 104, 180), If(isHover, Color.FromArgb(72, 133, 237), Color.FromArgb(173, 186, 198)))
        Dim borderWidth As Single = If(isSelected, 2.0F, 1.2F)

        Dim card As GraphicsPath = RoundedRect(cardBounds, CardCornerRadius)
        ' The shadow is the same rounded shape shifted 3 pixels right and 4 down in translucent
        ' black, drawn first so the card covers most of it.
        Using outerShadow As GraphicsPath = RoundedRect(New Rectangle(cardBounds.X + 3, cardBounds.Y + 4, cardBounds.Width, cardBounds.Height), CardCornerRadius)
            Using shadowBrush As New SolidBrush(Color.FromArgb(30, 0, 0, 0))
                g.FillPath(shadowBrush, outerShadow)
            End Using
        End Using

        Using fillBrush As New LinearGradientBrush(cardBounds, cardFill, cardTopFill, 90.0F)
            g.FillPath(fillBrush, card)
        End Using

        Using p As New Pen(fillBorder, borderWidth)
            g.DrawPath(p, card)
        End Using
        card.Dispose()

        Dim cardData As New CardLayoutData()
        cardData.CardRect = cardBounds
        cardData.IsSelected = isSelected
        cardData.IsRetryEnabled = item.CanRetry
        cardData.IsEnqueueEnabled = item.CanEnqueue

        Dim statusText As String = If(String.IsNullOrWhiteSpace(item.LocalStatus), "unknown", item.LocalStatus)
        Dim statusFill As Color = StatusPalette(statusText)
        Dim statusText_Color As Color = StatusTextPalette(statusText)
        ' The badge width follows the measured status text plus 20 pixels, clamped between 76 and
        ' 180.
        Dim badgeRect As New Rectangle(cardBounds.Left + CardMargin, cardBounds.Top + CardMargin, CInt(Math.Max(76, Math.Min(180, g.MeasureString(statusText, New Font("Segoe UI", 8.5F, FontStyle.Bold)).Width + 20))), BadgeHeight)
        DrawBadge(g, badgeRect, statusText, statusFill, statusText_Color)

        Dim dotRect As New Rectangle(cardBounds.Right - 28, cardBounds.Top + 12, 18, 18)
        cardData.SelectRect = dotRect
        DrawSelectionDot(g, dotRect, isSelected, isHover)

        ' The body is inset 12 pixels on each side and runs from 38 pixels below the top to 44
        ' above the bottom, exactly where the button row begins.
        cardData.BodyRect = New Rectangle(cardBounds.Left + 12, cardBounds.Top + 38, cardBounds.Width - 24, cardBounds.Height - 82)
        DrawMainText(g, item, cardData.BodyRect)

        Dim buttonRowY As Integer = cardBounds.Bottom - 44
        Dim buttonCount As Integer = 3
        Dim buttonGap As Integer = 8
        ' Three equal buttons fit between four 8-pixel gaps with 4 spare pixels. A 385-pixel card
        ' gives CInt(349 / 3) = 116, and Upload then takes the remaining 121 pixels, ending 8
        ' pixels from the right edge.
        Dim buttonWidth As Integer = CInt((cardBounds.Width - buttonGap * (buttonCount + 1) - 4) / buttonCount)
        Dim detailRect As New Rectangle(cardBounds.Left + buttonGap, buttonRowY, buttonWidth, ButtonHeight)
        Dim retryRect As New Rectangle(detailRect.Right + buttonGap, buttonRowY, buttonWidth, ButtonHeight)
        Dim enqueueRect As New Rectangle(retryRect.Right + buttonGap, buttonRowY, cardBounds.Right - buttonGap - retryRect.Right - buttonGap, ButtonHeight)

        ' On narrow cards the buttons are widened to fixed minimum widths instead of shrinking
        ' further.
        If enqueueRect.Width < 70 Then
            enqueueRect.Width = 76
            retryRect.Width = Math.Max(72, retryRect.Width)
            detailRect.Width = Math.Max(72, detailRect.Width)
        End If

        cardData.DetailsRect = detailRect
        cardData.RetryRect = retryRect
        cardData.EnqueueRect = enqueueRect

        DrawButton(g, detailRect, "Details", "details", item, isHover AndAlso _hoverAction = "details")
        DrawButton(g, retryRect, "Retry", "retry", item, isHover AndAlso _hoverAction = "retry")
        DrawButton(g, enqueueRect, "Upload", "enqueue", item, isHover AndAlso _hoverAction = "enqueue")

        _cardLayout(index) = cardData
    End Sub

    ''' <summary>
    ''' Grey when idle, blue-grey on hover, and blue with a white check mark when selected.
    ''' </summary>
    Private Sub DrawSelectionDot(g As Graphics, rect As Rectangle, isSelected As Boolean, isHover As Boolean)
        Dim base As Color = If(isSelected, Color.FromArgb(0, 123, 214), If(isHover, Color.FromArgb(98, 136, 165), Color.FromArgb(190, 202, 210)))
        Using b As New SolidBrush(base)
            g.FillEllipse(b, rect)
        End Using
        Using ringPen As New Pen(Color.White, 1.3F)
            g.DrawEllipse(ringPen, rect)
        End Using

        If isSelected Then
            Dim checkRect As New Rectangle(rect.X + 4, rect.Y + 4, rect.Width - 8, rect.Height - 8)
            Using cp As New Pen(Color.White, 2.0F)
                g.DrawLines(cp, {
                    New Point(checkRect.Left, CInt(checkRect.Top + checkRect.Height * 0.55F)),
                    New Point(CInt(checkRect.Left + checkRect.Width * 0.4F), checkRect.Bottom),
                    New Point(checkRect.Right, checkRect.Top)
                })
            End Using
        End If
    End Sub

    Private Sub DrawBadge(g As Graphics, rect As Rectangle, caption As String, fill As Color, textColor As Color)
        Using path As GraphicsPath = RoundedRect(rect, 10)
            Using badgeBrush As New SolidBrush(fill)
                g.FillPath(badgeBrush, path)
            End Using
            Using border As New Pen(ControlPaint.Dark(fill, 0.1F))
                g.DrawPath(border, path)
            End Using
        End Using
        TextRenderer.DrawText(g, caption.ToUpperInvariant(), New Font("Segoe UI", 8.0F, FontStyle.Bold), rect, textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
    End Sub

    Private Sub DrawMainText(g As Graphics, item As OutboxCardListItem, textBounds As Rectangle)
        Dim x As Integer = textBounds.Left
        Dim y As Integer = textBounds.Top
        Dim rightEdge As Integer = textBounds.Right
        Dim textWidth As Integer = textBounds.Width

        Dim invoice As String = If(String.IsNullOrWhiteSpace(item.InvoiceNo), "Invoice", item.InvoiceNo)
        ' ModuleSymbol's output is followed by the raw module name, so a module of "pos" shows as
        ' "POS pos".
        Dim moduleLine As String = $"{ModuleSymbol(item.SourceModule)} {item.SourceModule} · {item.SourceDocType}"
        Dim branchLine As String = $"Branch {item.BranchCode}, {item.InvoiceType}"
        Dim localStatusLine As String = $"Local: {If(String.IsNullOrWhiteSpace(item.LocalStatus), "unknown", item.LocalStatus)}"
        Dim terminalStatusLine As String = $"Terminal: {If(String.IsNullOrWhiteSpace(item.TerminalStatus), "none", item.TerminalStatus)}"
        Dim submissionLine As String = $"Submission: {If(String.IsNullOrWhiteSpace(item.SubmissionModel), "default", item.SubmissionModel)}"
        Dim requestLine As String = $"Request: {If(String.IsNullOrWhiteSpace(item.MaxPlusRequestId), "n/a", item.MaxPlusRequestId)}"
        Dim retryLine As String = $"Retries: {item.RetryCount}"
        Dim updatedLine As String = "Updated: " & If(item.UpdatedAt.HasValue, item.UpdatedAt.Value.ToString("yyyy-MM-dd HH:mm"), "n/a")
        Dim issueLine As String = "Issue: " & If(item.IssueDate.HasValue, item.IssueDate.Value.ToString("yyyy-MM-dd"), "n/a")
        Dim meta As String = If(String.IsNullOrWhiteSpace(item.LastError), "No error", item.LastError)

        Dim hdr As New Font("Segoe UI", 10.6F, FontStyle.Bold)
        Dim meta1 As New Font("Segoe UI", 8.8F, FontStyle.Regular)
        Dim meta2 As New Font("Segoe UI", 8.0F, FontStyle.Italic)

        Dim lineCount As Integer = 0
        Dim lineHeight As Integer = 18
        TextRenderer.DrawText(g, invoice, hdr, New Rectangle(x, y, textWidth, lineHeight), Color.FromArgb(28, 32, 38), TextFormatFlags.EndEllipsis)
        lineCount += 1
        y += lineHeight + 2

        Dim fields As New List(Of String) From {moduleLine, branchLine, issueLine, localStatusLine, terminalStatusLine, submissionLine, retryLine, updatedLine, requestLine, "Source table: " & If(String.IsNullOrWhiteSpace(item.SourceTable), "-", item.SourceTable), "Doc ref: " & If(String.IsNullOrWhiteSpace(item.SourceDocRef), "-", item.SourceDocRef)}
        For Each line As String In fields
            ' lineCount is already 1 after the header, so only the module, branch and issue lines
            ' pass lineCount < 4 and get the darker regular font.
            Dim f As Font = If(lineCount < 4, meta1, meta2)
            Dim c As Color = If(lineCount < 4, Color.FromArgb(35, 45, 62), Color.FromArgb(95, 109, 123))
            TextRenderer.DrawText(g, line, f, New Rectangle(x, y, textWidth, lineHeight), c, TextFormatFlags.EndEllipsis)
            y += lineHeight - 2
            lineCount += 1
        Next

        Dim metaY As Integer = y + 6
        Dim metaRect As New Rectangle(x, metaY, textWidth, Math.Max(42, textBounds.Bottom - metaY - 4))
        TextRenderer.DrawText(g, meta, meta2, metaRect, Color.FromArgb(123, 34, 42), TextFormatFlags.EndEllipsis Or TextFormatFlags.WordBreak)
        hdr.Dispose()
        meta1.Dispose()
        meta2.Dispose()
    End Sub

    ''' <summary>
    ''' A button counts as disabled when its action's flag is off or its caption is blank. Disabled
    ''' buttons show " (locked)" after the caption and ignore hover.
    ''' </summary>
    Private Sub DrawButton(g As Graphics, rect As Rectangle, caption As String, actionKey As String, item As OutboxCardListItem, hover As Boolean)
        Dim disabled As Boolean = (actionKey = "retry" AndAlso Not item.CanRetry) OrElse (actionKey = "enqueue" AndAlso Not item.CanEnqueue) OrElse String.IsNullOrWhiteSpace(caption)

        Dim background As Color = If(disabled, Color.FromArgb(230, 233, 238), If(hover, Color.FromArgb(26, 101, 192), Color.FromArgb(244, 248, 252)))
        Dim border As Color = If(disabled, Color.FromArgb(198, 205, 213), If(hover, Color.FromArgb(19, 98, 182), Color.FromArgb(162, 178, 196)))
        Dim textColor As Color = If(disabled, Color.FromArgb(154, 169, 183), If(hover, Color.White, Color.FromArgb(37, 58, 83)))

        Using path As GraphicsPath = RoundedRect(rect, 8)
            ' On hover the fill uses a darker blue than the background value computed above.
            Using fb As New SolidBrush(If(hover AndAlso Not disabled, Color.FromArgb(11, 90, 173), background))
                g.FillPath(fb, path)
            End Using
            Using p As New Pen(border, 1.0F)
                g.DrawPath(p, path)
            End Using
        End Using

        Dim buttonText As String = If(disabled, caption & " (locked)", caption)
        Dim paddingSize As Integer = 4
        Using f As New Font("Segoe UI", 8.3F, FontStyle.Bold)
            TextRenderer.DrawText(g, buttonText, f, New Rectangle(rect.Left + paddingSize, rect.Top + 5, rect.Width - paddingSize * 2, rect.Height - 6), textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Using
    End Sub

    ''' <summary>
    ''' Recomputes the scroll range from item count and mode. Cards use ceiling(count / columns)
    ''' rows of 340 pixels plus a 10-pixel margin; the grid uses header + count × 56 + footer. Five
    ''' cards in two columns give 3 rows and 1030 pixels; 20 grid rows with a pager give 42 + 1120 +
    ''' 52 = 1214.
    ''' </summary>
    Private Sub UpdateScroll()
        Dim needsScroll As Boolean = False
        Dim headerOffset As Integer = If(_viewMode = OutboxListViewMode.Grid, GridHeaderHeight, 0)
        Dim rowHeight As Integer = If(_viewMode = OutboxListViewMode.Grid, GridRowHeight, CardHeight + CardMargin)

        If _viewMode = OutboxListViewMode.Grid Then
            rowHeight = GridRowHeight
        Else
            rowHeight = CardHeight + CardMargin
        End If

        ' Uses the scroll bar's visibility from before this update, since it is reassigned only
        ' further down.
        Dim viewportWidth As Integer = Width - If(_vScroll.Visible, ScrollBarWidth, 0)

        Dim colCount As Integer = 1

        If _viewMode = OutboxListViewMode.Grid Then
            colCount = 1
        Else
            colCount = ComputeColumnCount(viewportWidth)
        End If

        Dim cardWidth As Integer
        If _viewMode = OutboxListViewMode.Grid Then
            cardWidth = 1
        Else
            cardWidth = ComputeCardWidth(viewportWidth, colCount)
        End If

        If _viewMode = OutboxListViewMode.Card Then
            ' The division is floating point, so Math.Ceiling counts a partial last row as a full
            ' row.
            Dim rows As Integer = CInt(Math.Ceiling(_items.Count / colCount))
            Dim contentHeight As Integer = rows * (CardHeight + CardMargin) + CardMargin
            needsScroll = contentHeight > Height

            ' Maximum is two pixels past the content height and LargeChange is about one screen,
            ' which limits the reachable offset to roughly content height minus visible height.
            _vScroll.Maximum = Math.Max(0, contentHeight + 2)
            _vScroll.LargeChange = Math.Max(1, Height - CardMargin)
            _vScroll.SmallChange = Math.Max(30, CInt(CardHeight * 0.55F))
        Else
            Dim footerOffset As Integer = If(_showGridPager AndAlso TotalPages > 1, GridFooterHeight, 0)
            Dim totalRowsHeight As Integer = _items.Count * GridRowHeight
            Dim contentHeight As Integer = headerOffset + totalRowsHeight + footerOffset
            needsScroll = contentHeight > Height

            _vScroll.Maximum = Math.Max(0, contentHeight + 2)
            _vScroll.LargeChange = Math.Max(1, Height - footerOffset - CardMargin)
            _vScroll.SmallChange = Math.Max(24, CInt(GridRowHeight * 0.85))
        End If

        _vScroll.Visible = needsScroll

        ' A hidden scroll bar resets the offset to the top. A visible one clamps the old value
        ' into the new range, as happens when a resize shrinks the content.
        If Not _vScroll.Visible Then
            _vScroll.Value = 0
            _scrollOffset = 0
        Else
            Dim maxValue As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange)
            If _vScroll.Value > maxValue Then
                _vScroll.Value = maxValue
            End If

            _scrollOffset = _vScroll.Value
        End If

        If cardWidth < MinCardWidth AndAlso _viewMode = OutboxListViewMode.Card Then
            _cardColumnCount = 1
        End If
    End Sub

    ''' <summary>
    ''' Clamps to the same 0 to Maximum − LargeChange range UpdateScroll uses, and ignores calls
    ''' that leave the value unchanged.
    ''' </summary>
    Private Sub ScrollTo(value As Integer)
        If Not _vScroll.Visible Then
            Return
        End If

        Dim target As Integer = Math.Max(0, Math.Min(_vScroll.Maximum - _vScroll.LargeChange, value))
        If target = _vScroll.Value Then
            Return
        End If

        _vScroll.Value = target
        _scrollOffset = target
        Invalidate()
    End Sub

    ''' <summary>
    ''' Below 620 pixels one column, below 930 two, otherwise three.
    ''' </summary>
    Private Function ComputeColumnCount(availableWidth As Integer) As Integer
        If availableWidth < 310 Then
            Return 1
        End If

        If availableWidth < 620 Then
            Return 1
        End If

        If availableWidth < 930 Then
            Return 2
        End If

        Return 3
    End Function

    ''' <summary>
    ''' A single column fills the width minus one scroll bar width. Several columns split the width
    ''' left after the margins, never below 240 each: 800 pixels in two columns gives (800 − 30) \ 2
    ''' = 385, and 1000 in three gives (1000 − 40) \ 3 = 320.
    ''' </summary>
    Private Function ComputeCardWidth(availableWidth As Integer, columnCount As Integer) As Integer
        If columnCount <= 1 Then
            Return availableWidth - ScrollBarWidth
        End If

        Return Math.Max(240, (availableWidth - (columnCount + 1) * CardMargin) \ columnCount)
    End Function

    ''' <summary>
    ''' Eight columns whose percents sum to 100. Each key must match a case in DrawGridRow to show
    ''' cell content, and every key except Actions is a sortable key in GetSortValue.
    ''' </summary>
    Private Sub ConfigureDefaultGridColumns()
        _gridColumns.Clear()
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "InvoiceNo", .Header = "Invoice", .WidthPercent = 20.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "BranchCode", .Header = "Branch", .WidthPercent = 9.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "SourceDocType", .Header = "Type", .WidthPercent = 10.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "LocalStatus", .Header = "Status", .WidthPercent = 15.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "TerminalStatus", .Header = "Terminal", .WidthPercent = 13.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "RetryCount", .Header = "Retries", .WidthPercent = 8.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "UpdatedAt", .Header = "Updated", .WidthPercent = 10.0F})
        _gridColumns.Add(New OutboxGridColumn() With {.Key = "Actions", .Header = "Actions", .WidthPercent = 15.0F})
    End Sub

    ''' <summary>
    ''' Newest first by UpdatedAt; LoadItems applies this after every reload.
    ''' </summary>
    Private Sub ApplyDefaultSort()
        _sortAscending = False
        _sortColumnKey = "UpdatedAt"
        _items.Sort(AddressOf CompareItemsForSort)
    End Sub

    ''' <summary>
    ''' Chooses a comparison from the boxed value types. Dates, integers and longs compare
    ''' numerically; anything else, including a missing date on either side, compares as invariant
    ''' case-insensitive text with null as the empty string. Ties fall back to ItemId (load order),
    ''' and the descending sign flip applies after that tie-break, so in descending order equal
    ''' items also appear in reverse load order.
    ''' </summary>
    Private Function CompareItemsForSort(itemA As OutboxCardListItem, itemB As OutboxCardListItem) As Integer
        Dim valueA As Object = GetSortValue(itemA, _sortColumnKey)
        Dim valueB As Object = GetSortValue(itemB, _sortColumnKey)
        Dim cmp As Integer

        If TypeOf valueA Is DateTime AndAlso TypeOf valueB Is DateTime Then
            cmp = DateTime.Compare(CDate(valueA), CDate(valueB))
        ElseIf TypeOf valueA Is Nullable(Of DateTime) AndAlso TypeOf valueB Is Nullable(Of DateTime) Then
            Dim d1 As DateTime = CType(valueA, Nullable(Of DateTime)).GetValueOrDefault(DateTime.MinValue)
            Dim d2 As DateTime = CType(valueB, Nullable(Of DateTime)).GetValueOrDefault(DateTime.MinValue)
            cmp = DateTime.Compare(d1, d2)
        ElseIf TypeOf valueA Is Integer AndAlso TypeOf valueB Is Integer Then
            cmp = CInt(valueA).CompareTo(CInt(valueB))
        ElseIf TypeOf valueA Is Long AndAlso TypeOf valueB Is Long Then
            cmp = CLng(valueA).CompareTo(CLng(valueB))
        Else
            cmp = String.Compare(GetComparableText(valueA), GetComparableText(valueB), StringComparison.InvariantCultureIgnoreCase)
        End If

        If cmp = 0 Then
            cmp = itemA.ItemId.CompareTo(itemB.ItemId)
        End If

        If Not _sortAscending Then
            cmp = -cmp
        End If

        Return cmp
    End Function

    Private Shared Function GetComparableText(value As Object) As String
        If value Is Nothing Then
            Return ""
        End If

        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Boxing a Nullable yields either the DateTime itself or Nothing, so dates reach
    ''' CompareItemsForSort as DateTime or null. Any key not listed falls back to UpdatedAt.
    ''' </summary>
    Private Shared Function GetSortValue(item As OutboxCardListItem, key As String) As Object
        Select Case key
            Case "InvoiceNo" : Return item.InvoiceNo
            Case "IssueDate" : Return If(item.IssueDate, CObj(Nothing))
            Case "BranchCode" : Return item.BranchCode
            Case "SourceDocType" : Return item.SourceDocType
            Case "LocalStatus" : Return item.LocalStatus
            Case "TerminalStatus" : Return item.TerminalStatus
            Case "RetryCount" : Return item.RetryCount
            Case "UpdatedAt" : Return If(item.UpdatedAt, CObj(Nothing))
        End Select

        Return item.UpdatedAt
    End Function

    ''' <summary>
    ''' A blank key, or any key outside the sortable list such as "Actions", maps to "UpdatedAt".
    ''' </summary>
    Private Shared Function GetNormalizedSortColumn(columnKey As String) As String
        If String.IsNullOrWhiteSpace(columnKey) Then
            Return "UpdatedAt"
        End If

        Select Case columnKey
            Case "InvoiceNo", "IssueDate", "BranchCode", "SourceDocType", "LocalStatus", "TerminalStatus", "RetryCount", "UpdatedAt"
                Return columnKey
            Case Else
                Return "UpdatedAt"
        End Select
    End Function

    ''' <summary>
    ''' LoadItems uses this for the retry flag and DrawGridRow for the dot color.
    ''' </summary>
    Private Shared Function IsRetryableStatus(status As String) As Boolean
        Return String.Equals(status, "failed", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(status, "blocked", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Sorts statuses into five color groups on trimmed lowercase text: pending local, in progress,
    ''' success, failure, and a neutral grey for anything else. StatusTextPalette uses the same
    ''' groups, so fill and text colors pair up.
    ''' </summary>
    Private Shared Function StatusPalette(status As String) As Color
        Dim normalized As String = LCase(Trim(status))

        Select Case normalized
            Case "pending_local"
                Return Color.FromArgb(237, 247, 255)
            Case "queued", "processing", "submitted_to_platform", "generating", "generated", "validating", "validated", "signing", "signed", "submitting", "submitted", "uploading", "uploaded", "reporting", "clearing", "polling"
                Return Color.FromArgb(230, 246, 245)
            Case "qr_ready", "reported", "cleared", "accepted_with_warnings", "accepted_with_warning"
                Return Color.FromArgb(227, 248, 237)
            Case "failed", "blocked", "not_uploaded"
                Return Color.FromArgb(255, 236, 237)
            Case Else
                Return Color.FromArgb(244, 245, 247)
        End Select
    End Function

    Private Shared Function StatusTextPalette(status As String) As Color
        Dim normalized As String = LCase(Trim(status))

        Select Case normalized
            Case "pending_local"
                Return Color.FromArgb(16, 78, 139)
            Case "queued", "processing", "submitted_to_platform", "generating", "generated", "validating", "validated", "signing", "signed", "submitting", "submitted", "uploading", "uploaded", "reporting", "clearing", "polling"
                Return Color.FromArgb(12, 116, 122)
            Case "qr_ready", "reported", "cleared", "accepted_with_warnings", "accepted_with_warning"
                Return Color.FromArgb(18, 132, 85)
            Case "failed", "blocked", "not_uploaded"
                Return Color.FromArgb(161, 44, 39)
            Case Else
                Return Color.FromArgb(90, 103, 120)
        End Select
    End Function

    ''' <summary>
    ''' "pos" and "office", in any case and with surrounding spaces, get fixed spellings; any other
    ''' value is shown as given, and a blank one as "Doc".
    ''' </summary>
    Private Shared Function ModuleSymbol(moduleName As String) As String
        Select Case LCase(Trim(moduleName))
            Case "pos"
                Return "POS"
            Case "office"
                Return "Office"
            Case Else
                Return If(String.IsNullOrWhiteSpace(moduleName), "Doc", moduleName)
        End Select
    End Function

    ''' <summary>
    ''' Each corner arc sits in a square whose side is the radius argument, traced clockwise from
    ''' the top-left. The caller disposes the returned path.
    ''' </summary>
    Private Shared Function RoundedRect(rect As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        path.AddArc(rect.Left, rect.Top, radius, radius, 180, 90)
        path.AddArc(rect.Right - radius, rect.Top, radius, radius, 270, 90)
        path.AddArc(rect.Right - radius, rect.Bottom - radius, radius, radius, 0, 90)
        path.AddArc(rect.Left, rect.Bottom - radius, radius, radius, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    Private Function DisplayOrDash(rawValue As String, Optional fallbackValue As String = "-") As String
        Return If(String.IsNullOrWhiteSpace(rawValue), fallbackValue, rawValue)
    End Function

    Private Shared Function terminalTextSafe(rawText As String) As String
        Return If(String.IsNullOrWhiteSpace(rawText), "none", rawText)
    End Function

    Private Sub RaiseSelectionChanged()
        ' Each call sends a freshly built list of the selected items.
        RaiseEvent SelectionChanged(Me, New OutboxCardSelectionChangedEventArgs(Me.SelectedItems))
    End Sub

    ''' <summary>
    ''' Only hits with a non-empty action get the hand cursor, so disabled buttons, whose hits carry
    ''' an empty action, keep the default cursor.
    ''' </summary>
    Private Shared Function IsClickableHit(hit As HitTestResult) As Boolean
        If hit Is Nothing OrElse String.IsNullOrWhiteSpace(hit.ActionName) Then
            Return False
        End If

        If hit.ActionName.StartsWith("sort:", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Return String.Equals(hit.ActionName, "details", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(hit.ActionName, "retry", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(hit.ActionName, "enqueue", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(hit.ActionName, "page", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Rectangles are in control coordinates as of the paint that created the entry, with the
    ''' scroll offset already applied.
    ''' </summary>
    Private Class CardLayoutData
        Public Property CardRect As Rectangle
        Public Property BodyRect As Rectangle
        Public Property SelectRect As Rectangle
        Public Property DetailsRect As Rectangle
        Public Property RetryRect As Rectangle
        Public Property EnqueueRect As Rectangle
        Public Property IsSelected As Boolean
        Public Property IsRetryEnabled As Boolean
        Public Property IsEnqueueEnabled As Boolean
    End Class

    Private Class GridLayoutData
        Public Property RowRect As Rectangle
        Public Property SelectRect As Rectangle
        Public Property DetailsRect As Rectangle
        Public Property RetryRect As Rectangle
        Public Property EnqueueRect As Rectangle
        Public Property IsRetryEnabled As Boolean
        Public Property IsEnqueueEnabled As Boolean
    End Class

    ''' <summary>
    ''' ItemIndex is a position in the item list or -1. ActionName is "details", "retry", "enqueue",
    ''' "page", "sort:" plus a column key, or empty, and ItemExtra holds the target page number for
    ''' pager hits.
    ''' </summary>
    Private Class HitTestResult
        Public Property ItemIndex As Integer
        Public Property ActionName As String
        Public Property ItemExtra As String

        Public Sub New(index As Integer, action As String, Optional extra As String = "")
            Me.ItemIndex = index
            Me.ActionName = action
            Me.ItemExtra = extra
        End Sub
    End Class
End Class
End Namespace
