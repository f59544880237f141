''' <summary>
''' Owner-drawn list box for payment types that paints each item over a background bitmap. A DataRow
''' item with an "icon" shows the icon above a small "name" caption, and one without shows only its
''' name, centered. The constructor configures one shared StringFormat, and drawing then changes it
''' per item, so settings carry over from one item to the next.
''' </summary>
Public Class ctn_payment_types
    Inherits ListBox

    Dim frmt As New StringFormat

    Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        If (Not container Is Nothing) Then
            container.Add(Me)
        End If
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        frmt.Alignment = StringAlignment.Center
        frmt.LineAlignment = StringAlignment.Far
        frmt.Trimming = StringTrimming.EllipsisPath
    End Sub
    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        ' Index is negative when there is no item to draw, so exit before Items is indexed.
        If e.Index < 0 Then Exit Sub
        Dim Textarea As New Rectangle(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Using bg As Bitmap = My.Resources.buttoneff75x60
            e.Graphics.DrawImage(bg, Textarea)
        End Using
        If Me.Items.Count > 0 Then
            ' Items that are not DataRows get only the background.
            If TypeOf (Me.Items(e.Index)) Is DataRow Then
                If Not IsDBNull(CType((Me.Items(e.Index)), DataRow)("icon")) Then
                    ' The icon is inset 5 pixels at each side and leaves about 18 pixels at the
                    ' bottom for the caption; a 75x60 item gives a 65x40 icon.
                    e.Graphics.DrawImage(CType((Me.Items(e.Index)), DataRow)("icon"), New RectangleF(e.Bounds.Left + 5, e.Bounds.Top + 2, e.Bounds.Width - 10, e.Bounds.Height - 20))
                    ' This replaces the constructor's Far alignment, which is never restored
                    ' afterwards.
                    frmt.LineAlignment = StringAlignment.Near
                    frmt.Trimming = StringTrimming.None
                    Using fnt As New Font(System_Font_Name, MyBase.Font.Size - 2), br As New SolidBrush(Me.ForeColor)
                        e.Graphics.DrawString(CType((Me.Items(e.Index)), DataRow)("name"), fnt, br, New RectangleF(e.Bounds.Left, e.Bounds.Bottom - 15, e.Bounds.Width, e.Bounds.Height), frmt)
                    End Using
                Else
                    ' With no icon, the name is vertically centered across the whole item.
                    frmt.Trimming = StringTrimming.None
                    frmt.LineAlignment = StringAlignment.Center
                    Using fnt As New Font(System_Font_Name, 8.25), br As New SolidBrush(Me.ForeColor)
                        e.Graphics.DrawString(CType((Me.Items(e.Index)), DataRow)("name"), fnt, br, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), frmt)
                    End Using
                End If
            End If

            Select Case e.State
                Case DrawItemState.None, DrawItemState.NoFocusRect
                Case Else
            End Select
        End If
    End Sub

End Class
