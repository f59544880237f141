' Runs a preflight pass over a label template and collects errors, warnings and info issues into a
' PreflightReport. Run normalizes the sample rows, checks template structure and page settings,
' then checks each element: duplicate names and Ids, overlaps, and per-type text, barcode and
' image checks that resolve expressions against every sample. It then renders the whole template
' once per sample. Barcode sizing regenerates the raw bar or module pattern at the element's pixel
' size and compares module width, quiet zone and bar height with millimetre minimums converted at
' the page DPI. The validators, resolver and renderer are instance fields reused by every check,
' and the report is the only output.
Imports System.Drawing
Imports System.Globalization
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering

Namespace Validation
    ''' <summary>
    ''' Runs final production preflight checks for templates used by barcode/SQL/Windows applications.
    ''' It validates structure, data binding, physical size, possible clipping, image source, and render dimensions.
    ''' </summary>
    Public Class PreflightValidator

        ''' <summary>
        ''' Helpers created once per validator instance and reused for every template and sample
        ''' passed to Run.
        ''' </summary>
        Private ReadOnly _templateValidator As New TemplateValidator()
        Private ReadOnly _barcodeValidator As New BarcodeValidator()
        Private ReadOnly _resolver As New TemplateVariableResolver()
        Private ReadOnly _renderer As ILabelRenderer = New BitmapLabelRenderer()
        ''' <summary>
        ''' Minimum printed bar heights in millimetres; RecommendedLinearBarHeightPixels picks one
        ''' and converts it to pixels at the page DPI.
        ''' </summary>
        Private Const LinearMinimumBarHeightMm As Double = 6.0R
        Private Const RetailMinimumBarHeightMm As Double = 10.0R
        Private Const Itf14MinimumBarHeightMm As Double = 12.0R
        ''' <summary>
        ''' Minimum X-dimension (narrow bar width) in millimetres; the larger value applies only to
        ''' ITF14.
        ''' </summary>
        Private Const MinimumLinearXDimensionMm As Double = 0.25R
        Private Const MinimumItf14XDimensionMm As Double = 0.33R
        ''' <summary>
        ''' Smallest acceptable 2D module size in pixels; a smaller module only produces a warning,
        ''' not an error.
        ''' </summary>
        Private Const Minimum2DModulePixels As Integer = 3

        ''' <summary>
        ''' Size of a generated raw pattern. Rows is the number of non-empty text lines and Columns
        ''' is the longest line, so a single row identifies a linear symbol.
        ''' </summary>
        Private Structure BarcodePatternSize
            Public Columns As Integer
            Public Rows As Integer
        End Structure

        ''' <summary>
        ''' Entry point. Checks run in a fixed order, so structural issues come first in the report,
        ''' then element issues, then render results; StartedAt and FinishedAt bracket the whole
        ''' run.
        ''' </summary>
        Public Function Run(template As LabelTemplate, samples As IEnumerable(Of PreflightSample)) As PreflightReport
            Dim report As New PreflightReport() With {.StartedAt = DateTime.Now}

            ' A missing template yields a report with one error and no render counts, because
            ' every later check dereferences the template.
            If template Is Nothing Then
                report.AddIssue(PreflightIssueSeverity.Error, "Template", "", "", "Template is required.")
                report.FinishedAt = DateTime.Now
                Return report
            End If

            report.TemplateCode = If(template.TemplateCode, "")
            ' Normalized once here so the per-element checks and the final render loop see the
            ' same list.
            Dim sampleList = NormalizeSamples(samples)

            ValidateTemplateStructure(report, template)
            ValidateElements(report, template, sampleList)
            ValidateSamples(report, template, sampleList)

            report.FinishedAt = DateTime.Now
            Return report
        End Function

        ''' <summary>
        ''' Copies the caller's samples and drops null entries. When nothing usable remains,
        ''' including when the sequence itself is null, the built-in default samples are used
        ''' instead.
        ''' </summary>
        Private Shared Function NormalizeSamples(samples As IEnumerable(Of PreflightSample)) As List(Of PreflightSample)
            Dim result As New List(Of PreflightSample)()
            If samples IsNot Nothing Then
                For Each sample In samples
                    If sample IsNot Nothing Then
                        result.Add(sample)
                    End If
                Next
            End If

            If result.Count = 0 Then
                result.AddRange(PreflightSample.CreateDefaultSamples())
            End If

            Return result
        End Function

        ''' <summary>
        ''' Turns the TemplateValidator's error and warning strings into report issues under the
        ''' Template category, then adds page-level warnings.
        ''' </summary>
        Private Sub ValidateTemplateStructure(report As PreflightReport, template As LabelTemplate)
            Dim [structure] = _templateValidator.Validate(template)
            For Each err As String In [structure].Errors
                report.AddIssue(PreflightIssueSeverity.Error, "Template", "", "", err)
            Next
            For Each warning In [structure].Warnings
                report.AddIssue(PreflightIssueSeverity.Warning, "Template", "", "", warning)
            Next

            If template.Page IsNot Nothing Then
                ' The empty Case lists the accepted values. Any other DPI, including zero or
                ' negative, only warns; later checks clamp the DPI to at least 1 before using it.
                Select Case template.Page.Dpi
                    Case 203, 300, 600
                    Case Else
                        report.AddIssue(PreflightIssueSeverity.Warning, "Page", "", "", "DPI is not one of the common thermal printer values: 203, 300, or 600.")
                End Select

                ' Either dimension under 10 mm triggers the warning, which hints that inches or
                ' pixels may have been entered.
                If template.Page.WidthMm < 10D OrElse template.Page.HeightMm < 10D Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Page", "", "", "Page size is very small. Verify that width/height are in millimeters.")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Whole-template checks run once before the per-element loop, so they are not repeated for
        ''' each element.
        ''' </summary>
        Private Sub ValidateElements(report As PreflightReport, template As LabelTemplate, samples As IList(Of PreflightSample))
            If template.Elements Is Nothing Then Return

            ValidateDuplicateElementNames(report, template)
            ValidateDuplicateElementIds(report, template)
            ValidateOverlaps(report, template)

            For Each element In template.Elements
                If element Is Nothing Then Continue For

                If String.IsNullOrWhiteSpace(element.Name) Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Element", "", "", "An element has no name. Named layers are easier to support in production.")
                End If

                ' Elements with zero or negative size still get the missing-name warning above but
                ' skip every type-specific check. Element types other than text, barcode and
                ' image, such as lines and rectangles, only receive the generic checks.
                If element.WidthMm <= 0D OrElse element.HeightMm <= 0D Then
                    Continue For
                End If

                If TypeOf element Is TextElement Then
                    ValidateTextElement(report, template, CType(element, TextElement), samples)
                ElseIf TypeOf element Is BarcodeElement Then
                    ValidateBarcodeElement(report, template, CType(element, BarcodeElement), samples)
                ElseIf TypeOf element Is ImageElement Then
                    ValidateImageElement(report, template, CType(element, ImageElement))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Counts names after trimming and ignoring case, so 'Logo' and ' logo ' collide. Each
        ''' duplicated name is reported once, spelled as its first occurrence. Blank names are
        ''' ignored here because the element loop already warns about them.
        ''' </summary>
        Private Sub ValidateDuplicateElementNames(report As PreflightReport, template As LabelTemplate)
            Dim counts As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            For Each element In template.Elements
                If element Is Nothing OrElse String.IsNullOrWhiteSpace(element.Name) Then Continue For
                Dim key = element.Name.Trim()
                If counts.ContainsKey(key) Then
                    counts(key) += 1
                Else
                    counts.Add(key, 1)
                End If
            Next
            For Each kv In counts
                If kv.Value > 1 Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Layers", "", kv.Key, "Duplicate element name. Rename layers so support and SQL template users can identify them safely.")
                End If
            Next
        End Sub

        ''' <summary>
        ''' Ids are compared trimmed and ignoring case. Unlike duplicate names, duplicate Ids are
        ''' errors, and each Id is reported once with the caption of the first element that used it.
        ''' </summary>
        Private Sub ValidateDuplicateElementIds(report As PreflightReport, template As LabelTemplate)
            Dim seen As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim duplicates As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

            For Each element In template.Elements
                If element Is Nothing OrElse String.IsNullOrWhiteSpace(element.Id) Then Continue For
                Dim id = element.Id.Trim()
                If seen.ContainsKey(id) Then
                    duplicates.Add(id)
                Else
                    seen.Add(id, ElementCaption(element))
                End If
            Next

            For Each id In duplicates
                Dim caption = ""
                If seen.ContainsKey(id) Then caption = seen(id)
                report.AddIssue(PreflightIssueSeverity.Error, "Layers", "", caption, "Duplicate internal element Id. Copy/paste or import should regenerate Id values.")
            Next
        End Sub

        ''' <summary>
        ''' Compares each unordered pair of elements once, since j starts after i, using millimetre
        ''' bounds. Hidden elements and any pair involving a line are skipped.
        ''' </summary>
        Private Sub ValidateOverlaps(report As PreflightReport, template As LabelTemplate)
            If template.Elements Is Nothing OrElse template.Elements.Count < 2 Then Return

            For i = 0 To template.Elements.Count - 2
                Dim first = template.Elements(i)
                If first Is Nothing OrElse Not first.Visible Then Continue For
                Dim a = BoundsOf(first)
                For j = i + 1 To template.Elements.Count - 1
                    Dim second = template.Elements(j)
                    If second Is Nothing OrElse Not second.Visible Then Continue For
                    If TypeOf first Is LineElement OrElse TypeOf second Is LineElement Then Continue For

                    Dim b = BoundsOf(second)
                    ' RectangleF.IntersectsWith uses strict comparisons, so boxes that only share
                    ' an edge are not reported.
                    If a.IntersectsWith(b) AndAlso ShouldWarnAboutOverlap(first, second, a, b) Then
                        report.AddIssue(PreflightIssueSeverity.Warning, "Layout", "", ElementCaption(first) & " / " & ElementCaption(second), "Visible elements overlap. Verify this is intentional and not hiding barcode/text content.")
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Decides whether an intersecting pair deserves a warning. Decorative frames are tested
        ''' with each element as the container. A rectangle paired with anything other than text or
        ''' a barcode is ignored. The final rule warns only when at least one side is text or a
        ''' barcode, so two overlapping images stay silent while a rectangle crossing a text box
        ''' warns.
        ''' </summary>
        Private Shared Function ShouldWarnAboutOverlap(first As LabelElement, second As LabelElement, firstBounds As RectangleF, secondBounds As RectangleF) As Boolean
            If IsDecorativeRectangleContainerOverlap(first, second, firstBounds, secondBounds) Then Return False
            If IsDecorativeRectangleContainerOverlap(second, first, secondBounds, firstBounds) Then Return False

            If TypeOf first Is RectangleElement AndAlso Not TypeOf second Is BarcodeElement AndAlso Not TypeOf second Is TextElement Then Return False
            If TypeOf second Is RectangleElement AndAlso Not TypeOf first Is BarcodeElement AndAlso Not TypeOf first Is TextElement Then Return False

            Return TypeOf first Is BarcodeElement OrElse TypeOf second Is BarcodeElement OrElse TypeOf first Is TextElement OrElse TypeOf second Is TextElement
        End Function

        ''' <summary>
        ''' Treats an unfilled rectangle with a border of at most 3 dots as a frame rather than a
        ''' conflict, provided it fully encloses an element that is neither a rectangle nor a line.
        ''' </summary>
        Private Shared Function IsDecorativeRectangleContainerOverlap(container As LabelElement, inner As LabelElement, containerBounds As RectangleF, innerBounds As RectangleF) As Boolean
            If container Is Nothing OrElse inner Is Nothing Then Return False
            If Not TypeOf container Is RectangleElement Then Return False
            If TypeOf inner Is RectangleElement OrElse TypeOf inner Is LineElement Then Return False

            Dim rect = CType(container, RectangleElement)
            If Not String.IsNullOrWhiteSpace(rect.FillColor) Then Return False
            If rect.BorderThicknessDots > 3 Then Return False
            If Not ContainsBounds(containerBounds, innerBounds) Then Return False

            ' A name containing border, frame or container accepts the enclosure directly.
            ' Otherwise the rectangle must be at least 2 mm wider and 2 mm taller in total: a 50 x
            ' 30 frame around a 48 x 28 barcode qualifies, but around a 49 x 28 one it does not.
            Dim name = If(rect.Name, "")
            If name.IndexOf("border", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            If name.IndexOf("frame", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
            If name.IndexOf("container", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True

            Return containerBounds.Width >= innerBounds.Width + 2.0F AndAlso containerBounds.Height >= innerBounds.Height + 2.0F
        End Function

        ''' <summary>
        ''' Containment with 0.05 mm of slack on every edge, so an inner box sharing or barely
        ''' crossing the frame edge through float rounding still counts as inside.
        ''' </summary>
        Private Shared Function ContainsBounds(outer As RectangleF, inner As RectangleF) As Boolean
            Return inner.Left >= outer.Left - 0.05F AndAlso
                   inner.Top >= outer.Top - 0.05F AndAlso
                   inner.Right <= outer.Right + 0.05F AndAlso
                   inner.Bottom <= outer.Bottom + 0.05F
        End Function

        ''' <summary>
        ''' Font and size checks run once per element. Content checks repeat for each sample because
        ''' the resolved text differs from row to row.
        ''' </summary>
        Private Sub ValidateTextElement(report As PreflightReport, template As LabelTemplate, element As TextElement, samples As IList(Of PreflightSample))
            If Not IsFontInstalled(element.FontName) Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Font", "", ElementCaption(element), "Font is not installed on this machine: " & element.FontName)
            End If

            If element.FontSizePt < 5.0F Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Text", "", ElementCaption(element), "Font size is very small and may not scan/read well after thermal printing.")
            End If

            For Each sample In samples
                Dim data = sample.ToLabelData()
                Dim value = _resolver.Resolve(element.TextExpression, data)
                ' An empty result is a warning for text, while barcodes treat it as an error. It
                ' also skips the RTL and clipping checks for that row.
                If String.IsNullOrWhiteSpace(value) Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Text", sample.Name, ElementCaption(element), "Resolved text is empty for this sample row.")
                    Continue For
                End If

                If ShouldWarnAboutArabicRightToLeft(element, value) Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Arabic / RTL", sample.Name, ElementCaption(element), "Resolved text contains Arabic but RightToLeft is not enabled.")
                End If

                If TextMayClip(template, element, value) Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Text", sample.Name, ElementCaption(element), "Text may be clipped or ellipsized in the element box.")
                End If
            Next
        End Sub

        ''' <summary>
        ''' Static size checks run first. Then, for each sample, the value is resolved and
        ''' BarcodeValidator runs, and only rows it accepts are measured against the print minimums.
        ''' </summary>
        Private Sub ValidateBarcodeElement(report As PreflightReport, template As LabelTemplate, element As BarcodeElement, samples As IList(Of PreflightSample))
            ' Fixed 4 px threshold on the configured quiet zone, independent of DPI and symbology;
            ' the per-sample checks later compare it with module-based recommendations.
            If element.QuietZonePixels < 4 Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode", "", ElementCaption(element), "Quiet zone is small. Increase margin/quiet zone before production scanner tests.")
            End If

            If template.Page IsNot Nothing Then
                ' DPI is clamped to 1 before conversion. A box under 80 px wide or 30 px high is
                ' flagged whatever the symbology.
                Dim rect = UnitConverter.MmRectToPixelRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm, Math.Max(1, template.Page.Dpi))
                If rect.Width < 80 OrElse rect.Height < 30 Then
                    report.AddIssue(PreflightIssueSeverity.Warning, "Barcode", "", ElementCaption(element), "Barcode area is small in pixels. Scanner readability may be poor.")
                End If
            End If

            For Each sample In samples
                Dim data = sample.ToLabelData()
                Dim value = _resolver.Resolve(element.ValueExpression, data)
                If String.IsNullOrWhiteSpace(value) Then
                    report.AddIssue(PreflightIssueSeverity.Error, "Barcode", sample.Name, ElementCaption(element), "Resolved barcode value is empty.")
                    Continue For
                End If

                ' The validator receives the element and the row data rather than the resolved
                ' string.
                Dim validation = _barcodeValidator.Validate(element, data)
                For Each err As String In validation.Errors
                    report.AddIssue(PreflightIssueSeverity.Error, "Barcode", sample.Name, ElementCaption(element), err)
                Next
                For Each warning In validation.Warnings
                    report.AddIssue(PreflightIssueSeverity.Warning, "Barcode", sample.Name, ElementCaption(element), warning)
                Next

                If validation.IsValid Then
                    ' The effective symbology depends on the value as well as the element, so the
                    ' print-size rules use it instead of the configured type.
                    Dim effectiveSymbology = BarcodeSymbologyResolver.Resolve(element, value)
                    ValidateBarcodePrintSize(report, template, element, sample.Name, value, effectiveSymbology)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Generates the raw pattern for the element's pixel box and chooses linear or matrix
        ''' checks by its row count. Any failure to convert, generate or measure ends the check
        ''' without adding an issue.
        ''' </summary>
        Private Sub ValidateBarcodePrintSize(report As PreflightReport, template As LabelTemplate, element As BarcodeElement, sampleName As String, resolvedValue As String, effectiveSymbology As BarcodeGenerator.BarcodeType)
            If template Is Nothing OrElse template.Page Is Nothing OrElse element Is Nothing Then Return
            If String.IsNullOrWhiteSpace(resolvedValue) Then Return

            Dim dpi = Math.Max(1, template.Page.Dpi)
            Dim rect = UnitConverter.MmRectToPixelRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm, dpi)
            If rect.Width <= 0 OrElse rect.Height <= 0 Then Return

            Dim options = BarcodeOptionsForPreflight(element, rect.Width, rect.Height)
            Dim raw = BarcodeGenerator.BarcodeGenerator.GenerateRawPattern(resolvedValue, effectiveSymbology, options)
            If Not raw.Success OrElse String.IsNullOrWhiteSpace(raw.Value) Then Return

            Dim size = MeasureRawPattern(raw.Value)
            If size.Columns <= 0 OrElse size.Rows <= 0 Then Return

            Dim visualStyle = ResolveVisualStyle(effectiveSymbology, element.VisualStyle)

            ' Linear path: the quiet zone follows the resolved visual style, which Compact caps,
            ' and the text band uses that same style. Example: a 400 x 120 px box with a 10 px
            ' quiet zone and 10pt Retail text gives a 20 px text band, 80 px of bar height and 380
            ' px of usable width.
            If size.Rows <= 1 Then
                Dim quietZone = EffectiveMargin(element.QuietZonePixels, visualStyle)
                Dim textArea = HumanTextAreaPixels(element, visualStyle)
                Dim drawHeight = Math.Max(1, rect.Height - (2 * quietZone) - textArea)
                Dim availableWidth = Math.Max(1, rect.Width - (2 * quietZone))
                ValidateLinearBarcodePrintSize(report, element, sampleName, effectiveSymbology, visualStyle, dpi, rect.Width, rect.Height, availableWidth, drawHeight, quietZone, textArea, size.Columns)
            Else
                ' Matrix path: the configured quiet zone is used as-is, and the text band is
                ' always sized as Standard whatever the visual style.
                Dim quietZone = Math.Max(0, element.QuietZonePixels)
                Dim textArea = HumanTextAreaPixels(element, BarcodeGenerator.BarcodeVisualStyle.Standard)
                Dim drawHeight = Math.Max(1, rect.Height - (2 * quietZone) - textArea)
                Dim availableWidth = Math.Max(1, rect.Width - (2 * quietZone))
                ValidateMatrixBarcodePrintSize(report, element, sampleName, effectiveSymbology, dpi, availableWidth, drawHeight, quietZone, textArea, size.Columns, size.Rows)
            End If
        End Sub

        ''' <summary>
        ''' Copies the element's rendering settings into the generator options so the raw pattern
        ''' matches the element's box. With ThrowOnError False, a generation failure returns an
        ''' unsuccessful result instead of an exception. A blank font name falls back to Arial, and
        ''' the font size is rounded to an integer of at least 1.
        ''' </summary>
        Private Shared Function BarcodeOptionsForPreflight(element As BarcodeElement, widthPx As Integer, heightPx As Integer) As BarcodeGenerator.BarcodeOptions
            Return New BarcodeGenerator.BarcodeOptions() With {
                .Width = Math.Max(1, widthPx),
                .Height = Math.Max(1, heightPx),
                .Margin = Math.Max(0, element.QuietZonePixels),
                .ShowText = element.ShowText,
                .FontName = If(String.IsNullOrWhiteSpace(element.FontName), "Arial", element.FontName),
                .FontSize = Math.Max(1, CInt(element.FontSize)),
                .VisualStyle = element.VisualStyle,
                .AutoCheckDigit = element.AutoCheckDigit,
                .ValidateInput = True,
                .ThrowOnError = False
            }
        End Function

        ''' <summary>
        ''' Module width is the whole number of pixels each module gets across the available width,
        ''' at least 1. Example: 95 modules in 300 px gives 3 px per module and a 285 px pattern; at
        ''' 203 DPI the recommendation is 2 px, so no size warning is raised.
        ''' </summary>
        Private Sub ValidateLinearBarcodePrintSize(report As PreflightReport, element As BarcodeElement, sampleName As String, effectiveSymbology As BarcodeGenerator.BarcodeType, visualStyle As BarcodeGenerator.BarcodeVisualStyle, dpi As Integer, elementWidthPx As Integer, elementHeightPx As Integer, availableWidth As Integer, drawHeight As Integer, quietZonePx As Integer, textArea As Integer, moduleCount As Integer)
            If moduleCount <= 0 Then Return

            Dim moduleWidth = Math.Max(1, CInt(Math.Floor(availableWidth / moduleCount)))
            Dim renderedPatternWidth = moduleCount * moduleWidth
            Dim recommendedModulePx = RecommendedLinearModulePixels(dpi, effectiveSymbology)
            Dim recommendedQuietPx = RecommendedLinearQuietZonePixels(moduleWidth, effectiveSymbology, visualStyle)
            Dim recommendedBarPx = RecommendedLinearBarHeightPixels(dpi, effectiveSymbology, visualStyle)

            ' Fewer pixels than modules means even 1 px modules cannot fit, which is an error.
            ' Only when the pattern fits is the module compared with the recommended width.
            If availableWidth < moduleCount Then
                report.AddIssue(PreflightIssueSeverity.Error, "Barcode Size", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} needs {1} modules but only {2}px are available after quiet zones. Production rendering is blocked to prevent clipped bars; widen the element or shorten the value.", effectiveSymbology, moduleCount, availableWidth))
            ElseIf moduleWidth < recommendedModulePx Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Size", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} X-dimension is {1}px ({2:0.00}mm). Recommended production minimum is {3}px ({4:0.00}mm) at {5} DPI.", effectiveSymbology, moduleWidth, PixelsToMm(moduleWidth, dpi), recommendedModulePx, PixelsToMm(recommendedModulePx, dpi), dpi))
            End If

            If quietZonePx < recommendedQuietPx Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Quiet Zone", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} quiet zone is {1}px. Recommended minimum is {2}px for the current {3}px module width.", effectiveSymbology, quietZonePx, recommendedQuietPx, moduleWidth))
            End If

            ' The floored pattern normally fits inside the available width, so this fires only
            ' when the 1 px floors on module width or available width take effect.
            If renderedPatternWidth + (2 * quietZonePx) > elementWidthPx Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Size", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} bars plus quiet zones need {1}px but the element is {2}px wide. The rendered barcode may lose quiet-zone space.", effectiveSymbology, renderedPatternWidth + (2 * quietZonePx), elementWidthPx))
            End If

            ' With human-readable text, the full recommended bar height applies. Without text, the
            ' threshold is half of it but never below 24 px; for example, 48 px recommended at 203
            ' DPI gives 24 px.
            If element.ShowText AndAlso textArea > 0 AndAlso drawHeight < recommendedBarPx Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Height", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} has only {1}px of bar height after quiet zones and human-readable text. Recommended minimum is {2}px ({3:0.0}mm). Increase barcode height or disable ShowText for scanner-only labels.", effectiveSymbology, drawHeight, recommendedBarPx, PixelsToMm(recommendedBarPx, dpi)))
            ElseIf Not element.ShowText AndAlso drawHeight < Math.Max(24, recommendedBarPx \ 2) Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Height", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} bar height is only {1}px. Increase element height before production scanner tests.", effectiveSymbology, drawHeight))
            End If

            If element.ShowText AndAlso element.FontSize < 6.0F Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Text", sampleName, ElementCaption(element),
                    "Human-readable text font is below 6pt. It may not be readable after thermal printing.")
            End If
        End Sub

        ''' <summary>
        ''' Modules are square, so the module size is the smaller of the width and height fits: 25 x
        ''' 25 modules in 100 x 80 px gives min(4, 3) = 3 px. The quiet zone is recommended in
        ''' modules and scaled by that size, so QR at 3 px needs 12 px.
        ''' </summary>
        Private Sub ValidateMatrixBarcodePrintSize(report As PreflightReport, element As BarcodeElement, sampleName As String, effectiveSymbology As BarcodeGenerator.BarcodeType, dpi As Integer, availableWidth As Integer, drawHeight As Integer, quietZonePx As Integer, textArea As Integer, columns As Integer, rows As Integer)
            If columns <= 0 OrElse rows <= 0 Then Return

            Dim moduleWidth = Math.Max(1, Math.Min(availableWidth \ columns, drawHeight \ rows))
            Dim recommendedQuietModules = RecommendedMatrixQuietZoneModules(effectiveSymbology)
            Dim recommendedQuietPx = recommendedQuietModules * moduleWidth

            ' Either axis having fewer pixels than modules is an error; otherwise a module under
            ' Minimum2DModulePixels is only a warning.
            If availableWidth < columns OrElse drawHeight < rows Then
                report.AddIssue(PreflightIssueSeverity.Error, "Barcode Size", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} matrix is {1}x{2} modules but only {3}x{4}px are available after quiet zones and text. Production rendering is blocked to prevent a clipped matrix; enlarge the element or reduce the encoded data.", effectiveSymbology, columns, rows, availableWidth, drawHeight))
            ElseIf moduleWidth < Minimum2DModulePixels Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Size", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} module size is {1}px ({2:0.00}mm). Use at least {3}px/module for thermal scanner QA.", effectiveSymbology, moduleWidth, PixelsToMm(moduleWidth, dpi), Minimum2DModulePixels))
            End If

            If quietZonePx < recommendedQuietPx Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Quiet Zone", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "{0} quiet zone is {1}px. Recommended minimum is {2} module(s), currently {3}px.", effectiveSymbology, quietZonePx, recommendedQuietModules, recommendedQuietPx))
            End If

            ' The text band is blamed only when the module size it leaves is under 4 px.
            If element.ShowText AndAlso textArea > 0 AndAlso moduleWidth < 4 Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Barcode Text", sampleName, ElementCaption(element),
                    String.Format(CultureInfo.InvariantCulture, "Human-readable text is enabled for {0} and reduces the symbol area to {1}px/module. Disable ShowText for 2D production labels unless the text is required.", effectiveSymbology, moduleWidth))
            End If
        End Sub

        Private Shared Function MeasureRawPattern(rawPattern As String) As BarcodePatternSize
            Dim lines = If(rawPattern, "").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim rows = lines.Length
            Dim columns = 0
            For Each line In lines
                If line IsNot Nothing AndAlso line.Length > columns Then columns = line.Length
            Next
            Return New BarcodePatternSize() With {.Columns = columns, .Rows = rows}
        End Function

        ''' <summary>
        ''' An explicit style wins. Auto maps EAN and UPC codes to Retail, ITF14 to its packaging
        ''' style, GS1-128 to Logistics, and everything else to Standard.
        ''' </summary>
        Private Shared Function ResolveVisualStyle(effectiveSymbology As BarcodeGenerator.BarcodeType, selectedStyle As BarcodeGenerator.BarcodeVisualStyle) As BarcodeGenerator.BarcodeVisualStyle
            If selectedStyle <> BarcodeGenerator.BarcodeVisualStyle.Auto Then Return selectedStyle

            Select Case effectiveSymbology
                Case BarcodeGenerator.BarcodeType.EAN_8, BarcodeGenerator.BarcodeType.EAN_13, BarcodeGenerator.BarcodeType.UPC_A, BarcodeGenerator.BarcodeType.UPC_E
                    Return BarcodeGenerator.BarcodeVisualStyle.Retail
                Case BarcodeGenerator.BarcodeType.ITF14
                    Return BarcodeGenerator.BarcodeVisualStyle.ITF14Packaging
                Case BarcodeGenerator.BarcodeType.GS1_128
                    Return BarcodeGenerator.BarcodeVisualStyle.Logistics
                Case Else
                    Return BarcodeGenerator.BarcodeVisualStyle.Standard
            End Select
        End Function

        ''' <summary>
        ''' Negative quiet zones become 0, and Compact caps the margin at 4 px, so a configured 12
        ''' px becomes 4 px.
        ''' </summary>
        Private Shared Function EffectiveMargin(quietZonePixels As Integer, visualStyle As BarcodeGenerator.BarcodeVisualStyle) As Integer
            Dim margin = Math.Max(0, quietZonePixels)
            If visualStyle = BarcodeGenerator.BarcodeVisualStyle.Compact Then
                Return Math.Min(margin, 4)
            End If
            Return margin
        End Function

        ''' <summary>
        ''' Estimates the pixel height reserved for human-readable text as the rounded font size
        ''' plus padding that depends on the style. At 10pt this gives 20 px for Retail, 22 for
        ''' Logistics, 14 for Compact and 18 otherwise; the result is zero when ShowText is off.
        ''' </summary>
        Private Shared Function HumanTextAreaPixels(element As BarcodeElement, visualStyle As BarcodeGenerator.BarcodeVisualStyle) As Integer
            If element Is Nothing OrElse Not element.ShowText Then Return 0
            Dim fontSize = Math.Max(1, CInt(element.FontSize))
            Select Case visualStyle
                Case BarcodeGenerator.BarcodeVisualStyle.Retail
                    Return fontSize + 10
                Case BarcodeGenerator.BarcodeVisualStyle.Logistics
                    Return fontSize + 12
                Case BarcodeGenerator.BarcodeVisualStyle.Compact
                    Return fontSize + 4
                Case Else
                    Return fontSize + 8
            End Select
        End Function

        ''' <summary>
        ''' Converts the millimetre X-dimension minimum to pixels, rounding up, with a floor of 2
        ''' px. At 203 DPI, 0.25 mm gives 1.998 and so 2 px; at 300 DPI it gives 3 px. ITF14 at 203
        ''' DPI gives 2.64, so 3 px.
        ''' </summary>
        Private Shared Function RecommendedLinearModulePixels(dpi As Integer, effectiveSymbology As BarcodeGenerator.BarcodeType) As Integer
            Dim minimumMm = If(effectiveSymbology = BarcodeGenerator.BarcodeType.ITF14, MinimumItf14XDimensionMm, MinimumLinearXDimensionMm)
            Return Math.Max(2, CInt(Math.Ceiling((minimumMm * Math.Max(1, dpi)) / 25.4R)))
        End Function

        ''' <summary>
        ''' The recommended quiet zone is the module width times a module count: 10 normally and 4
        ''' for Compact, raised to at least 9 for EAN/UPC and 10 for ITF14. The result is never
        ''' under 4 px. For example, 3 px modules give 30 px, and Compact EAN-13 gives 9 x 3 = 27
        ''' px.
        ''' </summary>
        Private Shared Function RecommendedLinearQuietZonePixels(moduleWidth As Integer, effectiveSymbology As BarcodeGenerator.BarcodeType, visualStyle As BarcodeGenerator.BarcodeVisualStyle) As Integer
            Dim quietModules = 10
            If visualStyle = BarcodeGenerator.BarcodeVisualStyle.Compact Then quietModules = 4
            Select Case effectiveSymbology
                Case BarcodeGenerator.BarcodeType.EAN_8, BarcodeGenerator.BarcodeType.EAN_13, BarcodeGenerator.BarcodeType.UPC_A, BarcodeGenerator.BarcodeType.UPC_E
                    quietModules = Math.Max(quietModules, 9)
                Case BarcodeGenerator.BarcodeType.ITF14
                    quietModules = Math.Max(quietModules, 10)
                Case BarcodeGenerator.BarcodeType.PDF417
                    quietModules = Math.Max(quietModules, 2)
            End Select
            Return Math.Max(4, Math.Max(1, moduleWidth) * quietModules)
        End Function

        ''' <summary>
        ''' Picks 6 mm, or 10 mm for Retail style, or 12 mm for ITF14, which overrides the style.
        ''' The value is converted at the DPI, rounding up, with a minimum of 24 px; at 203 DPI this
        ''' gives 48, 80 and 96 px.
        ''' </summary>
        Private Shared Function RecommendedLinearBarHeightPixels(dpi As Integer, effectiveSymbology As BarcodeGenerator.BarcodeType, visualStyle As BarcodeGenerator.BarcodeVisualStyle) As Integer
            Dim minimumMm = LinearMinimumBarHeightMm
            If visualStyle = BarcodeGenerator.BarcodeVisualStyle.Retail Then minimumMm = RetailMinimumBarHeightMm
            If effectiveSymbology = BarcodeGenerator.BarcodeType.ITF14 Then minimumMm = Itf14MinimumBarHeightMm
            Return Math.Max(24, CInt(Math.Ceiling((minimumMm * Math.Max(1, dpi)) / 25.4R)))
        End Function

        ''' <summary>
        ''' Quiet zone width in modules for 2D symbols: 4 for QR and 2 for every other type.
        ''' </summary>
        Private Shared Function RecommendedMatrixQuietZoneModules(effectiveSymbology As BarcodeGenerator.BarcodeType) As Integer
            Select Case effectiveSymbology
                Case BarcodeGenerator.BarcodeType.QRCode
                    Return 4
                Case BarcodeGenerator.BarcodeType.PDF417, BarcodeGenerator.BarcodeType.DataMatrix, BarcodeGenerator.BarcodeType.Aztec
                    Return 2
                Case Else
                    Return 2
            End Select
        End Function

        ''' <summary>
        ''' Converts pixels to millimetres for messages; for example, 3 px at 203 DPI is about 0.38
        ''' mm. Negative pixels and non-positive DPI are clamped.
        ''' </summary>
        Private Shared Function PixelsToMm(pixels As Integer, dpi As Integer) As Double
            Return (Math.Max(0, pixels) * 25.4R) / Math.Max(1, dpi)
        End Function

        ''' <summary>
        ''' Range checks on the adjustment settings come first and are all reported. Then the source
        ''' image is decoded so its pixel count can be compared with the printed size.
        ''' </summary>
        Private Sub ValidateImageElement(report As PreflightReport, template As LabelTemplate, element As ImageElement)
            Dim caption = ElementCaption(element)
            If element.Threshold < 0 OrElse element.Threshold > 255 Then
                report.AddIssue(PreflightIssueSeverity.Error, "Image", "", caption, "Image threshold must be between 0 and 255.")
            End If
            If element.Brightness < -100 OrElse element.Brightness > 100 Then
                report.AddIssue(PreflightIssueSeverity.Error, "Image", "", caption, "Image brightness must be between -100 and 100.")
            End If
            If element.Contrast < -100 OrElse element.Contrast > 100 Then
                report.AddIssue(PreflightIssueSeverity.Error, "Image", "", caption, "Image contrast must be between -100 and 100.")
            End If
            If element.Gamma < 0.1D OrElse element.Gamma > 5.0D Then
                report.AddIssue(PreflightIssueSeverity.Error, "Image", "", caption, "Image gamma must be between 0.1 and 5.0.")
            End If

            ' The per-side range problem is reported once, however many sides are out of range.
            For Each crop In New Integer() {element.CropLeftPercent, element.CropTopPercent, element.CropRightPercent, element.CropBottomPercent}
                If crop < 0 OrElse crop > 49 Then
                    report.AddIssue(PreflightIssueSeverity.Error, "Image", "", caption, "Each image crop percentage must be between 0 and 49.")
                    Exit For
                End If
            Next
            If element.CropLeftPercent + element.CropRightPercent >= 100 OrElse element.CropTopPercent + element.CropBottomPercent >= 100 Then
                report.AddIssue(PreflightIssueSeverity.Error, "Image", "", caption, "Image crop settings remove the complete source image.")
            End If

            Dim sourceWidth = 0
            Dim sourceHeight = 0
            Dim sourceDescription = ""
            Dim sourceError = ""
            ' An unreadable source is an error and stops here, so the resolution and print-mode
            ' checks are skipped for that element.
            If Not TryReadImageDimensions(element, sourceWidth, sourceHeight, sourceDescription, sourceError) Then
                report.AddIssue(PreflightIssueSeverity.Error, "Image Source", "", caption, sourceError)
                Return
            End If

            ' Pixels left after cropping, rounded half away from zero and at least 1. For example,
            ' 600 px wide with 10% cropped on each side leaves 480 px.
            Dim croppedWidth = Math.Max(1, CInt(Math.Round(sourceWidth * (100 - element.CropLeftPercent - element.CropRightPercent) / 100.0R, MidpointRounding.AwayFromZero)))
            Dim croppedHeight = Math.Max(1, CInt(Math.Round(sourceHeight * (100 - element.CropTopPercent - element.CropBottomPercent) / 100.0R, MidpointRounding.AwayFromZero)))
            Dim imageWidthInches = Math.Max(0.001R, Convert.ToDouble(element.WidthMm) / 25.4R)
            Dim imageHeightInches = Math.Max(0.001R, Convert.ToDouble(element.HeightMm) / 25.4R)
            Dim drawWidthInches = imageWidthInches
            Dim drawHeightInches = imageHeightInches
            ' Automatic resolves to Contain when the aspect ratio is kept and to Stretch
            ' otherwise. Any mode other than Contain or ActualSize uses the full element box as
            ' the draw area.
            Dim fit = If(element.FitMode = ImageFitMode.Automatic, If(element.KeepAspectRatio, ImageFitMode.Contain, ImageFitMode.Stretch), element.FitMode)
            ' Contain shrinks one draw dimension so the image keeps its aspect ratio. Example: 480
            ' x 300 px (aspect 1.6) in a 40 x 20 mm box (aspect 2.0) keeps the 0.787 in height and
            ' draws 1.26 in wide.
            If fit = ImageFitMode.Contain Then
                Dim imageAspect = croppedWidth / CDbl(croppedHeight)
                Dim boxAspect = imageWidthInches / imageHeightInches
                If imageAspect > boxAspect Then
                    drawHeightInches = imageWidthInches / imageAspect
                Else
                    drawWidthInches = imageHeightInches * imageAspect
                End If
            ElseIf fit = ImageFitMode.ActualSize AndAlso template.Page IsNot Nothing Then
                Dim dpi = Math.Max(1, template.Page.Dpi)
                drawWidthInches = Math.Min(imageWidthInches, croppedWidth / CDbl(dpi))
                drawHeightInches = Math.Min(imageHeightInches, croppedHeight / CDbl(dpi))
            End If

            ' Effective resolution is the lower of the two axes. In the Contain example both axes
            ' give about 381 PPI, which is above the 255 PPI that triggers the milder warning at
            ' 300 DPI.
            Dim effectivePpi = Math.Min(croppedWidth / Math.Max(0.001R, drawWidthInches), croppedHeight / Math.Max(0.001R, drawHeightInches))
            ' Without a page the label DPI is 0, so neither resolution warning can fire.
            Dim labelDpi = If(template.Page Is Nothing, 0, Math.Max(1, template.Page.Dpi))
            If effectivePpi < labelDpi * 0.5R Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Image Resolution", "", caption,
                    String.Format(CultureInfo.InvariantCulture, "{0} is only about {1:0} effective pixels per inch at print size, below half of the {2} dpi label raster. Use a larger source or reduce the printed image size.", sourceDescription, effectivePpi, labelDpi))
            ElseIf effectivePpi < labelDpi * 0.85R Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Image Resolution", "", caption,
                    String.Format(CultureInfo.InvariantCulture, "{0} provides about {1:0} effective pixels per inch at print size versus a {2} dpi label raster. Slight enlargement or softness may be visible.", sourceDescription, effectivePpi, labelDpi))
            End If

            ' Automatic print mode only produces an Info issue, the lowest severity used here.
            If element.PrintMode = ImagePrintMode.Automatic Then
                report.AddIssue(PreflightIssueSeverity.Info, "Image Quality", "", caption,
                    "Image print mode is Automatic. Select Logo, LineArt, Photo, or PreserveMonochrome for repeatable thermal conversion on production templates.")
            End If
            ' LineArt and PreserveMonochrome combined with bicubic interpolation get a warning;
            ' any other interpolation setting passes.
            If (element.PrintMode = ImagePrintMode.LineArt OrElse element.PrintMode = ImagePrintMode.PreserveMonochrome) AndAlso element.InterpolationQuality = ImageInterpolationQuality.HighQualityBicubic Then
                report.AddIssue(PreflightIssueSeverity.Warning, "Image Quality", "", caption,
                    "High-quality bicubic interpolation can blur one-pixel line art. Use Automatic or NearestNeighbor for already-monochrome pixel artwork.")
            End If
        End Sub

        ''' <summary>
        ''' Embedded Base64 data is tried first and wins when it decodes. If it fails, its error is
        ''' kept and appended to any file-path error, or returned alone when no path is set.
        ''' Image.FromStream is called with colour management off and image-data validation on.
        ''' Dimensions come back only through the ByRef parameters, and success also requires both
        ''' to be positive.
        ''' </summary>
        Private Shared Function TryReadImageDimensions(element As ImageElement, ByRef width As Integer, ByRef height As Integer, ByRef sourceDescription As String, ByRef errorMessage As String) As Boolean
            Dim sourceError = ""

            If Not String.IsNullOrWhiteSpace(element.ImageBase64) Then
                Try
                    Dim bytes = Convert.FromBase64String(element.ImageBase64)
                    Using ms As New IO.MemoryStream(bytes)
                        Using img = Image.FromStream(ms, False, True)
                            width = img.Width
                            height = img.Height
                            sourceDescription = String.Format(CultureInfo.InvariantCulture, "Embedded image ({0} x {1}px)", width, height)
                            Return width > 0 AndAlso height > 0
                        End Using
                    End Using
                Catch ex As Exception
                    sourceError = "The embedded image data is invalid: " & ex.Message
                End Try
            End If

            ' A missing file is reported without trying to open it.
            If Not String.IsNullOrWhiteSpace(element.ImageFilePath) Then
                If Not IO.File.Exists(element.ImageFilePath) Then
                    errorMessage = "Image file was not found: " & element.ImageFilePath
                    If Not String.IsNullOrWhiteSpace(sourceError) Then errorMessage &= " " & sourceError
                    Return False
                End If

                Try
                    Using img = Image.FromFile(element.ImageFilePath)
                        width = img.Width
                        height = img.Height
                        sourceDescription = String.Format(CultureInfo.InvariantCulture, "Image file ({0} x {1}px)", width, height)
                        Return width > 0 AndAlso height > 0
                    End Using
                Catch ex As Exception
                    errorMessage = "Image file cannot be decoded: " & ex.Message
                    If Not String.IsNullOrWhiteSpace(sourceError) Then errorMessage &= " " & sourceError
                    Return False
                End Try
            End If

            errorMessage = If(String.IsNullOrWhiteSpace(sourceError), "Image has no embedded data or file path.", sourceError)
            Return False
        End Function

        ''' <summary>
        ''' Renders the full template once per sample and counts successes and failures on the
        ''' report. Exceptions are caught per sample so one failing row does not stop the rest, and
        ''' each bitmap is disposed after its size is checked.
        ''' </summary>
        Private Sub ValidateSamples(report As PreflightReport, template As LabelTemplate, samples As IList(Of PreflightSample))
            For Each sample In samples
                Try
                    Using bitmap = _renderer.Render(template, sample.ToLabelData())
                        If bitmap.Width <= 0 OrElse bitmap.Height <= 0 Then
                            report.AddIssue(PreflightIssueSeverity.Error, "Render", sample.Name, "", "Renderer produced an empty bitmap.")
                            report.FailedSamples += 1
                        Else
                            report.RenderedSamples += 1
                        End If
                    End Using
                Catch ex As Exception
                    report.FailedSamples += 1
                    report.AddIssue(PreflightIssueSeverity.Error, "Render", sample.Name, "", ex.Message)
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Warns only for elements without right-to-left enabled whose resolved text contains
        ''' Arabic, unless the expression looks like a numeric field.
        ''' </summary>
        Private Shared Function ShouldWarnAboutArabicRightToLeft(element As TextElement, resolvedValue As String) As Boolean
            If element Is Nothing Then Return False
            If element.RightToLeft Then Return False
            If String.IsNullOrWhiteSpace(resolvedValue) Then Return False
            If Not ContainsArabic(resolvedValue) Then Return False

            If IsNumericCurrencyExpression(element.TextExpression) Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' A lower-cased substring test on the raw expression: it must mention price, quantity or
        ''' weight and none of the listed text fields. An expression with only 'UnitPrice'
        ''' qualifies, but one combining 'ProductName' and 'Price' does not.
        ''' </summary>
        Private Shared Function IsNumericCurrencyExpression(expression As String) As Boolean
            If String.IsNullOrWhiteSpace(expression) Then Return False

            Dim value = expression.ToLowerInvariant()
            If Not (value.Contains("price") OrElse value.Contains("quantity") OrElse value.Contains("weight")) Then Return False
            If value.Contains("productname") OrElse value.Contains("companyname") OrElse value.Contains("itemcode") OrElse value.Contains("batchno") OrElse value.Contains("notes") Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Measures the resolved text with the element's font and style at the page DPI, and
        ''' reports clipping when it needs more than the box plus 1 px. No page or empty text means
        ''' no clipping, while a pixel box with no positive width or height always counts as
        ''' clipped.
        ''' </summary>
        Private Shared Function TextMayClip(template As LabelTemplate, element As TextElement, value As String) As Boolean
            If template Is Nothing OrElse template.Page Is Nothing Then Return False
            If String.IsNullOrEmpty(value) Then Return False

            Try
                Dim dpi = Math.Max(1, template.Page.Dpi)
                Dim rect = UnitConverter.MmRectToPixelRect(element.Xmm, element.Ymm, element.WidthMm, element.HeightMm, dpi)
                If rect.Width <= 0 OrElse rect.Height <= 0 Then Return True

                Dim style As FontStyle = FontStyle.Regular
                If element.Bold Then style = style Or FontStyle.Bold
                If element.Italic Then style = style Or FontStyle.Italic
                If element.Underline Then style = style Or FontStyle.Underline

                ' A 1 x 1 bitmap set to the label DPI gives a Graphics whose point-to-pixel
                ' conversion matches the print raster, so the measurements are in label pixels.
                Using bmp As New Bitmap(1, 1)
                    bmp.SetResolution(dpi, dpi)
                    Using g = Graphics.FromImage(bmp)
                        ' A blank font name falls back to Tahoma, and sizes under 1pt are raised
                        ' to 1pt so a valid font can be built for measuring.
                        Using font As New Font(SafeFontName(element.FontName), Math.Max(1.0F, element.FontSizePt), style, GraphicsUnit.Point)
                            Using fmt As New StringFormat()
                                fmt.Trimming = StringTrimming.EllipsisCharacter
                                If element.RightToLeft Then
                                    fmt.FormatFlags = fmt.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                                End If
                                ' The layout width is clamped to the element box with unlimited
                                ' height, and a 1px tolerance absorbs measurement rounding. Any
                                ' exception during measuring is treated as no clipping.
                                Dim size = g.MeasureString(value, font, New SizeF(Math.Max(1, rect.Width), 0.0F), fmt)
                                ' Because the width is constrained, long text wraps onto more
                                ' lines, so overflow usually shows up as extra height rather than
                                ' extra width.
                                Return size.Width > rect.Width + 1 OrElse size.Height > rect.Height + 1
                            End Using
                        End Using
                    End Using
                End Using
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Bounds stay in millimetres; they are used only for overlap tests, where both sides just
        ''' need the same unit.
        ''' </summary>
        Private Shared Function BoundsOf(element As LabelElement) As RectangleF
            Return New RectangleF(Convert.ToSingle(element.Xmm), Convert.ToSingle(element.Ymm), Convert.ToSingle(element.WidthMm), Convert.ToSingle(element.HeightMm))
        End Function

        ''' <summary>
        ''' Matches the exact family name, ignoring case. A blank name, or any failure to enumerate
        ''' the installed fonts, counts as installed, so no warning is raised.
        ''' </summary>
        Private Shared Function IsFontInstalled(fontName As String) As Boolean
            If String.IsNullOrWhiteSpace(fontName) Then Return True
            Try
                Using fonts As New Drawing.Text.InstalledFontCollection()
                    For Each family In fonts.Families
                        If String.Equals(family.Name, fontName, StringComparison.OrdinalIgnoreCase) Then Return True
                    Next
                End Using
            Catch
                Return True
            End Try
            Return False
        End Function

        Private Shared Function SafeFontName(fontName As String) As String
            If String.IsNullOrWhiteSpace(fontName) Then Return "Tahoma"
            Return fontName
        End Function

        ''' <summary>
        ''' Checks each UTF-16 character against the Unicode Arabic, Arabic Supplement and Arabic
        ''' Extended-A blocks and both Arabic Presentation Forms blocks; a single match is enough.
        ''' </summary>
        Private Shared Function ContainsArabic(value As String) As Boolean
            If String.IsNullOrEmpty(value) Then Return False
            For Each ch In value
                Dim code = Convert.ToInt32(ch)
                If code >= &H600 AndAlso code <= &H6FF Then Return True
                If code >= &H750 AndAlso code <= &H77F Then Return True
                If code >= &H8A0 AndAlso code <= &H8FF Then Return True
                If code >= &HFB50 AndAlso code <= &HFDFF Then Return True
                If code >= &HFE70 AndAlso code <= &HFEFF Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Label used in issues: the element's name when it is set, otherwise its runtime type
        ''' name, such as TextElement.
        ''' </summary>
        Private Shared Function ElementCaption(element As LabelElement) As String
            If element Is Nothing Then Return "Element"
            If Not String.IsNullOrWhiteSpace(element.Name) Then Return element.Name
            Return element.GetType().Name
        End Function

    End Class
End Namespace
