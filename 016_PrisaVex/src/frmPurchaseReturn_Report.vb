' Builds and shows a purchase return report from optional ranges of document reference, document
' date, supplier and location. The Print handler calls validInput, which sets the boolDate flags
' that decide whether setDateTime1 and setDateTime2 run. It then takes the query text from
' Get_SQL, binds the text boxes as parameters and fills one DataSet with the return lines and the
' company table. It loads an Arabic or English Crystal layout and opens it in a viewer form. The
' double-click handlers open a lookup dialog and copy the chosen code and description into the
' range boxes.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Public Class frmPurchaseReturn_Report
    ''' <summary>
    ''' Day, month and year pieces and the rebuilt date string for the first date box, written by
    ''' setDateTime1; the next line holds the same for setDateTime2.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1 As String
    Dim dd2, mm2, yy2, sDate2 As String
    Dim dDateF1, dDateF2 As Date
    ''' <summary>
    ''' Set by validInput to False only when the matching date box is blank; btnPrint_Click reads it
    ''' to decide whether setDateTime1 or setDateTime2 runs.
    ''' </summary>
    Private boolDate1 As Boolean = False
    Private boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture passed to Date.Parse in setDateTime1 and setDateTime2, so the rebuilt day/month/year
    ''' string is read by this fixed culture rather than the thread's current one.
    ''' </summary>
    Dim Format1 As Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub frmPurchaseReturn_Report_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Both dates start as today, so an untouched form reports only documents dated today.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Dispose()

    End Sub
    Public Function Get_SQL() As String
        Dim SQL As String
        ' The prologue turns every empty-string parameter into NULL. btnPrint_Click sends "" for
        ' blank boxes and for dates that IsDate rejects, so those filters become open-ended.
        SQL = "if @DocRefFrom = '' set @DocRefFrom = null ;" &
      "if @DocRefTo = '' set @DocRefTo  = null;" &
      "if @DocDateFrom  = '' set @DocDateFrom  = null;" &
      "if @DocDateTo  = '' set @DocDateTo  =null;" &
      "if @suppFrom  = '' set @suppFrom  = null;" &
      "if @suppTo  = '' set @suppTo  = null;" &
      "if @LocnFrom  = '' set @LocnFrom  = null;" &
      "if @LocnTo  = '' set @LocnTo  = null;"
        SQL = SQL & "SELECT        PO_PR_HEADER.BASE_AMT, PO_PR_DETAIL.ITEM_PRICE, PO_PR_DETAIL.vat_amt AS tran_vat, PO_PR_HEADER.status, PO_PR_HEADER.MOBILE, PO_PR_DETAIL.ITEM_CODE, PO_PR_DETAIL.ITEM_QTY, " &
                    "                         PO_PR_DETAIL.ITEM_UNIT, PO_PR_DETAIL.ITEM_FACTOR, PO_PR_DETAIL.DISC_AMT AS Detail_DISC_AMT, PO_PR_DETAIL.FOR_TOT_AMT, PO_PR_DETAIL.ITEM_PRICE_FOR, PO_PR_HEADER.DOC_REF, " &
                    "                         PO_PR_HEADER.DOC_DATE, PO_PR_HEADER.SUPP_CODE, PO_PR_HEADER.TEL, PO_PR_HEADER.SUPP_Date, PO_PR_HEADER.DUEDATE, PO_PR_HEADER.TRAN_AMT, PO_PR_HEADER.locn_code, " &
                    "                         PO_PR_HEADER.DISC_AMT AS Header_DISC_AMT, PO_PR_HEADER.SUPP_NAME, PO_PR_HEADER.Fax,'' as CATALOGE_NO, PO_PR_HEADER.SUPP_ref, PO_PR_HEADER.DOC_TYPE, " &
                    "                         PO_PR_DETAIL.ITEM_DESCR AS descr, PO_PR_HEADER.CURR, dbo.Curr_Master.Name, PO_PR_HEADER.RATE, dbo.Curr_Master.curr_digit, PO_PR_HEADER.Loc_curr, PO_PR_DETAIL.comment, PO_PR_DETAIL.barcode" &
                    " FROM            dbo.PO_PR_DETAIL AS PO_PR_DETAIL INNER JOIN " &
                         " dbo.PO_PR_HEADER AS PO_PR_HEADER ON PO_PR_DETAIL.DOC_REF = PO_PR_HEADER.DOC_REF INNER JOIN " &
                         "    dbo.SC_MAST AS SC_MAST ON PO_PR_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN " &
                         "    dbo.Curr_Master ON PO_PR_HEADER.CURR = dbo.Curr_Master.Code  "
        ' Each range uses isnull(@param, column) for both bounds, so a NULL bound collapses to the
        ' row's own value. Example: @DocRefFrom NULL and @DocRefTo 'PR9' gives DOC_REF between
        ' DOC_REF and 'PR9', which is just DOC_REF <= 'PR9'. With both bounds NULL, a row whose
        ' column is NULL still fails, because NULL BETWEEN NULL is not true.
        SQL = SQL & " where (PO_PR_HEADER. DOC_REF between isnull(@DocRefFrom,PO_PR_HEADER.DOC_REF)   " &
                    " and  isnull(@DocRefTo,PO_PR_HEADER.DOC_REF))" &
                    " and  (PO_PR_HEADER.DOC_DATE   between    isnull(convert(datetime,@DocDateFrom),PO_PR_HEADER.DOC_DATE)  and  isnull(convert(datetime,@DocDateTo),PO_PR_HEADER.DOC_DATE))" &
                    " and  (PO_PR_HEADER.supp_code  between    isnull(@suppFrom,PO_PR_HEADER.supp_code)  and  isnull(@suppTo,PO_PR_HEADER.supp_code))" &
                    " and  (PO_PR_HEADER.locn_code  between    isnull(@LocnFrom,PO_PR_HEADER.locn_code) and  isnull(@LocnTo ,PO_PR_HEADER.locn_code))"
        ' The status value is concatenated straight after "in", and T-SQL IN needs a parenthesised
        ' list, so Usr_document_status1.Value must already carry its own parentheses and quoting.
        SQL = SQL & " and  (PO_PR_HEADER.status in " & Usr_document_status1.Value & ")"

        Return SQL
    End Function
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            ' validInput shows its own message and moves focus when a non-empty date box is
            ' unreadable, so Print just stops here.
            If validInput() = False Then Exit Sub
            ' setDateTime1 is skipped for a blank box because its fallback branch calls CDate on
            ' the text, and CDate throws on an empty string.
            If boolDate1 = True Then
                setDateTime1()
            End If
            If boolDate2 = True Then
                setDateTime2()
            End If

            ' When the handler is called from code with another sender, both dates are cleared
            ' after validation, so the date parameters go out as "" and the SQL leaves the date
            ' range open.
            If sender IsNot btnPrint Then
                MaskedTextBox1.Text = ""

                MaskedTextBox2.Text = ""

            End If

            Dim con As SqlClient.SqlConnection
            con = GetConnection(60)
            Dim SQL As String
            SQL = Get_SQL()

            Dim cmd As New SqlClient.SqlCommand(SQL, con)

            cmd.CommandType = CommandType.Text

            ' Blank text boxes are sent as empty strings, and the SQL prologue maps them to NULL,
            ' meaning no limit on that side.
            cmd.Parameters.AddWithValue("@DocRefFrom", txtDocRefFrom.Text)
            cmd.Parameters.AddWithValue("@DocRefTo", txtDocRefTo.Text)
            ' The raw box text is sent, not the parsed dDateF1, so the server's conversion decides
            ' the date's meaning.
            If IsDate(Me.MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@DocDateFrom", Me.MaskedTextBox1.Text)

            Else
                cmd.Parameters.AddWithValue("@DocDateFrom", "")


            End If

            If IsDate(Me.MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@DocDateTo", Me.MaskedTextBox2.Text)

            Else
                cmd.Parameters.AddWithValue("@DocDateTo", "")


            End If


            cmd.Parameters.AddWithValue("@SuppFrom", txtSupp_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@SuppTo", txtSupp_CodeTo.Text)
            cmd.Parameters.AddWithValue("@LocnFrom", txtLocnFrom.Text)
            cmd.Parameters.AddWithValue("@LocnTo", txtLocnTo.Text)

            Dim adpter As New SqlClient.SqlDataAdapter
            Dim dataset As New DataSet
            adpter.SelectCommand = cmd
            ' The return lines are stored under this table name. SetDataSource later hands the
            ' whole DataSet, including the company table, to the report.
            adpter.Fill(dataset, "vw_GoodsReceiptNote_Report")

            ' The second query reuses the same connection. SqlDataAdapter.Fill opens a closed
            ' connection itself and closes it again afterwards.
            cmd = New SqlClient.SqlCommand("select * from company_master", con)
            cmd.CommandType = CommandType.Text
            adpter = New SqlClient.SqlDataAdapter(cmd)
            adpter.Fill(dataset, "COMPANY_MASTER")

            Dim theForm As New frmReports_Viewer
            Dim newReport As New ReportDocument
            ' Any language id other than 1 selects the Arabic layout. In both branches an .rpt
            ' file in the configured report folder wins over the report class built into the
            ' program.
            If default_language_master_id <> 1 Then
                Dim pathRptFile As String = mycon.con().Report_Path & "\purchase_return_Report_ar.rpt"
                If IO.File.Exists(pathRptFile) Then
                    newReport.Load(pathRptFile)
                Else
                    newReport = New purchase_return_Report_ar
                End If
            Else
                Dim pathRptFile As String = mycon.con().Report_Path & "\purchase_return_Report_en.rpt"
                If IO.File.Exists(pathRptFile) Then
                    newReport.Load(pathRptFile)
                Else
                    newReport = New purchase_return_Report_en

                End If

            End If


            ' The whole DataSet is bound first, and then COMPANY_MASTER is bound explicitly to the
            ' report table of the same name.
            newReport.SetDataSource(dataset)
            newReport.Database.Tables("COMPANY_MASTER").SetDataSource(dataset.Tables("COMPANY_MASTER"))
            ' Parameters set by index must follow the order of the parameter fields in the report:
            ' 0 and 1 take the document reference range, 2 and 3 the dates, and 4 to 6 the fixed
            ' "Open" text. "curr", "lang" and "user" are set by name.
            newReport.SetParameterValue(0, txtDocRefFrom.Text)
            newReport.SetParameterValue(1, txtDocRefTo.Text)

            If IsDate(Me.MaskedTextBox1.Text) = True Then
                ' Only a box that IsDate accepts puts its text, passed through Format with the
                ' global pattern, into the report; anything else shows as blank.
                newReport.SetParameterValue(2, Format(Me.MaskedTextBox1.Text, GlobalDatedFromat))
            Else
                newReport.SetParameterValue(2, "")
            End If

            newReport.SetParameterValue("curr", Default_Currency_Decimal)
            If IsDate(Me.MaskedTextBox2.Text) = True Then
                newReport.SetParameterValue(3, Format(Me.MaskedTextBox2.Text, GlobalDatedFromat))
            Else
                newReport.SetParameterValue(3, "")
            End If
            If default_language_master_id <> 1 Then
                newReport.SetParameterValue("lang", "ar")
            Else
                newReport.SetParameterValue("lang", "en")
            End If
            newReport.SetParameterValue(4, "Open")
            newReport.SetParameterValue(5, "Open")
            newReport.SetParameterValue(6, "Open")
            ' Prints as "id - name" from the global user fields.
            newReport.SetParameterValue("user", usr_id & " - " & user_name)

            theForm.CrystalReportViewer1.ReportSource = newReport
            ' Show is not modal, so several report windows can stay open while the form keeps
            ' working.
            theForm.Show()
        Catch ex As Exception
            ' Any failure in validation, query, load or binding ends up here as a message box;
            ' nothing is rethrown.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub


    ''' <summary>
    ''' Picking a reference with OK fills both From and To, so a single pick selects one document;
    ''' the To handler changes only the To box.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim theForm As New frmPurchaseReturnReport_help()
        ' The lookup form takes a field code and a table name; here "R" with PO_PR_HEADER.
        theForm.dataField = "R"
        theForm.Table_Name = "PO_PR_HEADER"

        Dim xx As DialogResult = New DialogResult
        xx = theForm.ShowDialog(Me)

        ' Errors from here on, such as a grid with no current row, skip the failing statement and
        ' leave that box unchanged.
        On Error Resume Next
        If theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.OK) Then
            txtDocRefFrom.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtDocRefTo.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.Yes) Then
            ' A Yes result copies the global supp_code into the reference box instead of a grid
            ' cell.
            txtDocRefFrom.Text = supp_code
        End If

    End Sub

    ''' <summary>
    ''' Same lookup as the From box, but only the upper bound is set.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefTo.DoubleClick
        Dim theForm As New frmPurchaseReturnReport_help()
        theForm.dataField = "R"
        theForm.Table_Name = "PO_PR_HEADER"

        Dim xx As DialogResult = New DialogResult
        xx = theForm.ShowDialog(Me)

        On Error Resume Next
        If theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.OK) Then
            txtDocRefTo.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.Yes) Then
            txtDocRefTo.Text = supp_code
        End If


    End Sub

    ''' <summary>
    ''' Supplier lookup: cell 0 is the code, which goes into the filter box, and cell 1 is the text
    ''' shown next to it. OK fills both ends of the range.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtSupp_CodeFrom.DoubleClick
        Dim theForm As New frmPurchaseReturnReport_help()
        theForm.dataField = "S"
        theForm.Table_Name = "SupplierParty"

        Dim xx As DialogResult = New DialogResult
        xx = theForm.ShowDialog(Me)

        On Error Resume Next
        If theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.OK) Then
            txtSupp_CodeFrom.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCFrom.Text = theForm.DataGridView1.CurrentRow.Cells(1).Value
            txtSupp_CodeTo.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = theForm.DataGridView1.CurrentRow.Cells(1).Value


        ElseIf theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.Yes) Then
            ' On Yes the global supp_code and supp_name are copied into the From boxes.
            txtSupp_CodeFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If

    End Sub

    ''' <summary>
    ''' Sets only the upper supplier bound. Yes copies the global supplier values into the To boxes.
    ''' </summary>
    Private Sub txtCust_CodeTo_DoubleClick(sender As Object, e As EventArgs) Handles txtSupp_CodeTo.DoubleClick
        Dim theForm As New frmPurchaseReturnReport_help()
        theForm.dataField = "S"
        theForm.Table_Name = "SupplierParty"

        Dim xx As DialogResult = New DialogResult
        xx = theForm.ShowDialog(Me)

        On Error Resume Next
        If theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.OK) Then
            txtSupp_CodeTo.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = theForm.DataGridView1.CurrentRow.Cells(1).Value

        ElseIf theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.Yes) Then
            txtSupp_CodeTo.Text = supp_code
            txtDESCTo.Text = supp_name
        End If

    End Sub
    ''' <summary>
    ''' Location lookup on SC_Loc with field code "L". OK fills both ends with the same location,
    ''' which narrows the report to that location.
    ''' </summary>
    Private Sub txtLocnFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtLocnFrom.DoubleClick
        Dim theForm As New frmPurchaseReturnReport_help()

        theForm.dataField = "L"
        theForm.Table_Name = "SC_Loc"

        Dim xx As DialogResult = New DialogResult
        xx = theForm.ShowDialog(Me)

        On Error Resume Next
        If theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.OK) Then
            txtLocnFrom.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_From.Text = theForm.DataGridView1.CurrentRow.Cells(1).Value
            txtLocnTo.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_To.Text = theForm.DataGridView1.CurrentRow.Cells(1).Value


        ElseIf theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.Yes) Then
            ' The Yes branch copies the same global supp_code and supp_name that the supplier
            ' lookups use.
            txtLocnFrom.Text = supp_code
            txtLocnDesc_From.Text = supp_name
        End If
    End Sub
    ''' <summary>
    ''' Sets only the upper location bound and its description.
    ''' </summary>
    Private Sub txtLocnTo_DoubleClick(sender As Object, e As EventArgs) Handles txtLocnTo.DoubleClick
        Dim theForm As New frmPurchaseReturnReport_help()

        theForm.dataField = "L"
        theForm.Table_Name = "SC_Loc"

        Dim xx As DialogResult = New DialogResult
        xx = theForm.ShowDialog(Me)

        On Error Resume Next
        If theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.OK) Then
            txtLocnTo.Text = theForm.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_To.Text = theForm.DataGridView1.CurrentRow.Cells(1).Value


        ElseIf theForm.DataGridView1.RowCount > 0 And (xx = DialogResult.Yes) Then
            txtLocnTo.Text = supp_code
            txtLocnDesc_To.Text = supp_name
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the first box as dd/mm/yy(yy) text and parses it with Format1. The text length and
    ''' the presence of "/" pick the case: "050324" gives "05/03/24", "05032024" gives "05/03/2024",
    ''' "05/03/24" stays as is, and "05/03/2024" stays as is. Any other text falls through to CDate.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""

        If Me.MaskedTextBox1.Text.Length = 6 Then
            ' Day and month come from the trimmed text but the year from the untrimmed text, while
            ' the length test above uses the untrimmed length.
            dd1 = Me.MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = Me.MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = Me.MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 8 And Me.MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = Me.MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = Me.MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = Me.MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 8 And Me.MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = Me.MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = Me.MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = Me.MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 10 And Me.MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = Me.MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = Me.MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = Me.MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else

            Dim yjjj As DateTime
            ' The fallback reads the text with CDate under the current culture, formats it and
            ' converts it back to DateTime. The day, month and year are then joined without zero
            ' padding, so 5 March 2024 becomes "5/3/2024" before Date.Parse.
            yjjj = Format(CDate(Me.MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = yjjj.Day
            mm1 = yjjj.Month
            yy1 = yjjj.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If

    End Sub
    ''' <summary>
    ''' Same conversion as setDateTime1, applied to the second date box and writing dd2, mm2, yy2,
    ''' sDate2 and dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""

        If Me.MaskedTextBox2.Text.Length = 6 Then
            dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = Me.MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = Me.MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 8 And Me.MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = Me.MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = Me.MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 8 And Me.MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = Me.MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = Me.MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 10 And Me.MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = Me.MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = Me.MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = Me.MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim yjjj As DateTime
            yjjj = Format(CDate(Me.MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = yjjj.Day
            mm2 = yjjj.Month
            yy2 = yjjj.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If

    End Sub

    ''' <summary>
    ''' Both flags are reset to True on each call. A box passes when validateNewDateFormat or IsDate
    ''' accepts its text with the slashes removed, and a blank box only clears its flag. The first
    ''' bad box returns False at once, so the second box is not checked and boolDate2 stays True.
    ''' </summary>
    Function validInput() As Boolean
        Dim DateFunctions As New isValidDate

        validInput = True
        boolDate1 = True
        boolDate2 = True


        ' The slashes are removed before checking, so "05/03/24" and "050324" are tested as the
        ' same digits.
        If (Me.MaskedTextBox1.Text.Trim <> "" And DateFunctions.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (Me.MaskedTextBox1.Text.Trim <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (Me.MaskedTextBox1.Text.Trim = "") Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If


        If (Me.MaskedTextBox2.Text.Trim <> "" And DateFunctions.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (Me.MaskedTextBox2.Text.Trim <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (Me.MaskedTextBox2.Text.Trim = "") Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            validInput = False
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Runs the same tests as validInput when focus leaves the box. Non-empty text that fails both
    ''' checks is cleared, which turns that date into an open bound rather than an error at Print
    ''' time.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim DateFunctions As New isValidDate
        If (Me.MaskedTextBox1.Text.Trim <> "" And DateFunctions.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox1.Text.Trim <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox1.Text.Trim <> "") Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Text = ""
            Me.MaskedTextBox1.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Same check for the second box. Here focus is moved before the text is cleared, which is the
    ''' reverse of the first box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim DateFunctions As New isValidDate
        If (Me.MaskedTextBox2.Text.Trim <> "" And DateFunctions.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox2.Text.Trim <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox2.Text.Trim <> "") Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            Me.MaskedTextBox2.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Empty handler; changing the reference text triggers nothing here, and the lookup handlers
    ''' fill the boxes directly.
    ''' </summary>
    Private Sub txtDocRefFrom_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

    Private Sub txtLocnFrom_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtLocnFrom.TextChanged

    End Sub

    Private Sub txtSupp_CodeFrom_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtSupp_CodeFrom.TextChanged

    End Sub
End Class
