''' <summary>
''' Builds a time-window sales report from an optional date range and an hour:minute range.
''' validInput checks the two date boxes and sets boolDate1 and boolDate2. The print handler then
''' calls setDateTime1 and setDateTime2 only for the boxes that hold a value, which fills dDateF1
''' and dDateF2. Next it runs a parameterised sales query and a company query into one DataSet. The
''' DataSet feeds a Crystal report, which takes the range values as parameters and is shown in
''' frmReports_Viewer. The Validated handlers clear an invalid date as soon as focus leaves its box,
''' and validInput checks both boxes again at print time.
''' </summary>
Public Class frmTimeWiseSalesAnalysis_Report
    Dim dd1 As String
    Dim mm1 As String
    Dim yy1 As String

    Dim sDate1 As String

    Dim dd2 As String
    Dim mm2 As String
    Dim yy2 As String

    Dim sDate2 As String

    Dim dDateF1 As Date
    Dim dDateF2 As Date

    ''' <summary>
    ''' Set by validInput: False means the matching date box was empty, so setDateTime1 or
    ''' setDateTime2 is skipped and that date bound is not parsed.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False

    Dim status1 As Boolean = True
    Dim status2 As Boolean = True
    ''' <summary>
    ''' The culture used by every DateTime.Parse in setDateTime1 and setDateTime2, so the rebuilt
    ''' dd/mm/yy strings are read the same way whatever the machine's regional settings are.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Disposing the form closes it.
        Me.Dispose()

    End Sub

    Private Sub ptnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ptnPrint.Click
        Try
            ' validInput must run first, because it sets the boolDate flags that decide which
            ' dates are parsed into dDateF1 and dDateF2.
            If validInput() = True Then
                If boolDate1 Then setDateTime1()
                If boolDate2 Then setDateTime2()
                connect()
                Dim Sql As String = Nothing
                Sql += "SELECT        Transactions.Qty, convert(datetime,Bill_Mast.Bill_Time) as Bill_Time, Bill_Mast.Bill_no, Transactions.Net_Price, sc_bar_code.Company, SC_MAST.code, Shift_Master.Shiftid, SC_GROUPS.NAME, Bill_Mast.Cancled," & _
                "                           SC_GROUPS.PARENT_KEY, Shift_Master.shift_date FROM            dbo.Shift_Master AS Shift_Master INNER JOIN" & _
                "                          dbo.SC_GROUPS AS SC_GROUPS INNER JOIN" & _
                "                          dbo.SC_MAST AS SC_MAST ON SC_GROUPS.CODE = SC_MAST.GROUP_A INNER JOIN" & _
                "                          dbo.SC_BAR_CODE AS sc_bar_code ON SC_MAST.code = sc_bar_code.item_code INNER JOIN" & _
                "                          dbo.Transactions AS Transactions ON sc_bar_code.Bar_code = Transactions.Barcode INNER JOIN" & _
                "                          dbo.Bill_Mast AS Bill_Mast ON Transactions.bill_no = Bill_Mast.Bill_no ON Shift_Master.Shiftid = Bill_Mast.Shift_Id  "
                Sql += " WHERE  Tran_Type = 'SA' "
                ' Each bound falls back to the row's own column when its parameter is NULL, so
                ' that side of the BETWEEN always holds. A blank from-date therefore leaves the
                ' range open at the start, and a blank to-date leaves it open at the end.
                Sql += " and bill_mast.sales_date between isnull(@DateFrom,bill_mast.sales_date)  and  isnull(@dateTo,bill_mast.sales_date)"
                Sql += " and bill_mast.bill_time   between isnull(@fromtime,bill_mast.bill_time)  and  isnull(@totime,bill_mast.bill_time)"
                ' A bill with a NULL status is treated as 'P' and is included.
                Sql += " and (isnull(Bill_Mast.status,'P')='P')"
                Dim com1 As New SqlClient.SqlCommand(Sql, conn)
                com1.CommandType = CommandType.Text
                ' The check is on the box text rather than boolDate1, so text that IsDate rejects
                ' is sent as DBNull and removes the lower date bound.
                If IsDate(MaskedTextBox1.Text) Then
                    com1.Parameters.AddWithValue("@DateFrom", DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    com1.Parameters.AddWithValue("@DateFrom", DBNull.Value)
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    com1.Parameters.AddWithValue("@DateTo", DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    com1.Parameters.AddWithValue("@DateTo", DBNull.Value)
                End If
                ' The pickers use the "HH:mm" custom format, so their Text is a time such as
                ' "00:00" or "23:59", compared against bill_time.
                com1.Parameters.AddWithValue("@fromtime", DateTimePicker3.Text)
                com1.Parameters.AddWithValue("@totime", DateTimePicker4.Text)
                Dim Da As New SqlClient.SqlDataAdapter
                Dim ds As New DataSet
                Da.SelectCommand = com1
                ' These table names must match the report's database table names, because the
                ' lines below look the tables up by name.
                Da.Fill(ds, "vw_TimeWiseSalesAnalysis_Report")

                com1 = New SqlClient.SqlCommand("select * from COMPANY_MASTER", conn)
                Da = New SqlClient.SqlDataAdapter
                Da.SelectCommand = com1
                Da.Fill(ds, "COMPANY_MASTER")

                Dim frmREP As New frmReports_Viewer
                frmREP.Text = "Time Wise Sales Analysis Report"

                Dim rptdoc As New PrisaVex.TimeWiseSalesAnalysis_Report
                rptdoc.Database.Tables("vw_TimeWiseSalesAnalysis_Report").SetDataSource(ds.Tables("vw_TimeWiseSalesAnalysis_Report"))
                rptdoc.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))
                If MaskedTextBox1.Text.Trim <> "" Then
                    ' Report parameters 0 and 1 hold the date range; a blank box gets a single
                    ' space so the parameter still has a value.
                    rptdoc.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    rptdoc.SetParameterValue(0, " ")
                End If
                If MaskedTextBox2.Text.Trim <> "" Then
                    rptdoc.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    rptdoc.SetParameterValue(1, " ")
                End If
                rptdoc.SetParameterValue("curr", Default_Currency_Decimal)

                ' Parameters 2 and 3 take the time window as hour:minute strings. With the
                ' defaults from Load this is "00:00" to "23:59".
                rptdoc.SetParameterValue(2, Format(DateTimePicker3.Value, "HH:mm"))
                rptdoc.SetParameterValue(3, Format(DateTimePicker4.Value, "HH:mm"))
                frmREP.CrystalReportViewer1.ReportSource = rptdoc
                frmREP.Show()
            End If

        Catch ex As Exception
            ' Any failure, whether in parsing, the connection, the query or the report, ends up
            ' here and shows only its message.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub frmTimeWiseSalesAnalysis_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both date boxes start at today, so printing without edits reports today's sales only.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

        ' Only the time of day matters for these values. 00:00 and 23:59 set a default window that
        ' covers the whole day.
        Dim _fdTime As DateTime = CDate("1/1/2000 00:00")
        Dim _FTime As DateTime = CDate("1/1/2008 23:59")

        DateTimePicker3.Value = _fdTime
        DateTimePicker3.Format = DateTimePickerFormat.Custom
        DateTimePicker3.CustomFormat = ("HH:mm")
        DateTimePicker4.Value = _FTime
        DateTimePicker4.Format = DateTimePickerFormat.Custom
        DateTimePicker4.CustomFormat = ("HH:mm")
    End Sub

    Private Sub DateTimePicker4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker4.ValueChanged

        ' The custom format is applied again after every change, so the picker keeps showing only
        ' hour and minute.
        DateTimePicker4.Format = DateTimePickerFormat.Custom
        DateTimePicker4.CustomFormat = ("HH:mm")

    End Sub

    Private Sub DateTimePicker3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker3.ValueChanged

        DateTimePicker3.Format = DateTimePickerFormat.Custom
        DateTimePicker3.CustomFormat = ("HH:mm")

    End Sub

    ''' <summary>
    ''' Turns MaskedTextBox1's text into dDateF1 by splitting it on its length and slash layout,
    ''' rebuilding it as day/month/year and parsing that with Format1. For example, "05032024" (8
    ''' characters, no slash) gives "05/03/2024", "050324" gives "05/03/24", and "05/03/2024" reads
    ''' characters 0-1, 3-4 and 6-9.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim tmp1 As Date = Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = tmp1.Day
            mm1 = tmp1.Month
            yy1 = tmp1.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Does the same as setDateTime1, but for MaskedTextBox2 into dDateF2. It has the same
    ''' branches, and a text such as "31122024" gives "31/12/2024".
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim tmp1 As Date = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = tmp1.Day
            mm2 = tmp1.Month
            yy2 = tmp1.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub


    ''' <summary>
    ''' Returns True unless a non-empty box fails both checks. In that case it shows a message,
    ''' focuses the box and stops. An empty box is accepted and only clears its boolDate flag.
    ''' </summary>
    Function validInput() As Boolean
        Dim validDate As New isValidDate

        validInput = True
        boolDate1 = True
        boolDate2 = True

        ' The slashes are removed before both checks, so "05/03/2024" is tested as "05032024".
        ' validateNewDateFormat is tried first and IsDate is the fallback.
        If MaskedTextBox1.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            Return False
        End If


        ' The same checks as for the from-date. The to-date is only reached if the from-date
        ' passed or was empty.
        If MaskedTextBox2.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Runs when focus leaves the box. An empty box passes silently, while text that fails both
    ''' checks is cleared and focus returns to the box.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim validDate As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True) Then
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
    ''' The same rules as MaskedTextBox1_Validated, for the to-date box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim validDate As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub
End Class
