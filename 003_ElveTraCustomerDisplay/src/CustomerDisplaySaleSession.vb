Public Class CustomerDisplaySaleTotals
    Public Property Subtotal As Decimal
    Public Property TotalAmount As Decimal
    Public Property PaidAmount As Decimal
    Public Property ChangeAmount As Decimal
End Class

Public Class CustomerDisplaySaleTotalsChangedEventArgs
    Inherits EventArgs

    Public Sub New(totals As CustomerDisplaySaleTotals)
        Me.Totals = totals
    End Sub

    Public ReadOnly Property Totals As CustomerDisplaySaleTotals
End Class

''' <summary>
''' Keeps the items and totals of one sale and sends each step to the display through a
''' CustomerDisplaySaleAdapter. The subtotal is the sum of the effective line totals, the total is
''' the subtotal less the sale discount, and change is paid minus total.
''' </summary>
Public Class CustomerDisplaySaleSession
    Implements IDisposable

    Private ReadOnly _adapter As CustomerDisplaySaleAdapter
    Private ReadOnly _items As New List(Of CustomerDisplaySaleItem)()
    Private _saleDiscount As Decimal
    Private _paidAmount As Decimal
    Private _saleActive As Boolean
    Private _disposed As Boolean

    Public Event DisplayError As EventHandler(Of DisplayErrorEventArgs)
    Public Event StateChanged As EventHandler(Of DisplayStateChangedEventArgs)
    Public Event TotalsChanged As EventHandler(Of CustomerDisplaySaleTotalsChangedEventArgs)

    Public Sub New(settings As CustomerDisplaySettings, options As CustomerDisplaySaleAdapterOptions)
        _adapter = New CustomerDisplaySaleAdapter(settings, options)
        AddHandler _adapter.DisplayError, AddressOf AdapterDisplayError
        AddHandler _adapter.StateChanged, AddressOf AdapterStateChanged
    End Sub

    Public ReadOnly Property Adapter As CustomerDisplaySaleAdapter
        Get
            Return _adapter
        End Get
    End Property

    Public ReadOnly Property IsSaleActive As Boolean
        Get
            Return _saleActive
        End Get
    End Property

    ''' <summary>
    ''' A new object on each read, so the caller cannot change the session's totals.
    ''' </summary>
    Public ReadOnly Property CurrentTotals As CustomerDisplaySaleTotals
        Get
            Dim subtotal As Decimal = _items.Sum(Function(item) item.GetEffectiveLineTotal())
            Dim total As Decimal = subtotal - _saleDiscount
            Return New CustomerDisplaySaleTotals() With {
                .Subtotal = subtotal,
                .TotalAmount = total,
                .PaidAmount = _paidAmount,
                .ChangeAmount = _paidAmount - total
            }
        End Get
    End Property

    ''' <summary>
    ''' While a sale is active this does nothing, unless restart is True: then the items, discount
    ''' and payment are dropped and the sale starts again.
    ''' </summary>
    Public Sub BeginSale(Optional restart As Boolean = False)
        If _saleActive AndAlso Not restart Then Return

        ResetSale()
        _saleActive = True
        _adapter.OnSaleStarted()
        RaiseTotalsChanged()
    End Sub

    ''' <summary>
    ''' Starts a sale when none is active. The item frame carries the new bill total.
    ''' </summary>
    Public Sub AddItem(item As CustomerDisplaySaleItem)
        If item Is Nothing Then Return
        BeginSale()

        _items.Add(item)
        Dim totals As CustomerDisplaySaleTotals = CurrentTotals
        _adapter.OnItemAdded(item, totals)
        If _adapter.Options.ShowTotalAfterItemAdded Then
            _adapter.OnTotalsChanged(totals)
        End If
        RaiseTotalsChanged()
    End Sub

    ''' <summary>
    ''' The display shows the discount only when it changes.
    ''' </summary>
    Public Sub SetSaleDiscount(discountAmount As Decimal)
        BeginSale()
        If discountAmount = _saleDiscount Then Return

        _saleDiscount = discountAmount
        _adapter.OnDiscountChanged(discountAmount)
        RaiseTotalsChanged()
    End Sub

    Public Sub SetPayment(paidAmount As Decimal)
        BeginSale()

        _paidAmount = paidAmount
        _adapter.OnPaymentChanged(CurrentTotals)
        RaiseTotalsChanged()
    End Sub

    ''' <summary>
    ''' Complete and cancel end an active sale; with no sale active they do nothing.
    ''' </summary>
    Public Sub CompleteSale()
        If Not _saleActive Then Return

        _saleActive = False
        _adapter.OnSaleCompleted()
    End Sub

    Public Sub CancelSale()
        If Not _saleActive Then Return

        _saleActive = False
        ResetSale()
        _adapter.OnSaleCancelled()
        RaiseTotalsChanged()
    End Sub

    Private Sub ResetSale()
        _items.Clear()
        _saleDiscount = 0D
        _paidAmount = 0D
    End Sub

    Private Sub RaiseTotalsChanged()
        RaiseEvent TotalsChanged(Me, New CustomerDisplaySaleTotalsChangedEventArgs(CurrentTotals))
    End Sub

    Private Sub AdapterDisplayError(sender As Object, e As DisplayErrorEventArgs)
        RaiseEvent DisplayError(Me, e)
    End Sub

    Private Sub AdapterStateChanged(sender As Object, e As DisplayStateChangedEventArgs)
        RaiseEvent StateChanged(Me, e)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _disposed Then Return

        RemoveHandler _adapter.DisplayError, AddressOf AdapterDisplayError
        RemoveHandler _adapter.StateChanged, AddressOf AdapterStateChanged
        _adapter.Dispose()
        _disposed = True
    End Sub
End Class
