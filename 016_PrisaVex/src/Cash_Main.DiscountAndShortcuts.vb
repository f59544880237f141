' Opens the cashier's modal screens (maintenance, location choice, bill report, document
' adjustments, terms, numeric pad) and returns focus to txtbarcode afterwards, so scanning can
' resume. It also keeps an idle counter: Timer1 raises it, and edits to the barcode text or
' opening the location screen reset it. When the counter reaches its limit, the screen switches to
' safe mode. Shortcut menu items are matched to ItemMasterList records, and the chosen barcode is
' fed into Tran. Keyboard shortcuts are turned into text, looked up in PosFunctionKeys1 and run
' through Run_Function.
Imports MaxPlusZatcaCore.Services.Commands
Imports GreenTechDatabaseManager
Imports LanriDex
Imports LanriDex.Extensions
Imports LanriDex.Inventory
Imports GreenTechSmartcardReader
Imports BH.CIO.Smartcard.Data
Imports System.ServiceProcess
Imports GreenTechConnections
Imports GreenTechPrint
Imports Newtonsoft.Json

Partial Public Class Cash_Main
    Inherits MyFrmStyle

    ''' <summary>
    ''' The Using block disposes the dialog once it closes, and the Finally block puts focus back on
    ''' the barcode box even if the dialog threw.
    ''' </summary>
    Public Sub Maintainance_Screen()
        Try
            Using Form As New frm_maintainance
                Form.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox("Maintainance_Screen: " & ex.Message, "Maintainance_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.txtbarcode.Focus()
        End Try
    End Sub

    Public Sub Choose_Inventory()
        Try
            ' Resetting Safed_time before the dialog makes the idle count restart from zero.
            ' Either dialog result simply leaves the method afterwards.
            Safed_time = 0
            Using Form As New frm_choose_location
                If Form.ShowDialog() = DialogResult.OK Then

                Else
                    GoTo EndSub
                End If
            End Using
EndSub:
        Catch ex As Exception
            MsgBox("Choose_Inventory: " & ex.Message, "Choose_Inventory", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.txtbarcode.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Each tick adds one to the idle count and refreshes the header. For example, with
    ''' SafeModetime_Parameter = 3, ticks 1 and 2 only refresh, and tick 3 resets the count, stops
    ''' the timer and calls GoSafeMode.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            Safed_time += 1
            Set_Header_Info()
            ' Using >= rather than = means safe mode still triggers if the limit is set below a
            ' count already reached.
            If Safed_time >= SafeModetime_Parameter Then
                Safed_time = 0
                ' The timer is stopped before GoSafeMode, so no further ticks fire while safe mode
                ' runs.
                Timer1.Stop()
                GoSafeMode()
            End If
        Catch ex As Exception
            MsgBox("Timer1_Tick: " & ex.Message, "Timer1_Tick", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the barcode text, including changes made in code, counts as activity and
    ''' restarts the idle count.
    ''' </summary>
    Private Sub txtbarcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbarcode.TextChanged
        Safed_time = 0
    End Sub


    ''' <summary>
    ''' Reads an "A,R,G,B" string with alpha first, the reverse of Set_Color. For example,
    ''' "255,0,128,64" gives an opaque colour with R=0, G=128 and B=64. Fewer than four parts, or a
    ''' part that is not a number, throws.
    ''' </summary>
    Public Function Get_color(vl As String) As Color
        Dim vls() As String = vl.Split(",")
        Return Color.FromArgb(CInt(vls(0)), CInt(vls(1)), CInt(vls(2)), CInt(vls(3)))

    End Function

    Public Function Set_Color(vl As Color) As String
        ' Alpha is written first so that Get_color can read the string back into the same colour.
        Dim vls As String = vl.A & "," & vl.R & "," & vl.G & "," & vl.B
        Return vls
    End Function


    Public Sub Bill_Report_Screen()
        Try
            ' The report opens only when GetRights grants Report. Shift_date is passed in as the
            ' report's sale date.
            If GetRights(Rights.Report, True) Then
                Using Form As New frmBil_Report
                    Form.sale_date = shift_date
                    Form.BringToFront()
                    Form.ShowDialog()
                End Using
            End If
        Catch ex As Exception
            MsgBox("Bill_Report_Screen: " & ex.Message, "Bill_Report_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.txtbarcode.Focus()
        End Try
    End Sub
    Private Sub btn_bill_discount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_bill_discount.Click
        Try
            ' The guards run in this order: no lines (sound and message), no discount right, a
            ' zero total, then a lock reason. Each one leaves through EndSub without opening the
            ' editor.
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
                If sound Then
                    RUNSOUND()
                End If
                MsgBox("Sorry, there are no transactions to apply bill discount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GoTo EndSub
            End If
            If Not GetRights(Rights.Discount, True) Then GoTo EndSub
            ' IsNull maps a null total to 0, so a bill with no value exits without a message.
            If mycon.IsNull(TotalBill(), 0) = 0 Then GoTo EndSub
            Dim lockReason As String = GetBillDiscountLockReason()
            If lockReason <> "" Then
                ShowBillDiscountLockedMessage(lockReason)
                GoTo EndSub
            End If
            ' Both calls run before the adjustments are copied into the form. Whatever they add to
            ' or change in CurrentBill.DocumentAdjustments is what the editor shows.
            EnsureLegacyBillDiscountAdjustment()
            NormalizePosDocumentAdjustmentMetadata()


            Using Form As New frm_document_adjustments
                Form.DocSide = PosDocumentAdjustmentSide
                Form.DocType = GetPosDocumentAdjustmentType()
                Form.DocRef = GetPosDocumentAdjustmentRef()
                Form.BranchCode = Branch_Code
                Form.CurrencyCode = Default_Currency_Code
                ' Only the local currency is handled here: the rate is fixed at 1, and the
                ' foreign-currency base equals the local base.
                Form.CurrencyRate = 1D
                Form.AdjustmentBaseAmountLc = GetPosAdjustmentBaseAmount()
                Form.AdjustmentBaseAmountFc = Form.AdjustmentBaseAmountLc
                Form.ReadOnlyMode = False
                ' The form gets a new list, so adding or removing entries in a cancelled dialog
                ' leaves the bill's own list unchanged.
                Form.Adjustments = New List(Of DocumentAdjustment)(CurrentBill.DocumentAdjustments)

                Dim dr As DialogResult = Form.ShowDialog(Me)
                If dr = Windows.Forms.DialogResult.OK Then
                    ' A null result becomes an empty list, so later code can loop over it. The
                    ' metadata is normalized again for any new entries, and the totals are
                    ' recalculated before the display reads BillDiscount and NetBill.
                    CurrentBill.DocumentAdjustments = If(Form.Adjustments, New List(Of DocumentAdjustment)())
                    NormalizePosDocumentAdjustmentMetadata()
                    Update_Total_Info()
                    ShowCustomerDisplayMessage("Document Adjustments",
                                               "Discount:" & Format(BillDiscount, Currency_Format),
                                               "Total:" & Format(NetBill(), Currency_Format),
                                               "")
                End If




            End Using

EndSub:
        Catch ex As Exception
            MsgBox("btn_bill_discount_Click: " & ex.Message, "btn_bill_discount_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.txtbarcode.Focus()
        End Try

    End Sub

    Private Sub btn_numbad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_numbad.Click
        Try
            Using Form As New frm_num_bad
                If Form.ShowDialog() = DialogResult.OK Then
                    ' The typed value goes into the barcode box, and an Enter key press is
                    ' simulated through txtbarcode_KeyDown. This sends the value down the same
                    ' path as a code the cashier typed and confirmed with Enter.
                    Me.txtbarcode.Text = Form.TextBox1.Text
                    Me.txtbarcode.Focus()
                    txtbarcode_KeyDown(Me.txtbarcode, New KeyEventArgs(Keys.Enter))
                End If
            End Using
        Catch ex As Exception
            MsgBox("btn_numbad_Click: " & ex.Message, "btn_numbad_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.txtbarcode.Focus()
        End Try

    End Sub

    ''' <summary>
    ''' The button's text changing is the trigger that copies BillDiscount into the bill header's
    ''' DiscAmt. Nothing happens while there is no bill header.
    ''' </summary>
    Private Sub btn_bill_discount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_bill_discount.TextChanged
        Try
            If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then
                CurrentBill.Bill.DiscAmt = BillDiscount
            End If
        Catch ex As Exception
            MsgBox("btn_bill_discount_TextChanged: " & ex.Message, "btn_bill_discount_TextChanged", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when the dialog returns OK and a bill header exists. The RTF from the
    ''' English and Arabic boxes is stored on the header. An exception shows a message and the
    ''' method falls through to False.
    ''' </summary>
    Public Function Set_Terms_And_Condition() As Boolean
        Try
            Using Form As New frm_bill_terms
                If Form.ShowDialog() = DialogResult.OK Then
                    If CurrentBill IsNot Nothing AndAlso CurrentBill.Bill IsNot Nothing Then

                        CurrentBill.Bill.ConditionEnDetails = Form.txt_en_cond.Rtf
                        CurrentBill.Bill.ConditionArDetails = Form.txt_ar_cond.Rtf
                        Return True

                    End If

                End If
            End Using
        Catch ex As Exception
            MsgBox("Set_Terms_And_Condition: " & ex.Message, "Set_Terms_And_Condition", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return False
    End Function

    Public Sub TermsAnd_Conditions_Screen()

        Try
            ' The terms screen opens only for a bill with at least one line, and its True/False
            ' result is not used.
            If CurrentBill IsNot Nothing AndAlso CurrentBill.TranList IsNot Nothing AndAlso CurrentBill.TranList.Count > 0 Then
                Set_Terms_And_Condition()
            End If

        Catch ex As Exception
            MsgBox("TermsAnd_Conditions_Screen: " & ex.Message, "TermsAnd_Conditions_Screen", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            Me.txtbarcode.Focus()
        End Try

    End Sub


    Private Sub Usr_hotkeys1_Selected_Item(ByVal e As POSHotKeyMenuItemsControl.POSHotKeyMenuItem) Handles Usr_pos_shortcut1.Selected_Item
        Try
            ' Clicks are ignored while the item list is empty or while tl_groups is visible.
            If IsNothing(ItemMasterList) OrElse ItemMasterList.Count <= 0 Then Exit Sub

            Dim itemCode As String
            If e Is Nothing OrElse Usr_pos_shortcut1.tl_groups.Visible Then Exit Sub

            itemCode = mycon.IsNull(e.ItemCode, String.Empty).ToString

            ' Codes are compared exactly here, with case and spaces counted. One match goes
            ' straight to Tran, and several matches let Frm_ItemSelector choose. For example, the
            ' code "A1" stored under two barcodes opens the selector.
            Dim shortcutMatches As List(Of ItemMasterModel) = ItemMasterList.Where(Function(x) x.Code = itemCode).ToList()

            If shortcutMatches Is Nothing OrElse shortcutMatches.Count = 0 Then
                Exit Sub
            End If

            If shortcutMatches.Count = 1 Then
                Dim MyItem As ItemMasterModel = shortcutMatches.Item(0)

                Usr_pos_shortcut1.price_list = SelectedPriceListCode
                txtbarcode.Focus()
                ' A null barcode becomes an empty string before it is passed to Tran.
                Me.txtbarcode.Text = If(MyItem.Barcode, String.Empty)
                Tran(txtbarcode.Text, True)
            ElseIf shortcutMatches.Count > 1 Then
                Using frm As New Frm_ItemSelector(shortcutMatches)
                If frm.ShowDialog() = DialogResult.OK AndAlso frm.SelectedItem IsNot Nothing Then
                    Dim MyItem As ItemMasterModel = frm.SelectedItem
                    Usr_pos_shortcut1.price_list = SelectedPriceListCode
                    txtbarcode.Focus()
                    Me.txtbarcode.Text = MyItem.Barcode
                    Tran(txtbarcode.Text, True)
                End If
                End Using
            End If

            Me.txtbarcode.Focus()
        Catch ex As Exception
            MsgBox("Usr_hotkeys1_Selected_Item:" & ex.Message, "Usr_hotkeys1_Selected_Item", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Finds the item master records for a shortcut. Codes are trimmed and compared ignoring case,
    ''' then filtered by Default_Location_Code when one is set. Looser filter sets are then tried in
    ''' order: barcode+unit+stock, barcode+unit, barcode+stock, barcode, unit+stock, unit, stock.
    ''' For example, if no record matches all three but two share the barcode and unit, those two
    ''' are returned.
    ''' </summary>
    Private Function ResolveShortcutItemMatches(shortcutItem As POSHotKeyMenuItemsControl.POSHotKeyMenuItem) As List(Of ItemMasterModel)
        Dim matchesResult As New List(Of ItemMasterModel)()

        If shortcutItem Is Nothing Then Return matchesResult
        If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then Return matchesResult

        Dim itemCode As String = ShortcutText(shortcutItem.ItemCode)
        If String.IsNullOrWhiteSpace(itemCode) Then Return matchesResult

        Dim shortcutBarcode As String = ShortcutText(shortcutItem.Barcode)
        Dim shortcutUnitName As String = ShortcutText(shortcutItem.UnitName)
        Dim shortcutStockType As String = ShortcutText(shortcutItem.StockType)
        Dim shortcutPriceList As String = ShortcutText(SelectedPriceListCode)
        If String.IsNullOrWhiteSpace(shortcutPriceList) Then shortcutPriceList = ShortcutText(Default_Price_List_code)
        Dim shortcutLocationCode As String = ShortcutText(Default_Location_Code)

        Dim matches As List(Of ItemMasterModel) = ItemMasterList.
            Where(Function(p) String.Equals(ShortcutText(p.Code), itemCode, StringComparison.OrdinalIgnoreCase)).
            ToList()

        If Not String.IsNullOrWhiteSpace(shortcutLocationCode) Then
            matches = matches.Where(Function(p) String.Equals(ShortcutText(p.Locn), shortcutLocationCode, StringComparison.OrdinalIgnoreCase)).ToList()
        End If

        If matches.Count = 0 Then Return matchesResult

        ' FilterShortcutMatches skips a blank criterion. So when the shortcut has no barcode, the
        ' first four steps act as unit and stock filters only.
        Dim filteredMatches As List(Of ItemMasterModel) = FilterShortcutMatches(matches, shortcutBarcode, shortcutUnitName, shortcutStockType)

        If filteredMatches.Count > 0 Then Return filteredMatches

        filteredMatches = FilterShortcutMatches(matches, shortcutBarcode, shortcutUnitName, String.Empty)
        If filteredMatches.Count > 0 Then Return filteredMatches

        filteredMatches = FilterShortcutMatches(matches, shortcutBarcode, String.Empty, shortcutStockType)
        If filteredMatches.Count > 0 Then Return filteredMatches

        filteredMatches = FilterShortcutMatches(matches, shortcutBarcode, String.Empty, String.Empty)
        If filteredMatches.Count > 0 Then Return filteredMatches

        filteredMatches = FilterShortcutMatches(matches, String.Empty, shortcutUnitName, shortcutStockType)
        If filteredMatches.Count > 0 Then Return filteredMatches

        filteredMatches = FilterShortcutMatches(matches, String.Empty, shortcutUnitName, String.Empty)
        If filteredMatches.Count > 0 Then Return filteredMatches

        filteredMatches = FilterShortcutMatches(matches, String.Empty, String.Empty, shortcutStockType)
        If filteredMatches.Count > 0 Then Return filteredMatches

        ' If no filter set matches, every code and location match is returned, so the caller may
        ' receive several records.
        Return matches
    End Function

    ''' <summary>
    ''' Each non-blank argument adds a trimmed equality filter that ignores case. With all three
    ''' blank, the whole source is returned as a list.
    ''' </summary>
    Private Shared Function FilterShortcutMatches(source As IEnumerable(Of ItemMasterModel), barcode As String, unit As String, stockType As String) As List(Of ItemMasterModel)
        Dim query As IEnumerable(Of ItemMasterModel) = source

        If Not String.IsNullOrWhiteSpace(barcode) Then
            query = query.Where(Function(x) String.Equals(ShortcutText(x.Barcode), barcode, StringComparison.OrdinalIgnoreCase))
        End If

        If Not String.IsNullOrWhiteSpace(unit) Then
            query = query.Where(Function(x) String.Equals(ShortcutText(x.Unit), unit, StringComparison.OrdinalIgnoreCase))
        End If

        If Not String.IsNullOrWhiteSpace(stockType) Then
            query = query.Where(Function(x) String.Equals(ShortcutText(x.StockType), stockType, StringComparison.OrdinalIgnoreCase))
        End If

        Return query.ToList()
    End Function


    ''' <summary>
    ''' Returns the shortcut's barcode, in its own casing, when it is set and the item's barcode is
    ''' empty or equal to it ignoring case. Otherwise the item's barcode is returned. A null item
    ''' gives an empty string even when the shortcut has a barcode.
    ''' </summary>
    Private Shared Function PreferShortcutBarcode(shortcutItem As POSHotKeyMenuItemsControl.POSHotKeyMenuItem, item As ItemMasterModel) As String
        Dim shortcutBarcode As String = String.Empty
        If shortcutItem IsNot Nothing Then
            shortcutBarcode = ShortcutText(shortcutItem.Barcode)
        End If

        If item Is Nothing Then Return String.Empty

        Dim itemBarcode As String = ShortcutText(item.Barcode)
        If Not String.IsNullOrWhiteSpace(shortcutBarcode) AndAlso (String.IsNullOrWhiteSpace(itemBarcode) OrElse String.Equals(shortcutBarcode, itemBarcode, StringComparison.OrdinalIgnoreCase)) Then
            Return shortcutBarcode
        End If

        Return itemBarcode
    End Function

    Private Shared Function ShortcutText(value As Object) As String
        ' Both Nothing and DBNull become empty. Other values are converted and trimmed, so padded
        ' database values compare equal.
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty

        Return Convert.ToString(value).Trim()
    End Function

    Public Sub Call_Function(function_id As Integer)
        Run_Function(function_id)
    End Sub

    ''' <summary>
    ''' Returns 0 to mean "not a shortcut", both for blank input and when the lookup throws.
    ''' </summary>
    Private Function IsShortCut(shortCut As String) As Integer
        Try
            If String.IsNullOrWhiteSpace(shortCut) Then Return 0
            Return PosFunctionKeys1.FindFunctionIdByShortcut(shortCut)
        Catch ex As Exception
            MsgBox("IsShortCut Error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Builds text in the fixed order Ctrl+Alt+Shift+Key. Masking with Keys.KeyCode removes the
    ''' modifier bits from the key name. For example, Ctrl+Shift+D5 becomes "Ctrl+Shift+5" before
    ''' NormalizeShortcutKey runs. Any exception gives an empty string.
    ''' </summary>
    Private Function BuildShortcutText(e As System.Windows.Forms.KeyEventArgs) As String
        Try
            If e Is Nothing Then Return String.Empty

            Dim parts As New List(Of String)

            If e.Control Then
                parts.Add("Ctrl")
            End If
            If e.Alt Then
                parts.Add("Alt")
            End If
            If e.Shift Then
                parts.Add("Shift")
            End If

            Dim keyText As String = (e.KeyCode And Keys.KeyCode).ToString()
            If keyText = "Escape" Then keyText = "Esc"
            ' Only two-character names such as "D5" lose their leading D, so "Delete" and "Down"
            ' stay as they are.
            If keyText.StartsWith("D") AndAlso keyText.Length = 2 AndAlso Char.IsDigit(keyText(1)) Then
                keyText = keyText.Substring(1)
            End If

            parts.Add(keyText)

            Return POSFunctionKeys.NormalizeShortcutKey(String.Join("+", parts.ToArray()))
        Catch
            Return String.Empty
        End Try
    End Function

    Private Sub Call_Function(shortCut As String)
        Try
            If String.IsNullOrWhiteSpace(shortCut) Then Exit Sub
            If PosFunctionKeys1 Is Nothing Then Exit Sub

            ' Only ids above 0 run a function. Clearing the barcode box first also fires
            ' txtbarcode_TextChanged, which resets the idle count.
            Dim id As Integer = PosFunctionKeys1.FindFunctionIdByShortcut(shortCut)
            If id > 0 Then
                txtbarcode.Text = String.Empty
                Run_Function(id)
            End If
        Catch ex As Exception
            MsgBox("Call_Function Error: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
