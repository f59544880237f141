''' <summary>
''' Page layout of the business incubator shelf-rent statements: a narrow receipt (thermal
''' printer) or an A4 page.
''' </summary>
Public Enum BusinessIncubatorStatementLayout
    Thermal
    A4
End Enum
