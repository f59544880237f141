' Builds the item-purchased-from-suppliers report from filters the user enters: a location, a
' supplier, an item and a date range. The print button runs the rpt_item_purchase_summary stored
' procedure and reads COMPANY_MASTER into one DataSet. It then loads a Crystal report in English
' or Arabic, binds both tables and the date and currency parameters to it, and opens it in
' frmReports_Viewer. Double-clicking the supplier or item box opens a lookup dialog that fills the
' code and name boxes, and each date box is checked when the user leaves it.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class frmItem_Purchased_From_Suppliers

    Private dd1 As String
    Private mm1 As String
    Private yy1 As String
    Private sDate1 As String

    Private dd2 As String
    Private mm2 As String
    Private yy2 As String
    Private sDate2 As String
    Private dDateF1 As Date
    Private dDateF2 As Date
    Private boolDate1 As Boolean = False
    Private boolDate2 As Boolean = False
    Private Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    ''' <summary>
    ''' Both date boxes start at today's date in GlobalDatedFromat, so printing without edits
    ''' reports a single day.
    ''' </summary>
    Private Sub frmItem_Purchased_From_Suppliers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        load_Inventory(cmb_loc, "", True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim report_name As String = "rpt_item_purchase_summary"

            Dim cmd As New SqlCommand(report_name, GetConnection(60))
            cmd.CommandType = CommandType.StoredProcedure
            With cmd
                ' A parameter is added only when its filter has a value; an omitted one works only
                ' if the procedure declares a default for it.
                If cmb_loc.SelectedValue <> "" Then
                    .Parameters.AddWithValue("@locn_code", cmb_loc.SelectedValue)
                End If

                If txtSupp_CodeFrom.Text <> "" Then
                    .Parameters.AddWithValue("@supp_code", txtSupp_CodeFrom.Text)
                End If

                If txt_item_code.Text <> "" Then
                    .Parameters.AddWithValue("@item_code", txt_item_code.Text)
                End If

                ' The entered date is parsed with CDate and sent back as text in
                ' GlobalDatedFromat; a box that does not parse sends no date filter at all instead
                ' of raising an error.
                If IsDate(MaskedTextBox1.Text) Then
                    .Parameters.AddWithValue("@fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                End If

                If IsDate(MaskedTextBox2.Text) Then
                    .Parameters.AddWithValue("@todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                End If

            End With

            Dim sqlda As New SqlDataAdapter(cmd)
            Dim ds As New DataSet
            ' The DataSet table names filled here must match the names passed to Database.Tables
            ' below, or SetDataSource will not find its source table.
            sqlda.Fill(ds, "rpt_item_purchase_summary")
            cmd = New SqlCommand("select * from COMPANY_MASTER", GetConnection(60))
            sqlda = New SqlDataAdapter(cmd)
            sqlda.Fill(ds, "COMPANY_MASTER")
            cmd.Connection.Dispose()
            cmd.Dispose()

            Dim F As New frmReports_Viewer
            Dim objRpt As New ReportDocument

            Dim path As String = ""
            ' Both branches of this test choose the same file names, so the state of
            ' rd_summary_item does not change which layout is loaded.
            If rd_summary_item.Checked = True Then
                ' A language id of 1 selects the _ar layout and any other id selects _en. A .rpt
                ' file found in Report_Path takes precedence over the report class built into the
                ' program, and OpenReportByTempCopy works on a temporary copy of that file.
                If Not default_language_master_id = 1 Then
                    path = mycon.con().Report_Path & "\rpt_item_purchase_summary_en.rpt"
                    If Not File.Exists(path) Then
                        objRpt = New rpt_item_purchase_summary_en
                    Else
                        objRpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    path = mycon.con().Report_Path & "\rpt_item_purchase_summary_ar.rpt"
                    If Not File.Exists(path) Then
                        objRpt = New rpt_item_purchase_summary_ar
                    Else
                        objRpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            Else
                If Not default_language_master_id = 1 Then
                    path = mycon.con().Report_Path & "\rpt_item_purchase_summary_en.rpt"
                    If Not File.Exists(path) Then
                        objRpt = New rpt_item_purchase_summary_en
                    Else
                        objRpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    path = mycon.con().Report_Path & "\rpt_item_purchase_summary_ar.rpt"
                    If Not File.Exists(path) Then
                        objRpt = New rpt_item_purchase_summary_ar
                    Else
                        objRpt.Load(path, OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            End If


            objRpt.Database.Tables("rpt_item_purchase_summary").SetDataSource(ds.Tables("rpt_item_purchase_summary"))
            objRpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))


            ' The report parameters get the same formatted text that went to the query, or an
            ' empty string when the box does not parse, so each parameter always has a value.
            If IsDate(MaskedTextBox1.Text) Then
                objRpt.SetParameterValue("fromdate", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                objRpt.SetParameterValue("fromdate", "")
            End If
            ' The curr parameter is always set from Default_Currency_Decimal, whatever filters
            ' were entered.
            objRpt.SetParameterValue("curr", Default_Currency_Decimal)
            If IsDate(MaskedTextBox2.Text) Then
                objRpt.SetParameterValue("todate", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                objRpt.SetParameterValue("todate", "")
            End If

            ' The viewer is opened modeless, so this form stays open and can print again with
            ' other filters.
            F.CrystalReportViewer1.ReportSource = objRpt
            F.Show()
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' When the item lookup closes with OK, the code and name columns of its current row are copied
    ''' into the item boxes, with mycon.IsNull supplying "" as the fallback value.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        Dim frmObj As New Items_HelpBarcode(True, Nothing, False)
        frmObj.Find_Item_Master = True
        frmObj.Default_Price_List_code = Default_Price_List_code
        frmObj.BringToFront()
        frmObj.TXTFIND.Focus()
        If frmObj.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txt_item_code.Text = mycon.IsNull(frmObj.DataGridView1.CurrentRow.Cells("code").Value, "")
            txt_item_name.Text = mycon.IsNull(frmObj.DataGridView1.CurrentRow.Cells("name").Value, "")
        End If
    End Sub

    ''' <summary>
    ''' OK copies the first two cells of the lookup's current row into the supplier code and
    ''' description. Yes instead takes the supp_code and supp_name variables, and only when the grid
    ''' has rows.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtSupp_CodeFrom.DoubleClick
        Dim drwResult As System.Windows.Forms.DialogResult
        Dim frm As New frmPurchaseReturnReport_help
        frm.Text = "Item Purchased From Suppliers Report"
        frm.dataField = "S"
        frm.Table_Name = "SupplierParty"
        drwResult = frm.ShowDialog(Me)
        ' From here on, any runtime error skips its line. For example, if no row is current, the
        ' assignments fail silently and the boxes keep their old text.
        On Error Resume Next
        ' The test uses And rather than AndAlso, so the row count and the dialog result are both
        ' evaluated every time.
        If frm.DataGridView1.RowCount > 0 And drwResult = DialogResult.OK Then
            txtSupp_CodeFrom.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCFrom.Text = frm.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf frm.DataGridView1.RowCount > 0 And drwResult = DialogResult.Yes Then
            txtSupp_CodeFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when a non-blank box fails both date checks; a blank box is allowed but
    ''' sets its boolDate flag to False. Slashes are stripped before checking, so a ten-character
    ''' dd/mm/yyyy entry reaches the checks as eight digits.
    ''' </summary>
    Function validInput() As Boolean
        Dim validdate As New isValidDate
        validInput = True
        ' Both flags are reset to True first, so they reflect only the current contents of the
        ' boxes.
        boolDate1 = True
        boolDate2 = True

        If MaskedTextBox1.Text.Trim <> "" And validdate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True

        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            ' Stops at the first bad date, leaving focus on box 1; the second box is not checked
            ' and boolDate2 keeps the True set above.
            Exit Function
        End If

        If MaskedTextBox2.Text.Trim <> "" And validdate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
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
        Exit Function
    End Function

    ''' <summary>
    ''' Leaving the box blank is accepted silently. A non-blank entry that fails both checks gets a
    ''' message, is cleared and takes focus back.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim validdate As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And validdate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) Then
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
    ''' Works the same way as the first box's handler, except that focus is set before the text is
    ''' cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim validdate As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And validdate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) Then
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
End Class
