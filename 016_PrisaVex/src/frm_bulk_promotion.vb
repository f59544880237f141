''' <summary>
''' Bulk entry: the caller names the columns in lbl_format, the user pastes tab-separated lines
''' (from a spreadsheet) into RichTextBox1, and after OK the caller reads RichTextBox1.Lines.
''' </summary>
Public Class frm_bulk_promotion
End Class
