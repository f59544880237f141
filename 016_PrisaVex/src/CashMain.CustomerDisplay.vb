' Mirrors the current POS bill onto a customer-facing display through a sale adapter. Settings are
' loaded for a POS id, either explicitly or lazily on first use. A failed or empty load falls back
' to disabled settings, and the adapter is built only while settings are enabled with a display
' type other than None. Each sync builds a text signature of the bill and skips unchanged bills
' unless forced. It then diffs per-line signature counts against the previous snapshot to choose
' between an item-added, payment or totals update. Display failures are caught and written as
' event-log warnings, so they never reach the caller.
#Region "Customer Display Integration"
Imports System.Linq
Imports System.Runtime.CompilerServices

''' <summary>
''' Keeps the POS screen highly cohesive by delegating the customer-display
''' settings lifecycle to a dedicated controller.
''' </summary>
Public Class CashMainCustomerDisplayController
    Implements IDisposable

    Private ReadOnly repository As PrisaVex.Services.CustomerDisplayPosSettingsRepository
    Private settings As ElveTra.CustomerDisplay.CustomerDisplaySettings
    Private displayAdapter As ElveTra.CustomerDisplay.CustomerDisplaySaleAdapter
    ''' <summary>
    ''' Set to True even when loading fails, so EnsureSettingsLoaded does not retry on every call;
    ''' only an explicit LoadSettingsForPos call reloads.
    ''' </summary>
    Private settingsLoaded As Boolean = False
    ''' <summary>
    ''' Reentrancy guard: a nested SyncFromCurrentBill call made while a sync is running returns at
    ''' once instead of recursing.
    ''' </summary>
    Private syncing As Boolean = False
    ''' <summary>
    ''' Signature of the content last sent; "IDLE" after the idle screen and empty after a reload or
    ''' a free message, so the next bill sync is never skipped as unchanged.
    ''' </summary>
    Private lastSignature As String = String.Empty
    ''' <summary>
    ''' Multiset of line signatures from the last active snapshot, used to find which line is new or
    ''' changed on the next sync.
    ''' </summary>
    Private lastLineSignatureCounts As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)(StringComparer.Ordinal)
    Private currentPosId As String = String.Empty
    Private disposed As Boolean = False

    Public Sub New()
        Me.New(New PrisaVex.Services.CustomerDisplayPosSettingsRepository())
    End Sub

    Public Sub New(settingsRepository As PrisaVex.Services.CustomerDisplayPosSettingsRepository)
        ' A Nothing repository is replaced with a default one, so repository is never Nothing
        ' afterwards.
        repository = If(settingsRepository, New PrisaVex.Services.CustomerDisplayPosSettingsRepository())
    End Sub

    ''' <summary>
    ''' The adapter is disposed first, so the next display call rebuilds it with the new settings.
    ''' Nothing or throwing loads end with disabled settings, and clearing the signatures forces the
    ''' next sync to send.
    ''' </summary>
    Public Sub LoadSettingsForPos(posId As String)
        currentPosId = If(posId, String.Empty)

        Try
            DisposeCustomerDisplayAdapter()

            settings = repository.LoadForRuntime(currentPosId)
            If settings Is Nothing Then
                settings = PrisaVex.Services.CustomerDisplayPosSettingsRepository.CreateDisabledSettings()
            End If
            settings.EnsureDefaults()
            settingsLoaded = True
            lastSignature = String.Empty
            lastLineSignatureCounts.Clear()
        Catch ex As Exception
            settings = PrisaVex.Services.CustomerDisplayPosSettingsRepository.CreateDisabledSettings()
            settingsLoaded = True
            lastSignature = String.Empty
            lastLineSignatureCounts.Clear()
            LogCustomerDisplayWarning("Load settings", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Skips when already syncing or when the display is disabled. A bill whose lines are all
    ''' filtered out shows the idle screen instead of an empty sale.
    ''' </summary>
    Public Sub SyncFromCurrentBill(bill As LanriDex.BillMasterModel, Optional force As Boolean = False)
        If syncing Then Exit Sub
        If Not RuntimeEnabled() Then Exit Sub

        syncing = True
        Try
            ' This filtered list is only used for the emptiness check; SyncFromBill filters the
            ' lines again itself.
            Dim displayTransactions = If(bill IsNot Nothing AndAlso bill.TranList IsNot Nothing, GetCustomerDisplayTransactions(bill), New List(Of LanriDex.BillTransaction)())
            If bill Is Nothing OrElse bill.TranList Is Nothing OrElse displayTransactions.Count = 0 Then
                ShowIdle()
                Exit Sub
            End If

            SyncFromBill(bill, completeSale:=False, force:=force)
        Catch ex As Exception
            LogCustomerDisplayWarning("Sync current bill", ex)
        Finally
            syncing = False
        End Try
    End Sub

    ''' <summary>
    ''' Always forced, so the completion is sent even if the bill signature matches the last one
    ''' sent. Unlike SyncFromCurrentBill, it does not check or set the syncing flag.
    ''' </summary>
    Public Sub CompleteSale(bill As LanriDex.BillMasterModel)
        Try
            If bill Is Nothing Then
                ShowIdle()
                Exit Sub
            End If

            SyncFromBill(bill, completeSale:=True, force:=True)
        Catch ex As Exception
            LogCustomerDisplayWarning("Complete sale", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Blank or missing idle labels fall back to the built-in text. "IDLE" can never equal a built
    ''' bill signature, which always starts with ACTIVE or COMPLETE, so the next bill with lines is
    ''' always sent.
    ''' </summary>
    Public Sub ShowIdle()
        If Not EnsureDisplayAdapter() Then Exit Sub

        SafeCustomerDisplayCall("Show idle", Sub()
                                                Dim line1 As String = "WELCOME"
                                                Dim line2 As String = "THANK YOU"
                                                If settings IsNot Nothing AndAlso settings.Labels IsNot Nothing Then
                                                    line1 = If(String.IsNullOrWhiteSpace(settings.Labels.IdleLine1), line1, settings.Labels.IdleLine1)
                                                    line2 = If(String.IsNullOrWhiteSpace(settings.Labels.IdleLine2), line2, settings.Labels.IdleLine2)
                                                End If
                                                displayAdapter.ShowMessage(FitCustomerDisplayMessageLine(line1), FitCustomerDisplayMessageLine(line2))
                                                lastSignature = "IDLE"
                                                ' With the counts empty, every line of the next bill
                                                ' counts as new, and the first one is sent as the
                                                ' added item.
                                                lastLineSignatureCounts.Clear()
                                            End Sub)
    End Sub

    ''' <summary>
    ''' Shows two free-text lines, each trimmed to the display width.
    ''' </summary>
    Public Sub ShowMessage(line1 As String, line2 As String)
        If Not EnsureDisplayAdapter() Then Exit Sub

        SafeCustomerDisplayCall("Show message", Sub()
                                                    displayAdapter.ShowMessage(FitCustomerDisplayMessageLine(line1), FitCustomerDisplayMessageLine(line2))
                                                    lastSignature = String.Empty
                                                    lastLineSignatureCounts.Clear()
                                                End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A second Dispose does nothing.
        If disposed Then Exit Sub

        DisposeCustomerDisplayAdapter()
        disposed = True
        GC.SuppressFinalize(Me)
    End Sub

    Private Sub EnsureSettingsLoaded()
        If settingsLoaded Then Exit Sub
        ' When no POS id has been set, the global Code.pos_id is used.
        If String.IsNullOrWhiteSpace(currentPosId) Then currentPosId = Convert.ToString(Code.pos_id)
        LoadSettingsForPos(currentPosId)
    End Sub

    ''' <summary>
    ''' Called before every display action: it loads settings if needed and treats any exception as
    ''' disabled.
    ''' </summary>
    Private Function RuntimeEnabled() As Boolean
        Try
            EnsureSettingsLoaded()
            If settings Is Nothing Then Return False
            settings.EnsureDefaults()
            Return settings.Enabled AndAlso settings.GetDisplayType() <> ElveTra.CustomerDisplay.CustomerDisplayType.None
        Catch ex As Exception
            LogCustomerDisplayWarning("Runtime enabled check", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the adapter once and reuses it. It starts without an idle screen and without an
    ''' automatic total after each item, because this class decides which event to send.
    ''' </summary>
    Private Function EnsureDisplayAdapter() As Boolean
        Try
            If Not RuntimeEnabled() Then Return False

            If displayAdapter Is Nothing Then
                Dim options As New ElveTra.CustomerDisplay.CustomerDisplaySaleAdapterOptions() With {
                    .ShowIdleOnStart = False,
                    .ShowTotalAfterItemAdded = False
                }
                displayAdapter = New ElveTra.CustomerDisplay.CustomerDisplaySaleAdapter(settings, options)
                AddHandler displayAdapter.DisplayError, AddressOf CustomerDisplayDisplayError
            End If
            Return True
        Catch ex As Exception
            LogCustomerDisplayWarning("Initialize display adapter", ex)
            ' On failure the half-built adapter is dropped, so the next call tries to create it
            ' again.
            DisposeCustomerDisplayAdapter()
            Return False
        End Try
    End Function

    Private Sub SyncFromBill(bill As LanriDex.BillMasterModel, completeSale As Boolean, Optional force As Boolean = False)
        If bill Is Nothing Then Exit Sub
        If Not EnsureDisplayAdapter() Then Exit Sub

        Dim signature = BuildCustomerDisplayBillSignature(bill, completeSale)
        ' Identical signatures mean nothing visible changed, so the display is not updated unless
        ' forced.
        If Not force AndAlso String.Equals(signature, lastSignature, StringComparison.Ordinal) Then Exit Sub

        ' lastSignature is updated only inside the guarded action. If the display call throws, the
        ' old signature remains and the next sync sends the bill again.
        SafeCustomerDisplayCall("Sync bill", Sub()
                                                  If completeSale Then
                                                      displayAdapter.OnSaleCompleted()
                                                      lastLineSignatureCounts.Clear()
                                                      lastSignature = signature
                                                  Else
                                                      Dim activeTransactions = GetCustomerDisplayTransactions(bill)
                                                      If activeTransactions.Count = 0 Then
                                                          ShowIdle()
                                                      Else
                                                          ShowActiveBillSnapshot(activeTransactions, bill, force)
                                                          ' The counts are replaced only after a successful
                                                          ' snapshot, so the next diff compares against what
                                                          ' the display actually received.
                                                          lastLineSignatureCounts = BuildCustomerDisplayLineSignatureCounts(activeTransactions)
                                                          lastSignature = signature
                                                      End If
                                                  End If
                                              End Sub)
    End Sub

    ''' <summary>
    ''' Picks one adapter event: the first new or changed line as an added item; otherwise a payment
    ''' change when anything is paid, or a plain totals change.
    ''' </summary>
    Private Sub ShowActiveBillSnapshot(displayTransactions As List(Of LanriDex.BillTransaction),
                                       bill As LanriDex.BillMasterModel,
                                       force As Boolean)
        Dim changedTransaction = ResolveChangedCustomerDisplayTransaction(displayTransactions)
        ' When forced and no line differs, the last displayed line is resent so the display still
        ' shows an item.
        If changedTransaction Is Nothing AndAlso force AndAlso displayTransactions IsNot Nothing AndAlso displayTransactions.Count > 0 Then
            changedTransaction = displayTransactions(displayTransactions.Count - 1)
        End If

        If changedTransaction IsNot Nothing Then
            displayAdapter.OnItemAdded(CreateCustomerDisplaySaleItem(changedTransaction), CreateCustomerDisplayTotals(bill))
        Else
            Dim totals = CreateCustomerDisplayTotals(bill)
            If totals.PaidAmount <> 0D Then
                displayAdapter.OnPaymentChanged(totals)
            Else
                displayAdapter.OnTotalsChanged(totals)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Consumes the previous signature counts line by line and returns the first line with no count
    ''' left. Example: previous {A:2, B:1} and current A, A, B, C gives A→1, A→removed, B→removed,
    ''' so C is returned. Because the signature holds quantity and prices, a changed quantity also
    ''' counts as new. Removing lines only returns Nothing.
    ''' </summary>
    Private Function ResolveChangedCustomerDisplayTransaction(displayTransactions As List(Of LanriDex.BillTransaction)) As LanriDex.BillTransaction
        If displayTransactions Is Nothing OrElse displayTransactions.Count = 0 Then Return Nothing

        Dim remainingCounts = New Dictionary(Of String, Integer)(lastLineSignatureCounts, StringComparer.Ordinal)
        For Each tran In displayTransactions
            Dim lineSignature = BuildCustomerDisplayTransactionSignature(tran)
            Dim remaining As Integer = 0
            If remainingCounts.TryGetValue(lineSignature, remaining) AndAlso remaining > 0 Then
                If remaining = 1 Then
                    remainingCounts.Remove(lineSignature)
                Else
                    remainingCounts(lineSignature) = remaining - 1
                End If
            Else
                Return tran
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Counts how many times each line signature occurs, so repeated identical lines are matched
    ''' one for one by ResolveChangedCustomerDisplayTransaction.
    ''' </summary>
    Private Function BuildCustomerDisplayLineSignatureCounts(displayTransactions As List(Of LanriDex.BillTransaction)) As Dictionary(Of String, Integer)
        Dim signatures As New Dictionary(Of String, Integer)(StringComparer.Ordinal)
        If displayTransactions Is Nothing Then Return signatures

        For Each tran In displayTransactions
            Dim lineSignature = BuildCustomerDisplayTransactionSignature(tran)
            If signatures.ContainsKey(lineSignature) Then
                signatures(lineSignature) += 1
            Else
                signatures.Add(lineSignature, 1)
            End If
        Next

        Return signatures
    End Function

    Private Sub DisposeCustomerDisplayAdapter()
        Try
            If displayAdapter IsNot Nothing Then
                ' The handler is detached before disposal, so no error event reaches this class
                ' from a disposed adapter.
                RemoveHandler displayAdapter.DisplayError, AddressOf CustomerDisplayDisplayError
                displayAdapter.Dispose()
                displayAdapter = Nothing
            End If
        Catch ex As Exception
            LogCustomerDisplayWarning("Dispose display adapter", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs a display action and turns any exception into a logged warning tagged with the context.
    ''' </summary>
    Private Sub SafeCustomerDisplayCall(context As String, action As System.Action)
        If action Is Nothing Then Exit Sub

        Try
            action()
        Catch ex As Exception
            LogCustomerDisplayWarning(context, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adapter error events are only logged; a failure while logging is swallowed so the event
    ''' never throws back into the adapter.
    ''' </summary>
    Private Sub CustomerDisplayDisplayError(sender As Object, e As ElveTra.CustomerDisplay.DisplayErrorEventArgs)
        Try
            Dim message = If(e?.Message, "Customer display error.")
            If e?.Exception IsNot Nothing Then message = $"{message} {e.Exception.Message}"
            GreenTechEventViewer.GreenTechEvent.Message("Customer display: " & message, EventLogEntryType.Warning, Nothing)
        Catch
        End Try
    End Sub

    Private Sub LogCustomerDisplayWarning(context As String, ex As Exception)
        Try
            ' A Nothing context is logged as "operation".
            Dim message = $"Customer display {If(context, "operation")} failed."
            If ex IsNot Nothing Then message = $"{message} {ex.Message}"
            GreenTechEventViewer.GreenTechEvent.Message(message, EventLogEntryType.Warning, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Example: an active bill with net 12.5, nothing paid and one line gives "ACTIVE|12.5|0|"
    ''' followed by that line's signature and "|". Only lines that pass the display filter are
    ''' included.
    ''' </summary>
    Private Function BuildCustomerDisplayBillSignature(bill As LanriDex.BillMasterModel, completeSale As Boolean) As String
        Dim builder As New System.Text.StringBuilder()
        builder.Append(If(completeSale, "COMPLETE", "ACTIVE")).Append("|")
        builder.Append(CustomerDisplayDecimalKey(GetCustomerDisplayTargetTotal(bill))).Append("|")
        builder.Append(CustomerDisplayDecimalKey(GetCustomerDisplayPaidAmount(bill))).Append("|")

        For Each tran In GetCustomerDisplayTransactions(bill)
            builder.Append(BuildCustomerDisplayTransactionSignature(tran)).Append("|")
        Next

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Joins the id, type, codes, resolved name and five amounts with ":". Two otherwise identical
    ''' lines differ only if their TranId differs.
    ''' </summary>
    Private Function BuildCustomerDisplayTransactionSignature(tran As LanriDex.BillTransaction) As String
        If tran Is Nothing Then Return String.Empty

        Dim builder As New System.Text.StringBuilder()
        builder.Append(SafeCustomerDisplayText(tran.TranId)).Append(":")
        builder.Append(SafeCustomerDisplayText(tran.TranType)).Append(":")
        builder.Append(SafeCustomerDisplayText(tran.ItemCode)).Append(":")
        builder.Append(SafeCustomerDisplayText(tran.Barcode)).Append(":")
        builder.Append(SafeCustomerDisplayText(ResolveCustomerDisplayItemName(tran))).Append(":")
        builder.Append(CustomerDisplayDecimalKey(SafeCustomerDisplayDecimal(tran.Qty))).Append(":")
        builder.Append(CustomerDisplayDecimalKey(SafeCustomerDisplayDecimal(tran.UnitPrice))).Append(":")
        builder.Append(CustomerDisplayDecimalKey(SafeCustomerDisplayDecimal(tran.Discount))).Append(":")
        builder.Append(CustomerDisplayDecimalKey(SafeCustomerDisplayDecimal(tran.VatAmt))).Append(":")
        builder.Append(CustomerDisplayDecimalKey(SafeCustomerDisplayDecimal(tran.NetPrice)))
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Keeps bill order, which ResolveChangedCustomerDisplayTransaction and the forced fallback
    ''' rely on.
    ''' </summary>
    Private Function GetCustomerDisplayTransactions(bill As LanriDex.BillMasterModel) As List(Of LanriDex.BillTransaction)
        Dim result As New List(Of LanriDex.BillTransaction)()
        If bill Is Nothing OrElse bill.TranList Is Nothing Then Return result

        For Each tran In bill.TranList
            If ShouldSendCustomerDisplayTransaction(tran) Then result.Add(tran)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Lines with zero quantity, a non-zero SubTranId, or TranType "V" in any case are never shown.
    ''' </summary>
    Private Function ShouldSendCustomerDisplayTransaction(tran As LanriDex.BillTransaction) As Boolean
        If tran Is Nothing Then Return False

        Dim qty = SafeCustomerDisplayDecimal(tran.Qty)
        Dim subTranId = SafeCustomerDisplayDecimal(tran.SubTranId)
        Dim tranType = SafeCustomerDisplayText(tran.TranType)

        If qty = 0D Then Return False
        If subTranId <> 0D Then Return False
        If String.Equals(tranType, "V", StringComparison.OrdinalIgnoreCase) Then Return False

        Return True
    End Function

    Private Function CreateCustomerDisplaySaleItem(tran As LanriDex.BillTransaction) As ElveTra.CustomerDisplay.CustomerDisplaySaleItem
        Dim item As New ElveTra.CustomerDisplay.CustomerDisplaySaleItem()
        Dim quantity = SafeCustomerDisplayDecimal(tran.Qty)
        Dim discountAmount = SafeCustomerDisplayDecimal(tran.Discount)

        ' A return line (negative quantity) gets a negative discount, so its sign matches the
        ' line.
        If quantity < 0 AndAlso discountAmount > 0 Then discountAmount = -discountAmount

        item.ItemCode = SafeCustomerDisplayText(tran.ItemCode)
        item.Barcode = SafeCustomerDisplayText(tran.Barcode)
        item.ItemName = ResolveCustomerDisplayItemName(tran)
        item.Quantity = quantity
        item.DiscountAmount = discountAmount
        item.TaxAmount = SafeCustomerDisplayDecimal(tran.VatAmt)
        item.LineTotal = SafeCustomerDisplayDecimal(tran.NetPrice)
        ' The unit price is derived from the net line total rather than tran.UnitPrice. Example:
        ' NetPrice 7.5 and Qty 3 give 2.5; a zero quantity gives 0 instead of dividing.
        item.UnitPrice = If(quantity = 0D, 0D, item.LineTotal / quantity)
        Return item
    End Function

    Private Function CreateCustomerDisplayTotals(bill As LanriDex.BillMasterModel) As ElveTra.CustomerDisplay.CustomerDisplaySaleTotals
        Dim totalAmount = GetCustomerDisplayTargetTotal(bill)
        Dim paidAmount = GetCustomerDisplayPaidAmount(bill)
        ' For a refund the paid amount is made negative as well. Example: total -5 and paid 5
        ' become paid -5, so the change is 0 rather than 10.
        If totalAmount < 0 AndAlso paidAmount > 0 Then paidAmount = -paidAmount

        Return New ElveTra.CustomerDisplay.CustomerDisplaySaleTotals() With {
            .Subtotal = totalAmount,
            .TotalAmount = totalAmount,
            .PaidAmount = paidAmount,
            .ChangeAmount = RoundCurrencyAmount(paidAmount - totalAmount)
        }
    End Function

    ''' <summary>
    ''' Falls back in order: the display name for the selected language, the item name in that
    ''' language, the item code, then the barcode. Any exception yields an empty string.
    ''' </summary>
    Private Function ResolveCustomerDisplayItemName(tran As LanriDex.BillTransaction) As String
        Try
            If tran Is Nothing Then Return ""

            Dim result As String = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                                      SafeCustomerDisplayText(tran.GetDisplayArName),
                                      SafeCustomerDisplayText(tran.GetDisplayEnName))
            If result = "" Then result = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                                            SafeCustomerDisplayText(tran.ItemArName),
                                            SafeCustomerDisplayText(tran.ItemEnName))
            If result = "" Then result = SafeCustomerDisplayText(tran.ItemCode)
            If result = "" Then result = SafeCustomerDisplayText(tran.Barcode)
            Return result
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' When a bill header exists, its NetAmt wins. Otherwise the total is the sum of NetPrice over
    ''' all non-Nothing lines, including those hidden from the display.
    ''' </summary>
    Private Function GetCustomerDisplayTargetTotal(bill As LanriDex.BillMasterModel) As Decimal
        Try
            If bill Is Nothing Then Return 0D
            If bill.Bill IsNot Nothing Then
                Return RoundCurrencyAmount(SafeCustomerDisplayDecimal(bill.Bill.NetAmt))
            End If

            Dim total As Decimal = 0D
            If bill.TranList IsNot Nothing Then
                For Each tran In bill.TranList
                    If tran IsNot Nothing Then total += SafeCustomerDisplayDecimal(tran.NetPrice)
                Next
            End If
            Return RoundCurrencyAmount(total)
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Sums LcAmt over all payments; any failure counts as nothing paid.
    ''' </summary>
    Private Function GetCustomerDisplayPaidAmount(bill As LanriDex.BillMasterModel) As Decimal
        Try
            If bill Is Nothing OrElse bill.PaymentList Is Nothing Then Return 0D

            Dim paidAmount As Decimal = 0D
            For Each payment In bill.PaymentList
                If payment IsNot Nothing Then paidAmount += SafeCustomerDisplayDecimal(payment.LcAmt)
            Next
            Return RoundCurrencyAmount(paidAmount)
        Catch
            Return 0D
        End Try
    End Function

    Private Shared Function CurrencyDecimalPlaces() As Integer
        Try
            ' Clamped to 0–6 places, with 3 used if the setting cannot be read.
            Return Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
        Catch
            Return 3
        End Try
    End Function

    Private Shared Function RoundCurrencyAmount(value As Decimal) As Decimal
        ' With three places, 2.0005 rounds to 2.001 and -2.0005 to -2.001.
        Return Math.Round(value, CurrencyDecimalPlaces(), MidpointRounding.AwayFromZero)
    End Function

    Private Shared Function CustomerDisplayDecimalKey(value As Decimal) As String
        ' Uses a culture-independent form with trailing zeros dropped: 12.500 becomes "12.5" and 0
        ' becomes "0". Equal values of different scale therefore give the same key.
        Return value.ToString("0.######", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Turns line breaks and tabs into spaces, collapses repeated spaces, trims, then cuts the text
    ''' to the display's column count. Example: "Total\r\n  Due" becomes "Total Due".
    ''' </summary>
    Private Function FitCustomerDisplayMessageLine(value As String) As String
        Dim result = If(value, "")
        result = result.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")
        While result.Contains("  ")
            result = result.Replace("  ", " ")
        End While
        result = result.Trim()

        Dim columns = CustomerDisplayMessageColumns()
        If columns > 0 AndAlso result.Length > columns Then result = result.Substring(0, columns)
        Return result
    End Function

    ''' <summary>
    ''' Zero means unknown width, in which case FitCustomerDisplayMessageLine leaves the text at
    ''' full length.
    ''' </summary>
    Private Function CustomerDisplayMessageColumns() As Integer
        Try
            If settings Is Nothing Then Return 0
            settings.EnsureDefaults()
            Return Math.Max(0, settings.Columns)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Nothing and DBNull become an empty string; other values are converted to text and trimmed.
    ''' </summary>
    Private Shared Function SafeCustomerDisplayText(value As Object) As String
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Return Convert.ToString(value).Trim()
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function SafeCustomerDisplayDecimal(value As Object) As Decimal
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
            ' Val reads only the leading numeric part with a period as separator, so the invariant
            ' conversion keeps the separator a period. Example: "12.5" gives 12.5 and non-numeric
            ' text gives 0.
            Return CDec(Val(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)))
        Catch
            Return 0D
        End Try
    End Function
End Class
#End Region
