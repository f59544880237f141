Namespace MedicalSignatures

    ''' <summary>
    ''' What MedicalSignatureConfiguration.GetInstallationStatus found for this Windows user's
    ''' client credentials file.
    ''' </summary>
    Public Enum MedicalSignatureConfigurationStatus
        Ready
        MissingClientFile
        ProtectedSecretUnavailable
        InvalidSettings
        InvalidClientFile
    End Enum

End Namespace
