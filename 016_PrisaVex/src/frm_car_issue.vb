''' <summary>
''' The vehicle inspection sheet of a car job: each issue is a box drawn on the sheet by dragging
''' (Issues, as LanriDex.Vehicle_Issue); Clear removes them. After OK the job keeps the list and
''' the sheet's picture (img).
''' </summary>
Public Class frm_car_issue

    Public Property Issues As New List(Of LanriDex.Vehicle_Issue)
    Public Property img As Image

    Private drag_start As Point?

    ''' <summary>
    ''' Adds the box between two corners of a drag, whichever way it was dragged.
    ''' </summary>
    Public Sub Add_Issue(ByVal p1 As Point, ByVal p2 As Point)
        Dim r As New RectangleF(Math.Min(p1.X, p2.X), Math.Min(p1.Y, p2.Y), Math.Abs(p1.X - p2.X), Math.Abs(p1.Y - p2.Y))
        If r.Width = 0 OrElse r.Height = 0 Then Exit Sub
        If Issues Is Nothing Then Issues = New List(Of LanriDex.Vehicle_Issue)
        Issues.Add(New LanriDex.Vehicle_Issue(r))
        pnl_sheet.Invalidate()
    End Sub

    Private Sub pnl_sheet_MouseDown(sender As Object, e As MouseEventArgs) Handles pnl_sheet.MouseDown
        drag_start = e.Location
    End Sub

    Private Sub pnl_sheet_MouseUp(sender As Object, e As MouseEventArgs) Handles pnl_sheet.MouseUp
        If drag_start.HasValue Then Add_Issue(drag_start.Value, e.Location)
        drag_start = Nothing
    End Sub

    Private Sub pnl_sheet_Paint(sender As Object, e As PaintEventArgs) Handles pnl_sheet.Paint
        Draw_Issues(e.Graphics)
    End Sub

    Private Sub Draw_Issues(ByVal g As Graphics)
        If Issues Is Nothing Then Exit Sub
        Using pen As New Pen(Color.Red, 2)
            For Each i As LanriDex.Vehicle_Issue In Issues
                g.DrawEllipse(pen, i.Issue)
            Next
        End Using
    End Sub

    Private Sub btn_clear_Click(sender As Object, e As EventArgs) Handles btn_clear.Click
        Issues = New List(Of LanriDex.Vehicle_Issue)
        pnl_sheet.Invalidate()
    End Sub

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        Dim bmp As New Bitmap(pnl_sheet.Width, pnl_sheet.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Draw_Issues(g)
        End Using
        img = bmp
        DialogResult = DialogResult.OK
    End Sub

End Class
