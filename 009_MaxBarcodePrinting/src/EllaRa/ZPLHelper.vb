Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Drawing.Drawing2D

Namespace EllaRa
''' <summary>
''' Turns label bitmaps into EPL or ZPL text and sends it to a printer, either as a raw spooler job
''' or by writing to a local printer share.
''' </summary>
Public Class ZPLHelper

#Region "ZPL"
    ''' <summary>
    ''' Returns the EPL text on success. Any failure is caught and returned as a string starting
    ''' with "Error: ", so callers must check the text rather than catch exceptions.
    ''' </summary>
    Public Function PrintEplBase64Image(printerName As String, base64Image As String, Optional jobName As String = "EPLLabel") As String
        Try
            ' Convert the Base64 string to a Bitmap
            Dim bmp As Bitmap = Base64ToBitmap(base64Image)

            ' Convert the Bitmap to EPL
            Dim zplCommand As String = ConvertBitmapToEpl(bmp)

            Console.WriteLine(zplCommand)

            ' Create a memory stream to hold the EPL data
            Dim ms As New MemoryStream()

            ' Write the EPL data to the memory stream
            Dim writer As New StreamWriter(ms, Encoding.GetEncoding("iso-8859-1"))
            ' Latin-1 maps each character to exactly one byte and writes no byte order mark, so
            ' the job bytes start with the command.
            writer.WriteLine(zplCommand)
            writer.Flush()
            ' Rewind so the whole command is read from the first byte instead of from the end of
            ' the stream.
            ms.Position = 0

            ' Create a new print job
            Dim printJob As New GdiPrintJob(printerName, GdiPrintJobDataType.Raw, jobName, Nothing)

            ' Write the page to the print job
            printJob.WritePage(ms)

            ' Complete the print job
            printJob.CompleteJob()

            Console.WriteLine(zplCommand)

            Return zplCommand
        Catch ex As Exception
            Return $"Error: {ex.Message}"
        End Try
    End Function

    ' Convert the bitmap to an EPL label
    Private Function ConvertBitmapToEpl(bmpLabel As Bitmap) As String
        ' GetBitmapData locks the bitmap as 1bpp, so it works on this 1bpp clone. The Using
        ' disposes only the clone, never the caller's bitmap.
        Using bmp As Bitmap = bmpLabel.Clone(New Rectangle(0, 0, bmpLabel.Width, bmpLabel.Height), PixelFormat.Format1bppIndexed)
            Dim eplString As New StringBuilder()

            ' Set up EPL command to start a new print job
            eplString.AppendLine("N")

            ' Set the label width and height
            eplString.AppendLine("q" & bmp.Width)  ' Specify label size in dots (e.g., 400 dots)
            ' The form length is the bitmap height in dots. The second value is fixed at 24.
            eplString.AppendLine("Q" & bmp.Height & ",24")

            ' Convert Bitmap data to EPL graphic command
            eplString.AppendLine("GW0,0," & (bmp.Width + 7) \ 8 & "," & bmp.Height & "," & GetBitmapData(bmp))

            ' Set up EPL command to print the label
            eplString.AppendLine("P1")

            Return eplString.ToString()
        End Using
    End Function

    ' Get the bitmap data from the image
    Private Function GetBitmapData(bmp As Bitmap) As String
        Dim sData As New StringBuilder()
        ' Each row is emitted as its (width + 7) \ 8 data bytes, one character per byte, with the
        ' stride padding left out. For example, width 203 needs 26 bytes, so each row gives 26
        ' characters.
        For Each b As Byte In GetImageData(bmp)
            sData.Append(ChrW(b))
        Next

        Return sData.ToString()
    End Function

    ''' <summary>
    ''' Always scales to 200x200 without keeping the aspect ratio, and places the graphic at 50,50.
    ''' On an exception it shows a message box and returns Nothing.
    ''' </summary>
    Public Function ConvertImageToZPL(bitmap As Bitmap) As String
        Try
            Dim zplCommand As New StringBuilder()

            ' Convert the image to a non-indexed format
            bitmap = ConvertToNonIndexed(bitmap)

            ' Resize the image to 200x200 pixels
            Using resizedBitmap As New Bitmap(bitmap, New Size(200, 200))
                ' Only changes the DPI metadata. The pixel count stays 200x200.
                resizedBitmap.SetResolution(203, 203) ' Set DPI

                ' Convert the image to monochrome
                Using monochromeBitmap As Bitmap = ConvertToMonochrome(resizedBitmap)

                    ' Start ZPL command
                    zplCommand.Append("^XA")
                    zplCommand.Append("^FO50,50") ' Position the graphic

                    ' Add the image data to the ZPL command
                    zplCommand.Append("^GFA,")
                    ' The payload is the raw rows at whole bytes per row, so its byte count
                    ' fills both size fields.
                    Dim imageData As Byte() = GetImageData(monochromeBitmap)
                    zplCommand.Append($"{imageData.Length},{imageData.Length},{(monochromeBitmap.Width + 7) \ 8},")
                    zplCommand.Append(ConvertToHex(imageData))
                    zplCommand.Append("^FS")

                    ' End ZPL command
                    zplCommand.Append("^XZ")
                End Using
            End Using

            ' Return the ZPL command
            Return zplCommand.ToString()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ' Get the image data as a byte array
    Private Function GetImageData(image As Bitmap) As Byte()
        Dim bytesPerRow As Integer = (image.Width + 7) \ 8
        Dim data(bytesPerRow * image.Height - 1) As Byte
        Dim bmpData As BitmapData = image.LockBits(New Rectangle(0, 0, image.Width, image.Height), ImageLockMode.ReadOnly, PixelFormat.Format1bppIndexed)
        Try
            For y As Integer = 0 To image.Height - 1
                Marshal.Copy(bmpData.Scan0 + y * bmpData.Stride, data, y * bytesPerRow, bytesPerRow)
            Next
        Finally
            image.UnlockBits(bmpData)
        End Try
        Return data
    End Function

    ' Convert byte array to hexadecimal string
    Private Function ConvertToHex(data As Byte()) As String
        ' BitConverter gives "0F-A0". Removing the dashes leaves two uppercase digits per byte,
        ' e.g. {&H0F, &HA0} becomes "0FA0".
        Return BitConverter.ToString(data).Replace("-", "")
    End Function

    ''' <summary>
    ''' Writes to \\&lt;this machine&gt;\&lt;printerName&gt;, so the printer must be shared locally
    ''' under exactly that name. Exceptions reach the caller.
    ''' </summary>
    Public Sub SendToPrinter(zplCommand As String, printerName As String)
        ' Define the path to the printer share
        Dim printerPath As String = $"\\{Environment.MachineName}\{printerName}"

        ' Write the ZPL command to the printer
        Using writer As New StreamWriter(printerPath)
            writer.Write(zplCommand)
        End Using
    End Sub

    ''' <summary>
    ''' Passing width and height explicitly draws at pixel size, so a source with a different DPI is
    ''' not rescaled. The caller owns the returned bitmap.
    ''' </summary>
    Public Function ConvertToNonIndexed(image As Bitmap) As Bitmap
        Dim nonIndexedBitmap As New Bitmap(image.Width, image.Height, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(nonIndexedBitmap)
            g.DrawImage(image, 0, 0, image.Width, image.Height)
        End Using
        Return nonIndexedBitmap
    End Function

    ''' <summary>
    ''' Returns False when the conversion fails or an exception reaches this method.
    ''' </summary>
    Public Function PrintLabelBase64Image(printerName As String, bmpLabel As Bitmap, Optional jobName As String = "label") As Boolean
        Dim sb As String

        Try

            sb = ConvertImageToZPL(bmpLabel)
            If sb Is Nothing Then Return False

            SendToPrinter(sb, printerName)

            Return True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as PrintLabelZpl, but it uses RawAuto and turns exceptions into a False result.
    ''' </summary>
    Public Function PrintZPLCommand(printerName As String, zplCommand As String, Optional jobName As String = "label") As Boolean
        Try
            ' Create a memory stream to hold the ZPL data
            Dim ms As New MemoryStream()

            ' Write the ZPL data to the memory stream
            Dim writer As New StreamWriter(ms, Encoding.UTF8)
            writer.WriteLine(zplCommand)
            writer.Flush()
            ms.Position = 0

            ' Create a new print job
            Dim printJob As New GdiPrintJob(printerName, GdiPrintJobDataType.RawAuto, jobName, Nothing)

            ' Write the page to the print job
            printJob.WritePage(ms)

            ' Complete the print job
            printJob.CompleteJob()

            Return True
        Catch ex As Exception
            Console.WriteLine($"Error printing ZPL command: {ex.Message}")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fits the image into 600x400 keeping its aspect ratio, thresholds it to 1bpp, then stores,
    ''' prints and deletes a printer graphic in one job.
    ''' </summary>
    Public Function PrintLabelBase64Image(printerName As String, base64Image As String, Optional jobName As String = "label") As Boolean

        Try
            ' Convert the Base64 string to a Bitmap
            Using bmp As Bitmap = Base64ToBitmap(base64Image)

            ' Resize the image to fit within 600x400 pixels
            Using resizedBitmap As Bitmap = ResizeImage(bmp, 600, 400)

            ' Convert the Bitmap to monochrome
            Using monochromeBitmap As Bitmap = ConvertToMonochrome(resizedBitmap)

            ' Create a memory stream to hold the ZPL data
            Dim ms As New MemoryStream()

            ' Write the ZPL data to the memory stream
            Dim writer As New StreamWriter(ms, Encoding.UTF8)
            ' Order matters. The graphic must be stored before ^XG recalls it, and it is deleted
            ' afterwards so it does not stay in printer memory.
            writer.WriteLine(GetGrfStoreCommand("R:LBLRA2.GRF", monochromeBitmap))
            writer.WriteLine(GetGrfPrintCommand("R:LBLRA2.GRF"))
            writer.WriteLine(GetGrfDeleteCommand("R:LBLRA2.GRF"))

            writer.Flush()
            ms.Position = 0

            ' Create a new print job
            Dim printJob As New GdiPrintJob(printerName, GdiPrintJobDataType.Raw, jobName, Nothing)

            ' Write the page to the print job
            printJob.WritePage(ms)

            ' Complete the print job
            printJob.CompleteJob()
            End Using
            End Using
            End Using

            Return True
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return False
        End Try
    End Function

    ' Convert the bitmap to monochrome

    Private Function ConvertToMonochrome(bmp As Bitmap) As Bitmap
        ' The new 1bpp bitmap starts with all bits 0. Every pixel is then written explicitly.
        Dim monochromeBitmap As New Bitmap(bmp.Width, bmp.Height, PixelFormat.Format1bppIndexed)

        Dim rect As Rectangle = New Rectangle(0, 0, bmp.Width, bmp.Height)
        ' The input is locked in its own format, but GetPixelColor assumes 4 bytes per pixel.
        ' ResizeImage's output is 32bpp ARGB, which matches.
        Dim bmpData As BitmapData = bmp.LockBits(rect, ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim mono_data As BitmapData = monochromeBitmap.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed)

        Try
            ' Set threshold value (adjust if needed)
            Dim threshold As Integer = 128

            For y As Integer = 0 To bmp.Height - 1
                ' CInt keeps the sum from overflowing a Byte. For example, R=200, G=100, B=30
                ' gives 330 \ 3 = 110, which is below 128, so the pixel becomes black.
                For x As Integer = 0 To bmp.Width - 1
                    ' Get pixel color
                    Dim pixelColor As Color = GetPixelColor(bmpData, x, y)

                    ' Convert to grayscale
                    Dim grayscale As Integer = (CInt(pixelColor.R) + pixelColor.G + pixelColor.B) \ 3

                    ' Apply threshold to convert to 1bpp monochrome
                    SetMonochromePixel(mono_data, x, y, grayscale < threshold)
                Next
            Next
        Finally
            bmp.UnlockBits(bmpData)
            monochromeBitmap.UnlockBits(mono_data)
        End Try

        Return monochromeBitmap
    End Function

    ' Helper method to get pixel color from a 32bpp ARGB Bitmap
    Private Function GetPixelColor(data As BitmapData, x As Integer, y As Integer) As Color
        Dim ptr As IntPtr = data.Scan0
        ' Add y * stride to get to the correct row
        ptr += y * data.Stride + x * 4 ' 4 bytes per pixel (ARGB)
        ' A little-endian read of the B,G,R,A bytes yields &HAARRGGBB, the form Color.FromArgb
        ' expects.
        Dim pixelValue As Integer = Marshal.ReadInt32(ptr)
        Return Color.FromArgb(pixelValue)
    End Function

    ' Helper method to set a pixel in a 1bpp monochrome Bitmap
    Private Sub SetMonochromePixel(ByVal data As BitmapData, ByVal x As Integer, ByVal y As Integer, ByVal isBlack As Boolean)
        ' The bits are written as printer dots, so the raw data can go to ~DG unchanged. The most
        ' significant bit is the leftmost pixel.
        Dim ptr As IntPtr = data.Scan0
        ' Add y * stride to get to the correct row
        ptr += y * data.Stride

        ' Calculate the byte offset
        Dim byteOffset As Integer = x >> 3
        ' Calculate the bit mask
        Dim bitMask As Byte = &H80 >> (x And 7)

        ' For example, x=13 gives byte 1 and mask &H80 >> 5 = &H04.
        If isBlack Then
            ' Set the bit to 1 (black)
            Marshal.WriteByte(ptr + byteOffset, CByte(Marshal.ReadByte(ptr + byteOffset) Or bitMask))
        Else
            ' Set the bit to 0 (white)
            Marshal.WriteByte(ptr + byteOffset, CByte(Marshal.ReadByte(ptr + byteOffset) And Not bitMask))
        End If
    End Sub

    ' Resize the image while maintaining aspect ratio
    Private Function ResizeImage(image As Bitmap, maxWidth As Integer, maxHeight As Integer) As Bitmap
        ' The smaller ratio wins, so the image fits both limits and small images are enlarged. For
        ' example, 1200x400 gives ratios 0.5 and 1.0, which yields 600x200.
        Dim widthRatio As Double = maxWidth / image.Width
        Dim heightRatio As Double = maxHeight / image.Height
        Dim scaleFactor As Double = Math.Min(widthRatio, heightRatio)

        Dim newWidth As Integer = CInt(image.Width * scaleFactor)
        Dim newHeight As Integer = CInt(image.Height * scaleFactor)

        Dim resizedBitmap As New Bitmap(newWidth, newHeight)
        Using g As Graphics = Graphics.FromImage(resizedBitmap)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using

        Return resizedBitmap
    End Function

    ''' <summary>
    ''' There is no Try here, so every failure propagates. When it returns, the result is always
    ''' True.
    ''' </summary>
    Public Function PrintLabelZpl(printerName As String, zplCommand As String, Optional jobName As String = "label") As Boolean
        ' Create a memory stream to hold the ZPL data
        Dim ms As New MemoryStream()

        ' Write the ZPL data to the memory stream
        Dim writer As New StreamWriter(ms, Encoding.UTF8)
        writer.WriteLine(zplCommand)
        writer.Flush()
        ms.Position = 0

        ' Create a new print job
        Dim printJob As New GdiPrintJob(printerName, GdiPrintJobDataType.Raw, jobName, Nothing)

        ' Write the page to the print job
        printJob.WritePage(ms)

        ' Complete the print job
        printJob.CompleteJob()

        Return True
    End Function

    Private Shared Function Base64ToBitmap(ByVal base64Image As String) As Bitmap
        ' Checked outside the Try, so malformed text raises the ArgumentException unwrapped.
        If Not IsBase64String(base64Image) Then
            Throw New ArgumentException("The provided string is not a valid Base64 encoded image.")
        End If

        Try
            Dim bmp As Bitmap
            Using msImage As New System.IO.MemoryStream(Convert.FromBase64String(base64Image))
                Using img As Image = Image.FromStream(msImage)
                ' Check image dimensions for potential overflow
                If img.Width > 5000 Or img.Height > 5000 Then ' Define reasonable limits
                    Throw New OverflowException("Image dimensions are too large to process.")
                End If
                ' Copying into a new Bitmap keeps the pixels valid after the stream is disposed.
                ' Image.FromStream needs its stream to stay open.
                bmp = New Bitmap(img)
                End Using
            End Using
            Return bmp
        Catch ex As OverflowException
            ' Only the message survives the rewrap. The caller sees a plain Exception.
            Throw New Exception("Image is too large: " & ex.Message)
        Catch ex As Exception
            Throw New Exception("Error converting base64 to Bitmap: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The length must be a multiple of 4, with padding only at the end and no whitespace or line
    ''' breaks. "QUJD" matches, "QUJ" does not.
    ''' </summary>
    Private Shared Function IsBase64String(ByVal base64String As String) As Boolean
        ' Verify that the base64String is a valid base64-encoded string
        Dim pattern As String = "^([A-Za-z0-9+/]{4})*([A-Za-z0-9+/]{3}=|[A-Za-z0-9+/]{2}==)?$"
        Return System.Text.RegularExpressions.Regex.IsMatch(base64String, pattern)
    End Function

    ''' <summary>
    ''' Rows are rounded up to whole bytes. For example, width 600 gives 75 bytes per row, and
    ''' height 400 gives 30000 bytes, or 60000 hex characters.
    ''' </summary>
    Private Shared Function GetGrfStoreCommand(ByVal filename As String, ByVal bmp As Bitmap) As String
        Dim sb As StringBuilder = New StringBuilder()
        Dim bmpData As BitmapData = Nothing

        Try
            ' Create a rectangle that encompasses the entire image
            Dim rect As Rectangle = New Rectangle(0, 0, bmp.Width, bmp.Height)

            ' Lock the bitmap's bit data into memory
            bmpData = bmp.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format1bppIndexed)

            ' Calculate the number of bytes needed per line
            Dim bytesPerLine As Integer = (bmp.Width + 7) \ 8
            ' Calculate total number of bytes in the data
            Dim totalBytes As Integer = bytesPerLine * bmp.Height
            ' Start the GRF store command
            sb.AppendLine($"^XA~DG{filename},{totalBytes},{bytesPerLine},")

            ' Loop through each line of the image data
            For line As Integer = 0 To bmp.Height - 1
                ' Only bytesPerLine bytes are copied, so stride padding is never sent.
                Dim row(bytesPerLine - 1) As Byte

                ' Copy the data from the bitmap to the byte array
                Marshal.Copy(bmpData.Scan0 + line * bmpData.Stride, row, 0, bytesPerLine)
                ' Loop through each byte in the row
                For Each one As Byte In row
                    sb.Append(one.ToString("X2"))
                Next
                sb.AppendLine()
            Next

            ' End the command
            sb.Append("^FS^XZ")

        Catch ex As Exception
            Console.WriteLine($"Error in GetGrfStoreCommand: {ex.Message}")
        Finally
            If bmpData IsNot Nothing Then
                bmp.UnlockBits(bmpData)
            End If
        End Try

        Console.WriteLine(sb.ToString())
        Return sb.ToString()
    End Function


    ''' <summary>
    ''' The device is R, E, B or A, followed by 1 to 8 uppercase letters or digits and ".GRF". The
    ''' match is case-sensitive.
    ''' </summary>
    Private Shared regexFilename As New Regex("^[REBA]:[A-Z0-9]{1,8}\.GRF$")
    ''' <summary>
    ''' Validating first means a bad name throws instead of producing a command.
    ''' </summary>
    Public Shared Function GetGrfDeleteCommand(ByVal filename As String) As String
        validateFilename(filename)

        Return String.Format("^XA^ID{0}^FS^XZ", filename)
    End Function

    ''' <summary>
    ''' Recalls the stored graphic at the origin at scale 1,1.
    ''' </summary>
    Public Shared Function GetGrfPrintCommand(ByVal filename As String) As String
        validateFilename(filename)

        Return String.Format("^XA^FO0,0^XG{0},1,1^FS^XZ", filename)
    End Function

    Private Shared Sub validateFilename(ByVal filename As String)
        If Not regexFilename.IsMatch(filename) Then
            Throw New ArgumentException("Filename must be in the format R:XXXXXXXX.GRF. Drives are R, E, B, A. Filename can be alphanumeric between 1 and 8 characters.", "filename")
        End If
    End Sub

    ''' <summary>
    ''' Returns one array per row, each holding stride bytes. The stride argument must not exceed
    ''' the bitmap's own stride.
    ''' </summary>
    Private Shared Function GetImageData(ByVal dimRect As Rectangle, ByVal stride As Integer, ByVal bmpCompressed As Bitmap) As Byte()()
        Dim data As Byte()() = Nothing
        Dim bmpComData As BitmapData = bmpCompressed.LockBits(dimRect, ImageLockMode.[ReadOnly], PixelFormat.Format1bppIndexed)

        Try
            Dim scan0 As IntPtr = bmpComData.Scan0
            Dim endLineMask As Byte = CByte(255 << bmpComData.Stride * 8 - dimRect.Width)
            data = New Byte(dimRect.Height - 1)() {}

            For line As Integer = 0 To dimRect.Height - 1
                Dim hRow As IntPtr = IntPtr.Add(scan0, line * bmpComData.Stride)
                data(line) = New Byte(stride - 1) {}

                For x As Integer = 0 To stride - 1
                    ' Inverts each byte, so GDI+'s 0 becomes a set bit.
                    Dim imageByte As Byte = CByte(255 Xor Marshal.ReadByte(hRow, x))

                    imageByte = If(x = stride - 1, imageByte And endLineMask, imageByte)
                    data(line)(x) = imageByte
                Next
            Next
        Finally
            bmpCompressed.UnlockBits(bmpComData)
        End Try

        Return data
    End Function

    ''' <summary>
    ''' Appends one row in ZPL compressed hex. "," fills the rest of the row with zeros, "!" fills
    ''' it with ones, and ":" repeats the previous row.
    ''' </summary>
    Private Shared Sub appendLine(ByVal row() As Byte, ByVal previousRow() As Byte, ByVal baseStream As StringBuilder)
        If row.All(Function(r) r = 0) Then
            baseStream.Append(",")
        ElseIf row.All(Function(r) r = 255) Then
            baseStream.Append("!")
        ElseIf previousRow IsNot Nothing AndAlso MatchByteArray(row, previousRow) Then
            baseStream.Append(":")
        Else
            ' Each byte is split into two nibbles. Runs are counted per hex digit, not per byte.
            Dim integerizedRawRowData(row.Length * 2 - 1) As Byte

            For i As Integer = 0 To row.Length - 1
                integerizedRawRowData(i * 2) = CByte(row(i) >> 4)
                integerizedRawRowData(i * 2 + 1) = CByte(row(i) And 15)
            Next

            For i As Integer = 0 To integerizedRawRowData.Length - 1
                Dim currentInt As Byte = integerizedRawRowData(i)
                Dim count As Integer = 0

                For n As Integer = i To integerizedRawRowData.Length - 1
                    If currentInt = integerizedRawRowData(n) Then
                        count += 1
                    Else
                        Exit For
                    End If
                Next

                ' Runs of 1 or 2 digits are written literally. For example, nibbles
                ' 0,0,0,F,F,F,F,F encode as "I0F!".
                If count > 2 Then
                    If count = integerizedRawRowData.Length - i AndAlso (currentInt = 0 OrElse currentInt = 15) Then
                        If currentInt = 0 Then
                            ' If the run starts mid-byte, the current byte is completed first.
                            If i Mod 2 = 1 Then
                                baseStream.Append("0")
                            End If

                            baseStream.Append(",")
                            Exit For
                        ElseIf currentInt = 15 Then
                            If i Mod 2 = 1 Then
                                baseStream.Append("F")
                            End If

                            baseStream.Append("!")
                            Exit For
                        End If
                    Else
                        ' The loop's own increment adds the last step, so the whole run is
                        ' skipped.
                        baseStream.Append(getRepeatCode(count))
                        i += count - 1
                    End If
                End If

                baseStream.Append(currentInt.ToString("X"))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Counts from 1 to 419 map to an optional 20s letter followed by an optional 1-19 letter. For
    ''' example, 45 gives "hK". A count of 0 gives "". Index 0 of both tables is never used.
    ''' </summary>
    Private Shared Function getRepeatCode(ByVal repeatCount As Integer) As String
        ' 419 is 20*20+19, the largest value the two letters can express.
        If repeatCount > 419 Then Throw New ArgumentOutOfRangeException()
        Dim between20sRepeatOrdinal As Integer = repeatCount \ 20
        Dim between1_19RepeatOrdinal As Integer = repeatCount Mod 20
        Const Repeat20sTable As String = " ghijklmnopqrstuvwxyz"
        Const Repeat1_19Table As String = " GHIJKLMNOPQRSTUVWXY"
        Dim repeatCode As String = ""

        If between20sRepeatOrdinal > 0 Then
            repeatCode &= Repeat20sTable(between20sRepeatOrdinal)
        End If

        If between1_19RepeatOrdinal > 0 Then
            repeatCode &= Repeat1_19Table(between1_19RepeatOrdinal)
        End If

        Return repeatCode
    End Function

    ''' <summary>
    ''' Compares only over row's length, so previousRow must be at least as long.
    ''' </summary>
    Private Shared Function MatchByteArray(ByVal row() As Byte, ByVal previousRow() As Byte) As Boolean
        For i As Integer = 0 To row.Length - 1

            If Not row(i) = previousRow(i) Then
                Return False
            End If
        Next

        Return True
    End Function
#End Region

End Class
End Namespace
