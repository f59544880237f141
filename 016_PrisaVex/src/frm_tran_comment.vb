''' <summary>
''' Edits the note of one document line in RichTextBox1; the caller reads it after OK.
''' </summary>
Public Class frm_tran_comment
End Class
