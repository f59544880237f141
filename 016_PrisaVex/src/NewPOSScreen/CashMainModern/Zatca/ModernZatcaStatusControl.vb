' A status panel shows one snapshot as a coloured badge, a title and a message, with the header
' row always visible and the message row and footer shown only when expanded. Render maps the
' snapshot's StatusKind to badge text, accent and background colours; SetCollapsed resizes rows
' and height and raises CollapseChanged. Both Details buttons and clicks on the panel, badge,
' title or message raise OpenDetailsRequested for the owner to handle, and none of these clicks
' changes the collapsed state.
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Zatca

Partial Public Class ModernZatcaStatusControl
    Inherits UserControl
    Implements IZatcaStatusView

    ''' <summary>
    ''' When collapsed, 6 pixels of padding above and below plus the 42-pixel header row give 6 + 42
    ''' + 6 = 54. When expanded, 176 leaves 176 - 12 - 42 - 42 = 80 pixels for the message row.
    ''' </summary>
    Public Const CollapsedHeight As Integer = 54
    Public Const ExpandedHeight As Integer = 176

    ''' <summary>
    ''' These fields back IsCollapsed and CurrentSnapshot and are written by SetCollapsed and
    ''' Render.
    ''' </summary>
    Private collapsed As Boolean
    Private latestSnapshot As ZatcaStatusSnapshot

    Public Event OpenDetailsRequested As IZatcaStatusView.OpenDetailsRequestedEventHandler Implements IZatcaStatusView.OpenDetailsRequested
    Public Event CollapseChanged As IZatcaStatusView.CollapseChangedEventHandler Implements IZatcaStatusView.CollapseChanged

    Public ReadOnly Property IsCollapsed As Boolean Implements IZatcaStatusView.IsCollapsed
        Get
            Return collapsed
        End Get
    End Property

    Public ReadOnly Property CurrentSnapshot As ZatcaStatusSnapshot
        Get
            Return latestSnapshot
        End Get
    End Property

    Public Sub New()
        ' AutoSize is off because SetCollapsed sets Height itself.
        DoubleBuffered = True
        AutoSize = False
        MinimumSize = New Size(190, CollapsedHeight)
        BackColor = Color.White
        BorderStyle = BorderStyle.None

        ' The three rows are a fixed 42-pixel header, a message row taking the rest, and a fixed
        ' 42-pixel footer; SetCollapsed rewrites rows 1 and 2 by index, so this order must stay.
        root = New TableLayoutPanel()
        root.Dock = DockStyle.Fill
        root.ColumnCount = 1
        root.RowCount = 3
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        root.RowStyles.Add(New RowStyle(SizeType.Absolute, 42.0F))
        root.Padding = New Padding(6)
        root.BackColor = Color.White

        header = New TableLayoutPanel()
        header.Dock = DockStyle.Fill
        header.ColumnCount = 3
        header.RowCount = 1
        ' The header columns are a 48-pixel badge, a stretching title and a 74-pixel button.
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 48.0F))
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        header.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 74.0F))
        header.BackColor = Color.White

        iconLabel = New Label()
        iconLabel.Dock = DockStyle.Fill
        iconLabel.Text = "WAIT"
        iconLabel.TextAlign = ContentAlignment.MiddleCenter
        iconLabel.Font = New Font("Segoe UI", 8.0F, FontStyle.Bold)
        iconLabel.ForeColor = Color.White
        iconLabel.BackColor = Color.FromArgb(37, 99, 235)
        iconLabel.Margin = New Padding(0, 4, 0, 4)
        iconLabel.AutoEllipsis = True

        titleLabel = New Label()
        titleLabel.Dock = DockStyle.Fill
        titleLabel.Text = "Waiting"
        titleLabel.TextAlign = ContentAlignment.MiddleLeft
        titleLabel.Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)
        titleLabel.ForeColor = Color.FromArgb(37, 99, 235)
        titleLabel.Padding = New Padding(6, 0, 0, 0)
        titleLabel.AutoEllipsis = True

        ' This header button raises OpenDetailsRequested, the same as the footer button and the
        ' panel clicks.
        btnToggle = CreateSmallButton("Details")
        AddHandler btnToggle.Click, Sub(sender As Object, e As EventArgs)
                                        RaiseEvent OpenDetailsRequested(Me, EventArgs.Empty)
                                    End Sub

        header.Controls.Add(iconLabel, 0, 0)
        header.Controls.Add(titleLabel, 1, 0)
        header.Controls.Add(btnToggle, 2, 0)

        messageLabel = New Label()
        messageLabel.Dock = DockStyle.Fill
        messageLabel.Text = "Waiting for new invoice log..."
        messageLabel.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular)
        messageLabel.ForeColor = Color.FromArgb(51, 65, 85)
        messageLabel.Padding = New Padding(4)
        messageLabel.TextAlign = ContentAlignment.TopLeft

        footer = New TableLayoutPanel()
        footer.Dock = DockStyle.Fill
        footer.ColumnCount = 2
        footer.RowCount = 1
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        footer.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0F))
        footer.BackColor = Color.White

        Dim brandLabel As New Label()
        brandLabel.Dock = DockStyle.Fill
        brandLabel.Text = "ZATCA"
        brandLabel.Font = New Font("Segoe UI", 10.0F, FontStyle.Bold)
        brandLabel.ForeColor = Color.FromArgb(15, 118, 110)
        brandLabel.TextAlign = ContentAlignment.MiddleLeft

        btnDetails = CreateSmallButton("Details")
        AddHandler btnDetails.Click, Sub(sender As Object, e As EventArgs)
                                         RaiseEvent OpenDetailsRequested(Me, EventArgs.Empty)
                                     End Sub

        footer.Controls.Add(brandLabel, 0, 0)
        footer.Controls.Add(btnDetails, 1, 0)

        root.Controls.Add(header, 0, 0)
        root.Controls.Add(messageLabel, 0, 1)
        root.Controls.Add(footer, 0, 2)
        Controls.Add(root)

        ' The brand label is the one label not wired to open details.
        AddHandler Me.Click, AddressOf ControlClick
        AddHandler titleLabel.Click, AddressOf ControlClick
        AddHandler messageLabel.Click, AddressOf ControlClick
        AddHandler iconLabel.Click, AddressOf ControlClick

        ' This call must come after every label is built, since Render writes to them. The panel
        ' starts collapsed, and CollapseChanged fires here before any caller can subscribe.
        Render(ZatcaStatusSnapshot.Waiting("Waiting for new invoice log..."))
        SetCollapsed(True)
    End Sub

    ''' <summary>
    ''' A null snapshot is replaced by a Waiting one and stored as CurrentSnapshot. Kinds not
    ''' matched below keep the defaults: blue accent, WAIT badge, Waiting title and white
    ''' background.
    ''' </summary>
    Public Sub Render(snapshot As ZatcaStatusSnapshot) Implements IZatcaStatusView.Render
        latestSnapshot = If(snapshot, ZatcaStatusSnapshot.Waiting("Waiting for ZATCA status."))

        Dim accentColor As Color = Color.FromArgb(37, 99, 235)
        Dim iconText As String = "WAIT"
        Dim titleText As String = "Waiting"
        Dim background As Color = Color.White

        Select Case latestSnapshot.StatusKind
            Case ZatcaStatusKind.Success
                accentColor = Color.FromArgb(21, 128, 61)
                iconText = "OK"
                titleText = "Success"
                background = Color.FromArgb(232, 248, 232)
            Case ZatcaStatusKind.Warning
                accentColor = Color.FromArgb(161, 98, 7)
                iconText = "WARN"
                titleText = "Warning"
                background = Color.FromArgb(255, 250, 220)
            Case ZatcaStatusKind.[Error]
                accentColor = Color.FromArgb(185, 28, 28)
                iconText = "ERR"
                titleText = "Error"
                background = Color.FromArgb(255, 235, 235)
            Case ZatcaStatusKind.Info
                accentColor = Color.FromArgb(71, 85, 105)
                iconText = "INFO"
                titleText = "Info"
                background = Color.FromArgb(239, 246, 255)
        End Select

        iconLabel.Text = iconText
        iconLabel.BackColor = accentColor
        titleLabel.Text = titleText
        titleLabel.ForeColor = accentColor
        ' A blank message shows the title instead, so an Error snapshot without text reads
        ' "Error".
        messageLabel.Text = If(String.IsNullOrWhiteSpace(latestSnapshot.Message), titleText, latestSnapshot.Message)
        ' The badge is not repainted by ApplyBackColor, so it keeps the accent colour set above.
        ApplyBackColor(background)
    End Sub

    ''' <summary>
    ''' Collapsing makes row 1 Absolute with height 0, sets row 2 to 0 and hides both, leaving only
    ''' the header within CollapsedHeight. Expanding restores row 1 to a 100 percent share and row 2
    ''' to 42 pixels. CollapseChanged is raised on every call, even when the state is unchanged.
    ''' </summary>
    Public Sub SetCollapsed(collapsed As Boolean) Implements IZatcaStatusView.SetCollapsed
        Me.collapsed = collapsed
        messageLabel.Visible = Not collapsed
        footer.Visible = Not collapsed
        root.RowStyles(1).Height = If(collapsed, 0.0F, 100.0F)
        root.RowStyles(1).SizeType = If(collapsed, SizeType.Absolute, SizeType.Percent)
        root.RowStyles(2).Height = If(collapsed, 0.0F, 42.0F)
        Height = If(collapsed, CollapsedHeight, ExpandedHeight)
        ' The header button keeps the "Details" caption in both states.
        btnToggle.Text = "Details"
        RaiseEvent CollapseChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ControlClick(sender As Object, e As EventArgs)
        RaiseEvent OpenDetailsRequested(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' This paints the panel, its layout panels and the title and message labels; the badge and the
    ''' buttons keep their own colours.
    ''' </summary>
    Private Sub ApplyBackColor(value As Color)
        BackColor = value
        root.BackColor = value
        header.BackColor = value
        titleLabel.BackColor = value
        messageLabel.BackColor = value
        footer.BackColor = value
    End Sub

    ''' <summary>
    ''' This is the shared style for both Details buttons. The accessible name adds context, so
    ''' "Details" becomes "Details ZATCA status".
    ''' </summary>
    Private Shared Function CreateSmallButton(text As String) As Button
        Dim button As New ModernTouchButton()
        button.Text = text
        button.Dock = DockStyle.Fill
        button.Margin = New Padding(3)
        button.MinimumSize = New Size(0, 32)
        button.Height = 34
        button.BackColor = Color.FromArgb(255, 251, 235)
        button.ForeColor = Color.FromArgb(71, 85, 105)
        button.Font = New Font("Segoe UI", 8.25F, FontStyle.Bold)
        button.UseVisualStyleBackColor = False
        button.Cursor = Cursors.Hand
        button.BorderColor = Color.FromArgb(253, 230, 138)
        button.CornerRadius = 10
        button.AccessibleName = text & " ZATCA status"
        Return button
    End Function

End Class

End Namespace
