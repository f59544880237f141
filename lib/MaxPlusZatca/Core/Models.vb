' Plain data carriers used around submission: the processing result and eligibility report, the
' endpoint profile with its polling, retry and timeout defaults, and the seller details that fill
' the invoice header. Registration, maintenance and their result, artifact-archive counts and the
' service-lease status are also here. The only logic is two read-only totals, which add their
' counts at each read.
Namespace MaxPlusZatca.Core

    ''' <summary>What one processing run did, and the state of the invoice it touched.</summary>
    Public Class ProcessingResult
        ''' <summary>
        ''' The trimmed number from the caller, or the row's invoice_no when the result comes from
        ''' SubmitAsync.
        ''' </summary>
        Public Property InvoiceNo As String
        ''' <summary>
        ''' Stays 0 on the not_ready result, since no outbox row is looked up there.
        ''' </summary>
        Public Property OutboxId As Long
        ''' <summary>
        ''' Filled from the reply's request_id only when the platform answered with a 2xx status; ""
        ''' when absent.
        ''' </summary>
        Public Property RequestId As String
        ''' <summary>
        ''' Set by the processor to not_ready, idle, failed, reported, cleared or
        ''' accepted_with_warnings, or to whatever the repository stored after Failed.
        ''' </summary>
        Public Property LocalStatus As String
        ''' <summary>
        ''' Reported, cleared, accepted_with_warnings or rejected after a 2xx reply; left Nothing on
        ''' the failure paths.
        ''' </summary>
        Public Property TerminalStatus As String
        Public Property Message As String
        ''' <summary>
        ''' SubmitAsync sets this to 1 for each row, and ProcessPendingAsync sums it over the cycle.
        ''' </summary>
        Public Property ProcessedCount As Integer
        ''' <summary>
        ''' For each returned submission, SuccessCount plus FailedCount equals ProcessedCount.
        ''' </summary>
        Public Property SuccessCount As Integer
        Public Property FailedCount As Integer
    End Class

    ''' <summary>Whether a document or the company falls under e-invoicing here, and why not.</summary>
    Public Class ProcessingEligibility
        Public Property IsEligible As Boolean
        Public Property IsNotApplicable As Boolean
        Public Property Message As String
    End Class

    ''' <summary>One row of maxplus_zatca_endpoint_profile: where and how this PC submits.</summary>
    Public Class EndpointProfile
        ''' <summary>
        ''' The key used to queue rows, pick due rows and load the client secret.
        ''' </summary>
        Public Property ProfileId As Integer
        Public Property ProfileName As String
        ''' <summary>
        ''' Must be an absolute URL; PostAsync accepts http only when AllowDeveloperHttp is set, and
        ''' https otherwise.
        ''' </summary>
        Public Property ApiBaseUrl As String
        Public Property DeviceIdentityId As String
        ''' <summary>
        ''' Sent as the Basic auth user name; when it is blank, PostAsync adds no Authorization
        ''' header.
        ''' </summary>
        Public Property ClientId As String
        ''' <summary>
        ''' The processor never reads this, since it takes the secret itself from LoadClientSecret.
        ''' </summary>
        Public Property ClientSecretMask As String
        ''' <summary>
        ''' ZatcaEnvironment.Normalize maps spellings such as "core" to production and "sandbox" to
        ''' developerPortal.
        ''' </summary>
        Public Property ZatcaEnvironment As String
        Public Property IsActive As Boolean
        Public Property AutoProcessingEnabled As Boolean
        Public Property AllowDeveloperHttp As Boolean
        ''' <summary>
        ''' The processor does not read this value.
        ''' </summary>
        Public Property PollIntervalSeconds As Integer = 60
        ''' <summary>
        ''' Passed with MaxRetryCount to LoadPendingOutboxIds to select the rows for one cycle.
        ''' </summary>
        Public Property BatchSize As Integer = 25
        ''' <summary>
        ''' Passed on every MarkSubmissionFailed, together with RetryDelaySeconds.
        ''' </summary>
        Public Property MaxRetryCount As Integer = 5
        Public Property RetryDelaySeconds As Integer = 60
        ''' <summary>
        ''' Used whenever the screen passes 0, and in every service cycle; PostAsync itself falls
        ''' back to 30 only for 0 or less.
        ''' </summary>
        Public Property RequestTimeoutSeconds As Integer = 30
        ''' <summary>
        ''' ZatcaArtifactArchiveService.ResolveArtifactRoot turns a blank value into the default
        ''' folder and throws for a relative path.
        ''' </summary>
        Public Property ArtifactPath As String
    End Class

    ''' <summary>Seller details from COMPANY_MASTER that prefill the device registration.</summary>
    Public Class DeviceRegistrationDefaults
        ''' <summary>
        ''' Every property defaults to "", so the seller fields in a payload are "" rather than null
        ''' unless they are set.
        ''' </summary>
        Public Property LegalNameEn As String = ""
        Public Property LegalNameAr As String = ""
        Public Property CommonName As String = ""
        ''' <summary>
        ''' Sent as seller_vat_number, and LegalNameEn as seller_name, in every invoice payload.
        ''' </summary>
        Public Property TaxRegistrationNo As String = ""
        Public Property CommercialRegistrationNo As String = ""
        Public Property CountryCode As String = ""
        Public Property StreetNameEn As String = ""
        Public Property StreetNameAr As String = ""
        Public Property AdditionalStreetName As String = ""
        Public Property BuildingNumber As String = ""
        Public Property AdditionalNumber As String = ""
        Public Property PostalCode As String = ""
        Public Property District As String = ""
        Public Property DistrictAr As String = ""
        Public Property City As String = ""
        Public Property CityAr As String = ""
        Public Property RegisteredAddress As String = ""
        Public Property BusinessCategory As String = ""
        Public Property OrganizationUnitName As String = ""
        Public Property Email As String = ""
    End Class

    Public Class DeviceRegistrationRequest
        Public Property ApiBaseUrl As String
        ''' <summary>
        ''' PostAsync sends a non-blank source token, trimmed, as the X-Source-Token header.
        ''' </summary>
        Public Property SourceToken As String
        Public Property AllowDeveloperHttp As Boolean
        Public Property RequestTimeoutSeconds As Integer
        Public Property ProfileName As String
        Public Property LegalNameEn As String
        Public Property LegalNameAr As String
        Public Property TaxRegistrationNo As String
        Public Property CommercialRegistrationNo As String
        Public Property CountryCode As String
        Public Property StreetNameEn As String
        Public Property StreetNameAr As String
        Public Property City As String
        Public Property CityAr As String
        Public Property BuildingNumber As String
        Public Property AdditionalNumber As String
        Public Property PostalCode As String
        Public Property District As String
        Public Property DistrictAr As String
        Public Property AdditionalStreetName As String
        Public Property AccountType As String
        Public Property DeviceReference As String
        Public Property DatabaseName As String
        Public Property PcName As String
        Public Property DeviceIdentityId As String
        ''' <summary>
        ''' ZatcaDeviceIdentityBuilder.BuildClientId gives the form "MPZ-" plus VAT and CR, e.g. VAT
        ''' 300 and CR 101 give MPZ-300-101.
        ''' </summary>
        Public Property ClientId As String
        Public Property DeviceName As String
        Public Property DeviceType As String
        Public Property ZatcaEnvironment As String
        Public Property ClientName As String
        Public Property RegistrationMode As String
        Public Property ConfirmProduction As String
        Public Property Otp As String
        Public Property EgsUnitUuid As String
        Public Property EgsSerialNumber As String
        Public Property OnboardingCommonName As String
        Public Property OnboardingEmail As String
        Public Property OnboardingInvoiceType As String
        Public Property RegisteredAddress As String
        Public Property BusinessCategory As String
        Public Property OrganizationUnitName As String
        Public Property IpAllowlist As String
    End Class

    Public Class DeviceMaintenanceRequest
        Public Property ApiBaseUrl As String
        Public Property SourceToken As String
        Public Property AllowDeveloperHttp As Boolean
        Public Property RequestTimeoutSeconds As Integer
        ''' <summary>
        ''' Names the device on the platform that a reset or delete applies to.
        ''' </summary>
        Public Property DeviceIdentityId As String
        Public Property Reason As String
        Public Property ConfirmProduction As String
    End Class

    ''' <summary>The platform's answer to a registration, reset or delete.</summary>
    Public Class DeviceRegistrationResult
        Public Property Success As Boolean
        Public Property Message As String
        Public Property ErrorMessage As String
        Public Property SupportReference As String
        Public Property RegistrationMode As String
        Public Property DeviceIdentityId As String
        Public Property ClientId As String
        Public Property ClientSecret As String
        Public Property ZatcaEnvironment As String
    End Class

    Public Class ArtifactArchivePreview
        Public Property SchemaReady As Boolean
        Public Property Message As String
        Public Property SignedXmlRowCount As Integer
        Public Property AttemptRowCount As Integer
        Public Property EstimatedBytes As Long

        ''' <summary>
        ''' Recomputed at each read, so it always matches the two counts.
        ''' </summary>
        Public ReadOnly Property TotalRowCount As Integer
            Get
                Return SignedXmlRowCount + AttemptRowCount
            End Get
        End Property
    End Class

    Public Class ArtifactArchiveBatchResult
        Public Property SchemaReady As Boolean
        Public Property Message As String
        Public Property SignedXmlRowsArchived As Integer
        Public Property AttemptRowsArchived As Integer
        ''' <summary>
        ''' Failed rows are counted apart and are not included in TotalArchivedRows.
        ''' </summary>
        Public Property FailedRowCount As Integer
        Public Property RemainingSignedXmlRowCount As Integer
        Public Property RemainingAttemptRowCount As Integer

        Public ReadOnly Property TotalArchivedRows As Integer
            Get
                Return SignedXmlRowsArchived + AttemptRowsArchived
            End Get
        End Property
    End Class

    ''' <summary>Which PC's service currently owns automatic processing (maxplus_zatca_service_lease).</summary>
    Public Class AutoProcessingLeaseStatus
        Public Property TableExists As Boolean
        Public Property OwnerMachine As String
        Public Property ExpiresAtUtc As Date?
        ''' <summary>
        ''' A stored flag, not derived here from ExpiresAtUtc, so the two are set independently.
        ''' </summary>
        Public Property IsExpired As Boolean
        Public Property Message As String
    End Class

End Namespace
