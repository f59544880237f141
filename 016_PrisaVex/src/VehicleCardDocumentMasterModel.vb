' Defines a serializable type holding one rectangle, and a vehicle-card model extending
' DocumentMasterModel with plain vehicle, odometer and component properties, none with logic.
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports LanriDex
Imports Newtonsoft.Json
''' <summary>
''' Serializable, so runtime serializers can write instances; it carries only one RectangleF.
''' </summary>
<Serializable>
Public Class Vehicel_Issues
    Public Property Issue As RectangleF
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
    ''' <summary>
    ''' Held as one string, not as a collection of Vehicel_Issues.
    ''' </summary>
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

End Class
