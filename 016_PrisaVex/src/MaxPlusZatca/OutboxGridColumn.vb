' Holds one column definition for the outbox grid: a key, header text and width percentage.
Namespace MaxPlusZatca
Public Class OutboxGridColumn
    Public Property Key As String
    Public Property Header As String
    Public Property WidthPercent As Single
End Class
End Namespace
