''' <summary>
''' Translates point-of-sale events such as items added, totals, payments and sale completion into
''' calls on a CustomerDisplayManager that it creates and owns. CustomerDisplaySaleAdapterOptions
''' supplies message text and behaviour switches, and CustomerDisplaySaleItem carries one line's
''' figures. Each public event method first calls EnsureStarted, which may start the display lazily,
''' and then runs the manager call through SafeDisplayCall. By default this reports display failures
''' through DisplayError and keeps them away from the sale code. Manager error and state events are
''' re-raised with the adapter as sender, and Dispose unhooks them before disposing the manager.
''' </summary>
Public Class CustomerDisplaySaleAdapter
    Implements IDisposable

    Private ReadOnly _manager As CustomerDisplayManager
    Private ReadOnly _options As CustomerDisplaySaleAdapterOptions
    Private _started As Boolean
    Private _disposed As Boolean

    Public Event DisplayError As EventHandler(Of DisplayErrorEventArgs)
    Public Event StateChanged As EventHandler(Of DisplayStateChangedEventArgs)

    Public Sub New(settings As CustomerDisplaySettings)
        Me.New(settings, New CustomerDisplaySaleAdapterOptions())
    End Sub

    ''' <summary>
    ''' A null settings object falls back to defaults for display type None, and null options fall
    ''' back to a fresh default set, so the adapter can still be built; the manager created here is
    ''' owned until Dispose.
    ''' </summary>
    Public Sub New(settings As CustomerDisplaySettings, options As CustomerDisplaySaleAdapterOptions)
        If settings Is Nothing Then
            settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None)
        End If

        _options = If(options, New CustomerDisplaySaleAdapterOptions())
        _manager = New CustomerDisplayManager(settings)

        AddHandler _manager.ErrorOccurred, AddressOf ManagerErrorOccurred
        AddHandler _manager.StateChanged, AddressOf ManagerStateChanged
    End Sub

    Public ReadOnly Property Manager As CustomerDisplayManager
        Get
            Return _manager
        End Get
    End Property

    Public ReadOnly Property Options As CustomerDisplaySaleAdapterOptions
        Get
            Return _options
        End Get
    End Property

    Public ReadOnly Property IsStarted As Boolean
        Get
            Return _started
        End Get
    End Property

    ''' <summary>
    ''' Stores the manager's result in _started; if Start throws, _started keeps its previous value
    ''' and, with errors swallowed, False is returned.
    ''' </summary>
    Public Function Start() As Boolean
        Return SafeDisplayCall(Function()
                                   _started = _manager.Start()
                                   Return _started
                               End Function)
    End Function

    ''' <summary>
    ''' _started is cleared only after StopDisplay returns, so a failed stop leaves the adapter
    ''' marked as started.
    ''' </summary>
    Public Sub [Stop]()
        SafeDisplayCall(Sub()
                            _manager.StopDisplay()
                            _started = False
                        End Sub)
    End Sub

    Public Sub OnSaleStarted()
        EnsureStarted()

        If _options.ShowIdleOnStart Then
            SafeDisplayCall(Sub() _manager.ShowIdle())
        End If
    End Sub

    ''' <summary>
    ''' With no separate bill total, the line total is also shown as the bill total.
    ''' </summary>
    Public Sub OnItemAdded(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal)
        OnItemAdded(itemName, quantity, unitPrice, lineTotal, lineTotal)
    End Sub

    Public Sub OnItemAdded(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal, billTotal As Decimal)
        Dim item As New CustomerDisplaySaleItem(itemName, quantity, unitPrice, lineTotal)
        Dim totals As New CustomerDisplaySaleTotals() With {.TotalAmount = billTotal}
        OnItemAdded(item, totals)
    End Sub

    ''' <summary>
    ''' Null items are ignored silently, and the shown total is only this item's effective line
    ''' total.
    ''' </summary>
    Public Sub OnItemAdded(item As CustomerDisplaySaleItem)
        If item Is Nothing Then Return

        Dim totals As New CustomerDisplaySaleTotals() With {.TotalAmount = item.GetEffectiveLineTotal()}
        OnItemAdded(item, totals)
    End Sub

    Public Sub OnItemAdded(item As CustomerDisplaySaleItem, totals As CustomerDisplaySaleTotals)
        If item Is Nothing Then Return

        EnsureStarted()

        ' A null totals object makes the bill total fall back to the item's own effective line
        ' total.
        Dim total As Decimal = If(totals Is Nothing,
                                  item.GetEffectiveLineTotal(),
                                  totals.TotalAmount)

        SafeDisplayCall(Sub() _manager.ShowSaleItem(item.ItemName, item.Quantity, item.UnitPrice, item.GetEffectiveLineTotal(), total))
    End Sub

    Public Sub OnItemRemoved()
        OnItemRemoved(Nothing)
    End Sub

    ''' <summary>
    ''' Shows the new total only when totals are given and the option allows it; otherwise the
    ''' configured item-removed message appears.
    ''' </summary>
    Public Sub OnItemRemoved(totals As CustomerDisplaySaleTotals)
        EnsureStarted()

        SafeDisplayCall(Sub()
                            If totals IsNot Nothing AndAlso _options.ShowTotalAfterItemRemoved Then
                                _manager.ShowTotal(totals.TotalAmount)
                            Else
                                _manager.ShowMessage(_options.ItemRemovedLine1, _options.ItemRemovedLine2)
                            End If
                        End Sub)
    End Sub

    Public Sub OnDiscountChanged(discountAmount As Decimal)
        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowDiscount(discountAmount))
    End Sub

    Public Sub OnTaxChanged(taxAmount As Decimal)
        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowTax(taxAmount))
    End Sub

    Public Sub OnTotalsChanged(totals As CustomerDisplaySaleTotals)
        If totals Is Nothing Then Return

        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowTotal(totals.TotalAmount))
    End Sub

    Public Sub OnTotalChanged(totalAmount As Decimal)
        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowTotal(totalAmount))
    End Sub

    ''' <summary>
    ''' Change is derived as paid minus total: paying 50 on a 42.50 bill shows 7.50, while
    ''' underpaying shows a negative value.
    ''' </summary>
    Public Sub OnPaymentChanged(paidAmount As Decimal, totalAmount As Decimal)
        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowPayment(paidAmount, paidAmount - totalAmount))
    End Sub

    ''' <summary>
    ''' Unlike the decimal overload, change is taken as stored in totals.ChangeAmount rather than
    ''' recomputed.
    ''' </summary>
    Public Sub OnPaymentChanged(totals As CustomerDisplaySaleTotals)
        If totals Is Nothing Then Return

        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowPayment(totals.PaidAmount, totals.ChangeAmount))
    End Sub

    Public Sub OnSaleCompleted()
        EnsureStarted()

        SafeDisplayCall(Sub()
                            _manager.ShowMessage(_options.ThankYouLine1, _options.ThankYouLine2)
                        End Sub)
    End Sub

    Public Sub OnSaleCancelled()
        EnsureStarted()

        SafeDisplayCall(Sub()
                            _manager.ShowMessage(_options.CancelLine1, _options.CancelLine2)
                        End Sub)
    End Sub

    Public Sub OnReturnStarted()
        EnsureStarted()

        SafeDisplayCall(Sub()
                            _manager.ShowMessage(_options.ReturnLine1, _options.ReturnLine2)
                        End Sub)
    End Sub

    Public Sub ShowMessage(line1 As String, Optional line2 As String = "")
        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowMessage(line1, line2))
    End Sub

    Public Sub ShowLines(lines As IEnumerable(Of String))
        EnsureStarted()
        SafeDisplayCall(Sub() _manager.ShowLines(lines))
    End Sub

    ''' <summary>
    ''' Start is tried at most once per call and only while not started, so a failed start is
    ''' retried on each later event; with AutoStartDisplay off, nothing is started and the following
    ''' manager call still runs.
    ''' </summary>
    Private Sub EnsureStarted()
        If Not _started AndAlso _options.AutoStartDisplay Then
            Start()
        End If
    End Sub

    ''' <summary>
    ''' Wraps a Sub as a Func returning True so both shapes share the same error path.
    ''' </summary>
    Private Sub SafeDisplayCall(action As Action)
        SafeDisplayCall(Function()
                            action.Invoke()
                            Return True
                        End Function)
    End Sub

    ''' <summary>
    ''' A failing action raises DisplayError with the exception first; the option then decides
    ''' between returning False and rethrowing, where Throw keeps the original stack trace.
    ''' </summary>
    Private Function SafeDisplayCall(action As Func(Of Boolean)) As Boolean
        If action Is Nothing Then Return False

        Try
            Return action.Invoke()
        Catch ex As Exception
            RaiseEvent DisplayError(Me, New DisplayErrorEventArgs("Customer display sale adapter failed.", ex))

            If _options.SwallowDisplayErrors Then
                Return False
            End If

            Throw
        End Try
    End Function

    ''' <summary>
    ''' Re-raised with the adapter as sender so callers only need to subscribe to the adapter.
    ''' </summary>
    Private Sub ManagerErrorOccurred(sender As Object, e As DisplayErrorEventArgs)
        RaiseEvent DisplayError(Me, e)
    End Sub

    Private Sub ManagerStateChanged(sender As Object, e As DisplayStateChangedEventArgs)
        RaiseEvent StateChanged(Me, e)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' _disposed makes repeated calls harmless; the handlers are removed before the manager is
    ''' disposed, so no manager event reaches the adapter during teardown.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not _disposed Then
            If disposing Then
                RemoveHandler _manager.ErrorOccurred, AddressOf ManagerErrorOccurred
                RemoveHandler _manager.StateChanged, AddressOf ManagerStateChanged
                _manager.Dispose()
            End If

            _disposed = True
        End If
    End Sub

End Class

''' <summary>
''' Defaults favour keeping the sale running: the display auto-starts, display errors are swallowed,
''' and the idle screen shows when a sale starts.
''' </summary>
Public Class CustomerDisplaySaleAdapterOptions
    Public Property ShowIdleOnStart As Boolean = True
    Public Property ShowTotalAfterItemAdded As Boolean = True
    Public Property ShowTotalAfterItemRemoved As Boolean = True
    Public Property ShowSubtotalBeforeTotal As Boolean = False

    Public Property ThankYouLine1 As String = "THANK YOU"
    Public Property ThankYouLine2 As String = "VISIT AGAIN"
    Public Property CancelLine1 As String = "SALE CANCELLED"
    Public Property CancelLine2 As String = ""
    Public Property ReturnLine1 As String = "RETURN"
    Public Property ReturnLine2 As String = ""

    Public Property ItemRemovedLine1 As String = "ITEM REMOVED"
    Public Property ItemRemovedLine2 As String = ""

    ''' <summary>
    ''' When True, any sale event starts the display if it is not already started.
    ''' </summary>
    Public Property AutoStartDisplay As Boolean = True
    ''' <summary>
    ''' When True, a display exception becomes a False result after DisplayError is raised; when
    ''' False, it is rethrown to the caller.
    ''' </summary>
    Public Property SwallowDisplayErrors As Boolean = True
End Class

''' <summary>
''' One sale line whose total is either explicit, stored once set, or computed on demand from
''' quantity, price, discount and tax; the flag decides which of the two GetEffectiveLineTotal
''' returns.
''' </summary>
Public Class CustomerDisplaySaleItem
    Private _lineTotal As Decimal
    Private _hasExplicitLineTotal As Boolean

    Public Property ItemCode As String
    Public Property Barcode As String
    Public Property ItemName As String
    Public Property Quantity As Decimal
    Public Property UnitPrice As Decimal
    Public Property DiscountAmount As Decimal
    Public Property TaxAmount As Decimal

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores quantity times price but leaves it non-explicit, so GetEffectiveLineTotal still
    ''' recomputes and picks up any later discount or tax.
    ''' </summary>
    Public Sub New(itemName As String, quantity As Decimal, unitPrice As Decimal)
        Me.ItemName = itemName
        Me.Quantity = quantity
        Me.UnitPrice = unitPrice
        _lineTotal = quantity * unitPrice
        _hasExplicitLineTotal = False
    End Sub

    ''' <summary>
    ''' Goes through the LineTotal setter, so the passed total becomes explicit and later changes to
    ''' quantity or price no longer alter it.
    ''' </summary>
    Public Sub New(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal)
        Me.ItemName = itemName
        Me.Quantity = quantity
        Me.UnitPrice = unitPrice
        Me.LineTotal = lineTotal
    End Sub

    Public Property LineTotal As Decimal
        Get
            Return _lineTotal
        End Get
        Set(value As Decimal)
            _lineTotal = value
            _hasExplicitLineTotal = True
        End Set
    End Property

    Public ReadOnly Property HasExplicitLineTotal As Boolean
        Get
            Return _hasExplicitLineTotal
        End Get
    End Property

    ''' <summary>
    ''' Computes and freezes the total: quantity 2 at 3.50 with discount 1 and tax 0.35 gives 7.00 -
    ''' 1 + 0.35 = 6.35, which then stays until set again.
    ''' </summary>
    Public Function CalculateLineTotal() As Decimal
        _lineTotal = Quantity * UnitPrice - DiscountAmount + TaxAmount
        _hasExplicitLineTotal = True
        Return _lineTotal
    End Function

    ''' <summary>
    ''' A default-constructed item has no explicit total, so this recomputes from the current fields
    ''' on every call.
    ''' </summary>
    Public Function GetEffectiveLineTotal() As Decimal
        If _hasExplicitLineTotal Then
            Return _lineTotal
        End If

        Return Quantity * UnitPrice - DiscountAmount + TaxAmount
    End Function

    ''' <summary>
    ''' Lets code in the same assembly restore the value and the flag together, including clearing
    ''' the explicit flag that the public setter always sets.
    ''' </summary>
    Friend Sub SetLineTotalState(value As Decimal, hasExplicitValue As Boolean)
        _lineTotal = value
        _hasExplicitLineTotal = hasExplicitValue
    End Sub
End Class
