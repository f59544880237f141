''' <summary>
''' Provides a date-entry control that pairs MaskedTextBox1 for typing with DateTimePicker11 for
''' picking, passing the date between them through DateCultureHelper for parsing and formatting. The
''' text shows the display format, switches to the input format on focus, and is normalized or
''' cleared when focus leaves or Enter is pressed. Picker changes overwrite the text, while a mouse
''' capture change on the picker first copies a valid typed date into it. The inner controls' events
''' are re-raised, some carrying the display-formatted picker date.
''' </summary>
Public Class MaskedBoX
    Public Event TextChanged()
    Public Event KeyUp()
    Public Event MouseCaptureChanged(ByVal e)
    Public Event ValueChanged(ByVal e)

    Public Property Text() As String
        Get
            Return MaskedTextBox1.Text
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, so the inner box never receives a null.
            MaskedTextBox1.Text = If(value, String.Empty)
        End Set
    End Property

    ''' <summary>
    ''' Only the date part of a parsable text is returned, and Nothing otherwise, such as after the
    ''' text has been cleared.
    ''' </summary>
    Public ReadOnly Property Value() As DateTime?
        Get
            Dim parsedDate As DateTime
            If TryParseDate(MaskedTextBox1.Text, parsedDate) Then
                Return parsedDate.Date
            End If
            Return Nothing
        End Get
    End Property

    Private Sub MaskedBoX_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Today is filled in only when the box is blank, so text set before Load is kept.
        If String.IsNullOrWhiteSpace(MaskedTextBox1.Text) Then
            MaskedTextBox1.Text = DateCultureHelper.FormatDisplay(Date.Now)
        End If
    End Sub

    Private Sub MaskedTextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MaskedTextBox1.KeyPress
        ' Control characters such as Backspace pass through unfiltered.
        If Char.IsControl(e.KeyChar) Then
            Return
        End If

        If Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "/"c Then
            Return
        End If

        e.Handled = True
    End Sub

    Private Sub DateTimePicker11_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker11.ValueChanged
        UpdateFromPicker()
        RaiseEvent ValueChanged(DateCultureHelper.FormatDisplay(DateTimePicker11.Value))
    End Sub

    Private Sub DateTimePicker11_MouseCaptureChanged(sender As Object, e As EventArgs) Handles DateTimePicker11.MouseCaptureChanged
        Dim typedDate As DateTime
        ' A typed date reaches the picker only if it parses, differs by day, and lies within
        ' MinDate..MaxDate, because DateTimePicker rejects out-of-range values with an exception.
        If TryParseDate(MaskedTextBox1.Text, typedDate) AndAlso typedDate.Date <> DateTimePicker11.Value.Date _
            AndAlso typedDate >= DateTimePicker11.MinDate AndAlso typedDate <= DateTimePicker11.MaxDate Then
            ' This assignment also fires DateTimePicker11_ValueChanged, so ValueChanged is raised
            ' before MouseCaptureChanged.
            DateTimePicker11.Value = typedDate
        End If
        ' The text is overwritten either way, so unparsable or out-of-range typing is replaced by
        ' the picker's date.
        UpdateFromPicker()
        RaiseEvent MouseCaptureChanged(DateCultureHelper.FormatDisplay(DateTimePicker11.Value))
    End Sub

    Private Sub UpdateFromPicker()
        ' Setting the text also raises this control's TextChanged through
        ' MaskedTextBox1_TextChanged.
        MaskedTextBox1.Text = DateCultureHelper.FormatDisplay(DateTimePicker11.Value)
    End Sub

    Private Sub MaskedTextBox1_Enter(sender As Object, e As EventArgs) Handles MaskedTextBox1.Enter
        Try
            Dim parsedDate As DateTime
            If TryParseDate(MaskedTextBox1.Text, parsedDate) Then
                ' Unparsable text is left as typed, and the empty Catch lets focus proceed
                ' whatever happens.
                MaskedTextBox1.Text = DateCultureHelper.FormatInput(parsedDate)
            End If
        Catch
        End Try
    End Sub

    Private Sub MaskedTextBox1_Leave(sender As Object, e As EventArgs) Handles MaskedTextBox1.Leave
        NormalizeOrClear()
    End Sub

    Private Sub MaskedTextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles MaskedTextBox1.KeyDown
        If e.KeyCode <> Keys.Enter Then
            Return
        End If

        Try
            ' On a valid date focus moves on by a sent Tab, while invalid text is cleared and
            ' focus stays.
            If NormalizeOrClear() Then
                My.Computer.Keyboard.SendKeys("{Tab}")
            End If
        Catch ex As Exception
            Code.MsgBox("MaskedBoX.KeyDown failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True after rewriting a parsable text in display format, otherwise empties the box
    ''' and returns False; Leave and Enter both rely on it.
    ''' </summary>
    Private Function NormalizeOrClear() As Boolean
        Dim parsedDate As DateTime
        If TryParseDate(MaskedTextBox1.Text, parsedDate) Then
            MaskedTextBox1.Text = DateCultureHelper.FormatDisplay(parsedDate)
            Return True
        End If

        MaskedTextBox1.Text = String.Empty
        Return False
    End Function

    Private Sub MaskedTextBox1_KeyUp(sender As Object, e As KeyEventArgs) Handles MaskedTextBox1.KeyUp
        RaiseEvent KeyUp()
    End Sub

    Private Sub MaskedTextBox1_TextChanged(sender As Object, e As EventArgs) Handles MaskedTextBox1.TextChanged
        RaiseEvent TextChanged()
    End Sub

    Private Function TryParseDate(input As String, ByRef result As DateTime) As Boolean
        Return DateCultureHelper.TryParseUserDate(input, result)
    End Function

End Class
