' Repairs a label template in place and records each repair as a message in a
' TemplateAutoFixResult. ApplyCommonFixes runs the steps in a fixed order: page defaults, a
' guaranteed element list, unique Ids, unique layer names, font and size fixes, barcode quiet
' zones, then border locking. Ids and names are fixed before the later steps, so those steps'
' messages cite the repaired captions. Sample data is normalized once and used only by the
' right-to-left check, which resolves each text expression against every sample through the
' resolver field. That field is why FixFontsAndText and its helper are instance methods while the
' rest are shared.
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Globalization
Imports System.Linq

Namespace Validation
    ''' <summary>
    ''' Applies conservative, designer-safe fixes for common label-template problems.
    ''' These fixes are intentionally limited to beginner-friendly situations such as:
    ''' - duplicate internal element IDs
    ''' - duplicate layer names
    ''' - missing page settings
    ''' - missing fonts or tiny text sizes
    ''' - Arabic/RTL text that should read right-to-left
    ''' </summary>
    Public Class TemplateAutoFixer
        ''' <summary>
        ''' Shared by every RTL check on this instance; it turns a text expression plus sample data
        ''' into the text that would print.
        ''' </summary>
        Private ReadOnly _resolver As New TemplateVariableResolver()

        ''' <summary>
        ''' Returns a result even for a null template, with a warning and no changes; otherwise the
        ''' template object itself is mutated, so callers see the fixes without reassigning it.
        ''' </summary>
        Public Function ApplyCommonFixes(template As LabelTemplate, samples As IEnumerable(Of PreflightSample)) As TemplateAutoFixResult
            Dim result As New TemplateAutoFixResult()
            If template Is Nothing Then
                result.Warnings.Add("Template is empty; no fixes were applied.")
                Return result
            End If

            EnsurePage(template, result)
            ' Later steps enumerate Elements directly, so the list must exist before any of them
            ' run.
            If template.Elements Is Nothing Then template.Elements = New List(Of LabelElement)()

            ' Null entries are dropped and an empty set falls back to built-in samples, so the RTL
            ' check has data to resolve against.
            Dim sampleList = NormalizeSamples(samples)
            FixElementIds(template, result)
            FixElementNames(template, result)
            FixFontsAndText(template, sampleList, result)
            FixBarcodeDefaults(template, result)
            LockDecorativeBorders(template, result)
            Return result
        End Function

        Private Shared Sub EnsurePage(template As LabelTemplate, result As TemplateAutoFixResult)
            If template.Page Is Nothing Then
                template.Page = New LabelPage()
                result.Changes.Add("Created missing page settings.")
            End If

            ' Zero or negative sizes are treated as missing; a 0 x 0 page becomes 50 x 30 mm,
            ' which LockDecorativeBorders later measures against.
            If template.Page.WidthMm <= 0D Then
                template.Page.WidthMm = 50D
                result.Changes.Add("Set missing page width to 50 mm.")
            End If

            If template.Page.HeightMm <= 0D Then
                template.Page.HeightMm = 30D
                result.Changes.Add("Set missing page height to 30 mm.")
            End If

            ' Only 203, 300 and 600 are kept; anything else, such as 0 or 96, is reset to 203.
            If template.Page.Dpi <> 203 AndAlso template.Page.Dpi <> 300 AndAlso template.Page.Dpi <> 600 Then
                template.Page.Dpi = 203
                result.Changes.Add("Changed page DPI to 203, a common thermal-printer value.")
            End If

            If String.IsNullOrWhiteSpace(template.Page.BackgroundColor) Then
                template.Page.BackgroundColor = "#FFFFFF"
                result.Changes.Add("Set page background color to white.")
            End If
        End Sub

        Private Shared Function NormalizeSamples(samples As IEnumerable(Of PreflightSample)) As List(Of PreflightSample)
            Dim list As New List(Of PreflightSample)()
            If samples IsNot Nothing Then
                For Each sample In samples
                    If sample IsNot Nothing Then list.Add(sample)
                Next
            End If
            If list.Count = 0 Then list.AddRange(PreflightSample.CreateDefaultSamples())
            Return list
        End Function

        Private Shared Sub FixElementIds(template As LabelTemplate, result As TemplateAutoFixResult)
            ' Comparison ignores case, so Ids "A1" and "a1" collide and the second is regenerated.
            Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each element In template.Elements
                If element Is Nothing Then Continue For
                ' Ids are compared trimmed, so " A1" and "A1" also collide; a blank or null Id
                ' gets a new 32-digit hex GUID.
                Dim id = If(element.Id, "").Trim()
                If String.IsNullOrWhiteSpace(id) OrElse seen.Contains(id) Then
                    element.Id = Guid.NewGuid().ToString("N")
                    result.Changes.Add("Regenerated missing/duplicate internal Id for " & ElementCaption(element) & ".")
                End If
                ' The kept or new Id is recorded so later duplicates of it are caught.
                seen.Add(element.Id.Trim())
            Next
        End Sub

        Private Shared Sub FixElementNames(template As LabelTemplate, result As TemplateAutoFixResult)
            Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each element In template.Elements
                If element Is Nothing Then Continue For
                Dim baseName = If(element.Name, "").Trim()
                ' Unnamed elements take their type name as the base, so two unnamed text layers
                ' become "Text" and "Text 2".
                If String.IsNullOrWhiteSpace(baseName) Then baseName = FriendlyElementTypeName(element)
                Dim name = baseName
                Dim n = 2
                ' The counter starts at 2 and climbs until a name is free: three layers named
                ' "Logo" become "Logo", "Logo 2" and "Logo 3". Matching ignores case.
                While seen.Contains(name)
                    name = baseName & " " & n.ToString(CultureInfo.InvariantCulture)
                    n += 1
                End While
                ' Ordinal comparison against the raw name means trimming alone counts as a rename,
                ' e.g. " Logo " becomes "Logo" and is reported.
                If Not String.Equals(If(element.Name, ""), name, StringComparison.Ordinal) Then
                    element.Name = name
                    result.Changes.Add("Renamed layer to unique name: " & name & ".")
                End If
                seen.Add(name)
            Next
        End Sub

        Private Sub FixFontsAndText(template As LabelTemplate, samples As IList(Of PreflightSample), result As TemplateAutoFixResult)
            ' Null entries fail both casts and are skipped; other element types are left alone.
            For Each element In template.Elements
                Dim textElement = TryCast(element, TextElement)
                If textElement IsNot Nothing Then
                    ' A font not found on this machine is replaced, so a template moved between
                    ' machines can have its font changed here.
                    If String.IsNullOrWhiteSpace(textElement.FontName) OrElse Not IsFontInstalled(textElement.FontName) Then
                        textElement.FontName = "Tahoma"
                        result.Changes.Add("Changed missing/unavailable font to Tahoma for " & ElementCaption(textElement) & ".")
                    End If

                    If textElement.FontSizePt < 6.0F Then
                        textElement.FontSizePt = 6.0F
                        result.Changes.Add("Increased very small font size to 6 pt for " & ElementCaption(textElement) & ".")
                    End If

                    ' Only layers not already right-to-left are checked; turning RTL on also moves
                    ' left alignments to the right side, as MirrorHorizontalAlignment maps them.
                    If Not textElement.RightToLeft AndAlso ShouldAutoEnableRightToLeft(textElement, samples) Then
                        textElement.RightToLeft = True
                        textElement.TextAlign = MirrorHorizontalAlignment(textElement.TextAlign)
                        result.Changes.Add("Enabled RightToLeft for Arabic-capable text layer " & ElementCaption(textElement) & ".")
                    End If
                    Continue For
                End If

                Dim barcode = TryCast(element, BarcodeElement)
                If barcode IsNot Nothing Then
                    If String.IsNullOrWhiteSpace(barcode.FontName) OrElse Not IsFontInstalled(barcode.FontName) Then
                        barcode.FontName = "Arial"
                        result.Changes.Add("Changed missing/unavailable barcode text font to Arial for " & ElementCaption(barcode) & ".")
                    End If
                    ' Barcode text size uses FontSize, not FontSizePt as text layers do, with the
                    ' same 6 pt floor.
                    If barcode.FontSize < 6.0F Then
                        barcode.FontSize = 6.0F
                        result.Changes.Add("Increased very small barcode text font size to 6 pt for " & ElementCaption(barcode) & ".")
                    End If
                End If
            Next
        End Sub

        Private Shared Sub FixBarcodeDefaults(template As LabelTemplate, result As TemplateAutoFixResult)
            For Each element In template.Elements
                Dim barcode = TryCast(element, BarcodeElement)
                If barcode Is Nothing Then Continue For
                ' Any quiet zone under 8 pixels, including 0 or negative values, is raised to 8;
                ' larger values are kept.
                If barcode.QuietZonePixels < 8 Then
                    barcode.QuietZonePixels = 8
                    result.Changes.Add("Increased barcode quiet zone to 8 pixels for " & ElementCaption(barcode) & ".")
                End If
            Next
        End Sub

        Private Shared Sub LockDecorativeBorders(template As LabelTemplate, result As TemplateAutoFixResult)
            If template.Page Is Nothing Then Return
            For Each element In template.Elements
                Dim rect = TryCast(element, RectangleElement)
                If rect Is Nothing Then Continue For
                ' Already locked borders are skipped, so only newly locked layers are reported.
                If Not IsDecorativeBorder(template, rect) OrElse rect.Locked Then Continue For
                rect.Locked = True
                result.Changes.Add("Locked decorative border layer " & ElementCaption(rect) & " so it is not moved by mistake.")
            Next
        End Sub

        Private Function ShouldAutoEnableRightToLeft(element As TextElement, samples As IList(Of PreflightSample)) As Boolean
            If element Is Nothing Then Return False
            ' Checked first so a price, quantity or weight field stays left-to-right even when a
            ' sample resolves it to Arabic text.
            If IsNumericCurrencyExpression(element.TextExpression) Then Return False

            Dim sourceText = If(element.TextExpression, "")
            If ContainsArabic(sourceText) Then Return True
            ' The expression text is checked before any resolving: literal Arabic or a reference
            ' to ProductNameAr is enough.
            If sourceText.IndexOf("ProductNameAr", StringComparison.OrdinalIgnoreCase) >= 0 Then Return True

            ' Otherwise each sample is turned into LabelData and the expression resolved; the
            ' first sample that yields Arabic decides True.
            For Each sample In samples
                Dim data = sample.ToLabelData()
                Dim resolved = _resolver.Resolve(element.TextExpression, data)
                If ContainsArabic(resolved) Then Return True
            Next

            Return False
        End Function

        Private Shared Function IsNumericCurrencyExpression(expression As String) As Boolean
            If String.IsNullOrWhiteSpace(expression) Then Return False
            Dim normalized = expression.ToLowerInvariant()
            ' Substring test on the lowercased expression: "{Price}" counts as numeric, but
            ' "{Price} {ProductName}" does not, because any text-field name in it cancels the
            ' numeric verdict.
            Dim numeric = normalized.Contains("price") OrElse normalized.Contains("quantity") OrElse normalized.Contains("weight")
            If Not numeric Then Return False
            If normalized.Contains("productname") OrElse normalized.Contains("companyname") OrElse
               normalized.Contains("itemcode") OrElse normalized.Contains("batchno") OrElse normalized.Contains("notes") Then
                Return False
            End If
            Return True
        End Function

        Private Shared Function MirrorHorizontalAlignment(alignment As ContentAlignment) As ContentAlignment
            ' Left alignments move to the matching right alignment; right alignments map to
            ' themselves, and center ones fall to Case Else unchanged, so applying it twice
            ' changes nothing further.
            Select Case alignment
                Case ContentAlignment.TopLeft
                    Return ContentAlignment.TopRight
                Case ContentAlignment.MiddleLeft
                    Return ContentAlignment.MiddleRight
                Case ContentAlignment.BottomLeft
                    Return ContentAlignment.BottomRight
                Case ContentAlignment.TopRight
                    Return ContentAlignment.TopRight
                Case ContentAlignment.MiddleRight
                    Return ContentAlignment.MiddleRight
                Case ContentAlignment.BottomRight
                    Return ContentAlignment.BottomRight
                Case Else
                    Return alignment
            End Select
        End Function

        Private Shared Function IsDecorativeBorder(template As LabelTemplate, rect As RectangleElement) As Boolean
            If template Is Nothing OrElse template.Page Is Nothing OrElse rect Is Nothing Then Return False
            ' A filled rectangle, or one thicker than 3 dots, is taken as content rather than a
            ' border.
            If Not String.IsNullOrWhiteSpace(rect.FillColor) Then Return False
            If rect.BorderThicknessDots > 3 Then Return False

            Dim pageWidth = template.Page.WidthMm
            Dim pageHeight = template.Page.HeightMm
            If pageWidth <= 0D OrElse pageHeight <= 0D Then Return False

            ' All three tests must pass. On a 50 x 30 mm page, an "Outer Border" rectangle at (1,
            ' 1) sized 47 x 27 qualifies: 1 is within 2 mm of the corner, 47 >= 46 and 27 >= 26.
            Dim nearEdge = rect.Xmm <= 2D AndAlso rect.Ymm <= 2D
            Dim nearFullSize = rect.WidthMm >= pageWidth - 4D AndAlso rect.HeightMm >= pageHeight - 4D
            Dim nameSuggestsBorder = (If(rect.Name, "").IndexOf("border", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                                      If(rect.Name, "").IndexOf("frame", StringComparison.OrdinalIgnoreCase) >= 0)

            Return nearEdge AndAlso nearFullSize AndAlso nameSuggestsBorder
        End Function

        Private Shared Function IsFontInstalled(fontName As String) As Boolean
            If String.IsNullOrWhiteSpace(fontName) Then Return False
            Try
                ' The collection is created and disposed on each call, so each font check
                ' enumerates the installed families anew; a name must equal a family name apart
                ' from case.
                Using collection As New InstalledFontCollection()
                    Dim families = collection.Families
                    For Each family In families
                        If String.Equals(family.Name, fontName, StringComparison.OrdinalIgnoreCase) Then Return True
                    Next
                End Using
            Catch
                ' If enumeration throws, the font is treated as installed, so FixFontsAndText
                ' leaves the name unchanged.
                Return True
            End Try
            Return False
        End Function

        Private Shared Function ContainsArabic(value As String) As Boolean
            If String.IsNullOrEmpty(value) Then Return False
            ' Each UTF-16 code unit is tested against the Arabic, Arabic Supplement, Arabic
            ' Extended-A and Arabic Presentation Forms-A and -B blocks; one hit is enough.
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

        Private Shared Function FriendlyElementTypeName(element As LabelElement) As String
            If TypeOf element Is TextElement Then Return "Text"
            If TypeOf element Is BarcodeElement Then Return "Barcode"
            If TypeOf element Is RectangleElement Then Return "Rectangle"
            If TypeOf element Is LineElement Then Return "Line"
            If TypeOf element Is ImageElement Then Return "Image"
            Return "Element"
        End Function

        Private Shared Function ElementCaption(element As LabelElement) As String
            If element Is Nothing Then Return "Element"
            ' Messages show the trimmed layer name when present, otherwise the type name.
            If Not String.IsNullOrWhiteSpace(element.Name) Then Return element.Name.Trim()
            Return FriendlyElementTypeName(element)
        End Function
    End Class

    ''' <summary>
    ''' Collects change and warning messages from ApplyCommonFixes; both lists start empty but are
    ''' settable, so the members below treat a null list as zero entries.
    ''' </summary>
    Public Class TemplateAutoFixResult
        Public Property Changes As New List(Of String)()
        Public Property Warnings As New List(Of String)()
        Public ReadOnly Property HasChanges As Boolean
            Get
                Return Changes IsNot Nothing AndAlso Changes.Count > 0
            End Get
        End Property
        Public Function SummaryText() As String
            Dim c = If(Changes Is Nothing, 0, Changes.Count)
            Dim w = If(Warnings Is Nothing, 0, Warnings.Count)
            ' Formats with the current culture, e.g. "3 automatic fix(es), 1 note(s)."
            Return String.Format(CultureInfo.CurrentCulture, "{0} automatic fix(es), {1} note(s).", c, w)
        End Function
    End Class
End Namespace
