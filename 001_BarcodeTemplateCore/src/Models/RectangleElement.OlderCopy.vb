' Holds a rectangle label element's border and fill settings, defaulting to a one-dot solid black
' border, an empty fill string and square corners, with colours picked through an HTML colour
' editor.
Namespace Models
<Serializable()> _
Public Class RectangleElement
    Inherits LabelElement

    Public Sub New()
        BorderThicknessDots = 1
        BorderLineStyle = StrokeStyle.Solid
        BorderColor = "#000000"
        FillColor = ""
        ' The corner radius is in millimetres while border thickness is in dots, so the two use
        ' different units.
        CornerRadiusMm = 0D
    End Sub

    Public Property BorderThicknessDots As Integer
    Public Property BorderLineStyle As StrokeStyle
    <System.ComponentModel.Editor(GetType(BarcodeTemplate.Core.Design.HtmlColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property BorderColor As String
    <System.ComponentModel.Editor(GetType(BarcodeTemplate.Core.Design.HtmlColorEditor), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property FillColor As String
    <System.ComponentModel.Description("Corner radius in millimeters. Use 0 for square corners.")> _
    Public Property CornerRadiusMm As Decimal

End Class
End Namespace
