' Shows the current branch's held bills, those with status 'H' that are not cancelled, grouped by
' order mode, and shows the chosen bill's transactions. From here the user can print, void, assign
' a delivery driver, or collect payment for one bill or for every bill in the mode. Load builds
' one button per order mode from a query that also counts held bills per mode, then clicks a
' button in code. That click stores the mode in selectedOrderModeId and runs a mode-specific query
' into dtHeldBills, which feeds the card list. Picking a card sets SelectedCard, whose setter
' loads the bill's details. Collecting reads bills from dtHeldBills, asks for one payment method,
' pays each bill through the shared _payCtx, and then rebuilds the mode buttons.
Imports System.Data.SqlClient
Imports System.Text
Imports GreenTechConnections.Class_Connection
Imports LanriDex

Partial Public Class Form_HeldBills
    ' ================= ENUMS =================
    Enum PayMode
        ''' <summary>
        ''' AllInvoice makes ExtractHeldBills take every row now in dtHeldBills; SelectedOnly makes
        ''' it take just the bill on SelectedCard.
        ''' </summary>
        AllInvoice = 0
        SelectedOnly = 1
    End Enum

    ''' <summary>
    ''' Pairs a bill number with the branch read from its own row, so each bill is reloaded, paid
    ''' and printed against that branch rather than assuming Code.Branch_Code.
    ''' </summary>
    Private Class HeldBillRef
        Public Property BillNo As String
        Public Property BranchCode As String
    End Class

    ' ================= DATA =================
    Private dtHeldBills As DataTable
    ''' <summary>
    ''' Filled by LoadOrderModes; each row becomes one mode button and supplies that button's badge
    ''' count.
    ''' </summary>
    Private dtOrderModes As DataTable
    ''' <summary>
    ''' Cached name of the Bill_Mast column that holds the driver. It stays empty until
    ''' ResolveDriverColumnName finds a column, and once set it is reused, so the schema lookup
    ''' stops running after the first success.
    ''' </summary>
    Private _driverColumnName As String = ""
    ''' <summary>
    ''' Candidate column names in priority order; the earliest one that exists in Bill_Mast is the
    ''' one used.
    ''' </summary>
    Private ReadOnly _supportedDriverColumns As String() = {"driver_id", "delivery_driver_id", "deliveryDriverId"}
    ''' <summary>
    ''' A single tooltip instance serves the fixed action buttons and every generated mode button.
    ''' </summary>
    Private ReadOnly _heldBillsToolTip As New ToolTip()

    ' ================= FORM VISUALS =================
    Private Shared ReadOnly ShellBackColor As Color = Color.FromArgb(244, 247, 251)
    Private Shared ReadOnly BorderColor As Color = Color.FromArgb(216, 224, 232)
    Private Shared ReadOnly PrimaryColor As Color = Color.FromArgb(15, 108, 189)
    Private Shared ReadOnly DangerColor As Color = Color.FromArgb(180, 35, 24)
    Private Shared ReadOnly SuccessColor As Color = Color.FromArgb(22, 101, 52)

    ' ================= CONSTRUCTORS =================
    Public Sub New(_shiftID As Integer, _shiftDate As String)
        InitializeComponent()
        ' The shift values are not used for loading; they are passed to frmVoidBill and copied
        ' into the payment context by RefreshPayCtx.
        Me.ShiftID = _shiftID
        Me.ShiftDate = _shiftDate
    End Sub

    ''' <summary>
    ''' With this constructor ShiftID stays 0 and ShiftDate stays Nothing, and those values reach
    ''' voiding and payment unchanged.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    '  ================= PROPERTIES =================
    Public Property ShiftID As Integer
    Public Property ShiftDate() As String

    ' ================= UI =================
    Private WithEvents HeldBillCardList1 As New HeldBillCardList
    Private WithEvents BillTranCardList1 As New BillTranCardList
    ''' <summary>
    ''' Backing field; the driver-button handler writes it directly so the selection changes without
    ''' the setter reloading transactions.
    ''' </summary>
    Private _SelectedCard As HeldBillCard = Nothing
    ' ================= PUBLIC PROPERTIES =================
    Public Property SelectedCard As HeldBillCard
        Get
            Return _SelectedCard
        End Get
        Set
            ' Every assignment, even of the same card, goes to the database again when the bill
            ' number is present; a null card or a blank bill number shows an empty BillMasterModel
            ' instead.
            _SelectedCard = Value
            ' If no card selected
            If _SelectedCard Is Nothing OrElse String.IsNullOrWhiteSpace(_SelectedCard.BillNo) Then
                BillTranCardList1.Bill = New BillMasterModel()
                Return
            End If
            ' Load transactions if bill number exists
            If Not String.IsNullOrEmpty(_SelectedCard.BillNo) Then
                Dim BillNo As String = _SelectedCard.BillNo
                LoadBillTransactions(BillNo)
            End If
        End Set
    End Property

    ' ================= GLOBALS =================
    Private selectedOrderModeId As OrderModeModel = Nothing

    ' ================= FORM LOAD =================
    Private Sub Form_HeldBills_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Styling runs first so the panels have their colours before the lists are docked into
        ' them.
        ApplyFormVisualStyle()

        ' Both lists are created in code rather than by the designer; Dock Fill and BringToFront
        ' make each one take its host panel's whole client area.
        With BillTranCardList1
            .Dock = DockStyle.Fill
            .BringToFront()
            .BackColor = Color.FromArgb(246, 249, 252)
            .Font = New Font("Segoe UI", 9.0F)
        End With
        With HeldBillCardList1
            .Dock = DockStyle.Fill
            .BringToFront()
            .BackColor = Color.FromArgb(246, 249, 252)
            .Font = New Font("Segoe UI", 9.0F)
        End With

        ' The Contains checks keep each list from being added to its panel a second time.
        If Not pnlList.Controls.Contains(Me.HeldBillCardList1) Then
            pnlList.Controls.Add(Me.HeldBillCardList1)
        End If
        If Not pnlDetails.Controls.Contains(Me.BillTranCardList1) Then
            pnlDetails.Controls.Add(Me.BillTranCardList1)
        End If

        ' Called with Nothing, the summary exits at once, so this call has no visible effect.
        UpdateModeSummary(Nothing, 0)
        ' LoadOrderModes ends by clicking a mode button, which loads that mode's held bills, so
        ' the form opens with the first mode's bills already listed.
        LoadOrderModes()
    End Sub

    ''' <summary>
    ''' If any step throws, the error is shown and the remaining styling and accessibility steps are
    ''' skipped.
    ''' </summary>
    Private Sub ApplyFormVisualStyle()
        Try
            Me.BackColor = ShellBackColor

            StyleContainerPanel(TableLayoutPanel2, Color.White)
            StyleContainerPanel(Panel1, Color.White)
            StyleContainerPanel(pnlList, Color.FromArgb(246, 249, 252))
            StyleContainerPanel(pnlDetails, Color.FromArgb(246, 249, 252))
            StyleContainerPanel(pnlFlowContainer, Color.White)
            StyleContainerPanel(FlowLayoutPanel1, Color.White)

            pnlList.Padding = New Padding(6)
            pnlDetails.Padding = New Padding(6)
            FlowLayoutPanel1.AutoScroll = True
            FlowLayoutPanel1.FlowDirection = FlowDirection.LeftToRight
            FlowLayoutPanel1.WrapContents = True

            ' Select, cancel and print share a neutral look, void gets a red tint, both collect
            ' buttons get a green tint, and Button1 is filled with the primary colour.
            StyleActionButton(Button2, Color.White, Color.FromArgb(34, 50, 68), BorderColor)
            StyleActionButton(btnReprint, Color.White, Color.FromArgb(34, 50, 68), BorderColor)
            StyleActionButton(btnModifiyBill, Color.FromArgb(255, 241, 242), DangerColor, Color.FromArgb(232, 121, 121))
            StyleActionButton(btnCollectSelected, Color.FromArgb(236, 253, 243), SuccessColor, Color.FromArgb(55, 161, 105))
            StyleActionButton(btnCollectAll, Color.FromArgb(236, 253, 243), SuccessColor, Color.FromArgb(55, 161, 105))
            StyleActionButton(Button1, PrimaryColor, Color.White, PrimaryColor)
            StyleIconButton(btnScrollLeft)
            StyleIconButton(btnScrollRight)

            ' Accessible names and tooltips describe each button's role for screen readers and
            ' mouse hover; they do not change behaviour.
            Button1.AccessibleName = "Select held order"
            Button2.AccessibleName = "Cancel held order selection"
            btnReprint.AccessibleName = "Print selected held order"
            btnModifiyBill.AccessibleName = "Void selected held order"
            btnCollectSelected.AccessibleName = "Pay selected held order"
            btnCollectAll.AccessibleName = "Pay all held orders in this mode"
            btnScrollLeft.AccessibleName = "Scroll order modes left"
            btnScrollRight.AccessibleName = "Scroll order modes right"

            _heldBillsToolTip.SetToolTip(Button1, "Select the highlighted held order")
            _heldBillsToolTip.SetToolTip(Button2, "Close without selecting an order")
            _heldBillsToolTip.SetToolTip(btnReprint, "Print the selected held order")
            _heldBillsToolTip.SetToolTip(btnModifiyBill, "Void the selected held order after permission approval")
            _heldBillsToolTip.SetToolTip(btnCollectSelected, "Collect payment for the selected held order")
            _heldBillsToolTip.SetToolTip(btnCollectAll, "Collect payment for every held order in the active mode")
            _heldBillsToolTip.SetToolTip(btnScrollLeft, "Show previous order modes")
            _heldBillsToolTip.SetToolTip(btnScrollRight, "Show next order modes")
        Catch ex As Exception
            Code.MsgBox("ApplyFormVisualStyle failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Null targets are ignored, so a missing designer control does not stop the styling pass.
    ''' </summary>
    Private Sub StyleContainerPanel(target As Control, backColor As Color)
        If target Is Nothing Then Return
        target.BackColor = backColor
        ' The margin is rebuilt from the control's own current values, so it ends up unchanged.
        target.Margin = New Padding(target.Margin.Left, target.Margin.Top, target.Margin.Right, target.Margin.Bottom)
    End Sub

    ''' <summary>
    ''' Colours for hover and press come from the button's own back colour, so each button keeps its
    ''' hue in those states.
    ''' </summary>
    Private Sub StyleActionButton(target As Button, backColor As Color, foreColor As Color, borderColor As Color)
        If target Is Nothing Then Return
        target.FlatStyle = FlatStyle.Flat
        target.UseVisualStyleBackColor = False
        target.BackColor = backColor
        target.ForeColor = foreColor
        target.Font = New Font("Segoe UI Semibold", 9.25F, FontStyle.Bold)
        target.TextImageRelation = TextImageRelation.ImageBeforeText
        target.ImageAlign = ContentAlignment.MiddleLeft
        target.TextAlign = ContentAlignment.MiddleRight
        target.Padding = New Padding(8, 0, 10, 0)
        target.FlatAppearance.BorderSize = 1
        target.FlatAppearance.BorderColor = borderColor
        ' ControlPaint.Light with 0.12 gives a slightly lighter hover shade, and ControlPaint.Dark
        ' with 0.05 gives a slightly darker pressed shade.
        target.FlatAppearance.MouseOverBackColor = ControlPaint.Light(backColor, 0.12F)
        target.FlatAppearance.MouseDownBackColor = ControlPaint.Dark(backColor, 0.05F)
    End Sub

    ''' <summary>
    ''' The text is cleared so the scroll buttons show only their image, centred.
    ''' </summary>
    Private Sub StyleIconButton(target As Button)
        If target Is Nothing Then Return
        target.FlatStyle = FlatStyle.Flat
        target.UseVisualStyleBackColor = False
        target.BackColor = Color.White
        target.FlatAppearance.BorderSize = 1
        target.FlatAppearance.BorderColor = BorderColor
        target.FlatAppearance.MouseOverBackColor = Color.FromArgb(238, 246, 255)
        target.FlatAppearance.MouseDownBackColor = Color.FromArgb(220, 235, 255)
        target.Text = String.Empty
        target.ImageAlign = ContentAlignment.MiddleCenter
    End Sub

    ''' <summary>
    ''' Any nonzero Code.Selected_language counts as Arabic; if the value cannot be converted to an
    ''' integer, English is assumed.
    ''' </summary>
    Private Function IsArabicLanguage() As Boolean
        Try
            Return CInt(Code.Selected_language) <> 0
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the Arabic name when Arabic is active and that name is not blank; otherwise uses the
    ''' English name. SafeRowString turns a missing column or a null into an empty string.
    ''' </summary>
    Private Function GetOrderModeDisplayName(row As DataRow) As String
        If row Is Nothing Then Return String.Empty

        If IsArabicLanguage() Then
            Dim arabicName As String = SafeRowString(row, "orderModeArname")
            If Not String.IsNullOrWhiteSpace(arabicName) Then Return arabicName
        End If

        Return SafeRowString(row, "orderModeEnName")
    End Function

    ''' <summary>
    ''' Model overload used for summaries; it trims the chosen name, and a null English name becomes
    ''' an empty string.
    ''' </summary>
    Private Function GetOrderModeDisplayName(orderMode As OrderModeModel) As String
        If orderMode Is Nothing Then Return String.Empty
        If IsArabicLanguage() AndAlso Not String.IsNullOrWhiteSpace(orderMode.orderModeArName) Then
            Return orderMode.orderModeArName.Trim()
        End If

        Return (If(orderMode.orderModeEnName, String.Empty)).Trim()
    End Function

    ''' <summary>
    ''' modeRequireID 1 means dine-in and 2 means delivery; any other value, including 0 from an
    ''' unreadable row, counts as takeaway. GetHeldBillsSql switches on the same values.
    ''' </summary>
    Private Function GetOrderModeTypeName(orderMode As OrderModeModel) As String
        If orderMode Is Nothing Then Return "No mode selected"

        Select Case orderMode.modeRequireID
            Case 1
                Return "Dine-in"
            Case 2
                Return "Delivery / customer"
            Case Else
                Return "Takeaway / counter"
        End Select
    End Function

    ''' <summary>
    ''' Returns at once for Nothing. Otherwise it builds a mode label, falling back to "Mode 7" when
    ''' both names are blank for mode ID 7, and picks "order" for a count of exactly 1 and "orders"
    ''' for any other count.
    ''' </summary>
    Private Sub UpdateModeSummary(orderMode As OrderModeModel, orderCount As Integer)
        Try
            If orderMode Is Nothing Then
                Exit Sub
            End If

            Dim modeName As String = GetOrderModeDisplayName(orderMode)
            If String.IsNullOrWhiteSpace(modeName) Then
                modeName = "Mode " & orderMode.orderModeID.ToString()
            End If

            Dim itemWord As String = If(orderCount = 1, "order", "orders")
        Catch ex As Exception
            Code.MsgBox("UpdateModeSummary failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Assigns through the property, not the field, so the setter loads the card's transactions;
    ''' any exception from that load is shown here.
    ''' </summary>
    Private Sub HeldBillCardList1_SelectedCardChanged(sender As Object, e As HeldBillSelectedEventArgs) Handles HeldBillCardList1.SelectedCardChanged
        Try
            Me.SelectedCard = e.Card
        Catch ex As Exception
            Code.MsgBox("Failed to open held bill: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' ================= LOAD ORDER MODES =================
    Private Sub LoadOrderModes()
        ' Without a connection the method returns silently and the existing buttons stay in place.
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Exit Sub

            dtOrderModes = New DataTable()

            ' Returns one row per mode in OrderModesMaster, including modes with no held bills.
            ' The subquery counts this branch's held bills, and ISNULL makes a null Cancled value
            ' count as not cancelled.
            Dim sql As String =
"SELECT DISTINCT
       om.orderModeID,
       om.orderModeEnName,
       om.orderModeArname,
       om.img,
       om.modeRequireID,
       om.priceListCode,
       (SELECT COUNT(1)
        FROM Bill_Mast bm
        WHERE bm.status = 'H'
          AND ISNULL(bm.Cancled,'N') <> 'Y'
          AND bm.orderMode = om.orderModeID
          AND bm.branch_code = @branch_code) AS billCount
FROM OrderModesMaster om
ORDER BY om.orderModeID;"

            Try
                Using cmd As New SqlCommand(sql, con)
                    ' A CommandTimeout of 0 makes the command wait without limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Code.Branch_Code
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dtOrderModes)
                    End Using
                End Using

                ' Old buttons are removed before new ones are added, so repeated loads do not
                ' duplicate modes.
                DisposeOrderModeButtons()

                Dim firstButton As BadgeButton = Nothing
                ' Remembers the previously chosen mode ID so that a reload, such as the one after
                ' collecting, selects the same mode again; 0 means no mode was chosen yet.
                Dim selectedOrderModeIdValue As Integer = If(selectedOrderModeId Is Nothing, 0, selectedOrderModeId.orderModeID)

                ' Layout is suspended while the buttons are added so the panel lays out once
                ' instead of after each addition.
                FlowLayoutPanel1.SuspendLayout()
                Try
                    For Each row As DataRow In dtOrderModes.Rows
                        Dim orderMode As OrderModeModel = BuildOrderModeModel(row)
                        Dim btn As New BadgeButton()
                        ConfigureOrderModeButton(btn, row, orderMode)

                        ' The img column holds a Base64 image. A 30x30 copy is made before the
                        ' decoded image is disposed, so the button owns its own bitmap.
                        If IsDBNull(row("img")) = False Then
                            Using img = LanriDex.LanriDex.Base64ToImage(CStr(row("img")))
                                If img IsNot Nothing Then
                                    btn.Image = New Bitmap(img, New Size(30, 30))
                                    btn.ImageAlign = ContentAlignment.MiddleLeft
                                End If
                            End Using
                        End If

                        AddHandler btn.Click, AddressOf OrderModeButton_Click
                        FlowLayoutPanel1.Controls.Add(btn)

                        ' If mode 3 was chosen before, the mode 3 button is picked; if nothing was
                        ' chosen, the first button is picked. If mode 3 no longer exists, no
                        ' button is picked and no mode is clicked.
                        If selectedOrderModeIdValue > 0 AndAlso orderMode.orderModeID = selectedOrderModeIdValue Then
                            firstButton = btn
                        ElseIf selectedOrderModeIdValue = 0 AndAlso firstButton Is Nothing Then
                            firstButton = btn
                        End If
                    Next
                Finally
                    ' ResumeLayout(False) defers layout until the scroll position is reset and
                    ' PerformLayout runs explicitly.
                    FlowLayoutPanel1.ResumeLayout(False)
                End Try

                ' Scrolling is reset to the start so the rebuilt buttons are shown from the first
                ' one.
                FlowLayoutPanel1.AutoScrollPosition = Point.Empty
                FlowLayoutPanel1.PerformLayout()

                If firstButton IsNot Nothing Then
                    ' Calling the click handler directly highlights the button and loads its held
                    ' bills exactly as a user click would.
                    OrderModeButton_Click(firstButton, EventArgs.Empty)
                ElseIf FlowLayoutPanel1.Controls.Count = 0 Then
                    ' With no modes at all there is nothing to select, so the summary gets
                    ' Nothing.
                    UpdateModeSummary(Nothing, 0)
                End If

            Catch ex As Exception
                Code.MsgBox("LoadOrderModes: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Walks backwards because RemoveAt shifts later indexes down. Each control is disposed
    ''' explicitly because removing it from the collection does not release it, and click handlers
    ''' are detached first.
    ''' </summary>
    Private Sub DisposeOrderModeButtons()
        For i As Integer = FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            Dim oldControl As Control = FlowLayoutPanel1.Controls(i)
            Dim oldButton As BadgeButton = TryCast(oldControl, BadgeButton)
            If oldButton IsNot Nothing Then
                RemoveHandler oldButton.Click, AddressOf OrderModeButton_Click
            End If
            FlowLayoutPanel1.Controls.RemoveAt(i)
            oldControl.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Missing or null columns become 0 or an empty string, and a blank price list code falls back
    ''' to Code.Default_Price_List_code.
    ''' </summary>
    Private Function BuildOrderModeModel(row As DataRow) As OrderModeModel
        Dim orderMode As New OrderModeModel()

        With orderMode
            .orderModeID = SafeRowInt(row, "orderModeID")
            .orderModeEnName = SafeRowString(row, "orderModeEnName")
            .orderModeArName = SafeRowString(row, "orderModeArname")
            .modeRequireID = SafeRowInt(row, "modeRequireID")
            .priceListCode = SafeRowString(row, "priceListCode", Code.Default_Price_List_code)
        End With

        Return orderMode
    End Function

    ''' <summary>
    ''' The model is stored in Tag so that OrderModeButton_Click can read it back; the badge and
    ''' tooltip take their count from the query's billCount.
    ''' </summary>
    Private Sub ConfigureOrderModeButton(btn As BadgeButton, row As DataRow, orderMode As OrderModeModel)
        If btn Is Nothing Then Exit Sub

        Dim modeName = GetOrderModeDisplayName(row)
        If String.IsNullOrWhiteSpace(modeName) Then
            modeName = "Mode " & orderMode.orderModeID.ToString()
        End If

        btn.Text = modeName
        btn.Tag = orderMode
        btn.Height = 48
        btn.Width = 166
        btn.Margin = New Padding(4, 2, 8, 4)
        btn.Font = New Font("Segoe UI Semibold", 8.8F, FontStyle.Bold)
        btn.ForeColor = Color.FromArgb(34, 50, 68)
        btn.BackColor = Color.White
        btn.FlatStyle = FlatStyle.Flat
        btn.TextAlign = ContentAlignment.MiddleCenter
        btn.ImageAlign = ContentAlignment.MiddleLeft
        btn.TextImageRelation = TextImageRelation.ImageBeforeText
        btn.SelectedBackColor = Color.FromArgb(220, 235, 255)
        btn.SelectedBorderColor = PrimaryColor
        btn.SelectedBorderWidth = 2
        btn.BadgeBackColor = Color.FromArgb(220, 38, 38)
        btn.AccessibleName = "Order mode " & modeName

        ' A mode with 4 held bills shows a badge of 4 and the tooltip "<name> - 4 held orders"; a
        ' missing or non-numeric count reads as 0.
        Dim billCount As Integer = SafeRowInt(row, "billCount")
        btn.BadgeCount = billCount
        _heldBillsToolTip.SetToolTip(btn, modeName & " - " & billCount.ToString("0") & " held orders")
    End Sub

    ''' <summary>
    ''' Returns the fallback for a null row, a missing column, DBNull, or text that is blank after
    ''' trimming; otherwise returns the trimmed text.
    ''' </summary>
    Private Function SafeRowString(row As DataRow, col As String, Optional fallback As String = "") As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(col) OrElse IsDBNull(row(col)) Then Return fallback
        Dim value = Convert.ToString(row(col)).Trim()
        If String.IsNullOrWhiteSpace(value) Then Return fallback
        Return value
    End Function

    ''' <summary>
    ''' Parsing failures leave 0: a decimal value such as 12.5 converts to "12.5", which
    ''' Integer.TryParse rejects.
    ''' </summary>
    Private Function SafeRowInt(row As DataRow, col As String) As Integer
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(col) OrElse IsDBNull(row(col)) Then Return 0
        Dim value As Integer = 0
        Integer.TryParse(Convert.ToString(row(col)), value)
        Return value
    End Function

    ' ================= ORDER MODE CLICK =================
    Private Sub OrderModeButton_Click(sender As Object, e As EventArgs)

        Try
            ' Only BadgeButton senders are handled, and both real clicks and the call from
            ' LoadOrderModes pass one.
            Dim btn = TryCast(sender, BadgeButton)
            If btn Is Nothing Then Exit Sub
            ' Reset visual state for all mode buttons
            For Each ctrl As Control In Me.FlowLayoutPanel1.Controls
                Dim other = TryCast(ctrl, BadgeButton)
                If other IsNot Nothing Then other.IsSelected = False
            Next
            btn.IsSelected = True

            'Retrieve the associated order mode model
            '   (stored in Tag when creating buttons)
            Dim orderMode = TryCast(btn.Tag, OrderModeModel)
            ' A button without a model in Tag keeps its highlight but loads nothing and leaves the
            ' previous mode's bills listed.
            If orderMode Is Nothing Then Exit Sub

            ' Keep track of the selected order mode
            selectedOrderModeId = orderMode

            '  Clear previous transaction view
            BillTranCardList1.Bill = New BillMasterModel()

            ' Load held bills for selected mode
            LoadHeldBills(selectedOrderModeId)


        Catch ex As Exception
            Code.MsgBox("OrderModeButton_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' ================= LOAD HELD BILLS =================
    Private Sub LoadHeldBills(orderMode As OrderModeModel)
        ' Cleared first, so when no connection is available dtHeldBills stays Nothing and
        ' ExtractHeldBills returns an empty list.
        dtHeldBills = Nothing

        If orderMode Is Nothing Then
            UpdateModeSummary(Nothing, 0)
            HeldBillCardList1.SetData(New DataTable(), 0) ' Clear list if no mode selected
            BillTranCardList1.Bill = New BillMasterModel()
        Else
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub

                Try
                    ' For delivery modes the driver column is resolved on this same connection
                    ' before the SQL is built, because the delivery query embeds that column name.
                    If orderMode IsNot Nothing AndAlso orderMode.modeRequireID = 2 AndAlso String.IsNullOrWhiteSpace(_driverColumnName) Then
                        _driverColumnName = ResolveDriverColumnName(con)
                    End If

                    ' The query shape follows modeRequireID; every shape returns bill_no and
                    ' branch_code, which the collect and reprint paths read.
                    Dim sql As String = GetHeldBillsSql(orderMode.modeRequireID)
                    If String.IsNullOrWhiteSpace(sql) Then Exit Sub

                    dtHeldBills = New DataTable()
                    Using cmd As New SqlCommand(sql, con)
                        cmd.CommandTimeout = 0
                        ' Both values are parameters; only the driver column name is concatenated
                        ' into the SQL text.
                        cmd.Parameters.Add("@orderModeID", SqlDbType.Int).Value = orderMode.orderModeID
                        cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = Code.Branch_Code
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(dtHeldBills)
                        End Using
                    End Using

                    ' The card list gets the rows together with modeRequireID, and the summary
                    ' gets the row count.
                    HeldBillCardList1.SetData(dtHeldBills, orderMode.modeRequireID)
                    UpdateModeSummary(orderMode, If(dtHeldBills Is Nothing, 0, dtHeldBills.Rows.Count))

                Catch ex As Exception
                    Code.MsgBox("Failed to load held bills: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    ' On failure the summary shows zero orders, while dtHeldBills may hold a new,
                    ' partly filled table.
                    UpdateModeSummary(orderMode, 0)
                End Try


            End Using
        End If
    End Sub

    ''' <summary>
    ''' All three queries share the same filter on held, not-cancelled bills for this mode and
    ''' branch, and sort by stampdatetime newest first. Dine-in adds table, section, status, user
    ''' and POS details; delivery adds customer, driver and address details.
    ''' </summary>
    Private Function GetHeldBillsSql(modeRequireID As Integer) As String
        Select Case modeRequireID
            Case 1
                ' LEFT JOINs keep held bills that have no table transaction, with ISNULL supplying
                ' empty strings and zeros; DISTINCT collapses identical rows produced by the
                ' joins.
                Return "SELECT DISTINCT
       bm.bill_no,
       bm.branch_code,
       bm.Net_Amt AS net_amt,
       bm.stampdatetime AS sales_date,
       bm.pos_id,
       bm.loc_code,
       bm.shift_id,
       bm.orderMode,
       om.orderModeEnName AS order_mode_name,
       om.orderModeArname AS order_mode_ar_name,
       om.modeRequireID,
       ISNULL(rsm.sectionEnName,'') AS sectionEnName,
       ISNULL(rsm.sectionArName,'') AS sectionArName,
       ISNULL(rtm.tableCode,'') AS tableCode,
       ISNULL(rtm.tableEnName,'') AS tableEnName,
       ISNULL(rtm.tableArName,'') AS tableArName,
       ISNULL(rts.statusEnName,'') AS tableStatusName,
       ISNULL(rts.statusArName,'') AS tableStatusArName,
       ISNULL(rtt.guestCount,0) AS guestCount,
       ISNULL(rtm.seatsCount,0) AS seatsCount,
       ISNULL(rtm.requestGuestCount,0) AS requestGuestCount,
       ISNULL(rtt.userID,'') AS userID,
       ISNULL(um.User_Name,'') AS User_Name,
       ISNULL(pm.Pos_Name,'') AS Pos_Name
FROM Bill_Mast bm
JOIN OrderModesMaster om ON bm.orderMode = om.orderModeID
LEFT JOIN RestaurantTableTran rtt ON rtt.billNo = bm.bill_no AND rtt.branchCode = bm.branch_code
LEFT JOIN RestaurantTableMaster rtm ON rtt.tableID = rtm.tableID
LEFT JOIN RestaurantTableStatusMaster rts ON rtt.tableStatusID = rts.tableStatusID
LEFT JOIN RestaurantSectionMaster rsm ON rtt.sectionID = rsm.sectionID
LEFT JOIN UserMast um ON rtt.userID = um.User_Id
LEFT JOIN posmaster pm ON um.trn = pm.trn AND bm.pos_id = pm.Pos_id
WHERE bm.status = 'H'
  AND ISNULL(bm.Cancled,'N') <> 'Y'
  AND bm.orderMode = @orderModeID
  AND bm.branch_code = @branch_code
ORDER BY sales_date DESC;"

            Case 2
                ' When no driver column is known, placeholder values of 0 and an empty string keep
                ' driver_id and driver_name in the result, so the columns match in both cases.
                Dim driverSelect = "CAST(0 AS INT) AS driver_id, CAST('' AS VARCHAR(200)) AS driver_name,"
                Dim driverJoin = ""
                If Not String.IsNullOrWhiteSpace(_driverColumnName) Then
                    ' If delivery_driver_id was resolved, it is selected as driver_id and joined
                    ' to sys_driver_master to fetch the English driver name.
                    driverSelect = "ISNULL(bm." & _driverColumnName & ",0) AS driver_id, ISNULL(dm.driver_en_name,'') AS driver_name,"
                    driverJoin = "LEFT JOIN sys_driver_master dm ON bm." & _driverColumnName & " = dm.driver_id"
                End If

                ' OUTER APPLY with TOP 1 attaches at most one address row per bill, so several
                ' matching address rows cannot multiply a bill, and bills with no address are
                ' kept.
                Return "SELECT DISTINCT
       bm.bill_no,
       bm.branch_code,
       bm.stampdatetime AS sales_date,
       bm.pos_id,
       bm.loc_code,
       bm.shift_id,
       bm.amt,
       bm.net_amt,
       bm.disc_amt,
       bm.vat_amt,
       bm.cust_id,
       bm.orderMode,
       om.orderModeEnName AS order_mode_name,
       om.orderModeArname AS order_mode_ar_name,
       om.modeRequireID,
       ISNULL(cm.NAME,'') AS cust_name,
       ISNULL(cm.MOBILE,'') AS cust_mobile,
       " & driverSelect & "
       ISNULL(ca.full_address,'') AS full_address,
       ISNULL(sc.cityEnName,'') AS cityEnName,
       ISNULL(sc.cityArName,'') AS cityArName
FROM Bill_Mast bm
JOIN OrderModesMaster om ON bm.orderMode = om.orderModeID
LEFT JOIN cust_master cm ON bm.Cust_Id = cm.CODE
" & driverJoin & "
OUTER APPLY (
    SELECT TOP 1 *
    FROM cust_address_master
    WHERE address_code = bm.addressCode
    ORDER BY address_code DESC
) ca
LEFT JOIN sysCityMaster sc ON ca.city = sc.cityID
WHERE bm.status = 'H'
  AND ISNULL(bm.Cancled,'N') <> 'Y'
  AND bm.orderMode = @orderModeID
  AND bm.branch_code = @branch_code
ORDER BY sales_date DESC;"

            Case Else
                ' Takeaway and any other type use a LEFT JOIN to the modes table, so a bill whose
                ' mode row is missing still appears with empty mode names.
                Return "SELECT DISTINCT
       bm.bill_no,
       bm.branch_code,
       bm.stampdatetime AS sales_date,
       bm.pos_id,
       bm.loc_code,
       bm.Shift_Id,
       bm.Amt,
       bm.Net_Amt AS net_amt,
       bm.Disc_amt,
       bm.vat_amt,
       bm.Cust_Id,
       bm.orderMode,
       om.orderModeEnName AS order_mode_name,
       om.orderModeArname AS order_mode_ar_name,
       om.modeRequireID
FROM dbo.Bill_Mast AS bm
LEFT JOIN dbo.OrderModesMaster AS om ON bm.orderMode = om.orderModeID
WHERE bm.status = 'H'
  AND ISNULL(bm.Cancled,'N') <> 'Y'
  AND bm.orderMode = @orderModeID
  AND bm.branch_code = @branch_code
ORDER BY sales_date DESC;"
        End Select
    End Function

    ''' <summary>
    ''' Builds one single-row SELECT per candidate, each guarded by COL_LENGTH being not null, so
    ''' only columns that exist in Bill_Mast produce rows. TOP 1 ordered by position returns the
    ''' earliest candidate: if both driver_id and deliveryDriverId exist, the result is driver_id.
    ''' It returns an empty string when the connection is not open.
    ''' </summary>
    Private Function ResolveDriverColumnName(con As SqlConnection) As String
        If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return ""

        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT TOP 1 col_name")
        sql.AppendLine("FROM (")
        For i As Integer = 0 To _supportedDriverColumns.Length - 1
            If i > 0 Then sql.AppendLine("UNION ALL")
            ' ord is the candidate's 1-based position in _supportedDriverColumns, and it fixes the
            ' priority.
            sql.AppendLine("    SELECT " & (i + 1).ToString() & " AS ord, '" & _supportedDriverColumns(i) & "' AS col_name")
            sql.AppendLine("    WHERE COL_LENGTH('Bill_Mast','" & _supportedDriverColumns(i) & "') IS NOT NULL")
        Next
        sql.AppendLine(") x")
        sql.AppendLine("ORDER BY ord;")

        Using cmd As New SqlCommand(sql.ToString(), con)
            cmd.CommandTimeout = 0
            Dim result = cmd.ExecuteScalar()
            ' ExecuteScalar gives Nothing when no candidate exists, which becomes an empty string.
            If result Is Nothing OrElse IsDBNull(result) Then Return ""
            Return result.ToString().Trim()
        End Using
    End Function

    ''' <summary>
    ''' Returns True at once when a column is cached. Otherwise it resolves the column on its own
    ''' connection, and if none is found it shows the expected names and returns False.
    ''' </summary>
    Private Function EnsureDriverStorageAvailable() As Boolean
        If Not String.IsNullOrWhiteSpace(_driverColumnName) Then Return True

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return False
            _driverColumnName = ResolveDriverColumnName(con)
        End Using

        If Not String.IsNullOrWhiteSpace(_driverColumnName) Then Return True

        Code.MsgBox("Driver assignment requires a driver column in Bill_Mast. Expected one of: " & String.Join(", ", _supportedDriverColumns), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Return False
    End Function

    ''' <summary>
    ''' Rejects a blank bill number or a driver ID that is not positive, and updates only the bill
    ''' in the current branch. It depends on _driverColumnName having been set by
    ''' EnsureDriverStorageAvailable, and returns True when at least one row changed.
    ''' </summary>
    Private Function AssignOrderToDriver(billNo As String, driverId As Integer) As Boolean
        If String.IsNullOrWhiteSpace(billNo) OrElse driverId <= 0 Then Return False

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return False

            Dim sql As String = "UPDATE Bill_Mast SET " & _driverColumnName & " = @driver_id WHERE bill_no = @bill_no AND branch_code = @branch_code;"
            Using cmd As New SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@driver_id", driverId)
                cmd.Parameters.AddWithValue("@bill_no", billNo)
                cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' When the selected card is a DeliveryCard, its current driver is passed to the dialog;
    ''' cancelling or choosing no driver returns Nothing.
    ''' </summary>
    Private Function ChooseDriver() As frmChooseDeliveryDriver.DriverSelectResult
        Using frm As New frmChooseDeliveryDriver()
            Dim deliveryCard = TryCast(SelectedCard, DeliveryCard)
            If deliveryCard IsNot Nothing Then
                frm.CurrentDriverId = deliveryCard.DriverId
            End If

            If frm.ShowDialog() <> DialogResult.OK Then Return Nothing
            If frm.SelectedDriver Is Nothing Then Return Nothing
            Return frm.SelectedDriver
        End Using
    End Function


    ' ================= LOAD BILL TRANSACTIONS =================
    Private Sub LoadBillTransactions(billNo As String)
        Try
            Using con = Code.GetConnection(60)
                ' A missing or closed connection exits without touching the detail view, so it
                ' keeps showing its previous bill.
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Exit Sub
                End If

                ' Fill bill details using shared POS reader
                Dim billMaster As BillMasterModel = POSBillReader.FillBillModel(con, billNo, Code.Branch_Code)
                ' If FillBillModel returns Nothing, the null-conditional operators carry Nothing
                ' through, and the detail list is given Nothing rather than an empty model.
                Dim tranList As List(Of LanriDex.BillTransaction) = billMaster?.TranList

                If tranList Is Nothing Then
                    tranList = New List(Of LanriDex.BillTransaction)()
                End If

                ' Assign bill with transactions to UI control
                BillTranCardList1.Bill = billMaster?.Clone()
            End Using

        Catch ex As Exception

            Code.MsgBox("LoadBillTransactions: " & ex.Message, MsgBoxStyle.Critical, "LoadBillTransactions", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try


    End Sub

    ' ================= SCROLL =================
    Private Sub btnScrollLeft_Click(sender As Object, e As EventArgs) Handles btnScrollLeft.Click
        ' Each click moves the mode strip 220 pixels; a negative delta scrolls back.
        ScrollOrderModes(-220)
    End Sub

    Private Sub btnScrollRight_Click(sender As Object, e As EventArgs) Handles btnScrollRight.Click
        ScrollOrderModes(220)
    End Sub

    ''' <summary>
    ''' The scroll position is clamped between 0 and the scroll maximum minus the visible size. For
    ''' example, at 100 with a maximum of 300, a delta of 220 gives min(300, 320) = 300, and a delta
    ''' of -220 gives max(0, -120) = 0. AutoScrollPosition reads back negative, hence Math.Abs.
    ''' </summary>
    Private Sub ScrollOrderModes(delta As Integer)
        Try
            If FlowLayoutPanel1 Is Nothing Then Exit Sub

            ' ApplyFormVisualStyle turns wrapping on, so in practice the vertical branch runs; the
            ' horizontal branch handles a panel that does not wrap.
            If FlowLayoutPanel1.WrapContents Then
                Dim currentY As Integer = Math.Abs(FlowLayoutPanel1.AutoScrollPosition.Y)
                Dim maxY As Integer = Math.Max(0, FlowLayoutPanel1.VerticalScroll.Maximum - FlowLayoutPanel1.ClientSize.Height)
                Dim nextY As Integer = Math.Max(0, Math.Min(maxY, currentY + delta))
                FlowLayoutPanel1.AutoScrollPosition = New Point(0, nextY)
            Else
                Dim currentX As Integer = Math.Abs(FlowLayoutPanel1.AutoScrollPosition.X)
                Dim maxX As Integer = Math.Max(0, FlowLayoutPanel1.HorizontalScroll.Maximum - FlowLayoutPanel1.ClientSize.Width)
                Dim nextX As Integer = Math.Max(0, Math.Min(maxX, currentX + delta))
                FlowLayoutPanel1.AutoScrollPosition = New Point(nextX, 0)
            End If
            FlowLayoutPanel1.PerformLayout()
        Catch ex As Exception
            Code.MsgBox("ScrollOrderModes failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Setting DialogResult closes a modally shown form with Cancel.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The form returns OK only when a card is selected; otherwise the click does nothing.
        If Not IsNothing(SelectedCard) Then DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

#Region "Collect All Button Process"
    ''' <summary>
    ''' Printing requires loaded held bills and a bill number that parses as a positive integer.
    ''' "A12" is skipped without a message, and "0012" is sent as "12".
    ''' </summary>
    Public Sub btnReprint_Click(sender As Object, e As EventArgs) Handles btnReprint.Click
        Try
            If Not IsNothing(SelectedCard) Then
                If dtHeldBills Is Nothing Then Exit Sub
                Dim billNo As Integer = 0
                Dim tmp As String = SelectedCard.BillNo
                If tmp IsNot Nothing Then
                    Integer.TryParse(tmp.ToString(), billNo)
                End If

                If billNo > 0 Then
                    Code.PrintBill(CStr(billNo), Code.Branch_Code, True, "Printing...")
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("btnReprint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnReprint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The user-right check runs before any database read; a False result ends the action without a
    ''' message.
    ''' </summary>
    Private Sub btnModifiyBill_Click(sender As Object, e As EventArgs) Handles btnModifiyBill.Click
        If SelectedCard Is Nothing Then Exit Sub

        Dim user = Code.usr_id, mainMenuID = 509, is_mainMenu = True, MsgError As String = Nothing
        Dim ret = Code.Get_New_User_Right_System(mainMenuID, user, is_mainMenu, MsgError)
        Dim res As Boolean = CBool(ret)
        If res = False Then Exit Sub

        Dim billMaster As BillMasterModel = Nothing
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Exit Sub
                End If
                ' The bill is read fresh from the database for the current branch rather than
                ' taken from the card's data.
                billMaster = POSBillReader.FillBillModel(con, SelectedCard.BillNo, Code.Branch_Code)
            End Using

            If billMaster Is Nothing Then
                Code.MsgBox("Bill details not found for Bill No: " & SelectedCard.BillNo, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The void form gets a clone of the bill, and the list is reloaded only when that form
            ' returns OK.
            Using frm As New frmVoidBill(ShiftID, ShiftDate, billMaster.Clone(), user)
                If frm.ShowDialog() = DialogResult.OK Then
                    If selectedOrderModeId IsNot Nothing Then
                        LoadHeldBills(selectedOrderModeId)
                    End If
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to modify bill: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only in a delivery mode and for a card with a bill number. The driver column must be
    ''' resolvable before the dialog opens, and the user must confirm before Bill_Mast is updated.
    ''' On success the list is reloaded so the card shows the new driver.
    ''' </summary>
    Private Sub HeldBillCardList1_DriverButtonClicked(sender As Object, e As DeliveryCard) Handles HeldBillCardList1.DriverButtonClicked
        Try
            If selectedOrderModeId Is Nothing OrElse selectedOrderModeId.modeRequireID <> 2 Then Exit Sub
            If e Is Nothing OrElse String.IsNullOrWhiteSpace(e.BillNo) Then Exit Sub
            If Not EnsureDriverStorageAvailable() Then Exit Sub

            ' Setting the field, not the property, lets ChooseDriver read the clicked card without
            ' reloading its transactions.
            _SelectedCard = e

            Dim result = ChooseDriver()
            If result Is Nothing Then Exit Sub

            ' Any answer other than Yes cancels the assignment.
            If Code.MsgBox("Assign order " & e.BillNo & " to driver " & result.DriverEnName & "?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            If AssignOrderToDriver(e.BillNo, result.DriverID) Then
                Code.MsgBox("Order " & e.BillNo & " assigned to " & result.DriverEnName, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                LoadHeldBills(selectedOrderModeId)
            Else
                Code.MsgBox("No order was updated for bill " & e.BillNo, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox("Failed to assign driver: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Collecting every bill in the mode never offers to print; collecting the selected bill passes
    ''' True and can.
    ''' </summary>
    Private Sub btnCollectAll_Click(sender As Object, e As EventArgs) Handles btnCollectAll.Click
        CollectProcess(PayMode.AllInvoice, False)
    End Sub

    ''' <summary>
    ''' Steps run in this order: prepare the payment context, pick bills, pick the payment method,
    ''' disable the form, show progress, pay each bill, optionally print, report the result, and
    ''' reload the modes. Finally re-enables the form and closes progress even after an early exit
    ''' or an exception.
    ''' </summary>
    Public Sub CollectProcess(_paymode As PayMode, Optional Print As Boolean = False)
        Dim frmProgress As frmProgressCancel = Nothing
        Try
            If _payCtx Is Nothing Then InitPayProcessor()
            ' Extract bill numbers from dtHeldBills
            Dim heldBills = ExtractHeldBills(_paymode)
            ' An empty list, from no loaded rows or from SelectedOnly with no card, ends the
            ' process before any dialog opens.
            If heldBills Is Nothing OrElse heldBills.Count = 0 Then Exit Sub

            ' Get selected payment methods (assuming first selected payment method is used)
            Dim selectedPayment = GetSelectedPaymentList()
            If selectedPayment Is Nothing Then Exit Sub


            ' The form is disabled because the progress updates call DoEvents, which would
            ' otherwise let the user change mode or start a second collect while the loop runs.
            Me.Enabled = False
            frmProgress = CreateCollectProgressForm(heldBills.Count)

            Dim successCount As Integer = 0
            Dim failCount As Integer = 0
            Dim isCancelled As Boolean = False

            ProcessHeldBills(heldBills, selectedPayment, frmProgress, successCount, failCount, isCancelled)

            ' Printing is offered only when Print is set, at least one bill succeeded, none
            ' failed, and the run was not cancelled.
            If successCount > 0 AndAlso failCount = 0 AndAlso isCancelled = False Then

                If Print Then
                    If Code.MsgBox("All bills collected successfully. Do you want to print the receipts?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                        For Each billRef In heldBills
                            ' Each receipt prints with its own row's branch; a bill number that
                            ' Convert.ToInt32 cannot parse throws and ends in the outer Catch.
                            Code.PrintBill(CStr(Convert.ToInt32(billRef.BillNo)), billRef.BranchCode, True, "Printing...")
                        Next
                    End If
                End If
            End If

            ' After the result message, the mode buttons are rebuilt. That refreshes the badge
            ' counts and reselects the same mode through selectedOrderModeId, which reloads its
            ' bills.
            ShowCollectAllResult(successCount, failCount, isCancelled)

            ' Refresh list after collecting all
            LoadOrderModes()

        Catch ex As Exception
            Code.MsgBox("btnCollectAll_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Me.Enabled = True
            CloseProgressForm(frmProgress)
        End Try
    End Sub

    ''' <summary>
    ''' In AllInvoice mode every row with a non-blank bill_no is taken, and a blank branch falls
    ''' back to Code.Branch_Code. In SelectedOnly mode the card's bill is matched to its row,
    ''' ignoring case, to find that row's branch.
    ''' </summary>
    Private Function ExtractHeldBills(_paymode As PayMode) As List(Of HeldBillRef)
        Dim heldBills As New List(Of HeldBillRef)()
        Try
            If dtHeldBills Is Nothing OrElse dtHeldBills.Rows.Count = 0 Then Return heldBills

            If _paymode = PayMode.AllInvoice Then
                For Each row As DataRow In dtHeldBills.Rows
                    Dim billNo As String = Convert.ToString(row("bill_no")).Trim()
                    If String.IsNullOrWhiteSpace(billNo) Then Continue For
                    Dim branchCode As String = Convert.ToString(row("branch_code")).Trim()
                    If String.IsNullOrWhiteSpace(branchCode) Then branchCode = Code.Branch_Code
                    heldBills.Add(New HeldBillRef() With {
                        .BillNo = billNo,
                        .BranchCode = branchCode
                    })
                Next

                Return heldBills
            End If

            If SelectedCard Is Nothing OrElse String.IsNullOrWhiteSpace(SelectedCard.BillNo) Then
                Code.MsgBox("Please select a held bill first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return heldBills
            End If

            Dim selectedBillNo As String = SelectedCard.BillNo.Trim()
            ' If no row matches the card's bill, the current branch is used.
            Dim selectedBranchCode As String = Code.Branch_Code


            For Each row As DataRow In dtHeldBills.Rows
                If String.Equals(Convert.ToString(row("bill_no")).Trim(), selectedBillNo, StringComparison.OrdinalIgnoreCase) Then
                    selectedBranchCode = Convert.ToString(row("branch_code")).Trim()
                    Exit For
                End If
            Next

            If String.IsNullOrWhiteSpace(selectedBranchCode) Then selectedBranchCode = Code.Branch_Code

            heldBills.Add(New HeldBillRef() With {
                .BillNo = selectedBillNo,
                .BranchCode = selectedBranchCode
            })

        Catch ex As Exception
            Code.MsgBox("ExtractHeldBills failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return heldBills
    End Function
    ''' <summary>
    ''' The dialog's chosen method becomes a one-element PaymentDetail list, and amounts are filled
    ''' in later for each bill. Cancelling or confirming without a method returns Nothing, which
    ''' stops the collect.
    ''' </summary>
    Private Function GetSelectedPaymentList() As List(Of PaymentDetail)
        Try
            Using payFrm As New frmSelectPaymentMethod()

                If payFrm.ShowDialog() <> DialogResult.OK Then Return Nothing

                If payFrm.SelectedPaymentMethod Is Nothing Then
                    Code.MsgBox("Please select payment details.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return Nothing
                End If

                Dim SelectedPayment As New List(Of PaymentDetail)

                Dim pay As New PaymentDetail
                With pay
                    .AccRef = payFrm.SelectedPaymentMethod.AccRef
                    .PAYMODETYPE = payFrm.SelectedPaymentMethod.TranType
                    .PaymentName = payFrm.SelectedPaymentMethod.Name
                    .PayMode = payFrm.SelectedPaymentMethod.Code
                    .ChargePerc = payFrm.SelectedPaymentMethod.ChargePerc
                End With
                SelectedPayment.Add(pay)

                Return SelectedPayment
            End Using
        Catch ex As Exception
            Code.MsgBox("GetSelectedPaymentList failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shown modeless and owned by this form; DoEvents lets it paint before the loop starts.
    ''' Returns Nothing on failure, and the progress helpers accept Nothing.
    ''' </summary>
    Private Function CreateCollectProgressForm(maxValue As Integer) As frmProgressCancel
        Try

            Dim frmProgress As New frmProgressCancel()

            frmProgress.SetMaximum(maxValue)

            frmProgress.Show(Me)
            frmProgress.BringToFront()
            Application.DoEvents()

            Return frmProgress
        Catch ex As Exception
            Code.MsgBox("CreateCollectProgressForm failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' All bills share one connection. Cancellation is checked before each bill, so the bill in
    ''' progress always finishes first. The counts are passed ByRef to the caller, and an exception
    ''' outside the per-bill handling stops the loop, leaving later bills uncounted.
    ''' </summary>
    Private Sub ProcessHeldBills(
    heldBills As List(Of HeldBillRef),
    selectedPayment As List(Of PaymentDetail),
    frmProgress As frmProgressCancel,
    ByRef successCount As Integer,
    ByRef failCount As Integer,
    ByRef isCancelled As Boolean
)
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub

                For index As Integer = 0 To heldBills.Count - 1

                    If frmProgress IsNot Nothing AndAlso frmProgress.CancelRequested Then
                        isCancelled = True
                        Exit For
                    End If

                    Dim keepOrderModeButtonClick As Boolean = ProcessSingleHeldBill(
                    heldBills(index),
                    index,
                    heldBills.Count,
                    selectedPayment,
                    con,
                    frmProgress,
                    successCount,
                    failCount
                )
                Next
            End Using

        Catch ex As Exception
            Code.MsgBox("ProcessHeldBills failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Each bill is reloaded from the database with its own branch, loaded into the payment
    ''' context, given a payment equal to its net amount, and paid without a screen. Any failure
    ''' adds to failCount instead of throwing. Finally moves progress to rowIndex + 1, so the third
    ''' of five bills shows "Processing bill ... (3/5)" and then "Processed 3 of 5".
    ''' </summary>
    Private Function ProcessSingleHeldBill(
    billInfo As HeldBillRef,
    rowIndex As Integer,
    totalRows As Integer,
    selectedPayment As List(Of PaymentDetail),
    con As SqlConnection,
    frmProgress As frmProgressCancel,
    ByRef successCount As Integer,
    ByRef failCount As Integer
) As Boolean

        Dim billNo As String = String.Empty

        Try
            If billInfo Is Nothing Then
                failCount += 1
                Return False
            End If

            billNo = billInfo.BillNo
            ' Progress text is updated before the blank check, so even a skipped bill appears in
            ' the status.
            UpdateCollectProgress(frmProgress, rowIndex, "Processing bill " & billNo & " (" & (rowIndex + 1) & "/" & totalRows & ")")
            If String.IsNullOrWhiteSpace(billNo) Then
                failCount += 1
                Return False
            End If

            Dim branchCode As String = billInfo.BranchCode
            If String.IsNullOrWhiteSpace(branchCode) Then branchCode = Code.Branch_Code
            ' Fill bill master and load transactions
            Dim billMaster = POSBillReader.FillBillModel(con, billNo, branchCode)
            If billMaster Is Nothing Then
                failCount += 1
                Return False
            End If

            ' Set current bill
            RefreshPayCtx(billMaster, True)
            ' RefreshPayCtx catches its own errors and clears CurrentBill first, so a failed
            ' refresh shows up here as a null bill.
            If _payCtx Is Nothing OrElse _payCtx.CurrentBill Is Nothing Then
                failCount += 1
                Return False
            End If
            'Set Payment Amount
            With selectedPayment.First
                ' The first payment entry in the shared list is overwritten for each bill and then
                ' cloned. With a net amount of 57.5, PaymentGiven, LcAmt and FcAmt all become 57.5
                ' on this bill's own copy.
                .PaymentGiven = billMaster.BillNetAmt
                .LcAmt = billMaster.BillNetAmt
                .FcAmt = billMaster.BillNetAmt
            End With
            _payCtx.CurrentBill.PaymentList = PaymentDetail.CloneList(selectedPayment)


            ' The payment screen is turned off, and success is counted once Pay_Bill returns
            ' without throwing.
            _payCtx.DisplayPaymentScreen = False
            Call BillPaymentProcessor.Pay_Bill(_payCtx, "P", False)
            successCount += 1

        Catch ex As Exception
            failCount += 1
        Finally
            UpdateCollectProgress(frmProgress, rowIndex + 1, "Processed " & (rowIndex + 1) & " of " & totalRows)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Updates are skipped when the progress form is missing or disposed. DoEvents lets a click on
    ''' its cancel button register, so CancelRequested can see it before the next bill.
    ''' </summary>
    Private Sub UpdateCollectProgress(frmProgress As frmProgressCancel, value As Integer, statusText As String)
        Try
            If frmProgress Is Nothing Then Exit Sub
            If frmProgress.IsDisposed Then Exit Sub

            frmProgress.SetProgress(value, statusText)
            Application.DoEvents()
        Catch ex As Exception
            Code.MsgBox("UpdateCollectProgress failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Cancellation takes precedence over failures, and failures over plain success; zero successes
    ''' and zero failures show no message.
    ''' </summary>
    Private Sub ShowCollectAllResult(successCount As Integer, failCount As Integer, isCancelled As Boolean)
        Try
            If isCancelled Then
                Code.MsgBox("Operation cancelled. Success: " & successCount & " , Failed: " & failCount, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ElseIf failCount > 0 Then
                Code.MsgBox("Collected successfully: " & successCount & " , Failed: " & failCount, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ElseIf successCount > 0 Then
                Code.MsgBox("Collected successfully: " & successCount, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            Code.MsgBox("ShowCollectAllResult failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter is ByRef so the caller's variable is also cleared; the form is closed before
    ''' it is disposed.
    ''' </summary>
    Private Sub CloseProgressForm(ByRef frmProgress As frmProgressCancel)
        Try
            If frmProgress Is Nothing Then Exit Sub

            If Not frmProgress.IsDisposed Then
                frmProgress.Close()
                frmProgress.Dispose()
            End If

            frmProgress = Nothing
        Catch ex As Exception
            Code.MsgBox("CloseProgressForm failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Created on first use and reused for every bill; CurrentBill and the related settings are
    ''' replaced by RefreshPayCtx before each payment.
    ''' </summary>
    Private _payCtx As BillPaymentProcessor.Context

    ''' <summary>
    ''' Wires the customer-info lookup into the context; the other fields are set per bill by
    ''' RefreshPayCtx.
    ''' </summary>
    Private Sub InitPayProcessor()
        Try
            _payCtx = New BillPaymentProcessor.Context With {
            .Get_Selected_Customer_info = AddressOf Code.Get_Selected_Customer_info
        }
        Catch ex As Exception
            Code.MsgBox("InitPayProcessor failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The order mode comes first from the bill's own orderMode, found through FindOrderModeByCode,
    ''' then from the mode chosen on screen, and last from a blank mode carrying the default price
    ''' list. A blank price list code on the chosen mode also falls back to the default.
    ''' </summary>
    Private Sub RefreshPayCtx(bill As BillMasterModel, PrinReceipt As Boolean)
        Try
            If _payCtx Is Nothing Then InitPayProcessor()
            _payCtx.CurrentBill = Nothing

            Dim selectedMode As OrderModeModel = selectedOrderModeId
            If bill IsNot Nothing AndAlso bill.Bill IsNot Nothing Then
                ' A null order mode on the bill becomes 0; if no mode matches, the on-screen mode
                ' is kept.
                Dim billOrderModeCode As Integer = CInt(mycon.IsNull(bill.Bill.orderMode, 0))
                Dim billOrderMode = LanriDex.LanriDex.FindOrderModeByCode(billOrderModeCode)
                If billOrderMode IsNot Nothing Then
                    selectedMode = billOrderMode
                End If
            End If

            If selectedMode Is Nothing Then
                selectedMode = New OrderModeModel() With {.priceListCode = Code.Default_Price_List_code}
            End If

            Dim pl As New BillPaymentProcessor.Price_List With {
            .Code = If(String.IsNullOrWhiteSpace(selectedMode.priceListCode), Code.Default_Price_List_code, selectedMode.priceListCode)
        }

            _payCtx.CurrentBill = bill

            _payCtx.CurrentOrderMode = selectedMode
            _payCtx.Selected_Price_List = pl

            ' Shift, user and connection details are copied in for each bill so the payment is
            ' recorded against this form's shift.
            _payCtx.shift_id = Me.ShiftID
            _payCtx.shift_date = Me.ShiftDate

            _payCtx.user_name = Code.user_name

            _payCtx.selectedConnectionDetails = mycon.selectedConnectionDetails
        Catch ex As Exception
            Code.MsgBox("RefreshPayCtx failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Collects just the selected bill and, when it succeeds, offers to print its receipt.
    ''' </summary>
    Private Sub btnCollectSelected_Click(sender As Object, e As EventArgs) Handles btnCollectSelected.Click
        ' Process selected bill only
        CollectProcess(PayMode.SelectedOnly, True)
    End Sub
#End Region

End Class
