' Tests the label jobs of the barcode program that need no database: the ZPL text from
' GenerateZplCommand, the bitmap from PrintGraphics, layouts read back from BinaryFormatter bytes
' through TemplateBinder, the print screen's weighed-item barcode, and the ZPL preview call. The
' ZPL and drawing tests start from SampleLayout and change only the fields they check. Through
' IClassFixture, xUnit creates one DisplayFixture before the class's first test and disposes it
' after the last, so forms can be built under Mono. The print-button test replaces the shared
' Code.BarcodeFile, and the preview test rewrites the ZplPreviewUrl setting; neither is put back.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports BarcodeConfigurations
Imports Max_Barcode_Printing

' The print screen needs an X display: when none is set, a private Xvfb runs while the tests do.
Public Class DisplayFixture
    Implements IDisposable

    ''' <summary>
    ''' Stays Nothing when no Xvfb was started, which tells Dispose there is nothing to kill.
    ''' </summary>
    Private ReadOnly _xvfb As Process

    Public Sub New()
        ' An existing DISPLAY is used as it is, and on any runtime other than Mono no X server is
        ' started at all.
        If Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
        ' Mod binds tighter than +, so the display number is 200 plus the process id mod 500,
        ' always between 200 and 699; for example, process id 1234 gives ":434".
        Dim display = ":" & (200 + Process.GetCurrentProcess().Id Mod 500).ToString()
        ' Started directly rather than through the shell, so _xvfb is the Xvfb process itself and
        ' Dispose can kill it.
        _xvfb = Process.Start(New ProcessStartInfo("Xvfb", display & " -screen 0 1280x900x24") With {.UseShellExecute = False})
        ' Gives Xvfb time to open the display before any form connects to it.
        Threading.Thread.Sleep(1500)
        ' Set only for this process, so the forms built later by the tests find the new display.
        Environment.SetEnvironmentVariable("DISPLAY", display)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kills the server only if this fixture started it and it is still running.
        If _xvfb IsNot Nothing AndAlso Not _xvfb.HasExited Then _xvfb.Kill()
    End Sub
End Class

' Label jobs of the barcode program that need no database: ZPL commands, the drawn label, the
' saved layout, and the weighed-item barcode of the print button.
Public Class LabelJobTests
    Implements IClassFixture(Of DisplayFixture)

    ''' <summary>
    ''' A CODE_39 layout whose "#" currency template and "0.000" format turn the price "2.5" into
    ''' "BD 2.500"; expiry printing is off.
    ''' </summary>
    Private Shared Function SampleLayout() As barcode_configurations
        Return New barcode_configurations With {
            .Barcode = "12345", .BarcodeFormat = barcode_configurations.BarcodeType.CODE_39,
            .Company_Name = "Shop", .ProductText = "Milk", .PriceText = "2.5",
            .Currency = "BD #", .Currency_Format = "0.000", .PrintGuid = True,
            .EXP_Text = "EXP:01/Jan/2030", .Print_EXP = False
        }
    End Function

    <Fact>
    Public Sub ZplCommandPlacesEachFieldAndFormatsThePrice()
        ' Splitting on both CRLF and LF and dropping empty entries lets First and Last be the ^XA
        ' and ^XZ lines, whatever line ending the generator writes.
        Dim lines = Code.GenerateZplCommand(SampleLayout()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        Assert.Equal("^XA", lines.First())
        Assert.Equal("^XZ", lines.Last())
        ' ^FO20,60 is the barcode's field origin, and the three lines after it are expected to be
        ' the module width, the Code 39 command and the data.
        Dim barcodeAt = Array.IndexOf(lines, "^FO20,60")
        Assert.Equal({"^BY2", "^B3N,N,80,Y,N", "^FD12345^FS"}, lines.Skip(barcodeAt + 1).Take(3).ToArray())
        Assert.Contains("^FDShop^FS", lines)
        Assert.Contains("^FDBD 2.500^FS", lines)
        ' The border box of 400 x 240 dots is the size of a 50 x 30 mm label at 203 dpi.
        Assert.Contains("^GB400,240,1,B,0^FS", lines)
        ' An expiry text is printed only when Print_EXP is set.
        Assert.DoesNotContain("^FDEXP:01/Jan/2030^FS", lines)
    End Sub

    ''' <summary>
    ''' The symbology line is always the one right after "^BY2", because the module width is set
    ''' just before each barcode command.
    ''' </summary>
    <Fact>
    Public Sub ZplCommandWritesEachFormatsOwnSymbology()
        Dim expected As New Dictionary(Of barcode_configurations.BarcodeType, String) From {
            {barcode_configurations.BarcodeType.CODE_128, "^BCN,80,Y,N,N"}, {barcode_configurations.BarcodeType.EAN_13, "^BEN,80,Y,N"},
            {barcode_configurations.BarcodeType.EAN_8, "^B8N,80,Y,N"}, {barcode_configurations.BarcodeType.UPCA, "^BUN,80,Y,N,Y"},
            {barcode_configurations.BarcodeType.UPCE, "^B9N,80,Y,N,Y"}, {barcode_configurations.BarcodeType.CODABAR, "^BKN,N,80,Y,N"},
            {barcode_configurations.BarcodeType.INTERLEAVED_2_OF_5, "^B2N,80,Y,N,N"}, {barcode_configurations.BarcodeType.CODE_93, "^BAN,80,Y,N,N"},
            {barcode_configurations.BarcodeType.AZTEC, "^BON,2"}, {barcode_configurations.BarcodeType.DATA_MATRIX, "^BXN,2,200"},
            {barcode_configurations.BarcodeType.QR_CODE, "^BQN,2,2"}, {barcode_configurations.BarcodeType.RSS_EXPANDED, "^BRN,6,2,1,80"}
        }
        For Each pair In expected
            Dim layout = SampleLayout()
            layout.BarcodeFormat = pair.Key
            Dim lines = Code.GenerateZplCommand(layout).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The symbology command follows the module width; the format names a failing line.
            Assert.Equal($"{pair.Key} {pair.Value}", $"{pair.Key} {lines(Array.IndexOf(lines, "^BY2") + 1)}")
        Next
    End Sub

    <Fact>
    Public Sub SavedLayoutLoadsBackAndDrawsTheLabel()
        Dim layout = SampleLayout()
        ' CODE_128 in millimetres at 50 x 30 differs from SampleLayout, so the round trip is
        ' checked on changed values.
        layout.BarcodeFormat = barcode_configurations.BarcodeType.CODE_128
        layout.Measure = barcode_configurations.MeasureUnit.millimeter
        layout.Sticker_Size = New Size(50, 30)

        ' Templates are kept as BinaryFormatter bytes (company_logo.logo and exported .txt files)
        ' and read back through TemplateBinder, as the screens read them.
        Dim loaded As barcode_configurations
        Using ms As New MemoryStream()
            Dim bf As New BinaryFormatter()
            bf.Serialize(ms, layout)
            ms.Position = 0
            ' The binder is set only after serializing, so only the reading side goes through
            ' TemplateBinder, as on the screens.
            bf.Binder = New TemplateBinder()
            loaded = DirectCast(bf.Deserialize(ms), barcode_configurations)
        End Using
        Assert.Equal(layout.Currency, loaded.Currency)
        Assert.Equal(layout.Barcode_location, loaded.Barcode_location)
        Assert.Equal(barcode_configurations.BarcodeType.CODE_128, loaded.BarcodeFormat)

        ' 50 x 30 mm at 203 dpi is 400 x 240 dots; the bars are drawn where the layout says.
        Using label = Code.PrintGraphics("", 1, loaded, False)
            Assert.Equal(New Size(400, 240), label.Size)
            ' Reads 200 pixels of one row, 20 pixels below the barcode's top-left corner; finding
            ' both dark (brightness below 0.5) and light pixels shows that bars were drawn there,
            ' not a blank or solid area.
            Dim barsRow = Enumerable.Range(loaded.Barcode_location.X, 200).Select(Function(x) label.GetPixel(x, loaded.Barcode_location.Y + 20).GetBrightness())
            Assert.Contains(barsRow, Function(b) b < 0.5F)
            Assert.Contains(barsRow, Function(b) b > 0.5F)
        End Using
    End Sub

    <Fact>
    Public Sub SavedLayoutReaderRefusesBytesOfAnotherType()
        Using ms As New MemoryStream()
            Dim bf As New BinaryFormatter()
            ' A Hashtable with a layout-like key is still a different type, and TemplateBinder
            ' must refuse it.
            bf.Serialize(ms, New Collections.Hashtable From {{"Company_Name", "Shop"}})
            ms.Position = 0
            bf.Binder = New TemplateBinder()
            Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() bf.Deserialize(ms))
        End Using
    End Sub

    <Fact>
    Public Sub OversizedStickerFallsBackToFiftyByThirtyMillimetres()
        Dim layout = SampleLayout()
        layout.Measure = barcode_configurations.MeasureUnit.inch
        ' 40 x 20 inches is far beyond any label, and the drawn size falls back to the 400 x 240
        ' dots of 50 x 30 mm.
        layout.Sticker_Size = New Size(40, 20)
        Using label = Code.PrintGraphics("", 1, layout, False)
            Assert.Equal(New Size(400, 240), label.Size)
        End Using
    End Sub

    <Fact>
    Public Sub PrintButtonGivesAWeighedItemAPriceEmbeddedEan13()
        ' The store code "21" leads the weighed-item barcode, and ZPL is the printer command type
        ' the print button works with here.
        Code.BarcodeFile = New barcode_configurations With {.CommandType = barcode_configurations.CommandPrinterType.ZPL, .DefaultStoreCode = "21"}
        Using screen As New frm_print_barcode()
            screen.ComboBox1.Text = "Label printer"
            screen.lbl_item_type.Text = "Weighed"
            screen.txt_barcode.Text = "12345"
            screen.txt_name.Text = "Cheese"
            screen.txt_price.Text = "5.60"
            screen.txtWeight.Text = "0.5"
            ' Button2_Click is not public, so reflection calls it with the print button as sender,
            ' just as a click would.
            GetType(frm_print_barcode).GetMethod("Button2_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(screen, {screen.btn_print, EventArgs.Empty})
        End Using

        ' 21 + 12345 + 00280 (0.5 kg x 5.60 = 2.80) make the 12 digits; 4 is their EAN-13 check digit.
        Assert.Equal("2112345002804", Code.BarcodeFile.Barcode)
        ' The printed price is the weighed total, 0.5 x 5.60, in three decimals, not the unit
        ' price of 5.60.
        Assert.Equal("2.800", Code.BarcodeFile.PriceText)
        Assert.Equal("Cheese", Code.BarcodeFile.ProductText)
    End Sub

    <Fact>
    Public Sub TemplatePreviewPostsTheZplToTheConfiguredHost()
        ' Binding to port 0 makes the system pick a free port; the listener is stopped at once so
        ' the preview server can take that port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = DirectCast(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Using host As New ZplPreviewHost.ZplPreviewServer("http://127.0.0.1:" & port & "/")
            ' The URL path asks for 8 dots/mm and a 4 x 6 inch label.
            Global.Max_Barcode_Printing.My.MySettings.Default("ZplPreviewUrl") = "http://127.0.0.1:" & port & "/v1/printers/8dpmm/labels/4x6/0/"
            ' 4 in is 101.6 mm, which at 8 dots/mm is 812.8 dots, rounded to 813; 6 in gives
            ' 1219.2 dots, rounded to 1219. .Result blocks until the preview image is returned.
            Using preview = Code.PreviewZpl(Code.GenerateZplCommand(SampleLayout())).Result
                ' A 4 x 6 inch label at 8 dots/mm.
                Assert.Equal(New Size(813, 1219), preview.Size)
            End Using
        End Using
    End Sub
End Class
