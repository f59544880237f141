' Holds the item-type catalogue that maps text codes to InventoryItemTypeEnum with English and
' Arabic names, plus a unit model and two stock record models. InventoryItemTypes.Items is the
' shared lookup table; GetByCode searches it and GetByEnum reaches it through the enum's name.
' ScStatModel and ScTranModel carry stock statistics and transactions and use Newtonsoft.Json both
' for text exchange and for copying themselves.
Namespace Inventory
    <Serializable>
    Public Class InventoryItemTypeModel

        Public Property Code As String
        Public Property EnName As String
        Public Property ArName As String


        ''' <summary>
        ''' Resolves Code to the enum at each read rather than storing it, so it always follows the
        ''' current Code.
        ''' </summary>
        Public ReadOnly Property EnumValue As InventoryItemTypeEnum
            Get
                ' Fails loudly on a blank code so a missing type is never silently read as some
                ' default enum member.
                If String.IsNullOrWhiteSpace(Code) Then
                    Throw New InvalidOperationException("ItemType Code is empty")
                End If

                ' The parse ignores case, so "weighed" and "Weighed" both give the Weighed member.
                ' A code that matches no member makes Enum.Parse throw instead of returning a
                ' value.
                Return CType([Enum].Parse(GetType(InventoryItemTypeEnum), Code, True), InventoryItemTypeEnum)
            End Get
        End Property


    End Class

    ' ================================================================
    ' 2) قاعدة بيانات Item Types + دوال مساعدة
    ' ================================================================
    <Serializable>
    Public Class InventoryItemTypes

        ''' <summary>
        ''' Each Code is written to match an enum member name, because GetByEnum looks entries up by
        ''' the enum's ToString.
        ''' </summary>
        Public Shared ReadOnly Items As List(Of InventoryItemTypeModel) =
        New List(Of InventoryItemTypeModel) From {
        New InventoryItemTypeModel With {.Code = "Stocking", .EnName = "Stocking", .ArName = "التخزين"},
        New InventoryItemTypeModel With {.Code = "Weighed", .EnName = "Weighed Item", .ArName = "منتج موزون"},
        New InventoryItemTypeModel With {.Code = "Service", .EnName = "Service", .ArName = "خدمة"},
        New InventoryItemTypeModel With {.Code = "ExpiryItem", .EnName = "Expiry Item", .ArName = "منتج ذو صلاحية"},
        New InventoryItemTypeModel With {.Code = "PackageItem", .EnName = "Package Item", .ArName = "منتج باقة"},
        New InventoryItemTypeModel With {.Code = "SpecificId", .EnName = "Specific ID Item", .ArName = "منتج برقم مميز"},
        New InventoryItemTypeModel With {.Code = "OpticalPower", .EnName = "Optical (Power)", .ArName = "النظارات (العدسات)"},
        New InventoryItemTypeModel With {.Code = "KidsBooking", .EnName = "Kids Booking", .ArName = "حجز الأطفال"},
        New InventoryItemTypeModel With {.Code = "Booking", .EnName = "Booking", .ArName = "الحجوزات"},
        New InventoryItemTypeModel With {.Code = "Assembly", .EnName = "Assembly", .ArName = "تجميع"},
        New InventoryItemTypeModel With {.Code = "WeighedAssembly", .EnName = "Weighed Assembly", .ArName = "تجميع موزون"},
        New InventoryItemTypeModel With {.Code = "Leasing", .EnName = "Leasing", .ArName = "تأجير"},
        New InventoryItemTypeModel With {.Code = "Non", .EnName = "Normal Item", .ArName = "منتج عادي"}
    }

        Public Shared Function GetByCode(code As String) As InventoryItemTypeModel

            ' Null, empty and whitespace-only codes return Nothing instead of searching.
            If String.IsNullOrWhiteSpace(code) Then
                Return Nothing
            End If

            ' Matching ignores case, so "booking" finds the Booking entry. An unknown code returns
            ' Nothing, and callers must check for it.
            Return Items.FirstOrDefault(Function(t) String.Equals(t.Code, code, StringComparison.OrdinalIgnoreCase))

        End Function


        Public Shared Function GetByEnum(t As InventoryItemTypeEnum) As InventoryItemTypeModel

            ' The enum name serves as the code, so Assembly looks up "Assembly". A member with no
            ' matching entry, or an undefined numeric value whose ToString is a number, gives
            ' Nothing.
            Return GetByCode(t.ToString())
        End Function

    End Class


    <Serializable>
    Public Class InventoryItemUnitModel

        Public Property UnitCode As String
        Public Property UnitEnName As String
        Public Property UnitArName As String

    End Class

    ''' <summary>
    ''' Unlike ScTranModel, this record stores YEAR and PRD as integers.
    ''' </summary>
    Public Class ScStatModel
        Public Property YEAR As Integer
        Public Property PRD As Integer
        Public Property LOCN_CODE As String
        Public Property ITEM As String
        Public Property DOC_TYPE As String
        Public Property QTY As Decimal
        Public Property COST As Decimal
        Public Property PRICE As Decimal
        ''' <summary>
        ''' Pins the JSON key to exactly "USER" whatever naming settings the serializer uses.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("USER")>
        Public Property USER As String
        Public Property stampdatetime As DateTime?
        Public Property current_qty As Decimal

        Public Function ToJson() As String
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Me)
        End Function
        Public Shared Function FromJson(json As String) As ScStatModel
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of ScStatModel)(json)
        End Function

        ''' <summary>
        ''' Copies the object by writing it to JSON and reading it back, so only properties the
        ''' serializer writes and reads survive into the copy.
        ''' </summary>
        Public Function Clone() As ScStatModel
            Return ScStatModel.FromJson(Me.ToJson())
        End Function

        Public Overrides Function ToString() As String
            Return $"Y:{YEAR} P:{PRD} Item:{ITEM} Qty:{QTY}"
        End Function
    End Class
    Public Class ScTranModel
        Public Property YEAR As String
        Public Property PRD As String
        Public Property LOCN_CODE As String
        Public Property ITEM As String
        Public Property DOC_TYPE As String
        Public Property DOC_REF As String
        Public Property DOC_DATE As DateTime?
        Public Property OTH_REF As String
        Public Property OTH_DATE As DateTime?
        Public Property CUS_SUPP As String
        Public Property QTY As Decimal
        Public Property COST As Double
        Public Property PRICE As Decimal
        ''' <summary>
        ''' Maps the JSON key "MODULE" to ModuleCode, so incoming payloads with that key fill this
        ''' property and outgoing JSON uses it.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("MODULE")>
        Public Property ModuleCode As String
        Public Property UNIT As String
        Public Property USR As String
        Public Property TRN As String
        ''' <summary>
        ''' This timestamp cannot be Nothing; if the key is absent from the JSON, deserialization
        ''' leaves DateTime's default value.
        ''' </summary>
        Public Property stampdatetime As DateTime
        Public Property current_qty As Decimal

        Public Function ToJson() As String
            ' Writes compact single-line JSON with no indentation.
            Return Newtonsoft.Json.JsonConvert.SerializeObject(Me, Newtonsoft.Json.Formatting.None)
        End Function
        Public Shared Function FromJson(json As String) As ScTranModel
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of ScTranModel)(json)
        End Function

        ''' <summary>
        ''' Uses the same JSON round trip as ScStatModel.Clone, so the copy carries no references
        ''' back to the source.
        ''' </summary>
        Public Function Clone() As ScTranModel
            Return ScTranModel.FromJson(Me.ToJson())
        End Function

        Public Overrides Function ToString() As String
            ' For example, DOC_TYPE "SI", DOC_REF "7", ITEM "A1", QTY 2 and PRICE 5 give "SI-7 |
            ' Item=A1 | Qty=2 | Price=5".
            Return $"{DOC_TYPE}-{DOC_REF} | Item={ITEM} | Qty={QTY} | Price={PRICE}"
        End Function
    End Class

End Namespace
