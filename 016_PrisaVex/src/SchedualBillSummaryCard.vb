' Two types: a settable data holder for one bill card (customer contact details, net amount, user
' ids and names, and optional timestamps) and event arguments that pair a card's index with its
' item. A handler reads both values from the arguments.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

''' <summary>
''' Represents the data model for one delivery-schedual bill card.
''' </summary>
Public Class SchedualBillSummaryCardItem
    Public Property Trn As Integer
    Public Property BillNo As String
    Public Property BranchCode As String
    Public Property CustomerName As String
    Public Property Mobile As String
    Public Property Tel As String
    Public Property Address As String
    Public Property NetAmount As Decimal
    Public Property UserId As String
    Public Property CreatedUserName As String
    ''' <summary>
    ''' Each Date? property can be Nothing, so readers must check HasValue before using the time.
    ''' </summary>
    Public Property OrderDate As Date?
    Public Property ReceiveDate As Date?
    Public Property KitchenTime As Date?
    Public Property CreateDateTime As Date?
    Public Property PrintedTime As Date?
    Public Property MarkedReadyTime As Date?
    Public Property MarkedReadyUserId As String
    Public Property MarkedReadyUserName As String
    Public Property DeliveredTime As Date?
    Public Property DeliveredUserId As String
    Public Property DeliveredUserName As String
    Public Property SchedualNote As String
End Class
''' <summary>
''' Contains event information when the user clicks a card action button.
''' </summary>
Public Class SchedualBillSummaryCardActionEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Index and Item are read-only auto properties, so this constructor is the only place they are
    ''' set.
    ''' </summary>
    Public Sub New(ByVal index As Integer, ByVal item As SchedualBillSummaryCardItem)
        Me.Index = index
        Me.Item = item
    End Sub
    ''' <summary>
    ''' The index is stored as given, with no range check against any card list.
    ''' </summary>
    Public ReadOnly Property Index As Integer
    Public ReadOnly Property Item As SchedualBillSummaryCardItem
End Class
