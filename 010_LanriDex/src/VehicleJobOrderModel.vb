' Carries one vehicle job order as plain auto-properties: document header, vehicle details,
' customer, reported issues with an optional image, machine readings and billed items. The two
' delegate properties let the assigner supply image encoding and the posting step. They are
' Nothing until set, so invoking either one beforehand throws.
Imports System.Drawing.Imaging

Public Class VehicleJobOrderModel
    Public Property Status As String
    Public Property DocType As String
    Public Property docRef As String
    Public Property BranchCode As String
    Public Property DocDate As Date
    Public Property VehicleNo As String
    Public Property BoardNo As String
    Public Property Brand As String
    Public Property Model As String
    Public Property VehicleType As String
    Public Property VehicleColor As String
    ''' <summary>
    ''' Typed Object, so it can hold any value or Nothing and must be converted before numeric use.
    ''' </summary>
    Public Property CounterKm As Object
    Public Property CustCode As String
    Public Property CustName As String
    Public Property IssueList As Object
    Public Property Note As String
    Public Property IssueImage As Image
    ''' <summary>
    ''' Matches the second parameter of ConvertImageToBase64, so IssueImage and its format can be
    ''' passed together.
    ''' </summary>
    Public Property IssueImageFormat As ImageFormat
    Public Property ComputerMachine As String
    Public Property ComputerMachinePerc As Decimal
    Public Property Gear As String
    Public Property DifferenceRevers As String
    Public Property Chassise As String
    Public Property Body As String
    Public Property DoubleGear As String
    Public Property Items As List(Of BillTransaction)
    Public Property SelectedInventoryCode As String
    Public Property DefaultLocationCode As String
    Public Property StockDocDate As Date
    Public Property StockDocType As String
    Public Property StockCustomerCode As String
    Public Property ConvertImageToBase64 As Func(Of Image, ImageFormat, String)
    ''' <summary>
    ''' Receives a SQL command, its transaction and a string, and returns a Boolean.
    ''' </summary>
    Public Property HandlePostingAndInvoice As Func(Of SqlClient.SqlCommand, SqlClient.SqlTransaction, String, Boolean)
End Class
