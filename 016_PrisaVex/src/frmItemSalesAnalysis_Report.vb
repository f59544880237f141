' Builds and shows an item sales analysis report. The user sets filters for dates, item, supplier,
' user, branch, location, bill number, item classes and a tree of item groups. The print handler
' turns these choices into a parameterized SQL query with inline IN lists, fills a DataSet, and
' passes it to a Crystal report picked by paper size, layout and language. Load fills the group
' tree and the branch and location lists. Printing validates the dates, converts them into
' dDateF1/dDateF2 for the report header, and rebuilds Selected_Groups from the tree before calling
' Get_Sql, which reads that field.
Imports System.IO
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frmItemSalesAnalysis_Report


    ''' <summary>
    ''' Location choices depend on the branch, so the location list is reloaded each time the branch
    ''' changes.
    ''' </summary>
    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being data-bound, SelectedValue can still be the bound DataRowView
        ' instead of the branch code, so reloading is skipped until a real value arrives.
        If Not TypeOf (cmb_branch.SelectedValue) Is DataRowView Then
            load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the whole query text, built by appending to the function's own return variable. Some
    ''' filters are fixed text with parameters, while the class, group, sales-mode and bill-number
    ''' filters are added only for the current form state. The caller must supply every parameter
    ''' named here.
    ''' </summary>
    Public Function Get_Sql() As String
        ' The caller passes an empty string for any filter left blank. This prologue turns each
        ' empty value into NULL so the isnull(...) tests below can treat NULL as "no filter".
        Get_Sql += " if @suppfrom = '' set @suppfrom = null;if @suppto = '' set @suppto = null; if  @ItemFrom='' set  @ItemFrom=null ; if  @ItemTo='' set  @ItemTo=null ; if @user_id=''  set @user_id=null;  if @group_a=''  set @group_a=null;if @DateFrom = '' set @DateFrom = null;if @DateTo = '' set @DateTo = null;"
        Get_Sql += " if @branch_code = '' set @branch_code = null ;"
        Get_Sql += " if @loc_code = '' set @loc_code = null ;"

        ' Item descriptions fall back: master description (SC_MAST.NAME) -> invoice
        ' description (Transactions.N_Item_Descr) -> item code / barcode, so nothing
        ' is ever blank. LEFT JOINs so transactions with no item master still print.
        Get_Sql += " SELECT      TOP (100) PERCENT   Transactions.amt_disc, (0) AS retail_price, '' AS cash, '' AS other, " &
            "Transactions.Barcode, ISNULL(Transactions.vat_amt, 0) AS vat_amt, Transactions.Cost * " &
            "Transactions.Qty AS cost, Transactions.Qty * Transactions.factor AS qty, (Transactions.Net_Price-ISNULL(Transactions.vat_amt, 0)) AS net_price, Bill_Mast.bill_no, " &
            "Bill_Mast.Cancled, CASE WHEN NULLIF(LTRIM(RTRIM(ISNULL(SC_MAST.NAME, ''))), '') IS NOT NULL THEN SC_MAST.NAME " &
            "WHEN NULLIF(LTRIM(RTRIM(ISNULL(Transactions.N_Item_Descr, ''))), '') IS NOT NULL THEN Transactions.N_Item_Descr " &
            "WHEN NULLIF(LTRIM(RTRIM(ISNULL(Transactions.Barcode, ''))), '') IS NOT NULL THEN ISNULL(Transactions.item_code, '') + ' / ' + Transactions.Barcode " &
            "ELSE ISNULL(Transactions.item_code, '') END AS DESCR, " &
            "ISNULL(SC_MAST.GROUP_A, '__MISSING_ITEM_MASTER__') AS GROUP_A, Bill_Mast.sales_date, " &
            "Transactions.item_code, ISNULL(SC_GROUPS.NAME, 'Missing Item Master') AS group_name " &
            "FROM            Bill_Mast AS Bill_Mast INNER JOIN " &
            "                         Transactions AS Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code LEFT JOIN " &
            "                         SC_MAST AS SC_MAST ON Transactions.item_code = SC_MAST.code LEFT JOIN " &
            "                         SC_GROUPS ON SC_MAST.GROUP_A = SC_GROUPS.CODE "
        ' Filters that are always present: bills flagged 'Y' in Cancled are excluded, bill number
        ' 0 is excluded, and a NULL Cancled counts as 'N'.
        Get_Sql += "WHERE   "
        Get_Sql += "    (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (Bill_Mast.Bill_no <> 0)   and   "
        ' When @DateFrom is NULL, the lower bound becomes the row's own sales_date, so that side
        ' always holds. For example, with only @DateTo set, every earlier sale passes. A row whose
        ' sales_date is NULL fails BETWEEN whatever the parameters are.
        Get_Sql += " Bill_Mast.sales_date between   isnull(@DateFrom,Bill_Mast.sales_date) and isnull(@DateTo,Bill_Mast.sales_date)   "
        Get_Sql += "   and    Transactions.item_code   between   isnull(@ItemFrom,Transactions.item_code) and isnull(@ItemTo,Transactions.item_code)  "
        ' Lines with no item master row get through the class filter whatever classes are checked.
        ' Get_Selected_class supplies a literal list such as ('A','B').
        Get_Sql += " and (SC_MAST.code IS NULL OR sc_mast.stock_type in " + Get_Selected_class() + ")"
        Get_Sql += " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code))"
        ' A bill with a NULL status counts as 'P', so only bills in status 'P' are reported.
        Get_Sql += " and (isnull(Bill_Mast.status,'P')='P')"
        Get_Sql += " and (Transactions.branch_code=isnull(@branch_code,Transactions.branch_code))"
        ' Once a supplier bound is given, lines with no item master have a NULL SUPP_CODE and fail
        ' the comparison, so they drop out.
        Get_Sql += " and (@suppfrom is null or SC_MAST.SUPP_CODE >= @suppfrom) and (@suppto is null or SC_MAST.SUPP_CODE <= @suppto)"
        Get_Sql += " and (Bill_Mast.user_id =isnull(@user_id,Bill_Mast.user_id))"
        ' Index 0 adds no quantity filter. Index 1 keeps lines with zero or positive quantity.
        ' Index 2 keeps only negative quantities.
        Select Case cmb_sales_mode.SelectedIndex
            Case 2
                Get_Sql += " and (Transactions.qty < 0) "
            Case 1
                Get_Sql += " and (Transactions.qty >= 0)"
        End Select
        ' @bill_no is always added by the caller, but it is only referenced when the bill box has
        ' text.
        If Not String.IsNullOrEmpty(txtbillNo.Text) Then
            Get_Sql += " and (Bill_Mast.bill_no =@bill_no)"
        End If
        ' Selected_Groups stays Nothing when no tree node is checked, and then no group filter is
        ' added at all.
        If Not IsNothing(Selected_Groups) Then
            ' With chk_groups checked, lines without an item master are kept alongside the chosen
            ' groups. Otherwise a NULL GROUP_A fails the IN test and those lines are dropped.
            If chk_groups.Checked Then
                Get_Sql += " and (SC_MAST.code IS NULL OR SC_MAST.GROUP_A in (" + Selected_Groups + "))"
            Else
                Get_Sql += " and (SC_MAST.GROUP_A in (" + Selected_Groups + "))"
            End If

        End If


    End Function
    ''' <summary>
    ''' Comma-separated list of quoted group codes, such as 'A','A1', built by Get_Selected_Nodes.
    ''' It must be reset to Nothing before each rebuild, because the builder only appends.
    ''' </summary>
    Dim Selected_Groups As String
    ''' <summary>
    ''' Walks the tree depth-first and appends the Name of every checked node at any depth. A
    ''' checked child is included even when its parent is unchecked.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Try
            ' Passing Nothing starts the walk at the tree's root nodes.
            If IsNothing(n) Then n = TreeView1.Nodes
            For Each g As TreeNode In n

                If g.Checked Then
                    If IsNothing(Selected_Groups) Then
                        Selected_Groups = "'" + g.Name + "'"
                    Else
                        Selected_Groups += ",'" + g.Name + "'"
                    End If


                End If
                ' The recursion visits children whether or not the parent is checked.
                Get_Selected_Nodes(g.Nodes)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the report layout. Paper size 0 uses the thermal layout. Paper size 1 uses the
    ''' item-code or the barcode layout, depending on rd_item_code. For each choice, a .rpt file in
    ''' the configured report folder is loaded if it exists, otherwise the matching compiled report
    ''' class is created. Any other paper-size index returns an empty, unloaded ReportDocument.
    ''' </summary>
    Public Function GetReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        GetReport = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim secfile As String
        Select Case cmb_paper_size.SelectedIndex
            Case 0
                ' Any language id other than 1 selects the Arabic layout, and id 1 selects
                ' English.
                If default_language_master_id <> 1 Then
                    secfile = mycon.con().Report_Path + "\ItemSalesAnalysis_Report_ar_thermal.rpt"
                    ' A file on disk takes priority over the built-in class, so a layout can be
                    ' swapped by dropping a file into the report folder.
                    If File.Exists(secfile) Then
                        GetReport.Load(secfile)
                    Else
                        GetReport = New ItemSalesAnalysis_Report_ar_thermal
                    End If
                Else

                    secfile = mycon.con().Report_Path + "\ItemSalesAnalysis_Report_en_thermal.rpt"
                    If File.Exists(secfile) Then
                        GetReport.Load(secfile)
                    Else
                        GetReport = New ItemSalesAnalysis_Report_en_thermal
                    End If
                End If
            Case 1
                ' The item-code/barcode choice only matters for full-size paper. The thermal
                ' branch above ignores it.
                If rd_item_code.Checked Then
                    If default_language_master_id <> 1 Then
                        secfile = mycon.con().Report_Path + "\ItemSalesAnalysis_Report_ar.rpt"
                        If File.Exists(secfile) Then
                            GetReport.Load(secfile)
                        Else
                            GetReport = New ItemSalesAnalysis_Report_ar
                        End If
                    Else

                        secfile = mycon.con().Report_Path + "\ItemSalesAnalysis_Report_en.rpt"
                        If File.Exists(secfile) Then
                            GetReport.Load(secfile)
                        Else
                            GetReport = New ItemSalesAnalysis_Report_en
                        End If
                    End If
                Else
                    If default_language_master_id <> 1 Then
                        secfile = mycon.con().Report_Path + "\ItemSalesAnalysis_Report_ar_barcode.rpt"
                        If File.Exists(secfile) Then
                            GetReport.Load(secfile)
                        Else
                            GetReport = New ItemSalesAnalysis_Report_ar_barcode
                        End If
                    Else

                        secfile = mycon.con().Report_Path + "\ItemSalesAnalysis_Report_en_barcode.rpt"
                        If File.Exists(secfile) Then
                            GetReport.Load(secfile)
                        Else
                            GetReport = New ItemSalesAnalysis_Report_en_barcode
                        End If
                    End If
                End If

        End Select

    End Function
    Private WithEvents MyWebBrowser As New WebBrowser

    ''' <summary>
    ''' Builds a small HTML page headed with the company name, taken from the first COMPANY_MASTER
    ''' row of the given DataSet, and the text of both date boxes, then loads it into MyWebBrowser
    ''' through DocumentText.
    ''' </summary>
    Public Sub Print_HTML_Report(ByVal e As DataSet)
        Dim sdebrance As String = e.Tables("COMPANY_MASTER").Rows(0).Item("NAME")
        Dim sD1 As String = MaskedTextBox1.Text
        Dim sD2 As String = MaskedTextBox2.Text

        Dim sr As String = "Item Sales Analysis Report"


        MyWebBrowser.AllowNavigation = True

        Dim htmlString As String = "<!DOCTYPE html>
      
        <html>
            <head>
               
               <meta charset='UTF-8'>
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                  <style>
* {
    font-size: 12px;
    font-family: 'tahoma';
}
                      body{margin: 0px;padding: 0px}
           td,

.body,
.table {
    width: 155px;
    max-width: 155px;
}


        </style>
            </head>
            <body>
                    <h1>" + sdebrance + "</h1>
                    <h1>" + sr + "</h1>
                    <h3> Sales Date " + Format(sD1, "dd MMM yyyy") + "</h3>
                    <h3> Sales Date " + Format(sD2, "dd MMM yyyy") + "</h3>

                    <div style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        htmlString += " <table id='orders' style = 'margin: 0px;padding: 0px;'>
                        <tr>
                            <th></th>
                            <th></th>
                        </tr>"

        htmlString += " </table>    "
        htmlString += "<hr style='border: 2px dashed black;' />"
        htmlString += "
            </body>
        </html>"

        MyWebBrowser.DocumentText = htmlString

    End Sub

    ''' <summary>
    ''' Runs the whole report. It validates the dates, rebuilds the group list, runs the sales query
    ''' and the company query into one DataSet, chooses the report and fills its parameters, and
    ''' then shows it in the viewer form. Any exception is reported in a message box.
    ''' </summary>
    Public Sub ptnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            If validInput() Then

                ' validInput sets boolDate1/boolDate2 only for boxes that are not blank. The
                ' setDateTime calls fill dDateF1/dDateF2, which become report parameters 0 and 1
                ' below.
                If boolDate1 = True Then
                    setDateTime1()
                End If
                If boolDate2 = True Then
                    setDateTime2()
                End If

                ' Cleared first, because Get_Selected_Nodes appends and would otherwise keep
                ' groups from an earlier print.
                Selected_Groups = Nothing


                ' Must run before Get_Sql, which reads Selected_Groups while building the query.
                Get_Selected_Nodes(Nothing)
                Dim cn As SqlConnection = GetConnection(60)


                Dim cm3 As SqlCommand = New SqlCommand(Get_Sql(), cn)
                cm3.CommandType = CommandType.Text

                ' Valid dates are sent as text in GlobalDatedFromat. A blank or invalid box sends
                ' an empty string, which the SQL prologue turns into NULL, meaning no bound.
                If IsDate(MaskedTextBox1.Text) Then
                    cm3.Parameters.AddWithValue("@DateFrom", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    cm3.Parameters.AddWithValue("@DateFrom", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    cm3.Parameters.AddWithValue("@DateTo", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    cm3.Parameters.AddWithValue("@DateTo", "")
                End If

                cm3.Parameters.AddWithValue("@ItemFrom", (txtItemFrom.Text))
                cm3.Parameters.AddWithValue("@suppfrom", (TextBox1.Text))
                cm3.Parameters.AddWithValue("@suppto", (TextBox1.Text))
                cm3.Parameters.AddWithValue("@ItemTo", (txtItemFrom.Text))


                cm3.Parameters.AddWithValue("@user_id", (TextBox3.Text))
                cm3.Parameters.AddWithValue("@Group_a", (""))
                ' SelectedValue is passed as it stands. An empty string here also becomes NULL in
                ' the prologue and matches all locations.
                cm3.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
                cm3.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                cm3.Parameters.AddWithValue("@bill_no", txtbillNo.Text)
                Dim da8 As SqlDataAdapter = New SqlDataAdapter
                Dim DS8 As DataSet = New DataSet
                da8.SelectCommand = cm3
                ' The table names in the DataSet, vw_ItemSalesAnalysis_Report and COMPANY_MASTER,
                ' are the names the report's data source receives through SetDataSource.
                da8.Fill(DS8, "vw_ItemSalesAnalysis_Report")


                cm3 = New SqlCommand("select * from COMPANY_MASTER", cn)
                da8 = New SqlDataAdapter
                da8.SelectCommand = cm3
                ' The same connection is reused for the company header data, loaded into the same
                ' DataSet.
                da8.Fill(DS8, "COMPANY_MASTER")

                Dim frm As frmReports_Viewer = New frmReports_Viewer

                ' The layout is chosen only after the data is loaded. A failure in either step is
                ' caught by the handler's Catch.
                Dim cryRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = GetReport()

                ' The viewer is told to use thermal mode only for paper size 0.
                Select Case cmb_paper_size.SelectedIndex
                    Case 0
                        frm.Thermall = True
                    Case 1
                End Select

                cryRpt.SetDataSource(DS8)
                ' A blank date box sends a single space, so the report's date parameter still gets
                ' a value.
                If MaskedTextBox1.Text.Trim <> "" Then
                    cryRpt.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    cryRpt.SetParameterValue(0, " ")
                End If
                If MaskedTextBox2.Text.Trim <> "" Then
                    cryRpt.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    cryRpt.SetParameterValue(1, " ")
                End If
                ' Report parameters 0 to 3 are set by position, so the order of the report's
                ' parameters must match this sequence.
                cryRpt.SetParameterValue(2, txtItemFrom.Text)
                cryRpt.SetParameterValue(3, txtItemFrom.Text)

                ' The viewer also gets the currency decimal setting and a language code that
                ' follows the same id rule as GetReport.
                cryRpt.SetParameterValue("curr", Default_Currency_Decimal)
                If default_language_master_id <> 1 Then
                    cryRpt.SetParameterValue("lang", "ar")
                Else
                    cryRpt.SetParameterValue("lang", "en")
                End If

                frm.CrystalReportViewer1.ReportSource = (cryRpt)
                frm.Show()
            End If
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try

    End Sub
    ''' <summary>
    ''' Opens the item lookup dialog. On OK, the code cell of the selected row becomes the item
    ''' filter.
    ''' </summary>
    Private Sub txtItemFrom_DoubleClick(sender As Object, e As EventArgs) Handles txtItemFrom.DoubleClick
        Dim HelpItem As Items_HelpBarcode = New Items_HelpBarcode(True, Nothing, False)
        HelpItem.Find_Item_Master = True
        HelpItem.Default_Price_List_code = Default_Price_List_code
        HelpItem.BringToFront()
        HelpItem.TXTFIND.Focus()

        If HelpItem.ShowDialog() = DialogResult.OK Then
            txtItemFrom.Text = HelpItem.DataGridView1.CurrentRow.Cells("code").Value
        End If
    End Sub

    ''' <summary>
    ''' Sets the form's defaults. No quantity filter, both dates set to today, all item classes
    ''' checked, and full-size paper. It also loads the group tree, the branches, and the locations
    ''' for the first selected branch.
    ''' </summary>
    Public Sub frmItemSalesAnalysis_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmb_sales_mode.SelectedIndex = 0
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        ' Checking this box fires CheckBox1_CheckedChanged, which checks every item class. The
        ' default report therefore includes all classes.
        CheckBox1.Checked = True
        filldata()
        ' Branches are loaded before locations because the location list is filtered by the
        ' selected branch.
        load_branches(cmb_branch, True)
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)

        ' Index 1 is full-size paper. It is set last and matches what rd_barcode forces.
        cmb_paper_size.SelectedIndex = 1
    End Sub
    ''' <summary>
    ''' Holds every SC_GROUPS row. filltree and addchild both read table 0 of this DataSet to build
    ''' the hierarchy.
    ''' </summary>
    Dim dst_groups As New DataSet
    ''' <summary>
    ''' Reloads all item groups ordered by name and rebuilds the tree from scratch. The tree is
    ''' cleared first so repeated calls do not duplicate nodes. Only SqlException is caught here.
    ''' </summary>
    Public Sub filldata()
        Dim _str As String
        Try
            TreeView1.Nodes.Clear()

            connect()
            dst_groups = New DataSet


            _str = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd As New SqlCommand(_str, conn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()

            Dim Daa As SqlDataAdapter = New SqlDataAdapter()
            Daa.SelectCommand = cmd
            Daa.Fill(dst_groups, "sc_groups")
            filltree()

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try


    End Sub
    ''' <summary>
    ''' Adds each group with a NULL PARENT as a root node, then fills every root's descendants
    ''' through addchild. Rows keep their name order from the query.
    ''' </summary>
    Public Function filltree()
        Try
            Dim ds As DataSet = dst_groups
            ' Only rows whose PARENT is NULL become roots. A group whose parent code matches no
            ' row never appears in the tree.
            Dim rows() As DataRow = ds.Tables(0).Select("[PARENT] is null")
            For Each r As DataRow In rows
                Dim Node As TreeNode = TreeView1.Nodes.Add(r("code").ToString, r("name"))
                Node.Tag = r
                ' Node.Name holds the group code, and Get_Selected_Nodes puts that code into the
                ' SQL IN list.
                Node.Name = r("code")
            Next
            ' Roots are looked up again by key, which is the group code passed to Nodes.Add above.
            For Each r As DataRow In rows
                Dim p As String = r("code")

                addchild(p, TreeView1.Nodes.Item(r("code")))
            Next
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Recursively adds every group whose PARENT equals the given code under the given node. The
    ''' recursion stops at codes that have no children.
    ''' </summary>
    Public Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If Not IsNothing(parent) Then
                ' Single quotes in the code are doubled so the DataTable filter expression stays
                ' well formed. For example, the code O'K becomes [PARENT] ='O''K'.
                Dim rows() As DataRow = dst_groups.Tables(0).Select("[PARENT] ='" + parent.Replace("'", "''") + "'")
                For Each r As DataRow In rows
                    Dim Node As TreeNode = nd.Nodes.Add(r("code").ToString, r("name"))
                    Node.Tag = r
                    addchild(r("code"), Node)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Working fields for the two date boxes. dd/mm/yy hold the split parts, sDate holds the
    ''' rebuilt text, and dDateF holds the parsed date sent to the report.
    ''' </summary>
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
    ''' <summary>
    ''' Set by validInput. When true, the matching box holds a date that must be converted before
    ''' printing.
    ''' </summary>
    Private boolDate1 As Boolean = False
    Private boolDate2 As Boolean = False
    ''' <summary>
    ''' All rebuilt date strings are parsed with this fixed culture rather than the machine's
    ''' culture.
    ''' </summary>
    Private Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    ''' <summary>
    ''' Turns the first date box into dDateF1 by taking its first two characters for dd1, the next
    ''' two for mm1 and the rest for yy1, rejoining them with slashes, and parsing the result with
    ''' Format1. Which positions are used depends on the text's length and whether it contains a
    ''' slash.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        ' Six digits with no separators, for example 010224, are rebuilt as 01/02/24.
        If MaskedTextBox1.Text.Length = 6 Then
            dd1 = Trim(MaskedTextBox1.Text).Substring(0, 2)
            mm1 = Trim(MaskedTextBox1.Text).Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1)
        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0 Then
            dd1 = Trim(MaskedTextBox1.Text).Substring(0, 2)
            mm1 = Trim(MaskedTextBox1.Text).Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1)

        ElseIf MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = Trim(MaskedTextBox1.Text).Substring(0, 2)
            mm1 = Trim(MaskedTextBox1.Text).Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1)
        ElseIf MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            dd1 = Trim(MaskedTextBox1.Text).Substring(0, 2)
            mm1 = Trim(MaskedTextBox1.Text).Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1)
        Else
            ' Any other text is read with CDate, formatted with GlobalDatedFromat and read back.
            ' Its day, month and year are then rejoined and parsed with Format1.
            Dim dd As Date = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = dd.Day
            mm1 = dd.Month
            yy1 = dd.Year
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1)

        End If
    End Sub
    ''' <summary>
    ''' Same conversion as setDateTime1, applied to the second date box and producing dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If MaskedTextBox2.Text.Length = 6 Then
            dd2 = Trim(MaskedTextBox2.Text).Substring(0, 2)
            mm2 = Trim(MaskedTextBox2.Text).Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0 Then
            dd2 = Trim(MaskedTextBox2.Text).Substring(0, 2)
            mm2 = Trim(MaskedTextBox2.Text).Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1)
        ElseIf MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = Trim(MaskedTextBox2.Text).Substring(0, 2)
            mm2 = Trim(MaskedTextBox2.Text).Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1)
        ElseIf MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            dd2 = Trim(MaskedTextBox2.Text).Substring(0, 2)
            mm2 = Trim(MaskedTextBox2.Text).Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1)
        Else
            Dim dd As Date = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = dd.Day
            mm2 = dd.Month
            yy2 = dd.Year
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1)
        End If
    End Sub

    ''' <summary>
    ''' Returns False and moves focus to the first date box that is not blank but fails both
    ''' validateNewDateFormat and IsDate. Slashes are removed before testing. A blank box is
    ''' accepted and clears its boolDate flag. When the first box fails, the second box is not
    ''' checked.
    ''' </summary>
    Public Function validInput() As Boolean
        Dim validDate As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim <> "" And validDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then

            validInput = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If
        If MaskedTextBox2.Text.Trim <> "" And validDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then

            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' The barcode layout exists only for full-size paper, so choosing it forces paper size 1 and
    ''' locks the combo until barcode is unchecked.
    ''' </summary>
    Private Sub rd_barcode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rd_barcode.CheckedChanged
        If rd_barcode.Checked Then
            cmb_paper_size.SelectedIndex = 1
            cmb_paper_size.Enabled = False
        Else
            cmb_paper_size.Enabled = True
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub


    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Uses the same test as validInput, but clears a box holding an invalid date as soon as focus
    ''' leaves it. A blank box is left alone.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim validDate As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And validDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim validDate As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And validDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Opens the general lookup over suppliers and writes the first cell of the chosen row, the
    ''' code, into the active control, which is the box that was double-clicked.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        Dim hlp As All_Help = New All_Help()

        ' These shared variables describe the lookup's columns, source, order and filter. They are
        ' set before the dialog is shown.
        clname = "code,name"
        tab_name = "dbo.vw_supplier_party"
        clorder = "code"
        CLWHERE = ""
        clcode = "code"
        clbname = "name"
        If hlp.ShowDialog() = DialogResult.OK Then
            Me.ActiveControl.Text = hlp.DataGridView1.CurrentRow.Cells(0).Value
        End If


    End Sub

    ''' <summary>
    ''' Checking or unchecking the box applies the same state to every root group.
    ''' TreeView1_AfterCheck then carries it down to all descendants.
    ''' </summary>
    Private Sub chk_groups_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_groups.CheckedChanged
        For Each G As TreeNode In TreeView1.Nodes
            G.Checked = chk_groups.Checked
        Next
    End Sub
    Private Sub TextBox3_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        Try

            Dim HL As FrmHelp = New FrmHelp

            HL.PosHelp("select user_id,user_name ", FrmHelp.Tables.UserMast, 1, {"user_id", "user_name"})

            If HL.ShowDialog() = DialogResult.OK Then
                Me.ActiveControl.Text = HL.DataGridRow.Cells(0).Value
            Else
                HL.Close()
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Builds the SQL IN list from the checked item classes. For example, checked items A and B
    ''' give ('A','B').
    ''' </summary>
    Public Function Get_Selected_class() As String
        Dim _res As String
        For Each itm As String In lst_item_class.CheckedItems
            If IsNothing(_res) Then
                _res = "('" + itm + "'"
            Else
                _res += ",'" + itm + "'"
            End If
        Next
        ' With nothing checked, the list is (''), which keeps the SQL valid. Only lines with an
        ' empty stock_type or no item master then pass the class filter.
        If IsNothing(_res) Then
            Return "('')"
        Else
            _res += ")"
            Return _res
        End If


    End Function

    ''' <summary>
    ''' Checks or unchecks every item class to match the box. The checked state is read late-bound
    ''' from sender.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If sender.checked = True Then
            For i As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(i, CheckState.Checked)
            Next
        Else
            For i As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(i, CheckState.Unchecked)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Each child takes the parent's new state. Setting N.Checked raises AfterCheck again for N, so
    ''' the change spreads through every level below.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        For Each N As TreeNode In e.Node.Nodes

            N.Checked = e.Node.Checked
        Next

    End Sub


End Class
