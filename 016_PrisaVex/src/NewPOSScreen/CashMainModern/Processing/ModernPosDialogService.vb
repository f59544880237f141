' Turns each point-of-sale prompt into a modal dialog and packs what the user entered into a
' result object. Every method follows the same path: it builds the dialog inside a Using block and
' shows it modally over the owner window. It then copies the dialog's properties into the result,
' and the dialog is disposed on return. Accepted is true only when the dialog closed with
' DialogResult.OK. Free-text and fixed-choice prompts share ShowInput and ShowChoice. The catalog
' service held by the instance is used only by the item picker's search callback.
Imports PrisaVex.NewPOSScreen.CashMainModern.Dialogs
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class ModernPosDialogService
    Implements IPosDialogService

    ''' <summary>
    ''' Never Nothing after construction, because both constructors fall back to a new
    ''' ModernPosCatalogService.
    ''' </summary>
    Private ReadOnly catalogService As IModernPosCatalogService

    Public Sub New()
        Me.New(New ModernPosCatalogService())
    End Sub

    ''' <summary>
    ''' Passing Nothing is allowed and gives the same default service as the parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New(catalogService As IModernPosCatalogService)
        Me.catalogService = If(catalogService, New ModernPosCatalogService())
    End Sub

    Public Function RequestQuantity(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestQuantity
        ' The default text pre-fills the input box, so pressing OK at once returns "1".
        Return ShowInput(owner, "Quantity", "Enter quantity", "1")
    End Function

    Public Function RequestUnitPrice(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestUnitPrice
        Return ShowInput(owner, "Unit Price", "Enter unit price", "0.00")
    End Function

    Public Function RequestNetPrice(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestNetPrice
        Return ShowInput(owner, "Net Price", "Enter net price", "0.00")
    End Function

    Public Function RequestCustomer(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestCustomer
        Return ShowInput(owner, "Customer", "Enter customer code or name", "")
    End Function

    Public Function RequestPayment(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestPayment
        Return ShowInput(owner, "Payment", "Enter collected amount", "0.00")
    End Function

    Public Function RequestOrderMode(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestOrderMode
        ' The chosen label itself is returned in TextValue and SelectedName, so callers receive
        ' one of these four strings, not an index.
        Return ShowChoice(owner, "Order Mode", "Select order mode", {"Retail", "Dine in", "Delivery", "Take away"})
    End Function

    Public Function RequestModifiers(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestModifiers
        Return ShowInput(owner, "Modifiers", "Enter modifier note", "")
    End Function

    Public Function RequestReturnBill(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestReturnBill
        ' The return bill dialog gets no arguments; the bill number comes back from its BillNo
        ' property.
        Using dlg As New ModernPosReturnBillDialog()
            Dim dr = dlg.ShowDialog(owner)
            ' BillNo is copied even when the dialog was cancelled, so callers must check Accepted.
            ' SelectedName is always the fixed text "Return all eligible lines".
            Dim result As New PosDialogResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.BillNo,
                .SelectedCode = dlg.BillNo,
                .SelectedName = "Return all eligible lines"
            }
            Return result
        End Using
    End Function

    Public Function RequestReprint(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestReprint
        Return ShowInput(owner, "Reprint", "Enter bill number", "")
    End Function

    Public Function RequestBillNotes(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestBillNotes
        Return ShowInput(owner, "Bill Notes", "Enter bill notes", "")
    End Function

    Public Function RequestHoldRemark(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestHoldRemark
        Return ShowInput(owner, "Hold Bill", "Enter hold remark", "")
    End Function

    Public Function RequestHeldBill(owner As IWin32Window, heldBills As IEnumerable(Of ModernPosHeldBillSummaryModel)) As ModernPosHeldBillPickerResult Implements IPosDialogService.RequestHeldBill
        Using dlg As New ModernPosHeldBillPickerDialog(heldBills)
            Dim dr = dlg.ShowDialog(owner)
            ' SelectedBill is read only on OK, so a cancelled picker never passes a stale
            ' selection.
            Dim selected = If(dr = DialogResult.OK, dlg.SelectedBill, Nothing)
            ' Accepted also needs a selection: OK with no bill chosen counts as not accepted, and
            ' the text fields are then "".
            Dim result As New ModernPosHeldBillPickerResult() With {
                .Accepted = dr = DialogResult.OK AndAlso selected IsNot Nothing,
                .TextValue = If(selected Is Nothing, "", selected.BillNo),
                .SelectedCode = If(selected Is Nothing, "", selected.BillNo),
                .SelectedName = If(selected Is Nothing, "", selected.DisplayOrderMode),
                .SelectedBill = selected
            }
            Return result
        End Using
    End Function

    Public Function RequestReplaceCurrentCart(owner As IWin32Window) As PosDialogResult Implements IPosDialogService.RequestReplaceCurrentCart
        ' Accepted only says the choice dialog was confirmed; which of the two options was picked
        ' is in TextValue, so choosing "Cancel" and pressing OK still gives Accepted = True.
        Return ShowChoice(owner, "Open Held Bill", "Current cart has items. Clear it and open the held bill?", {"Clear current cart", "Cancel"})
    End Function

    Public Function RequestGuardedSubmitConfirmation(owner As IWin32Window, readiness As ModernPosPostingReadiness) As PosDialogResult Implements IPosDialogService.RequestGuardedSubmitConfirmation
        Using dlg As New ModernPosGuardedSubmitDialog(readiness)
            Dim dr = dlg.ShowDialog(owner)
            ' On OK both text fields hold the marker "POST"; otherwise they are "". No other value
            ' comes from this dialog.
            Dim result As New PosDialogResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = If(dr = DialogResult.OK, "POST", ""),
                .SelectedName = If(dr = DialogResult.OK, "POST", "")
            }
            Return result
        End Using
    End Function

    Public Function RequestGuardedReturnSubmitConfirmation(owner As IWin32Window, readiness As ModernPosReturnPostingReadiness) As PosDialogResult Implements IPosDialogService.RequestGuardedReturnSubmitConfirmation
        Using dlg As New ModernPosGuardedReturnSubmitDialog(readiness)
            Dim dr = dlg.ShowDialog(owner)
            ' Maps the return readiness dialog the same way as the sale confirmation above.
            Dim result As New PosDialogResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = If(dr = DialogResult.OK, "POST", ""),
                .SelectedName = If(dr = DialogResult.OK, "POST", "")
            }
            Return result
        End Using
    End Function

    Public Function RequestItem(owner As IWin32Window, query As String) As PosItemPickerResult Implements IPosDialogService.RequestItem
        ' The dialog gets a search callback instead of results, so each search text it submits
        ' goes to catalogService.SearchItems with a cap of 160 items.
        Using dlg As New ModernPosItemPickerDialog(query, Function(searchText) catalogService.SearchItems(searchText, 160))
            Dim dr = dlg.ShowDialog(owner)
            ' The item's display name is used as TextValue; code, barcode and the catalog item are
            ' passed through as the dialog reports them.
            Dim result As New PosItemPickerResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.SelectedName,
                .SelectedCode = dlg.SelectedCode,
                .SelectedName = dlg.SelectedName,
                .Barcode = dlg.SelectedBarcode,
                .SelectedItem = dlg.SelectedCatalogItem
            }
            Return result
        End Using
    End Function

    Public Function RequestVariantSelection(owner As IWin32Window, title As String, variants As IEnumerable(Of ModernPosItemModel)) As PosItemPickerResult Implements IPosDialogService.RequestVariantSelection
        Using dlg As New ModernPosVariantPickerDialog(title, variants)
            Dim dr = dlg.ShowDialog(owner)
            ' The result has the same shape as RequestItem, so callers can treat a picked variant
            ' like a picked item.
            Dim result As New PosItemPickerResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.SelectedName,
                .SelectedCode = dlg.SelectedCode,
                .SelectedName = dlg.SelectedName,
                .Barcode = dlg.SelectedBarcode,
                .SelectedItem = dlg.SelectedCatalogItem
            }
            Return result
        End Using
    End Function

    Public Function RequestBatchEntry(owner As IWin32Window, item As ModernPosItemModel, defaultQuantity As Decimal, options As IEnumerable(Of ModernPosBatchOptionModel)) As ModernPosBatchEntryResult Implements IPosDialogService.RequestBatchEntry
        Using dlg As New ModernPosBatchEntryDialog(item, defaultQuantity, options)
            Dim dr = dlg.ShowDialog(owner)
            ' BatchRef fills all three text fields, and Quantity is also copied to DecimalValue
            ' for callers that read only the generic value.
            Dim result As New ModernPosBatchEntryResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.BatchRef,
                .SelectedCode = dlg.BatchRef,
                .SelectedName = dlg.BatchRef,
                .BatchRef = dlg.BatchRef,
                .Quantity = dlg.Quantity,
                .DecimalValue = dlg.Quantity,
                .Factor = dlg.Factor,
                .ExpireDate = dlg.ExpireDate,
                .ProductionDate = dlg.ProductionDate
            }
            Return result
        End Using
    End Function

    Public Function RequestSpecificIdSelection(owner As IWin32Window, item As ModernPosItemModel, defaultUnitPrice As Decimal, options As IEnumerable(Of ModernPosSerialOptionModel), allowManual As Boolean, allowNoWarranty As Boolean) As ModernPosSpecificIdSelectionResult Implements IPosDialogService.RequestSpecificIdSelection
        Using dlg As New ModernPosSpecificIdSelectionDialog(item, defaultUnitPrice, options, allowManual, allowNoWarranty)
            Dim dr = dlg.ShowDialog(owner)
            ' Joins the selected serial codes with ", ", skipping null entries and blank codes,
            ' e.g. serials "A", "" and "B" give "A, B".
            Dim serialText = ""
            For Each serial In dlg.SelectedSerials
                If serial Is Nothing OrElse String.IsNullOrWhiteSpace(serial.SerialCode) Then Continue For
                If serialText.Length > 0 Then serialText &= ", "
                serialText &= serial.SerialCode
            Next

            ' The joined text is built even on cancel, so Accepted must be checked. DecimalValue
            ' holds the unit price, not a count, while the full serial list stays in
            ' SelectedSerials.
            Dim result As New ModernPosSpecificIdSelectionResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = serialText,
                .SelectedCode = serialText,
                .SelectedName = serialText,
                .UnitPrice = dlg.UnitPrice,
                .DiscountAmount = dlg.DiscountAmount,
                .DecimalValue = dlg.UnitPrice,
                .SelectedSerials = dlg.SelectedSerials
            }
            Return result
        End Using
    End Function

    Public Function RequestPackageSelection(owner As IWin32Window, item As ModernPosItemModel, selection As ModernPosPackageSelectionModel) As ModernPosPackageSelectionResult Implements IPosDialogService.RequestPackageSelection
        Using dlg As New ModernPosPackageSelectionDialog(item, selection)
            Dim dr = dlg.ShowDialog(owner)
            ' TextValue is a count summary, e.g. three selected items give "3 package item(s)".
            ' SelectedName comes from the item passed in and is "" when that item is Nothing.
            Dim result As New ModernPosPackageSelectionResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.SelectedItems.Count.ToString() & " package item(s)",
                .SelectedName = If(item Is Nothing, "", item.DisplayName),
                .BookRef = dlg.BookRef,
                .UnitPrice = dlg.UnitPrice,
                .AutoPrice = dlg.AutoPrice,
                .DecimalValue = dlg.UnitPrice,
                .SelectedItems = dlg.SelectedItems
            }
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Shared helper for free-text prompts. The dialog supplies both the raw text and its decimal
    ''' reading, so numeric prompts such as price or payment can use DecimalValue directly.
    ''' </summary>
    Private Shared Function ShowInput(owner As IWin32Window, title As String, prompt As String, defaultValue As String) As PosDialogResult
        Using dlg As New ModernPosInputDialog(title, prompt, defaultValue)
            Dim dr = dlg.ShowDialog(owner)
            ' The result is built before End Using disposes the dialog, so its properties are read
            ' while it is still alive.
            Dim result As New PosDialogResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.InputText,
                .DecimalValue = dlg.DecimalValue,
                .SelectedName = dlg.InputText
            }
            Return result
        End Using
    End Function

    ''' <summary>
    ''' Shared helper for fixed-option prompts. It returns the chosen option's text in TextValue and
    ''' SelectedName, with no DecimalValue.
    ''' </summary>
    Private Shared Function ShowChoice(owner As IWin32Window, title As String, prompt As String, choices As String()) As PosDialogResult
        Using dlg As New ModernPosChoiceDialog(title, prompt, choices)
            Dim dr = dlg.ShowDialog(owner)
            Dim result As New PosDialogResult() With {
                .Accepted = dr = DialogResult.OK,
                .TextValue = dlg.SelectedText,
                .SelectedName = dlg.SelectedText
            }
            Return result
        End Using
    End Function
End Class
End Namespace
