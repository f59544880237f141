''' <summary>
''' A modifier group named in English and Arabic, with an AutoPopup flag.
''' </summary>
Public Class ModifierGroup
    Public Property ModifierGroupId As Integer
    Public Property EnglishName As String
    Public Property ArabicName As String
    Public Property ModifiedDate As Date?
    Public Property AutoPopup As Boolean
End Class
