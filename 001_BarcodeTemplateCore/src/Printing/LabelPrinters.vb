' Prints label templates through three routes chosen by printer mode. The Windows route draws a
' rendered monochrome bitmap through a PrintDocument. The ZPL and EPL routes build raster command
' streams and pass them to a raw transport. On the Windows route, Print loads the calibration
' profile, resolves a layout mode, sets zero-margin page settings, and then answers one PrintPage
' event per copy. The handler renders the bitmap lazily, keeps it in locals shared across pages,
' and leaves disposal to the Finally block. Exact mode draws device dots one to one at the label
' origin, while the fit modes scale the label onto the printer's page.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering

Namespace Printing
    ''' <summary>
    ''' Common contract for every printer route; each implementation here treats a quantity below
    ''' one as a single copy.
    ''' </summary>
    Public Interface ILabelPrinter
        Sub Print(printerName As String, template As LabelTemplate, data As LabelData, quantity As Integer)
    End Interface

    ''' <summary>
    ''' Auto leaves the choice to ResolveLayoutMode; the two Fit modes differ only in whether the
    ''' scaled label is centred in the available area.
    ''' </summary>
    Public Enum WindowsBitmapLayoutMode
        Auto = 0
        ExactLabelPaper = 1
        FitPrinterPageTopLeft = 2
        FitPrinterPageCenter = 3
    End Enum

    Public Class WindowsBitmapPrinter
        Implements ILabelPrinter

        Private ReadOnly _renderer As ILabelRenderer

        Public Sub New(renderer As ILabelRenderer)
            ' A null renderer falls back to a new BitmapLabelRenderer, so the field is never
            ' Nothing.
            _renderer = If(renderer, New BitmapLabelRenderer())
        End Sub

        Public Sub Print(printerName As String, template As LabelTemplate, data As LabelData, quantity As Integer) Implements ILabelPrinter.Print
            If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("Printer name is required.", NameOf(printerName))
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If template.Page Is Nothing Then Throw New ArgumentException("Template page is required.", NameOf(template))

            ' Zero or negative quantities still print one copy; the PrintPage handler counts pages
            ' against this total.
            Dim totalCopies As Integer = Math.Max(1, quantity)

            ' Both profiles are kept: exact mode derives its profile from the stored one with the
            ' driver's reported DPI, while fit modes render with the effective profile.
            Dim profile As PrinterCalibrationProfile = PrinterCalibrationProfileStore.LoadForPrinterSafe(printerName, PrinterMode.WindowsBitmap)
            Dim effectiveProfile As PrinterCalibrationProfile = PrinterResolutionResolver.CreateEffectiveProfile(profile, printerName, PrinterMode.WindowsBitmap)
            Dim page As LabelPage = template.Page
            Dim virtualPrinter As Boolean = PrinterDeviceClassifier.IsVirtualFilePrinter(printerName)
            ' Auto resolves to fit-top-left for virtual file printers and to exact label paper for
            ' every other printer.
            Dim layoutMode As WindowsBitmapLayoutMode = ResolveLayoutMode(effectiveProfile.WindowsBitmapLayoutMode, virtualPrinter)
            Dim printerService As New ProductionPrintRasterService(_renderer)
            ' These locals are captured by the PrintPage lambda, so the rendered bitmap survives
            ' between pages and can be reused; the Finally block owns its disposal.
            Dim monochrome As Bitmap = Nothing
            Dim monochromeDpiX As Integer = 0
            Dim monochromeDpiY As Integer = 0

            Try
                Using doc As New PrintDocument()
                    ' PaperSize takes hundredths of an inch, so a 50 x 30 mm page becomes 197 x
                    ' 118.
                    Dim paperSize As New PaperSize("BarcodeLabel", MmToHundredthsInch(page.WidthMm), MmToHundredthsInch(page.HeightMm))

                    doc.DocumentName = If(String.IsNullOrWhiteSpace(template.TemplateCode), "Barcode label", template.TemplateCode)
                    doc.PrinterSettings.PrinterName = printerName
                    ' Validity is checked only after PrinterName is assigned, because the settings
                    ' describe whichever printer is named.
                    If Not doc.PrinterSettings.IsValid Then
                        Throw New InvalidOperationException("The selected printer is not valid or is unavailable: " & printerName)
                    End If
                    doc.OriginAtMargins = False
                    ' Zero margins and portrait orientation are set on both the printer's default
                    ' page settings and the document's own, so neither adds an offset or a
                    ' rotation.
                    doc.PrinterSettings.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
                    doc.PrinterSettings.DefaultPageSettings.Landscape = False
                    doc.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
                    doc.DefaultPageSettings.Landscape = False
                    ' Only exact mode forces label-sized paper and tries to match the head
                    ' resolution; fit modes keep the driver's paper so the label can be scaled
                    ' onto it.
                    If layoutMode = WindowsBitmapLayoutMode.ExactLabelPaper Then
                        doc.PrinterSettings.DefaultPageSettings.PaperSize = paperSize
                        doc.DefaultPageSettings.PaperSize = paperSize
                        TryApplyRequestedResolution(doc, profile)
                    End If

                    ' Counts the pages already emitted; because the handler runs once per page,
                    ' this count decides HasMorePages.
                    Dim copyIndex As Integer = 0
                    AddHandler doc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                                  If layoutMode = WindowsBitmapLayoutMode.ExactLabelPaper Then
                                                      ' Uses the DPI the driver's Graphics reports,
                                                      ' falling back to the profile's effective DPI when
                                                      ' the reported value is out of range.
                                                      Dim printerDpiX As Integer = SafeGraphicsDpi(e.Graphics.DpiX, effectiveProfile.EffectiveDpiX(page.Dpi))
                                                      Dim printerDpiY As Integer = SafeGraphicsDpi(e.Graphics.DpiY, effectiveProfile.EffectiveDpiY(page.Dpi))

                                                      ' Re-renders only when nothing is cached or the
                                                      ' device resolution differs from the cached bitmap,
                                                      ' so later copies reuse one bitmap.
                                                      If monochrome Is Nothing OrElse monochromeDpiX <> printerDpiX OrElse monochromeDpiY <> printerDpiY Then
                                                          If monochrome IsNot Nothing Then monochrome.Dispose()
                                                          ' Builds a profile for this exact resolution from
                                                          ' the stored one, tagged with this printer and mode,
                                                          ' so the raster is rendered at the device's real
                                                          ' dots.
                                                          Dim exactProfile As PrinterCalibrationProfile = PrinterResolutionResolver.CopyProfile(profile)
                                                          exactProfile.PrinterName = printerName
                                                          exactProfile.PrinterMode = PrinterMode.WindowsBitmap
                                                          exactProfile.HeadDpiX = printerDpiX
                                                          exactProfile.HeadDpiY = printerDpiY
                                                          exactProfile.Normalize()
                                                          monochrome = printerService.RenderMonochromeBitmap(template, data, exactProfile)
                                                          monochromeDpiX = printerDpiX
                                                          monochromeDpiY = printerDpiY
                                                      End If

                                                      DrawExactDeviceDots(e, monochrome, page)
                                                  Else
                                                      ' Fit modes render once with the effective profile
                                                      ' and reuse that bitmap on every page, because the
                                                      ' scaling happens at draw time.
                                                      If monochrome Is Nothing Then monochrome = printerService.RenderMonochromeBitmap(template, data, effectiveProfile)
                                                      DrawVirtualPrinterFit(e, monochrome, page, layoutMode)
                                                  End If

                                                  ' With quantity 3, pages one and two set
                                                  ' HasMorePages to True and the third sets it to
                                                  ' False, which ends the job.
                                                  copyIndex += 1
                                                  e.HasMorePages = copyIndex < totalCopies
                                              End Sub

                    doc.Print()
                End Using
            Finally
                ' Disposes the last cached bitmap even if printing throws; any earlier bitmap was
                ' disposed when it was replaced.
                If monochrome IsNot Nothing Then monochrome.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Searches the driver's resolution list for an entry matching the profile's head DPI and
        ''' selects it on both page settings; with no match, or no head DPI, the driver default
        ''' stays.
        ''' </summary>
        Private Shared Sub TryApplyRequestedResolution(document As PrintDocument, profile As PrinterCalibrationProfile)
            If document Is Nothing OrElse profile Is Nothing Then Return
            If profile.HeadDpiX <= 0 AndAlso profile.HeadDpiY <= 0 Then Return

            ' A missing axis borrows the other one, so HeadDpiX 0 with HeadDpiY 300 gives 300 x
            ' 300.
            Dim dpiX As Integer = If(profile.HeadDpiX > 0, profile.HeadDpiX, profile.HeadDpiY)
            Dim dpiY As Integer = If(profile.HeadDpiY > 0, profile.HeadDpiY, dpiX)

            Try
                For Each resolution As PrinterResolution In document.PrinterSettings.PrinterResolutions
                    If resolution IsNot Nothing AndAlso resolution.X = dpiX AndAlso resolution.Y = dpiY Then
                        document.PrinterSettings.DefaultPageSettings.PrinterResolution = resolution
                        document.DefaultPageSettings.PrinterResolution = resolution
                        Exit For
                    End If
                Next
            Catch
                ' Printing APIs vary by Windows version and raw/driver profile. If the
                ' exact resolution entry is not exposed, keep the printer default rather
                ' than making bitmap printing fail.
            End Try
        End Sub

        ''' <summary>
        ''' Accepts a reported DPI only between 50 and 2400 and rounds it; otherwise it returns the
        ''' fallback, never less than 1. For example, 203.4 becomes 203, while 0 falls back.
        ''' </summary>
        Private Shared Function SafeGraphicsDpi(value As Single, fallback As Integer) As Integer
            If Single.IsNaN(value) OrElse Single.IsInfinity(value) OrElse value < 50 OrElse value > 2400 Then Return Math.Max(1, fallback)
            Return CInt(Math.Round(CDbl(value), MidpointRounding.AwayFromZero))
        End Function

        ''' <summary>
        ''' Turns off every Graphics option that blends or smooths pixels, so black and white dots
        ''' stay hard-edged, with no antialiasing or interpolation.
        ''' </summary>
        Private Shared Sub ConfigurePrinterGraphics(graphics As Graphics, pageUnit As GraphicsUnit)
            graphics.PageUnit = pageUnit
            graphics.PageScale = 1.0F
            graphics.SmoothingMode = SmoothingMode.None
            graphics.InterpolationMode = InterpolationMode.NearestNeighbor
            graphics.PixelOffsetMode = PixelOffsetMode.Half
            graphics.CompositingMode = CompositingMode.SourceCopy
            graphics.CompositingQuality = CompositingQuality.HighSpeed
            graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        End Sub

        Private Shared Sub DrawExactDeviceDots(e As PrintPageEventArgs, bitmap As Bitmap, page As LabelPage)
            ' Pixel page units make one bitmap pixel one device dot, so the target rectangle is
            ' simply the bitmap's own size.
            ConfigurePrinterGraphics(e.Graphics, GraphicsUnit.Pixel)

            ' Windows printer graphics are measured in N/100 inch display units.
            ' Exact printing therefore starts from the mm-based label origin,
            ' includes the physical printer margin/non-printable offset, and is
            ' then converted to source-bitmap device dots using the real head DPI.
            Dim origin As PointF = ExactOriginDisplayUnits(e, page)
            ' The origin is in hundredths of an inch; a 2 mm left margin is about 7.87 units,
            ' which at 203 dpi becomes 16 dots.
            Dim x As Integer = DisplayUnitsToDots(origin.X, e.Graphics.DpiX)
            Dim y As Integer = DisplayUnitsToDots(origin.Y, e.Graphics.DpiY)
            Dim target As New Rectangle(x, y, bitmap.Width, bitmap.Height)

            Using ia As New ImageAttributes()
                ' Clamp wrap mode stops the image edges from being sampled from a wrapped copy of
                ' the bitmap.
                ia.SetWrapMode(WrapMode.Clamp)
                e.Graphics.DrawImage(bitmap, target, 0, 0, bitmap.Width, bitmap.Height, GraphicsUnit.Pixel, ia)
            End Using
        End Sub

        Private Shared Sub DrawVirtualPrinterFit(e As PrintPageEventArgs, bitmap As Bitmap, page As LabelPage, layoutMode As WindowsBitmapLayoutMode)
            ' Display units are hundredths of an inch here, the same units
            ' CreateVirtualTargetRectangle works in.
            ConfigurePrinterGraphics(e.Graphics, GraphicsUnit.Display)
            Dim target As Rectangle = Rectangle.Round(CreateVirtualTargetRectangle(e, page, layoutMode))
            ' Rounding can shrink a tiny target to zero, so a one-unit minimum keeps DrawImage
            ' drawing something.
            If target.Width < 1 Then target.Width = 1
            If target.Height < 1 Then target.Height = 1

            Using ia As New ImageAttributes()
                ' TileFlipXY mirrors the bitmap past its edges, so scaled edge rows sample the
                ' label's own pixels.
                ia.SetWrapMode(WrapMode.TileFlipXY)
                e.Graphics.DrawImage(bitmap, target, 0, 0, bitmap.Width, bitmap.Height, GraphicsUnit.Pixel, ia)
            End Using
        End Sub

        ''' <summary>
        ''' Returns the label's top-left corner in hundredths of an inch: the template's left and
        ''' top margins, floored at zero, plus the driver's printable-area offset when the page asks
        ''' to respect it.
        ''' </summary>
        Private Shared Function ExactOriginDisplayUnits(e As PrintPageEventArgs, page As LabelPage) As PointF
            Dim pageWidth As Single = Math.Max(1.0F, MmToHundredthsInchSingle(page.WidthMm))
            Dim pageHeight As Single = Math.Max(1.0F, MmToHundredthsInchSingle(page.HeightMm))
            Dim marginLeft As Single = Math.Max(0.0F, MmToHundredthsInchSingle(page.PrintMarginLeftMm))
            Dim marginTop As Single = Math.Max(0.0F, MmToHundredthsInchSingle(page.PrintMarginTopMm))

            Dim x As Single = marginLeft
            Dim y As Single = marginTop

            ' The offset comes from the printable area clamped to the label size, so a driver's
            ' hard left and top margin shifts the label by that amount.
            If page.RespectPrinterPrintableArea Then
                Dim printableArea As RectangleF = EffectivePrintableArea(e, pageWidth, pageHeight, True)
                x = marginLeft + printableArea.X
                y = marginTop + printableArea.Y
            End If

            Return New PointF(x, y)
        End Function

        Private Shared Function ResolveLayoutMode(mode As WindowsBitmapLayoutMode, virtualPrinter As Boolean) As WindowsBitmapLayoutMode
            If mode <> WindowsBitmapLayoutMode.Auto Then Return mode
            Return If(virtualPrinter, WindowsBitmapLayoutMode.FitPrinterPageTopLeft, WindowsBitmapLayoutMode.ExactLabelPaper)
        End Function

        ''' <summary>
        ''' The result is rounded and kept at 1 or more, because PaperSize needs whole positive
        ''' hundredths; 50 mm gives 196.85, which rounds to 197.
        ''' </summary>
        Private Shared Function MmToHundredthsInch(mm As Decimal) As Integer
            Return Math.Max(1, CInt(Math.Round(CDbl(mm) / 25.4R * 100.0R, MidpointRounding.AwayFromZero)))
        End Function

        ''' <summary>
        ''' Unrounded variant for layout maths, so small margins keep their fractions.
        ''' </summary>
        Private Shared Function MmToHundredthsInchSingle(mm As Decimal) As Single
            Return CSng(CDbl(mm) / 25.4R * 100.0R)
        End Function

        ''' <summary>
        ''' Scales hundredths of an inch by the DPI, with the DPI floored at 1; 100 units at 203 dpi
        ''' is 203 dots.
        ''' </summary>
        Private Shared Function DisplayUnitsToDots(displayUnits As Single, dpi As Single) As Integer
            Return CInt(Math.Round(CDbl(displayUnits) * Math.Max(1.0R, CDbl(dpi)) / 100.0R, MidpointRounding.AwayFromZero))
        End Function

        ''' <summary>
        ''' Scales the label, keeping its aspect ratio, to fit the area left after the template
        ''' margins. A 50 x 30 mm label (196.85 x 118.11 units) in an 850 x 1100 area with no
        ''' margins gets scale min(4.318, 9.313) = 4.318, giving 850 x 510; centre mode then moves
        ''' it down by 295.
        ''' </summary>
        Private Shared Function CreateVirtualTargetRectangle(e As PrintPageEventArgs, page As LabelPage, layoutMode As WindowsBitmapLayoutMode) As RectangleF
            Dim pageWidth As Single = Math.Max(1.0F, MmToHundredthsInchSingle(page.WidthMm))
            Dim pageHeight As Single = Math.Max(1.0F, MmToHundredthsInchSingle(page.HeightMm))
            Dim marginLeft As Single = Math.Max(0.0F, MmToHundredthsInchSingle(page.PrintMarginLeftMm))
            Dim marginTop As Single = Math.Max(0.0F, MmToHundredthsInchSingle(page.PrintMarginTopMm))
            Dim marginRight As Single = Math.Max(0.0F, MmToHundredthsInchSingle(page.PrintMarginRightMm))
            Dim marginBottom As Single = Math.Max(0.0F, MmToHundredthsInchSingle(page.PrintMarginBottomMm))
            Dim area As RectangleF = VirtualPrinterArea(e, page.RespectPrinterPrintableArea, pageWidth, pageHeight)

            Dim x As Single = area.X + marginLeft
            Dim y As Single = area.Y + marginTop
            Dim availableWidth As Single = Math.Max(1.0F, area.Width - marginLeft - marginRight)
            Dim availableHeight As Single = Math.Max(1.0F, area.Height - marginTop - marginBottom)

            Dim scale As Single = Math.Min(availableWidth / pageWidth, availableHeight / pageHeight)
            If scale <= 0.0F Then scale = 1.0F
            Dim width As Single = Math.Max(1.0F, pageWidth * scale)
            Dim height As Single = Math.Max(1.0F, pageHeight * scale)

            If layoutMode = WindowsBitmapLayoutMode.FitPrinterPageCenter Then
                x += Math.Max(0.0F, (availableWidth - width) / 2.0F)
                y += Math.Max(0.0F, (availableHeight - height) / 2.0F)
            End If

            Return New RectangleF(x, y, width, height)
        End Function


        ''' <summary>
        ''' Chooses the drawing area: the page bounds when the printable area is ignored, otherwise
        ''' the driver's printable area. A size of 1 or less falls back to the page bounds, and
        ''' finally to the label size or a fixed 850 by 1100 hundredths of an inch.
        ''' </summary>
        Private Shared Function VirtualPrinterArea(e As PrintPageEventArgs, respectPrintableArea As Boolean, pageWidth As Single, pageHeight As Single) As RectangleF
            If Not respectPrintableArea Then
                If e.PageBounds.Width > 1 AndAlso e.PageBounds.Height > 1 Then Return New RectangleF(0.0F, 0.0F, e.PageBounds.Width, e.PageBounds.Height)
                Return New RectangleF(0.0F, 0.0F, pageWidth, pageHeight)
            End If

            Dim area As RectangleF = e.PageSettings.PrintableArea
            If area.Width > 1.0F AndAlso area.Height > 1.0F Then Return area
            If e.PageBounds.Width > 1 AndAlso e.PageBounds.Height > 1 Then Return New RectangleF(0.0F, 0.0F, e.PageBounds.Width, e.PageBounds.Height)
            Return New RectangleF(0.0F, 0.0F, 850.0F, 1100.0F)
        End Function

        ''' <summary>
        ''' Clamps the driver's printable area to the label rectangle: left and top at least 0,
        ''' right and bottom at most the label size, and width and height at least 1. An unusable
        ''' driver area yields the whole label, which means zero offset.
        ''' </summary>
        Private Shared Function EffectivePrintableArea(e As PrintPageEventArgs, pageWidth As Single, pageHeight As Single, respectPrintableArea As Boolean) As RectangleF
            If Not respectPrintableArea Then Return New RectangleF(0.0F, 0.0F, pageWidth, pageHeight)

            Dim area As RectangleF = e.PageSettings.PrintableArea
            If area.Width <= 1.0F OrElse area.Height <= 1.0F Then
                Return New RectangleF(0.0F, 0.0F, pageWidth, pageHeight)
            End If

            Dim left As Single = Math.Max(0.0F, area.X)
            Dim top As Single = Math.Max(0.0F, area.Y)
            Dim right As Single = Math.Min(pageWidth, area.Right)
            Dim bottom As Single = Math.Min(pageHeight, area.Bottom)
            Return New RectangleF(left, top, Math.Max(1.0F, right - left), Math.Max(1.0F, bottom - top))
        End Function
    End Class

    ''' <summary>
    ''' ZPL route: the exporter renders and encodes the label, and the resulting ZPL text is sent as
    ''' a string.
    ''' </summary>
    Public Class ZplRasterPrinter
        Implements ILabelPrinter

        Private ReadOnly _renderer As ILabelRenderer
        Private ReadOnly _raw As RawPrinterTransport

        Public Sub New(renderer As ILabelRenderer, raw As RawPrinterTransport)
            _renderer = If(renderer, New BitmapLabelRenderer())
            _raw = If(raw, New RawPrinterTransport())
        End Sub

        Public Sub Print(printerName As String, template As LabelTemplate, data As LabelData, quantity As Integer) Implements ILabelPrinter.Print
            If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("Printer name is required.", NameOf(printerName))
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))

            Dim result As PrinterCommandExport = PrinterCommandExporter.Export(PrinterMode.ZplRaster, template, data, quantity, printerName, _renderer)
            _raw.SendString(printerName, result.TextCommand)
        End Sub
    End Class

    ''' <summary>
    ''' EPL route: the command holds raw binary raster bytes, so it is sent as bytes rather than
    ''' text.
    ''' </summary>
    Public Class EplRasterPrinter
        Implements ILabelPrinter

        Private ReadOnly _renderer As ILabelRenderer
        Private ReadOnly _raw As RawPrinterTransport

        Public Sub New(renderer As ILabelRenderer, raw As RawPrinterTransport)
            _renderer = If(renderer, New BitmapLabelRenderer())
            _raw = If(raw, New RawPrinterTransport())
        End Sub

        Public Sub Print(printerName As String, template As LabelTemplate, data As LabelData, quantity As Integer) Implements ILabelPrinter.Print
            If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("Printer name is required.", NameOf(printerName))
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))

            Dim result As PrinterCommandExport = PrinterCommandExporter.Export(PrinterMode.EplRaster, template, data, quantity, printerName, _renderer)
            _raw.SendBytes(printerName, result.BytesCommand)
        End Sub
    End Class

    Public NotInheritable Class LabelPrinterFactory
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Each call builds a new renderer and raw transport for the printer it returns; an unknown
        ''' mode throws NotSupportedException.
        ''' </summary>
        Public Shared Function Create(mode As PrinterMode) As ILabelPrinter
            Dim renderer As ILabelRenderer = New BitmapLabelRenderer()
            Dim raw As New RawPrinterTransport()

            Select Case mode
                Case PrinterMode.WindowsBitmap
                    Return New WindowsBitmapPrinter(renderer)
                Case PrinterMode.ZplRaster
                    Return New ZplRasterPrinter(renderer, raw)
                Case PrinterMode.EplRaster
                    Return New EplRasterPrinter(renderer, raw)
                Case Else
                    Throw New NotSupportedException("Unsupported printer mode.")
            End Select
        End Function
    End Class
End Namespace
