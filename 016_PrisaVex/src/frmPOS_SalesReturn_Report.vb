' Builds a point-of-sale sales return report from the form's filters and shows it in a Crystal
' Reports viewer. The print handler first checks both date boxes with validInput, then turns their
' text into dates through setDateTime1 and setDateTime2. It then runs one parameterized batch that
' returns the return lines and the company record, and binds both to an Arabic or English report.
' Double-clicking the POS or cashier boxes opens a lookup form seeded with the current date range.
' The module-level date fields are shared, so each path writes dDateF1 and dDateF2 before it reads
' them.
Imports System.IO
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient

Public Class frmPOS_SalesReturn_Report
    ''' <summary>
    ''' Day, month and year text pieces and the rebuilt date string for each date box, filled by
    ''' setDateTime1 and setDateTime2 on every call.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1, dd2, mm2, yy2, sDate2 As String
    ''' <summary>
    ''' Parsed from and to dates. The print path and the lookups read these only after the matching
    ''' setDateTime routine has run.
    ''' </summary>
    Dim dDateF1, dDateF2 As Date
    ''' <summary>
    ''' Set by validInput: True when the matching box holds a date to parse, False when it is blank,
    ''' so btnPrint_Click skips parsing an empty box.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used for every Date.Parse in this form, so the rebuilt day/month/year string is read
    ''' with one fixed culture rather than the machine's.
    ''' </summary>
    Private Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub frmPOS_CanceledBill_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both date boxes start at today, so a report run straight away covers only the current
        ' day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        ' The location list depends on the selected branch, so branches must be loaded before the
        ' first location load.
        load_branches(cmb_branch, True)
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Any failure while querying or building the report is caught at the end and shown as a
        ' message box; nothing is retried.
        Try
            ' validInput shows its own message and sets focus when a non-blank date is invalid, so
            ' a False result just ends the click.
            If validInput() = True Then

                ' Only non-blank boxes are parsed. A blank box leaves dDateF1 or dDateF2 with
                ' whatever value an earlier parse gave it.
                If boolDate1 = True Then setDateTime1()
                If boolDate2 = True Then setDateTime2()
                connect()
                Dim sSql As String
                sSql = ""
                ' Turns each empty-string parameter into null so that the isnull(...) tests in the
                ' WHERE clause fall back to the column itself. A filter left empty then compares a
                ' column with itself, for example posmaster.pos_id between pos_id and pos_id,
                ' which matches any row whose column is not null.
                sSql = sSql & "if @branch_code  = '' set @branch_code  = null;if @DateFrom  = '' set @DateFrom  = null;if @dateTo = '' set @dateTo  = null;if @LocFrom = '' set @LocFrom = null;if @LOCTo = '' set @LOCTo = null;if @POSFrom = '' set @POSFrom = null;if @POSTo = '' set @POSTo = null; if @CashierFrom = '' set @CashierFrom = null;if @CashierTo = '' set @CashierTo = null;"
                sSql = sSql & " SELECT        Bill_Mast.branch_code as code,Bill_Mast.bill_no, Shift_Master.pos_id, Transactions.Barcode, Bill_Mast.Bill_Time, Shift_Master.shift_date, Transactions.Net_Price, Shift_Master.user_id, UserMast.User_Name, Transactions.amt_disc, 
                         Transactions.Qty, Transactions.Unit_Price, Bill_Mast.Cancled, SC_MAST.DESCR
FROM            SC_BAR_CODE INNER JOIN
                         Bill_Mast AS Bill_Mast INNER JOIN
                         Shift_Master AS Shift_Master ON Bill_Mast.Shift_Id = Shift_Master.Shiftid AND Bill_Mast.branch_code = Shift_Master.branch_code INNER JOIN
                         Transactions AS Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN
                         UserMast AS UserMast ON Shift_Master.user_id = UserMast.User_Id INNER JOIN
                         posmaster AS posmaster ON Shift_Master.pos_id = posmaster.Pos_id ON SC_BAR_CODE.Bar_code = Transactions.Barcode INNER JOIN
                         SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code "
                ' Keeps only rows whose Tran_Type is 'SR', the sales return transactions.
                sSql = sSql & " WHERE        Tran_Type = 'SR' "
                sSql = sSql & " and bill_mast.sales_date between isnull(@DateFrom,bill_mast.sales_date)  and  isnull(@dateTo,bill_mast.sales_date)"
                sSql = sSql & " and Bill_Mast.branch_code  = isnull(@branch_code,Bill_Mast.branch_code)  "
                sSql = sSql & " and Bill_Mast.loc_code  between isnull(@LocFrom,Bill_Mast.loc_code)  and  isnull(@LOCTo,Bill_Mast.loc_code)"
                ' POS bounds arrive as text and are converted to int here, so a non-numeric POS
                ' entry makes SQL Server raise a conversion error, which the Catch shows.
                sSql = sSql & " and posmaster.pos_id  between isnull(convert(int,@POSFrom),posmaster.pos_id)  and  isnull(convert(int,@POSTo),posmaster.pos_id)"
                sSql = sSql & "and Bill_Mast.[user_id]  between isnull(@CashierFrom,Bill_Mast.[user_id])  and  isnull(@CashierTo,Bill_Mast.[user_id])"

                ' A null status counts as 'P', so bills with no status are included together with
                ' those marked 'P'.
                sSql = sSql & " and (isnull(Bill_Mast.status,'P')='P') "


                ' Second result set with the company record, returned in the same batch so one
                ' Fill loads both tables.
                sSql = sSql & ";select * from COMPANY_MASTER;"

                Dim cmd As New SqlClient.SqlCommand(sSql, conn)
                cmd.CommandType = CommandType.Text
                ' With a valid from date, the bound value is dDateF1 formatted with the global
                ' date format. Otherwise the empty string is sent and the batch turns it into
                ' null.
                If IsDate(MaskedTextBox1.Text) Then
                    cmd.Parameters.AddWithValue("@DateFrom", Format(dDateF1, GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@DateFrom", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    cmd.Parameters.AddWithValue("@DateTo", Format(dDateF2, GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@DateTo", "")
                End If

                cmd.Parameters.AddWithValue("@POSFrom", txtPOSFrom.Text)
                cmd.Parameters.AddWithValue("@POSTo", txtPOSTo.Text)
                cmd.Parameters.AddWithValue("@CashierFrom", txtCashierFrom.Text)
                cmd.Parameters.AddWithValue("@CashierTo", txtCashierTo.Text)
                ' The same selected location is sent as both bounds, so the location filter
                ' matches exactly one location code, or any location when the value is empty.
                cmd.Parameters.AddWithValue("@LocFrom", cmb_loc.SelectedValue)
                cmd.Parameters.AddWithValue("@LocTo", cmb_loc.SelectedValue)
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)

                Dim da1 As New SqlClient.SqlDataAdapter
                Dim ds1 As New DataSet
                da1.SelectCommand = cmd
                ' Fill names the first result set "vw_PosSalesReturn_Report" and the second one by
                ' appending "1", so the next line renames the second table to the name the report
                ' expects.
                da1.Fill(ds1, "vw_PosSalesReturn_Report")
                ds1.Tables(1).TableName = "COMPANY_MASTER"
                Dim ReportViewer1 As New frmReports_Viewer()
                Dim myrptdoc As New ReportDocument

                Dim RptPath As String

                ' Any language id other than 1 uses the Arabic layout. In both branches an .rpt
                ' file under the configured report path replaces the compiled report class when it
                ' exists.
                If default_language_master_id <> 1 Then

                    RptPath = con().Report_Path + "\PosSalesReturn_Report_ar.rpt"
                    If File.Exists(RptPath) = False Then
                        myrptdoc = New PosSalesReturn_Report_ar()
                    Else
                        ' OpenReportByTempCopy opens a temporary copy of the file rather than the
                        ' file itself.
                        myrptdoc.Load(RptPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    RptPath = con().Report_Path + "\PosSalesReturn_Report_en.rpt"
                    If File.Exists(RptPath) = False Then
                        myrptdoc = New PosSalesReturn_Report_en()
                    Else
                        myrptdoc.Load(RptPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If


                ' The whole DataSet is bound first, then COMPANY_MASTER is bound again by name so
                ' the company subtable gets its own table rather than the report's default
                ' matching.
                myrptdoc.SetDataSource(ds1)
                myrptdoc.Database.Tables("COMPANY_MASTER").SetDataSource(ds1.Tables("COMPANY_MASTER"))
                ' Report parameters 0 and 1 take the display form of the dates. A blank box gets a
                ' single space so the parameter still has a value.
                If MaskedTextBox1.Text.Trim() <> "" Then
                    myrptdoc.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    myrptdoc.SetParameterValue(0, " ")
                End If
                If MaskedTextBox2.Text.Trim() <> "" Then
                    myrptdoc.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    myrptdoc.SetParameterValue(1, " ")
                End If
                ' Sets the "curr" parameter to the global currency decimal setting.
                myrptdoc.SetParameterValue("curr", Default_Currency_Decimal)
                ReportViewer1.CrystalReportViewer1.ReportSource = myrptdoc

                ReportViewer1.Text = "POS Sales Return Report"
                ReportViewer1.Show()
            End If

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup in "R" mode on Shift_master so the user can pick a starting POS id, using
    ''' the current date range to seed the lookup form.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPOSFrom.DoubleClick
        Dim frm As New frmPosCanceledBill_Report_help
        Dim res As DialogResult
        frm.dataField = "R"
        frm.Table_Name = "Shift_master"
        Dim IsVDT As New isValidDate
        ' A date box counts as valid if validateNewDateFormat accepts its digits with slashes
        ' removed, or failing that if IsDate does. Either way setDateTime1 turns it into dDateF1.
        If MaskedTextBox1.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            ' A blank or invalid from date sends this fixed date text to the lookup form instead
            ' of a formatted date.
            frm.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm.mydateTo = "01/JAN/9998"
        End If
        ' POS lookups pass an empty POS range. Only the cashier lookups narrow by POS.
        frm.myPOsfrom = ""
        frm.myPOsTo = ""
        res = frm.ShowDialog(Me)
        ' From here on any runtime error is skipped and the next statement runs, so a failed read
        ' of the grid leaves the box unchanged without a message.
        On Error Resume Next
        ' OK copies the first cell of the grid's current row. Yes copies the shared supp_code
        ' value instead. Either way the grid must have at least one row.
        If frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.OK Then
            txtPOSFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.Yes Then
            txtPOSFrom.Text = supp_code
        End If
    End Sub

    ''' <summary>
    ''' Same as the POS-from lookup, but the chosen id goes into the POS-to box.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPOSTo.DoubleClick
        Dim frm As New frmPosCanceledBill_Report_help
        Dim res As DialogResult
        frm.dataField = "R"
        frm.Table_Name = "Shift_master"
        Dim IsVDT As New isValidDate
        If MaskedTextBox1.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm.mydateTo = "01/JAN/9998"
        End If
        frm.myPOsfrom = ""
        frm.myPOsTo = ""
        res = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.OK Then
            txtPOSTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.Yes Then
            txtPOSTo.Text = supp_code
        End If
    End Sub

    ''' <summary>
    ''' Opens the lookup in "S" mode on userMast to pick a starting cashier, and also fills the
    ''' description box with the second grid column or supp_name.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCashierFrom.DoubleClick
        Dim frm As New frmPosCanceledBill_Report_help
        Dim res As DialogResult
        frm.dataField = "S"
        frm.Table_Name = "userMast"
        Dim IsVDT As New isValidDate
        If MaskedTextBox1.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm.mydateTo = "01/JAN/9998"
        End If
        ' The cashier lookup receives the POS bounds the user has already entered, trimmed, so it
        ' can narrow its list by POS.
        frm.myPOsfrom = txtPOSFrom.Text.Trim()
        frm.myPOsTo = txtPOSTo.Text.Trim()

        res = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.OK Then
            txtCashierFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCFrom.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.Yes Then
            txtCashierFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If
    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub
    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the branch combo is being bound, SelectedValue can still be the DataRowView row
        ' object rather than the branch code, so the location reload waits for a real value.
        If TypeOf (cmb_branch.SelectedValue) Is DataRowView Then
            Exit Sub
        End If
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
    End Sub

    Private Sub cmb_loc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_loc.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Same as the cashier-from lookup, but it fills the cashier-to and description-to boxes.
    ''' </summary>
    Private Sub txtCust_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCashierTo.DoubleClick
        Dim frm As New frmPosCanceledBill_Report_help
        Dim res As DialogResult
        frm.dataField = "S"
        frm.Table_Name = "userMast"
        Dim IsVDT As New isValidDate
        If MaskedTextBox1.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            setDateTime1()
            frm.mydatefrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm.mydatefrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            setDateTime2()
            frm.mydateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm.mydateTo = "01/JAN/9998"
        End If
        frm.myPOsfrom = txtPOSFrom.Text.Trim()
        frm.myPOsTo = txtPOSTo.Text.Trim()

        res = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.OK Then
            txtCashierTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf (frm.DataGridView1.RowCount > 0 And res = System.Windows.Forms.DialogResult.Yes) Then
            txtCashierTo.Text = supp_code
            txtDESCTo.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Parses MaskedTextBox1 into dDateF1 by splitting the text by its length and slash position
    ''' into day, month and year, then rebuilding "dd/mm/yy" or "dd/mm/yyyy" for Date.Parse with
    ''' Format1.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        ' Six characters are read as ddmmyy. For example, "150324" gives dd1 "15", mm1 "03", yy1
        ' "24" and parses "15/03/24".
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0) Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            ' Any other shape goes through CDate. Its day, month and year become text without
            ' leading zeros, so a 5 March 2024 date is rebuilt as "5/3/2024" before parsing. Text
            ' that CDate cannot read throws.
            Dim dDateF11 As Date = Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = CDate(dDateF11).Day
            mm1 = CDate(dDateF11).Month
            yy1 = CDate(dDateF11).Year
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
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
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0) Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim dDateF22 As Date = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = CDate(dDateF22).Day
            mm2 = CDate(dDateF22).Month
            yy2 = CDate(dDateF22).Year
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        End If
    End Sub

    ''' <summary>
    ''' Checks both date boxes in order and sets boolDate1 and boolDate2 for btnPrint_Click. A blank
    ''' box is allowed and clears its flag. A non-blank box must pass validateNewDateFormat or
    ''' IsDate.
    ''' </summary>
    Function validInput() As Boolean
        Dim IsVDT As New isValidDate
        validInput = True
        ' Both flags are reset to True on each call, so a box that was blank on an earlier click
        ' is parsed again once it has text.
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim() = "" Then
            boolDate1 = False
        Else
            ' The first invalid box stops the check. Its message and focus are shown, and the
            ' second box is not examined.
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If

        If MaskedTextBox2.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim() = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' After MaskedTextBox1 loses focus, text that is neither a valid new-format date nor an IsDate
    ''' date is reported and cleared. A blank box is accepted silently.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
        Dim IsVDT As New isValidDate
        If MaskedTextBox1.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim() <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same check for MaskedTextBox2. Here focus is set before the text is cleared, the reverse of
    ''' MaskedTextBox1.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
        Dim IsVDT As New isValidDate
        If MaskedTextBox2.Text.Trim() <> "" And IsVDT.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim() <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub
End Class
