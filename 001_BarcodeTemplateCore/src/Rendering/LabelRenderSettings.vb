' Describes how a label template is drawn onto a dot grid: resolution, output size, a content
' scale, a dot offset and monochrome options. FromTemplate builds settings from the page size and
' DPI with neutral scale and offset. Normalize fills any DPI or size still zero or negative from a
' page, and clamps the scale to 50–150 percent and the threshold to 0–255. The conversion methods
' then map millimetre positions and lengths, font sizes, and dot counts from another DPI into
' output dots. Each conversion is multiplied by ScaleFactor, and positions are also shifted by the
' offsets.
Imports System
Imports System.Drawing
Imports BarcodeTemplate.Core.Models

Namespace Rendering
    Public Class LabelRenderSettings
        Public Property DpiX As Integer
        Public Property DpiY As Integer
        Public Property OutputWidthDots As Integer
        Public Property OutputHeightDots As Integer
        Public Property ContentScalePercent As Decimal = 100D
        Public Property OffsetXDots As Integer
        Public Property OffsetYDots As Integer
        Public Property ProductionMonochrome As Boolean
        Public Property MonochromeThreshold As Integer = 160
        Public Property DitherMode As MonochromeDitherMode = MonochromeDitherMode.Threshold

        Public Shared Function FromTemplate(template As LabelTemplate) As LabelRenderSettings
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If template.Page Is Nothing Then Throw New ArgumentException("Template page is required.", NameOf(template))

            ' A page DPI of zero or less is raised to 1, so MmToPixels, which throws on a
            ' non-positive DPI, cannot fail here.
            Dim dpi As Integer = Math.Max(1, template.Page.Dpi)
            Return New LabelRenderSettings() With {
                .DpiX = dpi,
                .DpiY = dpi,
                .OutputWidthDots = Math.Max(1, UnitConverter.MmToPixels(template.Page.WidthMm, dpi)),
                .OutputHeightDots = Math.Max(1, UnitConverter.MmToPixels(template.Page.HeightMm, dpi)),
                .ContentScalePercent = 100D,
                .OffsetXDots = 0,
                .OffsetYDots = 0,
                .ProductionMonochrome = False,
                .MonochromeThreshold = 160,
                .DitherMode = MonochromeDitherMode.Threshold
            }
        End Function

        ''' <summary>
        ''' Only values still zero or negative are replaced, so values set by the caller survive. A
        ''' null page is replaced by a default LabelPage.
        ''' </summary>
        Public Sub Normalize(page As LabelPage)
            If page Is Nothing Then page = New LabelPage()

            Dim pageDpi As Integer = Math.Max(1, page.Dpi)
            If DpiX <= 0 Then DpiX = pageDpi
            If DpiY <= 0 Then DpiY = pageDpi
            If OutputWidthDots <= 0 Then OutputWidthDots = Math.Max(1, UnitConverter.MmToPixels(page.WidthMm, DpiX))
            If OutputHeightDots <= 0 Then OutputHeightDots = Math.Max(1, UnitConverter.MmToPixels(page.HeightMm, DpiY))
            If ContentScalePercent < 50D Then ContentScalePercent = 50D
            If ContentScalePercent > 150D Then ContentScalePercent = 150D
            If MonochromeThreshold < 0 Then MonochromeThreshold = 0
            If MonochromeThreshold > 255 Then MonochromeThreshold = 255
        End Sub

        Public ReadOnly Property ScaleFactor As Double
            Get
                Return CDbl(ContentScalePercent) / 100.0R
            End Get
        End Property

        Public Function MmRectToDotRect(xmm As Decimal, ymm As Decimal, widthMm As Decimal, heightMm As Decimal) As Rectangle
            ' Both corners are converted and the size is taken as their difference, so
            ' neighbouring rectangles meet without rounding gaps. Example at 203 DPI and 100%: x
            ' 10 mm and width 25 mm give x1 80 (79.92) and x2 280 (279.72), so the width is 200.
            Dim x1 = MmXToContentDots(xmm) + OffsetXDots
            Dim y1 = MmYToContentDots(ymm) + OffsetYDots
            Dim x2 = MmXToContentDots(xmm + widthMm) + OffsetXDots
            Dim y2 = MmYToContentDots(ymm + heightMm) + OffsetYDots
            Return New Rectangle(x1, y1, Math.Max(1, x2 - x1), Math.Max(1, y2 - y1))
        End Function

        Public Function PageContentRectangle(page As LabelPage) As Rectangle
            If page Is Nothing Then page = New LabelPage()
            Return MmRectToDotRect(0D, 0D, page.WidthMm, page.HeightMm)
        End Function

        Public Function MmXLengthToDots(mm As Decimal) As Integer
            ' Lengths get no offset and are floored at 0, so a negative size gives 0.
            Return Math.Max(0, CInt(Math.Round(CDbl(mm) / 25.4 * DpiX * ScaleFactor, MidpointRounding.AwayFromZero)))
        End Function

        Public Function MmYLengthToDots(mm As Decimal) As Integer
            Return Math.Max(0, CInt(Math.Round(CDbl(mm) / 25.4 * DpiY * ScaleFactor, MidpointRounding.AwayFromZero)))
        End Function

        Public Function ScaleFontPoints(points As Single) As Single
            Return Math.Max(1.0F, CSng(points * ScaleFactor))
        End Function

        Public Function ScaleHorizontalDots(dots As Integer, sourceDpi As Integer) As Integer
            Dim src = Math.Max(1, sourceDpi)
            ' Converts dots measured at sourceDpi to output DPI and scale. Example: 20 dots at 300
            ' DPI drawn at 203 DPI and 100% gives 13.53, which rounds to 14.
            Return Math.Max(0, CInt(Math.Round(Math.Max(0, dots) * (DpiX / CDbl(src)) * ScaleFactor, MidpointRounding.AwayFromZero)))
        End Function

        Public Function ScaleVerticalDots(dots As Integer, sourceDpi As Integer) As Integer
            Dim src = Math.Max(1, sourceDpi)
            Return Math.Max(0, CInt(Math.Round(Math.Max(0, dots) * (DpiY / CDbl(src)) * ScaleFactor, MidpointRounding.AwayFromZero)))
        End Function

        Public Function ScaleStrokeDots(dots As Integer, sourceDpi As Integer) As Integer
            Dim scaledX = ScaleHorizontalDots(dots, sourceDpi)
            Dim scaledY = ScaleVerticalDots(dots, sourceDpi)
            ' Averaging the two axes keeps strokes even when DpiX and DpiY differ, and the result
            ' is never below 1 dot.
            Return Math.Max(1, CInt(Math.Round((scaledX + scaledY) / 2.0R, MidpointRounding.AwayFromZero)))
        End Function

        ''' <summary>
        ''' Unlike the length helpers, these allow negative results, so content at negative
        ''' millimetre positions stays left of or above the origin.
        ''' </summary>
        Private Function MmXToContentDots(mm As Decimal) As Integer
            Return CInt(Math.Round(CDbl(mm) / 25.4 * DpiX * ScaleFactor, MidpointRounding.AwayFromZero))
        End Function

        Private Function MmYToContentDots(mm As Decimal) As Integer
            Return CInt(Math.Round(CDbl(mm) / 25.4 * DpiY * ScaleFactor, MidpointRounding.AwayFromZero))
        End Function
    End Class
End Namespace
