''' <summary>
''' Outcome of an upload: an integer success value, message, status code and response preview text.
''' </summary>
Public Class BackupUploadResponse
    Public Property Success As Integer
    Public Property Message As String
    Public Property StatusCode As Integer
    Public Property ResponsePreview As String
End Class
