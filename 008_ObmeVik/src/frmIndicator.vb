''' <summary>
''' Declares no members here, so it adds no behavior of its own.
''' </summary>
Public Class frmIndicator
End Class
