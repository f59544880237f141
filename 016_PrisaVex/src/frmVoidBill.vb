' Lets an authorised user mark a bill's transactions as voided, then submits those voids and
' reprints the saved bill. The constructor hands the bill to a BillTranCardList, and the Load
' handler docks that list into pnlBill. The two void buttons flag the selected transaction, or
' every transaction, with type "V" and record each one once in the bill's DeletedTrans. Button1
' then asks for a reason, moves the flagged transactions of a cloned bill into its VoidTrans, and
' submits the clone, stamping each void with the shift and authorising user given at construction.
Imports LanriDex

Public Class frmVoidBill
    ''' <summary>
    ''' Id of the user who authorised the void. Button1 copies it into voidUserID on every
    ''' transaction it voids.
    ''' </summary>
    Public Property authUserId As String = Nothing
    Private WithEvents BillTranCardList1 As New BillTranCardList

    Public Sub New(_ShiftID As Integer, _ShiftDate As String, _bill As BillMasterModel, _authUserId As String)

        InitializeComponent()

        ShiftID = _ShiftID
        ShiftDate = _ShiftDate

        ' Every handler reads and changes the bill through the card list, so the flags set by the
        ' void buttons are what Button1 later finds and submits.
        BillTranCardList1.Bill = _bill

        authUserId = _authUserId
    End Sub

    Public Property ShiftID As Integer
    Public Property ShiftDate As String

    Private Sub frmVoidBill_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            With BillTranCardList1
                .BackColor = Color.White
                .Dock = DockStyle.Fill
            End With

            pnlBill.Controls.Add(BillTranCardList1)

        Catch ex As Exception
            MsgBox("Failed to load void bill form: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnVoidSelected_Click(sender As Object, e As EventArgs) Handles btnVoidSelected.Click
        Try
            If BillTranCardList1 Is Nothing Then Exit Sub
            If BillTranCardList1.SelectedItem Is Nothing Then Exit Sub
            Dim item = BillTranCardList1.SelectedItem
            If item Is Nothing Then Exit Sub

            ' Button1 later filters on TranType "V" to choose which transactions to void.
            item.isOldRecord = False
            item.isUpdated = True
            item.TranType = "V"

            ' The check on TranId means clicking twice on the same item leaves only one entry in
            ' DeletedTrans.
            If Not BillTranCardList1.Bill.DeletedTrans.Any(Function(x) x.TranId = item.TranId) Then
                BillTranCardList1.Bill.DeletedTrans.Add(item)
            End If

            BillTranCardList1.Invalidate()
            Me.Invalidate()

        Catch ex As Exception
            MsgBox("Failed to void selected item: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnVoidAll_Click(sender As Object, e As EventArgs) Handles btnVoidAll.Click
        Try
            If BillTranCardList1 Is Nothing Then Exit Sub
            If BillTranCardList1.Bill Is Nothing Then Exit Sub
            If BillTranCardList1.Bill.TranList Is Nothing Then Exit Sub

            ' Flags each transaction the same way as the single-item button and skips null
            ' entries.
            For Each tran As BillTransaction In BillTranCardList1.Bill.TranList

                If tran Is Nothing Then Continue For

                tran.isOldRecord = False
                tran.isUpdated = True
                tran.TranType = "V"

                If Not BillTranCardList1.Bill.DeletedTrans.Any(Function(x) x.TranId = tran.TranId) Then
                    BillTranCardList1.Bill.DeletedTrans.Add(tran)
                End If

            Next

            BillTranCardList1.Invalidate()
            Me.Invalidate()

        Catch ex As Exception
            MsgBox("Failed to void all items: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If BillTranCardList1 Is Nothing OrElse BillTranCardList1.Bill Is Nothing OrElse BillTranCardList1.Bill.TranList Is Nothing Then Exit Sub
            If BillTranCardList1.Bill.TranList.Count = 0 Then Exit Sub


            Dim sourceBill = BillTranCardList1.Bill
            ' The filter ignores case, so "v" also counts. If nothing is flagged, the handler
            ' returns before the reason dialog is shown.
            Dim voidedTransactions = sourceBill.TranList.Where(Function(x) x IsNot Nothing AndAlso String.Equals(x.TranType, "V", StringComparison.OrdinalIgnoreCase)).ToList

            If voidedTransactions Is Nothing OrElse voidedTransactions.Count = 0 Then Exit Sub

            If frmVoidReason.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            Dim reason As String = Trim(frmVoidReason.TextBox1.Text)
            If String.IsNullOrWhiteSpace(reason) Then

                MsgBox("Please enter void reason.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' The flags and removals below act on the object Clone returns, and that object is the
            ' one submitted.
            Dim billTemp As BillMasterModel = sourceBill.Clone
            If billTemp Is Nothing Then Exit Sub
            If billTemp.VoidTrans Is Nothing Then billTemp.VoidTrans = New List(Of BillTransaction)

            ' Filters the clone's own TranList, so the items removed from billTemp.TranList below
            ' come from that same list.
            Dim voidedTransactions2 = billTemp.TranList.Where(Function(x) x IsNot Nothing AndAlso String.Equals(x.TranType, "V", StringComparison.OrdinalIgnoreCase)).ToList
            If voidedTransactions2 Is Nothing OrElse voidedTransactions2.Count = 0 Then Exit Sub

            For Each item As BillTransaction In voidedTransactions2
                item.voidReason = reason
                item.voidUserID = authUserId
                item.voidUserName = user_name
                item.voidPosId = pos_id
                item.voidShiftID = ShiftID.ToString
                item.voidTime = Date.Now

                ' Each flagged transaction is copied, with its void stamps, into VoidTrans and
                ' then dropped from TranList. The loop walks voidedTransactions2, a separate list,
                ' so the removal does not disturb the iteration.
                billTemp.VoidTrans.Add(item.Clone())
                billTemp.TranList.Remove(item)
            Next

            ' If the result does not report success or carries no bill number, the handler returns
            ' and the form stays open.
            Dim STR = BillMasterService.Submit_bill(mycon.selectedConnectionDetails, billTemp, ShiftID, ShiftDate, "H", Code.Branch_Code, Code.usr_id, Code.pos_id, Code.Default_Location_Code, Code.user_name, Code.Default_Currency_Code, Code.GlobalDatedFromat, Nothing, Nothing, 0, True, Nothing, "")

            If STR Is Nothing OrElse Not STR.Status OrElse STR.billModel Is Nothing OrElse STR.billModel.Bill Is Nothing _
            OrElse String.IsNullOrWhiteSpace(STR.billModel.Bill.BillNo.ToString) Then
                Exit Sub
            End If

            ' OK is set before the reload, so it holds even when the bill could not be reloaded and no
            ' receipt was printed.
            DialogResult = System.Windows.Forms.DialogResult.OK

            Using dbCon = GetConnection(60)
                If dbCon Is Nothing Then
                    Exit Sub
                End If

                ' Reads the saved bill back by the number the submit returned and prints one copy
                ' with the current receipt settings. If the bill cannot be read, nothing is
                ' printed.
                Dim bill = POSBillReader.FillBillModel(dbCon, STR.billModel.Bill.BillNo.ToString, Branch_Code)

                If bill IsNot Nothing Then
                    Dim RO = GetReceiptSettings()
                    PrintBill(bill, 1, RO.RollPrinter, RO.SelectedReceiptLayout, False)
                End If
            End Using


        Catch ex As Exception
            MsgBox("Failed to process voided transactions: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Closes as cancelled. Void flags already set by the void buttons remain on the bill
        ' object.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
