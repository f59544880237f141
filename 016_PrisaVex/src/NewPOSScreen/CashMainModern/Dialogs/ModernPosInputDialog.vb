' A numeric entry dialog for the POS screen that takes input from a touch keypad or the keyboard.
' The constructor stacks a prompt, a text field, a 4×4 keypad and a hint into BodyPanel from the
' base class. Each keypad button stores an action string in its Tag. One click handler reads that
' string and calls a helper that edits inputBox's text around its current selection, then moves
' the caret past the edit. Callers read InputText or DecimalValue, which both work from the
' trimmed text of the box.
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Dialogs
    Public Class ModernPosInputDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' The value's only store: every keypad helper reads and writes this box's Text,
        ''' SelectionStart and SelectionLength rather than keeping a separate buffer.
        ''' </summary>
        Private ReadOnly inputBox As TextBox

        Public Sub New()
            ' Uses a generic title and prompt with an empty starting value.
            Me.New("POS Input", "Enter value", "")
        End Sub

        Public Sub New(title As String, prompt As String, defaultValue As String)
            MyBase.New(title)
            MinimumSize = New Size(520, 560)
            Size = New Size(560, 620)

            Dim layout As New TableLayoutPanel With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 4,
                .Margin = Padding.Empty,
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }
            ' The prompt, field and hint rows have fixed heights, and the keypad row takes
            ' whatever height is left. Resizing the dialog therefore only grows or shrinks the
            ' keypad.
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 38))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 64))
            layout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            layout.RowStyles.Add(New RowStyle(SizeType.Absolute, 28))

            Dim promptLabel As New Label With {
                .Dock = DockStyle.Fill,
                .Text = prompt,
                .Font = New Font("Segoe UI", 11.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(17, 24, 39),
                .TextAlign = ContentAlignment.MiddleLeft
            }

            ' A Nothing default becomes an empty string, so Text is never null here. The prompt
            ' doubles as the box's accessible name.
            inputBox = New TextBox With {
                .Text = If(defaultValue, ""),
                .AccessibleName = prompt
            }
            StyleBorderlessTextBox(inputBox, True)

            Dim hintLabel As New Label With {
                .Dock = DockStyle.Fill,
                .Text = "Tap numbers, Back, or Clear. Enter confirms; Esc cancels.",
                .Font = New Font("Segoe UI", 9.0F, FontStyle.Regular),
                .ForeColor = Color.FromArgb(100, 116, 139),
                .TextAlign = ContentAlignment.MiddleLeft,
                .Padding = New Padding(2, 0, 0, 0)
            }

            ' The text box goes inside the shell from CreateFieldShell rather than straight into
            ' the layout grid.
            Dim shell = CreateFieldShell()
            shell.Controls.Add(inputBox)

            layout.Controls.Add(promptLabel, 0, 0)
            layout.Controls.Add(shell, 0, 1)
            layout.Controls.Add(CreateNumericKeypad(), 0, 2)
            layout.Controls.Add(hintLabel, 0, 3)
            BodyPanel.Controls.Add(layout)
        End Sub

        ''' <summary>
        ''' Trimming here also feeds DecimalValue, so surrounding spaces never affect parsing.
        ''' </summary>
        Public ReadOnly Property InputText As String
            Get
                Return inputBox.Text.Trim()
            End Get
        End Property

        Public ReadOnly Property DecimalValue As Decimal
            Get
                Dim value As Decimal = 0D
                ' The current culture is tried first and the invariant culture only if that fails,
                ' both without group separators. Group separators in the current culture are
                ' accepted only after that. When all fail, TryParse leaves value at 0, so empty or
                ' unparseable input reads the same as a typed "0".
                Dim noGroups = NumberStyles.Any And Not NumberStyles.AllowThousands
                If Decimal.TryParse(InputText, noGroups, CultureInfo.CurrentCulture, value) Then
                    Return value
                End If
                ' Example with a culture whose decimal separator is "," and group separator is
                ' ".": "1.5" fails the first parse, because "." would be a group separator there,
                ' and the invariant parse returns 1.5.
                If Decimal.TryParse(InputText, noGroups, CultureInfo.InvariantCulture, value) Then
                    Return value
                End If
                ' Example in the same culture: "1.234,5" fails both group-free parses, because ","
                ' is the invariant group separator, and only this attempt returns 1234.5.
                Decimal.TryParse(InputText, NumberStyles.Any, CultureInfo.CurrentCulture, value)
                Return value
            End Get
        End Property

        ''' <summary>
        ''' Focusing and selecting all the text means the first typed key or keypad digit replaces
        ''' the default value, since InsertKeypadText overwrites the selection.
        ''' </summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            inputBox.Focus()
            inputBox.SelectAll()
        End Sub

        Private Function CreateNumericKeypad() As TableLayoutPanel
            Dim keypad As New TableLayoutPanel With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 4,
                .RowCount = 4,
                .Margin = New Padding(0, 12, 0, 8),
                .Padding = Padding.Empty,
                .BackColor = Color.Transparent
            }

            ' Four equal 25% columns and rows give every keypad cell the same size.
            For i As Integer = 0 To 3
                keypad.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
                keypad.RowStyles.Add(New RowStyle(SizeType.Percent, 25))
            Next

            AddKeypadButton(keypad, "7", "7", 0, 0)
            AddKeypadButton(keypad, "8", "8", 1, 0)
            AddKeypadButton(keypad, "9", "9", 2, 0)
            AddKeypadButton(keypad, "Back", "back", 3, 0, True)

            AddKeypadButton(keypad, "4", "4", 0, 1)
            AddKeypadButton(keypad, "5", "5", 1, 1)
            AddKeypadButton(keypad, "6", "6", 2, 1)
            AddKeypadButton(keypad, "Clear", "clear", 3, 1, True)

            AddKeypadButton(keypad, "1", "1", 0, 2)
            AddKeypadButton(keypad, "2", "2", 1, 2)
            AddKeypadButton(keypad, "3", "3", 2, 2)
            AddKeypadButton(keypad, ".", "decimal", 3, 2)

            AddKeypadButton(keypad, "0", "0", 0, 3)
            ' The "0" button just added at (0,3) is found again and stretched over two columns,
            ' which is why "00" starts in column 2.
            keypad.SetColumnSpan(keypad.GetControlFromPosition(0, 3), 2)
            AddKeypadButton(keypad, "00", "00", 2, 3)
            AddKeypadButton(keypad, "-", "minus", 3, 3)

            Return keypad
        End Function

        ''' <summary>
        ''' text is the caption shown on the button and action is the string the click handler
        ''' dispatches on. utility only changes the colours and the accessible name.
        ''' </summary>
        Private Sub AddKeypadButton(keypad As TableLayoutPanel, text As String, action As String, column As Integer, row As Integer, Optional utility As Boolean = False)
            If keypad Is Nothing Then
                Return
            End If

            ' Captions longer than two characters ("Back", "Clear") get a 10pt font so they fit.
            ' Digits, "00", "." and "-" get 15pt.
            Dim button As New ModernTouchButton With {
                .Text = text,
                .Tag = action,
                .Dock = DockStyle.Fill,
                .Margin = New Padding(5),
                .MinimumSize = New Size(54, 52),
                .Height = 56,
                .Font = New Font("Segoe UI", If(text.Length > 2, 10.0F, 15.0F), FontStyle.Bold)
            }
            button.AccessibleName = If(utility, text & " input", "Number " & text)
            button.AccessibleDescription = "Adds or edits the current POS input value"

            If utility Then
                button.BackColor = Color.FromArgb(235, 243, 255)
                button.ForeColor = Color.FromArgb(15, 23, 42)
                button.BorderColor = Color.FromArgb(191, 219, 254)
            Else
                button.BackColor = Color.White
                button.ForeColor = Color.FromArgb(15, 23, 42)
                button.BorderColor = Color.FromArgb(203, 213, 225)
            End If

            ' Every button shares one handler, which tells them apart by Tag alone.
            AddHandler button.Click, AddressOf KeypadButtonClick
            keypad.Controls.Add(button, column, row)
        End Sub

        Private Sub KeypadButtonClick(sender As Object, e As EventArgs)
            Dim button = TryCast(sender, Button)
            If button Is Nothing Then
                Return
            End If

            ' Digits and "00" match no Case, so they fall through and their action string is
            ' inserted literally.
            Dim action = Convert.ToString(button.Tag)
            Select Case action
                Case "back"
                    BackspaceInput()
                Case "clear"
                    inputBox.Clear()
                Case "decimal"
                    ' The "." key inserts the current culture's decimal separator, which may be
                    ' "," rather than the caption's dot.
                    InsertKeypadText(CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                Case "minus"
                    ToggleMinusSign()
                Case Else
                    InsertKeypadText(action)
            End Select
            ' Focus goes back to the box after each tap so the caret stays visible and physical
            ' keys keep working.
            inputBox.Focus()
        End Sub

        Private Sub InsertKeypadText(value As String)
            If String.IsNullOrEmpty(value) Then
                Return
            End If

            ' The selection is clamped to the text so the Substring calls below stay in range.
            Dim selectionStart = Math.Max(0, inputBox.SelectionStart)
            Dim selectionLength = Math.Max(0, inputBox.SelectionLength)
            Dim text = If(inputBox.Text, "")
            If selectionStart > text.Length Then
                selectionStart = text.Length
            End If
            If selectionStart + selectionLength > text.Length Then
                selectionLength = text.Length - selectionStart
            End If

            Dim prefix = text.Substring(0, selectionStart)
            Dim suffix = text.Substring(selectionStart + selectionLength)
            Dim decimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' A second separator is refused when the text outside the selection already holds the
            ' culture separator, "." or ",". Example: "12.5" with no selection ignores the tap,
            ' but with all of it selected prefix & suffix is empty and the separator replaces it.
            If String.Equals(value, decimalSeparator, StringComparison.Ordinal) AndAlso
               ((prefix & suffix).IndexOf(decimalSeparator, StringComparison.Ordinal) >= 0 OrElse
                (prefix & suffix).IndexOf(".", StringComparison.Ordinal) >= 0 OrElse
                (prefix & suffix).IndexOf(",", StringComparison.Ordinal) >= 0) Then
                Return
            End If

            inputBox.Text = prefix & value & suffix
            ' Puts the caret just after the inserted text with nothing selected, so consecutive
            ' taps append in order.
            inputBox.SelectionStart = prefix.Length + value.Length
            inputBox.SelectionLength = 0
        End Sub

        Private Sub BackspaceInput()
            Dim text = If(inputBox.Text, "")
            If text.Length = 0 Then
                Return
            End If

            Dim selectionStart = Math.Max(0, inputBox.SelectionStart)
            Dim selectionLength = Math.Max(0, inputBox.SelectionLength)
            If selectionStart > text.Length Then
                selectionStart = text.Length
            End If
            If selectionStart + selectionLength > text.Length Then
                selectionLength = text.Length - selectionStart
            End If

            ' A selection is deleted as a block and the caret stays at its start. With no
            ' selection the character before the caret goes. A caret at position 0 with no
            ' selection changes nothing.
            If selectionLength > 0 Then
                inputBox.Text = text.Remove(selectionStart, selectionLength)
                inputBox.SelectionStart = selectionStart
            ElseIf selectionStart > 0 Then
                inputBox.Text = text.Remove(selectionStart - 1, 1)
                inputBox.SelectionStart = selectionStart - 1
            End If
            inputBox.SelectionLength = 0
        End Sub

        Private Sub ToggleMinusSign()
            Dim text = If(inputBox.Text, "")
            Dim selectionStart = Math.Max(0, inputBox.SelectionStart)
            ' Only a leading "-" counts as the sign. The caret shifts by one so it stays beside
            ' the same digit: "-12" with the caret at 3 becomes "12" with the caret at 2, and Max
            ' keeps a caret at 0 from going negative.
            If text.StartsWith("-", StringComparison.Ordinal) Then
                inputBox.Text = text.Substring(1)
                inputBox.SelectionStart = Math.Max(0, selectionStart - 1)
            Else
                inputBox.Text = "-" & text
                inputBox.SelectionStart = selectionStart + 1
            End If
            inputBox.SelectionLength = 0
        End Sub

    End Class
End Namespace
