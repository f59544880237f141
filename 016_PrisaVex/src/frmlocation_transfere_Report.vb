' Prints a report of stock transfers between locations (document type LT), filtered by an optional
' document range, date range, status list and source and destination inventory. On load the form
' fills the branch and inventory combos, and changing a branch reloads its inventory list.
' Double-clicking a document box opens a lookup over transfer headers. The print button runs
' validInput, whose flags decide whether setDateTime1 and setDateTime2 parse the date boxes, then
' runs a parameterised query whose optional filters have no effect when left empty. The transfer
' rows and the company rows go into one DataSet that feeds an Arabic or English report, which is
' shown in a viewer form.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Public Class frmlocation_transfere_Report
    ''' <summary>
    ''' Day, month and year text that setDateTime1 cuts from the From date box, plus the rebuilt
    ''' day/month/year string it parses; the next declaration holds the same for the To box and
    ''' setDateTime2.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1 As String
    Dim dd2, mm2, yy2, sDate2 As String
    ''' <summary>
    ''' Results of DateTime.Parse in setDateTime1 and setDateTime2; they are only assigned on a
    ''' print where the matching boolDate flag is True.
    ''' </summary>
    Dim dDateF1, dDateF2 As DateTime
    ''' <summary>
    ''' Set by validInput: False only when the matching date box is blank, so the parse routine is
    ''' skipped for an empty box.
    ''' </summary>
    Dim boolDate1 As Boolean = False, boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture passed explicitly to every DateTime.Parse below, so parsing does not follow the
    ''' current thread culture.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            ' Must run before the flag checks, because a blank box sent to setDateTime1 would fall
            ' through to CDate("") and throw.
            Call validInput()
            If boolDate1 = True Then
                Call setDateTime1()
            End If
            If boolDate2 = True Then
                Call setDateTime2()
            End If
            Dim sqlCon As SqlConnection = GetConnection(60)
            ' The date and document parameters arrive as strings; this preamble turns an empty
            ' string into null so the isnull calls below treat that bound as open.
            Dim SQL As String = "if @from_date = '' set @from_date = null ;if @to_date = '' set @to_date= null ;if @from_doc = '' set @from_doc = null ;if @to_doc = '' set @to_doc = null ;"
            ' UserMast is left-joined so transfers whose USR has no matching user still appear,
            ' with a null User_Name; the inner joins drop lines whose item has no SC_MAST row.
            SQL &= "SELECT        SC_TRHD.status,SC_TRHD.doc_ref, SC_TRHD.doc_date, SC_TRHD.othr_ref, SC_TRHD.othr_date, SC_TRHD.F_LOCN, SC_TRHD.F_LOCN_NAME, SC_TRLN.ITEM, SC_TRLN.QTY, SC_TRLN.UNIT, SC_TRLN.FACTOR,                           SC_TRLN.UNIT_COST, SC_TRLN.ITEM_TOT, SC_TRLN.item_name as DESCR, '' as CATALOGE_NO, SC_TRHD.doc_type, SC_MAST.NAME, SC_TRHD.T_LOCN, SC_TRHD.T_LOCN_NAME, UserMast.User_Name,SC_TRLN.Comment FROM            SC_TRHD AS SC_TRHD INNER JOIN                          SC_TRLN AS SC_TRLN ON SC_TRHD.doc_ref = SC_TRLN.DOC_REF INNER JOIN                          SC_MAST AS SC_MAST ON SC_TRLN.ITEM = SC_MAST.code LEFT OUTER JOIN                          UserMast ON SC_TRHD.USR = UserMast.User_Id "
            ' A null bound falls back to the row's own value, so it always passes. For example,
            ' from 'A10' with no upper bound gives doc_ref between 'A10' and doc_ref, which means
            ' doc_ref >= 'A10'. Rows with a null doc_date still fail the date test.
            SQL = SQL & " WHERE        (SC_TRHD.doc_type = @doc_type) and (SC_TRHD.doc_ref between isnull(@from_doc,SC_TRHD.doc_ref) and isnull(@to_doc,SC_TRHD.doc_ref) and (SC_TRHD.doc_date between isnull(@from_date,SC_TRHD.doc_date) and isnull(@to_date,SC_TRHD.doc_date))) "
            ' The status text follows IN directly, so it must supply its own parenthesised list.
            SQL = SQL & " and  (SC_TRHD.status in " & Usr_document_status1.Value & ")"
            ' Each location clause is added under the same condition as its parameter further
            ' down; the two must stay in step, or SQL Server reports an undeclared variable.
            If mycon.IsNull(cmb_from_inv.SelectedValue, 0) <> 0 Then SQL &= "  AND SC_TRHD.F_LOCN = @f_locn"
            If mycon.IsNull(cmb_to_inv.SelectedValue, 0) <> 0 Then SQL &= "  AND SC_TRHD.T_LOCN = @t_locn"
            Dim cmd As SqlCommand = New SqlCommand(SQL, sqlCon)
            cmd.CommandType = CommandType.Text
            ' Fixed document type, the same one the document lookups filter on.
            cmd.Parameters.AddWithValue("@doc_type", "LT")
            cmd.Parameters.AddWithValue("@from_doc", txtAcc_CodeFrom.Text)
            cmd.Parameters.AddWithValue("@to_doc", txtAcc_CodeTo.Text)
            If mycon.IsNull(cmb_from_inv.SelectedValue, 0) <> 0 Then cmd.Parameters.AddWithValue("@f_locn", CStr(cmb_from_inv.SelectedValue))
            If mycon.IsNull(cmb_to_inv.SelectedValue, 0) <> 0 Then cmd.Parameters.AddWithValue("@t_locn", CStr(cmb_to_inv.SelectedValue))
            ' A date that IsDate accepts is sent as text in GlobalDatedFromat; anything else is
            ' sent as an empty string, which the preamble turns into an open bound.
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
            Dim da As New SqlDataAdapter(cmd)
            Dim ds3 As New DataSet
            ' Both result sets share ds3, so the single SetDataSource call below gives the report
            ' both tables by these names.
            da.Fill(ds3, "VW_StockAdustment_Report")
            ' Reuses the same connection for the company rows.
            cmd = New SqlCommand("select * from COMPANY_MASTER", sqlCon)
            da = New SqlDataAdapter(cmd)
            da.Fill(ds3, "COMPANY_MASTER")
            Dim Frm As New frmReports_Viewer
            Dim Rpt As New ReportDocument
            Dim fileName As String
            ' Any language id other than 1 selects the Arabic layout and "ar" parameter; 1 selects
            ' English.
            If default_language_master_id <> 1 Then
                fileName = mycon.con.Report_Path & "\location_transfere_Report_ar.rpt"
                ' A .rpt file under the report path overrides the report class compiled into the
                ' program; OpenReportByTempCopy loads a temporary copy instead of the file itself.
                If System.IO.File.Exists(fileName) = False Then
                    Rpt = New location_transfere_Report_ar
                Else
                    Rpt.Load(fileName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                fileName = mycon.con.Report_Path & "\location_transfere_Report_en.rpt"
                If System.IO.File.Exists(fileName) = False Then
                    Rpt = New location_transfere_Report_en
                Else
                    Rpt.Load(fileName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If

            End If



            Rpt.SetDataSource(ds3)
            ' Report parameters must be set after SetDataSource and before the viewer receives the
            ' report.
            Rpt.SetParameterValue("curr", Default_Currency_Decimal)
            If default_language_master_id <> 1 Then
                Rpt.SetParameterValue("lang", "ar")
            Else
                Rpt.SetParameterValue("lang", "en")
            End If
            Frm.CrystalReportViewer1.ReportSource = Rpt

            Frm.Show()

        Catch ex As Exception
            ' Any failure in parsing, querying or report loading ends here with only the message
            ' shown, and no viewer opens.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Picking a document fills both boxes with the same doc_ref, so a single choice prints exactly
    ''' one transfer.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtAcc_CodeFrom.DoubleClick
        Dim Find As New pop_find
        Find.Find("select doc_ref,doc_date,f_locn_name ,t_locn_name ", "sc_trhd", " doc_type='LT' ", "", 1, {"doc_ref", "f_locn_name:From Location", "t_locn_name:To Location"})
        If Find.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtAcc_CodeFrom.Text = mycon.IsNull(Find.DataGridRow.Cells("doc_ref").Value, "")
            txtAcc_CodeTo.Text = mycon.IsNull(Find.DataGridRow.Cells("doc_ref").Value, "")

        End If
    End Sub
    ''' <summary>
    ''' Changes only the upper bound, leaving the From box as it is.
    ''' </summary>
    Private Sub txtAcc_CodeTo_DoubleClick(sender As Object, e As EventArgs) Handles txtAcc_CodeTo.DoubleClick
        Dim Find As New pop_find
        Find.Find("select doc_ref,doc_date,f_locn_name ,t_locn_name ", "sc_trhd", " doc_type='LT' ", "", 1, {"doc_ref", "f_locn_name:From Location", "t_locn_name:To Location"})
        If Find.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtAcc_CodeTo.Text = mycon.IsNull(Find.DataGridRow.Cells("doc_ref").Value, "")

        End If
    End Sub
    Private Sub cmb_from_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_from_branch.SelectedIndexChanged
        ' While the combo is still being bound, SelectedValue can be the whole DataRowView instead
        ' of the code, so inventory is reloaded only once a real value is present.
        If TypeOf cmb_from_branch.SelectedValue Is DataRowView = False Then
            load_Inventory(cmb_from_inv, cmb_from_branch.SelectedValue, True)
        End If
    End Sub
    Private Sub cmb_to_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_to_branch.SelectedIndexChanged
        If TypeOf cmb_to_branch.SelectedValue Is DataRowView = False Then
            load_Inventory(cmb_to_inv, cmb_to_branch.SelectedValue, True)
        End If
    End Sub
    ''' <summary>
    ''' The From branch starts on the current Branch_Code and its inventories are loaded straight
    ''' away; the To branch keeps whatever load_branches selects.
    ''' </summary>
    Private Sub frmDamageIssue_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""
        load_branches(cmb_from_branch, True)
        cmb_from_branch.SelectedValue = Branch_Code
        load_Inventory(cmb_from_inv, cmb_from_branch.SelectedValue, True)
        load_branches(cmb_to_branch, True)
        load_Inventory(cmb_to_inv, cmb_to_branch.SelectedValue, True)
    End Sub

    ''' <summary>
    ''' Cuts the From box into day, month and year according to its length and slashes, then parses
    ''' "dd/mm/yy" or "dd/mm/yyyy" with Format1. For example, "150324" gives 15, 03, 24 and the
    ''' string "15/03/24".
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""

        ' Length is measured on the untrimmed text, while day and month are cut from the trimmed
        ' text.
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)

            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1,
                System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)

            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1,
                System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)

            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1,
                System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)

            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1,
                System.Globalization.DateTimeStyles.None)
        Else
            ' Any other shape is converted with CDate, round-tripped through GlobalDatedFromat,
            ' and rebuilt from its Day, Month and Year. These numbers carry no leading zeros, so 5
            ' March 2024 becomes "5/3/2024".
            Dim mDate As DateTime
            mDate = CDate(Format(CDate(Me.MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = mDate.Day
            mm1 = mDate.Month
            yy1 = mDate.Year

            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1,
                System.Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as setDateTime1, applied to the To box and the second set of fields.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""

        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1,
                System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)

            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1,
                System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1,
                System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)

            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1,
                System.Globalization.DateTimeStyles.None)
        Else
            Dim mDate As DateTime
            mDate = CDate(Format(CDate(Me.MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = mDate.Day
            mm2 = mDate.Month
            yy2 = mDate.Year

            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1,
                System.Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Accepts a non-blank box if either validateNewDateFormat or IsDate approves its text with the
    ''' slashes removed, and marks a blank box by clearing its boolDate flag. An invalid From box
    ''' returns False at once, so the To box is not examined and boolDate2 stays True.
    ''' </summary>
    Public Function validInput() As Boolean
        Dim myvar As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True
        ' "15/03/2024" is checked as "15032024". And does not short-circuit, so
        ' validateNewDateFormat runs even when the box is blank.
        If Me.MaskedTextBox1.Text.Trim <> "" And myvar.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf Me.MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf Me.MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If

        If Me.MaskedTextBox2.Text.Trim <> "" And myvar.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf Me.MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf Me.MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
        End If

    End Function
    ''' <summary>
    ''' On leaving the box, non-blank text that passes neither check is cleared and focus returns to
    ''' the box; blank text is accepted silently.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
        Dim myvar As New isValidDate
        If Me.MaskedTextBox1.Text.Trim <> "" And myvar.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf Me.MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf Me.MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same check as the From box; here focus is set before the text is cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
        Dim myvar As New isValidDate
        If Me.MaskedTextBox2.Text.Trim <> "" And myvar.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf Me.MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf Me.MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""

        End If
    End Sub

    Private Sub txtAcc_CodeTo_TextChanged(sender As Object, e As EventArgs) Handles txtAcc_CodeTo.TextChanged

    End Sub
End Class
