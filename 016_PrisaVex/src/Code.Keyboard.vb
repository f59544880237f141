Partial Module Code
    ''' <summary>
    ''' Types one character into the focused control, as the search boxes do with a key pressed
    ''' over their grid. SendKeys reads + ^ % ~ ( ) { } [ ] as codes, so these are sent in braces
    ''' and arrive as text: "+" is sent as "{+}".
    ''' </summary>
    Public Sub SendKeyAsText(ByVal keyChar As Char)
        Dim keyText As String = keyChar
        If "+^%~(){}[]".Contains(keyText) Then keyText = "{" & keyText & "}"
        My.Computer.Keyboard.SendKeys(keyText)
    End Sub
End Module
