''' <summary>
''' Outcome of bootstrap key preparation; InstallServices reports its non-blank Message.
''' </summary>
Public Class MaxReportsV2BootstrapResult
    Public Property KeySaved As Boolean
    Public Property KeyCreated As Boolean
    Public Property Source As String
    Public Property Message As String
End Class
