' Sets up the designer's icons and styling for the toolbar, the toolbox and the quick panels, and
' runs the side tab strip as a set of closable, reopenable document tabs. Icons come from
' Services.DesignerIconFactory through two shared helpers: 18 px for toolbar items and 16 px for
' buttons. The side tabs are owner-drawn with a close glyph. Mouse handlers and a context menu
' that is rebuilt on every opening close and reopen them. _sideDocumentTabs records the original
' tab order once, so a hidden tab goes back to its old position; when _dockUiInitialized is set,
' open and close requests go to the dock content instead of tabsSide.
Option Strict On
Option Explicit On
Namespace Forms
Partial Public Class FrmTemplateDesigner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Items given ImageAndText also get a short runtime label, while the rest show only their
    ''' image. The helpers skip Nothing, so a control that was never created does not throw here.
    ''' </summary>
    Private Sub AssignDesignerIcons()
        ApplyToolbarIcon(Me.btnNew, Services.DesignerIconKind.NewFile)
        ApplyToolbarIcon(Me.btnOpen, Services.DesignerIconKind.Open)
        ApplyToolbarIcon(Me.btnSave, Services.DesignerIconKind.Save)
        ApplyToolbarIcon(Me.btnSaveAs, Services.DesignerIconKind.SaveAs)
        ApplyToolbarIcon(_btnRecovery, Services.DesignerIconKind.Recovery)
        ApplyToolbarIcon(_btnSqlTemplates, Services.DesignerIconKind.Database, ToolStripItemDisplayStyle.ImageAndText, "Templates")
        ApplyToolbarIcon(_btnItemLookup, Services.DesignerIconKind.Search, ToolStripItemDisplayStyle.ImageAndText, "Items")
        ApplyToolbarIcon(_btnTemplateSettings, Services.DesignerIconKind.Settings, ToolStripItemDisplayStyle.ImageAndText, "Settings")
        ApplyToolbarIcon(_btnCalibration, Services.DesignerIconKind.Calibration, ToolStripItemDisplayStyle.ImageAndText, "Calibrate")
        ApplyToolbarIcon(_btnPrinterDiagnostics, Services.DesignerIconKind.Printer, ToolStripItemDisplayStyle.ImageAndText, "Printer")

        ApplyToolbarIcon(_btnUndo, Services.DesignerIconKind.Undo)
        ApplyToolbarIcon(_btnRedo, Services.DesignerIconKind.Redo)

        ApplyToolbarIcon(Me.btnAddText, Services.DesignerIconKind.Text)
        ' These add buttons use image-only display, so their label is not drawn and these tooltips
        ' are the only text the user sees for them.
        btnAddText.ToolTipText = "Add text element"
        ApplyToolbarIcon(Me.btnAddBarcode, Services.DesignerIconKind.Barcode)
        btnAddBarcode.ToolTipText = "Add barcode element"
        ApplyToolbarIcon(Me.btnAddImage, Services.DesignerIconKind.Image)
        btnAddImage.ToolTipText = "Add image element"
        ApplyToolbarIcon(Me.btnAddRect, Services.DesignerIconKind.Rectangle)
        btnAddRect.ToolTipText = "Add rectangle element"
        ApplyToolbarIcon(Me.btnAddLine, Services.DesignerIconKind.Line)
        btnAddLine.ToolTipText = "Add line element"

        ' Copy/Paste/Duplicate/Delete - compact toolbar buttons
        ApplyToolbarIcon(_btnCopy, Services.DesignerIconKind.Copy)
        ApplyToolbarIcon(_btnPaste, Services.DesignerIconKind.Paste)
        ApplyToolbarIcon(_btnDuplicate, Services.DesignerIconKind.Duplicate)
        ApplyToolbarIcon(_btnDelete, Services.DesignerIconKind.Delete)

        ApplyToolbarIcon(_btnBackward, Services.DesignerIconKind.Backward)
        ApplyToolbarIcon(_btnForward, Services.DesignerIconKind.Forward)
        ApplyToolbarIcon(_alignMenu, Services.DesignerIconKind.Align, ToolStripItemDisplayStyle.ImageAndText, "Align")
        ApplyToolbarIcon(_distributeMenu, Services.DesignerIconKind.Distribute, ToolStripItemDisplayStyle.ImageAndText, "Distribute")
        ApplyToolbarIcon(_btnToggleLock, Services.DesignerIconKind.Lock)
        ApplyToolbarIcon(_btnToggleVisible, Services.DesignerIconKind.Visible)
        ApplyToolbarIcon(_btnGrid, Services.DesignerIconKind.Grid, ToolStripItemDisplayStyle.ImageAndText, "Grid")
        ApplyToolbarIcon(_btnSnap, Services.DesignerIconKind.Snap, ToolStripItemDisplayStyle.ImageAndText, "Snap")
        ApplyToolbarIcon(Me.btnValidate, Services.DesignerIconKind.Validate, ToolStripItemDisplayStyle.ImageAndText, "Validate")
        ApplyToolbarIcon(_btnPreflight, Services.DesignerIconKind.Preflight, ToolStripItemDisplayStyle.ImageAndText, "Preflight")
        ApplyToolbarIcon(_btnScannerQa, Services.DesignerIconKind.Scanner, ToolStripItemDisplayStyle.ImageAndText, "Scanner")
        ApplyToolbarIcon(Me.btnPrintForm, Services.DesignerIconKind.Printer, ToolStripItemDisplayStyle.ImageAndText, "Print")
        ApplyToolbarIcon(_btnBatchPrint, Services.DesignerIconKind.Batch, ToolStripItemDisplayStyle.ImageAndText, "Batch")
        ApplyToolbarIcon(_btnLayerUp, Services.DesignerIconKind.Up)
        ApplyToolbarIcon(_btnLayerDown, Services.DesignerIconKind.Down)
        ApplyToolbarIcon(_btnLayerTop, Services.DesignerIconKind.Top)
        ApplyToolbarIcon(_btnLayerBottom, Services.DesignerIconKind.Bottom)
        ApplyToolbarIcon(_btnLayerRename, Services.DesignerIconKind.Rename)
        ApplyToolbarIcon(_btnLayerLock, Services.DesignerIconKind.Lock)
        ApplyToolbarIcon(_btnLayerVisible, Services.DesignerIconKind.Visible)
        ApplyToolbarIcon(_btnLayerDelete, Services.DesignerIconKind.Delete)
        ' This button shows only an icon. Its text is cleared and the image centred by hand,
        ' because ApplyButtonIcon puts the image to the left of the text.
        _btnQuickBindBrowse.Image = Services.DesignerIconFactory.Create(Services.DesignerIconKind.Search, 16)
        _btnQuickBindBrowse.Text = ""
        _btnQuickBindBrowse.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        ' ApplyButtonIcon already calls StyleSecondaryButton, and StyleQuickPanels applies it
        ' again to the quick-panel buttons, so that style must give the same result when run
        ' twice.
        ApplyButtonIcon(_btnQuickBarcodeSettings, Services.DesignerIconKind.Settings)
        ApplyButtonIcon(_btnRunValidation, Services.DesignerIconKind.Validate)
        ApplyButtonIcon(_btnApplyPreset, Services.DesignerIconKind.Validate)
        ApplyButtonIcon(_btnApplySamplePreset, Services.DesignerIconKind.Validate)
    End Sub

    ''' <summary>
    ''' A new bitmap of 18 px is created on each call. A runtimeText of Nothing leaves the item's
    ''' existing Text in place, while an empty string would clear it.
    ''' </summary>
    Private Shared Sub ApplyToolbarIcon(item As ToolStripItem, kind As Services.DesignerIconKind, Optional displayStyle As ToolStripItemDisplayStyle = ToolStripItemDisplayStyle.Image, Optional runtimeText As String = Nothing)
        If item Is Nothing Then Return
        item.Image = Services.DesignerIconFactory.Create(kind, 18)
        item.ImageTransparentColor = Color.Transparent
        item.DisplayStyle = displayStyle
        If runtimeText IsNot Nothing Then item.Text = runtimeText
    End Sub

    ''' <summary>
    ''' Puts the image to the left of centred text with 8 px of horizontal padding.
    ''' StyleSecondaryButton runs last, so anything it sets overrides these values.
    ''' </summary>
    Private Shared Sub ApplyButtonIcon(button As Button, kind As Services.DesignerIconKind)
        If button Is Nothing Then Return
        button.Image = Services.DesignerIconFactory.Create(kind, 16)
        button.ImageAlign = ContentAlignment.MiddleLeft
        button.TextAlign = ContentAlignment.MiddleCenter
        button.TextImageRelation = TextImageRelation.ImageBeforeText
        button.Padding = New Padding(8, 0, 8, 0)
        StyleSecondaryButton(button)
    End Sub

    ''' <summary>
    ''' The header text is forced to "General" whatever the designer file set. The tool buttons are
    ''' styled after the layout table so that their fixed rows are already in place.
    ''' </summary>
    Private Sub StyleToolbox()
        toolboxPanel.BackColor = Color.FromArgb(245, 246, 248)
        toolboxPanel.Padding = New Padding(0)
        lblToolboxTitle.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold, GraphicsUnit.Point)
        lblToolboxTitle.ForeColor = Color.FromArgb(37, 46, 58)
        lblToolboxTitle.BackColor = Color.FromArgb(232, 236, 242)
        lblToolboxTitle.Padding = New Padding(9, 0, 0, 0)
        lblToolboxTitle.Height = 24
        lblToolboxTitle.TextAlign = ContentAlignment.MiddleLeft
        lblToolboxTitle.Text = "General"

        ' toolboxButtons may be absent. Every existing row is fixed at 26 px, which leaves room
        ' for buttons with a 24 px minimum height. Rows added later keep their own style.
        If toolboxButtons IsNot Nothing Then
            toolboxButtons.BackColor = toolboxPanel.BackColor
            toolboxButtons.Padding = New Padding(0, 4, 0, 0)
            toolboxButtons.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
            For Each style As RowStyle In toolboxButtons.RowStyles
                style.SizeType = SizeType.Absolute
                style.Height = 26.0F
            Next
        End If

        StyleToolboxButton(_btnToolText, Services.DesignerIconKind.Text)
        StyleToolboxButton(_btnToolProductName, Services.DesignerIconKind.Product)
        StyleToolboxButton(_btnToolPrice, Services.DesignerIconKind.Price)
        StyleToolboxButton(_btnToolBarcode, Services.DesignerIconKind.Barcode)
        StyleToolboxButton(_btnToolQr, Services.DesignerIconKind.Qr)
        StyleToolboxButton(_btnToolImage, Services.DesignerIconKind.Image)
        StyleToolboxButton(_btnToolRectangle, Services.DesignerIconKind.Rectangle)
        StyleToolboxButton(_btnToolLine, Services.DesignerIconKind.Line)
        StyleToolboxButton(_btnToolBorder, Services.DesignerIconKind.Border)
    End Sub

    ''' <summary>
    ''' Gives a flat, borderless look with hover and press colours. The accessible texts are built
    ''' from the button's current Text, so the Text must be set before this call: "Price" gives
    ''' "Price tool" and "Adds a Price element to the barcode template."
    ''' </summary>
    Private Shared Sub StyleToolboxButton(button As Button, kind As Services.DesignerIconKind)
        If button Is Nothing Then Return
        button.UseVisualStyleBackColor = False
        button.BackColor = Color.FromArgb(245, 246, 248)
        button.ForeColor = Color.FromArgb(30, 30, 30)
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 0
        button.FlatAppearance.MouseOverBackColor = Color.FromArgb(201, 222, 245)
        button.FlatAppearance.MouseDownBackColor = Color.FromArgb(181, 207, 235)
        button.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        button.Image = Services.DesignerIconFactory.Create(kind, 16)
        button.ImageAlign = ContentAlignment.MiddleLeft
        button.TextAlign = ContentAlignment.MiddleLeft
        button.TextImageRelation = TextImageRelation.ImageBeforeText
        button.Padding = New Padding(8, 0, 4, 0)
        button.Margin = New Padding(0)
        button.MinimumSize = New Size(0, 24)
        button.Cursor = Cursors.Hand
        button.AccessibleName = button.Text & " tool"
        button.AccessibleDescription = "Adds a " & button.Text & " element to the barcode template."
    End Sub

    ''' <summary>
    ''' Sets tabsSide.Padding to 14 px. ConfigureSideDocumentTabs sets it to 24 px, and whichever of
    ''' the two runs later decides the tab width.
    ''' </summary>
    Private Sub StyleQuickPanels()
        tabsSide.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        tabsSide.Padding = New Point(14, 5)
        quickPanel.Padding = New Padding(14, 16, 14, 14)
        quickScrollPanel.BackColor = Color.White
        lblQuickTitle.Font = New Font("Segoe UI Semibold", 9.0F, FontStyle.Bold, GraphicsUnit.Point)
        lblQuickTitle.ForeColor = Color.FromArgb(37, 46, 58)
        StyleSecondaryButton(_btnQuickBindBrowse)
        StyleSecondaryButton(_btnRunValidation)
        StyleSecondaryButton(_btnApplyPreset)
        StyleSecondaryButton(_btnApplySamplePreset)
    End Sub

    ''' <summary>
    ''' Turns on owner drawing so SideTabs_DrawItem paints every tab, and the wider padding makes
    ''' room for the close glyph. The method can be called more than once, because handlers are
    ''' removed before they are added and the menu is created only when it is missing or disposed.
    ''' </summary>
    Private Sub ConfigureSideDocumentTabs()
        If tabsSide Is Nothing Then Return

        ' This must run before the tooltip loop, because on the first call it fills
        ' _sideDocumentTabs from the pages currently in the strip.
        EnsureSideDocumentTabsTracked()

        tabsSide.DrawMode = TabDrawMode.OwnerDrawFixed
        tabsSide.SizeMode = TabSizeMode.Normal
        tabsSide.Padding = New Point(24, 5)
        tabsSide.ShowToolTips = True

        For Each tab As TabPage In _sideDocumentTabs
            If tab IsNot Nothing AndAlso Not tab.IsDisposed Then
                tab.ToolTipText = "Close this document tab. Right-click the tab strip to reopen closed panels."
            End If
        Next

        ' Removing a handler that was never added does nothing. Pairing the removes with the adds
        ' stops a second call from making each handler run twice.
        RemoveHandler tabsSide.DrawItem, AddressOf SideTabs_DrawItem
        RemoveHandler tabsSide.MouseDown, AddressOf SideTabs_MouseDown
        RemoveHandler tabsSide.MouseMove, AddressOf SideTabs_MouseMove
        RemoveHandler tabsSide.MouseLeave, AddressOf SideTabs_MouseLeave

        AddHandler tabsSide.DrawItem, AddressOf SideTabs_DrawItem
        AddHandler tabsSide.MouseDown, AddressOf SideTabs_MouseDown
        AddHandler tabsSide.MouseMove, AddressOf SideTabs_MouseMove
        AddHandler tabsSide.MouseLeave, AddressOf SideTabs_MouseLeave

        If _sideTabsMenu Is Nothing OrElse _sideTabsMenu.IsDisposed Then
            ' Passing components adds the menu to the form's component container, so it is
            ' disposed with the form.
            _sideTabsMenu = New ContextMenuStrip(components)
            _sideTabsMenu.ShowImageMargin = False
            AddHandler _sideTabsMenu.Opening, AddressOf SideTabsMenu_Opening
        End If

        tabsSide.ContextMenuStrip = _sideTabsMenu
    End Sub

    ''' <summary>
    ''' Records the tab order only while the list is empty, so later calls keep the first order even
    ''' after tabs are closed. tabProperties is taken out of the strip first so it is never tracked
    ''' as a closable document. If the strip has no pages yet, nothing is recorded and the next call
    ''' tries again.
    ''' </summary>
    Private Sub EnsureSideDocumentTabsTracked()
        If _sideDocumentTabs.Count > 0 OrElse tabsSide Is Nothing Then Return

        If tabProperties IsNot Nothing AndAlso tabsSide.TabPages.Contains(tabProperties) Then
            tabsSide.TabPages.Remove(tabProperties)
        End If

        For Each tab As TabPage In tabsSide.TabPages
            If tab IsNot Nothing AndAlso Not _sideDocumentTabs.Contains(tab) Then
                _sideDocumentTabs.Add(tab)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns early when the index does not match a current page. The rectangle is shrunk by 1 px
    ''' on every side so the border is drawn inside the tab's bounds.
    ''' </summary>
    Private Sub SideTabs_DrawItem(sender As Object, e As DrawItemEventArgs)
        If tabsSide Is Nothing OrElse e.Index < 0 OrElse e.Index >= tabsSide.TabCount Then Return

        Dim tab = tabsSide.TabPages(e.Index)
        Dim isSelected = (e.Index = tabsSide.SelectedIndex)
        Dim itemRect = e.Bounds
        itemRect.Inflate(-1, -1)

        Dim tabBackColor = If(isSelected, Color.White, Color.FromArgb(234, 238, 244))
        Dim tabBorderColor = If(isSelected, Color.FromArgb(122, 150, 184), Color.FromArgb(197, 207, 219))
        Dim tabForeColor = If(isSelected, Color.FromArgb(32, 41, 54), Color.FromArgb(75, 88, 104))

        Using backgroundBrush As New SolidBrush(tabBackColor)
            e.Graphics.FillRectangle(backgroundBrush, itemRect)
        End Using

        Using borderPen As New Pen(tabBorderColor)
            e.Graphics.DrawRectangle(borderPen, itemRect)
        End Using

        Dim closeButtonBounds = GetSideTabCloseButtonBounds(e.Index)
        ' Text stops 5 px before the close glyph, but the text box never ends less than 12 px from
        ' the tab's left edge. For example, with Left=100 and the glyph at 150, the text runs from
        ' 109 to 145. With the glyph at 110, textRight is Max(112, 105)=112.
        Dim textRight = Math.Max(itemRect.Left + 12, closeButtonBounds.Left - 5)
        Dim textBounds = Rectangle.FromLTRB(itemRect.Left + 9, itemRect.Top + 1, textRight, itemRect.Bottom - 1)
        ' EndEllipsis cuts long titles short, and NoPrefix draws an "&" in the title as itself
        ' instead of as a mnemonic underline.
        Dim drawFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter

        TextRenderer.DrawText(e.Graphics, tab.Text, tabsSide.Font, textBounds, tabForeColor, drawFlags)
        DrawSideTabCloseGlyph(e.Graphics, closeButtonBounds, isSelected)

        ' The focus rectangle is drawn only on the selected tab while the strip has keyboard
        ' focus. It is 1 px wider and 2 px shorter on each side than the text box.
        If isSelected AndAlso tabsSide.Focused Then
            Dim focusBounds = textBounds
            focusBounds.Inflate(1, -2)
            ControlPaint.DrawFocusRectangle(e.Graphics, focusBounds)
        End If
    End Sub

    ''' <summary>
    ''' A middle click anywhere on a tab closes it. A left click closes the tab only inside the
    ''' glyph bounds; other left clicks fall through to normal tab selection, and right clicks go to
    ''' the context menu.
    ''' </summary>
    Private Sub SideTabs_MouseDown(sender As Object, e As MouseEventArgs)
        If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return

        Dim hitIndex = GetSideTabIndexAtLocation(e.Location)
        If hitIndex < 0 Then Return

        Dim tab = tabsSide.TabPages(hitIndex)
        If e.Button = MouseButtons.Middle Then
            CloseSideDocumentTab(tab)
            Return
        End If

        If e.Button = MouseButtons.Left AndAlso GetSideTabCloseButtonBounds(hitIndex).Contains(e.Location) Then
            CloseSideDocumentTab(tab)
        End If
    End Sub

    ''' <summary>
    ''' The hand cursor shows over any tab's close area. MouseLeave resets it so the hand does not
    ''' stay after the pointer leaves the strip.
    ''' </summary>
    Private Sub SideTabs_MouseMove(sender As Object, e As MouseEventArgs)
        If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return
        tabsSide.Cursor = If(GetSideTabCloseIndexAtLocation(e.Location) >= 0, Cursors.Hand, Cursors.Default)
    End Sub

    Private Sub SideTabs_MouseLeave(sender As Object, e As EventArgs)
        If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return
        tabsSide.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the menu from scratch every time. The layout is an optional "Close X" plus a
    ''' separator, then "Open All" (disabled when nothing is hidden), then either a disabled "All
    ''' panels are open" or a separator with one "Open X" entry for each hidden tab. The tab under
    ''' the menu comes from the cursor position, because CancelEventArgs carries no location.
    ''' </summary>
    Private Sub SideTabsMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If _sideTabsMenu Is Nothing OrElse tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return

        _sideTabsMenu.Items.Clear()

        Dim tabAtMenuLocation = GetSideTabAtLocation(tabsSide.PointToClient(System.Windows.Forms.Cursor.Position))
        If tabAtMenuLocation IsNot Nothing Then
            Dim closeItem As New ToolStripMenuItem("Close " & tabAtMenuLocation.Text)
            ' The TabPage is stored in Tag, so the click acts on the tab found when the menu
            ' opened, not on where the mouse is at click time.
            closeItem.Tag = tabAtMenuLocation
            AddHandler closeItem.Click, AddressOf SideTabsCloseMenuItem_Click
            _sideTabsMenu.Items.Add(closeItem)
            _sideTabsMenu.Items.Add(New ToolStripSeparator())
        End If

        Dim hiddenTabs = GetHiddenSideDocumentTabs()
        Dim openAllItem As New ToolStripMenuItem("Open All")
        openAllItem.Enabled = hiddenTabs.Count > 0
        AddHandler openAllItem.Click, AddressOf SideTabsOpenAllMenuItem_Click
        _sideTabsMenu.Items.Add(openAllItem)

        If hiddenTabs.Count = 0 Then
            Dim noPanelsItem As New ToolStripMenuItem("All panels are open")
            noPanelsItem.Enabled = False
            _sideTabsMenu.Items.Add(noPanelsItem)
            Return
        End If

        _sideTabsMenu.Items.Add(New ToolStripSeparator())

        For Each tab As TabPage In hiddenTabs
            Dim openItem As New ToolStripMenuItem("Open " & tab.Text)
            openItem.Tag = tab
            AddHandler openItem.Click, AddressOf SideTabsOpenMenuItem_Click
            _sideTabsMenu.Items.Add(openItem)
        Next
    End Sub

    ''' <summary>
    ''' A Tag that is not a TabPage becomes Nothing, and CloseSideDocumentTab ignores Nothing.
    ''' </summary>
    Private Sub SideTabsCloseMenuItem_Click(sender As Object, e As EventArgs)
        Dim clickedItem = TryCast(sender, ToolStripMenuItem)
        If clickedItem Is Nothing Then Return
        CloseSideDocumentTab(TryCast(clickedItem.Tag, TabPage))
    End Sub

    Private Sub SideTabsOpenMenuItem_Click(sender As Object, e As EventArgs)
        Dim clickedItem = TryCast(sender, ToolStripMenuItem)
        If clickedItem Is Nothing Then Return
        SelectSideDocumentTab(TryCast(clickedItem.Tag, TabPage))
    End Sub

    Private Sub SideTabsOpenAllMenuItem_Click(sender As Object, e As EventArgs)
        RestoreAllSideDocumentTabs()
    End Sub

    ''' <summary>
    ''' A hidden tab is one that is tracked, not disposed and not currently in tabsSide. The result
    ''' follows the original tracked order and is empty when tabsSide is missing.
    ''' </summary>
    Private Function GetHiddenSideDocumentTabs() As List(Of TabPage)
        EnsureSideDocumentTabsTracked()

        Dim hiddenTabs As New List(Of TabPage)()
        If tabsSide Is Nothing Then Return hiddenTabs

        For Each tab As TabPage In _sideDocumentTabs
            If tab IsNot Nothing AndAlso Not tab.IsDisposed AndAlso Not tabsSide.TabPages.Contains(tab) Then
                hiddenTabs.Add(tab)
            End If
        Next

        Return hiddenTabs
    End Function

    ''' <summary>
    ''' In dock mode this hands off to RestoreInspectorDock(tab) and returns True without checking
    ''' the result. Otherwise it restores the dock, puts the tab back if it was hidden, selects it
    ''' and records it as _activeInspectorTab. It returns False for a null or disposed tab, or for
    ''' one that could not be shown.
    ''' </summary>
    Private Function SelectSideDocumentTab(tab As TabPage) As Boolean
        If tab Is Nothing OrElse tab.IsDisposed Then Return False

        If _dockUiInitialized Then
            RestoreInspectorDock(tab)
            Return True
        End If

        If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return False

        RestoreInspectorDock()
        EnsureSideDocumentTabVisible(tab)
        ' EnsureSideDocumentTabVisible can return without inserting anything, so this check stops
        ' SelectedTab from being set to a page that is not in the strip.
        If Not tabsSide.TabPages.Contains(tab) Then Return False

        tabsSide.SelectedTab = tab
        tabsSide.Invalidate()
        _activeInspectorTab = tab
        Return True
    End Function

    ''' <summary>
    ''' Puts a closed tab back at its original position by counting the tracked tabs before it that
    ''' are still shown. For example, with tracked [A,B,C,D] and shown [A,D], reopening C gives
    ''' desiredIndex 2; only A counts, so insertIndex is 1 and the strip becomes [A,C,D]. An
    ''' untracked tab goes at the end.
    ''' </summary>
    Private Sub EnsureSideDocumentTabVisible(tab As TabPage)
        If tab Is Nothing OrElse tab.IsDisposed Then Return

        If _dockUiInitialized Then
            RestoreInspectorDock(tab)
            Return
        End If

        If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return

        EnsureSideDocumentTabsTracked()
        If tabsSide.TabPages.Contains(tab) Then Return

        Dim desiredIndex = _sideDocumentTabs.IndexOf(tab)
        Dim insertIndex = tabsSide.TabPages.Count
        If desiredIndex >= 0 Then
            insertIndex = 0
            For index = 0 To desiredIndex - 1
                Dim existingTab = _sideDocumentTabs(index)
                If existingTab IsNot Nothing AndAlso tabsSide.TabPages.Contains(existingTab) Then
                    insertIndex += 1
                End If
            Next
        End If

        ' The index is clamped to the page count so Insert is never given a position past the end.
        tabsSide.TabPages.Insert(Math.Min(insertIndex, tabsSide.TabPages.Count), tab)
        tabsSide.Invalidate()
    End Sub

    ''' <summary>
    ''' Closing only removes the page from the strip and does not dispose it, so it stays in
    ''' _sideDocumentTabs and shows up in the reopen menu. In dock mode the matching dock content is
    ''' hidden instead, and nothing happens if none is found.
    ''' </summary>
    Private Sub CloseSideDocumentTab(tab As TabPage)
        If tab Is Nothing OrElse tab.IsDisposed Then Return

        If _dockUiInitialized Then
            Dim inspectorContent = GetInspectorDockContent(tab)
            If inspectorContent IsNot Nothing Then
                HideDockContent(inspectorContent)
            End If
            Return
        End If

        If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return

        EnsureSideDocumentTabsTracked()
        If Not tabsSide.TabPages.Contains(tab) Then Return

        ' When the selected tab is closed and another remains, the neighbour to select is chosen
        ' before removal: the next tab, or the previous one if the closed tab was last. With 3
        ' tabs, closing index 2 selects index 1, and closing index 0 selects the tab that was at
        ' index 1.
        Dim fallbackTab As TabPage = Nothing
        If ReferenceEquals(tabsSide.SelectedTab, tab) AndAlso tabsSide.TabPages.Count > 1 Then
            Dim index = tabsSide.TabPages.IndexOf(tab)
            Dim fallbackIndex = If(index < tabsSide.TabPages.Count - 1, index + 1, index - 1)
            fallbackTab = tabsSide.TabPages(fallbackIndex)
        End If

        tabsSide.TabPages.Remove(tab)
        If fallbackTab IsNot Nothing AndAlso tabsSide.TabPages.Contains(fallbackTab) Then
            tabsSide.SelectedTab = fallbackTab
        End If

        tabsSide.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns True once a close has been requested, even if CloseSideDocumentTab then does
    ''' nothing, such as in dock mode when no dock content matches. It returns False only when there
    ''' is no active or selected tab.
    ''' </summary>
    Private Function CloseSelectedSideDocumentTab() As Boolean
        If _dockUiInitialized Then
            Dim activeTab As TabPage = GetActiveInspectorTab()
            If activeTab Is Nothing Then Return False
            CloseSideDocumentTab(activeTab)
            Return True
        End If

        If tabsSide Is Nothing OrElse tabsSide.IsDisposed OrElse tabsSide.SelectedTab Is Nothing Then Return False
        CloseSideDocumentTab(tabsSide.SelectedTab)
        Return True
    End Function

End Class
End Namespace
