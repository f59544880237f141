' Holds the captions and totals for the modern cash screen. A new instance starts with placeholder
' captions, zero totals and a creation time read from the local clock.
Namespace NewPOSScreen.CashMainModern.Models
Public Class CashMainModernViewState
    Public Property ShiftInfo As String = "Shift not loaded"
    Public Property BillInfo As String = "New bill"
    Public Property DineInInfo As String = "No table"
    Public Property CustomerInfo As String = "Walk-in"
    Public Property OrderModeInfo As String = "Retail"
    Public Property NetTotal As Decimal = 0D
    Public Property VatTotal As Decimal = 0D
    Public Property QtyTotal As Decimal = 0D
    Public Property StatusText As String = "Ready"
    Public Property CreatedAt As DateTime = DateTime.Now
End Class
End Namespace
