''' <summary>
''' Shows a longer message (RichTextBox1, filled by the caller) that can be read and copied.
''' </summary>
Public Class frm_textmsg
End Class
