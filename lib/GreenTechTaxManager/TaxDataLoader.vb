Imports System.Data.SqlClient
Imports System.Globalization
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports GreenTechEventViewer

''' <summary>
''' Loads the tax headers of the database that ConnectionDetails names (set directly or by
''' New TaxManagement(connection)).
''' </summary>
Public NotInheritable Class TaxDataLoader
    Private Sub New()
    End Sub

    Public Shared Property ConnectionDetails As GreenTechConnection

    ''' <summary>
    ''' The zero-rate header used for an item with no (or an unknown) tax header.
    ''' </summary>
    Public Shared ReadOnly Property NoTaxHeader As SysTaxHeader
        Get
            Return New SysTaxHeader With {.Id = 0, .EnName = "Not Register", .ArName = "غير مسجل بالضريبة", .VatCategory = "", .VatIncludePrice = 0, .TaxPercentage = 0D, .TaxList = "", .TaxValues = ""}
        End Get
    End Property

    ''' <summary>
    ''' All headers in id order; an empty list when the database cannot be read (the reason goes to
    ''' the event log).
    ''' </summary>
    Public Shared Function LoadAllSysTaxHeaders() As List(Of SysTaxHeader)
        Try
            Using conn As SqlConnection = New DatabaseManager(ConnectionDetails).GetConnection()
                If conn Is Nothing Then Return New List(Of SysTaxHeader)
                Dim headers As New DataTable(), details As New DataTable()
                Using da As New SqlDataAdapter("SELECT h.id, h.en_name, h.ar_name, h.vatCategory, h.vatIncludePrice FROM dbo.sys_tax_header h ORDER BY h.id", conn)
                    da.Fill(headers)
                End Using
                Using da As New SqlDataAdapter("SELECT d.sys_tax_header_id, m.en_name, d.tax_perc FROM dbo.sys_tax_details d INNER JOIN dbo.sys_tax_master m ON d.sys_tax_master_id = m.id ORDER BY d.sys_tax_header_id, d.id", conn)
                    da.Fill(details)
                End Using
                Return BuildHeaders(headers, details)
            End Using
        Catch ex As Exception
            GreenTechEvent.Message("LoadAllSysTaxHeaders: " & ex.Message, EventLogEntryType.Error, GetType(TaxDataLoader))
            Return New List(Of SysTaxHeader)
        End Try
    End Function

    ''' <summary>
    ''' Joins header rows (id, en_name, ar_name, vatCategory, vatIncludePrice) with their detail
    ''' rows (sys_tax_header_id, en_name, tax_perc).
    ''' </summary>
    Friend Shared Function BuildHeaders(headers As DataTable, details As DataTable) As List(Of SysTaxHeader)
        Dim ret As New List(Of SysTaxHeader)
        For Each h As DataRow In headers.Rows
            Dim id As Integer = CInt(h("id"))
            Dim lines = details.AsEnumerable().Where(Function(d) CInt(d("sys_tax_header_id")) = id).ToList()
            ret.Add(New SysTaxHeader With {
                .Id = id,
                .EnName = Text(h("en_name")),
                .ArName = Text(h("ar_name")),
                .VatCategory = Text(h("vatCategory")),
                .VatIncludePrice = If(IsDBNull(h("vatIncludePrice")), 0, CInt(h("vatIncludePrice"))),
                .TaxPercentage = lines.Sum(Function(d) Rate(d)),
                .TaxList = String.Join(",", lines.Select(Function(d) Text(d("en_name")))),
                .TaxValues = String.Join(",", lines.Select(Function(d) Rate(d).ToString(CultureInfo.InvariantCulture)))
            })
        Next
        Return ret
    End Function

    Private Shared Function Text(value As Object) As String
        Return If(IsDBNull(value) OrElse value Is Nothing, "", value.ToString())
    End Function

    Private Shared Function Rate(detail As DataRow) As Decimal
        Return If(IsDBNull(detail("tax_perc")), 0D, Convert.ToDecimal(detail("tax_perc"), CultureInfo.InvariantCulture))
    End Function
End Class
