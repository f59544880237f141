' Holds the VFD item-line options: which template lays out an item, the product overflow mode,
' currency and grouping display, a clear delay and two custom line templates. Template and
' overflow choices are stored as strings and turned back into enums by GetItemTemplate and
' GetProductOverflow, while EnsureDefaults, called from CustomerDisplaySettings, refills blank
' strings and clamps the delay.
Imports System.Runtime.Serialization

<DataContract()>
Public Class VfdDisplaySettings
    Private _ItemTemplate As String
    Private _ClearBeforeEveryMessage As Boolean
    Private _ProductOverflow As String
    Private _ShowCurrencyOnItemLine As Boolean
    Private _UseGroupingSeparators As Boolean
    Private _ClearDelayMs As Integer
    Private _CustomLine1Template As String
    Private _CustomLine2Template As String

    ''' <summary>
    ''' Constructor values match the fallbacks in EnsureDefaults and in the two Get functions; the
    ''' flags have no fallback, and EnsureDefaults leaves them as read.
    ''' </summary>
    Public Sub New()
        ItemTemplate = VfdItemTemplateType.ProductUnitPriceBillTotal.ToString()
        ClearBeforeEveryMessage = True
        ProductOverflow = VfdProductOverflowMode.TruncateEnd.ToString()
        ShowCurrencyOnItemLine = False
        UseGroupingSeparators = False
        ClearDelayMs = 25
        CustomLine1Template = "{Product}"
        CustomLine2Template = "{UnitPrice}|{BillTotal}"
    End Sub

    <DataMember(Order:=1)>
    Public Property ItemTemplate As String
        Get
            Return _ItemTemplate
        End Get
        Set(value As String)
            _ItemTemplate = value
        End Set
    End Property

    <DataMember(Order:=2)>
    Public Property ClearBeforeEveryMessage As Boolean
        Get
            Return _ClearBeforeEveryMessage
        End Get
        Set(value As Boolean)
            _ClearBeforeEveryMessage = value
        End Set
    End Property

    <DataMember(Order:=3)>
    Public Property ProductOverflow As String
        Get
            Return _ProductOverflow
        End Get
        Set(value As String)
            _ProductOverflow = value
        End Set
    End Property

    <DataMember(Order:=4)>
    Public Property ShowCurrencyOnItemLine As Boolean
        Get
            Return _ShowCurrencyOnItemLine
        End Get
        Set(value As Boolean)
            _ShowCurrencyOnItemLine = value
        End Set
    End Property

    <DataMember(Order:=5)>
    Public Property UseGroupingSeparators As Boolean
        Get
            Return _UseGroupingSeparators
        End Get
        Set(value As Boolean)
            _UseGroupingSeparators = value
        End Set
    End Property

    <DataMember(Order:=6)>
    Public Property ClearDelayMs As Integer
        Get
            Return _ClearDelayMs
        End Get
        Set(value As Integer)
            _ClearDelayMs = value
        End Set
    End Property

    <DataMember(Order:=7)>
    Public Property CustomLine1Template As String
        Get
            Return _CustomLine1Template
        End Get
        Set(value As String)
            _CustomLine1Template = value
        End Set
    End Property

    <DataMember(Order:=8)>
    Public Property CustomLine2Template As String
        Get
            Return _CustomLine2Template
        End Get
        Set(value As String)
            _CustomLine2Template = value
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored string case-insensitively, so "productunitpricebilltotal" parses; a
    ''' null, blank or unknown name returns ProductUnitPriceBillTotal. Enum.TryParse also accepts
    ''' numeric strings, so a value such as "99" parses to a number with no named member.
    ''' </summary>
    Public Function GetItemTemplate() As VfdItemTemplateType
        Dim value As VfdItemTemplateType
        If [Enum].TryParse(ItemTemplate, True, value) Then
            Return value
        End If
        Return VfdItemTemplateType.ProductUnitPriceBillTotal
    End Function

    ''' <summary>
    ''' Same parsing rule as GetItemTemplate, falling back to TruncateEnd for anything that does not
    ''' parse.
    ''' </summary>
    Public Function GetProductOverflow() As VfdProductOverflowMode
        Dim value As VfdProductOverflowMode
        If [Enum].TryParse(ProductOverflow, True, value) Then
            Return value
        End If
        Return VfdProductOverflowMode.TruncateEnd
    End Function

    ''' <summary>
    ''' Unlike the parent settings, this only handles the strings and the delay; the three Boolean
    ''' flags have no invalid state to repair.
    ''' </summary>
    Public Sub EnsureDefaults()
        If String.IsNullOrWhiteSpace(ItemTemplate) Then ItemTemplate = VfdItemTemplateType.ProductUnitPriceBillTotal.ToString()
        If String.IsNullOrWhiteSpace(ProductOverflow) Then ProductOverflow = VfdProductOverflowMode.TruncateEnd.ToString()
        ' Clamps the delay into 0 to 1000 ms, so -5 becomes 0 and 2500 becomes 1000, rather than
        ' resetting it to the default of 25.
        If ClearDelayMs < 0 Then ClearDelayMs = 0
        If ClearDelayMs > 1000 Then ClearDelayMs = 1000
        ' Only blank templates are replaced; any non-blank text, including one with no
        ' placeholders, is kept as is.
        If String.IsNullOrWhiteSpace(CustomLine1Template) Then CustomLine1Template = "{Product}"
        If String.IsNullOrWhiteSpace(CustomLine2Template) Then CustomLine2Template = "{UnitPrice}|{BillTotal}"
    End Sub
End Class
