' Result objects that the point-of-sale dialogs hand back. The base class records whether the user
' accepted, plus generic text, decimal and code/name values. Each subclass adds the fields for one
' dialog: item picking, batch entry, serial selection, package selection and held-bill picking.
' Since callers such as the command router return the base type, code that needs a subclass field
' must check the runtime type first.
Namespace NewPOSScreen.CashMainModern.Models
Public Class PosDialogResult
    Public Property Accepted As Boolean
    ''' <summary>
    ''' Defaulting to "" means an unset text value reads as empty rather than Nothing.
    ''' </summary>
    Public Property TextValue As String = ""
    Public Property DecimalValue As Decimal
    Public Property SelectedCode As String = ""
    Public Property SelectedName As String = ""
End Class

Public Class PosItemPickerResult
    Inherits PosDialogResult

    Public Property Barcode As String = ""
    Public Property SelectedItem As ModernPosItemModel
End Class

Public Class ModernPosBatchEntryResult
    Inherits PosDialogResult

    Public Property BatchRef As String = ""
    Public Property Quantity As Decimal
    ''' <summary>
    ''' Starts at 1 rather than 0 when the dialog never sets it.
    ''' </summary>
    Public Property Factor As Decimal = 1D
    ''' <summary>
    ''' Nullable, so Nothing marks a date that was not entered.
    ''' </summary>
    Public Property ExpireDate As Date?
    Public Property ProductionDate As Date?
End Class

Public Class ModernPosSpecificIdSelectionResult
    Inherits PosDialogResult

    Public Property UnitPrice As Decimal
    Public Property DiscountAmount As Decimal
    ''' <summary>
    ''' Created with the instance, so it is empty rather than Nothing when no serials are chosen.
    ''' </summary>
    Public Property SelectedSerials As List(Of ModernPosSelectedSerialModel) = New List(Of ModernPosSelectedSerialModel)()
End Class

Public Class ModernPosPackageSelectionResult
    Inherits PosDialogResult

    Public Property BookRef As String = ""
    Public Property UnitPrice As Decimal
    Public Property AutoPrice As Boolean
    Public Property SelectedItems As List(Of ModernPosSelectedPackageComponentModel) = New List(Of ModernPosSelectedPackageComponentModel)()
End Class

Public Class ModernPosHeldBillPickerResult
    Inherits PosDialogResult

    Public Property SelectedBill As ModernPosHeldBillSummaryModel
End Class
End Namespace
