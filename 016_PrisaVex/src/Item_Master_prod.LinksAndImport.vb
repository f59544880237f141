' Copies edits from the package grid back into dst_item, feeds rows from the matrix and
' barcode-import dialogs into add_new_price_list_record, and writes one value into a chosen column
' of every price-list row. The package edit path looks up a row in the second table of dst_item by
' package_id and price_list, copies qty and item_price into it, and then commits the whole
' dataset. Several link labels open related forms, and some of them register a reload of modifiers
' or printers for when those forms close. Closing this form starts a background worker on another
' form if that worker is idle.
Imports System.Data.SqlClient
Partial Public Class Item_Master_prod
    Inherits MyFrmStyle

    ''' <summary>
    ''' Runs on every committed cell edit in the package grid, including edits to columns other than
    ''' qty and item_price. It returns without changes when the row, the second table or the
    ''' matching data row is missing.
    ''' </summary>
    Private Sub dg_package_items_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dg_package_items.CellValueChanged
        Try
            ' Safety checks
            If e Is Nothing OrElse e.RowIndex < 0 Then Return
            If dg_package_items Is Nothing Then Return
            ' Ensure dst_item and the second table exist
            If dst_item Is Nothing OrElse dst_item.Tables.Count < 2 OrElse dst_item.Tables(1) Is Nothing OrElse dst_item.Tables(1).Rows.Count = 0 Then Return

            ' Get the edited row
            Dim gridRow As DataGridViewRow = dg_package_items.Rows(e.RowIndex)
            If gridRow Is Nothing Then Return

            ' Get package_id and price_list from the edited row
            Dim packageIdValue As Object = Nothing
            Dim priceListValue As Object = Nothing

            ' Try to get values from cells
            If gridRow.Cells.Contains(gridRow.Cells("package_id")) Then
                packageIdValue = gridRow.Cells("package_id").Value
            End If
            If gridRow.Cells.Contains(gridRow.Cells("price_list")) Then
                priceListValue = gridRow.Cells("price_list").Value
            End If

            ' If we don't have both identifiers, exit
            If packageIdValue Is Nothing OrElse priceListValue Is Nothing Then Return

            ' A DBNull cell is not Nothing, so it passes the check above and becomes an empty
            ' string here. The filter then looks for an empty key.
            Dim packageId As String = packageIdValue.ToString()
            Dim priceList As String = priceListValue.ToString()

            ' Escape single quotes for the filter expression
            Dim safePackageId As String = packageId.Replace("'", "''")
            ' For example, a package id of O'Neil becomes O''Neil, so the quote does not end the
            ' filter's string literal early.
            Dim safePriceList As String = priceList.Replace("'", "''")

            ' Find the corresponding row in dst_item.Tables(1)
            Dim foundRows() As DataRow = dst_item.Tables(1).Select("package_id='" & safePackageId & "' AND price_list='" & safePriceList & "'")

            ' If found, update qty and item_price from the edited row
            If foundRows Is Nothing OrElse foundRows.Length = 0 Then Return

            ' Extract values from the edited row
            Dim qtyValue As Object = Nothing
            Dim priceValue As Object = Nothing

            If gridRow.Cells.Contains(gridRow.Cells("qty")) Then
                qtyValue = gridRow.Cells("qty").Value
            End If
            If gridRow.Cells.Contains(gridRow.Cells("item_price")) Then
                priceValue = gridRow.Cells("item_price").Value
            End If

            ' Update the row in the DataTable
            Dim targetRow As DataRow = foundRows(0)
            ' Only the first match is updated when several rows share both keys. A cell whose
            ' value is Nothing is stored as DBNull.
            If targetRow.Table.Columns.Contains("qty") Then
                targetRow("qty") = If(qtyValue IsNot Nothing, qtyValue, DBNull.Value)
            End If
            If targetRow.Table.Columns.Contains("item_price") Then
                targetRow("item_price") = If(priceValue IsNot Nothing, priceValue, DBNull.Value)
            End If

            ' Accept changes to commit the update in the dataset
            dst_item.AcceptChanges()

        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so a failed sync leaves the grid edit
            ' in place without a matching data row change.
            Code.MsgBox("dg_package_items_CellValueChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Each row returned by the matrix dialog adds one price-list record, taking its barcode from
    ''' Barcode and its name from Name, with the label "Matrix". Nothing is added if the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub btn_matrix_Click(sender As Object, e As EventArgs) Handles btn_matrix.Click
        Dim frm As New frm_matrix
        If frm.ShowDialog = DialogResult.OK Then
            For Each r As DataRow In frm.dst_items.Rows
                add_new_price_list_record(r("Barcode"), "Matrix", 1, 0, r("Name"))
            Next
        End If
    End Sub

    Private Sub btn_import_barcode_Click(sender As Object, e As EventArgs) Handles btn_import_barcode.Click
        Dim frm As New frm_bulk_promotion
        frm.lbl_format.Text = "Barcode      Name    "

        If frm.ShowDialog = DialogResult.OK Then
            Dim dt As New DataTable
            Dim CMD As New SqlCommand("", Code.GetConnection(60))
            Dim Name As String
            Dim Generated_Barcode As String

            ' Expects one item per line as barcode, a tab, then name. For example, "123<TAB>Cake"
            ' adds barcode 123 named Cake.
            For Each line As String In frm.RichTextBox1.Lines
                Dim Parts = line.Split(vbTab)
                ' Each line must split into two or three tab-separated parts, or it is skipped.
                ' Only the first two are used: "123<TAB>Cake" gives barcode "123" and name
                ' "Cake".
                If Parts.Length < 2 OrElse Parts.Length > 3 Then Continue For

                Generated_Barcode = Parts(0)
                Name = Parts(1)

                'check if barcode is null then generate a code
                If IsNothing(Generated_Barcode) Or Generated_Barcode = "" Then
                    ' A line such as "<TAB>Cake" has an empty first part, so a barcode is
                    ' generated for the selected item type with length Stock_Barcode_Length.
                    Generated_Barcode = Generate_Barcode(GetConnection(60), cmb_item_type.SelectedValue, Stock_Barcode_Length)
                End If

                ' Imported rows get an empty label, unlike matrix rows, which are labelled
                ' "Matrix".
                add_new_price_list_record(Generated_Barcode, "", 1, 0, Name)
            Next
        End If
    End Sub

    Private Sub btn_apply_to_all_Click(sender As Object, e As EventArgs) Handles btn_apply_to_all.Click
        If dg_price_list.Rows.Count > 0 Then
            If dg_price_list.SelectedCells.Count > 0 Then
                ' The column of the first selected cell decides the target. Only columns whose
                ' names contain "PR/", or are exactly Factor or buy_price, can be filled. Any
                ' other column does nothing.
                Dim head = dg_price_list.Columns(dg_price_list.SelectedCells(0).ColumnIndex).Name
                If head.Contains("PR/") Then
                    Dim frm As New frm_item_apply_to_all

                    If frm.ShowDialog = DialogResult.OK Then
                        For Each r As DataGridViewRow In dg_price_list.Rows
                            ' The dialog's text is written unchanged into every grid row of that
                            ' column, replacing existing values.
                            r.Cells(head).Value = frm.TextBox1.Text
                        Next
                    End If
                ElseIf head = "Factor" OrElse head = "buy_price" Then

                    Dim frm As New frm_item_apply_to_all

                    If frm.ShowDialog = DialogResult.OK Then
                        For Each r As DataGridViewRow In dg_price_list.Rows
                            r.Cells(head).Value = frm.TextBox1.Text
                        Next
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Item_Master_prod_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' The IsBusy check matters because RunWorkerAsync throws if the worker is already running.
        If Not Old_Program.frmfirst.BackgroundWorker1.IsBusy Then
            Old_Program.frmfirst.BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Private Sub pic_logo_Click(sender As Object, e As EventArgs) Handles pic_logo.Click
        Dim frm As New frm_preveiw_image
        ' The preview dialog is given the same image object that the logo box shows.
        frm.PictureBox1.Image = pic_logo.Image
        frm.ShowDialog()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The first link label opens the same logo preview as clicking the picture.
        pic_logo_Click(sender, New EventArgs)
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim frm As New frm_sys_tax_header
        ' Opened without a modal wait, so this form stays usable and nothing is reloaded when the
        ' tax form closes.
        frm.Show()
        frm.BringToFront()
    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles btnModifires.LinkClicked
        Try
            Dim frm As New frmModifiers
            ' LoadModifiers runs when the modifiers form closes, so changes made there show up on
            ' this form.
            AddHandler frm.FormClosed, AddressOf LoadModifiers
            frm.Show()
            frm.BringToFront()
        Catch ex As Exception
            Code.MsgBox("LinkLabel3_LinkClicked: " & ex.Message, MsgBoxStyle.Critical, "LinkLabel3_LinkClicked", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnKitchenPrinters_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles btnKitchenPrinters.LinkClicked
        Try
            Dim frm As New KitchenPrinterMaster
            ' The lambda reads txt_item_code.Text when the printer form closes, not when it opens.
            ' If the item code changes meanwhile, printers load for the new code.
            AddHandler frm.FormClosed, Sub() loadPrinter(txt_item_code.Text)
            frm.Show()
            frm.BringToFront()
        Catch ex As Exception
            Code.MsgBox("btnKitchenPrinters_LinkClicked: " & ex.Message, MsgBoxStyle.Critical, "btnKitchenPrinters_LinkClicked", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' One-click import: wrapper to the importer form
    Public Sub ImportItems()
        ' The Using block disposes the importer dialog. Units are reloaded after the dialog
        ' closes, whatever result it returns.
        Try
            Using frm As New frm_imports_items()
                frm.ShowDialog()
            End Using
            ' Reload units to reflect changes
            fill_unit_master()
        Catch ex As Exception
            Code.MsgBox("Failed to import items: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' Simple toolbar button handler to trigger the importer
    Private Sub ToolStripDropDownButton1_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton1.Click
        ' The toolbar button shares the same import path as any other caller of ImportItems.
        ImportItems()
    End Sub
End Class
