''' <summary>
''' Builds and shows a Crystal report of item sales per customer from Bill_Mast/Transactions rows
''' and SO_IN_HEADER/SO_IN_DETAIL rows, filtered by date range, item, customer, branch, item class
''' and item group. On load the form fills a group tree from SC_GROUPS and a branch list. The print
''' handler validates the two date boxes, collects the checked groups and classes, composes a
''' two-statement SQL batch with Get_Sql, fills both result sets and merges them into one table.
''' Company rows join the same DataSet, which feeds the report picked by GetReport. Form fields
''' carry the group list and parsed dates between steps, so Get_Selected_Nodes and setDateTime1/2
''' must run before Get_Sql and the report parameters.
''' </summary>
Public Class frmItemSalesAnalysis_Report_vs_customer
    ''' <summary>
    ''' Day, month and year text pieces and the rebuilt date string for the first date box;
    ''' setDateTime1 overwrites them on each call.
    ''' </summary>
    Dim dd1 As String, mm1 As String, yy1 As String, sDate1 As String


    Dim dd2 As String, mm2 As String, yy2 As String, sDate2 As String
    ''' <summary>
    ''' Parsed start and end dates, set only by setDateTime1/2 and read when filling the report's
    ''' display-date parameters.
    ''' </summary>
    Dim dDateF1 As Date, dDateF2 As Date
    ''' <summary>
    ''' Set by validInput: True when the matching date box is non-blank, so the print handler parses
    ''' only dates that were entered.
    ''' </summary>
    Dim boolDate1 As Boolean = False, boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture used to parse the rebuilt "dd/MM/yy" style strings, so parsing does not depend on
    ''' the machine's regional settings.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Comma-separated, quoted group codes of the checked tree nodes, or Nothing when none are
    ''' checked; the print handler resets it before each collection.
    ''' </summary>
    Dim Selected_Groups As String
    ''' <summary>
    ''' Group rows loaded by filldata; filltree and addchild build the tree from its first table.
    ''' </summary>
    Dim dst_groups As New DataSet
    Public Function Get_Sql() As String
        Dim sql As String
        ' Parameters arrive as empty strings when not entered; turning them into NULL here is what
        ' switches the matching isnull filters off.
        sql += " if @suppfrom = '' set @suppfrom = null;"
        sql += "if @suppto = '' set @suppto = null; "
        sql += " if  @ItemFrom='' set  @ItemFrom=null ; "
        sql += " if  @ItemTo='' set  @ItemTo=null ; "
        sql += " if @user_id=''  set @user_id=null; "
        sql += " if @group_a=''  set @group_a=null;"
        sql += "if @DateFrom = '' set @DateFrom = null;"
        sql += "if @DateTo = '' set @DateTo = null;"
        sql += " if @branch_code = '' set @branch_code = null ;"
        sql += " if @loc_code = '' set @loc_code = null ;"
        sql += " SELECT     Transactions.Barcode, ISNULL(Transactions.vat_amt, 0) AS vat_amt, Transactions.Cost * Transactions.Qty AS cost, Transactions.Qty * Transactions.factor AS qty, "
        sql += "                       Transactions.Net_Price AS net_price, convert(varchar(50),Bill_Mast.bill_no) as bill_no, Bill_Mast.Cancled, SC_MAST.NAME AS DESCR, SC_MAST.ar_descr, '' as CATALOGE_NO, SC_MAST.SUPP_CODE, SC_MAST.GROUP_A, "
        sql += "                       Bill_Mast.sales_date, Transactions.item_code, dbo.SC_GROUPS.NAME AS group_name, dbo.cust_master.NAME AS cust_name, Bill_Mast.Cust_Id"
        sql += " FROM         dbo.Bill_Mast AS Bill_Mast INNER JOIN "
        sql += "                      dbo.Transactions AS Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN "
        sql += "                      dbo.SC_MAST AS SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN "
        sql += "                      dbo.SC_GROUPS ON SC_MAST.GROUP_A = dbo.SC_GROUPS.CODE INNER JOIN "
        sql += "                      dbo.cust_master ON Bill_Mast.Cust_Id = dbo.cust_master.CODE  "
        sql += "WHERE   "
        ' Cancelled bills and bill number 0 are excluded; a missing Cancled flag counts as not
        ' cancelled.
        sql += "    (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (Bill_Mast.Bill_no <> 0)   and   "
        sql += " Bill_Mast.sales_date between   isnull(@DateFrom,Bill_Mast.sales_date) and isnull(@DateTo,Bill_Mast.sales_date)   "
        sql += "   and    Transactions.item_code   between   isnull(@ItemFrom,Transactions.item_code) and isnull(@ItemTo,Transactions.item_code)  "
        ' The class list is pasted in as literal text, e.g. "('A','B')"; with nothing checked it
        ' becomes "('')" and only rows with an empty stock_type can match.
        sql += " and (sc_mast.stock_type in " & Get_Selected_class() & ")"
        sql += " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code))"
        sql += " and (isnull(Bill_Mast.status,'P')='P')"
        sql += " and (Transactions.branch_code=isnull(@branch_code,Transactions.branch_code))"
        ' The customer filter is added only when a code was entered; the parameter itself is
        ' always supplied by the print handler.
        If Me.txt_cust_code.Text <> "" Then
            sql += " and ( Bill_Mast.Cust_Id = @suppfrom  )"
        End If
        ' When no group is checked Selected_Groups is Nothing and no group filter is applied, so
        ' all groups are reported.
        If Not IsNothing(Selected_Groups) Then sql += " and (SC_MAST.GROUP_A in (" & Selected_Groups & "))"
        sql += ";"
        ' The second result set gives invoice lines the same column names as the first; columns it
        ' does not select, such as CATALOGE_NO and SUPP_CODE, come out null in those rows after
        ' the merge.
        sql += "SELECT        SO_IN_DETAIL.barcode, SO_IN_DETAIL.vat_amt, SO_IN_DETAIL.total_cost AS cost, SO_IN_DETAIL.ITEM_QTY AS qty, SO_IN_DETAIL.LOC_TOT_AMT AS net_price, " & vbCrLf & _
                 "                         SO_IN_DETAIL.DOC_REF AS bill_no, '' AS Cancled, SO_IN_DETAIL.ITEM_DESCR AS DESCR, SO_IN_DETAIL.ITEM_DESCR AS ar_descr, SC_MAST.GROUP_A, " & vbCrLf & _
                 "                         SO_IN_HEADER.DOC_DATE AS sales_date, SO_IN_DETAIL.ITEM_CODE AS item_code, SC_GROUPS.NAME AS group_name, SO_IN_HEADER.CUST_NAME AS cust_name, " & vbCrLf & _
                 "                         SO_IN_HEADER.CUST_CODE AS Cust_id" & vbCrLf & _
                 "FROM            SO_IN_HEADER INNER JOIN" & vbCrLf & _
                 "                         SO_IN_DETAIL ON SO_IN_HEADER.DOC_REF = SO_IN_DETAIL.DOC_REF INNER JOIN" & vbCrLf & _
                 "                         SC_MAST ON SO_IN_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN" & vbCrLf & _
                 "                         SC_GROUPS ON SC_MAST.GROUP_A = SC_GROUPS.CODE "
        ' Same date, item, status and branch filters as the first query; this query applies no
        ' stock_type or loc_code test.
        sql += "where   SO_IN_HEADER.DOC_DATE between   isnull(@DateFrom,SO_IN_HEADER.DOC_DATE) and isnull(@DateTo,SO_IN_HEADER.DOC_DATE)   "
        sql += "   and    SO_IN_DETAIL.item_code   between   isnull(@ItemFrom,SO_IN_DETAIL.item_code) and isnull(@ItemTo,SO_IN_DETAIL.item_code)  "
        sql += " and (isnull(SO_IN_HEADER.status,'P')='P')"
        sql += " and (SO_IN_HEADER.branch_code=isnull(@branch_code,SO_IN_HEADER.branch_code))"
        If Me.txt_cust_code.Text <> "" Then
            sql += " and ( SO_IN_HEADER.cust_code = @suppfrom  )"
        End If

        If Not IsNothing(Selected_Groups) Then sql += " and (SC_MAST.GROUP_A in (" & Selected_Groups & "))"
        sql += ";"
        Return sql
    End Function
    ''' <summary>
    ''' Walks the tree depth first and appends each checked node's Name (its group code) to
    ''' Selected_Groups. Checked nodes A and then B give "'A','B'". A Nothing argument starts at the
    ''' root collection; the caller must clear Selected_Groups first or codes pile up across runs.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Try
            If IsNothing(n) Then n = TreeView1.Nodes
            For Each t As TreeNode In n
                If t.Checked Then
                    If IsNothing(Selected_Groups) Then
                        Selected_Groups = "'" & t.Name & "'"
                    Else
                        Selected_Groups += ",'" & t.Name & "'"
                    End If
                End If
                ' Recursion happens whether or not the parent is checked, so a checked child under
                ' an unchecked parent is still collected.
                Call Get_Selected_Nodes(t.Nodes)
            Next
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the .rpt file from the report folder when it exists, so an edited layout can replace
    ''' the compiled one; otherwise it falls back to the compiled report class. Language id 1 picks
    ''' the _en file name, any other id the _ar file name.
    ''' </summary>
    Public Function GetReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim rLocation As String
        If default_language_master_id = 1 Then
            rLocation = con().Report_Path & "\ItemSalesAnalysis_Report_vs_customer_en.rpt"
            If System.IO.File.Exists(rLocation) Then
                rDoc.Load(rLocation, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Else
                rDoc = New ItemSalesAnalysis_Report_vs_customer_en
            End If
        Else
            rLocation = con().Report_Path & "\ItemSalesAnalysis_Report_vs_customer_ar.rpt"
            If System.IO.File.Exists(rLocation) Then
                rDoc.Load(rLocation, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
            Else
                rDoc = New ItemSalesAnalysis_Report_vs_customer_en
            End If
        End If
        Return rDoc
    End Function
    ''' <summary>
    ''' Runs the whole report: validate dates, parse them, collect groups, build and run the batch,
    ''' merge results, add company data, bind the report and set its parameters, then show the
    ''' viewer. Any exception is shown as a message box and no viewer opens.
    ''' </summary>
    Private Sub ptnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If validInput() Then
                If boolDate1 Then setDateTime1()
                If boolDate2 Then setDateTime2()
                Dim con As System.Data.SqlClient.SqlConnection
                Dim cmd As System.Data.SqlClient.SqlCommand
                ' Cleared here because Get_Selected_Nodes only appends; without this a second
                ' print would repeat the earlier groups.
                Selected_Groups = Nothing
                Call Get_Selected_Nodes(Nothing)
                con = GetConnection(60)
                cmd = New SqlClient.SqlCommand(Get_Sql(), con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 100000000
                If IsDate(MaskedTextBox1.Text) Then
                    ' Dates go to SQL as text in GlobalDatedFromat; an invalid or blank box sends
                    ' "", which the batch turns into NULL, so that side of the range is open.
                    cmd.Parameters.AddWithValue("@DateFrom", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@DateFrom", "")
                End If
                If IsDate(MaskedTextBox2.Text) Then
                    cmd.Parameters.AddWithValue("@DateTo", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@DateTo", "")
                End If
                ' Both item bounds come from the same box, so a filled box narrows the between
                ' test to that one code; an empty box makes both null and matches all items.
                cmd.Parameters.AddWithValue("@ItemFrom", txtItemFrom.Text)
                ' The batch compares only @suppfrom, and only when the code box is non-empty,
                ' which Get_Sql checks on the same text.
                cmd.Parameters.AddWithValue("@suppfrom", txt_cust_code.Text)
                cmd.Parameters.AddWithValue("@suppto", txt_cust_code.Text)
                cmd.Parameters.AddWithValue("@ItemTo", txtItemFrom.Text)
                ' These are sent as empty strings because the batch names them in its "if ... set"
                ' lines; a named variable that is not supplied makes the batch fail.
                cmd.Parameters.AddWithValue("@user_id", "")
                cmd.Parameters.AddWithValue("@Group_a", "")
                cmd.Parameters.AddWithValue("@loc_code", "")
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)

                Dim da As New System.Data.SqlClient.SqlDataAdapter
                Dim dst1 As New DataSet
                da.SelectCommand = cmd
                ' Fill names the first result set "vw_ItemSalesAnalysis_Report" and the second one
                ' with a "1" suffix, so Tables(0) holds bill lines and Tables(1) invoice lines.
                da.Fill(dst1, "vw_ItemSalesAnalysis_Report")
                ' Appends the invoice rows to the bill table, matching columns by name; the second
                ' table stays in the DataSet as well.
                dst1.Tables(0).Merge(dst1.Tables(1), True)

                cmd = New SqlClient.SqlCommand("select * from COMPANY_MASTER", con)
                da = New SqlClient.SqlDataAdapter
                da.SelectCommand = cmd
                ' Company rows go into the same DataSet so the report can read them from its own
                ' table next to the sales data.
                da.Fill(dst1, "COMPANY_MASTER")

                Dim myfrm As New frmReports_Viewer
                Dim rptdoc As CrystalDecisions.CrystalReports.Engine.ReportDocument = GetReport()
                rptdoc.SetDataSource(dst1)

                ' Display dates come from dDateF1/2, which were parsed only when the boxes were
                ' non-blank; a blank box sends a single space.
                If Me.MaskedTextBox1.Text.Trim <> "" Then
                    rptdoc.SetParameterValue(0, (DateCultureHelper.FormatDisplay(dDateF1)))
                Else
                    rptdoc.SetParameterValue(0, " ")
                End If
                If Me.MaskedTextBox2.Text.Trim <> "" Then
                    rptdoc.SetParameterValue(1, (DateCultureHelper.FormatDisplay(dDateF2)))
                Else
                    rptdoc.SetParameterValue(1, " ")
                End If

                ' Parameters 2 and 3 both receive the single item code, matching the SQL filter.
                rptdoc.SetParameterValue(2, txtItemFrom.Text)
                rptdoc.SetParameterValue(3, txtItemFrom.Text)
                ' Passes the default currency decimal setting so the report can format amounts.
                rptdoc.SetParameterValue("curr", Default_Currency_Decimal)
                If default_language_master_id <> 1 Then
                    rptdoc.SetParameterValue("lang", "ar")
                Else
                    rptdoc.SetParameterValue("lang", "en")
                End If

                myfrm.CrystalReportViewer1.ReportSource = rptdoc
                myfrm.Show()
            End If

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub


    ''' <summary>
    ''' Opens the item lookup dialog and, on OK, copies the code of the selected row into the item
    ''' box.
    ''' </summary>
    Private Sub txtItemFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemFrom.DoubleClick
        Dim ItemLookupFrom As New Items_HelpBarcode(True, Nothing, False)
        ItemLookupFrom.Find_Item_Master = True
        ItemLookupFrom.Default_Price_List_code = Default_Price_List_code
        ItemLookupFrom.BringToFront()
        ItemLookupFrom.TXTFIND.Focus()
        If ItemLookupFrom.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtItemFrom.Text = ItemLookupFrom.DataGridView1.CurrentRow.Cells("code").Value
        End If
    End Sub

    ''' <summary>
    ''' Defaults both dates to today, loads the group tree and branches, and checks CheckBox1 so
    ''' every item class starts selected.
    ''' </summary>
    Private Sub frmItemSalesAnalysis_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        Me.MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        filldata()
        load_branches(Me.cmb_branch, True)
        Me.CheckBox1.Checked = True
    End Sub
    ''' <summary>
    ''' Reloads the group DataSet through the shared connection opened by connect() and rebuilds the
    ''' tree from it; only SQL errors are reported, as a message box.
    ''' </summary>
    Public Sub filldata()
        Try
            Me.TreeView1.Nodes.Clear()
            connect()
            dst_groups = New DataSet
            Dim sql As String
            Dim da As SqlClient.SqlDataAdapter
            sql = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand(sql, conn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            da = New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_groups, "sc_groups")

            filltree()
        Catch ex As SqlClient.SqlException

            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Adds the root groups (PARENT is null) keyed by code, then finds each root by that key and
    ''' attaches its descendants. Any exception is swallowed, which can leave a partly built tree.
    ''' </summary>
    Public Function filltree()
        Try
            Dim dr() As DataRow = dst_groups.Tables(0).Select("[PARENT] is null")
            For Each r As DataRow In dr
                Dim txt As Object = r.Item("name")
                Dim nd As TreeNode = Me.TreeView1.Nodes.Add(r.Item("code").ToString, txt)
                nd.Tag = r
                nd.Name = r.Item("code")
            Next
            'add all
            For Each r As DataRow In dr
                Dim id As String
                id = r.Item("code")
                addchild(id, Me.TreeView1.Nodes(r("code")))
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Recursively adds every group whose PARENT equals the given code under node nd, keyed by code
    ''' so each child's Name is its code. A Nothing parent stops the recursion.
    ''' </summary>
    Public Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If IsNothing(parent) Then Exit Sub
            ' Single quotes in the code are doubled so the DataTable filter expression stays
            ' valid.
            Dim dr() As DataRow = dst_groups.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'")
            For Each r As DataRow In dr
                Dim txt As Object = r.Item("name")
                Dim n As TreeNode = nd.Nodes.Add(r.Item("code").ToString, txt)
                n.Tag = r
                addchild(r.Item("code"), n)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the first date box text as "dd/MM/yy" or "dd/MM/yyyy" and parses it with Format1
    ''' into dDateF1. Choice is by length and slash: "010224" gives "01/02/24", "01022024" gives
    ''' "01/02/2024", and "01/02/24" or "01/02/2024" keep their parts.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        If (MaskedTextBox1.Text.Length = 6) Then
            ' ddMMyy
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") < 0) Then
            'ddMMyyyy
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            yy1 = MaskedTextBox1.Text.Substring(4, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox1.Text.Length = 8 And MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            'dd/MM/yy
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 2)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox1.Text.Length = 10 And MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            'dd/MM/yyyy
            dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            yy1 = MaskedTextBox1.Text.Substring(6, 4)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            ' Any other length is parsed by CDate, formatted with GlobalDatedFromat and parsed
            ' again, then rebuilt from integers without padding, e.g. day 5, month 2, year 2024
            ' gives "5/2/2024".
            Dim s As Date = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = s.Day
            mm1 = s.Month
            yy1 = s.Year
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Same as setDateTime1 for the second date box, filling dDateF2 and the dd2/mm2/yy2/sDate2
    ''' fields.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If (MaskedTextBox2.Text.Length = 6) Then
            ' ddMMyy
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") < 0) Then
            'ddMMyyyy
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            yy2 = MaskedTextBox2.Text.Substring(4, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox2.Text.Length = 8 And MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            'dd/MM/yy
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 2)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf (MaskedTextBox2.Text.Length = 10 And MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            'dd/MM/yyyy
            dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            yy2 = MaskedTextBox2.Text.Substring(6, 4)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim s As Date = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = s.Day
            mm2 = s.Month
            yy2 = s.Year
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub

    ''' <summary>
    ''' Returns False, with a message and focus on the box, when a non-blank date fails both
    ''' validateNewDateFormat and IsDate on the slash-stripped text. A blank box is valid and clears
    ''' its boolDate flag so no date is parsed for it.
    ''' </summary>
    Function validInput() As Boolean
        Dim validateDate As New isValidDate
        validInput = True
        'check date 1
        boolDate1 = True
        boolDate2 = True
        If (MaskedTextBox1.Text.Trim() <> "" And validateDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (MaskedTextBox1.Text.Trim() <> "" And IsDate(MaskedTextBox1.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (MaskedTextBox1.Text.Trim() = "") Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            Return False
        End If
        'check date 2
        If (MaskedTextBox2.Text.Trim() <> "" And validateDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (MaskedTextBox2.Text.Trim() <> "" And IsDate(MaskedTextBox2.Text.Replace("/", ""))) Then
            validInput = True
        ElseIf (MaskedTextBox2.Text.Trim() = "") Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            Return False
        End If
    End Function


    ''' <summary>
    ''' Looks up a customer by code and returns True when a row exists, copying its name into
    ''' txt_cust_name when refill is True. SQL errors show a message and the function then returns
    ''' its default False.
    ''' </summary>
    Public Function Get_Customer_Info(ByVal codee As String, ByVal refill As Boolean) As Boolean
        Try
            Dim dst As New DataSet
            Dim conn As SqlClient.SqlConnection
            conn = GetConnection(60)
            Dim str As String
            str = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master " & _
                                              " where code=@code;"
            Dim cmd As New SqlClient.SqlCommand(str, conn)
            ' A Nothing code is sent as an empty string.
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            Dim drr As DataRow
            da.Fill(dst, "info")
            If dst.Tables.Count > 0 Then

                If dst.Tables(0).Rows.Count > 0 Then
                    drr = dst.Tables(0).Rows(0)
                    If refill = True Then
                        txt_cust_name.Text = IsNull(drr.Item("name"), "")
                    End If
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As SqlClient.SqlException

            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function


    ''' <summary>
    ''' Opens the customer list and, on OK, fills the code and name boxes, then looks the customer
    ''' up again to refresh the name.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FORM As New Cus_List_Help
        FORM.Backoffice_mode = True
        FORM.BringToFront()
        If FORM.ShowDialog = Windows.Forms.DialogResult.OK Then

            txt_cust_code.Text = IsNull(FORM.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = IsNull(FORM.Selected_Customer.Cells("name").Value, "")
            Call Get_Customer_Info(txt_cust_code.Text, True)
        End If

    End Sub

    ''' <summary>
    ''' Blank is allowed; a non-blank entry that fails both checks is reported and cleared, so the
    ''' print handler then treats it as an open start date.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim validateDate As New isValidDate
        If (Me.MaskedTextBox1.Text.Trim() <> "" And validateDate.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox1.Text.Trim() <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (MaskedTextBox1.Text.Trim() <> "") Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Text = ""
            MaskedTextBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same check for the end date; the box is cleared after focus moves back to it.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim validateDate As New isValidDate
        If (Me.MaskedTextBox2.Text.Trim() <> "" And validateDate.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox2.Text.Trim() <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", ""))) Then
            Exit Sub
        ElseIf (Me.MaskedTextBox2.Text.Trim() <> "") Then
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            MaskedTextBox2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Sets only the top-level nodes; TreeView1_AfterCheck then carries the state down to every
    ''' child.
    ''' </summary>
    Private Sub chk_groups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_groups.CheckedChanged
        For Each node As TreeNode In Me.TreeView1.Nodes
            node.Checked = chk_groups.Checked
        Next
    End Sub
    ''' <summary>
    ''' Uses the function name as an accumulator that starts as Nothing. Checked items "A" and "B"
    ''' give "('A','B')"; no checked items give "('')".
    ''' </summary>
    Public Function Get_Selected_class() As String
        For Each s As String In Me.lst_item_class.CheckedItems
            If IsNothing(Get_Selected_class) Then
                Get_Selected_class = "('" & s & "'"
            Else
                Get_Selected_class += ",'" & s & "'"
            End If


        Next
        If IsNothing(Get_Selected_class) Then Return "('')"
        Get_Selected_class += ")"
        Return Get_Selected_class
    End Function

    ''' <summary>
    ''' Checks or unchecks every item class to match the sender's state, which drives
    ''' Get_Selected_class.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If sender.checked = True Then
            For I As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(I, CheckState.Checked)
            Next
        Else
            For I As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(I, CheckState.Unchecked)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Setting Checked in code raises AfterCheck again for each child, so one click cascades
    ''' through the whole subtree.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        For Each node As TreeNode In e.Node.Nodes
            node.Checked = e.Node.Checked
        Next
    End Sub
End Class
