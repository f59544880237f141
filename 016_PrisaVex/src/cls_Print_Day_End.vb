' Prints a day-end sales report to a receipt printer from the shared DataSet dst_shift, in English
' or Arabic. Print configures PrintDocument1 and starts the job. The PrintPage handler then runs
' the header, sales summary, other details, payment method and gift card drawers in order. Each
' drawer takes the current Point and returns it moved down past what it drew. Get_Block lays out
' each row as a left label column and a right-aligned value column, and every drawing call resets
' the shared StringFormat and sz fields before using them.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq
Imports GreenTech.Code
<Serializable>
Public Class cls_Print_Day_End
#Region "Properity"
    Private WithEvents PrintDocument1 As New System.Drawing.Printing.PrintDocument
    Dim receipt_bit As Bitmap
    Public Shared logo As Image
    Dim strfmt As New StringFormat
    ''' <summary>
    ''' Shared by all instances and must be filled before Print. The first row of table 0 supplies
    ''' the header and totals, and a table named payment_method with Name and Amt columns feeds the
    ''' payment section. If table 0 has no rows, the page is cancelled.
    ''' </summary>
    Public Shared dst_shift As DataSet
    <Serializable>
    Structure Column_Property
        Public X As Integer
        Public Width As Integer
        Public Value_Font As Font
    End Structure
    <Serializable>
    Enum Print_Language
        English
        Arabic
        Mix
    End Enum
    ''' <summary>
    ''' Selects which set of drawers PrintPage runs. English and Arabic each run the same five
    ''' sections with their own labels.
    ''' </summary>
    Public PrintLanguage As Print_Language = Print_Language.English
    Dim PrinterName As String
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Stores the printer name, which Print uses both for the PrintDocument job and for the raw
    ''' byte send that follows it.
    ''' </summary>
    Public Sub New(PrinterName As String)
        Me.New()
        Me.PrinterName = PrinterName
    End Sub
#Region "Font Settings"
    Dim fnt As Font
    Dim fntname As String = "Tahoma"
    Dim fntsize As Single = 8
    Dim dtformat As String = "dd-MMM-yyyy"
    Dim printvatamount As Boolean = False
    ''' <summary>
    ''' Runs at the start of each page. It disposes the previous font before building a new one in
    ''' GraphicsUnit.Pixel, so Font_Name or Font_Size changes made between prints take effect here.
    ''' This font is only used for the trailing mark.
    ''' </summary>
    Public Sub Set_Font()
        If fnt IsNot Nothing Then fnt.Dispose()
        fnt = New Font(Font_Name, Font_Size, FontStyle.Regular, GraphicsUnit.Pixel)
    End Sub
    <System.ComponentModel.TypeConverter(GetType(System.Drawing.FontConverter.FontNameConverter))>
    Public Property Font_Name() As String
        Get
            Return fntname
        End Get
        Set(ByVal value As String)
            fntname = value
        End Set
    End Property
    Public Property Font_Size() As Single

        Get
            Return fntsize
        End Get
        Set(ByVal value As Single)
            fntsize = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue("dd-MMM-yyyy")>
    Public Property Date_Format() As String
        Get
            Return dtformat
        End Get
        Set(ByVal value As String)
            dtformat = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(False)>
    Public Property Print_Vat_Amount() As Boolean
        Get
            Return printvatamount
        End Get
        Set(ByVal value As Boolean)
            printvatamount = value

        End Set
    End Property
#End Region
    Dim CutCommand As Boolean = True
#Region "Layout"
    <System.ComponentModel.DefaultValue(True)>
    Public Property Cut_After_Print() As Boolean
        Get
            Return CutCommand
        End Get
        Set(ByVal value As Boolean)
            CutCommand = value
        End Set
    End Property
    Dim LineSpaces As Integer = 10
    <System.ComponentModel.DefaultValue(10)>
    Public Property Line_Spaces() As Integer
        Get
            Return LineSpaces
        End Get
        Set(ByVal value As Integer)
            LineSpaces = value
        End Set
    End Property
    Dim PrinttWidth As Single = 282.5
    <System.ComponentModel.DefaultValue(282.5F)>
    Public Property Print_Width() As Single
        Get
            Return PrinttWidth
        End Get
        Set(ByVal value As Single)
            PrinttWidth = value
        End Set
    End Property

#End Region
    Public Count_Of_Copies As Integer = 1
#End Region
#Region "Print"
    ''' <summary>
    ''' Starts a synchronous print. PrintDocument1.Print raises PrintPage before it returns, so
    ''' dst_shift and the settings must already be in place. On any exception the message is shown
    ''' and the function returns Nothing.
    ''' </summary>
    Public Function Print() As PrintDocument
        Try

            ' StandardPrintController prints without the progress dialog that the default
            ' controller shows.
            Dim stdcprint As New Printing.StandardPrintController
            PrintDocument1.PrintController = stdcprint
            PrintDocument1.PrinterSettings.PrinterName = PrinterName
            PrintDocument1.PrinterSettings.Copies = Count_Of_Copies
            PrintDocument1.Print()
            ' After Print returns, the method waits one second, then sends a short control-byte
            ' sequence to the same printer by name through GreenTechPrint.RawPrinter. This goes
            ' outside the PrintDocument job.
            If Cut_After_Print Then
                Threading.Thread.Sleep(1000)
                Dim cutchr As String = ""
                cutchr = ChrW(27) + ChrW(64)
                cutchr &= ChrW(29) & "V" & ChrW(1)
                GreenTechPrint.RawPrinter.PrintRaw(PrinterName, cutchr)
            End If

            Return PrintDocument1
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Function
#End Region
    Dim Total_Pages As Integer = 0
    ''' <summary>
    ''' Scratch measurement shared by every drawing method. Each method overwrites it before reading
    ''' it, so no value carries between methods.
    ''' </summary>
    Dim sz As SizeF
    ''' <summary>
    ''' Fixed once at construction from the default Print_Width and font settings. Later property
    ''' changes do not resize the columns. With the default width of 282.5, Width = 282.5 / 2 =
    ''' 141.25, which converts to the Integer 141.
    ''' </summary>
    Dim Description_Column As New Column_Property With {.X = 0, .Width = Print_Width / 2, .Value_Font = New Font(Font_Name, Font_Size, FontStyle.Bold)}
    ''' <summary>
    ''' Starts one unit right of the description column, at X = 142. It takes the remaining width,
    ''' 282.5 - 141 = 141.5, which VB rounds to even as 142.
    ''' </summary>
    Dim Value_Column As New Column_Property With {.X = Description_Column.Width + 1, .Width = Print_Width - Description_Column.Width, .Value_Font = New Font(Font_Name, Font_Size, FontStyle.Regular)}
    ''' <summary>
    ''' Line_Length is the end X coordinate, not a length, so passing Print_Width / 2 draws only the
    ''' left half, up to X = 141. The method adds 6 units above and 6 below the dotted line, so each
    ''' call advances Y by 12.
    ''' </summary>
    Private Function Draw_Line(pnt As Point, e As PrintPageEventArgs, Line_Length As Integer) As Point
        Dim pn As New Pen(Color.Black, 1.5) With {.DashStyle = Drawing2D.DashStyle.Dot}
        pnt.Y += 6
        e.Graphics.DrawLine(pn, pnt.X, pnt.Y, Line_Length, pnt.Y)
        pn.Dispose()
        pnt.Y += 6
        Return pnt
    End Function
    ''' <summary>
    ''' Draws a section title centred in a 10-point bold font, framed across the page, and moves
    ''' down below the frame.
    ''' </summary>
    Private Function Draw_Section_Title(hdr As String, pnt As Point, e As PrintPageEventArgs) As Point
        ' strfmt is shared, so each method sets the alignment it needs before drawing rather than
        ' relying on an earlier call.
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Using fnth As New Font(Font_Name, 10, FontStyle.Bold)
            sz = e.Graphics.MeasureString(hdr, fnth, Print_Width)
            e.Graphics.DrawString(hdr, fnth, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        End Using
        ' The frame is 2 units taller than the text. Y then advances by that same amount, so the
        ' next row starts just under the frame.
        e.Graphics.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y += sz.Height + 2
        Return pnt
    End Function
    Private Function Draw_En_Header(pnt As Point, e As PrintPageEventArgs) As Point
        ' A missing dataset or one with no tables skips the header. The later sections still read
        ' Tables(0).Rows(0), and the resulting exception is caught by the PrintPage handler.
        If Not IsNothing(dst_shift) Then
            If dst_shift.Tables.Count > 0 Then
                Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
                strfmt.Alignment = StringAlignment.Center
                strfmt.LineAlignment = StringAlignment.Center
                Dim hdr As String
                Dim fnth As New Font(Font_Name, 13, FontStyle.Bold)
                hdr = "Day End Report"
                sz = e.Graphics.MeasureString(hdr, fnth, Print_Width)
                ' The title is always drawn at Y = 0 whatever pnt holds. pnt.Y is then advanced by
                ' the title height so the rows start below it.
                e.Graphics.DrawString(hdr, fnth, Brushes.Black, New Rectangle(0, 0, Print_Width, sz.Height), strfmt)
                pnt.Y += sz.Height 'start the items here
                fnth.Dispose()
                ' sales_date goes through CDate, so a null or non-date value throws here rather
                ' than printing blank.
                pnt = Get_Block("Sales Date", Format(CDate(dr("sales_date")), Date_Format), pnt, e)
                ' Times are printed as stored, as in the Arabic header.
                pnt = Get_Block("Start Time", mycon.IsNull(dr("tstart"), ""), pnt, e)
                pnt = Get_Block("End Time", mycon.IsNull(dr("tend"), ""), pnt, e)
            End If

        End If

        Return pnt
    End Function

    ''' <summary>
    ''' Draws one report row. The label is drawn left-aligned in the description column. The value
    ''' is drawn right-aligned in the value column, offset by the description width. Y advances by
    ''' the taller of the two measured heights, so wrapped text on either side is not overlapped: a
    ''' 13-unit label beside a value that wraps to 26 moves Y down by 26.
    ''' </summary>
    Public Function Get_Block(desr As String, value As String, pnt As Point, e As PrintPageEventArgs) As Point
        strfmt.Alignment = StringAlignment.Near
        strfmt.LineAlignment = StringAlignment.Center
        sz = e.Graphics.MeasureString(desr.ToString, Description_Column.Value_Font, Description_Column.Width)
        e.Graphics.DrawString(desr.ToString, Description_Column.Value_Font, Brushes.Black, New Rectangle(pnt.X, pnt.Y, Description_Column.Width, sz.Height), strfmt)
        Dim desw As Double = sz.Height

        strfmt.Alignment = StringAlignment.Far
        strfmt.LineAlignment = StringAlignment.Center
        ' The value's height is measured with the description column font and width, while the
        ' value is drawn in the regular value font. The row height comes from this measurement.
        sz = e.Graphics.MeasureString(value.ToString, Description_Column.Value_Font, Description_Column.Width)
        e.Graphics.DrawString(value, Value_Column.Value_Font, Brushes.Black, New Rectangle(pnt.X + Description_Column.Width, pnt.Y, Value_Column.Width, sz.Height), strfmt)
        If sz.Height >= desw Then
            pnt.Y += sz.Height
        Else
            pnt.Y += desw
        End If
        Return pnt

    End Function
    Private Function Draw_En_Sales_Summary(pnt As Point, e As PrintPageEventArgs) As Point
        ' Each amount falls back to 0 through mycon.IsNull before CDbl, so a missing column value
        ' prints as zero.
        Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
        pnt = Draw_Section_Title("Sales Summary", pnt, e)
        pnt = Get_Block("Cash Sales", Format(CDbl(mycon.IsNull(dr("Cash_Sales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Other Payment", Format(CDbl(mycon.IsNull(dr("Other_Sales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Discount", Format(CDbl(mycon.IsNull(dr("Discount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Line Discount", Format(CDbl(mycon.IsNull(dr("Line_Discount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Complimentary", Format(CDbl(mycon.IsNull(dr("Complimentary_Amount"), 0)), Code.Currency_Format), pnt, e)
        ' An empty format string gives the plain general number format, so the count prints
        ' without the currency pattern.
        pnt = Get_Block("Complimentary Count", Format(CDbl(mycon.IsNull(dr("Complimentary_Count"), 0)), ""), pnt, e)
        pnt = Get_Block("Sales VAT", Format(CDbl(mycon.IsNull(dr("Vat"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        ' Total adds cash, other payments, both discounts and complimentary, then subtracts VAT.
        ' For example, 100 + 50 + 10 + 5 + 20 - 15 = 170.
        Dim Total_Sales As Double = CDbl(mycon.IsNull(dr("Cash_Sales"), 0)) + CDbl(mycon.IsNull(dr("Other_Sales"), 0)) + CDbl(mycon.IsNull(dr("Discount"), 0)) + CDbl(mycon.IsNull(dr("Line_Discount"), 0)) + CDbl(mycon.IsNull(dr("Complimentary_Amount"), 0)) - CDbl(mycon.IsNull(dr("Vat"), 0))
        pnt = Get_Block("Total Sales", Format(Total_Sales, Code.Currency_Format), pnt, e)
        ' Net uses only cash and other payments, so with the figures above it is 150.
        Dim Net_Sales As Double = CDbl(mycon.IsNull(dr("Cash_Sales"), 0)) + CDbl(mycon.IsNull(dr("Other_Sales"), 0))
        pnt = Get_Block("Net Sales", Format(Net_Sales, Code.Currency_Format), pnt, e)

        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt

    End Function
    Private Function Draw_En_Other_Details(pnt As Point, e As PrintPageEventArgs) As Point
        Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
        pnt = Draw_Section_Title("Other Details", pnt, e)
        ' Credit_Customer is also formatted with an empty format string, not Code.Currency_Format.
        pnt = Get_Block("Credit Collections", Format(CDbl(mycon.IsNull(dr("Credit_Customer"), 0)), ""), pnt, e)
        pnt = Get_Block("Cash_Out", Format(CDbl(mycon.IsNull(dr("Cash_Out"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Cash_In", Format(CDbl(mycon.IsNull(dr("Cash_In"), 0)), Code.Currency_Format), pnt, e)

        pnt = Get_Block("Sales_Return", Format(CDbl(mycon.IsNull(dr("Sales_Return"), 0)), Code.Currency_Format), pnt, e)

        Return pnt
    End Function
    Private Function Draw_En_Payment_Type(pnt As Point, e As PrintPageEventArgs) As Point
        Try
            pnt = Draw_Section_Title("Payment Method Summary", pnt, e)
            pnt = Get_Block("Method Name", "Amount", pnt, e)
            pnt = Draw_Line(pnt, e, Print_Width / 2)
            ' ToTable with True keeps one row per distinct Name. Each name then gets a single
            ' summed line, however many payment rows share it.
            Dim vd_user As DataTable = dst_shift.Tables("payment_method").DefaultView.ToTable(True, "Name")
            For Each vr As DataRow In vd_user.Rows
                ' Single quotes in the name are doubled so the filter expression stays valid. A
                ' name such as Chef's Card becomes 'Chef''s Card' inside the filter.
                Dim amt As Double = dst_shift.Tables("payment_method").Compute("sum(Amt)", " name = '" & Replace(vr("name").ToString, "'", "''") & "'")
                pnt = Get_Block(vr("name"), Format(amt, Code.Currency_Format).ToString, pnt, e)
            Next
            pnt = Draw_Line(pnt, e, Print_Width)
            Return pnt
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return pnt
        End Try
    End Function
    Private Function Draw_En_Gift_Card(pnt As Point, e As PrintPageEventArgs) As Point
        Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
        pnt = Draw_Section_Title("Gift Card Report", pnt, e)

        ' new_gift_card is passed to Format directly, without the null fallback that the recharge
        ' line uses.
        pnt = Get_Block("Sold Gift Card", Format(dr("new_gift_card"), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Recharge Gift Card", Format(CDbl(mycon.IsNull(dr("recharge_gift_card"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt
    End Function
#Region "Arabic Fuction"
    ''' <summary>
    ''' Mirrors Draw_En_Header with Arabic labels. It uses the same layout, row order and field
    ''' reads, so a change to one header usually needs the same change in the other.
    ''' </summary>
    Private Function Draw_AR_Header(pnt As Point, e As PrintPageEventArgs) As Point
        If Not IsNothing(dst_shift) Then
            If dst_shift.Tables.Count > 0 Then
                Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
                strfmt.Alignment = StringAlignment.Center
                strfmt.LineAlignment = StringAlignment.Center
                Dim hdr As String
                Dim fnth As New Font(Font_Name, 13, FontStyle.Bold)
                hdr = "تقرير نهاية اليوم"
                sz = e.Graphics.MeasureString(hdr, fnth, Print_Width)
                e.Graphics.DrawString(hdr, fnth, Brushes.Black, New Rectangle(0, 0, Print_Width, sz.Height), strfmt)
                pnt.Y += sz.Height 'start the items here
                fnth.Dispose()
                pnt = Get_Block("تاريخ المبيعات", Format(CDate(dr("sales_date")), Date_Format), pnt, e)
                pnt = Get_Block("وقت الفتح", mycon.IsNull(dr("tstart"), ""), pnt, e)
                pnt = Get_Block("وقت الاغلاق", mycon.IsNull(dr("tend"), ""), pnt, e)
            End If
        End If

        Return pnt
    End Function
    ''' <summary>
    ''' Uses the same figures and the same Total and Net arithmetic as the English summary, with
    ''' Arabic labels.
    ''' </summary>
    Private Function Draw_AR_Sales_Summary(pnt As Point, e As PrintPageEventArgs) As Point
        Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
        pnt = Draw_Section_Title("ملخص المبيعات", pnt, e)
        pnt = Get_Block("المبيعات النقدية", Format(CDbl(mycon.IsNull(dr("Cash_Sales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("مبيعات بطرق دفع اخرى", Format(CDbl(mycon.IsNull(dr("Other_Sales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("خصومات الفواتير", Format(CDbl(mycon.IsNull(dr("Discount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("خصومات الاصناف", Format(CDbl(mycon.IsNull(dr("Line_Discount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("الضيافة", Format(CDbl(mycon.IsNull(dr("Complimentary_Amount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("عدد الضيافة", Format(CDbl(mycon.IsNull(dr("Complimentary_Count"), 0)), ""), pnt, e)
        pnt = Get_Block("ضريبة المبيعات", Format(CDbl(mycon.IsNull(dr("Vat"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Dim Total_Sales As Double = CDbl(mycon.IsNull(dr("Cash_Sales"), 0)) + CDbl(mycon.IsNull(dr("Other_Sales"), 0)) + CDbl(mycon.IsNull(dr("Discount"), 0)) + CDbl(mycon.IsNull(dr("Line_Discount"), 0)) + CDbl(mycon.IsNull(dr("Complimentary_Amount"), 0)) - CDbl(mycon.IsNull(dr("Vat"), 0))
        pnt = Get_Block("اجمالى المبيعات", Format(Total_Sales, Code.Currency_Format), pnt, e)
        Dim Net_Sales As Double = CDbl(mycon.IsNull(dr("Cash_Sales"), 0)) + CDbl(mycon.IsNull(dr("Other_Sales"), 0))
        pnt = Get_Block("صافى المبيعات", Format(Net_Sales, Code.Currency_Format), pnt, e)

        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt

    End Function
    Private Function Draw_AR_Other_Details(pnt As Point, e As PrintPageEventArgs) As Point
        Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
        pnt = Draw_Section_Title("تفاصيل اخرى", pnt, e)
        pnt = Get_Block("العملاء المدينون", Format(CDbl(mycon.IsNull(dr("Credit_Customer"), 0)), ""), pnt, e)
        pnt = Get_Block("نقدية خارجة", Format(CDbl(mycon.IsNull(dr("Cash_Out"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("نقدية داخلة", Format(CDbl(mycon.IsNull(dr("Cash_In"), 0)), Code.Currency_Format), pnt, e)

        pnt = Get_Block("مرتجع لبيعات", Format(CDbl(mycon.IsNull(dr("Sales_Return"), 0)), Code.Currency_Format), pnt, e)

        Return pnt
    End Function
    ''' <summary>
    ''' Arabic counterpart of the payment section. It has the same distinct-name grouping, quote
    ''' doubling and error handling.
    ''' </summary>
    Private Function Draw_AR_Payment_Type(pnt As Point, e As PrintPageEventArgs) As Point
        Try
            pnt = Draw_Section_Title("تفاصيل طرق التحصيل", pnt, e)
            pnt = Get_Block("اسم الطريقة", "المبلغ", pnt, e)
            pnt = Draw_Line(pnt, e, Print_Width / 2)
            Dim vd_user As DataTable = dst_shift.Tables("payment_method").DefaultView.ToTable(True, "Name")
            For Each vr As DataRow In vd_user.Rows
                Dim amt As Double = dst_shift.Tables("payment_method").Compute("sum(Amt)", " name = '" & Replace(vr("name").ToString, "'", "''") & "'")
                pnt = Get_Block(vr("name"), Format(amt, Code.Currency_Format).ToString, pnt, e)
            Next
            pnt = Draw_Line(pnt, e, Print_Width)
            Return pnt
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return pnt
        End Try
    End Function
    Private Function Draw_AR_Gift_Card(pnt As Point, e As PrintPageEventArgs) As Point
        Dim dr As DataRow = dst_shift.Tables(0).Rows(0)
        pnt = Draw_Section_Title("تقرير كوبونات الهدايا", pnt, e)

        pnt = Get_Block("كوبونات مباعة", Format(dr("new_gift_card"), Code.Currency_Format), pnt, e)
        pnt = Get_Block("شحن كوبون هدايا", Format(CDbl(mycon.IsNull(dr("recharge_gift_card"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt
    End Function
#End Region
    Dim WithEvents My_Point As MyPoint
    ''' <summary>
    ''' Wraps a Point and raises Changed on every assignment to Point. PrintPage stores each
    ''' section's returned position through this property.
    ''' </summary>
    Public Class MyPoint
        Private pnt As Point
        Public Property Point() As Point
            Get
                Return pnt
            End Get
            Set(ByVal value As Point)
                pnt = value
                RaiseEvent Changed()
            End Set
        End Property
        Public Sub New(X As Integer, Y As Integer)
            pnt = New Point(X, Y)
        End Sub
        Public Event Changed()

    End Class
    ''' <summary>
    ''' A dataset whose first table has no rows cancels the page, so nothing is printed. Any
    ''' exception raised while drawing is shown by Code.MsgBox rather than propagated to
    ''' PrintDocument1.Print.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Try
            If Not IsNothing(dst_shift) Then
                If dst_shift.Tables.Count > 0 Then
                    If dst_shift.Tables(0).Rows.Count = 0 Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If
            Set_Font()
            e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.Graphics.CompositingMode = Drawing2D.CompositingMode.SourceOver
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            ' Drawing restarts at the top-left for every page.
            My_Point = New MyPoint(0, 0)
            Select Case PrintLanguage
                Case Print_Language.English
                    My_Point.Point = Draw_En_Header(My_Point.Point, e)
                    My_Point.Point = Draw_En_Sales_Summary(My_Point.Point, e)
                    My_Point.Point = Draw_En_Other_Details(My_Point.Point, e)
                    My_Point.Point = Draw_En_Payment_Type(My_Point.Point, e)
                    My_Point.Point = Draw_En_Gift_Card(My_Point.Point, e)
                Case Print_Language.Arabic
                    My_Point.Point = Draw_AR_Header(My_Point.Point, e)
                    My_Point.Point = Draw_AR_Sales_Summary(My_Point.Point, e)
                    My_Point.Point = Draw_AR_Other_Details(My_Point.Point, e)
                    My_Point.Point = Draw_AR_Payment_Type(My_Point.Point, e)
                    My_Point.Point = Draw_AR_Gift_Card(My_Point.Point, e)
            End Select


            ' The trailing mark is placed 50 units below the last section in a 50-unit box, which
            ' extends the printed length past the final line. It uses whatever alignment strfmt
            ' was left with by the last drawing call.
            Dim y1 As Integer = My_Point.Point.Y
            y1 += 50

            e.Graphics.DrawString("...", fnt, Brushes.Black, New Rectangle(0, y1, Print_Width, 50), strfmt)
            GC.Collect()
        Catch ex As Exception
            Code.MsgBox(ex, , , MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub My_Point_Changed() Handles My_Point.Changed
    End Sub
End Class
