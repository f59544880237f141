' Applies one of two color palettes to WinForms forms and control trees, and emits matching CSS
' and HTML strings. Each public styling entry point has one overload that reads the shared
' CurrentTheme and one that takes an explicit theme, and every styling method builds a fresh
' ThemePalette through GetPalette before setting colors. ApplyTheme styles the form, then
' ApplyThemeToControls walks the control tree recursively and sends each control, by type, to a
' style helper. Controls whose Tag text contains NoTheme are left alone together with their
' children. The HTML builders draw on the same palettes, but the financial report styles always
' use the light one.
Imports System.ComponentModel
Imports System.Text

Namespace DesignSystem

''' <summary>
''' Central MAX+ theme manager (styling only).
''' No data/business logic lives here.
''' </summary>
Public NotInheritable Class ThemeManager
    ''' <summary>
    ''' This shared state is read by every overload without a theme argument. Changing it does not
    ''' restyle forms that are already themed; they keep their colors until ApplyTheme runs again.
    ''' </summary>
    Public Shared Property CurrentTheme As AppTheme = AppTheme.Light

    Private Sub New()
    End Sub

    Public Shared Function GetPalette() As ThemePalette
        Return GetPalette(CurrentTheme)
    End Function

    ''' <summary>
    ''' Only AppTheme.Dark selects the dark palette, and any other value falls back to light. A new
    ''' palette object is built on every call.
    ''' </summary>
    Public Shared Function GetPalette(theme As AppTheme) As ThemePalette
        If theme = AppTheme.Dark Then
            Return DarkPalette()
        End If
        Return LightPalette()
    End Function

    Public Shared Sub ApplyTheme(form As Form)
        ApplyTheme(form, CurrentTheme)
    End Sub

    Public Shared Sub ApplyTheme(form As Form, theme As AppTheme)
        ' The form's own Tag is never passed to ShouldSkip, so only a null form or design-time
        ' hosting stops styling here.
        If form Is Nothing OrElse IsInDesignMode(form) Then Exit Sub

        Dim p = GetPalette(theme)
        ' Layout is suspended while many properties change. ResumeLayout sits in Finally so that
        ' layout is resumed even if a style helper throws, and passing False means no layout pass
        ' is forced at once.
        form.SuspendLayout()
        Try
            form.BackColor = p.Background
            form.ForeColor = p.Text
            ' The font is replaced only when it is missing or still uses the stock face, so a font
            ' chosen explicitly in the designer survives.
            If form.Font Is Nothing OrElse form.Font.Name = "Microsoft Sans Serif" Then
                form.Font = FontTokens.BaseFont()
            End If

            ApplyThemeToControls(form.Controls, theme)
        Finally
            form.ResumeLayout(False)
        End Try
    End Sub

    Public Shared Sub ApplyThemeToControls(controls As Control.ControlCollection)
        ApplyThemeToControls(controls, CurrentTheme)
    End Sub

    Public Shared Sub ApplyThemeToControls(controls As Control.ControlCollection, theme As AppTheme)
        If controls Is Nothing Then Exit Sub

        For Each c As Control In controls
            ' A skipped control reaches Continue For before the recursion below, so its whole
            ' subtree stays unstyled.
            If ShouldSkip(c) Then Continue For

            ' Order matters. TextBox is tested before TextBoxBase so plain text boxes take the
            ' public TextBox path, while other TextBoxBase types such as RichTextBox reach the
            ' base style directly. Types derived from Panel, such as FlowLayoutPanel, get panel
            ' styling.
            If TypeOf c Is Button Then
                ApplyButtonStyle(CType(c, Button), theme)
            ElseIf TypeOf c Is TextBox Then
                ApplyTextBoxStyle(CType(c, TextBox), theme)
            ElseIf TypeOf c Is TextBoxBase Then
                ApplyTextBoxBaseStyle(CType(c, TextBoxBase), theme)
            ElseIf TypeOf c Is Panel Then
                ApplyPanelStyle(CType(c, Panel), theme)
            ElseIf TypeOf c Is GroupBox Then
                ApplyGroupBoxStyle(CType(c, GroupBox), theme)
            ElseIf TypeOf c Is Label Then
                ApplyLabelStyle(CType(c, Label), theme)
            ElseIf TypeOf c Is DataGridView Then
                ApplyGridStyle(CType(c, DataGridView), theme)
            ElseIf TypeOf c Is ComboBox Then
                ApplyComboBoxStyle(CType(c, ComboBox), theme)
            ElseIf TypeOf c Is ToolStrip Then
                ApplyToolStripStyle(CType(c, ToolStrip), theme)
            End If

            ' Recursion runs for every control that is not skipped, including types that match no
            ' branch, so the children of unrecognised containers are still styled.
            If c.HasChildren Then
                ApplyThemeToControls(c.Controls, theme)
            End If
        Next
    End Sub

    Public Shared Sub ApplyButtonStyle(button As Button)
        ApplyButtonStyle(button, CurrentTheme)
    End Sub

    Public Shared Sub ApplyButtonStyle(button As Button, theme As AppTheme)
        If button Is Nothing OrElse ShouldSkip(button) Then Exit Sub

        Dim p = GetPalette(theme)
        button.FlatStyle = FlatStyle.Flat
        button.UseVisualStyleBackColor = False
        ' The Enabled state is read once here, so toggling Enabled later does not switch colors
        ' until the style is applied again. Enabled button text is white in both themes.
        button.BackColor = If(button.Enabled, p.ButtonBackground, p.Disabled)
        button.ForeColor = If(button.Enabled, Color.White, p.MutedText)
        button.Font = FontTokens.ButtonFont()
        ' The horizontal padding of 8 equals LayoutTokens.SpacingSm but is written as a literal.
        button.Padding = New Padding(8, 0, 8, 0)
        button.FlatAppearance.BorderColor = p.Primary
        button.FlatAppearance.MouseOverBackColor = p.Active
        button.FlatAppearance.MouseDownBackColor = p.Primary
    End Sub

    Public Shared Sub ApplyTextBoxStyle(textBox As TextBox)
        ApplyTextBoxStyle(textBox, CurrentTheme)
    End Sub

    Public Shared Sub ApplyTextBoxStyle(textBox As TextBox, theme As AppTheme)
        ApplyTextBoxBaseStyle(textBox, theme)
    End Sub

    Public Shared Sub ApplyPanelStyle(panel As Panel)
        ApplyPanelStyle(panel, CurrentTheme)
    End Sub

    Public Shared Sub ApplyPanelStyle(panel As Panel, theme As AppTheme)
        If panel Is Nothing OrElse ShouldSkip(panel) Then Exit Sub

        Dim p = GetPalette(theme)
        panel.BackColor = p.Surface
        panel.ForeColor = p.Text
        ' Any padding set in the designer is overwritten with 12 on all sides.
        panel.Padding = New Padding(LayoutTokens.PanelPadding)
    End Sub

    Public Shared Function BuildSimpleHtmlDocument(title As String, bodyText As String) As String
        Return BuildSimpleHtmlDocument(title, bodyText, CurrentTheme)
    End Function

    ''' <summary>
    ''' Title and body are HTML-encoded before insertion, and a null or empty value yields an empty
    ''' h3 or p element. The theme picks both the data-theme attribute and the embedded CSS.
    ''' </summary>
    Public Shared Function BuildSimpleHtmlDocument(title As String, bodyText As String, theme As AppTheme) As String
        Dim sb As New StringBuilder(2048)
        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html data-theme=""" & If(theme = AppTheme.Dark, "dark", "light") & """>")
        sb.AppendLine("<head>")
        sb.AppendLine("<meta charset=""utf-8"" />")
        sb.AppendLine("<meta http-equiv=""X-UA-Compatible"" content=""IE=edge"" />")
        sb.AppendLine("<style>")
        sb.AppendLine(BuildSimpleHtmlCss(theme))
        sb.AppendLine("</style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body class=""max-ui-page"">")
        ' These class names match the selectors produced by BuildSimpleHtmlCss.
        sb.AppendLine("<main class=""max-ui-surface"">")
        sb.AppendLine("<h3>" & HtmlEncode(title) & "</h3>")
        sb.AppendLine("<p>" & HtmlEncode(bodyText) & "</p>")
        sb.AppendLine("</main>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Ignores CurrentTheme and always uses the light palette. Only the text, surface and border
    ''' colors come from that palette; the others are fixed literals. It returns bare CSS rules,
    ''' which the caller wraps in a style element.
    ''' </summary>
    Public Shared Function BuildFinancialReportHtmlStyles() As String
        Dim p = GetPalette(AppTheme.Light)
        Dim sb As New StringBuilder(4096)
        sb.AppendLine("body{font-family:Tahoma,'Segoe UI',Arial,sans-serif;font-size:12px;color:" & ToHtml(p.Text) & ";margin:8px;background:" & ToHtml(p.Surface) & ";}")
        sb.AppendLine(".band{border:1px solid " & ToHtml(p.Border) & ";background:#f8fafc;padding:10px 12px;margin-bottom:10px;}")
        sb.AppendLine(".title{font-size:18px;font-weight:700;margin:0;color:#0f172a;}")
        sb.AppendLine(".meta{margin-top:6px;font-size:11px;color:#374151;}")
        sb.AppendLine("table{width:100%;border-collapse:collapse;}")
        sb.AppendLine("th,td{border:1px solid " & ToHtml(p.Border) & ";padding:5px 7px;}")
        sb.AppendLine("th{background:#e5e7eb;text-align:center;font-weight:700;}")
        sb.AppendLine("td.num{text-align:right;font-variant-numeric:tabular-nums;}")
        sb.AppendLine("tr.section-row td{background:#eef2ff;font-weight:700;color:#1e3a8a;}")
        sb.AppendLine("tr.subtotal-row td{background:#f1f5f9;font-weight:700;}")
        sb.AppendLine("tr.total-row td{background:#dbeafe;font-weight:800;color:#0c4a6e;}")
        sb.AppendLine(".indent{display:inline-block;}")
        sb.AppendLine("a.acc-link{color:#1d4ed8;text-decoration:none;font-weight:600;}")
        sb.AppendLine("a.acc-link:hover{text-decoration:underline;}")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reached through ApplyTextBoxStyle, and directly for TextBoxBase controls that are not
    ''' TextBox. The border is forced to a single flat line in both themes.
    ''' </summary>
    Private Shared Sub ApplyTextBoxBaseStyle(textBox As TextBoxBase, theme As AppTheme)
        If textBox Is Nothing OrElse ShouldSkip(textBox) Then Exit Sub

        Dim p = GetPalette(theme)
        textBox.BackColor = p.InputBackground
        textBox.ForeColor = p.Text
        textBox.BorderStyle = BorderStyle.FixedSingle
        If textBox.Font Is Nothing OrElse textBox.Font.Name = "Microsoft Sans Serif" Then
            textBox.Font = FontTokens.BaseFont()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the public helpers, this method and the private helpers below check neither Nothing
    ''' nor ShouldSkip. They expect a non-null control that ApplyThemeToControls has already
    ''' filtered.
    ''' </summary>
    Private Shared Sub ApplyGroupBoxStyle(groupBox As GroupBox, theme As AppTheme)
        Dim p = GetPalette(theme)
        groupBox.BackColor = p.Surface
        groupBox.ForeColor = p.Text
        If groupBox.Font Is Nothing OrElse groupBox.Font.Name = "Microsoft Sans Serif" Then
            groupBox.Font = FontTokens.HeadingFont()
        End If
    End Sub

    ''' <summary>
    ''' BackColor is left untouched, so labels keep their parent's background. Disabled labels use
    ''' the muted text color, which is chosen once at styling time.
    ''' </summary>
    Private Shared Sub ApplyLabelStyle(label As Label, theme As AppTheme)
        Dim p = GetPalette(theme)
        label.ForeColor = If(label.Enabled, p.Text, p.MutedText)
        If label.Font Is Nothing OrElse label.Font.Name = "Microsoft Sans Serif" Then
            label.Font = FontTokens.BaseFont()
        End If
    End Sub

    Private Shared Sub ApplyComboBoxStyle(comboBox As ComboBox, theme As AppTheme)
        Dim p = GetPalette(theme)
        comboBox.BackColor = p.InputBackground
        comboBox.ForeColor = p.Text
        If comboBox.Font Is Nothing OrElse comboBox.Font.Name = "Microsoft Sans Serif" Then
            comboBox.Font = FontTokens.BaseFont()
        End If
    End Sub

    ''' <summary>
    ''' Selected cells reuse the Active color with normal text, and column headers take the Hover
    ''' color.
    ''' </summary>
    Private Shared Sub ApplyGridStyle(grid As DataGridView, theme As AppTheme)
        Dim p = GetPalette(theme)
        grid.BackgroundColor = p.Surface
        grid.BorderStyle = BorderStyle.FixedSingle
        grid.GridColor = p.Border
        grid.ForeColor = p.Text
        grid.DefaultCellStyle.BackColor = p.Surface
        grid.DefaultCellStyle.ForeColor = p.Text
        grid.DefaultCellStyle.SelectionBackColor = p.Active
        grid.DefaultCellStyle.SelectionForeColor = p.Text
        grid.ColumnHeadersDefaultCellStyle.BackColor = p.Hover
        grid.ColumnHeadersDefaultCellStyle.ForeColor = p.Text
        ' Without this, the grid draws headers with system visual styles and the header colors set
        ' above would not show.
        grid.EnableHeadersVisualStyles = False
    End Sub

    Private Shared Sub ApplyToolStripStyle(toolStrip As ToolStrip, theme As AppTheme)
        Dim p = GetPalette(theme)
        toolStrip.BackColor = p.Surface
        toolStrip.ForeColor = p.Text
        ' Unlike the other helpers, the ToolStrip and its items get the base font unconditionally.
        toolStrip.Font = FontTokens.BaseFont()

        ' Only top-level items are restyled; drop-down children of menu items are not visited, and
        ' item Tags are not checked for NoTheme.
        For Each item As ToolStripItem In toolStrip.Items
            item.BackColor = p.Surface
            item.ForeColor = p.Text
            item.Font = FontTokens.BaseFont()
        Next
    End Sub

    Private Shared Function BuildSimpleHtmlCss(theme As AppTheme) As String
        Dim p = GetPalette(theme)
        Dim sb As New StringBuilder(2048)
        ' Colors come from the same palette as the WinForms controls, converted to HTML color
        ' strings.
        sb.AppendLine("html,body{margin:0;padding:0;background:" & ToHtml(p.Background) & ";color:" & ToHtml(p.Text) & ";font-family:Tahoma,'Segoe UI',Arial,sans-serif;}")
        sb.AppendLine(".max-ui-page{box-sizing:border-box;min-height:100vh;padding:20px;}")
        sb.AppendLine(".max-ui-surface{box-sizing:border-box;background:" & ToHtml(p.Surface) & ";border:1px solid " & ToHtml(p.Border) & ";padding:16px;}")
        sb.AppendLine("h3{margin:0 0 8px 0;font-size:18px;color:" & ToHtml(p.Text) & ";}")
        sb.AppendLine("p{margin:0;color:" & ToHtml(p.MutedText) & ";line-height:1.5;}")
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Both palettes share the same ButtonBackground. Primary supplies button borders and the
    ''' pressed color, while Active supplies button hover and grid selection.
    ''' </summary>
    Private Shared Function LightPalette() As ThemePalette
        Return New ThemePalette With {
            .Background = FromHex("#F7F8FA"),
            .Surface = FromHex("#FFFFFF"),
            .Primary = FromHex("#FF6B00"),
            .Secondary = FromHex("#1F2937"),
            .Text = FromHex("#111827"),
            .MutedText = FromHex("#6B7280"),
            .Border = FromHex("#E5E7EB"),
            .InputBackground = FromHex("#FFFFFF"),
            .ButtonBackground = FromHex("#FF6B00"),
            .Hover = FromHex("#FFF2E8"),
            .Active = FromHex("#FFE0C2"),
            .Disabled = FromHex("#E5E7EB"),
            .Icon = FromHex("#1F2937"),
            .Danger = FromHex("#DC2626"),
            .Success = FromHex("#16A34A"),
            .Warning = FromHex("#D97706")
        }
    End Function

    Private Shared Function DarkPalette() As ThemePalette
        Return New ThemePalette With {
            .Background = FromHex("#111827"),
            .Surface = FromHex("#1F2937"),
            .Primary = FromHex("#FF8A00"),
            .Secondary = FromHex("#FF6B00"),
            .Text = FromHex("#F9FAFB"),
            .MutedText = FromHex("#D1D5DB"),
            .Border = FromHex("#374151"),
            .InputBackground = FromHex("#0B1220"),
            .ButtonBackground = FromHex("#FF6B00"),
            .Hover = FromHex("#2D3748"),
            .Active = FromHex("#3A4658"),
            .Disabled = FromHex("#4B5563"),
            .Icon = FromHex("#F9FAFB"),
            .Danger = FromHex("#F87171"),
            .Success = FromHex("#4ADE80"),
            .Warning = FromHex("#FDBA74")
        }
    End Function

    ''' <summary>
    ''' Any Tag is converted to text and searched case-insensitively for NoTheme as a substring, so
    ''' tags such as notheme or Header;NoTheme both cause a skip. A null Tag never causes a skip.
    ''' </summary>
    Private Shared Function ShouldSkip(control As Control) As Boolean
        If control Is Nothing OrElse control.Tag Is Nothing Then Return False
        Dim tagText = Convert.ToString(control.Tag)
        Return tagText.IndexOf("NoTheme", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' LicenseManager reports design time while a designer constructs the control, and
    ''' Site.DesignMode covers controls already sited in a designer. Any exception is treated as run
    ''' time, so styling goes ahead.
    ''' </summary>
    Private Shared Function IsInDesignMode(control As Control) As Boolean
        Try
            Return LicenseManager.UsageMode = LicenseUsageMode.Designtime OrElse
                   (control.Site IsNot Nothing AndAlso control.Site.DesignMode)
        Catch
            Return False
        End Try
    End Function

    Private Shared Function FromHex(value As String) As Color
        ' Parses the palettes' #RRGGBB literals into Color values.
        Return ColorTranslator.FromHtml(value)
    End Function

    Private Shared Function ToHtml(color As Color) As String
        Return ColorTranslator.ToHtml(color)
    End Function

    ''' <summary>
    ''' The ampersand is replaced first; if it were replaced later, an already produced &amp;lt;
    ''' would become &amp;amp;lt;. For example, a&lt;b&amp;c becomes a&amp;lt;b&amp;amp;c.
    ''' </summary>
    Private Shared Function HtmlEncode(value As String) As String
        If String.IsNullOrEmpty(value) Then Return String.Empty
        Return value _
            .Replace("&", "&amp;") _
            .Replace("<", "&lt;") _
            .Replace(">", "&gt;") _
            .Replace("""", "&quot;") _
            .Replace("'", "&#39;")
    End Function
End Class

End Namespace
