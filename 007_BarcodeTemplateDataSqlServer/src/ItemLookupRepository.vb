' Resolves a scanned barcode to label data by joining the barcode table to the item master and
' mapping the first matching row into a LabelData. Each lookup opens its own connection through
' ConnectionFactory and disposes it before returning. ISNULL turns a missing name2 into an empty
' string and a missing sales price into 0, so the conversions never receive DBNull for those two
' columns.
Imports System.Data.SqlClient
Imports BarcodeTemplate.Core.Data

Public Class ItemLookupRepository
    Private ReadOnly _connectionFactory As ConnectionFactory

    Public Sub New(connectionFactory As ConnectionFactory)
        ' If() evaluates the helper only when the argument is Nothing, and the helper always
        ' throws, so a null factory fails at construction.
        _connectionFactory = If(connectionFactory, ThrowNewConnectionFactory())
    End Sub

    Public Function FindByBarcode(barcode As String) As LabelData
        If String.IsNullOrWhiteSpace(barcode) Then Throw New ArgumentException("Barcode is required.", NameOf(barcode))

        ' TOP (1) has no ORDER BY, so if one bar_code value appears on several rows, the query
        ' sets no rule for which row is used.
        Const sql As String = "SELECT TOP (1) 
    b.bar_code AS Barcode, 
    m.code AS ItemCode, 
    m.name AS ProductName, 
    ISNULL(m.name2, '') AS ProductNameAr, 
    ISNULL(b.sales_price, 0) AS Price 
FROM dbo.sc_bar_code b 
INNER JOIN dbo.sc_mast m ON m.code = b.item_code 
WHERE b.bar_code = @Barcode;"

        Using cn = _connectionFactory.CreateOpenConnection()
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@Barcode", SqlDbType.NVarChar, 100).Value = barcode
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' Nothing is returned both when the barcode is absent and when its item_code
                    ' has no sc_mast row, because the inner join drops such barcodes.
                    If Not reader.Read() Then Return Nothing
                    Return New LabelData With {
                        .Barcode = Convert.ToString(reader("Barcode")),
                        .ItemCode = Convert.ToString(reader("ItemCode")),
                        .ProductName = Convert.ToString(reader("ProductName")),
                        .ProductNameAr = Convert.ToString(reader("ProductNameAr")),
                        .Price = Convert.ToDecimal(reader("Price"))
                    }
                End Using
            End Using
        End Using
    End Function

    Private Shared Function ThrowNewConnectionFactory() As ConnectionFactory
        Throw New ArgumentNullException("connectionFactory")
    End Function
End Class
