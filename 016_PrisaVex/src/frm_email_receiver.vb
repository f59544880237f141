''' <summary>
''' The report mail receivers, one address a line (TextBox1); the mail settings store them after OK.
''' </summary>
Public Class frm_email_receiver
End Class
