''' <summary>
''' A dialog that shows the group hierarchy as a tree of on/off toggles for one kitchen printer and
''' returns the codes of the groups the user leaves switched on. On load it reads every group,
''' together with a count of this printer's items in that group, from the database. It builds the
''' tree recursively from each row's parent code. Clicking a node flips the image key between "on"
''' and "off", and that key is the only state read back. When OK is clicked, the tree is walked to
''' fill SelectedGroupCodes, which the caller reads after the dialog closes.
''' </summary>
Public Class frmGroupSelector

    ''' <summary>
    ''' This list is only reassigned in btnOK_Click, so after Cancel it is still the empty list it
    ''' started as.
    ''' </summary>
    Public Property SelectedGroupCodes As New List(Of String)

    ''' <summary>
    ''' This must be assigned before the form loads, because LoadGroupTree binds it as the query
    ''' parameter.
    ''' </summary>
    Public printerId As Integer

    Private Sub frmGroupSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The keys "on" and "off" added here are the toggle state that the click handler and
            ' GetToggledGroupCodes compare against.
            ImageList1.Images.Clear()
            ImageList1.ImageSize = New Size(64, 24)
            ImageList1.Images.Add("on", My.Resources.toggle_on)
            ImageList1.Images.Add("off", My.Resources.toggle_off)

            TreeView1.ShowLines = True
            TreeView1.ShowPlusMinus = True
            TreeView1.ItemHeight = 28
            TreeView1.ImageList = ImageList1
            TreeView1.HideSelection = False

            LoadGroupTree()

        Catch ex As Exception
            Code.MsgBox("frmGroupSelector_Load: " & ex.Message, "frmGroupSelector_Load", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadGroupTree()
        Dim FUNCTION_NAME As String = "LoadGroupTree"
        Try
            ' ── 1. Pull all groups + their "checked" state for this printer ──

            Dim dtAll As New DataTable()

            ' If no connection is returned, the method leaves quietly and the tree stays empty.
            Using dbCon = Code.GetConnection(60)
                If dbCon Is Nothing Then Exit Sub

                ' The "checked" column counts this printer's item rows whose item has group_a
                ' equal to the row's own group code, so items in subgroups do not count toward a
                ' parent group.
                Using cmd As New SqlClient.SqlCommand("
SELECT
  code,
  name,
  parent AS parent_code,
  (SELECT COUNT(p.item_code)
   FROM pos_kitchen_printer_items p
   WHERE p.pos_kitchen_printer_id = @printerId
     AND p.item_code IN (SELECT m.code FROM sc_mast m WHERE m.group_a = sc_groups.code)
  ) AS checked
FROM sc_groups;", dbCon)

                    cmd.Parameters.Add("@printerId", SqlDbType.Int).Value = printerId
                    ' A timeout of zero lets the query run without any time limit.
                    cmd.CommandTimeout = 0

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dtAll)
                    End Using
                End Using
            End Using

            ' ── 2. Build tree in memory ──
            TreeView1.BeginUpdate()
            Try
                TreeView1.Nodes.Clear()

                ' Root rows: check BOTH null and empty string
                Dim rootRows = dtAll.Select("parent_code IS NULL OR parent_code = ''")

                For Each rootRow As DataRow In rootRows
                    Dim code As String = rootRow("code").ToString().Trim()
                    ' A null count is read as 0, and any positive count starts the node as on; for
                    ' example, a count of 3 gives "on" and a count of 0 gives "off".
                    Dim isChecked As Boolean = Convert.ToInt32(If(IsDBNull(rootRow("checked")), 0, rootRow("checked"))) > 0
                    Dim rootNode As New TreeNode(rootRow("name").ToString()) With {
                    .Tag = code,
                    .ImageKey = If(isChecked, "on", "off"),
                    .SelectedImageKey = If(isChecked, "on", "off"),
                    .Checked = isChecked
                }
                    ' The whole subtree is built from the same in-memory table before the root is
                    ' added, so the database is queried only once.
                    AddChildNodes(rootNode, dtAll)
                    TreeView1.Nodes.Add(rootNode)
                Next

                TreeView1.ExpandAll()
            Finally
                TreeView1.EndUpdate()
            End Try

        Catch ex As Exception
            Code.MsgBox(FUNCTION_NAME & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub AddChildNodes(parentNode As TreeNode, dt As DataTable)
        ' The Tag holds the trimmed code, and doubling single quotes keeps a code such as O'Brien
        ' valid inside the DataTable.Select filter string.
        Dim parentCode As String = parentNode.Tag.ToString().Replace("'", "''")  ' escape quotes for Select
        Dim childRows = dt.Select("parent_code = '" & parentCode & "'")

        For Each childRow As DataRow In childRows
            Dim code As String = childRow("code").ToString().Trim()
            Dim isChecked As Boolean = Convert.ToInt32(If(IsDBNull(childRow("checked")), 0, childRow("checked"))) > 0
            Dim childNode As New TreeNode(childRow("name").ToString()) With {
            .Tag = code,
            .ImageKey = If(isChecked, "on", "off"),
            .SelectedImageKey = If(isChecked, "on", "off"),
            .Checked = isChecked
        }
            ' The recursion goes as deep as the parent chain in the data.
            AddChildNodes(childNode, dt)
            parentNode.Nodes.Add(childNode)
        Next
    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Assigning DialogResult closes a modal form, so no explicit Close is needed here.
        SelectedGroupCodes = GetToggledGroupCodes(TreeView1.Nodes)
        DialogResult = DialogResult.OK
    End Sub

    Private Function GetToggledGroupCodes(nodes As TreeNodeCollection) As List(Of String)
        Dim result As New List(Of String)

        For Each node As TreeNode In nodes
            ' An "on" node contributes itself and every descendant, whatever their own keys are;
            ' an "off" node contributes nothing but is searched further. For example, with A on
            ' above B and C, the result is A, B, C, and with A off above B on, it is just B.
            If node.ImageKey = "on" Then
                result.Add(node.Tag.ToString())
                result.AddRange(GetAllChildTags(node))
            Else
                result.AddRange(GetToggledGroupCodes(node.Nodes))
            End If
        Next

        Return result
    End Function

    Private Function GetAllChildTags(node As TreeNode) As List(Of String)
        Dim result As New List(Of String)

        For Each childNode As TreeNode In node.Nodes
            result.Add(childNode.Tag.ToString())
            result.AddRange(GetAllChildTags(childNode)) ' recurse deeper
        Next

        Return result
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Try
            Dim clickedNode = e.Node
            If e.Button <> MouseButtons.Left Then Exit Sub
            ' Clicks on the expand/collapse glyph only open or close the branch and do not toggle
            ' the node.
            If TreeView1.HitTest(e.Location).Location = TreeViewHitTestLocations.PlusMinus Then Exit Sub
            ' Only the image keys change here; the node's Checked value keeps what was loaded, and
            ' only ImageKey is read when OK is clicked.
            If clickedNode.ImageKey = "off" Then
                clickedNode.ImageKey = "on"
                clickedNode.SelectedImageKey = "on"
            Else
                clickedNode.ImageKey = "off"
                clickedNode.SelectedImageKey = "off"
            End If
        Catch ex As Exception
            Code.MsgBox("TreeView1_NodeMouseClick: " & ex.Message, "TreeView1_NodeMouseClick", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
