' Prepares an image element for printing. It crops and scales the source bitmap to the target
' size, then adjusts brightness, contrast, gamma and inversion for each pixel. When a monochrome
' mode applies, it reduces the result to pure black and white. Prepare draws the crop into a new
' 32-bit ARGB bitmap and hands it to ApplyAdjustments, which locks the bits, works on a managed
' byte copy and writes that copy back. In monochrome modes the luminance is first collected into a
' flat row-major array, because the dithering passes read neighbouring pixels. One of threshold,
' ordered 4x4, Floyd–Steinberg or adaptive threshold then turns it into a mask of black pixels.
' The class has only shared members, and its private constructor blocks instances.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports BarcodeTemplate.Core.Models

Namespace Rendering
Public NotInheritable Class ImagePrintProcessor

    ''' <summary>
    ''' Holds each value from 0 to 15 exactly once. OrderedDither indexes it with y And 3 and x And
    ''' 3, so the pattern repeats every four pixels in both directions.
    ''' </summary>
    Private Shared ReadOnly Bayer4x4 As Integer(,) = New Integer(,) {
        {0, 8, 2, 10},
        {12, 4, 14, 6},
        {3, 11, 1, 9},
        {15, 7, 13, 5}
    }

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a new bitmap that the caller must dispose. The source is only read.
    ''' </summary>
    Public Shared Function Prepare(source As Bitmap,
                                   sourceRect As Rectangle,
                                   targetSize As Size,
                                   element As ImageElement,
                                   productionMonochrome As Boolean,
                                   defaultThreshold As Integer,
                                   defaultDither As MonochromeDitherMode) As Bitmap
        If source Is Nothing Then Throw New ArgumentNullException(NameOf(source))
        If element Is Nothing Then Throw New ArgumentNullException(NameOf(element))

        Dim width = Math.Max(1, targetSize.Width)
        Dim height = Math.Max(1, targetSize.Height)
        ' A source rectangle that extends past the image is clipped to it. If nothing is left, the
        ' whole source is used instead of failing.
        Dim cropRect = Rectangle.Intersect(New Rectangle(0, 0, source.Width, source.Height), sourceRect)
        If cropRect.Width <= 0 OrElse cropRect.Height <= 0 Then cropRect = New Rectangle(0, 0, source.Width, source.Height)

        Dim output As New Bitmap(width, height, PixelFormat.Format32bppArgb)
        ' Copying the source resolution is best effort. Any exception from SetResolution is
        ' swallowed, and the output keeps its default resolution.
        Try
            If source.HorizontalResolution > 0 AndAlso source.VerticalResolution > 0 Then
                output.SetResolution(source.HorizontalResolution, source.VerticalResolution)
            End If
        Catch
        End Try

        Using canvas As Graphics = Graphics.FromImage(output)
            canvas.Clear(Color.Transparent)
            ' SourceCopy writes source pixels, including alpha, over the cleared canvas instead of
            ' blending with it.
            canvas.CompositingMode = CompositingMode.SourceCopy
            canvas.CompositingQuality = CompositingQuality.HighQuality
            canvas.SmoothingMode = SmoothingMode.None
            canvas.PixelOffsetMode = PixelOffsetMode.HighQuality
            canvas.InterpolationMode = ResolveInterpolation(element)

            Using attributes As New ImageAttributes()
                ' TileFlipXY mirrors the edge pixels for interpolation samples that fall outside
                ' the crop, so the borders do not fade toward transparent.
                attributes.SetWrapMode(WrapMode.TileFlipXY)
                canvas.DrawImage(source,
                                 New Rectangle(0, 0, width, height),
                                 cropRect.X, cropRect.Y, cropRect.Width, cropRect.Height,
                                 GraphicsUnit.Pixel,
                                 attributes)
            End Using
        End Using

        ApplyAdjustments(output, element, productionMonochrome, defaultThreshold, defaultDither)
        Return output
    End Function

    ''' <summary>
    ''' An explicit interpolation quality wins. Otherwise line art and preserved monochrome use
    ''' nearest neighbour to keep hard edges, and every other print mode uses high-quality bicubic.
    ''' </summary>
    Private Shared Function ResolveInterpolation(element As ImageElement) As InterpolationMode
        Select Case element.InterpolationQuality
            Case ImageInterpolationQuality.NearestNeighbor
                Return InterpolationMode.NearestNeighbor
            Case ImageInterpolationQuality.Bilinear
                Return InterpolationMode.HighQualityBilinear
            Case ImageInterpolationQuality.HighQualityBicubic
                Return InterpolationMode.HighQualityBicubic
            Case Else
                Select Case element.PrintMode
                    Case ImagePrintMode.LineArt, ImagePrintMode.PreserveMonochrome
                        Return InterpolationMode.NearestNeighbor
                    Case Else
                        Return InterpolationMode.HighQualityBicubic
                End Select
        End Select
    End Function

    Private Shared Sub ApplyAdjustments(target As Bitmap,
                                        element As ImageElement,
                                        productionMonochrome As Boolean,
                                        defaultThreshold As Integer,
                                        defaultDither As MonochromeDitherMode)
        Dim width = target.Width
        Dim height = target.Height
        Dim rect As New Rectangle(0, 0, width, height)
        ' Locked as 32bppArgb, each pixel is four bytes in B, G, R, A order, which matches the
        ' offsets 0 to 3 used below.
        Dim data = target.LockBits(rect, ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)

        Try
            Dim stride = Math.Abs(data.Stride)
            Dim pixels(stride * height - 1) As Byte
            Marshal.Copy(data.Scan0, pixels, 0, pixels.Length)

            Dim monochromeMode = ResolveMonochromeMode(element, productionMonochrome, defaultDither)
            ' A negative element threshold means the default is used. When the element sets no
            ' monochrome mode of its own, the default threshold replaces the element's threshold,
            ' even if production monochrome later chooses a mode.
            Dim threshold = Clamp(If(element.Threshold >= 0, element.Threshold, defaultThreshold), 0, 255)
            If element.MonochromeMode = ImageMonochromeMode.None Then threshold = Clamp(defaultThreshold, 0, 255)
            ' Brightness from -100 to 100 becomes an offset from -255 to 255, so 50 gives 127.5.
            ' Contrast from -100 to 100 becomes a factor from 0 to 2, so 50 gives 1.5. Gamma is
            ' clamped to 0.1 to 5 and applied as its inverse exponent.
            Dim brightnessOffset = Clamp(element.Brightness, -100, 100) * 2.55
            Dim contrastFactor = (100.0 + Clamp(element.Contrast, -100, 100)) / 100.0
            Dim gamma = CDbl(element.Gamma)
            If gamma < 0.1 Then gamma = 0.1
            If gamma > 5.0 Then gamma = 5.0
            Dim inverseGamma = 1.0 / gamma
            Dim luminance As Integer() = Nothing

            ' The luminance buffer is allocated only when a monochrome pass will read it.
            If monochromeMode <> ImageMonochromeMode.None Then
                ReDim luminance(width * height - 1)
            End If

            For y = 0 To height - 1
                Dim rowOffset = CalculateRowOffset(data.Stride, stride, height, y)
                For x = 0 To width - 1
                    Dim offset = rowOffset + x * 4
                    Dim alpha As Integer = pixels(offset + 3)
                    Dim blue = AdjustChannel(pixels(offset), brightnessOffset, contrastFactor, inverseGamma, element.Invert)
                    Dim green = AdjustChannel(pixels(offset + 1), brightnessOffset, contrastFactor, inverseGamma, element.Invert)
                    Dim red = AdjustChannel(pixels(offset + 2), brightnessOffset, contrastFactor, inverseGamma, element.Invert)

                    ' In monochrome, each pixel is blended onto white by its alpha before
                    ' luminance is taken, so transparent areas count as white rather than as their
                    ' hidden colour. In colour mode the alpha byte is left unchanged.
                    If monochromeMode <> ImageMonochromeMode.None Then
                        blue = CompositeOnWhite(blue, alpha)
                        green = CompositeOnWhite(green, alpha)
                        red = CompositeOnWhite(red, alpha)
                        luminance(y * width + x) = CalculateLuminance(red, green, blue)
                    Else
                        pixels(offset) = CByte(blue)
                        pixels(offset + 1) = CByte(green)
                        pixels(offset + 2) = CByte(red)
                    End If
                Next
            Next

            ' The second pass writes 0 or 255 to all three colour channels and sets alpha to 255,
            ' so monochrome output is fully opaque.
            If monochromeMode <> ImageMonochromeMode.None Then
                Dim blackPixels = ConvertToBlackPixels(luminance, width, height, threshold, monochromeMode)
                For y = 0 To height - 1
                    Dim rowOffset = CalculateRowOffset(data.Stride, stride, height, y)
                    For x = 0 To width - 1
                        Dim offset = rowOffset + x * 4
                        Dim value As Byte = If(blackPixels(y * width + x), CByte(0), CByte(255))
                        pixels(offset) = value
                        pixels(offset + 1) = value
                        pixels(offset + 2) = value
                        pixels(offset + 3) = 255
                    Next
                Next
            End If

            ' The modified copy must be written back before UnlockBits, or the bitmap keeps its
            ' pre-adjustment pixels.
            Marshal.Copy(pixels, 0, data.Scan0, pixels.Length)
        Finally
            target.UnlockBits(data)
        End Try
    End Sub

    ''' <summary>
    ''' The element's own mode comes first. Without one, the result is None unless production
    ''' monochrome is on. In that case line art, logo and preserved monochrome get a plain
    ''' threshold, photos get Floyd–Steinberg, and any other print mode follows the default dither
    ''' setting.
    ''' </summary>
    Private Shared Function ResolveMonochromeMode(element As ImageElement,
                                                  productionMonochrome As Boolean,
                                                  defaultDither As MonochromeDitherMode) As ImageMonochromeMode
        If element.MonochromeMode <> ImageMonochromeMode.None Then Return element.MonochromeMode
        If Not productionMonochrome Then Return ImageMonochromeMode.None

        Select Case element.PrintMode
            Case ImagePrintMode.LineArt, ImagePrintMode.Logo, ImagePrintMode.PreserveMonochrome
                Return ImageMonochromeMode.Threshold
            Case ImagePrintMode.Photo
                Return ImageMonochromeMode.FloydSteinberg
            Case Else
                Return FromDefaultDither(defaultDither)
        End Select
    End Function

    ''' <summary>
    ''' Any default other than Ordered4x4 or FloydSteinberg becomes a plain threshold.
    ''' </summary>
    Private Shared Function FromDefaultDither(mode As MonochromeDitherMode) As ImageMonochromeMode
        Select Case mode
            Case MonochromeDitherMode.Ordered4x4
                Return ImageMonochromeMode.Ordered4x4
            Case MonochromeDitherMode.FloydSteinberg
                Return ImageMonochromeMode.FloydSteinberg
            Case Else
                Return ImageMonochromeMode.Threshold
        End Select
    End Function

    Private Shared Function ConvertToBlackPixels(luminance As Integer(),
                                                 width As Integer,
                                                 height As Integer,
                                                 threshold As Integer,
                                                 mode As ImageMonochromeMode) As Boolean()
        Select Case mode
            Case ImageMonochromeMode.Ordered4x4
                Return OrderedDither(luminance, width, height, threshold)
            Case ImageMonochromeMode.FloydSteinberg
                Return FloydSteinberg(luminance, width, height, threshold)
            Case ImageMonochromeMode.AdaptiveThreshold
                Return AdaptiveThreshold(luminance, width, height, threshold)
            ' Only luminance strictly below the threshold is black, so a pixel equal to the
            ' threshold stays white.
            Case Else
                Dim result(luminance.Length - 1) As Boolean
                For i = 0 To luminance.Length - 1
                    result(i) = luminance(i) < threshold
                Next
                Return result
        End Select
    End Function

    Private Shared Function OrderedDither(luminance As Integer(),
                                          width As Integer,
                                          height As Integer,
                                          threshold As Integer) As Boolean()
        Dim blackPixels(luminance.Length - 1) As Boolean
        For y = 0 To height - 1
            For x = 0 To width - 1
                ' The matrix values are centred and scaled to offsets from -60 to +60. With
                ' threshold 128, a cell value of 0 gives an effective threshold of 68 and a cell
                ' value of 15 gives 188, clamped to 0 to 255.
                Dim noise = (Bayer4x4(y And 3, x And 3) - 7.5) * 8.0
                Dim effectiveThreshold = Clamp(CInt(Math.Round(threshold + noise)), 0, 255)
                blackPixels(y * width + x) = luminance(y * width + x) < effectiveThreshold
            Next
        Next
        Return blackPixels
    End Function

    Private Shared Function FloydSteinberg(luminance As Integer(),
                                           width As Integer,
                                           height As Integer,
                                           threshold As Integer) As Boolean()
        ' Works on a Double copy so fractional error can build up without changing the caller's
        ' luminance array.
        Dim values(luminance.Length - 1) As Double
        For i = 0 To luminance.Length - 1
            values(i) = luminance(i)
        Next

        Dim blackPixels(luminance.Length - 1) As Boolean
        For y = 0 To height - 1
            For x = 0 To width - 1
                Dim index = y * width + x
                Dim oldValue = values(index)
                Dim isBlack = oldValue < threshold
                Dim newValue = If(isBlack, 0.0, 255.0)
                blackPixels(index) = isBlack
                ' The quantisation error goes to unvisited neighbours: 7/16 to the right, 3/16
                ' below left, 5/16 below and 1/16 below right. Shares that would fall outside the
                ' image are dropped. For example, a value of 100 with threshold 128 turns black
                ' with error 100, and its right neighbour gains 43.75.
                Dim quantError = oldValue - newValue

                If x + 1 < width Then values(index + 1) += quantError * 7.0 / 16.0
                If y + 1 < height Then
                    If x > 0 Then values(index + width - 1) += quantError * 3.0 / 16.0
                    values(index + width) += quantError * 5.0 / 16.0
                    If x + 1 < width Then values(index + width + 1) += quantError * 1.0 / 16.0
                End If
            Next
        Next
        Return blackPixels
    End Function

    Private Shared Function AdaptiveThreshold(luminance As Integer(),
                                              width As Integer,
                                              height As Integer,
                                              threshold As Integer) As Boolean()
        ' The summed-area table is one larger in each dimension. Row 0 and column 0 stay zero, so
        ' IntegralSum needs no edge cases. Each cell holds the sum of all luminance above and to
        ' the left of it.
        Dim integral((width + 1) * (height + 1) - 1) As Long
        For y = 1 To height
            Dim rowSum As Long = 0
            For x = 1 To width
                rowSum += luminance((y - 1) * width + (x - 1))
                integral(y * (width + 1) + x) = integral((y - 1) * (width + 1) + x) + rowSum
            Next
        Next

        Dim result(luminance.Length - 1) As Boolean
        ' Each pixel is compared with the mean of a window of up to 15x15 pixels. At the edges the
        ' window shrinks, and count covers only real pixels.
        Dim radius = 7
        Dim bias = threshold - 160
        For y = 0 To height - 1
            Dim top = Math.Max(0, y - radius)
            Dim bottom = Math.Min(height - 1, y + radius)
            For x = 0 To width - 1
                Dim left = Math.Max(0, x - radius)
                Dim right = Math.Min(width - 1, x + radius)
                Dim count = (right - left + 1) * (bottom - top + 1)
                ' The integer mean is lowered by 7 and shifted by threshold - 160, so a threshold
                ' of 160 adds no shift. A window mean of 200 then gives a cutoff of 193, and a
                ' threshold of 128 gives 161.
                Dim mean = Clamp(CInt(IntegralSum(integral, width + 1, left, top, right, bottom) \ Math.Max(1, count)) - 7 + bias, 0, 255)
                result(y * width + x) = luminance(y * width + x) < mean
            Next
        Next
        Return result
    End Function

    Private Shared Function IntegralSum(integral As Long(),
                                        stride As Integer,
                                        left As Integer,
                                        top As Integer,
                                        right As Integer,
                                        bottom As Integer) As Long
        ' Turns the inclusive pixel window into the exclusive corners of the table, which is
        ' offset by one, and combines the four corner sums.
        Dim x1 = left
        Dim y1 = top
        Dim x2 = right + 1
        Dim y2 = bottom + 1
        Return integral(y2 * stride + x2) - integral(y1 * stride + x2) - integral(y2 * stride + x1) + integral(y1 * stride + x1)
    End Function

    Private Shared Function AdjustChannel(value As Byte,
                                          brightnessOffset As Double,
                                          contrastFactor As Double,
                                          inverseGamma As Double,
                                          invert As Boolean) As Integer
        ' Contrast pivots around mid-grey 128 before brightness is added. The result is clamped
        ' before the gamma step, so Pow never gets a negative base. Inversion comes last, after
        ' gamma. For example, 200 with factor 1.5 and no brightness gives 236. Gamma 2 turns 64
        ' into about 128.
        Dim result = (CDbl(value) - 128.0) * contrastFactor + 128.0 + brightnessOffset
        result = Math.Max(0.0, Math.Min(255.0, result))
        result = Math.Pow(result / 255.0, inverseGamma) * 255.0
        If invert Then result = 255.0 - result
        Return Clamp(CInt(Math.Round(result)), 0, 255)
    End Function

    ''' <summary>
    ''' Alpha 255 keeps the value and alpha 0 gives white (255). A value of 0 at alpha 128 gives
    ''' 127.
    ''' </summary>
    Private Shared Function CompositeOnWhite(value As Integer, alpha As Integer) As Integer
        Return (value * alpha + 255 * (255 - alpha)) \ 255
    End Function

    ''' <summary>
    ''' The integer weights 77, 150 and 29 add up to 256, so shifting by 8 divides by exactly their
    ''' total and pure white stays 255.
    ''' </summary>
    Private Shared Function CalculateLuminance(red As Integer, green As Integer, blue As Integer) As Integer
        Return (red * 77 + green * 150 + blue * 29) >> 8
    End Function

    ''' <summary>
    ''' With a positive stride, rows run top-down from the start of the buffer. With a negative
    ''' stride, row y is read from (height - 1 - y) times the stride's absolute value.
    ''' </summary>
    Private Shared Function CalculateRowOffset(strideValue As Integer,
                                               absoluteStride As Integer,
                                               height As Integer,
                                               y As Integer) As Integer
        If strideValue >= 0 Then
            Return y * absoluteStride
        End If
        Return (height - 1 - y) * absoluteStride
    End Function

    Private Shared Function Clamp(value As Integer, minimum As Integer, maximum As Integer) As Integer
        Return Math.Max(minimum, Math.Min(maximum, value))
    End Function

End Class
End Namespace
