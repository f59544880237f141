' Checks a label template and gathers every problem into one ValidationResult instead of stopping
' at the first. Template-level fields are checked first, then the page size and DPI, then each
' element by its runtime type. Messages are split into errors and warnings, so layout oddities can
' be reported without being treated as errors. The checks return early only when the template or
' page is missing, or when there are no elements.
Imports BarcodeTemplate.Core.Models

Namespace Validation
    ''' <summary>
    ''' Holds no fields, so one instance can validate any number of templates.
    ''' </summary>
    Public Class TemplateValidator
        ''' <summary>
        ''' A null template returns a result with one error rather than throwing, so callers always
        ''' get a result back.
        ''' </summary>
        Public Function Validate(template As LabelTemplate) As ValidationResult
            Dim result As New ValidationResult()
            If template Is Nothing Then
                result.AddError("Template is required.")
                Return result
            End If

            ' These two checks run before the page check, so they are still reported when the page
            ' is missing.
            If String.IsNullOrWhiteSpace(template.TemplateCode) Then result.AddError("Template code is required.")
            If String.IsNullOrWhiteSpace(template.TemplateNameEn) Then result.AddWarning("English template name is empty.")
            ' Returns early because every later check reads Page.
            If template.Page Is Nothing Then result.AddError("Template page is required.") : Return result
            ' Zero counts as invalid here, so a page width of 0 gives an error. The three page
            ' checks are independent and can all fire together.
            If template.Page.WidthMm <= 0D Then result.AddError("Page width must be greater than zero.")
            If template.Page.HeightMm <= 0D Then result.AddError("Page height must be greater than zero.")
            If template.Page.Dpi <= 0 Then result.AddError("DPI must be greater than zero.")
            ' With no elements there is nothing more to check, so this is only a warning.
            If template.Elements Is Nothing OrElse template.Elements.Count = 0 Then result.AddWarning("Template has no elements.") : Return result

            For Each e In template.Elements
                ' A null entry adds a warning and is skipped, and the loop carries on with the
                ' remaining elements.
                If e Is Nothing Then result.AddWarning("Template contains a null element.") : Continue For
                ' A line may have zero width or zero height, which makes it horizontal or
                ' vertical, but not both.
                If TypeOf e Is LineElement Then
                    If e.WidthMm < 0D OrElse e.HeightMm < 0D Then result.AddError($"Line element '{e.Name}' width/height cannot be negative.")
                    If e.WidthMm = 0D AndAlso e.HeightMm = 0D Then result.AddError($"Line element '{e.Name}' must have a visible length.")
                Else
                    ' Every element type other than a line needs a positive size on both axes.
                    If e.WidthMm <= 0D Then result.AddError($"Element '{e.Name}' width must be greater than zero.")
                    If e.HeightMm <= 0D Then result.AddError($"Element '{e.Name}' height must be greater than zero.")
                End If
                ' Position and bounds problems are warnings only, so they do not affect IsValid.
                If e.Xmm < 0D OrElse e.Ymm < 0D Then result.AddWarning($"Element '{e.Name}' starts outside the page.")
                ' The far edge is the position plus the size. On a page 50 mm wide, an element at
                ' X 40 with width 15 ends at 55 and triggers this warning. An element can also get
                ' both position warnings at once.
                If e.Xmm + e.WidthMm > template.Page.WidthMm OrElse e.Ymm + e.HeightMm > template.Page.HeightMm Then result.AddWarning($"Element '{e.Name}' exceeds page bounds.")
                If TypeOf e Is BarcodeElement AndAlso String.IsNullOrWhiteSpace(DirectCast(e, BarcodeElement).ValueExpression) Then result.AddError($"Barcode element '{e.Name}' value expression is empty.")
                If TypeOf e Is TextElement Then
                    Dim textElement = DirectCast(e, TextElement)
                    ' Font size limits are checked only when auto-fit is enabled.
                    If textElement.AutoFitMode <> TextAutoFitMode.None Then
                        If textElement.MinFontSizePt <= 0F Then result.AddError($"Text element '{e.Name}' minimum font size must be greater than zero.")
                        If textElement.MaxFontSizePt <= 0F Then result.AddError($"Text element '{e.Name}' maximum font size must be greater than zero.")
                        ' Equal limits pass, so a minimum and maximum of 8 pt fix the text at one
                        ' size.
                        If textElement.MaxFontSizePt < textElement.MinFontSizePt Then result.AddError($"Text element '{e.Name}' maximum font size must be greater than or equal to minimum font size.")
                    End If
                End If
                If TypeOf e Is ImageElement Then
                    Dim imageElement = DirectCast(e, ImageElement)
                    ' Every bound in these range checks is inclusive, so a threshold of 255 or a
                    ' gamma of exactly 0.1 passes.
                    If imageElement.Threshold < 0 OrElse imageElement.Threshold > 255 Then result.AddError($"Image element '{e.Name}' threshold must be between 0 and 255.")
                    If imageElement.Brightness < -100 OrElse imageElement.Brightness > 100 Then result.AddError($"Image element '{e.Name}' brightness must be between -100 and 100.")
                    If imageElement.Contrast < -100 OrElse imageElement.Contrast > 100 Then result.AddError($"Image element '{e.Name}' contrast must be between -100 and 100.")
                    If imageElement.Gamma < 0.1D OrElse imageElement.Gamma > 5.0D Then result.AddError($"Image element '{e.Name}' gamma must be between 0.1 and 5.0.")
                    ' Capping each side at 49 keeps some image visible. Left 49 plus right 49
                    ' still leaves 2% of the width.
                    If imageElement.CropLeftPercent < 0 OrElse imageElement.CropLeftPercent > 49 OrElse
                       imageElement.CropTopPercent < 0 OrElse imageElement.CropTopPercent > 49 OrElse
                       imageElement.CropRightPercent < 0 OrElse imageElement.CropRightPercent > 49 OrElse
                       imageElement.CropBottomPercent < 0 OrElse imageElement.CropBottomPercent > 49 Then result.AddError($"Image element '{e.Name}' crop percentages must be between 0 and 49.")
                End If
            Next

            ' The result holds every message found across all elements, in the order the checks
            ' ran.
            Return result
        End Function
    End Class
End Namespace
