' Runs the main shell window shown after login. It styles a three-level module menu: a vertical
' rail of main modules, a row of sub-modules, and a wrapping panel of page tiles. Each level is
' filled from the role's rows in Code.dst_pages, selecting the rows whose parent_page_id equals
' the checked button's Tag. Startup loads those rows on a pool thread, builds the menu on the UI
' thread, and then queues the logo load, the item-master cache refresh and delayed alerts. Each
' startup run gets a new generation number and cancellation token, so work left over from a
' replaced run drops its results. A page tile opens its form by name through reflection.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports PrisaVex.DesignSystem
Imports LanriDex.Inventory
Imports System.Drawing.Drawing2D
Imports System.Threading
Public Class frmfirst
    Inherits MyFrmStyle

    ''' <summary>
    ''' Pixel sizes for the three menu levels. The icon sizes are what page icons are drawn at.
    ''' SubMenuButtonWidth and DetailMenuButtonHeight are only minimums, which caption measuring can
    ''' grow.
    ''' </summary>
    Private Const MainMenuButtonHeight As Integer = 46
    Private Const SubMenuButtonWidth As Integer = 154
    Private Const SubMenuButtonHeight As Integer = 40
    Private Const MainMenuIconSize As Integer = 22
    Private Const SubMenuIconSize As Integer = 20
    Private Const DetailMenuIconSize As Integer = 32
    Private Const DetailMenuButtonWidth As Integer = 96
    Private Const DetailMenuButtonHeight As Integer = 118
    Private Const TopToolStripButtonHeight As Integer = 40
    ''' <summary>
    ''' Width of the first column of shellBodyLayout, the module rail.
    ''' ConfigureResponsiveShellLayout picks the compact value when the client area is at most 1100
    ''' pixels wide.
    ''' </summary>
    Private Const CompactShellRailWidth As Integer = 224
    Private Const ComfortableShellRailWidth As Integer = 236

    ''' <summary>
    ''' _layoutEventsAttached keeps AttachLayoutEvents to one subscription. _modernShellApplied
    ''' keeps the one-time parts of ApplyModernShellChrome (toolstrip icons, footer, resize events)
    ''' from running again when the shell is re-initialised after a user change.
    ''' </summary>
    Private _layoutEventsAttached As Boolean = False
    Private _modernShellApplied As Boolean = False
    ''' <summary>
    ''' _startupCancellation is the token source of the run in progress. _startupGeneration rises on
    ''' every cancel and every new run. IsCurrentStartup compares a run's captured generation
    ''' against it, so results from a superseded run are dropped.
    ''' </summary>
    Private _startupCancellation As CancellationTokenSource
    Private _startupGeneration As Integer = 0

    ''' <summary>
    ''' Shared fonts are assigned to every button of a level, so buttons reuse them and none is
    ''' created per button.
    ''' </summary>
    Private Shared ReadOnly MainMenuFont As New Font("Tahoma", 9.5F, FontStyle.Bold, GraphicsUnit.Point)
    Private Shared ReadOnly SubMenuFont As New Font("Tahoma", 9.25F, FontStyle.Bold, GraphicsUnit.Point)
    Private Shared ReadOnly DetailMenuFont As New Font("Tahoma", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
    Private Shared ReadOnly ShellToolStripFont As New Font("Tahoma", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
    Private Shared ReadOnly FooterCaptionFont As New Font("Tahoma", 8.5F, FontStyle.Regular, GraphicsUnit.Point)
    Private Shared ReadOnly FooterValueFont As New Font("Tahoma", 9.0F, FontStyle.Bold, GraphicsUnit.Point)

    ''' <summary>
    ''' Shell palette. ShellPrimary fills the checked menu button and tints unchecked icons.
    ''' ApplyMenuRadioVisualState picks the Hover and Pressed variants according to whether the
    ''' button is checked.
    ''' </summary>
    Private Shared ReadOnly ShellBackground As Color = Color.FromArgb(219, 227, 238)
    Private Shared ReadOnly ShellChrome As Color = Color.FromArgb(237, 242, 247)
    Private Shared ReadOnly ShellSurface As Color = Color.FromArgb(243, 247, 251)
    Private Shared ReadOnly ShellRail As Color = Color.FromArgb(232, 239, 247)
    Private Shared ReadOnly ShellTileSurface As Color = Color.FromArgb(247, 250, 253)
    Private Shared ReadOnly ShellBorder As Color = Color.FromArgb(159, 176, 199)
    Private Shared ReadOnly ShellText As Color = Color.FromArgb(17, 24, 39)
    Private Shared ReadOnly ShellMutedText As Color = Color.FromArgb(100, 116, 139)
    Private Shared ReadOnly ShellPrimary As Color = Color.FromArgb(29, 78, 216)
    Private Shared ReadOnly ShellPrimaryHover As Color = Color.FromArgb(30, 64, 175)
    Private Shared ReadOnly ShellPrimaryPressed As Color = Color.FromArgb(30, 58, 138)
    Private Shared ReadOnly ShellHover As Color = Color.FromArgb(230, 238, 249)
    Private Shared ReadOnly ShellHoverPressed As Color = Color.FromArgb(217, 230, 247)
    Private Shared ReadOnly ShellWorkspace As Color = Color.FromArgb(232, 238, 246)
    Private Shared ReadOnly ShellCardHover As Color = Color.FromArgb(237, 244, 252)
    ''' <summary>
    ''' Win32 FlashWindow. With bInvert True it flips the window's title-bar flash state once. The
    ''' FlashWindow(Form) overload calls it when a reopened form did not take focus.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function FlashWindow(hWnd As IntPtr, bInvert As Boolean) As Boolean
    End Function

    ''' <summary>
    ''' Per-button icon name, and the color the button's current image was drawn in. RefreshMenuIcon
    ''' redraws only when the requested color differs from the stored one. DisposeControlTree
    ''' removes both entries, so removed buttons are not kept alive by these maps.
    ''' </summary>
    Private ReadOnly _menuIconNames As New Dictionary(Of ButtonBase, String)
    Private ReadOnly _menuIconColors As New Dictionary(Of ButtonBase, Color)

    ''' <summary>
    ''' Styles a main-rail button. Its width follows fl_main's client width minus 10, so it fills
    ''' the rail, and MinimumSize keeps it at least 160 wide. ResizeMainMenuButtons repeats the
    ''' width rule on every resize. Caption metadata and the hover/check handlers come last, so they
    ''' see the final font and text.
    ''' </summary>
    Private Sub ConfigureMainMenuButton(btn As RadioButton)
        If btn Is Nothing Then Return

        btn.Font = MainMenuFont
        btn.AutoEllipsis = False
        btn.AutoSize = False
        btn.UseMnemonic = False
        btn.UseVisualStyleBackColor = False
        btn.Margin = New Padding(0, 0, 0, 4)
        btn.Padding = New Padding(8, 0, 8, 0)
        btn.Size = New Size(Math.Max(0, fl_main.ClientSize.Width - 10), MainMenuButtonHeight)
        btn.MinimumSize = New Size(160, MainMenuButtonHeight)
        btn.TextImageRelation = TextImageRelation.ImageBeforeText
        btn.ImageAlign = ContentAlignment.MiddleLeft
        btn.TextAlign = ContentAlignment.MiddleLeft
        btn.FlatAppearance.BorderColor = ShellBorder
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.CheckedBackColor = ShellPrimary
        btn.FlatAppearance.MouseOverBackColor = ShellHover
        btn.FlatAppearance.MouseDownBackColor = ShellHoverPressed
        btn.BackColor = ShellTileSurface
        btn.ForeColor = ShellText
        ApplyFullCaptionMetadata(btn)
        AttachMenuRadioVisualHandlers(btn)
    End Sub

    ''' <summary>
    ''' Sub-module buttons sit in a single row that does not wrap. Each one therefore gets a width
    ''' measured from its caption and icon, never below SubMenuButtonWidth, instead of a fixed
    ''' width.
    ''' </summary>
    Private Sub ConfigureSubMenuButton(btn As RadioButton)
        If btn Is Nothing Then Return

        btn.Font = SubMenuFont
        btn.AutoEllipsis = False
        btn.AutoSize = False
        btn.UseMnemonic = False
        btn.UseVisualStyleBackColor = False
        btn.Margin = New Padding(0, 0, 6, 0)
        btn.Padding = New Padding(8, 0, 8, 0)
        ' Comes after Font and Padding are set above, because CalculateSubMenuButtonWidth reads
        ' both from the button.
        btn.Size = New Size(CalculateSubMenuButtonWidth(btn), SubMenuButtonHeight)
        btn.MinimumSize = New Size(SubMenuButtonWidth, SubMenuButtonHeight)
        btn.TextImageRelation = TextImageRelation.ImageBeforeText
        btn.ImageAlign = ContentAlignment.MiddleLeft
        btn.TextAlign = ContentAlignment.MiddleLeft
        btn.FlatAppearance.BorderColor = ShellBorder
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.CheckedBackColor = ShellPrimary
        btn.FlatAppearance.MouseOverBackColor = ShellHover
        btn.FlatAppearance.MouseDownBackColor = ShellHoverPressed
        btn.BackColor = ShellTileSurface
        btn.ForeColor = ShellText
        ApplyFullCaptionMetadata(btn)
        AttachMenuRadioVisualHandlers(btn)
    End Sub

    ''' <summary>
    ''' Styles a page tile: icon above caption, fixed 96-pixel width, and a height that
    ''' ApplyDetailMenuButtonSize grows when a wrapped caption needs more room. Unlike the menu
    ''' radios it gets no hover/check handlers; its FlatAppearance colors alone drive hover and
    ''' press.
    ''' </summary>
    Private Sub ConfigureDetailMenuButton(btn As Button)
        If btn Is Nothing Then Return

        btn.Font = DetailMenuFont
        btn.AutoEllipsis = False
        btn.AutoSize = False
        btn.UseMnemonic = False
        btn.Cursor = Cursors.Hand
        btn.UseVisualStyleBackColor = False
        btn.Margin = New Padding(0, 0, 8, 8)
        btn.Padding = New Padding(8, 8, 8, 8)
        btn.Size = New Size(DetailMenuButtonWidth, DetailMenuButtonHeight)
        btn.MinimumSize = New Size(DetailMenuButtonWidth, DetailMenuButtonHeight)
        btn.TextImageRelation = TextImageRelation.ImageAboveText
        btn.ImageAlign = ContentAlignment.TopCenter
        btn.TextAlign = ContentAlignment.BottomCenter
        btn.FlatAppearance.BorderColor = ShellBorder
        btn.FlatAppearance.BorderSize = 1
        btn.FlatAppearance.MouseOverBackColor = ShellCardHover
        btn.FlatAppearance.MouseDownBackColor = ShellHoverPressed
        btn.BackColor = ShellTileSurface
        btn.ForeColor = ShellText
        ' Must follow the Font and Padding assignments, since the height calculation reads both.
        ApplyDetailMenuButtonSize(btn)
        ApplyFullCaptionMetadata(btn)
    End Sub

    ''' <summary>
    ''' Collapses whitespace in the caption and uses the result as the text, the accessible name and
    ''' the tooltip, so a clipped caption can still be read on hover. An empty or whitespace caption
    ''' gets no tooltip.
    ''' </summary>
    Private Sub ApplyFullCaptionMetadata(btn As ButtonBase)
        If btn Is Nothing Then Return

        Dim caption As String = NormalizeMenuCaption(btn.Text)
        btn.Text = caption
        btn.AccessibleName = caption

        If Not String.IsNullOrWhiteSpace(caption) AndAlso ToolTip1 IsNot Nothing Then
            ToolTip1.SetToolTip(btn, caption)
        End If
    End Sub

    ''' <summary>
    ''' Splits on spaces, tabs and line breaks, then rejoins with single spaces. For example, "
    ''' Sales \r\n Invoice " becomes "Sales Invoice". Nothing or whitespace gives an empty string.
    ''' </summary>
    Private Function NormalizeMenuCaption(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Return String.Join(" ", value.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' Width is the single-line text width, plus the icon width and 10 when there is an image, plus
    ''' left and right padding, plus 18, floored at SubMenuButtonWidth. Example: 120-px text, a
    ''' 20-px icon and padding 8+8 give 120+30+16+18 = 184. A 60-px caption with no icon gives 102,
    ''' so 154 is used.
    ''' </summary>
    Private Function CalculateSubMenuButtonWidth(btn As ButtonBase) As Integer
        If btn Is Nothing Then Return SubMenuButtonWidth

        Dim caption As String = NormalizeMenuCaption(btn.Text)
        ' The 4096-wide proposed size with SingleLine makes the measurement report the full
        ' unwrapped width. NoPrefix stops '&' from being read as a mnemonic, which matches
        ' UseMnemonic = False.
        Dim textSize As Size = TextRenderer.MeasureText(
            caption,
            btn.Font,
            New Size(4096, SubMenuButtonHeight),
            TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
        )

        Dim iconAllowance As Integer = If(btn.Image Is Nothing, 0, btn.Image.Width + 10)
        Dim requiredWidth As Integer = textSize.Width + iconAllowance + btn.Padding.Left + btn.Padding.Right + 18
        Return Math.Max(SubMenuButtonWidth, requiredWidth)
    End Function

    ''' <summary>
    ''' Height is the icon height, plus the wrapped text height, plus top and bottom padding, plus
    ''' 18, floored at DetailMenuButtonHeight; the width stays fixed. Example: a 32-px icon, three
    ''' wrapped lines of about 14 px (42) and padding 8+8 give 108, so 118 is kept. Five lines (70)
    ''' give 136.
    ''' </summary>
    Private Sub ApplyDetailMenuButtonSize(btn As ButtonBase)
        If btn Is Nothing Then Return

        Dim caption As String = NormalizeMenuCaption(btn.Text)
        ' Text wraps within the tile width minus horizontal padding (96-16 = 80 by default), and
        ' never narrower than 48.
        Dim availableWidth As Integer = Math.Max(48, DetailMenuButtonWidth - btn.Padding.Left - btn.Padding.Right)
        Dim textSize As Size = TextRenderer.MeasureText(
            caption,
            btn.Font,
            New Size(availableWidth, 4096),
            TextFormatFlags.NoPrefix Or TextFormatFlags.WordBreak
        )

        ' With no image, room for a DetailMenuIconSize icon is still reserved, so a tile has the
        ' same height whether or not its icon loaded.
        Dim imageHeight As Integer = If(btn.Image Is Nothing, DetailMenuIconSize, btn.Image.Height)
        Dim requiredHeight As Integer = imageHeight + textSize.Height + btn.Padding.Top + btn.Padding.Bottom + 18
        Dim finalHeight As Integer = Math.Max(DetailMenuButtonHeight, requiredHeight)

        btn.Size = New Size(DetailMenuButtonWidth, finalHeight)
        btn.MinimumSize = New Size(DetailMenuButtonWidth, DetailMenuButtonHeight)
    End Sub

    ''' <summary>
    ''' Re-applies colors to every radio directly under host, reading hover from the live cursor
    ''' position. The whole group then matches the current Checked values in one pass, for example
    ''' after the first button is checked in code.
    ''' </summary>
    Private Sub ApplyRadioGroupVisualState(host As Control)
        If host Is Nothing Then Return

        For Each rb As RadioButton In host.Controls.OfType(Of RadioButton)()
            ApplyMenuRadioVisualState(rb, IsMouseOverControl(rb))
        Next
    End Sub

    ''' <summary>
    ''' Removing before adding means that calling this more than once on the same button still
    ''' leaves exactly one subscription per event.
    ''' </summary>
    Private Sub AttachMenuRadioVisualHandlers(btn As RadioButton)
        If btn Is Nothing Then Return
        RemoveHandler btn.MouseEnter, AddressOf MenuRadio_MouseEnter
        RemoveHandler btn.MouseLeave, AddressOf MenuRadio_MouseLeave
        RemoveHandler btn.CheckedChanged, AddressOf MenuRadio_CheckedChanged
        AddHandler btn.MouseEnter, AddressOf MenuRadio_MouseEnter
        AddHandler btn.MouseLeave, AddressOf MenuRadio_MouseLeave
        AddHandler btn.CheckedChanged, AddressOf MenuRadio_CheckedChanged
    End Sub

    Private Sub MenuRadio_MouseEnter(sender As Object, e As EventArgs)
        Dim rb As RadioButton = TryCast(sender, RadioButton)
        If rb Is Nothing Then Return
        ApplyMenuRadioVisualState(rb, True)
    End Sub

    Private Sub MenuRadio_MouseLeave(sender As Object, e As EventArgs)
        Dim rb As RadioButton = TryCast(sender, RadioButton)
        If rb Is Nothing Then Return
        ApplyMenuRadioVisualState(rb, False)
    End Sub

    ''' <summary>
    ''' Checked can change through a click or through code. Hover is read from the live cursor
    ''' because no mouse event comes with a change made in code.
    ''' </summary>
    Private Sub MenuRadio_CheckedChanged(sender As Object, e As EventArgs)
        Dim rb As RadioButton = TryCast(sender, RadioButton)
        If rb Is Nothing Then Return
        ApplyMenuRadioVisualState(rb, IsMouseOverControl(rb))
    End Sub

    ''' <summary>
    ''' A checked button gets the primary fill, white text, a white icon, and hover/press shades of
    ''' primary. An unchecked button gets the tile surface, dark text and a primary-colored icon.
    ''' The FlatAppearance colors are reset on every call because they differ between the two
    ''' states.
    ''' </summary>
    Private Sub ApplyMenuRadioVisualState(rb As RadioButton, isMouseOver As Boolean)
        If rb Is Nothing Then Return

        If rb.Checked Then
            rb.FlatAppearance.CheckedBackColor = ShellPrimary
            rb.FlatAppearance.MouseOverBackColor = ShellPrimaryHover
            rb.FlatAppearance.MouseDownBackColor = ShellPrimaryPressed
            rb.BackColor = If(isMouseOver, ShellPrimaryHover, ShellPrimary)
            rb.ForeColor = Color.White
            RefreshMenuIcon(rb, Color.White)
        Else
            rb.FlatAppearance.CheckedBackColor = ShellPrimary
            rb.FlatAppearance.MouseOverBackColor = ShellHover
            rb.FlatAppearance.MouseDownBackColor = ShellHoverPressed
            rb.BackColor = If(isMouseOver, ShellHover, ShellTileSurface)
            rb.ForeColor = ShellText
            RefreshMenuIcon(rb, ShellPrimary)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the control has no handle or is hidden, because PointToClient needs a
    ''' handle. Otherwise it converts the screen cursor position into client coordinates and tests
    ''' it against the client rectangle.
    ''' </summary>
    Private Function IsMouseOverControl(ctl As Control) As Boolean
        If ctl Is Nothing OrElse Not ctl.IsHandleCreated OrElse Not ctl.Visible Then Return False

        Dim clientPoint As Point = ctl.PointToClient(Control.MousePosition)
        Return ctl.ClientRectangle.Contains(clientPoint)
    End Function

    ''' <summary>
    ''' Redraws a button's icon in iconColor from its registered icon name; a button without a
    ''' registered name keeps its image. The size comes from the larger side of the existing image,
    ''' so recoloring does not resize. The old image is disposed only after the new one is assigned,
    ''' so the button never holds a disposed image.
    ''' </summary>
    Private Sub RefreshMenuIcon(btn As ButtonBase, iconColor As Color)
        If btn Is Nothing Then Return

        Dim iconName As String = Nothing
        If Not _menuIconNames.TryGetValue(btn, iconName) OrElse String.IsNullOrWhiteSpace(iconName) Then
            Return
        End If

        Dim currentColor As Color = Color.Empty
        ' Colors are compared by ARGB value, so a named color and an equal FromArgb color count as
        ' the same and no redraw happens.
        If _menuIconColors.TryGetValue(btn, currentColor) AndAlso currentColor.ToArgb() = iconColor.ToArgb() Then
            Return
        End If

        Dim iconSize As Integer = SubMenuIconSize
        If btn.Image IsNot Nothing Then
            iconSize = Math.Max(btn.Image.Width, btn.Image.Height)
        End If

        Dim previousImage As Image = btn.Image
        btn.Image = CreateModernIcon(iconName, iconSize, iconColor)
        _menuIconColors(btn) = iconColor

        If previousImage IsNot Nothing Then
            previousImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Detaches children one at a time from index 0 and disposes each subtree. Layout stays
    ''' suspended for the whole loop so the panel does not reflow after every removal. It resumes
    ''' without an immediate layout pass, because callers add new controls next.
    ''' </summary>
    Private Sub ClearDynamicControls(host As Control)
        If host Is Nothing Then Return

        host.SuspendLayout()
        Try
            While host.Controls.Count > 0
                Dim ctl As Control = host.Controls(0)
                host.Controls.RemoveAt(0)
                DisposeControlTree(ctl)
            End While
        Finally
            host.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Works depth-first: children are detached and disposed before the control itself. For
    ''' buttons, the icon map entries are removed and the image is disposed separately, because
    ''' disposing a control does not dispose its Image. Image is cleared before Dispose so nothing
    ''' paints a disposed image.
    ''' </summary>
    Private Sub DisposeControlTree(ctl As Control)
        If ctl Is Nothing Then Return

        While ctl.Controls.Count > 0
            Dim childControl As Control = ctl.Controls(0)
            ctl.Controls.RemoveAt(0)
            DisposeControlTree(childControl)
        End While

        Dim btnBase As ButtonBase = TryCast(ctl, ButtonBase)
        If btnBase IsNot Nothing Then
            _menuIconNames.Remove(btnBase)
            _menuIconColors.Remove(btnBase)
            If btnBase.Image IsNot Nothing Then
                btnBase.Image.Dispose()
                btnBase.Image = Nothing
            End If
        End If

        ctl.Dispose()
    End Sub

    ''' <summary>
    ''' Shows a modal box, so it must run on the UI thread. CallerMemberName supplies the calling
    ''' member's name unless one is passed.
    ''' </summary>
    Private Sub ShowDetailedError(ex As Exception, title As String, Optional fallbackMessage As String = Nothing, <System.Runtime.CompilerServices.CallerMemberName> Optional memberName As String = Nothing)
        If ex Is Nothing Then Return

        Dim fileName As String = "N/A"
        Dim lineNumber As Integer = 0

        Try
            Dim exTrace As New StackTrace(ex, True)
            Dim frames() As StackFrame = exTrace.GetFrames()
            If frames IsNot Nothing Then
                For Each frame As StackFrame In frames
                    If frame.GetFileLineNumber() > 0 Then
                        lineNumber = frame.GetFileLineNumber()
                        fileName = frame.GetFileName()
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try

        ' Example: fallback "load_role_pages" and message "Timeout" give "load_role_pages:
        ' Timeout". A blank fallback gives the exception message alone.
        Dim baseMessage As String = If(String.IsNullOrWhiteSpace(fallbackMessage), ex.Message, fallbackMessage & ": " & ex.Message)
        Dim detailedMessage As String = baseMessage & Environment.NewLine & "Method: " & memberName & Environment.NewLine & "Line: " & If(lineNumber > 0, lineNumber.ToString(), "N/A") & Environment.NewLine & "File: " & fileName
        Code.MsgBox(detailedMessage, title, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Runs callback on the UI thread: queued with BeginInvoke from another thread, or run at once
    ''' when already on it. It returns False and runs nothing when the form is disposed or
    ''' disposing, or when called off-thread before the handle exists, since BeginInvoke needs a
    ''' handle. Callers use False to clean up what the callback would have taken over.
    ''' </summary>
    Private Function BeginOnUi(callback As MethodInvoker) As Boolean
        If callback Is Nothing OrElse Me.IsDisposed OrElse Me.Disposing Then Return False

        If Me.InvokeRequired Then
            If Not Me.IsHandleCreated Then Return False
            Me.BeginInvoke(DirectCast(callback, [Delegate]))
            Return True
        End If

        callback.Invoke()
        Return True
    End Function

    ''' <summary>
    ''' Error report that can be called from any thread. The arguments are copied into locals
    ''' captured by the lambda, and the box is shown on the UI thread through BeginOnUi. If that
    ''' cannot happen because the form is gone, there is no handle, or queuing throws, the title and
    ''' message go to the event log instead.
    ''' </summary>
    Private Sub ShowDetailedErrorSafe(ex As Exception, title As String, Optional fallbackMessage As String = Nothing, <System.Runtime.CompilerServices.CallerMemberName> Optional memberName As String = Nothing)
        If ex Is Nothing Then Return

        Dim capturedEx As Exception = ex
        Dim capturedTitle As String = title
        Dim capturedFallbackMessage As String = fallbackMessage
        Dim capturedMemberName As String = memberName

        Try
            If BeginOnUi(Sub()
                             ShowDetailedError(capturedEx, capturedTitle, capturedFallbackMessage, capturedMemberName)
                         End Sub) Then
                Return
            End If
        Catch
        End Try

        Try
            GreenTechEventViewer.GreenTechEvent.Message(capturedTitle & ": " & capturedEx.Message, EventLogEntryType.Information, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Walks the exception and its InnerException chain. For each SqlException, an error counts as
    ''' transient if its Number is in the fixed list or its message matches a known phrase. Any
    ''' exception in the chain whose own message matches also counts. load_item_master_filter uses
    ''' this to log a dropped connection quietly instead of showing it.
    ''' </summary>
    Private Function IsTransientSqlTransportFailure(ex As Exception) As Boolean
        Dim current As Exception = ex
        While current IsNot Nothing
            Dim sqlEx As SqlException = TryCast(current, SqlException)
            If sqlEx IsNot Nothing Then
                For Each sqlErr As SqlError In sqlEx.Errors
                    Select Case sqlErr.Number
                        Case -2, 20, 64, 121, 233, 258, 10053, 10054, 10060, 11001, 40197, 40501, 40613
                            Return True
                    End Select

                    If IsTransientSqlTransportMessage(sqlErr.Message) Then
                        Return True
                    End If
                Next
            End If

            If IsTransientSqlTransportMessage(current.Message) Then Return True
            current = current.InnerException
        End While

        Return False
    End Function

    ''' <summary>
    ''' Lower-cases the text and looks for any of the fixed phrases as a substring. Nothing or
    ''' whitespace is never transient.
    ''' </summary>
    Private Function IsTransientSqlTransportMessage(messageText As String) As Boolean
        If String.IsNullOrWhiteSpace(messageText) Then Return False

        Dim normalizedText As String = messageText.ToLowerInvariant()
        Return normalizedText.Contains("transport-level error") OrElse
            normalizedText.Contains("physical connection is not usable") OrElse
            normalizedText.Contains("connection is broken") OrElse
            normalizedText.Contains("connection was closed") OrElse
            normalizedText.Contains("forcibly closed") OrElse
            normalizedText.Contains("timeout expired") OrElse
            normalizedText.Contains("network-related or instance-specific")
    End Function

    ''' <summary>
    ''' Writes an information-level event log entry. Logging failures are swallowed so that a
    ''' warning can never throw during startup.
    ''' </summary>
    Private Sub LogNonBlockingStartupWarning(context As String, ex As Exception)
        Try
            GreenTechEventViewer.GreenTechEvent.Message(context & " skipped due to a temporary SQL connection issue: " & If(ex Is Nothing, String.Empty, ex.Message), EventLogEntryType.Information, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Shows progress in the Modules card title, for example "Modules - loading menu...". Nothing
    ''' or blank restores the plain title. Errors are ignored so a status update cannot break
    ''' startup.
    ''' </summary>
    Private Sub SetStartupStatus(statusText As String)
        Try
            If GroupBox1 Is Nothing Then Return
            If String.IsNullOrWhiteSpace(statusText) Then
                GroupBox1.Title = "Modules"
            Else
                GroupBox1.Title = "Modules - " & statusText
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Detaches the current token source before cancelling it, so no other code picks it up again,
    ''' and then bumps the generation. The bump invalidates a run even if that run's work already
    ''' passed its token check, because IsCurrentStartup also compares generations.
    ''' </summary>
    Private Sub CancelCurrentStartup()
        Dim cts As CancellationTokenSource = _startupCancellation
        _startupCancellation = Nothing

        If cts IsNot Nothing Then
            Try
                cts.Cancel()
            Catch
            End Try
        End If

        Interlocked.Increment(_startupGeneration)
    End Sub

    ''' <summary>
    ''' A run is current only when its generation is still the latest, its token is not cancelled,
    ''' and the form is alive. Example: run 3 queues its logo callback, then a user change starts a
    ''' new run and moves the counter past 3. The callback sees the mismatch and disposes its image.
    ''' </summary>
    Private Function IsCurrentStartup(generation As Integer, token As CancellationToken) As Boolean
        Return generation = _startupGeneration AndAlso
               Not token.IsCancellationRequested AndAlso
               Not IsDisposed AndAlso
               Not Disposing
    End Function

    ''' <summary>
    ''' Styles the whole shell. The parts that add controls or subscribe to events run once, guarded
    ''' by _modernShellApplied. Colors, sizes and panel settings are re-applied on every call.
    ''' Layout is suspended throughout, so all these property changes produce a single layout when
    ''' it resumes. Nothing happens in the designer.
    ''' </summary>
    Private Sub ApplyModernShellChrome()
        If DesignMode Then Return

        SuspendLayout()
        Try
            MinimumSize = New Size(1024, 768)
            BackColor = ShellBackground
            DoubleBuffered = True

            If Not _modernShellApplied Then
                ApplyModernToolStripIcons()
                BuildFooterLayout()
                AttachLayoutEvents()
                _modernShellApplied = True
            End If

            ToolStrip1.AutoSize = False
            ToolStrip1.Height = 48
            If shellLayoutRoot IsNot Nothing Then
                shellLayoutRoot.BackColor = ShellBackground
            End If
            ToolStrip1.BackColor = ShellChrome
            ToolStrip1.ForeColor = ShellText
            ToolStrip1.Font = ShellToolStripFont
            ToolStrip1.Padding = New Padding(8, 4, 8, 4)
            ToolStrip1.CanOverflow = True
            For Each item As ToolStripItem In ToolStrip1.Items
                item.BackColor = ShellChrome
                item.ForeColor = ShellText
                item.Font = ShellToolStripFont
            Next
            ConfigureResponsiveShellLayout()

            GroupBox1.Title = "Modules"
            GroupBox1.BackColor = ShellSurface
            GroupBox1.CardBackColor = ShellSurface
            GroupBox1.BodyBackColor = ShellSurface
            GroupBox1.TitleForeColor = ShellText
            GroupBox1.ForeColor = ShellMutedText
            GroupBox1.Padding = New Padding(0)
            GroupBox1.BodyPanel.BackColor = ShellSurface
            GroupBox1.BodyPanel.Padding = New Padding(0)
            fl_main.BackColor = ShellSurface
            fl_main.Padding = New Padding(4)
            fl_main.AutoScroll = True
            ' The rail stacks main buttons vertically without wrapping, so a long list scrolls
            ' instead of forming a second column.
            fl_main.FlowDirection = FlowDirection.TopDown
            fl_main.WrapContents = False

            GroupBox2.Title = "Sub Modules"
            GroupBox2.BackColor = ShellSurface
            GroupBox2.CardBackColor = ShellSurface
            GroupBox2.BodyBackColor = ShellWorkspace
            GroupBox2.TitleForeColor = ShellText
            GroupBox2.ForeColor = ShellMutedText
            GroupBox2.Padding = New Padding(0)
            GroupBox2.BodyPanel.BackColor = ShellWorkspace
            GroupBox2.BodyPanel.Padding = New Padding(0)

            pnl_sub.Height = 50
            pnl_sub.BackColor = ShellSurface
            pnl_sub.Padding = New Padding(0, 0, 0, 8)
            fl_sub.BackColor = ShellSurface
            fl_sub.Padding = New Padding(0)
            fl_sub.AutoScroll = True
            ' Sub-modules stay in one horizontal row that scrolls sideways, which is why their
            ' widths are measured from the caption.
            fl_sub.FlowDirection = FlowDirection.LeftToRight
            fl_sub.WrapContents = False

            fl_details.BackColor = ShellWorkspace
            fl_details.BorderStyle = BorderStyle.None
            fl_details.Padding = New Padding(8)
            fl_details.AutoScroll = True
            ' Page tiles flow left to right and wrap into rows, with vertical scrolling when they
            ' overflow.
            fl_details.FlowDirection = FlowDirection.LeftToRight
            fl_details.WrapContents = True
            pnl_baisc_dash_board.BackColor = ShellSurface

            Panel4.Height = 60
            Panel4.BackColor = ShellSurface
            Panel4.BorderStyle = BorderStyle.FixedSingle
            Panel4.Padding = New Padding(8, 6, 8, 6)
            ' Applied again here so buttons created by an earlier run pick up the current palette,
            ' hover state and rail width.
            ApplyRadioGroupVisualState(fl_main)
            ApplyRadioGroupVisualState(fl_sub)
            ResizeMainMenuButtons()
            PositionZatcaPanel()
        Finally
            ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Each toolstrip image is a resized copy of a project resource, so the strip shows icons of
    ''' one size. The three top buttons then get fixed widths with the icon left of the text.
    ''' </summary>
    Private Sub ApplyModernToolStripIcons()
        lbl_user_name.Image = CloneAndResizeImage(My.Resources.loginuserX2X32, 24)
        btn_change_language.Image = CloneAndResizeImage(My.Resources.changelanguage24, SubMenuIconSize)
        ChangeUserToolStripMenuItem.Image = CloneAndResizeImage(My.Resources.changepassword24, SubMenuIconSize)
        ChangePasswordToolStripMenuItem.Image = CloneAndResizeImage(My.Resources.activate24, SubMenuIconSize)
        LogOutToolStripMenuItem.Image = CloneAndResizeImage(My.Resources.Closeing, SubMenuIconSize)

        btn_activate_license.Image = CloneAndResizeImage(My.Resources.activate24, SubMenuIconSize)
        ToolStripButton1.Image = CloneAndResizeImage(My.Resources.activate24, SubMenuIconSize)
        btn_about_us.Image = CloneAndResizeImage(My.Resources.aboutus24, SubMenuIconSize)

        ConfigureTopToolStripButton(btn_activate_license, 142)
        ConfigureTopToolStripButton(ToolStripButton1, 132)
        ConfigureTopToolStripButton(btn_about_us, 112)
    End Sub

    ''' <summary>
    ''' Turning AutoSize off lets the given width and TopToolStripButtonHeight stick.
    ''' </summary>
    Private Sub ConfigureTopToolStripButton(item As ToolStripItem, width As Integer)
        If item Is Nothing Then Return

        item.AutoSize = False
        item.Size = New Size(width, TopToolStripButtonHeight)
        item.Padding = New Padding(6, 0, 6, 0)
        item.ImageAlign = ContentAlignment.MiddleLeft
        item.TextAlign = ContentAlignment.MiddleLeft
        item.TextImageRelation = TextImageRelation.ImageBeforeText
    End Sub

    ''' <summary>
    ''' Builds the footer inside Panel4 once: a table with the logo in a 156-pixel column, beside a
    ''' 2×2 status table with an 82-pixel caption column holding the POS id and server labels. The
    ''' existing labels are moved into it. A second call finds "FooterLayout" by name and returns
    ''' early.
    ''' </summary>
    Private Sub BuildFooterLayout()
        If Panel4.Controls.ContainsKey("FooterLayout") Then Return

        Panel4.SuspendLayout()
        Try
            Dim footerLayout As New TableLayoutPanel() With {
                .Name = "FooterLayout",
                .Dock = DockStyle.Fill,
                .BackColor = ShellSurface,
                .ColumnCount = 2,
                .RowCount = 1,
                .Margin = New Padding(0),
                .Padding = New Padding(0)
            }
            footerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 156.0F))
            footerLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            footerLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

            pic_logo.Dock = DockStyle.Fill
            pic_logo.Margin = New Padding(0, 0, 16, 0)
            pic_logo.SizeMode = PictureBoxSizeMode.Zoom

            Dim statusTable As New TableLayoutPanel() With {
                .Name = "FooterStatusTable",
                .Dock = DockStyle.Fill,
                .BackColor = ShellSurface,
                .ColumnCount = 2,
                .RowCount = 2,
                .Margin = New Padding(0),
                .Padding = New Padding(0, 3, 0, 0)
            }
            statusTable.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 82.0F))
            statusTable.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
            statusTable.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))
            statusTable.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0F))

            StyleFooterLabel(Label4, True)
            StyleFooterLabel(Label2, True)
            StyleFooterLabel(lbl_posid, False)
            StyleFooterLabel(lbl_servername, False)

            ' Adding a control to another container's Controls removes it from its previous
            ' parent, so these labels and pic_logo are moved, not copied.
            statusTable.Controls.Add(Label4, 0, 0)
            statusTable.Controls.Add(lbl_posid, 1, 0)
            statusTable.Controls.Add(Label2, 0, 1)
            statusTable.Controls.Add(lbl_servername, 1, 1)

            footerLayout.Controls.Add(pic_logo, 0, 0)
            footerLayout.Controls.Add(statusTable, 1, 0)
            Panel4.Controls.Add(footerLayout)
            ' BringToFront gives the Fill-docked table the top z-order. It is therefore docked
            ' after any other docked control in Panel4 and takes the space that remains.
            footerLayout.BringToFront()
        Finally
            Panel4.ResumeLayout(False)
        End Try
    End Sub

    Private Sub StyleFooterLabel(lbl As Label, isCaption As Boolean)
        If lbl Is Nothing Then Return

        lbl.AutoSize = False
        lbl.Dock = DockStyle.Fill
        lbl.TextAlign = ContentAlignment.MiddleLeft
        lbl.BackColor = ShellSurface
        lbl.ForeColor = If(isCaption, ShellMutedText, ShellText)
        lbl.Font = If(isCaption, FooterCaptionFont, FooterValueFont)
        lbl.Margin = New Padding(0)
    End Sub

    ''' <summary>
    ''' Subscribes only once. Without the flag, each re-initialisation of the shell would add
    ''' another handler and the resize work would repeat.
    ''' </summary>
    Private Sub AttachLayoutEvents()
        If _layoutEventsAttached Then Return

        AddHandler fl_main.ClientSizeChanged, AddressOf fl_main_ClientSizeChanged
        AddHandler Me.Resize, AddressOf frmfirst_Resize
        _layoutEventsAttached = True
    End Sub

    Private Sub fl_main_ClientSizeChanged(sender As Object, e As EventArgs)
        ResizeMainMenuButtons()
    End Sub

    Private Sub frmfirst_Resize(sender As Object, e As EventArgs)
        ConfigureResponsiveShellLayout()
        PositionZatcaPanel()
    End Sub

    Private Sub ZatcaDisplayModeChanged(sender As Object, e As EventArgs)
        PositionZatcaPanel()
    End Sub

    ''' <summary>
    ''' Sets every radio in the rail to the rail's client width minus 10, floored at 160, and to the
    ''' fixed height. Example: a rail client width of 214 gives 204; a 150-pixel rail still gives
    ''' 160 and scrolls.
    ''' </summary>
    Private Sub ResizeMainMenuButtons()
        If fl_main Is Nothing Then Exit Sub

        Dim targetWidth As Integer = Math.Max(160, fl_main.ClientSize.Width - 10)
        For Each ctrl As Control In fl_main.Controls
            Dim rb As RadioButton = TryCast(ctrl, RadioButton)
            If rb Is Nothing Then Continue For
            rb.Width = targetWidth
            rb.Height = MainMenuButtonHeight
        Next
    End Sub

    ''' <summary>
    ''' Chooses the rail column width and the footer row height from the form's client size. A width
    ''' of 1100 or less gives 224 instead of 236; a height of 768 or less gives a 60-pixel footer
    ''' row instead of 68. The style-count checks avoid index errors when those layouts have fewer
    ''' styles. The buttons are resized afterwards because the rail width may have changed.
    ''' </summary>
    Private Sub ConfigureResponsiveShellLayout()
        If shellBodyLayout IsNot Nothing AndAlso shellBodyLayout.ColumnStyles.Count > 0 Then
            shellBodyLayout.ColumnStyles(0).Width = If(Me.ClientSize.Width <= 1100, CompactShellRailWidth, ComfortableShellRailWidth)
        End If

        If shellLayoutRoot IsNot Nothing AndAlso shellLayoutRoot.RowStyles.Count > 2 Then
            shellLayoutRoot.RowStyles(2).Height = If(Me.ClientSize.Height <= 768, 60, 68)
        End If

        ResizeMainMenuButtons()
    End Sub

    Private Sub PositionZatcaPanel()
        Dim workspaceBounds As Rectangle = GetBoundsRelativeToForm(GroupBox2)

        ' When GroupBox2 has no size yet, the bounds are estimated from the form's client size:
        ' left edge at 240, top just below the toolstrip plus 16, and the rest of the client area
        ' minus rail, toolstrip, footer and margins, never negative.
        If workspaceBounds.Width <= 0 OrElse workspaceBounds.Height <= 0 Then
            workspaceBounds = New Rectangle(
                240,
                ToolStrip1.Height + 16,
                Math.Max(0, Me.ClientSize.Width - CompactShellRailWidth - 32),
                Math.Max(0, Me.ClientSize.Height - ToolStrip1.Height - Panel4.Height - 32)
            )
        End If

    End Sub

    ''' <summary>
    ''' Adds up Location offsets along the parent chain until it reaches the form, giving the
    ''' control's bounds in form client coordinates. Only each parent's Location is added. Nothing
    ''' or Empty input gives Rectangle.Empty.
    ''' </summary>
    Private Function GetBoundsRelativeToForm(ctl As Control) As Rectangle
        If ctl Is Nothing Then Return Rectangle.Empty

        Dim location As Point = ctl.Location
        Dim parent As Control = ctl.Parent
        While parent IsNot Nothing AndAlso Not ReferenceEquals(parent, Me)
            location.Offset(parent.Location.X, parent.Location.Y)
            parent = parent.Parent
        End While

        Return New Rectangle(location, ctl.Size)
    End Function

    Private Function CreateModernIcon(iconName As String, targetSize As Integer) As Image
        Return CreateModernIcon(iconName, targetSize, ShellPrimary)
    End Function

    ''' <summary>
    ''' Named icons all come from IconManager.GetIcon by name, size and color. The two-argument
    ''' overload draws in ShellPrimary.
    ''' </summary>
    Private Function CreateModernIcon(iconName As String, targetSize As Integer, iconColor As Color) As Image
        Return IconManager.GetIcon(iconName, targetSize, iconColor)
    End Function

    ''' <summary>
    ''' Icon for a page row. The row's icon_name is tried as an embedded resource and then as a
    ''' file. If neither exists, ResolveModernIconName chooses a named icon from the row's text.
    ''' </summary>
    Private Function CreatePageResourceIcon(row As DataRow, targetSize As Integer) As Image
        Dim iconResourceName As String = ResolvePageResourceIconName(row)
        Return CreateResourceIcon(iconResourceName, targetSize, ResolveModernIconName(row))
    End Function

    Private Function ResolvePageResourceIconName(row As DataRow) As String
        Return GetRowText(row, "icon_name").Trim()
    End Function

    ''' <summary>
    ''' Finds the column by a case-insensitive name match, so "icon_name" also finds the query's
    ''' "Icon_Name". A missing row, table or column, or a blank column name, gives an empty string,
    ''' and DBNull becomes empty through SafeToText.
    ''' </summary>
    Private Function GetRowText(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) Then
            Return String.Empty
        End If

        For Each column As DataColumn In row.Table.Columns
            If String.Equals(column.ColumnName, columnName, StringComparison.OrdinalIgnoreCase) Then
                Return SafeToText(row(column))
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Fallback chain: an embedded resource, then an image file under a Resources folder, then a
    ''' named icon, with "dashboard" when no fallback name is given. A size of zero or less becomes
    ''' 24. The first two paths return a fresh resized copy, so a button that later disposes its
    ''' image never disposes the resource or file image itself.
    ''' </summary>
    Private Function CreateResourceIcon(resourceName As String, targetSize As Integer, fallbackModernIconName As String) As Image
        If targetSize <= 0 Then targetSize = 24

        Dim resourceImage As Image = TryGetEmbeddedResourceImage(resourceName)
        If resourceImage IsNot Nothing Then
            Return CloneAndResizeImage(resourceImage, targetSize)
        End If

        Dim fileImage As Image = TryLoadResourceFileImage(resourceName, targetSize)
        If fileImage IsNot Nothing Then
            Return fileImage
        End If

        If String.IsNullOrWhiteSpace(fallbackModernIconName) Then
            fallbackModernIconName = "dashboard"
        End If

        Return CreateModernIcon(fallbackModernIconName, targetSize, ShellPrimary)
    End Function

    ''' <summary>
    ''' Tries each candidate name against the project's resource manager and returns the first value
    ''' that is an Image. Lookups that throw are skipped. CreateResourceIcon hands out only a
    ''' resized copy of what this returns.
    ''' </summary>
    Private Function TryGetEmbeddedResourceImage(resourceName As String) As Image
        For Each candidate As String In BuildResourceNameCandidates(resourceName)
            Try
                Dim resourceValue As Object = My.Resources.Resources.ResourceManager.GetObject(candidate)
                Dim resourceImage As Image = TryCast(resourceValue, Image)
                If resourceImage IsNot Nothing Then
                    Return resourceImage
                End If
            Catch ex As Exception
            End Try
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' For each candidate name, tries each candidate path that exists. Files are opened with
    ''' ReadWrite sharing, so a file held open elsewhere can still be read. The image is copied
    ''' before the stream closes, because an image decoded from a stream needs that stream for its
    ''' lifetime. Unreadable files are skipped and the next path is tried.
    ''' </summary>
    Private Function TryLoadResourceFileImage(resourceName As String, targetSize As Integer) As Image
        If String.IsNullOrWhiteSpace(resourceName) Then Return Nothing

        For Each candidateName As String In BuildResourceNameCandidates(resourceName)
            For Each resourcePath As String In BuildResourceFileCandidates(candidateName)
                If Not System.IO.File.Exists(resourcePath) Then Continue For

                Try
                    Using sourceStream As New System.IO.FileStream(resourcePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                        Using sourceImage As Image = System.Drawing.Image.FromStream(sourceStream)
                            Return CloneAndResizeImage(sourceImage, targetSize)
                        End Using
                    End Using
                Catch ex As Exception
                End Try
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds an ordered list of names to try, without duplicates. Example: "Sales Invoice.png"
    ''' yields "Sales Invoice.png", "Sales Invoice", "Sales_Invoice_png" and "Sales_Invoice". It has
    ''' no alias, so nothing more is added.
    ''' </summary>
    Private Function BuildResourceNameCandidates(resourceName As String) As IEnumerable(Of String)
        Dim candidates As New List(Of String)()

        AddResourceNameCandidate(candidates, resourceName)
        If Not String.IsNullOrWhiteSpace(resourceName) Then
            AddResourceNameCandidate(candidates, System.IO.Path.GetFileNameWithoutExtension(resourceName))
            AddResourceNameCandidate(candidates, NormalizeResourceName(resourceName))
            AddResourceNameCandidate(candidates, NormalizeResourceName(System.IO.Path.GetFileNameWithoutExtension(resourceName)))
            AddResourceNameCandidate(candidates, ResolveLegacyIconAlias(resourceName))
        End If

        Return candidates
    End Function

    ''' <summary>
    ''' Maps one stored icon name to a different resource name. Any other name gives an empty
    ''' string, which AddResourceNameCandidate ignores.
    ''' </summary>
    Private Function ResolveLegacyIconAlias(resourceName As String) As String
        If String.IsNullOrWhiteSpace(resourceName) Then Return String.Empty

        Select Case resourceName.Trim().ToLowerInvariant()
            Case "vouchercard"
                Return "credit_cards256"
        End Select

        Return String.Empty
    End Function

    ''' <summary>
    ''' Trims the value and adds it unless it is blank or already present. The Contains check is
    ''' case-sensitive, so names that differ only in case are both kept.
    ''' </summary>
    Private Sub AddResourceNameCandidate(candidates As List(Of String), value As String)
        If candidates Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then Return

        Dim normalizedValue As String = value.Trim()
        If candidates.Contains(normalizedValue) Then Return
        candidates.Add(normalizedValue)
    End Sub

    ''' <summary>
    ''' Replaces separators and brackets with underscores, squeezes runs of underscores to one, and
    ''' trims underscores from both ends. Example: "(Stock) - Report" becomes "_Stock____Report",
    ''' then "_Stock_Report", then "Stock_Report".
    ''' </summary>
    Private Function NormalizeResourceName(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty

        Dim normalized As String = value.Trim()
        normalized = normalized.Replace("-"c, "_"c)
        normalized = normalized.Replace(" "c, "_"c)
        normalized = normalized.Replace("."c, "_"c)
        normalized = normalized.Replace("/"c, "_"c)
        normalized = normalized.Replace("\"c, "_"c)
        normalized = normalized.Replace("("c, "_"c)
        normalized = normalized.Replace(")"c, "_"c)

        ' A single Replace turns four underscores into two, so the loop repeats until no double
        ' underscore is left.
        While normalized.Contains("__")
            normalized = normalized.Replace("__", "_")
        End While

        Return normalized.Trim("_"c)
    End Function

    ''' <summary>
    ''' Builds paths under a Resources folder beside the program, reached through both
    ''' Application.StartupPath and the AppDomain base directory; identical paths are dropped. Each
    ''' folder gets the bare name first, then each image extension. An extension the name already
    ''' ends with is not added again, so "logo.png" yields "logo.png" for that entry, not
    ''' "logo.png.png".
    ''' </summary>
    Private Function BuildResourceFileCandidates(resourceName As String) As IEnumerable(Of String)
        Dim candidates As New List(Of String)()
        If String.IsNullOrWhiteSpace(resourceName) Then Return candidates

        Dim baseFolders() As String = {
            System.IO.Path.Combine(Application.StartupPath, "Resources"),
            System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources")
        }
        Dim extensions() As String = {String.Empty, ".png", ".jpg", ".jpeg", ".gif", ".bmp"}

        For Each folder As String In baseFolders
            For Each extension As String In extensions
                Dim fileName As String = resourceName
                If Not String.IsNullOrEmpty(extension) AndAlso Not fileName.EndsWith(extension, StringComparison.OrdinalIgnoreCase) Then
                    fileName &= extension
                End If

                Dim candidate As String = System.IO.Path.Combine(folder, fileName)
                If Not candidates.Contains(candidate) Then
                    candidates.Add(candidate)
                End If
            Next
        Next

        Return candidates
    End Function

    ''' <summary>
    ''' Draws source centered on a transparent square of targetSize, scaled to fit with its aspect
    ''' ratio kept. Example: a 64×32 image at size 24 gives scale 0.375, drawn 24×12 at (0,6). A
    ''' size of zero or less uses the source's larger side. The caller owns the new bitmap; source
    ''' is only read.
    ''' </summary>
    Private Function CloneAndResizeImage(source As Image, targetSize As Integer) As Image
        If source Is Nothing Then Return Nothing

        If targetSize <= 0 Then
            targetSize = Math.Max(source.Width, source.Height)
        End If

        Dim resized As New Bitmap(targetSize, targetSize)
        resized.SetResolution(source.HorizontalResolution, source.VerticalResolution)
        Using canvas As Graphics = Graphics.FromImage(resized)
            canvas.Clear(Color.Transparent)
            canvas.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            canvas.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            canvas.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.HighQuality

            Dim scaleFactor As Double = Math.Min(CDbl(targetSize) / CDbl(source.Width), CDbl(targetSize) / CDbl(source.Height))
            Dim drawWidth As Integer = Math.Max(1, CInt(source.Width * scaleFactor))
            Dim drawHeight As Integer = Math.Max(1, CInt(source.Height * scaleFactor))
            Dim drawX As Integer = CInt((targetSize - drawWidth) / 2.0)
            Dim drawY As Integer = CInt((targetSize - drawHeight) / 2.0)

            canvas.DrawImage(source, New Rectangle(drawX, drawY, drawWidth, drawHeight))
        End Using

        Return resized
    End Function

    ''' <summary>
    ''' Picks a named icon from keywords in the row's page_id, icon_name, name and form_name joined
    ''' together. Tests run in a fixed order and the first match wins, so "Sales Report" yields
    ''' "sales" and not "report". Short terms also match inside words: "purchase_post" yields "pos".
    ''' A missing row, or no match, gives "dashboard".
    ''' </summary>
    Private Function ResolveModernIconName(row As DataRow) As String
        If row Is Nothing Then Return "dashboard"

        Dim combined As String =
            SafeToText(If(row.Table.Columns.Contains("page_id"), row("page_id"), "")) & " " &
            SafeToText(If(row.Table.Columns.Contains("icon_name"), row("icon_name"), "")) & " " &
            SafeToText(If(row.Table.Columns.Contains("name"), row("name"), "")) & " " &
            SafeToText(If(row.Table.Columns.Contains("form_name"), row("form_name"), ""))

        combined = combined.ToLowerInvariant()

        If ContainsAny(combined, "dashboard", "dash") Then Return "dashboard"
        If ContainsAny(combined, "pos", "cash", "point", "نقطة") Then Return "pos"
        If ContainsAny(combined, "stock", "inventory", "warehouse", "مخازن", "مخزن") Then Return "warehouse"
        If ContainsAny(combined, "purchase", "supplier", "مشتريات") Then Return "purchase"
        If ContainsAny(combined, "sales", "customer", "مبيعات") Then Return "sales"
        If ContainsAny(combined, "account", "finance", "bank", "محاسبة") Then Return "accounting"
        If ContainsAny(combined, "system", "admin", "setting", "ادارة", "النظام") Then Return "settings"
        If ContainsAny(combined, "project", "job", "مشروعات") Then Return "project"
        If ContainsAny(combined, "employee", "staff", "hr", "worker", "عمال") Then Return "users"
        If ContainsAny(combined, "salon", "صالون") Then Return "salon"
        If ContainsAny(combined, "dental", "clinic", "medical", "عيادات") Then Return "clinic"
        If ContainsAny(combined, "report", "تقرير") Then Return "report"
        If ContainsAny(combined, "device", "printer", "اجهزة") Then Return "device"
        If ContainsAny(combined, "maintenance", "service", "صيانة", "خدمات") Then Return "maintenance"
        If ContainsAny(combined, "payment", "مندوب") Then Return "payment"
        If ContainsAny(combined, "status", "order", "طلبات", "حالة") Then Return "status"
        If ContainsAny(combined, "shift", "day_end", "نوبة") Then Return "shift"

        Return "dashboard"
    End Function

    ''' <summary>
    ''' Ordinal, case-insensitive substring test. Empty terms are skipped, and an empty value never
    ''' matches.
    ''' </summary>
    Private Function ContainsAny(value As String, ParamArray terms() As String) As Boolean
        If String.IsNullOrEmpty(value) OrElse terms Is Nothing Then Return False

        For Each term In terms
            If Not String.IsNullOrEmpty(term) AndAlso value.IndexOf(term, StringComparison.OrdinalIgnoreCase) >= 0 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Nothing and DBNull both become an empty string. Other values go through Convert.ToString,
    ''' which formats with the current culture.
    ''' </summary>
    Private Function SafeToText(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return String.Empty
        End If

        Return Convert.ToString(value)
    End Function

    ''' <summary>
    ''' Runs on the BackgroundWorker's pool thread. The Start_Synch flag inside
    ''' load_item_master_filter keeps overlapping refreshes out.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        load_item_master_filter()
    End Sub
    ''' <summary>
    ''' Runs on a pool thread during startup, so it shows errors only through ShowDetailedErrorSafe
    ''' and touches no controls. Code.dst_pages is replaced only after the fill has succeeded and
    ''' while the given token is not cancelled. If there is no connection, the previous pages stay in place.
    ''' </summary>
    Public Sub load_role_pages(ByVal role As String, Optional token As CancellationToken = Nothing)
        Dim code_location = "load_role_pages"
        Try
            Using cn = Code.GetConnection(60)
                If cn Is Nothing Then
                    Return
                End If

                ' DISTINCT drops duplicate rows when a role grants the same page more than once.
                ' Rows come back ordered by sort.
                Using cmd As New SqlClient.SqlCommand("
    SELECT DISTINCT
        ROLE_PRIV.ROLE_CODE,
        sys_pages.parent_page_id,
        sys_pages.name,
        sys_pages.Icon_Name,
        sys_pages.form_name,
        sys_pages.active,
        sys_pages.sort,
        sys_pages.page_id
    FROM ROLE_PRIV
    INNER JOIN sys_pages ON ROLE_PRIV.PRIV_CODE = sys_pages.page_id
    WHERE ROLE_PRIV.ROLE_CODE = @role
    ORDER BY sys_pages.sort ASC;", cn)

                    cmd.CommandTimeout = 120
                    ' The role is sent as a varchar(50) parameter, not spliced into the SQL text.
                    cmd.Parameters.Add("@role", SqlDbType.VarChar, 50).Value = role
                    Using daf As New SqlClient.SqlDataAdapter(cmd)
                        Dim dst As New DataSet()
                        daf.Fill(dst, "pages")
                        If token.IsCancellationRequested Then Return
                        Code.dst_pages = dst
                    End Using
                End Using
            End Using

            ' When the DAYTM system parameter is anything other than 0 (a missing value counts as
            ' 0), the first page with form_name Day_End and the first with AdjustDay_End are
            ' removed, so the menus never show them. This is reached only after a completed,
            ' uncancelled fill, and only one row per form name is removed.
            Dim dashCheck As String = mycon.IsNull(Code.get_system_parameter_value("DAYTM"), 0).ToString

            If dashCheck <> "0" AndAlso Code.dst_pages IsNot Nothing AndAlso Code.dst_pages.Tables.Count > 0 Then
                Dim pagesTable As DataTable = Code.dst_pages.Tables(0)

                ' Remove day end pages
                For Each dayEndForm As String In New String() {"Day_End", "AdjustDay_End"}
                    ' Single quotes are doubled to fit the DataTable filter expression syntax.
                    Dim dayEndRows() As DataRow = pagesTable.Select("form_name = '" & dayEndForm.Replace("'", "''") & "'")
                    If dayEndRows.Length > 0 Then
                        pagesTable.Rows.Remove(dayEndRows(0))
                    End If
                Next

            End If
        Catch ex As Exception
            ShowDetailedErrorSafe(ex, "Load Role Pages", code_location)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the rows of the "pages" table whose form_name equals formName. The name goes into
    ''' the quoted filter unchanged.
    ''' </summary>
    Public Function SearchFormName(ByVal formName As String) As DataRow()
        Dim rows() As DataRow = dst_pages.Tables("pages").Select(String.Format("form_name = '{0}'", formName))
        Return rows
    End Function
    ''' <summary>
    ''' Without parent_page_id, rebuilds the whole main rail: an optional Dashboard button, then one
    ''' radio per top-level page, with the first control checked. With a parent id, it fills the
    ''' Items of a cls_pages control with that parent's child rows; any other control is left
    ''' unchanged. Must run on the UI thread.
    ''' </summary>
    Public Sub load_pages(ByVal cl As Control, ByVal parent_page_id As String)
        Try
            ' With no pages loaded, only a warning appears and the current menu stays as it is,
            ' because nothing has been cleared yet.
            If dst_pages Is Nothing OrElse dst_pages.Tables.Count = 0 Then
                Code.MsgBox("No data available in the dataset.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If String.IsNullOrEmpty(parent_page_id) Then
                fl_main.AutoScroll = True
                ClearDynamicControls(fl_main)

                pnl_sub.Visible = True

                ' Top-level pages are the rows whose parent_page_id is NULL.
                Dim rows() As DataRow = dst_pages.Tables(0).Select("parent_page_id is NULL ")

                ' The Dashboard button is added only when the user's desktop settings table has a
                ' row with page_id '06'.
                Dim dashRows() As DataRow = USRSET.Tables("desktop").Select("page_id='06'")
                If dashRows.Length > 0 Then
                    Dim rb As New RadioButton
                    With rb
                        ' ConfigureMainMenuButton below overwrites these colors and alignments.
                        ' Only Appearance, FlatStyle, Text, Tag and Image survive from this block.
                        .FlatAppearance.CheckedBackColor = Color.Orange
                        .FlatAppearance.BorderColor = Color.Silver
                        .FlatAppearance.BorderSize = 1
                        .Appearance = Appearance.Button
                        .FlatStyle = FlatStyle.Flat
                        .Text = "Dashboard"
                        .Tag = "DashBoard"
                        .Image = CreateResourceIcon("dashboard32", MainMenuIconSize, "dashboard")
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .TextAlign = ContentAlignment.MiddleRight
                        .BackColor = Color.Transparent
                    End With
                    ConfigureMainMenuButton(rb)

                    ' The dashboard opens on Click, not on CheckedChanged, so clicking the
                    ' already-checked button opens it again.
                    AddHandler rb.Click, Sub() OpenDashBoard()
                    fl_main.Controls.Add(rb)
                End If

                For Each row As DataRow In rows
                    Dim pagePic As Image = CreatePageResourceIcon(row, MainMenuIconSize)

                    Dim rb As New RadioButton
                    With rb
                        .FlatAppearance.CheckedBackColor = Color.Orange
                        .FlatAppearance.BorderColor = Color.Silver
                        .FlatAppearance.BorderSize = 1
                        .Appearance = Appearance.Button
                        .FlatStyle = FlatStyle.Flat
                        .Text = mycon.IsNull(Get_Page_Trans(row("page_id")), row("name")).ToString()

                        ' The Tag carries page_id, which RD_CheckedChanged uses to select this
                        ' page's children for the sub-module row.
                        .Tag = row("page_id")
                        .Image = pagePic
                        .ImageAlign = ContentAlignment.MiddleLeft
                        .TextAlign = ContentAlignment.MiddleRight
                        .BackColor = Color.Transparent
                    End With

                    ConfigureMainMenuButton(rb)
                    AddHandler rb.CheckedChanged, AddressOf RD_CheckedChanged
                    fl_main.Controls.Add(rb)
                Next

                ' Controls(0) is the Dashboard button when it exists, and every control added here
                ' is a RadioButton. Checking a page button raises RD_CheckedChanged, which fills
                ' the sub-module row. The Dashboard button reacts only to Click, so checking it in
                ' code styles it without opening the dashboard.
                If fl_main.Controls.Count > 0 Then
                    DirectCast(fl_main.Controls(0), RadioButton).Checked = True
                    ApplyRadioGroupVisualState(fl_main)
                End If
            Else
                Dim cPage As cls_pages = TryCast(cl, cls_pages)
                If cPage IsNot Nothing Then
                    ' Items is cleared first, so repeated calls replace the rows instead of adding
                    ' to them.
                    cPage.Items.Clear()
                    Dim rows() As DataRow = dst_pages.Tables(0).Select("parent_page_id='" & parent_page_id & "'")
                    For Each row As DataRow In rows
                        cPage.Items.Add(row)
                    Next
                End If
            End If
        Catch ex As Exception
            ShowDetailedErrorSafe(ex, "Load Pages")
        End Try


    End Sub
    ''' <summary>
    ''' Created by the first OpenDashBoard call and kept. Later calls only show the panel again, so
    ''' Code.Business_type at first use decides the dashboard type.
    ''' </summary>
    Private dashboard As UserControl
    ''' <summary>
    ''' Chooses the dashboard control by business type and runs its initial load. Making the panel
    ''' visible lets its VisibleChanged handler hide the sub-module row and bring the dashboard to
    ''' the front.
    ''' </summary>
    Public Sub OpenDashBoard()
        If IsNothing(dashboard) Then
            Select Case Code.Business_type
                Case LanriDex.LanriDex.BusinessType.Document_Clearance

                    dashboard = New Dash_Board_Document_Clearance
                    Dim dash As Dash_Board_Document_Clearance = CType(dashboard, Dash_Board_Document_Clearance)
                    dash.cmb_job.SelectedIndex = 0
                    dash.load_history()

                Case LanriDex.LanriDex.BusinessType.Jewellery
                    dashboard = New Dash_Board_Jewellery
                    Dim dash As Dash_Board_Jewellery = CType(dashboard, Dash_Board_Jewellery)
                    dash.Apply()

                Case Else

                    dashboard = New Dash_Board_Basic
                    Dim dash As Dash_Board_Basic = CType(dashboard, Dash_Board_Basic)
                    dash.Load_DashBoard()

            End Select

            ' Docked to fill the dashboard panel. It is added only once, together with its
            ' creation.
            dashboard.Dock = DockStyle.Fill
            pnl_baisc_dash_board.Controls.Add(dashboard)
        End If
        pnl_baisc_dash_board.Visible = True

    End Sub
    ''' <summary>
    ''' RD_CheckedChanged is bound to this field through Handles and, separately, through AddHandler
    ''' to each main page button.
    ''' </summary>
    Private WithEvents RD As RadioButton
    ''' <summary>
    ''' Shows usr_id in the user label and pos_id in brackets, then translates the form.
    ''' ApplyShellLabels writes user_name and the bare pos_id into the same labels.
    ''' </summary>
    Public Sub loading()
        lbl_user_name.Text = usr_id
        SETLABELS()
        Set_Translation(Me, False, Nothing)
    End Sub
    ''' <summary>
    ''' Shows pos_id in brackets, for example "(3)".
    ''' </summary>
    Public Sub SETLABELS()
        Me.lbl_posid.Text = "(" + pos_id + ")"
    End Sub
    ''' <summary>
    ''' Cancels the current startup run and stops the periodic timer first, so no deferred callback
    ''' or tick acts on a closing form. It then disposes the stored login form if there is one, and
    ''' kills every running process named frmmain.
    ''' </summary>
    Private Sub frmfirst_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CancelCurrentStartup()
        Timer1.Stop()

        If Not IsNothing(Old_Program.login) Then
            Old_Program.login.Dispose()
        End If

        Dim processList As Process() = Process.GetProcessesByName("frmmain")
        For Each inst As Process In processList
            inst.Kill()
        Next

    End Sub


    Private Sub frmfirst_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeShellAfterLogin("frmfirst_Load")
    End Sub

    ''' <summary>
    ''' Shared by the first load and by a user change. Any earlier startup run is cancelled and the
    ''' timer stopped before anything else. Per-step times go to PerfLog, restarting the step
    ''' stopwatch after each mark. The Finally marks TOTAL even when a step throws or returns early.
    ''' </summary>
    Private Sub InitializeShellAfterLogin(scope As String)
        Dim totalSw As Stopwatch = PerfLog.StartScope(scope)
        Dim shellSw As Stopwatch = Stopwatch.StartNew()
        Try
            CancelCurrentStartup()
            Timer1.Stop()
            Me.Text = "Max Retail Solution v." & Application.ProductVersion.ToString
            PerfLog.Mark(scope, "Set title", shellSw.ElapsedMilliseconds)
            shellSw.Restart()

            ApplyModernShellChrome()
            PerfLog.Mark(scope, "Apply shell chrome", shellSw.ElapsedMilliseconds)
            shellSw.Restart()

            ' In the designer, only the chrome is applied.
            If DesignMode Then Exit Sub

            ' Users with the Display_POS right never see the shell. It is hidden, no menu is
            ' loaded, and a Cash_Main form opens instead, either through the modern POS request or
            ' directly.
            If Code.Display_POS(Code.Rights.Display_POS) Then
                Me.Visible = False
                If IsModernPosStartupRequested() Then
                    ShowRequestedModernPos()
                    PerfLog.Mark(scope, "Open Modern POS", shellSw.ElapsedMilliseconds)
                    shellSw.Restart()
                Else
                    Dim m As New Cash_Main
                    m.Show()
                    Me.Hide()
                    PerfLog.Mark(scope, "Open POS", shellSw.ElapsedMilliseconds)
                    shellSw.Restart()
                End If
                Return
            End If

            ApplyShellLabels()
            PerfLog.Mark(scope, "Set labels", shellSw.ElapsedMilliseconds)
            shellSw.Restart()

            Me.Visible = True
            SetStartupStatus("loading...")
            PerfLog.Mark(scope, "Show shell", shellSw.ElapsedMilliseconds)
            shellSw.Restart()

            ' BeginInvoke defers StartMainShellStartup until the current message, here the Load
            ' event, has finished. Without a handle it runs at once.
            If Me.IsHandleCreated Then
                Me.BeginInvoke(New MethodInvoker(AddressOf StartMainShellStartup))
            Else
                StartMainShellStartup()
            End If
        Catch ex As Exception
            ShowDetailedErrorSafe(ex, "Initialize Shell")
        Finally
            PerfLog.Mark(scope, "TOTAL", totalSw.ElapsedMilliseconds)
        End Try
    End Sub

    ''' <summary>
    ''' The server label reads "server\database", for example "SRV01\Shop". If no connection details
    ''' are selected, it shows only "\database", or nothing when the database name is blank too.
    ''' </summary>
    Private Sub ApplyShellLabels()
        Dim currentServer As String = String.Empty
        If mycon.selectedConnectionDetails IsNot Nothing Then
            currentServer = mycon.selectedConnectionDetails.Server_Name
        End If

        Dim connectionDetails As GreenTechConnections.GreenTechConnection = mycon.con()
        If connectionDetails IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(connectionDetails.Database_Name) Then
            currentServer &= "\" & connectionDetails.Database_Name
        End If

        lbl_servername.Text = currentServer
        lbl_posid.Text = pos_id
        lbl_user_name.Text = user_name
        lbl_branchname.Text = Branch_Name
    End Sub

    ''' <summary>
    ''' Reads the company logo file on a pool thread and hands a copy to pic_logo on the UI thread.
    ''' Cancellation ends the task quietly; other failures are only marked in the perf log.
    ''' </summary>
    Private Sub QueueCompanyLogoLoad(generation As Integer, token As CancellationToken)
        Dim capturedGeneration As Integer = generation
        Dim capturedToken As CancellationToken = token
        Dim _task As Task = Task.Run(Sub()
                                         Try
                                             capturedToken.ThrowIfCancellationRequested()

                                             Dim logoPath As String = Code.company_logo_path

                                             If String.IsNullOrWhiteSpace(logoPath) OrElse Not System.IO.File.Exists(logoPath) Then
                                                 Exit Sub
                                             End If

                                             Dim previewImage As Image = Nothing
                                             Using fs As New System.IO.FileStream(logoPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                                                 Using sourceImage As Image = Image.FromStream(fs)
                                                     ' Cloned before the stream closes, because an image
                                                     ' decoded from a stream needs that stream for its
                                                     ' lifetime.
                                                     previewImage = DirectCast(sourceImage.Clone(), Image)
                                                 End Using
                                             End Using

                                             ' Checked again after the file work, so a run
                                             ' cancelled in the meantime skips the UI hand-off.
                                             capturedToken.ThrowIfCancellationRequested()
                                             ' False from BeginOnUi means the callback will never
                                             ' run, so the pool thread disposes the image itself.
                                             If Not BeginOnUi(Sub()
                                                                  Try
                                                                      ' Checked again on the UI thread, because a newer
                                                                      ' run may have started while the callback waited in
                                                                      ' the queue.
                                                                      If Not IsCurrentStartup(capturedGeneration, capturedToken) Then
                                                                          If previewImage IsNot Nothing Then previewImage.Dispose()
                                                                          Exit Sub
                                                                      End If

                                                                      pic_logo.Image = previewImage
                                                                  Catch ex As Exception
                                                                      If previewImage IsNot Nothing Then previewImage.Dispose()
                                                                      ShowDetailedErrorSafe(ex, "Load Company Logo")
                                                                  End Try
                                                              End Sub) AndAlso previewImage IsNot Nothing Then
                                                 previewImage.Dispose()
                                             End If
                                         Catch ex As OperationCanceledException
                                         Catch ex As Exception
                                             PerfLog.Mark("frmfirst_startup_background", "Load logo FAILED: " & ex.Message, 0)
                                         End Try
                                     End Sub, capturedToken)
    End Sub

    ''' <summary>
    ''' Starts the item-master refresh on BackgroundWorker1 unless it is already running. A busy
    ''' worker means a refresh is in progress, so the request is dropped, not queued.
    ''' </summary>
    Private Sub QueueItemMasterCacheRefresh()
        Try
            If BackgroundWorker1 IsNot Nothing AndAlso Not BackgroundWorker1.IsBusy Then
                BackgroundWorker1.RunWorkerAsync()
            End If
        Catch ex As Exception
            ShowDetailedErrorSafe(ex, "Queue Item Master Cache")
        End Try
    End Sub

    ''' <summary>
    ''' True when the program requested the modern POS start by name, compared case-insensitively.
    ''' </summary>
    Private Function IsModernPosStartupRequested() As Boolean
        Return String.Equals(Program.RequestedStartupFormName, "CashMainModern", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Clears the request first, so a later re-initialisation takes the ordinary path, then shows
    ''' Cash_Main and hides the shell.
    ''' </summary>
    Private Sub ShowRequestedModernPos()
        Program.RequestedStartupFormName = Nothing

        Dim posForm As New Cash_Main()
        ' Closing that POS form closes this hidden shell as well. Errors during that close are
        ' ignored.
        AddHandler posForm.FormClosed, Sub(sender, args)
                                           Try
                                               If Not Me.IsDisposed Then
                                                   Me.Close()
                                               End If
                                           Catch
                                           End Try
                                       End Sub

        posForm.Show()
        Me.Hide()
    End Sub
    ''' <summary>
    ''' The device start runs on Shown, after the window is first displayed, outside the Load path.
    ''' </summary>
    Private Sub frmfirst_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If DesignMode Then Exit Sub

        StartZatcaBackground()
    End Sub

    ''' <summary>
    ''' Reads company_master and stores LIC_NO and company_vat_ref in Code; with several rows, the
    ''' last row read wins. ZatcaStartBackground calls it on a pool thread, so errors go through
    ''' ShowDetailedErrorSafe.
    ''' </summary>
    Sub LoadCompany()
        Try
            Using cn = Code.GetConnection(60)
                Dim query As String = "SELECT LIC_NO,company_vat_ref FROM company_master"
                Using command As SqlCommand = New SqlCommand(query, cn)
                    Using reader As SqlDataReader = command.ExecuteReader()
                        While reader.Read()
                            Code.RegisterNo = reader("LIC_NO").ToString() ' Cast to String
                            Code.VatNumber = reader("company_vat_ref").ToString() ' Cast to String
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ShowDetailedErrorSafe(ex, "Load Company", "Error loading devices")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the reorder alert and then the expiry alert as modal dialogs, each only when the user
    ''' holds the matching right. Using disposes each dialog once it closes. Must run on the UI
    ''' thread.
    ''' </summary>
    Private Sub DisplayAlerts()
        If GetRights(Rights.inv_reorder_alert, False) Then
            Using d1 As New frm_inv_alert
                d1.AutoDisplay = True
                d1.ShowDialog()
            End Using
        End If
        If GetRights(Rights.allow_expired_item_alert, False) Then
            Using d2 As New frm_expire_items_alert
                d2.ShowDialog()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' btn_details_Click is bound to this field through Handles and, separately, through AddHandler
    ''' to each page tile.
    ''' </summary>
    Private WithEvents btn_details As Button
    ''' <summary>
    ''' Runs for both the newly checked and the newly unchecked main button; only the checked one
    ''' continues. It hides the dashboard, clears the sub-module row and the tiles, adds one
    ''' sub-module radio per child page of the checked button's Tag, and checks the first.
    ''' </summary>
    Private Sub RD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RD.CheckedChanged
        Try
            Dim conPanel As RadioButton = CType(sender, RadioButton)

            If Not conPanel.Checked Then Exit Sub

            ' Hiding the dashboard panel lets its VisibleChanged handler bring the sub-module row
            ' and the tiles back to the front.
            pnl_baisc_dash_board.Visible = False
            ApplyRadioGroupVisualState(fl_main)

            ' The tiles are cleared too, so the previous module's tiles do not remain when the new
            ' module has no sub-modules.
            ClearDynamicControls(fl_sub)
            ClearDynamicControls(fl_details)

            Dim rows() As DataRow = dst_pages.Tables(0).Select("parent_page_id='" & conPanel.Tag & "'")

            For Each row As DataRow In rows
                Dim pagePic As Image = CreatePageResourceIcon(row, SubMenuIconSize)

                Dim rb As New RadioButton With {
                    .Appearance = Appearance.Button,
                    .FlatStyle = FlatStyle.Flat,
                    .BackColor = Color.Transparent,
                    .Text = CStr(mycon.IsNull(Get_Page_Trans(row("page_id")), row("name"))),
                    .Tag = row("page_id"),
                    .Image = pagePic,
                    .ImageAlign = ContentAlignment.MiddleLeft,
                    .TextAlign = ContentAlignment.MiddleRight
                }

                ' The icon is already on the button here, which matters because the measured width
                ' includes the image width plus 10.
                ConfigureSubMenuButton(rb)
                ' Set checked state colors similar to main-submenu radio buttons
                rb.FlatAppearance.CheckedBackColor = ShellPrimary
                rb.FlatAppearance.BorderColor = ShellBorder
                rb.FlatAppearance.BorderSize = 1

                AddHandler rb.CheckedChanged, AddressOf RD_Sub_CheckedChanged
                fl_sub.Controls.Add(rb)
            Next

            ' Checking the first sub-module raises RD_Sub_CheckedChanged, which builds that
            ' sub-module's tiles.
            If fl_sub.Controls.Count > 0 Then
                DirectCast(fl_sub.Controls(0), RadioButton).Checked = True
                ApplyRadioGroupVisualState(fl_sub)
            End If

        Catch ex As Exception
            ' Uses the UI-thread error box directly, because this handler runs from control events
            ' on the UI thread.
            ShowDetailedError(ex, "RD Checked Changed")
        End Try

    End Sub

    ''' <summary>
    ''' Builds one tile per child page of the checked sub-module; the event for the unchecked
    ''' sibling is ignored. Existing tiles are cleared before the new ones are added.
    ''' </summary>
    Private Sub RD_Sub_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If DirectCast(sender, RadioButton).Checked = True Then
            ApplyRadioGroupVisualState(fl_sub)
            Dim rows() As DataRow = dst_pages.Tables(0).Select(String.Format("parent_page_id='{0}'", DirectCast(sender, RadioButton).Tag.ToString))
            ClearDynamicControls(fl_details)

            For Each row As DataRow In rows
                Dim btn As New Button()
                Dim pagePic As Image = CreatePageResourceIcon(row, DetailMenuIconSize)
                With btn
                    ' ConfigureDetailMenuButton below replaces these border and background
                    ' settings.
                    .FlatStyle = FlatStyle.Flat
                    .FlatAppearance.CheckedBackColor = Color.Orange
                    .FlatAppearance.BorderColor = Color.Silver
                    .FlatAppearance.BorderSize = 1
                    .BackColor = Color.Transparent

                    .Text = mycon.IsNull(Get_Page_Trans(mycon.IsNull(row("page_id"), "").ToString), row("name")).ToString
                    .Tag = row("page_id")
                    .Image = pagePic
                    .ImageAlign = ContentAlignment.TopCenter
                    .TextAlign = ContentAlignment.BottomCenter
                    ' Replaces the page_id set above. btn_details_Click needs the whole DataRow to
                    ' read form_name and page_id.
                    .Tag = row
                End With

                ' The image is assigned before this call because the tile height is computed from
                ' the image height.
                ConfigureDetailMenuButton(btn)
                AddHandler btn.Click, AddressOf btn_details_Click

                fl_details.Controls.Add(btn)
            Next
        End If

    End Sub


    ''' <summary>
    ''' Flashes the form's title bar once on NT-based Windows through the Win32 function declared
    ''' above.
    ''' </summary>
    Private Sub FlashWindow(ByVal frm As Form)
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Call FlashWindow(frm.Handle, True)
    End Sub
    ''' <summary>
    ''' An open form whose Name matches the page's form_name is brought back instead of opening a
    ''' second copy. Otherwise the form is created by reflection from the entry assembly as
    ''' "PrisaVex." plus form_name. If no such type exists, CreateInstance returns Nothing and
    ''' nothing opens.
    ''' </summary>
    Private Sub btn_details_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_details.Click
        Try
            ' sender.Tag is read late-bound, which works only while Option Strict is off.
            If sender Is Nothing OrElse sender.Tag Is Nothing Then Exit Sub

            Dim row As DataRow = TryCast(sender.Tag, DataRow)
            If row Is Nothing Then Exit Sub

            ' A DBNull form_name gives an empty string through ToString, and the next check exits.
            Dim formName As String = row("form_name")?.ToString()

            If String.IsNullOrEmpty(formName) Then Exit Sub
            ' An already open form is found by its Name.
            Dim f = System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f1) f1.Name = formName)
            If Not IsNothing(f) Then
                If f.WindowState = FormWindowState.Minimized Then
                    f.WindowState = FormWindowState.Normal
                End If

                f.BringToFront()
                f.Activate()

                ' Focused is False for a form whose focus sits on a child control, so the flash
                ' can happen even after Activate succeeded.
                If Not f.Focused Then
                    FlashWindow(f)
                End If

                Exit Sub
            End If
            ' CreateInstance needs a public parameterless constructor and matches the type name
            ' case-sensitively.
            Dim frm As Form = CType(Reflection.Assembly.GetEntryAssembly().CreateInstance("PrisaVex." & formName), Form)
            If Not IsNothing(frm) Then
                frm.Tag = row("page_id")
                frm.Show()
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, MsgBoxStyle.Critical, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub Refresh_Report_Sizes()
    End Sub

    ''' <summary>
    ''' Re-entrancy flag for load_item_master_filter: a call that finds it set returns at once.
    ''' </summary>
    Public Property Start_Synch As Boolean = False
    ''' <summary>
    ''' Incremental item cache refresh. Calls get_item_master_filter for the default location with
    ''' the last sync time, or DBNull when none is recorded, maps each row, and merges the batch
    ''' into ItemMasterList. Transient SQL transport failures clear the connection pools and are
    ''' logged quietly; other errors are logged and shown.
    ''' </summary>
    Public Sub load_item_master_filter()
        If Start_Synch Then Exit Sub
        Start_Synch = True

        Try
            Using cn = Code.GetConnection(60)
                ' A connection that is missing or not open ends the refresh early; the Finally
                ' still clears Start_Synch.
                If cn Is Nothing OrElse Not cn.State = ConnectionState.Open Then Exit Sub

                Dim synchValue As Object = DBNull.Value
                If Last_Synch_Items_datetime IsNot Nothing Then
                    ' Sent as text formatted yyyy-MM-dd HH:mm:ss, so fractions of a second are
                    ' dropped.
                    synchValue = CDate(Last_Synch_Items_datetime).ToString("yyyy-MM-dd HH:mm:ss")
                End If

                Using cmd As New SqlCommand("get_item_master_filter", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 180
                    cmd.Parameters.AddWithValue("@locn", Default_Location_Code)
                    cmd.Parameters.AddWithValue("@synch", synchValue)

                    Dim newItems As New List(Of ItemMasterModel)()
                    ' Starts at the previous sync time, so the stored time never moves backwards
                    ' when the batch holds only older rows.
                    Dim batchMaxDate As Date = CDate(If(Last_Synch_Items_datetime, Date.MinValue))

                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        Dim item As ItemMasterModel
                        While dr.Read()
                            item = MapItemMaster(dr)
                            If item IsNot Nothing Then
                                newItems.Add(item)
                                If item.ModifiyDate > batchMaxDate Then
                                    batchMaxDate = item.ModifiyDate
                                End If
                            End If
                        End While
                    End Using

                    ' With an empty cache, the batch becomes the cache. Otherwise an item is keyed
                    ' by Code|Barcode|PriceCode, compared case-insensitively; cached items whose
                    ' key is in the batch are dropped and the batch is appended. Example: cache
                    ' A|111|P1 and B|222|P1 with batch a|111|p1 leaves B followed by the new a
                    ' entry.
                    If newItems.Count > 0 Then
                        If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then
                            ' First load - use all items
                            ItemMasterList = New List(Of ItemMasterModel)(newItems)
                        Else
                            ' Incremental update - remove stale entries then add updated ones
                            Dim newItemKeys As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                            For Each item As ItemMasterModel In newItems
                                If item Is Nothing Then Continue For
                                newItemKeys.Add($"{item.Code}|{item.Barcode}|{item.PriceCode}")
                            Next

                            ItemMasterList = (From item In ItemMasterList
                                              Where item IsNot Nothing AndAlso Not newItemKeys.Contains($"{item.Code}|{item.Barcode}|{item.PriceCode}")).ToList()
                            ItemMasterList.AddRange(
                                newItems.Where(Function(x As ItemMasterModel) x IsNot Nothing))
                        End If

                        ' The next sync time is the newest modifiy_date in the batch plus one
                        ' second. Example: 10:15:30.4 gives 10:15:31.4. It changes only when the
                        ' batch had at least one item.
                        If batchMaxDate > Date.MinValue Then
                            Last_Synch_Items_datetime = batchMaxDate.AddSeconds(1)
                        End If
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' Clearing the pools discards pooled connections after a transport failure, so the
            ' next attempt opens new ones. The failure is only logged, because Timer1 starts the
            ' refresh again later.
            If IsTransientSqlTransportFailure(ex) Then
                Try
                    SqlConnection.ClearAllPools()
                Catch
                End Try
                LogNonBlockingStartupWarning("load_item_master_filter", ex)
                Exit Sub
            End If

            ' Errors that are not transient are written to the event log and also shown to the
            ' user.
            GreenTechEventViewer.GreenTechEvent.Message("load_item_master_filter : " & ex.Message, EventLogEntryType.Information, Nothing)
            ShowDetailedErrorSafe(ex, "Load Item Master Filter", "load_item_master_filter")
        Finally
            ' Clears the flag on every exit path, including the early Exit Sub ones.
            Start_Synch = False
        End Try
    End Sub

    ' ── Helper detail ──────────────────────────────────────────────────────────────
    Private Function MapItemMaster(r As IDataRecord) As ItemMasterModel
        Try
            Dim item As New ItemMasterModel()

            item.VatMode = If(r.IsDBNull(r.GetOrdinal("vat_mode")), String.Empty, r("vat_mode").ToString())
            item.UnitPrice = If(r.IsDBNull(r.GetOrdinal("unit_price")), 0D, Convert.ToDecimal(r("unit_price")))
            item.PromotionDocRef = If(r.IsDBNull(r.GetOrdinal("promotion_doc_ref")), String.Empty, r("promotion_doc_ref").ToString())
            item.ArName = If(r.IsDBNull(r.GetOrdinal("ar_name")), String.Empty, r("ar_name").ToString())
            ' img is kept only when the value is a byte array; any other type leaves Img as
            ' Nothing.
            If Not r.IsDBNull(r.GetOrdinal("img")) AndAlso TypeOf r("img") Is Byte() Then
                item.Img = DirectCast(r("img"), Byte())
            Else
                item.Img = Nothing
            End If
            item.IsOpenPrice = Not r.IsDBNull(r.GetOrdinal("is_open_price")) AndAlso Convert.ToBoolean(r("is_open_price"))
            item.Leasing = Not r.IsDBNull(r.GetOrdinal("leasing")) AndAlso Convert.ToBoolean(r("leasing"))
            item.BatchRef = If(r.IsDBNull(r.GetOrdinal("batch_ref")), String.Empty, r("batch_ref").ToString())
            item.SalesLessStock = Not r.IsDBNull(r.GetOrdinal("sales_less_stock")) AndAlso Convert.ToBoolean(r("sales_less_stock"))
            item.SalesLessCost = Not r.IsDBNull(r.GetOrdinal("sales_less_cost")) AndAlso Convert.ToBoolean(r("sales_less_cost"))
            item.PriceCode = If(r.IsDBNull(r.GetOrdinal("Price_Code")), String.Empty, r("Price_Code").ToString())
            item.Barcode = If(r.IsDBNull(r.GetOrdinal("barcode")), String.Empty, r("barcode").ToString())
            item.Code = If(r.IsDBNull(r.GetOrdinal("code")), String.Empty, r("code").ToString())
            item.Name = If(r.IsDBNull(r.GetOrdinal("NAME")), String.Empty, r("NAME").ToString())
            item.ArDescr = If(r.IsDBNull(r.GetOrdinal("ar_descr")), String.Empty, r("ar_descr").ToString())
            item.Unit = If(r.IsDBNull(r.GetOrdinal("unit")), String.Empty, r("unit").ToString())
            ' GetOrdinal falls back to a case-insensitive match, but the spelling, including the
            ' space in "Sell Price", must match the procedure's columns exactly.
            item.SellPrice = If(r.IsDBNull(r.GetOrdinal("Sell Price")), 0D, Convert.ToDecimal(r("Sell Price")))
            item.Factor = If(r.IsDBNull(r.GetOrdinal("Factor")), 0D, Convert.ToDecimal(r("Factor")))
            item.StockType = If(r.IsDBNull(r.GetOrdinal("Stock_type")), String.Empty, r("Stock_type").ToString())
            item.TaxHeaderID = If(r.IsDBNull(r.GetOrdinal("taxHeaderID")), 0, Convert.ToInt32(r("taxHeaderID")))
            item.BuyPrice = If(r.IsDBNull(r.GetOrdinal("buy_price")), 0D, Convert.ToDecimal(r("buy_price")))
            item.LastBuyPrice = If(r.IsDBNull(r.GetOrdinal("last_buy_price")), 0D, Convert.ToDecimal(r("last_buy_price")))
            item.ForceBatchRef = Not r.IsDBNull(r.GetOrdinal("force_batch_ref")) AndAlso Convert.ToBoolean(r("force_batch_ref"))
            item.Descr = If(r.IsDBNull(r.GetOrdinal("descr")), String.Empty, r("descr").ToString())
            item.OnHand = If(r.IsDBNull(r.GetOrdinal("ON_HAND")), 0D, Convert.ToDecimal(r("ON_HAND")))
            item.Locn = If(r.IsDBNull(r.GetOrdinal("LOCN")), String.Empty, r("LOCN").ToString())
            item.AvgCost = If(r.IsDBNull(r.GetOrdinal("avg_cost")), 0D, Convert.ToDecimal(r("avg_cost")))
            ' A missing modifiy_date becomes Date.MinValue, which never raises the batch's newest
            ' date.
            item.ModifiyDate = If(r.IsDBNull(r.GetOrdinal("modifiy_date")), Date.MinValue, Convert.ToDateTime(r("modifiy_date")))
            item.Caption = If(r.IsDBNull(r.GetOrdinal("caption")), String.Empty, r("caption").ToString())
            item.ModifireGroupId = If(r.IsDBNull(r.GetOrdinal("modifire_group_id")), 0, Convert.ToInt32(r("modifire_group_id")))
            item.AutoPopup = Not r.IsDBNull(r.GetOrdinal("auto_popup")) AndAlso Convert.ToBoolean(r("auto_popup"))
            item.EnUnitName = If(r.IsDBNull(r.GetOrdinal("enUnitName")), String.Empty, r("enUnitName").ToString())
            item.ArUnitName = If(r.IsDBNull(r.GetOrdinal("arUnitName")), String.Empty, r("arUnitName").ToString())
            item.nahraCode = If(r.IsDBNull(r.GetOrdinal("nahraCode")), String.Empty, r("nahraCode").ToString())
            item.GroupCode = If(r.IsDBNull(r.GetOrdinal("GroupCode")), String.Empty, r("GroupCode").ToString())
            item.GroupName = If(r.IsDBNull(r.GetOrdinal("GroupName")), String.Empty, r("GroupName").ToString())

            Return item
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("MapItemMaster: " & ex.Message, EventLogEntryType.Information, Nothing)
            ShowDetailedErrorSafe(ex, "Map Item Master")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Counts Timer1 ticks. On every 30th tick the service start is requested and the count resets
    ''' to 0.
    ''' </summary>
    Dim zatcaChecker As Integer = 0
    ''' <summary>
    ''' Each tick starts an item-master refresh if the worker is idle. The service step passes
    ''' "ObroVex" and 15000 to ServiceOps.StartServiceInBackground, so it runs at 30 times Timer1's
    ''' interval.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        zatcaChecker += 1
        If Not BackgroundWorker1.IsBusy Then
            BackgroundWorker1.RunWorkerAsync()
        End If
        If zatcaChecker >= 30 Then
            zatcaChecker = 0
            ServiceOps.StartServiceInBackground("ObroVex", 15000)
        End If

    End Sub
    ''' <summary>
    ''' After a language is chosen, stores its id, re-translates every open form, and rebuilds the
    ''' main rail so the menu captions use the new translations.
    ''' </summary>
    Private Sub ChangeLanguageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles btn_change_language.Click
        Dim frm As New frm_select_language
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            default_language_master_id = frm.ListBox1.SelectedValue
            btn_change_language.Text = frm.ListBox1.SelectedItem("language_en_name")
            For i As Integer = 0 To Application.OpenForms.Count - 1
                Dim frm1 As Form = Application.OpenForms(i)
                Set_Translation(frm1, False, Nothing)
            Next
            load_pages(Nothing, Nothing)

        End If
    End Sub
    ''' <summary>
    ''' Shows the login dialog until a login succeeds or the user agrees to exit. On success it
    ''' disposes open forms, reloads rights and re-runs the shell startup as on a first login.
    ''' Declining the exit question shows the login dialog again.
    ''' </summary>
    Private Sub ChangeUserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangeUserToolStripMenuItem.Click
        Try

            Dim lg As New login
            lg.Mode = login.Login_Mode.Change_User
            Do While True
                If lg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Goes from the last index down to 1, because disposing a form removes it from
                    ' OpenForms and would shift the later indexes. Index 0 is never disposed.
                    For i As Integer = Application.OpenForms.Count - 1 To 1 Step -1
                        Dim frm As Form = Application.OpenForms.Item(i)
                        If frm.Name Is "frmfirst" Then Continue For
                        frm.Dispose()
                    Next

                    Old_Program.frmsplash.Load_User_Rightes()
                    InitializeShellAfterLogin("frmfirst_change_user")
                    Me.Text = LanriDex.ValueParse.ToStr(Code.Get_Page_Trans(LanriDex.ValueParse.ToStr(Me.Tag, "")), Me.Text)
                    Set_Translation(Me, True, Nothing)

                    Exit Do


                Else
                    ' End stops the process at once, without raising FormClosing on any form.
                    If Code.MsgBox("Can not skip login from safe mode,you want to close Prisavex ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                        End
                    End If

                End If
            Loop



        Catch ex As Exception
            ShowDetailedError(ex, "Change User")
        End Try

    End Sub
    Private Sub ChangePasswordToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChangePasswordToolStripMenuItem.Click
        Dim f As New frmchangepassword
        f.TextBox1.Text = usr_id
        f.TextBox2.Text = user_name
        f.ShowDialog()
    End Sub
    Private Sub LogOutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogOutToolStripMenuItem.Click
        ' Logging out ends the whole process with End; it does not return to a login screen.
        If Code.MsgBox("are you sure want to logout?", "Close Solution", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            End

        End If
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

    End Sub
    ''' <summary>
    ''' The dashboard and the sub-module/tile area share the workspace. Showing the dashboard hides
    ''' the sub-module row and fills the area; hiding it restores the row and brings the tiles to
    ''' the front.
    ''' </summary>
    Private Sub pnl_baisc_dash_board_VisibleChanged(sender As Object, e As EventArgs) Handles pnl_baisc_dash_board.VisibleChanged
        If pnl_baisc_dash_board.Visible = True Then
            pnl_sub.Visible = False
            pnl_baisc_dash_board.Dock = DockStyle.Fill
            pnl_baisc_dash_board.BringToFront()
        Else
            pnl_sub.Visible = True
            pnl_sub.BringToFront()
            fl_details.BringToFront()
        End If
    End Sub

    Private Sub btn_about_us_Click(sender As Object, e As EventArgs) Handles btn_about_us.Click
        Dim f As New frm_about_us
        f.ShowDialog()
    End Sub

    Private Sub Timer1_Tick_1(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Async Sub, so callers cannot await it, and every error is caught inside. Each run cancels
    ''' the previous one and creates its own token source and generation. It loads the role pages on
    ''' a pool thread, then returns to the UI thread to build the menu and queue the deferred work,
    ''' checking IsCurrentStartup after each await.
    ''' </summary>
    Private Async Sub StartMainShellStartup()
        Dim token As CancellationToken
        Dim generation As Integer
        CancelCurrentStartup()
        Dim cts As New CancellationTokenSource()
        ' The new source is stored before the generation bump, so the CancelCurrentStartup of a
        ' later run can cancel it.
        _startupCancellation = cts
        ' Interlocked.Increment returns the new value, which becomes this run's generation.
        generation = Interlocked.Increment(_startupGeneration)
        token = cts.Token

        Dim scope As String = "frmfirst_startup_background"
        Dim totalSw As Stopwatch = PerfLog.StartScope(scope)
        Dim stepSw As Stopwatch = Stopwatch.StartNew()

        Try
            ' Yields to the message loop first, so the shell can paint its status before the work
            ' starts. The continuation resumes on the UI thread through the captured
            ' synchronization context.
            Await Task.Yield()

            SetStartupStatus("loading menu...")
            ' Code.role is read on the UI thread and captured, so the pool thread uses the role
            ' that was current when the run began.
            Dim role As String = Code.role
            ' Because the token is passed to Task.Run, a token cancelled before the task starts
            ' skips the work. The Await then throws OperationCanceledException, which is handled
            ' below as a cancelled run.
            Await Task.Run(Sub()
                               token.ThrowIfCancellationRequested()
                               load_role_pages(role, token)
                               token.ThrowIfCancellationRequested()
                           End Sub, token)
            PerfLog.Mark(scope, "load_role_pages (background)", stepSw.ElapsedMilliseconds)
            stepSw.Restart()

            ' A newer run or a closed form ends this one without touching the menu.
            If Not IsCurrentStartup(generation, token) Then Exit Sub

            SetStartupStatus("building menu...")
            load_pages(Nothing, Nothing)
            PerfLog.Mark(scope, "load_pages (ui)", stepSw.ElapsedMilliseconds)
            stepSw.Restart()

            If Not IsCurrentStartup(generation, token) Then Exit Sub

            SetStartupStatus(Nothing)

            ' The logo, the item cache and the alerts all start after the menu is built. Only the
            ' logo and the alerts receive this run's generation and token, so only they are
            ' dropped when a newer run starts.
            QueueCompanyLogoLoad(generation, token)
            QueueItemMasterCacheRefresh()
            QueueDeferredAlerts(generation, token)

            ' The periodic refresh starts only once the first menu has been built. Start is
            ' skipped if the timer is already running.
            If Not Timer1.Enabled Then
                Timer1.Start()
            End If
            PerfLog.Mark(scope, "Timer1.Start deferred", stepSw.ElapsedMilliseconds)
            stepSw.Restart()
        Catch ex As OperationCanceledException
            ' Cancellation happens when a newer run or the form closing replaces this run, so it
            ' is only marked in the perf log.
            PerfLog.Mark(scope, "CANCELED", stepSw.ElapsedMilliseconds)
        Catch ex As Exception
            ' For other errors, the Modules title shows "error" before the report appears.
            SetStartupStatus("error")
            ShowDetailedErrorSafe(ex, "Startup Background Loading")
        Finally
            PerfLog.Mark(scope, "TOTAL", totalSw.ElapsedMilliseconds)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the alert dialogs two seconds after it is called; the wait is cut short by the run's
    ''' token. It is called from the UI thread, so the await resumes there, where the modal dialogs
    ''' must be shown.
    ''' </summary>
    Private Async Sub QueueDeferredAlerts(generation As Integer, token As CancellationToken)
        Try
            Await Task.Delay(2000, token)
            If Not IsCurrentStartup(generation, token) Then Exit Sub

            DisplayAlerts()
        Catch ex As OperationCanceledException
        Catch ex As Exception
            ShowDetailedErrorSafe(ex, "Display Startup Alerts")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the company numbers, then creates a ZatcaDevice and asks it for the selected device on
    ''' a pool thread, waiting at most 10 seconds. Failures are marked in the perf log and reported
    ''' through ShowDetailedErrorSafe.
    ''' </summary>
    Public Async Function ZatcaStartBackground() As Task
        Dim scope As String = "ZatcaStart"
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Try
            LoadCompany()

            Using cts As New System.Threading.CancellationTokenSource(TimeSpan.FromSeconds(10))
                Dim zatcaTask As Task(Of Tuple(Of Global.FendaVex.ZatcaDevice, Object)) =
                    Task.Run(Function()
                                 Dim gtz As New Global.FendaVex.ZatcaDevice(mycon.selectedConnectionDetails, Nothing)
                                 Dim dev As Object = gtz.GetSelectedDevice()
                                 Return Tuple.Create(gtz, dev)
                             End Function, cts.Token)

                ' Task.Delay(-1) never finishes on its own, so WhenAny completes either with the
                ' device task or when the 10-second token cancels the delay.
                Dim completed As Task = Await Task.WhenAny(zatcaTask, Task.Delay(-1, cts.Token))

                ' On timeout, the device task is not awaited and keeps running.
                ' Code.FendaVex is set only when the device was created in time.
                If Not completed Is zatcaTask Then
                    PerfLog.Mark(scope, "TIMEOUT New ZatcaDevice", sw.ElapsedMilliseconds)
                    Exit Function

                Else
                    ' Awaiting the finished task unwraps its result, or rethrows its exception
                    ' into the Catch below.
                    Dim result As Tuple(Of Global.FendaVex.ZatcaDevice, Object) = Await zatcaTask
                    Code.FendaVex = result.Item1
                    Dim selectedDevice As Object = result.Item2
                End If
            End Using
        Catch ex As Exception
            PerfLog.Mark(scope, "FAILED: " & ex.Message, sw.ElapsedMilliseconds)
            ShowDetailedErrorSafe(ex, "Zatca Start", scope)
        Finally
            PerfLog.Mark(scope, "TOTAL", sw.ElapsedMilliseconds)
        End Try
    End Function
    ''' <summary>
    ''' Checks the license of this POS's reference, requests registration, and shows the remaining
    ''' days in lbl_license_remain.
    ''' </summary>
    Private Async Sub ToolStripButton3_ClickAsync(sender As Object, e As EventArgs) Handles btn_activate_license.Click

        Dim lic = New syslic.greentech(mycon.selectedConnectionDetails, "RETA")
        Dim rf_no = Old_Program.Get_POS_License_ref().ToString()
        Await lic.Is_Licened_DeviceAsync(rf_no)
        Dim regRequest = Await lic.Register_New()
        lbl_license_remain.Text = lic.Remaining_Day()

    End Sub
    ''' <summary>
    ''' Runs ZatcaStartBackground on the thread pool and does not wait for it, so LoadCompany and
    ''' the device work run off the UI thread. Errors are reported through ShowDetailedErrorSafe,
    ''' which moves the error box to the UI thread.
    ''' </summary>
    Public Sub StartZatcaBackground()
        Task.Run(Async Function()
                     Try
                         Await ZatcaStartBackground()
                     Catch ex As Exception
                         ShowDetailedErrorSafe(ex, "Start Zatca Background")
                     End Try
                 End Function)
    End Sub
End Class
