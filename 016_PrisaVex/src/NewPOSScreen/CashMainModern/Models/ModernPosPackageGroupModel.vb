' Carries one package group's settings, including its parent, its level limits, colour texts,
' price-list code and several prompt and change flags, and gives the group a display name.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosPackageGroupModel
        Public Property PackageId As Integer
        Public Property ParentPackageId As Integer
        Public Property PackageName As String = ""
        Public Property MaxPackageLevel As Integer
        Public Property MaxItemLevel As Integer
        Public Property ButtonBackColorText As String = ""
        Public Property ButtonForeColorText As String = ""
        Public Property ChangePackagePrice As Boolean
        Public Property PriceListCode As String = ""
        Public Property AskSalesman As Boolean
        Public Property AllowChangeQuantity As Boolean = True

        Public ReadOnly Property DisplayName As String
            Get
                ' A blank or whitespace name falls back to the id, so group 7 shows as "Package
                ' group 7".
                Return If(String.IsNullOrWhiteSpace(PackageName), "Package group " & PackageId.ToString(), PackageName)
            End Get
        End Property
    End Class
End Namespace
