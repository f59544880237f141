Imports WinControls.ListView.Collections

Namespace WinControls.ListView

    ''' <summary>
    ''' A node of a tree list view: a row with column values that holds child nodes, shown under it
    ''' while it is expanded.
    ''' </summary>
    Public Class TreeListNode
        Inherits ContainerListViewObject

        Private ReadOnly children As TreeListNodeCollection
        Private expanded As Boolean
        ''' <summary>The collection that holds this node.</summary>
        Friend OwnerCollection As TreeListNodeCollection
        Friend Level As Integer

        Public Sub New()
            children = New TreeListNodeCollection(Nothing, Me)
        End Sub

        Public ReadOnly Property Nodes As TreeListNodeCollection
            Get
                Return children
            End Get
        End Property

        Public ReadOnly Property ParentNode As TreeListNode
            Get
                Return If(OwnerCollection Is Nothing, Nothing, OwnerCollection.OwnerNode)
            End Get
        End Property

        Public ReadOnly Property IsRootNode As Boolean
            Get
                Return ParentNode Is Nothing
            End Get
        End Property

        Friend ReadOnly Property IsExpanded As Boolean
            Get
                Return expanded
            End Get
        End Property

        ''' <summary>The tree list view that shows this node, or Nothing while it is in none.</summary>
        Friend ReadOnly Property TreeListView As TreeListView
            Get
                If OwnerCollection Is Nothing Then Return Nothing
                If OwnerCollection.OwnerNode IsNot Nothing Then Return OwnerCollection.OwnerNode.TreeListView
                Return OwnerCollection.OwnerView
            End Get
        End Property

        ''' <summary>Shows the child nodes; in a view this raises BeforeExpand (which may cancel) and AfterExpand.</summary>
        Public Sub Expand()
            Dim view = TreeListView
            If view Is Nothing Then
                expanded = True
            Else
                view.ExpandNode(Me)
            End If
        End Sub

        Friend Sub Collapse()
            Dim view = TreeListView
            If view Is Nothing Then
                expanded = False
            Else
                view.CollapseNode(Me)
            End If
        End Sub

        Friend Sub SetExpanded(value As Boolean)
            expanded = value
        End Sub

        Friend Overrides Sub OnRowContentChanged()
            If Row IsNot Nothing Then Row.Text = TreeListView.RowText(Me)
        End Sub
    End Class

End Namespace
