' Records a serial code picked for a sale, with its warranty days.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosSelectedSerialModel
        Public Property SerialCode As String = ""
        Public Property WarrantyDays As Integer
    End Class
End Namespace
