' Stand-in for the identity smart card SDK's card data (BH.CIO.Smartcard.Data.SmartcardData): the
' card reader device and its SDK cannot be had here. It holds the fields the card screen reads.
Public Class SmartcardData
    Public Property IdNumber As String
    Public Property EnglishFullName As String
    Public Property Gender As String
    Public Property BirthDate As String
    Public Property IsoNationalityCode As String
    Public Property PassportNumber As String
    Public Property EmploymentId As String
    Public Property SponserNameEnglish As String
    Public Property AddressEnglish As String
    Public Property Photo As Byte()
    Public Property PhotoB64Encoded As String
    Public Property MiscellaneousTextData As Object = New Dictionary(Of String, String)
End Class
