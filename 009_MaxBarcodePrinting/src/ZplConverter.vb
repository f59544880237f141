Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Text

Module zplConverter
    Public Function ConvertImageToZpl(bmp As Bitmap) As String
        ' Cloning to 1 bit per pixel gives the monochrome data; LockBits below must ask for the
        ' same format.
        Using img As Bitmap = bmp.Clone(New Rectangle(0, 0, bmp.Width, bmp.Height), PixelFormat.Format1bppIndexed)
            Dim zpl As New StringBuilder()
            zpl.AppendLine("^XA")

            ' Convert image to monochrome bitmap

            ' Get the image data
            Dim imageData As String = GetZplImageData(img)

            ' Calculate total bytes of image data
            Dim totalBytes As Integer = CInt(imageData.Length / 2)

            ' Calculate bytes per row
            Dim bytesPerRow As Integer = CInt(img.Width / 8)

            ' Add image command
            zpl.AppendLine($"^FO50,50^GFA,{totalBytes},{totalBytes},{bytesPerRow},")
            zpl.AppendLine(imageData)
            zpl.AppendLine("^XZ")

            Return zpl.ToString()
        End Using
    End Function

    Private Function GetZplImageData(bmp As Bitmap) As String
        Dim zpl As New StringBuilder()

        ' Lock the bitmap data to convert to bytes
        Dim bitmapData As BitmapData = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format1bppIndexed)

        Try
            ' Stride is the row width rounded up to a multiple of 4 bytes, e.g. 100 px wide: 13
            ' data bytes, stride 16, so 32 hex characters per row.
            Dim bytesPerRow As Integer = bitmapData.Stride
            Dim scan0 As IntPtr = bitmapData.Scan0

            Dim bytes(bytesPerRow - 1) As Byte

            For y As Integer = 0 To bmp.Height - 1
                ' Copy scanline to byte array
                Runtime.InteropServices.Marshal.Copy(scan0 + (y * bitmapData.Stride), bytes, 0, bytesPerRow)

                ' Convert row to hex string
                For Each b As Byte In bytes
                    zpl.Append(b.ToString("X2"))
                Next
            Next
        Finally
            ' In Finally so the bitmap is unlocked even if a copy throws.
            bmp.UnlockBits(bitmapData)
        End Try

        ' Apply ZPL "compression" by converting runs of the same character
        Return CompressZplImageData(zpl.ToString())
    End Function

    Private Function CompressZplImageData(data As String) As String
        Dim compressedZpl As New StringBuilder()
        ' data must not be empty, since data(0) is read before the loop.
        Dim currentChar As Char = data(0)
        Dim count As Integer = 1

        For i As Integer = 1 To data.Length - 1
            If data(i) = currentChar Then
                count += 1
            Else
                compressedZpl.Append(EncodeRunLength(currentChar, count))
                currentChar = data(i)
                count = 1
            End If
        Next

        compressedZpl.Append(EncodeRunLength(currentChar, count))

        Return compressedZpl.ToString()
    End Function

    ''' <summary>
    ''' A run is written as the character followed by its decimal count: "F" once gives "F", twice
    ''' "FF", five times "F5".
    ''' </summary>
    Private Function EncodeRunLength(character As Char, count As Integer) As String
        If count = 1 Then
            Return character.ToString()
        ElseIf count = 2 Then
            Return character.ToString() & character.ToString()
        Else
            Return character & count.ToString()
        End If
    End Function
End Module
