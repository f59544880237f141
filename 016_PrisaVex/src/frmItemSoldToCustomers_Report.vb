' Builds and prints a report of items sold to customers, combining sales document lines with
' point-of-sale bill lines. The print button first validates the two date boxes, which sets
' boolDate1 and boolDate2. It then converts the dates that are present into dDateF1 and dDateF2
' and runs the two-statement SQL from getSql, passing every filter as a parameter. The two result
' sets are merged into one table and company details are added. A Crystal report chosen by layout
' and language is bound to that data and shown in a viewer form, while double-click lookups fill
' the item, customer and location boxes that feed the filters.
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient

Public Class frmItemSoldToCustomers_Report

    ''' <summary>
    ''' Day, month and year pieces of the first date box, joined into sDate1 before parsing; only
    ''' setDateTime1 writes them.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1 As String
    ''' <summary>
    ''' Same pieces for the second date box, written only by setDateTime2.
    ''' </summary>
    Dim dd2, mm2, yy2, sDate2 As String
    Dim dDateF1, dDateF2 As Date
    ''' <summary>
    ''' Set by validInput: True when the first box holds an accepted date, False when it is blank,
    ''' so blank means no lower date bound.
    ''' </summary>
    Private boolDate1 As Boolean = False
    Private boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used by every Date.Parse in this form, so the dd/mm/yy strings built here are read
    ''' the same way whatever the machine's regional settings are.
    ''' </summary>
    Dim Format1 As CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub frmItemSoldToCustomers_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both boxes start at today, so printing without edits reports a single day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        ' An empty SelectedValue in this combo later leaves the branch clause out of the query.
        load_branches(cmb_branch, True)
        ' The selected entry's text is passed to the report as qty_format.
        cmb_qty.SelectedIndex = 1
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns two SELECT statements separated by semicolons, so one command yields two result
    ''' sets: document lines from SO_IN_DETAIL/SO_IN_HEADER, then bill lines from
    ''' Transactions/Bill_Mast. Both produce the same column names (QTY, COST, PRICE, names,
    ''' DOC_DATE) so btnPrint can merge them into one table.
    ''' </summary>
    Public Function getSql() As String
        ' Turns empty-string parameters into NULL, so each isnull(@p, column) test below compares
        ' the column with itself and that filter drops out.
        Dim sql As String = "if @datef = '' set @datef  = null ;if @datet='' set @datet=null;if @fromitem='' set @fromitem=null;if @toitem='' set @toitem=null;if @custfrom='' set @custfrom=null;if @loc='' set @loc=null;"
        ' QTY is quantity times unit factor, e.g. 3 packs with factor 12 gives 36; COST is unit
        ' cost times raw quantity; PRICE is the line total less VAT, with missing VAT counted as
        ' 0, e.g. 115 − 15 = 100.
        sql += "SELECT   SO_IN_DETAIL.line_type,  SO_IN_HEADER.DOC_REF, SO_IN_DETAIL.ITEM_CODE, SO_IN_DETAIL.LOCN_CODE, SO_IN_DETAIL.ITEM_CODE AS ITEM, SO_IN_HEADER.CUST_CODE AS CUST_SUPP,  " & _
                      "                      (SO_IN_DETAIL.ITEM_QTY *SO_IN_DETAIL.ITEM_factor ) AS QTY, (SO_IN_DETAIL.ITEM_COST * SO_IN_DETAIL.item_qty) AS COST, (SO_IN_DETAIL.loc_tot_amt-isnull(SO_IN_DETAIL.vat_amt ,0))AS PRICE, SO_IN_HEADER.CUST_CODE AS CODE, " & _
                      "                      SO_IN_HEADER.DOC_TYPE, SC_MAST.NAME, SC_LOC.Name AS LOCN_NAME, cust_master.NAME AS CUST_NAME, SC_LOC.Code AS SC_LOCN_CODE, " & _
                      "                      SO_IN_HEADER.DOC_DATE FROM         SO_IN_DETAIL INNER JOIN " & _
                      "                      SO_IN_HEADER ON SO_IN_DETAIL.DOC_REF = SO_IN_HEADER.DOC_REF INNER JOIN " & _
                      "                      SC_MAST ON SO_IN_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN " & _
                      "                      SC_LOC ON SO_IN_DETAIL.LOCN_CODE = SC_LOC.Code INNER JOIN " & _
                      "                      cust_master ON SO_IN_HEADER.CUST_CODE = cust_master.CODE      "

        ' Ticking sales returns widens the accepted document types from three codes to eight; the
        ' line-type filter below widens the same way from 'S' to 'S' and 'R'.
        If chkSalesReturn.Checked Then

            sql += " WHERE       SO_IN_HEADER.DOC_TYPE in ('SR','IN','PC','PN','CM','CR','CN','DN')   "
        Else
            sql += " WHERE       SO_IN_HEADER.DOC_TYPE in ('IN','PC','CM')   "
        End If

        ' Each filter uses isnull(@p, column): a NULL parameter makes the test match the row's own
        ' value, while an entered value narrows it. Dates and item codes use BETWEEN, so both
        ' bounds are inclusive.
        sql += " and SO_IN_HEADER.CUST_CODE = isnull(@custfrom,SO_IN_HEADER.CUST_CODE) and (SO_IN_HEADER.DOC_DATE between isnull(@datef,SO_IN_HEADER.DOC_DATE) and isnull(@datet,SO_IN_HEADER.DOC_DATE)) and (SO_IN_DETAIL.ITEM_CODE between isnull(@fromitem,SO_IN_DETAIL.ITEM_CODE) and isnull(@toitem,SO_IN_DETAIL.ITEM_CODE)) and (SC_LOC.Code =isnull(@loc,SC_LOC.Code))"
        ' Lines with no line_type are treated as 'S'.
        If chkSalesReturn.Checked Then
            sql += " and isnull(SO_IN_DETAIL.line_type,'S') in ('S','R')"
        Else
            sql += " and isnull(SO_IN_DETAIL.line_type,'S') in ('S')"
        End If


        ' Get_Doc_status only reads radio buttons, so both calls agree; an empty result adds no
        ' status condition.
        If Get_Doc_status() <> "" Then
            sql += " and  (SO_IN_HEADER.status in ('" & Get_Doc_status() & "'))"
        End If
        ' btnPrint always declares @branch_code, so the text refers to it only when a branch is
        ' chosen.
        If cmb_branch.SelectedValue <> "" Then sql += " and  SO_IN_HEADER.branch_code=@branch_code "
        ' Ends the first statement so the bill query becomes a second result set.
        sql += "; "

        ' Bills carry no document reference, so every row gets line_type 'S', CODE '00001' and
        ' DOC_TYPE 'PBILL'. The location comes through the bill's shift and POS terminal rather
        ' than from the line itself.
        sql += "SELECT     'S' as line_type,  Transactions.Item_Code ,sc_loc.code as LOCN_Code,Transactions.item_code as ITEM, Bill_Mast.Cust_Id as CUST_SUPP,(Transactions.QTY *Transactions.factor) as QTY ,(Transactions.COST *Transactions.qty) as COST, (Transactions.net_Price-Transactions.vat_amt) as PRICE,'00001' as CODE,'PBILL' as DOC_TYPE,SC_MAST.NAME ,SC_LOC.Name as LOCN_NAME,cust_master.NAME as Cust_Name ,sc_loc.code as SC_LOCN_CODE,Bill_Mast.sales_date as DOC_DATE  FROM            posmaster INNER JOIN                           Shift_Master ON posmaster.Pos_id = Shift_Master.pos_id INNER JOIN                          SC_LOC ON posmaster.Locid = SC_LOC.Code INNER JOIN                          Bill_Mast INNER JOIN                          Transactions ON Bill_Mast.Bill_no = Transactions.bill_no INNER JOIN                          SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN                          cust_master ON Bill_Mast.Cust_Id = cust_master.CODE ON Shift_Master.Shiftid = Bill_Mast.Shift_Id  "
        sql += " where Bill_Mast.Cust_Id = isnull(@custfrom,Bill_Mast.Cust_Id) and (Bill_Mast.sales_date between isnull(@datef,Bill_Mast.sales_date) and isnull(@datet,Bill_Mast.sales_date)) and (Transactions.item_code between isnull(@fromitem,Transactions.item_code) and isnull(@toitem,Transactions.item_code)) and (sc_loc.code =isnull(@loc,sc_loc.code)) "
        ' A bill with no billType counts as 'IN'; with returns ticked, three bill types qualify
        ' instead of one.
        If chkSalesReturn.Checked Then
            sql += " and  isnull(Bill_Mast.billType,'IN') in ('SR','IN','CN')"
        Else
            sql += " and  isnull(Bill_Mast.billType,'IN') in ('IN')"
        End If
        If cmb_branch.SelectedValue <> "" Then sql += " and  Bill_Mast.branch_code=@branch_code "

        Return sql
    End Function
    ''' <summary>
    ''' Runs the whole print flow: validate, convert dates, query, merge, attach company data,
    ''' choose and fill the report, then show the viewer. Any exception, including one rethrown from
    ''' the report block, ends in the message box at the bottom.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            ' validInput must run first because it resets and sets boolDate1/boolDate2, which
            ' every later step reads.
            If validInput() = False Then
                Exit Sub
            End If

            ' validInput sets the flags, so setDateTime runs only for dates that are present.
            ' Those values feed both the query and the report header.
            If boolDate1 = True Then
                setDateTime1()
            End If

            If boolDate2 = True Then
                setDateTime2()
            End If

            ' The connection lives only for the query; if it cannot be opened the method returns
            ' without any message.
            Using conx = GetConnection(60)
                If conx Is Nothing OrElse conx.State <> ConnectionState.Open Then Exit Sub

                Dim sSQL As String = getSql()

                Using cmd As New SqlCommand(sSQL, conx)
                    cmd.CommandType = CommandType.Text
                    ' Zero means no timeout, so a wide date range can run as long as it needs.
                    cmd.CommandTimeout = 0

                    ' Blank or whitespace boxes send DBNull, which the SQL turns into no filter
                    ' for that field.
                    Dim custFromValue As Object = If(Not String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), CType(txtCust_CodeFrom.Text, Object), DBNull.Value)
                    Dim datefValue As Object = DBNull.Value
                    ' The query bounds are dDateF1 and dDateF2, the dates the report header shows.
                    If boolDate1 Then datefValue = dDateF1

                    Dim datetValue As Object = DBNull.Value
                    If boolDate2 Then datetValue = dDateF2

                    Dim fromItemValue As Object = If(Not String.IsNullOrWhiteSpace(txtItemFrom.Text), CType(txtItemFrom.Text, Object), DBNull.Value)
                    Dim toItemValue As Object = If(Not String.IsNullOrWhiteSpace(txtItemTo.Text), CType(txtItemTo.Text, Object), DBNull.Value)
                    Dim locFilterValue As Object = If(Not String.IsNullOrWhiteSpace(txtLocnFrom.Text), CType(txtLocnFrom.Text, Object), DBNull.Value)

                    Dim branchValue As Object = DBNull.Value
                    ' A branch value is passed only when a non-empty branch is selected, matching
                    ' getSql, which leaves the branch clause out otherwise.
                    If cmb_branch IsNot Nothing AndAlso cmb_branch.SelectedValue IsNot Nothing AndAlso cmb_branch.SelectedValue.ToString <> "" Then branchValue = cmb_branch.SelectedValue.ToString

                    ' getSql's prefix and filters refer to every parameter but @branch_code
                    ' unconditionally, so all of them are always declared.
                    cmd.Parameters.Add("@custfrom", SqlDbType.VarChar, 20).Value = custFromValue
                    cmd.Parameters.Add("@datef", SqlDbType.DateTime).Value = datefValue
                    cmd.Parameters.Add("@datet", SqlDbType.DateTime).Value = datetValue
                    cmd.Parameters.Add("@fromitem", SqlDbType.VarChar, 50).Value = fromItemValue
                    cmd.Parameters.Add("@toitem", SqlDbType.VarChar, 50).Value = toItemValue
                    cmd.Parameters.Add("@loc", SqlDbType.VarChar, 10).Value = locFilterValue
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 10).Value = branchValue

                    Dim ds As New DataSet()

                    Using da As New SqlDataAdapter(cmd)
                        ' With two result sets, Fill names the tables item_sales_summary and
                        ' item_sales_summary1.
                        da.Fill(ds, "item_sales_summary")
                    End Using

                    ' Bill rows are merged into the document rows. MissingSchemaAction.Add adds
                    ' any column found only in the second table, and columns it lacks, such as
                    ' DOC_REF, stay empty on bill rows. A merge error is reported, but printing
                    ' continues with whatever the first table holds.
                    If ds.Tables.Count > 1 Then
                        Try
                            ds.Tables(0).Merge(ds.Tables(1), False, MissingSchemaAction.Add)
                        Catch ex As Exception
                            MsgBox("btnPrint_Click Merge: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        End Try
                    End If

                    ' Company details go into the same DataSet under the company_master table name
                    ' for use by the report.
                    Using cmdCompany As New SqlCommand("SELECT * FROM company_master", conx)
                        cmdCompany.CommandTimeout = 0
                        Using daCompany As New SqlDataAdapter(cmdCompany)
                            daCompany.Fill(ds, "company_master")
                        End Using
                    End Using

                    ' Declared outside the Try so the Catch can close and dispose it on failure;
                    ' on success the viewer form keeps it.
                    Dim rpt As ReportDocument = Nothing
                    Try
                        Dim rptPath As String = Nothing

                        ' Picks a summary or detailed layout, each with an _en file for language
                        ' id 1 and an _ar file otherwise. A file in Report_Path is loaded by temp
                        ' copy when it exists; otherwise the named report class is created
                        ' instead.
                        If rd_summary.Checked Then
                            If default_language_master_id <> 1 Then
                                rptPath = mycon.con().Report_Path & "\ItemsSoldsummary_ar.rpt"
                                If File.Exists(rptPath) Then
                                    rpt = New ReportDocument
                                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                                Else
                                    rpt = New ItemsSoldsummary_en
                                End If
                            Else
                                rptPath = mycon.con().Report_Path & "\ItemsSoldsummary_en.rpt"
                                If File.Exists(rptPath) Then
                                    rpt = New ReportDocument
                                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                                Else
                                    rpt = New ItemsSoldsummary_en
                                End If
                            End If
                        Else
                            If default_language_master_id <> 1 Then
                                rptPath = mycon.con().Report_Path & "\ItemsSoledToCustomers_ar.rpt"
                                If File.Exists(rptPath) Then
                                    rpt = New ReportDocument
                                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                                Else
                                    rpt = New ItemsSoledToCustomers_ar
                                End If
                            Else
                                rptPath = mycon.con().Report_Path & "\ItemsSoledToCustomers_en.rpt"
                                If File.Exists(rptPath) Then
                                    rpt = New ReportDocument
                                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                                Else
                                    rpt = New ItemsSoledToCustomers_en
                                End If
                            End If
                        End If

                        ' The whole DataSet is bound, so the report's tables are matched by the
                        ' names item_sales_summary and company_master.
                        rpt.SetDataSource(ds)

                        ' Parameters 0 and 1 are the from and to dates by position; a missing date
                        ' is shown as a single space.
                        If boolDate1 Then
                            rpt.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                        Else
                            rpt.SetParameterValue(0, " ")
                        End If

                        If boolDate2 Then
                            rpt.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                        Else
                            rpt.SetParameterValue(1, " ")
                        End If

                        rpt.SetParameterValue("curr", Default_Currency_Decimal)
                        ' Quantity format text from cmb_qty, with 2 passed to mycon.IsNull as the
                        ' fallback.
                        rpt.SetParameterValue("qty_format", mycon.IsNull(cmb_qty.Text, 2))

                        ' cust_group is set only when the loaded report declares it, matched
                        ' case-insensitively, so layouts without that parameter are left
                        ' untouched.
                        Dim nCustGroup As Integer = If(rd_customer_group IsNot Nothing AndAlso rd_customer_group.Checked, 1, 0)
                        If rpt.ParameterFields.Cast(Of CrystalDecisions.Shared.ParameterField)().Any(Function(p) String.Equals(p.Name, "cust_group", StringComparison.OrdinalIgnoreCase)) Then rpt.SetParameterValue("cust_group", nCustGroup)

                        ' The viewer is shown modeless and holds the report; this form does not
                        ' close it.
                        Dim _frmPRR As New frmReports_Viewer
                        _frmPRR.CrystalReportViewer1.ReportSource = rpt
                        _frmPRR.Show()
                    Catch
                        If rpt IsNot Nothing Then
                            Try : rpt.Close() : Catch : End Try
                            Try : rpt.Dispose() : Catch : End Try
                        End If
                        Throw
                    End Try
                End Using
            End Using
        Catch ex As Exception
            MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the item lookup and copies the chosen row's code into the lower item bound; cancelling
    ''' leaves the box unchanged.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemFrom.DoubleClick
        Dim _frmGFCI As New Items_HelpBarcode(True, Nothing, False)
        _frmGFCI.Find_Item_Master = True
        _frmGFCI.Default_Price_List_code = Default_Price_List_code
        _frmGFCI.BringToFront()
        _frmGFCI.TXTFIND.Focus()
        Dim Selected_Row As DataGridViewRow

        If _frmGFCI.ShowDialog = Windows.Forms.DialogResult.OK Then
            Selected_Row = _frmGFCI.DataGridView1.CurrentRow

            txtItemFrom.Text = mycon.IsNull(Selected_Row.Cells("code").Value, "")

        End If
    End Sub
    ''' <summary>
    ''' Maps the status radio buttons to one status letter for the SQL IN clause. If none is
    ''' checked, the function ends without Return and yields Nothing, which VB compares equal to an
    ''' empty string, so no status filter is applied.
    ''' </summary>
    Public Function Get_Doc_status() As String
        If rd_all.Checked = True Then Return ""
        If rd_open.Checked = True Then Return "O"
        If rd_post.Checked = True Then Return "P"
        If rd_deleted.Checked = True Then Return "D"

    End Function
    ''' <summary>
    ''' Same lookup as for the lower bound, filling the upper item bound instead.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemTo.DoubleClick
        Dim _frmGFCI As New Items_HelpBarcode(True, Nothing, False)
        _frmGFCI.Find_Item_Master = True
        _frmGFCI.Default_Price_List_code = Default_Price_List_code
        _frmGFCI.BringToFront()
        _frmGFCI.TXTFIND.Focus()
        Dim Selected_Row As DataGridViewRow

        If _frmGFCI.ShowDialog = Windows.Forms.DialogResult.OK Then
            Selected_Row = _frmGFCI.DataGridView1.CurrentRow

            txtItemTo.Text = mycon.IsNull(Selected_Row.Cells("code").Value, "")

        End If
    End Sub

    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick

        Dim _Cus_List_Help As New Cus_List_Help
        If _Cus_List_Help.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtCust_CodeFrom.Text = _Cus_List_Help.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = _Cus_List_Help.Selected_Customer.Cells("Name").Value
        End If
    End Sub

    Private Sub txtLocnFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLocnFrom.DoubleClick

        Dim _frmPRR_help As New frmPurchaseReturnReport_help
        _frmPRR_help.Text = "Locations"
        _frmPRR_help.dataField = "L"
        _frmPRR_help.Table_Name = "SC_Loc"

        Dim dr As New DialogResult
        dr = _frmPRR_help.ShowDialog(Me)
        On Error Resume Next
        If _frmPRR_help.DataGridView1.RowCount > 0 And dr = Windows.Forms.DialogResult.OK Then

            txtLocnFrom.Text = _frmPRR_help.DataGridView1.CurrentRow.Cells(0).Value
            txtLocnDesc_From.Text = _frmPRR_help.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf _frmPRR_help.DataGridView1.RowCount > 0 And dr = Windows.Forms.DialogResult.Yes Then
            txtLocnFrom.Text = supp_code
            txtLocnDesc_From.Text = supp_name
        End If
    End Sub
    ''' <summary>
    ''' Splits the first date box into day, month and year by text length and slash position,
    ''' rebuilds it as dd/mm/yy or dd/mm/yyyy, and parses it with Format1 into dDateF1. It is called
    ''' only when boolDate1 is True.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        ' Six characters without separators, e.g. 150324 gives dd 15, mm 03 and yy 24, making the
        ' string 15/03/24.
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And (MaskedTextBox1.Text.IndexOf("/") < 0) Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And (MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And (MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim date1 As Date = Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = date1.Day
            mm1 = date1.Month
            yy1 = date1.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of setDateTime1 for the second box, writing dd2, mm2, yy2, sDate2 and dDateF2; it is
    ''' called only when boolDate2 is True.
    ''' </summary>
    Private Sub setDateTime2()

        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And (MaskedTextBox2.Text.IndexOf("/") < 0) Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And (MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And (MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim date2 As Date = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = date2.Day
            mm2 = date2.Month
            yy2 = date2.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Checks both date boxes and sets the flags btnPrint relies on. A box passes if
    ''' validateNewDateFormat or IsDate accepts it with slashes removed, and a blank box passes but
    ''' clears its flag, meaning no bound. Both flags start True on every call, so results from an
    ''' earlier print do not carry over.
    ''' </summary>
    Function validInput() As Boolean

        Dim validDate As New isValidDate
        Dim isValid As Boolean = True
        boolDate1 = True
        boolDate2 = True
        ' Validation
        If MaskedTextBox1.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", ""))) Then
            isValid = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And (IsDate(MaskedTextBox1.Text.Replace("/", ""))) Then
            isValid = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            isValid = False
            ' Exit Function returns the default False and skips the second box.
            Exit Function
        End If
        If MaskedTextBox2.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", ""))) Then
            isValid = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And (IsDate(MaskedTextBox2.Text.Replace("/", ""))) Then
            isValid = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            isValid = False
        End If
        Return isValid

    End Function

    ''' <summary>
    ''' Checks the first box when focus leaves it. Non-empty text that neither check accepts is
    ''' cleared, so a later print treats that bound as absent instead of failing.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim validDate As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And (IsDate(MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same check for the second box, clearing rejected text.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim validDate As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And (validDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And (IsDate(MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub
End Class
