''' <summary>
''' Builds and shows a Crystal sales report of item lines. It filters by date range, item, supplier,
''' user, branch, location, item class and product group, and labels each line with the payment
''' method of its bill. On print, validInput checks the two date boxes and the date setters turn
''' them into dDateF1 and dDateF2. Get_Selected_Nodes then gathers the checked group tree into
''' Selected_Groups, and Get_Sql assembles the query from that list and Get_Selected_class. The
''' query rows and COMPANY_MASTER go into one DataSet, the method column is filled from
''' paymentMethods, and the data is bound to the report chosen by GetReport. At load, filldata,
''' filltree and addchild build the group tree from SC_GROUPS.
''' </summary>
Public Class frmItemSalesAnalysis_Report_payment_method
    Private Sub cmb_branch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can hold a DataRowView instead of a branch
        ' code, so the location reload is skipped until a real code is selected.
        If TypeOf cmb_branch.SelectedValue Is DataRowView Then Exit Sub
        load_Inventory(cmb_loc, CStr(cmb_branch.SelectedValue), True)
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Function Get_Sql() As String
        Get_Sql += " if @suppfrom = '' set @suppfrom = null;if @suppto = '' set @suppto = null; if  @ItemFrom='' set  @ItemFrom=null ; if  @ItemTo='' set  @ItemTo=null ; if @user_id=''  set @user_id=null;  if @group_a=''  set @group_a=null;if @DateFrom = '' set @DateFrom = null;if @DateTo = '' set @DateTo = null;"

        Get_Sql += " if @branch_code = '' set @branch_code = null ;"
        Get_Sql += " if @loc_code = '' set @loc_code = null ;"
        ' charge_perc and paymode come from the bill's first pos_bill_payment row ordered by trn,
        ' so a bill split across several modes reports only that first mode. charge_perc is 0.00
        ' when the bill has no payment row. method is an empty placeholder that the print handler
        ' fills on the client side.
        Get_Sql += " SELECT ISNULL((select top (1) ISNULL(pos_bill_payment.charge_perc, 0) from pos_bill_payment where pos_bill_payment.bill_no=Transactions.bill_no and pos_bill_payment.branch_code=Transactions.branch_code order by pos_bill_payment.trn), 0.00) as charge_perc, (select top (1) paymode from pos_bill_payment where pos_bill_payment.bill_no=Transactions.bill_no and pos_bill_payment.branch_code=Transactions.branch_code order by pos_bill_payment.trn) as paymode,'' as method,"
        ' cost is the line total (unit cost times Qty), and qty is scaled by factor. CATALOGE_NO
        ' is returned as a constant empty column.
        Get_Sql += vbLf & "  Transactions.Barcode,isnull(Transactions.vat_amt,0) as vat_amt, Transactions.Cost * Transactions.Qty  AS cost, Transactions.Qty * Transactions.factor AS qty, Transactions.Net_Price AS net_price, Bill_Mast.bill_no,Bill_Mast.Cancled, SC_MAST.NAME AS DESCR, SC_MAST.ar_descr, '' as  CATALOGE_NO, SC_MAST.SUPP_CODE, SC_MAST.GROUP_A, Bill_Mast.sales_date, Transactions.item_code, SC_GROUPS.NAME AS group_name"
        Get_Sql += " FROM         Bill_Mast AS Bill_Mast INNER JOIN"
        Get_Sql += "                        Transactions AS Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN"
        Get_Sql += "                       SC_MAST AS SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN "
        Get_Sql += " SC_GROUPS ON SC_MAST.GROUP_A = SC_GROUPS.CODE "

        Get_Sql += "WHERE   "

        ' A NULL Cancled counts as not cancelled. Bill number 0 is always excluded.
        Get_Sql += "    (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (Bill_Mast.Bill_no <> 0)   and   "
        ' With no date bound, each side falls back to the row's own sales_date. A row whose
        ' sales_date is NULL fails the BETWEEN test either way.
        Get_Sql += " Bill_Mast.sales_date between   isnull(@DateFrom,Bill_Mast.sales_date) and isnull(@DateTo,Bill_Mast.sales_date)   "
        Get_Sql += "   and    Transactions.item_code   between   isnull(@ItemFrom,Transactions.item_code) and isnull(@ItemTo,Transactions.item_code)  "
        ' Get_Selected_class always returns a parenthesised list. With nothing checked it returns
        ' (''), which keeps the IN clause valid but matches only an empty stock_type.
        Get_Sql += " and (sc_mast.stock_type in " + Get_Selected_class() + ")"
        Get_Sql += " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code))"
        ' A NULL status is treated as 'P'.
        Get_Sql += " and (isnull(Bill_Mast.status,'P')='P')"
        Get_Sql += " and (Transactions.branch_code=isnull(@branch_code,Transactions.branch_code))"
        ' The two supplier bounds are tested separately, so supplying only one gives an open-ended
        ' range.
        Get_Sql += " and (@suppfrom is null or SC_MAST.SUPP_CODE >= @suppfrom) and (@suppto is null or SC_MAST.SUPP_CODE <= @suppto)"
        Get_Sql += " and (Bill_Mast.user_id =isnull(@user_id,Bill_Mast.user_id))"


        ' Selected_Groups is Nothing when no tree node is checked, and then every group passes.
        ' Otherwise it is already quoted text and is pasted into the IN list as is.
        If Not IsNothing(Selected_Groups) Then
            Get_Sql += " and (SC_MAST.GROUP_A in (" & Selected_Groups & "))"
        End If
    End Function
    ''' <summary>
    ''' Walks the tree depth-first from the given collection, or from the root when passed Nothing.
    ''' Each checked node's Name is appended quoted, with inner quotes doubled. For example, checked
    ''' nodes A and B'C give 'A','B''C'. It appends to whatever Selected_Groups already holds, so
    ''' the caller must reset it first.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Dim t As TreeNode
        Try
            If IsNothing(n) Then
                n = TreeView1.Nodes
            End If
            For Each tt In n
                t = tt
                If t.Checked = True Then
                    If IsNothing(Selected_Groups) Then
                        Selected_Groups = "'" & t.Name.Replace("'", "''") & "'"
                    Else
                        Selected_Groups += ",'" & t.Name.Replace("'", "''") & "'"
                    End If
                End If
                ' Children are visited whether or not their parent is checked, so a checked child
                ' under an unchecked parent is still collected.
                Get_Selected_Nodes(t.Nodes)
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' When default_language_master_id is not 1, the Arabic .rpt from Report_Path is used;
    ''' otherwise the English one is. If that file is absent, both branches fall back to the
    ''' compiled ItemSalesAnalysis_Report_en_payment class.
    ''' </summary>
    Function GetReport() As CrystalDecisions.CrystalReports.Engine.ReportDocument

        Dim Report As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        If default_language_master_id <> 1 Then
            If System.IO.File.Exists(mycon.con().Report_Path & "\ItemSalesAnalysis_Report_ar_payment.rpt") Then
                Report.Load(mycon.con().Report_Path & "\ItemSalesAnalysis_Report_ar_payment.rpt")

            Else
                Report = New ItemSalesAnalysis_Report_en_payment
            End If


        Else
            If System.IO.File.Exists(mycon.con().Report_Path & "\ItemSalesAnalysis_Report_en_payment.rpt") Then
                Report.Load(mycon.con().Report_Path & "\ItemSalesAnalysis_Report_en_payment.rpt")

            Else
                Report = New ItemSalesAnalysis_Report_en_payment
            End If

        End If

        Return Report
    End Function
    Private Sub ptnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If validInput() Then
                ' validInput sets these flags. Only a non-blank box is parsed into dDateF1 or
                ' dDateF2, which feed report parameters 0 and 1.
                If boolDate1 = True Then
                    setDateTime1()

                End If
                If boolDate2 = True Then
                    setDateTime2()

                End If
                ' The reset must come before the walk because Get_Selected_Nodes only appends.
                ' Without it, groups from an earlier print would carry over.
                Selected_Groups = Nothing
                Get_Selected_Nodes(Nothing)
                Dim conx As SqlClient.SqlConnection = Code.GetConnection(60)
                ' Get_Sql runs here, after Selected_Groups is rebuilt, so the group filter matches
                ' the tree's current checks.
                Dim cmd As New SqlClient.SqlCommand(Get_Sql, conx)

                cmd.CommandType = CommandType.Text
                ' CommandTimeout is in seconds, so this value effectively removes the limit for
                ' long reports.
                cmd.CommandTimeout = 100000000
                ' Dates are sent as strings formatted with GlobalDatedFromat. An empty string
                ' means no bound, because the SQL preamble turns it into NULL.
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

                ' A blank text box sends '', which the preamble turns into NULL, so that filter is
                ' dropped.
                cmd.Parameters.AddWithValue("@ItemFrom", txtItemFrom.Text)
                cmd.Parameters.AddWithValue("@suppfrom", TextBox1.Text)
                cmd.Parameters.AddWithValue("@suppto", TextBox1.Text)

                cmd.Parameters.AddWithValue("@ItemTo", txtItemFrom.Text)

                cmd.Parameters.AddWithValue("@user_id", TextBox3.Text)
                ' The group filter in the query comes from the Selected_Groups IN list rather than
                ' from @Group_a.
                cmd.Parameters.AddWithValue("@Group_a", "")
                cmd.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
                Dim da = New SqlClient.SqlDataAdapter
                Dim ds = New DataSet
                da.SelectCommand = cmd
                ' Because this table is filled first, it is ds.Tables(0) in the payment-method
                ' loop below.
                da.Fill(ds, "vw_ItemSalesAnalysis_Report")
                ' The same connection is reused to load the company header data into a second
                ' table of the same DataSet.
                cmd = New SqlClient.SqlCommand("select * from COMPANY_MASTER", conx)
                da = New SqlClient.SqlDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds, "COMPANY_MASTER")
                Dim showReports = New frmReports_Viewer
                Dim Report As CrystalDecisions.CrystalReports.Engine.ReportDocument = GetReport()

                ' Each row's paymode is trimmed and matched case-insensitively against Code,
                ' skipping null entries. For example, " cash " matches a Code of CASH.
                ' Convert.ToString turns a DBNull paymode into an empty string. Rows with no match
                ' keep their empty method.
                If paymentMethods.Count > 0 Then
                    For Each dh As DataRow In ds.Tables(0).Rows
                        Dim trn = paymentMethods.FirstOrDefault(Function(x) x IsNot Nothing AndAlso String.Equals(x.Code, Convert.ToString(dh("paymode")).Trim(), StringComparison.OrdinalIgnoreCase))
                        If trn IsNot Nothing Then dh("method") = trn.Name
                    Next
                End If

                ' AcceptChanges commits the method edits, so the rows reach the report as
                ' unchanged data.
                ds.AcceptChanges()
                Report.SetDataSource(ds)

                ' Parameters 0 and 1 carry the display dates. A blank box sends a single space,
                ' and dDateF1 is only refreshed when the box is non-blank.
                If MaskedTextBox1.Text.Trim <> "" Then
                    Report.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    Report.SetParameterValue(0, " ")
                End If

                If MaskedTextBox2.Text.Trim <> "" Then
                    Report.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    Report.SetParameterValue(1, " ")
                End If
                ' Parameters 2 and 3 both receive the item code box text.
                Report.SetParameterValue(2, txtItemFrom.Text)
                Report.SetParameterValue(3, txtItemFrom.Text)

                ' curr passes the currency decimals. lang follows the same language rule as
                ' GetReport.
                Report.SetParameterValue("curr", Default_Currency_Decimal)
                If default_language_master_id <> 1 Then
                    Report.SetParameterValue("lang", "ar")
                Else
                    Report.SetParameterValue("lang", "en")
                End If
                showReports.CrystalReportViewer1.ReportSource = Report
                showReports.Show()

            End If
        Catch ex As Exception
            ' Any failure while building or binding the report is reported here and no viewer is
            ' opened.
            MessageBox.Show(Convert.ToString(ex.Message))

        End Try
    End Sub

    Private Sub txtItemFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemFrom.DoubleClick
        ' Opens the item lookup dialog. If it returns OK, the code cell of the selected grid row
        ' goes into txtItemFrom.
        Dim help As New Items_HelpBarcode(True)
        help.Find_Item_Master = True
        help.Default_Price_List_code = Default_Price_List_code
        help.BringToFront()
        help.TXTFIND.Focus()


        If help.ShowDialog = DialogResult.OK Then
            txtItemFrom.Text = help.DataGridView1.CurrentRow.Cells("code").Value

        End If
    End Sub

    Private Sub frmItemSalesAnalysis_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Both date boxes default to today, so a report printed at once covers only the current
        ' day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        ' Setting this raises CheckedChanged when the state changes, which checks every item
        ' class.
        CheckBox1.Checked = True
        Call filldata()
        ' Branches are loaded before locations so that locations can be filtered by the selected
        ' branch.
        load_branches(cmb_branch, True)
        load_Inventory(cmb_loc, CStr(cmb_branch.SelectedValue), True)

    End Sub

#Region "Sales Header"
    ''' <summary>
    ''' Day, month and year pieces and the rebuilt date strings used by setDateTime1 and
    ''' setDateTime2.
    ''' </summary>
    Dim dd1, mm1, yy1, sDate1, dd2, mm2, yy2, sDate2 As String
    Dim dDateF1, dDateF2 As System.DateTime
    ''' <summary>
    ''' Set by validInput: False means the matching date box was blank and is not parsed.
    ''' </summary>
    Private boolDate1 As Boolean = False
    Private boolDate2 As Boolean = False

    ''' <summary>
    ''' The culture passed to DateTime.Parse when the rebuilt dd/mm/yy or dd/mm/yyyy strings are
    ''' parsed.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Quoted, comma-separated group codes; Nothing means no group filter.
    ''' </summary>
    Dim Selected_Groups As String

    ''' <summary>
    ''' Reloads every SC_GROUPS row, ordered by name, into dst_groups and rebuilds the tree from it.
    ''' Only SqlException is caught here.
    ''' </summary>
    Public Sub filldata()
        Try
            ' The tree is cleared first so that a second call does not add the nodes twice.
            TreeView1.Nodes.Clear()
            Call connect()
            dst_groups = New DataSet
            Dim CMDTXT As String = "Select * From SC_GROUPS ORDER BY NAME"
            Dim SqlCommand = New SqlClient.SqlCommand(CMDTXT, conn)
            SqlCommand.CommandType = CommandType.Text
            Dim Dataa As Integer = SqlCommand.ExecuteNonQuery()

            Dim da = New SqlClient.SqlDataAdapter
            da.SelectCommand = SqlCommand

            da.Fill(dst_groups, "sc_groups")
            Call filltree()

        Catch myerror As SqlClient.SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Dim dst_groups As New DataSet
    ''' <summary>
    ''' Rows with a NULL PARENT become root nodes in name order, keyed and named by their code, with
    ''' the row kept in Tag. A second pass attaches descendants under each root. Errors are
    ''' swallowed, leaving whatever was built so far.
    ''' </summary>
    Function filltree()
        Try
            Dim parents() As DataRow
            parents = dst_groups.Tables(0).Select("[PARENT] is null")
            Dim Item As DataRow
            Dim nd As TreeNode
            For Each Item In parents
                nd = TreeView1.Nodes.Add(Item("code").ToString, Item("name"))
                nd.Tag = Item
                nd.Name = Item("code")
            Next
            ' Loop through each parent row.
            For Each Item In parents
                ' Nodes.Item(code) looks up the root by the key given when it was added.
                addchild(Item("code"), TreeView1.Nodes.Item(Item("code")))
            Next
        Catch myerror As System.Exception

        End Try
    End Function

    ''' <summary>
    ''' Adds every row whose PARENT equals this code under nd and then recurses into each of them.
    ''' Quotes in the code are doubled so the DataTable Select expression stays valid. Nodes.Add
    ''' with a key also sets the child's Name, which Get_Selected_Nodes reads.
    ''' </summary>
    Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If Not IsNothing(parent) Then
                Dim children() As DataRow = dst_groups.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'")
                Dim Item As DataRow
                Dim parentNode As TreeNode
                For Each Item In children
                    parentNode = nd.Nodes.Add(Item("code").ToString, Item("name"))
                    parentNode.Tag = Item
                    addchild(Item("code"), parentNode)
                Next
            End If
        Catch myerror As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns MaskedTextBox1's text into dDateF1. The text is split into day, month and year by
    ''' length and slash position, rejoined as d/m/y, and parsed with Format1. The cases are: 6
    ''' characters as ddMMyy, 8 without slashes as ddMMyyyy, 8 with slashes as dd/MM/yy, and 10 with
    ''' slashes as dd/MM/yyyy. For example, 25122024 becomes 25/12/2024. Any other length goes
    ''' through CDate.
    ''' </summary>
    Private Sub setDateTime1()
        sDate1 = ""
        If Me.MaskedTextBox1.Text.Length = 6 Then
            dd1 = (Me.MaskedTextBox1.Text.Trim.Substring(0, 2))
            mm1 = (Me.MaskedTextBox1.Text.Trim.Substring(2, 2))
            yy1 = (Me.MaskedTextBox1.Text.Substring(4, 2))
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = System.DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 8 And (Me.MaskedTextBox1.Text.IndexOf("/") < 0) Then
            dd1 = (Me.MaskedTextBox1.Text.Trim.Substring(0, 2))
            mm1 = (Me.MaskedTextBox1.Text.Trim.Substring(2, 2))
            yy1 = (Me.MaskedTextBox1.Text.Substring(4, 4))
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = System.DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 8 And (Me.MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            dd1 = (Me.MaskedTextBox1.Text.Trim.Substring(0, 2))
            mm1 = (Me.MaskedTextBox1.Text.Trim.Substring(3, 2))
            yy1 = (Me.MaskedTextBox1.Text.Substring(6, 2))
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = System.DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 10 And (Me.MaskedTextBox1.Text.IndexOf("/") >= 0) Then
            dd1 = (Me.MaskedTextBox1.Text.Trim.Substring(0, 2))
            mm1 = (Me.MaskedTextBox1.Text.Trim.Substring(3, 2))
            yy1 = (Me.MaskedTextBox1.Text.Substring(6, 4))
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = System.DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim aDate As Date
            aDate = Format(CDate(Me.MaskedTextBox1.Text), GlobalDatedFromat)
            dd1 = (aDate.Day)
            mm1 = (aDate.Month)
            yy1 = (aDate.Year)
            sDate1 = dd1 + "/" + mm1 + "/" + yy1
            dDateF1 = System.DateTime.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Does the same for MaskedTextBox2 and stores the result in dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        sDate2 = ""
        If Me.MaskedTextBox2.Text.Length = 6 Then
            dd2 = (Me.MaskedTextBox2.Text.Trim.Substring(0, 2))
            mm2 = (Me.MaskedTextBox2.Text.Trim.Substring(2, 2))
            yy2 = (Me.MaskedTextBox2.Text.Substring(4, 2))
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = System.DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 8 And (Me.MaskedTextBox2.Text.IndexOf("/") < 0) Then
            dd2 = (Me.MaskedTextBox2.Text.Trim.Substring(0, 2))
            mm2 = (Me.MaskedTextBox2.Text.Trim.Substring(2, 2))
            yy2 = (Me.MaskedTextBox2.Text.Substring(4, 4))
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = System.DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 8 And (Me.MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            dd2 = (Me.MaskedTextBox2.Text.Trim.Substring(0, 2))
            mm2 = (Me.MaskedTextBox2.Text.Trim.Substring(3, 2))
            yy2 = (Me.MaskedTextBox2.Text.Substring(6, 2))
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = System.DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 10 And (Me.MaskedTextBox2.Text.IndexOf("/") >= 0) Then
            dd2 = (Me.MaskedTextBox2.Text.Trim.Substring(0, 2))
            mm2 = (Me.MaskedTextBox2.Text.Trim.Substring(3, 2))
            yy2 = (Me.MaskedTextBox2.Text.Substring(6, 4))
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = System.DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        Else
            Dim aDate As Date
            aDate = Format(CDate(Me.MaskedTextBox2.Text), GlobalDatedFromat)
            dd2 = (aDate.Day)
            mm2 = (aDate.Month)
            yy2 = (aDate.Year)
            sDate2 = dd2 + "/" + mm2 + "/" + yy2
            dDateF2 = System.DateTime.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If
    End Sub
    ''' <summary>
    ''' Both flags reset to True on every call. A non-blank box passes if isValidDate or IsDate
    ''' accepts its text with the slashes removed, and a blank box clears its flag. The first
    ''' invalid box shows a message, takes focus and makes the result False without checking the
    ''' second box.
    ''' </summary>
    Public Function validInput() As Boolean
        Dim vd As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True
        If Me.MaskedTextBox1.Text.Trim <> "" And vd.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", "")) Then
            validInput = True
        ElseIf Me.MaskedTextBox1.Text.Trim <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf Me.MaskedTextBox1.Text.Trim = "" Then
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Focus()
            validInput = False
            Exit Function
        End If
        If Me.MaskedTextBox2.Text.Trim <> "" And vd.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", "")) Then
            validInput = True
        ElseIf Me.MaskedTextBox2.Text.Trim <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf Me.MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            validInput = False
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Non-blank text that fails both checks is shown as an error and cleared, so no invalid date
    ''' stays in the box; a blank box is accepted.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim vd As New isValidDate
        If Me.MaskedTextBox1.Text.Trim <> "" And vd.validateNewDateFormat(Me.MaskedTextBox1.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf Me.MaskedTextBox1.Text.Trim <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf Me.MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Text = ""
            Me.MaskedTextBox1.Focus()
            Exit Sub
        Else
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Applies the same check and clearing to the second date box.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim vd As New isValidDate
        If Me.MaskedTextBox2.Text.Trim <> "" And vd.validateNewDateFormat(Me.MaskedTextBox2.Text.Replace("/", "")) Then
            Exit Sub
        ElseIf Me.MaskedTextBox2.Text.Trim <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf Me.MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            Me.MaskedTextBox2.Text = ""
            Exit Sub
        Else
            Exit Sub
        End If

    End Sub
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        ' The lookup settings are assigned before the dialog opens. On OK, the first cell of the
        ' selected row is written into the active control, the double-clicked supplier box.
        Dim help As New All_Help
        clname = "code,name"
        tab_name = "dbo.vw_supplier_party"
        clorder = "code"
        CLWHERE = ""
        clcode = "code"
        clbname = "name"
        If help.ShowDialog = DialogResult.OK Then
            Me.ActiveControl.Text = help.DataGridView1.CurrentRow.Cells(0).Value

        End If
    End Sub
    Private Sub chk_groups_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_groups.CheckedChanged
        ' Only the roots are set here; TreeView1_AfterCheck spreads each change down to their
        ' descendants.
        For Each n As TreeNode In TreeView1.Nodes
            n.Checked = chk_groups.Checked
        Next
    End Sub

    Private Sub TextBox3_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.DoubleClick
        Try
            ' Shows the user lookup the same way as the supplier lookup. Only SQL errors are
            ' caught and shown.
            Dim help As New All_Help
            clname = "user_id,user_name"
            tab_name = "usermast"
            clorder = "user_id"
            CLWHERE = ""
            clcode = "user_id"
            clbname = "user_name"
            If help.ShowDialog = DialogResult.OK Then
                Me.ActiveControl.Text = help.DataGridView1.CurrentRow.Cells(0).Value

            End If
        Catch myerror As SqlClient.SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
#End Region
    ''' <summary>
    ''' Builds a list such as ('S','N') from the checked item classes, in list order. The function
    ''' name is the accumulator: the first item opens the parenthesis and the last step closes it.
    ''' With nothing checked it returns ('').
    ''' </summary>
    Function Get_Selected_class() As String
        For Each n As String In lst_item_class.CheckedItems

            If IsNothing(Get_Selected_class) Then
                Get_Selected_class = "('" & n & "'"
            Else
                Get_Selected_class += ",'" & n & "'"
            End If

        Next

        If IsNothing(Get_Selected_class) Then
            Return "('')"
        End If
        Get_Selected_class += ")"

    End Function
    ''' <summary>
    ''' Checks or unchecks every item class to match this box.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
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
    ''' Setting Checked on each child raises AfterCheck for that child as well, so one change
    ''' spreads through the whole subtree.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        For Each n As TreeNode In e.Node.Nodes
            n.Checked = e.Node.Checked
        Next
    End Sub

End Class
