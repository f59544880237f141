''' <summary>
''' One sales rep card of frm_backoffice_sales_man: a check box with the rep's name, and the
''' commission as a percentage and an amount. Setting one recalculates the other from the
''' dialog's transaction amount (3 decimals, midpoints away from zero) when that amount is above 0.
''' </summary>
Public Class ucSalesRepCard

    Public Property SalesCode As String
    Public Property SalesName As String
    Public Property SalesManID As String

    Private _perc As Decimal
    Private _amt As Decimal

    Public Sub Bind(ByVal r As DataRow)
        SalesCode = Convert.ToString(r("code"))
        SalesName = Convert.ToString(r("name"))
        SalesManID = Convert.ToString(r("salesManID"))
        chk_select.Text = SalesName
        CommissionPerc = CDec(Val(mycon.IsNull(r("comision"), 0)))
    End Sub

    Public ReadOnly Property IsSelected As Boolean
        Get
            Return chk_select.Checked
        End Get
    End Property

    Public Property CommissionPerc As Decimal
        Get
            Return _perc
        End Get
        Set(value As Decimal)
            _perc = value
            Dim trans As Decimal = TransAmount()
            If trans > 0D Then _amt = Math.Round(trans * value / 100D, 3, MidpointRounding.AwayFromZero)
            ShowValues()
        End Set
    End Property

    Public Property CommissionAmt As Decimal
        Get
            Return _amt
        End Get
        Set(value As Decimal)
            _amt = value
            Dim trans As Decimal = TransAmount()
            If trans > 0D Then _perc = Math.Round(value / trans * 100D, 3, MidpointRounding.AwayFromZero)
            ShowValues()
        End Set
    End Property

    ''' <summary>The transaction amount typed in the dialog that holds the card; 0 when none.</summary>
    Private Function TransAmount() As Decimal
        Dim owner As frm_backoffice_sales_man = TryCast(FindForm(), frm_backoffice_sales_man)
        Dim trans As Decimal
        If owner IsNot Nothing Then Decimal.TryParse(owner.txt_trans_amt.Text, trans)
        Return trans
    End Function

    Private Sub ShowValues()
        txt_perc.Text = _perc.ToString()
        txt_amt.Text = _amt.ToString()
    End Sub

    Private Sub txt_perc_Validated(sender As Object, e As EventArgs) Handles txt_perc.Validated
        Dim v As Decimal
        If Decimal.TryParse(txt_perc.Text, v) AndAlso v >= 0D Then CommissionPerc = v Else ShowValues()
    End Sub

    Private Sub txt_amt_Validated(sender As Object, e As EventArgs) Handles txt_amt.Validated
        Dim v As Decimal
        If Decimal.TryParse(txt_amt.Text, v) AndAlso v >= 0D Then CommissionAmt = v Else ShowValues()
    End Sub

End Class
