' Defines sealed data holders and two exception types for a medical signature workflow: a status
' snapshot of a signature request, a stored request record, the signed artifact with its hashes,
' and a diagnostic result with one pass flag per check. None of the data classes contain logic, so
' every property is read and written directly by the code that uses them. Both exceptions derive
' from InvalidOperationException, so handlers that catch that base type also catch them, and each
' adds an error code next to the message.
Option Strict On
Option Explicit On

Imports System

Namespace MedicalSignatures

    ''' <summary>
    ''' Nullable Date properties let a stage that has not been recorded stay Nothing instead of
    ''' defaulting to a minimum date.
    ''' </summary>
    Public NotInheritable Class MedicalSignatureStatus
        Public Property RequestId As String
        Public Property Status As String
        Public Property Pin As String
        Public Property ExpiresAtUtc As Date?
        Public Property ClaimedAtUtc As Date?
        Public Property ViewedAtUtc As Date?
        Public Property SignedAtUtc As Date?
        Public Property ReadyAtUtc As Date?
        Public Property PulledAtUtc As Date?
        Public Property ArtifactReady As Boolean
        Public Property AccessResetRequired As Boolean
        Public Property FailureCode As String
    End Class

    ''' <summary>
    ''' The Long Id and the string RemoteRequestId are separate properties, so a record can exist
    ''' before any remote identifier is assigned.
    ''' </summary>
    Public NotInheritable Class MedicalSignatureRequestRecord
        Public Property Id As Long
        Public Property ProviderType As String
        Public Property DocumentRef As String
        Public Property BranchCode As String
        Public Property DocumentRevision As Integer
        Public Property RemoteRequestId As String
        Public Property Status As String
        Public Property AccessPinProtected As Byte()
        Public Property DocumentHash As Byte()
        Public Property IdempotencyKey As String
        Public Property ExpiresAtUtc As Date?
        Public Property LastCheckedAtUtc As Date?
        Public Property RetryCount As Integer
        Public Property FailureCode As String
    End Class

    ''' <summary>
    ''' Each byte payload sits beside its own hash property, but nothing here checks that a hash
    ''' matches its payload.
    ''' </summary>
    Public NotInheritable Class MedicalSignatureArtifact
        Public Property PdfBytes As Byte()
        Public Property PdfHash As Byte()
        Public Property ManifestGzip As Byte()
        Public Property ManifestHash As Byte()
        Public Property OriginalDocumentHash As Byte()
        Public Property SignedAtUtc As Date?
    End Class

    ''' <summary>
    ''' HttpStatus is nullable, so a failure that never received an HTTP response can leave it
    ''' Nothing while Code and Message still describe the outcome.
    ''' </summary>
    Public NotInheritable Class MedicalSignatureDiagnosticResult
        Public Property Success As Boolean
        Public Property HealthPassed As Boolean
        Public Property EncryptionInteropPassed As Boolean
        Public Property AuthenticationPassed As Boolean
        Public Property EncryptedResponsePassed As Boolean
        Public Property CompanyCrBackendPassed As Boolean
        Public Property CompanyRegisterNo As String
        Public Property CompanyCrBackendStatus As String
        Public Property CompanyCrRegisteredNow As Boolean
        Public Property CompanyProfileBackendPassed As Boolean
        Public Property CompanyProfileBackendStatus As String
        Public Property CompanyProfileUpdated As Boolean
        Public Property Code As String
        Public Property Message As String
        Public Property HttpStatus As Integer?
    End Class

    Public NotInheritable Class MedicalSignatureApiException
        Inherits InvalidOperationException

        ''' <summary>
        ''' The message is passed to the base constructor, so it becomes Exception.Message; omitted
        ''' optional arguments leave HttpStatus as Nothing and ResponseWasEncrypted as False.
        ''' </summary>
        Public Sub New(code As String, safeMessage As String, Optional httpStatusValue As Integer? = Nothing, Optional responseWasEncryptedValue As Boolean = False)
            MyBase.New(safeMessage)
            ErrorCode = code
            HttpStatus = httpStatusValue
            ResponseWasEncrypted = responseWasEncryptedValue
        End Sub

        ''' <summary>
        ''' These properties are read-only and are set only in the constructor, so they cannot
        ''' change after the exception is built.
        ''' </summary>
        Public ReadOnly Property ErrorCode As String
        Public ReadOnly Property HttpStatus As Integer?
        Public ReadOnly Property ResponseWasEncrypted As Boolean
    End Class

    Public NotInheritable Class MedicalSignatureDocumentException
        Inherits InvalidOperationException

        ''' <summary>
        ''' Uses the same pattern as the API exception but carries no HTTP status or encryption
        ''' flag, only the code and the message.
        ''' </summary>
        Public Sub New(code As String, safeMessage As String)
            MyBase.New(safeMessage)
            ErrorCode = code
        End Sub

        Public ReadOnly Property ErrorCode As String
    End Class

End Namespace
