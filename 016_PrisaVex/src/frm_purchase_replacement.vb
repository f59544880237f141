' Edits one replacement document whose items go out to a supplier and come back as replacement
' receipts, and lets the user save, post, complete, reverse and print it. The form keeps two
' document models, one for outgoing lines and one for receipt lines, each bound to its own
' transaction grid. Header fields are copied into both models before any save or post, and each
' model is turned into a line table for the repository. A status code loaded from the repository
' decides which buttons and fields are editable. A second strand manages the workspace tabs, whose
' visibility, order, selection and collapsed details panel are kept in a per-user XML file.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports LanriDex

Public Class frm_purchase_replacement
    Inherits MyFrmStyle

    ''' <summary>
    ''' Reference given to the constructor; an empty value makes the Load handler start a new
    ''' document instead of loading one.
    ''' </summary>
    Private ReadOnly _docRefToLoad As String
    ''' <summary>
    ''' When True, ApplyReadOnlyState locks every editing control whatever the document status is.
    ''' </summary>
    Private ReadOnly _displayOnly As Boolean
    ''' <summary>
    ''' Model holding the outgoing lines for usrReturn; it is rebuilt by NewDocument and
    ''' LoadDocument and read by the save, post, print and totals code.
    ''' </summary>
    Private _returnDocument As DocumentMasterModel
    ''' <summary>
    ''' Model holding the replacement receipt lines for usrReceive, handled the same way as
    ''' _returnDocument.
    ''' </summary>
    Private _receiveDocument As DocumentMasterModel
    ''' <summary>
    ''' Status code of the document as last loaded or set; it is copied into both models' status and
    ''' drives ApplyReadOnlyState and SetStatusText. New documents use "O".
    ''' </summary>
    Private _loadedStatus As String = "O"

    ''' <summary>
    ''' Written to the layout file as Version; LoadWorkspaceLayout does not read it back.
    ''' </summary>
    Private Const WorkspaceLayoutVersion As Integer = 1
    Private Const WorkspaceTabReturnKey As String = "return"
    Private Const WorkspaceTabReceiveKey As String = "receive"
    Private Const WorkspaceTabHistoryKey As String = "history"
    ''' <summary>
    ''' Height given to the first row of projectBodyLayout while document details are expanded;
    ''' collapsing sets that row to 0.
    ''' </summary>
    Private Const DocumentDetailsExpandedHeight As Single = 250.0F
    ''' <summary>
    ''' Guard that makes SaveWorkspaceLayout and the menu and tab-selection handlers do nothing
    ''' while the layout is being rebuilt or the menu checks are being set from code.
    ''' </summary>
    Private _workspaceLayoutLoading As Boolean
    Private _workspaceDetailsCollapsed As Boolean
    ''' <summary>
    ''' Full tab order, hidden tabs included, as normalised keys; on-screen order is taken from it
    ''' and it is what gets saved.
    ''' </summary>
    Private _workspaceTabOrder As List(Of String) = New List(Of String) From {
        WorkspaceTabReturnKey,
        WorkspaceTabReceiveKey,
        WorkspaceTabHistoryKey
    }
    ''' <summary>
    ''' Tab under the left button at mouse-down; MouseMove starts a drag with it once the pointer
    ''' has moved far enough.
    ''' </summary>
    Private _workspaceTabDragSource As TabPage
    Private _workspaceTabDragStart As Point

    ''' <summary>
    ''' Parameterless constructor opens a blank, editable document.
    ''' </summary>
    Public Sub New()
        MyClass.New("", False)
    End Sub

    Public Sub New(docRef As String, displayOnly As Boolean)
        ' A null reference becomes "", so the Load handler's blank test sees a new document.
        _docRefToLoad = If(docRef, "")
        _displayOnly = displayOnly
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Order matters: the layout is set up before data loads, locations are bound before
    ''' NewDocument or LoadDocument so CurrentLocationCode can fill the model headers, and
    ''' ApplyReadOnlyState runs last because it depends on the status the load produced.
    ''' </summary>
    Private Sub frm_purchase_replacement_Load(sender As Object, e As EventArgs) Handles Me.Load
        If IsDesignerHosted() Then Return
        ApplyRuntimeDirection()
        InitialiseWorkspaceLayout()
        LoadWorkspaceLayout()
        LoadLocations()

        If String.IsNullOrWhiteSpace(_docRefToLoad) Then
            NewDocument()
        Else
            LoadDocument(_docRefToLoad)
        End If

        ApplyReadOnlyState()
    End Sub

    ''' <summary>
    ''' Reports True in design mode or when the process name looks like a designer host, so Load and
    ''' FormClosing skip repository and file work; any failure in the check counts as runtime.
    ''' </summary>
    Private Shared Function IsDesignerHosted() As Boolean
        Try
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return True
            Dim processName = Process.GetCurrentProcess.ProcessName
            Return String.Equals(processName, "devenv", StringComparison.OrdinalIgnoreCase) OrElse
                   processName.IndexOf("designtools", StringComparison.OrdinalIgnoreCase) >= 0
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Arabic switches the form, the tab strip and the history grid to right-to-left; other
    ''' languages use left-to-right.
    ''' </summary>
    Private Sub ApplyRuntimeDirection()
        Dim useRtl = Code.Selected_language = LanriDex.LanriDex.Language.Arabic
        Me.RightToLeft = If(useRtl, RightToLeft.Yes, RightToLeft.No)
        workspaceTabs.RightToLeft = If(useRtl, RightToLeft.Yes, RightToLeft.No)
        grdSupplierHistory.RightToLeft = If(useRtl, RightToLeft.Yes, RightToLeft.No)
    End Sub

    ''' <summary>
    ''' Tags hold the keys that WorkspaceTabKey reads, so every lookup between keys and tab pages
    ''' depends on these three assignments.
    ''' </summary>
    Private Sub InitialiseWorkspaceLayout()
        tabReturn.Tag = WorkspaceTabReturnKey
        tabReceive.Tag = WorkspaceTabReceiveKey
        tabHistory.Tag = WorkspaceTabHistoryKey
        ApplyWorkspaceCaptions()
        EnsureWorkspaceOrderComplete()
        SyncWorkspaceMenuState()
    End Sub

    ''' <summary>
    ''' Returns early if the menu controls are not created yet, then sets English or Arabic captions
    ''' through UiText.
    ''' </summary>
    Private Sub ApplyWorkspaceCaptions()
        If btnWorkspaceView Is Nothing Then Return

        btnWorkspaceView.Text = UiText("Workspace", "مساحة العمل")
        btnWorkspaceView.ToolTipText = UiText("Show, hide, reorder, and reset workspace tabs",
                                              "إظهار وإخفاء وترتيب وإعادة ضبط تبويبات مساحة العمل")
        mnuShowReturnTab.Text = UiText("Items Sent To Supplier", "الأصناف المسلمة للمورد")
        mnuShowReceiveTab.Text = UiText("Replacement Receipts", "استلامات الاستبدال")
        mnuShowHistoryTab.Text = UiText("Supplier History", "سجل المورد")
        mnuResetWorkspaceLayout.Text = UiText("Reset Workspace Layout", "إعادة ضبط مساحة العمل")
        mnuMoveTabLeft.Text = UiText("Move Left", "نقل لليسار")
        mnuMoveTabRight.Text = UiText("Move Right", "نقل لليمين")

        tabReturn.Text = UiText("Items Sent", "المسلم للمورد")
        tabReceive.Text = UiText("Replacement Receipts", "استلامات الاستبدال")
        tabHistory.Text = UiText("Supplier History", "سجل المورد")

        SyncWorkspaceMenuState()
    End Sub

    ''' <summary>
    ''' Starts from all tabs visible, the return tab selected and details expanded, then overrides
    ''' each value found in the file. Tabs without a valid key are skipped, and a missing Visible or
    ''' Order attribute keeps the default. Any exception, such as malformed XML, restores the
    ''' default order and layout instead.
    ''' </summary>
    Private Sub LoadWorkspaceLayout()
        _workspaceLayoutLoading = True
        Try
            Dim visibleTabs = DefaultWorkspaceVisibility()
            Dim selectedKey = WorkspaceTabReturnKey
            Dim detailsCollapsed = False
            Dim layoutPath = WorkspaceLayoutPath()

            If File.Exists(layoutPath) Then
                Dim workspaceLayout = XDocument.Load(layoutPath)
                Dim root = workspaceLayout.Root
                If root IsNot Nothing Then
                    detailsCollapsed = ReadXmlBool(root.Element("DetailsCollapsed"), False)
                    selectedKey = NormalizeWorkspaceKey(ReadXmlText(root.Element("SelectedTab"), WorkspaceTabReturnKey))

                    ' Case-insensitive, so "Receive" in the file matches the "receive" key.
                    Dim savedOrders As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                    Dim tabs = root.Element("Tabs")
                    If tabs IsNot Nothing Then
                        For Each savedTab In tabs.Elements("Tab")
                            Dim key = NormalizeWorkspaceKey(ReadXmlAttribute(savedTab, "Key", ""))
                            If Not IsWorkspaceKey(key) Then Continue For
                            visibleTabs(key) = ReadXmlBoolAttribute(savedTab, "Visible", True)
                            savedOrders(key) = ReadXmlIntAttribute(savedTab, "Order", DefaultWorkspaceKeyIndex(key))
                        Next
                    End If

                    ' Sorts the default order by saved position; keys missing from the file sort
                    ' by their default index. Example: saved orders history 0, return 1, receive 2
                    ' give history, return, receive.
                    Dim savedOrder = DefaultWorkspaceTabOrder()
                    savedOrder.Sort(Function(left, right) ReadWorkspaceOrderIndex(savedOrders, left).CompareTo(ReadWorkspaceOrderIndex(savedOrders, right)))
                    _workspaceTabOrder = savedOrder
                End If
            End If

            ' When no file exists, _workspaceTabOrder keeps its current value, which is the
            ' default order unless it has changed since the form was created.
            ApplyWorkspaceLayout(visibleTabs, selectedKey, detailsCollapsed)
        Catch
            _workspaceTabOrder = DefaultWorkspaceTabOrder()
            ApplyWorkspaceLayout(DefaultWorkspaceVisibility(), WorkspaceTabReturnKey, False)
        Finally
            ' Cleared in Finally so a failed load cannot leave saving switched off for the rest of
            ' the session.
            _workspaceLayoutLoading = False
            SyncWorkspaceMenuState()
        End Try
    End Sub

    ''' <summary>
    ''' Skipped while loading, so rebuilding the tab strip does not overwrite the file it is being
    ''' read from.
    ''' </summary>
    Private Sub SaveWorkspaceLayout()
        If _workspaceLayoutLoading OrElse workspaceTabs Is Nothing Then Return

        Try
            ' Refreshes the full order from the tabs on screen so drags and hides since the last
            ' save are written.
            UpdateWorkspaceOrderFromVisibleTabs()
            Dim layoutPath = WorkspaceLayoutPath()
            Dim layoutFolder = Path.GetDirectoryName(layoutPath)
            If Not Directory.Exists(layoutFolder) Then Directory.CreateDirectory(layoutFolder)

            Dim tabsElement = New XElement("Tabs")
            Dim order = 0
            ' Order values are written as 0, 1, 2 in list order, which LoadWorkspaceLayout sorts
            ' back into the same sequence.
            For Each tabKey In _workspaceTabOrder
                tabsElement.Add(New XElement("Tab",
                                             New XAttribute("Key", tabKey),
                                             New XAttribute("Visible", IsWorkspaceTabVisible(tabKey).ToString.ToLowerInvariant),
                                             New XAttribute("Order", order.ToString("0"))))
                order += 1
            Next

            ' If no valid tab is selected, the return tab is saved as the selection.
            Dim selectedKey = WorkspaceTabKey(workspaceTabs.SelectedTab)
            If Not IsWorkspaceKey(selectedKey) Then selectedKey = WorkspaceTabReturnKey

            Dim workspaceLayout = New XDocument(
                New XElement("PurchaseReplacementWorkspaceLayout",
                             New XElement("Version", WorkspaceLayoutVersion.ToString("0")),
                             New XElement("DetailsCollapsed", _workspaceDetailsCollapsed.ToString.ToLowerInvariant),
                             New XElement("SelectedTab", selectedKey),
                             tabsElement))
            workspaceLayout.Save(layoutPath)
        Catch
            ' Layout persistence should not break the replacement document workflow.
        End Try
    End Sub

    ''' <summary>
    ''' Clears the strip and re-adds only the visible tabs in saved order. If every tab is marked
    ''' hidden, the return tab is shown anyway, so the strip is never empty. The details state is
    ''' applied without persisting, because this runs during load and reset, which handle saving
    ''' themselves.
    ''' </summary>
    Private Sub ApplyWorkspaceLayout(visibleTabs As Dictionary(Of String, Boolean), selectedKey As String, detailsCollapsed As Boolean)
        workspaceTabs.TabPages.Clear()
        EnsureWorkspaceOrderComplete()

        For Each key In _workspaceTabOrder
            Dim visible = True
            If visibleTabs IsNot Nothing AndAlso visibleTabs.ContainsKey(key) Then visible = visibleTabs(key)
            If visible Then workspaceTabs.TabPages.Add(WorkspaceTabByKey(key))
        Next

        If workspaceTabs.TabPages.Count = 0 Then
            workspaceTabs.TabPages.Add(tabReturn)
        End If

        SetDocumentDetailsCollapsed(detailsCollapsed, False)

        ' Falls back to the first visible tab when the requested one is unknown or hidden.
        Dim selectedTab = WorkspaceTabByKey(selectedKey)
        If selectedTab IsNot Nothing AndAlso workspaceTabs.TabPages.Contains(selectedTab) Then
            workspaceTabs.SelectedTab = selectedTab
        ElseIf workspaceTabs.TabPages.Count > 0 Then
            workspaceTabs.SelectedIndex = 0
        End If

        SyncWorkspaceMenuState()
    End Sub

    ''' <summary>
    ''' Returns False for an unknown key or a refused hide. Showing a tab inserts it at its slot in
    ''' the full order; hiding it first captures the on-screen order so the hidden tab keeps its
    ''' slot for when it is shown again. Every change that goes through is saved.
    ''' </summary>
    Private Function SetWorkspaceTabVisible(key As String, visible As Boolean, Optional selectWhenVisible As Boolean = True) As Boolean
        Dim tab = WorkspaceTabByKey(key)
        If tab Is Nothing Then Return False

        If visible Then
            If Not workspaceTabs.TabPages.Contains(tab) Then InsertWorkspaceTabByOrder(tab)
            If selectWhenVisible Then workspaceTabs.SelectedTab = tab
        ElseIf workspaceTabs.TabPages.Contains(tab) Then
            ' Refuses to hide the last visible tab; SyncWorkspaceMenuState runs first so the menu
            ' check goes back to showing the tab as visible.
            If workspaceTabs.TabPages.Count <= 1 Then
                SyncWorkspaceMenuState()
                MsgBox(UiText("At least one workspace tab must remain visible.",
                              "يجب أن تبقى تبويبة واحدة على الأقل ظاهرة في مساحة العمل."),
                       MsgBoxStyle.Exclamation, UiText("Workspace", "مساحة العمل"),
                       MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            UpdateWorkspaceOrderFromVisibleTabs()
            Dim currentIndex = workspaceTabs.TabPages.IndexOf(tab)
            workspaceTabs.TabPages.Remove(tab)
            ' Selects the tab that took the removed one's place, or the new last tab. Example:
            ' removing index 2 of three tabs selects index 1.
            If workspaceTabs.TabPages.Count > 0 Then workspaceTabs.SelectedIndex = Math.Min(currentIndex, workspaceTabs.TabPages.Count - 1)
        End If

        UpdateWorkspaceOrderFromVisibleTabs()
        SyncWorkspaceMenuState()
        SaveWorkspaceLayout()
        Return True
    End Function

    Private Sub ShowAndSelectWorkspaceTab(key As String)
        SetWorkspaceTabVisible(key, True, True)
    End Sub

    ''' <summary>
    ''' The insert position is the number of visible tabs that come earlier in the full order.
    ''' Example: with order return, receive, history and only return and history visible, showing
    ''' receive counts return only and inserts at 1.
    ''' </summary>
    Private Sub InsertWorkspaceTabByOrder(tab As TabPage)
        EnsureWorkspaceOrderComplete()
        Dim tabKey = WorkspaceTabKey(tab)
        Dim tabOrder = _workspaceTabOrder.IndexOf(tabKey)
        Dim insertAt = 0

        For Each existingTab As TabPage In workspaceTabs.TabPages
            Dim existingOrder = _workspaceTabOrder.IndexOf(WorkspaceTabKey(existingTab))
            If existingOrder >= 0 AndAlso existingOrder < tabOrder Then insertAt += 1
        Next

        If insertAt < 0 Then insertAt = 0
        If insertAt > workspaceTabs.TabPages.Count Then insertAt = workspaceTabs.TabPages.Count
        workspaceTabs.TabPages.Insert(insertAt, tab)
    End Sub

    ''' <summary>
    ''' Hides documentCard and sets the first layout row to 0 or the expanded height. persist is
    ''' False when called from ApplyWorkspaceLayout so that loading does not trigger a save.
    ''' </summary>
    Private Sub SetDocumentDetailsCollapsed(collapsed As Boolean, Optional persist As Boolean = True)
        _workspaceDetailsCollapsed = collapsed
        documentCard.Visible = Not collapsed
        If projectBodyLayout IsNot Nothing AndAlso projectBodyLayout.RowStyles.Count > 0 Then
            projectBodyLayout.RowStyles(0).Height = If(collapsed, 0.0F, DocumentDetailsExpandedHeight)
        End If
        SyncWorkspaceMenuState()
        If persist Then SaveWorkspaceLayout()
    End Sub

    ''' <summary>
    ''' Returns to the default order with every tab visible, the return tab selected and details
    ''' expanded, then writes that to the file.
    ''' </summary>
    Private Sub ResetWorkspaceLayout()
        _workspaceTabOrder = DefaultWorkspaceTabOrder()
        ApplyWorkspaceLayout(DefaultWorkspaceVisibility(), WorkspaceTabReturnKey, False)
        SaveWorkspaceLayout()
    End Sub

    ''' <summary>
    ''' Rebuilds the full order in three passes: the slots held by visible tabs are filled with the
    ''' visible tabs in their on-screen order while hidden tabs keep their previous slots, then any
    ''' visible tab not yet placed, then any default key still missing. Example: with order return,
    ''' receive, history and receive hidden, dragging history before return gives history,
    ''' receive, return.
    ''' </summary>
    Private Sub UpdateWorkspaceOrderFromVisibleTabs()
        ' On-screen keys, without duplicates and without tabs whose Tag is not a workspace key.
        Dim visibleOrder As New List(Of String)
        For Each tab As TabPage In workspaceTabs.TabPages
            Dim tabKey = WorkspaceTabKey(tab)
            If IsWorkspaceKey(tabKey) AndAlso Not visibleOrder.Contains(tabKey) Then visibleOrder.Add(tabKey)
        Next

        Dim newOrder As New List(Of String)
        Dim nextVisible = 0
        ' Walks the old order: each slot held by a visible key takes the next key in on-screen
        ' order, and hidden keys are copied unchanged.
        For Each tabKey In _workspaceTabOrder
            If Not IsWorkspaceKey(tabKey) Then Continue For
            If visibleOrder.Contains(tabKey) Then
                If nextVisible < visibleOrder.Count Then
                    newOrder.Add(visibleOrder(nextVisible))
                    nextVisible += 1
                End If
            ElseIf Not newOrder.Contains(tabKey) Then
                newOrder.Add(tabKey)
            End If
        Next

        ' Adds visible tabs that were not in the old order.
        For Each tabKey In visibleOrder
            If Not newOrder.Contains(tabKey) Then newOrder.Add(tabKey)
        Next

        ' Adds any default key still missing, so the result always holds all three keys.
        For Each tabKey In DefaultWorkspaceTabOrder()
            If Not newOrder.Contains(tabKey) Then newOrder.Add(tabKey)
        Next

        _workspaceTabOrder = newOrder
    End Sub

    ''' <summary>
    ''' Normalises keys, drops unknown keys and duplicates, and appends any missing default keys. A
    ''' null list becomes the default order.
    ''' </summary>
    Private Sub EnsureWorkspaceOrderComplete()
        Dim newOrder As New List(Of String)
        If _workspaceTabOrder IsNot Nothing Then
            For Each tabKey In _workspaceTabOrder
                tabKey = NormalizeWorkspaceKey(tabKey)
                If IsWorkspaceKey(tabKey) AndAlso Not newOrder.Contains(tabKey) Then newOrder.Add(tabKey)
            Next
        End If

        For Each tabKey In DefaultWorkspaceTabOrder()
            If Not newOrder.Contains(tabKey) Then newOrder.Add(tabKey)
        Next

        _workspaceTabOrder = newOrder
    End Sub

    ''' <summary>
    ''' Sets the menu checks from the tabs actually shown. The loading flag is raised so handlers
    ''' that check it ignore these updates, and it is restored to its earlier value rather than
    ''' False so a call made during LoadWorkspaceLayout does not end that guard too early.
    ''' </summary>
    Private Sub SyncWorkspaceMenuState()
        If mnuShowReturnTab Is Nothing Then Return
        Dim previousLoading = _workspaceLayoutLoading
        _workspaceLayoutLoading = True
        Try
            mnuShowReturnTab.Checked = IsWorkspaceTabVisible(WorkspaceTabReturnKey)
            mnuShowReceiveTab.Checked = IsWorkspaceTabVisible(WorkspaceTabReceiveKey)
            mnuShowHistoryTab.Checked = IsWorkspaceTabVisible(WorkspaceTabHistoryKey)
            mnuCollapseDetails.Checked = _workspaceDetailsCollapsed
            mnuCollapseDetails.Text = If(_workspaceDetailsCollapsed,
                                         UiText("Show Document Details", "إظهار تفاصيل المستند"),
                                         UiText("Collapse Document Details", "طي تفاصيل المستند"))
        Finally
            _workspaceLayoutLoading = previousLoading
        End Try
    End Sub

    Private Function IsWorkspaceTabVisible(key As String) As Boolean
        Dim tab = WorkspaceTabByKey(key)
        Return tab IsNot Nothing AndAlso workspaceTabs.TabPages.Contains(tab)
    End Function

    ''' <summary>
    ''' Maps a key to one of the three tab pages after normalising it; any other text gives Nothing.
    ''' </summary>
    Private Function WorkspaceTabByKey(key As String) As TabPage
        Select Case NormalizeWorkspaceKey(key)
            Case WorkspaceTabReturnKey
                Return tabReturn
            Case WorkspaceTabReceiveKey
                Return tabReceive
            Case WorkspaceTabHistoryKey
                Return tabHistory
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Reads the key from the tab's Tag; a null tab or Tag gives "", which IsWorkspaceKey rejects.
    ''' </summary>
    Private Shared Function WorkspaceTabKey(tab As TabPage) As String
        If tab Is Nothing OrElse tab.Tag Is Nothing Then Return ""
        Return NormalizeWorkspaceKey(tab.Tag.ToString)
    End Function

    ''' <summary>
    ''' Trims and lower-cases, so " Return " and "return" are the same key; null becomes "".
    ''' </summary>
    Private Shared Function NormalizeWorkspaceKey(key As String) As String
        Return If(key Is Nothing, "", key.Trim.ToLowerInvariant)
    End Function

    Private Shared Function IsWorkspaceKey(key As String) As Boolean
        Select Case NormalizeWorkspaceKey(key)
            Case WorkspaceTabReturnKey, WorkspaceTabReceiveKey, WorkspaceTabHistoryKey
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Shared Function DefaultWorkspaceTabOrder() As List(Of String)
        Return New List(Of String) From {
            WorkspaceTabReturnKey,
            WorkspaceTabReceiveKey,
            WorkspaceTabHistoryKey
        }
    End Function

    Private Shared Function DefaultWorkspaceVisibility() As Dictionary(Of String, Boolean)
        Return New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase) From {
            {WorkspaceTabReturnKey, True},
            {WorkspaceTabReceiveKey, True},
            {WorkspaceTabHistoryKey, True}
        }
    End Function

    ''' <summary>
    ''' Default slot of each key, used when the file has no Order value; unknown keys get 99 and
    ''' sort after the real ones.
    ''' </summary>
    Private Shared Function DefaultWorkspaceKeyIndex(key As String) As Integer
        Select Case NormalizeWorkspaceKey(key)
            Case WorkspaceTabReturnKey
                Return 0
            Case WorkspaceTabReceiveKey
                Return 1
            Case WorkspaceTabHistoryKey
                Return 2
            Case Else
                Return 99
        End Select
    End Function

    Private Shared Function ReadWorkspaceOrderIndex(orders As Dictionary(Of String, Integer), key As String) As Integer
        If orders IsNot Nothing AndAlso orders.ContainsKey(key) Then Return orders(key)
        Return DefaultWorkspaceKeyIndex(key)
    End Function

    ''' <summary>
    ''' One layout file per user id under the local application data folder. The id is made safe for
    ''' a file name, and a blank id gives "default".
    ''' </summary>
    Private Function WorkspaceLayoutPath() As String
        Dim userPart = SanitizeLayoutFilePart(Convert.ToString(Code.usr_id))
        If String.IsNullOrWhiteSpace(userPart) Then userPart = "default"
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                            "Max Retail 2026",
                            "Layouts",
                            "PurchaseReplacement_" & userPart & ".xml")
    End Function

    ''' <summary>
    ''' Replaces every character not allowed in a file name with an underscore, so an id such as
    ''' "a:b" gives "a_b"; blank input returns "default".
    ''' </summary>
    Private Shared Function SanitizeLayoutFilePart(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return "default"
        Dim invalidChars = Path.GetInvalidFileNameChars()
        Dim builder As New StringBuilder(value.Length)
        For Each c In value
            If Array.IndexOf(invalidChars, c) >= 0 Then
                builder.Append("_"c)
            Else
                builder.Append(c)
            End If
        Next
        Return builder.ToString
    End Function

    ''' <summary>
    ''' Empty or whitespace element text counts as missing and returns the fallback.
    ''' </summary>
    Private Shared Function ReadXmlText(element As XElement, fallback As String) As String
        If element Is Nothing Then Return fallback
        Dim value = element.Value
        Return If(String.IsNullOrWhiteSpace(value), fallback, value)
    End Function

    Private Shared Function ReadXmlAttribute(element As XElement, attributeName As String, fallback As String) As String
        If element Is Nothing Then Return fallback
        Dim attribute = element.Attribute(attributeName)
        Return If(attribute Is Nothing OrElse String.IsNullOrWhiteSpace(attribute.Value), fallback, attribute.Value)
    End Function

    ''' <summary>
    ''' Boolean.TryParse accepts "true" or "false" in any letter case, which matches the lower-case
    ''' values SaveWorkspaceLayout writes; other text gives the fallback.
    ''' </summary>
    Private Shared Function ReadXmlBool(element As XElement, fallback As Boolean) As Boolean
        If element Is Nothing Then Return fallback
        Dim parsed As Boolean
        If Boolean.TryParse(element.Value, parsed) Then Return parsed
        Return fallback
    End Function

    Private Shared Function ReadXmlBoolAttribute(element As XElement, attributeName As String, fallback As Boolean) As Boolean
        Dim raw = ReadXmlAttribute(element, attributeName, "")
        Dim parsed As Boolean
        If Boolean.TryParse(raw, parsed) Then Return parsed
        Return fallback
    End Function

    ''' <summary>
    ''' A missing, blank or non-numeric Order attribute gives the fallback, which the caller sets to
    ''' the key's default index.
    ''' </summary>
    Private Shared Function ReadXmlIntAttribute(element As XElement, attributeName As String, fallback As Integer) As Integer
        Dim raw = ReadXmlAttribute(element, attributeName, "")
        Dim parsed As Integer
        If Integer.TryParse(raw, parsed) Then Return parsed
        Return fallback
    End Function

    ''' <summary>
    ''' DataSource is set before ValueMember, so SelectedValue can briefly be a DataRowView;
    ''' CurrentLocationCode treats that case as no location. The default location is selected only
    ''' when one is configured.
    ''' </summary>
    Private Sub LoadLocations()
        Dim table = PurchaseReplacementRepository.LoadLocations()
        cmbLocation.DataSource = table
        cmbLocation.ValueMember = "code"
        cmbLocation.DisplayMember = "name"

        If Not String.IsNullOrWhiteSpace(Code.Default_Location_Code) Then
            cmbLocation.SelectedValue = Code.Default_Location_Code
        End If
    End Sub

    ''' <summary>
    ''' Resets every header field, with the expected return date set one week after today and the
    ''' status set to "O". It then builds empty models for both grids and refreshes supplier
    ''' history, which is cleared because no supplier is chosen.
    ''' </summary>
    Private Sub NewDocument()
        txtDocRef.Clear()
        dtDocDate.Value = Today
        dtExpectedReturn.Value = Today.AddDays(7)
        btnSupplier.Clear()
        txtMobile.Clear()
        txtOtherRef.Clear()
        txtReceiptRef.Clear()
        dtReceiptDate.Value = Today
        txtRemarks.Clear()
        txtCloseReason.Clear()
        chkIncludeClosedHistory.Checked = False
        _loadedStatus = "O"
        SetStatusText()

        ' Models are created after the header fields are reset, so ApplyHeaderToDocument copies
        ' the blank values into them.
        _returnDocument = CreateDocumentModel(Nothing)
        _receiveDocument = CreateDocumentModel(Nothing)
        InitialiseTransactionControls()
        RefreshSupplierHistory()
    End Sub

    ''' <summary>
    ''' Expects a data set with "header", "return_lines" and "receive_lines" tables. An unknown
    ''' reference opens a blank document that keeps the typed reference. Columns that may be absent
    ''' are checked with HasColumn first. A failure shows the error and leaves whatever fields were
    ''' already filled.
    ''' </summary>
    Private Sub LoadDocument(docRef As String)
        Try
            Dim ds = PurchaseReplacementRepository.LoadDocument(docRef)
            If ds.Tables("header").Rows.Count = 0 Then
                NewDocument()
                txtDocRef.Text = docRef
                Return
            End If

            Dim header = ds.Tables("header").Rows(0)
            txtDocRef.Text = Convert.ToString(header("DOC_REF"))
            If Not IsDBNull(header("DOC_DATE")) Then dtDocDate.Value = CDate(header("DOC_DATE"))
            If HasColumn(header, "expected_return_date") AndAlso Not IsDBNull(header("expected_return_date")) Then dtExpectedReturn.Value = CDate(header("expected_return_date"))
            btnSupplier.CodeText = Convert.ToString(header("SUPP_CODE"))
            btnSupplier.NameText = Convert.ToString(header("SUPP_NAME"))
            txtMobile.Text = Convert.ToString(header("MOBILE"))
            txtOtherRef.Text = Convert.ToString(header("SUPP_ref"))
            txtRemarks.Text = Convert.ToString(header("ANAL1"))
            txtCloseReason.Text = If(HasColumn(header, "close_reason"), Convert.ToString(header("close_reason")), "")
            ' Replaces any status a caller set before reloading, so the stored status is what
            ' drives the buttons afterwards.
            _loadedStatus = Convert.ToString(header("status"))
            SetStatusText()
            If Not IsDBNull(header("locn_code")) Then cmbLocation.SelectedValue = Convert.ToString(header("locn_code"))

            ' Reads the receipt header from the raw receive rows before they become models,
            ' because BillTransaction keeps neither the receipt reference nor the receipt date.
            ApplyReceiptHeaderFromLines(ds.Tables("receive_lines"))
            _returnDocument = CreateDocumentModel(ds.Tables("return_lines"))
            _receiveDocument = CreateDocumentModel(ds.Tables("receive_lines"))
            InitialiseTransactionControls()
            RefreshSupplierHistory()
        Catch ex As Exception
            MsgBox("Load purchase replacement failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the receipt reference and date of the first unposted receive line that has a
    ''' reference. Posted lines are skipped, so a finished batch is not offered again. If no such
    ''' line exists, the fields stay blank with today's date. A line without a reference still sets
    ''' the date, and the loop goes on looking.
    ''' </summary>
    Private Sub ApplyReceiptHeaderFromLines(receiveLines As DataTable)
        txtReceiptRef.Clear()
        dtReceiptDate.Value = Today
        If receiveLines Is Nothing OrElse receiveLines.Rows.Count = 0 Then Return

        For Each row As DataRow In receiveLines.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            If HasColumn(row, "stock_posted") AndAlso NzBool(row("stock_posted")) Then Continue For
            If HasColumn(row, "receipt_group_ref") Then txtReceiptRef.Text = Nz(row("receipt_group_ref"), "")
            If HasColumn(row, "receipt_date") AndAlso Not IsDBNull(row("receipt_date")) Then dtReceiptDate.Value = CDate(row("receipt_date"))
            If txtReceiptRef.Text.Trim <> "" Then Exit For
        Next
    End Sub

    ''' <summary>
    ''' Order matters: the shared tax headers and model headers are ready, and each control knows
    ''' its location, branch and price list, before initialGrid binds the models. Totals are
    ''' computed last from the bound items.
    ''' </summary>
    Private Sub InitialiseTransactionControls()
        EnsureTaxHeaders()
        SyncDocumentHeaders()
        ConfigureDocumentControlContext(usrReturn)
        ConfigureDocumentControlContext(usrReceive)
        usrReturn.initialGrid(_returnDocument)
        usrReceive.initialGrid(_receiveDocument)
        StyleTransactionGrid(usrReturn)
        StyleTransactionGrid(usrReceive)
        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Loads the shared tax header list only when it is empty, so repeated document loads reuse it.
    ''' </summary>
    Private Sub EnsureTaxHeaders()
        If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
            LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
        End If
    End Sub

    Private Sub ConfigureDocumentControlContext(documentControl As UsrDocumentTransactions)
        If documentControl Is Nothing Then Return
        documentControl.selectedInventoryCode = CurrentLocationCode()
        documentControl.selectedBranchCode = Code.Branch_Code
        documentControl.selectedPriceList = Code.Default_Price_List_code
        documentControl.SetCurrency_Decimal(Code.Default_Currency_Decimal)
    End Sub

    ''' <summary>
    ''' Every model uses type "RPL", the default currency at rate 1 and the default price list. A
    ''' null table gives an empty item list, and the header fields are copied from the form right
    ''' away.
    ''' </summary>
    Private Function CreateDocumentModel(lines As DataTable) As DocumentMasterModel
        Dim doc As New DocumentMasterModel With {
            .docType = "RPL",
            .currencyCode = Code.Default_Currency_Code,
            .currencyRate = 1.0,
            .PriceListCode = Code.Default_Price_List_code,
            .entityMaster = New CustomerMaster()
        }
        doc.items = LineTableToTransactions(lines)
        ApplyHeaderToDocument(doc)
        Return doc
    End Function

    Private Sub SyncDocumentHeaders()
        ApplyHeaderToDocument(_returnDocument)
        ApplyHeaderToDocument(_receiveDocument)
    End Sub

    ''' <summary>
    ''' Copies the form's header values into a model; it runs before every save and post so the
    ''' models match what is on screen.
    ''' </summary>
    Private Sub ApplyHeaderToDocument(doc As DocumentMasterModel)
        If doc Is Nothing Then Return
        doc.docRef = txtDocRef.Text.Trim
        doc.docType = "RPL"
        doc.docDate = dtDocDate.Value.Date
        doc.userID = Code.usr_id
        doc.branchCode = Code.Branch_Code
        doc.InvCode = CurrentLocationCode()
        doc.status = _loadedStatus
        doc.currencyCode = Code.Default_Currency_Code
        doc.currencyRate = 1.0
        doc.otherRef = txtOtherRef.Text.Trim
        doc.Remarks = txtRemarks.Text.Trim
        doc.PriceListCode = Code.Default_Price_List_code
    End Sub

    ''' <summary>
    ''' Deleted rows and rows without an item code are skipped. Unit price falls back to
    ''' cost_per_unit, then 0, and cost falls back to the unit price. Example: unit_cost empty,
    ''' cost_per_unit 4.5, qty 3 give UnitPrice 4.5, Cost 4.5, and Gross and NetPrice 13.5.
    ''' </summary>
    Private Function LineTableToTransactions(lines As DataTable) As List(Of BillTransaction)
        Dim result As New List(Of BillTransaction)
        If lines Is Nothing Then Return result

        For Each row As DataRow In lines.Rows
            If row.RowState = DataRowState.Deleted Then Continue For
            If String.IsNullOrWhiteSpace(Nz(row("item_code"), "")) Then Continue For

            Dim unitCost = NzDec(row("unit_cost"), NzDec(row("cost_per_unit"), 0D))
            Dim item As New BillTransaction() With {
                .TranId = NzInt(row("trn"), 0),
                .ItemCode = Nz(row("item_code"), ""),
                .ItemEnName = Nz(row("item_name"), ""),
                .ItemArName = .ItemEnName,
                .Barcode = Nz(row("barcode"), ""),
                .Unit = Nz(row("unit"), ""),
                .Factor = NzDec(row("factor"), 1D),
                .Qty = NzDec(row("qty"), 0D),
                .UnitPrice = unitCost,
                .Cost = NzDec(row("cost_per_unit"), unitCost),
                .BatchRef = Nz(row("batch_ref"), ""),
                .expDate = NzDate(row("expire_date")),
                .proDate = NzDate(row("production_date")),
                .ItemType = Nz(row("stock_type"), ""),
                .itemNote = Nz(row("comment"), ""),
                .userID = Code.usr_id,
                .Gross = .Qty * .UnitPrice,
                .NetPrice = .Gross
            }
            result.Add(item)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Builds the repository's line table from a model. Only items with a code and a positive
    ''' quantity are written. Factor 0 or below becomes 1, cost falls back to the unit price, and
    ''' the name is taken in the selected language with the other language as fallback. Receipt
    ''' reference and date are filled only for "IN" lines.
    ''' </summary>
    Private Function TransactionsToLineTable(doc As DocumentMasterModel, tableName As String, lineType As String) As DataTable
        Dim lines = PurchaseReplacementRepository.CreateLineTable(tableName)
        If doc Is Nothing OrElse doc.items Is Nothing Then Return lines

        For Each item As BillTransaction In doc.items
            If Not IsRealItem(item) Then Continue For
            Dim unitCost = If(item.UnitPrice > 0D, item.UnitPrice, item.Cost)
            Dim row = lines.NewRow()
            ' Zero marks a line with no existing transaction id.
            row("trn") = If(item.TranId > 0, item.TranId, 0)
            row("line_type") = lineType
            row("locn_code") = CurrentLocationCode()
            row("item_code") = Nz(item.ItemCode, "")
            row("item_name") = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic,
                                  Nz(item.ItemArName, item.ItemEnName),
                                  Nz(item.ItemEnName, item.ItemArName))
            row("barcode") = Nz(item.Barcode, "")
            row("unit") = Nz(item.Unit, "")
            row("factor") = If(item.Factor <= 0D, 1D, item.Factor)
            row("qty") = item.Qty
            row("unit_cost") = unitCost
            row("cost_per_unit") = If(item.Cost > 0D, item.Cost, unitCost)
            row("batch_ref") = Nz(item.BatchRef, "")
            row("expire_date") = If(item.expDate.HasValue, CType(item.expDate.Value, Object), DBNull.Value)
            row("production_date") = If(item.proDate.HasValue, CType(item.proDate.Value, Object), DBNull.Value)
            row("stock_type") = Nz(item.ItemType, "")
            row("comment") = Nz(item.itemNote, "")
            row("receipt_group_ref") = If(lineType = "IN", txtReceiptRef.Text.Trim, "")
            row("receipt_date") = If(lineType = "IN", CType(dtReceiptDate.Value.Date, Object), DBNull.Value)
            ' Every row goes out as unposted with blank posting fields; this form never writes
            ' posting details itself.
            row("stock_posted") = False
            row("posted_phase") = ""
            row("posted_at") = DBNull.Value
            row("posted_by") = ""
            lines.Rows.Add(row)
        Next

        Return lines
    End Function

    ''' <summary>
    ''' A line counts only with a non-blank item code and a quantity above zero. Saving, printing
    ''' and totals use this same test, so blank grid rows and zero quantities are ignored
    ''' everywhere.
    ''' </summary>
    Private Shared Function IsRealItem(item As BillTransaction) As Boolean
        Return item IsNot Nothing AndAlso
               Not String.IsNullOrWhiteSpace(item.ItemCode) AndAlso
               item.Qty > 0D
    End Function

    ''' <summary>
    ''' Returns "" when nothing is selected or while the combo still yields a whole row instead of a
    ''' code.
    ''' </summary>
    Private Function CurrentLocationCode() As String
        If cmbLocation.SelectedValue Is Nothing OrElse TypeOf cmbLocation.SelectedValue Is DataRowView Then Return ""
        Return Convert.ToString(cmbLocation.SelectedValue)
    End Function

    ''' <summary>
    ''' Read-only comes from the display-only flag or the status. Draft status opens the supplier,
    ''' dates, location and outgoing grid. A status that allows receipts opens the receipt fields,
    ''' the receive grid and the receipt buttons. Reversal also needs a saved reference, and
    ''' printing needs only a reference.
    ''' </summary>
    Private Sub ApplyReadOnlyState()
        Dim readOnlyMode = _displayOnly OrElse PurchaseReplacementRepository.IsReadOnlyStatus(_loadedStatus)
        Dim draftMode = PurchaseReplacementRepository.IsDraftStatus(_loadedStatus)
        Dim receiptMode = PurchaseReplacementRepository.CanReceiveStatus(_loadedStatus)
        Dim canReverse = Not _displayOnly AndAlso txtDocRef.Text.Trim <> "" AndAlso PurchaseReplacementRepository.CanReverseStatus(_loadedStatus)

        btnSaveDraft.Enabled = Not readOnlyMode AndAlso (draftMode OrElse receiptMode)
        btnPost.Enabled = Not readOnlyMode AndAlso draftMode
        btnAddReceipt.Enabled = Not readOnlyMode AndAlso receiptMode
        btnPostReceipt.Enabled = Not readOnlyMode AndAlso receiptMode
        btnComplete.Enabled = Not readOnlyMode AndAlso receiptMode
        btnReverse.Enabled = canReverse
        btnPrint.Enabled = txtDocRef.Text.Trim <> ""

        btnSupplier.Enabled = Not readOnlyMode AndAlso draftMode
        btnSupplier.ReadOnly = readOnlyMode OrElse Not draftMode
        dtDocDate.Enabled = Not readOnlyMode AndAlso draftMode
        dtExpectedReturn.Enabled = Not readOnlyMode AndAlso (draftMode OrElse receiptMode)
        txtMobile.ReadOnly = readOnlyMode OrElse Not draftMode
        cmbLocation.Enabled = Not readOnlyMode AndAlso draftMode
        txtOtherRef.ReadOnly = readOnlyMode
        txtRemarks.ReadOnly = readOnlyMode
        txtReceiptRef.ReadOnly = readOnlyMode OrElse Not receiptMode
        dtReceiptDate.Enabled = Not readOnlyMode AndAlso receiptMode
        ' The reason box stays editable in a read-only status when reversal is allowed, so a
        ' reason can be typed before reversing.
        txtCloseReason.ReadOnly = readOnlyMode AndAlso Not canReverse
        chkIncludeClosedHistory.Enabled = True

        ApplyControlReadOnly(usrReturn, readOnlyMode OrElse Not draftMode)
        ApplyControlReadOnly(usrReceive, readOnlyMode OrElse Not receiptMode)
    End Sub

    ''' <summary>
    ''' Disables the control's tool strip, makes its grid read-only and stops row deletion.
    ''' </summary>
    Private Shared Sub ApplyControlReadOnly(documentControl As UsrDocumentTransactions, readOnlyMode As Boolean)
        If documentControl Is Nothing Then Return
        documentControl.ToolStrip1.Enabled = Not readOnlyMode
        documentControl.DataGridView1.ReadOnly = readOnlyMode
        documentControl.DataGridView1.AllowUserToDeleteRows = Not readOnlyMode
    End Sub

    ''' <summary>
    ''' Opens the supplier lookup on code and name; after a pick it loads the name and mobile, then
    ''' reloads supplier history.
    ''' </summary>
    Private Sub btnSupplier_Click(sender As Object, e As EventArgs) Handles btnSupplier.Click
        Using help As New FrmHelp
            help.PosHelp("select code,name", FrmHelp.Tables.SupplierParty, 0, {"code", "name"})
            If help.ShowDialog(Me) = DialogResult.OK Then
                btnSupplier.CodeText = Convert.ToString(help.DataGridRow.Cells("code").Value)
                LoadSupplierName()
                RefreshSupplierHistory()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' An unknown code clears the name and mobile and refreshes history itself; a found supplier
    ''' leaves the history refresh to the caller.
    ''' </summary>
    Private Sub LoadSupplierName()
        Dim supplier = PurchaseReplacementRepository.GetSupplier(btnSupplier.CodeText.Trim)
        If supplier Is Nothing Then
            btnSupplier.NameText = ""
            txtMobile.Clear()
            RefreshSupplierHistory()
            Return
        End If

        btnSupplier.NameText = Convert.ToString(supplier("name"))
        txtMobile.Text = Convert.ToString(supplier("mobile"))
    End Sub

    ''' <summary>
    ''' Skipped until a model exists, because setting the combo's DataSource during LoadLocations
    ''' raises this event before NewDocument or LoadDocument runs; after that, a new location
    ''' reaches both models and both grid contexts.
    ''' </summary>
    Private Sub cmbLocation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbLocation.SelectedIndexChanged
        If _returnDocument Is Nothing AndAlso _receiveDocument Is Nothing Then Return
        SyncDocumentHeaders()
        ConfigureDocumentControlContext(usrReturn)
        ConfigureDocumentControlContext(usrReceive)
    End Sub

    Private Sub btnSaveDraft_Click(sender As Object, e As EventArgs) Handles btnSaveDraft.Click
        SaveCurrentDraft()
    End Sub

    Private Sub btnPost_Click(sender As Object, e As EventArgs) Handles btnPost.Click
        If MsgBox("Post outgoing items to supplier and reduce stock now?",
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                  "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return
        PostOutgoing()
    End Sub

    ''' <summary>
    ''' Prepares a new receipt batch: a reference is generated if blank, the date is reset to today,
    ''' the receive tab is shown even if hidden, and its grid gets focus.
    ''' </summary>
    Private Sub btnAddReceipt_Click(sender As Object, e As EventArgs) Handles btnAddReceipt.Click
        EnsureReceiptReference()
        dtReceiptDate.Value = Today
        ApplyReadOnlyState()
        ShowAndSelectWorkspaceTab(WorkspaceTabReceiveKey)
        If usrReceive IsNot Nothing AndAlso usrReceive.DataGridView1 IsNot Nothing Then usrReceive.DataGridView1.Focus()
    End Sub

    Private Sub btnPostReceipt_Click(sender As Object, e As EventArgs) Handles btnPostReceipt.Click
        ' The reference is generated before the question, so it stays filled in even if the user
        ' answers No.
        EnsureReceiptReference()
        If MsgBox("Post this receipt batch and increase received stock?",
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                  "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return
        PostReceipt()
    End Sub

    Private Sub btnComplete_Click(sender As Object, e As EventArgs) Handles btnComplete.Click
        If MsgBox("Complete and close this replacement document?",
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                  "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return
        CompleteDocument()
    End Sub

    ''' <summary>
    ''' A posted document needs a reason before it can be reversed; a draft can be reversed without
    ''' one. Both cases go through ReverseDraft.
    ''' </summary>
    Private Sub btnReverse_Click(sender As Object, e As EventArgs) Handles btnReverse.Click
        Dim isDraft = PurchaseReplacementRepository.IsDraftStatus(_loadedStatus)
        If Not isDraft AndAlso txtCloseReason.Text.Trim = "" Then
            MsgBox("Please enter a reversal reason before reversing a posted replacement document.",
                   MsgBoxStyle.Exclamation, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txtCloseReason.Focus()
            Return
        End If

        Dim confirmationText = If(isDraft,
                                  "Reverse this draft replacement document?",
                                  "Reverse this posted replacement document and create opposite stock movements?")
        If MsgBox(confirmationText,
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                  "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return
        ReverseDraft()
    End Sub

    ''' <summary>
    ''' Ends pending grid edits and syncs headers first so the preview shows uncommitted cell values
    ''' and current header fields.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Try
            EndTransactionEdit(usrReturn)
            EndTransactionEdit(usrReceive)
            SyncDocumentHeaders()

            Dim html = BuildPrintHtml()
            Dim title = UiText("Purchase Replacement", "استبدال مشتريات") & " " & txtDocRef.Text.Trim
            Dim reportViewer As New frmhtmlReportViewer(title, html)
            reportViewer.Show()
        Catch ex As Exception
            MsgBox("Print preview failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnKeyBoard_Click(sender As Object, e As EventArgs) Handles btnKeyBoard.Click
        ShowKeyboard()
    End Sub

    ''' <summary>
    ''' Saves the workspace layout on every close, except inside the designer.
    ''' </summary>
    Private Sub frm_purchase_replacement_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If IsDesignerHosted() Then Return
        SaveWorkspaceLayout()
    End Sub

    ''' <summary>
    ''' The item's Checked state after the click is taken as the requested visibility, and the tab
    ''' is not selected when shown.
    ''' </summary>
    Private Sub mnuShowReturnTab_Click(sender As Object, e As EventArgs) Handles mnuShowReturnTab.Click
        If _workspaceLayoutLoading Then Return
        SetWorkspaceTabVisible(WorkspaceTabReturnKey, mnuShowReturnTab.Checked, False)
    End Sub

    Private Sub mnuShowReceiveTab_Click(sender As Object, e As EventArgs) Handles mnuShowReceiveTab.Click
        If _workspaceLayoutLoading Then Return
        SetWorkspaceTabVisible(WorkspaceTabReceiveKey, mnuShowReceiveTab.Checked, False)
    End Sub

    Private Sub mnuShowHistoryTab_Click(sender As Object, e As EventArgs) Handles mnuShowHistoryTab.Click
        If _workspaceLayoutLoading Then Return
        SetWorkspaceTabVisible(WorkspaceTabHistoryKey, mnuShowHistoryTab.Checked, False)
    End Sub

    Private Sub mnuCollapseDetails_Click(sender As Object, e As EventArgs) Handles mnuCollapseDetails.Click
        If _workspaceLayoutLoading Then Return
        SetDocumentDetailsCollapsed(mnuCollapseDetails.Checked, True)
    End Sub

    Private Sub mnuResetWorkspaceLayout_Click(sender As Object, e As EventArgs) Handles mnuResetWorkspaceLayout.Click
        ResetWorkspaceLayout()
    End Sub

    Private Sub mnuMoveTabLeft_Click(sender As Object, e As EventArgs) Handles mnuMoveTabLeft.Click
        MoveSelectedWorkspaceTab(-1)
    End Sub

    Private Sub mnuMoveTabRight_Click(sender As Object, e As EventArgs) Handles mnuMoveTabRight.Click
        MoveSelectedWorkspaceTab(1)
    End Sub

    ''' <summary>
    ''' Saves on every tab switch so the selected tab is restored next time; switches made while
    ''' loading are ignored.
    ''' </summary>
    Private Sub workspaceTabs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles workspaceTabs.SelectedIndexChanged
        If _workspaceLayoutLoading Then Return
        SaveWorkspaceLayout()
    End Sub

    ''' <summary>
    ''' A right-click selects the tab under the pointer, so the context menu's move commands act on
    ''' it. A left press records a possible drag start, and a press off the tab headers records
    ''' Nothing.
    ''' </summary>
    Private Sub workspaceTabs_MouseDown(sender As Object, e As MouseEventArgs) Handles workspaceTabs.MouseDown
        Dim pressedTab = WorkspaceTabAt(e.Location)
        If e.Button = MouseButtons.Right AndAlso pressedTab IsNot Nothing Then
            workspaceTabs.SelectedTab = pressedTab
        End If

        If e.Button = MouseButtons.Left Then
            _workspaceTabDragSource = pressedTab
            _workspaceTabDragStart = e.Location
        End If
    End Sub

    ''' <summary>
    ''' A drag starts only after the pointer moves at least the system drag size in one direction;
    ''' DoDragDrop returns once the drop ends, and the source is then cleared.
    ''' </summary>
    Private Sub workspaceTabs_MouseMove(sender As Object, e As MouseEventArgs) Handles workspaceTabs.MouseMove
        If e.Button <> MouseButtons.Left OrElse _workspaceTabDragSource Is Nothing Then Return
        If Math.Abs(e.X - _workspaceTabDragStart.X) < SystemInformation.DragSize.Width AndAlso
           Math.Abs(e.Y - _workspaceTabDragStart.Y) < SystemInformation.DragSize.Height Then Return

        workspaceTabs.DoDragDrop(_workspaceTabDragSource, DragDropEffects.Move)
        _workspaceTabDragSource = Nothing
    End Sub

    ''' <summary>
    ''' Only tab pages already in this strip are accepted as drops.
    ''' </summary>
    Private Sub workspaceTabs_DragOver(sender As Object, e As DragEventArgs) Handles workspaceTabs.DragOver
        Dim draggedTab = TryCast(e.Data.GetData(GetType(TabPage)), TabPage)
        e.Effect = If(draggedTab IsNot Nothing AndAlso workspaceTabs.TabPages.Contains(draggedTab),
                      DragDropEffects.Move,
                      DragDropEffects.None)
    End Sub

    ''' <summary>
    ''' Drop coordinates arrive in screen space and are turned into client coordinates. A drop on a
    ''' tab header takes that tab's index, a drop left of the first header goes to index 0, and
    ''' anywhere else goes to the end.
    ''' </summary>
    Private Sub workspaceTabs_DragDrop(sender As Object, e As DragEventArgs) Handles workspaceTabs.DragDrop
        Dim draggedTab = TryCast(e.Data.GetData(GetType(TabPage)), TabPage)
        If draggedTab Is Nothing OrElse Not workspaceTabs.TabPages.Contains(draggedTab) Then Return

        Dim point = workspaceTabs.PointToClient(New Point(e.X, e.Y))
        Dim targetTab = WorkspaceTabAt(point)
        Dim targetIndex As Integer
        If targetTab IsNot Nothing Then
            targetIndex = workspaceTabs.TabPages.IndexOf(targetTab)
        ElseIf workspaceTabs.TabPages.Count > 0 AndAlso point.X < workspaceTabs.GetTabRect(0).Left Then
            targetIndex = 0
        Else
            targetIndex = workspaceTabs.TabPages.Count - 1
        End If

        ReorderWorkspaceTab(draggedTab, targetIndex)
    End Sub

    ''' <summary>
    ''' Move Left is enabled only when the selected tab is not first, and Move Right only when it is
    ''' not last.
    ''' </summary>
    Private Sub workspaceTabContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles workspaceTabContextMenu.Opening
        Dim selectedIndex = workspaceTabs.SelectedIndex
        mnuMoveTabLeft.Enabled = selectedIndex > 0
        mnuMoveTabRight.Enabled = selectedIndex >= 0 AndAlso selectedIndex < workspaceTabs.TabPages.Count - 1
    End Sub

    ''' <summary>
    ''' Hit-tests the tab header rectangles; a point outside every header gives Nothing.
    ''' </summary>
    Private Function WorkspaceTabAt(location As Point) As TabPage
        For index As Integer = 0 To workspaceTabs.TabPages.Count - 1
            If workspaceTabs.GetTabRect(index).Contains(location) Then
                Return workspaceTabs.TabPages(index)
            End If
        Next
        Return Nothing
    End Function

    Private Sub MoveSelectedWorkspaceTab(direction As Integer)
        If workspaceTabs.SelectedTab Is Nothing Then Return
        Dim targetIndex = workspaceTabs.SelectedIndex + direction
        ReorderWorkspaceTab(workspaceTabs.SelectedTab, targetIndex)
    End Sub

    ''' <summary>
    ''' Clamps the target index, e.g. 5 with three tabs becomes 2, and does nothing if the tab is
    ''' already there. The tab is then moved and selected, and the full order is rebuilt and saved.
    ''' </summary>
    Private Sub ReorderWorkspaceTab(tab As TabPage, newIndex As Integer)
        If tab Is Nothing OrElse Not workspaceTabs.TabPages.Contains(tab) Then Return
        If newIndex < 0 Then newIndex = 0
        If newIndex >= workspaceTabs.TabPages.Count Then newIndex = workspaceTabs.TabPages.Count - 1

        Dim currentIndex = workspaceTabs.TabPages.IndexOf(tab)
        If currentIndex = newIndex Then Return

        workspaceTabs.TabPages.Remove(tab)
        ' After the removal the strip has one tab fewer, so an index equal to the new count
        ' inserts at the end.
        If newIndex > workspaceTabs.TabPages.Count Then newIndex = workspaceTabs.TabPages.Count
        workspaceTabs.TabPages.Insert(newIndex, tab)
        workspaceTabs.SelectedTab = tab

        UpdateWorkspaceOrderFromVisibleTabs()
        SaveWorkspaceLayout()
    End Sub

    ''' <summary>
    ''' Validate commits the focused control and grid edits are ended before headers are synced. A
    ''' draft status saves both line sets; any other status saves only the receive lines with the
    ''' receipt header. The status is not changed here. If the form is shown modally, setting
    ''' DialogResult closes it and returns OK to the caller.
    ''' </summary>
    Private Sub SaveCurrentDraft()
        Try
            Me.Validate()
            EndTransactionEdit(usrReturn)
            EndTransactionEdit(usrReceive)
            SyncDocumentHeaders()

            Dim err As String = ""
            Dim ok As Boolean

            If PurchaseReplacementRepository.IsDraftStatus(_loadedStatus) Then
                Dim draftRef = txtDocRef.Text.Trim
                ' The repository can hand back the stored reference through this variable; it is
                ' written to txtDocRef so a new draft keeps its number for later saves and posts.
                Dim docRef = draftRef
                ok = PurchaseReplacementRepository.SaveDraft(draftRef,
                                                             dtDocDate.Value.Date,
                                                             dtExpectedReturn.Value.Date,
                                                             btnSupplier.CodeText.Trim,
                                                             btnSupplier.NameText.Trim,
                                                             txtMobile.Text.Trim,
                                                             CurrentLocationCode(),
                                                             cmbLocation.Text,
                                                             txtOtherRef.Text.Trim,
                                                             txtRemarks.Text.Trim,
                                                             txtCloseReason.Text.Trim,
                                                             TransactionsToLineTable(_returnDocument, "return_lines", "OUT"),
                                                             TransactionsToLineTable(_receiveDocument, "receive_lines", "IN"),
                                                             txtReceiptRef.Text.Trim,
                                                             dtReceiptDate.Value.Date,
                                                             docRef,
                                                             err)
                txtDocRef.Text = docRef
            Else
                ok = PurchaseReplacementRepository.SaveReceiptDraft(txtDocRef.Text.Trim,
                                                                    dtDocDate.Value.Date,
                                                                    dtExpectedReturn.Value.Date,
                                                                    btnSupplier.CodeText.Trim,
                                                                    btnSupplier.NameText.Trim,
                                                                    txtMobile.Text.Trim,
                                                                    CurrentLocationCode(),
                                                                    cmbLocation.Text,
                                                                    txtOtherRef.Text.Trim,
                                                                    txtRemarks.Text.Trim,
                                                                    txtCloseReason.Text.Trim,
                                                                    TransactionsToLineTable(_receiveDocument, "receive_lines", "IN"),
                                                                    txtReceiptRef.Text.Trim,
                                                                    dtReceiptDate.Value.Date,
                                                                    err)
            End If

            If Not ok Then
                MsgBox(err, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            SetStatusText()
            SyncDocumentHeaders()
            RefreshSupplierHistory()
            MsgBox("Purchase replacement draft saved.", MsgBoxStyle.Information, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.DialogResult = DialogResult.OK
            ApplyReadOnlyState()
        Catch ex As Exception
            MsgBox("Save purchase replacement failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the header and both line sets to post the outgoing items. On success the reference is
    ''' kept and the document is reloaded, so the buttons follow the status read back from the
    ''' repository. Only the outgoing grid's pending edit is ended first.
    ''' </summary>
    Private Sub PostOutgoing()
        Try
            Me.Validate()
            EndTransactionEdit(usrReturn)
            SyncDocumentHeaders()

            Dim docRef = txtDocRef.Text.Trim
            Dim err As String = ""
            Dim ok = PurchaseReplacementRepository.PostOutgoing(docRef,
                                                                dtDocDate.Value.Date,
                                                                dtExpectedReturn.Value.Date,
                                                                btnSupplier.CodeText.Trim,
                                                                btnSupplier.NameText.Trim,
                                                                txtMobile.Text.Trim,
                                                                CurrentLocationCode(),
                                                                cmbLocation.Text,
                                                                txtOtherRef.Text.Trim,
                                                                txtRemarks.Text.Trim,
                                                                txtCloseReason.Text.Trim,
                                                                TransactionsToLineTable(_returnDocument, "return_lines", "OUT"),
                                                                TransactionsToLineTable(_receiveDocument, "receive_lines", "IN"),
                                                                txtReceiptRef.Text.Trim,
                                                                dtReceiptDate.Value.Date,
                                                                docRef,
                                                                err)
            If Not ok Then
                MsgBox(err, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            txtDocRef.Text = docRef
            ' Preset status; LoadDocument replaces it with the stored one and falls back to "O" if
            ' the header is not found.
            _loadedStatus = "S"
            LoadDocument(docRef)
            MsgBox("Outgoing items posted. Stock quantities were reduced.", MsgBoxStyle.Information, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.DialogResult = DialogResult.OK
            ApplyReadOnlyState()
        Catch ex As Exception
            MsgBox("Post outgoing failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Posts the current receive lines as one receipt batch under the receipt reference and date,
    ''' then reloads the document. "R" is preset in the same way as in PostOutgoing.
    ''' </summary>
    Private Sub PostReceipt()
        Try
            Me.Validate()
            EndTransactionEdit(usrReceive)
            SyncDocumentHeaders()

            Dim err As String = ""
            Dim ok = PurchaseReplacementRepository.PostReceipt(txtDocRef.Text.Trim,
                                                               dtDocDate.Value.Date,
                                                               dtExpectedReturn.Value.Date,
                                                               btnSupplier.CodeText.Trim,
                                                               btnSupplier.NameText.Trim,
                                                               txtMobile.Text.Trim,
                                                               CurrentLocationCode(),
                                                               cmbLocation.Text,
                                                               txtOtherRef.Text.Trim,
                                                               txtRemarks.Text.Trim,
                                                               txtCloseReason.Text.Trim,
                                                               TransactionsToLineTable(_receiveDocument, "receive_lines", "IN"),
                                                               txtReceiptRef.Text.Trim,
                                                               dtReceiptDate.Value.Date,
                                                               err)
            If Not ok Then
                MsgBox(err, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            _loadedStatus = "R"
            LoadDocument(txtDocRef.Text.Trim)
            MsgBox("Receipt batch posted. Received stock quantities were increased.", MsgBoxStyle.Information, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.DialogResult = DialogResult.OK
            ApplyReadOnlyState()
        Catch ex As Exception
            MsgBox("Post receipt failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sends only the reference, the close reason and the user id, so unsaved grid edits are not
    ''' part of completion; the document is reloaded afterwards.
    ''' </summary>
    Private Sub CompleteDocument()
        Try
            Dim err As String = ""
            Dim ok = PurchaseReplacementRepository.CompleteReplacement(txtDocRef.Text.Trim,
                                                                       txtCloseReason.Text.Trim,
                                                                       Code.usr_id,
                                                                       err)
            If Not ok Then
                MsgBox(err, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            _loadedStatus = "C"
            LoadDocument(txtDocRef.Text.Trim)
            MsgBox("Replacement document completed.", MsgBoxStyle.Information, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.DialogResult = DialogResult.OK
            ApplyReadOnlyState()
        Catch ex As Exception
            MsgBox("Complete replacement failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Used for both draft and posted documents; the button handler has already checked the reason
    ''' and asked for confirmation. The document is reloaded afterwards with "D" preset.
    ''' </summary>
    Private Sub ReverseDraft()
        Try
            Dim err As String = ""
            Dim ok = PurchaseReplacementRepository.ReverseReplacement(txtDocRef.Text.Trim,
                                                                      txtCloseReason.Text.Trim,
                                                                      err)
            If Not ok Then
                MsgBox(err, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            _loadedStatus = "D"
            LoadDocument(txtDocRef.Text.Trim)
            MsgBox("Replacement document reversed.", MsgBoxStyle.Information, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Me.DialogResult = DialogResult.OK
            ApplyReadOnlyState()
        Catch ex As Exception
            MsgBox("Reverse replacement failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a standalone HTML page. Page direction follows the language, every value passes
    ''' through H so markup in user text is encoded, dates are written as yyyy-MM-dd, and each model
    ''' gets its own items table.
    ''' </summary>
    Private Function BuildPrintHtml() As String
        Dim direction = If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, "rtl", "ltr")
        Dim sb As New StringBuilder()

        sb.AppendLine("<!DOCTYPE html><html><head><meta charset='utf-8' />")
        sb.AppendLine("<title>" & H(UiText("Purchase Replacement", "استبدال مشتريات")) & "</title>")
        sb.AppendLine("<style>")
        sb.AppendLine("body{font-family:Tahoma,Arial,sans-serif;color:#0f172a;margin:24px;background:#fff;direction:" & direction & ";}")
        sb.AppendLine(".header{border-bottom:2px solid #0f766e;padding-bottom:12px;margin-bottom:16px;}.title{font-size:24px;font-weight:700;color:#134e4a}.status{display:inline-block;padding:4px 10px;border-radius:12px;background:#e0f2fe;color:#075985;font-weight:700}")
        sb.AppendLine(".grid{display:grid;grid-template-columns:repeat(4,1fr);gap:8px 16px;margin:12px 0 18px}.label{font-size:11px;color:#64748b;text-transform:uppercase}.value{font-size:13px;font-weight:600;color:#111827}")
        sb.AppendLine("h2{font-size:16px;margin:18px 0 8px;color:#0f766e}table{width:100%;border-collapse:collapse;margin-bottom:14px}th,td{border:1px solid #cbd5e1;padding:7px 8px;font-size:12px}th{background:#f1f5f9;color:#334155;text-align:left}.num{text-align:right}.empty{color:#64748b;border:1px dashed #cbd5e1;padding:12px;margin-bottom:14px}")
        sb.AppendLine("</style></head><body>")

        sb.AppendLine("<div class='header'><div class='title'>" & H(UiText("Purchase Replacement", "استبدال مشتريات")) & "</div><div class='status'>" & H(lblStatus.Text) & "</div></div>")
        sb.AppendLine("<div class='grid'>")
        AppendInfo(sb, UiText("Doc Ref", "رقم المستند"), txtDocRef.Text)
        AppendInfo(sb, UiText("Doc Date", "تاريخ المستند"), dtDocDate.Value.ToString("yyyy-MM-dd"))
        AppendInfo(sb, UiText("Expected Return", "تاريخ العودة المتوقع"), dtExpectedReturn.Value.ToString("yyyy-MM-dd"))
        AppendInfo(sb, UiText("Location", "المخزن"), cmbLocation.Text)
        AppendInfo(sb, UiText("Supplier Code", "كود المورد"), btnSupplier.CodeText)
        AppendInfo(sb, UiText("Supplier", "المورد"), btnSupplier.NameText)
        AppendInfo(sb, UiText("Mobile", "الجوال"), txtMobile.Text)
        AppendInfo(sb, UiText("Other Ref", "مرجع آخر"), txtOtherRef.Text)
        AppendInfo(sb, UiText("Receipt Ref", "مرجع الاستلام"), txtReceiptRef.Text)
        AppendInfo(sb, UiText("Receipt Date", "تاريخ الاستلام"), dtReceiptDate.Value.ToString("yyyy-MM-dd"))
        AppendInfo(sb, UiText("Remarks", "ملاحظات"), txtRemarks.Text)
        AppendInfo(sb, UiText("Close/Reversal Reason", "سبب الإغلاق أو العكس"), txtCloseReason.Text)
        sb.AppendLine("</div>")

        AppendItemsTable(sb, UiText("Items Sent To Supplier", "الأصناف المسلمة للمورد"), _returnDocument)
        AppendItemsTable(sb, UiText("Replacement Receipts", "الأصناف المستلمة كبديل"), _receiveDocument)
        sb.AppendLine("</body></html>")
        Return sb.ToString
    End Function

    Private Shared Sub AppendInfo(sb As StringBuilder, labelText As String, valueText As String)
        sb.AppendLine("<div><div class='label'>" & H(labelText) & "</div><div class='value'>" & H(valueText) & "</div></div>")
    End Sub

    ''' <summary>
    ''' A missing or empty item list prints "No items."; otherwise only real items are numbered and
    ''' listed. Quantity is shown in stock units, e.g. qty 2, factor 12, unit cost 1.5 print 24.000,
    ''' 1.500 and 36.000.
    ''' </summary>
    Private Shared Sub AppendItemsTable(sb As StringBuilder, title As String, doc As DocumentMasterModel)
        sb.AppendLine("<h2>" & H(title) & "</h2>")
        If doc Is Nothing OrElse doc.items Is Nothing OrElse doc.items.Count = 0 Then
            sb.AppendLine("<div class='empty'>No items.</div>")
            Return
        End If

        sb.AppendLine("<table><thead><tr><th>#</th><th>Item Code</th><th>Item</th><th>Unit</th><th>Batch</th><th class='num'>Qty</th><th class='num'>Unit Cost</th><th class='num'>Value</th></tr></thead><tbody>")
        Dim no = 0
        For Each item As BillTransaction In doc.items
            If Not IsRealItem(item) Then Continue For
            no += 1
            Dim lineStockQty = item.Qty * If(item.Factor <= 0D, 1D, item.Factor)
            Dim unitCost = If(item.UnitPrice > 0D, item.UnitPrice, item.Cost)
            sb.AppendLine("<tr><td>" & no.ToString("0") & "</td><td>" & H(item.ItemCode) & "</td><td>" &
                          H(If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, Nz(item.ItemArName, item.ItemEnName), Nz(item.ItemEnName, item.ItemArName))) &
                          "</td><td>" & H(item.Unit) & "</td><td>" & H(item.BatchRef) & "</td><td class='num'>" &
                          lineStockQty.ToString("N3") & "</td><td class='num'>" & unitCost.ToString("N3") & "</td><td class='num'>" &
                          (lineStockQty * unitCost).ToString("N3") & "</td></tr>")
        Next
        sb.AppendLine("</tbody></table>")
    End Sub

    ''' <summary>
    ''' Blank or null values become "" before HTML encoding.
    ''' </summary>
    Private Shared Function H(value As Object) As String
        Return WebUtility.HtmlEncode(Nz(value, ""))
    End Function

    ''' <summary>
    ''' Returns the Arabic text when Arabic is selected and the English text for any other language.
    ''' </summary>
    Private Shared Function UiText(enText As String, arText As String) As String
        Return If(Code.Selected_language = LanriDex.LanriDex.Language.Arabic, arText, enText)
    End Function

    ''' <summary>
    ''' Generates a reference only when the box is blank: the document reference, or "RPL" when
    ''' there is none, then "-RCV-" and the local time as yyyyMMddHHmmss, so each batch started in a
    ''' different second gets a different reference.
    ''' </summary>
    Private Sub EnsureReceiptReference()
        If txtReceiptRef.Text.Trim = "" Then
            Dim prefix = txtDocRef.Text.Trim
            If prefix = "" Then prefix = "RPL"
            txtReceiptRef.Text = prefix & "-RCV-" & DateTime.Now.ToString("yyyyMMddHHmmss")
        End If
    End Sub

    ''' <summary>
    ''' Commits a cell still in edit mode, then the binding source if there is one, so typed values
    ''' reach the model before it is read.
    ''' </summary>
    Private Shared Sub EndTransactionEdit(documentControl As UsrDocumentTransactions)
        If documentControl Is Nothing OrElse documentControl.DataGridView1 Is Nothing Then Return
        If documentControl.DataGridView1.IsCurrentCellInEditMode Then documentControl.DataGridView1.EndEdit()
        Dim bs = TryCast(documentControl.DataGridView1.DataSource, BindingSource)
        If bs IsNot Nothing Then bs.EndEdit()
    End Sub

    ''' <summary>
    ''' Each of these item handlers serves both grids and recomputes both totals.
    ''' </summary>
    Private Sub usrReturn_ItemAdded(item As BillTransaction) Handles usrReturn.ItemAdded, usrReceive.ItemAdded
        UpdateTotals()
    End Sub

    Private Sub usrReturn_ItemRemoved(item As BillTransaction) Handles usrReturn.ItemRemoved, usrReceive.ItemRemoved
        UpdateTotals()
    End Sub

    Private Sub usrReturn_ItemTaxHeaderChanged(item As BillTransaction) Handles usrReturn.ItemTaxHeaderChanged, usrReceive.ItemTaxHeaderChanged
        UpdateTotals()
    End Sub

    Private Sub usrReturn_ItemValueChanged(item As BillTransaction) Handles usrReturn.ItemValueChanged, usrReceive.ItemValueChanged
        UpdateTotals()
    End Sub

    Private Sub chkIncludeClosedHistory_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeClosedHistory.CheckedChanged
        RefreshSupplierHistory()
    End Sub

    ''' <summary>
    ''' With no supplier the grid is cleared and asks for a choice. Otherwise the supplier's history
    ''' is loaded, including closed documents when the box is ticked, and the summary shows "Open:
    ''' n" or "All: n". Errors appear only in the summary text.
    ''' </summary>
    Private Sub RefreshSupplierHistory()
        If grdSupplierHistory Is Nothing Then Return
        Try
            Dim suppCode = btnSupplier.CodeText.Trim
            If suppCode = "" Then
                grdSupplierHistory.DataSource = Nothing
                historyGridCard.SummaryText = "Choose supplier"
                Return
            End If
            Dim dt = PurchaseReplacementRepository.LoadSupplierPendingHistory(suppCode, "", chkIncludeClosedHistory.Checked)
            grdSupplierHistory.DataSource = dt
            historyGridCard.SummaryText = (If(chkIncludeClosedHistory.Checked, "All: ", "Open: ")) & dt.Rows.Count.ToString("0")
            StyleHistoryGrid()
        Catch ex As Exception
            historyGridCard.SummaryText = "History error"
        End Try
    End Sub

    ''' <summary>
    ''' Runs after each rebind so the columns of the new table get styled. Decimal columns and
    ''' columns whose names contain "Qty" or "Value" are right-aligned with three decimals.
    ''' </summary>
    Private Sub StyleHistoryGrid()
        If grdSupplierHistory Is Nothing Then Return
        grdSupplierHistory.BackgroundColor = Color.White
        grdSupplierHistory.BorderStyle = BorderStyle.None
        grdSupplierHistory.EnableHeadersVisualStyles = False
        grdSupplierHistory.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        grdSupplierHistory.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(30, 41, 59)
        grdSupplierHistory.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        grdSupplierHistory.DefaultCellStyle.BackColor = Color.White
        grdSupplierHistory.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        grdSupplierHistory.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grdSupplierHistory.DefaultCellStyle.SelectionForeColor = Color.FromArgb(30, 64, 175)
        grdSupplierHistory.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        grdSupplierHistory.GridColor = Color.FromArgb(226, 232, 240)
        grdSupplierHistory.RowHeadersVisible = False
        grdSupplierHistory.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grdSupplierHistory.ReadOnly = True
        grdSupplierHistory.AllowUserToAddRows = False
        grdSupplierHistory.AllowUserToDeleteRows = False
        grdSupplierHistory.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        For Each column As DataGridViewColumn In grdSupplierHistory.Columns
            column.MinimumWidth = 70
            If column.ValueType Is GetType(Decimal) OrElse column.Name.IndexOf("Qty", StringComparison.OrdinalIgnoreCase) >= 0 OrElse column.Name.IndexOf("Value", StringComparison.OrdinalIgnoreCase) >= 0 Then
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                column.DefaultCellStyle.Format = "N3"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows total stock-unit quantity per grid; "0.###" drops trailing zeros, so 24 prints "24"
    ''' and 2.5 prints "2.5".
    ''' </summary>
    Private Sub UpdateTotals()
        returnGridCard.SummaryText = "Qty: " & SumQty(_returnDocument).ToString("0.###")
        receiveGridCard.SummaryText = "Qty: " & SumQty(_receiveDocument).ToString("0.###")
    End Sub

    Private Shared Sub StyleTransactionGrid(documentControl As UsrDocumentTransactions)
        If documentControl Is Nothing OrElse documentControl.DataGridView1 Is Nothing Then Return
        Dim grid = documentControl.DataGridView1
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        grid.EnableHeadersVisualStyles = False
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        grid.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(30, 41, 59)
        grid.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
        grid.DefaultCellStyle.BackColor = Color.White
        grid.DefaultCellStyle.ForeColor = Color.FromArgb(15, 23, 42)
        grid.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(30, 64, 175)
        grid.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        grid.GridColor = Color.FromArgb(226, 232, 240)
        grid.RowHeadersVisible = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
    End Sub

    ''' <summary>
    ''' Adds quantity times factor over real items, with a factor of 0 or below counted as 1; a
    ''' missing model gives 0.
    ''' </summary>
    Private Shared Function SumQty(doc As DocumentMasterModel) As Decimal
        If doc Is Nothing OrElse doc.items Is Nothing Then Return 0D
        Dim total As Decimal = 0D
        For Each item As BillTransaction In doc.items
            If Not IsRealItem(item) Then Continue For
            total += item.Qty * If(item.Factor <= 0D, 1D, item.Factor)
        Next
        Return total
    End Function

    ''' <summary>
    ''' The label text comes from the repository. Colours are picked by code after trimming and
    ''' upper-casing; "C" and "P" share one scheme, and blank or unknown codes use the default
    ''' scheme.
    ''' </summary>
    Private Sub SetStatusText()
        lblStatus.Text = PurchaseReplacementRepository.StatusText(_loadedStatus)
        Select Case Nz(_loadedStatus, "O").Trim.ToUpperInvariant
            Case "C", "P"
                lblStatus.BackColor = Color.FromArgb(220, 252, 231)
                lblStatus.ForeColor = Color.FromArgb(22, 101, 52)
            Case "S"
                lblStatus.BackColor = Color.FromArgb(254, 243, 199)
                lblStatus.ForeColor = Color.FromArgb(146, 64, 14)
            Case "R"
                lblStatus.BackColor = Color.FromArgb(224, 242, 254)
                lblStatus.ForeColor = Color.FromArgb(7, 89, 133)
            Case "D"
                lblStatus.BackColor = Color.FromArgb(254, 226, 226)
                lblStatus.ForeColor = Color.FromArgb(153, 27, 27)
            Case Else
                lblStatus.BackColor = Color.FromArgb(219, 234, 254)
                lblStatus.ForeColor = Color.FromArgb(30, 64, 175)
        End Select
    End Sub

    Private Shared Function HasColumn(row As DataRow, columnName As String) As Boolean
        Return row IsNot Nothing AndAlso row.Table IsNot Nothing AndAlso row.Table.Columns.Contains(columnName)
    End Function

    ''' <summary>
    ''' Null, DBNull and whitespace-only text all give the fallback.
    ''' </summary>
    Private Shared Function Nz(value As Object, Optional fallback As String = "") As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return fallback
        Dim text = value.ToString
        Return If(String.IsNullOrWhiteSpace(text), fallback, text)
    End Function

    ''' <summary>
    ''' Parses the value's text with the current culture; unparseable text gives the fallback.
    ''' </summary>
    Private Shared Function NzDec(value As Object, fallback As Decimal) As Decimal
        If value Is Nothing OrElse value Is DBNull.Value Then Return fallback
        Dim parsed As Decimal
        Return If(Decimal.TryParse(value.ToString, parsed), parsed, fallback)
    End Function

    Private Shared Function NzInt(value As Object, fallback As Integer) As Integer
        If value Is Nothing OrElse value Is DBNull.Value Then Return fallback
        Dim parsed As Integer
        Return If(Integer.TryParse(value.ToString, parsed), parsed, fallback)
    End Function

    ''' <summary>
    ''' Accepts "True"/"False" text or an integer, where any non-zero value is True; anything else
    ''' is False.
    ''' </summary>
    Private Shared Function NzBool(value As Object) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return False
        Dim parsed As Boolean
        If Boolean.TryParse(value.ToString, parsed) Then Return parsed
        Dim numeric As Integer
        If Integer.TryParse(value.ToString, numeric) Then Return numeric <> 0
        Return False
    End Function

    ''' <summary>
    ''' Dates that fail to parse, or fall in or before 1900, give no date.
    ''' </summary>
    Private Shared Function NzDate(value As Object) As Date?
        If value Is Nothing OrElse value Is DBNull.Value Then Return Nothing
        Dim parsed As Date
        If Date.TryParse(value.ToString, parsed) AndAlso parsed.Year > 1900 Then Return parsed
        Return Nothing
    End Function

End Class
