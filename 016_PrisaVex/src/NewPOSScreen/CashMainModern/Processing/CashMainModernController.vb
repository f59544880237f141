' Drives the modern cash-register screen. It turns view events, keyboard shortcuts, function
' buttons, catalog tiles, category picks, grid taps and barcode scans into calls on injected POS
' services and dialogs. Almost every user action goes through ExecuteCommand and ends the same
' way: update transactionService.State, rebuild the cart grid, refresh the totals, set a status
' message and return focus to the barcode box. The constructor subscribes to three view events.
' ViewReady then loads the session, initializes the transaction, binds the layout regions, fills
' the catalog and starts the Zatca status panel. ViewClosing calls Dispose, which unhooks those
' handlers.
Imports PrisaVex.NewPOSScreen.CashMainModern

Namespace NewPOSScreen.CashMainModern.Processing
    ''' <summary>
    ''' Implements IDisposable so the handlers attached to the view and its layout regions can be
    ''' detached and the Zatca presenter disposed when the view closes.
    ''' </summary>
    Public Class CashMainModernController
        Implements IDisposable
        ''' <summary>
        ''' The only route to the UI. When a dialog needs an owner window, the view is cast with
        ''' TryCast to IWin32Window, or to Form for the close function. If the view is not a window,
        ''' dialogs get Nothing as their owner.
        ''' </summary>
        Private ReadOnly view As ICashMainModernView
        Private ReadOnly initializer As CashMainModernInitializer
        Private ReadOnly dialogService As IPosDialogService
        Private ReadOnly catalogService As IModernPosCatalogService
        Private ReadOnly sessionService As IModernPosSessionService
        Private ReadOnly transactionService As IModernPosTransactionService
        Private ReadOnly paymentService As IModernPosPaymentService
        Private ReadOnly customerService As IModernPosCustomerService
        Private ReadOnly receiptService As IModernPosReceiptService
        Private ReadOnly postSubmitService As IModernPosPostSubmitService
        Private ReadOnly holdService As IModernPosHoldService
        Private ReadOnly heldBillService As IModernPosHeldBillService
        Private ReadOnly returnService As IModernPosReturnService
        Private ReadOnly returnPostingService As IModernPosReturnPostingService
        Private ReadOnly postingService As IModernPosPostingService
        Private ReadOnly postingSimulationService As IModernPosPostingSimulationService
        Private ReadOnly postingComparisonService As IModernPosPostingComparisonService
        Private ReadOnly functionService As IModernPosFunctionService
        Private ReadOnly scannerService As IModernPosScannerService
        Private ReadOnly specialItemWorkflowService As IModernPosSpecialItemWorkflowService
        ''' <summary>
        ''' Runs the generic prompts for quantity, prices, notes, customer, order mode, hold notes,
        ''' reprint and return-bill number, and returns a PosDialogResult. It is built on the same
        ''' dialog service the controller uses.
        ''' </summary>
        Private ReadOnly router As CashMainModernCommandRouter
        ''' <summary>
        ''' Used only to tell the user that a configured function has no modern command mapped to
        ''' it.
        ''' </summary>
        Private ReadOnly externalAdapter As New ExternalPosModuleAdapter()
        ''' <summary>
        ''' Created only in StartZatca, and only when the layout has a Zatca host panel. Otherwise
        ''' this field and the presenter stay Nothing.
        ''' </summary>
        Private zatcaControl As Zatca.ModernZatcaStatusControl
        Private zatcaPresenter As Zatca.ModernZatcaStatusPresenter
        ''' <summary>
        ''' Replaced on every LoadFunctionButtons call and never left as Nothing afterwards.
        ''' ViewShortcutRequested searches this same list, so configured shortcuts always match the
        ''' buttons currently shown.
        ''' </summary>
        Private configuredFunctions As New List(Of Models.ModernPosFunctionModel)()
        ''' <summary>
        ''' An empty string means "all items". The value survives catalog reloads, so
        ''' LoadCatalogContent restores the last chosen category.
        ''' </summary>
        Private selectedCategoryCode As String = ""
        ''' <summary>
        ''' Set by Dispose(Boolean) so that a second Dispose call does nothing.
        ''' </summary>
        Private disposed As Boolean

        ''' <summary>
        ''' Convenience overload: every service is created from its default implementation by the
        ''' main constructor.
        ''' </summary>
        Public Sub New(view As ICashMainModernView)
            Me.New(view, New CashMainModernInitializer(), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Lets a caller supply the initializer and dialog service; the rest of the services are
        ''' defaulted.
        ''' </summary>
        Public Sub New(view As ICashMainModernView, initializer As CashMainModernInitializer, dialogService As IPosDialogService)
            Me.New(view, initializer, dialogService, Nothing, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Adds an injectable catalog service. The default dialog service built later reuses this
        ''' catalog service.
        ''' </summary>
        Public Sub New(view As ICashMainModernView, initializer As CashMainModernInitializer, dialogService As IPosDialogService, catalogService As IModernPosCatalogService)
            Me.New(view, initializer, dialogService, catalogService, Nothing, Nothing, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' Main constructor. The view is required. Any service argument left as Nothing is replaced
        ''' with its default implementation. The scanner, the special-item workflow and the router
        ''' cannot be injected and are built here from the resolved services. Handlers for the
        ''' layout regions are attached later, in ViewReady.
        ''' </summary>
        Public Sub New(view As ICashMainModernView, initializer As CashMainModernInitializer, dialogService As IPosDialogService, catalogService As IModernPosCatalogService, sessionService As IModernPosSessionService, transactionService As IModernPosTransactionService, paymentService As IModernPosPaymentService, customerService As IModernPosCustomerService, Optional postingService As IModernPosPostingService = Nothing, Optional postingSimulationService As IModernPosPostingSimulationService = Nothing, Optional postingComparisonService As IModernPosPostingComparisonService = Nothing, Optional receiptService As IModernPosReceiptService = Nothing, Optional postSubmitService As IModernPosPostSubmitService = Nothing, Optional holdService As IModernPosHoldService = Nothing, Optional heldBillService As IModernPosHeldBillService = Nothing, Optional returnService As IModernPosReturnService = Nothing, Optional returnPostingService As IModernPosReturnPostingService = Nothing, Optional functionService As IModernPosFunctionService = Nothing)
            If view Is Nothing Then Throw New ArgumentNullException(NameOf(view))
            Me.view = view
            Me.initializer = If(initializer, New CashMainModernInitializer())
            ' The catalog service must be resolved before the dialog service, because the default
            ' dialog service takes the resolved catalog service in its constructor.
            Me.catalogService = If(catalogService, New ModernPosCatalogService())
            Me.dialogService = If(dialogService, New ModernPosDialogService(Me.catalogService))
            Me.sessionService = If(sessionService, New ModernPosSessionService())
            Me.transactionService = If(transactionService, New ModernPosTransactionService())
            Me.paymentService = If(paymentService, New ModernPosPaymentService())
            Me.customerService = If(customerService, New ModernPosCustomerService())
            Me.receiptService = If(receiptService, New ModernPosReceiptService())
            Me.postSubmitService = If(postSubmitService, New ModernPosPostSubmitService())
            ' The default hold service writes through the selected connection behind the same gate as
            ' posting.
            Me.holdService = If(holdService, New ModernPosHoldService(Nothing,
                Function() mycon.selectedConnectionDetails,
                Function() ModernPosPostingGate.IsLivePostingEnabledForUat()))
            Me.heldBillService = If(heldBillService, New ModernPosHeldBillService())
            Me.returnService = If(returnService, New ModernPosReturnService())
            Me.returnPostingService = If(returnPostingService, New ModernPosReturnPostingService())
            ' The connection details and the posting gate are passed as functions, not values, so
            ' neither is read while the controller is being constructed.
            Me.postingService = If(postingService, New ModernPosPostingAdapter(
                Function() mycon.selectedConnectionDetails,
                Function() ModernPosPostingGate.IsLivePostingEnabledForUat()))
            Me.postingSimulationService = If(postingSimulationService, New ModernPosPostingSimulationService())
            Me.postingComparisonService = If(postingComparisonService, New ModernPosPostingComparisonService())
            Me.functionService = If(functionService, New ModernPosFunctionService())
            ' Built on the resolved catalog service, so scans search the same catalog that the
            ' tiles and item search use.
            Me.scannerService = New ModernPosScannerService(Me.catalogService)
            Me.specialItemWorkflowService = New ModernPosSpecialItemWorkflowService()
            Me.router = New CashMainModernCommandRouter(Me.dialogService)

            ' Dispose removes these three handlers using the same method references.
            AddHandler view.ViewReady, AddressOf ViewReady
            AddHandler view.ViewClosing, AddressOf ViewClosing
            AddHandler view.ShortcutRequested, AddressOf ViewShortcutRequested
        End Sub

        ''' <summary>
        ''' Startup order matters. The session is loaded first and handed to
        ''' transactionService.Initialize, so State exists before anything reads State.Session.
        ''' Regions are bound before the catalog is filled. The initialization message is set after
        ''' LoadCatalogContent, so a non-blank message replaces the startup status that
        ''' LoadCatalogContent writes.
        ''' </summary>
        Private Sub ViewReady(sender As Object, e As EventArgs)
            Dim session As Models.ModernPosSessionContext = sessionService.LoadSession()
            Dim initialization As Models.ModernPosOperationResult = transactionService.Initialize(session)
            Dim state As Models.CashMainModernViewState = initializer.CreateInitialState(session)
            view.ApplyViewState(state)
            BindLayoutEvents()
            LoadCatalogContent()
            If initialization IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(initialization.Message) Then
                view.SetStatus(initialization.Message)
            End If
            StartZatca()
        End Sub

        ''' <summary>
        ''' Closing the view is the trigger that releases this controller.
        ''' </summary>
        Private Sub ViewClosing(sender As Object, e As EventArgs)
            Dispose()
        End Sub

        ''' <summary>
        ''' Attaches handlers to whichever layout regions exist; missing regions are skipped. The
        ''' four header buttons get lambdas that call ExecuteCommand directly. DiscountButton runs
        ''' the BillNotes command, and OrderModeButton runs OrderMode.
        ''' </summary>
        Private Sub BindLayoutEvents()
            Dim regions As Layouts.CashMainLayoutRegions = view.LayoutRegions
            If regions Is Nothing Then Return

            If regions.BarcodeTextBox IsNot Nothing Then
                AddHandler regions.BarcodeTextBox.KeyDown, AddressOf BarcodeKeyDown
            End If
            If regions.ProductCatalogControl IsNot Nothing Then
                AddHandler regions.ProductCatalogControl.CommandRequested, AddressOf ProductCatalogCommandRequested
                AddHandler regions.ProductCatalogControl.ProductTileRequested, AddressOf ProductCatalogTileRequested
            End If
            If regions.CategoryListPanel IsNot Nothing Then
                AddHandler regions.CategoryListPanel.CategoryRequested, AddressOf CategoryListRequested
            End If
            If regions.TransactionGrid IsNot Nothing Then
                AddHandler regions.TransactionGrid.CellMouseClick, AddressOf TransactionGridCellMouseClick
            End If
            If regions.PayButton IsNot Nothing Then
                AddHandler regions.PayButton.Click, Sub() ExecuteCommand(Models.PosCommandKind.PayBill)
            End If
            If regions.DiscountButton IsNot Nothing Then
                AddHandler regions.DiscountButton.Click, Sub() ExecuteCommand(Models.PosCommandKind.BillNotes)
            End If
            If regions.CustomerInfoButton IsNot Nothing Then
                AddHandler regions.CustomerInfoButton.Click, Sub() ExecuteCommand(Models.PosCommandKind.Customer)
            End If
            If regions.OrderModeButton IsNot Nothing Then
                AddHandler regions.OrderModeButton.Click, Sub() ExecuteCommand(Models.PosCommandKind.OrderMode)
            End If
        End Sub

        ''' <summary>
        ''' Clears the tiles and the function panel first, then rebuilds categories, product tiles
        ''' and function buttons for the remembered category. It refreshes the cart and totals and
        ''' finishes with the startup status. With no regions it does nothing.
        ''' </summary>
        Private Sub LoadCatalogContent()
            Dim regions As Layouts.CashMainLayoutRegions = view.LayoutRegions
            If regions Is Nothing Then Return

            If regions.ProductCatalogControl IsNot Nothing Then
                regions.ProductCatalogControl.LoadTiles(New List(Of Models.ModernPosCatalogTileModel)())
            End If
            If regions.FunctionListPanel IsNot Nothing Then
                regions.FunctionListPanel.Controls.Clear()
            End If
            Dim categories As List(Of Models.ModernPosCategoryModel) = catalogService.LoadCategories()
            ' If the catalog has no categories, one synthetic "All Items" entry is added. It is
            ' marked IsAllItems, so selecting it stores an empty category code.
            If categories.Count = 0 Then categories.Add(New Models.ModernPosCategoryModel() With {.Name = "All Items", .IsAllItems = True})
            If regions.CategoryListPanel IsNot Nothing Then
                regions.CategoryListPanel.LoadCategories(categories, selectedCategoryCode)
            End If
            ReloadProductTiles(selectedCategoryCode)
            LoadFunctionButtons()
            RefreshCartGrid()
            RefreshTotals()
            view.SetStatus(ResolveStartupStatus())
        End Sub

        ''' <summary>
        ''' Builds the fallback buttons used when no functions are configured. VoidLine gets the
        ''' danger style and a width of 124; every other command gets 104. The Tag holds the
        ''' PosCommandKind, which CommandButtonClick dispatches on. The caller must have checked
        ''' that FunctionListPanel exists.
        ''' </summary>
        Private Sub AddFunctionButton(text As String, command As Models.PosCommandKind)
            Dim button As Button = CreateTileButton(text, command = Models.PosCommandKind.VoidLine)
            button.Width = If(command = Models.PosCommandKind.VoidLine, 124, 104)
            button.Height = 56
            ' The minimum width equals the chosen width, so the panel layout cannot squeeze the
            ' button narrower.
            button.MinimumSize = New Drawing.Size(button.Width, 56)
            button.Tag = command
            AddHandler button.Click, AddressOf CommandButtonClick
            view.LayoutRegions.FunctionListPanel.Controls.Add(button)
        End Sub

        ''' <summary>
        ''' Rebuilds the function panel with layout suspended, so adding many buttons triggers only
        ''' one layout pass. Functions are loaded for the current session, or for Nothing when there
        ''' is no transaction state. The six default buttons are added only when the configured list
        ''' is empty.
        ''' </summary>
        Private Sub LoadFunctionButtons()
            Dim regions As Layouts.CashMainLayoutRegions = view.LayoutRegions
            If regions Is Nothing OrElse regions.FunctionListPanel Is Nothing Then Return

            regions.FunctionListPanel.SuspendLayout()
            regions.FunctionListPanel.Controls.Clear()
            configuredFunctions = functionService.LoadFunctions(If(transactionService.State Is Nothing, Nothing, transactionService.State.Session))
            ' Normalizes a Nothing result to an empty list. The shortcut lookup and the Count
            ' check below can then rely on a list being present.
            If configuredFunctions Is Nothing Then configuredFunctions = New List(Of Models.ModernPosFunctionModel)()

            For Each item As Models.ModernPosFunctionModel In configuredFunctions
                AddConfiguredFunctionButton(item)
            Next

            If configuredFunctions.Count = 0 Then
                AddFunctionButton("Charge" & Environment.NewLine & "F6", Models.PosCommandKind.PayBill)
                AddFunctionButton("Hold" & Environment.NewLine & "F8", Models.PosCommandKind.HoldBill)
                AddFunctionButton("Return" & Environment.NewLine & "Ctrl+R", Models.PosCommandKind.ReturnBill)
                AddFunctionButton("Reprint" & Environment.NewLine & "F10", Models.PosCommandKind.Reprint)
                AddFunctionButton("Notes" & Environment.NewLine & "F9", Models.PosCommandKind.BillNotes)
                AddFunctionButton("Void" & Environment.NewLine & "Del", Models.PosCommandKind.VoidLine)
            End If
            regions.FunctionListPanel.ResumeLayout()
        End Sub

        ''' <summary>
        ''' The Tag holds the whole function model, so a click reaches ExecuteConfiguredFunction,
        ''' which handles the close id and functions that have no mapping.
        ''' </summary>
        Private Sub AddConfiguredFunctionButton(item As Models.ModernPosFunctionModel)
            If item Is Nothing Then Return
            Dim button As Button = CreateFunctionTileButton(item)
            button.Tag = item
            AddHandler button.Click, AddressOf CommandButtonClick
            view.LayoutRegions.FunctionListPanel.Controls.Add(button)
        End Sub

        ''' <summary>
        ''' Shared builder for every touch button. There are two size profiles: category style is
        ''' 160x52 (minimum 112x52) with left-aligned text, and the default is 150x80 (minimum
        ''' 124x72) with centered text. Danger colors take precedence over accent colors, and accent
        ''' over the neutral scheme. AccessibleName is set to the button text.
        ''' </summary>
        Private Shared Function CreateTileButton(text As String, danger As Boolean, Optional categoryStyle As Boolean = False, Optional accent As Boolean = False) As Button
            Dim button As New Controls.ModernTouchButton()
            button.Text = text
            button.Width = If(categoryStyle, 160, 150)
            button.Height = If(categoryStyle, 52, 80)
            button.MinimumSize = New Drawing.Size(If(categoryStyle, 112, 124), If(categoryStyle, 52, 72))
            button.Margin = If(categoryStyle, New Padding(0, 0, 0, 8), New Padding(0, 0, 8, 8))
            button.Cursor = Cursors.Hand
            button.Font = New Drawing.Font("Segoe UI", If(categoryStyle, 9.2F, 9.4F), Drawing.FontStyle.Bold)
            button.UseVisualStyleBackColor = False
            button.Dock = DockStyle.None
            button.TextAlignment = If(categoryStyle, Drawing.ContentAlignment.MiddleLeft, Drawing.ContentAlignment.MiddleCenter)
            button.Padding = If(categoryStyle, New Padding(18, 0, 18, 0), New Padding(14, 0, 14, 0))
            If danger Then
                button.BackColor = Drawing.Color.FromArgb(220, 38, 38)
                button.ForeColor = Drawing.Color.White
                button.BorderColor = Drawing.Color.FromArgb(220, 38, 38)
            ElseIf accent Then
                button.BackColor = Drawing.Color.FromArgb(235, 243, 255)
                button.ForeColor = Drawing.Color.FromArgb(22, 78, 178)
                button.BorderColor = Drawing.Color.FromArgb(191, 219, 254)
            Else
                button.BackColor = Drawing.Color.FromArgb(248, 250, 252)
                button.ForeColor = Drawing.Color.FromArgb(17, 24, 39)
                button.BorderColor = Drawing.Color.FromArgb(224, 231, 240)
            End If
            button.AccessibleName = text
            Return button
        End Function

        ''' <summary>
        ''' Starts from CreateTileButton and then overrides the size: 124 or 104 wide, 56 high. A
        ''' configured FontSize is applied only between 8 and 14 inclusive, so a value of 16 keeps
        ''' the default font. Danger styling beats the special colors, because both color branches
        ''' require Not danger.
        ''' </summary>
        Private Shared Function CreateFunctionTileButton(item As Models.ModernPosFunctionModel) As Button
            Dim danger As Boolean = IsDangerFunction(item)
            Dim command As Models.PosCommandKind = ResolveCommandForFunction(item)
            Dim button As Button = CreateTileButton(item.ButtonText, danger)
            button.Width = If(danger, 124, 104)
            button.Height = 56
            button.MinimumSize = New Drawing.Size(If(danger, 116, 96), 56)
            button.Margin = New Padding(0, 0, 8, 8)
            button.AccessibleName = item.DisplayName
            ' Produces text such as "POS function 5, shortcut F6". The shortcut part is left out
            ' when ShortcutText is blank.
            button.AccessibleDescription = "POS function " & item.FunctionId.ToString() & If(String.IsNullOrWhiteSpace(item.ShortcutText), "", ", shortcut " & item.ShortcutText)
            If item.FontSize >= 8 AndAlso item.FontSize <= 14 Then
                button.Font = New Drawing.Font("Segoe UI", item.FontSize, Drawing.FontStyle.Bold)
            End If
            ' A function that maps to PayBill gets its own filled style. One that maps to no
            ' command gets muted colors. The casts hold because CreateTileButton always creates a
            ' ModernTouchButton.
            If Not danger AndAlso command = Models.PosCommandKind.PayBill Then
                button.BackColor = Drawing.Color.FromArgb(37, 99, 235)
                button.ForeColor = Drawing.Color.White
                DirectCast(button, Controls.ModernTouchButton).BorderColor = Drawing.Color.FromArgb(37, 99, 235)
            ElseIf Not danger AndAlso command = Models.PosCommandKind.None Then
                button.BackColor = Drawing.Color.FromArgb(248, 250, 252)
                button.ForeColor = Drawing.Color.FromArgb(71, 85, 105)
                DirectCast(button, Controls.ModernTouchButton).BorderColor = Drawing.Color.FromArgb(226, 232, 240)
            End If
            Return button
        End Function

        ''' <summary>
        ''' The single table that turns configured function ids into commands. Ids 10, 47 and 48 all
        ''' start a return. Any unlisted id gives None, which ExecuteConfiguredFunction reports as
        ''' not migrated (id 1 is handled separately, before this is called).
        ''' </summary>
        Private Shared Function ResolveCommandForFunction(item As Models.ModernPosFunctionModel) As Models.PosCommandKind
            If item Is Nothing Then Return Models.PosCommandKind.None
            Select Case item.FunctionId
                Case 3 : Return Models.PosCommandKind.HoldBill
                Case 4 : Return Models.PosCommandKind.UnholdBill
                Case 5 : Return Models.PosCommandKind.PayBill
                Case 10, 47, 48 : Return Models.PosCommandKind.ReturnBill
                Case 13 : Return Models.PosCommandKind.Reprint
                Case 18 : Return Models.PosCommandKind.BillNotes
                Case 26 : Return Models.PosCommandKind.ItemSearch
                Case 35 : Return Models.PosCommandKind.Quantity
                Case 39 : Return Models.PosCommandKind.VoidLine
                Case Else : Return Models.PosCommandKind.None
            End Select
        End Function

        ''' <summary>
        ''' A function is styled as danger when its id is 2 or 39, or when its display name contains
        ''' "void", "delete" or "cancel" in any letter case. For example, "Cancel Bill" matches.
        ''' </summary>
        Private Shared Function IsDangerFunction(item As Models.ModernPosFunctionModel) As Boolean
            If item Is Nothing Then Return False
            If item.FunctionId = 2 OrElse item.FunctionId = 39 Then Return True
            Dim name As String = item.DisplayName
            Return name.IndexOf("void", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   name.IndexOf("delete", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   name.IndexOf("cancel", StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        ''' <summary>
        ''' Configured shortcuts are checked first, so a function whose shortcut text matches the
        ''' key wins over the built-in key for that key. Built-in keys compare the full KeyData, so
        ''' modifiers must match exactly: Shift+F6 does not pay. Keys that match nothing are not
        ''' marked handled and reach the view normally.
        ''' </summary>
        Private Sub ViewShortcutRequested(sender As Object, e As KeyEventArgs)
            If e Is Nothing Then Return
            Dim configuredFunction As Models.ModernPosFunctionModel = functionService.FindByShortcut(configuredFunctions, functionService.BuildShortcutText(e))
            If configuredFunction IsNot Nothing Then
                ExecuteConfiguredFunction(configuredFunction)
                MarkShortcutHandled(e)
                Return
            End If
            Select Case e.KeyData
                ' Escape and F2 only move focus back to the barcode box; they run no command.
                Case Keys.Escape, Keys.F2
                    view.FocusBarcodeInput()
                    view.SetStatus("Scanner input ready.")
                    MarkShortcutHandled(e)
                Case Keys.F3
                    ExecuteCommand(Models.PosCommandKind.ItemSearch)
                    MarkShortcutHandled(e)
                Case Keys.F4
                    ExecuteCommand(Models.PosCommandKind.Customer)
                    MarkShortcutHandled(e)
                Case Keys.F5
                    ExecuteCommand(Models.PosCommandKind.Quantity)
                    MarkShortcutHandled(e)
                Case Keys.F6
                    ExecuteCommand(Models.PosCommandKind.PayBill)
                    MarkShortcutHandled(e)
                Case Keys.F7
                    ExecuteCommand(Models.PosCommandKind.OrderMode)
                    MarkShortcutHandled(e)
                Case Keys.F8
                    ExecuteCommand(Models.PosCommandKind.HoldBill)
                    MarkShortcutHandled(e)
                Case Keys.F9
                    ExecuteCommand(Models.PosCommandKind.BillNotes)
                    MarkShortcutHandled(e)
                Case Keys.F10
                    ExecuteCommand(Models.PosCommandKind.Reprint)
                    MarkShortcutHandled(e)
                Case Keys.F11
                    ExecuteCommand(Models.PosCommandKind.UnholdBill)
                    MarkShortcutHandled(e)
                Case Keys.Delete
                    ExecuteCommand(Models.PosCommandKind.VoidLine)
                    MarkShortcutHandled(e)
                ' KeyData combines the modifier and the key, so only Ctrl+R matches here; a plain
                ' R still reaches the focused control.
                Case Keys.Control Or Keys.R
                    ExecuteCommand(Models.PosCommandKind.ReturnBill)
                    MarkShortcutHandled(e)
            End Select
        End Sub

        ''' <summary>
        ''' Setting both flags stops the key from reaching the focused control, so, for example, an
        ''' F-key press does not also act inside the barcode box.
        ''' </summary>
        Private Shared Sub MarkShortcutHandled(e As KeyEventArgs)
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        ''' <summary>
        ''' Function id 1 closes the hosting form, or reports that it cannot when the view is not a
        ''' Form. Other ids run their mapped command. Ids with no mapping show the not-migrated
        ''' notice (naming the function and its id), set a status and refocus the scanner.
        ''' </summary>
        Private Sub ExecuteConfiguredFunction(item As Models.ModernPosFunctionModel)
            If item Is Nothing Then Return
            If item.FunctionId = 1 Then
                Dim owner As Form = TryCast(view, Form)
                If owner IsNot Nothing Then
                    owner.Close()
                Else
                    view.SetStatus("Close function is unavailable for this view.")
                End If
                Return
            End If

            Dim command As Models.PosCommandKind = ResolveCommandForFunction(item)
            If command <> Models.PosCommandKind.None Then
                ExecuteCommand(command)
                Return
            End If

            externalAdapter.ShowNotMigrated(TryCast(view, IWin32Window), item.DisplayName & " (function #" & item.FunctionId.ToString() & ")")
            view.SetStatus(item.DisplayName & " is not migrated to Modern POS yet.")
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Dispatches on the type of the Tag. A command enum runs the command, a function model
        ''' runs the configured function, and an item model adds one unit. Any other Tag, or no Tag,
        ''' is ignored.
        ''' </summary>
        Private Sub CommandButtonClick(sender As Object, e As EventArgs)
            Dim button As Button = TryCast(sender, Button)
            If button Is Nothing OrElse button.Tag Is Nothing Then Return
            If TypeOf button.Tag Is Models.PosCommandKind Then
                ExecuteCommand(CType(button.Tag, Models.PosCommandKind))
            ElseIf TypeOf button.Tag Is Models.ModernPosFunctionModel Then
                ExecuteConfiguredFunction(DirectCast(button.Tag, Models.ModernPosFunctionModel))
            ElseIf TypeOf button.Tag Is Models.ModernPosItemModel Then
                AddItemToCart(DirectCast(button.Tag, Models.ModernPosItemModel), 1D)
            End If
        End Sub

        Private Sub ProductCatalogCommandRequested(sender As Object, command As Models.PosCommandKind)
            ExecuteCommand(command)
        End Sub

        ''' <summary>
        ''' A tile with one item adds it at quantity 1. A tile with several items opens the variant
        ''' picker, titled with the tile's title. Empty or item-less tiles are ignored.
        ''' </summary>
        Private Sub ProductCatalogTileRequested(sender As Object, tile As Models.ModernPosCatalogTileModel)
            If tile Is Nothing OrElse tile.Items Is Nothing OrElse tile.Items.Count = 0 Then Return
            If tile.Items.Count = 1 Then
                AddItemToCart(tile.Items(0), 1D)
            Else
                SelectVariantAndAdd(tile.Title, tile.Items, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' The "all items" category is stored as an empty code. The panel highlight, the tile
        ''' reload and the status line all follow the new selection.
        ''' </summary>
        Private Sub CategoryListRequested(sender As Object, category As Models.ModernPosCategoryModel)
            If category Is Nothing Then Return
            selectedCategoryCode = If(category.IsAllItems, "", category.Code)
            If view.LayoutRegions IsNot Nothing AndAlso view.LayoutRegions.CategoryListPanel IsNot Nothing Then
                view.LayoutRegions.CategoryListPanel.SelectCategoryCode(selectedCategoryCode)
            End If
            ReloadProductTiles(selectedCategoryCode)
            view.SetStatus("Category: " & category.DisplayName)
        End Sub

        ''' <summary>
        ''' Reacts only to Enter, and suppresses the key press so Enter is not processed further by
        ''' the text box. A blank scan is ignored and the box is left as it is. Any other scan
        ''' clears the box and refocuses it after handling, whatever the outcome.
        ''' </summary>
        Private Sub BarcodeKeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter Then Return
            e.SuppressKeyPress = True
            Dim barcode As String = If(view.LayoutRegions.BarcodeTextBox.Text, "").Trim()
            If String.IsNullOrWhiteSpace(barcode) Then Return
            Dim scanResult As Models.ModernPosScanResult = scannerService.ResolveScan(barcode, transactionService.State.Session, False)
            HandleScanResult(scanResult)
            view.LayoutRegions.BarcodeTextBox.Clear()
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Five outcomes. A missing result or a failure shows a message. Zero candidates reports
        ''' the raw barcode as not found. One candidate is added directly. Several candidates open
        ''' the variant picker, passing the scan result along so the chosen variant keeps the scan's
        ''' quantity and price rules.
        ''' </summary>
        Private Sub HandleScanResult(scanResult As Models.ModernPosScanResult)
            If scanResult Is Nothing Then
                view.SetStatus("Barcode scan failed.")
            ElseIf Not scanResult.Success Then
                view.SetStatus(scanResult.Message)
            ElseIf scanResult.Candidates Is Nothing OrElse scanResult.Candidates.Count = 0 Then
                view.SetStatus("Barcode not found: " & scanResult.RawBarcode)
            ElseIf scanResult.Candidates.Count = 1 Then
                AddScannedItemToCart(scanResult, scanResult.Candidates(0))
            Else
                view.SetStatus(scanResult.Message)
                SelectVariantAndAdd(scanResult.Message, scanResult.Candidates, scanResult)
            End If
        End Sub

        ''' <summary>
        ''' Ignores header clicks (row index -1) and row-header clicks (column -1). The placeholder
        ''' row has no line in its Tag, so clicking it shows a hint. Otherwise the clicked cell
        ''' becomes current and the row is selected. After that, a remove-button hit voids the line,
        ''' a Qty cell edits quantity and a Net cell edits net price.
        ''' </summary>
        Private Sub TransactionGridCellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            Dim grid As DataGridView = view.LayoutRegions.TransactionGrid
            If grid Is Nothing OrElse e.ColumnIndex < 0 Then Return
            Dim row As DataGridViewRow = grid.Rows(e.RowIndex)
            Dim line As Models.ModernPosTransactionLineModel = TryCast(row.Tag, Models.ModernPosTransactionLineModel)
            If line Is Nothing Then
                view.SetStatus("No transaction line yet. Scan barcode or tap a product.")
                view.FocusBarcodeInput()
                Return
            End If

            ' Captured before the row is forced selected. Remove therefore acts only on a row that
            ' was already selected: the first tap selects the row and a second tap on Remove voids
            ' it.
            Dim wasSelected As Boolean = row.Selected
            If grid.CurrentCell Is Nothing OrElse grid.CurrentCell.RowIndex <> e.RowIndex OrElse grid.CurrentCell.ColumnIndex <> e.ColumnIndex Then
                grid.CurrentCell = row.Cells(e.ColumnIndex)
            End If
            row.Selected = True

            Dim modernGrid As Controls.ModernCartGrid = TryCast(grid, Controls.ModernCartGrid)
            If modernGrid IsNot Nothing AndAlso wasSelected AndAlso modernGrid.IsRemoveButtonHit(e) Then
                VoidSelectedLine()
                Return
            End If

            Dim columnName As String = grid.Columns(e.ColumnIndex).Name
            If String.Equals(columnName, "Qty", StringComparison.OrdinalIgnoreCase) Then
                EditSelectedLineQuantity()
            ElseIf String.Equals(columnName, "Net", StringComparison.OrdinalIgnoreCase) Then
                EditSelectedLineNetPrice()
            End If
        End Sub

        ''' <summary>
        ''' Central command dispatcher. Commands with a dedicated workflow return early. Quantity,
        ''' UnitPrice and NetPrice return only when their editor reports True. If no line is
        ''' selected or the editor returns False, execution falls through to the generic router call
        ''' at the end. Commands without a dedicated branch, such as Modifiers, go straight to that
        ''' router call.
        ''' </summary>
        Private Sub ExecuteCommand(command As Models.PosCommandKind)
            If command = Models.PosCommandKind.ItemSearch Then
                ShowItemSearchAndAdd("")
                Return
            End If
            If command = Models.PosCommandKind.VoidLine Then
                VoidSelectedLine()
                Return
            End If
            If command = Models.PosCommandKind.HoldBill Then
                HoldCurrentBill()
                Return
            End If
            If command = Models.PosCommandKind.UnholdBill Then
                OpenHeldBill()
                Return
            End If
            If command = Models.PosCommandKind.ReturnBill Then
                ReturnSourceBill()
                Return
            End If
            If command = Models.PosCommandKind.Reprint Then
                ReprintBill()
                Return
            End If
            If command = Models.PosCommandKind.Quantity AndAlso EditSelectedLineQuantity() Then
                Return
            End If
            If command = Models.PosCommandKind.UnitPrice AndAlso EditSelectedLineUnitPrice() Then
                Return
            End If
            If command = Models.PosCommandKind.NetPrice AndAlso EditSelectedLineNetPrice() Then
                Return
            End If
            If command = Models.PosCommandKind.PayBill Then
                ValidatePayment()
                Return
            End If
            If command = Models.PosCommandKind.Customer Then
                AttachCustomer()
                Return
            End If
            If command = Models.PosCommandKind.OrderMode Then
                ChangeOrderMode()
                Return
            End If
            If command = Models.PosCommandKind.BillNotes Then
                UpdateBillNotes()
                Return
            End If

            ' Generic path. When the prompt is accepted, the status shows the command name and the
            ' entered text, for example "Modifiers: extra cheese".
            Dim result As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), command)
            If result IsNot Nothing AndAlso result.Accepted Then
                view.SetStatus(command.ToString() & ": " & result.TextValue)
            End If
        End Sub

        Private Sub ShowItemSearchAndAdd(query As String)
            ShowItemSearchAndAdd(query, Nothing)
        End Sub

        ''' <summary>
        ''' The picker can return an item directly, or only a barcode, which is then looked up in
        ''' the catalog. With a scan result, the scan-specific add applies, including weighted
        ''' quantity and price handling. Focus always returns to the barcode box.
        ''' </summary>
        Private Sub ShowItemSearchAndAdd(query As String, scanResult As Models.ModernPosScanResult)
            Dim result As Models.PosItemPickerResult = dialogService.RequestItem(TryCast(view, IWin32Window), If(query, ""))
            If result IsNot Nothing AndAlso result.Accepted Then
                Dim item As Models.ModernPosItemModel = result.SelectedItem
                If item Is Nothing AndAlso Not String.IsNullOrWhiteSpace(result.Barcode) Then
                    item = catalogService.FindItemByBarcode(result.Barcode)
                End If
                If item IsNot Nothing Then
                    If scanResult Is Nothing Then
                        AddItemToCart(item, 1D)
                    Else
                        AddScannedItemToCart(scanResult, item)
                    End If
                Else
                    view.SetStatus("Selected item is not available in the modern catalog.")
                End If
            Else
                view.SetStatus("Item selection canceled.")
            End If
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Null entries are removed first. With no variants left it reports that and stops. With
        ''' exactly one, it adds it without a dialog. With several, it asks the user, using "Choose
        ''' size / barcode" as the title when none is given.
        ''' </summary>
        Private Sub SelectVariantAndAdd(title As String, variants As IEnumerable(Of Models.ModernPosItemModel), scanResult As Models.ModernPosScanResult)
            Dim availableVariants As List(Of Models.ModernPosItemModel) = (If(variants, New List(Of Models.ModernPosItemModel)())).Where(Function(item As Models.ModernPosItemModel) item IsNot Nothing).ToList()
            If availableVariants.Count = 0 Then
                view.SetStatus("No item variants are available.")
                view.FocusBarcodeInput()
                Return
            End If
            If availableVariants.Count = 1 Then
                If scanResult Is Nothing Then
                    AddItemToCart(availableVariants(0), 1D)
                Else
                    AddScannedItemToCart(scanResult, availableVariants(0))
                End If
                Return
            End If
            Dim result As Models.PosItemPickerResult = dialogService.RequestVariantSelection(TryCast(view, IWin32Window), If(title, "Choose size / barcode"), availableVariants)
            If result IsNot Nothing AndAlso result.Accepted AndAlso result.SelectedItem IsNot Nothing Then
                If scanResult Is Nothing Then
                    AddItemToCart(result.SelectedItem, 1D)
                Else
                    AddScannedItemToCart(scanResult, result.SelectedItem)
                End If
            Else
                view.SetStatus("Variant selection canceled.")
                view.FocusBarcodeInput()
            End If
        End Sub

        ''' <summary>
        ''' Tile order: four fixed command tiles (Scan Barcode and Search Item both run ItemSearch),
        ''' then a catalog status tile if needed, then one tile per product group, then an "No
        ''' items" empty-state tile when the category has no items.
        ''' </summary>
        Private Sub ReloadProductTiles(categoryCode As String)
            Dim regions As Layouts.CashMainLayoutRegions = view.LayoutRegions
            If regions Is Nothing OrElse regions.ProductCatalogControl Is Nothing Then Return

            Dim tiles As New List(Of Models.ModernPosCatalogTileModel)()
            tiles.Add(CreateCommandTile("Scan Barcode", "F2 focus", Models.PosCommandKind.ItemSearch, True))
            tiles.Add(CreateCommandTile("Search Item", "F3 lookup", Models.PosCommandKind.ItemSearch, False))
            tiles.Add(CreateCommandTile("Customer", "F4 attach", Models.PosCommandKind.Customer, False))
            tiles.Add(CreateCommandTile("Modifiers", "Add-ons", Models.PosCommandKind.Modifiers, False))

            Dim items As List(Of Models.ModernPosItemModel) = catalogService.LoadItems(categoryCode, 240)
            ' LastStatusMessage is read after LoadItems, so the status tile reflects this load.
            AddCatalogStatusTileIfNeeded(tiles, catalogService.LastStatusMessage)
            tiles.AddRange(BuildProductTiles(items))
            If items.Count = 0 Then
                tiles.Add(New Models.ModernPosCatalogTileModel() With {.Kind = Models.ModernPosCatalogTileKind.EmptyState, .Title = "No items", .Subtitle = "Check sync/cache", .Accent = True})
            End If
            regions.ProductCatalogControl.LoadTiles(tiles)
        End Sub

        Private Shared Function CreateCommandTile(title As String, subtitle As String, command As Models.PosCommandKind, accent As Boolean) As Models.ModernPosCatalogTileModel
            Return New Models.ModernPosCatalogTileModel() With {
                .Kind = Models.ModernPosCatalogTileKind.Command,
                .Command = command,
                .Title = title,
                .Subtitle = subtitle,
                .Accent = accent
            }
        End Function

        ''' <summary>
        ''' Groups the items by ResolveCatalogGroupKey and orders the groups by the title of each
        ''' group's first item. Each group becomes one tile holding all of its variants. A
        ''' single-item tile shows its price; a multi-item tile shows none. The tile's Attention
        ''' flag comes from the first sorted item's RequiresPriceEntry.
        ''' </summary>
        Private Shared Function BuildProductTiles(items As IEnumerable(Of Models.ModernPosItemModel)) As List(Of Models.ModernPosCatalogTileModel)
            Dim tiles As New List(Of Models.ModernPosCatalogTileModel)()
            Dim availableItems As List(Of Models.ModernPosItemModel) = (If(items, New List(Of Models.ModernPosItemModel)())).Where(Function(item As Models.ModernPosItemModel) item IsNot Nothing).ToList()
            If availableItems.Count = 0 Then Return tiles
            For Each group As IGrouping(Of String, Models.ModernPosItemModel) In availableItems.GroupBy(Function(item) ResolveCatalogGroupKey(item)).OrderBy(Function(itemGroup) ResolveCatalogGroupTitle(itemGroup.FirstOrDefault()))
                ' Within a group, items sort by Factor ascending, with non-positive factors
                ' treated as Decimal.MaxValue so they come last. Ties are broken by unit, then
                ' price, then barcode. For example, factors 12, 0 and 1 sort as 1, 12, 0.
                Dim groupedItems As List(Of Models.ModernPosItemModel) = group.OrderBy(Function(item) If(item.Factor > 0D, item.Factor, Decimal.MaxValue)).ThenBy(Function(item) ResolveItemUnit(item)).ThenBy(Function(item) item.Price).ThenBy(Function(item) item.Barcode).ToList()
                If groupedItems.Count = 0 Then Continue For
                Dim firstItem As Models.ModernPosItemModel = groupedItems(0)
                Dim hasVariants As Boolean = groupedItems.Count > 1
                Dim tile As New Models.ModernPosCatalogTileModel() With {
                    .Kind = Models.ModernPosCatalogTileKind.ProductGroup,
                    .Title = ResolveCatalogGroupTitle(firstItem),
                    .Items = groupedItems,
                    .DetailText = If(hasVariants, "", ResolveSingleItemPrice(firstItem)),
                    .Subtitle = "",
                    .BadgeText = "",
                    .Attention = firstItem.RequiresPriceEntry
                }
                tiles.Add(tile)
            Next
            Return tiles
        End Function

        ''' <summary>
        ''' The key is the normalized group code and the normalized title joined by "|". For
        ''' example, group " g1 " with title "Cola" gives "G1|COLA". Two barcodes with the same
        ''' group code and name therefore share one tile.
        ''' </summary>
        Private Shared Function ResolveCatalogGroupKey(item As Models.ModernPosItemModel) As String
            If item Is Nothing Then Return ""
            Dim titleKey As String = NormalizeGroupText(ResolveCatalogGroupTitle(item))
            If String.IsNullOrWhiteSpace(titleKey) Then titleKey = NormalizeGroupText(item.Code)
            Return NormalizeGroupText(item.GroupCode) & "|" & titleKey
        End Function

        ''' <summary>
        ''' Title fallback order: DisplayName, Caption, Name, ArabicName, Code, and finally Barcode.
        ''' </summary>
        Private Shared Function ResolveCatalogGroupTitle(item As Models.ModernPosItemModel) As String
            If item Is Nothing Then Return ""
            If Not String.IsNullOrWhiteSpace(item.DisplayName) Then Return item.DisplayName
            If Not String.IsNullOrWhiteSpace(item.Caption) Then Return item.Caption
            If Not String.IsNullOrWhiteSpace(item.Name) Then Return item.Name
            If Not String.IsNullOrWhiteSpace(item.ArabicName) Then Return item.ArabicName
            If Not String.IsNullOrWhiteSpace(item.Code) Then Return item.Code
            Return item.Barcode
        End Function

        ''' <summary>
        ''' A zero or negative price gives an empty detail line. Otherwise the price is shown as
        ''' "SAR " plus N2 format under the current culture, so 12.5 appears as "SAR 12.50".
        ''' </summary>
        Private Shared Function ResolveSingleItemPrice(item As Models.ModernPosItemModel) As String
            If item Is Nothing OrElse item.Price <= 0D Then Return ""
            Return "SAR " & item.Price.ToString("N2")
        End Function

        ''' <summary>
        ''' Unit fallback order for sorting: UnitName, EnglishUnitName, ArabicUnitName, then the raw
        ''' Unit.
        ''' </summary>
        Private Shared Function ResolveItemUnit(item As Models.ModernPosItemModel) As String
            If item Is Nothing Then Return ""
            If Not String.IsNullOrWhiteSpace(item.UnitName) Then Return item.UnitName
            If Not String.IsNullOrWhiteSpace(item.EnglishUnitName) Then Return item.EnglishUnitName
            If Not String.IsNullOrWhiteSpace(item.ArabicUnitName) Then Return item.ArabicUnitName
            Return item.Unit
        End Function

        ''' <summary>
        ''' Blank or Nothing becomes an empty string; any other value is trimmed and upper-cased
        ''' with invariant culture, so grouping ignores case and surrounding spaces.
        ''' </summary>
        Private Shared Function NormalizeGroupText(value As String) As String
            If String.IsNullOrWhiteSpace(value) Then Return ""
            Return value.Trim().ToUpperInvariant()
        End Function

        ''' <summary>
        ''' Priority: the catalog's last status, then the function service's last status, then the
        ''' default ready text.
        ''' </summary>
        Private Function ResolveStartupStatus() As String
            If Not String.IsNullOrWhiteSpace(catalogService.LastStatusMessage) Then
                Return catalogService.LastStatusMessage
            End If
            If functionService IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(functionService.LastStatusMessage) Then
                Return functionService.LastStatusMessage
            End If
            Return "Scanner input ready."
        End Function

        ''' <summary>
        ''' Adds the status tile only for non-blank messages that IsCatalogAttentionStatus flags.
        ''' Informational catalog messages stay in the status bar only.
        ''' </summary>
        Private Sub AddCatalogStatusTileIfNeeded(tiles As IList(Of Models.ModernPosCatalogTileModel), statusMessage As String)
            If String.IsNullOrWhiteSpace(statusMessage) Then Return
            If Not IsCatalogAttentionStatus(statusMessage) Then Return
            If tiles Is Nothing Then Return
            tiles.Add(New Models.ModernPosCatalogTileModel() With {
                .Kind = Models.ModernPosCatalogTileKind.Status,
                .Title = "Catalog status",
                .Subtitle = CompactStatusText(statusMessage),
                .Attention = True
            })
        End Sub

        ''' <summary>
        ''' A message needs attention when it contains any of the listed phrases, ignoring case. For
        ''' example, "Catalog loaded from fallback cache" matches "fallback".
        ''' </summary>
        Private Shared Function IsCatalogAttentionStatus(statusMessage As String) As Boolean
            If String.IsNullOrWhiteSpace(statusMessage) Then Return False
            Return statusMessage.IndexOf("fallback", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   statusMessage.IndexOf("not loaded", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   statusMessage.IndexOf("no cached", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   statusMessage.IndexOf("no catalog", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   statusMessage.IndexOf("failed", StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        ''' <summary>
        ''' Keeps the tile subtitle to at most 58 characters. Longer text is cut to 55 characters
        ''' plus "...", so a 70-character message becomes 58 characters.
        ''' </summary>
        Private Shared Function CompactStatusText(statusMessage As String) As String
            Dim normalized As String = (If(statusMessage, "")).Trim()
            If normalized.Length <= 58 Then Return normalized
            Return normalized.Substring(0, 55) & "..."
        End Function

        ''' <summary>
        ''' Turns a scan into an add. The quantity is the scan's quantity if positive, otherwise 1.
        ''' A scan that requires quantity entry prompts for it and stops on cancel or on a value of
        ''' zero or less. The scan's unit price override is passed through, and AddItemToCart treats
        ''' a negative override as "none".
        ''' </summary>
        Private Sub AddScannedItemToCart(scanResult As Models.ModernPosScanResult, item As Models.ModernPosItemModel)
            If scanResult Is Nothing Then
                AddItemToCart(item, 1D)
                Return
            End If
            Dim quantity As Decimal = If(scanResult.Quantity > 0D, scanResult.Quantity, 1D)
            Dim unitPriceOverride As Decimal = scanResult.UnitPriceOverride
            If scanResult.RequiresQuantityEntry Then
                Dim quantityResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.Quantity)
                If quantityResult Is Nothing OrElse Not quantityResult.Accepted OrElse quantityResult.DecimalValue <= 0D Then
                    view.SetStatus("Weighted barcode quantity canceled for " & scanResult.LookupBarcode)
                    view.FocusBarcodeInput()
                    Return
                End If
                quantity = quantityResult.DecimalValue
            End If
            ' For weighted NetPrice barcodes, the quantity is derived from the embedded amount:
            ' 7.50 over a price of 2.40 gives 3.125, and 10 over 3 rounds to 3.333. If the item
            ' has no positive price, the line is one unit priced at the embedded amount.
            If scanResult.IsWeightedBarcode AndAlso scanResult.WeightedNetAmount > 0D AndAlso scanResult.ScaleMethod.Equals("NetPrice", StringComparison.OrdinalIgnoreCase) Then
                If item IsNot Nothing AndAlso item.Price > 0D Then
                    quantity = Decimal.Round(scanResult.WeightedNetAmount / item.Price, 3, MidpointRounding.AwayFromZero)
                Else
                    quantity = 1D
                    unitPriceOverride = scanResult.WeightedNetAmount
                End If
            End If
            ' The scan's message is passed on as the source message, so on a successful add it
            ' replaces the generic "Added ..." status.
            AddItemToCart(item, quantity, unitPriceOverride, scanResult.Message)
        End Sub

        ''' <summary>
        ''' Add pipeline. Package and specific-id items are diverted to their own dialogs. Batch
        ''' items may have their item and quantity replaced by PrepareSpecialItemForAdd. Price-entry
        ''' items prompt for a price unless an override was given. Finally the line is added, the
        ''' grid reselects the new line and the totals refresh.
        ''' </summary>
        Private Sub AddItemToCart(item As Models.ModernPosItemModel, quantity As Decimal, Optional unitPriceOverride As Decimal = -1D, Optional sourceMessage As String = "")
            If item Is Nothing Then Return

            Dim workflow As Models.ModernPosSpecialItemWorkflowResult = specialItemWorkflowService.Evaluate(item)
            If workflow IsNot Nothing AndAlso workflow.RequiresPackage Then
                AddPackageItemToCart(item, quantity, unitPriceOverride, sourceMessage)
                Return
            End If
            If workflow IsNot Nothing AndAlso workflow.RequiresSpecificId Then
                AddSpecificIdItemToCart(item)
                Return
            End If

            Dim preparedItem As Models.ModernPosItemModel = item
            Dim preparedQuantity As Decimal = quantity
            If Not PrepareSpecialItemForAdd(preparedItem, preparedQuantity) Then Return

            ' Only a negative override counts as "no price given". The default is -1, and an
            ' explicit override of 0 skips the prompt.
            If preparedItem.RequiresPriceEntry AndAlso unitPriceOverride < 0D Then
                Dim openPriceCommand As Models.PosCommandKind = ResolveOpenPriceCommand()
                Dim priceResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), openPriceCommand)
                If priceResult Is Nothing OrElse Not priceResult.Accepted OrElse priceResult.DecimalValue <= 0D Then
                    view.SetStatus("Price entry canceled for " & preparedItem.DisplayName)
                    view.FocusBarcodeInput()
                    Return
                End If
                If openPriceCommand = Models.PosCommandKind.NetPrice Then
                    ' In net-price entry mode the entered amount covers the whole quantity. For
                    ' example, 30 for a quantity of 4 becomes a unit price of 7.50 after currency
                    ' rounding; a non-positive quantity divides by 1.
                    unitPriceOverride = ModernPosTotalsService.RoundCurrency(priceResult.DecimalValue / If(preparedQuantity > 0D, preparedQuantity, 1D))
                Else
                    unitPriceOverride = priceResult.DecimalValue
                End If
            End If

            Dim result As Models.ModernPosOperationResult = transactionService.AddItem(preparedItem, preparedQuantity, unitPriceOverride)
            Dim line As Models.ModernPosTransactionLineModel = TryCast(If(result Is Nothing, Nothing, result.Data), Models.ModernPosTransactionLineModel)
            ' LineId 0, when no line was returned, makes RefreshCartGrid keep the current
            ' selection instead.
            RefreshCartGrid(If(line Is Nothing, 0, line.LineId))
            RefreshTotals()
            Dim status As String = If(result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.Message), result.Message, "Added " & preparedItem.DisplayName)
            ' The source message is used only when the add succeeded. Failures keep the service's
            ' message.
            If Not String.IsNullOrWhiteSpace(sourceMessage) AndAlso result IsNot Nothing AndAlso result.Success Then status = sourceMessage
            view.SetStatus(status)
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Package flow: load the package options for the session (which may be Nothing), seed the
        ''' unit price from any override, let the user pick components, and build one composite item
        ''' from the choice. The item is added with a quantity of at least 1, at the dialog's
        ''' returned unit price.
        ''' </summary>
        Private Sub AddPackageItemToCart(item As Models.ModernPosItemModel, quantity As Decimal, unitPriceOverride As Decimal, sourceMessage As String)
            If item Is Nothing Then Return
            Dim session As Models.ModernPosSessionContext = Nothing
            If transactionService IsNot Nothing AndAlso transactionService.State IsNot Nothing Then
                session = transactionService.State.Session
            End If

            Dim selection As Models.ModernPosPackageSelectionModel = specialItemWorkflowService.LoadPackageSelection(item, session)
            If selection Is Nothing OrElse selection.Options Is Nothing OrElse selection.Options.Count = 0 Then
                view.SetStatus("No package setup found for " & item.DisplayName & ".")
                view.FocusBarcodeInput()
                Return
            End If

            If unitPriceOverride >= 0D Then
                selection.UnitPrice = unitPriceOverride
            End If

            Dim result As Models.ModernPosPackageSelectionResult = dialogService.RequestPackageSelection(TryCast(view, IWin32Window), item, selection)
            ' Accepting the dialog with no components selected counts as a cancel.
            If result Is Nothing OrElse Not result.Accepted OrElse result.SelectedItems Is Nothing OrElse result.SelectedItems.Count = 0 Then
                view.SetStatus("Package selection canceled for " & item.DisplayName)
                view.FocusBarcodeInput()
                Return
            End If

            Dim packageItem As Models.ModernPosItemModel = specialItemWorkflowService.ApplyPackageSelection(item, result)
            If packageItem Is Nothing Then
                view.SetStatus("Package selection failed.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim addResult As Models.ModernPosOperationResult = transactionService.AddItem(packageItem, If(quantity > 0D, quantity, 1D), result.UnitPrice)
            Dim line As Models.ModernPosTransactionLineModel = TryCast(If(addResult Is Nothing, Nothing, addResult.Data), Models.ModernPosTransactionLineModel)
            RefreshCartGrid(If(line Is Nothing, 0, line.LineId))
            RefreshTotals()

            If addResult IsNot Nothing AndAlso addResult.Success Then
                ' The default text counts components, such as "Added package Combo with 3
                ' component(s)."; a non-blank source message from a scan replaces it.
                Dim status As String = "Added package " & item.DisplayName & " with " & result.SelectedItems.Count.ToString() & " component(s)."
                If Not String.IsNullOrWhiteSpace(sourceMessage) Then status = sourceMessage
                view.SetStatus(status)
            Else
                view.SetStatus(If(addResult Is Nothing OrElse String.IsNullOrWhiteSpace(addResult.Message), "Package item could not be added.", addResult.Message))
            End If
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Serial flow: load the candidate serials (empty filter) and check whether unlisted
        ''' serials and no-warranty are allowed. It stops when there are no candidates and unlisted
        ''' entry is not allowed. Each selected serial becomes its own line with quantity 1 at the
        ''' dialog's unit price.
        ''' </summary>
        Private Sub AddSpecificIdItemToCart(item As Models.ModernPosItemModel)
            If item Is Nothing Then Return
            Dim session As Models.ModernPosSessionContext = Nothing
            If transactionService IsNot Nothing AndAlso transactionService.State IsNot Nothing Then
                session = transactionService.State.Session
            End If

            Dim candidates As List(Of Models.ModernPosSerialOptionModel) = specialItemWorkflowService.LoadSerialOptions(item, session, "")
            Dim unlistedAllowed As Boolean = specialItemWorkflowService.CanEnterUnlistedSerial(session)
            ' A missing session or missing legacy settings leaves no-warranty disallowed.
            Dim noneWarrantyAllowed As Boolean = session IsNot Nothing AndAlso session.LegacySettings IsNot Nothing AndAlso session.LegacySettings.AllowNoneWarranty
            If candidates.Count = 0 AndAlso Not unlistedAllowed Then
                view.SetStatus("No available serials for " & item.DisplayName & ".")
                view.FocusBarcodeInput()
                Return
            End If

            Dim result As Models.ModernPosSpecificIdSelectionResult = dialogService.RequestSpecificIdSelection(
                TryCast(view, IWin32Window),
                item,
                item.Price,
                candidates,
                unlistedAllowed,
                noneWarrantyAllowed)
            If result Is Nothing OrElse Not result.Accepted OrElse result.SelectedSerials Is Nothing OrElse result.SelectedSerials.Count = 0 Then
                view.SetStatus("Serial selection canceled for " & item.DisplayName)
                view.FocusBarcodeInput()
                Return
            End If

            Dim addedCount As Integer = 0
            Dim lastLineId As Integer = 0
            Dim failureMessage As String = ""
            ' Serials the workflow cannot apply are skipped. Failed adds keep only the last
            ' non-blank failure message. For example, if 3 are selected and 1 fails, the status
            ' reads "Added 2 serial item(s) for ...".
            For Each serial As Models.ModernPosSelectedSerialModel In result.SelectedSerials
                Dim serialItem As Models.ModernPosItemModel = specialItemWorkflowService.ApplySpecificIdSelection(item, serial, result.UnitPrice, result.DiscountAmount)
                If serialItem Is Nothing Then Continue For
                Dim addResult As Models.ModernPosOperationResult = transactionService.AddItem(serialItem, 1D, result.UnitPrice)
                If addResult IsNot Nothing AndAlso addResult.Success Then
                    Dim line As Models.ModernPosTransactionLineModel = TryCast(addResult.Data, Models.ModernPosTransactionLineModel)
                    If line IsNot Nothing Then lastLineId = line.LineId
                    addedCount += 1
                ElseIf addResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(addResult.Message) Then
                    failureMessage = addResult.Message
                End If
            Next

            ' Selects the last successfully added line. If none was added, 0 keeps the previous
            ' selection.
            RefreshCartGrid(lastLineId)
            RefreshTotals()
            If addedCount > 0 Then
                view.SetStatus("Added " & addedCount.ToString() & " serial item(s) for " & item.DisplayName)
            ElseIf Not String.IsNullOrWhiteSpace(failureMessage) Then
                view.SetStatus(failureMessage)
            Else
                view.SetStatus("Serial item could not be added.")
            End If
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Works through ByRef: the caller's item and quantity may be replaced. It returns False to
        ''' stop the add, after setting a status and refocusing. The blocking, specific-id and
        ''' package checks stop here with the workflow's message. Items without a batch requirement
        ''' pass through unchanged.
        ''' </summary>
        Private Function PrepareSpecialItemForAdd(ByRef item As Models.ModernPosItemModel, ByRef quantity As Decimal) As Boolean
            Dim workflow As Models.ModernPosSpecialItemWorkflowResult = specialItemWorkflowService.Evaluate(item)
            If workflow Is Nothing Then Return True

            If workflow.BlocksAdd Then
                view.SetStatus(workflow.Message)
                view.FocusBarcodeInput()
                Return False
            End If
            If workflow.RequiresSpecificId Then
                view.SetStatus(workflow.Message)
                view.FocusBarcodeInput()
                Return False
            End If
            If workflow.RequiresPackage Then
                view.SetStatus(workflow.Message)
                view.FocusBarcodeInput()
                Return False
            End If
            If Not workflow.RequiresBatch Then Return True

            ' Batch entry starts with the caller's quantity. A positive quantity returned by the
            ' dialog replaces it, while zero keeps the original.
            Dim batches As List(Of Models.ModernPosBatchOptionModel) = specialItemWorkflowService.LoadBatchOptions(item, transactionService.State.Session)
            Dim batchResult As Models.ModernPosBatchEntryResult = dialogService.RequestBatchEntry(TryCast(view, IWin32Window), item, quantity, batches)
            If batchResult Is Nothing OrElse Not batchResult.Accepted Then
                view.SetStatus("Batch selection canceled for " & item.DisplayName)
                view.FocusBarcodeInput()
                Return False
            End If
            If batchResult.Quantity > 0D Then quantity = batchResult.Quantity
            ' The workflow returns the batch-bound item. If it returns Nothing, the add is
            ' refused.
            item = specialItemWorkflowService.ApplyBatchSelection(item, batchResult)
            If item Is Nothing Then
                view.SetStatus("Batch selection failed.")
                view.FocusBarcodeInput()
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Chooses the open-price prompt. The legacy UsesNetPriceOpenEntry flag selects NetPrice.
        ''' Missing state, session or settings falls back to UnitPrice.
        ''' </summary>
        Private Function ResolveOpenPriceCommand() As Models.PosCommandKind
            Dim legacy As Models.ModernPosLegacySettingsModel = Nothing
            If transactionService IsNot Nothing AndAlso transactionService.State IsNot Nothing AndAlso transactionService.State.Session IsNot Nothing Then
                legacy = transactionService.State.Session.LegacySettings
            End If
            If legacy IsNot Nothing AndAlso legacy.UsesNetPriceOpenEntry Then Return Models.PosCommandKind.NetPrice
            Return Models.PosCommandKind.UnitPrice
        End Function

        ''' <summary>
        ''' Applies the quantity through the transaction service, reselects the same line, refreshes
        ''' totals and shows any service message. It returns whether the service succeeded.
        ''' </summary>
        Private Function ApplyQuantity(line As Models.ModernPosTransactionLineModel, quantity As Decimal) As Boolean
            If line Is Nothing Then Return False
            Dim result As Models.ModernPosOperationResult = transactionService.SetQuantity(line.LineId, quantity)
            RefreshCartGrid(line.LineId)
            RefreshTotals()
            If result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.Message) Then
                view.SetStatus(result.Message)
            End If
            view.FocusBarcodeInput()
            Return result IsNot Nothing AndAlso result.Success
        End Function

        ''' <summary>
        ''' Returns True as soon as the quantity prompt is accepted, even if the service rejects the
        ''' value, so ExecuteCommand does not show a second generic prompt. It returns False when no
        ''' line is selected or the prompt is canceled. "Updated ..." replaces the service message
        ''' only on success.
        ''' </summary>
        Private Function EditSelectedLineQuantity() As Boolean
            Dim line As Models.ModernPosTransactionLineModel = GetSelectedCartLine()
            If line Is Nothing Then Return False
            Dim quantityResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.Quantity)
            If quantityResult IsNot Nothing AndAlso quantityResult.Accepted Then
                If ApplyQuantity(line, quantityResult.DecimalValue) Then view.SetStatus("Updated " & line.DisplayName)
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the service's success flag. A rejected price therefore returns False, and
        ''' ExecuteCommand continues to its generic router call for UnitPrice.
        ''' </summary>
        Private Function EditSelectedLineUnitPrice() As Boolean
            Dim line As Models.ModernPosTransactionLineModel = GetSelectedCartLine()
            If line Is Nothing Then Return False
            Dim priceResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.UnitPrice)
            If priceResult IsNot Nothing AndAlso priceResult.Accepted Then
                Dim result As Models.ModernPosOperationResult = transactionService.SetUnitPrice(line.LineId, priceResult.DecimalValue)
                RefreshCartGrid(line.LineId)
                RefreshTotals()
                view.SetStatus(If(result Is Nothing, "Unit price updated.", result.Message))
                view.FocusBarcodeInput()
                Return result IsNot Nothing AndAlso result.Success
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same shape as the unit-price editor, but calls SetNetPrice. It is also reached by
        ''' tapping a Net cell in the grid.
        ''' </summary>
        Private Function EditSelectedLineNetPrice() As Boolean
            Dim line As Models.ModernPosTransactionLineModel = GetSelectedCartLine()
            If line Is Nothing Then Return False
            Dim priceResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.NetPrice)
            If priceResult IsNot Nothing AndAlso priceResult.Accepted Then
                Dim result As Models.ModernPosOperationResult = transactionService.SetNetPrice(line.LineId, priceResult.DecimalValue)
                RefreshCartGrid(line.LineId)
                RefreshTotals()
                view.SetStatus(If(result Is Nothing, "Net price updated.", result.Message))
                view.FocusBarcodeInput()
                Return result IsNot Nothing AndAlso result.Success
            End If
            Return False
        End Function

        ''' <summary>
        ''' Payment entry point. If any cart line is a return line, the return posting flow runs and
        ''' no tender prompt appears. Otherwise the entered amount builds a payment draft and then a
        ''' posting readiness. When posting is enabled, it submits after confirmation. When it is
        ''' not, it runs the simulation and comparison and shows the review dialog.
        ''' </summary>
        Private Sub ValidatePayment()
            If HasReturnDraftLines() Then
                SubmitGuardedReturnBill()
                Return
            End If

            Dim result As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.PayBill)
            If result Is Nothing OrElse Not result.Accepted Then
                view.SetStatus("Payment canceled.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim paymentResult As Models.ModernPosOperationResult = paymentService.PreparePaymentDraft(transactionService.State, result.DecimalValue)
            ' The status ends up as the last non-blank message from the payment, readiness,
            ' simulation and comparison steps, in that order.
            Dim status As String = If(paymentResult Is Nothing, "Payment validation finished.", paymentResult.Message)
            If paymentResult IsNot Nothing AndAlso paymentResult.Success Then
                Dim paymentDraft As Models.ModernPosPaymentDraft = TryCast(paymentResult.Data, Models.ModernPosPaymentDraft)
                Dim postingReadinessResult As Models.ModernPosOperationResult = postingService.BuildPostingReadiness(transactionService.State, paymentDraft, "P")
                If postingReadinessResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(postingReadinessResult.Message) Then
                    status = postingReadinessResult.Message
                End If
                Dim postingReadiness As Models.ModernPosPostingReadiness = TryCast(If(postingReadinessResult Is Nothing, Nothing, postingReadinessResult.Data), Models.ModernPosPostingReadiness)
                If postingReadiness IsNot Nothing AndAlso postingReadiness.PostingEnabled Then
                    status = SubmitGuardedPaidBill(postingReadiness)
                    view.SetStatus(status)
                    view.FocusBarcodeInput()
                    Return
                End If
                Dim simulationResult As Models.ModernPosOperationResult = postingSimulationService.Simulate(postingReadiness)
                If simulationResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(simulationResult.Message) Then
                    status = simulationResult.Message
                End If
                Dim simulationReport As Models.ModernPosPostingSimulationReport = TryCast(If(simulationResult Is Nothing, Nothing, simulationResult.Data), Models.ModernPosPostingSimulationReport)
                Dim comparisonResult As Models.ModernPosOperationResult = postingComparisonService.BuildComparison(postingReadiness, simulationReport)
                If comparisonResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(comparisonResult.Message) Then
                    status = comparisonResult.Message
                End If
                Dim comparisonReport As Models.ModernPosPostingComparisonReport = TryCast(If(comparisonResult Is Nothing, Nothing, comparisonResult.Data), Models.ModernPosPostingComparisonReport)
                ShowPostingUatReview(comparisonReport)
            End If

            view.SetStatus(status)
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Returns a status string rather than setting it. Cancel, a missing result or a failed
        ''' submit leave the cart untouched. Only a successful submit completes the bill (receipt,
        ''' handoff, reset). The handoff's message is appended after the bill number, such as
        ''' "Posted bill #1024. Ready for new bill. &lt;handoff&gt;".
        ''' </summary>
        Private Function SubmitGuardedPaidBill(readiness As Models.ModernPosPostingReadiness) As String
            Dim confirmation As Models.PosDialogResult = dialogService.RequestGuardedSubmitConfirmation(TryCast(view, IWin32Window), readiness)
            If confirmation Is Nothing OrElse Not confirmation.Accepted Then Return "Modern POS live posting canceled."
            Dim submitResult As Models.ModernPosOperationResult = postingService.SubmitIfEnabled(readiness)
            If submitResult Is Nothing Then Return "Modern POS submit did not return a result."
            If Not submitResult.Success Then Return submitResult.Message
            Dim postingResult As Models.ModernPosPostingSubmitResult = TryCast(submitResult.Data, Models.ModernPosPostingSubmitResult)
            Dim postedBillResult As Models.ModernPosOperationResult = CompletePostedBill(postingResult)
            Dim postedBillSuffix As String = If(postedBillResult Is Nothing OrElse String.IsNullOrWhiteSpace(postedBillResult.Message), "", " " & postedBillResult.Message)
            If postingResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(postingResult.BillNo) Then
                Return "Posted bill #" & postingResult.BillNo & ". Ready for new bill." & postedBillSuffix
            End If
            Return If(String.IsNullOrWhiteSpace(submitResult.Message), "Posted bill. Ready for new bill.", submitResult.Message) & postedBillSuffix
        End Function

        ''' <summary>
        ''' Return posting. A missing readiness or disabled posting only shows the readiness message
        ''' and keeps the staged return. After confirmation and a successful submit, it completes
        ''' the posted bill when the result carries one, or otherwise just resets the cart. The
        ''' status names the bill and the credit note when a bill number is present.
        ''' </summary>
        Private Sub SubmitGuardedReturnBill()
            Dim readinessResult As Models.ModernPosOperationResult = returnPostingService.BuildReadiness(transactionService.State)
            Dim readiness As Models.ModernPosReturnPostingReadiness = TryCast(If(readinessResult Is Nothing, Nothing, readinessResult.Data), Models.ModernPosReturnPostingReadiness)
            Dim status As String = If(readinessResult Is Nothing, "Return posting readiness was not created.", readinessResult.Message)
            If readiness Is Nothing Then
                view.SetStatus(status)
                view.FocusBarcodeInput()
                Return
            End If
            If Not readiness.PostingEnabled Then
                view.SetStatus(status)
                view.FocusBarcodeInput()
                Return
            End If

            Dim confirmation As Models.PosDialogResult = dialogService.RequestGuardedReturnSubmitConfirmation(TryCast(view, IWin32Window), readiness)
            If confirmation Is Nothing OrElse Not confirmation.Accepted Then
                view.SetStatus("Modern POS return posting canceled.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim submitResult As Models.ModernPosOperationResult = returnPostingService.SubmitIfEnabled(readiness)
            If submitResult Is Nothing Then
                view.SetStatus("Modern POS return submit did not return a result.")
                view.FocusBarcodeInput()
                Return
            End If
            If Not submitResult.Success Then
                view.SetStatus(submitResult.Message)
                view.FocusBarcodeInput()
                Return
            End If

            Dim returnResult As Models.ModernPosReturnSubmitResult = TryCast(submitResult.Data, Models.ModernPosReturnSubmitResult)
            Dim postedBillSuffix As String = ""
            If returnResult IsNot Nothing AndAlso returnResult.PostingSubmitResult IsNot Nothing Then
                Dim postedBillResult As Models.ModernPosOperationResult = CompletePostedBill(returnResult.PostingSubmitResult)
                If postedBillResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(postedBillResult.Message) Then
                    postedBillSuffix = " " & postedBillResult.Message
                End If
            Else
                ResetCurrentBillForNextSale()
            End If
            If returnResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(returnResult.PostedBillNo) Then
                view.SetStatus("Posted return bill #" & returnResult.PostedBillNo & ". Credit note #" & returnResult.CreditNoteNumber & "." & postedBillSuffix)
            Else
                view.SetStatus((If(String.IsNullOrWhiteSpace(submitResult.Message), "Posted return bill. Ready for new bill.", submitResult.Message)) & postedBillSuffix)
            End If
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Prints one receipt copy only when the submit result carries a posted bill. It then
        ''' builds the handoff from the submit result, the receipt result (possibly Nothing) and the
        ''' Zatca export folder. The bill is reset even when the submit result is Nothing.
        ''' </summary>
        Private Function CompletePostedBill(submitResult As Models.ModernPosPostingSubmitResult) As Models.ModernPosOperationResult
            Dim receiptResult As Models.ModernPosOperationResult = Nothing
            If submitResult IsNot Nothing AndAlso submitResult.PostedBill IsNot Nothing Then
                receiptResult = receiptService.PrintPostedBill(submitResult.PostedBill, 1)
            End If
            Dim postSubmitResult As Models.ModernPosOperationResult = postSubmitService.BuildHandoff(submitResult, receiptResult, initializer.ResolveZatcaExportFolder())
            ResetCurrentBillForNextSale()
            Return postSubmitResult
        End Function

        ''' <summary>
        ''' Starts a new bill by re-initializing the transaction with the current session, so shift
        ''' and order-mode settings carry over. It then clears the barcode box and redraws header,
        ''' grid and totals.
        ''' </summary>
        Private Sub ResetCurrentBillForNextSale()
            Dim session As Models.ModernPosSessionContext = transactionService.State.Session
            transactionService.Initialize(session)
            If view.LayoutRegions IsNot Nothing AndAlso view.LayoutRegions.BarcodeTextBox IsNot Nothing Then
                view.LayoutRegions.BarcodeTextBox.Clear()
            End If
            RefreshHeaderState()
            RefreshCartGrid()
            RefreshTotals()
        End Sub

        ''' <summary>
        ''' The prompt's text is passed unchanged to the receipt service as the reprint reference.
        ''' </summary>
        Private Sub ReprintBill()
            Dim result As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.Reprint)
            If result Is Nothing OrElse Not result.Accepted Then
                view.SetStatus("Reprint canceled.")
                view.FocusBarcodeInput()
                Return
            End If
            Dim reprintResult As Models.ModernPosOperationResult = receiptService.Reprint(result.TextValue)
            view.SetStatus(If(reprintResult Is Nothing, "Reprint finished.", reprintResult.Message))
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Hold flow: prompt for notes, hold through the hold service, print the number of receipt
        ''' copies the service reports (only when above zero and a held bill is returned), then
        ''' reset the cart. A failed hold leaves the cart as it was.
        ''' </summary>
        Private Sub HoldCurrentBill()
            Dim notes As String = ""
            Dim notesResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.HoldBill)
            If notesResult Is Nothing OrElse Not notesResult.Accepted Then
                view.SetStatus("Hold bill canceled.")
                view.FocusBarcodeInput()
                Return
            End If
            notes = notesResult.TextValue

            Dim holdResult As Models.ModernPosOperationResult = holdService.HoldCurrentBill(transactionService.State, notes)
            If holdResult Is Nothing OrElse Not holdResult.Success Then
                view.SetStatus(If(holdResult Is Nothing, "Hold bill failed.", holdResult.Message))
                view.FocusBarcodeInput()
                Return
            End If

            Dim submitResult As Models.ModernPosHoldSubmitResult = TryCast(holdResult.Data, Models.ModernPosHoldSubmitResult)
            Dim receiptSuffix As String = ""
            If submitResult IsNot Nothing AndAlso submitResult.HeldBill IsNot Nothing AndAlso submitResult.ReceiptCopies > 0 Then
                Dim receiptResult As Models.ModernPosOperationResult = receiptService.PrintPostedBill(submitResult.HeldBill, submitResult.ReceiptCopies)
                If receiptResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(receiptResult.Message) Then
                    receiptSuffix = " " & receiptResult.Message
                End If
            End If

            ResetCurrentBillForNextSale()

            If submitResult IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(submitResult.BillNo) Then
                view.SetStatus("Held bill #" & submitResult.BillNo & ". Ready for new bill." & receiptSuffix)
            Else
                view.SetStatus((If(String.IsNullOrWhiteSpace(holdResult.Message), "Held bill saved. Ready for new bill.", holdResult.Message)) & receiptSuffix)
            End If
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Opening a held bill requires an open shift. A non-empty cart is replaced only when the
        ''' confirmation's text is exactly "Clear current cart" (ignoring case); any other accepted
        ''' choice counts as a cancel. The selected bill is then read and loaded into the
        ''' transaction, replacing the current state.
        ''' </summary>
        Private Sub OpenHeldBill()
            Dim session As Models.ModernPosSessionContext = If(transactionService.State Is Nothing, Nothing, transactionService.State.Session)
            If session Is Nothing OrElse Not session.IsShiftOpen Then
                view.SetStatus("Open shift is required before opening held bills.")
                view.FocusBarcodeInput()
                Return
            End If

            If transactionService.State.Lines IsNot Nothing AndAlso transactionService.State.Lines.Count > 0 Then
                Dim replaceConfirmation As Models.PosDialogResult = dialogService.RequestReplaceCurrentCart(TryCast(view, IWin32Window))
                If replaceConfirmation Is Nothing OrElse Not replaceConfirmation.Accepted OrElse Not String.Equals(replaceConfirmation.TextValue, "Clear current cart", StringComparison.OrdinalIgnoreCase) Then
                    view.SetStatus("Open held bill canceled.")
                    view.FocusBarcodeInput()
                    Return
                End If
            End If

            ' Lists held bills for the session with an empty filter. A failed load or an empty
            ' list stops before the picker opens.
            Dim listResult As Models.ModernPosOperationResult = heldBillService.LoadHeldBills(session, "", 120)
            If listResult Is Nothing OrElse Not listResult.Success Then
                view.SetStatus(If(listResult Is Nothing, "Unable to load held bills.", listResult.Message))
                view.FocusBarcodeInput()
                Return
            End If

            Dim heldBills As List(Of Models.ModernPosHeldBillSummaryModel) = TryCast(listResult.Data, List(Of Models.ModernPosHeldBillSummaryModel))
            If heldBills Is Nothing OrElse heldBills.Count = 0 Then
                view.SetStatus("No held bills found for this branch.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim pickerResult As Models.ModernPosHeldBillPickerResult = dialogService.RequestHeldBill(TryCast(view, IWin32Window), heldBills)
            If pickerResult Is Nothing OrElse Not pickerResult.Accepted OrElse pickerResult.SelectedBill Is Nothing Then
                view.SetStatus("Held bill selection canceled.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim readResult As Models.ModernPosOperationResult = heldBillService.ReadHeldBill(pickerResult.SelectedBill.BillNo, session)
            If readResult Is Nothing OrElse Not readResult.Success Then
                view.SetStatus(If(readResult Is Nothing, "Unable to read held bill.", readResult.Message))
                view.FocusBarcodeInput()
                Return
            End If

            Dim loadResult As Models.ModernPosHeldBillLoadResult = TryCast(readResult.Data, Models.ModernPosHeldBillLoadResult)
            If loadResult Is Nothing OrElse loadResult.HeldBill Is Nothing Then
                view.SetStatus("Held bill data is empty.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim openResult As Models.ModernPosOperationResult = transactionService.LoadBill(loadResult.HeldBill, session)
            If openResult Is Nothing OrElse Not openResult.Success Then
                view.SetStatus(If(openResult Is Nothing, "Unable to open held bill.", openResult.Message))
                view.FocusBarcodeInput()
                Return
            End If

            RefreshHeaderState()
            RefreshCartGrid()
            RefreshTotals()
            view.SetStatus(If(String.IsNullOrWhiteSpace(openResult.Message), "Held bill opened.", openResult.Message))
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Staging a return requires an open shift and an empty cart; unlike held bills, there is
        ''' no option to replace the cart. The prompted bill reference is read, and its lines are
        ''' staged together with the source transaction ids already returned. A later Pay then goes
        ''' to return posting.
        ''' </summary>
        Private Sub ReturnSourceBill()
            Dim session As Models.ModernPosSessionContext = If(transactionService.State Is Nothing, Nothing, transactionService.State.Session)
            If session Is Nothing OrElse Not session.IsShiftOpen Then
                view.SetStatus("Open shift is required before returning a bill.")
                view.FocusBarcodeInput()
                Return
            End If

            If transactionService.State.Lines IsNot Nothing AndAlso transactionService.State.Lines.Count > 0 Then
                view.SetStatus("Can not process returns while another cart has transactions.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim promptResult As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.ReturnBill)
            If promptResult Is Nothing OrElse Not promptResult.Accepted OrElse String.IsNullOrWhiteSpace(promptResult.TextValue) Then
                view.SetStatus("Return bill canceled.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim readResult As Models.ModernPosOperationResult = returnService.ReadReturnSourceBill(promptResult.TextValue, session)
            If readResult Is Nothing OrElse Not readResult.Success Then
                view.SetStatus(If(readResult Is Nothing, "Unable to read source bill.", readResult.Message))
                view.FocusBarcodeInput()
                Return
            End If

            Dim loadResult As Models.ModernPosReturnBillLoadResult = TryCast(readResult.Data, Models.ModernPosReturnBillLoadResult)
            If loadResult Is Nothing OrElse loadResult.SourceBill Is Nothing Then
                view.SetStatus("Source bill return data is empty.")
                view.FocusBarcodeInput()
                Return
            End If

            Dim openResult As Models.ModernPosOperationResult = transactionService.LoadReturnBill(loadResult.SourceBill, session, loadResult.ReturnedSourceTranIds)
            If openResult Is Nothing OrElse Not openResult.Success Then
                view.SetStatus(If(openResult Is Nothing, "Unable to stage return bill.", openResult.Message))
                view.FocusBarcodeInput()
                Return
            End If

            RefreshHeaderState()
            RefreshCartGrid()
            RefreshTotals()
            view.SetStatus(If(String.IsNullOrWhiteSpace(openResult.Message), "Return bill staged.", openResult.Message))
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Shows the comparison report modally. Using disposes the dialog afterwards, and a missing
        ''' report shows nothing.
        ''' </summary>
        Private Sub ShowPostingUatReview(comparisonReport As Models.ModernPosPostingComparisonReport)
            If comparisonReport Is Nothing Then Return
            Using dialog As New Dialogs.ModernPosPostingReviewDialog(comparisonReport)
                dialog.ShowDialog(TryCast(view, IWin32Window))
            End Using
        End Sub

        ''' <summary>
        ''' Attaches the customer chosen by its text value. The header is redrawn whatever the
        ''' attach result, and a Nothing result is reported as "Customer updated."
        ''' </summary>
        Private Sub AttachCustomer()
            Dim result As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.Customer)
            If result Is Nothing OrElse Not result.Accepted Then
                view.SetStatus("Customer selection canceled.")
                view.FocusBarcodeInput()
                Return
            End If
            Dim attachResult As Models.ModernPosOperationResult = customerService.AttachCustomer(transactionService.State, result.TextValue)
            RefreshHeaderState()
            view.SetStatus(If(attachResult Is Nothing, "Customer updated.", attachResult.Message))
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' The name is always stored, but the id comes from an exact, case-sensitive match: "Dine
        ''' in" gives 1, "Delivery" gives 2, "Take away" gives 3, and anything else, including "dine
        ''' in", gives 0.
        ''' </summary>
        Private Sub ChangeOrderMode()
            Dim result As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.OrderMode)
            If result Is Nothing OrElse Not result.Accepted Then
                view.SetStatus("Order mode unchanged.")
                view.FocusBarcodeInput()
                Return
            End If
            transactionService.State.Session.OrderModeName = result.TextValue
            Select Case result.TextValue
                Case "Dine in"
                    transactionService.State.Session.OrderModeId = 1
                Case "Delivery"
                    transactionService.State.Session.OrderModeId = 2
                Case "Take away"
                    transactionService.State.Session.OrderModeId = 3
                Case Else
                    transactionService.State.Session.OrderModeId = 0
            End Select
            RefreshHeaderState()
            view.SetStatus("Order mode: " & transactionService.State.Session.OrderModeName)
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Stores the notes on the transaction state and mirrors them into the bill's Note when a
        ''' bill record exists.
        ''' </summary>
        Private Sub UpdateBillNotes()
            Dim result As Models.PosDialogResult = router.Execute(TryCast(view, IWin32Window), Models.PosCommandKind.BillNotes)
            If result Is Nothing OrElse Not result.Accepted Then
                view.SetStatus("Bill notes unchanged.")
                view.FocusBarcodeInput()
                Return
            End If
            transactionService.State.Notes = result.TextValue
            If transactionService.State.Bill IsNot Nothing AndAlso transactionService.State.Bill.Bill IsNot Nothing Then
                transactionService.State.Bill.Bill.Note = result.TextValue
            End If
            view.SetStatus("Bill notes updated.")
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Rebuilds the header from the session through the initializer, then overlays the current
        ''' quantity, net and VAT totals before applying it. It assumes State and Totals are
        ''' present.
        ''' </summary>
        Private Sub RefreshHeaderState()
            Dim state As Models.CashMainModernViewState = initializer.CreateInitialState(transactionService.State.Session)
            state.QtyTotal = transactionService.State.Totals.QuantityTotal
            state.NetTotal = transactionService.State.Totals.NetAmount
            state.VatTotal = transactionService.State.Totals.VatAmount
            view.ApplyViewState(state)
        End Sub

        ''' <summary>
        ''' Requires a selected line that holds a model. After the void, RefreshCartGrid(0) picks up
        ''' the voided line's id, does not find it among the remaining lines, and so selects the
        ''' last row.
        ''' </summary>
        Private Sub VoidSelectedLine()
            Dim selectedLine As Models.ModernPosTransactionLineModel = GetSelectedCartLine()
            If selectedLine Is Nothing Then
                view.SetStatus("Select a cart line before void.")
                view.FocusBarcodeInput()
                Return
            End If
            Dim result As Models.ModernPosOperationResult = transactionService.VoidLine(selectedLine.LineId)
            RefreshCartGrid()
            RefreshTotals()
            view.SetStatus(If(result IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(result.Message), result.Message, "Voided " & selectedLine.DisplayName))
            view.FocusBarcodeInput()
        End Sub

        ''' <summary>
        ''' Returns Nothing when there is no current row, or when the current row is the
        ''' placeholder, whose Tag is Nothing.
        ''' </summary>
        Private Function GetSelectedCartLine() As Models.ModernPosTransactionLineModel
            Dim grid As DataGridView = view.LayoutRegions.TransactionGrid
            If grid Is Nothing OrElse grid.CurrentRow Is Nothing Then Return Nothing
            Return TryCast(grid.CurrentRow.Tag, Models.ModernPosTransactionLineModel)
        End Function

        Private Sub RefreshCartGrid(Optional preferredLineId As Integer = 0)
            Dim grid As DataGridView = view.LayoutRegions.TransactionGrid
            If grid Is Nothing Then Return
            Dim targetLineId As Integer = preferredLineId
            If targetLineId <= 0 Then
                Dim selectedLine As Models.ModernPosTransactionLineModel = GetSelectedCartLine()
                If selectedLine IsNot Nothing Then targetLineId = selectedLine.LineId
            End If
            Dim rowToSelect As DataGridViewRow = Nothing

            grid.SuspendLayout()
            ' Clearing the rows discards the current row, which is why the target id is captured
            ' above, before this call.
            grid.Rows.Clear()
            If transactionService.State.Lines.Count = 0 Then
                ' An empty cart shows a single styled placeholder row with a Nothing Tag. Grid
                ' clicks and GetSelectedCartLine treat that row as "no line".
                Dim placeholderRowIndex As Integer = grid.Rows.Add("No transactions yet - scan barcode or tap product", "", "")
                Dim placeholderRow As DataGridViewRow = grid.Rows(placeholderRowIndex)
                placeholderRow.Tag = Nothing
                placeholderRow.Height = 64
                placeholderRow.DefaultCellStyle.BackColor = Drawing.Color.FromArgb(248, 250, 252)
                placeholderRow.DefaultCellStyle.ForeColor = Drawing.Color.FromArgb(100, 116, 139)
                placeholderRow.DefaultCellStyle.SelectionBackColor = Drawing.Color.FromArgb(248, 250, 252)
                placeholderRow.DefaultCellStyle.SelectionForeColor = Drawing.Color.FromArgb(100, 116, 139)
                grid.ClearSelection()
                grid.ResumeLayout()
                Return
            End If
            For Each line As Models.ModernPosTransactionLineModel In transactionService.State.Lines.OrderBy(Function(item) item.LineId)
                ' Quantity uses "0.##", so 1.500 shows as "1.5" and 2 shows as "2"; the line total
                ' uses N2.
                Dim index As Integer = grid.Rows.Add(line.DisplayName, line.Quantity.ToString("0.##"), line.LineTotal.ToString("N2"))
                grid.Rows(index).Tag = line
                grid.Rows(index).Height = 72
                ' These column names must match the grid's columns. TransactionGridCellMouseClick
                ' dispatches on the same "Qty" and "Net" names.
                grid.Rows(index).Cells("ItemName").ToolTipText = "Select the line to show Remove."
                grid.Rows(index).Cells("Qty").ToolTipText = "Tap to edit quantity."
                grid.Rows(index).Cells("Net").ToolTipText = "Tap to edit net price."
                ' Return lines get their own row colors, so staged returns stand out from sale
                ' lines.
                If IsReturnLine(line) Then
                    grid.Rows(index).DefaultCellStyle.BackColor = Drawing.Color.FromArgb(255, 241, 242)
                    grid.Rows(index).DefaultCellStyle.SelectionBackColor = Drawing.Color.FromArgb(254, 205, 211)
                    grid.Rows(index).DefaultCellStyle.SelectionForeColor = Drawing.Color.FromArgb(127, 29, 29)
                End If
                If line.LineId = targetLineId Then rowToSelect = grid.Rows(index)
            Next
            grid.ClearSelection()
            If rowToSelect Is Nothing AndAlso grid.Rows.Count > 0 Then rowToSelect = grid.Rows(grid.Rows.Count - 1)
            If rowToSelect IsNot Nothing Then
                rowToSelect.Selected = True
                grid.CurrentCell = rowToSelect.Cells("ItemName")
            End If
            grid.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Missing totals display as zeros through a new totals model. Each label is updated only
        ''' if it exists.
        ''' </summary>
        Private Sub RefreshTotals()
            Dim regions As Layouts.CashMainLayoutRegions = view.LayoutRegions
            If regions Is Nothing Then Return
            Dim totals As Models.ModernPosTotalsModel = If(transactionService.State.Totals, New Models.ModernPosTotalsModel())
            If regions.QtyTotalValueLabel IsNot Nothing Then regions.QtyTotalValueLabel.Text = totals.QuantityTotal.ToString("0.##")
            If regions.NetTotalValueLabel IsNot Nothing Then regions.NetTotalValueLabel.Text = totals.NetAmount.ToString("N2")
            If regions.VatTotalValueLabel IsNot Nothing Then regions.VatTotalValueLabel.Text = totals.VatAmount.ToString("N2")
        End Sub

        ''' <summary>
        ''' A line is a return line when TranType, trimmed and ignoring case, equals "SR"; " sr "
        ''' also counts.
        ''' </summary>
        Private Shared Function IsReturnLine(line As Models.ModernPosTransactionLineModel) As Boolean
            Return line IsNot Nothing AndAlso String.Equals(If(line.TranType, "").Trim(), "SR", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' A single return line anywhere in the cart makes ValidatePayment take the return posting
        ''' path.
        ''' </summary>
        Private Function HasReturnDraftLines() As Boolean
            If transactionService Is Nothing OrElse transactionService.State Is Nothing OrElse transactionService.State.Lines Is Nothing Then Return False
            For Each line As Models.ModernPosTransactionLineModel In transactionService.State.Lines
                If IsReturnLine(line) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Replaces whatever is in the host panel with a new status control. A presenter backed by
        ''' the log watcher then starts on the initializer's Zatca export folder, the same folder
        ''' given to the post-submit handoff. Without a host panel it does nothing.
        ''' </summary>
        Private Sub StartZatca()
            Dim regions As Layouts.CashMainLayoutRegions = view.LayoutRegions
            If regions Is Nothing OrElse regions.ZatcaHostPanel Is Nothing Then Return
            zatcaControl = New Zatca.ModernZatcaStatusControl()
            zatcaControl.Dock = DockStyle.Fill
            regions.ZatcaHostPanel.Controls.Clear()
            regions.ZatcaHostPanel.Controls.Add(zatcaControl)
            zatcaPresenter = New Zatca.ModernZatcaStatusPresenter(zatcaControl, New Zatca.ModernZatcaLogWatcherService())
            zatcaPresenter.Start(initializer.ResolveZatcaExportFolder())
        End Sub

        ''' <summary>
        ''' Runs only once, guarded by the disposed flag. When disposing, it detaches the view
        ''' events and the region handlers that BindLayoutEvents attached by method reference, then
        ''' disposes the Zatca presenter.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If disposed Then Return
            If disposing Then
                RemoveHandler view.ViewReady, AddressOf ViewReady
                RemoveHandler view.ViewClosing, AddressOf ViewClosing
                RemoveHandler view.ShortcutRequested, AddressOf ViewShortcutRequested
                If view.LayoutRegions IsNot Nothing AndAlso view.LayoutRegions.BarcodeTextBox IsNot Nothing Then
                    RemoveHandler view.LayoutRegions.BarcodeTextBox.KeyDown, AddressOf BarcodeKeyDown
                End If
                If view.LayoutRegions IsNot Nothing AndAlso view.LayoutRegions.ProductCatalogControl IsNot Nothing Then
                    RemoveHandler view.LayoutRegions.ProductCatalogControl.CommandRequested, AddressOf ProductCatalogCommandRequested
                    RemoveHandler view.LayoutRegions.ProductCatalogControl.ProductTileRequested, AddressOf ProductCatalogTileRequested
                End If
                If view.LayoutRegions IsNot Nothing AndAlso view.LayoutRegions.CategoryListPanel IsNot Nothing Then
                    RemoveHandler view.LayoutRegions.CategoryListPanel.CategoryRequested, AddressOf CategoryListRequested
                End If
                If view.LayoutRegions IsNot Nothing AndAlso view.LayoutRegions.TransactionGrid IsNot Nothing Then
                    RemoveHandler view.LayoutRegions.TransactionGrid.CellMouseClick, AddressOf TransactionGridCellMouseClick
                End If
                If zatcaPresenter IsNot Nothing Then zatcaPresenter.Dispose()
            End If
            disposed = True
        End Sub

        ''' <summary>
        ''' Public entry point. SuppressFinalize is called because the cleanup has already run.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
