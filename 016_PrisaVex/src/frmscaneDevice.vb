Public Class frmscaneDevice
    ''' <summary>
    ''' InitializeComponent must run first; controls stay Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
