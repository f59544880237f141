''' <summary>
''' Modal quantity prompt. The txtFind key and text-change handlers keep the entry to non-negative
''' numbers. Enter, or the MyKeys1 OK event, runs the check that closes the form with
''' DialogResult.OK. Escape, or the MyKeys1 close event, closes it with Cancel. When QTYMode is
''' False the check is skipped and OK closes the form whatever the text holds.
''' </summary>
Public Class QTY_Pop
    Public Property QTYMode As Boolean = True

    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFind.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                MyKeys1_OkButton(Me)
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub MyKeys1_CloseButton(ByVal frm As System.Windows.Forms.Form) Handles MyKeys1.CloseButton
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub MyKeys1_OkButton(ByVal frm As System.Windows.Forms.Form) Handles MyKeys1.OkButton
        If QTYMode = True Then
            ' Empty text leaves the form open with no message. Non-numeric text shows a warning
            ' and clears the box.
            If Not txtFind.Text = "" Then
                If IsNumeric(txtFind.Text) Then
                    ' Length counts every character, including a point or a sign, so "1234567" is
                    ' refused while "999999" or "12.5" passes.
                    If txtFind.Text.Length > 6 Then
                        MsgBox("Renter Quantity,its long digit", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        txtFind.Focus()
                        Exit Sub
                    End If
                    If IsNumeric(txtFind.Text) Then
                        ' Zero is refused even when written as "0.0". A negative entry never gets
                        ' here, because the TextChanged handler has already replaced it with 0.
                        If CDbl(txtFind.Text) = 0 Then
                            MsgBox("Can not enter qty as [0] value !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            txtFind.Focus()
                            Exit Sub
                        End If
                    End If
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    MsgBox("Please Enter Numaric Value", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txtFind.Text = ""
                End If
            Else
            End If
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        ' Only character codes 45 to 57 get through: minus, period, slash and the digits 0 to 9.
        ' Backspace (8) is let back in just below.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then
            e.Handled = False
        End If
    End Sub

    Private Sub QTY_Pop_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txtFind.Focus()
    End Sub

    ''' <summary>
    ''' Escape is handled on key release as well as in KeyDown, and both give Cancel.
    ''' </summary>
    Private Sub txtFind_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFind.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub txtFind_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFind.TextChanged
        If IsNumeric(txtFind.Text) Then
            ' A negative entry such as "-5" becomes 0, which the OK check then refuses.
            If CDbl(txtFind.Text) < 0 Then
                txtFind.Text = 0
            End If
        End If
    End Sub

    Private Sub MyKeys1_Load(sender As System.Object, e As System.EventArgs) Handles MyKeys1.Load

    End Sub
End Class
