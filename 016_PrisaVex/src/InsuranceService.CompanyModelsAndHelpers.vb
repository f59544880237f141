' Holds the insurance service's company, usage and patient-insurance data classes, along with
' shared SQL helpers for the claim and master-data code. The helpers recompute claim header totals
' from detail rows, bind claim parameters, upsert an insurance customer, check the schema for
' tables and columns, and coerce loosely typed database values. Every database helper takes the
' caller's connection and transaction, so its reads and writes join the caller's unit of work.
' EnsureInsuranceCustomer finds a customer code in three steps and then upserts, and
' CountReferencesIfColumnExists checks the table and column before it builds any SQL.
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public NotInheritable Class InsuranceService

#Region "  DTOs"

    ''' <summary>
    ''' Insurance company master data. A new instance starts active with a 30-day default claim due
    ''' period, and every other value is zero, False or Nothing until set.
    ''' </summary>
    Public Class InsuranceCompanyInfo
        Public Property InsuranceCompanyId As Integer
        Public Property EnglishName As String
        Public Property ArabicName As String
        Public Property CustomerCode As String
        Public Property AccountRef As String
        Public Property AccountName As String
        Public Property IsActive As Boolean = True
        Public Property DefaultClaimDueDays As Integer = 30
        Public Property DefaultDeductAmount As Decimal
        Public Property DefaultDeductPercentage As Decimal
        Public Property RequireMemberNo As Boolean
        Public Property RequirePolicyNo As Boolean
        Public Property WriteOffAccountRef As String
    End Class

    ''' <summary>
    ''' Reference counts that decide whether an insurance company can be deleted. IsInUse is true
    ''' when the sum of the three counts is above zero.
    ''' </summary>
    Public Class InsuranceCompanyUsageInfo
        Public Property PatientCount As Integer
        Public Property AppointmentCount As Integer
        Public Property InvoiceInsuranceCount As Integer

        Public ReadOnly Property TotalReferences As Integer
            Get
                Return PatientCount + AppointmentCount + InvoiceInsuranceCount
            End Get
        End Property

        Public ReadOnly Property IsInUse As Boolean
            Get
                Return TotalReferences > 0
            End Get
        End Property

        ''' <summary>
        ''' Builds the text from the positive counts only, in a fixed order: patient, appointment,
        ''' invoice. For example, PatientCount 2 and InvoiceInsuranceCount 1 give "...used by 2
        ''' patient record(s), 1 invoice insurance record(s). Remove or reassign those references
        ''' first." When no count is positive it returns an empty string.
        ''' </summary>
        Public Function ToBlockedMessage() As String
            Dim parts As New List(Of String)

            If PatientCount > 0 Then
                parts.Add(PatientCount.ToString() & " patient record(s)")
            End If

            If AppointmentCount > 0 Then
                parts.Add(AppointmentCount.ToString() & " appointment record(s)")
            End If

            If InvoiceInsuranceCount > 0 Then
                parts.Add(InvoiceInsuranceCount.ToString() & " invoice insurance record(s)")
            End If

            If parts.Count = 0 Then
                Return String.Empty
            End If

            Return "Cannot delete this insurance company because it is used by " &
                   String.Join(", ", parts.ToArray()) &
                   ". Remove or reassign those references first."
        End Function
    End Class


    Partial Public Class PatientInsuranceInfo
        ''' <summary>
        ''' Carries two customer codes: CustomerCode for the patient and InsuranceCustomerCode for
        ''' the insurer, plus the insurer's names and account.
        ''' </summary>
        Public Property CustomerCode As String
        Public Property InsuranceCompanyId As Integer
        Public Property InsuranceCustomerCode As String
        Public Property InsuranceCompanyEnglishName As String
        Public Property InsuranceCompanyArabicName As String
        Public Property InsuranceAccountRef As String
    End Class

#End Region

#Region "  Claim Save API"

    ''' <summary>
    ''' Recomputes the header totals from the claim's detail rows inside the caller's transaction.
    ''' The rejected total adds write-offs to rejections. For example, details with rejected 10 and
    ''' writeoff 5, and rejected 0 and writeoff 2, give total_rejected_amt 17. A claim with no
    ''' detail rows yields no joined row, so its header keeps its old totals. An id of zero or less
    ''' returns without running a query.
    ''' </summary>
    Private Shared Sub RefreshClaimHeaderTotals(claimId As Integer, con As SqlConnection, trn As SqlTransaction)
        If Not (claimId > 0) Then Return

        Using cmd As New SqlCommand(
            "UPDATE h" & vbCrLf &
            " SET invoice_count = x.invoice_count," & vbCrLf &
            "     total_claim_amt = x.total_claim_amt," & vbCrLf &
            "     total_accepted_amt = x.total_accepted_amt," & vbCrLf &
            "     total_rejected_amt = x.total_rejected_amt," & vbCrLf &
            "     total_paid_amt = x.total_paid_amt," & vbCrLf &
            "     balance_amt = x.balance_amt," & vbCrLf &
            "     modified_date = GETDATE()" & vbCrLf &
            " FROM dbo.cl_insurance_claim_header h" & vbCrLf &
            " INNER JOIN" & vbCrLf &
            " (" & vbCrLf &
            "     SELECT claim_id," & vbCrLf &
            "            COUNT(1) AS invoice_count," & vbCrLf &
            "            SUM(ISNULL(insurance_amt,0)) AS total_claim_amt," & vbCrLf &
            "            SUM(ISNULL(accepted_amt,0)) AS total_accepted_amt," & vbCrLf &
            "            SUM(ISNULL(rejected_amt,0) + ISNULL(writeoff_amt,0)) AS total_rejected_amt," & vbCrLf &
            "            SUM(ISNULL(paid_amt,0)) AS total_paid_amt," & vbCrLf &
            "            SUM(ISNULL(balance_amt,0)) AS balance_amt" & vbCrLf &
            "     FROM dbo.cl_insurance_claim_detail" & vbCrLf &
            "     WHERE claim_id = @claim_id" & vbCrLf &
            "     GROUP BY claim_id" & vbCrLf &
            " ) x ON x.claim_id = h.claim_id" & vbCrLf &
            " WHERE h.claim_id = @claim_id;",
            con, trn)
            cmd.CommandType = CommandType.Text
            ' A timeout of zero makes ADO.NET wait without limit, here and in the other helpers.
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@claim_id", SqlDbType.Int).Value = claimId
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Binds the parameter set shared by the claim insert and update statements. Text lengths are
    ''' fixed here, and every amount goes through AddDecimalParameter, so all of them are typed
    ''' decimal(18,3).
    ''' </summary>
    Private Shared Sub AddCommonClaimParameters(cmd As SqlCommand, input As ClaimInput)
        cmd.Parameters.Add("@source_doc_type", SqlDbType.VarChar, 20).Value = input.SourceDocType
        cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = input.DocRef
        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = input.BranchCode
        cmd.Parameters.Add("@invoice_date", SqlDbType.DateTime).Value = input.InvoiceDate
        ' Removes the time part of the due date and sends DBNull when there is none. CObj gives
        ' both branches of If the type Object, so DBNull can be the other result.
        cmd.Parameters.Add("@due_date", SqlDbType.DateTime).Value = If(input.DueDate.HasValue, CObj(input.DueDate.Value.Date), DBNull.Value)
        cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = input.InsuranceCompanyId
        cmd.Parameters.Add("@insurance_cust_code", SqlDbType.VarChar, 50).Value = input.InsuranceCustomerCode
        cmd.Parameters.Add("@patient_cust_code", SqlDbType.VarChar, 50).Value = input.PatientCustomerCode
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = input.AccountRef
        AddDecimalParameter(cmd, "@total_invoice_amt", input.TotalInvoiceAmount)
        AddDecimalParameter(cmd, "@insurance_amt", input.InsuranceAmount)
        AddDecimalParameter(cmd, "@patient_amt", input.PatientAmount)
        AddDecimalParameter(cmd, "@deduct_amt", input.DeductAmount)
        AddDecimalParameter(cmd, "@deduct_perc", input.DeductPercentage)
        cmd.Parameters.Add("@member_no", SqlDbType.VarChar, 80).Value = input.MemberNo
        cmd.Parameters.Add("@policy_no", SqlDbType.VarChar, 80).Value = input.PolicyNo
        cmd.Parameters.Add("@approval_ref", SqlDbType.VarChar, 80).Value = input.ApprovalReference
        cmd.Parameters.Add("@claim_status", SqlDbType.VarChar, 30).Value = input.Status
        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = input.UserId
    End Sub

    ''' <summary>
    ''' When a parameter of that name already exists, only its value is replaced and its type stays;
    ''' Nothing and DBNull both become DBNull. Otherwise the type comes from the value: Decimal uses
    ''' decimal(18,3), Date uses DateTime, and any other value, or a null, is bound as NVarChar.
    ''' </summary>
    Private Shared Sub AddObjectParameter(cmd As SqlCommand, name As String, value As Object)
        If cmd.Parameters.Contains(name) Then
            cmd.Parameters(name).Value = If(Not (value IsNot Nothing AndAlso value IsNot DBNull.Value), DBNull.Value, value)
        Else
            If value Is Nothing OrElse value Is DBNull.Value Then
                cmd.Parameters.Add(name, SqlDbType.NVarChar).Value = DBNull.Value
            ElseIf TypeOf value Is Decimal Then
                AddDecimalParameter(cmd, name, DirectCast(value, Decimal))
            ElseIf TypeOf value Is DateTime OrElse TypeOf value Is Date Then
                cmd.Parameters.Add(name, SqlDbType.DateTime).Value = value
            Else
                cmd.Parameters.Add(name, SqlDbType.NVarChar).Value = value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reuses a parameter that already exists instead of adding a second one with the same name.
    ''' Each call sets the type, precision 18 and scale 3 again, so an earlier type on that
    ''' parameter is replaced.
    ''' </summary>
    Private Shared Sub AddDecimalParameter(cmd As SqlCommand, name As String, value As Decimal)
        Dim param As SqlParameter
        If cmd.Parameters.Contains(name) Then
            param = cmd.Parameters(name)
            param.SqlDbType = SqlDbType.Decimal
        Else
            param = cmd.Parameters.Add(name, SqlDbType.Decimal)
        End If
        param.Precision = 18
        param.Scale = 3
        param.Value = value
    End Sub

#End Region

#Region "  Master Data"

    ''' <summary>
    ''' Returns an empty string for an id of zero or less, for a missing company row (the scalar
    ''' result is Nothing), and for a null cust_code (ISNULL turns it into ''). The result is
    ''' trimmed by SafeText.
    ''' </summary>
    Private Shared Function GetExistingInsuranceCustomerCode(con As SqlConnection, trn As SqlTransaction, insuranceCompanyId As Integer) As String
        If Not (insuranceCompanyId > 0) Then Return String.Empty

        Using cmd As New SqlCommand("SELECT TOP 1 ISNULL(cust_code,'') FROM cl_insurance_company_master WHERE ins_com_id = @ins_com_id;", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = insuranceCompanyId
            Return SafeText(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Picks the customer code in this order: the code passed in, then an INSURANCE customer that
    ''' already uses the account, then a newly generated "CUST" code. It then upserts cust_master
    ''' with that code. The name is the English name, or the Arabic name when the English one is
    ''' blank. A blank name or account throws before any lookup runs.
    ''' </summary>
    Private Shared Function EnsureInsuranceCustomer(currentCustomerCode As String, englishName As String, arabicName As String, accountRef As String, con As SqlConnection, trn As SqlTransaction) As String
        Dim customerCode As String = SafeText(currentCustomerCode)
        Dim customerName As String = If(String.IsNullOrWhiteSpace(englishName), arabicName, englishName)

        If String.IsNullOrWhiteSpace(customerName) Then Throw New ApplicationException("Insurance customer name is required.")
        If String.IsNullOrWhiteSpace(accountRef) Then Throw New ApplicationException("Insurance customer account is required.")

        If String.IsNullOrWhiteSpace(customerCode) Then customerCode = FindInsuranceCustomerByAccount(con, trn, accountRef)

        If String.IsNullOrWhiteSpace(customerCode) Then
            ' Auto_Generate gets an empty command bound to the same connection and transaction.
            Using codeCmd As New SqlCommand(String.Empty, con, trn)
                customerCode = Code.Auto_Generate(codeCmd, "CUST")
            End Using
        End If

        If String.IsNullOrWhiteSpace(customerCode) Then Throw New ApplicationException("Unable to generate insurance customer code.")

        ' UPDLOCK with HOLDLOCK keeps the checked key locked until the transaction ends. Without
        ' them, two callers could both find the code missing and both insert it. The update branch
        ' overwrites names, currency, type and account and clears limitation_block. The insert
        ' adds placeholder values ('Unknown' mobile, zero credit limit). Last, every acc_master
        ' row with the same acc_ref is renamed to the customer name.
        Using cmd As New SqlCommand(
            "SET NOCOUNT ON;" & vbCrLf &
            "IF EXISTS (SELECT 1 FROM cust_master WITH (UPDLOCK, HOLDLOCK) WHERE CODE = @code)" & vbCrLf &
            "BEGIN" & vbCrLf &
            "    UPDATE cust_master" & vbCrLf &
            "    SET NAME = @name," & vbCrLf &
            "        AR_NAME = @ar_name," & vbCrLf &
            "        CON_NAME = @name," & vbCrLf &
            "        CURR = @curr," & vbCrLf &
            "        cust_type = 'INSURANCE'," & vbCrLf &
            "        acc_ref = @acc_ref," & vbCrLf &
            "        limitation_block = 0," & vbCrLf &
            "        modifiy_date = GETDATE()" & vbCrLf &
            "    WHERE CODE = @code;" & vbCrLf &
            "END" & vbCrLf &
            "ELSE" & vbCrLf &
            "BEGIN" & vbCrLf &
            "    INSERT INTO cust_master" & vbCrLf &
            "        (CODE, NAME, AR_NAME, CON_NAME, MOBILE, CURR, usr, role, company, create_Date, cust_type, acc_ref, limitation_block, crlimit, modifiy_date)" & vbCrLf &
            "    VALUES" & vbCrLf &
            "        (@code, @name, @ar_name, @name, 'Unknown', @curr, @usr, '', '01', GETDATE(), 'INSURANCE', @acc_ref, 0, 0, GETDATE());" & vbCrLf &
            "END;" & vbCrLf &
            vbCrLf &
            "UPDATE acc_master" & vbCrLf &
            "SET acc_name = @name" & vbCrLf &
            "WHERE acc_ref = @acc_ref;",
            con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = customerCode
            cmd.Parameters.Add("@name", SqlDbType.NVarChar).Value = customerName
            Dim arNameParam As SqlParameter = cmd.Parameters.Add("@ar_name", SqlDbType.NVarChar)
            ' A blank Arabic name is sent as NULL, so the update branch also clears an Arabic name
            ' that is already stored.
            arNameParam.Value = If(Not String.IsNullOrWhiteSpace(arabicName), CObj(arabicName), DBNull.Value)
            ' An empty default currency is stored as an empty string, not NULL.
            cmd.Parameters.Add("@curr", SqlDbType.VarChar, 50).Value = If(String.IsNullOrWhiteSpace(Code.Default_Currency_Code), String.Empty, Code.Default_Currency_Code)
            cmd.Parameters.Add("@usr", SqlDbType.VarChar, 50).Value = SafeText(Code.usr_id)
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accountRef
            cmd.ExecuteNonQuery()
        End Using

        Return customerCode
    End Function

    ''' <summary>
    ''' Matches only customers of type INSURANCE on the normalized account. When several share the
    ''' account, ORDER BY picks the lowest CODE, so the result is repeatable. A blank or "0" account
    ''' returns empty without a query.
    ''' </summary>
    Private Shared Function FindInsuranceCustomerByAccount(con As SqlConnection, trn As SqlTransaction, accountRef As String) As String
        accountRef = NormalizeOptionalAccountRef(accountRef)
        If String.IsNullOrWhiteSpace(accountRef) Then Return String.Empty

        Using cmd As New SqlCommand(
            "SELECT TOP 1 CODE" & vbCrLf &
            " FROM cust_master" & vbCrLf &
            " WHERE acc_ref = @acc_ref" & vbCrLf &
            "   AND ISNULL(cust_type,'') = 'INSURANCE'" & vbCrLf &
            " ORDER BY CODE;",
            con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accountRef
            Return SafeText(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Both arguments are ByRef. When no connection is passed, one is taken from Code.GetConnection
    ''' and ownsCon is set to True, telling the caller it must close it. A connection passed in is
    ''' not opened here: if it is not already open, the method throws.
    ''' </summary>
    Private Shared Sub EnsureConnection(ByRef con As SqlConnection, ByRef ownsCon As Boolean)
        If con Is Nothing Then
            con = Code.GetConnection(60)
            ownsCon = True
        End If

        If con Is Nothing OrElse con.State <> ConnectionState.Open Then
            Throw New InvalidOperationException("InsuranceService: connection is not available.")
        End If
    End Sub

#End Region

#Region "  Helpers"

    ''' <summary>
    ''' Adds the dbo schema before the name, so tableName must be given without a schema. The 'U'
    ''' type limits the match to user tables, so a view of that name returns False.
    ''' </summary>
    Private Shared Function TableExists(con As SqlConnection, trn As SqlTransaction, tableName As String) As Boolean
        Using cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(@table_name, 'U') IS NULL THEN 0 ELSE 1 END;", con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = "dbo." & tableName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Returns 0 when the table or column does not exist, so reference counting also works on
    ''' databases where that table or column is absent. The table and column names are joined into
    ''' the SQL text because identifiers cannot be parameters, and the two existence checks run
    ''' first. ISNULL maps NULL to 0, so an id of 0 would also count rows where the column is NULL.
    ''' </summary>
    Private Shared Function CountReferencesIfColumnExists(con As SqlConnection, trn As SqlTransaction, tableName As String, columnName As String, insuranceCompanyId As Integer) As Integer
        If Not TableExists(con, trn, tableName) Then Return 0
        If Not ColumnExists(con, trn, tableName, columnName) Then Return 0

        Dim sql As String =
            "SELECT COUNT(1)" & vbCrLf &
            " FROM dbo." & tableName & vbCrLf &
            " WHERE ISNULL(" & columnName & ", 0) = @ins_com_id;"

        Using cmd As New SqlCommand(sql, con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = insuranceCompanyId
            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function


    ''' <summary>
    ''' Looks up the column in sys.columns for the dbo user table. The name comparison follows the
    ''' database collation.
    ''' </summary>
    Private Shared Function ColumnExists(con As SqlConnection, trn As SqlTransaction, tableName As String, columnName As String) As Boolean
        Using cmd As New SqlCommand(
            "SELECT CASE WHEN EXISTS (" & vbCrLf &
            "    SELECT 1" & vbCrLf &
            "    FROM sys.columns c" & vbCrLf &
            "    INNER JOIN sys.objects o ON o.object_id = c.object_id" & vbCrLf &
            "    WHERE o.object_id = OBJECT_ID(@table_name, 'U')" & vbCrLf &
            "      AND c.name = @column_name" & vbCrLf &
            ") THEN 1 ELSE 0 END;",
            con, trn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = "dbo." & tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Turns Nothing and DBNull into an empty string and trims everything else. Many lookups here
    ''' depend on it to treat a missing row and a blank value the same way.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Treats "0" (after trimming) as no account, so " 0 " gives an empty string and a lookup is
    ''' skipped.
    ''' </summary>
    Private Shared Function NormalizeOptionalAccountRef(value As Object) As String
        Dim accountRef As String = SafeText(value)
        If String.Equals(accountRef, "0", StringComparison.OrdinalIgnoreCase) Then Return String.Empty
        Return accountRef
    End Function

    ''' <summary>
    ''' Parses the string form with the current culture. Text that is not an integer, such as
    ''' "12.5", or is out of Int32 range gives 0.
    ''' </summary>
    Private Shared Function SafeInt(value As Object) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0
        Dim parsed As Integer
        If Integer.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return 0
    End Function

    ''' <summary>
    ''' Zero cannot be told apart from a missing value, so an explicit 0 also gets the default. For
    ''' example, "0" with default 30 returns 30.
    ''' </summary>
    Private Shared Function SafeIntOrDefault(value As Object, defaultValue As Integer) As Integer
        Dim parsed As Integer = SafeInt(value)
        If parsed = 0 Then Return defaultValue
        Return parsed
    End Function

    ''' <summary>
    ''' Tries an integer first, where any nonzero number is True ("2" gives True, "0" gives False).
    ''' Then it tries "true" or "false". Any other text, such as "yes", gets the default.
    ''' </summary>
    Private Shared Function SafeBool(value As Object, defaultValue As Boolean) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return defaultValue
        If TypeOf value Is Boolean Then Return DirectCast(value, Boolean)
        Dim numeric As Integer
        If Integer.TryParse(Convert.ToString(value), numeric) Then Return numeric <> 0
        Dim parsed As Boolean
        If Boolean.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return defaultValue
    End Function

    ''' <summary>
    ''' Values that are not dates are parsed with the current culture. Text that cannot be parsed
    ''' gives Nothing rather than an error.
    ''' </summary>
    Private Shared Function SafeNullableDate(value As Object) As Date?
        If value Is Nothing OrElse value Is DBNull.Value Then Return Nothing
        If TypeOf value Is Date Then Return CType(value, Date)
        Dim parsed As Date
        If Date.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return Nothing
    End Function

    ''' <summary>
    ''' Tries the invariant culture with any number style first, so "1,234.50" reads as 1234.50.
    ''' Then it tries the current culture. If neither parses, it returns 0.
    ''' </summary>
    Private Shared Function SafeDecimal(value As Object) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return 0D
        If TypeOf value Is Decimal Then Return DirectCast(value, Decimal)
        Dim parsed As Decimal
        If Decimal.TryParse(Convert.ToString(value), NumberStyles.Any, CultureInfo.InvariantCulture, parsed) Then Return parsed
        If Decimal.TryParse(Convert.ToString(value), parsed) Then Return parsed
        Return 0D
    End Function

    ''' <summary>
    ''' Negative amounts become 0. There is no upper bound.
    ''' </summary>
    Private Shared Function NormalizeAmount(value As Decimal) As Decimal
        If value < 0D Then Return 0D
        Return value
    End Function

    ''' <summary>
    ''' Limits the value to the 0 to 100 range. For example, 120 gives 100 and -5 gives 0.
    ''' </summary>
    Private Shared Function NormalizePercentage(value As Decimal) As Decimal
        If value < 0D Then Return 0D
        If value > 100D Then Return 100D
        Return value
    End Function

    ''' <summary>
    ''' Min is tested before max, so a value below min always returns min.
    ''' </summary>
    Private Shared Function Clamp(value As Decimal, min As Decimal, max As Decimal) As Decimal
        If value < min Then Return min
        If value > max Then Return max
        Return value
    End Function

    ''' <summary>
    ''' Limits the number of decimals to 0 through 6 and rounds halves away from zero. For example,
    ''' 2.345 at 2 decimals gives 2.35 and -1.005 gives -1.01, where banker's rounding would give
    ''' 2.34 and -1.00.
    ''' </summary>
    Private Shared Function RoundAmount(value As Decimal, roundingDecimals As Integer) As Decimal
        If roundingDecimals < 0 Then roundingDecimals = 0
        If roundingDecimals > 6 Then roundingDecimals = 6

        Return Math.Round(value, roundingDecimals, MidpointRounding.AwayFromZero)
    End Function

#End Region

End Class
