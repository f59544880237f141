' Runs the inventory item master screen, with a category tree built from sc_groups on the left and
' an item list on the right. The list is filtered by the selected group or by a text search. The
' constructor applies runtime-only styling, moves the designer controls into a four-row layout and
' sets up the owner-drawn tree, and Load then fills the item-type menu and the tree. Selecting a
' node or searching calls SearchItems, which runs SearchItemsList off the UI thread and keeps only
' the newest request's result. Group actions check the Groups page permission, write to sc_groups
' in a transaction and reload the tree, reselecting the affected code. In search mode the Select
' button puts the highlighted item in SelectedItem and closes the dialog with OK.
Imports LanriDex
Imports LanriDex.Inventory

Public Class frmItemMaster
    ''' <summary>
    ''' Per-node data kept in TreeNode.Tag. Drawing, counting, editing and deleting read it back
    ''' through GetNodeGroupInfo. ParentCode is an empty string for root groups, because
    ''' CreateGroupInfo maps a missing parent or "0" to empty.
    ''' </summary>
    Private Class ItemGroupInfo
        Public Property Code As String
        Public Property Name As String
        Public Property ParentCode As String
        Public Property DisplayInPos As Boolean
        Public Property GroupStyle As String
    End Class

    ''' <summary>
    ''' Counts search requests, so that only the most recent SearchItems call may fill the list or
    ''' close the loading window. Results that arrive late for an older request are dropped.
    ''' </summary>
    Private _searchRequestId As Integer
    Private _categorySummaryLabel As Label
    Private _categoryActionLayout As TableLayoutPanel
    Private _btnAddGroup As Button
    Private _btnAddSubGroup As Button
    Private _btnEditGroup As Button
    Private _btnDeleteGroup As Button
    ''' <summary>
    ''' Node under the mouse pointer, used by TreeView1_DrawNode to paint the hover background. It
    ''' is updated only when the pointer moves onto a different node, which limits repaints.
    ''' </summary>
    Private _categoryHoverNode As TreeNode
    ''' <summary>
    ''' Read once in ConfigureCategoryNavigation. It decides whether the four group buttons are
    ''' enabled, and it is checked again by EnsureCanManageGroups inside each click handler.
    ''' </summary>
    Private _canManageGroups As Boolean
    Private _categoryPosIcon As Image
    ''' <summary>
    ''' Form name looked up in the pages table to decide whether group management is allowed.
    ''' </summary>
    Private Const GroupsFormName As String = "Groups"
    Private _selectedItemType As InventoryItemTypeModel
    Public ReadOnly Property SelectedItemType As InventoryItemTypeModel
        Get
            Return _selectedItemType
        End Get
    End Property

    ''' <summary>
    ''' Loading window shared by ShowLoading and HideLoading. It is reused while it is still open,
    ''' so overlapping searches only update its message instead of stacking windows.
    ''' </summary>
    Private _loading As frmLoading
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Keep the Visual Studio designer stable, then apply runtime-only styling.
        If IsDesignHost() Then Return
        ' The designer-host check must run first, so the designer only sees the layout produced by
        ' InitializeComponent, never the reparented runtime layout.
        InitializeRuntimeSurface(False)

    End Sub
    Public Sub New(Optional SearchMode As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Keep the Visual Studio designer stable, then apply runtime-only styling.
        If IsDesignHost() Then Return
        ' SearchMode only controls whether the Select button is shown and enabled. Everything else
        ' is the same as in the parameterless constructor.
        InitializeRuntimeSurface(SearchMode)
    End Sub

    Private Shared Function IsDesignHost() As Boolean
        ' LicenseManager reports design time while the designer is constructing the form.
        ' DesignMode is not yet reliable inside a constructor, so this check is used there.
        Return System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime
    End Function

    ''' <summary>
    ''' Styling must come before the viewer is placed in pnlGrid, because ApplyProjectFormRules
    ''' moves pnlGrid's container, SplitContainer1, into the new layout root.
    ''' </summary>
    Private Sub InitializeRuntimeSurface(searchMode As Boolean)

        ApplyProjectFormRules()
        ConfigureInventoryItemListViewer()
        btnSelect.Visible = searchMode
        btnSelect.Enabled = searchMode
    End Sub

    ''' <summary>
    ''' Makes sure the item list viewer exists and is docked inside pnlGrid. If the designer placed
    ''' it under a different parent, it is detached and re-added, because a control can belong to
    ''' only one Controls collection.
    ''' </summary>
    Private Sub ConfigureInventoryItemListViewer()

        If InventoryItemListViewer1 Is Nothing Then
            InventoryItemListViewer1 = New InventoryItemListViewer()
        End If

        With InventoryItemListViewer1
            .Dock = DockStyle.Fill
            .BackColor = Color.White
            If .Parent IsNot pnlGrid Then
                If .Parent IsNot Nothing Then .Parent.Controls.Remove(InventoryItemListViewer1)
                pnlGrid.Controls.Add(InventoryItemListViewer1)
            End If
            ' Brings the viewer above any other control docked in pnlGrid, so its fill area is not
            ' covered.
            .BringToFront()
        End With

    End Sub

    ''' <summary>
    ''' Applies the runtime look, sizes, accessibility names and splitter limits, then builds the
    ''' category navigation and wraps the main areas in the responsive layout.
    ''' BuildProjectResponsiveShell runs last, because it reparents the controls configured above.
    ''' </summary>
    Private Sub ApplyProjectFormRules()

        If IsDesignHost() Then Return

        Try
            Me.MinimumSize = New Size(1024, 640)
            BackColor = Color.FromArgb(244, 247, 251)
            ' KeyPreview lets the form see key presses before the focused child control does.
            KeyPreview = True

            ToolStrip1.AutoSize = False
            ToolStrip1.Height = 38
            ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
            ToolStrip1.Padding = New Padding(8, 3, 8, 3)
            ToolStrip1.AccessibleName = "Item master actions"
            btnItemTypeDropDown.ToolTipText = "Create a new inventory item"
            btnItemTypeDropDown.AccessibleName = "Create new item"
            btnItemTypeDropDown.TextImageRelation = TextImageRelation.ImageBeforeText
            btnImport.ToolTipText = "Import items"
            btnImport.AccessibleName = "Import items"
            btnImport.TextImageRelation = TextImageRelation.ImageBeforeText
            btnExport.ToolTipText = "Export items"
            btnExport.AccessibleName = "Export items"
            btnExport.TextImageRelation = TextImageRelation.ImageBeforeText

            Panel1.Height = 58
            Panel1.Padding = New Padding(12, 9, 12, 9)
            Panel1.BackColor = Color.FromArgb(249, 251, 253)

            Label1.Width = 88
            Label1.TextAlign = ContentAlignment.MiddleLeft
            txtSearch.AccessibleName = "Find item"
            txtSearch.Font = New Font("Segoe UI", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            btnSearch.Width = 116
            btnSearch.AccessibleName = "Find item"
            btnSearch.TextImageRelation = TextImageRelation.ImageBeforeText
            btnSearch.Cursor = Cursors.Hand

            SplitContainer1.SplitterWidth = 8
            ' Fixing Panel1 keeps the category tree at a constant width when the form is resized,
            ' so the item list takes up all extra space.
            SplitContainer1.FixedPanel = FixedPanel.Panel1
            SplitContainer1.Panel1MinSize = 300
            SplitContainer1.Panel2MinSize = 520
            SplitContainer1.AccessibleName = "Item categories and item list"

            ' Widens the tree to 300 pixels only when the item list would still get its 520-pixel
            ' minimum. For example, a 1000-pixel split gives 1000 - 520 - 8 = 472, which is at
            ' least 300, so a distance of 250 becomes 300. At 800 pixels the result is 272, and
            ' the distance stays as it is.
            Dim categorySplitBreakpoint As Integer = 300
            Dim rightSplitPanelWidth As Integer = SplitContainer1.Width - SplitContainer1.Panel2MinSize - SplitContainer1.SplitterWidth
            If rightSplitPanelWidth >= categorySplitBreakpoint AndAlso SplitContainer1.SplitterDistance < categorySplitBreakpoint Then
                SplitContainer1.SplitterDistance = categorySplitBreakpoint
            End If

            TreeView1.HideSelection = False
            TreeView1.FullRowSelect = True
            TreeView1.AccessibleName = "Item categories"
            ConfigureCategoryNavigation()
            pnlGrid.BackColor = Color.White
            pnlGrid.AccessibleName = "Inventory item list"

            Panel4.Height = 52
            Panel4.Padding = New Padding(8)

            btnSelect.Dock = DockStyle.Fill
            btnSelect.Margin = New Padding(0)
            btnSelect.AccessibleName = "Select highlighted item"
            btnSelect.TextImageRelation = TextImageRelation.ImageBeforeText
            btnSelect.Cursor = Cursors.Hand

            BuildProjectResponsiveShell()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Places the toolbar, search bar, split area and bottom panel in a one-column table: 44 and 62
    ''' pixels at the top, the split filling the rest, and 56 pixels at the bottom. The name check
    ''' makes a second call do nothing, so the controls are never wrapped twice.
    ''' </summary>
    Private Sub BuildProjectResponsiveShell()

        If Me.Controls.Find("projectLayoutRoot", False).Length > 0 Then Return

        Dim root As New TableLayoutPanel()
        root.Name = "projectLayoutRoot"
        root.Dock = DockStyle.Fill
        root.BackColor = Color.FromArgb(244, 247, 251)
        root.Padding = New Padding(10, 8, 10, 10)
        root.ColumnCount = 1
        root.RowCount = 4
        root.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 44.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 62.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 56.0!))

        ' The four controls are removed from the form before being added to the table. Adding them
        ' while they are still docked to the form would leave the form's dock order and the table
        ' fighting over their bounds.
        Me.Controls.Remove(ToolStrip1)
        Me.Controls.Remove(Panel1)
        Me.Controls.Remove(SplitContainer1)
        Me.Controls.Remove(Panel4)

        ToolStrip1.Dock = DockStyle.Fill
        ToolStrip1.Margin = New Padding(0, 0, 0, 6)
        Panel1.Dock = DockStyle.Fill
        Panel1.Margin = New Padding(0, 0, 0, 8)
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.Margin = New Padding(0)
        Panel4.Dock = DockStyle.Fill
        Panel4.Margin = New Padding(0, 8, 0, 0)

        Me.Controls.Add(root)
        root.Controls.Add(ToolStrip1, 0, 0)
        root.Controls.Add(Panel1, 0, 1)
        root.Controls.Add(SplitContainer1, 0, 2)
        root.Controls.Add(Panel4, 0, 3)

    End Sub

    ''' <summary>
    ''' Order matters here. The buttons must be bound before permissions are applied, because
    ''' ApplyCategoryActionPermissions skips any button field that is still Nothing.
    ''' </summary>
    Private Sub ConfigureCategoryNavigation()
        BindDesignerCategoryControls()

        _canManageGroups = UserCanManageGroups()
        ApplyCategoryActionPermissions()
        ApplyCategoryTreeStyle()
    End Sub

    ''' <summary>
    ''' Copies the designer buttons into fields, so the styling, permission and click-wiring code
    ''' can treat them as one set and skip any that are missing.
    ''' </summary>
    Private Sub BindDesignerCategoryControls()
        _categoryActionLayout = projectCategoryActions
        _btnAddGroup = btnCategoryAddGroup
        _btnAddSubGroup = btnCategoryAddSubGroup
        _btnEditGroup = btnCategoryEditGroup
        _btnDeleteGroup = btnCategoryDeleteGroup

        ApplyCategoryActionButtonStyle(_btnAddGroup, isPrimary:=True, isDanger:=False)
        ApplyCategoryActionButtonStyle(_btnAddSubGroup, isPrimary:=False, isDanger:=False)
        ApplyCategoryActionButtonStyle(_btnEditGroup, isPrimary:=False, isDanger:=False)
        ApplyCategoryActionButtonStyle(_btnDeleteGroup, isPrimary:=False, isDanger:=True)

        WireCategoryActionButton(_btnAddGroup, AddressOf btnCategoryAddGroup_Click)
        WireCategoryActionButton(_btnAddSubGroup, AddressOf btnCategoryAddSubGroup_Click)
        WireCategoryActionButton(_btnEditGroup, AddressOf btnCategoryEditGroup_Click)
        WireCategoryActionButton(_btnDeleteGroup, AddressOf btnCategoryDeleteGroup_Click)
    End Sub

    ''' <summary>
    ''' Removing the handler before adding it means a repeated call leaves exactly one subscription,
    ''' so a click never runs the action twice.
    ''' </summary>
    Private Sub WireCategoryActionButton(btn As Button, handler As EventHandler)
        If btn Is Nothing Then Return
        RemoveHandler btn.Click, handler
        AddHandler btn.Click, handler
    End Sub

    ''' <summary>
    ''' Gives each action button a fixed flat look. The danger style wins over the primary style if
    ''' both flags are set, and every other button gets the neutral white style.
    ''' </summary>
    Private Sub ApplyCategoryActionButtonStyle(btn As Button, isPrimary As Boolean, isDanger As Boolean)
        If btn Is Nothing Then Return

        btn.AutoSize = False
        btn.Dock = DockStyle.Fill
        btn.Margin = New Padding(3)
        btn.MinimumSize = New Size(0, 30)
        ' A zero maximum size means no limit, so the docked button can fill its table cell.
        btn.MaximumSize = New Size(0, 0)
        btn.FlatStyle = FlatStyle.Flat
        btn.Cursor = Cursors.Hand
        btn.Font = New Font("Segoe UI", 8.75F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        btn.ImageAlign = ContentAlignment.MiddleLeft
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.TextImageRelation = TextImageRelation.ImageBeforeText

        If isDanger Then
            btn.BackColor = Color.FromArgb(254, 242, 242)
            btn.ForeColor = Color.FromArgb(127, 29, 29)
            btn.FlatAppearance.BorderColor = Color.FromArgb(252, 165, 165)
            btn.FlatAppearance.MouseOverBackColor = Color.FromArgb(254, 226, 226)
        ElseIf isPrimary Then
            btn.BackColor = Color.FromArgb(29, 78, 216)
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = Color.FromArgb(29, 78, 216)
            btn.FlatAppearance.MouseOverBackColor = Color.FromArgb(30, 64, 175)
        Else
            btn.BackColor = Color.White
            btn.ForeColor = Color.FromArgb(15, 23, 42)
            btn.FlatAppearance.BorderColor = Color.FromArgb(148, 163, 184)
            btn.FlatAppearance.MouseOverBackColor = Color.FromArgb(241, 245, 249)
        End If
    End Sub

    ''' <summary>
    ''' Disabled buttons still show a No cursor and an accessible description explaining the missing
    ''' permission, so the reason is exposed to assistive tools.
    ''' </summary>
    Private Sub ApplyCategoryActionPermissions()
        Dim actionButtons() As Button = {_btnAddGroup, _btnAddSubGroup, _btnEditGroup, _btnDeleteGroup}
        For Each btn In actionButtons
            If btn Is Nothing Then Continue For
            btn.Enabled = _canManageGroups
            btn.Cursor = If(_canManageGroups, Cursors.Hand, Cursors.No)
            btn.AccessibleDescription = If(_canManageGroups, "Manage item groups from Item Master.", "Groups page permission is required to manage item groups.")
        Next
    End Sub

    ''' <summary>
    ''' Permission is granted when the loaded pages table has a row whose form_name equals
    ''' GroupsFormName. The table named "pages" is used if present, otherwise the first table. A
    ''' missing dataset, no tables, no form_name column or any exception all return False.
    ''' </summary>
    Private Function UserCanManageGroups() As Boolean
        Try
            If Code.dst_pages Is Nothing OrElse Code.dst_pages.Tables.Count = 0 Then Return False
            Dim t As DataTable = Nothing
            If Code.dst_pages.Tables.Contains("pages") Then
                t = Code.dst_pages.Tables("pages")
            Else
                t = Code.dst_pages.Tables(0)
            End If
            If t Is Nothing OrElse Not t.Columns.Contains("form_name") Then Return False
            ' Single quotes are doubled because DataTable.Select parses the filter as an
            ' expression, where a quote would end the string literal.
            Dim formName = GroupsFormName.Replace("'", "''")
            Dim r As DataRow() = t.Select($"form_name = '{formName}'")
            Return r IsNot Nothing AndAlso r.Length > 0
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Switches the tree to full owner drawing, so TreeView1_DrawNode paints every row with its
    ''' background, text and POS marker. The item height of 30 leaves room for the 18-pixel marker.
    ''' </summary>
    Private Sub ApplyCategoryTreeStyle()
        TreeView1.BorderStyle = BorderStyle.None
        TreeView1.BackColor = Color.White
        TreeView1.ForeColor = Color.FromArgb(51, 65, 85)
        TreeView1.Font = New Font("Segoe UI", 9.5F, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        TreeView1.ItemHeight = 30
        TreeView1.Indent = 18
        TreeView1.HideSelection = False
        TreeView1.FullRowSelect = True
        TreeView1.HotTracking = True
        TreeView1.ShowLines = False
        TreeView1.ShowRootLines = False
        TreeView1.DrawMode = TreeViewDrawMode.OwnerDrawAll
        TreeView1.AccessibleDescription = "Use arrow keys to browse categories and Enter or mouse selection to filter items"

        ' The cart icon is loaded once and reused for every marker paint.
        If _categoryPosIcon Is Nothing Then _categoryPosIcon = My.Resources.shopping_cart
        ' Drawing and hover handlers are removed before being added, so calling this method again
        ' does not stack duplicate handlers.
        RemoveHandler TreeView1.DrawNode, AddressOf TreeView1_DrawNode
        RemoveHandler TreeView1.MouseMove, AddressOf TreeView1_MouseMove
        RemoveHandler TreeView1.MouseLeave, AddressOf TreeView1_MouseLeave
        AddHandler TreeView1.DrawNode, AddressOf TreeView1_DrawNode
        AddHandler TreeView1.MouseMove, AddressOf TreeView1_MouseMove
        AddHandler TreeView1.MouseLeave, AddressOf TreeView1_MouseLeave
    End Sub

    ''' <summary>
    ''' Does nothing when no summary label is assigned, so callers can report status without
    ''' checking for the label.
    ''' </summary>
    Private Sub SetCategorySummary(message As String)
        If _categorySummaryLabel IsNot Nothing Then
            _categorySummaryLabel.Text = message
        End If
    End Sub

    ''' <summary>
    ''' Walks the whole tree twice: once for the total node count, once for nodes whose group is
    ''' flagged for POS display.
    ''' </summary>
    Private Sub UpdateCategorySummary()
        Dim totalCategories As Integer = CountCategoryNodes(TreeView1.Nodes)
        Dim posVisibleCategories As Integer = CountPosVisibleNodes(TreeView1.Nodes)
        SetCategorySummary($"{totalCategories:N0} categories loaded - {posVisibleCategories:N0} visible in POS")
    End Sub

    ''' <summary>
    ''' Counts every node at every depth. For example, two roots with three children each gives 2 +
    ''' 6 = 8.
    ''' </summary>
    Private Function CountCategoryNodes(nodes As TreeNodeCollection) As Integer
        Dim total As Integer = 0
        For Each node As TreeNode In nodes
            total += 1
            total += CountCategoryNodes(node.Nodes)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Counts, at any depth, the nodes whose ItemGroupInfo has DisplayInPos set. Nodes without
    ''' group info are not counted, but their children are still visited.
    ''' </summary>
    Private Function CountPosVisibleNodes(nodes As TreeNodeCollection) As Integer
        Dim total As Integer = 0
        For Each node As TreeNode In nodes
            Dim info As ItemGroupInfo = GetNodeGroupInfo(node)
            If info IsNot Nothing AndAlso info.DisplayInPos Then total += 1
            total += CountPosVisibleNodes(node.Nodes)
        Next
        Return total
    End Function

    ''' <summary>
    ''' Paints one row. The background shows the state, with selection taking priority over hover.
    ''' The text is clipped with an ellipsis so it never runs into the POS marker, which sits on the
    ''' right edge, or the left edge when right-to-left is on.
    ''' </summary>
    Private Sub TreeView1_DrawNode(sender As Object, e As DrawTreeNodeEventArgs)
        If e.Node Is Nothing Then Return

        Dim tree As TreeView = DirectCast(sender, TreeView)
        Dim isSelected As Boolean = (e.State And TreeNodeStates.Selected) = TreeNodeStates.Selected
        Dim isHovered As Boolean = Object.ReferenceEquals(e.Node, _categoryHoverNode)
        Dim baseBounds As Rectangle = e.Bounds
        ' The row starts 6 pixels left of the node bounds, clamped at 0, and runs to the tree's
        ' right edge, with at least 24 pixels of width and height. With ItemHeight 30, the row is
        ' 28 pixels high, starting one pixel below the node top.
        Dim rowBounds As New Rectangle(Math.Max(0, baseBounds.Left - 6), baseBounds.Top + 1, Math.Max(24, tree.ClientSize.Width - baseBounds.Left - 6), Math.Max(24, tree.ItemHeight - 2))
        Dim info As ItemGroupInfo = GetNodeGroupInfo(e.Node)

        Dim rowBackColor As Color = tree.BackColor
        Dim rowForeColor As Color = tree.ForeColor

        If isSelected Then
            rowBackColor = Color.FromArgb(219, 234, 254)
            rowForeColor = Color.FromArgb(7, 89, 133)
        ElseIf isHovered Then
            rowBackColor = Color.FromArgb(241, 245, 249)
            rowForeColor = Color.FromArgb(15, 23, 42)
        End If

        Using rowBrush As New SolidBrush(rowBackColor)
            e.Graphics.FillRectangle(rowBrush, rowBounds)
        End Using

        Dim markerBounds As Rectangle = GetPosMarkerBounds(tree, rowBounds)
        Dim textBounds As Rectangle = rowBounds
        If tree.RightToLeft = RightToLeft.Yes Then
            textBounds.X = markerBounds.Right + 4
            textBounds.Width = Math.Max(1, rowBounds.Right - textBounds.X - 4)
        Else
            ' In left-to-right layout the text stops 6 pixels before the marker. For example, a
            ' row from x=10 to x=300 puts the marker at x=274, so the text is 274 - 10 - 6 = 258
            ' pixels wide.
            textBounds.Width = Math.Max(1, markerBounds.Left - rowBounds.Left - 6)
        End If

        Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.VerticalCenter
        If tree.RightToLeft = RightToLeft.Yes Then
            textFlags = textFlags Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
        Else
            textFlags = textFlags Or TextFormatFlags.Left
        End If

        TextRenderer.DrawText(e.Graphics, e.Node.Text, tree.Font, textBounds, rowForeColor, textFlags)
        DrawPosVisibilityMarker(e.Graphics, markerBounds, info IsNot Nothing AndAlso info.DisplayInPos)

        ' The focus rectangle is drawn only while the tree itself has focus. It is shrunk by one
        ' pixel so its right and bottom edges stay inside the row.
        If isSelected AndAlso tree.Focused Then
            Using focusPen As New Pen(Color.FromArgb(37, 99, 235))
                Dim focusRect As Rectangle = rowBounds
                focusRect.Width -= 1
                focusRect.Height -= 1
                e.Graphics.DrawRectangle(focusPen, focusRect)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns an 18-pixel square that is centred vertically in the row. For a 28-pixel row, top is
    ''' row.Top + (28 - 18) \ 2 = row.Top + 5. In left-to-right layout it sits 8 pixels from the
    ''' right edge, but never closer than 6 pixels to the left edge on narrow rows.
    ''' </summary>
    Private Function GetPosMarkerBounds(tree As TreeView, rowBounds As Rectangle) As Rectangle
        Dim markerSize As Integer = 18
        Dim top As Integer = rowBounds.Top + Math.Max(0, (rowBounds.Height - markerSize) \ 2)
        If tree.RightToLeft = RightToLeft.Yes Then Return New Rectangle(rowBounds.Left + 6, top, markerSize, markerSize)
        Return New Rectangle(Math.Max(rowBounds.Left + 6, rowBounds.Right - markerSize - 8), top, markerSize, markerSize)
    End Function

    ''' <summary>
    ''' A group visible in POS gets a green circle with the cart icon inset 3 pixels (12 by 12
    ''' inside an 18-pixel marker). A hidden group gets a grey circle with a slash from lower left
    ''' to upper right.
    ''' </summary>
    Private Sub DrawPosVisibilityMarker(g As Graphics, bounds As Rectangle, visibleInPos As Boolean)
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return

        If visibleInPos Then
            Using bg As New SolidBrush(Color.FromArgb(220, 252, 231))
                g.FillEllipse(bg, bounds)
            End Using
            Using border As New Pen(Color.FromArgb(34, 197, 94))
                g.DrawEllipse(border, bounds)
            End Using
            If _categoryPosIcon IsNot Nothing Then
                Dim imageBounds As New Rectangle(bounds.Left + 3, bounds.Top + 3, Math.Max(1, bounds.Width - 6), Math.Max(1, bounds.Height - 6))
                g.DrawImage(_categoryPosIcon, imageBounds)
            End If
            Return
        End If

        Using bg As New SolidBrush(Color.FromArgb(241, 245, 249))
            g.FillEllipse(bg, bounds)
        End Using
        Using border As New Pen(Color.FromArgb(148, 163, 184))
            g.DrawEllipse(border, bounds)
            g.DrawLine(border, bounds.Left + 4, bounds.Bottom - 5, bounds.Right - 4, bounds.Top + 5)
        End Using
    End Sub

    ''' <summary>
    ''' Invalidates the whole tree only when the node under the pointer changes, so the old hover
    ''' row is repainted plain and the new one highlighted. Moving within the same row causes no
    ''' repaint.
    ''' </summary>
    Private Sub TreeView1_MouseMove(sender As Object, e As MouseEventArgs)
        Dim node As TreeNode = TreeView1.GetNodeAt(e.Location)
        If Object.ReferenceEquals(node, _categoryHoverNode) Then Return
        _categoryHoverNode = node
        TreeView1.Invalidate()
    End Sub

    ''' <summary>
    ''' Clears the hover highlight when the pointer leaves the tree. Skipped if nothing was
    ''' highlighted.
    ''' </summary>
    Private Sub TreeView1_MouseLeave(sender As Object, e As EventArgs)
        If _categoryHoverNode Is Nothing Then Return
        _categoryHoverNode = Nothing
        TreeView1.Invalidate()
    End Sub

    ''' <summary>
    ''' Loads the item-type menu and then the category tree. Passing Nothing means no node is
    ''' reselected, so the item list stays empty until a group is chosen or a search is run.
    ''' </summary>
    Private Sub frmItemMaster_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If Me.DesignMode Then Return

        Try
            ' Load item types
            LoadItemTypesDropDown()

            ' Load categories tree
            LoadCategoriesTree(Nothing)
        Catch ex As Exception
            Code.MsgBox("frmItemMaster_Load: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the New drop-down with one entry per known item type, showing the English and
    ''' Arabic names. The type model is stored in Tag for the click handler.
    ''' </summary>
    Private Sub LoadItemTypesDropDown()
        Try
            If Me.DesignMode Then Return
            btnItemTypeDropDown.DropDownItems.Clear()

            For Each t In InventoryItemTypes.Items
                Dim it As New ToolStripMenuItem()
                it.Text = t.EnName & " - " & t.ArName
                it.Tag = t
                AddHandler it.Click, AddressOf ItemTypeMenuItem_Click
                btnItemTypeDropDown.DropDownItems.Add(it)
            Next

            ResetItemTypeDropDownState()
        Catch ex As Exception
            Code.MsgBox("LoadItemTypesDropDown: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the editor for the clicked item type. The drop-down is reset first, so the button
    ''' always reads "New" afterwards. The "Non" type is ignored here, matching OpenItemTypeForm,
    ''' which ends its loop on that code.
    ''' </summary>
    Private Sub ItemTypeMenuItem_Click(sender As Object, e As EventArgs)
        Try
            If Me.DesignMode Then Return
            Dim clickedItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If clickedItem Is Nothing Then Exit Sub

            Dim t As InventoryItemTypeModel = TryCast(clickedItem.Tag, InventoryItemTypeModel)
            If t Is Nothing Then Exit Sub

            ResetItemTypeDropDownState()

            If Not String.Equals(t.Code, "Non", StringComparison.OrdinalIgnoreCase) Then
                OpenItemTypeForm(t, Nothing, Nothing)
            End If

        Catch ex As Exception
            Code.MsgBox("ItemTypeMenuItem_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the stored selected type, restores the button caption and unchecks every menu entry,
    ''' leaving the menu in its freshly loaded state.
    ''' </summary>
    Private Sub ResetItemTypeDropDownState()
        _selectedItemType = Nothing
        btnItemTypeDropDown.Text = "New"

        For Each itm As ToolStripItem In btnItemTypeDropDown.DropDownItems
            Dim menuItem As ToolStripMenuItem = TryCast(itm, ToolStripMenuItem)
            If menuItem IsNot Nothing Then
                menuItem.Checked = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Shows the editor matching the item type as a modal dialog. "ExpiryItem" opens the expiry
    ''' editor and every other code except "Non" opens the stock editor. If the closed dialog asks
    ''' for a different type, the loop reopens the editor for that type with the item it returned.
    ''' The item list is refreshed afterwards with the current group and search text.
    ''' </summary>
    Public Sub OpenItemTypeForm(t As InventoryItemTypeModel _
                            , Optional itemCode As String = Nothing _
                            , Optional _ItemMaster As InventoryItemMasterModel = Nothing)

        If Me.DesignMode Then Return
        If t Is Nothing OrElse String.IsNullOrWhiteSpace(t.Code) Then Exit Sub

        Dim frm As Form = Nothing
        Dim currentType As InventoryItemTypeModel = t
        Dim currentItemCode As String = itemCode
        Dim currentItemMaster As InventoryItemMasterModel = _ItemMaster
        Try
            Do While currentType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(currentType.Code)

                Select Case currentType.Code
                    Case "ExpiryItem"
                        frm = New frmItemMasterExpireItems(currentItemCode, currentItemMaster)

                    Case "Non"
                        Exit Do

                    Case Else
                        frm = New frmItemMasterStockItems(currentItemCode, currentItemMaster, currentType)
                End Select

                ' The Select Case cannot leave frm as Nothing. Reaching this line with Nothing
                ' would mean a new case added without a form.
                If frm Is Nothing Then Exit Do

                frm.StartPosition = FormStartPosition.CenterParent
                frm.ShowDialog(Me)

                Dim itemTypeChangeRequested As Boolean = False
                Dim requestedItemType As InventoryItemTypeModel = Nothing
                Dim requestedItemMaster As InventoryItemMasterModel = Nothing

                Dim stockForm As frmItemMasterStockItems = TryCast(frm, frmItemMasterStockItems)
                If stockForm IsNot Nothing Then
                    itemTypeChangeRequested = stockForm.ItemTypeChangeRequested
                    requestedItemType = stockForm.RequestedItemType
                    requestedItemMaster = stockForm.ItemMaster
                Else
                    Dim expiryForm As frmItemMasterExpireItems = TryCast(frm, frmItemMasterExpireItems)
                    If expiryForm IsNot Nothing Then
                        itemTypeChangeRequested = expiryForm.ItemTypeChangeRequested
                        requestedItemType = expiryForm.RequestedItemType
                        requestedItemMaster = expiryForm.ItemMaster
                    End If
                End If

                ' The dialog is disposed before the next pass creates another one. The Finally
                ' block below covers the case where ShowDialog or a property read throws.
                frm.Dispose()
                frm = Nothing

                ' The loop continues only when the dialog asked for a type change and named a
                ' type. When it continues, the item code is taken from the returned item master,
                ' so the new editor opens on the same record.
                If Not itemTypeChangeRequested OrElse requestedItemType Is Nothing Then Exit Do

                currentType = requestedItemType
                currentItemMaster = requestedItemMaster
                If currentItemMaster IsNot Nothing Then currentItemCode = currentItemMaster.Code
            Loop

            ' After any editing the list is reloaded with the selected group and the search text,
            ' so saved changes appear without a manual search.
            Dim groupCode As String = Nothing
            If Not IsNothing(TreeView1.SelectedNode) Then
                groupCode = GetNodeGroupCode(TreeView1.SelectedNode)
            End If
            SearchItems(groupCode, txtSearch.Text.Trim)

        Catch ex As Exception
            Code.MsgBox("OpenItemTypeForm: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If frm IsNot Nothing Then
                frm.Dispose()
                frm = Nothing
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Returns the column value trimmed, or an empty string when the row, its table or the column
    ''' is missing or the value is DBNull.
    ''' </summary>
    Private Shared Function DataRowString(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return String.Empty
        If row.IsNull(columnName) Then Return String.Empty
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    ''' <summary>
    ''' Returns False for a missing row, table, column or DBNull. Any other value goes through
    ''' Convert.ToBoolean, so a bit column maps directly.
    ''' </summary>
    Private Shared Function DataRowBool(row As DataRow, columnName As String) As Boolean
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return False
        If row.IsNull(columnName) Then Return False
        Return Convert.ToBoolean(row(columnName))
    End Function

    ''' <summary>
    ''' Returns Nothing for root groups, whose parent is empty or "0". That Nothing is the lookup
    ''' key that LoadCategoriesTree uses to find the roots.
    ''' </summary>
    Private Shared Function GetGroupParentKey(row As DataRow) As String
        Dim parentCode As String = DataRowString(row, "parent")
        If parentCode = "" OrElse String.Equals(parentCode, "0", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return parentCode
    End Function

    ''' <summary>
    ''' Builds the node data from a sc_groups row. When the name is blank the code is shown instead,
    ''' so every node has visible text.
    ''' </summary>
    Private Shared Function CreateGroupInfo(row As DataRow) As ItemGroupInfo
        Dim code As String = DataRowString(row, "code")
        Dim name As String = DataRowString(row, "name")
        If String.IsNullOrWhiteSpace(name) Then name = code
        Return New ItemGroupInfo() With {
            .Code = code,
            .Name = name,
            .ParentCode = If(GetGroupParentKey(row), String.Empty),
            .DisplayInPos = DataRowBool(row, "display_in_pos"),
            .GroupStyle = DataRowString(row, "group_style")
        }
    End Function

    Private Shared Function GetNodeGroupInfo(node As TreeNode) As ItemGroupInfo
        If node Is Nothing Then Return Nothing
        Return TryCast(node.Tag, ItemGroupInfo)
    End Function

    ''' <summary>
    ''' Finds a node's group code in this order: the ItemGroupInfo code, then a plain string Tag,
    ''' then the node Name. Returns an empty string for a null node, which callers treat as no group
    ''' selected.
    ''' </summary>
    Private Shared Function GetNodeGroupCode(node As TreeNode) As String
        If node Is Nothing Then Return String.Empty
        Dim group As ItemGroupInfo = GetNodeGroupInfo(node)
        If group IsNot Nothing Then Return If(group.Code, String.Empty).Trim()
        Dim tagCode As String = TryCast(node.Tag, String)
        If Not String.IsNullOrWhiteSpace(tagCode) Then Return tagCode.Trim()
        Return If(node.Name, String.Empty).Trim()
    End Function

    ''' <summary>
    ''' Finds the node by Name, which CreateGroupNode sets to the group code, searching all levels.
    ''' It selects the first match and scrolls it into view. Selecting it raises AfterSelect, which
    ''' also filters the list.
    ''' </summary>
    Private Sub ReselectCategoryNode(groupCode As String)
        If String.IsNullOrWhiteSpace(groupCode) Then Return

        Dim found As TreeNode() = TreeView1.Nodes.Find(groupCode.Trim(), True)
        If found Is Nothing OrElse found.Length = 0 Then Return

        TreeView1.SelectedNode = found(0)
        found(0).EnsureVisible()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree from all sc_groups rows, expands it, then reselects the given code and
    ''' refreshes the summary. Rows are grouped by parent key, roots are the rows whose key is
    ''' Nothing, and children are attached recursively. A row whose parent code matches no loaded
    ''' group is therefore never reached and does not appear.
    ''' </summary>
    Private Sub LoadCategoriesTree(Optional selectGroupCode As String = Nothing)

        Try
            SetCategorySummary("Loading categories...")
            TreeView1.Nodes.Clear()

            Using cn = Code.GetConnection(60)

                ' Exit Sub inside the Using still disposes the connection, but it skips expanding,
                ' reselecting and the summary update.
                If cn Is Nothing Then Exit Sub

                Dim dt As New DataTable()
                Using da As New SqlClient.SqlDataAdapter("SELECT code,
        name,
        parent,
        ISNULL(display_in_pos, 0) AS display_in_pos,
        ISNULL(group_style, N'') AS group_style
 FROM sc_groups WITH (NOLOCK)
 ORDER BY parent, name, code;", cn)
                    da.Fill(dt)
                End Using

                ' ToLookup accepts the Nothing key, and asking for a key that has no rows returns
                ' an empty sequence. So a group with no children just ends the recursion.
                Dim lookup = dt.AsEnumerable().ToLookup(Function(r) GetGroupParentKey(r))
                For Each r In lookup(Nothing)
                    Dim rootNode = CreateGroupNode(r, lookup)
                    TreeView1.Nodes.Add(rootNode)
                Next

            End Using

            TreeView1.ExpandAll()
            ReselectCategoryNode(selectGroupCode)
            UpdateCategorySummary()

        Catch ex As Exception
            SetCategorySummary("Categories could not be loaded")
            Code.MsgBox("LoadCategoriesTree: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a node for the row and recursively adds a child node for each row whose parent
    ''' equals this group's code. Name holds the code, so TreeNodeCollection.Find can locate the
    ''' node later.
    ''' </summary>
    Private Function CreateGroupNode(r As DataRow, lookup As ILookup(Of String, DataRow)) As TreeNode
        Dim group As ItemGroupInfo = CreateGroupInfo(r)
        Dim node As New TreeNode(group.Name)
        node.Name = group.Code
        node.Tag = group

        For Each child In lookup(group.Code)
            node.Nodes.Add(CreateGroupNode(child, lookup))
        Next

        Return node
    End Function

    ''' <summary>
    ''' Choosing a category clears the search box and lists only that group's items. The summary
    ''' shows the group's POS visibility. Nodes without a code do nothing.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        Dim groupCode As String = GetNodeGroupCode(e.Node)
        If String.IsNullOrWhiteSpace(groupCode) Then Exit Sub
        txtSearch.Clear()

        Dim group As ItemGroupInfo = GetNodeGroupInfo(e.Node)
        Dim posState As String = If(group IsNot Nothing AndAlso group.DisplayInPos, "visible in POS", "hidden from POS")
        SetCategorySummary($"Selected: {e.Node.Text} - {posState}")

        SearchItems(groupCode, String.Empty)

    End Sub
    ''' <summary>
    ''' Repeats the permission check at click time and tells the user which action was refused.
    ''' </summary>
    Private Function EnsureCanManageGroups(actionText As String) As Boolean
        If _canManageGroups Then Return True
        Code.MsgBox($"You need Groups page permission to {actionText}.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Return False
    End Function

    ''' <summary>
    ''' Creates a root group. A parent of "0" tells the dialog the group has no parent, and an empty
    ''' parent is passed to the save, which stores NULL. The code returned by AddOrUpdateGroup,
    ''' possibly generated, is then reselected after the reload.
    ''' </summary>
    Private Sub btnCategoryAddGroup_Click(sender As Object, e As EventArgs)
        If Not EnsureCanManageGroups("add groups") Then Return
        Try
            Using frm As New pop_groups_edit()
                frm.parent_group_code = "0"
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    Dim groupStyle As String = SerializeGroupStyle(frm.Group)
                    Dim newCode As String = AddOrUpdateGroup(frm.txt_code.Text, frm.txt_group_name.Text, String.Empty, frm.chk_display_in_pos.Checked, groupStyle)
                    LoadCategoriesTree(newCode)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Add group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a group under the selected node. The dialog starts with that parent, but the saved
    ''' parent is whatever is chosen in its parent combo, so the user can move it before saving.
    ''' </summary>
    Private Sub btnCategoryAddSubGroup_Click(sender As Object, e As EventArgs)
        If Not EnsureCanManageGroups("add sub groups") Then Return
        Try
            Dim parentGroupCode As String = GetNodeGroupCode(TreeView1.SelectedNode)
            If String.IsNullOrWhiteSpace(parentGroupCode) Then
                Code.MsgBox("Select a parent group first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Using frm As New pop_groups_edit()
                frm.parent_group_code = parentGroupCode
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    Dim groupStyle As String = SerializeGroupStyle(frm.Group)
                    Dim newCode As String = AddOrUpdateGroup(frm.txt_code.Text, frm.txt_group_name.Text, GetSelectedParentCode(frm), frm.chk_display_in_pos.Checked, groupStyle)
                    LoadCategoriesTree(newCode)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Add sub group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Edits the selected group in place. The code box is made read-only, so the save updates the
    ''' same row rather than inserting a new one. The node's own code and all its descendants are
    ''' passed as disallowed parents. A stored style that fails to deserialize falls back to a
    ''' default style.
    ''' </summary>
    Private Sub btnCategoryEditGroup_Click(sender As Object, e As EventArgs)
        If Not EnsureCanManageGroups("edit groups") Then Return
        Try
            Dim selectedNode As TreeNode = TreeView1.SelectedNode
            Dim selectedGroup As ItemGroupInfo = GetNodeGroupInfo(selectedNode)
            If selectedNode Is Nothing OrElse selectedGroup Is Nothing OrElse String.IsNullOrWhiteSpace(selectedGroup.Code) Then
                Code.MsgBox("Select a group first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Using frm As New pop_groups_edit()
                frm.selected_code = selectedGroup.Code
                frm.DisallowedParentCodes = GetNodeAndDescendantCodes(selectedNode)
                frm.parent_group_code = If(String.IsNullOrWhiteSpace(selectedGroup.ParentCode), "0", selectedGroup.ParentCode)
                frm.txt_group_name.Text = selectedGroup.Name
                frm.txt_code.Text = selectedGroup.Code
                frm.chk_display_in_pos.Checked = selectedGroup.DisplayInPos
                Try
                    frm.Group = If(String.IsNullOrWhiteSpace(selectedGroup.GroupStyle), New cl_shortcut(0), cl_shortcut.DeserializeShortcut(selectedGroup.GroupStyle))
                Catch
                    frm.Group = New cl_shortcut(0)
                End Try
                frm.txt_code.ReadOnly = True

                If frm.ShowDialog(Me) = DialogResult.OK Then
                    Dim groupStyle As String = SerializeGroupStyle(frm.Group)
                    Dim selectedCode As String = AddOrUpdateGroup(frm.txt_code.Text, frm.txt_group_name.Text, GetSelectedParentCode(frm), frm.chk_display_in_pos.Checked, groupStyle)
                    ' The group itself is saved first, and the chosen style properties are then
                    ' copied to every group. Both writes happen before the tree reload, so the
                    ' reload shows the final state.
                    If frm.ApplyStyleChangesToAllGroups Then
                        ApplyStyleChangesToAllGroups(frm.Group, frm.ChangedStyleProperties)
                    End If
                    LoadCategoriesTree(selectedCode)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Edit group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected group after confirmation. The default group cannot be deleted. A group
    ''' that still has sub-groups in the tree or items in sc_mast must first have them moved to
    ''' another group through ReplaceGroup; declining or failing that cancels the delete.
    ''' </summary>
    Private Sub btnCategoryDeleteGroup_Click(sender As Object, e As EventArgs)
        If Not EnsureCanManageGroups("delete groups") Then Return
        Try
            Dim selectedNode As TreeNode = TreeView1.SelectedNode
            Dim selectedGroup As ItemGroupInfo = GetNodeGroupInfo(selectedNode)
            If selectedNode Is Nothing OrElse selectedGroup Is Nothing OrElse String.IsNullOrWhiteSpace(selectedGroup.Code) Then
                Code.MsgBox("Select a group first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            If String.Equals(selectedGroup.Code, Code.Default_Group_Code, StringComparison.OrdinalIgnoreCase) Then
                Code.MsgBox("Sorry, you cannot delete the default group.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            If Code.MsgBox("Are you sure you want to delete this group?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return

            Dim hasChildren As Boolean = selectedNode.Nodes IsNot Nothing AndAlso selectedNode.Nodes.Count > 0
            Dim hasItems As Boolean = CountItemsForGroup(selectedGroup.Code) > 0
            If hasChildren OrElse hasItems Then
                If Code.MsgBox("There are sub-groups or items under this group." & vbCrLf & "Do you want to replace them with another group before delete?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return
                If Not ReplaceGroup(selectedGroup.Code) Then Return
            End If

            Using cn = Code.GetConnection(60)
                If cn Is Nothing Then Return
                Using cmd As New SqlClient.SqlCommand("DELETE FROM sc_groups WHERE code = @code;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = selectedGroup.Code
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' Reloading with the parent code selects the parent, and that selection filters the
            ' list. For a root group the parent is empty, so nothing is selected and the list is
            ' reloaded with every item matching the current search text.
            Dim parentCode As String = selectedGroup.ParentCode
            LoadCategoriesTree(parentCode)
            If TreeView1.SelectedNode Is Nothing Then
                SearchItems(String.Empty, txtSearch.Text.Trim)
            End If
            Code.MsgBox("The group was deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("Delete group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the parent chosen in the dialog's combo. A null, DBNull or "0" value maps to an empty
    ''' string, which means root.
    ''' </summary>
    Private Function GetSelectedParentCode(frm As pop_groups_edit) As String
        If frm Is Nothing Then Return String.Empty
        If frm.cmb_parent.SelectedValue Is Nothing OrElse frm.cmb_parent.SelectedValue Is DBNull.Value Then Return String.Empty

        Dim parentCode As String = frm.cmb_parent.SelectedValue.ToString().Trim()
        If parentCode = "0" Then Return String.Empty
        Return parentCode
    End Function

    ''' <summary>
    ''' Turns a style into its stored string. A missing style becomes a default style with a 4 by 4
    ''' item grid.
    ''' </summary>
    Private Shared Function SerializeGroupStyle(groupStyle As cl_shortcut) As String
        Dim style As cl_shortcut = groupStyle
        If style Is Nothing Then
            style = New cl_shortcut(0)
            style.ItemsColumnsCount = 4
            style.ItemsRowsCount = 4
        End If

        Return cl_shortcut.SerializeShortcut(style)
    End Function

    ''' <summary>
    ''' Inserts the group if no row has this code, and otherwise updates its name, parent, POS flag
    ''' and style. A blank code gets a new one, one more than the largest TRN in sc_groups (a
    ''' largest TRN of 41 gives "42"). The code comes back through the InputOutput parameter. A
    ''' parent of "0" or empty is stored as NULL.
    ''' </summary>
    Private Function AddOrUpdateGroup(groupCode As String, name As String, parent As String, displayInPos As Boolean, groupStyle As String) As String
        ' A blank style is replaced with a serialized New cl_shortcut(0). This path does not set
        ' the 4 by 4 grid, because the style passed in is not Nothing.
        If String.IsNullOrWhiteSpace(groupStyle) Then groupStyle = SerializeGroupStyle(New cl_shortcut(0))

        Using cn = Code.GetConnection(60)
            If cn Is Nothing Then Return String.Empty

            Using tr As SqlClient.SqlTransaction = cn.BeginTransaction()
                Try
                    Using cmd As New SqlClient.SqlCommand("
SET XACT_ABORT ON;
DECLARE @mainTable datetime;
DECLARE @p varchar(50);
DECLARE @has int;

SET @mainTable = GETDATE();
SET @p = NULLIF(@parent, '0');
SELECT @has = COUNT(1) FROM sc_groups WHERE code = @code;

IF @has = 0
BEGIN
    IF ISNULL(@code, '') = ''
        SELECT @code = CAST(ISNULL(MAX(TRN), 0) + 1 AS varchar(50)) FROM sc_groups;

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
", cn, tr)
                        cmd.CommandTimeout = 0
                        Dim codeParameter As SqlClient.SqlParameter = cmd.Parameters.Add("@code", SqlDbType.VarChar, 50)
                        codeParameter.Direction = ParameterDirection.InputOutput
                        ' A blank code is sent as DBNull. The batch's COUNT then finds no match,
                        ' so it takes the insert branch and generates a code.
                        codeParameter.Value = If(Not String.IsNullOrWhiteSpace(groupCode), CType(groupCode.Trim(), Object), DBNull.Value)
                        cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = If(name, String.Empty).Trim()
                        cmd.Parameters.Add("@parent", SqlDbType.VarChar, 50).Value = If(Not String.IsNullOrWhiteSpace(parent), CType(parent.Trim(), Object), DBNull.Value)
                        cmd.Parameters.Add("@display_in_pos", SqlDbType.Bit).Value = displayInPos
                        cmd.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = groupStyle

                        cmd.ExecuteNonQuery()
                        tr.Commit()
                        ' Read after ExecuteNonQuery, so the value holds the code the batch
                        ' assigned or kept.
                        Return Convert.ToString(codeParameter.Value)
                    End Using
                Catch
                    ' Any failure rolls back and re-throws, so the caller's handler reports it and
                    ' the tree is not reloaded.
                    Try : tr.Rollback() : Catch : End Try
                    Throw
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Counts items whose group_a equals the code. Only this one group column is checked. A blank
    ''' code or a missing connection counts as zero.
    ''' </summary>
    Private Function CountItemsForGroup(groupCode As String) As Integer
        If String.IsNullOrWhiteSpace(groupCode) Then Return 0
        Using cn = Code.GetConnection(60)
            If cn Is Nothing Then Return 0

            Using cmd As New SqlClient.SqlCommand("SELECT COUNT(1) FROM sc_mast WITH (NOLOCK) WHERE group_a = @group_code;", cn)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = groupCode
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns False, which cancels the delete, when the picker is closed, nothing is picked, or
    ''' the picked group is the one being deleted or one of its sub-groups. Moving children to the
    ''' group being removed would leave them pointing at a deleted code, and to one of its own
    ''' sub-groups would make it its own parent, cut off from any root.
    ''' </summary>
    Private Function ReplaceGroup(groupCode As String) As Boolean
        Dim newGroupCode As String = Nothing
        Using frm As New frm_select_item_group()
            If frm.ShowDialog(Me) <> DialogResult.OK Then Return False
            If frm.TreeView1 Is Nothing OrElse frm.TreeView1.SelectedNode Is Nothing Then
                Code.MsgBox("Select a group first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If
            newGroupCode = Convert.ToString(frm.TreeView1.SelectedNode.Name)
        End Using

        ' These checks stop the move before any write: the target must be different from the
        ' deleted group and must not be the group or one of its descendants in the loaded tree.
        If String.IsNullOrWhiteSpace(groupCode) OrElse String.IsNullOrWhiteSpace(newGroupCode) Then Return False
        If String.Equals(groupCode, newGroupCode, StringComparison.OrdinalIgnoreCase) Then Return False
        Dim oldNodes() As TreeNode = TreeView1.Nodes.Find(groupCode, True)
        If oldNodes.Length > 0 AndAlso GetNodeAndDescendantCodes(oldNodes(0)).Contains(newGroupCode) Then Return False

        ' Sub-groups and items are moved in one transaction, so the delete never proceeds with
        ' only half of them reassigned.
        Using cn = Code.GetConnection(60)
            If cn Is Nothing Then Return False
            Using tr As SqlClient.SqlTransaction = cn.BeginTransaction()
                Try
                    Using cmd As New SqlClient.SqlCommand("
SET XACT_ABORT ON;
UPDATE sc_groups SET parent = @new WHERE parent = @old;
UPDATE sc_mast SET group_a = @new WHERE group_a = @old;", cn, tr)
                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@new", SqlDbType.VarChar, 50).Value = newGroupCode
                        cmd.Parameters.Add("@old", SqlDbType.VarChar, 50).Value = groupCode
                        cmd.ExecuteNonQuery()
                    End Using
                    tr.Commit()
                    Return True
                Catch ex As Exception
                    Try : tr.Rollback() : Catch : End Try
                    Code.MsgBox("Replace group failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Return False
                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Collects the node's own group code and every descendant code, using an explicit stack
    ''' instead of recursion. Matching is case-insensitive, which the cycle checks rely on. Nodes
    ''' without a code are skipped, but their children are still visited.
    ''' </summary>
    Private Function GetNodeAndDescendantCodes(node As TreeNode) As HashSet(Of String)
        Dim codes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        If node Is Nothing Then Return codes

        Dim pending As New Stack(Of TreeNode)()
        pending.Push(node)

        While pending.Count > 0
            Dim currentNode As TreeNode = pending.Pop()
            Dim currentCode As String = GetNodeGroupCode(currentNode)
            If Not String.IsNullOrWhiteSpace(currentCode) Then
                codes.Add(currentCode)
            End If

            For Each childNode As TreeNode In currentNode.Nodes
                pending.Push(childNode)
            Next
        End While

        Return codes
    End Function

    ''' <summary>
    ''' Lists the style properties that may be copied from one group to all groups: writable,
    ''' browsable, declared on or inherited by cl_shortcut, and not the ID or GroupName properties,
    ''' which identify a particular group.
    ''' </summary>
    Private Shared Function GetSharedStyleProperties() As Dictionary(Of String, System.ComponentModel.PropertyDescriptor)
        Dim result As New Dictionary(Of String, System.ComponentModel.PropertyDescriptor)(StringComparer.OrdinalIgnoreCase)
        Dim excluded As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "ID",
            "GroupName"
        }

        For Each pd As System.ComponentModel.PropertyDescriptor In System.ComponentModel.TypeDescriptor.GetProperties(GetType(cl_shortcut))
            If pd Is Nothing Then Continue For
            If pd.IsReadOnly Then Continue For
            If excluded.Contains(pd.Name) Then Continue For
            If Not pd.IsBrowsable Then Continue For
            If pd.ComponentType IsNot Nothing AndAlso Not pd.ComponentType.IsAssignableFrom(GetType(cl_shortcut)) Then Continue For

            result(pd.Name) = pd
        Next

        Return result
    End Function

    ''' <summary>
    ''' Copies the named style properties from the source style onto every group's stored style and
    ''' saves them in one transaction. Names are de-duplicated case-insensitively and limited to the
    ''' shareable properties. For example, a list of "ID" plus one shareable property copies only
    ''' that property. Returns the number of rows updated, or 0 when nothing applies.
    ''' </summary>
    Private Function ApplyStyleChangesToAllGroups(sourceStyle As cl_shortcut, changedPropertyNames As IEnumerable(Of String)) As Integer
        If sourceStyle Is Nothing OrElse changedPropertyNames Is Nothing Then Return 0

        Dim changedNames As List(Of String) = changedPropertyNames.
            Where(Function(x) Not String.IsNullOrWhiteSpace(x)).
            Distinct(StringComparer.OrdinalIgnoreCase).
            ToList()
        If changedNames.Count = 0 Then Return 0

        Dim availableProperties As Dictionary(Of String, System.ComponentModel.PropertyDescriptor) = GetSharedStyleProperties()
        Dim selectedProperties As New List(Of System.ComponentModel.PropertyDescriptor)()
        For Each propertyName As String In changedNames
            Dim pd As System.ComponentModel.PropertyDescriptor = Nothing
            If availableProperties.TryGetValue(propertyName, pd) Then
                selectedProperties.Add(pd)
            End If
        Next
        If selectedProperties.Count = 0 Then Return 0

        Dim affectedRows As Integer = 0
        Using cn = Code.GetConnection(60)
            If cn Is Nothing Then Return 0

            Using tr As SqlClient.SqlTransaction = cn.BeginTransaction()
                Try
                    Dim dt As New DataTable()
                    Using cmdSelect As New SqlClient.SqlCommand("SELECT code, group_style FROM sc_groups", cn, tr)
                        cmdSelect.CommandTimeout = 0
                        Using da As New SqlClient.SqlDataAdapter(cmdSelect)
                            da.Fill(dt)
                        End Using
                    End Using

                    ' Each row's style is deserialized, patched and serialized separately, so
                    ' properties that were not chosen keep their stored values. A style that
                    ' cannot be read starts from the default instead of stopping the whole update.
                    For Each r As DataRow In dt.Rows
                        Dim style As cl_shortcut = Nothing
                        Try
                            Dim styleString As String = If(r.IsNull("group_style"), String.Empty, Convert.ToString(r("group_style")))
                            style = If(String.IsNullOrWhiteSpace(styleString), New cl_shortcut(0), cl_shortcut.DeserializeShortcut(styleString))
                        Catch
                            style = New cl_shortcut(0)
                        End Try

                        For Each pd As System.ComponentModel.PropertyDescriptor In selectedProperties
                            pd.SetValue(style, pd.GetValue(sourceStyle))
                        Next

                        Using cmdUpdate As New SqlClient.SqlCommand("UPDATE sc_groups SET group_style = @group_style WHERE code = @code", cn, tr)
                            cmdUpdate.CommandTimeout = 0
                            cmdUpdate.Parameters.Add("@group_style", SqlDbType.NVarChar, -1).Value = cl_shortcut.SerializeShortcut(style)
                            cmdUpdate.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Convert.ToString(r("code"))
                            affectedRows += cmdUpdate.ExecuteNonQuery()
                        End Using
                    Next

                    tr.Commit()
                Catch
                    Try
                        tr.Rollback()
                    Catch
                    End Try
                    ' After a rollback the exception is re-thrown. The edit handler reports it and
                    ' skips the tree reload, even though the group itself was already saved.
                    Throw
                End Try
            End Using
        End Using

        Return affectedRows
    End Function

    ''' <summary>
    ''' Runs on a worker thread through SearchItems, so it reads no controls. The query is built
    ''' from optional parts: a group filter and a text filter covering code, names, descriptions and
    ''' barcodes. Each parameter is added only when its clause is added. onHand sums quantities at
    ''' the default location, and 0 means no stock rows.
    ''' </summary>
    Private Function SearchItemsList(groupCode As String, searchText As String) As List(Of InventoryItemMasterModel)
        Dim items As New List(Of InventoryItemMasterModel)()

        Try
            Using cn = Code.GetConnection(60)

                If cn Is Nothing Then Return items

                Dim sql As String =
                "SELECT 
    sm.code,
    sm.name,
    sm.descr,
    sm.ar_descr,
    sm.Stock_type,
    sm.saleable,
    sm.active,
    sm.group_a,
    ISNULL(
        (SELECT SUM(ISNULL(qty, 0))
         FROM sc_qty q WITH (NOLOCK)
         WHERE q.item_code = sm.code AND q.locn = @locn), 0
    ) AS onHand
FROM SC_MAST sm WITH (NOLOCK)
WHERE 1 = 1 "

                ' When both the group and the search text are blank, no filter is appended and
                ' every item in SC_MAST is returned.
                If Not String.IsNullOrWhiteSpace(groupCode) Then
                    sql &= " AND sm.group_a = @group "
                End If

                If Not String.IsNullOrWhiteSpace(searchText) Then
                    sql &= "
AND (
        sm.code     LIKE N'%' + @searchText + N'%'
     OR sm.name     LIKE N'%' + @searchText + N'%'
     OR sm.ar_descr LIKE N'%' + @searchText + N'%'
     OR sm.ar_long_descr LIKE N'%' + @searchText + N'%'
     OR sm.nahraCode LIKE N'%' + @searchText + N'%'
     OR sm.code IN (
            SELECT item_code
            FROM sc_bar_code WITH (NOLOCK)
            WHERE bar_code LIKE N'%' + @searchText + N'%'
        )
    )"
                End If

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    cmd.CommandTimeout = 0

                    If Not String.IsNullOrWhiteSpace(groupCode) Then
                        cmd.Parameters.Add("@group", SqlDbType.VarChar, 50).Value = groupCode
                    End If

                    If Not String.IsNullOrWhiteSpace(searchText) Then
                        cmd.Parameters.Add("@searchText", SqlDbType.NVarChar, 200).Value = searchText
                    End If

                    cmd.Parameters.Add("@locn", SqlDbType.NVarChar, 50).Value = Code.Default_Location_Code

                    Using dr = cmd.ExecuteReader()

                        While dr.Read()

                            Dim itemTypeCode As String = dr("Stock_type").ToString().Trim()

                            Dim itemType As InventoryItemTypeModel =
                            InventoryItemTypes.GetByCode(itemTypeCode)

                            ' An unknown or blank Stock_type falls back to the "Stocking" type.
                            ' The edit request is then refused only if that type is also missing.
                            If itemType Is Nothing Then
                                itemType = InventoryItemTypes.GetByCode("Stocking")
                            End If

                            Dim item As New InventoryItemMasterModel() With {
                                .Code = dr("code").ToString(),
                                .ItemEnShortDescription = dr("name").ToString(),
                                .ItemEnLongDescription = dr("descr").ToString(),
                                .ItemArShortDescription = dr("ar_descr").ToString(),
                            .GroupA = dr("group_a").ToString(),
                            .Saleable = Not IsDBNull(dr("saleable")) AndAlso CBool(dr("saleable")),
                            .Active = Not IsDBNull(dr("active")) AndAlso CBool(dr("active")),
                            .ItemType = itemType,
                            .OnHand = Convert.ToDecimal(dr("onHand"))
                        }

                            items.Add(item)

                        End While

                    End Using
                End Using
            End Using

        Catch ex As Exception
            ' The exception is wrapped so the message shown by SearchItems names this method, and
            ' the original stays available as the inner exception.
            Throw New InvalidOperationException("SearchItemsList: " & ex.Message, ex)
        End Try

        Return items
    End Function
''' <summary>
''' Holds the item last clicked in the list, or the one confirmed with Select. Callers in search
''' mode read it after the dialog returns OK.
''' </summary>
Public Property SelectedItem As InventoryItemMasterModel

    ''' <summary>
    ''' Starts a search and shows the loading window. The search runs on the thread pool, and
    ''' execution resumes on the UI thread. Because this is Async Sub, callers do not wait. For
    ''' example, if request 5 is still running when request 6 starts, the result of 5 is ignored,
    ''' and only 6 closes the loading window.
    ''' </summary>
    Private Async Sub SearchItems(groupCode As String, searchText As String)
        If InventoryItemListViewer1 Is Nothing Then Return

        _searchRequestId += 1
        Dim requestId As Integer = _searchRequestId
        ShowLoading("Loading items...")

        Try
            Dim items As List(Of InventoryItemMasterModel) =
                Await Task.Run(Function() SearchItemsList(groupCode, searchText))

            ' IsDisposed is checked because the form may have closed while the query was running.
            If requestId = _searchRequestId AndAlso Not IsDisposed Then
                InventoryItemListViewer1.SetItems(items)
            End If
        Catch ex As Exception
            Code.MsgBox("SearchItems: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If requestId = _searchRequestId Then
                HideLoading()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A typed search always searches across all groups, whatever node is selected in the tree.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        SearchItems(String.Empty, txtSearch.Text.Trim)
    End Sub

    ''' <summary>
    ''' Enter in the search box runs the same search as the button.
    ''' </summary>
    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then btnSearch_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Shows the import dialog modally and reports any failure.
    ''' </summary>
    Public Sub ImportItems()
        Try
            Using f As New frm_imports_items
                f.ShowDialog()
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to import items: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        ImportItems()
    End Sub
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ExportModule.ExportItems()
    End Sub
    ''' <summary>
    ''' Returns the highlighted item to the caller. Setting DialogResult closes a modal form. With
    ''' no item highlighted, nothing happens.
    ''' </summary>
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        If Not IsNothing(InventoryItemListViewer1.SelectedItem) Then
            SelectedItem = InventoryItemListViewer1.SelectedItem
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor for the item's type with its code, and the list refreshes afterwards. An
    ''' item without a type is refused with a message instead of a form.
    ''' </summary>
    Private Sub InventoryItemListViewer1_EditRequested(sender As Object, item As InventoryItemMasterModel) Handles InventoryItemListViewer1.EditRequested
        Try
            If item Is Nothing Then Exit Sub
            Dim t As InventoryItemTypeModel = item.ItemType
            If t Is Nothing Then
                Code.MsgBox("Invalid stock type for item: " & item.Code, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            OpenItemTypeForm(t, item.Code, Nothing)
        Catch ex As Exception
            Code.MsgBox("InventoryItemListViewer_EditRequested: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub InventoryItemListViewer1_ItemClicked(sender As Object, e As InventoryItemMasterModel) Handles InventoryItemListViewer1.ItemClicked
        SelectedItem = e
    End Sub

    ''' <summary>
    ''' Reuses the open loading window by changing its message. Otherwise it creates one owned by
    ''' this form and forces a paint with Refresh and DoEvents, so it appears before the search
    ''' starts.
    ''' </summary>
    Private Sub ShowLoading(msg As String)
        If _loading IsNot Nothing AndAlso Not _loading.IsDisposed Then
            _loading.SetMessage(msg)
        Else
            _loading = New frmLoading(msg)
            _loading.Show(Me)
            _loading.Refresh()
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Closes and disposes the loading window, ignoring errors from a window that is already
    ''' closing. Clearing the field lets the next ShowLoading create a new one.
    ''' </summary>
    Private Sub HideLoading()
        If _loading IsNot Nothing Then
            Try
                _loading.Close()
                _loading.Dispose()
            Catch
            End Try
            _loading = Nothing
        End If
    End Sub

    Private Sub btnImport_CheckStateChanged(sender As Object, e As EventArgs) Handles btnImport.CheckStateChanged

    End Sub
End Class
