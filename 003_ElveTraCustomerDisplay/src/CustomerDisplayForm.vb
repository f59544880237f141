''' <summary>
''' A Windows Forms window for a second monitor that shows a title, two text lines and a footer.
''' ApplySettings sets its colours, fonts, texts and direction, and MoveToConfiguredScreen places it
''' on a monitor. SetLines updates the text at runtime. The form creates its own fonts, disposes
''' each one when it is replaced or when the form closes, and refuses user closes until CloseDisplay
''' is called.
''' </summary>
Public Class CustomerDisplayForm
	Private _settings As CustomerDisplaySettings
	''' <summary>
	''' Set only by CloseDisplay. It lets OnFormClosing accept a user-initiated close.
	''' </summary>
	Private _allowClose As Boolean
	''' <summary>
	''' Font fields owned by this form, created in ApplySettings and disposed in ReplaceOwnedFont or
	''' OnFormClosed.
	''' </summary>
	Private _titleFont As Font
	Private _line1Font As Font
	Private _line2Font As Font
	Private _footerFont As Font

	Public Sub New()
		InitializeComponent()
		ShowInTaskbar = False
	End Sub

	Public Sub ApplySettings(settings As CustomerDisplaySettings)
		If settings Is Nothing Then
			Throw New ArgumentNullException(NameOf(settings))
		End If

		' Runs before any nested SecondScreen or Labels member is read below.
		settings.EnsureDefaults()
		_settings = settings

		' A blank or unparseable colour string falls back to near-black for the background and
		' white for the text.
		BackColor = SafeColor(settings.SecondScreen.BackColorHtml, Color.FromArgb(17, 17, 17))
		ForeColor = SafeColor(settings.SecondScreen.ForeColorHtml, Color.White)
		TopMost = settings.SecondScreen.TopMost
		tableRoot.BackColor = BackColor

		lblTitle.ForeColor = SafeColor(settings.SecondScreen.AccentColorHtml, Color.MediumSeaGreen)
		lblLine1.ForeColor = ForeColor
		lblLine2.ForeColor = ForeColor
		' The footer uses the foreground colour at alpha 180 of 255, so it appears dimmer than the
		' main lines.
		lblFooter.ForeColor = Color.FromArgb(180, ForeColor)

		' Each call creates new fonts, and ReplaceOwnedFont disposes the previous ones, so
		' repeated ApplySettings calls do not pile up fonts.
		ReplaceOwnedFont(lblTitle, _titleFont, New Font(settings.SecondScreen.FontName, settings.SecondScreen.TitleFontSize, FontStyle.Bold, GraphicsUnit.Point))
		ReplaceOwnedFont(lblLine1, _line1Font, New Font(settings.SecondScreen.FontName, settings.SecondScreen.LineFontSize, FontStyle.Bold, GraphicsUnit.Point))
		ReplaceOwnedFont(lblLine2, _line2Font, New Font(settings.SecondScreen.FontName, settings.SecondScreen.LineFontSize, FontStyle.Regular, GraphicsUnit.Point))
		ReplaceOwnedFont(lblFooter, _footerFont, New Font(settings.SecondScreen.FontName, settings.SecondScreen.FooterFontSize, FontStyle.Regular, GraphicsUnit.Point))

		lblTitle.Text = settings.Labels.IdleLine1
		lblFooter.Text = settings.SecondScreen.FooterText
		ApplyDirection(settings.GetDirection())
	End Sub

	Public Sub MoveToConfiguredScreen(settings As CustomerDisplaySettings)
		Dim screens = System.Windows.Forms.Screen.AllScreens
		If screens Is Nothing OrElse screens.Length = 0 Then
			Return
		End If

		Dim targetScreen As Screen = Nothing
		' A case-insensitive device-name match is preferred. The index is used only when no name
		' is set or no screen matches.
		If Not String.IsNullOrWhiteSpace(settings.SecondScreen.ScreenDeviceName) Then
			targetScreen = screens.FirstOrDefault(Function(item) String.Equals(item.DeviceName, settings.SecondScreen.ScreenDeviceName, StringComparison.OrdinalIgnoreCase))
		End If

		If targetScreen Is Nothing Then
			Dim index = settings.SecondScreen.ScreenIndex
			' An out-of-range index falls back to the last screen. For example, index 3 with two
			' screens uses screens(1).
			If index < 0 OrElse index >= screens.Length Then
				index = screens.Length - 1
			End If
			targetScreen = screens(index)
		End If

		' A manual start position makes Windows use the Bounds or Location set below when the form
		' is shown.
		StartPosition = FormStartPosition.Manual
		If settings.SecondScreen.FullScreen Then
			FormBorderStyle = FormBorderStyle.None
			' The window state is Normal, not Maximized, so the borderless form takes exactly the
			' screen's full bounds, taskbar area included.
			WindowState = FormWindowState.Normal
			Bounds = targetScreen.Bounds
		Else
			FormBorderStyle = FormBorderStyle.Sizable
			WindowState = FormWindowState.Normal
			' In windowed mode the form has a fixed 900x520 size, offset 40 pixels from the
			' working area's top-left corner.
			Size = New Size(900, 520)
			Location = New Point(targetScreen.WorkingArea.Left + 40, targetScreen.WorkingArea.Top + 40)
		End If
	End Sub

	Public Sub SetLines(lines As IEnumerable(Of String))
		' A Nothing sequence is treated as empty. ToArray lets the values be indexed below.
		Dim values = If(lines, Enumerable.Empty(Of String)()).ToArray()
		lblLine1.Text = If(values.Length > 0, values(0).Trim(), "")
		lblLine2.Text = If(values.Length > 1, values(1).Trim(), "")

		' Values at indices 2 to 5 are added to the second label on new lines, and anything after
		' that is dropped. With 8 values, label 2 shows values 1 to 5. With one value, the loop
		' runs 2 To 0 and does nothing.
		For index = 2 To Math.Min(values.Length - 1, 5)
			lblLine2.Text &= Environment.NewLine & values(index).Trim()
		Next
	End Sub

	Public Sub CloseDisplay()
		_allowClose = True
		Close()
	End Sub

	Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
		' Only user-initiated closes are cancelled. Closes for other reasons, such as Windows
		' shutdown, still go through.
		If Not _allowClose AndAlso e.CloseReason = CloseReason.UserClosing Then
			e.Cancel = True
			Return
		End If

		MyBase.OnFormClosing(e)
	End Sub

	Private Sub ApplyDirection(direction As DisplayTextDirection)
		' Right-to-left text is right-aligned. The form and every label get the same direction.
		Dim alignment = If(direction = DisplayTextDirection.RightToLeft, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
		Dim fontDirection = If(direction = DisplayTextDirection.RightToLeft, RightToLeft.Yes, RightToLeft.No)

		RightToLeft = fontDirection
		lblTitle.RightToLeft = fontDirection
		lblLine1.RightToLeft = fontDirection
		lblLine2.RightToLeft = fontDirection
		lblFooter.RightToLeft = fontDirection

		lblTitle.TextAlign = alignment
		lblLine1.TextAlign = alignment
		lblLine2.TextAlign = alignment
		lblFooter.TextAlign = alignment
	End Sub

	Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
		MyBase.OnFormClosed(e)
		DisposeOwnedFont(_titleFont)
		DisposeOwnedFont(_line1Font)
		DisposeOwnedFont(_line2Font)
		DisposeOwnedFont(_footerFont)
	End Sub

	Private Shared Sub ReplaceOwnedFont(control As Control, ByRef ownedFont As Font, newFont As Font)
		Dim oldFont = ownedFont
		' The control gets the new font before the old one is disposed, so the control never holds
		' a disposed font.
		ownedFont = newFont
		control.Font = newFont
		If oldFont IsNot Nothing Then
			oldFont.Dispose()
		End If
	End Sub

	Private Shared Sub DisposeOwnedFont(ByRef font As Font)
		If font IsNot Nothing Then
			font.Dispose()
			' The font is passed ByRef, so the field is cleared and a second call does nothing.
			font = Nothing
		End If
	End Sub

	Private Shared Function SafeColor(html As String, fallback As Color) As Color
		Try
			If String.IsNullOrWhiteSpace(html) Then Return fallback
			' Any exception from FromHtml, such as a malformed string, returns the fallback
			' instead.
			Return ColorTranslator.FromHtml(html)
		Catch
			Return fallback
		End Try
	End Function

End Class
