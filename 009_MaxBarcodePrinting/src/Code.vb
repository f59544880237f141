' Shared helpers for a label-printing application, plus the global state its forms use. A label
' template (barcode_configurations) is turned into printer output in one of three ways: ZPL text
' built field by field, an EPL raster made from a drawn bitmap, or a GDI+ bitmap printed through a
' PrintDocument. Print_Barcode2 chooses among them using the template's CommandType and always
' prints the module-level BarcodeFile. Alongside this sit caption translation over
' dst_translation, lookups in preloaded DataSets, amount rounding, SQL Server connection helpers
' and many public variables that the forms share. Failures are mostly shown in a message box or
' written to the console, and the method returns Nothing instead of throwing.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.IO
Imports Max_Barcode_Printing.EllaRa
Imports GreenTechTaxManager
Imports BarcodeConfigurations
Imports System.Drawing.Printing
Imports ZXing
Imports System.Drawing.Imaging
Imports ZXing.Common
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Runtime.InteropServices
Imports system.net
Module Code
    ''' <summary>
    ''' Finds the tax header whose Id matches taxHeaderID in SysTaxHeaders. If nothing matches, or
    ''' the lookup throws (for example when SysTaxHeaders is Nothing), it returns a blank header
    ''' with Id 0, zero percentage and empty strings, so callers always get an object and never
    ''' Nothing.
    ''' </summary>
    Public Function GetTaxHeader(taxHeaderID As Integer) As SysTaxHeader
        Try
            Dim taxHeader = SysTaxHeaders.FirstOrDefault(Function(t) t.Id = taxHeaderID)
            If taxHeader Is Nothing Then
                Return New SysTaxHeader() With {
        .Id = 0,
        .TaxPercentage = 0,
        .TaxList = "",
        .TaxValues = "",
        .VatCategory = ""
    }
            Else
                Return taxHeader
            End If
        Catch ex As Exception
            ' The error is shown first, and then the same zero header as the not-found case is
            ' returned, so callers cannot tell a failure from a missing Id.
            MsgBox(ex.Message)
            Return New SysTaxHeader() With {
        .Id = 0,
        .TaxPercentage = 0,
        .TaxList = "",
        .TaxValues = "",
        .VatCategory = ""
    }
        End Try
    End Function

    ''' <summary>
    ''' Encodes the image in the requested format and returns it as Base64 text. If that encoder
    ''' throws, it retries as JPEG, and it returns Nothing only when both attempts fail.
    ''' </summary>
    Public Function ImageToBase64(ByVal image As Image, ByVal format As Imaging.ImageFormat) As String
        Using ms As New MemoryStream()
            Try
                image.Save(ms, format)
            Catch
                Try
                    image.Save(ms, ImageFormat.Jpeg)
                Catch
                    Return Nothing
                End Try
            End Try

            ' The Base64 text covers everything written to the stream, so its size depends on
            ' which encoder succeeded.
            Dim imageBytes As Byte() = ms.ToArray()
            Return Convert.ToBase64String(imageBytes)
        End Using
    End Function
    ''' <summary>
    ''' Draws data as a barcode of format fmt, 300 pixels wide by the given height, with no
    ''' quiet-zone margin, black on white and tagged at 203 DPI. When pure is True and settings are
    ''' given, a strip is added below the barcode and data is drawn in it in the title font.
    ''' PrintGraphics passes Display_Barcode_Text as pure, so this flag decides whether the
    ''' human-readable line appears. Blank data returns Nothing, and so does any error, which is
    ''' written only to the console.
    ''' </summary>
    Public Function generate_barcode(fmt As BarcodeFormat, data As String, pure As Boolean, height As Integer, Sticker_Settings As barcode_configurations) As Bitmap
        Try
            If String.IsNullOrWhiteSpace(data) Then Return Nothing

            ' PureBarcode is always True, so ZXing itself never draws the text; the only caption
            ' is the one this method draws below the barcode when pure is set.
            Dim options As New EncodingOptions With {
            .Margin = 0,
            .PureBarcode = True,
            .Width = 300,
                .Height = height
        }

            Dim writer As New BarcodeWriter With {
            .Format = fmt,
            .Options = options,
            .Renderer = New ZXing.Rendering.BitmapRenderer With {
                  .Foreground = Color.Black,
                 .Background = Color.White
            }
        }

            Dim bmp As Bitmap = writer.Write(data)
            ' SetResolution changes only the DPI stored in the bitmap, not its pixel count. It
            ' matters because fonts given in points are converted to pixels using this DPI.
            bmp.SetResolution(203, 203) ' Set DPI for 203 DPI printers

            If pure AndAlso Sticker_Settings IsNot Nothing Then
                Dim titleStyle As FontStyle = Sticker_Settings.BarcodeTitle_FontStyle

                Using titleFont As New Font(Sticker_Settings.BarcodeTitle_FontName, Sticker_Settings.BarcodeTitle_FontSize, titleStyle, GraphicsUnit.Point)
                    Dim textSize As SizeF

                    Using g As Graphics = Graphics.FromImage(bmp)
                        ' Measuring on a Graphics of the 203 DPI bitmap turns the point size into
                        ' pixels at that resolution. For example, a 10 pt font measures about
                        ' 10/72 × 203 ≈ 28 px tall.
                        textSize = g.MeasureString(data, titleFont)
                    End Using

                    ' The strip height is the measured text height rounded by CInt, plus 4 px. A
                    ' 28.2 px measurement gives 28 + 4 = 32 px, so a 100 px barcode becomes 132 px
                    ' tall.
                    Dim extraHeight As Integer = CInt(textSize.Height) + 4

                    ' The new bitmap keeps the barcode's width, so text wider than the barcode is
                    ' cut off at the right edge.
                    Dim fullBmp As New Bitmap(bmp.Width, bmp.Height + extraHeight)
                    fullBmp.SetResolution(203, 203)

                    Using g As Graphics = Graphics.FromImage(fullBmp)
                        g.Clear(Color.White)
                        g.DrawImageUnscaled(bmp, 0, 0)

                        ' Draw the text below the barcode
                        Dim locations = Sticker_Settings.BarcodeTitle_location
                        Dim x = locations.X
                        ' X comes straight from BarcodeTitle_location, but Y is counted from the
                        ' bottom of the barcode. A location Y of 0 therefore starts the text at
                        ' the top of the added strip.
                        Dim y = bmp.Height + locations.Y
                        Using textBrush As New SolidBrush(Color.Black)
                            g.DrawString(data, titleFont, textBrush, x, y)
                        End Using
                    End Using

                    ' The plain barcode is released once it has been copied, and bmp now points to
                    ' the taller image, so the caller receives and owns a single bitmap.
                    bmp.Dispose()
                    bmp = fullBmp
                End Using
            End If

            Return bmp
        Catch ex As Exception
            ' Errors are only written to the console; the caller sees Nothing and must check for
            ' it.
            Console.WriteLine("Barcode error: " & ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds one ZPL label between ^XA and ^XZ from the template: barcode, company name, product
    ''' text, price, expiry, production date and border, in that order. Each section has its own
    ''' Try, so an exception in one section is logged and the later sections are still written.
    ''' Coordinates, heights and font sizes are written as they are, without the Measure scaling
    ''' that PrintGraphics applies. Nothing is returned only when the builder itself fails.
    ''' </summary>
    Public Function GenerateZplCommand(Sticker_Settings As barcode_configurations) As String
        Try
            Dim zpl As New StringBuilder()
            zpl.AppendLine("^XA")
            Try
                ' Barcode
                If Not String.IsNullOrEmpty(Sticker_Settings.Barcode) Then
                    ' ^FO places the next field at the template's X,Y in dots. ^BY2 sets the
                    ' narrow bar width to 2 dots for the barcode command that follows.
                    zpl.AppendLine($"^FO{Sticker_Settings.Barcode_location.X},{Sticker_Settings.Barcode_location.Y}")
                    zpl.AppendLine("^BY2")
                    ' Generate the ZPL barcode command based on the format
                    Dim printBarText As String = If(Sticker_Settings.Display_Barcode_Text, "Y", "N")

                    ' Each barcode type maps to a ZPL barcode command. Most linear codes take
                    ' Barcode_Height and the Y/N flag that decides whether the readable text is
                    ' printed. The 2D and DataBar entries put Barcode_Width into their parameters
                    ' instead. Any type not listed falls back to the Code 39 line.
                    Select Case Sticker_Settings.BarcodeFormat
                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.CODE_39
                            zpl.AppendLine($"^B3N,N,{Sticker_Settings.Barcode_Height},{printBarText},N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.UPCA
                            zpl.AppendLine($"^BUN,{Sticker_Settings.Barcode_Height},{printBarText},N,Y")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.CODABAR
                            zpl.AppendLine($"^BKN,N,{Sticker_Settings.Barcode_Height},{printBarText},N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.INTERLEAVED_2_OF_5, BarcodeConfigurations.barcode_configurations.BarcodeType.ITF_14
                            ' Interleaved 2 of 5 and ITF-14 share ^B2 with identical parameters.
                            zpl.AppendLine($"^B2N,{Sticker_Settings.Barcode_Height},{printBarText},N,N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.AZTEC
                            zpl.AppendLine($"^BON,{Sticker_Settings.Barcode_Width}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.QR_CODE
                            ' ^BQN,2 selects QR model 2, with Barcode_Width as the magnification.
                            zpl.AppendLine($"^BQN,2,{Sticker_Settings.Barcode_Width}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.PDF_417
                            zpl.AppendLine($"^B7N,10,{Sticker_Settings.Barcode_Width},5,2,{printBarText}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.UPCE
                            zpl.AppendLine($"^B9N,{Sticker_Settings.Barcode_Height},{printBarText},N,Y")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.EAN_8
                            zpl.AppendLine($"^B8N,{Sticker_Settings.Barcode_Height},{printBarText},N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.EAN_13
                            zpl.AppendLine($"^BEN,{Sticker_Settings.Barcode_Height},{printBarText},N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.GS1_DATABAR, BarcodeConfigurations.barcode_configurations.BarcodeType.RSS_14
                            ' GS1 DataBar and RSS-14 both use ^BR with symbology type 1. The
                            ' limited and expanded variants below differ only in that type number,
                            ' and the stacked variant adds a fourth trailing value.
                            zpl.AppendLine($"^BRN,1,{Sticker_Settings.Barcode_Width},1,{Sticker_Settings.Barcode_Height}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.DATA_MATRIX
                            zpl.AppendLine($"^BXN,{Sticker_Settings.Barcode_Width},200")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.CODE_128
                            zpl.AppendLine($"^BCN,{Sticker_Settings.Barcode_Height},{printBarText},N,N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.CODE_93
                            zpl.AppendLine($"^BAN,{Sticker_Settings.Barcode_Height},{printBarText},N,N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.Code_Two_Of_Five
                            zpl.AppendLine($"^BJN,{Sticker_Settings.Barcode_Height},{printBarText},N")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.MICRO_QRCODE
                            zpl.AppendLine($"^MSN,{Sticker_Settings.Barcode_Height},{Sticker_Settings.Barcode_Width}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.RSS_14_LIMIT
                            zpl.AppendLine($"^BRN,5,{Sticker_Settings.Barcode_Width},1,{Sticker_Settings.Barcode_Height}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.RSS_EXPANDED
                            zpl.AppendLine($"^BRN,6,{Sticker_Settings.Barcode_Width},1,{Sticker_Settings.Barcode_Height}")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.RSS_EXPANDED_STACK
                            zpl.AppendLine($"^BRN,6,{Sticker_Settings.Barcode_Width},1,{Sticker_Settings.Barcode_Height},4")

                        Case BarcodeConfigurations.barcode_configurations.BarcodeType.TELEPEN
                            zpl.AppendLine($"^EX,{Sticker_Settings.Barcode_Height},{Sticker_Settings.Barcode_Width}")

                        Case Else
                            zpl.AppendLine($"^B3N,N,{Sticker_Settings.Barcode_Height},{printBarText},N")
                    End Select

                    ' The data field follows the barcode command so that the command applies to
                    ' it; ^FS closes the field.
                    zpl.AppendLine($"^FD{Sticker_Settings.Barcode}^FS")
                End If
            Catch ex As Exception
                ' If the failure happens part-way through, the barcode lines already appended stay
                ' in the builder.
                Console.WriteLine($"Error generating barcode: {ex.Message}")
            End Try
            Try
                ' Company Name
                If Not String.IsNullOrEmpty(Sticker_Settings.Company_Name) Then
                    zpl.AppendLine($"^FO{Sticker_Settings.Company_location.X},{Sticker_Settings.Company_location.Y}")
                    ' Font 0 is selected with Company_FontSize passed through as the size value.
                    ' No unit conversion is done, so the size is whatever number the template
                    ' holds.
                    zpl.AppendLine($"^A0,N,{Sticker_Settings.Company_FontSize}")
                    zpl.AppendLine($"^FD{Sticker_Settings.Company_Name}^FS")
                End If
            Catch ex As Exception
                Console.WriteLine($"Error generating company name: {ex.Message}")
            End Try
            Try
                ' Product Title
                If Not String.IsNullOrEmpty(Sticker_Settings.ProductText) Then
                    zpl.AppendLine($"^FO{Sticker_Settings.Product_location.X},{Sticker_Settings.Product_location.Y}")
                    zpl.AppendLine($"^A0,N,{Sticker_Settings.Product_FontSize}")
                    zpl.AppendLine($"^FD{Sticker_Settings.ProductText}^FS")
                End If
            Catch ex As Exception
                Console.WriteLine($"Error generating product text: {ex.Message}")
            End Try
            Try
                ' Price
                If Not String.IsNullOrEmpty(Sticker_Settings.PriceText) Then
                    ' Numeric price text is converted with CDbl and formatted with
                    ' Currency_Format; other text is kept as it is. For example, "12.5" with
                    ' format "0.00" becomes "12.50". FormatPrice and PrintGraphics apply the same
                    ' rule.
                    Dim priceText As String = If(IsNumeric(Sticker_Settings.PriceText), Format(CDbl(Sticker_Settings.PriceText), Sticker_Settings.Currency_Format), Sticker_Settings.PriceText)

                    ' Handle currency symbol positioning
                    If Sticker_Settings.Currency.Contains("#") Then
                        ' A '#' in Currency marks where the amount goes. A Currency of "# EUR"
                        ' with "12.50" gives "12.50 EUR".
                        priceText = Sticker_Settings.Currency.Replace("#", priceText)
                    Else
                        ' Without a '#', Currency is put in front of the amount, so "$" gives
                        ' "$12.50". An empty Currency leaves the amount unchanged.
                        priceText = Sticker_Settings.Currency & priceText
                    End If

                    zpl.AppendLine($"^FO{Sticker_Settings.Price_location.X},{Sticker_Settings.Price_location.Y}")
                    zpl.AppendLine($"^A0,N,{Sticker_Settings.Price_FontSize}")
                    zpl.AppendLine($"^FD{priceText}^FS")
                End If
            Catch ex As Exception
                Console.WriteLine($"Error generating price text: {ex.Message}")
            End Try
            Try
                ' Expiration Date
                If Sticker_Settings.Print_EXP AndAlso Not String.IsNullOrEmpty(Sticker_Settings.EXP_Text) Then
                    ' The expiry line is written only when Print_EXP is set and EXP_Text is not
                    ' empty; the production date below follows the same rule with Print_PRO.
                    zpl.AppendLine($"^FO{Sticker_Settings.EXP_location.X},{Sticker_Settings.EXP_location.Y}")
                    zpl.AppendLine($"^A0,N,{Sticker_Settings.EXPDATE_FontSize}")
                    zpl.AppendLine($"^FD{Sticker_Settings.EXP_Text}^FS")
                End If
            Catch ex As Exception
                Console.WriteLine($"Error generating expiration date: {ex.Message}")
            End Try
            Try
                ' Production Date
                If Sticker_Settings.Print_PRO AndAlso Not String.IsNullOrEmpty(Sticker_Settings.PRO_Text) Then
                    zpl.AppendLine($"^FO{Sticker_Settings.PRO_location.X},{Sticker_Settings.PRO_location.Y}")
                    zpl.AppendLine($"^A0,N,{Sticker_Settings.PRODATE_FontSize}")
                    zpl.AppendLine($"^FD{Sticker_Settings.PRO_Text}^FS")
                End If
            Catch ex As Exception
                Console.WriteLine($"Error generating production date: {ex.Message}")
            End Try
            Try
                ' GUID Border
                If Sticker_Settings.PrintGuid Then
                    ' The box starts at the label origin. ^GB takes the width, height and line
                    ' thickness, with B for black and 0 for square corners. Sticker_Size is used
                    ' as it stands, so the box matches the label edges only when the size is given
                    ' in dots.
                    zpl.AppendLine("^FO0,0")
                    zpl.AppendLine($"^GB{Sticker_Settings.Sticker_Size.Width},{Sticker_Settings.Sticker_Size.Height},{Sticker_Settings.GuidBorderSize},B,0^FS")
                End If
            Catch ex As Exception
                Console.WriteLine($"Error generating guide border: {ex.Message}")
            End Try
            ' End the ZPL command
            zpl.AppendLine("^XZ")
            ' The finished ZPL is echoed to the console before it is returned.
            Console.WriteLine(zpl.ToString)
            Return zpl.ToString()
        Catch ex As Exception
            Console.WriteLine($"Error in GenerateZplCommand: {ex.Message}")
            Return Nothing
        End Try
    End Function
    Public Property TaxManagement As TaxManagement
    ''' <summary>
    ''' Makes a 1-bit copy of bmp by averaging R, G and B and setting a pixel's bit when that
    ''' average is below 128. The source is read at 4 bytes per pixel, so it must be in a 32-bit
    ''' pixel format. Both bitmaps stay locked for the whole loop, and the Finally unlocks them even
    ''' if a pixel access throws.
    ''' </summary>
    Private Function ConvertToMonochrome(bmp As Bitmap) As Bitmap
        ' Convert the bitmap to a monochrome bitmap
        Dim monochromeBmp As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format1bppIndexed)
        Dim rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim sourceData As BitmapData = bmp.LockBits(rect, ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim destData As BitmapData = monochromeBmp.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)

        Try
            ' Perform a simple threshold-based conversion
            Dim threshold As Integer = 128 ' 128 is a good starting point
            For y As Integer = 0 To bmp.Height - 1
                For x As Integer = 0 To bmp.Width - 1
                    Dim pixelColor As Color = GetPixelColor(sourceData, x, y)
                    ' Integer division truncates the average. For example, (200 + 100 + 50) \ 3 =
                    ' 116, which is below 128, so that pixel's bit is set.
                    Dim grayscale As Integer = (CInt(pixelColor.R) + CInt(pixelColor.G) + CInt(pixelColor.B)) \ 3
                    Dim newPixelColor As Boolean = grayscale < threshold
                    SetMonochromePixel(destData, x, y, newPixelColor)
                Next
            Next
        Finally
            bmp.UnlockBits(sourceData)
            monochromeBmp.UnlockBits(destData)
        End Try

        Return monochromeBmp
    End Function

    Private Function GetPixelColor(data As BitmapData, x As Integer, y As Integer) As Color
        ' Each row starts at Scan0 + y × Stride, and each pixel takes 4 bytes. On little-endian
        ' memory the 32-bit value read is laid out 0xAARRGGBB, which is the order
        ' Color.FromArgb(Integer) expects.
        Dim pixelPtr As IntPtr = data.Scan0 + y * data.Stride + x * 4 ' 4 bytes per pixel (32 bits per pixel)
        Dim pixelValue As Integer = Runtime.InteropServices.Marshal.ReadInt32(pixelPtr)
        Return Color.FromArgb(pixelValue)
    End Function

    Private Sub SetMonochromePixel(data As BitmapData, x As Integer, y As Integer, isBlack As Boolean)
        Dim bytesPerRow As Integer = (data.Width + 7) \ 8 ' Each byte represents 8 pixels
        ' Eight pixels share a byte, and rows start at multiples of Stride. For x = 13 the byte is
        ' 13 \ 8 = 1 within the row, and the mask below is &H80 >> 5 = &H04.
        Dim pixelIndex As Integer = y * data.Stride + x \ 8 ' Calculate the start index for the pixel in the byte array

        ' The highest bit holds the leftmost of the byte's eight pixels.
        Dim bit As Byte = CByte(&H80 >> (x Mod 8)) ' Calculate the bit position within the byte
        If isBlack Then
            ' A read-modify-write changes only this pixel's bit and leaves the other seven pixels
            ' in the byte as they were.
            Marshal.WriteByte(data.Scan0 + pixelIndex, Marshal.ReadByte(data.Scan0 + pixelIndex) Or bit)
        Else
            Marshal.WriteByte(data.Scan0 + pixelIndex, Marshal.ReadByte(data.Scan0 + pixelIndex) And Not bit)
        End If
    End Sub

    ''' <summary>
    ''' Draws text at location with a new font of the given name, size and style. The size uses the
    ''' Font constructor's default unit, points. Empty or Nothing text draws nothing.
    ''' </summary>
    Private Sub DrawText(g As Graphics, text As String, fontName As String, fontSize As Single, style As FontStyle, textBrush As Brush, location As PointF)
        If Not String.IsNullOrEmpty(text) Then
            Using textFont As New Font(fontName, fontSize, style)
                g.DrawString(text, textFont, textBrush, location.X, location.Y)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Applies the price rule used inline in GenerateZplCommand and PrintGraphics. Numeric text is
    ''' formatted with currencyFormat, then either placed at the '#' in currency or prefixed with
    ''' currency. For example, "5" with "0.00" and "# USD" gives "5.00 USD".
    ''' </summary>
    Private Function FormatPrice(priceText As String, currency As String, currencyFormat As String) As String
        Dim formattedPrice As String = If(IsNumeric(priceText), Format(CDbl(priceText), currencyFormat), priceText)
        If currency.Contains("#") Then
            Return currency.Replace("#", formattedPrice)
        Else
            Return currency & formattedPrice
        End If
    End Function


    ''' <summary>
    ''' Prints the module-level BarcodeFile template Qty times on printerName, using the output path
    ''' chosen by its CommandType. If the template is missing, it stops with a message.
    ''' </summary>
    Public Sub Print_Barcode2(printerName As String, Qty As Integer)
        Try
            If BarcodeFile Is Nothing Then
                MsgBox("Barcode settings not loaded. Please configure barcode template first.")
                Return
            End If

            If String.IsNullOrWhiteSpace(printerName) Then
                ' A new PrinterSettings starts with the system default printer, so a blank name
                ' falls back to that printer.
                printerName = New System.Drawing.Printing.PrinterSettings().PrinterName
                If String.IsNullOrWhiteSpace(printerName) Then
                    MsgBox("No printer selected or installed.")
                    Return
                End If
            End If

            ' A zero or negative quantity is treated as one copy.
            If Qty <= 0 Then Qty = 1

            Dim zph As New EllaRa.ZPLHelper

            Select Case BarcodeFile.CommandType
                Case barcode_configurations.CommandPrinterType.EPL
                    ' The label as the graphic branch draws it goes out as an EPL2 raster (GW), the
                    ' Qty copies through its P command.
                    Using label As Bitmap = PrintGraphics(printerName, 1, BarcodeFile)
                        If label Is Nothing Then Return
                        ' The label bitmap is turned into a raster, and that raster and Qty are
                        ' handed to the EPL exporter; the resulting BytesCommand is sent to the
                        ' printer as raw bytes.
                        Dim epl = BarcodeTemplate.Core.Printing.PrinterCommandExporter.ExportEpl(BarcodeTemplate.Core.Printing.MonochromeRasterConverter.BitmapToRaster(label), Qty, Nothing)
                        Call New BarcodeTemplate.Core.Printing.RawPrinterTransport().SendBytes(printerName, epl.BytesCommand)
                    End Using

                Case barcode_configurations.CommandPrinterType.ZPL
                    ' The ZPL is built from BarcodeFile. Nothing or blank output means the build
                    ' failed, so printing stops with a message.
                    Dim zplCode = GenerateZplCommand(BarcodeFile)

                    If String.IsNullOrWhiteSpace(zplCode) Then
                        MsgBox("ZPL command is empty. Check barcode template settings.")
                        Return
                    End If

                    ' One copy is sent as a separate job on each pass, so Qty copies mean Qty
                    ' jobs, each carrying the full ZPL.
                    For q As Integer = 1 To Qty
                        zph.PrintZPLCommand(printerName, zplCode, "label")
                    Next

                Case barcode_configurations.CommandPrinterType.Graphic
                    ' With Print set to True, PrintGraphics draws the label and queues a
                    ' background PrintDocument job with Qty copies; the returned bitmap is ignored
                    ' here. Qty becomes a Short, so a value above 32767 throws OverflowException,
                    ' which lands in the message box below.
                    PrintGraphics(printerName, Qty, BarcodeFile, True)

                Case Else
                    MsgBox("Unknown barcode command type.")
            End Select
        Catch ex As Exception
            MsgBox("Print_Barcode2: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the whole label into a bitmap at the template's DPI, sized from Sticker_Size scaled by
    ''' Measure. Element locations and the barcode placement are used as raw pixels, while font
    ''' sizes are in points. When Print is True, the label is also sent to printerName as a
    ''' PrintDocument job. The caller owns the returned bitmap. On an error, ReportError shows it
    ''' and the function ends without a Return, which yields Nothing.
    ''' </summary>
    Public Function PrintGraphics(printerName As String, Qty As Short, Sticker_Settings As barcode_configurations, Optional Print As Boolean = False) As Bitmap
        Dim labelBitmap As Bitmap = Nothing
        Dim dpi As Integer = 203

        Try
            ' A missing template is replaced by a default one, so the drawing steps below always
            ' have settings to read.
            If IsNothing(Sticker_Settings) Then Sticker_Settings = New barcode_configurations()

            dpi = mycon.IsNull(Sticker_Settings.dpi, 203)
            ' A DPI of zero would make every size zero, so it is also replaced by 203.
            If dpi = 0 Then dpi = 203

            Dim scalingFactor As Double = 1

            ' Set scaling based on measurement unit
            Select Case Sticker_Settings.Measure
                Case barcode_configurations.MeasureUnit.millimeter
                    scalingFactor = dpi / 25.4
                Case barcode_configurations.MeasureUnit.centimeter
                    scalingFactor = dpi / 2.54
                Case barcode_configurations.MeasureUnit.inch
                    scalingFactor = dpi
                Case barcode_configurations.MeasureUnit.pulse
                    scalingFactor = 1
            End Select

            Dim width As Integer = CInt(Sticker_Settings.Sticker_Size.Width * scalingFactor)
            Dim height As Integer = CInt(Sticker_Settings.Sticker_Size.Height * scalingFactor)

            ' Fallback size check to prevent invalid size
            If width > 5000 Or height > 5000 Then
                ' Use default label size (50x30 mm) if size seems wrong
                width = CInt(50 * dpi / 25.4)
                ' When either side is over 5000 px, both sides are replaced by 50 × 30 mm at the
                ' current DPI: 400 × 240 px at 203 DPI, since 30 × 203 / 25.4 = 239.8. A zero
                ' width or height passes this check, fails in the Bitmap constructor and ends in
                ' ReportError.
                height = CInt(30 * dpi / 25.4)
                Console.WriteLine("⚠️ Sticker size too large. Default size (50x30 mm) applied.")
            End If

            ' A Bitmap created from a width and height alone is 32 bits per pixel ARGB. It is
            ' tagged with the template DPI so that point-sized fonts scale to it.
            labelBitmap = New Bitmap(width, height)
            labelBitmap.SetResolution(dpi, dpi)

            Using g As Graphics = Graphics.FromImage(labelBitmap)
                ' Pixel page units make every template location a raw pixel offset. Fonts are
                ' still sized in points, so a 10 pt font is about 28 px tall at 203 DPI.
                g.PageUnit = GraphicsUnit.Pixel
                g.Clear(Color.White)
                g.SmoothingMode = SmoothingMode.HighQuality
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

                ' Draw Barcode
                If Not String.IsNullOrEmpty(Sticker_Settings.Barcode) Then
                    ' Display_Barcode_Text is passed as the pure flag, so the caption strip
                    ' appears only when text display is on. The barcode bitmap is released once it
                    ' has been drawn.
                    Using barcodeBmp As Bitmap = generate_barcode(Sticker_Settings.BarcodeFormat, Sticker_Settings.Barcode, Sticker_Settings.Display_Barcode_Text, Sticker_Settings.Barcode_Height, Sticker_Settings)
                        If barcodeBmp IsNot Nothing Then
                            ' Nearest-neighbour sampling, no smoothing and a half-pixel offset
                            ' keep the bar edges hard when the barcode is scaled, so scanners see
                            ' clean edges.
                            g.InterpolationMode = InterpolationMode.NearestNeighbor
                            g.SmoothingMode = SmoothingMode.None
                            g.PixelOffsetMode = PixelOffsetMode.Half
                            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit

                            Dim location As New Point(Sticker_Settings.Barcode_location.X, Sticker_Settings.Barcode_location.Y)
                            ' Defensive barcode scale (zoom) handling
                            Dim zoom As Double = 1.0
                            Try
                                ' BarcodeScale is converted with CDbl. A value that cannot be
                                ' converted, or one that is zero or negative, leaves the zoom at
                                ' 1.
                                zoom = CDbl(Sticker_Settings.BarcodeScale)
                            Catch
                                zoom = 1.0
                            End Try
                            If zoom <= 0 Then zoom = 1.0

                            ' Use integer math for pixel-perfect scaling
                            Dim origW As Integer = barcodeBmp.Width
                            Dim origH As Integer = barcodeBmp.Height
                            ' Both sides are scaled by the same zoom. A 300 × 100 barcode at zoom
                            ' 1.5 is drawn as 450 × 150 px with its top-left corner at
                            ' Barcode_location.
                            Dim scaledW As Integer = CInt(origW * zoom)
                            Dim scaledH As Integer = CInt(origH * zoom)
                            Dim scaledRect As New Rectangle(Sticker_Settings.Barcode_location.X, Sticker_Settings.Barcode_location.Y, scaledW, scaledH)

                            g.InterpolationMode = InterpolationMode.NearestNeighbor
                            g.SmoothingMode = SmoothingMode.None
                            g.PixelOffsetMode = PixelOffsetMode.Half
                            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
                            ' Drawing into a rectangle stretches the barcode to exactly scaledW ×
                            ' scaledH pixels, whatever DPI the two bitmaps carry.
                            g.DrawImage(barcodeBmp, scaledRect)
                        Else
                            Console.WriteLine("Barcode image is null.")
                        End If
                    End Using
                End If

                ' From here on, text is drawn without anti-aliasing, so glyph pixels are solid
                ' black, as a one-colour thermal printer needs.
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
                g.SmoothingMode = SmoothingMode.None

                ' Draw Company Name
                If Not String.IsNullOrEmpty(Sticker_Settings.Company_Name) Then
                    ' Each text element gets its own font name, size and style from the template.
                    ' The font and brush are released right after drawing.
                    Using f As New Font(Sticker_Settings.Company_FontName, Sticker_Settings.Company_FontSize, Sticker_Settings.Company_FontStyle)
                        Using textBrush As New SolidBrush(Color.Black)
                            g.DrawString(Sticker_Settings.Company_Name, f, textBrush, Sticker_Settings.Company_location.X, Sticker_Settings.Company_location.Y)
                        End Using
                    End Using
                End If

                ' Draw Product Text
                If Not String.IsNullOrEmpty(Sticker_Settings.ProductText) Then
                    Using f As New Font(Sticker_Settings.Product_FontName, Sticker_Settings.Product_FontSize, Sticker_Settings.Product_FontStyle)
                        Using textBrush As New SolidBrush(Color.Black)
                            g.DrawString(Sticker_Settings.ProductText, f, textBrush, Sticker_Settings.Product_location.X, Sticker_Settings.Product_location.Y)
                        End Using
                    End Using
                End If

                ' Draw Price
                If Not String.IsNullOrEmpty(Sticker_Settings.PriceText) Then
                    ' The price uses the same number-format and '#' placement rule as
                    ' GenerateZplCommand.
                    Dim price As String = If(IsNumeric(Sticker_Settings.PriceText), Format(CDbl(Sticker_Settings.PriceText), Sticker_Settings.Currency_Format), Sticker_Settings.PriceText)
                    price = If(Sticker_Settings.Currency.Contains("#"), Sticker_Settings.Currency.Replace("#", price), Sticker_Settings.Currency & price)
                    Using f As New Font(Sticker_Settings.Price_FontName, Sticker_Settings.Price_FontSize, Sticker_Settings.Price_FontStyle)
                        Using textBrush As New SolidBrush(Color.Black)
                            g.DrawString(price, f, textBrush, Sticker_Settings.Price_location.X, Sticker_Settings.Price_location.Y)
                        End Using
                    End Using
                End If

                ' Draw Expiration Date
                If Sticker_Settings.Print_EXP AndAlso Not String.IsNullOrEmpty(Sticker_Settings.EXP_Text) Then
                    Using f As New Font(Sticker_Settings.EXPDATE_FontName, Sticker_Settings.EXPDATE_FontSize, Sticker_Settings.EXPDATE_FontStyle)
                        Using textBrush As New SolidBrush(Color.Black)
                            g.DrawString(Sticker_Settings.EXP_Text, f, textBrush, Sticker_Settings.EXP_location.X, Sticker_Settings.EXP_location.Y)
                        End Using
                    End Using
                End If

                ' Draw Production Date
                If Sticker_Settings.Print_PRO AndAlso Not String.IsNullOrEmpty(Sticker_Settings.PRO_Text) Then
                    Using f As New Font(Sticker_Settings.PRODATE_FontName, Sticker_Settings.PRODATE_FontSize, Sticker_Settings.PRODATE_FontStyle)
                        Using textBrush As New SolidBrush(Color.Black)
                            g.DrawString(Sticker_Settings.PRO_Text, f, textBrush, Sticker_Settings.PRO_location.X, Sticker_Settings.PRO_location.Y)
                        End Using
                    End Using
                End If

                ' Draw Border
                If Sticker_Settings.PrintGuid Then
                    ' The border pen is GuidBorderSize pixels wide, and the rectangle is drawn
                    ' around the whole label from the origin.
                    Using borderPen As New Pen(Color.Black, Sticker_Settings.GuidBorderSize)
                        g.DrawRectangle(borderPen, 0, 0, width, height)
                    End Using
                End If
            End Using

            ' The label is encoded as BMP bytes because the background print job decodes its own
            ' copy. The bitmap itself is still returned to the caller.
            If Print Then
                Using ms As New MemoryStream()
                    labelBitmap.Save(ms, Imaging.ImageFormat.Bmp)
                    PrintBitmapToPrinterAsync(printerName, ms.ToArray, Qty)
                End Using
            End If

            Return labelBitmap

        Catch ex As Exception
            ' After the error is shown, the function reaches its end and returns Nothing.
            ReportError(ex, "PrintGraphics")
        End Try
    End Function
    ''' <summary>
    ''' Shows a modal error box with the context tag, the exception type and message, the method
    ''' that threw, and the first stack frame that has a source line. File and line are available
    ''' only when debug symbols are present; otherwise "?" and 0 are shown.
    ''' </summary>
    Public Sub ReportError(ex As Exception, Optional context As String = Nothing)
        Dim trace = New StackTrace(ex, True)
        Dim firstRelevantFrame As System.Diagnostics.StackFrame = trace.GetFrames()?.FirstOrDefault(Function(f) f.GetFileLineNumber() > 0)
        Dim frame As Object = firstRelevantFrame
        Dim fileName As Object = If(frame IsNot Nothing, Path.GetFileName(frame.GetFileName()), "?")
        Dim lineNumber As Object = If(frame IsNot Nothing, frame.GetFileLineNumber(), 0)
        ' TargetSite can be Nothing, for example for some exceptions that were never thrown, and
        ' then "?" is shown.
        Dim methodName As Object = If(ex.TargetSite IsNot Nothing, $"{ex.TargetSite.DeclaringType.FullName}.{ex.TargetSite.Name}", "?")


        Dim message As Object = $"[{context}] {ex.GetType().Name}: {ex.Message}" & Environment.NewLine & $"at {methodName}" & Environment.NewLine & $"file {fileName}, line {lineNumber}"

        MessageBox.Show(CStr(message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub


    ''' <summary>
    ''' Shows a wait form on the calling thread, then prints bmpData on a thread-pool thread, and
    ''' returns before the print finishes. The worker closes the wait form through Invoke on every
    ''' path, so the calling thread must keep pumping messages for that call to complete.
    ''' </summary>
    Public Sub PrintBitmapToPrinterAsync(printerName As String, bmpData As Byte(), Qty As Short)
        Dim waitForm As New LoadingForm()
        waitForm.Show()
        waitForm.Refresh()

        Task.Run(Sub()
                     Dim printDoc As New PrintDocument()
                     printDoc.PrinterSettings.PrinterName = printerName
                     ' Copies is left to the driver. PrintPage never sets HasMorePages, so each
                     ' copy is a single page.
                     printDoc.PrinterSettings.Copies = Qty
                     ' StandardPrintController prints without showing the printing-progress
                     ' dialog.
                     printDoc.PrintController = New StandardPrintController()

                     If printDoc.PrinterSettings.IsValid Then
                         AddHandler printDoc.PrintPage, Sub(sender, e)
                                                            ' The image is decoded from the bytes on every
                                                            ' PrintPage call and stretched to the page bounds,
                                                            ' so the label's printed size follows the paper
                                                            ' size, not its DPI.
                                                            Using ms As New MemoryStream(bmpData)
                                                                Using img As Image = Image.FromStream(ms)
                                                                    e.Graphics.DrawImage(img, New Rectangle(0, 0, e.PageBounds.Width, e.PageBounds.Height))
                                                                End Using
                                                            End Using
                                                        End Sub

                         Try
                             printDoc.Print()
                         Catch ex As Exception
                             Console.WriteLine("Error printing: " & ex.Message)
                         Finally
                             ' Finally closes the wait form whether printing succeeded or failed.
                             ' Invoke runs the close on the thread that created the form.
                             waitForm.Invoke(Sub() waitForm.Close())
                         End Try
                     Else
                         Console.WriteLine("Printer not found: " & printerName)
                         waitForm.Invoke(Sub() waitForm.Close())
                     End If
                 End Sub)
    End Sub
    ''' <summary>
    ''' Converts the label into a single ZPL ^GFA graphic placed at 50,50 and sends it as text to
    ''' printerName.
    ''' </summary>
    Public Sub PrintImageToPrinterZPL(printerName As String, bmpLabel As Bitmap)
        ' Convert bitmap to ZPL commands
        Dim zplCommands As String = ConvertBitmapToZpl(bmpLabel)

        ' Send ZPL commands to the printer
        RawPrinterHelper.SendStringToPrinter(printerName, zplCommands)
    End Sub

    ' Function to print an image to EPL printer
    Public Sub PrintImageToPrinterEPL(printerName As String, bmpLabel As Bitmap)
        ' Convert bitmap to EPL commands
        Dim eplCommands As String = ConvertBitmapToEpl(bmpLabel)

        ' Send EPL commands to the printer. Latin-1 turns each character back into its one byte,
        ' so the GW image bytes reach the printer unchanged, which an ANSI string send does not do.
        Call New BarcodeTemplate.Core.Printing.RawPrinterTransport().SendBytes(printerName, Encoding.GetEncoding("iso-8859-1").GetBytes(eplCommands))
    End Sub

    ''' <summary>
    ''' Decodes Base64 text and reads an image from the decoded bytes, which reverses ImageToBase64.
    ''' Text that is not valid Base64 throws FormatException from Convert.FromBase64String.
    ''' </summary>
    Private Function Base64ToBitmap(ByVal base64Image As String) As Bitmap
        Dim img As Image
        Using ms As New MemoryStream(Convert.FromBase64String(base64Image))
            img = Image.FromStream(ms)
        End Using
        Return New Bitmap(img)
    End Function

    ''' <summary>
    ''' Clones the bitmap at 1 bit per pixel and wraps its hex rows in a ^GFA graphic field. Each
    ''' byte takes two hex digits, so the byte total is the hex length divided by 2. A 203 × 100
    ''' image gives 26 bytes per row, 2600 bytes and 5200 hex characters, written as
    ''' ^GFA,2600,2600,26.
    ''' </summary>
    Private Function ConvertBitmapToZpl(ByVal bmp As Bitmap) As String
        ' Convert the bitmap to a monochrome bitmap (1 bit per pixel)
        Using monoBmp As Bitmap = bmp.Clone(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.PixelFormat.Format1bppIndexed)
            Dim sb As New StringBuilder()
            ' Start ZPL
            sb.AppendLine("^XA")
            ' Define the graphic field using the GFA command
            Dim imageData As String = GetZplImageData(monoBmp)
            sb.AppendLine($"^FO50,50^GFA,{imageData.Length \ 2},{imageData.Length \ 2},{(bmp.Width + 7) \ 8},")
            ' Append the image data
            sb.AppendLine(imageData)
            ' End ZPL
            sb.AppendLine("^XZ")
            Return sb.ToString()
        End Using
    End Function

    Private Function GetZplImageData(ByVal bmp As Bitmap) As String
        Dim sb As New StringBuilder()
        ' The lock uses the same 1-bit format as the clone, so each row in memory is Stride bytes
        ' with 8 pixels per byte.
        Dim data As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format1bppIndexed)
        Try
            ' Each row contributes its data bytes only, not the padding that rounds the stride up
            ' to a multiple of 4 bytes. For example, a 203-pixel row gives 26 bytes, though its
            ' stride is 28. The clone's 0 bits are black and ZPL prints 1 bits, so each is inverted.
            Dim pixels As Byte() = New Byte((bmp.Width + 7) \ 8 - 1) {}
            For y As Integer = 0 To bmp.Height - 1
                Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, pixels, 0, pixels.Length)
                ' The unused low bits of the last byte are set before inversion, so they come out
                ' as 0 and print white. At width 203 the last byte holds 3 pixels, and &HFF >> 3 =
                ' &H1F sets the 5 padding bits. When the width is a multiple of 8, the shift is 8,
                ' which gives 0, and nothing is set.
                pixels(pixels.Length - 1) = pixels(pixels.Length - 1) Or CByte(&HFF >> (bmp.Width - (pixels.Length - 1) * 8))
                For Each pixel As Byte In pixels
                    ' Not on a Byte complements its 8 bits, and "X2" writes them as two uppercase
                    ' hex digits.
                    sb.Append((Not pixel).ToString("X2"))
                Next
            Next
        Finally
            bmp.UnlockBits(data)
        End Try
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds a complete EPL job as a string in which each character holds one byte, with the
    ''' graphic placed at 0,0. This is why PrintImageToPrinterEPL encodes the string as Latin-1.
    ''' Unlike the ZPL path, the bitmap bytes are passed on without inversion.
    ''' </summary>
    Private Function ConvertBitmapToEpl(ByVal bmp As Bitmap) As String
        ' Convert the bitmap to a monochrome bitmap (1 bit per pixel)
        Using monoBmp As Bitmap = bmp.Clone(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.PixelFormat.Format1bppIndexed)
            Dim sb As New StringBuilder()
            ' Start EPL
            sb.AppendLine("N") ' Clear the print buffer
            sb.AppendLine($"q{monoBmp.Width}") ' Set the print width
            sb.AppendLine($"Q{monoBmp.Height},24") ' Set the label length and pause

            ' Convert the bitmap to a byte array (EPL expects 1-bit image data)
            Dim imageData As String = GetEplImageData(monoBmp)
            ' GW takes the X,Y position, the bytes per row, the number of rows and then the data.
            ' A 203-pixel-wide image gives (203 + 7) \ 8 = 26 bytes per row.
            sb.AppendLine($"GW0,0,{(monoBmp.Width + 7) \ 8},{monoBmp.Height},{imageData}") ' Define the graphic field

            ' Print the label
            sb.AppendLine("P1")

            Return sb.ToString()
        End Using
    End Function

    Private Function GetEplImageData(ByVal bmp As Bitmap) As String
        Dim sb As New StringBuilder()
        Dim data As Imaging.BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format1bppIndexed)
        Try
            ' GW takes the raw bytes, one character per byte here, not hex text.
            Dim pixels As Byte() = New Byte((bmp.Width + 7) \ 8 - 1) {}
            For y As Integer = 0 To bmp.Height - 1
                Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, pixels, 0, pixels.Length)
                For Each pixel As Byte In pixels
                    ' ChrW of a byte gives a character from 0 to 255, which Latin-1 maps back to
                    ' exactly the same byte. The padding bits in each row's last byte are sent as
                    ' the clone left them.
                    sb.Append(ChrW(pixel))
                Next
            Next
        Finally
            bmp.UnlockBits(data)
        End Try
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' A borderless, topmost 200 × 100 window centred on the screen, showing "Please wait..." in a
    ''' white panel with a 3D border. PrintBitmapToPrinterAsync shows it while a print job runs and
    ''' closes it afterwards.
    ''' </summary>
    Public Class LoadingForm
        Inherits Form

        Public Sub New()
            Me.Text = "Printing..."
            Me.Size = New Size(200, 100)
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.FormBorderStyle = FormBorderStyle.None
            Me.ControlBox = False
            Me.TopMost = True

            Dim lbl As New Label()
            lbl.Text = "Please wait..."
            lbl.Dock = DockStyle.Fill
            lbl.TextAlign = ContentAlignment.MiddleCenter

            Dim pnl As New Panel()
            pnl.BackColor = Color.White
            pnl.Dock = DockStyle.Fill
            pnl.BorderStyle = BorderStyle.Fixed3D
            pnl.Controls.Add(lbl)

            Me.Controls.Add(pnl)
        End Sub

    End Class

    ''' <summary>
    ''' Flattens the control tree of a form or container into one Collection, in depth-first order
    ''' with each parent before its children. m_controls is Shared, so each new instance resets the
    ''' list, and the Controls of every instance returns the list from the latest walk.
    ''' </summary>
    Public Class ControlsCollection
        Private Shared m_controls As Collection
        Private m_ControlsCollection As ControlsCollection

        Private ReadOnly Property MyControls As Collection
            Get
                Return m_ControlsCollection.Controls
            End Get
        End Property

        Public Sub New(myForm As Object)
            m_controls = New Collection()
            Dim walker As New ControlWalker(myForm)
        End Sub

        Public ReadOnly Property Controls As Collection
            Get
                Return m_controls
            End Get
        End Property

        Private Class ControlWalker
            Private mContainer As Object

            Public Sub New(Container As Object)
                ' The container is late-bound, so any object with HasChildren and Controls works,
                ' such as a Form or any Control. Each nested walker adds its children to the same
                ' shared list.
                If Container.haschildren Then
                    For Each c As Control In Container.controls
                        m_controls.Add(c)
                        If c.HasChildren Then
                            Dim walker As New ControlWalker(c)
                        End If
                    Next
                End If
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' Maps the levels 1 to 5 to 10, 30, 50, 70 and 90. Any other number returns 0, the Integer
    ''' default, and a value CInt cannot convert throws.
    ''' </summary>
    Public Function Get_Font(vl) As Integer
        Select Case CInt(vl)
            Case 1

                Get_Font = 10

            Case 2
                Get_Font = 30

            Case 3
                Get_Font = 50

            Case 4
                Get_Font = 70

            Case 5
                Get_Font = 90

        End Select
    End Function
    ''' <summary>
    ''' Looks up the caption of a sys_page entry named page_id. First it searches Tables(0) for the
    ''' current language, passing control_caption as the alternative to mycon.IsNull. If that finds
    ''' nothing, it takes control_caption from Tables(1). No match in either table returns Nothing.
    ''' </summary>
    Public Function Get_Page_Trans(page_id As String) As String
        Dim mrow() As DataRow = dst_translation.Tables(0).Select("control_name='" & page_id & "' and control_type='sys_page' and language_master_id=" & default_language_master_id)
        If mrow.Length > 0 Then
            Get_Page_Trans = mycon.IsNull(mrow(0)("control_caption_language"), mrow(0)("control_caption"))
        Else
            Dim mrow1 = dst_translation.Tables(1).Select("control_name='" & page_id & "' and control_type='sys_page'")
            If mrow1.Length > 0 Then
                Get_Page_Trans = mrow1(0)("control_caption")
            Else
            End If

        End If
    End Function
    ''' <summary>
    ''' Sets the Text of a control or tool-strip item from the translation rows for its Name on
    ''' form_name. It tries the current language in Tables(0) first and then the base caption in
    ''' Tables(1); without a match, the text is left unchanged. The message form is never
    ''' translated.
    ''' </summary>
    Public Sub set_trans(c As Object, form_name As String)
        If form_name = "frmmessage" Then Exit Sub

        Dim st As String = c.text
        Dim s2 As String = c.name
        Dim mrow() As DataRow = dst_translation.Tables(0).Select("control_name='" & c.Name & "' and form_name='" & form_name & "' and language_master_id='" & default_language_master_id & "'")
        If mrow.Length > 0 Then
            c.Text = mycon.IsNull(mrow(0)("control_caption_language"), mrow(0)("control_caption"))
        Else
            Dim mrow1 = dst_translation.Tables(1).Select("control_name='" & c.Name & "' and form_name='" & form_name & "'")
            If mrow1.Length > 0 Then
                c.Text = mrow1(0)("control_caption")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks every control of Container, or of frm when no container is given, and translates those
    ''' whose exact type name is in the list, using frm's name as the form key. Subclasses with
    ''' other type names are skipped. Only the top-level items of a ToolStrip are translated.
    ''' DoEvents lets the UI repaint during long walks.
    ''' </summary>
    Public Sub Set_Translation(frm As Object, check_added As Boolean, Optional Container As Object = Nothing)
        Dim ctrls As ControlsCollection
        If Not IsNothing(Container) Then
            ctrls = New ControlsCollection(Container)
        Else
            ctrls = New ControlsCollection(frm)
        End If

        For Each c As Control In ctrls.Controls
            Application.DoEvents()
            If Not IsNothing(dst_translation) Then
                Select Case c.GetType.Name
                    Case "Button", "Form", "GroupBox", "Label", "LinkLabel", "RadioButton", "CheckBox", "TabControl", "TabPage"
                        set_trans(c, frm.Name)
                    Case "ToolStrip"
                        For Each cs As ToolStripItem In DirectCast(c, ToolStrip).Items
                            Application.DoEvents()
                            set_trans(cs, frm.Name)
                        Next
                End Select
            End If
        Next


    End Sub


    ''' <summary>
    ''' Returns a fixed light blue (216, 228, 248).
    ''' </summary>
    Public Function Double_Color() As Color
        Double_Color = Color.FromArgb(216, 228, 248)
    End Function
    ''' <summary>
    ''' Returns the Valuee column of the first system parameter whose code matches, or Nothing when
    ''' none does. Any exception shows the code in a message and also returns Nothing.
    ''' </summary>
    Public Function get_system_parameter_value(code As String) As Object
        Try
            Dim mrow() As DataRow = dst_system_parameters.Tables(0).Select("code='" & code & "'")
            If mrow.Length > 0 Then
                get_system_parameter_value = mrow(0)("Valuee")
            Else
                get_system_parameter_value = Nothing
            End If
        Catch ex As Exception
            MsgBox("Not Find Parameter Code :" & code)
        End Try
    End Function
    ''' <summary>
    ''' For numeric input, text longer than 6 characters is first cut to its first 6 characters, so
    ''' 1234.567 becomes "1234.5", which is 1234.5. When Round is True the value goes through
    ''' Round_Amount, and the result is then formatted with Currency_Format. Because the return type
    ''' is Decimal, the formatted text is converted back to a number. Non-numeric input is returned
    ''' as it is.
    ''' </summary>
    Public Function Currency(value As Object, Optional Round As Boolean = False) As Decimal
        Dim Rounded As Boolean = True
        If IsNumeric(value) Then
            If value.ToString.Length > 6 Then
                value = CDec(value.ToString.Substring(0, 6))
            End If
            Select Case Round
                ' Rounded is always True, so this branch runs exactly when the caller passes Round
                ' = True.
                Case Rounded
                    Currency = FormAt(Round_Amount(value), Currency_Format)

                Case Else
                    Currency = FormAt(value, Currency_Format)
            End Select
        Else
            Currency = value
        End If
    End Function
    ''' <summary>
    ''' Works on the decimal text. A number with no point, or with at most 2 decimals, comes back as
    ''' a plain Double. With more decimals, only the last digit is snapped. In sales mode, 1 to 4
    ''' becomes 0 and 5 to 9 becomes 5, so "12.347" becomes 12.345 and "12.342" becomes 12.340.
    ''' Failures show a message and return 0.
    ''' </summary>
    Public Function Round_Amount(pNumStr As String, Optional pAccStatus As Boolean = False) As Double
        Try
            Dim vNum As Double, vNumDecimals As String, vNumStr As String = pNumStr, vArrayNum() As String, vNumStr_NoDec As String = vNumStr.Replace(".", "")
            If Not vNumStr.Contains(".") Then
                vNum = pNumStr
                Round_Amount = vNum
                Exit Function
            End If
            vArrayNum = vNumStr.Split(".")
            ' The count of decimal digits is kept as text and converted implicitly when compared
            ' and when used as the power of ten below.
            vNumDecimals = vArrayNum(1).Length
            If vNumDecimals > 2 Then
                vNum = CLng(vNumStr_NoDec)
                ' Acc mode: a last digit of 1–2 becomes 0 and 3–7 becomes 5. A last digit of 8–9
                ' carries into the next digit, so 12.348 becomes "1234" + 1 = 1235, then "12350",
                ' which is 12.350.
                If pAccStatus = True Then
                    'Acc:
                    If (vNum Mod 10) < 3 And (vNum Mod 10) > 0 Then
                        vNumStr_NoDec = vNumStr_NoDec.Substring(0, vNumStr_NoDec.Length - 1) & "0"
                    ElseIf (vNum Mod 10) <= 7 And (vNum Mod 10) >= 3 Then
                        vNumStr_NoDec = vNumStr_NoDec.Substring(0, vNumStr_NoDec.Length - 1) & "5"
                    ElseIf (vNum Mod 10) <= 9 And (vNum Mod 10) > 7 Then
                        vNumStr_NoDec = (CLng(vNumStr_NoDec.Substring(0, vNumStr_NoDec.Length - 1)) + 1).ToString & "0"
                    End If
                Else
                    'Sales:
                    If (vNum Mod 10) < 5 And (vNum Mod 10) > 0 Then
                        vNumStr_NoDec = vNumStr_NoDec.Substring(0, vNumStr_NoDec.Length - 1) & "0"
                    ElseIf (vNum Mod 10) <= 9 And (vNum Mod 10) >= 5 Then
                        vNumStr_NoDec = vNumStr_NoDec.Substring(0, vNumStr_NoDec.Length - 1) & "5"
                    End If
                End If
                ' The digits, with their last digit adjusted, are divided back by 10 to the power
                ' of the decimal count. "12345" with 3 decimals gives 12.345.
                vNum = CLng(vNumStr_NoDec) / 10 ^ CDbl(vNumDecimals)
            Else
                vNum = CDbl(pNumStr)
            End If
            Round_Amount = vNum
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' The list that GetTaxHeader searches.
    ''' </summary>
    Public Property SysTaxHeaders As List(Of SysTaxHeader)
    ''' <summary>
    ''' A "dd/MMMM/yyyy" pattern writes a two-digit day, the full month name and a four-digit year.
    ''' </summary>
    Public GlobalDatedFromat As String = "dd/MMMM/yyyy"

    ''' <summary>
    ''' Opens a SQL Server connection using SQL authentication from the mycon.con server, database,
    ''' user and password fields, and hands the open connection to the caller to close. When the
    ''' server name is Nothing it returns Nothing. When opening fails, the message is shown and End
    ''' terminates the whole application.
    ''' </summary>
    Public Function GetConnection() As SqlConnection


        Dim sqlConn As SqlConnection
        Try
1:
            If Not IsNothing(mycon.con.servername) Then
                sqlConn = New SqlConnection("Data Source=" & mycon.con.servername & ";Initial Catalog=" & mycon.con.databasename & ";Password=" & mycon.con.password & ";User Id=" & mycon.con.userid & ";")
            Else

                Return Nothing
            End If

            If sqlConn.State <> ConnectionState.Open Then sqlConn.Open()
            Return sqlConn
        Catch ex As Exception

            sqlConn.Dispose()
            MessageBox.Show(ex.Message)
            End
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Looks up the sc_mast name for the code in txt_code, using a query parameter. On a hit it
    ''' writes the name to txt_name and returns True. When no row matches, both boxes are cleared
    ''' and Return Nothing yields False. A SqlException shows its message and also returns False.
    ''' </summary>
    Public Function Check_Item_Master(txt_code As TextBox, txt_name As TextBox) As Boolean

        Try
            Dim sqlConn As SqlConnection = GetConnection()
            Dim command As String = "select name from sc_mast where code=@code"
            Dim sc As SqlCommand = New SqlCommand(command, sqlConn)
            sc.Parameters.AddWithValue("@code", txt_code.Text)
            Dim dr As SqlDataReader = sc.ExecuteReader()
            If dr.HasRows = False Then
                txt_name.Text = ""
                txt_code.Text = ""
                Return Nothing
            End If
            dr.Read()

            txt_name.Text = mycon.IsNull(dr.GetValue(0), "")

            Dim flag As Boolean = True
            ' Every connection pool in the process is emptied before this connection is closed.
            SqlConnection.ClearAllPools()
            sqlConn.Close()
            sqlConn.Dispose()
            sc.Dispose()
            dr.Close()
            Return flag
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Puts a connection from GetConnection into the module-level conn; onlineconnect below does
    ''' exactly the same.
    ''' </summary>
    Public Sub connect()
        Try
            conn = GetConnection()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub onlineconnect()

        Try
            conn = GetConnection()
        Catch ex As SqlException
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Points the given connection at the ONDB server settings and opens it. It is closed first
    ''' because ConnectionString cannot be changed while a connection is open. Open is skipped when
    ''' the connection is already open or still connecting.
    ''' </summary>
    Public Sub DYCONNECT(CONN As SqlConnection)
        CONN.Close()
        CONN.ConnectionString = "Data Source=" & ONDBSERVER & ";Initial Catalog=" & ONDBTABLE & ";Password=" & ONDBPASS & ";User Id=" & ONDBUSER & ";"
        If CONN.State <> ConnectionState.Open And CONN.State <> ConnectionState.Connecting Then CONN.Open()
    End Sub
    ''' <summary>
    ''' Returns the rate of the payment-method row whose code matches, using 1 as the mycon.IsNull
    ''' alternative. An unknown code returns 0, the Decimal default.
    ''' </summary>
    Public Function get_currency_rate(currcode As String) As Decimal
        Dim mrow() As DataRow = dst_payment_method.Tables(0).Select("code='" & currcode & "'")
        If mrow.Length > 0 Then
            get_currency_rate = mycon.IsNull(mrow(0)("rate"), 1)
        Else
        End If
    End Function
    ''' <summary>
    ''' Reads the rights column named after the enum member from the first user row; for example,
    ''' Rights.Reprint reads column "Reprint". The value becomes a Boolean, so any nonzero value
    ''' grants the right. A value with no enum name gives a Nothing column name.
    ''' </summary>
    Public Function Display_POS(UserRights As Rights) As Boolean
        Display_POS = mycon.IsNull(UserDataSet.Tables(0).Rows(0)(System.Enum.GetName(GetType(Rights), UserRights)), 0)
    End Function
    ''' <summary>
    ''' The template that Print_Barcode2 prints; it must be set before any print call.
    ''' </summary>
    Public Property BarcodeFile As barcode_configurations


    Public Enum Inv_Item_Price_Change_Mode
        Fix_Price = 0
        Avg_Cost_Perc = 1
        Perc_From_Sales_Price = 2
    End Enum

    ''' <summary>
    ''' Member names double as column names in the user rights row read by Display_POS. Implicit
    ''' values run from 0 for Discount to 48 for Display_POS, then 50 and 51 are set explicitly, so
    ''' no member has 49.
    ''' </summary>
    Public Enum Rights
        Discount
        Prv
        VoidL
        VoidRL
        Hold
        Linedisc
        Linediscp
        Reprint
        Repeat
        Egoods
        Loylcus
        qty
        PayMode
        Drawer
        salrtn
        defrtn
        excrtn
        Report
        cbill
        pchange
        void
        voidrtn
        ret
        cashcol
        shiftend
        Dayend
        Posp
        Userp
        Inventory
        Denomp
        chktrn
        trn
        Timestamp
        usr
        Code
        Name
        CashIn
        CashOut
        NCashin
        NCashOut
        hdmaster
        loyalform
        genvouch
        vouchmast
        usrrights
        Company
        Create_date
        role
        Display_POS
        hr_alert_doc = 50
        inv_reorder_alert = 51
    End Enum

    ''' <summary>
    ''' Writes the serial's status and document reference in one SQL batch. The row keyed by serial
    ''' code and item code is updated if it exists and inserted otherwise. The connection and
    ''' command are released by their Using blocks, and errors are shown in a message box.
    ''' </summary>
    Public Sub Update_Item_Serial(itemcode As String, selected_serial As String, status As String, docref As String)
        Try
            Using sqlConn As SqlConnection = mycon.Get_Connection
                Dim sc As New SqlCommand With {
            .Connection = sqlConn
        }
                Using sc
                    sc.CommandText = "
                IF EXISTS (SELECT 1 FROM sc_serial WHERE code=@selected_serial AND item_code=@item_code)
                    UPDATE sc_serial SET status=@status, doc_ref=@doc_ref WHERE code=@selected_serial AND item_code=@item_code
                ELSE
                    INSERT INTO sc_serial (code, item_code, status, doc_ref) VALUES (@selected_serial, @item_code, @status, @doc_ref)"
                    sc.Parameters.AddWithValue("@item_code", itemcode)
                    sc.Parameters.AddWithValue("@selected_serial", selected_serial)
                    sc.Parameters.AddWithValue("@status", status)
                    sc.Parameters.AddWithValue("@doc_ref", docref)
                    sc.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public supp_code As String, supp_name As String
    Public code_f As String, code_t As String, status As String, all_code As String, EmpName As String, all_amt As Double, all_dt As Date, all_ref As String, all_act_code As String
    Public grpop As Integer, parentid As String, all_date As Date
    Public usr_name As String, usr_id As String, pos_id As String
    Public popqty As Double, Vbarcode As String, TRpr As Double, TRamt As Double, tranid As Integer, TotToPay As Double, paybal As Double, payok As Boolean, auth As Boolean, totamtdis As Double, loyaldis As Double, loyalcard As String, day_end_id As Integer, valid_ok As Boolean
    Public pkeyy As String
    Public macid As String
    Public POSNAME As String
    Public user_name As String
    Public companyid As String
    Public role As String
    Public SO_RATE As Double, PR_LIST As String, p_item_code As String, so_price As Double, so_base As Double, so_location As String, so_doc_ref As String, GROUP_A As String
    Public PO_DOC_TYPE As String
    Public DBSERVER As String, DBUSER As String, DBPASS As String, DBTABLE As String
    ''' <summary>
    ''' Server, database, user and password used by DYCONNECT.
    ''' </summary>
    Public ONDBSERVER As String, ONDBUSER As String, ONDBPASS As String, ONDBTABLE As String
    Public user_id_temp, grn_supp As String, Vcount As Double, GL_LOC As String, LOC_ID As String, LOC_ID2 As String, Default_Location_Name As String, glevel As String, gtype As String
    Public POSAMT As Double, POSPAID As Double, POSBAL As Double, ALL_ACT_TYPE As String, usr_trn As Integer, acc_doc_type As String
    ''' <summary>
    ''' Language key used by the translation lookups in Get_Page_Trans and set_trans.
    ''' </summary>
    Public default_language_master_id As Integer = 1
    Public checkpaymentuser As Boolean = False
    Public Check_Voucher_Mode As Boolean = True
    Public printer_port As Integer = 1
    Public Direct_Printer As Boolean = False
    Public Copy_doc_ref As String, HELP_TAB As String, HELP_FORM_NAME As String, grade_pup As String, GNODE As String, POSBARCODE As String, PosItemPrice As Double, INSERT As Boolean, DELETE As Boolean, EDIT As Boolean, POSTT As Boolean, CHANGEP As Boolean, changeC As Boolean
    Public STRDATEFROMAT As String, POP_BARCODE_PRICE As String, MSGBOX_FLAG As Boolean, N_F_P As Double, N_F_DESCR As String, KEYTOP As Integer, KEYHEIGHT As Integer
    Public GRP_TYPE As String, grp_Sflag As String, GRP_SNAME As String, GRP_SCODE As String, grp_a_parent As String, grp_b_parent As String, grp_c_parent As String, grp_d_parent As String, land_doc_ref As String, land_doc_type As String
    Public GRP_A As String, GRP_B As String, GRP_C As String, GRP_D As String, sales_man_cODE As String, item_supp As String
    ''' <summary>
    ''' dst_translation holds per-language captions in Tables(0) and base captions in Tables(1).
    ''' Currency_Format is the format string used by Currency. A single As at the end of a VB
    ''' declaration list types every name before it, so the untyped names here are String.
    ''' </summary>
    Public Take_doc_ref As String, PosDataSet As New DataSet, DtSet As New DataSet, POSTOTQTY As String, pROWTRN As String, STOCK_T As String, hold_mark As String, log_userid As String, USRSET As New DataSet, UserDataSet As New DataSet, dst_translation As DataSet, company_logo_path, Currency_Format, Default_Currency_Code As String, Default_Currency_Decimal As Integer
    ''' <summary>
    ''' conn is filled by connect and onlineconnect. The two DataSets back
    ''' get_system_parameter_value and get_currency_rate.
    ''' </summary>
    Public dst_system_parameters As DataSet, dst_payment_method As DataSet, conn As New SqlConnection, OFFLINE As Boolean
    Public tab_name As String, clname As String, clorder As String, clcode As String, clbname As String, CLWHERE As String
    ''' <summary>
    ''' Posts the ZPL text as ASCII to the configured preview service and returns the rendered label
    ''' as an image. ASCII encoding turns any non-ASCII character into '?'. Any failure, from the
    ''' network or from decoding the image, shows a message and returns Nothing.
    ''' </summary>
    Public Async Function PreviewZpl(zplCommand As String) As Task(Of Image)
        Try
            ' The ZPL is sent to the rendering service named by the ZplPreviewUrl setting (by
            ' default a public one, as an 8 dots/mm (203 dpi), 4 × 6 inch label), and the first
            ' label comes back as PNG.
            Dim url As String = My.Settings.ZplPreviewUrl
            Dim byteArray As Byte() = System.Text.Encoding.ASCII.GetBytes(zplCommand)

            ' Create the HTTP request
            Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "application/zpl"
            ' The Accept header asks the service for a PNG instead of its default response type.
            request.Accept = "application/png" ' Request PNG format

            ' Send the ZPL command to the API
            Using requestStream = Await request.GetRequestStreamAsync()
                Await requestStream.WriteAsync(byteArray, 0, byteArray.Length)
            End Using

            ' Get the response
            Using response As HttpWebResponse = CType(Await request.GetResponseAsync(), HttpWebResponse)
                Using responseStream As Stream = response.GetResponseStream()
                    ' Convert the response stream to an image. A copy is returned, as an image read
                    ' from a stream needs that stream for as long as it is drawn or saved.
                    Return New Bitmap(Image.FromStream(responseStream))
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show($"Error previewing ZPL: {ex.Message}")
            Return Nothing
        End Try
    End Function

End Module
