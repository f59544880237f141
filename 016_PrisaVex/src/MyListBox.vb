Public Class MyListBox
    Inherits ListBox

    Private mShowScroll As Boolean
    Private Const WM_VSCROLL As Integer = &H115

    Public Property ShowScrollbar() As Boolean
        Get
            Return Me.mShowScroll
        End Get
        Set(ByVal value As Boolean)
            ' Returning early skips a needless handle recreation when the value has not changed.
            If value = Me.mShowScroll Then
                Return
            End If
            Me.mShowScroll = value
            If Me.Handle <> IntPtr.Zero Then
                Me.RecreateHandle()
            End If
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' While the scrollbar is hidden, vertical scroll messages are dropped here and never
        ' reach the base ListBox.
        If m.Msg = WM_VSCROLL AndAlso Not Me.mShowScroll Then
            Return
        End If
        MyBase.WndProc(m)
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim params As CreateParams = MyBase.CreateParams
            ' Clears one bit from the base window style when the scrollbar is hidden. CreateParams is only read when the handle
            ' is created, so a change needs RecreateHandle to apply.
            If Not Me.mShowScroll Then
                params.Style = params.Style And Not 2097152
            End If
            Return params
        End Get
    End Property

End Class
