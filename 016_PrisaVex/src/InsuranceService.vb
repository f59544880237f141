' Reads, saves and deletes insurance company rows and reads a patient's insurance details from SQL
' Server. Each query is shaped to the optional columns the schema actually has. Every public
' method takes an optional connection and transaction; EnsureConnection fills in the connection,
' and the Finally block closes it only when isOwned was set, so a connection the caller passed in
' stays open. SaveCompany and DeleteCompany open a local transaction when none is given, and they
' commit or roll back only that one. SaveCompany can create a ledger account and a customer before
' it writes the company row, and DeleteCompany runs GetCompanyUsage inside its own transaction
' before it deletes.
Imports System.Data.SqlClient

Partial Public NotInheritable Class InsuranceService
    ''' <summary>
    ''' Claim status values kept as constants, so callers compare against one exact spelling,
    ''' including the compound PartiallyAccepted and WrittenOff.
    ''' </summary>
    Public Const ClaimStatusDraft As String = "Draft"
    Public Const ClaimStatusReviewed As String = "Reviewed"
    Public Const ClaimStatusSubmitted As String = "Submitted"
    Public Const ClaimStatusAccepted As String = "Accepted"
    Public Const ClaimStatusPartiallyAccepted As String = "PartiallyAccepted"
    Public Const ClaimStatusRejected As String = "Rejected"
    Public Const ClaimStatusPaid As String = "Paid"
    Public Const ClaimStatusClosed As String = "Closed"
    Public Const ClaimStatusCorrected As String = "Corrected"
    Public Const ClaimStatusResubmitted As String = "Resubmitted"
    Public Const ClaimStatusWrittenOff As String = "WrittenOff"

    ''' <summary>
    ''' The private constructor stops callers from creating instances, so members are reached
    ''' through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns every company ordered by English name as a DataTable with a fixed set of columns.
    ''' When includeSelectRow is True, a placeholder row with id 0 is put at the top.
    ''' </summary>
    Public Shared Function LoadCompanies(Optional includeSelectRow As Boolean = False,
                                          Optional con As SqlConnection = Nothing,
                                          Optional trn As SqlTransaction = Nothing) As DataTable
        Dim owned As SqlConnection = con
        Dim isOwned As Boolean = False

        Try
            EnsureConnection(owned, isOwned)

            ' Each optional column is probed. A missing column is replaced by a typed constant
            ' under the same alias, so the result has the same columns and types on any schema;
            ' for example, without default_claim_due_days every row reports 30.
            Dim hasAccountRef As Boolean = ColumnExists(owned, trn, "cl_insurance_company_master", "acc_ref")
            Dim hasCustomerCode As Boolean = ColumnExists(owned, trn, "cl_insurance_company_master", "cust_code")
            Dim accountRefSelect As String = If(hasAccountRef, "ISNULL(i.acc_ref,'')", "CAST('' AS varchar(50))")
            Dim customerCodeSelect As String = If(hasCustomerCode, "ISNULL(i.cust_code,'')", "CAST('' AS varchar(50))")
            Dim activeSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "active"), "ISNULL(i.active,1)", "CAST(1 AS bit)")
            Dim dueDaysSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "default_claim_due_days"), "ISNULL(i.default_claim_due_days,30)", "CAST(30 AS int)")
            Dim deductAmtSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "default_deduct_amt"), "ISNULL(i.default_deduct_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim deductPercSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "default_deduct_perc"), "ISNULL(i.default_deduct_perc,0)", "CAST(0 AS decimal(18,3))")
            Dim requireMemberSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "require_member_no"), "ISNULL(i.require_member_no,0)", "CAST(0 AS bit)")
            Dim requirePolicySelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "require_policy_no"), "ISNULL(i.require_policy_no,0)", "CAST(0 AS bit)")
            Dim writeOffAccRefSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "writeoff_acc_ref"), "ISNULL(i.writeoff_acc_ref,'')", "CAST('' AS varchar(50))")
            ' Joining on 1 = 0 keeps the alias a valid when acc_ref is absent, so
            ' ISNULL(a.acc_name,'') still compiles and gives an empty name on every row.
            Dim accountJoin As String = If(hasAccountRef, "LEFT JOIN acc_master a ON a.acc_ref = i.acc_ref", "LEFT JOIN acc_master a ON 1 = 0")
            Dim sql As String = "SELECT i.ins_com_id,
        i.ins_en_name,
        i.ins_ar_name,
        " & customerCodeSelect & " AS cust_code,
        " & accountRefSelect & " AS acc_ref,
        ISNULL(a.acc_name,'') AS acc_name,
        " & activeSelect & " AS active,
        " & dueDaysSelect & " AS default_claim_due_days,
        " & deductAmtSelect & " AS default_deduct_amt,
        " & deductPercSelect & " AS default_deduct_perc,
        " & requireMemberSelect & " AS require_member_no,
        " & requirePolicySelect & " AS require_policy_no,
        " & writeOffAccRefSelect & " AS writeoff_acc_ref
 FROM cl_insurance_company_master i
 " & accountJoin & "
 ORDER BY i.ins_en_name;"

            Dim dt As New DataTable("insurance_companies")
            Using cmd As New SqlCommand(sql, owned, trn)
                cmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 lets the query run with no time limit.
                cmd.CommandTimeout = 0
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using

            ' The placeholder uses the same defaults the SQL fallbacks produce (active, 30 days,
            ' zero deductions, not required), so code that reads these columns never meets a null.
            ' InsertAt(0) places it first even though the query orders by name.
            If includeSelectRow Then
                Dim selectedRow = dt.NewRow()
                selectedRow("ins_com_id") = 0
                selectedRow("ins_en_name") = "Select Company"
                selectedRow("ins_ar_name") = "اختر الشركة"
                selectedRow("cust_code") = String.Empty
                selectedRow("acc_ref") = String.Empty
                selectedRow("acc_name") = String.Empty
                selectedRow("active") = True
                selectedRow("default_claim_due_days") = 30
                selectedRow("default_deduct_amt") = 0D
                selectedRow("default_deduct_perc") = 0D
                selectedRow("require_member_no") = False
                selectedRow("require_policy_no") = False
                selectedRow("writeoff_acc_ref") = String.Empty
                dt.Rows.InsertAt(selectedRow, 0)
            End If

            Return dt
        Finally
            ' Only a connection opened for this call is closed; a caller's connection is left open
            ' for further work in its transaction.
            If isOwned AndAlso owned IsNot Nothing Then
                owned.Close()
                owned.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns one company by id, or Nothing when the id is zero or negative or no row matches. An
    ''' id of 0 never reaches the database, which also covers the placeholder row from
    ''' LoadCompanies. The column probing repeats LoadCompanies exactly, so a schema change has to
    ''' be made in both queries to keep their shapes equal.
    ''' </summary>
    Public Shared Function GetCompany(insuranceCompanyId As Integer,
                                      Optional con As SqlConnection = Nothing,
                                      Optional trn As SqlTransaction = Nothing) As InsuranceCompanyInfo
        If insuranceCompanyId <= 0 Then
            Return Nothing
        End If

        Dim owned As SqlConnection = con
        Dim isOwned As Boolean = False

        Try
            EnsureConnection(owned, isOwned)

            Dim hasAccountRef As Boolean = ColumnExists(owned, trn, "cl_insurance_company_master", "acc_ref")
            Dim hasCustomerCode As Boolean = ColumnExists(owned, trn, "cl_insurance_company_master", "cust_code")
            Dim accountRefSelect As String = If(hasAccountRef, "ISNULL(i.acc_ref,'')", "CAST('' AS varchar(50))")
            Dim customerCodeSelect As String = If(hasCustomerCode, "ISNULL(i.cust_code,'')", "CAST('' AS varchar(50))")
            Dim activeSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "active"), "ISNULL(i.active,1)", "CAST(1 AS bit)")
            Dim dueDaysSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "default_claim_due_days"), "ISNULL(i.default_claim_due_days,30)", "CAST(30 AS int)")
            Dim deductAmtSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "default_deduct_amt"), "ISNULL(i.default_deduct_amt,0)", "CAST(0 AS decimal(18,3))")
            Dim deductPercSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "default_deduct_perc"), "ISNULL(i.default_deduct_perc,0)", "CAST(0 AS decimal(18,3))")
            Dim requireMemberSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "require_member_no"), "ISNULL(i.require_member_no,0)", "CAST(0 AS bit)")
            Dim requirePolicySelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "require_policy_no"), "ISNULL(i.require_policy_no,0)", "CAST(0 AS bit)")
            Dim writeOffAccRefSelect As String = If(ColumnExists(owned, trn, "cl_insurance_company_master", "writeoff_acc_ref"), "ISNULL(i.writeoff_acc_ref,'')", "CAST('' AS varchar(50))")
            Dim accountJoin As String = If(hasAccountRef, "LEFT JOIN acc_master a ON a.acc_ref = i.acc_ref", "LEFT JOIN acc_master a ON 1 = 0")
            Dim sql As String = "SELECT i.ins_com_id,
        i.ins_en_name,
        i.ins_ar_name,
        " & customerCodeSelect & " AS cust_code,
        " & accountRefSelect & " AS acc_ref,
        ISNULL(a.acc_name,'') AS acc_name,
        " & activeSelect & " AS active,
        " & dueDaysSelect & " AS default_claim_due_days,
        " & deductAmtSelect & " AS default_deduct_amt,
        " & deductPercSelect & " AS default_deduct_perc,
        " & requireMemberSelect & " AS require_member_no,
        " & requirePolicySelect & " AS require_policy_no,
        " & writeOffAccRefSelect & " AS writeoff_acc_ref
 FROM cl_insurance_company_master i
 " & accountJoin & "
 WHERE i.ins_com_id = @ins_com_id;"

            Using cmd As New SqlCommand(sql, owned, trn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = insuranceCompanyId
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    ' Returning from inside the Using blocks still disposes the reader and
                    ' command, and the Finally block still closes an owned connection.
                    If reader.Read Then
                        Return ReadCompany(reader)
                    End If
                End Using
            End Using

            Return Nothing
        Finally
            If isOwned AndAlso owned IsNot Nothing Then
                owned.Close()
                owned.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates a company and returns its id. An id of 0, or an id with no stored row,
    ''' inserts and returns the new identity. So a save with id 12 when row 12 is gone comes back
    ''' with a different id. An existing id updates that row and returns the same id.
    ''' </summary>
    Public Shared Function SaveCompany(company As InsuranceCompanyInfo,
                                       Optional createAccountIfMissing As Boolean = True,
                                       Optional con As SqlConnection = Nothing,
                                       Optional trn As SqlTransaction = Nothing) As Integer
        If company Is Nothing Then
            Throw New ArgumentNullException(NameOf(company))
        End If

        Dim englishName As String = SafeText(company.EnglishName)
        Dim arabicName As String = SafeText(company.ArabicName)
        ' Both names blank is rejected before any connection is opened; one name alone is enough.
        If String.IsNullOrWhiteSpace(englishName) AndAlso String.IsNullOrWhiteSpace(arabicName) Then
            Throw New ApplicationException("Insurance company name is required.")
        End If

        Dim owned As SqlConnection = con
        Dim activeTransaction As SqlTransaction = trn
        Dim isOwned As Boolean = False
        Dim isLocal As Boolean = False

        Try
            EnsureConnection(owned, isOwned)

            ' A local transaction is opened when the caller gave none. Account creation, customer
            ' creation and the company write are all passed this one transaction.
            If activeTransaction Is Nothing Then
                activeTransaction = owned.BeginTransaction()
                isLocal = True
            End If

            ' The probes get activeTransaction rather than trn, because once a transaction is open
            ' on the connection, SqlClient requires every command on it to be enlisted in that
            ' transaction.
            Dim hasAccountRef As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "acc_ref")
            Dim hasCustomerCode As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "cust_code")
            Dim hasActive As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "active")
            Dim hasDefaultClaimDueDays As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "default_claim_due_days")
            Dim hasDefaultDeductAmt As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "default_deduct_amt")
            Dim hasDefaultDeductPerc As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "default_deduct_perc")
            Dim hasRequireMemberNo As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "require_member_no")
            Dim hasRequirePolicyNo As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "require_policy_no")
            Dim hasWriteOffAccRef As Boolean = ColumnExists(owned, activeTransaction, "cl_insurance_company_master", "writeoff_acc_ref")

            Dim accountRef As String = NormalizeOptionalAccountRef(company.AccountRef)
            Dim writeOffAccountRef As String = NormalizeOptionalAccountRef(company.WriteOffAccountRef)
            Dim customerCode As String = SafeText(company.CustomerCode)

            ' When an existing company is saved with no customer code, the stored code is fetched,
            ' so an update without a code reuses it instead of writing NULL over it.
            If hasCustomerCode AndAlso String.IsNullOrWhiteSpace(customerCode) AndAlso
               company.InsuranceCompanyId > 0 Then
                customerCode = GetExistingInsuranceCustomerCode(owned, activeTransaction, company.InsuranceCompanyId)
            End If

            ' An account is created only when the schema has acc_ref, the caller allows it, and no
            ' account ref was given. The parent comes from the Customer_Acc_ref parameter, and a
            ' blank value throws, which rolls back a local transaction.
            If hasAccountRef Then
                If createAccountIfMissing AndAlso String.IsNullOrWhiteSpace(accountRef) Then
                    Dim customersParent As String = SafeText(Code.get_system_parameter_value("Customer_Acc_ref"))
                    If String.IsNullOrWhiteSpace(customersParent) Then
                        Throw New ApplicationException("Please set Customer_Acc_ref before creating insurance company accounts.")
                    End If

                    ' The new account is named after the English name, or the Arabic name when
                    ' English is blank, and uses the default currency. The ref it returns becomes
                    ' the company's acc_ref.
                    accountRef = AccountMasterRepository.SaveAccount(
                        String.Empty,
                        If(String.IsNullOrWhiteSpace(englishName), arabicName, englishName),
                        customersParent,
                        Code.Default_Currency_Code,
                        String.Empty,
                        String.Empty,
                        owned,
                        activeTransaction)
                End If
            End If

            ' This runs after the account step because it needs the final accountRef; with no
            ' account ref the customer code is written as it stands.
            If hasCustomerCode AndAlso Not String.IsNullOrWhiteSpace(accountRef) Then
                customerCode = EnsureInsuranceCustomer(
                    customerCode,
                    englishName,
                    arabicName,
                    accountRef,
                    owned,
                    activeTransaction)
            End If

            ' The three fragments grow together: each present column appends to insertColumns,
            ' insertValues and updateValues, and the same flag adds its parameter below. For
            ' example, a schema with only acc_ref and active yields columns "ins_en_name,
            ' ins_ar_name, acc_ref, active". Adding a column means touching all four places.
            Dim insertColumns As String = "ins_en_name, ins_ar_name"
            Dim insertValues As String = "@ins_en_name, @ins_ar_name"
            Dim updateValues As String = "ins_en_name = @ins_en_name,
        ins_ar_name = @ins_ar_name"

            If hasAccountRef Then
                insertColumns &= ", acc_ref"
                insertValues &= ", @acc_ref"
                updateValues &= ",
        acc_ref = @acc_ref"
            End If

            If hasCustomerCode Then
                insertColumns &= ", cust_code"
                insertValues &= ", @cust_code"
                updateValues &= ",
        cust_code = @cust_code"
            End If

            If hasActive Then
                insertColumns &= ", active"
                insertValues &= ", @active"
                updateValues &= ",
        active = @active"
            End If

            If hasDefaultClaimDueDays Then
                insertColumns &= ", default_claim_due_days"
                insertValues &= ", @default_claim_due_days"
                updateValues &= ",
        default_claim_due_days = @default_claim_due_days"
            End If

            If hasDefaultDeductAmt Then
                insertColumns &= ", default_deduct_amt"
                insertValues &= ", @default_deduct_amt"
                updateValues &= ",
        default_deduct_amt = @default_deduct_amt"
            End If

            If hasDefaultDeductPerc Then
                insertColumns &= ", default_deduct_perc"
                insertValues &= ", @default_deduct_perc"
                updateValues &= ",
        default_deduct_perc = @default_deduct_perc"
            End If

            If hasRequireMemberNo Then
                insertColumns &= ", require_member_no"
                insertValues &= ", @require_member_no"
                updateValues &= ",
        require_member_no = @require_member_no"
            End If

            If hasRequirePolicyNo Then
                insertColumns &= ", require_policy_no"
                insertValues &= ", @require_policy_no"
                updateValues &= ",
        require_policy_no = @require_policy_no"
            End If

            If hasWriteOffAccRef Then
                insertColumns &= ", writeoff_acc_ref"
                insertValues &= ", @writeoff_acc_ref"
                updateValues &= ",
        writeoff_acc_ref = @writeoff_acc_ref"
            End If

            ' One batch decides between insert and update. UPDLOCK with HOLDLOCK keeps the checked
            ' id locked until the transaction ends, so no other session can insert or change that
            ' id between the EXISTS test and the write. SCOPE_IDENTITY reads the identity from
            ' this insert only.
            Dim sql As String = "SET NOCOUNT ON;
DECLARE @saved_id int;
IF ISNULL(@ins_com_id,0) = 0
   OR NOT EXISTS (SELECT 1 FROM cl_insurance_company_master WITH (UPDLOCK, HOLDLOCK) WHERE ins_com_id = @ins_com_id)
BEGIN
    INSERT INTO cl_insurance_company_master (" & insertColumns & ")
    VALUES (" & insertValues & ");
    SET @saved_id = CONVERT(int, SCOPE_IDENTITY());
END
ELSE
BEGIN
    UPDATE cl_insurance_company_master
    SET " & updateValues & ",
        modifiy_date = GETDATE()
    WHERE ins_com_id = @ins_com_id;
    SET @saved_id = @ins_com_id;
END
SELECT @saved_id;"

            Dim savedId As Integer
            Using cmd As New SqlCommand(sql, owned, activeTransaction)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                ' The id is sent as given; 0 takes the insert branch through ISNULL(@ins_com_id,0)
                ' = 0.
                cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = company.InsuranceCompanyId
                ' A blank name is stored as NULL rather than an empty string; the earlier check
                ' guarantees at least one name is non-null.
                cmd.Parameters.Add("@ins_en_name", SqlDbType.NVarChar).Value =
                    If(String.IsNullOrWhiteSpace(englishName), DBNull.Value, CObj(englishName))
                cmd.Parameters.Add("@ins_ar_name", SqlDbType.NVarChar).Value =
                    If(String.IsNullOrWhiteSpace(arabicName), DBNull.Value, CObj(arabicName))

                If hasAccountRef Then
                    cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value =
                        If(String.IsNullOrWhiteSpace(accountRef), DBNull.Value, CObj(accountRef))
                End If

                If hasCustomerCode Then
                    cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value =
                        If(String.IsNullOrWhiteSpace(customerCode), DBNull.Value, CObj(customerCode))
                End If

                If hasActive Then
                    cmd.Parameters.Add("@active", SqlDbType.Bit).Value = company.IsActive
                End If

                ' A zero or negative value becomes 30, the same default the reads use: -5 is saved
                ' as 30, 45 stays 45.
                If hasDefaultClaimDueDays Then
                    cmd.Parameters.Add("@default_claim_due_days", SqlDbType.Int).Value =
                        If(company.DefaultClaimDueDays <= 0, 30, company.DefaultClaimDueDays)
                End If

                If hasDefaultDeductAmt Then
                    ' Precision 18 and scale 3 match the decimal(18,3) the read fallbacks cast to,
                    ' so values keep three decimal places.
                    cmd.Parameters.Add("@default_deduct_amt", SqlDbType.Decimal).Precision = 18
                    cmd.Parameters("@default_deduct_amt").Scale = 3
                    cmd.Parameters("@default_deduct_amt").Value = NormalizeAmount(company.DefaultDeductAmount)
                End If

                If hasDefaultDeductPerc Then
                    cmd.Parameters.Add("@default_deduct_perc", SqlDbType.Decimal).Precision = 18
                    cmd.Parameters("@default_deduct_perc").Scale = 3
                    cmd.Parameters("@default_deduct_perc").Value = NormalizePercentage(company.DefaultDeductPercentage)
                End If

                If hasRequireMemberNo Then
                    cmd.Parameters.Add("@require_member_no", SqlDbType.Bit).Value = company.RequireMemberNo
                End If

                If hasRequirePolicyNo Then
                    cmd.Parameters.Add("@require_policy_no", SqlDbType.Bit).Value = company.RequirePolicyNo
                End If

                If hasWriteOffAccRef Then
                    cmd.Parameters.Add("@writeoff_acc_ref", SqlDbType.VarChar, 50).Value =
                        If(String.IsNullOrWhiteSpace(writeOffAccountRef), DBNull.Value, CObj(writeOffAccountRef))
                End If

                ' ExecuteScalar picks up the final SELECT @saved_id; SET NOCOUNT ON keeps row
                ' counts from the INSERT or UPDATE out of the results.
                savedId = Convert.ToInt32(cmd.ExecuteScalar())
            End Using

            ' Only a transaction begun here is committed; a caller's transaction is left for the
            ' caller to finish.
            If isLocal Then
                activeTransaction.Commit()
            End If

            Return savedId
        Catch
            ' Rollback errors are swallowed so that the bare Throw rethrows the original exception
            ' with its stack intact.
            If isLocal AndAlso activeTransaction IsNot Nothing Then
                Try
                    activeTransaction.Rollback()
                Catch
                End Try
            End If

            Throw
        Finally
            If isOwned AndAlso owned IsNot Nothing Then
                owned.Close()
                owned.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Counts how many patients, appointments and invoice insurance rows point at a company. Each
    ''' count goes through CountReferencesIfColumnExists with its table and column. An id of zero or
    ''' less returns a new, unfilled InsuranceCompanyUsageInfo without a query.
    ''' </summary>
    Public Shared Function GetCompanyUsage(insuranceCompanyId As Integer,
                                           Optional con As SqlConnection = Nothing,
                                           Optional trn As SqlTransaction = Nothing) As InsuranceCompanyUsageInfo
        If insuranceCompanyId <= 0 Then
            Return New InsuranceCompanyUsageInfo()
        End If

        Dim owned As SqlConnection = con
        Dim isOwned As Boolean = False

        Try
            EnsureConnection(owned, isOwned)

            Return New InsuranceCompanyUsageInfo() With {
                .PatientCount = CountReferencesIfColumnExists(owned, trn, "cl_patient_details", "ins_com_id", insuranceCompanyId),
                .AppointmentCount = CountReferencesIfColumnExists(owned, trn, "cl_appointment_master", "ins_com_id", insuranceCompanyId),
                .InvoiceInsuranceCount = CountReferencesIfColumnExists(owned, trn, "cl_sales_invoice_insurance", "ins_com_id", insuranceCompanyId)
            }
        Finally
            If isOwned AndAlso owned IsNot Nothing Then
                owned.Close()
                owned.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes a company only when GetCompanyUsage reports it unused. An invalid id throws here,
    ''' while the read methods return Nothing for one. Returns True only when a row was removed.
    ''' </summary>
    Public Shared Function DeleteCompany(insuranceCompanyId As Integer,
                                         Optional con As SqlConnection = Nothing,
                                         Optional trn As SqlTransaction = Nothing) As Boolean
        If insuranceCompanyId <= 0 Then
            Throw New ApplicationException("Please select an insurance company to delete.")
        End If

        Dim owned As SqlConnection = con
        Dim activeTransaction As SqlTransaction = trn
        Dim isOwned As Boolean = False
        Dim isLocal As Boolean = False

        Try
            EnsureConnection(owned, isOwned)

            If activeTransaction Is Nothing Then
                activeTransaction = owned.BeginTransaction()
                isLocal = True
            End If

            ' The usage check gets this connection and transaction, so it reads inside the same
            ' transaction that performs the delete.
            Dim usage As InsuranceCompanyUsageInfo = GetCompanyUsage(insuranceCompanyId, owned, activeTransaction)
            ' A company in use throws with the message from ToBlockedMessage; the Catch then rolls
            ' back a local transaction.
            If usage IsNot Nothing AndAlso usage.IsInUse Then
                Throw New ApplicationException(usage.ToBlockedMessage())
            End If

            Dim sql As String = "DELETE FROM cl_insurance_company_master WHERE ins_com_id = @ins_com_id;"
            Dim deleted As Boolean

            Using cmd As New SqlCommand(sql, owned, activeTransaction)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@ins_com_id", SqlDbType.Int).Value = insuranceCompanyId
                ' An id that matches no row returns False instead of throwing.
                deleted = cmd.ExecuteNonQuery() > 0
            End Using

            If isLocal Then
                activeTransaction.Commit()
            End If

            Return deleted
        Catch
            If isLocal AndAlso activeTransaction IsNot Nothing Then
                Try
                    activeTransaction.Rollback()
                Catch
                End Try
            End If

            Throw
        Finally
            If isOwned AndAlso owned IsNot Nothing Then
                owned.Close()
                owned.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the insurance details of one patient by customer code. It returns Nothing when the
    ''' code is blank, when cl_patient_details does not exist, or when the patient has no row. The
    ''' LEFT JOIN still returns a patient with no company, with id 0 and blank company names.
    ''' </summary>
    Public Shared Function GetPatientInsurance(customerCode As String,
                                               Optional con As SqlConnection = Nothing,
                                               Optional trn As SqlTransaction = Nothing) As PatientInsuranceInfo
        If String.IsNullOrWhiteSpace(customerCode) Then Return Nothing

        Dim owned As SqlConnection = con
        Dim isOwned As Boolean = False

        Try
            EnsureConnection(owned, isOwned)
            ' The table check comes before the column probes, because probing columns of a missing
            ' table would be pointless.
            If Not TableExists(owned, trn, "cl_patient_details") Then Return Nothing

            Dim hasAccountRef As Boolean = ColumnExists(owned, trn, "cl_insurance_company_master", "acc_ref")
            Dim hasCustomerCode As Boolean = ColumnExists(owned, trn, "cl_insurance_company_master", "cust_code")
            Dim accountRefSelect As String = If(hasAccountRef, "ISNULL(i.acc_ref,'')", "CAST('' AS varchar(50))")
            Dim insuranceCustomerCodeSelect As String = If(hasCustomerCode, "ISNULL(i.cust_code,'')", "CAST('' AS varchar(50))")
            Dim memberNoSelect As String = If(ColumnExists(owned, trn, "cl_patient_details", "member_no"), "ISNULL(p.member_no,'')", "CAST('' AS varchar(80))")
            Dim policyNoSelect As String = If(ColumnExists(owned, trn, "cl_patient_details", "policy_no"), "ISNULL(p.policy_no,'')", "CAST('' AS varchar(80))")
            ' The expiry date has no ISNULL fallback, so a missing date reaches SafeNullableDate
            ' as a database null instead of a made-up default.
            Dim policyExpirySelect As String = If(ColumnExists(owned, trn, "cl_patient_details", "policy_expiry_date"), "p.policy_expiry_date", "CAST(NULL AS datetime)")
            Dim approvalRefSelect As String = If(ColumnExists(owned, trn, "cl_patient_details", "approval_ref"), "ISNULL(p.approval_ref,'')", "CAST('' AS varchar(80))")
            Dim policyLimitSelect As String = If(ColumnExists(owned, trn, "cl_patient_details", "policy_limit_amt"), "ISNULL(p.policy_limit_amt,0)", "CAST(0 AS decimal(18,3))")
            ' Same 1 = 0 join as in LoadCompanies, so acc_name resolves to an empty string when
            ' acc_ref is absent.
            Dim accountJoin As String = If(hasAccountRef, "LEFT JOIN acc_master a ON a.acc_ref = i.acc_ref", "LEFT JOIN acc_master a ON 1 = 0")
            ' Both tables have cust_code, so the insurance company's code is aliased
            ' insurance_cust_code to keep the reader's column names distinct from the patient's
            ' p.cust_code.
            Dim sql As String = "SELECT p.cust_code,
        ISNULL(p.ins_com_id,0) AS ins_com_id,
        ISNULL(p.nationality_code,'') AS nationality_code,
        ISNULL(p.company_name,'') AS company_name,
        ISNULL(p.deduct_amt,0) AS deduct_amt,
        ISNULL(p.deduct_perc,0) AS deduct_perc,
        " & memberNoSelect & " AS member_no,
        " & policyNoSelect & " AS policy_no,
        " & policyExpirySelect & " AS policy_expiry_date,
        " & approvalRefSelect & " AS approval_ref,
        " & policyLimitSelect & " AS policy_limit_amt,
        " & insuranceCustomerCodeSelect & " AS insurance_cust_code,
        ISNULL(i.ins_en_name,'') AS ins_en_name,
        ISNULL(i.ins_ar_name,'') AS ins_ar_name,
        " & accountRefSelect & " AS acc_ref,
        ISNULL(a.acc_name,'') AS acc_name
 FROM cl_patient_details p
 LEFT JOIN cl_insurance_company_master i ON i.ins_com_id = p.ins_com_id
 " & accountJoin & "
 WHERE p.cust_code = @cust_code;"

            Using cmd As New SqlCommand(sql, owned, trn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = customerCode
                Using reader As SqlDataReader = cmd.ExecuteReader()
                    If reader.Read Then
                        ' Only the first matching row is read; text, integer and amount columns go
                        ' through the Safe helpers, so the info object is filled from database
                        ' values with their nulls already handled by ISNULL.
                        Return New PatientInsuranceInfo() With {
                            .CustomerCode = SafeText(reader("cust_code")),
                            .InsuranceCompanyId = SafeInt(reader("ins_com_id")),
                            .InsuranceCustomerCode = SafeText(reader("insurance_cust_code")),
                            .InsuranceCompanyEnglishName = SafeText(reader("ins_en_name")),
                            .InsuranceCompanyArabicName = SafeText(reader("ins_ar_name")),
                            .InsuranceAccountRef = SafeText(reader("acc_ref")),
                            .InsuranceAccountName = SafeText(reader("acc_name")),
                            .NationalityCode = SafeText(reader("nationality_code")),
                            .CompanyName = SafeText(reader("company_name")),
                            .DeductAmount = SafeDecimal(reader("deduct_amt")),
                            .DeductPercentage = SafeDecimal(reader("deduct_perc")),
                            .MemberNo = SafeText(reader("member_no")),
                            .PolicyNo = SafeText(reader("policy_no")),
                            .PolicyExpiryDate = SafeNullableDate(reader("policy_expiry_date")),
                            .ApprovalReference = SafeText(reader("approval_ref")),
                            .PolicyLimitAmount = SafeDecimal(reader("policy_limit_amt"))
                        }
                    End If
                End Using
            End Using

            Return Nothing
        Finally
            If isOwned AndAlso owned IsNot Nothing Then
                owned.Close()
                owned.Dispose()
            End If
        End Try
    End Function
End Class
