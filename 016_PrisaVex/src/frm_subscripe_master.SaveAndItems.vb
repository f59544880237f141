' Saves and edits customer subscription documents on the form. Save_Document writes one master row
' and four child tables (freeze periods, per-day delivery, package selections, per-day menu items)
' inside one SQL transaction, keyed by doc_ref. Each child table is rewritten by deleting its rows
' and reinserting from the screen. Button10_Click checks the form and then calls Save_Document,
' while the other handlers add or remove menu items and freeze rows, find documents or load
' customer addresses. They all work on the shared dst_doc dataset, the freeze grid and the day
' tabs of TabControl1, whose keys decide which day rows are saved.
Imports System.Data.SqlClient
Imports maxbootstrapwinformscontrols
Imports LanriDexModule
Imports LanriDex

Partial Public Class frm_subscripe_master
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Returns True only after Commit. On any exception the message is shown and the function falls
    ''' through to its default result, False, so callers such as Button10_Click show "Document
    ''' Saved" only on success.
    ''' </summary>
    Public Function Save_Document() As Boolean
        Dim doc_ref As String
        doc_ref = txt_doc_ref.Text
        Dim cn As SqlClient.SqlConnection = GetConnection(60)
        Dim cm As SqlClient.SqlCommand = cn.CreateCommand

        Try

            ' Items_Transactions is a form-level field. The Finally block disposes it on both the
            ' success and failure paths.
            Items_Transactions = cn.BeginTransaction
            cm.Connection = cn
            ' cm is replaced by a fresh command and the transaction is attached to it. From here
            ' on this one command runs every statement, with its parameters cleared before each
            ' new statement, so each one runs inside the transaction.
            cm = cn.CreateCommand
            cm.Transaction = Items_Transactions
            ' An empty reference means a new document. Auto_Generate gets the transactional
            ' command, so the new reference is produced inside the same transaction as the inserts
            ' that use it.
            If doc_ref = "" Then
                doc_ref = Auto_Generate(cm, doc_type)
            End If
            ' Insert-or-update in one batch. @counter holds the number of master rows with this
            ' doc_ref. For a new reference it is 0 and the row is inserted; when a loaded document
            ' is saved again it is 1 and every column except doc_ref is overwritten.
            Dim Sqlstr As String = "declare @counter int ;set @counter =(Select count(*) from cust_subscription_master where doc_ref=@doc_ref) ;"
            Sqlstr += "if @counter = 0 begin "
            Sqlstr += "insert into cust_subscription_master (doc_ref, doc_date, cust_ref, package_name, from_date, to_date, duration, friday, saturday, sunday, monday, tuesday, wednesday, thursday,address_code,delivery_time,comment )"
            Sqlstr += " values (@doc_ref, @doc_date, @cust_ref, @package_name, @from_date, @to_date, @duration, @friday, @saturday, @sunday, @monday, @tuesday, @wednesday, @thursday,@address_code,@delivery_time,@comment )"
            Sqlstr += "end ;"
            Sqlstr += "if @counter > 0 begin "
            Sqlstr += "update  cust_subscription_master set  doc_date=@doc_date, cust_ref=@cust_ref, package_name=@package_name, from_date=@from_date, to_date=@to_date, duration=@duration, friday=@friday, saturday=@saturday, sunday=@sunday, monday=@monday, tuesday=@tuesday, wednesday=@wednesday, thursday=@thursday,address_code=@address_code,delivery_time=@delivery_time,comment =@comment   where doc_ref=@doc_ref"
            Sqlstr += " end;"
            cm.CommandType = CommandType.Text
            cm.CommandText = Sqlstr

            cm.Parameters.AddWithValue("@doc_ref", doc_ref)
            ' Dates are sent as strings formatted with GlobalDatedFromat rather than as DateTime
            ' values, so the server converts them to the column type.
            cm.Parameters.AddWithValue("@doc_date", Format(dt_doc_date.Value, GlobalDatedFromat))
            cm.Parameters.AddWithValue("@cust_ref", txt_cust_code.Text)
            cm.Parameters.AddWithValue("@package_name", txt_package_name.Text)
            cm.Parameters.AddWithValue("@from_date", Format(dt_from_date.Value, GlobalDatedFromat))
            cm.Parameters.AddWithValue("@to_date", Format(dt_to_date.Value, GlobalDatedFromat))
            cm.Parameters.AddWithValue("@duration", nm_duration.Value)
            ' The Checked Boolean values are sent as bit parameters, one per weekday flag in the
            ' master row.
            cm.Parameters.AddWithValue("@friday", chk_fri.Checked)
            cm.Parameters.AddWithValue("@saturday", chk_sat.Checked)
            cm.Parameters.AddWithValue("@sunday", chk_sun.Checked)
            cm.Parameters.AddWithValue("@monday", chk_mon.Checked)
            cm.Parameters.AddWithValue("@tuesday", chk_tue.Checked)
            cm.Parameters.AddWithValue("@wednesday", chk_wed.Checked)
            cm.Parameters.AddWithValue("@thursday", chk_thu.Checked)
            cm.Parameters.AddWithValue("@address_code", cmb_day_address.SelectedValue)
            ' The master row always stores an empty delivery time. The real times are stored per
            ' day in cust_subscription_delivery below.
            cm.Parameters.AddWithValue("@delivery_time", "")
            cm.Parameters.AddWithValue("@comment", cmb_comments.Text)

            cm.ExecuteNonQuery()

            ' Freeze rows are replaced wholesale: old rows are deleted and the grid contents are
            ' reinserted. Because this happens inside the transaction, the delete and the inserts
            ' take effect together at Commit.
            cm.Parameters.Clear()
            cm.CommandText = "delete from cust_subscription_freez where doc_ref=@doc_ref"
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@doc_ref", doc_ref)
            cm.ExecuteNonQuery()

            ' Cell values go to the database as they are; the fromdate and todate cells hold
            ' strings formatted in Button1_Click.
            For Each fr_row As DataGridViewRow In dg_freez.Rows
                Sqlstr = ""
                Sqlstr = "insert into cust_subscription_freez (doc_ref, fromdate, todate, reason) values (@doc_ref, @fromdate, @todate, @reason)"
                cm.Parameters.Clear()
                cm.CommandText = Sqlstr
                cm.CommandType = Data.CommandType.Text
                cm.Parameters.AddWithValue("@doc_ref", doc_ref)
                cm.Parameters.AddWithValue("@fromdate", fr_row.Cells("fromdate").Value)
                cm.Parameters.AddWithValue("@todate", fr_row.Cells("todate").Value)
                cm.Parameters.AddWithValue("@reason", fr_row.Cells("reason").Value)
                cm.ExecuteNonQuery()
            Next


            cm.Parameters.Clear()
            cm.CommandText = "delete from cust_subscription_delivery where doc_ref=@doc_ref"
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@doc_ref", doc_ref)
            cm.ExecuteNonQuery()

            ' Only delivery rows whose day_name matches the key of an existing tab are written.
            ' Rows for days that no longer have a tab are dropped from the rewritten table.
            For Each row As DataRow In dst_doc.Tables("delivery").Rows
                If TabControl1.TabPages.ContainsKey(row("day_name")) Then

                    ' Button10_Click runs the same missing-data check before saving. Here it only
                    ' prompts and switches to that day's tab, and the insert below still runs.
                    If mycon.IsNull(row("address_code"), "") = "" Or mycon.IsNull(row("delivery_time"), "") = "" Then

                        MsgBox("please ,fill missing data ", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        TabControl1.SelectedTab = TabControl1.TabPages(row("day_name"))
                    End If

                    Sqlstr = "insert into cust_subscription_delivery (doc_ref, day_name, address_code, delivery_time, note) values (@doc_ref, @day_name, @address_code, @delivery_time, @note)"
                    cm.Parameters.Clear()
                    cm.CommandText = Sqlstr
                    cm.CommandType = Data.CommandType.Text
                    cm.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cm.Parameters.AddWithValue("@day_name", row("day_name"))
                    cm.Parameters.AddWithValue("@address_code", row("address_code"))
                    cm.Parameters.AddWithValue("@delivery_time", row("delivery_time"))
                    ' A null note is replaced with an empty string through mycon.IsNull before
                    ' being sent.
                    cm.Parameters.AddWithValue("@note", mycon.IsNull(row("note"), ""))
                    cm.ExecuteNonQuery()

                End If

            Next


            cm.Parameters.Clear()
            cm.CommandText = "delete from cust_subscription_package_selection where doc_ref=@doc_ref"
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@doc_ref", doc_ref)
            cm.ExecuteNonQuery()

            ' Only packages with a positive quantity are stored. For example, a row with qty 0 is
            ' skipped and a row with qty 2 becomes one selection row.
            For Each row As DataRow In dst_package.Tables(0).Rows
                If row("qty") > 0 Then

                    Sqlstr = "insert into cust_subscription_package_selection (doc_ref, package_id, qty, note) values (@doc_ref, @package_id, @qty, @note)"
                    cm.Parameters.Clear()
                    cm.CommandText = Sqlstr
                    cm.CommandType = Data.CommandType.Text
                    cm.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cm.Parameters.AddWithValue("@package_id", row("id"))
                    cm.Parameters.AddWithValue("@qty", row("qty"))
                    cm.Parameters.AddWithValue("@note", row("note"))
                    cm.ExecuteNonQuery()
                End If
            Next

            cm.Parameters.Clear()
            cm.CommandText = "delete from cust_subscription_details where doc_ref=@doc_ref"
            cm.CommandType = CommandType.Text
            cm.Parameters.AddWithValue("@doc_ref", doc_ref)
            cm.ExecuteNonQuery()

            ' Tables(1) holds the per-day menu items that btn_add_item_Click adds. The same
            ' tab-key filter applies, so items for a removed day are not saved.
            For Each row As DataRow In dst_doc.Tables(1).Rows
                If TabControl1.TabPages.ContainsKey(row("day_name")) Then

                    Sqlstr = "insert into cust_subscription_details (doc_ref, day_name, item_code, barcode, qty, avg_cost,comment) values (@doc_ref, @day_name, @item_code, @barcode, @qty, @avg_cost,@comment)"
                    cm.Parameters.Clear()
                    cm.CommandText = Sqlstr
                    cm.CommandType = Data.CommandType.Text
                    cm.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cm.Parameters.AddWithValue("@day_name", row("day_name"))
                    cm.Parameters.AddWithValue("@item_code", row("item_code"))
                    cm.Parameters.AddWithValue("@barcode", row("barcode"))
                    cm.Parameters.AddWithValue("@qty", row("qty"))
                    cm.Parameters.AddWithValue("@avg_cost", row("avg_cost"))
                    cm.Parameters.AddWithValue("@trn", row("trn"))
                    cm.Parameters.AddWithValue("@comment", row("comment"))
                    cm.ExecuteNonQuery()
                End If
            Next
            ' After Commit the reference is written back to txt_doc_ref. The next save of the same
            ' document then takes the update branch instead of generating a new reference.
            Items_Transactions.Commit()
            txt_doc_ref.Text = doc_ref
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlClient.SqlConnection.ClearAllPools()
                End If
            End If
            cn.Dispose()
            cm.Dispose()
            GC.Collect()
            Return True

        Catch ex As Exception

            Try
                Items_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch inner_ex As SqlClient.SqlException
            End Try
        Finally
            ' Disposing after a Commit leaves the saved data intact. If the code failed before
            ' Commit, disposing the uncommitted SqlTransaction rolls back the delete and insert
            ' statements.
            If Not IsNothing(Items_Transactions) Then
                Items_Transactions.Dispose()
            End If
            GC.Collect()
        End Try
    End Function

    ''' <summary>
    ''' Reloads the menu of the tab being switched to, using the tab's Text as the day name. The
    ''' reload is skipped until Loaded is set, so tabs created while the form is loading do not
    ''' trigger it.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        If Not Loaded Then
            Exit Sub
        End If

        If Not IsNothing(e.TabPage) Then
            Load_Day_Menu(e.TabPage.Text)
            SetPage(e.TabPage)
        End If

    End Sub

    ''' <summary>
    ''' Adds one picked item to the current day's menu. It works only when the company business type
    ''' is SUP.
    ''' </summary>
    Private Sub btn_add_item_Click(sender As Object, e As EventArgs) Handles btn_add_item.Click

        If Business_type <> LanriDex.LanriDex.BusinessType.SUP Then
            MsgBox("Please,check your bussiness type in company master settings", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub

        End If


        Try

            Dim Items_Help As New Items_HelpBarcode(False, Nothing, False)
            Items_Help.Find_Item_Master = False
            Items_Help.TXTFIND.Text = ""
            Items_Help.BringToFront()
            Items_Help.TXTFIND.Focus()
            ' On OK, the picker's current row becomes a new detail row with qty 1. Missing
            ' nutrition values default to 0, and day_name is set from the selected tab's Text.
            If Items_Help.ShowDialog = DialogResult.OK Then

                Dim ssrow As DataRow = dst_doc.Tables(1).Rows.Add()
                ssrow("NAME") = Items_Help.DataGridView1.CurrentRow.Cells("name").Value
                ssrow("descr") = Items_Help.DataGridView1.CurrentRow.Cells("descr").Value
                ssrow("item_code") = Items_Help.DataGridView1.CurrentRow.Cells("code").Value
                ssrow("barcode") = Items_Help.DataGridView1.CurrentRow.Cells("bar_code").Value
                ssrow("qty") = 1
                ssrow("calories") = mycon.IsNull(Items_Help.DataGridView1.CurrentRow.Cells("calories").Value, 0)
                ssrow("fat") = mycon.IsNull(Items_Help.DataGridView1.CurrentRow.Cells("fat").Value, 0)
                ssrow("carbs") = mycon.IsNull(Items_Help.DataGridView1.CurrentRow.Cells("carbs").Value, 0)
                ssrow("protein") = mycon.IsNull(Items_Help.DataGridView1.CurrentRow.Cells("protein").Value, 0)
                ssrow("category") = get_item_category(ssrow("item_code"))
                ssrow("day_name") = TabControl1.SelectedTab.Text
                ssrow("status") = "new"
                ' AcceptChanges marks the new row as unchanged. Save_Document does not depend on
                ' row states because it deletes and reinserts all detail rows.
                dst_doc.Tables(1).AcceptChanges()

                Load_Day_Menu(TabControl1.SelectedTab.Text)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Looks up the category in two steps: the item's group_a code in sc_mast, then that group's
    ''' name in sc_groups. It returns "" when nothing matches, when item_code is Nothing (sent as
    ''' ""), or after a SqlException has been reported.
    ''' </summary>
    Function get_item_category(ByVal item_code As String) As String
        Dim categoryName As String = ""
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim cmd_Str As String = "select name from sc_groups where code=(select group_a from sc_mast where code=@item_code);"
            Dim cmd As New SqlClient.SqlCommand(cmd_Str, cn)
            cmd.Parameters.AddWithValue("@item_code", If(item_code, ""))
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                categoryName = dt.Rows(0)("name")
            End If
            dt.Dispose()
            cmd.Dispose()
            cn.Close()
            Return categoryName
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return categoryName
        End Try

    End Function

    ''' <summary>
    ''' Recalculates the end date and, if chk_aplly_to_all is checked, applies the address to all
    ''' days before any checks run, so validation and saving see the updated values.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click


        'calculate end date
        Calculate_End_Date(Nothing, dt_from_date.Value)
        If chk_aplly_to_all.Checked Then
            SetApply_To_All_Address()
        End If

        'check at least one pakage
        If TabControl1.TabPages.Count = 0 Then
            MsgBox("please,select package day's !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        'check customer selection
        If txt_cust_code.Text = "" Then
            MsgBox("please,choose customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If


        'check delivery method selection
        If cmb_delivery_method.SelectedValue = "" Or cmb_day_address.SelectedValue = "" Then
            MsgBox("please,choose customer delivery information!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim save_doc As Boolean = True
        ' Stops at the first tab-listed day whose address or time is missing and marks that tab
        ' red. Days that pass get their tab color reset to the form's color, which clears a red
        ' mark left by an earlier attempt.
        For Each row As DataRow In dst_doc.Tables("delivery").Rows
            If TabControl1.TabPages.ContainsKey(row("day_name")) Then

                If mycon.IsNull(row("address_code"), "") = "" Or mycon.IsNull(row("delivery_time"), "") = "" Then

                    TabControl1.SelectedTab = TabControl1.TabPages(row("day_name"))
                    TabControl1.SelectedTab.BackColor = Color.Red

                    MsgBox("please ,fill missing data", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    TabControl1.SelectedTab = TabControl1.TabPages(row("day_name"))
                    Exit Sub
                End If
                TabControl1.TabPages(row("day_name")).BackColor = Me.BackColor

            End If
        Next
        If save_doc Then
            If Save_Document() Then
                MsgBox("Document Saved", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)


            End If
        End If

        ' The typed comment is stored before Load_comments and restored afterwards, so reloading
        ' the comment list keeps the text the user entered.
        Dim commnent As String = cmb_comments.Text
        Load_comments()

        cmb_comments.Text = commnent

    End Sub

    ''' <summary>
    ''' Fills cmb_day_address with the customer's addresses. The value is address_code, and the
    ''' display text looks like "[Home] -&gt; City:A Block:B Road:C Building:D flat:E"; isnull turns
    ''' any missing city, block, road, building or flat into an empty string.
    ''' </summary>
    Public Sub load_customer_address(ByVal cust_code As String)
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim cmd_Str As String = "select address_code,('['+address_name+']' + ' -> City:'+ isnull(city,'') + ' Block:'+isnull(block,'') + ' Road:'+isnull(road,'') + ' Building:'+isnull(building,'') + ' flat:'+isnull(Flat,'') ) as Address from cust_address_master  where cust_code=@cust_code;"
            Dim cmd As New SqlClient.SqlCommand(cmd_Str, cn)
            cmd.Parameters.AddWithValue("@cust_code", If(cust_code, ""))
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cn.Close()
            ' DataSource is set before DisplayMember and ValueMember, then the combo switches to
            ' the "Address" text and the address_code value.
            cmb_day_address.DataSource = dt
            cmb_day_address.DisplayMember = "Address"
            cmb_day_address.ValueMember = "address_code"
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' The form is cleared before the chosen document loads, so no rows from the previous document
    ''' mix into it. A null doc_ref cell is passed on as "".
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim find_doc As New frm_find_subscription

        If find_doc.ShowDialog = DialogResult.OK Then
            If Not IsNothing(find_doc.DataGridView1.CurrentRow) Then
                ClearForm()
                Load_Document(mycon.IsNull(find_doc.DataGridView1.CurrentRow.Cells("doc_ref").Value, ""))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Commits pending cell edits in dst_doc as unchanged rows whenever a bound cell value changes.
    ''' </summary>
    Private Sub MyCellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


        If Not IsNothing(dst_doc) Then
            dst_doc.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected row from the current day's grid. AcceptChanges then commits any pending
    ''' deletion in dst_doc.
    ''' </summary>
    Private Sub btn_remove_item_Click(sender As Object, e As EventArgs) Handles btn_remove_item.Click
        If Not IsNothing(Current_Day_Grid) Then
            If Not IsNothing(Current_Day_Grid.CurrentRow) Then
                Current_Day_Grid.Rows.Remove(Current_Day_Grid.CurrentRow)
                dst_doc.AcceptChanges()
                Current_Day_Grid.Refresh()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Deletion is a soft delete: the master row gets doc_status 'D' and no rows are removed. The
    ''' document is then reloaded to show its new status. Nothing happens when no document reference
    ''' is present or the user answers No.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        Try
            If txt_doc_ref.Text <> "" Then
                If MsgBox("are you sure want to delete selected subscripton?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                    Dim sql_str As String
                    sql_str = "update   cust_subscription_master  set doc_status='D'   where doc_ref=@doc_ref;"
                    Dim cn As SqlClient.SqlConnection = GetConnection(60)
                    Dim cmd As New SqlClient.SqlCommand(sql_str, cn)
                    cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                    cmd.ExecuteNonQuery()
                    cn.Close()
                    MsgBox("Document deleted", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Load_Document(txt_doc_ref.Text)

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The freeze dialog opens with the subscription's start and end dates. The new row is added
    ''' positionally as from date, to date and reason, so the freeze table's column order must
    ''' match. The end date is then recomputed with the new freeze list.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim freez_form As New frm_subscripe_freez
        freez_form.dt_sub_from.Value = dt_from_date.Value
        freez_form.dt_sub_to.Value = dt_to_date.Value

        If freez_form.ShowDialog = DialogResult.OK Then
            Dim dst_freez As DataTable = dg_freez.DataSource
            dst_freez.Rows.Add(Format(freez_form.dt_from.Value, GlobalDatedFromat),
                              Format(freez_form.dt_to.Value, GlobalDatedFromat),
                              freez_form.TextBox1.Text)

            dg_freez.DataSource = dst_freez
            dg_freez.EndEdit()
            dg_freez.Refresh()

            Calculate_End_Date(Nothing, dt_from_date.Value)
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected freeze period and recomputes the end date with the remaining periods.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        If Not IsNothing(dg_freez.CurrentRow) Then

            Dim dst_freez As DataTable = dg_freez.DataSource
            dg_freez.Rows.Remove(dg_freez.CurrentRow)

            dg_freez.EndEdit()
            dg_freez.Refresh()
            Calculate_End_Date(Nothing, dt_from_date.Value)
        End If


    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_amt.TextChanged

    End Sub
End Class
