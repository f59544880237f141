''' <summary>
''' Declares a form class with no members or handlers in this file.
''' </summary>
Public Class Form3

End Class
