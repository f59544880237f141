' Collects filters for a purchase-order register (document reference, date, branch and location
' ranges) and shows the result as a Crystal report. Double-clicking a range box opens
' frmPurchaseOrderRegister_Report_help, which fills the code and description boxes. On Print,
' validInput checks both date boxes and sets boolDate1 and boolDate2, and setDateTime1 and
' setDateTime2 turn the text into dDateF1 and dDateF2. The PurchaseOrderRegister_Report stored
' procedure then runs twice into one DataSet, and a language-chosen report is bound to it and
' opened in a new viewer window. The Validated handlers clear a date box as soon as the user
' leaves it holding text that fails the date checks.
Imports System.Data.SqlClient
Public Class frmPurchaseOrderRegister_Report
    ''' <summary>
    ''' Day, month and year pieces and the rebuilt date string for the From (…1) and To (…2) boxes.
    ''' setDateTime1 and setDateTime2 overwrite them on each Print that has text in the matching
    ''' box.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1, dd2, mm2, yy2, sDate2 As String
    ''' <summary>
    ''' Parsed From and To dates. They are refreshed only when the matching box has text, so an
    ''' empty box leaves the earlier value in place. btnPrint_Click tests the box text again before
    ''' using them.
    ''' </summary>
    Dim dDateF1, dDateF2 As DateTime
    ''' <summary>
    ''' Set by validInput: True when the matching date box has text. That tells btnPrint_Click to
    ''' run the matching setDateTime routine.
    ''' </summary>
    Dim boolDate1 As Boolean = False, boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture given to every Date.Parse in setDateTime1 and setDateTime2, so the rebuilt
    ''' day/month/year string is read the same way whatever the machine's regional settings are.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub frmPurchaseOrderRegister_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both boxes start at today's date in GlobalDatedFromat, so pressing Print with no edits
        ' gives a single-day range.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Disposing closes the form and frees its controls; none of the filter values are kept.
        Me.Dispose()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Try
            ' validInput must run first because it sets boolDate1 and boolDate2, which decide
            ' whether the dates below are rebuilt. On a bad date it returns False and no query is
            ' run.
            If validInput() = True Then
                If boolDate1 = True Then
                    setDateTime1()
                End If
                If boolDate2 = True Then
                    setDateTime2()
                End If
                ' connect prepares the shared conn that the command below uses.
                connect()
                Dim cmd As New SqlClient.SqlCommand("PurchaseOrderRegister_Report", conn)
                cmd.CommandType = CommandType.StoredProcedure
                ' Each parameter is created and then given its real value on the next line. Codes
                ' are upper-cased and trimmed, so they are sent the same way however they were
                ' typed.
                cmd.Parameters.AddWithValue("@DocRefFrom", SqlDbType.VarChar)
                cmd.Parameters("@DocRefFrom").Value = Convert.ToString(txtDocRefFrom.Text.ToUpper.Trim)
                cmd.Parameters.AddWithValue("@DocRefTo", SqlDbType.VarChar)
                cmd.Parameters("@DocRefTo").Value = Convert.ToString(txtDocRefTo.Text.ToUpper.Trim)
                ' An empty date box leaves @DateFrom off the command altogether rather than
                ' sending a blank value; @DateTo below follows the same rule.
                If MaskedTextBox1.Text.Trim <> "" Then
                    cmd.Parameters.AddWithValue("@DateFrom", SqlDbType.DateTime)
                    cmd.Parameters("@DateFrom").Value = DateCultureHelper.FormatDisplay(dDateF1)
                End If
                If MaskedTextBox2.Text.Trim <> "" Then
                    cmd.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
                    cmd.Parameters("@DateTo").Value = DateCultureHelper.FormatDisplay(dDateF2)
                End If
                cmd.Parameters.AddWithValue("@BranchFrom", SqlDbType.VarChar)
                cmd.Parameters("@BranchFrom").Value = txtBranch_CodeFrom.Text.ToUpper.Trim
                cmd.Parameters.AddWithValue("@BranchTo", SqlDbType.VarChar)
                cmd.Parameters("@BranchTo").Value = txtBranch_CodeTo.Text.ToUpper.Trim
                cmd.Parameters.AddWithValue("@LocnFrom", SqlDbType.VarChar)
                cmd.Parameters("@LocnFrom").Value = txtLocnFrom.Text.ToUpper.Trim
                cmd.Parameters.AddWithValue("@LocnTo", SqlDbType.VarChar)
                cmd.Parameters("@LocnTo").Value = txtLocnTo.Text.ToUpper.Trim
                ' @flag selects what the procedure returns: R1 for the register rows here.
                cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
                cmd.Parameters("@flag").Value = ("R1")
                Dim da As New SqlClient.SqlDataAdapter
                Dim ds As DataSet = New DataSet()
                da.SelectCommand = cmd
                ' The same command and adapter are reused, and only @flag changes between the two
                ' fills, so both tables are built from identical filters. The report finds the
                ' tables by these names.
                da.Fill(ds, "PurchaseOrderRegisterReport_temp")
                ' X fills the second table, company_master, from the same procedure.
                cmd.Parameters("@flag").Value = "X"
                da.SelectCommand = cmd
                da.Fill(ds, "company_master")
                Dim newReportViewer As frmReports_Viewer = New frmReports_Viewer
                newReportViewer.Text = "Purchase Order Register Report"
                Dim cryRpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                Dim Path As String
                ' Any language id other than 1 uses the _ar layout. A .rpt file under Report_Path
                ' takes priority; if that file is absent, the report class built into the program
                ' is used instead.
                If default_language_master_id <> 1 Then
                    Path = mycon.con().Report_Path & "\PurchaseOrderRegister_Report_ar.rpt"
                    If Not System.IO.File.Exists(Path) Then
                        cryRpt = New PurchaseOrderRegister_Report_ar()
                    Else
                        ' OpenReportByTempCopy loads from a temporary copy, so the file under
                        ' Report_Path is not held open while the viewer shows it.
                        cryRpt.Load(Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    Path = mycon.con().Report_Path & "\PurchaseOrderRegister_Report.rpt"
                    If Not System.IO.File.Exists(Path) Then
                        cryRpt = New PurchaseOrderRegister_Report_en()
                    Else
                        cryRpt.Load(Path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If

                End If

                cryRpt.SetDataSource(ds)
                ' Report parameters 0 and 1 carry the date range printed on the report. An empty
                ' box passes a single space, so every parameter still gets a value.
                If MaskedTextBox1.Text.Trim <> "" Then
                    cryRpt.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    cryRpt.SetParameterValue(0, " ")
                End If
                ' curr is set by name and receives the application's Default_Currency_Decimal
                ' value.
                cryRpt.SetParameterValue("curr", Default_Currency_Decimal)
                If MaskedTextBox2.Text.Trim <> "" Then
                    cryRpt.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    cryRpt.SetParameterValue(1, " ")
                End If
                newReportViewer.CrystalReportViewer1.ReportSource = cryRpt

                ' Show is modeless, so this form stays open and Print can run again with other
                ' filters, each run opening its own viewer.
                newReportViewer.Show()


            End If
        Catch ex As Exception
            ' Any failure from date parsing, the database or the report load ends here with only
            ' its message shown, and no viewer is opened.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick
        ' dataField and Table_Name tell the lookup form what to list: here F3 from PO_PO_HEADER.
        Dim frm As frmPurchaseOrderRegister_Report_help = New frmPurchaseOrderRegister_Report_help
        frm.dataField = "F3"
        frm.Table_Name = "PO_PO_HEADER"
        Dim result As DialogResult = New DialogResult
        result = frm.ShowDialog(Me)
        ' From here on, any runtime error is skipped and execution moves to the next line, so a
        ' missing current row or an unreadable cell does not raise an exception.
        On Error Resume Next
        ' OK copies the picked code into both From and To, so choosing only a From gives a
        ' one-value range; Yes puts supp_code into From instead. And evaluates both sides, so
        ' RowCount is read even when the dialog was cancelled.
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            Me.txtDocRefFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtDocRefTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = System.Windows.Forms.DialogResult.Yes Then
            Me.txtDocRefFrom.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as the From box, but only the To box is changed.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefTo.DoubleClick
        Dim frm As frmPurchaseOrderRegister_Report_help = New frmPurchaseOrderRegister_Report_help
        frm.dataField = "F3"
        frm.Table_Name = "PO_PO_HEADER"
        Dim result As DialogResult = New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            Me.txtDocRefTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value

        ElseIf frm.DataGridView1.RowCount > 0 And result = System.Windows.Forms.DialogResult.Yes Then
            Me.txtDocRefTo.Text = supp_code
        End If
    End Sub

    ''' <summary>
    ''' Branch lookup over cost_center with F2. Cell 0 is the code and cell 1 its description, and
    ''' on OK both are copied into the From and To pairs.
    ''' </summary>
    Private Sub txtBranch_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBranch_CodeFrom.DoubleClick
        Dim frm As frmPurchaseOrderRegister_Report_help = New frmPurchaseOrderRegister_Report_help
        frm.dataField = "F2"
        frm.Table_Name = "cost_center"
        Dim result As DialogResult = New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            Me.txtBranch_CodeFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtDESCFrom.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
            Me.txtBranch_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtDESCTo.Text = frm.DataGridView1.CurrentRow.Cells(1).Value

        ElseIf frm.DataGridView1.RowCount > 0 And result = System.Windows.Forms.DialogResult.Yes Then
            ' The Yes result fills only the From pair from supp_code and supp_name and leaves the
            ' To pair unchanged.
            Me.txtBranch_CodeFrom.Text = supp_code
            Me.txtDESCFrom.Text = supp_name
        End If
    End Sub
    Private Sub txtBranch_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBranch_CodeTo.DoubleClick
        Dim frm As frmPurchaseOrderRegister_Report_help = New frmPurchaseOrderRegister_Report_help
        frm.dataField = "F2"
        frm.Table_Name = "cost_center"
        Dim result As DialogResult = New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            Me.txtBranch_CodeTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtDESCTo.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = System.Windows.Forms.DialogResult.Yes Then
            Me.txtBranch_CodeTo.Text = supp_code
            Me.txtDESCTo.Text = supp_name
        End If
    End Sub

    Private Sub txtLocnFrom_DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocnFrom.DockChanged

    End Sub

    ''' <summary>
    ''' Location lookup over SC_LOC with F1, following the same OK and Yes rules as the branch
    ''' lookup.
    ''' </summary>
    Private Sub txtLocnFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocnFrom.DoubleClick
        Dim frm As frmPurchaseOrderRegister_Report_help = New frmPurchaseOrderRegister_Report_help
        frm.dataField = "F1"
        frm.Table_Name = "SC_LOC"
        Dim result As DialogResult = New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            Me.txtLocnFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtLocnFrom_desc.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
            Me.txtLocnTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtLocnTo_desc.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = System.Windows.Forms.DialogResult.Yes Then
            Me.txtLocnFrom.Text = supp_code
            Me.txtLocnFrom_desc.Text = supp_name
        End If
    End Sub
    Private Sub txtLocnTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocnTo.DoubleClick
        Dim frm As frmPurchaseOrderRegister_Report_help = New frmPurchaseOrderRegister_Report_help
        frm.dataField = "F1"
        frm.Table_Name = "SC_LOC"
        Dim result As DialogResult = New DialogResult
        result = frm.ShowDialog(Me)
        On Error Resume Next
        If frm.DataGridView1.RowCount > 0 And result = DialogResult.OK Then
            Me.txtLocnTo.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtLocnTo_desc.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And result = System.Windows.Forms.DialogResult.Yes Then
            Me.txtLocnTo.Text = supp_code
            Me.txtLocnTo_desc.Text = supp_name
        End If
    End Sub
    ''' <summary>
    ''' Turns MaskedTextBox1's text into dDateF1. It splits the text by its length and by whether it
    ''' contains a slash, rebuilds it as day/month/year, and parses that under Format1. For example,
    ''' 010224 (length 6) gives 01/02/24, and 01022024 (length 8, no slash) gives 01/02/2024.
    ''' 01/02/24 (length 8, with slashes) is read at offsets 0, 3 and 6, and 01/02/2024 (length 10)
    ''' gives 01/02/2024. The length tests use the untrimmed text, so surrounding spaces send it to
    ''' the last branch.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            ' Any other shape is read by CDate under the current culture, formatted with
            ' GlobalDatedFromat and converted back to Date. It is then rebuilt without zero
            ' padding, for example 1/2/2024, before the same Format1 parse. Text that CDate cannot
            ' read throws an exception, which btnPrint_Click reports.
            Dim dDate1 As Date
            dDate1 = Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = dDate1.Day
            mm1 = dDate1.Month
            yy1 = dDate1.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Same steps as setDateTime1, reading MaskedTextBox2 into dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim dDate2 As Date
            dDate2 = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = dDate2.Day
            mm2 = dDate2.Month
            yy2 = dDate2.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Returns False when either non-empty date box fails both checks, and sets boolDate1 or
    ''' boolDate2 to False for an empty box. Slashes are removed before checking, so 11/11/2011 is
    ''' tested as 11112011 by validateNewDateFormat, with IsDate as a second chance.
    ''' </summary>
    Function validInput() As Boolean
        Dim ID As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True
        'validate the date or format 111111 or 11/11/1111 or 11112011
        If MaskedTextBox1.Text.Trim <> "" And ID.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            ' A bad From date leaves the function here, so the To box is not checked and the user
            ' fixes one box at a time.
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If
        'validate the date or format 111111 or 11/11/1111 or 11112011
        If MaskedTextBox2.Text.Trim <> "" And ID.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            ' A bad To date sets the result to False; since this is the last check, the function
            ' ends with that value.
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False

        End If
    End Function
    ''' <summary>
    ''' Runs when focus leaves the box. Text that passes neither check is cleared and focus is sent
    ''' back, so Print normally sees either an accepted date or an empty box. An empty box is
    ''' accepted without a message.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim ID As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And ID.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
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
    ''' Same checks as MaskedTextBox1_Validated, except that focus is set before the text is
    ''' cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim ID As New isValidDate

        If MaskedTextBox2.Text.Trim <> "" And ID.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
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
    ''' These handlers do nothing; the lookup boxes are read only when Print builds the command.
    ''' </summary>
    Private Sub txtDocRefFrom_TextChanged(sender As Object, e As EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

    Private Sub txtBranch_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtBranch_CodeFrom.TextChanged

    End Sub

    Private Sub txtLocnFrom_TextChanged(sender As Object, e As EventArgs) Handles txtLocnFrom.TextChanged

    End Sub
End Class
