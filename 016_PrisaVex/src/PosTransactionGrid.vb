' Draws a touch-oriented grid of bill transaction lines from a bound BindingList, and handles its
' own painting, scrolling, selection, sorting and hit-testing. Non-null source items are copied
' into a view list, which filtering and sorting replace. Each row's height comes from the wrapped
' item name and is cached as tops and heights, which scrolling, hit-testing and painting all read
' through EnsureRowMetrics. Selection is kept as a transaction id rather than an index, so it
' survives re-sorts and rebuilds. A mouse press is recorded, resolved on release into a sort,
' selection or cell-click event, and then cleared by a short timer.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports LanriDex

''' <summary>
''' A single custom control with no child controls; every row, cell and scrollbar part is drawn in
''' OnPaint and located again from the cached row metrics when the mouse or keyboard acts on it.
''' </summary>
Public Class PosTransactionGrid
    Inherits Control

    ''' <summary>
    ''' Pixel height of the header strip. Row content coordinates start below it, so hit-tests and
    ''' scroll math subtract it from the client Y.
    ''' </summary>
    Private Const HeaderHeight As Integer = 28
    ''' <summary>
    ''' Strip reserved at the right edge for the custom scrollbar. The whole strip takes presses,
    ''' not only the narrower painted track.
    ''' </summary>
    Private Const ScrollBarWidth As Integer = 28
    ''' <summary>
    ''' Horizontal inset of the painted track inside the scrollbar strip. A 28 px strip gives a 20
    ''' px track.
    ''' </summary>
    Private Const ScrollBarVisualInset As Integer = 4
    Private Const ScrollBarVerticalInset As Integer = 5
    ''' <summary>
    ''' Smallest thumb height, so the thumb stays easy to grab when there are many rows.
    ''' </summary>
    Private Const ScrollBarThumbMinHeight As Integer = 40
    ''' <summary>
    ''' Vertical movement, in pixels, that a row press must exceed before it turns into a
    ''' drag-scroll. Moving less still counts as a click on release.
    ''' </summary>
    Private Const TouchDragThreshold As Integer = 8
    Private Const RowHorizontalInset As Integer = 1
    Private Const RowVerticalInset As Integer = 0
    Private Const RowCornerRadius As Integer = 1
    ''' <summary>
    ''' Only used by CalculateRowHeight, where three times this value is taken off the item column's
    ''' width before the name is measured.
    ''' </summary>
    Private Const RowTextVerticalPadding As Integer = 2
    ''' <summary>
    ''' Upper bound for a measured row height and the height limit passed to text measurement, so a
    ''' very long name cannot make a row taller than this.
    ''' </summary>
    Private Const RowMaximumHeight As Integer = 132
    ''' <summary>
    ''' Name of the item column. GetCellText and GetSortValue match it in lowercase, so a rename
    ''' must also change those cases.
    ''' </summary>
    Private Const ItemNameColumnName As String = "GetDisplayName"

    ''' <summary>
    ''' Rebuilt by ConfigureColumns. Its indices line up with the rectangles that GetColumnRects
    ''' returns.
    ''' </summary>
    Private ReadOnly _columns As New List(Of PosTransactionGridColumn)()
    ''' <summary>
    ''' Cached height of each view row, in view order. It stays valid only while _view and the
    ''' content width are unchanged.
    ''' </summary>
    Private ReadOnly _rowHeights As New List(Of Integer)()
    ''' <summary>
    ''' Cached top of each row in content coordinates: the sum of the heights of all earlier rows.
    ''' For heights 36, 54, 36 the tops are 0, 36, 90.
    ''' </summary>
    Private ReadOnly _rowTops As New List(Of Integer)()
    ''' <summary>
    ''' Clears the pressed-cell highlight a short time after release, so a tap stays visible briefly
    ''' before the cell goes back to normal.
    ''' </summary>
    Private ReadOnly _pressTimer As Timer
    Private _source As BindingList(Of BillTransaction)
    ''' <summary>
    ''' The list actually shown: non-null items from the source or from a filter, in sort order.
    ''' Every row index in this class refers to this list, not to the source.
    ''' </summary>
    Private _view As New List(Of BillTransaction)()
    Private _mode As PosTransactionGridMode = PosTransactionGridMode.RetailWide
    ''' <summary>
    ''' Base row height. It is the minimum height of every row and the unit for wheel steps and page
    ''' moves. ConfigureColumns sets it for each mode.
    ''' </summary>
    Private _rowHeight As Integer = 38
    Private _amountFormat As String = DefaultAmountFormat()
    ''' <summary>
    ''' Pixels of content scrolled above the viewport, kept between 0 and MaxScrollOffset.
    ''' </summary>
    Private _scrollOffset As Integer
    ''' <summary>
    ''' Selection held by transaction id. -1 means none, and the lookups return no row for any id of
    ''' 0 or less.
    ''' </summary>
    Private _selectedTranId As Integer = -1
    Private _hoverRowIndex As Integer = -1
    Private _pressedRowIndex As Integer = -1
    ''' <summary>
    ''' Column name of the current row or header press. DrawCell compares it with the row index to
    ''' paint a cell as pressed.
    ''' </summary>
    Private _pressedColumnName As String = String.Empty
    ''' <summary>
    ''' Non-empty only while a press that started on the header is in progress. OnMouseUp uses it to
    ''' send the release to sort handling.
    ''' </summary>
    Private _pressedHeaderColumnName As String = String.Empty
    Private _sortColumnName As String = String.Empty
    Private _sortAscending As Boolean = True
    ''' <summary>
    ''' Pointer position and scroll offset at the press. Drag-scrolling measures movement from this
    ''' snapshot, not from the previous move.
    ''' </summary>
    Private _mouseDownPoint As Point
    Private _mouseDownScrollOffset As Integer
    ''' <summary>
    ''' Distance from the thumb top to the pointer, so the thumb keeps the same grab point while it
    ''' is dragged.
    ''' </summary>
    Private _scrollBarDragThumbOffset As Integer
    Private _isDragging As Boolean
    Private _isScrollBarDragging As Boolean
    Private _useArabicText As Boolean
    ''' <summary>
    ''' Last preferred height reported. It starts at -1, so the first notification always raises the
    ''' event.
    ''' </summary>
    Private _lastPreferredContentHeight As Integer = -1
    Private _rowTotalHeight As Integer
    ''' <summary>
    ''' Content width the cache was built for. -1 forces the next EnsureRowMetrics to rebuild.
    ''' </summary>
    Private _rowLayoutWidth As Integer = -1
    Private _rowMetricsDirty As Boolean = True

    ''' <summary>
    ''' Raised on release over the same row that was pressed, and only when the column under the
    ''' release point is clickable.
    ''' </summary>
    Public Event TransactionCellClick As EventHandler(Of PosTransactionGridCellClickEventArgs)
    ''' <summary>
    ''' Raised only when the selected id actually changes, not when an already selected row is
    ''' selected again.
    ''' </summary>
    Public Event SelectedTransactionChanged As EventHandler
    ''' <summary>
    ''' Raised only when the preferred content height differs from the last value reported, so a
    ''' host can size the grid to fit its rows.
    ''' </summary>
    Public Event PreferredContentHeightChanged As EventHandler

    ''' <summary>
    ''' Custom painting with double buffering avoids flicker. ResizeRedraw repaints on every size
    ''' change, and Selectable lets the control take focus for arrow keys.
    ''' </summary>
    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or
                 ControlStyles.ResizeRedraw Or
                 ControlStyles.Selectable Or
                 ControlStyles.UserPaint, True)
        DoubleBuffered = True
        TabStop = True
        BackColor = Color.FromArgb(244, 247, 251)
        ForeColor = Color.FromArgb(16, 24, 39)
        Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point)
        _pressTimer = New Timer With {
            .Interval = 120
        }
        AddHandler _pressTimer.Tick, AddressOf PressTimer_Tick
        ' Columns must exist before any measuring or painting, because row heights and hit-tests
        ' depend on the column rectangles.
        ConfigureColumns()
    End Sub

    ''' <summary>
    ''' Binding a new list moves the ListChanged handler, so edits to the old list no longer reach
    ''' this grid. Assigning the same list again does nothing, so the selection is kept. Any other
    ''' assignment rebuilds the view, which drops any filter, and selects the last row.
    ''' </summary>
    Public Property DataSource As BindingList(Of BillTransaction)
        Get
            Return _source
        End Get
        Set(value As BindingList(Of BillTransaction))
            If ReferenceEquals(_source, value) Then
                Return
            End If

            If _source IsNot Nothing Then
                RemoveHandler _source.ListChanged, AddressOf Source_ListChanged
            End If

            _source = value

            If _source IsNot Nothing Then
                AddHandler _source.ListChanged, AddressOf Source_ListChanged
            End If

            ResetViewFromSource()
            SelectLastRow()
        End Set
    End Property

    ''' <summary>
    ''' Changing the mode replaces the column set, which changes the width of the item column. Rows
    ''' are therefore measured again and the scroll offset is clamped to the new total height.
    ''' </summary>
    Public Property GridMode As PosTransactionGridMode
        Get
            Return _mode
        End Get
        Set(value As PosTransactionGridMode)
            If _mode = value Then
                Return
            End If

            _mode = value
            ConfigureColumns()
            InvalidateRowMetrics()
            ClampScrollOffset()
            NotifyPreferredContentHeightChanged()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A null or blank value falls back to the currency-based default. Only a repaint follows,
    ''' because row heights depend on the item name and not on amounts.
    ''' </summary>
    Public Property AmountFormat As String
        Get
            Return _amountFormat
        End Get
        Set(value As String)
            _amountFormat = If(String.IsNullOrWhiteSpace(value), DefaultAmountFormat(), value)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The name sort key and the measured names depend on the language, so the view is re-sorted
    ''' and the rows are measured again before the redraw.
    ''' </summary>
    Public Property UseArabicText As Boolean
        Get
            Return _useArabicText
        End Get
        Set(value As Boolean)
            If _useArabicText = value Then
                Return
            End If

            _useArabicText = value
            ApplyCurrentSort()
            InvalidateRowMetrics()
            ClampScrollOffset()
            NotifyPreferredContentHeightChanged()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Looks in the view first and then in the source, so a selected line hidden by a filter is
    ''' still returned.
    ''' </summary>
    Public ReadOnly Property SelectedTransaction As BillTransaction
        Get
            Return FindTransactionById(_selectedTranId)
        End Get
    End Property

    Public ReadOnly Property RowCount As Integer
        Get
            Return _view.Count
        End Get
    End Property

    Public ReadOnly Property PreferredContentHeight As Integer
        Get
            Return GetPreferredContentHeight(0)
        End Get
    End Property

    ''' <summary>
    ''' Header height plus the cached heights of the first maxVisibleRows rows; zero or less means
    ''' all rows. For heights 36, 54, 36 and maxVisibleRows 2 this gives 28 + 90 = 118. With no rows
    ''' it gives 28 + 36 = 64, so the grid always has room for one base-height row.
    ''' </summary>
    Public Function GetPreferredContentHeight(maxVisibleRows As Integer) As Integer
        EnsureRowMetrics()

        Dim rowsToMeasure As Integer = If(_view Is Nothing, 0, _view.Count)
        If maxVisibleRows > 0 Then
            rowsToMeasure = Math.Min(rowsToMeasure, maxVisibleRows)
        End If

        If rowsToMeasure <= 0 Then
            Return HeaderHeight + Math.Max(1, _rowHeight)
        End If

        Dim measuredRowHeight As Integer = 0
        ' The Min with the cache count keeps the loop inside the cached list.
        For index As Integer = 0 To Math.Min(rowsToMeasure, _rowHeights.Count) - 1
            measuredRowHeight += Math.Max(1, _rowHeights(index))
        Next

        Return HeaderHeight + Math.Max(Math.Max(1, _rowHeight), measuredRowHeight)
    End Function

    ''' <summary>
    ''' Shows only the given non-null items, in the current sort order, or the whole source when
    ''' items is Nothing. The filter lasts only until the source raises ListChanged, which rebuilds
    ''' the view from the full source. The selection is kept if its id is still shown; otherwise the
    ''' last row is selected.
    ''' </summary>
    Public Sub ApplyFilter(items As IEnumerable(Of BillTransaction))
        If items Is Nothing Then
            ResetViewFromSource()
        Else
            _view = items.Where(Function(t) t IsNot Nothing).ToList()
            ApplyCurrentSort()
            InvalidateRowMetrics()
            ClampScrollOffset()
            NotifyPreferredContentHeightChanged()
        End If

        ' FindRowIndexByTranId returns -1 for no selection as well, so an empty selection also
        ' leads to selecting the last row.
        If FindRowIndexByTranId(_selectedTranId) < 0 Then
            SelectLastRow()
        Else
            ClampScrollOffset()
            Invalidate()
        End If
    End Sub

    Public Sub ClearFilter()
        ResetViewFromSource()
    End Sub

    ''' <summary>
    ''' Selects and scrolls to the row with a positive id that is in the view; otherwise only
    ''' repaints, for example after the line's values changed outside this grid.
    ''' </summary>
    Public Sub RefreshTransaction(tranId As Integer)
        If tranId > 0 Then
            Dim rowIndex As Integer = FindRowIndexByTranId(tranId)
            If rowIndex >= 0 Then
                SelectRow(rowIndex)
                Return
            End If
        End If

        Invalidate()
    End Sub

    ''' <summary>
    ''' Returns False when the id is not in the current view, which includes ids of 0 or less and
    ''' lines hidden by a filter.
    ''' </summary>
    Public Function SelectTransaction(tranId As Integer) As Boolean
        Dim rowIndex As Integer = FindRowIndexByTranId(tranId)
        If rowIndex < 0 Then
            Return False
        End If

        SelectRow(rowIndex)
        Return True
    End Function

    ''' <summary>
    ''' On an empty view the selection is cleared, and the change event is raised only if something
    ''' was selected before.
    ''' </summary>
    Public Sub SelectLastRow()
        If _view.Count = 0 Then
            If _selectedTranId <> -1 Then
                _selectedTranId = -1
                RaiseEvent SelectedTransactionChanged(Me, EventArgs.Empty)
            End If
            _scrollOffset = 0
            Invalidate()
            Return
        End If

        SelectRow(_view.Count - 1)
    End Sub

    Public Function SelectFirstRow() As Boolean
        If _view.Count = 0 Then
            Return False
        End If

        SelectRow(0)
        Return True
    End Function

    ''' <summary>
    ''' With no selection, the start index is the row count, so the last row is chosen. With 5 rows
    ''' this selects index 4. On the first row it stays there and still returns True.
    ''' </summary>
    Public Function SelectPreviousRow() As Boolean
        If _view.Count = 0 Then
            Return False
        End If

        Dim currentIndex As Integer = FindRowIndexByTranId(_selectedTranId)
        If currentIndex < 0 Then
            currentIndex = _view.Count
        End If

        SelectRow(Math.Max(0, currentIndex - 1))
        Return True
    End Function

    ''' <summary>
    ''' With no selection, the start index is -1, so the first row is chosen. On the last row the
    ''' selection stays put.
    ''' </summary>
    Public Function SelectNextRow() As Boolean
        If _view.Count = 0 Then
            Return False
        End If

        Dim currentIndex As Integer = FindRowIndexByTranId(_selectedTranId)
        If currentIndex < 0 Then
            currentIndex = -1
        End If

        SelectRow(Math.Min(_view.Count - 1, currentIndex + 1))
        Return True
    End Function

    Public Function FocusGrid() As Boolean
        If Not CanFocus Then
            Return False
        End If

        Focus()
        Return True
    End Function

    Public Sub ScrollToTransaction(tranId As Integer)
        Dim rowIndex As Integer = FindRowIndexByTranId(tranId)
        If rowIndex >= 0 Then
            ScrollToRow(rowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Detaches from the bound list so the list does not keep calling into a disposed control, and
    ''' releases the timer.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If _source IsNot Nothing Then
                RemoveHandler _source.ListChanged, AddressOf Source_ListChanged
            End If

            If _pressTimer IsNot Nothing Then
                _pressTimer.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Paint order: background, header, then rows clipped to the area below the header so partly
    ''' scrolled rows cannot cover it, then the scrollbar outside that clip. An empty view shows a
    ''' message and no scrollbar.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim g As Graphics = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        Using backgroundBrush As New SolidBrush(BackColor)
            g.FillRectangle(backgroundBrush, ClientRectangle)
        End Using

        Dim contentWidth As Integer = GetContentWidth()
        Dim headerRect As New Rectangle(0, 0, contentWidth, HeaderHeight)
        DrawHeader(g, headerRect)

        If _view.Count = 0 Then
            DrawEmptyState(g, New Rectangle(0, HeaderHeight, contentWidth, Math.Max(1, ClientSize.Height - HeaderHeight)))
            Return
        End If

        Dim viewport As New Rectangle(0, HeaderHeight, contentWidth, Math.Max(1, ClientSize.Height - HeaderHeight))
        ' The previous clip is put back in Finally so the scrollbar is drawn over the full client
        ' area, even if row drawing throws.
        Dim oldClip As Region = g.Clip

        Try
            g.SetClip(viewport)
            DrawRows(g, viewport)
        Finally
            g.Clip = oldClip
        End Try

        DrawScrollBar(g)
    End Sub

    ''' <summary>
    ''' A width change changes the column widths and so the name wrapping. Rows are measured again
    ''' and the host may be told of a new preferred height.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        InvalidateRowMetrics()
        ClampScrollOffset()
        NotifyPreferredContentHeightChanged()
        Invalidate()
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        InvalidateRowMetrics()
        ClampScrollOffset()
        NotifyPreferredContentHeightChanged()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Takes focus first so arrow keys work after a tap. A left press is sorted into one of three
    ''' zones, checked in this order: scrollbar strip, header, rows. Capture keeps mouse-up coming
    ''' to this control if the pointer leaves it.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()

        If e.Button <> MouseButtons.Left Then
            Return
        End If

        _pressTimer.Stop()
        _mouseDownPoint = e.Location
        _mouseDownScrollOffset = _scrollOffset
        _isDragging = False
        _isScrollBarDragging = False
        _pressedHeaderColumnName = String.Empty

        ' Clearing the row press here keeps OnMouseMove from treating a scrollbar drag as a row
        ' drag.
        If IsPointInScrollBarArea(e.Location) Then
            _pressedRowIndex = -1
            _pressedColumnName = String.Empty
            _pressedHeaderColumnName = String.Empty
            _isScrollBarDragging = True
            Capture = True

            Dim thumbRect As Rectangle = GetScrollBarThumbRect()
            ' A press on the thumb keeps its grab point. A press elsewhere on the track puts the
            ' thumb's middle under the pointer and jumps there at once. The 20 px fallback applies
            ' only when there is no thumb, and then nothing scrolls.
            If Not thumbRect.IsEmpty AndAlso thumbRect.Contains(e.Location) Then
                _scrollBarDragThumbOffset = e.Y - thumbRect.Top
            Else
                _scrollBarDragThumbOffset = If(thumbRect.IsEmpty, 20, thumbRect.Height \ 2)
                SetScrollOffsetFromThumbTop(e.Y - _scrollBarDragThumbOffset)
            End If

            Invalidate()
            Return
        End If

        Dim headerColumn As PosTransactionGridColumn = HitTestHeader(e.Location)
        If headerColumn IsNot Nothing Then
            _pressedRowIndex = -1
            _pressedColumnName = headerColumn.Name
            _pressedHeaderColumnName = headerColumn.Name
            Capture = True
            Invalidate()
            Return
        End If

        Dim hitInfo As PosTransactionGridHitInfo = HitTest(e.Location)
        _pressedRowIndex = hitInfo.RowIndex
        _pressedColumnName = If(hitInfo.Column Is Nothing, String.Empty, hitInfo.Column.Name)
        Capture = True
        Invalidate()
    End Sub

    ''' <summary>
    ''' A scrollbar drag follows the pointer. A row press that moves more than 8 px becomes a
    ''' drag-scroll, where the content follows the finger: starting at offset 200 and moving down 50
    ''' px gives offset 150. Header presses have no row index, so they never drag-scroll.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        If _isScrollBarDragging Then
            SetScrollOffsetFromThumbTop(e.Y - _scrollBarDragThumbOffset)
            Return
        End If

        If e.Button = MouseButtons.Left AndAlso _pressedRowIndex >= 0 Then
            Dim deltaY As Integer = e.Y - _mouseDownPoint.Y
            If Math.Abs(deltaY) > TouchDragThreshold Then
                _isDragging = True
                SetScrollOffset(_mouseDownScrollOffset - deltaY)
                Return
            End If
        End If

        ' Hover is tracked only by row, and a repaint is requested only when the hovered row
        ' changes.
        Dim hitInfo As PosTransactionGridHitInfo = HitTest(e.Location)
        If _hoverRowIndex <> hitInfo.RowIndex Then
            _hoverRowIndex = hitInfo.RowIndex
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Each release branch restarts the timer instead of clearing the press at once, so the pressed
    ''' look lasts 120 ms. A header release sorts only if it lands on the header it started on
    ''' without dragging. A row release selects only if it lands on the pressed row without
    ''' dragging.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)

        If e.Button <> MouseButtons.Left Then
            Return
        End If

        Capture = False

        If _isScrollBarDragging Then
            _isScrollBarDragging = False
            _isDragging = False
            _pressTimer.Stop()
            _pressTimer.Start()
            Return
        End If

        If Not String.IsNullOrWhiteSpace(_pressedHeaderColumnName) Then
            Dim headerColumn As PosTransactionGridColumn = HitTestHeader(e.Location)
            If Not _isDragging AndAlso
               headerColumn IsNot Nothing AndAlso
               String.Equals(headerColumn.Name, _pressedHeaderColumnName, StringComparison.OrdinalIgnoreCase) Then
                ToggleSort(headerColumn.Name)
            End If

            _pressedHeaderColumnName = String.Empty
            _isDragging = False
            _pressTimer.Stop()
            _pressTimer.Start()
            Return
        End If

        Dim hitInfo As PosTransactionGridHitInfo = HitTest(e.Location)
        If Not _isDragging AndAlso hitInfo.RowIndex >= 0 AndAlso hitInfo.RowIndex = _pressedRowIndex Then
            SelectRow(hitInfo.RowIndex)
            ' The click event uses the column under the release point, which can differ from the
            ' pressed column within the same row.
            If hitInfo.Column IsNot Nothing AndAlso hitInfo.Column.IsClickable Then
                RaiseEvent TransactionCellClick(Me, New PosTransactionGridCellClickEventArgs(_view(hitInfo.RowIndex), hitInfo.RowIndex, hitInfo.Column.Name))
            End If
        End If

        _isDragging = False
        _pressTimer.Stop()
        _pressTimer.Start()
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hoverRowIndex <> -1 Then
            _hoverRowIndex = -1
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Moves a fixed step whatever the size of the delta: system wheel lines times the base row
    ''' height. With 3 lines and 36 px rows, each notch moves 108 px, upward when Delta is positive.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Dim scrollLines As Integer = Math.Max(1, SystemInformation.MouseWheelScrollLines)
        Dim scrollDelta As Integer = If(e.Delta > 0, -scrollLines * _rowHeight, scrollLines * _rowHeight)
        SetScrollOffset(_scrollOffset + scrollDelta)
    End Sub

    ''' <summary>
    ''' Up and Down would normally move focus to another control. Marking them as input keys sends
    ''' them to OnKeyDown instead.
    ''' </summary>
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down
                Return True
        End Select

        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>
    ''' With no selection, row 0 is the starting point. Page keys move by VisibleRowCount, which is
    ''' based on the base row height, so with taller wrapped rows the jump can land past the last
    ''' fully visible row.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If _view.Count = 0 Then
            Return
        End If

        Dim currentIndex As Integer = FindRowIndexByTranId(_selectedTranId)
        If currentIndex < 0 Then
            currentIndex = 0
        End If

        Select Case e.KeyCode
            Case Keys.Down
                SelectRow(Math.Min(_view.Count - 1, currentIndex + 1))
                e.Handled = True
            Case Keys.Up
                SelectRow(Math.Max(0, currentIndex - 1))
                e.Handled = True
            Case Keys.Next
                SelectRow(Math.Min(_view.Count - 1, currentIndex + Math.Max(1, VisibleRowCount())))
                e.Handled = True
            Case Keys.Prior
                SelectRow(Math.Max(0, currentIndex - Math.Max(1, VisibleRowCount())))
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Two fixed column sets. The compact restaurant set leaves out the unit and employee columns.
    ''' The names here must match the lowercase cases in GetCellText and GetSortValue and the names
    ''' checked in DrawCell and IsNonEditableCell.
    ''' </summary>
    Private Sub ConfigureColumns()
        _columns.Clear()

        If _mode = PosTransactionGridMode.RestaurantTight Then
            _rowHeight = 36
            _columns.Add(New PosTransactionGridColumn("SN", "#", "م", 5, 36, ContentAlignment.MiddleCenter, False))
            _columns.Add(New PosTransactionGridColumn(ItemNameColumnName, "Item", "الصنف", 36, 130, ContentAlignment.MiddleLeft, False))
            _columns.Add(New PosTransactionGridColumn("Qty", "Qty", "الكمية", 10, 56, ContentAlignment.MiddleCenter, True))
            _columns.Add(New PosTransactionGridColumn("unit_price", "Price", "السعر", 12, 70, ContentAlignment.MiddleRight, True))
            _columns.Add(New PosTransactionGridColumn("discount", "Disc.", "الخصم", 11, 76, ContentAlignment.MiddleRight, True))
            _columns.Add(New PosTransactionGridColumn("vat_amt", "Tax", "الضريبة", 11, 64, ContentAlignment.MiddleRight, False))
            _columns.Add(New PosTransactionGridColumn("net_price", "Total", "الإجمالي", 15, 76, ContentAlignment.MiddleRight, True))
            Return
        End If

        _rowHeight = 36
        _columns.Add(New PosTransactionGridColumn("SN", "#", "م", 5, 42, ContentAlignment.MiddleCenter, False))
        _columns.Add(New PosTransactionGridColumn(ItemNameColumnName, "Item", "الصنف", 29, 190, ContentAlignment.MiddleLeft, False))
        _columns.Add(New PosTransactionGridColumn("Unit", "Unit", "الوحدة", 8, 72, ContentAlignment.MiddleCenter, False))
        _columns.Add(New PosTransactionGridColumn("Qty", "Qty", "الكمية", 7, 66, ContentAlignment.MiddleCenter, True))
        _columns.Add(New PosTransactionGridColumn("unit_price", "Unit Price", "سعر الوحدة", 12, 92, ContentAlignment.MiddleRight, True))
        _columns.Add(New PosTransactionGridColumn("discount", "Discount", "الخصم", 10, 96, ContentAlignment.MiddleRight, True))
        _columns.Add(New PosTransactionGridColumn("vat_amt", "Tax", "الضريبة", 10, 86, ContentAlignment.MiddleRight, False))
        _columns.Add(New PosTransactionGridColumn("net_price", "Total", "الإجمالي", 12, 102, ContentAlignment.MiddleRight, True))
        _columns.Add(New PosTransactionGridColumn("sales_man", "Employee", "الموظف", 7, 86, ContentAlignment.MiddleLeft, False))
    End Sub

    ''' <summary>
    ''' The item at NewIndex is read before the rebuild, because the rebuild reorders the view. An
    ''' added or changed line becomes selected and scrolled into view. For other changes, such as a
    ''' Reset where NewIndex is -1, the current selection is kept if still present; otherwise the
    ''' last row is selected. The rebuild drops any active filter.
    ''' </summary>
    Private Sub Source_ListChanged(sender As Object, e As ListChangedEventArgs)
        Dim addedTran As BillTransaction = Nothing
        If _source IsNot Nothing AndAlso e.NewIndex >= 0 AndAlso e.NewIndex < _source.Count Then
            addedTran = _source(e.NewIndex)
        End If

        ResetViewFromSource()

        If addedTran IsNot Nothing AndAlso
           (e.ListChangedType = ListChangedType.ItemAdded OrElse
            e.ListChangedType = ListChangedType.ItemChanged) Then
            SelectTransaction(GetTransactionId(addedTran))
        ElseIf FindRowIndexByTranId(_selectedTranId) < 0 Then
            SelectLastRow()
        Else
            SelectTransaction(_selectedTranId)
        End If
    End Sub

    ''' <summary>
    ''' The order matters: sort first, then invalidate the metrics, then clamp. The clamp rebuilds
    ''' the cache and needs the new total height to bound the offset.
    ''' </summary>
    Private Sub ResetViewFromSource()
        If _source Is Nothing Then
            _view = New List(Of BillTransaction)()
        Else
            _view = _source.Where(Function(t) t IsNot Nothing).ToList()
        End If

        ApplyCurrentSort()
        InvalidateRowMetrics()
        ClampScrollOffset()
        NotifyPreferredContentHeightChanged()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Reading PreferredContentHeight rebuilds the cache if needed. The event fires only when the
    ''' value changed, so repeated layout passes at the same height stay silent.
    ''' </summary>
    Private Sub NotifyPreferredContentHeightChanged()
        Dim preferredHeight As Integer = PreferredContentHeight
        If _lastPreferredContentHeight = preferredHeight Then
            Return
        End If

        _lastPreferredContentHeight = preferredHeight
        RaiseEvent PreferredContentHeightChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Clicking the sorted column flips its direction; clicking another column sorts it ascending.
    ''' For example, Qty clicked twice gives ascending and then descending. A still-present
    ''' selection is selected again so it scrolls to its new position.
    ''' </summary>
    Private Sub ToggleSort(columnName As String)
        If String.IsNullOrWhiteSpace(columnName) Then
            Return
        End If

        If String.Equals(_sortColumnName, columnName, StringComparison.OrdinalIgnoreCase) Then
            _sortAscending = Not _sortAscending
        Else
            _sortColumnName = columnName
            _sortAscending = True
        End If

        Dim selectedTranId As Integer = _selectedTranId
        ApplyCurrentSort()
        InvalidateRowMetrics()

        If selectedTranId > 0 AndAlso FindRowIndexByTranId(selectedTranId) >= 0 Then
            SelectTransaction(selectedTranId)
        Else
            ClampScrollOffset()
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' With no sort column chosen, the view keeps source or filter order. LINQ ordering is stable,
    ''' so rows with equal keys keep their current order in the view.
    ''' </summary>
    Private Sub ApplyCurrentSort()
        If _view Is Nothing OrElse _view.Count <= 1 OrElse String.IsNullOrWhiteSpace(_sortColumnName) Then
            Return
        End If

        Dim comparer As New TransactionSortValueComparer()
        If _sortAscending Then
            _view = _view.OrderBy(Function(t) GetSortValue(t, _sortColumnName), comparer).ToList()
        Else
            _view = _view.OrderByDescending(Function(t) GetSortValue(t, _sortColumnName), comparer).ToList()
        End If
    End Sub

    ''' <summary>
    ''' Out-of-range indices are ignored. State is updated and the row scrolled into view before the
    ''' event is raised, so handlers see the new SelectedTransaction.
    ''' </summary>
    Private Sub SelectRow(rowIndex As Integer)
        If rowIndex < 0 OrElse rowIndex >= _view.Count Then
            Return
        End If

        Dim tran As BillTransaction = _view(rowIndex)
        Dim tranId As Integer = GetTransactionId(tran)
        Dim selectionChanged As Boolean = _selectedTranId <> tranId
        _selectedTranId = tranId
        ScrollToRow(rowIndex)
        Invalidate()

        If selectionChanged Then
            RaiseEvent SelectedTransactionChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Scrolls as little as possible. A row above the viewport is aligned to the top; a row below
    ''' is aligned to the bottom. With a 200 px viewport at offset 0, a row with top 180 and height
    ''' 36 ends at 216, so the offset becomes 16.
    ''' </summary>
    Private Sub ScrollToRow(rowIndex As Integer)
        If rowIndex < 0 Then
            Return
        End If

        EnsureRowMetrics()
        Dim viewportHeight As Integer = Math.Max(1, ClientSize.Height - HeaderHeight)
        Dim rowTop As Integer = GetRowTop(rowIndex)
        Dim rowBottom As Integer = rowTop + GetRowHeight(rowIndex)

        If rowTop < _scrollOffset Then
            SetScrollOffset(rowTop)
        ElseIf rowBottom > _scrollOffset + viewportHeight Then
            SetScrollOffset(rowBottom - viewportHeight)
        Else
            ClampScrollOffset()
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Clamps to 0..MaxScrollOffset and repaints only when the offset really changes, so repeated
    ''' drag moves at a limit cost nothing.
    ''' </summary>
    Private Sub SetScrollOffset(value As Integer)
        Dim maxOffset As Integer = MaxScrollOffset()
        Dim newOffset As Integer = Math.Max(0, Math.Min(maxOffset, value))
        If _scrollOffset = newOffset Then
            Return
        End If

        _scrollOffset = newOffset
        Invalidate()
    End Sub

    Private Sub ClampScrollOffset()
        EnsureRowMetrics()
        _scrollOffset = Math.Max(0, Math.Min(MaxScrollOffset(), _scrollOffset))
    End Sub

    ''' <summary>
    ''' Total row height minus the viewport height, never negative. Ten 36 px rows (360) in a 228 px
    ''' client (200 px viewport) give 160.
    ''' </summary>
    Private Function MaxScrollOffset() As Integer
        EnsureRowMetrics()
        Dim viewportHeight As Integer = Math.Max(1, ClientSize.Height - HeaderHeight)
        Return Math.Max(0, _rowTotalHeight - viewportHeight)
    End Function

    ''' <summary>
    ''' An estimate based on the base row height, rounded up: a 200 px viewport with 36 px rows
    ''' gives 6.
    ''' </summary>
    Private Function VisibleRowCount() As Integer
        Return Math.Max(1, CInt(Math.Ceiling(Math.Max(1, ClientSize.Height - HeaderHeight) / CDbl(Math.Max(1, _rowHeight)))))
    End Function

    ''' <summary>
    ''' Linear scan of the view. If ids repeat, the first matching row wins.
    ''' </summary>
    Private Function FindRowIndexByTranId(tranId As Integer) As Integer
        If tranId <= 0 Then
            Return -1
        End If

        For index As Integer = 0 To _view.Count - 1
            If GetTransactionId(_view(index)) = tranId Then
                Return index
            End If
        Next

        Return -1
    End Function

    Private Function FindTransactionById(tranId As Integer) As BillTransaction
        If tranId <= 0 Then
            Return Nothing
        End If

        If _view IsNot Nothing Then
            For Each tran As BillTransaction In _view
                If tran IsNot Nothing AndAlso GetTransactionId(tran) = tranId Then
                    Return tran
                End If
            Next
        End If

        If _source IsNot Nothing Then
            For Each tran As BillTransaction In _source
                If tran IsNot Nothing AndAlso GetTransactionId(tran) = tranId Then
                    Return tran
                End If
            Next
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' The dark band covers the full client width, over the scrollbar strip too, while the labels
    ''' are laid out across the content width only.
    ''' </summary>
    Private Sub DrawHeader(g As Graphics, bounds As Rectangle)
        Using hdrBg As New SolidBrush(Color.FromArgb(16, 24, 39))
            Dim pageHeaderRect As New Rectangle(0, bounds.Y, ClientSize.Width, bounds.Height)
            Using headerPath As GraphicsPath = RoundedRect(pageHeaderRect, 8)
                g.FillPath(hdrBg, headerPath)
            End Using
        End Using

        Dim columnRects As List(Of Rectangle) = GetColumnRects(bounds)
        For index As Integer = 0 To _columns.Count - 1
            Dim column As PosTransactionGridColumn = _columns(index)
            Dim rect As Rectangle = InflateRect(columnRects(index), -3, 0)
            DrawText(g, column.GetHeader(_useArabicText), Font, rect, Color.White, column.TextAlign, True)
            DrawSortIndicator(g, rect, column)
        Next
    End Sub

    ''' <summary>
    ''' A small filled triangle centred 7 px inside the right edge of the sorted column's header. It
    ''' points up for ascending and down for descending.
    ''' </summary>
    Private Sub DrawSortIndicator(g As Graphics, bounds As Rectangle, column As PosTransactionGridColumn)
        If column Is Nothing OrElse
           Not String.Equals(column.Name, _sortColumnName, StringComparison.OrdinalIgnoreCase) Then
            Return
        End If

        Dim centerX As Integer = bounds.Right - 7
        Dim centerY As Integer = bounds.Top + bounds.Height \ 2
        Dim arrowSize As Integer = 4
        Dim points() As Point
        If _sortAscending Then
            points = {
                New Point(centerX - arrowSize, centerY + 3),
                New Point(centerX + arrowSize, centerY + 3),
                New Point(centerX, centerY - 4)
            }
        Else
            points = {
                New Point(centerX - arrowSize, centerY - 3),
                New Point(centerX + arrowSize, centerY - 3),
                New Point(centerX, centerY + 4)
            }
        End If

        Using brush As New SolidBrush(Color.FromArgb(191, 219, 254))
            g.FillPolygon(brush, points)
        End Using
    End Sub

    ''' <summary>
    ''' Starts at the first row that meets the scroll offset, found by binary search, and stops once
    ''' a row starts below the viewport. A row's screen Y is the viewport top plus its cached top
    ''' minus the scroll offset.
    ''' </summary>
    Private Sub DrawRows(g As Graphics, viewport As Rectangle)
        EnsureRowMetrics()

        Dim firstVisibleIndex As Integer = Math.Max(0, FindRowIndexByOffset(_scrollOffset))
        If firstVisibleIndex < 0 Then
            Return
        End If

        For rowIndex As Integer = firstVisibleIndex To _view.Count - 1
            Dim currentRowHeight As Integer = GetRowHeight(rowIndex)
            Dim rowTop As Integer = viewport.Y + GetRowTop(rowIndex) - _scrollOffset
            Dim rowRect As New Rectangle(viewport.X + RowHorizontalInset,
                                         rowTop + RowVerticalInset,
                                         viewport.Width - (RowHorizontalInset * 2),
                                         currentRowHeight - (RowVerticalInset * 2))

            If rowRect.Top > viewport.Bottom Then
                Exit For
            End If

            If rowRect.Bottom < viewport.Top Then
                Continue For
            End If

            DrawRowBackground(g, rowRect, rowIndex)

            ' Column rectangles are worked out again for each row so cells take that row's own
            ' height, which differs for wrapped names.
            Dim rowColumnRects As List(Of Rectangle) = GetColumnRects(New Rectangle(viewport.X, rowTop, viewport.Width, currentRowHeight))
            For columnIndex As Integer = 0 To _columns.Count - 1
                Dim cellRect As Rectangle = rowColumnRects(columnIndex)
                ' Each cell is drawn 1 px in from its left edge and 2 px short of its right edge,
                ' leaving a small gap between neighbouring cards.
                Dim visibleCell As New Rectangle(cellRect.X + 1, rowTop + RowVerticalInset, cellRect.Width - 3, currentRowHeight - (RowVerticalInset * 2))
                DrawCell(g, _view(rowIndex), rowIndex, _columns(columnIndex), visibleCell)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fill priority: selected, then complimentary, then non-editable, then hovered. The coloured
    ''' left rail for complimentary or non-editable rows is still drawn when the row is selected.
    ''' </summary>
    Private Sub DrawRowBackground(g As Graphics, rowRect As Rectangle, rowIndex As Integer)
        Dim tran As BillTransaction = _view(rowIndex)
        Dim isSelected As Boolean = tran IsNot Nothing AndAlso GetTransactionId(tran) = _selectedTranId
        Dim isComplimentary As Boolean = IsComplimentaryGridTransaction(tran)
        ' The qty column is used as the probe, so a return line whose quantity can still be edited
        ' does not get the locked shading.
        Dim isNonEditable As Boolean = IsNonEditableCell(tran, "qty")
        Dim fillColor As Color = Color.White
        Dim borderColor As Color = Color.FromArgb(226, 232, 240)

        If isSelected Then
            fillColor = Color.FromArgb(232, 242, 255)
            borderColor = Color.FromArgb(143, 196, 255)
        ElseIf isComplimentary Then
            fillColor = Color.FromArgb(236, 253, 245)
            borderColor = Color.FromArgb(110, 231, 183)
        ElseIf isNonEditable Then
            fillColor = Color.FromArgb(246, 248, 251)
            borderColor = Color.FromArgb(203, 213, 225)
        ElseIf rowIndex = _hoverRowIndex Then
            fillColor = Color.FromArgb(248, 251, 255)
            borderColor = Color.FromArgb(197, 210, 226)
        End If

        Using rowBrush As New SolidBrush(fillColor)
            Using rowPen As New Pen(borderColor)
                Using rowPath As GraphicsPath = RoundedRect(rowRect, RowCornerRadius)
                    g.FillPath(rowBrush, rowPath)
                    g.DrawPath(rowPen, rowPath)
                End Using
            End Using
        End Using

        If isComplimentary Then
            Dim railRect As New Rectangle(rowRect.Left + 1, rowRect.Top + 4, 3, rowRect.Height - 8)
            Using railBrush As New SolidBrush(Color.FromArgb(16, 185, 129))
                Using railPath As GraphicsPath = RoundedRect(railRect, 3)
                    g.FillPath(railBrush, railPath)
                End Using
            End Using
        ElseIf isNonEditable Then
            Dim railRect As New Rectangle(rowRect.Left + 1, rowRect.Top + 4, 3, rowRect.Height - 8)
            Using railBrush As New SolidBrush(Color.FromArgb(148, 163, 184))
                Using railPath As GraphicsPath = RoundedRect(railRect, 3)
                    g.FillPath(railBrush, railPath)
                End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' A promoted line's discount cell is drawn as a locked card and skips the normal path.
    ''' Clickable columns get a card behind the text. Text turns white only on a pressed, editable,
    ''' clickable cell; otherwise the selected row's total and locked cells get their own colours.
    ''' </summary>
    Private Sub DrawCell(g As Graphics, tran As BillTransaction, rowIndex As Integer, column As PosTransactionGridColumn, cellRect As Rectangle)
        Dim textColor As Color = ForeColor
        Dim isPressed As Boolean = rowIndex = _pressedRowIndex AndAlso String.Equals(column.Name, _pressedColumnName, StringComparison.OrdinalIgnoreCase)
        Dim isNetPriceSelected As Boolean = tran IsNot Nothing AndAlso GetTransactionId(tran) = _selectedTranId AndAlso String.Equals(column.Name, "net_price", StringComparison.OrdinalIgnoreCase)
        Dim isNonEditable As Boolean = IsNonEditableCell(tran, column.Name)

        If String.Equals(column.Name, "discount", StringComparison.OrdinalIgnoreCase) AndAlso IsPromotedGridTransaction(tran) Then
            DrawPromotionLockedDiscountCell(g, tran, cellRect, isPressed, isNonEditable)
            Return
        End If

        If column.IsClickable Then
            DrawClickableCellShape(g, cellRect, isPressed, isNonEditable)
        End If

        If isPressed AndAlso column.IsClickable AndAlso Not isNonEditable Then
            textColor = Color.White
        ElseIf isNetPriceSelected Then
            textColor = Color.FromArgb(8, 125, 231)
        ElseIf isNonEditable Then
            textColor = Color.FromArgb(71, 85, 105)
        End If

        Dim cellText As String = GetCellText(tran, column.Name)
        Dim emphasized As Boolean = String.Equals(column.Name, ItemNameColumnName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(column.Name, "net_price", StringComparison.OrdinalIgnoreCase)
        Dim itemNameColumn As Boolean = String.Equals(column.Name, ItemNameColumnName, StringComparison.OrdinalIgnoreCase)
        ' Only the item name wraps, through the last DrawText argument, and it gets 1 px of
        ' vertical inset so wrapped lines clear the card edges.
        Dim textRect As Rectangle = If(itemNameColumn,
                                       InflateRect(cellRect, -2, -1),
                                       InflateRect(cellRect, -2, 0))
        Using cellFont As New Font(Font, If(emphasized, FontStyle.Bold, FontStyle.Regular))
            DrawText(g, cellText, cellFont, textRect, textColor, column.TextAlign, emphasized, itemNameColumn)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the discount amount on an orange card with a small round marker in the top-right
    ''' corner. The marker is half the card height, kept between 10 and 14 px: a 28 px card gives 14
    ''' and a 16 px card gives 10. The marker's font is 6 points smaller than the marker, but never
    ''' below 6.
    ''' </summary>
    Private Sub DrawPromotionLockedDiscountCell(g As Graphics, tran As BillTransaction, cellRect As Rectangle, isPressed As Boolean, nonEditable As Boolean)
        Dim cardRect As Rectangle = InflateRect(cellRect, -2, -4)
        If cardRect.Width <= 0 OrElse cardRect.Height <= 0 Then
            Return
        End If

        Dim fillColor As Color
        Dim borderColor As Color
        Dim textColor As Color
        Dim badgeColor As Color

        If nonEditable Then
            fillColor = Color.FromArgb(248, 250, 252)
            borderColor = Color.FromArgb(203, 213, 225)
            textColor = Color.FromArgb(71, 85, 105)
            badgeColor = Color.FromArgb(148, 163, 184)
        ElseIf isPressed Then
            fillColor = Color.FromArgb(249, 115, 22)
            borderColor = Color.FromArgb(249, 115, 22)
            textColor = Color.White
            badgeColor = Color.FromArgb(154, 52, 18)
        Else
            fillColor = Color.FromArgb(255, 247, 237)
            borderColor = Color.FromArgb(253, 186, 116)
            textColor = Color.FromArgb(146, 64, 14)
            badgeColor = Color.FromArgb(249, 115, 22)
        End If

        Using fillBrush As New SolidBrush(fillColor)
            Using borderPen As New Pen(borderColor)
                Using cardPath As GraphicsPath = RoundedRect(cardRect, 5)
                    g.FillPath(fillBrush, cardPath)
                    g.DrawPath(borderPen, cardPath)
                End Using
            End Using
        End Using

        Dim amountRect As New Rectangle(cardRect.Left + 5, cardRect.Top, Math.Max(1, cardRect.Width - 10), cardRect.Height)
        Using amountFont As New Font(Font, FontStyle.Bold)
            DrawText(g, FormatAmount(tran.Discount), amountFont, amountRect, textColor, ContentAlignment.MiddleRight, True)
        End Using

        Dim badgeSize As Integer = Math.Max(10, Math.Min(14, cardRect.Height \ 2))
        Dim badgeRect As New Rectangle(cardRect.Right - badgeSize - 4, cardRect.Top + 3, badgeSize, badgeSize)
        Using badgeBrush As New SolidBrush(badgeColor)
            g.FillEllipse(badgeBrush, badgeRect)
        End Using

        Using badgeFont As New Font(Font.FontFamily, Math.Max(6.0!, CSng(badgeSize - 6)), FontStyle.Bold, GraphicsUnit.Point)
            DrawText(g, "i", badgeFont, badgeRect, Color.White, ContentAlignment.MiddleCenter, True)
        End Using
    End Sub

    ''' <summary>
    ''' The card is 2 px in from each side and 4 px in from top and bottom. Cells too small for a
    ''' card draw only their text.
    ''' </summary>
    Private Sub DrawClickableCellShape(g As Graphics, cellRect As Rectangle, isPressed As Boolean, nonEditable As Boolean)
        Dim cardRect As Rectangle = InflateRect(cellRect, -2, -4)
        If cardRect.Width <= 0 OrElse cardRect.Height <= 0 Then
            Return
        End If

        Dim fillColor As Color
        Dim borderColor As Color

        If nonEditable Then
            fillColor = Color.FromArgb(241, 245, 249)
            borderColor = Color.FromArgb(203, 213, 225)
        ElseIf isPressed Then
            fillColor = Color.FromArgb(8, 125, 231)
            borderColor = Color.FromArgb(8, 125, 231)
        Else
            fillColor = Color.FromArgb(250, 252, 255)
            borderColor = Color.FromArgb(203, 224, 255)
        End If

        Using fillBrush As New SolidBrush(fillColor)
            Using borderPen As New Pen(borderColor)
                Using cardPath As GraphicsPath = RoundedRect(cardRect, 5)
                    g.FillPath(fillBrush, cardPath)
                    g.DrawPath(borderPen, cardPath)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The track is always drawn when there is room. The thumb is drawn only when the content is
    ''' taller than the viewport.
    ''' </summary>
    Private Sub DrawScrollBar(g As Graphics)
        Dim trackRect As Rectangle = GetScrollBarTrackRect()
        If trackRect.Width <= 0 OrElse trackRect.Height <= 0 Then
            Return
        End If

        Using trackBrush As New SolidBrush(Color.FromArgb(226, 232, 240))
            Using trackPath As GraphicsPath = RoundedRect(trackRect, 12)
                g.FillPath(trackBrush, trackPath)
            End Using
        End Using

        Dim maxOffset As Integer = MaxScrollOffset()
        If maxOffset <= 0 Then
            Return
        End If

        Dim thumbRect As Rectangle = GetScrollBarThumbRect()
        If thumbRect.IsEmpty Then
            Return
        End If

        Using thumbBrush As New SolidBrush(Color.FromArgb(91, 141, 239))
            Using thumbPath As GraphicsPath = RoundedRect(thumbRect, 12)
                g.FillPath(thumbBrush, thumbPath)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The message sits in an 80 px band, 20 px in from the edges, and switches language with
    ''' UseArabicText.
    ''' </summary>
    Private Sub DrawEmptyState(g As Graphics, bounds As Rectangle)
        Dim message As String = If(_useArabicText, "لا توجد أصناف", "No items")
        Dim textRect As New Rectangle(bounds.X + 20, bounds.Y + 20, bounds.Width - 40, 80)
        Using emptyFont As New Font(Font.FontFamily, 13.0!, FontStyle.Bold)
            DrawText(g, message, emptyFont, textRect, Color.FromArgb(100, 116, 139), ContentAlignment.MiddleCenter, True)
        End Using
    End Sub

    ''' <summary>
    ''' Splits the width by column weight. If all minimum widths fit, each column is raised to its
    ''' minimum. Each column except the last is capped so the columns after it can still get 32 px,
    ''' then floored at 32. The last column takes whatever is left. At 1000 px in retail mode, the
    ''' first eight columns take 930 px and the employee column gets 70.
    ''' </summary>
    Private Function GetColumnRects(bounds As Rectangle) As List(Of Rectangle)
        Dim rects As New List(Of Rectangle)()
        Dim totalWeight As Single = _columns.Sum(Function(c) c.Weight)
        Dim remainingWidth As Integer = bounds.Width
        Dim baseX As Integer = bounds.Left

        Dim minWidth As Integer = _columns.Sum(Function(c) c.MinWidth)
        ' When the minimum widths do not fit, for example 600 px against the retail minimum total
        ' of 832, the columns get plain weighted widths.
        Dim distribute As Boolean = minWidth <= bounds.Width

        For index As Integer = 0 To _columns.Count - 1
            Dim col As PosTransactionGridColumn = _columns(index)
            Dim columnWidth As Integer
            If index = _columns.Count - 1 Then
                columnWidth = remainingWidth
            Else
                columnWidth = CInt(bounds.Width * (col.Weight / totalWeight))
                If distribute Then
                    columnWidth = Math.Max(col.MinWidth, columnWidth)
                End If
                columnWidth = Math.Min(columnWidth, Math.Max(1, remainingWidth - (_columns.Count - index - 1) * 32))
                columnWidth = Math.Max(32, columnWidth)
            End If
            rects.Add(New Rectangle(baseX, bounds.Y, columnWidth, bounds.Height))
            baseX += columnWidth
            remainingWidth -= columnWidth
        Next

        Return rects
    End Function

    ''' <summary>
    ''' Leaves the scrollbar strip and a 2 px gap on the right, and never returns less than 1, so
    ''' later width math never divides by zero.
    ''' </summary>
    Private Function GetContentWidth() As Integer
        Return Math.Max(1, ClientSize.Width - ScrollBarWidth - 2)
    End Function

    ''' <summary>
    ''' The full-height strip below the header at the right edge. It is empty when the client area
    ''' is no taller than the header.
    ''' </summary>
    Private Function GetScrollBarHitRect() As Rectangle
        If ClientSize.Width <= 0 OrElse ClientSize.Height <= HeaderHeight Then
            Return Rectangle.Empty
        End If

        Return New Rectangle(Math.Max(0, ClientSize.Width - ScrollBarWidth),
                             HeaderHeight,
                             Math.Min(ScrollBarWidth, ClientSize.Width),
                             Math.Max(0, ClientSize.Height - HeaderHeight))
    End Function

    ''' <summary>
    ''' Inset 4 px from each side and 5 px from top and bottom of the strip, with at least 8 px
    ''' width and 1 px height.
    ''' </summary>
    Private Function GetScrollBarTrackRect() As Rectangle
        Dim hitRect As Rectangle = GetScrollBarHitRect()
        If hitRect.IsEmpty Then
            Return Rectangle.Empty
        End If

        Return New Rectangle(hitRect.Left + ScrollBarVisualInset,
                             hitRect.Top + ScrollBarVerticalInset,
                             Math.Max(8, hitRect.Width - (ScrollBarVisualInset * 2)),
                             Math.Max(1, hitRect.Height - (ScrollBarVerticalInset * 2)))
    End Function

    ''' <summary>
    ''' The thumb height is the track height times viewport over content, at least 40 px and at most
    ''' the track. Its top moves along the free travel in proportion to the scroll offset. With a
    ''' 190 px track, a 200 px viewport and 400 px content, the thumb is 95 px; at offset 80 of a
    ''' 200 maximum it sits 38 px down.
    ''' </summary>
    Private Function GetScrollBarThumbRect() As Rectangle
        Dim trackRect As Rectangle = GetScrollBarTrackRect()
        Dim maxOffset As Integer = MaxScrollOffset()
        If trackRect.IsEmpty OrElse maxOffset <= 0 Then
            Return Rectangle.Empty
        End If

        EnsureRowMetrics()

        Dim contentHeight As Integer = Math.Max(1, _rowTotalHeight)
        Dim viewportHeight As Integer = Math.Max(1, ClientSize.Height - HeaderHeight)
        Dim thumbHeight As Integer = Math.Max(ScrollBarThumbMinHeight, CInt(trackRect.Height * (viewportHeight / CDbl(contentHeight))))
        thumbHeight = Math.Min(trackRect.Height, thumbHeight)

        Dim travel As Integer = Math.Max(1, trackRect.Height - thumbHeight)
        Dim thumbTop As Integer = trackRect.Top + CInt(travel * (_scrollOffset / CDbl(maxOffset)))
        Return New Rectangle(trackRect.Left, thumbTop, trackRect.Width, thumbHeight)
    End Function

    Private Function IsPointInScrollBarArea(location As Point) As Boolean
        Dim hitRect As Rectangle = GetScrollBarHitRect()
        Return Not hitRect.IsEmpty AndAlso hitRect.Contains(location)
    End Function

    ''' <summary>
    ''' The inverse of the thumb layout. The requested top is clamped into the travel and turned
    ''' into a fraction of the maximum offset: in the example above, a top 38 px down gives 38/95 =
    ''' 0.4, so the offset becomes 80.
    ''' </summary>
    Private Sub SetScrollOffsetFromThumbTop(thumbTop As Integer)
        Dim trackRect As Rectangle = GetScrollBarTrackRect()
        Dim thumbRect As Rectangle = GetScrollBarThumbRect()
        Dim maxOffset As Integer = MaxScrollOffset()
        If trackRect.IsEmpty OrElse maxOffset <= 0 Then
            Return
        End If

        Dim thumbHeight As Integer = If(thumbRect.IsEmpty, ScrollBarThumbMinHeight, thumbRect.Height)
        thumbHeight = Math.Min(trackRect.Height, Math.Max(1, thumbHeight))
        Dim travel As Integer = Math.Max(1, trackRect.Height - thumbHeight)
        Dim clampedTop As Integer = Math.Max(trackRect.Top, Math.Min(trackRect.Top + travel, thumbTop))
        Dim ratio As Double = CDbl(clampedTop - trackRect.Top) / travel
        SetScrollOffset(CInt(maxOffset * ratio))
    End Sub

    ''' <summary>
    ''' Returns 0 for Nothing or for an id that does not convert. The id lookups treat 0 as no
    ''' transaction.
    ''' </summary>
    Private Function GetTransactionId(tran As BillTransaction) As Integer
        If tran Is Nothing Then
            Return 0
        End If

        Try
            Return Convert.ToInt32(tran.TranId)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Turns a control point into a content offset by removing the header and adding the scroll
    ''' offset, finds the row by binary search, then finds the column among that row's rectangles.
    ''' The header and scrollbar strip return no row.
    ''' </summary>
    Private Function HitTest(location As Point) As PosTransactionGridHitInfo
        If location.Y < HeaderHeight OrElse location.X < 0 OrElse location.X >= GetContentWidth() Then
            Return New PosTransactionGridHitInfo(-1, Nothing)
        End If

        Dim rowIndex As Integer = FindRowIndexByOffset(location.Y - HeaderHeight + _scrollOffset)
        If rowIndex < 0 OrElse rowIndex >= _view.Count Then
            Return New PosTransactionGridHitInfo(-1, Nothing)
        End If

        Dim rowTop As Integer = HeaderHeight + GetRowTop(rowIndex) - _scrollOffset
        Dim rowBounds As New Rectangle(0, rowTop, GetContentWidth(), GetRowHeight(rowIndex))
        Dim rectangles As List(Of Rectangle) = GetColumnRects(rowBounds)
        For index As Integer = 0 To rectangles.Count - 1
            If rectangles(index).Contains(location) Then
                Return New PosTransactionGridHitInfo(rowIndex, _columns(index))
            End If
        Next

        Return New PosTransactionGridHitInfo(rowIndex, Nothing)
    End Function

    ''' <summary>
    ''' Uses the same column layout as DrawHeader so a press maps to the label drawn under it.
    ''' </summary>
    Private Function HitTestHeader(location As Point) As PosTransactionGridColumn
        If location.Y < 0 OrElse location.Y >= HeaderHeight OrElse location.X < 0 OrElse location.X >= GetContentWidth() Then
            Return Nothing
        End If

        Dim contentWidth As Integer = GetContentWidth()
        Dim columnRects As List(Of Rectangle) = GetColumnRects(New Rectangle(0, 0, contentWidth, HeaderHeight))
        For index As Integer = 0 To columnRects.Count - 1
            If columnRects(index).Contains(location) Then
                Return _columns(index)
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Any exception while reading the record flag counts as editable.
    ''' </summary>
    Private Function IsNonEditableTransaction(tran As BillTransaction) As Boolean
        If tran Is Nothing Then
            Return False
        End If

        Try
            If tran.isOldRecord Then
                Return True
            End If
        Catch
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Old records and complimentary lines lock every cell. A line of type SR locks every column
    ''' except qty, and locks qty too when the return must cover the full invoice. Exceptions while
    ''' reading the line leave it editable.
    ''' </summary>
    Private Function IsNonEditableCell(tran As BillTransaction, columnName As String) As Boolean
        If IsNonEditableTransaction(tran) Then
            Return True
        End If

        If tran Is Nothing Then
            Return False
        End If

        If IsComplimentaryGridTransaction(tran) Then
            Return True
        End If

        Try
            If String.Equals(SafeText(tran.TranType), "SR", StringComparison.OrdinalIgnoreCase) Then
                Return tran.ReturnRequiresFullInvoice OrElse Not String.Equals(columnName, "qty", StringComparison.OrdinalIgnoreCase)
            End If
        Catch
        End Try

        Return False
    End Function

    Private Function IsComplimentaryGridTransaction(tran As BillTransaction) As Boolean
        If tran Is Nothing Then
            Return False
        End If

        Try
            Return tran.IsComplimentary
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A line counts as promoted when its flag is set or, failing that, when its promotion
    ''' reference text is not blank. An exception in the second check gives False.
    ''' </summary>
    Private Function IsPromotedGridTransaction(tran As BillTransaction) As Boolean
        If tran Is Nothing Then
            Return False
        End If

        Try
            If tran.Promoted Then
                Return True
            End If
        Catch
        End Try

        Try
            Return Not String.IsNullOrWhiteSpace(mycon.IsNull(tran.PromotionDocRef, "").ToString())
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Column names are lowercased, so any casing matches. The display name falls back to the item
    ''' name when blank, and complimentary lines get a tag appended, which also goes into the
    ''' measured row height.
    ''' </summary>
    Private Function GetCellText(tran As BillTransaction, columnName As String) As String
        If tran Is Nothing Then
            Return String.Empty
        End If

        Select Case columnName.ToLowerInvariant()
            Case "sn"
                Return SafeText(tran.SN)
            Case "getdisplayname"
                Dim displayName As String = If(_useArabicText, SafeText(tran.GetDisplayArName), SafeText(tran.GetDisplayEnName))
                If String.IsNullOrWhiteSpace(displayName) Then
                    displayName = If(_useArabicText, SafeText(tran.ItemArName), SafeText(tran.ItemEnName))
                End If
                If IsComplimentaryGridTransaction(tran) Then
                    displayName &= If(_useArabicText, " [ضيافة]", " [Complimentary]")
                End If
                Return displayName
            Case "unit"
                Return If(_useArabicText, SafeText(tran.arUnitName), SafeText(tran.enUnitName))
            Case "qty"
                Return FormatQuantity(tran.Qty)
            Case "unit_price"
                Return FormatAmount(tran.UnitPrice)
            Case "discount"
                Return FormatAmount(tran.Discount)
            Case "vat_amt"
                Return FormatAmount(tran.VatAmt)
            Case "net_price"
                Return FormatAmount(tran.NetPrice)
            Case "sales_man"
                Return SafeText(tran.SalesMan)
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Numeric columns return Decimal so they sort by value. Text columns return plain names
    ''' without the complimentary tag. If a numeric conversion throws, or the column has no case,
    ''' the shown cell text is used as the key.
    ''' </summary>
    Private Function GetSortValue(tran As BillTransaction, columnName As String) As Object
        If tran Is Nothing Then
            Return String.Empty
        End If

        Try
            Select Case columnName.ToLowerInvariant()
                Case "sn"
                    Return Convert.ToDecimal(tran.SN)
                Case "getdisplayname"
                    Dim displayName As String = If(_useArabicText, SafeText(tran.GetDisplayArName), SafeText(tran.GetDisplayEnName))
                    If String.IsNullOrWhiteSpace(displayName) Then
                        displayName = If(_useArabicText, SafeText(tran.ItemArName), SafeText(tran.ItemEnName))
                    End If
                    Return displayName
                Case "unit"
                    Return If(_useArabicText, SafeText(tran.arUnitName), SafeText(tran.enUnitName))
                Case "qty"
                    Return Convert.ToDecimal(tran.Qty)
                Case "unit_price"
                    Return Convert.ToDecimal(tran.UnitPrice)
                Case "discount"
                    Return Convert.ToDecimal(tran.Discount)
                Case "vat_amt"
                    Return Convert.ToDecimal(tran.VatAmt)
                Case "net_price"
                    Return Convert.ToDecimal(tran.NetPrice)
                Case "sales_man"
                    Return SafeText(tran.SalesMan)
            End Select
        Catch
        End Try

        Return GetCellText(tran, columnName)
    End Function

    ''' <summary>
    ''' Values that cannot be converted show as "0" without decimals, whatever the format.
    ''' </summary>
    Private Function FormatAmount(value As Object) As String
        Try
            Return Convert.ToDecimal(value).ToString(_amountFormat)
        Catch
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' The currency decimal count is clamped to 0..6, with 3 if reading it throws. 2 gives "0.00"
    ''' and 0 gives "0". It is Shared because a field initializer calls it.
    ''' </summary>
    Private Shared Function DefaultAmountFormat() As String
        Dim decimals As Integer = 3
        Try
            decimals = Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
        Catch
        End Try

        If decimals <= 0 Then
            Return "0"
        End If

        Return "0." & New String("0"c, decimals)
    End Function

    ''' <summary>
    ''' Whole quantities show without decimals and others with two: 2 gives "2" and 1.5 gives
    ''' "1.50".
    ''' </summary>
    Private Function FormatQuantity(value As Object) As String
        Try
            Dim quantity As Decimal = Convert.ToDecimal(value)
            If Decimal.Truncate(quantity) = quantity Then
                Return quantity.ToString("0")
            End If

            Return quantity.ToString("0.00")
        Catch
            Return "0"
        End Try
    End Function

    Private Function SafeText(value As Object) As String
        Return If(value Is Nothing, String.Empty, value.ToString())
    End Function

    ''' <summary>
    ''' Single-line text is centred vertically and cut with an ellipsis. Wrapped text is measured
    ''' and placed in a band centred in the bounds: 36 px of text in a 54 px cell starts 9 px down.
    ''' Arabic wrapped text in a left-aligned column is switched to right-aligned, right-to-left.
    ''' </summary>
    Private Sub DrawText(g As Graphics,
                         text As String,
                         drawFont As Font,
                         bounds As Rectangle,
                         color As Color,
                         alignment As ContentAlignment,
                         bold As Boolean,
                         Optional wrapText As Boolean = False)
        Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.PreserveGraphicsClipping
        If wrapText Then
            flags = flags Or TextFormatFlags.WordBreak
        Else
            flags = flags Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
        End If
        If wrapText AndAlso _useArabicText AndAlso alignment = ContentAlignment.MiddleLeft Then
            flags = flags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
        ElseIf alignment = ContentAlignment.MiddleRight Then
            flags = flags Or TextFormatFlags.Right
        ElseIf alignment = ContentAlignment.MiddleCenter Then
            flags = flags Or TextFormatFlags.HorizontalCenter
        Else
            flags = flags Or TextFormatFlags.Default
        End If

        Dim drawBounds As Rectangle = bounds
        If wrapText Then
            Dim textHeight As Integer = TextRenderer.MeasureText(If(text, String.Empty), drawFont, New Size(Math.Max(1, bounds.Width), RowMaximumHeight), flags).Height
            Dim visibleHeight As Integer = Math.Min(bounds.Height, Math.Max(1, textHeight))
            drawBounds = New Rectangle(bounds.X, bounds.Y + Math.Max(0, (bounds.Height - visibleHeight) \ 2), bounds.Width, visibleHeight)
        End If

        TextRenderer.DrawText(g, If(text, String.Empty), drawFont, drawBounds, color, flags)
    End Sub

    ''' <summary>
    ''' Also resets the stored width, so the next EnsureRowMetrics rebuilds even when the width and
    ''' row count look unchanged.
    ''' </summary>
    Private Sub InvalidateRowMetrics()
        _rowMetricsDirty = True
        _rowLayoutWidth = -1
    End Sub

    ''' <summary>
    ''' Rebuilds the cache when it is marked dirty, when the content width changed, or when the row
    ''' count differs from the view, which covers a view swap that skipped invalidation. A rebuild
    ''' measures every row's name once. Heights 36, 54, 36 give tops 0, 36, 90 and a total of 126.
    ''' </summary>
    Private Sub EnsureRowMetrics()
        Dim contentWidth As Integer = GetContentWidth()
        Dim viewCount As Integer = If(_view Is Nothing, 0, _view.Count)
        If Not _rowMetricsDirty AndAlso
           _rowLayoutWidth = contentWidth AndAlso
           _rowHeights.Count = viewCount Then
            Return
        End If

        _rowHeights.Clear()
        _rowTops.Clear()
        _rowTotalHeight = 0
        _rowLayoutWidth = contentWidth

        For rowIndex As Integer = 0 To viewCount - 1
            _rowTops.Add(_rowTotalHeight)
            Dim currentRowHeight As Integer = CalculateRowHeight(rowIndex, contentWidth)
            _rowHeights.Add(currentRowHeight)
            _rowTotalHeight += currentRowHeight
        Next

        _rowMetricsDirty = False
    End Sub

    ''' <summary>
    ''' Measures the bold item name wrapped to the item column's width minus 7 px, adds 2 px, and
    ''' keeps the result between the base height and 132. A 50 px measurement gives max(36, 52) =
    ''' 52. A missing column, a cell 20 px or narrower, a blank name or any exception gives the base
    ''' height.
    ''' </summary>
    Private Function CalculateRowHeight(rowIndex As Integer, contentWidth As Integer) As Integer
        If rowIndex < 0 OrElse rowIndex >= _view.Count Then
            Return Math.Max(1, _rowHeight)
        End If

        Dim itemColumnIndex As Integer = _columns.FindIndex(Function(c) String.Equals(c.Name, ItemNameColumnName, StringComparison.OrdinalIgnoreCase))
        If itemColumnIndex < 0 Then
            Return Math.Max(1, _rowHeight)
        End If

        Try
            Dim columnRects As List(Of Rectangle) = GetColumnRects(New Rectangle(0, 0, contentWidth, Math.Max(1, _rowHeight)))
            If itemColumnIndex >= columnRects.Count Then
                Return Math.Max(1, _rowHeight)
            End If

            Dim cellWidth As Integer = columnRects(itemColumnIndex).Width - 1 - (RowTextVerticalPadding * 3)
            If cellWidth <= 20 Then
                Return Math.Max(1, _rowHeight)
            End If

            Dim nameText As String = GetCellText(_view(rowIndex), ItemNameColumnName)
            If String.IsNullOrWhiteSpace(nameText) Then
                Return Math.Max(1, _rowHeight)
            End If

            Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak
            If _useArabicText Then
                flags = flags Or TextFormatFlags.RightToLeft Or TextFormatFlags.Right
            End If

            Using nameFont As New Font(Font, FontStyle.Bold)
                Dim textSize As Size = TextRenderer.MeasureText(nameText,
                                                                nameFont,
                                                                New Size(Math.Max(1, cellWidth), RowMaximumHeight),
                                                                flags)
                Dim natural As Integer = textSize.Height + 2
                Return Math.Max(Math.Max(1, _rowHeight), Math.Min(RowMaximumHeight, natural))
            End Using
        Catch
            Return Math.Max(1, _rowHeight)
        End Try
    End Function

    ''' <summary>
    ''' Reads from the cache, rebuilding it first if stale. Indices outside the cache give 0.
    ''' </summary>
    Private Function GetRowTop(rowIndex As Integer) As Integer
        EnsureRowMetrics()
        If rowIndex < 0 OrElse rowIndex >= _rowTops.Count Then
            Return 0
        End If

        Return _rowTops(rowIndex)
    End Function

    ''' <summary>
    ''' Indices outside the cache give the base height, and a cached value is never below 1, so a
    ''' row always takes up space.
    ''' </summary>
    Private Function GetRowHeight(rowIndex As Integer) As Integer
        EnsureRowMetrics()
        If rowIndex < 0 OrElse rowIndex >= _rowHeights.Count Then
            Return Math.Max(1, _rowHeight)
        End If

        Return Math.Max(1, _rowHeights(rowIndex))
    End Function

    ''' <summary>
    ''' Binary search over the cached tops for the row that contains the offset. The offset is
    ''' clamped to 0..total-1 first, so negative offsets give row 0 and offsets past the end give
    ''' the last row. With tops 0, 36, 90 and heights 36, 54, 36, offset 100 checks row 1 (36 to
    ''' 90), moves right, and returns row 2.
    ''' </summary>
    Private Function FindRowIndexByOffset(contentOffset As Integer) As Integer
        EnsureRowMetrics()
        If _view Is Nothing OrElse _view.Count = 0 OrElse _rowTotalHeight <= 0 Then
            Return -1
        End If

        Dim clampedOffset As Integer = Math.Max(0, Math.Min(Math.Max(0, _rowTotalHeight - 1), contentOffset))
        Dim low As Integer = 0
        Dim high As Integer = _rowTops.Count - 1

        While low <= high
            Dim middle As Integer = low + ((high - low) \ 2)
            Dim top As Integer = _rowTops(middle)
            Dim bottom As Integer = top + GetRowHeight(middle)
            If clampedOffset < top Then
                high = middle - 1
            ElseIf clampedOffset >= bottom Then
                low = middle + 1
            Else
                Return middle
            End If
        End While

        Return Math.Max(0, Math.Min(_view.Count - 1, low))
    End Function

    ''' <summary>
    ''' Rectangle is a structure, so the caller's value is not changed. Negative amounts shrink both
    ''' sides: dx -2 takes 4 px off the width.
    ''' </summary>
    Private Function InflateRect(rect As Rectangle, dx As Integer, dy As Integer) As Rectangle
        Dim inflated As Rectangle = rect
        inflated.Inflate(dx, dy)
        Return inflated
    End Function

    ''' <summary>
    ''' Four quarter arcs go clockwise from the top-left corner. The diameter is at least 1, so a
    ''' radius of 0 still gives a valid closed path.
    ''' </summary>
    Private Function RoundedRect(bounds As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim diameter As Integer = Math.Max(1, radius * 2)
        Dim arc As New Rectangle(bounds.Location, New Size(diameter, diameter))

        path.AddArc(arc, 180, 90)
        arc.X = bounds.Right - diameter
        path.AddArc(arc, 270, 90)
        arc.Y = bounds.Bottom - diameter
        path.AddArc(arc, 0, 90)
        arc.X = bounds.Left
        path.AddArc(arc, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Stops itself so it runs once per release, then clears all press state so no cell stays drawn
    ''' as pressed.
    ''' </summary>
    Private Sub PressTimer_Tick(sender As Object, e As EventArgs)
        _pressTimer.Stop()
        _pressedRowIndex = -1
        _pressedColumnName = String.Empty
        _pressedHeaderColumnName = String.Empty
        Invalidate()
    End Sub

    ''' <summary>
    ''' Sorts Nothing first. When both keys parse as decimals they compare by value, so 9 comes
    ''' before 10. Otherwise they compare as text in the current culture, ignoring case.
    ''' </summary>
    Private NotInheritable Class TransactionSortValueComparer
        Implements IComparer(Of Object)

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
            If x Is Nothing AndAlso y Is Nothing Then
                Return 0
            End If

            If x Is Nothing Then
                Return -1
            End If

            If y Is Nothing Then
                Return 1
            End If

            Dim leftNumber As Decimal
            Dim rightNumber As Decimal
            If Decimal.TryParse(Convert.ToString(x), leftNumber) AndAlso
               Decimal.TryParse(Convert.ToString(y), rightNumber) Then
                Return leftNumber.CompareTo(rightNumber)
            End If

            Return String.Compare(Convert.ToString(x), Convert.ToString(y), StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    ''' <summary>
    ''' Result of a hit-test. RowIndex -1 means no row and Column Nothing means no cell, so a point
    ''' inside a row but between cells gives a row with no column.
    ''' </summary>
    Private Class PosTransactionGridHitInfo
        Public Sub New(hitRowIndex As Integer, hitColumn As PosTransactionGridColumn)
            Me.RowIndex = hitRowIndex
            Me.Column = hitColumn
        End Sub

        Public Property RowIndex As Integer
        Public Property Column As PosTransactionGridColumn
    End Class

End Class
