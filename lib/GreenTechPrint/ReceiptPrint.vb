Imports System.Drawing
Imports System.Xml.Serialization

''' <summary>
''' A POS station's receipt printer set-up: edited in a PropertyGrid and kept as XML in
''' posmaster.printer_setting. The logo is shared by all instances and is not stored.
''' </summary>
Public Class ReceiptPrint
    Public Enum Print_Mode
        Image
        Print_to_printer
        PrintDirect
    End Enum

    ''' <summary>
    ''' Page size and margins of a receipt.
    ''' </summary>
    Public Class Receipt_Settings
        ''' <summary>
        ''' Paper size in millimetres, e.g. 80 wide.
        ''' </summary>
        Public Property PeperSize As Size = New Size(80, 0)
        Public Property Global_Left_Margin As Decimal
        Public Property Global_Right_Margin As Decimal
        Public Property Global_Top_Margin As Decimal
        Public Property Global_Bottom_Margin As Decimal
    End Class

    <XmlIgnore>
    Public Shared Property logo As Image

    Public Property PrintMode As Print_Mode = Print_Mode.Image
    Public Property Cut_Command As Boolean
    Public Property Display_Item_Counter As Boolean
    Public Property Print_Package_Names As Boolean
    Public Property Receipt_Width As Single
    Public Property Receipt_Font_Name As String
    Public Property Receipt_Font_Size As Single
    ''' <summary>
    ''' The paper for reports printed on this station, in hundredths of an inch (300 = 3-inch roll).
    ''' </summary>
    Public Property ReportsPaperSize As Size = New Size(300, 1100)
    Public Property ReceiptSettings As Receipt_Settings = New Receipt_Settings()
End Class
