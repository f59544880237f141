' Reads item, price, barcode and batch rows from a SQL Server database and maps each row into
' MaxItemInfo objects. FindByBarcode and SearchItems each open their own connection, probe the
' schema once per instance for optional Arabic-name columns, splice the result into the SELECT
' text, run it with parameters, then pass every mapped row through ApplyTax. FindBatches runs a
' fixed query and fills only the batch fields. The Read helpers turn database nulls into empty
' strings, zero, False or Nothing, so no DBNull reaches a MaxItemInfo.
Imports System.Collections.Generic
Imports System.Data
Imports System.Globalization
Imports System.Data.SqlClient
Imports LanmeLin.Models
Imports LanmeLin.Services
Namespace Data

    Public Class MaxItemLookupRepository

        Private ReadOnly _connectionString As String
        ''' <summary>
        ''' Optional. When Nothing, ApplyTax only copies Price into PriceBeforeTax and leaves Price
        ''' and the tax fields untouched.
        ''' </summary>
        Private ReadOnly _taxService As MaxTaxService
        ''' <summary>
        ''' Set on the first query and reused for the life of the instance: either
        ''' ISNULL(m.&lt;column&gt;, N'') for the first candidate column found, or N'' when none
        ''' exists. A column added to SC_MAST later is not seen by an existing instance.
        ''' </summary>
        Private _arabicNameExpression As String
        ''' <summary>
        ''' Nothing means ar_descr has not been probed yet. An empty string means it was probed and
        ''' is absent, which is why the check uses Is Nothing rather than an empty test.
        ''' </summary>
        Private _arDescrSearchLine As String

        Public Sub New(connectionString As String, Optional taxService As MaxTaxService = Nothing)
            If String.IsNullOrWhiteSpace(connectionString) Then
                Throw New ArgumentException("Connection string is required.", NameOf(connectionString))
            End If

            _connectionString = connectionString
            _taxService = taxService
        End Sub

        ''' <summary>
        ''' Returns Nothing when no row matches. A blank priceCode disables the price-code filter,
        ''' so any sales-detail row for the barcode may supply the price.
        ''' </summary>
        Public Function FindByBarcode(barcode As String, priceCode As String) As MaxItemInfo
            If String.IsNullOrWhiteSpace(barcode) Then
                Throw New ArgumentException("Barcode is required.", NameOf(barcode))
            End If

            Using cn As New SqlConnection(_connectionString)
                cn.Open()
                ' Spliced into the SQL text because it names a column, and a column name cannot be
                ' a parameter. It is built only from the fixed candidate list in
                ' GetArabicNameExpression.
                Dim arabicExpression = GetArabicNameExpression(cn)

                ' The ORDER BY ranks a row whose price code equals @PriceCode first. For example,
                ' with "R" requested and rows for "R" and "W", the "R" row wins. When @PriceCode
                ' is NULL, the comparison is never true, so all rows rank 1 and m.code decides.
                ' TOP (1) also picks one row when PO_SUPP_ITEM holds several supplier codes for
                ' the item.
                Dim sql = "SELECT TOP (1) " & vbCrLf &
                          "    m.code AS ItemCode, " & vbCrLf &
                          "    m.name AS ProductName, " & vbCrLf &
                          "    " & arabicExpression & " AS ProductNameAr, " & vbCrLf &
                          "    ISNULL(m.on_hand, 0) AS OnHand, " & vbCrLf &
                          "    b.bar_code AS Barcode, " & vbCrLf &
                          "    ISNULL(s.cur_price, 0) AS Price, " & vbCrLf &
                          "    ISNULL(p.supp_item_code, N'') AS SupplierItemCode, " & vbCrLf &
                          "    ISNULL(b.uom, N'') AS Unit, " & vbCrLf &
                          "    ISNULL(s.factor, 1) AS Factor, " & vbCrLf &
                          "    ISNULL(m.stock_type, N'') AS StockType, " & vbCrLf &
                          "    ISNULL(s.buy_price, 0) AS BuyPrice, " & vbCrLf &
                          "    ISNULL(m.avg_cost, 0) AS AvgCost, " & vbCrLf &
                          "    ISNULL(s.last_buy_price, 0) AS LastBuyPrice, " & vbCrLf &
                          "    ISNULL(m.taxHeaderID, 0) AS TaxHeaderId, " & vbCrLf &
                          "    ISNULL(m.force_batch_ref, 0) AS ForceBatchRef " & vbCrLf &
                          "FROM dbo.SC_BAR_CODE b " & vbCrLf &
                          "INNER JOIN dbo.SC_MAST m ON b.item_code = m.code " & vbCrLf &
                          "LEFT JOIN dbo.SO_SALES_DETAIL s ON b.item_code = s.item_code AND b.bar_code = s.barcode AND (ISNULL(@PriceCode, N'') = N'' OR s.price_code = @PriceCode) " & vbCrLf &
                          "LEFT JOIN dbo.PO_SUPP_ITEM p ON m.code = p.item_code " & vbCrLf &
                          "WHERE b.bar_code = @Barcode " & vbCrLf &
                          "ORDER BY CASE WHEN s.price_code = @PriceCode THEN 0 ELSE 1 END, m.code;"

                Using cmd As New SqlCommand(sql, cn)
                    ' Trimmed so surrounding spaces in the input do not prevent an exact bar_code
                    ' match.
                    cmd.Parameters.Add("@Barcode", SqlDbType.NVarChar, 100).Value = barcode.Trim()
                    ' A blank price code becomes DBNull, which makes ISNULL(@PriceCode, N'') = N''
                    ' true and turns off the price-code filter in the join.
                    cmd.Parameters.Add("@PriceCode", SqlDbType.NVarChar, 50).Value = DbString(priceCode)

                    Using rd = cmd.ExecuteReader()
                        If Not rd.Read() Then Return Nothing
                        Return ApplyTax(MapItem(rd))
                    End Using
                End Using
            End Using
        End Function

        Public Function SearchItems(searchText As String, priceCode As String, limit As Integer) As List(Of MaxItemInfo)
            Dim items As New List(Of MaxItemInfo)()
            ' Clamped to 1..500: a limit of 0 or -5 becomes 1, and 1000 becomes 500. Because it is
            ' an Integer formatted with the invariant culture, it can be concatenated into TOP
            ' safely.
            Dim safeLimit = Math.Max(1, Math.Min(500, limit))
            Dim fullSearch = (If(searchText, "")).Trim()

            Using cn As New SqlConnection(_connectionString)
                cn.Open()
                Dim arabicExpression = GetArabicNameExpression(cn)
                ' When no Arabic column exists, the expression is the literal N'', and the OR
                ' clause is left out because it could never match.
                Dim arabicSearchLine = If(String.Equals(arabicExpression, "N''", StringComparison.OrdinalIgnoreCase),
                                          "",
                                          "   OR " & arabicExpression & " LIKE @LikeText " & vbCrLf)
                ' Like the Arabic name column, ar_descr is probed once per instance.
                If _arDescrSearchLine Is Nothing Then
                    ' Adds m.ar_descr to the WHERE clause only if that column exists, since naming
                    ' an absent column would make the whole query fail.
                    _arDescrSearchLine = If(ColumnExists(cn, "SC_MAST", "ar_descr"),
                                            "   OR m.ar_descr LIKE @LikeText " & vbCrLf,
                                            "")
                End If

                ' Starts from SC_MAST with LEFT JOINs, so items with no barcode still appear, with
                ' an empty Barcode. An item with several barcodes or supplier codes yields one row
                ' per combination, so TOP limits rows, not distinct items. When b.bar_code is
                ' NULL, the sales join accepts any sales row for the item.
                Dim sql = "SELECT TOP (" & safeLimit.ToString(CultureInfo.InvariantCulture) & ") " & vbCrLf &
                          "    m.code AS ItemCode, " & vbCrLf &
                          "    m.name AS ProductName, " & vbCrLf &
                          "    " & arabicExpression & " AS ProductNameAr, " & vbCrLf &
                          "    ISNULL(m.on_hand, 0) AS OnHand, " & vbCrLf &
                          "    ISNULL(b.bar_code, N'') AS Barcode, " & vbCrLf &
                          "    ISNULL(s.cur_price, 0) AS Price, " & vbCrLf &
                          "    ISNULL(p.supp_item_code, N'') AS SupplierItemCode, " & vbCrLf &
                          "    ISNULL(b.uom, N'') AS Unit, " & vbCrLf &
                          "    ISNULL(s.factor, 1) AS Factor, " & vbCrLf &
                          "    ISNULL(m.stock_type, N'') AS StockType, " & vbCrLf &
                          "    ISNULL(s.buy_price, 0) AS BuyPrice, " & vbCrLf &
                          "    ISNULL(m.avg_cost, 0) AS AvgCost, " & vbCrLf &
                          "    ISNULL(s.last_buy_price, 0) AS LastBuyPrice, " & vbCrLf &
                          "    ISNULL(m.taxHeaderID, 0) AS TaxHeaderId, " & vbCrLf &
                          "    ISNULL(m.force_batch_ref, 0) AS ForceBatchRef " & vbCrLf &
                          "FROM dbo.SC_MAST m " & vbCrLf &
                          "LEFT JOIN dbo.SC_BAR_CODE b ON b.item_code = m.code " & vbCrLf &
                          "LEFT JOIN dbo.SO_SALES_DETAIL s ON m.code = s.item_code AND (b.bar_code IS NULL OR b.bar_code = s.barcode) AND (ISNULL(@PriceCode, N'') = N'' OR s.price_code = @PriceCode) " & vbCrLf &
                          "LEFT JOIN dbo.PO_SUPP_ITEM p ON m.code = p.item_code " & vbCrLf &
                          "WHERE ISNULL(@SearchText, N'') = N'' " & vbCrLf &
                          "   OR m.code LIKE @LikeText " & vbCrLf &
                          "   OR m.name LIKE @LikeText " & vbCrLf &
                          _arDescrSearchLine &
                          arabicSearchLine &
                          "   OR ISNULL(b.bar_code, N'') LIKE @LikeText " & vbCrLf &
                          "   OR ISNULL(p.supp_item_code, N'') LIKE @LikeText " & vbCrLf &
                          "ORDER BY m.code, b.bar_code;"

                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.Add("@PriceCode", SqlDbType.NVarChar, 50).Value = DbString(priceCode)
                    ' A blank search becomes DBNull, so the first WHERE condition is true and the
                    ' query returns the first safeLimit rows ordered by code and barcode.
                    cmd.Parameters.Add("@SearchText", SqlDbType.NVarChar, 200).Value = DbString(fullSearch)
                    ' Wrapped in % for a contains match. Any %, _ or [ typed by the user is not
                    ' escaped and acts as a LIKE pattern character.
                    cmd.Parameters.Add("@LikeText", SqlDbType.NVarChar, 220).Value = "%" & fullSearch & "%"

                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            items.Add(ApplyTax(MapItem(rd)))
                        End While
                    End Using
                End Using
            End Using

            Return items
        End Function

        ''' <summary>
        ''' A blank itemCode returns an empty list without opening a connection. ItemCode on each
        ''' result is the argument exactly as passed, while the query uses the trimmed value.
        ''' </summary>
        Public Function FindBatches(itemCode As String) As List(Of MaxItemInfo)
            Dim batches As New List(Of MaxItemInfo)()
            If String.IsNullOrWhiteSpace(itemCode) Then Return batches

            ' Sorted by expiry and then batch reference, so the earliest-expiring batch comes
            ' first. SQL Server sorts rows with a NULL expire_date ahead of all dated rows.
            Dim sql = "SELECT batch_ref, expire_date, on_hand " & vbCrLf &
                      "FROM dbo.sc_batch_item_master " & vbCrLf &
                      "WHERE item_code = @ItemCode " & vbCrLf &
                      "ORDER BY expire_date, batch_ref;"

            Using cn As New SqlConnection(_connectionString)
                cn.Open()
                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.Add("@ItemCode", SqlDbType.NVarChar, 100).Value = itemCode.Trim()
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            batches.Add(New MaxItemInfo() With {
                                .ItemCode = itemCode,
                                .BatchRef = ReadString(rd, "batch_ref"),
                                .ExpireDate = ReadNullableDate(rd, "expire_date"),
                                .OnHand = ReadDecimal(rd, "on_hand")
                            })
                        End While
                    End Using
                End Using
            End Using

            Return batches
        End Function

        ''' <summary>
        ''' PriceBeforeTax must be copied before Price is overwritten. Otherwise it would hold the
        ''' taxed value.
        ''' </summary>
        Private Function ApplyTax(item As MaxItemInfo) As MaxItemInfo
            If item Is Nothing Then Return Nothing

            item.PriceBeforeTax = item.Price
            If _taxService IsNot Nothing Then
                ' All three lookups use TaxHeaderId, which is 0 when m.taxHeaderID was NULL in the
                ' query.
                item.TaxPercentage = _taxService.GetTaxPercentage(item.TaxHeaderId)
                item.VatIncludePrice = _taxService.GetVatIncludePrice(item.TaxHeaderId)
                item.Price = _taxService.ApplyTaxIfRequired(item.Price, item.TaxHeaderId)
            End If

            Return item
        End Function

        ''' <summary>
        ''' Checks the candidates in order and keeps the first one that exists. Each miss costs one
        ''' sys.columns query, but only on the first call: the N'' fallback is not whitespace, so it
        ''' is cached as well.
        ''' </summary>
        Private Function GetArabicNameExpression(cn As SqlConnection) As String
            If Not String.IsNullOrWhiteSpace(_arabicNameExpression) Then
                Return _arabicNameExpression
            End If

            Dim candidates = New String() {"name2", "name_ar", "arabic_name", "name_arabic", "arabicname", "namea"}
            For Each candidate In candidates
                If ColumnExists(cn, "SC_MAST", candidate) Then
                    _arabicNameExpression = "ISNULL(m." & candidate & ", N'')"
                    Return _arabicNameExpression
                End If
            Next

            _arabicNameExpression = "N''"
            Return _arabicNameExpression
        End Function

        ''' <summary>
        ''' OBJECT_ID returns NULL for an unknown table, so COUNT is 0 and the result is False
        ''' rather than an error. The table is always looked up in the dbo schema.
        ''' </summary>
        Private Shared Function ColumnExists(cn As SqlConnection, tableName As String, columnName As String) As Boolean
            Dim sql = "SELECT COUNT(1) " & vbCrLf &
                      "FROM sys.columns " & vbCrLf &
                      "WHERE object_id = OBJECT_ID(N'dbo.' + @TableName) " & vbCrLf &
                      "  AND name = @ColumnName;"

            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@TableName", SqlDbType.NVarChar, 128).Value = tableName
                cmd.Parameters.Add("@ColumnName", SqlDbType.NVarChar, 128).Value = columnName
                Return Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture) > 0
            End Using
        End Function

        ''' <summary>
        ''' The alias names must match those in both SELECT statements. GetOrdinal throws if an
        ''' alias is missing, so renaming one in the SQL alone breaks mapping.
        ''' </summary>
        Private Shared Function MapItem(rd As IDataRecord) As MaxItemInfo
            Return New MaxItemInfo() With {
                .Barcode = ReadString(rd, "Barcode"),
                .ItemCode = ReadString(rd, "ItemCode"),
                .ProductName = ReadString(rd, "ProductName"),
                .ProductNameAr = ReadString(rd, "ProductNameAr"),
                .SupplierItemCode = ReadString(rd, "SupplierItemCode"),
                .Unit = ReadString(rd, "Unit"),
                .StockType = ReadString(rd, "StockType"),
                .OnHand = ReadDecimal(rd, "OnHand"),
                .Price = ReadDecimal(rd, "Price"),
                .BuyPrice = ReadDecimal(rd, "BuyPrice"),
                .AvgCost = ReadDecimal(rd, "AvgCost"),
                .LastBuyPrice = ReadDecimal(rd, "LastBuyPrice"),
                .TaxHeaderId = ReadInteger(rd, "TaxHeaderId"),
                .Factor = ReadDecimal(rd, "Factor"),
                .ForceBatchRef = ReadBoolean(rd, "ForceBatchRef")
            }
        End Function

        ''' <summary>
        ''' Blank or whitespace-only input becomes DBNull, so the SQL ISNULL checks treat it as
        ''' absent. Any other value is trimmed.
        ''' </summary>
        Private Shared Function DbString(value As String) As Object
            If String.IsNullOrWhiteSpace(value) Then Return DBNull.Value
            Return value.Trim()
        End Function

        Private Shared Function ReadString(rd As IDataRecord, name As String) As String
            Dim ordinal = rd.GetOrdinal(name)
            If rd.IsDBNull(ordinal) Then Return ""
            ' NULL becomes "" rather than Nothing, so callers can use string fields without null
            ' checks.
            Return Convert.ToString(rd.GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

        Private Shared Function ReadDecimal(rd As IDataRecord, name As String) As Decimal
            Dim ordinal = rd.GetOrdinal(name)
            If rd.IsDBNull(ordinal) Then Return 0D
            ' The invariant culture only matters if the provider returns the value as a string. A
            ' numeric value converts directly.
            Return Convert.ToDecimal(rd.GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ReadInteger(rd As IDataRecord, name As String) As Integer
            Dim ordinal = rd.GetOrdinal(name)
            If rd.IsDBNull(ordinal) Then Return 0
            Return Convert.ToInt32(rd.GetValue(ordinal), CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ReadBoolean(rd As IDataRecord, name As String) As Boolean
            Dim ordinal = rd.GetOrdinal(name)
            If rd.IsDBNull(ordinal) Then Return False
            ' Any nonzero value counts as True, so a bit or integer force_batch_ref column gives
            ' the same result.
            Return Convert.ToInt32(rd.GetValue(ordinal), CultureInfo.InvariantCulture) <> 0
        End Function

        Private Shared Function ReadNullableDate(rd As IDataRecord, name As String) As Date?
            Dim ordinal = rd.GetOrdinal(name)
            If rd.IsDBNull(ordinal) Then Return Nothing
            ' NULL stays Nothing, so a batch without an expiry date is not given a default date.
            Return Convert.ToDateTime(rd.GetValue(ordinal), CultureInfo.CurrentCulture)
        End Function

    End Class

End Namespace
