''' <summary>
''' A card: a titled panel. The title strip sits on top and the screen's controls go into
''' BodyPanel, which fills the rest. Text is the title, as on a GroupBox.
''' </summary>
<DefaultProperty("Title")>
Public Class usrBsCard
    Inherits UserControl

    Friend ReadOnly HeaderPanel As New Panel()
    Private ReadOnly titleLabel As New Label()
    Private ReadOnly contentPanel As New Panel()
    Private compact As Boolean

    Public Sub New()
        titleLabel.AutoSize = False
        titleLabel.AutoEllipsis = True
        titleLabel.Dock = DockStyle.Fill
        titleLabel.TextAlign = ContentAlignment.MiddleLeft
        HeaderPanel.Dock = DockStyle.Top
        HeaderPanel.Height = 32
        HeaderPanel.Controls.Add(titleLabel)
        contentPanel.Dock = DockStyle.Fill
        Padding = New Padding(14, 6, 14, 14)
        Controls.Add(contentPanel)
        Controls.Add(HeaderPanel)
    End Sub

    ''' <summary>The card's body, where the screen places its controls.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property BodyPanel As Panel
        Get
            Return contentPanel
        End Get
    End Property

    Public Property Title As String
        Get
            Return titleLabel.Text
        End Get
        Set(value As String)
            titleLabel.Text = value
        End Set
    End Property

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides Property Text As String
        Get
            Return Title
        End Get
        Set(value As String)
            Title = value
        End Set
    End Property

    Public Property TitleForeColor As Color
        Get
            Return titleLabel.ForeColor
        End Get
        Set(value As Color)
            titleLabel.ForeColor = value
        End Set
    End Property

    ''' <summary>The card face: the title strip and the frame around the body.</summary>
    Public Property CardBackColor As Color
        Get
            Return BackColor
        End Get
        Set(value As Color)
            BackColor = value
        End Set
    End Property

    Public Property BodyBackColor As Color
        Get
            Return contentPanel.BackColor
        End Get
        Set(value As Color)
            contentPanel.BackColor = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property HeaderVisible As Boolean
        Get
            Return HeaderPanel.Visible
        End Get
        Set(value As Boolean)
            HeaderPanel.Visible = value
        End Set
    End Property

    ''' <summary>A compact card has a lower title strip and a narrower frame.</summary>
    <DefaultValue(False)>
    Public Property CompactMode As Boolean
        Get
            Return compact
        End Get
        Set(value As Boolean)
            compact = value
            HeaderPanel.Height = If(value, 24, 32)
            Padding = If(value, New Padding(8, 4, 8, 8), New Padding(14, 6, 14, 14))
        End Set
    End Property

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        titleLabel.Font = New Font(Font, FontStyle.Bold)
    End Sub
End Class
