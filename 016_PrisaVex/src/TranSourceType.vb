''' <summary>
''' The system a transaction screen works for. The expense screen hands its value to
''' GetConnection, whose argument is the timeout in seconds, so the value is the usual 60.
''' </summary>
Public Enum TranSourceType
    Safe_Management_System = 60
End Enum
