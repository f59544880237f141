' Builds a cost sheet analysis report from optional filters: document reference range, date range
' and supplier code range. The print handler first calls validInput, which checks both date boxes
' and sets boolDate1 and boolDate2. Those flags decide whether setDateTime1 and setDateTime2 parse
' the box text into dDateF1 and dDateF2. The stored procedure cost_sheet_analyses then runs with
' one parameter for each filled box, and its rows are bound to an Arabic or English Crystal report
' shown in a viewer form. Double-click lookups fill the reference and supplier boxes from a help
' dialog.
Imports System.Data
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Public Class FrmCostSheetAnalyses_Report
    ''' <summary>
    ''' Day, month and year parts and the rebuilt day/month/year string for the first date box;
    ''' setDateTime1 overwrites them on each print.
    ''' </summary>
    Private dd1 As String, mm1 As String, yy1 As String, sDate1 As String
    Private dd2 As String, mm2 As String, yy2 As String, sDate2 As String
    ''' <summary>
    ''' Parsed date bounds; each is set only when its box passed validInput as non-empty, which is
    ''' the same condition that adds the matching SQL parameter.
    ''' </summary>
    Private dDateF1, dDateF2 As DateTime
    ''' <summary>
    ''' Set True at the start of each validInput call and cleared only when the matching box is
    ''' blank, so the print handler skips parsing an empty box.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used for every DateTime.Parse call, so parsing does not depend on the machine's
    ''' regional settings.
    ''' </summary>
    Private Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub FrmCostSheetAnalyses_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Both date bounds default to today, so a report printed without edits covers a single
        ' day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            ' Parsing must wait until validInput has set the flags; a box that fails validation
            ' never reaches setDateTime.
            If validInput() Then
                If boolDate1 = True Then
                    setDateTime1()
                End If
                If boolDate2 = True Then
                    setDateTime2()
                End If
                Dim sqlcmd As SqlClient.SqlCommand

                ' Any connection, procedure or report-loading error ends up in the Catch below and
                ' is shown only as a message box.
                connect()
                sqlcmd = New SqlClient.SqlCommand("cost_sheet_analyses", conn)
                sqlcmd.CommandType = CommandType.StoredProcedure
                ' Each filter is added only when its box is non-blank, so the procedure receives
                ' just the bounds the user filled in. The value given to AddWithValue is replaced
                ' on the next line by the upper-cased, trimmed text.
                If txtDocRefFrom.Text.Trim <> "" Then
                    sqlcmd.Parameters.AddWithValue("@doc_ref_f", SqlDbType.VarChar)
                    sqlcmd.Parameters("@doc_ref_f").Value = txtDocRefFrom.Text.ToUpper.Trim
                End If
                If txtDocRefTo.Text.Trim <> "" Then
                    sqlcmd.Parameters.AddWithValue("@doc_ref_t", SqlDbType.VarChar)
                    sqlcmd.Parameters("@doc_ref_t").Value = txtDocRefTo.Text.ToUpper.Trim
                End If
                ' The date parameter's value comes from dDateF1 passed through
                ' DateCultureHelper.FormatDisplay, not from the raw box text.
                If MaskedTextBox1.Text.Trim <> "" Then
                    sqlcmd.Parameters.AddWithValue("@date_from", SqlDbType.DateTime)
                    sqlcmd.Parameters("@date_from").Value = DateCultureHelper.FormatDisplay(dDateF1)
                End If

                If MaskedTextBox2.Text.Trim <> "" Then
                    sqlcmd.Parameters.AddWithValue("@date_to", SqlDbType.DateTime)
                    sqlcmd.Parameters("@date_to").Value = DateCultureHelper.FormatDisplay(dDateF2)
                End If
                ' These two checks trim, so a box holding only spaces adds no parameter.
                If txtSupp_CodeFrom.Text.Trim <> "" Then
                    sqlcmd.Parameters.AddWithValue("@supp_code_f", SqlDbType.VarChar)
                    sqlcmd.Parameters("@supp_code_f").Value = txtSupp_CodeFrom.Text.ToUpper.Trim
                End If
                If txtSupp_CodeTo.Text.Trim <> "" Then
                    sqlcmd.Parameters.AddWithValue("@supp_code_t", SqlDbType.VarChar)
                    sqlcmd.Parameters("@supp_code_t").Value = txtSupp_CodeTo.Text.ToUpper.Trim
                End If
                Dim sqlDa As New SqlDataAdapter
                Dim dataset As New DataSet

                sqlDa.SelectCommand = sqlcmd
                ' The result table is named cost_sheet_analyses inside the dataset the report is
                ' bound to.
                sqlDa.Fill(dataset, "cost_sheet_analyses")
                Dim myfrm As New frmReports_Viewer

                Dim rpt As New ReportDocument
                Dim sPath As String
                ' Any language id other than 1 selects the Arabic layout. A .rpt file under
                ' Report_Path is preferred when present; otherwise the report class compiled into
                ' the program is used.
                If default_language_master_id <> 1 Then

                    sPath = con().Report_Path & "\CostSheetAnalyses_Report_ar.rpt"
                    If System.IO.File.Exists(sPath) = True Then
                        rpt.Load(sPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New CostSheetAnalyses_Report_ar
                    End If
                Else
                    sPath = con().Report_Path & "\CostSheetAnalyses_Report_en.rpt"
                    If System.IO.File.Exists(sPath) = True Then
                        rpt.Load(sPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        rpt = New CostSheetAnalyses_Report_en
                    End If
                End If


                rpt.SetDataSource(dataset)
                ' Default_Currency_Decimal is passed to the report's "curr" parameter.
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
                myfrm.CrystalReportViewer1.ReportSource = rpt
                myfrm.Show()

            End If
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub


    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefFrom.DoubleClick
        ' Opens the lookup dialog on the PO_GRN_HEADER table. On OK, the first cell of the current
        ' row goes into both reference boxes, so a single pick gives a one-document range.
        Dim defrm As New frmGoodsReceiptNoteReport_help
        defrm.dataField = "R"
        defrm.Table_Name = "PO_GRN_HEADER"

        Dim drop As New DialogResult
        drop = defrm.ShowDialog(Me)
        ' From here on any error, such as a missing current row, is skipped silently. Because And
        ' evaluates both sides, RowCount and the result are always both checked.
        On Error Resume Next
        If defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.OK Then
            txtDocRefFrom.Text = defrm.DataGridView1.CurrentRow.Cells(0).Value
            txtDocRefTo.Text = defrm.DataGridView1.CurrentRow.Cells(0).Value

        ElseIf defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.Yes Then
            ' A Yes result copies the shared supp_code value rather than a grid cell.
            txtDocRefFrom.Text = supp_code
        End If
    End Sub

    Private Sub txtDocRefTo_DoubleClick(sender As Object, e As EventArgs) Handles txtDocRefTo.DoubleClick
        Dim defrm As New frmGoodsReceiptNoteReport_help
        defrm.dataField = "R"
        defrm.Table_Name = "PO_GRN_HEADER"

        Dim drop As New DialogResult
        drop = defrm.ShowDialog(Me)
        On Error Resume Next
        ' Only the upper bound is changed here, so a range picked earlier from the lower box keeps
        ' its start.
        If defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.OK Then
            txtDocRefTo.Text = defrm.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.Yes Then
            txtDocRefTo.Text = supp_code

        End If
    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtSupp_CodeFrom.DoubleClick
        ' Lookup on SupplierParty. Cell 0 holds the code sent to the procedure and cell 1 the
        ' description shown beside it; the description boxes are never passed as parameters.
        Dim defrm As New frmGoodsReceiptNoteReport_help
        defrm.dataField = "S"
        defrm.Table_Name = "SupplierParty"

        Dim drop As New DialogResult
        drop = defrm.ShowDialog(Me)
        On Error Resume Next
        If defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.OK Then
            txtSupp_CodeFrom.Text = defrm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCFrom.Text = defrm.DataGridView1.CurrentRow.Cells(1).Value
            txtSupp_CodeTo.Text = defrm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = defrm.DataGridView1.CurrentRow.Cells(1).Value

        ElseIf defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.Yes Then
            ' On Yes, only the lower bound is set, from the shared supp_code and supp_name values.
            txtSupp_CodeFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If
    End Sub
    Private Sub txtCust_CodeTo_DoubleClick(sender As Object, e As EventArgs) Handles txtSupp_CodeTo.DoubleClick
        Dim defrm As New frmGoodsReceiptNoteReport_help
        defrm.dataField = "S"
        defrm.Table_Name = "SupplierParty"

        Dim drop As New DialogResult
        drop = defrm.ShowDialog(Me)
        On Error Resume Next
        If defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.OK Then
            txtSupp_CodeTo.Text = defrm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = defrm.DataGridView1.CurrentRow.Cells(1).Value

        ElseIf defrm.DataGridView1.RowCount > 0 And drop = Windows.Forms.DialogResult.Yes Then
            txtSupp_CodeTo.Text = supp_code
            txtDESCTo.Text = supp_name

        End If
    End Sub

    ''' <summary>
    ''' Chooses a slicing by text length and slash presence, then rebuilds a day/month/year string.
    ''' For example, "010224" gives "01/02/24", "01022024" gives "01/02/2024", "01/02/24" uses
    ''' offsets 0, 3 and 6, and "01/02/2024" keeps a four-digit year. Length is measured on the
    ''' untrimmed text.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""

        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        Else
            ' Any other length is converted with CDate, reformatted with GlobalDatedFromat and
            ' converted again. Day and month come back unpadded, so the 5th of March gives "5/3/"
            ' followed by the year.
            Dim d1 = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = d1.Day
            mm1 = d1.Month
            yy1 = d1.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = DateTime.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        End If

    End Sub
    ''' <summary>
    ''' Same slicing rules as setDateTime1, applied to the second date box and writing dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""

        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)

        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim d2 = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = d2.Day
            mm2 = d2.Month
            yy2 = d2.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = DateTime.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)

        End If

    End Sub
    ''' <summary>
    ''' A box passes if validateNewDateFormat or IsDate accepts its text with slashes removed. A
    ''' blank box passes but clears its flag.
    ''' </summary>
    Function validInput() As Boolean
        Dim myValid As New isValidDate
        validInput = True

        boolDate1 = True
        boolDate2 = True

        If MaskedTextBox1.Text.Trim <> "" And myValid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then

            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then

            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If

        If MaskedTextBox2.Text.Trim <> "" And myValid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then

            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then

            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False


        End If
    End Function

    ''' <summary>
    ''' Checks the box as soon as focus leaves it, using the same tests as validInput. An invalid
    ''' entry is cleared, so a later print treats the box as blank.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox1.Validated
        Dim myValid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And myValid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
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
    ''' Same check for the second box; here focus moves before the text is cleared, and the end
    ''' result is the same blank box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As EventArgs) Handles MaskedTextBox2.Validated
        Dim myValid As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And myValid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub

    Private Sub txtDocRefFrom_TextChanged(sender As Object, e As EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub

    Private Sub txtSupp_CodeFrom_TextChanged(sender As Object, e As EventArgs) Handles txtSupp_CodeFrom.TextChanged

    End Sub
End Class
