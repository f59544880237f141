' A form that splits a restaurant table's open bills across tabs, lets the user move items between
' them, and then submits and prints each changed bill. Setting SelectedTable loads one tab per
' active bill, each holding a ucSplitBillCard. The first bill loaded is cloned into
' OriginalBillModel, which serves as the template for new bills. Clicking an item on a card raises
' SelectedItemChanged, which picks or creates a target tab, splits the quantity and amounts in
' PrepareMoveLine, and refreshes both cards and their tab captions. btnSave_Click submits only
' cards flagged Changes, then reloads each saved bill and prints it.
Imports LanriDex
Imports BillTotalsCalculator
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports PrisaVex.BillTranCardList
Imports System.IO
Public Class frmSpliteBill
    Private _table As LanriDex.RestaurantTableMaster
    ''' <summary>
    ''' Assigning a table rebuilds every tab from the database, so setting this property has that
    ''' side effect even when the same table is assigned again.
    ''' </summary>
    Public Property SelectedTable() As LanriDex.RestaurantTableMaster
        Get
            Return _table
        End Get
        Set(value As LanriDex.RestaurantTableMaster)
            _table = value
            LoadSelectedtableBills(_table)
        End Set
    End Property
    ''' <summary>
    ''' Filled only while it is still Nothing, with a clone of the first bill loaded. Reassigning
    ''' SelectedTable keeps the earlier template, and CreateNewSplitBillTab copies its order mode
    ''' and table fields from it.
    ''' </summary>
    Public Property OriginalBillModel As BillMasterModel

    Private Sub LoadSelectedtableBills(table As RestaurantTableMaster)
        Try
            If table Is Nothing Then Exit Sub

            TabControl1.TabPages.Clear()

            ' Keys are collected and the reader is closed before any bill is loaded, because each
            ' bill is then read on its own connection.
            Dim billKeys As New List(Of KeyValuePair(Of Integer, String))()

            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub

                ' A row whose tranStatus is NULL counts as active ('A'). DISTINCT gives one row
                ' per bill and branch pair even when a bill has many table rows.
                Using cmd As New SqlCommand("SELECT DISTINCT billNo, branchCode " & vbCrLf &
                                            "FROM RestaurantTableTran " & vbCrLf &
                                            "WHERE tableID = @tableID " & vbCrLf &
                                            "  AND ISNULL(tranStatus,'A') = 'A' " & vbCrLf &
                                            "ORDER BY billNo;", con)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 means ADO.NET waits with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = table.tableID

                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            ' Rows with a NULL bill number are skipped here, and numbers of zero
                            ' or below are skipped by the check further down.
                            If rd.IsDBNull(0) Then Continue While
                            Dim billNo As Integer = 0
                            Dim branchCode As String = String.Empty
                            If Not rd.IsDBNull(0) Then billNo = CInt(rd.GetValue(0))
                            If Not rd.IsDBNull(1) Then branchCode = rd.GetValue(1).ToString()
                            If billNo > 0 Then
                                billKeys.Add(New KeyValuePair(Of Integer, String)(billNo, branchCode))
                            End If
                        End While
                    End Using
                End Using
            End Using

            For Each billKey In billKeys
                Dim billModel As BillMasterModel = Nothing

                ' Each bill is loaded inside its own Try, so one failing bill shows a message and
                ' the loop moves on to the next one.
                Try
                    Using con = GetConnection(60)
                        If con Is Nothing Then Continue For
                        billModel = POSBillReader.FillBillModel(con, billKey.Key.ToString(), billKey.Value)
                    End Using
                Catch ex As Exception
                    MsgBox("LoadSelectedtableBills failed for bill " & billKey.Key & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Continue For
                End Try

                If billModel Is Nothing Then Continue For

                If OriginalBillModel Is Nothing Then OriginalBillModel = billModel.Clone()

                Dim card As New ucSplitBillCard()
                card.Dock = DockStyle.Fill
                card.Bill = billModel

                AddHandler card.BillNameChanged, AddressOf BillCard_BillNameChanged
                AddHandler card.SelectedItemChanged, AddressOf SelectedItemChanged

                Dim page As New TabPage("Bill " & billKey.Key.ToString())
                page.Controls.Add(card)
                TabControl1.TabPages.Add(page)

                ' The handler is called directly so the new tab's caption at once shows the bill
                ' name, number and total instead of "Bill n".
                BillCard_BillNameChanged(card, EventArgs.Empty)
            Next
        Catch ex As Exception
            MsgBox("LoadSelectedtableBills failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnNewBill_Click(sender As Object, e As EventArgs)
        Try
            CreateNewSplitBillTab()
        Catch ex As Exception
            MsgBox("btnNewBill_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function CreateNewSplitBillTab() As ucSplitBillCard
        Try
            ' The caption is a placeholder until BillNameChanged runs. For example, with two tabs
            ' already present the new tab reads "New 3".
            Dim newPage As New TabPage("New " & (TabControl1.TabPages.Count + 1).ToString())

            Dim card As New ucSplitBillCard() With {.Dock = DockStyle.Fill}
            AddHandler card.BillNameChanged, AddressOf BillCard_BillNameChanged
            AddHandler card.SelectedItemChanged, AddressOf SelectedItemChanged
            newPage.Controls.Add(card)

            TabControl1.TabPages.Add(newPage)
            TabControl1.SelectedTab = newPage

            ' The new bill takes its order mode and table data from OriginalBillModel, and its
            ' status is "A", matching the filter in the load query. If OriginalBillModel is
            ' Nothing, the Catch shows a message and returns Nothing.
            card.Bill = New LanriDex.BillMasterModel
            With card.Bill
                .Bill.orderMode = OriginalBillModel.Bill.orderMode
                .Bill.orderModeArname = OriginalBillModel.Bill.orderModeArname
                .Bill.orderModeEnName = OriginalBillModel.Bill.orderModeEnName
                .RestaurantTableTran.tableCode = OriginalBillModel.RestaurantTableTran.tableCode
                .RestaurantTableTran.tableID = OriginalBillModel.RestaurantTableTran.tableID
                .RestaurantTableTran.sectionID = OriginalBillModel.RestaurantTableTran.sectionID
                .RestaurantTableTran.tranStatus = "A"
            End With

            Return card
        Catch ex As Exception
            MsgBox("CreateNewSplitBillTab failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The current page is taken from the selected tab, on the basis that the clicked card sits on
    ''' the visible tab, and that page is left out of the move targets.
    ''' </summary>
    Private Sub SelectedItemChanged(sender As Object, e As BillTranCardClickEventArgs)
        Try
            Dim srcCard As ucSplitBillCard = DirectCast(sender, ucSplitBillCard)
            Dim selectedPage As TabPage = TabControl1.SelectedTab

            If srcCard Is Nothing Then Exit Sub
            If e Is Nothing OrElse e.Item Is Nothing Then Exit Sub

            SendItemToAnotherBill(e.Item, srcCard, selectedPage, TabControl1)
        Catch ex As Exception
            MsgBox("SelectedItemChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a two-line caption: the name (or "Bill"), then " (billNo)" when a number exists, a
    ''' line break, and the total in N3. For example, an empty name, BillNo "105" and a label of
    ''' "12.5" give "Bill (105)" over "(12.500)".
    ''' </summary>
    Private Sub BillCard_BillNameChanged(sender As Object, e As EventArgs)
        Try
            Dim billCard = TryCast(sender, ucSplitBillCard)
            If billCard Is Nothing OrElse billCard.Bill Is Nothing Then Exit Sub

            Dim parentTabPage = TryCast(billCard.Parent, TabPage)
            If parentTabPage Is Nothing Then Exit Sub

            Dim billName As String = Nothing
            Dim billNo As String = Nothing

            If billCard.Bill.RestaurantTableTran IsNot Nothing Then
                billName = billCard.Bill.RestaurantTableTran.billName
            End If
            If billCard.Bill.Bill IsNot Nothing Then
                billNo = billCard.Bill.Bill.BillNo
            End If

            Dim totalAmount As Decimal = 0D
            Try
                ' The total comes from the card's label text, so the card must have refreshed that
                ' label first. Text that cannot be converted shows as 0.000.
                totalAmount = CDec(billCard.lblTotalAmount.Text)
            Catch
                totalAmount = 0D
            End Try

            Dim firstLine As String = If(String.IsNullOrWhiteSpace(billName), "Bill", billName)
            Dim secondLine As String = If(String.IsNullOrWhiteSpace(billNo), "", " (" & billNo & ")")
            Dim thirdLine As String = "(" & totalAmount.ToString("N3") & ")"

            parentTabPage.Text = firstLine & secondLine & vbCrLf & thirdLine
        Catch ex As Exception
            MsgBox("BillCard_BillNameChanged failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when a line was actually moved. Every guard, a cancelled dialog, the same
    ''' card chosen as target, or a declined quantity returns False and leaves both bills unchanged.
    ''' </summary>
    Public Function SendItemToAnotherBill(ByVal selectedItem As LanriDex.BillTransaction, ByVal srcCard As ucSplitBillCard, ByVal currentPage As TabPage, ByVal tabCtrl As TabControl) As Boolean
        Try
            If currentPage Is Nothing Then
                Return False
            End If

            If srcCard Is Nothing OrElse srcCard.Bill Is Nothing Then
                Return False
            End If

            If selectedItem Is Nothing Then
                Return False
            End If

            Dim targets As List(Of Tuple(Of String, TabPage, ucSplitBillCard)) = BuildTargetsList(currentPage)

            Dim targetCard As ucSplitBillCard = Nothing

            ' When there is no other tab to send to, a new bill tab is created and used without
            ' asking the user.
            If targets Is Nothing OrElse targets.Count = 0 Then
                targetCard = CreateNewSplitBillTab()

                If targetCard Is Nothing Then
                    Return False
                End If
            Else
                Dim selectedTargetIndex As Integer = ShowTargetSelectionDialog(targets)

                If selectedTargetIndex < 0 Then
                    Return False
                End If

                ' The dialog index maps straight into targets, because BuildTargetsList and the
                ' dialog list hold the entries in the same order.
                Dim selectedTarget = targets(selectedTargetIndex)
                targetCard = selectedTarget.Item3

                If Object.ReferenceEquals(srcCard, targetCard) Then
                    Return False
                End If
            End If

            ' PrepareMoveLine changes selectedItem itself: its Qty becomes 0 after a full move, or
            ' it keeps the remainder after a partial one. The next step relies on that value.
            Dim movedLine As LanriDex.BillTransaction = PrepareMoveLine(Me, selectedItem, srcCard.Bill, targetCard.Bill)

            If movedLine Is Nothing Then
                Return False
            End If

            targetCard.AddItem(movedLine)

            ' A source quantity of zero means the whole line moved, so it is removed. Otherwise
            ' the reduced line stays and only the card totals are recalculated.
            If (KeepSourceLine(selectedItem) = False) Then
                srcCard.RemoveItem(selectedItem)
            Else
                srcCard.UpdateBillInfo()
            End If

            targetCard.UpdateBillInfo()

            srcCard.Refresh()
            targetCard.Invalidate()

            ' Captions are refreshed after UpdateBillInfo, because BillCard_BillNameChanged reads
            ' the total from the card's label.
            BillCard_BillNameChanged(srcCard, New EventArgs())
            BillCard_BillNameChanged(targetCard, New EventArgs())

            ' Both bills are flagged, since btnSave_Click skips any card whose Changes is False.
            srcCard.Changes = True
            targetCard.Changes = True

            Return True
        Catch ex As Exception
            MsgBox("SendItemToAnotherBill failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lists every other tab whose first ucSplitBillCard has a bill, in tab order. Each entry is
    ''' described by the bill name (or the tab text) plus the bill number when present. An error
    ''' returns whatever was collected up to that point.
    ''' </summary>
    Private Function BuildTargetsList(ByVal currentPage As TabPage) As List(Of Tuple(Of String, TabPage, ucSplitBillCard))
        Dim targets As New List(Of Tuple(Of String, TabPage, ucSplitBillCard))()
        Try
            For Each tp As TabPage In TabControl1.TabPages
                If tp Is currentPage Then Continue For

                Dim c = tp.Controls.OfType(Of ucSplitBillCard)().FirstOrDefault()
                If c Is Nothing OrElse c.Bill Is Nothing Then Continue For

                Dim billNo As String = Nothing
                Dim billName As String = Nothing

                If c.Bill.Bill IsNot Nothing Then
                    billNo = c.Bill.Bill.BillNo
                End If

                If c.Bill.RestaurantTableTran IsNot Nothing Then
                    billName = c.Bill.RestaurantTableTran.billName
                End If

                Dim displayName As String = If(String.IsNullOrWhiteSpace(billName), tp.Text, billName)
                Dim desc As String = displayName
                If Not String.IsNullOrWhiteSpace(billNo) Then
                    desc &= " (" & billNo & ")"
                End If

                targets.Add(Tuple.Create(desc, tp, c))
            Next

            Return targets
        Catch ex As Exception
            MsgBox("BuildTargetsList failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return targets
        End Try
    End Function

    ''' <summary>
    ''' Shows the descriptions in upper case, in list order. Returns the chosen index, or -1 when
    ''' the dialog is not confirmed with OK, nothing is selected, or an error occurs.
    ''' </summary>
    Private Function ShowTargetSelectionDialog(ByVal targets As List(Of Tuple(Of String, TabPage, ucSplitBillCard))) As Integer
        Try
            Dim selectedIndex As Integer = -1

            Using dlg As New frmChooseBillNo()
                dlg.Text = "Send item to bill"
                dlg.ListBox1.Font = New Font("tahoma", 25)
                For Each t In targets
                    dlg.ListBox1.Items.Add(t.Item1.ToUpper())
                Next

                Dim result As DialogResult = dlg.ShowDialog(Me)

                If result = DialogResult.OK AndAlso dlg.ListBox1.SelectedIndex >= 0 Then
                    selectedIndex = dlg.ListBox1.SelectedIndex
                End If
            End Using

            Return selectedIndex
        Catch ex As Exception
            MsgBox("ShowTargetSelectionDialog failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' A quantity of 1 or less moves the whole line without asking. Larger quantities ask for an
    ''' amount, and a cancelled, zero, negative or too large answer returns Nothing with the source
    ''' line untouched.
    ''' </summary>
    Private Function PrepareMoveLine(ByVal owner As IWin32Window, ByRef srcLine As BillTransaction, ByVal srcCard As BillMasterModel, ByVal targetCard As BillMasterModel) As BillTransaction
        Try
            If srcLine Is Nothing Then Return Nothing

            Dim originalQty As Decimal = srcLine.Qty
            ' Lines with no positive quantity cannot be moved.
            If originalQty <= 0D Then Return Nothing

            Dim qtyToMove As Decimal = originalQty

            If originalQty > 1D Then
                Dim qtyAns? As Decimal = frmSpliteQty.AskQty(owner, originalQty)
                If qtyAns Is Nothing Then
                    Return Nothing
                End If

                If qtyAns.Value <= 0D OrElse qtyAns.Value > originalQty Then
                    Return Nothing
                End If

                qtyToMove = qtyAns.Value
            End If

            ' ----------------- FULL -----------------
            If qtyToMove >= originalQty Then
                ' The moved copy is marked as a new record. A copy of the original goes into the
                ' source bill's DeletedTrans so the removal is saved with that bill, and Qty 0
                ' tells KeepSourceLine to drop the line.
                Dim full As BillTransaction = srcLine.Clone()
                full.isOldRecord = False
                srcCard.DeletedTrans.Add(srcLine.Clone)
                srcLine.Qty = 0
                Return full
            End If

            ' ----------------- PARTIAL (HERE: QTY > 1) -----------------
            Dim fraction As Decimal = qtyToMove / originalQty
            ' === Build moved line ===
            Dim moved As BillTransaction = srcLine.Clone()
            ' Example with a line of quantity 3 and 1 moved: the fraction is 0.3333…, so a gross
            ' of 10.000 moves 3.333 and the source keeps 6.667.
            moved.Qty = qtyToMove


            ' === Scale amounts to moved qty (gross, net, VAT, discount) ===
            Dim origGross As Decimal = srcLine.Gross
            Dim origNetPrice As Decimal = srcLine.NetPrice
            Dim origVat As Decimal = srcLine.VatAmt
            Dim origDiscount As Decimal = srcLine.Discount

            ' Only the moved share is rounded to three decimals. The source keeps the difference,
            ' so the two parts always add back up to the original amounts.
            Dim movedGross As Decimal = Math.Round(origGross * fraction, 3)
            Dim movedNetPrice As Decimal = Math.Round(origNetPrice * fraction, 3)
            Dim movedVat As Decimal = Math.Round(origVat * fraction, 3)
            Dim movedDisc As Decimal = Math.Round(origDiscount * fraction, 3)

            moved.Gross = movedGross
            moved.NetPrice = movedNetPrice
            moved.VatAmt = movedVat
            moved.Discount = movedDisc

            ' === Leave the remainder in srcline ===
            srcLine.Gross = origGross - movedGross
            srcLine.Qty = originalQty - qtyToMove
            srcLine.NetPrice = origNetPrice - movedNetPrice
            srcLine.VatAmt = origVat - movedVat
            srcLine.Discount = origDiscount - movedDisc
            ' The remainder is flagged as an updated existing line, while the moved part below is
            ' flagged as a new record in the target bill.
            srcLine.isUpdated = True

            moved.isOldRecord = False
            Return moved

        Catch ex As Exception
            MsgBox("PrepareMoveLine failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True while the source line still has quantity left, which means it was only partly moved and
    ''' must stay on its bill.
    ''' </summary>
    Private Function KeepSourceLine(ByVal srcLine As BillTransaction) As Boolean
        Try
            If srcLine Is Nothing Then Return False
            Return srcLine.Qty > 0D
        Catch ex As Exception
            MsgBox("KeepSourceLine failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Owner-drawn fixed tabs of 180×60 leave room for the two-line caption built by
    ''' BillCard_BillNameChanged. The painting itself is done in TabControl1_DrawItem.
    ''' </summary>
    Private Sub frmSpliteBill_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            With TabControl1
                .DrawMode = TabDrawMode.OwnerDrawFixed
                .SizeMode = TabSizeMode.Fixed
                .ItemSize = New Size(180, 60)

                .Font = New Font(Me.Font.FontFamily, 10, FontStyle.Regular)
                .Padding = New Point(20, 8)
            End With
        Catch ex As Exception
            MsgBox("frmSpliteBill_Load failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Paints each tab as a filled, bordered box: blue with white text when selected, light grey
    ''' with black text otherwise. Any drawing exception is swallowed with no message.
    ''' </summary>
    Private Sub TabControl1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles TabControl1.DrawItem
        Try
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias

            Dim page As TabPage = TabControl1.TabPages(e.Index)
            Dim rect As Rectangle = e.Bounds
            ' Shrinks the area by 2 pixels on each side, which leaves a small gap between
            ' neighbouring tabs.
            rect.Inflate(-2, -2)

            Dim isSelected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected
            Dim backColor As Color
            Dim foreColor As Color

            If isSelected Then
                backColor = Color.FromArgb(0, 120, 215)
                foreColor = Color.White
            Else
                backColor = Color.FromArgb(240, 240, 240)
                foreColor = Color.Black
            End If

            Using br As New SolidBrush(backColor)
                g.FillRectangle(br, rect)
            End Using

            Using pen As New Pen(Color.DarkGray, 1)
                g.DrawRectangle(pen, rect)
            End Using

            Using sf As New StringFormat() With {
            .Alignment = StringAlignment.Center,
            .LineAlignment = StringAlignment.Center
        }

                Using brFore As New SolidBrush(foreColor)
                    ' Drawing into a rectangle lets the vbCrLf in the caption show as two centred
                    ' lines.
                    g.DrawString(page.Text, TabControl1.Font, brFore, rect, sf)
                End Using
            End Using
        Catch
        End Try
    End Sub

    Public Property Day_End_Mode As String
    ''' <summary>
    ''' shift_id and shift_date are passed to Submit_bill on save, so the caller sets them before
    ''' saving.
    ''' </summary>
    Public Property shift_id As Int32
    Public Property shift_date As String
    ''' <summary>
    ''' Submits every changed tab's bill on one shared connection, reloads each saved bill by the
    ''' number it was given, and prints one copy. Cursor and button state are restored in Finally on
    ''' every path, including the early exits.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            UseWaitCursor = True
            Cursor = Cursors.WaitCursor
            btnSave.Enabled = False

            ' Without a loaded Posmaster row there is no template or printer to use, so nothing is
            ' submitted.
            If PosDataSet Is Nothing OrElse Not PosDataSet.Tables.Contains("Posmaster") OrElse
               PosDataSet.Tables("Posmaster").Rows.Count = 0 Then
                MsgBox("POS settings not loaded. Cannot submit split bills.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim posRow As DataRow = PosDataSet.Tables("Posmaster").Rows(0)

            ' The print template id comes from bill_language and stays 0 when that column is
            ' missing, NULL or not numeric.
            Dim templateId As Integer = 0
            If posRow.Table.Columns.Contains("bill_language") AndAlso Not IsDBNull(posRow("bill_language")) Then
                Integer.TryParse(posRow("bill_language").ToString(), templateId)
            End If

            Dim pt As TemplateListItem = TemplateRepository.GetById(templateId)

            Dim printerName As String = String.Empty
            If posRow.Table.Columns.Contains("printer_name") AndAlso Not IsDBNull(posRow("printer_name")) Then
                printerName = posRow("printer_name").ToString()
            End If

            Dim anySubmitted As Boolean = False

            Using con = GetConnection(60)
                If con Is Nothing Then
                    Exit Sub
                End If

                For Each tp As TabPage In TabControl1.TabPages
                    If tp Is Nothing Then Continue For

                    Dim billCard As ucSplitBillCard = tp.Controls.OfType(Of ucSplitBillCard)().FirstOrDefault()

                    If billCard Is Nothing OrElse billCard.Bill Is Nothing Then Continue For
                    ' Cards that were never touched by a move are left alone.
                    If billCard.Changes = False Then Continue For

                    Dim billToSubmit As BillMasterModel = billCard.Bill.Clone()

                    If billToSubmit Is Nothing Then Continue For
                    ' A bill with no lines and no deleted lines is skipped. A bill emptied by
                    ' moving all of its items is still submitted, because its DeletedTrans holds
                    ' the removed lines.
                    If (billToSubmit.TranList Is Nothing OrElse billToSubmit.TranList.Count = 0) AndAlso
                       (billToSubmit.DeletedTrans Is Nothing OrElse billToSubmit.DeletedTrans.Count = 0) Then Continue For

                    Dim submissionStatus As BillMasterService.SubmitStatus = Nothing

                    Try
                        submissionStatus = BillMasterService.Submit_bill(
                        mycon.selectedConnectionDetails,
                        billToSubmit,
                        Me.shift_id, Me.shift_date,
                        "H", Code.Branch_Code, Code.usr_id, Code.pos_id,
                        Code.Default_Location_Code, Code.user_name,
                        Code.Default_Currency_Code, Code.GlobalDatedFromat,
                        Nothing, Nothing, 0, True, Nothing, "")

                        ' A bill counts as saved only when the status reports success and a model
                        ' with a bill is returned. It is then printed from a fresh read by its
                        ' returned number and the current branch.
                        If submissionStatus IsNot Nothing AndAlso submissionStatus.Status AndAlso submissionStatus.billModel IsNot Nothing Then
                            If submissionStatus.billModel.Bill Is Nothing Then Continue For
                            Dim billNo As String = submissionStatus.billModel.Bill.BillNo.ToString()

                            If String.IsNullOrWhiteSpace(billNo) Then Continue For

                            Dim billModelForPrint As BillMasterModel = POSBillReader.FillBillModel(con, billNo, Code.Branch_Code)

                            If billModelForPrint IsNot Nothing Then
                                Code.PrintBill(billModelForPrint, 1, printerName, pt, False)
                            End If

                            anySubmitted = True
                        End If
                    Catch exInner As Exception
                        ' One bill's failure is reported and the loop carries on with the
                        ' remaining tabs.
                        MsgBox("Failed to submit split bill " & billToSubmit.Bill.BillNo.ToString() & ": " & exInner.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                Next
            End Using

            ' Setting DialogResult closes a modally shown form. It is set only when at least one
            ' bill was submitted, so a save with nothing submitted leaves the form open.
            If anySubmitted = True Then
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            MsgBox("Failed to submit split bills: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            UseWaitCursor = False
            Cursor = Cursors.Default
            btnSave.Enabled = True
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs)
        DialogResult = DialogResult.Cancel
    End Sub

End Class
