' Edits one customer subscription document on a form. Load_Document runs one five-statement query
' into dst_doc and fills the header controls, the package grid, the freeze grid and the per-day
' delivery rows. SetPage then copies the delivery row for one day's tab page into the shared
' address, note and method controls. Changes to the start date, the duration or any weekday box
' all go to Calculate_End_Date. On load the form clears the tab pages, fills the lookup lists and
' clears the form, and only then sets Loaded, which SetPage waits for.
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class frm_subscripe_master
    Inherits MyFrmStyle

    ''' <summary>
    ''' Shows the delivery settings for the day that a tab page stands for, using the page's Name as
    ''' the day_name key into the delivery table.
    ''' </summary>
    Public Sub SetPage(ByVal pg As TabPage)

        ' Loaded is set only at the end of the form's Load handler, so pages selected while the
        ' form is still being built are ignored.
        If Loaded = False Then
            Exit Sub
        End If
        If IsNothing(pg) = True Then
            Exit Sub
        End If
        ' Blank the shared controls first, so a day with no saved delivery row does not show the
        ' previous page's values.
        cmb_day_address.SelectedValue = ""
        txt_delivery_note.Text = ""
        cmb_delivery_method.SelectedValue = ""

        ' Only the first row whose day_name matches is used.
        Dim drw() As DataRow = dst_doc.Tables("delivery").Select("day_name='" & pg.Name & "' ", "")
        If drw.Length > 0 Then
            cmb_day_address.SelectedValue = mycon.IsNull(drw(0)("address_code"), "")
            txt_delivery_note.Text = mycon.IsNull(drw(0)("note"), "")
            cmb_delivery_method.SelectedValue = mycon.IsNull(drw(0)("delivery_time"), "")

        Else


            ' A missing day gets a row holding only day_name. AcceptChanges marks it Unchanged
            ' rather than Added, and later calls for the same page find this row and show its null
            ' fields as blanks.
            Dim r As DataRow = dst_doc.Tables("delivery").Rows.Add()
            r("day_name") = pg.Name
            dst_doc.Tables("delivery").AcceptChanges()
        End If

        ' A page is painted red while either the delivery method or the address is empty. Or
        ' evaluates both sides.
        If cmb_delivery_method.SelectedValue = "" Or cmb_day_address.SelectedValue = "" Then
            pg.BackColor = Color.Red
        Else
            pg.BackColor = Me.BackColor
        End If
    End Sub

    ''' <summary>
    ''' Totals the frozen days from the freeze grid and skips rows without two valid dates. Equal
    ''' dates count as 1, other ranges count DateDiff days, which leaves out the end day: the 1st to
    ''' the 5th gives 4. Any exception returns the Integer default of 0.
    ''' </summary>
    Function get_Frozed_days() As Integer

        Try
            Dim c As Integer = 0
            Dim row As DataGridViewRow
            For Each row In dg_freez.Rows
                If IsDate(row.Cells("fromdate").Value) AndAlso IsDate(row.Cells("todate").Value) Then
                    If row.Cells("fromdate").Value = row.Cells("todate").Value Then
                        c += 1
                    Else
                        c += DateDiff(DateInterval.Day, CDate(row.Cells("fromdate").Value), CDate(row.Cells("todate").Value))
                    End If

                End If
            Next
            Return c


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Steps forward one day at a time and decrements NumofDays only for dates whose weekday is not
    ''' in weeknd, stopping when the count reaches 1. Starting on a Monday with 3 and an empty list:
    ''' Monday takes it to 2, Tuesday to 1, and Wednesday is returned. A count of 1 returns the
    ''' input date unchanged.
    ''' </summary>
    Function addDays_WithoutWeekend(Dateinput As Date, NumofDays As Integer, weeknd As List(Of Day)) As DateTime

        While (NumofDays <> 1)
            If weeknd.Contains(Dateinput.DayOfWeek) = False Then
                NumofDays = NumofDays - 1
            End If
            Dateinput = Dateinput.AddDays(1)
        End While
        Return Dateinput

    End Function

    ''' <summary>
    ''' The date and duration handlers pass Nothing as sender, while each weekday handler passes its
    ''' own checkbox.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles dt_from_date.ValueChanged

        Calculate_End_Date(Nothing, dt_from_date.Value)
    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles nm_duration.ValueChanged
        Calculate_End_Date(Nothing, dt_from_date.Value)
    End Sub

    Private Sub chk_fri_CheckedChanged(sender As Object, e As EventArgs) Handles chk_fri.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)
    End Sub
    Private Sub chk_wed_CheckedChanged(sender As Object, e As EventArgs) Handles chk_wed.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)
    End Sub

    Private Sub chk_tue_CheckedChanged(sender As Object, e As EventArgs) Handles chk_tue.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)
    End Sub

    Private Sub chk_mon_CheckedChanged(sender As Object, e As EventArgs) Handles chk_mon.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)
    End Sub

    Private Sub chk_sun_CheckedChanged(sender As Object, e As EventArgs) Handles chk_sun.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)
    End Sub

    Private Sub chk_sat_CheckedChanged(sender As Object, e As EventArgs) Handles chk_sat.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)
    End Sub

    Private Sub chk_thu_CheckedChanged(sender As Object, e As EventArgs) Handles chk_thu.CheckedChanged
        Calculate_End_Date(sender, dt_from_date.Value)

    End Sub

    ''' <summary>
    ''' Copies the master state onto every control in pnl_days, cast as a CheckBox. Each box that
    ''' actually changes raises its own CheckedChanged and so runs Calculate_End_Date once.
    ''' </summary>
    Private Sub ch_all_CheckedChanged(sender As Object, e As EventArgs) Handles ch_all.CheckedChanged
        For Each child As Control In pnl_days.Controls
            CType(child, CheckBox).CheckState = Me.ch_all.CheckState
        Next

    End Sub


    ''' <summary>
    ''' Reuses the customer-code double-click handler.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_cust_code_DoubleClick(sender, New System.EventArgs)
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Resets the form to an empty new document.
    ''' </summary>
    Public Sub ClearForm()

        ' Colours are reset before the pages are removed, so pages added back later do not keep a
        ' red marker.
        For Each ctrl As Control In TabControl1.TabPages
            ctrl.BackColor = Me.BackColor
        Next
        For Each ctrl As TabPage In TabControl1.TabPages
            TabControl1.TabPages.Remove(ctrl)
        Next
        chk_aplly_to_all.Checked = True
        txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        txt_doc_ref.Text = ""
        txt_mobile.Text = ""
        txt_package_name.Text = ""
        dt_doc_date.Value = Now
        dt_from_date.Value = Now
        dt_to_date.Value = Now
        nm_duration.Value = 1
        cmb_day_address.DataSource = Nothing

        btn_invoice.Text = ""
        txt_amt.Text = 0
        btn_total_paid.Text = 0
        btn_pinding.Text = 0
        btn_subscrip_history.Text = 0

        ' IsClear is held True while the day boxes are unchecked, because each uncheck raises that
        ' box's CheckedChanged handler. It is set back to False after the loop.
        For Each child As Control In pnl_days.Controls
            IsClear = True
            If TypeOf (child) Is CheckBox Then
                CType(child, CheckBox).Checked = False

            End If
        Next
        IsClear = False
        ' Packages are reloaded before the empty document, so every package starts at qty 0 with
        ' an empty note. Loading the document with an empty doc_ref yields the five named tables
        ' with no document rows.
        Load_Packages()
        Load_Document("")
        cmb_comments.Text = ""

    End Sub

    ''' <summary>
    ''' Loads every package, with a constant qty of 0 and an empty note added as columns. The grid
    ''' can then edit them, and Load_Document overwrites them from saved selections.
    ''' </summary>
    Sub Load_Packages()
        Try
            Dim DB_conn As SqlConnection = GetConnection(60)
            Dim Sql As String = "select id, en_name, ar_name,0 as qty , '' as note from cust_subscription_packages ;"
            Dim Sql_cmd As New SqlCommand(Sql, DB_conn)
            Dim da_items As New SqlDataAdapter(Sql_cmd)
            dst_package = New DataSet
            da_items.Fill(dst_package, "packages")
            Refresh_Packages_Grid()
            DB_conn.Close()
            Sql_cmd.Dispose()
        Catch ex As Exception
            ' Errors are reported in a message box and leave dst_package as it was before the
            ' failure.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the package table to the grid, hides ar_name and id, and makes the name columns
    ''' read-only. Any error, such as a missing column, is silently ignored.
    ''' </summary>
    Sub Refresh_Packages_Grid()
        Try
            dg_packages.DataSource = dst_package
            dg_packages.DataMember = "packages"
            dg_packages.Columns.Item("ar_name").Visible = False
            dg_packages.Columns.Item("id").Visible = False
            dg_packages.Columns.Item("en_name").HeaderText = "Package"
            dg_packages.Columns.Item("en_name").ReadOnly = True
            dg_packages.Columns.Item("ar_name").ReadOnly = True
            dg_packages.Columns.Item("en_name").DefaultCellStyle.BackColor = Color.LightGray
            dg_packages.Columns.Item("ar_name").DefaultCellStyle.BackColor = Color.LightGray
            dg_packages.Columns.Item("en_name").Width = 90
            dg_packages.Columns.Item("qty").Width = 45

        Catch ex As Exception

        End Try
    End Sub


    Function Load_Document(ByVal doc_ref As String)
        Try
            Button10.Enabled = True
            ' The customer name comes from a scalar subquery on cust_master, which is null when no
            ' customer matches cust_ref.
            Dim sql As String = "select *,(select name from cust_master where code=cust_ref) as cust_name from cust_subscription_master where doc_ref=@doc_ref;"

            ' The inner joins drop detail rows whose item or barcode has no master record. The
            ' left joins keep rows that have no delivery or group, and every loaded row is tagged
            ' 'old' in status.
            sql += "SELECT  cust_subscription_details.doc_ref, SC_MAST.NAME, SC_BAR_CODE.descr, cust_subscription_details.day_name, cust_subscription_details.item_code, "
            sql += " cust_subscription_details.barcode, cust_subscription_details.qty, cust_subscription_details.comment, cust_subscription_details.calories, "
            sql += "cust_subscription_details.avg_cost, 'old' AS status, cust_subscription_details.trn, SC_BAR_CODE.calories AS Expr1, SC_BAR_CODE.fat, SC_BAR_CODE.carbs, "
            sql += "SC_BAR_CODE.protein, SC_GROUPS.NAME AS category,  cust_subscription_delivery.address_code, cust_subscription_delivery.delivery_time, cust_subscription_delivery.note "
            sql += "FROM            cust_subscription_details INNER JOIN "
            sql += " SC_MAST ON cust_subscription_details.item_code = SC_MAST.code INNER JOIN "
            sql += " SC_BAR_CODE ON cust_subscription_details.barcode = SC_BAR_CODE.Bar_code LEFT OUTER JOIN "
            sql += " cust_subscription_delivery ON cust_subscription_details.doc_ref = cust_subscription_delivery.doc_ref AND  "
            sql += " cust_subscription_details.day_name = cust_subscription_delivery.day_name LEFT OUTER JOIN "
            sql += " SC_GROUPS ON SC_MAST.GROUP_A = SC_GROUPS.CODE   where cust_subscription_details.doc_ref=@doc_ref;"
            sql += "select fromdate, todate, reason from cust_subscription_freez where doc_ref=@doc_ref;"
            sql += "select * from cust_subscription_package_selection where doc_ref=@doc_ref;"
            sql += "select * from cust_subscription_delivery where doc_ref=@doc_ref;"

            dst_doc = New DataSet


            Dim cn As SqlConnection = GetConnection(60)
            Dim cmd As New SqlCommand(sql, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dst_doc, "doc")


            dst_doc.Tables(0).TableName = "doc"
            dst_doc.Tables(1).TableName = "menu"
            dst_doc.Tables(2).TableName = "freez"
            dst_doc.Tables(3).TableName = "package"
            dst_doc.Tables(4).TableName = "delivery"

            If IsNothing(dst_doc.Tables(0)) = False Then

                ' When no header row comes back, as for a new document, the header controls keep
                ' whatever values they already had.
                If dst_doc.Tables(0).Rows.Count > 0 Then
                    Dim drw As DataRow = dst_doc.Tables(0).Rows(0)
                    ' A doc_status of "D" disables Button10, and any other status or null enables
                    ' it.
                    If mycon.IsNull(drw("doc_status"), "") = "D" Then
                        Button10.Enabled = False
                    Else
                        Button10.Enabled = True
                    End If
                    Me.txt_doc_ref.Text = drw("doc_ref")
                    Me.btn_invoice.Text = mycon.IsNull(drw("inv_doc_ref"), "")
                    dt_doc_date.Value = drw("doc_date")
                    txt_cust_code.Text = drw("cust_ref")
                    txt_cust_name.Text = mycon.IsNull(drw("cust_name"), "")
                    Get_Customer_Info(Me.txt_cust_code.Text, True)
                    Me.txt_package_name.Text = drw("package_name")
                    dt_from_date.Value = drw("from_date")
                    dt_to_date.Value = drw("to_date")
                    ' A null duration becomes 1, and a stored zero or negative value is also
                    ' replaced by 1.
                    If mycon.IsNull(drw("duration"), 1) > 0 Then
                        nm_duration.Value = CDec(mycon.IsNull(drw("duration"), 1))
                    Else
                        nm_duration.Value = 1
                    End If

                    ' Each weekday column is assigned straight to its checkbox. Every change
                    ' raises that box's handler and recalculates the end date.
                    chk_fri.Checked = drw("friday")
                    chk_sat.Checked = drw("saturday")
                    chk_sun.Checked = drw("sunday")
                    chk_mon.Checked = drw("monday")
                    chk_tue.Checked = drw("tuesday")
                    chk_wed.Checked = drw("wednesday")
                    chk_thu.Checked = drw("thursday")
                    cmb_comments.Text = mycon.IsNull(drw("comment"), "")
                End If
                ' For each package, the saved selection with the matching package_id supplies qty
                ' and note. Packages with no saved selection keep 0 and the empty note.
                If dst_doc.Tables("package").Rows.Count > 0 Then
                    For Each d As DataRow In dst_package.Tables(0).Rows
                        Dim r() As DataRow = dst_doc.Tables("package").Select("package_id=" & d("id"))
                        If r.Length > 0 Then
                            d("qty") = r(0)("qty")
                            d("note") = r(0)("note")
                        End If
                    Next
                End If

            End If

            ' Payment info is loaded for the reference now in the text box, which stays blank for
            ' a new document after ClearForm.
            Load_payment_info(Me.txt_doc_ref.Text)

            dg_freez.DataSource = dst_doc.Tables("freez")
            dg_freez.Columns.Item("fromdate").HeaderText = "From Date"
            dg_freez.Columns.Item("todate").HeaderText = "To Date"
            dg_freez.Columns.Item("reason").HeaderText = "Reason"
            ' The end date is recalculated last, once the header controls and the freeze grid have
            ' been filled.
            Calculate_End_Date(Nothing, dt_from_date.Value)
            cn.Close()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        ClearForm()

    End Sub


    ''' <summary>
    ''' Design-time tab pages are removed, the timing and comment lists are filled, and ClearForm
    ''' loads packages and an empty document. Only after all of that is Loaded set, which lets
    ''' SetPage act.
    ''' </summary>
    Private Sub frm_subscripe_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        For Each ctrl As TabPage In TabControl1.TabPages
            TabControl1.TabPages.Remove(ctrl)
        Next

        Load_timing()
        Load_comments()
        ClearForm()

        Loaded = True

    End Sub


End Class
