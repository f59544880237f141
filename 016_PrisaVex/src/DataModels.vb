''' <summary>
''' Defines the fixed text codes for business incubator permissions, contract statuses and rent
''' invoice statuses, a parameter key for the shelf rent item, and plain property classes that carry
''' contract, item, rent charge and shift data. The constant holders have private constructors, so
''' they are used only through their shared members. The rights and statuses classes each expose an
''' All list. Rights names are checked with IsKnown, and contract status text is mapped with
''' Normalize. The property classes hold no logic except HasInvoice, which is derived from the POS
''' bill number.
''' </summary>
Public NotInheritable Class BusinessIncubatorRights
    Public Const AllowBusinessIncubator As String = "allow_business_incubator"
    Public Const AllowSupplierEdit As String = "allow_business_incubator_supplier_edit"
    Public Const AllowContractEdit As String = "allow_business_incubator_contract_edit"
    Public Const AllowContractDeactivate As String = "allow_business_incubator_contract_deactivate"
    Public Const AllowContractDelete As String = "allow_business_incubator_contract_delete"
    Public Const AllowItemAdd As String = "allow_business_incubator_item_add"
    Public Const AllowItemView As String = "allow_business_incubator_item_view"
    Public Const AllowItemGroupAttach As String = "allow_business_incubator_item_group_attach"
    Public Const AllowShelfRentInvoice As String = "allow_business_incubator_shelf_rent_invoice"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Each call builds a new array from the constants, so a caller that changes the returned array
    ''' does not affect later calls or the constants themselves.
    ''' </summary>
    Public Shared Function All() As String()
        Return {
            AllowBusinessIncubator,
            AllowSupplierEdit,
            AllowContractEdit,
            AllowContractDeactivate,
            AllowContractDelete,
            AllowItemAdd,
            AllowItemView,
            AllowItemGroupAttach,
            AllowShelfRentInvoice
        }
    End Function

    Public Shared Function IsKnown(rightName As String) As Boolean
        ' A Nothing argument becomes an empty string before trimming, so Nothing, empty and
        ' whitespace-only names all return False without reaching the loop.
        Dim normalized = If(rightName, String.Empty).Trim()
        If normalized = String.Empty Then Return False

        ' Matching ignores case after trimming, so " ALLOW_BUSINESS_INCUBATOR_ITEM_VIEW " is
        ' known, while any name outside the nine constants returns False.
        For Each item In All()
            If String.Equals(item, normalized, StringComparison.OrdinalIgnoreCase) Then Return True
        Next

        Return False
    End Function
End Class

Public NotInheritable Class BusinessIncubatorStatuses
    Public Const Draft As String = "DRAFT"
    Public Const Active As String = "ACTIVE"
    Public Const Suspended As String = "SUSPENDED"
    Public Const Deactivated As String = "DEACTIVATED"
    Public Const Expired As String = "EXPIRED"

    Private Sub New()
    End Sub

    Public Shared Function All() As String()
        Return {Draft, Active, Suspended, Deactivated, Expired}
    End Function

    ''' <summary>
    ''' Returns the canonical constant rather than the caller's text, so " active " comes back as
    ''' "ACTIVE". Nothing, blank and unrecognised values such as "CLOSED" all come back as Draft, so
    ''' this method never yields a value outside All.
    ''' </summary>
    Public Shared Function Normalize(status As String) As String
        Dim normalized = If(status, String.Empty).Trim().ToUpperInvariant()
        For Each item In All()
            If String.Equals(item, normalized, StringComparison.OrdinalIgnoreCase) Then Return item
        Next
        Return Draft
    End Function
End Class

Public NotInheritable Class BusinessIncubatorParameters
    ''' <summary>
    ''' Only the key name is held here; this class performs no lookup of its value.
    ''' </summary>
    Public Const ShelfRentItemCode As String = "business_incubator_shelf_rent_item"

    Private Sub New()
    End Sub
End Class

''' <summary>
''' Mutable input for creating or editing a contract, with no validation of its own. Status is free
''' text here and can be passed through BusinessIncubatorStatuses.Normalize to get a known value.
''' </summary>
Public Class BusinessIncubatorContractInput
    Public Property ContractId As Integer
    Public Property SuppCode As String
    Public Property SupplierName As String
    Public Property SupplierShortName As String
    Public Property Mobile As String
    Public Property Tel As String
    Public Property Email As String
    Public Property Address As String
    Public Property CrNo As String
    Public Property VatRef As String
    Public Property ContractNo As String
    Public Property Status As String
    Public Property StartDate As DateTime
    ''' <summary>
    ''' Nullable, unlike StartDate, so a contract can be recorded without an end date.
    ''' </summary>
    Public Property EndDate As Date?
    Public Property CommissionPercent As Decimal
    Public Property ShelfRentAmount As Decimal
    Public Property CommissionTaxHeaderId As Integer
    Public Property RentTaxHeaderId As Integer
    Public Property SettlementCycle As String
    Public Property ShelfCode As String
    Public Property ShelfName As String
    Public Property Notes As String
End Class

''' <summary>
''' Unlike the rights and statuses classes, this class has no All list or normalising helper, so
''' nothing here checks invoice status text against these three values.
''' </summary>
Public NotInheritable Class BusinessIncubatorRentInvoiceStatuses
    Public Const Pending As String = "PENDING"
    Public Const Invoiced As String = "INVOICED"
    Public Const Cancelled As String = "CANCELLED"

    Private Sub New()
    End Sub
End Class

Public Class BusinessIncubatorShelfRentItemInfo
    Public Property ItemCode As String
    Public Property Barcode As String
    Public Property Unit As String
    Public Property UnitEnName As String
    Public Property UnitArName As String
    Public Property ItemEnName As String
    Public Property ItemArName As String
    Public Property StockType As String
    Public Property Saleable As Boolean
    Public Property Active As Boolean
    Public Property TaxHeaderId As Integer
    Public Property AvgCost As Decimal
    Public Property Factor As Decimal
End Class

''' <summary>
''' A single shelf rent charge linked to a contract. RentPeriodTo is nullable, so a period may be
''' open-ended.
''' </summary>
Public Class BusinessIncubatorShelfRentCharge
    Public Property RentChargeId As Integer
    Public Property ContractId As Integer
    Public Property SuppCode As String
    Public Property SupplierName As String
    Public Property ContractNo As String
    Public Property RentPeriodFrom As Date
    Public Property RentPeriodTo As Date?
    Public Property ShelfRentItemCode As String
    Public Property RentAmount As Decimal
    Public Property TaxHeaderId As Integer
    Public Property PosBillNo As String
    Public Property PosBranchCode As String
    Public Property PosId As String
    Public Property ShiftId As Integer
    Public Property InvoiceStatus As String

    ''' <summary>
    ''' Depends only on PosBillNo being non-blank and ignores InvoiceStatus. For example, a charge
    ''' marked INVOICED with an empty bill number still reports False.
    ''' </summary>
    Public ReadOnly Property HasInvoice As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(PosBillNo)
        End Get
    End Property
End Class

''' <summary>
''' Pairs a shift id with its date. It carries nothing that says whether the shift is open.
''' </summary>
Public Class BusinessIncubatorOpenShiftInfo
    Public Property ShiftId As Integer
    Public Property ShiftDate As Date
End Class

''' <summary>
''' Item data entered against a contract. ExpireDate may be Nothing, while ProductDate always
''' carries a value.
''' </summary>
Public Class BusinessIncubatorQuickItemInput
    Public Property ContractId As Integer
    Public Property ProductDate As Date
    Public Property ExpireDate As Date?
    Public Property ItemCode As String
    Public Property Barcode As String
    Public Property ItemEnName As String
    Public Property ItemArName As String
    Public Property Unit As String
    Public Property Qty As Decimal
    Public Property SalesPrice As Decimal
    Public Property BuyPrice As Decimal
    Public Property TaxHeaderId As Integer
    Public Property ShelfCode As String
End Class
