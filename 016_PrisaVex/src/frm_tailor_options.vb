''' <summary>
''' Declares a public class whose body here adds no members or behavior.
''' </summary>
Public Class frm_tailor_options

End Class
