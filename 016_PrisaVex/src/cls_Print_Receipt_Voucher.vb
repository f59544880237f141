' Prints a shift-end report to a named receipt printer. Print sets up a PrintDocument and starts
' it, its PrintPage event calls Draw, and Draw draws the report from the top down, using the first
' row of the first table in the shared dst_shift data set and its "paymentdetails" table. Each
' section method takes the current point, draws a title and label/value rows through Get_Block and
' Draw_Line, and returns the point below what it drew, so the sections run in order, each fed the
' previous result. PrintLanguage chooses the English or the Arabic set of sections, and the shared
' strfmt and sz fields are overwritten by each drawing call. After the job, an ESC/POS cut
' sequence can be sent straight to the printer.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

<Serializable()>
Public Class cls_Print_Receipt_Voucher
    ''' <summary>
    ''' Declared WithEvents so PrintDocument1_PrintPage receives its PrintPage events; each Print
    ''' call reuses this one document.
    ''' </summary>
    Dim WithEvents PrintDocument1 As New PrintDocument
    Dim receipt_bit As Bitmap
    ''' <summary>
    ''' Shared fields belong to the class, so every instance reads the same dst_shift and it must be
    ''' filled before Print is called.
    ''' </summary>
    Public Shared logo As Image
    ''' <summary>
    ''' One StringFormat is shared by all drawing methods. Each method sets Alignment and
    ''' LineAlignment itself before drawing, because the previous call leaves its own settings
    ''' behind.
    ''' </summary>
    Dim strfmt As New StringFormat
    ''' <summary>
    ''' Table 0 must hold at least one row, since the sections read Rows(0) without checking for an
    ''' empty table. The "paymentdetails" table needs Name and amount columns.
    ''' </summary>
    Public Shared dst_shift As DataSet
    ''' <summary>
    ''' Layout of the two Get_Block columns: the label sits in the left half of the print width and
    ''' the value in the right half.
    ''' </summary>
    Dim Description_Column As Column_Property
    Dim Value_Column As Column_Property
    ''' <summary>
    ''' Draw has branches only for English and Arabic. With Mix, no section is drawn and only the
    ''' trailing marker is printed.
    ''' </summary>
    <Serializable()> Public Enum Print_Language
        English = 0
        Arabic = 1
        Mix = 2
    End Enum
    <Serializable()> Public Structure Column_Property
        Dim X As Integer
        Dim Width As Integer
        Dim Value_Font As Font
    End Structure

    Public PrintLanguage As Print_Language = Print_Language.English
    Dim PrinterName As String
    Dim fnt As Font
    Dim fntname As String = "Tahoma"
    Dim fntsize As Single = 8.0F
    Dim dtformat As String = "dd-MMM-yyyy"
    Dim printvatamount As Boolean = False
    Dim CutCommand As Boolean = True
    Dim LineSpaces As Integer = 10
    Dim PrinttWidth As Single = 282.5
    Public Count_Of_Copies As Integer = 1
    ''' <summary>
    ''' Holds the most recent MeasureString result. Every measuring call overwrites it, so it is
    ''' only valid right after the measurement that set it.
    ''' </summary>
    Dim sz As SizeF
    ''' <summary>
    ''' Set by My_Point_Changed each time the drawing point moves.
    ''' </summary>
    Dim Total_Pages As Integer = 0
    Sub New()
        ' The column fonts are built once, from Font_Name and Font_Size as they are at
        ' construction. Changing those properties later affects the header fonts and fnt but not
        ' these two column fonts.
        Description_Column = New Column_Property
        With Description_Column
            .X = 0
            ' Print_Width is Single and X/Width are Integer, so the values are rounded. With the
            ' default 282.5, the label width is 141.25 → 141.
            .Width = Print_Width / 2
            .Value_Font = New Font(Font_Name, Font_Size, FontStyle.Bold)
        End With

        Value_Column = New Column_Property
        With Value_Column
            .X = Description_Column.Width + 1
            ' 282.5 − 141 = 141.5, which VB rounds to even, giving 142. The two widths together
            ' cover the whole print width.
            .Width = Print_Width - Description_Column.Width
            .Value_Font = New Font(Font_Name, Font_Size, FontStyle.Regular)
        End With

    End Sub
    Sub New(ByVal PrinterName As String)

        ' Runs the parameterless constructor first so the column layout exists before the printer
        ' name is stored.
        Me.New()
        Me.PrinterName = PrinterName
    End Sub
    Sub Set_Font()
        ' The previous font is disposed before it is replaced, because Draw calls this on every
        ' page.
        If fnt IsNot Nothing Then fnt.Dispose()
        ' Built in pixel units, unlike the point-sized column and header fonts. It is used only
        ' for the trailing "..." marker in Draw.
        fnt = New Font(Font_Name, Font_Size, FontStyle.Regular, GraphicsUnit.Pixel)
    End Sub
    ''' <summary>
    ''' FontNameConverter lets a property grid offer the installed font names for this property.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(System.Drawing.FontConverter.FontNameConverter))> _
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
    ''' <summary>
    ''' The DefaultValue attributes on these properties only tell designers and serializers the
    ''' default. The actual starting values come from the field initializers, which match them.
    ''' </summary>
    <System.ComponentModel.DefaultValue("dd-MMM-yyyy")> Public Property Date_Format() As String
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


    <System.ComponentModel.DefaultValue(True)>
    Public Property Cut_After_Print() As Boolean
        Get
            Return CutCommand
        End Get
        Set(ByVal value As Boolean)
            CutCommand = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(10)>
    Public Property Line_Spaces() As Integer
        Get
            Return LineSpaces
        End Get
        Set(ByVal value As Integer)
            LineSpaces = value
        End Set
    End Property
    ''' <summary>
    ''' The width is in the page units of the print Graphics. Every section title, box and
    ''' full-width dotted line spans 0 to this value.
    ''' </summary>
    <System.ComponentModel.DefaultValue(282.5F)>
    Public Property Print_Width() As Single
        Get
            Return PrinttWidth
        End Get
        Set(ByVal value As Single)
            PrinttWidth = value
        End Set
    End Property
    Function Print() As PrintDocument
        Try

            ' StandardPrintController prints without the progress dialog that the default
            ' controller shows.
            Dim StdPrintController As New StandardPrintController
            PrintDocument1.PrintController = StdPrintController
            ' An empty or unknown PrinterName makes PrinterSettings invalid. Print then throws,
            ' and the Catch below reports the error.
            PrintDocument1.PrinterSettings.PrinterName = PrinterName
            PrintDocument1.PrinterSettings.Copies = Count_Of_Copies
            ' Raises PrintPage synchronously for each page, which runs Draw; the Copies setting is
            ' left to the driver.
            PrintDocument1.Print()

            If Cut_After_Print Then
                ' Waits one second so the raw cut command reaches the printer after the spooled
                ' report.
                Threading.Thread.Sleep(1000)
                Dim seq As String = ""
                ' ESC @ resets the printer, then GS V with argument 1 is the ESC/POS cut command.
                ' The sequence goes to the same printer name as the report.
                seq = ChrW(27) & ChrW(64) ' Reset
                seq &= ChrW(29) & "V" & ChrW(1)    ' full cut
                GreenTechPrint.RawPrinter.PrintRaw((PrinterName), seq)


            End If
            Return PrintDocument1
        Catch ex As Exception
            ' Errors are shown to the user rather than rethrown. The document is still returned,
            ' so a caller cannot tell from the result whether printing succeeded.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return PrintDocument1
    End Function
    ''' <summary>
    ''' Draws a dotted 1.5-pen rule with 6 units of space above and below, and returns the point 12
    ''' units lower. For example, Y 100 puts the line at 106 and returns 112. Line_Length is the
    ''' absolute end X, not a length added to pnt.X.
    ''' </summary>
    Private Function Draw_Line(ByVal pnt As Point, ByVal e As Graphics, Line_Length As Integer) As Point
        Dim p As New Pen(Color.Black, 1.5)
        p.DashStyle = Drawing2D.DashStyle.Dot
        pnt.Y += 6
        e.DrawLine(p, pnt.X, pnt.Y, Line_Length, pnt.Y)
        p.Dispose()
        pnt.Y += 6
        Return pnt
    End Function
    Private Function Draw_En_Header(ByVal pnt As Point, ByVal e As Graphics) As Point

        ' Without data this header draws nothing and returns pnt unchanged. The later sections
        ' read dst_shift without this check.
        If Not IsNothing(dst_shift) Then
            If dst_shift.Tables.Count > 0 Then
                Dim Row = dst_shift.Tables(0).Rows(0)

                strfmt.Alignment = StringAlignment.Center
                strfmt.LineAlignment = StringAlignment.Center
                Dim Txt As String
                ' 13-point bold is used for the three centered title lines. The label/value rows
                ' below use the column fonts.
                Dim Header_Font As New Font(Font_Name, 13, FontStyle.Bold)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Txt = Row("Name")
                ' Measuring with Print_Width as the wrap width gives the height of the wrapped
                ' text, so long names take several lines and pnt moves down by the full height.
                sz = e.MeasureString(Txt, Header_Font, Print_Width)
                e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Txt = Row("branch_name")
                sz = e.MeasureString(Txt, Header_Font, Print_Width)
                e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Txt = "Shift End Report"
                sz = e.MeasureString(Txt, Header_Font, Print_Width)
                e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
                pnt.Y = pnt.Y + sz.Height

                pnt = Get_Block("Shift ID", Row("shiftid"), pnt, e)
                ' shift_date must convert with CDate. It is then formatted with Date_Format, whose
                ' default is "dd-MMM-yyyy".
                pnt = Get_Block(("Shift Date"), Format(CDate(Row("shift_date")), Date_Format), pnt, e)

                pnt = Get_Block(("User ID"), Row("User_ID"), pnt, e)
                pnt = Get_Block(("POS ID"), Row("pos_id"), pnt, e)
                pnt = Get_Block(("Start Time"), Row("tstart"), pnt, e)
                ' tend is passed through mycon.IsNull with an empty-string fallback, so the close
                ' time can print blank.
                pnt = Get_Block(("Close Time"), mycon.IsNull(Row("tend"), "").ToString, pnt, e)
                Header_Font.Dispose()

            End If

        End If
        Return pnt
    End Function
    ''' <summary>
    ''' Draws one row: the label left-aligned in the left column and the value right-aligned in the
    ''' right column, both centered vertically. It then moves Y down by the taller of the two
    ''' measured heights, so a wrapped label or value never overlaps the next row.
    ''' </summary>
    Function Get_Block(ByVal desr As String, value As String, ByVal pnt As Point, ByVal e As Graphics) As Point

        strfmt.Alignment = StringAlignment.Near
        strfmt.LineAlignment = StringAlignment.Center
        ' The label is measured and clipped to the left column width, 141 units by default, so
        ' longer labels wrap inside that width.
        sz = e.MeasureString((desr).ToString, Description_Column.Value_Font, Description_Column.Width)
        e.DrawString(desr.ToString(), Description_Column.Value_Font, Brushes.Black, New Rectangle(pnt.X, pnt.Y, Description_Column.Width, sz.Height), strfmt)
        Dim h As Double = sz.Height
        strfmt.Alignment = StringAlignment.Far
        strfmt.LineAlignment = StringAlignment.Center
        ' The value is measured with the label column's font and width but drawn with
        ' Value_Column's font. The measured height sets both the value rectangle and the row step.
        sz = e.MeasureString((value).ToString, Description_Column.Value_Font, Description_Column.Width)
        ' The value rectangle starts at pnt.X plus the label width, not at Value_Column.X. With X
        ' 0 and the default width, it starts at 141.
        e.DrawString(value, Value_Column.Value_Font, Brushes.Black, New Rectangle(pnt.X + Description_Column.Width, pnt.Y, Value_Column.Width, sz.Height), strfmt)
        If sz.Height >= h Then
            pnt.Y = pnt.Y + sz.Height
        Else
            pnt.Y += h
        End If

        Return pnt
    End Function
    Private Function Draw_En_Cashier_InOut(ByVal pnt As Point, ByVal e As Graphics) As Point

        ' Assumes dst_shift has a first table with a row. This section runs after the header has
        ' already advanced the point.
        Dim Row = dst_shift.Tables(0).Rows(0)

        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Dim Txt As String
        Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Txt = "A - Cashier In/Out"
        sz = e.MeasureString(Txt, Header_Font, Print_Width)
        e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        ' The title is boxed by a rectangle 2 units taller than the text, and the point moves down
        ' by that same height plus 2. The boxed titles of the other sections follow this pattern.
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        Header_Font.Dispose()

        ' Each amount goes through mycon.IsNull with a 0 fallback, then CDbl, then
        ' Code.Currency_Format, so a missing value prints as a formatted zero.
        pnt = Get_Block("Begining Amount", Format(CDbl(mycon.IsNull(Row("tot_float"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Total Cash", Format(CDbl(mycon.IsNull(Row("cashsales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Cash Payment In", Format(CDbl(mycon.IsNull(Row("cashpaymentin"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Cash Payment Out", Format(CDbl(mycon.IsNull(Row("cashpaymentout"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Credit Customer", Format(CDbl(mycon.IsNull(Row("tot_cus"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Total Cash In Register", Format(CDbl(mycon.IsNull(Row("totalcashinregister"), 0)), Code.Currency_Format), pnt, e)
        ' The rule separates the running figures from the closing amount and the over/short line
        ' below it.
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("Closing Amount", Format(CDbl(mycon.IsNull(Row("tot_coll"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" Cash Over\Short", Format(CDbl(mycon.IsNull(Row("shortaccess"), 0)), Code.Currency_Format), pnt, e)
        Return pnt

    End Function
    Private Function Draw_En_Total_Sales(ByVal pnt As Point, ByVal e As Graphics) As Point
        Dim Row = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Dim Txt As String
        Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Txt = "B - Total Sales"
        sz = e.MeasureString(Txt, Header_Font, Print_Width)
        e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        Header_Font.Dispose()
        ' Gross is rebuilt by adding both discounts back to net sales. For example, Tot_Sales 900
        ' with LN_DIS_AMT 50 and disc_amt 50 gives 1000, then prints −50, −50 and Net 900.
        Dim Gross_Total_Sales As Double = mycon.IsNull(Row("Tot_Sales"), 0) + mycon.IsNull(Row("LN_DIS_AMT"), 0) + mycon.IsNull(Row("disc_amt"), 0)
        pnt = Get_Block("Gross Sales", Format(CDbl(Gross_Total_Sales), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" -Item Discount", Format(CDbl(mycon.IsNull(Row("ln_dis_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" -Total Discount", Format(CDbl(mycon.IsNull(Row("disc_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("Net Sales", Format(CDbl(mycon.IsNull(Row("tot_sales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Total Sales Return", Format(CDbl(mycon.IsNull(Row("tot_sales_return"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Total Sales VAT", Format(CDbl(mycon.IsNull(Row("total_vat"), 0)), Code.Currency_Format), pnt, e)
        Return pnt
    End Function
    Private Function Draw_En_Payment_Type(ByVal pnt As Point, ByVal e As Graphics) As Point
        Try



            strfmt.Alignment = StringAlignment.Center
            strfmt.LineAlignment = StringAlignment.Center
            Dim Txt As String
            Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Txt = "C - Payment Types"
            sz = e.MeasureString(Txt, Header_Font, Print_Width)
            e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
            e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
            pnt.Y = pnt.Y + sz.Height + 2
            Header_Font.Dispose()

            ' Draws a column-heading row through the same two-column layout as the values.
            pnt = Get_Block("Type", "Amount", pnt, e)
            ' Print_Width / 2 is converted to the Integer parameter, so the rule under the
            ' headings ends at X 141 by default.
            pnt = Draw_Line(pnt, e, (Print_Width / 2))
            ' Takes the distinct payment names, so each method appears once however many payments
            ' it has.
            Dim d = dst_shift.Tables("paymentdetails").DefaultView.ToTable(True, "Name")
            For Each dr As DataRow In d.Rows
                ' Sums the amounts of the current name. Single quotes in the name are doubled so
                ' the filter expression stays valid. For example, rows Cash 10, Visa 20, Cash 5
                ' print Cash 15 and Visa 20.
                Dim sum As Double = dst_shift.Tables("paymentdetails").Compute("sum(amount)", " name = '" & dr("name").ToString.Replace("'", "''") & "'")
                pnt = Get_Block(dr("name"), Format(CDbl(sum), Code.Currency_Format).ToString, pnt, e)
            Next


            pnt = Draw_Line(pnt, e, Print_Width)
            Return pnt
        Catch ex As Exception
            ' After an error the point reached so far is returned, so the next section is drawn
            ' below what was already drawn.
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return pnt
        End Try
    End Function
    Private Function Draw_En_Gift_Card(ByVal pnt As Point, ByVal e As Graphics) As Point

        Dim Row = dst_shift.Tables(0).Rows(0)

        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Dim Txt As String
        Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Txt = "D - Gift Card Report"
        sz = e.MeasureString(Txt, Header_Font, Print_Width)
        e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        Header_Font.Dispose()

        ' Unlike the other amounts, new_gift_card is formatted directly, without the mycon.IsNull
        ' fallback or CDbl.
        pnt = Get_Block("Sold Gift Card", Format(Row("new_gift_card"), Code.Currency_Format), pnt, e)
        pnt = Get_Block("Recharge Gift Card", Format(CDbl(mycon.IsNull(Row("recharge_gift_card"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt
    End Function
    ''' <summary>
    ''' Arabic counterpart of the header. It has no name or branch lines, and it draws its title in
    ''' a rectangle anchored at Y 0 before advancing pnt by the title height.
    ''' </summary>
    Private Function Draw_AR_Header(ByVal pnt As Point, ByVal e As Graphics) As Point

        If Not IsNothing(dst_shift) Then
            If dst_shift.Tables.Count > 0 Then
                Dim Row = dst_shift.Tables(0).Rows(0)

                strfmt.Alignment = StringAlignment.Center
                strfmt.LineAlignment = StringAlignment.Center
                Dim Txt As String
                Dim Header_Font As New Font(Font_Name, 13, FontStyle.Bold)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Txt = "تقرير نــوبة العمل"
                sz = e.MeasureString(Txt, Header_Font, Print_Width)
                e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, 0, Print_Width, sz.Height), strfmt)
                pnt.Y += sz.Height

                pnt = Get_Block("رقم نوبة العمل", Row("shiftid"), pnt, e)
                pnt = Get_Block(("التاريخ"), Format(CDate(Row("shift_date")), Date_Format), pnt, e)

                pnt = Get_Block(("User ID"), Row("User_ID"), pnt, e)
                pnt = Get_Block(("رقم الجهاز"), Row("pos_id"), pnt, e)
                pnt = Get_Block(("وقت فتح النوبة"), Row("tstart"), pnt, e)
                pnt = Get_Block(("وقت اغلاق النوبة"), mycon.IsNull(Row("tend"), "").ToString, pnt, e)
                Header_Font.Dispose()

            End If

        End If
        Return pnt
    End Function
    Private Function Draw_AR_Cashier_InOut(ByVal pnt As Point, ByVal e As Graphics) As Point

        Dim Row = dst_shift.Tables(0).Rows(0)

        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Dim Txt As String
        Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Txt = "1 - النقدية المستلمة والمسلمة"
        sz = e.MeasureString(Txt, Header_Font, Print_Width)
        e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        Header_Font.Dispose()

        ' Same fields and IsNull/Currency_Format handling as the English cashier section, with
        ' Arabic labels.
        pnt = Get_Block("رصيد فتح الدرج", Format(CDbl(mycon.IsNull(Row("tot_float"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" المبيعات النقدية", Format(CDbl(mycon.IsNull(Row("cashsales"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" مبالغ اخرى داخلة", Format(CDbl(mycon.IsNull(Row("cashpaymentin"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" مصروفات خارجة", Format(CDbl(mycon.IsNull(Row("cashpaymentout"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" عملاء مدينون", Format(CDbl(mycon.IsNull(Row("tot_cus"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" اجمالى المبلغ بالدرج", Format(CDbl(mycon.IsNull(Row("totalcashinregister"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("المبلغ المستلم", Format(CDbl(mycon.IsNull(Row("tot_coll"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" فارق العجز او الزيادة", Format(CDbl(mycon.IsNull(Row("shortaccess"), 0)), Code.Currency_Format), pnt, e)
        Return pnt

    End Function
    Private Function Draw_AR_Total_Sales(ByVal pnt As Point, ByVal e As Graphics) As Point
        Dim Row = dst_shift.Tables(0).Rows(0)
        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Dim Txt As String
        Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Txt = "2 - اجمالى المبيعات"
        sz = e.MeasureString(Txt, Header_Font, Print_Width)
        e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        Header_Font.Dispose()
        ' Here gross also includes total_vat, and VAT is printed as its own row above the rule.
        ' For example, 900 + 50 + 50 + 100 = 1100, and the net below is 900. There is no
        ' sales-return row in this version.
        Dim Gross_Total_Sales As Double = mycon.IsNull(Row("Tot_Sales"), 0) + mycon.IsNull(Row("LN_DIS_AMT"), 0) + mycon.IsNull(Row("disc_amt"), 0) + mycon.IsNull(Row("total_vat"), 0)
        pnt = Get_Block("اجمالى المبيعات", Format(CDbl(Gross_Total_Sales), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" خصم على الاصناف", Format(CDbl(mycon.IsNull(Row("ln_dis_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" خصم على الفواتير", Format(CDbl(mycon.IsNull(Row("disc_amt"), 0)), Code.Currency_Format), pnt, e)
        pnt = Get_Block(" ضريبة المبيعات", Format(CDbl(mycon.IsNull(Row("total_vat"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        pnt = Get_Block("صافى المبيعات", Format(CDbl(mycon.IsNull(Row("tot_sales"), 0)), Code.Currency_Format), pnt, e)

        Return pnt
    End Function
    Private Function Draw_AR_Payment_Type(ByVal pnt As Point, ByVal e As Graphics) As Point
        Try
            strfmt.Alignment = StringAlignment.Center
            strfmt.LineAlignment = StringAlignment.Center
            Dim Txt As String
            Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Txt = "تفاصيل طرق الدفع"
            sz = e.MeasureString(Txt, Header_Font, Print_Width)
            e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
            e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
            pnt.Y = pnt.Y + sz.Height + 2
            Header_Font.Dispose()

            pnt = Get_Block("طريقة الدفع", "المبلغ", pnt, e)
            pnt = Draw_Line(pnt, e, (Print_Width / 2))
            ' Same grouping and per-name sum as the English payment section. Errors are likewise
            ' shown and the reached point is returned.
            Dim d = dst_shift.Tables("paymentdetails").DefaultView.ToTable(True, "Name")
            For Each dr As DataRow In d.Rows
                Dim sum As Double = dst_shift.Tables("paymentdetails").Compute("sum(amount)", " name = '" & dr("name").ToString.Replace("'", "''") & "'")
                pnt = Get_Block(dr("name"), Format(CDbl(sum), Code.Currency_Format).ToString, pnt, e)
            Next


            pnt = Draw_Line(pnt, e, Print_Width)
            Return pnt
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return pnt
        End Try
    End Function
    Private Function Draw_AR_Gift_Card(ByVal pnt As Point, ByVal e As Graphics) As Point

        Dim Row = dst_shift.Tables(0).Rows(0)

        strfmt.Alignment = StringAlignment.Center
        strfmt.LineAlignment = StringAlignment.Center
        Dim Txt As String
        Dim Header_Font As New Font(Font_Name, 10, FontStyle.Bold)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Txt = "4 - تقرير كوبونات الهدايا"
        sz = e.MeasureString(Txt, Header_Font, Print_Width)
        e.DrawString(Txt, Header_Font, Brushes.Black, New Rectangle(0, pnt.Y, Print_Width, sz.Height), strfmt)
        e.DrawRectangle(Pens.Black, 0, pnt.Y, Print_Width, sz.Height + 2)
        pnt.Y = pnt.Y + sz.Height + 2
        Header_Font.Dispose()

        ' Same gift card figures as the English section, with new_gift_card again formatted
        ' without a null fallback.
        pnt = Get_Block("مبيعات كوبون الهدايا", Format(Row("new_gift_card"), Code.Currency_Format), pnt, e)
        pnt = Get_Block("شحن كوبونات الهدايا", Format(CDbl(mycon.IsNull(Row("recharge_gift_card"), 0)), Code.Currency_Format), pnt, e)
        pnt = Draw_Line(pnt, e, Print_Width)
        Return pnt
    End Function
    ''' <summary>
    ''' A Point wrapper that raises Changed each time the Point property is assigned. The
    ''' constructor sets the field directly, so creating one raises nothing.
    ''' </summary>
    Public Class MyPoint :
        Private pnt As Point
        Public Shadows Event Changed()
        Sub New(X As Integer, Y As Integer)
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
    End Class
    ''' <summary>
    ''' Declared WithEvents so My_Point_Changed runs after each section assigns the new point in
    ''' Draw.
    ''' </summary>
    Private WithEvents My_Point As MyPoint
    ''' <summary>
    ''' Runs once per PrintPage. It starts a fresh point at 0,0, chains the sections of the selected
    ''' language, and finally draws a "..." marker below the last one. Exceptions are caught and
    ''' shown, so a failing page does not stop the print call.
    ''' </summary>
    Public Shadows Sub Draw(ByVal e As Graphics, p As PrintPageEventArgs)
        Try


            ' Rebuilt on each page and used for the trailing marker at the end of this method.
            Set_Font()
            e.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            e.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            e.CompositingMode = Drawing2D.CompositingMode.SourceOver
            e.InterpolationMode = InterpolationMode.HighQualityBicubic
            e.CompositingQuality = CompositingQuality.HighQuality
            e.TextRenderingHint = TextRenderingHint.AntiAlias

            ' A new MyPoint per call restarts layout at the top of the page. Assigning it to the
            ' WithEvents field moves the Changed handler to the new instance.
            My_Point = New MyPoint(0, 0)

            Select Case PrintLanguage
                Case Print_Language.English
                    ' The English sections are chained without any page-height check.
                    My_Point.Point = Draw_En_Header(My_Point.Point, e)

                    My_Point.Point = Draw_En_Cashier_InOut(My_Point.Point, e)
                    My_Point.Point = Draw_En_Total_Sales(My_Point.Point, e)
                    My_Point.Point = Draw_En_Payment_Type(My_Point.Point, e)
                    My_Point.Point = Draw_En_Gift_Card(My_Point.Point, e)
                Case Print_Language.Arabic
                    My_Point.Point = Draw_AR_Header(My_Point.Point, e)
                    ' paperSize.Height is 100, so almost any content sets HasMorePages to True
                    ' here. Each later check overwrites the previous one.
                    If My_Point.Point.Y > paperSize.Height Then
                        p.HasMorePages = True
                    Else
                        p.HasMorePages = False
                    End If
                    My_Point.Point = Draw_AR_Cashier_InOut(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then
                        p.HasMorePages = True
                    Else
                        p.HasMorePages = False
                    End If
                    My_Point.Point = Draw_AR_Total_Sales(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then
                        p.HasMorePages = True
                    Else
                        p.HasMorePages = False
                    End If
                    My_Point.Point = Draw_AR_Payment_Type(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then
                        p.HasMorePages = True
                    Else
                        p.HasMorePages = False
                    End If
                    My_Point.Point = Draw_AR_Gift_Card(My_Point.Point, e)
                    If My_Point.Point.Y > paperSize.Height Then
                        p.HasMorePages = True
                    Else
                        p.HasMorePages = False
                    End If
            End Select

            Dim y As Integer = My_Point.Point.Y
            y += 50
            ' strfmt still holds whatever the last drawing call left in it. After a section run
            ' that is Get_Block's Far alignment, so the marker is right-aligned in a 50-unit band
            ' 50 units below the content.
            e.DrawString("...", fnt, Brushes.Black, New Rectangle(0, y, Print_Width, 50), strfmt)


            ' On a normal run this overrides every check above, so the PrintPage loop ends after
            ' one page.
            p.HasMorePages = False


            GC.Collect()
        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' 285 by 100 in the hundredths of an inch that PaperSize uses. Only the height is read, by the
    ''' page checks and the page count.
    ''' </summary>
    Dim paperSize As New PaperSize("papersize", 285, 100)
    Dim Current_Page As Integer
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Passes both the Graphics and the event args so Draw can set HasMorePages.
        Draw(e.Graphics, e)
    End Sub
    Private Sub My_Point_Changed() Handles My_Point.Changed
        ' Y divided by the paper height, rounded to Integer. For example, Y 430 gives 4, and Y 250
        ' gives 2 because 2.5 rounds to even.
        Total_Pages = My_Point.Point.Y / paperSize.Height
    End Sub

End Class
