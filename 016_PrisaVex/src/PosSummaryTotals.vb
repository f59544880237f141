''' <summary>
''' Holds a flat set of Decimal amounts plus one Integer count, ComplimentaryCount, as independent
''' read-write auto-properties, with no logic of its own. No property is computed from another, so
''' related figures such as NetSales and GrossSales, or the cash movement split, agree only if the
''' code that fills them makes them agree. Every value starts at zero, the default for Decimal and
''' Integer, until it is set. The class is Friend and NotInheritable, so only code in the same
''' assembly can use it, and no class can derive from it.
''' </summary>
Friend NotInheritable Class PosSummaryTotals
    Public Property GrossSales As Decimal
    Public Property NetSales As Decimal
    Public Property CashSales As Decimal
    Public Property OtherSales As Decimal
    Public Property CreditCustomer As Decimal
    Public Property CashIn As Decimal
    Public Property CashOut As Decimal
    Public Property Discount As Decimal
    Public Property LineDiscount As Decimal
    Public Property ComplimentaryCount As Integer
    Public Property ComplimentaryAmount As Decimal
    Public Property SalesReturn As Decimal
    Public Property SalesVoid As Decimal
    Public Property Vat As Decimal
    Public Property Rounding As Decimal
    Public Property TotalCost As Decimal
    Public Property NewGiftCard As Decimal
    Public Property RechargeGiftCard As Decimal
    Public Property ExpenseAmount As Decimal
    Public Property ExpenseVat As Decimal
    Public Property CreditPendingAmount As Decimal
    Public Property CreditCollectedAmount As Decimal
    Public Property CreditCollectionAmount As Decimal
    Public Property InsuranceAmount As Decimal
    Public Property InsuranceAcceptedAmount As Decimal
    Public Property InsuranceRejectedAmount As Decimal
    Public Property InsurancePaidAmount As Decimal
    Public Property InsuranceBalanceAmount As Decimal
    Public Property PromotionLineDiscount As Decimal
    Public Property PromotionNetSales As Decimal
    Public Property AdjustmentAmount As Decimal
    Public Property AdjustmentTaxAmount As Decimal
    Public Property AdjustmentNetImpact As Decimal
    Public Property CashMovementAmount As Decimal
    Public Property CashMovementCashCardAmount As Decimal
    Public Property CashMovementCashAmount As Decimal
    Public Property CashMovementCardAmount As Decimal
    Public Property CashMovementOtherAmount As Decimal
End Class
