' Manages the designer's workspace layout and the background upkeep of the open template. The side
' inspector tabs start in a tab control beside split containers; once docking is configured, the
' toolbox, the canvas and each inspector tab are moved into dockable panes. The _dockUiInitialized
' flag then switches the restore and split-layout paths to their docked behaviour. Two timers run
' alongside: a restartable one that batches live validation after edits, and a two-minute one that
' writes auto-recovery snapshots only when the serialized template has changed. BindTemplate
' attaches the template and sample data to the canvas and refreshes every dependent view.
Imports System.Globalization
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Designer.WinForms.Diagnostics
Imports BarcodeTemplate.Designer.WinForms.Services

Namespace Forms
    Partial Public Class FrmTemplateDesigner
        Inherits Form

#Region "UI State"

        ''' <summary>
        ''' Once docking is active, the inspector tabs live in dock panes rather than tabsSide, so
        ''' restoring them means re-showing those panes instead of re-adding tab pages.
        ''' </summary>
        Private Sub RestoreAllSideDocumentTabs()
            If _dockUiInitialized Then
                RestoreAllInspectorDockContents()
                Return
            End If

            If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return

            EnsureSideDocumentTabsTracked()

            ' The selection is captured before any tabs are re-added, so the tab the user had open
            ' stays selected; if it is gone, the first page is chosen instead.
            Dim selectedTab = tabsSide.SelectedTab
            For Each tab As TabPage In _sideDocumentTabs
                If tab Is Nothing OrElse tab.IsDisposed Then Continue For
                EnsureSideDocumentTabVisible(tab)
            Next

            If selectedTab IsNot Nothing AndAlso tabsSide.TabPages.Contains(selectedTab) Then
                tabsSide.SelectedTab = selectedTab
            ElseIf tabsSide.TabPages.Count > 0 Then
                tabsSide.SelectedIndex = 0
            End If

            tabsSide.Invalidate()
        End Sub

        ''' <summary>
        ''' Resolves the inspector tab to treat as current and caches it: the cached tab if still
        ''' alive, else the tab selected in tabsSide, else tabAdvanced, else the first tracked tab
        ''' (possibly Nothing).
        ''' </summary>
        Private Function GetActiveInspectorTab() As TabPage
            If _activeInspectorTab IsNot Nothing AndAlso Not _activeInspectorTab.IsDisposed Then
                Return _activeInspectorTab
            End If

            If tabsSide IsNot Nothing AndAlso Not tabsSide.IsDisposed AndAlso tabsSide.SelectedTab IsNot Nothing Then
                _activeInspectorTab = tabsSide.SelectedTab
                Return _activeInspectorTab
            End If

            _activeInspectorTab = If(tabAdvanced IsNot Nothing AndAlso Not tabAdvanced.IsDisposed,
                                     tabAdvanced,
                                     _sideDocumentTabs.FirstOrDefault())
            Return _activeInspectorTab
        End Function

        ''' <summary>
        ''' Returns Nothing when the point is over no tab, so callers can test one value instead of
        ''' an index.
        ''' </summary>
        Private Function GetSideTabAtLocation(location As Point) As TabPage
            Dim index = GetSideTabIndexAtLocation(location)
            Return If(index < 0, Nothing, tabsSide.TabPages(index))
        End Function

        ''' <summary>
        ''' Hit-tests the header rectangles in order and returns the first index containing the
        ''' point, or -1 when tabsSide is missing, disposed or the point misses every tab.
        ''' </summary>
        Private Function GetSideTabIndexAtLocation(location As Point) As Integer
            If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return -1

            For i = 0 To tabsSide.TabCount - 1
                If tabsSide.GetTabRect(i).Contains(location) Then
                    Return i
                End If
            Next

            Return -1
        End Function

        ''' <summary>
        ''' Same scan as the header hit test, but against the small close-glyph squares, so a click
        ''' can be told apart as "close" rather than "select".
        ''' </summary>
        Private Function GetSideTabCloseIndexAtLocation(location As Point) As Integer
            If tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return -1

            For i = 0 To tabsSide.TabCount - 1
                If GetSideTabCloseButtonBounds(i).Contains(location) Then
                    Return i
                End If
            Next

            Return -1
        End Function

        ''' <summary>
        ''' Out-of-range indexes and a missing tab control yield Rectangle.Empty, which contains no
        ''' point, so hit tests simply fail.
        ''' </summary>
        Private Function GetSideTabCloseButtonBounds(tabIndex As Integer) As Rectangle
            If tabsSide Is Nothing OrElse tabsSide.IsDisposed OrElse tabIndex < 0 OrElse tabIndex >= tabsSide.TabCount Then
                Return Rectangle.Empty
            End If

            Return GetSideTabCloseButtonBounds(tabsSide.GetTabRect(tabIndex))
        End Function

        ''' <summary>
        ''' The glyph is a square sized from the tab height minus 10, at least 8 and at most
        ''' SideDocumentTabCloseGlyphMaxSize, placed at the right edge and centred vertically.
        ''' Example: a 20-pixel tab gives Max(8, 10) = 10 before the cap, with top = tab.Top + (20 -
        ''' 10) \ 2 = tab.Top + 5.
        ''' </summary>
        Private Shared Function GetSideTabCloseButtonBounds(tabBounds As Rectangle) As Rectangle
            If tabBounds.Width <= 0 OrElse tabBounds.Height <= 0 Then Return Rectangle.Empty

            Dim size = Math.Min(SideDocumentTabCloseGlyphMaxSize, Math.Max(8, tabBounds.Height - 10))
            Dim left = tabBounds.Right - SideDocumentTabClosePadding - size
            Dim top = tabBounds.Top + (tabBounds.Height - size) \ 2
            Return New Rectangle(left, top, size, size)
        End Function

        ''' <summary>
        ''' Draws an "X" as two diagonals inset from the square's edges, darker on the selected tab.
        ''' For a 10-pixel square, inset = Max(3, 10 \ 4) = 3, so the lines run from Left+3,Top+3 to
        ''' Right-4,Bottom-4; the -1 keeps the end point inside the square.
        ''' </summary>
        Private Shared Sub DrawSideTabCloseGlyph(graphics As Graphics, bounds As Rectangle, selected As Boolean)
            If graphics Is Nothing OrElse bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return

            Dim glyphColor = If(selected, Color.FromArgb(64, 75, 88), Color.FromArgb(101, 113, 128))
            Dim inset = Math.Max(3, bounds.Width \ 4)
            Using pen = New Pen(glyphColor, 1.6F)
                graphics.DrawLine(pen, bounds.Left + inset, bounds.Top + inset, bounds.Right - inset - 1, bounds.Bottom - inset - 1)
                graphics.DrawLine(pen, bounds.Right - inset - 1, bounds.Top + inset, bounds.Left + inset, bounds.Bottom - inset - 1)
            End Using
        End Sub

        ''' <summary>
        ''' Runs once: it bails out if docking is already set up or any control it re-parents is
        ''' missing or disposed, and sets _dockUiInitialized only after every pane has been shown.
        ''' </summary>
        Private Sub ConfigureVisualStudioDockingWorkspace()
            If _dockUiInitialized OrElse
               splitMain Is Nothing OrElse splitMain.IsDisposed OrElse
               toolboxPanel Is Nothing OrElse toolboxPanel.IsDisposed OrElse
               _canvas Is Nothing OrElse _canvas.IsDisposed OrElse
               tabsSide Is Nothing OrElse tabsSide.IsDisposed Then Return

            EnsureSideDocumentTabsTracked()

            ' The dock panel takes splitMain's z-order slot, so it fills the same area relative to
            ' the form's other docked controls.
            Dim splitIndex = Me.Controls.GetChildIndex(splitMain)
            _dockTheme = New WeifenLuo.WinFormsUI.Docking.VS2015BlueTheme()
            _dockPanel = New WeifenLuo.WinFormsUI.Docking.DockPanel() With {
                .AllowEndUserDocking = True,
                .Dock = DockStyle.Fill,
                .DockBackColor = Color.FromArgb(164, 195, 213),
                .DocumentStyle = WeifenLuo.WinFormsUI.Docking.DocumentStyle.DockingWindow,
                .ShowDocumentIcon = False,
                .Theme = _dockTheme
            }
            ' These widths match the caps used by the split layout (toolbox at most 190, side
            ' panel at most 390), so the docked panes open at the same sizes as the split view.
            _dockPanel.DockLeftPortion = 190
            _dockPanel.DockRightPortion = 390

            ' Controls are detached from the split panels before splitMain is removed, so they
            ' survive the swap and can be attached to the new dock contents.
            RemoveControlFromParent(toolboxPanel)
            RemoveControlFromParent(_canvas)
            RemoveControlFromParent(tabsSide)

            Me.Controls.Remove(splitMain)
            Me.Controls.Add(_dockPanel)
            Me.Controls.SetChildIndex(_dockPanel, splitIndex)

            _toolboxDockContent = CreateDockContent("Tools", WeifenLuo.WinFormsUI.Docking.DockAreas.Float Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockTop Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom)
            _designerDockContent = CreateDockContent("Designer", WeifenLuo.WinFormsUI.Docking.DockAreas.Document)

            AttachControlToDockContent(_toolboxDockContent, toolboxPanel)
            AttachControlToDockContent(_designerDockContent, _canvas)
            ConfigureInspectorDockContents()

            ' The designer document cannot be closed; only the toolbox and inspector panes can be
            ' hidden and restored.
            _designerDockContent.CloseButton = False
            _designerDockContent.CloseButtonVisible = False
            _toolboxDockContent.ShowHint = WeifenLuo.WinFormsUI.Docking.DockState.DockLeft
            _designerDockContent.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.Document)
            _toolboxDockContent.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockLeft)
            ShowInspectorDockContents()

            _dockUiInitialized = True
        End Sub

        ''' <summary>
        ''' Turns each tracked side tab into its own dock content, keyed by the tab in
        ''' _inspectorDockContents with the tab also kept in Tag so activation events can map back
        ''' to it. A non-empty dictionary means this already ran, so calling it again does nothing.
        ''' </summary>
        Private Sub ConfigureInspectorDockContents()
            If _inspectorDockContents.Count > 0 Then Return

            For Each tab As TabPage In _sideDocumentTabs
                If tab Is Nothing OrElse tab.IsDisposed Then Continue For

                ' The page is taken out of tabsSide so its controls are hosted only by the dock
                ' pane.
                If tabsSide IsNot Nothing AndAlso Not tabsSide.IsDisposed AndAlso tabsSide.TabPages.Contains(tab) Then
                    tabsSide.TabPages.Remove(tab)
                End If

                Dim content = CreateDockContent(tab.Text, WeifenLuo.WinFormsUI.Docking.DockAreas.Float Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockTop Or
                                                            WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom)
                content.Tag = tab
                content.ShowHint = WeifenLuo.WinFormsUI.Docking.DockState.DockRight
                AddHandler content.Activated, AddressOf InspectorDockContent_Activated
                AttachTabPageContentToDockContent(content, tab)
                _inspectorDockContents(tab) = content
            Next

            ' Defaults the active inspector to tabAdvanced, falling back to the first tracked tab
            ' when that field is Nothing.
            _activeInspectorTab = If(tabAdvanced, _sideDocumentTabs.FirstOrDefault())
        End Sub

        ''' <summary>
        ''' The first content opens a right-docked pane; each later one is shown into that same pane
        ''' so all inspectors stack as tabs there. If the first has no pane, a later one gets its
        ''' own right-docked pane.
        ''' </summary>
        Private Sub ShowInspectorDockContents()
            Dim firstContent As WeifenLuo.WinFormsUI.Docking.DockContent = Nothing

            For Each tab As TabPage In _sideDocumentTabs
                Dim content = GetInspectorDockContent(tab)
                If content Is Nothing Then Continue For

                If firstContent Is Nothing Then
                    content.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockRight)
                    firstContent = content
                ElseIf firstContent.Pane IsNot Nothing Then
                    content.Show(firstContent.Pane, Nothing)
                Else
                    content.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockRight)
                End If
            Next

            ' The first pane is activated, so it becomes the visible inspector tab and the
            ' active-inspector field points at its tab.
            If firstContent IsNot Nothing Then
                firstContent.Activate()
                _activeInspectorTab = TryCast(firstContent.Tag, TabPage)
            End If
        End Sub

        ''' <summary>
        ''' Keeps _activeInspectorTab in step with whichever inspector pane the user activates and
        ''' refreshes the canvas preview for it.
        ''' </summary>
        Private Sub InspectorDockContent_Activated(sender As Object, e As EventArgs)
            Dim content = TryCast(sender, WeifenLuo.WinFormsUI.Docking.DockContent)
            Dim tab = If(content Is Nothing, Nothing, TryCast(content.Tag, TabPage))
            If tab Is Nothing OrElse tab.IsDisposed Then Return

            _activeInspectorTab = tab
            RefreshCanvasPreviewAfterInspectorPaneChange(tab)
        End Sub

        ''' <summary>
        ''' HideOnClose makes the pane's close button hide it instead of disposing it, so the
        ''' Restore and Toggle methods can show the same content again.
        ''' </summary>
        Private Shared Function CreateDockContent(title As String, allowedDockAreas As WeifenLuo.WinFormsUI.Docking.DockAreas) As WeifenLuo.WinFormsUI.Docking.DockContent
            Return New WeifenLuo.WinFormsUI.Docking.DockContent() With {
                .DockAreas = allowedDockAreas,
                .Text = title,
                .TabText = title,
                .Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point),
                .HideOnClose = True,
                .ShowIcon = False
            }
        End Function

        Private Shared Sub AttachControlToDockContent(content As WeifenLuo.WinFormsUI.Docking.DockContent, child As Control)
            If content Is Nothing OrElse child Is Nothing OrElse child.IsDisposed Then Return

            child.Dock = DockStyle.Fill
            content.Controls.Add(child)
        End Sub

        ''' <summary>
        ''' Moves the tab page's controls into a fill panel that copies its padding and background;
        ''' a visual-style tab gets SystemColors.Control because its own BackColor would not be the
        ''' shown colour.
        ''' </summary>
        Private Shared Sub AttachTabPageContentToDockContent(content As WeifenLuo.WinFormsUI.Docking.DockContent, tab As TabPage)
            If content Is Nothing OrElse tab Is Nothing OrElse tab.IsDisposed Then Return

            Dim host = New Panel() With {
                .Dock = DockStyle.Fill,
                .Name = tab.Name & "DockHost",
                .Padding = tab.Padding,
                .BackColor = If(tab.UseVisualStyleBackColor, SystemColors.Control, tab.BackColor)
            }
            content.Controls.Add(host)

            ' The children are copied into a list first, because removing items from tab.Controls
            ' while enumerating it would change the collection mid-loop.
            Dim children = New List(Of Control)()
            For Each child As Control In tab.Controls
                children.Add(child)
            Next

            For Each child In children
                tab.Controls.Remove(child)
                host.Controls.Add(child)
            Next
        End Sub

        ''' <summary>
        ''' Detaches a control from whatever currently hosts it; a control with no parent is left as
        ''' is.
        ''' </summary>
        Private Shared Sub RemoveControlFromParent(child As Control)
            If child Is Nothing OrElse child.Parent Is Nothing Then Return
            child.Parent.Controls.Remove(child)
        End Sub

        Private Sub ToggleToolboxDock()
            ToggleDockContent(_toolboxDockContent, WeifenLuo.WinFormsUI.Docking.DockState.DockLeft)
        End Sub

        ''' <summary>
        ''' Has no effect before docking is set up. If any inspector pane is showing, all are
        ''' hidden; otherwise all are restored.
        ''' </summary>
        Private Sub ToggleInspectorDock()
            If Not _dockUiInitialized Then Return

            If IsAnyInspectorDockContentVisible() Then
                HideAllInspectorDockContents()
            Else
                RestoreAllInspectorDockContents()
            End If
        End Sub

        Private Sub CollapseToolboxDock()
            HideDockContent(_toolboxDockContent)
        End Sub

        Private Sub RestoreToolboxDock()
            RestoreDockContent(_toolboxDockContent, WeifenLuo.WinFormsUI.Docking.DockState.DockLeft)
        End Sub

        Private Sub CollapseInspectorDock()
            HideAllInspectorDockContents()
        End Sub

        ''' <summary>
        ''' Restores only the current inspector's pane, not the whole set.
        ''' </summary>
        Private Sub RestoreInspectorDock()
            RestoreInspectorDock(GetActiveInspectorTab())
        End Sub

        ''' <summary>
        ''' Shows or activates the pane, then records the tab as active and refreshes the canvas
        ''' preview, as the Activated handler would.
        ''' </summary>
        Private Sub RestoreInspectorDock(tab As TabPage)
            Dim content = GetInspectorDockContent(tab)
            If content Is Nothing Then Return

            RestoreDockContent(content, WeifenLuo.WinFormsUI.Docking.DockState.DockRight)
            content.Activate()
            _activeInspectorTab = tab
            RefreshCanvasPreviewAfterInspectorPaneChange(tab)
        End Sub

        ''' <summary>
        ''' Unknown or Nothing tabs return Nothing, so callers just check the result.
        ''' </summary>
        Private Function GetInspectorDockContent(tab As TabPage) As WeifenLuo.WinFormsUI.Docking.DockContent
            If tab Is Nothing Then Return Nothing

            Dim content As WeifenLuo.WinFormsUI.Docking.DockContent = Nothing
            If _inspectorDockContents.TryGetValue(tab, content) Then
                Return content
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' A pane counts as visible only if it is alive, attached to a dock panel and not hidden.
        ''' </summary>
        Private Function IsAnyInspectorDockContentVisible() As Boolean
            For Each content In _inspectorDockContents.Values
                If content IsNot Nothing AndAlso Not content.IsDisposed AndAlso content.DockPanel IsNot Nothing AndAlso Not content.IsHidden Then
                    Return True
                End If
            Next

            Return False
        End Function

        Private Sub HideAllInspectorDockContents()
            For Each content In _inspectorDockContents.Values
                HideDockContent(content)
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds the inspector stack: the first pane already on screen, or else the first one
        ''' re-shown, becomes the anchor, and hidden panes are re-shown into the anchor's pane so
        ''' they rejoin as tabs.
        ''' </summary>
        Private Sub RestoreAllInspectorDockContents()
            If _dockPanel Is Nothing OrElse _dockPanel.IsDisposed Then Return

            Dim firstRestored As WeifenLuo.WinFormsUI.Docking.DockContent = Nothing

            For Each tab As TabPage In _sideDocumentTabs
                Dim content = GetInspectorDockContent(tab)
                If content Is Nothing OrElse content.IsDisposed Then Continue For

                If content.DockPanel IsNot Nothing AndAlso Not content.IsHidden Then
                    If firstRestored Is Nothing Then firstRestored = content
                ElseIf firstRestored Is Nothing Then
                    content.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockRight)
                    firstRestored = content
                ElseIf firstRestored.Pane IsNot Nothing Then
                    content.Show(firstRestored.Pane, Nothing)
                Else
                    content.Show(_dockPanel, WeifenLuo.WinFormsUI.Docking.DockState.DockRight)
                    firstRestored = content
                End If
            Next

            ' Re-activates the remembered inspector so the restore does not leave a different tab
            ' in front.
            Dim activeContent = GetInspectorDockContent(GetActiveInspectorTab())
            If activeContent IsNot Nothing AndAlso activeContent.DockPanel IsNot Nothing AndAlso Not activeContent.IsHidden Then
                activeContent.Activate()
            End If
        End Sub

        ''' <summary>
        ''' A content that was never shown (no DockPanel) or is hidden is restored to the given
        ''' state; any other content is hidden.
        ''' </summary>
        Private Sub ToggleDockContent(content As WeifenLuo.WinFormsUI.Docking.DockContent,
                                      dockState As WeifenLuo.WinFormsUI.Docking.DockState)
            If content Is Nothing OrElse content.IsDisposed Then Return

            If content.IsHidden OrElse content.DockPanel Is Nothing Then
                RestoreDockContent(content, dockState)
            Else
                HideDockContent(content)
            End If
        End Sub

        ''' <summary>
        ''' Already-hidden content is left alone. After hiding, keyboard focus goes to the canvas.
        ''' </summary>
        Private Sub HideDockContent(content As WeifenLuo.WinFormsUI.Docking.DockContent)
            If content Is Nothing OrElse content.IsDisposed OrElse content.IsHidden Then Return

            content.Hide()
            If _canvas IsNot Nothing AndAlso Not _canvas.IsDisposed Then
                _canvas.Focus()
            End If
        End Sub

        ''' <summary>
        ''' Content already on screen is only activated, which keeps its current dock position
        ''' instead of moving it back to dockState.
        ''' </summary>
        Private Sub RestoreDockContent(content As WeifenLuo.WinFormsUI.Docking.DockContent,
                                       dockState As WeifenLuo.WinFormsUI.Docking.DockState)
            If content Is Nothing OrElse content.IsDisposed OrElse _dockPanel Is Nothing OrElse _dockPanel.IsDisposed Then Return

            If content.DockPanel Is Nothing OrElse content.IsHidden Then
                content.Show(_dockPanel, dockState)
            Else
                content.Activate()
            End If
        End Sub

        ''' <summary>
        ''' UseVisualStyleBackColor must be turned off or the white BackColor would not show.
        ''' </summary>
        Private Shared Sub StyleSecondaryButton(button As Button)
            If button Is Nothing Then Return

            button.UseVisualStyleBackColor = False
            button.BackColor = Color.White
            button.ForeColor = Color.FromArgb(32, 41, 54)
            button.FlatStyle = FlatStyle.Flat
            button.FlatAppearance.BorderColor = Color.FromArgb(202, 211, 222)
            button.FlatAppearance.MouseOverBackColor = Color.FromArgb(232, 242, 255)
            button.FlatAppearance.MouseDownBackColor = Color.FromArgb(213, 232, 255)
            button.Font = New Font("Segoe UI", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        End Sub

        ''' <summary>
        ''' Applies only to the split-container layout; once docking replaces the splits, the method
        ''' returns at once.
        ''' </summary>
        Private Sub ApplyDesignerSplitLayout(preferSidePanelWidth As Boolean)
            If _dockUiInitialized Then Return

            ConfigureDesignerSplitContainers()
            ApplyToolboxSplitLayout(splitWorkspace, preferSidePanelWidth)
            ApplySafeSplitLayout(splitMain, preferSidePanelWidth)
        End Sub

        ''' <summary>
        ''' Chooses minimum widths by size class and a splitter distance within them. Example:
        ''' available 2000 gives mins 150/320 and distance Min(190, Max(150, 2000 \ 7 = 285)) = 190;
        ''' available 150 overflows 80 + 120, so toolboxMin = Max(40, Min(80, 50)) = 50 and
        ''' canvasMin = 100.
        ''' </summary>
        Private Shared Sub ApplyToolboxSplitLayout(split As SplitContainer, preferToolboxWidth As Boolean)
            If split Is Nothing OrElse split.IsDisposed OrElse split.Panel1Collapsed OrElse split.Panel2Collapsed Then Return

            Dim available = split.ClientSize.Width - split.SplitterWidth
            If available <= 0 Then Return

            Dim toolboxMin = If(available >= 650, 150, 80)
            Dim canvasMin = If(available >= 650, 320, 120)

            If toolboxMin + canvasMin > available Then
                toolboxMin = Math.Max(40, Math.Min(toolboxMin, available \ 3))
                canvasMin = Math.Max(40, available - toolboxMin)
            End If

            Dim targetDistance = If(preferToolboxWidth,
                                    Math.Min(190, Math.Max(toolboxMin, available \ 7)),
                                    split.SplitterDistance)
            ' Without a preferred width the current splitter distance is kept but clamped to
            ' [toolboxMin, available - canvasMin].
            targetDistance = Math.Max(toolboxMin, Math.Min(targetDistance, available - canvasMin))

            ' The minimum sizes are zeroed first because SplitContainer rejects a SplitterDistance
            ' that breaks the current minimums; the new minimums are applied only after the
            ' distance is set. Any exception leaves the layout as is.
            Try
                split.Panel1MinSize = 0
                split.Panel2MinSize = 0
                split.SplitterDistance = targetDistance
                split.Panel1MinSize = toolboxMin
                split.Panel2MinSize = canvasMin
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Same technique for the main split, where Panel1 is the canvas and Panel2 the side panel.
        ''' Example: available 1200 gives mins 480/330, panel width Min(390, Max(330, 400)) = 390
        ''' and canvas distance 1200 - 390 = 810, inside [480, 870].
        ''' </summary>
        Private Shared Sub ApplySafeSplitLayout(split As SplitContainer, preferToolPanelWidth As Boolean)
            If split Is Nothing OrElse split.IsDisposed OrElse split.Panel1Collapsed OrElse split.Panel2Collapsed Then Return

            Dim available = split.ClientSize.Width - split.SplitterWidth
            If available <= 0 Then Return

            ' Below 80 pixels no minimums fit, so they are cleared and the splitter is left where
            ' it is.
            If available < 80 Then
                Try
                    split.Panel1MinSize = 0
                    split.Panel2MinSize = 0
                Catch
                End Try
                Return
            End If

            Dim preferredCanvasMin As Integer
            Dim preferredPanelMin As Integer

            If available >= 900 Then
                preferredCanvasMin = 480
                preferredPanelMin = 330
            ElseIf available >= 650 Then
                preferredCanvasMin = 360
                preferredPanelMin = 260
            ElseIf available >= 420 Then
                preferredCanvasMin = 220
                preferredPanelMin = 160
            Else
                preferredCanvasMin = 60
                preferredPanelMin = 60
            End If

            ' When both minimums cannot fit, the panel gets at most half and the canvas the rest.
            ' Example: available 100 with 60 + 60 gives panelMin = Max(25, Min(60, 50)) = 50 and
            ' canvasMin = 50.
            If preferredCanvasMin + preferredPanelMin > available Then
                preferredPanelMin = Math.Max(25, Math.Min(preferredPanelMin, available \ 2))
                preferredCanvasMin = Math.Max(25, available - preferredPanelMin)
            End If

            Dim targetPanelDistance As Integer
            targetPanelDistance = Math.Min(390, Math.Max(preferredPanelMin, available \ 3))

            Dim targetCanvasDistance = If(preferToolPanelWidth,
                                          available - targetPanelDistance,
                                          split.SplitterDistance)
            targetCanvasDistance = Math.Max(preferredCanvasMin, Math.Min(targetCanvasDistance, available - preferredPanelMin))

            Try
                split.Panel1MinSize = 0
                split.Panel2MinSize = 0

                split.SplitterDistance = targetCanvasDistance
                split.Panel1MinSize = preferredCanvasMin
                split.Panel2MinSize = preferredPanelMin
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Creates the debounce timer once. The timer is not started here; QueueLiveValidation
        ''' starts it.
        ''' </summary>
        Private Sub InitializeLiveValidation()
            If _liveValidationTimer IsNot Nothing Then Return

            _liveValidationTimer = New Timer() With {
                .Interval = LiveValidationDelayMilliseconds
            }
            AddHandler _liveValidationTimer.Tick, AddressOf LiveValidationTimer_Tick

            If lblValidationHelp IsNot Nothing Then
                lblValidationHelp.Text = "Live validation updates automatically after property, sample-data, and canvas changes. Editing stays silent; use Validate or Print when you need a blocking message."
            End If

            If _btnRunValidation IsNot Nothing Then
                _btnRunValidation.Text = "Refresh Validation Now"
            End If
        End Sub

        ''' <summary>
        ''' Immediate requests, or calls made before the timer exists, validate at once and cancel
        ''' any pending tick. Other calls restart the timer, so a burst of edits validates once,
        ''' LiveValidationDelayMilliseconds after the last one.
        ''' </summary>
        Private Sub QueueLiveValidation(Optional immediate As Boolean = False)
            If IsDisposed OrElse Disposing Then Return

            If immediate OrElse _liveValidationTimer Is Nothing Then
                _liveValidationPending = False
                If _liveValidationTimer IsNot Nothing Then
                    _liveValidationTimer.Stop()
                End If
                RefreshValidationList(False)
                Return
            End If

            _liveValidationPending = True
            _liveValidationTimer.Stop()
            _liveValidationTimer.Start()
        End Sub

        ''' <summary>
        ''' The timer is stopped first so it acts as a one-shot. The pending flag makes a tick that
        ''' fires after an immediate refresh do nothing, and errors are logged so a failing
        ''' validation never breaks editing.
        ''' </summary>
        Private Sub LiveValidationTimer_Tick(sender As Object, e As EventArgs)
            If _liveValidationTimer IsNot Nothing Then
                _liveValidationTimer.Stop()
            End If

            If Not _liveValidationPending Then Return

            _liveValidationPending = False
            Try
                RefreshValidationList(False)
            Catch ex As Exception
                DesignerLogger.LogException(ex, "Live designer validation")
            End Try
        End Sub

        ''' <summary>
        ''' The auto-save timer is created and started once, at a two-minute interval. A failing
        ''' check for existing snapshots is logged so startup continues.
        ''' </summary>
        Private Sub InitializeAutoRecovery()
            If _autoSaveTimer Is Nothing Then
                _autoSaveTimer = New Timer() With {
                    .Interval = 120000
                }
                AddHandler _autoSaveTimer.Tick, AddressOf AutoSaveTimer_Tick
                _autoSaveTimer.Start()

                Try
                    If _btnRecovery IsNot Nothing AndAlso DesignerAutoRecovery.HasRecoverableSnapshots() Then
                        _btnRecovery.ToolTipText = "Open auto-recovery and backup snapshots - recoverable snapshots found"
                    End If
                Catch ex As Exception
                    DesignerLogger.LogException(ex, "Initialize auto recovery")
                End Try
            End If
        End Sub

        Private Sub AutoSaveTimer_Tick(sender As Object, e As EventArgs)
            SaveAutoRecoverySnapshot(False)
        End Sub

        ''' <summary>
        ''' Unless forced, a snapshot is written only when the template is dirty and its serialized
        ''' form differs from the last one saved. The remembered text is updated only after a
        ''' successful save, so a failed save is retried on the next tick.
        ''' </summary>
        Private Sub SaveAutoRecoverySnapshot(force As Boolean)
            If _template Is Nothing Then Return
            If Not force AndAlso Not _dirty Then Return

            Dim snapshot = SafeSerializeTemplate()
            If String.IsNullOrEmpty(snapshot) Then Return
            If Not force AndAlso String.Equals(snapshot, _lastAutoRecoverySnapshot, StringComparison.Ordinal) Then Return

            Try
                DesignerAutoRecovery.SaveAutoSnapshot(_template, _serializer, _currentFileName)
                _lastAutoRecoverySnapshot = snapshot
            Catch ex As Exception
                DesignerLogger.LogException(ex, "Save auto-recovery snapshot")
            End Try
        End Sub

        ''' <summary>
        ''' Writes a snapshot regardless of the dirty state, labelled with the given kind; failures
        ''' are logged, not raised.
        ''' </summary>
        Private Sub SaveManualRecoverySnapshot(snapshotKind As String)
            If _template Is Nothing Then Return

            Try
                DesignerAutoRecovery.SaveManualSnapshot(_template, _serializer, _currentFileName, snapshotKind)
            Catch ex As Exception
                DesignerLogger.LogException(ex, "Save manual recovery snapshot")
            End Try
        End Sub

        ''' <summary>
        ''' Both paths refresh every view from the template first. With markAsDirty False the
        ''' current serialization becomes the saved baseline and undo history is cleared, as when a
        ''' file is loaded; otherwise the change is recorded as an unsaved edit.
        ''' </summary>
        Private Sub BindTemplate(markAsDirty As Boolean)
            EnsureTemplateIntegrity()
            _canvas.Template = _template
            _canvas.SampleData = BuildSampleData()

            SetPropertyGridForCurrentSelection()
            UpdateZoomCombo()
            UpdateLayerList()
            UpdateQuickControls()
            RefreshValidationList(False)

            If markAsDirty Then
                MarkDirty()
            Else
                _savedSnapshot = SafeSerializeTemplate()
                _dirty = False
                ResetHistory()
                UpdateTitle()
            End If

            UpdateStatus()
            UpdateUiState()
        End Sub

        ''' <summary>
        ''' Fills in a missing template, page or element list so the canvas and views never receive
        ''' Nothing, then makes element names unique.
        ''' </summary>
        Private Sub EnsureTemplateIntegrity()
            If _template Is Nothing Then _template = New LabelTemplate()
            If _template.Page Is Nothing Then _template.Page = New LabelPage()
            If _template.Elements Is Nothing Then _template.Elements = New List(Of LabelElement)()
            EnsureUniqueElementNames()
        End Sub

        ''' <summary>
        ''' Combines the sample-entry text boxes with the stored sample data: non-blank box text
        ''' wins, then the stored value, then a fixed default such as "Sample Product" or currency
        ''' "BD"; the other fields come straight from the stored data.
        ''' </summary>
        Private Function BuildSampleData() As LabelData
            Dim currentData = If(_currentSampleData, New LabelData())
            Dim parsedPrice = currentData.Price
            ' A stored price of 0 is shown as 1.5, so the price elements have a value to render.
            If parsedPrice = 0 Then parsedPrice = 1.5D

            If _txtSamplePrice IsNot Nothing Then
                If Not String.IsNullOrWhiteSpace(_txtSamplePrice.Text) Then
                    ' The price text is tried in the user's culture first, then in the invariant
                    ' culture. Example: "2.75" parses directly where '.' is the decimal separator.
                    If Not Decimal.TryParse(_txtSamplePrice.Text, NumberStyles.Any, CultureInfo.CurrentCulture, parsedPrice) Then
                        Decimal.TryParse(_txtSamplePrice.Text, NumberStyles.Any, CultureInfo.InvariantCulture, parsedPrice)
                    End If
                End If
            End If

            Dim data = New LabelData() With {
                .Barcode = If(String.IsNullOrWhiteSpace(_txtSampleBarcode.Text), If(String.IsNullOrWhiteSpace(currentData.Barcode), "123456789012", currentData.Barcode), _txtSampleBarcode.Text),
                .ItemCode = If(currentData.ItemCode, ""),
                .ProductName = If(String.IsNullOrWhiteSpace(_txtSampleProduct.Text), If(String.IsNullOrWhiteSpace(currentData.ProductName), "Sample Product", currentData.ProductName), _txtSampleProduct.Text),
                .ProductNameAr = If(currentData.ProductNameAr, ""),
                .CompanyName = If(currentData.CompanyName, ""),
                .Price = parsedPrice,
                .Currency = If(String.IsNullOrWhiteSpace(_txtSampleCurrency.Text), If(String.IsNullOrWhiteSpace(currentData.Currency), "BD", currentData.Currency), _txtSampleCurrency.Text),
                .Quantity = If(currentData.Quantity <= 0D, 1D, currentData.Quantity),
                .Weight = currentData.Weight,
                .BatchNo = If(currentData.BatchNo, ""),
                .ProDate = currentData.ProDate,
                .ExpDate = currentData.ExpDate
            }

            ' Extra values are written key by key into the new object's Extra, so changes to the
            ' sample do not write into the stored data's dictionary.
            If currentData.Extra IsNot Nothing Then
                For Each pair In currentData.Extra
                    data.Extra(pair.Key) = pair.Value
                Next
            End If

            Return data
        End Function

#End Region
    End Class
End Namespace
