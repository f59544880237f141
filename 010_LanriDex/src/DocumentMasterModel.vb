' Holds one document's header fields, its line items and its adjustments, and SaveDocumentResult
' reports a save's outcome as a reference, a success flag and a message. Newtonsoft.Json moves the
' model to and from text in FromJson and ToJson, and Clone copies it by serializing and then
' deserializing. BaseAmount derives a value from the items, and SelectedPeriodText derives one
' from the period fields. invMonth is normalized as it is assigned. BaseAmount and Clone catch
' their own exceptions, log them through GreenTechEventViewer, and return 0 or Nothing instead of
' throwing.
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection

Public Class SaveDocumentResult
    ''' <summary>
    ''' The generated document reference (code)
    ''' </summary>
    Public Property DocRef As String

    ''' <summary>
    ''' Indicates if the save was successful
    ''' </summary>
    Public Property Result As Boolean

    ''' <summary>
    ''' Any message (error or info) from the save operation
    ''' </summary>
    Public Property Message As String
End Class

<Serializable>
Public Class DocumentMasterModel
    Public Property DocumentAdjustments As New List(Of DocumentAdjustment)
    <JsonProperty("docRef")>
    Public Property docRef As String

    <JsonProperty("docType")>
    Public Property docType As String
    Public Property currencyCode As String
    Public Property currencyRate As Double
    Public Property entityMaster As CustomerMaster
    Public Property docDate As Date
    Public Property userID As String
    Public Property branchCode As String
    Public Property InvCode As String
    Public Property status As String
    Public Property invYear As String
    Private _invMonth As String
    ''' <summary>
    ''' The setter normalizes the month. Blank gives "00", and an integer is formatted to at least
    ''' two digits: "3" or " 3" gives "03", "12" stays "12" and "-1" gives "-01". Other text is
    ''' left-padded with zeros to two characters, so "A" gives "0A". Longer values are never
    ''' truncated, and until the property is set the getter returns Nothing.
    ''' </summary>
    Public Property invMonth As String
        Get
            Return _invMonth
        End Get
        Set(value As String)
            If String.IsNullOrWhiteSpace(value) Then
                _invMonth = "00"
            Else
                Dim n As Integer
                If Integer.TryParse(value, n) Then
                    _invMonth = n.ToString("00")
                Else
                    _invMonth = value.PadLeft(2, "0"c)
                End If
            End If
        End Set
    End Property
    Public Property totalCost As Decimal
    Public Property createdTime As Date
    Public Property periodID As Integer

    ''' <summary>
    ''' Sum of NetPrice for all non-blank lines.
    ''' </summary>
    Public Function BaseAmount() As Decimal
        Try
            If items Is Nothing Then Return 0D

            ' Only lines with both ItemCode and Barcode non-blank count. For example, NetPrices
            ' 10, 5 and 2, where the 5 line has no barcode, give 12. An empty list gives 0.
            Return items _
            .Where(Function(i) Not String.IsNullOrWhiteSpace(i.ItemCode) _
            AndAlso Not String.IsNullOrWhiteSpace(i.Barcode)) _
            .Sum(Function(i) i.NetPrice)

        Catch ex As Exception
            ' Any exception while filtering or summing is logged and reported as 0, so a caller
            ' cannot tell a failure from an empty document.
            GreenTechEventViewer.GreenTechEvent.Message(
            "BaseAmount failed: " & ex.Message,
            EventLogEntryType.Error,
            Nothing)
            Return 0D
        End Try
    End Function
    Public Property DiscountAmount As Decimal
    Public Property VatAmount As Decimal
    Public Property NetAmount As Decimal
    Public Property FreightAmount As Decimal
    Public Property Remarks As String
    Public Property PaymentAccRef As String
    Public Property lpoDate As Date
    Public Property dueDate As Date
    Public Property otherRef As String
    Public Property UNEDIFACT As String
    Public Property PriceListCode As String
    Public Property delivery_method_id As Integer


    Public Property items As New List(Of BillTransaction)

    ''' <summary>
    ''' Deserializes one JSON document into a DocumentMasterModel.
    ''' </summary>
    Public Shared Function FromJson(json As String) As DocumentMasterModel
        ' Blank or whitespace input yields Nothing rather than an exception, while malformed JSON
        ' still throws from JsonConvert.
        If String.IsNullOrWhiteSpace(json) Then Return Nothing
        Return JsonConvert.DeserializeObject(Of DocumentMasterModel)(json)
    End Function

    ''' <summary>
    ''' Serializes this single DocumentMasterModel to JSON.
    ''' Pretty-prints if indented = True.
    ''' </summary>
    Public Function ToJson(Optional indented As Boolean = False) As String
        Return JsonConvert.SerializeObject(Me, If(indented, Formatting.Indented, Formatting.None))
    End Function

    Public Overrides Function ToString() As String
        ' The total keeps up to six decimals and drops trailing zeros, so 12.50 shows as 12.5.
        Return $"{docRef} | {docDate:yyyy-MM-dd} | Items={items.Count} | Total={totalCost:0.######}"
    End Function

    Public ReadOnly Property SelectedPeriodText As String
        Get
            ' The month part has already passed through the invMonth setter, so once set it is at
            ' least two characters long.
            Return $"{invMonth}-{invYear}"
        End Get
    End Property

    Public Function Clone() As DocumentMasterModel
        Try
            ' The copy holds new list and object instances, so edits to its items do not reach the
            ' original. Only the members the serializer writes are carried over.
            Dim jsonOriginal As String = JsonConvert.SerializeObject(Me)
            Return JsonConvert.DeserializeObject(Of DocumentMasterModel)(jsonOriginal)
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(
        $"DocumentMasterModel.Clone failed: {ex.Message}",
        EventLogEntryType.Error,
            MethodBase.GetCurrentMethod.DeclaringType.FullName)
            Return Nothing
        End Try
    End Function

End Class
