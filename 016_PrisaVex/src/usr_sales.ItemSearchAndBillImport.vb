' Holds several sales-document actions for one user control, all acting on the shared
' DataGridView1 grid, the dst_doc data set and the current customer code. One pair of methods
' turns a grid row's right and left eye values into an HTML table, and can turn any HTML into RTF
' through a hidden browser and the clipboard. Other handlers bulk-update lines from pasted
' tab-separated text, reapply a chosen tax header to selected rows, open an item search while a
' barcode or name cell is edited, and import lines from a vehicle card document or a POS bill.
' After changing lines, most handlers recalculate each affected row with Update_Row_QTY and then
' the totals with Update_amt.
Imports System.Data.SqlClient

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds a small HTML page, not XML, holding a two-row table (R and L) of the row's spher,
    ''' cyl, axis and add cells, each written with an empty fallback through mycon.IsNull; for
    ''' example spher_r = -1.25 becomes "&lt;td&gt;-1.25&lt;/td&gt;". A Nothing row, or any
    ''' exception after a message box, gives an empty string.
    ''' </summary>
    Public Function GetXML_String(dg As DataGridViewRow) As String
        Try
            If dg Is Nothing Then Return String.Empty
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("<!DOCTYPE html>")
            sb.AppendLine("<html>")
            sb.AppendLine("<head>")
            sb.AppendLine("<title></title>")
            sb.AppendLine("<style>")
            sb.AppendLine("table, th, td {")
            sb.AppendLine("    border: 1px solid black;")
            sb.AppendLine("    border-collapse: collapse;")
            sb.AppendLine("    padding: 1px;")
            sb.AppendLine("    text-align: center;")
            sb.AppendLine("}")
            sb.AppendLine("</style>")
            sb.AppendLine("</head>")
            sb.AppendLine("<body>")
            sb.AppendLine("<table>")
            ' The blank first header cell sits above the R and L labels, so every row has five
            ' cells.
            sb.AppendLine("<tr><th></th><th>SPH</th><th>CYL</th><th>Axis</th><th>ADD</th></tr>")
            'Write R row
            sb.AppendLine("<tr>")
            sb.AppendLine("<td>R</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("spher_r")?.Value, "") & "</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("cyl_r")?.Value, "") & "</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("axis_r")?.Value, "") & "</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("add_r")?.Value, "") & "</td>")
            sb.AppendLine("</tr>")
            'Write L row
            sb.AppendLine("<tr>")
            sb.AppendLine("<td>L</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("spher_l")?.Value, "") & "</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("cyl_l")?.Value, "") & "</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("axis_l")?.Value, "") & "</td>")
            sb.AppendLine("<td>" & mycon.IsNull(dg.Cells("add_l")?.Value, "") & "</td>")
            sb.AppendLine("</tr>")
            'Finish the table.
            sb.AppendLine("</table>")
            sb.AppendLine("</body>")
            sb.AppendLine("</html>")
            Return sb.ToString()
        Catch ex As Exception
            MsgBox("GetXML_String: " & ex.Message, MsgBoxStyle.Critical, "GetXML_String", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Renders the HTML in a hidden WebBrowser, selects and copies it to the clipboard, then pastes
    ''' it into a RichTextBox and returns that box's RTF. The browser's rendering carries the table
    ''' formatting into the RTF. Whatever the clipboard held before is replaced. Blank input, or any
    ''' failure after a message box, returns an empty string.
    ''' </summary>
    Public Function Convert_HTMLTo_RTF(ByVal htm As String) As String
        Try
            If String.IsNullOrWhiteSpace(htm) Then Return String.Empty

            Using rtb As New RichTextBox()
                ' Load the HTML into RichTextBox
                Using wbx As New WebBrowser()
                    wbx.ScriptErrorsSuppressed = True
                    wbx.DocumentText = htm
                    ' DocumentText loads asynchronously, so messages are pumped until loading
                    ' completes; copying earlier would take an empty or partial document.
                    While (wbx.ReadyState <> WebBrowserReadyState.Complete)
                        Application.DoEvents()
                    End While
                    ' Select and Copy the HTML content to the clipboard
                    wbx.Document.ExecCommand("SelectAll", False, Nothing)
                    wbx.Document.ExecCommand("Copy", False, Nothing)
                    ' Paste from clipboard into RichTextBox
                    rtb.SelectAll()
                    rtb.Paste()
                    ' Access the RTF content
                    Return rtb.Rtf
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Convert_HTMLTo_RTF: " & ex.Message, MsgBoxStyle.Critical, "Convert_HTMLTo_RTF", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Applies pasted lines in the format shown on the dialog: barcode, qty, price, discount and
    ''' comment, separated by tabs. Missing trailing fields default to qty 1, price 0, discount 0
    ''' and an empty comment, and Val keeps only a leading number. For example
    ''' "123&lt;tab&gt;2&lt;tab&gt;9.5" gives qty 2, price 9.5 and discount 0. Lines are only
    ''' matched against existing document rows; unknown barcodes add nothing.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Try
            Dim frm As New frm_bulk_promotion
            frm.lbl_format.Text = "BarCode     Qty      Price     Discount    Comment"
            If frm.ShowDialog <> DialogResult.OK Then Return
            For Each line As String In frm.RichTextBox1.Lines
                If String.IsNullOrWhiteSpace(line) Then Continue For
                Dim parts As String() = line.Split(vbTab)
                Dim barcodeStr As String = If(parts.Length > 0, parts(0).Trim(), "")
                If String.IsNullOrWhiteSpace(barcodeStr) Then Continue For
                Dim qty As Decimal = If(parts.Length > 1, Val(mycon.IsNull(parts(1), 1)), 1)
                Dim price As Decimal = If(parts.Length > 2, Val(mycon.IsNull(parts(2), 0)), 0)
                Dim disc As Decimal = If(parts.Length > 3, Val(mycon.IsNull(parts(3), 0)), 0)
                Dim comment As String = If(parts.Length > 4, mycon.IsNull(parts(4), "").Trim(), "")
                ' Every row with this barcode gets the same values, and a later line repeating a
                ' barcode overwrites an earlier one.
                For Each drw As DataRow In dst_doc.Tables(0).Select("barcode='" & barcodeStr & "'")
                    drw("qty") = qty
                    drw("Price") = price
                    drw("Discount") = disc
                    drw("Comment") = comment
                Next
            Next
            ' Commits the edits into the rows' current values before net prices are recomputed
            ' from them.
            dst_doc.AcceptChanges()
            Refresh_Net_Price()
        Catch ex As Exception
            MsgBox("ToolStripMenuItem2_Click: " & ex.Message, MsgBoxStyle.Critical, "ToolStripMenuItem2_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only while isLoading is True. It copies the chosen tax header's id, percentage,
    ''' category, values and list onto every row touched by the selection, then recalculates each
    ''' row and the totals.
    ''' </summary>
    Private Sub cmb_vat_mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_vat_mode.SelectedIndexChanged
        Try
            If Me.isLoading Then
                Dim docInfo = GetDocumentType()
                ' Use HashSet to track unique rows
                Dim uniqueRows As New HashSet(Of DataGridViewRow)
                ' Collect all unique rows from selected cells
                For Each cell As DataGridViewCell In DataGridView1.SelectedCells
                    ' Several selected cells can share a row, so the HashSet makes each row update
                    ' once.
                    uniqueRows.Add(cell.OwningRow)
                Next
                ' With no item selected, reading Id fails and the outer Catch ends the handler
                ' silently.
                Dim selectedTax As Integer = DirectCast(cmb_vat_mode.SelectedItem, GreenTechTaxManager.SysTaxHeader).Id
                Dim tax = LanriDex.LanriDex.GetTaxHeader(selectedTax)
                ' Update the tax information for each row
                For Each row As DataGridViewRow In uniqueRows
                    ' A failure on one row is swallowed so the remaining rows still get the new
                    ' tax.
                    Try
                        ' Skip rows with empty ItemCode
                        If mycon.IsNull(row.Cells("item_code").Value, "") <> "" Then
                            row.Cells("taxHeaderID").Value = tax.Id
                            row.Cells("TaxPercentage").Value = tax.TaxPercentage
                            row.Cells("vatCategory").Value = tax.VatCategory
                            row.Cells("TaxValues").Value = tax.TaxValues
                            row.Cells("TaxList").Value = tax.TaxList
                            Update_Row_QTY(row.Index)
                        End If
                    Catch ex As Exception
                    End Try
                Next
                Update_amt()
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Search Override"
    ''' <summary>
    ''' The text editing control currently hooked for search; it is Nothing whenever no barcode or
    ''' name cell is being edited.
    ''' </summary>
    Private WithEvents m_EditingControl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' The grid reuses one editing control across cells, so the old handlers are removed first;
    ''' otherwise subscriptions would stack and one keystroke would open the search several times.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        Try
            ' 1) Unhook the previous control (if any)
            If m_EditingControl IsNot Nothing Then
                RemoveHandler m_EditingControl.TextChanged, AddressOf EditingControl_TextChanged
                RemoveHandler m_EditingControl.LostFocus, AddressOf EditingControl_LostFocus
                m_EditingControl = Nothing
            End If
            ' 2) Early exit if nothing is selected
            If DataGridView1.CurrentCell Is Nothing Then
                Exit Sub
            End If
            ' 3) Get the exact column name
            Dim colName As String = DataGridView1.Columns(DataGridView1.CurrentCell.ColumnIndex).Name
            ' 4) Only hook if the column really is "barcode" or "name"
            If colName <> "barcode" AndAlso colName <> "name" Then
                Exit Sub
            End If
            ' 5) Cast and hook
            m_EditingControl = TryCast(e.Control, DataGridViewTextBoxEditingControl)
            If m_EditingControl Is Nothing Then
                Exit Sub
            End If
            AddHandler m_EditingControl.TextChanged, AddressOf EditingControl_TextChanged
            AddHandler m_EditingControl.LostFocus, AddressOf EditingControl_LostFocus
        Catch ex As Exception
            MsgBox("EditingControlShowing: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Unhooking on focus loss stops typing in other places from triggering the item search.
    ''' </summary>
    Private Sub EditingControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' Detach the handlers immediately when the focus is lost
            If m_EditingControl Is Nothing Then Return
            RemoveHandler m_EditingControl.TextChanged, AddressOf EditingControl_TextChanged
            RemoveHandler m_EditingControl.LostFocus, AddressOf EditingControl_LostFocus
            m_EditingControl = Nothing
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Stores the control in the shared ctl field that CallFilter reads, so each text change opens
    ''' the search.
    ''' </summary>
    Private Sub EditingControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_EditingControl Is Nothing Then Return
        ctl = m_EditingControl
        CallFilter()
    End Sub

    ''' <summary>
    ''' Opens the item search seeded with the typed text, but only while a cell is in edit mode and
    ''' the item master list has entries. Only the barcode column takes a value back; for the name
    ''' column a chosen item is not written.
    ''' </summary>
    Private Sub CallFilter()
        Try
            If ctl Is Nothing Then Exit Sub

            If DataGridView1.CurrentCell Is Nothing _
            OrElse Not DataGridView1.IsCurrentCellInEditMode Then Exit Sub

            If ItemMasterList Is Nothing OrElse ItemMasterList.Count = 0 Then
                Exit Sub
            End If

            Using f As New frmItemSearch(ItemMasterList, Nothing, False, False)
                f.InitialSearchText = ctl.Text
                If f.ShowDialog() = DialogResult.OK Then
                    Dim selectedItem = f.SelectedItem
                    If selectedItem Is Nothing Then Exit Sub

                    Dim cell = DataGridView1.CurrentCell

                    If cell.OwningColumn.Name = "barcode" Then
                        cell.Value = selectedItem.Barcode
                        ctl.Text = selectedItem.Barcode

                        ' EndEdit commits the chosen barcode into the cell, which leaves edit
                        ' mode.
                        DataGridView1.EndEdit()
                    End If
                End If
            End Using

        Catch ex As Exception
            MsgBox("CallFilter: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Acts only for IN, CN and DN documents. Without a customer, one must first be picked (cancel
    ''' aborts), and listeners are told of the change. A CAR_M document for that customer is then
    ''' chosen and copied into this one by its "Doc Ref". When a customer was already set, c_name
    ''' stays Nothing and the name box starts empty.
    ''' </summary>
    Private Sub FromVehiclesCardToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromVehiclesCardToolStripMenuItem.Click
        Select Case doc_type
            Case "IN", "CN", "DN"
                Dim c_name As String
                If Supp_Cust_Code = "" Then
                    Dim f As New Cus_List_Help
                    f.Backoffice_mode = True
                    f.BringToFront()
                    If f.ShowDialog() = DialogResult.OK Then
                        Me.Supp_Cust_Code = mycon.IsNull(f.Selected_Customer.Cells("code").Value, "")
                        c_name = mycon.IsNull(f.Selected_Customer.Cells("name").Value, "")
                        RaiseEvent Cust_Subb_Changed(Me.Supp_Cust_Code)
                    Else
                        Exit Sub
                    End If
                End If
                Dim frm_find As New frm_find_document
                frm_find.txt_find_cust_code.Text = Supp_Cust_Code
                frm_find.txt_find_cust_name.Text = c_name
                frm_find.doc_type = "CAR_M"
                If frm_find.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Copy_From(frm_find.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value, "CAR_M", Nothing, "S")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Imports a POS bill by number. The password dialog is reused with its mask removed so the
    ''' number shows as typed. One command returns the bill header and its transaction lines as two
    ''' tables, and each line is added through AddItem with its tax header id.
    ''' </summary>
    Private Sub FromPOSBillToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FromPOSBillToolStripMenuItem.Click
        Try
            Dim frm As New frm_password
            Dim billNo As String
            frm.TextBox1.PasswordChar = ControlChars.NullChar
            frm.Text = "Enter Bill No."
            If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
            billNo = frm.TextBox1.Text
            If String.IsNullOrWhiteSpace(billNo) Then Exit Sub
            ' A Nothing connection ends the import without a message.
            Using con = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Dim sql As String =
                    "SELECT * FROM Bill_Mast WHERE bill_no = @bill_no; " &
                    "SELECT * FROM Transactions WHERE bill_no = @bill_no;"
                Using cmd As New SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@bill_no", SqlDbType.VarChar).Value = billNo
                    Using ad As New SqlDataAdapter(cmd)
                        Dim ds As New DataSet
                        ad.Fill(ds)
                        ' A bill with no transaction lines adds nothing and raises no event.
                        If ds.Tables.Count >= 2 AndAlso ds.Tables(1).Rows.Count > 0 Then
                            For Each row As DataRow In ds.Tables(1).Rows
                                Dim taxID As Integer = Val(mycon.IsNull(row("taxHeaderID"), 0))
                                Dim tax = LanriDex.LanriDex.GetTaxHeader(taxID)
                                AddItem(row("Qty"),
                                    row("Barcode"), row("item_code"),
                                    row("Unit_Name"), row("Unit"),
                                    row("factor"), row("Unit_Price"),
                                    row("Cost"), row("Cost"), row("Cost"),
                                    "Stocking",
                                    taxID,
                                    True, True, "S", Nothing)
                            Next

                            ' Every grid row is recalculated, not only the imported ones.
                            For Each drw As DataGridViewRow In DataGridView1.Rows
                                Update_Row_QTY(drw.Index)
                                Me.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
                                ' Raising CellValueChanged by hand for the QTY cell runs the
                                ' grid's own quantity logic, as if the user had typed the value.
                                DataGridView1_CellValueChanged(DataGridView1, New System.Windows.Forms.DataGridViewCellEventArgs(drw.Cells("QTY").ColumnIndex, drw.Index))
                            Next
                            Update_amt()

                            ' Listeners receive the whole data set, bill header in table 0 and
                            ' lines in table 1.
                            RaiseEvent ImportFromPOSBill(ds)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("FromPOSBillToolStripMenuItem_Click: " & ex.Message, MsgBoxStyle.Critical, "FromPOSBillToolStripMenuItem_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
