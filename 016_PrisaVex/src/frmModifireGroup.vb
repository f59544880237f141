''' <summary>
''' Adds or edits a modifier group: its id (TextBox1, 0 for a new one, shown only), English and
''' Arabic names and whether its modifiers pop up by themselves. The modifiers screen saves after OK.
''' </summary>
Public Class frmModifireGroup
End Class
