Imports WinControls.ListView.Collections
Imports WinControls.ListView.EventArgClasses

Namespace WinControls.ListView

    ''' <summary>
    ''' A tree list view: a details list whose rows are a tree of nodes. Columns are the list's own;
    ''' a node's Text fills the first column, indented by its depth and marked [+] / [-] when it has
    ''' children, and its SubItems fill the others. Clicking the mark, double-clicking a row or the
    ''' Right / Left keys expand and collapse a node.
    ''' </summary>
    Public Class TreeListView
        Inherits System.Windows.Forms.ListView

        Public Enum GridLineSelections
            None
            Column
            Row
            Both
        End Enum

        Private ReadOnly roots As TreeListNodeCollection
        Private lineSelection As GridLineSelections = GridLineSelections.None
        Private updateDepth As Integer
        Private rowsPending As Boolean
        Private flushQueued As Boolean
        Private rebuilding As Boolean

        Public Event BeforeExpand As EventHandler(Of TreeListViewCancelEventArgs)
        Public Event AfterExpand As EventHandler(Of TreeListViewEventArgs)
        Public Event AfterCollapse As EventHandler(Of TreeListViewEventArgs)

        Public Sub New()
            roots = New TreeListNodeCollection(Me, Nothing)
            View = System.Windows.Forms.View.Details
            HideSelection = False
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property Nodes As TreeListNodeCollection
            Get
                Return roots
            End Get
        End Property

        Public Shadows Property GridLines As GridLineSelections
            Get
                Return lineSelection
            End Get
            Set(value As GridLineSelections)
                lineSelection = value
                MyBase.GridLines = value <> GridLineSelections.None
            End Set
        End Property

        ''' <summary>Kept for the screens that set it; the list draws its grid lines in the system colour.</summary>
        Public Property GridLineColor As Color = SystemColors.Control

        ''' <summary>Whether root nodes with children show the [+] / [-] mark.</summary>
        Public Property ShowRootLines As Boolean = True

        ''' <summary>Kept for the screens that set it; the list highlights as the system list does.</summary>
        Public Property ColumnTracking As Boolean

        ''' <summary>Kept for the screens that set it; the rows carry no images.</summary>
        Public Property DefaultImageIndex As Integer = -1

        ''' <summary>Kept for the screens that set it; the rows carry no images.</summary>
        Public Property DefaultSelectedImageIndex As Integer = -1

        ''' <summary>Expands every node, parents before their children, raising the expand events of each.</summary>
        Public Sub ExpandAll()
            updateDepth += 1
            Try
                ExpandAllIn(roots)
            Finally
                updateDepth -= 1
            End Try
            RowsChanged()
        End Sub

        Public Sub CollapseAll()
            updateDepth += 1
            Try
                CollapseAllIn(roots)
            Finally
                updateDepth -= 1
            End Try
            RowsChanged()
        End Sub

        Private Sub ExpandAllIn(level As TreeListNodeCollection)
            For Each node As TreeListNode In level
                ExpandNode(node)
                ExpandAllIn(node.Nodes)
            Next
        End Sub

        Private Sub CollapseAllIn(level As TreeListNodeCollection)
            For Each node As TreeListNode In level
                CollapseAllIn(node.Nodes)
                CollapseNode(node)
            Next
        End Sub

        Friend Sub ExpandNode(node As TreeListNode)
            If node.IsExpanded Then Return
            Dim before As New TreeListViewCancelEventArgs(node)
            RaiseEvent BeforeExpand(Me, before)
            If before.Cancel Then Return
            node.SetExpanded(True)
            RaiseEvent AfterExpand(Me, New TreeListViewEventArgs(node))
            RowsChanged()
        End Sub

        Friend Sub CollapseNode(node As TreeListNode)
            If Not node.IsExpanded Then Return
            node.SetExpanded(False)
            RaiseEvent AfterCollapse(Me, New TreeListViewEventArgs(node))
            RowsChanged()
        End Sub

        ''' <summary>
        ''' Rebuilds the rows from the visible nodes. Inside ExpandAll / CollapseAll this waits for
        ''' the end; while the list is on screen, many changes in a row are shown once.
        ''' </summary>
        Friend Sub RowsChanged()
            rowsPending = True
            If updateDepth > 0 Then Return
            If IsHandleCreated AndAlso Not InvokeRequired Then
                If Not flushQueued Then
                    flushQueued = True
                    BeginInvoke(New MethodInvoker(AddressOf FlushRows))
                End If
            Else
                FlushRows()
            End If
        End Sub

        Private Sub FlushRows()
            flushQueued = False
            If Not rowsPending Then Return
            rowsPending = False
            rebuilding = True
            BeginUpdate()
            Try
                Items.Clear()
                AddRows(roots, 0)
            Finally
                EndUpdate()
                rebuilding = False
            End Try
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            rowsPending = True
            FlushRows()
        End Sub

        Private Sub AddRows(level As TreeListNodeCollection, depth As Integer)
            For Each node As TreeListNode In level
                node.Level = depth
                Dim row As New ListViewItem(RowText(node))
                row.UseItemStyleForSubItems = False
                row.Tag = node
                If Not node.BackColor.IsEmpty Then row.BackColor = node.BackColor
                If Not node.ForeColor.IsEmpty Then row.ForeColor = node.ForeColor
                For Each value As ContainerListViewObject.ContainerListViewSubItem In node.SubItems
                    Dim cell = row.SubItems.Add(value.Text)
                    If Not value.ForeColor.IsEmpty Then cell.ForeColor = value.ForeColor
                Next
                node.Row = row
                Items.Add(row)
                If node.Selected Then row.Selected = True
                If node.IsExpanded Then
                    AddRows(node.Nodes, depth + 1)
                Else
                    ForgetRows(node.Nodes)
                End If
            Next
        End Sub

        Private Shared Sub ForgetRows(level As TreeListNodeCollection)
            For Each node As TreeListNode In level
                node.Row = Nothing
                ForgetRows(node.Nodes)
            Next
        End Sub

        ''' <summary>The first column of a node's row: indent, expand mark, text.</summary>
        Friend Shared Function RowText(node As TreeListNode) As String
            Return MarkText(node) & node.Text
        End Function

        Private Shared Function MarkText(node As TreeListNode) As String
            Dim view = node.TreeListView
            Dim marked = node.Nodes.Count > 0 AndAlso (node.Level > 0 OrElse view Is Nothing OrElse view.ShowRootLines)
            Return New String(" "c, node.Level * 4) & If(marked, If(node.IsExpanded, "[-] ", "[+] "), "")
        End Function

        Private Sub Toggle(node As TreeListNode)
            If node.IsExpanded Then CollapseNode(node) Else ExpandNode(node)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim row = GetItemAt(e.X, e.Y)
            If row Is Nothing Then Return
            Dim node = DirectCast(row.Tag, TreeListNode)
            Dim mark = MarkText(node)
            If node.Nodes.Count > 0 AndAlso mark.EndsWith("] ") AndAlso
               e.X - row.Bounds.Left <= TextRenderer.MeasureText(mark, Font).Width + 4 Then Toggle(node)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If FocusedItem IsNot Nothing Then Toggle(DirectCast(FocusedItem.Tag, TreeListNode))
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If FocusedItem Is Nothing Then Return
            Dim node = DirectCast(FocusedItem.Tag, TreeListNode)
            If e.KeyCode = Keys.Right Then ExpandNode(node)
            If e.KeyCode = Keys.Left Then CollapseNode(node)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            If rebuilding Then Return
            For Each row As ListViewItem In Items
                DirectCast(row.Tag, TreeListNode).SetSelectedFromRow(row.Selected)
            Next
            MyBase.OnSelectedIndexChanged(e)
        End Sub
    End Class

End Namespace
