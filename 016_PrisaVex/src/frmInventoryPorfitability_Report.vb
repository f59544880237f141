' Builds and shows an inventory profitability report from a filter form with item, location and
' date ranges. On Print, validInput checks the two date boxes, setDateTime1/setDateTime2 turn the
' entered dates into Date values, and Get_Query builds a two-statement SQL batch. The batch
' returns stock transactions and point-of-sale lines, which are merged into one table and passed
' with company details to a Crystal Reports document. The cost radio buttons decide which cost
' column both statements read, and the double-click handlers fill the range boxes from lookup
' dialogs.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO

Public Class frmInventoryPorfitability_Report

    ''' <summary>
    ''' Working pieces of the first date box (day, month and year text plus the rebuilt string),
    ''' filled by setDateTime1; the "2" fields below do the same for the second box.
    ''' </summary>
    Dim dd1 As String
    Dim mm1 As String
    Dim yy1 As String
    Dim sDate1 As String
    Dim dd2 As String
    Dim mm2 As String
    Dim yy2 As String
    Dim sDate2 As String
    ''' <summary>
    ''' Parsed from/to dates, used only for the report's two date parameters, not for the SQL
    ''' filter.
    ''' </summary>
    Dim dDateF1 As Date
    Dim dDateF2 As Date
    ''' <summary>
    ''' Set by validInput: False means that date box is empty, so setDateTime1/2 is skipped for it.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used by Date.Parse when rebuilding the entered dates.
    ''' </summary>
    Dim Format1 As Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture


    ''' <summary>
    ''' Both dates start empty, which means no date limit unless the user types one.
    ''' </summary>
    Private Sub frmInventoryPorfitability_Report_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Picks the cost expression for the stock-transaction SELECT: average cost, standard cost or
    ''' the cost stored on the transaction, with isnull turning a missing cost into 0. If none of
    ''' the three options is checked, the function returns Nothing.
    ''' </summary>
    Function get_in_cost_column() As String
        If rd_avg.Checked Then
            get_in_cost_column = "isnull(sc_mast.avg_cost,0) as COST"
        ElseIf rd_buy.Checked Then
            get_in_cost_column = "isnull(sc_mast.stnd_cost,0) as COST"
        ElseIf rd_trans.Checked Then
            get_in_cost_column = "isnull(SC_TRAN.COST,0) as COST"
        Else

        End If
    End Function

    ''' <summary>
    ''' Same choice as get_in_cost_column, but the per-transaction option reads the cost from the
    ''' point-of-sale Transactions table used by the second SELECT.
    ''' </summary>
    Function get_out_cost_column() As String
        If rd_avg.Checked Then
            get_out_cost_column = "isnull(sc_mast.avg_cost,0) as COST"
        ElseIf rd_buy.Checked Then
            get_out_cost_column = "isnull(sc_mast.stnd_cost,0) as COST"
        ElseIf rd_trans.Checked Then
            get_out_cost_column = "isnull(Transactions.COST,0) as COST"
        Else

        End If
    End Function


    ''' <summary>
    ''' Both SELECTs use the same six parameters, so one set of values filters both result sets.
    ''' </summary>
    Function Get_Query() As String

        Dim CostColumn As String = get_in_cost_column()
        Dim CostColumn_OUT As String = get_out_cost_column()

        ' Empty parameter strings become null so that each isnull(@param, column) below falls back
        ' to the row's own value. For example, with no "from" location the lower bound equals
        ' LOCN_CODE itself, so that side of the BETWEEN never excludes a row.
        Dim SQLSTR As String = "if @LOC_from = '' set @LOC_from  = null;if @LOC_To = '' set @LOC_To  = null;if @Item_from ='' set @Item_from  = null;if @Item_to = '' set @Item_to = null;if @datefrom  = '' set @datefrom  = null;if @dateTo  = '' set @dateTo = null;"


        ' Inner joins keep only transactions whose customer/supplier, item and location all exist
        ' in their master tables.
        SQLSTR &= "SELECT        SC_MAST.code AS Item_code, SC_LOC.Code AS Loc_Code, SC_TRAN.ITEM, SC_TRAN.QTY, " & CostColumn & ", SC_TRAN.DOC_DATE, SC_TRAN.PRICE, SC_TRAN.DOC_TYPE, SC_TRAN.LOCN_CODE, " &
                          "                          Cust_master.NAME AS Cust_Name, Cust_master.CODE, SC_MAST.NAME, SC_LOC.Name AS Loc_Name " &
                          "FROM            dbo.cust_master AS Cust_master INNER JOIN " &
                          "                         dbo.SC_TRAN AS SC_TRAN ON Cust_master.CODE = SC_TRAN.CUS_SUPP INNER JOIN " &
                          "                         dbo.SC_MAST AS SC_MAST ON SC_TRAN.ITEM = SC_MAST.code INNER JOIN " &
                          "                         dbo.SC_LOC AS SC_LOC ON SC_TRAN.LOCN_CODE = SC_LOC.Code"

        ' Only these document types are reported. Date strings are converted to datetime on the
        ' server, so their format must be one SQL Server can read.
        SQLSTR &= " WHERE SC_TRAN.DOC_TYPE iN ('SR','IN','PC','PN','CM','RCM')" &
                  " and item between   isnull(@Item_from,item) and isnull(@Item_to,item)" &
                  " and doc_date  between   isnull(convert(datetime,@datefrom),doc_date) and isnull(convert(datetime,@dateTo),doc_date)" &
                  " and LOCN_CODE   between   isnull(@LOC_from,LOCN_CODE) and isnull(@LOC_To,LOCN_CODE) ;  "

        ' First point-of-sale column block: SA lines keep their quantity and SR lines are negated,
        ' so returns reduce the totals. Any other tran_type gives a null QTY. PRICE is the net
        ' line price divided by the quantity, giving a unit price.
        SQLSTR &= "SELECT        dbo.SC_LOC.Code AS LOCN_CODE, dbo.SC_LOC.Code AS Loc_Code, dbo.SC_LOC.Name AS Loc_Name, dbo.Bill_Mast.sales_date AS DOC_DATE, dbo.Transactions.bill_no, " &
                            "                             (SELECT        CASE WHEN tran_type = 'SA' THEN qty WHEN tran_type = 'SR' THEN Qty * - 1 END AS Expr1) AS QTY, dbo.Transactions.Net_Price / dbo.Transactions.Qty AS PRICE," & CostColumn_OUT & ", " &
                            "                          dbo.Transactions.Unit_Name AS name, dbo.Transactions.Tran_Type AS doc_type, dbo.Transactions.Barcode, dbo.SC_BAR_CODE.item_code, dbo.SC_BAR_CODE.item_code AS item " &
                            "FROM            dbo.Transactions INNER JOIN " &
                            "                         dbo.Bill_Mast ON dbo.Transactions.bill_no = dbo.Bill_Mast.Bill_no INNER JOIN " &
                            "                         dbo.SC_BAR_CODE ON dbo.Transactions.Barcode = dbo.SC_BAR_CODE.Bar_code INNER JOIN " &
                            "                         dbo.SC_MAST ON dbo.SC_BAR_CODE.item_code = dbo.SC_MAST.code INNER JOIN " &
                            "                         dbo.SC_LOC ON dbo.Bill_Mast.loc_code = dbo.SC_LOC.Code   "
        ' Bills marked cancelled 'Y' are excluded, and a null flag counts as not cancelled. Items
        ' are matched through the barcode's item code, and location and date are taken from the
        ' bill header.
        SQLSTR &= " WHERE isnull(cancled,'N') <> 'Y' and SC_BAR_CODE.item_code between   isnull(@Item_from,SC_BAR_CODE.item_code) and isnull(@Item_to,SC_BAR_CODE.item_code)" &
                      " and Bill_Mast.sales_date  between   isnull(convert(datetime,@datefrom),Bill_Mast.sales_date) and isnull(convert(datetime,@dateTo),Bill_Mast.sales_date)" &
                      " and Bill_Mast.loc_code   between   isnull(@LOC_from,Bill_Mast.loc_code) and isnull(@LOC_To,Bill_Mast.loc_code) ;  "

        Return SQLSTR

    End Function

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click

        Try
            ' validInput must run first because it resets boolDate1/boolDate2, which decide
            ' whether the date parsers run.
            If validInput() Then
                If boolDate1 = True Then
                    setDateTime1()
                End If
                If boolDate2 = True Then
                    setDateTime2()
                End If

                ' A SqlDataAdapter opens a closed connection for Fill and closes it again, so the
                ' connection is not opened here.
                Dim SQLCN As SqlConnection = GetConnection(60)
                Dim cmd As New SqlCommand(Get_Query(), SQLCN)
                cmd.CommandType = CommandType.Text

                ' Range values are passed as typed, and an empty box is sent as '' and turned into
                ' null by the batch prefix.
                cmd.Parameters.AddWithValue("@Loc_from", Me.txtLocnFrom.Text)
                cmd.Parameters.AddWithValue("@Loc_to", Me.txtLocnTo.Text)
                cmd.Parameters.AddWithValue("@ITEM_from", Me.txtDocRefFrom.Text)
                cmd.Parameters.AddWithValue("@ITEM_to", Me.txtDocRefTo.Text)
                ' The SQL date filter uses the box text directly, reformatted with
                ' GlobalDatedFromat. Text that IsDate rejects is sent as '' and means no limit on
                ' that side.
                If IsDate(MaskedTextBox1.Text) Then
                    cmd.Parameters.AddWithValue("@DateFrom", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@DateFrom", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    cmd.Parameters.AddWithValue("@DateTo", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@DateTo", "")
                End If

                Dim da As New SqlDataAdapter
                Dim ds As New DataSet
                da.SelectCommand = cmd
                ' The batch returns two result sets. Fill names the first table as given and the
                ' second with a "1" suffix, which is why tables 0 and 1 are used next.
                da.Fill(ds, "vw_InventoryPorfitability_Report")
                ' Appends the point-of-sale rows to the stock-transaction table, matching columns
                ' by name, so the report reads a single table. Columns that exist only in the
                ' second set are added to the first.
                ds.Tables(0).Merge(ds.Tables(1), True)
                ' Company details for the report header are loaded into a second named table on
                ' the same connection.
                cmd = New SqlCommand("select * from COMPANY_MASTER", SQLCN)
                da = New SqlDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds, "COMPANY_MASTER")

                Dim MyView As New frmReports_Viewer
                Dim MyReport As New ReportDocument
                Dim RepStr As String
                ' Language id 1 selects the English layout and any other id selects the Arabic
                ' one. A .rpt file in the configured report folder takes precedence over the
                ' report class built into the program.
                If default_language_master_id <> 1 Then
                    RepStr = mycon.con().Report_Path & "\InventoryProfitability_report_ar.rpt"
                    If IO.File.Exists(RepStr) Then
                        MyReport.Load(RepStr, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        MyReport = New InventoryProfitability_report_ar
                    End If
                Else
                    RepStr = mycon.con().Report_Path & "\InventoryProfitability_report_en.rpt"
                    If IO.File.Exists(RepStr) Then
                        MyReport.Load(RepStr, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        MyReport = New InventoryProfitability_report_en
                    End If
                End If

                ' These names must match the table names inside the report file, otherwise the
                ' data source cannot be bound.
                MyReport.Database.Tables("vw_InventoryPorfitability_Report").SetDataSource(ds.Tables("vw_InventoryPorfitability_Report"))
                MyReport.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))

                ' Report parameters 0 and 1 show the date range in the header. A single space is
                ' passed when a box is empty so the parameter still has a value.
                If MaskedTextBox1.Text.Trim <> "" Then
                    MyReport.SetParameterValue(0, Format(dDateF1, GlobalDatedFromat))
                Else
                    MyReport.SetParameterValue(0, " ")
                End If
                If MaskedTextBox2.Text.Trim <> "" Then
                    MyReport.SetParameterValue(1, Format(dDateF2, GlobalDatedFromat))
                Else
                    MyReport.SetParameterValue(1, " ")
                End If
                ' Number of decimals the report uses for currency amounts.
                MyReport.SetParameterValue("curr", Default_Currency_Decimal)

                If default_language_master_id <> 1 Then
                    MyReport.SetParameterValue("lang", "ar")
                Else
                    MyReport.SetParameterValue("lang", "en")
                End If
                ' The viewer is shown modelessly, so this form stays open for another run.
                MyView.CrystalReportViewer1.ReportSource = MyReport
                MyView.Show()
            End If
        Catch ex As Exception
            ' Any failure while building the query, loading data or loading the report only shows
            ' the exception message, and nothing is printed.
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Picking an item fills both From and To with the same code, so a single pick reports just
    ''' that item, and the To box can then be widened on its own.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtDocRefFrom.DoubleClick
        Dim f As New Items_HelpBarcode(True, Nothing, False)
        f.Find_Item_Master = True
        f.Default_Price_List_code = Default_Price_List_code
        f.BringToFront()
        f.TXTFIND.Focus()
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDocRefFrom.Text = mycon.IsNull(f.DataGridView1.CurrentRow.Cells("code").Value, "")
            Me.txtDocRefTo.Text = mycon.IsNull(f.DataGridView1.CurrentRow.Cells("code").Value, "")
        End If
    End Sub

    ''' <summary>
    ''' Changes only the upper item bound and leaves the From box as it is.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtDocRefTo.DoubleClick
        Dim f As New Items_HelpBarcode(True, Nothing, False)
        f.Find_Item_Master = True
        f.Default_Price_List_code = Default_Price_List_code
        f.BringToFront()
        f.TXTFIND.Focus()
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtDocRefTo.Text = mycon.IsNull(f.DataGridView1.CurrentRow.Cells("code").Value, "")
        End If
    End Sub

    ''' <summary>
    ''' Location lookup over SC_Loc. OK fills code and name for both range ends, so one pick reports
    ''' a single location. A Yes result instead copies supp_code and supp_name into the From fields
    ''' only. Both branches require the grid to have rows.
    ''' </summary>
    Private Sub txtLocnFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtLocnFrom.DoubleClick
        Dim f As New frmPurchaseReturnReport_help
        f.Text = "Inventory Porfitability Report"
        f.dataField = "L"
        f.Table_Name = "SC_Loc"
        Dim diagres As DialogResult = New DialogResult
        diagres = f.ShowDialog(Me)
        If f.DataGridView1.RowCount > 0 And diagres = Windows.Forms.DialogResult.OK Then
            Me.txtLocnFrom.Text = f.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtLocnDesc_From.Text = f.DataGridView1.CurrentRow.Cells(1).Value
            Me.txtLocnTo.Text = f.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtLocnDesc_To.Text = f.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf f.DataGridView1.RowCount > 0 And diagres = Windows.Forms.DialogResult.Yes Then
            Me.txtLocnFrom.Text = supp_code
            Me.txtLocnDesc_From.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as txtLocnFrom_DoubleClick, but it updates only the upper location bound.
    ''' </summary>
    Private Sub txtLocnTo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtLocnTo.DoubleClick
        Dim f As New frmPurchaseReturnReport_help
        f.Text = "Inventory Porfitability Report"
        f.dataField = "L"
        f.Table_Name = "SC_Loc"
        Dim diagres As DialogResult = New DialogResult
        diagres = f.ShowDialog(Me)
        If f.DataGridView1.RowCount > 0 And diagres = Windows.Forms.DialogResult.OK Then
            Me.txtLocnTo.Text = f.DataGridView1.CurrentRow.Cells(0).Value
            Me.txtLocnDesc_To.Text = f.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf f.DataGridView1.RowCount > 0 And diagres = Windows.Forms.DialogResult.Yes Then
            Me.txtLocnTo.Text = supp_code
            Me.txtLocnDesc_To.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Chooses a layout from the text length and the presence of "/". 6 characters are read as
    ''' two-digit day, month and year; 8 without "/" as a four-digit year; 8 with "/" as dd/mm/yy;
    ''' 10 with "/" as dd/mm/yyyy. For example, "05032024" gives dd1 "05", mm1 "03", yy1 "2024" and
    ''' parses "05/03/2024" with Format1.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim strDate As Date = Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = strDate.Day
            mm1 = strDate.Month
            yy1 = strDate.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of setDateTime1 for the second date box, filling dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        Else
            Dim strDate As Date = Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = strDate.Day
            mm2 = strDate.Month
            yy2 = strDate.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, System.Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Accepts a non-empty box when validateNewDateFormat or IsDate accepts its text with slashes
    ''' removed. An empty box is allowed and clears its flag.
    ''' </summary>
    Function validInput() As Boolean
        Dim valid As Boolean
        Dim osDate As New isValidDate
        valid = True
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim <> "" And osDate.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            valid = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And (IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            valid = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            valid = False
            Return valid
        End If

        If MaskedTextBox2.Text.Trim <> "" And osDate.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            valid = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And (IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            valid = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            valid = False
        End If
        Return valid
    End Function

    ''' <summary>
    ''' When focus leaves the box, rejects a non-empty date with the same tests as validInput and
    ''' clears it, so an invalid date is not kept. Empty text passes silently.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim osDate As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And osDate.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            Return
        End If
        If MaskedTextBox1.Text.Trim <> "" And (IsDate(MaskedTextBox1.Text.Replace("/", "")) = True) Then
            Return
        End If
        If MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same check as MaskedTextBox1_Validated for the second date box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim osDate As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And osDate.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            Return
        End If
        If MaskedTextBox2.Text.Trim <> "" And (IsDate(MaskedTextBox2.Text.Replace("/", "")) = True) Then
            Return
        End If
        If MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
            Exit Sub
        End If
    End Sub

    Private Sub txtLocnFrom_TextChanged(sender As Object, e As System.EventArgs) Handles txtLocnFrom.TextChanged

    End Sub

    Private Sub txtDocRefFrom_TextChanged(sender As Object, e As System.EventArgs) Handles txtDocRefFrom.TextChanged

    End Sub
End Class
