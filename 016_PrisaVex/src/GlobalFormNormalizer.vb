' Start only sets a shared flag on its first call; later calls return immediately.
Imports System.Windows.Forms

''' <summary>
''' Runtime UI normalizer.
''' </summary>
Public NotInheritable Class GlobalFormNormalizer
    Private Shared _started As Boolean = False

    Private Sub New()
    End Sub

    Public Shared Sub Start()
        ' Makes Start idempotent.
        If _started Then Return
        _started = True
    End Sub

End Class
