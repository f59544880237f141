' Sets up the item DataGridView of the sales control to match the current document type. It first
' makes sure the bound items table has at least one row, then hides every column and re-shows,
' sizes, formats and locks columns according to doc_type, with extra changes for the Abattoir
' business type. It uses shared state of the partial class (dst_doc, doc_type, cmb_store,
' btn_check_stock) and settings such as Currency_Format and Display_Expire_Item_Information. After
' the layout is done it calls Update_amt so amounts are recalculated against the new grid. The
' order matters: the blanket hide comes first, each case then turns on its own columns, and the
' common rules after the Select Case override whatever a case set.
Imports LanriDex.LanriDex
Imports GreenTechConnections.mycon
Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

#Region "  DataGridView "
    ''' <summary>
    ''' Passing False makes the method return before doing anything, including the blank-row insert,
    ''' so callers can skip a full layout pass.
    ''' </summary>
    Sub Update_Grid(Optional UpdateGrid As Boolean = True)

        If Not UpdateGrid Then Exit Sub

        With DataGridView1
            ' SuspendLayout is paired with the ResumeLayout in the outer Finally, so the grid is
            ' resumed even when a step below throws.
            .SuspendLayout()

            Try
                ' When dst_doc is Nothing or has no "items" table, the data steps are skipped but
                ' the column layout is still applied to the grid's current columns.
                If dst_doc IsNot Nothing Then
                    If dst_doc.Tables.Contains("items") Then

                        Dim dtb_items = dst_doc.Tables("items")

                        ' An empty items table gets one blank row so the grid has a line to type
                        ' into. AcceptChanges runs on the whole DataSet, so that row and any
                        ' pending edits in other tables of dst_doc are marked unchanged.
                        If dtb_items.Rows.Count = 0 Then
                            dtb_items.Rows.Add(dtb_items.NewRow)
                            dst_doc.AcceptChanges()
                        Else
                            ' The store combo is synced from the first row's LOCN_CODE only. The
                            ' value goes through IsNull with Default_Location_Code as the fallback
                            ' argument, and location codes on later rows are not read.
                            If dtb_items.Columns.Contains("LOCN_CODE") Then
                                cmb_store.ComboBox.SelectedValue = IsNull(dtb_items.Rows(0)("LOCN_CODE"), Default_Location_Code)
                            End If
                        End If
                    End If
                End If

                ' Every column is hidden first, so only columns that a rule below turns on are
                ' shown. Any column not named anywhere in this method stays hidden.
                For Each column As DataGridViewColumn In .Columns
                    column.Visible = False
                Next

                ' Widths are set by column name whatever the document type. They only matter for
                ' columns that end up visible.
                SetColWidth(DataGridView1, "id", 35)

                SetColWidth(DataGridView1, "Vat_Amt", 80)
                SetColWidth(DataGridView1, "Discount", 80)
                SetColWidth(DataGridView1, "Net_Price", 80)
                SetColWidth(DataGridView1, "Price", 80)
                SetColWidth(DataGridView1, "Qty", 80)

                SetColWidth(DataGridView1, "Name", 190)
                SetColWidth(DataGridView1, "barcode", 100)

                ' These two visibility rules apply to every document type: trn is hidden and
                ' comment is shown.
                SetColVisible(DataGridView1, "trn", False)
                SetColVisible(DataGridView1, "comment", True)

                ' A single setting controls the expire, batch and production columns together, so
                ' all three are shown or all three are hidden.
                Dim show_exp_date As Boolean = Display_Expire_Item_Information

                SetColVisible(DataGridView1, "expire_date", show_exp_date)
                SetColVisible(DataGridView1, "batch_ref", show_exp_date)
                SetColVisible(DataGridView1, "production_date", show_exp_date)

                ' The id column is shown and locked for every type. Nothing is passed as the
                ' colour argument, unlike the LightGray used for most locked columns.
                SetColVisible(DataGridView1, "id", True)
                SetColReadonly(DataGridView1, "id", True, Nothing)

                Dim format As String = Currency_Format

                ' Only these four money columns get Currency_Format. Vat_Amt and lineRounding are
                ' not in the list and keep whatever format they already have.
                For Each col As String In {"Price", "Net_Price", "Total", "Discount"}
                    SetColFormat(DataGridView1, col, format)
                Next

                ' Each branch turns on its own columns, because the loop above hid them all. The
                ' cases repeat a similar core set (barcode, locked Name, QTY, Price, Net_Price,
                ' locked Factor) and differ in Discount, Total, AvailableQty, SalesMan and
                ' lineRounding.
                Select Case doc_type

                    ' The PO layout is the only one that also reveals btn_check_stock. The button
                    ' is never hidden again in this method, so it stays visible if the control is
                    ' later laid out for another type.
                    Case "PO"
                        SetColReadonly(DataGridView1, "local_price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Discount", True)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)

                        ' The same light blue tint (216, 228, 248) marks barcode and comment in
                        ' every case except BS, which tints only comment. Each lookup is
                        ' null-checked so a missing column is skipped.
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If col IsNot Nothing Then
                            col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If

                        col = GetCol(DataGridView1, "comment")
                        If col IsNot Nothing Then
                            col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If
                        SetColVisible(DataGridView1, "AvailableQty", True)
                        SetColReadonly(DataGridView1, "AvailableQty", True, System.Drawing.Color.LightGray)
                        ' AvailableQty is placed directly after Qty, or at position 1 when there
                        ' is no Qty column. For example, Qty at DisplayIndex 4 puts AvailableQty
                        ' at 5.
                        SetColDisplayIndex(DataGridView1, "AvailableQty", If(GetCol(DataGridView1, "Qty") IsNot Nothing, GetCol(DataGridView1, "Qty").DisplayIndex + 1, 1))
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Vat_Amt", True, Color.LightGray)
                        ' The Contains result is passed as the visibility flag, so lineRounding is
                        ' shown only if the grid has that column.
                        SetColVisible(DataGridView1, "lineRounding", DataGridView1.Columns.Contains("lineRounding"))
                        btn_check_stock.Visible = True
                    ' Same layout as PO but without the AvailableQty column and the stock-check
                    ' button.
                    Case "SO", "QU"
                        SetColReadonly(DataGridView1, "local_price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Discount", True)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Vat_Amt", True, Color.LightGray)
                        SetColVisible(DataGridView1, "lineRounding", DataGridView1.Columns.Contains("lineRounding"))

                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If col IsNot Nothing Then
                            col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If

                        col = GetCol(DataGridView1, "comment")
                        If col IsNot Nothing Then
                            col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If

                    ' Unlike the sales cases, this layout leaves local_price alone and does not
                    ' touch lineRounding here. The common block further down still shows
                    ' lineRounding if the column exists.
                    Case "DT"
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Vat_Amt", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Discount", True)
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                    ' Price editing depends on the change_sales_unit_price right. The right is
                    ' passed through IsNull with 0 as the fallback, converted with CBool and
                    ' negated. A right value of 1 gives read_price = False (editable). A value of
                    ' 0 or a null gives True (read-only).
                    Case "IN", "SR", "CAR_M", "CN", "DN"

                        Dim read_price As Boolean = Not CBool(IsNull(GetRights(Rights.change_sales_unit_price, False), 0))

                        SetColReadonly(DataGridView1, "Price", read_price, Nothing)
                        ' Whatever read_price says here, the common block after the Select Case
                        ' locks Net_Price for every type, so in practice only Price follows the
                        ' user right.
                        SetColReadonly(DataGridView1, "Net_Price", read_price, Nothing)
                        SetColVisible(DataGridView1, "Discount", True)
                        ' SalesMan is shown only for this group of types. It is drawn in blue and
                        ' made read-only directly on the column rather than through
                        ' SetColReadonly.
                        SetColVisible(DataGridView1, "SalesMan", True)
                        Dim SalesManCol As DataGridViewColumn = GetCol(DataGridView1, "SalesMan")
                        If SalesManCol IsNot Nothing Then
                            SalesManCol.DefaultCellStyle.ForeColor = Color.Blue
                            SalesManCol.ReadOnly = True
                        End If

                        SetColReadonly(DataGridView1, "local_price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        SetColVisible(DataGridView1, "lineRounding", DataGridView1.Columns.Contains("lineRounding"))

                    ' The BS layout shows no Total or Discount. Price and Net_Price are both
                    ' locked and relabelled as cost columns.
                    Case "BS"

                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Price", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)

                        Dim acol As DataGridViewColumn = GetCol(DataGridView1, "Price")
                        If acol IsNot Nothing Then
                            acol.HeaderText = "Item Cost"
                        End If

                        acol = GetCol(DataGridView1, "Net_Price")
                        If acol IsNot Nothing Then
                            acol.HeaderText = "Total Cost"
                        End If

                        acol = GetCol(DataGridView1, "comment")
                        If acol IsNot Nothing Then
                            acol.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If

                    ' Matches the SO layout except that Vat_Amt is not locked here. The common
                    ' block later locks Vat_Amt anyway.
                    Case "GRN", "PR", "PINV", "PI"
                        SetColReadonly(DataGridView1, "local_price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Discount", True)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")

                        If Not IsNothing(col) Then
                            col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If

                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then
                            col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        End If
                        SetColVisible(DataGridView1, "lineRounding", DataGridView1.Columns.Contains("lineRounding"))

                    ' Price and Total are locked with no colour argument, while Net_Price and
                    ' Factor use LightGray. Discount is not shown for these types.
                    Case "DI", "LT"
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColReadonly(DataGridView1, "Price", True, Nothing)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColReadonly(DataGridView1, "Total", True, Nothing)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                    ' Shares the AvailableQty-after-Qty placement with PO, but has no Discount, no
                    ' lineRounding and no stock-check button.
                    Case "SQ"

                        SetColReadonly(DataGridView1, "local_price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        SetColVisible(DataGridView1, "AvailableQty", True)
                        SetColReadonly(DataGridView1, "AvailableQty", True, System.Drawing.Color.LightGray)
                        SetColDisplayIndex(DataGridView1, "AvailableQty", If(GetCol(DataGridView1, "Qty") IsNot Nothing, GetCol(DataGridView1, "Qty").DisplayIndex + 1, 1))
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                    Case "PSR"
                        SetColVisible(DataGridView1, "barcode", True)
                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "AvailableQty", True)
                        SetColReadonly(DataGridView1, "AvailableQty", True, System.Drawing.Color.LightGray)
                        ' Same placement rule as in PO: AvailableQty goes right after Qty, or to
                        ' position 1 when Qty is missing.
                        SetColDisplayIndex(DataGridView1, "AvailableQty", If(GetCol(DataGridView1, "Qty") IsNot Nothing, GetCol(DataGridView1, "Qty").DisplayIndex + 1, 1))
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)
                        ' The col variable declared for barcode above is reused for the comment
                        ' column lookup.
                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        SetColReadonly(DataGridView1, "Vat_Amt", True, Color.LightGray)
                        SetColVisible(DataGridView1, "lineRounding", DataGridView1.Columns.Contains("lineRounding"))
                    ' Any doc_type not listed above gets this default layout, which includes
                    ' Discount and, when present, lineRounding.
                    Case Else

                        SetColVisible(DataGridView1, "Total", True)
                        SetColVisible(DataGridView1, "barcode", True)
                        SetColVisible(DataGridView1, "Name", True)
                        SetColReadonly(DataGridView1, "Name", True, Color.LightGray)
                        SetColVisible(DataGridView1, "QTY", True)
                        SetColVisible(DataGridView1, "Price", True)
                        SetColVisible(DataGridView1, "Net_Price", True)
                        SetColReadonly(DataGridView1, "Factor", True, Color.LightGray)

                        Dim col As DataGridViewColumn = GetCol(DataGridView1, "barcode")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)

                        col = GetCol(DataGridView1, "comment")
                        If Not IsNothing(col) Then col.DefaultCellStyle.BackColor = Color.FromArgb(216, 228, 248)
                        SetColVisible(DataGridView1, "Discount", True)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                        SetColVisible(DataGridView1, "lineRounding", DataGridView1.Columns.Contains("lineRounding"))
                End Select

                ' For the Abattoir business type, Price is hidden for every document type. Only
                ' IN, SR, CN and DN then re-show it together with the weight and piece columns.
                ' CAR_M is in the earlier case but not in this list.
                If Business_type = BusinessType.Abattoir Then

                    SetColVisible(DataGridView1, "Price", False)

                    If {"IN", "SR", "CN", "DN"}.Contains(doc_type) Then

                        SetColVisible(DataGridView1, "QTY", True)

                        ' The QTY and factor lookups in this branch are used without a null check,
                        ' so the grid must contain both columns for these document types.
                        Dim qty_col As DataGridViewColumn = GetCol(DataGridView1, "QTY")
                        qty_col.HeaderText = "Total Weight"

                        ' factor is made editable with a white background. This overrides the
                        ' LightGray lock the document-type case placed on Factor.
                        SetColVisible(DataGridView1, "factor", True)
                        SetColReadonly(DataGridView1, "factor", False, Color.White)

                        Dim factor_col As DataGridViewColumn = GetCol(DataGridView1, "factor")
                        factor_col.HeaderText = "QTY (PCS)"

                        SetColVisible(DataGridView1, "LINE_TYPE", True)

                        Dim line_type_col As DataGridViewColumn = GetCol(DataGridView1, "LINE_TYPE")
                        If line_type_col IsNot Nothing Then
                            line_type_col.HeaderText = "billModel"
                            line_type_col.ReadOnly = True
                            ' LINE_TYPE is moved to the last display position (Count - 1) and
                            ' narrowed to 24 pixels. For example, a grid with 20 columns puts it
                            ' at DisplayIndex 19.
                            line_type_col.DisplayIndex = DataGridView1.Columns.Count - 1
                            line_type_col.Width = 24
                        End If
                        SetColVisible(DataGridView1, "Price", True)
                        SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                    End If
                End If

                ' Whenever the column exists, lineRounding is shown and locked for every document
                ' type, whatever the case above decided.
                If DataGridView1.Columns.Contains("lineRounding") Then
                    SetColVisible(DataGridView1, "lineRounding", True)
                    SetColReadonly(DataGridView1, "lineRounding", True, Nothing)
                End If

                ' These two locks run after every case, so Net_Price and Vat_Amt are always
                ' read-only and grey. This includes the IN group, where read_price may have left
                ' Net_Price editable.
                SetColReadonly(DataGridView1, "Net_Price", True, Color.LightGray)
                SetColReadonly(DataGridView1, "Vat_Amt", True, Color.LightGray)

                ' Vat_Amt is placed directly after Net_Price, and only when both columns exist.
                ' For example, Net_Price at DisplayIndex 6 moves Vat_Amt to 7.
                If GetCol(DataGridView1, "Net_Price") Is Nothing = False AndAlso GetCol(DataGridView1, "Vat_Amt") Is Nothing = False Then
                    SetColDisplayIndex(DataGridView1, "Vat_Amt", GetCol(DataGridView1, "Net_Price").DisplayIndex + 1)
                End If

                ' Discount is moved to sit right after Price. Setting a DisplayIndex shifts the
                ' other columns, so this move and the earlier ones can nudge each other's final
                ' positions.
                If GetCol(DataGridView1, "Price") Is Nothing = False AndAlso GetCol(DataGridView1, "Discount") Is Nothing = False Then
                    SetColDisplayIndex(DataGridView1, "Discount", GetCol(DataGridView1, "Price").DisplayIndex + 1)
                End If
                ' Vat_Amt is shown for every document type, including BS, whose case never
                ' mentions it.
                SetColVisible(DataGridView1, "Vat_Amt", True)

                ' Update_amt runs inside its own Try. A failure there is reported in a message box
                ' and does not reach the outer handler.
                Try
                    Update_amt()
                Catch ex As Exception
                    MsgBox("Update_Grid: " & ex.Message, MsgBoxStyle.Critical, "Update_Grid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try

            Catch ex As Exception
                ' A layout error is shown to the user and not rethrown. The Finally still resumes
                ' layout and the method returns normally, so callers cannot tell the layout
                ' failed.
                MsgBox("Update_Grid: " & ex.Message, MsgBoxStyle.Critical, "Update_Grid", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Finally
                .ResumeLayout()
            End Try

        End With

    End Sub

#End Region

End Class
