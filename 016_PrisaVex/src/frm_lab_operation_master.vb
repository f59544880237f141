''' <summary>
''' Reads every lab operation row into a DataSet and shows them as a tree in TreeView1: rows with a
''' null parent_code become roots, and children are attached recursively by matching parent_code to
''' a parent's code. Menu items and buttons open dialog forms, write the changes through Add_Group
''' or direct SQL, and then call filldata to rebuild the whole tree from the database. Each node
''' keeps its source DataRow in Tag and its code in Name, and later handlers read the code back from
''' Name. Deleting a node that has children first offers to move those children under another node
''' through Replace_Group.
''' </summary>
Public Class frm_lab_operation_master

    ''' <summary>
    ''' Builds the tree once when the form opens.
    ''' </summary>
    Private Sub frm_mn_agent_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        filldata()

    End Sub
    ''' <summary>
    ''' Holds the whole table as last read by filldata; filltree and addchild only filter it in
    ''' memory, so it must be filled before either of them runs.
    ''' </summary>
    Dim dst_groups As DataSet
    ''' <summary>
    ''' Clears the tree first so that a reload does not duplicate nodes, then reads all rows through
    ''' the shared connection from connect() and hands off to filltree. Only SqlException is caught
    ''' here.
    ''' </summary>
    Public Sub filldata()

        Try
            TreeView1.Nodes.Clear()

            connect()
            Dim str As String = "select * from lab_operation_master"
            Dim cmd As New SqlClient.SqlCommand(str, conn)
            cmd.CommandType = CommandType.Text
            ' The select runs once here and its result is discarded; the adapter below runs the
            ' same command again to fill the DataSet.
            cmd.ExecuteNonQuery()

            dst_groups = New DataSet

            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            ' The DataSet is new, so this table is Tables(0), which filltree and addchild read.
            da.Fill(dst_groups, "lab_operation_master")
            filltree()

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Makes two passes over the roots: the first adds each root keyed by its code, and the second
    ''' finds each root again by that key and adds its descendants. Example: rows (1,"A",null) and
    ''' (2,"B",1) give a root A with a single child B.
    ''' </summary>
    Public Function filltree()
        Try

            Dim filteredList As DataRow() = dst_groups.Tables(0).Select("parent_code is null")

            For Each row As DataRow In filteredList

                Dim nd As TreeNode = TreeView1.Nodes.Add(row("code"), row("name"))
                nd.Tag = row
                nd.Name = row("code")

            Next

            For Each row As DataRow In filteredList

                ' Finds the root by the string key that Nodes.Add gave it in the first pass.
                addchild(row.Item("code"), TreeView1.Nodes(row.Item("code").ToString))

            Next
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Depth-first: selects the rows whose parent_code equals parent, adds each one under nd, then
    ''' recurses on that child's code. The parent_code links must not form a cycle, because the
    ''' recursion has no depth limit.
    ''' </summary>
    Public Sub addchild(parent As Integer, nd As TreeNode)
        Try

            If Not IsNothing(parent) Then

                ' The filter is built by concatenation, e.g. parent 5 gives "parent_code =5".
                Dim filteredList As DataRow() = dst_groups.Tables(0).Select("parent_code =" & parent)
                For Each row As DataRow In filteredList

                    ' The key argument sets the child's Name to its code, the same as for the
                    ' roots.
                    Dim nd2 As TreeNode = nd.Nodes.Add(row("code"), row("name"))
                    nd2.Tag = row
                    addchild(row.Item("code"), nd2)

                Next
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Set on every mouse press: False only for a right click while the selected node sits at Level
    ''' 3 (roots are Level 0), True otherwise.
    ''' </summary>
    Dim contxt As Boolean
    Dim last_node As String


    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect


    End Sub

    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        contxt = True
        If e.Button = MouseButtons.Right Then
            If TreeView1.SelectedNode Is Nothing Then
            Else
                If TreeView1.SelectedNode.Level = 3 Then contxt = False Else contxt = True
            End If
        End If


    End Sub
    Public Sub Add_Group(op_code As Integer, name As String, parent As Integer, estimate_time As Integer)

        Try
            Dim conn As SqlClient.SqlConnection
            Dim sql As String

            conn = GetConnection(60)
            sql = "declare @counter int ;"
            ' A parent of 0 means top level; it is stored as NULL so that filltree treats the row
            ' as a root.
            sql &= "if @parent_code = 0 set @parent_code  = null;"
            sql &= "set @counter  = (select count(code) from lab_operation_master where code=@code) ;"
            sql &= "if @counter = 0 begin "
            sql &= " insert into lab_operation_master (name,parent_code,estimate_time) values (@name,@parent_code,@estimate_time) "
            ' Reassigning @code inside the batch makes the sc_mast statements below use the newly
            ' inserted code.
            sql &= "Set @code = (Select SCOPE_IDENTITY())"
            sql &= "end;"
            sql &= "if @counter > 0 begin update  lab_operation_master set name=@name,parent_code=@parent_code,estimate_time=@estimate_time  where code=@code end;"
            ' @counter is reused, now counting the matching sc_mast rows.
            sql &= "set @counter  = (select count(code) from sc_mast where code=@code) ;"
            sql &= "if @counter = 0 begin insert into sc_mast (code,name,group_a,stock_type) values (@code,@name,@group_a,'Service') end;"
            sql &= "if @counter > 0 begin update  sc_mast set name=@name  where code=@code end;"



            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@code", op_code)
            cmd.Parameters.AddWithValue("@name", name)
            cmd.Parameters.AddWithValue("@parent_code", parent)
            cmd.Parameters.AddWithValue("@estimate_time", estimate_time)
            cmd.Parameters.AddWithValue("@group_a", Default_Group_Code)
            cmd.ExecuteNonQuery()


            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, not only the
                    ' pool for this connection.
                    SqlClient.SqlConnection.ClearAllPools()

                    conn.Close()
                End If
                conn.Dispose()
            End If

            cmd.Dispose()


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an operation with code 0, so Add_Group inserts. The dialog starts with no parent, but
    ''' the parent saved is whatever cmb_parent holds when the dialog closes.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Try

            Dim frm As New pop_lab_operation_edit
            frm.parent_group_code = 0
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Add_Group(0, frm.txt_group_name.Text, frm.cmb_parent.SelectedValue, frm.nm_est.Value)
                filldata()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The user picks a target node in frm_lab_operation_select, and every direct child of
    ''' group_code is then re-pointed to that node in one update; grandchildren follow because they
    ''' stay under their own parents. Returns False when the dialog is cancelled, and the caller
    ''' then abandons the delete.
    ''' </summary>
    Public Function Replace_Group(group_code As Integer) As Boolean
        Dim conn As SqlClient.SqlConnection
        Dim sql As String

        Dim frm As New frm_lab_operation_select
        frm.Selected_code = group_code
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The picked node's Name is converted to Integer, so a non-numeric Name throws here.
            Dim v As Integer = CType(frm.TreeView1.SelectedNode.Name, Integer)
            conn = GetConnection(60)
            sql = "update lab_operation_master set parent_code= @new_parent where parent_code=@old_parent;"


            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@new_parent", v)
            cmd.Parameters.AddWithValue("@old_parent", group_code)
            cmd.ExecuteNonQuery()

            SqlClient.SqlConnection.ClearAllPools()
            conn.Close()
            conn.Dispose()
            cmd.Dispose()
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Deletes the selected node after confirmation. If it has children, they must first be moved
    ''' through Replace_Group, and declining or cancelling leaves everything unchanged. Only
    ''' SqlException is caught.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem1.Click


        Dim z As Integer
        Try

            If Not IsNothing(TreeView1.SelectedNode) Then
                If MsgBox("Are You Sure You Want Delete This Record", "Delete", MessageBoxButtons.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    If TreeView1.SelectedNode.Nodes.Count > 0 Then

                        If MsgBox("There is sub record under selected record,are you want to replace with another record ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                            If Replace_Group(TreeView1.SelectedNode.Name) = False Then Exit Sub


                        Else
                            Exit Sub

                        End If

                    End If
                    z = 2
                    Dim conn As SqlClient.SqlConnection
                    Dim sql As String

                    conn = GetConnection(60)
                    sql = "delete from lab_operation_master where code=@code"

                    Dim cmd As SqlClient.SqlCommand
                    cmd = New SqlClient.SqlCommand(sql, conn)
                    cmd.Parameters.AddWithValue("@code", TreeView1.SelectedNode.Name)
                    cmd.ExecuteNonQuery()

                    SqlClient.SqlConnection.ClearAllPools()
                    conn.Close()
                    conn.Dispose()
                    cmd.Dispose()

                    ' The node is removed locally, but filldata below rebuilds the tree anyway.
                    TreeView1.SelectedNode.Remove()
                    MsgBox("The Group Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
                ' Runs even when the user answers No, which reloads the tree from the database.
                filldata()
            End If
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Edits the selected node. The dialog is preloaded with its code, its parent code (0 for a
    ''' root), its estimate_time from the DataRow in Tag, and its name. Passing the existing code
    ''' makes Add_Group update rather than insert.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            If Not IsNothing(TreeView1.SelectedNode) Then
                Dim frm As New pop_lab_operation_edit
                frm.selected_code = TreeView1.SelectedNode.Name
                If Not IsNothing(TreeView1.SelectedNode.Parent) Then
                    frm.parent_group_code = TreeView1.SelectedNode.Parent.Name
                Else
                    frm.parent_group_code = 0
                End If
                frm.nm_est.Value = mycon.IsNull(TreeView1.SelectedNode.Tag("estimate_time"), 0)
                frm.txt_group_name.Text = TreeView1.SelectedNode.Text
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Add_Group(frm.selected_code, frm.txt_group_name.Text, frm.cmb_parent.SelectedValue, frm.nm_est.Value)
                    filldata()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Button1 adds a top-level operation through the menu handler.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ToolStripMenuItem3_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Adds a child under the selected node: the dialog's parent starts as that node's code, and
    ''' op_code 0 makes Add_Group insert.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Try

            If Not IsNothing(TreeView1.SelectedNode) Then
                Dim frm As New pop_lab_operation_edit
                frm.parent_group_code = TreeView1.SelectedNode.Name

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Add_Group(0, frm.txt_group_name.Text, frm.cmb_parent.SelectedValue, frm.nm_est.Value)
                    filldata()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Button2 adds a child under the selected node.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ToolStripMenuItem2_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Button3 edits the selected node.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        DeleteToolStripMenuItem_Click(sender, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Button4 deletes the selected node.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        DeleteToolStripMenuItem1_Click(sender, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Starts a Move drag of the dragged node. DragEnter accepts any drop as Move, but the DragDrop
    ''' handler has no body, so a drop changes neither the tree nor the database.
    ''' </summary>
    Public Sub TreeView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag

        'Set the drag node and initiate the DragDrop
        Me.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Public Sub TreeView_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragEnter

        e.Effect = DragDropEffects.Move
    End Sub

    Public Sub TreeView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TreeView1.DragDrop

    End Sub
End Class
