' Builds a cashier collection report for one shift and one POS over an optional date range, then
' shows it in a Crystal Reports viewer form. The user types dates into two masked boxes, which are
' checked by validInput and the Validated handlers and turned into DateTime values by setDateTime1
' and setDateTime2 through the shared field sets dd1/mm1/yy1/dDateF1 and dd2/mm2/yy2/dDateF2.
' Double-clicking the shift or POS box opens a lookup dialog filtered by the current dates. The
' report button runs the CashierCollection_Report stored procedure, fills a DataSet and binds it
' to a language-dependent report. validInput must run before setDateTime1/2, because it sets the
' boolDate flags that decide which dates are parsed.
Imports System.Data.SqlClient
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Public Class frmCashierCollectionReport
    ''' <summary>
    ''' Day, month and year parts cut from the "from" box, joined into sDate1 and parsed into
    ''' dDateF1; the second set below does the same for the "to" box.
    ''' </summary>
    Dim dd1 As String
    Dim mm1 As String
    Dim yy1 As String
    Dim sDate1 As String
    Dim dd2 As String
    Dim mm2 As String
    Dim yy2 As String
    Dim sDate2 As String
    Dim dDateF1 As DateTime
    Dim dDateF2 As DateTime
    ''' <summary>
    ''' Set by validInput: True when the matching box holds a date, False when it is blank, so blank
    ''' boxes are never parsed.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used to parse every rebuilt day/month/year string, so the day-first order does not
    ''' depend on the machine's regional settings.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' validInput shows its own message and stops the run when a box holds an invalid date;
            ' blank boxes pass and skip parsing.
            If validInput() Then
                If (boolDate1) Then
                    setDateTime1()
                End If
                If (boolDate2) Then
                    setDateTime2()
                End If
                connect()
                Dim sqlcm As SqlClient.SqlCommand
                sqlcm = New SqlClient.SqlCommand("CashierCollection_Report", conn)
                sqlcm.CommandType = CommandType.StoredProcedure
                ' Both the From and To bounds of shift and POS take the same text box, so the
                ' procedure is asked for one shift and one POS only.
                sqlcm.Parameters.AddWithValue("@ShiftNumFrom", SqlDbType.VarChar)
                sqlcm.Parameters("@ShiftNumFrom").Value = txt_shift_id.Text
                sqlcm.Parameters.AddWithValue("@ShiftNumTo", SqlDbType.VarChar)
                sqlcm.Parameters("@ShiftNumTo").Value = txt_shift_id.Text
                sqlcm.Parameters.AddWithValue("@PosNumFrom", SqlDbType.VarChar)
                sqlcm.Parameters("@PosNumFrom").Value = txt_pos_id.Text
                sqlcm.Parameters.AddWithValue("@PosNumTo", SqlDbType.VarChar)
                sqlcm.Parameters("@PosNumTo").Value = txt_pos_id.Text
                ' A date parameter is added only when its box is not blank, which is the same case
                ' in which validInput set the flag and dDateF1 was parsed above.
                If MaskedTextBox1.Text.Trim <> "" Then
                    sqlcm.Parameters.AddWithValue("@DateFrom", SqlDbType.DateTime)
                    ' The parameter gets the display-formatted string from DateCultureHelper
                    ' rather than the DateTime itself.
                    sqlcm.Parameters("@DateFrom").Value = DateCultureHelper.FormatDisplay(dDateF1)
                End If
                If MaskedTextBox2.Text.Trim <> "" Then
                    sqlcm.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
                    sqlcm.Parameters("@DateTo").Value = DateCultureHelper.FormatDisplay(dDateF2)
                End If
                sqlcm.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
                sqlcm.Parameters("@flag").Value = "R"
                Dim da As New SqlDataAdapter
                Dim ds As New DataSet
                sqlcm.CommandType = CommandType.StoredProcedure
                da.SelectCommand = sqlcm
                ' The result table is named here so that the report bound by SetDataSource below
                ' can find its data under this table name.
                da.Fill(ds, "vw_Casher_Collection_report")
                Dim oform As frmReports_Viewer = New frmReports_Viewer
                oform.Text = "Cashier Collection Report"
                oform.Thermall = True
                Dim oReportV As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
                Dim ReportPath As String
                ' Language id 1 picks the English report and any other id picks the Arabic one; in
                ' each case a .rpt file in the configured report folder is loaded when it exists,
                ' and the compiled report class is used otherwise.
                If default_language_master_id <> 1 Then
                    ReportPath = mycon.con().Report_Path & "\rpt_Collection_Master_Report_ar.rpt"
                    If IO.File.Exists(ReportPath) Then
                        oReportV.Load(ReportPath)
                    Else
                        oReportV = New rpt_Collection_Master_Report_ar
                    End If
                Else
                    ReportPath = mycon.con().Report_Path & "\CLIPCollection_Master_Report.rpt"
                    If IO.File.Exists(ReportPath) Then
                        oReportV.Load(ReportPath)
                    Else
                        oReportV = New rpt_Collection_Master_Report_en
                    End If
                End If
                oReportV.SetDataSource(ds)
                ' Passes the currency decimal setting so the report can format amounts.
                oReportV.SetParameterValue("curr", Default_Currency_Decimal)
                If default_language_master_id <> 1 Then
                    ' The header parameter text follows the same language choice as the report
                    ' file.
                    oReportV.SetParameterValue("header", "مبلغ اغلاق نوبة العمل")
                Else
                    oReportV.SetParameterValue("header", "Cashier Out (Closing Amount)")
                End If
                oform.CrystalReportViewer1.ReportSource = oReportV
                oform.Show()

            End If
        Catch ex As Exception
            ' Any failure in validation, the database call or the report load ends here, and only
            ' the exception message is shown.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Both boxes start at today's date, so by default the report covers the current day.
    ''' </summary>
    Private Sub Supp_Rep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
    ''' <summary>
    ''' Opens the lookup dialog in "F1" mode, passing the POS box as both POS bounds and the current
    ''' dates, and puts the chosen value into the shift box.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_shift_id.DoubleClick
        Dim x As New frmCashierCollection_Report_help
        x.dataField = "F1"
        x.inPosFrom = txt_pos_id.Text
        x.inPosTo = txt_pos_id.Text
        Dim newDate As New isValidDate()
        ' VB's And does not short-circuit, so validInput is evaluated here even when the box is
        ' blank and can show its message; a blank or invalid box sends the fixed placeholder date
        ' string instead.
        If MaskedTextBox1.Text.Trim() <> "" And validInput() Then
            setDateTime1()
            x.inDateFrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            x.inDateFrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim() <> "" And validInput() Then
            setDateTime2()
            x.inDateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            x.inDateTo = "01/JAN/9998"
        End If
        Dim result As DialogResult = New DialogResult
        result = x.ShowDialog(Me)
        ' From here on, runtime errors are ignored, so a dialog closed without a current row
        ' leaves the shift box unchanged.
        On Error Resume Next
        ' OK takes the first cell of the selected grid row; Yes takes the shared supp_code value;
        ' both need the grid to have at least one row.
        If x.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txt_shift_id.Text = x.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf x.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txt_shift_id.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as the shift box but in "F2" mode and without POS bounds; the chosen value goes
    ''' into the POS box.
    ''' </summary>
    Private Sub txtPosFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_pos_id.DoubleClick
        Dim x As New frmCashierCollection_Report_help
        x.dataField = "F2"
        Dim newDate As New isValidDate()
        If MaskedTextBox1.Text.Trim() <> "" And validInput() Then
            setDateTime1()
            x.inDateFrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            x.inDateFrom = "01/JAN/9998"
        End If
        If MaskedTextBox2.Text.Trim() <> "" And validInput() Then
            setDateTime2()
            x.inDateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            x.inDateTo = "01/JAN/9998"
        End If
        Dim result As DialogResult = New DialogResult
        result = x.ShowDialog(Me)
        On Error Resume Next
        If x.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            txt_pos_id.Text = x.DataGridView1.CurrentRow.Cells(0).Value
            txt_pos_id.Text = x.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf x.DataGridView1.RowCount > 0 And result = DialogResult.Yes Then
            txt_pos_id.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the "from" text as dd/mm/yy or dd/mm/yyyy and parses it with Format1. Example:
    ''' "150324" (length 6) gives 15, 03, 24 and "15/03/24"; "15032024" (length 8, no slash) gives
    ''' "15/03/2024"; "15/03/24" (length 8) and "15/03/2024" (length 10) take the parts after each
    ''' slash.
    ''' </summary>
    Private Sub setDateTime1()
        ' set Date From
        sDate1 = ""
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim().Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim().Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim().Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim().Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim().Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim().Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim().Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim().Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim s As DateTime = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = s.Day
            mm1 = s.Month
            yy1 = s.Year
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Same rebuilding as setDateTime1, applied to the "to" box and writing dd2, mm2, yy2, sDate2
    ''' and dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        ' set Date To
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim().Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim().Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim().Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim().Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim().Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim().Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim().Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim().Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim s As DateTime = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = s.Day
            mm2 = s.Month
            yy2 = s.Year
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Returns True when each box is blank or holds a date accepted by either
    ''' isValidDate.validateNewDateFormat or IsDate, with slashes removed before both checks. As a
    ''' side effect it sets boolDate1/boolDate2 to False for blank boxes.
    ''' </summary>
    Function validInput() As Boolean
        Dim b As Boolean
        Dim newdate As New isValidDate()
        b = True
        ' Both flags start True on every call, so a box that was blank on an earlier call is
        ' parsed again once it is filled.
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim() <> "" And newdate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            b = True
        ElseIf MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            b = True
        Else
            If MaskedTextBox1.Text.Trim() = "" Then
                boolDate1 = False
            Else
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox1.Focus()
                ' An invalid "from" date returns at once, so the "to" box is not checked and keeps
                ' its flag True.
                b = False
                Return b
            End If
        End If
        If MaskedTextBox2.Text.Trim() <> "" And newdate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            b = True
        ElseIf MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            b = True
        Else
            If MaskedTextBox2.Text.Trim() = "" Then
                boolDate2 = False
            Else
                ' An invalid "to" date also warns and focuses the box, but the method runs on to
                ' return False.
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox2.Focus()
                b = False
            End If
        End If
        Return b
    End Function

    ''' <summary>
    ''' On leaving the box, text that passes neither date check is cleared and the box refocused;
    ''' blank text is left alone.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim newdate As New isValidDate()
        If MaskedTextBox1.Text.Trim() <> "" And newdate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim() <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If

    End Sub

    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim newdate As New isValidDate()
        If MaskedTextBox2.Text.Trim() <> "" And newdate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim() <> "" Then
            MessageBox.Show("Enter a Valid Date")
            ' Here focus comes before clearing, unlike the "from" handler, but both leave the box
            ' empty and focused.
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If

    End Sub
    Private Sub txtPosFrom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_pos_id.TextChanged

    End Sub

    Private Sub txtAcc_CodeFrom_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txt_shift_id.DragDrop

    End Sub

    Private Sub txtAcc_CodeFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_shift_id.TextChanged

    End Sub

End Class
