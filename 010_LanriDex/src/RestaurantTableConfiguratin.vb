' Data models for a restaurant floor: a live table transaction record, a table layout record,
' section background images and section headers. Only the transaction model carries JSON logic. A
' shared settings object is built once, given a string enum converter in the shared constructor,
' and then used by FromJson and ToJson. Clone on each model gives an independent copy. Failures
' are reported through the event log or a message box and return Nothing or an empty string
' instead of throwing.
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json

Public Class RestaurantTableTranModel

    ''' <summary>
    ''' Values start at 1, so a new instance whose tableStatusID was never set holds 0, which
    ''' matches none of these names.
    ''' </summary>
    Public Enum TableStatus
        Available = 1
        Occupied = 2
        Reserved = 3
        Cleaning = 4
        Maintenance = 5
        OutOfService = 6
        WaitingOrder = 7
        FoodServing = 8
        BillRequested = 9
        Closed = 10
    End Enum


    ''' <summary>
    ''' With NullValueHandling.Ignore, a null id or any other empty nullable property is left out of
    ''' ToJson output entirely.
    ''' </summary>
    Public Property id As Integer?
    Public Property tableID As Integer
    Public Property sectionID As Integer
    Public Property sectionEnName As String            '" english tabel name.
    Public Property sectionArName As String             '"Arabic tabel name.
    Public Property tableStatusID As TableStatus


    Public Property billNo As String
    Public Property branchCode As String
    Public Property userID As String
    Public Property shiftID As Integer?
    Public Property salesDate As DateTime?

    Public Property createTime As DateTime?

    ' ^ new columns 
    Public Property User_Name As String

    Public Property statusEnName As String
    Public Property statusArName As String


    Public Property tableCode As String
    Public Property tableEnName As String
    Public Property tableArName As String
    Public Property seatsCount As Integer?
    Public Property requestGuestCount As Integer? ' number of guest using tabe .
    Public Property openCharge As Decimal?
    Public Property servciceChargeAmt As Decimal?
    Public Property servciceChargePerc As Decimal?
    ''' <summary>
    ''' The description lists the expected codes, but nothing in this class checks tranStatus
    ''' against them.
    ''' </summary>
    <System.ComponentModel.Description("A = Active,P = Paid,F = Final")>
    Public Property tranStatus As String            ' "A". this should be filed on transaction stamp .

    ' new Column 
    Public Property billName As String


    ''' <summary>
    ''' Unknown JSON members are skipped on read. Dates are written as "yyyy-MM-dd HH:mm:ss", and
    ''' parsed dates are converted to local time.
    ''' </summary>
    Private Shared ReadOnly JsonSettings As New JsonSerializerSettings With {
         .NullValueHandling = NullValueHandling.Ignore,
         .MissingMemberHandling = MissingMemberHandling.Ignore,
         .ReferenceLoopHandling = ReferenceLoopHandling.Ignore,
         .DateParseHandling = DateParseHandling.DateTime,
         .DateTimeZoneHandling = DateTimeZoneHandling.Local,
         .DateFormatString = "yyyy-MM-dd HH:mm:ss"
     }

    ''' <summary>
    ''' The shared constructor runs once, before the type is first used, so the converter is added
    ''' to the shared settings a single time. Status then travels as a name such as "Occupied"
    ''' instead of 2.
    ''' </summary>
    Shared Sub New()
        JsonSettings.Converters.Add(New Newtonsoft.Json.Converters.StringEnumConverter())
    End Sub

    ''' <summary>
    ''' Returns Nothing for null or whitespace input and, after logging, for any deserialization
    ''' error, so callers must check the result before use.
    ''' </summary>
    Public Shared Function FromJson(json As String) As RestaurantTableTranModel
        Const s As String = "RestaurantTableTranModel.FromJson"
        Try
            If String.IsNullOrWhiteSpace(json) Then Return Nothing
            Return JsonConvert.DeserializeObject(Of RestaurantTableTranModel)(json, JsonSettings)
        Catch ex As Exception
            Call GreenTechEventViewer.GreenTechEvent.Message(s & " " & ex.Message, EventLogEntryType.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' On failure this returns an empty string rather than Nothing, so callers test for "" instead.
    ''' </summary>
    Public Function ToJson(Optional indented As Boolean = False) As String
        Const s As String = "RestaurantTableTranModel.ToJson"
        Try
            Return JsonConvert.SerializeObject(Me, If(indented, Formatting.Indented, Formatting.None), JsonSettings)
        Catch ex As Exception
            Call GreenTechEventViewer.GreenTechEvent.Message(s & " " & ex.Message, EventLogEntryType.Error)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Copies by round-tripping through JSON with default settings rather than JsonSettings. Status
    ''' is therefore written as a number in the intermediate text and read back to the same enum
    ''' value. Errors raise a message box and return Nothing.
    ''' </summary>
    Public Function Clone() As RestaurantTableTranModel
        Try
            Dim json = JsonConvert.SerializeObject(Me)
            Return JsonConvert.DeserializeObject(Of RestaurantTableTranModel)(json)
        Catch ex As Exception
            MsgBox("RestaurantTableTranModel.Clone: " & ex.Message, MsgBoxStyle.Critical, "RestaurantTableTranModel.Clone")
            Return Nothing
        End Try
    End Function


End Class

''' <summary>
''' Layout record for one table. locationX and locationY are the top-left corner, and tableWidth and
''' tableHeight give its size on the section canvas.
''' </summary>
Public Class RestaurantTableMaster
    Public Property tableID As Integer
    Public Property sectionID As Integer
    Public Property tableCode As String
    Public Property tableEnName As String            '" english tabel name.
    Public Property tableArName As String             '"Arabic tabel name.
    Public Property seatsCount As Integer?
    Public Property requestGuestCount As Integer?
    Public Property iconKey As String               ' "Table type if need 
    Public Property locationX As Integer            ' Top left X
    Public Property locationY As Integer            ' Top left Y
    Public Property tableWidth As Integer           ' Table width if required
    Public Property tableHeight As Integer          ' Table height if required
    Public Property createdTime As DateTime?
    Public Property openCharge As Decimal
    Public Property servciceChargeAmt As Decimal
    Public Property servciceChargePerc As Decimal

    ''' <summary>
    ''' IsSelected and statusColorHex hold display state alongside the stored table data.
    ''' </summary>
    Public Property IsSelected As Boolean

    'ADD NEW
    Public Property tableStatusID As Integer
    ' Control Class Defaul Style Forwiding
    Public Property statusColorHex As String

    ''' <summary>Guests seated at the table now (RestaurantTableTran.guestCount).</summary>
    Public Property guestCount As Integer
    Public Property SplitedCount As Integer ' for display purpose only 

    ''' <summary>
    ''' Builds the copy property by property, so a property added to this class is not copied unless
    ''' it is also listed here. Any exception is logged and Nothing is returned.
    ''' </summary>
    Public Function Clone() As RestaurantTableMaster
        Try
            Dim cloned As New RestaurantTableMaster With {
            .tableID = tableID,
            .sectionID = sectionID,
            .tableCode = tableCode,
            .tableEnName = tableEnName,
            .tableArName = tableArName,
            .seatsCount = seatsCount,
            .requestGuestCount = requestGuestCount,
            .iconKey = iconKey,
            .locationX = locationX,
            .locationY = locationY,
            .tableWidth = tableWidth,
            .tableHeight = tableHeight,
            .createdTime = createdTime,
            .openCharge = openCharge,
            .servciceChargeAmt = servciceChargeAmt,
            .servciceChargePerc = servciceChargePerc,
            .IsSelected = IsSelected,        ' if you want to copy selection state
            .tableStatusID = tableStatusID,  ' and statusID
            .statusColorHex = statusColorHex
        }

            Return cloned
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("RestaurantTableMaster.Clone failed " & ex.Message, EventLogEntryType.Error)
            Return Nothing
        End Try
    End Function

End Class

''' <summary>
''' Holds a section background image as raw bytes with its content type and optional pixel size.
''' </summary>
Public Class RestaurantSectionBackground
    Public Property bgID As Integer
    Public Property fileName As String
    Public Property contentType As String
    Public Property fileBytes As Byte()
    Public Property widthPx As Integer?
    Public Property heightPx As Integer?
    Public Property createdTime As DateTime?

End Class


Public Class RestaurantSectionMaster
    Public Property sectionID As Integer
    Public Property branchCode As String
    Public Property sectionEnName As String            '" english section name.
    Public Property sectionAnName As String            '" Arabic section name.


    ''' <summary>
    ''' Shares the bgID name with RestaurantSectionBackground and is a non-nullable integer, so a
    ''' section without a background still carries 0 here.
    ''' </summary>
    Public Property bgID As Integer
    Public Property createdTime As Date?
End Class
