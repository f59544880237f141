Imports System.Windows.Forms
Imports PrisaVex.NewPOSScreen.CashMainModern.Dialogs
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

''' <summary>
''' The modern POS's dialogs as the cashier fills them: the batch entry.
''' </summary>
Public Class ModernPosDialogsTests

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    <Fact>
    Public Sub MistypedBatchFactorKeepsTheDialogOpen()
        Dim item As New ModernPosItemModel With {.Code = "M1", .Barcode = "6291041500213", .Name = "Milk", .Price = 5D}
        Using entry As New ModernPosBatchEntryDialog(item, 1D, Nothing)
            entry.Show()
            ' Batch ref, quantity and factor, in the dialog's order.
            Dim boxes = AllControls(entry).OfType(Of TextBox)().ToList()
            boxes(0).Text = "B1"
            boxes(2).Text = "x"
            entry.DialogResult = DialogResult.OK
            entry.Close()
            Assert.True(entry.Visible)
        End Using
    End Sub

End Class
