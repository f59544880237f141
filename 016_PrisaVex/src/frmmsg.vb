' Modal message dialog that shows a title, an icon drawn at run time, and a message either in a
' centred label or in a read-only, non-wrapping text box, with up to four result buttons plus a
' copy button. Callers set the message with SetMessageText, the icon and accent with
' ConfigureIcon, and the button captions; a button with blank text hides itself, and the visible
' buttons decide what Enter and Escape do. On Load the form is styled and made fully transparent.
' On Shown it picks the text direction, sizes itself to the measured message, lays out the message
' panel, focuses the default button and fades in. Every accent-tinted colour is derived from
' alertAccentColor, which ConfigureIcon sets before it re-runs the panel and button styling.
Imports System.Text

Public Class frmmsg
    ''' <summary>
    ''' Only used by the copy button: its ToString text is appended to the copied text when the
    ''' dialog is not in detail mode.
    ''' </summary>
    Public Property ex As Exception

    Private ReadOnly Shared DefaultAccentColor As Color = Color.FromArgb(37, 99, 235)
    Private ReadOnly Shared NeutralBackColor As Color = Color.White
    Private ReadOnly Shared NeutralBorderColor As Color = Color.FromArgb(203, 213, 225)
    Private ReadOnly Shared NeutralHoverColor As Color = Color.FromArgb(248, 250, 252)
    Private ReadOnly Shared TextColor As Color = Color.FromArgb(15, 23, 42)
    Private ReadOnly Shared MutedTextColor As Color = Color.FromArgb(71, 85, 105)

    ''' <summary>
    ''' Starts as the default accent and is replaced by ConfigureIcon. It feeds the icon, the
    ''' primary button colours and the tint of the message panel.
    ''' </summary>
    Private alertAccentColor As Color = DefaultAccentColor
    ''' <summary>
    ''' Recomputed by ApplyMessagePanelStyle and read by Panel3_Paint, so a change of accent also
    ''' changes the panel border after the next repaint.
    ''' </summary>
    Private messagePanelBorderColor As Color = NeutralBorderColor
    ''' <summary>
    ''' Created lazily by EnsureDetailTextBox the first time detail mode is requested; stays Nothing
    ''' until then.
    ''' </summary>
    Private detailTextBox As TextBox
    Private detailedMessageMode As Boolean
    Private fadeTimer As Timer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the clipboard text as the title, a blank line, then the visible message. The
    ''' exception text is added only outside detail mode. Any error while copying is caught here, so
    ''' the dialog stays open.
    ''' </summary>
    Private Sub btn_copy_message_Click(sender As Object, e As EventArgs) Handles btn_copy_message.Click
        Try
            Dim copyBuilder As New StringBuilder()

            If Not String.IsNullOrWhiteSpace(lblTitle.Text) Then
                copyBuilder.AppendLine(lblTitle.Text)
                copyBuilder.AppendLine()
            End If

            Dim visibleText = GetVisibleMessageText()
            If Not String.IsNullOrEmpty(visibleText) Then copyBuilder.AppendLine(visibleText)

            If ex IsNot Nothing AndAlso Not detailedMessageMode Then
                copyBuilder.AppendLine()
                copyBuilder.AppendLine(ex.ToString())
            End If

            ' A dialog with no title, message or exception still copies the placeholder text
            ' rather than an empty string.
            Dim textToCopy = If(copyBuilder.Length > 0, copyBuilder.ToString(), "No message.")

            ' Clipboard calls must run on the form's STA UI thread, so a call from another thread
            ' is marshalled through Invoke.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() SafeSetClipboard(textToCopy))
            Else
                SafeSetClipboard(textToCopy)
            End If
        Catch copyError As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Detail mode hides the label and shows the monospaced text box; normal mode does the reverse.
    ''' Text set after Shown is not used to resize the dialog, because AdjustDialogSizeToMessage
    ''' runs only from the Shown handler.
    ''' </summary>
    Public Sub SetMessageText(message As String, Optional detailMode As Boolean = False)
        detailedMessageMode = detailMode

        If detailMode Then
            EnsureDetailTextBox()
            messageText.Visible = False
            detailTextBox.Text = If(message, String.Empty)
            detailTextBox.Visible = True
            detailTextBox.BringToFront()
        Else
            If detailTextBox IsNot Nothing Then
                detailTextBox.Visible = False
            End If

            messageText.Visible = True
            messageText.Dock = DockStyle.Fill
            messageText.AutoSize = False
            ' Regular style is a starting point only; UpdateMessageTextLayout switches to Bold for
            ' short, single-line messages.
            messageText.Font = New Font("Segoe UI", 10.75!, FontStyle.Regular)
            messageText.TextAlign = ContentAlignment.MiddleCenter
            messageText.Text = If(message, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Idempotent. The box is docked to fill Panel3 and takes Panel3's back colour as it is at the
    ''' moment of creation.
    ''' </summary>
    Private Sub EnsureDetailTextBox()
        If detailTextBox IsNot Nothing Then Return

        detailTextBox = New TextBox()
        detailTextBox.BorderStyle = BorderStyle.None
        detailTextBox.BackColor = Panel3.BackColor
        detailTextBox.ForeColor = TextColor
        detailTextBox.Dock = DockStyle.Fill
        detailTextBox.Font = New Font("Consolas", 9.0!, FontStyle.Regular)
        detailTextBox.Multiline = True
        detailTextBox.ReadOnly = True
        detailTextBox.ScrollBars = ScrollBars.Both
        detailTextBox.WordWrap = False
        detailTextBox.TabStop = True
        detailTextBox.Visible = False

        Panel3.Controls.Add(detailTextBox)
    End Sub

    ''' <summary>
    ''' Detail mode reads the text box only if it exists; otherwise the label's text is returned, so
    ''' callers always get the text the user currently sees.
    ''' </summary>
    Private Function GetVisibleMessageText() As String
        If detailedMessageMode AndAlso detailTextBox IsNot Nothing Then
            Return detailTextBox.Text
        End If

        Return messageText.Text
    End Function

    ''' <summary>
    ''' Makes up to five attempts. After each failure it waits 50 ms and retries, and it leaves the
    ''' loop at the first success. If all five fail, the loop simply ends and nothing is raised.
    ''' </summary>
    Private Sub SafeSetClipboard(text As String)
        For count = 1 To 5
            Try
                Clipboard.SetText(text)
            Catch
                Threading.Thread.Sleep(50)
                Continue For
            End Try

            Exit For
        Next
    End Sub

    ''' <summary>
    ''' Sets the accent colour, the icon glyph and the accessibility names, then restyles the panel
    ''' and buttons so the new accent shows at once.
    ''' </summary>
    Public Sub ConfigureIcon(iconStyle As MsgBoxStyle)
        Dim iconText = "!"
        Dim iconAccessibleName = "Warning"

        ' Cases match the whole value. A style combined with button flags, such as Critical Or
        ' YesNo, equals none of the cases and falls to the warning branch.
        Select Case iconStyle
            Case MsgBoxStyle.Critical
                alertAccentColor = Color.FromArgb(220, 38, 38)
                iconText = "x"
                iconAccessibleName = "Error"
            Case MsgBoxStyle.Information
                alertAccentColor = DefaultAccentColor
                iconText = "i"
                iconAccessibleName = "Information"
            Case MsgBoxStyle.Question
                alertAccentColor = Color.FromArgb(124, 58, 237)
                iconText = "?"
                iconAccessibleName = "Question"
            ' This value is treated as a success style, drawn with a check mark.
            Case CType(536870912, MsgBoxStyle)
                alertAccentColor = Color.FromArgb(22, 163, 74)
                iconText = "check"
                iconAccessibleName = "Success"
            Case Else
                alertAccentColor = Color.FromArgb(217, 119, 6)
                iconText = "!"
                iconAccessibleName = "Warning"
        End Select

        ' A new bitmap is created on every call and assigned over the previous image.
        alertPic.Image = CreateSweetAlertIcon(alertAccentColor, iconText)
        alertPic.AccessibleName = iconAccessibleName
        alertPic.AccessibleDescription = iconAccessibleName & " message icon"
        ApplyMessagePanelStyle()
        ApplyButtonStyles()
    End Sub

    ''' <summary>
    ''' Draws on a 96 x 96 transparent ARGB bitmap. A faint filled disc (alpha 28) and a ring (alpha
    ''' 180, 4 px wide) are drawn first, then the glyph in the full accent colour.
    ''' </summary>
    Private Function CreateSweetAlertIcon(accent As Color, glyph As String) As Bitmap
        Const iconSize = 96
        Dim icon As New Bitmap(iconSize, iconSize, Imaging.PixelFormat.Format32bppArgb)

        Using g As Graphics = Graphics.FromImage(icon)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.Clear(Color.Transparent)

            ' Inset by 7 on each side gives an 82 px circle, which leaves room for the 4 px pen so
            ' the ring is not clipped.
            Dim ringRect As New Rectangle(7, 7, iconSize - 14, iconSize - 14)
            Using faintBrush As New SolidBrush(Color.FromArgb(28, accent))
                g.FillEllipse(faintBrush, ringRect)
            End Using

            Using ringPen As New Pen(Color.FromArgb(180, accent), 4)
                g.DrawEllipse(ringPen, ringRect)
            End Using

            Using accentBrush As New SolidBrush(accent)
                ' "check", "x" and "i" are drawn as shapes. Any other string, such as "!" or "?",
                ' is rendered as centred text.
                Select Case glyph
                    Case "check"
                        Using checkPen As New Pen(accent, 8)
                            checkPen.StartCap = Drawing2D.LineCap.Round
                            checkPen.EndCap = Drawing2D.LineCap.Round
                            checkPen.LineJoin = Drawing2D.LineJoin.Round
                            g.DrawLines(checkPen, New Point() {New Point(29, 50), New Point(43, 65), New Point(69, 34)})
                        End Using
                    Case "x"
                        Using crossPen As New Pen(accent, 7)
                            crossPen.StartCap = Drawing2D.LineCap.Round
                            crossPen.EndCap = Drawing2D.LineCap.Round
                            g.DrawLine(crossPen, 35, 35, 61, 61)
                            g.DrawLine(crossPen, 61, 35, 35, 61)
                        End Using
                    Case "i"
                        g.FillEllipse(accentBrush, 43, 25, 10, 10)

                        Using stemPath As New Drawing2D.GraphicsPath()
                            stemPath.AddRectangle(New Rectangle(43, 41, 10, 30))
                            g.FillPath(accentBrush, stemPath)
                        End Using
                    Case Else
                        Using glyphFont As New Font("Segoe UI", 42, FontStyle.Bold, GraphicsUnit.Pixel)
                            Dim textFormat As New StringFormat()
                            textFormat.Alignment = StringAlignment.Center
                            textFormat.LineAlignment = StringAlignment.Center
                            ' The layout rectangle starts 3 px down, which lowers the glyph
                            ' slightly inside the ring.
                            g.DrawString(glyph, glyphFont, accentBrush, New RectangleF(0, 3, iconSize, iconSize), textFormat)
                        End Using
                End Select
            End Using
        End Using

        Return icon
    End Function

    ''' <summary>
    ''' One handler for all four result buttons. A button becomes visible only when its caption is
    ''' not blank, and then widths and the Enter/Escape targets are recomputed.
    ''' </summary>
    Private Sub btn_ok_TextChanged(sender As Object, e As EventArgs) Handles btn_ok.TextChanged, btn_no.TextChanged,
        btn_cancel.TextChanged, btn_yes.TextChanged
        Dim changedButton = CType(sender, Button)
        changedButton.Visible = Not String.IsNullOrWhiteSpace(changedButton.Text)
        ApplyButtonStyles()
        UpdateKeyboardButtons()
    End Sub

    ''' <summary>
    ''' Enter prefers OK over Yes, and Escape prefers Cancel over No, matching
    ''' UpdateKeyboardButtons. Assigning DialogResult closes a modal form; when no matching button
    ''' is visible, the key is ignored.
    ''' </summary>
    Private Sub frmmsg_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If btn_ok.Visible Then
                    DialogResult = btn_ok.DialogResult
                ElseIf btn_yes.Visible Then
                    DialogResult = btn_yes.DialogResult
                Else
                    Exit Sub
                End If
            Case Keys.Escape
                If btn_cancel.Visible Then
                    DialogResult = btn_cancel.DialogResult
                ElseIf btn_no.Visible Then
                    DialogResult = btn_no.DialogResult
                Else
                    Exit Sub
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opacity is set to 0 here so the form is invisible until BeginFadeIn raises it after Shown.
    ''' </summary>
    Private Sub frmmsg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplyMessageBoxStyle()
        Opacity = 0
    End Sub

    ''' <summary>
    ''' Order matters. Direction must be set before sizing and layout, because the layout reads the
    ''' label's RightToLeft. Styles and the AcceptButton must be set before FocusDefaultButton reads
    ''' AcceptButton.
    ''' </summary>
    Private Sub frmmsg_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ApplyMessageDirection()
        ApplyButtonStyles()
        UpdateKeyboardButtons()
        AdjustDialogSizeToMessage()
        UpdateMessageTextLayout()
        FocusDefaultButton()
        BeginFadeIn()
    End Sub

    ''' <summary>
    ''' Stops and releases the fade timer so no Tick runs against a closed form.
    ''' </summary>
    Private Sub frmmsg_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If fadeTimer IsNot Nothing Then
            fadeTimer.Stop()
            RemoveHandler fadeTimer.Tick, AddressOf FadeTimer_Tick
            fadeTimer.Dispose()
            fadeTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Any size change of the panel re-decides between scrolling and filled layout, and repaints
    ''' the border.
    ''' </summary>
    Private Sub Panel3_Resize(sender As Object, e As EventArgs) Handles Panel3.Resize
        UpdateMessageTextLayout()
        Panel3.Invalidate()
    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint
        ' Subtracting 1 keeps the 1 px border inside the client area. A zero-sized panel, such as
        ' one on a minimised form, is skipped.
        Dim borderRect = New Rectangle(0, 0, Panel3.ClientSize.Width - 1, Panel3.ClientSize.Height - 1)
        If borderRect.Width <= 0 OrElse borderRect.Height <= 0 Then Return

        Using borderPen As New Pen(messagePanelBorderColor)
            e.Graphics.DrawRectangle(borderPen, borderRect)
        End Using
    End Sub

    ''' <summary>
    ''' Applied once at Load. AccessibleName is taken from the title at that moment, so a title
    ''' changed later is not reflected there.
    ''' </summary>
    Private Sub ApplyMessageBoxStyle()
        Font = New Font("Segoe UI", 9.0!, FontStyle.Regular)
        BackColor = Color.White
        AccessibleRole = AccessibleRole.Dialog
        AccessibleName = If(String.IsNullOrWhiteSpace(lblTitle.Text), "Message dialog", lblTitle.Text)

        Panel1.BackColor = Color.White
        Panel2.BackColor = Color.White
        TableLayoutPanel1.BackColor = Color.White
        IconLayoutPanel.BackColor = Color.White
        lblTitle.Font = New Font("Segoe UI", 14.0!, FontStyle.Bold)
        lblTitle.ForeColor = TextColor
        ' UseMnemonic False makes "&" display literally instead of underlining the next character.
        lblTitle.UseMnemonic = False
        lblTitle.TextAlign = ContentAlignment.MiddleLeft
        messageText.Font = New Font("Segoe UI", 10.75!, FontStyle.Regular)
        messageText.ForeColor = TextColor
        messageText.UseMnemonic = False
        messageText.AccessibleName = "Message"
        messageText.AccessibleDescription = "Dialog message details"
        lblTime.Font = New Font("Segoe UI", 8.5!, FontStyle.Regular)
        lblTime.ForeColor = MutedTextColor
        lblTime.Visible = False
        ' Three columns: a fixed 170 px column for the copy button, a filler, and an auto-sized
        ' column for the button flow panel, which pushes the result buttons to the right edge.
        ActionLayoutPanel.ColumnStyles.Clear()
        ActionLayoutPanel.ColumnCount = 3
        ActionLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
        ActionLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ActionLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        IconLayoutPanel.ColumnStyles.Clear()
        IconLayoutPanel.ColumnCount = 2
        IconLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 74))
        IconLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ' RightToLeft flow places the flow panel's first child at the right edge; the panel grows
        ' and shrinks with its buttons and never wraps.
        FlowLayoutPanel1.FlowDirection = FlowDirection.RightToLeft
        FlowLayoutPanel1.AutoSize = True
        FlowLayoutPanel1.AutoSizeMode = AutoSizeMode.GrowAndShrink
        FlowLayoutPanel1.Dock = DockStyle.None
        FlowLayoutPanel1.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        FlowLayoutPanel1.WrapContents = False
        FlowLayoutPanel1.Margin = Padding.Empty
        CopyButtonPanel.Dock = DockStyle.Fill
        CopyButtonPanel.WrapContents = False
        btn_copy_message.AccessibleName = "Copy message"
        btn_copy_message.AccessibleDescription = "Copies the message and exception details without closing this dialog."

        ApplyMessagePanelStyle()
        ApplyButtonStyles()
        UpdateKeyboardButtons()
    End Sub

    ''' <summary>
    ''' Tints the panel 8% and its border 36% toward the accent. With the default accent
    ''' (37,99,235), the background mixes to (238,243,253).
    ''' </summary>
    Private Sub ApplyMessagePanelStyle()
        Dim messageBackColor As Color = MixColor(Color.White, alertAccentColor, 0.08)
        messagePanelBorderColor = MixColor(Color.White, alertAccentColor, 0.36)

        Panel3.BackColor = messageBackColor
        messageText.BackColor = messageBackColor
        Panel3.Invalidate()
    End Sub

    Private Sub ApplyButtonStyles()
        StyleButton(btn_copy_message, False)
        StyleButton(btn_ok, True)
        StyleButton(btn_yes, True)
        StyleButton(btn_no, False)
        StyleButton(btn_cancel, False)
    End Sub

    ''' <summary>
    ''' Width is the measured caption plus 34 px, clamped between a minimum (140 for the copy
    ''' button, 104 for the others) and 190. For example, a caption 50 px wide gives 84, which is
    ''' raised to 104; one 180 px wide gives 214, which is capped at 190.
    ''' </summary>
    Private Sub StyleButton(btn As Button, primary As Boolean)
        btn.FlatStyle = FlatStyle.Flat
        btn.UseVisualStyleBackColor = False
        btn.Cursor = Cursors.Hand
        btn.Font = New Font("Segoe UI", 9.0!, FontStyle.Bold)
        Dim minimumWidth = If(btn Is btn_copy_message, 140, 104)
        Dim preferredWidth = TextRenderer.MeasureText(If(btn.Text, String.Empty), btn.Font).Width + 34
        btn.MinimumSize = New Size(minimumWidth, 38)
        btn.Size = New Size(Math.Min(190, Math.Max(minimumWidth, preferredWidth)), 38)
        btn.Margin = If(btn Is btn_copy_message, New Padding(0, 4, 0, 4), New Padding(8, 4, 0, 4))

        ' Primary buttons fill with the accent colour. Hover and pressed states darken it by 24
        ' and 44: the default accent becomes (13,75,211) and (0,55,191).
        If primary Then
            btn.BackColor = alertAccentColor
            btn.ForeColor = Color.White
            btn.FlatAppearance.BorderColor = alertAccentColor
            btn.FlatAppearance.MouseOverBackColor = Darken(alertAccentColor, 24)
            btn.FlatAppearance.MouseDownBackColor = Darken(alertAccentColor, 44)
        Else
            btn.BackColor = NeutralBackColor
            btn.ForeColor = TextColor
            btn.FlatAppearance.BorderColor = NeutralBorderColor
            btn.FlatAppearance.MouseOverBackColor = NeutralHoverColor
            btn.FlatAppearance.MouseDownBackColor = Color.FromArgb(226, 232, 240)
        End If

        btn.FlatAppearance.BorderSize = 1
    End Sub

    ''' <summary>
    ''' Subtracts the amount from each channel, clamped at 0. Alpha is not carried over, so the
    ''' result is always opaque.
    ''' </summary>
    Private Function Darken(color As Color, amount As Integer) As Color
        Return Color.FromArgb(Math.Max(0, color.R - amount), Math.Max(0, color.G - amount), Math.Max(0, color.B - amount))
    End Function

    ''' <summary>
    ''' Linear blend per channel, with the ratio clamped to 0..1. CInt rounds to nearest, e.g.
    ''' 237.56 becomes 238.
    ''' </summary>
    Private Function MixColor(baseColor As Color, overlayColor As Color, overlayRatio As Double) As Color
        Dim ratio = Math.Max(0R, Math.Min(1R, overlayRatio))
        Dim inverseRatio = 1R - ratio
        Return Color.FromArgb(CInt((baseColor.R * inverseRatio) + (overlayColor.R * ratio)), CInt((baseColor.G * inverseRatio) + (overlayColor.G * ratio)), CInt((baseColor.B * inverseRatio) + (overlayColor.B * ratio)))
    End Function

    ''' <summary>
    ''' Maps form-level Enter and Escape to the first visible button in priority order, or clears
    ''' the mapping when none is visible.
    ''' </summary>
    Private Sub UpdateKeyboardButtons()
        If btn_ok.Visible Then
            AcceptButton = btn_ok
        ElseIf btn_yes.Visible Then
            AcceptButton = btn_yes
        Else
            AcceptButton = Nothing
        End If

        If btn_cancel.Visible Then
            CancelButton = btn_cancel
        ElseIf btn_no.Visible Then
            CancelButton = btn_no
        Else
            CancelButton = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Falls back to the copy button when no accept button is visible and enabled.
    ''' </summary>
    Private Sub FocusDefaultButton()
        Dim defaultButton = TryCast(AcceptButton, Control)

        If defaultButton IsNot Nothing AndAlso defaultButton.Visible AndAlso defaultButton.Enabled Then
            defaultButton.Focus()
        ElseIf btn_copy_message.Visible AndAlso btn_copy_message.Enabled Then
            btn_copy_message.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Replaces any running timer, so repeated calls never stack Tick handlers.
    ''' </summary>
    Private Sub BeginFadeIn()
        If fadeTimer IsNot Nothing Then
            fadeTimer.Stop()
            RemoveHandler fadeTimer.Tick, AddressOf FadeTimer_Tick
            fadeTimer.Dispose()
        End If

        fadeTimer = New Timer()
        fadeTimer.Interval = 15
        AddHandler fadeTimer.Tick, AddressOf FadeTimer_Tick
        fadeTimer.Start()
    End Sub

    ''' <summary>
    ''' Each tick adds 0.18, giving 0.18, 0.36, 0.54, 0.72, 0.90 and then 1.0. The timer stops after
    ''' six ticks, about 90 ms at the 15 ms interval.
    ''' </summary>
    Private Sub FadeTimer_Tick(sender As Object, e As EventArgs)
        Opacity = Math.Min(1.0R, Opacity + 0.18R)
        If Opacity >= 1.0R AndAlso fadeTimer IsNot Nothing Then fadeTimer.Stop()
    End Sub

    ''' <summary>
    ''' Uses the visible message, or the title when the message is blank, to decide direction. Only
    ''' the title's alignment is flipped here; the label's alignment is set in
    ''' UpdateMessageTextLayout.
    ''' </summary>
    Private Sub ApplyMessageDirection()
        Dim visibleMessage = GetVisibleMessageText()
        Dim directionText = If(Not String.IsNullOrWhiteSpace(visibleMessage), visibleMessage, lblTitle.Text)
        Dim isRtl = IsRtlDominantText(directionText)

        If isRtl Then
            messageText.RightToLeft = RightToLeft.Yes
            lblTitle.RightToLeft = RightToLeft.Yes
            lblTitle.TextAlign = ContentAlignment.MiddleRight
        Else
            messageText.RightToLeft = RightToLeft.No
            lblTitle.RightToLeft = RightToLeft.No
            lblTitle.TextAlign = ContentAlignment.MiddleLeft
        End If

        UpdateMessageTextLayout()
    End Sub

    ''' <summary>
    ''' A message counts as "detail" when it contains a line break or is longer than 150 characters.
    ''' Null or empty input is never detail.
    ''' </summary>
    Private Function UsesDetailLayout(message As String) As Boolean
        If String.IsNullOrEmpty(message) Then Return False

        Return message.IndexOf(Environment.NewLine, StringComparison.Ordinal) >= 0 OrElse message.Length > 150
    End Function

    ''' <summary>
    ''' Decides by the first decisive character. A character in the listed code-point ranges returns
    ''' True, and an ASCII letter returns False. Digits, spaces and punctuation are skipped, so "42:
    ''' Hello" returns False when it reaches "H".
    ''' </summary>
    Private Function IsRtlDominantText(text As String) As Boolean
        If String.IsNullOrEmpty(text) Then Return False

        For Each c In text
            Dim charCode As Integer = Convert.ToInt32(c)
            If (charCode >= 1424 AndAlso charCode <= 2303) OrElse
               (charCode >= 64336 AndAlso charCode <= 65023) OrElse
               (charCode >= 65136 AndAlso charCode <= 65279) Then
                Return True
            End If

            If (charCode >= Asc("A"c) AndAlso charCode <= Asc("Z"c)) OrElse
               (charCode >= Asc("a"c) AndAlso charCode <= Asc("z"c)) Then
                Return False
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Sizes the client area to the measured text within bounds taken from the screen's working
    ''' area, then centres on the owner or on the screen.
    ''' </summary>
    Private Sub AdjustDialogSizeToMessage()
        Dim workingArea = Screen.FromControl(Me).WorkingArea
        Dim minimumWidth = 520
        Dim messageValue = If(GetVisibleMessageText(), String.Empty)
        Dim useDetailLayout = UsesDetailLayout(messageValue)
        Dim minimumHeight = If(useDetailLayout, 326, 286)
        ' On a 1920 px-wide working area, the maximum width is min(760, 1840) = 760 and the text
        ' width limit is min(620, 668) = 620.
        Dim maximumWidth = Math.Max(minimumWidth, Math.Min(760, workingArea.Width - 80))
        Dim maximumHeight = Math.Max(minimumHeight, Math.Min(620, workingArea.Height - 80))
        Dim maximumTextWidth = Math.Max(340, Math.Min(620, maximumWidth - 92))
        Dim textFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak
        Dim measuredMessageSize = TextRenderer.MeasureText(messageValue, messageText.Font, New Size(maximumTextWidth, Integer.MaxValue), textFlags)
        Dim measuredTitleSize = TextRenderer.MeasureText(If(lblTitle.Text, String.Empty), lblTitle.Font, New Size(maximumTextWidth, Integer.MaxValue), textFlags)
        Dim measuredTextWidth = Math.Max(measuredMessageSize.Width, measuredTitleSize.Width)
        Dim preferredWidth = Math.Max(minimumWidth, Math.Min(maximumWidth, measuredTextWidth + 100))
        Dim chromeHeight = If(useDetailLayout, 196, 168)
        ' Example: a short message 60 px tall gives 60 + 168 = 228, which is raised to the 286
        ' minimum. A width of 400 + 100 = 500 is raised to 520.
        Dim preferredHeight = Math.Max(minimumHeight, Math.Min(maximumHeight, measuredMessageSize.Height + chromeHeight))

        ' Rows are configured before ClientSize is set, so the compact or full padding is in place
        ' when the resize triggers layout.
        ConfigureResponsiveRows(preferredHeight, useDetailLayout)
        MinimumSize = New Size(520, If(useDetailLayout, 314, 280))
        ClientSize = New Size(preferredWidth, preferredHeight)

        If Owner IsNot Nothing Then
            CenterToParent()
        Else
            CenterToScreen()
        End If
    End Sub

    Private Sub ConfigureResponsiveRows(clientHeight As Integer, useDetailLayout As Boolean)
        ' Compact layout applies only to short messages that fit in 304 px or less; the 286 px
        ' example above is compact.
        Dim useCompactLayout = clientHeight <= 304 AndAlso Not useDetailLayout

        Panel1.Padding = If(useCompactLayout, New Padding(30, 14, 30, 8), New Padding(30, 18, 30, 10))
        Panel2.Height = 74
        Panel2.Padding = New Padding(30, 10, 30, 18)
        TableLayoutPanel1.RowStyles(0).Height = If(useCompactLayout, 58, 66)
        IconLayoutPanel.Padding = If(useCompactLayout, New Padding(0, 0, 0, 0), New Padding(0, 2, 0, 0))
        IconLayoutPanel.ColumnStyles(0).Width = If(useCompactLayout, 66, 74)
        alertPic.Size = If(useCompactLayout, New Size(50, 50), New Size(56, 56))
        Panel3.Margin = New Padding(0, If(useCompactLayout, 8, 10), 0, 0)
        Panel3.Padding = If(useDetailLayout, New Padding(22, 14, 22, 14), New Padding(22, 12, 22, 12))
        Panel3.MinimumSize = New Size(0, If(useDetailLayout, 118, 78))
        ApplyMessagePanelStyle()
    End Sub

    ''' <summary>
    ''' Guarded against Nothing because Panel3's Resize can fire while the designer is still
    ''' building the controls.
    ''' </summary>
    Private Sub UpdateMessageTextLayout()
        If messageText Is Nothing OrElse Panel3 Is Nothing Then Return

        Dim availableWidth = Math.Max(120, Panel3.ClientSize.Width - Panel3.Padding.Horizontal)
        Dim availableHeight = Math.Max(40, Panel3.ClientSize.Height - Panel3.Padding.Vertical)
        Dim messageValue = If(messageText.Text, String.Empty)
        Dim useDetailLayout = UsesDetailLayout(messageValue)
        ' Short messages are bold; long or multi-line ones are regular. The font is recreated only
        ' when the style or the 10.75 size differs, so repeated resizes do not allocate fonts.
        Dim requiredFontStyle = If(useDetailLayout, FontStyle.Regular, FontStyle.Bold)

        If messageText.Font.Style <> requiredFontStyle OrElse Math.Abs(messageText.Font.Size - 10.75F) > 0.01 Then
            messageText.Font = New Font("Segoe UI", 10.75!, requiredFontStyle)
        End If

        Dim textFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak
        Dim measuredSize = TextRenderer.MeasureText(messageValue, messageText.Font, New Size(availableWidth, Integer.MaxValue), textFlags)
        Dim usesRtlAlignment = messageText.RightToLeft = RightToLeft.Yes

        ' When the wrapped text is taller than the panel, the label is undocked and auto-sized to
        ' a fixed width at the padding origin. Panel3's AutoScroll can then scroll it vertically.
        If measuredSize.Height > availableHeight Then
            Panel3.AutoScroll = True
            messageText.Dock = DockStyle.None
            messageText.AutoSize = True
            messageText.MaximumSize = New Size(availableWidth, 0)
            messageText.MinimumSize = New Size(availableWidth, 0)
            messageText.Location = New Point(Panel3.Padding.Left, Panel3.Padding.Top)
            messageText.TextAlign = If(usesRtlAlignment, ContentAlignment.TopRight, ContentAlignment.TopLeft)
        Else
            ' Otherwise the label fills the panel. Detail text is top-aligned on the reading side,
            ' and a short message is centred.
            Panel3.AutoScroll = False
            messageText.AutoSize = False
            messageText.MaximumSize = Size.Empty
            messageText.MinimumSize = Size.Empty
            messageText.Dock = DockStyle.Fill

            If useDetailLayout Then
                messageText.TextAlign = If(usesRtlAlignment, ContentAlignment.TopRight, ContentAlignment.TopLeft)
            Else
                messageText.TextAlign = ContentAlignment.MiddleCenter
            End If
        End If
    End Sub

End Class
