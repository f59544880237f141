' Plain data and event-argument types that carry outbox card items, and the user's actions on them
' (a card action, a selection change, a page jump, a sort change), from a card list to its event
' handlers.
Namespace MaxPlusZatca
Public Class OutboxCardListItem
    Public Property ItemId As Integer
    Public Property OutboxId As Long
    Public Property ProfileId As Integer
    Public Property SourceModule As String
    Public Property SourceTable As String
    Public Property SourceDocRef As String
    Public Property SourceDocType As String
    Public Property BranchCode As String
    Public Property InvoiceNo As String
    Public Property InvoiceType As String
    Public Property SubmissionModel As String
    ''' <summary>
    ''' Nullable, so an item with no issue date or update time holds Nothing rather than a
    ''' placeholder date.
    ''' </summary>
    Public Property IssueDate As Date?
    Public Property LocalStatus As String
    Public Property TerminalStatus As String
    Public Property MaxPlusRequestId As String
    Public Property RetryCount As Integer
    Public Property LastError As String
    Public Property UpdatedAt As Date?
    ''' <summary>
    ''' These flags are stored as given; nothing here derives them from the status fields.
    ''' </summary>
    Public Property CanRetry As Boolean
    Public Property CanEnqueue As Boolean
End Class
Public Class OutboxCardActionEventArgs
    Inherits EventArgs
    Public Property ActionName As String
    Public Property Item As OutboxCardListItem
    Public Sub New(actionName As String, item As OutboxCardListItem)
        Me.ActionName = actionName
        Me.Item = item
    End Sub
End Class
Public Class OutboxCardSelectionChangedEventArgs
    Inherits EventArgs
    Public Property Items As List(Of OutboxCardListItem)
    Public Sub New(items As IEnumerable(Of OutboxCardListItem))
        ' Copies the sequence into a new list, so later changes to the caller's collection don't
        ' alter the event's items; passing Nothing throws ArgumentNullException.
        Me.Items = New List(Of OutboxCardListItem)(items)
    End Sub
End Class
Public Class OutboxPagerEventArgs
    Inherits EventArgs
    Public Property TargetPage As Integer
    Public Sub New(targetPage As Integer)
        Me.TargetPage = targetPage
    End Sub
End Class
''' <summary>
''' Has no constructor, so until set, SortColumn is Nothing and SortAscending is False.
''' </summary>
Public Class OutboxSortChangedEventArgs
    Inherits EventArgs
    Public Property SortColumn As String
    Public Property SortAscending As Boolean
End Class
End Namespace
