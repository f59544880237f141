''' <summary>
''' Asks whether to print the document just saved: Yes prints, No closes without printing.
''' </summary>
Public Class Print_Msg
End Class
