' Handles label output: on-screen previews from a shared bitmap renderer, monochrome production
' previews from a raster service built on that same renderer, direct printing through a printer
' picked by mode, and export to a file. The save methods reuse the preview methods, and export
' uses the command exporter unless the mode is WindowsBitmap. The class keeps only its two
' renderer fields, so calls do not depend on each other.
Imports System.IO
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing
Imports BarcodeTemplate.Core.Rendering

Namespace Services
Public Class MaxPrintJobService
    ''' <summary>
    ''' The same instance is used by RenderPreview, by the production raster service and by the
    ''' command exporter, so all paths draw labels the same way.
    ''' </summary>
    Private ReadOnly _renderer As ILabelRenderer = New BitmapLabelRenderer()
    ''' <summary>
    ''' Fields initialize in declaration order, so _renderer must stay above this line or Nothing
    ''' would be passed in.
    ''' </summary>
    Private ReadOnly _production As New ProductionPrintRasterService(_renderer)

    Public Function RenderPreview(template As LabelTemplate, data As LabelData) As System.Drawing.Bitmap
        If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
        Return _renderer.Render(template, data)
    End Function

    Public Function RenderProductionPreview(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode) As System.Drawing.Bitmap
        If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
        Return _production.RenderMonochromeBitmap(template, data, printerName, mode)
    End Function

    ''' <summary>
    ''' A blank printer name is rejected before a printer is created. Quantities of zero or below
    ''' become 1, so quantity -3 prints one label.
    ''' </summary>
    Public Sub Print(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode, quantity As Integer)
        If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
        If String.IsNullOrWhiteSpace(printerName) Then Throw New ArgumentException("Printer name is required.", NameOf(printerName))

        Dim printer As ILabelPrinter = LabelPrinterFactory.Create(mode)
        printer.Print(printerName, template, data, Math.Max(1, quantity))
    End Sub

    ''' <summary>
    ''' The null template check happens inside RenderPreview. The image is BMP only for a .bmp
    ''' extension in any letter case, such as Label.BMP. Any other extension, .jpg included, gets
    ''' PNG data.
    ''' </summary>
    Public Sub SavePreview(template As LabelTemplate, data As LabelData, outputPath As String)
        If String.IsNullOrWhiteSpace(outputPath) Then Throw New ArgumentException("Output path is required.", NameOf(outputPath))

        Using bitmap = RenderPreview(template, data)
            Dim format = If(Path.GetExtension(outputPath).ToLowerInvariant() = ".bmp", Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Png)
            bitmap.Save(outputPath, format)
        End Using
    End Sub

    Public Sub SaveProductionPreview(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode, outputPath As String)
        If String.IsNullOrWhiteSpace(outputPath) Then Throw New ArgumentException("Output path is required.", NameOf(outputPath))

        Using bitmap = RenderProductionPreview(template, data, printerName, mode)
            Dim format = If(Path.GetExtension(outputPath).ToLowerInvariant() = ".bmp", Imaging.ImageFormat.Bmp, Imaging.ImageFormat.Png)
            bitmap.Save(outputPath, format)
        End Using
    End Sub

    ''' <summary>
    ''' Forwards an empty printer name.
    ''' </summary>
    Public Function ExportCommand(template As LabelTemplate, data As LabelData, mode As PrinterMode, quantity As Integer, outputPath As String) As String
        Return ExportCommand(template, data, "", mode, quantity, outputPath)
    End Function

    Public Function ExportCommand(template As LabelTemplate, data As LabelData, printerName As String, mode As PrinterMode, quantity As Integer, outputPath As String) As String
        If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
        If String.IsNullOrWhiteSpace(outputPath) Then Throw New ArgumentException("Output path is required.", NameOf(outputPath))

        ' Production (WindowsBitmap) mode writes the rendered bitmap image (PNG or BMP by extension), not a
        ' printer command file. The quantity is ignored on this path.
        If mode = PrinterMode.WindowsBitmap Then
            SaveProductionPreview(template, data, printerName, mode, outputPath)
            Return outputPath
        End If

        ' The quantity is clamped to at least 1, as in Print. The result says whether the command
        ' is text or raw bytes.
        Dim export = PrinterCommandExporter.Export(mode, template, data, Math.Max(1, quantity), printerName, _renderer)

        If export.IsText Then
            ' Encoding.ASCII replaces any non-ASCII character with '?'.
            File.WriteAllText(outputPath, export.TextCommand, System.Text.Encoding.ASCII)
        Else
            File.WriteAllBytes(outputPath, export.BytesCommand)
        End If

        Return outputPath
    End Function
End Class
End Namespace
