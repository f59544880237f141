' Shared drawing helpers for the modern controls. One builds a closed rounded-rectangle
' GraphicsPath from four corner arcs. The other climbs the parent chain to find the first fully
' opaque background color.
Imports System.Drawing.Drawing2D

Namespace NewPOSScreen.CashMainModern.Controls
Friend NotInheritable Class ModernUiPath
    Private Sub New()
    End Sub

    Public Shared Function CreateRoundedRectangle(bounds As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        ' An empty path comes back for zero or negative sizes, so callers can always fill or
        ' dispose the result without a null check.
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return path
        ' The radius is clamped to between 2 and half the shorter side, e.g. bounds 100x30 with
        ' radius 20 gives min(20, 15) = 15 and a 30-pixel arc diameter.
        Dim normalizedRadius As Integer = Math.Max(2, Math.Min(radius, Math.Min(bounds.Width, bounds.Height) \ 2))
        Dim diameter As Integer = normalizedRadius * 2
        path.StartFigure()
        path.AddArc(bounds.X, bounds.Y, diameter, diameter, 180, 90)
        path.AddArc(bounds.Right - diameter, bounds.Y, diameter, diameter, 270, 90)
        path.AddArc(bounds.Right - diameter, bounds.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(bounds.X, bounds.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    Public Shared Function ResolveBackColor(control As Control, fallback As Color) As Color
        Dim current As Control = control
        Do While current IsNot Nothing
            ' Partly transparent colors are skipped because they would show whatever lies behind.
            ' If no ancestor is opaque, including when control is Nothing, the fallback is
            ' returned.
            If current.BackColor.A = 255 AndAlso current.BackColor <> Color.Transparent Then Return current.BackColor
            current = current.Parent
        Loop
        Return fallback
    End Function
End Class
End Namespace
