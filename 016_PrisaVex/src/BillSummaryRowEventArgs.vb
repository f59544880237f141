''' <summary>
''' Event data carrying a single BillSummaryRow to event handlers.
''' </summary>
Public Class BillSummaryRowEventArgs
    Inherits EventArgs

    Public Sub New(row As BillSummaryRow)
        _Row = row
    End Sub

    Public ReadOnly Property Row As BillSummaryRow
End Class
