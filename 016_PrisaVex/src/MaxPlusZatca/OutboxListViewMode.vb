Namespace MaxPlusZatca

''' <summary>
''' How OutboxCardListControl shows the e-invoice outbox: as cards or as grid rows.
''' </summary>
Public Enum OutboxListViewMode
    Card
    Grid
End Enum

End Namespace
