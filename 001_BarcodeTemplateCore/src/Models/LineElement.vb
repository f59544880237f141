' Holds the settings for a straight line element: stroke thickness in dots, a dash style, and a
' hex colour string edited through HtmlColorEditor.
Imports System.ComponentModel
Imports BarcodeTemplate.Core.Design
Imports System.Drawing.Design

Namespace Models

    <Serializable>
    Public Class LineElement
        Inherits LabelElement

        Public Property ThicknessDots As Integer = 1

        Public Property LineStyle As StrokeStyle = StrokeStyle.Solid

        <Editor(GetType(HtmlColorEditor), GetType(UITypeEditor))>
        Public Property LineColor As String = "#000000"

    End Class

End Namespace
