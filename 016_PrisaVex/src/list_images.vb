''' <summary>
''' Owner-draws each list item as an image with its caption below it, rendered as a filled text
''' path. Items must be Image objects, and their ToString supplies the caption text.
''' </summary>
Public Class list_images


#Region "Variables"
    Dim pth As New Drawing2D.GraphicsPath
    Dim ss As New StringFormat

#End Region
#Region "Methods"


    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ss.Alignment = StringAlignment.Center
        ss.LineAlignment = StringAlignment.Far
        On Error Resume Next
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' Emptying the path for each item keeps captions from earlier items from being filled again.
        pth.Reset()
        pth.AddString(Me.Items(e.Index).ToString, Me.Font.FontFamily, Me.Font.Style, Me.Font.Size, e.Bounds, ss)

        e.DrawBackground()
        e.DrawFocusRectangle()

        ' The image is inset 5 px on the left, top and right, leaving a 30 px strip at the bottom
        ' for the caption, which sits bottom-centred through the Far line alignment. For example,
        ' a 100×120 item draws a 90×85 image at (5,5).
        e.Graphics.DrawImage(Me.Items(e.Index), e.Bounds.Left + 5, e.Bounds.Top + 5, e.Bounds.Width - 10, e.Bounds.Height - 35)
        Dim br As New SolidBrush(e.ForeColor)
        e.Graphics.FillPath(br, pth)
        br.Dispose()
        e.Graphics.DrawRectangle(Pens.Black, e.Bounds)

    End Sub

#End Region

    Private Sub list_images_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Validating

    End Sub
End Class
