''' <summary>
''' A dialog that can only be closed: Button1 closes it, the ListBox gets focus each time the form
''' is activated, and Escape or Alt+C pressed in the list closes the form.
''' </summary>
Public Class frmshortcut

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ListBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select

        ' Alt+C is tested apart from the Escape check above.
        Select Case e.Alt
            Case True
                Select Case e.KeyCode
                    Case Keys.C
                        Me.Close()
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Escape is handled on release as well as on press.
    ''' </summary>
    Private Sub ListBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox1.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub frmshortcut_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.ListBox1.Focus()
    End Sub
End Class
