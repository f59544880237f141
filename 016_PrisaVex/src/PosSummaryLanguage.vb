''' <summary>
''' Language the POS sales summary report is rendered in.
''' </summary>
Public Enum PosSummaryLanguage
    English
    Arabic
End Enum
