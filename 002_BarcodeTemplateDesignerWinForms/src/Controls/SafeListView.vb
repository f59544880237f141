' Tracks check-box toggles that the user makes with the mouse or the Space key, and raises
' UserCheckStateCommitted once, after the current input message has finished. A mouse toggle only
' counts when the press and the release both land on the same item's state image. A key toggle
' covers the selected items, or the focused item if none are selected. QueueUserCheckCommit adds
' items to a shared pending list and schedules RaisePendingUserCheckCommit through BeginInvoke, so
' several inputs before that call merge into one event. Items that have left the list by then are
' dropped, and WndProc swallows ArgumentOutOfRangeException for a fixed set of message ids.
Namespace Controls
    ''' <summary>
    ''' Holds the distinct, non-null items in their input order, so a handler sees each item once.
    ''' </summary>
    Friend NotInheritable Class SafeListViewCheckCommittedEventArgs
        Inherits EventArgs

        Private ReadOnly _items As New List(Of ListViewItem)()

        Public Sub New(items As IEnumerable(Of ListViewItem))
            If items IsNot Nothing Then
                For Each item As ListViewItem In items
                    If item IsNot Nothing AndAlso Not _items.Contains(item) Then
                        _items.Add(item)
                    End If
                Next
            End If
        End Sub

        Public ReadOnly Property Items As IList(Of ListViewItem)
            Get
                ' AsReadOnly wraps the internal list, so handlers can read the items but cannot
                ' add or remove any.
                Return _items.AsReadOnly()
            End Get
        End Property
    End Class

    Friend Class SafeListView
        Inherits ListView

        ''' <summary>
        ''' Items waiting for the deferred raise. The list is cleared by the raise, by handle
        ''' destruction, or when BeginInvoke fails.
        ''' </summary>
        Private ReadOnly _pendingUserCheckItems As New List(Of ListViewItem)()
        ''' <summary>
        ''' Item whose state image was pressed. A release only commits if it lands on this same
        ''' item.
        ''' </summary>
        Private _mouseCheckItem As ListViewItem
        ''' <summary>
        ''' True while a raise is scheduled, so extra input adds items to the pending list instead
        ''' of posting another BeginInvoke.
        ''' </summary>
        Private _userCheckCommitQueued As Boolean

        Public Event UserCheckStateCommitted As EventHandler(Of SafeListViewCheckCommittedEventArgs)

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' Cleared on every press, so a press anywhere else cancels an earlier pending mouse
            ' toggle.
            _mouseCheckItem = Nothing

            If CheckBoxes AndAlso e.Button = MouseButtons.Left Then
                Dim hit As ListViewHitTestInfo = HitTest(e.Location)
                If IsStateImageHit(hit) Then
                    _mouseCheckItem = hit.Item
                End If
            End If

            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            ' Captured and cleared before the base call, so the stored item never outlives one
            ' press/release pair.
            Dim pendingItem As ListViewItem = _mouseCheckItem
            _mouseCheckItem = Nothing

            MyBase.OnMouseUp(e)

            If CheckBoxes AndAlso e.Button = MouseButtons.Left AndAlso pendingItem IsNot Nothing Then
                Dim hit As ListViewHitTestInfo = HitTest(e.Location)
                ' For example, pressing item A's box and releasing over item B's box commits
                ' nothing, because the reference check fails.
                If IsStateImageHit(hit) AndAlso Object.ReferenceEquals(hit.Item, pendingItem) Then
                    QueueUserCheckCommit(New ListViewItem() {pendingItem})
                End If
            End If
        End Sub

        Protected Overrides Sub OnKeyUp(e As KeyEventArgs)
            MyBase.OnKeyUp(e)

            If CheckBoxes AndAlso e.KeyCode = Keys.Space Then
                Dim keyItems As New List(Of ListViewItem)()
                Try
                    ' Enumerating SelectedItems can throw ArgumentOutOfRangeException; the catch
                    ' keeps the items gathered before the throw.
                    For Each item As ListViewItem In SelectedItems
                        If item IsNot Nothing AndAlso Not keyItems.Contains(item) Then
                            keyItems.Add(item)
                        End If
                    Next
                Catch ex As ArgumentOutOfRangeException
                End Try

                If keyItems.Count = 0 AndAlso FocusedItem IsNot Nothing Then
                    keyItems.Add(FocusedItem)
                End If

                QueueUserCheckCommit(keyItems)
            End If
        End Sub

        Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
            ' A raise posted through the handle may never run once the handle is gone, so the
            ' pending state is dropped here.
            _mouseCheckItem = Nothing
            _pendingUserCheckItems.Clear()
            _userCheckCommitQueued = False
            MyBase.OnHandleDestroyed(e)
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            Try
                MyBase.WndProc(m)
            Catch ex As ArgumentOutOfRangeException When IsRecoverableListViewMessage(m.Msg)
            End Try
        End Sub

        Private Shared Function IsStateImageHit(hit As ListViewHitTestInfo) As Boolean
            ' Location is a flags value, so a bitwise test finds StateImage even when other flags
            ' are set.
            Return hit IsNot Nothing AndAlso hit.Item IsNot Nothing AndAlso (hit.Location And ListViewHitTestLocations.StateImage) <> 0
        End Function

        Private Sub QueueUserCheckCommit(items As IEnumerable(Of ListViewItem))
            If items Is Nothing OrElse IsDisposed Then
                Return
            End If

            For Each item As ListViewItem In items
                ' Items owned by another list, or already removed (ListView is Nothing), are never
                ' queued.
                If item IsNot Nothing AndAlso Object.ReferenceEquals(item.ListView, Me) AndAlso Not _pendingUserCheckItems.Contains(item) Then
                    _pendingUserCheckItems.Add(item)
                End If
            Next

            If _pendingUserCheckItems.Count = 0 OrElse _userCheckCommitQueued Then
                Return
            End If

            _userCheckCommitQueued = True

            ' Without a handle BeginInvoke cannot be used, so the event is raised synchronously.
            If Not IsHandleCreated Then
                RaisePendingUserCheckCommit()
                Return
            End If

            Try
                BeginInvoke(New MethodInvoker(AddressOf RaisePendingUserCheckCommit))
            Catch ex As InvalidOperationException
                ' If posting fails, the pending items are discarded and no event is raised for
                ' them.
                _userCheckCommitQueued = False
                _pendingUserCheckItems.Clear()
            End Try
        End Sub

        Private Sub RaisePendingUserCheckCommit()
            ' The flag is cleared first, so input caused by a handler can schedule a fresh raise.
            _userCheckCommitQueued = False

            If IsDisposed Then
                _pendingUserCheckItems.Clear()
                Return
            End If

            Dim committedItems As New List(Of ListViewItem)()
            For Each item As ListViewItem In _pendingUserCheckItems
                Try
                    ' Items are checked again because they may have been removed between queuing
                    ' and raising; Index can throw, and the catch skips that item.
                    If item IsNot Nothing AndAlso Object.ReferenceEquals(item.ListView, Me) AndAlso item.Index >= 0 AndAlso Items.Contains(item) Then
                        committedItems.Add(item)
                    End If
                Catch ex As ArgumentOutOfRangeException
                End Try
            Next

            ' The pending list is emptied before raising, and the event args hold their own copy
            ' of the items.
            _pendingUserCheckItems.Clear()

            If committedItems.Count > 0 Then
                RaiseEvent UserCheckStateCommitted(Me, New SafeListViewCheckCommittedEventArgs(committedItems))
            End If
        End Sub

        Private Shared Function IsRecoverableListViewMessage(messageId As Integer) As Boolean
            Select Case messageId
                Case &H4E, &H204E, &H201, &H202, &H203, &H204, &H205, &H100, &H101
                    Return True
                Case Else
                    Return False
            End Select
        End Function
    End Class
End Namespace
