' Produces bill barcodes and QR images, either as Base64 PNG strings to embed in HTML or as PNG
' files in a temp folder. SetQR reads the bill fields from a DataRow according to Bill_Type. SetQR
' and GetQR_Base64 both call CreateZatcaQRCode. CreateZatcaQRCode packs seller name, VAT number,
' timestamp, total and VAT amount into TLV records through GenerateTLV, Base64-encodes them and
' renders that text as a QR code. Errors are shown in a message box and become an empty string
' instead of propagating; inside CreateZatcaQRCode an error becomes a 1x1 bitmap.
Imports System.IO
Imports System.Globalization
Imports System.Text
Imports ZXing
Public Class SolviLorQR
    Enum Bill_Type
        POS
        BackOffice
        Vehicle_invoice
    End Enum
    ''' <summary>
    ''' Blank input returns an empty string before any writer is built; otherwise this renders a
    ''' 200x100 CODE_128 image with no margin and returns its PNG bytes as Base64.
    ''' </summary>
    Public Shared Function Barcode_Base64(Value As String) As String
        Try
            If String.IsNullOrWhiteSpace(Value) Then Return String.Empty
            Dim BarcodeWriter As New ZXing.BarcodeWriter With {
                    .Format = BarcodeFormat.CODE_128,
                    .Options = New ZXing.QrCode.QrCodeEncodingOptions With {
                    .Height = 100,
                    .Width = 200,
                    .Margin = 0}}

            Using QRCODE As Bitmap = BarcodeWriter.Write(Value)
                Using ms As New MemoryStream()
                    QRCODE.Save(ms, Imaging.ImageFormat.Png) ' Save the image
                    'Return as base64 (to embed the bitmap in HTML)
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Barcode_Base64: " & ex.Message, MsgBoxStyle.Critical)
            Return String.Empty
        End Try

    End Function
    Public Shared Function GetQR_Base64(billNo As String, companyName As String, stamp As DateTime, netAmt As Double, vatAmt As Double, companyVatRef As String) As String
        Try
            ' The QR image is 300x300 and is returned as Base64 PNG text, or as an empty string on
            ' error.
            Using qrBitmap As Bitmap = CreateZatcaQRCode(companyName, companyVatRef, stamp, netAmt, vatAmt, 300, 300)

                Using ms As New MemoryStream()
                    qrBitmap.Save(ms, Imaging.ImageFormat.Png) ' Save the image
                    'Return as base64 (to embed the bitmap in HTML)
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        Catch ex As Exception
            MsgBox("GetQR_Base64: " & ex.Message, MsgBoxStyle.Critical, "SolviLorQR")
            Return String.Empty
        End Try

    End Function
    Private Shared Function CreateZatcaQRCode(sellerName As String, vatRegistration As String, invoiceDate As DateTime, invoiceTotal As Double, vatTotal As Double, width As Integer, height As Integer) As System.Drawing.Bitmap
        Try
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            ' The invariant culture keeps the timestamp and the F2 amounts free of local
            ' separators, so 1234.5 becomes "1234.50" on any machine.
            Dim timestamp As String = invoiceDate.ToString("yyyy-MM-ddTHH:mm:ss", inv)

            ' Records are added in tag order 1 to 5 and concatenated in that same order.
            Dim tlvParts As New List(Of Byte())
            tlvParts.Add(GenerateTLV(1, sellerName))
            tlvParts.Add(GenerateTLV(2, vatRegistration))
            tlvParts.Add(GenerateTLV(3, timestamp))
            tlvParts.Add(GenerateTLV(4, invoiceTotal.ToString("F2", inv)))
            tlvParts.Add(GenerateTLV(5, vatTotal.ToString("F2", inv)))

            Dim tlvBytes As Byte() = tlvParts.SelectMany(Function(b) b).ToArray()
            ' The QR code carries the Base64 text of the TLV bytes, not the raw bytes themselves.
            Dim base64 As String = Convert.ToBase64String(tlvBytes)

            Dim writer As New BarcodeWriter With {
                .Format = BarcodeFormat.QR_CODE,
                .Options = New ZXing.QrCode.QrCodeEncodingOptions With {
                    .DisableECI = True,
                    .CharacterSet = "UTF-8",
                    .Width = width,
                    .Height = height,
                    .Margin = 1
                }
            }

            Return writer.Write(base64)
        Catch ex As Exception
            MsgBox("CreateZatcaQRCode: " & ex.Message, MsgBoxStyle.Critical, "SolviLorQR")
            ' Returning a 1x1 bitmap lets callers dispose or save the result without checking for
            ' Nothing.
            Return New System.Drawing.Bitmap(1, 1)
        End Try
    End Function



    Public Shared Function SetQR(dr As DataRow, billType As Bill_Type, companyName As String, companyVatRef As String) As String
        Try
            Dim doc_ref = String.Empty, stamp = DateTime.Now, net_amt = 0.0, vat_amt = 0.0
            Select Case billType
                Case Bill_Type.BackOffice
                    doc_ref = dr.Item("doc_ref").ToString
                    ' If parsing fails, TryParse sets stamp to DateTime.MinValue, so the earlier
                    ' DateTime.Now default is not kept.
                    DateTime.TryParse(dr.Item("stampdatetime").ToString, stamp)
                    ' DbDec reads the amounts with the invariant culture, so "1,234.50" gives
                    ' 1234.5 and a null or unparsable amount gives 0.
                    net_amt = DbDec(dr.Item("base_amt"))
                    vat_amt = DbDec(dr.Item("vat_amt"))
                Case Bill_Type.Vehicle_invoice
                    doc_ref = dr.Item("doc_ref").ToString
                    DateTime.TryParse(dr.Item("stampdatetime").ToString, stamp)
                    net_amt = DbDec(dr.Item("net_amt"))
                    vat_amt = DbDec(dr.Item("vat_amt"))
                Case Bill_Type.POS
                    ' POS rows take their reference from bill_no while the other types use
                    ' doc_ref. The reference only names the file and is not encoded in the QR.
                    doc_ref = dr.Item("bill_no").ToString
                    DateTime.TryParse(dr.Item("stampdatetime").ToString, stamp)
                    net_amt = DbDec(dr.Item("net_amt"))
                    vat_amt = DbDec(dr.Item("vat_amt"))
            End Select
            Try
                Dim tempPath As String = System.IO.Path.GetTempPath()
                Dim folderPath As String = System.IO.Path.Combine(tempPath, "SolviLorQR")
                If Not System.IO.Directory.Exists(folderPath) Then System.IO.Directory.CreateDirectory(folderPath)

                ' Every existing file in the folder is deleted first, so normally only the newest
                ' QR file remains. A file that cannot be deleted is skipped silently.
                Try
                    Dim files = System.IO.Directory.GetFiles(folderPath)
                    For Each f As String In files
                        Try
                            IO.File.SetAttributes(f, IO.FileAttributes.Normal)
                            IO.File.Delete(f)
                        Catch
                        End Try
                    Next
                Catch
                End Try

                ' A blank reference becomes "NA" and invalid filename characters become "_", so
                ' "A/1" gives "A_1".
                Dim baseName = If(String.IsNullOrWhiteSpace(doc_ref), "NA", doc_ref)
                For Each ch As Char In System.IO.Path.GetInvalidFileNameChars()
                    baseName = baseName.Replace(ch.ToString(), "_")
                Next

                ' UTC ticks keep file names distinct even when the same reference is saved twice.
                Dim fileName As String = $"{baseName}_{DateTime.UtcNow.Ticks.ToString()}.png"
                Dim filePath As String = System.IO.Path.Combine(folderPath, fileName)

                Using bmp As Bitmap = CreateZatcaQRCode(companyName, companyVatRef, stamp, net_amt, vat_amt, 400, 400)
                    bmp.Save(filePath, System.Drawing.Imaging.ImageFormat.Png)
                End Using
                ' The path is written back to the row's qr column, so the caller can read it from
                ' the row as well as from the return value.
                dr.Item("qr") = filePath


                Return filePath
            Catch ex As Exception
                MsgBox("SetQR: " & ex.Message, MsgBoxStyle.Critical, "SetQR")
                Return String.Empty
            End Try
        Catch ex As Exception
            MsgBox("SetQR: " & ex.Message, MsgBoxStyle.Critical, "SetQR")
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Builds one TLV record: a tag byte, a single length byte, then the UTF-8 value. For example,
    ''' tag 4 with "12.50" gives 04 05 followed by five ASCII bytes. The length counts bytes, not
    ''' characters, and must fit in one byte.
    ''' </summary>
    Private Shared Function GenerateTLV(tag As Byte, value As String) As Byte()
        Dim valueBytes As Byte() = Encoding.UTF8.GetBytes(value)
        Dim lengthBytes As Byte() = {CType(valueBytes.Length, Byte)}
        Return {tag}.Concat(lengthBytes).Concat(valueBytes).ToArray()
    End Function


End Class
