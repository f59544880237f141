Partial Public Class MyCombobox

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer
    'Do not modify!
    'Use the Component Designer (View/Code) to modify this method.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        With Me
            .SuspendLayout()
            ' 
            ' MyCombobox
            ' 
            .ItemHeight = 40
            .ResumeLayout(False)
        End With
    End Sub

End Class
