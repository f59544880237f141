Imports PrisaVex.MedicalSignatures

''' <summary>
''' The medical document check a signature request runs before the document is sent.
''' </summary>
Public Class MedicalDocumentPolicyTests

    <Fact>
    Public Sub DocumentWithAnOutsideSrcsetImageIsRefused()
        Dim html = "<html><body><p>Patient</p><img srcset=""https://images.example.org/logo.png 1x""></body></html>"
        Dim refused = Assert.Throws(Of MedicalSignatureDocumentException)(Sub() MedicalSignatureDocumentPolicy.Validate(html))
        Assert.Equal("UNSAFE_DOCUMENT", refused.ErrorCode)
        MedicalSignatureDocumentPolicy.Validate("<html><body><p>Patient</p><img srcset=""data:image/png;base64,iVBORw0KGgo= 1x""></body></html>")
    End Sub

End Class
