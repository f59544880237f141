' Holds the text captions a customer display shows when idle and beside each bill figure,
' serialized as a data contract in member order 1 to 8. The constructor fills every caption, and
' EnsureDefaults restores captions that come back missing after deserialization, which does not
' run the constructor.
Imports System.Runtime.Serialization

<DataContract()>
Public Class CustomerDisplayLabels
    Private _IdleLine1, _IdleLine2 As String
    Private _Subtotal, _Discount, _Tax, _Total, _Paid, _Change As String

    ''' <summary>
    ''' Seeds the same eight values that EnsureDefaults falls back to, so a new instance and a
    ''' repaired one agree.
    ''' </summary>
    Public Sub New()
        IdleLine1 = "WELCOME"
        IdleLine2 = "THANK YOU"
        Subtotal = "SUBTOTAL"
        Discount = "DISCOUNT"
        Tax = "VAT"
        Total = "TOTAL"
        Paid = "PAID"
        Change = "CHANGE"
    End Sub

    <DataMember(Order:=1)>
    Public Property IdleLine1 As String
        Get
            Return _IdleLine1
        End Get
        Set(value As String)
            _IdleLine1 = value
        End Set
    End Property

    <DataMember(Order:=2)>
    Public Property IdleLine2 As String
        Get
            Return _IdleLine2
        End Get
        Set(value As String)
            _IdleLine2 = value
        End Set
    End Property

    <DataMember(Order:=3)>
    Public Property Subtotal As String
        Get
            Return _Subtotal
        End Get
        Set(value As String)
            _Subtotal = value
        End Set
    End Property

    <DataMember(Order:=4)>
    Public Property Discount As String
        Get
            Return _Discount
        End Get
        Set(value As String)
            _Discount = value
        End Set
    End Property

    <DataMember(Order:=5)>
    Public Property Tax As String
        Get
            Return _Tax
        End Get
        Set(value As String)
            _Tax = value
        End Set
    End Property

    <DataMember(Order:=6)>
    Public Property Total As String
        Get
            Return _Total
        End Get
        Set(value As String)
            _Total = value
        End Set
    End Property

    <DataMember(Order:=7)>
    Public Property Paid As String
        Get
            Return _Paid
        End Get
        Set(value As String)
            _Paid = value
        End Set
    End Property

    <DataMember(Order:=8)>
    Public Property Change As String
        Get
            Return _Change
        End Get
        Set(value As String)
            _Change = value
        End Set
    End Property

    ''' <summary>
    ''' Called from CustomerDisplaySettings.EnsureDefaults rather than from a deserialization hook
    ''' in this class, so a labels object read on its own keeps whatever nulls the data carried.
    ''' </summary>
    Public Sub EnsureDefaults()
        ' The two idle lines are reset only when Nothing, so an empty or all-space idle line
        ' survives, e.g. IdleLine2 = "" stays blank; the six amount captions below are also reset
        ' on empty or whitespace, so "  " becomes "SUBTOTAL".
        If IdleLine1 Is Nothing Then IdleLine1 = "WELCOME"
        If IdleLine2 Is Nothing Then IdleLine2 = "THANK YOU"
        If String.IsNullOrWhiteSpace(Subtotal) Then Subtotal = "SUBTOTAL"
        If String.IsNullOrWhiteSpace(Discount) Then Discount = "DISCOUNT"
        If String.IsNullOrWhiteSpace(Tax) Then Tax = "VAT"
        If String.IsNullOrWhiteSpace(Total) Then Total = "TOTAL"
        If String.IsNullOrWhiteSpace(Paid) Then Paid = "PAID"
        If String.IsNullOrWhiteSpace(Change) Then Change = "CHANGE"
    End Sub
End Class
