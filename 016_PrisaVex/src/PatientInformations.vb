' Carries two string values, a last appointment and a branch code, with no logic.
Imports System.Data.SqlClient
Public Class PatientInformations
    Public Property Last_Appointment As String
    Public Property branch_code As String


End Class
