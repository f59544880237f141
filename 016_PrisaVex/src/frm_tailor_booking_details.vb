' Runs a tailor-booking screen where the user opens an existing booking, picks its package items
' and saves them back to the bill. btn_new_booking_Click sets Bill_no, Branch_code and Tranid from
' the chosen booking. Load_Item_details then fills dst_item with the package definitions for the
' booked barcode, and load_item_info fills dst_order and dst_selection. Top-level packages appear
' as owner-drawn rows in ListBox1, and the selected package's child items become buttons in
' flo_items. Clicking a button appends a line to dst_selection's "tran" table, which DataGridView1
' shows. SaveBooking replaces the booking's stored lines and stock postings with that table in one
' transaction, and it needs load_item_info to have run first because ShiftDate reads dst_order.
Imports System.Data.SqlClient
Imports LanriDex.Code
Imports LanriDex.POSBillReader
Public Class frm_tailor_booking_details
    Private WithEvents RD As RadioButton
    Private WithEvents btn As Button
    Public Selected_Item As DataRow
    ''' <summary>
    ''' Created by SaveBooking for its whole run; it is committed on success and disposed in the
    ''' Catch or Finally blocks otherwise.
    ''' </summary>
    Dim bill_Transactions As SqlTransaction
    Property dst_order As DataSet
    Property Tranid As Integer
    Property barcode As String
    Property dst_item As DataSet

    ''' <summary>
    ''' Tables(0) is "item" (the barcode query) and Tables(1) is "tran" (the booking lines).
    ''' ADDItem, Is_Added, Select_Tailor, SaveBooking and btn_find_item_Click all reach "tran" by
    ''' index 1, so it must stay the second table added.
    ''' </summary>
    Public dst_selection As DataSet
    Public Property Price_List As String = Default_Price_List_code

    ''' <summary>
    ''' Assigning Nothing to the Integer Tranid stores 0, which load_item_info later maps to -1.
    ''' </summary>
    Public Sub ClearBooking()
        dst_item = Nothing
        dst_order = Nothing
        dst_selection = Nothing
        Tranid = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the bill into dst_order, runs the barcode/price-list item query into a fresh
    ''' dst_selection, then copies the bill's "package" rows for this Tranid into a separate "tran"
    ''' table and rebinds the grid. Any failure only shows a message box and leaves dst_selection
    ''' partly built.
    ''' </summary>
    Public Sub load_item_info(ByVal bill_no As Integer)
        Try
            dst_order = GetPOSBillDataset(GetConnection, bill_no, Branch_code)
            Dim sel_statis As String
            sel_statis = "select  convert(varchar(50),'') as promotion_doc_ref, SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_MAST.ON_HAND, SC_BAR_CODE.Bar_code, PO_SUPP_ITEM.SUPP_ITEM_CODE, " & _
                  " PO_SUPP_ITEM.SUPP_ITEM_SDESC,cur_price as [Sell Price],uom as [Unit],isnull(SC_MAST.avg_cost,0) as cost" & _
                  " FROM SC_BAR_CODE INNER JOIN SC_MAST ON SC_BAR_CODE.item_code = SC_MAST.code" & _
                  " INNER JOIN  SO_sALES_DETAIL ON SC_BAR_CODE.item_code = SO_sALES_DETAIL.item_code AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit " & _
                  " LEFT OUTER JOIN PO_SUPP_ITEM ON SC_MAST.SUPP_CODE = PO_SUPP_ITEM.SUPP_CODE AND SC_MAST.code = PO_SUPP_ITEM.ITEM_CODE" & _
                  " where SC_BAR_CODE.Bar_code=@barcode and price_code=@Price_List;"
            Dim cmd As New SqlCommand(sel_statis, Connect)

            cmd.CommandType = CommandType.Text
            ' This changes the property itself, not just the filter. With Tranid 0 the filter
            ' becomes "sub_tranid=-1", and SaveBooking later reads and writes sub_tranid -1 as
            ' well.
            If Tranid = 0 Then
                Tranid = -1
            End If
            cmd.Parameters.AddWithValue("@TRANID", Tranid)
            cmd.Parameters.AddWithValue("@Price_List", Price_List)
            ' A Nothing barcode is sent as an empty string, so the query simply finds no rows
            ' instead of failing on a null parameter.
            cmd.Parameters.AddWithValue("@barcode", If(barcode, ""))

            dst_selection = New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_selection, "item")
            ' Filtering through a BindingSource and calling ToTable gives an independent copy, so
            ' edits to "tran" never touch dst_order's "package" table.
            Dim myview As New BindingSource(dst_order, "package")
            myview.Filter = "sub_tranid=" & Tranid
            Dim tbl As DataTable
            tbl = DirectCast(myview.List, DataView).ToTable
            ' Refresh_Grid binds by this name through DataMember, so renaming it breaks the grid
            ' binding.
            tbl.TableName = "tran"
            dst_selection.Tables.Add(tbl)

            cmd.Dispose()
            da.Dispose()
            Refresh_Grid()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Binds DataGridView1 to the "tran" table and shows only three columns, of which only qty can
    ''' be edited.
    ''' </summary>
    Public Sub Refresh_Grid()

        If Not IsNothing(dst_selection) Then
            If Not IsNothing(dst_selection.Tables(0)) Then
                DataGridView1.DataSource = dst_selection
                DataGridView1.DataMember = "tran"
                ' Every column is hidden and made unsortable first, so only the columns turned
                ' back on below appear, and grid order stays the same as table order.
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    col.Visible = False
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                DataGridView1.Columns("unit_name").Visible = True
                DataGridView1.Columns("unit_name").ReadOnly = True
                DataGridView1.Columns("qty").Visible = True
                DataGridView1.Columns("qty").ReadOnly = False
                DataGridView1.Columns("barcode").Visible = True
                DataGridView1.Columns("barcode").ReadOnly = True

                DataGridView1.Columns("qty").HeaderText = "Value"
                Refresh_Qty()
            End If
        End If
    End Sub

    Public Sub Update_unit_Price()
        Try
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub Update_Sales_Person()

        Dim Frm As New Selectwaiter
        Frm.Waiters1.SelectionMode = SelectionMode.One

    End Sub

    ''' <summary>
    ''' Loads the package structure for one booked barcode into dst_item, then rebuilds the group
    ''' list. It also prepares frmt, which MyListBox1_DrawItem uses for every row.
    ''' </summary>
    Public Sub Load_Item_details(ByVal barcode As String)
        Try
            ' frmt must exist before ListBox1 redraws, because the DrawItem handler uses it
            ' without checking for Nothing.
            frmt = New Drawing.StringFormat
            frmt.Alignment = StringAlignment.Center
            frmt.LineAlignment = StringAlignment.Far
            frmt.Trimming = StringTrimming.EllipsisPath
            Dim sel_statis As String
            sel_statis = "SELECT     sc_packages_items.main_item_code, sc_packages_items.package_id, sc_packages_items.parent_package_id, sc_packages_items.package_name, " & _
                       "                      sc_packages_items.max_package_level, sc_packages_items.item_code, sc_packages_items.barcode, sc_packages_items.unit, sc_packages_items.qty, " & _
                       "                      sc_packages_items.max_item_level, sc_packages_items.btn_color, sc_packages_items.fnt_color, sc_packages_items.item_price, sc_packages_items.change_package_price, " & _
                       "                      sc_packages_items.price_list, sc_packages_items.asksalesman, SC_MAST.NAME AS item_name,SC_MAST.ar_descr AS ar_name, SC_MAST.AVG_COST,allow_change_qty" & _
                       " FROM         sc_packages_items LEFT OUTER JOIN" & _
                       "                      SC_MAST ON sc_packages_items.item_code = SC_MAST.code " & _
                       "  where main_item_code=( select item_code from sc_bar_code where bar_code=@barcode) and price_list=@price_list"

            Dim cmd As New SqlCommand(sel_statis, Connect)
            cmd.Parameters.AddWithValue("@barcode", If(barcode, ""))
            cmd.Parameters.AddWithValue("@price_list", If(Price_List, ""))
            dst_item = New DataSet
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_item, "item")
            cmd.Dispose()
            da.Dispose()
            ' load_groups is what actually fills ListBox1 from dst_item; Load_All only adjusts
            ' scrollbars.
            Load_All()
            load_groups()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_package_item_tran_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Public Sub Load_All()
        Try
            ListBox1.Refresh()
            ListBox1.HorizontalScrollbar = True
            ListBox1.ShowScrollbar = True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Fills ListBox1 with the top-level package rows, meaning those whose parent_package_id is
    ''' null or 0. The DataRow objects themselves are added, so DrawItem and Load_items cast the
    ''' items back to DataRow.
    ''' </summary>
    Public Sub load_groups()
        Try
            ListBox1.Items.Clear()
            If Not IsNothing(dst_item) Then
                If dst_item.Tables.Count > 0 Then
                    If dst_item.Tables(0).Rows.Count > 0 Then
                        ' isnull in a DataTable filter expression turns DBNull into 0, so rows
                        ' without a parent and rows with parent 0 are both treated as groups.
                        Dim sel() As DataRow = dst_item.Tables(0).Select("isnull(parent_package_id,0)=0")
                        If sel.Length > 0 Then
                            For Each Row As DataRow In sel
                                ListBox1.Items.Add(Row)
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
    ''' Parses an "A,R,G,B" string, so "255,0,128,255" gives opaque alpha 255 with R 0, G 128 and B
    ''' 255. The text parts are converted implicitly to integers, and fewer than four parts raise an
    ''' index error. Set_Color builds the same format in the same order.
    ''' </summary>
    Public Function Get_color(ByVal vl As String) As Color
        Dim sp() As String = vl.Split(",")
        Return Color.FromArgb(sp(0), sp(1), sp(2), sp(3))
    End Function

    Public Function Set_Color(ByVal vl As Color) As String
        Dim str As String
        str = vl.A & "," & vl.R & "," & vl.G & "," & vl.B
        Return str
    End Function
    Dim frmt As Drawing.StringFormat
    ''' <summary>
    ''' Each selection change, including those made by the up/down buttons, rebuilds the item
    ''' buttons for the newly selected group.
    ''' </summary>
    Private Sub MyListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Load_items()
    End Sub

    ''' <summary>
    ''' Owner-draws each group row with its stored background and font colours and centres the
    ''' package name. On Error Resume Next lets drawing continue past a bad colour string or a
    ''' missing column.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox1.DrawItem

        ' DrawItem can fire with index -1 when there is no item to draw, and indexing Items with
        ' it would fail.
        If e.Index < 0 Then Return
        On Error Resume Next
        e.DrawBackground()
        e.DrawFocusRectangle()

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        If ListBox1.Items.Count > 0 Then
            If TypeOf ListBox1.Items(e.Index) Is DataRow Then
                ' Load_Item_details creates frmt with LineAlignment Far; it is switched to Center
                ' here on every draw, so names sit vertically centred in the row.
                frmt.LineAlignment = StringAlignment.Center

                Dim backBrush As New SolidBrush(Get_color(DirectCast(ListBox1.Items(e.Index), DataRow).Item("btn_color")))
                Dim foreBrush As New SolidBrush(Get_color(ListBox1.Items(e.Index)("fnt_color")))
                e.Graphics.FillRectangle(backBrush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
                e.Graphics.DrawString(mycon.IsNull(ListBox1.Items(e.Index)("package_name"), ""), ListBox1.Font, foreBrush, New RectangleF(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height), frmt)
                backBrush.Dispose()
                foreBrush.Dispose()
            End If
            ' Selected rows get a 2-pixel blue frame inset by 4 pixels. For bounds of 200x40 at
            ' (0,0), the frame is 192x32 at (4,4).
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                Dim selPen As New Pen(Brushes.Blue, 2)
                e.Graphics.DrawRectangle(selPen, New Rectangle(e.Bounds.Left + 4, e.Bounds.Top + 4, e.Bounds.Width - 8, e.Bounds.Height - 8))
                selPen.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the buttons in flo_items with one button per child row of the selected group. Each
    ''' button's Tag keeps the child DataRow for btn_Click and Button4_Click.
    ''' </summary>
    Public Sub Load_items()
        Try
            If TypeOf ListBox1.SelectedItem Is DataRow Then
                Dim row As DataRow = ListBox1.SelectedItem
                ' Each item button has its own font, made below.
                For i As Integer = flo_items.Controls.Count - 1 To 0 Step -1
                    flo_items.Controls(i).Font.Dispose()
                    flo_items.Controls(i).Dispose()
                Next
                flo_items.Controls.Clear()
                If Not IsNothing(dst_item) Then
                    If dst_item.Tables.Count > 0 Then
                        If dst_item.Tables(0).Rows.Count > 0 Then
                            ' Children are matched by comparing parent_package_id with the
                            ' selected row's package_id as quoted text.
                            Dim sel() As DataRow = dst_item.Tables(0).Select("parent_package_id='" & row("package_id") & "'")
                            If sel.Length > 0 Then
                                For Each r As DataRow In sel
                                    Dim btn As New Button
                                    btn.Font = New Drawing.Font("Arial", 8)

                                    ' Colours come from the parent group row, not from the child
                                    ' r, so every button in a group shares the group's colours.
                                    btn.ForeColor = Get_color(row.Item("fnt_color"))
                                    btn.BackColor = Get_color(row.Item("btn_color"))
                                    btn.Size = New Size(90, 90)
                                    btn.TextAlign = ContentAlignment.MiddleCenter
                                    btn.Text = mycon.IsNull(r.Item("item_name"), "")
                                    btn.Tag = r
                                    AddHandler btn.Click, AddressOf btn_Click
                                    flo_items.Controls.Add(btn)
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

    ''' <summary>
    ''' Moves the group selection up one row and stops at the first row. The index change raises
    ''' SelectedIndexChanged, which reloads the buttons.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        On Error Resume Next

        If ListBox1.SelectedIndex = 0 Then Return
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex -= 1
        End If
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error Resume Next
        ' At the last row nothing happens; otherwise the selection moves down and the item buttons
        ' reload through SelectedIndexChanged.
        If ListBox1.SelectedIndex = ListBox1.Items.Count - 1 Then Return
        If ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex += 1
        End If
    End Sub
    ''' <summary>
    ''' Adds the clicked button's child item as one booking line unless a line with the same barcode
    ''' already exists. The factor is fixed at 1 and the unit at "PCS".
    ''' </summary>
    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn.Click
        Try
            Dim row As DataRow
            row = sender.tag
            If Is_Added(row.Item("barcode")) Then Return
            ADDItem(row.Item("item_Price"), row.Item("item_name"), row.Item("qty"), row.Item("item_code"), row.Item("barcode"), 1, "PCS", Bill_no, row("AVG_COST"))
            Update_unit_Price()
            Refresh_Grid()
            Refresh_Qty()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_close.Click
        ' Setting DialogResult on a form shown modally closes it and returns Cancel to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    ''' <summary>
    ''' Replaces the booking's lines in a single snapshot transaction. It first reverses the stock
    ''' postings of the stored lines, then deletes those lines and their details. Next it inserts
    ''' and posts each row of "tran", and finally it stamps the parent line with the total cost and
    ''' the tailor. Nothing is committed unless every step succeeds.
    ''' </summary>
    Public Sub SaveBooking()
        Dim cmd As SqlCommand
        Dim Conn As SqlConnection = GetConnection()
        cmd = Conn.CreateCommand()
        bill_Transactions = Conn.BeginTransaction(IsolationLevel.Snapshot)
        cmd.Connection = Conn
        cmd = Conn.CreateCommand()
        ' SqlClient requires every command on a connection with an open local transaction to carry
        ' that transaction, or ExecuteReader and ExecuteNonQuery fail.
        cmd.Transaction = bill_Transactions
        Dim str As String
        Dim DST As DataTable

        Try
            str = "select * from Transactions where  bill_no=@bill_no and  sub_tranid=@tranid;"
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@tranid", Tranid)
            cmd.Parameters.AddWithValue("@bill_no", Bill_no)
            DST = New DataTable
            DST.Load(cmd.ExecuteReader)
            ' Each stored line is posted back with its quantity and price negated, which undoes
            ' the earlier stock movement before the new lines are posted.
            For Each fnd As DataRow In DST.Rows
                str = "Pos_Minuse_Stock"
                cmd.Parameters.Clear()
                cmd.CommandText = str
                cmd.CommandType = CommandType.StoredProcedure
                ' A stored qty of 3 is sent as -3; the matching price below, for example net_Price
                ' 12.5, becomes "12.5000" * -1 = -12.5.
                cmd.Parameters.AddWithValue("@Qty", fnd("qty") * -1)
                cmd.Parameters.AddWithValue("@Barcode", fnd("barcode"))
                cmd.Parameters.AddWithValue("@LocID", Default_Location_Code)
                cmd.Parameters.AddWithValue("@User", usr_id)
                cmd.Parameters.AddWithValue("@BillNo", Bill_no)
                cmd.Parameters.AddWithValue("@DocDate", CDate(ShiftDate))
                ' The period is the two-digit month of the shift date, so month 7 becomes "07",
                ' and the year is padded to four digits.
                cmd.Parameters.AddWithValue("@Prd", Format(CDate(ShiftDate).Month, "00"))
                cmd.Parameters.AddWithValue("@Year", Format(CDate(ShiftDate).Year, "0000"))
                ' Zero-quantity lines post a unit price of "0.0000" instead of their net price.
                If mycon.IsNull(fnd("qty"), 0) = 0 Then
                    cmd.Parameters.AddWithValue("@UnitPrice", Format(0, "0.0000"))
                Else
                    cmd.Parameters.AddWithValue("@UnitPrice", Format(CDbl(mycon.IsNull(fnd("net_Price"), 0)), "0.0000") * -1)
                End If
                cmd.Parameters.AddWithValue("@UnitCost", fnd("Cost"))
                cmd.Parameters.AddWithValue("@Factor", fnd("FACTOR"))
                cmd.ExecuteNonQuery()
            Next

            ' tran_details rows are deleted first, both for the parent tranid and for the children
            ' found by the subquery. The subquery can only find the child tranids while their
            ' Transactions rows still exist, so the two statements must stay in this order.
            str = "delete from  tran_details WHERE tranid=@tranid or tranid in (select tranid from Transactions where  bill_no=@bill_no and  sub_tranid=@tranid);" & _
                       "delete from Transactions where  bill_no=@bill_no and  sub_tranid=@tranid;"
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@tranid", Tranid)
            cmd.Parameters.AddWithValue("@bill_no", Bill_no)
            cmd.ExecuteNonQuery()

            ' Tables(1) is the "tran" table edited in the grid, and each of its rows becomes a new
            ' Transactions row under sub_tranid = Tranid.
            For Each Row As DataRow In dst_selection.Tables(1).Rows
                cmd.Parameters.Clear()
                str = "insert into Transactions (vat_amt,sub_tranid,item_code,serial,bill_no,Qty,Barcode,Unit,Unit_Price,Net_Price,Tran_Type,Unit_Name,amt_disc,COST,factor,sales_man_name, sales_rep, rep_perc, comision_amt,Branch_Code)"
                str += " values "
                str += "(@vat_amt,@sub_tranid,@item_code,@serial,@bill_no,@Qty,@Barcode,@Unit,@Unit_Price,@Net_Price,@Tran_Type,@Unit_Name,@amt_disc,@COST,@factor,@sales_man_name, @sales_rep, @rep_perc, @comision_amt,@Branch_Code);"
                ' For grouped lines the batch grows. SCOPE_IDENTITY captures the identity of the
                ' insert just made in this batch into @tranid, and the tran_details row is keyed
                ' to it.
                If mycon.IsNull(Row.Item("package_group_name"), "") <> "" Then
                    str += "select @tranid=(SELECT SCOPE_IDENTITY()) ;"
                    str += "insert into tran_details (tranid,bill_no,package_group_name,Branch_Code) values (@tranid,@bill_no,@package_group_name,@Branch_Code)"
                End If

                cmd.CommandText = str
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@Branch_Code", Branch_code)
                ' 0 is only a starting value; in a grouped batch the SELECT above overwrites
                ' @tranid before the tran_details insert uses it.
                cmd.Parameters.AddWithValue("@tranid", 0)
                cmd.Parameters.AddWithValue("@package_group_name", Row.Item("package_group_name"))
                cmd.Parameters.AddWithValue("@bill_no", Bill_no)
                cmd.Parameters.AddWithValue("@vat_amt", Row.Item("vat_amt"))
                cmd.Parameters.AddWithValue("@sub_tranid", Tranid)
                cmd.Parameters.AddWithValue("@item_code", Row.Item("item_code"))
                cmd.Parameters.AddWithValue("@serial", Row.Item("serial"))
                cmd.Parameters.AddWithValue("@Qty", Row.Item("Qty"))
                cmd.Parameters.AddWithValue("@Barcode", Row.Item("Barcode"))
                cmd.Parameters.AddWithValue("@Unit", Row.Item("Unit"))
                cmd.Parameters.AddWithValue("@Unit_Price", Row.Item("Unit_Price"))
                cmd.Parameters.AddWithValue("@Net_Price", Row.Item("Net_Price"))
                cmd.Parameters.AddWithValue("@Tran_Type", "SA")
                cmd.Parameters.AddWithValue("@Unit_Name", Row.Item("Unit_Name"))
                ' The grid column is named "discount", while the table column is amt_disc.
                cmd.Parameters.AddWithValue("@amt_disc", Row.Item("discount"))
                cmd.Parameters.AddWithValue("@COST", Row.Item("COST"))
                cmd.Parameters.AddWithValue("@factor", Row.Item("factor"))
                cmd.Parameters.AddWithValue("@sales_man_name", Row.Item("sales_man"))
                cmd.Parameters.AddWithValue("@sales_rep", Row.Item("sales_rep"))
                cmd.Parameters.AddWithValue("@rep_perc", Row.Item("rep_perc"))
                cmd.Parameters.AddWithValue("@comision_amt", Row.Item("comision_amt"))
                cmd.ExecuteNonQuery()


                ' The new line is posted with positive qty and price, so a line stored as qty 2
                ' and saved as qty 5 ends with a net movement of -2 + 5 = +3.
                str = "Pos_Minuse_Stock"
                cmd.Parameters.Clear()
                cmd.CommandText = str
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@Qty", Row.Item("qty"))
                cmd.Parameters.AddWithValue("@Barcode", Row.Item("barcode"))
                cmd.Parameters.AddWithValue("@LocID", Default_Location_Code)
                cmd.Parameters.AddWithValue("@User", usr_id)
                cmd.Parameters.AddWithValue("@BillNo", Bill_no)
                cmd.Parameters.AddWithValue("@DocDate", CDate(ShiftDate))
                cmd.Parameters.AddWithValue("@Prd", Format(CDate(ShiftDate).Month, "00"))
                cmd.Parameters.AddWithValue("@Year", Format(CDate(ShiftDate).Year, "0000"))
                If mycon.IsNull(Row.Item("qty"), 0) = 0 Then
                    cmd.Parameters.AddWithValue("@UnitPrice", Format(0, "0.0000"))
                Else
                    cmd.Parameters.AddWithValue("@UnitPrice", Format(CDbl(mycon.IsNull(Row.Item("net_Price"), 0)), "0.0000"))
                End If
                cmd.Parameters.AddWithValue("@UnitCost", Row.Item("Cost"))
                cmd.Parameters.AddWithValue("@Factor", Row.Item("FACTOR"))
                cmd.ExecuteNonQuery()

            Next


            ' Updates only the parent row whose tranid is Tranid. Its cost becomes the sum over
            ' every Transactions row with that sub_tranid, and its commission is net_price *
            ' rep_perc / 100, so net_price 200 with rep_perc 10 gives 20.
            str = "update Transactions set cost=(select sum(cost) from Transactions where sub_tranid=@tranid), sales_man_name=@sales_man_name,sales_rep=@sales_rep,rep_perc=@rep_perc ,comision_amt=(net_price*(@rep_perc/100)) where tranid=@tranid and bill_no=@bill_no;"
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = str
            cmd.Parameters.AddWithValue("@tranid", Tranid)
            cmd.Parameters.AddWithValue("@bill_no", Bill_no)

            ' txt_tailor_code.Tag must hold a Waiters.MyItem here; Button1_Click guarantees that
            ' by calling Select_Tailor when it is Nothing.
            cmd.Parameters.AddWithValue("@sales_man_name", CType(txt_tailor_code.Tag, Waiters.MyItem).name)


            cmd.Parameters.AddWithValue("@sales_rep", CType(txt_tailor_code.Tag, Waiters.MyItem).Id)
            cmd.Parameters.AddWithValue("@rep_perc", CType(txt_tailor_code.Tag, Waiters.MyItem).commision)

            cmd.ExecuteNonQuery()


            ' Commit happens only after every statement has run; the connection is then closed and
            ' disposed, and the field is set to Nothing so Finally skips its Dispose.
            If Not IsNothing(bill_Transactions) Then
                bill_Transactions.Commit()
            End If
            If Not IsNothing(Conn) Then
                If Conn.State = ConnectionState.Open Then
                    Conn.Close()
                    SqlClient.SqlConnection.ClearAllPools()

                End If
                Conn.Dispose()
                cmd.Dispose()
                bill_Transactions = Nothing
            End If
            GC.Collect()
            MsgBox("Book Information Saved ", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ' Disposing a SqlTransaction that was never committed rolls it back, so a failure at
            ' any step leaves the stored booking and stock untouched.
            Try
                bill_Transactions.Dispose()
                MsgBox(ex.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()

            Catch exx As SqlException
            End Try
        Finally
            If Not IsNothing(bill_Transactions) Then
                bill_Transactions.Dispose()
            End If
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' Saves only when the grid has lines. btn_new_booking_Click clears txt_tailor_code.Tag and
    ''' puts the loaded tailor on btn_tailor.Tag, so the first save after opening a booking always
    ''' asks for a tailor, and cancelling that dialog aborts the save.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_save.Click
        If DataGridView1.Rows.Count > 0 Then

            If IsNothing(txt_tailor_code.Tag) Then
                If Select_Tailor() = False Then Return
            End If

            SaveBooking()
        End If
    End Sub
    ''' <summary>
    ''' Removing the row from the bound grid marks its DataRow as Deleted. AcceptChanges then drops
    ''' it from Tables(1).Rows, so SaveBooking no longer inserts it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If DataGridView1.SelectedCells.Count > 0 Then
            DataGridView1.Rows.RemoveAt(DataGridView1.SelectedCells(0).RowIndex)
            DataGridView1.EndEdit()
            DataGridView1.Refresh()
            dst_selection.AcceptChanges()
            Update_unit_Price()
        End If
    End Sub

    Property Branch_code As String
    Property Bill_no As Integer


    ''' <summary>
    ''' Reads sales_date from the first row of dst_order's "bill" table, so it fails until
    ''' load_item_info has filled dst_order. SaveBooking converts it with CDate.
    ''' </summary>
    Public ReadOnly Property ShiftDate As String
        Get
            Return dst_order.Tables("bill").Rows(0).Item("sales_date")
        End Get
    End Property


    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add_all.Click
        Dim saleman_id As String
        Dim saleMan_name As String
        Dim saleMan_com As Double


        If Not IsNothing(txt_tailor_code.Tag) Then
            saleman_id = CType(txt_tailor_code.Tag, Waiters.MyItem).Id
            saleMan_name = CType(txt_tailor_code.Tag, Waiters.MyItem).name
            saleMan_com = CType(txt_tailor_code.Tag, Waiters.MyItem).commision
        End If

        ' Every control in flo_items is an item button built by Load_items, so each Tag is a child
        ' DataRow. Barcodes already in the booking are skipped, just as in btn_Click.
        For Each btn As Button In flo_items.Controls

            Dim row As DataRow
            row = btn.Tag
            If Is_Added(row.Item("barcode")) Then Continue For
            ADDItem(row.Item("item_Price"), row.Item("item_name"), row.Item("qty"), row.Item("item_code"), row.Item("barcode"), 1, "PCS", Bill_no, row("AVG_COST"))
        Next
        Refresh_Grid()
    End Sub

    ''' <summary>
    ''' Appends a line to Tables(1) with the given values. Other columns, such as the tailor fields,
    ''' stay DBNull until Select_Tailor fills them. AcceptChanges leaves the row Unchanged, which
    ''' SaveBooking handles the same way as new rows, because it reads every row.
    ''' </summary>
    Public Sub ADDItem(ByVal unitprice, ByVal item_name, ByVal qty, ByVal item_code, ByVal barcode, ByVal factor, ByVal unit, ByVal bill_no, ByVal cost)
        Dim row As DataRow = Me.dst_selection.Tables(1).Rows.Add()
        row.Item("Unit_Price") = unitprice
        row.Item("unit_name") = item_name
        row.Item("qty") = qty
        row.Item("item_code") = item_code
        row.Item("barcode") = barcode
        row.Item("factor") = factor
        row.Item("unit") = unit
        row.Item("bill_no") = bill_no
        row.Item("cost") = cost
        dst_selection.AcceptChanges()
    End Sub

    ''' <summary>
    ''' A click in the sales_man column opens the tailor picker and writes the chosen Id, commission
    ''' and name into that grid row only.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.RowIndex >= 0 Then
            Select Case e.ColumnIndex

                Case DataGridView1.Columns("sales_man").Index
                    Dim frm As New Selectwaiter
                    frm.Waiters1.SelectionMode = SelectionMode.One
                    frm.bill_id = 0
                    frm.tranid = 0
                    If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                        DataGridView1.Item("sales_rep", e.RowIndex).Value = CType(frm.Waiters1.SelectedItem, Waiters.MyItem).Id
                        DataGridView1.Item("rep_perc", e.RowIndex).Value = CType(frm.Waiters1.SelectedItem, Waiters.MyItem).commision
                        DataGridView1.Item("sales_man", e.RowIndex).Value = CType(frm.Waiters1.SelectedItem, Waiters.MyItem).name
                    End If

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Lines with a negative qty get their qty and Unit_Price cells locked. Because painting
    ''' repeats, the lock is reapplied on every repaint of that cell.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

        If e.RowIndex = -1 Then Return

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("qty").Value, 0) < 0 Then
                    DataGridView1.Rows(e.RowIndex).Cells("qty").ReadOnly = True
                    DataGridView1.Rows(e.RowIndex).Cells("Unit_Price").ReadOnly = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Typed qty or unit price values that are not numeric, or that are negative, are replaced by 0
    ''' as a Decimal, so "abc" and "-3" both become 0. ParsingApplied tells the grid to accept
    ''' e.Value without its own parsing.
    ''' </summary>
    Private Sub DataGridView1_CellParsing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellParsingEventArgs) Handles DataGridView1.CellParsing
        If e.RowIndex = -1 Then Return

        Select Case e.ColumnIndex
            Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("unit_price").Index
                If Not IsNumeric(e.Value) Then
                    e.Value = New Decimal()
                End If
                If IsNumeric(e.Value) AndAlso e.Value < 0 Then
                    e.Value = New Decimal()
                End If
                e.ParsingApplied = True
        End Select
    End Sub

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If e.RowIndex >= 0 Then
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("qty").Index, DataGridView1.Columns("unit_price").Index
                    Update_unit_Price()
            End Select
        End If
    End Sub
    Public Sub Refresh_Qty()
    End Sub

    ''' <summary>
    ''' Returns True when any line in Tables(1) already has this barcode. The barcode is quoted
    ''' straight into the filter, so text the filter cannot parse shows a message, and the function
    ''' then returns the default False.
    ''' </summary>
    Public Function Is_Added(ByVal _Barcode As String) As Boolean
        Try
            Dim sel() As DataRow
            sel = dst_selection.Tables(1).Select("barcode='" & _Barcode & "'")
            If sel.Length > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function


    ''' <summary>
    ''' Opens the booking picker and loads the chosen booking from its current row. Bill_no,
    ''' Branch_code and Tranid are assigned before load_item_info, which needs them.
    ''' </summary>
    Private Sub btn_new_booking_Click(sender As System.Object, e As System.EventArgs) Handles btn_new_booking.Click
        Dim Frm As New frm_open_tailor_booking
        If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_tailor_code.Tag = Nothing

            ' Load_Item_details runs before Price_List is reassigned below, so its package query
            ' uses whatever Price_List held beforehand; load_item_info runs later and sees the
            ' reset value.
            Load_Item_details(Frm.DataGridView1.CurrentRow.Cells("barcode").Value)
            Bill_no = Frm.DataGridView1.CurrentRow.Cells("bill_no").Value
            Branch_code = Frm.DataGridView1.CurrentRow.Cells("branch_code").Value
            Tranid = Frm.DataGridView1.CurrentRow.Cells("tranid").Value
            Price_List = Code.Default_Price_List_code
            txt_book_ref.Text = Frm.DataGridView1.CurrentRow.Cells("book_ref").Value

            Dim tail As New Waiters.MyItem
            tail.commision = Frm.DataGridView1.CurrentRow.Cells("rep_perc").Value
            tail.Id = Frm.DataGridView1.CurrentRow.Cells("sales_rep").Value
            tail.name = Frm.DataGridView1.CurrentRow.Cells("sales_man_Name").Value

            ' A stored sales_rep of "0" means the booking has no tailor yet, so the tailor fields
            ' are cleared.
            If tail.Id <> "0" Then
                btn_tailor.Tag = tail
                txt_tailor_code.Text = tail.Id
                txt_tailor_name.Text = tail.name
            Else
                btn_tailor.Tag = Nothing
                txt_tailor_code.Text = Nothing
                txt_tailor_name.Text = Nothing
            End If
            load_item_info(Frm.DataGridView1.CurrentRow.Cells("bill_no").Value)
            Update_unit_Price()
            Refresh_Qty()
        End If
    End Sub

    ''' <summary>
    ''' Asks for a tailor, keeps the chosen Waiters.MyItem in txt_tailor_code.Tag for SaveBooking,
    ''' and copies its Id, commission and name onto every booking line. It returns False on cancel
    ''' so callers can stop.
    ''' </summary>
    Public Function Select_Tailor() As Boolean
        Dim Frm As New Selectwaiter
        Frm.Waiters1.SelectionMode = SelectionMode.One
        Frm.tranid = Tranid
        If Frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_tailor_code.Tag = Frm.Waiters1.SelectedItem

            txt_tailor_code.Text = CType(Frm.Waiters1.SelectedItem, Waiters.MyItem).Id
            txt_tailor_name.Text = CType(Frm.Waiters1.SelectedItem, Waiters.MyItem).name

            For Each row As DataRow In dst_selection.Tables(1).Rows

                row.Item("sales_rep") = CType(Frm.Waiters1.SelectedItem, Waiters.MyItem).Id
                row.Item("rep_perc") = CType(Frm.Waiters1.SelectedItem, Waiters.MyItem).commision
                row.Item("sales_man") = CType(Frm.Waiters1.SelectedItem, Waiters.MyItem).name
            Next

            dst_selection.AcceptChanges()
            Return True
        Else
            Return False
        End If

    End Function
    Private Sub btn_tailor_Click_1(sender As System.Object, e As System.EventArgs) Handles btn_tailor.Click
        Select_Tailor()
    End Sub

    ''' <summary>
    ''' Holds the connection handed out by Connect, which replaces it whenever it is missing or not
    ''' open.
    ''' </summary>
    Private cn_ As SqlConnection
    ''' <summary>
    ''' Each read reuses the held connection only while it is open and otherwise fetches a new one
    ''' from GetConnection. Every read also clears all SqlClient connection pools.
    ''' </summary>
    Public Property Connect As SqlClient.SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection()
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection()
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first sales-detail row for the barcode in the default price list, limited to
    ''' items that are saleable and whose active flag is not 1. The input may carry a batch after
    ''' "&amp;", so "ABC&amp;B7" looks up ABC and records B7 in batch_ref. It returns Nothing when
    ''' there is no match or the query fails.
    ''' </summary>
    Function Get_Barcode_Details(ByVal vl As String) As DataRow
        Dim barcode As String
        Dim batch_ref As String
        Try
            If vl.Contains("&") Then
                barcode = vl.Split("&")(0)
                batch_ref = vl.Split("&")(1)
            Else
                barcode = vl
            End If
            Dim sel_Query As String
            sel_Query = "SELECT      '' as batch_ref,  SO_sALES_DETAIL.unit, SO_sALES_DETAIL.barcode, CONVERT(varchar(50), '') AS promotion_doc_ref, SC_MAST.code, SC_MAST.NAME, SC_MAST.ON_HAND, " & _
                        "                          SO_sALES_DETAIL.CUR_PRICE AS unit_price, SO_sALES_DETAIL.Factor, SC_MAST.Stock_type, SC_MAST.taxHeaderID, " & _
                        " SO_sALES_DETAIL.buy_price, " & _
                        "                          SO_sALES_DETAIL.last_buy_price,   " & _
                        "                           (NULL) AS img, ISNULL(SC_MAST.AVG_COST, 0) AS avg_cost, ISNULL(SC_MAST.open_price, 0) AS is_open_price,isnull(SC_MAST.ar_descr,'') as ar_name,isnull(SC_MAST.sales_vat_inclued,0) as sales_vat_inclued ,isnull(leasing,0) as leasing " & _
                        " FROM            SC_MAST INNER JOIN   " & _
                        "                         SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code "
            sel_Query += " where SO_sALES_DETAIL.barcode= @barcode  and  SO_sALES_DETAIL.Price_Code=@price_code and  (isnull(sc_mast.active,0) <> 1) and (isnull(sc_mast.saleable,0) = 1) ;"
            Dim cmd As New SqlCommand(sel_Query, Connect)
            cmd.Parameters.AddWithValue("@barcode", If(barcode, ""))
            cmd.Parameters.AddWithValue("@price_code", If(Code.Default_Price_List_code, ""))
            Dim DST As New DataTable
            DST.Load(cmd.ExecuteReader)
            ' Columns built from literal expressions in the SELECT come back read-only from
            ' DataTable.Load, so they are unlocked before batch_ref is written below.
            DST.Columns("promotion_doc_ref").ReadOnly = False
            DST.Columns("batch_ref").ReadOnly = False
            If DST.Rows.Count > 0 Then
                Dim rw As DataRow
                rw = DST.Rows(0)
                DST.Dispose()
                cmd.Dispose()
                ' With no "&" in the input, batch_ref stays Nothing and the stored value comes
                ' from mycon.IsNull with "" as its fallback.
                rw("batch_ref") = mycon.IsNull(batch_ref, "")
                Return rw
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function


    Private Sub btn_find_item_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find_item.Click
        supp_code = ""
        Dim frm As New Items_HelpBarcode
        frm.Exactly_Value = False
        frm.POSMode = True
        frm.Salesable = True
        frm.Find_Item_Master = False
        frm.SelectedFilter.Change_Price_List = False
        frm.Default_Price_List_code = Code.Default_Price_List_code
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The line is added after its details are read, and it is filled from the first
            ' matching barcode row.
            Dim det As DataRow
            det = Get_Barcode_Details(frm.DataGridView1.SelectedRows(0).Cells("bar_code").Value)
            If IsNothing(det) Then Return
            ' Unlike btn_Click, no Is_Added check is made here, so the same barcode can be added
            ' twice. The line starts at qty 1 under group "General", so SaveBooking also writes a
            ' tran_details row for it.
            Dim row As DataRow = dst_selection.Tables(1).Rows.Add()
            row.Item("Unit_Price") = det.Item("unit_price")
            row.Item("unit_name") = det.Item("NAME")
            row.Item("qty") = 1

            row.Item("item_code") = det.Item("code")
            row.Item("barcode") = det.Item("barcode")
            row.Item("cost") = det.Item("avg_cost")
            row.Item("package_group_name") = "General"
            row.Item("change_qty") = True
            row.Item("bill_no") = Bill_no
            dst_selection.AcceptChanges()
            Update_unit_Price()
            Refresh_Qty()
        End If
    End Sub
End Class
