' Partial code for the cash-register form that opens a working day and shift, applies the chosen
' order mode to the current bill, edits line modifiers and bill schedules, and hosts a
' custom-painted transaction grid. InitShiftSafe loops over database checks until an open day-end
' row and a shift exist, creating the day itself or asking the user through the Cash_Deno dialog.
' Picking a mode on btnOrderMode first runs the CurrentOrderMode setter, which updates the button
' and price list. It then runs OnOrderModeChanged, which opens a table or delivery-customer dialog
' according to modeRequireID and switches the grid between one-line and two-line rows. The grid is
' created lazily inside pnl_header, and most wrappers first check that it exists and is not
' disposed, so they can be called before it is built.
Imports GreenTechConnections.mycon
Imports LanriDex
Imports LanriDex.Inventory
Imports LanriDex.Localizer

Imports GreenTechConnections

Imports LanriDex.Cash_Customer_Display_Shared

Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Data.SqlClient

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Returns the stored value for key, or an empty string when the stored value is Nothing; def
    ''' is returned only when the dictionary is Nothing or lacks the key. For example, with {"a" →
    ''' Nothing}, key "a" gives "" and key "b" gives def.
    ''' </summary>
    Private Shared Function PStr(p As Dictionary(Of String, String), key As String, Optional def As String = "") As String
        Dim v As String = Nothing
        If p IsNot Nothing AndAlso p.TryGetValue(key, v) Then Return (If(v, "")).ToString()
        Return def
    End Function
    ''' <summary>
    ''' Sets shift_date, shift_id and shift_time and returns True once an open day and an open shift
    ''' are found. Returns False if the cash-denomination dialog is not confirmed or any exception
    ''' occurs. Dialogs are shown through owner.Invoke so they run on the owner's UI thread.
    ''' </summary>
    Private Function InitShiftSafe(owner As Form) As Boolean
        Try
            ' The flag is read through mycon.IsNull with 0 as the fallback. When it is false, the
            ' shift query is also filtered to the current user; when it is true, any open shift on
            ' this POS qualifies.
            Dim one_user As Boolean = CBool(mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0).Item("multi_user_per_shift"), 0))

            ' The loop ends only through a Return. After Generate_Day or a confirmed Cash_Deno
            ' dialog, the next pass queries again to pick up the newly created rows.
            While True
                Dim sql As String
                If Not one_user Then
                    ' Two statements run in one batch, so Fill produces two tables: Tables(0)
                    ' holds the open day-end rows, newest first, and Tables(1) holds at most the
                    ' newest open shift.
                    sql = "SELECT * FROM DAY_END_MASTER WHERE pos_id=@posid AND status<>'C' ORDER BY day_end_id DESC;" &
                  "SELECT TOP 1 user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id=@posid AND status<>'C' AND user_id=@userid ORDER BY shiftid DESC;"
                Else
                    sql = "SELECT * FROM DAY_END_MASTER WHERE pos_id=@posid AND status<>'C' ORDER BY day_end_id DESC;" &
                  "SELECT TOP 1 user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id=@posid AND status<>'C' ORDER BY shiftid DESC;"
                End If
                Dim ds As New DataSet
                Using cn As SqlConnection = GetConnection(60)
                    Using cmd As New SqlCommand(sql, cn)
                        cmd.Parameters.AddWithValue("@posid", SqlDbType.Int).Value = Code.pos_id
                        ' @userid is added only in this branch because only this SQL variant
                        ' references it.
                        If Not one_user Then cmd.Parameters.AddWithValue("@userid", SqlDbType.Int).Value = Code.usr_id
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(ds)
                        End Using
                    End Using
                End Using
                ' An open day-end row is needed before any shift is checked. Without one, the Else
                ' branch generates a day and the loop queries again.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' The shift date comes from the newest open day-end row, not from the shift
                    ' row, and is formatted with GlobalDatedFromat.
                    shift_date = Format(CDate(ds.Tables(0).Rows(0)("day_end_date")), GlobalDatedFromat)
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                        Dim r As DataRow = ds.Tables(1).Rows(0)
                        shift_id = CInt(r("Shiftid"))
                        shift_time = CStr(r("tstart"))
                        Return True
                    Else
                        Dim need_create As Boolean = False
                        ' need_create is captured by the lambda. Invoke waits for the delegate to
                        ' finish, so the value is already set when the next line reads it.
                        owner.Invoke(Sub()
                                         Dim cashDenoForm As New Cash_Deno
                                         cashDenoForm.owner = Me
                                         cashDenoForm.From_Pos = True
                                         need_create = (cashDenoForm.ShowDialog() = Windows.Forms.DialogResult.OK)
                                     End Sub)
                        ' OK sends control back to the top of the loop to re-read the shift. Any
                        ' other dialog result aborts start-up with False.
                        If Not need_create Then Return False
                    End If

                Else
                    Using cn As SqlConnection = GetConnection(60)
                        Generate_Day(cn, Code.usr_id, Code.pos_id)
                    End Using
                End If
            End While
        Catch ex As Exception
            owner.Invoke(Sub()

                         End Sub)
            Return False
        End Try
    End Function
#Region "Oder Mode"

    ''' <summary>
    ''' Reads fall back to DefaultOrderMode when nothing has been set. Assigning Nothing stores
    ''' DefaultOrderMode. Every assignment refreshes the button and price list through
    ''' UpdateOrderMode.
    ''' </summary>
    Public Property CurrentOrderMode As OrderModeModel
        Get
            Return If(_currentOrderMode Is Nothing, DefaultOrderMode, _currentOrderMode)
        End Get
        Set(value As OrderModeModel)
            If value Is Nothing Then
                _currentOrderMode = DefaultOrderMode
            Else
                _currentOrderMode = value
            End If
            UpdateOrderMode(_currentOrderMode)
        End Set
    End Property


    ''' <summary>
    ''' Updates button text & image to show the current order mode.
    ''' Keeps sale type text display: "DELIVERY", "DINE-IN", etc.
    ''' </summary>
    ''' <param name="Selected"></param>
    ''' <remarks></remarks>
    Public Sub UpdateOrderMode(Selected As OrderModeModel)
        ' Language id 1 selects the English mode name and any other id selects the Arabic name. A
        ' blank name shows "billModel". A Nothing mode clears the image but leaves
        ' SelectedPriceListCode unchanged.
        Try
            If Selected Is Nothing Then
                btnOrderMode.Text = "billModel"
                btnOrderMode.Image = Nothing
                Return
            End If
            Dim txt As String = If(Code.default_language_master_id = 1, Selected.orderModeEnName, Selected.orderModeArName)
            btnOrderMode.Text = If(String.IsNullOrWhiteSpace(txt), "billModel", txt)

            If Selected.img IsNot Nothing Then
                ' The image is scaled to 64×64 in a temporary bitmap and then copied. The button
                ' keeps its own bitmap after the temporary one is disposed.
                Using bmpTemp As New Bitmap(Selected.img, New Size(64, 64))
                    btnOrderMode.Image = New Bitmap(bmpTemp)
                End Using
            Else
                btnOrderMode.Image = Nothing
            End If

            ' Any path that assigns CurrentOrderMode also switches the price list, so pricing
            ' follows the mode shown on the button.
            SelectedPriceListCode = Selected.priceListCode
        Catch ex As Exception
            Code.MsgBox("UpdateOrderMode: " & ex.Message, Icon:=MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Called when you CREATE a NEW bar. It overrides the default Barcode Order Mode.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OnOrderModeChanged(mode As OrderModeModel)
        ' A Nothing mode changes nothing. Otherwise the method makes sure a bill exists, sets the
        ' price list, and runs the mode-specific dialog. It then stamps the mode on the bill and
        ' refreshes the button and the grid layout.
        If mode Is Nothing Then
            Return
        End If

        ' An existing bill is kept as it is; a bill is created, and stamped with the mode
        ' immediately, only when none exists.
        If CurrentBill?.Bill IsNot Nothing Then
        Else
            '  need to create a new  bill 
            CurrentBill = CreateNewBill()
            CurrentBill.Bill.orderMode = mode.orderModeID
        End If


        ' The mode's price list is used, with Code.Default_Price_List_code as the fallback when it
        ' is null.
        SelectedPriceListCode = mycon.IsNull(mode.priceListCode, Code.Default_Price_List_code).ToString()

        ' modeRequireID 1 opens table selection and 2 opens delivery-customer selection. Any other
        ' value detaches both the customer and the table from the bill.
        Select Case mode.modeRequireID '>0
            Case 1
                Try
                    '  1-  dine-in 
                    Using selectTableDialog As New frmSelectRestaurantTable()
                        selectTableDialog.shift_date = Me.shift_date
                        selectTableDialog.Day_End_Mode = Me.Day_End_Mode.ToString
                        selectTableDialog.shift_id = Me.shift_id
                        selectTableDialog.CurrentBillMasterModel = CurrentBill

                        Dim result As DialogResult = selectTableDialog.ShowDialog(Me)

                        ' The table is applied only when the dialog returns OK, is confirmed and
                        ' has a table. The customer is reset afterwards in every case.
                        If result = DialogResult.OK AndAlso selectTableDialog.IsConfirmed AndAlso selectTableDialog.SelectedTable IsNot Nothing Then

                            If IsNothing(CurrentBill.RestaurantTableTran) AndAlso Not IsNothing(CurrentBill.RestaurantTableTran.billNo) Then
                                CurrentBill.RestaurantTableTran = New RestaurantTableTranModel
                            Else

                                Dim oldTableID As Integer = CurrentBill.RestaurantTableTran.tableID

                                ' When the bill already has lines and the dialog picked an
                                ' existing bill, the user must agree to clear it. Answering No
                                ' leaves through Exit Select, which skips the table assignment and
                                ' customer reset but still stamps the mode and refreshes the UI
                                ' below.
                                If CurrentBill.TranList.Count > 0 AndAlso Not String.IsNullOrEmpty(selectTableDialog.SelectedBillNo) Then
                                    If Code.MsgBox("Current bill has items. Do you want to clear it?", Icon:=MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                                        Exit Select
                                    End If
                                End If

                                If Not String.IsNullOrEmpty(selectTableDialog.SelectedBillNo) AndAlso selectTableDialog.SelectedBillNo.ToString.Length > 0 Then
                                    ' The chosen bill number and branch code are passed to
                                    ' Fillgrid with False as the third argument.
                                    Fillgrid(selectTableDialog.SelectedBillNo, selectTableDialog.SelectedBranchCode, False)
                                End If

                            End If


                            ' When the bill already has a table, its transaction record is cloned
                            ' so that fields the dialog does not supply carry over. The table
                            ' identity, seats and charges below are then overwritten from the
                            ' dialog's choice.
                            Dim newTable As New RestaurantTableTranModel()
                            If Not IsNothing(CurrentBill.RestaurantTableTran) AndAlso CurrentBill.RestaurantTableTran.tableID > 0 Then

                                newTable = CurrentBill.RestaurantTableTran.Clone
                            End If

                            With newTable
                                .tableID = selectTableDialog.SelectedTable.tableID
                                .sectionID = selectTableDialog.SelectedTable.sectionID
                                .tableCode = selectTableDialog.SelectedTable.tableCode
                                .tableEnName = selectTableDialog.SelectedTable.tableEnName
                                .tableArName = selectTableDialog.SelectedTable.tableArName
                                .seatsCount = selectTableDialog.SelectedTable.seatsCount
                                .requestGuestCount = selectTableDialog.SelectedTable.requestGuestCount
                                .servciceChargeAmt = selectTableDialog.SelectedTable.servciceChargeAmt
                                .openCharge = selectTableDialog.SelectedTable.openCharge
                                .servciceChargePerc = selectTableDialog.SelectedTable.servciceChargePerc
                            End With

                            ' Statuses change only when the record is still Available and the
                            ' table or section differs. The old table is passed status 0 and the
                            ' new one Occupied. TryOccupyTable as shown always returns True, so
                            ' only newTable.tableStatusID actually changes.
                            If newTable.tableStatusID = RestaurantTableTranModel.TableStatus.Available Then
                                If (newTable.tableID <> CurrentBill.RestaurantTableTran.tableID) Or (newTable.sectionID <> CurrentBill.RestaurantTableTran.sectionID) Then

                                    '  Old table → Available
                                    TryOccupyTable(CurrentBill.RestaurantTableTran.tableID, CurrentBill.RestaurantTableTran.sectionID, 0)

                                    ' New/current table → Occupied
                                    newTable.tableStatusID = RestaurantTableTranModel.TableStatus.Occupied
                                    TryOccupyTable(newTable.tableID, newTable.sectionID, newTable.tableStatusID)

                                End If
                            End If


                            CurrentBill.RestaurantTableTran = newTable
                        End If
                        CurrentBill.Customer = New CustomerMaster()
                    End Using
                Catch ex As Exception
                    Code.MsgBox("Case 1 - Dine-in: " & ex.Message, "OnOrderModeChanged", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                End Try

            Case 2
                Try

                    '  2- delivery
                    Using deliveryCustomerDialog As New DeliveryCustomerDialog()
                        ' The dialog receives the current bill. On OK, a missing bill or BillInfo
                        ' is created first. The customer and trimmed loyalty code are copied only
                        ' when the dialog's bill, its Bill and its Customer are all present.
                        deliveryCustomerDialog.selectedBill = CurrentBill
                        If deliveryCustomerDialog.ShowDialog() = DialogResult.OK Then
                            If CurrentBill Is Nothing Then CurrentBill = New BillMasterModel()
                            If CurrentBill.Bill Is Nothing Then CurrentBill.Bill = New BillInfo()
                            If deliveryCustomerDialog.selectedBill IsNot Nothing AndAlso
                         deliveryCustomerDialog.selectedBill.Bill IsNot Nothing AndAlso
                           deliveryCustomerDialog.selectedBill.Customer IsNot Nothing Then
                                CurrentBill.Customer = deliveryCustomerDialog.selectedBill.Customer
                                CurrentBill.Bill.LoyaltyCode = mycon.IsNull(deliveryCustomerDialog.selectedBill.Bill.LoyaltyCode, "").ToString.Trim

                                ' Refresh transactions promotions based on new loyalty points
                                RecalculateTransactionPromotions()
                                Update_Total_Info()
                            End If
                        End If
                    End Using
                    ' The delivery branch always detaches any table, even when the dialog is
                    ' cancelled.
                    CurrentBill.RestaurantTableTran = New RestaurantTableTranModel
                Catch ex As Exception
                    Code.MsgBox("Case 2 - Delivery: " & ex.Message, "DeliveryCustomerDialog", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                End Try

            Case Else
                CurrentBill.Customer = New CustomerMaster()
                CurrentBill.RestaurantTableTran = New RestaurantTableTranModel
        End Select

        ' The mode is stamped on the bill after the dialogs, because the delivery branch may have
        ' created the Bill only just now.
        If Not CurrentBill?.Bill Is Nothing Then
            CurrentBill.Bill.orderMode = mode.orderModeID
        End If

        ' The button and grid layout are refreshed last, so they reflect the final mode and the
        ' state of the bill.
        UpdateOrderMode(mode)
        ApplyPaintedTransactionGridMode()

    End Sub



    ''' <summary>
    ''' Table reservation hook; currently always reports success.
    ''' </summary>
    ''' <param name="tableID"></param>
    ''' <param name="sectionID"></param>
    ''' <param name="newStatus"></param>
    ''' <returns></returns>
    ''' <remarks>Disabled usage of tables release/update when the bill deleted (DIBO)</remarks>
    Public Shared Function TryOccupyTable(tableID As Integer, sectionID As Integer, newStatus As Integer) As Boolean
        ' Always reports success without touching any table record, so callers' status updates
        ' affect only the in-memory model.
        Return True
    End Function


#End Region

#Region "Order mode"
    ''' <summary>
    ''' Fallback mode returned by CurrentOrderMode when no mode has been chosen or Nothing was
    ''' assigned.
    ''' </summary>
    Public Property DefaultOrderMode As OrderModeModel
    Private Property SelectedCustomer As CustomerMaster
    Private Property SelectedAddress As CustomerMaster.CustomerAddress
#End Region
#Region "Order Mode"
    ''' <summary>
    ''' Only an OK result with a selected mode applies. The setter runs first (button and price
    ''' list), and OnOrderModeChanged then handles tables and customers.
    ''' </summary>
    Private Sub btnOrderMode_Click(sender As Object, e As EventArgs) Handles btnOrderMode.Click

        Try
            Using OrderModeDialog As New OrderModeDialog
                If OrderModeDialog.ShowDialog() = DialogResult.OK AndAlso OrderModeDialog.SelectedMode IsNot Nothing Then
                    CurrentOrderMode = OrderModeDialog.SelectedMode
                    OnOrderModeChanged(CurrentOrderMode)

                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("btnOrderMode_Click: " & ex.Message, "btnOrderMode_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try

    End Sub
#End Region
#Region "Modifires Order"
    ''' <summary>
    ''' Opens the modifier dialog on the selected line. The dialog edits a clone of the bill, so
    ''' cancelling leaves CurrentBill untouched. On OK the clone replaces the bill, the grid
    ''' reloads, the line's unit price is refreshed and promotions are recalculated.
    ''' </summary>
    Private Sub btnModifires_Click(sender As Object, e As EventArgs) Handles btnModifires.Click
        Try
            Dim selectedTran As BillTransaction = GetSelectedTransaction()
            If selectedTran Is Nothing Then Exit Sub

            ' Get the first item via Get_Barcode_Details
            Dim modifierGroupId As Integer = GetModifierGroupIdSafe(selectedTran.Barcode)

            Dim dialogModi As frmTransModifires = Nothing
            Try
                dialogModi = New frmTransModifires()
                ' Pass in the transaction and the newly fetched modifier group ID
                dialogModi.SelectedTransaction = selectedTran
                dialogModi.Selected_modifire_group_id = modifierGroupId
                ' Because a clone is passed, an exception or cancel inside the dialog cannot leave
                ' the live bill half-edited.
                dialogModi.CurrentBill = CurrentBill.Clone

                If dialogModi.ShowDialog() = DialogResult.OK Then
                    CurrentBill = dialogModi.CurrentBill
                    LoadTranListToGrid(False)

                    ' The TranId captured before the dialog is used to find the same line in the
                    ' replaced bill.
                    Call UpdateRowValues(selectedTran.TranId, FeildName.UnitPrice)
                    RecalculatePromotionsAfterCommittedLineEdit()

                End If
            Catch ex As Exception
                Code.MsgBox("btnModifires_Click_1(inner): " & ex.Message, MsgBoxStyle.Critical, "btnModifires_Click_1", MsgBoxStyle.Exclamation)
            Finally
                ' Disposal sits in Finally so the dialog is released on every path; errors raised
                ' while disposing are ignored.
                If dialogModi IsNot Nothing Then
                    Try
                        dialogModi.Dispose()
                    Catch
                    End Try
                End If
            End Try
        Catch ex As Exception
            Code.MsgBox("btnModifires_Click_1: " & ex.Message, MsgBoxStyle.Critical, "btnModifires_Click_1", MsgBoxStyle.Exclamation)
        End Try

    End Sub
    ' Helper to safely retrieve the modifier group ID or return 0 on failure.
    Private Function GetModifierGroupIdSafe(barcode As String) As Integer
        ' Returns 0 for a blank barcode, for a failed lookup (silently) or when no items match.
        ' Otherwise it returns the first matching item's ModifireGroupId. Only errors outside the
        ' lookup show a message.
        Try
            If String.IsNullOrWhiteSpace(barcode) Then Return 0
            Dim items As List(Of LanriDex.Inventory.ItemMasterModel)
            Try
                items = Get_Barcode_Details(barcode, True)
            Catch ex As Exception
                ' If any exception occurs, just return 0
                Return 0
            End Try

            If items.Count > 0 Then
                Dim firstItem As ItemMasterModel = items.First()
                Return firstItem.ModifireGroupId
            Else
                Return 0
            End If
        Catch ex As Exception
            Code.MsgBox("GetModifierGroupIdSafe: " & ex.Message, MsgBoxStyle.Critical, "GetModifierGroupIdSafe", MsgBoxStyle.Exclamation)
            Return 0
        End Try
    End Function

#End Region
#Region "Functions Keys 1"

    ''' <summary>
    ''' Handle Function Items from Function Keys 1
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PosFunctionKeys1_FunctionItemClick(sender As Object, e As POSFunctionKeyEventArgs) Handles PosFunctionKeys1.FunctionItemClick
        ' Events without an item are ignored. Otherwise the button's FunctionId is passed to
        ' Call_Function, and any exception is reported in a message box instead of propagating.
        Try
            If e Is Nothing OrElse e.Item Is Nothing Then
                Return
            End If
            ' Execute the specific action (Barcode, Price, Qty, etc.)

            Dim function_id As Integer = e.Item.FunctionId
            Dim button_name As String = e.Item.GetDisplayName()
            Call_Function(function_id)

        Catch ex As Exception
            Code.MsgBox("PosFunctionKeys1_FunctionItemClick: " & ex.Message, Icon:=MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
#Region "Schduling Bill"
    ''' <summary>
    ''' Makes sure a bill exists, then edits its schedule in frmSchedualOrder. When the Bill has no
    ''' bill number yet, Clear_New_Bill(-100, Nothing, False) runs first. Cancelling keeps the
    ''' previous schedule and button text.
    ''' </summary>
    Private Sub btnAddSchedual_Click(sender As Object, e As EventArgs) Handles btnAddSchedual.Click
        If CurrentBill Is Nothing Then CurrentBill = New BillMasterModel

        If CurrentBill.Bill IsNot Nothing Then
            If String.IsNullOrEmpty(CurrentBill.Bill.BillNo) Then
                Clear_New_Bill(-100, Nothing, False)
            End If
        End If

        ' Day_End_Mode is maintained by Cash_Main.
        ' Scheduled order flow should not change Shift/Day status.

        Dim ShowSchduleForm As New frmSchedualOrder
        ShowSchduleForm.selectedSchedual = CurrentBill.SchedualBillDetails

        If (ShowSchduleForm.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            CurrentBill.SchedualBillDetails = ShowSchduleForm.selectedSchedual

            ' Update button text safely
            If ShowSchduleForm.selectedSchedual IsNot Nothing AndAlso ShowSchduleForm.selectedSchedual.ReceiveDate.HasValue Then
                ' The "g" format gives the current culture's short date followed by its short
                ' time; a schedule without ReceiveDate leaves the button blank.
                btnAddSchedual.Text = ShowSchduleForm.selectedSchedual.ReceiveDate.Value.ToString("g")
            Else
                btnAddSchedual.Text = String.Empty
            End If
        Else
            ' ----- CANCEL PRESSED -----
            ' Do NOT clear SchedualBillDetails
            ' Do NOT reset Day_End_Mode
            ' Preserve all settings
        End If
    End Sub

    ''' <summary>
    ''' The schedule is removed only after a Yes answer, and only when one exists. The button text
    ''' is blanked so it no longer shows the receive date.
    ''' </summary>
    Private Sub btnRemoveSchedual_Click(sender As Object, e As EventArgs) Handles btnRemoveSchedual.Click
        If CurrentBill IsNot Nothing AndAlso CurrentBill.SchedualBillDetails IsNot Nothing Then
            If Code.MsgBox("Are you sure you want to remove the schedule for this bill?",, , MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                CurrentBill.SchedualBillDetails = Nothing
                btnAddSchedual.Text = String.Empty


            End If

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Legacy compatibility hook. The obsolete modern shell is intentionally
    ''' disabled so Cash_Main remains the only active POS runtime.
    ''' </summary>
    Private Sub OpenRequestedStartupFormAfterReady()
        ' The requested name is consumed (set to Nothing) so this runs at most once per request.
        ' Supported and unsupported names both end in a SKIPPED trace, and no other form is
        ' opened.
        Try
            Dim requestedForm As String = Program.RequestedStartupFormName
            If String.IsNullOrWhiteSpace(requestedForm) Then Return
            Program.RequestedStartupFormName = Nothing

            If Not String.Equals(requestedForm, "CashMainModern", StringComparison.OrdinalIgnoreCase) Then
                TracePosStartup("Cash_Main.OpenRequestedStartupFormAfterReady", "SKIPPED", "unsupported=" & requestedForm)
                Return
            End If

            TracePosStartup("Cash_Main.OpenRequestedStartupFormAfterReady", "SKIPPED", "CashMainModern is not available in this build; Cash_Main remains active.")
        Catch ex As Exception
            TracePosStartup("Cash_Main.OpenRequestedStartupFormAfterReady", "ERROR", ex.GetType().Name & ": " & ex.Message)
            Code.MsgBox("Open modern POS test form failed: " & ex.Message, Icon:=MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Only shows an information message; no form is opened.
    ''' </summary>
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

        Code.MsgBox("Modern POS screen is not available in this build. This terminal uses Cash_Main.", Icon:=MsgBoxStyle.Information)
        Return

    End Sub

    Private Sub Usr_pos_shortcut1_Load(sender As Object, e As EventArgs) Handles Usr_pos_shortcut1.Load

    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach automatically whenever a new grid
    ''' instance is assigned.
    ''' </summary>
    Private WithEvents PaintedTransactionGrid As PosTransactionGrid

    Private Sub PaintedTransactionGrid_Click(sender As Object, e As EventArgs) Handles PaintedTransactionGrid.Click
    End Sub

    ''' <summary>
    ''' Does nothing in the designer or before pnl_header exists. It creates the grid only when it
    ''' is missing or disposed. Every call reapplies language, currency format and row mode, hides
    ''' VScrollBar1, brings the grid to the front and repaints, so repeated calls are harmless.
    ''' </summary>
    Private Sub EnsurePaintedTransactionGrid()
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return
        If pnl_header Is Nothing Then Return

        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then
            PaintedTransactionGrid = New PosTransactionGrid()
            PaintedTransactionGrid.Name = "PaintedTransactionGrid"
            PaintedTransactionGrid.Dock = DockStyle.Fill
            PaintedTransactionGrid.Margin = Padding.Empty
            PaintedTransactionGrid.TabStop = True

            pnl_header.Controls.Add(PaintedTransactionGrid)
        End If

        PaintedTransactionGrid.UseArabicText = Code.Selected_language = LanriDex.LanriDex.Language.Arabic
        PaintedTransactionGrid.AmountFormat = Code.Currency_Format
        ApplyPaintedTransactionGridMode()
        If VScrollBar1 IsNot Nothing Then VScrollBar1.Visible = False
        PaintedTransactionGrid.BringToFront()
        RefreshTransactionGridDisplay()
    End Sub

    ''' <summary>
    ''' The grid is ensured before binding, so BindingTranList can be attached on first use. After
    ''' binding, the last row is selected so the newest line is visible.
    ''' </summary>
    Private Sub BindPaintedTransactionGrid()
        EnsurePaintedTransactionGrid()
        If PaintedTransactionGrid Is Nothing Then Return

        PaintedTransactionGrid.DataSource = BindingTranList
        PaintedTransactionGrid.SelectLastRow()
        RefreshTransactionGridDisplay()
    End Sub

    ''' <summary>
    ''' Uses two-line rows when the mode has modeRequireID &gt; 0 or the layout is compact. Any
    ''' error while reading the mode counts as "not required". For example, dine-in (1) gives
    ''' TwoLine, while a mode with 0 on a normal layout gives SingleLine.
    ''' </summary>
    Private Sub ApplyPaintedTransactionGridMode()
        If PaintedTransactionGrid Is Nothing Then Return

        Dim requiresTableOrCustomer As Boolean = False
        Try
            If CurrentOrderMode IsNot Nothing Then
                requiresTableOrCustomer = CInt(mycon.IsNull(CurrentOrderMode.modeRequireID, 0)) > 0
            End If
        Catch
            requiresTableOrCustomer = False
        End Try

        Dim displayWithTableOrCustomer As Boolean = requiresTableOrCustomer OrElse IsCompactPosLayout()
        PaintedTransactionGrid.GridMode = If(displayWithTableOrCustomer, PosTransactionGridMode.TwoLine, PosTransactionGridMode.SingleLine)
        RefreshTransactionGridDisplay()
    End Sub

    ''' <summary>
    ''' Invalidate only queues a repaint, so this is cheap to call after each state change.
    ''' </summary>
    Private Sub RefreshTransactionGridDisplay()
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return
        PaintedTransactionGrid.Invalidate()
    End Sub

    Private Sub EnsureTransactionGridSurface()
        Try
            EnsurePaintedTransactionGrid()
        Catch ex As Exception
            Code.MsgBox("EnsureTransactionGridSurface: " & ex.Message, Icon:=MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the selection so an exception is shown in a message box instead of reaching the
    ''' caller.
    ''' </summary>
    Private Sub SelectLastTransactionRecord()
        Try
            SelectLastPaintedTransactionRecord()
        Catch ex As Exception
            Code.MsgBox("SelectLastTransactionRecord: " & ex.Message, MsgBoxStyle.Critical, "SelectLastTransactionRecord", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when there is no live grid; otherwise it selects the last row and always
    ''' returns True.
    ''' </summary>
    Private Function SelectLastPaintedTransactionRecord() As Boolean
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return False
        PaintedTransactionGrid.SelectLastRow()
        Return True
    End Function

    ''' <summary>
    ''' The first, previous and next selectors return the grid's own result, or False when no live
    ''' grid exists.
    ''' </summary>
    Private Function SelectFirstPaintedTransactionRecord() As Boolean
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return False
        Return PaintedTransactionGrid.SelectFirstRow()
    End Function

    Private Function SelectPreviousPaintedTransactionRecord() As Boolean
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return False
        Return PaintedTransactionGrid.SelectPreviousRow()
    End Function

    Private Function SelectNextPaintedTransactionRecord() As Boolean
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return False
        Return PaintedTransactionGrid.SelectNextRow()
    End Function

    Private Sub FocusPaintedTransactionGrid()
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return
        PaintedTransactionGrid.FocusGrid()
    End Sub

    Private Sub RefreshPaintedTransactionGrid(tranId As Integer)
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return
        PaintedTransactionGrid.RefreshTransaction(tranId)
    End Sub

    ''' <summary>
    ''' Ids of 0 or below are rejected before the grid is ensured. Unlike the other selectors, this
    ''' one can create the grid.
    ''' </summary>
    Private Function SelectAndShowPaintedTransaction(tranId As Integer) As Boolean
        If tranId <= 0 Then Return False
        EnsurePaintedTransactionGrid()
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return False
        Return PaintedTransactionGrid.SelectTransaction(tranId)
    End Function

    Private Function GetPaintedSelectedTransaction() As BillTransaction
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return Nothing
        Return PaintedTransactionGrid.SelectedTransaction
    End Function

    ''' <summary>
    ''' Returns Nothing when no row is selected, no live grid exists or an error occurs.
    ''' btnModifires_Click relies on this to exit early.
    ''' </summary>
    Private Function GetSelectedTransaction() As BillTransaction
        Try
            Return GetPaintedSelectedTransaction()
        Catch ex As Exception
            Code.MsgBox("GetSelectedTransaction: " & ex.Message, "GetSelectedTransaction", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Filtering ensures the grid first, while ClearPaintedTransactionFilter never creates one.
    ''' </summary>
    Private Sub ApplyPaintedTransactionFilter(items As IEnumerable(Of BillTransaction))
        EnsurePaintedTransactionGrid()
        If PaintedTransactionGrid Is Nothing Then Return
        PaintedTransactionGrid.ApplyFilter(items)
    End Sub

    Private Sub ClearPaintedTransactionFilter()
        If PaintedTransactionGrid Is Nothing OrElse PaintedTransactionGrid.IsDisposed Then Return
        PaintedTransactionGrid.ClearFilter()
    End Sub

    ''' <summary>
    ''' Every selection change in the grid is forwarded so the form's state follows the highlighted
    ''' line.
    ''' </summary>
    Private Sub PaintedTransactionGrid_SelectedTransactionChanged(sender As Object, e As EventArgs) Handles PaintedTransactionGrid.SelectedTransactionChanged
        Dim selectedTransaction As BillTransaction = PaintedTransactionGrid.SelectedTransaction
        ApplySelectedTransactionState(selectedTransaction)
    End Sub

    ''' <summary>
    ''' A change in preferred content height only triggers a repaint here.
    ''' </summary>
    Private Sub PaintedTransactionGrid_PreferredContentHeightChanged(sender As Object, e As EventArgs) Handles PaintedTransactionGrid.PreferredContentHeightChanged
        RefreshTransactionGridDisplay()
    End Sub

End Class
