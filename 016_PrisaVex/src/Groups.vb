' Windows Forms screen that keeps a tree of groups stored in table sc_groups, where each row's
' PARENT column holds the code of its parent group. filldata loads every row into dst_groups, and
' FillTree builds the TreeView from it. Each node's Name is the group code and its Tag is the
' DataRow, and the node last edited is reselected afterwards. Selecting a node loads that group's
' rows from sc_mast into the grid through load_items. The add and edit dialogs hand their values
' to Add_Group, which inserts or updates in one transaction, and then filldata reloads; an edit
' may also copy changed style properties to every group. Deleting a group that has sub-groups or
' items first moves them elsewhere with Replace_Group.
Imports System.ComponentModel
Imports LanriDex

Public Class Groups

    ''' <summary>
    ''' Holds the whole sc_groups table as Tables(0). filldata replaces it on every reload, and
    ''' FillTree and EnsureChildIndex read it.
    ''' </summary>
    Private dst_groups As DataSet


    Private Sub Groups_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Keeps the selected group highlighted while focus is in the grid or a dialog, so the user
        ' can see which group the listed items belong to.
        TreeView1.HideSelection = False
        TreeView1.FullRowSelect = True
        TreeView1.ShowLines = True
        TreeView1.ShowPlusMinus = True

        filldata()

    End Sub

    ''' <summary>
    ''' Turns the edit dialog's parent combo into the parent argument for Add_Group. Nothing, DBNull
    ''' and "0" all become "", which Add_Group stores as NULL, making the group a root. For example,
    ''' a selected value of " 12 " yields "12".
    ''' </summary>
    Private Function GetSelectedParentCode(frm As pop_groups_edit) As String
        If frm Is Nothing Then Return ""
        If frm.cmb_parent.SelectedValue Is Nothing OrElse frm.cmb_parent.SelectedValue Is DBNull.Value Then Return ""
        Dim c As String = frm.cmb_parent.SelectedValue.ToString().Trim()
        If c = "0" Then Return ""
        Return c
    End Function
    ''' <summary>
    ''' Returns the code of the node and of every node below it, compared case-insensitively. Nodes
    ''' with a blank Name are skipped, and a Nothing node yields an empty set. Callers use the set
    ''' to stop a group from becoming the parent of its own ancestor, or from taking over the
    ''' contents of its own ancestor.
    ''' </summary>
    Private Function GetNodeAndDescendantCodes(node As TreeNode) _
        As HashSet(Of String)

        Dim result As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If node Is Nothing Then Return result

        ' An explicit stack walks the subtree without recursion. Visit order does not matter
        ' because the result is a set.
        Dim pending As New Stack(Of TreeNode)()
        pending.Push(node)

        Do While pending.Count > 0
            Dim current As TreeNode = pending.Pop()
            If current Is Nothing Then Continue Do

            If Not String.IsNullOrWhiteSpace(current.Name) Then
                result.Add(current.Name)
            End If

            For Each child As TreeNode In current.Nodes
                pending.Push(child)
            Next
        Loop

        Return result
    End Function
    ''' <summary>
    ''' Collects the writable, browsable properties of cl_shortcut, except ID and GroupName, keyed
    ''' by name case-insensitively. Only these properties can be copied from one group's style to
    ''' the others, so each group keeps its own ID and GroupName.
    ''' </summary>
    Private Shared Function GetSharedStyleProperties() As Dictionary(Of String, PropertyDescriptor)
        Dim result As New Dictionary(Of String, PropertyDescriptor)(StringComparer.OrdinalIgnoreCase)

        Dim excludedNames As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "ID",
            "GroupName"
        }


        For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties(GetType(LanriDex.cl_shortcut))
            If pd Is Nothing Then Continue For
            If pd.IsReadOnly Then Continue For
            If excludedNames.Contains(pd.Name) Then Continue For
            If Not pd.IsBrowsable Then Continue For
            ' Keeps only descriptors whose component type is cl_shortcut or one of its base types.
            If pd.ComponentType IsNot Nothing AndAlso Not pd.ComponentType.IsAssignableFrom(GetType(LanriDex.cl_shortcut)) Then Continue For

            ' The indexer is used instead of Add, so a repeated name replaces the earlier entry
            ' instead of throwing.
            result(pd.Name) = pd
        Next

        Return result
    End Function

    ''' <summary>
    ''' Copies the named properties of sourceStyle into the stored style of every row in sc_groups
    ''' inside one transaction. It returns the total rows affected by the updates, or 0 when there
    ''' is nothing to apply. For example, names {"ItemsColumnsCount", "itemscolumnscount", ""}
    ''' reduce to one property, and with 5 group rows the result is 5.
    ''' </summary>
    Private Function ApplyStyleChangesToAllGroups(sourceStyle As LanriDex.cl_shortcut,
                                                  changedPropertyNames As IEnumerable(Of String)) As Integer
        If sourceStyle Is Nothing OrElse changedPropertyNames Is Nothing Then Return 0

        ' Drops blank names and merges names that differ only in case.
        Dim propertyNames As List(Of String) = changedPropertyNames.
                                               Where(Function(x) Not String.IsNullOrWhiteSpace(x)).
                                               Distinct(StringComparer.OrdinalIgnoreCase).
                                               ToList()
        If propertyNames.Count = 0 Then Return 0

        Dim properties As Dictionary(Of String, PropertyDescriptor) = GetSharedStyleProperties()
        Dim targetProperties As New List(Of PropertyDescriptor)()

        For Each propertyName As String In propertyNames

            Dim pd As PropertyDescriptor = Nothing
            ' Names outside the shared set, such as ID, GroupName or read-only properties, are
            ' ignored without error.
            If properties.TryGetValue(propertyName, pd) Then
                targetProperties.Add(pd)
            End If
        Next

        If targetProperties.Count = 0 Then Return 0

        Dim totalUpdated As Integer = 0

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            ' A missing connection returns 0 before anything is read or written.
            If con Is Nothing Then Return 0

            Using transaction As SqlClient.SqlTransaction = con.BeginTransaction()
                Try
                    Dim groupTable As New DataTable()

                    ' The read uses the same transaction as the updates, so the snapshot and the
                    ' writes belong together.
                    Using cmd As New SqlClient.SqlCommand("SELECT code, group_style FROM sc_groups", con, transaction)
                        cmd.CommandTimeout = 0
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            da.Fill(groupTable)
                        End Using
                    End Using

                    For Each row As DataRow In groupTable.Rows
                        Dim currentStyle As LanriDex.cl_shortcut = Nothing

                        Try
                            ' A NULL or blank style starts from a fresh cl_shortcut(0). A style
                            ' that fails to deserialize falls back the same way, so one bad row
                            ' gets defaults plus the copied values instead of aborting the whole
                            ' run.
                            Dim rawStyle As String = If(row.IsNull("group_style"), "", Convert.ToString(row("group_style")))
                            currentStyle = If(String.IsNullOrWhiteSpace(rawStyle),
                                              New LanriDex.cl_shortcut(0),
                                              LanriDex.cl_shortcut.DeserializeShortcut(rawStyle))
                        Catch
                            currentStyle = New LanriDex.cl_shortcut(0)
                        End Try

                        ' Only the selected properties are overwritten. Every other property keeps
                        ' the value stored in that row.
                        For Each pd As PropertyDescriptor In targetProperties
                            pd.SetValue(currentStyle, pd.GetValue(sourceStyle))
                        Next

                        Using cmd As New SqlClient.SqlCommand("UPDATE sc_groups SET group_style = @group_style WHERE code = @code", con, transaction)
                            cmd.CommandTimeout = 0
                            cmd.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = LanriDex.cl_shortcut.SerializeShortcut(currentStyle)
                            cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Convert.ToString(row("code"))
                            totalUpdated += cmd.ExecuteNonQuery()
                        End Using
                    Next

                    ' Commits only after every row is written. On any failure the whole batch is
                    ' rolled back, a failing rollback is ignored, and the original exception is
                    ' rethrown to the caller.
                    transaction.Commit()
                Catch
                    Try
                        transaction.Rollback()
                    Catch
                    End Try
                    Throw
                End Try
            End Using
        End Using

        Return totalUpdated
    End Function
    ''' <summary>
    ''' Reloads dst_groups from the database and rebuilds the tree. The tree is cleared first, so it
    ''' stays empty if no open connection is returned or the query fails. Load errors are shown in a
    ''' message box, not rethrown.
    ''' </summary>
    Private Sub filldata()
        Try
            TreeView1.Nodes.Clear()

            Using _
    con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return
                Using cmd As New SqlClient.SqlCommand("SELECT * FROM SC_GROUPS ORDER BY NAME", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        dst_groups = New DataSet()
                        ' The table name "sc_groups" is given, but readers use Tables(0).
                        da.Fill(dst_groups, "sc_groups")
                    End Using
                End Using
            End Using

            FillTree()
            ' Restores the selection to prevCode, which editGroup_Click sets, after the rebuild.
            ReselectNode(prevCode)

        Catch ex As Exception
            Code.MsgBox("Load groups failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Depth-first recursive search for a node whose Tag is an InventoryItemCategoryModel with a
    ''' matching GroupCode, ignoring case. Nodes with another Tag are not matched, but their
    ''' children are still searched.
    ''' </summary>
    Private Function FindNodeByGroupCode(nodes As TreeNodeCollection, groupCode As String) As TreeNode
        If nodes Is Nothing OrElse String.IsNullOrWhiteSpace(groupCode) Then Return Nothing
        For Each n As TreeNode In nodes
            Dim itm As LanriDex.Inventory.InventoryItemCategoryModel = TryCast(n.Tag, LanriDex.Inventory.InventoryItemCategoryModel)
            If Not itm Is Nothing AndAlso String.Equals(itm.GroupCode, groupCode, StringComparison.OrdinalIgnoreCase) Then Return n
            Dim f As TreeNode = FindNodeByGroupCode(n.Nodes, groupCode)
            If Not f Is Nothing Then Return f
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the first node, at any depth, whose key equals group_code, selects it and opens the
    ''' edit dialog for it. If no node matches, nothing happens.
    ''' </summary>
    Public Sub select_group(group_code As String)
        Dim snd() As TreeNode = TreeView1.Nodes.Find(group_code, True)
        If snd.Length > 0 Then
            TreeView1.SelectedNode = snd(0)
            editGroup_Click(Me, New EventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Builds the tree in two passes. The first pass groups rows by PARENT, and rows with a NULL or
    ''' blank PARENT become roots. The second pass adds the roots sorted by name, then walks down
    ''' with a stack, adding each node's children sorted by name. Example: A (root), B and C (parent
    ''' A), D (parent X, with no row X) give roots [A] and map {A: [B, C], X: [D]}. The tree shows A
    ''' with B and C, D is not shown, and the method returns 3.
    ''' </summary>
    Public Function FillTree() As Integer
        Try
            If dst_groups Is Nothing OrElse dst_groups.Tables.Count = 0 Then
                TreeView1.Nodes.Clear()
                Return 0
            End If

            Dim dt As DataTable = dst_groups.Tables(0)
            If dt.Rows.Count = 0 Then
                TreeView1.Nodes.Clear()
                Return 0
            End If

            Dim childMap As New Dictionary(Of String, List(Of DataRow))(StringComparer.OrdinalIgnoreCase)
            Dim roots As New List(Of DataRow)

            For Each roW As DataRow In dt.Rows
                Dim rowCode As String = If(roW.IsNull("code"), "", Convert.ToString(roW("code")))
                Dim parentCode As String =
                If(roW.IsNull("PARENT") OrElse String.IsNullOrWhiteSpace(Convert.ToString(roW("PARENT"))), Nothing, Convert.ToString(roW("PARENT")))

                If parentCode Is Nothing Then
                    roots.Add(roW)
                Else
                    Dim children As List(Of DataRow) = Nothing
                    If Not childMap.TryGetValue(parentCode, children) Then
                        children = New List(Of DataRow)
                        childMap(parentCode) = children
                    End If
                    children.Add(roW)
                End If
            Next

            Dim addedCount As Integer = 0
            ' Redraw is suspended while nodes are added, and EndUpdate sits in Finally so drawing
            ' resumes even if adding throws.
            TreeView1.BeginUpdate()
            Try
                TreeView1.Nodes.Clear()

                ' Sorting uses Convert.ToString, which turns a NULL name into "", so unnamed
                ' groups sort first.
                For Each roW As DataRow In roots.OrderBy(Function(x) Convert.ToString(x("name")))
                    Dim rowCode As String = Convert.ToString(roW("code"))
                    ' A group without a name is shown by its code.
                    Dim rowName As String = If(roW.IsNull("name"), rowCode, Convert.ToString(roW("name")))
                    Dim rootNode As TreeNode = TreeView1.Nodes.Add(rowCode, rowName)
                    ' The DataRow in Tag is what the edit dialog later reads for code,
                    ' display_in_pos and group_style.
                    rootNode.Tag = roW
                    rootNode.Name = rowCode
                    addedCount += 1

                    Dim nodeStack As New Stack(Of TreeNode)()
                    nodeStack.Push(rootNode)

                    Do While nodeStack.Count > 0
                        Dim curNode As TreeNode = nodeStack.Pop()
                        Dim curName As String = curNode.Name

                        Dim kids As List(Of DataRow) = Nothing
                        ' The lookup uses the node's Name, its code, against a case-insensitive
                        ' map. A PARENT of "abc" therefore attaches under code "ABC".
                        If childMap.TryGetValue(curName, kids) Then
                            For Each child As DataRow In kids.OrderBy(Function(x) Convert.ToString(x("name")))
                                Dim childCode As String = Convert.ToString(child("code"))
                                Dim childName As String = If(child.IsNull("name"), childCode, Convert.ToString(child("name")))
                                Dim childNode As TreeNode = curNode.Nodes.Add(childCode, childName)
                                childNode.Tag = child
                                childNode.Name = childCode
                                addedCount += 1
                                nodeStack.Push(childNode)
                            Next
                        End If
                    Loop
                Next
            Finally
                TreeView1.EndUpdate()
            End Try

            ' On an exception the message is shown and 0 is returned. Nodes added before the
            ' failure stay in the tree.
            ReselectNode(prevCode)

            Return addedCount

        Catch ex As Exception
            Code.MsgBox("FillTree failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Set only by editGroup_Click. After a reload, filldata and FillTree reselect this code so the
    ''' user stays on the group just edited.
    ''' </summary>
    Private prevCode As String = Nothing

    ''' <summary>
    ''' Selects the first node, at any depth, whose key matches code, scrolls it into view and
    ''' focuses the tree. The selection raises AfterSelect, which reloads the item grid. A blank
    ''' code or a code with no node changes nothing.
    ''' </summary>
    Public Sub ReselectNode(code As String)
        If String.IsNullOrEmpty(code) Then Return
        Dim nds() As TreeNode = TreeView1.Nodes.Find(code, True)
        If Not nds Is Nothing AndAlso nds.Length > 0 Then
            TreeView1.SelectedNode = nds(0)
            nds(0).EnsureVisible()
            TreeView1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Map from parent code to its child rows, built from dst_groups on first use by addchild.
    ''' </summary>
    Private _childIndex As Dictionary(Of String, List(Of DataRow))
    ''' <summary>
    ''' Always replaces the index with a new case-insensitive map, so it is empty, not Nothing, when
    ''' there is no data. It uses the same PARENT rule as FillTree.
    ''' </summary>
    Private Sub EnsureChildIndex()
        _childIndex = New Dictionary(Of String, List(Of DataRow))(StringComparer.OrdinalIgnoreCase)

        If dst_groups Is Nothing OrElse dst_groups.Tables.Count = 0 Then Return

        Dim dt As DataTable = dst_groups.Tables(0)
        For Each rw As DataRow In dt.Rows
            Dim parentCode As String =
            If(rw.IsNull("PARENT") OrElse String.IsNullOrWhiteSpace(Convert.ToString(rw("PARENT"))), Nothing, Convert.ToString(rw("PARENT")))

            If parentCode Is Nothing Then Continue For

            Dim children As List(Of DataRow) = Nothing
            If Not _childIndex.TryGetValue(parentCode, children) Then
                children = New List(Of DataRow)
                _childIndex(parentCode) = children
            End If
            children.Add(rw)
        Next
    End Sub

    Private contxt As Boolean

    Dim last_node As String

    ''' <summary>
    ''' Recursively adds, under nd, the rows whose PARENT is parent, sorted by name, and then each
    ''' of their children. Each new node has the same key, Name and Tag layout as in FillTree.
    ''' Errors are reported in a message box at the level where they occur.
    ''' </summary>
    Public Sub addchild(parent As String, nd As TreeNode)
        Try
            If String.IsNullOrWhiteSpace(parent) OrElse nd Is Nothing Then Return
            If _childIndex Is Nothing Then EnsureChildIndex()

            Dim kids As List(Of DataRow) = Nothing
            If Not _childIndex.TryGetValue(parent, kids) OrElse kids Is Nothing Then Return

            For Each rw As DataRow In kids.OrderBy(Function(x) Convert.ToString(x("name")))
                Dim rowCode As String = Convert.ToString(rw("code"))
                Dim rowName As String = If(rw.IsNull("name"), rowCode, Convert.ToString(rw("name")))

                Dim child As TreeNode = nd.Nodes.Add(rowCode, rowName)
                child.Tag = rw
                child.Name = rowCode

                addchild(rowCode, child)
            Next

        Catch ex As Exception
            Code.MsgBox("addchild failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' The node's Name is the group code, so the grid lists the sc_mast rows of that group.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        If Not IsNothing(e.Node.Name) Then
            load_items(e.Node.Name)
        End If

    End Sub


    ''' <summary>
    ''' On a right click, contxt is set to False when the selected node is at Level 3, the fourth
    ''' tier counting roots as 0, and to True otherwise. The TreeView does not move the selection on
    ''' a right click, so this level is that of the node already selected.
    ''' </summary>
    Private Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        contxt = True

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If TreeView1.SelectedNode Is Nothing Then Return

            If TreeView1.SelectedNode.Level = 3 Then
                contxt = False
            Else
                contxt = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Adds a sub-group. The dialog opens with the selected group as parent, but the parent
    ''' actually saved is whatever the dialog's combo holds after OK. Nothing happens without a
    ''' selected node.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Try
            If Not IsNothing(TreeView1.SelectedNode) Then
                Dim frm_groups_edit As pop_groups_edit = New pop_groups_edit()
                frm_groups_edit.parent_group_code = TreeView1.SelectedNode.Name
                If frm_groups_edit.ShowDialog() = DialogResult.OK Then
                    Dim str As String = LanriDex.cl_shortcut.SerializeShortcut(frm_groups_edit.Group)
                    Add_Group(frm_groups_edit.txt_code.Text, frm_groups_edit.txt_group_name.Text, GetSelectedParentCode(frm_groups_edit), frm_groups_edit.chk_display_in_pos.Checked, str)
                    filldata()
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts or updates one group by code in a single transaction. A blank style becomes a
    ''' default cl_shortcut(0) with a 4 by 4 items grid. Errors are shown here, not rethrown, so
    ''' callers go on to reload the tree.
    ''' </summary>
    Public Sub Add_Group(group_code As String, name As String, parent As String, display_in_pos As Boolean, group_style As String)
        Try
            If String.IsNullOrWhiteSpace(group_style) Then
                Dim sh As New cl_shortcut(0) With {
                .ItemsColumnsCount = 4,
                .ItemsRowsCount = 4
            }
                group_style = cl_shortcut.SerializeShortcut(sh)
            End If

            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return

                Using tx As SqlClient.SqlTransaction = con.BeginTransaction()
                    Try
                        ' XACT_ABORT makes any SQL error abort the batch, which sends control to
                        ' the rollback below. A missing code that is blank gets MAX(TRN)+1, or 1
                        ' on an empty table; for example, a highest TRN of 41 gives code "42". One
                        ' GETDATE() value stamps either create_date or modifiy_date. NULLIF turns
                        ' a parent of "0" into NULL.
                        Using cmd As New SqlClient.SqlCommand("
SET XACT_ABORT ON;
DECLARE @mainTable datetime = GETDATE();
DECLARE @p varchar(50) = NULLIF(@parent,'0');
DECLARE @has int = (SELECT COUNT(1) FROM sc_groups WHERE code = @code);

IF @has = 0
BEGIN
    IF ISNULL(@code,'') = ''
        SET @code = CAST(ISNULL((SELECT MAX(TRN) FROM sc_groups),0) + 1 AS varchar(50));

    INSERT INTO sc_groups(code, name, parent, create_date, display_in_pos, group_style)
    VALUES(@code, @name, @p, @mainTable, @display_in_pos, @group_style);
END
ELSE
BEGIN
    UPDATE sc_groups
    SET name = @name,
        parent = @p,
        modifiy_date = @mainTable,
        display_in_pos = @display_in_pos,
        group_style = @group_style
    WHERE code = @code;
END
", con, tx)
                            cmd.CommandTimeout = 0

                            ' A Nothing code is sent as NULL. COUNT with code = NULL finds no
                            ' rows, so the insert branch runs and ISNULL treats it as blank,
                            ' generating a new code.
                            cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = If(group_code Is Nothing, DBNull.Value, CObj(group_code))
                            cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = name

                            ' Here parent is non-empty, so the If returns parent itself. An empty
                            ' parent is sent as NULL and stored as a root.
                            If Not String.IsNullOrEmpty(parent) Then
                                cmd.Parameters.Add("@parent", SqlDbType.VarChar, 50).Value = If(parent, "0")
                            Else
                                cmd.Parameters.Add("@parent", SqlDbType.VarChar, 50).Value = DBNull.Value
                            End If

                            cmd.Parameters.Add("@display_in_pos", SqlDbType.Bit).Value = display_in_pos
                            ' A size of -1 sends the style as nvarchar(max).
                            cmd.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = group_style

                            cmd.ExecuteNonQuery()
                        End Using

                        tx.Commit()
                    Catch
                        ' A failing rollback is ignored so that the original error reaches the
                        ' outer Catch and its message box.
                        Try : tx.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Add/Update group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Lists the code and name of sc_mast rows whose group_a equals group_code. A blank code clears
    ''' the grid. The grid's row count is later used by the delete handler to decide whether the
    ''' selected group still has items.
    ''' </summary>
    Public Sub load_items(group_code As String)
        If String.IsNullOrWhiteSpace(group_code) Then
            DataGridView1.DataSource = Nothing
            Return
        End If

        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return

                Using cmd As New SqlClient.SqlCommand("SELECT code, name FROM sc_mast WHERE group_a = @grp", con)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@grp", SqlDbType.VarChar, 50).Value = group_code
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable("items")
                        da.Fill(dt)
                        ' The DataSource is cleared before the new table is assigned, so the grid
                        ' rebinds from scratch.
                        DataGridView1.DataSource = Nothing
                        DataGridView1.DataSource = dt
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Load items failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Adds a top-level group. The parent sent to Add_Group is always "", whatever the dialog's
    ''' combo holds, so the new row's parent is NULL.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        Try
            Dim frm_groups_edit As pop_groups_edit = New pop_groups_edit()
            frm_groups_edit.parent_group_code = 0

            If frm_groups_edit.ShowDialog() = DialogResult.OK Then
                Dim str As String = LanriDex.cl_shortcut.SerializeShortcut(frm_groups_edit.Group)
                Add_Group(frm_groups_edit.txt_code.Text, frm_groups_edit.txt_group_name.Text, "", frm_groups_edit.chk_display_in_pos.Checked, str)
                filldata()
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the direct child groups and the items of group_code to a group the user picks, in one
    ''' transaction. Deeper descendants move along with their parents. The group itself is not
    ''' deleted here. Returns False on cancel, no selection, a blank code, picking the same group
    ''' or one of its own sub-groups, or an error, and True only after commit.
    ''' </summary>
    Public Function Replace_Group(group_code As String) As Boolean
        Dim newCode As String = Nothing

        ' The selected code is read before the dialog is disposed at the end of the Using block.
        Using frm As New frm_select_item_group()
            If frm.ShowDialog() <> DialogResult.OK Then Return False

            If frm.TreeView1 Is Nothing OrElse frm.TreeView1.SelectedNode Is Nothing Then
                Code.MsgBox("Select a group first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            newCode = Convert.ToString(frm.TreeView1.SelectedNode.Name)
        End Using

        ' A blank code on either side returns False before the database is touched.
        If String.IsNullOrWhiteSpace(group_code) OrElse String.IsNullOrWhiteSpace(newCode) Then Return False

        If String.Equals(group_code, newCode, StringComparison.OrdinalIgnoreCase) Then Return False

        ' A descendant of the group cannot take over its contents.
        Dim oldNodes() As TreeNode = TreeView1.Nodes.Find(group_code, True)
        If oldNodes.Length > 0 AndAlso GetNodeAndDescendantCodes(oldNodes(0)).Contains(newCode) Then Return False

        Using con As SqlClient.SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then Return False

            Using tx As SqlClient.SqlTransaction = con.BeginTransaction()
                Try
                    ' One batch: direct children get the new parent, and their own descendants
                    ' move with them because they still point at those children. Items get the new
                    ' group_a. With XACT_ABORT both updates commit together or not at all.
                    Using cmd As New SqlClient.SqlCommand("
SET XACT_ABORT ON;
UPDATE sc_groups SET parent = @new WHERE parent = @old;
UPDATE sc_mast   SET group_a = @new WHERE group_a = @old;", con, tx)
                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@new", SqlDbType.VarChar, 50).Value = newCode
                        cmd.Parameters.Add("@old", SqlDbType.VarChar, 50).Value = group_code
                        cmd.ExecuteNonQuery()
                    End Using

                    tx.Commit()
                    Return True
                Catch ex As Exception
                    Try : tx.Rollback() : Catch : End Try
                    Code.MsgBox("Replace group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End Try
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Deletes the selected group after a confirmation. The group whose code equals
    ''' Code.Default_Group_Code, compared case-insensitively, is refused. If the node has child
    ''' nodes, or the grid (which shows the selected group's items) has rows, the user must first
    ''' move them with Replace_Group. Declining, or a failed move, cancels the delete.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem1.Click
        Try
            If TreeView1.SelectedNode Is Nothing Then Exit Sub
            Dim nd As TreeNode = TreeView1.SelectedNode

            If String.Equals(nd.Name, Code.Default_Group_Code, StringComparison.OrdinalIgnoreCase) Then
                Code.MsgBox("Sorry, you cannot delete this group.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            If Code.MsgBox("Are you sure you want to delete this group?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                Return
            End If

            If (Not nd.Nodes Is Nothing AndAlso nd.Nodes.Count > 0) OrElse
       (Not DataGridView1 Is Nothing AndAlso DataGridView1.Rows.Count > 0) Then

                Dim ans As MsgBoxResult = Code.MsgBox(
            "There are sub-groups/items under this group." & vbCrLf &
            "Do you want to replace them with another group before delete?",
            Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)

                If ans <> MsgBoxResult.Yes Then Return
                If Not Replace_Group(nd.Name) Then Return
            End If

            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return

                ' Runs after the move has committed and outside its transaction, so the move stays
                ' even if this delete fails.
                Using cmd As New SqlClient.SqlCommand("DELETE FROM sc_groups WHERE code = @code;", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = nd.Name
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' The node is removed and dst_groups is reloaded, so moved sub-groups show under their new parent.
            nd.Remove()
            filldata()
            Code.MsgBox("The group was deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            Code.MsgBox("Delete group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the edit dialog for the selected group, prefilled from the node and the DataRow in its
    ''' Tag. DisallowedParentCodes holds the node and all its descendants, so the group cannot be
    ''' moved under itself. prevCode is recorded so the reload reselects this group.
    ''' </summary>
    Private Sub editGroup_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            If Not IsNothing(TreeView1.SelectedNode) Then

                Dim frm_groups_edit As pop_groups_edit = New pop_groups_edit()

                frm_groups_edit.selected_code = TreeView1.SelectedNode.Name
                frm_groups_edit.DisallowedParentCodes = GetNodeAndDescendantCodes(TreeView1.SelectedNode)

                prevCode = TreeView1.SelectedNode.Name
                If IsNothing(TreeView1.SelectedNode.Parent) = False Then
                    frm_groups_edit.parent_group_code = TreeView1.SelectedNode.Parent.Name
                Else
                    ' Root groups pass "0" as their parent code, which GetSelectedParentCode and
                    ' Add_Group both treat as no parent.
                    frm_groups_edit.parent_group_code = "0"
                End If

                frm_groups_edit.txt_group_name.Text = TreeView1.SelectedNode.Text
                ' Tag holds the DataRow from FillTree, so indexing it by column name reads that
                ' group's stored values.
                frm_groups_edit.txt_code.Text = mycon.IsNull(TreeView1.SelectedNode.Tag("code"), "").ToString()
                frm_groups_edit.chk_display_in_pos.Checked = CType(mycon.IsNull(TreeView1.SelectedNode.Tag("display_in_pos"), 0), Boolean)

                ' If the stored style cannot be deserialized, the dialog gets a new default
                ' cl_shortcut and a warning, so the group can still be edited.
                Try
                    Dim str As String = mycon.IsNull(TreeView1.SelectedNode.Tag("group_style"), "").ToString()
                    frm_groups_edit.Group = cl_shortcut.DeserializeShortcut(str)

                Catch ex As Exception
                    frm_groups_edit.Group = New cl_shortcut()
                    Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try

                ' The code field is locked, so Add_Group finds the existing row and updates it
                ' instead of inserting a new one.
                frm_groups_edit.txt_code.ReadOnly = True

                If frm_groups_edit.ShowDialog() = DialogResult.OK Then
                    Dim str As String = LanriDex.cl_shortcut.SerializeShortcut(frm_groups_edit.Group)
                    Add_Group(frm_groups_edit.txt_code.Text, frm_groups_edit.txt_group_name.Text, GetSelectedParentCode(frm_groups_edit), frm_groups_edit.chk_display_in_pos.Checked, str)
                    ' Propagation runs after Add_Group has committed the edited group. An error
                    ' during propagation therefore leaves that group's own save in place and is
                    ' reported by the Catch below.
                    If frm_groups_edit.ApplyStyleChangesToAllGroups Then
                        ApplyStyleChangesToAllGroups(frm_groups_edit.Group, frm_groups_edit.ChangedStyleProperties)
                    End If
                    filldata()
                End If

            End If

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The buttons call the menu handlers, so both paths go through the same checks and dialogs.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ToolStripMenuItem3_Click(sender, New EventArgs)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ToolStripMenuItem2_Click(sender, New EventArgs)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        editGroup_Click(sender, New EventArgs)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        DeleteToolStripMenuItem1_Click(sender, New EventArgs)
    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub Groups_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged

    End Sub

End Class
