' Builds a per-barcode stock-on-hand statement for one inventory location, filtered by a single
' item or by product groups checked in a tree. On load, the branch and inventory combos are
' filled, and the group tree is built from SC_GROUPS by filldata, filltree and the recursive
' addchild. Each query button collects the checked group codes through Get_Selected_Nodes, fills
' dst_report with an inventoryModule table and a COMPANY_MASTER table, binds the grid and records
' a ReportMode. The print button reads that mode to choose which Crystal report receives the same
' two tables, so a query normally runs before printing.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frm_stockstatement_barcode_wise
    ''' <summary>
    ''' Hands out the shared connection, asking GetConnection for a new one whenever the field is
    ''' empty or its state is anything but Open; every read also clears all ADO.NET connection pools
    ''' before returning.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If (IsNothing(cn_)) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for Connect; it may hold a closed connection, which Connect replaces on the
    ''' next read.
    ''' </summary>
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Sets only the root nodes; TreeView1_AfterCheck then pushes the value down through each
    ''' subtree.
    ''' </summary>
    Private Sub chk_groups_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chk_groups.CheckedChanged
        Dim nd As TreeNode
        For Each nd In TreeView1.Nodes
            nd.Checked = chk_groups.Checked
        Next
    End Sub
    ''' <summary>
    ''' Holds the SC_GROUPS rows; filltree and addchild read its first table, so filldata must fill
    ''' it before either runs.
    ''' </summary>
    Dim dst_groups As New DataSet

    ''' <summary>
    ''' Clears the tree and reloads all groups ordered by name before rebuilding, so calling it
    ''' again does not duplicate nodes; only SQL errors are caught here.
    ''' </summary>
    Public Sub filldata()
        Try
            Me.TreeView1.Nodes.Clear()
            dst_groups = New DataSet
            Dim sqll As String
            sqll = "Select * From SC_GROUPS ORDER BY NAME"
            Dim cmd As SqlCommand
            cmd = New SqlCommand(sqll, Me.Connect)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            Dim da As SqlDataAdapter = New SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_groups, "sc_groups")
            cmd.Dispose()
            da.Dispose()
            filltree()
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Function filltree()
        Try
            Dim dr As DataRow
            Dim PARENT() As DataRow
            Dim ndr As TreeNode
            ' Groups with a null PARENT become root nodes keyed and named by their code, with the
            ' source row kept in Tag.
            PARENT = dst_groups.Tables(0).Select("[PARENT] is null")
            For Each dr In PARENT
                ndr = TreeView1.Nodes.Add(dr.Item("code").ToString, dr.Item("name"))
                ndr.Tag = dr
                ndr.Name = dr.Item("code")
            Next
            ' A second pass attaches descendants once all roots exist, finding each root by its
            ' code key.
            For Each dr In PARENT
                addchild(dr.Item("code"), TreeView1.Nodes.Item(dr.Item("code")))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Adds every group whose PARENT equals the given code under nd, then recurses on each child,
    ''' so the subtree below a root is built depth first; a code such as O'Neil is escaped to
    ''' O''Neil for the Select filter.
    ''' </summary>
    Public Sub addchild(parent As String, nd As TreeNode)
        Try
            If Not IsNothing(parent) Then
                Dim dr As DataRow
                Dim CH() As DataRow
                Dim ndr As TreeNode
                CH = dst_groups.Tables(0).Select("[PARENT] ='" & parent.Replace("'", "''") & "'")
                For Each dr In CH
                    ' Adding with a key also sets the node's Name to the code, which
                    ' Get_Selected_Nodes later collects.
                    ndr = nd.Nodes.Add(dr.Item("code").ToString, dr.Item("name"))
                    ndr.Tag = dr
                    addchild(dr.Item("code"), ndr)
                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' On OK, the code and name from the lookup dialog's current row fill the item boxes, which
    ''' switches both queries to a single-item filter.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles btn_find.Click
        Try
            Dim f As New Items_HelpBarcode(True, Nothing, False)
            f.Find_Item_Master = True
            f.Default_Price_List_code = Default_Price_List_code
            f.BringToFront()
            f.TXTFIND.Focus()
            If f.ShowDialog = DialogResult.OK Then
                Me.txt_item_code.Text = ""
                Me.txt_item_name.Text = ""
                Me.txt_item_code.Text = f.DataGridView1.CurrentRow.Cells.Item("code").Value
                Me.txt_item_name.Text = f.DataGridView1.CurrentRow.Cells.Item("name").Value
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        Button2_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Order matters: the branch must be selected before load_Inventory reads its value, and the
    ''' tree is built last.
    ''' </summary>
    Private Sub frm_stockstatement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_branches(Me.cmb_branch_master, False)
        Me.cmb_branch_master.SelectedValue = Branch_Code
        load_Inventory(cmb_inv, CStr(Me.cmb_branch_master.SelectedValue), False)
        filldata()
    End Sub

    ''' <summary>
    ''' Setting a child's Checked raises this event again for that child, so one check cascades
    ''' through all descendants.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        Dim cnd As TreeNode
        For Each cnd In e.Node.Nodes
            cnd.Checked = e.Node.Checked
        Next
    End Sub

    Private Sub cmb_branch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch_master.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue can be a DataRowView rather than a code;
        ' inventory is reloaded only once a real value is present.
        If Not (TypeOf (cmb_branch_master.SelectedValue) Is DataRowView) Then
            load_Inventory(cmb_inv, CStr(Me.cmb_branch_master.SelectedValue), False)
        End If

    End Sub
    Public Sub Load_Items()
        Try

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Comma-separated codes of checked groups, or Nothing when none are checked; callers reset it
    ''' before each collection.
    ''' </summary>
    Private Selected_Groups As String = Nothing
    ''' <summary>
    ''' Walks the whole tree from the roots when passed Nothing and appends each checked node's
    ''' Name. It also descends into unchecked nodes, so a checked child under an unchecked parent is
    ''' still included; checking A and then B gives A,B.
    ''' </summary>
    Public Sub Get_Selected_Nodes(N As TreeNodeCollection)
        Try
            If IsNothing(N) Then
                N = Me.TreeView1.Nodes
            End If
            Dim snd As TreeNode
            For Each snd In N
                If snd.Checked Then
                    If IsNothing(Selected_Groups) Then
                        Me.Selected_Groups = If(snd.Name, "")
                    Else
                        Selected_Groups = If(Selected_Groups & "," & snd.Name, "")
                    End If
                End If
                Get_Selected_Nodes(snd.Nodes)
            Next snd
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Property ST As String

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Print uses the barcode layout after this run.
            Me.SelectedReportMode = ReportMode.BarcodeWisw
            ' Group codes are rebuilt on each run, so earlier selections do not linger.
            Selected_Groups = Nothing
            Me.Get_Selected_Nodes(Nothing)
            Dim r0 = "'ST','GRN','PC','SR','LI','SA','CR'"
            Dim r1 = "'DT','PN','DI','PR','LO','CM'"
            ' Branch and inventory names are selected as constant columns, so every row carries
            ' them into the report.
            Dim sql As String = "SELECT  (@branch_name) as branch_name,(@inv_name)  as inv_name ,SC_MAST.code, SC_MAST.NAME, sc_barcode_state.loc_code, SC_BAR_CODE.Bar_code as barcode, SC_BAR_CODE.descr as [Caption], isnull(sc_barcode_state.on_hand,0) as on_hand, SC_BAR_CODE.factor
FROM            SC_MAST INNER JOIN SC_BAR_CODE ON SC_MAST.code = SC_BAR_CODE.item_code LEFT OUTER JOIN sc_barcode_state ON SC_BAR_CODE.Bar_code = sc_barcode_state.barcode AND 
SC_BAR_CODE.item_code = sc_barcode_state.item_code AND sc_barcode_state.loc_code=@loc_code "

            If Me.txt_item_code.Text = "" Then
                If Not (IsNothing(Selected_Groups)) Then
                    ' Turns the list into an IN clause: A,B becomes ('A','B'), with any quote
                    ' doubled. With no item code and no groups checked, every barcode is listed.
                    sql = sql & " where (SC_MAST.GROUP_A in ('" & Selected_Groups.Replace("'", "''").Replace(",", "','") & "'))"
                End If
            Else
                ' An item code narrows the result to that item; checked groups are still ANDed in,
                ' so an item outside them returns no rows.
                sql = sql & "  where SC_MAST.code=@item_code  "
                If Not (IsNothing(Selected_Groups)) Then
                    sql = sql & " and (SC_MAST.GROUP_A in ('" & Selected_Groups.Replace("'", "''").Replace(",", "','") & "'))"
                End If
            End If
            ' The location test sits in the outer join condition, so barcodes without a stock
            ' row at the location still appear with zero on hand.
            Dim cmd As New SqlCommand(sql, connect)
            cmd.Parameters.AddWithValue("@branch_name", Me.cmb_branch_master.Text)
            cmd.Parameters.AddWithValue("@inv_name", Me.cmb_inv.Text)
            cmd.Parameters.AddWithValue("@item_code", Me.txt_item_code.Text)
            ' The location parameter takes the inventory combo's value, not its display text.
            cmd.Parameters.AddWithValue("@loc_code", Convert.ToString(Me.cmb_inv.SelectedValue))

            Dim da As New SqlDataAdapter(cmd)
            dst_report = New DataSet
            da.Fill(dst_report, "inventoryModule")
            ' Company details go into the same DataSet as a second table for the report.
            cmd = New SqlCommand("select * from COMPANY_MASTER ;", connect)
            da = New SqlDataAdapter(cmd)
            da.Fill(dst_report, "COMPANY_MASTER")
            DataGridView1.DataSource = dst_report
            DataGridView1.DataMember = "inventoryModule"

            ' These columns are needed only by the report, so they are hidden from the grid.
            DataGridView1.Columns("loc_code").Visible = False
            DataGridView1.Columns("factor").Visible = False
            DataGridView1.Columns("inv_name").Visible = False
            DataGridView1.Columns("branch_name").Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by both queries and the print button, and replaced on every query run.
    ''' </summary>
    Dim dst_report As DataSet
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        ' The mode was set by the last query button; ItemWise is the initial value.
        Select Case Me.SelectedReportMode
            Case ReportMode.BarcodeWisw
                ' Runs the barcode query when nothing is bound yet; if that query fails, the grid
                ' stays unbound and printing stops.
                If (IsNothing(Me.DataGridView1.DataSource)) Then
                    Button1_Click(sender, New EventArgs)
                    If (IsNothing(Me.DataGridView1.DataSource)) Then Exit Sub
                End If
                Dim rpt As New rpt_inventory_statement_barcode_wise
                ' The report's table names differ from the DataSet's, so each table is mapped
                ' explicitly.
                rpt.Database.Tables("COMPANY_MASTER").SetDataSource(dst_report.Tables("COMPANY_MASTER"))
                rpt.Database.Tables("inventory2").SetDataSource(dst_report.Tables("inventoryModule"))
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
                rpt.SetParameterValue("branch", Me.cmb_branch_master.Text)
                rpt.SetParameterValue("inventoryModule", Me.cmb_inv.Text)


                Dim f As New frmReports_Viewer
                f.CrystalReportViewer1.ReportSource = rpt
                f.Show()
            Case ReportMode.ItemWise
                ' Item-wise printing does not rerun the query, so it must already have been run.
                If (IsNothing(Me.DataGridView1.DataSource)) Then
                    MsgBox("there is no data to print!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                Dim rpt As New rpt_inventory_statementItemWise
                rpt.Database.Tables("COMPANY_MASTER").SetDataSource(dst_report.Tables("COMPANY_MASTER"))
                rpt.Database.Tables("inventory3").SetDataSource(dst_report.Tables("inventoryModule"))
                rpt.SetParameterValue("curr", Default_Currency_Decimal)
                rpt.SetParameterValue("branch", Me.cmb_branch_master.Text)
                rpt.SetParameterValue("inventoryModule", Me.cmb_inv.Text)


                Dim f As New frmReports_Viewer
                f.CrystalReportViewer1.ReportSource = rpt
                f.Show()
            Case Else
        End Select
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

    End Sub
    Enum ReportMode

        ItemWise

        BarcodeWisw
    End Enum

    ''' <summary>
    ''' Starts as ItemWise, so printing before any query takes the item-wise branch.
    ''' </summary>
    Private _SelectedReportMode As ReportMode = ReportMode.ItemWise
    Public Property SelectedReportMode As ReportMode
        Get
            Return _SelectedReportMode
        End Get
        Set(value As ReportMode)
            _SelectedReportMode = value
        End Set
    End Property
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try

            ' 0 is ItemWise, the first enum member.
            Me.SelectedReportMode = 0

            Selected_Groups = Nothing
            Me.Get_Selected_Nodes(Nothing)

            Dim sql As String = "rpt_stock_statementBarcodeWise"


            Dim cmd As New SqlCommand(sql, connect)
            cmd.CommandType = CommandType.StoredProcedure

            ' @itemCode is sent only when an item is chosen, and @GROUP_A only when no item is
            ' chosen and groups are checked, so the procedure receives the comma-separated list
            ' unexpanded.
            If (Me.txt_item_code.Text.Length > 0) Then
                cmd.Parameters.AddWithValue("@itemCode", Me.txt_item_code.Text)
            End If

            If (Me.txt_item_code.Text.Length = 0) Then
                If Not (IsNothing(Selected_Groups)) Then
                    cmd.Parameters.AddWithValue("@GROUP_A", Selected_Groups)
                End If
            End If
            ' @locCode is always sent, as the raw combo value.
            cmd.Parameters.AddWithValue("@locCode", Me.cmb_inv.SelectedValue)

            Dim da As New SqlDataAdapter(cmd)
            dst_report = New DataSet
            ' Fills the same two table names as the barcode query, so either print branch can bind
            ' them.
            da.Fill(dst_report, "inventoryModule")
            cmd = New SqlCommand("select * from COMPANY_MASTER ;", connect)
            da = New SqlDataAdapter(cmd)
            da.Fill(dst_report, "COMPANY_MASTER")
            DataGridView1.DataSource = dst_report
            DataGridView1.DataMember = "inventoryModule"

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
