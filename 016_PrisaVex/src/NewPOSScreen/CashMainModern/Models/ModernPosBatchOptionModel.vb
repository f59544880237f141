' Describes one batch that can be chosen for an item, and builds its one-line label from the batch
' reference, the stock on hand and the expiry date.
Namespace NewPOSScreen.CashMainModern.Models
    Public Class ModernPosBatchOptionModel
        Public Property BatchRef As String = ""
        Public Property QuantityOnHand As Decimal
        Public Property Factor As Decimal = 1D
        Public Property ExpireDate As Date?
        Public Property ProductionDate As Date?

        Public ReadOnly Property DisplayText As String
            Get
                Dim parts As New List(Of String)()
                parts.Add(If(String.IsNullOrWhiteSpace(BatchRef), "Manual batch", BatchRef))
                If QuantityOnHand > 0D Then
                    parts.Add("Qty " & QuantityOnHand.ToString("0.###"))
                End If
                If ExpireDate.HasValue Then
                    parts.Add("Exp " & ExpireDate.Value.ToString("yyyy-MM-dd"))
                End If
                ' A batch ABC holding 2.5 with no expiry reads "ABC  |  Qty 2.5", since zero or
                ' negative stock is left out of the label.
                Return String.Join("  |  ", parts.ToArray())
            End Get
        End Property
    End Class
End Namespace
