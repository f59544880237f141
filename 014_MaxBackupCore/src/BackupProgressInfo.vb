''' <summary>
''' A progress update: a message and an optional percentage that may be left null.
''' </summary>
Public Class BackupProgressInfo
    Public Property Message As String
    Public Property Percent As Integer?
End Class
