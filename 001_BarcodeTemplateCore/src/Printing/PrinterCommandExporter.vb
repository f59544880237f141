' Turns a label template into printer output, either ZPL or EPL raster command streams or PNG
' previews. Export resolves the calibration profile for the printer and mode, renders a monochrome
' raster through the production raster service, and dispatches it to the ZPL or EPL encoder. Each
' encoder normalizes the profile and embeds its darkness and speed. Windows bitmap mode is
' rejected because that route prints through the driver rather than a command file. One preview
' method saves straight from the renderer; the other saves through the production raster service.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Rendering

Namespace Printing
    Public NotInheritable Class PrinterCommandExporter
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Passes an empty printer name through to the full overload.
        ''' </summary>
        Public Shared Function Export(mode As PrinterMode, template As LabelTemplate, data As LabelData, quantity As Integer, Optional renderer As ILabelRenderer = Nothing) As PrinterCommandExport
            Return Export(mode, template, data, quantity, "", renderer)
        End Function

        Public Shared Function Export(mode As PrinterMode, template As LabelTemplate, data As LabelData, quantity As Integer, printerName As String, Optional renderer As ILabelRenderer = Nothing) As PrinterCommandExport
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If renderer Is Nothing Then renderer = New BitmapLabelRenderer()

            ' The stored profile for this printer and mode is resolved into the effective profile,
            ' whose settings drive both the raster and the command header.
            Dim profile As PrinterCalibrationProfile = PrinterResolutionResolver.CreateEffectiveProfile(PrinterCalibrationProfileStore.LoadForPrinterSafe(printerName, mode), printerName, mode)

            Dim service As New ProductionPrintRasterService(renderer)
            Dim raster As MonochromeRaster = service.RenderRaster(template, data, profile)

            Select Case mode
                Case PrinterMode.ZplRaster
                    Return ExportZpl(raster, quantity, profile)
                Case PrinterMode.EplRaster
                    Return ExportEpl(raster, quantity, profile)
                Case PrinterMode.WindowsBitmap
                    Throw New NotSupportedException("Windows bitmap printing does not use a reusable raw command file. Save a production PNG preview instead.")
                Case Else
                    Throw New NotSupportedException("Unsupported printer mode.")
            End Select
        End Function

        ''' <summary>
        ''' Saves the renderer's own bitmap as a PNG without the production raster or calibration,
        ''' then returns the path it was given.
        ''' </summary>
        Public Shared Function RenderPreviewPng(template As LabelTemplate, data As LabelData, outputPath As String, Optional renderer As ILabelRenderer = Nothing) As String
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If String.IsNullOrWhiteSpace(outputPath) Then Throw New ArgumentException("Output path is required.", NameOf(outputPath))
            If renderer Is Nothing Then renderer = New BitmapLabelRenderer()

            Using bmp As Drawing.Bitmap = renderer.Render(template, data)
                bmp.Save(outputPath, Drawing.Imaging.ImageFormat.Png)
            End Using

            Return outputPath
        End Function

        ''' <summary>
        ''' Hands the whole job to the production raster service, keyed by printer and mode, unlike
        ''' RenderPreviewPng.
        ''' </summary>
        Public Shared Function RenderProductionPreviewPng(template As LabelTemplate, data As LabelData, outputPath As String, printerName As String, mode As PrinterMode, Optional renderer As ILabelRenderer = Nothing) As String
            If template Is Nothing Then Throw New ArgumentNullException(NameOf(template))
            If String.IsNullOrWhiteSpace(outputPath) Then Throw New ArgumentException("Output path is required.", NameOf(outputPath))

            Dim service As New ProductionPrintRasterService(renderer)
            Return service.SaveProductionPng(template, data, printerName, mode, outputPath)
        End Function

        ''' <summary>
        ''' Builds one ZPL format that places the raster as a single graphic field at 0,0 and prints
        ''' it totalCopies times. A 400 x 240 dot raster with quantity 0 gives ^PW400, ^LL240 and
        ''' ^PQ1.
        ''' </summary>
        Private Shared Function ExportZpl(raster As MonochromeRaster, quantity As Integer, profile As PrinterCalibrationProfile) As PrinterCommandExport
            If raster Is Nothing Then Throw New ArgumentNullException(NameOf(raster))
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()
            ' Normalize runs before Darkness and Speed are read, so the header uses the normalized
            ' values.
            profile.Normalize()
            Dim gfa As String = MonochromeRasterConverter.RasterToZplGfa(raster)
            Dim totalCopies As Integer = Math.Max(1, quantity)
            ' Invariant culture keeps the numbers free of locale-specific digits or separators.
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Dim zpl As String = "^XA" & ControlChars.Lf &
                "^PW" & Math.Max(1, raster.Width).ToString(inv) & ControlChars.Lf &
                "^LL" & Math.Max(1, raster.Height).ToString(inv) & ControlChars.Lf &
                "^MD" & profile.Darkness.ToString(inv) & ControlChars.Lf &
                "^PR" & profile.Speed.ToString(inv) & ControlChars.Lf &
                "^LH0,0" & ControlChars.Lf &
                "^FO0,0" & ControlChars.Lf &
                gfa & ControlChars.Lf &
                "^FS" & ControlChars.Lf &
                "^PQ" & totalCopies.ToString(inv) & ControlChars.Lf &
                "^XZ"

            ' Carries both the text and its ASCII bytes, so callers can send or save either form.
            Return New PrinterCommandExport() With {.FormatName = "ZPL Raster", .FileExtension = ".zpl", .TextCommand = zpl, .BytesCommand = Encoding.ASCII.GetBytes(zpl), .IsText = True}
        End Function

        ''' <summary>
        ''' Builds an EPL stream: clear the image buffer, set density and speed, set width and a
        ''' form length with zero gap, write the raster graphic at 0,0, then print totalCopies. A
        ''' quantity below one prints one copy.
        ''' </summary>
        Public Shared Function ExportEpl(raster As MonochromeRaster, quantity As Integer, profile As PrinterCalibrationProfile) As PrinterCommandExport
            If raster Is Nothing Then Throw New ArgumentNullException(NameOf(raster))
            If profile Is Nothing Then profile = PrinterCalibrationProfile.CreateDefault()
            profile.Normalize()
            Dim totalCopies As Integer = Math.Max(1, quantity)
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Dim commands As New List(Of Byte)()

            commands.AddRange(Encoding.ASCII.GetBytes("N" & ControlChars.Lf))
            commands.AddRange(Encoding.ASCII.GetBytes("D" & profile.Darkness.ToString(inv) & ControlChars.Lf))
            commands.AddRange(Encoding.ASCII.GetBytes("S" & profile.Speed.ToString(inv) & ControlChars.Lf))
            commands.AddRange(Encoding.ASCII.GetBytes("q" & Math.Max(1, raster.Width).ToString(inv) & ControlChars.Lf))
            commands.AddRange(Encoding.ASCII.GetBytes("Q" & Math.Max(1, raster.Height).ToString(inv) & ",0" & ControlChars.Lf))
            ' GW declares the bytes per row and the row count; a raster with BytesPerRow 50 and
            ' Height 240 announces 12000 data bytes.
            commands.AddRange(Encoding.ASCII.GetBytes("GW0,0," & raster.BytesPerRow.ToString(inv) & "," & raster.Height.ToString(inv) & ","))
            ' Raw raster bytes follow the comma directly, with no encoding. EPL2 prints the 0 bits,
            ' so the raster's 1 = black is inverted (the row padding then stays white). Only the
            ' leading BytesPerRow * Height bytes are sent, matching the declared size.
            commands.AddRange(raster.Data.Take(raster.BytesPerRow * raster.Height).Select(Function(b) CByte(b Xor &HFF)))
            ' The newline closes the binary block before the print command.
            commands.AddRange(Encoding.ASCII.GetBytes(ControlChars.Lf & "P" & totalCopies.ToString(inv) & ControlChars.Lf))

            Return New PrinterCommandExport() With {.FormatName = "EPL Raster", .FileExtension = ".epl", .TextCommand = String.Empty, .BytesCommand = commands.ToArray(), .IsText = False}
        End Function
    End Class
End Namespace
