''' <summary>
''' A staff member (sales representative) shown as a column of the salon schedule.
''' </summary>
Public Class StaffModel
    Public Property StaffId As String
    Public Property StaffName As String
End Class
