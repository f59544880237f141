' Builds and shows a sales summary per item: form controls supply date, item, supplier, user,
' branch, location, stock-class, group and sales-mode filters, which become a parameterised SQL
' batch plus a few IN lists spliced into its text. Print validates the two date boxes, turns them
' into display dates, gathers the checked group codes from the tree, runs the batch and a company
' query into one DataSet, and hands that to a Crystal report chosen by language. Selected_Groups
' is shared state that must be reset and rebuilt before Get_Sql runs. The group tree is built at
' load from SC_GROUPS by walking PARENT links.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Public Class frm_top_item_sold
    ''' <summary>
    ''' Day, month and year pieces and the rebuilt date string for the from date, filled only by
    ''' setDateTime1; the next line holds the same for the to date and setDateTime2.
    ''' </summary>
    Dim dd1 As String, mm1 As String, yy1 As String, sDate1 As String
    Dim dd2 As String, mm2 As String, yy2 As String, sDate2 As String
    ''' <summary>
    ''' Parsed from and to dates, used only for the report's first two display parameters.
    ''' </summary>
    Dim dDateF1, dDateF2 As Date
    Dim boolDate1 As Boolean = False ' flag to indicate if user has been selected from Date
    Dim boolDate2 As Boolean = False ' flag to indicate if user has been selected  to Date
    ''' <summary>
    ''' Culture used to parse the rebuilt day/month/year strings in setDateTime1 and setDateTime2.
    ''' </summary>
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Private Sub cmb_branch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the branch combo is still being bound, SelectedValue can be a DataRowView rather
        ' than a code; skipping that case keeps a row object from being passed as the branch when
        ' locations are reloaded.
        If Not TypeOf cmb_branch.SelectedValue Is DataRowView Then

            Code.load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)

        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub
    Public Function Get_Sql() As String


        Dim sqlstr As String

        ' Blank text parameters are turned into NULL at the start of the batch, so each ISNULL(@x,
        ' column) test below reduces to comparing the column with itself, which passes any row
        ' whose column is not NULL; for example an empty @user_id matches every bill with a user.
        sqlstr += " if @suppfrom = '' set @suppfrom = null;if @suppto = '' set @suppto = null; if  @ItemFrom='' set  @ItemFrom=null ; if  @ItemTo='' set  @ItemTo=null ; if @user_id=''  set @user_id=null;  if @group_a=''  set @group_a=null;if @DateFrom = '' set @DateFrom = null;if @DateTo = '' set @DateTo = null;"

        sqlstr += " if @branch_code = '' set @branch_code = null ;"
        sqlstr += " if @loc_code = '' set @loc_code = null ;"
        ' One row per item: quantity is scaled by factor, cost is Cost times the raw Qty, and
        ' NetPrice removes VAT (NULL VAT counted as 0) from Net_Price. Bill_Mast and Transactions
        ' join on both bill number and branch.
        sqlstr += " SELECT   Transactions.item_code, Transactions.Barcode, SC_MAST.NAME , SUM(Transactions.Qty * Transactions.factor) AS qty, SUM(Transactions.amt_disc) AS Discount, SUM(ISNULL(Transactions.vat_amt, " & vbNewLine & _
                         "                         0)) AS VAT_Amt, SUM(Transactions.Cost * Transactions.Qty) AS Cost, SUM(Transactions.Net_Price-isnull(Transactions.vat_amt,0)) AS NetPrice" & vbNewLine & _
"FROM            Bill_Mast AS Bill_Mast INNER JOIN" & vbNewLine & _
                         "                         Transactions AS Transactions ON Bill_Mast.bill_no = Transactions.bill_no AND Bill_Mast.branch_code = Transactions.branch_code INNER JOIN" & vbNewLine & _
                         "                         SC_MAST AS SC_MAST ON Transactions.item_code = SC_MAST.code INNER JOIN" & vbNewLine & _
                         "                         SC_GROUPS ON SC_MAST.GROUP_A = SC_GROUPS.CODE "

        sqlstr += "  WHERE   "

        ' Cancelled bills and bill number 0 are excluded; a NULL Cancled counts as not cancelled.
        sqlstr += "    (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (Bill_Mast.Bill_no <> 0)   and   "

        sqlstr += " Bill_Mast.sales_date between   isnull(@DateFrom,Bill_Mast.sales_date) and isnull(@DateTo,Bill_Mast.sales_date)   "
        sqlstr += "   and    Transactions.item_code   between   isnull(@ItemFrom,Transactions.item_code) and isnull(@ItemTo,Transactions.item_code)  "
        ' Stock classes are spliced in as literal text from the checked list, not passed as
        ' parameters.
        sqlstr += " and (sc_mast.stock_type in " & Get_Selected_class() & ")"
        sqlstr += " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code))"
        ' Only bills whose status is 'P' are counted, with a NULL status treated as 'P'.
        sqlstr += " and (isnull(Bill_Mast.status,'P')='P')"
        sqlstr += " and (Transactions.branch_code=isnull(@branch_code,Transactions.branch_code))"
        ' Supplier bounds use an explicit IS NULL test rather than ISNULL, so with no supplier
        ' given, items whose SUPP_CODE is NULL are still included.
        sqlstr += " and (@suppfrom is null or SC_MAST.SUPP_CODE >= @suppfrom) and (@suppto is null or SC_MAST.SUPP_CODE <= @suppto)"
        sqlstr += " and (Bill_Mast.user_id =isnull(@user_id,Bill_Mast.user_id))"

        ' Sales mode index 1 keeps only lines with quantity zero or more and index 2 only negative
        ' quantities; index 0 or any other adds no quantity filter. The filter applies per
        ' transaction line, before grouping.
        Select Case cmb_sales_mode.SelectedIndex

            Case 2
                sqlstr += " and (Transactions.qty < 0) "

            Case 1
                sqlstr += " and (Transactions.qty >= 0)"


        End Select
        ' Selected_Groups is Nothing when no tree node is checked, so no group filter is added and
        ' all groups pass; the codes in it are already quoted and escaped by Get_Selected_Nodes.
        If Not IsNothing(Selected_Groups) Then
            sqlstr += " and (SC_MAST.GROUP_A in (" + Selected_Groups + "))"
        End If

        ' Bill_Mast.Cancled is not grouped, so bills with a NULL or 'N' Cancled value add to the
        ' same row for an item.
        sqlstr += " GROUP BY Transactions.Barcode, SC_MAST.NAME, Transactions.item_code  "
        Return sqlstr
    End Function
    Dim Selected_Groups As String
    ''' <summary>
    ''' Walks the tree depth first, appending each checked node's Name (its group code) to
    ''' Selected_Groups as a quoted, comma-separated list with single quotes doubled. Passing
    ''' Nothing starts at the roots. Children are visited whether or not their parent is checked,
    ''' and the list only grows, so the caller must reset Selected_Groups to Nothing before each run
    ''' or earlier codes are repeated.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Try

            If IsNothing(n) Then
                n = TreeView1.Nodes
            End If
            For Each nd As TreeNode In n
                If nd.Checked Then
                    If IsNothing(Selected_Groups) Then
                        Selected_Groups = "'" + nd.Name.Replace("'", "''") + "'"
                    Else
                        Selected_Groups += ",'" + nd.Name.Replace("'", "''") + "'"
                    End If
                End If
                Get_Selected_Nodes(nd.Nodes)

            Next

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Picks the report layout: a default_language_master_id other than 1 loads the Arabic .rpt
    ''' from the report folder, 1 loads the English one, and a missing file falls back to the
    ''' compiled English report class. Paper index 0, and index 1 under either radio choice, resolve
    ''' the same way.
    ''' </summary>
    Public Function GetReport() As ReportDocument
        Dim report As New ReportDocument
        Select Case cmb_paper_size.SelectedIndex

            Case 0

                If Not default_language_master_id = 1 Then
                    Dim report_path1 = mycon.con.Report_Path & "\rpt_top_item_sold_ar.rpt"
                    If System.IO.File.Exists(report_path1) Then
                        report.Load(report_path1, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        report = New rpt_top_item_sold_en
                    End If
                Else
                    Dim report_path1 = mycon.con.Report_Path & "\rpt_top_item_sold_en.rpt"
                    If System.IO.File.Exists(report_path1) Then
                        report.Load(report_path1, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                    Else
                        report = New rpt_top_item_sold_en
                    End If
                End If
            Case 1
                If rd_item_code.Checked Then
                    If Not default_language_master_id = 1 Then
                        Dim report_path1 = mycon.con.Report_Path & "\rpt_top_item_sold_ar.rpt"
                        If System.IO.File.Exists(report_path1) Then
                            report.Load(report_path1, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            report = New rpt_top_item_sold_en
                        End If
                    Else
                        Dim report_path1 = mycon.con.Report_Path & "\rpt_top_item_sold_en.rpt"
                        If System.IO.File.Exists(report_path1) Then
                            report.Load(report_path1, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            report = New rpt_top_item_sold_en
                        End If
                    End If
                Else


                    If Not default_language_master_id = 1 Then
                        Dim report_path1 = mycon.con.Report_Path & "\rpt_top_item_sold_ar.rpt"
                        If System.IO.File.Exists(report_path1) Then
                            report.Load(report_path1, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            report = New rpt_top_item_sold_en
                        End If
                    Else
                        Dim report_path1 = mycon.con.Report_Path & "\rpt_top_item_sold_en.rpt"
                        If System.IO.File.Exists(report_path1) Then
                            report.Load(report_path1, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            report = New rpt_top_item_sold_en
                        End If
                    End If
                End If


        End Select

        Return report
    End Function
    ''' <summary>
    ''' Order matters: validInput sets the boolDate flags that decide whether display dates are
    ''' parsed, and Selected_Groups must be cleared and rebuilt before Get_Sql reads it.
    ''' </summary>
    Private Sub ptnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try


            If validInput() Then
                If boolDate1 = True Then
                    setDateTime1()
                End If
                If boolDate2 = True Then
                    setDateTime2()
                End If
                Selected_Groups = Nothing
                Get_Selected_Nodes(Nothing)

                Dim Conn = GetConnection(60)
                Dim cmd As New SqlCommand(Get_Sql, Conn)
                cmd.CommandType = CommandType.Text
                ' Dates go to SQL as text in GlobalDatedFromat; an unparseable or blank box sends
                ' an empty string, which the batch turns into NULL and so sets no date bound.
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
                ' Both item bounds come from txtItemFrom and both supplier bounds from TextBox1,
                ' so a filled box selects exactly one item or supplier, e.g. supplier text S01
                ' makes the range S01 to S01; a blank box becomes NULL and filters nothing.
                cmd.Parameters.AddWithValue("@ItemFrom", txtItemFrom.Text)
                cmd.Parameters.AddWithValue("@suppfrom", TextBox1.Text)
                cmd.Parameters.AddWithValue("@suppto", TextBox1.Text)
                cmd.Parameters.AddWithValue("@ItemTo", txtItemFrom.Text)

                cmd.Parameters.AddWithValue("@user_id", TextBox3.Text)
                cmd.Parameters.AddWithValue("@Group_a", "")
                ' Location and branch go in as the combos' selected values; the batch nulls them
                ' only when they arrive as empty strings.
                cmd.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
                cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)

                Dim da As New SqlDataAdapter
                Dim ds As New DataSet
                da.SelectCommand = cmd
                ' The summary rows land in table top_sold_item and the company rows in
                ' COMPANY_MASTER of the same DataSet, which SetDataSource later hands to the
                ' report as a whole.
                da.Fill(ds, "top_sold_item")
                cmd = New SqlCommand("select * from COMPANY_MASTER", Conn)
                da = New SqlDataAdapter
                da.SelectCommand = cmd
                da.Fill(ds, "COMPANY_MASTER")
                Dim frm As New frmReports_Viewer
                Dim report = GetReport()
                ' Paper index 0 sets Thermall on the viewer.
                Select Case cmb_paper_size.SelectedIndex

                    Case 0
                        frm.Thermall = True
                End Select
                report.SetDataSource(ds)
                ' Report parameters 0 and 1 carry the display form of the parsed dates, or a
                ' single space when the box is blank; the blank test matches validInput's, so a
                ' non-blank box means dDateF1 or dDateF2 was set earlier in this same click.
                If MaskedTextBox1.Text.Trim <> "" Then
                    report.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    report.SetParameterValue(0, " ")

                End If
                If MaskedTextBox2.Text.Trim <> "" Then
                    report.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    report.SetParameterValue(1, " ")

                End If
                ' Parameters 2 and 3 both show the single item code, matching the collapsed item
                ' range sent to SQL.
                report.SetParameterValue(2, txtItemFrom.Text)
                report.SetParameterValue(3, txtItemFrom.Text)

                ' lang follows the same language test that GetReport used to pick the layout.
                report.SetParameterValue("curr", Default_Currency_Decimal)
                If Not default_language_master_id = 1 Then
                    report.SetParameterValue("lang", "ar")
                Else
                    report.SetParameterValue("lang", "en")
                End If
                frm.CrystalReportViewer1.ReportSource = report
                frm.Show()

            End If


        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the item lookup and, on OK, copies the code column of its current row into
    ''' txtItemFrom, which feeds both item bounds.
    ''' </summary>
    Private Sub txtItemFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtItemFrom.DoubleClick
        Dim frm As New Items_HelpBarcode(True, Nothing, False)
        frm.Find_Item_Master = True
        frm.Default_Price_List_code = Default_Price_List_code
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog() = DialogResult.OK Then
            txtItemFrom.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
        End If
    End Sub
    ''' <summary>
    ''' Defaults: sales mode 0 (no quantity filter) and both date boxes set to today, so the report
    ''' covers a single day; checking CheckBox1 raises its handler, which ticks every stock class,
    ''' when the box was unchecked before. Locations load after branches because they depend on the
    ''' selected branch.
    ''' </summary>
    Private Sub frmItemSalesAnalysis_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cmb_sales_mode.SelectedIndex = 0
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        CheckBox1.Checked = True

        filldata()
        load_branches(cmb_branch, True)

        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        ' Paper index 1 is the default layout; rd_barcode also forces this index.
        cmb_paper_size.SelectedIndex = 1
    End Sub
    Dim dst_groups As New DataSet
    ''' <summary>
    ''' Reloads SC_GROUPS, ordered by name, into dst_groups and rebuilds the tree from it; the tree
    ''' is cleared first so repeated calls do not duplicate nodes. Only SqlException is caught here.
    ''' </summary>
    Sub filldata()

        Try
            TreeView1.Nodes.Clear()
            Call connect()
            dst_groups = New DataSet
            Dim sqlstr As String = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd = New SqlCommand(sqlstr, conn)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            Dim da = New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_groups, "sc_groups")
            filltree()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Builds the group tree in two passes: first every group with a NULL PARENT becomes a root
    ''' keyed and named by its code, then each root's descendants are attached by looking the root
    ''' up again by that key. Since rows are sorted by name, roots appear in name order. Any
    ''' exception is swallowed, leaving whatever nodes were added so far.
    ''' </summary>
    Function filltree()
        Try
            Dim parents = dst_groups.Tables(0).Select("[PARENT] is null")
            For Each p In parents
                Dim nd = TreeView1.Nodes.Add(p("code").ToString(), p("name"))
                nd.Tag = p
                nd.Name = p("code")
            Next

            For Each p In parents
                addchild(p("code"), TreeView1.Nodes(p("code")))
            Next

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Recursively adds every group whose PARENT equals the given code under nd, depth first. The
    ''' code is quote-escaped because it is spliced into a DataTable.Select expression. PARENT links
    ''' must form a tree: a group that is its own ancestor would make this recurse without end.
    ''' </summary>
    Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If Not IsNothing(parent) Then
                Dim childs = dst_groups.Tables(0).Select("[PARENT] ='" + parent.Replace("'", "''") + "'")
                For Each ch In childs
                    ' Nodes.Add(key, text) sets the node's Name to the key, so children carry
                    ' their group code in Name just as roots do, which Get_Selected_Nodes relies
                    ' on.
                    Dim ndc = nd.Nodes.Add(ch("code").ToString(), ch("name"))
                    ndc.Tag = ch
                    addchild(ch("code"), ndc)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the from date as day/month/year text according to the box's length and slashes,
    ''' then parses it with Format1 into dDateF1: 6 characters is ddMMyy, 8 without a slash
    ''' ddMMyyyy, 8 with slashes dd/MM/yy, 10 with slashes dd/MM/yyyy. For example a 10-character
    ''' value takes characters 0-1 as day, 3-4 as month and 6-9 as year.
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
            ' Other lengths fall back to CDate and take numeric day, month and year; these are not
            ' zero-padded, so day 5 becomes 5 rather than 05.
            Dim dtFrom As Date = CDate(Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            dd1 = dtFrom.Day
            mm1 = dtFrom.Month
            yy1 = dtFrom.Year
            sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, Globalization.DateTimeStyles.None)
        End If

    End Sub
    ''' <summary>
    ''' Same parsing as setDateTime1, applied to the to date and writing dd2, mm2, yy2, sDate2 and
    ''' dDateF2.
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
            Dim dtFrom As Date = CDate(Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            dd2 = dtFrom.Day
            mm2 = dtFrom.Month
            yy2 = dtFrom.Year
            sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, Globalization.DateTimeStyles.None)
        End If

    End Sub
    ''' <summary>
    ''' Checks both date boxes, first with isValidDate.validateNewDateFormat on the slash-free text,
    ''' then with IsDate; a blank box is allowed and clears its boolDate flag so no display date is
    ''' parsed for it. Both flags are reset to True first so earlier runs do not leak in. An invalid
    ''' from date stops at once with a message and focus; an invalid to date does the same at the
    ''' end.
    ''' </summary>
    Public Function validInput() As Boolean

        Dim lvDate As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True
        If MaskedTextBox1.Text.Trim <> "" And lvDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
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

        If MaskedTextBox2.Text.Trim <> "" And lvDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            validInput = False
        End If

    End Function

    ''' <summary>
    ''' Choosing barcode forces paper index 1 and locks the combo; leaving it unlocks the combo
    ''' without changing the index.
    ''' </summary>
    Private Sub rd_barcode_CheckedChanged(sender As Object, e As EventArgs) Handles rd_barcode.CheckedChanged
        If rd_barcode.Checked Then
            cmb_paper_size.SelectedIndex = 1
            cmb_paper_size.Enabled = False
        Else
            cmb_paper_size.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' On leaving the box, a non-blank value that fails both checks is reported and cleared; blank
    ''' is accepted, matching validInput.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim lvDate As New isValidDate

        If MaskedTextBox1.Text.Trim <> "" And lvDate.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then

            Exit Sub
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then

            Exit Sub
        Else
            If MaskedTextBox1.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox1.Text = ""
                MaskedTextBox1.Focus()
            End If
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Same check as MaskedTextBox1_Validated for the to date; here focus moves before the text is
    ''' cleared.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim lvDate As New isValidDate

        If MaskedTextBox2.Text.Trim <> "" And lvDate.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            Exit Sub
        Else
            If MaskedTextBox2.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox2.Focus()
                MaskedTextBox2.Text = ""
            End If
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Sets the shared lookup globals for the supplier view before the dialog opens, then writes
    ''' the first cell of the chosen row into whichever control is active when the dialog returns,
    ''' not into TextBox1 by name.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.DoubleClick
        Dim frm As New All_Help

        clname = "code,name"
        tab_name = "dbo.vw_supplier_party"
        clorder = "code"
        CLWHERE = ""
        clcode = "code"
        clbname = "name"
        If frm.ShowDialog = DialogResult.OK Then
            Me.ActiveControl.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
        End If
    End Sub

    ''' <summary>
    ''' Only root nodes are set here; TreeView1_AfterCheck then carries the state down through every
    ''' level.
    ''' </summary>
    Private Sub chk_groups_CheckedChanged(sender As Object, e As EventArgs) Handles chk_groups.CheckedChanged
        For Each nd As TreeNode In TreeView1.Nodes

            nd.Checked = chk_groups.Checked
        Next
    End Sub

    ''' <summary>
    ''' Same lookup pattern as TextBox1_DoubleClick, pointed at usermast, for the user filter.
    ''' </summary>
    Private Sub TextBox3_DoubleClick(sender As Object, e As EventArgs) Handles TextBox3.DoubleClick
        Try
            Dim frm As New All_Help
            clname = "user_id,user_name"
            tab_name = "usermast"
            clorder = "user_id"
            CLWHERE = ""
            clcode = "user_id"
            clbname = "user_name"
            If frm.ShowDialog = DialogResult.OK Then
                Me.ActiveControl.Text = frm.DataGridView1.CurrentRow.Cells(0).Value
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a parenthesised, quoted list from the checked stock classes, e.g. checked A and B
    ''' give ('A','B'). With none checked it returns (''), so the IN clause in Get_Sql stays valid
    ''' SQL rather than becoming an empty list.
    ''' </summary>
    Public Function Get_Selected_class() As String
        Dim sel As String
        For Each i As String In lst_item_class.CheckedItems
            If IsNothing(sel) Then
                sel = "('" + i + "'"
            Else
                sel += ",'" + i + "'"
            End If
        Next

        If IsNothing(sel) Then
            Return "('')"
        Else
            sel += ")"
        End If


        Return sel
    End Function

    ''' <summary>
    ''' Ticks or unticks every stock class to match CheckBox1.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If sender.checked = True Then
            For index As Integer = 0 To lst_item_class.Items.Count - 1

                lst_item_class.SetItemCheckState(index, CheckState.Checked)
            Next
        Else
            For index As Integer = 0 To lst_item_class.Items.Count - 1

                lst_item_class.SetItemCheckState(index, CheckState.Unchecked)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Setting a child's Checked raises AfterCheck for that child, so a check change cascades to
    ''' every descendant; changes never travel upward to the parent.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        For Each nd As TreeNode In e.Node.Nodes

            nd.Checked = e.Node.Checked
        Next
    End Sub
End Class
