' Custom-painted, scrollable grid of clickable tiles, each showing an item's name and, when
' positive, its unit price, with an optional shared label chip on every tile. SetItems loads the
' list, and ApplyResponsiveLayout derives the column count, tile height and scrollbar width from
' the control's width. RecalcScroll then sizes the vertical scrollbar range from the row count.
' OnPaint and HitTestIndex compute the same grid geometry from _columns, _itemHeight, _itemPadding
' and the scrollbar value, so drawn tiles and mouse hits line up. Hover, pressed and selected
' indices point into _items and are reset to -1 whenever the list is replaced or cleared; a left
' press and release on the same tile selects it and raises ItemClicked.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms

Public Class ModifierItemsView
    Inherits UserControl

    ''' <summary>
    ''' Raised with the newly selected item after a left-button press and release land on the same
    ''' tile.
    ''' </summary>
    Public Event ItemClicked(item As PackageItem)

    ''' <summary>
    ''' Its Value is the vertical pixel offset subtracted from every tile's Y when painting and when
    ''' hit testing.
    ''' </summary>
    Private ReadOnly _vs As New VScrollBar()
    Private ReadOnly _items As New List(Of PackageItem)()

    Private _columns As Integer = 2
    Private _itemHeight As Integer = 44
    Private _itemPadding As Integer = 6

    Private _fontText As Font

    ''' <summary>
    ''' Indices into _items, where -1 means none; hover follows the mouse, pressed lasts from left
    ''' mouse down to up, and selected persists until the list is replaced or cleared.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    Private _pressedIndex As Integer = -1
    Private _selectedIndex As Integer = -1

    Public Sub New()
        ' Owner drawing with double buffering avoids flicker, and ResizeRedraw repaints the whole
        ' control on every resize.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        DoubleBuffered = True

        ' Fonts (match your other views – change if needed)
        _fontText = New Font("Cairo", 10.0F, FontStyle.Regular)

        ' Scrollbar
        _vs.Dock = DockStyle.Right
        _vs.Width = SystemInformation.VerticalScrollBarWidth
        ' Scrolling only triggers a repaint; the offset itself is read from _vs.Value while
        ' painting.
        AddHandler _vs.Scroll, AddressOf Vs_Scroll
        Controls.Add(_vs)

        BackColor = Color.White
    End Sub

    ' ===== Model =====
    Public Class PackageItem
        Public Property pos_modifier_item_id As Integer
        Public Property ItemEnName As String
        Public Property ItemArName As String
        Public Property UnitPrice As Decimal
        Public Property Qty As Decimal
        Public Property NetPrice As Decimal
        Public Property ItemCode As String
        Public Property Barcode As String
        Public Property Unit As String
    End Class

    ' ===== Public API =====
    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property Items As List(Of PackageItem)
        Get
            ' Returns the live list, so edits made through it show on the next repaint, but the
            ' scroll range is only refreshed when RecalcScroll runs through a setter, SetItems,
            ' ClearItems or a resize.
            Return _items
        End Get
    End Property

    <System.ComponentModel.DefaultValue(2)>
    Public Property Columns As Integer
        Get
            Return _columns
        End Get
        Set(value As Integer)
            ' Clamped to at least one column, which keeps the divisions by _columns in painting,
            ' hit testing and RecalcScroll away from zero.
            _columns = Math.Max(1, value)
            RecalcScroll()
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(44)>
    Public Property ItemHeight As Integer
        Get
            Return _itemHeight
        End Get
        Set(value As Integer)
            ' Heights below 24 pixels are raised to 24.
            _itemHeight = Math.Max(24, value)
            RecalcScroll()
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(6)>
    Public Property ItemPadding As Integer
        Get
            Return _itemPadding
        End Get
        Set(value As Integer)
            _itemPadding = Math.Max(0, value)
            RecalcScroll()
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property SelectedItem As PackageItem
        Get
            ' Gives Nothing when nothing is selected or the stored index no longer fits the list.
            If _selectedIndex < 0 OrElse _selectedIndex >= _items.Count Then Return Nothing
            Return _items(_selectedIndex)
        End Get
    End Property

    ''' <summary>
    ''' Text drawn as a chip in the top-right corner of every tile; blank or whitespace-only text
    ''' draws no chip.
    ''' </summary>
    Public Property Lable As String = String.Empty

    Public Sub SetItems(newItems As IEnumerable(Of PackageItem), _Label As String)
        Lable = _Label
        _items.Clear()
        ' A Nothing sequence leaves the list empty; item references are added as given, so
        ' duplicates show as separate tiles.
        If newItems IsNot Nothing Then _items.AddRange(newItems)
        _hoverIndex = -1
        _pressedIndex = -1
        _selectedIndex = -1
        ' Recomputes columns, height and scroll range for the new count, then repaints.
        ApplyResponsiveLayout()
    End Sub

    Public Sub ClearItems()
        _items.Clear()
        _hoverIndex = -1
        _pressedIndex = -1
        _selectedIndex = -1
        RecalcScroll()
        Invalidate()
    End Sub

    ' ===== Responsive =====
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ' Column count and tile height follow the width, so they are recomputed on each resize.
        ApplyResponsiveLayout()
    End Sub

    Private Sub Vs_Scroll(sender As Object, e As ScrollEventArgs)
        Invalidate()
    End Sub

    Private Sub RecalcScroll()
        Dim viewW = ClientSize.Width - _vs.Width
        If viewW < 1 Then viewW = 1

        ' Example: 5 items in 2 columns give 3 rows; with height 44 and padding 6 the content is 3
        ' * 50 + 6 = 156 pixels, so a client 100 pixels high gets maxScroll 56.
        Dim totalRows As Integer = CInt(Math.Ceiling(_items.Count / CDbl(_columns)))
        Dim contentH As Integer = totalRows * (_itemHeight + _itemPadding) + _itemPadding
        Dim maxScroll As Integer = Math.Max(0, contentH - ClientSize.Height)

        _vs.Minimum = 0
        _vs.SmallChange = Math.Max(10, _itemHeight \ 2)
        _vs.LargeChange = Math.Max(10, ClientSize.Height)
        ' A WinForms scrollbar's Value can only reach Maximum - LargeChange + 1, so this lets the
        ' user scroll exactly to maxScroll (155 - 100 + 1 = 56 in the example).
        _vs.Maximum = maxScroll + _vs.LargeChange - 1 ' standard WinForms pattern
        ' Pulls the offset back when the content shrinks, for example after fewer items or a
        ' taller client.
        If _vs.Value > maxScroll Then _vs.Value = maxScroll
        _vs.Visible = (maxScroll > 0)
    End Sub

    ' ===== Painting =====
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g = e.Graphics
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        ' The scrollbar is docked inside the client area, so tiles only use the width left of it
        ' while it shows.
        Dim viewW = ClientSize.Width - If(_vs.Visible, _vs.Width, 0)
        If viewW < 1 Then Return

        Dim originX = _itemPadding
        Dim originY = _itemPadding - _vs.Value

        ' Responsive column width
        Dim colWidth = (viewW - _itemPadding * (_columns + 1)) \ _columns
        If colWidth < 40 Then colWidth = 40

        Dim idx = 0
        Dim rows As Integer = CInt(Math.Ceiling(_items.Count / CDbl(_columns)))

        For r = 0 To rows - 1
            For c = 0 To _columns - 1
                ' Only the last row can be partial; Exit For leaves just the column loop, and the
                ' row loop then ends because rows is rounded up.
                If idx >= _items.Count Then Exit For

                Dim x = originX + c * (colWidth + _itemPadding)
                Dim y = originY + r * (_itemHeight + _itemPadding)
                Dim rect = New Rectangle(x, y, colWidth, _itemHeight)

                ' Tiles wholly above or below the visible area are skipped, but idx still advances
                ' so later tiles keep their index.
                If rect.Bottom < 0 OrElse rect.Top > ClientSize.Height Then
                    idx += 1
                    Continue For
                End If

                Dim isHover = (idx = _hoverIndex)
                Dim isPressed = (idx = _pressedIndex)
                Dim isSelected = (idx = _selectedIndex)

                DrawItem(g, rect, _items(idx), isHover, isPressed, isSelected)
                idx += 1
            Next
        Next
    End Sub

    Private Sub DrawItem(g As Graphics, rect As Rectangle, it As PackageItem,
                         isHover As Boolean, isPressed As Boolean, isSelected As Boolean)
        If g Is Nothing OrElse rect.Width <= 0 OrElse rect.Height <= 0 Then Return

        ' Scale with height
        Dim factor = Math.Max(0.85F, Math.Min(1.35F, rect.Height / 44.0F))
        Dim pad = CInt(8 * factor)
        Dim gap = CInt(2 * factor)
        Dim dropH = CInt(4 * factor)
        Dim dropPad = CInt(6 * factor)

        ' ===== خلفية + إطار (نفس الـ Package بالضبط) =====
        Dim bg = Color.White
        Dim bd = Color.FromArgb(220, 220, 220)
        ' Selection wins over pressed, and pressed over hover; only selection changes the border
        ' color.
        If isSelected Then
            bg = Color.FromArgb(235, 245, 255)
            bd = Color.FromArgb(80, 140, 220)
        ElseIf isPressed Then
            bg = Color.FromArgb(240, 240, 240)
        ElseIf isHover Then
            bg = Color.FromArgb(248, 248, 248)
        End If

        ' The tile is inset by gap on every side so neighbouring borders do not touch.
        Dim outer = New Rectangle(rect.X + gap, rect.Y + gap, rect.Width - 2 * gap, rect.Height - 2 * gap)
        If outer.Width <= 0 OrElse outer.Height <= 0 Then Return

        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        Using pathOuter = CreateRoundRectPath(outer, CInt(dropPad))
            Using b As New SolidBrush(bg)
                g.FillPath(b, pathOuter)
            End Using
            Using p As New Pen(bd, Math.Max(1.0F, 1.0F * factor))
                g.DrawPath(p, pathOuter)
            End Using
        End Using

        ' ===== رسم Lable يدويًا (بدون DetailsDropdown) بشكل غير متداخل =====
        Dim contentTop = outer.Top
        ' The same Lable text is drawn on every tile.
        Dim l = If(Lable, "").Trim()
        If l <> "" Then
            ' مقاسات داخلية للـ Lable chip
            Dim labelPaddingH = CInt((6 * factor))      ' أفقي داخل الـ Lable
            Dim labelPaddingV = CInt((2 * factor))      ' رأسي داخل الـ Lable
            Dim labelMarginRight = CInt((4 * factor))  ' مسافة من يمين outer

            Using sf As New StringFormat() With {
                .Alignment = StringAlignment.Far,
                .LineAlignment = StringAlignment.Center,
                .Trimming = StringTrimming.EllipsisCharacter,
                .FormatFlags = StringFormatFlags.NoWrap
            }
                Dim szg = g.MeasureString(l, _fontText)
                ' Chip width starts at the larger of 40 * factor and half the tile, then shrinks
                ' to the measured text plus horizontal padding, so short text gets a tight chip
                ' and long text is cut with an ellipsis.
                Dim chipW = Math.Max(CInt((40 * factor)), outer.Width \ 2)
                chipW = Math.Min(chipW, CInt(Math.Ceiling(szg.Width)) + labelPaddingH * 2)

                ' Height is capped at 18 * factor even when the measured text is taller.
                Dim chipH = Math.Min(CInt((18 * factor)), CInt(Math.Ceiling(szg.Height)) + labelPaddingV * 2)

                Dim labelX = outer.Right - chipW - labelMarginRight
                Dim labelY = outer.Top + labelMarginRight

                Dim labelRect = New Rectangle(labelX, labelY, chipW, chipH)
                Dim textRect = New Rectangle(labelRect.X + labelPaddingH,
                                     labelRect.Y + labelPaddingV,
                                     labelRect.Width - labelPaddingH * 2,
                                     labelRect.Height - labelPaddingV * 2)

                ' خلفية رمادية فاتحة + إطار رفيع (اختياري - ينفع للـ Lable)
                Dim chipBg As Integer = 100
                ' These alpha values, together with chipBg above, make the chip's border, fill and
                ' text partly transparent over the tile background.
                Dim chipBd As Integer = 170
                Dim chipFg As Integer = 80

                Using path = CreateRoundRectPath(labelRect, CInt((5 * factor)))
                    Using b As New SolidBrush(Color.FromArgb(chipBg, 235, 235, 235))
                        g.FillPath(b, path)
                    End Using
                    Using p As New Pen(Color.FromArgb(chipBd, 205, 205, 205), Math.Max(1.0F, 1.0F * factor))
                        g.DrawPath(p, path)
                    End Using
                End Using

                Using fg As New SolidBrush(Color.FromArgb(chipFg, 60, 60, 60))
                    g.DrawString(l, _fontText, fg, CType(textRect, RectangleF), sf)
                End Using

                ' نخلي الـ content يبدأ تحت الـ Lable
                contentTop = labelRect.Bottom
            End Using
        End If

        ' ===== Inner (Name + Price) زي الـ Package بالظبط =====
        ' نخلي فيه مسافة صغيرة بعد الـ Lable
        Dim innerL = outer.X + pad
        ' Name and price start below whichever is lower, the tile top plus dropH or the chip
        ' bottom plus a small gap, and end dropH above the tile bottom.
        Dim innerT = Math.Max(outer.Top + dropH, contentTop + CInt(2 * factor))
        Dim innerR = outer.Bottom - dropH
        Dim inner = New Rectangle(innerL + CInt(0),
                              innerT,
                              outer.Width - 2 * pad,
                              innerR - innerT)
        ' A short tile mostly covered by the chip leaves no room, so neither name nor price is
        ' drawn.
        If inner.Width <= 0 OrElse inner.Height <= 0 Then Return

        Dim displayText = GetItemDisplayName(it)
        ' Zero or negative prices are not shown, and the name then takes the whole inner width.
        Dim hasPrice As Boolean = (it IsNot Nothing AndAlso it.UnitPrice > 0D)
        Dim priceText As String = If(hasPrice, FormatNumber(it.UnitPrice, Code.Default_Currency_Decimal), "")
        Dim isArabic = IsArabicLanguage()

        Dim nameFg As Color = Color.FromArgb(31, 41, 55)
        Dim priceFg As Color = Color.FromArgb(15, 108, 189)

        ' The price column is a third of the inner width, kept between 58 and 86 times factor;
        ' e.g. inner width 180 at factor 1 gives 60, and the split needs more than 60 + 38 = 98
        ' pixels or the price is not drawn.
        Dim priceWidth As Integer = If(hasPrice, Math.Min(CInt((86 * factor)), Math.Max(CInt((58 * factor)), inner.Width \ 3)), 0)
        Dim nameRect = inner
        Dim priceRect = Rectangle.Empty
        If hasPrice AndAlso inner.Width > priceWidth + CInt((38 * factor)) Then
            ' In Arabic the price sits on the left with the name to its right; otherwise the price
            ' is on the right.
            If isArabic Then
                priceRect = New Rectangle(inner.Left, inner.Top, priceWidth, inner.Height)
                nameRect = New Rectangle(priceRect.Right + pad, inner.Top, inner.Right - priceRect.Right - pad, inner.Height)
            Else
                priceRect = New Rectangle(inner.Right - priceWidth, inner.Top, priceWidth, inner.Height)
                nameRect = New Rectangle(inner.Left, inner.Top, priceRect.Left - inner.Left - pad, inner.Height)
            End If
        End If

        Using nb As New SolidBrush(nameFg)
            ' Arabic names use right-to-left layout; long names stay on one line and are cut with
            ' an ellipsis.
            Using sf As New StringFormat With {
            .Alignment = StringAlignment.Near,
            .LineAlignment = StringAlignment.Center,
            .Trimming = StringTrimming.EllipsisCharacter,
            .FormatFlags = If(isArabic, StringFormatFlags.DirectionRightToLeft Or StringFormatFlags.NoWrap, StringFormatFlags.NoWrap)
        }
                g.DrawString(displayText, _fontText, nb, nameRect, sf)
            End Using
        End Using

        If hasPrice AndAlso Not priceRect.IsEmpty Then
            Using pb As New SolidBrush(priceFg)
                ' Price text leans toward the tile edge it sits on: Near for the left column in
                ' Arabic, Far for the right column otherwise.
                Using spPrice As New StringFormat() With {
                .Alignment = If(isArabic, StringAlignment.Near, StringAlignment.Far),
                .LineAlignment = StringAlignment.Center,
                .Trimming = StringTrimming.EllipsisCharacter,
                .FormatFlags = StringFormatFlags.NoWrap
            }
                    g.DrawString(priceText, _fontText, pb, priceRect, spPrice)
                End Using
            End Using
        End If
    End Sub


    Private Function GetItemDisplayName(it As PackageItem) As String
        If it Is Nothing Then Return String.Empty
        ' Non-Arabic shows the trimmed English name; Arabic prefers the Arabic name and falls back
        ' to the English one when it is blank; a missing name becomes empty text.
        If Not IsArabicLanguage() Then Return If(it.ItemEnName, String.Empty).Trim()
        Dim arName = If(it.ItemArName, String.Empty).Trim()
        Return If(arName <> String.Empty, arName, If(it.ItemEnName, String.Empty).Trim())
    End Function

    Private Function IsArabicLanguage() As Boolean
        ' Any exception while reading the language setting counts as not Arabic.
        Try
            Return Code.Selected_language <> 0
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a closed rounded rectangle from four quarter arcs, clockwise from the top-left
    ''' corner; a radius of 0 or less gives a plain rectangle.
    ''' </summary>
    Private Shared Function CreateRoundRectPath(r As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim d = Math.Max(1, radius * 2)
        If radius <= 0 Then
            path.AddRectangle(r) : path.CloseFigure() : Return path
        End If
        Dim arc As New Rectangle(r.X, r.Y, d, d)
        path.AddArc(arc, 180, 90)
        arc.X = r.Right - d : path.AddArc(arc, 270, 90)
        arc.Y = r.Bottom - d : path.AddArc(arc, 0, 90)
        arc.X = r.X : path.AddArc(arc, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ' ===== Input =====
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim idx = HitTestIndex(e.Location)
        ' Repaints only when the tile under the cursor changes, not on every move.
        If idx <> _hoverIndex Then
            _hoverIndex = idx
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _hoverIndex <> -1 Then
            _hoverIndex = -1
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        ' Pressing on empty space stores -1, which later prevents a click.
        _pressedIndex = HitTestIndex(e.Location)
        If _pressedIndex >= 0 Then Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Return
        Dim idx = HitTestIndex(e.Location)
        Dim pressed = _pressedIndex
        _pressedIndex = -1
        ' A click counts only when the button is released over the same tile that was pressed;
        ' dragging off cancels it and just repaints to clear the pressed look.
        If pressed >= 0 AndAlso idx = pressed Then
            _selectedIndex = idx
            Invalidate()

            ' Read back through SelectedItem, which returns Nothing if the index is out of range.
            Dim itObj = SelectedItem
            If itObj IsNot Nothing Then
                RaiseEvent ItemClicked(itObj)
            End If
        Else
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same geometry as OnPaint: the same width, the 40-pixel minimum column and the
    ''' scroll offset; e.g. index 5 in 2 columns is row 2, column 1. Returns -1 when no tile
    ''' contains the point.
    ''' </summary>
    Private Function HitTestIndex(pt As Point) As Integer
        Dim viewW = ClientSize.Width - If(_vs.Visible, _vs.Width, 0)
        If viewW < 1 Then Return -1

        Dim colWidth = (viewW - _itemPadding * (_columns + 1)) \ _columns
        If colWidth < 40 Then colWidth = 40

        Dim originX = _itemPadding
        Dim originY = _itemPadding - _vs.Value

        For i = 0 To _items.Count - 1
            Dim r As Integer = i \ _columns
            Dim c As Integer = i Mod _columns
            Dim x = originX + c * (colWidth + _itemPadding)
            Dim y = originY + r * (_itemHeight + _itemPadding)
            Dim rect = New Rectangle(x, y, colWidth, _itemHeight)
            If rect.Contains(pt) Then Return i
        Next
        Return -1
    End Function

    ' ===== Dispose =====
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            ' The font is created by this control in its constructor, so it is released here.
            If _fontText IsNot Nothing Then _fontText.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Target tile width for ApplyResponsiveLayout; values below 80 are treated as 80.
    ''' </summary>
    Public Property MinItemWidth As Integer = 160

    ''' <summary>
    ''' Upper bound on the column count chosen by ApplyResponsiveLayout.
    ''' </summary>
    Public Property MaxColumns As Integer = 4

    ''' <summary>
    ''' Minimum scrollbar width set by ApplyResponsiveLayout; the system width is used when it is
    ''' larger.
    ''' </summary>
    Public Property TouchScrollBarWidth As Integer = 40

    ''' <summary>
    ''' Auto-calculates Columns, ItemHeight and scrollbar width based on the
    ''' available client area so the view works equally well on 7" tablet and
    ''' 28" touchscreen monitor.
    ''' </summary>
    Public Sub ApplyResponsiveLayout()
        ' Reserves the scrollbar width whether or not the scrollbar is visible.
        Dim available = ClientSize.Width - If(_vs.Visible, _vs.Width, _vs.Width)
        If available < 1 Then available = 1

        ' E.g. available 660 with MinItemWidth 160 gives 660 \ 160 = 4 columns, capped by
        ' MaxColumns and never below 1.
        Dim idealCols = Math.Max(1, Math.Min(MaxColumns, available \ Math.Max(80, MinItemWidth)))
        ' Assigning through the properties also runs RecalcScroll and Invalidate each time.
        Columns = idealCols

        Dim colW = (available - _itemPadding * (idealCols + 1)) \ idealCols
        If colW <= 0 Then colW = MinItemWidth

        ' Height is 35% of the column width, kept in 44-70; e.g. (660 - 30) \ 4 = 157 gives
        ' CInt(54.95) = 55.
        ItemHeight = Math.Max(44, Math.Min(70, CInt(colW * 0.35)))

        _vs.Width = Math.Max(SystemInformation.VerticalScrollBarWidth, TouchScrollBarWidth)

        ' Runs last so the scroll range uses the final columns, height and scrollbar width.
        RecalcScroll()
        Invalidate()
    End Sub

End Class
