''' <summary>
''' Edits the mail signature in the rich text editor (UcRTFEditor1.rtfText); the mail settings keep
''' it after OK.
''' </summary>
Public Class frm_email_signature
End Class
