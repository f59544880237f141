''' <summary>
''' Owns the one display that the settings select and passes each sale step to it. Errors and
''' state changes of the display come out as ErrorOccurred and StateChanged.
''' </summary>
Public Class CustomerDisplayManager
    Implements IDisposable

    Private ReadOnly _settings As CustomerDisplaySettings
    ''' <summary>
    ''' Created by Start and kept until Dispose; Show calls made while it is Nothing throw through
    ''' StartedDisplay.
    ''' </summary>
    Private _display As CustomerDisplayBase

    Public Event ErrorOccurred As EventHandler(Of DisplayErrorEventArgs)
    Public Event StateChanged As EventHandler(Of DisplayStateChangedEventArgs)

    Public Sub New(settings As CustomerDisplaySettings)
        ' Nothing settings fall back to the disabled defaults, which CreateDisplay turns into the
        ' Null display.
        _settings = If(settings, CustomerDisplaySettings.CreateDefault(CustomerDisplayType.None))
    End Sub

    Public ReadOnly Property Settings As CustomerDisplaySettings
        Get
            Return _settings
        End Get
    End Property

    ''' <summary>
    ''' Nothing until Start has run.
    ''' </summary>
    Public ReadOnly Property Display As ICustomerDisplay
        Get
            Return _display
        End Get
    End Property

    ''' <summary>
    ''' A disabled configuration or the None type gets the Null display. A type with no display
    ''' class throws CustomerDisplayException.
    ''' </summary>
    Public Shared Function CreateDisplay(settings As CustomerDisplaySettings) As CustomerDisplayBase
        Dim display As CustomerDisplayBase
        Dim displayType As CustomerDisplayType = settings.GetDisplayType()

        ' A disabled configuration gets the Null display whatever its type, so it never reaches a
        ' device class.
        If Not settings.Enabled Then
            display = New NullCustomerDisplay()
        Else
            Select Case displayType
                Case CustomerDisplayType.None
                    display = New NullCustomerDisplay()
                Case CustomerDisplayType.SerialPole
                    display = New SerialPoleCustomerDisplay()
                Case CustomerDisplayType.EscPos
                    display = New EscPosCustomerDisplay()
                Case CustomerDisplayType.SecondScreen
                    display = New SecondScreenCustomerDisplay()
                Case Else
                    ' Types with no case above, such as NetworkTcp, end here. From Start the
                    ' exception propagates, because Connect is never reached.
                    Throw New CustomerDisplayException("No customer display driver is available for " & displayType.ToString() & ".")
            End Select
        End If

        ' Every created display, the Null one included, is configured with the same settings
        ' before it is returned.
        display.Configure(settings)
        Return display
    End Function

    ''' <summary>
    ''' The display is created on the first call and reused after; each call connects it again.
    ''' </summary>
    Public Function Start() As Boolean
        ' Handlers are attached only when the display is made, so repeated Start calls never
        ' forward an event twice. If CreateDisplay throws, _display stays Nothing and the next
        ' Start tries again.
        If _display Is Nothing Then
            _display = CreateDisplay(_settings)
            AddHandler _display.DisplayError, AddressOf DisplayDisplayError
            AddHandler _display.StateChanged, AddressOf DisplayStateChanged
        End If

        ' Connect reports failure as False plus an ErrorOccurred event rather than throwing.
        Return _display.Connect()
    End Function

    Public Sub StopDisplay()
        If _display IsNot Nothing Then
            ' The display object is kept, so Start can connect it again; Show calls made in
            ' between still reach the disconnected display.
            _display.Disconnect()
        End If
    End Sub

    Public Sub ShowIdle()
        ' Needs Start to have run once, but does not check for a live connection.
        StartedDisplay().ShowIdle()
    End Sub

    Public Sub ShowSaleItem(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal, billTotal As Decimal)
        ' Reachable because _display is held as CustomerDisplayBase, which also implements
        ' ICustomerDisplaySaleFrames.
        StartedDisplay().ShowSaleItem(itemName, quantity, unitPrice, lineTotal, billTotal)
    End Sub

    Public Sub ShowTotal(amount As Decimal)
        StartedDisplay().ShowTotal(amount)
    End Sub

    Public Sub ShowDiscount(amount As Decimal)
        StartedDisplay().ShowDiscount(amount)
    End Sub

    Public Sub ShowTax(amount As Decimal)
        StartedDisplay().ShowTax(amount)
    End Sub

    Public Sub ShowPayment(paidAmount As Decimal, changeAmount As Decimal)
        StartedDisplay().ShowPayment(paidAmount, changeAmount)
    End Sub

    Public Sub ShowMessage(line1 As String, Optional line2 As String = "")
        StartedDisplay().ShowMessage(line1, line2)
    End Sub

    Public Sub ShowLines(lines As IEnumerable(Of String))
        StartedDisplay().ShowLines(lines)
    End Sub

    Private Function StartedDisplay() As CustomerDisplayBase
        If _display Is Nothing Then
            Throw New CustomerDisplayException("Customer display has not been started.")
        End If

        Return _display
    End Function

    Private Sub DisplayDisplayError(sender As Object, e As DisplayErrorEventArgs)
        ' Forwarded with the manager as sender and the display's event arguments unchanged.
        RaiseEvent ErrorOccurred(Me, e)
    End Sub

    Private Sub DisplayStateChanged(sender As Object, e As DisplayStateChangedEventArgs)
        RaiseEvent StateChanged(Me, e)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _display Is Nothing Then Return

        Try
            _display.Dispose()
        Finally
            ' Detached in Finally, so the handlers are removed even when disposing fails. Clearing
            ' _display makes a second Dispose return early and lets a later Start build a fresh
            ' display.
            RemoveHandler _display.DisplayError, AddressOf DisplayDisplayError
            RemoveHandler _display.StateChanged, AddressOf DisplayStateChanged
            _display = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows the frames on CustomerDisplayForm, placed on the configured monitor.
    ''' </summary>
    Private Class SecondScreenCustomerDisplay
        Inherits CustomerDisplayBase

        Private _form As CustomerDisplayForm

        Protected Overrides Sub ConnectCore()
            ' A live form is reused; a form that has been disposed is replaced by a new one.
            If _form IsNot Nothing AndAlso Not _form.IsDisposed Then Return

            _form = New CustomerDisplayForm()
            ' Settings are applied and the form is moved before Show is called.
            _form.ApplySettings(Settings)
            _form.MoveToConfiguredScreen(Settings)
            _form.Show()
        End Sub

        Protected Overrides Sub DisconnectCore()
            If _form Is Nothing Then Return

            _form.CloseDisplay()
            _form.Dispose()
            ' Dropping the reference lets the next ConnectCore create a new form.
            _form = Nothing
        End Sub

        Protected Overrides Sub ClearCore()
            ' Clearing sends an empty frame to the form.
            SendLinesCore(New String() {})
        End Sub

        Protected Overrides Sub SendLinesCore(lines As IList(Of String))
            ' Writing before ConnectCore, or after the form is gone, throws; through SendLines
            ' this puts the display into ErrorState.
            If _form Is Nothing OrElse _form.IsDisposed Then
                Throw New CustomerDisplayException("Second-screen customer display is not open.")
            End If

            _form.SetLines(lines)
        End Sub
    End Class
End Class
