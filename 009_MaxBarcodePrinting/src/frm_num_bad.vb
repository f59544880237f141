' An on-screen numeric keypad dialog whose digit, decimal-point and backspace buttons type into a
' text box. Each button refocuses that box through a stored window handle and then sends
' keystrokes to it. The handle is set to TextBox1's on load and replaced whenever the txt box
' gains focus. The Enter and Escape keys, or the two buttons, set the dialog result to OK or
' Cancel.
Imports System.Windows.Forms.Button
Imports System.Windows.Forms.Control
Imports System.Windows.Forms.GroupBox
Imports System.Windows.Forms.TextBox

Public Class frm_num_bad
    Private Frmtxt As Code.ControlsCollection

    ''' <summary>
    ''' Clicking a keypad button moves focus onto the button, so the target must be refocused first
    ''' or the keys would land on the button. For example, write(7) sends the text "7" at the caret.
    ''' A zero handle sends nothing, and errors are ignored.
    ''' </summary>
    Sub write(ByVal value)
        On Error Resume Next
        If txthnd > 0 Then
            FromHandle(txthnd).Focus()
            My.Computer.Keyboard.SendKeys(value.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Window handle of the box that receives keypad input; zero means no target has been recorded
    ''' yet.
    ''' </summary>
    Private txthnd As Integer
    Friend WithEvents txt As TextBox
    Private Sub txt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.GotFocus
        txthnd = CType(sender, TextBox).Handle
    End Sub

    Private Sub b0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n0.Click
        write(0)
    End Sub
    Private Sub b1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n1.Click
        write(1)
    End Sub
    Private Sub b2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n2.Click
        write(2)
    End Sub
    Private Sub b3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n3.Click
        write(3)
    End Sub
    Private Sub b4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n4.Click
        write(4)
    End Sub
    Private Sub b5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n5.Click
        write(5)
    End Sub
    Private Sub b6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n6.Click
        write(6)
    End Sub
    Private Sub b7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n7.Click
        write(7)
    End Sub
    Private Sub b8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n8.Click
        write(8)
    End Sub
    Private Sub b9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles n9.Click
        write(9)
    End Sub
    Private Sub bd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nb.Click
        On Error Resume Next

        ''  set the focus on the textbox:
        FromHandle(txthnd).Focus()

        ''  then, remove the character before the caret:
        SendKeys.Send("{BACKSPACE}")

    End Sub

    ''' <summary>
    ''' Enter and Escape reuse the OK and Cancel button handlers, so the keyboard and the buttons
    ''' behave the same.
    ''' </summary>
    Private Sub frm_num_bad_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter
                Button1_Click(sender, New System.EventArgs())

            Case Keys.Escape
                Button2_Click(sender, New System.EventArgs())

        End Select


    End Sub
    Sub MyKeys_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If DesignMode Then Exit Sub

        txthnd = TextBox1.Handle

    End Sub
    Private Sub ncom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This allows only one decimal point: "125" gets a "." at the caret, but "12.5" is left
        ' unchanged.
        If FromHandle(txthnd).Text.IndexOf(".") = -1 Then write(".")
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Setting DialogResult closes a form that was opened with ShowDialog.
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub frm_num_bad_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' This focuses TextBox1 once the form is visible, so the first key sent goes there.
        TextBox1.Focus()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Button3 is the decimal-point key, and it is routed here because ncom_Click has no
        ' Handles clause.
        ncom_Click(sender, e)
    End Sub
End Class
