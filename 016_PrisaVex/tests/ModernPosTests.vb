' Drives ModernPosTransactionService through OpenCart, which builds an open-shift session and
' initializes a cart with it. Held bills and return drafts built by Bill are fed into LoadBill or
' LoadReturnBill, and the cart's State is checked afterwards. Each test makes its own cart, so no
' cart state carries between them. The last test writes a throwaway file to the temp folder, hands
' it to ModernZatcaLogParser.ParseZip, and deletes it in a Finally block whether or not the
' assertion passes.
Imports System.IO
Imports LanriDex
Imports PrisaVex.NewPOSScreen.CashMainModern.Models
Imports PrisaVex.NewPOSScreen.CashMainModern.Processing
Imports PrisaVex.NewPOSScreen.CashMainModern.Zatca

''' <summary>
''' The modern POS's cart as the till fills it (a held bill reopened, a return draft), and the
''' e-invoice log it reads.
''' </summary>
Public Class ModernPosTests

    Private Shared Function OpenCart(Optional grouping As Boolean = False) As ModernPosTransactionService
        Dim cart As New ModernPosTransactionService()
        Dim session As New ModernPosSessionContext With {.ShiftId = 1, .IsShiftOpen = True}
        ' Grouping is set on the session before Initialize is called, so the cart starts with that
        ' choice already in place.
        session.LegacySettings.GroupingItems = grouping
        cart.Initialize(session)
        Return cart
    End Function

    Private Shared Function Milk() As ModernPosItemModel
        Return New ModernPosItemModel With {.Code = "M1", .Barcode = "6291041500213", .Name = "Milk", .Price = 5D}
    End Function

    Private Shared Function Bill(ParamArray trans As BillTransaction()) As BillMasterModel
        Dim model As New BillMasterModel()
        ' Every bill gets the same number, so the bills here differ only in their transactions.
        model.Bill.BillNo = "7"
        model.TranList = trans.ToList()
        Return model
    End Function

    <Fact>
    Public Sub HeldBillWithOnlyVoidedLinesKeepsTheCart()
        Dim cart = OpenCart()
        cart.AddItem(Milk(), 1D)
        Dim voided As New BillTransaction With {.TranId = 1, .ItemCode = "B1", .Qty = 1D, .UnitPrice = 2D, .TranType = "V"}
        ' The bill's only line has TranType "V". The load is expected to fail, and the milk line
        ' added before it must stay as the cart's single line.
        Dim result = cart.LoadBill(Bill(voided), cart.State.Session)
        Assert.False(result.Success)
        Assert.Single(cart.State.Lines)
    End Sub

    <Fact>
    Public Sub LineAddedAfterAHeldPackageTakesAnIdNoChildHolds()
        Dim cart = OpenCart()
        ' The package has TranId 1 and its two children have TranIds 2 and 3, which is why the new
        ' line's id is checked against all three.
        Dim package As New BillTransaction With {.TranId = 1, .ItemCode = "P1", .Qty = 1D, .UnitPrice = 9D, .TranType = "SA", .ItemType = "Package Item",
                                                 .Modifires = New List(Of PackageItem) From {New PackageItem With {.TranId = 2, .SubTranId = 1, .ItemCode = "C1", .Qty = 1D},
                                                                                            New PackageItem With {.TranId = 3, .SubTranId = 1, .ItemCode = "C2", .Qty = 1D}}}
        Assert.True(cart.LoadBill(Bill(package), cart.State.Session).Success)
        Dim added = DirectCast(cart.AddItem(Milk(), 1D).Data, ModernPosTransactionLineModel)
        Assert.DoesNotContain(added.LineId, {1, 2, 3})
    End Sub

    <Fact>
    Public Sub SaleOnAReturnDraftGetsItsOwnLine()
        ' With grouping on, the sale of the same milk could merge into the draft's line. The
        ' assertions require a second line instead, with the returned line still at quantity -1.
        Dim cart = OpenCart(grouping:=True)
        Dim sold As New BillTransaction With {.TranId = 1, .ItemCode = "M1", .Barcode = "6291041500213", .Qty = 1D, .UnitPrice = 5D, .TranType = "SA"}
        Assert.True(cart.LoadReturnBill(Bill(sold), cart.State.Session, Nothing).Success)
        Dim item = Milk()
        item.TaxHeaderId = cart.State.Lines(0).TaxHeaderId
        cart.AddItem(item, 1D)
        Assert.Equal(2, cart.State.Lines.Count)
        Assert.Equal(-1D, cart.State.Lines(0).Quantity)
    End Sub

    <Fact>
    Public Sub UnreadableInvoiceLogArchiveIsAnError()
        ' A GUID name in the temp folder keeps runs from colliding. The file holds plain text, so
        ' it cannot open as a zip archive.
        Dim archive = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".zip")
        File.WriteAllText(archive, "not an archive")
        Try
            Dim snapshot = New ModernZatcaLogParser().ParseZip(archive)
            Assert.Equal(ZatcaStatusKind.Error, snapshot.StatusKind)
        Finally
            File.Delete(archive)
        End Try
    End Sub

End Class
