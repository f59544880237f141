' Builds a filtered sales-by-group query and shows its result in a Crystal report. On load,
' filldata reads SC_GROUPS into dst_groups, and filltree and addchild turn those rows into a
' checkable tree linked by PARENT. On print, get_sql resets Selected_Groups and fills it through
' Get_Selected_Nodes. It splices those group codes and the Get_Selected_class list into the SQL
' text, while dates, branch and location go in as command parameters. The result and
' COMPANY_MASTER are bound to a report file loaded from Report_Path, or to a report class of the
' same name when the file is absent.
Imports System.Data.SqlClient
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frmGroupSalesAnalysis_Report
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
    ''' <summary>
    ''' Fixed culture used to write query dates as yyyyMMdd, so SQL convert(datetime) reads them the
    ''' same whatever the UI culture is.
    ''' </summary>
    Private Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Shared between filldata, which fills it, and filltree/addchild, which read its first table
    ''' to build the tree.
    ''' </summary>
    Dim dst_groups As New DataSet
    ''' <summary>
    ''' Comma-separated, single-quoted group codes such as 'A','B''C'; Nothing means no tree node is
    ''' checked.
    ''' </summary>
    Dim Selected_Groups As String
    Public Sub filldata()
        Try
            TreeView1.Nodes.Clear()
            Code.connect()
            dst_groups = New DataSet
            Dim str As String = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmDeb = New SqlCommand(str, conn)
            cmDeb.CommandType = CommandType.Text
            cmDeb.ExecuteNonQuery()
            Dim da = New SqlDataAdapter
            da.SelectCommand = cmDeb
            ' The table gets the name sc_groups, but filltree and addchild read it as Tables(0).
            da.Fill(dst_groups, "sc_groups")
            filltree()

        Catch sqlExc As SqlException
            Code.MsgBox(sqlExc.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Public Function filltree()
        Try
            ' Root groups are the rows whose PARENT is null; every other row is reached through
            ' addchild.
            Dim ParentsRows = dst_groups.Tables(0).Select("[PARENT] is null")
            For Each row As DataRow In ParentsRows
                Dim frm = TreeView1.Nodes.Add(row("code").ToString, row("name"))
                frm.Tag = row
                frm.Name = row("code")
            Next

            ' This second pass runs only after all roots exist, so Nodes.Item(code) can find each
            ' root node by its key.
            For Each parent As DataRow In ParentsRows
                addchild(parent("code"), TreeView1.Nodes.Item(parent("code")))
            Next
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Depth-first recursion: each child row gets a node under nd and then gets its own children,
    ''' so the tree mirrors PARENT links to any depth.
    ''' </summary>
    Public Sub addchild(ByVal parent As String, ByVal nd As TreeNode)
        Try
            If Not IsNothing(parent) Then
                ' Quotes are doubled for the DataTable.Select literal, so code O'B becomes
                ' [PARENT] ='O''B'.
                Dim ChildRows = dst_groups.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'")
                For Each child As DataRow In ChildRows
                    Dim frm = nd.Nodes.Add(child("code").ToString, child("name"))
                    frm.Tag = child
                    addchild(child("code"), frm)
                Next
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
       
    End Sub
    Public Function get_sql() As String
        ' Cleared first because Get_Selected_Nodes only appends; without this, codes from earlier
        ' prints would pile up.
        Selected_Groups = Nothing
        Get_Selected_Nodes(Nothing)
        Dim s As String
        ' Empty-string parameters become null so each ISNULL below falls back to the row's own
        ' column, which turns that filter into a no-op.
        s = "if @DateFrom = '' set @DateFrom  = null;if @DateTo = '' set @DateTo = null ;"
        s = s & "if @branch_code='' set @branch_code=null;"
        s = s & "SELECT        Transactions.Cost * Transactions.Qty * Transactions.factor AS cost, Transactions.Qty * Transactions.factor AS qty, SC_MAST.GROUP_A, Transactions.Net_Price, Bill_Mast.Bill_no, " _
                & "Shift_Master.shift_date, SC_GROUPS.NAME," _
                   & "                          SC_GROUPS.PARENT_KEY, Bill_Mast.Cancled, Transactions.factor, Transactions.Tran_Type FROM            dbo.SC_GROUPS AS SC_GROUPS INNER JOIN " _
                   & "                         dbo.SC_MAST AS SC_MAST ON SC_GROUPS.CODE = SC_MAST.GROUP_A INNER JOIN " _
                   & "                         dbo.Bill_Mast AS Bill_Mast INNER JOIN " _
                   & "                          dbo.Transactions AS Transactions ON Bill_Mast.Bill_no = Transactions.bill_no INNER JOIN " _
                   & "                         dbo.Shift_Master AS Shift_Master ON Bill_Mast.Shift_Id = Shift_Master.Shiftid ON SC_MAST.code = Transactions.item_code  "
        ' With checked nodes, the rows are limited to those codes; with none checked, no group
        ' filter is added. Both branches keep only rows whose group has a null PARENT_KEY, drop
        ' cancelled bills and drop bill number 0.
        If Not IsNothing(Selected_Groups) Then
            s = s & "WHERE        (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (SC_GROUPS.PARENT_KEY IS NULL) AND (Bill_Mast.Bill_no <> 0)  " _
                & "  and  Bill_Mast.sales_date between   isnull(convert(datetime,@DateFrom),Bill_Mast.sales_date) and isnull(convert(datetime,@DateTo),Bill_Mast.sales_date)  " _
                & "    and    SC_GROUPS.CODE in (" & Selected_Groups & ")"

        Else
            s = s & "WHERE        (ISNULL(Bill_Mast.Cancled, 'N') <> 'Y') AND (SC_GROUPS.PARENT_KEY IS NULL) AND (Bill_Mast.Bill_no <> 0)  " _
                & "  and  Bill_Mast.sales_date between   isnull(convert(datetime,@DateFrom),Bill_Mast.sales_date) and isnull(convert(datetime,@DateTo),Bill_Mast.sales_date)    "
        End If
        ' A null @branch_code compares the column with itself, so every branch passes.
        s = s & " and (Bill_Mast.branch_code=isnull(@branch_code,Bill_Mast.branch_code))"
        ' When no class is checked, this becomes in (''), which matches only an empty stock_type.
        s = s & " and (sc_mast.stock_type in " & Get_Selected_class() & ")"
        s = s & " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code))"
        ' A null status counts as 'P', so bills without a status are kept.
        s = s & " and isnull(Bill_Mast.status,'P')='P'"
        Return s
    End Function
    Private Sub ptnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try

            Dim sqlconnection1 As SqlConnection = GetConnection(60)
            Dim cmd As SqlCommand
            Dim dataAdapter1 As SqlDataAdapter
            Dim dataSet1 As DataSet
            cmd = New SqlCommand(get_sql, sqlconnection1)
            cmd.CommandType = CommandType.Text
            ' Text that is not a valid date sends an empty string, which the SQL turns into null,
            ' so that end of the range is open.
            If IsDate(MaskedTextBox1.Text) Then
                cmd.Parameters.AddWithValue("@DateFrom", CDate(MaskedTextBox1.Text).ToString("yyyyMMdd", Format1))
            Else
                cmd.Parameters.AddWithValue("@DateFrom", "")
            End If

            If IsDate(MaskedTextBox2.Text) Then
                cmd.Parameters.AddWithValue("@DateTo", CDate(MaskedTextBox2.Text).ToString("yyyyMMdd", Format1))
            Else
                cmd.Parameters.AddWithValue("@DateTo", "")
            End If
            cmd.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
            cmd.Parameters.AddWithValue("@branch_code", cmb_branch.SelectedValue)
            dataAdapter1 = New SqlDataAdapter
            dataSet1 = New DataSet
            dataAdapter1.SelectCommand = cmd
            dataAdapter1.Fill(dataSet1, "vw_GroupSalesAnalysis_Report")
            cmd = New SqlClient.SqlCommand("select * from COMPANY_MASTER", sqlconnection1)
            dataAdapter1 = New SqlClient.SqlDataAdapter
            dataAdapter1.SelectCommand = cmd
            dataAdapter1.Fill(dataSet1, "COMPANY_MASTER")

            ' The data is already copied into dataSet1, so the connection is closed before the
            ' report is built. ClearAllPools empties every pool, not only this connection's.
            If Not IsNothing(sqlconnection1) Then
                If sqlconnection1.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    sqlconnection1.Close()
                End If
                sqlconnection1.Dispose()
            End If

            ' cmd and dataAdapter1 now hold the COMPANY_MASTER objects; the first pair were
            ' replaced without being disposed.
            cmd.Dispose()
            dataAdapter1.Dispose()

            Dim rptViewer = New frmReports_Viewer

            Dim cryRpt = New ReportDocument
            Dim rptName As String
            ' Any language id other than 1 picks the _ar report. A file in Report_Path takes
            ' priority over the report class.
            If default_language_master_id <> 1 Then
                rptName = mycon.con.Report_Path & "\GroupSalesAnalysis_Report_ar.rpt"
                If File.Exists(rptName) Then
                    cryRpt.Load(rptName, OpenReportMethod.OpenReportByDefault)
                Else
                    cryRpt = New GroupSalesAnalysis_Report_ar
                End If
            Else
                rptName = mycon.con.Report_Path & "\GroupSalesAnalysis_Report_en.rpt"
                If File.Exists(rptName) Then
                    cryRpt.Load(rptName, OpenReportMethod.OpenReportByDefault)
                Else
                    cryRpt = New GroupSalesAnalysis_Report_en
                End If
            End If

            cryRpt.Database.Tables("vw_GroupSalesAnalysis_Report").SetDataSource(dataSet1.Tables("vw_GroupSalesAnalysis_Report"))
            cryRpt.Database.Tables("COMPANY_MASTER").SetDataSource(dataSet1.Tables("COMPANY_MASTER"))
            ' Passes the currency decimal setting to the report's curr parameter.
            cryRpt.SetParameterValue("curr", Default_Currency_Decimal)

            ' The display dates use GlobalDatedFromat, which is separate from the yyyyMMdd form
            ' sent to SQL.
            If IsDate(MaskedTextBox1.Text) Then
                cryRpt.SetParameterValue("DateFrom", Format(CDate(MaskedTextBox1.Text), GlobalDatedFromat))
            Else
                cryRpt.SetParameterValue("DateFrom", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                cryRpt.SetParameterValue("Dateto", Format(CDate(MaskedTextBox2.Text), GlobalDatedFromat))
            Else
                cryRpt.SetParameterValue("Dateto", "")
            End If
            ' The report's groupdt flag is "Y" or "N" from CheckBox1; CheckBox1's own handler does
            ' nothing.
            If CheckBox1.Checked Then
                cryRpt.SetParameterValue("groupdt", "Y")
            Else
                cryRpt.SetParameterValue("groupdt", "N")
            End If
            ' The group range parameters are always blank; the group filter is applied in the SQL
            ' instead.
            cryRpt.SetParameterValue("GroupCodeFrom", "")
            cryRpt.SetParameterValue("GroupCodeto", "")
            rptViewer.CrystalReportViewer1.ReportSource = cryRpt
            rptViewer.Show()

        Catch ex As Exception
            Code.MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frmGroupSalesAnalysis_Report_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Both ends of the range default to today, so the first print covers a single day.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        filldata()
        ' Setting Checked raises the chk_item_class handler, which checks every item in
        ' lst_item_class.
        chk_item_class.Checked = True
        load_branches(cmb_branch, True)
        ' Locations are loaded for the branch just selected; the True argument is passed the same
        ' way as in load_branches.
        cmb_branch.SelectedValue = Branch_Code
        load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
    End Sub
    ''' <summary>
    ''' Walks every node depth-first, even under unchecked parents, so a checked child whose parent
    ''' is unchecked is still collected.
    ''' </summary>
    Public Sub Get_Selected_Nodes(ByVal n As TreeNodeCollection)
        Try
            ' Nothing means start at the root collection; recursive calls pass each node's
            ' children.
            If IsNothing(n) Then
                n = TreeView1.Nodes
            End If
            For Each node As TreeNode In n
                If node.Checked Then
                    If IsNothing(Selected_Groups) Then
                        Selected_Groups = "'" & node.Name.Replace("'", "''") & "'"
                    Else
                        Selected_Groups = Selected_Groups & ",'" & node.Name.Replace("'", "''") & "'"
                    End If
                End If
                Get_Selected_Nodes(node.Nodes)
            Next
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Each child that is set raises AfterCheck again, so the checked state cascades to all
    ''' descendants.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        For Each childnode As TreeNode In e.Node.Nodes
            childnode.Checked = e.Node.Checked
        Next
    End Sub
    ''' <summary>
    ''' Returns a SQL list such as ('A','B'), or ('') when nothing is checked.
    ''' </summary>
    Public Function Get_Selected_class() As String
        Dim s As String
        For Each itm As String In lst_item_class.CheckedItems
            If IsNothing(s) Then
                s = "('" & itm & "'"
            Else
                s = s & ",'" & itm & "'"
            End If
        Next
        If IsNothing(s) Then
            Return "('')"
        Else
            s = s & ")"
            Return s
        End If
    End Function

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_item_class.CheckedChanged
        ' sender is late-bound; the loops check or uncheck every item to match the box.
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

    Private Sub chk_groups_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_groups.CheckedChanged
        ' Only roots are set here; AfterCheck carries the state down through every descendant.
        For Each childnode As TreeNode In TreeView1.Nodes
            childnode.Checked = chk_groups.Checked
        Next
    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_branch.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can still be a DataRowView, so locations
        ' are reloaded only once a real key is selected.
        If Not TypeOf (cmb_branch.SelectedValue) Is DataRowView Then
            load_Inventory(cmb_loc, cmb_branch.SelectedValue, True)
        End If
    End Sub
End Class
