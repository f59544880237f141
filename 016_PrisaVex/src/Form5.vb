''' <summary>
''' Declares a public class whose body adds no members or behavior.
''' </summary>
Public Class Form5

End Class
