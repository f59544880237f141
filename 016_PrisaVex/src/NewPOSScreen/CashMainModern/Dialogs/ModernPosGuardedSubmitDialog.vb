' Shows a guarded confirmation step before a sale bill is posted. It has a red warning panel, a
' summary of net, paid and change amounts fetched through SafeAmount, and a text box for the
' confirmation word. The OK button starts disabled and is re-checked on every text change, so the
' dialog can only be accepted while the box holds that word. OnShown puts the cursor in the box
' once the form is visible.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Dialogs

    Public Class ModernPosGuardedSubmitDialog
        Inherits ModernPosDialogBase

        ''' <summary>
        ''' The word the user must type. It also feeds the instruction label, so prompt and check
        ''' cannot drift apart.
        ''' </summary>
        Private Const RequiredConfirmationText As String = "POST"
        Private ReadOnly confirmBox As TextBox

        Public Sub New(readiness As ModernPosPostingReadiness)
            MyBase.New("UAT Live Posting")
            MinimumSize = New Size(620, 430)
            Size = New Size(680, 470)

            HeaderLabel.Text = "UAT Live Posting"
            BtnOk.Text = "Post Bill"
            ' Disabled until ConfirmBoxTextChanged sees the exact word. An empty or partly typed
            ' box therefore cannot accept the dialog.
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
            ' The warning row is 76 px, the summary 102 px and the instruction 50 px. The
            ' remaining height goes to the confirmation field.
            rootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 76))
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
                .Text = "This will post the bill to the live ERP database. Use only during approved Modern POS UAT.",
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
            ' Each amount is looked up by a field key. A null readiness shows "0.00" in all three
            ' cells instead of throwing.
            AddSummaryCell(summary, "NET", SafeAmount(readiness, "net"), 0)
            AddSummaryCell(summary, "PAID", SafeAmount(readiness, "paid"), 1)
            AddSummaryCell(summary, "CHANGE", SafeAmount(readiness, "change"), 2)

            Dim instructionLabel As New Label() With {
                .Dock = DockStyle.Fill,
                .Text = "Type " & RequiredConfirmationText & " to confirm guarded submit.",
                .Font = New Font("Segoe UI", 10.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(15, 23, 42),
                .TextAlign = ContentAlignment.MiddleLeft
            }

            Dim confirmShell = CreateFieldShell()
            confirmBox = New TextBox()
            ' Typed text appears in capitals like the displayed word. Case does not matter to the
            ' check, which compares case-insensitively.
            confirmBox.CharacterCasing = CharacterCasing.Upper
            StyleBorderlessTextBox(confirmBox, False)
            confirmBox.Font = New Font("Segoe UI", 16.0F, FontStyle.Bold)
            confirmBox.AccessibleName = "Posting confirmation text"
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
            ' Focusing here, after the base OnShown, works because the form is visible by now. In
            ' the constructor the call would have no effect.
            confirmBox.Focus()
        End Sub

        Private Sub ConfirmBoxTextChanged(sender As Object, e As EventArgs)
            ' The text is trimmed, then compared ignoring case. " Post" enables the button; "POS"
            ' or "POSTED" keeps it disabled, and breaking a match disables it again.
            BtnOk.Enabled = String.Equals(confirmBox.Text.Trim(), RequiredConfirmationText, StringComparison.OrdinalIgnoreCase)
        End Sub

        ''' <summary>
        ''' Places the caption in row 0 and the value in row 1 of one column, so the three calls
        ''' fill the three summary columns side by side.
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
        ''' Picks the amount for a field key and formats it with N2 (two decimals plus group
        ''' separators). For example, a PaidAmount of 1500 shows as "1,500.00" under comma grouping.
        ''' With no readiness the amount stays 0 and shows "0.00".
        ''' </summary>
        Private Shared Function SafeAmount(readiness As ModernPosPostingReadiness, fieldName As String) As String
            Dim amount As Decimal = 0D
            If Not readiness Is Nothing Then
                Select Case fieldName
                    Case "paid"
                        amount = readiness.PaidAmount
                    Case "change"
                        amount = readiness.ChangeAmount
                    ' Any key other than "paid" or "change" falls through to NetAmount, which is
                    ' how the "net" call gets its value.
                    Case Else
                        amount = readiness.NetAmount
                End Select
            End If
            Return amount.ToString("N2")
        End Function
    End Class

End Namespace
