''' <summary>
''' Column layouts of the POS transaction grid: wide retail columns, tight restaurant columns, and
''' one or two text lines per item.
''' </summary>
Public Enum PosTransactionGridMode
    RetailWide
    RestaurantTight
    SingleLine
    TwoLine
End Enum
