''' <summary>
''' A modifier's display and print names in English and Arabic, tied to a group through
''' ModifierGroupId.
''' </summary>
Public Class ModifierHeader
    Public Property ModifierId As Integer
    Public Property EnglishName As String
    Public Property ArabicName As String
    Public Property PrintEnglishName As String
    Public Property PrintArabicName As String
    Public Property ModifiedDate As Date?
    Public Property ModifierGroupId As Integer

End Class
