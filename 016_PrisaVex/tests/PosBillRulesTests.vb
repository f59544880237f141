' Drives a Cash_Main till built by NewPos through its own methods. A 100 ms timer from AnswerBoxes
' answers or closes each modal box the till raises and records it as "TypeName: text" in a list
' the test then inspects. Tests that change shared statics such as Code.UserDataSet,
' Code.ItemMasterList or PromotionCacheService's cached fields save the old value first and
' restore it in a Finally block. Scan wraps Add_Line with fixed item details, so each test varies
' only price, quantity, factor, leasing flag and stock on hand.
Imports System.Windows.Forms
Imports LanriDex

''' <summary>
''' The POS bill's rules as the till applies them: an item scanned again into its grouped line,
''' a leasing line, the price per base unit, the recall of a held bill by a user without the
''' right, and a right asked for by name.
''' </summary>
Public Class PosBillRulesTests

    ''' <summary>Answers Yes where a box asks, closes every other modal form.</summary>
    Friend Shared Function AnswerBoxes(shown As List(Of String)) As Timer
        ' A Windows Forms timer ticks on the UI thread. It therefore keeps firing while a modal
        ' box runs its own message loop, and can act on that box from inside it.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' ToList copies the open forms before any is closed, because
                                    ' closing a form changes Application.OpenForms while it is
                                    ' being walked.
                                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                        Dim msg = TryCast(box, frmmsg)
                                        shown.Add(box.GetType().Name & ": " & If(msg?.messageText.Text, box.Text))
                                        ' Setting DialogResult on a modal form ends its ShowDialog
                                        ' with that result, so a box offering Yes is answered Yes.
                                        ' Every other box is simply closed.
                                        If msg IsNot Nothing AndAlso msg.btn_yes.Visible Then
                                            box.DialogResult = DialogResult.Yes
                                        Else
                                            box.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        ' The caller owns the returned timer, and disposing it through Using stops the answering.
        Return closer
    End Function

    ''' <summary>The till with an open shift and a new bill, as its load leaves it.</summary>
    Private Shared Function NewPos() As Cash_Main
        ' Grouping_Items True makes repeated scans of the same item merge into one transaction,
        ' which the stock test relies on.
        Dim pos As New Cash_Main With {.shift_id = 1, .shift_date = Today.ToString("yyyy-MM-dd"), .Grouping_Items = True,
                                       .CurrentOrderMode = New OrderModeModel With {.vatInclude = -1}}
        ' Sets up the empty current bill, as the till's load would, before anything is scanned.
        pos.Clear_New_Bill()
        Return pos
    End Function

    Private Shared Sub Scan(pos As Cash_Main, price As Double, qty As Double, factor As Double, leasing As Boolean, onHand As Double)
        ' The line amount passed is price times quantity, for example 10 x 2 = 20. onHand is the
        ' last argument and is the stock figure the block rule is held to.
        pos.Add_Line("Milk", "Milk", "M1", "6291041500213", "Stock", "SA", "PC", price, qty, factor, price * qty, 0, 0,
                     "", 0, "", 0, "", 0, 1, 1, 0, "", False, "", leasing, "", 0, "", "", "", "PC", "PC", onHand)
    End Sub

    <Fact>
    Public Sub ScanIntoAGroupedLineIsHeldToTheStock()
        Dim shown As New List(Of String)()
        Using closer = AnswerBoxes(shown), pos = NewPos()
            ' With 3 on hand, the second scan would bring the grouped line to 4, so it is refused
            ' and the line stays at 2. The third scan brings it to exactly 3 and is accepted.
            pos.Block_Sell_None_Stock_Items = True
            Scan(pos, 10, 2, 1, False, 3)
            Scan(pos, 10, 2, 1, False, 3)
            Assert.Equal(2.0, pos.CurrentBill.TranList.Single().Qty)
            Scan(pos, 10, 1, 1, False, 3)
            Assert.Equal(3.0, pos.CurrentBill.TranList.Single().Qty)
        End Using
        ' Only the refused scan raises the stock message, so it is recorded exactly once.
        Assert.Single(shown, Function(s) s.Contains("more than available stock"))
    End Sub

    <Fact>
    Public Sub LeasingLineKeepsItsFlagAndItsOwnLine()
        Using closer = AnswerBoxes(New List(Of String)()), pos = NewPos()
            ' A leasing line and a plain line of the same item at the same price stay as two
            ' transactions, in the order they were scanned.
            Scan(pos, 10, 1, 1, True, 0)
            Scan(pos, 10, 1, 1, False, 0)
            Assert.Equal({True, False}, pos.CurrentBill.TranList.Select(Function(t) t.Leasing))
        End Using
    End Sub

    <Fact>
    Public Sub FactorPriceIsThePricePerBaseUnitWhateverTheQuantity()
        Using closer = AnswerBoxes(New List(Of String)()), pos = NewPos()
            ' A price of 12 for a unit of factor 6 gives 12 / 6 = 2 per base unit; the quantity of
            ' 2 plays no part in that figure.
            Scan(pos, 12, 2, 6, False, 0)
            Assert.Equal(2D, pos.CurrentBill.TranList.Single().FactorPrice)
        End Using
    End Sub

    <Fact>
    Public Sub ScanOfASharedBarcodeAddsTheItemPickedInTheChooser()
        ' Kept so the Finally block can put the shared item list back for other tests.
        Dim before = Code.ItemMasterList
        ' The day's promotions as loaded, none, so the scan starts no background load.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim promotions As New DataSet
        promotions.Tables.Add("details")
        ' Filling the private static cache with today's date, price list 01 and an empty details
        ' table makes the day's promotions look already loaded.
        GetType(PromotionCacheService).GetField("CachedShiftDate", flags).SetValue(Nothing, Today)
        GetType(PromotionCacheService).GetField("CachedPriceList", flags).SetValue(Nothing, "01")
        GetType(PromotionCacheService).GetField("CachedPromotions", flags).SetValue(Nothing, promotions)
        Try
            ' One barcode on two units of an item, as the till's item list holds them.
            Code.ItemMasterList = New List(Of Inventory.ItemMasterModel) From {
                New Inventory.ItemMasterModel With {.Code = "M1", .Name = "Milk", .Barcode = "6291041500213", .Unit = "PC", .Factor = 1, .UnitPrice = 10, .StockType = "Stock", .PriceCode = "01", .Locn = Code.Default_Location_Code},
                New Inventory.ItemMasterModel With {.Code = "M1", .Name = "Milk", .Barcode = "6291041500213", .Unit = "BOX", .Factor = 6, .UnitPrice = 55, .StockType = "Stock", .PriceCode = "01", .Locn = Code.Default_Location_Code}}
            ' Picks the second row where the chooser opens, closes every other box.
            Using picker As New Timer With {.Interval = 100}
                AddHandler picker.Tick, Sub()
                                            For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                                Dim chooser = TryCast(box, frm_filtered_items)
                                                ' Any box that is not the chooser is closed, and
                                                ' Continue For skips the picking steps for it.
                                                If chooser Is Nothing Then box.Close() : Continue For
                                                ' Row index 1 is the BOX unit, the second entry of
                                                ' the item list, so the added line must carry BOX.
                                                chooser.DataGridView1.CurrentCell = chooser.DataGridView1.Rows(1).Cells(0)
                                                chooser.btn_ok.PerformClick()
                                            Next
                                        End Sub
                picker.Start()
                Using pos = NewPos()
                    ' Matches the PriceCode of both item rows, so both units are candidates for
                    ' the scanned barcode.
                    pos.SelectedPriceListCode = "01"
                    pos.Tran("6291041500213", False)
                    Assert.Equal("BOX", pos.CurrentBill.TranList.Single().Unit)
                End Using
            End Using
        Finally
            Code.ItemMasterList = before
            GetType(PromotionCacheService).GetField("CachedPromotions", flags).SetValue(Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a one-row table with one Boolean column per named right, each set to False. For
    ''' example, Rights("ret") gives a single column ret holding False.
    ''' </summary>
    Private Shared Function Rights(ParamArray denied As String()) As DataSet
        Dim table As New DataTable()
        For Each name In denied
            table.Columns.Add(name, GetType(Boolean))
        Next
        table.Rows.Add(denied.Select(Function(n) CObj(False)).ToArray())
        Dim ds As New DataSet()
        ds.Tables.Add(table)
        Return ds
    End Function

    <Fact>
    Public Sub RecallRefusedForTheUserKeepsTheOpenBill()
        Dim before = Code.UserDataSet
        Dim shown As New List(Of String)()
        Try
            ' Form1 is not frmmsg, so the timer closes the approval login instead of answering it.
            ' Recall is then refused, and the bill keeps its one scanned line.
            Code.UserDataSet = Rights("ret")
            Using closer = AnswerBoxes(shown), pos = NewPos()
                Scan(pos, 10, 1, 1, False, 0)
                pos.UnHold_Bill()
                Assert.Single(pos.CurrentBill.TranList)
            End Using
        Finally
            Code.UserDataSet = before
        End Try
        Assert.Contains("Form1: Manager Approval", shown)
    End Sub

    <Fact>
    Public Sub RightDeniedByNameOffersTheApprovalLogin()
        Dim before = Code.UserDataSet
        Dim shown As New List(Of String)()
        Try
            Code.UserDataSet = Rights("delete_posted_DI")
            Using closer = AnswerBoxes(shown)
                ' The call must bring up the approval login exactly once, as the assertion after
                ' the Try shows. With the login closed, the right stays denied.
                Assert.False(Code.GetRights("delete_posted_DI", True))
            End Using
        Finally
            Code.UserDataSet = before
        End Try
        Assert.Equal({"Form1: Manager Approval"}, shown)
    End Sub

End Class
