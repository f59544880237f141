' A ComboBox that draws its own items. For each row it draws the background and focus rectangle,
' then an image fetched from resources under the item's value, stretched to half the row width. It
' then fills a text path holding the item's index. The StringFormat alignment used for that path
' is set once, when the handle is created. Any error raised while drawing is skipped by On Error
' Resume Next.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Partial Public Class MyCombobox
    Inherits ComboBox
    Private pth As New GraphicsPath
    Private str As New StringFormat
    Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    Protected Overrides Sub OnDrawItem(e As System.Windows.Forms.DrawItemEventArgs)
        On Error Resume Next
        ' A new path is built for each item so that glyphs from earlier rows don't pile up. With
        ' Far and Center alignment, the index sits at the right edge, vertically centred in
        ' e.Bounds.
        pth = New GraphicsPath
        pth.AddString(e.Index.ToString, Me.Font.FontFamily, Me.Font.Style, Me.Font.Size, e.Bounds, str)

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        e.DrawBackground()
        e.DrawFocusRectangle()

        ' Biraz buyutulmus resim icin 
        e.Graphics.DrawImage(CType(My.Resources.Resources.ResourceManager.GetObject(Me.Items.Item(e.Index)), Image), 3, e.Bounds.Top, e.Bounds.Width \ 2, e.Bounds.Height)
        e.Graphics.FillPath(Brushes.Black, pth)


    End Sub
    Private Sub MyCombobox_HandleCreated(sender As Object, e As System.EventArgs) Handles Me.HandleCreated
        str.Alignment = StringAlignment.Far
        str.LineAlignment = StringAlignment.Center
    End Sub


End Class
