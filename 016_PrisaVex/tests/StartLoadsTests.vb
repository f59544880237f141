Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports PrisaVex

''' <summary>
''' How the start shapes what it loads into what the screens read: the stored company logo into
''' the file the receipt prints, the stored payment pictures into the payment screen's icons.
''' </summary>
Public Class StartLoadsTests
    Private Shared Function Png(width As Integer, height As Integer) As Byte()
        Using bmp As New Bitmap(width, height)
            Using ms As New MemoryStream()
                bmp.Save(ms, ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub StoredCompanyLogoIsTheLogoTheReceiptPrints()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "logo" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim parameters As DataSet = LanriDex.LanriDex.dstSystemParameter
        Try
            ' Nothing stored, or bytes that are no picture, and no logo file there: no logo.
            Assert.Equal("", frmsplash.SaveCompanyLogo(folder, "01", Nothing))
            Assert.Equal("", frmsplash.SaveCompanyLogo(folder, "01", Encoding.ASCII.GetBytes("NULL")))

            Dim logoPath As String = frmsplash.SaveCompanyLogo(folder, "01", Png(7, 5))
            Assert.Equal(Path.Combine(folder, "01.logo"), logoPath)
            ' Without a stored picture, the logo file already there serves.
            Assert.Equal(logoPath, frmsplash.SaveCompanyLogo(folder, "02", Nothing))

            Dim ds As New DataSet()
            Dim t = ds.Tables.Add("param")
            t.Columns.Add("code", GetType(String))
            t.Columns.Add("Valuee", GetType(String))
            t.Rows.Add("showreceiptlogo", "Yes")
            LanriDex.LanriDex.dstSystemParameter = ds
            Code.company_logo_path = logoPath
            Using logo As Image = Code.Get_Printer_Logo()
                Assert.Equal(New Size(7, 5), logo.Size)
            End Using
        Finally
            Code.company_logo_path = Nothing
            LanriDex.LanriDex.dstSystemParameter = parameters
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub PaymentPicturesBecomeTheIconsThePaymentScreenShows()
        Dim t As New DataTable("payment_method")
        t.Columns.Add("code", GetType(String))
        t.Columns.Add("img", GetType(Byte()))
        t.Rows.Add("BHD", Png(4, 3))
        t.Rows.Add("VISA", DBNull.Value)
        t.Rows.Add("CHQ", Encoding.ASCII.GetBytes("NULL"))

        frmsplash.AddPaymentMethodIcons(t)

        Assert.Equal(New Size(4, 3), Assert.IsAssignableFrom(Of Image)(t.Rows(0)("icon")).Size)
        Assert.True(IsDBNull(t.Rows(1)("icon")))
        Assert.True(IsDBNull(t.Rows(2)("icon")))
    End Sub
End Class
