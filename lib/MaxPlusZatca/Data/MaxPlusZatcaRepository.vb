' Reads and writes the e-invoicing tables of one SQL Server database: device endpoint profiles,
' the outbox of documents to submit, attempt logs, profile events and a named lease that decides
' which machine runs automatic processing. Every public method goes through Open, Command and one
' of Table, Scalar or Execute, so each call opens its own connection, passes values as named
' parameters and disposes everything before returning. A document normally moves through
' QueueInvoice, LoadPendingOutboxIds, MarkSubmitting, LogAttempt and then SaveSubmissionResult or
' MarkSubmissionFailed. RetryQueueItem and RequestManualRetry put failed rows back. The only state
' held is the connection string and its database name, both fixed at construction.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports GreenTechConnections
Imports MaxPlusZatca.Core

Namespace MaxPlusZatca.Data

    ''' <summary>
    ''' The e-invoicing tables (Schema/MaxPlusZatca.sql): endpoint profiles, the outbox of
    ''' documents to submit, their attempts, profile events and the automatic-processing lease.
    ''' Each call opens its own connection; every value goes in as a parameter.
    ''' </summary>
    Public Class MaxPlusZatcaRepository

        ''' <summary>
        ''' Name of the lease row. TryAcquireAutoProcessingLease always uses this name and has no
        ''' parameter for another one, while LoadAutoProcessingLeaseStatus falls back to it only
        ''' when it is given a blank name.
        ''' </summary>
        Public Const DefaultLeaseName As String = "auto_processing"
        ''' <summary>
        ''' Quoted lower-case lists that are pasted as they stand into IN clauses comparing against
        ''' LOWER(ISNULL(column,'')), so each entry must keep its quotes and commas.
        ''' HasPrintableArtifact checks this list against terminal_status.
        ''' </summary>
        Private Const SuccessStatuses As String = "'reported','cleared','accepted_with_warnings','accepted_with_warning','qr_ready'"
        ''' <summary>
        ''' Success values for local_status. Unlike SuccessStatuses it adds success and completed
        ''' and leaves out qr_ready. LoadDashboard's needs-processing filter hides rows whose local
        ''' status is in this list.
        ''' </summary>
        Private Const LocalSuccessStatuses As String = "'reported','cleared','accepted_with_warnings','accepted_with_warning','success','completed'"
        ''' <summary>
        ''' The only local statuses that RetryQueueItem and RequestManualRetry turn back into
        ''' queued. Any other status, such as submitting or a success, leaves the row unchanged and
        ''' those methods return False.
        ''' </summary>
        Private Const RetryableStatuses As String = "'failed','blocked','rejected','error','auto_submit_cancelled'"
        ''' <summary>
        ''' Local statuses that count as waiting. LoadPendingOutboxIds picks due rows from these,
        ''' and the auto-submit cancellation summary and cancel methods count or change only rows in
        ''' them.
        ''' </summary>
        Private Const PendingStatuses As String = "'queued','pending_local'"
        Private Const NoProfileMessage As String = "No registered Max Plus ZATCA profile for this PC/database. Register the device in Max Plus ZATCA Settings first."

        ''' <summary>
        ''' Fixed for the object's lifetime; every call to Open builds a new SqlConnection from it.
        ''' </summary>
        Private ReadOnly _connectionString As String
        ''' <summary>
        ''' InitialCatalog of the final connection string, empty when none is set. Profiles are
        ''' saved and looked up under this name together with the machine name, so one PC can keep
        ''' separate profiles for several databases.
        ''' </summary>
        Private ReadOnly _databaseName As String

        ''' <summary>
        ''' Uses the connection's own connection string when it has one, and otherwise assembles one
        ''' from the server, database and credential fields.
        ''' </summary>
        Public Sub New(connection As GreenTechConnection)
            If connection Is Nothing Then Throw New ArgumentNullException(NameOf(connection), "No database connection is selected.")
            If Not String.IsNullOrWhiteSpace(connection.ConnectionString) Then
                _connectionString = connection.ConnectionString
            Else
                ' MARS is on and the connect timeout is 60 seconds. A null server or database
                ' becomes an empty string here, so an incomplete connection fails only when Open
                ' is first called, not in the constructor.
                Dim b As New SqlConnectionStringBuilder With {
                    .DataSource = If(connection.Server_Name, ""),
                    .InitialCatalog = If(connection.Database_Name, ""),
                    .MultipleActiveResultSets = True,
                    .ConnectTimeout = 60
                }
                ' No user name means Windows integrated security. With a user name, SQL
                ' authentication is used and a null password is sent as empty.
                If String.IsNullOrWhiteSpace(connection.User) Then
                    b.IntegratedSecurity = True
                Else
                    b.UserID = connection.User
                    b.Password = If(connection.Password, "")
                End If
                _connectionString = b.ConnectionString
            End If
            ' The name is parsed from the final string rather than taken from
            ' connection.Database_Name, so it matches the database that either branch actually
            ' connects to.
            _databaseName = New SqlConnectionStringBuilder(_connectionString).InitialCatalog
        End Sub

        ''' <summary>The service's form: the connection string from MaxPlusZatca.ConnectionString.</summary>
        Public Sub New(connectionString As String)
            ' Only blank input is rejected here. A malformed string makes the
            ' SqlConnectionStringBuilder on the next line throw instead.
            If String.IsNullOrWhiteSpace(connectionString) Then Throw New ArgumentException("The Max Plus ZATCA connection string is not configured.", NameOf(connectionString))
            _connectionString = connectionString
            _databaseName = New SqlConnectionStringBuilder(connectionString).InitialCatalog
        End Sub

#Region "Plumbing"

        ''' <summary>
        ''' Returns an already opened connection that the caller owns and must dispose. Table,
        ''' Scalar and Execute do this through Using.
        ''' </summary>
        Private Function Open() As SqlConnection
            Dim con As New SqlConnection(_connectionString)
            con.Open()
            Return con
        End Function

        Private Shared Function Command(con As SqlConnection, sql As String, ParamArray parameters() As Object) As SqlCommand
            Dim cmd As New SqlCommand(sql, con)
            For i As Integer = 0 To parameters.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(parameters(i)), If(parameters(i + 1), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Fills a DataTable from the first result set. When the batch produces no result set, as
        ''' when LoadDeviceRegistrationDefaults runs against a database without COMPANY_MASTER, the
        ''' table comes back with zero rows.
        ''' </summary>
        Private Function Table(sql As String, ParamArray parameters() As Object) As DataTable
            Using con = Open(), cmd = Command(con, sql, parameters), da As New SqlDataAdapter(cmd)
                Dim dt As New DataTable()
                da.Fill(dt)
                Return dt
            End Using
        End Function

        ''' <summary>
        ''' Returns the first column of the first row of the first result set. For batches that run
        ''' an UPDATE or INSERT before their SELECT, that is the final SELECT. A missing row and a
        ''' SQL NULL both come back as Nothing.
        ''' </summary>
        Private Function Scalar(sql As String, ParamArray parameters() As Object) As Object
            Using con = Open(), cmd = Command(con, sql, parameters)
                Dim value = cmd.ExecuteScalar()
                Return If(value Is DBNull.Value, Nothing, value)
            End Using
        End Function

        ''' <summary>
        ''' Returns the affected-row count from ExecuteNonQuery. Several callers turn it into a
        ''' Boolean by testing &gt; 0.
        ''' </summary>
        Private Function Execute(sql As String, ParamArray parameters() As Object) As Integer
            Using con = Open(), cmd = Command(con, sql, parameters)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' Reads a column as trimmed invariant text. A Nothing row, a column the result does not
        ''' have, and NULL all give an empty string, so the mappers can read tables whose columns
        ''' differ between databases.
        ''' </summary>
        Private Shared Function Str(row As DataRow, column As String) As String
            If row Is Nothing OrElse Not row.Table.Columns.Contains(column) OrElse row.IsNull(column) Then Return ""
            Return Convert.ToString(row(column), CultureInfo.InvariantCulture).Trim()
        End Function

        ''' <summary>
        ''' Parses through Str, so a missing, NULL, non-numeric or out-of-range value yields 0. For
        ''' example, "12" gives 12 and "abc" gives 0.
        ''' </summary>
        Private Shared Function Int(row As DataRow, column As String) As Integer
            Dim n As Integer
            Integer.TryParse(Str(row, column), NumberStyles.Integer, CultureInfo.InvariantCulture, n)
            Return n
        End Function

        ''' <summary>
        ''' True only for the text 1 or true, in any letter case. A SQL bit arrives as True through
        ''' Convert.ToString, so both bit and 0/1 columns work. Anything else, including a missing
        ''' column, is False.
        ''' </summary>
        Private Shared Function Bool(row As DataRow, column As String) As Boolean
            Dim text = Str(row, column)
            Return text = "1" OrElse String.Equals(text, "true", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Returns the first non-empty value among the named columns, in the order given, so
        ''' earlier names win. With NAME blank and en_name set, FirstOf(r, "NAME", "en_name")
        ''' returns the text of en_name.
        ''' </summary>
        Private Shared Function FirstOf(row As DataRow, ParamArray columns() As String) As String
            For Each c In columns
                Dim v = Str(row, c)
                If v.Length > 0 Then Return v
            Next
            Return ""
        End Function

        ''' <summary>
        ''' A blank value counts as Saudi, so a company with no country set stays eligible. Matching
        ''' works on trimmed upper-case text: " ksa " becomes KSA and matches, and "Kingdom of Saudi
        ''' Arabia" matches on SAUDI.
        ''' </summary>
        Friend Shared Function IsSaudiOrUnknown(country As String) As Boolean
            Dim c = If(country, "").Trim().ToUpperInvariant()
            Return c.Length = 0 OrElse c = "SA" OrElse c = "SAU" OrElse c.Contains("SAUDI") OrElse c.Contains("KSA")
        End Function

        ''' <summary>
        ''' Ignores letter case and surrounding spaces. The set is the union of SuccessStatuses and
        ''' LocalSuccessStatuses, so it can test either a terminal status or a local status.
        ''' </summary>
        Friend Shared Function IsTerminalSuccess(status As String) As Boolean
            Select Case If(status, "").Trim().ToLowerInvariant()
                Case "reported", "cleared", "accepted_with_warnings", "accepted_with_warning", "qr_ready", "success", "completed"
                    Return True
            End Select
            Return False
        End Function

#End Region

#Region "Company and device eligibility"

        ''' <summary>
        ''' The SELECT sits inside EXEC behind a COL_LENGTH test because a statement that names a
        ''' missing column fails to compile. With no column or no row, Scalar gives Nothing,
        ''' Convert.ToString turns it into an empty string, and an empty country is eligible.
        ''' </summary>
        Public Function CheckCountryApplicabilityForCurrentCompany() As ProcessingEligibility
            Dim country = Convert.ToString(Scalar("IF COL_LENGTH('dbo.COMPANY_MASTER','COUNTRY') IS NOT NULL EXEC('SELECT TOP 1 CONVERT(NVARCHAR(100), COUNTRY) FROM dbo.COMPANY_MASTER')"))
            If IsSaudiOrUnknown(country) Then Return New ProcessingEligibility With {.IsEligible = True}
            ' IsNotApplicable is set instead of leaving the result merely ineligible, so callers
            ' can tell a company outside Saudi Arabia apart from a missing profile or an already
            ' submitted invoice.
            Return New ProcessingEligibility With {.IsNotApplicable = True, .Message = "The company country (" & country.Trim() & ") is outside ZATCA e-invoicing."}
        End Function

        ''' <summary>
        ''' Looks across all PCs and databases, unlike LoadCurrentDeviceProfile. It also requires a
        ''' device identity in addition to a client id and a non-empty stored secret.
        ''' </summary>
        Public Function HasActiveProfile() As Boolean
            Return Convert.ToInt32(Scalar("SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.maxplus_zatca_endpoint_profile WHERE ISNULL(is_active,0) = 1 AND ISNULL(device_identity_id,'') <> '' AND ISNULL(client_id,'') <> '' AND DATALENGTH(client_secret_ciphertext) > 0) THEN 1 ELSE 0 END")) = 1
        End Function

        ''' <summary>The active, registered profile saved on this PC for this database, or Nothing.</summary>
        Public Function LoadCurrentDeviceProfile() As EndpointProfile
            ' The machine name must match exactly, and the profile must be saved either for this
            ' database or with no database name. When several match, the most recently updated one
            ' wins, then the higher id. No device identity is required here.
            Dim dt = Table("SELECT TOP 1 * FROM dbo.maxplus_zatca_endpoint_profile WHERE ISNULL(is_active,0) = 1 AND pc_name = @pc AND ISNULL(database_name,'') IN ('', @db) AND ISNULL(client_id,'') <> '' AND DATALENGTH(client_secret_ciphertext) > 0 ORDER BY updated_at DESC, profile_id DESC", "@pc", Environment.MachineName, "@db", If(_databaseName, ""))
            Return If(dt.Rows.Count = 0, Nothing, MapProfile(dt.Rows(0)))
        End Function

        Public Function CheckInvoiceProcessingEligibilityForCurrentDevice(invoiceNo As String) As ProcessingEligibility
            ' A missing profile is checked first, so it is reported even for an invoice that was
            ' already submitted.
            If LoadCurrentDeviceProfile() Is Nothing Then Return New ProcessingEligibility With {.Message = NoProfileMessage}
            Dim existing = LoadInvoiceProcessingResult(invoiceNo)
            ' The terminal status is used when present, and the local status only when the
            ' terminal one is blank. So a row with local status completed and no terminal status
            ' also counts as done.
            If existing IsNot Nothing AndAlso IsTerminalSuccess(If(String.IsNullOrWhiteSpace(existing.TerminalStatus), existing.LocalStatus, existing.TerminalStatus)) Then
                Return New ProcessingEligibility With {.Message = "Invoice " & invoiceNo & " is already " & existing.TerminalStatus & " in ZATCA."}
            End If
            Return New ProcessingEligibility With {.IsEligible = True}
        End Function

        ''' <summary>
        ''' Every field is read through FirstOf, so columns that a given COMPANY_MASTER lacks leave
        ''' that field empty instead of failing. With no table or no row, the defaults come back
        ''' blank.
        ''' </summary>
        Public Function LoadDeviceRegistrationDefaults() As DeviceRegistrationDefaults
            Dim d As New DeviceRegistrationDefaults()
            ' The IF makes the batch return no result set when COMPANY_MASTER does not exist, and
            ' Table turns that into zero rows.
            Dim dt = Table("IF OBJECT_ID('dbo.COMPANY_MASTER') IS NOT NULL SELECT TOP 1 * FROM dbo.COMPANY_MASTER")
            If dt.Rows.Count = 0 Then Return d
            Dim r = dt.Rows(0)
            d.LegalNameEn = FirstOf(r, "NAME", "en_name")
            d.LegalNameAr = FirstOf(r, "ARNAME", "ar_name")
            d.CommonName = d.LegalNameEn
            d.TaxRegistrationNo = FirstOf(r, "company_vat_ref", "TRN", "vat_no")
            d.CommercialRegistrationNo = FirstOf(r, "cr_no", "lic_no")
            Dim country = FirstOf(r, "COUNTRY")
            ' A blank or Saudi country is normalized to SA. Any other country text is passed
            ' through as stored.
            d.CountryCode = If(IsSaudiOrUnknown(country), "SA", country)
            d.StreetNameEn = FirstOf(r, "street_name", "en_address")
            d.StreetNameAr = FirstOf(r, "street_name_ar", "ar_address")
            d.AdditionalStreetName = FirstOf(r, "additional_street_name")
            d.BuildingNumber = FirstOf(r, "building_no", "building_number")
            d.AdditionalNumber = FirstOf(r, "additional_no", "additional_number")
            d.PostalCode = FirstOf(r, "postal_code", "zip", "BOBOX")
            d.District = FirstOf(r, "district")
            d.DistrictAr = FirstOf(r, "district_ar")
            d.City = FirstOf(r, "CITY")
            d.CityAr = FirstOf(r, "city_ar")
            ' The registered address reuses the English address column and falls back to the
            ' Arabic one.
            d.RegisteredAddress = FirstOf(r, "en_address", "ar_address")
            d.BusinessCategory = FirstOf(r, "business_category")
            d.OrganizationUnitName = FirstOf(r, "branch_name", "organization_unit")
            d.Email = FirstOf(r, "email", "e_mail")
            Return d
        End Function

#End Region

#Region "Profiles"

        ''' <summary>
        ''' Builds a profile from any row that has the profile columns. The secret itself is never
        ''' mapped; only a text saying whether the ciphertext column is non-NULL is. The environment
        ''' goes through ZatcaEnvironment.Normalize with Simulation as its default, and missing
        ''' numeric settings read as 0.
        ''' </summary>
        Private Shared Function MapProfile(r As DataRow) As EndpointProfile
            Return New EndpointProfile With {
                .ProfileId = Int(r, "profile_id"),
                .ProfileName = Str(r, "profile_name"),
                .ApiBaseUrl = Str(r, "api_base_url"),
                .DeviceIdentityId = Str(r, "device_identity_id"),
                .ClientId = Str(r, "client_id"),
                .ClientSecretMask = If(r.Table.Columns.Contains("client_secret_ciphertext") AndAlso Not r.IsNull("client_secret_ciphertext"), "Secret saved (encrypted)", "No secret saved"),
                .ZatcaEnvironment = ZatcaEnvironment.Normalize(Str(r, "zatca_environment"), ZatcaEnvironment.Simulation),
                .IsActive = Bool(r, "is_active"),
                .AutoProcessingEnabled = Bool(r, "auto_processing_enabled"),
                .AllowDeveloperHttp = Bool(r, "allow_developer_http"),
                .PollIntervalSeconds = Int(r, "poll_interval_seconds"),
                .BatchSize = Int(r, "batch_size"),
                .MaxRetryCount = Int(r, "max_retry_count"),
                .RetryDelaySeconds = Int(r, "retry_delay_seconds"),
                .RequestTimeoutSeconds = Int(r, "request_timeout_seconds"),
                .ArtifactPath = Str(r, "artifact_path")
            }
        End Function

        ''' <summary>
        ''' Returns rows for a list view. It covers every profile, active or not, from every PC and
        ''' database, and leaves out the URL, the timing settings and the ciphertext.
        ''' </summary>
        Public Function LoadProfiles() As DataTable
            Return Table("SELECT profile_id, profile_name, is_active, auto_processing_enabled, zatca_environment, device_identity_id, client_id, pc_name, database_name, updated_at FROM dbo.maxplus_zatca_endpoint_profile ORDER BY profile_name, profile_id")
        End Function

        ''' <summary>
        ''' Returns Nothing when the id does not exist. No PC or database filter applies here.
        ''' </summary>
        Public Function LoadProfile(profileId As Integer) As EndpointProfile
            Dim dt = Table("SELECT * FROM dbo.maxplus_zatca_endpoint_profile WHERE profile_id = @id", "@id", profileId)
            Return If(dt.Rows.Count = 0, Nothing, MapProfile(dt.Rows(0)))
        End Function

        ''' <summary>Profiles the service submits for: active, automatic processing on, registered.</summary>
        Public Function LoadAutoProcessingProfiles() As List(Of EndpointProfile)
            ' Has no PC or database filter, unlike LoadCurrentDeviceProfile, so a service sees
            ' qualifying profiles saved from every PC. Ordering by id keeps the processing order
            ' the same from one poll to the next.
            Dim dt = Table("SELECT * FROM dbo.maxplus_zatca_endpoint_profile WHERE ISNULL(is_active,0) = 1 AND ISNULL(auto_processing_enabled,0) = 1 AND ISNULL(client_id,'') <> '' AND DATALENGTH(client_secret_ciphertext) > 0 ORDER BY profile_id")
            Return dt.Rows.Cast(Of DataRow)().Select(AddressOf MapProfile).ToList()
        End Function

        ''' <summary>The plain client secret of a profile (stored encrypted), or "".</summary>
        Public Function LoadClientSecret(profileId As Integer) As String
            ' The column holds the UTF-8 bytes of the text that MySecurity.Crypt produced in
            ' SaveProfile. The bytes are decoded back to that text and then passed to
            ' MySecurity.DeCrypt, so both methods must keep the same encoding. NULL, a missing row
            ' and empty bytes all give an empty string.
            Dim bytes = TryCast(Scalar("SELECT client_secret_ciphertext FROM dbo.maxplus_zatca_endpoint_profile WHERE profile_id = @id", "@id", profileId), Byte())
            If bytes Is Nothing OrElse bytes.Length = 0 Then Return ""
            Return MySecurity.DeCrypt(Text.Encoding.UTF8.GetString(bytes))
        End Function

        ''' <summary>Inserts or updates the profile, saved for this PC and database; a blank secret keeps the stored one.</summary>
        Public Function SaveProfile(profile As EndpointProfile, plainSecret As String, userName As String) As Integer
            If profile Is Nothing Then Throw New ArgumentNullException(NameOf(profile))
            Dim secret As Object = Nothing
            ' A blank secret stays Nothing and reaches SQL as NULL, which the statement below
            ' reads as keeping the stored ciphertext. A given secret is trimmed before it is
            ' encrypted.
            If Not String.IsNullOrWhiteSpace(plainSecret) Then secret = Text.Encoding.UTF8.GetBytes(MySecurity.Crypt(plainSecret.Trim()))
            ' Name and value pairs for Command. The order within each pair matters; the order of
            ' the pairs does not.
            Dim values As Object() = {
                "@id", profile.ProfileId, "@name", If(profile.ProfileName, ""), "@url", If(profile.ApiBaseUrl, ""),
                "@device", If(profile.DeviceIdentityId, ""), "@client", If(profile.ClientId, ""),
                "@env", ZatcaEnvironment.Normalize(profile.ZatcaEnvironment, ZatcaEnvironment.Simulation),
                "@active", profile.IsActive, "@auto", profile.AutoProcessingEnabled, "@http", profile.AllowDeveloperHttp,
                "@poll", profile.PollIntervalSeconds, "@batch", profile.BatchSize, "@retries", profile.MaxRetryCount,
                "@delay", profile.RetryDelaySeconds, "@timeout", profile.RequestTimeoutSeconds, "@path", If(profile.ArtifactPath, ""),
                "@pc", Environment.MachineName, "@db", If(_databaseName, ""), "@user", If(userName, ""),
                "@secret", If(secret, CObj(DBNull.Value))}
            ' An upsert in one batch. The UPDATE runs only for a positive id, and when it touches
            ' no row (a new profile, or an id that was deleted) the INSERT creates one, marked
            ' registered when a secret was given and draft otherwise. The final SELECT returns the
            ' existing id or the SCOPE_IDENTITY of the insert. For example, saving id 0 inserts
            ' and returns the new id, and saving an existing id 7 returns 7. Every save moves the
            ' profile to this PC and database.
            Dim id = Scalar("
UPDATE dbo.maxplus_zatca_endpoint_profile SET profile_name=@name, api_base_url=@url, device_identity_id=@device, client_id=@client,
  zatca_environment=@env, is_active=@active, auto_processing_enabled=@auto, allow_developer_http=@http, poll_interval_seconds=@poll,
  batch_size=@batch, max_retry_count=@retries, retry_delay_seconds=@delay, request_timeout_seconds=@timeout, artifact_path=@path,
  pc_name=@pc, database_name=@db, client_secret_ciphertext=ISNULL(@secret, client_secret_ciphertext),
  device_status=CASE WHEN @secret IS NULL THEN device_status ELSE 'registered' END, updated_at=GETDATE(), updated_by=@user
WHERE profile_id=@id AND @id > 0;
IF @@ROWCOUNT = 0
  INSERT INTO dbo.maxplus_zatca_endpoint_profile (profile_name, api_base_url, device_identity_id, client_id, zatca_environment, is_active,
    auto_processing_enabled, allow_developer_http, poll_interval_seconds, batch_size, max_retry_count, retry_delay_seconds,
    request_timeout_seconds, artifact_path, pc_name, database_name, client_secret_ciphertext, device_status, created_at, updated_at, updated_by)
  VALUES (@name, @url, @device, @client, @env, @active, @auto, @http, @poll, @batch, @retries, @delay, @timeout, @path, @pc, @db, @secret,
    CASE WHEN @secret IS NULL THEN 'draft' ELSE 'registered' END, GETDATE(), GETDATE(), @user);
SELECT CASE WHEN @id > 0 AND EXISTS (SELECT 1 FROM dbo.maxplus_zatca_endpoint_profile WHERE profile_id=@id) THEN @id ELSE CONVERT(INT, SCOPE_IDENTITY()) END;", values)
            Return Convert.ToInt32(id, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' When device_status is NULL, it is reported as registered if a secret is stored and draft
        ''' otherwise. The ready flag needs both is_active and a stored secret. The result has one
        ''' row or none.
        ''' </summary>
        Public Function LoadDeviceStatus(profileId As Integer) As DataTable
            Return Table("SELECT device_identity_id, zatca_environment, ISNULL(device_status, CASE WHEN DATALENGTH(client_secret_ciphertext) > 0 THEN 'registered' ELSE 'draft' END) AS device_status,
  certificate_status, CONVERT(BIT, CASE WHEN ISNULL(is_active,0) = 1 AND DATALENGTH(client_secret_ciphertext) > 0 THEN 1 ELSE 0 END) AS ready, last_checked_at
FROM dbo.maxplus_zatca_endpoint_profile WHERE profile_id = @id", "@id", profileId)
        End Function

        ''' <summary>
        ''' Used by both ClearDeviceRegistration and DeleteLocalDeviceProfile. The message passes
        ''' through Security.ZatcaRedactor.Redact before it is stored, and a blank event type or
        ''' user is stored as an empty string.
        ''' </summary>
        Private Sub LogProfileEvent(profileId As Integer, eventType As String, message As String, userName As String)
            Execute("INSERT INTO dbo.maxplus_zatca_profile_event (profile_id, event_type, message, created_by, created_at) VALUES (@id, @type, @msg, @user, GETDATE())",
                    "@id", profileId, "@type", If(eventType, ""), "@msg", Security.ZatcaRedactor.Redact(message, 4000), "@user", If(userName, ""))
        End Sub

        ''' <summary>After a platform reset: the secret and readiness go; False when no row matched.</summary>
        Public Function ClearDeviceRegistration(profileId As Integer, userName As String, eventType As String, message As String) As Boolean
            ' Keeps the row, its id and its settings, so outbox rows that carry this profile_id
            ' still point to it. Only the secret and certificate status are cleared, and
            ' device_status becomes reset. Without a secret, the profile drops out of
            ' LoadCurrentDeviceProfile, HasActiveProfile and LoadAutoProcessingProfiles.
            Dim n = Execute("UPDATE dbo.maxplus_zatca_endpoint_profile SET client_secret_ciphertext = NULL, device_status = 'reset', certificate_status = NULL, last_checked_at = GETDATE(), updated_at = GETDATE(), updated_by = @user WHERE profile_id = @id", "@id", profileId, "@user", If(userName, ""))
            ' The event is logged only after a row was actually updated, so an unknown id leaves
            ' no event behind.
            If n = 0 Then Return False
            LogProfileEvent(profileId, eventType, message, userName)
            Return True
        End Function

        Public Function DeleteLocalDeviceProfile(profileId As Integer, userName As String, message As String) As Boolean
            ' The event row is inserted before the delete, so the log keeps the profile id after
            ' the profile row is gone.
            LogProfileEvent(profileId, "delete_local", message, userName)
            Return Execute("DELETE FROM dbo.maxplus_zatca_endpoint_profile WHERE profile_id = @id", "@id", profileId) > 0
        End Function

#End Region

#Region "Automatic processing lease"

        Public Function LoadAutoProcessingLeaseStatus(leaseName As String) As AutoProcessingLeaseStatus
            ' Works before the lease table exists. OBJECT_ID picks the branch, and the fallback
            ' returns a column named no_table with no rows, so whether owner_machine is present
            ' tells the two cases apart. Expiry is judged by the database's UTC clock, not this
            ' PC's clock.
            Dim dt = Table("IF OBJECT_ID('dbo.maxplus_zatca_service_lease') IS NOT NULL SELECT owner_machine, expires_at_utc, CONVERT(BIT, CASE WHEN expires_at_utc < GETUTCDATE() THEN 1 ELSE 0 END) AS is_expired FROM dbo.maxplus_zatca_service_lease WHERE lease_name = @name ELSE SELECT CONVERT(NVARCHAR(1), NULL) AS no_table WHERE 1 = 0",
                           "@name", If(String.IsNullOrWhiteSpace(leaseName), DefaultLeaseName, leaseName))
            Dim status As New AutoProcessingLeaseStatus With {.TableExists = dt.Columns.Contains("owner_machine")}
            If Not status.TableExists Then
                status.Message = "Automatic processing lease table is missing."
            ElseIf dt.Rows.Count = 0 Then
                status.Message = "No service owns automatic processing yet."
            Else
                Dim r = dt.Rows(0)
                status.OwnerMachine = Str(r, "owner_machine")
                ' ExpiresAtUtc keeps its default when the column is NULL.
                If Not r.IsNull("expires_at_utc") Then status.ExpiresAtUtc = CDate(r("expires_at_utc"))
                status.IsExpired = Bool(r, "is_expired")
                ' A lease with no owner and a past expiry reads "Automatic processing owner: -
                ' (expired)".
                status.Message = "Automatic processing owner: " & If(status.OwnerMachine = "", "-", status.OwnerMachine) & If(status.IsExpired, " (expired)", "")
            End If
            Return status
        End Function

        ''' <summary>Takes or renews the lease for this machine when it is free, expired or already ours.</summary>
        Public Function TryAcquireAutoProcessingLease(machineName As String, leaseSeconds As Integer) As Boolean
            ' One batch takes the lease when it is free, expired or already held by this machine,
            ' and sets the expiry to leaseSeconds from now. Another machine's unexpired lease
            ' blocks the UPDATE. The row is inserted only when none exists yet. The final SELECT
            ' reports ownership, so both a renewal and a fresh take return True. For example,
            ' machine B calling while A holds the lease for two more minutes changes nothing and
            ' gets False. To keep the lease, a holder has to call again before the expiry passes.
            Return Convert.ToInt32(Scalar("
UPDATE dbo.maxplus_zatca_service_lease SET owner_machine = @m, expires_at_utc = DATEADD(SECOND, @s, GETUTCDATE()), renewed_at_utc = GETUTCDATE()
WHERE lease_name = @n AND (owner_machine = @m OR owner_machine IS NULL OR expires_at_utc < GETUTCDATE());
IF @@ROWCOUNT = 0 AND NOT EXISTS (SELECT 1 FROM dbo.maxplus_zatca_service_lease WHERE lease_name = @n)
  INSERT INTO dbo.maxplus_zatca_service_lease (lease_name, owner_machine, expires_at_utc, renewed_at_utc) VALUES (@n, @m, DATEADD(SECOND, @s, GETUTCDATE()), GETUTCDATE());
SELECT CASE WHEN EXISTS (SELECT 1 FROM dbo.maxplus_zatca_service_lease WHERE lease_name = @n AND owner_machine = @m) THEN 1 ELSE 0 END;",
                "@n", DefaultLeaseName, "@m", machineName, "@s", leaseSeconds)) = 1
        End Function

#End Region

#Region "Outbox"

        ''' <summary>
        ''' Turns an outbox row into a result for one document. The message is the stored error if
        ''' there is one; otherwise it is a status line built from the terminal status, or from the
        ''' local status when the terminal one is blank. SuccessCount uses the same
        ''' terminal-then-local choice. FailedCount is 1 for local status failed or terminal status
        ''' rejected. Example: local queued, terminal empty and no error give "ZATCA status:
        ''' queued", with success 0 and failed 0.
        ''' </summary>
        Private Shared Function MapResult(r As DataRow) As ProcessingResult
            Dim local = Str(r, "local_status")
            Dim terminal = Str(r, "terminal_status")
            Dim failed = local = "failed" OrElse terminal = "rejected"
            Return New ProcessingResult With {
                .InvoiceNo = FirstOf(r, "invoice_no", "source_doc_ref"),
                .OutboxId = CLng(Int(r, "outbox_id")),
                .RequestId = Str(r, "maxplus_request_id"),
                .LocalStatus = local,
                .TerminalStatus = terminal,
                .Message = If(Str(r, "last_error") <> "", Str(r, "last_error"), "ZATCA status: " & If(terminal <> "", terminal, local)),
                .ProcessedCount = 1,
                .SuccessCount = If(IsTerminalSuccess(If(terminal <> "", terminal, local)), 1, 0),
                .FailedCount = If(failed, 1, 0)
            }
        End Function

        ''' <summary>
        ''' Returns Nothing when the id is not found.
        ''' </summary>
        Public Function LoadOutboxRow(outboxId As Long) As DataRow
            Dim dt = Table("SELECT * FROM dbo.maxplus_zatca_outbox WHERE outbox_id = @id", "@id", outboxId)
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        Public Function LoadOutboxAttempts(outboxId As Long) As DataTable
            ' Lists the newest attempt first. payload_path is filled once ArchiveExistingArtifacts
            ' has moved the payloads of that attempt into a file.
            Return Table("SELECT attempt_id, attempted_at, http_status, response_payload, payload_path FROM dbo.maxplus_zatca_attempt WHERE outbox_id = @id ORDER BY attempt_id DESC", "@id", outboxId)
        End Function

        Public Function FindOutboxId(invoiceNo As String) As Long
            ' Matches either the invoice number or the source reference, across all branches and
            ' profiles, and returns the newest matching row. When nothing matches, the If fallback
            ' gives 0.
            Return Convert.ToInt64(If(Scalar("SELECT TOP 1 outbox_id FROM dbo.maxplus_zatca_outbox WHERE invoice_no = @no OR source_doc_ref = @no ORDER BY outbox_id DESC", "@no", If(invoiceNo, "").Trim()), 0L), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The newest outbox state of the invoice, or Nothing when it was never queued.</summary>
        Public Function LoadInvoiceProcessingResult(invoiceNo As String) As ProcessingResult
            ' Makes two round trips: the id lookup, then the full row that MapResult reads.
            Dim id = FindOutboxId(invoiceNo)
            If id = 0 Then Return Nothing
            Return MapResult(LoadOutboxRow(id))
        End Function

        Public Function HasPrintableArtifact(invoiceNo As String, branchCode As String) As Boolean
            ' A row is printable only when it has a non-blank QR value and a success status,
            ' either terminal or local, with both compared in lower case. A blank branch matches
            ' any branch; otherwise the branch must match exactly. SELECT TOP 1 1 returns no row
            ' when nothing qualifies, which Scalar gives as Nothing.
            Return Scalar("SELECT TOP 1 1 FROM dbo.maxplus_zatca_outbox WHERE (invoice_no = @no OR source_doc_ref = @no) AND (@branch = '' OR ISNULL(branch_code,'') = @branch)
  AND NULLIF(LTRIM(RTRIM(CONVERT(NVARCHAR(MAX), qr_value))), N'') IS NOT NULL
  AND (LOWER(ISNULL(terminal_status,'')) IN (" & SuccessStatuses & ") OR LOWER(ISNULL(local_status,'')) IN (" & LocalSuccessStatuses & "))",
                          "@no", If(invoiceNo, "").Trim(), "@branch", If(branchCode, "").Trim()) IsNot Nothing
        End Function

        ''' <summary>
        ''' What the outbox records for a document: a POS bill (a kind naming POS or a bill, or no
        ''' kind) is a simplified invoice, reported; a sales invoice, credit note or debit note of the
        ''' office screens goes for clearance. The document's own type (SO_IN_HEADER.DOC_TYPE IN, CN,
        ''' DN, or the bill's BillType, where CN and SR are returns) makes it a credit or debit note.
        ''' </summary>
        Public Shared Function ClassifyDocument(documentType As String, sourceDocType As String) As (SourceModule As String, InvoiceType As String, SubmissionModel As String)
            ' Worked cases: ("POS Bill", "") gives POS, simplified, reporting; ("Sales Invoice",
            ' "CN") gives SALES, credit_note, clearance; ("", "DN") gives POS, debit_note,
            ' reporting. The credit test runs before the debit test, so a source type of CN wins
            ' over a kind that names DEBIT.
            Dim kind = If(documentType, "").Trim().ToUpperInvariant()
            Dim docType = If(sourceDocType, "").Trim().ToUpperInvariant()
            ' An empty kind counts as POS.
            Dim pos = kind.Length = 0 OrElse kind.Contains("POS") OrElse kind.Contains("BILL")
            Dim invoiceType = If(docType = "CN" OrElse docType = "SR" OrElse kind.Contains("CREDIT"), "credit_note",
                              If(docType = "DN" OrElse kind.Contains("DEBIT"), "debit_note", If(pos, "simplified", "standard")))
            ' The submission model follows the source, not the invoice type: every POS document,
            ' notes included, is reported, and every other document goes for clearance.
            Return (If(pos, "POS", "SALES"), invoiceType, If(pos, "reporting", "clearance"))
        End Function

        ''' <summary>
        ''' The document as its screen saved it: a POS bill in bill_mast (by receipt or bill number),
        ''' an office document in SO_IN_HEADER (by DOC_REF); columns doc_type, issue_date,
        ''' total_amount, vat_amount. Nothing when it is not there.
        ''' </summary>
        Public Function LoadSourceDocument(sourceModule As String, docRef As String, branchCode As String) As DataRow
            ' The @module parameter picks the branch inside SQL, and each branch is skipped when
            ' its table is missing, which gives zero rows and so Nothing. For POS, both receiptNo
            ' and bill_no are compared as text, and a receipt-number match is preferred. A blank
            ' branch matches any branch. Both branches alias their columns to the same four names,
            ' so QueueInvoice reads one shape.
            Dim dt = Table("IF @module = 'POS' AND OBJECT_ID('dbo.bill_mast') IS NOT NULL
  SELECT TOP 1 BillType AS doc_type, sales_date AS issue_date, net_amt AS total_amount, vat_amt AS vat_amount FROM dbo.bill_mast
  WHERE (CONVERT(NVARCHAR(80), receiptNo) = @no OR CONVERT(NVARCHAR(80), bill_no) = @no) AND (@branch = '' OR branch_code = @branch)
  ORDER BY CASE WHEN CONVERT(NVARCHAR(80), receiptNo) = @no THEN 0 ELSE 1 END
ELSE IF @module <> 'POS' AND OBJECT_ID('dbo.SO_IN_HEADER') IS NOT NULL
  SELECT TOP 1 DOC_TYPE AS doc_type, DOC_DATE AS issue_date, BASE_AMT AS total_amount, vat_amt AS vat_amount FROM dbo.SO_IN_HEADER
  WHERE DOC_REF = @no AND (@branch = '' OR branch_code = @branch)", "@module", If(sourceModule, ""), "@no", If(docRef, "").Trim(), "@branch", If(branchCode, "").Trim())
            Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
        End Function

        ''' <summary>
        ''' Adds the document to the outbox for the profile (or returns the row it already has), as
        ''' what it is (ClassifyDocument), with its date, total and VAT from the table its screen
        ''' saved it in; source_module is POS or SALES, as the print QR lookup reads it.
        ''' </summary>
        Public Function QueueInvoice(documentType As String, invoiceNo As String, branchCode As String, profileId As Long, userName As String) As Long
            Dim no = If(invoiceNo, "").Trim()
            If no.Length = 0 Then Throw New ArgumentException("The document reference is required.", NameOf(invoiceNo))
            Dim branch = If(branchCode, "").Trim()
            ' A reference is queued at most once per branch. If a row already exists for this
            ' number in this branch, its id is returned without looking at profile or document
            ' type. The branch match is exact, so a blank branch matches only rows whose branch is
            ' blank or NULL.
            Dim existing = Scalar("SELECT TOP 1 outbox_id FROM dbo.maxplus_zatca_outbox WHERE (invoice_no = @no OR source_doc_ref = @no) AND ISNULL(branch_code,'') = @branch ORDER BY outbox_id DESC", "@no", no, "@branch", branch)
            If existing IsNot Nothing Then Return Convert.ToInt64(existing, CultureInfo.InvariantCulture)
            ' Classification runs twice. The first pass, with no source type, only decides which
            ' table to read. The second pass uses the type read from that table, so a stored CN or
            ' DN turns the document into a note.
            Dim kind = ClassifyDocument(documentType, "")
            Dim source = LoadSourceDocument(kind.SourceModule, no, branch)
            ' Without a source row, the type falls back to what the kind implies: empty for POS,
            ' and CN, DN or IN for office documents. For example, the kind "Credit Note" with no
            ' source row gives CN.
            Dim docType = If(source IsNot Nothing, Str(source, "doc_type"), If(kind.SourceModule = "POS", "", If(kind.InvoiceType = "credit_note", "CN", If(kind.InvoiceType = "debit_note", "DN", "IN"))))
            kind = ClassifyDocument(documentType, docType)
            ' invoice_no and source_doc_ref both receive the trimmed reference. A missing issue
            ' date becomes the insert time, while total and VAT stay NULL when there is no source
            ' row. The new row starts as queued with zero retries, and its identity is returned.
            Return Convert.ToInt64(Scalar("
INSERT INTO dbo.maxplus_zatca_outbox (profile_id, source_module, source_table, source_doc_ref, source_doc_type, branch_code, invoice_no, invoice_type,
  submission_model, issue_date, total_amount, vat_amount, local_status, retry_count, created_at, created_by, updated_at)
VALUES (@profile, @module, @table, @no, @type, @branch, @no, @invoice_type, @model, ISNULL(@date, GETDATE()), @total, @vat, 'queued', 0, GETDATE(), @user, GETDATE());
SELECT CONVERT(BIGINT, SCOPE_IDENTITY());", "@profile", profileId, "@module", kind.SourceModule, "@table", If(kind.SourceModule = "POS", "bill_mast", "SO_IN_HEADER"),
                "@no", no, "@type", docType, "@branch", branch, "@invoice_type", kind.InvoiceType, "@model", kind.SubmissionModel,
                "@date", SourceValue(source, "issue_date"), "@total", SourceValue(source, "total_amount"), "@vat", SourceValue(source, "vat_amount"), "@user", If(userName, "")), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Returns DBNull rather than Nothing so the parameter is sent as NULL. It relies on both
        ''' LoadSourceDocument branches aliasing all three columns it reads.
        ''' </summary>
        Private Shared Function SourceValue(row As DataRow, column As String) As Object
            Return If(row Is Nothing, DBNull.Value, row(column))
        End Function

        ''' <summary>Queues a failed, blocked or cancelled row again; False when it is not retryable.</summary>
        Public Function RetryQueueItem(outboxId As Long) As Boolean
            ' Keeps retry_count and last_error. Automatic processing picks the row up again only
            ' while retry_count is still below the profile's limit; RequestManualRetry is the
            ' variant that resets the count.
            Return Execute("UPDATE dbo.maxplus_zatca_outbox SET local_status = 'queued', next_attempt_at = NULL, updated_at = GETDATE() WHERE outbox_id = @id AND LOWER(ISNULL(local_status,'')) IN (" & RetryableStatuses & ")", "@id", outboxId) > 0
        End Function

        ''' <summary>As RetryQueueItem, and the retry count and error start afresh.</summary>
        Public Function RequestManualRetry(outboxId As Long, userName As String) As Boolean
            ' Resetting retry_count and clearing next_attempt_at makes the row due at once for
            ' LoadPendingOutboxIds.
            Return Execute("UPDATE dbo.maxplus_zatca_outbox SET local_status = 'queued', retry_count = 0, last_error = NULL, next_attempt_at = NULL, updated_at = GETDATE(), updated_by = @user WHERE outbox_id = @id AND LOWER(ISNULL(local_status,'')) IN (" & RetryableStatuses & ")", "@id", outboxId, "@user", If(userName, "")) > 0
        End Function

        ''' <summary>Rows of the profile due for automatic submission, oldest first.</summary>
        Public Function LoadPendingOutboxIds(profileId As Integer, batchSize As Integer, maxRetryCount As Integer) As List(Of Long)
            ' Batch size and retry limit are clamped to at least 1. A NULL next_attempt_at is
            ' compared as 1900-01-01, so it counts as due, and ordering by id takes the oldest
            ' rows first. Example: batch 0 and retries 3 return at most one row, with retry_count
            ' 0, 1 or 2.
            Dim dt = Table("SELECT TOP (@n) outbox_id FROM dbo.maxplus_zatca_outbox WHERE profile_id = @p AND LOWER(ISNULL(local_status,'')) IN (" & PendingStatuses & ")
  AND ISNULL(next_attempt_at, '19000101') <= GETDATE() AND ISNULL(retry_count,0) < @max ORDER BY outbox_id", "@n", Math.Max(1, batchSize), "@p", profileId, "@max", Math.Max(1, maxRetryCount))
            ' Reads the id by column position, since it is the only column selected.
            Return dt.Rows.Cast(Of DataRow)().Select(Function(r) Convert.ToInt64(r(0), CultureInfo.InvariantCulture)).ToList()
        End Function

        ''' <summary>
        ''' Moves the row out of PendingStatuses so the next LoadPendingOutboxIds does not pick it
        ''' again while its request is in flight. Submitting is not retryable either, so the row
        ''' stays put until SaveSubmissionResult or MarkSubmissionFailed changes it.
        ''' </summary>
        Public Sub MarkSubmitting(outboxId As Long)
            Execute("UPDATE dbo.maxplus_zatca_outbox SET local_status = 'submitting', updated_at = GETDATE() WHERE outbox_id = @id", "@id", outboxId)
        End Sub

        ''' <summary>Stores the platform's answer: statuses, request id, hash, QR and signed XML.</summary>
        Public Sub SaveSubmissionResult(outboxId As Long, localStatus As String, terminalStatus As String, requestId As String, invoiceHash As String, qrValue As String, signedXml As String, message As String)
            ' NULLIF turns blank inputs into NULL, so a result without a hash, QR or signed XML
            ' stores NULL in those columns, and a blank message clears last_error.
            ' artifact_received_at is stamped only when a QR value arrives and otherwise keeps its
            ' earlier value.
            Execute("UPDATE dbo.maxplus_zatca_outbox SET local_status = @local, terminal_status = NULLIF(@terminal,''), maxplus_request_id = NULLIF(@req,''),
  invoice_hash = NULLIF(@hash,''), qr_value = NULLIF(@qr,''), signed_xml = NULLIF(@xml,''), last_error = NULLIF(@msg,''),
  artifact_received_at = CASE WHEN NULLIF(@qr,'') IS NULL THEN artifact_received_at ELSE GETDATE() END, updated_at = GETDATE() WHERE outbox_id = @id",
                    "@id", outboxId, "@local", localStatus, "@terminal", If(terminalStatus, ""), "@req", If(requestId, ""), "@hash", If(invoiceHash, ""),
                    "@qr", If(qrValue, ""), "@xml", If(signedXml, ""), "@msg", Security.ZatcaRedactor.Redact(message, 4000))
        End Sub

        ''' <summary>A failed attempt: counted, and queued again after the delay until the retries run out.</summary>
        Public Sub MarkSubmissionFailed(outboxId As Long, message As String, maxRetryCount As Integer, retryDelaySeconds As Integer)
            ' SQL Server evaluates every SET expression against the row as it was before the
            ' update, so the increment and the status test both start from the old count. Example
            ' with max 3: a count of 1 becomes 2 and queued; a count of 2 becomes 3 and failed.
            ' next_attempt_at is also set on the final failure, but failed rows are not pending,
            ' so it is not used.
            Execute("UPDATE dbo.maxplus_zatca_outbox SET retry_count = ISNULL(retry_count,0) + 1,
  local_status = CASE WHEN ISNULL(retry_count,0) + 1 >= @max THEN 'failed' ELSE 'queued' END,
  next_attempt_at = DATEADD(SECOND, @delay, GETDATE()), last_error = @msg, updated_at = GETDATE() WHERE outbox_id = @id",
                    "@id", outboxId, "@max", Math.Max(1, maxRetryCount), "@delay", Math.Max(0, retryDelaySeconds), "@msg", Security.ZatcaRedactor.Redact(message, 4000))
        End Sub

        ''' <summary>
        ''' Both payloads pass through the redactor before they are stored. They use a limit
        ''' argument of 0, where messages and events use 4000.
        ''' </summary>
        Public Sub LogAttempt(outboxId As Long, httpStatus As Integer, requestPayload As String, responsePayload As String)
            Execute("INSERT INTO dbo.maxplus_zatca_attempt (outbox_id, http_status, request_payload, response_payload, attempted_at) VALUES (@id, @status, @req, @resp, GETDATE())",
                    "@id", outboxId, "@status", httpStatus, "@req", Security.ZatcaRedactor.Redact(requestPayload, 0), "@resp", Security.ZatcaRedactor.Redact(responsePayload, 0))
        End Sub

        ''' <summary>
        ''' Only the listed column names can reach ORDER BY, because the result is pasted into the
        ''' SQL text; anything else sorts by updated_at. outbox_id DESC is always appended as a
        ''' tie-breaker so pages stay stable. For example, ("Issue_Date", True) gives "issue_date
        ''' ASC, outbox_id DESC".
        ''' </summary>
        Private Shared Function SortExpression(column As String, ascending As Boolean) As String
            Dim allowed = {"invoice_no", "branch_code", "source_doc_type", "issue_date", "local_status", "source_module", "terminal_status", "retry_count", "updated_at", "outbox_id"}
            Dim c = If(column, "").Trim().ToLowerInvariant()
            If Not allowed.Contains(c) Then c = "updated_at"
            Return c & If(ascending, " ASC", " DESC") & ", outbox_id DESC"
        End Function

        ''' <summary>
        ''' One page of outbox rows with the filter applied; total_rows carries the count of all matches.
        ''' The dashboard's source filter Office is every row not from the POS (the office screens' SALES).
        ''' </summary>
        Public Function LoadDashboard(filter As DashboardFilter) As DataTable
            Dim f = If(filter, New DashboardFilter())
            ' PageSize wins when it is positive; otherwise RecordLimit is used, with 1 as the
            ' floor. A page number below 1 becomes 1. Example: page 3 with size 50 skips 100 rows.
            Dim size = Math.Max(1, If(f.PageSize > 0, f.PageSize, f.RecordLimit))
            Dim page = Math.Max(1, f.PageNumber)
            ' COUNT(*) OVER () is evaluated before OFFSET and FETCH, so every row of the page
            ' carries the total number of matches, and a page past the end returns no rows at all.
            ' When ToDate has no time part, rows at any time on that day match. Blank filters are
            ' off. The Office module matches every row whose source_module is not POS, including
            ' NULL.
            Return Table("SELECT outbox_id, profile_id, source_module, source_table, source_doc_ref, source_doc_type, branch_code, invoice_no, invoice_type,
  submission_model, issue_date, local_status, terminal_status, maxplus_request_id, retry_count, last_error, updated_at, COUNT(*) OVER () AS total_rows
FROM dbo.maxplus_zatca_outbox
WHERE (@from IS NULL OR issue_date >= @from) AND (@to IS NULL OR issue_date < DATEADD(DAY, 1, @to))
  AND (@branch = '' OR branch_code = @branch) AND (@module = '' OR source_module = @module OR (@module = 'Office' AND ISNULL(source_module,'') <> 'POS')) AND (@type = '' OR invoice_type = @type OR source_doc_type = @type)
  AND (@status = '' OR local_status = @status OR terminal_status = @status)
  AND (@needs = 0 OR LOWER(ISNULL(local_status,'')) NOT IN (" & LocalSuccessStatuses & "))
ORDER BY " & SortExpression(f.SortColumn, f.SortAscending) & " OFFSET @skip ROWS FETCH NEXT @size ROWS ONLY",
                "@from", If(f.FromDate.HasValue, CObj(f.FromDate.Value), DBNull.Value), "@to", If(f.ToDate.HasValue, CObj(f.ToDate.Value), DBNull.Value),
                "@branch", If(f.BranchCode, "").Trim(), "@module", If(f.SourceModule, "").Trim(), "@type", If(f.InvoiceType, "").Trim(),
                "@status", If(f.Status, "").Trim(), "@needs", If(f.NeedsProcessingOnly, 1, 0), "@skip", (page - 1) * size, "@size", size)
        End Function

        Public Function LoadAutoSubmitCancellationSummary() As AutoSubmitCancellationSummary
            ' Uses the same WHERE clause as CancelAutoSubmitForUnsubmittedInvoices, so it counts
            ' the rows that method would change. With no match, SUM yields NULL, which Int reads
            ' as 0.
            Dim dt = Table("SELECT SUM(CASE WHEN source_module = 'POS' THEN 1 ELSE 0 END) AS pos, SUM(CASE WHEN source_module = 'POS' THEN 0 ELSE 1 END) AS office
FROM dbo.maxplus_zatca_outbox WHERE LOWER(ISNULL(local_status,'')) IN (" & PendingStatuses & ") AND ISNULL(maxplus_request_id,'') = ''")
            Dim s As New AutoSubmitCancellationSummary()
            If dt.Rows.Count > 0 Then
                s.PosCandidateCount = Int(dt.Rows(0), "pos")
                s.OfficeCandidateCount = Int(dt.Rows(0), "office")
                s.OutboxCandidateCount = s.PosCandidateCount + s.OfficeCandidateCount
            End If
            Return s
        End Function

        ''' <summary>Takes the not-yet-submitted rows out of automatic submission; Upload now still works on them.</summary>
        Public Function CancelAutoSubmitForUnsubmittedInvoices(userName As String) As AutoSubmitCancellationSummary
            ' OUTPUT deleted.source_module returns one row per changed row, and Table reads it
            ' like a query, so the counts come from the rows actually updated. Rows that already
            ' have a request id are not touched. auto_submit_cancelled is in RetryableStatuses, so
            ' RetryQueueItem can queue a cancelled row again.
            Dim dt = Table("UPDATE dbo.maxplus_zatca_outbox SET local_status = 'auto_submit_cancelled', updated_at = GETDATE(), updated_by = @user
OUTPUT deleted.source_module WHERE LOWER(ISNULL(local_status,'')) IN (" & PendingStatuses & ") AND ISNULL(maxplus_request_id,'') = ''", "@user", If(userName, ""))
            ' POS is matched exactly after trimming, so a NULL or differently spelled module
            ' counts as office.
            Dim pos = dt.Rows.Cast(Of DataRow)().Count(Function(r) Str(r, "source_module") = "POS")
            ' The same two counts fill the candidate, marked and cancelled fields.
            Return New AutoSubmitCancellationSummary With {
                .PosCandidateCount = pos, .OfficeCandidateCount = dt.Rows.Count - pos, .OutboxCandidateCount = dt.Rows.Count,
                .PosRowsMarkedUploaded = pos, .OfficeRowsMarkedUploaded = dt.Rows.Count - pos, .OutboxRowsCancelled = dt.Rows.Count}
        End Function

#End Region

#Region "Artifact archive"

        ''' <summary>
        ''' Returns 1 only when both archive path columns exist. Without them, the preview and the
        ''' archive stop with a message.
        ''' </summary>
        Private Const ArchiveSchemaSql As String = "SELECT CASE WHEN COL_LENGTH('dbo.maxplus_zatca_outbox','signed_xml_path') IS NOT NULL AND COL_LENGTH('dbo.maxplus_zatca_attempt','payload_path') IS NOT NULL THEN 1 ELSE 0 END"

        Public Function LoadArtifactArchivePreview(profileId As Integer) As ArtifactArchivePreview
            If Convert.ToInt32(Scalar(ArchiveSchemaSql)) = 0 Then Return New ArtifactArchivePreview With {.Message = "Archive tracking columns are missing (signed_xml_path, payload_path). Run the database upgrade."}
            ' Counts the rows of the profile that still hold content in the database and estimates
            ' their size with DATALENGTH. Each subtotal is wrapped in ISNULL, so a profile with no
            ' content gives 0 bytes.
            Dim dt = Table("SELECT
  (SELECT COUNT(*) FROM dbo.maxplus_zatca_outbox WHERE profile_id = @p AND signed_xml IS NOT NULL) AS xml_rows,
  (SELECT COUNT(*) FROM dbo.maxplus_zatca_attempt a JOIN dbo.maxplus_zatca_outbox o ON o.outbox_id = a.outbox_id WHERE o.profile_id = @p AND (a.request_payload IS NOT NULL OR a.response_payload IS NOT NULL)) AS attempt_rows,
  ISNULL((SELECT SUM(CONVERT(BIGINT, DATALENGTH(signed_xml))) FROM dbo.maxplus_zatca_outbox WHERE profile_id = @p), 0)
  + ISNULL((SELECT SUM(CONVERT(BIGINT, ISNULL(DATALENGTH(a.request_payload),0) + ISNULL(DATALENGTH(a.response_payload),0))) FROM dbo.maxplus_zatca_attempt a JOIN dbo.maxplus_zatca_outbox o ON o.outbox_id = a.outbox_id WHERE o.profile_id = @p), 0) AS bytes", "@p", profileId)
            Dim r = dt.Rows(0)
            Return New ArtifactArchivePreview With {.SchemaReady = True, .SignedXmlRowCount = Int(r, "xml_rows"), .AttemptRowCount = Int(r, "attempt_rows"), .EstimatedBytes = Convert.ToInt64(r("bytes"), CultureInfo.InvariantCulture)}
        End Function

        ''' <summary>Moves up to batchSize signed XML documents and attempt payloads of the profile to files under its artifact folder.</summary>
        Public Function ArchiveExistingArtifacts(profileId As Integer, batchSize As Integer, userName As String) As ArtifactArchiveBatchResult
            Dim result As New ArtifactArchiveBatchResult()
            ' The preview also serves as the schema check, and its message is carried over into
            ' the result.
            Dim preview = LoadArtifactArchivePreview(profileId)
            result.SchemaReady = preview.SchemaReady
            result.Message = preview.Message
            If Not preview.SchemaReady Then Return result
            Dim profile = LoadProfile(profileId)
            ' A missing profile passes an empty artifact path, which leaves ResolveArtifactRoot to
            ' choose the folder.
            Dim root = ZatcaArtifactArchiveService.ResolveArtifactRoot(If(profile Is Nothing, "", profile.ArtifactPath))
            ' The same limit applies separately to signed XML and to attempts, so one call can
            ' move up to twice batchSize items.
            Dim n = Math.Max(1, batchSize)

            ' Each file is written first, and the database copy is cleared only after the write
            ' returns. Rows are taken in id order, so repeated calls work through the backlog from
            ' the oldest row.
            For Each r As DataRow In Table("SELECT TOP (@n) outbox_id, created_at, signed_xml FROM dbo.maxplus_zatca_outbox WHERE profile_id = @p AND signed_xml IS NOT NULL ORDER BY outbox_id", "@n", n, "@p", profileId).Rows
                Try
                    Dim id = Convert.ToInt64(r("outbox_id"), CultureInfo.InvariantCulture)
                    ' The row's creation time, or now when it is NULL, is passed to WriteArtifact
                    ' together with the content.
                    Dim file = ZatcaArtifactArchiveService.WriteArtifact(root, "signed", id, If(r.IsNull("created_at"), Date.Now, CDate(r("created_at"))), Str(r, "signed_xml"))
                    Execute("UPDATE dbo.maxplus_zatca_outbox SET signed_xml_path = @path, signed_xml = NULL, updated_by = @user WHERE outbox_id = @id", "@path", file, "@user", If(userName, ""), "@id", id)
                    result.SignedXmlRowsArchived += 1
                Catch
                    result.FailedRowCount += 1
                End Try
            Next
            For Each r As DataRow In Table("SELECT TOP (@n) a.attempt_id, a.attempted_at, a.request_payload, a.response_payload FROM dbo.maxplus_zatca_attempt a JOIN dbo.maxplus_zatca_outbox o ON o.outbox_id = a.outbox_id
WHERE o.profile_id = @p AND (a.request_payload IS NOT NULL OR a.response_payload IS NOT NULL) ORDER BY a.attempt_id", "@n", n, "@p", profileId).Rows
                Try
                    Dim id = Convert.ToInt64(r("attempt_id"), CultureInfo.InvariantCulture)
                    ' Request and response are stored together as one JSON object with the keys
                    ' request and response; a NULL payload becomes an empty string in it.
                    Dim content = New Newtonsoft.Json.Linq.JObject From {{"request", Str(r, "request_payload")}, {"response", Str(r, "response_payload")}}.ToString()
                    Dim file = ZatcaArtifactArchiveService.WriteArtifact(root, "attempt", id, If(r.IsNull("attempted_at"), Date.Now, CDate(r("attempted_at"))), content)
                    ' Both payload columns are cleared in the same update, so afterwards the file
                    ' holds the only copy of the attempt's payloads.
                    Execute("UPDATE dbo.maxplus_zatca_attempt SET payload_path = @path, request_payload = NULL, response_payload = NULL WHERE attempt_id = @id", "@path", file, "@id", id)
                    result.AttemptRowsArchived += 1
                Catch
                    result.FailedRowCount += 1
                End Try
            Next

            ' Re-reading the preview reports what is still left after this batch, which tells the
            ' caller whether another run is needed.
            Dim after = LoadArtifactArchivePreview(profileId)
            result.RemainingSignedXmlRowCount = after.SignedXmlRowCount
            result.RemainingAttemptRowCount = after.AttemptRowCount
            Return result
        End Function

#End Region

    End Class

End Namespace
