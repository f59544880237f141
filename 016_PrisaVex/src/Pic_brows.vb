''' <summary>
''' Declares a class that defines no fields, methods or event handlers.
''' </summary>
Public Class Pic_brows
End Class
