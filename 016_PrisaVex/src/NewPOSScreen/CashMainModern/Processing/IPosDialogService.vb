' Modal prompts raised by the cash screen. Each prompt takes an owner window that the dialog is
' shown against. Simple prompts return a PosDialogResult, while pickers and item-specific flows
' return their own result types carrying the selection.
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Interface IPosDialogService
        Function RequestQuantity(owner As IWin32Window) As PosDialogResult
        Function RequestUnitPrice(owner As IWin32Window) As PosDialogResult
        Function RequestNetPrice(owner As IWin32Window) As PosDialogResult
        Function RequestCustomer(owner As IWin32Window) As PosDialogResult
        Function RequestPayment(owner As IWin32Window) As PosDialogResult
        Function RequestOrderMode(owner As IWin32Window) As PosDialogResult
        Function RequestModifiers(owner As IWin32Window) As PosDialogResult
        Function RequestReturnBill(owner As IWin32Window) As PosDialogResult
        Function RequestReprint(owner As IWin32Window) As PosDialogResult
        Function RequestBillNotes(owner As IWin32Window) As PosDialogResult
        Function RequestHoldRemark(owner As IWin32Window) As PosDialogResult
        ''' <summary>
        ''' The caller supplies the held bill summaries the operator chooses from, and the choice
        ''' comes back as a picker result.
        ''' </summary>
        Function RequestHeldBill(owner As IWin32Window, heldBills As IEnumerable(Of ModernPosHeldBillSummaryModel)) As ModernPosHeldBillPickerResult
        Function RequestReplaceCurrentCart(owner As IWin32Window) As PosDialogResult
        ''' <summary>
        ''' The confirmation is shown with the posting readiness, so the dialog can present what is
        ''' about to be submitted.
        ''' </summary>
        Function RequestGuardedSubmitConfirmation(owner As IWin32Window, readiness As ModernPosPostingReadiness) As PosDialogResult
        ''' <summary>
        ''' Return-side counterpart of the guarded confirmation; it takes return posting readiness
        ''' instead.
        ''' </summary>
        Function RequestGuardedReturnSubmitConfirmation(owner As IWin32Window, readiness As ModernPosReturnPostingReadiness) As PosDialogResult
        ''' <summary>
        ''' The item picker starts from the query text the caller passes in.
        ''' </summary>
        Function RequestItem(owner As IWin32Window, query As String) As PosItemPickerResult
        ''' <summary>
        ''' Lets the operator pick one variant from a caller-supplied list, under the given title.
        ''' </summary>
        Function RequestVariantSelection(owner As IWin32Window, title As String, variants As IEnumerable(Of ModernPosItemModel)) As PosItemPickerResult
        ''' <summary>
        ''' Batch entry starts from a default quantity and lets the operator choose among the
        ''' supplied batch options.
        ''' </summary>
        Function RequestBatchEntry(owner As IWin32Window, item As ModernPosItemModel, defaultQuantity As Decimal, options As IEnumerable(Of ModernPosBatchOptionModel)) As ModernPosBatchEntryResult
        ''' <summary>
        ''' defaultUnitPrice pre-fills the price. allowManual and allowNoWarranty are caller-decided
        ''' flags that control extra choices in the specific id selection.
        ''' </summary>
        Function RequestSpecificIdSelection(owner As IWin32Window, item As ModernPosItemModel, defaultUnitPrice As Decimal, options As IEnumerable(Of ModernPosSerialOptionModel), allowManual As Boolean, allowNoWarranty As Boolean) As ModernPosSpecificIdSelectionResult
        ''' <summary>
        ''' The package selection model, loaded beforehand, is passed in so the dialog shows that
        ''' selection for the item.
        ''' </summary>
        Function RequestPackageSelection(owner As IWin32Window, item As ModernPosItemModel, selection As ModernPosPackageSelectionModel) As ModernPosPackageSelectionResult
    End Interface
End Namespace
