''' <summary>
''' A small "please wait" window the item list shows over itself while a query runs.
''' </summary>
Public Class frmLoading

    Public Sub New(ByVal msg As String)
        InitializeComponent()
        SetMessage(msg)
    End Sub

    Public Sub SetMessage(ByVal msg As String)
        lbl_message.Text = msg
        lbl_message.Refresh()
    End Sub

End Class
