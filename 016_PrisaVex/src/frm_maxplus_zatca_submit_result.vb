' Shows the progress and outcome of one ZATCA document submission that runs in the background. It
' appears either as a small fixed dialog or, after ConfigureEmbeddedBadge, as a borderless child
' badge that fills its host. The constructor builds the controls and enters the processing state.
' The background work then reports through the three ThreadSafe methods, which move onto the UI
' thread and call ApplyResult, ApplyFailure or ApplyCancelled. Each of those sets the accent
' colour and drawn icon, fills the labels, and enables Details or badge clicks only while a
' positive outbox id is known. A dialog closes itself a minute after it is shown, and closing
' releases the timer, the icon bitmap and the tooltip.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Threading
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Security

Public Class frm_maxplus_zatca_submit_result
    Inherits Form

    ''' <summary>
    ''' Sixty thousand milliseconds is one minute. The timer using this interval is started in
    ''' OnShown only when the form is not an embedded badge.
    ''' </summary>
    Private Const AutoCloseIntervalMilliseconds As Integer = 60000

    ''' <summary>
    ''' Picks the mark that CreateStatusIcon draws and goes into the icon's accessible name.
    ''' Processing has no Case of its own, so it draws the Case Else shape.
    ''' </summary>
    Private Enum ResultVisualKind
        Processing = 0
        Success = 1
        Warning = 2
        Failed = 3
        Info = 4
    End Enum

    Private ReadOnly _documentKind As String
    Private ReadOnly _invoiceNo As String
    Private ReadOnly _branchCode As String
    ''' <summary>
    ''' Copied from each ProcessingResult. Only a value above zero enables Details, badge clicks and
    ''' the hand cursor, so zero or a negative value means no outbox record is known yet.
    ''' </summary>
    Private _outboxId As Long
    ''' <summary>
    ''' A null RequestId is stored as an empty string, so the request line shows "-".
    ''' </summary>
    Private _requestId As String
    ''' <summary>
    ''' Comes only from AttachCancellation. The form never creates or disposes it; it only calls
    ''' Cancel from the Cancel button.
    ''' </summary>
    Private _cancellationSource As CancellationTokenSource
    ''' <summary>
    ''' True from ApplySubmittingState until the first outcome arrives. btnCancel_Click ignores
    ''' clicks once it is false.
    ''' </summary>
    Private _isRunning As Boolean
    ''' <summary>
    ''' Latches after a success or warning status so that a later non-final result cannot repaint
    ''' over it. Only ApplyResult consults it.
    ''' </summary>
    Private _hasTerminalResult As Boolean
    ''' <summary>
    ''' Set by ConfigureEmbeddedBadge. It switches off button layout and auto-close, and switches on
    ''' badge layout and click handling.
    ''' </summary>
    Private _embeddedBadgeMode As Boolean

    Private ReadOnly statusStripe As New Panel()
    Private ReadOnly statusIcon As New PictureBox()
    Private ReadOnly lblCaption As New Label()
    Private ReadOnly lblTitle As New Label()
    Private ReadOnly lblMessage As New Label()
    Private ReadOnly lblInvoice As New Label()
    Private ReadOnly lblStatus As New Label()
    Private ReadOnly lblRequest As New Label()
    Private ReadOnly progress As New ProgressBar()
    Private ReadOnly actionPanel As New Panel()
    Private ReadOnly btnDetails As New Button()
    Private ReadOnly btnCancel As New Button()
    Private ReadOnly btnClose As New Button()
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so the handler can close the form
    ''' directly.
    ''' </summary>
    Private ReadOnly autoCloseTimer As New System.Windows.Forms.Timer()
    Private ReadOnly embeddedBadgeToolTip As New ToolTip()

    ''' <summary>
    ''' Null arguments become empty strings and every argument is trimmed, so the display code only
    ''' has to handle blank values.
    ''' </summary>
    Public Sub New(documentKind As String, invoiceNo As String, branchCode As String)
        _documentKind = If(documentKind, "").Trim()
        _invoiceNo = If(invoiceNo, "").Trim()
        _branchCode = If(branchCode, "").Trim()

        ' The controls must exist before ApplySubmittingState writes their text.
        InitializeResultUi()
        ApplySubmittingState()
    End Sub

    ''' <summary>
    ''' Without a source, Cancel only switches the display to the cancelled state.
    ''' </summary>
    Public Sub AttachCancellation(cancellationSource As CancellationTokenSource)
        _cancellationSource = cancellationSource
    End Sub

    ''' <summary>
    ''' Puts the form near the owner's bottom-right corner. For example, an owner at Left 100 and
    ''' Width 800, with this form 420 wide, gives X = 100 + 800 - 420 - 24 = 456. Math.Max keeps the
    ''' form at least 16 px inside the owner's top-left when the owner is smaller than the form.
    ''' Non-Form owners, and any exception, fall back to centring on the screen.
    ''' </summary>
    Public Sub PositionNearOwner(owner As IWin32Window)
        Try
            Dim ownerForm = TryCast(owner, Form)
            If ownerForm Is Nothing Then
                StartPosition = FormStartPosition.CenterScreen
                Return
            End If

            StartPosition = FormStartPosition.Manual
            Dim desiredX As Integer = ownerForm.Left + ownerForm.Width - Me.Width - 24
            Dim desiredY As Integer = ownerForm.Top + ownerForm.Height - Me.Height - 48
            Location = New Point(Math.Max(ownerForm.Left + 16, desiredX), Math.Max(ownerForm.Top + 16, desiredY))
        Catch
            StartPosition = FormStartPosition.CenterScreen
        End Try
    End Sub

    ''' <summary>
    ''' TopLevel False lets the form sit inside another control's Controls collection. Only the
    ''' stripe, icon, title and message stay visible, with smaller fonts. Call this before Show:
    ''' OnShown reads the flag to decide whether to start auto-close.
    ''' </summary>
    Public Sub ConfigureEmbeddedBadge()
        _embeddedBadgeMode = True

        TopLevel = False
        FormBorderStyle = FormBorderStyle.None
        ControlBox = False
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        Dock = DockStyle.Fill
        BackColor = Color.White
        MinimumSize = New Size(0, 48)

        lblCaption.Visible = False
        lblInvoice.Visible = False
        lblRequest.Visible = False
        lblStatus.Visible = False
        actionPanel.Visible = False
        btnDetails.Visible = False
        btnCancel.Visible = False
        btnClose.Visible = False
        progress.Visible = False

        statusStripe.Dock = DockStyle.Left
        statusStripe.Width = 4

        statusIcon.Size = New Size(24, 24)
        statusIcon.SizeMode = PictureBoxSizeMode.CenterImage
        lblTitle.Font = New Font(Font.FontFamily, 9.0F, FontStyle.Bold)
        lblTitle.AutoEllipsis = True
        lblMessage.Font = New Font(Font.FontFamily, 8.0F, FontStyle.Regular)
        lblMessage.AutoEllipsis = True
        lblMessage.ForeColor = Color.FromArgb(77, 91, 111)

        ' Click handlers are attached before UpdateEmbeddedBadgeClickState sets the cursor and
        ' tooltip on the same controls.
        ConfigureEmbeddedBadgeClickTargets()
        ApplyEmbeddedBadgeLayout()
        UpdateEmbeddedBadgeClickState()
    End Sub

    ''' <summary>
    ''' Callable from the background worker. Off the UI thread it queues ApplyResult with
    ''' BeginInvoke and returns without waiting. The disposed check skips forms that have already
    ''' closed.
    ''' </summary>
    Public Sub ApplyResultThreadSafe(result As ProcessingResult)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            BeginInvoke(New MethodInvoker(Sub() ApplyResult(result)))
        Else
            ApplyResult(result)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same marshalling pattern as ApplyResultThreadSafe, but always shows the failed
    ''' state.
    ''' </summary>
    Public Sub ApplyFailureThreadSafe(message As String)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            BeginInvoke(New MethodInvoker(Sub() ApplyFailure(message)))
        Else
            ApplyFailure(message)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same marshalling pattern, but shows the cancelled state.
    ''' </summary>
    Public Sub ApplyCancelledThreadSafe(message As String)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            BeginInvoke(New MethodInvoker(Sub() ApplyCancelled(message)))
        Else
            ApplyCancelled(message)
        End If
    End Sub

    ''' <summary>
    ''' Builds the fixed 404x222 dialog with absolute positions. Text starts at x 76, to the right
    ''' of the 40 px icon at x 24. The detail lines sit at y 105, 127 and 149.
    ''' </summary>
    Private Sub InitializeResultUi()
        Me.SuspendLayout()

        Text = "Max Plus ZATCA"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        BackColor = Color.White
        Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        ClientSize = New Size(404, 222)

        statusStripe.Dock = DockStyle.Left
        statusStripe.Width = 5
        Controls.Add(statusStripe)

        statusIcon.Location = New Point(24, 38)
        statusIcon.Size = New Size(40, 40)
        statusIcon.SizeMode = PictureBoxSizeMode.CenterImage
        statusIcon.BackColor = Color.White
        statusIcon.TabStop = False
        statusIcon.AccessibleName = "ZATCA status icon"
        Controls.Add(statusIcon)

        ' The 42 px bottom panel leaves 180 px above it, so the progress bar, which ends at y 176,
        ' stays clear of the buttons.
        actionPanel.Dock = DockStyle.Bottom
        actionPanel.Height = 42
        actionPanel.BackColor = Color.White
        Controls.Add(actionPanel)

        lblCaption.AutoSize = False
        lblCaption.Location = New Point(76, 14)
        lblCaption.Size = New Size(304, 16)
        lblCaption.Font = New Font(Font.FontFamily, 8.25F, FontStyle.Bold)
        lblCaption.ForeColor = Color.FromArgb(92, 108, 132)
        lblCaption.Text = "MAX PLUS ZATCA"
        Controls.Add(lblCaption)

        lblTitle.AutoSize = False
        lblTitle.Location = New Point(76, 32)
        lblTitle.Size = New Size(304, 25)
        lblTitle.Font = New Font(Font.FontFamily, 12.5F, FontStyle.Bold)
        lblTitle.ForeColor = Color.FromArgb(24, 38, 57)
        lblTitle.AutoEllipsis = True
        Controls.Add(lblTitle)

        lblMessage.AutoSize = False
        lblMessage.Location = New Point(76, 59)
        lblMessage.Size = New Size(304, 36)
        lblMessage.ForeColor = Color.FromArgb(50, 65, 86)
        lblMessage.AutoEllipsis = True
        Controls.Add(lblMessage)

        lblInvoice.AutoSize = False
        lblInvoice.Location = New Point(24, 105)
        lblInvoice.Size = New Size(356, 18)
        lblInvoice.ForeColor = Color.FromArgb(77, 91, 111)
        lblInvoice.AutoEllipsis = True
        Controls.Add(lblInvoice)

        lblStatus.AutoSize = False
        lblStatus.Location = New Point(24, 127)
        lblStatus.Size = New Size(356, 18)
        lblStatus.ForeColor = Color.FromArgb(77, 91, 111)
        lblStatus.AutoEllipsis = True
        Controls.Add(lblStatus)

        lblRequest.AutoSize = False
        lblRequest.Location = New Point(24, 149)
        lblRequest.Size = New Size(356, 18)
        lblRequest.ForeColor = Color.FromArgb(77, 91, 111)
        lblRequest.AutoEllipsis = True
        Controls.Add(lblRequest)

        progress.Location = New Point(24, 171)
        progress.Size = New Size(356, 5)
        progress.Style = ProgressBarStyle.Marquee
        progress.MarqueeAnimationSpeed = 25
        Controls.Add(progress)

        btnDetails.Size = New Size(78, 26)
        btnDetails.Text = "Details"
        btnDetails.Enabled = False
        ' Details starts disabled and is enabled only once an outcome supplies an outbox id above
        ' zero.
        AddHandler btnDetails.Click, AddressOf btnDetails_Click
        actionPanel.Controls.Add(btnDetails)

        btnCancel.Size = New Size(70, 26)
        btnCancel.Text = "Cancel"
        AddHandler btnCancel.Click, AddressOf btnCancel_Click
        actionPanel.Controls.Add(btnCancel)

        btnClose.Size = New Size(70, 26)
        btnClose.Text = "Close"
        ' Closing from here still runs OnFormClosed, which releases the timer, icon and tooltip.
        AddHandler btnClose.Click, Sub() Me.Close()
        actionPanel.Controls.Add(btnClose)

        AddHandler actionPanel.Resize, AddressOf actionPanel_Resize

        autoCloseTimer.Interval = AutoCloseIntervalMilliseconds
        AddHandler autoCloseTimer.Tick, AddressOf autoCloseTimer_Tick

        ' The first layout includes Cancel because the form starts in the processing state.
        LayoutActionButtons(True)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Runs once, from the constructor. Details stays visible but disabled, because no outbox id
    ''' exists yet.
    ''' </summary>
    Private Sub ApplySubmittingState()
        _isRunning = True
        ApplyResultVisual(ResultVisualKind.Processing, Color.FromArgb(12, 116, 122))
        lblTitle.Text = "Submitting to ZATCA"
        lblMessage.Text = "Submission is running in the background. You can continue working."
        lblInvoice.Text = "Document: " & DisplayValue(_invoiceNo) & "    Type: " & DisplayValue(_documentKind)
        lblStatus.Text = "Status: Processing"
        lblRequest.Text = "Request: waiting for platform response"
        progress.Visible = True
        btnDetails.Visible = True
        btnClose.Visible = True
        LayoutActionButtons(True)
        btnDetails.Enabled = False
        UpdateEmbeddedBadgeClickState()
        ApplyEmbeddedBadgeLayout()
    End Sub

    ''' <summary>
    ''' Maps a ProcessingResult to one of five visual outcomes. TerminalStatus is used, with
    ''' LocalStatus as the fallback when it is blank. The checks run in order, so a pending status
    ''' wins over the counts: "queued" with SuccessCount 1 shows pending, not success.
    ''' </summary>
    Private Sub ApplyResult(result As ProcessingResult)
        If result Is Nothing Then
            ' A missing result is shown as a failure rather than left in the processing state.
            ApplyFailure("No ZATCA processing result was returned.")
            Return
        End If

        Dim terminalStatus As String = FirstNonEmpty(result.TerminalStatus, result.LocalStatus)
        Dim isFinalStatus As Boolean = IsSuccessStatus(terminalStatus) OrElse IsWarningStatus(terminalStatus)

        ' Once success or a warning is shown, a non-final result is dropped entirely. A repeated
        ' final result still repaints.
        If _hasTerminalResult AndAlso Not isFinalStatus Then
            Return
        End If

        If isFinalStatus Then
            _hasTerminalResult = True
        End If

        ' Any result that gets this far ends the running state and removes Cancel, including a
        ' pending one.
        _isRunning = False
        progress.Visible = False
        LayoutActionButtons(False)

        _outboxId = result.OutboxId
        _requestId = If(result.RequestId, "")
        btnDetails.Enabled = _outboxId > 0

        ' The message goes through ZatcaRedactor.Redact with 4000 as its second argument before it
        ' is displayed.
        Dim safeMessage As String = ZatcaRedactor.Redact(If(result.Message, ""), 4000)
        ' A blank message is replaced by the counts. For example, 1 processed, 1 succeeded and 0
        ' failed gives "Processed=1, success=1, failed=0".
        If String.IsNullOrWhiteSpace(safeMessage) Then
            safeMessage = "Processed=" & result.ProcessedCount.ToString(Globalization.CultureInfo.InvariantCulture) &
                          ", success=" & result.SuccessCount.ToString(Globalization.CultureInfo.InvariantCulture) &
                          ", failed=" & result.FailedCount.ToString(Globalization.CultureInfo.InvariantCulture)
        End If

        If IsPendingStatus(terminalStatus) Then
            ApplyResultVisual(ResultVisualKind.Info, Color.FromArgb(72, 96, 126))
            lblTitle.Text = "ZATCA submission pending"
            safeMessage = FirstNonEmpty(safeMessage, "The document was submitted and is waiting for the final ZATCA status. You can keep saving and printing invoices.")
        ElseIf IsWarningStatus(terminalStatus) Then
            ApplyResultVisual(ResultVisualKind.Warning, Color.FromArgb(210, 134, 28))
            lblTitle.Text = "ZATCA accepted with warnings"
            safeMessage = BuildWarningDisplayMessage(safeMessage)
        ElseIf IsSuccessStatus(terminalStatus) OrElse (result.SuccessCount > 0 AndAlso result.FailedCount = 0) Then
            ApplyResultVisual(ResultVisualKind.Success, Color.FromArgb(18, 132, 85))
            lblTitle.Text = "ZATCA submission successful"
        ElseIf result.ProcessedCount = 0 AndAlso result.FailedCount = 0 Then
            ApplyResultVisual(ResultVisualKind.Info, Color.FromArgb(72, 96, 126))
            lblTitle.Text = "ZATCA submission skipped"
        Else
            ApplyResultVisual(ResultVisualKind.Failed, Color.FromArgb(176, 52, 42))
            lblTitle.Text = "ZATCA submission failed"
        End If

        lblMessage.Text = safeMessage
        ' The result's own invoice number is preferred over the one given to the constructor.
        lblInvoice.Text = "Document: " & DisplayValue(FirstNonEmpty(result.InvoiceNo, _invoiceNo)) & "    Type: " & DisplayValue(_documentKind)
        lblStatus.Text = "Status: " & DisplayValue(terminalStatus)
        lblRequest.Text = "Request: " & DisplayValue(_requestId) & "    Outbox: " & If(_outboxId > 0, _outboxId.ToString(Globalization.CultureInfo.InvariantCulture), "-")
        UpdateEmbeddedBadgeClickState()
        ApplyEmbeddedBadgeLayout()
    End Sub

    ''' <summary>
    ''' Leaves _outboxId and _requestId untouched, so it shows whatever the last result recorded, or
    ''' "-" before any result. A null message gets a default text before redaction.
    ''' </summary>
    Private Sub ApplyFailure(message As String)
        _isRunning = False
        progress.Visible = False
        LayoutActionButtons(False)
        ApplyResultVisual(ResultVisualKind.Failed, Color.FromArgb(176, 52, 42))
        lblTitle.Text = "ZATCA submission failed"
        lblMessage.Text = ZatcaRedactor.Redact(If(message, "Unexpected ZATCA error."), 4000)
        lblInvoice.Text = "Document: " & DisplayValue(_invoiceNo) & "    Type: " & DisplayValue(_documentKind)
        lblStatus.Text = "Status: Failed"
        lblRequest.Text = "Request: " & DisplayValue(_requestId) & "    Outbox: " & If(_outboxId > 0, _outboxId.ToString(Globalization.CultureInfo.InvariantCulture), "-")
        btnDetails.Enabled = _outboxId > 0
        UpdateEmbeddedBadgeClickState()
        ApplyEmbeddedBadgeLayout()
    End Sub

    ''' <summary>
    ''' Reached from the Cancel button and from ApplyCancelledThreadSafe. Like ApplyFailure, it
    ''' keeps the last known outbox and request ids.
    ''' </summary>
    Private Sub ApplyCancelled(message As String)
        _isRunning = False
        progress.Visible = False
        LayoutActionButtons(False)
        ApplyResultVisual(ResultVisualKind.Info, Color.FromArgb(72, 96, 126))
        lblTitle.Text = "ZATCA submission cancelled"
        lblMessage.Text = ZatcaRedactor.Redact(If(message, "The ZATCA background submission was cancelled."), 4000)
        lblInvoice.Text = "Document: " & DisplayValue(_invoiceNo) & "    Type: " & DisplayValue(_documentKind)
        lblStatus.Text = "Status: Cancelled"
        lblRequest.Text = "Request: " & DisplayValue(_requestId) & "    Outbox: " & If(_outboxId > 0, _outboxId.ToString(Globalization.CultureInfo.InvariantCulture), "-")
        btnDetails.Enabled = _outboxId > 0
        UpdateEmbeddedBadgeClickState()
        ApplyEmbeddedBadgeLayout()
    End Sub

    ''' <summary>
    ''' The old bitmap is disposed before the new one is assigned, so repeated state changes do not
    ''' pile up images. The size of 36 passes the 28 px minimum in CreateStatusIcon unchanged.
    ''' </summary>
    Private Sub ApplyResultVisual(kind As ResultVisualKind, accentColor As Color)
        statusStripe.BackColor = accentColor
        lblTitle.ForeColor = accentColor
        lblStatus.ForeColor = accentColor
        statusIcon.BackColor = Color.White
        statusIcon.AccessibleName = "ZATCA " & kind.ToString() & " status icon"
        DisposeStatusIcon()
        statusIcon.Image = CreateStatusIcon(kind, accentColor, 36)
    End Sub

    ''' <summary>
    ''' Detaches the image before disposing it, so the PictureBox never holds a disposed image.
    ''' Errors are ignored because this also runs during close.
    ''' </summary>
    Private Sub DisposeStatusIcon()
        Try
            If statusIcon IsNot Nothing AndAlso statusIcon.Image IsNot Nothing Then
                Dim oldImage As Image = statusIcon.Image
                statusIcon.Image = Nothing
                oldImage.Dispose()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only the dialog auto-closes; an embedded badge stays until its host removes it.
    ''' </summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        If Not _embeddedBadgeMode Then
            autoCloseTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' ApplyEmbeddedBadgeLayout returns at once for the dialog, so this only affects badges.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        ApplyEmbeddedBadgeLayout()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        DisposeAutoCloseTimer()
        DisposeStatusIcon()
        DisposeEmbeddedBadgeToolTip()
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' Stopping first makes the tick fire once, even if Close is cancelled by a FormClosing
    ''' handler.
    ''' </summary>
    Private Sub autoCloseTimer_Tick(sender As Object, e As EventArgs)
        autoCloseTimer.Stop()
        If Me.IsDisposed Then Return
        Me.Close()
    End Sub

    Private Sub DisposeAutoCloseTimer()
        Try
            RemoveHandler autoCloseTimer.Tick, AddressOf autoCloseTimer_Tick
            autoCloseTimer.Stop()
            autoCloseTimer.Dispose()
        Catch
        End Try
    End Sub

    Private Sub DisposeEmbeddedBadgeToolTip()
        Try
            embeddedBadgeToolTip.RemoveAll()
            embeddedBadgeToolTip.Dispose()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws a filled circle in the accent colour with a white mark. Mark coordinates are on a
    ''' 44-unit grid scaled to the bitmap. At size 36 the ratio is about 0.818, so the grid point
    ''' (22,22) maps to (18,18), and the pen is Max(2.5, 36/9) = 4 px wide. Sizes below 28 are
    ''' raised to 28.
    ''' </summary>
    Private Shared Function CreateStatusIcon(kind As ResultVisualKind, accentColor As Color, size As Integer) As Image
        Dim effectiveSize As Integer = Math.Max(28, size)
        Dim iconBitmap As New Bitmap(effectiveSize, effectiveSize)
        Using g As Graphics = Graphics.FromImage(iconBitmap)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            g.Clear(Color.Transparent)

            Using fill As New SolidBrush(accentColor)
                g.FillEllipse(fill, New Rectangle(1, 1, effectiveSize - 2, effectiveSize - 2))
            End Using

            Using markPen As New Pen(Color.White, Math.Max(2.5F, effectiveSize / 9.0F))
                markPen.StartCap = LineCap.Round
                markPen.EndCap = LineCap.Round
                markPen.LineJoin = LineJoin.Round

                Select Case kind
                    Case ResultVisualKind.Success
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 9, 22), ScaleStatusPoint(effectiveSize, 16, 29))
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 16, 29), ScaleStatusPoint(effectiveSize, 32, 13))
                    Case ResultVisualKind.Warning
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 22, 10), ScaleStatusPoint(effectiveSize, 22, 28))
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 22, 35), ScaleStatusPoint(effectiveSize, 22, 35))
                    Case ResultVisualKind.Failed
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 14, 14), ScaleStatusPoint(effectiveSize, 30, 30))
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 30, 14), ScaleStatusPoint(effectiveSize, 14, 30))
                    Case ResultVisualKind.Info
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 22, 18), ScaleStatusPoint(effectiveSize, 22, 32))
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 22, 11), ScaleStatusPoint(effectiveSize, 22, 11))
                    ' Processing lands here: a circle with two lines drawn out from its centre.
                    Case Else
                        g.DrawEllipse(markPen, ScaleStatusRect(effectiveSize, 12, 12, 20, 20))
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 22, 22), ScaleStatusPoint(effectiveSize, 22, 14))
                        g.DrawLine(markPen, ScaleStatusPoint(effectiveSize, 22, 22), ScaleStatusPoint(effectiveSize, 29, 25))
                End Select
            End Using
        End Using
        Return iconBitmap
    End Function

    ''' <summary>
    ''' The 44-unit design grid is scaled to the actual bitmap size. ScaleStatusRect below uses the
    ''' same ratio.
    ''' </summary>
    Private Shared Function ScaleStatusPoint(size As Integer, x As Single, y As Single) As PointF
        Dim ratio As Single = size / 44.0F
        Return New PointF(x * ratio, y * ratio)
    End Function

    Private Shared Function ScaleStatusRect(size As Integer, x As Single, y As Single, width As Single, height As Single) As RectangleF
        Dim ratio As Single = size / 44.0F
        Return New RectangleF(x * ratio, y * ratio, width * ratio, height * ratio)
    End Function

    ''' <summary>
    ''' Ignored once an outcome has arrived. The display switches to cancelled at once, without
    ''' waiting for the background work to stop. Any exception from Cancel, such as one from an
    ''' already disposed source, is ignored.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        If Not _isRunning Then Return

        Try
            If _cancellationSource IsNot Nothing Then
                _cancellationSource.Cancel()
            End If
            ApplyCancelled("Cancellation requested. The local document remains posted.")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Keeps whatever Cancel visibility the current state set when the panel is resized.
    ''' </summary>
    Private Sub actionPanel_Resize(sender As Object, e As EventArgs)
        LayoutActionButtons(btnCancel.Visible)
    End Sub

    ''' <summary>
    ''' Right-aligns the buttons 18 px from the panel edge with 8 px gaps. At width 404, Close is at
    ''' 404 - 18 - 70 = 316, Cancel at 316 - 8 - 70 = 238 and Details at 238 - 8 - 78 = 152. y is
    ''' Max(10, (42 - 26) / 2) = 10. Before the panel has a width, the form's width is used. Badges
    ''' return early so their buttons stay hidden.
    ''' </summary>
    Private Sub LayoutActionButtons(showCancel As Boolean)
        If _embeddedBadgeMode Then Return

        btnCancel.Visible = showCancel
        btnDetails.Visible = True
        btnClose.Visible = True

        Dim panelWidth As Integer = If(actionPanel.ClientSize.Width > 0, actionPanel.ClientSize.Width, ClientSize.Width)
        Dim y As Integer = Math.Max(10, CInt((actionPanel.ClientSize.Height - btnClose.Height) / 2))
        Dim rightX As Integer = panelWidth - 18

        btnClose.Location = New Point(rightX - btnClose.Width, y)

        If showCancel Then
            btnCancel.Location = New Point(btnClose.Left - 8 - btnCancel.Width, y)
            btnDetails.Location = New Point(btnCancel.Left - 8 - btnDetails.Width, y)
        Else
            btnDetails.Location = New Point(btnClose.Left - 8 - btnDetails.Width, y)
        End If
    End Sub

    ''' <summary>
    ''' Lays out the badge from its client size, treating widths below 140 as 140 and heights below
    ''' 44 as 44. For example, 300x48 gives a 22 px icon at (12,13), content from x 42 with width
    ''' 250, the title at y 5 and the message at y 24 with height 20. Below 58 px the icon and
    ''' margins shrink. The status line appears only at heights of 82 or more.
    ''' </summary>
    Private Sub ApplyEmbeddedBadgeLayout()
        If Not _embeddedBadgeMode OrElse Me.IsDisposed Then Return

        Try
            Me.SuspendLayout()

            Dim totalWidth As Integer = Math.Max(140, ClientSize.Width)
            Dim totalHeight As Integer = Math.Max(44, ClientSize.Height)
            Dim iconSize As Integer = If(totalHeight < 58, 22, 26)
            Dim contentLeft As Integer = 12 + iconSize + 8
            Dim contentWidth As Integer = Math.Max(40, totalWidth - contentLeft - 8)
            Dim titleTop As Integer = If(totalHeight < 58, 5, 8)
            Dim statusTop As Integer = titleTop + 19

            ' Controls are hidden again on every pass because ApplySubmittingState and ApplyResult
            ' set some of them visible.
            lblCaption.Visible = False
            lblInvoice.Visible = False
            lblRequest.Visible = False
            lblStatus.Visible = totalHeight >= 82
            actionPanel.Visible = False
            btnDetails.Visible = False
            btnCancel.Visible = False
            btnClose.Visible = False
            progress.Visible = False

            statusStripe.Dock = DockStyle.Left
            statusStripe.Width = 4

            statusIcon.Size = New Size(iconSize, iconSize)
            statusIcon.Location = New Point(12, Math.Max(4, CInt((totalHeight - iconSize) / 2)))

            lblTitle.Location = New Point(contentLeft, titleTop)
            lblTitle.Size = New Size(contentWidth, 18)

            If lblStatus.Visible Then
                lblStatus.Location = New Point(contentLeft, statusTop)
                lblStatus.Size = New Size(contentWidth, 16)
                lblMessage.Location = New Point(contentLeft, statusTop + 17)
                lblMessage.Size = New Size(contentWidth, Math.Max(16, totalHeight - lblMessage.Top - 4))
            Else
                lblMessage.Location = New Point(contentLeft, statusTop)
                lblMessage.Size = New Size(contentWidth, Math.Max(16, totalHeight - statusTop - 4))
            End If
        Finally
            Me.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Removing each handler before adding it keeps one subscription per control if this runs
    ''' again. Double clicks open details too.
    ''' </summary>
    Private Sub ConfigureEmbeddedBadgeClickTargets()
        Dim clickTargets() As Control = {Me, statusStripe, statusIcon, lblTitle, lblMessage, lblStatus}
        For Each targetControl As Control In clickTargets
            If targetControl Is Nothing Then Continue For
            RemoveHandler targetControl.Click, AddressOf EmbeddedBadge_Click
            AddHandler targetControl.Click, AddressOf EmbeddedBadge_Click
            RemoveHandler targetControl.DoubleClick, AddressOf EmbeddedBadge_Click
            AddHandler targetControl.DoubleClick, AddressOf EmbeddedBadge_Click
        Next
    End Sub

    ''' <summary>
    ''' Runs after every state change, so the cursor and tooltip follow whether an outbox id is
    ''' known. Tooltip failures are ignored per control.
    ''' </summary>
    Private Sub UpdateEmbeddedBadgeClickState()
        If Not _embeddedBadgeMode Then Return

        Dim hasOutboxDetails As Boolean = _outboxId > 0
        Dim cursorStyle As Cursor = If(hasOutboxDetails, Cursors.Hand, Cursors.Default)
        Dim tooltipText As String = If(hasOutboxDetails,
                                       "Click to open ZATCA details.",
                                       "ZATCA details will be available after an outbox record is created.")

        Dim clickTargets() As Control = {Me, statusStripe, statusIcon, lblTitle, lblMessage, lblStatus}
        For Each targetControl As Control In clickTargets
            If targetControl Is Nothing Then Continue For
            targetControl.Cursor = cursorStyle
            targetControl.AccessibleDescription = tooltipText
            Try
                embeddedBadgeToolTip.SetToolTip(targetControl, tooltipText)
            Catch
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Sends badge clicks through btnDetails_Click so both paths share the same outbox-id guard.
    ''' </summary>
    Private Sub EmbeddedBadge_Click(sender As Object, e As EventArgs)
        If Not _embeddedBadgeMode OrElse _outboxId <= 0 Then Return
        btnDetails_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Opens the details form modally, owned by this form, and disposes it when it closes.
    ''' </summary>
    Private Sub btnDetails_Click(sender As Object, e As EventArgs)
        If _outboxId <= 0 Then Return

        Using details As New frm_maxplus_zatca_details(_outboxId)
            details.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only values display as "-".
    ''' </summary>
    Private Shared Function DisplayValue(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return "-"
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Returns the first value that is not blank, trimmed; for example ("  ", "cleared") gives
    ''' "cleared". If every value is blank, or none are given, it returns an empty string.
    ''' </summary>
    Private Shared Function FirstNonEmpty(ParamArray values() As String) As String
        If values Is Nothing Then Return ""
        For Each value As String In values
            If Not String.IsNullOrWhiteSpace(value) Then Return value.Trim()
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Case-insensitive but not trimmed. ApplyResult passes a status that FirstNonEmpty has already
    ''' trimmed.
    ''' </summary>
    Private Shared Function IsSuccessStatus(status As String) As Boolean
        Return String.Equals(status, "reported", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "cleared", StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function IsWarningStatus(status As String) As Boolean
        Return String.Equals(status, "accepted_with_warnings", StringComparison.OrdinalIgnoreCase) OrElse
               String.Equals(status, "accepted_with_warning", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A blank message, or one of the two generic processing summaries, is replaced by the standard
    ''' warning text. A message that already starts with that text is kept. Anything else is
    ''' prefixed; for example "Seller address incomplete" becomes "ZATCA accepted the invoice, but
    ''' returned a warning: Seller address incomplete".
    ''' </summary>
    Private Shared Function BuildWarningDisplayMessage(message As String) As String
        Dim safeMessage As String = (If(message, "")).Trim()
        If String.IsNullOrWhiteSpace(safeMessage) OrElse
           safeMessage.StartsWith("Processed invoice ", StringComparison.OrdinalIgnoreCase) OrElse
           safeMessage.StartsWith("Invoice already reached terminal status:", StringComparison.OrdinalIgnoreCase) Then
            Return "ZATCA accepted the invoice, but returned a warning. The invoice is valid, but the warning should be reviewed before future invoices are submitted."
        End If

        If safeMessage.StartsWith("ZATCA accepted the invoice, but returned a warning", StringComparison.OrdinalIgnoreCase) Then
            Return safeMessage
        End If

        Return "ZATCA accepted the invoice, but returned a warning: " & safeMessage
    End Function

    ''' <summary>
    ''' Trims and lower-cases the status itself. Any listed in-progress stage counts as pending.
    ''' Blank or unknown statuses return False, which leaves the decision to the warning, success
    ''' and count checks.
    ''' </summary>
    Private Shared Function IsPendingStatus(status As String) As Boolean
        Select Case LCase(Trim(If(status, "")))
            Case "pending_local", "queued", "processing", "submitted_to_platform", "generating",
                 "generated", "validating", "validated", "signing", "signed", "submitting",
                 "submitted", "uploading", "uploaded", "reporting", "clearing", "polling"
                Return True
            Case Else
                Return False
        End Select
    End Function

End Class
