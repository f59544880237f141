' Draws a takeaway held bill inside the row rectangle it is given: a header strip, an amount badge
' on the right, and a two-by-two grid of label/value pairs on the left. The base card supplies the
' background, fonts and drawing helpers.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class TakeawayCard
    Inherits HeldBillCard

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Render(g As Graphics, bounds As Rectangle, isSelected As Boolean, isAlternate As Boolean)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        DrawCardBackground(g, bounds, isSelected, isAlternate)

        Dim inner = GetInnerRect(bounds)
        Dim headerRect = New Rectangle(inner.X, inner.Y, inner.Width, 24)
        ' The content starts 30 pixels below the inner top, leaving 6 pixels under the 24-pixel
        ' header.
        Dim contentRect = New Rectangle(inner.X, inner.Y + 30, inner.Width, inner.Height - 30)
        Dim badgeWidth As Integer = 92
        Dim badgeRect = New Rectangle(contentRect.Right - badgeWidth, contentRect.Y, badgeWidth, Math.Min(48, contentRect.Height))
        ' The details area gets the width left after the 92-pixel badge and a 14-pixel gap, but
        ' never less than 80 pixels.
        Dim detailsRect = New Rectangle(contentRect.X, contentRect.Y, Math.Max(80, contentRect.Width - badgeWidth - 14), contentRect.Height)

        DrawHeader(g, headerRect, "Takeaway", SoftBlueColor, Color.FromArgb(3, 105, 161))
        DrawAmountBadge(g, badgeRect)

        Dim rowH As Integer = 18
        Dim gap As Integer = 14
        ' Splits details into two columns of at least 116 pixels: a 300-pixel area gives
        ' (300-14)\2 = 143, and the right column starts 157 pixels in.
        Dim colW As Integer = Math.Max(116, (detailsRect.Width - gap) \ 2)

        Dim leftX = detailsRect.X
        Dim rightX = detailsRect.X + colW + gap

        DrawMetric(g, "Mode", ModeName, New Rectangle(leftX, detailsRect.Y, colW, rowH), 58)
        DrawMetric(g, "POS", PosId, New Rectangle(rightX, detailsRect.Y, Math.Max(80, detailsRect.Right - rightX), rowH), 44)
        DrawMetric(g, "Location", LocCode, New Rectangle(leftX, detailsRect.Y + rowH + 3, colW, rowH), 58)
        DrawMetric(g, "Type", "Counter order", New Rectangle(rightX, detailsRect.Y + rowH + 3, Math.Max(80, detailsRect.Right - rightX), rowH), 44)
    End Sub

    ''' <summary>
    ''' Gives the label a fixed width and the value the rest of the rectangle, via LabelValueRect.
    ''' </summary>
    Private Sub DrawMetric(g As Graphics, labelText As String, valueText As String, rect As Rectangle, labelWidth As Integer)
        Dim parts = LabelValueRect(rect.X, rect.Y, rect.Width, rect.Height, labelWidth)
        DrawLabelValue(g, labelText, valueText, LabelFont, ValueFont, parts.Item1, parts.Item2)
    End Sub

End Class
