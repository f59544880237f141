''' <summary>
''' Declares a public class whose body here adds no members or behavior.
''' </summary>
Public Class frm_pos_key_maps

End Class
