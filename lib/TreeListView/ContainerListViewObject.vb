' Keeps a row's values in the object and copies each change onto the ListViewItem in Row, so the
' values survive while the row is off screen and come back when the tree list view rebuilds its
' rows. The view sets Row when it builds a row and clears it for nodes it hides; while Row is
' Nothing, every setter only stores. The nested classes do the same for the further columns,
' finding their cell by position in the owner's collection. Text goes through the overridable
' OnRowContentChanged so a tree node can put its indent and mark before it.
Namespace WinControls.ListView

    ''' <summary>
    ''' A row of a container list view: its text (the first column), the values of the further
    ''' columns (SubItems, SubItems(0) being the second column), colours and selection. A change
    ''' shows at once on the row when the row is on screen.
    ''' </summary>
    Public Class ContainerListViewObject
        Private itemText As String = ""
        ''' <summary>
        ''' Color.Empty means no colour of its own: the rebuild copies only non-empty colours onto
        ''' the row, so the list's default shows.
        ''' </summary>
        Private itemBackColor As Color = Color.Empty
        Private itemForeColor As Color = Color.Empty
        Private itemSelected As Boolean
        Private ReadOnly columnValues As ContainerListViewSubItemCollection
        ''' <summary>The list view row that shows this object while it is visible.</summary>
        Friend Row As ListViewItem

        Public Sub New()
            columnValues = New ContainerListViewSubItemCollection(Me)
        End Sub

        Public Property Text As String
            Get
                Return itemText
            End Get
            Set(value As String)
                ' Nothing is stored as an empty string, so the getter never returns Nothing.
                itemText = If(value, "")
                OnRowContentChanged()
            End Set
        End Property

        Public ReadOnly Property SubItems As ContainerListViewSubItemCollection
            Get
                Return columnValues
            End Get
        End Property

        Public Property BackColor As Color
            Get
                Return itemBackColor
            End Get
            Set(value As Color)
                itemBackColor = value
                ' Written straight to the row without a rebuild; the stored value is what the next
                ' rebuild copies.
                If Row IsNot Nothing Then Row.BackColor = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return itemForeColor
            End Get
            Set(value As Color)
                itemForeColor = value
                If Row IsNot Nothing Then Row.ForeColor = value
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return itemSelected
            End Get
            Set(value As Boolean)
                itemSelected = value
                ' A row that is not in a list is not touched; the stored flag still reaches the
                ' screen, because the rebuild reselects the rows of selected objects.
                If Row IsNot Nothing AndAlso Row.ListView IsNot Nothing Then Row.Selected = value
            End Set
        End Property

        ''' <summary>Takes the selection the user made on the row.</summary>
        Friend Sub SetSelectedFromRow(value As Boolean)
            ' Stores without writing back to the row, since the row's own state is where the value
            ' came from.
            itemSelected = value
        End Sub

        ''' <summary>Shows the object's text anew on its row; a tree node adds its indent.</summary>
        Friend Overridable Sub OnRowContentChanged()
            If Row IsNot Nothing Then Row.Text = itemText
        End Sub

        ''' <summary>One further column's value of a row.</summary>
        Public Class ContainerListViewSubItem
            Private ReadOnly owner As ContainerListViewObject
            Private valueText As String = ""
            Private valueForeColor As Color = Color.Empty

            Friend Sub New(owner As ContainerListViewObject, text As String)
                Me.owner = owner
                ' Nothing becomes an empty string, as in the Text setter.
                valueText = If(text, "")
            End Sub

            Public Property Text As String
                Get
                    Return valueText
                End Get
                Set(value As String)
                    valueText = If(value, "")
                    Dim shown = ShownSubItem()
                    If shown IsNot Nothing Then shown.Text = valueText
                End Set
            End Property

            Public Property ForeColor As Color
                Get
                    Return valueForeColor
                End Get
                Set(value As Color)
                    valueForeColor = value
                    Dim shown = ShownSubItem()
                    If shown IsNot Nothing Then shown.ForeColor = value
                End Set
            End Property

            Private Function ShownSubItem() As ListViewItem.ListViewSubItem
                Dim row = owner.Row
                ' The row's SubItems(0) is the first column, the row's text, so this collection's
                ' value at 0 sits in row cell 1, and its value at 1 in cell 2.
                Dim index = owner.SubItems.IndexOf(Me) + 1
                ' No cell when the object has no row, when this value is not in the collection
                ' (IndexOf gives -1, so index 0), or when the row has fewer cells than that index.
                If row Is Nothing OrElse index < 1 OrElse index >= row.SubItems.Count Then Return Nothing
                Return row.SubItems(index)
            End Function
        End Class

        ''' <summary>The further column values of a row, in column order.</summary>
        Public Class ContainerListViewSubItemCollection
            Implements IEnumerable

            Private ReadOnly owner As ContainerListViewObject
            Private ReadOnly values As New List(Of ContainerListViewSubItem)()

            Friend Sub New(owner As ContainerListViewObject)
                Me.owner = owner
            End Sub

            Public Function Add(text As String) As ContainerListViewSubItem
                Dim value As New ContainerListViewSubItem(owner, text)
                values.Add(value)
                ' A row already on screen gets its cell appended at once, keeping row cells and
                ' values in the same order for ShownSubItem.
                If owner.Row IsNot Nothing Then owner.Row.SubItems.Add(value.Text)
                Return value
            End Function

            Default Public ReadOnly Property Item(index As Integer) As ContainerListViewSubItem
                Get
                    Return values(index)
                End Get
            End Property

            Public ReadOnly Property Count As Integer
                Get
                    Return values.Count
                End Get
            End Property

            ''' <summary>
            ''' Matches by reference, since the value class does not override Equals.
            ''' </summary>
            Friend Function IndexOf(value As ContainerListViewSubItem) As Integer
                Return values.IndexOf(value)
            End Function

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return values.GetEnumerator()
            End Function
        End Class
    End Class

End Namespace
