Namespace WinControls.ListView.Collections

    ''' <summary>The nodes at one level: the roots of a tree list view or the children of a node.</summary>
    Public Class TreeListNodeCollection
        Implements IEnumerable

        Private ReadOnly list As New List(Of TreeListNode)()
        Friend ReadOnly OwnerView As TreeListView
        Friend ReadOnly OwnerNode As TreeListNode

        Friend Sub New(ownerView As TreeListView, ownerNode As TreeListNode)
            Me.OwnerView = ownerView
            Me.OwnerNode = ownerNode
        End Sub

        ''' <summary>Adds a node with the given text and returns it.</summary>
        Public Function Add(text As String) As TreeListNode
            Dim node As New TreeListNode()
            node.Text = text
            node.OwnerCollection = Me
            list.Add(node)
            ContentChanged()
            Return node
        End Function

        Public Sub Clear()
            For Each node In list
                node.OwnerCollection = Nothing
            Next
            list.Clear()
            ContentChanged()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                Return list(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function

        ''' <summary>Shows the change when this level is on screen.</summary>
        Private Sub ContentChanged()
            Dim view As TreeListView = If(OwnerNode Is Nothing, OwnerView, OwnerNode.TreeListView)
            If view IsNot Nothing AndAlso (OwnerNode Is Nothing OrElse OwnerNode.IsExpanded) Then view.RowsChanged()
        End Sub
    End Class

End Namespace
