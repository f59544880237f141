''' <summary>
''' Declares a form whose only code is an empty Load handler.
''' </summary>
Public Class Form4

    ''' <summary>
    ''' Runs when the form loads but performs no work.
    ''' </summary>
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
