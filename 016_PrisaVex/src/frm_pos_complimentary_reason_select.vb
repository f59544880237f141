''' <summary>
''' Lets the cashier pick a complimentary reason, enter an optional or required description, and
''' choose whether it applies to the selected sale line or to the whole invoice. The caller passes
''' in the line, the reason list and invoice totals, then reads SelectedReason, ManualDescription
''' and ApplyWholeInvoice after the dialog returns OK. OnLoad calls ApplyRuntimeValues, which
''' localises the labels, resolves the scope radios through UpdateScopeState and builds one button
''' card per reason through RenderReasonCards. Selection is kept in _selectedReasonIndex, which
''' always indexes both _reasons and _reasonCards together. It changes through clicks, arrow keys,
''' the previous and next buttons, and a drag-to-scroll gesture that has to swallow the click that
''' ends a drag.
''' </summary>
Public Class frm_pos_complimentary_reason_select
    Private ReadOnly _tran As LanriDex.BillTransaction
    Private ReadOnly _reasons As IList(Of PosComplimentaryReason)
    Private ReadOnly _originalAmount As Decimal
    Private ReadOnly _selectedLineAvailable As Boolean
    Private ReadOnly _wholeInvoiceAmount As Decimal
    Private ReadOnly _wholeInvoiceLineCount As Integer
    Private ReadOnly _skippedLineCount As Integer
    Private ReadOnly _reasonCards As New List(Of Button)
    ''' <summary>
    ''' A vertical drag must go past this many pixels, or twice the system drag height if that is
    ''' larger, before it counts as a slide instead of a click.
    ''' </summary>
    Private Const ReasonSlideThresholdPixels As Integer = 16
    ''' <summary>
    ''' A value of -1 means no reason is selected. Otherwise it is a valid index into both _reasons
    ''' and _reasonCards.
    ''' </summary>
    Private _selectedReasonIndex As Integer = -1
    ''' <summary>
    ''' Set by ResizeReasonCards to 1, 2 or 3. Up and Down arrow keys move by this many cards, so
    ''' they jump one visual row.
    ''' </summary>
    Private _reasonColumnCount As Integer = 1
    ''' <summary>
    ''' The slide fields hold the state of one drag: whether the left button is down, whether the
    ''' movement passed the threshold, the starting screen Y, and the starting scroll offset.
    ''' </summary>
    Private _slideActive As Boolean
    Private _slideMoved As Boolean
    Private _slideStartY As Integer
    Private _slideStartScroll As Integer
    ''' <summary>
    ''' Holds the rail only when the drag started on the rail itself, so MouseUp knows which
    ''' control's capture to release.
    ''' </summary>
    Private _slideCaptureControl As Control
    ''' <summary>
    ''' Set once a drag scrolls, so the Click that Windows raises when the button is released on a
    ''' card does not change the selection.
    ''' </summary>
    Private _suppressCardClick As Boolean

    Public Sub New()
        ' Without a transaction and with zero amounts and counts, UpdateScopeState disables both
        ' scope options. This form of the constructor is therefore only usable as an empty shell.
        _tran = Nothing
        _reasons = New List(Of PosComplimentaryReason)()
        _originalAmount = 0D
        _selectedLineAvailable = False
        _wholeInvoiceAmount = 0D
        _wholeInvoiceLineCount = 0
        _skippedLineCount = 0
        InitializeComponent()
        WireRuntimeEvents()
    End Sub

    Public Sub New(tran As LanriDex.BillTransaction, reasons As IList(Of PosComplimentaryReason), originalAmount As Decimal, Optional selectedLineAvailable As Boolean = True, Optional wholeInvoiceAmount As Decimal = 0D, Optional wholeInvoiceLineCount As Integer = 0, Optional skippedLineCount As Integer = 0)
        _tran = tran
        ' A null reason list becomes an empty list. RenderReasonCards then shows the empty-reasons
        ' label and disables OK.
        _reasons = If(reasons, New List(Of PosComplimentaryReason)())
        _originalAmount = originalAmount
        _selectedLineAvailable = selectedLineAvailable
        _wholeInvoiceAmount = wholeInvoiceAmount
        _wholeInvoiceLineCount = wholeInvoiceLineCount
        _skippedLineCount = skippedLineCount
        InitializeComponent()
        WireRuntimeEvents()
    End Sub

    Public Property SelectedReason As PosComplimentaryReason
    Public Property ManualDescription As String
    Public Property ApplyWholeInvoice As Boolean

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' In the designer, only the base load runs, so the design surface never touches
        ' Selected_language or the reason data.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then Return
        ApplyRuntimeValues()
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ' Focuses the selected card, or the first card if none is selected. This lets the arrow
        ' keys work right away through ReasonCardKeyDown.
        If _reasonCards.Count > 0 Then _reasonCards(Math.Max(0, _selectedReasonIndex)).Focus()
    End Sub

    Private Sub WireRuntimeEvents()
        AddHandler btnOk.Click, AddressOf OkClicked
        ' Each button click moves one card. NavigateReason clamps the move at the ends of the
        ' list.
        AddHandler btnPrevious.Click, Sub() NavigateReason(-1)
        AddHandler btnNext.Click, Sub() NavigateReason(1)
        AddHandler radSelectedItem.CheckedChanged, AddressOf ScopeChanged
        AddHandler radWholeInvoice.CheckedChanged, AddressOf ScopeChanged
        AddHandler cardsViewport.Resize, AddressOf CardsViewportResized
        ' The same mouse handlers are also attached to every card in CreateReasonCard, so a drag
        ' can start on a card or on an empty part of the rail.
        AddHandler reasonCardsFlow.MouseDown, AddressOf ReasonRailMouseDown
        AddHandler reasonCardsFlow.MouseMove, AddressOf ReasonRailMouseMove
        AddHandler reasonCardsFlow.MouseUp, AddressOf ReasonRailMouseUp
        AddHandler cardsViewport.MouseWheel, AddressOf ReasonCardsMouseWheel
    End Sub

    Private Sub ApplyRuntimeValues()
        Dim isArabic As Boolean = (Selected_language = LanriDex.LanriDex.Language.Arabic)
        Text = If(isArabic, "سبب الضيافة", "Complimentary Reason")
        lblTitle.Text = Text
        lblSubtitle.Visible = False
        ' Every card header is hidden and its title blanked, so the layout depends only on the
        ' field labels set below.
        scopeCard.HeaderVisible = False
        lineCard.HeaderVisible = False
        reasonCard.HeaderVisible = False
        descriptionCard.HeaderVisible = False
        scopeCard.Title = ""
        lineCard.Title = ""
        reasonCard.Title = ""
        descriptionCard.Title = ""
        radSelectedItem.Text = If(isArabic, "الصنف المحدد", "Selected item")
        radWholeInvoice.Text = If(isArabic, "الفاتورة بالكامل", "Whole invoice")
        radSelectedItem.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        radWholeInvoice.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        lblScopeSummary.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        lblScopeSummary.TextAlign = If(isArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        ToolTip1.SetToolTip(radSelectedItem, If(isArabic, "تطبيق الضيافة على السطر المحدد فقط", "Apply complimentary to the selected line only"))
        ToolTip1.SetToolTip(radWholeInvoice, If(isArabic, "تطبيق الضيافة على كل سطور البيع الرئيسية المؤهلة", "Apply complimentary to all eligible main sale lines"))
        lblItemPreview.TextAlign = If(isArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        lblOriginalAmountValue.TextAlign = If(isArabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        lblDescriptionCaption.Visible = False
        _lblHint.Visible = False
        btnPrevious.AccessibleName = If(isArabic, "السبب السابق", "Previous reason")
        btnNext.AccessibleName = If(isArabic, "السبب التالي", "Next reason")
        btnOk.Text = If(isArabic, "موافق", "OK")
        btnCancel.Text = If(isArabic, "إلغاء", "Cancel")
        _txtDescription.RightToLeft = If(isArabic, RightToLeft.Yes, RightToLeft.No)
        _txtDescription.TextAlign = If(isArabic, HorizontalAlignment.Right, HorizontalAlignment.Left)
        ' Scope is resolved before the cards are built. This makes the preview and summary match
        ' the chosen radio before any reason is selected.
        UpdateScopeState()
        RenderReasonCards()
    End Sub

    Private Sub UpdateScopeState()
        ' The selected line qualifies only when the caller marked it available, a transaction
        ' exists, and its amount is above zero. The whole invoice needs at least one eligible line
        ' and a positive total.
        Dim canApplySelected As Boolean = (_selectedLineAvailable AndAlso _tran IsNot Nothing AndAlso _originalAmount > 0D)
        Dim canApplyWholeInvoice As Boolean = (_wholeInvoiceLineCount > 0 AndAlso _wholeInvoiceAmount > 0D)
        radSelectedItem.Enabled = canApplySelected
        radWholeInvoice.Enabled = canApplyWholeInvoice
        ' Picks a valid radio. For example, if the line is available with amount 25 and neither
        ' radio is checked, Selected item is checked. If the line is unavailable but there are 4
        ' eligible lines totalling 100, Whole invoice is checked. A checked option that became
        ' invalid is switched to the other option, or cleared if that one is also invalid.
        ' Changing Checked raises CheckedChanged, which can re-enter this method through
        ' ScopeChanged before it continues.
        If canApplySelected AndAlso Not radSelectedItem.Checked AndAlso Not radWholeInvoice.Checked Then
            radSelectedItem.Checked = True
        ElseIf Not canApplySelected AndAlso canApplyWholeInvoice Then
            radWholeInvoice.Checked = True
        ElseIf radWholeInvoice.Checked AndAlso Not canApplyWholeInvoice Then
            radSelectedItem.Checked = canApplySelected
        ElseIf radSelectedItem.Checked AndAlso Not canApplySelected Then
            radWholeInvoice.Checked = canApplyWholeInvoice
        End If
        ' Whole invoice counts only when it is both checked and allowed, so a checked but disabled
        ' radio never sets the flag.
        ApplyWholeInvoice = radWholeInvoice.Checked AndAlso canApplyWholeInvoice
        ApplyScopeOptionState(radSelectedItem)
        ApplyScopeOptionState(radWholeInvoice)
        UpdateScopeSummary()
        UpdatePreviewForScope()
    End Sub

    Private Sub ScopeChanged(sender As Object, e As EventArgs)
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then Return
        UpdateScopeState()
    End Sub

    Private Sub ApplyScopeOptionState(optionControl As RadioButton)
        ' Three looks are possible: disabled, checked-and-enabled, or plain enabled. A checked
        ' radio that is disabled gets the disabled look.
        Dim isSelected As Boolean = (optionControl.Checked AndAlso optionControl.Enabled)
        If Not optionControl.Enabled Then
            optionControl.BackColor = Color.FromArgb(241, 245, 249)
            optionControl.ForeColor = Color.FromArgb(148, 163, 184)
            optionControl.FlatAppearance.BorderColor = Color.FromArgb(226, 232, 240)
        ElseIf isSelected Then
            optionControl.BackColor = Color.FromArgb(219, 234, 254)
            optionControl.ForeColor = Color.FromArgb(30, 64, 175)
            optionControl.FlatAppearance.BorderColor = Color.FromArgb(37, 99, 235)
        Else
            optionControl.BackColor = Color.White
            optionControl.ForeColor = Color.FromArgb(15, 23, 42)
            optionControl.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 225)
        End If
    End Sub

    Private Sub UpdateScopeSummary()
        Dim isArabic As Boolean = (Selected_language = LanriDex.LanriDex.Language.Arabic)
        ' The order of the checks matters. Whole-invoice mode shows the line count, then the
        ' skipped count only when above zero, then the formatted total. Otherwise the text
        ' explains which scope is still possible.
        If ApplyWholeInvoice Then
            Dim summary As String = _wholeInvoiceLineCount.ToString() & If(isArabic, " سطور بيع رئيسية مؤهلة", " eligible main sale lines")
            If _skippedLineCount > 0 Then summary &= If(isArabic, " | متجاوز: ", " | skipped: ") & _skippedLineCount.ToString()
            summary &= If(isArabic, " | الإجمالي: ", " | total: ") & Format(_wholeInvoiceAmount, Code.Currency_Format)
            lblScopeSummary.Text = summary
        ElseIf radSelectedItem.Enabled Then
            lblScopeSummary.Text = If(isArabic, "سيتم تطبيق الضيافة على الصنف المحدد فقط.", "Complimentary will be applied to the selected item only.")
        ElseIf radWholeInvoice.Enabled Then
            lblScopeSummary.Text = If(isArabic, "السطر المحدد غير مؤهل، ويمكن تطبيق الضيافة على الفاتورة بالكامل.", "Selected line is not eligible; whole invoice can still be used.")
        Else
            lblScopeSummary.Text = If(isArabic, "لا توجد سطور مؤهلة لتطبيق الضيافة.", "There are no eligible sale lines for complimentary.")
        End If
    End Sub

    Private Sub UpdatePreviewForScope()
        Dim isArabic As Boolean = (Selected_language = LanriDex.LanriDex.Language.Arabic)
        ' The preview follows the effective scope. Whole-invoice mode shows line counts and the
        ' invoice total, while line mode shows the item name and the line's own original amount.
        If ApplyWholeInvoice Then
            lblItemCaption.Text = If(isArabic, "الأصناف المؤهلة", "Eligible items")
            lblItemPreview.Text = _wholeInvoiceLineCount.ToString() & If(isArabic, " سطور بيع رئيسية", " main sale lines")
            If _skippedLineCount > 0 Then lblItemPreview.Text &= If(isArabic, " | متجاوز: ", " | skipped: ") & _skippedLineCount.ToString()
            lblOriginalAmountCaption.Text = If(isArabic, "إجمالي المبلغ", "Total amount")
            lblOriginalAmountValue.Text = Format(_wholeInvoiceAmount, Code.Currency_Format)
        Else
            lblItemCaption.Text = If(isArabic, "الصنف", "Item")
            lblItemPreview.Text = GetLinePreview()
            lblOriginalAmountCaption.Text = If(isArabic, "المبلغ الأصلي", "Original amount")
            lblOriginalAmountValue.Text = Format(_originalAmount, Code.Currency_Format)
        End If
    End Sub

    Private Function GetLinePreview() As String
        If _tran Is Nothing Then Return ""
        Dim itemName As String = If(Selected_language = LanriDex.LanriDex.Language.Arabic, _tran.ItemArName, _tran.ItemEnName)
        ' The quantity is formatted with at most three decimals and no trailing zeros, so 2.500
        ' shows as 2.5 and 3 shows as 3.
        Return itemName & " | Qty: " & _tran.Qty.ToString("0.###")
    End Function

    Private Sub RenderReasonCards()
        ' A rebuild first disposes the old flag bitmaps and clears the cards and selection, so a
        ' stale SelectedReason never outlives the cards it came from.
        reasonCardsFlow.SuspendLayout()
        Try
            DisposeReasonCardImages()
            reasonCardsFlow.Controls.Clear()
            _reasonCards.Clear()
            _selectedReasonIndex = -1
            SelectedReason = Nothing
            ' With no reasons, the counter reads 0 / 0 and UpdateNavigationState disables OK,
            ' previous and next.
            If _reasons Is Nothing OrElse _reasons.Count = 0 Then
                reasonCardsFlow.Visible = False
                lblEmptyReasons.Visible = True
                lblSelectedCounter.Text = "0 / 0"
                UpdateReasonHint(Nothing)
                UpdateNavigationState()
                Return
            End If

            lblEmptyReasons.Visible = False
            reasonCardsFlow.Visible = True
            ' Each card's position in _reasonCards matches its reason's index, and
            ' CreateReasonCard stores the same index in Tag for GetControlIndex.
            For i As Integer = 0 To _reasons.Count - 1
                Dim card As Button = CreateReasonCard(i, _reasons(i))
                _reasonCards.Add(card)
                reasonCardsFlow.Controls.Add(card)
            Next
            ResizeReasonCards()
        Finally
            reasonCardsFlow.ResumeLayout()
        End Try
        ' The first reason is selected after layout resumes, without scrolling or taking focus.
        ' The rail receives focus instead.
        SelectReason(0, False)
        reasonCardsFlow.Focus()
    End Sub

    Private Function CreateReasonCard(index As Integer, reason As PosComplimentaryReason) As Button
        Dim card As New Button()
        card.AccessibleName = BuildReasonAccessibleName(reason)
        card.AutoEllipsis = True
        card.BackColor = Color.White
        card.Cursor = Cursors.Hand
        card.FlatStyle = FlatStyle.Flat
        card.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 225)
        card.FlatAppearance.BorderSize = 1
        card.Font = New Font("Tahoma", 10.5!, FontStyle.Bold)
        card.ForeColor = Color.FromArgb(15, 23, 42)
        card.Margin = New Padding(6, 8, 6, 8)
        card.MinimumSize = New Size(190, 76)
        card.Padding = New Padding(12, 8, 12, 8)
        card.Size = New Size(220, 82)
        card.TabStop = True
        ' The index stored in Tag is how click and key handlers map a card back to its reason.
        card.Tag = index
        card.Text = BuildReasonCardText(reason)
        card.TextAlign = ContentAlignment.MiddleCenter
        card.RightToLeft = If(Selected_language = LanriDex.LanriDex.Language.Arabic, RightToLeft.Yes, RightToLeft.No)
        ' The flag image sits in the top corner away from the reading direction and overlays the
        ' centred text. The image is null when the reason has no flags.
        card.Image = CreateReasonFlagsImage(reason)
        card.ImageAlign = If(Selected_language = LanriDex.LanriDex.Language.Arabic, ContentAlignment.TopLeft, ContentAlignment.TopRight)
        card.TextImageRelation = TextImageRelation.Overlay
        card.UseVisualStyleBackColor = False
        ToolTip1.SetToolTip(card, BuildReasonCardToolTip(reason))
        AddHandler card.Click, AddressOf ReasonCardClick
        AddHandler card.KeyDown, AddressOf ReasonCardKeyDown
        AddHandler card.MouseWheel, AddressOf ReasonCardsMouseWheel
        AddHandler card.MouseDown, AddressOf ReasonRailMouseDown
        AddHandler card.MouseMove, AddressOf ReasonRailMouseMove
        AddHandler card.MouseUp, AddressOf ReasonRailMouseUp
        Return card
    End Function

    Private Function BuildReasonCardText(reason As PosComplimentaryReason) As String
        If reason Is Nothing Then Return ""
        Return GetReasonDisplayName(reason)
    End Function

    Private Function GetReasonDisplayName(reason As PosComplimentaryReason) As String
        If reason Is Nothing Then Return ""
        Dim isArabic As Boolean = (Selected_language = LanriDex.LanriDex.Language.Arabic)
        Dim arabicName As String = SafeTrim(reason.ReasonArName)
        Dim englishName As String = SafeTrim(reason.ReasonEnName)
        Dim reasonCode As String = SafeTrim(reason.ReasonCode)
        ' In Arabic mode the fallback order is Arabic name, English name, reason code. In English
        ' mode it is English name, Arabic name, reason code. So a reason with only a code still
        ' gets a label.
        Dim displayName As String = If(isArabic AndAlso arabicName <> "", arabicName, englishName)
        If displayName = "" Then displayName = If(isArabic, englishName, arabicName)
        If displayName = "" Then displayName = reasonCode
        Return displayName
    End Function

    Private Function BuildReasonCardToolTip(reason As PosComplimentaryReason) As String
        Dim displayName As String = GetReasonDisplayName(reason)
        If reason Is Nothing Then Return displayName
        Dim rules As New List(Of String)
        If reason.RequiresDescription Then rules.Add(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "الوصف مطلوب", "Description required"))
        If reason.RequiresManagerApproval Then rules.Add(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "موافقة المدير مطلوبة", "Manager approval required"))
        If rules.Count = 0 Then Return displayName
        ' The tooltip lists the name, then one line per rule, but only for rules the reason
        ' actually sets.
        Return displayName & Environment.NewLine & String.Join(Environment.NewLine, rules.ToArray())
    End Function

    Private Function CreateReasonFlagsImage(reason As PosComplimentaryReason) As Image
        If reason Is Nothing OrElse (Not reason.RequiresDescription AndAlso Not reason.RequiresManagerApproval) Then Return Nothing
        ' Width grows with the number of flags: one flag gives a 14×14 bitmap, and two give 14 + 4
        ' + 14 = 32 pixels wide. Each icon is drawn in a 13×13 box so its border stays inside the
        ' bitmap. The caller owns the bitmap, and DisposeReasonCardImages releases it.
        Dim iconCount As Integer = CInt(If(reason.RequiresDescription, 1, 0)) + CInt(If(reason.RequiresManagerApproval, 1, 0))
        Dim iconSize As Integer = 14
        Dim gap As Integer = 4
        Dim totalWidth As Integer = iconCount * iconSize + (iconCount - 1) * gap
        Dim bitmap As New Bitmap(totalWidth, iconSize)
        Using g As Graphics = Graphics.FromImage(bitmap)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.Clear(Color.Transparent)
            Dim offset As Integer = 0
            If reason.RequiresDescription Then
                DrawDescriptionIcon(g, New Rectangle(offset, 0, iconSize - 1, iconSize - 1))
                offset += iconSize + gap
            End If
            If reason.RequiresManagerApproval Then
                DrawApprovalIcon(g, New Rectangle(offset, 0, iconSize - 1, iconSize - 1))
            End If
        End Using
        Return bitmap
    End Function

    Private Sub DrawDescriptionIcon(g As Graphics, rect As Rectangle)
        Using backBrush As New SolidBrush(Color.FromArgb(239, 246, 255))
            Using borderPen As New Pen(Color.FromArgb(37, 99, 235), 1.4F)
                Using linePen As New Pen(Color.FromArgb(37, 99, 235), 1.0F)
                    g.FillRectangle(backBrush, rect)
                    g.DrawRectangle(borderPen, rect)
                    ' The three horizontal rules sit at 4, 7 and 10 pixels from the top. The last
                    ' one is shorter, like the end of a paragraph.
                    g.DrawLine(linePen, rect.Left + 3, rect.Top + 4, rect.Right - 3, rect.Top + 4)
                    g.DrawLine(linePen, rect.Left + 3, rect.Top + 7, rect.Right - 3, rect.Top + 7)
                    g.DrawLine(linePen, rect.Left + 3, rect.Top + 10, rect.Right - 5, rect.Top + 10)
                End Using
            End Using
        End Using
    End Sub

    Private Sub DrawApprovalIcon(g As Graphics, rect As Rectangle)
        ' Six points trace a shield inside the box, and a three-point tick is drawn over it.
        Dim shield As Point() = New Point() {
            New Point(rect.Left + 6, rect.Top),
            New Point(rect.Right, rect.Top + 3),
            New Point(rect.Right - 2, rect.Bottom - 3),
            New Point(rect.Left + 6, rect.Bottom),
            New Point(rect.Left + 1, rect.Bottom - 3),
            New Point(rect.Left, rect.Top + 3)
        }
        Using backBrush As New SolidBrush(Color.FromArgb(255, 247, 237))
            Using borderPen As New Pen(Color.FromArgb(234, 88, 12), 1.4F)
                Using checkPen As New Pen(Color.FromArgb(234, 88, 12), 1.5F)
                    g.FillPolygon(backBrush, shield)
                    g.DrawPolygon(borderPen, shield)
                    g.DrawLines(checkPen, New Point() {
                        New Point(rect.Left + 4, rect.Top + 7),
                        New Point(rect.Left + 6, rect.Top + 9),
                        New Point(rect.Right - 3, rect.Top + 4)
                    })
                End Using
            End Using
        End Using
    End Sub

    Private Sub DisposeReasonCardImages()
        ' Only the images are disposed and detached here. RenderReasonCards removes the cards from
        ' the rail right after this.
        For Each card As Button In _reasonCards
            If card.Image IsNot Nothing Then
                card.Image.Dispose()
                card.Image = Nothing
            End If
        Next
    End Sub

    Private Function BuildReasonAccessibleName(reason As PosComplimentaryReason) As String
        If reason Is Nothing Then Return "Complimentary reason"
        Dim displayName As String = GetReasonDisplayName(reason)
        Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "سبب الضيافة ", "Complimentary reason ") & displayName
    End Function

    Private Sub ReasonCardClick(sender As Object, e As EventArgs)
        ' The first Click after a drag is swallowed and the flag is reset, so the next real click
        ' selects normally.
        If _suppressCardClick Then
            _suppressCardClick = False
            Return
        End If
        Dim index As Integer = GetControlIndex(sender)
        If index >= 0 Then SelectReason(index, False)
    End Sub

    Private Sub ReasonCardKeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Left
                NavigateReason(-1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Right
                NavigateReason(1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Up
                ' Up and Down move by the current column count. For example, with 3 columns, Down
                ' from index 1 goes to index 4.
                NavigateReason(-GetReasonColumnCount())
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Down
                NavigateReason(GetReasonColumnCount())
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Home
            Case Keys.End
            Case Keys.PageDown
            Case Keys.PageUp
            Case Keys.Enter, Keys.Space
                SelectReason(GetControlIndex(sender), False)
                e.Handled = True
                e.SuppressKeyPress = True
        End Select
    End Sub

    Private Function GetControlIndex(sender As Object) As Integer
        Dim ctrl As Control = TryCast(sender, Control)
        If ctrl Is Nothing OrElse ctrl.Tag Is Nothing Then Return -1
        ' A control without a Tag returns -1, which SelectReason ignores.
        Return CInt(ctrl.Tag)
    End Function

    Private Sub NavigateReason(offset As Integer)
        If _reasonCards.Count = 0 Then Return
        Dim nextIndex As Integer = _selectedReasonIndex
        ' With nothing selected, any move lands on the first card. Otherwise the target is clamped
        ' to the list: with 5 cards at index 3, a Down move in 3 columns gives 6, which is clamped
        ' to 4.
        If nextIndex < 0 Then
            nextIndex = 0
        Else
            nextIndex += offset
        End If
        nextIndex = Math.Max(0, Math.Min(_reasonCards.Count - 1, nextIndex))
        SelectReason(nextIndex, True)
    End Sub

    Private Sub SelectReason(index As Integer, ensureVisible As Boolean)
        ' Out-of-range indexes are ignored, so a -1 from GetControlIndex leaves the current
        ' selection unchanged.
        If index < 0 OrElse index >= _reasonCards.Count Then Return
        _selectedReasonIndex = index
        SelectedReason = _reasons(index)
        For i As Integer = 0 To _reasonCards.Count - 1
            ' Every card is restyled, not just the old and new ones, so exactly one card shows as
            ' selected.
            ApplyReasonCardState(_reasonCards(i), i = _selectedReasonIndex)
        Next
        lblSelectedCounter.Text = (_selectedReasonIndex + 1).ToString() & " / " & _reasonCards.Count.ToString()
        UpdateReasonHint(SelectedReason)
        UpdateNavigationState()
        ' Only keyboard or button navigation scrolls and focuses the card. A mouse click selects
        ' in place.
        If ensureVisible Then
            reasonCardsFlow.ScrollControlIntoView(_reasonCards(_selectedReasonIndex))
            _reasonCards(_selectedReasonIndex).Focus()
        End If
    End Sub

    Private Sub ApplyReasonCardState(card As Button, selected As Boolean)
        If selected Then
            card.BackColor = Color.FromArgb(219, 234, 254)
            card.FlatAppearance.BorderColor = Color.FromArgb(37, 99, 235)
            card.FlatAppearance.BorderSize = 2
            card.ForeColor = Color.FromArgb(30, 64, 175)
        Else
            card.BackColor = Color.White
            card.FlatAppearance.BorderColor = Color.FromArgb(203, 213, 225)
            card.FlatAppearance.BorderSize = 1
            card.ForeColor = Color.FromArgb(15, 23, 42)
        End If
    End Sub

    Private Sub UpdateReasonHint(reason As PosComplimentaryReason)
        If reason Is Nothing Then
            _lblHint.Text = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا توجد أسباب متاحة", "No reasons available")
            Return
        End If
        ' The hint reflects only whether a description is required. The manager-approval flag is
        ' shown on the card and its tooltip, not here.
        If reason.RequiresDescription Then
            _lblHint.Text = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "الوصف مطلوب", "Description required")
            Return
        End If
        _lblHint.Text = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "اختياري", "Optional")
    End Sub

    Private Sub UpdateNavigationState()
        Dim hasReasons As Boolean = (_reasonCards.Count > 0)
        btnPrevious.Enabled = hasReasons AndAlso _selectedReasonIndex > 0
        btnNext.Enabled = hasReasons AndAlso _selectedReasonIndex < _reasonCards.Count - 1
        ' OK is enabled whenever reasons exist. Checking that a selection and description exist is
        ' left to OkClicked.
        btnOk.Enabled = hasReasons
    End Sub

    Private Sub ReasonCardsMouseWheel(sender As Object, e As MouseEventArgs)
        Dim handledArgs As HandledMouseEventArgs = TryCast(e, HandledMouseEventArgs)
        ' Marking the wheel event handled lets this handler be the one that scrolls the rail.
        If handledArgs IsNot Nothing Then handledArgs.Handled = True
        ' AutoScrollPosition reads back as negative offsets, so it is negated to get the current
        ' scroll. One wheel notch, usually a delta of 120, scrolls 120 pixels, and a negative
        ' delta scrolls down.
        SetReasonScroll((-reasonCardsFlow.AutoScrollPosition.Y) - e.Delta)
    End Sub

    Private Sub ReasonRailMouseDown(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim source As Control = TryCast(sender, Control)
        _slideActive = True
        _slideMoved = False
        ' Positions are taken in screen coordinates, so the delta stays consistent whether later
        ' moves come from a card or from the rail.
        _slideStartY = Control.MousePosition.Y
        _slideStartScroll = -reasonCardsFlow.AutoScrollPosition.Y
        ' A card gets mouse capture on its own when pressed, so explicit capture is taken only
        ' when the drag starts on the rail.
        If TypeOf source Is Button Then
            _slideCaptureControl = Nothing
        Else
            _slideCaptureControl = reasonCardsFlow
            reasonCardsFlow.Capture = True
        End If
    End Sub

    Private Sub ReasonRailMouseMove(sender As Object, e As MouseEventArgs)
        If Not _slideActive Then Return
        Dim delta As Integer = Control.MousePosition.Y - _slideStartY
        Dim threshold As Integer = Math.Max(ReasonSlideThresholdPixels, SystemInformation.DragSize.Height * 2)
        ' Small movements under the threshold still count as a click. Once past it, the rail
        ' follows the pointer from the starting scroll: dragging 40 pixels up from scroll 100 sets
        ' scroll to 140.
        If Math.Abs(delta) > threshold Then
            _slideMoved = True
            _suppressCardClick = True
            SetReasonScroll(_slideStartScroll - delta)
        End If
    End Sub

    Private Sub ReasonRailMouseUp(sender As Object, e As MouseEventArgs)
        If Not _slideActive Then Return
        If _slideMoved Then
            _suppressCardClick = True
            ' The reset is queued with BeginInvoke rather than done here. That keeps the flag set
            ' until the current release is fully processed, so the Click it produces is swallowed,
            ' while a leftover flag cannot block the next real click.
            If Me.IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf ClearSuppressedCardClick))
        End If
        _slideActive = False
        If _slideCaptureControl IsNot Nothing Then
            _slideCaptureControl.Capture = False
            _slideCaptureControl = Nothing
        End If
    End Sub

    Private Sub ClearSuppressedCardClick()
        _suppressCardClick = False
    End Sub

    Private Sub SetReasonScroll(value As Integer)
        ' The target is clamped between 0 and the vertical scroll maximum before being assigned as
        ' a positive offset.
        Dim maximum As Integer = Math.Max(0, reasonCardsFlow.VerticalScroll.Maximum)
        Dim clamped As Integer = Math.Max(0, Math.Min(maximum, value))
        reasonCardsFlow.AutoScrollPosition = New Point(0, clamped)
    End Sub

    Private Sub CardsViewportResized(sender As Object, e As EventArgs)
        ResizeReasonCards()
    End Sub

    Private Sub ResizeReasonCards()
        If reasonCardsFlow Is Nothing OrElse cardsViewport Is Nothing OrElse _reasonCards.Count = 0 Then Return
        ' The usable width subtracts rail padding, a scrollbar's width and 12 more pixels, with a
        ' floor of 220. For example, a 800-pixel viewport with 12 pixels of padding leaves 800 -
        ' 12 - 17 - 12 = 759 with a 17-pixel scrollbar. That gives 3 columns of floor((759 - 36) /
        ' 3) = 241 pixels each.
        Dim availableWidth As Integer = Math.Max(220, cardsViewport.ClientSize.Width - reasonCardsFlow.Padding.Horizontal - SystemInformation.VerticalScrollBarWidth - 12)
        If availableWidth >= 720 Then
            _reasonColumnCount = 3
        ElseIf availableWidth >= 470 Then
            _reasonColumnCount = 2
        Else
            _reasonColumnCount = 1
        End If
        ' Each card's horizontal margin is 6 + 6 = 12 pixels, so 12 per column is reserved before
        ' dividing the width.
        Dim horizontalMargins As Integer = _reasonColumnCount * 12
        Dim columnWidth As Integer = Math.Max(220, CInt(Math.Floor((availableWidth - horizontalMargins) / _reasonColumnCount)))
        reasonCardsFlow.SuspendLayout()
        Try
            For Each card As Button In _reasonCards
                card.Width = columnWidth
                card.Height = 82
            Next
        Finally
            reasonCardsFlow.ResumeLayout()
        End Try
    End Sub

    Private Function GetReasonColumnCount() As Integer
        Return Math.Max(1, _reasonColumnCount)
    End Function

    Private Shared Function SafeTrim(value As String) As String
        ' Null becomes an empty string, so the display-name fallbacks can compare against ""
        ' safely.
        Return If(value, "").Trim()
    End Function

    Private Sub OkClicked(sender As Object, e As EventArgs)
        Dim reason As PosComplimentaryReason = SelectedReason
        If reason Is Nothing Then
            Code.MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "اختر سبب الضيافة.", "Please select a complimentary reason."), Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        ' The description is trimmed, so a description made only of spaces fails the
        ' required-description check.
        Dim description As String = If(_txtDescription.Text, "").Trim()
        If reason.RequiresDescription AndAlso description = "" Then
            Code.MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "الوصف اليدوي مطلوب لهذا السبب.", "Manual description is required for this reason."), Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            _txtDescription.Focus()
            Return
        End If

        SelectedReason = reason
        ManualDescription = description
        ' Scope is read again from the radio at confirm time, so it respects any change made after
        ' the last UpdateScopeState. Setting DialogResult closes the modal dialog with OK.
        ApplyWholeInvoice = (radWholeInvoice.Checked AndAlso radWholeInvoice.Enabled)
        DialogResult = DialogResult.OK
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' While the description box has focus, only Escape is handled here, so arrow keys keep
        ' moving the text cursor instead of the reason selection.
        If _txtDescription.Focused AndAlso e.KeyCode <> Keys.Escape Then Return
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape cancels from anywhere in the form, even while typing the description.
                DialogResult = DialogResult.Cancel
            Case Keys.Left
                NavigateReason(-1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Right
                NavigateReason(1)
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Up
                NavigateReason(-GetReasonColumnCount())
                e.Handled = True
                e.SuppressKeyPress = True
            Case Keys.Down
                NavigateReason(GetReasonColumnCount())
                e.Handled = True
                e.SuppressKeyPress = True
        End Select
    End Sub
End Class
