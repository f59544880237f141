' Handles the click of the button named closebutton by closing the form it belongs to, with no
' other work.
Partial Public Class pop_jewelery_specifications_ver2
    Inherits PrisaVex.MyFrmStyle

#Region "Button close"
    ''************************** on button close click event ***********************'''

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click

        Me.Close()

    End Sub

#End Region

End Class
