''' <summary>
''' Carries one adjustment row as mutable properties with no logic of its own; nothing here derives
''' NetImpact from Amount, TaxAmount or EffectSign.
''' </summary>
Friend NotInheritable Class PosAdjustmentSummaryRow

    Public Property AdjustmentTypeCode As String

    Public Property AdjustmentNameEn As String

    Public Property AdjustmentNameAr As String

    Public Property ProcessingKind As String

    Public Property EffectSign As Integer

    Public Property AdjustmentCount As Integer

    Public Property Amount As Decimal

    Public Property TaxAmount As Decimal

    Public Property NetImpact As Decimal

End Class
