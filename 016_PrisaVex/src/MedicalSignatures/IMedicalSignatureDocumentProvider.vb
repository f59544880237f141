Namespace MedicalSignatures

    ''' <summary>
    ''' A saved clinical document that MedicalSignatureCoordinator can send out for a patient
    ''' signature: what kind it is, which document and branch, and its rendered snapshot.
    ''' </summary>
    Public Interface IMedicalSignatureDocumentProvider
        ReadOnly Property ProviderType As String
        ReadOnly Property DocumentReference As String
        ReadOnly Property BranchCode As String
        ''' <summary>Renders the document as signed; templateVersion receives the template used.</summary>
        Function RenderSnapshot(ByRef templateVersion As String) As String
    End Interface

End Namespace
