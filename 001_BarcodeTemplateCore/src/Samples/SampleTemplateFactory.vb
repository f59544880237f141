' Builds a ready-made sample template: a 50 by 30 mm retail label at 203 dpi with a locked border,
' a bold product name, a Code 128 barcode and a price line.
Imports System.Drawing
Imports BarcodeGenerator
Imports BarcodeTemplate.Core.Models

Namespace Samples
    Public NotInheritable Class SampleTemplateFactory
        Private Sub New()
        End Sub

        Public Shared Function CreateRetail50x30() As LabelTemplate
            Dim template As New LabelTemplate() With {
                .Version = 1,
                .TemplateCode = "RETAIL_50X30",
                .TemplateNameEn = "Retail 50 x 30",
                .TemplateNameAr = "Retail 50 x 30",
                .Page = New LabelPage() With {.WidthMm = 50D, .HeightMm = 30D, .Dpi = 203, .BackgroundColor = "#FFFFFF", .ShowGuideBorder = False}
            }
            ' Inset 0.5 mm on every side: 0.5 + 49 = 49.5 mm across and 0.5 + 29 = 29.5 mm down,
            ' inside the 50 x 30 page.
            template.Elements.Add(New RectangleElement() With {.Name = "Border", .Xmm = 0.5D, .Ymm = 0.5D, .WidthMm = 49D, .HeightMm = 29D, .BorderThicknessDots = 1, .BorderColor = "#000000", .Locked = True})
            ' Starts at 8 pt and may shrink to 5 pt so long names fit the 5 mm row; set right to
            ' left.
            template.Elements.Add(New TextElement() With {.Name = "Product Name", .TextExpression = "{ProductName}", .Xmm = 2D, .Ymm = 1.5D, .WidthMm = 46D, .HeightMm = 5D, .FontName = "Tahoma", .FontSizePt = 8F, .AutoFitMode = TextAutoFitMode.ShrinkToFit, .MinFontSizePt = 5F, .MaxFontSizePt = 14F, .Bold = True, .TextAlign = ContentAlignment.MiddleCenter, .RightToLeft = True})
            ' Spans 5 to 45 mm across and 7 to 21 mm down, between the name row and the price row
            ' at 22 mm.
            template.Elements.Add(New BarcodeElement() With {.Name = "Barcode", .ValueExpression = "{Barcode}", .Symbology = BarcodeType.Code128, .Xmm = 5D, .Ymm = 7D, .WidthMm = 40D, .HeightMm = 14D, .ShowText = True, .QuietZonePixels = 8, .FontSize = 8F})
            ' The price row fills 22 to 28 mm, and its price placeholder carries a three-decimal
            ' format.
            template.Elements.Add(New TextElement() With {.Name = "Price", .TextExpression = "{Currency} {Price:0.000}", .Xmm = 2D, .Ymm = 22D, .WidthMm = 46D, .HeightMm = 6D, .FontName = "Tahoma", .FontSizePt = 10F, .Bold = True, .TextAlign = ContentAlignment.MiddleCenter})
            Return template
        End Function
    End Class
End Namespace
