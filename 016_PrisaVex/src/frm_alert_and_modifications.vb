''' <summary>
''' Declares a public class that adds no members or behavior here.
''' </summary>
Public Class frm_alert_and_modifications
End Class
