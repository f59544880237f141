' Restyles the setup wizard's Windows Forms screens with one brand palette and draws their header
' and status artwork at run time. The one-argument Apply looks up content for the form, sets the
' header through the four-argument Apply, writes known label and button captions, restyles the
' control tree again and then rescales embedded images. The four-argument Apply can also be called
' alone with explicit header texts. Controls are found by class name, control name, dock position
' and size rather than by references, so renaming a form class or control changes which rules
' fire. Picture boxes and panels keep their first image in a private state object stored in Tag,
' and SizeChanged handlers rebuild a scaled copy from that original on each resize.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Windows.Forms

Public Module SetupWizardBranding
    ''' <summary>
    ''' Drawn as the first banner line and written into HeaderTitleLabel; the window caption in
    ''' Apply spells the same text separately.
    ''' </summary>
    Private Const ProductName As String = "MAX SOLUTIONS ERP"
    ''' <summary>
    ''' Joined under the chosen Program Files folder by DefaultInstallFolder.
    ''' </summary>
    Public Const DefaultInstallFolderRelativePath As String = "Northwind Systems\Max ERP Solution"
    ''' <summary>
    ''' Palette shared by all styling and drawing below; BrandDark fills the banner and starts its
    ''' gradient, and BrandPrimary marks primary buttons and glyphs.
    ''' </summary>
    Private ReadOnly BrandDark As Color = Color.FromArgb(11, 31, 51)
    Private ReadOnly BrandPrimary As Color = Color.FromArgb(255, 107, 0)
    Private ReadOnly BrandAccent As Color = Color.FromArgb(255, 138, 0)
    Private ReadOnly BrandDanger As Color = Color.FromArgb(220, 38, 38)
    Private ReadOnly BrandSuccess As Color = Color.FromArgb(22, 163, 74)
    Private ReadOnly NeutralText As Color = Color.FromArgb(31, 41, 55)
    Private ReadOnly NeutralMuted As Color = Color.FromArgb(107, 114, 128)
    Private ReadOnly NeutralBorder As Color = Color.FromArgb(214, 220, 230)
    Private ReadOnly Surface As Color = Color.FromArgb(248, 250, 252)

    ''' <summary>
    ''' Full styling pass for a form, using the screen content looked up for it; a Nothing or
    ''' disposed form is ignored. The control tree is styled once inside the four-argument Apply and
    ''' again after the captions are replaced, because StyleButton picks colours from a button's
    ''' text.
    ''' </summary>
    Public Sub Apply(target As Form)
        If target Is Nothing OrElse target.IsDisposed Then Return

        ' Content supplies the title, subtitle, stage, lead and action texts, plus the icon kind
        ' used for the status artwork.
        Dim content = SetupWizardContent.ForForm(target)
        Apply(target, content.ScreenTitle, content.ScreenSubtitle, content.StageText)
        ApplyScreenContent(target, content)
        SetupWizardContent.ApplyKnownControlText(target)
        ' Second styling pass, so buttons whose captions were just replaced get the primary,
        ' danger or secondary colours that match their new text.
        StyleControlTree(target)
        ' The banner is looked up again and excluded, so its generated header image is not
        ' rescaled like an ordinary picture.
        PolishImages(target, FindMarketingBanner(target))
    End Sub

    ''' <summary>
    ''' Sets the caption, colours, font, window shell and generated banner for a form. stageText
    ''' defaults to empty, which leaves the stage line off the banner.
    ''' </summary>
    Public Sub Apply(target As Form, screenTitle As String, screenSubtitle As String, Optional stageText As String = "")
        If target Is Nothing OrElse target.IsDisposed Then Return

        code.ApplyFormIcon(target)
        ' Example: a screenTitle of "Database Connection" gives the caption "MAX SOLUTIONS ERP
        ' Setup - Database Connection".
        target.Text = "MAX SOLUTIONS ERP Setup - " & screenTitle
        target.BackColor = Surface
        ' Keeps the form's current point size and only swaps the family and style.
        target.Font = New Font("Segoe UI", target.Font.Size, FontStyle.Regular)
        ApplyFormShell(target)

        StyleControlTree(target)
        ' The banner is the first top-docked picture box at least 64 pixels high in depth-first
        ' order; a form without one gets no generated header image.
        Dim banner = FindMarketingBanner(target)
        If banner IsNot Nothing Then ApplyMarketingImage(banner, screenTitle, screenSubtitle, stageText)
        PolishImages(target, banner)
    End Sub

    ''' <summary>
    ''' Makes full wizard screens sizable and maximizable with a minimum size no smaller than their
    ''' current size, while the two compact dialogs keep their border style and get a smaller floor.
    ''' A minimum size already set in the designer is left untouched.
    ''' </summary>
    Private Sub ApplyFormShell(target As Form)
        If target Is Nothing Then Return

        target.AutoScaleMode = AutoScaleMode.Font
        ' KeyPreview lets the form receive key events before the focused control does.
        target.KeyPreview = True

        If IsCompactDialog(target) Then
            If target.MinimumSize.Width <= 0 OrElse target.MinimumSize.Height <= 0 Then
                ' Example: a 300 by 120 dialog gets a 380 by 130 minimum, while a 500 by 200 one
                ' gets 500 by 200.
                target.MinimumSize = New Size(Math.Max(380, target.Width), Math.Max(130, target.Height))
            End If
            Return
        End If

        If target.MinimumSize.Width <= 0 OrElse target.MinimumSize.Height <= 0 Then
            ' Example: an 800 by 600 screen gets an 800 by 600 minimum, and a 500 by 400 one gets
            ' 620 by 430.
            target.MinimumSize = New Size(Math.Max(620, target.Width), Math.Max(430, target.Height))
        End If
        target.FormBorderStyle = FormBorderStyle.Sizable
        target.MaximizeBox = True
    End Sub

    ''' <summary>
    ''' Matches on the lower-cased runtime class name, so only these two form classes count as
    ''' compact; a subclass with another name does not.
    ''' </summary>
    Private Function IsCompactDialog(target As Form) As Boolean
        Dim typeName = target.GetType().Name.ToLowerInvariant()
        Return typeName = "frmloadservers" OrElse typeName = "frmserviceprogress"
    End Function

    ''' <summary>
    ''' Builds the default install path under a Program Files folder, preferring the x86 one. If the
    ''' special folder already contains "x86" it is used as is. Otherwise "\Program Files" is
    ''' rewritten to "\Program Files (x86)", and if that folder does not exist the plain special
    ''' folder is used.
    ''' </summary>
    Public Function DefaultInstallFolder() As String
        Dim programFilesFolder As String
        If My.Computer.FileSystem.SpecialDirectories.ProgramFiles.Contains("x86") Then
            programFilesFolder = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        Else
            ' Example: "C:\Program Files" becomes "C:\Program Files (x86)", and the existence
            ' check just below decides whether it is kept.
            programFilesFolder = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.Replace("\Program Files", "\Program Files (x86)")
        End If

        If Not IO.Directory.Exists(programFilesFolder) Then
            programFilesFolder = My.Computer.FileSystem.SpecialDirectories.ProgramFiles
        End If

        Return IO.Path.Combine(programFilesFolder, DefaultInstallFolderRelativePath)
    End Function

    ''' <summary>
    ''' Draws a fresh header bitmap of at least 420 by 86 pixels and stretches it onto the banner,
    ''' so a smaller banner shows a scaled-down image. Text is painted into the image only when no
    ''' HeaderTitleLabel is found.
    ''' </summary>
    Private Sub ApplyMarketingImage(banner As PictureBox, screenTitle As String, screenSubtitle As String, stageText As String)
        Dim width = Math.Max(420, banner.Width)
        Dim height = Math.Max(86, banner.Height)
        ' HasHeaderLabels searches only the banner's own child controls, not the whole form, so a
        ' header label elsewhere on the form still lets the text be drawn.
        banner.Image = CreateMarketingImage(width, height, screenTitle, screenSubtitle, stageText, Not HasHeaderLabels(banner))
        banner.SizeMode = PictureBoxSizeMode.StretchImage
        banner.BackColor = BrandDark
        banner.BorderStyle = BorderStyle.None
        banner.AccessibleName = "MAX SOLUTIONS ERP setup header"
    End Sub

    ''' <summary>
    ''' Paints a left-to-right gradient from BrandDark to the neutral text colour, then the motif on
    ''' the right and, when drawText is set, the product and screen text on the left. The caller
    ''' owns the returned bitmap.
    ''' </summary>
    Private Function CreateMarketingImage(width As Integer, height As Integer, screenTitle As String, screenSubtitle As String, stageText As String, drawText As Boolean) As Bitmap
        Dim bitmap As New Bitmap(width, height)

        Using g = Graphics.FromImage(bitmap)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

            Using brush As New LinearGradientBrush(New Rectangle(0, 0, width, height), BrandDark, Color.FromArgb(31, 41, 55), LinearGradientMode.Horizontal)
                g.FillRectangle(brush, 0, 0, width, height)
            End Using

            ' The motif is drawn before the text, so the text stays on top where they overlap.
            DrawHeaderMotif(g, width, height, screenTitle)
            If drawText Then DrawBrandText(g, width, height, screenTitle, screenSubtitle, stageText)
        End Using

        Return bitmap
    End Function

    ''' <summary>
    ''' Lays out up to four single-line texts: product name, screen title, subtitle and stage.
    ''' Banners 110 pixels high or less use a smaller top margin and smaller fonts, and the subtitle
    ''' appears only above 118 pixels. Too-long lines end in an ellipsis.
    ''' </summary>
    Private Sub DrawBrandText(g As Graphics, width As Integer, height As Integer, screenTitle As String, screenSubtitle As String, stageText As String)
        ' A wide banner gets a 30 pixel left margin; a tall or square one gets 22.
        Dim left = If(width > height, 30, 22)
        Dim top = If(height <= 110, 15, 26)
        Dim titleSize As Single = If(height <= 110, 15.5F, 20.0F)
        Dim bodySize As Single = If(height <= 110, 9.0F, 10.5F)
        ' Leaves about 210 pixels on the right for the motif. Example: a 420 pixel banner gives
        ' 210, so the 220 floor applies; an 800 pixel banner gives 590.
        Dim availableWidth = Math.Max(220, width - 210)

        Using productFont As New Font("Segoe UI", titleSize, FontStyle.Bold)
            Using bodyFont As New Font("Segoe UI", bodySize, FontStyle.Regular)
                Using stageFont As New Font("Segoe UI", 8.5F, FontStyle.Bold)
                    Using whiteBrush As New SolidBrush(Color.White)
                        Using mutedBrush As New SolidBrush(Color.FromArgb(220, 238, 240))
                            Using accentBrush As New SolidBrush(BrandAccent)
                                Using format As New StringFormat()
                                    format.Trimming = StringTrimming.EllipsisCharacter
                                    format.FormatFlags = StringFormatFlags.NoWrap
                                    g.DrawString(ProductName, productFont, whiteBrush, New RectangleF(left, top, availableWidth, titleSize + 8), format)
                                    ' The title line starts 12 pixels below the product line's
                                    ' height. Example: top 15 and titleSize 15.5, where CInt
                                    ' rounds half to even to 16, give y = 43.
                                    g.DrawString(screenTitle, bodyFont, mutedBrush, New RectangleF(left, top + CInt(titleSize) + 12, availableWidth, bodySize + 8), format)
                                    If height > 118 Then
                                        ' The subtitle sits 22 pixels below the title. Example:
                                        ' height 120 uses top 26 and titleSize 20, giving y = 80.
                                        g.DrawString(screenSubtitle, bodyFont, mutedBrush, New RectangleF(left, top + CInt(titleSize) + 34, availableWidth, bodySize + 8), format)
                                    End If

                                    If Not String.IsNullOrWhiteSpace(stageText) Then
                                        ' The stage line is pinned 28 pixels above the bottom but
                                        ' never above top + 2, and it is upper-cased. Example: an
                                        ' 86 pixel banner puts it at y = 58.
                                        g.DrawString(stageText.ToUpperInvariant(), stageFont, accentBrush, New RectangleF(left, Math.Max(top + 2, height - 28), availableWidth, 18), format)
                                    End If
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Draws translucent decoration in the right part of the banner: a large circle partly off the
    ''' canvas, three rounded blocks joined by a line across the vertical centre, and a symbol
    ''' chosen from the screen title.
    ''' </summary>
    Private Sub DrawHeaderMotif(g As Graphics, width As Integer, height As Integer, screenTitle As String)
        Using motifBrush As New SolidBrush(Color.FromArgb(34, BrandAccent))
            Using primaryBrush As New SolidBrush(Color.FromArgb(224, BrandPrimary))
                Using whiteSoft As New SolidBrush(Color.FromArgb(65, Color.White))
                    Using accentSoft As New SolidBrush(Color.FromArgb(120, BrandAccent))
                        Using pen As New Pen(Color.FromArgb(70, Color.White), 1.6F)
                            ' The 190 pixel circle starts 150 pixels from the right edge and 56
                            ' above the top, so only part of it falls inside the bitmap.
                            g.FillEllipse(motifBrush, width - 150, -56, 190, 190)

                            Dim cardWidth = 168
                            ' The blocks start 194 pixels from the right edge but not left of x =
                            ' 240. Example: width 420 gives max(240, 226) = 240; width 800 gives
                            ' 606.
                            Dim cardLeft = Math.Max(240, width - cardWidth - 26)
                            ' The row is centred on the height less the 44 pixel symbol, with a
                            ' minimum of 24. Example: height 86 gives max(24, 21) = 24.
                            Dim centerY = Math.Max(24, (height - 44) \ 2)
                            FillRoundedRectangle(g, whiteSoft, New Rectangle(cardLeft, centerY + 8, 48, 26), 8)
                            FillRoundedRectangle(g, accentSoft, New Rectangle(cardLeft + 60, centerY, 42, 44), 10)
                            FillRoundedRectangle(g, primaryBrush, New Rectangle(cardLeft + 116, centerY + 10, 76, 24), 8)
                            g.DrawLine(pen, cardLeft + 12, centerY + 21, width - 34, centerY + 21)
                            ' The symbol tile sits 88 pixels from the right edge, 2 pixels below
                            ' the row's centre line base.
                            DrawStageSymbol(g, width - 88, centerY + 2, ResolveIconKind(screenTitle))
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Draws a 44 pixel rounded white tile at (x, y) with a glyph chosen by iconKind: a green
    ''' check, a warning triangle, a database cylinder, an upward triangle with a base line, or an
    ''' orange check by default. Coordinates are fixed offsets from the tile corner, so the symbol
    ''' does not scale with the banner.
    ''' </summary>
    Private Sub DrawStageSymbol(g As Graphics, x As Integer, y As Integer, iconKind As String)
        Using surfaceBrush As New SolidBrush(Color.FromArgb(236, Color.White))
            Using primaryBrush As New SolidBrush(BrandPrimary)
                Using accentBrush As New SolidBrush(BrandAccent)
                    Using successBrush As New SolidBrush(BrandSuccess)
                        Using darkPen As New Pen(BrandDark, 3.0F)
                            Using structurePen As New Pen(Color.White, 4.0F)
                                FillRoundedRectangle(g, surfaceBrush, New Rectangle(x, y, 44, 44), 12)

                                Select Case iconKind
                                    Case "success"
                                        g.FillEllipse(successBrush, x + 9, y + 9, 26, 26)
                                        g.DrawLines(structurePen, New Point() {
                                            New Point(x + 17, y + 23),
                                            New Point(x + 23, y + 29),
                                            New Point(x + 33, y + 17)
                                        })
                                    Case "warning"
                                        g.FillPolygon(accentBrush, New Point() {
                                            New Point(x + 22, y + 9),
                                            New Point(x + 35, y + 33),
                                            New Point(x + 9, y + 33)
                                        })
                                        g.DrawLine(darkPen, x + 22, y + 18, x + 22, y + 26)
                                        Using darkFill As New SolidBrush(BrandDark)
                                            g.FillEllipse(darkFill, x + 20, y + 30, 4, 4)
                                        End Using
                                    Case "sql"
                                        ' Cylinder: a top cap, a body rectangle, then an accent
                                        ' bottom cap drawn last so it overlays the body.
                                        g.FillEllipse(primaryBrush, x + 10, y + 10, 24, 10)
                                        g.FillRectangle(primaryBrush, x + 10, y + 15, 24, 17)
                                        g.FillEllipse(accentBrush, x + 10, y + 26, 24, 10)
                                    Case "upgrade"
                                        g.FillPolygon(primaryBrush, New Point() {
                                            New Point(x + 22, y + 9),
                                            New Point(x + 35, y + 30),
                                            New Point(x + 9, y + 30)
                                        })
                                        g.DrawLine(darkPen, x + 13, y + 34, x + 31, y + 34)
                                    Case Else
                                        g.FillEllipse(primaryBrush, x + 10, y + 10, 24, 24)
                                        g.DrawLines(structurePen, New Point() {
                                            New Point(x + 15, y + 23),
                                            New Point(x + 21, y + 29),
                                            New Point(x + 31, y + 17)
                                        })
                                End Select
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Maps a screen title to a banner symbol by case-insensitive substring tests in a fixed
    ''' priority. Example: a title with both "connection" and "complete" yields "sql" because that
    ''' test runs first. A Nothing or unmatched title gives "setup", which gets the default glyph.
    ''' </summary>
    Private Function ResolveIconKind(screenTitle As String) As String
        Dim text = If(screenTitle, String.Empty).ToLowerInvariant()
        If text.Contains("sql") OrElse text.Contains("connection") Then Return "sql"
        If text.Contains("upgrade") Then Return "upgrade"
        If text.Contains("complete") OrElse text.Contains("finish") Then Return "success"
        If text.Contains("requirement") Then Return "warning"
        Return "setup"
    End Function

    ''' <summary>
    ''' Walks the control and all its descendants depth-first, applies type-specific colours and
    ''' borders, then fills in missing accessible names. The first matching type wins, which is why
    ''' CheckedListBox is tested before its base class ListBox.
    ''' </summary>
    Private Sub StyleControlTree(control As Control)
        If TypeOf control Is Button Then
            StyleButton(CType(control, Button))
        ElseIf TypeOf control Is GroupBox Then
            control.ForeColor = BrandDark
            control.BackColor = Color.Transparent
            ' Group headers turn bold and keep their inherited point size.
            control.Font = New Font("Segoe UI", control.Font.Size, FontStyle.Bold)
        ElseIf TypeOf control Is Label Then
            StyleLabel(CType(control, Label))
        ElseIf TypeOf control Is TextBox Then
            CType(control, TextBox).BorderStyle = BorderStyle.FixedSingle
            CType(control, TextBox).BackColor = Color.White
        ElseIf TypeOf control Is ComboBox Then
            CType(control, ComboBox).FlatStyle = FlatStyle.Flat
            CType(control, ComboBox).BackColor = Color.White
        ElseIf TypeOf control Is CheckedListBox Then
            CType(control, CheckedListBox).BorderStyle = BorderStyle.FixedSingle
            CType(control, CheckedListBox).BackColor = Color.White
        ElseIf TypeOf control Is ListBox Then
            CType(control, ListBox).BorderStyle = BorderStyle.FixedSingle
            CType(control, ListBox).BackColor = Color.White
        ElseIf TypeOf control Is RichTextBox Then
            CType(control, RichTextBox).BorderStyle = BorderStyle.FixedSingle
            CType(control, RichTextBox).BackColor = Color.White
        ElseIf TypeOf control Is RadioButton OrElse TypeOf control Is CheckBox Then
            control.ForeColor = NeutralText
            control.BackColor = Color.Transparent
        ElseIf TypeOf control Is Panel Then
            If Not IsHeaderPanel(control) Then
                ' Bottom-docked panels turn white; other panels that are not header panels keep
                ' their colour.
                control.BackColor = If(control.Dock = DockStyle.Bottom, Color.White, control.BackColor)
            End If
        ElseIf TypeOf control Is ProgressBar Then
            control.AccessibleName = If(String.IsNullOrWhiteSpace(control.AccessibleName), "Setup progress", control.AccessibleName)
        End If

        ' Runs after the type branch, so a progress bar already named above is left alone here.
        ApplyAccessibleName(control)

        For Each child As Control In control.Controls
            StyleControlTree(child)
        Next
    End Sub

    ''' <summary>
    ''' Required-field asterisks turn red and other labels take the neutral text colour. Labels
    ''' whose names contain headertitle or headersubtitle are then recoloured for the dark banner,
    ''' and the title becomes bold at 16 points or more.
    ''' </summary>
    Private Sub StyleLabel(label As Label)
        If label.Text = "*" Then
            label.ForeColor = Color.FromArgb(190, 40, 40)
        Else
            label.ForeColor = NeutralText
        End If

        ' The name tests run after the colour choice, so header labels end up white or pale orange
        ' even when their text is "*".
        If label.Name.ToLowerInvariant().Contains("headertitle") Then
            label.ForeColor = Color.White
            label.Font = New Font("Segoe UI", Math.Max(16.0F, label.Font.Size), FontStyle.Bold)
        ElseIf label.Name.ToLowerInvariant().Contains("headersubtitle") Then
            label.ForeColor = Color.FromArgb(255, 226, 204)
        End If
    End Sub

    ''' <summary>
    ''' Chooses one of four colour schemes from the trimmed, lower-cased caption; a name containing
    ''' "next" also makes a button primary. Priority runs primary, danger, secondary, then neutral.
    ''' Example: a button named btn_next with the caption Cancel is styled as primary.
    ''' </summary>
    Private Sub StyleButton(button As Button)
        Dim text = (If(button.Text, String.Empty)).Trim().ToLowerInvariant()
        Dim primary = button.Name.ToLowerInvariant().Contains("next") OrElse
                      text = "install" OrElse text = "finish" OrElse text = "close" OrElse
                      text = "execute" OrElse text = "continue" OrElse text = "save"
        Dim danger = text = "cancel" OrElse text = "remove" OrElse text = "delete"
        Dim secondary = text = "back"

        ' Visual-style background is turned off so that BackColor and the flat hover and press
        ' colours take effect.
        button.UseVisualStyleBackColor = False
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 1
        button.Font = New Font("Segoe UI", button.Font.Size, FontStyle.Bold)
        ' Buttons shorter than 30 pixels grow to 30; taller ones keep their height.
        If button.Height < 30 Then button.Height = 30

        If primary Then
            button.BackColor = BrandPrimary
            button.ForeColor = Color.White
            button.FlatAppearance.BorderColor = BrandPrimary
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(230, 95, 0)
            button.FlatAppearance.MouseDownBackColor = Color.FromArgb(195, 78, 0)
        ElseIf danger Then
            button.BackColor = Color.White
            button.ForeColor = BrandDanger
            button.FlatAppearance.BorderColor = Color.FromArgb(232, 176, 176)
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(253, 241, 241)
            button.FlatAppearance.MouseDownBackColor = Color.FromArgb(246, 224, 224)
        ElseIf secondary Then
            button.BackColor = Color.White
            button.ForeColor = BrandDark
            button.FlatAppearance.BorderColor = NeutralBorder
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(240, 246, 249)
            button.FlatAppearance.MouseDownBackColor = Color.FromArgb(224, 237, 243)
        Else
            button.BackColor = Color.White
            button.ForeColor = BrandDark
            button.FlatAppearance.BorderColor = NeutralBorder
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(235, 244, 247)
            button.FlatAppearance.MouseDownBackColor = Color.FromArgb(222, 235, 241)
        End If
    End Sub

    ''' <summary>
    ''' Writes the looked-up content into controls found by name anywhere in the form, and
    ''' SetControlText skips names it cannot find. The header labels get the product name, subtitle
    ''' and stage even when those are empty, while the lead and action captions are written only
    ''' when they are not blank.
    ''' </summary>
    Private Sub ApplyScreenContent(target As Form, content As SetupWizardScreenContent)
        If target Is Nothing OrElse content Is Nothing Then Return

        SetControlText(Of Label)(target, "HeaderTitleLabel", ProductName)
        SetControlText(Of Label)(target, "HeaderSubtitleLabel", content.ScreenSubtitle)
        SetControlText(Of Label)(target, "HeaderStageLabel", content.StageText)

        ' Label1 is overwritten only on the form classes listed in ShouldApplyLeadText.
        If Not String.IsNullOrWhiteSpace(content.LeadText) AndAlso ShouldApplyLeadText(target) Then
            SetControlText(Of Label)(target, "Label1", content.LeadText)
        End If

        If Not String.IsNullOrWhiteSpace(content.PrimaryActionText) Then
            SetControlText(Of Button)(target, "btn_next", content.PrimaryActionText)
        End If

        If Not String.IsNullOrWhiteSpace(content.SecondaryActionText) Then
            ' Both cancel-button spellings are tried, so whichever exists on the form gets the
            ' caption.
            SetControlText(Of Button)(target, "btn_cancel", content.SecondaryActionText)
            SetControlText(Of Button)(target, "btnCancel", content.SecondaryActionText)
            ' Two forms use generic button names for their secondary action and are matched by
            ' lower-case class name.
            Select Case target.GetType().Name.ToLowerInvariant()
                Case "frm_choose_connection"
                    SetControlText(Of Button)(target, "Button2", content.SecondaryActionText)
                Case "frmaddnewconnection"
                    SetControlText(Of Button)(target, "Button5", content.SecondaryActionText)
            End Select
        End If

        ApplyStatusArtwork(target, content)
    End Sub

    Private Function ShouldApplyLeadText(target As Form) As Boolean
        Dim name = target.GetType().Name.ToLowerInvariant()
        Return name = "frm_welcome" OrElse name = "frm_upgrade" OrElse
               name = "frm_agreement" OrElse name = "frm_finish" OrElse
               name = "frmloadservers" OrElse name = "frmserviceprogress"
    End Function

    ''' <summary>
    ''' Replaces the first suitable picture other than the banner with a generated status icon sized
    ''' from the box, its longer side clamped to the range 48 to 160. The old image is disposed only
    ''' when it differs from the original recorded in the Tag state. Clearing Tag lets a later
    ''' PolishImages pass treat the new icon as a fresh original.
    ''' </summary>
    Private Sub ApplyStatusArtwork(target As Form, content As SetupWizardScreenContent)
        Dim picture = FindStatusPicture(target, FindMarketingBanner(target))
        If picture Is Nothing OrElse picture.Width <= 0 OrElse picture.Height <= 0 Then Return
        If content.IconKind = "service" AndAlso picture.Width <= 48 AndAlso picture.Height <= 48 Then Return

        Dim previousState = TryCast(picture.Tag, PictureImageState)
        Dim previousImage = picture.Image
        picture.Tag = Nothing
        ' Example: a 200 by 120 box gets a 160 pixel icon, and a 56 by 56 box gets 56.
        picture.Image = CreateStatusIcon(content.IconKind, Math.Max(48, Math.Min(160, Math.Max(picture.Width, picture.Height))))
        If previousState IsNot Nothing AndAlso previousImage IsNot Nothing AndAlso Not Object.ReferenceEquals(previousImage, previousState.Original) Then
            previousImage.Dispose()
        End If
        picture.SizeMode = PictureBoxSizeMode.Zoom
        picture.BackColor = Color.White
        picture.BorderStyle = BorderStyle.None
        picture.AccessibleName = content.ScreenTitle & " illustration"
    End Sub

    ''' <summary>
    ''' Draws a square icon of at least 48 pixels on a transparent background: a pale rounded tile
    ''' with a glyph centred on it at a radius of 28 percent of the side. Pen widths and the tile
    ''' corner radius scale with the size. Kinds are matched case-insensitively, and Nothing or an
    ''' unknown kind gets the orange check.
    ''' </summary>
    Private Function CreateStatusIcon(iconKind As String, size As Integer) As Bitmap
        Dim side = Math.Max(48, size)
        Dim bitmap As New Bitmap(side, side)

        Using g = Graphics.FromImage(bitmap)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.Clear(Color.Transparent)

            Using surfaceBrush As New SolidBrush(Color.FromArgb(255, 247, 242))
                Using primaryBrush As New SolidBrush(BrandPrimary)
                    Using accentBrush As New SolidBrush(BrandAccent)
                        Using successBrush As New SolidBrush(BrandSuccess)
                            Using dangerBrush As New SolidBrush(BrandDanger)
                                ' Example: side 96 gives a dark pen 4 pixels wide (96 \ 24) and a
                                ' white pen 5 pixels wide (96 \ 18).
                                Using darkPen As New Pen(BrandDark, CSng(Math.Max(3, side \ 24)))
                                    Using whitePen As New Pen(Color.White, CSng(Math.Max(4, side \ 18)))
                                        ' The corner radius is side \ 6 with a floor of 10; a 96
                                        ' pixel icon gets 16.
                                        FillRoundedRectangle(g, surfaceBrush, New Rectangle(2, 2, side - 4, side - 4), Math.Max(10, side \ 6))

                                        Dim centerX = side \ 2
                                        Dim centerY = side \ 2
                                        ' Example: side 96 gives CInt(26.88) = 27, so the glyphs
                                        ' span about 54 pixels.
                                        Dim radius = CInt(side * 0.28)
                                        Select Case (If(iconKind, String.Empty)).ToLowerInvariant()
                                            Case "sql", "connection"
                                                g.FillEllipse(primaryBrush, centerX - radius, centerY - radius, radius * 2, CInt(radius * 0.8))
                                                g.FillRectangle(primaryBrush, centerX - radius, centerY - CInt(radius * 0.6), radius * 2, CInt(radius * 1.55))
                                                g.FillEllipse(accentBrush, centerX - radius, centerY + CInt(radius * 0.45), radius * 2, CInt(radius * 0.8))
                                            Case "upgrade"
                                                g.FillPolygon(primaryBrush, New Point() {
                                                    New Point(centerX, centerY - radius),
                                                    New Point(centerX + radius, centerY + radius),
                                                    New Point(centerX - radius, centerY + radius)
                                                })
                                                ' The base line sits 8 pixels below the triangle at
                                                ' any icon size.
                                                g.DrawLine(darkPen, centerX - radius, centerY + radius + 8, centerX + radius, centerY + radius + 8)
                                            Case "success"
                                                g.FillEllipse(successBrush, centerX - radius, centerY - radius, radius * 2, radius * 2)
                                                g.DrawLines(whitePen, New Point() {
                                                    New Point(centerX - CInt(radius * 0.55), centerY),
                                                    New Point(centerX - CInt(radius * 0.1), centerY + CInt(radius * 0.45)),
                                                    New Point(centerX + CInt(radius * 0.65), centerY - CInt(radius * 0.55))
                                                })
                                            Case "warning", "requirements"
                                                g.FillPolygon(accentBrush, New Point() {
                                                    New Point(centerX, centerY - radius),
                                                    New Point(centerX + radius, centerY + radius),
                                                    New Point(centerX - radius, centerY + radius)
                                                })
                                                g.DrawLine(darkPen, centerX, centerY - CInt(radius * 0.3), centerX, centerY + CInt(radius * 0.35))
                                                Using darkFill As New SolidBrush(BrandDark)
                                                    g.FillEllipse(darkFill, centerX - 3, centerY + CInt(radius * 0.55), 7, 7)
                                                End Using
                                            Case "error"
                                                g.FillEllipse(dangerBrush, centerX - radius, centerY - radius, radius * 2, radius * 2)
                                                g.DrawLine(whitePen, centerX - CInt(radius * 0.45), centerY - CInt(radius * 0.45), centerX + CInt(radius * 0.45), centerY + CInt(radius * 0.45))
                                                g.DrawLine(whitePen, centerX + CInt(radius * 0.45), centerY - CInt(radius * 0.45), centerX - CInt(radius * 0.45), centerY + CInt(radius * 0.45))
                                            Case "company"
                                                FillRoundedRectangle(g, primaryBrush, New Rectangle(centerX - radius, centerY - CInt(radius * 0.45), radius * 2, CInt(radius * 1.15)), Math.Max(6, side \ 14))
                                                g.DrawRectangle(darkPen, centerX - CInt(radius * 0.55), centerY - radius, CInt(radius * 1.1), CInt(radius * 0.55))
                                            Case Else
                                                g.FillEllipse(primaryBrush, centerX - radius, centerY - radius, radius * 2, radius * 2)
                                                g.DrawLines(whitePen, New Point() {
                                                    New Point(centerX - CInt(radius * 0.55), centerY),
                                                    New Point(centerX - CInt(radius * 0.1), centerY + CInt(radius * 0.45)),
                                                    New Point(centerX + CInt(radius * 0.65), centerY - CInt(radius * 0.55))
                                                })
                                        End Select
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using

        Return bitmap
    End Function

    ''' <summary>
    ''' Depth-first search for the first picture box that is not the banner, is at least 56 by 56
    ''' and is not top-docked. A matching control is returned before its own children are searched.
    ''' </summary>
    Private Function FindStatusPicture(parent As Control, banner As PictureBox) As PictureBox
        If parent Is Nothing Then Return Nothing

        For Each child As Control In parent.Controls
            Dim picture = TryCast(child, PictureBox)
            If picture IsNot Nothing AndAlso Not Object.ReferenceEquals(picture, banner) AndAlso
               picture.Width >= 56 AndAlso picture.Height >= 56 AndAlso picture.Dock <> DockStyle.Top Then
                Return picture
            End If

            Dim nested = FindStatusPicture(child, banner)
            If nested IsNot Nothing Then Return nested
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Sets Text on the first descendant of type T whose name matches case-insensitively, and does
    ''' nothing when none exists.
    ''' </summary>
    Private Sub SetControlText(Of T As Control)(parent As Control, name As String, text As String)
        Dim target = FindControl(Of T)(parent, name)
        If target IsNot Nothing Then target.Text = text
    End Sub

    Private Function HasHeaderLabels(parent As Control) As Boolean
        Return FindControl(Of Label)(parent, "HeaderTitleLabel") IsNot Nothing
    End Function

    ''' <summary>
    ''' Any control whose name contains "header", or that is docked to the top, counts as a header
    ''' panel, and StyleControlTree leaves its colour alone.
    ''' </summary>
    Private Function IsHeaderPanel(control As Control) As Boolean
        If control Is Nothing Then Return False
        Return control.Name.ToLowerInvariant().Contains("header") OrElse control.Dock = DockStyle.Top
    End Function

    ''' <summary>
    ''' Existing accessible names are kept. Otherwise the trimmed control text is used, with fixed
    ''' names for pictures and progress bars that have no text; other controls without text stay
    ''' unnamed.
    ''' </summary>
    Private Sub ApplyAccessibleName(control As Control)
        If control Is Nothing OrElse Not String.IsNullOrWhiteSpace(control.AccessibleName) Then Return

        Dim text = (If(control.Text, String.Empty)).Trim()
        If Not String.IsNullOrWhiteSpace(text) Then
            control.AccessibleName = text
        ElseIf TypeOf control Is PictureBox Then
            control.AccessibleName = "Setup illustration"
        ElseIf TypeOf control Is ProgressBar Then
            control.AccessibleName = "Setup progress"
        End If
    End Sub

    ''' <summary>
    ''' Walks all descendants, rescaling picture boxes other than the banner and panels with
    ''' background images. Recursion continues into every child, including the ones just processed.
    ''' </summary>
    Private Sub PolishImages(control As Control, banner As PictureBox)
        For Each child As Control In control.Controls
            Dim picture = TryCast(child, PictureBox)
            If picture IsNot Nothing AndAlso Not Object.ReferenceEquals(picture, banner) Then
                PolishPictureBox(picture)
            End If

            Dim panel = TryCast(child, Panel)
            If panel IsNot Nothing Then
                PolishPanelBackground(panel)
            End If

            PolishImages(child, banner)
        Next
    End Sub

    ''' <summary>
    ''' On the first visit, records the current image as the original and decides once whether it
    ''' should aspect-fill, so later passes and resizes start from that original and not from a
    ''' scaled copy. The handler is removed before it is added, so repeated passes leave one
    ''' subscription.
    ''' </summary>
    Private Sub PolishPictureBox(picture As PictureBox)
        If picture.Image Is Nothing OrElse picture.Width <= 0 OrElse picture.Height <= 0 Then Return

        Dim state = TryCast(picture.Tag, PictureImageState)
        If state Is Nothing Then
            state = New PictureImageState(picture.Image, ShouldFillSurface(picture.Image, picture))
            picture.Tag = state
            RemoveHandler picture.SizeChanged, AddressOf PolishedPictureBox_SizeChanged
            AddHandler picture.SizeChanged, AddressOf PolishedPictureBox_SizeChanged
        End If

        If state.Fill Then
            RenderAspectFillImage(picture, state)
        Else
            ' Images that do not fill are shown whole and centred, with their aspect ratio kept.
            picture.SizeMode = PictureBoxSizeMode.Zoom
            picture.BackColor = Color.White
            picture.BorderStyle = BorderStyle.None
        End If
    End Sub

    ''' <summary>
    ''' A background image too small or oddly shaped to cover the panel is zoomed to fit; a larger
    ''' one gets an aspect-filled copy that is rebuilt on resize from the original recorded in Tag.
    ''' Unlike picture boxes, the fill decision is made again on each pass here.
    ''' </summary>
    Private Sub PolishPanelBackground(panel As Panel)
        If panel.BackgroundImage Is Nothing OrElse panel.Width <= 0 OrElse panel.Height <= 0 Then Return

        If Not ShouldFillSurface(panel.BackgroundImage, panel) Then
            panel.BackgroundImageLayout = ImageLayout.Zoom
            Return
        End If

        Dim state = TryCast(panel.Tag, PanelImageState)
        If state Is Nothing Then
            state = New PanelImageState(panel.BackgroundImage)
            panel.Tag = state
            RemoveHandler panel.SizeChanged, AddressOf PolishedPanel_SizeChanged
            AddHandler panel.SizeChanged, AddressOf PolishedPanel_SizeChanged
        End If

        RenderAspectFillBackground(panel, state)
    End Sub

    ''' <summary>
    ''' Rebuilds the scaled copy after a resize, but only for picture boxes whose recorded state
    ''' says they fill.
    ''' </summary>
    Private Sub PolishedPictureBox_SizeChanged(sender As Object, e As EventArgs)
        Dim picture = TryCast(sender, PictureBox)
        If picture Is Nothing Then Return

        Dim state = TryCast(picture.Tag, PictureImageState)
        If state IsNot Nothing AndAlso state.Fill Then
            RenderAspectFillImage(picture, state)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the panel background after a resize from the original recorded in PanelImageState.
    ''' </summary>
    Private Sub PolishedPanel_SizeChanged(sender As Object, e As EventArgs)
        Dim panel = TryCast(sender, Panel)
        If panel Is Nothing Then Return

        Dim state = TryCast(panel.Tag, PanelImageState)
        If state IsNot Nothing Then
            RenderAspectFillBackground(panel, state)
        End If
    End Sub

    ''' <summary>
    ''' Builds a copy sized to the client area and shows it through StretchImage. The replaced image
    ''' is disposed unless it is the stored original, which has to outlive every resize.
    ''' </summary>
    Private Sub RenderAspectFillImage(picture As PictureBox, state As PictureImageState)
        If picture.Width <= 0 OrElse picture.Height <= 0 Then Return

        Dim previous = picture.Image
        Dim bitmap = CreateAspectFillBitmap(state.Original, picture.ClientSize.Width, picture.ClientSize.Height)
        picture.Image = bitmap
        picture.SizeMode = PictureBoxSizeMode.StretchImage
        picture.BackColor = Color.FromArgb(237, 243, 247)
        picture.BorderStyle = BorderStyle.None

        If previous IsNot Nothing AndAlso Not Object.ReferenceEquals(previous, state.Original) Then
            previous.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same rebuild as RenderAspectFillImage, applied to a panel's background image.
    ''' </summary>
    Private Sub RenderAspectFillBackground(panel As Panel, state As PanelImageState)
        If panel.Width <= 0 OrElse panel.Height <= 0 Then Return

        Dim previous = panel.BackgroundImage
        panel.BackgroundImage = CreateAspectFillBitmap(state.Original, panel.ClientSize.Width, panel.ClientSize.Height)
        panel.BackgroundImageLayout = ImageLayout.Stretch

        If previous IsNot Nothing AndAlso Not Object.ReferenceEquals(previous, state.Original) Then
            previous.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Decides whether an image should cover its control. Controls under 180 by 110 never fill, and
    ''' images at least 700 wide or 500 high always do. Otherwise the image must be at least 420
    ''' wide with a width-to-height ratio strictly between 1.15 and 2.4. Example: 600 by 300 has
    ''' ratio 2.0 and fills, while 600 by 200 has 3.0 and is zoomed.
    ''' </summary>
    Private Function ShouldFillSurface(image As Image, control As Control) As Boolean
        If image Is Nothing OrElse control Is Nothing Then Return False
        If control.Width < 180 OrElse control.Height < 110 Then Return False
        If image.Width >= 700 OrElse image.Height >= 500 Then Return True

        ' The height floor of 1 keeps the ratio finite for a zero-height image.
        Dim ratio = CDbl(image.Width) / Math.Max(1, image.Height)
        Return image.Width >= 420 AndAlso ratio > 1.15 AndAlso ratio < 2.4
    End Function

    ''' <summary>
    ''' Scales the source by the larger of the two axis ratios so it covers the whole target, then
    ''' centres it and lets the overflow be clipped. Example: 800 by 400 into 300 by 300 gives a
    ''' scale of 0.75, a 600 by 300 drawing and x = -150, so a quarter is cut from each side.
    ''' </summary>
    Private Function CreateAspectFillBitmap(source As Image, targetWidth As Integer, targetHeight As Integer) As Bitmap
        Dim width = Math.Max(1, targetWidth)
        Dim height = Math.Max(1, targetHeight)
        Dim bitmap As New Bitmap(width, height)

        Using g = Graphics.FromImage(bitmap)
            g.SmoothingMode = SmoothingMode.HighQuality
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.PixelOffsetMode = PixelOffsetMode.HighQuality
            g.CompositingQuality = CompositingQuality.HighQuality
            ' This background shows only where rounding leaves a gap.
            g.Clear(Color.FromArgb(237, 243, 247))

            Dim scale = Math.Max(CDbl(width) / CDbl(source.Width), CDbl(height) / CDbl(source.Height))
            Dim drawWidth = CInt(Math.Ceiling(source.Width * scale))
            Dim drawHeight = CInt(Math.Ceiling(source.Height * scale))
            Dim drawX = CInt(Math.Floor((width - drawWidth) / 2.0))
            Dim drawY = CInt(Math.Floor((height - drawHeight) / 2.0))
            g.DrawImage(source, New Rectangle(drawX, drawY, drawWidth, drawHeight))
        End Using

        Return bitmap
    End Function

    ''' <summary>
    ''' Depth-first search for the first top-docked picture box at least 64 pixels high; the rest of
    ''' this module treats that box as the banner.
    ''' </summary>
    Private Function FindMarketingBanner(parent As Control) As PictureBox
        If parent Is Nothing Then Return Nothing

        For Each child As Control In parent.Controls
            Dim picture = TryCast(child, PictureBox)
            If picture IsNot Nothing AndAlso picture.Dock = DockStyle.Top AndAlso picture.Height >= 64 Then
                Return picture
            End If

            Dim nested = FindMarketingBanner(child)
            If nested IsNot Nothing Then Return nested
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Depth-first, case-insensitive name match limited to type T. A control with the same name but
    ''' another type is skipped, and its children are still searched.
    ''' </summary>
    Private Function FindControl(Of T As Control)(parent As Control, name As String) As T
        If parent Is Nothing Then Return Nothing

        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso String.Equals(child.Name, name, StringComparison.OrdinalIgnoreCase) Then
                Return CType(child, T)
            End If

            Dim nested = FindControl(Of T)(child, name)
            If nested IsNot Nothing Then Return nested
        Next

        Return Nothing
    End Function

    Private Sub FillRoundedRectangle(g As Graphics, brush As Brush, rect As Rectangle, radius As Integer)
        Using path = RoundedRectangle(rect, radius)
            g.FillPath(brush, path)
        End Using
    End Sub

    ''' <summary>
    ''' Builds a closed path from four corner arcs, clockwise from the top-left, and the segments
    ''' joining consecutive arcs form the straight edges. The radius should be at most half the
    ''' shorter side, or the arcs overlap.
    ''' </summary>
    Private Function RoundedRectangle(rect As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()
        Dim diameter = radius * 2
        path.AddArc(rect.Left, rect.Top, diameter, diameter, 180, 90)
        path.AddArc(rect.Right - diameter, rect.Top, diameter, diameter, 270, 90)
        path.AddArc(rect.Right - diameter, rect.Bottom - diameter, diameter, diameter, 0, 90)
        path.AddArc(rect.Left, rect.Bottom - diameter, diameter, diameter, 90, 90)
        path.CloseFigure()
        Return path
    End Function

    ''' <summary>
    ''' Stored in PictureBox.Tag, holding the image seen on the first polish and whether it
    ''' aspect-fills. Its presence also marks that the SizeChanged handler is attached.
    ''' </summary>
    Private Class PictureImageState
        Public ReadOnly Original As Image
        Public ReadOnly Fill As Boolean

        Public Sub New(originalImage As Image, fillSurface As Boolean)
            Original = originalImage
            Fill = fillSurface
        End Sub
    End Class

    ''' <summary>
    ''' Stored in Panel.Tag, holding the original background image; it is created only for panels
    ''' that aspect-fill.
    ''' </summary>
    Private Class PanelImageState
        Public ReadOnly Original As Image

        Public Sub New(originalImage As Image)
            Original = originalImage
        End Sub
    End Class
End Module
