' Exercises each job of the template library end to end through its public entry points:
' rendering, token resolution, XML round trip, validation and auto-fix, preflight, printer command
' export, raster encoding, barcode generation, symbology choice and calibration profile storage.
' Most tests start from SampleTemplateFactory.CreateRetail50x30 and the LabelData from Data, so
' their expected numbers follow from a 50 x 30 mm label at 203 dpi and the EAN-13 6291041500213.
' Tests that change the current culture or environment variables do so inside Try/Finally.
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports BarcodeGenerator
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing
Imports BarcodeTemplate.Core.Rendering
Imports BarcodeTemplate.Core.Samples
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Core.Validation

' One test per job of the template library, each through the library's own entry point.
Public Class CoreJobTests

    ''' <summary>
    ''' The barcode is a valid EAN-13, because body 629104150021 has check digit 3; the price and
    ''' currency feed the token and export tests.
    ''' </summary>
    Private Shared Function Data() As LabelData
        Return New LabelData() With {.Barcode = "6291041500213", .ProductName = "Milk 1L", .Price = 0.75D, .Currency = "BD"}
    End Function

    ''' <summary>
    ''' Counts pixels darker than half brightness inside area, whose Right and Bottom edges are
    ''' exclusive.
    ''' </summary>
    Private Shared Function DarkPixels(bmp As Bitmap, area As Rectangle) As Integer
        Dim count = 0
        For y = area.Top To area.Bottom - 1
            For x = area.Left To area.Right - 1
                If bmp.GetPixel(x, y).GetBrightness() < 0.5F Then count += 1
            Next
        Next
        Return count
    End Function

    <Fact>
    Public Sub Render_draws_the_sample_label_at_page_size_with_a_barcode()
        Dim template = SampleTemplateFactory.CreateRetail50x30()
        Using bmp = New BitmapLabelRenderer().Render(template, Data())
            Assert.Equal(UnitConverter.MmToPixels(50D, 203), bmp.Width)
            Assert.Equal(UnitConverter.MmToPixels(30D, 203), bmp.Height)
            ' The barcode element sits between 7 and 21 mm down: its bars make that band dark.
            Dim band = UnitConverter.MmRectToPixelRect(10D, 9D, 30D, 4D, 203)
            ' Passes when more than a fifth of the band's pixels are dark, using integer division
            ' on the area.
            Assert.True(DarkPixels(bmp, band) > band.Width * band.Height \ 5)
        End Using
    End Sub

    <Fact>
    Public Sub Tokens_resolve_with_formats_extras_and_unknown_names()
        Dim d = Data()
        d.ExpDate = New DateTime(2025, 3, 9)
        d.Extra("Origin") = "Bahrain"
        ' Tokens match regardless of case ({price}, {origin}), a colon adds a .NET format string,
        ' Extra keys are looked up as well, and unknown tokens vanish.
        Dim text = New TemplateVariableResolver().Resolve("{Currency} {Price} {price:0.0} {ExpDate} {ExpDate:yyyy} {origin}{Missing}", d)
        ' Price 0.75 prints as 0.750 by default and as 0.8 with format 0.0, ExpDate prints day
        ' first as 09/03/2025, and {Missing} adds nothing, so the string ends at Bahrain.
        Assert.Equal("BD 0.750 0.8 09/03/2025 2025 Bahrain", text)
    End Sub

    <Fact>
    Public Sub Xml_round_trip_keeps_every_element_type()
        Dim template = SampleTemplateFactory.CreateRetail50x30()
        ' The sample's own elements take indexes 0 to 3, so these three become 4, 5 and 6.
        template.Elements.Add(New ImageElement() With {.Name = "Logo", .ImageBase64 = "AAAA", .FitMode = ImageFitMode.Cover})
        template.Elements.Add(New LineElement() With {.Name = "Rule", .ThicknessDots = 3, .Rotation = ElementRotation.Rotate90})
        ' QRCode is stored here and QR_Code is asserted below; the aliases share a value, so the
        ' check holds.
        template.Elements.Add(New BarcodeElement() With {.Name = "QR", .Symbology = BarcodeType.QRCode, .AutoDetectMode = BarcodeAutoDetectMode.AutoAllow2D})
        Dim serializer As New XmlTemplateSerializer()
        Dim copy = serializer.Deserialize(serializer.Serialize(template))

        Assert.Equal(template.Elements.Select(Function(e) e.GetType()), copy.Elements.Select(Function(e) e.GetType()))
        ' Ids must survive the round trip rather than be regenerated by the LabelElement
        ' initialiser.
        Assert.Equal(template.Elements.Select(Function(e) e.Id), copy.Elements.Select(Function(e) e.Id))
        Assert.Equal(203, copy.Page.Dpi)
        Assert.Equal("{Currency} {Price:0.000}", DirectCast(copy.Elements(3), TextElement).TextExpression)
        Assert.Equal(ImageFitMode.Cover, DirectCast(copy.Elements(4), ImageElement).FitMode)
        Assert.Equal(ElementRotation.Rotate90, copy.Elements(5).Rotation)
        Assert.Equal(BarcodeType.QR_Code, DirectCast(copy.Elements(6), BarcodeElement).Symbology)
        Assert.True(copy.Elements(0).Locked)
        ' Whitespace-only XML must raise ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() serializer.Deserialize(" "))
    End Sub

    <Fact>
    Public Sub Validation_reports_faults_and_auto_fix_repairs_them()
        Dim template = SampleTemplateFactory.CreateRetail50x30()
        ' Four faults at once: an off-standard dpi, a duplicate Id, a blank name, and a barcode
        ' bound to {BatchNo}, which the sample data leaves empty.
        template.Page.Dpi = 250
        template.Elements(1).Id = template.Elements(2).Id
        template.Elements(1).Name = ""
        DirectCast(template.Elements(2), BarcodeElement).ValueExpression = "{BatchNo}"

        Dim report = New PreflightValidator().Run(template, Nothing)
        Assert.False(report.Passed)
        Assert.Contains(report.Issues, Function(i) i.Category = "Barcode" AndAlso i.Message = "Resolved barcode value is empty.")
        ' The message must also reach the CSV form of the report.
        Assert.Contains("Resolved barcode value is empty.", report.ToCsv())

        ' The fixer is expected to restore 203 dpi and to give element 1 a new Id and a non-blank
        ' name.
        Dim fix = New TemplateAutoFixer().ApplyCommonFixes(template, Nothing)
        Assert.True(fix.HasChanges)
        Assert.Equal(203, template.Page.Dpi)
        Assert.NotEqual(template.Elements(1).Id, template.Elements(2).Id)
        Assert.False(String.IsNullOrWhiteSpace(template.Elements(1).Name))
        Assert.True(New TemplateValidator().Validate(template).IsValid)
    End Sub

    <Fact>
    Public Sub Preflight_reports_on_an_image_template_without_a_page()
        Dim png As String
        Using bmp As New Bitmap(40, 20), stream As New MemoryStream()
            bmp.Save(stream, Imaging.ImageFormat.Png)
            png = Convert.ToBase64String(stream.ToArray())
        End Using
        ' With no page at all, preflight must report a Render issue and fail rather than throw.
        Dim template As New LabelTemplate() With {.Page = Nothing}
        template.Elements.Add(New ImageElement() With {.Name = "Logo", .ImageBase64 = png, .WidthMm = 10D, .HeightMm = 5D})

        Dim report = New PreflightValidator().Run(template, Nothing)
        Assert.False(report.Passed)
        Assert.Contains(report.Issues, Function(i) i.Category = "Render")
    End Sub

    <Fact>
    Public Sub Preflight_warns_when_text_is_too_long_for_its_box()
        Dim template = SampleTemplateFactory.CreateRetail50x30()
        Dim text = template.Elements.OfType(Of TextElement)().First()
        ' Twelve copies of a 21-character phrase joined by spaces give 263 characters for one
        ' sample text box.
        text.TextExpression = String.Join(" ", Enumerable.Repeat("Fresh full cream milk", 12))

        Dim report = New PreflightValidator().Run(template, Nothing)
        Assert.Contains(report.Issues, Function(i) i.Category = "Text" AndAlso i.Message.StartsWith("Text may be clipped"))
    End Sub

    <Fact>
    Public Sub Barcode_validator_rejects_bad_check_digit_and_accepts_good_one()
        ' With AutoCheckDigit off, 13 digits are taken as given and only the check digit decides.
        Dim element As New BarcodeElement() With {.Symbology = BarcodeType.EAN13, .AutoCheckDigit = False}
        Assert.False(New BarcodeValidator().Validate(element, New LabelData() With {.Barcode = "6291041500214"}).IsValid)
        Assert.True(New BarcodeValidator().Validate(element, New LabelData() With {.Barcode = "6291041500213"}).IsValid)
    End Sub

    <Fact>
    Public Sub Zpl_and_epl_export_carry_the_label_raster()
        Dim template = SampleTemplateFactory.CreateRetail50x30()
        Dim zpl = PrinterCommandExporter.Export(PrinterMode.ZplRaster, template, Data(), 3)
        Assert.True(zpl.IsText)
        Assert.StartsWith("^XA", zpl.TextCommand)
        ' 50 mm at 203 dpi is about 399.6 dots, which becomes a print width of 400.
        Assert.Contains("^PW400", zpl.TextCommand)
        Assert.Contains("^GFA,", zpl.TextCommand)
        ' The last Export argument is the copy count: 3 here and 2 for the EPL export below.
        Assert.Contains("^PQ3", zpl.TextCommand)

        ' An EAN-13 label sent as EPL, drawn as an EPL2 printer reads GW (0 bits print black),
        ' scans as that EAN-13.
        template.Elements.OfType(Of BarcodeElement)().First().Symbology = BarcodeType.EAN13
        Dim epl = PrinterCommandExporter.Export(PrinterMode.EplRaster, template, Data(), 2)
        Dim text = Encoding.ASCII.GetString(epl.BytesCommand)
        Assert.False(epl.IsText)
        Assert.StartsWith("N" & vbLf, text)
        Assert.EndsWith(vbLf & "P2" & vbLf, text)
        ' The GW fields are 50 bytes per row (400 dots / 8) and 240 rows (30 mm at 203 dpi, about
        ' 239.8).
        Dim gw = text.IndexOf("GW0,0,50,240,") + "GW0,0,50,240,".Length
        Assert.True(gw > 20)
        Using printed As New Bitmap(400, 240)
            For y = 0 To 239
                For x = 0 To 399
                    ' Bits run most significant first within each byte, so byte gw + y * 50 + x \
                    ' 8 holds dot x of row y.
                    Dim bit = (epl.BytesCommand(gw + y * 50 + x \ 8) >> (7 - x Mod 8)) And 1
                    printed.SetPixel(x, y, If(bit = 0, Color.Black, Color.White))
                Next
            Next
            ' Decoding the rebuilt image with ZXing checks that polarity, row layout and bar
            ' widths all came through.
            Dim scan = New ZXing.BarcodeReader().Decode(printed)
            Assert.NotNull(scan)
            Assert.Equal(ZXing.BarcodeFormat.EAN_13, scan.BarcodeFormat)
            Assert.Equal("6291041500213", scan.Text)
        End Using

        ' The Windows bitmap mode has no command form, so Export must throw.
        Assert.Throws(Of NotSupportedException)(Function() PrinterCommandExporter.Export(PrinterMode.WindowsBitmap, template, Data(), 1))
    End Sub

    <Fact>
    Public Sub Raster_exports_send_only_the_bytes_they_declare()
        ' Two rows of one byte, with a spare byte after them.
        Dim raster As New MonochromeRaster() With {.Width = 8, .Height = 2, .BytesPerRow = 1, .Data = New Byte() {&HF0, &HF, &HAA}}
        ' The ^GFA fields are 2 bytes in total, a field count of 2 and 1 byte per row, followed by
        ' the hex of the first two bytes only; the spare &HAA is left out.
        Assert.Equal("^GFA,2,2,1,F00F", MonochromeRasterConverter.RasterToZplGfa(raster))

        Dim epl = PrinterCommandExporter.ExportEpl(raster, 1, Nothing).BytesCommand
        Dim gw = Encoding.ASCII.GetString(epl).IndexOf("GW0,0,1,2,") + "GW0,0,1,2,".Length
        ' EPL bytes come out inverted, F0 becoming 0F, because EPL prints 0 bits black; only the
        ' two declared bytes are sent.
        Assert.Equal(New Byte() {&HF, &HF0}, epl.Skip(gw).Take(2).ToArray())
        ' The print command follows the data directly, so no spare byte comes in between.
        Assert.Equal(vbLf & "P1" & vbLf, Encoding.ASCII.GetString(epl, gw + 2, epl.Length - gw - 2))
    End Sub

    <Fact>
    Public Sub Barcode_generation_gives_patterns_bitmaps_and_check_digits()
        Dim options As New BarcodeOptions() With {.Width = 300, .Height = 120, .Margin = 10}
        ' The EAN_13 alias with 12 digits gets check digit 3 appended and a warning that names it;
        ' the pattern is a single row of 95 modules.
        Dim ean = BarcodeGenerator.BarcodeGenerator.GenerateRawPattern("629104150021", BarcodeType.EAN_13, options)
        Assert.True(ean.Success)
        Assert.Equal(95, ean.Value.Length)
        Assert.Contains(ean.Warnings, Function(w) w.Contains("check digit 3"))

        Dim qr = BarcodeGenerator.BarcodeGenerator.GenerateRawPattern("https://example.invalid/item/1", BarcodeType.QR_Code, options)
        Dim rows = qr.Value.Split(ChrW(10))
        ' A QR pattern is square, with as many rows as characters per row.
        Assert.Equal(rows.Length, rows(0).Length)

        Dim bmp = BarcodeGenerator.BarcodeGenerator.GenerateBmpBytes("ABC-123", BarcodeType.Code128, options)
        Using image As New Bitmap(New MemoryStream(bmp.Value))
            ' The BMP is exactly the requested canvas, whatever the width of the symbol.
            Assert.Equal(New Size(300, 120), image.Size)
        End Using

        ' Five digits is neither 7 nor 8, so EAN-8 encoding fails and the message names the
        ' symbology.
        Dim bad = BarcodeGenerator.BarcodeGenerator.Validate("12345", BarcodeType.EAN8, options)
        Assert.False(bad.Success)
        Assert.Contains("EAN-8", bad.ErrorInfo)

        ' For 96385074 the body weights 3,1,3,1,3,1,3 give a sum of 86, so the check digit is 4.
        ' For 036000291452 the weighted body sum is 58, giving 2, so an ending of 3 fails, and a
        ' letter fails the digit test.
        Assert.True(CheckDigits.IsValidEanUpc("96385074"))
        Assert.True(CheckDigits.IsValidEanUpc("036000291452"))
        Assert.False(CheckDigits.IsValidEanUpc("036000291453"))
        Assert.False(CheckDigits.IsValidEanUpc("03600029145A"))
    End Sub

    <Fact>
    Public Sub Barcode_service_refuses_a_value_that_cannot_fit()
        ' The defaults are Manual mode with Code128, so the value is never re-typed.
        Dim element As New BarcodeElement() With {.QuietZonePixels = 10}
        Using bmp = New BarcodeImageService().RenderBarcode(element, "SHORT", 200, 80)
            Assert.Equal(200, bmp.Width)
        End Using
        ' Code 128 takes at least 11 modules per character, so 40 characters need more than 440
        ' modules, far beyond 200 dots of width even at one dot per module.
        Dim ex = Assert.Throws(Of InvalidOperationException)(Function() New BarcodeImageService().RenderBarcode(element, New String("X"c, 40), 200, 80))
        Assert.Contains("dots of width", ex.Message)
    End Sub

    <Fact>
    Public Sub Symbology_resolver_picks_types_from_values()
        ' The two values differ only in the last digit: 6291041500213 passes the check and becomes
        ' EAN-13, while 6291041500214 fails and falls back to Code128.
        Assert.Equal(BarcodeType.EAN13, BarcodeSymbologyResolver.Resolve("6291041500213", BarcodeType.Code128, BarcodeAutoDetectMode.AutoLinearBest))
        Assert.Equal(BarcodeType.Code128, BarcodeSymbologyResolver.Resolve("6291041500214", BarcodeType.Code128, BarcodeAutoDetectMode.AutoLinearBest))
        Assert.Equal(BarcodeType.GS1_128, BarcodeSymbologyResolver.Resolve("(01)12345678901231", BarcodeType.Code128, BarcodeAutoDetectMode.AutoLinearBest))
        ' ö and ß are above code 127, so AutoAllow2D picks QR.
        Assert.Equal(BarcodeType.QRCode, BarcodeSymbologyResolver.Resolve("Größe", BarcodeType.Code128, BarcodeAutoDetectMode.AutoAllow2D))
        ' Manual returns the given symbology without looking at the value.
        Assert.Equal(BarcodeType.PDF417, BarcodeSymbologyResolver.Resolve("123", BarcodeType.PDF417, BarcodeAutoDetectMode.Manual))
    End Sub

    <Fact>
    Public Sub Calibration_profile_saves_and_loads_per_printer_and_mode()
        ' Both config variables point to a unique temp folder, so the store writes there.
        Dim home = Path.Combine(Path.GetTempPath(), "btc-" & Guid.NewGuid().ToString("N"))
        Dim oldConfig = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
        Environment.SetEnvironmentVariable("APPDATA", home)
        Try
            Assert.StartsWith(home, PrinterCalibrationProfileStore.ProfilesFolderName())
            Dim profile As New PrinterCalibrationProfile() With {.PrinterName = "Label Printer 2", .PrinterMode = PrinterMode.ZplRaster, .XOffsetMm = 1.5D, .Darkness = 20, .DitherMode = MonochromeDitherMode.FloydSteinberg}
            PrinterCalibrationProfileStore.SaveProfile(profile)
            ' In the file name, spaces in the printer name become underscores, followed by the
            ' mode name.
            Assert.True(File.Exists(Path.Combine(PrinterCalibrationProfileStore.ProfilesFolderName(), "Label_Printer_2_ZplRaster.txt")))

            ' A lookup with a lower-case name must still find the profile, and the EPL mode must
            ' not match the ZPL file.
            Dim loaded = PrinterCalibrationProfileStore.LoadForPrinterSafe("label printer 2", PrinterMode.ZplRaster)
            Assert.Equal(1.5D, loaded.XOffsetMm)
            Assert.Equal(20, loaded.Darkness)
            Assert.Equal(MonochromeDitherMode.FloydSteinberg, loaded.DitherMode)
            Assert.False(PrinterCalibrationProfileStore.HasExactProfileForPrinter("Label Printer 2", PrinterMode.EplRaster))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig)
            If Directory.Exists(home) Then Directory.Delete(home, True)
        End Try
    End Sub

    <Fact>
    Public Sub Calibration_profile_reads_a_comma_decimal_offset()
        Dim oldCulture = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma as its decimal separator, so both 1,5 and -0.25 must parse.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim values As New Dictionary(Of String, String) From {{"XOffsetMm", "1,5"}, {"YOffsetMm", "-0.25"}}
            Dim profile = PrinterCalibrationProfile.FromValues(values)
            Assert.Equal(1.5D, profile.XOffsetMm)
            Assert.Equal(-0.25D, profile.YOffsetMm)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub
End Class
