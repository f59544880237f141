''' <summary>
''' Holds one transaction grid column's settings: a name, English and Arabic headers, a weight with
''' a minimum width, text alignment and a clickable flag, all still settable after construction.
''' </summary>
Friend Class PosTransactionGridColumn
Public Sub New(name As String, englishHeader As String, arabicHeader As String, weight As Single, minWidth As Integer, textAlign As ContentAlignment, isClickable As Boolean)
Me.Name = name
Me.EnglishHeader = englishHeader
Me.ArabicHeader = arabicHeader
Me.Weight = weight
Me.MinWidth = minWidth
Me.TextAlign = textAlign
Me.IsClickable = isClickable
End Sub

Public Property Name As String
Public Property EnglishHeader As String
Public Property ArabicHeader As String
Public Property Weight As Single
Public Property MinWidth As Integer
Public Property TextAlign As ContentAlignment
Public Property IsClickable As Boolean

Public Function GetHeader(useArabic As Boolean) As String
' Arabic is used only when requested and not blank, so a null, empty or whitespace Arabic header
' falls back to English.
If useArabic AndAlso Not String.IsNullOrWhiteSpace(ArabicHeader) Then
Return ArabicHeader
End If

Return EnglishHeader
End Function
End Class
