''' <summary>
''' Holds one staff record as settable properties with no logic of its own.
''' </summary>
Public Class SalonStaffInfo


    Public Property Id As String
    Public Property Name As String
    Public Property Mobile As String
    Public Property Telephone As String
    Public Property from_users As String
    Public Property salesManComPerc As Decimal

End Class
