' Renders a label template and its data into a 32-bit ARGB bitmap sized in printer dots. Render
' checks its inputs and normalizes the render settings against the page. It then clears the
' background and walks the template's elements in list order, handing each visible one to a drawer
' for its kind, so later elements paint over earlier ones. Each drawer converts its millimetre box
' to dots through the settings and does its painting inside DrawWithRotation, which supplies a
' rectangle in rotated local coordinates. Text and barcode values come from the shared variable
' resolver, text size can be auto-fitted by a search over measured sizes, and images are cropped
' and fitted before being copied onto the label with nearest-neighbour sampling.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models

Namespace Rendering

    ''' <summary>
    ''' Implements both renderer interfaces. The two-argument overload derives settings from the
    ''' template and delegates to the three-argument overload, so every render goes through one
    ''' path.
    ''' </summary>
    Public Class BitmapLabelRenderer
        Implements ILabelRenderer
        Implements IProductionLabelRenderer

        ''' <summary>
        ''' Shared by DrawText and DrawBarcode to turn their expressions into display strings
        ''' against the label data.
        ''' </summary>
        Private ReadOnly _resolver As New TemplateVariableResolver()
        ''' <summary>
        ''' Produces the barcode bitmap that DrawBarcode scales into place; DrawBarcode disposes
        ''' each bitmap after drawing it.
        ''' </summary>
        Private ReadOnly _barcodeService As New BarcodeImageService()

        Public Function Render(template As LabelTemplate, data As LabelData) As Bitmap _
            Implements ILabelRenderer.Render
            ' Settings come from the template alone, so the output matches the template's own page
            ' size and DPI.
            Return Render(template, data, LabelRenderSettings.FromTemplate(template))
        End Function

        Public Function Render(template As LabelTemplate,
                               data As LabelData,
                               settings As LabelRenderSettings) As Bitmap _
                               Implements IProductionLabelRenderer.Render
            ' The template and its page are mandatory. Null data becomes an empty LabelData so
            ' expressions still resolve, and null settings are derived from the template.
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If template.Page Is Nothing Then Throw New ArgumentException("Template page is required.", NameOf(template))
            If data Is Nothing Then data = New LabelData()
            If settings Is Nothing Then settings = LabelRenderSettings.FromTemplate(template)

            ' Normalize runs before any size or DPI is read, so the bitmap dimensions and every
            ' scale call below see normalized values.
            settings.Normalize(template.Page)

            ' Clamped to at least one dot, because Bitmap rejects zero or negative dimensions.
            Dim width = Math.Max(1, settings.OutputWidthDots)
            Dim height = Math.Max(1, settings.OutputHeightDots)
            ' The alpha channel lets a transparent page background survive the Clear below.
            Dim labelBitmap = New Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            ' The bitmap belongs to this method until it is returned. Any exception while drawing
            ' disposes it and rethrows, so a caller never receives a half-drawn image.
            Try
                ' The Graphics created from this bitmap takes its DPI from it, so this also
                ' decides how many pixels a point-sized font covers in DrawText.
                labelBitmap.SetResolution(CSng(settings.DpiX), CSng(settings.DpiY))

                Using g = Graphics.FromImage(labelBitmap)
                    ConfigureGraphics(g)
                    ' A blank or unparsable page colour falls back to white.
                    g.Clear(ParseColor(template.Page.BackgroundColor, System.Drawing.Color.White))

                    If template.Elements IsNot Nothing Then
                        ' Elements of a kind not listed below are skipped without error.
                        For Each element In template.Elements
                            If element Is Nothing OrElse Not element.Visible Then Continue For

                            If TypeOf element Is TextElement Then
                                DrawText(g, CType(element, TextElement), data, template.Page, settings)
                            ElseIf TypeOf element Is BarcodeElement Then
                                DrawBarcode(g, CType(element, BarcodeElement), data, template.Page, settings)
                            ElseIf TypeOf element Is RectangleElement Then
                                DrawRectangle(g, CType(element, RectangleElement), template.Page, settings)
                            ElseIf TypeOf element Is LineElement Then
                                DrawLine(g, CType(element, LineElement), template.Page, settings)
                            ElseIf TypeOf element Is ImageElement Then
                                ' Images take no data or page, because their pixels come from the
                                ' element itself.
                                DrawImageElement(g, CType(element, ImageElement), settings)
                            End If
                        Next
                    End If

                    ' The guide border is drawn after every element, so it always sits on top.
                    If template.Page.ShowGuideBorder Then
                        Dim guideRect = settings.PageContentRectangle(template.Page)
                        ' The border thickness is given in dots at the template's DPI, and the
                        ' settings rescale it to the output.
                        Dim borderThickness = settings.ScaleStrokeDots(template.Page.GuideBorderThicknessDots, template.Page.Dpi)
                        DrawSolidRectangleBorder(g, guideRect, System.Drawing.Color.Black, borderThickness)
                    End If
                End Using
            Catch
                ' Releases the unmanaged bitmap before the exception propagates.
                labelBitmap.Dispose()
                Throw
            End Try

            Return labelBitmap
        End Function

        ''' <summary>
        ''' Sets pixel units, no smoothing and nearest-neighbour sampling so that fills and copied
        ''' bitmaps land on whole dots. With the Half offset, integer rectangle edges fall on pixel
        ''' edges. Text keeps anti-aliasing.
        ''' </summary>
        Private Shared Sub ConfigureGraphics(g As Graphics)
            g.PageUnit = GraphicsUnit.Pixel
            g.SmoothingMode = SmoothingMode.None
            g.InterpolationMode = InterpolationMode.NearestNeighbor
            g.PixelOffsetMode = PixelOffsetMode.Half
            g.CompositingQuality = CompositingQuality.HighQuality
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        End Sub

        ''' <summary>
        ''' Converts the element box to dots and builds a local layout box, with width and height
        ''' swapped for 90 or 270 degree rotation. It then resolves the text, chooses a fixed or
        ''' auto-fitted size and draws inside the rotated rectangle that DrawWithRotation supplies,
        ''' which has the same size as the local box.
        ''' </summary>
        Private Sub DrawText(g As Graphics, element As TextElement, data As LabelData, page As LabelPage, settings As LabelRenderSettings)
            Dim rect = settings.MmRectToDotRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm)
            ' The fit search is measured against this origin-based box, because only its size
            ' matters and it matches the size of the rectangle the text is later drawn into.
            Dim contentSize = LocalContentSize(rect.Size, element.Rotation)
            Dim localRect = New Rectangle(0, 0, contentSize.Width, contentSize.Height)
            Dim value = _resolver.Resolve(element.TextExpression, data)

            Dim style = FontStyle.Regular
            If element.Bold Then style = style Or FontStyle.Bold
            If element.Italic Then style = style Or FontStyle.Italic
            If element.Underline Then style = style Or FontStyle.Underline

            Using textFormat = CreateTextFormat(element)
                Dim fontSizePt = ResolveTextFontSize(g, value, element, localRect, style, textFormat, settings)
                ' An auto-fitted size was chosen to fit, so the ellipsis trimming is dropped. Text
                ' that still does not fit at the minimum size is cut at the box edge instead of
                ' ending in an ellipsis.
                If element.AutoFitMode <> TextAutoFitMode.None Then textFormat.Trimming = StringTrimming.None

                Using textFont = CreateTextFont(element, fontSizePt, style),
                      textBrush As New SolidBrush(ParseColor(element.ForeColor, System.Drawing.Color.Black))
                    DrawWithRotation(g, element, CType(rect, RectangleF), Sub(drawRect)
                                                                              ' Forces the grid-fitted anti-aliased hint for this
                                                                              ' one call and restores the caller's hint even if
                                                                              ' DrawString throws.
                                                                              Dim previousTextHint = g.TextRenderingHint

                                                                              Try
                                                                                  g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                                                                                  g.DrawString(value, textFont, textBrush, drawRect, textFormat)
                                                                              Finally
                                                                                  g.TextRenderingHint = previousTextHint
                                                                              End Try
                                                                          End Sub)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Maps the element's ContentAlignment onto the two StringAlignment axes and defaults to
        ''' ellipsis trimming. The caller owns and disposes the returned format.
        ''' </summary>
        Private Shared Function CreateTextFormat(element As TextElement) As StringFormat
            Dim textFormat As New StringFormat()
            textFormat.Alignment = HorizontalAlignmentOf(element.TextAlign)
            textFormat.LineAlignment = VerticalAlignmentOf(element.TextAlign)
            textFormat.Trimming = StringTrimming.EllipsisCharacter
            ' Right-to-left is added to the existing flags, so other flags stay set.
            If element.RightToLeft Then textFormat.FormatFlags = textFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
            Return textFormat
        End Function

        ''' <summary>
        ''' Falls back to Tahoma when no font name is set, and floors the size at one point. Point
        ''' units mean the pixel height depends on the Graphics DPI taken from the bitmap.
        ''' </summary>
        Private Shared Function CreateTextFont(element As TextElement, sizePt As Single, style As FontStyle) As Font
            Return New Font(If(String.IsNullOrWhiteSpace(element.FontName), "Tahoma", element.FontName),
                            Math.Max(1.0F, sizePt), style, GraphicsUnit.Point)
        End Function

        ''' <summary>
        ''' Returns the scaled nominal size when auto-fit is off, the text is empty, or the box is
        ''' one dot or less on either side. ShrinkToFit caps the range at the nominal size, so text
        ''' can only shrink. Any other auto-fit mode searches the whole scaled minimum-to-maximum
        ''' range, so text may grow past FontSizePt.
        ''' </summary>
        Private Shared Function ResolveTextFontSize(g As Graphics,
                                                    value As String,
                                                    element As TextElement,
                                                    rect As Rectangle,
                                                    style As FontStyle,
                                                    format As StringFormat,
                                                    settings As LabelRenderSettings) As Single
            Dim normalSizePt = settings.ScaleFontPoints(Math.Max(1.0F, element.FontSizePt))
            If element.AutoFitMode = TextAutoFitMode.None OrElse String.IsNullOrEmpty(value) Then Return normalSizePt
            If rect.Width <= 1 OrElse rect.Height <= 1 Then Return normalSizePt

            Dim minimumSizePt = settings.ScaleFontPoints(Math.Max(1.0F, element.MinFontSizePt))
            ' Taking the larger of min and max collapses an inverted range onto the minimum. For
            ' example, MinFontSizePt 6 and MaxFontSizePt 4 give a range of 6 to 6 before scaling.
            Dim maximumSizePt = settings.ScaleFontPoints(Math.Max(element.MinFontSizePt, element.MaxFontSizePt))

            If element.AutoFitMode = TextAutoFitMode.ShrinkToFit Then
                ' If the nominal size is below the minimum, the minimum drops to it. For example,
                ' nominal 8 and minimum 10 become 8 to 8, so the search returns 8 even when 8 does
                ' not fit.
                minimumSizePt = Math.Min(minimumSizePt, normalSizePt)
                maximumSizePt = normalSizePt
                ' Text that fits at its nominal size is kept unchanged without searching.
                If TextFits(g, value, element, rect, style, format, normalSizePt) Then Return normalSizePt
            End If

            Return LargestFittingTextSize(g, value, element, rect, style, format, minimumSizePt, maximumSizePt)
        End Function

        ''' <summary>
        ''' Binary search over font sizes with a fixed twelve measurements. The lower bound is
        ''' returned even if nothing fits, and the result never drops below one point.
        ''' </summary>
        Private Shared Function LargestFittingTextSize(g As Graphics,
                                                       value As String,
                                                       element As TextElement,
                                                       rect As Rectangle,
                                                       style As FontStyle,
                                                       format As StringFormat,
                                                       minSize As Single,
                                                       maxSize As Single) As Single
            ' An empty or inverted range returns the minimum without measuring.
            If maxSize <= minSize Then Return minSize
            Dim low = minSize
            Dim high = maxSize
            Dim best = minSize

            ' For example, with range 6 to 20 the first probe is 13. If 13 fits, low becomes 13.05
            ' and the next probe is about 16.5. After twelve halvings the bracket is a few
            ' thousandths of a point wide.
            For i = 0 To 11
                Dim mid = (low + high) / 2.0F
                If TextFits(g, value, element, rect, style, format, mid) Then
                    best = mid
                    ' Moving each bound 0.05 past the probe keeps the bracket shrinking and stops
                    ' the same size from being measured twice.
                    low = mid + 0.05F
                Else
                    high = mid - 0.05F
                End If
            Next

            Return Math.Max(1.0F, best)
        End Function

        ''' <summary>
        ''' Measures with the width limited to the box and a practically unlimited height, so
        ''' wrapping is decided by width alone. The text fits only when every character was laid out
        ''' and the measured block is within the box plus one dot of tolerance on each axis.
        ''' </summary>
        Private Shared Function TextFits(g As Graphics,
                                         value As String,
                                         element As TextElement,
                                         rect As Rectangle,
                                         style As FontStyle,
                                         format As StringFormat,
                                         sizePt As Single) As Boolean
            Using textFont = CreateTextFont(element, sizePt, style)
                ' Guards a zero-width layout box, which would make MeasureString report nothing
                ' fitted.
                Dim availableArea = New SizeF(Math.Max(1, rect.Width), 100000.0F)
                Using measurementFormat = CreateMeasurementTextFormat(format)
                    Dim fitted As Integer = 0
                    Dim lines As Integer = 0
                    Dim measuredSize = g.MeasureString(value, textFont, availableArea, measurementFormat, fitted, lines)
                    Return fitted >= value.Length AndAlso measuredSize.Width <= rect.Width + 1.0F AndAlso measuredSize.Height <= rect.Height + 1.0F
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Measures with a copy so the display format keeps its trimming. Turning trimming off
        ''' stops the ellipsis from hiding overflow in the fitted character count, and trailing
        ''' spaces count toward the width. The caller disposes the copy.
        ''' </summary>
        Private Shared Function CreateMeasurementTextFormat(displayFormat As StringFormat) As StringFormat
            Dim measurementFormat = CType(displayFormat.Clone(), StringFormat)
            measurementFormat.Trimming = StringTrimming.None
            measurementFormat.FormatFlags = measurementFormat.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Return measurementFormat
        End Function

        ''' <summary>
        ''' A blank resolved value draws nothing, not even the quiet zone. The barcode is rendered
        ''' at the local, rotation-swapped size and then copied into the rotated rectangle.
        ''' </summary>
        Private Sub DrawBarcode(g As Graphics, element As BarcodeElement, data As LabelData, page As LabelPage, settings As LabelRenderSettings)
            Dim rect = settings.MmRectToDotRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm)
            Dim value = _resolver.Resolve(element.ValueExpression, data)
            If String.IsNullOrWhiteSpace(value) Then Return

            Dim contentSize = LocalContentSize(rect.Size, element.Rotation)
            ' The quiet zone is one value for both axes. It is scaled per axis, averaged and
            ' rounded away from zero, so 10 and 11 dots give 10.5, which becomes 11.
            Dim horizontalQuiet = settings.ScaleHorizontalDots(element.QuietZonePixels, page.Dpi)
            Dim verticalQuiet = settings.ScaleVerticalDots(element.QuietZonePixels, page.Dpi)
            Dim quietZone = Math.Max(0, CInt(Math.Round((horizontalQuiet + verticalQuiet) / 2.0R, MidpointRounding.AwayFromZero)))
            ' FontSize is scaled as a 96-per-inch unit into output dots. For example, 12 at scale
            ' 1 and 203 DPI vertically gives about 25.4 dots, and the result is never below one.
            Dim fontSizeDots = Math.Max(1.0F, element.FontSize * CSng(settings.ScaleFactor) * CSng(settings.DpiY) / 96.0F)
            ' The barcode bitmap is disposed once it has been drawn.
            Using barcodeBitmap = _barcodeService.RenderBarcode(element, value, contentSize.Width, contentSize.Height, quietZone, fontSizeDots)
                DrawWithRotation(g, element, CType(rect, RectangleF), Sub(drawRect)
                                                                          DrawBitmapPixelPerfect(g, barcodeBitmap, Rectangle.Round(drawRect))
                                                                      End Sub)
            End Using
        End Sub

        ''' <summary>
        ''' Takes a rounded, anti-aliased path when the corner radius exceeds half a dot, and
        ''' otherwise a square path aligned to pixels.
        ''' </summary>
        Private Sub DrawRectangle(g As Graphics, element As RectangleElement, page As LabelPage, settings As LabelRenderSettings)
            Dim rect = settings.MmRectToDotRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm)
            Dim borderThickness = settings.ScaleStrokeDots(element.BorderThicknessDots, page.Dpi)
            DrawWithRotation(g, element, CType(rect, RectangleF), Sub(drawRect)
                                                                      Dim actualRect = Rectangle.Round(drawRect)
                                                                      ' The radius is converted on both axes and the
                                                                      ' smaller result is used, then capped at half the
                                                                      ' shorter side. For example, 16 dots in a 20 by 10
                                                                      ' box becomes 5.
                                                                      Dim cornerRadiusDots = settings.MmXLengthToDots(Math.Max(0D, element.CornerRadiusMm))
                                                                      Dim cornerRadiusDotsY = settings.MmYLengthToDots(Math.Max(0D, element.CornerRadiusMm))
                                                                      Dim radius As Single = Math.Min(cornerRadiusDots, cornerRadiusDotsY)
                                                                      radius = Math.Min(radius, Math.Min(Math.Max(0.0F, drawRect.Width), Math.Max(0.0F, drawRect.Height)) / 2.0F)

                                                                      If radius > 0.5F Then
                                                                          ' Anti-aliasing is enabled only for the curved
                                                                          ' corners. The Finally block restores the previous
                                                                          ' mode even on the early Return.
                                                                          Dim previousSmoothingMode = g.SmoothingMode
                                                                          Try
                                                                              g.SmoothingMode = SmoothingMode.AntiAlias
                                                                              Using roundedPath = CreateRoundedRectanglePath(drawRect, radius)
                                                                                  ' A blank fill colour means no fill, and an
                                                                                  ' unparsable one falls back to transparent.
                                                                                  If Not String.IsNullOrWhiteSpace(element.FillColor) Then
                                                                                      Using fillBrush As New SolidBrush(ParseColor(element.FillColor, System.Drawing.Color.Transparent))
                                                                                          g.FillPath(fillBrush, roundedPath)
                                                                                      End Using
                                                                                  End If
                                                                                  ' The rounded border is always stroked with a pen
                                                                                  ' centred on the path, whatever its line style, so
                                                                                  ' half of its thickness falls outside the box.
                                                                                  Using borderPen As New Pen(ParseColor(element.BorderColor, System.Drawing.Color.Black), borderThickness)
                                                                                      ApplyStrokeStyle(borderPen, element.BorderLineStyle)
                                                                                      g.DrawPath(borderPen, roundedPath)
                                                                                  End Using
                                                                              End Using
                                                                              Return
                                                                          Finally
                                                                              g.SmoothingMode = previousSmoothingMode
                                                                          End Try
                                                                      End If

                                                                      ' Square path: the fill covers exactly the rounded
                                                                      ' integer rectangle.
                                                                      If Not String.IsNullOrWhiteSpace(element.FillColor) Then
                                                                          Using fillBrush As New SolidBrush(ParseColor(element.FillColor, System.Drawing.Color.Transparent))
                                                                              g.FillRectangle(fillBrush, actualRect)
                                                                          End Using
                                                                      End If

                                                                      If element.BorderLineStyle = StrokeStyle.Solid Then
                                                                          ' Rectangles are filled pixels, not centered GDI+ paths.
                                                                          ' Inset drawing keeps the bottom edge on the last label dot.
                                                                          DrawSolidRectangleBorder(g, actualRect, ParseColor(element.BorderColor, System.Drawing.Color.Black), borderThickness)
                                                                      Else
                                                                          ' Dashed and dotted styles need a pen, so their
                                                                          ' border is centred on the rectangle edges instead
                                                                          ' of inset like the solid one.
                                                                          Using borderPen As New Pen(ParseColor(element.BorderColor, System.Drawing.Color.Black), borderThickness)
                                                                              ApplyStrokeStyle(borderPen, element.BorderLineStyle)
                                                                              g.DrawRectangle(borderPen, actualRect)
                                                                          End Using
                                                                      End If
                                                                  End Sub)
        End Sub

        ''' <summary>
        ''' The line runs from the top-left to the bottom-right corner of the element box in its
        ''' local frame. Solid lines within 1.5 dots of horizontal or vertical become filled
        ''' rectangles centred on the top or left edge, so their thickness is exact. All other lines
        ''' use a pen.
        ''' </summary>
        Private Sub DrawLine(g As Graphics, element As LineElement, page As LabelPage, settings As LabelRenderSettings)
            Dim rect = settings.MmRectToDotRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm)
            Dim thickness = settings.ScaleStrokeDots(element.ThicknessDots, page.Dpi)
            Dim lineColor = ParseColor(element.LineColor, System.Drawing.Color.Black)
            DrawWithRotation(g, element, CType(rect, RectangleF), Sub(drawRect)
                                                                      If element.LineStyle = StrokeStyle.Solid AndAlso Math.Abs(drawRect.Height) <= 1.5F Then
                                                                          Using lineBrush As New SolidBrush(lineColor)
                                                                              ' The length is floored at one dot, so a zero-length
                                                                              ' line still prints a mark.
                                                                              g.FillRectangle(lineBrush, drawRect.Left, drawRect.Top - thickness / 2.0F, Math.Max(1.0F, drawRect.Width), CSng(thickness))
                                                                          End Using
                                                                      ElseIf element.LineStyle = StrokeStyle.Solid AndAlso Math.Abs(drawRect.Width) <= 1.5F Then
                                                                          Using lineBrush As New SolidBrush(lineColor)
                                                                              g.FillRectangle(lineBrush, drawRect.Left - thickness / 2.0F, drawRect.Top, CSng(thickness), Math.Max(1.0F, drawRect.Height))
                                                                          End Using
                                                                      Else
                                                                          Using linePen As New Pen(lineColor, thickness)
                                                                              ApplyStrokeStyle(linePen, element.LineStyle)
                                                                              ' Dashed lines reach this branch even when flat, and
                                                                              ' are then stroked as horizontal or vertical pen
                                                                              ' lines.
                                                                              g.DrawLine(linePen, drawRect.Left, drawRect.Top, drawRect.Right, drawRect.Bottom)
                                                                          End Using
                                                                      End If
                                                                  End Sub)
        End Sub

        ''' <summary>
        ''' Missing or unreadable images draw nothing. The layout is planned inside the callback,
        ''' against the rotated local rectangle.
        ''' </summary>
        Private Sub DrawImageElement(g As Graphics, element As ImageElement, settings As LabelRenderSettings)
            Dim rect = settings.MmRectToDotRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm)
            Using sourceImage = LoadImage(element)
                If sourceImage Is Nothing Then Return
                DrawWithRotation(g, element, CType(rect, RectangleF), Sub(drawRect)
                                                                          Dim targetRect = Rectangle.Round(drawRect)
                                                                          ' Rounding can leave an empty target for very small
                                                                          ' boxes.
                                                                          If targetRect.Width <= 0 OrElse targetRect.Height <= 0 Then Return

                                                                          Dim layout = CreateImageLayoutPlan(sourceImage.Size, targetRect, element)
                                                                          ' The crop or fit can also produce an empty
                                                                          ' rectangle, and Prepare is not called in that case.
                                                                          If layout.Target.Width <= 0 OrElse layout.Target.Height <= 0 OrElse layout.Source.Width <= 0 OrElse layout.Source.Height <= 0 Then Return
                                                                          ' Prepare receives the source crop, the exact target
                                                                          ' size and the monochrome settings. Its result is
                                                                          ' then copied one-to-one in size and disposed
                                                                          ' afterwards.
                                                                          Using prepared = ImagePrintProcessor.Prepare(sourceImage, layout.Source, layout.Target.Size, element, settings.ProductionMonochrome, settings.MonochromeThreshold, settings.DitherMode)
                                                                              DrawBitmapPixelPerfect(g, prepared, layout.Target)
                                                                          End Using
                                                                      End Sub)
            End Using
        End Sub

        ''' <summary>
        ''' Embedded Base64 data wins over a file path. A Base64 string that fails to decode or load
        ''' falls through to the file path, and a file that fails to load returns Nothing instead of
        ''' throwing.
        ''' </summary>
        Private Shared Function LoadImage(element As ImageElement) As Bitmap
            If element Is Nothing Then Return Nothing

            If Not String.IsNullOrWhiteSpace(element.ImageBase64) Then
                Try
                    Dim imageBytes = System.Convert.FromBase64String(element.ImageBase64)
                    Using imageStream As New IO.MemoryStream(imageBytes)
                        ' The decoded image is copied into a new Bitmap because an image from
                        ' FromStream needs its stream kept open. The copy outlives the disposed
                        ' stream.
                        Using source = Image.FromStream(imageStream, False, True)
                            Return New Bitmap(source)
                        End Using
                    End Using
                Catch
                End Try
            End If

            If Not String.IsNullOrWhiteSpace(element.ImageFilePath) AndAlso IO.File.Exists(element.ImageFilePath) Then
                Try
                    ' Copying releases the lock that FromFile holds on the file.
                    Using source = Image.FromFile(element.ImageFilePath)
                        Return New Bitmap(source)
                    End Using
                Catch
                    Return Nothing
                End Try
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Pairs the crop rectangle in source image pixels with the destination rectangle in label
        ''' dots.
        ''' </summary>
        Private Structure ImageLayoutPlan
            Public Source As Rectangle
            Public Target As Rectangle
        End Structure

        ''' <summary>
        ''' Applies the percentage crop first, then the fit mode. Contain shrinks the target to the
        ''' source aspect and centres it. Cover keeps the target and crops the source to the target
        ''' aspect. ActualSize copies one-to-one, centred and clipped. Stretch leaves both
        ''' rectangles unchanged.
        ''' </summary>
        Private Shared Function CreateImageLayoutPlan(sourceSize As Size, bounds As Rectangle, element As ImageElement) As ImageLayoutPlan
            Dim sourceRect = ApplyPercentageCrop(New Rectangle(0, 0, sourceSize.Width, sourceSize.Height), element)
            Dim fitMode = ResolveFitMode(element)
            Dim targetRect = bounds

            Select Case fitMode
                Case ImageFitMode.Contain
                    targetRect = FitRectangle(sourceRect.Size, bounds)
                Case ImageFitMode.Cover
                    sourceRect = CropToAspect(sourceRect, bounds.Width, bounds.Height)
                Case ImageFitMode.ActualSize
                    ' For example, a 300 by 100 source in a 200 by 150 box uses 200 by 100. The
                    ' target is offset 25 dots down, and the source starts 50 pixels in from the
                    ' left.
                    Dim actualWidth = Math.Min(sourceRect.Width, bounds.Width)
                    Dim actualHeight = Math.Min(sourceRect.Height, bounds.Height)
                    targetRect = New Rectangle(bounds.Left + (bounds.Width - actualWidth) \ 2,
                                               bounds.Top + (bounds.Height - actualHeight) \ 2,
                                               actualWidth, actualHeight)
                    sourceRect = New Rectangle(sourceRect.Left + (sourceRect.Width - actualWidth) \ 2,
                                               sourceRect.Top + (sourceRect.Height - actualHeight) \ 2,
                                               actualWidth, actualHeight)
            End Select

            Return New ImageLayoutPlan With {.Source = sourceRect, .Target = targetRect}
        End Function

        ''' <summary>
        ''' Automatic resolves through KeepAspectRatio, and any explicit mode is used as given.
        ''' </summary>
        Private Shared Function ResolveFitMode(element As ImageElement) As ImageFitMode
            If element.FitMode <> ImageFitMode.Automatic Then Return element.FitMode
            Return If(element.KeepAspectRatio, ImageFitMode.Contain, ImageFitMode.Stretch)
        End Function

        ''' <summary>
        ''' Each side is clamped to 0–49 percent, so opposite crops total at most 98 percent. For
        ''' example, width 200 with left 10 and right 25 percent keeps columns 20 to 150. Very small
        ''' images are forced to keep at least one pixel.
        ''' </summary>
        Private Shared Function ApplyPercentageCrop(source As Rectangle, element As ImageElement) As Rectangle
            Dim leftPercent = Clamp(element.CropLeftPercent, 0, 49)
            Dim topPercent = Clamp(element.CropTopPercent, 0, 49)
            Dim rightPercent = Clamp(element.CropRightPercent, 0, 49)
            Dim bottomPercent = Clamp(element.CropBottomPercent, 0, 49)

            Dim left = source.Left + CInt(Math.Round(source.Width * leftPercent / 100.0R, MidpointRounding.AwayFromZero))
            Dim top = source.Top + CInt(Math.Round(source.Height * topPercent / 100.0R, MidpointRounding.AwayFromZero))
            Dim right = source.Right - CInt(Math.Round(source.Width * rightPercent / 100.0R, MidpointRounding.AwayFromZero))
            Dim bottom = source.Bottom - CInt(Math.Round(source.Height * bottomPercent / 100.0R, MidpointRounding.AwayFromZero))

            If right <= left Then right = left + 1
            If bottom <= top Then bottom = top + 1

            ' The intersection keeps the forced one-pixel edge inside the source bounds.
            Return Rectangle.Intersect(source, Rectangle.FromLTRB(left, top, right, bottom))
        End Function

        ''' <summary>
        ''' Trims the longer axis around the centre until the aspect ratios match. For example, 400
        ''' by 100 cropped toward 200 by 100 keeps a 200-wide strip starting 100 pixels in.
        ''' </summary>
        Private Shared Function CropToAspect(source As Rectangle, targetWidth As Integer, targetHeight As Integer) As Rectangle
            If source.Width <= 0 OrElse source.Height <= 0 OrElse targetWidth <= 0 OrElse targetHeight <= 0 Then Return source

            Dim sourceAspect = source.Width / CDbl(source.Height)
            Dim targetAspect = targetWidth / CDbl(targetHeight)

            ' Near-equal ratios are left alone, so rounding does not shave off a pixel.
            If Math.Abs(sourceAspect - targetAspect) < 0.0001R Then Return source

            If sourceAspect > targetAspect Then
                Dim croppedWidth = Math.Max(1, CInt(Math.Round(source.Height * targetAspect, MidpointRounding.AwayFromZero)))
                Return New Rectangle(source.Left + (source.Width - croppedWidth) \ 2, source.Top, croppedWidth, source.Height)
            End If

            Dim croppedHeight = Math.Max(1, CInt(Math.Round(source.Width / targetAspect, MidpointRounding.AwayFromZero)))
            Return New Rectangle(source.Left, source.Top + (source.Height - croppedHeight) \ 2, source.Width, croppedHeight)
        End Function

        ''' <summary>
        ''' Scales by the smaller axis ratio and centres the result. For example, 300 by 100 into
        ''' 200 by 150 scales by two thirds, giving 200 by 67 placed 41 dots down.
        ''' </summary>
        Private Shared Function FitRectangle(sourceSize As Size, target As Rectangle) As Rectangle
            If sourceSize.Width <= 0 OrElse sourceSize.Height <= 0 OrElse target.Width <= 0 OrElse target.Height <= 0 Then Return target

            Dim scale = Math.Min(target.Width / CDbl(sourceSize.Width), target.Height / CDbl(sourceSize.Height))
            Dim fittedWidth = Math.Max(1, CInt(Math.Round(sourceSize.Width * scale, MidpointRounding.AwayFromZero)))
            Dim fittedHeight = Math.Max(1, CInt(Math.Round(sourceSize.Height * scale, MidpointRounding.AwayFromZero)))
            Return New Rectangle(target.Left + (target.Width - fittedWidth) \ 2,
                                 target.Top + (target.Height - fittedHeight) \ 2,
                                 fittedWidth, fittedHeight)
        End Function

        ''' <summary>
        ''' A quarter turn swaps the axes, and each side is floored at one so renderers never
        ''' receive an empty size.
        ''' </summary>
        Private Shared Function LocalContentSize(elementSize As Size, rotation As ElementRotation) As Size
            If rotation = ElementRotation.Rotate90 OrElse rotation = ElementRotation.Rotate270 Then
                Return New Size(Math.Max(1, elementSize.Height), Math.Max(1, elementSize.Width))
            End If
            Return New Size(Math.Max(1, elementSize.Width), Math.Max(1, elementSize.Height))
        End Function

        ''' <summary>
        ''' Unrotated elements draw directly in page dots. Otherwise the origin moves to the box
        ''' centre and turns clockwise on screen, and the callback gets a rectangle centred on the
        ''' origin with axes swapped for quarter turns. For example, a 100 by 40 box at (10,20)
        ''' turned 90 degrees gives the callback (-20,-50,40,100).
        ''' </summary>
        Private Shared Sub DrawWithRotation(g As Graphics, element As LabelElement, rect As RectangleF, drawAction As Action(Of RectangleF))
            If element.Rotation = ElementRotation.Rotate0 Then
                drawAction(rect)
                Return
            End If

            Dim localWidth = rect.Width
            Dim localHeight = rect.Height
            If element.Rotation = ElementRotation.Rotate90 OrElse element.Rotation = ElementRotation.Rotate270 Then
                localWidth = rect.Height
                localHeight = rect.Width
            End If

            ' Saving and restoring the state keeps the transform from leaking into later elements,
            ' even when the callback throws.
            Dim state = g.Save()
            Try
                g.TranslateTransform(rect.X + rect.Width / 2.0F, rect.Y + rect.Height / 2.0F)
                Select Case element.Rotation
                    Case ElementRotation.Rotate90 : g.RotateTransform(90.0F)
                    Case ElementRotation.Rotate180 : g.RotateTransform(180.0F)
                    Case ElementRotation.Rotate270 : g.RotateTransform(270.0F)
                End Select
                drawAction(New RectangleF(-localWidth / 2.0F, -localHeight / 2.0F, localWidth, localHeight))
            Finally
                g.Restore(state)
            End Try
        End Sub

        ''' <summary>
        ''' Forces nearest-neighbour sampling with the Half offset so scaled barcode bars and
        ''' dithered pixels keep hard edges. The whole source bitmap is stretched into the target,
        ''' and the state is restored afterwards.
        ''' </summary>
        Private Shared Sub DrawBitmapPixelPerfect(g As Graphics, sourceBitmap As Bitmap, target As Rectangle)
            If g Is Nothing OrElse sourceBitmap Is Nothing OrElse target.Width <= 0 OrElse target.Height <= 0 Then Return
            Dim state = g.Save()
            Try
                g.InterpolationMode = InterpolationMode.NearestNeighbor
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(sourceBitmap, target, New Rectangle(0, 0, sourceBitmap.Width, sourceBitmap.Height), GraphicsUnit.Pixel)
            Finally
                g.Restore(state)
            End Try
        End Sub

        Private Shared Sub DrawSolidRectangleBorder(g As Graphics, rect As Rectangle, borderColor As System.Drawing.Color, thickness As Integer)
            ' Draw borders as inset pixel rectangles so the last printed dot belongs
            ' to the element full logical size.
            If rect.Width <= 0 OrElse rect.Height <= 0 Then Return
            ' Thickness is clamped to the shorter side. For example, a 10 by 4 box with thickness
            ' 5 uses 4, and the top and bottom bars then cover it completely.
            thickness = Math.Max(1, Math.Min(thickness, Math.Min(rect.Width, rect.Height)))
            Using borderBrush As New SolidBrush(borderColor)
                g.FillRectangle(borderBrush, rect.Left, rect.Top, rect.Width, thickness)
                g.FillRectangle(borderBrush, rect.Left, rect.Bottom - thickness, rect.Width, thickness)
                ' Side bars are drawn only in the space left between the top and bottom bars, so
                ' no pixel is painted twice, which matters for translucent colours.
                If rect.Height > thickness * 2 Then
                    g.FillRectangle(borderBrush, rect.Left, rect.Top + thickness, thickness, rect.Height - thickness * 2)
                    g.FillRectangle(borderBrush, rect.Right - thickness, rect.Top + thickness, thickness, rect.Height - thickness * 2)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Accepts whatever ColorTranslator.FromHtml parses, such as hex codes and named colours.
        ''' Any parse failure returns the fallback.
        ''' </summary>
        Private Shared Function ParseColor(value As String, fallback As System.Drawing.Color) As System.Drawing.Color
            If String.IsNullOrWhiteSpace(value) Then Return fallback
            Try
                Return System.Drawing.ColorTranslator.FromHtml(value)
            Catch
                Return fallback
            End Try
        End Function

        ''' <summary>
        ''' Builds four quarter arcs clockwise from the top-left corner. A diameter of half a dot or
        ''' less gives a plain rectangle. The caller disposes the path.
        ''' </summary>
        Private Shared Function CreateRoundedRectanglePath(rect As RectangleF, radius As Single) As GraphicsPath
            Dim roundedPath As New GraphicsPath()
            Dim diameter = Math.Min(radius * 2.0F, Math.Min(rect.Width, rect.Height))
            If diameter <= 0.5F Then
                roundedPath.AddRectangle(rect)
                Return roundedPath
            End If

            Dim arc = New RectangleF(rect.Left, rect.Top, diameter, diameter)
            roundedPath.AddArc(arc, 180.0F, 90.0F)
            arc.X = rect.Right - diameter
            roundedPath.AddArc(arc, 270.0F, 90.0F)
            arc.Y = rect.Bottom - diameter
            roundedPath.AddArc(arc, 0.0F, 90.0F)
            arc.X = rect.Left
            roundedPath.AddArc(arc, 90.0F, 90.0F)
            ' Closing the figure adds the left edge from the last arc back to the first.
            roundedPath.CloseFigure()
            Return roundedPath
        End Function

        ''' <summary>
        ''' Solid and any unlisted style map to a solid pen, and a null pen is ignored.
        ''' </summary>
        Private Shared Sub ApplyStrokeStyle(strokePen As Pen, style As StrokeStyle)
            If strokePen Is Nothing Then Return
            Select Case style
                Case StrokeStyle.Dash : strokePen.DashStyle = DashStyle.Dash
                Case StrokeStyle.Dot : strokePen.DashStyle = DashStyle.Dot
                Case StrokeStyle.DashDot : strokePen.DashStyle = DashStyle.DashDot
                Case StrokeStyle.DashDotDot : strokePen.DashStyle = DashStyle.DashDotDot
                Case Else : strokePen.DashStyle = DashStyle.Solid
            End Select
        End Sub

        ''' <summary>
        ''' The centre column maps to Center, the right column to Far, and the left column or any
        ''' other value to Near.
        ''' </summary>
        Private Shared Function HorizontalAlignmentOf(align As ContentAlignment) As StringAlignment
            Select Case align
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : Return StringAlignment.Center
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : Return StringAlignment.Far
                Case Else : Return StringAlignment.Near
            End Select
        End Function

        ''' <summary>
        ''' The middle row maps to Center, the bottom row to Far, and the top row or any other value
        ''' to Near.
        ''' </summary>
        Private Shared Function VerticalAlignmentOf(align As ContentAlignment) As StringAlignment
            Select Case align
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : Return StringAlignment.Center
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : Return StringAlignment.Far
                Case Else : Return StringAlignment.Near
            End Select
        End Function

        ''' <summary>
        ''' If minimum exceeds maximum, the minimum wins.
        ''' </summary>
        Private Shared Function Clamp(value As Integer, minimum As Integer, maximum As Integer) As Integer
            Return Math.Max(minimum, Math.Min(maximum, value))
        End Function

    End Class

End Namespace
