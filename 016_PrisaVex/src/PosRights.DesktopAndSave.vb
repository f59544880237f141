' Keeps a POS role's user rights and its set of desktop reports. load_desktop reads every report
' plus the ids already assigned to a role in one batch, ticks the assigned rows in a "choose"
' column and binds them to dg_desktop. Button10_Click upserts the PosUserRights row from the
' form's check boxes, runs Update_New_User_Right on the same connection, then calls
' update_desktop. update_desktop rewrites the role's report assignments from the ticked grid rows
' inside one transaction and signals failure through desktopSaveFailed instead of throwing.
' load_desktop takes the role code as an argument, while both save paths read it from
' txt_code.Text, so the grid must be loaded for the code currently in that box.
Imports System.Data.SqlClient

Partial Public Class PosRights
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Set to False at the start of every update_desktop call and to True only in its outer Catch,
    ''' so Button10_Click can read it right after the call. If update_desktop leaves early because
    ''' no connection is returned, the flag stays False.
    ''' </summary>
    Private desktopSaveFailed As Boolean

    ''' <summary>
    ''' Fills the report grid for one role from a single round trip that returns two result sets,
    ''' which are read by position as tables 0 and 1. Any error is shown in a message box and not
    ''' rethrown, and the grid keeps whatever it was bound to before.
    ''' </summary>
    Public Sub load_desktop(role_code As String)
        Try
            ' A Nothing connection ends the method without any message and leaves the grid
            ' unchanged.
            Using Conn = Code.GetConnection(60)
                If Conn Is Nothing Then Exit Sub

                ' The first SELECT forces choose to bit 0, so the column comes back as Boolean and
                ' every report starts unticked. The second returns only the role's assigned ids.
                ' The statement order matters because the results are picked out by table index
                ' below.
                Dim Str As String =
        "SELECT CONVERT(bit,0) AS choose, report_id, report_name FROM sys_desktop_master;" &
        "SELECT report_id FROM sys_desktop_rolles WHERE roll_code = @roll_code;"

                Dim ds As New DataSet()
                Using Cmd As New SqlCommand(Str, Conn)
                    Cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the batch run with no time limit.
                    Cmd.CommandTimeout = 0
                    ' The role code is sent as VarChar(50), the same type and size that
                    ' update_desktop uses when it writes the assignments.
                    Cmd.Parameters.Add("@roll_code", SqlDbType.VarChar, 50).Value = role_code
                    Using Da As New SqlDataAdapter(Cmd)
                        ' Fill maps each result set of the batch to its own DataTable in the order
                        ' the SELECTs run.
                        Da.Fill(ds)
                    End Using
                End Using

                ' Guards against a batch that returned fewer than two result sets, since both
                ' tables are indexed directly below.
                If ds Is Nothing OrElse ds.Tables.Count < 2 Then Exit Sub

                Dim masterTable As DataTable = ds.Tables(0)
                Dim selectedRolesTable As DataTable = ds.Tables(1)

                ' A set makes each lookup below a direct hash test and folds duplicate assignment
                ' rows into one entry. Null ids are skipped, so they never tick a report.
                Dim selectedIds As New HashSet(Of Integer)
                For Each r As DataRow In selectedRolesTable.Rows
                    If Not IsDBNull(r("report_id")) Then
                        ' A value that cannot convert to Integer throws here, and the outer Catch
                        ' reports it before the grid is bound.
                        selectedIds.Add(CType(r("report_id"), Integer))
                    End If
                Next

                ' Use the current row order already returned by SQL.
                ' Do not enforce a client-side business order.
                For Each mr As DataRow In masterTable.Rows
                    ' A null report_id in the master table throws on this cast, so the grid is
                    ' never rebound to this DataSet.
                    Dim rid As Integer = CType(mr("report_id"), Integer)
                    If selectedIds.Contains(rid) Then
                        ' Only matches are set. Every other row keeps the 0 from SQL. Example:
                        ' master ids 1, 2 and 3 with id 2 assigned gives a ticked row 2 and
                        ' unticked rows 1 and 3.
                        mr("choose") = True
                    End If
                Next
                ' Accepting the changes makes the pre-ticked rows count as Unchanged, so later
                ' RowState values reflect only the user's edits.
                masterTable.AcceptChanges()

                dg_desktop.DataSource = ds
                dg_desktop.DataMember = masterTable.TableName

                ' The id column is hidden but must stay in the grid, because update_desktop reads
                ' report_id from each grid row's cells when it inserts assignments.
                If dg_desktop.Columns.Contains("report_id") Then
                    dg_desktop.Columns("report_id").Visible = False
                End If

                If dg_desktop.Columns.Contains("report_name") Then
                    ' With the id hidden and the name read-only, choose is the only visible column
                    ' the user can edit.
                    dg_desktop.Columns("report_name").ReadOnly = True
                End If

            End Using
        Catch ex As Exception
            ' Errors stop here and are not rethrown, so a caller cannot tell a failed load from a
            ' successful one.
            Code.MsgBox("load_desktop failed: " & ex.Message, ,, vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the role's whole assignment set. It deletes every row for the code in txt_code,
    ''' then inserts one row for each ticked grid row, all in one transaction. Errors are caught,
    ''' shown, and recorded in desktopSaveFailed for Button10_Click.
    ''' </summary>
    Public Sub update_desktop()
        ' The flag is reset first so a failure from an earlier save does not carry over into this
        ' one.
        desktopSaveFailed = False
        Try
            Using Conn = Code.GetConnection(60)
                If Conn Is Nothing Then Exit Sub

                ' Running the delete and the inserts in one transaction means a failure part way
                ' through keeps the role's previous assignments rather than leaving a partial set.
                Using Tr = Conn.BeginTransaction
                    Try
                        Using Cmd As New SqlCommand
                            Cmd.Connection = Conn
                            Cmd.Transaction = Tr
                            Cmd.CommandType = CommandType.Text
                            Cmd.CommandTimeout = 0
                            Cmd.Parameters.Clear()

                            ' Deleting everything first is what removes rows the user unticked. It
                            ' also means a ticked report cannot be inserted twice for the role.
                            Cmd.CommandText = "DELETE FROM sys_desktop_rolles WHERE roll_code = @roll_code"
                            ' The code comes from txt_code.Text, not from the argument given to
                            ' load_desktop, so the grid's ticks are saved under whatever role the
                            ' text box holds now.
                            Cmd.Parameters.Add("@roll_code", SqlDbType.VarChar, 50).Value = txt_code.Text
                            Cmd.ExecuteNonQuery()

                            For Each row As DataGridViewRow In dg_desktop.Rows
                                ' The placeholder row for new entries holds no report and is
                                ' skipped.
                                If row.IsNewRow Then Continue For

                                Dim choosed As Boolean = False
                                ' The cell's text is parsed rather than cast. A Boolean True gives
                                ' "True" and parses as ticked, while DBNull gives "" and a value
                                ' such as "1" also fails to parse, so both count as unticked.
                                If row.Cells("choose").Value IsNot Nothing Then
                                    Boolean.TryParse(row.Cells("choose").Value.ToString(), choosed)
                                End If

                                If Not choosed Then Continue For

                                ' The same command object is reused for every insert. Clearing
                                ' first stops a second @roll_code from being added to the
                                ' collection on the next pass.
                                Cmd.Parameters.Clear()
                                Cmd.CommandText =
                        "INSERT INTO sys_desktop_rolles (report_id, roll_code) " &
                        "VALUES (@report_id, @roll_code)"

                                ' A null or non-numeric report_id throws here, which rolls back
                                ' the delete as well as the earlier inserts.
                                Cmd.Parameters.Add("@report_id", SqlDbType.Int).Value = CType(row.Cells("report_id").Value, Integer)
                                Cmd.Parameters.Add("@roll_code", SqlDbType.VarChar, 50).Value = txt_code.Text
                                Cmd.ExecuteNonQuery()
                            Next
                        End Using

                        ' The commit runs only after every ticked row has been inserted.
                        Tr.Commit()
                    Catch ex As Exception
                        ' The rollback has its own empty Try, so an error during rollback cannot
                        ' replace the original exception. Throw then passes that exception on,
                        ' with its stack, to the outer Catch.
                        Try : Tr.Rollback() : Catch : End Try
                        Throw
                    End Try
                End Using
            End Using
        Catch ex As Exception
            ' Errors are shown here and not rethrown. desktopSaveFailed tells the form's save
            ' handler that the save failed.
            desktopSaveFailed = True
            ' The message box is the only report of the failure. Callers learn of it from
            ' desktopSaveFailed.
            Code.MsgBox("update_desktop failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
        End Try
    End Sub


    ''' <summary>
    ''' The header check box copies its state into every row's choose cell. Through the binding this
    ''' reaches the DataTable, and update_desktop reads the same cells when saving.
    ''' </summary>
    Private Sub chk_desktop_CheckedChanged(sender As Object, e As EventArgs) Handles chk_desktop.CheckedChanged
        For Each r As DataGridViewRow In dg_desktop.Rows
            r.Cells("choose").Value = chk_desktop.Checked
        Next
    End Sub


    ''' <summary>
    ''' The save handler runs only when CheckEmpty returns True and the user confirms. It then
    ''' upserts the rights row, runs Update_New_User_Right on the same connection, and saves the
    ''' report assignments as a separate step. A success message and a refresh follow only if that
    ''' last step did not fail.
    ''' </summary>
    Private Async Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        If Not CheckEmpty() = True Then Exit Sub
        ' Only a Yes answer continues. Any other result ends the handler without touching the
        ' database.
        If Code.MsgBox("Are you sure you want to save / update this POS user rights?", Nothing, Nothing, vbYesNo, vbOKOnly) = vbYes Then
            Try
                Using Conn = Code.GetConnection(60)
                    If Conn Is Nothing Then Exit Sub

                    ' Both Ensure calls run before the statement is built, because that statement
                    ' names the complimentary and business-incubator rights columns.
                    PosComplimentaryRepository.EnsureComplimentaryRightsColumnReady(Conn)
                    BusinessIncubatorRepository.EnsureBusinessIncubatorRightsColumnsReady(Conn)

                    Using Cmd = Conn.CreateCommand
                        Cmd.CommandType = CommandType.Text
                        Cmd.CommandTimeout = 0

                        Dim Str As String = String.Empty
                        ' The upsert is keyed on Code. An existing row is updated in place.
                        ' Otherwise a new row is inserted with its create date, while updates
                        ' stamp modifiy_date with GETDATE().
                        Str &= "IF EXISTS (SELECT 1 FROM PosUserRights WHERE Code = @Code)" & vbCrLf
                        Str &= "BEGIN" & vbCrLf
                        ' The UPDATE branch leaves Code and the create date alone. Every other
                        ' right is overwritten from the parameters below, so a right that gets no
                        ' parameter makes the statement fail.
                        Str &= "    UPDATE PosUserRights SET " &
                    "delete_posted_assembly_document=@delete_posted_assembly_document,post_assembly_document=@post_assembly_document," &
                    "allowchangecustlimit=@allowchangecustlimit,allowchoosepricelist=@allowchoosepricelist,allowchooseinventory=@allowchooseinventory," &
                    "allow_delete_item_master_Permanently=@allow_delete_item_master_Permanently,display_pos=@display_pos,Discount=@Discount,Prv=@Prv,VoidL=@VoidL,VoidRL=@VoidRL,Hold=@Hold,Linedisc=@Linedisc,Linediscp=@Linediscp," &
                    "Reprint=@Reprint,Repeat=@Repeat,Egoods=@Egoods,Loylcus=@Loylcus,qty=@qty,PayMode=@PayMode,Drawer=@Drawer,salrtn=@salrtn,defrtn=@defrtn," &
                    "excrtn=@excrtn,Report=@Report,cbill=@cbill,pchange=@pchange,void=@void,voidrtn=@voidrtn,ret=@ret,cashcol=@cashcol,shiftend=@shiftend," &
                    "Dayend=@Dayend,Posp=@Posp,Userp=@Userp,Inventory=@Inventory,Denomp=@Denomp,Name=@Name,CashIn=@CashIn,CashOut=@CashOut,NCashin=@ncashin,NCashOUT=@ncashout," &
                    "hdmaster=@hdmaster,loyalform=@loyalform,genvouch=@genvouch,vouchmast=@vouchmast,usrrights=@usrrights,ROLE=@ROLE,COMPANY=@COMPANY,USR=@USR,hr_alert_doc=@hr_alert_doc," &
                    "inv_reorder_alert=@inv_reorder_alert,post_pinv=@post_pinv,post_po=@post_po,post_grn=@post_grn,post_pr=@post_pr,post_salesinv=@post_salesinv,post_cashmemo=@post_cashmemo," &
                    "post_cashmemoreturn=@post_cashmemoreturn,post_salesreturn=@post_salesreturn,post_salesdelivery=@post_salesdelivery,post_damageissue=@post_damageissue,post_locationtransfere=@post_locationtransfere," &
                    "createposgrn=@createposgrn,delete_posted_DI=@delete_posted_DI,delete_posted_LT=@delete_posted_LT,delete_posted_IN=@delete_posted_IN,delete_posted_cm=@delete_posted_cm,delete_posted_cr=@delete_posted_cr,delete_posted_sr=@delete_posted_sr," &
                    "delete_posted_qu=@delete_posted_qu,delete_posted_dt=@delete_posted_dt,delete_posted_pinv=@delete_posted_pinv,delete_posted_grn=@delete_posted_grn," &
                    "delete_posted_po=@delete_posted_po,delete_posted_pr=@delete_posted_pr,post_sales_qutation=@post_sales_qutation,post_so=@post_so," &
                    "delete_posted_so=@delete_posted_so,post_slip_salary=@post_slip_salary,edit_pos_cust_information=@edit_pos_cust_information,reset_gift_card_balance=@reset_gift_card_balance," &
                    "modifiy_date=GETDATE(),change_sales_unit_price=@change_sales_unit_price,post_sq=@post_sq,post_close_inventory=@post_close_inventory," &
                    "delete_posted_close_inventory=@delete_posted_close_inventory,allow_change_item_vat_mode=@allow_change_item_vat_mode,allow_edit_cust_point=@allow_edit_cust_point,allow_expired_item_alert=@allow_expired_item_alert," &
                    "allow_edit_jewelery_item=@allow_edit_jewelery_item,see_other_emp_job=@see_other_emp_job,delete_manpower_order=@delete_manpower_order,delete_laborator_order=@delete_laborator_order," &
                    "delete_laborator_operation=@delete_laborator_operation,alllow_change_user_accounts=@alllow_change_user_accounts,delete_double_entery_manual=@delete_double_entery_manual,allow_edit_all_double_entery=@allow_edit_all_double_entery,allow_change_item_history_cost=@allow_change_item_history_cost," &
                    "allow_business_incubator=@allow_business_incubator,allow_business_incubator_supplier_edit=@allow_business_incubator_supplier_edit,allow_business_incubator_contract_edit=@allow_business_incubator_contract_edit,allow_business_incubator_contract_deactivate=@allow_business_incubator_contract_deactivate,allow_business_incubator_contract_delete=@allow_business_incubator_contract_delete,allow_business_incubator_item_add=@allow_business_incubator_item_add,allow_business_incubator_item_view=@allow_business_incubator_item_view,allow_business_incubator_item_group_attach=@allow_business_incubator_item_group_attach,allow_business_incubator_shelf_rent_invoice=@allow_business_incubator_shelf_rent_invoice,allow_pos_complimentary=@allow_pos_complimentary WHERE Code=@Code;" & vbCrLf
                        Str &= "END" & vbCrLf
                        Str &= "ELSE" & vbCrLf
                        Str &= "BEGIN" & vbCrLf
                        ' The INSERT column list and the VALUES list have to stay in the same
                        ' order. Adding a right means adding it to both lists, to the UPDATE
                        ' branch, and to the parameters below.
                        Str &= "    INSERT INTO PosUserRights (delete_posted_assembly_document,post_assembly_document,edit_pos_cust_information,allowchangecustlimit," &
                    "allow_delete_item_master_Permanently,display_pos,Discount,Prv,VoidL,VoidRL,Hold,Linedisc,Linediscp,Reprint,Repeat,Egoods,Loylcus,qty,PayMode,Drawer,salrtn,defrtn,excrtn,Report,cbill,pchange,void,voidrtn,ret,cashcol,shiftend,Dayend,Posp,Userp,Inventory,Denomp,Code,Name," &
                    "CashIn,CashOut,NCashin,NCashOUT,hdmaster,loyalform,genvouch,vouchmast,usrrights,ROLE,COMPANY,USR,CREATE_dATE,hr_alert_doc,inv_reorder_alert,allowchoosepricelist," &
                    "allowchooseinventory,post_pinv,post_po,post_grn,post_pr,post_salesinv,post_cashmemo,post_cashmemoreturn,post_salesreturn,post_salesdelivery,post_damageissue,post_locationtransfere,createposgrn,delete_posted_DI,delete_posted_LT,delete_posted_IN," &
                    "delete_posted_cm,delete_posted_cr,delete_posted_sr,delete_posted_qu,delete_posted_dt,delete_posted_pinv,delete_posted_grn,delete_posted_po,delete_posted_pr," &
                    "post_sales_qutation,post_so,delete_posted_so,post_slip_salary,reset_gift_card_balance,change_sales_unit_price,post_sq,post_close_inventory,delete_posted_close_inventory," &
                    "allow_change_item_vat_mode,allow_edit_cust_point,allow_expired_item_alert,allow_edit_jewelery_item,see_other_emp_job,delete_manpower_order,delete_laborator_order," &
                    "delete_laborator_operation,alllow_change_user_accounts,delete_double_entery_manual,allow_edit_all_double_entery,allow_change_item_history_cost,allow_business_incubator,allow_business_incubator_supplier_edit,allow_business_incubator_contract_edit,allow_business_incubator_contract_deactivate,allow_business_incubator_contract_delete,allow_business_incubator_item_add,allow_business_incubator_item_view,allow_business_incubator_item_group_attach,allow_business_incubator_shelf_rent_invoice,allow_pos_complimentary) " & vbCrLf &
                    "    VALUES (@delete_posted_assembly_document,@post_assembly_document,@edit_pos_cust_information,@allowchangecustlimit," &
                    "@allow_delete_item_master_Permanently,@display_pos,@Discount,@Prv,@VoidL,@VoidRL,@Hold,@Linedisc,@Linediscp," &
                    "@Reprint,@Repeat,@Egoods,@Loylcus,@qty,@PayMode,@Drawer,@salrtn,@defrtn,@excrtn,@Report,@cbill,@pchange,@void,@voidrtn,@ret,@cashcol,@shiftend,@Dayend,@Posp,@Userp,@Inventory,@Denomp,@Code,@Name," &
                              "@cashin,@cashout,@ncashin,@ncashout,@hdmaster,@loyalform,@genvouch,@vouchmast,@usrrights,@ROLE,@COMPANY,@USR,@CREATE_dATE,@hr_alert_doc,@inv_reorder_alert,@allowchoosepricelist," &
                              "@allowchooseinventory,@post_pinv,@post_po,@post_grn,@post_pr,@post_salesinv,@post_cashmemo,@post_cashmemoreturn,@post_salesreturn,@post_salesdelivery,@post_damageissue,@post_locationtransfere,@createposgrn,@delete_posted_DI,@delete_posted_LT,@delete_posted_IN," &
                              "@delete_posted_cm,@delete_posted_cr,@delete_posted_sr,@delete_posted_qu,@delete_posted_dt,@delete_posted_pinv,@delete_posted_grn,@delete_posted_po,@delete_posted_pr," &
                              "@post_sales_qutation,@post_so,@delete_posted_so,@post_slip_salary,@reset_gift_card_balance,@change_sales_unit_price,@post_sq,@post_close_inventory,@delete_posted_close_inventory," &
                              "@allow_change_item_vat_mode,@allow_edit_cust_point,@allow_expired_item_alert,@allow_edit_jewelery_item,@see_other_emp_job,@delete_manpower_order,@delete_laborator_order,@delete_laborator_operation,@alllow_change_user_accounts,@delete_double_entery_manual,@allow_edit_all_double_entery,@allow_change_item_history_cost,@allow_business_incubator,@allow_business_incubator_supplier_edit,@allow_business_incubator_contract_edit,@allow_business_incubator_contract_deactivate,@allow_business_incubator_contract_delete,@allow_business_incubator_item_add,@allow_business_incubator_item_view,@allow_business_incubator_item_group_attach,@allow_business_incubator_shelf_rent_invoice,@allow_pos_complimentary);" & vbCrLf
                        Str &= "END;" & vbCrLf

                        Cmd.CommandText = Str

                        ' AddWithValue infers each SQL type from the .NET value: strings go as
                        ' text, Checked Booleans as bit, and literal 1s as int.
                        Cmd.Parameters.AddWithValue("@Code", txt_code.Text)
                        Cmd.Parameters.AddWithValue("@Name", txt_name.Text)
                        ' This block and the ones after it send a fixed 1, so every role saved
                        ' from this form gets these rights whatever the form shows.
                        Cmd.Parameters.AddWithValue("@Prv", 1)
                        Cmd.Parameters.AddWithValue("@VoidL", 1)
                        Cmd.Parameters.AddWithValue("@VoidRL", 1)
                        Cmd.Parameters.AddWithValue("@Hold", 1)
                        Cmd.Parameters.AddWithValue("@Linediscp", 1)
                        Cmd.Parameters.AddWithValue("@Reprint", 1)
                        Cmd.Parameters.AddWithValue("@Repeat", 1)
                        Cmd.Parameters.AddWithValue("@Egoods", 1)
                        Cmd.Parameters.AddWithValue("@Loylcus", 1)
                        Cmd.Parameters.AddWithValue("@qty", 1)
                        Cmd.Parameters.AddWithValue("@PayMode", 1)
                        Cmd.Parameters.AddWithValue("@defrtn", 1)
                        Cmd.Parameters.AddWithValue("@excrtn", 1)
                        Cmd.Parameters.AddWithValue("@Report", 1)
                        Cmd.Parameters.AddWithValue("@void", 1)
                        Cmd.Parameters.AddWithValue("@voidrtn", 1)
                        Cmd.Parameters.AddWithValue("@ret", 1)
                        Cmd.Parameters.AddWithValue("@cashcol", 1)
                        Cmd.Parameters.AddWithValue("@shiftend", 1)
                        Cmd.Parameters.AddWithValue("@Posp", 1)
                        Cmd.Parameters.AddWithValue("@Userp", 1)
                        Cmd.Parameters.AddWithValue("@Inventory", 1)
                        Cmd.Parameters.AddWithValue("@Denomp", 1)
                        Cmd.Parameters.AddWithValue("@cashin", 1)
                        Cmd.Parameters.AddWithValue("@cashout", 1)
                        Cmd.Parameters.AddWithValue("@ncashin", 1)
                        Cmd.Parameters.AddWithValue("@ncashout", 1)
                        Cmd.Parameters.AddWithValue("@hdmaster", 1)
                        Cmd.Parameters.AddWithValue("@loyalform", 1)
                        Cmd.Parameters.AddWithValue("@genvouch", 1)
                        Cmd.Parameters.AddWithValue("@vouchmast", 1)
                        Cmd.Parameters.AddWithValue("@usrrights", 1)

                        ' USR and ROLE come from Code.usr_id and Code.role, not from the role
                        ' being edited, and COMPANY is always 1.
                        Cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                        Cmd.Parameters.AddWithValue("@ROLE", Code.role)
                        Cmd.Parameters.AddWithValue("@COMPANY", 1)
                        Cmd.Parameters.AddWithValue("@Discount", chk_pos_bill_discount.Checked)
                        Cmd.Parameters.AddWithValue("@Linedisc", chk_pos_line_discount.Checked)
                        Cmd.Parameters.AddWithValue("@Drawer", chk_pos_open_drawer.Checked)
                        Cmd.Parameters.AddWithValue("@salrtn", chk_pos_sales_return.Checked)
                        Cmd.Parameters.AddWithValue("@cbill", chk_cancel_bill.Checked)
                        Cmd.Parameters.AddWithValue("@pchange", chk_pos_change_item_price.Checked)
                        Cmd.Parameters.AddWithValue("@Dayend", chk_pos_dayend.Checked)
                        ' Now.Date drops the time of day. Only the INSERT branch uses this value.
                        ' Updates keep the original create date.
                        Cmd.Parameters.AddWithValue("@CREATE_DATE", Now.Date)
                        Cmd.Parameters.AddWithValue("@display_pos", chk_display_pos.Checked)
                        Cmd.Parameters.AddWithValue("@hr_alert_doc", chk_hr_alert_document.Checked)
                        Cmd.Parameters.AddWithValue("@inv_reorder_alert", chk_inv_reorder_alert.Checked)
                        Cmd.Parameters.AddWithValue("@allow_delete_item_master_Permanently", chk_Delete_Item_Master_Permanently.Checked)
                        Cmd.Parameters.AddWithValue("@allowchoosepricelist", chk_allowchoosepricelist.Checked)
                        Cmd.Parameters.AddWithValue("@allowchooseinventory", chk_allowchooseinventory.Checked)
                        Cmd.Parameters.AddWithValue("@allowchangecustlimit", chk_customer_limit.Checked)

                        Cmd.Parameters.AddWithValue("@post_pinv", chk_post_pinv.Checked)
                        Cmd.Parameters.AddWithValue("@post_po", chk_post_po.Checked)
                        Cmd.Parameters.AddWithValue("@post_grn", chk_post_grn.Checked)
                        Cmd.Parameters.AddWithValue("@post_pr", chk_post_pr.Checked)
                        Cmd.Parameters.AddWithValue("@post_salesinv", chk_post_salesinv.Checked)
                        Cmd.Parameters.AddWithValue("@post_cashmemo", chk_post_cashmemo.Checked)
                        Cmd.Parameters.AddWithValue("@post_cashmemoreturn", chk_post_cashmemoreturn.Checked)
                        Cmd.Parameters.AddWithValue("@post_salesreturn", chk_post_salesreturn.Checked)
                        Cmd.Parameters.AddWithValue("@post_salesdelivery", chk_post_salesdelivery.Checked)
                        Cmd.Parameters.AddWithValue("@post_damageissue", chk_post_damage_issue.Checked)
                        Cmd.Parameters.AddWithValue("@post_locationtransfere", chk_post_location_transfere.Checked)
                        Cmd.Parameters.AddWithValue("@createposgrn", chk_pos_grn.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_DI", chk_delete_damageIsuue.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_LT", chk_delete_location_transfere.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_IN", chk_delete_posted_in.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_cm", chk_delete_posted_cm.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_cr", chk_delete_posted_cr.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_sr", chk_delete_posted_sr.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_qu", chk_delete_posted_qu.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_dt", chk_delete_posted_Dt.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_pinv", chk_delete_posted_purchase_invoice.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_grn", chk_delete_posted_grn.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_po", chk_delete_posted_po.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_pr", chk_delete_posted_pr.Checked)
                        Cmd.Parameters.AddWithValue("@post_sales_qutation", chk_post_qutation.Checked)
                        Cmd.Parameters.AddWithValue("@post_so", chk_post_so.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_so", chk_delete_posted_so.Checked)
                        Cmd.Parameters.AddWithValue("@post_slip_salary", chk_post_salary_slip.Checked)
                        Cmd.Parameters.AddWithValue("@edit_pos_cust_information", chk_allow_edit_customer.Checked)
                        Cmd.Parameters.AddWithValue("@reset_gift_card_balance", chk_reset_gift_card_balance.Checked)
                        Cmd.Parameters.AddWithValue("@change_sales_unit_price", chk_change_unit_price.Checked)
                        Cmd.Parameters.AddWithValue("@post_sq", chk_post_sq.Checked)
                        Cmd.Parameters.AddWithValue("@post_close_inventory", chk_post_close_inventory.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_close_inventory", chk_delete_posted_close_inventory.Checked)
                        Cmd.Parameters.AddWithValue("@post_assembly_document", chk_post_assembly.Checked)
                        Cmd.Parameters.AddWithValue("@delete_posted_assembly_document", chk_delete_assembly.Checked)
                        Cmd.Parameters.AddWithValue("@allow_change_item_vat_mode", chk_allow_user_change_vat_mode.Checked)
                        Cmd.Parameters.AddWithValue("@allow_edit_cust_point", chk_allow_edit_cust_point.Checked)
                        Cmd.Parameters.AddWithValue("@allow_expired_item_alert", chk_expired_item_alert.Checked)
                        Cmd.Parameters.AddWithValue("@allow_edit_jewelery_item", chk_allow_edit_jewelery_items.Checked)
                        Cmd.Parameters.AddWithValue("@see_other_emp_job", chk_see_other_emp_job.Checked)
                        Cmd.Parameters.AddWithValue("@delete_manpower_order", chk_delete_manpower_order.Checked)
                        Cmd.Parameters.AddWithValue("@delete_laborator_order", chk_delete_laborator_order.Checked)
                        Cmd.Parameters.AddWithValue("@delete_laborator_operation", chk_delete_laborator_operation.Checked)
                        Cmd.Parameters.AddWithValue("@alllow_change_user_accounts", chk_alllow_change_user_accounts.Checked)
                        Cmd.Parameters.AddWithValue("@delete_double_entery_manual", chk_delete_double_entery_manual.Checked)
                        Cmd.Parameters.AddWithValue("@allow_edit_all_double_entery", chk_allow_edit_all_double_entery.Checked)
                        Cmd.Parameters.AddWithValue("@allow_change_item_history_cost", chk_allow_change_item_history_cost.Checked)
                        ' The statement names nine @allow_business_incubator parameters that are
                        ' not added in this method, so this call has to supply every one of them
                        ' before the statement runs.
                        AddBusinessIncubatorRightParameters(Cmd)
                        Cmd.Parameters.AddWithValue("@allow_pos_complimentary", chk_allow_pos_complimentary.Checked)

                        ' One call runs whichever branch the IF EXISTS test selects, so the same
                        ' parameter set must satisfy both the UPDATE and the INSERT.
                        Cmd.ExecuteNonQuery()
                    End Using

                    ' Runs on the same open connection after the upsert has been committed as a
                    ' plain statement with no transaction, so its failure does not undo the rights
                    ' row.
                    Update_New_User_Right(Conn)

                End Using
                ' This runs only after the rights connection is disposed, on its own connection
                ' and transaction. The rights row is therefore already committed whether or not
                ' the report assignments save. update_desktop reports its own errors and does not
                ' rethrow. On failure the handler stops here, without the success message.
                update_desktop()
                If desktopSaveFailed Then Exit Sub
                Code.MsgBox("Record updated successfully.", Nothing, Nothing, vbInformation, vbOKOnly)
                ' The form is cleared and the list reloaded only after both the rights and the
                ' report assignments have saved.
                clearall()
                Call fillgrid()

                ' BeginInvoke queues the theme and layout reload on the UI thread to run after
                ' this handler returns. It is skipped when ConfigurationInstance is Nothing.
                BeginInvoke(Sub()
                                Dim portal As PosConfiguration = PosConfiguration.ConfigurationInstance
                                If portal IsNot Nothing Then
                                    portal.LoadModuleTheme()
                                    portal.LoadDocumentLayoutControls()
                                End If
                            End Sub)

            Catch ex As Exception
                ' This catches failures from the Ensure calls, the upsert, Update_New_User_Right
                ' and the refresh steps. Errors from update_desktop never reach it because that
                ' method does not rethrow.
                Code.MsgBox("Saving POS user rights failed: " & ex.Message, Nothing, Nothing, vbCritical, vbOKOnly)
            End Try
        End If
    End Sub

End Class
