' Builds and shows a cashier float ("Cashier In") report, filtered by an optional date range, POS
' id and shift id. When the run button is clicked, validInput checks the two masked date boxes and
' sets flags. setDateTime1 and setDateTime2 then turn the box text into dates held in the form's
' fields. A parameterised query fills a DataSet, which is bound to a Crystal report and shown in a
' viewer form. Double-clicking the shift or POS box opens a lookup dialog seeded with the same
' dates. In both places validInput runs before the setDateTime methods, because its flags and
' checks decide whether they are called.
Imports CrystalDecisions.CrystalReports.Engine

Imports CrystalDecisions.Shared


Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Public Class frmCashierFloatingReport


    ''' <summary>
    ''' Text pieces of the from date cut out of MaskedTextBox1 by setDateTime1; sDate1 is those
    ''' pieces joined with slashes before parsing.
    ''' </summary>
    Dim dd1, mm1, yy1 As String
    Dim sDate1 As String
    ''' <summary>
    ''' Same pieces and joined string for the to date, filled by setDateTime2 from MaskedTextBox2.
    ''' </summary>
    Dim dd2, mm2, yy2 As String
    Dim sDate2 As String
    ''' <summary>
    ''' Parsed from and to dates; they reflect the boxes only after setDateTime1 or setDateTime2 has
    ''' run, and otherwise keep their previous value.
    ''' </summary>
    Dim dDateF1, dDateF2 As Date
    ''' <summary>
    ''' Set by validInput: True for a non-blank box, so the caller parses it; False for a blank box,
    ''' which leaves that end of the range open.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used by every Date.Parse in the setDateTime methods, so the rebuilt slash string is
    ''' read the same way on any machine culture.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try

            ' Nothing runs unless each date box is blank or acceptable; validInput shows its own
            ' message on failure.
            If validInput() Then
                If boolDate1 Then
                    setDateTime1()
                End If
                If boolDate2 Then
                    setDateTime2()
                End If
                connect()
                Dim sql As String
                ' The leading IF statements turn each empty-string parameter into NULL, and the
                ' WHERE clause wraps each one in isnull(param, column), so a NULL filter compares
                ' the column to itself and drops that condition. Example: a blank shift box sends
                ' '' which becomes NULL, giving Shift_id = Shift_id for every row with a non-null
                ' shift.
                sql = "if @fromdate = '' set @fromdate = null;if @toDate = '' set @todate= null;if @pos_id='' set @pos_id=null ;if @shift_id='' set @shift_id=null;"
                sql += "SELECT     COMPANY_MASTER.NAME AS Cm_Name, COMPANY_MASTER.LIC_NO AS Location, COMPANY_MASTER.BOBOX AS Addr1, 'Tel:' + COMPANY_MASTER.TEL + ' Mob:' + COMPANY_MASTER.MOBILE + ' Fax:' + COMPANY_MASTER.FAX AS Addr3, COMPANY_MASTER.CITY + '-' + COMPANY_MASTER.COUNTRY AS Addr2, " _
                   & " COMPANY_MASTER.TIMESTAMP AS CM_TIMESTAMP, Float_Master.User_id AS CLM_User_id, Float_Master.User_Name AS CLM_User_Name, Float_Master.Pos_id AS CLM_Pos_id, Float_Master.Shift_id AS CLM_Shift_id, Float_Master.ddate AS CLM_ddate, Float_Master.code AS CLM_code, Float_Master.QTY AS CLM_QTY, Float_Master.RATE AS CLM_RATE, Float_Master.AMT AS CLM_AMT, Float_Master.Float_Type AS CLM_Colle_Type, Float_Master.timestamp AS CLM_timestamp,Float_Master.Float_Id AS CLM_Colle_Id, Float_Master.Total_amt AS CLM_Total_amt, Shift_Master.Tot_Sales AS SM_Net_sales FROM         Float_Master "
                ' A float row appears only if Shift_Master has a row with the same shift and POS
                ' id; the CROSS JOIN repeats the company header columns against every float row.
                sql += " INNER JOIN  Shift_Master  ON Float_Master.Shift_id = Shift_Master.Shiftid AND Float_Master.Pos_id = Shift_Master.pos_id CROSS JOIN  COMPANY_MASTER    "
                sql += " where Float_Master.ddate between isnull(@fromdate,Float_Master.ddate) and isnull(@todate ,Float_Master.ddate) "
                sql += " and Float_Master.Pos_id = isnull(@pos_id,Float_Master.Pos_id) "
                sql += " and Float_Master.Shift_id = isnull(@shift_id,Float_Master.Shift_id) "
                Dim comm As New SqlClient.SqlCommand(sql, conn)

                comm.CommandType = CommandType.Text
                ' Shift and POS ids are sent as typed text; blank text becomes NULL in the SQL
                ' above.
                comm.Parameters.AddWithValue("@shift_id", txt_shift_id.Text)

                comm.Parameters.AddWithValue("@pos_id", txt_pos_id.Text)

                ' The from date is sent only when the raw box text passes IsDate, as the string
                ' FormatDisplay makes from dDateF1; otherwise '' is sent and the SQL drops the
                ' lower bound.
                If IsDate(MaskedTextBox1.Text) Then
                    comm.Parameters.AddWithValue("@fromdate", DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    comm.Parameters.AddWithValue("@fromdate", "")
                End If


                ' Same rule for the upper bound, using MaskedTextBox2 and dDateF2.
                If IsDate(MaskedTextBox2.Text) Then
                    comm.Parameters.AddWithValue("@toDate", DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    comm.Parameters.AddWithValue("@toDate", "")
                End If





                Dim da As New SqlClient.SqlDataAdapter
                Dim ds As New DataSet

                da.SelectCommand = comm
                ' Rows land in a table named vw_Casher_Collection_report inside ds, and the whole
                ' DataSet is handed to the report below.
                da.Fill(ds, "vw_Casher_Collection_report")

                Dim frm As New frmReports_Viewer
                frm.Text = "Cashier In Report"
                frm.Thermall = True

                Dim report As New ReportDocument

                ' Any language id other than 1 picks the Arabic layout. A .rpt file under
                ' Report_Path is used when it exists; otherwise the compiled report class is the
                ' fallback.
                If default_language_master_id <> 1 Then
                    Dim rptURI = mycon.con().Report_Path & "\rpt_Collection_Master_Report_ar.rpt"
                    If File.Exists(rptURI) Then
                        report.Load(rptURI, OpenReportMethod.OpenReportByDefault)
                    Else
                        report = New rpt_Collection_Master_Report_ar

                    End If
                Else
                    Dim rptURI = mycon.con().Report_Path & "\CLIPCollection_Master_Report.rpt"
                    If File.Exists(rptURI) Then
                        report.Load(rptURI, OpenReportMethod.OpenReportByDefault)
                    Else
                        report = New rpt_Collection_Master_Report_en
                    End If

                End If


                ' Data and both parameters are applied before the report is given to the viewer;
                ' the header text follows the same language test as the layout choice.
                report.SetDataSource(ds)
                report.SetParameterValue("curr", Default_Currency_Decimal)
                If default_language_master_id <> 1 Then
                    report.SetParameterValue("header", "مبلغ فتح نوبة العمل")
                Else
                    report.SetParameterValue("header", "Cashier In (Begin Amount)")
                End If
                frm.CrystalReportViewer1.ReportSource = report
                frm.Show()

            End If
        Catch ex As Exception
            ' Any failure in parsing, the query or report loading ends here, with only the message
            ' shown and no viewer opened.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Both date boxes default to today's date, so an untouched form reports on today's date only.
    ''' </summary>
    Private Sub Supp_Rep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)


        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub

    ''' <summary>
    ''' Opens the lookup in mode F1, using the current POS id as both ends of its POS range and the
    ''' entered dates as its date range, then copies the chosen value into the shift box.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_shift_id.DoubleClick
        Dim frm As New frmCashierCollection_Report_help
        frm.dataField = "F1"
        frm.inPosFrom = txt_pos_id.Text
        frm.inPosTo = txt_pos_id.Text
        Dim objValidDate As New isValidDate

        ' A blank box, or a failed validInput, sends the fixed date 01/JAN/9998 instead of a user
        ' date.
        If MaskedTextBox1.Text.Trim <> "" And validInput() Then
            setDateTime1()
            frm.inDateFrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm.inDateFrom = CDate("01/JAN/9998")
        End If
        If MaskedTextBox2.Text.Trim <> "" And validInput() Then
            setDateTime2()
            frm.inDateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm.inDateTo = CDate("01/JAN/9998")
        End If

        Dim resp As DialogResult = New DialogResult
        resp = frm.ShowDialog(Me)
        ' From here on, runtime errors are skipped, so a missing current row or a bad cell value
        ' leaves the box unchanged instead of raising.
        On Error Resume Next
        ' OK takes the first cell of the selected grid row and Yes takes supp_code; any other
        ' result, or an empty grid, leaves the box as it was.
        If frm.DataGridView1.RowCount > 0 And resp = Windows.Forms.DialogResult.OK Then
            txt_shift_id.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And resp = Windows.Forms.DialogResult.Yes Then
            txt_shift_id.Text = supp_code
        End If

    End Sub

    ''' <summary>
    ''' Same lookup flow as the shift box, but in mode F2, with no POS range, and the choice goes
    ''' into the POS box.
    ''' </summary>
    Private Sub txtPosFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_pos_id.DoubleClick
        Dim frm As New frmCashierCollection_Report_help
        frm.dataField = "F2"
        Dim objValidDate As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And validInput() Then
            setDateTime1()
            frm.inDateFrom = DateCultureHelper.FormatDisplay(dDateF1)
        Else
            frm.inDateFrom = CDate("01/JAN/9998")
        End If
        If MaskedTextBox2.Text.Trim <> "" And validInput() Then
            setDateTime2()
            frm.inDateTo = DateCultureHelper.FormatDisplay(dDateF2)
        Else
            frm.inDateTo = CDate("01/JAN/9998")
        End If

        Dim resp As DialogResult = New DialogResult
        resp = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And resp = Windows.Forms.DialogResult.OK Then
            txt_pos_id.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txt_pos_id.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And resp = Windows.Forms.DialogResult.Yes Then
            txt_pos_id.Text = supp_code
        End If

    End Sub
    ''' <summary>
    ''' Converts MaskedTextBox1 text into dDateF1 by picking a slicing pattern from its length and
    ''' whether it has a slash, rejoining the parts as a/b/c and parsing that with Format1. Example:
    ''' "05032024" (8 chars, no slash) gives 05, 03 and 2024, so the string is 05/03/2024, while
    ''' "05/03/24" (8 chars with slash) reads at positions 0, 3 and 6. A parse failure throws to the
    ''' caller.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then

            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then


            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            ' Other lengths go through CDate under the current culture, are reformatted with
            ' GlobalDatedFromat and converted back to a Date. Its Day, Month and Year become the
            ' parts, so a day of 5 gives "5" with no leading zero.
            Dim dOString As Date = CStr(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))

            dd1 = dOString.Day
            mm1 = dOString.Month
            yy1 = dOString.Year
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        End If
    End Sub

    ''' <summary>
    ''' Mirror of setDateTime1 for MaskedTextBox2, writing sDate2 and dDateF2; the two must change
    ''' together if an input layout is added.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then

            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then

            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim dOString As Date = CStr(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))

            dd2 = dOString.Day
            mm2 = dOString.Month
            yy2 = dOString.Year
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Accepts each box if validateNewDateFormat or IsDate approves its text with slashes removed,
    ''' and allows a blank box while clearing its flag. A bad from date shows a message, focuses
    ''' that box and returns False at once, so the to date is not checked. A bad to date also shows
    ''' the message but reaches the final return.
    ''' </summary>
    Public Function validInput() As Boolean
        Dim validInputRet As Boolean
        Dim objValidDate As New isValidDate
        validInputRet = True
        boolDate1 = True
        boolDate2 = True


        If MaskedTextBox1.Text.Trim <> "" And objValidDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInputRet = True

        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInputRet = True

        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInputRet = False
            Return validInputRet
        End If

        If MaskedTextBox2.Text.Trim <> "" And objValidDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInputRet = True

        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInputRet = True

        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInputRet = False
        End If
        Return validInputRet


    End Function
    ''' <summary>
    ''' Checks the from box as soon as focus leaves it, with the same two tests as validInput.
    ''' Non-blank text that fails both is cleared after a message and focus goes back to the box;
    ''' blank text is left alone.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim objValidDate As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And objValidDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then


        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then

        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Same check for the to box, with focus set before the text is cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim objValidDate As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And objValidDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then

        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then

        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' No logic; the POS id is read only when the report runs or a lookup opens.
    ''' </summary>
    Private Sub txtPosFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_pos_id.TextChanged

    End Sub

    Private Sub txtAcc_CodeFrom_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txt_shift_id.DragDrop

    End Sub



    ''' <summary>
    ''' No logic; the shift id is likewise read only by the report query and the lookup handlers.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_shift_id.TextChanged

    End Sub


End Class
