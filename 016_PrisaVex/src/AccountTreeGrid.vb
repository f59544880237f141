' Draws a scrollable, owner-painted tree of accounts in six columns and handles mouse, wheel and
' arrow-key navigation over it. BindFromDataTable turns table rows into AccountNode objects, links
' them into a parent/child tree by reference, sorts each level and calls RebuildFlat, which walks
' expanded nodes depth-first into a flat list of visible rows. Painting, hit testing, keyboard
' moves and the scrollbar all work on positions in that flat list, with the top drawn row kept in
' _firstVisibleIndex. Nodes call back into the grid whenever Expanded or Highlighted changes, so
' the flat list is rebuilt and the control repainted. SearchAndSelect marks matching nodes, opens
' only the paths to them and selects the first.
Option Strict On
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class AccountTreeGrid
    Inherits Control

    '=== Node model ===
    Public Class AccountNode

        ''' <summary>
        ''' The grid that receives change notifications; when it is Nothing, state changes are
        ''' stored but nothing is redrawn.
        ''' </summary>
        Private ReadOnly _owner As AccountTreeGrid

        ''' <summary>
        ''' Friend, so only code in this assembly creates nodes, and each node is tied to the grid
        ''' it will notify.
        ''' </summary>
        Friend Sub New(owner As AccountTreeGrid)
            _owner = owner
        End Sub

        Public Property AccRef As String
        ''' <summary>
        ''' Read during binding to find the parent; an empty value makes the node a root.
        ''' </summary>
        Public Property ParentRef As String
        Public Property AccName As String
        Public Property AccType As String
        Public Property DrAmt As Decimal
        Public Property CrAmt As Decimal
        Public Property Balance As Decimal
        ''' <summary>
        ''' Set only while binding links the tree, and read to walk upward for cycle checks,
        ''' Left-key navigation and ExpandAncestors.
        ''' </summary>
        Public Property Parent As AccountNode
        ''' <summary>
        ''' Starts as an empty list, so leaf nodes have zero children rather than Nothing.
        ''' </summary>
        Public Property Children As New List(Of AccountNode)
        ''' <summary>
        ''' Nodes start expanded, so a freshly bound tree shows every row.
        ''' </summary>
        Private _expanded As Boolean = True  ' default open

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                ' Returning early on an unchanged value avoids rebuilding the grid's visible rows
                ' when nothing changed.
                If _expanded = value Then Return
                _expanded = value
                NotifyOwner()
            End Set
        End Property

        Private _highlighted As Boolean

        Public Property Highlighted As Boolean
            Get
                Return _highlighted
            End Get
            Set(value As Boolean)
                ' Same early return as Expanded: only a real change triggers a rebuild and
                ' repaint.
                If _highlighted = value Then Return
                _highlighted = value
                NotifyOwner()
            End Set
        End Property

        ''' <summary>
        ''' Each real change to Expanded or Highlighted ends up in OnNodeVisualStateChanged, which
        ''' rebuilds the whole visible list.
        ''' </summary>
        Private Sub NotifyOwner()
            If _owner IsNot Nothing Then
                _owner.OnNodeVisualStateChanged(Me)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Top-level nodes of the current tree; RebuildFlat starts its walk here.
    ''' </summary>
    Private ReadOnly _roots As New List(Of AccountNode)
    ''' <summary>
    ''' Rows currently eligible for display, in depth-first order with their depth; every row index
    ''' used by painting, selection, hit testing and the scrollbar points into this list.
    ''' </summary>
    Private ReadOnly _flat As New List(Of VisibleRow)

    Public Event AccountRowClicked As EventHandler(Of AccountRowEventArgs)
    Private ReadOnly _vScroll As VScrollBar
    Private Const HeaderHeight As Integer = 22
    Private Const RowHeight As Integer = 20
    Private Const IndentWidth As Integer = 16
    Private Const GlyphSize As Integer = 12
    Private Const FirstColLeft As Integer = 4

    ''' <summary>
    ''' Index in _flat of the row drawn just under the header; kept equal to the scrollbar value.
    ''' </summary>
    Private _firstVisibleIndex As Integer = 0
    ''' <summary>
    ''' Row under the mouse pointer, or -1 for none; only used to tint the row background.
    ''' </summary>
    Private _hotRow As Integer = -1
    ''' <summary>
    ''' Position in _flat of the selected row, or -1 for none; it is a position, not a node, so it
    ''' is not tied to a node across rebuilds.
    ''' </summary>
    Private _selectedRow As Integer = -1
    ' Column widths (init from OnPaint)
    Private _wAccRef As Integer
    ''' <summary>
    ''' Account ref and name widths are recomputed on every paint from the available width; the
    ''' other four columns keep fixed widths.
    ''' </summary>
    Private _wAccName As Integer
    Private _wType As Integer = 80
    Private _wDr As Integer = 100
    Private _wCr As Integer = 100
    Private _wBal As Integer = 100
    Public Event SelectionChanged As EventHandler(Of AccountRowEventArgs)
    ''' <summary>
    ''' Trimmed text of the last search; DrawHighlightedCellText uses it to find the part of a cell
    ''' to back in yellow.
    ''' </summary>
    Private _searchTerm As String = String.Empty

    <Browsable(False)>
    Public ReadOnly Property RootNodes As List(Of AccountNode)
        Get
            ' Returns the live list, so changes made through it show only after RebuildFlat is
            ' called.
            Return _roots
        End Get
    End Property

    ''' <summary>
    ''' Carries the node of the row a click or selection change refers to.
    ''' </summary>
    Public Class AccountRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As AccountNode
        Public Sub New(n As AccountNode)
            Node = n
        End Sub
    End Class

    ''' <summary>
    ''' One entry per visible row: the node plus its depth, which sets the indent of the glyph and
    ''' the reference text.
    ''' </summary>
    Private Class VisibleRow
        Public Property Node As AccountNode
        Public Property Level As Integer
    End Class
    ''' <summary>
    ''' Arrow keys would otherwise be taken for focus navigation between controls; claiming them
    ''' here routes them to OnKeyDown.
    ''' </summary>
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function
    ''' <summary>
    ''' Scrolls by the smallest amount that brings the given row inside the view; an index outside
    ''' _flat does nothing.
    ''' </summary>
    Public Sub EnsureRowVisible(rowIndex As Integer)
        Try
            If rowIndex < 0 OrElse rowIndex >= _flat.Count Then Exit Sub

            ' How many rows can fit in the current client size (excluding header)
            Dim visibleCount As Integer = Math.Max(1, (Me.ClientSize.Height - HeaderHeight) \ RowHeight)

            ' If row is above the window, scroll up
            If rowIndex < _firstVisibleIndex Then
                ' Example: first visible 0, ten rows fit, row 15 requested: the row is below the
                ' window, so first becomes 15 - 10 + 1 = 6 and the row lands at the bottom.
                _firstVisibleIndex = rowIndex
            ElseIf rowIndex >= _firstVisibleIndex + visibleCount Then
                ' If row is below the window, scroll down
                _firstVisibleIndex = rowIndex - visibleCount + 1
            End If

            ' Clamp
            If _firstVisibleIndex < 0 Then _firstVisibleIndex = 0
            ' Maximum - LargeChange + 1 is the highest value the scrollbar itself can reach, so
            ' the top row never goes beyond what the scrollbar can show.
            Dim maxFirst As Integer = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1)
            If _firstVisibleIndex > maxFirst Then _firstVisibleIndex = maxFirst

            ' Sync scrollbar (clamp; don't assign value above Maximum-LargeChange+1)
            If _vScroll.Maximum > 0 Then
                ' The scrollbar rejects values outside Minimum..Maximum, so the value is clamped
                ' into that range first.
                Dim safeVal As Integer = Math.Max(_vScroll.Minimum, Math.Min(_firstVisibleIndex, _vScroll.Maximum))
                _vScroll.Value = safeVal
            End If

        Catch ex As Exception
            ' Errors are passed to Code.MsgBox and not rethrown, so a failure leaves the view
            ' where it was.
            Code.MsgBox("AccountTreeGrid EnsureRowVisible failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Try
            MyBase.OnKeyDown(e)

            ' With no rows there is nothing to move between.
            If _flat Is Nothing OrElse _flat.Count = 0 Then Exit Sub
            ' An out-of-range selection, including -1, is treated as the first row so the first
            ' arrow press starts from the top.
            If _selectedRow < 0 OrElse _selectedRow >= _flat.Count Then _selectedRow = 0

            Dim handled As Boolean = False

            Select Case e.KeyCode

                Case Keys.Up
                    If _selectedRow > 0 Then
                        _selectedRow -= 1
                        handled = True
                        RaiseSelectionChanged()
                    End If

                Case Keys.Down
                    If _selectedRow < _flat.Count - 1 Then
                        _selectedRow += 1
                        handled = True
                        RaiseSelectionChanged()
                    End If

                Case Keys.Left
                    ' Left collapses an expanded parent; on a leaf or collapsed node it moves the
                    ' selection to the parent row instead.
                    Dim vr As VisibleRow = _flat(_selectedRow)
                    Dim node = vr.Node
                    If node IsNot Nothing Then
                        If node.Expanded AndAlso node.Children IsNot Nothing AndAlso node.Children.Count > 0 Then
                            ' The Expanded setter already rebuilds _flat through the owner
                            ' callback; since collapsing removes only rows after this one,
                            ' _selectedRow still points at the same node.
                            node.Expanded = False
                            RebuildFlat()
                        Else
                            If node.Parent IsNot Nothing Then
                                ' The parent always lies above its child in _flat and is visible
                                ' whenever the child is, so the search finds it.
                                Dim parentIndex As Integer = _flat.FindIndex(Function(r) r.Node Is node.Parent)
                                If parentIndex >= 0 Then _selectedRow = parentIndex
                            End If
                        End If
                        ' Marked handled, and the selection event raised, whenever the row has a
                        ' node, even if nothing moved.
                        handled = True
                        RaiseSelectionChanged()
                    End If

                Case Keys.Right
                    ' Right expands a collapsed parent; on an already expanded parent it moves to
                    ' the first child. Rows without children are ignored.
                    Dim vr As VisibleRow = _flat(_selectedRow)
                    Dim node = vr.Node
                    If node IsNot Nothing AndAlso node.Children IsNot Nothing AndAlso node.Children.Count > 0 Then
                        If Not node.Expanded Then
                            node.Expanded = True
                            RebuildFlat()
                        Else
                            ' The node is found again by identity instead of reusing _selectedRow.
                            Dim currentIndex As Integer = _flat.FindIndex(Function(r) r.Node Is node)
                            If currentIndex >= 0 AndAlso currentIndex + 1 < _flat.Count Then
                                Dim nextVR = _flat(currentIndex + 1)
                                ' The next row is the first child only if it sits exactly one
                                ' level deeper.
                                If nextVR.Level = vr.Level + 1 Then _selectedRow = currentIndex + 1
                            End If
                        End If
                        handled = True
                        RaiseSelectionChanged()
                    End If
            End Select

            ' Only handled keys scroll, repaint and stop further key processing.
            If handled Then
                EnsureRowVisible(_selectedRow)
                Me.Invalidate()
                e.Handled = True
            End If

        Catch ex As Exception
            Code.MsgBox("AccountTreeGrid key handling failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub New()
        ' Double buffering with all painting in WM_PAINT avoids flicker; ResizeRedraw repaints the
        ' whole control on every resize.
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        UpdateStyles()

        ' Docked to the right, so the content width used in painting is the client width minus the
        ' scrollbar width.
        _vScroll = New VScrollBar With {.Dock = DockStyle.Right}
        AddHandler _vScroll.Scroll, AddressOf VScroll_Scroll
        Controls.Add(_vScroll)

        BackColor = SystemColors.Window
        ForeColor = SystemColors.WindowText
        Font = New Font("Segoe UI", 9, FontStyle.Regular)
        ' Lets the control take keyboard focus so the arrow-key handling can run.
        TabStop = True
    End Sub

    'Flatten for viewport
    Public Sub RebuildFlat()
        ' Rebuilt from scratch each time; rows under collapsed nodes are left out.
        _flat.Clear()
        For Each r In _roots
            AddVisible(r, 0)
        Next
        ' The row count changes the scroll range, so the scrollbar is refreshed after each
        ' rebuild.
        UpdateScrollBar()
    End Sub
    ''' <summary>
    ''' Depth-first, parent before children, children in list order, so _flat matches the drawn
    ''' top-to-bottom order.
    ''' </summary>
    Private Sub AddVisible(n As AccountNode, level As Integer)
        _flat.Add(New VisibleRow With {.Node = n, .Level = level})
        If n.Expanded AndAlso n.Children IsNot Nothing AndAlso n.Children.Count > 0 Then
            For Each c In n.Children
                AddVisible(c, level + 1)
            Next
        End If

    End Sub


    Private Sub UpdateScrollBar()
        ' Example: client height 222 gives (222 - 22) \ 20 = 10 whole rows; at least 1 is used so
        ' a tiny control still scrolls.
        Dim visibleRows = Math.Max(1, (Me.ClientSize.Height - HeaderHeight) \ RowHeight)
        Dim total = _flat.Count
        ' Example: 25 rows with 10 visible gives a highest top row of 15, so shrinking the tree
        ' never leaves empty space under the last row.
        Dim maxFirst = Math.Max(0, total - visibleRows)
        If _firstVisibleIndex > maxFirst Then _firstVisibleIndex = maxFirst
        If _firstVisibleIndex < 0 Then _firstVisibleIndex = 0

        _vScroll.Minimum = 0
        ' Maximum is the last row index and LargeChange the page size, so the highest reachable
        ' value is 24 - 10 + 1 = 15 for the example above.
        _vScroll.Maximum = Math.Max(0, total - 1)
        _vScroll.LargeChange = visibleRows
        _vScroll.SmallChange = 1
        _vScroll.Value = Math.Min(_firstVisibleIndex, _vScroll.Maximum)
    End Sub

    ''' <summary>
    ''' The scrollbar value is used directly as the top row index.
    ''' </summary>
    Private Sub VScroll_Scroll(sender As Object, e As ScrollEventArgs)
        _firstVisibleIndex = e.NewValue
        Invalidate()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' A new height changes how many rows fit, which changes the page size and the highest top
        ' row.
        UpdateScrollBar()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Splits the width left after the four fixed columns: 35% to the account ref and the rest to
    ''' the name, each with a minimum.
    ''' </summary>
    Private Sub ComputeColumnWidths(contentWidth As Integer)
        Dim fixedSum = _wType + _wDr + _wCr + _wBal
        ' Example: width 800 leaves 800 - 380 = 420, giving ref 147 and name 273; width 300 leaves
        ' at least 100, giving ref 120 and name 60, wider than the control.
        Dim remaining = Math.Max(100, contentWidth - fixedSum)
        _wAccRef = Math.Max(120, CInt(remaining * 0.35))
        _wAccName = Math.Max(60, remaining - _wAccRef)
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.Clear(BackColor)

        ' Columns are laid out only over the area left of the scrollbar.
        Dim contentWidth = ClientSize.Width - _vScroll.Width
        ' A control narrower than its scrollbar draws only the cleared background.
        If contentWidth <= 0 Then Return

        ComputeColumnWidths(contentWidth)

        Dim headerRect As New Rectangle(0, 0, contentWidth, HeaderHeight)
        DrawHeader(g, headerRect)

        Dim y = HeaderHeight
        Dim visibleRows = Math.Max(1, (ClientSize.Height - HeaderHeight) \ RowHeight)
        ' The end index is inclusive, so one row past the whole rows is drawn and appears cut off
        ' at the bottom edge when it exists.
        Dim endIndex = Math.Min(_flat.Count - 1, _firstVisibleIndex + visibleRows)

        For rowIdx = _firstVisibleIndex To endIndex
            ' Guards against a top index left outside _flat between a rebuild and the next
            ' scrollbar update.
            If rowIdx < 0 OrElse rowIdx >= _flat.Count Then Exit For
            Dim vr = _flat(rowIdx)
            Dim rowRect As New Rectangle(0, y, contentWidth, RowHeight)
            DrawRow(g, rowRect, rowIdx, vr)
            y += RowHeight
        Next
    End Sub
    ''' <summary>
    ''' Column left edges here are built with the same sums as in DrawRow, so headers line up with
    ''' cells only while both use the same widths and order.
    ''' </summary>
    Private Sub DrawHeader(g As Graphics, rect As Rectangle)
        Dim colors = SystemColors.Control
        Using bg As New SolidBrush(colors)
            g.FillRectangle(bg, rect)
        End Using
        ControlPaint.DrawBorder(g, rect, SystemColors.ControlDark, ButtonBorderStyle.Solid)

        Dim headers = {"Account Ref", "Account Name", "Type", "Debit", "Credit", "Balance"}
        ' Each column starts where the previous one ends, beginning at FirstColLeft.
        Dim colLeft = FirstColLeft
        Dim rAccRef = colLeft
        Dim rAccName = rAccRef + _wAccRef
        Dim rType = rAccName + _wAccName
        Dim rDr = rType + _wType
        Dim rCr = rDr + _wDr
        Dim rBal = rCr + _wCr

        Dim hrect = New Rectangle(rAccRef, rect.Top, _wAccRef, rect.Height)
        TextRenderer.DrawText(g, headers(0), Me.Font, hrect, SystemColors.ControlText, TextFormatFlags.VerticalCenter)
        hrect = New Rectangle(rAccName, rect.Top, _wAccName, rect.Height)
        TextRenderer.DrawText(g, headers(1), Me.Font, hrect, SystemColors.ControlText, TextFormatFlags.VerticalCenter)
        hrect = New Rectangle(rType, rect.Top, _wType, rect.Height)
        TextRenderer.DrawText(g, headers(2), Me.Font, hrect, SystemColors.ControlText, TextFormatFlags.VerticalCenter)
        hrect = New Rectangle(rDr, rect.Top, _wDr, rect.Height)
        ' Amount headers are right-aligned to match the right-aligned numbers under them.
        TextRenderer.DrawText(g, headers(3), Me.Font, hrect, SystemColors.ControlText, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
        hrect = New Rectangle(rCr, rect.Top, _wCr, rect.Height)
        TextRenderer.DrawText(g, headers(4), Me.Font, hrect, SystemColors.ControlText, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
        hrect = New Rectangle(rBal, rect.Top, _wBal, rect.Height)
        TextRenderer.DrawText(g, headers(5), Me.Font, hrect, SystemColors.ControlText, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)

    End Sub
    ''' <summary>
    ''' Draws one row in layers: background and border, then the expand glyph, then the text
    ''' columns.
    ''' </summary>
    Private Sub DrawRow(g As Graphics, rect As Rectangle, index As Integer, vr As VisibleRow)
        Try
            Dim node As AccountNode = vr.Node
            ' A row without a node is left blank.
            If node Is Nothing Then Return

            Dim isSelected As Boolean = (index = _selectedRow)
            Dim isHot As Boolean = (index = _hotRow)

            DrawRowBackgroundAndBorder(g, rect, node, isSelected, isHot)

            ' Light highlight text is used only on the system highlight background; a highlighted
            ' (matched) row keeps its normal text color on pale yellow.
            Dim textColor As Color = If(isSelected AndAlso Not node.Highlighted, SystemColors.HighlightText, ForeColor)

            Dim rowY As Integer = rect.Top
            Dim col0Left As Integer = FirstColLeft
            Dim col1Left As Integer = col0Left + _wAccRef
            Dim col2Left As Integer = col1Left + _wAccName
            Dim col3Left As Integer = col2Left + _wType
            Dim col4Left As Integer = col3Left + _wDr
            Dim col5Left As Integer = col4Left + _wCr

            DrawRowGlyph(g, node, vr.Level, rowY, col0Left)

            DrawRowTextColumns(g, node, vr, rowY, textColor, col0Left, col1Left, col2Left, col3Left, col4Left, col5Left)

        Catch ex As Exception
            Code.MsgBox("Failed DrawRow: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Picks one background in priority order: selection without a search match, then search match,
    ''' then hover, then the control's own back color.
    ''' </summary>
    Private Sub DrawRowBackgroundAndBorder(g As Graphics,
                                       rect As Rectangle,
                                       node As AccountNode,
                                       selected As Boolean,
                                       hot As Boolean)

        Dim baseBack As Color = Me.BackColor

        ' A selected row that also matches the search keeps the yellow match background and is
        ' marked by the red border below instead.
        If selected AndAlso Not node.Highlighted Then
            baseBack = SystemColors.Highlight
        ElseIf node.Highlighted Then
            baseBack = Color.FromArgb(255, 255, 200)  ' pale yellow if it matches search
        ElseIf hot Then
            baseBack = Color.FromArgb(230, 240, 255)  ' very light blue when hovered
        End If

        Using b As New SolidBrush(baseBack)
            g.FillRectangle(b, rect)
        End Using

        Using pen = New Pen(SystemColors.ControlLight)
            ' A thin line at the bottom edge of each row separates rows.
            g.DrawLine(pen, rect.Left, rect.Bottom - 1, rect.Right, rect.Bottom - 1)
        End Using


        ' overlay a red border if the row is selected AND matches the search term
        If selected AndAlso node.Highlighted Then
            ' The 2-pixel pen is drawn one pixel inside the row so the border stays within the row
            ' bounds.
            Dim pad As New Rectangle(rect.Left + 1, rect.Top + 1, rect.Width - 2, rect.Height - 2)
            Using highlightPen As New Pen(Color.Red, 2)
                g.DrawRectangle(highlightPen, pad)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Draws a boxed minus for an expanded parent and a boxed plus for a collapsed one; leaf rows
    ''' get no glyph.
    ''' </summary>
    Private Sub DrawRowGlyph(g As Graphics,
                          node As AccountNode,
                          level As Integer,
                          rowY As Integer,
                          col0Left As Integer)

        ' Leaves get no glyph, and OnMouseDown uses the same rule for the clickable area.
        If node.Children Is Nothing OrElse node.Children.Count = 0 Then Exit Sub

        ' Example: depth 2 gives 4 + 32 + 2 = 38, so the 12-pixel box spans 38 to 50 across and
        ' starts 4 pixels below the row top.
        Dim glyphLeft As Integer = col0Left + (level * IndentWidth) + 2
        Dim glyphRect As New Rectangle(glyphLeft, rowY + 4, GlyphSize, GlyphSize)

        Using box As New SolidBrush(Color.White)
            g.FillRectangle(box, glyphRect)
        End Using

        Using pen As New Pen(Color.Black)
            g.DrawRectangle(pen, glyphRect)
            g.DrawLine(pen, glyphRect.Left + 2, glyphRect.Top + glyphRect.Height \ 2,
                     glyphRect.Right - 2, glyphRect.Top + glyphRect.Height \ 2)
            ' The vertical stroke turns the minus into a plus for collapsed nodes.
            If Not node.Expanded Then
                g.DrawLine(pen, glyphRect.Left + glyphRect.Width \ 2, glyphRect.Top + 2,
                         glyphRect.Left + glyphRect.Width \ 2, glyphRect.Bottom - 2)
            End If
        End Using

    End Sub

    Private Sub DrawRowTextColumns(g As Graphics,
                            node As AccountNode,
                            vr As VisibleRow,
                            rowY As Integer,
                            textColor As Color,
                            col0Left As Integer,
                            col1Left As Integer,
                            col2Left As Integer,
                            col3Left As Integer,
                            col4Left As Integer,
                            col5Left As Integer)

        Dim cellRect As Rectangle
        Dim leftFlags As TextFormatFlags = TextFormatFlags.VerticalCenter
        Dim rightFlags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.Right

        ' Account Ref (indented using column 0 left)
        Dim textLeft As Integer = col0Left + (vr.Level * IndentWidth) + IndentWidth
        ' Example: depth 2 starts the text at 4 + 32 + 16 = 52, one indent past the glyph, and the
        ' cell shrinks by 48 so it still ends at the name column.
        cellRect = New Rectangle(textLeft, rowY, _wAccRef - (textLeft - col0Left), RowHeight)

        ' Matched rows draw the ref and name through DrawHighlightedCellText so the matching part
        ' gets its own background.
        If node.Highlighted Then
            DrawHighlightedCellText(g, cellRect, node.AccRef, textColor)
        Else
            TextRenderer.DrawText(g, node.AccRef, Me.Font, cellRect, textColor, leftFlags)
        End If

        ' Account Name
        cellRect = New Rectangle(col1Left, rowY, _wAccName, RowHeight)

        If node.Highlighted Then
            DrawHighlightedCellText(g, cellRect, node.AccName, textColor)
        Else
            TextRenderer.DrawText(g, node.AccName, Me.Font, cellRect, textColor, leftFlags)
        End If

        ' Type
        cellRect = New Rectangle(col2Left, rowY, _wType, RowHeight)
        TextRenderer.DrawText(g, node.AccType, Me.Font, cellRect, textColor, leftFlags)

        ' Debit
        cellRect = New Rectangle(col3Left, rowY, _wDr, RowHeight)
        ' Amounts use the N3 format, with group separators and three decimals in the current
        ' culture.
        TextRenderer.DrawText(g, node.DrAmt.ToString("N3"), Me.Font, cellRect, textColor, rightFlags)

        ' Credit
        cellRect = New Rectangle(col4Left, rowY, _wCr, RowHeight)
        TextRenderer.DrawText(g, node.CrAmt.ToString("N3"), Me.Font, cellRect, textColor, rightFlags)

        ' Balance
        cellRect = New Rectangle(col5Left, rowY, _wBal, RowHeight)
        TextRenderer.DrawText(g, node.Balance.ToString("N3"), Me.Font, cellRect, textColor, rightFlags)

    End Sub

    ''' <summary>
    ''' Fills a yellow strip behind the first occurrence of the search term in the text, then draws
    ''' the whole text on top in one pass.
    ''' </summary>
    Private Sub DrawHighlightedCellText(g As Graphics,
                                    cell As Rectangle,
                                    text As String,
                                    textColor As Color)

        ' Empty or Nothing text draws nothing at all.
        If String.IsNullOrEmpty(text) Then Exit Sub

        Dim leftFlags As TextFormatFlags = TextFormatFlags.VerticalCenter
        Dim term = _searchTerm

        ' No search term or not found in this text: draw normally and exit
        If String.IsNullOrEmpty(term) Then
            TextRenderer.DrawText(g, text, Me.Font, cell, textColor, leftFlags)
            Return
        End If

        ' Only the first case-insensitive occurrence is backed; later ones are drawn as plain
        ' text.
        Dim idx = text.IndexOf(term, StringComparison.OrdinalIgnoreCase)
        If idx < 0 Then
            TextRenderer.DrawText(g, text, Me.Font, cell, textColor, leftFlags)
            Return
        End If

        Dim before = text.Substring(0, idx)
        ' The match is cut from the cell text, not the term, so its measured width uses the
        ' characters actually shown.
        Dim match = text.Substring(idx, term.Length)

        Dim cellSize = cell.Size
        ' Example: "Cash at bank" with term "bank" gives idx 8, before "Cash at " and match
        ' "bank"; the strip starts at the measured width of the prefix.
        Dim beforeSize = TextRenderer.MeasureText(g, before, Me.Font, cellSize, leftFlags Or TextFormatFlags.NoPadding)
        Dim matchSize = TextRenderer.MeasureText(g, match, Me.Font, cellSize, leftFlags Or TextFormatFlags.NoPadding)

        ' Segment from AFTER the "before" text to cover ONLY the "match" width
        Dim hlRect = New Rectangle(cell.Left + beforeSize.Width, cell.Top, matchSize.Width, cell.Height)

        ' Yellow background segment
        Using bg As New SolidBrush(Color.FromArgb(255, 255, 200))
            g.FillRectangle(bg, hlRect)
        End Using

        ' Draw full text on top
        TextRenderer.DrawText(g, text, Me.Font, cell, textColor, leftFlags)
    End Sub

    'Selection & Events
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Invalidating only when the hot row changes avoids a repaint on every pointer move within
        ' one row.
        Dim idx = HitTestRow(e.Location)                 ' returns absolute index into _flat
        If idx <> _hotRow Then
            _hotRow = idx
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        ' Clears the hover tint when the pointer leaves the control.
        If _hotRow <> -1 Then
            _hotRow = -1
            Invalidate()
        End If
    End Sub
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Taking focus first lets arrow keys work right after a click, even when the click is then
        ' ignored.
        Me.Focus()

        Try
            If e.Button <> MouseButtons.Left Then Exit Sub
            ' Clicks on the header neither select nor toggle.
            If e.Y < HeaderHeight Then Exit Sub

            Dim idx = HitTestRow(e.Location)
            If idx < 0 OrElse idx >= _flat.Count Then Exit Sub

            Dim vr = _flat(idx)
            Dim node = vr.Node
            If node Is Nothing Then Exit Sub

            ' local geometry for glyph hit-zone
            Dim rowY As Integer = HeaderHeight + (idx - _firstVisibleIndex) * RowHeight
            Dim col0Left As Integer = FirstColLeft
            Dim glyphLeft As Integer = col0Left + vr.Level * IndentWidth
            ' Same rectangle as DrawRowGlyph, so the clickable zone is exactly the drawn box.
            Dim glyphRect As New Rectangle(glyphLeft + 2, rowY + 4, GlyphSize, GlyphSize)

            ' click on expand/collapse glyph => toggle
            If node.Children IsNot Nothing AndAlso node.Children.Count > 0 Then
                ' A glyph click only toggles; it returns before the selection changes or any event
                ' is raised.
                If glyphRect.Contains(e.X, e.Y) Then
                    node.Expanded = Not node.Expanded
                    RebuildFlat()
                    Invalidate()
                    Exit Sub
                End If
            End If

            ' select/raise event
            _selectedRow = idx
            Invalidate()
            ' AccountRowClicked fires before SelectionChanged, and both fire even when the already
            ' selected row is clicked again.
            RaiseEvent AccountRowClicked(Me, New AccountRowEventArgs(node))
            RaiseSelectionChanged()

        Catch ex As Exception
            Code.MsgBox("AccountTreeGrid click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Each wheel event scrolls three rows, whatever the size of the delta; a positive delta
        ' scrolls up.
        Dim delta = If(e.Delta > 0, -3, 3)
        ' The upper limit is the highest value the scrollbar can reach, the same limit
        ' EnsureRowVisible uses.
        _firstVisibleIndex = Math.Max(0, Math.Min(_firstVisibleIndex + delta, _vScroll.Maximum - _vScroll.LargeChange + 1))
        _vScroll.Value = Math.Max(_vScroll.Minimum, Math.Min(_firstVisibleIndex, _vScroll.Maximum))
        Invalidate()
    End Sub
    ''' <summary>
    ''' Maps a point to an index in _flat by counting whole rows below the header from the top row;
    ''' example: y 65 with top row 5 gives (65 - 22) \ 20 = 2, so row 7.
    ''' </summary>
    Private Function HitTestRow(p As Point) As Integer
        If p.Y < HeaderHeight Then Return -1
        Dim relY = p.Y - HeaderHeight
        Dim rowInView = relY \ RowHeight
        Dim absIdx = _firstVisibleIndex + rowInView
        ' Points below the last row return -1, the same value as the header and "no row".
        If absIdx < 0 OrElse absIdx >= _flat.Count Then Return -1
        Return absIdx
    End Function

    ''' <summary>
    ''' Raises SelectionChanged with the node of the current row; nothing is raised when there is no
    ''' valid selection.
    ''' </summary>
    Private Sub RaiseSelectionChanged()
        Try
            If _selectedRow >= 0 AndAlso _selectedRow < _flat.Count Then
                Dim n As AccountNode = _flat(_selectedRow).Node
                RaiseEvent SelectionChanged(Me, New AccountRowEventArgs(n))
            End If

        Catch ex As Exception
            Code.MsgBox("AccountTreeGrid SelectionChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public ReadOnly Property SelectedAccount As AccountNode
        Get
            ' Returns Nothing when no row is selected or the index falls outside the current
            ' visible rows.
            If _selectedRow < 0 OrElse _selectedRow >= _flat.Count Then Return Nothing
            Return _flat(_selectedRow).Node
        End Get
    End Property
    Public ReadOnly Property SelectedRowIndex As Integer
        Get
            ' Position in the current visible rows; it is not moved when rows above it are added
            ' or removed.
            Return _selectedRow
        End Get
    End Property

    ''' <summary>
    ''' Replaces the whole tree with one built from the table: create nodes, link them to parents,
    ''' sort every level, then flatten and repaint.
    ''' </summary>
    Public Sub BindFromDataTable(dt As DataTable)
        Try
            'reset roots
            _roots.Clear()

            ' An empty or missing table leaves an empty grid.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                RebuildFlat()
                Invalidate()
                Return
            End If

            'safe checks which columns exist
            Dim hasDr As Boolean = dt.Columns.Contains("TotalDr")
            Dim hasCr As Boolean = dt.Columns.Contains("TotalCr")
            Dim hasBal As Boolean = dt.Columns.Contains("Balance")

            ' first pass: create nodes and index them by AccRef
            Dim [byRef] As New Dictionary(Of String, AccountNode)(StringComparer.OrdinalIgnoreCase)

            For Each dr As DataRow In dt.Rows
                ' Convert.ToString turns a database null into an empty string, so rows with no
                ' reference are skipped.
                Dim accRef As String = Convert.ToString(dr("acc_ref"))
                If String.IsNullOrEmpty(accRef) Then Continue For

                ' Nodes get this grid as owner, so later Expanded or Highlighted changes rebuild
                ' and repaint it.
                Dim n As New AccountNode(Me) With {
                .AccRef = accRef,
                    .ParentRef = If(dr.IsNull("parent_acc_ref"), String.Empty, Convert.ToString(dr("parent_acc_ref"))),
                    .AccName = Convert.ToString(dr("acc_name")),
                    .AccType = Convert.ToString(dr("acc_type")),
                    .DrAmt = If(hasDr AndAlso Not dr.IsNull("TotalDr"), Convert.ToDecimal(dr("TotalDr")), 0D),
                    .CrAmt = If(hasCr AndAlso Not dr.IsNull("TotalCr"), Convert.ToDecimal(dr("TotalCr")), 0D),
                    .Balance = If(hasBal AndAlso Not dr.IsNull("Balance"), Convert.ToDecimal(dr("Balance")), If(hasDr OrElse hasCr, If(hasDr AndAlso Not dr.IsNull("TotalDr"), Convert.ToDecimal(dr("TotalDr")), 0D) - If(hasCr AndAlso Not dr.IsNull("TotalCr"), Convert.ToDecimal(dr("TotalCr")), 0D), 0D))
                }

                ' The balance shown is the Balance column when it holds a value, else debit minus
                ' credit with its sign.

                If Not [byRef].ContainsKey(n.AccRef) Then [byRef].Add(n.AccRef, n)
            Next

            ' link parents and collect roots
            For Each n In [byRef].Values
                If String.IsNullOrEmpty(n.ParentRef) Then
                    _roots.Add(n) ' top-level
                ElseIf String.Equals(n.ParentRef, n.AccRef, StringComparison.OrdinalIgnoreCase) Then
                    ' self-parent edge case -> treat as root to avoid overflow
                    _roots.Add(n)
                Else
                    Dim pNode As AccountNode = Nothing
                    If [byRef].TryGetValue(n.ParentRef, pNode) Then
                        ' cycle guard: if pNode is a descendant of n, do not link
                        If WouldCreateCycle(n, pNode) Then
                            _roots.Add(n) ' fallback: make it a root to render safely
                        Else
                            n.Parent = pNode
                            pNode.Children.Add(n)
                        End If
                    Else
                        ' A parent reference with no matching row makes the node a root instead of
                        ' dropping it.
                        _roots.Add(n) ' break dangling links safely
                    End If
                End If
            Next

            'always sort roots by AccRef and recurse depth-first
            Dim cmp = Comparer(Of String).Create(Function(a, b) String.Compare(a, b, StringComparison.OrdinalIgnoreCase))
            ' Declared before assignment so the lambda can call itself for each child list.
            Dim SortNode As Action(Of List(Of AccountNode))
            SortNode = Sub(list)
                           ' Sorts each level in place by reference, case-insensitively, so the
                           ' depth-first flat list comes out in reference order.
                           list.Sort(Function(x, y) cmp.Compare(x.AccRef, y.AccRef))
                           For Each child In list
                               SortNode(child.Children)
                           Next
                       End Sub
            SortNode(_roots)

            ' build viewport/flatten and redraw
            RebuildFlat()
            Invalidate()

        Catch ex As Exception
            ' Whatever roots were collected before the failure are still flattened and drawn.
            RebuildFlat()
            Invalidate()
            Code.MsgBox("Failed to bind AccountTreeGrid: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Walks upward from the proposed parent and reports a cycle if it reaches the child or passes
    ''' the same reference twice.
    ''' </summary>
    Private Shared Function WouldCreateCycle(child As AccountNode, proposedParent As AccountNode) As Boolean
        If child Is Nothing OrElse proposedParent Is Nothing Then Return False
        ' A node cannot be its own parent.
        If proposedParent Is child Then Return True

        ' walk up from proposedParent via Parent links
        Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim cur = proposedParent
        While cur IsNot Nothing
            If cur Is child Then Return True
            ' Nodes with an empty reference are walked past but cannot be tracked for repeats.
            Dim key = If(cur.AccRef, String.Empty)
            If key.Length > 0 Then
                ' A reference seen twice means the existing Parent chain loops, which would keep
                ' this walk going forever.
                If seen.Contains(key) Then
                    ' repeated key => the parent chain loops
                    Return True
                End If
                seen.Add(key)
            End If
            cur = cur.Parent
        End While
        Return False
    End Function

    ' Called by AccountNode when its visual state (expanded/highlighted) changes
    Friend Sub OnNodeVisualStateChanged(node As AccountNode)
        Try
            ' Rebuild the flattened visible list so tree/glyphs match current state
            RebuildFlat()
            Invalidate()
        Catch ex As Exception
            Code.MsgBox("AccountTreeGrid node update failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Marks every node whose reference or name contains the trimmed text, collapses everything,
    ''' opens the paths to the matches and selects the first; returns all matches.
    ''' </summary>
    Public Function SearchAndSelect(searchText As String) As List(Of AccountNode)
        Dim allFound As New List(Of AccountNode)
        Try
            ' With no tree bound, returns Nothing instead of a list.
            If _roots Is Nothing OrElse _roots.Count = 0 Then Return Nothing

            Dim term As String = searchText.Trim()
            ' Stored before matching so that painting backs the same term the matches were found
            ' with.
            _searchTerm = term
            ' An empty trimmed term matches every node, because any string contains the empty
            ' string; the branch below handles that case.
            allFound = FindAllMatches(_roots, term)

            ' When search term is cleared, show the full tree and remove highlights
            If String.IsNullOrWhiteSpace(searchText) Or allFound.Count = 0 Then
                ClearAllHighlights(_roots)
                ExpandAll(_roots)
                RebuildFlat()
                Invalidate()
                Return allFound
            End If

            ' Highlight all matches and collapse everything else
            ClearAllHighlights(_roots)
            ' Collapsing first means the only open branches afterwards are the ones leading to
            ' matches.
            CollapseAll(_roots)

            ' Highlight every matched node so all results are visibly marked
            For Each m In allFound
                ' Each setter call rebuilds and repaints through the owner callback.
                m.Highlighted = True
            Next

            ' Expand their full ancestor chains so the path to each match is visible
            For Each m In allFound
                ExpandAncestors(m)
            Next

            ' Rebuild visible list so _flat contains the expanded path rows
            RebuildFlat()

            ' Select the first match for keyboard navigation, but highlight all
            Dim firstMatch = allFound(0)
            ' Matches come back in depth-first tree order, so the first is the topmost one in the
            ' drawn tree; its ancestors are now expanded, so it is in _flat.
            _selectedRow = _flat.FindIndex(Function(r) r.Node Is firstMatch)
            EnsureRowVisible(_selectedRow)
            Invalidate()
            RaiseSelectionChanged()

            Return allFound

        Catch ex As Exception
            Code.MsgBox("AccountTreeGrid search failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return allFound
        End Try
    End Function

    ''' <summary>
    ''' Expands every node at every depth; each node that was collapsed triggers its own rebuild
    ''' through the Expanded setter.
    ''' </summary>
    Private Sub ExpandAll(list As List(Of AccountNode))
        For Each n In list
            n.Expanded = True
            If n.Children IsNot Nothing AndAlso n.Children.Count > 0 Then
                ExpandAll(n.Children)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pre-order walk over the whole tree, including collapsed branches, with parents listed before
    ''' their descendants.
    ''' </summary>
    Private Function FindAllMatches(list As List(Of AccountNode), term As String) As List(Of AccountNode)
        Dim result As New List(Of AccountNode)
        For Each n In list
            If NodeMatches(n, term) Then result.Add(n)
            If n.Children IsNot Nothing AndAlso n.Children.Count > 0 Then
                result.AddRange(FindAllMatches(n.Children, term))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Case-insensitive substring test on reference and name only; type and amounts are not
    ''' searched.
    ''' </summary>
    Private Function NodeMatches(n As AccountNode, term As String) As Boolean
        If n Is Nothing Then Return False
        ' A missing reference or name is treated as empty text.
        Dim accRef = If(n.AccRef, String.Empty)
        Dim accName = If(n.AccName, String.Empty)
        If accRef.IndexOf(term, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
        If accName.IndexOf(term, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Collapses every node at every depth, including leaves, whose flag has no visible effect.
    ''' </summary>
    Private Sub CollapseAll(list As List(Of AccountNode))
        For Each n In list
            n.Expanded = False
            If n.Children IsNot Nothing AndAlso n.Children.Count > 0 Then
                CollapseAll(n.Children)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Starts with the node itself, so a matched parent also shows its children, then opens each
    ''' ancestor up to the root.
    ''' </summary>
    Private Sub ExpandAncestors(n As AccountNode)
        Dim p = n
        While p IsNot Nothing
            p.Expanded = True
            p = p.Parent
        End While
    End Sub

    ''' <summary>
    ''' Clears search marks at every depth before a new search is applied.
    ''' </summary>
    Private Sub ClearAllHighlights(list As List(Of AccountNode))
        For Each node In list
            node.Highlighted = False
            If node.Children IsNot Nothing AndAlso node.Children.Count > 0 Then
                ClearAllHighlights(node.Children)
            End If
        Next
    End Sub


End Class ' class AccountTreeGrid
