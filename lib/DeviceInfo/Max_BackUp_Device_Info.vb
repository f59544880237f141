Namespace DeviceInfo
    ''' <summary>
    ''' One scheduled database backup. 004 stores it as XML (XmlSerializer) in the "data" value of
    ''' HKLM\SOFTWARE\MaxAutoBackup\&lt;database&gt;; 014's scheduler reads it back. Timeing holds
    ''' the HH:mm times of day at which the backup runs.
    ''' </summary>
    Public Class Max_BackUp_Device_Info
        Public Property Timeing As List(Of String)
        Public Property BackUp_Path As String
        Public Property Compnay_Name As String
        Public Property DataBase As String
        Public Property Device_Name As String
        Public Property Login_User As String
        Public Property Login_Password As String
        Public Property Server As String
        Public Property LastBackup As String
        Public Property Max_File_Count As Integer
        Public Property System_Type_ID As Integer
    End Class
End Namespace
