' Data models for choosing the components of a package item at the point of sale, plus a shared
' result type for operations. A ModernPosPackageSelectionModel holds the parent item's identity
' and price, its Groups, the candidate component Options and the SelectedItems that have been
' chosen. Options and selected components each carry a GroupId, which ties them to a group. The
' selected-component model adds transaction identifiers, salesperson fields and a serial, so it
' can stand as a sale line. ModernPosOperationResult reports success or failure through its Ok and
' Fail factories.
Imports System
Imports System.Collections.Generic

Namespace NewPOSScreen.CashMainModern.Models
    ''' <summary>
    ''' A candidate component offered within a package group. Quantity and Factor default to 1 and
    ''' AllowChangeQuantity defaults to True, so an option built without those values counts as one
    ''' changeable unit.
    ''' </summary>
    Public Class ModernPosPackageComponentOptionModel
        Public Property GroupId As Integer
        Public Property GroupName As String = ""
        Public Property ItemCode As String = ""
        Public Property Barcode As String = ""
        Public Property Unit As String = ""
        Public Property ItemName As String = ""
        Public Property ArabicName As String = ""
        Public Property Quantity As Decimal = 1
        Public Property UnitPrice As Decimal
        Public Property Factor As Decimal = 1
        Public Property Cost As Decimal
        Public Property AllowChangeQuantity As Boolean = True
        Public Property ChangePackagePrice As Boolean
        Public Property AskSalesman As Boolean

        ''' <summary>
        ''' Returns the first of item name, Arabic name and barcode that has a non-blank value,
        ''' skipping whitespace-only text; otherwise it returns ItemCode, even if that is empty.
        ''' </summary>
        Public ReadOnly Property DisplayName As String
            Get
                If Not String.IsNullOrWhiteSpace(ItemName) Then Return ItemName
                If Not String.IsNullOrWhiteSpace(ArabicName) Then Return ArabicName
                If Not String.IsNullOrWhiteSpace(Barcode) Then Return Barcode
                Return ItemCode
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A component that has been chosen for the package, carrying sale-line fields. TranType starts
    ''' as "SA" unless a caller sets another value.
    ''' </summary>
    Public Class ModernPosSelectedPackageComponentModel
        Public Property TranId As Integer
        Public Property SubTranId As Integer
        Public Property GroupId As Integer
        Public Property PackageGroupName As String = ""
        Public Property ItemCode As String = ""
        Public Property Barcode As String = ""
        Public Property Unit As String = ""
        Public Property ItemName As String = ""
        Public Property ArabicName As String = ""
        Public Property Quantity As Decimal = 1
        Public Property UnitPrice As Decimal
        Public Property Factor As Decimal = 1
        Public Property Cost As Decimal
        Public Property AllowChangeQuantity As Boolean = True
        Public Property SalesRep As String = ""
        Public Property RepPercentage As Decimal
        Public Property SalesMan As String = ""
        Public Property Serial As String = ""
        Public Property TranType As String = "SA"

        Public ReadOnly Property DisplayName As String
            Get
                If Not String.IsNullOrWhiteSpace(ItemName) Then Return ItemName
                If Not String.IsNullOrWhiteSpace(ArabicName) Then Return ArabicName
                If Not String.IsNullOrWhiteSpace(Barcode) Then Return Barcode
                Return ItemCode
            End Get
        End Property

        ''' <summary>
        ''' Negative quantity or price is clamped to zero before multiplying, and the product is
        ''' rounded to 2 places with midpoints away from zero. For example, 3 × 1.255 = 3.765 gives
        ''' 3.77, and -2 × 5 gives 0.
        ''' </summary>
        Public ReadOnly Property NetPrice As Decimal
            Get
                Return Math.Round(Math.Max(0D, Quantity) * Math.Max(0D, UnitPrice), 2, MidpointRounding.AwayFromZero)
            End Get
        End Property
    End Class

    Public Class ModernPosPackageSelectionModel
        Public Property ParentItemCode As String = ""
        Public Property ParentBarcode As String = ""
        Public Property ParentItemName As String = ""
        Public Property ParentUnit As String = ""
        Public Property BookRef As String = ""
        Public Property UnitPrice As Decimal
        Public Property AutoPrice As Boolean
        Public Property MaxPackageLevel As Integer
        ''' <summary>
        ''' The three lists start empty rather than Nothing, so callers can add to them straight
        ''' away; a setter can still replace one with Nothing.
        ''' </summary>
        Public Property Groups As List(Of ModernPosPackageGroupModel) = New List(Of ModernPosPackageGroupModel)()
        Public Property Options As List(Of ModernPosPackageComponentOptionModel) = New List(Of ModernPosPackageComponentOptionModel)()
        Public Property SelectedItems As List(Of ModernPosSelectedPackageComponentModel) = New List(Of ModernPosSelectedPackageComponentModel)()

        ''' <summary>
        ''' Uses the same fallback as the component names but has no Arabic-name step: item name,
        ''' then barcode, then item code.
        ''' </summary>
        Public ReadOnly Property ParentDisplayName As String
            Get
                If Not String.IsNullOrWhiteSpace(ParentItemName) Then Return ParentItemName
                If Not String.IsNullOrWhiteSpace(ParentBarcode) Then Return ParentBarcode
                Return ParentItemCode
            End Get
        End Property
    End Class

    Public Class ModernPosOperationResult
        Public Property Success As Boolean
        Public Property Message As String = ""
        Public Property Data As Object
        Public Property RequiresFocusBarcode As Boolean = True

        ''' <summary>
        ''' A Nothing message is stored as an empty string. RequiresFocusBarcode defaults to True
        ''' unless the caller passes False.
        ''' </summary>
        Public Shared Function Ok(Optional message As String = "", Optional data As Object = Nothing, Optional requiresFocusBarcode As Boolean = True) As ModernPosOperationResult
            Return New ModernPosOperationResult() With {.Success = True, .Message = If(message, ""), .Data = data, .RequiresFocusBarcode = requiresFocusBarcode}
        End Function

        ''' <summary>
        ''' Data is left as Nothing on failure, and a Nothing message becomes an empty string, as in
        ''' Ok.
        ''' </summary>
        Public Shared Function Fail(message As String, Optional requiresFocusBarcode As Boolean = True) As ModernPosOperationResult
            Return New ModernPosOperationResult() With {.Success = False, .Message = If(message, ""), .RequiresFocusBarcode = requiresFocusBarcode}
        End Function
    End Class
End Namespace
