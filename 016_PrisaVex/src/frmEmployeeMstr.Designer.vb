Partial Class frmEmployeeMstr
    Inherits MyFrmStyle

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private max_image_size As Integer = 307200
    Private ininted As Boolean = False
    Private image_filter As String = "JPEG files (*.jpg)|*.jpg|GIF files (*.gif)|*.gif"

End Class
