' Stores a rectangle element's border thickness, stroke style and hex colours for border and fill,
' all edited with HtmlColorEditor.
Imports System.ComponentModel
Imports BarcodeTemplate.Core.Design
Imports System.Drawing.Design

Namespace Models

    <Serializable>
    Public Class RectangleElement
        Inherits LabelElement

        Public Property BorderThicknessDots As Integer = 1

        Public Property BorderLineStyle As StrokeStyle = StrokeStyle.Solid

        <Editor(GetType(HtmlColorEditor), GetType(UITypeEditor))>
        Public Property BorderColor As String = "#000000"

        <Editor(GetType(HtmlColorEditor), GetType(UITypeEditor))>
        Public Property FillColor As String = ""

        ''' <summary>
        ''' The radius uses millimetres, unlike the dot-based border thickness above.
        ''' </summary>
        <Description("Corner radius in millimeters. Use 0 for square corners.")>
        Public Property CornerRadiusMm As Decimal = 0D
    End Class

End Namespace
