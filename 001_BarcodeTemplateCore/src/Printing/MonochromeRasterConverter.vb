' Turns a rendered bitmap into a packed 1-bit-per-pixel raster, and from there into either a ZPL
' ^GFA hex command or a two-colour Bitmap. BitmapToRaster is the hub. ReadLuminance flattens the
' image onto white and computes one 0–255 grey value per pixel. ConvertToBlackPixels then uses
' plain thresholding, ordered 4×4 Bayer dithering or Floyd–Steinberg error diffusion to decide
' which pixels are black. The result is packed most significant bit first into rows padded to
' whole bytes. RasterToZplGfa and RasterToBitmap only consume a MonochromeRaster, so they also
' accept rasters built elsewhere. Every member is shared and the class keeps no mutable state.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Text
Imports BarcodeTemplate.Core.Models

Namespace Printing

    ''' <summary>
    ''' Converts rendered bitmaps to ZPL/EPL-ready monochrome data.
    ''' For GFA rows, bit value 1 means black/printed.
    ''' </summary>
    Public NotInheritable Class MonochromeRasterConverter

        ''' <summary>
        ''' A 4×4 Bayer ordering with entries 0–15; OrderedDither indexes it by the low two bits of
        ''' y and x, so the pattern repeats every four pixels in each direction.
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
        ''' Luminance is compared with "&lt;", so a pixel is black only when strictly darker than
        ''' the threshold: 0 makes everything white, and 255 makes everything but pure white black.
        ''' A width of 10 gives BytesPerRow 2, and the six trailing bits of each row's second byte
        ''' stay zero.
        ''' </summary>
        Public Shared Function BitmapToRaster(bmp As Bitmap, Optional threshold As Integer = 160, Optional ditherMode As MonochromeDitherMode = MonochromeDitherMode.Threshold) As MonochromeRaster
            If bmp Is Nothing Then Throw New ArgumentNullException(NameOf(bmp))
            If threshold < 0 OrElse threshold > 255 Then Throw New ArgumentOutOfRangeException(NameOf(threshold))

            Dim width As Integer = bmp.Width
            Dim height As Integer = bmp.Height
            Dim bytesPerRow As Integer = CInt(Math.Ceiling(width / 8.0))
            Dim data As Byte() = New Byte(bytesPerRow * height - 1) {}

            Dim blackPixels As Boolean() = ConvertToBlackPixels(ReadLuminance(bmp), width, height, threshold, ditherMode)

            For y As Integer = 0 To height - 1
                Dim rowOffset As Integer = y * bytesPerRow
                Dim pixelOffset As Integer = y * width
                For x As Integer = 0 To width - 1
                    If blackPixels(pixelOffset + x) Then
                        ' Pixels are packed most significant bit first, so x = 9 lands in byte 1
                        ' of the row with mask &H80 >> 1 = &H40.
                        Dim index As Integer = rowOffset + (x \ 8)
                        Dim bit As Byte = CByte(&H80 >> (x And 7))
                        data(index) = data(index) Or bit
                    End If
                Next
            Next

            Return New MonochromeRaster With {
                .Width = width,
                .Height = height,
                .BytesPerRow = bytesPerRow,
                .Data = data
            }
        End Function

        Public Shared Function BitmapToMonochromeBitmap(bmp As Bitmap, Optional threshold As Integer = 160, Optional ditherMode As MonochromeDitherMode = MonochromeDitherMode.Threshold) As Bitmap
            If bmp Is Nothing Then Throw New ArgumentNullException(NameOf(bmp))
            ' The output keeps the source bitmap's DPI, and SafeResolution supplies a fallback
            ' when that metadata is unusable.
            Return RasterToBitmap(BitmapToRaster(bmp, threshold, ditherMode), SafeResolution(bmp.HorizontalResolution), SafeResolution(bmp.VerticalResolution))
        End Function

        ''' <summary>
        ''' The raster is checked before GDI+ is touched, so a short Data array or a BytesPerRow
        ''' smaller than the packed width fails with ArgumentException instead of reading out of
        ''' range. Each row copies at most one stride of bytes, so any bytes past the bitmap's
        ''' scan-line width are dropped.
        ''' </summary>
        Public Shared Function RasterToBitmap(raster As MonochromeRaster, Optional dpiX As Integer = 203, Optional dpiY As Integer = 203) As Bitmap
            If raster Is Nothing Then Throw New ArgumentNullException(NameOf(raster))
            If raster.Width <= 0 OrElse raster.Height <= 0 Then Throw New ArgumentException("Raster dimensions must be positive.", NameOf(raster))
            If raster.BytesPerRow < CInt(Math.Ceiling(raster.Width / 8.0)) Then Throw New ArgumentException("Raster row width is invalid.", NameOf(raster))
            If raster.Data Is Nothing OrElse raster.Data.Length < raster.BytesPerRow * raster.Height Then Throw New ArgumentException("Raster data is incomplete.", NameOf(raster))

            Dim bmp As New Bitmap(raster.Width, raster.Height, PixelFormat.Format1bppIndexed)
            bmp.SetResolution(Math.Max(1, dpiX), Math.Max(1, dpiY))

            ' Use a predictable black/white palette independent from GDI+ defaults.
            Dim palette As ColorPalette = bmp.Palette
            ' Index 0 is white and index 1 black, so a set bit shows as black; GFA data gives a
            ' set bit the same meaning.
            palette.Entries(0) = Color.White
            palette.Entries(1) = Color.Black
            bmp.Palette = palette

            Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
            Dim bmpData As BitmapData = bmp.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)
            Try
                ' GDI+ pads each scan line to a multiple of 4 bytes, so the stride can exceed
                ' BytesPerRow: a 10-pixel row is 2 raster bytes but has a 4-byte stride.
                Dim stride As Integer = Math.Abs(bmpData.Stride)
                Dim row As Byte() = New Byte(stride - 1) {}
                For y As Integer = 0 To raster.Height - 1
                    ' Clearing first leaves the padding bytes zero, which is white, whenever the
                    ' raster row is shorter than the stride.
                    Array.Clear(row, 0, row.Length)
                    Array.Copy(raster.Data, y * raster.BytesPerRow, row, 0, Math.Min(raster.BytesPerRow, stride))
                    ' When the stride is negative, rows are written in reverse order starting from
                    ' Scan0.
                    Dim targetRow As Integer = If(bmpData.Stride >= 0, y, raster.Height - 1 - y)
                    Dim scan0 As New IntPtr(bmpData.Scan0.ToInt64() + targetRow * stride)
                    Marshal.Copy(row, 0, scan0, stride)
                Next
            Finally
                bmp.UnlockBits(bmpData)
            End Try

            Return bmp
        End Function

        Public Shared Function BitmapToZplGfa(bmp As Bitmap, Optional threshold As Integer = 160, Optional ditherMode As MonochromeDitherMode = MonochromeDitherMode.Threshold) As String
            Return RasterToZplGfa(BitmapToRaster(bmp, threshold, ditherMode))
        End Function

        ''' <summary>
        ''' Emits "^GFA,total,total,bytesPerRow,hex"; for a 10×3 raster that is "^GFA,6,6,2,"
        ''' followed by 12 hex digits. Both count fields hold the same value because the data is
        ''' sent uncompressed as ASCII hex, two characters per byte.
        ''' </summary>
        Public Shared Function RasterToZplGfa(raster As MonochromeRaster) As String
            If raster Is Nothing Then Throw New ArgumentNullException(NameOf(raster))

            Dim totalBytes As Integer = raster.BytesPerRow * raster.Height
            ' Only the leading BytesPerRow * Height bytes are encoded, matching the declared count.
            Dim payload As Byte() = raster.Data
            ' Data longer than the declared size is cut so that the hex length matches the byte
            ' counts in the header.
            If payload IsNot Nothing AndAlso totalBytes >= 0 AndAlso payload.Length > totalBytes Then
                Dim trimmed(totalBytes - 1) As Byte
                Array.Copy(payload, trimmed, totalBytes)
                payload = trimmed
            End If
            Dim hex As String = BytesToHex(payload)
            Return "^GFA," & totalBytes & "," & totalBytes & "," & raster.BytesPerRow & "," & hex
        End Function

        ''' <summary>
        ''' Returns a row-major array of width × height grey levels in 0–255, where index y × width
        ''' + x is the pixel at (x, y).
        ''' </summary>
        Private Shared Function ReadLuminance(bmp As Bitmap) As Integer()
            Dim width As Integer = bmp.Width
            Dim height As Integer = bmp.Height
            Dim result(width * height - 1) As Integer

            ' Copy the preview bitmap to a deterministic ARGB canvas. This prevents
            ' transparent PNG pixels from becoming black when they are reloaded.
            Using normalized As New Bitmap(width, height, PixelFormat.Format32bppArgb)
                Try
                    normalized.SetResolution(SafeResolution(bmp.HorizontalResolution), SafeResolution(bmp.VerticalResolution))
                Catch
                    ' Ignore invalid/missing DPI metadata.
                End Try

                Using g As Graphics = Graphics.FromImage(normalized)
                    ' Clearing to white before a SourceOver draw means a fully transparent pixel
                    ' reads as 255, and partial transparency lightens toward white.
                    g.Clear(Color.White)
                    g.CompositingMode = Drawing2D.CompositingMode.SourceOver
                    g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    ' Nearest-neighbour sampling with a half-pixel offset keeps this same-size
                    ' copy pixel-exact instead of smoothing edges.
                    g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                    g.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                    g.DrawImage(bmp, New Rectangle(0, 0, width, height), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)
                End Using

                Dim rect As New Rectangle(0, 0, width, height)
                Dim bmpData As BitmapData = normalized.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                Try
                    Dim stride As Integer = Math.Abs(bmpData.Stride)
                    Dim bytes((stride * height) - 1) As Byte
                    Marshal.Copy(bmpData.Scan0, bytes, 0, bytes.Length)

                    For y As Integer = 0 To height - 1
                        Dim rowOffset As Integer = If(bmpData.Stride >= 0, y * stride, (height - 1 - y) * stride)
                        For x As Integer = 0 To width - 1
                            Dim p As Integer = rowOffset + x * 4
                            ' Format32bppArgb is laid out in memory as B, G, R, A, so blue is the
                            ' first byte of each 4-byte pixel.
                            Dim b As Integer = CInt(bytes(p))
                            Dim g As Integer = CInt(bytes(p + 1))
                            Dim r As Integer = CInt(bytes(p + 2))
                            ' The weights 77, 150 and 29 sum to 256 and approximate the usual luma
                            ' weighting, and the shift by 8 divides by 256. White gives (255 ×
                            ' 256) >> 8 = 255, and pure red gives (255 × 77) >> 8 = 76.
                            result((y * width) + x) = ((r * 77) + (g * 150) + (b * 29)) >> 8
                        Next
                    Next
                Finally
                    normalized.UnlockBits(bmpData)
                End Try
            End Using

            Return result
        End Function

        Private Shared Function ConvertToBlackPixels(luminance As Integer(), width As Integer, height As Integer, threshold As Integer, ditherMode As MonochromeDitherMode) As Boolean()
            ' Any mode other than the two dithering modes falls back to a plain threshold test.
            Select Case ditherMode
                Case MonochromeDitherMode.Ordered4x4
                    Return OrderedDither(luminance, width, height, threshold)
                Case MonochromeDitherMode.FloydSteinberg
                    Return FloydSteinberg(luminance, width, height, threshold)
                Case Else
                    Dim blackPixels(luminance.Length - 1) As Boolean
                    For i As Integer = 0 To luminance.Length - 1
                        blackPixels(i) = luminance(i) < threshold
                    Next
                    Return blackPixels
            End Select
        End Function

        Private Shared Function OrderedDither(luminance As Integer(), width As Integer, height As Integer, threshold As Integer) As Boolean()
            Dim blackPixels(luminance.Length - 1) As Boolean
            For y As Integer = 0 To height - 1
                For x As Integer = 0 To width - 1
                    ' Subtracting 7.5 centres the Bayer values 0–15, and multiplying by 8 spreads
                    ' them, so the bias runs from −60 to +60. With threshold 160, cell value 0
                    ' gives a local threshold of 100 and cell value 15 gives 220; Clamp keeps
                    ' extreme thresholds inside 0–255.
                    Dim bias As Double = (Bayer4x4(y And 3, x And 3) - 7.5) * 8.0
                    Dim localThreshold As Integer = Clamp(CInt(threshold + bias), 0, 255)
                    blackPixels((y * width) + x) = luminance((y * width) + x) < localThreshold
                Next
            Next
            Return blackPixels
        End Function

        ''' <summary>
        ''' Scans left to right and top to bottom over a Double copy of the luminance, so diffused
        ''' error can push values outside 0–255 without overflow, and the input array is left
        ''' unchanged.
        ''' </summary>
        Private Shared Function FloydSteinberg(luminance As Integer(), width As Integer, height As Integer, threshold As Integer) As Boolean()
            Dim work(luminance.Length - 1) As Double
            For i As Integer = 0 To luminance.Length - 1
                work(i) = CDbl(luminance(i))
            Next

            Dim blackPixels(luminance.Length - 1) As Boolean
            For y As Integer = 0 To height - 1
                For x As Integer = 0 To width - 1
                    Dim index As Integer = (y * width) + x
                    Dim oldValue As Double = work(index)
                    Dim becomesBlack As Boolean = oldValue < threshold
                    Dim newValue As Double = If(becomesBlack, 0.0, 255.0)
                    blackPixels(index) = becomesBlack

                    ' The quantisation error is split 7/16 right, 3/16 down-left, 5/16 down and
                    ' 1/16 down-right, and any share that would fall outside the image is dropped.
                    ' For example, a value of 100 with threshold 160 becomes black with error 100,
                    ' and the right neighbour gains 43.75.
                    Dim errorValue As Double = oldValue - newValue
                    If x + 1 < width Then work(index + 1) += errorValue * 7.0 / 16.0
                    If y + 1 < height Then
                        If x > 0 Then work(index + width - 1) += errorValue * 3.0 / 16.0
                        work(index + width) += errorValue * 5.0 / 16.0
                        If x + 1 < width Then work(index + width + 1) += errorValue / 16.0
                    End If
                Next
            Next
            Return blackPixels
        End Function

        Private Shared Function BytesToHex(bytes As Byte()) As String
            ' A Nothing array yields an empty string.
            If bytes Is Nothing Then Return ""
            Dim sb As New StringBuilder(bytes.Length * 2)
            For Each b As Byte In bytes
                sb.Append(b.ToString("X2"))
            Next
            Return sb.ToString()
        End Function

        Private Shared Function SafeResolution(value As Single) As Integer
            ' NaN, infinite or non-positive resolutions fall back to 203. Other values are rounded
            ' half away from zero (96.5 becomes 97) and kept at 1 or more.
            If Single.IsNaN(value) OrElse Single.IsInfinity(value) OrElse value <= 0 Then Return 203
            Return Math.Max(1, CInt(Math.Round(CDbl(value), MidpointRounding.AwayFromZero)))
        End Function

        Private Shared Function Clamp(value As Integer, minimum As Integer, maximum As Integer) As Integer
            Return Math.Max(minimum, Math.Min(maximum, value))
        End Function

    End Class

End Namespace
