Imports System.Xml.Serialization

Namespace Models
    ''' <summary>
    ''' A label design: its page and the elements drawn on it, in layer order. XmlTemplateSerializer
    ''' writes it as XML; each element type is listed on LabelElement so the list round-trips.
    ''' </summary>
    <Serializable>
    Public Class LabelTemplate
        Public Property Version As Integer = 1
        Public Property TemplateCode As String = ""
        Public Property TemplateNameEn As String = ""
        Public Property TemplateNameAr As String = ""
        Public Property Page As LabelPage = New LabelPage()
        Public Property Elements As List(Of LabelElement) = New List(Of LabelElement)()
    End Class

    ''' <summary>
    ''' Label size in millimetres and the printer resolution the label is designed for.
    ''' </summary>
    <Serializable>
    Public Class LabelPage
        Public Property WidthMm As Decimal = 50D
        Public Property HeightMm As Decimal = 30D
        Public Property Dpi As Integer = 203
        Public Property BackgroundColor As String = "#FFFFFF"
        Public Property ShowGuideBorder As Boolean = False
        Public Property GuideBorderThicknessDots As Integer = 1
        Public Property RespectPrinterPrintableArea As Boolean = False
        Public Property PrintMarginLeftMm As Decimal = 0D
        Public Property PrintMarginTopMm As Decimal = 0D
        Public Property PrintMarginRightMm As Decimal = 0D
        Public Property PrintMarginBottomMm As Decimal = 0D
    End Class

    ''' <summary>
    ''' Base of every element on a label: position and size in millimetres from the page's top left.
    ''' </summary>
    <Serializable>
    <XmlInclude(GetType(TextElement))>
    <XmlInclude(GetType(BarcodeElement))>
    <XmlInclude(GetType(ImageElement))>
    <XmlInclude(GetType(RectangleElement))>
    <XmlInclude(GetType(LineElement))>
    Public MustInherit Class LabelElement
        Public Property Id As String = Guid.NewGuid().ToString("N")
        Public Property Name As String = ""
        Public Property Xmm As Decimal
        Public Property Ymm As Decimal
        Public Property WidthMm As Decimal
        Public Property HeightMm As Decimal
        Public Property Rotation As ElementRotation = ElementRotation.Rotate0
        Public Property Locked As Boolean
        Public Property Visible As Boolean = True
    End Class
End Namespace
