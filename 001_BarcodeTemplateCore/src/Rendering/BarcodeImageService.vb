' Turns a barcode element and a value into a bitmap through the BarcodeGenerator library, and
' first checks that the value fits the target size. Both public entry points do the same steps.
' They build generator options from the element and the requested size, resolve the symbology from
' the element and value, and run the capacity check. RenderBarcode then asks the generator for BMP
' bytes and decodes them into a standalone Bitmap. The options turn off throwing in the generator,
' so its failures come back as result objects and are raised here as InvalidOperationException.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports BarcodeGenerator
Imports BarcodeTemplate.Core.Models

Namespace Rendering
Public Class BarcodeImageService

    ''' <summary>
    ''' Takes the quiet zone and font size from the element. A negative quiet zone becomes 0 and a
    ''' font size below 1 becomes 1 before the full overload clamps them again.
    ''' </summary>
    Public Function RenderBarcode(element As BarcodeElement, value As String, widthPx As Integer, heightPx As Integer) As Bitmap
        Return RenderBarcode(element, value, widthPx, heightPx, Math.Max(0, element.QuietZonePixels), Math.Max(1.0F, element.FontSize))
    End Function

    Public Function RenderBarcode(element As BarcodeElement,
                                  value As String,
                                  widthPx As Integer,
                                  heightPx As Integer,
                                  quietZonePixels As Integer,
                                  fontSize As Single) As Bitmap
        If element Is Nothing Then Throw New ArgumentNullException(NameOf(element))
        If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException("Barcode value is required.", NameOf(value))

        Dim options = CreateOptions(element, widthPx, heightPx, quietZonePixels, fontSize)
        Dim symbology = BarcodeSymbologyResolver.Resolve(element, value)

        ' The capacity check runs before generation, so a target that is too small fails with a
        ' size message that names the required dots, not with a generic generator error.
        ValidateTargetCapacity(value, symbology, options)

        Dim barcodeRes = BarcodeGenerator.BarcodeGenerator.GenerateBmpBytes(value, symbology, options)
        ' ThrowOnError is False in the options, so a failure arrives as Success = False and is
        ' reported here with the text of the generator's error info.
        If Not barcodeRes.Success Then Throw New InvalidOperationException(barcodeRes.ErrorInfo.ToString())

        Using ms As New MemoryStream(barcodeRes.Value)
            Using img As Bitmap = CType(Bitmap.FromStream(ms), Bitmap)
                ' The image is copied while the stream is still open. The returned Bitmap does not
                ' depend on the MemoryStream, which GDI+ needs to stay open for the life of an
                ' image loaded from a stream.
                Return New Bitmap(img)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Runs the same argument checks, options and capacity check as RenderBarcode but makes no
    ''' image, so a layout can be rejected early. It returns normally when the value fits or when no
    ''' raw pattern is produced.
    ''' </summary>
    Public Sub ValidateBarcodeCapacity(element As BarcodeElement,
                                       value As String,
                                       widthPx As Integer,
                                       heightPx As Integer,
                                       quietZonePixels As Integer,
                                       fontSize As Single)
        If element Is Nothing Then Throw New ArgumentNullException(NameOf(element))
        If String.IsNullOrWhiteSpace(value) Then Throw New ArgumentException("Barcode value is required.", NameOf(value))

        Dim options = CreateOptions(element, widthPx, heightPx, quietZonePixels, fontSize)
        Dim symbology = BarcodeSymbologyResolver.Resolve(element, value)
        ValidateTargetCapacity(value, symbology, options)
    End Sub

    Private Shared Function CreateOptions(element As BarcodeElement,
                                          widthPx As Integer,
                                          heightPx As Integer,
                                          quietZonePixels As Integer,
                                          fontSize As Single) As BarcodeGenerator.BarcodeOptions
        ' Width and height are kept at 1 or more and the margin at 0 or more, and an empty font
        ' name falls back to Arial. Font size is rounded half away from zero and then floored at
        ' 1, so 8.5 becomes 9 and 0.4 becomes 1.
        Return New BarcodeGenerator.BarcodeOptions() With {
            .Width = Math.Max(1, widthPx),
            .Height = Math.Max(1, heightPx),
            .Margin = Math.Max(0, quietZonePixels),
            .ShowText = element.ShowText,
            .FontName = If(String.IsNullOrWhiteSpace(element.FontName), "Arial", element.FontName),
            .FontSize = Math.Max(1, CInt(Math.Round(CDbl(fontSize), MidpointRounding.AwayFromZero))),
            .VisualStyle = element.VisualStyle,
            .AutoCheckDigit = element.AutoCheckDigit,
            .ValidateInput = True,
            .ThrowOnError = False
        }
    End Function

    Private Shared Sub ValidateTargetCapacity(value As String,
                                              symbology As BarcodeGenerator.BarcodeType,
                                              options As BarcodeGenerator.BarcodeOptions)
        ' The scanner line and optional text come from the module matrix of a
        ' one-dot barcode. If a valid value cannot fit at the final size and
        ' quiet zone, stop here instead of exporting a scaled bitmap that loses
        ' its row-independent scanner profile.
        Dim pattern = BarcodeGenerator.BarcodeGenerator.GenerateRawPattern(value, symbology, options)
        ' A failed or empty raw pattern skips the check, so an input error is left for the
        ' generation step to report.
        If Not pattern.Success OrElse String.IsNullOrWhiteSpace(pattern.Value) Then Return

        ' Carriage returns are removed so CRLF and LF patterns measure the same. A pattern that
        ' contains line feeds is read as rows: the height is the row count and the width is the
        ' longest row. Without line feeds it is one row of modules.
        Dim normalized = pattern.Value.Replace(vbCr, "")
        Dim minimumModuleWidth As Integer
        Dim minimumModuleHeight As Integer
        If normalized.IndexOf(vbLf, StringComparison.Ordinal) >= 0 Then
            Dim rows = normalized.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            minimumModuleHeight = rows.Length
            minimumModuleWidth = 0
            For Each row In rows
                minimumModuleWidth = Math.Max(minimumModuleWidth, row.Length)
            Next
        Else
            minimumModuleWidth = normalized.Length
            minimumModuleHeight = 1
        End If

        ' The quiet zone counts on both sides. A 95-module row with a margin of 10 needs 115 dots
        ' of width and, as a single row, 21 of height.
        minimumModuleWidth += options.Margin * 2
        minimumModuleHeight += options.Margin * 2

        If options.Width < minimumModuleWidth Then
            Throw New InvalidOperationException(
                String.Format(CultureInfo.InvariantCulture,
                              "{0} requires at least {1} dots of width at a one-dot module plus quiet zones; only {2} dots are available. Increase the barcode width or shorten the value.",
                              symbology, minimumModuleWidth, options.Width))
        End If

        ' Height is enforced only for multi-row patterns. A single-row pattern is checked for
        ' width alone.
        If normalized.IndexOf(vbLf, StringComparison.Ordinal) >= 0 AndAlso options.Height < minimumModuleHeight Then
            Throw New InvalidOperationException(
                String.Format(CultureInfo.InvariantCulture,
                              "{0} requires at least {1} dots of height at a one-dot module plus quiet zones; only {2} dots are available. Increase the barcode height.",
                              symbology, minimumModuleHeight, options.Height))
        End If
    End Sub

End Class
End Namespace
