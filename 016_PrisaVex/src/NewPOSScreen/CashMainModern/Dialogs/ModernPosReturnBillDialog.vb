' A modal dialog that asks for an original sales bill number for a full return, built on
' ModernPosDialogBase with its OK button relabelled "Return All". A bold bill-number box sits in a
' field shell above an amber warning panel, with a status line at the bottom. Pressing Enter in
' the box clicks the OK button. The click handler keeps the dialog open and shows a message while
' the trimmed number is blank. Callers read BillNo once the dialog has closed.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Dialogs
    Public Class ModernPosReturnBillDialog
        Inherits ModernPosDialogBase

        Private ReadOnly billBox As TextBox
        Private ReadOnly statusLabel As Label

        Public Sub New()
            MyBase.New("Return Bill")
            MinimumSize = New Size(560, 360)
            Size = New Size(640, 420)
            BtnOk.Text = "Return All"
            BtnOk.AccessibleName = "Return all eligible lines"
            BtnCancel.Text = "Cancel"

            Dim content As New TableLayoutPanel()
            content.Dock = DockStyle.Fill
            content.ColumnCount = 1
            ' The rows are the prompt (42), the input field (66), the warning (70), a filler that
            ' takes all remaining height, and the status line (32).
            content.RowCount = 5
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 66))
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 70))
            content.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            content.RowStyles.Add(New RowStyle(SizeType.Absolute, 32))
            content.Padding = Padding.Empty
            content.Margin = Padding.Empty
            content.BackColor = Color.Transparent

            Dim prompt As New Label()
            prompt.Dock = DockStyle.Fill
            prompt.Text = "Enter the original sales bill number"
            prompt.Font = New System.Drawing.Font("Segoe UI", 11.0F, FontStyle.Bold)
            prompt.ForeColor = Color.FromArgb(15, 23, 42)
            prompt.TextAlign = ContentAlignment.MiddleLeft

            Dim fieldShell = CreateFieldShell()
            fieldShell.Margin = New Padding(0, 0, 0, 12)
            fieldShell.Padding = New Padding(14, 10, 14, 10)

            billBox = New TextBox()
            billBox.BorderStyle = BorderStyle.None
            billBox.Dock = DockStyle.Fill
            billBox.Font = New System.Drawing.Font("Segoe UI", 16.0F, FontStyle.Bold)
            billBox.BackColor = Color.FromArgb(248, 250, 252)
            billBox.ForeColor = Color.FromArgb(15, 23, 42)
            billBox.AccessibleName = "Original bill number"
            fieldShell.Controls.Add(billBox)

            Dim warningPanel = CreateWarningPanel()
            warningPanel.Margin = New Padding(0, 0, 0, 12)
            warningPanel.Padding = New Padding(14, 10, 14, 10)

            Dim warningLabel As New Label()
            warningLabel.Dock = DockStyle.Fill
            warningLabel.Text = "This will create a credit-note draft from all eligible source sale lines. Already-returned rows and point-system paid bills are blocked."
            warningLabel.Font = New System.Drawing.Font("Segoe UI", 9.5F, FontStyle.Regular)
            warningLabel.ForeColor = Color.FromArgb(120, 53, 15)
            warningLabel.TextAlign = ContentAlignment.MiddleLeft
            warningLabel.AutoEllipsis = True
            warningPanel.Controls.Add(warningLabel)

            ' The filler absorbs any extra height as the dialog grows, which keeps the status
            ' label pinned to the bottom.
            Dim filler As New Panel()
            filler.Dock = DockStyle.Fill
            filler.BackColor = Color.Transparent

            statusLabel = New Label()
            statusLabel.Dock = DockStyle.Fill
            statusLabel.Font = New System.Drawing.Font("Segoe UI", 9.0F, FontStyle.Regular)
            statusLabel.ForeColor = Color.FromArgb(100, 116, 139)
            statusLabel.TextAlign = ContentAlignment.MiddleLeft
            statusLabel.Text = "Press Enter to find and stage the return."

            content.Controls.Add(prompt, 0, 0)
            content.Controls.Add(fieldShell, 0, 1)
            content.Controls.Add(warningPanel, 0, 2)
            content.Controls.Add(filler, 0, 3)
            content.Controls.Add(statusLabel, 0, 4)

            BodyPanel.Controls.Add(content)

            ' Routing Enter through BtnOk.PerformClick means the keyboard and the mouse follow the
            ' same validation path in BtnOkClick.
            AddHandler billBox.KeyDown, AddressOf BillBoxKeyDown
            AddHandler BtnOk.Click, AddressOf BtnOkClick
        End Sub

        ''' <summary>
        ''' The If operator turns a Nothing text into an empty string before trimming, so callers
        ''' always get a trimmed, non-null value.
        ''' </summary>
        Public ReadOnly Property BillNo As String
            Get
                Return If(billBox.Text, "").Trim()
            End Get
        End Property

        ''' <summary>
        ''' Focus is set in OnShown rather than in the constructor because a control can only take
        ''' focus once the form is visible. SelectAll lets a retyped number replace the old one.
        ''' </summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            billBox.Focus()
            billBox.SelectAll()
        End Sub

        Private Sub BillBoxKeyDown(sender As Object, e As KeyEventArgs)
            If e Is Nothing Then Return
            If e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the Enter keystroke from going on as a key press after
                ' the click has been triggered.
                e.SuppressKeyPress = True
                BtnOk.PerformClick()
            End If
        End Sub

        ''' <summary>
        ''' A non-blank number leaves the dialog result as it is. A blank one sets DialogResult to
        ''' None, which cancels any close that the OK button started, and returns focus to the box.
        ''' </summary>
        Private Sub BtnOkClick(sender As Object, e As EventArgs)
            If Not String.IsNullOrWhiteSpace(BillNo) Then Return
            statusLabel.Text = "Enter a source bill number first."
            DialogResult = DialogResult.None
            billBox.Focus()
        End Sub

        ''' <summary>
        ''' A filled, rounded panel with a pale amber fill and a darker amber border, used to hold
        ''' the warning text.
        ''' </summary>
        Private Shared Function CreateWarningPanel() As ModernRoundedPanel
            Dim panel As New ModernRoundedPanel()
            panel.Dock = DockStyle.Fill
            panel.FillColor = Color.FromArgb(255, 251, 235)
            panel.BorderColor = Color.FromArgb(253, 230, 138)
            panel.CornerRadius = 8
            Return panel
        End Function
    End Class
End Namespace
