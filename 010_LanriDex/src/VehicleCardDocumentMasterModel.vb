' Holds a vehicle card document as plain properties that are read from and written to JSON with
' Newtonsoft.Json, along with a small serializable wrapper around a RectangleF. FromJson builds an
' instance from text and ToJson writes one back out. Both log failures through
' GreenTechEvent.Message and return Nothing or an empty string instead of throwing, so callers
' detect failure by those return values.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports GreenTechEventViewer
Imports Newtonsoft.Json

''' <summary>
''' A serializable holder for a single RectangleF, which the parameterless constructor sets to
''' RectangleF.Empty.
''' </summary>
<Serializable>
Public Class Vehicle_Issue
    Public Property Issue As RectangleF

    Public Sub New()
        Me.Issue = RectangleF.Empty
    End Sub
    Public Sub New(issue As RectangleF)
        Me.Issue = issue
    End Sub
End Class
Public Class VehicleCardDocumentMasterModel
    Inherits DocumentMasterModel

    Public Property VehicleNo As String
    Public Property BoardNo As String
    Public Property Brand As String
    Public Property Model As String
    Public Property VehicleType As String
    Public Property VehicleColor As String
    Public Property CounterKm As Decimal
    Public Property IssueList As String
    Public Property Note As String
    Public Property IssueImage As String
    Public Property ComputerMachine As String
    Public Property ComputerMachinePerc As Decimal
    Public Property Gear As String
    Public Property DifferenceRevers As String
    Public Property Chassise As String
    Public Property Body As String
    Public Property DoubleGear As String

    Public Shared Function FromJson(ByVal json As String) As VehicleCardDocumentMasterModel
        ' Blank or whitespace input returns Nothing without logging, the same result a parse
        ' failure gives.
        If String.IsNullOrWhiteSpace(json) Then Return Nothing

        Try
            ' Unknown JSON fields are ignored and explicit nulls are applied. Fractional numbers
            ' are read as Decimal, so CounterKm and ComputerMachinePerc keep exact digits.
            ' Date-like strings stay plain text for the String properties.
            Dim setting = New JsonSerializerSettings() With {
                .MissingMemberHandling = MissingMemberHandling.Ignore,
                .NullValueHandling = NullValueHandling.Include,
                .FloatParseHandling = FloatParseHandling.Decimal,
                .DateParseHandling = DateParseHandling.None
            }
            Return JsonConvert.DeserializeObject(Of VehicleCardDocumentMasterModel)(json, setting)
        Catch ex As Exception
            GreenTechEvent.Message($"VehicleCardDocumentMasterModel.FromJson failed: {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return Nothing
        End Try
    End Function
    Public Function ToJson(Optional ByVal indented As Boolean = False) As String
        Try
            ' Null properties are written as explicit nulls, and numbers use the invariant
            ' culture, so the output does not depend on the machine's locale.
            Dim setting = New JsonSerializerSettings() With {
                .NullValueHandling = NullValueHandling.Include,
                .Culture = Globalization.CultureInfo.InvariantCulture
            }
            Dim jsonFormatting = If(indented, Formatting.Indented, Formatting.None)
            Return JsonConvert.SerializeObject(Me, jsonFormatting, setting)
        Catch ex As Exception
            GreenTechEvent.Message($"VehicleCardDocumentMasterModel.ToJson failed: {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            ' An empty string signals failure, and FromJson turns that into Nothing.
            Return String.Empty
        End Try
    End Function
End Class
