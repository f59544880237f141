' Paints held-bill summary cards with GDI+ and TextRenderer, and gives each card a rectangle for
' mouse hit testing. The abstract base holds the bill fields, shared fonts and colours, and
' drawing helpers for the background, header chip, Net badge and label/value rows. A subclass's
' Render calls those helpers in turn: background first, then header and badge, then its own rows.
' Render only receives the rectangle to paint, so the caller must also store it in Bounds for
' HitTest to match what was drawn.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public MustInherit Class HeldBillCard
    Public Property BillNo As String
    Public Property SalesDate As Date?
    Public Property NetAmt As Decimal
    Public Property ModeName As String
    Public Property PosId As String
    Public Property LocCode As String

    ''' <summary>
    ''' Read by HitTest only. Render never writes it, so it stays empty until the owner assigns the
    ''' card's on-screen rectangle.
    ''' </summary>
    Friend Property Bounds As Rectangle

    ''' <summary>
    ''' Shared by every card, so painting a card creates no fonts. Brushes and pens, by contrast,
    ''' are created and disposed inside each drawing call.
    ''' </summary>
    Protected Shared ReadOnly HeaderFont As New Font("Segoe UI Semibold", 11.0F, FontStyle.Bold)
    Protected Shared ReadOnly DateFont As New Font("Segoe UI", 7.8F, FontStyle.Regular)
    Protected Shared ReadOnly LabelFont As New Font("Segoe UI Semibold", 7.3F, FontStyle.Bold)
    Protected Shared ReadOnly ValueFont As New Font("Segoe UI Semibold", 8.5F, FontStyle.Bold)
    Protected Shared ReadOnly AmountFont As New Font("Segoe UI Semibold", 9.4F, FontStyle.Bold)
    Protected Shared ReadOnly PillFont As New Font("Segoe UI Semibold", 7.6F, FontStyle.Bold)

    ''' <summary>
    ''' Selected and alternate fills differ only slightly from white, so the 2 px blue border and
    ''' accent bar carry most of the selection cue.
    ''' </summary>
    Protected Shared ReadOnly CardNormalColor As Color = Color.White
    Protected Shared ReadOnly CardAlternateColor As Color = Color.FromArgb(250, 252, 255)
    Protected Shared ReadOnly CardSelectedColor As Color = Color.FromArgb(248, 251, 255)
    Protected Shared ReadOnly CardBorderColor As Color = Color.FromArgb(218, 226, 235)
    Protected Shared ReadOnly CardSelectedBorderColor As Color = Color.FromArgb(15, 108, 189)
    Protected Shared ReadOnly MutedTextColor As Color = Color.FromArgb(100, 116, 139)
    Protected Shared ReadOnly MainTextColor As Color = Color.FromArgb(30, 41, 59)
    Protected Shared ReadOnly SoftBlueColor As Color = Color.FromArgb(232, 244, 255)
    Protected Shared ReadOnly SoftGreenColor As Color = Color.FromArgb(236, 253, 243)
    Protected Shared ReadOnly SoftAmberColor As Color = Color.FromArgb(255, 247, 237)

    ''' <summary>
    ''' Paints into the given rectangle. isSelected takes priority over isAlternate for the fill
    ''' colour.
    ''' </summary>
    Public MustOverride Sub Render(ByVal g As Graphics,
                                   ByVal bounds As Rectangle,
                                   ByVal isSelected As Boolean,
                                   ByVal isAlternate As Boolean)

    ''' <summary>
    ''' Uses the stored Bounds property, not the last Render rectangle.
    ''' </summary>
    Public Overridable Function HitTest(ByVal pt As Point) As Boolean
        Return Bounds.Contains(pt)
    End Function

    ''' <summary>
    ''' The mouse hooks do nothing here. Subclasses override only the ones they need.
    ''' </summary>
    Public Overridable Sub OnMouseMove(ByVal pt As Point)
    End Sub

    Public Overridable Sub OnMouseDown(ByVal pt As Point, ByVal button As MouseButtons)
    End Sub

    Public Overridable Sub OnMouseUp(ByVal pt As Point, ByVal button As MouseButtons)
    End Sub

    Public Overridable Sub OnMouseLeave()
    End Sub

    Protected Function GetCardBackColor(ByVal isSelected As Boolean, ByVal isAlternate As Boolean) As Color
        If isSelected Then Return CardSelectedColor
        If isAlternate Then Return CardAlternateColor
        Return CardNormalColor
    End Function

    Protected Function GetCardBorderColor(ByVal isSelected As Boolean) As Color
        If isSelected Then Return CardSelectedBorderColor
        Return CardBorderColor
    End Function

    Protected Function GetMutedTextColor() As Color
        Return MutedTextColor
    End Function

    Protected Function GetMainTextColor() As Color
        Return MainTextColor
    End Function

    ''' <summary>
    ''' Fills and outlines a rounded card inset 6 px horizontally and 4 px vertically. For example,
    ''' bounds (0,0,300,100) gives a card at (6,4,288,92).
    ''' </summary>
    Protected Sub DrawCardBackground(ByVal g As Graphics,
                                     ByVal bounds As Rectangle,
                                     ByVal isSelected As Boolean,
                                     ByVal isAlternate As Boolean)
        Dim cardRect As Rectangle = Rectangle.Inflate(bounds, -6, -4)
        ' A slot too small to inset leaves nothing to draw, so no brush or pen is created.
        If cardRect.Width <= 0 OrElse cardRect.Height <= 0 Then Return

        Using brush As New SolidBrush(GetCardBackColor(isSelected, isAlternate))
            RoundedGraphics.FillRoundedRectangle(g, brush, cardRect, 8)
        End Using
        ' Outline width is 2 when selected and 1.2 otherwise.
        Using pen As New Pen(GetCardBorderColor(isSelected), If(isSelected, 2.0F, 1.2F))
            RoundedGraphics.DrawRoundedRectangle(g, pen, cardRect, 8)
        End Using
        ' Adds a 4 px accent bar inside the left edge, 12 px shorter at top and bottom. A 92 px
        ' tall card gives a 68 px bar.
        If isSelected Then
            Using brush As New SolidBrush(CardSelectedBorderColor)
                RoundedGraphics.FillRoundedRectangle(g, brush, New Rectangle(cardRect.X + 1, cardRect.Y + 12, 4, cardRect.Height - 24), 2)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Content padding of 20 px horizontally and 13 px vertically. (0,0,300,100) becomes
    ''' (20,13,260,74), which lies inside the card background.
    ''' </summary>
    Protected Function GetInnerRect(ByVal bounds As Rectangle) As Rectangle
        Return Rectangle.Inflate(bounds, -20, -13)
    End Function

    ''' <summary>
    ''' Both parts are trimmed first. "T1" with "Patio" gives "T1 - Patio". If either part is blank,
    ''' only the other is shown, and "-" appears when both are blank.
    ''' </summary>
    Protected Function CombineCodeAndName(ByVal code As String, ByVal name As String) As String
        code = SafeText(code, "").Trim()
        name = SafeText(name, "").Trim()

        If String.IsNullOrWhiteSpace(code) Then Return SafeText(name, "-")
        If String.IsNullOrWhiteSpace(name) Then Return SafeText(code, "-")
        Return code & " - " & name
    End Function

    ''' <summary>
    ''' An empty result lets the header's right side stay blank when the sale has no date.
    ''' </summary>
    Protected Function FormatBillDateTime() As String
        If Not SalesDate.HasValue Then Return ""
        Return DateCultureHelper.FormatDisplayDateTime(SalesDate.Value)
    End Function

    ''' <summary>
    ''' Always three decimals: 12.5 shows as "12.500" and -3 as "-3.000".
    ''' </summary>
    Protected Function FormatAmount(ByVal value As Decimal) As String
        Return value.ToString("0.000")
    End Function

    ''' <summary>
    ''' Null, empty or whitespace gives the fallback. Anything else comes back trimmed, so callers
    ''' get no stray edge spaces.
    ''' </summary>
    Protected Function SafeText(ByVal value As String, Optional ByVal fallback As String = "-") As String
        If String.IsNullOrWhiteSpace(value) Then Return fallback
        Return value.Trim()
    End Function

    ''' <summary>
    ''' The label is drawn in muted colour and the value in main colour. Both are left aligned,
    ''' vertically centred and cut with an ellipsis. A blank value shows as "-".
    ''' </summary>
    Protected Sub DrawLabelValue(ByVal g As Graphics,
                                 ByVal labelText As String,
                                 ByVal valueText As String,
                                 ByVal labelFont As Font,
                                 ByVal valueFont As Font,
                                 ByVal labelRect As Rectangle,
                                 ByVal valueRect As Rectangle)
        TextRenderer.DrawText(g, labelText, labelFont, labelRect,
                              GetMutedTextColor(),
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        TextRenderer.DrawText(g, SafeText(valueText, "-"), valueFont, valueRect,
                              GetMainTextColor(),
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
    End Sub

    ''' <summary>
    ''' Lays out one header row: bill number at the left (130 px), date right-aligned across the
    ''' full width, and an optional pill chip between them.
    ''' </summary>
    Protected Sub DrawHeader(ByVal g As Graphics,
                             ByVal headerRect As Rectangle,
                             ByVal chipText As String,
                             ByVal chipBackColor As Color,
                             ByVal chipForeColor As Color)
        ' A missing bill number still prints "#".
        TextRenderer.DrawText(g, "#" & SafeText(BillNo, ""), HeaderFont,
                              New Rectangle(headerRect.X, headerRect.Y, 130, headerRect.Height),
                              MainTextColor,
                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        TextRenderer.DrawText(g, FormatBillDateTime(), DateFont, headerRect,
                              MutedTextColor,
                              TextFormatFlags.Right Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)

        ' Without chip text only the number and date are drawn.
        If String.IsNullOrWhiteSpace(chipText) Then Return

        ' The chip starts 8 px after the 130 px number area, is 106 px wide, and is inset 2 px top
        ' and bottom.
        Dim chipRect As New Rectangle(headerRect.X + 138, headerRect.Y + 2, 106, headerRect.Height - 4)
        ' Keeps 150 px at the right for the date, but never shrinks below 66 px. With the header
        ' at X=20: width 360 gives a chip width of 230-158 = 72, and width 300 gives 66.
        If chipRect.Right > headerRect.Right - 150 Then chipRect.Width = Math.Max(66, headerRect.Right - 150 - chipRect.X)
        If chipRect.Width <= 20 Then Return

        Using brush As New SolidBrush(chipBackColor)
            ' A radius of half the height rounds the ends into a pill.
            RoundedGraphics.FillRoundedRectangle(g, brush, chipRect, chipRect.Height \ 2)
        End Using
        TextRenderer.DrawText(g, chipText, PillFont, chipRect, chipForeColor,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
    End Sub

    ''' <summary>
    ''' Draws a green rounded badge with a small centred "Net" caption over the bill's NetAmt. The
    ''' amount area starts 17 px down and is 20 px shorter than the badge.
    ''' </summary>
    Protected Sub DrawAmountBadge(ByVal g As Graphics, ByVal amountRect As Rectangle)
        Using brush As New SolidBrush(SoftGreenColor)
            RoundedGraphics.FillRoundedRectangle(g, brush, amountRect, 8)
        End Using
        Using pen As New Pen(Color.FromArgb(187, 247, 208))
            RoundedGraphics.DrawRoundedRectangle(g, pen, amountRect, 8)
        End Using
        Dim amountTextColor As Color = Color.FromArgb(22, 101, 52)
        TextRenderer.DrawText(g, "Net", LabelFont,
                              New Rectangle(amountRect.X + 6, amountRect.Y + 3, amountRect.Width - 12, 13),
                              amountTextColor,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
        TextRenderer.DrawText(g, FormatAmount(NetAmt), AmountFont,
                              New Rectangle(amountRect.X + 6, amountRect.Y + 17, amountRect.Width - 12, amountRect.Height - 20),
                              amountTextColor,
                              TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPadding)
    End Sub

    ''' <summary>
    ''' Splits a row into a fixed-width label and a value that starts 8 px later. The value is at
    ''' least 20 px wide even when the row is narrower.
    ''' </summary>
    Protected Function LabelValueRect(ByVal left As Integer,
                                      ByVal top As Integer,
                                      ByVal width As Integer,
                                      ByVal height As Integer,
                                      ByVal labelWidth As Integer) As Tuple(Of Rectangle, Rectangle)
        Dim labelRect As New Rectangle(left, top, labelWidth, height)
        ' For width 150 and labelWidth 54, the value sits at left+62 with width 88.
        Dim valueRect As New Rectangle(left + labelWidth + 8, top, Math.Max(20, width - labelWidth - 8), height)
        Return Tuple.Create(labelRect, valueRect)
    End Function
End Class

''' <summary>
''' A dine-in bill card with an amber "Dine-in" chip, a Net badge at the right, and a two-column,
''' three-row grid of table details.
''' </summary>
Public Class DineInCard
    Inherits HeldBillCard

    Public Property TableCode As String
    Public Property TableName As String
    Public Property Guests As Integer
    Public Property Seats As Integer
    Public Property SectionName As String
    Public Property TableStatusName As String
    Public Property WaiterName As String
    Public Property PosName As String

    Public Overrides Sub Render(ByVal g As Graphics,
                               ByVal bounds As Rectangle,
                               ByVal isSelected As Boolean,
                               ByVal isAlternate As Boolean)
        ' These settings are left on the caller's Graphics after Render returns.
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        DrawCardBackground(g, bounds, isSelected, isAlternate)

        ' The header takes the top 24 px of the padded area. The body starts 6 px below it and
        ' fills the remaining height.
        Dim inner As Rectangle = GetInnerRect(bounds)
        Dim headerRect As New Rectangle(inner.X, inner.Y, inner.Width, 24)
        Dim bodyRect As New Rectangle(inner.X, inner.Y + 30, inner.Width, inner.Height - 30)
        Dim amountWidth As Integer = 92
        ' The badge is pinned to the body's top-right corner, 92 px wide and at most 48 px tall.
        Dim amountRect As New Rectangle(bodyRect.Right - amountWidth, bodyRect.Y, amountWidth, Math.Min(48, bodyRect.Height))
        ' The info grid takes the body width minus the badge and a 14 px gap, but at least 80 px.
        ' For an inner width of 400 this gives 294.
        Dim infoRect As New Rectangle(bodyRect.X, bodyRect.Y, Math.Max(80, bodyRect.Width - amountWidth - 14), bodyRect.Height)

        ' Guests 4 with Seats 6 shows "4 / 6 seats". Guests 0 shows "- / 6 seats". Seats 0 drops
        ' the suffix, giving just "4".
        Dim guestsDisplay As String = If(Guests > 0, Guests.ToString("0"), "-")
        If Seats > 0 Then guestsDisplay &= " / " & Seats.ToString("0") & " seats"

        DrawHeader(g, headerRect, "Dine-in", SoftAmberColor, Color.FromArgb(146, 64, 14))
        DrawAmountBadge(g, amountRect)

        Dim columnGap As Integer = 12
        ' Two columns with a 12 px gap, each at least 120 px. For infoRect width 294 each is
        ' (294-12)\2 = 141.
        Dim columnWidth As Integer = Math.Max(120, (infoRect.Width - columnGap) \ 2)
        Dim rowHeight As Integer = 16
        Dim rowGap As Integer = 2
        Dim leftX As Integer = infoRect.X
        ' The right column starts after the left column and the gap. Its width is whatever remains
        ' up to infoRect.Right, at least 80 px: 294-153 = 141 in the example.
        Dim rightX As Integer = infoRect.X + columnWidth + columnGap
        Dim posDisplay As String = CombineCodeAndName(PosId, PosName)
        ' An empty table status falls back to ModeName, and then to "-".
        Dim statusDisplay As String = If(String.IsNullOrWhiteSpace(TableStatusName), SafeText(ModeName, "-"), TableStatusName)

        ' Rows are 16 px tall with 2 px gaps, so they start at Y, Y+18 and Y+36. Left labels get
        ' 54 px and right labels 56 px.
        DrawMetric(g, "Table", CombineCodeAndName(TableCode, TableName), New Rectangle(leftX, infoRect.Y, columnWidth, rowHeight), 54)
        DrawMetric(g, "Guests", guestsDisplay, New Rectangle(rightX, infoRect.Y, Math.Max(80, infoRect.Right - rightX), rowHeight), 56)
        DrawMetric(g, "Section", SectionName, New Rectangle(leftX, infoRect.Y + rowHeight + rowGap, columnWidth, rowHeight), 54)
        DrawMetric(g, "Status", statusDisplay, New Rectangle(rightX, infoRect.Y + rowHeight + rowGap, Math.Max(80, infoRect.Right - rightX), rowHeight), 56)
        DrawMetric(g, "Waiter", WaiterName, New Rectangle(leftX, infoRect.Y + (rowHeight + rowGap) * 2, columnWidth, rowHeight), 54)
        DrawMetric(g, "POS", posDisplay, New Rectangle(rightX, infoRect.Y + (rowHeight + rowGap) * 2, Math.Max(80, infoRect.Right - rightX), rowHeight), 56)
    End Sub

    ''' <summary>
    ''' Draws one label/value pair in the row fonts, using the shared split of the row rectangle.
    ''' </summary>
    Private Sub DrawMetric(ByVal g As Graphics,
                           ByVal labelText As String,
                           ByVal valueText As String,
                           ByVal rect As Rectangle,
                           ByVal labelWidth As Integer)
        Dim texts = LabelValueRect(rect.X, rect.Y, rect.Width, rect.Height, labelWidth)
        DrawLabelValue(g, labelText, valueText, LabelFont, ValueFont, texts.Item1, texts.Item2)
    End Sub
End Class
