''' <summary>
''' Asks how many copies of the jewellery item to save (NumericUpDown1).
''' </summary>
Public Class frm_jewellery_copy
End Class
