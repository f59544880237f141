' Date-entry control that pairs a masked text box with a date picker, keeping both on the same day
' and returning the value as a nullable date or formatted text. Every path that reads typed text
' goes through TryParseReportDate, which accepts several day-first layouts, month abbreviations
' and bare digit runs. Entering the box switches the text to DateCultureHelper.FormatInput.
' Leaving it or pressing Enter rewrites it in GlobalDatedFromat and moves the picker to match.
' Changing the picker writes its value back into the box. Every handler catches its own exceptions
' and reports them through Code.MsgBox instead of throwing.
Imports System.Globalization

Public Class MaskBox_Rep

    Private ReadOnly ReportCulture As CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Day comes before month in every pattern except the ISO year-first one, so "03/04/2024"
    ''' parses as 3 April; the MMM patterns need the month names of ReportCulture.
    ''' </summary>
    Private ReadOnly AcceptedFormats As String() = {"dd/MM/yyyy", "d/M/yyyy", "dd-MM-yyyy", "d-M-yyyy", "dd/MMM/yyyy", "d/MMM/yyyy", "dd-MMM-yyyy", "d-MMM-yyyy", "yyyy-MM-dd"}

    ''' <summary>
    ''' Returns only the date part, or Nothing when the box is blank or cannot be parsed. The ?.
    ''' lets a missing text box give Nothing instead of an error.
    ''' </summary>
    Public Function GetDateValue() As Date?
        Try
            Dim parsedDate As Date
            If TryParseReportDate(MaskedTextBox1?.Text, parsedDate) Then
                Return parsedDate.Date
            End If

            Return Nothing
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.GetDateValue failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Function validInput1() As Boolean
        Try
            Dim parsedDate As Date
            Return TryParseReportDate(MaskedTextBox1.Text, parsedDate)
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.validInput1 failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when resultDate holds a real date. On every False result resultDate is
    ''' Date.MinValue, or whatever a failed TryParseExact left in it.
    ''' </summary>
    Private Function TryParseReportDate(inputText As String, ByRef resultDate As Date) As Boolean
        Try
            resultDate = Date.MinValue
            If String.IsNullOrWhiteSpace(inputText) Then
                Return False
            End If

            inputText = inputText.Trim()
            ' Hyphens become slashes so a hyphenated form not in AcceptedFormats can still match a
            ' slash pattern; "12-Mar-2024" also matches the hyphen patterns directly.
            Dim normalizedText As String = inputText.Replace("-", "/")

            If Date.TryParseExact(inputText, AcceptedFormats, ReportCulture, DateTimeStyles.None, resultDate) OrElse
               Date.TryParseExact(normalizedText, AcceptedFormats, ReportCulture, DateTimeStyles.None, resultDate) Then
                Return True
            End If

            ' Digit-only fallback, reached only when no pattern matched: "120324" becomes
            ' "12/03/24" and parses as 12 March, with the century chosen by the culture's
            ' two-digit-year rule.
            If normalizedText.Length = 6 AndAlso IsNumeric(normalizedText) Then
                normalizedText = normalizedText.Substring(0, 2) & "/" & normalizedText.Substring(2, 2) & "/" & normalizedText.Substring(4, 2)
                Return Date.TryParseExact(normalizedText, "dd/MM/yy", ReportCulture, DateTimeStyles.None, resultDate)
            End If

            ' "12032024" becomes "12/03/2024". IsNumeric alone does not prove a valid date;
            ' TryParseExact makes the final decision.
            If normalizedText.Length = 8 AndAlso IsNumeric(normalizedText) Then
                normalizedText = normalizedText.Substring(0, 2) & "/" & normalizedText.Substring(2, 2) & "/" & normalizedText.Substring(4, 4)
                Return Date.TryParseExact(normalizedText, "dd/MM/yyyy", ReportCulture, DateTimeStyles.None, resultDate)
            End If

            Return False
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.TryParseReportDate failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub FormatTextBoxDate()
        Try
            Dim parsedDate As Date
            If TryParseReportDate(MaskedTextBox1.Text, parsedDate) Then
                DateTimePicker11.Value = parsedDate.Date
                ' Setting the picker may raise ValueChanged, which writes the same formatted text,
                ' so both writes give the same result.
                MaskedTextBox1.Text = parsedDate.ToString(GlobalDatedFromat, ReportCulture)
            End If
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.FormatTextBoxDate failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MaskedTextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MaskedTextBox1.KeyPress
        Try
            ' Letters are allowed so month abbreviations can be typed. Any other character,
            ' including control keys other than Backspace (code 8), is swallowed.
            Dim valid As String = "0123456789/-ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
            If Asc(e.KeyChar) = 8 Then
                e.Handled = False
            ElseIf InStr(valid, e.KeyChar) = 0 Then
                e.Handled = True
            End If
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.MaskedTextBox1_KeyPress failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DateTimePicker11_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker11.ValueChanged
        Try
            MaskedTextBox1.Text = DateTimePicker11.Value.ToString(GlobalDatedFromat, ReportCulture)
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.DateTimePicker11_ValueChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the ValueChanged sync when the picker's mouse capture ends, so the box also
    ''' refreshes after the drop-down closes.
    ''' </summary>
    Private Sub DateTimePicker11_MouseCaptureChanged(sender As Object, e As EventArgs) Handles DateTimePicker11.MouseCaptureChanged
        Try
            MaskedTextBox1.Text = DateTimePicker11.Value.ToString(GlobalDatedFromat, ReportCulture)
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.DateTimePicker11_MouseCaptureChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MaskedTextBox1_Enter(sender As Object, e As EventArgs) Handles MaskedTextBox1.Enter
        Try
            Dim parsedDate As Date
            If TryParseReportDate(MaskedTextBox1.Text, parsedDate) Then
                ' On focus the parsed date is shown in the editing layout from DateCultureHelper;
                ' unparseable text is left as typed.
                MaskedTextBox1.Text = DateCultureHelper.FormatInput(parsedDate)
            End If
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.MaskedTextBox1_Enter failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MaskedTextBox1_Leave(sender As Object, e As EventArgs) Handles MaskedTextBox1.Leave
        Try
            FormatTextBoxDate()
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.MaskedTextBox1_Leave failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MaskedTextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles MaskedTextBox1.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    ' Valid text is reformatted, and a Tab keystroke moves focus on, which also
                    ' raises Leave. Invalid text is wiped so the box never keeps an unparseable
                    ' value after Enter.
                    If validInput1() Then
                        FormatTextBoxDate()
                        My.Computer.Keyboard.SendKeys("{Tab}")
                    Else
                        MaskedTextBox1.Text = String.Empty
                    End If
            End Select
        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.MaskedTextBox1_KeyDown failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MaskBox_Rep_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception
            Code.MsgBox("MaskBox_Rep.MaskBox_Rep_Load failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Get and Set both use InvariantCulture, while the picker handlers use ReportCulture; both use
    ''' the GlobalDatedFromat pattern.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Try
                Dim parsedDate As Date? = Me.GetDateValue()
                If parsedDate.HasValue Then
                    ' The text is rebuilt from the parsed date, not copied from the box, so
                    ' unparseable input reads as String.Empty.
                    Return parsedDate.Value.ToString(GlobalDatedFromat, CultureInfo.InvariantCulture)
                End If

                Return String.Empty
            Catch ex As Exception
                Code.MsgBox("MaskBox_Rep.Text Get failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return String.Empty
            End Try
        End Get
        Set(ByVal value As String)
            Try
                Dim parsedDate As Date
                If TryParseReportDate(value, parsedDate) Then
                    ' Moving the picker can raise ValueChanged and write ReportCulture text; the
                    ' next line then overwrites it with the invariant form, so that one is kept.
                    DateTimePicker11.Value = parsedDate.Date
                    MaskedTextBox1.Text = parsedDate.ToString(GlobalDatedFromat, CultureInfo.InvariantCulture)
                Else
                    ' A value that cannot be parsed clears the box but leaves the picker on its
                    ' previous date.
                    MaskedTextBox1.Text = String.Empty
                End If
            Catch ex As Exception
                Code.MsgBox("MaskBox_Rep.Text Set failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Set
    End Property

End Class
