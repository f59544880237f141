''' <summary>
''' Collects a numeric price in txtFind and reports the outcome only through DialogResult. Enter in
''' the box and the MyKeys1 OK event apply the same rules: empty text cancels, non-numeric text is
''' cleared with a warning, and text longer than nine characters keeps focus with a warning. Escape,
''' Alt+C and the MyKeys1 close event cancel. KeyPress filters keystrokes before any of this
''' validation runs, and Activated returns focus to the box.
''' </summary>
Public Class Price_Ovr
    Private Sub txtFind_KeyDown(ByVal sender As Object,
    ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles txtFind.KeyDown
        Dim B As Boolean = True
        Select Case e.KeyCode
            Case Keys.Enter
                If txtFind.Text <> "" Then
                    If Not IsNumeric(txtFind.Text) Then

                        ' IsNumeric is still needed because the KeyPress filter lets '-', '.' and
                        ' '/' through in any order, so text such as "1.2.3" can reach here.
                        Code.MsgBox("Sorry Price Must Be Numaric Value", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        txtFind.Text = ""
                        txtFind.Focus()
                    Else
                        ' Length counts every character, so 123456.78 (nine characters) passes
                        ' while 1234567.89 (ten) is refused.
                        If txtFind.Text.Length > 9 Then
                            Code.MsgBox("Renter Price", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            txtFind.Focus()
                            Exit Sub
                        End If
                        Me.DialogResult = Windows.Forms.DialogResult.OK

                    End If
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End Select

        ' This runs after the Select above whatever key branch was taken, and comparing e.Alt with
        ' B (True) just tests whether Alt is held.
        If e.Alt = B Then
            Select Case e.KeyCode
                Case Keys.C
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End Select
        End If

    End Sub

    Private Sub MyKeys1_CloseButton(ByVal frm As System.Windows.Forms.Form) Handles MyKeys1.CloseButton
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' This repeats the Enter branch of txtFind_KeyDown, so a rule change must be made in both
    ''' handlers.
    ''' </summary>
    Private Sub MyKeys1_OkButton(frm As Form) Handles MyKeys1.OkButton
        If txtFind.Text <> "" Then
            If Not IsNumeric(txtFind.Text) Then

                Code.MsgBox("Sorry Price Must Be Numaric Value", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txtFind.Text = ""
                txtFind.Focus()
            Else
                If txtFind.Text.Length > 9 Then
                    Code.MsgBox("Renter Price", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    txtFind.Focus()
                    Exit Sub
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub Price_Ovr_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        txtFind.Focus()
    End Sub


    Private Sub txtFind_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFind.KeyPress
        ' Codes 45 to 57 are '-', '.', '/' and the digits, so letters and spaces are swallowed;
        ' backspace (8) lies below that range and is re-admitted next.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then e.Handled = True
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub txtFind_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFind.KeyUp

        Select Case e.KeyCode
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub MyKeys1_clear(frm As Form) Handles MyKeys1.Clear
        If txtFind.Text = "" Then
            txtFind.Text = ""
        Else
            txtFind.Text = ""


        End If

    End Sub

End Class
