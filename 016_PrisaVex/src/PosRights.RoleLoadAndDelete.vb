' Fills the role-editing form from the selected grid row, turns loosely stored flag values into
' booleans, and deletes a role only after several checks. Selecting or double-clicking a row calls
' LoadSelectedRoleFromGrid. It sets the fixed checkboxes from named cells, then the
' incubator-right checkboxes, then loads the role's rows from sys_user_right into
' dt_new_user_right and calls load_desktop. dt_new_user_right is shared state:
' Get_New_User_Right_System and GetBoolRight read whatever it last loaded. Deleting requires
' CHECKUSED to pass, a guard against the signed-in role and a confirmation before the DELETE runs;
' fillgrid and clearall follow.
Imports System.Data.SqlClient
Imports PrisaVex.mycon
Partial Public Class PosRights
    Inherits MyFrmStyle

    ''' <summary>
    ''' Reads only the first selected row. Any exception stops filling at the failing field, so
    ''' controls set before it keep their new values and the rest keep whatever clearall left.
    ''' </summary>
    Private Sub LoadSelectedRoleFromGrid()
        Try
            If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then Return
            ' clearall runs before any field is written, so it cannot overwrite the values loaded
            ' below.
            clearall()
            Dim dr = DataGridView1.SelectedRows(0)
            chk_display_pos.Enabled = True
            ' CStr throws on a DBNull cell, which sends control to the catch before the name or
            ' any flag is loaded.
            txt_code.Text = CStr(dr.Cells("code").Value)
            ' The checkbox is disabled when the selected code equals Code.role ignoring case. The
            ' display_pos line further down still sets its Checked value from the row.
            If Code.role IsNot Nothing AndAlso Code.role.ToLower = txt_code.Text.ToLower Then
                chk_display_pos.Enabled = False
                chk_display_pos.Checked = False
            End If
            txt_name.Text = CStr(dr.Cells("name").Value)
            ' Each flag cell goes through mycon.IsNull with 0 and then ToBool. The cell name must
            ' match a grid column exactly, because the string indexer throws for an unknown column
            ' and the catch ends the load.
            chk_pos_bill_discount.Checked = ToBool(mycon.IsNull(dr.Cells("Discount").Value, 0))
            chk_pos_line_discount.Checked = ToBool(mycon.IsNull(dr.Cells("Line Discount Percentage").Value, 0))
            chk_pos_open_drawer.Checked = ToBool(mycon.IsNull(dr.Cells("Drawer").Value, 0))
            chk_pos_sales_return.Checked = ToBool(mycon.IsNull(dr.Cells("Sales Return").Value, 0))
            chk_pos_change_item_price.Checked = ToBool(mycon.IsNull(dr.Cells("Price Chnage").Value, 0))
            chk_pos_dayend.Checked = ToBool(mycon.IsNull(dr.Cells("Dayend").Value, 0))
            chk_display_pos.Checked = ToBool(mycon.IsNull(dr.Cells("display_pos").Value, 0))
            chk_hr_alert_document.Checked = ToBool(mycon.IsNull(dr.Cells("hr_alert_doc").Value, 0))
            chk_inv_reorder_alert.Checked = ToBool(mycon.IsNull(dr.Cells("inv_reorder_alert").Value, 0))
            chk_Delete_Item_Master_Permanently.Checked = ToBool(mycon.IsNull(dr.Cells("allow_delete_item_master_Permanently").Value, 0))
            chk_allowchooseinventory.Checked = ToBool(mycon.IsNull(dr.Cells("allowchooseinventory").Value, 0))
            chk_allowchoosepricelist.Checked = ToBool(mycon.IsNull(dr.Cells("allowchoosepricelist").Value, 0))
            chk_customer_limit.Checked = ToBool(mycon.IsNull(dr.Cells("allowchangecustlimit").Value, 0))
            chk_post_cashmemo.Checked = ToBool(mycon.IsNull(dr.Cells("post_cashmemo").Value, 0))
            chk_post_cashmemoreturn.Checked = ToBool(mycon.IsNull(dr.Cells("post_cashmemoreturn").Value, 0))
            chk_post_grn.Checked = ToBool(mycon.IsNull(dr.Cells("post_grn").Value, 0))
            chk_post_pinv.Checked = ToBool(mycon.IsNull(dr.Cells("post_pinv").Value, 0))
            chk_post_po.Checked = ToBool(mycon.IsNull(dr.Cells("post_po").Value, 0))
            chk_post_pr.Checked = ToBool(mycon.IsNull(dr.Cells("post_pr").Value, 0))
            chk_post_salesdelivery.Checked = ToBool(mycon.IsNull(dr.Cells("post_salesdelivery").Value, 0))
            chk_post_salesinv.Checked = ToBool(mycon.IsNull(dr.Cells("post_salesinv").Value, 0))
            chk_post_salesreturn.Checked = ToBool(mycon.IsNull(dr.Cells("post_salesreturn").Value, 0))
            chk_post_damage_issue.Checked = ToBool(mycon.IsNull(dr.Cells("post_damageissue").Value, 0))
            chk_post_location_transfere.Checked = ToBool(mycon.IsNull(dr.Cells("post_locationtransfere").Value, 0))
            chk_pos_grn.Checked = ToBool(mycon.IsNull(dr.Cells("createposgrn").Value, 0))
            chk_post_qutation.Checked = ToBool(mycon.IsNull(dr.Cells("post_sales_qutation").Value, 0))
            chk_delete_posted_grn.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_grn").Value, 0))
            chk_delete_damageIsuue.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_DI").Value, 0))
            chk_delete_location_transfere.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_LT").Value, 0))
            chk_delete_posted_cm.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_cm").Value, 0))
            chk_delete_posted_cr.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_cr").Value, 0))
            chk_delete_posted_Dt.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_dt").Value, 0))
            chk_delete_posted_in.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_IN").Value, 0))
            chk_delete_posted_po.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_po").Value, 0))
            chk_delete_posted_pr.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_pr").Value, 0))
            chk_delete_posted_sr.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_sr").Value, 0))
            chk_delete_posted_purchase_invoice.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_pinv").Value, 0))
            chk_delete_posted_qu.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_qu").Value, 0))
            chk_delete_posted_so.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_so").Value, 0))
            chk_post_so.Checked = ToBool(mycon.IsNull(dr.Cells("post_so").Value, 0))
            chk_post_salary_slip.Checked = ToBool(mycon.IsNull(dr.Cells("post_slip_salary").Value, 0))
            chk_allow_edit_customer.Checked = ToBool(mycon.IsNull(dr.Cells("edit_pos_cust_information").Value, 0))
            chk_reset_gift_card_balance.Checked = ToBool(mycon.IsNull(dr.Cells("reset_gift_card_balance").Value, 0))
            chk_change_unit_price.Checked = ToBool(mycon.IsNull(dr.Cells("change_sales_unit_price").Value, 0))
            chk_post_sq.Checked = ToBool(mycon.IsNull(dr.Cells("post_sq").Value, 0))
            chk_post_close_inventory.Checked = ToBool(mycon.IsNull(dr.Cells("post_close_inventory").Value, 0))
            chk_delete_posted_close_inventory.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_close_inventory").Value, 0))
            chk_post_assembly.Checked = ToBool(mycon.IsNull(dr.Cells("post_assembly_document").Value, 0))
            chk_delete_assembly.Checked = ToBool(mycon.IsNull(dr.Cells("delete_posted_assembly_document").Value, 0))
            chk_allow_user_change_vat_mode.Checked = ToBool(mycon.IsNull(dr.Cells("allow_change_item_vat_mode").Value, 0))
            chk_allow_edit_cust_point.Checked = ToBool(mycon.IsNull(dr.Cells("allow_edit_cust_point").Value, 0))
            chk_expired_item_alert.Checked = ToBool(mycon.IsNull(dr.Cells("allow_expired_item_alert").Value, 0))
            chk_allow_edit_jewelery_items.Checked = ToBool(mycon.IsNull(dr.Cells("allow_edit_jewelery_item").Value, 0))
            chk_see_other_emp_job.Checked = ToBool(mycon.IsNull(dr.Cells("see_other_emp_job").Value, 0))
            chk_delete_manpower_order.Checked = ToBool(mycon.IsNull(dr.Cells("delete_manpower_order").Value, 0))
            chk_delete_laborator_order.Checked = ToBool(mycon.IsNull(dr.Cells("delete_laborator_order").Value, 0))
            chk_delete_laborator_operation.Checked = ToBool(mycon.IsNull(dr.Cells("delete_laborator_operation").Value, 0))
            chk_alllow_change_user_accounts.Checked = ToBool(mycon.IsNull(dr.Cells("alllow_change_user_accounts").Value, 0))
            chk_delete_double_entery_manual.Checked = ToBool(mycon.IsNull(dr.Cells("delete_double_entery_manual").Value, 0))
            chk_allow_edit_all_double_entery.Checked = ToBool(mycon.IsNull(dr.Cells("allow_edit_all_double_entery").Value, 0))
            chk_allow_change_item_history_cost.Checked = ToBool(mycon.IsNull(dr.Cells("allow_change_item_history_cost").Value, 0))
            ' Incubator rights are loaded by code lookup rather than fixed names, so columns
            ' missing from the grid do not throw here.
            LoadBusinessIncubatorRightChecks(dr)
            chk_allow_pos_complimentary.Checked = ToBool(mycon.IsNull(dr.Cells("allow_pos_complimentary").Value, 0))
            chk_cancel_bill.Checked = ToBool(mycon.IsNull(dr.Cells("cbill").Value, 0))
            ' Rights 500 to 510 live in sys_user_right rather than the grid, so they are fetched
            ' per role code on every selection.
            load_new_user_right_system(txt_code.Text)
            load_desktop(txt_code.Text)
        Catch ex As Exception
            Code.MsgBox("Loading user rights from grid failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order: Nothing or DBNull, a real Boolean, blank text, integer text (nonzero is
    ''' True), Y/YES/TRUE, N/NO/FALSE, then Boolean.TryParse. For example, " 2 " gives True, "0"
    ''' gives False, and "1.0" or "T" fail every test and give False.
    ''' </summary>
    Private Function ToBool(value As Object) As Boolean
        If value Is Nothing OrElse IsDBNull(value) Then Return False
        If TypeOf value Is Boolean Then Return CBool(value)
        ' Trimming and upper-casing first let " yes " match "YES" and " -1 " parse as the integer
        ' -1, which is True.
        Dim s As String = value.ToString.Trim.ToUpperInvariant
        If s = "" Then Return False
        Dim number As Integer
        If Integer.TryParse(s, number) Then Return number <> 0
        If s = "Y" OrElse s = "YES" OrElse s = "TRUE" Then Return True
        If s = "N" OrElse s = "NO" OrElse s = "FALSE" Then Return False
        Dim result As Boolean
        If Boolean.TryParse(s, result) Then Return result
        Return False
    End Function

    ''' <summary>
    ''' Adds one parameter per right code, named "@" plus the code, so the command text must declare
    ''' exactly those names. A code with no checkbox is sent as False rather than left out.
    ''' </summary>
    Private Sub AddBusinessIncubatorRightParameters(cmd As SqlClient.SqlCommand)
        ' Called first so that _businessIncubatorChecks is populated before the lookups.
        EnsureBusinessIncubatorRightsControls()
        For Each rightCode In BusinessIncubatorRights.All()
            Dim checked = False
            If _businessIncubatorChecks.ContainsKey(rightCode) Then checked = _businessIncubatorChecks(rightCode).Checked
            cmd.Parameters.AddWithValue("@" & rightCode, checked)
        Next
    End Sub

    ''' <summary>
    ''' A right that has a checkbox but no grid column is forced to False, so no value from a
    ''' previously selected role remains. Codes with no checkbox are skipped.
    ''' </summary>
    Private Sub LoadBusinessIncubatorRightChecks(dr As DataGridViewRow)
        EnsureBusinessIncubatorRightsControls()
        For Each rightCode In BusinessIncubatorRights.All()
            If _businessIncubatorChecks.ContainsKey(rightCode) Then
                ' Columns.Contains guards the cell indexer, which would otherwise throw for an
                ' absent column.
                If DataGridView1.Columns.Contains(rightCode) Then
                    _businessIncubatorChecks(rightCode).Checked = ToBool(mycon.IsNull(dr.Cells(rightCode).Value, 0))
                Else
                    _businessIncubatorChecks(rightCode).Checked = False
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' SelectionChanged and DoubleClick both reload, so double-clicking the current row simply
    ''' loads it again.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        LoadSelectedRoleFromGrid()
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        LoadSelectedRoleFromGrid()
    End Sub

    ''' <summary>
    ''' Steps run in order: usage check, own-role guard, confirmation, delete, then refresh. Any
    ''' refusal returns before the database is touched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' CHECKUSED shows its own message on refusal or error, so none is shown here.
            If Not CHECKUSED() Then Return
            ' String.Equals returns False when Code.role is Nothing, so the guard does not block
            ' the delete in that case.
            If String.Equals(Code.role, txt_code.Text, StringComparison.OrdinalIgnoreCase) Then
                Code.MsgBox("Sorry, can not delete system right you are using now!", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return
            End If
            ' YesNo is passed as the fourth argument to Code.MsgBox; any answer other than Yes
            ' aborts.
            If Code.MsgBox("Are you sure you want delete this record?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return

            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                ' With no connection the handler returns silently, without refreshing the grid or
                ' showing a message.
                If con Is Nothing Then Return
                Using cmd = New SqlClient.SqlCommand("DELETE FROM posuserrights WHERE code=@code;", con)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 makes SqlCommand wait without limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = txt_code.Text
                    ' Only posuserrights rows are removed here; sys_user_right rows for the same
                    ' code are not touched by this statement.
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' fillgrid runs before clearall, and the success message comes last.
            fillgrid()
            clearall()
            Code.MsgBox("One record deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Code.MsgBox("Deleting POS user rights failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when no USERMAST row has USER_TYPE equal to txt_code.Text. A missing
    ''' connection or any exception returns False, so a database error blocks deletion too.
    ''' </summary>
    Public Function CHECKUSED() As Boolean
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return False
                Using cmd = New SqlClient.SqlCommand("SELECT 1 FROM USERMAST WHERE USER_TYPE=@code", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = txt_code.Text
                    ' SingleRow is enough, because only the existence of a row matters.
                    Using dr = cmd.ExecuteReader(CommandBehavior.SingleRow)
                        If dr IsNot Nothing AndAlso dr.HasRows Then
                            Code.MsgBox("Sorry, right is already in use.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If
                    End Using
                End Using
            End Using
            Return True
        Catch ex As Exception
            Code.MsgBox("CHECKUSED failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The dialog gets the role name as text and the role code through Tag, and blocks until
    ''' closed.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_user_pages.Click
        Dim f As New frm_sys_page_privilage
        f.txt_privilage_name.Text = txt_name.Text
        f.txt_privilage_name.Tag = txt_code.Text
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Stays Nothing until load_new_user_right_system runs, and is replaced on each call to it.
    ''' </summary>
    Public Property dt_new_user_right As DataTable
    ''' <summary>
    ''' Returns the _Value of the first row whose user_right_id matches, or Nothing when there is
    ''' none. If the table is Nothing, the resulting exception is caught and a message names the id.
    ''' </summary>
    Public Function Get_New_User_Right_System(rightId As Integer) As Object
        Try
            ' rightId is an Integer, so the filter is plain numeric text, for example
            ' "user_right_id=505".
            Dim dr() = dt_new_user_right.Select("user_right_id=" & rightId)
            If dr.Length > 0 Then
                Return dr(0)("_Value")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Code.MsgBox("Not Find Parameter Code :" & rightId, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' When no connection is returned, the method exits before the checkboxes are updated, so they
    ''' keep the previous role's values.
    ''' </summary>
    Public Sub load_new_user_right_system(role_code As String)
        Try
            Using con As SqlClient.SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then Return
                Dim strSql = "SELECT * FROM sys_user_right WHERE roll_code = @roll_code"
                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSql, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@roll_code", SqlDbType.VarChar, 50).Value = role_code
                    ' A new table is assigned before reading, so rows from a prior role never mix
                    ' with this one.
                    dt_new_user_right = New DataTable()
                    Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        dt_new_user_right.Load(dr)
                    End Using
                End Using
            End Using
            ' Each of ids 500 to 510 feeds one checkbox. A missing id yields Nothing, which is
            ' passed to mycon.IsNull with 0. An exception at one id leaves the later checkboxes
            ' unchanged.
            chk_allow_change_dc.Checked = GetBoolRight(500)
            chk_501.Checked = GetBoolRight(501)
            chk_502.Checked = GetBoolRight(502)
            chk_503.Checked = GetBoolRight(503)
            chk_504.Checked = GetBoolRight(504)
            chk_505.Checked = GetBoolRight(505)
            chk_506.Checked = GetBoolRight(506)
            chk_507.Checked = GetBoolRight(507)
            chk_508.Checked = GetBoolRight(508)
            chk_509.Checked = GetBoolRight(509)
            chk_510.Checked = GetBoolRight(510)
        Catch ex As Exception
            Code.MsgBox("load_new_user_right_system failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike ToBool, CBool throws for text such as "Y". The error is caught by
    ''' load_new_user_right_system's handler.
    ''' </summary>
    Private Function GetBoolRight(rightId As Integer) As Boolean
        Return CBool(mycon.IsNull(Get_New_User_Right_System(rightId), 0))
    End Function
End Class
