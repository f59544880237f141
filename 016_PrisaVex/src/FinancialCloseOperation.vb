''' <summary>
''' The operations of the financial close screens; FinancialCloseText gives each its title,
''' description and risk text.
''' </summary>
Public Enum FinancialCloseOperation
    SoftClose
    HardClose
    YearEndClose
    GenerateOpening
    ReopenPeriod
    BatchClose
    CatchUpClose
End Enum
