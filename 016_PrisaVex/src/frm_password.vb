''' <summary>
''' A one-line prompt, masked by default: the caller reads TextBox1.Text after OK (a password it
''' checks itself, or, unmasked, a bill number).
''' </summary>
Public Class frm_password
End Class
