' Wraps a saved dental informed-consent record as an IMedicalSignatureDocumentProvider, so the
' signature workflow can read its reference, branch and provider type and ask for a rendered
' snapshot of the document.
Namespace MedicalSignatures

    Public NotInheritable Class InformedConsentSignatureProvider
        Implements IMedicalSignatureDocumentProvider

        Private ReadOnly documentRefValue As String
        Private ReadOnly branchCodeValue As String

        ''' <summary>
        ''' Null inputs become empty strings and surrounding spaces are removed, so " A12 " is
        ''' stored as "A12". The values cannot change after construction.
        ''' </summary>
        Public Sub New(ByVal documentRef As String, ByVal branchCode As String)
            documentRefValue = (If(documentRef, String.Empty)).Trim()
            branchCodeValue = (If(branchCode, String.Empty)).Trim()
        End Sub

        Public ReadOnly Property ProviderType As String Implements IMedicalSignatureDocumentProvider.ProviderType
            Get
                Return "DentalInformedConsent"
            End Get
        End Property

        Public ReadOnly Property DocumentReference As String Implements IMedicalSignatureDocumentProvider.DocumentReference
            Get
                Return documentRefValue
            End Get
        End Property

        Public ReadOnly Property BranchCode As String Implements IMedicalSignatureDocumentProvider.BranchCode
            Get
                Return branchCodeValue
            End Get
        End Property

        ''' <summary>
        ''' A new cls_Informed_Consent is created on every call, so no rendering state carries over
        ''' between snapshots. The caller's templateVersion variable is passed by reference into
        ''' RenderSavedDocument.
        ''' </summary>
        Public Function RenderSnapshot(ByRef templateVersion As String) As String Implements IMedicalSignatureDocumentProvider.RenderSnapshot
            Dim consent As New cls_Informed_Consent()
            Return consent.RenderSavedDocument(documentRefValue, branchCodeValue, templateVersion)
        End Function
    End Class

End Namespace
