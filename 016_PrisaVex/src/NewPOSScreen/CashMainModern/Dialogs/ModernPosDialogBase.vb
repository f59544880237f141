' Builds the shared shell for the modern POS dialogs: a three-row layout with a title header, a
' white rounded body that callers fill through BodyPanel, and a right-aligned strip holding OK and
' Cancel. The two buttons carry dialog results and are registered as the form's accept and cancel
' buttons, so the keyboard ends the dialog the same way clicks do. Shared helpers give derived
' dialogs matching rounded field shells and borderless text boxes whose colours blend into those
' shells.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Dialogs
    Public Class ModernPosDialogBase

        ''' <summary>
        ''' The public parameterless constructor supplies a generic title, while derived dialogs
        ''' call the protected overload with their own.
        ''' </summary>
        Public Sub New()
            Me.New("Modern POS Dialog")
        End Sub

        Protected Sub New(title As String)
            Text = title
            StartPosition = FormStartPosition.CenterParent
            AutoScaleMode = AutoScaleMode.Dpi
            ' At the 460×320 minimum, the fixed header and action rows still take only 124 pixels
            ' of height, so the body keeps the rest.
            MinimumSize = New Size(460, 320)
            Size = New Size(560, 380)
            Padding = New Padding(14)
            BackColor = Color.FromArgb(246, 248, 251)
            ' KeyPreview lets the form see key presses before the focused control does.
            KeyPreview = True
            ShowInTaskbar = False

            RootLayout = New TableLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .ColumnCount = 1,
                .RowCount = 3
            }
            ' The header and action rows are fixed at 54 and 70 pixels. The percent row gives the
            ' body whatever height remains, which is the layout's height minus 124 pixels.
            RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 54.0F))
            RootLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
            RootLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 70.0F))
            ' The layout and action strip copy the form colour so the shell reads as one surface.
            RootLayout.BackColor = BackColor

            HeaderLabel = New Label() With {
                .Dock = DockStyle.Fill,
                .Text = title,
                .Font = New Font("Segoe UI", 14.0F, FontStyle.Bold),
                .ForeColor = Color.FromArgb(17, 24, 39),
                .TextAlign = ContentAlignment.MiddleLeft,
                .Padding = New Padding(2, 0, 0, 0)
            }

            ' The body is created as a ModernRoundedPanel. The casts below reach its rounded-panel
            ' properties through the BodyPanel reference.
            BodyPanel = New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .BackColor = Color.Transparent
            }
            DirectCast(BodyPanel, ModernRoundedPanel).FillColor = Color.White
            DirectCast(BodyPanel, ModernRoundedPanel).BorderColor = Color.FromArgb(224, 231, 240)
            DirectCast(BodyPanel, ModernRoundedPanel).CornerRadius = 10
            BodyPanel.Padding = New Padding(18)
            ' The bottom margin separates the body card from the button strip.
            BodyPanel.Margin = New Padding(0, 0, 0, 10)

            ' RightToLeft flow with no wrapping places the first control added at the right edge.
            ActionPanel = New FlowLayoutPanel() With {
                .Dock = DockStyle.Fill,
                .FlowDirection = FlowDirection.RightToLeft,
                .WrapContents = False,
                .BackColor = BackColor,
                .Padding = New Padding(0, 8, 0, 0)
            }

            BtnOk = CreateActionButton("OK", True)
            BtnCancel = CreateActionButton("Cancel", False)
            ' These results are what ShowDialog returns when either button is clicked.
            BtnOk.DialogResult = DialogResult.OK
            BtnCancel.DialogResult = DialogResult.Cancel

            ' Adding OK first puts it rightmost, with Cancel to its left.
            ActionPanel.Controls.Add(BtnOk)
            ActionPanel.Controls.Add(BtnCancel)
            RootLayout.Controls.Add(HeaderLabel, 0, 0)
            RootLayout.Controls.Add(BodyPanel, 0, 1)
            RootLayout.Controls.Add(ActionPanel, 0, 2)
            Controls.Add(RootLayout)

            ' Enter and Escape map to these buttons, giving keyboard users the same two outcomes
            ' as the mouse.
            AcceptButton = BtnOk
            CancelButton = BtnCancel
        End Sub

        ''' <summary>
        ''' Every action button shares the same size, font and 8-pixel corner radius. The primary
        ''' flag only switches colours: a teal fill with white text, versus white with a grey
        ''' border.
        ''' </summary>
        Private Shared Function CreateActionButton(buttonText As String, primary As Boolean) As Button
            Dim actionButton = New ModernTouchButton() With {
                .Text = buttonText,
                .Width = 132,
                .Height = 54,
                .MinimumSize = New Size(112, 54),
                .Margin = New Padding(8, 0, 0, 0),
                .FlatStyle = FlatStyle.Flat,
                .Font = New Font("Segoe UI", 9.5F, FontStyle.Bold),
                .Cursor = Cursors.Hand,
                .UseVisualStyleBackColor = False
            }

            If primary Then
                actionButton.BackColor = Color.FromArgb(15, 118, 110)
                actionButton.ForeColor = Color.White
                ' The border colour is set on both the flat appearance and the touch button's own
                ' BorderColor so the two agree.
                actionButton.FlatAppearance.BorderColor = Color.FromArgb(15, 118, 110)
                actionButton.BorderColor = Color.FromArgb(15, 118, 110)
            Else
                actionButton.BackColor = Color.White
                actionButton.ForeColor = Color.FromArgb(17, 24, 39)
                actionButton.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 225)
                actionButton.BorderColor = Color.FromArgb(203, 213, 225)
            End If
            actionButton.CornerRadius = 8
            ' AccessibleName mirrors the caption so assistive tools announce the button text.
            actionButton.AccessibleName = buttonText
            Return actionButton
        End Function

        ''' <summary>
        ''' Returns a rounded, lightly filled container meant to wrap an input field. Its fill
        ''' matches the background StyleBorderlessTextBox gives a text box.
        ''' </summary>
        Protected Shared Function CreateFieldShell() As ModernRoundedPanel
            Dim fieldShell = New ModernRoundedPanel() With {
                .Dock = DockStyle.Fill,
                .FillColor = Color.FromArgb(248, 250, 252),
                .BorderColor = Color.FromArgb(203, 213, 225),
                .CornerRadius = 8,
                .Padding = New Padding(14, 8, 14, 8),
                .Margin = Padding.Empty
            }
            Return fieldShell
        End Function

        Protected Shared Sub StyleBorderlessTextBox(box As TextBox, Optional centered As Boolean = True)
            ' A Nothing box is ignored instead of raising an error.
            If box Is Nothing Then Return
            box.BorderStyle = BorderStyle.None
            ' Uses the same fill as CreateFieldShell, so a box docked inside a shell shows no
            ' visible edge.
            box.BackColor = Color.FromArgb(248, 250, 252)
            box.ForeColor = Color.FromArgb(15, 23, 42)
            box.Font = New Font("Segoe UI", 18.0F, FontStyle.Bold)
            ' Text is centred by default, and passing False aligns it left instead.
            box.TextAlign = If(centered, HorizontalAlignment.Center, HorizontalAlignment.Left)
            box.Margin = New Padding(0, 10, 0, 0)
            box.Dock = DockStyle.Fill
        End Sub
    End Class
End Namespace
