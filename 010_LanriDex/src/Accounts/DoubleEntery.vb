' Holds a transaction's reference, date, description, amount, source document, sub code and name,
' and its list of AccountEntery items, and can turn itself into JSON.
Imports System.Data.SqlClient
Imports GreenTechConnections
Imports GreenTechEventViewer
Imports GreenTechTaxManager
Imports Newtonsoft.Json
Imports zxc = ZXing

Namespace Accounts
Public Class DoubleEntery
    Public Property tran_ref As Integer
    Public Property tran_date As DateTime
    Public Property Description As String
    Public Property Amount As Double
    Public Property from_doc_ref As String
    Public Property from_doc_type As String
    Public Property sub_code As String
    Public Property sub_name As String
    Public Property Enteries As List(Of AccountEntery)

    Public Function ToJson(Optional indented As Boolean = False) As String
        ' Newtonsoft writes every public property, including the nested Enteries list. Indented
        ' output adds line breaks; the default output is compact.
        Return JsonConvert.SerializeObject(Me, If(indented, Formatting.Indented, Formatting.None))
    End Function
End Class
End Namespace
