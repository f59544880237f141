' Tests SolviLorQR's e-invoice QR. The image is decoded with ZXing, and its text is read back as
' Base64 of TLV fields: one tag byte, one length byte, then that many UTF-8 bytes. It also checks
' that amounts are written the same under a comma-decimal culture, and that blank barcode text
' gives an empty image string.
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports LanriDex

Public Class SolviLorQRTests

    <Fact>
    Public Sub E_invoice_QR_holds_the_five_TLV_fields()
        ' Arguments are bill number, seller name, time, total and VAT amount, then the VAT number.
        Dim png = SolviLorQR.GetQR_Base64("B-1", "Shop ع", New DateTime(2024, 3, 5, 14, 7, 9), 1234.5, 161.02, "300000000000003")

        Dim text As String
        Using ms As New MemoryStream(Convert.FromBase64String(png)), bmp As New Bitmap(ms)
            text = New ZXing.BarcodeReader().Decode(bmp).Text
        End Using

        ' The QR text itself is Base64; the TLV bytes are under it.
        Dim tlv = Convert.FromBase64String(text)
        Dim fields As New Dictionary(Of Integer, String)
        Dim i = 0
        While i < tlv.Length
            ' The length byte counts UTF-8 bytes, not characters, so the Arabic letter in "Shop ع"
            ' takes two bytes; one length byte caps each value at 255 bytes.
            fields(tlv(i)) = Encoding.UTF8.GetString(tlv, i + 2, tlv(i + 1))
            i += 2 + tlv(i + 1)
        End While

        Assert.Equal("Shop ع", fields(1))
        Assert.Equal("300000000000003", fields(2))
        ' The time is written in ISO form without a zone, and the amounts always have two decimals
        ' with a point.
        Assert.Equal("2024-03-05T14:07:09", fields(3))
        Assert.Equal("1234.50", fields(4))
        Assert.Equal("161.02", fields(5))
    End Sub

    <Fact>
    Public Sub Bill_row_amounts_keep_their_value_under_a_comma_culture()
        Dim dt As New Data.DataTable()
        dt.Columns.Add("bill_no", GetType(String))
        dt.Columns.Add("stampdatetime", GetType(DateTime))
        dt.Columns.Add("net_amt", GetType(Decimal))
        dt.Columns.Add("vat_amt", GetType(Decimal))
        dt.Columns.Add("qr", GetType(String))
        ' The qr column starts empty.
        Dim row = dt.Rows.Add("1001", New DateTime(2024, 3, 5, 14, 7, 9), 1234.5D, 161.02D, Nothing)

        Dim saved = Globalization.CultureInfo.CurrentCulture
        Dim path As String
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            ' Returns the path of the saved QR image, built from the row's net_amt and vat_amt.
            path = SolviLorQR.SetQR(row, SolviLorQR.Bill_Type.POS, "Shop", "300000000000003")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try

        Dim tlv As String
        Using bmp As New Bitmap(path)
            tlv = Encoding.UTF8.GetString(Convert.FromBase64String(New ZXing.BarcodeReader().Decode(bmp).Text))
        End Using
        Assert.Contains("1234.50", tlv)
        Assert.Contains("161.02", tlv)
    End Sub

    <Fact>
    Public Sub Blank_barcode_text_gives_an_empty_image()
        ' Text that is only whitespace counts as blank.
        Assert.Equal("", SolviLorQR.Barcode_Base64(" "))
    End Sub
End Class
