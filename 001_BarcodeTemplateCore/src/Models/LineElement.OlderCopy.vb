' Holds a line label element's stroke settings, defaulting to a one-dot solid black line;
' LineColor is an HTML-style colour string picked through a colour editor.
Namespace Models
<Serializable()> _
Public Class LineElement
    Inherits LabelElement

    Public Sub New()
        ThicknessDots = 1
        LineStyle = StrokeStyle.Solid
        LineColor = "#000000"
    End Sub

    Public Property ThicknessDots As Integer
    Public Property LineStyle As StrokeStyle
    <System.ComponentModel.Editor(GetType(BarcodeTemplate.Core.Design.HtmlColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property LineColor As String

End Class
End Namespace
