' Run_Function maps an integer function id to a bill action or a modal screen on the cash form,
' and writes timed BEGIN/END trace entries around every dispatch. The remaining members compute
' bill totals, save splitter positions to the posmaster table, and filter the bill's transaction
' lines in the grid. They share the form's state: CurrentBill holds the lines that several
' functions check before they act, shift_id and shift_date are passed to child screens, and
' Form_Loaded gates dispatch, splitter saving and filter flag updates. Showing or hiding the
' filter panel drives the Filtering flag and a grid reload, so the panel's visibility is the
' source of truth for filter mode.
Imports System.ComponentModel
Imports LanriDex

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' Every call writes a BEGIN trace and exactly one END trace. The two early exits log END
    ''' themselves because they leave before the Try. Every other path reaches the Finally, which
    ''' logs END with the bill state. That includes Exit Sub from the shift checks and a rethrown
    ''' exception. An id with no matching Case does nothing but still produces the BEGIN/END pair.
    ''' </summary>
    Public Sub Run_Function(function_id As Integer)
        Dim traceSw As Stopwatch = Stopwatch.StartNew()
        TracePosStartup("Run_Function", "BEGIN", "functionId=" & function_id.ToString() & "; " & BuildBillTraceState())

        ' Until the form has finished loading, no function runs at all, whatever the id.
        If Form_Loaded = False Then
            TracePosStartup("Run_Function", "SKIP_FORM_NOT_LOADED", "functionId=" & function_id.ToString())
            traceSw.Stop()
            TracePosStartup("Run_Function", "END", "elapsedMs=" & traceSw.ElapsedMilliseconds.ToString() & "; functionId=" & function_id.ToString())
            Exit Sub
        End If

        ' While the tl_groups panel is visible, only id 25 (Save_Short_Keys) is honoured. Every
        ' other id is ignored, so normal bill actions cannot fire in this state.
        If Usr_pos_shortcut1.tl_groups.Visible = True Then
            TracePosStartup("Run_Function", "GROUPS_VISIBLE", "functionId=" & function_id.ToString())
            Select Case function_id
                Case 25
                    Save_Short_Keys()
            End Select

            traceSw.Stop()
            TracePosStartup("Run_Function", "END", "elapsedMs=" & traceSw.ElapsedMilliseconds.ToString() & "; functionId=" & function_id.ToString())
            Exit Sub
        End If

        Try

            With Me
                Select Case function_id
                    Case 1
                        Me.Close()
                    Case 2
                        Cancel_Bill()
                    Case 3
                        Hold_Bill()
                    Case 4
                        UnHold_Bill()
                    Case 5
                        Pay_Bill("P", False)
                    Case 6
                        OpenCashDrawer()
                    Case 7
                        GoSafeMode()
                    Case 8
                        Maintainance_Screen()
                    Case 9
                        Services_Screen()
                    Case 10, 47, 48
                        Sales_Return()
                    Case 11
                        Propmotion_Screen()
                    Case 12
                        Gift_Card_Screen()
                    Case 13
                        Reprint_Screen()
                    Case 14
                        Price_List_Screen()
                    Case 15
                        Cash_Actions_Screen()
                    Case 16
                        Credit_Collection()
                    Case 17
                        Rates_Screen()
                    Case 18
                        Note_Screen()
                    Case 19
                        Bill_Report_Screen()
                    Case 20
                        Bill_Language()
                    Case 21
                        Choose_Inventory()
                    Case 22
                        TermsAnd_Conditions_Screen()
                    Case 23
                        POS_GRN()
                    Case 24
                        Edit_Short_Key()
                    Case 25
                        Save_Short_Keys()
                    Case 26
                        Find_Item(Nothing)
                    Case 27
                        Reservation()
                    Case 28
                    Case 29
                        Close_Shift()
                    Case 30
                        Close_Day()
                    Case 31
                        Open_New_Shift()
                    Case 32
                        Status_Screen()
                    Case 33
                        Booking_Details()
                    Case 34
                        Kids_Screen()
                    Case 35
                        EditQty()
                    Case 36
                        LineDiscount()
                    Case 53
                        ApplyComplimentaryToSelectedLine()
                    Case 54
                        ' Cases with their own Try/Catch show the error and swallow it. Their
                        ' failures never reach the outer Catch, so no ERROR trace is written and
                        ' nothing is rethrown to the caller.
                        Try
                            Using Frm As New frm_business_incubator_operations
                                Frm.ShowDialog(Me)
                            End Using
                        Catch ex As Exception
                            Code.MsgBox("frm_business_incubator_operations: " & ex.Message, "Business Incubator", MsgBoxStyle.Critical)
                        End Try
                    Case 37
                    Case 38
                        ' Cash collection runs only when the bill has at least one line. For an
                        ' empty or missing bill, id 38 silently does nothing.
                        If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count > 0 Then
                            CashCollection(CurrentBill)
                        End If
                    Case 39
                        ' Reuses the remove button's click handler, passing the button itself as
                        ' sender so the handler behaves as if the button was clicked.
                        btn_remove_Click(btn_remove, New EventArgs)
                    Case 40
                        Try
                            Using Frm As New frm_item_history
                                Frm.ShowDialog()
                            End Using
                        Catch ex As Exception
                            Code.MsgBox("frm_item_history: " & ex.Message, "frm_item_history", MsgBoxStyle.Critical)
                        End Try
                    Case 41
                        Try
                            Using Frm As New frm_pos_cash_flow()
                                Frm.ShowDialog()
                            End Using

                        Catch ex As Exception
                            Code.MsgBox("frm_pos_cash_flow: " & ex.Message, "frm_pos_cash_flow", MsgBoxStyle.Critical)
                        End Try
                    Case 42
                        Try
                            ' The default printer is switched to the roll printer before the
                            ' statement report is built. The change is not undone here.
                            Code.SetDefaulPrinter(Roll_Printer_name)
                            Dim Frm As New html_laundry_statement(Nothing)
                            Frm.View_Report()
                        Catch ex As Exception
                            Code.MsgBox(ex.Message, Icon:=MsgBoxStyle.Exclamation)
                        End Try
                    Case 43
                        ' A shift_id of 0 is treated as no open shift. Exit Sub here still passes
                        ' through the Finally, so the END trace is logged.
                        If shift_id = 0 Then
                            Code.MsgBox("sorry, you do not have open shift !,please open new shift to continue this process", Icon:=MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        Try
                            Using Frm As New Purchase_Invoice
                                Frm.FromPOS = True
                                ' The child form takes the shift id as text, and shift_date is
                                ' passed through unchanged.
                                Frm.shift_id = shift_id.ToString()
                                Frm.shift_date = shift_date
                                Frm.ShowDialog()
                            End Using
                        Catch ex As Exception
                            Code.MsgBox("Purchase_Invoice: " & ex.Message, "Purchase_Invoice", MsgBoxStyle.Critical)
                        End Try

                    Case 44
                        If shift_id = 0 Then
                            Code.MsgBox("sorry, you do not have open shift !,please open new shift to continue this process", Icon:=MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        Try
                            Using Frm As New purchase_return
                                Frm.FromPOS = True
                                Frm.shift_id = shift_id.ToString()
                                Frm.shift_date = shift_date
                                Frm.ShowDialog()
                            End Using
                        Catch ex As Exception
                            Code.MsgBox("purchase_return: " & ex.Message, "purchase_return", MsgBoxStyle.Critical)
                        End Try
                    Case 45
                        Try
                            ' Cases 45 and 46 open the item forms modelessly with Show and do not
                            ' dispose them. They stay open after Run_Function returns, and a new
                            ' instance opens on each call.
                            Dim F As New frmItemMasterStockItems(String.Empty, Nothing, Nothing)
                            F.Show()
                            F.BringToFront()
                        Catch ex As Exception
                            Code.MsgBox("frm_inv_pos_item: " + ex.Message, "frm_inv_pos_item", MsgBoxStyle.Critical)
                        End Try
                    Case 46
                        Try
                            Dim F As New frmItemMaster()
                            F.Show()
                            F.BringToFront()
                        Catch ex As Exception
                            Code.MsgBox("frm_inv_pos_item (Edit): " + ex.Message, "frm_inv_pos_item", MsgBoxStyle.Critical)
                        End Try
                    Case 49
                        ' A confirmation is asked only when the bill already has lines. Any answer
                        ' other than Yes leaves the Select through Exit Select with the bill
                        ' untouched. An empty bill is cleared without a prompt.
                        If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count > 0 Then
                            If Not (Code.MsgBox("Current bill has items. Do you want to clear it?",,, MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                                Exit Select
                            End If
                        End If
                        Clear_New_Bill(-100, Nothing, False)

                    Case 50

                        ' Cases 50 and 51 have no local Try. An exception from these dialogs
                        ' reaches the outer Catch, gets an ERROR trace, and is rethrown to the
                        ' caller.
                        Using frm As New frmDeliveryDriversManagements
                            frm.ShowDialog()
                        End Using
                    Case 51
                        Using frm As New frmSchedualBillSummary
                            frm.ShowDialog()
                        End Using

                End Select

            End With
        Catch ex As Exception
            ' The stopwatch is stopped before logging so the ERROR entry carries the elapsed time
            ' up to the failure. The Finally then sees it stopped and logs END with the same
            ' figure.
            traceSw.Stop()
            TracePosStartup("Run_Function", "ERROR", "elapsedMs=" & traceSw.ElapsedMilliseconds.ToString() & "; functionId=" & function_id.ToString() & "; " & ex.GetType().Name & ": " & ex.Message)
            Throw
        Finally
            If traceSw.IsRunning Then
                traceSw.Stop()
            End If

            TracePosStartup("Run_Function", "END", "elapsedMs=" & traceSw.ElapsedMilliseconds.ToString() & "; functionId=" & function_id.ToString() & "; " & BuildBillTraceState())
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to the btn_tran_rep click handler with the form as sender.
    ''' </summary>
    Public Sub Line_Sales_Man()
        btn_tran_rep_Click(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Does nothing when no transaction line is selected. Otherwise the selected line is passed to
    ''' LineDiscountTransaction.
    ''' </summary>
    Public Sub LineDiscount()
        Dim Tran As BillTransaction = GetSelectedTransaction()
        If Tran Is Nothing Then
            Exit Sub
        End If

        LineDiscountTransaction(Tran)
    End Sub

    ''' <summary>
    ''' Delegates to the Button35 click handler with the form as sender.
    ''' </summary>
    Public Sub EditQty()
        Button35_Click(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' shift_date goes through CDate. A value that cannot convert throws and is shown by the Catch.
    ''' Children_Code changes only when the dialog returns OK.
    ''' </summary>
    Public Sub Kids_Screen()
        Try
            Using Frm As New frm_kids_status
                Frm.Sales_Date = CDate(shift_date)
                If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Children_Code = Frm.Children_Code
                End If
            End Using

        Catch ex As Exception
            Code.MsgBox("Kids_Screen: " & ex.Message, "Kids_Screen", MsgBoxStyle.Critical)
        Finally
            ' Focus returns to the barcode box whether the screen succeeded, was cancelled or
            ' failed, so scanning can resume.
            txtbarcode.Focus()
        End Try
    End Sub

    Public Sub Booking_Details()
        Try
            Using Frm As New frm_tailor_booking_details
                Frm.ShowDialog()
            End Using
        Catch ex As Exception
            Code.MsgBox("Booking_Details: " & ex.Message, "Booking_Details", MsgBoxStyle.Critical)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' The status screen receives this form's window handle, the current printer name, and the
    ''' shift and day-end mode as text.
    ''' </summary>
    Public Sub Status_Screen()
        Try
            Using Frm As New frm_status_screen
                Frm.cashscreen_handle = Me.Handle
                Frm.printername = Get_Printer_Name()
                Frm.shift_date = shift_date
                Frm.shift_id = shift_id.ToString()
                Frm.Day_End_Mode = Day_End_Mode.ToString()
                Frm.ShowDialog()
            End Using
        Catch ex As Exception
            Code.MsgBox("Status_Screen: " & ex.Message, "Status_Screen", MsgBoxStyle.Critical)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Refuses to end the shift while the bill has any line. The cash form closes only when the
    ''' Shift_End dialog returns OK. Cancelling leaves the form open.
    ''' </summary>
    Public Sub Close_Shift()
        Try
            If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count > 0 Then
                Code.MsgBox("Sorry, you already have an open bill. Please close the bill first before closing the shift!", MsgBoxStyle.Critical,, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Using frm As New Shift_End
                If frm.ShowDialog() = DialogResult.OK Then
                    Me.Close()
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Close_Shift: " & ex.Message, "Close_Shift", MsgBoxStyle.Critical)
        Finally
            txtbarcode.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Manual day end is allowed only when the trimmed Day_End_Mode text equals "0". Any other
    ''' value, including a missing mode that becomes "", shows the automatic-closing message with
    ''' that value instead.
    ''' </summary>
    Private Sub Close_Day()
        Try
            Dim dayEndMode As String = ""
            If Day_End_Mode IsNot Nothing Then
                dayEndMode = Day_End_Mode.ToString.Trim
            End If

            If String.Equals(dayEndMode, "0", StringComparison.OrdinalIgnoreCase) Then
                Using frm As New Day_End
                    frm.ShowDialog()
                End Using
            Else
                Code.MsgBox("Sorry, your system closing mode is automatic closing at time [" & dayEndMode & "]!",,, MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            Code.MsgBox("Close_Day: " & ex.Message,,, MsgBoxStyle.Critical)
        Finally
            ' The focus call has its own guard so a failure while setting focus cannot escape the
            ' Finally and replace an already handled error.
            Try
                txtbarcode.Focus()
            Catch
            End Try
        End Try
    End Sub

    Public Sub Reservation()

    End Sub

    ''' <summary>
    ''' Each resize re-runs the responsive layout and then re-prepares the transaction grid surface.
    ''' </summary>
    Private Sub Cash_Main_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ApplyResponsivePosLayout(False)
        EnsureTransactionGridSurface()
    End Sub

    Private Sub btn_collect_Click(sender As Object, e As EventArgs) Handles btnCollectBill.Click
        Pay_Bill("P", False)
    End Sub

    Private Function NetBill() As Double
        Dim nt As Decimal = 0
        If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing Then
            For Each row In CurrentBill.TranList
                If row Is Nothing Then
                    Continue For
                End If

                nt += row.NetPrice
            Next

            If CurrentBill.DocumentAdjustments IsNot Nothing AndAlso CurrentBill.DocumentAdjustments.Count > 0 Then
                Dim adjustmentSummary = GetPosDocumentAdjustmentSummary()
                nt += adjustmentSummary.NetDueImpactLc
            ElseIf CurrentBill.Bill IsNot Nothing Then
                nt -= CDec(CurrentBill.Bill.DiscAmt)
            End If
        End If
        ' Side effect: every call also writes the net figure onto the collect button, so callers
        ' refresh the button just by asking for the net.
        btnCollectBill.Text = Code.Currency(nt, False)

        Return nt
    End Function

    ''' <summary>
    ''' Gross total of UnitPrice × Qty over the non-null lines. It ignores line net prices, bill
    ''' discount and adjustments. Example: 2 × 3.5 plus 1 × 4 gives 11. An error shows a message and
    ''' returns 0.
    ''' </summary>
    Public Function TotalBill() As Double
        Try
            Dim total As Decimal = 0
            If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing Then
                For Each row In CurrentBill.TranList
                    If row Is Nothing Then
                        Continue For
                    End If

                    total += row.UnitPrice * row.Qty
                Next
            End If

            Return total
        Catch ex As Exception
            Code.MsgBox("TotalBill: " & ex.Message, "TotalBill", MsgBoxStyle.Critical)

            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Checks the in-memory Posmaster table loaded into Code.PosDataSet, not the live database. A
    ''' missing dataset, a missing table or any error counts as the column not existing.
    ''' </summary>
    Private Function PosMasterHasColumn(columnName As String) As Boolean
        Try
            If Code.PosDataSet Is Nothing OrElse Not Code.PosDataSet.Tables.Contains("Posmaster") Then
                Return False
            End If

            Dim posTable = Code.PosDataSet.Tables("Posmaster")
            Return posTable.Columns.Contains(columnName)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns defaultValue when the row, its table or the column is missing, or when the
    ''' conversion throws. Otherwise the cell goes through mycon.IsNull with defaultValue as the
    ''' fallback before CInt.
    ''' </summary>
    Private Function GetPosMasterInteger(posRow As DataRow, columnName As String, defaultValue As Integer) As Integer
        Try
            If posRow Is Nothing OrElse posRow.Table Is Nothing Then
                Return defaultValue
            End If

            If Not posRow.Table.Columns.Contains(columnName) Then
                Return defaultValue
            End If

            Return CInt(mycon.IsNull(posRow(columnName), defaultValue))
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Clamps the requested distance into the range the container allows. Example: a vertical
    ''' splitter 500 wide, with both panel minimums 25 and a splitter width of 4, allows 25..471. A
    ''' request of 600 becomes 471 and a request of 10 becomes 25. When the container is too small
    ''' for both minimums, the distance is left unchanged.
    ''' </summary>
    Private Sub ApplySplitterDistance(splitter As SplitContainer, requestedDistance As Integer)
        If splitter Is Nothing Then
            Exit Sub
        End If

        Dim dimension As Integer
        If splitter.Orientation = Orientation.Vertical Then
            dimension = splitter.Width
        Else
            dimension = splitter.Height
        End If

        Dim minDistance As Integer = splitter.Panel1MinSize
        Dim maxDistance As Integer = dimension - splitter.Panel2MinSize - splitter.SplitterWidth
        If maxDistance < minDistance Then
            Exit Sub
        End If

        splitter.SplitterDistance = Math.Max(minDistance, Math.Min(maxDistance, requestedDistance))
    End Sub

    ''' <summary>
    ''' Persists the current splitter positions for this pos_id. It is skipped while the responsive
    ''' layout is being applied, so the layout's own splitter moves are not saved. It is also
    ''' skipped before the form has loaded.
    ''' </summary>
    Public Sub update_spliter()
        Try
            If applyingResponsivePosLayout Then
                Exit Sub
            End If

            If Form_Loaded Then
                If SplitContainer1 IsNot Nothing Then
                    ' The second distance is written only when SplitContainer2 exists and the
                    ' cached posmaster table has the configured column. Otherwise only
                    ' spliter_distance is updated.
                    Dim saveSecondarySplitter As Boolean = SplitContainer2 IsNot Nothing AndAlso PosMasterHasColumn(PosMasterSplitContainer2DistanceColumn)
                    Dim sql As String
                    If saveSecondarySplitter Then
                        sql = "UPDATE posmaster SET spliter_distance = @distance, spliter_distance2 = @distance2 WHERE pos_id = @pos_id"
                    Else
                        sql = "UPDATE posmaster SET spliter_distance = @distance WHERE pos_id = @pos_id"
                    End If

                    Using conection = Code.GetConnection(60)
                        Using cmd As New SqlClient.SqlCommand(sql, conection)
                            cmd.Parameters.AddWithValue("@distance", SplitContainer1.SplitterDistance)
                            If saveSecondarySplitter Then
                                cmd.Parameters.AddWithValue("@distance2", SplitContainer2.SplitterDistance)
                            End If
                            cmd.Parameters.AddWithValue("@pos_id", Code.pos_id)
                            cmd.ExecuteNonQuery()
                        End Using
                    End Using

                    ' Old_Program.PosRights() is called after each successful save. An exception
                    ' from the update or from this call is shown in a message box and not
                    ' rethrown.
                    Old_Program.PosRights()
                End If
            End If

        Catch ex As Exception
            Code.MsgBox("update_spliter: " & ex.Message, "update_spliter", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Layout is re-applied before saving, so the stored distance is the value after the layout
    ''' pass.
    ''' </summary>
    Private Sub SplitContainer1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        ApplyResponsivePosLayout(False)
        update_spliter()
    End Sub

    Private Sub SplitContainer2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        ApplyResponsivePosLayout(False)
        update_spliter()
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles btn_close_filter.Click
        pnl_filter_grid.Visible = False
    End Sub

    ''' <summary>
    ''' The button toggles the filter panel. Opening it focuses the filter box and selects its text,
    ''' so typing replaces the previous query.
    ''' </summary>
    Private Sub btn_find_bill_item_Click(sender As Object, e As EventArgs) Handles btn_filter_bill_item.Click
        If pnl_filter_grid.Visible = True Then
            pnl_filter_grid.Visible = False
            Return
        End If

        pnl_filter_grid.Visible = True
        txt_filter_grid.Focus()
        txt_filter_grid.SelectAll()
    End Sub
    ''' <summary>
    ''' Backing field for Filtering. Its value comes from the filter panel's visibility changes once
    ''' the form has loaded.
    ''' </summary>
    Dim _Filtering As Boolean

    Public Property Filtering As Boolean
        Get
            Return _Filtering
        End Get
        Set(value As Boolean)
            _Filtering = value
        End Set
    End Property

    ''' <summary>
    ''' A blank or whitespace query clears the painted filter instead of matching. Otherwise every
    ''' bound line that matches is collected and handed to ApplyPaintedTransactionFilter. Example:
    ''' the query "12" matches item code "A12" or a line whose net price prints as "12.5". Errors
    ''' are shown, not rethrown.
    ''' </summary>
    Public Sub FilterDatagridview(vl As String)
        Try
            If BindingTranList Is Nothing Then
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(vl) Then
                ClearPaintedTransactionFilter()
                Return
            End If

            Dim cq = vl.ToLowerInvariant()
            ' Matching ignores case on both sides, and a null text field counts as empty.
            ' The line's net amount is tried only when above 0, using its current-culture text.
            Dim matchedTransactions As List(Of BillTransaction) = BindingTranList.Where(Function(c) (If(c.ItemCode, "").ToLowerInvariant().Contains(cq) OrElse
                                                                                                (If(c.ItemEnName, "").ToLowerInvariant().Contains(cq)) OrElse
                                                                                                (c.NetPrice > 0 AndAlso CDbl(c.NetPrice).ToString.Contains(cq)) OrElse
                                                                                                (If(c.Barcode, "").ToLowerInvariant().Contains(cq)) OrElse
                                                                                                (If(c.Serial, "").ToLowerInvariant().Contains(cq)) OrElse
                                                                                                (If(c.TranType, "").ToLowerInvariant().Contains(cq)))).ToList()
            ApplyPaintedTransactionFilter(matchedTransactions)

        Catch ex As Exception
            Code.MsgBox("FilterDatagridview: " & ex.Message, "FilterDatagridview", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Removing the filter reloads the full transaction list into the grid rather than clearing the
    ''' painted matches.
    ''' </summary>
    Public Sub Filter_Remove()
        Try
            LoadTranListToGrid(False)
        Catch ex As Exception
            Code.MsgBox("Filter_Remove: " & ex.Message, "Filter_Remove", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_filter.Click
        FilterDatagridview(txt_filter_grid.Text)
    End Sub

    ''' <summary>
    ''' Hiding the panel reloads the full list and sets Filtering to False, and showing it sets
    ''' Filtering to True. Before the form has loaded, the flag is left alone, but the grid display
    ''' is refreshed in every case.
    ''' </summary>
    Private Sub pnl_filter_grid_VisibleChanged(sender As Object, e As EventArgs) Handles pnl_filter_grid.VisibleChanged
        If Form_Loaded = True Then
            If pnl_filter_grid.Visible = False Then
                Filter_Remove()
                Filtering = False
            Else
                Filtering = True
            End If
        End If

        RefreshTransactionGridDisplay()
    End Sub

    ''' <summary>
    ''' Enter applies the filter only while the filter box has focus. The filter button is the other
    ''' way to apply it.
    ''' </summary>
    Private Sub txt_filter_grid_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_filter_grid.KeyDown
        If txt_filter_grid.Focused = True Then
            If e.KeyCode = Keys.Enter Then
                FilterDatagridview(txt_filter_grid.Text)
            End If
        End If
    End Sub
End Class
