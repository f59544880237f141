' Describes one configurable point-of-sale function button: its names in two languages, its
' shortcut, icon, colours, font and sort order. ShortCutKeyCode turns the stored shortcut text
' into a Keys value, and GetDisplayName picks the label for the current language.
Imports System.Drawing
Imports System.Windows.Forms

Public Class POSFunctionKeyItem
    Public Property FunctionId As Integer
    Public Property FunctionEnName As String
    Public Property FunctionArName As String
    Public Property ShortCutKey As String

    ''' <summary>
    ''' Accepts either a number or a Keys name; text that cannot be parsed gives Keys.None.
    ''' </summary>
    Public ReadOnly Property ShortCutKeyCode As Keys
        Get
            Try
                If String.IsNullOrWhiteSpace(ShortCutKey) Then
                    Return Keys.None
                End If

                Dim numericKey As Integer
                If Integer.TryParse(ShortCutKey, numericKey) Then
                    ' The &HFFFF mask keeps the key code and drops the modifier bits, so "113"
                    ' gives Keys.F2.
                    Return CType(numericKey And &HFFFF, Keys)
                End If

                Dim enumKey As Keys
                ' Matching ignores case, so "f5" gives Keys.F5.
                If [Enum].TryParse(ShortCutKey, True, enumKey) Then
                    Return enumKey
                End If

                Return Keys.None
            Catch ex As Exception
                Return Keys.None
            End Try
        End Get
    End Property

    Public Property FunctionIconBytes As Byte()
    Public Property FunctionIconKey As String
    Public Property ForeColor As Color = Color.White
    Public Property BackColor As Color = Color.FromArgb(45, 65, 91)
    Public Property FontSize As Single = 0
    Public Property FontName As String = ""
    Public Property Sort As Integer = 1000

    Public Function GetDisplayName() As String
        Dim isArabic As Boolean = False
        Select Case Code.Selected_language
            Case LanriDex.LanriDex.Language.Arabic
                isArabic = True
            Case LanriDex.LanriDex.Language.English
                isArabic = False
            Case Else
                ' For languages other than Arabic and English, the current UI culture decides.
                isArabic = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName.Equals("ar", StringComparison.OrdinalIgnoreCase)
        End Select

        ' Returns the trimmed name for the chosen language, then the other language's name, then
        ' an empty string.
        If isArabic Then
            If Not String.IsNullOrWhiteSpace(FunctionArName) Then
                Return FunctionArName.Trim()
            End If
            If Not String.IsNullOrWhiteSpace(FunctionEnName) Then
                Return FunctionEnName.Trim()
            End If
        Else
            If Not String.IsNullOrWhiteSpace(FunctionEnName) Then
                Return FunctionEnName.Trim()
            End If
            If Not String.IsNullOrWhiteSpace(FunctionArName) Then
                Return FunctionArName.Trim()
            End If
        End If
        Return ""
    End Function
End Class
