''' <summary>
''' Loads the Google home page into the form's browser control whenever the form opens.
''' </summary>
Public Class frm_request_signature
    Private Sub frm_request_signature_Load(sender As Object, e As EventArgs) Handles Me.Load
        WebBrowser1.Navigate("www.google.com")
    End Sub

End Class
