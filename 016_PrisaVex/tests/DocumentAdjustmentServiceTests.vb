' Tests DocumentAdjustmentService's summary and its refresh of percent-based rows.
' CalculateSummary sorts adjustments by ProcessingKind and EffectSign into document, tax,
' discount, settlement and landed cost totals. RefreshPercentBaseAmounts recomputes percent rows
' from a new local base and rate, which feeds back into the summary.
Imports LanriDex

''' <summary>
''' Document adjustment totals as the POS and the sales documents use them.
''' </summary>
Public Class DocumentAdjustmentServiceTests
    ''' <summary>
    ''' Builds a fixed-amount row; only the kind, sign, amount and tax differ between rows.
    ''' </summary>
    Private Shared Function Adj(kind As String, sign As Integer, amount As Decimal, Optional tax As Decimal = 0D) As DocumentAdjustment
        Return New DocumentAdjustment With {.AdjustmentTypeCode = "T", .ProcessingKind = kind, .EffectSign = sign,
                                            .CalcMode = "AMOUNT", .AmountLc = amount, .TaxAmountLc = tax}
    End Function

    <Fact>
    Public Sub SummarySplitsDocumentSettlementAndLandedCost()
        Dim list As New List(Of DocumentAdjustment) From {
            Adj("DOCUMENT_ADJUSTMENT", -1, 10D),
            Adj("DOCUMENT_ADJUSTMENT", 1, 20D, 3D),
            Adj("SETTLEMENT_ADJUSTMENT", -1, 5D),
            Adj("LANDED_COST", 1, 7D),
            Adj("", -1, 2D)}
        ' The blank-kind row counts as a document adjustment: 20 − 10 − 2 = 8, with discount 10 +
        ' 2 = 12. Total impact 8 + 3 tax = 11; net due 11 − 5 settlement = 6. Landed cost 7 stays
        ' out of net due.
        Dim s = DocumentAdjustmentService.CalculateSummary(list)
        Assert.Equal(8D, s.DocumentAdjustmentAmountLc)
        Assert.Equal(3D, s.DocumentTaxAmountLc)
        Assert.Equal(12D, s.DocumentDiscountAmountLc)
        Assert.Equal(11D, s.DocumentTotalImpactLc)
        Assert.Equal(-5D, s.SettlementAmountLc)
        Assert.Equal(6D, s.NetDueImpactLc)
        Assert.Equal(7D, s.LandedCostAmountLc)
    End Sub

    <Fact>
    Public Sub PercentRowsFollowTheRefreshedBase()
        Dim discount As New DocumentAdjustment With {.AdjustmentTypeCode = "DISCOUNT", .ProcessingKind = "DOCUMENT_ADJUSTMENT",
                                                     .EffectSign = -1, .CalcMode = "PERCENT", .PercentValue = 5D}
        Dim list As New List(Of DocumentAdjustment) From {discount}
        ' A local base of 200 at rate 2 gives a foreign base of 100. Then 5% gives 10 local and 5
        ' foreign, and sign −1 makes net due −10.
        DocumentAdjustmentService.RefreshPercentBaseAmounts(list, 200D, 2D)
        Assert.Equal(10D, discount.AmountLc)
        Assert.Equal(5D, discount.AmountFc)
        Assert.Equal(100D, discount.BaseAmountFc)
        Assert.Equal(-10D, DocumentAdjustmentService.CalculateSummary(list).NetDueImpactLc)
    End Sub

    <Fact>
    Public Sub NothingGivesAnEmptySummary()
        ' A null list is expected to give zero totals rather than an error.
        Assert.Equal(0D, DocumentAdjustmentService.CalculateSummary(Nothing).NetDueImpactLc)
    End Sub
End Class
