' Drives a dashboard form that lists document-clearance transactions from dc_tran_master. The list
' is filtered by a job combo (assigned to or created by the current user), an optional customer
' code and a status taken from dc_tran_status_master. Form load fills the status combo first and
' then the grid, and every filter change, customer lookup and grid action ends by calling
' load_history again. Grid actions can assign or unassign the selected transactions, add a status
' track to each, open the edit or track-view form, or open a sales invoice with one bill line per
' selected row. Each method opens its own connection and closes it in its Finally block.
Imports System.Data.SqlClient
Public Class Dash_Board_Document_Clearance
    ''' <summary>
    ''' Binds the status combo to the rows of dc_tran_status_master, with id as the value.
    ''' load_history depends on this, because until the DataSource is set SelectedValue is Nothing
    ''' and the grid query never runs. Errors are shown in a message box and the connection is
    ''' closed in either case.
    ''' </summary>
    Public Sub Load_status()
        Dim cn As SqlConnection = Nothing
        Try
            cn = GetConnection(60)
            Dim sql As String
            sql = "select * from dc_tran_status_master ;"
            Dim cmd As New SqlCommand(sql, cn)
            Dim rs1 As SqlDataReader
            Dim dt As New DataTable
            rs1 = cmd.ExecuteReader
            dt.Load(rs1)
            cmb_status.ComboBox.DataSource = dt
            ' Only language id 1 uses the English column; any other id, 0 included, falls through
            ' to ar_name.
            Select Case default_language_master_id
                Case 1
                    cmb_status.ComboBox.DisplayMember = "en_name"
                Case Else
                    cmb_status.ComboBox.DisplayMember = "ar_name"
            End Select
            cmb_status.ComboBox.ValueMember = "id"
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Finally
            If cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds one SELECT joining service, customer and creating user with inner joins, so a
    ''' transaction missing any of those is not listed. The status name and the assignee are
    ''' left-joined and may be null. Track is the comment of the newest dc_tran_status row for the
    ''' same tran_id, ordered by stampdatetime. The result is bound to DataGridView1 under the table
    ''' name trans.
    ''' </summary>
    Public Sub load_history()
        ' The whole load is skipped while the status combo has no integer value, for example
        ' before Load_status has bound it.
        If TypeOf cmb_status.ComboBox.SelectedValue Is Integer Then
            Dim cn As SqlConnection = GetConnection(60)
            Try
                Dim sql As String
                sql = "SELECT dc_tran_master.gov_fee, dc_tran_master.branch_code, dc_tran_master.barcode, dc_tran_master.item_code, dc_tran_master.doc_ref, dc_tran_master.doc_date, UserMast.User_Name, 
                  cust_master.NAME AS Customer, dc_tran_master.cust_code, SC_MAST.NAME as Service, dc_tran_master.comment, dc_tran_master.net_amt, dc_tran_master.tran_id, dc_tran_master.status, 
                  dc_tran_status_master.en_name AS status_name, dc_tran_master.datetimestamp, dc_tran_master.inv_ref AS Invoice, UserMast_1.User_Name AS AssignTo,
                      (SELECT TOP (1) comment
                       FROM      dc_tran_status
                       WHERE   (tran_id = dc_tran_master.tran_id)
                       ORDER BY stampdatetime DESC) AS Track
FROM     dc_tran_master INNER JOIN
                  SC_MAST ON dc_tran_master.item_code = SC_MAST.code INNER JOIN
                  cust_master ON dc_tran_master.cust_code = cust_master.CODE INNER JOIN
                  UserMast ON dc_tran_master.created_by = UserMast.User_Id LEFT OUTER JOIN
                  dc_tran_status_master ON dc_tran_master.status = dc_tran_status_master.id LEFT OUTER JOIN
                  UserMast AS UserMast_1 ON dc_tran_master.assign_to = UserMast_1.User_Id   "
                ' This condition is always true and exists only so that each optional filter below
                ' can be appended with a leading "and".
                sql &= " where dc_tran_master.tran_id=dc_tran_master.tran_id "
                ' Index 0 lists transactions assigned to the current user and index 1 those the
                ' user created. Any other index, including -1 for no selection, adds no user
                ' filter. isnull turns a null column into '', which never matches a non-empty user
                ' id.
                Select Case cmb_job.SelectedIndex
                    Case 0
                        sql &= " and   isnull(dc_tran_master.assign_to,'')=@usr_id"
                    Case 1
                        sql &= " and  isnull(dc_tran_master.created_by,'')=@usr_id"
                End Select
                ' An empty customer box drops the customer filter; @cust_code is still added below
                ' but the text does not reference it.
                If txt_cust_code.Text <> "" Then
                    sql &= " and   dc_tran_master.cust_code =@cust_code"
                End If
                ' Status 0 means no status filter. For status 3 the clause becomes
                ' isnull(dc_tran_master.status,0) =3, so rows with a null status count as 0 and
                ' match no non-zero filter.
                If cmb_status.ComboBox.SelectedValue <> 0 Then
                    sql &= " and   isnull(dc_tran_master.status,0) =" & cmb_status.ComboBox.SelectedValue
                End If

                Dim cmd As New SqlCommand(sql, cn)
                ' Appending "" turns a Nothing usr_id into an empty string, which then matches
                ' only rows whose column is null or empty.
                cmd.Parameters.AddWithValue("@usr_id", usr_id & "")
                cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
                Dim ds As DataSet = New DataSet()
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
                da.Fill(ds, "trans")
                Me.DataGridView1.DataSource = ds
                Me.DataGridView1.DataMember = "trans"
                ' These columns stay in the bound table and are only hidden. The row handlers
                ' still read tran_id, barcode, item_code, branch_code, cust_code, gov_fee and
                ' status from them.
                Me.DataGridView1.Columns("tran_id").Visible = False
                Me.DataGridView1.Columns("barcode").Visible = False
                Me.DataGridView1.Columns("item_code").Visible = False
                Me.DataGridView1.Columns("branch_code").Visible = False
                Me.DataGridView1.Columns("cust_code").Visible = False
                Me.DataGridView1.Columns("gov_fee").Visible = False
                Me.DataGridView1.Columns("status").Visible = False


            Catch ex As Exception
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Finally
                cn.Close()
                cn.Dispose()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The button reuses the double-click customer lookup.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub
    ''' <summary>
    ''' Opens Cus_List_Help in back-office mode and, on OK, copies the picked code and name into the
    ''' boxes. Setting txt_cust_code.Text raises TextChanged, which already runs Get_Customer_Info
    ''' and load_history. The call after the If runs the lookup again whether or not a customer was
    ''' picked.
    ''' </summary>
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim c As New Cus_List_Help
        c.Backoffice_mode = True
        c.BringToFront()
        If c.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(c.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(c.Selected_Customer.Cells("name").Value, "")
        End If
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub
    ''' <summary>
    ''' Clears the stored row and the name first, then reads the cust_master row whose code equals
    ''' codee. On a match the DataRow is kept in txt_cust_code.Tag, its name goes to txt_cust_name
    ''' and the function returns True. No match, an empty code or a SqlException leaves Tag as
    ''' Nothing and the name empty, and returns False. Only SqlException is caught here; other
    ''' exceptions reach the caller.
    ''' </summary>
    Function Get_Customer_Info(ByVal codee As String, ByVal refill As Boolean) As Boolean
        Dim cn As SqlConnection = Nothing
        Try
            txt_cust_code.Tag = Nothing
            txt_cust_name.Text = ""
            cn = GetConnection(60)
            Dim sql As String
            ' The balance subquery must find at most one acc_master row per acc_ref, otherwise SQL
            ' Server raises an error that the Catch shows.
            sql = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master  where code=@code;"
            Dim cmd As New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@code", codee & "")
            Dim ds As DataSet = New DataSet()
            Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)
            da.Fill(ds, "info")
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim r As DataRow = ds.Tables(0).Rows(0)
                    txt_cust_code.Tag = r
                    txt_cust_name.Text = mycon.IsNull(r("name"), "")
                    Return True
                End If
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        Finally
            If cn IsNot Nothing Then
                cn.Close()
                cn.Dispose()
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The status combo must be bound before the grid loads, since load_history does nothing until
    ''' the combo yields an integer.
    ''' </summary>
    Private Sub frm_dc_dashboard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Load_status()
        load_history()
    End Sub
    ''' <summary>
    ''' The grid is reloaded whatever the dialog result, so a saved transaction appears in the list.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btn_add_new.Click
        Dim fr As New frm_add_new_transactions()
        If fr.ShowDialog() = DialogResult.OK Then

        End If
        load_history()
    End Sub

    Private Sub cmb_job_Click(sender As Object, e As EventArgs) Handles cmb_job.Click

    End Sub

    ''' <summary>
    ''' A change of job filter reloads the grid at once.
    ''' </summary>
    Private Sub cmb_job_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_job.SelectedIndexChanged
        load_history()
    End Sub
    ''' <summary>
    ''' A change of status filter reloads the grid at once.
    ''' </summary>
    Private Sub cmb_status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_status.SelectedIndexChanged
        load_history()
    End Sub
    ''' <summary>
    ''' The invoice customer code and name come from the first selected row. SALES_INVOICE is shown
    ''' without blocking this form. Each selected row then becomes one bill line with quantity 1,
    ''' factor 1 and unit PCS. The service name is used for both the English and the Arabic name,
    ''' and tran_id and doc_ref are kept as the line's source. RefreshTotal recalculates once all
    ''' lines are added.
    ''' </summary>
    Private Sub btn_create_invoice_Click(sender As Object, e As EventArgs) Handles btn_create_invoice.Click
        If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
        Dim cust_code As String = Convert.ToString(DataGridView1.SelectedRows(0).Cells("cust_code").Value)
        Dim cust_name As String = Convert.ToString(DataGridView1.SelectedRows(0).Cells("Customer").Value)
        Dim frm As New SALES_INVOICE()

        frm.txt_cust_code.Text = cust_code
        frm.txt_cust_name.Text = cust_name
        ' This handler runs when the form loads during frm.Show. It sets the code again and calls
        ' the invoice form's own Get_Customer_Info. Any failure is written to the event log
        ' instead of being shown.
        AddHandler frm.Load, Sub()
                                 Try
                                     frm.txt_cust_code.Text = cust_code
                                     frm.Get_Customer_Info(cust_code, False)
                                 Catch ex As Exception
                                     GreenTechEventViewer.GreenTechEvent.Message("btn_create_invoice_Click->Get_Customer_Info: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
                                 End Try

                             End Sub
        frm.Show()
        For Each r As DataGridViewRow In (DataGridView1.SelectedRows)
            Dim x As New LanriDex.BillTransaction
            x.Qty = 1
            x.Barcode = Convert.ToString(r.Cells("barcode").Value)
            x.ItemCode = Convert.ToString(r.Cells("item_code").Value)
            x.ItemEnName = Convert.ToString(r.Cells("Service").Value)
            x.ItemArName = Convert.ToString(r.Cells("Service").Value)
            x.Unit = "PCS"
            x.Factor = 1
            ' 0 is passed as the fallback for a null cell before the conversion. For example,
            ' net_amt 150 with a null gov_fee gives NetPrice 150 and VatAmt 0.
            x.NetPrice = CDbl(mycon.IsNull(r.Cells("net_amt").Value, 0))
            x.VatAmt = CDbl(mycon.IsNull(r.Cells("gov_fee").Value, 0))
            x.fromTranID = mycon.IsNull(r.Cells("tran_id").Value, 0)
            x.fromDocRef = Convert.ToString(r.Cells("doc_ref").Value)
            x.ItemType = "Service"

            x.TranType = "S"
            frm.UsrDocumentTransactions2.AddNewRow(x)
        Next
        frm.UsrDocumentTransactions2.RefreshTotal()

    End Sub

    ''' <summary>
    ''' A double-click on a doc_ref cell opens that document for editing and then reloads the grid.
    ''' A double-click on a Track cell opens the track history for that tran_id. Other columns do
    ''' nothing. Any exception is swallowed, including the one from a header double-click where
    ''' RowIndex is -1.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Try
            Select Case e.ColumnIndex
                Case DataGridView1.Columns("doc_ref").Index
                    Dim doc_ref As String = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value, "")
                    Dim branch_code As String = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("branch_code").Value, "")
                    Dim fr As New frm_add_new_transactions
                    fr.doc_ref = doc_ref
                    fr.branch_code = branch_code
                    Dim user_id As String = usr_id
                    ' User right 500 is checked before the form is shown; without it the form is
                    ' created but never opened.
                    Dim allow_edit As Boolean = Get_New_User_Right_System(500, user_id, False, Nothing)
                    If Not allow_edit Then Exit Sub
                    fr.btn_save.Enabled = allow_edit
                    If fr.ShowDialog() = DialogResult.OK Then

                    End If

                    load_history()
                Case DataGridView1.Columns("Track").Index
                    Dim doc_ref As String = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value, "")
                    Dim branch_code As String = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("branch_code").Value, "")

                    Dim form As New frm_dc_view_tracks
                    form.txt_customer.Text = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Customer").Value, "")
                    form.txt_transactions.Text = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("Service").Value, "")
                    form.Tran_id = mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("tran_id").Value, "")

                    form.ShowDialog()
            End Select

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' After confirmation, builds one batch with a Remove row in dc_tran_assign_history for each
    ''' selected transaction, recorded under the current user. A single update then clears assign_to
    ''' for all of them. t collects the ids comma-joined, so rows 12 and 15 give "where tran_id in
    ''' (12,15)".
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles btn_cancel_assign.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            If MsgBox("are you sure want to cancel assignment ?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub
            Dim cn As SqlConnection = GetConnection(60)
            Try
                Dim s As String
                Dim t As String = Nothing
                For Each r As DataGridViewRow In DataGridView1.SelectedRows
                    If IsNothing(t) Then
                        t = r.Cells("tran_id").Value

                    Else
                        t &= "," & r.Cells("tran_id").Value
                    End If
                    s &= "insert into dc_tran_assign_history (tran_id, user_id,status) values (" & r.Cells("tran_id").Value & ",@usr_id,'Remove');"
                Next
                s &= "update dc_tran_master set assign_to= null where tran_id in (" & t & ")"
                Dim cmd = New SqlCommand(s, cn)
                cmd.Parameters.AddWithValue("@usr_id", usr_id & "")
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                load_history()
            Catch ex As Exception
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Finally
                cn.Close()
                cn.Dispose()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Needs user right 501. Once the check passes the waiter picker is always shown, and
    ''' cancelling it aborts the assignment. The batch mirrors cancel-assignment: one ADD history
    ''' row per selected transaction, then one update setting assign_to for the comma-joined id
    ''' list.
    ''' </summary>
    Private Sub btn_Start_Click(sender As Object, e As EventArgs) Handles btn_Start.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim user_id As String = usr_id
            Dim allow_edit As Boolean = Get_New_User_Right_System(501, user_id, True, Nothing)
            If Not allow_edit Then Exit Sub

            Dim aw As Boolean = allow_edit
            If aw Then
                Dim sw As New Selectwaiter
                sw.Waiters1.SelectionMode = SelectionMode.One
                sw.User_Selection_Only = True
                sw.Show_Login = False
                If sw.ShowDialog() = DialogResult.OK Then
                    ' The picked waiter's Id replaces user_id, so both the history rows and
                    ' assign_to receive the chosen user rather than the logged-in one.
                    user_id = CType(sw.Waiters1.SelectedItem, Waiters.MyItem).Id
                Else
                    Exit Sub
                End If
            End If
            Dim cn As SqlConnection = GetConnection(60)
            Try
                Dim s, t As String
                t = Nothing
                For Each r As DataGridViewRow In DataGridView1.SelectedRows
                    If IsNothing(t) Then
                        t = r.Cells("tran_id").Value

                    Else
                        t &= "," & r.Cells("tran_id").Value
                    End If
                    s &= "insert into dc_tran_assign_history (tran_id, user_id,status) values (" & r.Cells("tran_id").Value & ",@user_id,'ADD');"
                Next
                s &= "update dc_tran_master set assign_to=@user_id where tran_id in (" & t & ")"
                Dim cmd = New SqlCommand(s, cn)
                cmd.Parameters.AddWithValue("@user_id", user_id & "")
                cmd.ExecuteNonQuery()
                cmd.Dispose()
                load_history()
            Catch ex As Exception
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Finally
                cn.Close()
                cn.Dispose()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Opens frm_dc_add_track showing the first selected row's code, customer and service. On OK,
    ''' each selected row gets its own command. That command inserts a dc_tran_status row with the
    ''' entered comment, the current user and the chosen status. It also sets dc_tran_master.status
    ''' to the same value. The newest such comment is what load_history shows as Track.
    ''' </summary>
    Private Sub btn_track_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_track.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim cn As SqlConnection = GetConnection(60)
            Try
                Dim r As DataGridViewRow = DataGridView1.SelectedRows(0)
                Dim customer As String = r.Cells("cust_code").Value & " " & r.Cells("Customer").Value
                Dim transactions As String = Convert.ToString(r.Cells("Service").Value)
                Dim tran_id As Integer
                Dim form As New frm_dc_add_track
                form.txt_customer.Text = customer
                form.txt_transactions.Text = transactions
                If form.ShowDialog() = DialogResult.OK Then
                    Dim sql As String
                    Dim cmd As SqlCommand = Nothing
                    For Each r2 As DataGridViewRow In DataGridView1.SelectedRows
                        transactions = r2.Cells("Service").Value
                        tran_id = r2.Cells("tran_id").Value
                        sql = "insert into  dc_tran_status (tran_id, comment, user_id,dc_tran_status) values (" & tran_id & ",@comment,@usr_id," & form.cmb_status.SelectedValue & ") ;"
                        sql &= "update dc_tran_master set status=" & form.cmb_status.SelectedValue & " where  tran_id= " & tran_id & ";"
                        cmd = New SqlCommand(sql, cn)
                        cmd.Parameters.AddWithValue("@comment", form.RichTextBox1.Text)
                        cmd.Parameters.AddWithValue("@usr_id", usr_id & "")
                        cmd.ExecuteNonQuery()
                    Next
                    cmd.Dispose()
                    load_history()

                End If
            Catch ex As Exception
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Finally
                cn.Close()
                cn.Dispose()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Every keystroke looks the customer up again and reloads the grid. A partial code therefore
    ''' clears the name and, because the grid filter is an exact match, lists no rows.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_cust_code.TextChanged
        Get_Customer_Info(txt_cust_code.Text, False)
        load_history()
    End Sub
End Class
