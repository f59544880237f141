' Defines the item master record, which holds price, stock, tax, unit and group fields and lists
' of serial and alternative codes. It also offers a JSON-based deep copy and a compact JSON
' string. Both methods catch any failure: Clone returns Nothing and ToJson returns an empty
' object, so callers must handle those results.
Imports Newtonsoft.Json

Namespace Inventory

    <Serializable>
    Public Class ItemMasterModel
        Public Property VatMode As String
        Public Property UnitPrice As Decimal
        Public Property PromotionDocRef As String
        Public Property ArName As String
        Public Property Img As Byte()
        Public Property IsOpenPrice As Boolean
        Public Property Leasing As Boolean
        Public Property BatchRef As String
        Public Property SalesLessStock As Boolean
        Public Property SalesLessCost As Boolean
        Public Property PriceCode As String
        Public Property Barcode As String
        Public Property Code As String
        Public Property Name As String
        Public Property ArDescr As String
        Public Property Unit As String
        Public Property SellPrice As Decimal
        Public Property Factor As Decimal
        Public Property StockType As String
        Public Property TaxHeaderID As Integer
        Public Property BuyPrice As Decimal
        Public Property LastBuyPrice As Decimal
        Public Property ForceBatchRef As Boolean
        Public Property Descr As String
        Public Property OnHand As Decimal
        Public Property Locn As String
        Public Property AvgCost As Decimal
        Public Property ModifiyDate As Date
        Public Property Caption As String
        Public Property ModifireGroupId As Integer
        Public Property AutoPopup As Boolean
        Public Property EnUnitName As String
        Public Property ArUnitName As String
        Public Property nahraCode As String

        Public Property GroupCode As String
        Public Property GroupName As String

        ''' <summary>
        ''' Serial numbers and alternative codes that an exact scan may also give for this item
        ''' (POS barcode lookup). The item cache loaded from get_item_master_filter fills neither.
        ''' </summary>
        Public Property Serial As List(Of ItemSerial)
        Public Property ItemAlterList As List(Of ItemAlterCode)

        ''' <summary>
        ''' Copies by writing the whole object to JSON and reading it back. The Serial and
        ''' ItemAlterList lists and the Img bytes therefore come back as new instances, not shared
        ''' references. A caller must check the result for Nothing.
        ''' </summary>
        Public Function Clone() As ItemMasterModel
            Try
                Return JsonConvert.DeserializeObject(Of ItemMasterModel)(
            JsonConvert.SerializeObject(Me))
            Catch
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The lowercase name still overrides Object.ToString, because Visual Basic names are
        ''' case-insensitive.
        ''' </summary>
        Public Overrides Function toString() As String
            Return $"{Code} - {Name} - {SellPrice}"
        End Function

        ''' <summary>
        ''' Uses the default serializer settings, unlike the expire-date model. Null properties,
        ''' such as unset lists, are written as null rather than left out, and the output is always
        ''' on one line.
        ''' </summary>
        Public Function ToJson() As String
            Try
                Return Newtonsoft.Json.JsonConvert.SerializeObject(Me, Newtonsoft.Json.Formatting.None)
            Catch
                Return "{}"
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Wraps one serial code in an object, so the Serial list serializes as objects that each have
    ''' a SerialCode property.
    ''' </summary>
    <Serializable>
    Public Class ItemSerial
        Public Property SerialCode As String
    End Class

    ''' <summary>
    ''' Wraps one alternative code in the same way, for ItemAlterList.
    ''' </summary>
    <Serializable>
    Public Class ItemAlterCode
        Public Property AlterCode As String
    End Class

End Namespace
