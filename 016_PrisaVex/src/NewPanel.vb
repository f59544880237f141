''' <summary>
''' Adds designer-editable settings to a Panel for a border pen, caption text, font, colour, string
''' format, position and visibility flags. Each property setter stores its value in a private field,
''' or directly in the shared Pen or StringFormat, and then calls Refresh so the control repaints at
''' once. Caption is the control's own Text rather than a separate field. The starting state is a
''' 3-wide RoyalBlue pen, a 20 pt Impact caption font, a non-wrapping caption at (3,3), and both
''' caption and line shown.
''' </summary>
Public Class NewPanel
    Inherits Panel

    Dim Pth As Drawing2D.GraphicsPath
    Dim CaptionPath As Drawing2D.GraphicsPath
    Dim Rnd As Single = 1
    Dim Pen As New Pen(Color.RoyalBlue, 3)
    Dim CaptionStringFormat As New StringFormat(StringFormatFlags.NoWrap, StringTrimming.Character)
    Dim Fnt As New System.Drawing.Font("Impact", 20, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(1, Byte))
    ''' <summary>
    ''' Holds on to the font created above, so that font stays referenced after CaptionFont swaps
    ''' Fnt for another one.
    ''' </summary>
    Dim OwnedFnt As Font = Fnt
    Dim FColor As Color = Color.RoyalBlue
    Dim ShoCaption As Boolean = True
    Dim ShoLine As Boolean = True
    Dim CaptionPosition As New Point(3, 3)

    <System.ComponentModel.Category("panel.author@mail.example")> Property RoundRectangle() As Single


        Get
            Return Rnd
        End Get
        Set(ByVal Value As Single)
            Rnd = Value
            Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("panel.author@mail.example")> Property Caption() As String

        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
            Refresh()
        End Set

    End Property
    ''' <summary>
    ''' The setter stores the caller's Font reference without copying it, so that Font object is
    ''' shared with whoever passed it in.
    ''' </summary>
    <System.ComponentModel.Category("panel.author@mail.example")> Property CaptionFont() As Font
        Get
            Return Fnt
        End Get
        Set(ByVal Value As Font)
            Fnt = Value
            Refresh()
        End Set
    End Property
    ''' <summary>
    ''' DefaultValue(3) matches the width the Pen is constructed with, so the designer treats 3 as
    ''' unchanged and does not serialize it. The getter narrows the Pen's Single width to Integer.
    ''' </summary>
    <System.ComponentModel.Category("panel.author@mail.example"), System.ComponentModel.DefaultValue(3)> Property BorderWidth() As Integer
        Get
            Return Pen.Width
        End Get
        Set(ByVal Value As Integer)
            Pen.Width = Value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("panel.author@mail.example")> Property PenColor() As Color
        Get
            Return Pen.Color

        End Get
        Set(ByVal Value As Color)
            Pen.Color = Value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("panel.author@mail.example")> Property CaptionForeColor() As Color
        Get
            Return FColor
        End Get
        Set(ByVal Value As Color)
            FColor = Value
            Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("panel.author@mail.example")> Property CaptionAllign() As StringAlignment
        Get
            Return CaptionStringFormat.Alignment

        End Get
        Set(ByVal Value As StringAlignment)
            CaptionStringFormat.Alignment = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Assigning this replaces the whole flag set, including the NoWrap flag set at construction,
    ''' so NoWrap must be included in the new value to keep it.
    ''' </summary>
    <System.ComponentModel.Category("panel.author@mail.example")> Property CaptionFlageTring() As StringFormatFlags
        Get
            Return CaptionStringFormat.FormatFlags
        End Get
        Set(ByVal Value As StringFormatFlags)
            CaptionStringFormat.FormatFlags = Value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("panel.author@mail.example")> Property CaptionStringTrimming() As StringTrimming
        Get
            Return CaptionStringFormat.Trimming
        End Get
        Set(ByVal Value As StringTrimming)
            CaptionStringFormat.Trimming = Value
            Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("panel.author@mail.example")> Property ShowCaption() As Boolean


        Get
            Return ShoCaption
        End Get
        Set(ByVal Value As Boolean)

            ShoCaption = Value
            Refresh()
        End Set
    End Property
    <System.ComponentModel.Category("panel.author@mail.example")> Property ShowLine() As Boolean


        Get
            Return ShoLine
        End Get
        Set(ByVal Value As Boolean)

            ShoLine = Value
            Refresh()
        End Set
    End Property

    <System.ComponentModel.Category("panel.author@mail.example")> Property CaptionLocation() As Point


        Get
            Return CaptionPosition
        End Get
        Set(ByVal Value As Point)

            CaptionPosition = Value
            Refresh()
        End Set
    End Property

End Class
