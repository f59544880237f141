' Shared helpers that convert between millimetres and pixels at 25.4 mm per inch, rounding
' midpoints away from zero. A DPI of zero or less throws ArgumentOutOfRangeException. Unlike
' LabelRenderSettings, no content scale or offset is applied.
Imports System
Imports System.Drawing

Namespace Rendering
    Public NotInheritable Class UnitConverter
        Private Sub New()
        End Sub

        Public Shared Function MmToPixels(mm As Decimal, dpi As Integer) As Integer
            If dpi <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(dpi), "DPI must be greater than zero.")
            ' Example: 50 mm at 203 DPI is 399.6, which rounds to 400 pixels.
            Return CInt(Math.Round(CDbl(mm) / 25.4 * dpi, MidpointRounding.AwayFromZero))
        End Function

        Public Shared Function PixelsToMm(px As Integer, dpi As Integer) As Decimal
            If dpi <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(dpi), "DPI must be greater than zero.")
            ' This is not an exact inverse of MmToPixels: 400 pixels at 203 DPI gives about 50.05
            ' mm, not 50.
            Return CDec(CDbl(px) / CDbl(dpi) * 25.4)
        End Function

        Public Shared Function MmRectToPixelRect(xmm As Decimal, ymm As Decimal, widthMm As Decimal, heightMm As Decimal, dpi As Integer) As Rectangle
            Return MmRectToPixelRect(xmm, ymm, widthMm, heightMm, dpi, dpi)
        End Function

        Public Shared Function MmRectToPixelRect(xmm As Decimal, ymm As Decimal, widthMm As Decimal, heightMm As Decimal, dpiX As Integer, dpiY As Integer) As Rectangle
            If dpiX <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(dpiX), "Horizontal DPI must be greater than zero.")
            If dpiY <= 0 Then Throw New ArgumentOutOfRangeException(NameOf(dpiY), "Vertical DPI must be greater than zero.")

            Dim x = MmToPixels(xmm, dpiX)
            Dim y = MmToPixels(ymm, dpiY)
            ' The width comes from the difference of the rounded edges, not from rounding widthMm
            ' itself, and is at least 1.
            Dim x2 = MmToPixels(xmm + widthMm, dpiX)
            Dim y2 = MmToPixels(ymm + heightMm, dpiY)
            Return New Rectangle(x, y, Math.Max(1, x2 - x), Math.Max(1, y2 - y))
        End Function
    End Class
End Namespace
