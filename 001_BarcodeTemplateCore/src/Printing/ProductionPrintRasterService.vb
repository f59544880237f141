' Produces the final print image for a template. It loads the stored calibration for a printer,
' resolves its effective DPI and derives LabelRenderSettings holding the output size in dots, the
' scale and the offsets. Renderers that implement IProductionLabelRenderer draw directly at that
' size; output from any other ILabelRenderer is scaled and positioned onto a fixed white canvas.
' RenderRaster quantises the prepared bitmap through MonochromeRasterConverter,
' RenderMonochromeBitmap turns that raster back into a 1-bit Bitmap, and SaveProductionPng writes
' it to disk. The overloads taking a printer name only resolve the profile and then delegate.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering
Imports BarcodeTemplate.Core.Data

Namespace Printing

    ''' <summary>
    ''' Utility used by production printing and diagnostics. It renders the template,
    ''' applies the real printer calibration and quantizes to 1 bit per pixel.
    ''' </summary>
    Public Class ProductionPrintRasterService

        ''' <summary>
        ''' Set once in the constructor and defaulting to BitmapLabelRenderer; its type decides both
        ''' the rendering path and the dither mode used later.
        ''' </summary>
        Private ReadOnly _renderer As ILabelRenderer

        Public Sub New(Optional renderer As ILabelRenderer = Nothing)
            _renderer = If(renderer, New BitmapLabelRenderer())
        End Sub

        Public Function RenderPreparedBitmap(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode) As Bitmap
            Dim profile As PrinterCalibrationProfile = PrinterResolutionResolver.CreateEffectiveProfile(PrinterCalibrationProfileStore.LoadForPrinterSafe(printerName, mode), printerName, mode)
            Return RenderPreparedBitmap(template, data, profile)
        End Function

        ''' <summary>
        ''' The caller owns the returned bitmap. Normalize runs on the passed profile instance
        ''' itself, and Nothing data becomes an empty LabelData.
        ''' </summary>
        Public Function RenderPreparedBitmap(template As LabelTemplate, data As LabelData, profile As PrinterCalibrationProfile) As Bitmap
            ValidateTemplate(template)
            If data Is Nothing Then data = New LabelData()
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()
            profile.Normalize()

            Dim settings As LabelRenderSettings = CreateSettings(template, profile)

            ' Production renderers receive the settings and produce the final-size image
            ' themselves, so no canvas placement follows.
            If TypeOf _renderer Is IProductionLabelRenderer Then
                Return DirectCast(_renderer, IProductionLabelRenderer).Render(template, data, settings)
            End If

            ' The legacy bitmap is disposed once it has been drawn onto the canvas, and only the
            ' canvas is returned.
            Using rawBitmap As Bitmap = _renderer.Render(template, data)
                Return PlaceLegacyRendererOnFixedCanvas(rawBitmap, settings)
            End Using
        End Function

        Public Function RenderRaster(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode) As MonochromeRaster
            Dim profile As PrinterCalibrationProfile = PrinterResolutionResolver.CreateEffectiveProfile(PrinterCalibrationProfileStore.LoadForPrinterSafe(printerName, mode), printerName, mode)
            Return RenderRaster(template, data, profile)
        End Function

        Public Function RenderRaster(template As LabelTemplate, data As LabelData, profile As PrinterCalibrationProfile) As MonochromeRaster
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()
            profile.Normalize()

            Using preparedBitmap As Bitmap = RenderPreparedBitmap(template, data, profile)
                ' Output from a production renderer is always plain-thresholded and ignores the
                ' profile's dither mode, while legacy output uses the profile's mode; both paths
                ' use the profile's threshold.
                Dim ditherMode As MonochromeDitherMode = If(TypeOf _renderer Is IProductionLabelRenderer, MonochromeDitherMode.Threshold, profile.DitherMode)
                Return MonochromeRasterConverter.BitmapToRaster(preparedBitmap, profile.MonochromeThreshold, ditherMode)
            End Using
        End Function

        Public Function RenderMonochromeBitmap(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode) As Bitmap
            Dim profile As PrinterCalibrationProfile = PrinterResolutionResolver.CreateEffectiveProfile(PrinterCalibrationProfileStore.LoadForPrinterSafe(printerName, mode), printerName, mode)
            Return RenderMonochromeBitmap(template, data, profile)
        End Function

        Public Function RenderMonochromeBitmap(template As LabelTemplate, data As LabelData, profile As PrinterCalibrationProfile) As Bitmap
            ValidateTemplate(template)
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()
            profile.Normalize()

            ' These are the same DPI values CreateSettings used to size the output in dots, so
            ' they are stamped on the 1-bit bitmap.
            Dim dpiX As Integer = profile.EffectiveDpiX(template.Page.Dpi)
            Dim dpiY As Integer = profile.EffectiveDpiY(template.Page.Dpi)
            Return MonochromeRasterConverter.RasterToBitmap(RenderRaster(template, data, profile), dpiX, dpiY)
        End Function

        Public Function SaveProductionPng(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode, outputPath As String) As String
            If String.IsNullOrWhiteSpace(outputPath) Then Throw New ArgumentException("Output path is required.", NameOf(outputPath))

            ' The bitmap is disposed after saving, and the path is returned exactly as given.
            Using bmp As Bitmap = RenderMonochromeBitmap(template, data, printerName, mode)
                bmp.Save(outputPath, ImageFormat.Png)
            End Using
            Return outputPath
        End Function

        ''' <summary>
        ''' Converts the page size in mm to dots for each axis, with at least 1 dot per axis.
        ''' Calibration offsets are converted at the matching axis DPI, and settings.Normalize(page)
        ''' runs last on the assembled values.
        ''' </summary>
        Public Shared Function CreateSettings(template As LabelTemplate, profile As PrinterCalibrationProfile) As LabelRenderSettings
            ValidateTemplate(template)
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()
            profile.Normalize()

            Dim page As LabelPage = template.Page
            Dim dpiX As Integer = profile.EffectiveDpiX(page.Dpi)
            Dim dpiY As Integer = profile.EffectiveDpiY(page.Dpi)
            Dim settings As New LabelRenderSettings() With {
                .DpiX = dpiX,
                .DpiY = dpiY,
                .OutputWidthDots = Math.Max(1, UnitConverter.MmToPixels(page.WidthMm, dpiX)),
                .OutputHeightDots = Math.Max(1, UnitConverter.MmToPixels(page.HeightMm, dpiY)),
                .ContentScalePercent = profile.ScalePercent,
                .OffsetXDots = profile.OffsetXDots(dpiX),
                .OffsetYDots = profile.OffsetYDots(dpiY),
                .ProductionMonochrome = True,
                .MonochromeThreshold = profile.MonochromeThreshold,
                .DitherMode = profile.DitherMode
            }
            settings.Normalize(page)
            Return settings
        End Function

        ''' <summary>
        ''' Scales the source by settings.ScaleFactor and places its top-left corner at the
        ''' calibration offset; anything that falls past the canvas edge is clipped.
        ''' </summary>
        Private Shared Function PlaceLegacyRendererOnFixedCanvas(source As Bitmap, settings As LabelRenderSettings) As Bitmap
            ' Backward-compatible path for renderers that only return a Bitmap.
            Dim canvas As New Bitmap(settings.OutputWidthDots, settings.OutputHeightDots, PixelFormat.Format32bppArgb)
            canvas.SetResolution(settings.DpiX, settings.DpiY)

            ' Rounded half away from zero and kept at 1 pixel or more, so even a tiny scale still
            ' draws something.
            Dim scaledWidth As Integer = Math.Max(1, CInt(Math.Round(source.Width * settings.ScaleFactor, MidpointRounding.AwayFromZero)))
            Dim scaledHeight As Integer = Math.Max(1, CInt(Math.Round(source.Height * settings.ScaleFactor, MidpointRounding.AwayFromZero)))
            Dim destRect As New Rectangle(settings.OffsetXDots, settings.OffsetYDots, scaledWidth, scaledHeight)

            Using g As Graphics = Graphics.FromImage(canvas)
                g.Clear(Color.White)
                ' SourceCopy writes source pixels, alpha included, over the white background
                ' instead of blending them; MonochromeRasterConverter later flattens any
                ' transparency onto white when it reads luminance.
                g.CompositingMode = CompositingMode.SourceCopy
                g.CompositingQuality = CompositingQuality.HighSpeed
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(source, destRect, New Rectangle(0, 0, source.Width, source.Height), GraphicsUnit.Pixel)
            End Using

            Return canvas
        End Function

        ''' <summary>
        ''' Rejects a missing template or page with an argument exception before any settings are
        ''' built or rendering starts.
        ''' </summary>
        Private Shared Sub ValidateTemplate(template As LabelTemplate)
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If template.Page Is Nothing Then Throw New ArgumentException("Template page is required.", NameOf(template))
        End Sub

    End Class

End Namespace
