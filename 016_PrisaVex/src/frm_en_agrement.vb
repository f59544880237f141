''' <summary>
''' Shows the customer agreement conditions (English or Arabic) that the CRM screen puts in
''' RichTextBox1.
''' </summary>
Public Class frm_en_agrement
End Class
