' Stores and reads the settings and message templates for laundry order-status notifications, all
' keyed by the fixed context code "LaundryOrderStatus". It also gathers the order, payment,
' line-item and customer-balance data that fills a message, records each send attempt, and moves
' bills to Ready or Delivered. Every public method gets its own connection from Code.GetConnection
' and first checks sys.objects or sys.columns. A missing optional table or branch_code column then
' leads to a fallback, a no-op or an exception instead of a SQL error. Status and language strings
' pass through NormalizeStatusCode and NormalizeLanguageCode before any query or template lookup,
' so aliases land on the same stored keys.
Imports System.Xml.Linq
Imports GreenTechMessaging

Namespace Services
Public Class PosOrderNotificationRepository
    ''' <summary>
    ''' Caps for the line-item summary of one order. At most five rows are rendered, and the whole
    ''' block is kept within 900 characters by AppendLineDetail. Rows beyond either cap are counted
    ''' and reported in a trailing "plus N more" line.
    ''' </summary>
    Private Const MaxLineDetailRows As Integer = 5
    Private Const MaxLineDetailChars As Integer = 900
    ''' <summary>
    ''' Caps for the payment summary of one order, enforced the same way by LoadOrderPaymentDetails
    ''' and AppendPaymentDetail. The 700-character limit is tighter than the one for line items.
    ''' </summary>
    Private Const MaxPaymentDetailRows As Integer = 5
    Private Const MaxPaymentDetailChars As Integer = 700

    ''' <summary>
    ''' Reads the single settings row for the fixed context code into a new
    ''' PosOrderNotificationSettings. When the settings table is missing, the object is returned as
    ''' constructed, before the context-code and keyword fallbacks further down run. When the table
    ''' exists but has no row, only those two fallbacks are filled in.
    ''' </summary>
    Public Function LoadSettings() As PosOrderNotificationSettings
        Dim result As New PosOrderNotificationSettings()

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If Not TableExists(con, "dbo.pos_order_notification_settings") Then Return result
            Using cmd As New SqlClient.SqlCommand(<![CDATA[
SELECT TOP 1
       context_code,
       is_enabled,
       channel_code,
       send_mode,
       sms_url_template,
       sms_keyword,
       sms_encoding_message,
       meta_endpoint_url,
       meta_json_body_template
  FROM dbo.pos_order_notification_settings WITH (NOLOCK)
 WHERE context_code = @context_code;]]>.Value, con)
                cmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 lets the query run with no ADO.NET time limit. Every
                ' command in this class sets it that way, except the batched detail and balance
                ' queries, which use 30 seconds.
                cmd.CommandTimeout = 0
                ' The context code is hard-wired rather than taken from the settings object.
                ' SaveSettings writes with the same constant, so a load always finds what a save
                ' wrote.
                cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"

                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then
                        result.ContextCode = SafeText(dr("context_code"))
                        ' The two flags have different null defaults. A NULL is_enabled reads as
                        ' False, so notifications stay off, while a NULL sms_encoding_message
                        ' reads as True.
                        result.Enabled = SafeBoolean(dr("is_enabled"), False)
                        ' Channel and send mode are stored as enum names and parsed leniently. An
                        ' unrecognised channel text becomes WhatsApp, and any send mode other than
                        ' "Auto" becomes Manual.
                        result.Channel = ParseChannel(SafeText(dr("channel_code")))
                        result.SendMode = ParseSendMode(SafeText(dr("send_mode")))
                        result.SmsUrlTemplate = SafeText(dr("sms_url_template"))
                        result.SmsKeyword = SafeText(dr("sms_keyword"))
                        result.SmsEncodingMessage = SafeBoolean(dr("sms_encoding_message"), True)
                        result.MetaEndpointUrl = SafeText(dr("meta_endpoint_url"))
                        result.MetaJsonBodyTemplate = SafeText(dr("meta_json_body_template"))
                    End If
                End Using
            End Using
        End Using

        ' Blank values are replaced after reading, so an empty column and a missing row both end
        ' up with the same defaults.
        If String.IsNullOrWhiteSpace(result.ContextCode) Then result.ContextCode = "LaundryOrderStatus"
        If String.IsNullOrWhiteSpace(result.SmsKeyword) Then result.SmsKeyword = "Message="
        Return result
    End Function

    ''' <summary>
    ''' Inserts or updates the single settings row for the fixed context code and stamps the given
    ''' user id. Unlike LoadSettings, it refuses to run when the table is absent, so a save is never
    ''' silently lost.
    ''' </summary>
    Public Sub SaveSettings(ByVal settings As PosOrderNotificationSettings, ByVal userId As String)
        If settings Is Nothing Then Throw New ArgumentNullException("settings")
        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If Not TableExists(con, "dbo.pos_order_notification_settings") Then
                Throw New InvalidOperationException("POS order notification settings table is not installed.")
            End If
            Using cmd As New SqlClient.SqlCommand("", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                ' A single batch does the upsert. The row is updated when it exists and inserted
                ' otherwise, and created_at and created_by are only written on insert. The
                ' @created_by parameter is therefore unused on updates but must still be supplied.
                cmd.CommandText = <![CDATA[
IF EXISTS (SELECT 1 FROM dbo.pos_order_notification_settings WHERE context_code = @context_code)
BEGIN
    UPDATE dbo.pos_order_notification_settings
       SET is_enabled = @is_enabled,
           channel_code = @channel_code,
           send_mode = @send_mode,
           sms_url_template = @sms_url_template,
           sms_keyword = @sms_keyword,
           sms_encoding_message = @sms_encoding_message,
           meta_endpoint_url = @meta_endpoint_url,
           meta_json_body_template = @meta_json_body_template,
           updated_at = GETDATE(),
           updated_by = @updated_by
     WHERE context_code = @context_code;
END
ELSE
BEGIN
    INSERT INTO dbo.pos_order_notification_settings
    (
        context_code,
        is_enabled,
        channel_code,
        send_mode,
        sms_url_template,
        sms_keyword,
        sms_encoding_message,
        meta_endpoint_url,
        meta_json_body_template,
        created_at,
        created_by,
        updated_at,
        updated_by
    )
    VALUES
    (
        @context_code,
        @is_enabled,
        @channel_code,
        @send_mode,
        @sms_url_template,
        @sms_keyword,
        @sms_encoding_message,
        @meta_endpoint_url,
        @meta_json_body_template,
        GETDATE(),
        @created_by,
        GETDATE(),
        @updated_by
    );
END]]>.Value
                cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"
                cmd.Parameters.Add("@is_enabled", SqlDbType.Bit).Value = settings.Enabled
                ' Enum names are written with ToString and read back by ParseChannel and
                ' ParseSendMode. For example, Sms becomes "Sms" and then lower-case "sms", which
                ' parses to Sms again. MetaHttpEndPoint becomes "metahttpendpoint", which matches
                ' its own case. WhatsApp hits the Case Else branch and also comes back as
                ' WhatsApp.
                cmd.Parameters.Add("@channel_code", SqlDbType.VarChar, 30).Value = settings.Channel.ToString()
                cmd.Parameters.Add("@send_mode", SqlDbType.VarChar, 20).Value = settings.SendMode.ToString()
                ' DbText trims each value and turns blank text into DBNull, so an empty template
                ' or URL is stored as NULL. LoadSettings reads NULL back as an empty string.
                cmd.Parameters.Add("@sms_url_template", SqlDbType.NVarChar, -1).Value = DbText(settings.SmsUrlTemplate)
                ' The If operator only replaces Nothing with "Message=". An empty or whitespace
                ' keyword still reaches DbText and is stored as NULL, and LoadSettings then
                ' restores "Message=" on the next read.
                cmd.Parameters.Add("@sms_keyword", SqlDbType.NVarChar, 100).Value = DbText(If(settings.SmsKeyword, "Message="))
                cmd.Parameters.Add("@sms_encoding_message", SqlDbType.Bit).Value = settings.SmsEncodingMessage
                cmd.Parameters.Add("@meta_endpoint_url", SqlDbType.NVarChar, 1000).Value = DbText(settings.MetaEndpointUrl)
                cmd.Parameters.Add("@meta_json_body_template", SqlDbType.NVarChar, -1).Value = DbText(settings.MetaJsonBodyTemplate)
                cmd.Parameters.Add("@created_by", SqlDbType.VarChar, 50).Value = DbText(userId)
                cmd.Parameters.Add("@updated_by", SqlDbType.VarChar, 50).Value = DbText(userId)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the enabled template text for one status and language, or the built-in default. Both
    ''' codes are normalised first, so "Manual_Send" with "AR" looks up ManualSend with ar.
    ''' </summary>
    Public Function LoadTemplate(ByVal statusCode As String, ByVal languageCode As String) As String
        Dim status As String = NormalizeStatusCode(statusCode)
        Dim language As String = NormalizeLanguageCode(languageCode)

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' A missing template table is not an error here: sending can still work from the
            ' defaults in DefaultTemplate.
            If Not TableExists(con, "dbo.pos_order_notification_templates") Then Return DefaultTemplate(status, language)

            Using cmd As New SqlClient.SqlCommand(<![CDATA[
SELECT TOP 1 template_text
  FROM dbo.pos_order_notification_templates WITH (NOLOCK)
 WHERE context_code = @context_code
   AND status_code = @status_code
   AND language_code = @language_code
   AND is_enabled = 1;]]>.Value, con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"
                cmd.Parameters.Add("@status_code", SqlDbType.VarChar, 30).Value = status
                cmd.Parameters.Add("@language_code", SqlDbType.VarChar, 5).Value = language

                ' ExecuteScalar gives Nothing when no enabled row matches, and SafeText turns
                ' that, or DBNull, into "". A stored template that is only whitespace also counts
                ' as missing and falls through to the default.
                Dim scalar As Object = cmd.ExecuteScalar()
                Dim text As String = SafeText(scalar)
                If text.Length > 0 Then Return text
            End Using
        End Using

        Return DefaultTemplate(status, language)
    End Function

    ''' <summary>
    ''' Returns every stored template for the context, sorted by status then language, disabled ones
    ''' included. The missing standard combinations are then appended from the defaults. With an
    ''' empty or absent table, the result has twelve entries: six status codes times en and ar.
    ''' </summary>
    Public Function LoadAllTemplates() As List(Of PosOrderNotificationTemplate)
        Dim result As New List(Of PosOrderNotificationTemplate)()

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If TableExists(con, "dbo.pos_order_notification_templates") Then
                Using cmd As New SqlClient.SqlCommand(<![CDATA[
SELECT status_code, language_code, template_text, is_enabled
  FROM dbo.pos_order_notification_templates WITH (NOLOCK)
 WHERE context_code = @context_code
 ORDER BY status_code, language_code;]]>.Value, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"

                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            result.Add(New PosOrderNotificationTemplate() With {
                                .StatusCode = SafeText(dr("status_code")),
                                .LanguageCode = SafeText(dr("language_code")),
                                .TemplateText = SafeText(dr("template_text")),
                                .Enabled = SafeBoolean(dr("is_enabled"), True)
                            })
                        End While
                    End Using
                End Using
            End If
        End Using

        ' Defaults are appended after the sorted rows, so entries added here come at the end of
        ' the list and are not stored until SaveTemplates is called.
        AddMissingDefaultTemplates(result)
        Return result
    End Function

    ''' <summary>
    ''' Saves a batch of templates in one transaction: either every template is written, or an
    ''' exception rolls all of them back and is rethrown to the caller.
    ''' </summary>
    Public Sub SaveTemplates(ByVal templates As IEnumerable(Of PosOrderNotificationTemplate), ByVal userId As String)
        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If Not TableExists(con, "dbo.pos_order_notification_templates") Then
                Throw New InvalidOperationException("POS order notification template table is not installed.")
            End If
            ' Each SaveTemplate command is created with this transaction. ADO.NET rejects commands
            ' on a connection that has a pending local transaction unless they are enlisted in it.
            Using tran As SqlClient.SqlTransaction = con.BeginTransaction()
                Try
                    For Each template As PosOrderNotificationTemplate In templates
                        SaveTemplate(con, tran, template, userId)
                    Next
                    tran.Commit()
                Catch
                    tran.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The six canonical status codes, as an Object array. AddMissingDefaultTemplates iterates this
    ''' list, so adding a code here also adds default en and ar template entries for it in
    ''' LoadAllTemplates.
    ''' </summary>
    Public Shared Function TemplateStatusCodes() As Object()
        Return New Object() {"Submit", "ManualSend", "Ready", "Delivered", "PaymentCollection", "CreditNote"}
    End Function

    ''' <summary>
    ''' Loads the status-screen data for bills whose payment rows fall in the half-open date range
    ''' [fromDate, toDateExclusive). Table 0 ("bill") holds one row per matching bill, and table 1
    ''' ("COMPANY_MASTER") is the company master. Optional filters are only added when their text is
    ''' non-blank.
    ''' </summary>
    Public Function LoadStatusScreenData(ByVal fromDate As Date, ByVal toDateExclusive As Date,
                                         ByVal statusFilter As String, ByVal paidFilter As String,
                                         ByVal bookRef As String, ByVal billNo As String,
                                         ByVal customerId As String, ByVal mobile As String,
                                         ByVal channelFilter As String) As DataSet
        Dim ds As New DataSet()
        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' Both probes run before the SQL is built, because the query text changes shape on
            ' them. Without a log table, the notification columns become typed NULLs, and without
            ' branch_code the status join matches on bill_no alone.
            Dim hasLogTable As Boolean = TableExists(con, "dbo.pos_order_notification_log")
            Dim hasStatusBranchCode As Boolean = ColumnExists(con, "dbo.pos_bill_status", "branch_code")

            Using cmd As New SqlClient.SqlCommand("", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                ' The SQL text and the parameter list are built separately but use the same tests,
                ' for example SafeText(...).Length > 0 or a successful Integer.TryParse. Any
                ' clause added in BuildStatusScreenSql needs its matching parameter in
                ' AddOptionalParameters, or the query fails with an undeclared variable.
                cmd.CommandText = BuildStatusScreenSql(hasLogTable, hasStatusBranchCode, statusFilter, paidFilter, bookRef, billNo, customerId, mobile, channelFilter)
                cmd.Parameters.Add("@from_date", SqlDbType.DateTime).Value = fromDate
                cmd.Parameters.Add("@to_date", SqlDbType.DateTime).Value = toDateExclusive
                AddOptionalParameters(cmd, bookRef, billNo, customerId, mobile, channelFilter)
                ' Only Ready and Delivered need a parameter. The New_Order filter becomes "status
                ' IS NULL" with no parameter, and "All" adds no clause.
                If HasSpecificStatusFilter(statusFilter) Then
                    cmd.Parameters.Add("@status_filter", SqlDbType.VarChar, 30).Value = NormalizeStatusFilter(statusFilter)
                End If
                ' @context_code is only referenced inside the log-table subquery, so it is only
                ' added when that subquery is part of the text.
                If hasLogTable Then
                    cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"
                End If

                Using da As New SqlClient.SqlDataAdapter(cmd)
                    ' The batch holds two SELECT statements, so Fill creates two DataTables, which
                    ' are renamed below.
                    da.Fill(ds)
                End Using
            End Using
        End Using

        If ds.Tables.Count > 0 Then ds.Tables(0).TableName = "bill"
        If ds.Tables.Count > 1 Then ds.Tables(1).TableName = "COMPANY_MASTER"
        Return ds
    End Function

    ''' <summary>
    ''' Returns each customer's outstanding balance, summed over all their qualifying bills, keyed
    ''' case-insensitively by customer code. Codes are trimmed and de-duplicated first. Customers
    ''' with no qualifying bill rows get no entry at all, rather than a zero.
    ''' </summary>
    Public Function LoadCustomerOutstandingBalances(ByVal customerCodes As IEnumerable(Of String)) As IDictionary(Of String, Decimal)
        Dim result As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
        Dim codes As List(Of String) = NormalizeCustomerCodes(customerCodes)
        If codes.Count = 0 Then Return result

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' Codes are sent in batches of up to 500 parameters, which keeps each command well
            ' under SQL Server's limit of 2,100 parameters. For example, 1,234 codes make three
            ' commands: indexes 0–499, 500–999 and 1000–1233.
            For index As Integer = 0 To codes.Count - 1 Step 500
                Dim batch As New List(Of String)()
                For currentIndex As Integer = index To Math.Min(index + 499, codes.Count - 1)
                    batch.Add(codes(currentIndex))
                Next

                Using cmd As New SqlClient.SqlCommand(BuildCustomerOutstandingBalanceSql(batch.Count), con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 30
                    For paramIndex As Integer = 0 To batch.Count - 1
                        ' The names @cust0, @cust1 and so on must match the IN list that
                        ' BuildCustomerOutstandingBalanceSql generates for the same batch count.
                        cmd.Parameters.Add("@cust" & paramIndex.ToString(Globalization.CultureInfo.InvariantCulture), SqlDbType.VarChar, 50).Value = batch(paramIndex)
                    Next

                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            Dim customerCode As String = SafeText(dr("customer_code"))
                            If customerCode.Length = 0 Then Continue While
                            ' The indexer overwrites rather than adds. A customer code that came
                            ' back twice, for example with a different case, keeps the last value
                            ' instead of throwing.
                            result(customerCode) = SafeDecimal(dr("customer_balance"))
                        End While
                    End Using
                End Using
            Next
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Builds a short text block of line items for each order, keyed by OrderLineDetailsKey. Each
    ''' line looks like "- item xQty = Amount". Orders with more rows than fit get a final "plus N
    ''' more" line in English or Arabic. Orders with no transaction rows are absent from the result.
    ''' </summary>
    Public Function LoadOrderLineDetails(ByVal orders As IEnumerable(Of PosOrderNotificationOrder),
                                         ByVal languageCode As String) As IDictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Nulls, bill numbers of zero or less, and duplicate branch/bill pairs are dropped, so
        ' each order is queried once.
        Dim orderLines As List(Of OrderLineDetailRequest) = NormalizeOrderLineRequests(orders)
        If orderLines.Count = 0 Then Return result

        Dim isArabic As Boolean = NormalizeLanguageCode(languageCode) = "ar"
        ' Three maps share the same case-insensitive order key. The text so far, the number of
        ' lines actually rendered, and the number of rows the query returned are kept separately,
        ' because the gap between the last two is what the "more" line reports.
        Dim detailsByOrder As New Dictionary(Of String, Text.StringBuilder)(StringComparer.OrdinalIgnoreCase)
        Dim linesByOrder As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim totalLinesByOrder As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' Orders go in batches of 100, and each order adds two parameters (@billN and
            ' @branchN), so one command has at most 200 parameters.
            For index As Integer = 0 To orderLines.Count - 1 Step 100
                Dim batch As New List(Of OrderLineDetailRequest)()
                For currentIndex As Integer = index To Math.Min(index + 99, orderLines.Count - 1)
                    batch.Add(orderLines(currentIndex))
                Next

                Using cmd As New SqlClient.SqlCommand(BuildOrderLineDetailsSql(batch.Count, isArabic), con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 30
                    For paramIndex As Integer = 0 To batch.Count - 1
                        cmd.Parameters.Add("@bill" & paramIndex.ToString(Globalization.CultureInfo.InvariantCulture), SqlDbType.Int).Value = batch(paramIndex).BillNo
                        ' BranchCode was already trimmed to "" rather than Nothing by
                        ' NormalizeOrderLineRequests. This matches the SQL, which compares
                        ' ISNULL(t.branch_code, '') with the parameter, so an order with no branch
                        ' finds rows whose branch is NULL.
                        cmd.Parameters.Add("@branch" & paramIndex.ToString(Globalization.CultureInfo.InvariantCulture), SqlDbType.VarChar, 50).Value = batch(paramIndex).BranchCode
                    Next

                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            Dim orderBillNo As Integer = SafeInteger(dr("bill_no"))
                            Dim orderBranchCode As String = SafeText(dr("branch_code"))
                            ' The key is rebuilt from the returned row, not from the request. A
                            ' NULL branch gives "|42" and an order with an empty branch gives
                            ' "|42" too, so both map to the same entry. Upper-casing makes "br1"
                            ' and "BR1" match.
                            Dim orderKey As String = OrderLineDetailsKey(orderBranchCode, orderBillNo)
                            Dim totalCount As Integer = 0
                            If Not totalLinesByOrder.TryGetValue(orderKey, totalCount) Then totalCount = 0
                            ' Every returned row is counted, including rows past the cap and rows
                            ' skipped for lack of a name. Those skipped rows are therefore
                            ' included in the "more" figure.
                            totalCount += 1
                            totalLinesByOrder(orderKey) = totalCount

                            Dim usedCount As Integer = 0
                            If Not linesByOrder.TryGetValue(orderKey, usedCount) Then usedCount = 0
                            ' Once five lines are rendered for an order, further rows are only
                            ' counted. The query orders by branch, bill and tranid, so the first
                            ' five rows in transaction order are the ones shown.
                            If usedCount >= MaxLineDetailRows Then Continue While

                            Dim lineBuilder As Text.StringBuilder = Nothing
                            If Not detailsByOrder.TryGetValue(orderKey, lineBuilder) Then
                                lineBuilder = New Text.StringBuilder()
                                detailsByOrder(orderKey) = lineBuilder
                            End If

                            Dim itemName As String = SafeText(dr("item_name"))
                            ' The name falls back from the language-specific expression to the raw
                            ' item_code. A row with neither is skipped, but it has already been
                            ' counted in the total above.
                            If itemName.Length = 0 Then itemName = SafeText(dr("item_code"))
                            If itemName.Length = 0 Then Continue While

                            ' Absolute values are used, so negative quantities or prices appear as
                            ' positive numbers in the message.
                            Dim qty As Decimal = Math.Abs(SafeDecimal(dr("qty")))
                            Dim amount As Decimal = Math.Abs(SafeDecimal(dr("net_price")))
                            ' For example, item "Shirt" with qty 3.000 and net price -2.5 becomes
                            ' "- Shirt x3 = " followed by FormatAmount(2.5). The number of
                            ' decimals in the amount depends on Code.Default_Currency_Decimal.
                            Dim lineText As String = "- " & itemName & " x" & FormatQuantity(qty) & " = " & FormatAmount(amount)
                            ' When the 900-character cap rejects a line, usedCount is not
                            ' increased. Later, shorter rows for the same order can still be
                            ' appended, up to five rendered lines.
                            If AppendLineDetail(lineBuilder, lineText) Then
                                usedCount += 1
                                linesByOrder(orderKey) = usedCount
                            End If
                        End While
                    End Using
                End Using
            Next
        End Using

        ' This pass runs after all batches, because an order's total row count is only known once
        ' its rows are read. For example, 8 rows with 5 rendered append "- plus 3 more line(s)".
        ' That suffix is itself subject to the character cap and is dropped when it does not fit.
        For Each entry As KeyValuePair(Of String, System.Text.StringBuilder) In detailsByOrder
            Dim usedCount As Integer = 0
            Dim totalCount As Integer = 0
            linesByOrder.TryGetValue(entry.Key, usedCount)
            totalLinesByOrder.TryGetValue(entry.Key, totalCount)
            If totalCount > usedCount Then
                AppendLineDetail(entry.Value, If(isArabic, "- وغيرها " & (totalCount - usedCount).ToString(Globalization.CultureInfo.InvariantCulture) & " بنود",
                                                          "- plus " & (totalCount - usedCount).ToString(Globalization.CultureInfo.InvariantCulture) & " more line(s)"))
            End If
            result(entry.Key) = entry.Value.ToString()
        Next

        Return result
    End Function

    ''' <summary>
    ''' Builds the payment summary for each order in the same way as LoadOrderLineDetails, with the
    ''' same batching, keying and "more" suffix. The differences are that amounts keep their sign,
    ''' amounts are wrapped in asterisks, a zero payment amount falls back to the local amount, and
    ''' the caps are MaxPaymentDetailRows and MaxPaymentDetailChars.
    ''' </summary>
    Public Function LoadOrderPaymentDetails(ByVal orders As IEnumerable(Of PosOrderNotificationOrder),
                                            ByVal languageCode As String) As IDictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim paymentOrders As List(Of OrderLineDetailRequest) = NormalizeOrderLineRequests(orders)
        If paymentOrders.Count = 0 Then Return result

        Dim isArabic As Boolean = NormalizeLanguageCode(languageCode) = "ar"
        Dim detailsByOrder As New Dictionary(Of String, Text.StringBuilder)(StringComparer.OrdinalIgnoreCase)
        Dim linesByOrder As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Dim totalLinesByOrder As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            For index As Integer = 0 To paymentOrders.Count - 1 Step 100
                Dim batch As New List(Of OrderLineDetailRequest)()
                For currentIndex As Integer = index To Math.Min(index + 99, paymentOrders.Count - 1)
                    batch.Add(paymentOrders(currentIndex))
                Next

                Using cmd As New SqlClient.SqlCommand(BuildOrderPaymentDetailsSql(batch.Count), con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 30
                    For paramIndex As Integer = 0 To batch.Count - 1
                        cmd.Parameters.Add("@bill" & paramIndex.ToString(Globalization.CultureInfo.InvariantCulture), SqlDbType.Int).Value = batch(paramIndex).BillNo
                        cmd.Parameters.Add("@branch" & paramIndex.ToString(Globalization.CultureInfo.InvariantCulture), SqlDbType.VarChar, 50).Value = batch(paramIndex).BranchCode
                    Next

                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While dr.Read()
                            Dim orderBillNo As Integer = SafeInteger(dr("bill_no"))
                            Dim orderBranchCode As String = SafeText(dr("branch_code"))
                            Dim orderKey As String = OrderLineDetailsKey(orderBranchCode, orderBillNo)
                            Dim totalCount As Integer = 0
                            If Not totalLinesByOrder.TryGetValue(orderKey, totalCount) Then totalCount = 0
                            totalCount += 1
                            totalLinesByOrder(orderKey) = totalCount

                            Dim usedCount As Integer = 0
                            If Not linesByOrder.TryGetValue(orderKey, usedCount) Then usedCount = 0
                            If usedCount >= MaxPaymentDetailRows Then Continue While

                            Dim lineBuilder As Text.StringBuilder = Nothing
                            If Not detailsByOrder.TryGetValue(orderKey, lineBuilder) Then
                                lineBuilder = New Text.StringBuilder()
                                detailsByOrder(orderKey) = lineBuilder
                            End If

                            Dim paymentName As String = SafeText(dr("payment_name"))
                            ' The SQL already falls back to PAYMODE and then to N'Payment', so
                            ' this only applies when the name comes back blank or whitespace after
                            ' trimming.
                            If paymentName.Length = 0 Then paymentName = If(isArabic, "دفع", "Payment")
                            Dim paymentAmount As Decimal = SafeDecimal(dr("payment_amount"))
                            ' A zero PAYMENTGIVEN, including a NULL turned into 0 by the SQL,
                            ' falls back to PAYamt. A row where both are zero is still listed,
                            ' with a formatted zero.
                            If paymentAmount = 0D Then paymentAmount = SafeDecimal(dr("local_amount"))
                            ' For example, a cash row of 12.5 becomes "- CASH: *" followed by
                            ' FormatAmount(12.5) and "*", using the same asterisk emphasis as the
                            ' totals lines in DefaultTemplate.
                            Dim lineText As String = "- " & paymentName & ": *" & FormatAmount(paymentAmount) & "*"
                            If AppendPaymentDetail(lineBuilder, lineText) Then
                                usedCount += 1
                                linesByOrder(orderKey) = usedCount
                            End If
                        End While
                    End Using
                End Using
            Next
        End Using

        For Each entry As KeyValuePair(Of String, System.Text.StringBuilder) In detailsByOrder
            Dim usedCount As Integer = 0
            Dim totalCount As Integer = 0
            linesByOrder.TryGetValue(entry.Key, usedCount)
            totalLinesByOrder.TryGetValue(entry.Key, totalCount)
            If totalCount > usedCount Then
                AppendPaymentDetail(entry.Value, If(isArabic, "- وغيرها " & (totalCount - usedCount).ToString(Globalization.CultureInfo.InvariantCulture) & " طرق دفع",
                                                           "- plus " & (totalCount - usedCount).ToString(Globalization.CultureInfo.InvariantCulture) & " more payment line(s)"))
            End If
            result(entry.Key) = entry.Value.ToString()
        Next

        Return result
    End Function

    ''' <summary>
    ''' Builds the dictionary key that callers use to read the detail maps for an order. A null
    ''' order gives "", which matches no entry.
    ''' </summary>
    Public Shared Function OrderLineDetailsKey(ByVal order As PosOrderNotificationOrder) As String
        If order Is Nothing Then Return String.Empty
        Return OrderLineDetailsKey(order.BranchCode, order.BillNo)
    End Function

    ''' <summary>
    ''' The key is the upper-cased trimmed branch, a pipe, and the invariant-culture bill number.
    ''' For example, branch " br01 " with bill 42 gives "BR01|42", and a null branch gives "|42".
    ''' </summary>
    Public Shared Function OrderLineDetailsKey(ByVal branchCode As String, ByVal billNo As Integer) As String
        Return SafeText(branchCode).ToUpperInvariant() & "|" & billNo.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Moves one bill to Ready or Delivered in pos_bill_status, creating the row if needed and
    ''' stamping the matching date and user columns. The whole batch runs in a transaction and is
    ''' rolled back if it fails.
    ''' </summary>
    Public Sub UpdateOrderStatus(ByVal order As PosOrderNotificationOrder, ByVal statusCode As String, ByVal userId As String)
        If order Is Nothing Then Throw New ArgumentNullException("order")

        Dim status As String = NormalizeStatusCode(statusCode)
        ' Aliases are normalised before the check, so "deliverd" is accepted as Delivered. Submit,
        ' ManualSend and every other code throw before any database work.
        If status <> "Ready" AndAlso status <> "Delivered" Then
            Throw New InvalidOperationException("Only Ready and Delivered status changes are supported here.")
        End If

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' The column probe runs before the transaction starts, because it picks which SQL text
            ' BuildUpdateStatusSql returns.
            Dim hasBranchCode As Boolean = ColumnExists(con, "dbo.pos_bill_status", "branch_code")
            Using tran As SqlClient.SqlTransaction = con.BeginTransaction()
                Try
                    Using cmd As New SqlClient.SqlCommand(BuildUpdateStatusSql(status, hasBranchCode), con, tran)
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = order.BillNo
                        ' A blank branch is sent as NULL. The branch-aware SQL handles this
                        ' explicitly with "branch_code IS NULL AND @branch_code IS NULL", so such
                        ' bills update their NULL-branch row.
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = DbText(order.BranchCode)
                        cmd.Parameters.Add("@status", SqlDbType.VarChar, 50).Value = status
                        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = DbText(userId)
                        cmd.ExecuteNonQuery()
                    End Using

                    tran.Commit()
                Catch
                    tran.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes one row per send attempt to the notification log. The call does nothing when the
    ''' order is null or the log table is absent, so logging never stops a send. The status-screen
    ''' query later picks the highest trn for each branch, bill and status to show the latest
    ''' attempt.
    ''' </summary>
    Public Sub LogAttempt(ByVal order As PosOrderNotificationOrder, ByVal settings As PosOrderNotificationSettings,
                          ByVal statusCode As String, ByVal languageCode As String,
                          ByVal requestedMode As MessageSendMode, ByVal effectiveMode As MessageSendMode,
                          ByVal sendStatus As String, ByVal success As Boolean,
                          ByVal providerResponse As String, ByVal errorMessage As String,
                          ByVal userId As String)
        If order Is Nothing Then Return
        ' A missing settings object is replaced by a fresh one, so the logged channel_code is that
        ' object's default Channel rather than the channel actually used.
        If settings Is Nothing Then settings = New PosOrderNotificationSettings()

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If Not TableExists(con, "dbo.pos_order_notification_log") Then Return

            Using cmd As New SqlClient.SqlCommand(<![CDATA[
INSERT INTO dbo.pos_order_notification_log
(
    context_code,
    branch_code,
    bill_no,
    status_code,
    channel_code,
    requested_mode,
    effective_mode,
    recipient_mobile,
    message_language,
    send_status,
    success,
    provider_response,
    error_message,
    attempted_at,
    attempt_user
)
VALUES
(
    @context_code,
    @branch_code,
    @bill_no,
    @status_code,
    @channel_code,
    @requested_mode,
    @effective_mode,
    @recipient_mobile,
    @message_language,
    @send_status,
    @success,
    @provider_response,
    @error_message,
    GETDATE(),
    @attempt_user
);]]>.Value, con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = DbText(order.BranchCode)
                cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = order.BillNo
                ' The status is stored normalised, so the status-screen join, which compares
                ' status_code with s.status or 'Submit', finds attempts logged under aliases such
                ' as "New".
                cmd.Parameters.Add("@status_code", SqlDbType.VarChar, 30).Value = NormalizeStatusCode(statusCode)
                cmd.Parameters.Add("@channel_code", SqlDbType.VarChar, 30).Value = settings.Channel.ToString()
                cmd.Parameters.Add("@requested_mode", SqlDbType.VarChar, 20).Value = requestedMode.ToString()
                cmd.Parameters.Add("@effective_mode", SqlDbType.VarChar, 20).Value = effectiveMode.ToString()
                cmd.Parameters.Add("@recipient_mobile", SqlDbType.NVarChar, 50).Value = DbText(order.CustomerMobile)
                cmd.Parameters.Add("@message_language", SqlDbType.VarChar, 5).Value = NormalizeLanguageCode(languageCode)
                ' Free text is cut to the column sizes before binding. send_status skips DbText,
                ' so a blank status is stored as an empty string, while a blank response or error
                ' becomes NULL.
                cmd.Parameters.Add("@send_status", SqlDbType.VarChar, 30).Value = SafeMaxLength(sendStatus, 30)
                cmd.Parameters.Add("@success", SqlDbType.Bit).Value = success
                cmd.Parameters.Add("@provider_response", SqlDbType.NVarChar, 1000).Value = DbText(SafeMaxLength(providerResponse, 1000))
                cmd.Parameters.Add("@error_message", SqlDbType.NVarChar, 1000).Value = DbText(SafeMaxLength(errorMessage, 1000))
                cmd.Parameters.Add("@attempt_user", SqlDbType.VarChar, 50).Value = DbText(userId)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Sets the per-status flag column in pos_bill_status (init_sms, ready_sms or deliverd_sms) to
    ''' the send result. The call does nothing for other statuses, for a null order, or when the
    ''' table or column is absent. No row is created when the bill has none.
    ''' </summary>
    Public Sub UpdateLegacySmsFlag(ByVal order As PosOrderNotificationOrder, ByVal statusCode As String, ByVal success As Boolean)
        If order Is Nothing Then Return

        Dim column As String = LegacySmsFlagColumn(statusCode)
        If column.Length = 0 Then Return

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If Not TableExists(con, "dbo.pos_bill_status") Then Return
            If Not ColumnExists(con, "dbo.pos_bill_status", column) Then Return
            Dim hasBranchCode As Boolean = ColumnExists(con, "dbo.pos_bill_status", "branch_code")

            ' The column name is concatenated into the SQL text. It can only be one of the three
            ' fixed names from LegacySmsFlagColumn, and it has already passed ColumnExists.
            Dim sql As String = "UPDATE dbo.pos_bill_status SET " & column & " = @success WHERE bill_no = @bill_no"
            ' Rows with a NULL branch are updated together with the matching branch, the same as
            ' in the status-screen join.
            If hasBranchCode Then sql += " AND (branch_code = @branch_code OR branch_code IS NULL)"

            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@success", SqlDbType.Bit).Value = success
                cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = order.BillNo
                If hasBranchCode Then cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = DbText(order.BranchCode)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Maps the status spellings used across the screens and the database to six canonical codes.
    ''' For example, "New" or "New_Order" becomes "Submit", "Manual Send" becomes "ManualSend",
    ''' "Sales Return" becomes "CreditNote", and "Deliverd" becomes "Delivered". Comparison ignores
    ''' case after trimming. Unknown text is returned trimmed but otherwise unchanged, and null
    ''' becomes "".
    ''' </summary>
    Public Shared Function NormalizeStatusCode(ByVal value As String) As String
        Dim text As String = SafeText(value)
        If text.Equals("New_Order", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("New", StringComparison.OrdinalIgnoreCase) Then Return "Submit"
        If text.Equals("ManualSend", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Manual_Send", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Manual Send", StringComparison.OrdinalIgnoreCase) Then Return "ManualSend"
        If text.Equals("PaymentCollection", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Payment_Collection", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("CreditCollection", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Credit Collection", StringComparison.OrdinalIgnoreCase) Then Return "PaymentCollection"
        If text.Equals("CreditNote", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Credit_Note", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("SalesReturn", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Sales Return", StringComparison.OrdinalIgnoreCase) Then Return "CreditNote"
        If text.Equals("Ready", StringComparison.OrdinalIgnoreCase) Then Return "Ready"
        If text.Equals("Delivered", StringComparison.OrdinalIgnoreCase) OrElse
           text.Equals("Deliverd", StringComparison.OrdinalIgnoreCase) Then Return "Delivered"
        If text.Equals("Submit", StringComparison.OrdinalIgnoreCase) Then Return "Submit"
        Return text
    End Function

    ''' <summary>
    ''' Only two languages exist. " AR " becomes "ar" after trimming and lower-casing, and null,
    ''' empty or any other code becomes "en".
    ''' </summary>
    Public Shared Function NormalizeLanguageCode(ByVal value As String) As String
        Dim text As String = SafeText(value).ToLowerInvariant()
        If text = "ar" Then Return "ar"
        Return "en"
    End Function

    ''' <summary>
    ''' Returns the built-in message for a status and language as lines joined by NewLine, with
    ''' {Placeholder} tokens for the caller to replace. Ready, Delivered, ManualSend and Submit
    ''' share the same body and differ only in the heading. PaymentCollection and CreditNote use
    ''' their own placeholder sets.
    ''' </summary>
    Public Shared Function DefaultTemplate(ByVal statusCode As String, ByVal languageCode As String) As String
        Dim status As String = NormalizeStatusCode(statusCode)
        Dim language As String = NormalizeLanguageCode(languageCode)

        ' The Arabic set mirrors the English set below line for line: the same placeholders, in
        ' the same order, under each status.
        If language = "ar" Then
            Select Case status
                Case "ManualSend"
                    Return TemplateLines(
                        "*{CompanyName}*",
                        "*إشعار طلب*",
                        "------------------------------",
                        "*الفاتورة:* {BillNo}",
                        "*العميل:* {CustomerName}",
                        "*التاريخ:* {OrderDate}",
                        "*الحالة:* {OrderStatus}",
                        "",
                        "*التفاصيل*",
                        "{LineDetails}",
                        "",
                        "*تفاصيل الدفع*",
                        "{PaymentDetails}",
                        "",
                        "*الإجماليات*",
                        "*إجمالي الفاتورة:* *{OrderAmount}*",
                        "*المدفوع:* *{PaidAmount}*",
                        "*رصيد الفاتورة:* *{RemainingAmount}*",
                        "*رصيد حساب العميل:* *{CustomerBalance}*",
                        "------------------------------",
                        "شكراً لكم.")
                Case "Ready"
                    Return TemplateLines(
                        "*{CompanyName}*",
                        "*طلبكم جاهز للاستلام*",
                        "------------------------------",
                        "*الفاتورة:* {BillNo}",
                        "*العميل:* {CustomerName}",
                        "*التاريخ:* {OrderDate}",
                        "*الحالة:* {OrderStatus}",
                        "",
                        "*التفاصيل*",
                        "{LineDetails}",
                        "",
                        "*تفاصيل الدفع*",
                        "{PaymentDetails}",
                        "",
                        "*الإجماليات*",
                        "*إجمالي الفاتورة:* *{OrderAmount}*",
                        "*المدفوع:* *{PaidAmount}*",
                        "*رصيد الفاتورة:* *{RemainingAmount}*",
                        "*رصيد حساب العميل:* *{CustomerBalance}*",
                        "------------------------------",
                        "شكراً لكم.")
                Case "Delivered"
                    Return TemplateLines(
                        "*{CompanyName}*",
                        "*تم تسليم الطلب*",
                        "------------------------------",
                        "*الفاتورة:* {BillNo}",
                        "*العميل:* {CustomerName}",
                        "*التاريخ:* {OrderDate}",
                        "*الحالة:* {OrderStatus}",
                        "",
                        "*التفاصيل*",
                        "{LineDetails}",
                        "",
                        "*تفاصيل الدفع*",
                        "{PaymentDetails}",
                        "",
                        "*الإجماليات*",
                        "*إجمالي الفاتورة:* *{OrderAmount}*",
                        "*المدفوع:* *{PaidAmount}*",
                        "*رصيد الفاتورة:* *{RemainingAmount}*",
                        "*رصيد حساب العميل:* *{CustomerBalance}*",
                        "------------------------------",
                        "شكراً لكم.")
                ' A payment receipt has no invoice totals. It uses {ReceiptNo} and
                ' {CollectionAmount} instead of {BillNo}, {OrderAmount}, {PaidAmount} and
                ' {RemainingAmount}, so the caller must supply those tokens for this status.
                Case "PaymentCollection"
                    Return TemplateLines(
                        "*{CompanyName}*",
                        "*تم استلام دفعة*",
                        "------------------------------",
                        "*رقم الإيصال:* {ReceiptNo}",
                        "*العميل:* {CustomerName}",
                        "*التاريخ:* {OrderDate}",
                        "",
                        "*تفاصيل الدفع*",
                        "{PaymentDetails}",
                        "",
                        "*الإجماليات*",
                        "*المبلغ المدفوع:* *{CollectionAmount}*",
                        "*رصيد حساب العميل:* *{CustomerBalance}*",
                        "------------------------------",
                        "شكراً لكم.")
                ' A credit note shows {CreditNoteNo} as well as {BillNo}, and reports
                ' {OrderAmount} as the credit amount, without paid or remaining lines.
                Case "CreditNote"
                    Return TemplateLines(
                        "*{CompanyName}*",
                        "*إشعار دائن*",
                        "------------------------------",
                        "*رقم الإشعار:* {CreditNoteNo}",
                        "*الفاتورة:* {BillNo}",
                        "*العميل:* {CustomerName}",
                        "*التاريخ:* {OrderDate}",
                        "",
                        "*التفاصيل*",
                        "{LineDetails}",
                        "",
                        "*تفاصيل الدفع*",
                        "{PaymentDetails}",
                        "",
                        "*الإجماليات*",
                        "*مبلغ الإشعار الدائن:* *{OrderAmount}*",
                        "*رصيد حساب العميل:* *{CustomerBalance}*",
                        "------------------------------",
                        "شكراً لكم.")
                ' Case Else covers "Submit" and any unrecognised status code, so an unknown status
                ' still produces a complete order-received message rather than an empty one.
                Case Else
                    Return TemplateLines(
                        "*{CompanyName}*",
                        "*تم استلام الطلب*",
                        "------------------------------",
                        "*الفاتورة:* {BillNo}",
                        "*العميل:* {CustomerName}",
                        "*التاريخ:* {OrderDate}",
                        "*الحالة:* {OrderStatus}",
                        "",
                        "*التفاصيل*",
                        "{LineDetails}",
                        "",
                        "*تفاصيل الدفع*",
                        "{PaymentDetails}",
                        "",
                        "*الإجماليات*",
                        "*إجمالي الفاتورة:* *{OrderAmount}*",
                        "*المدفوع:* *{PaidAmount}*",
                        "*رصيد الفاتورة:* *{RemainingAmount}*",
                        "*رصيد حساب العميل:* *{CustomerBalance}*",
                        "------------------------------",
                        "شكراً لكم.")
            End Select
        End If

        ' Language was "en" when the Arabic branch was not taken, so this Select serves English
        ' and every unrecognised language code.
        Select Case status
            Case "ManualSend"
                Return TemplateLines(
                    "*{CompanyName}*",
                    "*Order Notification*",
                    "------------------------------",
                    "*Invoice:* {BillNo}",
                    "*Customer:* {CustomerName}",
                    "*Date:* {OrderDate}",
                    "*Status:* {OrderStatus}",
                    "",
                    "*Items*",
                    "{LineDetails}",
                    "",
                    "*Payment Details*",
                    "{PaymentDetails}",
                    "",
                    "*Totals*",
                    "*Invoice Total:* *{OrderAmount}*",
                    "*Paid:* *{PaidAmount}*",
                    "*Invoice Balance:* *{RemainingAmount}*",
                    "*Client Account Balance:* *{CustomerBalance}*",
                    "------------------------------",
                    "Thank you.")
            Case "Ready"
                Return TemplateLines(
                    "*{CompanyName}*",
                    "*Order Ready*",
                    "------------------------------",
                    "*Invoice:* {BillNo}",
                    "*Customer:* {CustomerName}",
                    "*Date:* {OrderDate}",
                    "*Status:* {OrderStatus}",
                    "",
                    "*Items*",
                    "{LineDetails}",
                    "",
                    "*Payment Details*",
                    "{PaymentDetails}",
                    "",
                    "*Totals*",
                    "*Invoice Total:* *{OrderAmount}*",
                    "*Paid:* *{PaidAmount}*",
                    "*Invoice Balance:* *{RemainingAmount}*",
                    "*Client Account Balance:* *{CustomerBalance}*",
                    "------------------------------",
                    "Thank you.")
            Case "Delivered"
                Return TemplateLines(
                    "*{CompanyName}*",
                    "*Order Delivered*",
                    "------------------------------",
                    "*Invoice:* {BillNo}",
                    "*Customer:* {CustomerName}",
                    "*Date:* {OrderDate}",
                    "*Status:* {OrderStatus}",
                    "",
                    "*Items*",
                    "{LineDetails}",
                    "",
                    "*Payment Details*",
                    "{PaymentDetails}",
                    "",
                    "*Totals*",
                    "*Invoice Total:* *{OrderAmount}*",
                    "*Paid:* *{PaidAmount}*",
                    "*Invoice Balance:* *{RemainingAmount}*",
                    "*Client Account Balance:* *{CustomerBalance}*",
                    "------------------------------",
                    "Thank you.")
            Case "PaymentCollection"
                Return TemplateLines(
                    "*{CompanyName}*",
                    "*Payment Received*",
                    "------------------------------",
                    "*Receipt:* {ReceiptNo}",
                    "*Customer:* {CustomerName}",
                    "*Date:* {OrderDate}",
                    "",
                    "*Payment Details*",
                    "{PaymentDetails}",
                    "",
                    "*Totals*",
                    "*Paid Amount:* *{CollectionAmount}*",
                    "*Client Account Balance:* *{CustomerBalance}*",
                    "------------------------------",
                    "Thank you.")
            Case "CreditNote"
                Return TemplateLines(
                    "*{CompanyName}*",
                    "*Credit Note*",
                    "------------------------------",
                    "*Credit Note:* {CreditNoteNo}",
                    "*Invoice:* {BillNo}",
                    "*Customer:* {CustomerName}",
                    "*Date:* {OrderDate}",
                    "",
                    "*Items*",
                    "{LineDetails}",
                    "",
                    "*Payment Details*",
                    "{PaymentDetails}",
                    "",
                    "*Totals*",
                    "*Credit Note Amount:* *{OrderAmount}*",
                    "*Client Account Balance:* *{CustomerBalance}*",
                    "------------------------------",
                    "Thank you.")
            ' As in the Arabic set, Submit and unknown codes get the order-received text.
            Case Else
                Return TemplateLines(
                    "*{CompanyName}*",
                    "*Order Received*",
                    "------------------------------",
                    "*Invoice:* {BillNo}",
                    "*Customer:* {CustomerName}",
                    "*Date:* {OrderDate}",
                    "*Status:* {OrderStatus}",
                    "",
                    "*Items*",
                    "{LineDetails}",
                    "",
                    "*Payment Details*",
                    "{PaymentDetails}",
                    "",
                    "*Totals*",
                    "*Invoice Total:* *{OrderAmount}*",
                    "*Paid:* *{PaidAmount}*",
                    "*Invoice Balance:* *{RemainingAmount}*",
                    "*Client Account Balance:* *{CustomerBalance}*",
                    "------------------------------",
                    "Thank you.")
        End Select
    End Function

    ''' <summary>
    ''' Joins the lines with Environment.NewLine, so the separator follows the host platform. Empty
    ''' strings in the list become blank lines in the message.
    ''' </summary>
    Private Shared Function TemplateLines(ByVal ParamArray lines As String()) As String
        If lines Is Nothing Then Return String.Empty
        Return String.Join(Environment.NewLine, lines)
    End Function

    ''' <summary>
    ''' Upserts one template row inside the caller's transaction, keyed by context, normalised
    ''' status and normalised language. Because of the normalisation, saving "Manual_Send" with "AR"
    ''' updates the same row as "ManualSend" with "ar".
    ''' </summary>
    Private Shared Sub SaveTemplate(ByVal con As SqlClient.SqlConnection, ByVal tran As SqlClient.SqlTransaction,
                                    ByVal template As PosOrderNotificationTemplate, ByVal userId As String)
        ' A null entry in the list is skipped, not treated as an error, so the rest of the batch
        ' is still saved.
        If template Is Nothing Then Return

        Dim status As String = NormalizeStatusCode(template.StatusCode)
        Dim language As String = NormalizeLanguageCode(template.LanguageCode)
        Dim text As String = SafeText(template.TemplateText)
        ' A blank template is stored as the built-in default text rather than as empty. The row
        ' still carries the submitted Enabled flag.
        If text.Length = 0 Then text = DefaultTemplate(status, language)

        ' The IF EXISTS upsert follows the same pattern as SaveSettings. created_at and created_by
        ' are only set on insert, and later updates refresh updated_at and updated_by.
        Using cmd As New SqlClient.SqlCommand(<![CDATA[
IF EXISTS
(
    SELECT 1
      FROM dbo.pos_order_notification_templates
     WHERE context_code = @context_code
       AND status_code = @status_code
       AND language_code = @language_code
)
BEGIN
    UPDATE dbo.pos_order_notification_templates
       SET template_text = @template_text,
           is_enabled = @is_enabled,
           updated_at = GETDATE(),
           updated_by = @updated_by
     WHERE context_code = @context_code
       AND status_code = @status_code
       AND language_code = @language_code;
END
ELSE
BEGIN
    INSERT INTO dbo.pos_order_notification_templates
    (
        context_code,
        status_code,
        language_code,
        template_text,
        is_enabled,
        created_at,
        created_by,
        updated_at,
        updated_by
    )
    VALUES
    (
        @context_code,
        @status_code,
        @language_code,
        @template_text,
        @is_enabled,
        GETDATE(),
        @created_by,
        GETDATE(),
        @updated_by
    );
END]]>.Value, con, tran)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@context_code", SqlDbType.VarChar, 50).Value = "LaundryOrderStatus"
            cmd.Parameters.Add("@status_code", SqlDbType.VarChar, 30).Value = status
            cmd.Parameters.Add("@language_code", SqlDbType.VarChar, 5).Value = language
            cmd.Parameters.Add("@template_text", SqlDbType.NVarChar, -1).Value = text
            cmd.Parameters.Add("@is_enabled", SqlDbType.Bit).Value = template.Enabled
            cmd.Parameters.Add("@created_by", SqlDbType.VarChar, 50).Value = DbText(userId)
            cmd.Parameters.Add("@updated_by", SqlDbType.VarChar, 50).Value = DbText(userId)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Appends an enabled default template for every standard status and language pair that the
    ''' list lacks. Existing entries are compared after normalisation, so a stored "New_Order"/"EN"
    ''' row counts as Submit/en and suppresses the default.
    ''' </summary>
    Private Shared Sub AddMissingDefaultTemplates(ByVal templates As List(Of PosOrderNotificationTemplate))
        Dim statuses As Object() = TemplateStatusCodes()
        Dim languages As String() = New String() {"en", "ar"}
        For Each statusValue As Object In statuses
            Dim statusCode As String = SafeText(statusValue)
            For Each languageCode As String In languages
                ' The loop values are copied into locals declared inside the loop, so the Exists
                ' lambda captures the values of the current iteration.
                Dim status As String = statusCode
                Dim language As String = languageCode
                Dim exists As Boolean = templates.Exists(Function(item) NormalizeStatusCode(item.StatusCode) = status AndAlso
                                                                        NormalizeLanguageCode(item.LanguageCode) = language)
                If Not exists Then
                    templates.Add(New PosOrderNotificationTemplate() With {
                        .StatusCode = status,
                        .LanguageCode = language,
                        .TemplateText = DefaultTemplate(status, language),
                        .Enabled = True
                    })
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Builds a two-statement batch. The first statement is a DISTINCT inner query over bills,
    ''' customers and payments filtered by payment date and the optional lookup fields. It is
    ''' wrapped as q so that computed columns such as status, balance and channel_code can then be
    ''' filtered. The second statement reads COMPANY_MASTER.
    ''' </summary>
    Private Shared Function BuildStatusScreenSql(ByVal hasLogTable As Boolean, ByVal hasStatusBranchCode As Boolean,
                                                 ByVal statusFilter As String, ByVal paidFilter As String,
                                                 ByVal bookRef As String, ByVal billNo As String,
                                                 ByVal customerId As String, ByVal mobile As String,
                                                 ByVal channelFilter As String) As String
        Dim sql As New Text.StringBuilder()
        Dim statusJoinCondition As String
        ' With a branch_code column, a status row matches its own branch or has a NULL branch.
        ' This allows rows written before branches were recorded to be joined in.
        If hasStatusBranchCode Then
            statusJoinCondition = "LEFT OUTER JOIN dbo.pos_bill_status AS s ON b.bill_no = s.bill_no AND (s.branch_code = b.branch_code OR s.branch_code IS NULL)"
        Else
            statusJoinCondition = "LEFT OUTER JOIN dbo.pos_bill_status AS s ON b.bill_no = s.bill_no"
        End If
        sql.AppendLine("SELECT * FROM (")
        sql.AppendLine("SELECT DISTINCT")
        sql.AppendLine("       cm.CODE AS code,")
        ' sn and Choose are constant columns typed as int and bit, so every row has them with a
        ' zero value.
        sql.AppendLine("       CONVERT(int, 0) AS sn,")
        sql.AppendLine("       b.bill_no,")
        sql.AppendLine("       (SELECT TOP 1 t.book_ref FROM dbo.Transactions AS t WITH (NOLOCK) WHERE t.book_ref IS NOT NULL AND t.bill_no = b.bill_no AND t.branch_code = b.branch_code) AS book_ref,")
        sql.AppendLine("       b.stampdatetime,")
        sql.AppendLine("       CONVERT(bit, 0) AS Choose,")
        ' Net_Amt is the sum of PAYMENTGIVEN over 'CUS' payment rows with a NULL PAYTYPE. balance
        ' subtracts the CUST_TRAN_DETAILS total from that sum. For example, 10.000 owed with 4.000
        ' settled gives a balance of 6.000, and the paid filter later tests balance against zero.
        sql.AppendLine("       ISNULL((SELECT SUM(p.PAYMENTGIVEN) FROM dbo.pos_bill_payment AS p WITH (NOLOCK) WHERE p.BILL_NO = b.bill_no AND p.branch_code = b.branch_code AND p.PAYTYPE IS NULL AND p.PAYMODE = 'CUS'), 0) AS Net_Amt,")
        sql.AppendLine("       cm.NAME,")
        sql.AppendLine("       cm.MOBILE AS mobile,")
        sql.AppendLine("       b.branch_code,")
        sql.AppendLine("       b.net_amt AS BillNetAmt,")
        sql.AppendLine("       ISNULL((SELECT SUM(p.PAYMENTGIVEN) FROM dbo.pos_bill_payment AS p WITH (NOLOCK) WHERE p.BILL_NO = b.bill_no AND p.branch_code = b.branch_code AND p.PAYTYPE IS NULL AND p.PAYMODE = 'CUS'), 0) -")
        sql.AppendLine("       ISNULL((SELECT SUM(ctd.amt) FROM dbo.CUST_TRAN_DETAILS AS ctd WITH (NOLOCK) WHERE ctd.bill_no = b.bill_no AND ctd.branch_code = b.branch_code), 0) AS balance,")
        sql.AppendLine("       s.status,")
        sql.AppendLine("       s.ready_date,")
        sql.AppendLine("       s.deliverd_date,")
        sql.AppendLine("       ISNULL(s.init_sms, 0) AS init_sms,")
        sql.AppendLine("       ISNULL(s.ready_sms, 0) AS ready_sms,")
        sql.AppendLine("       ISNULL(s.deliverd_sms, 0) AS deliverd_sms,")
        ' A bill with no status row is reported as 'Submit'. The same CASE expression is repeated
        ' in the log join so that the latest attempt for the bill's current status is picked.
        sql.AppendLine("       CASE WHEN s.status IS NULL THEN 'Submit' ELSE s.status END AS notification_order_status_code,")
        ' Without the log table, typed NULL columns keep the result schema the same, so consumers
        ' always see channel_code, send_mode, notification_status and latest_attempt_date.
        If hasLogTable Then
            sql.AppendLine("       n.channel_code,")
            sql.AppendLine("       n.effective_mode AS send_mode,")
            sql.AppendLine("       n.send_status AS notification_status,")
            sql.AppendLine("       n.attempted_at AS latest_attempt_date")
        Else
            sql.AppendLine("       CAST(NULL AS varchar(30)) AS channel_code,")
            sql.AppendLine("       CAST(NULL AS varchar(20)) AS send_mode,")
            sql.AppendLine("       CAST(NULL AS varchar(30)) AS notification_status,")
            sql.AppendLine("       CAST(NULL AS datetime) AS latest_attempt_date")
        End If
        sql.AppendLine("  FROM dbo.Bill_Mast AS b WITH (NOLOCK)")
        sql.AppendLine(" INNER JOIN dbo.cust_master AS cm WITH (NOLOCK) ON b.Cust_Id = cm.CODE")
        ' The inner join on payments means a bill with no payment row never appears. Bills with
        ' several payment rows would repeat, which is why the select is DISTINCT.
        sql.AppendLine(" INNER JOIN dbo.pos_bill_payment AS p1 WITH (NOLOCK) ON b.bill_no = p1.BILL_NO AND b.branch_code = p1.branch_code")
        sql.AppendLine(" " & statusJoinCondition)
        ' The derived table keeps only the log row with the highest trn for each branch, bill and
        ' status. This gives one attempt row per bill, rather than one per attempt.
        If hasLogTable Then
            sql.AppendLine(" LEFT OUTER JOIN (")
            sql.AppendLine("       SELECT l1.*")
            sql.AppendLine("         FROM dbo.pos_order_notification_log AS l1 WITH (NOLOCK)")
            sql.AppendLine("        INNER JOIN (")
            sql.AppendLine("              SELECT branch_code, bill_no, status_code, MAX(trn) AS trn")
            sql.AppendLine("                FROM dbo.pos_order_notification_log WITH (NOLOCK)")
            sql.AppendLine("               WHERE context_code = @context_code")
            sql.AppendLine("               GROUP BY branch_code, bill_no, status_code")
            sql.AppendLine("        ) AS lm ON l1.branch_code = lm.branch_code AND l1.bill_no = lm.bill_no AND l1.status_code = lm.status_code AND l1.trn = lm.trn")
            sql.AppendLine("        WHERE l1.context_code = @context_code")
            sql.AppendLine(" ) AS n ON n.branch_code = b.branch_code AND n.bill_no = b.bill_no AND n.status_code = CASE WHEN s.status IS NULL THEN 'Submit' ELSE s.status END")
        End If
        ' The range is half-open, so passing midnight of the day after the end date includes that
        ' whole end day.
        sql.AppendLine(" WHERE p1.sales_Date >= @from_date")
        sql.AppendLine("   AND p1.sales_Date < @to_date")

        If SafeText(bookRef).Length > 0 Then
            sql.AppendLine("   AND EXISTS (SELECT 1 FROM dbo.Transactions AS tb WITH (NOLOCK) WHERE tb.bill_no = b.bill_no AND tb.branch_code = b.branch_code AND tb.book_ref = @book_ref)")
        End If
        ' A non-numeric bill number adds "1 = 0", which returns no bills instead of ignoring the
        ' filter. AddOptionalParameters only adds @bill_no when parsing succeeds, so the failing
        ' branch never references it.
        Dim billNoValue As Integer
        If SafeText(billNo).Length > 0 Then
            If Integer.TryParse(SafeText(billNo), billNoValue) Then
                sql.AppendLine("   AND b.bill_no = @bill_no")
            Else
                sql.AppendLine("   AND 1 = 0")
            End If
        End If
        If SafeText(customerId).Length > 0 Then
            sql.AppendLine("   AND b.Cust_Id = @customer_id")
        End If
        If SafeText(mobile).Length > 0 Then
            sql.AppendLine("   AND cm.MOBILE = @mobile")
        End If

        sql.AppendLine(") AS q")
        sql.AppendLine("WHERE 1 = 1")
        ' "New" or "New_Order" selects bills with no status row. Ready and Delivered compare with
        ' the parameter, and any other value adds no condition.
        Dim selectedStatus As String = NormalizeStatusFilter(statusFilter)
        If selectedStatus = "New_Order" Then
            sql.AppendLine("  AND q.status IS NULL")
        ElseIf HasSpecificStatusFilter(statusFilter) Then
            sql.AppendLine("  AND q.status = @status_filter")
        End If
        ' Paid means the computed balance is exactly zero, and nonpaid means it is any other
        ' value, negative included. Any other paidFilter value, or a blank one, adds no condition.
        Select Case SafeText(paidFilter).ToLowerInvariant()
            Case "paid"
                sql.AppendLine("  AND q.balance = 0")
            Case "nonpaid"
                sql.AppendLine("  AND q.balance <> 0")
        End Select
        ' ISNULL turns bills with no logged attempt into '', so they match no specific channel.
        ' The test repeats the "All" check made in AddOptionalParameters.
        If hasLogTable AndAlso SafeText(channelFilter).Length > 0 AndAlso Not SafeText(channelFilter).Equals("All", StringComparison.OrdinalIgnoreCase) Then
            sql.AppendLine("  AND ISNULL(q.channel_code, '') = @channel_code")
        End If
        ' The newest bills come first, with bill number breaking ties between bills stamped at the
        ' same time.
        sql.AppendLine("ORDER BY q.stampdatetime DESC, q.bill_no DESC;")
        sql.AppendLine("SELECT * FROM dbo.COMPANY_MASTER WITH (NOLOCK);")
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Computes per-customer balances in two levels. The inner level gives each bill's 'CUS'
    ''' payments with a NULL PAYTYPE minus everything recorded in CUST_TRAN_DETAILS for that bill.
    ''' The outer level sums the bills per customer as decimal(18,3). For example, bill A at 100 −
    ''' 60 and bill B at 50 − 0 give a customer balance of 90.
    ''' </summary>
    Private Shared Function BuildCustomerOutstandingBalanceSql(ByVal customerCodeCount As Integer) As String
        Dim parameters As New List(Of String)()
        For index As Integer = 0 To customerCodeCount - 1
            parameters.Add("@cust" & index.ToString(Globalization.CultureInfo.InvariantCulture))
        Next

        Dim sql As New Text.StringBuilder()
        sql.AppendLine("SELECT x.customer_code,")
        sql.AppendLine("       CAST(SUM(x.bill_balance) AS decimal(18, 3)) AS customer_balance")
        sql.AppendLine("  FROM (")
        sql.AppendLine("        SELECT b.Cust_Id AS customer_code,")
        sql.AppendLine("               p.BILL_NO,")
        sql.AppendLine("               p.branch_code,")
        sql.AppendLine("               ISNULL(SUM(p.PAYMENTGIVEN), 0) - ISNULL(paid.total_paid, 0) AS bill_balance")
        sql.AppendLine("          FROM dbo.pos_bill_payment AS p WITH (NOLOCK)")
        sql.AppendLine("         INNER JOIN dbo.Bill_Mast AS b WITH (NOLOCK)")
        sql.AppendLine("            ON p.BILL_NO = b.bill_no")
        sql.AppendLine("           AND p.branch_code = b.branch_code")
        ' CUST_TRAN_DETAILS is summed per bill before the join. Joining raw rows would repeat each
        ' payment row once per settlement row and inflate the PAYMENTGIVEN sum.
        sql.AppendLine("          LEFT OUTER JOIN (")
        sql.AppendLine("                SELECT bill_no, branch_code, SUM(amt) AS total_paid")
        sql.AppendLine("                  FROM dbo.CUST_TRAN_DETAILS WITH (NOLOCK)")
        sql.AppendLine("                 GROUP BY bill_no, branch_code")
        sql.AppendLine("          ) AS paid")
        sql.AppendLine("            ON paid.bill_no = p.BILL_NO")
        sql.AppendLine("           AND paid.branch_code = p.branch_code")
        sql.AppendLine("         WHERE p.PAYMODE = 'CUS'")
        sql.AppendLine("           AND p.PAYTYPE IS NULL")
        sql.AppendLine("           AND b.Cust_Id IN (" & String.Join(", ", parameters.ToArray()) & ")")
        ' paid.total_paid is in the GROUP BY because it is used outside an aggregate. It has one
        ' value per bill, so adding it does not split the groups.
        sql.AppendLine("         GROUP BY b.Cust_Id, p.BILL_NO, p.branch_code, paid.total_paid")
        sql.AppendLine("       ) AS x")
        sql.AppendLine(" GROUP BY x.customer_code;")
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Builds the line-item query for orderCount branch/bill pairs. The item name falls back
    ''' through three sources, and NULLIF turns empty text into NULL so that ISNULL moves to the
    ''' next source. The Arabic order is sm.ar_descr, then t.Unit_Name, then sm.name. The English
    ''' order is t.Unit_Name, then sm.name, then sm.ar_descr.
    ''' </summary>
    Private Shared Function BuildOrderLineDetailsSql(ByVal orderCount As Integer, ByVal isArabic As Boolean) As String
        Dim sql As New Text.StringBuilder()
        Dim itemNameExpression As String
        If isArabic Then
            itemNameExpression = "ISNULL(NULLIF(sm.ar_descr, N''), ISNULL(NULLIF(t.Unit_Name, N''), sm.name))"
        Else
            itemNameExpression = "ISNULL(NULLIF(t.Unit_Name, N''), ISNULL(NULLIF(sm.name, N''), sm.ar_descr))"
        End If

        sql.AppendLine("SELECT t.bill_no,")
        sql.AppendLine("       t.branch_code,")
        sql.AppendLine("       t.tranid,")
        sql.AppendLine("       t.item_code,")
        sql.AppendLine("       " & itemNameExpression & " AS item_name,")
        sql.AppendLine("       t.Qty AS qty,")
        sql.AppendLine("       t.Net_Price AS net_price")
        sql.AppendLine("  FROM dbo.Transactions AS t WITH (NOLOCK)")
        sql.AppendLine("  LEFT OUTER JOIN dbo.SC_MAST AS sm WITH (NOLOCK)")
        sql.AppendLine("    ON sm.code = t.item_code")
        ' Only rows whose sub_tranid is NULL or 0 are read, so rows carrying a sub-transaction id
        ' are not listed or counted.
        sql.AppendLine(" WHERE ISNULL(t.sub_tranid, 0) = 0")
        sql.AppendLine("   AND (")
        ' Each order adds one OR term. For two orders the text is "(t.bill_no = @bill0 AND
        ' ISNULL(t.branch_code, '') = @branch0) OR (t.bill_no = @bill1 AND ISNULL(t.branch_code,
        ' '') = @branch1)". The count must equal the number of parameter pairs the caller adds.
        For index As Integer = 0 To orderCount - 1
            If index > 0 Then sql.AppendLine("        OR")
            sql.Append("        (t.bill_no = @bill")
            sql.Append(index.ToString(Globalization.CultureInfo.InvariantCulture))
            sql.Append(" AND ISNULL(t.branch_code, '') = @branch")
            sql.Append(index.ToString(Globalization.CultureInfo.InvariantCulture))
            sql.AppendLine(")")
        Next
        sql.AppendLine("       )")
        ' Rows for each order arrive together and in tranid order, so the five-line cap keeps the
        ' earliest lines.
        sql.AppendLine(" ORDER BY t.branch_code, t.bill_no, t.tranid;")
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Builds the payment query for orderCount branch/bill pairs, with the same OR pattern as the
    ''' line-item query. The payment name is chosen by PAYMODETYPE: 'C' takes the Curr_Master name,
    ''' 'O' takes the payment_method name, and a PAYMODE of 'CN' becomes 'Credit Note'. Any blank
    ''' result falls back to PAYMODE and then to 'Payment'.
    ''' </summary>
    Private Shared Function BuildOrderPaymentDetailsSql(ByVal orderCount As Integer) As String
        Dim sql As New Text.StringBuilder()
        sql.AppendLine("SELECT p.BILL_NO AS bill_no,")
        sql.AppendLine("       p.branch_code,")
        sql.AppendLine("       p.trn,")
        sql.AppendLine("       ISNULL(NULLIF(CASE")
        sql.AppendLine("           WHEN ISNULL(p.PAYMODETYPE, '') = 'C' THEN cm.[Name]")
        sql.AppendLine("           WHEN ISNULL(p.PAYMODETYPE, '') = 'O' THEN pm.[Name]")
        sql.AppendLine("           WHEN ISNULL(p.PAYMODE, '') = 'CN' THEN N'Credit Note'")
        sql.AppendLine("           ELSE NULL")
        sql.AppendLine("       END, N''), ISNULL(NULLIF(p.PAYMODE, N''), N'Payment')) AS payment_name,")
        sql.AppendLine("       p.PAYMODE AS paymode,")
        sql.AppendLine("       ISNULL(p.PAYMENTGIVEN, 0) AS payment_amount,")
        sql.AppendLine("       ISNULL(p.PAYamt, 0) AS local_amount")
        sql.AppendLine("  FROM dbo.pos_bill_payment AS p WITH (NOLOCK)")
        sql.AppendLine("  LEFT OUTER JOIN dbo.Curr_Master AS cm WITH (NOLOCK)")
        sql.AppendLine("    ON cm.code = p.PAYMODE")
        sql.AppendLine("   AND ISNULL(p.PAYMODETYPE, '') = 'C'")
        sql.AppendLine("  LEFT OUTER JOIN dbo.payment_method AS pm WITH (NOLOCK)")
        sql.AppendLine("    ON pm.Code = p.PAYMODE")
        sql.AppendLine("   AND ISNULL(p.PAYMODETYPE, '') = 'O'")
        ' Rows with PAYTYPE 'Collect Credit Customer' are excluded. ISNULL keeps rows whose
        ' PAYTYPE is NULL, which a plain <> comparison would drop.
        sql.AppendLine(" WHERE ISNULL(p.PAYTYPE, '') <> 'Collect Credit Customer'")
        sql.AppendLine("   AND (")
        For index As Integer = 0 To orderCount - 1
            If index > 0 Then sql.AppendLine("        OR")
            sql.Append("        (p.BILL_NO = @bill")
            sql.Append(index.ToString(Globalization.CultureInfo.InvariantCulture))
            sql.Append(" AND ISNULL(p.branch_code, '') = @branch")
            sql.Append(index.ToString(Globalization.CultureInfo.InvariantCulture))
            sql.AppendLine(")")
        Next
        sql.AppendLine("       )")
        ' Ordering by trn keeps each order's payments in entry order, so the five-row cap shows
        ' the first ones.
        sql.AppendLine(" ORDER BY p.branch_code, p.BILL_NO, p.trn;")
        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Trims the codes, drops blanks, and removes duplicates without regard to case, keeping the
    ''' first spelling seen. Input order is otherwise kept, which fixes how the codes fall into the
    ''' 500-code batches.
    ''' </summary>
    Private Shared Function NormalizeCustomerCodes(ByVal customerCodes As IEnumerable(Of String)) As List(Of String)
        Dim result As New List(Of String)()
        Dim seen As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        If customerCodes Is Nothing Then Return result

        For Each customerCode As String In customerCodes
            Dim cleanCode As String = SafeText(customerCode)
            If cleanCode.Length = 0 OrElse seen.ContainsKey(cleanCode) Then Continue For
            seen.Add(cleanCode, True)
            result.Add(cleanCode)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Turns orders into unique branch/bill requests. Null orders and bill numbers of zero or less
    ''' are skipped, and duplicates are detected by OrderLineDetailsKey, so "br1"/5 and "BR1"/5 are
    ''' queried once.
    ''' </summary>
    Private Shared Function NormalizeOrderLineRequests(ByVal orders As IEnumerable(Of PosOrderNotificationOrder)) As List(Of OrderLineDetailRequest)
        Dim result As New List(Of OrderLineDetailRequest)()
        Dim seen As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
        If orders Is Nothing Then Return result

        For Each order As PosOrderNotificationOrder In orders
            If order Is Nothing OrElse order.BillNo <= 0 Then Continue For
            Dim key As String = OrderLineDetailsKey(order)
            If key.Length = 0 OrElse seen.ContainsKey(key) Then Continue For
            seen.Add(key, True)
            result.Add(New OrderLineDetailRequest() With {
                .BillNo = order.BillNo,
                .BranchCode = SafeText(order.BranchCode)
            })
        Next

        Return result
    End Function

    ''' <summary>
    ''' Adds a parameter for each optional filter under the same condition that makes
    ''' BuildStatusScreenSql reference it. The channel parameter is added even when the SQL has no
    ''' channel clause, and an unused parameter is harmless to SQL Server.
    ''' </summary>
    Private Shared Sub AddOptionalParameters(ByVal cmd As SqlClient.SqlCommand,
                                             ByVal bookRef As String, ByVal billNo As String,
                                             ByVal customerId As String, ByVal mobile As String,
                                             ByVal channelFilter As String)
        If SafeText(bookRef).Length > 0 Then cmd.Parameters.Add("@book_ref", SqlDbType.VarChar, 100).Value = SafeText(bookRef)
        Dim billNoValue As Integer
        ' Integer.TryParse on the trimmed text fails for "", so a blank bill filter adds nothing,
        ' and a non-numeric one adds nothing either, matching the "1 = 0" branch in the SQL.
        If Integer.TryParse(SafeText(billNo), billNoValue) Then
            cmd.Parameters.Add("@bill_no", SqlDbType.Int).Value = billNoValue
        End If
        If SafeText(customerId).Length > 0 Then cmd.Parameters.Add("@customer_id", SqlDbType.VarChar, 50).Value = SafeText(customerId)
        If SafeText(mobile).Length > 0 Then cmd.Parameters.Add("@mobile", SqlDbType.VarChar, 50).Value = SafeText(mobile)
        If SafeText(channelFilter).Length > 0 AndAlso Not SafeText(channelFilter).Equals("All", StringComparison.OrdinalIgnoreCase) Then
            cmd.Parameters.Add("@channel_code", SqlDbType.VarChar, 30).Value = SafeText(channelFilter)
        End If
    End Sub

    ''' <summary>
    ''' Returns the status-update batch with the date and user columns chosen by status. "Ready"
    ''' selects ready_date and ready_user, and anything else selects the deliverd columns.
    ''' UpdateOrderStatus only ever passes Ready or Delivered.
    ''' </summary>
    Private Shared Function BuildUpdateStatusSql(ByVal statusCode As String, ByVal hasBranchCode As Boolean) As String
        Dim dateColumn As String = If(statusCode = "Ready", "ready_date", "deliverd_date")
        Dim userColumn As String = If(statusCode = "Ready", "ready_user", "deliverd_user")

        ' The branch-aware batch runs three steps in order. First it claims any NULL-branch row
        ' for this bill by setting its branch, then it inserts a 'New' row if none matches yet,
        ' and finally it updates that single row. Without the first step, an older NULL-branch row
        ' and a newly inserted branch row could both exist for one bill.
        If hasBranchCode Then
            Dim sql As String =
<![CDATA[
DECLARE @gettm datetime;
SET @gettm = GETDATE();

IF EXISTS (SELECT 1 FROM dbo.pos_bill_status WHERE bill_no = @bill_no AND branch_code IS NULL)
BEGIN
    UPDATE dbo.pos_bill_status
       SET branch_code = @branch_code
     WHERE bill_no = @bill_no
       AND branch_code IS NULL;
END

IF NOT EXISTS (SELECT 1 FROM dbo.pos_bill_status WHERE bill_no = @bill_no AND (branch_code = @branch_code OR (branch_code IS NULL AND @branch_code IS NULL)))
BEGIN
    INSERT INTO dbo.pos_bill_status (bill_no, branch_code, status)
    VALUES (@bill_no, @branch_code, 'New');
END

UPDATE dbo.pos_bill_status
   SET status = @status,
       __DATE_COLUMN__ = @gettm,
       __USER_COLUMN__ = @user_id
 WHERE bill_no = @bill_no
   AND (branch_code = @branch_code OR (branch_code IS NULL AND @branch_code IS NULL));]]>.Value
            ' The placeholders are replaced only with the fixed column names chosen above, and the
            ' remaining values are bound as parameters.
            Return sql.Replace("__DATE_COLUMN__", dateColumn).Replace("__USER_COLUMN__", userColumn)
        Else
            ' Without a branch column, the row is identified by bill_no alone: it is inserted as
            ' 'New' when absent and then updated.
            Dim fallbackSql As String =
<![CDATA[
DECLARE @gettm datetime;
SET @gettm = GETDATE();

IF NOT EXISTS (SELECT 1 FROM dbo.pos_bill_status WHERE bill_no = @bill_no)
BEGIN
    INSERT INTO dbo.pos_bill_status (bill_no, status)
    VALUES (@bill_no, 'New');
END

UPDATE dbo.pos_bill_status
   SET status = @status,
       __DATE_COLUMN__ = @gettm,
       __USER_COLUMN__ = @user_id
 WHERE bill_no = @bill_no;]]>.Value
            Return fallbackSql.Replace("__DATE_COLUMN__", dateColumn).Replace("__USER_COLUMN__", userColumn)
        End If
    End Function

    ''' <summary>
    ''' OBJECT_ID resolves the schema-qualified name in the current database, and type 'U' restricts
    ''' the match to user tables. A view with the same name counts as missing.
    ''' </summary>
    Private Shared Function TableExists(ByVal con As SqlClient.SqlConnection, ByVal tableName As String) As Boolean
        Using cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM sys.objects WHERE object_id = OBJECT_ID(@table_name) AND type = 'U';", con)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' An unknown table makes OBJECT_ID return NULL, which matches no sys.columns row, so the
    ''' result is False rather than an error.
    ''' </summary>
    Private Shared Function ColumnExists(ByVal con As SqlClient.SqlConnection, ByVal tableName As String, ByVal columnName As String) As Boolean
        Using cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM sys.columns WHERE object_id = OBJECT_ID(@table_name) AND name = @column_name;", con)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>
    ''' Accepts "sms" and three spellings for the HTTP endpoint, ignoring case. Blank or any other
    ''' text, "WhatsApp" included, maps to WhatsApp.
    ''' </summary>
    Private Shared Function ParseChannel(ByVal value As String) As MessageChannel
        Select Case SafeText(value).ToLowerInvariant()
            Case "sms" : Return MessageChannel.Sms
            Case "metahttpendpoint", "meta", "metaendpoint" : Return MessageChannel.MetaHttpEndPoint
            Case Else : Return MessageChannel.WhatsApp
        End Select
    End Function

    ''' <summary>
    ''' Only "Auto", ignoring case, enables automatic sending. Blank, unknown or NULL values all
    ''' mean Manual.
    ''' </summary>
    Private Shared Function ParseSendMode(ByVal value As String) As MessageSendMode
        If SafeText(value).Equals("Auto", StringComparison.OrdinalIgnoreCase) Then Return MessageSendMode.Auto
        Return MessageSendMode.Manual
    End Function

    ''' <summary>
    ''' Reduces a screen filter to "New_Order", "Ready", "Delivered" or "All". Blank, "All",
    ''' "Submit" and any unrecognised text all mean "All", so an unknown filter shows every status
    ''' instead of nothing.
    ''' </summary>
    Private Shared Function NormalizeStatusFilter(ByVal value As String) As String
        Dim status As String = SafeText(value)
        If status.Length = 0 Then Return "All"
        If status.Equals("New", StringComparison.OrdinalIgnoreCase) OrElse
           status.Equals("New_Order", StringComparison.OrdinalIgnoreCase) Then Return "New_Order"
        If status.Equals("Ready", StringComparison.OrdinalIgnoreCase) Then Return "Ready"
        If status.Equals("Delivered", StringComparison.OrdinalIgnoreCase) OrElse
           status.Equals("Deliverd", StringComparison.OrdinalIgnoreCase) Then Return "Delivered"
        Return "All"
    End Function

    Private Shared Function HasSpecificStatusFilter(ByVal value As String) As Boolean
        Dim status As String = NormalizeStatusFilter(value)
        Return status = "Ready" OrElse status = "Delivered"
    End Function

    ''' <summary>
    ''' Maps a status to its flag column in pos_bill_status. Aliases are normalised first, so "New"
    ''' gives init_sms, and any other status gives "", which makes UpdateLegacySmsFlag return early.
    ''' </summary>
    Private Shared Function LegacySmsFlagColumn(ByVal statusCode As String) As String
        Dim status As String = NormalizeStatusCode(statusCode)
        If status = "Submit" Then Return "init_sms"
        If status = "Ready" Then Return "ready_sms"
        If status = "Delivered" Then Return "deliverd_sms"
        Return String.Empty
    End Function

    ''' <summary>
    ''' Null and DBNull become "", and anything else is converted with Convert.ToString and trimmed.
    ''' Every reader and parameter helper in the class goes through it, so values are never Nothing
    ''' after this call.
    ''' </summary>
    Private Shared Function SafeText(ByVal value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Real Boolean values pass straight through. Text is true only for "1", "true" or "yes",
    ''' ignoring case, so "2" or "Y" read as False. Null, DBNull, blank text and conversion failures
    ''' return the default.
    ''' </summary>
    Private Shared Function SafeBoolean(ByVal value As Object, Optional ByVal defaultValue As Boolean = False) As Boolean
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
            If TypeOf value Is Boolean Then Return CBool(value)
            Dim text As String = Convert.ToString(value).Trim()
            If text.Length = 0 Then Return defaultValue
            Return text = "1" OrElse text.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("yes", StringComparison.OrdinalIgnoreCase)
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Tries an invariant-culture conversion first, then a parse with the current culture, then an
    ''' invariant parse, and finally returns 0. Null and DBNull give 0 without trying.
    ''' </summary>
    Private Shared Function SafeDecimal(ByVal value As Object) As Decimal
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
        Try
            Return Convert.ToDecimal(value, Globalization.CultureInfo.InvariantCulture)
        Catch
            Dim parsed As Decimal
            If Decimal.TryParse(Convert.ToString(value, Globalization.CultureInfo.CurrentCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, parsed) Then
                Return parsed
            End If
            If Decimal.TryParse(Convert.ToString(value, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, parsed) Then
                Return parsed
            End If
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Null and DBNull give 0. Values that Convert.ToInt32 rejects are retried with
    ''' Integer.TryParse, and anything still unreadable becomes 0.
    ''' </summary>
    Private Shared Function SafeInteger(ByVal value As Object) As Integer
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
            Return Convert.ToInt32(value, Globalization.CultureInfo.InvariantCulture)
        Catch
            Dim parsed As Integer
            If Integer.TryParse(Convert.ToString(value), parsed) Then Return parsed
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Uses the "N" format with Code.Default_Currency_Decimal decimals, which adds thousands
    ''' separators. With 3 decimals, 1234.5 becomes "1,234.500". If building that format throws, the
    ''' amount falls back to at most three decimals with no grouping.
    ''' </summary>
    Private Shared Function FormatAmount(ByVal value As Decimal) As String
        Try
            Return value.ToString("N" & Code.Default_Currency_Decimal.ToString(Globalization.CultureInfo.InvariantCulture), Globalization.CultureInfo.InvariantCulture)
        Catch
            Return value.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
        End Try
    End Function

    ''' <summary>
    ''' Up to three decimals, with trailing zeros dropped. For example, 2.500 becomes "2.5" and
    ''' 3.000 becomes "3".
    ''' </summary>
    Private Shared Function FormatQuantity(ByVal value As Decimal) As String
        Return value.ToString("0.###", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Appends one trimmed line when the block stays within MaxLineDetailChars, and reports whether
    ''' it did. The first line gets no separator. For example, with 880 characters present, a
    ''' 25-character line plus a two-character NewLine would reach 907 and is rejected. Blank text
    ''' returns True without appending anything.
    ''' </summary>
    Private Shared Function AppendLineDetail(ByVal lines As Text.StringBuilder, ByVal lineText As String) As Boolean
        If lines Is Nothing Then Return False
        Dim cleanLine As String = SafeText(lineText)
        If cleanLine.Length = 0 Then Return True

        Dim separator As String = If(lines.Length = 0, String.Empty, Environment.NewLine)
        If lines.Length + separator.Length + cleanLine.Length > MaxLineDetailChars Then Return False

        lines.Append(separator)
        lines.Append(cleanLine)
        Return True
    End Function

    ''' <summary>
    ''' Same rules as AppendLineDetail, checked against MaxPaymentDetailChars. A rejected line
    ''' leaves the builder unchanged, so the caller may still fit a shorter one.
    ''' </summary>
    Private Shared Function AppendPaymentDetail(ByVal lines As Text.StringBuilder, ByVal lineText As String) As Boolean
        If lines Is Nothing Then Return False
        Dim cleanLine As String = SafeText(lineText)
        If cleanLine.Length = 0 Then Return True

        Dim separator As String = If(lines.Length = 0, String.Empty, Environment.NewLine)
        If lines.Length + separator.Length + cleanLine.Length > MaxPaymentDetailChars Then Return False

        lines.Append(separator)
        lines.Append(cleanLine)
        Return True
    End Function

    ''' <summary>
    ''' Trims text for binding and sends blank text as DBNull, so optional columns hold NULL rather
    ''' than empty strings.
    ''' </summary>
    Private Shared Function DbText(ByVal value As String) As Object
        Dim text As String = SafeText(value)
        If text.Length = 0 Then Return DBNull.Value
        Return text
    End Function

    ''' <summary>
    ''' Trims first, then cuts to maxLength characters. For example, a 1,200-character provider
    ''' response keeps its first 1,000 characters. Null becomes "".
    ''' </summary>
    Private Shared Function SafeMaxLength(ByVal value As String, ByVal maxLength As Integer) As String
        Dim text As String = SafeText(value)
        If text.Length > maxLength Then Return text.Substring(0, maxLength)
        Return text
    End Function

    Private Class OrderLineDetailRequest
        Public Property BillNo As Integer
        Public Property BranchCode As String
    End Class

End Class
End Namespace
