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
            Dim totalBytes As Integer = ((img.Width + 7) \ 8) * img.Height

            ' Calculate bytes per row
            Dim bytesPerRow As Integer = (img.Width + 7) \ 8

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
            ' data bytes, stride 16; only the 13 data bytes, 26 hex characters, are emitted per row.
            Dim bytesPerRow As Integer = (bmp.Width + 7) \ 8
            Dim scan0 As IntPtr = bitmapData.Scan0

            Dim bytes(bytesPerRow - 1) As Byte

            For y As Integer = 0 To bmp.Height - 1
                ' Copy scanline to byte array
                Runtime.InteropServices.Marshal.Copy(scan0 + (y * bitmapData.Stride), bytes, 0, bytesPerRow)
                ' The bits past the width are made white (1) first, so the inversion leaves them blank.
                bytes(bytesPerRow - 1) = bytes(bytesPerRow - 1) Or CByte(&HFF >> (bmp.Width - (bytesPerRow - 1) * 8))

                ' Convert row to hex string
                For Each b As Byte In bytes
                    zpl.Append((Not b).ToString("X2"))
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
    ''' A run is written as the character, or a repeat count in letters (G-Y for 1-19, g-z for
    ''' multiples of 20) before it: "F" once gives "F", twice "FF", five times "KF".
    ''' </summary>
    Private Function EncodeRunLength(character As Char, count As Integer) As String
        If count = 1 Then
            Return character.ToString()
        ElseIf count = 2 Then
            Return character.ToString() & character.ToString()
        Else
            Dim encoded As New StringBuilder()
            While count > 419
                encoded.Append("z"c).Append(character)
                count -= 400
            End While
            If count >= 20 Then encoded.Append(ChrW(AscW("g"c) + count \ 20 - 1))
            If count Mod 20 > 0 Then encoded.Append(ChrW(AscW("G"c) + count Mod 20 - 1))
            Return encoded.Append(character).ToString()
        End If
    End Function
End Module
