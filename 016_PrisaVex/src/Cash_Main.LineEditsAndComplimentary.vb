' Handles line edits on the POS bill grid and applies complimentary (fully discounted) status to
' sale lines. A grid cell click first sets the edit and remove permissions for the clicked line,
' then opens the unit price, discount or quantity editor for that column. Each editor checks
' rights, shows a dialog and writes the result back under suppressTransactionValueEvents. It then
' asks UpdateRowValues for a single recalculation. The complimentary flow checks which lines are
' eligible and gets approval. It then lets the cashier choose a reason and either the selected
' line or the whole invoice, and writes full-discount complimentary data onto each chosen line.
Imports LanriDex

Partial Public Class Cash_Main
    Inherits MyFrmStyle
    ''' <summary>
    ''' Grid click handler. ApplySelectedTransactionState runs before the column switch, so the
    ''' EditSelected flags always describe the clicked line when the switch tests them. Column names
    ''' are lower-cased first, so "Qty" and "qty" both match.
    ''' </summary>
    Private Sub PaintedTransactionGrid_TransactionCellClick(ByVal sender As Object, ByVal e As PosTransactionGridCellClickEventArgs) Handles PaintedTransactionGrid.TransactionCellClick
        Try
            If e Is Nothing OrElse e.Transaction Is Nothing Then Return
            ApplySelectedTransactionState(e.Transaction)
            Select Case e.ColumnName.ToLowerInvariant
                Case "unit_price"
                    If EditSelectedTransactions Then EditUnitPriceTransaction(e.Transaction)
                Case "net_price"
                    If EditSelectedTransactions Then EditNetPriceTransaction(e.Transaction)
                Case "discount"
                    If EditSelectedTransactions Then
                        ' Promoted lines get an explanation instead of the discount editor.
                        ' LineDiscountTransaction repeats this check for callers that reach it
                        ' some other way.
                        If IsPromotedTransaction(e.Transaction) Then
                            ShowPromotedDiscountReason(e.Transaction)
                        Else
                            LineDiscountTransaction(e.Transaction)
                        End If
                    End If

                Case "qty"
                    If EditSelectedQty Then EditQtyTransaction(e.Transaction)
            End Select
        Catch ex As Exception
            MsgBox("PaintedTransactionGrid_TransactionCellClick: " & ex.Message, "PaintedTransactionGrid_TransactionCellClick", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            ' The Finally block runs on every path, including early returns and errors, so
            ' keyboard focus always goes back to the barcode box after a click.
            If txtbarcode IsNot Nothing Then
                txtbarcode.Focus()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Drops the promotion link after a manual price change. Without this, the line would still be
    ''' treated as a promotion result with a price the cashier typed.
    ''' </summary>
    Private Sub ClearPromotionStateAfterManualPriceEdit(ByVal tran As BillTransaction)
        If tran Is Nothing Then Return

        tran.PromotionDocRef = ""
        tran.Promoted = False

    End Sub
    ''' <summary>
    ''' Only recalculates when the current transaction passes IsTransactionPromotionEligible;
    ''' otherwise a committed edit leaves promotions untouched.
    ''' </summary>
    Private Sub RecalculatePromotionsAfterCommittedLineEdit()
        If Not IsTransactionPromotionEligible() Then Return
        RecalculateTransactionPromotions()
    End Sub
    ''' <summary>
    ''' Sets the remove and modifier buttons and the two edit flags from the selected line. Later
    ''' rules override earlier ones, so the order matters. For example, an old "SA" line of type
    ''' "ExpiryItem" with voids not allowed ends with quantity editing off, price editing off and
    ''' both buttons disabled.
    ''' </summary>
    Private Sub ApplySelectedTransactionState(ByVal tran As BillTransaction)
        Try
            If tran Is Nothing Then
                btn_remove.Enabled = False
                btnModifires.Enabled = False
                EditSelectedQty = False
                EditSelectedTransactions = False
            Else
                btn_remove.Enabled = True
                btnModifires.Enabled = True
                EditSelectedQty = True
                EditSelectedTransactions = True
                If tran.IsComplimentary Then
                    EditSelectedQty = False
                    EditSelectedTransactions = False
                End If
                ' Return lines ("SR") never allow price or discount edits. Quantity stays editable
                ' only when the return does not require the full invoice.
                If tran.TranType = "SR" Then
                    EditSelectedQty = Not tran.ReturnRequiresFullInvoice
                    EditSelectedTransactions = False
                End If
                Dim itemType = tran.ItemType
                Select Case itemType
                    Case "Specific id"
                        EditSelectedQty = False
                    Case "ExpiryItem"
                        EditSelectedQty = False
                End Select
                ' When voids are allowed, only the buttons are re-enabled. Edit flags already
                ' switched off by earlier rules stay off.
                If AllowUserVoidTransactions Then
                    btn_remove.Enabled = True
                    btnModifires.Enabled = True
                Else
                    If tran.isOldRecord Then
                        EditSelectedTransactions = False
                        btn_remove.Enabled = False
                        btnModifires.Enabled = False
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("ApplySelectedTransactionState: " & ex.Message, "ApplySelectedTransactionState", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the net price dialog to change a line's discount amount. Complimentary lines, users
    ''' without the Linedisc right and promoted lines are turned away before the dialog opens.
    ''' </summary>
    Private Sub LineDiscountTransaction(tran As BillTransaction)
        Try
            ' Safed_time is reset before the null check, so it is cleared even when the method
            ' returns early.
            Safed_time = 0
            If tran Is Nothing Then Return
            If tran.IsComplimentary Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا يمكن تعديل خصم سطر ضيافة.", "Complimentary line discount cannot be edited."), "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            If Not GetRights(Rights.Linedisc, True) Then
                Exit Sub
            End If
            If IsPromotedTransaction(tran) Then
                ShowPromotedDiscountReason(tran)
                Return
            End If
            Using frm_pos_edit_net_price_ As New frm_pos_edit_net_price
                frm_pos_edit_net_price_.price_code = SelectedPriceListCode
                frm_pos_edit_net_price_.unit = tran.Unit
                frm_pos_edit_net_price_.Barcode = tran.Barcode
                frm_pos_edit_net_price_.SelectedTaxHeader = tran.TaxHeaderId
                frm_pos_edit_net_price_.load_user_permision(usr_id, tran.ItemCode)
                frm_pos_edit_net_price_.txt_disc_amt.Text = IsNull(tran.Discount, 0)
                ' The total before discount goes through Currency before it is parsed back. The
                ' percentage below is therefore based on the same figure the cashier sees.
                frm_pos_edit_net_price_.txt_net_price.Text = Currency(GetLineTotalBeforeDiscount(tran), False)
                Dim lineTotal As Decimal = CDec(IsNull(frm_pos_edit_net_price_.txt_net_price.Text, 0))
                Dim discountAmount As Decimal = CDec(IsNull(frm_pos_edit_net_price_.txt_disc_amt.Text, 0))
                ' Worked example: a line total of 50.00 with a discount of 5 shows "10.00"
                ' percent. A zero or negative total shows "0.00", which also avoids dividing by
                ' zero.
                If lineTotal > 0D Then
                    frm_pos_edit_net_price_.txt_disc_perc.Text = Format((discountAmount / lineTotal) * 100D, "0.00")
                Else
                    frm_pos_edit_net_price_.txt_disc_perc.Text = "0.00"
                End If
                If frm_pos_edit_net_price_.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim selectedTaxHeaderId As Integer = NormalizeTaxHeaderIdValue(frm_pos_edit_net_price_.cmbTaxHeader.SelectedValue)
                    Dim selectedHeader As GreenTechTaxManager.SysTaxHeader = ResolveTaxHeader(selectedTaxHeaderId)
                    ' The previous suppression state is saved and restored in Finally rather than
                    ' set to False. A caller that had already suppressed value events keeps that
                    ' suppression after this edit.
                    Dim previousSuppressState As Boolean = suppressTransactionValueEvents
                    Try
                        suppressTransactionValueEvents = True
                        ApplyTaxHeaderToTransaction(tran, selectedHeader)
                        tran.Discount = IsNull(frm_pos_edit_net_price_.txt_disc_amt.Text, 0)
                        tran.isUpdated = True
                    Finally
                        suppressTransactionValueEvents = previousSuppressState
                    End Try
                    ' Runs after suppression is lifted, so the tax header change and the new
                    ' discount are recalculated once, through the TotalDiscount path.
                    UpdateRowValues(tran.TranId, FeildName.TotalDiscount)
                    ' Customer display errors are swallowed so they cannot turn an applied
                    ' discount into an error message.
                    Try
                        ShowCustomerDisplayMessage(tran.ItemEnName, "", Format(tran.NetPrice, Currency_Format).ToString, Format(NetBill, Currency_Format).ToString)
                    Catch

                    End Try
                End If
            End Using

        Catch ex As Exception
            MsgBox("LineDiscountTransaction: " & ex.Message, "LineDiscountTransaction", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Complimentary entry point. It works out both possible scopes before any prompt, so the
    ''' reason dialog can show the selected-line amount, the whole-invoice amount, the eligible line
    ''' count and the skipped line count. It stops early only when neither scope has anything to
    ''' apply.
    ''' </summary>
    Private Sub ApplyComplimentaryToSelectedLine()
        Try
            Safed_time = 0
            If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا توجد أصناف في الفاتورة.", "There are no sale lines on the bill."), "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            Dim tran As BillTransaction = GetSelectedTransaction()
            Dim selectedOnlyReason As String = GetComplimentaryBlockReason(tran)
            Dim selectedOnlyEligible As Boolean = selectedOnlyReason = ""
            Dim selectedAmount As Decimal = 0
            If selectedOnlyEligible Then
                ' A line can pass every block rule and still be refused here because its total
                ' before discount is zero or less.
                selectedAmount = GetLineTotalBeforeDiscount(tran)
                If selectedAmount <= 0 Then
                    selectedOnlyEligible = False
                    selectedOnlyReason = If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا يمكن تطبيق الضيافة على سطر بقيمة صفر.", "Cannot apply complimentary to a zero amount line.")
                End If
            End If

            Dim targets As List(Of BillTransaction) = GetWholeInvoiceComplimentaryTargets()
            Dim wholeInvoiceAmount As Decimal = GetComplimentaryTargetsAmount(targets)
            ' Counts main sale lines that are not targets, such as already complimentary, old or
            ' package lines. Example: 4 main sale lines with 1 complimentary and 1 package give 2
            ' targets and 2 skipped. Math.Max keeps the count from going below zero.
            Dim skippedInvoiceLines As Integer = Math.Max(0, CountMainSaleLinesForComplimentaryScope() - targets.Count)
            If Not selectedOnlyEligible AndAlso targets.Count = 0 Then
                MsgBox(If(selectedOnlyReason <> "", selectedOnlyReason, If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا توجد سطور بيع رئيسية مؤهلة لتطبيق الضيافة.", "There are no eligible main sale lines for complimentary.")), "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim approvedUserId As String = ""
            ' Permission is checked before reasons are loaded. The approver found here is carried
            ' through so later approval checks do not prompt a second time.
            If Not EnsureComplimentaryPermission(approvedUserId) Then
                Return
            End If
            Dim reasons As List(Of PosComplimentaryReason) = PosComplimentaryRepository.LoadReasons(False)
            If reasons Is Nothing OrElse reasons.Count = 0 Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "يرجى إعداد أسباب الضيافة أولاً.", "Please setup complimentary reasons first."), "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If
            Using dlg As New frm_pos_complimentary_reason_select(tran, reasons, selectedAmount, selectedOnlyEligible, wholeInvoiceAmount, targets.Count, skippedInvoiceLines)
                If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                    Return
                End If
                If dlg.SelectedReason Is Nothing Then
                    Return
                End If
                Dim selectedReason As PosComplimentaryReason = dlg.SelectedReason
                If dlg.ApplyWholeInvoice Then
                    ' Targets and their amount are rebuilt after the dialog closes, so the lines
                    ' that get applied are taken from the bill as it is now.
                    targets = GetWholeInvoiceComplimentaryTargets()
                    wholeInvoiceAmount = GetComplimentaryTargetsAmount(targets)
                    If targets.Count = 0 OrElse wholeInvoiceAmount <= 0 Then
                        MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا توجد سطور بيع رئيسية مؤهلة لتطبيق الضيافة.", "There are no eligible main sale lines for complimentary."), "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return
                    End If
                    ' A second approval is requested only when the reason or a promoted target
                    ' needs it and no approver has been recorded yet.
                    If RequiresComplimentaryApproval(selectedReason, targets) AndAlso String.IsNullOrWhiteSpace(approvedUserId) Then
                        If Not EnsureComplimentaryPermission(approvedUserId) Then
                            Return
                        End If
                    End If
                    If Not ConfirmWholeInvoiceComplimentary(targets.Count, wholeInvoiceAmount) Then
                        Return
                    End If
                    ApplyComplimentaryToTransactions(targets, selectedReason, dlg.ManualDescription, approvedUserId)
                Else
                    ' The selected line is checked again and its amount read again after the
                    ' dialog, before anything is written to it.
                    selectedOnlyReason = GetComplimentaryBlockReason(tran)
                    If selectedOnlyReason <> "" Then
                        MsgBox(selectedOnlyReason, "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return
                    End If

                    selectedAmount = GetLineTotalBeforeDiscount(tran)
                    If selectedAmount <= 0 Then
                        MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا يمكن تطبيق الضيافة على سطر بقيمة صفر.", "Cannot apply complimentary to a zero amount line."), "Complimentary", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return
                    End If

                    If (selectedReason.RequiresManagerApproval OrElse IsPromotedTransaction(tran)) AndAlso String.IsNullOrWhiteSpace(approvedUserId) Then
                        If Not EnsureComplimentaryPermission(approvedUserId) Then
                            Return
                        End If
                    End If
                    ApplyComplimentaryToTransaction(tran, selectedReason, dlg.ManualDescription, selectedAmount, approvedUserId)
                End If
            End Using
        Catch ex As Exception
            MsgBox("ApplyComplimentaryToSelectedLine: " & ex.Message, "ApplyComplimentaryToSelectedLine", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Finally
            If txtbarcode IsNot Nothing Then txtbarcode.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Builds the whole-invoice scope from every bill line that has no block reason and a positive
    ''' total before discount, keeping bill order. A missing bill gives an empty list, not Nothing.
    ''' </summary>
    Private Function GetWholeInvoiceComplimentaryTargets() As List(Of BillTransaction)
        Dim targets As New List(Of BillTransaction)()
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Return targets
        For Each t In CurrentBill.TranList
            If t IsNot Nothing AndAlso GetComplimentaryBlockReason(t) = "" AndAlso GetLineTotalBeforeDiscount(t) > 0 Then
                targets.Add(t)
            End If
        Next
        Return targets
    End Function
    ''' <summary>
    ''' Counts lines that are top-level (SubTranId 0), of type "SA" ignoring case and surrounding
    ''' spaces, and with positive quantity. It does not apply the other block rules, which is why it
    ''' can exceed the target count.
    ''' </summary>
    Private Function CountMainSaleLinesForComplimentaryScope() As Integer
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing Then Return 0
        Dim mainLineCount As Integer = 0
        For Each t In CurrentBill.TranList
            If t IsNot Nothing _
                AndAlso t.SubTranId = 0 _
                AndAlso String.Equals((t.TranType & "").Trim, "SA", StringComparison.OrdinalIgnoreCase) _
                AndAlso t.Qty > 0 Then
                mainLineCount += 1
            End If
        Next
        Return mainLineCount
    End Function
    ''' <summary>
    ''' Sums totals before discount, counting any negative line as zero. An empty or missing list
    ''' gives 0.
    ''' </summary>
    Private Function GetComplimentaryTargetsAmount(targets As IList(Of BillTransaction)) As Decimal
        If targets Is Nothing Then Return 0D
        Dim total As Decimal = 0D
        For Each t In targets
            total += Math.Max(0D, GetLineTotalBeforeDiscount(t))
        Next
        Return total
    End Function
    ''' <summary>
    ''' Approval is needed when the reason demands it or when any target is a promoted line. With no
    ''' reason and no targets, no approval is needed.
    ''' </summary>
    Private Function RequiresComplimentaryApproval(reason As PosComplimentaryReason, targets As IList(Of BillTransaction)) As Boolean
        If reason IsNot Nothing AndAlso reason.RequiresManagerApproval Then Return True
        If targets Is Nothing Then Return False
        For Each t In targets
            If IsPromotedTransaction(t) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Shows a Yes/No prompt with the line count and the amount formatted with Currency_Format.
    ''' Only a Yes answer returns True.
    ''' </summary>
    Private Function ConfirmWholeInvoiceComplimentary(lineCount As Integer, amount As Decimal) As Boolean
        Dim msg As String = ""
        If Selected_language = LanriDex.LanriDex.Language.Arabic Then
            msg = "سيتم تطبيق الضيافة على " & lineCount.ToString & " سطور بيع رئيسية بإجمالي " & Format(amount, Currency_Format) & "." & Environment.NewLine & "هل تريد المتابعة؟"
        Else
            msg = "Apply Complimentary to " & lineCount.ToString & " main sale lines for " & Format(amount, Currency_Format) & "?" & Environment.NewLine & "Do you want to continue?"
        End If
        Return MsgBox(msg, "Complimentary", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes
    End Function
    ''' <summary>
    ''' Returns a message in the selected language explaining why a line cannot become
    ''' complimentary, or "" when it can. Checks run in a fixed order and the first one that fails
    ''' wins. For example, an already complimentary child line reports "already complimentary", not
    ''' "child line".
    ''' </summary>
    Private Function GetComplimentaryBlockReason(tran As BillTransaction) As String
        If CurrentBill Is Nothing OrElse CurrentBill.TranList Is Nothing OrElse CurrentBill.TranList.Count = 0 Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا توجد أصناف في الفاتورة.", "There are no sale lines on the bill.")
        End If
        If tran Is Nothing Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "اختر سطر مبيعات أولاً.", "Please select one sale line first.")
        End If
        If tran.IsComplimentary Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "هذا السطر مسجل كضيافة بالفعل.", "This line is already complimentary.")
        End If
        If tran.isOldRecord Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا يمكن تطبيق الضيافة على سطر محفوظ سابقاً.", "Complimentary cannot be applied to a previously posted line.")
        End If
        If tran.SubTranId <> 0 Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا يمكن تطبيق الضيافة على سطر تابع.", "Complimentary cannot be applied to a child line.")
        End If
        ' Concatenating with "" turns a Nothing type into an empty string before Trim, so a line
        ' with no type fails the "SA" check instead of throwing.
        Dim tranType As String = (tran.TranType & "").Trim
        If Not String.Equals(tranType, "SA", StringComparison.OrdinalIgnoreCase) OrElse tran.Qty <= 0 Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "الضيافة متاحة لسطر مبيعات عادي فقط.", "Complimentary is allowed only for a normal sale line.")
        End If
        Dim itemType As String = (tran.ItemType & "").Trim
        ' Uses substring matching, so any item type containing "package" or "modifier" in any
        ' case, such as "Package Item", is blocked.
        If itemType.IndexOf("package", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
           itemType.IndexOf("modifier", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return If(Selected_language = LanriDex.LanriDex.Language.Arabic, "لا يمكن تطبيق الضيافة على باقة أو معدل.", "Complimentary cannot be applied to package or modifier lines.")
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Sets approvedUserId to the user who authorised the complimentary. It is cleared first, so a
    ''' False result always leaves it empty. A user holding allow_pos_complimentary approves as
    ''' themselves without a prompt.
    ''' </summary>
    Private Function EnsureComplimentaryPermission(ByRef approvedUserId As String) As Boolean
        approvedUserId = ""
        If GetRights(Rights.allow_pos_complimentary, False) Then
            approvedUserId = usr_id
            Return True
        End If
        Dim previous As String = log_userid
        log_userid = ""
        ' The login form receives the right's enum name as text. The approver is taken from the
        ' form's log_userid, then the shared log_userid, then usr_id.
        Using loginForm As New Form1
            loginForm.clmname = [Enum].GetName(GetType(Rights), Rights.allow_pos_complimentary)
            loginForm.percflag = True
            If loginForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                approvedUserId = If(String.IsNullOrWhiteSpace(loginForm.log_userid), log_userid, loginForm.log_userid)
                If String.IsNullOrWhiteSpace(approvedUserId) Then approvedUserId = usr_id
                Return True
            End If
        End Using
        ' The saved log_userid is put back only when the login dialog is not confirmed.
        log_userid = previous
        Return False
    End Function
    ''' <summary>
    ''' Marks one line as complimentary. It stores the reason, a trimmed description, the original
    ''' unit price, the gross amount, the approver, the current time and the status "ACTIVE", and
    ''' clears commission and promotion links. Passing refreshUi False skips the grid, totals and
    ''' display updates so a batch caller can do them once.
    ''' </summary>
    Private Sub ApplyComplimentaryToTransaction(tran As BillTransaction, reason As PosComplimentaryReason, description As String, originalAmount As Decimal, approvedUserId As String, Optional refreshUi As Boolean = True)
        If tran Is Nothing OrElse reason Is Nothing Then
            Return
        End If
        Dim previousSuppressState As Boolean = suppressTransactionValueEvents
        Try
            suppressTransactionValueEvents = True
            tran.IsComplimentary = True
            tran.ComplimentaryReasonCode = reason.ReasonCode
            tran.ComplimentaryReasonEnName = reason.ReasonEnName
            tran.ComplimentaryReasonArName = reason.ReasonArName
            tran.ComplimentaryReasonDescription = (description & "").Trim
            tran.ComplimentaryOriginalUnitPrice = tran.UnitPrice
            tran.ComplimentaryOriginalGrossAmount = originalAmount
            tran.ComplimentaryAmount = originalAmount
            tran.ComplimentaryApprovedUserId = approvedUserId
            tran.ComplimentaryApprovedDateTime = Date.Now
            tran.ComplimentaryStatus = "ACTIVE"

            ' Full discount: the whole gross line value becomes the discount, so the net price is zero.
            tran.Discount = originalAmount
            tran.CommissionAmt = 0D
            tran.PromotionDocRef = ""
            tran.Promoted = False

            tran.isUpdated = True
        Finally
            suppressTransactionValueEvents = previousSuppressState
        End Try
        ' Runs after suppression is restored, so the full discount is recalculated through the
        ' TotalDiscount path.
        UpdateRowValues(tran.TranId, FeildName.TotalDiscount)
        ' Net price and commission are forced to zero after the row update, so the line ends at
        ' zero whatever that update wrote.
        tran.NetPrice = 0
        tran.CommissionAmt = 0
        If refreshUi Then
            RefreshPaintedTransactionGrid(tran.TranId)
            Update_Total_Info()
            Try
                ShowCustomerDisplayMessage(tran.ItemEnName, "Complimentary", Format(tran.NetPrice, Currency_Format).ToString, Format(NetBill, Currency_Format).ToString)
            Catch

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Applies one reason and approver to many lines. Each line is checked again and its own amount
    ''' is read just before it is changed. Lines that fail are skipped silently. Each changed row is
    ''' repainted straight away, but totals and the customer display are updated once at the end,
    ''' and only if at least one line changed.
    ''' </summary>
    Private Sub ApplyComplimentaryToTransactions(targets As IList(Of BillTransaction), reason As PosComplimentaryReason, description As String, approvedUserId As String)
        If targets Is Nothing OrElse reason Is Nothing Then
            Return
        End If
        Dim appliedCount As Integer = 0
        For Each t In targets
            Dim amount As Decimal = GetLineTotalBeforeDiscount(t)
            If GetComplimentaryBlockReason(t) = "" AndAlso amount > 0 Then
                ApplyComplimentaryToTransaction(t, reason, description, amount, approvedUserId, refreshUi:=False)
                RefreshPaintedTransactionGrid(t.TranId)
                appliedCount += 1
            End If
        Next
        If appliedCount = 0 Then
            Return
        End If
        Update_Total_Info()
        Try
            ShowCustomerDisplayMessage("Complimentary", appliedCount.ToString & " items", Format(0D, Currency_Format).ToString, Format(NetBill, Currency_Format).ToString)
        Catch

        End Try
    End Sub
    ''' <summary>
    ''' Unit price edit. Complimentary lines return without any message. Users without
    ''' change_sales_unit_price are stopped by GetRights before the dialog opens.
    ''' </summary>
    Private Sub EditUnitPriceTransaction(tran As BillTransaction)
        Try
            Safed_time = 0
            If tran Is Nothing Then Return
            If tran.IsComplimentary Then Return
            If Not GetRights(Rights.change_sales_unit_price, True) Then
                Exit Sub
            End If
            Using frm_pos_unit_price_ As New frm_pos_unit_price
                frm_pos_unit_price_.price_code = SelectedPriceListCode
                frm_pos_unit_price_.SelectedTaxHeader = tran.TaxHeaderId
                frm_pos_unit_price_.Barcode = tran.Barcode
                frm_pos_unit_price_.unit = tran.Unit
                frm_pos_unit_price_.load_user_permision(usr_id, tran.ItemCode)
                frm_pos_unit_price_.txt_current_price.Text = tran.UnitPrice
                ' A missing tax header id becomes 0 through IsNull and Val. The header found then
                ' sets the VAT-included checkbox's starting state.
                Dim selectedHeader As GreenTechTaxManager.SysTaxHeader = LanriDex.LanriDex.GetTaxHeader(CInt(Val(IsNull(tran.TaxHeaderId, 0))))
                frm_pos_unit_price_.chkVatInclude.Checked = IsVatIncludedForCurrentOrder(selectedHeader)

                If frm_pos_unit_price_.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim editedField As Cash_Main.FeildName = Cash_Main.FeildName.UnitPrice
                    ' The promotion is cleared and the row updated only when
                    ' TryApplyUnitPricePopupResult reports success. Promotions are recalculated
                    ' last, so they see the line as unpromoted at its new price.
                    If TryApplyUnitPricePopupResult(tran, frm_pos_unit_price_, editedField, "Edit Unit Price") Then
                        ClearPromotionStateAfterManualPriceEdit(tran)
                        UpdateRowValues(tran.TranId, editedField)
                        RecalculatePromotionsAfterCommittedLineEdit()
                    End If
                End If
                ' The customer display is refreshed even when the dialog was cancelled, and shows
                ' the line's current net price.
                Try
                    ShowCustomerDisplayMessage(tran.ItemEnName, "", Format(tran.NetPrice, Currency_Format).ToString, Format(NetBill, Currency_Format).ToString)
                Catch

                End Try
            End Using

        Catch ex As Exception
            MsgBox("EditUnitPriceTransaction: " & ex.Message, "EditUnitPriceTransaction", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
