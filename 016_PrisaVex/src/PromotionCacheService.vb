' Keeps one in-memory promotion snapshot (header and detail tables) for a single shift date and
' price list, and also answers one-barcode price lookups straight from the database. LoadFor runs
' FetchPromotions outside the shared lock, then swaps the data and its key into the shared fields
' under CacheLock. RefreshInBackground runs LoadFor on a worker task, and RefreshInProgress keeps
' a second reload from starting while one runs. GetSnapshot hands back the cached DataSet only
' while its key matches the request. Both queries probe sys.columns and put typed constants in
' place of optional columns, so detail rows carry the same column set on older schemas, and
' IsTimeActive applies the same time window in memory that the lookup's SQL filter applies.
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Holds the full promotion snapshot (header + details) for one (ShiftDate, PriceList)
''' so it can be read without touching the database.
''' </summary>
Public NotInheritable Class PromotionCacheService

    ''' <summary>
    ''' A private constructor blocks instances; every other member is Shared, so all state lives in
    ''' the shared fields below.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Guards the cache key, the data, the refresh flag and the diagnostics. Database work is done
    ''' before this lock is taken, so readers are not blocked for the length of a fetch.
    ''' </summary>
    Private Shared ReadOnly CacheLock As New Object()
    ''' <summary>
    ''' Holds Nothing until the first successful load. IsCacheFor checks this first, so the MinValue
    ''' and empty-string key defaults can never produce a match.
    ''' </summary>
    Private Shared CachedPromotions As DataSet
    Private Shared CachedShiftDate As Date = Date.MinValue
    Private Shared CachedPriceList As String = ""
    ''' <summary>
    ''' Set under CacheLock before the worker starts and cleared in its Finally block, so a failed
    ''' load does not leave it stuck at True.
    ''' </summary>
    Private Shared RefreshInProgress As Boolean = False
    ''' <summary>
    ''' Applies to the promotion queries only. The ColumnExists probes keep the command's default
    ''' timeout.
    ''' </summary>
    Private Const CommandTimeoutSeconds As Integer = 15

    ' last-refresh diagnostics
    Public Shared LastRefreshTime As Date = Date.MinValue
    ''' <summary>
    ''' Cleared by a successful LoadFor. It is set by a failed LoadFor and also by a failed
    ''' FindActiveSalesPriceDetail, so it can describe a lookup error rather than a refresh.
    ''' </summary>
    Public Shared LastRefreshError As String = ""

    ' ── time-window semantics (IsTimeActive) ────────────────────────
    '   ▸ NULL from_time OR NULL to_time → ALWAYS active (backward-compat
    '     for legacy rows that have no window configured).
    '   ▸ from_time <= to_time           → normal same-day window:
    '                                       active while t BETWEEN from AND to.
    '   ▸ from_time >  to_time (overnight) → wraps past midnight:
    '                                       active while t >= from OR t <= to.

    ''' <summary>
    ''' Normalizes a shift-document posting date to its calendar day; falls back to today
    ''' when the value is missing or cannot be parsed.
    ''' </summary>
    Public Shared Function NormalizeShiftDate(ByVal shiftDateValue As Object) As Date
        ' Both Nothing and DBNull map to today's date.
        If shiftDateValue Is Nothing OrElse IsDBNull(shiftDateValue) Then
            Return Date.Today
        End If

        ' Drops the time part, so a posting made late in the day still keys the cache by its
        ' calendar day.
        If TypeOf shiftDateValue Is Date Then
            Return CDate(shiftDateValue).Date
        End If

        Dim parsed As Date
        ' Strings are parsed with the current culture's date rules, and only the day part is kept.
        If Date.TryParse(shiftDateValue.ToString(), parsed) Then
            Return parsed.Date
        End If

        ' An unparseable value falls back to today instead of throwing.
        Return Date.Today
    End Function

    ''' <summary>
    ''' Floors the current clock time to the start of the current minute so the promotion
    ''' resolver treats every scan made within the same minute as the same instant — two scans
    ''' a few seconds apart must not land a sale on opposite sides of a promotion window
    ''' boundary.
    ''' </summary>
    Public Shared Function CurrentMinuteTime() As TimeSpan
        ' Seconds and fractions are dropped, so 14:05:59.8 becomes 14:05:00.
        Dim now As Date = Date.Now
        Return New TimeSpan(now.Hour, now.Minute, 0)
    End Function

    ''' <summary>
    ''' Matches on the date part only. Price lists compare case-insensitively, with Nothing treated
    ''' as "", so a cache built for "RETAIL" serves a request for "retail".
    ''' </summary>
    Private Shared Function IsCacheFor(ByVal shiftDate As Date, ByVal priceList As String) As Boolean
        Return CachedPromotions IsNot Nothing _
            AndAlso CachedShiftDate.Date = shiftDate.Date _
            AndAlso String.Equals(CachedPriceList, If(priceList, ""), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Returns the cached snapshot WITHOUT touching the database, or Nothing if it is
    ''' stale or absent.
    ''' </summary>
    Public Shared Function GetSnapshot(ByVal shiftDate As Date, ByVal priceList As String) As DataSet
        SyncLock CacheLock
            ' Returns the shared instance itself. LoadFor replaces the reference with a new
            ' DataSet rather than changing this one, so a caller keeps a consistent snapshot after
            ' a reload.
            If IsCacheFor(shiftDate, priceList) Then
                Return CachedPromotions
            End If
        End SyncLock
        Return Nothing
    End Function

    ''' <summary>
    ''' Full synchronous load of BOTH result sets (header + details) in one round trip and
    ''' stores it in the cache.
    ''' </summary>
    Public Shared Function LoadFor(ByVal shiftDate As Date, ByVal priceList As String) As Boolean
        Try
            ' The fetch runs before the lock is taken. If it throws, the previous snapshot and key
            ' stay in place and only the error text changes.
            Dim ds As DataSet = FetchPromotions(shiftDate, priceList)
            SyncLock CacheLock
                ' The data, date, price list and timestamp are written in one locked block, so
                ' GetSnapshot never pairs new data with an old key.
                CachedPromotions = ds
                CachedShiftDate = shiftDate.Date
                CachedPriceList = If(priceList, "")
                LastRefreshTime = Date.Now
                LastRefreshError = ""
            End SyncLock
            Return True
        Catch ex As Exception
            SyncLock CacheLock
                LastRefreshError = ex.Message
            End SyncLock
            ' A False result means the cache was left unchanged. The reason is in
            ' LastRefreshError.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resolves the single best active SALES PRICE promotion detail row for one barcode and unit
    ''' with a single-row query, without loading the whole header+details snapshot.
    ''' </summary>
    Public Shared Function FindActiveSalesPriceDetail(ByVal shiftDate As Date, ByVal priceList As String, ByVal barcode As String, ByVal unit As String, ByVal currentTime As TimeSpan) As DataRow

        Dim cleanPriceList As String = If(priceList, "").Trim()
        Dim cleanBarcode As String = If(barcode, "").Trim()
        Dim cleanUnit As String = If(unit, "").Trim()

        ' A blank price list, barcode or unit returns Nothing without opening a connection.
        If cleanPriceList = "" OrElse cleanBarcode = "" OrElse cleanUnit = "" Then
            Return Nothing
        End If

        Try

            Using con As SqlConnection = GetConnection(60)

                ' The window needs both columns. If either is missing, the time filter and the
                ' @current_time parameter are both left out, and NULL times are projected, which
                ' IsTimeActive treats as always active.
                Dim hasPromoTiming As Boolean = ColumnExists(con, "dbo.sc_promotion_header", "from_time") AndAlso ColumnExists(con, "dbo.sc_promotion_header", "to_time")
                Dim hasIsExcluded As Boolean = ColumnExists(con, "dbo.sc_promotion_details", "is_excluded")
                ' Missing optional columns become typed constants: not excluded, priority 100, no
                ' stacking, exclude promoted items, no discount cap, and 'Percentage' as the value
                ' type.
                Dim isExcludedSql As String = If(hasIsExcluded, "d.is_excluded", "CAST(0 AS bit) AS is_excluded")
                Dim fromTimeSql As String = If(hasPromoTiming, "h.from_time", "CAST(NULL AS time) AS from_time")
                Dim toTimeSql As String = If(hasPromoTiming, "h.to_time", "CAST(NULL AS time) AS to_time")
                Dim priorityNoSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "priority_no"), "h.priority_no", "CAST(100 AS int) AS priority_no")
                Dim allowStackingSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "allow_stacking"), "h.allow_stacking", "CAST(0 AS bit) AS allow_stacking")
                Dim excludePromotedSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "exclude_promoted_items"), "h.exclude_promoted_items", "CAST(1 AS bit) AS exclude_promoted_items")
                Dim maxDiscountSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "max_discount_amt"), "h.max_discount_amt", "CAST(NULL AS decimal(18,3)) AS max_discount_amt")
                Dim valueTypeSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "discount_value_type"), "h.discount_value_type", "CAST('Percentage' AS varchar(20)) AS discount_value_type")
                ' Lowest priority number wins, with NULL counted as 100 and ties broken by
                ' doc_ref. For example, a header with priority 5 beats one with NULL priority.
                ' Without the column, the order is by doc_ref alone.
                Dim priorityOrderSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "priority_no"), "ISNULL(h.priority_no, 100), ", "")
                Dim timeFilterSql As String = ""
                If hasPromoTiming Then
                    ' Same rules as IsTimeActive. For a 22:00–06:00 window, 23:30 passes because
                    ' it is at or after from_time, and 12:00 fails both sides, so the row is
                    ' filtered out.
                    timeFilterSql = "AND (h.from_time IS NULL OR h.to_time IS NULL " &
                        "OR (h.from_time <= h.to_time AND @current_time BETWEEN h.from_time AND h.to_time) " &
                        "OR (h.from_time > h.to_time AND (@current_time >= h.from_time OR @current_time <= h.to_time))) "
                End If

                ' TOP 1 combined with the ORDER BY picks a single winner among active
                ' 'Sales_Price' headers whose inclusive date range covers the shift date.
                Dim detailsSql As String = "SELECT TOP 1 d.doc_ref, d.item_code, d.barcode, d.item_name, d.unit, d.factor," & vbLf &
                    "       d.sales_price, d.avg_cost, d.promotion_price," & vbLf &
                    isExcludedSql & "," & vbLf &
                    "       h.promotion_mode, h.price_list, h.loyalty_code, " & fromTimeSql & ", " & toTimeSql & "," & vbLf &
                    "       " & priorityNoSql & ", " & allowStackingSql & ", " & excludePromotedSql & "," & vbLf &
                    "       " & maxDiscountSql & ", " & valueTypeSql & vbLf &
                    "FROM sc_promotion_details d" & vbLf &
                    "INNER JOIN sc_promotion_header h ON d.doc_ref = h.doc_ref" & vbLf &
                    "WHERE @shift_date BETWEEN h.from_date AND h.to_date" & vbLf &
                    "  AND ISNULL(h.active, 0) = 1" & vbLf &
                    "  AND h.price_list = @price_list" & vbLf &
                    "  AND h.promotion_mode = 'Sales_Price'" & vbLf &
                    "  AND d.barcode = @barcode" & vbLf &
                    "  AND d.unit = @unit" & vbLf &
                    timeFilterSql &
                    "ORDER BY " & priorityOrderSql & "h.doc_ref;"

                Using cmdDetails As New SqlCommand(detailsSql, con)

                    cmdDetails.CommandTimeout = CommandTimeoutSeconds
                    ' Sends midnight of the shift day, so the BETWEEN test against from_date and
                    ' to_date is day-based.
                    cmdDetails.Parameters.Add("@shift_date", SqlDbType.DateTime).Value = shiftDate.Date
                    cmdDetails.Parameters.Add("@price_list", SqlDbType.VarChar, 50).Value = cleanPriceList
                    cmdDetails.Parameters.Add("@barcode", SqlDbType.VarChar, 100).Value = cleanBarcode
                    cmdDetails.Parameters.Add("@unit", SqlDbType.VarChar, 50).Value = cleanUnit
                    If hasPromoTiming Then
                        ' Added only when the time filter references it.
                        cmdDetails.Parameters.Add("@current_time", SqlDbType.Time).Value = currentTime
                    End If

                    Using da As New SqlDataAdapter(cmdDetails)

                        Dim dt As New DataTable("details")
                        da.Fill(dt)

                        If dt.Rows.Count > 0 Then
                            ' The row stays attached to its DataTable, which carries the from_time
                            ' and to_time columns, so IsTimeActive can still be applied to it.
                            Return dt.Rows(0)
                        End If

                    End Using

                End Using

            End Using

        Catch ex As Exception

            ' Failures are swallowed and return Nothing, the same as "no promotion". Only
            ' LastRefreshError shows that the lookup failed.
            SyncLock CacheLock
                LastRefreshError = ex.Message
            End SyncLock

        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Reloads (header + details) for shiftDate/priceList in a background worker, honouring
    ''' RefreshInProgress so concurrent barcode scans don't fire a stampede of loads.
    ''' </summary>
    Public Shared Sub RefreshInBackground(ByVal shiftDate As Date, ByVal priceList As String)
        SyncLock CacheLock
            ' The check and the set happen under one lock, so only one caller starts a worker.
            ' Calls for a different date or price list are dropped too while a reload runs.
            If RefreshInProgress Then
                Return
            End If
            RefreshInProgress = True
        End SyncLock

        ' Fire-and-forget: LoadFor catches its own exceptions and records them, and the Finally
        ' block reopens the flag either way.
        Task.Run(Sub()
                     Try
                         LoadFor(shiftDate, priceList)
                     Finally
                         SyncLock CacheLock
                             RefreshInProgress = False
                         End SyncLock
                     End Try
                 End Sub)
    End Sub

    ''' <summary>
    ''' Fetches the active promotion result sets (header, then details) for a (date, priceList)
    ''' on its own SQL connection.
    '''
    ''' Result set 0 = header, result set 1 = details, both filtered by the shift
    ''' date and the price list.
    ''' </summary>
    Private Shared Function FetchPromotions(ByVal shiftDate As Date, ByVal priceList As String) As DataSet

        Using con As SqlConnection = GetConnection(60)

            Dim hasPromoTiming As Boolean = ColumnExists(con, "dbo.sc_promotion_header", "from_time") AndAlso ColumnExists(con, "dbo.sc_promotion_header", "to_time")
            Dim hasIsExcluded As Boolean = ColumnExists(con, "dbo.sc_promotion_details", "is_excluded")
            Dim isExcludedSql As String = If(hasIsExcluded, "d.is_excluded", "CAST(0 AS bit) AS is_excluded")
            Dim fromTimeSql As String = If(hasPromoTiming, "h.from_time", "CAST(NULL AS time) AS from_time")
            Dim toTimeSql As String = If(hasPromoTiming, "h.to_time", "CAST(NULL AS time) AS to_time")
            Dim priorityNoSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "priority_no"), "h.priority_no", "CAST(100 AS int) AS priority_no")
            Dim allowStackingSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "allow_stacking"), "h.allow_stacking", "CAST(0 AS bit) AS allow_stacking")
            Dim excludePromotedSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "exclude_promoted_items"), "h.exclude_promoted_items", "CAST(1 AS bit) AS exclude_promoted_items")
            Dim maxDiscountSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "max_discount_amt"), "h.max_discount_amt", "CAST(NULL AS decimal(18,3)) AS max_discount_amt")
            Dim valueTypeSql As String = If(ColumnExists(con, "dbo.sc_promotion_header", "discount_value_type"), "h.discount_value_type", "CAST('Percentage' AS varchar(20)) AS discount_value_type")

            ' Header rows use h.*, so their columns follow the live table. Detail rows use the
            ' probed column list. The two statements in one batch fill two tables in order.
            Dim sql As String = "SELECT h.*" & vbLf &
                "FROM sc_promotion_header h" & vbLf &
                "WHERE @shift_date BETWEEN h.from_date AND h.to_date" & vbLf &
                "  AND ISNULL(h.active, 0) = 1" & vbLf &
                "  AND h.price_list = @price_list;" & vbLf &
                vbLf &
                "SELECT d.doc_ref, d.item_code, d.barcode, d.item_name, d.unit, d.factor," & vbLf &
                "       d.sales_price, d.avg_cost, d.promotion_price," & vbLf &
                isExcludedSql & "," & vbLf &
                "       h.promotion_mode, h.price_list, h.loyalty_code, " & fromTimeSql & ", " & toTimeSql & "," & vbLf &
                "       " & priorityNoSql & ", " & allowStackingSql & ", " & excludePromotedSql & "," & vbLf &
                "       " & maxDiscountSql & ", " & valueTypeSql & vbLf &
                "FROM sc_promotion_details d" & vbLf &
                "INNER JOIN sc_promotion_header h ON d.doc_ref = h.doc_ref" & vbLf &
                "WHERE @shift_date BETWEEN h.from_date AND h.to_date" & vbLf &
                "  AND ISNULL(h.active, 0) = 1" & vbLf &
                "  AND h.price_list = @price_list;"

            Using cmd As New SqlCommand(sql, con)

                cmd.CommandTimeout = CommandTimeoutSeconds
                cmd.Parameters.Add("@shift_date", SqlDbType.DateTime).Value = shiftDate.Date
                cmd.Parameters.AddWithValue("@price_list", If(priceList, ""))

                Using da As New SqlDataAdapter(cmd)

                    Dim ds As New DataSet()
                    da.Fill(ds)

                    ' Fill names result tables "Table" and "Table1". Renaming them lets callers
                    ' look tables up by name.
                    If ds.Tables.Count > 0 Then ds.Tables(0).TableName = "header"
                    If ds.Tables.Count > 1 Then ds.Tables(1).TableName = "details"

                    ' Adds an empty table for any missing result set, so both "header" and
                    ' "details" always exist in the returned DataSet.
                    If Not ds.Tables.Contains("header") Then
                        ds.Tables.Add(New DataTable("header"))
                    End If

                    If Not ds.Tables.Contains("details") Then
                        ds.Tables.Add(New DataTable("details"))
                    End If

                    Return ds

                End Using

            End Using

        End Using

    End Function

    ''' <summary>
    ''' Each call is its own round trip on the caller's connection. A table that OBJECT_ID cannot
    ''' resolve yields NULL, matches no column and returns False.
    ''' </summary>
    Private Shared Function ColumnExists(ByVal con As SqlConnection, ByVal tableName As String, ByVal columnName As String) As Boolean

        If con Is Nothing Then
            Return False
        End If

        Using cmd As New SqlCommand("SELECT CASE WHEN EXISTS (SELECT 1 FROM sys.columns WHERE object_id = OBJECT_ID(@table_name) AND name = @column_name) THEN 1 ELSE 0 END;", con)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using

    End Function

    ''' <summary>
    ''' SQL time values arrive as TimeSpan and datetime values as Date, which is reduced to its time
    ''' of day. Strings are parsed, and anything else becomes Nothing.
    ''' </summary>
    Public Shared Function DbTimeToTimeSpan(ByVal value As Object) As TimeSpan?

        If value Is Nothing OrElse IsDBNull(value) Then
            Return Nothing
        End If

        If TypeOf value Is TimeSpan Then
            Return CType(value, TimeSpan)
        End If

        If TypeOf value Is Date Then
            Return CType(value, Date).TimeOfDay
        End If

        Dim parsed As TimeSpan
        If TimeSpan.TryParse(value.ToString(), parsed) Then
            Return parsed
        End If

        Return Nothing

    End Function

    Public Shared Function IsTimeActive(ByVal row As DataRow, ByVal currentTime As TimeSpan) As Boolean

        ' A missing row, missing columns or a NULL bound count as active, matching the SQL
        ' filter's handling of rows with no window.
        If row Is Nothing OrElse row.Table Is Nothing Then
            Return True
        End If

        If Not row.Table.Columns.Contains("from_time") OrElse Not row.Table.Columns.Contains("to_time") Then
            Return True
        End If

        Dim fromTime As TimeSpan? = DbTimeToTimeSpan(row("from_time"))
        Dim toTime As TimeSpan? = DbTimeToTimeSpan(row("to_time"))

        If Not fromTime.HasValue OrElse Not toTime.HasValue Then
            Return True
        End If

        ' Both ends are inclusive. For a 09:00–17:00 window, 17:00 is active and 17:01 is not.
        If fromTime.Value <= toTime.Value Then
            Return currentTime >= fromTime.Value AndAlso currentTime <= toTime.Value
        End If

        ' An overnight window wraps past midnight. For 22:00–06:00, both 23:00 and 06:00 are
        ' active and 12:00 is not.
        Return currentTime >= fromTime.Value OrElse currentTime <= toTime.Value

    End Function

End Class
