''' <summary>
''' Plain data holders carry quick item lookup results, stock action inputs and stock recalculation
''' summaries, while a helper class that cannot be instantiated reduces any action type to one of
''' two constant codes.
''' </summary>
Public Class BusinessIncubatorQuickItemResult
    Public Property ItemCode As String
    Public Property Barcode As String
    Public Property GroupCode As String
    Public Property SupplierCode As String
    Public Property ReceiveActionId As Integer
End Class

Public NotInheritable Class BusinessIncubatorStockActionTypes
    Public Const Receive As String = "RECEIVE"
    Public Const Damage As String = "DAMAGE"

    ''' <summary>
    ''' The private constructor blocks instantiation, so the constants and Normalize are reached
    ''' only through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Input is trimmed and upper-cased, with null treated as empty; only a value that then equals
    ''' "DAMAGE" returns Damage. Anything else, including empty or unknown text, falls back to
    ''' Receive, so " damage " gives "DAMAGE" and "Transfer" gives "RECEIVE".
    ''' </summary>
    Public Shared Function Normalize(actionType As String) As String
        Dim value = (If(actionType, String.Empty)).Trim.ToUpperInvariant

        If value = Damage Then
            Return Damage
        End If

        Return Receive
    End Function
End Class

Public Class BusinessIncubatorStockActionInput
    Public Property StockActionId As Integer
    Public Property ContractId As Integer
    Public Property ItemCode As String
    Public Property ActionType As String
    Public Property BatchRef As String
    Public Property Qty As Decimal
    Public Property ProductDate As Date?
    Public Property ExpireDate As Date?
End Class

Public Class BusinessIncubatorStockRecalculateResult
    Public Property ContractId As Integer
    Public Property SupplierCode As String
    Public Property SupplierName As String
    Public Property ActionCount As Integer
    Public Property BatchHistoryRowsRemoved As Integer
    Public Property BatchHistoryRowsRebuilt As Integer
    Public Property ItemLocationCount As Integer
    Public Property NetStockAdjustment As Decimal
    Public Property SkippedActionCount As Integer
End Class
