''' <summary>
''' Holds a customer code, an account reference and a true/false status.
''' </summary>
Public Class Cust_Info
    Public Property code As String
    Public Property acc_ref As String
    Public Property status As Boolean
End Class
