' Lets a user edit which pages a role may open, shown as a checkable tree of all pages. On load,
' the role code in txt_privilage_name.Tag first fills dst_sys_page_privilage with the role's
' granted pages. Load_Tree then reads every page into dst, builds the tree by parent_page_id and
' checks each node found in that grant set, so the two loads must run in that order. Checking a
' node cascades to its whole subtree, and typing in cmb_parent searches the tree by node text.
' Button3 sends the page ids of all checked nodes as one comma-separated list to a stored
' procedure, then reloads the grant set.
Imports MaxPlusZatcaCore
Imports System.Data.SqlClient
Imports System.Text
Imports LanriDex

Public Class frm_sys_page_privilage
    ''' <summary>
    ''' Holds every page row; it feeds both the tree and the cmb_parent list.
    ''' </summary>
    Public dst As New DataSet()
    Dim page_id As Integer
    ''' <summary>
    ''' Set from the selected node's parent in AfterSelect and used by Load_Tree to restore the
    ''' cmb_parent selection.
    ''' </summary>
    Dim parent_id As String
    ''' <summary>
    ''' The pages granted to the current role, which Is_Selected reads when deciding a node's check
    ''' state.
    ''' </summary>
    Dim dst_sys_page_privilage As DataSet
    Dim selected As String



    Public Sub Load_sys_page_privilage_master(ByVal sys_privilage_type_id As String)
        Using cnn As SqlConnection = GetConnection(60)
            If cnn Is Nothing Then Return

            Try

                ' A new DataSet replaces the old one on each call, so Tables(0) in Is_Selected
                ' holds only this role's rows.
                dst_sys_page_privilage = New DataSet()
                Using cmd As New SqlCommand()
                    cmd.Connection = cnn
                    cmd.CommandType = CommandType.Text
                    ' A timeout of zero lets the query run with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.CommandText = "SELECT *
                     FROM sys_pages
                     WHERE page_id IN (
                         SELECT priv_code
                         FROM ROLE_PRIV
                         WHERE role_code = @role_code
                     )
                     ORDER BY sort"

                    cmd.Parameters.AddWithValue("@role_code", sys_privilage_type_id)

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dst_sys_page_privilage, "sys_page_privilage")
                    End Using
                End Using
            Catch ex As Exception
                MsgBox("Load_sys_page_privilage_master failed : " + ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Returns True only when the grant table exists, has rows, and contains a row whose page_id
    ''' equals priv_code. A missing or empty table gives False, so every node is left unchecked.
    ''' </summary>
    Function Is_Selected(ByVal priv_code As String) As Boolean
        If Not IsNothing(dst_sys_page_privilage) Then
            If dst_sys_page_privilage.Tables.Count > 0 Then
                If dst_sys_page_privilage.Tables(0).Rows.Count > 0 Then
                    Dim dr() As DataRow
                    dr = dst_sys_page_privilage.Tables(0).Select("page_id='" & priv_code & "'")
                    If dr.Length > 0 Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    Sub Load_Tree()
        Using cnn As SqlConnection = GetConnection(60)
            If cnn Is Nothing Then Return

            Try

                ' Clearing first keeps a repeated load from adding duplicate nodes.
                TreeView1.Nodes.Clear()
                TreeView1.ImageList = ImageList1

                dst = New DataSet()
                Using cmd As New SqlCommand()
                    cmd.Connection = cnn
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.CommandText = "SELECT name,
                            Icon_Name,
                            page_id,
                            parent_page_id,
                            ISNULL(active,1) AS active
                     FROM sys_pages
                     ORDER BY sort"

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dst, "sys_pages_procedure")
                    End Using
                End Using

                filltree(dst)
                cmb_parent.DataSource = dst.Tables("sys_pages_procedure")
                cmb_parent.DisplayMember = "name"
                cmb_parent.ValueMember = "page_id"

                ' Restores the parent chosen in the tree after the combo is rebound, which would
                ' otherwise reset its selection.
                If parent_id IsNot Nothing Then
                    cmb_parent.SelectedValue = parent_id
                End If

            Catch ex As Exception
                MsgBox("Load_Tree failed : " + ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

            End Try
        End Using
    End Sub


    Private Sub filltree(ByVal ds As DataSet)
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Return

        Dim tbl As DataTable = ds.Tables(0)

        ' Only pages with no parent start a branch. A row whose parent_page_id names a page that
        ' is not in the table is never reached.
        Dim rootRows() As DataRow = tbl.Select("parent_page_id IS NULL ")
        For Each root As DataRow In rootRows
            Dim rootPageId As String = root!page_id.ToString()
            Dim rootNode As TreeNode = TreeView1.Nodes.Add(rootPageId, root!name.ToString())
            rootNode.Name = rootPageId
            rootNode.Text = root!name.ToString()
            ' Checked is set before the children are added, so the AfterCheck cascade finds no
            ' children yet and each child takes its own grant state.
            rootNode.Checked = Is_Selected(rootPageId)
            FillChildNodes(tbl, rootNode, rootPageId)
        Next
    End Sub

    Private Sub FillChildNodes(ByVal tbl As DataTable, ByVal parentNode As TreeNode, ByVal parentPageId As String)
        ' Quotes are doubled so the id can sit inside the quoted DataTable filter expression.
        Dim safeParentPageId As String = parentPageId.Replace("'", "''")
        Dim childRows() As DataRow = tbl.Select("parent_page_id = '" & safeParentPageId & "'")
        For Each child As DataRow In childRows
            Dim childPageId As String = child!page_id.ToString()
            Dim childNode As TreeNode = parentNode.Nodes.Add(childPageId, child!name.ToString())
            childNode.Name = childPageId
            childNode.Text = child!name.ToString()
            childNode.Checked = Is_Selected(childPageId)
            ' Depth-first recursion means each page appears under its parent in the table's sort
            ' order.
            FillChildNodes(tbl, childNode, childPageId)
        Next
    End Sub


    Private Sub frmchartofaccount_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then
            Return
        End If

        If txt_privilage_name IsNot Nothing AndAlso txt_privilage_name.Tag IsNot Nothing _
           AndAlso Not String.IsNullOrWhiteSpace(txt_privilage_name.Tag.ToString()) Then
            Load_sys_page_privilage_master(txt_privilage_name.Tag.ToString())
            Load_Tree()
        End If
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Me.DesignMode Then
            Return
        End If

        If Not IsNothing(TreeView1.SelectedNode) Then
            If Not IsNothing(TreeView1.SelectedNode.Parent) Then
                parent_id = TreeView1.SelectedNode.Parent.Tag
            Else
                ' A node with no parent records parent id 1.
                parent_id = 1
            End If

            page_id = TreeView1.SelectedNode.Tag
        End If
    End Sub
    Private Sub FindByText(ByVal txt As String)
        ' Only the descendants of each top-level node are compared; top-level nodes themselves are
        ' passed in but not matched.
        For Each treeNode As TreeNode In TreeView1.Nodes

            FindRecursive(treeNode, txt)

            Application.DoEvents()
        Next
    End Sub

    Private Sub FindRecursive(ByVal treeNode As TreeNode, ByVal txt As String)

        For Each tn As TreeNode In treeNode.Nodes
            ' The match ignores case. Searching goes on after a hit, so when several nodes match,
            ' the last one found stays selected.
            If tn.Text.ToUpper = txt.ToUpper Then
                TreeView1.SelectedNode = tn
                tn.EnsureVisible()

            ElseIf tn.BackColor = Color.Pink OrElse tn.BackColor = Color.Gray Then
                Continue For

            End If

            FindRecursive(tn, txt)

            Application.DoEvents()
        Next
    End Sub
    Private Sub ComboBox1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles cmb_parent.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control, like Tab.
            ProcessTabKey(True)
        End If
    End Sub


    Private Sub ComboBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles cmb_parent.TextChanged
        If Me.DesignMode Then
            Return
        End If

        Try

            ' Collapsing first means only the branch opened by EnsureVisible for a match stays
            ' expanded.
            TreeView1.CollapseAll()

            ' get the matching rows
            FindByText(cmb_parent.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub TreeView1_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Setting a child's Checked raises AfterCheck for that child, so the change spreads down
        ' the entire subtree.
        For Each nodd As TreeNode In e.Node.Nodes
            nodd.Checked = e.Node.Checked
        Next
    End Sub

    ''' <summary>
    ''' Collects every checked node in the tree, keyed by node Name (the page id). A duplicate key
    ''' makes Add throw; the message is shown and the function returns Nothing.
    ''' </summary>
    Function get_tree_selected_items(ByVal tree As TreeView) As Hashtable
        Dim hsh As Hashtable
        Try
            hsh = New Hashtable()

            For Each n As TreeNode In tree.Nodes
                If n.Checked Then
                    hsh.Add(n.Name, n)
                End If

                get_sub_tree_selected_items(hsh, n)
            Next
            Return hsh
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, MessageBoxIcon.Hand, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function

    Sub get_sub_tree_selected_items(ByVal hsh As Hashtable, ByVal nd As TreeNode)
        For Each n As TreeNode In nd.Nodes
            If n.Checked Then
                hsh.Add(n.Name, n)
            End If

            get_sub_tree_selected_items(hsh, n)
        Next

    End Sub


    ''' <summary>
    ''' Builds in the field selected a parenthesised comma list of the node's Tag and its direct
    ''' children's Tags. For example, Tag 5 with children 7 and 9 gives "(5", then ",7", then ",9",
    ''' then the closing ")" for "(5,7,9)".
    ''' </summary>
    Function Get_subaccounts(ByVal e As TreeNode)
        selected = "(" & e.Tag

        For Each NODE As TreeNode In e.Nodes
            ' Only true when the node's own Tag is empty, so the first child is written without a
            ' leading comma.
            If selected = "(" Then
                selected = selected & NODE.Tag

            Else
                If NODE.Nodes.Count > 0 Then
                    add_nodes(NODE)
                End If
                selected = selected & "," & NODE.Tag
            End If
        Next

        selected = selected & ")"
    End Function

    Sub add_nodes(ByVal node As TreeNode)
        For Each ND As TreeNode In node.Nodes

            page_id = page_id & "," & ND.Tag
            If node.Nodes.Count > 0 Then
                add_nodes(ND)
            End If

        Next
    End Sub
    Private Async Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim method As String = "Button3_Click"

        Dim role_code As String = Convert.ToString(txt_privilage_name.Tag)

        Try
            ' This Return sits inside the Try, so the Finally block still runs.
            If String.IsNullOrWhiteSpace(role_code) Then Return
            If MsgBox("Are you sure saving?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return

            ' The button stays disabled and the cursor stays busy until the await completes, so
            ' the save cannot be started twice at once.
            Me.Button3.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim checked As Hashtable = get_tree_selected_items(TreeView1)
            Dim sb As New StringBuilder()

            If checked IsNot Nothing AndAlso checked.Count > 0 Then
                For Each k In checked.Keys
                    ' Keys are page ids. Blank ones are dropped, and the rest are joined as, for
                    ' example, "3,7,12". A Nothing or empty table gives an empty string.
                    Dim id As String = If(k Is Nothing, "", k.ToString().Trim())
                    If id.Length = 0 Then Continue For
                    If sb.Length > 0 Then sb.Append(","c)
                    sb.Append(id)
                Next
            End If

            Using cnn As SqlConnection = GetConnection(60)
                If cnn Is Nothing Then Return
                Using cmd As New SqlCommand("dbo.SaveRolePriv_CSV", cnn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 120
                    cmd.Parameters.Add("@role_code", SqlDbType.VarChar, 50).Value = role_code
                    cmd.Parameters.Add("@priv_csv", SqlDbType.NVarChar).Value = sb.ToString()

                    ' ConfigureAwait(True) resumes on the UI thread, so the Finally block and the
                    ' reload can touch the form's controls.
                    Await cmd.ExecuteNonQueryAsync().ConfigureAwait(True)
                End Using
            End Using

            ' Only the grant set is refreshed; the tree is not rebuilt, so the checks stay as the
            ' user left them.
            Load_sys_page_privilage_master(role_code)

        Catch ex As Exception
            MsgBox(method & " failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Me.Cursor = Cursors.Default
            Me.Button3.Enabled = True
        End Try
    End Sub

End Class
