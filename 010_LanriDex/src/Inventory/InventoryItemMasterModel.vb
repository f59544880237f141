' Holds one inventory item's master data and converts it to and from JSON with Newtonsoft.Json.
' The item type name properties read through the nested ItemType object. ItemImage decodes the
' Base64 text in Img the first time it is read and keeps the result in a field that binary
' serialization skips. ToJson and FromJson never throw: on failure, ToJson returns a small error
' JSON text and FromJson returns Nothing.
Imports System.ComponentModel
Imports Newtonsoft.Json
Namespace Inventory

<Serializable>
Public Class InventoryItemMasterModel

    Public Property Code As String

    Public Property NahraCode As String

    <Description("this is the supplier who provide this product")>
    Public Property MainSupplier As String


    Public Property ItemEnShortDescription As String

    Public Property ItemEnLongDescription As String

    Public Property ItemArShortDescription As String

    Public Property ItemArLongDescription As String

    Public Property ItemType As InventoryItemTypeModel


    ''' <summary>
    ''' Neither name property checks ItemType, so reading either one while ItemType is Nothing
    ''' throws NullReferenceException.
    ''' </summary>
    Public ReadOnly Property ItemTypeEnName As String
        Get
            Return ItemType.EnName
        End Get
    End Property
    Public ReadOnly Property ItemTypeArName As String
        Get
            Return ItemType.ArName
        End Get
    End Property

    Public Property GroupA As String

    Public Property MinLevel As Decimal

    Public Property MaxLevel As Decimal

    Public Property ReOrderLevel As Decimal

    Public Property OnHand As Decimal

    Public Property Img As String

    ''' <summary>
    ''' This cache is marked NonSerialized, so a binary-deserialized copy starts with Nothing here
    ''' and rebuilds the image from Img on its next read.
    ''' </summary>
    <NonSerialized>
    Private _itemImage As Drawing.Image = Nothing

    Public ReadOnly Property ItemImage As Drawing.Image
        Get
            Try
                ' Decoding happens only while the cache is empty and Img holds non-blank text.
                ' Changing Img after a successful decode does not refresh the image. A failed
                ' decode leaves the field Nothing, so the next read tries again.
                If _itemImage Is Nothing AndAlso Not String.IsNullOrWhiteSpace(Img) Then
                    Try
                        _itemImage = LanriDex.Base64ToImage(Img)
                    Catch
                    End Try
                End If
                Return _itemImage
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
    End Property

    Public Property Active As Boolean


    Public Property Saleable As Boolean

    Public Property OpenPrice As Boolean

    Public Property TaxHeaderID As Integer

    Public Property ModifierGroupID As Integer

    Public Property Category As InventoryItemCategoryModel

    Public Property PriceList As List(Of InventoryItemPriceListModel)


   Public Property selectedPrinterIds As List(Of Integer)

    Public Overrides Function ToString() As String
        Return $"{Code} - {ItemEnShortDescription}"
    End Function

    ' ✅ SAFE JSON
    Public Function ToJson(Optional ByVal indented As Boolean = False) As String
        Try
            ' Null properties are left out of the output, and reference loops are skipped instead
            ' of raising an error.
            Dim s As New JsonSerializerSettings With {
                .NullValueHandling = NullValueHandling.Ignore,
                .ReferenceLoopHandling = ReferenceLoopHandling.Ignore
            }
            If indented Then
                s.Formatting = Formatting.Indented
            Else
                s.Formatting = Formatting.None
            End If
            Return JsonConvert.SerializeObject(Me, s)
        Catch ex As Exception
            ' Double quotes in the message become single quotes so they do not end the JSON string
            ' early.
            Return "{""error"":""ToJson failed: " & ex.Message.Replace("""", "'") & """}"
        End Try
    End Function


    ' ✅ SAFE PARSE
    Public Shared Function FromJson(ByVal json As String, Optional ByVal _settings As JsonSerializerSettings = Nothing) As InventoryItemMasterModel
        ' Blank input and a failed parse both return Nothing, so a caller cannot tell them apart.
        If String.IsNullOrWhiteSpace(json) Then Return Nothing
        Try
            ' Caller-supplied settings are used exactly as given. The default settings ignore JSON
            ' members that have no matching property.
            If IsNothing(_settings) Then
                _settings = New JsonSerializerSettings With {
                .MissingMemberHandling = MissingMemberHandling.Ignore,
                .NullValueHandling = NullValueHandling.Ignore,
                .ReferenceLoopHandling = ReferenceLoopHandling.Ignore
            }
            End If
            Return JsonConvert.DeserializeObject(Of InventoryItemMasterModel)(json, _settings)
        Catch
            Return Nothing
        End Try
    End Function
End Class

End Namespace
