<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class usr_paymentmethod
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                ClearImageCache()
                If _pageItems IsNot Nothing Then _pageItems.Clear()
                If _itemRects IsNot Nothing Then _itemRects.Clear()
                If _paymentMethods IsNot Nothing Then _paymentMethods.Clear()
            End If
        Catch ex As Exception
            LogError("Dispose", ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'usr_paymentmethod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Name = "usr_paymentmethod"
        Me.Size = New System.Drawing.Size(642, 187)
        Me.ResumeLayout(False)

    End Sub

End Class
