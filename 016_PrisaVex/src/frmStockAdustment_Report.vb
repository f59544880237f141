' Builds and shows a stock adjustment report: it reads header and line rows of document type "SA",
' optionally bounded by document reference and document date, together with the company details,
' and displays them in a Crystal Reports viewer. btnPrint_Click drives everything. validInput sets
' the boolDate flags, the flags decide whether setDateTime1 and setDateTime2 split the masked date
' boxes into the class fields, and then the query runs with parameters taken from the text boxes.
' Double-clicking a reference box opens a lookup that fills it. The Validated handlers clear a
' date box whose text passes neither date check.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frmStockAdustment_Report
    ''' <summary>
    ''' The dd/mm/yy/sDate/dDateF fields ending in 1 hold the pieces of MaskedTextBox1 as split by
    ''' setDateTime1. Those ending in 2 do the same for MaskedTextBox2 through setDateTime2. They
    ''' are overwritten on every print.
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
    ''' Set by validInput: True when the box has text that passed a date check (or was never
    ''' reached), and False when the box is blank.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' The culture passed to every DateTime.Parse in setDateTime1 and setDateTime2, so the rebuilt
    ''' strings are parsed with it rather than with the thread's current culture.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try

            ' Only the flags that validInput leaves behind are consulted here. A blank date box
            ' skips its setDateTime call, and a parse failure inside either call jumps to the
            ' Catch below.
            validInput()
            If boolDate1 = True Then
                setDateTime1()
            End If
            If boolDate2 = True Then
                setDateTime2()
            End If

            Dim cn = GetConnection(60)

            ' The prefix turns empty-string parameters into NULL so that isnull() in the WHERE
            ' clause falls back to the row's own column, and between then compares the value with
            ' itself. For example, from_doc '' and to_doc 'X9' reduce to doc_ref between doc_ref
            ' and 'X9', so a blank box means no bound on that side.
            Dim sql = "if @from_date = '' set @from_date = null ;if @to_date = '' set @to_date= null ;if @from_doc = '' set @from_doc = null ;if @to_doc = '' set @to_doc = null ;"
            ' The inner joins drop a header that has no lines, or a line whose ITEM has no SC_MAST
            ' code. UserMast is left-joined, so an unknown USR still yields the row, with a null
            ' User_Name. CATALOGE_NO is always an empty constant column.
            sql = sql & "SELECT        SC_TRHD.doc_ref, SC_TRHD.doc_date, SC_TRHD.othr_ref, SC_TRHD.othr_date, SC_TRHD.F_LOCN, SC_TRHD.F_LOCN_NAME, SC_TRLN.ITEM, SC_TRLN.QTY, SC_TRLN.UNIT, SC_TRLN.FACTOR,                           SC_TRLN.UNIT_COST, SC_TRLN.ITEM_TOT, SC_MAST.DESCR, '' as CATALOGE_NO, SC_TRHD.doc_type, SC_MAST.NAME, SC_TRHD.T_LOCN, SC_TRHD.T_LOCN_NAME, dbo.UserMast.User_Name FROM            dbo.SC_TRHD AS SC_TRHD INNER JOIN                          dbo.SC_TRLN AS SC_TRLN ON SC_TRHD.doc_ref = SC_TRLN.DOC_REF INNER JOIN                          dbo.SC_MAST AS SC_MAST ON SC_TRLN.ITEM = SC_MAST.code LEFT OUTER JOIN                          dbo.UserMast ON SC_TRHD.USR = dbo.UserMast.User_Id  "
            ' Both ranges use between, so the from and to values are inclusive.
            sql = sql & "WHERE        (SC_TRHD.doc_type = @doc_type) and (SC_TRHD.doc_ref between isnull(@from_doc,SC_TRHD.doc_ref) and isnull(@to_doc,SC_TRHD.doc_ref) and (SC_TRHD.doc_date between isnull(@from_date,SC_TRHD.doc_date) and isnull(@to_date,SC_TRHD.doc_date))) "

            Dim cmd = New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_type", "SA")
            ' The reference boxes are sent as typed. An empty box sends '', which the prefix above
            ' turns into NULL.
            cmd.Parameters.AddWithValue("@from_doc", txtAcc_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@to_doc", txtAcc_CodeTo.Text)

            ' A box that IsDate accepts is sent as a string in GlobalDatedFromat. Anything else
            ' sends '', which removes that date bound.
            If IsDate(MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@from_date", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                cmd.Parameters.AddWithValue("@from_date", "")
            End If

            If IsDate(MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@to_date", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                cmd.Parameters.AddWithValue("@to_date", "")
            End If

            Dim da = New SqlDataAdapter(cmd)
            Dim dt = New DataSet()
            ' The table names given to Fill are the names the report's tables are matched against
            ' when SetDataSource receives the DataSet.
            da.Fill(dt, "VW_StockAdustment_Report")


            ' The same DataSet receives the company rows, so the single SetDataSource call below
            ' supplies both tables to the report.
            cmd = New SqlCommand("select * from COMPANY_MASTER", cn)
            da = New SqlDataAdapter(cmd)
            da.Fill(dt, "COMPANY_MASTER")

            Dim frm = New frmReports_Viewer()
            Dim rptDoc As ReportDocument = New ReportDocument()

            ' Any language id other than 1 uses the _ar layout, and id 1 uses the _en layout. In
            ' both cases a .rpt file under Report_Path takes precedence over the report class
            ' built into the program. OpenReportByTempCopy makes the engine open a temporary copy
            ' of that file.
            If Not default_language_master_id = 1 Then
                Dim filepath = mycon.con.Report_Path & "\StockAdustment_Report_ar.rpt"
                If Not System.IO.File.Exists(filepath) Then
                    rptDoc = New StockAdustment_Report_ar
                Else
                    rptDoc.Load(filepath, OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                Dim filepath = mycon.con.Report_Path & "\StockAdustment_Report_en.rpt"
                If Not System.IO.File.Exists(filepath) Then
                    rptDoc = New StockAdustment_Report_en
                Else
                    rptDoc.Load(filepath, OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            rptDoc.SetDataSource(dt)
            ' The report layout must define a parameter named curr. It receives the default
            ' currency decimal setting.
            rptDoc.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rptDoc
            frm.Show()

        Catch ex As Exception
            ' Failures in date parsing, the query or report loading all end here with only the
            ' message shown, and no viewer is opened.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The lookup lists the SA documents in SC_STHD. The chosen doc_ref is written to both boxes,
    ''' so a single pick selects exactly one document until the To box is changed.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAcc_CodeFrom.DoubleClick
        Dim frm As New pop_find
        frm.Find("select doc_ref,doc_date", "SC_STHD", "doc_type='SA'", "", 0, {"doc_ref:Doc Ref", "doc_date:Doc Date"})

        If frm.ShowDialog = DialogResult.OK Then
            txtAcc_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells("doc_ref").Value
            txtAcc_CodeFrom.Text = frm.DataGridView1.CurrentRow.Cells("doc_ref").Value
        End If
    End Sub

    ''' <summary>
    ''' Unlike the From lookup, this sets only the upper reference bound.
    ''' </summary>
    Private Sub txtAcc_CodeTo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAcc_CodeTo.DoubleClick
        Dim frm As New pop_find
        frm.Find("select doc_ref,doc_date", "SC_STHD", "doc_type='SA'", "", 0, {"doc_ref:Doc Ref", "doc_date:Doc Date"})

        If frm.ShowDialog = DialogResult.OK Then
            txtAcc_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells("doc_ref").Value
        End If
    End Sub

    ''' <summary>
    ''' Both date boxes start empty, which means no date bounds until the user enters them.
    ''' </summary>
    Private Sub frmDamageIssue_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""
    End Sub

    ''' <summary>
    ''' Picks the layout by the length of the raw text and rebuilds it as day/month/year joined by
    ''' slashes. "010224" (6) gives "01/02/24". "01022024" (8, no slash) gives "01/02/2024".
    ''' "01/02/24" (8) reads positions 0, 3 and 6. "01/02/2024" (10) gives "01/02/2024".
    ''' DateTime.Parse throws on a string Format1 rejects.
    ''' </summary>
    Private Sub setDateTime1()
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
            ' Other lengths go through CDate and GlobalDatedFromat and back to a date. The integer
            ' parts then become strings without leading zeros, so day 5 of month 3 of 2024 becomes
            ' "5/3/2024" before parsing.
            Dim dday = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = dday.Day
            mm1 = dday.Month
            yy1 = dday.Year
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Same length-based split as setDateTime1, applied to MaskedTextBox2 and stored in the fields
    ''' ending in 2.
    ''' </summary>
    Private Sub setDateTime2()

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

            Dim dday = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = dday.Day
            mm2 = dday.Month
            yy2 = dday.Year
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        End If

    End Sub

    ''' <summary>
    ''' Each non-blank box must pass validateNewDateFormat or IsDate on its text with slashes
    ''' removed. Otherwise a message is shown, focus moves to that box, and the function returns
    ''' False. Both flags start True, and a blank box clears its own flag.
    ''' </summary>
    Function validInput() As Boolean
        Dim objIsValidDate As New isValidDate

        validInput = True
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim <> "" And (objIsValidDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And (IsDate(MaskedTextBox1.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then

            boolDate1 = False
        Else

            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            ' Leaving here on a bad first date means the second box is not examined, and boolDate2
            ' keeps the True set above.
            Exit Function
        End If
        If MaskedTextBox2.Text.Trim <> "" And (objIsValidDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And (IsDate(MaskedTextBox2.Text.Replace("/", ""))) Then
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
    ''' Runs after focus leaves the box. Blank text and text that passes either check are kept. Any
    ''' other text is reported and erased so that it does not reach the print step.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim objIsValidDate As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And (objIsValidDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        End If
        If MaskedTextBox1.Text.Trim <> "" And (IsDate(MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        End If

        If MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same acceptance rules as MaskedTextBox1_Validated, applied to the second date box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim objIsValidDate As New isValidDate

        If MaskedTextBox2.Text.Trim <> "" And (objIsValidDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim <> "" And (IsDate(MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        End If
        If MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
            Exit Sub
        End If
    End Sub

    Private Sub txtAcc_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeFrom.TextChanged

    End Sub

    Private Sub txtAcc_CodeTo_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeTo.TextChanged

    End Sub
End Class
