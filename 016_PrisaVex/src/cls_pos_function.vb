' Holds serializable appearance settings: font name, size, style, background colour and font
' colour, each kept in a private field behind a plain property. The DefaultValue attributes and
' the font-name converter let a property grid show which values differ from the defaults and offer
' installed font names.
Imports System.ComponentModel
<Serializable>
Public Class cls_pos_function
    Private ID As Integer
    Private FntName As String = "Tahoma"
    Private fntsize As Single = 10
    Private backclr As Color = Color.White
    Private fntcolor As Color = Color.Black
    Private fntstyle As FontStyle
    <DefaultValue("Tahoma")>
    <TypeConverter(GetType(System.Drawing.FontConverter.FontNameConverter))>
    Public Property FontName() As String
        Get
            Return FntName
        End Get
        Set(ByVal Value As String)
            FntName = Value

        End Set
    End Property
    <DefaultValue(10.0F)>
    Public Property FontSize() As Single
        Get
            Return fntsize
        End Get
        Set(ByVal Value As Single)
            fntsize = Value

        End Set
    End Property
    Public Property BackColor() As Color
        Get
            Return backclr
        End Get
        Set(ByVal Value As Color)
            backclr = Value
        End Set
    End Property
    Public Property FontColor() As Color
        Get
            Return fntcolor
        End Get
        Set(ByVal Value As Color)
            fntcolor = Value
        End Set
    End Property
    ''' <summary>
    ''' A default of 0 matches FontStyle.Regular, the enum's zero value, which the unset field also
    ''' holds.
    ''' </summary>
    <DefaultValue(0)>
    Public Property FontStyle() As FontStyle
        Get
            Return fntstyle
        End Get
        Set(ByVal Value As FontStyle)
            fntstyle = Value
        End Set
    End Property
End Class
