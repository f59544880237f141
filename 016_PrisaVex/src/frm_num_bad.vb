''' <summary>
''' Works as an on-screen numeric keypad dialog: each digit, point or backspace button moves focus
''' back to the tracked text box and sends the key with SendKeys. The tracked box is stored as a
''' window handle in txthnd. It starts as TextBox1 on load and changes to txt whenever txt gets
''' focus. OK, Cancel, Enter and Escape all end the dialog by setting DialogResult.
''' </summary>
Public Class frm_num_bad
    Private Frmtxt As ControlsCollection
    Private txthnd As Integer
    ''' <summary>
    ''' Focus is moved back first because clicking a keypad button takes it, and SendKeys types into
    ''' whatever control has focus. Any error, such as no control being found for the handle, is
    ''' skipped.
    ''' </summary>
    Sub write(value As Object)
        On Error Resume Next
        If txthnd > 0 Then
            Control.FromHandle(txthnd).Focus()
            My.Computer.Keyboard.SendKeys(value.ToString)
        End If
    End Sub
    Friend WithEvents txt As TextBox
    Private Sub txt_GotFocus(sender As Object, e As EventArgs) Handles txt.GotFocus
        ' Remembers the box that last got focus, so later keypad presses type into it.
        txthnd = CType(sender, TextBox).Handle
    End Sub
    Private Sub b0_Click(sender As Object, e As EventArgs) Handles n0.Click
        write(0)
    End Sub
    Private Sub b1_Click(sender As Object, e As EventArgs) Handles n1.Click
        write(1)
    End Sub
    Private Sub b2_Click(sender As Object, e As EventArgs) Handles n2.Click
        write(2)
    End Sub
    Private Sub b3_Click(sender As Object, e As EventArgs) Handles n3.Click
        write(3)
    End Sub
    Private Sub b4_Click(sender As Object, e As EventArgs) Handles n4.Click
        write(4)
    End Sub
    Private Sub b5_Click(sender As Object, e As EventArgs) Handles n5.Click
        write(5)
    End Sub
    Private Sub b6_Click(sender As Object, e As EventArgs) Handles n6.Click
        write(6)
    End Sub
    Private Sub b7_Click(sender As Object, e As EventArgs) Handles n7.Click
        write(7)
    End Sub
    Private Sub b8_Click(sender As Object, e As EventArgs) Handles n8.Click
        write(8)
    End Sub
    Private Sub b9_Click(sender As Object, e As EventArgs) Handles n9.Click
        write(9)
    End Sub
    ''' <summary>
    ''' Deletes the character left of the caret in the tracked box.
    ''' </summary>
    Private Sub bd_Click(sender As Object, e As EventArgs) Handles nb.Click
        On Error Resume Next
        Control.FromHandle(txthnd).Focus()
        SendKeys.Send("{BACKSPACE}")
    End Sub

    ''' <summary>
    ''' Enter and Escape reuse the OK and Cancel handlers, so the keyboard closes the dialog the
    ''' same way the buttons do.
    ''' </summary>
    Private Sub frm_num_bad_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button1_Click(sender, New System.EventArgs)
            Case Keys.Escape
                Button2_Click(sender, New System.EventArgs)
        End Select
    End Sub

    Sub MyKeys_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        txthnd = TextBox1.Handle
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting DialogResult closes a form shown modally and returns this value.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub frm_num_bad_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        TextBox1.Focus()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Keeps a single decimal point: "12" gets ".", but "1.2" is left unchanged.
        If Control.FromHandle(txthnd).Text.IndexOf(".") = -1 Then write(".")
    End Sub
End Class
