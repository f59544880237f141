' Holds a text element's bound expression, font, style flags, alignment, colour and reading
' direction. It also holds auto-fit settings that bound how its font size may change inside the
' box.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports BarcodeTemplate.Core.Design

Namespace Models

    <Serializable>
    Public Class TextElement
        Inherits LabelElement

        <TypeConverter(GetType(BindingExpressionConverter))>
        Public Property TextExpression As String = "{ProductName}"

        <TypeConverter(GetType(InstalledFontNameConverter))>
        Public Property FontName As String = "Tahoma"

        Public Property FontSizePt As Single = 9

        ''' <summary>
        ''' In ShrinkToFit and FillBox, MinFontSizePt is the floor, and only FillBox also uses
        ''' MaxFontSizePt. With the defaults, FillBox searches from 5 to 36 pt, while None keeps the
        ''' fixed 9 pt.
        ''' </summary>
        <Category("Text Fit")>
        <DisplayName("Auto fit mode")>
        <Description("None keeps FontSizePt. ShrinkToFit only reduces oversized text. FillBox chooses the largest size between MinFontSizePt and MaxFontSizePt that fits the text box.")>
        Public Property AutoFitMode As TextAutoFitMode = TextAutoFitMode.None

        <Category("Text Fit")>
        <DisplayName("Minimum font size")>
        <Description("Smallest font size allowed when Auto fit mode is enabled.")>
        Public Property MinFontSizePt As Single = 5

        <Category("Text Fit")>
        <DisplayName("Maximum font size")>
        <Description("Largest font size allowed by FillBox mode.")>
        Public Property MaxFontSizePt As Single = 36

        Public Property Bold As Boolean = False

        Public Property Italic As Boolean = False

        Public Property Underline As Boolean = False

        ''' <summary>
        ''' ContentAlignment covers both vertical and horizontal placement; the default MiddleLeft
        ''' centres text vertically and aligns it left.
        ''' </summary>
        Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleLeft

        <Editor(GetType(HtmlColorEditor), GetType(UITypeEditor))>
        Public Property ForeColor As String = "#000000"

        Public Property RightToLeft As Boolean = False

    End Class

End Namespace
