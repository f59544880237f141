' Describes one serial number that can be picked, with its warranty and transaction reference, and
' builds its list label.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosSerialOptionModel
        Public Property SerialCode As String = ""
        Public Property WarrantyDays As Integer
        Public Property TransactionReference As String = ""

        Public ReadOnly Property DisplayText As String
            Get
                Dim text As String = If(String.IsNullOrWhiteSpace(SerialCode), "Manual serial", SerialCode)
                ' Serial S1 with 30 days reads "S1  |  Warranty 30 days", while zero or negative
                ' warranty adds nothing.
                If WarrantyDays > 0 Then
                    text &= "  |  Warranty " & WarrantyDays.ToString() & " days"
                End If
                Return text
            End Get
        End Property
    End Class
End Namespace
