' Lets the user build one package line of a sales document. The form looks up the main item by
' barcode and price list and reads that item's package definition rows. Group rows are shown in an
' owner-drawn list box, and selecting a group creates one button per child item. Picking items
' adds rows to the "package" table of the caller's dst_doc, each tagged with package_trn = Tranid.
' The grid shows only the rows for this Tranid, and the unit price label is either the looked-up
' price or, when chk_auto_price is checked, the sum of price × qty of those rows. Load runs
' Load_Item_details before load_item_info, so the auto-price flag and level limit are set before
' the grid is bound and the total is computed.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Public Class frm_backoffice_package_item_tran
    ''' <summary>
    ''' Dataset shared with the caller; this form only adds, edits and removes rows in its "package"
    ''' table and never reloads it.
    ''' </summary>
    Property dst_doc As DataSet
    ''' <summary>
    ''' Key that ties rows in dst_doc's "package" table to this package; it is used as the grid
    ''' filter and written into package_trn of every added row.
    ''' </summary>
    Property Tranid As Integer
    Public barcode As String
    ''' <summary>
    ''' Package definition rows for the current main item; it holds both group rows
    ''' (parent_package_id null or 0) and item rows whose parent_package_id equals a group's
    ''' package_id.
    ''' </summary>
    Dim dst_item As DataSet
    Public Price_List As String
    Public unit As String
    Property dt_promotions As DataTable
    ''' <summary>
    ''' Text layout for the owner-drawn list box; it is created in Load_Item_details, which runs
    ''' before the list gets any items.
    ''' </summary>
    Private frmt As Drawing.StringFormat
    ''' <summary>
    ''' Reads code, name, sell price and unit of the item behind barcode for Price_List from the
    ''' first matching row, then binds the grid; with no match it warns and sets the Cancel dialog
    ''' result.
    ''' </summary>
    Public Sub load_item_info()
        Try
            Dim str As String
            Dim Con As SqlClient.SqlConnection = GetConnection(60)
            str = "select  convert(varchar(50),'') as promotion_doc_ref, SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_MAST.ON_HAND,
       SC_BAR_CODE.Bar_code, PO_SUPP_ITEM.SUPP_ITEM_CODE, 
       PO_SUPP_ITEM.SUPP_ITEM_SDESC,cur_price as [Sell Price],uom as [Unit],isnull(SC_MAST.avg_cost,0) as cost FROM SC_BAR_CODE INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code INNER JOIN 
        SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit 
               LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.SUPP_CODE = PO_SUPP_ITEM.SUPP_CODE AND SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE where SC_BAR_CODE.Bar_code=@barcode and price_code=@Price_List;"
            Dim objComm As New SqlClient.SqlCommand(str, Con)
            objComm.CommandType = CommandType.Text
            ' An Integer compared with Nothing is compared with 0, so an unset Tranid becomes -1
            ' and the grid filter reads "package_trn=-1".
            If Tranid = Nothing Then
                Tranid = -1
            End If
            objComm.Parameters.AddWithValue("@TRANID", Tranid)
            objComm.Parameters.AddWithValue("@Price_List", Price_List)
            objComm.Parameters.AddWithValue("@barcode", If(barcode, ""))
            Dim dataset2 As New DataSet
            Dim adp As New SqlClient.SqlDataAdapter(objComm)
            adp.Fill(dataset2, "item")

            objComm.Dispose()
            ' ClearAllPools empties every connection pool in the process, so later GetConnection
            ' calls open fresh physical connections.
            SqlClient.SqlConnection.ClearAllPools()
            Con.Close()
            Con.Dispose()
            ' No row means the barcode has no price on this price list; the labels stay empty and
            ' the caller sees Cancel.
            If dataset2.Tables(0).Rows.Count <= 0 Then
                MsgBox("Item price not find!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Exit Sub
            End If
            ' Only the first row is used when the joins return several rows for the barcode.
            txt_item_code.Text = dataset2.Tables(0).Rows(0).Item("code")
            txt_item_name.Text = dataset2.Tables(0).Rows(0).Item("NAME")
            ' When chk_auto_price is checked, this label is overwritten right after Load by
            ' Update_unit_Price.
            lbl_unit_price.Text = mycon.IsNull(dataset2.Tables(0).Rows(0).Item("sell price"), 0)
            unit = dataset2.Tables(0).Rows(0).Item("unit")
            RefreshGrid()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the grid through a BindingSource filtered to this Tranid, so rows of other packages in
    ''' the same table stay hidden; for example Tranid 5 gives the filter "package_trn=5".
    ''' </summary>
    Public Sub RefreshGrid()
        Try
            Dim _binding As BindingSource = New BindingSource(dst_doc, "package")
            _binding.Filter = "package_trn=" & Tranid
            DataGridView1.DataSource = _binding
            ' Every column is hidden first so that only name, qty and price show; a missing column
            ' name throws and is reported by the Catch.
            For Each COL As DataGridViewColumn In DataGridView1.Columns
                COL.Visible = False
            Next
            DataGridView1.Columns("name").Visible = True
            DataGridView1.Columns("name").ReadOnly = True
            DataGridView1.Columns("qty").Visible = True
            DataGridView1.Columns("qty").ReadOnly = False


            ' price and qty are left editable, and edits to them are checked in CellParsing and
            ' totalled in CellValueChanged.
            DataGridView1.Columns("name").HeaderText = "Service"

            DataGridView1.Columns("price").Visible = True
            DataGridView1.Columns("price").ReadOnly = False

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only when chk_auto_price is checked and sums price × qty over this Tranid's rows, with
    ''' nulls counted as 0. Example: rows 2 × 3.50 and 1 × 4 give 11, formatted by Code.Currency.
    ''' When unchecked, the label keeps the price from load_item_info.
    ''' </summary>
    Public Sub Update_unit_Price()
        Try
            If Me.chk_auto_price.Checked = True Then
                If Not IsNothing(dst_doc) Then
                    If dst_doc.Tables.Count > 0 Then
                        Dim Sum As Decimal
                        If Me.chk_auto_price.Checked = True Then
                            ' Uses the same filter as the grid, so the total always matches the
                            ' rows the user sees.
                            For Each row As DataRow In dst_doc.Tables("package").Select("package_trn=" & Tranid)
                                Sum += mycon.IsNull(row("price"), 0) * mycon.IsNull(row("qty"), 0)
                            Next
                        End If
                        Me.lbl_unit_price.Text = Code.Currency(Sum, False)
                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub Update_Sales_Person()
        Dim Waiters As New Selectwaiter
        Waiters.Waiters1.SelectionMode = SelectionMode.One

    End Sub
    ''' <summary>
    ''' Loads every sc_packages_items row whose main_item_code is the item behind the barcode and
    ''' whose price list matches. The first row sets the level limit and auto-price flag, then the
    ''' group list is rebuilt.
    ''' </summary>
    Public Sub Load_Item_details(ByVal barcode As String)
        Try

            ' Text is centered horizontally and aligned to the bottom, with long text shortened by
            ' an ellipsis; DrawItem later switches the vertical alignment to Center.
            Me.frmt = New System.Drawing.StringFormat()
            Me.frmt.Alignment = System.Drawing.StringAlignment.Center
            Me.frmt.LineAlignment = System.Drawing.StringAlignment.Far
            frmt.Trimming = StringTrimming.EllipsisPath
            Dim con As SqlClient.SqlConnection = GetConnection(60)
            ' The subquery is compared with =, so it must yield at most one item code; when the
            ' barcode is unknown it yields none and no rows match.
            Dim str As String = "SELECT     sc_packages_items.main_item_code, sc_packages_items.package_id, sc_packages_items.parent_package_id, sc_packages_items.package_name,
                       sc_packages_items.max_package_level, sc_packages_items.item_code, sc_packages_items.barcode, sc_packages_items.unit, sc_packages_items.qty,
                       sc_packages_items.max_item_level, sc_packages_items.btn_color, sc_packages_items.fnt_color, sc_packages_items.item_price, sc_packages_items.change_package_price, 
                       sc_packages_items.price_list, sc_packages_items.asksalesman, SC_MAST.NAME AS item_name,SC_MAST.ar_descr AS ar_name, SC_MAST.AVG_COST,allow_change_qty
FROM         sc_packages_items LEFT OUTER JOIN
                      SC_MAST ON sc_packages_items.item_code = SC_MAST.code  
 where main_item_code=( select item_code from sc_bar_code where bar_code=@barcode) and price_list=@Price_List"
            Dim cmd As New SqlClient.SqlCommand(str, con)
            cmd.Parameters.AddWithValue("@barcode", If(barcode, ""))
            cmd.Parameters.AddWithValue("@Price_List", If(Price_List, ""))
            dst_item = New DataSet
            Dim adab As New SqlClient.SqlDataAdapter(cmd)
            adab.Fill(dst_item, "item")
            cmd.Dispose()
            SqlClient.SqlConnection.ClearAllPools()
            con.Close()
            con.Dispose()
            ' These defaults apply when the item has no package rows: a level of 0 (no item limit)
            ' and auto price off.
            Me.lbl_package_level.Text = 0
            chk_auto_price.Checked = False
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(0).Rows.Count > 0 Then
                        ' Only the first row's max_package_level is used; btn_Click and add-all
                        ' treat 0 as unlimited and any other value as the maximum number of rows.
                        Me.lbl_package_level.Text = dst_item.Tables(0).Rows(0).Item("max_package_level")
                        ' A null change_package_price counts as 0, which leaves the box unchecked;
                        ' a nonzero value checks it.
                        chk_auto_price.Checked = mycon.IsNull(dst_item.Tables(0).Rows(0).Item("change_package_price"), 0)
                    End If
                End If
            End If
            Call load_All()
            Call load_groups()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_package_item_tran_Leave(sender As Object, e As EventArgs) Handles Me.Leave

    End Sub

    ''' <summary>
    ''' This order matters: chk_auto_price must be set by Load_Item_details before Update_unit_Price
    ''' reads it, and load_item_info binds the grid that the total relies on.
    ''' </summary>
    Private Sub frm_package_item_tran_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_Item_details(barcode)
        load_item_info()
        Call Update_unit_Price()
        Call Refresh_Qty()
    End Sub

    ''' <summary>
    ''' Only forces a redraw and turns on the list box scroll bars; the items themselves come from
    ''' load_groups.
    ''' </summary>
    Public Sub Load_All()
        Try
            Me.ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            Me.ListBox1.ShowScrollbar = True


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    Dim WithEvents RD As RadioButton
    ''' <summary>
    ''' Fills the list box with the top-level group rows themselves (DataRow objects, not strings),
    ''' which DrawItem and Load_items rely on.
    ''' </summary>
    Public Sub load_groups()
        Try
            Me.ListBox1.Items.Clear()
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(0).Rows.Count > 0 Then
                        ' The isnull(...) filter matches groups whose parent_package_id is either
                        ' null or 0.
                        Dim rws() As DataRow = dst_item.Tables(0).Select("isnull(parent_package_id,0)=0")
                        If rws.Length > 0 Then
                            For Each r As DataRow In rws
                                Me.ListBox1.Items.Add(r)
                            Next
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Expects "A,R,G,B" text, for example "255,0,128,0" for opaque green; each part converts
    ''' implicitly to Integer, and fewer than four parts throws.
    ''' </summary>
    Public Function Get_color(ByVal vl As String) As Color
        Dim clr() As String = vl.Split(",")
        Return Color.FromArgb(clr(0), clr(1), clr(2), clr(3))
    End Function
    ''' <summary>
    ''' Writes the same A,R,G,B order that Get_color reads, so the two round-trip.
    ''' </summary>
    Public Function Set_Color(ByVal vl As Color) As String
        Dim return_Value As String = vl.A & "," & vl.R & "," & vl.G & "," & vl.B
        Return return_Value
    End Function
    ''' <summary>
    ''' Changing the selected group, by click or by the arrow buttons, rebuilds the item buttons.
    ''' </summary>
    Private Sub MyListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Call Load_items()
    End Sub
    ''' <summary>
    ''' Paints each group with its btn_color background and its package_name in fnt_color, and adds
    ''' a blue frame when the item is selected. An index of -1 comes with an empty list and is
    ''' skipped.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem
        If e.Index < 0 Then
            Return
        End If
        ' From here, a failing statement (for example a malformed color string) is skipped and
        ' drawing carries on with the next one.
        On Error Resume Next
        e.DrawBackground()
        e.DrawFocusRectangle()
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality
        If Me.ListBox1.Items.Count > 0 Then
            If TypeOf (Me.ListBox1.Items(e.Index)) Is DataRow Then
                ' This changes the shared frmt, so every later draw uses centered vertical
                ' alignment.
                frmt.LineAlignment = StringAlignment.Center
                e.Graphics.FillRectangle(New SolidBrush(Get_color(CType(ListBox1.Items(e.Index), DataRow).Item("btn_color"))), New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
                e.Graphics.DrawString(mycon.IsNull(Me.ListBox1.Items(e.Index).Item("package_name"), ""), Me.ListBox1.Font, New SolidBrush(Get_color(Me.ListBox1.Items(e.Index).Item("fnt_color"))), New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), Me.frmt)
            End If

            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                ' The frame is inset 4 px with a 2 px pen; a 200 × 40 item gets a 192 × 32
                ' rectangle starting at (4, 4) inside its bounds.
                e.Graphics.DrawRectangle(New Pen(Brushes.Blue, 2), New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + 4, e.Bounds.Width - 8, e.Bounds.Height - 8))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the item buttons for the selected group: one 90 × 90 button per child row, colored
    ''' with the group's colors and tagged with its definition row, whose click runs btn_Click.
    ''' </summary>
    Public Sub Load_items()
        Try
            If TypeOf (Me.ListBox1.SelectedItem) Is DataRow Then
                Dim pakage_row As DataRow = ListBox1.SelectedItem
                ' Each item button has its own font, made below.
                For i As Integer = Me.flo_items.Controls.Count - 1 To 0 Step -1
                    Me.flo_items.Controls(i).Font.Dispose()
                    Me.flo_items.Controls(i).Dispose()
                Next
                Me.flo_items.Controls.Clear()
                If Not IsNothing(dst_item) Then
                    If dst_item.Tables.Count > 0 Then
                        If dst_item.Tables(0).Rows.Count > 0 Then
                            ' Child rows are found by matching parent_package_id against the
                            ' group's package_id, which is quoted as text in the filter
                            ' expression.
                            Dim rws() As DataRow = dst_item.Tables(0).Select("parent_package_id='" & pakage_row.Item("package_id") & "'")
                            If rws.Length > 0 Then
                                For Each r As DataRow In rws
                                    Dim btn As New Button
                                    btn.Font = New Font("Arial", 8)
                                    btn.ForeColor = Get_color(pakage_row.Item("fnt_color"))
                                    btn.BackColor = Get_color(pakage_row.Item("btn_color"))
                                    btn.Size = New Size(90, 90)
                                    btn.TextAlign = ContentAlignment.MiddleCenter
                                    btn.Text = mycon.IsNull(r.Item("item_name"), "")
                                    btn.Tag = r
                                    ' The buttons are created at run time, so their clicks are
                                    ' wired here rather than through the Handles clause on the btn
                                    ' field.
                                    AddHandler btn.Click, AddressOf btn_Click
                                    Me.flo_items.Controls.Add(btn)
                                Next
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private WithEvents btn As Button
    Public Selected_Item As DataRow
    ''' <summary>
    ''' Moves the group selection up one, which raises SelectedIndexChanged and reloads the buttons.
    ''' With no selection, the index would become -2; that raises an error, which On Error Resume
    ''' Next skips.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        On Error Resume Next
        If Me.ListBox1.SelectedIndex = 0 Then 'NOT FOR FIRST ITEM
            Exit Sub
        End If
        If Me.ListBox1.Items.Count > 0 Then
            Me.ListBox1.SelectedIndex -= 1
        End If
    End Sub
    ''' <summary>
    ''' Moves the group selection down one and stops at the last group; with no selection, -1 + 1
    ''' selects the first group.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        On Error Resume Next
        If Me.ListBox1.SelectedIndex = Me.ListBox1.Items.Count - 1 Then 'NOT FOR LAST ITEM
            Exit Sub
        End If
        If Me.ListBox1.Items.Count > 0 Then
            Me.ListBox1.SelectedIndex += 1
        End If
    End Sub
    ''' <summary>
    ''' Adds the clicked item only if one more row stays within the level, or if the level is 0.
    ''' Example: with a level of 3, two rows allow a third (3 ≤ 3), while three rows are refused (4
    ''' &gt; 3).
    ''' </summary>
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click

        Try
            If Me.DataGridView1.Rows.Count + 1 <= CInt(Me.lbl_package_level.Text) Or CInt(Me.lbl_package_level.Text) = 0 Then

                Dim r As DataRow = CType(sender.tag, DataRow)
                ' Rows.Add with no arguments appends an empty row at once, so the row stays even
                ' if the salesman dialog is cancelled; its sales fields are then left empty.
                Dim ndr As DataRow = dst_doc.Tables("package").Rows.Add
                ' asksalesman is read from the selected group row, not from the clicked item's
                ' row.
                If mycon.IsNull(Me.ListBox1.SelectedItem.Item("asksalesman"), 0) Then
                    Dim Waiters As New Selectwaiter
                    Waiters.Waiters1.SelectionMode = SelectionMode.One
                    Waiters.bill_id = 0
                    Waiters.tranid = 0
                    If Waiters.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ndr("sales_rep") = CType(Waiters.Waiters1.SelectedItem, Waiters.MyItem).Id
                        ndr("rep_perc") = CType(Waiters.Waiters1.SelectedItem, Waiters.MyItem).commision
                        ndr("sales_man") = CType(Waiters.Waiters1.SelectedItem, Waiters.MyItem).name
                    End If
                End If
                ' Price, quantity and cost come from the package definition, not from the price
                ' list; unit is always "PCS" with factor 1, whatever the definition's unit is.
                ndr.Item("Price") = r.Item("item_Price")
                ndr.Item("name") = r.Item("item_name")
                ndr.Item("qty") = r.Item("qty")
                ndr.Item("item_code") = r.Item("item_code")
                ndr.Item("barcode") = r.Item("barcode")
                ndr.Item("item_cost") = r.Item("avg_cost")
                ndr.Item("package_trn") = Tranid
                ndr.Item("unit") = "PCS"
                ndr.Item("factor") = 1

                ' AcceptChanges commits the whole dst_doc, so every row, including this new one,
                ' ends with RowState Unchanged.
                dst_doc.AcceptChanges()
                Call Update_unit_Price()
                Call Refresh_Qty()

            Else
                MsgBox("Sorry,you reach to package item level,can not choose more than package item level!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' OK is returned only when the grid holds at least one row; otherwise the click does nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Me.DataGridView1.Rows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Removes the row of the first selected cell through the bound grid, then commits the dataset
    ''' and recomputes the total.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Me.DataGridView1.SelectedCells.Count > 0 Then
            Me.DataGridView1.Rows.RemoveAt(Me.DataGridView1.SelectedCells(0).RowIndex)
            Me.DataGridView1.EndEdit()
            Me.DataGridView1.Refresh()
            Me.dst_doc.AcceptChanges()
            Call Update_unit_Price()
        End If
    End Sub

    ''' <summary>
    ''' Adds every item button of the current group, asking for a salesman at most once (when the
    ''' selected group has asksalesman set) and giving that same salesman to every added row.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btn_add_all.Click
        Dim asp_man As String = Nothing
        Dim asp_man_comm As Double
        Dim asp_man_name As String = Nothing
        If Me.ListBox1.Items.Count > 0 Then
            If TypeOf (Me.ListBox1.SelectedItem) Is DataRow AndAlso mycon.IsNull(Me.ListBox1.SelectedItem.Item("asksalesman"), 0) Then
                Dim Waiters As New Selectwaiter
                Waiters.Waiters1.SelectionMode = SelectionMode.One
                Waiters.bill_id = 0
                Waiters.tranid = 0
                If Waiters.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    asp_man = CType(Waiters.Waiters1.SelectedItem, Waiters.MyItem).Id
                    asp_man_comm = CType(Waiters.Waiters1.SelectedItem, Waiters.MyItem).commision
                    asp_man_name = CType(Waiters.Waiters1.SelectedItem, Waiters.MyItem).name
                End If
            End If

        End If
        For Each Btn As Button In Me.flo_items.Controls
            ' The limit is checked before each row, against a grid that grows as rows are added.
            ' Example: with a level of 4, two existing rows and five buttons, two rows are added
            ' and the loop stops.
            If CInt(Me.lbl_package_level.Text) <> 0 AndAlso Me.DataGridView1.Rows.Count + 1 > CInt(Me.lbl_package_level.Text) Then
                Exit For
            End If
            Dim r As DataRow = CType(Btn.Tag, DataRow)
            Dim ndr As DataRow = dst_doc.Tables("package").Rows.Add
            ' With no salesman chosen (not asked, or the dialog cancelled), the sales fields are
            ' left empty.
            If asp_man IsNot Nothing Then
                ndr("sales_rep") = asp_man
                ndr("rep_perc") = asp_man_comm
                ndr("sales_man") = asp_man_name
            End If
            ndr.Item("Price") = r.Item("item_Price")
            ndr.Item("name") = r.Item("item_name")
            ndr.Item("qty") = r.Item("qty")
            ndr.Item("item_code") = r.Item("item_code")
            ndr.Item("barcode") = r.Item("barcode")
            ndr.Item("item_cost") = r.Item("avg_cost")
            ndr.Item("package_trn") = Tranid
            ndr.Item("unit") = "PCS"
            ndr.Item("factor") = 1
            dst_doc.AcceptChanges()

        Next
        Call Update_unit_Price()
        Call Refresh_Qty()
    End Sub

    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick

    End Sub

    Private Sub flo_items_Paint(sender As Object, e As PaintEventArgs) Handles flo_items.Paint

    End Sub

    Private Sub DataGridView1_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

    End Sub


    ''' <summary>
    ''' For qty and price, non-numeric input and negative numbers both become 0, so "abc" and "-3"
    ''' store 0. Setting ParsingApplied keeps the grid from parsing the value again.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then
            Return
        End If
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("price").Index
                If Not IsNumeric(e.Value) Then
                    e.Value = 0D
                End If
                If IsNumeric(e.Value) Then 'NO NEGATIVE NUMBER ALLOWED
                    If e.Value < 0 Then
                        e.Value = 0D
                    End If
                End If
                e.ParsingApplied = True
        End Select
    End Sub

    ''' <summary>
    ''' Edits to qty or price recompute the total; header row events (index -1) are ignored.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("price").Index
                Call Update_unit_Price()
        End Select
    End Sub

    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

    End Sub
    Public Sub Refresh_Qty()
    End Sub
    ''' <summary>
    ''' Cached connection behind Connect, used by Get_Barcode_Details.
    ''' </summary>
    Private cn_ As SqlClient.SqlConnection
    ''' <summary>
    ''' Replaces the cached connection whenever it is missing or not Open, and clears all connection
    ''' pools on every read.
    ''' </summary>
    Public Property Connect As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_

        End Get
        Set(value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Looks up a barcode, optionally written as "barcode&amp;batch", on
    ''' Code.Default_Price_List_code for items that are not flagged active = 1 and are saleable. It
    ''' returns the first row with batch_ref filled in, or Nothing when there is no match or an
    ''' error occurs. Example: "12345&amp;B7" searches "12345" and sets batch_ref to "B7".
    ''' </summary>
    Public Function Get_Barcode_Details(ByVal vl As String) As DataRow
        Try
            Dim bar_code As String
            Dim Batch_code As String
            ' Only the first two parts are used, so anything after a second "&" is ignored.
            If vl.Contains("&") Then
                bar_code = vl.Split("&")(0)
                Batch_code = vl.Split("&")(1)
            Else
                bar_code = vl
            End If
            Dim str As String = "SELECT      '' as batch_ref,  SO_sALES_DETAIL.unit, SO_sALES_DETAIL.barcode, CONVERT(varchar(50), '') AS promotion_doc_ref, SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND, 
                          SO_sALES_DETAIL.CUR_PRICE AS unit_price, SO_sALES_DETAIL.Factor, SC_MAST.Stock_type, SC_MAST.taxHeaderID, SO_sALES_DETAIL.buy_price, 
                          SO_sALES_DETAIL.last_buy_price,   
                            (NULL) AS img, ISNULL(SC_MAST.AVG_COST, 0) AS avg_cost, ISNULL(SC_MAST.open_price, 0) AS is_open_price,isnull(SC_MAST.ar_descr,'') as ar_name,isnull(SC_MAST.sales_vat_inclued,0) as sales_vat_inclued ,isnull(leasing,0) as leasing 
FROM            SC_MAST INNER JOIN
                         SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code "
            str += " where SO_sALES_DETAIL.barcode= @barcode  and  SO_sALES_DETAIL.Price_Code=@Price_Code and  (isnull(sc_mast.active,0) <> 1) and (isnull(sc_mast.saleable,0) = 1) ;"

            Dim cmd As New SqlClient.SqlCommand(str, Connect)
            cmd.Parameters.AddWithValue("@barcode", bar_code)
            cmd.Parameters.AddWithValue("@Price_Code", Code.Default_Price_List_code & "")
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            ' Columns filled from a reader with computed values come back read-only; unlocking
            ' them lets batch_ref be written below.
            dt.Columns("promotion_doc_ref").ReadOnly = False
            dt.Columns("batch_ref").ReadOnly = False
            If dt.Rows.Count > 0 Then
                Dim rw As DataRow = dt.Rows(0)
                dt.Dispose()
                cmd.Dispose()
                rw.Item("batch_ref") = mycon.IsNull(Batch_code, "")
                Return rw
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Opens the item search and adds the chosen barcode as one row with qty 1. The price comes
    ''' from the default price list rather than Price_List, and this path does not check the package
    ''' level.
    ''' </summary>
    Private Sub btn_find_item_Click(sender As Object, e As EventArgs) Handles btn_find_item.Click
        supp_code = ""
        Dim FRM_item As New Items_HelpBarcode(False, Nothing, False)
        FRM_item.Exactly_Value = False
        FRM_item.POSMode = True
        FRM_item.Salesable = True
        FRM_item.Find_Item_Master = False
        FRM_item.SelectedFilter.Change_Price_List = False
        FRM_item.Default_Price_List_code = Default_Price_List_code
        If FRM_item.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim rw As DataRow = Get_Barcode_Details(FRM_item.DataGridView1.SelectedRows(0).Cells("bar_code").Value)
            If rw Is Nothing Then
                MsgBox("Item price not find!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim nrw As DataRow = dst_doc.Tables("package").Rows.Add
            nrw.Item("Price") = rw.Item("unit_price")
            nrw.Item("name") = rw.Item("NAME")
            nrw.Item("qty") = 1
            nrw.Item("item_code") = rw.Item("code")
            nrw.Item("barcode") = rw.Item("barcode")
            nrw.Item("item_cost") = rw.Item("avg_cost")
            nrw.Item("package_trn") = Tranid
            nrw.Item("unit") = "PCS"
            nrw.Item("factor") = 1
            dst_doc.AcceptChanges()
            Call Update_unit_Price()
            Call Refresh_Qty()
        End If
    End Sub
End Class
