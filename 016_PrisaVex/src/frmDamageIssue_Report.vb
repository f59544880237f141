' Builds and shows a Crystal Reports view of damage-issue documents (doc_type 'DI'), filtered by
' an optional document-reference range, an optional date range typed into two masked boxes, and a
' status list. A print click first runs validInput, which checks the date boxes and sets
' boolDate1/boolDate2 to say which are filled; those flags decide whether
' setDateTime1/setDateTime2 split the typed text into day, month and year fields. The click then
' loads header and line rows plus the company table into one DataSet and picks a detail or summary
' report in English or Arabic. Double-clicking the reference boxes fills them from a lookup
' dialog, and the Validated handlers clear a date box whose text fails both date checks.
Option Explicit On
Option Strict On
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Globalization
Imports CrystalDecisions.Shared
Public Class frmDamageIssue_Report
    ''' <summary>
    ''' Day, month and year pieces and the rebuilt "dd/mm/yy" style string for the from-date box,
    ''' written by setDateTime1.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1 As String
    ''' <summary>
    ''' Same pieces for the to-date box, written by setDateTime2.
    ''' </summary>
    Dim dd2, mm2, yy2, sDate2 As String
    ''' <summary>
    ''' Parsed results of setDateTime1 and setDateTime2 respectively.
    ''' </summary>
    Dim dDateF1, dDateF2 As Date
    ''' <summary>
    ''' True when the from-date box holds text; validInput sets it and the print click reads it to
    ''' decide whether setDateTime1 runs.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture passed to Date.Parse in both setDateTime methods, so the rebuilt day/month/year
    ''' strings are read under this culture rather than the machine's.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo =
    DateCultureHelper.EnglishGregorianCulture

    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            ' validInput both validates and sets the two flags, so it must run before the flag
            ' tests on the next lines.
            If validInput() = True Then
                If boolDate1 = True Then setDateTime1()
                If boolDate2 = True Then setDateTime2()
                Dim xcon As SqlClient.SqlConnection = GetConnection(60)
                ' Turns empty-string parameters into NULL so that each isnull(...) in the WHERE
                ' clause falls back to the row's own column and that bound always holds; e.g. a
                ' blank to-reference box makes the upper doc_ref bound equal the row's doc_ref, so
                ' only the lower bound filters.
                Dim sssql = "if @from_date = '' set @from_date = null ;if @to_date = '' set @to_date= null ;if @from_doc = '' set @from_doc = null ;if @to_doc = '' set @to_doc = null ;"
                ' The inner join on SC_MAST keeps only lines whose ITEM matches a code there;
                ' DESCR comes from the line's item_name and CATALOGE_NO is returned as an empty
                ' string so the column still exists for the report.
                sssql &= "SELECT     SC_TRHD.status,   SC_TRHD.doc_ref, SC_TRHD.doc_date, SC_TRHD.othr_ref, SC_TRHD.othr_date, SC_TRHD.F_LOCN, SC_TRHD.F_LOCN_NAME, SC_TRLN.ITEM, SC_TRLN.QTY, SC_TRLN.UNIT, SC_TRLN.FACTOR, " & _
                          "                         SC_TRLN.UNIT_COST, SC_TRLN.ITEM_TOT, SC_TRLN.item_name as DESCR, '' as CATALOGE_NO, SC_TRHD.doc_type,SC_TRLN.Comment " & _
                          "FROM            dbo.SC_TRHD AS SC_TRHD INNER JOIN " & _
                          "                         dbo.SC_TRLN AS SC_TRLN ON SC_TRHD.doc_ref = SC_TRLN.DOC_REF INNER JOIN " & _
                          "                         dbo.SC_MAST AS SC_MAST ON SC_TRLN.ITEM = SC_MAST.code  " & _
                          "WHERE        (SC_TRHD.doc_type = 'DI') and (SC_TRHD.doc_ref between isnull(@from_doc,SC_TRHD.doc_ref) and isnull(@to_doc,SC_TRHD.doc_ref) and (SC_TRHD.doc_date between isnull(@from_date,SC_TRHD.doc_date) and isnull(@to_date,SC_TRHD.doc_date))) "
                ' The status control's Value text goes straight after IN with no parentheses
                ' added, so it must already be a complete parenthesised list for the SQL to run.
                sssql = sssql + " and  (SC_TRHD.status in " & Usr_document_status1.Value & ")"
                Dim xcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sssql, xcon)
                xcmd.CommandType = CommandType.Text
                ' Reference box text is passed as typed; a blank box becomes NULL through the
                ' prefix and removes that bound.
                xcmd.Parameters.AddWithValue("@from_doc", txtAcc_CodeFrom.Text)
                xcmd.Parameters.AddWithValue("@to_doc", txtAcc_CodeTo.Text)
                ' A date that IsDate accepts is re-formatted with GlobalDatedFromat before being
                ' sent; anything else is sent as an empty string, which the SQL prefix turns into
                ' NULL.
                If IsDate(MaskedTextBox1.Text) Then
                    xcmd.Parameters.AddWithValue("@from_date", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    xcmd.Parameters.AddWithValue("@from_date", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    xcmd.Parameters.AddWithValue("@to_date", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    xcmd.Parameters.AddWithValue("@to_date", "")
                End If
                Dim sdap As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(xcmd)
                Dim XdSet As DataSet = New DataSet
                ' The DataSet table names are what the report's tables bind to in SetDataSource,
                ' so renaming them needs matching report changes.
                sdap.Fill(XdSet, "vw_damageissue_report")
                ' The whole company table is read on the same connection and added as a second
                ' table in the same DataSet.
                Dim cmd_c As New SqlClient.SqlCommand("select * from COMPANY_MASTER", xcon)
                Dim sdap_c As New SqlClient.SqlDataAdapter(cmd_c)
                sdap_c.Fill(XdSet, "COMPANY_MASTER")
                Dim ff As New frmReports_Viewer
                Dim rpath As String
                Dim rptDoc1 As CrystalDecisions.CrystalReports.Engine.ReportDocument = New ReportDocument

                ' A default_language_master_id of 1 selects the English layout; any other value
                ' selects the Arabic one.
                If rd_document.Checked = True Then
                    If default_language_master_id <> 1 Then
                        rpath = con().Report_Path & "\DamageIssue_Report_ar.rpt"
                        ' A .rpt file under Report_Path takes precedence over the built-in report
                        ' class, so a layout can be swapped by dropping a file in that folder.
                        If System.IO.File.Exists(rpath) Then
                            rptDoc1.Load(rpath, OpenReportMethod.OpenReportByDefault)
                        Else
                            rptDoc1 = New DamageIssue_Report_ar
                        End If
                    Else
                        rpath = con().Report_Path & "\DamageIssue_Report_en.rpt"
                        If System.IO.File.Exists(rpath) Then
                            rptDoc1.Load(rpath, OpenReportMethod.OpenReportByDefault)
                        Else
                            rptDoc1 = New DamageIssue_Report_en
                        End If

                    End If
                End If

                ' This test is separate from the detail test, so if both options were checked the
                ' summary layout would replace the detail one.
                If rd_summary.Checked = True Then
                    If default_language_master_id <> 1 Then
                        rpath = con().Report_Path & "\DamageIssue_Report_summary_ar.rpt"
                        If System.IO.File.Exists(rpath) Then
                            rptDoc1.Load(rpath, OpenReportMethod.OpenReportByDefault)
                        Else
                            rptDoc1 = New DamageIssue_Report_summary_ar
                        End If
                    Else
                        rpath = con().Report_Path & "\DamageIssue_Report_summary_en.rpt"
                        If System.IO.File.Exists(rpath) Then
                            rptDoc1.Load(rpath, OpenReportMethod.OpenReportByDefault)
                        Else
                            rptDoc1 = New DamageIssue_Report_summary_en
                        End If
                    End If
                End If

                ' Data is attached before parameters are set, and the parameter names must match
                ' those defined in whichever layout was loaded.
                rptDoc1.SetDataSource(XdSet)
                ' Passes the configured number of currency decimals to the report's curr
                ' parameter.
                rptDoc1.SetParameterValue("curr", Default_Currency_Decimal)
                ' Date parameters repeat the query's formatting, so the report shows the same
                ' values used for filtering, or blank when no date was given.
                If IsDate(MaskedTextBox1.Text) Then
                    rptDoc1.SetParameterValue("fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    rptDoc1.SetParameterValue("fromdate", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    rptDoc1.SetParameterValue("todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    rptDoc1.SetParameterValue("todate", "")
                End If
                ' A new viewer form is opened without a dialog, so each print opens another
                ' window.
                ff.CrystalReportViewer1.ReportSource = rptDoc1
                ff.Show()
            End If
        Catch ex As Exception
            ' Any failure (connection, query, report load or parameter) ends as a message box with
            ' the exception text; nothing is rethrown.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAcc_CodeFrom.DoubleClick
        Dim xPop As New pop_find

        ' Lookup dialog lists DI-type doc_ref and doc_date rows with the given column captions.
        xPop.Find("select doc_ref,doc_date", "SC_STHD", "doc_type='DI'", "", 0, {"doc_ref:Doc Ref", "doc_date:Doc Date"})
        If xPop.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Picking a from-reference also copies it into the to box, so one pick selects a
            ' single document; the to box's own lookup can widen the range afterwards.
            txtAcc_CodeTo.Text = CStr(xPop.DataGridView1.CurrentRow.Cells("doc_ref").Value)
            txtAcc_CodeFrom.Text = CStr(xPop.DataGridView1.CurrentRow.Cells("doc_ref").Value)
        End If
    End Sub

    Private Sub txtAcc_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAcc_CodeTo.DoubleClick
        Dim xPop As New pop_find

        xPop.Find("select doc_ref,doc_date", "SC_STHD", "doc_type='DI'", "", 0, {"doc_ref:Doc Ref", "doc_date:Doc Date"})
        If xPop.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the upper bound changes here; the from box keeps its value.
            txtAcc_CodeTo.Text = CStr(xPop.DataGridView1.CurrentRow.Cells("doc_ref").Value)
        End If
    End Sub

    Private Sub frmDamageIssue_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both date boxes start empty, so validInput clears the date flags and no date filter
        ' applies until the user types one.
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""
        txtAcc_CodeFrom.Text = txtAcc_CodeFrom.Text.Trim
        txtAcc_CodeTo.Text = txtAcc_CodeTo.Text.Trim

    End Sub
    ''' <summary>
    ''' Splits the from-date text by its length and slashes: 6 chars as ddmmyy, 8 without a slash as
    ''' ddmmyyyy, 8 with a slash as dd/mm/yy, 10 as dd/mm/yyyy; e.g. "25122023" gives dd "25", mm
    ''' "12", yy "2023", rebuilt as "25/12/2023" and parsed under Format1.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""

        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = CStr(dd1 + "/" + mm1 + "/" + yy1)
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then

            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = CStr(dd1 + "/" + mm1 + "/" + yy1)
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = CStr(dd1 + "/" + mm1 + "/" + yy1)
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = CStr(dd1 + "/" + mm1 + "/" + yy1)
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            ' For any other shape, the text is read by CDate, formatted with GlobalDatedFromat and
            ' read back, then rebuilt from its numeric parts without zero padding, e.g. 5 March
            ' 2024 gives "5/3/2024".
            Dim da As Date = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = (CStr(da.Day))
            mm1 = (CStr(da.Month))
            yy1 = (CStr(da.Year))
            sDate1 = CStr(dd1 + "/" + mm1 + "/" + yy1)
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of setDateTime1 for the to-date box, writing dd2, mm2, yy2, sDate2 and dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = CStr(dd2 + "/" + mm2 + "/" + yy2)
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = CStr(dd2 + "/" + mm2 + "/" + yy2)
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then

            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = CStr(dd2 + "/" + mm2 + "/" + yy2)
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = CStr(dd2 + "/" + mm2 + "/" + yy2)
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)

        Else
            Dim da As Date = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = (CStr(da.Day))
            mm2 = (CStr(da.Month))
            yy2 = (CStr(da.Year))
            sDate2 = CStr(dd2 + "/" + mm2 + "/" + yy2)
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Both flags start True on each call; an empty box just clears its flag, a non-empty box
    ''' passes if either check accepts it, and a failing box shows a message, takes focus and
    ''' returns False. A bad from-date exits at once, so the to-date box is not checked or flagged
    ''' on that call.
    ''' </summary>
    Function validInput() As Boolean
        Dim x As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True

        ' Slashes are removed before both checks, so "25/12/2023" is tested as "25122023".
        If MaskedTextBox1.Text.Trim <> "" And x.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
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
        If MaskedTextBox2.Text.Trim <> "" And x.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True

        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False

        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
        End If
    End Function

    ''' <summary>
    ''' Runs after focus leaves the box: empty text or text either check accepts is left alone, and
    ''' anything else is reported and cleared, so the print click normally sees only empty or
    ''' accepted text.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
        Dim x As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And x.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Same rule as the from-date handler, applied to the to-date box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
        Dim x As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And x.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If

    End Sub

    Private Sub txtAcc_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeFrom.TextChanged

    End Sub
End Class
