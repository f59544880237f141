' Central palette and factory methods that give the POS layout one consistent look. The Shared
' colors feed every factory, so changing a field here restyles all panels, labels, buttons and
' badges built afterwards. Each factory returns a control already docked to fill its parent, so
' callers only have to place it in a table cell or flow.
Imports System.Drawing
Imports PrisaVex.NewPOSScreen.CashMainModern.Controls

Namespace NewPOSScreen.CashMainModern.Layouts
Friend NotInheritable Class PosLayoutStyler
    Public Shared ReadOnly Surface As Color = Color.FromArgb(244, 247, 251)
    Public Shared ReadOnly PanelBack As Color = Color.White
    Public Shared ReadOnly SoftBack As Color = Color.FromArgb(248, 250, 252)
    Public Shared ReadOnly BorderColor As Color = Color.FromArgb(224, 231, 240)
    Public Shared ReadOnly Ink As Color = Color.FromArgb(15, 23, 42)
    Public Shared ReadOnly Muted As Color = Color.FromArgb(100, 116, 139)
    Public Shared ReadOnly Primary As Color = Color.FromArgb(37, 99, 235)
    Public Shared ReadOnly PrimaryDark As Color = Color.FromArgb(22, 78, 178)
    Public Shared ReadOnly PrimarySoft As Color = Color.FromArgb(235, 243, 255)
    Public Shared ReadOnly PrimaryBorder As Color = Color.FromArgb(191, 219, 254)
    Public Shared ReadOnly SuccessSoft As Color = Color.FromArgb(236, 253, 245)
    Public Shared ReadOnly SuccessDark As Color = Color.FromArgb(6, 95, 70)
    Public Shared ReadOnly SuccessBorder As Color = Color.FromArgb(167, 243, 208)
    Public Shared ReadOnly WarningSoft As Color = Color.FromArgb(255, 247, 237)
    Public Shared ReadOnly WarningBorder As Color = Color.FromArgb(253, 230, 138)
    Public Shared ReadOnly WarningStrong As Color = Color.FromArgb(180, 83, 9)
    Public Shared ReadOnly Info As Color = Color.FromArgb(14, 165, 233)
    Public Shared ReadOnly Danger As Color = Color.FromArgb(220, 38, 38)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a rounded panel typed as plain Panel, with corner radius 10, a 5-pixel outer margin
    ''' and uniform inner padding (default 10).
    ''' </summary>
    Public Shared Function CreatePanel(name As String, Optional padding As Integer = 10) As Panel
        Dim panel As New ModernRoundedPanel()
        panel.Name = name
        panel.FillColor = PanelBack
        panel.BorderColor = BorderColor
        panel.CornerRadius = 10
        panel.Padding = New Padding(padding)
        panel.Margin = New Padding(5)
        panel.Dock = DockStyle.Fill
        Return panel
    End Function

    Public Shared Function CreateLabel(text As String, size As Single, style As FontStyle, Optional color As Color = Nothing) As Label
        Dim label As New Label()
        label.AutoSize = False
        label.Dock = DockStyle.Fill
        label.Text = text
        label.Font = New Font("Segoe UI", size, style, GraphicsUnit.Point)
        ' An omitted color arrives as the default, empty Color, so it falls back to the Ink text
        ' color.
        label.ForeColor = If(color = Nothing, Ink, color)
        label.TextAlign = ContentAlignment.MiddleLeft
        label.Margin = Padding.Empty
        label.BackColor = Color.Transparent
        label.AutoEllipsis = True
        Return label
    End Function

    ''' <summary>
    ''' The buttons are sized for touch, with a minimum height of 56, and the accessible name
    ''' mirrors the caption.
    ''' </summary>
    Public Shared Function CreateButton(name As String, text As String, Optional primaryStyle As Boolean = False, Optional dangerStyle As Boolean = False) As Button
        Dim button As New ModernTouchButton()
        button.Name = name
        button.Text = text
        button.Dock = DockStyle.Fill
        button.Margin = New Padding(5)
        button.Cursor = Cursors.Hand
        button.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold, GraphicsUnit.Point)
        button.TextAlign = ContentAlignment.MiddleCenter
        button.UseVisualStyleBackColor = False
        button.TabStop = True
        button.AccessibleName = text
        button.MinimumSize = New Size(0, 56)
        button.CornerRadius = 8
        ' Danger styling is checked first, so it wins when both flags are set.
        If dangerStyle Then
            button.BackColor = Danger
            button.ForeColor = Color.White
            button.BorderColor = Danger
        ElseIf primaryStyle Then
            button.BackColor = Primary
            button.ForeColor = Color.White
            button.BorderColor = Primary
        Else
            button.BackColor = SoftBack
            button.ForeColor = Ink
            button.BorderColor = BorderColor
        End If
        Return button
    End Function

    ''' <summary>
    ''' Builds a pill of at least 104x30 with a centered bold label. When active is set, the fill,
    ''' border and text switch to the primary tints; otherwise they use the muted soft colors.
    ''' </summary>
    Public Shared Function CreateBadge(text As String, Optional active As Boolean = False) As Control
        Dim badge As New ModernRoundedPanel()
        badge.CornerRadius = 8
        badge.FillColor = If(active, PrimarySoft, SoftBack)
        badge.BorderColor = If(active, PrimaryBorder, BorderColor)
        badge.Height = 30
        badge.MinimumSize = New Size(104, 30)
        badge.Margin = New Padding(0, 3, 6, 0)
        badge.Padding = New Padding(10, 4, 10, 4)
        Dim label As Label = CreateLabel(text, 8.5F, FontStyle.Bold, If(active, PrimaryDark, Muted))
        label.TextAlign = ContentAlignment.MiddleCenter
        badge.Controls.Add(label)
        Return badge
    End Function

    ''' <summary>
    ''' Stretches every child to the flow's usable width so the flow behaves as a one-column list,
    ''' but never narrower than minimumWidth.
    ''' </summary>
    Public Shared Sub BindFlowChildrenToWidth(flow As FlowLayoutPanel, Optional minimumWidth As Integer = 120)
        If flow Is Nothing Then Exit Sub
        Dim resize As EventHandler = Sub()
                                          Dim availableWidth As Integer = flow.ClientSize.Width - flow.Padding.Horizontal
                                          ' The scrollbar width is removed only while it is
                                          ' showing, so children do not force a horizontal scroll.
                                          If flow.VerticalScroll.Visible Then availableWidth -= SystemInformation.VerticalScrollBarWidth
                                          For Each c As Control In flow.Controls
                                              ' For example, a client width of 300 with 10 padding
                                              ' on each side leaves 280, and a child with margins
                                              ' of 5 on each side becomes 270. Anything below 120
                                              ' is raised to 120.
                                              c.Width = Math.Max(minimumWidth, availableWidth - c.Margin.Horizontal)
                                          Next
                                      End Sub
        AddHandler flow.SizeChanged, resize
        ' Re-sizing on ControlAdded means children added later get the same width without extra
        ' calls.
        AddHandler flow.ControlAdded, Sub(sender, e) resize.Invoke(flow, EventArgs.Empty)
        ' This first run sizes children that already exist before any event fires.
        resize.Invoke(flow, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Sets only the backdrop, docking and spacing; column and row styles remain the caller's job.
    ''' </summary>
    Public Shared Sub ConfigureTable(table As TableLayoutPanel)
        table.BackColor = Surface
        table.Dock = DockStyle.Fill
        table.Margin = Padding.Empty
        table.Padding = Padding.Empty
    End Sub
End Class
End Namespace
