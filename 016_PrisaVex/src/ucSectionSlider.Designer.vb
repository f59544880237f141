Partial Class ucSectionSlider
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ' تصميم نظيف - لا محتوى تلقائي
    End Sub

End Class
