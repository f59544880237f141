' A self-painted list control that shows inventory items in fixed columns and handles its own
' scrolling, hover and selection highlighting, header-click sorting, column resizing, arrow-key
' navigation and a per-row Edit button. SetItems loads the data and recalculates the scroll bars,
' and every state change ends in Invalidate so that OnPaint redraws the rows and then the header.
' The drawing and mouse hit-testing code share the same geometry: the header height, the row
' height, and the two scroll bar values used as pixel offsets into the content. Because of this, a
' mouse Y maps to the row index (vScroll.Value + y - header) \ rowHeight. Clicks, double-clicks
' and Enter are reported through the ItemClicked and EditRequested events, and the current row is
' exposed as SelectedItem.
Imports System.ComponentModel
Imports LanriDex.Inventory

Public Class InventoryItemListViewer
    Inherits UserControl

    ''' <summary>
    ''' Describes one column. Key is the value that DrawRow, GetValue and the "_edit" checks match
    ''' against, so renaming a key means updating every Select Case that uses it.
    ''' </summary>
    Private Class ColumnDef
        Public Property Key As String
        Public Property Text As String
        Public Property Width As Integer
        Public Property Sortable As Boolean = True
    End Class

    ''' <summary>
    ''' The list order sets the left-to-right layout. The widths add up to 950 px at startup, and
    ''' UpdateScrollBars uses that sum for horizontal scrolling. "_edit" must stay last, because the
    ''' loops do not advance x for it and it is drawn pinned to the right edge.
    ''' </summary>
    Private ReadOnly _columns As New List(Of ColumnDef) From {
        New ColumnDef With {.Key = "Code", .Text = "Code", .Width = 120},
        New ColumnDef With {.Key = "ItemEnShortDescription", .Text = "Name", .Width = 260},
        New ColumnDef With {.Key = "ItemArShortDescription", .Text = "Arabic Name", .Width = 260},
        New ColumnDef With {.Key = "OnHand", .Text = "On Hand", .Width = 100},
        New ColumnDef With {.Key = "ItemType", .Text = "Type", .Width = 150},
        New ColumnDef With {.Key = "_edit", .Text = "", .Width = 60, .Sortable = False}
    }

    ''' <summary>
    ''' The rows in display order. SortItems replaces this with a new list, so the list passed to
    ''' SetItems is never reordered.
    ''' </summary>
    Private _items As List(Of InventoryItemMasterModel)
    ''' <summary>
    ''' Shared by drawing, hit testing, keyboard scrolling and the wheel step. Rows are assumed to
    ''' be this uniform height everywhere.
    ''' </summary>
    Private _rowHeight As Integer = 42
    Private _headerHeight As Integer = 44
    Private _scrollOffset As Integer = 0
    ''' <summary>
    ''' -1 means no row is under the mouse. The row index is re-checked against _items.Count before
    ''' use.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    ''' <summary>
    ''' An empty value means no sort is applied. Otherwise it holds a ColumnDef.Key, which both the
    ''' header highlight and GetValue compare against.
    ''' </summary>
    Private _sortKey As String = ""
    Private _sortAsc As Boolean = True
    Private _scrollBarWidth As Integer = 18
    Private _scrollDragging As Boolean = False
    Private _scrollDragY As Integer
    ''' <summary>
    ''' Raised for a click on a row's Edit button, a double-click on a row, or Enter on the selected
    ''' row.
    ''' </summary>
    Public Event EditRequested As EventHandler(Of InventoryItemMasterModel)


    ''' <summary>
    ''' Every pixel is painted in OnPaint, so user painting and double buffering are enabled to
    ''' avoid flicker on the frequent Invalidate calls.
    ''' </summary>
    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.AllPaintingInWmPaint Or
             ControlStyles.OptimizedDoubleBuffer Or
             ControlStyles.UserPaint, True)

        Font = New Font("Segoe UI", 10)
        BackColor = Color.White

        ' The docked bars take space from the client area. The drawing code subtracts their width
        ' or height only while they are Visible.
        _vScroll.Dock = DockStyle.Right
        _vScroll.Width = 32
        AddHandler _vScroll.Scroll, AddressOf ScrollChanged
        Controls.Add(_vScroll)

        _hScroll.Dock = DockStyle.Bottom
        _hScroll.Height = 32
        AddHandler _hScroll.Scroll, AddressOf ScrollChanged
        Controls.Add(_hScroll)

        ' The control is made selectable so that Focus() in OnMouseDown works and key presses
        ' reach OnKeyDown.
        TabStop = True
        SetStyle(ControlStyles.Selectable, True)

        ' Keeps Tab and arrow keys on this control instead of moving focus into the scroll bars.
        _vScroll.TabStop = False
        _hScroll.TabStop = False
    End Sub

    ''' <summary>
    ''' Nothing becomes an empty list, so the painting and hit-test code only need to check Count.
    ''' The first row is preselected when there is data. UpdateScrollBars clamps the bar values to
    ''' the new content size.
    ''' </summary>
    Public Sub SetItems(items As List(Of InventoryItemMasterModel))
        _items = If(items, New List(Of InventoryItemMasterModel))
        _scrollOffset = 0
        _selectedIndex = If(_items.Count > 0, 0, -1)
        _hoverIndex = -1
        UpdateScrollBars()
        Invalidate()
    End Sub
    ''' <summary>
    ''' Any exception thrown while drawing is caught and replaced with a message, so a bad item
    ''' cannot leave the control unpainted.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Try
            e.Graphics.Clear(BackColor)

            If _items Is Nothing OrElse _items.Count = 0 Then
                DrawEmptyState(e.Graphics)
                DrawHeader(e.Graphics)
                Return
            End If

            ' Rows are drawn first and the header last. A partially scrolled first row starts
            ' above the header's bottom edge, and the header paints over that part.
            DrawRows(e.Graphics)
            DrawHeader(e.Graphics)
        Catch ex As Exception
            ' The fallback clears the whole client area, which hides anything the failed pass had
            ' already drawn.
            DrawPaintFallback(e.Graphics)
        End Try
    End Sub

    Private Sub DrawEmptyState(g As Graphics)
        Dim client = ClientRectangle
        If client.Width <= 0 OrElse client.Height <= _headerHeight Then
            Return
        End If

        Dim top = _headerHeight
        Dim availableHeight = Math.Max(1, client.Height - _headerHeight - If(_hScroll.Visible, _hScroll.Height, 0))
        ' Example: with a height of 300 and no horizontal bar, availableHeight is 256, so the 56
        ' px text box starts at 44 + max(12, 128 - 28) = 144.
        Dim textRect As New Rectangle(
            24,
            top + Math.Max(12, availableHeight \ 2 - 28),
            Math.Max(1, client.Width - 48),
            56)

        TextRenderer.DrawText(g,
                              "No items to display. Search again or select another group.",
                              Font,
                              textRect,
                              Color.FromArgb(100, 116, 139),
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
    End Sub

    Private Sub DrawPaintFallback(g As Graphics)
        Dim client = ClientRectangle
        If client.Width <= 0 OrElse client.Height <= 0 Then
            Return
        End If

        Using bg As New SolidBrush(Color.White)
            g.FillRectangle(bg, client)
        End Using

        Dim textRect As New Rectangle(12, 12, Math.Max(1, client.Width - 24), Math.Max(1, client.Height - 24))
        TextRenderer.DrawText(g,
                              "Item list could not be displayed. Please refresh or search again.",
                              Font,
                              textRect,
                              Color.FromArgb(71, 85, 105),
                              TextFormatFlags.WordBreak)
    End Sub


    ''' <summary>
    ''' Column headers scroll horizontally with the rows, except the Edit column's cell, which stays
    ''' at the right edge. The sorted column gets a tinted background and an arrow.
    ''' </summary>
    Private Sub DrawHeader(g As Graphics)
        If Width <= 0 OrElse Height <= 0 Then
            Return
        End If
        Dim bgRect As New Rectangle(0, 0, Width, _headerHeight)

        Using bg As New SolidBrush(Color.FromArgb(245, 246, 248))
            g.FillRectangle(bg, bgRect)
        End Using

        ' The vertical scroll bar's strip is excluded so that header text does not draw under it.
        Dim visibleWidth = Math.Max(0, Width - If(_vScroll.Visible, _vScroll.Width, 0))
        If visibleWidth <= 0 Then
            Return
        End If

        ' The clip is a copy so it can be restored in Finally even if drawing throws. The copy is
        ' then disposed because Region holds a GDI handle.
        Dim previousClip = g.Clip.Clone()
        Try
            g.SetClip(New Rectangle(0, 0, visibleWidth, _headerHeight))

            ' Columns start left of zero by the horizontal scroll amount. Example: with a scroll
            ' value of 100, the Name column starts at 120 - 100 = 20.
            Dim currentX = -_hScroll.Value
            For Each col In _columns
                ' highlight the sorted column
                If col.Key = _sortKey Then
                    Using sortBg As New SolidBrush(Color.FromArgb(230, 235, 245))
                        g.FillRectangle(sortBg, New Rectangle(currentX, 0, col.Width, _headerHeight))
                    End Using
                End If

                ' reserve space for the arrow so text doesn't overlap it
                Dim reservedRight As Integer = If(col.Key = _sortKey, 26, 8) ' arrow width + padding
                ' The sorted column gives up 26 px on the right for the arrow, other columns give
                ' up 8. Example: the sorted 260 px Name column gets 234 px of text, ending before
                ' the arrow that starts 18 px from its edge.
                Dim textRect As New Rectangle(currentX + 8, 0, Math.Max(1, col.Width - reservedRight), _headerHeight)

                Using fontBold As New Font(Font, FontStyle.Bold)
                    TextRenderer.DrawText(g, SafeText(col.Text), fontBold, textRect, Color.Black,
                                          TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)
                End Using

                ' sort arrows (right-aligned)
                If col.Key = _sortKey Then
                    Dim sortText As String = If(_sortAsc, "^", "v")
                    ' The arrow box is 16 px wide and sits 2 px inside the column's right edge.
                    Dim sortRect As New Rectangle(currentX + col.Width - 18, 0, 16, _headerHeight)
                    Using fontSort As New Font(Font.FontFamily, 9, FontStyle.Bold)
                        TextRenderer.DrawText(g, sortText, fontSort, sortRect,
                                              Color.FromArgb(80, 80, 80),
                                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                    End Using
                End If

                ' Special handling for edit button column
                If col.Key = "_edit" Then
                    ' The Edit cell is placed at the visible right edge to line up with the row
                    ' buttons drawn in DrawRow. currentX is not advanced because this column is
                    ' last.
                    Dim editRight = visibleWidth - col.Width
                    TextRenderer.DrawText(g, "", Font,
                                      New Rectangle(editRight, 0, col.Width, _headerHeight),
                                      Color.Black, TextFormatFlags.VerticalCenter)
                Else
                    ' vertical divider
                    Dim divX = currentX + col.Width
                    ' Dividers are only drawn when they fall inside the visible width.
                    If divX >= 0 AndAlso divX <= visibleWidth Then
                        g.DrawLine(Pens.LightGray, divX, 0, divX, _headerHeight)
                    End If
                    currentX += col.Width
                End If
            Next
        Finally
            g.Clip = previousClip
            previousClip.Dispose()
        End Try

        ' Drawn after the clip is restored, across the full visible width.
        g.DrawLine(Pens.DarkGray, 0, _headerHeight - 1, visibleWidth, _headerHeight - 1)
    End Sub

    ''' <summary>
    ''' Only the rows that intersect the viewport are drawn. Each row's position comes straight from
    ''' the vertical scroll value, not from a separate stored offset.
    ''' </summary>
    Private Sub DrawRows(g As Graphics)
        If _items Is Nothing OrElse _items.Count = 0 Then
            Return
        End If
        Dim vOffset = _vScroll.Value
        Dim hOffset = _hScroll.Value
        Dim visibleHeight = Height - _headerHeight - If(_hScroll.Visible, _hScroll.Height, 0)
        If visibleHeight <= 0 Then
            Return
        End If
        ' Example: with vOffset 100 and a 42 px row height, firstRow is 2 and startY is 44 - 16 =
        ' 28. One extra row is counted for the partial row at the bottom.
        Dim visibleRows = (visibleHeight \ _rowHeight) + 1
        Dim firstRow = vOffset \ _rowHeight
        Dim startY = _headerHeight - (vOffset Mod _rowHeight)
        Dim visibleWidth = Width - If(_vScroll.Visible, _vScroll.Width, 0)
        For i = firstRow To Math.Min(_items.Count - 1, firstRow + visibleRows)
            ' The rectangle begins at -hOffset and is widened by the same amount, so the
            ' background fills exactly the visible width at any horizontal scroll.
            Dim rect As New Rectangle(-hOffset, startY, Math.Max(1, visibleWidth + hOffset), _rowHeight)
            ' Fill priority is selection, then hover, then a stripe on even rows. Odd rows keep
            ' the white background from Clear.
            If i = _selectedIndex Then
                Using brush As New SolidBrush(Color.LightSteelBlue)
                    g.FillRectangle(brush, rect)
                End Using
            ElseIf i = _hoverIndex Then
                Using brush As New SolidBrush(Color.AliceBlue)
                    g.FillRectangle(brush, rect)
                End Using
            ElseIf i Mod 2 = 0 Then
                Using brush As New SolidBrush(Color.WhiteSmoke)
                    g.FillRectangle(brush, rect)
                End Using
            End If
            DrawRow(g, _items(i), rect)
            Dim separatorY = rect.Bottom - 1
            ' Separators that would land above the header edge are skipped, because the header
            ' covers that area anyway.
            If separatorY >= _headerHeight AndAlso separatorY <= Height Then
                g.DrawLine(Pens.Gainsboro, 0, separatorY, visibleWidth, separatorY)
            End If
            startY += _rowHeight
        Next
    End Sub

    ''' <summary>
    ''' Text cells move with the horizontal scroll. The Edit button is drawn at a fixed position at
    ''' the right of the visible area, over whatever text lies beneath it.
    ''' </summary>
    Private Sub DrawRow(g As Graphics, item As InventoryItemMasterModel, r As Rectangle)
        If item Is Nothing Then
            Return
        End If

        Dim currentX = -_hScroll.Value
        Dim visibleWidth = Width - If(_vScroll.Visible, _vScroll.Width, 0)

        For Each col In _columns
            If col.Key = "_edit" Then
                ' This geometry must match IsEditButtonClick, or clicks will miss the button that
                ' is drawn.
                Dim editLeft = visibleWidth - col.Width
                Dim btnRect As New Rectangle(editLeft + 8, r.Y + 2, col.Width - 16, r.Height - 4)
                ControlPaint.DrawButton(g, btnRect, ButtonState.Flat)
                TextRenderer.DrawText(g, "Edit", Font, btnRect, Color.Black,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            Else
                Dim text As String = String.Empty

                Select Case col.Key
                    Case "Code"
                        text = SafeText(item.Code)
                    Case "ItemEnShortDescription"
                        text = SafeText(item.ItemEnShortDescription)
                    Case "ItemArShortDescription"
                        text = SafeText(item.ItemArShortDescription)
                    Case "OnHand"
                        ' Up to three decimals with no trailing zeros, so 3 shows as "3" and 12.50
                        ' shows as "12.5".
                        text = item.OnHand.ToString("0.###")
                    Case "ItemType"
                        text = SafeItemTypeName(item)
                End Select
                ' The text is inset 8 px from the left and clipped 2 px before the next column,
                ' with an ellipsis when it overflows.
                TextRenderer.DrawText(g, text, Font,
                                      New Rectangle(currentX + 8, r.Y, Math.Max(1, col.Width - 10), Math.Max(1, r.Height)),
                                      Color.Black, TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter)

                currentX += col.Width
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the button rectangle that DrawRow used for this row and tests the click point
    ''' against it. Horizontal scroll is ignored here, just as it is when the button is drawn.
    ''' </summary>
    Private Function IsEditButtonClick(e As MouseEventArgs, rowIndex As Integer) As Boolean
        Dim editCol = _columns.FirstOrDefault(Function(c) c.Key = "_edit")
        If editCol Is Nothing Then
            Return False
        End If

        Dim visibleWidth = Width - If(_vScroll.Visible, _vScroll.Width, 0)
        ' This equals DrawRows' startY for the row. Example: row 3 with vScroll 100 gives 44 + 126
        ' - 100 = 70.
        Dim rowY = _headerHeight + (rowIndex * _rowHeight) - _vScroll.Value
        Dim btnRect As New Rectangle(visibleWidth - editCol.Width + 8, rowY + 2, editCol.Width - 16, _rowHeight - 4)

        Return btnRect.Contains(e.Location)
    End Function
    ''' <summary>
    ''' Without a vertical bar there is nothing to scroll, so the wheel event goes to the base
    ''' class.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        If Not _vScroll.Visible Then
            MyBase.OnMouseWheel(e)
            Return
        End If

        ' Each notch moves three rows regardless of the wheel delta's size. Wheel-up (a positive
        ' delta) lowers Value, for example by 126 px, and SetScrollBarValue clamps the result to
        ' the valid range.
        Dim delta As Integer = Math.Sign(e.Delta) * _rowHeight * 3
        SetScrollBarValue(_vScroll, _vScroll.Value - delta)
        Invalidate()
    End Sub
    ''' <summary>
    ''' While a resize drag is active, every move updates the column width and nothing else.
    ''' Otherwise the method sets the cursor over the header or tracks the hovered row.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        If _resizeCol IsNot Nothing Then
            Dim delta As Integer = e.X - _resizeStartX
            ' The width is measured from where the drag started, not from the previous move. It is
            ' limited to at least 40 px so a column cannot collapse.
            _resizeCol.Width = Math.Max(40, _resizeStartWidth + delta)
            UpdateScrollBars()
            Invalidate()
            Return
        End If

        ' The mouse X plus the horizontal scroll gives a content position, which GetResizeColumn
        ' compares against the column edges.
        If e.Y <= _headerHeight Then
            Dim resizeCol = GetResizeColumn(e.X + _hScroll.Value)
            Cursor = If(resizeCol IsNot Nothing, Cursors.VSplit, Cursors.Default)
            Return
        End If

        Cursor = Cursors.Default

        If _items Is Nothing Then
            Return
        End If

        Dim relativeY = e.Y - _headerHeight
        If relativeY < 0 Then
            Return
        End If

        ' Rows below the last item give an index at or above Count and clear the hover state.
        Dim index = (_vScroll.Value + relativeY) \ _rowHeight

        If index < 0 OrElse index >= _items.Count Then
            If _hoverIndex <> -1 Then
                _hoverIndex = -1
                Invalidate()
            End If
            Return
        End If

        ' The control is only repainted when the hovered row actually changes.
        If index = _hoverIndex Then
            Return
        End If
        _hoverIndex = index
        Invalidate()
    End Sub

    ''' <summary>
    ''' Finishing a drag releases the mouse capture taken in OnMouseDown. The drag's mouse-up is not
    ''' passed to the base class.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        If _resizeCol IsNot Nothing Then
            _resizeCol = Nothing
            Capture = False
            Cursor = Cursors.Default
            Return
        End If

        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' The press preceding this event also went through OnMouseDown, so ItemClicked has already
    ''' been raised for the same row.
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        If _items Is Nothing OrElse _items.Count = 0 Then
            Return
        End If

        If e.Y <= _headerHeight Then
            Return
        End If

        Dim index = (_vScroll.Value + e.Y - _headerHeight) \ _rowHeight
        If index < 0 OrElse index >= _items.Count Then
            Return
        End If

        _selectedIndex = index
        RaiseEvent EditRequested(Me, _items(index))
        Invalidate()
    End Sub

    ''' <summary>
    ''' Raised for a single click on a row anywhere except its Edit button.
    ''' </summary>
    Public Event ItemClicked As EventHandler(Of InventoryItemMasterModel)
    ''' <summary>
    ''' A resize can change which scroll bars are needed and how far each can scroll.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        UpdateScrollBars()
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Taking focus first makes the arrow keys work right after a click.
        Focus()
        MyBase.OnMouseDown(e)

        ' A resize grip takes precedence over sorting, because the grip zone overlaps the header
        ' area that would otherwise be a sort click.
        If e.Y <= _headerHeight Then
            Dim resizeCol = GetResizeColumn(e.X + _hScroll.Value)
            If resizeCol IsNot Nothing Then
                _resizeCol = resizeCol
                _resizeStartX = e.X
                _resizeStartWidth = resizeCol.Width
                Capture = True
                Return
            End If
        End If

        If e.Y <= _headerHeight Then
            ' The click position is passed in content coordinates so that it matches the
            ' unscrolled column positions.
            HandleHeaderClick(e.X + _hScroll.Value)
            Return
        End If
        If _items Is Nothing Then
            Return
        End If

        Dim index = (_vScroll.Value + e.Y - _headerHeight) \ _rowHeight
        If index < 0 OrElse index >= _items.Count Then
            Return
        End If
        ' The row is selected before the Edit check, so both paths leave it selected.
        _selectedIndex = index

        ' If edit button clicked → raise EditRequested
        If IsEditButtonClick(e, index) Then
            RaiseEvent EditRequested(Me, _items(index))
            Invalidate()
            Return
        End If

        RaiseEvent ItemClicked(Me, _items(index))
        Invalidate()
    End Sub

    ''' <summary>
    ''' Walks the columns from zero to find the one under x. A second click on the same column
    ''' reverses the direction, and a click on a new column starts ascending.
    ''' </summary>
    Private Sub HandleHeaderClick(x As Integer)
        Dim pos = 0
        For Each col In _columns
            ' Both bounds are inclusive, so a point exactly on an edge belongs to the left column.
            If x >= pos AndAlso x <= pos + col.Width Then
                If Not col.Sortable Then
                    Return
                End If

                If _sortKey = col.Key Then
                    _sortAsc = Not _sortAsc
                Else
                    _sortKey = col.Key
                    _sortAsc = True
                End If

                SortItems()
                Return
            End If
            pos += col.Width
        Next
    End Sub


#Region "Arrows keyboard navigation"
    ''' <summary>
    ''' -1 means no selection. SetItems sets it to 0 whenever there are rows.
    ''' </summary>
    Private _selectedIndex As Integer = -1
    ''' <summary>
    ''' Claiming these keys stops the form from using them for focus movement or accept buttons, so
    ''' they reach OnKeyDown.
    ''' </summary>
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Down, Keys.Up, Keys.Enter, Keys.Left, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If _items Is Nothing OrElse _items.Count = 0 Then Return

        Select Case e.KeyCode
            Case Keys.Down
                ' From no selection, either arrow lands on the first row. Otherwise the index is
                ' clamped to the list's bounds.
                If _selectedIndex < 0 Then
                    _selectedIndex = 0
                Else
                    _selectedIndex = Math.Min(_items.Count - 1, _selectedIndex + 1)
                End If

                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.Up
                If _selectedIndex < 0 Then
                    _selectedIndex = 0
                Else
                    _selectedIndex = Math.Max(0, _selectedIndex - 1)
                End If

                e.Handled = True
                e.SuppressKeyPress = True

            Case Keys.Enter
                ' Enter only sets Handled when a valid row is selected.
                If _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
                    RaiseEvent EditRequested(Me, _items(_selectedIndex))
                    e.Handled = True
                    e.SuppressKeyPress = True
                End If

            Case Else
                ' Unhandled keys leave without scrolling or repainting.
                Exit Sub
        End Select

        ' This also runs after Enter, bringing the selected row into view.
        EnsureSelectedRowVisible()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Scrolls the least distance that makes the selected row fully visible. Example: row 10 spans
    ''' 420 to 462. With Value 200 and a 256 px view (bottom at 456), Value becomes 462 - 256 = 206.
    ''' </summary>
    Private Sub EnsureSelectedRowVisible()
        If _selectedIndex < 0 Then Return

        Dim rowTop As Integer = _selectedIndex * _rowHeight
        Dim rowBottom As Integer = rowTop + _rowHeight
        Dim viewTop As Integer = _vScroll.Value
        Dim viewH As Integer = Math.Max(1, Height - _headerHeight - If(_hScroll.Visible, _hScroll.Height, 0))
        Dim viewBottom As Integer = viewTop + viewH

        If rowTop < viewTop Then
            SetScrollBarValue(_vScroll, rowTop)
        ElseIf rowBottom > viewBottom Then
            SetScrollBarValue(_vScroll, rowBottom - viewH)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Reorders the rows by the current sort key and repaints. The row count does not change, so
    ''' the scroll bars stay valid.
    ''' </summary>
    Private Sub SortItems()
        If _items Is Nothing OrElse String.IsNullOrEmpty(_sortKey) Then
            Return
        End If

        ' The ordering is stable, so rows with equal keys keep their previous relative order.
        ' _selectedIndex and _hoverIndex are positions, so after sorting they point at whichever
        ' items now occupy those positions.
        _items = If(_sortAsc,
                    _items.OrderBy(Function(i) GetValue(i)).ToList(),
                    _items.OrderByDescending(Function(i) GetValue(i)).ToList())
        Invalidate()
    End Sub

    ''' <summary>
    ''' Returns Object so that OnHand compares as a number (9 before 10) while the other keys
    ''' compare as strings.
    ''' </summary>
    Private Function GetValue(i As InventoryItemMasterModel) As Object
        If i Is Nothing Then Return String.Empty
        Select Case _sortKey
            Case "Code" : Return SafeText(i.Code)
            Case "ItemEnShortDescription" : Return SafeText(i.ItemEnShortDescription)
            Case "ItemArShortDescription" : Return SafeText(i.ItemArShortDescription)
            Case "OnHand" : Return i.OnHand
            Case "ItemType" : Return SafeItemTypeName(i)
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>
    ''' Null becomes an empty string, so sorting and drawing never see Nothing.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        Return If(value Is Nothing, String.Empty, Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Uses the type's English name. It is empty when there is no item or no type.
    ''' </summary>
    Private Shared Function SafeItemTypeName(item As InventoryItemMasterModel) As String
        Return If(item Is Nothing OrElse item.ItemType Is Nothing, String.Empty, SafeText(item.ItemType.EnName))
    End Function

    ''' <summary>
    ''' Bounds-checked against the current list, so it returns Nothing instead of throwing when
    ''' nothing is selected.
    ''' </summary>
    Public ReadOnly Property SelectedItem As InventoryItemMasterModel
        Get
            If _items IsNot Nothing AndAlso _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
                Return _items(_selectedIndex)
            End If
            Return Nothing
        End Get
    End Property

#Region "Scroll bars"
    Private ReadOnly _vScroll As New VScrollBar()
    Private ReadOnly _hScroll As New HScrollBar()
    ''' <summary>
    ''' Not Nothing only during a header resize drag. OnMouseMove and OnMouseUp check it first.
    ''' </summary>
    Private _resizeCol As ColumnDef = Nothing
    Private _resizeStartX As Integer
    Private _resizeStartWidth As Integer
    ''' <summary>
    ''' A point within 5 px on either side of a column's right edge, an 11 px zone, counts as a
    ''' grip.
    ''' </summary>
    Private Const RESIZE_GRIP = 5

    Private ReadOnly Property VOffset As Integer
        Get
            Return _vScroll.Value
        End Get

    End Property

    Private ReadOnly Property HOffset As Integer
        Get
            Return _hScroll.Value
        End Get

    End Property

    ''' <summary>
    ''' Two passes are needed because each bar's visibility shrinks the other's view. Example: 6
    ''' rows (252 px) fit a 256 px view, but once the horizontal bar appears for 950 px of columns,
    ''' the view drops to 224 px and the vertical bar is needed too.
    ''' </summary>
    Private Sub UpdateScrollBars()
        Try
            Dim totalWidth As Integer = Math.Max(0, _columns.Sum(Function(c) c.Width))
            Dim totalHeight As Integer = If(_items Is Nothing, 0, Math.Max(0, _items.Count * _rowHeight))
            Dim viewHeight = Math.Max(1, Height - _headerHeight)
            ConfigureScrollBar(_vScroll, totalHeight, viewHeight, _rowHeight)
            Dim viewWidth = Math.Max(1, Width - If(_vScroll.Visible, _vScroll.Width, 0))
            ConfigureScrollBar(_hScroll, totalWidth, viewWidth, 20)

            ' The second pass repeats the sizing with the other bar's final visibility taken into
            ' account.
            viewHeight = Math.Max(1, Height - _headerHeight - If(_hScroll.Visible, _hScroll.Height, 0))
            ConfigureScrollBar(_vScroll, totalHeight, viewHeight, _rowHeight)

            viewWidth = Math.Max(1, Width - If(_vScroll.Visible, _vScroll.Width, 0))
            ConfigureScrollBar(_hScroll, totalWidth, viewWidth, 20)
        Catch
            ' If sizing fails, both bars are hidden. The hidden bars are then treated as giving no
            ' space and no offset.
            _vScroll.Visible = False
            _hScroll.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets Maximum to content - 1 and LargeChange to the view size, so the largest reachable Value
    ''' is content - view. Example: 420 px of rows in a 256 px view gives Maximum 419 and a top
    ''' Value of 164.
    ''' </summary>
    Private Sub ConfigureScrollBar(bar As ScrollBar, contentSize As Integer, viewSize As Integer, smallChange As Integer)
        Dim canScroll = contentSize > viewSize
        Dim maxValue As Integer = Math.Max(0, contentSize - 1)
        ' Value is lowered first so it never exceeds the new Maximum being assigned.
        If bar.Value > maxValue Then
            bar.Value = maxValue
        End If
        bar.Maximum = maxValue
        ' LargeChange sets both the thumb size and the scroll limit.
        bar.LargeChange = Math.Max(1, viewSize)
        bar.SmallChange = Math.Max(1, smallChange)
        Dim adjustedMaxValue As Integer = Math.Max(bar.Minimum, bar.Maximum - bar.LargeChange + 1)
        If bar.Value > adjustedMaxValue Then
            bar.Value = adjustedMaxValue
        ElseIf bar.Value < bar.Minimum Then
            bar.Value = bar.Minimum
        End If
        ' A bar that is not needed is hidden and reset to Minimum, so the drawing code applies no
        ' offset for it.
        bar.Visible = canScroll
        If Not canScroll Then
            bar.Value = bar.Minimum
        End If
    End Sub

    ''' <summary>
    ''' Clamps to the same reachable range that ConfigureScrollBar uses. Assigning a Value outside
    ''' Minimum..Maximum throws.
    ''' </summary>
    Private Sub SetScrollBarValue(bar As ScrollBar, requestedValue As Integer)
        Dim adjustedMaxValue As Integer = Math.Max(bar.Minimum, bar.Maximum - bar.LargeChange + 1)
        bar.Value = Math.Max(bar.Minimum, Math.Min(adjustedMaxValue, requestedValue))
    End Sub

    ''' <summary>
    ''' The painting code reads the bar values directly, so a repaint is all that is needed here.
    ''' </summary>
    Private Sub ScrollChanged(sender As Object, e As ScrollEventArgs)
        Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the column whose right edge is within RESIZE_GRIP of the content position. Example:
    ''' x = 378 is inside 375..385 around the Name column's edge at 380, so Name is returned.
    ''' </summary>
    Private Function GetResizeColumn(mouseX As Integer) As ColumnDef
        ' mouseX already includes the horizontal scroll offset
        Dim x As Integer = 0
        For Each c In _columns
            ' The Edit column has no grip, so its width stays fixed.
            If c.Key = "_edit" Then
                Continue For
            End If
            Dim gripX As Integer = x + c.Width
            If mouseX >= gripX - RESIZE_GRIP AndAlso mouseX <= gripX + RESIZE_GRIP Then
                Return c
            End If

            x += c.Width
        Next
        Return Nothing
    End Function
#End Region
End Class
