Namespace WinControls.ListView.EventArgClasses

    ''' <summary>The node that a tree list view has expanded or collapsed.</summary>
    Public Class TreeListViewEventArgs
        Inherits EventArgs

        Public Sub New(item As TreeListNode)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As TreeListNode
    End Class

    ''' <summary>The node that a tree list view is about to expand; Cancel keeps it closed.</summary>
    Public Class TreeListViewCancelEventArgs
        Inherits CancelEventArgs

        Public Sub New(item As TreeListNode)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As TreeListNode
    End Class

End Namespace
