' Renders a shift-end summary for a receipt printer from the shared dataset dst_shift, then either
' sends it to a named printer or returns it as JPEG bytes. Print and PrintToFile both lead into
' Draw, which picks the English or Arabic section methods by PrintLanguage and passes one Point
' down the page. Each section draws at the point's Y, moves Y down by the measured text heights
' and hands the point to the next section. Every label/value row goes through Get_Block and every
' dotted rule through Draw_Line; they share the strfmt and sz fields and set their alignment again
' on each use. dst_shift must be filled before printing, with the summary in the first row of its
' first table and payment rows in a table named paymentdetails.
Option Strict Off

Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Data.SqlClient

<Serializable()> Public Class cls_Print_Shift_End


    ''' <summary>
    ''' These are the two columns that Get_Block lays every row out in. The constructor fixes their
    ''' positions and fonts from Print_Width at creation time, so changing Print_Width afterward
    ''' does not move them.
    ''' </summary>
    Dim Description_Column As Column_Property
    Dim Value_Column As Column_Property

    Public PrintLanguage As Print_Language = Print_Language.English

    ''' <summary>
    ''' Declared WithEvents so that PrintDocument1_PrintPage receives its PrintPage events and draws
    ''' each page.
    ''' </summary>
    Private WithEvents PrintDocument1 As New PrintDocument
    Private PrinterName As String
    Private receipt_bit As Bitmap

    Private strfmt As New StringFormat
    ''' <summary>
    ''' Shared by every instance: callers load the shift data here once, and all drawing methods
    ''' read it without taking it as a parameter.
    ''' </summary>
    Public Shared dst_shift As DataSet
    Public Shared logo As Image
    ''' <summary>
    ''' Pixel-unit font that Set_Font rebuilds on each Draw. Only the closing marker uses it; rows
    ''' use the column fonts.
    ''' </summary>
    Private fnt As Font
    Private fntname As String = "Tahoma"
    Private fntsize As Single = 8
    Private dtformat As String = "dd-MMM-yyyy"
    Private printvatamount As Boolean = False
    Private CutCommand As Boolean = True
    Private LineSpaces As Integer = 10
    ''' <summary>
    ''' Printable width in drawing units. Headers, section boxes and full-width dotted lines all
    ''' span from 0 to this width.
    ''' </summary>
    Private PrinttWidth As Single = 282.5
    ''' <summary>
    ''' Print passes this to PrinterSettings.Copies, while PrintToFile always renders a single
    ''' image.
    ''' </summary>
    Public Count_Of_Copies As Integer = 1
    ''' <summary>
    ''' Scratch size shared by every method. Each measure-then-draw pair writes it and reads it
    ''' right after, so its value means nothing between calls.
    ''' </summary>
    Private sz As SizeF
    Private Total_Pages As Integer = 0


    ''' <summary>
    ''' Dimensions are in hundredths of an inch. Only the Height of 100 is read, as the Y threshold
    ''' in the Arabic branch of Draw and as the divisor for Total_Pages.
    ''' </summary>
    Dim paperSize As New PaperSize("papersize", 285, 100)


    ''' <summary>
    ''' Splits Print_Width between the two columns. With the default 282.5, the half 141.25 is
    ''' stored in an Integer as 141, the value column starts at 142, and its width 282.5 - 141 =
    ''' 141.5 rounds to even as 142. Descriptions use a bold font and values a regular one, both at
    ''' Font_Size in the default point unit.
    ''' </summary>
    Public Sub New()
        Description_Column.X = 0
        Description_Column.Width = Print_Width / 2
        Description_Column.Value_Font = New System.Drawing.Font(Font_Name, Font_Size, FontStyle.Bold)
        Value_Column.X = Description_Column.Width + 1
        Value_Column.Width = Print_Width - Description_Column.Width
        Value_Column.Value_Font = New System.Drawing.Font(Font_Name, Font_Size, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor for the column layout, then keeps the printer name
    ''' that Print uses for both the page and the raw cut command.
    ''' </summary>
    Public Sub New(ByVal PrinterName As String)
        Me.New()
        Me.PrinterName = PrinterName
    End Sub

    Function Export() As Byte()

    End Function

    ''' <summary>
    ''' Disposes the previous font before replacing it, because Draw calls this each time it
    ''' renders. The new font follows the current Font_Name and Font_Size but is measured in pixels,
    ''' unlike the column fonts.
    ''' </summary>
    Public Sub Set_Font()
        If fnt IsNot Nothing Then fnt.Dispose()
        fnt = New Font(Font_Name, Font_Size, FontStyle.Regular, GraphicsUnit.Pixel)
    End Sub

    ''' <summary>
    ''' The FontConverter name converter gives designers a drop-down of installed font names. A new
    ''' value only affects fonts created after it is set.
    ''' </summary>
    <ComponentModel.TypeConverterAttribute(GetType(
    System.Drawing.FontConverter.FontNameConverter))>
    Public Property Font_Name() As String
        Get
            Return fntname
        End Get
        Set(value As String)
            fntname = value
        End Set
    End Property

    Public Property Font_Size() As Single
        Get
            Return fntsize
        End Get
        Set(ByVal Value As Single)
            fntsize = Value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue only informs designers and serialization; the real starting values come from
    ''' the field initializers. Date_Format is applied to shift_date in both headers.
    ''' </summary>
    <ComponentModel.DefaultValue("dd-MMM-yyyy")>
    Public Property Date_Format() As String
        Get
            Return dtformat
        End Get
        Set(ByVal Value As String)
            dtformat = Value
        End Set
    End Property

    <ComponentModel.DefaultValue(False)>
    Public Property Print_Vat_Amount() As Boolean
        Get
            Return printvatamount
        End Get
        Set(ByVal Value As Boolean)
            printvatamount = Value
        End Set
    End Property

    ''' <summary>
    ''' When true, Print follows the document with a raw paper-cut command sent to the same printer.
    ''' </summary>
    <ComponentModel.DefaultValue(True)>
    Public Property Cut_After_Print() As Boolean
        Get
            Return CutCommand
        End Get
        Set(ByVal Value As Boolean)
            CutCommand = Value
        End Set
    End Property

    <ComponentModel.DefaultValue(10)>
    Public Property Line_Spaces() As Integer
        Get
            Return LineSpaces
        End Get
        Set(ByVal Value As Integer)
            LineSpaces = Value
        End Set
    End Property

    <ComponentModel.DefaultValue(282.5F)>
    Public Property Print_Width() As Single
        Get
            Return PrinttWidth
        End Get
        Set(ByVal Value As Single)
            PrinttWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses StandardPrintController so no progress dialog appears, prints Count_Of_Copies copies to
    ''' PrinterName and returns the document. Any exception is shown in a message box, and the
    ''' function then returns Nothing.
    ''' </summary>
    Public Function Print() As PrintDocument
        Try
            Dim Standard_Controller As Printing.StandardPrintController = New Printing.StandardPrintController
            PrintDocument1.PrintController = Standard_Controller
            PrintDocument1.PrinterSettings.PrinterName = Me.PrinterName
            PrintDocument1.PrinterSettings.Copies = Count_Of_Copies
            PrintDocument1.Print()
            If Me.Cut_After_Print = True Then
                ' Waits one second after the spooled page before sending a separate raw job. That
                ' job is ESC @ followed by GS V with argument 1, the ESC/POS printer reset and cut
                ' sequence, sent through RawPrinter.PrintRaw.
                System.Threading.Thread.Sleep(1000)
                Dim diamondCutPaperCommand As String = ""
                diamondCutPaperCommand = Chr(27) & "@"
                diamondCutPaperCommand = diamondCutPaperCommand & (Chr(29) & "V" + Chr(1))
                GreenTechPrint.RawPrinter.PrintRaw(Me.PrinterName, diamondCutPaperCommand)
            End If
            Return PrintDocument1
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Chooses which section set Draw renders. Draw has cases for English and Arabic only, so any
    ''' other value produces just the closing marker.
    ''' </summary>
    <Serializable>
    Public Enum Print_Language
        English = 0
        Arabic = 1
        Mix = 2
    End Enum

    ''' <summary>
    ''' Moves down 6 units and draws a 1.5-wide dotted line from pnt.X to the x coordinate
    ''' Line_Length, which is an end point, not a length measured from X. It then moves down 6 more,
    ''' so each rule takes 12 units of height.
    ''' </summary>
    Private Function Draw_Line(ByVal pnt As Point, ByVal e As System.Drawing.Graphics, ByVal Line_Length As Integer) As Point
        Dim Pn As Pen = New Pen(Color.Black, 1.5F)
        Pn.DashStyle = Drawing2D.DashStyle.Dot
        pnt.Y = pnt.Y + 6
        e.DrawLine(Pn, pnt.X, pnt.Y, Line_Length, pnt.Y)
        Pn.Dispose()
        pnt.Y = pnt.Y + 6
        Return pnt
    End Function

    ''' <summary>
    ''' Draws three centred bold 13-point lines (the Name and branch_name columns, then the fixed
    ''' title), each moving Y down by its measured height, followed by six label/value rows. When
    ''' dst_shift is Nothing or has no tables, the point comes back unchanged. When the first table
    ''' has no rows, Exit Function returns a default Point at (0,0).
    ''' </summary>
    Private Function Draw_En_Header(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        If Not IsNothing(dst_shift) Then
            If dst_shift.Tables.Count > 0 Then
                If dst_shift.Tables(0).Rows.Count = 0 Then Exit Function
                Dim row As DataRow = dst_shift.Tables(0).Rows(0)
                strfmt.Alignment = StringAlignment.Center
                strfmt.LineAlignment = StringAlignment.Center

                Dim st As String
                Dim fnt1 As Font = New Font(Font_Name, 13, FontStyle.Bold)
                st = row("Name")
                sz = e.MeasureString(st, fnt1, Print_Width)
                e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height

                st = row("branch_name")
                sz = e.MeasureString(st, fnt1, Print_Width)
                e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height

                st = "Shift End Report"
                sz = e.MeasureString(st, fnt1, Print_Width)
                e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height
                fnt1.Dispose()

                ' shiftid, User_ID, pos_id and tstart are converted straight to String, so a
                ' DBNull in any of them throws. Only tend passes through mycon.IsNull, with an
                ' empty fallback.
                pnt = Get_Block("Shift ID", row("shiftid"), pnt, e)
                pnt = Get_Block("Shift Date", Format(CDate(row("shift_date")), Date_Format), pnt, e)
                pnt = Get_Block("User ID", row("User_ID"), pnt, e)
                pnt = Get_Block("POS ID", row("pos_id"), pnt, e)
                pnt = Get_Block("Start Time", row("tstart"), pnt, e)
                pnt = Get_Block("Close Time", mycon.IsNull(row("tend"), "").ToString, pnt, e)
            End If
        End If
        Return pnt
    End Function

    ''' <summary>
    ''' Draws desr left-aligned in the description column and value right-aligned in a box starting
    ''' at pnt.X + Description_Column.Width, both centred vertically. Y then moves down by the
    ''' taller of the two measured heights: a label measuring 13 high beside a value that wraps to
    ''' 26 moves Y down 26. Y is an Integer, so fractional heights are rounded on each row.
    ''' </summary>
    Function Get_Block(ByVal desr As String, ByVal value As String, ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point

        strfmt.Alignment = StringAlignment.Near
        strfmt.LineAlignment = StringAlignment.Center
        sz = e.MeasureString(desr.ToString, Description_Column.Value_Font, Description_Column.Width)

        e.DrawString(desr.ToString, Description_Column.Value_Font, Brushes.Black, _
        New Rectangle(pnt.X, pnt.Y, Description_Column.Width, sz.Height), _
       strfmt)
        ' Saved here because sz is about to be overwritten by the value's measurement.
        Dim desher As Double = sz.Height
        strfmt.Alignment = StringAlignment.Far
        strfmt.LineAlignment = StringAlignment.Center
        sz = e.MeasureString(value.ToString, Description_Column.Value_Font, Description_Column.Width)

        e.DrawString(value, Value_Column.Value_Font, Brushes.Black, New Rectangle(pnt.X + Description_Column.Width, _
                                                                              pnt.Y, Value_Column.Width, sz.Height), _
                                                                                strfmt)
        If sz.Height >= desher Then
            pnt.Y += sz.Height
        Else
            pnt.Y += desher
        End If

        Return pnt
    End Function

    ''' <summary>
    ''' Draws a boxed section title, with the box 2 units taller than the text, then the cash drawer
    ''' rows from the first row of the first table. Amounts are formatted with Code.Currency_Format,
    ''' and each goes through mycon.IsNull with fallback 0 before CDbl.
    ''' </summary>
    Private Function Draw_En_Cashier_InOut(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        Dim row As DataRow = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        Dim st As String
        Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
        st = "A - Cashier In/Out"
        sz = e.MeasureString(st, fnt1, Print_Width)
        e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        fnt1.Dispose()


        pnt = Get_Block("Begining Amount", Format(CDbl(mycon.IsNull(row("tot_float"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Total Cash", Format(CDbl(mycon.IsNull(row("cashsales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Cash Payment In", Format(CDbl(mycon.IsNull(row("cashpaymentin"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Cash Payment Out", Format(CDbl(mycon.IsNull(row("cashpaymentout"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Credit Customer", Format(CDbl(mycon.IsNull(row("tot_cus"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Total Cash In Register", Format(CDbl(mycon.IsNull(row("totalcashinregister"), 0)), Code.Currency_Format), pnt, e)
        ' The dotted rule separates the register totals from the counted closing amount and its
        ' over/short difference.
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("Closing Amount", Format(CDbl(mycon.IsNull(row("tot_coll"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Cash Over\Short", Format(CDbl(mycon.IsNull(row("shortaccess"), 0)), Code.Currency_Format), pnt, e)
        Return pnt
    End Function

    Private Function Draw_En_Total_Sales(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        Dim row As DataRow = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        Dim st As String
        Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
        st = "B - Total Sales"
        sz = e.MeasureString(st, fnt1, Print_Width)
        e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        fnt1.Dispose()

        ' Rebuilds gross sales by adding back what the net figure has deducted: net 900 with item
        ' discount 50, bill discount 30 and complimentary 20 gives gross 1000. DataRow column
        ' lookup ignores case, so Tot_Sales and tot_sales name the same column. The Arabic version
        ' also adds total_vat.
        Dim TotalSales As Double = mycon.IsNull(row("Tot_Sales"), 0) + mycon.IsNull(row("LN_DIS_AMT"), 0) + mycon.IsNull(row("disc_amt"), 0) + mycon.IsNull(row("Complimentary_Amount"), 0)
        pnt = Get_Block("Gross Sales", Format(TotalSales, Code.Currency_Format), pnt, e)
        pnt = Get_Block(" -Item Discount", Format(CDbl(mycon.IsNull(row("ln_dis_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" -Complimentary", Format(CDbl(mycon.IsNull(row("Complimentary_Amount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Complimentary Count", CInt(mycon.IsNull(row("Complimentary_Count"), 0)).ToString, pnt, e)
        pnt = Get_Block(" -Total Discount", Format(CDbl(mycon.IsNull(row("disc_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("Net Sales", Format(CDbl(mycon.IsNull(row("tot_sales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Total Sales Return", Format(CDbl(mycon.IsNull(row("tot_sales_return"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Total Sales VAT", Format(CDbl(mycon.IsNull(row("total_vat"), 0)), Code.Currency_Format), pnt, e)
        Return pnt
    End Function

    ''' <summary>
    ''' Groups the paymentdetails table by name: DefaultView.ToTable(True, "Name") yields one row
    ''' per distinct name, and Compute sums amount for each. With rows Cash 10, Cash 15 and Card 5,
    ''' it prints Cash 25 and Card 5. Any exception is reported in a message box and the point
    ''' reached so far is returned, so Draw still goes on to the next section.
    ''' </summary>
    Private Function Draw_En_Payment_Type(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point

        Try
            strfmt.Alignment = StringAlignment.Center
            strfmt.LineAlignment = StringAlignment.Center
            Dim st As String
            Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
            st = "C - Payment Types"
            sz = e.MeasureString(st, fnt1, Print_Width)
            e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
            e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
            pnt.Y = pnt.Y + sz.Height + 2
            fnt1.Dispose()

            pnt = Get_Block("Type", "Amount", pnt, e)
            ' This rule ends at half the width, so it underlines only the Type column heading.
            pnt = Draw_Line(pnt, e, Print_Width / 2)

            Dim dt As DataTable = dst_shift.Tables("paymentdetails").DefaultView.ToTable(True, "Name")
            For Each row As DataRow In dt.Rows
                ' Single quotes in a name are doubled so the filter expression stays a valid
                ' string literal; O'Neil becomes O''Neil.
                Dim sm As Double = dst_shift.Tables("paymentdetails").Compute("sum(amount)", "" & " name = '" & row("name").ToString.Replace("'", "''") & "'")
                pnt = Get_Block(row("name"), Format(sm, Code.Currency_Format).ToString, pnt, e)
            Next
            pnt = Draw_Line(pnt, e, Print_Width)
            Return pnt
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return pnt
        End Try
    End Function

    ''' <summary>
    ''' Uses the same boxed layout as the other sections, showing the sold and recharged gift card
    ''' totals from the first summary row. new_gift_card is formatted directly, without the
    ''' mycon.IsNull fallback used for recharge_gift_card.
    ''' </summary>
    Private Function Draw_En_Gift_Card(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        Dim row As DataRow = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        Dim st As String
        Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
        st = "D - Gift Card Report"
        sz = e.MeasureString(st, fnt1, Print_Width)
        e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        fnt1.Dispose()

        pnt = Get_Block("Sold Gift Card", Format(row("new_gift_card"), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Recharge Gift Card", Format(CDbl(mycon.IsNull(row("recharge_gift_card"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt
    End Function


    ''' <summary>
    ''' Arabic header: a single centred title whose box is placed at Y = 0, after which Y moves down
    ''' by the title's height. The rows that follow mirror the English header's fields.
    ''' </summary>
    Private Function Draw_AR_Header(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        If Not IsNothing(dst_shift) Then
            If dst_shift.Tables.Count > 0 Then
                Dim row As DataRow = dst_shift.Tables(0).Rows(0)
                strfmt.Alignment = StringAlignment.Center
                strfmt.LineAlignment = StringAlignment.Center

                Dim st As String
                Dim fnt1 As Font = New Font(Font_Name, 13, FontStyle.Bold)
                st = "تقرير نــوبة العمل"
                sz = e.MeasureString(st, fnt1, Print_Width)
                e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, 0, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height
                fnt1.Dispose()


                pnt = Get_Block("رقم نوبة العمل", row("shiftid"), pnt, e)
                pnt = Get_Block("التاريخ", Format(CDate(row("shift_date")), Date_Format), pnt, e)
                pnt = Get_Block("User ID", row("User_ID"), pnt, e)
                pnt = Get_Block("رقم الجهاز", row("pos_id"), pnt, e)
                pnt = Get_Block("وقت فتح النوبة", row("tstart"), pnt, e)
                pnt = Get_Block("وقت اغلاق النوبة", mycon.IsNull(row("tend"), "").ToString, pnt, e)
            End If
        End If

        Return pnt
    End Function

    ''' <summary>
    ''' Arabic counterpart of Draw_En_Cashier_InOut, with the same columns, order and rule but
    ''' Arabic labels.
    ''' </summary>
    Private Function Draw_AR_Cashier_InOut(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        Dim row As DataRow = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        Dim st As String
        Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
        st = "1 - النقدية المستلمة والمسلمة"
        sz = e.MeasureString(st, fnt1, Print_Width)
        e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        fnt1.Dispose()


        pnt = Get_Block("رصيد فتح الدرج", Format(CDbl(mycon.IsNull(row("tot_float"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" المبيعات النقدية", Format(CDbl(mycon.IsNull(row("cashsales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" مبالغ اخرى داخلة", Format(CDbl(mycon.IsNull(row("cashpaymentin"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" مصروفات خارجة", Format(CDbl(mycon.IsNull(row("cashpaymentout"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" عملاء مدينون", Format(CDbl(mycon.IsNull(row("tot_cus"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" اجمالى المبلغ بالدرج", Format(CDbl(mycon.IsNull(row("totalcashinregister"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("المبلغ المستلم", Format(CDbl(mycon.IsNull(row("tot_coll"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" فارق العجز او الزيادة", Format(CDbl(mycon.IsNull(row("shortaccess"), 0)), Code.Currency_Format), pnt, e)
        Return pnt
    End Function

    ''' <summary>
    ''' Unlike the English section, gross here also adds total_vat and shows VAT as its own row
    ''' above the rule. After net sales it has no sales return or total VAT rows.
    ''' </summary>
    Private Function Draw_AR_Total_Sales(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        Dim row As DataRow = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        Dim st As String
        Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
        st = "2 - اجمالى المبيعات"
        sz = e.MeasureString(st, fnt1, Print_Width)
        e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        fnt1.Dispose()

        Dim TotalSales As Double = mycon.IsNull(row("Tot_Sales"), 0) + mycon.IsNull(row("LN_DIS_AMT"), 0) + mycon.IsNull(row("disc_amt"), 0) + mycon.IsNull(row("Complimentary_Amount"), 0) + mycon.IsNull(row("total_vat"), 0)
        pnt = Get_Block("اجمالى المبيعات", Format(TotalSales, Code.Currency_Format), pnt, e)
        pnt = Get_Block(" خصم على الاصناف", Format(CDbl(mycon.IsNull(row("ln_dis_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" الضيافة", Format(CDbl(mycon.IsNull(row("Complimentary_Amount"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" عدد الضيافة", CInt(mycon.IsNull(row("Complimentary_Count"), 0)).ToString, pnt, e)
        pnt = Get_Block(" خصم على الفواتير", Format(CDbl(mycon.IsNull(row("disc_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" ضريبة المبيعات", Format(CDbl(mycon.IsNull(row("total_vat"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("صافى المبيعات", Format(CDbl(mycon.IsNull(row("tot_sales"), 0)), Code.Currency_Format), pnt, e)
        Return pnt
    End Function

    ''' <summary>
    ''' Same grouping and per-name sums as Draw_En_Payment_Type, with Arabic headings. Errors are
    ''' likewise shown and the current point returned.
    ''' </summary>
    Private Function Draw_AR_Payment_Type(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point

        Try
            strfmt.Alignment = StringAlignment.Center
            strfmt.LineAlignment = StringAlignment.Center
            Dim st As String
            Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
            st = "تفاصيل طرق الدفع"
            sz = e.MeasureString(st, fnt1, Print_Width)
            e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
            e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
            pnt.Y = pnt.Y + sz.Height + 2
            fnt1.Dispose()

            pnt = Get_Block("طريقة الدفع", "المبلغ", pnt, e)
            pnt = Draw_Line(pnt, e, Print_Width / 2)

            Dim dt As DataTable = dst_shift.Tables("paymentdetails").DefaultView.ToTable(True, "Name")
            For Each row As DataRow In dt.Rows
                Dim sm As Double = dst_shift.Tables("paymentdetails").Compute("sum(amount)", "" & " name = '" & row("name").ToString.Replace("'", "''") & "'")
                pnt = Get_Block(row("name"), Format(sm, Code.Currency_Format).ToString, pnt, e)
            Next
            pnt = Draw_Line(pnt, e, Print_Width)
            Return pnt
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return pnt
        End Try
    End Function

    ''' <summary>
    ''' Arabic counterpart of Draw_En_Gift_Card, reading the same columns and ending with the same
    ''' rule.
    ''' </summary>
    Private Function Draw_AR_Gift_Card(ByVal pnt As Point, ByVal e As System.Drawing.Graphics) As Point
        Dim row As DataRow = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center

        Dim st As String
        Dim fnt1 As Font = New Font(Font_Name, 12, FontStyle.Bold)
        st = "4 - تقرير كوبونات الهدايا"
        sz = e.MeasureString(st, fnt1, Print_Width)
        e.DrawString(st, fnt1, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        fnt1.Dispose()

        pnt = Get_Block("مبيعات كوبون الهدايا", Format(row("new_gift_card"), Code.Currency_Format), pnt, e)
        pnt = Get_Block("شحن كوبونات الهدايا", Format(CDbl(mycon.IsNull(row("recharge_gift_card"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt
    End Function


    ''' <summary>
    ''' Wraps a Point so that every assignment to the Point property raises Changed. Because Point
    ''' is a structure, section methods work on copies, and only the assignment back triggers the
    ''' event.
    ''' </summary>
    Public Class MyPoint
        Private pnt As Point

        Public Sub New(ByVal X As Integer, ByVal Y As Integer)
            pnt = New Point(X, Y)
        End Sub

        Public Property Point() As Point
            Get
                Return pnt
            End Get

            Set(ByVal value As Point)
                pnt = value
                RaiseEvent Changed()
            End Set
        End Property

        Public Event Changed()

    End Class

    ''' <summary>
    ''' WithEvents lets My_Point_Changed run after each section, when Draw writes the new position
    ''' back.
    ''' </summary>
    Private WithEvents My_Point As MyPoint

    ''' <summary>
    ''' Sets rendering quality, clears to white, starts at (0,0), runs the sections for
    ''' PrintLanguage in order, then writes a "..." marker 50 units below the last line. It is
    ''' called once per PrintPage event, and once by PrintToFile with a bitmap's Graphics. Any
    ''' exception goes to Code.MsgBox, and drawing stops where it failed.
    ''' </summary>
    Public Sub Draw(ByVal e As System.Drawing.Graphics, ByVal p As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Set_Font()
            e.PixelOffsetMode = Drawing2D.PixelOffsetMode.Default
            e.SmoothingMode = Drawing2D.SmoothingMode.Default
            e.CompositingMode = Drawing2D.CompositingMode.SourceOver
            e.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
            e.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            e.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias


            My_Point = New MyPoint(0, 0)
            e.Clear(Color.White)

            Select Case PrintLanguage

                Case Print_Language.English
                    My_Point.Point = Draw_En_Header(My_Point.Point, e)
                    My_Point.Point = Draw_En_Cashier_InOut(My_Point.Point, e)
                    My_Point.Point = Draw_En_Total_Sales(My_Point.Point, e)
                    My_Point.Point = Draw_En_Payment_Type(My_Point.Point, e)
                    My_Point.Point = Draw_En_Gift_Card(My_Point.Point, e)
                Case Print_Language.Arabic

                    My_Point.Point = Draw_AR_Header(My_Point.Point, e)
                    ' In the Arabic branch, a check after each section flags more pages once Y
                    ' passes the paper height of 100.
                    If My_Point.Point.Y > paperSize.Height Then p.HasMorePages = True Else p.HasMorePages = False
                    My_Point.Point = Draw_AR_Cashier_InOut(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then p.HasMorePages = True Else p.HasMorePages = False
                    My_Point.Point = Draw_AR_Total_Sales(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then p.HasMorePages = True Else p.HasMorePages = False
                    My_Point.Point = Draw_AR_Payment_Type(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then p.HasMorePages = True Else p.HasMorePages = False
                    My_Point.Point = Draw_AR_Gift_Card(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then p.HasMorePages = True Else p.HasMorePages = False
            End Select

            Dim YPint = My_Point.Point.Y

            YPint += 50
            ' strfmt keeps the alignment last set; after the gift card rows that is right
            ' alignment from Get_Block.
            e.DrawString("...", fnt, Brushes.Black, _
                    New Rectangle(0, YPint, Print_Width, 50), _
                    strfmt)

            ' Overrides any earlier HasMorePages value, so the print job always ends after this
            ' page.
            p.HasMorePages = False
            GC.Collect()

        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Renders the report onto a bitmap sized from the page bounds of an 827 by 1169 paper size
    ''' with zero margins, and returns it as JPEG bytes. The printer name comes from the first row
    ''' of Code.PosDataSet's Posmaster table. Draw receives page arguments built around the bitmap
    ''' Graphics, and nothing here reads the HasMorePages it sets. On an exception the message is
    ''' shown and Nothing is returned.
    ''' </summary>
    Public Function PrintToFile() As Byte()
        Try
            Dim ms As New IO.MemoryStream
            Dim page As New Printing.PrinterSettings

            page.Copies = 1
            Dim PrntPageSettings As New PageSettings(page)
            PrntPageSettings.PaperSize = New PaperSize("newsize", 827, 1169)

            PrntPageSettings.Margins = New Margins(0, 0, 0, 0)
            Dim obj = mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "")
            PrntPageSettings.PrinterSettings.PrinterName = obj

            Using bmp As New Bitmap(PrntPageSettings.Bounds.Width, PrntPageSettings.Bounds.Height)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)

                    Draw(g, New System.Drawing.Printing.PrintPageEventArgs(g, PrntPageSettings.Bounds, PrntPageSettings.Bounds, page.DefaultPageSettings))
                    bmp.Save(ms, Drawing.Imaging.ImageFormat.Jpeg)
                End Using
            End Using
            Return ms.ToArray

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Each PrintPage event draws the whole report onto that page's Graphics.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        Draw(e.Graphics, e)

    End Sub

    Private Current_Page As Integer

    ''' <summary>
    ''' Recomputes the page count from the latest Y each time the point changes. The quotient is
    ''' rounded into an Integer, so Y = 250 gives 2.5, stored as 2, and Y = 350 gives 3.5, stored as
    ''' 4.
    ''' </summary>
    Private Sub My_Point_Changed() Handles My_Point.Changed

        Total_Pages = My_Point.Point.Y / paperSize.Height
    End Sub

    ''' <summary>
    ''' Position, width and font of one layout column. X is set for both columns, but Get_Block
    ''' places the value box from the description width.
    ''' </summary>
    <Serializable>
    Structure Column_Property
        Public X As Integer
        Public Width As Integer
        Public Value_Font As Font
    End Structure
End Class
