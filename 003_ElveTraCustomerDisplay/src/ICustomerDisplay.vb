''' <summary>
''' Contract for a customer-facing display device. It is configured with settings, connected, and
''' then driven with idle, item, total, payment and free-text frames, while StateChanged and
''' DisplayError report connection changes and failures. ICustomerDisplaySaleFrames is a separate
''' interface that adds an item frame carrying the running bill total.
''' </summary>
Public Interface ICustomerDisplay
	Event StateChanged As EventHandler(Of DisplayStateChangedEventArgs)
	Event DisplayError As EventHandler(Of DisplayErrorEventArgs)

	ReadOnly Property IsConnected As Boolean
	ReadOnly Property ConnectionState As DisplayConnectionState
	Property Settings As CustomerDisplaySettings

	Sub Configure(settings As CustomerDisplaySettings)
	''' <summary>
	''' Returns whether the connection succeeded, rather than throwing.
	''' </summary>
	Function Connect() As Boolean
	Sub Disconnect()
	Sub Clear()
	Sub ShowIdle()
	Sub ShowItem(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal)
	Sub ShowSubtotal(amount As Decimal)
	Sub ShowDiscount(amount As Decimal)
	Sub ShowTax(amount As Decimal)
	Sub ShowTotal(amount As Decimal)
	Sub ShowPayment(paidAmount As Decimal, changeAmount As Decimal)
	Sub ShowMessage(line1 As String, Optional line2 As String = "")
	Sub ShowLines(lines As IEnumerable(Of String))
End Interface

''' <summary>
''' This interface is separate from ICustomerDisplay, so a caller must check that a display
''' implements it before calling ShowSaleItem.
''' </summary>
Public Interface ICustomerDisplaySaleFrames
	Sub ShowSaleItem(itemName As String, quantity As Decimal, unitPrice As Decimal, lineTotal As Decimal, billTotal As Decimal)
End Interface
