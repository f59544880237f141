''' <summary>
''' Builds a list of barcode items for the caller from one of three sources: a modal item picker, or
''' a purchase-document dialog opened as "GRN" or as "PINV". Each source handler first replaces
''' Items with a new list and then shows its child dialog modally. On OK, it copies the chosen rows
''' into BarcodeItem values and sets this form's DialogResult to OK, which closes it; the caller
''' then reads Items. Set qty before the picker path runs, because that path gives every item the
''' same quantity.
''' </summary>
Public Class frm_choose_bulk

    ''' <summary>
    ''' Read only by the picker path, where it is converted to a String for each item, e.g. 2
    ''' becomes "2".
    ''' </summary>
    Public qty As Double
    Public Structure BarcodeItem
        Dim barcode As String
        Dim Name As String
        Dim Price As String
        Dim Qty As String
    End Structure
    ''' <summary>
    ''' Because each source click replaces this list, cancelling a child dialog leaves it empty.
    ''' </summary>
    Public Items As New List(Of BarcodeItem)
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frm As New Items_HelpBarcode(False, Nothing, True)
        frm.Find_Item_Master = False
        frm.CheckBox1.Checked = False
        frm.BringToFront()
        frm.TXTFIND.Focus()
        Items = New List(Of BarcodeItem)
        If frm.ShowDialog = DialogResult.OK Then
            frm.dst_items.AcceptChanges()
            ' Only rows whose Select column matches 'True' are copied, so unticked picker rows are
            ' dropped.
            For Each row As DataRow In frm.dst_items.Tables(0).Select("Select='True'")
                Dim item As BarcodeItem
                item.barcode = row("bar_code")
                item.Name = row("name")
                item.Price = row("sell price")
                item.Qty = qty
                Items.Add(item)
            Next
            Me.DialogResult = DialogResult.OK
        End If
        frm.Dispose()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim frm As New frm_from_purchase(mycon.Connection_String())
        Items = New List(Of BarcodeItem)
        frm.doc_type = "GRN"
        If frm.ShowDialog = DialogResult.OK Then
            For Each row As DataGridViewRow In frm.DataGridView2.Rows
                Dim item As BarcodeItem = Nothing
                item.barcode = row.Cells("Barcode").Value
                item.Name = row.Cells("item_name").Value
                item.Price = mycon.IsNull(row.Cells("Sales_Price").Value, "")
                ' Qty is copied only when it is positive. Otherwise it stays Nothing from the
                ' initialiser, but the item is still added.
                If row.Cells("Qty").Value > 0 Then item.Qty = row.Cells("Qty").Value
                Items.Add(item)
            Next
            Me.DialogResult = DialogResult.OK
        End If
        frm.Dispose()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm As New frm_from_purchase(mycon.Connection_String())
        Items = New List(Of BarcodeItem)
        ' Same as the GRN path except for the document type.
        frm.doc_type = "PINV"
        If frm.ShowDialog = DialogResult.OK Then
            For Each row As DataGridViewRow In frm.DataGridView2.Rows
                Dim item As BarcodeItem = Nothing
                item.barcode = row.Cells("Barcode").Value
                item.Name = row.Cells("item_name").Value
                item.Price = mycon.IsNull(row.Cells("Sales_Price").Value, "")
                If row.Cells("Qty").Value > 0 Then item.Qty = row.Cells("Qty").Value
                Items.Add(item)
            Next
            Me.DialogResult = DialogResult.OK
        End If
        frm.Dispose()
    End Sub

    Private Sub frm_choose_bulk_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
