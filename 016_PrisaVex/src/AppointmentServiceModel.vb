''' <summary>
''' Describes one service booked within an appointment, with its duration.
''' </summary>
Public Class AppointmentServiceModel
    Public Property ServiceName As String
    Public Property factor As Integer
    Public Property durationMin As Integer
End Class
