' Builds and shows a report of point-of-sale bills marked as canceled, filtered by sales date, POS
' number and cashier ranges entered on the form. The print button runs one parameterized SQL query
' and a company-master query into a single DataSet. It binds both tables to a Crystal report
' chosen by language and passes the display dates and currency decimals as report parameters.
' Double-clicking the POS, cashier and location boxes opens modal help forms, and the row picked
' there fills the range boxes. setDateTime1 and setDateTime2 turn the date boxes into dates by
' writing shared fields, which callers read right after the call.
Imports System.Data.SqlClient
Imports System.IO

Public Class frmPOS_CanceledBill_Report

    ''' <summary>
    ''' Day, month and year pieces and the rebuilt date text for the first date box; setDateTime1
    ''' overwrites them on each call.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1 As String
    ''' <summary>
    ''' Same pieces for the second date box, written only by setDateTime2.
    ''' </summary>
    Dim dd2, mm2, yy2, sDate2 As String
    ''' <summary>
    ''' Parsed results of setDateTime1 and setDateTime2. They keep the previous value until the
    ''' matching routine runs again, so every caller runs that routine just before reading them.
    ''' </summary>
    Dim dDateF1, dDateF2 As Date
    ''' <summary>
    ''' Set by validInput: False when the matching date box is blank, True otherwise.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False

    ''' <summary>
    ''' Culture passed to every DateTime.Parse in setDateTime1 and setDateTime2, so the rebuilt text
    ''' is read the same way whatever the machine's regional settings.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub frmPOS_CanceledBill_Report_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Both date boxes start on today's date, so printing without edits asks for a one-day
        ' range.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click

        Try

            ' Both queries below run on this one connection object.
            Dim ConStr As SqlConnection = GetConnection(60)

            Dim sSQLCmd As String
            ' Blank text boxes arrive as empty strings. This preamble turns them into NULL, so
            ' each isnull(...) in the WHERE clause falls back to the row's own column. For
            ' example, @POSFrom='' becomes NULL and the test reduces to pos_id between pos_id and
            ' pos_id, which holds for any non-NULL pos_id.
            sSQLCmd += "if @locFrom=''   set @locFrom=null; if @locTo=''    set @locTo=null; if @CashierFrom =''   set @CashierFrom =null; if @CashierTo =''   set @CashierTo =null ;if @POSFrom='' set @POSFrom=null ;if @POSTo='' set @POSTo=null ;"
            ' The joins link each bill to its shift, its transaction lines, the cashier's name,
            ' the POS terminal and that terminal's location. The query returns one row per
            ' transaction line, so a bill with three lines appears three times.
            sSQLCmd += "SELECT        Bill_Mast.Bill_no, Shift_Master.pos_id, Transactions.Barcode, Bill_Mast.Bill_Time, Bill_Mast.sales_date as shift_date, SC_LOC.Code, Transactions.Net_Price, Shift_Master.user_id, UserMast.User_Name, SC_LOC.Name, " & _
                       "                         Transactions.amt_disc, Transactions.Qty, Transactions.Unit_Price, Bill_Mast.Cancled " & _
                       "FROM            dbo.SC_LOC AS SC_LOC INNER JOIN " & _
                       "                         dbo.Bill_Mast AS Bill_Mast INNER JOIN " & _
                       "                         dbo.Shift_Master AS Shift_Master ON Bill_Mast.Shift_Id = Shift_Master.Shiftid INNER JOIN " & _
                       "                         dbo.Transactions AS Transactions ON Bill_Mast.Bill_no = Transactions.bill_no INNER JOIN " & _
                       "                         dbo.UserMast AS UserMast ON Shift_Master.user_id = UserMast.User_Id INNER JOIN " & _
                       "                         dbo.posmaster AS posmaster ON Shift_Master.pos_id = posmaster.Pos_id ON SC_LOC.Code = posmaster.Locid "
            ' A NULL Cancled flag counts as 'N', so only bills explicitly marked 'Y' are returned.
            sSQLCmd += " WHERE        (isnull(Bill_Mast.Cancled,'N') = 'Y')  "

            ' BETWEEN is inclusive, so bills on both the from date and the to date are included.
            sSQLCmd += " and Bill_Mast.sales_date between isnull(@DateFrom,Bill_Mast.sales_date)  and  isnull(@dateTo,Bill_Mast.sales_date) "
            ' The server converts the POS text to int. Text that is not a whole number makes the
            ' whole query fail, and that error ends in the Catch message box.
            sSQLCmd += " and    Shift_Master.pos_id  between isnull(convert(int,@POSFrom),Shift_Master.pos_id)  and  isnull(convert(int,@POSTo),Shift_Master.pos_id)"
            ' Cashier bounds are compared against user_id as typed. A blank bound is reset to NULL
            ' by the preamble and then replaced by the column itself.
            sSQLCmd += " and   Shift_Master. [user_id]  between isnull(@CashierFrom,Shift_Master.[user_id])  and  isnull(@CashierTo,Shift_Master.[user_id])"

            Dim Cmd As New SqlCommand(sSQLCmd, ConStr)
            Cmd.CommandType = CommandType.Text

            ' A date the box text parses to is sent as text in GlobalDatedFromat; otherwise an
            ' empty string is sent.
            If IsDate(MaskedTextBox1.Text) Then
                Cmd.Parameters.AddWithValue("@DateFrom", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                Cmd.Parameters.AddWithValue("@DateFrom", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                Cmd.Parameters.AddWithValue("@DateTo", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                Cmd.Parameters.AddWithValue("@DateTo", "")
            End If

            ' POS, cashier and location boxes are sent untrimmed, exactly as typed; blanks become
            ' NULL through the SQL preamble.
            Cmd.Parameters.AddWithValue("@POSFrom", txtPOSFrom.Text)
            Cmd.Parameters.AddWithValue("@POSTo", txtPOSTo.Text)

            Cmd.Parameters.AddWithValue("@CashierFrom", txtCashierFrom.Text)
            Cmd.Parameters.AddWithValue("@CashierTo", txtCashierTo.Text)

            Cmd.Parameters.AddWithValue("@LocFrom", txtLocFrom.Text)
            Cmd.Parameters.AddWithValue("@LocTo", txtLocTo.Text)

            Dim DataAdapt As New SqlDataAdapter
            Dim MyDataSet As New DataSet
            DataAdapt.SelectCommand = Cmd
            ' These DataSet table names must match the table names inside the report, because
            ' SetDataSource below looks them up by these exact strings.
            DataAdapt.Fill(MyDataSet, "VW_POSCanceledBill_Report")

            ' Company master rows go into the same DataSet, feeding the report's COMPANY_MASTER
            ' table.
            Dim Cmd2 As New SqlCommand("select * from COMPANY_MASTER", ConStr)
            Dim DataAdapt2 As New SqlDataAdapter
            DataAdapt2.SelectCommand = Cmd2
            DataAdapt2.Fill(MyDataSet, "COMPANY_MASTER")

            Dim frm_report As New frmReports_Viewer
            Dim MyReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim CReportPath As String

            ' Any language id other than 1 selects the _ar report. Each branch prefers a .rpt file
            ' under Report_Path and falls back to the report class built into the program when
            ' that file is absent, so a file placed in Report_Path overrides the built-in layout.
            If default_language_master_id <> 1 Then
                CReportPath = mycon.con().Report_Path + "\PosCanceledBill_Report_ar.rpt"
                If Not File.Exists(CReportPath) Then
                    MyReport = New PosCanceledBill_Report_ar
                Else
                    ' OpenReportByTempCopy loads the report from a temporary copy rather than from
                    ' the file itself.
                    MyReport.Load(CReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                CReportPath = mycon.con().Report_Path + "\PosCanceledBill_Report.rpt"
                If Not File.Exists(CReportPath) Then
                    MyReport = New PosCanceledBill_Report_en
                Else
                    MyReport.Load(CReportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            MyReport.Database.Tables("VW_POSCanceledBill_Report").SetDataSource(MyDataSet.Tables("VW_POSCanceledBill_Report"))
            MyReport.Database.Tables("COMPANY_MASTER").SetDataSource(MyDataSet.Tables("COMPANY_MASTER"))

            ' Parameters 0 and 1 are set by position, so the report's first two parameters must be
            ' the from and to dates; a blank box sends a single space. setDateTime1 must run first
            ' because it fills dDateF1, and text it cannot parse throws into the Catch.
            If MaskedTextBox1.Text.Trim <> "" Then
                setDateTime1()
                MyReport.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
            Else
                MyReport.SetParameterValue(0, " ")
            End If
            ' The currency parameter is set by name, unlike the two date parameters.
            MyReport.SetParameterValue("curr", Default_Currency_Decimal)
            If MaskedTextBox2.Text.Trim <> "" Then
                setDateTime2()
                MyReport.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
            Else
                MyReport.SetParameterValue(1, " ")
            End If

            ' Show opens the viewer modelessly, so this form stays usable while the report is
            ' open.
            frm_report.CrystalReportViewer1.ReportSource = MyReport
            frm_report.Text = "POS Canceled Bill Report"
            frm_report.Show()

        Catch ex As Exception
            ' A failure in the query, report loading or parameter setting is reported only by its
            ' message text, and the viewer is never shown because Show is the last step.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub
    ''' <summary>
    ''' Opens the POS help list (dataField "R" over Shift_master) for the current date range. The
    ''' chosen POS number goes into both POS boxes, so a single pick sets a one-POS range.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPOSFrom.DoubleClick
        Dim frm_help As New frmPosCanceledBill_Report_help

        frm_help.dataField = "R"
        frm_help.Table_Name = "Shift_master"
        Dim valid As New isValidDate

        ' VB's And evaluates both sides, so validateNewDateFormat runs even on a blank box. Both
        ' tests check the text with slashes removed, while setDateTime1 then works from the text
        ' as it stands. A blank box, or text neither test accepts, sends the fixed text
        ' 01/JAN/9998.
        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm_help.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm_help.mydateTo = "01/JAN/9998"
        End If

        ' The POS limits stay empty here, unlike the cashier lookups, which pass the current POS
        ' range.
        frm_help.myPOsfrom = "" ' Pos No From 
        frm_help.myPOsTo = "" ' Pos No  To

        Dim xResult As DialogResult = Nothing
        xResult = frm_help.ShowDialog(Me)
        ' From here on, runtime errors, such as a grid with no current row, are skipped and
        ' execution continues with the next statement.
        On Error Resume Next
        ' OK copies the first cell of the selected row; Yes uses the global supp_code instead.
        ' Both branches need at least one grid row, and any other result leaves the boxes
        ' unchanged.
        If frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.OK Then
            txtPOSFrom.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtPOSTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
        ElseIf frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.Yes Then

            txtPOSFrom.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as for the From box, but OK or Yes changes only txtPOSTo.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPOSTo.DoubleClick
        Dim frm_help As New frmPosCanceledBill_Report_help

        frm_help.dataField = "R"
        frm_help.Table_Name = "Shift_master"

        Dim valid As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm_help.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm_help.mydateTo = "01/JAN/9998"
        End If

        frm_help.myPOsfrom = "" ' Pos No From 
        frm_help.myPOsTo = "" ' Pos No  To

        Dim xResult As DialogResult = Nothing
        xResult = frm_help.ShowDialog(Me)
        On Error Resume Next
        If frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.OK Then
            txtPOSTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
        ElseIf frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.Yes Then

            txtPOSTo.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Cashier lookup over userMast (dataField "S"). Besides the date range it passes the trimmed
    ''' POS boxes, and OK copies the code and name cells into both the From and the To cashier
    ''' boxes.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCashierFrom.DoubleClick
        Dim frm_help As New frmPosCanceledBill_Report_help

        frm_help.dataField = "S"
        frm_help.Table_Name = "userMast"

        Dim valid As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm_help.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm_help.mydateTo = "01/JAN/9998"
        End If

        frm_help.myPOsfrom = txtPOSFrom.Text.Trim ' Pos No From 
        frm_help.myPOsTo = txtPOSTo.Text.Trim ' Pos No  To

        Dim xResult As DialogResult = Nothing
        xResult = frm_help.ShowDialog(Me)
        On Error Resume Next
        If frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.OK Then
            txtCashierFrom.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtDESCFrom.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(1).Value)
            txtCashierTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtDESCTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(1).Value)
        ElseIf frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.Yes Then
            ' A Yes result fills only the From cashier code and name, taken from the globals
            ' supp_code and supp_name.
            txtCashierFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If

    End Sub
    ''' <summary>
    ''' To-side cashier lookup; OK or Yes changes only the To code and name boxes.
    ''' </summary>
    Private Sub txtCust_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCashierTo.DoubleClick
        Dim frm_help As New frmPosCanceledBill_Report_help

        frm_help.dataField = "S"
        frm_help.Table_Name = "userMast"

        Dim valid As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            setDateTime1()
            frm_help.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm_help.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            setDateTime2()
            frm_help.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm_help.mydateTo = "01/JAN/9998"
        End If

        frm_help.myPOsfrom = txtPOSFrom.Text.Trim ' Pos No From 
        frm_help.myPOsTo = txtPOSTo.Text.Trim ' Pos No  To

        Dim xResult As DialogResult = Nothing
        xResult = frm_help.ShowDialog(Me)
        On Error Resume Next
        If frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.OK Then
            txtCashierTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtDESCTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(1).Value)

        ElseIf frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.Yes Then
            txtCashierTo.Text = supp_code
            txtDESCTo.Text = supp_name
        End If

    End Sub
    ''' <summary>
    ''' Location lookup through frmStockStatementReport_help with dataField "Loc", its caption set
    ''' through the Form base type; no date or POS limits are passed. OK fills both location ranges
    ''' with the same code and name.
    ''' </summary>
    Private Sub txtLocFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocFrom.DoubleClick
        Dim frm_help As New frmStockStatementReport_help
        DirectCast(frm_help, Form).Text = "POS Canceled Report"
        frm_help.dataField = "Loc"
        Dim xResult As DialogResult = Nothing
        xResult = frm_help.ShowDialog(Me)
        On Error Resume Next
        If frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.OK Then
            txtLocFrom.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtLocNameFrom.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(1).Value)
            txtLocTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtLocNameTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(1).Value)
        ElseIf frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.Yes Then
            txtLocFrom.Text = supp_code
            txtLocNameFrom.Text = supp_name
        End If
    End Sub
    ''' <summary>
    ''' To-side location lookup; only txtLocTo and txtLocNameTo change.
    ''' </summary>
    Private Sub txtLocTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocTo.DoubleClick
        Dim frm_help As New frmStockStatementReport_help
        DirectCast(frm_help, Form).Text = "POS Canceled Report"
        frm_help.dataField = "Loc"
        Dim xResult As DialogResult = Nothing
        xResult = frm_help.ShowDialog(Me)
        On Error Resume Next
        If frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.OK Then
            txtLocTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(0).Value)
            txtLocNameTo.Text = CStr(frm_help.DataGridView1.CurrentRow.Cells(1).Value)
        ElseIf frm_help.DataGridView1.RowCount > 0 And xResult = DialogResult.Yes Then
            txtLocTo.Text = supp_code
            txtLocNameTo.Text = supp_name
        End If
    End Sub
    ''' <summary>
    ''' Turns the MaskedTextBox1 text into dDateF1. It picks a split by the untrimmed text length
    ''' and whether a slash is present, rebuilds the day, month and year with slashes, and parses
    ''' the result with Format1.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        ' Six characters: 150324 gives dd 15, mm 03, yy 24 and the text 15/03/24.
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            ' Any other length goes through CDate. Format then gives a GlobalDatedFromat string,
            ' which is implicitly converted back to Date. The parts are rebuilt without leading
            ' zeros: day 5, month 3, year 2024 gives 5/3/2024. Text CDate cannot read throws to
            ' the caller.
            Dim GetDate As Date = Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = CStr(GetDate.Day)
            mm1 = CStr(GetDate.Month)
            yy1 = CStr(GetDate.Year)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        End If

    End Sub
    ''' <summary>
    ''' Mirror of setDateTime1 for MaskedTextBox2, writing dd2, mm2, yy2, sDate2 and dDateF2 with
    ''' the same length rules.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim GetDate As Date = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = CStr(GetDate.Day)
            mm2 = CStr(GetDate.Month)
            yy2 = CStr(GetDate.Year)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        End If


    End Sub
    ''' <summary>
    ''' Checks the two date boxes in order and stops at the first non-blank one that neither
    ''' validateNewDateFormat nor IsDate accepts. For that box it shows a message, focuses the box
    ''' and returns False. A blank box is allowed and only sets boolDate1 or boolDate2 to False.
    ''' </summary>
    Function validInput() As Boolean

        Dim valid As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else

            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If

        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else

            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Runs after the box loses focus. A non-blank value that neither check accepts is reported,
    ''' cleared and refocused; a blank box is left alone, so clearing a date is allowed.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim valid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same check for the second date box; here the box is focused before its text is cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim valid As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And valid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens when the text changes; the location name boxes are set only by the lookup
    ''' handlers above.
    ''' </summary>
    Private Sub txtLocFrom_TextChanged(sender As Object, e As EventArgs) Handles txtLocFrom.TextChanged

    End Sub

    Private Sub txtPOSFrom_TextChanged(sender As Object, e As EventArgs) Handles txtPOSFrom.TextChanged

    End Sub

    Private Sub txtCashierFrom_TextChanged(sender As Object, e As EventArgs) Handles txtCashierFrom.TextChanged

    End Sub


End Class
