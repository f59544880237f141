''' <summary>
''' One document-level adjustment (discount, charge, settlement or landed cost) of a sales or
''' purchase document or a POS bill. Amounts are stored as magnitudes; EffectSign (-1 or 1) gives
''' the direction. A PERCENT row takes its amount from PercentValue of BaseAmountLc.
''' </summary>
<Serializable>
Public Class DocumentAdjustment
    Public Property AdjustmentId As Long
    Public Property DocSide As String
    Public Property DocType As String
    Public Property DocRef As String
    Public Property AdjustmentTypeCode As String
    ''' <summary>DOCUMENT_ADJUSTMENT, SETTLEMENT_ADJUSTMENT or LANDED_COST.</summary>
    Public Property ProcessingKind As String
    ''' <summary>-1 lowers the document, 1 raises it, 0 means not set yet.</summary>
    Public Property EffectSign As Integer
    ''' <summary>AMOUNT or PERCENT.</summary>
    Public Property CalcMode As String
    Public Property PercentValue As Decimal
    Public Property AmountFc As Decimal
    Public Property AmountLc As Decimal
    Public Property TaxAmountFc As Decimal
    Public Property TaxAmountLc As Decimal
    Public Property BaseAmountFc As Decimal
    Public Property BaseAmountLc As Decimal
    Public Property CurrencyCode As String
    Public Property CurrencyRate As Decimal
    Public Property AllocationMethod As String
    Public Property PostingAccRef As String
    Public Property ContraAccRef As String
    Public Property Narration As String
    Public Property Status As String
End Class

''' <summary>
''' A row of doc_adjustment_type_master: what an adjustment type does by default.
''' </summary>
Public Class DocumentAdjustmentType
    Public Property AdjustmentTypeCode As String
    Public Property NameEn As String
    Public Property NameAr As String
    Public Property DefaultProcessingKind As String
    Public Property DefaultEffectSign As Integer
    Public Property DefaultCalcMode As String
    Public Property TaxBehavior As String
    Public Property AffectsTaxBase As Boolean
    Public Property AffectsDocumentTotal As Boolean
    Public Property AffectsNetDue As Boolean
    Public Property AffectsInventoryCost As Boolean
    Public Property AllowLandedCost As Boolean
    Public Property DefaultAllocationMethod As String
    Public Property PostingAccRef As String
    Public Property ContraAccRef As String
    Public Property Active As Boolean
    Public Property SortOrder As Integer

    ''' <summary>
    ''' The name shown in the type lists: both names when both exist, else the one that exists,
    ''' else the code.
    ''' </summary>
    Public ReadOnly Property DisplayNameEnAr As String
        Get
            Dim en As String = If(NameEn, String.Empty).Trim()
            Dim ar As String = If(NameAr, String.Empty).Trim()
            If en <> "" AndAlso ar <> "" AndAlso Not String.Equals(en, ar, StringComparison.Ordinal) Then Return en & " / " & ar
            If en <> "" Then Return en
            If ar <> "" Then Return ar
            Return If(AdjustmentTypeCode, String.Empty)
        End Get
    End Property
End Class

''' <summary>
''' Signed local-currency totals of a list of adjustments, split by processing kind.
''' </summary>
Public Class DocumentAdjustmentSummary
    ''' <summary>Signed amounts (tax excluded) of the DOCUMENT_ADJUSTMENT rows.</summary>
    Public Property DocumentAdjustmentAmountLc As Decimal
    ''' <summary>Signed tax of the DOCUMENT_ADJUSTMENT rows.</summary>
    Public Property DocumentTaxAmountLc As Decimal
    ''' <summary>Amounts of the DOCUMENT_ADJUSTMENT rows that lower the document, as a positive figure.</summary>
    Public Property DocumentDiscountAmountLc As Decimal
    ''' <summary>Signed amount plus tax of the SETTLEMENT_ADJUSTMENT rows; they change the due amount only.</summary>
    Public Property SettlementAmountLc As Decimal
    ''' <summary>Signed amounts of the LANDED_COST rows.</summary>
    Public Property LandedCostAmountLc As Decimal

    ''' <summary>What the adjustments add to the document total: amount plus tax.</summary>
    Public ReadOnly Property DocumentTotalImpactLc As Decimal
        Get
            Return DocumentAdjustmentAmountLc + DocumentTaxAmountLc
        End Get
    End Property

    ''' <summary>What the adjustments add to the amount due: document impact plus settlements.</summary>
    Public ReadOnly Property NetDueImpactLc As Decimal
        Get
            Return DocumentTotalImpactLc + SettlementAmountLc
        End Get
    End Property
End Class
