' Shows a list of payment methods as a paged grid of clickable cards, with an optional
' Previous/Next footer, and raises SelectedPayment when a card is clicked or picked by position.
' Data comes in through LoadPaymentMethods or the PaymentMethods setter. Both copy the list and
' reset selection, hover and page, then RefreshView cuts the current page into _pageItems and asks
' for a repaint. OnPaint lays the cards out to fit the client area and records each card's
' rectangle in _itemRects, in the same order as _pageItems. The mouse handlers hit-test against
' those rectangles and against the footer button rectangles saved by the last paint. Selection and
' hover are tracked by payment code text, and decoded images are cached per code until the list is
' replaced or cleared.
Imports LanriDex
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

<ToolboxItem(True)>
Public Class usr_paymentmethod

    ''' <summary>
    ''' Builds a filtered, normalised copy of source and installs it as the control's list. It
    ''' returns True only when at least one method survives. A null or empty source installs an
    ''' empty list and returns False. Any exception shows a message box and returns False, leaving
    ''' the previous list in place if the failure came before the assignment.
    ''' </summary>
    Public Function LoadPaymentMethods(source As List(Of PaymentMethodInfo), _
                                       Optional creditCustomerCollection As Boolean = False, _
                                       Optional defaultCurrencyDecimal As Integer = 3) As Boolean
        ' Starts empty, so a null source still replaces the current list rather than leaving old
        ' cards on screen.
        Dim safeList As New List(Of PaymentMethodInfo)

        Try
            If source IsNot Nothing AndAlso source.Count > 0 Then

                For Each item As PaymentMethodInfo In source

                    ' Null entries are dropped here, so the rest of the control can mostly assume
                    ' non-null items in its list.
                    If item Is Nothing Then Continue For

                    Dim assignTo As String = ""

                    If item.AssignTo IsNot Nothing Then
                        assignTo = item.AssignTo.Trim()
                    End If

                    ' In credit-customer mode, methods whose trimmed AssignTo is exactly
                    ' "Customer" or "L_Customer" are left out. The comparison is case-sensitive,
                    ' so "customer" would still be kept.
                    If creditCustomerCollection AndAlso _
                       (assignTo = "Customer" OrElse assignTo = "L_Customer") Then
                        Continue For
                    End If

                    ' Copies field by field so the caller's objects are not altered by the
                    ' defaults applied below.
                    Dim cloneItem As New PaymentMethodInfo()

                    cloneItem.ChargePerc = item.ChargePerc
                    cloneItem.Code = item.Code
                    cloneItem.Name = item.Name
                    ' Zero or negative rates become 1. For example, a Rate of 0 is stored as 1 and
                    ' shows as "Rate: 1" when ShowRate is on.
                    cloneItem.Rate = If(item.Rate > 0D, item.Rate, 1D)
                    cloneItem.TranType = item.TranType
                    cloneItem.AssignTo = item.AssignTo
                    cloneItem.Img = item.Img
                    cloneItem.AccRef = item.AccRef
                    cloneItem.PayType = item.PayType
                    ' Zero or negative digit counts fall back to the caller's default. A CurrDigit
                    ' of 0 with the default 3 is stored as 3.
                    cloneItem.CurrDigit = If(item.CurrDigit > 0, item.CurrDigit, defaultCurrencyDecimal)
                    cloneItem.RequireCardRef = item.RequireCardRef
                    cloneItem.Icon = item.Icon

                    safeList.Add(cloneItem)

                Next

            End If

            ' Goes through the property setter, which copies the list again, empties the image
            ' cache, clears selection and hover, returns to the first page and rebuilds the page
            ' cache.
            Me.PaymentMethods = safeList

            Return safeList.Count > 0

        Catch ex As Exception
            ' Errors here reach the user as a dialog, while the other members only write to the
            ' event log through LogError.
            Code.MsgBox("LoadPaymentMethods failed: " & ex.Message, "LoadPaymentMethods", Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Raised after _selectedCode is stored and a repaint is requested, so a handler that reads
    ''' SelectedPaymentMethod already sees the new choice.
    ''' </summary>
    Public Event SelectedPayment As EventHandler(Of PaymentMethodSelectedEventArgs)

    ''' <summary>
    ''' Carries the clicked or chosen item itself, not a copy, so handlers get the same instance
    ''' that is held in the control's list.
    ''' </summary>
    Public Class PaymentMethodSelectedEventArgs
        Inherits EventArgs
        Public ReadOnly Property PaymentMethod As PaymentMethodInfo
        Public Sub New(item As PaymentMethodInfo)
            PaymentMethod = item
        End Sub
    End Class

    ''' <summary>
    ''' The control's own list. The PaymentMethods setter always puts a fresh copy here, so
    ''' ClearData can empty it without touching the caller's list.
    ''' </summary>
    Private _paymentMethods As List(Of PaymentMethodInfo)
    Private _pageIndex As Integer = 0
    Private _columns As Integer = 3
    Private _rows As Integer = 2
    Private _cardSpacing As Integer = 3
    Private _footerHeight As Integer = 42
    Private _cornerRadius As Integer = 6
    Private _showFooter As Boolean = True
    Private _showCode As Boolean = False
    Private _showRate As Boolean = False
    ''' <summary>
    ''' Selection and hover are kept as trimmed code text, not item references. Every item whose
    ''' code matches case-insensitively is drawn as selected or hovered.
    ''' </summary>
    Private _selectedCode As String = String.Empty
    Private _hoveredCode As String = String.Empty

    ''' <summary>
    ''' Smallest card size in pixels that GetEffectiveGridSize allows. It cuts the column or row
    ''' count rather than shrink cards below these sizes.
    ''' </summary>
    Private Const MinimumCardWidth As Integer = 140
    Private Const MinimumCardHeight As Integer = 142

    ''' <summary>
    ''' _pageItems and _itemRects are parallel: entry i of _itemRects is the on-screen rectangle of
    ''' entry i of _pageItems. The mouse handlers depend on this pairing.
    ''' </summary>
    Private ReadOnly _pageItems As New List(Of PaymentMethodInfo)()
    ''' <summary>
    ''' Filled only during DrawCards. Between a RefreshView and the next paint it is empty, so
    ''' clicks in that window hit no card.
    ''' </summary>
    Private ReadOnly _itemRects As New List(Of Rectangle)()
    ''' <summary>
    ''' Holds bitmap copies owned by the control, keyed case-insensitively by code. They are
    ''' disposed in ClearImageCache.
    ''' </summary>
    Private ReadOnly _imageCache As New Dictionary(Of String, Bitmap)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Footer hit areas, set by DrawFooter during paint and reset by BuildPageCache. Until the next
    ''' paint they are empty, so footer clicks do nothing.
    ''' </summary>
    Private _prevRect As Rectangle = Rectangle.Empty
    Private _nextRect As Rectangle = Rectangle.Empty
    Private _pageTextRect As Rectangle = Rectangle.Empty

    ''' <summary>
    ''' Turns on owner painting with double buffering and repaint on resize. Selectable plus TabStop
    ''' let OnMouseDown move focus to the control.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.Selectable, True)
        Me.DoubleBuffered = True
        Me.BackColor = Color.White
        Me.ForeColor = Color.Black
        Me.Font = New Font("Segoe UI", 10.0F, FontStyle.Regular, GraphicsUnit.Point)
        Me.TabStop = True
        _paymentMethods = New List(Of PaymentMethodInfo)()
    End Sub

    ''' <summary>
    ''' Hidden from designer serialisation, so the list is supplied at run time only.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property PaymentMethods As List(Of PaymentMethodInfo)
        Get
            Return _paymentMethods
        End Get
        Set(value As List(Of PaymentMethodInfo))
            Try
                ' The old bitmaps are disposed before the list changes, because cache keys are
                ' codes and a new list may reuse a code with a different image.
                ClearImageCache()
                If value Is Nothing Then
                    _paymentMethods = New List(Of PaymentMethodInfo)()
                Else
                    ' Copies the list, so later changes to the caller's list do not reach the grid
                    ' without another assignment.
                    _paymentMethods = New List(Of PaymentMethodInfo)(value)
                End If
                _selectedCode = String.Empty
                _hoveredCode = String.Empty
                _pageIndex = 0
                RefreshView()
            Catch ex As Exception
                LogError("PaymentMethods.Set", ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' An upper bound only. The columns actually drawn can be fewer when the width cannot fit this
    ''' many cards of MinimumCardWidth.
    ''' </summary>
    <DefaultValue(3)>
    Public Property ColumnsCount As Integer
        Get
            Return _columns
        End Get
        Set(value As Integer)
            Try
                ' Zero or negative counts become 1. Setting the current value returns early
                ' without a repaint.
                If value <= 0 Then value = 1
                If _columns = value Then Exit Property
                _columns = value
                ' Clamps before RefreshView, because a new grid size changes ItemsPerPage and so
                ' PageCount. BuildPageCache also clamps again.
                NormalizePageIndex()
                RefreshView()
            Catch ex As Exception
                LogError("ColumnsCount.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(2)>
    Public Property RowsCount As Integer
        Get
            Return _rows
        End Get
        Set(value As Integer)
            Try
                If value <= 0 Then value = 1
                If _rows = value Then Exit Property
                _rows = value
                NormalizePageIndex()
                RefreshView()
            Catch ex As Exception
                LogError("RowsCount.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(3)>
    Public Property CardSpacing As Integer
        Get
            Return _cardSpacing
        End Get
        Set(value As Integer)
            Try
                ' Spacing is kept at 1 or more. It feeds both the grid fit in GetEffectiveGridSize
                ' and the card layout in DrawCards.
                If value < 1 Then value = 1
                _cardSpacing = value
                RefreshView()
            Catch ex As Exception
                LogError("CardSpacing.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(42)>
    Public Property FooterHeight As Integer
        Get
            Return _footerHeight
        End Get
        Set(value As Integer)
            Try
                ' At the 28 minimum, DrawFooter gives the buttons a height of 20 (28 - 8).
                If value < 28 Then value = 28
                _footerHeight = value
                RefreshView()
            Catch ex As Exception
                LogError("FooterHeight.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(6)>
    Public Property CornerRadius As Integer
        Get
            Return _cornerRadius
        End Get
        Set(value As Integer)
            Try
                ' A radius of 0 makes CreateRoundedRectanglePath return a plain rectangle.
                If value < 0 Then value = 0
                _cornerRadius = value
                RefreshView()
            Catch ex As Exception
                LogError("CornerRadius.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowFooter As Boolean
        Get
            Return _showFooter
        End Get
        Set(value As Boolean)
            Try
                _showFooter = value
                RefreshView()
            Catch ex As Exception
                LogError("ShowFooter.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ShowCode As Boolean
        Get
            Return _showCode
        End Get
        Set(value As Boolean)
            Try
                _showCode = value
                RefreshView()
            Catch ex As Exception
                LogError("ShowCode.Set", ex)
            End Try
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ShowRate As Boolean
        Get
            Return _showRate
        End Get
        Set(value As Boolean)
            Try
                _showRate = value
                RefreshView()
            Catch ex As Exception
                LogError("ShowRate.Set", ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Based on the effective grid, so it changes with the control's size. For example, a 3x2
    ''' request in a client area that fits only 2x2 gives 4.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property ItemsPerPage As Integer
        Get
            Dim cols As Integer, rowCount As Integer
            GetEffectiveGridSize(cols, rowCount)
            Return Math.Max(1, cols * rowCount)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property PageCount As Integer
        Get
            Try
                If _paymentMethods Is Nothing OrElse _paymentMethods.Count = 0 Then Return 0
                ' Rounds up. For example, 7 methods at 6 per page gives Ceiling(7 / 6.0) = 2
                ' pages. An empty list gives 0.
                Return CInt(Math.Ceiling(_paymentMethods.Count / CDbl(ItemsPerPage)))
            Catch ex As Exception
                LogError("PageCount.Get", ex)
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Zero-based. Out-of-range values are clamped, not rejected; for example, 9 with 2 pages
    ''' becomes 1.
    ''' </summary>
    <Browsable(False)>
    Public Property PageIndex As Integer
        Get
            Return _pageIndex
        End Get
        Set(value As Integer)
            Try
                _pageIndex = value
                NormalizePageIndex()
                RefreshView()
            Catch ex As Exception
                LogError("PageIndex.Set", ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Looks up the stored code in the full list, so the result can be an item on a page that is
    ''' not currently shown.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedPaymentMethod As PaymentMethodInfo
        Get
            Try
                If String.IsNullOrWhiteSpace(_selectedCode) Then Return Nothing
                Return FindPaymentMethod(_selectedCode)
            Catch ex As Exception
                LogError("SelectedPaymentMethod.Get", ex)
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the page slice, then invalidates. Card rectangles are recomputed in the following
    ''' paint, not here.
    ''' </summary>
    Public Sub RefreshView()
        Try
            BuildPageCache()
            Invalidate()
        Catch ex As Exception
            LogError("RefreshView", ex)
        End Try
    End Sub

    Public Sub NextPage()
        Try
            ' Does nothing on the last page or when there are 0 or 1 pages. The footer's Next
            ' button relies on this.
            If PageCount <= 1 Then Exit Sub
            If _pageIndex < PageCount - 1 Then
                _pageIndex += 1
                RefreshView()
            End If
        Catch ex As Exception
            LogError("NextPage", ex)
        End Try
    End Sub

    Public Sub PreviousPage()
        Try
            If PageCount <= 1 Then Exit Sub
            If _pageIndex > 0 Then
                _pageIndex -= 1
                RefreshView()
            End If
        Catch ex As Exception
            LogError("PreviousPage", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same clamping as the PageIndex setter. For example, -3 becomes 0.
    ''' </summary>
    Public Sub GoToPage(pageNo As Integer)
        Try
            _pageIndex = pageNo
            NormalizePageIndex()
            RefreshView()
        Catch ex As Exception
            LogError("GoToPage", ex)
        End Try
    End Sub

    Public Function FindPaymentMethod(code As String) As PaymentMethodInfo
        Try
            If String.IsNullOrWhiteSpace(code) Then Return Nothing
            If _paymentMethods Is Nothing OrElse _paymentMethods.Count = 0 Then Return Nothing
            ' Both sides are trimmed and compared case-insensitively, and the first match in list
            ' order wins when codes repeat.
            Return _paymentMethods.Find(Function(x) x IsNot Nothing AndAlso String.Equals(SafeText(x.Code), SafeText(code), StringComparison.OrdinalIgnoreCase))
        Catch ex As Exception
            LogError("FindPaymentMethod", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Empties the control's own copy of the list and the page caches directly. It does not
    ''' rebuild, so the next paint draws an empty grid and a "0 / 0" footer.
    ''' </summary>
    Public Sub ClearData()
        Try
            _selectedCode = String.Empty
            _hoveredCode = String.Empty
            _pageIndex = 0
            If _paymentMethods IsNot Nothing Then _paymentMethods.Clear()
            _pageItems.Clear()
            _itemRects.Clear()
            ClearImageCache()
            Invalidate()
        Catch ex As Exception
            LogError("ClearData", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps _pageIndex in 0..PageCount-1, or at 0 when there are no pages. For example, 13 items
    ''' on page index 3 of a 2x2 grid become index 2 after the grid grows to 3x2 (3 pages).
    ''' </summary>
    Private Sub NormalizePageIndex()
        Dim pages As Integer = PageCount
        If pages <= 0 Then
            _pageIndex = 0
            Exit Sub
        End If
        If _pageIndex < 0 Then _pageIndex = 0
        If _pageIndex > pages - 1 Then _pageIndex = pages - 1
    End Sub

    ''' <summary>
    ''' Clears every cache that depends on the last paint, then takes the current page's slice of
    ''' the full list into _pageItems.
    ''' </summary>
    Private Sub BuildPageCache()
        Try
            _pageItems.Clear()
            _itemRects.Clear()
            _prevRect = Rectangle.Empty
            _nextRect = Rectangle.Empty
            _pageTextRect = Rectangle.Empty

            NormalizePageIndex()
            If _paymentMethods Is Nothing OrElse _paymentMethods.Count = 0 Then Exit Sub

            ' For example, page index 1 with 6 per page and 7 items gives startIndex 6 and
            ' endIndex Min(12, 7) = 7, so one item.
            Dim startIndex As Integer = _pageIndex * ItemsPerPage
            Dim endIndex As Integer = Math.Min(startIndex + ItemsPerPage, _paymentMethods.Count)
            For i As Integer = startIndex To endIndex - 1
                _pageItems.Add(_paymentMethods(i))
            Next
        Catch ex As Exception
            LogError("BuildPageCache", ex)
        End Try
    End Sub

#Region "Painting"

    ''' <summary>
    ''' Cards are drawn before the footer, so the footer background covers anything that reaches
    ''' into its band.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Try
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
            e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            e.Graphics.Clear(Me.BackColor)
            DrawCards(e.Graphics)
            DrawFooter(e.Graphics)
        Catch ex As Exception
            LogError("OnPaint", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the content area into equal cells and gives leftover pixels, one each, to the first
    ''' columns and rows. It stops once the page's items run out, so a short last page leaves
    ''' trailing cells blank with no rectangle recorded.
    ''' </summary>
    Private Sub DrawCards(g As Graphics)
        Try
            _itemRects.Clear()
            Dim contentRect As Rectangle = GetContentRectangle()
            If contentRect.Width <= 0 OrElse contentRect.Height <= 0 Then Exit Sub

            Dim cols As Integer, rowCount As Integer
            GetEffectiveGridSize(cols, rowCount)
            If cols <= 0 OrElse rowCount <= 0 Then Exit Sub

            Dim totalSpacingWidth As Integer = (cols - 1) * _cardSpacing
            Dim totalSpacingHeight As Integer = (rowCount - 1) * _cardSpacing

            Dim availableWidth As Integer = contentRect.Width - totalSpacingWidth
            Dim availableHeight As Integer = contentRect.Height - totalSpacingHeight

            ' For example, a content width of 445 with 3 columns and spacing 3 gives 439 available
            ' pixels: cards of 146 and a remainder of 1. The first column is 147 wide.
            Dim cardWidth As Integer = availableWidth \ cols
            Dim cardHeight As Integer = availableHeight \ rowCount
            Dim extraWidth As Integer = availableWidth Mod cols
            Dim extraHeight As Integer = availableHeight Mod rowCount

            ' Cells of 8 pixels or less draw nothing and record no rectangles, so nothing can be
            ' clicked either.
            If cardWidth <= 8 OrElse cardHeight <= 8 Then Exit Sub

            Dim index As Integer = 0
            Dim currentY As Integer = contentRect.Y
            For r As Integer = 0 To rowCount - 1
                Dim thisHeight As Integer = cardHeight + If(r < extraHeight, 1, 0)
                Dim currentX As Integer = contentRect.X

                For c As Integer = 0 To cols - 1
                    ' The inner check ends the row early. The outer check below stops new rows
                    ' from starting after the last item.
                    If index >= _pageItems.Count Then Exit For

                    Dim thisWidth As Integer = cardWidth + If(c < extraWidth, 1, 0)
                    Dim cardRect As New Rectangle(currentX, currentY, thisWidth, thisHeight)
                    _itemRects.Add(cardRect)
                    DrawPaymentCard(g, cardRect, _pageItems(index))

                    index += 1
                    currentX += thisWidth + _cardSpacing
                Next

                If index >= _pageItems.Count Then Exit For
                currentY += thisHeight + _cardSpacing
            Next
        Catch ex As Exception
            LogError("DrawCards", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the requested grid and reduces each dimension to what fits at the minimum card size,
    ''' but never below 1.
    ''' </summary>
    Private Sub GetEffectiveGridSize(ByRef columns As Integer, ByRef rows As Integer)
        Dim contentRect As Rectangle = GetContentRectangle()

        columns = Math.Max(1, _columns)
        rows = Math.Max(1, _rows)

        If contentRect.Width > 0 Then
            ' For example, a content width of 444 with spacing 3 gives (444 + 3) \ (140 + 3) = 3
            ' columns. Adding the spacing once accounts for there being one fewer gap than cards.
            Dim maxColumns As Integer = Math.Max(1, (contentRect.Width + _cardSpacing) \ (MinimumCardWidth + _cardSpacing))
            columns = Math.Min(columns, maxColumns)
        End If

        If contentRect.Height > 0 Then
            ' For example, a client height of 350 with a 42-pixel footer gives content height 302,
            ' and (302 + 3) \ 145 = 2 rows.
            Dim maxRows As Integer = Math.Max(1, (contentRect.Height + _cardSpacing) \ (MinimumCardHeight + _cardSpacing))
            rows = Math.Min(rows, maxRows)
        End If
    End Sub

    ''' <summary>
    ''' Returns the largest size from maxSize down to minSize, in 0.5-point steps, at which the
    ''' wrapped text fits rect. The caller owns and must dispose the returned font. An empty rect or
    ''' any error gives minSize, and blank text gives maxSize.
    ''' </summary>
    Private Function CreateBestFitFont(g As Graphics, _
                                       sampleText As String, _
                                       rect As Rectangle, _
                                       minSize As Single, _
                                       maxSize As Single, _
                                       style As FontStyle) As Font
        Try
            If rect.Width <= 0 OrElse rect.Height <= 0 Then
                Return New Font(Me.Font.FontFamily, minSize, style, GraphicsUnit.Point)
            End If

            If String.IsNullOrWhiteSpace(sampleText) Then
                Return New Font(Me.Font.FontFamily, maxSize, style, GraphicsUnit.Point)
            End If

            ' From 12 to 8.5 this tries 8 sizes: 12, 11.5, and so on down to 8.5.
            For sizeValue As Single = maxSize To minSize Step -0.5F
                Dim testFont As New Font(Me.Font.FontFamily, sizeValue, style, GraphicsUnit.Point)
                Dim measured As Size = TextRenderer.MeasureText(g, _
                                                               sampleText, _
                                                               testFont, _
                                                               New Size(rect.Width, rect.Height), _
                                                               TextFormatFlags.WordBreak Or _
                                                               TextFormatFlags.HorizontalCenter Or _
                                                               TextFormatFlags.VerticalCenter Or _
                                                               TextFormatFlags.EndEllipsis)

                If measured.Width <= rect.Width AndAlso measured.Height <= rect.Height Then
                    Return testFont
                End If

                ' Fonts that do not fit are disposed at once. Only the font that is returned
                ' survives the loop.
                testFont.Dispose()
            Next

            Return New Font(Me.Font.FontFamily, minSize, style, GraphicsUnit.Point)

        Catch
            Return New Font(Me.Font.FontFamily, minSize, style, GraphicsUnit.Point)
        End Try
    End Function

    ''' <summary>
    ''' Paints one card: a rounded background whose colours depend on selection and hover, an image
    ''' or initials badge, then the name, the optional code, and an info line. Vertical space is
    ''' split between image and title in proportion to the card height.
    ''' </summary>
    Private Sub DrawPaymentCard(g As Graphics, cardRect As Rectangle, item As PaymentMethodInfo)
        Dim isSelected As Boolean = _selectedCode <> String.Empty AndAlso String.Equals(_selectedCode, SafeText(item.Code), StringComparison.OrdinalIgnoreCase)
        Dim isHovered As Boolean = _hoveredCode <> String.Empty AndAlso String.Equals(_hoveredCode, SafeText(item.Code), StringComparison.OrdinalIgnoreCase)

        Dim borderColor As Color = Color.White
        Dim fillColor As Color = Color.FromArgb(210, 216, 224)
        Dim borderWidth As Single = 1.0F

        If isSelected Then
            borderColor = Color.FromArgb(236, 244, 252)
            fillColor = Color.FromArgb(114, 144, 170)
            borderWidth = 1.8F
        ElseIf isHovered Then
            borderColor = Color.FromArgb(248, 251, 253)
            fillColor = Color.FromArgb(182, 192, 202)
            borderWidth = 1.0F
        End If

        ' The brush fills with the colour held in borderColor and the pen outlines with fillColor.
        ' For the default state that is a white card with a grey-blue outline.
        Using path As GraphicsPath = CreateRoundedRectanglePath(cardRect, _cornerRadius)
            Using brush As New SolidBrush(borderColor)
                Using pen As New Pen(fillColor, borderWidth)
                    g.FillPath(brush, path)
                    g.DrawPath(pen, path)
                End Using
            End Using
        End Using

        ' Selected cards also get a 4-pixel accent strip down their left edge.
        If isSelected Then
            Dim strip As New Rectangle(cardRect.X, cardRect.Y, 4, cardRect.Height)
            Using stripBrush As New SolidBrush(Color.FromArgb(160, 183, 202))
                g.FillRectangle(stripBrush, strip)
            End Using
        End If

        ' This text is built only to size smallFont and to reserve the 18-pixel info row.
        ' DrawItemText builds its own copy by the same rules, so the two must stay in step.
        Dim infoText As String = String.Empty
        If _showRate Then
            infoText = "Rate: " & item.Rate.ToString("0.###")
        End If

        If item.RequireCardRef Then
            If infoText <> String.Empty Then infoText &= "   "
            infoText &= "Card Ref"
        End If

        If item.ChargePerc > 0 Then
            If infoText <> String.Empty Then infoText &= "   "
            infoText &= "Charge " & item.ChargePerc.ToString("0.##") & "%"
        End If

        ' Pads 10 pixels left and right and 8 top and bottom. When ShowCode is on, a 16-pixel code
        ' row plus a 2-pixel gap is taken from the top.
        Dim inner As Rectangle = Rectangle.Inflate(cardRect, -10, -8)
        Dim topLabelHeight As Integer = If(_showCode, 16, 0)
        Dim infoHeight As Integer = If(infoText = String.Empty, 0, 18)

        Dim contentTop As Integer = inner.Top + topLabelHeight + If(topLabelHeight > 0, 2, 0)
        Dim contentHeight As Integer = Math.Max(1, inner.Bottom - contentTop)

        ' Image height is 38% of the content height, clamped to 34..68, and title height is 25%,
        ' clamped to 32..48. At the minimum card height of 142 the inner height is 126, which
        ' gives an image of 48 and a title of 32.
        Dim desiredImageHeight As Integer = Math.Min(68, Math.Max(34, CInt(contentHeight * 0.38F)))
        Dim desiredTitleHeight As Integer = Math.Min(48, Math.Max(32, CInt(contentHeight * 0.25F)))

        Dim totalContentHeight As Integer = desiredImageHeight + 4 + desiredTitleHeight + If(infoHeight > 0, infoHeight + 2, 0)

        ' When the parts overflow, only the image shrinks, and not below 28. For example, a
        ' content height of 80 with an info line gives 34 + 4 + 32 + 20 = 90, so the image drops
        ' to 28. The total of 84 still overflows and then starts at the top.
        If totalContentHeight > contentHeight Then
            desiredImageHeight = Math.Max(28, desiredImageHeight - (totalContentHeight - contentHeight))
            totalContentHeight = desiredImageHeight + 4 + desiredTitleHeight + If(infoHeight > 0, infoHeight + 2, 0)
        End If

        ' Centres the block vertically. In the 126-pixel example with an info line, the total is
        ' 104 and the block starts 11 pixels down.
        Dim startY As Integer = contentTop + Math.Max(0, (contentHeight - totalContentHeight) \ 2)

        Dim imageRect As New Rectangle(inner.X + 6, _
                                       startY, _
                                       Math.Max(1, inner.Width - 12), _
                                       desiredImageHeight)

        Dim titleRect As New Rectangle(inner.X + 3, _
                                       imageRect.Bottom + 4, _
                                       Math.Max(1, inner.Width - 6), _
                                       desiredTitleHeight)

        Dim codeRect As New Rectangle(inner.X + 3, _
                                      inner.Top, _
                                      Math.Max(1, inner.Width - 6), _
                                      topLabelHeight)

        Dim infoRect As New Rectangle(inner.X + 3, _
                                      titleRect.Bottom + 2, _
                                      Math.Max(1, inner.Width - 6), _
                                      infoHeight)

        DrawItemImage(g, item, imageRect)

        Dim maxTitleSize As Single = 12.0F
        Dim maxCodeSize As Single = 8.5F
        Dim maxSmallSize As Single = 8.5F

        ' Each font is fitted to its own rectangle and disposed once the text is drawn. The code
        ' and info fonts are still created when their rows have height 0, and then come back at
        ' minSize.
        Using titleFont As Font = CreateBestFitFont(g, _
                                                    SafeText(item.Name), _
                                                    titleRect, _
                                                    8.5F, _
                                                    maxTitleSize, _
                                                    FontStyle.Bold)
            Using codeFont As Font = CreateBestFitFont(g, _
                                                       SafeText(item.Code), _
                                                       codeRect, _
                                                       7.0F, _
                                                       maxCodeSize, _
                                                       FontStyle.Regular)
                Using smallFont As Font = CreateBestFitFont(g, _
                                                            infoText, _
                                                            infoRect, _
                                                            7.0F, _
                                                            maxSmallSize, _
                                                            FontStyle.Regular)
                    DrawItemText(g, item, titleRect, codeRect, infoRect, titleFont, codeFont, smallFont)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Draws the cached bitmap scaled to 78% of the slot. Without a bitmap, it draws a light circle
    ''' of at most 64 pixels with initials from GetInitials.
    ''' </summary>
    Private Sub DrawItemImage(g As Graphics, item As PaymentMethodInfo, imageRect As Rectangle)
        Try
            Dim bmp As Bitmap = GetCachedImage(item)

            If bmp IsNot Nothing Then
                ' Scaling keeps the aspect ratio and can enlarge small images as well as shrink
                ' large ones.
                Dim drawRect As Rectangle = FitImageRect(imageRect, bmp.Size, 0.78F)
                g.DrawImage(bmp, drawRect)
            Else
                ' The circle is the largest square that fits the slot, capped at 64 and centred in
                ' both directions.
                Dim circleSize As Integer = Math.Min(imageRect.Width, imageRect.Height)
                circleSize = Math.Min(circleSize, 64)
                Dim circleRect As New Rectangle(imageRect.X + (imageRect.Width - circleSize) \ 2, _
                                                imageRect.Y + (imageRect.Height - circleSize) \ 2, _
                                                circleSize, _
                                                circleSize)

                Using fill As New SolidBrush(Color.FromArgb(240, 242, 246))
                    Using textBrush As New SolidBrush(Color.FromArgb(70, 70, 70))
                        Using initialsFont As New Font(Me.Font.FontFamily, 18, FontStyle.Bold, GraphicsUnit.Point)
                            g.FillEllipse(fill, circleRect)

                            Dim initials As String = GetInitials(item.Name, item.Code)
                            Dim sf As New StringFormat()
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center
                            g.DrawString(initials, initialsFont, textBrush, circleRect, sf)
                            sf.Dispose()
                            initialsFont.Dispose()
                        End Using
                    End Using
                End Using
            End If

        Catch ex As Exception
            LogError("DrawItemImage", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the centred, ellipsis-trimmed name. When ShowCode is on, it draws the code
    ''' right-aligned on one line in the top row, and it draws the info line when there is any. The
    ''' fonts are owned by the caller.
    ''' </summary>
    Private Sub DrawItemText(g As Graphics, _
                             item As PaymentMethodInfo, _
                             titleRect As Rectangle, _
                             codeRect As Rectangle, _
                             infoRect As Rectangle, _
                             titleFont As Font, _
                             codeFont As Font, _
                             smallFont As Font)

        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.FormatFlags = StringFormatFlags.LineLimit

        Try
            Using titleBrush As New SolidBrush(Color.FromArgb(35, 35, 35))
                Using codeBrush As New SolidBrush(Color.FromArgb(150, 156, 164))
                    Using smallBrush As New SolidBrush(Color.FromArgb(92, 98, 106))

                        ' Name
                        g.DrawString(SafeText(item.Name), titleFont, titleBrush, titleRect, sf)

                        ' Code
                        If _showCode Then
                            ' The code uses its own format so it stays on one line at the top
                            ' right, while the name wraps and centres.
                            Dim codeSf As New StringFormat()
                            codeSf.Alignment = StringAlignment.Far
                            codeSf.LineAlignment = StringAlignment.Near
                            codeSf.Trimming = StringTrimming.EllipsisCharacter
                            codeSf.FormatFlags = StringFormatFlags.NoWrap

                            g.DrawString(SafeText(item.Code), codeFont, codeBrush, codeRect, codeSf)
                            codeSf.Dispose()
                        End If

                        ' Small info line
                        Dim infoText As String = String.Empty
                        ' The info text joins Rate (when ShowRate is on), "Card Ref" and "Charge
                        ' n%" with three spaces. For example, a rate of 1.5, a card reference and
                        ' a 2.5 charge give "Rate: 1.5   Card Ref   Charge 2.5%".
                        If _showRate Then
                            infoText = "Rate: " & item.Rate.ToString("0.###")
                        End If

                        If item.RequireCardRef Then
                            If infoText <> String.Empty Then infoText &= "   "
                            infoText &= "Card Ref"
                        End If

                        If item.ChargePerc > 0 Then
                            If infoText <> String.Empty Then infoText &= "   "
                            infoText &= "Charge " & item.ChargePerc.ToString("0.##") & "%"
                        End If

                        If infoText <> String.Empty Then
                            g.DrawString(infoText, smallFont, smallBrush, infoRect, sf)
                        End If

                    End Using
                End Using
            End Using
        Finally
            sf.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Paints the footer band and stores the Previous, Next and page-text rectangles that
    ''' OnMouseDown hit-tests. When ShowFooter is off, the band is not painted and the stored
    ''' rectangles stay as BuildPageCache left them.
    ''' </summary>
    Private Sub DrawFooter(g As Graphics)
        Try
            If Not _showFooter Then Exit Sub

            Dim footerRect As Rectangle = GetFooterRectangle()
            If footerRect.Height <= 0 Then Exit Sub

            Using bg As New SolidBrush(Color.FromArgb(242, 245, 248))
                Using pen As New Pen(Color.FromArgb(220, 224, 229), 1.0F)
                    g.FillRectangle(bg, footerRect)
                    g.DrawLine(pen, footerRect.X, footerRect.Y, footerRect.Right, footerRect.Y)
                End Using
            End Using

            Dim buttonWidth As Integer = 92
            ' The buttons are 92 wide and at most 30 high, with 4 pixels of padding above and
            ' below at smaller footer heights, and they are centred vertically. At height 42 they
            ' are 30 high, 6 pixels down.
            Dim buttonHeight As Integer = Math.Min(30, footerRect.Height - 8)
            Dim buttonY As Integer = footerRect.Y + (footerRect.Height - buttonHeight) \ 2

            _prevRect = New Rectangle(footerRect.X + 6, buttonY, buttonWidth, buttonHeight)
            _nextRect = New Rectangle(footerRect.Right - buttonWidth - 6, buttonY, buttonWidth, buttonHeight)
            ' The page text fills the space between the buttons. For example, a footer 444 wide
            ' places Previous at x 9 and Next at x 349, leaving a text area of 444 - (92 + 92 +
            ' 24) = 236 starting at x 107.
            _pageTextRect = New Rectangle(_prevRect.Right + 6, _
                                          buttonY, _
                                          footerRect.Width - (_prevRect.Width + _nextRect.Width + 24), _
                                          buttonHeight)

            DrawFooterButton(g, _prevRect, "Previous", _pageIndex > 0)
            ' With 0 pages, 0 < -1 is false, so both buttons draw as disabled. Page text is
            ' one-based, as in "2 / 3".
            DrawFooterButton(g, _nextRect, "Next", _pageIndex < PageCount - 1)

            Dim pageText As String
            If PageCount <= 0 Then
                pageText = "0 / 0"
            Else
                pageText = (_pageIndex + 1).ToString() & " / " & PageCount.ToString()
            End If

            Using pageFont As New Font(Me.Font.FontFamily, Math.Max(9.0F, Me.Font.Size), FontStyle.Bold)
                Using pageBrush As New SolidBrush(Color.FromArgb(60, 60, 60))
                    Dim sf As New StringFormat()
                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString(pageText, pageFont, pageBrush, _pageTextRect, sf)
                    sf.Dispose()
                End Using
            End Using

        Catch ex As Exception
            LogError("DrawFooter", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a rounded pill with radius 6. Disabled buttons get lighter fill, border and text, but
    ''' they are still clickable; PreviousPage and NextPage ignore clicks at the ends.
    ''' </summary>
    Private Sub DrawFooterButton(g As Graphics, _
                                 rect As Rectangle, _
                                 caption As String, _
                                 isEnabled As Boolean)

        Dim backgroundColor As Color = If(isEnabled, Color.FromArgb(236, 240, 244), Color.FromArgb(240, 242, 245))
        Dim borderColor As Color = If(isEnabled, Color.FromArgb(210, 216, 222), Color.FromArgb(224, 228, 233))
        Dim textColor As Color = If(isEnabled, Color.FromArgb(68, 78, 90), Color.FromArgb(160, 166, 172))

        Using path As GraphicsPath = CreateRoundedRectanglePath(rect, 6)
            Using brush As New SolidBrush(backgroundColor)
                Using pen As New Pen(borderColor, 1.0F)
                    Using textBrush As New SolidBrush(textColor)
                        Using f As New Font(Me.Font.FontFamily, Math.Max(8.5F, Me.Font.Size - 0.5F), FontStyle.Bold)
                            g.FillPath(brush, path)
                            g.DrawPath(pen, path)

                            Dim sf As New StringFormat()
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center
                            g.DrawString(caption, f, textBrush, rect, sf)
                            sf.Dispose()
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

#End Region

#Region "Mouse"

    ''' <summary>
    ''' Finds the card under the pointer from the rectangles of the last paint and repaints only
    ''' when the hovered code changes. Moving between two cards with the same code does not repaint.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        Try
            MyBase.OnMouseMove(e)
            Dim newHovered As String = String.Empty

            For i As Integer = 0 To _itemRects.Count - 1
                If _itemRects(i).Contains(e.Location) Then
                    If i < _pageItems.Count AndAlso _pageItems(i) IsNot Nothing Then
                        newHovered = SafeText(_pageItems(i).Code)
                    End If
                    Exit For
                End If
            Next

            If Not String.Equals(_hoveredCode, newHovered, StringComparison.OrdinalIgnoreCase) Then
                _hoveredCode = newHovered
                Invalidate()
            End If
        Catch ex As Exception
            LogError("OnMouseMove", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears hover when the pointer leaves, so no card stays highlighted.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        Try
            MyBase.OnMouseLeave(e)
            If _hoveredCode <> String.Empty Then
                _hoveredCode = String.Empty
                Invalidate()
            End If
        Catch ex As Exception
            LogError("OnMouseLeave", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles left clicks only. Footer buttons are checked first, then cards. A card hit stores
    ''' its code, requests a repaint and raises SelectedPayment. Clicks on empty space change
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        Try
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            ' Takes focus so keyboard handling on the control can follow a click.
            Me.Focus()

            ' Checked before the cards, because a stale rectangle from a previous paint could
            ' otherwise compete with a card at the same point.
            If _showFooter Then
                If _prevRect.Contains(e.Location) Then
                    PreviousPage()
                    Exit Sub
                End If

                If _nextRect.Contains(e.Location) Then
                    NextPage()
                    Exit Sub
                End If
            End If

            ' The index into _itemRects is used directly as the index into _pageItems, which holds
            ' because DrawCards adds rectangles in page order.
            For i As Integer = 0 To _itemRects.Count - 1
                If _itemRects(i).Contains(e.Location) Then
                    If i < _pageItems.Count Then
                        Dim item As PaymentMethodInfo = _pageItems(i)
                        If item IsNot Nothing Then
                            _selectedCode = SafeText(item.Code)
                            Invalidate()
                            RaiseEvent SelectedPayment(Me, New PaymentMethodSelectedEventArgs(item))
                        End If
                    End If
                    Exit Sub
                End If
            Next

        Catch ex As Exception
            LogError("OnMouseDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Selects by zero-based position on the current page, as if that card were clicked. It returns
    ''' False for a negative or too-large index, an empty page or a null entry. It checks against
    ''' _pageItems, not the drawn rectangles.
    ''' </summary>
    Public Function SelectVisibleItemByNumber(number As Integer) As Boolean
        Try

            If number < 0 Then Return False

            If _pageItems Is Nothing OrElse _pageItems.Count = 0 Then Return False

            If number >= _pageItems.Count Then Return False

            Dim item As PaymentMethodInfo = _pageItems(number)
            If item Is Nothing Then Return False

            _selectedCode = item.Code
            Invalidate()
            RaiseEvent SelectedPayment(Me, New PaymentMethodSelectedEventArgs(item))
            Return True

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("SelectVisibleItemByNumber failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return False
        End Try
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' The card area is the client area inset by 3 pixels on each side, less the footer height when
    ''' the footer is shown. Its bottom edge meets the top of the footer rectangle.
    ''' </summary>
    Private Function GetContentRectangle() As Rectangle
        Dim footerOffset As Integer = If(_showFooter, _footerHeight, 0)
        Dim rect As New Rectangle(3, 3, Math.Max(0, Me.ClientSize.Width - 6), Math.Max(0, Me.ClientSize.Height - footerOffset - 6))
        Return rect
    End Function

    ''' <summary>
    ''' Returns a footer band of fixed height, 3 pixels in from the sides and bottom. Its top is the
    ''' same y as the bottom of the content rectangle.
    ''' </summary>
    Private Function GetFooterRectangle() As Rectangle
        If Not _showFooter Then Return Rectangle.Empty
        Return New Rectangle(3, Math.Max(0, Me.ClientSize.Height - _footerHeight - 3), Math.Max(0, Me.ClientSize.Width - 6), _footerHeight)
    End Function

    ''' <summary>
    ''' Returns the cached bitmap for an item, creating it on first use from Icon, or else from Img
    ''' as a byte array, Bitmap or Image. It returns Nothing when there is no usable image or
    ''' decoding fails. Callers must not dispose the result, because the cache owns it.
    ''' </summary>
    Private Function GetCachedImage(item As PaymentMethodInfo) As Bitmap
        Try
            If item Is Nothing Then Return Nothing

            Dim key As String = SafeText(item.Code)
            ' Items without a code get a key made of their list position after a control
            ' character, so two code-less items do not share one cache entry.
            If key = String.Empty Then key = ChrW(0) & _paymentMethods.IndexOf(item).ToString()

            ' Lookups are case-insensitive, so codes "CASH" and "cash" share one cached image.
            If _imageCache.ContainsKey(key) Then
                Return _imageCache(key)
            End If

            Dim bmp As Bitmap = Nothing

            If item.Icon IsNot Nothing Then
                bmp = New Bitmap(item.Icon)
            ElseIf item.Img IsNot Nothing Then
                If TypeOf item.Img Is Byte() Then
                    Dim bytes As Byte() = DirectCast(item.Img, Byte())
                    If bytes IsNot Nothing AndAlso bytes.Length > 0 Then
                        ' The decoded image is copied into a new Bitmap before the stream closes,
                        ' because an image read with Image.FromStream needs its stream to stay
                        ' open.
                        Using ms As New IO.MemoryStream(bytes)
                            Using img As Image = Image.FromStream(ms)
                                bmp = New Bitmap(img)
                            End Using
                        End Using
                    End If

                ElseIf TypeOf item.Img Is Bitmap Then
                    bmp = New Bitmap(DirectCast(item.Img, Bitmap))

                ElseIf TypeOf item.Img Is Image Then
                    bmp = New Bitmap(DirectCast(item.Img, Image))
                End If
            End If

            If bmp IsNot Nothing Then
                _imageCache(key) = bmp
            End If

            Return bmp

        Catch ex As Exception
            LogError("GetCachedImage", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Disposes every cached bitmap before emptying the cache, since the cache owns the copies made
    ''' in GetCachedImage.
    ''' </summary>
    Private Sub ClearImageCache()
        Try
            If _imageCache Is Nothing OrElse _imageCache.Count = 0 Then Exit Sub

            For Each kv In _imageCache
                If kv.Value IsNot Nothing Then kv.Value.Dispose()
            Next

            _imageCache.Clear()
        Catch ex As Exception
            LogError("ClearImageCache", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fits imgSize inside fillRatio of the container, keeping the aspect ratio, and centres it.
    ''' For example, a 114x48 slot at 0.78 allows 89x37, so a 64x64 image scales by 37/64 to 37x37
    ''' at offset (38, 5). A zero-sized image returns the whole container.
    ''' </summary>
    Private Function FitImageRect(container As Rectangle, imgSize As Size, fillRatio As Double) As Rectangle
        If imgSize.Width <= 0 OrElse imgSize.Height <= 0 Then Return container

        Dim maxW As Integer = CInt(container.Width * fillRatio)
        Dim maxH As Integer = CInt(container.Height * fillRatio)

        Dim scaleW As Double = maxW / imgSize.Width
        Dim scaleH As Double = maxH / imgSize.Height
        Dim scaleFactor As Double = Math.Min(scaleW, scaleH)

        Dim drawW As Integer = Math.Max(1, CInt(imgSize.Width * scaleFactor))
        Dim drawH As Integer = Math.Max(1, CInt(imgSize.Height * scaleFactor))

        Return New Rectangle(container.X + (container.Width - drawW) \ 2, _
                             container.Y + (container.Height - drawH) \ 2, _
                             drawW, _
                             drawH)
    End Function

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs, clockwise from the top-left corner, each
    ''' in a square of twice the radius. A radius of 6 uses 12x12 corner squares.
    ''' </summary>
    Private Function CreateRoundedRectanglePath(rect As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        If radius <= 0 Then
            path.AddRectangle(rect)
            Return path
        End If

        Dim d As Integer = radius * 2
        Dim r As New Rectangle(rect.X, rect.Y, d, d)

        path.AddArc(r, 180, 90)
        r.X = rect.Right - d
        path.AddArc(r, 270, 90)
        r.Y = rect.Bottom - d
        path.AddArc(r, 0, 90)
        r.X = rect.X
        path.AddArc(r, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Turns any value into trimmed text, with null giving an empty string. All code comparisons
    ''' and cache keys go through it.
    ''' </summary>
    Private Function SafeText(value As Object) As String
        If value Is Nothing Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Picks badge letters. Two words give their first letters ("Credit Card" gives "CC"). One word
    ''' gives up to two letters ("cash" gives "CA", "X" gives "X"). With no name it uses up to two
    ''' letters of the code, and "PM" when both are blank.
    ''' </summary>
    Private Function GetInitials(itemName As String, itemCode As String) As String
        Dim t As String = SafeText(itemName)

        If t <> String.Empty Then
            Dim parts() As String = t.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If parts.Length >= 2 Then
                Return parts(0).Substring(0, 1).ToUpperInvariant() & parts(1).Substring(0, 1).ToUpperInvariant()
            ElseIf parts.Length = 1 Then
                If parts(0).Length >= 2 Then
                    Return parts(0).Substring(0, 2).ToUpperInvariant()
                End If
                Return parts(0).ToUpperInvariant()
            End If
        End If

        Dim c As String = SafeText(itemCode)
        If c.Length >= 2 Then
            Return c.Substring(0, 2).ToUpperInvariant()
        ElseIf c.Length = 1 Then
            Return c.ToUpperInvariant()
        End If

        Return "PM"
    End Function

    ''' <summary>
    ''' Writes the failure to the event log under this control's type name. Failures of the logging
    ''' call itself are swallowed, so error paths in paint and mouse handlers cannot throw again.
    ''' </summary>
    Private Sub LogError(fn As String, ex As Exception)
        Try
            GreenTechEventViewer.GreenTechEvent.Message(fn & " failed: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A resize can change the effective grid and so PageCount. Rebuilding here clamps the page
    ''' index and re-slices the page before the repaint.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        Try
            MyBase.OnResize(e)
            RefreshView()
        Catch ex As Exception
            LogError("OnResize", ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Checks both DesignMode and the license usage mode, because DesignMode alone can read False
    ''' while the designer is constructing the control.
    ''' </summary>
    Private Function IsInDesignMode() As Boolean
        Return Me.DesignMode OrElse LicenseManager.UsageMode = LicenseUsageMode.Designtime
    End Function

    ''' <summary>
    ''' At run time only, loads the list held in Code.paymentMethods, with no customer filtering and
    ''' 3 as the fallback decimal count. An empty or missing list leaves the control empty.
    ''' </summary>
    Private Sub usr_paymentmethod_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            If IsInDesignMode() Then Exit Sub

            If Code.paymentMethods IsNot Nothing AndAlso Code.paymentMethods.Count > 0 Then
                LoadPaymentMethods(Code.paymentMethods, False, 3)
            End If

        Catch ex As Exception
            Code.MsgBox("usr_paymentmethod_Load failed: " & ex.Message, "usr_paymentmethod_Load", Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
