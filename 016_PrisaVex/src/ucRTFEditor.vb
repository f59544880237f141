''' <summary>
''' A rich text editor with a formatting toolbar (headings, bold, italic, underline, bullets,
''' indents; new, open, save and print where allowed) and a status bar. GetHtml gives the text
''' as HTML, one span a run of equal formatting, for the e-mail body.
''' </summary>
Public Class ucRTFEditor

    ''' <summary>
    ''' Used as the control-wide RichTextBox.BulletIndent, in pixels, each time the bullet button is
    ''' pressed.
    ''' </summary>
    Public Property BulletIntentBy As Long = 10
    ''' <summary>
    ''' Step in pixels that the indent and outdent buttons add to or take from SelectionIndent.
    ''' </summary>
    Public Property IntentBy As Long = 100
    Public Property DocumentName As String = "Document"
    Public Property FileName As String = ""
    ''' <summary>
    ''' The heading and normal fonts are assigned as they are by the toolbar; Font_Normal is also
    ''' the base for style toggles on mixed selections and the only font used for printing.
    ''' </summary>
    Public Property Font_Heading1 As Font = New Font("Arial", 14.0!, FontStyle.Bold Or FontStyle.Underline)
    Public Property Font_Heading2 As Font = New Font("Arial", 12.0!, FontStyle.Bold Or FontStyle.Underline)
    Public Property Font_Heading3 As Font = New Font("Arial", 10.0!, FontStyle.Bold Or FontStyle.Underline)
    Public Property Font_Normal As Font = New Font("Arial", 14.0!)
    Public Property ToolbarsOnFocusOnly As Boolean

    ''' <summary>
    ''' These button and status-bar flags read and write the visibility of their controls directly,
    ''' so they keep no value of their own.
    ''' </summary>
    Public Property CanNewClear As Boolean
        Get
            Return btn_new.Visible
        End Get
        Set(value As Boolean)
            btn_new.Visible = value
        End Set
    End Property
    Public Property CanOpenFile As Boolean
        Get
            Return btn_open.Visible
        End Get
        Set(value As Boolean)
            btn_open.Visible = value
        End Set
    End Property
    Public Property CanSaveFile As Boolean
        Get
            Return btn_save.Visible
        End Get
        Set(value As Boolean)
            btn_save.Visible = value
        End Set
    End Property
    Public Property CanPrintThis As Boolean
        Get
            Return btn_print.Visible
        End Get
        Set(value As Boolean)
            btn_print.Visible = value
        End Set
    End Property
    Public Property ShowStatusBar As Boolean
        Get
            Return StatusStrip1.Visible
        End Get
        Set(value As Boolean)
            StatusStrip1.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Disabling the whole toolbar along with ReadOnly stops formatting, new, open and print
    ''' buttons from acting on a locked editor.
    ''' </summary>
    Public Property LockEditor As Boolean
        Get
            Return RichTextBox1.ReadOnly
        End Get
        Set(value As Boolean)
            RichTextBox1.ReadOnly = value
            ToolStrip1.Enabled = Not value
        End Set
    End Property
    Public Property rtfText As String
        Get
            Return RichTextBox1.Rtf
        End Get
        Set(value As String)
            ' Null or empty clears the box; text whose first non-blank characters are {\rtf is
            ' loaded as RTF; anything else goes in as plain text, so plain strings never reach the
            ' Rtf setter, which rejects invalid RTF.
            If String.IsNullOrEmpty(value) Then
                RichTextBox1.Clear()
            ElseIf value.TrimStart().StartsWith("{\rtf", StringComparison.Ordinal) Then
                RichTextBox1.Rtf = value
            Else
                RichTextBox1.Text = value
            End If
        End Set
    End Property
    Public Property unformattedText As String
        Get
            Return RichTextBox1.Text
        End Get
        Set(value As String)
            RichTextBox1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The text as HTML: runs of equal font style, size and colour become one span, line breaks
    ''' become br, and &lt; &gt; &amp; are escaped.
    ''' </summary>
    Public Function GetHtml() As String
        Dim html As New System.Text.StringBuilder("<div>")
        Dim text As String = RichTextBox1.Text
        Dim start As Integer = 0
        ' Each outer pass emits one run; the inner loop stops after a line feed, so a run never
        ' spans lines. Example: uniform "Hi" LF "yo" gives run "Hi"+LF (stops because text(2) is
        ' LF), then "yo".
        While start < text.Length
            RichTextBox1.Select(start, 1)
            Dim font As Font = RichTextBox1.SelectionFont
            Dim color As Color = RichTextBox1.SelectionColor
            ' Bullet state is read only from the run's first character and is not part of the
            ' run-end test; because runs end at line breaks, it follows the paragraph.
            Dim bullet As Boolean = RichTextBox1.SelectionBullet
            Dim runEnd As Integer = start + 1
            While runEnd < text.Length AndAlso text(runEnd - 1) <> vbLf
                RichTextBox1.Select(runEnd, 1)
                ' Selecting a single character makes SelectionFont and SelectionColor describe
                ' just that character; a change in either ends the run before it.
                If Not SameFormat(font, RichTextBox1.SelectionFont) OrElse RichTextBox1.SelectionColor <> color Then Exit While
                runEnd += 1
            End While
            html.Append(HtmlRun(text.Substring(start, runEnd - start), font, color, bullet))
            start = runEnd
        End While
        ' The scan moves the selection, so it is left as a caret at the start of the text
        ' afterwards.
        RichTextBox1.Select(0, 0)
        Return html.Append("</div>").ToString()
    End Function

    Private Shared Function SameFormat(ByVal a As Font, ByVal b As Font) As Boolean
        ' Two missing fonts count as equal, while one missing and one present do not.
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a.Name = b.Name AndAlso a.Size = b.Size AndAlso a.Style = b.Style
    End Function

    Private Shared Function HtmlRun(ByVal run As String, ByVal font As Font, ByVal color As Color, ByVal bullet As Boolean) As String
        ' The trailing line feed is cut from the span and re-added as a br after it, so the break
        ' sits outside the styled span.
        Dim body As String = System.Net.WebUtility.HtmlEncode(run.TrimEnd(ControlChars.Lf)).Replace(vbLf, "<br>")
        Dim style As String = ""
        If font IsNot Nothing Then
            ' CInt rounds the point size, e.g. 10.5 becomes 10 (banker's rounding) and 14 stays
            ' 14; Arial 14 bold underline yields
            ' font-family:Arial;font-size:14pt;font-weight:bold;text-decoration:underline;.
            style = "font-family:" & font.Name & ";font-size:" & CInt(font.SizeInPoints) & "pt;"
            If font.Bold Then style &= "font-weight:bold;"
            If font.Italic Then style &= "font-style:italic;"
            If font.Underline Then style &= "text-decoration:underline;"
        End If
        ' Only red, green and blue are written, two hex digits each, so (255,0,0) becomes #FF0000
        ' and alpha is dropped.
        If Not color.IsEmpty Then style &= "color:#" & color.R.ToString("X2") & color.G.ToString("X2") & color.B.ToString("X2") & ";"
        Dim span As String = "<span style=""" & style & """>" & body & "</span>"
        If bullet Then span = "&bull; " & span
        Return span & If(run.EndsWith(vbLf), "<br>", "")
    End Function

    Private Sub ToggleStyle(ByVal style As FontStyle)
        ' SelectionFont is Nothing when the selection holds several fonts; then Font_Normal is the
        ' base, so the whole selection takes that font.
        Dim current As Font = If(RichTextBox1.SelectionFont, Font_Normal)
        ' Xor flips only the requested flag and keeps the others, e.g. Bold|Underline toggled with
        ' Bold leaves Underline.
        RichTextBox1.SelectionFont = New Font(current, current.Style Xor style)
    End Sub

    Private Sub ToolStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked
        Select Case True
            Case e.ClickedItem Is btn_bold : ToggleStyle(FontStyle.Bold)
            Case e.ClickedItem Is btn_italic : ToggleStyle(FontStyle.Italic)
            Case e.ClickedItem Is btn_underline : ToggleStyle(FontStyle.Underline)
            Case e.ClickedItem Is btn_h1 : RichTextBox1.SelectionFont = Font_Heading1
            Case e.ClickedItem Is btn_h2 : RichTextBox1.SelectionFont = Font_Heading2
            Case e.ClickedItem Is btn_h3 : RichTextBox1.SelectionFont = Font_Heading3
            Case e.ClickedItem Is btn_normal : RichTextBox1.SelectionFont = Font_Normal
            Case e.ClickedItem Is btn_bullet
                RichTextBox1.SelectionBullet = Not RichTextBox1.SelectionBullet
                RichTextBox1.BulletIndent = CInt(BulletIntentBy)
            Case e.ClickedItem Is btn_indent : RichTextBox1.SelectionIndent += CInt(IntentBy)
            ' Outdent clamps at zero, e.g. indent 50 with step 100 gives 0 rather than -50.
            Case e.ClickedItem Is btn_outdent : RichTextBox1.SelectionIndent = Math.Max(0, RichTextBox1.SelectionIndent - CInt(IntentBy))
            Case e.ClickedItem Is btn_new
                RichTextBox1.Clear()
                FileName = ""
            Case e.ClickedItem Is btn_open
                Using dlg As New OpenFileDialog With {.Filter = "Rich Text (*.rtf)|*.rtf|Text (*.txt)|*.txt"}
                    If dlg.ShowDialog() = DialogResult.OK Then
                        ' FilterIndex is 1-based, so index 1 is the RTF filter and anything else
                        ' loads as plain text.
                        RichTextBox1.LoadFile(dlg.FileName, If(dlg.FilterIndex = 1, RichTextBoxStreamType.RichText, RichTextBoxStreamType.PlainText))
                        FileName = dlg.FileName
                    End If
                End Using
            Case e.ClickedItem Is btn_save
                ' The dialog suggests the last opened or saved path, or DocumentName if there is
                ' none.
                Using dlg As New SaveFileDialog With {.Filter = "Rich Text (*.rtf)|*.rtf", .FileName = If(FileName = "", DocumentName, FileName)}
                    If dlg.ShowDialog() = DialogResult.OK Then
                        RichTextBox1.SaveFile(dlg.FileName, RichTextBoxStreamType.RichText)
                        FileName = dlg.FileName
                    End If
                End Using
            Case e.ClickedItem Is btn_print
                PrintText()
        End Select
        ' Returning focus to the editor after any toolbar click also keeps the toolbar shown when
        ' ToolbarsOnFocusOnly is set.
        RichTextBox1.Focus()
    End Sub

    Private Sub PrintText()
        ' The lines and the index are captured by the handler and persist across PrintPage calls,
        ' so each page resumes where the previous one stopped; formatting is not printed.
        Dim lines As String() = RichTextBox1.Lines
        Dim index As Integer = 0
        Using doc As New Drawing.Printing.PrintDocument With {.DocumentName = DocumentName}
            AddHandler doc.PrintPage,
                Sub(s As Object, pe As Drawing.Printing.PrintPageEventArgs)
                    Dim y As Single = pe.MarginBounds.Top
                    ' A line is drawn only if its full height still fits above the bottom margin.
                    While index < lines.Length AndAlso y + Font_Normal.GetHeight(pe.Graphics) <= pe.MarginBounds.Bottom
                        pe.Graphics.DrawString(lines(index), Font_Normal, Brushes.Black, pe.MarginBounds.Left, y)
                        y += Font_Normal.GetHeight(pe.Graphics)
                        index += 1
                    End While
                    ' Setting HasMorePages makes the print job raise PrintPage again for the
                    ' remaining lines.
                    pe.HasMorePages = index < lines.Length
                End Sub
            Using dlg As New PrintDialog With {.Document = doc}
                If dlg.ShowDialog() = DialogResult.OK Then doc.Print()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs on both selection and text changes, so the line number and the total character count,
    ''' which includes line breaks, stay current.
    ''' </summary>
    Private Sub RichTextBox1_SelectionChanged(sender As Object, e As EventArgs) Handles RichTextBox1.SelectionChanged, RichTextBox1.TextChanged
        Dim line As Integer = RichTextBox1.GetLineFromCharIndex(RichTextBox1.SelectionStart)
        lbl_status.Text = "Line " & (line + 1) & "   Characters " & RichTextBox1.TextLength
    End Sub

    Private Sub focus_changed(sender As Object, e As EventArgs) Handles RichTextBox1.Enter, RichTextBox1.Leave
        ' Visibility follows focus only when the flag is set; otherwise Enter and Leave leave the
        ' toolbar as it is.
        If ToolbarsOnFocusOnly Then ToolStrip1.Visible = RichTextBox1.Focused
    End Sub

End Class
