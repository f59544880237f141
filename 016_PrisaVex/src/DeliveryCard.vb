''' <summary>
''' Draws one delivery order card on top of the HeldBillCard background, header and text helpers.
''' The customer details go on the left of the body, and an amount badge and a driver button sit on
''' its right. Render works out the driver button's bounds on each pass, and DrawDriverButton stores
''' them in _driverButtonRect. Hit testing and hover tracking read that field, so they answer
''' against the last drawn position. Before the first Render the rectangle is empty and contains no
''' point. Mouse movement only updates the hover flag, which shows up in the next Render.
''' </summary>
Public Class DeliveryCard
    Inherits HeldBillCard

    Public Property DriverId As Integer
    Public Property DriverName As String

    Private _driverButtonRect As Rectangle
    Public ReadOnly Property DriverButtonRect As Rectangle
        Get
            Return _driverButtonRect
        End Get
    End Property

    ''' <summary>
    ''' Tests against the rectangle from the most recent Render, not against the current bounds.
    ''' </summary>
    Public Function HitTestDriverButton(pt As Point) As Boolean
        Return _driverButtonRect.Contains(pt)
    End Function

    Public Property CustomerName As String
    Public Property Mobile As String
    Public Property Address As String

    Private _isDriverHover As Boolean
    Public ReadOnly Property IsDriverHover As Boolean
        Get
            Return _isDriverHover
        End Get
    End Property

    ''' <summary>
    ''' Does the same as OnMouseMove and repaints nothing; the new hover state only appears when
    ''' DrawDriverButton runs again.
    ''' </summary>
    Public Sub UpdateHover(pt As Point)
        _isDriverHover = _driverButtonRect.Contains(pt)
    End Sub

    Public Overrides Sub OnMouseMove(pt As Point)
        _isDriverHover = _driverButtonRect.Contains(pt)
    End Sub

    Public Overrides Sub OnMouseLeave()
        _isDriverHover = False
    End Sub

    Public Overrides Sub OnMouseDown(pt As Point, button As MouseButtons)
        If button = MouseButtons.Left AndAlso _driverButtonRect.Contains(pt) Then
        End If
    End Sub

    Public Overrides Sub Render(g As Graphics, bounds As Rectangle, isSelected As Boolean, isAlternate As Boolean)
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        DrawCardBackground(g, bounds, isSelected, isAlternate)
        Dim inner = GetInnerRect(bounds)

        ' The header is 24 px tall and the body starts 30 px down, which leaves a 6 px gap between
        ' them.
        Dim headerRect = New Rectangle(inner.X, inner.Y, inner.Width, 24)
        Dim bodyRect = New Rectangle(inner.X, inner.Y + 30, inner.Width, inner.Height - 30)

        Dim driverButtonWidth As Integer = 122
        Dim amountBoxWidth As Integer = 88
        ' Example with bodyRect X=10 and width 500: the button spans X 388 to 510, and the amount
        ' box sits at X 290 (388 - 88 - 10).
        Dim driverButtonReservedRect = New Rectangle(bodyRect.Right - driverButtonWidth, bodyRect.Y, driverButtonWidth, Math.Min(52, bodyRect.Height))
        Dim amountBoxReservedRect = New Rectangle(driverButtonReservedRect.X - amountBoxWidth - 10, bodyRect.Y, amountBoxWidth, Math.Min(48, bodyRect.Height))
        ' Despite its name this is an X coordinate. In the example it is max(230, 278) = 278, so
        ' leftRect is 268 wide. On narrow cards the 220 px floor takes precedence over the 12 px
        ' spacing before the amount box.
        Dim leftBlockWidth = Math.Max(bodyRect.X + 220, amountBoxReservedRect.X - 12)
        Dim leftRect = New Rectangle(bodyRect.X, bodyRect.Y, Math.Max(80, leftBlockWidth - bodyRect.X), bodyRect.Height)

        DrawHeader(g, headerRect, "Delivery", SoftBlueColor, Color.FromArgb(3, 105, 161))
        DrawAmountBadge(g, amountBoxReservedRect)

        Dim gap = 12
        ' Integer division splits the left block into two columns. With width 268 this gives (268
        ' - 12) \ 2 = 128, so the right column starts at X 150 and is max(80, 278 - 150) = 128
        ' wide.
        Dim topLabelWidth = Math.Max(120, (leftRect.Width - gap) \ 2)
        Dim metricHeight As Integer = 17
        Dim rowGap = metricHeight + 2
        Dim leftColumnX = leftRect.X
        Dim rightColumnX = leftRect.X + topLabelWidth + gap

        ' The last argument is the label width in pixels: 66 for the left column and 52 for the
        ' right.
        DrawMetric(g, "Customer", CustomerName, New Rectangle(leftColumnX, leftRect.Y, topLabelWidth, metricHeight), 66)
        DrawMetric(g, "Mobile", Mobile, New Rectangle(rightColumnX, leftRect.Y, Math.Max(80, leftRect.Right - rightColumnX), metricHeight), 52)
        DrawMetric(g, "Mode", ModeName, New Rectangle(leftColumnX, leftRect.Y + rowGap, topLabelWidth, metricHeight), 66)
        DrawMetric(g, "POS", PosId, New Rectangle(rightColumnX, leftRect.Y + rowGap, Math.Max(80, leftRect.Right - rightColumnX), metricHeight), 52)

        ' The address takes the third row, at Y + 38. Its label is fixed at 66 px, and its value
        ' starts 74 px in and word-wraps with an ellipsis inside 22 px.
        Dim addressRect = New Rectangle(leftColumnX, leftRect.Y + rowGap * 2, Math.Max(80, leftRect.Width), 22)
        TextRenderer.DrawText(g, "Address", LabelFont, New Rectangle(addressRect.X, addressRect.Y, 66, 18), GetMutedTextColor(), TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        TextRenderer.DrawText(g, SafeText(Address, "No address provided"), ValueFont, New Rectangle(addressRect.X + 74, addressRect.Y, Math.Max(20, addressRect.Width - 74), addressRect.Height), GetMainTextColor(), TextFormatFlags.EndEllipsis Or TextFormatFlags.WordBreak Or TextFormatFlags.NoPadding)

        DrawDriverButton(g, driverButtonReservedRect)
    End Sub

    Private Sub DrawMetric(g As Graphics, labelText As String, valueText As String, rect As Rectangle, labelWidth As Integer)
        ' Item1 and Item2 of the LabelValueRect result become the label and value rectangles
        ' passed to DrawLabelValue.
        Dim labels = LabelValueRect(rect.X, rect.Y, rect.Width, rect.Height, labelWidth)
        DrawLabelValue(g, labelText, valueText, LabelFont, ValueFont, labels.Item1, labels.Item2)
    End Sub

    Private Sub DrawDriverButton(g As Graphics, buttonBounds As Rectangle)
        ' Storing the bounds here is what makes HitTestDriverButton and the hover checks track
        ' where the button was actually drawn.
        _driverButtonRect = buttonBounds

        ' Driver presence is decided by DriverName, not DriverId. A blank or whitespace name gives
        ' the amber "Needs driver" / "Assign now" state.
        Dim hasDriver = Not String.IsNullOrWhiteSpace(DriverName)
        Dim fillColor = If(hasDriver, SoftGreenColor, SoftAmberColor)
        Dim borderColor = If(hasDriver, Color.FromArgb(55, 161, 105), Color.FromArgb(245, 158, 11))
        Dim textColor = If(hasDriver, Color.FromArgb(22, 101, 52), Color.FromArgb(146, 64, 14))

        If _isDriverHover Then fillColor = ControlPaint.Light(fillColor, 0.12F)

        Using fillBrush As New SolidBrush(fillColor)
            RoundedGraphics.FillRoundedRectangle(g, fillBrush, _driverButtonRect, 8)
        End Using
        Using pen As New Pen(borderColor, 1.5F)
            RoundedGraphics.DrawRoundedRectangle(g, pen, _driverButtonRect, 8)
        End Using

        ' A 14 px caption strip sits near the top. The value area starts 21 px down and is at
        ' least 18 px tall; with the usual 52 px button it is 28 px.
        Dim captionRect = New Rectangle(_driverButtonRect.X + 6, _driverButtonRect.Y + 5, _driverButtonRect.Width - 12, 14)
        Dim valueRect = New Rectangle(_driverButtonRect.X + 6, _driverButtonRect.Y + 21, _driverButtonRect.Width - 12, Math.Max(18, _driverButtonRect.Height - 24))

        Dim caption = If(hasDriver, "Driver", "Needs driver")
        Dim buttonText = If(hasDriver, SafeText(DriverName, "-"), "Assign now")

        TextRenderer.DrawText(g, caption, LabelFont, captionRect, textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
        TextRenderer.DrawText(g, buttonText, ValueFont, valueRect, textColor, TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding)
    End Sub
End Class
