' Declares numeric codes for stock-take actions, barcode origins and inventory item kinds, and the
' print layout languages, whose Description attributes hold their display text.
Imports System.ComponentModel
Imports System.Reflection

Namespace Inventory
    ''' <summary>
    ''' Starts at 1, so a zero or default StockTakeAction matches no named member.
    ''' </summary>
    Public Enum StockTakeAction
        DeleteDocument = 1
        ReOpenDocument = 2
    End Enum

    Public Enum InventoryBarcodeType
        InHouse
        Supplier
    End Enum

    ''' <summary>
    ''' Values are implicit, running from Stocking = 0 to Non = 12, so reordering or inserting
    ''' members changes every stored number after that point.
    ''' </summary>
    Public Enum InventoryItemTypeEnum
        Stocking
        Weighed
        Service
        ExpiryItem
        PackageItem
        SpecificId
        OpticalPower
        KidsBooking
        Booking
        Assembly
        WeighedAssembly
        Leasing
        Non
    End Enum

End Namespace

''' <summary>
''' Defines the language for printing reports or documents.
''' </summary>
Public Enum SolviLorPrintLayout
    <Description("English")> English
    <Description("عربى")> Arabic
    <Description("Mixed مشكل")> Mixed
End Enum
