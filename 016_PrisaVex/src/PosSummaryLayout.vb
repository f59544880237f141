''' <summary>
''' Page layout of the POS sales summary report: a narrow receipt (thermal printer) or an A4 page.
''' </summary>
Public Enum PosSummaryLayout
    Thermal
    A4
End Enum
