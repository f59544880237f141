' Configures the line-entry control for its document type and paints its item grid.
' Init_Information reads system parameters selected by doc_type to set the expiry-information and
' serial-blocking flags. It then rebuilds the btn_copy drop-down so that each entry's Tag names
' the source document that btn_copy_from_Click receives, and finally sets CurrentDocumentMode.
' usr_sales_Load runs when the control loads: it checks for an open connection, loads tax headers
' and units, clears the form, applies the default store, price list and user rights, and maps the
' cost and commission parameters to enums. DataGridView1_CellPainting colours rows by stock,
' rounding and tag price, and draws the LINE_TYPE and id cells itself.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports GreenTech.Globals
Imports MaxBootstrapWinFormsControls

Partial Public Class usr_sales
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Every branch below selects on doc_type, so it must be set before this is called. An unknown
    ''' doc_type leaves both flags untouched and the copy menu empty. Any exception is shown in a
    ''' message box and swallowed, and the steps after the failing one, including
    ''' CurrentDocumentMode, are then skipped.
    ''' </summary>
    Public Sub Init_Information()
        Try
            ' At design time no parameters or database are reachable, so nothing is configured.
            If Me.DesignMode Then Exit Sub

            ' The price list is filled only when empty, so a code assigned before this call is
            ' kept.
            If Default_Price_List_code = "" Then Default_Price_List_code = Code.Default_Price_List_code
            Select Case Me.doc_type
                ' Sales-side types read the sales expiry parameter. The flag is only ever set to
                ' True here and never reset, so a True from an earlier call survives a later one.
                Case "IN", "SR", "QU", "SO", "DT", "CAR_M", "CN", "DN"
                    If IsNull(Code.get_system_parameter_value("salesexpireiteminfo"), "No") = "Yes" Then Me.Display_Expire_Item_Information = True
                ' Purchase-side types hide the price-list combo and its label, and read the
                ' purchase expiry parameter instead.
                Case "GRN", "PO", "PINV", "PR", "PSR"

                    Me.cmb_price_list.Visible = False
                    Me.ToolStripLabel2.Visible = False
                    If IsNull(Code.get_system_parameter_value("purchaseexpireiteminfo"), "No") = "Yes" Then Me.Display_Expire_Item_Information = True


            End Select


            ' Serial blocking covers fewer types than the expiry check: QU, SO, PO and PSR are
            ' absent here, so those documents never set Block_Serial_Item_Qty in this method.
            Select Case Me.doc_type
                Case "IN", "SR", "DT", "CAR_M", "CN", "DN"
                    If IsNull(Code.get_system_parameter_value("BlockSaleSerialItemWithoutSerialNo"), "No") = "Yes" Then Me.Block_Serial_Item_Qty = True
                Case "GRN", "PINV", "PR"
                    If IsNull(Code.get_system_parameter_value("BlockPurchaseSerialItemWithoutSerialNo"), "No") = "Yes" Then Me.Block_Serial_Item_Qty = True
            End Select

            ' Clearing first means a repeated call does not duplicate the menu entries or their
            ' click handlers.
            Me.btn_copy.DropDownItems.Clear()

            Select Case Me.doc_type
                ' Every entry shares btn_copy_from_Click, which can tell entries apart only by
                ' Tag. The Any-prefixed tags (AnyIN, AnySO, AnyGRN, AnyPINV, AnyPR, AnySR) are
                ' separate values from the plain codes, so an invoice offers both QU and AnyIN.
                Case "IN", "CN", "DN"
                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Quotation عرض اسعار")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "QU"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Order طلب مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "SO"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Request طلبية مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "SQ"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Delivry Note سند توصيل بضاعه")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "DT"

                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Invoice فاتورة مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "AnyIN"
                ' A quotation can copy from another quotation, from an invoice, or from the
                ' purchase side through tag PO.
                Case "QU"

                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Quotation عرض اسعار")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "QU"

                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Invoice فاتورة مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "IN"


                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PO"


                ' Delivery notes draw on both sides: IN and QU from sales, PO and GRN from
                ' purchases, and DT itself.
                Case "DT"
                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Invoice فاتورة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "IN"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Quotation عرض اسعار")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "QU"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PO"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "GRN"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Delivery Note سند توصيل بضاعة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "DT"

                Case "SO"


                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Quotation عرض اسعار")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "QU"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Request طلبية مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "SQ"
                    'Add to any item by sales order 
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Order طلب مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "AnySO"


                Case "GRN"

                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PO"

                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PINV"

                    'Add to any item by goods receipt note 
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "AnyGRN"

                ' PINV and PI share this menu, so a proforma invoice gets the same five sources,
                ' PI included.
                Case "PINV", "PI"


                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PO"

                    select_orderitem = Me.btn_copy.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "GRN"


                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Request(PSR) طلبية مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PSR"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Proforma Invoice(PI) فاتورة تقييم مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PI"
                    'Add to any item by purchase invoice 
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "AnyPINV"


                Case "PR"

                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "GRN"

                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PINV"
                    'Add to any item by return grn 
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Return GRN مرتجع بضاعة مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "AnyPR"


                Case "SR"

                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Invoice فاتورة مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "IN"

                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Return مرتجع مبيعات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "AnySR"

                Case "PO"

                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Order طلب مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PO"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Goods Receipt Note سند استلام بضاعة")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "GRN"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Purchase Invoice فاتورة مشتريات")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "PINV"
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Quotation عرض اسعار")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "QU"
                ' SQ offers only itself, and its label carries no second-language text.
                Case "SQ"
                    Dim select_orderitem As ToolStripItem
                    select_orderitem = Me.btn_copy.DropDownItems.Add("Sales Request")
                    AddHandler select_orderitem.Click, AddressOf btn_copy_from_Click
                    select_orderitem.Tag = "SQ"
            End Select

            ' Set last so it follows the configuration above. It is not reached if any earlier
            ' step throws.
            CurrentDocumentMode = GetDocumentType()

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The connection opened here is checked but not passed on. Unlike Init_Information, this
    ''' method overwrites Default_Price_List_code unconditionally.
    ''' </summary>
    Private Sub usr_sales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try


            If Me.DesignMode Then Exit Sub

            Using conn As SqlConnection = Code.GetConnection(60)

                ' If no open connection is available, loading stops without a message, and the
                ' combos, cost method and commission method keep whatever values they already had.
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Exit Sub
                Code.LoadTaxHeaders(Me.cmb_vat_mode.ComboBox)

                ' Units are filled before Clear, which receives the current doc_type and so
                ' depends on it being set before the control loads.
                fill_unit_master(String.Empty)
                Clear(String.Empty, doc_type, True)

                Default_Price_List_code = Code.Default_Price_List_code

                cmb_store.ComboBox.SelectedValue = Code.Default_Location_Code

                ' Each selector is enabled only when its rights check returns True. The store has
                ' already been set to the default location, so a user without the right stays on
                ' it.
                cmb_price_list.Enabled = Code.GetRights(Code.Rights.allowchoosepricelist, False)

                cmb_store.Enabled = Code.GetRights(Code.Rights.allowchooseinventory, False)


                ' Cost method from system parameters
                Dim costMethodValue As String = IsNull(Code.get_system_parameter_value("COST_METHOD"), "Average Cost")
                Dim commissionMethodStr As String
                ' The match is on the trimmed upper-case text, so " fifo " selects FIFO. STANDERD
                ' COST, STANDARD COST and BUY PRICE all give Buy_Price. Any unrecognised text,
                ' including the "Average Cost" fallback, ends in Average_Cost.
                Select Case costMethodValue.Trim().ToUpperInvariant()
                    Case "STANDERD COST", "STANDARD COST", "BUY PRICE"
                        Me.Cost_Method = CostMethod.Buy_Price
                    Case "FIFO"
                        Me.Cost_Method = CostMethod.FIFO

                    Case "MOVING AVERAGE"
                        Me.Cost_Method = CostMethod.Moving_Average

                    Case "BATCH COST + FEFO", "BATCH COST FEFO"
                        Me.Cost_Method = CostMethod.Batch_Cost_FEFO
                    Case Else
                        Me.Cost_Method = CostMethod.Average_Cost
                End Select
                ' Commission method from system parameters
                commissionMethodStr = IsNull(Code.get_system_parameter_value("calculcommisionwithvat"), "After Vat")
                ' Only "After Vat", in any letter case, selects After_VAT. Any other text, such as
                ' "Before VAT" or "AfterVat", selects Before_Vat. A missing parameter falls back
                ' to "After Vat".
                If String.Equals(commissionMethodStr, "After Vat", StringComparison.OrdinalIgnoreCase) Then
                    Me.Commision_Method = CommisionMethod.After_VAT
                Else
                    Me.Commision_Method = CommisionMethod.Before_Vat
                End If

            End Using

        Catch ex As Exception
            ' Load errors are reported with the method name prefixed to the message, and then
            ' swallowed.
            Code.MsgBox("usr_sales_Load: " & ex.Message, MsgBoxStyle.Critical, "usr_sales_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Runs once per cell, header cells included. The colours set on e.CellStyle are used by the
    ''' grid's normal painting. Later checks override earlier ones, so TagPrice green wins over
    ''' rounding yellow, which wins over negative-stock orange. Every cell in a matching row is
    ''' coloured, not just the source column.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting
        Try
            Dim dgv As DataGridView = TryCast(sender, DataGridView)
            If dgv Is Nothing Then Exit Sub

            ' Enforce row height for POS mode
            If Me.POSMode AndAlso e.RowIndex >= 0 Then
                ' Height is assigned only when it differs, so a row already at 35 pixels is not
                ' resized on every paint.
                If dgv.Rows(e.RowIndex).Height <> 35 Then dgv.Rows(e.RowIndex).Height = 35
            End If

            ' Skip the header row
            If e.RowIndex < 0 Then Exit Sub

            ' Negative available quantity highlight
            If dgv.Columns.Contains("AvailableQty") AndAlso dgv.Columns("AvailableQty").Visible AndAlso Me.check_stock_before_sales Then
                ' This applies only when the column is visible and stock checking is on. A value
                ' that does not parse leaves 0, so it gets no colour: -2 turns orange, while 0 or
                ' blank does not.
                Dim totalavailable_qty As Decimal = 0D
                Dim qtyValue = dgv.Rows(e.RowIndex).Cells("AvailableQty").Value
                If qtyValue IsNot Nothing Then Decimal.TryParse(Convert.ToString(qtyValue), totalavailable_qty)
                If totalavailable_qty < 0D Then e.CellStyle.BackColor = Color.Orange
            End If

            ' lineRounding highlight
            If dgv.Columns.Contains("lineRounding") AndAlso dgv.Columns("lineRounding").Visible Then
                ' Any non-zero rounding, positive or negative, turns the row yellow. An unparsable
                ' value counts as 0.
                Dim lineRounding As Decimal = 0D
                Dim lrValue = dgv.Rows(e.RowIndex).Cells("lineRounding").Value
                If lrValue IsNot Nothing Then Decimal.TryParse(Convert.ToString(lrValue), lineRounding)
                If lineRounding <> 0D Then e.CellStyle.BackColor = Color.Yellow
            End If

            ' TagPrice highlight
            If dgv.Columns.Contains("TagPrice") Then
                ' Boolean.TryParse accepts "True" or "False" in any case. Anything else, such as
                ' "1", leaves tagPrice False. This check does not require the column to be
                ' visible.
                Dim tagPrice As Boolean = False
                Dim tagValue = dgv.Rows(e.RowIndex).Cells("TagPrice").Value
                If tagValue IsNot Nothing Then Boolean.TryParse(Convert.ToString(tagValue), tagPrice)
                If tagPrice Then e.CellStyle.BackColor = Color.LimeGreen
            End If


            ' LINE_TYPE circle indicator (render in place, fast, single pass)
            If dgv.Columns.Contains("LINE_TYPE") AndAlso e.ColumnIndex = dgv.Columns("LINE_TYPE").Index Then
                ' Only rows with a non-blank barcode get the circle. Other rows fall through to
                ' the id check and then to normal painting of the LINE_TYPE text.
                Dim has_barcode As Boolean = False

                If dgv.Columns.Contains("barcode") Then
                    Dim bc As String = Convert.ToString(dgv.Rows(e.RowIndex).Cells("barcode").Value)
                    has_barcode = Not String.IsNullOrWhiteSpace(bc)
                End If

                If has_barcode Then
                    e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                    e.Graphics.CompositingQuality = CompositingQuality.HighQuality
                    Dim lt As String = Convert.ToString(dgv.Rows(e.RowIndex).Cells("LINE_TYPE").Value)

                    ' The circle has a fixed size of 20 by 20, set 4 pixels in from the cell's
                    ' top-left corner, whatever the cell size. In a 35-pixel POS row this leaves
                    ' 11 pixels below it.
                    Dim circleBounds As New Rectangle(e.CellBounds.X + 4, e.CellBounds.Y + 4, 20, 20)
                    Using backBrush As New SolidBrush(e.CellStyle.BackColor)
                        Using goodBrush As New SolidBrush(Color.Green)
                            Using regularBrush As New SolidBrush(Color.Blue)
                                Using offerBrush As New SolidBrush(Color.Red)
                                    ' The whole cell is filled with the back colour, which already
                                    ' carries any highlight chosen above. This hides the LINE_TYPE
                                    ' text beneath the circle.
                                    e.Graphics.FillRectangle(backBrush, e.CellBounds)
                                    ' "R" draws red and "P" draws blue. Every other value,
                                    ' including an empty one, draws green.
                                    If lt = "R" Then
                                        e.Graphics.FillEllipse(offerBrush, circleBounds)
                                    ElseIf lt = "P" Then
                                        e.Graphics.FillEllipse(regularBrush, circleBounds)
                                    Else
                                        e.Graphics.FillEllipse(goodBrush, circleBounds)
                                    End If
                                End Using
                            End Using
                        End Using
                    End Using

                    ' Setting Handled stops the grid's own painting of this cell, so no text or
                    ' grid border is drawn over the circle.
                    e.Handled = True
                    Exit Sub
                End If
            End If

            ' The id column shows a 1-based row number instead of its stored value, so row index 0
            ' draws "1".
            If dgv.Columns.Contains("id") AndAlso e.ColumnIndex = dgv.Columns("id").Index AndAlso e.RowIndex >= 0 Then
                e.Graphics.SmoothingMode = SmoothingMode.HighQuality
                e.Graphics.CompositingQuality = CompositingQuality.HighQuality
                ' The frame is inset 1 pixel on each side so that the gray rectangle stays inside
                ' the cell's bounds.
                Dim rowBounds As New Rectangle(e.CellBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 2, e.CellBounds.Height - 2)
                Using cellbackground As New SolidBrush(e.CellStyle.BackColor)
                    Using borderBrush As New SolidBrush(dgv.GridColor)
                        Using borderPen As New Pen(borderBrush)
                            Using centerFormat As New StringFormat()
                                centerFormat.Alignment = StringAlignment.Center
                                centerFormat.LineAlignment = StringAlignment.Center
                                e.Graphics.FillRectangle(cellbackground, e.CellBounds)
                                e.Graphics.DrawRectangle(Pens.Gray, rowBounds)
                                ' The number is centred both ways within the full cell bounds, in
                                ' crimson and in the cell's own font.
                                e.Graphics.DrawString(CStr(e.RowIndex + 1), e.CellStyle.Font, Brushes.Crimson, e.CellBounds, centerFormat)
                            End Using
                        End Using
                    End Using
                End Using
                ' Without Handled, the grid would paint the stored id over the row number.
                e.Handled = True
                Exit Sub
            End If

        Catch ex As Exception
            ' A painting error is reported in a message box and swallowed, so the grid carries on
            ' painting the other cells.
            Code.MsgBox("DataGridView1_CellPainting: " & ex.Message, MsgBoxStyle.Critical, "DataGridView1_CellPainting", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
