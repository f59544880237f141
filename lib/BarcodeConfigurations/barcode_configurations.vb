''' <summary>
''' One label layout of the barcode program (009): the texts printed on the sticker, where each
''' one goes, its font, the barcode symbology and size, and how the label reaches the printer.
''' Written from its callers. It is kept serialized (BinaryFormatter) in company_logo.logo and in
''' exported .txt files, and edited in a PropertyGrid, so it stays a plain serializable class with a
''' public parameterless constructor and read/write properties. Positions and sizes are printer
''' dots unless Measure says otherwise for the sticker size; font sizes are points.
''' </summary>
<Serializable>
Public Class barcode_configurations

    ''' <summary>
    ''' Barcode symbologies. The code hands this value straight to ZXing as a ZXing.BarcodeFormat,
    ''' so each type that ZXing knows carries ZXing's own number; the others get numbers of their
    ''' own, which ZXing refuses (the graphic label then has no bars) but the ZPL command knows.
    ''' </summary>
    Public Enum BarcodeType
        AZTEC = 1
        CODABAR = 2
        CODE_39 = 4
        CODE_93 = 8
        CODE_128 = 16
        DATA_MATRIX = 32
        EAN_8 = 64
        EAN_13 = 128
        INTERLEAVED_2_OF_5 = 256
        PDF_417 = 1024
        QR_CODE = 2048
        RSS_14 = 4096
        RSS_EXPANDED = 8192
        UPCA = 16384
        UPCE = 32768
        GS1_DATABAR = &H1000000
        ITF_14 = &H2000000
        Code_Two_Of_Five = &H4000000
        MICRO_QRCODE = &H8000000
        RSS_14_LIMIT = &H10000000
        RSS_EXPANDED_STACK = &H20000000
        TELEPEN = &H40000000
    End Enum

    ''' <summary>
    ''' How a label is sent: EPL or ZPL printer commands, or a drawn bitmap through the driver.
    ''' </summary>
    Public Enum CommandPrinterType
        EPL
        ZPL
        Graphic
    End Enum

    ''' <summary>
    ''' Unit of Sticker_Size on the graphic label; pulse means printer dots.
    ''' </summary>
    Public Enum MeasureUnit
        millimeter
        centimeter
        inch
        pulse
    End Enum

    ' Texts printed on the label (the print screen fills them from the item).
    Public Property Barcode As String = "123456789012"
    Public Property ProductText As String = "Product"
    Public Property PriceText As String = "0.00"
    Public Property EXP_Text As String = ""
    Public Property PRO_Text As String = ""
    Public Property Company_Name As String = ""
    Public Property Currency As String = ""
    Public Property Currency_Format As String = "0.00"
    Public Property Printer_Name As String = ""
    ''' <summary>
    ''' Leading digits of the weighed-item EAN-13 (store or scale prefix).
    ''' </summary>
    Public Property DefaultStoreCode As String = "21"

    ' Where each text goes. BarcodeTitle_location is measured from the bottom of the bars.
    Public Property Barcode_location As Point = New Point(20, 60)
    Public Property BarcodeTitle_location As Point = New Point(0, 2)
    Public Property Company_location As Point = New Point(20, 5)
    Public Property Product_location As Point = New Point(20, 30)
    Public Property Price_location As Point = New Point(250, 30)
    Public Property EXP_location As Point = New Point(20, 200)
    Public Property PRO_location As Point = New Point(220, 200)

    Public Property BarcodeTitle_FontName As String = "Arial"
    Public Property BarcodeTitle_FontSize As Single = 8
    Public Property BarcodeTitle_FontStyle As FontStyle = FontStyle.Regular
    Public Property Company_FontName As String = "Arial"
    Public Property Company_FontSize As Single = 8
    Public Property Company_FontStyle As FontStyle = FontStyle.Bold
    Public Property Product_FontName As String = "Arial"
    Public Property Product_FontSize As Single = 8
    Public Property Product_FontStyle As FontStyle = FontStyle.Regular
    Public Property Price_FontName As String = "Arial"
    Public Property Price_FontSize As Single = 10
    Public Property Price_FontStyle As FontStyle = FontStyle.Bold
    Public Property EXPDATE_FontName As String = "Arial"
    Public Property EXPDATE_FontSize As Single = 7
    Public Property EXPDATE_FontStyle As FontStyle = FontStyle.Regular
    Public Property PRODATE_FontName As String = "Arial"
    Public Property PRODATE_FontSize As Single = 7
    Public Property PRODATE_FontStyle As FontStyle = FontStyle.Regular

    ' Sticker and barcode geometry.
    Public Property Sticker_Size As Size = New Size(400, 240)
    Public Property Measure As MeasureUnit = MeasureUnit.pulse
    Public Property dpi As Integer = 203
    Public Property Barcode_Height As Integer = 80
    Public Property Barcode_Width As Integer = 2
    Public Property BarcodeScale As Double = 1
    Public Property BarcodeFormat As BarcodeType = BarcodeType.CODE_128
    Public Property Display_Barcode_Text As Boolean = True

    Public Property Print_EXP As Boolean
    Public Property Print_PRO As Boolean
    ''' <summary>
    ''' Draws a border round the whole sticker, GuidBorderSize dots thick.
    ''' </summary>
    Public Property PrintGuid As Boolean
    Public Property GuidBorderSize As Integer = 1

    Public Property CommandType As CommandPrinterType = CommandPrinterType.Graphic

End Class

''' <summary>
''' Set as the BinaryFormatter's Binder where a saved template is read back: it lets through only the
''' types a barcode_configurations holds and refuses any other type in the bytes.
''' </summary>
Public NotInheritable Class TemplateBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
        For Each t As Type In {GetType(barcode_configurations), GetType(barcode_configurations.BarcodeType), GetType(barcode_configurations.CommandPrinterType),
                               GetType(barcode_configurations.MeasureUnit), GetType(Point), GetType(Size), GetType(FontStyle)}
            If t.FullName = typeName Then Return t
        Next
        Throw New System.Runtime.Serialization.SerializationException("Type not permitted in a barcode template: " & typeName)
    End Function

End Class
