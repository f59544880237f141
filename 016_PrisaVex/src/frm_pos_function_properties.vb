''' <summary>
''' Edits the look of a POS function button (colours, font) in PropertyGrid1, which the POS setup
''' fills with a cls_pos_function and reads back after OK.
''' </summary>
Public Class frm_pos_function_properties
End Class
