' Plain data for the point-of-sale screen: one class carries the session's shift, user, location,
' price list, order mode and customer, defaulting to a walk-in retail sale, and the other carries
' sale totals.
Namespace NewPOSScreen.CashMainModern.Models

    Public Class ModernPosSessionContext
        Public Property ShiftId As Integer
        Public Property ShiftTimeText As String = ""

        Public Property SalesDate As Date = Date.Today
        Public Property UserId As String = ""
        Public Property UserName As String = ""
        Public Property PosId As String = ""

        Public Property BranchCode As String = ""
        Public Property LocationCode As String = ""
        Public Property LocationName As String = ""
        Public Property PriceListCode As String = ""

        Public Property OrderModeId As Integer = 0
        Public Property OrderModeName As String = "Retail"

        Public Property CustomerCode As String = ""
        Public Property CustomerName As String = "Walk-in"

        Public Property IsShiftOpen As Boolean
        Public Property BlockSalesNoStock As Boolean
        ''' <summary>
        ''' Built with each context, so it starts out non-Nothing.
        ''' </summary>
        Public Property LegacySettings As New ModernPosLegacySettingsModel
        Public Property Message As String = ""

        Public ReadOnly Property ShiftCaption As String
            Get
                ' The shift number appears only while the shift is open, e.g. ShiftId 12 gives
                ' "Shift #12"; once closed, ShiftId is ignored.
                Return If(IsShiftOpen, "Shift #" & ShiftId.ToString, "Shift closed")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Stores amounts only; whatever fills it decides how gross, discount, VAT and net relate.
    ''' </summary>
    Public Class ModernPosTotalsModel
        Public Property QuantityTotal As Decimal
        Public Property GrossAmount As Decimal
        Public Property DiscountAmount As Decimal
        Public Property VatAmount As Decimal
        Public Property NetAmount As Decimal
    End Class

End Namespace
