' Shows the jewellery_master rows as a TreeView hierarchy built from parent_code links, with rows
' whose parent_code is null as roots. filldata loads the table into dst_groups, and filltree and
' addchild then read that shared DataSet, so the tree is only built after a fill. Each node's Tag
' holds its DataRow, and the select, add and edit handlers read stock_code from it. Selecting a
' node lists its linked products in the grid. Adding or editing goes through the
' pop_jewelery_details_edit dialog, then Add_Group, then a full filldata reload.
Imports System.Data.SqlClient

Public Class frm_jewllery_master

    ''' <summary>
    ''' Replaced with a new DataSet on every filldata; it holds one table, which the tree code reads
    ''' as Tables(0).
    ''' </summary>
    Dim dst_groups As DataSet
    ''' <summary>
    ''' Set by MouseDown: false only after a right click while the selected node is at Level 3,
    ''' otherwise true.
    ''' </summary>
    Dim contxt As Boolean
    Dim last_node As String
    Private Sub Groups_Load(sender As Object, e As EventArgs) Handles Me.Load
        filldata()
    End Sub
    ''' <summary>
    ''' The tree is cleared first so that a reload after an add or edit does not duplicate nodes;
    ''' only SqlException is caught here.
    ''' </summary>
    Public Sub filldata()
        Try
            TreeView1.Nodes.Clear()
            connect()
            Dim sql As String
            sql = "Select * From jewellery_master ORDER BY stock_name"
            Dim cmd As SqlCommand = New SqlCommand(sql, conn)
            cmd.CommandType = System.Data.CommandType.Text
            cmd.ExecuteNonQuery()
            dst_groups = New DataSet
            Dim dad As SqlDataAdapter = New SqlDataAdapter
            dad.SelectCommand = cmd
            dad.Fill(dst_groups, "jewellery_master")
            filltree()
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Find with searchAllChildren True matches node keys at any depth. Child keys are stock_code
    ''' strings, but filltree renames roots to stock_name, so a root matches its name rather than
    ''' its code. With no match, the selection is left unchanged.
    ''' </summary>
    Public Sub select_group(ByVal group_code As String)
        Dim nodes() As TreeNode = TreeView1.Nodes.Find(group_code, True)
        If nodes.Length > 0 Then
            TreeView1.SelectedNode = nodes(0)
        End If
    End Sub
    Function filltree()
        Try
            ' Roots are the rows with no parent_code, ordered by stock_code.
            Dim parent_group() As DataRow = dst_groups.Tables(0).Select("parent_code is null", "stock_code")
            For Each drx As DataRow In parent_group
                Dim tn2 As TreeNode
                ' The node key is stock_code and the text is stock_name; the Tag set next lets
                ' later handlers read the whole row.
                tn2 = TreeView1.Nodes.Add(drx.Item("stock_code"), drx.Item("stock_name"))
                tn2.Tag = drx
                ' The root's Name is replaced by stock_name. The loop below walks the root nodes
                ' themselves, so roots that share a name each keep their own children.
                tn2.Name = drx.Item("stock_name")
            Next
            ' Children are attached only after every root exists, and each root node is passed
            ' directly.
            For Each rootNode As TreeNode In TreeView1.Nodes
                Dim dr As DataRow = CType(rootNode.Tag, DataRow)
                addchild(CInt(dr.Item("stock_code")), rootNode)
            Next
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Builds the subtree depth first: each child row gets its node and all of its descendants
    ''' before the next sibling is added. For example, with root 1, row 5 (parent 1) and row 9
    ''' (parent 5), the tree becomes 1 &gt; 5 &gt; 9. The parent_code links must contain no cycle,
    ''' or the recursion never ends.
    ''' </summary>
    Sub addchild(ByVal parent As Integer, ByVal nd As TreeNode)
        Try
            If Not (IsNothing(parent)) Then
                ' The integer is concatenated into the filter, so parent 5 gives "parent_code =5".
                Dim children() As DataRow = dst_groups.Tables(0).Select("parent_code =" & parent)
                For Each drf As DataRow In children
                    Dim tn2 As TreeNode
                    tn2 = nd.Nodes.Add(drf.Item("stock_code"), CStr(drf.Item("stock_name")))
                    tn2.Tag = drf
                    addchild(CInt(drf.Item("stock_code")), tn2)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only nodes carrying a DataRow in Tag load items; the row's stock_code selects the products.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        If Not IsNothing(e.Node.Tag) Then
            load_items(CInt(e.Node.Tag.Item("stock_code")))
        End If
    End Sub
    ''' <summary>
    ''' This checks the currently selected node, not necessarily the node under the pointer.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        contxt = True
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If TreeView1.SelectedNode Is Nothing Then

            Else
                If (TreeView1.SelectedNode.Level = 3) Then
                    contxt = False
                Else
                    contxt = True
                End If
            End If

        End If
    End Sub

    Public Sub Add_Group(ByVal group_code As Integer, ByVal name As String, ByVal parent As Integer)
        Try
            Dim sql As String
            Dim conn As SqlConnection = Code.GetConnection(60)
            sql = "declare @counter int ;declare @new_id int ;"
            sql &= "declare @stock_type nvarchar(max);set @stock_type=(select stock_type from jewellery_master where stock_code=@parent_code);"
            sql &= "set @counter  = (select count(stock_code) from jewellery_master where stock_code=@stock_code) ;set @new_id = (select max(stock_code) + 1 from jewellery_master);"
            sql &= "if @counter = 0 begin insert into jewellery_master (stock_code, stock_name, stock_type, parent_code) values (@new_id,@stock_name,@stock_type,@parent_code) end;"
            sql &= "if @counter > 0 begin update  jewellery_master set stock_name=@stock_name,parent_code=@parent_code where stock_code=@stock_code end;"
            Dim cmd As SqlCommand = New SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@stock_code", group_code)
            cmd.Parameters.AddWithValue("@stock_name", name)
            cmd.Parameters.AddWithValue("@parent_code", parent)
            cmd.ExecuteNonQuery()
            ' Every pool is cleared before this connection is closed and disposed.
            If Not (IsNothing(conn)) Then ''closing connection
                If conn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    conn.Close()
                End If
                conn.Dispose()
            End If
            cmd.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) ''return error message  if any
        End Try
    End Sub
    ''' <summary>
    ''' Lists products whose product_no appears as item_code in sc_jewellery_details rows whose code
    ''' equals group_code. The grid is bound after the connection is disposed, which works because
    ''' the DataSet keeps the filled rows in memory.
    ''' </summary>
    Public Sub load_items(ByVal group_code As Integer)
        Try
            Dim sql As String
            Dim conn As SqlConnection = Code.GetConnection(60)
            sql = "select  product_no,narration as name,remark  from sc_jewelery_specifications where product_no in(select item_code from sc_jewellery_details where code in (" & group_code & ") )"
            Dim cmd As SqlCommand = New SqlCommand(sql, conn)
            Dim ds As DataSet = New DataSet
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            da.Fill(ds, "items")
            If Not IsNothing(conn) Then ''closing connection
                If conn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    conn.Close()
                End If
                conn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            ' DataMember must name the "items" table filled above for the grid to show rows.
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "items"
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) ''return error message  if any
        End Try
    End Sub
    Public Function Replace_Group(ByVal group_code As String) As Boolean
    End Function

    ''' <summary>
    ''' Has no Handles clause and is reached through Button3. The code box is read-only, so
    ''' Add_Group receives an existing code and takes its update path. The parent comes from
    ''' cmb_parent, so an edit can also move the node.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Try
            If Not IsNothing(TreeView1.SelectedNode) Then
                ' Level 0 nodes are the roots built from rows with no parent_code, and they are
                ' refused here.
                If TreeView1.SelectedNode.Level = 0 Then
                    Code.MsgBox("Can not edit main group", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                Dim pop_group As New pop_jewelery_details_edit
                ' Tag is Object, so .Item is resolved late at run time.
                pop_group.selected_code = TreeView1.SelectedNode.Tag.Item("stock_code")
                If Not IsNothing(TreeView1.SelectedNode.Parent) Then
                    pop_group.parent_group_code = TreeView1.SelectedNode.Parent.Tag.Item("stock_code")
                Else
                    pop_group.parent_group_code = 0
                End If
                pop_group.txt_group_name.Text = TreeView1.SelectedNode.Text
                pop_group.txt_code.Text = IsNull(TreeView1.SelectedNode.Tag.Item("stock_code"), "")
                pop_group.txt_code.ReadOnly = True
                If pop_group.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Add_Group(CInt(pop_group.txt_code.Text), pop_group.txt_group_name.Text, CInt(pop_group.cmb_parent.SelectedValue))
                    filldata()
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) ''return error message  if any
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        EditToolStripMenuItem_Click(sender, New EventArgs)
    End Sub
    Sub TreeView_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles TreeView1.ItemDrag
        ' Starts a move drag that carries the dragged TreeNode as its data.
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    Sub TreeView_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView1.DragEnter
        ' Every drag entering the tree is shown as a move, whatever its data.
        e.Effect = DragDropEffects.Move
    End Sub


    ''' <summary>
    ''' Adds a new group as a child of the selected node, then reloads the tree.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Try
            If Not IsNothing(TreeView1.SelectedNode) Then
                Dim pop_group As New pop_jewelery_details_edit
                pop_group.parent_group_code = TreeView1.SelectedNode.Tag.Item("stock_code")
                If pop_group.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' A code of 0 makes Add_Group insert with the next id, so a typed code is never used.
                    Add_Group(0, pop_group.txt_group_name.Text, TreeView1.SelectedNode.Tag.Item("stock_code"))
                    filldata()
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) ''return error message  if any
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Reuses the menu handler so the button and the menu item add groups the same way.
        ToolStripMenuItem2_Click(sender, New EventArgs)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub
End Class
