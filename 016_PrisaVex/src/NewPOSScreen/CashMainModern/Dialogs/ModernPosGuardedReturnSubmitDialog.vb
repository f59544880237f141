' Shows a guarded confirmation step before a return is posted. It has a red warning panel, a
' three-column summary (source bill, line count, net amount) read from the readiness object, and a
' text box where the user must type the confirmation word. The constructor builds every control
' and leaves the OK button disabled. Each edit to the box then re-runs the check that decides
' whether the button is enabled, so the dialog can only be accepted while the box holds that word.
' OnShown moves focus into the box so typing can start at once.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs

    Public Class ModernPosGuardedReturnSubmitDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' The word the user must type. It also feeds the instruction label, so the prompt and the
        ''' check always agree.
        ''' </summary>
        Private Const RequiredConfirmationText As String = "POST"
        Private ReadOnly confirmBox As TextBox

        Public Sub New(readiness As ModernPosReturnPostingReadiness)
            MyBase.New("UAT Return Posting")
            MinimumSize = New Size(620, 430)
            Size = New Size(700, 470)

            HeaderLabel.Text = "UAT Return Posting"
            BtnOk.Text = "Post Return"
            ' Starts disabled, and only ConfirmBoxTextChanged turns it on, so an untouched or
            ' empty box can never accept the dialog.
            BtnOk.Enabled = False
            BtnOk.BackColor = Color.FromArgb(220, 38, 38)
            BtnOk.ForeColor = Color.White
            DirectCast(BtnOk, ModernTouchButton).BorderColor = Color.FromArgb(220, 38, 38)

            Dim rootLayout As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 4,
                .BackColor = Color.White
            }
            ' The warning gets a fixed 78 px row, the summary 102 px and the instruction 50 px.
            ' The last row takes whatever height remains for the confirmation field.
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 78))
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 102))
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

            Dim warning As New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .FillColor = Color.FromArgb(254, 242, 242),
                .BorderColor = Color.FromArgb(252, 165, 165),
                .CornerRadius = 8,
                .Padding = New Padding(16, 10, 16, 10),
                .Margin = New Padding(0, 0, 0, 12)
            }
            Dim warningLabel As New Label() With {
                .Dock = DockStyle.Fill,
                .Text = "This will post a live credit-note return and create return/payment links. Use only during approved Modern POS UAT.",
                .Font = New Font("Segoe UI", 10.5F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(153, 27, 27),
                .TextAlign = ContentAlignment.MiddleLeft
            }
            warning.Controls.Add(warningLabel)

            Dim summary As New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 3,
                .RowCount = 2,
                .Margin = New Padding(0, 0, 0, 10)
            }
            summary.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 34.0F))
            summary.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.0F))
            summary.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.0F))
            summary.RowStyles.Add(New RowStyle(SizeType.Absolute, 32))
            summary.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            ' A null readiness shows an empty source, "0" lines and "0.00" instead of failing. N0
            ' adds the current culture's group separators, so 1234 lines reads "1,234" under comma
            ' grouping.
            AddSummaryCell(summary, "SOURCE", SafeText(If(readiness Is Nothing, "", readiness.SourceBillNo)), 0)
            AddSummaryCell(summary, "LINES", If(readiness Is Nothing, "0", readiness.ReturnLineCount.ToString("N0")), 1)
            AddSummaryCell(summary, "NET", If(readiness Is Nothing, "0.00", readiness.NetAmount.ToString("N2")), 2)

            Dim instructionLabel As New Label() With {
                .Dock = DockStyle.Fill,
                .Text = "Type " & RequiredConfirmationText & " to confirm guarded return submit.",
                .Font = New Font("Segoe UI", 10.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(15, 23, 42),
                .TextAlign = ContentAlignment.MiddleLeft
            }

            Dim confirmShell = CreateFieldShell()
            confirmBox = New TextBox()
            ' Input is shown in capitals to match the displayed word. The check below ignores case
            ' anyway, so casing never decides the outcome.
            confirmBox.CharacterCasing = CharacterCasing.Upper
            StyleBorderlessTextBox(confirmBox, False)
            confirmBox.Font = New Font("Segoe UI", 16.0F, FontStyle.Bold)
            confirmBox.AccessibleName = "Return posting confirmation text"
            AddHandler confirmBox.TextChanged, AddressOf ConfirmBoxTextChanged
            confirmShell.Controls.Add(confirmBox)

            rootLayout.Controls.Add(warning, 0, 0)
            rootLayout.Controls.Add(summary, 0, 1)
            rootLayout.Controls.Add(instructionLabel, 0, 2)
            rootLayout.Controls.Add(confirmShell, 0, 3)
            BodyPanel.Controls.Add(rootLayout)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            ' Focus is set here rather than in the constructor because a control can only take
            ' focus once the form is visible.
            confirmBox.Focus()
        End Sub

        Private Sub ConfirmBoxTextChanged(sender As Object, e As EventArgs)
            ' The text is trimmed and then compared ignoring case. So " post " becomes "POST" and
            ' enables the button, while "POS" or "POSTS" leaves it disabled. Deleting a character
            ' after a match disables it again.
            BtnOk.Enabled = String.Equals(confirmBox.Text.Trim(), RequiredConfirmationText, StringComparison.OrdinalIgnoreCase)
        End Sub

        ''' <summary>
        ''' Puts a small caption in row 0 and a large value in row 1 of the given column, so each
        ''' call fills one of the three summary columns.
        ''' </summary>
        Private Shared Sub AddSummaryCell(summary As TableLayoutPanel, caption As String, value As String, column As Integer)
            Dim captionLabel As New Label() With {
                .Dock = DockStyle.Fill,
                .Text = caption,
                .Font = New Font("Segoe UI", 9.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(71, 85, 105),
                .TextAlign = ContentAlignment.BottomLeft,
                .Margin = New Padding(0, 0, 12, 0)
            }
            Dim valueLabel As New Label() With {
                .Dock = DockStyle.Fill,
                .Text = value,
                .Font = New Font("Segoe UI", 18.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(15, 23, 42),
                .TextAlign = ContentAlignment.TopLeft,
                .Margin = New Padding(0, 0, 12, 0)
            }
            summary.Controls.Add(captionLabel, column, 0)
            summary.Controls.Add(valueLabel, column, 1)
        End Sub

        ''' <summary>
        ''' Converts any value to trimmed text. Nothing, or a conversion that throws, yields an
        ''' empty string, so a bad source value cannot stop the dialog from building.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing Then Return ""
            Try
                Return Convert.ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function
    End Class

End Namespace
