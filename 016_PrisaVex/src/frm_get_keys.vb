''' <summary>
''' Reads a shortcut from the keyboard: the keys pressed show in Label2 (as "Ctrl+Shift+F2"),
''' which the POS function list stores after OK.
''' </summary>
Public Class frm_get_keys

    ''' <summary>
    ''' The text of a key press: its modifiers, then the key.
    ''' </summary>
    Public Shared Function Key_Text(ByVal e As KeyEventArgs) As String
        Dim parts As New List(Of String)
        If e.Control Then parts.Add("Ctrl")
        If e.Alt Then parts.Add("Alt")
        If e.Shift Then parts.Add("Shift")
        Select Case e.KeyCode
            Case Keys.ControlKey, Keys.ShiftKey, Keys.Menu
            Case Else
                parts.Add(e.KeyCode.ToString)
        End Select
        Return String.Join("+", parts)
    End Function

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Enter AndAlso Label2.Text <> "" Then
            DialogResult = DialogResult.OK
            Return True
        End If
        If keyData = Keys.Escape Then Return MyBase.ProcessCmdKey(msg, keyData)
        Label2.Text = Key_Text(New KeyEventArgs(keyData))
        Return True
    End Function

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        If Label2.Text = "" Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
