' Implements a discount dialog for a bill: on load it reads the current user's maximum discount
' percentage from USERMAST and turns it into a maximum amount based on the value in txt_amt. The
' user enters the discount either as an amount or as a percentage, and each box recalculates the
' other. Confirming runs Check_Values and sets DialogResult to OK only when both limits hold. The
' caller must set current_user and fill txt_amt before the form loads.
Imports MaxBootstrapWinFormsControls
Imports System.Data.SqlClient
Imports System.Data
Imports System.Drawing.Drawing2D
Public Class subtotal
    Inherits MyFrmStyle
    ''' <summary>
    ''' Window handle of whichever of txt_amt or txt_disc_amt last got focus; write uses it to send
    ''' keystrokes back to that box.
    ''' </summary>
    Dim txthnd As Integer
    Public current_user As String
    ''' <summary>
    ''' Maximum discount percentage allowed for current_user, read in checkmaxdisc; it is 0 when the
    ''' user row has no value.
    ''' </summary>
    Dim disc_per As Double
    Public bill_id As Integer
    ''' <summary>
    ''' Maximum discount amount, equal to the bill amount times disc_per divided by 100.
    ''' </summary>
    Dim disamt As Decimal
    Private Sub txtFind_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_amt.GotFocus
        txthnd = txt_amt.Handle
    End Sub
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_disc_amt.GotFocus
        txthnd = txt_disc_amt.Handle
    End Sub
    ''' <summary>
    ''' Lets other code type into the last focused amount box. If neither box has had focus,
    ''' FromHandle finds no control, and the error is swallowed.
    ''' </summary>
    Public Sub write(ByVal value As Object)
        On Error Resume Next
        Dim cnt1 As Control = Control.FromHandle(txthnd)
        cnt1.Focus()
        My.Computer.Keyboard.SendKeys(value.ToString)
    End Sub
    ''' <summary>
    ''' Each failed check shows a message, moves focus to the offending box and stops, so only the
    ''' first problem is reported.
    ''' </summary>
    Public Function Check_Values() As Boolean

        If Not IsNumeric(txt_amt.Text) Then
            Code.MsgBox("Please,enter numeric values .", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return 0
        End If
        If Not IsNumeric(txt_disc_amt.Text) Then
            Code.MsgBox("Please,enter numeric values .", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_disc_amt.Focus()
            Return 0
        End If
        ' With a bill of 500 and a 10 percent limit, disamt is 50, so a discount of 60 is rejected
        ' here.
        If CDec(txt_disc_amt.Text) > disamt Then
        Code.MsgBox("sorry,you can not give discount more than bill amount !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        txt_disc_amt.Focus()
        Return 0
        End If
        If CDec(txt_disc_per.Text) > disc_per Then
            Code.MsgBox("sorry,you can not give discount more than permited discount !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_disc_per.Focus()
            Return 0
        End If
        Return 1
    End Function

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        ' Setting DialogResult on a modal form closes it and gives OK to the caller.
        If Check_Values() = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Enter submits through the same checks as the OK button. Escape or Alt+C closes without
    ''' confirming.
    ''' </summary>
    Private Sub txtFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
            Handles txt_amt.KeyDown, txt_disc_amt.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                Button25_Click(sender, New System.EventArgs)
            Case Keys.Escape

                Me.Close()
        End Select
        If e.Alt = True Then
            Select Case e.KeyCode
                Case Keys.C

                    Me.Close()
            End Select
        End If
    End Sub
    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles txt_amt.KeyPress

        ' Keeps only characters with codes 45 to 57, which covers the digits, the point and the
        ' minus sign. Backspace is allowed again below.
        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then   'read the intellisense and you'll see the codes
            e.Handled = True
        End If
        If Asc(e.KeyChar) = Keys.Back Then
            e.Handled = False
        End If
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles txt_disc_amt.KeyPress

        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then   'read the intellisense and you'll see the codes
            e.Handled = True
        End If
        If Asc(e.KeyChar) = Keys.Back Then
            e.Handled = False
        End If
    End Sub

    Private Sub subtotal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        txt_disc_amt.Focus()
    End Sub

    Private Sub PayFrom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        checkmaxdisc()
    End Sub
    ''' <summary>
    ''' Needs current_user for the query parameter and a numeric txt_amt, because CDec converts it.
    ''' Only SqlException is caught, so a non-numeric amount raises an error during Load.
    ''' </summary>
    Sub checkmaxdisc()
        Dim conn As SqlConnection
        Dim sqlstr As String
        Try
            conn = GetConnection(60)
            sqlstr = sqlstr & "declare @max_perc decimal(18,3);"
            ' The query returns one row even when no user matches, and ISNULL turns a missing
            ' limit into 0.
            sqlstr = sqlstr & "SELECT @max_perc = ISNULL(U_MaxDix,0) FROM USERMAST WHERE USER_ID=@USR_ID;select @max_perc as max_perc;"
            Dim con As New System.Data.SqlClient.SqlCommand
            con.CommandText = sqlstr
            con.CommandType = CommandType.Text
            con.Connection = conn
            con.Parameters.AddWithValue("@usr_id", current_user)

            Dim dt As New DataSet
            Dim ad As New SqlDataAdapter
            ad.SelectCommand = con
            ad.Fill(dt, "usr")
            If Not IsNothing(dt) Then
                If dt.Tables(0).Rows.Count > 0 Then
                    disc_per = Format(mycon.IsNull(dt.Tables(0).Rows(0)("max_perc"), 0), "0.00")
                    ' Example: an amount of 500 and max_perc 10 give 500 * 10 / 100 = 50.
                    disamt = Currency(((CDec(txt_amt.Text) * disc_per) / 100), False)

                    ' Shows both limits in brackets after the existing label captions, for example
                    ' "(50)" and "(10)".
                    Label2.Text = Label2.Text & "(" & CStr(disamt) & ")"
                    Label3.Text = Label3.Text & "(" & CStr(disc_per) & ")"

                End If

            End If
        Catch myerror As SqlException
            Code.MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub TextBox1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_disc_amt.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape

                Me.Close()
        End Select
    End Sub
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles txt_disc_per.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button25_Click(sender, New System.EventArgs)
            Case Keys.Escape

                Me.Close()
        End Select
        If e.Alt = True Then
            Select Case e.KeyCode
                Case Keys.C

                    Me.Close()
            End Select
        End If
    End Sub
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles txt_disc_per.KeyPress

        If Asc(e.KeyChar) < 45 Or Asc(e.KeyChar) > 57 Then   'read the intellisense and you'll see the codes
            e.Handled = True
        End If
        If Asc(e.KeyChar) = Keys.Back Then
            e.Handled = False
        End If
    End Sub
    Private Sub TextBox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_disc_per.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape

                Me.Close()
        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Non-numeric or negative text is reset to 0. Assigning Text raises this handler again with a
    ''' valid value.
    ''' </summary>
    Private Sub txt_disc_amt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_disc_amt.TextChanged
        If IsNumeric(txt_disc_amt.Text) Then
            If CDec(txt_disc_amt.Text) < 0 Then
                txt_disc_amt.Text = 0
            End If
            ' Only the box being typed in drives the other, so the two TextChanged handlers do not
            ' keep updating each other. Example: 25 out of 500 gives 5.00 percent.
            If txt_disc_amt.Focused Then
                txt_disc_per.Text = Format(((CDec(txt_disc_amt.Text) / CDec(txt_amt.Text)) * 100), "0.00")
            End If
        Else
            txt_disc_amt.Text = 0
        End If

    End Sub

    Private Sub txt_disc_per_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_disc_per.TextChanged
        If IsNumeric(txt_disc_per.Text) Then
            If CDec(txt_disc_per.Text) < 0 Then
                txt_disc_per.Text = 0
            End If
            If txt_disc_per.Focused Then
                ' Example: 5 percent of 500 gives 0.05 * 500 = 25. Because txt_disc_amt is not
                ' focused, its handler does not recompute the percentage.
                txt_disc_amt.Text = Currency((CDbl(txt_disc_per.Text) / 100) * CDec(txt_amt.Text), False)
            End If
        Else
            txt_disc_per.Text = 0
        End If
    End Sub

End Class
