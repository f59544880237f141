' Gives every customer display the same sale-step API. Each Show method asks the formatter for the
' rows of its step and passes them to SendLines, which may clear first and then calls the
' subclass's SendLinesCore. Connection state lives only in _state and changes only through
' SetState, which raises StateChanged when the value really changes. Configure keeps _settings and
' _formatter in step, since SendLines reads the first and every Show method reads the second. A
' failed connect becomes an event, while a failed write is rethrown.
Imports System.Threading

''' <summary>
''' Turns each display step into rows through DisplayPriceFormatter and hands them to the device
''' class, which only connects, clears and writes. A live VFD frame is preceded by a full clear
''' when Vfd.ClearBeforeEveryMessage is on.
''' </summary>
Public MustInherit Class CustomerDisplayBase
    Implements ICustomerDisplay, ICustomerDisplaySaleFrames, IDisposable

    Private _settings As CustomerDisplaySettings
    Private _formatter As DisplayPriceFormatter
    ''' <summary>
    ''' Starts as Disconnected, so the first Connect raises a change from Disconnected to
    ''' Connecting.
    ''' </summary>
    Private _state As DisplayConnectionState = DisplayConnectionState.Disconnected

    Public Event StateChanged As EventHandler(Of DisplayStateChangedEventArgs) Implements ICustomerDisplay.StateChanged
    Public Event DisplayError As EventHandler(Of DisplayErrorEventArgs) Implements ICustomerDisplay.DisplayError

    Protected Sub New()
        ' Fills _settings and _formatter with the disabled defaults, so a Show call works before
        ' real settings arrive.
        Configure(Nothing)
    End Sub

    Public ReadOnly Property IsConnected As Boolean Implements ICustomerDisplay.IsConnected
        Get
            Return _state = DisplayConnectionState.Connected
        End Get
    End Property

    Public ReadOnly Property ConnectionState As DisplayConnectionState Implements ICustomerDisplay.ConnectionState
        Get
            Return _state
        End Get
    End Property

    Public Property Settings As CustomerDisplaySettings Implements ICustomerDisplay.Settings
        Get
            Return _settings
        End Get
        Set(value As CustomerDisplaySettings)
            ' Assigning settings rebuilds the formatter as well, so the rows follow new columns,
            ' culture or labels at once.
            Configure(value)
        End Set
    End Property

    ''' <summary>
    ''' A Nothing settings object gives the disabled defaults.
    ''' </summary>
    Public Sub Configure(settings As CustomerDisplaySettings) Implements ICustomerDisplay.Configure
        If settings Is Nothing Then
            settings = CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None)
        End If

        ' The formatter is built before _settings is replaced. If its constructor throws, the old
        ' settings and the old formatter stay paired.
        _formatter = New DisplayPriceFormatter(settings)
        _settings = settings
    End Sub

    ''' <summary>
    ''' A failed connect is reported through DisplayError and returns False; it does not throw.
    ''' </summary>
    Public Function Connect() As Boolean Implements ICustomerDisplay.Connect
        ' Listeners see Connecting first, then either Connected or ErrorState.
        SetState(DisplayConnectionState.Connecting)
        Try
            ConnectCore()
            SetState(DisplayConnectionState.Connected)
            Return True
        Catch ex As Exception
            ' The state becomes ErrorState before DisplayError is raised, so a handler reading
            ' IsConnected already gets False.
            SetState(DisplayConnectionState.ErrorState)
            RaiseEvent DisplayError(Me, New DisplayErrorEventArgs("Customer display could not be connected.", ex))
            Return False
        End Try
    End Function

    Public Sub Disconnect() Implements ICustomerDisplay.Disconnect
        Try
            DisconnectCore()
        Finally
            ' Runs even when DisconnectCore throws, so the state still ends as Disconnected while
            ' the exception goes on to the caller.
            SetState(DisplayConnectionState.Disconnected)
        End Try
    End Sub

    Public Sub Clear() Implements ICustomerDisplay.Clear
        ' Goes straight to ClearCore rather than through SendLines, so a failing clear does not
        ' set ErrorState.
        ClearCore()
    End Sub

    Public Sub ShowIdle() Implements ICustomerDisplay.ShowIdle
        SendLines(_formatter.BuildIdleLines())
    End Sub

    Public Sub ShowItem(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal) Implements ICustomerDisplay.ShowItem
        SendLines(_formatter.BuildItemLines(itemName, quantity, unitPrice, lineTotal))
    End Sub

    Public Sub ShowSaleItem(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal, billTotal As Decimal) Implements ICustomerDisplaySaleFrames.ShowSaleItem
        SendLines(_formatter.BuildSaleItemLines(itemName, quantity, unitPrice, lineTotal, billTotal))
    End Sub

    Public Sub ShowSubtotal(amount As Decimal) Implements ICustomerDisplay.ShowSubtotal
        ' Subtotal, discount, tax and total share one layout and differ only in the label taken
        ' from the settings.
        SendLines(_formatter.BuildAmountLines(_settings.Labels.Subtotal, amount))
    End Sub

    Public Sub ShowDiscount(amount As Decimal) Implements ICustomerDisplay.ShowDiscount
        SendLines(_formatter.BuildAmountLines(_settings.Labels.Discount, amount))
    End Sub

    Public Sub ShowTax(amount As Decimal) Implements ICustomerDisplay.ShowTax
        SendLines(_formatter.BuildAmountLines(_settings.Labels.Tax, amount))
    End Sub

    Public Sub ShowTotal(amount As Decimal) Implements ICustomerDisplay.ShowTotal
        SendLines(_formatter.BuildAmountLines(_settings.Labels.Total, amount))
    End Sub

    Public Sub ShowPayment(paidAmount As Decimal, changeAmount As Decimal) Implements ICustomerDisplay.ShowPayment
        SendLines(_formatter.BuildPaymentLines(paidAmount, changeAmount))
    End Sub

    Public Sub ShowMessage(line1 As String, Optional line2 As String = "") Implements ICustomerDisplay.ShowMessage
        SendLines(_formatter.BuildMessageLines(line1, line2))
    End Sub

    Public Sub ShowLines(lines As IEnumerable(Of String)) Implements ICustomerDisplay.ShowLines
        SendLines(_formatter.NormalizeLines(lines))
    End Sub

    ''' <summary>
    ''' A write failure leaves the display in ErrorState and the exception goes to the caller.
    ''' </summary>
    Protected Sub SendLines(lines As IList(Of String))
        Try
            ' Only VFD-type displays with ClearBeforeEveryMessage on get the clear; other displays
            ' receive the frame as it is.
            If _settings.IsVfdDisplay() AndAlso _settings.Vfd.ClearBeforeEveryMessage Then
                ClearAndHomeCore()
                ' A zero or negative delay skips the sleep. A positive delay blocks the calling
                ' thread for that many milliseconds before the frame is written.
                If _settings.Vfd.ClearDelayMs > 0 Then
                    Thread.Sleep(_settings.Vfd.ClearDelayMs)
                End If
            End If

            SendLinesCore(lines)
        Catch
            SetState(DisplayConnectionState.ErrorState)
            Throw
        End Try
    End Sub

    Protected Sub SetState(state As DisplayConnectionState)
        ' Setting the same state again raises nothing, so two failed writes in a row give one
        ' change to ErrorState, not two.
        If state = _state Then Return

        Dim previous As DisplayConnectionState = _state
        _state = state
        ' _state is updated before the event, so a handler reading ConnectionState sees the new
        ' value.
        RaiseEvent StateChanged(Me, New DisplayStateChangedEventArgs(previous, state))
    End Sub

    ''' <summary>
    ''' Exceptions from ConnectCore are caught by Connect. Those from SendLinesCore and
    ''' ClearAndHomeCore are caught by SendLines.
    ''' </summary>
    Protected MustOverride Sub ConnectCore()
    Protected MustOverride Sub DisconnectCore()
    Protected MustOverride Sub ClearCore()
    Protected MustOverride Sub SendLinesCore(lines As IList(Of String))

    ''' <summary>
    ''' Devices with a separate home command override this. The default is a plain clear.
    ''' </summary>
    Protected Overridable Sub ClearAndHomeCore()
        ClearCore()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing is a Disconnect, so it can be repeated. Each call runs DisconnectCore again
        ' but raises StateChanged only if the state was not already Disconnected.
        Disconnect()
    End Sub
End Class
