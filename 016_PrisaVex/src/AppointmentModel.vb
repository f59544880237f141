''' <summary>
''' Carries one appointment: its time, staff, patient, status, duration and booked services.
''' </summary>
Public Class AppointmentModel
    Public Property DocRef As String
    Public Property DocDate As Date
    Public Property AppTime As Date
    Public Property StaffId As String
    Public Property PatientCode As String
    Public Property Status As String
    Public Property DurationMin As Integer
    Public Property PatientName As String
    Public Property inv_doc_ref As String
    Public Property notes As String
    ''' <summary>
    ''' Services stays Nothing, not an empty list, until a caller assigns one.
    ''' </summary>
    Public Property Services As List(Of AppointmentServiceModel)
    Public Property SlotSpan As Integer
    Public Property EndTime As Date
End Class
