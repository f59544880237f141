''' <summary>
''' Shows an HTML report in its own form. The constructor sets the title, keeps the HTML and adds a
''' viewer control that fills the form, and the Shown handler then loads the kept HTML into it.
''' ExportRequestedEventArgs carries a block of HTML. HtmlElementClickedEventArgs records a clicked
''' element's tag, link, text, markup, selected attributes and mouse position.
''' </summary>
Public Class frmhtmlReportViewer

    Public Sub New(ByVal title As String, ByVal html As String)
        InitializeComponent()
        Me.Text = title
        htmlContent = html
        HtmlViewerControl1 = New HtmlViewerControl()
        HtmlViewerControl1.Dock = DockStyle.Fill
        Me.Controls.Add(HtmlViewerControl1)
    End Sub


    Private htmlContent As String

    ''' <summary>
    ''' Loading waits until the form is first displayed, after the constructor has created the
    ''' control and added it to the form.
    ''' </summary>
    Private Sub frmhtmlReportViewer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        HtmlViewerControl1.LoadHtml(htmlContent)
    End Sub

End Class
Public Class ExportRequestedEventArgs
    Inherits EventArgs

    Public Sub New(ByVal html As String)
        Me.Html = html
    End Sub

    Public ReadOnly Property Html As String
End Class


Public Class HtmlElementClickedEventArgs
    Inherits EventArgs
    Public ReadOnly Property Href As String
    Public ReadOnly Property InnerText As String
    Public ReadOnly Property OuterHtml As String
    Public ReadOnly Property TagName As String
    Public ReadOnly Property Attributes As Dictionary(Of String, String)

    Public ReadOnly Property MouseButtons As System.Windows.Forms.MouseButtons
    Public ReadOnly Property ClientX As Integer
    Public ReadOnly Property ClientY As Integer

    ''' <summary>
    ''' A null element leaves the text properties Nothing but still gives an empty Attributes
    ''' dictionary, so callers can look up keys without a null check.
    ''' </summary>
    Public Sub New(ByVal el As HtmlElement, ByVal mouseButtons As System.Windows.Forms.MouseButtons, ByVal clientX As Integer, ByVal clientY As Integer)
        If el IsNot Nothing Then
            Me.TagName = el.TagName
            Me.Href = el.GetAttribute("href")
            Me.InnerText = el.InnerText
            Me.OuterHtml = el.OuterHtml

            ' Case-insensitive keys let a lookup of "ID" find the stored "id".
            Me.Attributes = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            ' Only this fixed set of attributes is captured and empty values are skipped, so a
            ' missing key means the attribute was absent or empty.
            Dim keys = New String() {"id", "class", "name", "title", "style", "target", "onclick", "data-id", "data-ref", "data-acc-ref", "data-acc-code"}
            For Each k In keys
                Dim v = el.GetAttribute(k)
                If Not String.IsNullOrEmpty(v) Then Me.Attributes(k) = v
            Next
        Else
            Me.Attributes = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End If

        Me.MouseButtons = mouseButtons
        Me.ClientX = clientX
        Me.ClientY = clientY
    End Sub
End Class
