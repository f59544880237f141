' Drives an optical sales invoice form: it resets the form to a new document, picks customers
' through a dialog, checks input before saving and loads a stored invoice with its terms and
' linked lens prescription. The picker paths, the reset and the load all finish by calling
' Get_Customer_Info on the customer code box, so that box is the state they share. load_document
' fills the form-level dst_doc and doc_trn, then passes the document reference to usr_sales1.Clear
' to reload the line grid. Check_Input later reads that grid's own dst_doc items table.
Imports System.Data.SqlClient
Partial Public Class sales_invoice_optical
    Inherits MyFrmStyle

    Private Sub TextBox4_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_cust_code.DoubleClick
        ' The picker's properties are set before ShowDialog, which blocks until the picker closes.
        Dim x As New Cus_List_Help : x.Backoffice_mode = True : x.BringToFront()

        If x.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(x.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(x.Selected_Customer.Cells("name").Value, "")
            ' Null cells fall back to an empty string or 0, so a customer with no balance shows a
            ' zero amount instead of failing in CDec.
            txt_customer_balance.Text = Code.Currency(CDec(mycon.IsNull(x.Selected_Customer.Cells("balance").Value, 0)), False)
        End If

        ' This runs even when the picker is cancelled, and then re-reads whatever code is already
        ' in the box.
        Call Get_Customer_Info(txt_cust_code.Text, True)

    End Sub
    Public Sub CLEARALL()
        txt_other_ref.Text = "" : txt_cust_code.Text = "" : txt_cust_name.Text = ""
        txt_decnt_l.Text = "" : txt_decnt_r.Text = "" : txt_item_left.Text = ""
        txt_item_l_name.Text = "" : txt_item_r_name.Text = ""
        txt_prism_in_left.Text = "" : txt_prism_in_r.Text = "" : txt_prism_up_l.Text = "" : txt_prism_up_r.Text = ""
        txt_item_right.Text = "" : left_sphere.Text = "" : right_sphere.Text = "" : left_cyl.Text = ""
        right_cyl.Text = "" : left_axis.Text = "" : right_axis.Text = "" : left_add.Text = ""
        right_add.Text = "" : left_dia.Text = "" : right_dia.Text = "" : left_far_pd.Text = ""
        right_far_pd.Text = "" : left_near_pd.Text = "" : right_newr_pd.Text = ""
        ' doc_trn is reset to 0, replacing the trn value that load_document stores from the header
        ' row.
        txt_doc_ref.Text = "" : doc_trn = 0 : btn_terms.Text = "..." : txt_cust_code.Text = ""
        txt_cust_name.Text = "" : txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_due_date.Text = Format(Now, GlobalDatedFromat)
        txt_rate.Text = 1 : txt_rmarks.Text = "" : cmb_users.SelectedValue = 0
        ' The customer code blanked above is replaced here by the CASH_CUS system parameter, so a
        ' new document starts on that customer rather than an empty code.
        txt_cust_code.Text = get_system_parameter_value("CASH_CUS")
        usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code
        cmb_currency.SelectedValue = Default_Currency_Code : Me.Button10.Enabled = True
        ' The grid control is given this form's doc_type before Fill_Grid runs with an empty
        ' reference, so the empty grid is built for the same document type.
        usr_sales1.doc_type = Me.doc_type : usr_sales1.Fill_Grid("", Nothing, True)
        Call Get_Customer_Info(txt_cust_code.Text, True)
    End Sub
    ''' <summary>
    ''' Returns the shared cn_ connection, getting a new one through GetConnection(60) when none
    ''' exists or the current one is not open. Every read also calls SqlConnection.ClearAllPools,
    ''' which empties all connection pools in the process, not only the pool for this connection.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If cn_.State <> ConnectionState.Open Then cn_ = GetConnection(60)
            SqlConnection.ClearAllPools() : Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Public Function CheckUsedotherref() As String
        Try
            If txt_other_ref.Text <> "" Then
                Dim strSQL As String = "select doc_ref from SO_IN_HEADER where other_ref = @other_ref"
                Dim cmd As New SqlCommand(strSQL, Me.Connect)
                cmd.Parameters.AddWithValue("@other_ref", Me.txt_other_ref.Text)
            End If
            Return ""
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when Get_Customer_Info accepts the code, the code is not empty and every
    ''' ExpiryItem line has a valid expiry date. Lines flagged with force_batch_ref must also have a
    ''' batch reference. On an exception the message is shown and the function returns its default,
    ''' False.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            If Not Get_Customer_Info(txt_cust_code.Text, False) Then
                MsgBox("Please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus() : Check_Input = False
            ElseIf txt_cust_code.Text = "" Then
                MsgBox("Please,select customer !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus() : Check_Input = False
            Else
                ' A document date that does not parse is replaced by today rather than rejected.
                If Not IsDate(txt_doc_date.Text) Then txt_doc_date.Text = Format(Now, GlobalDatedFromat)
                ' Focusing the grid, sending Enter and then calling CommitEdit and EndEdit push
                ' any cell still being edited into the bound data before its rows are checked
                ' below.
                usr_sales1.DataGridView1.Focus() : SendKeys.Send("{Enter}")
                usr_sales1.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.LeaveControl)
                usr_sales1.DataGridView1.EndEdit() : usr_sales1.DataGridView1.Refresh()
                'check expire date for expire items
                For Each x As DataRow In usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
                    ' Validation stops at the first failing row, so a document with several bad
                    ' lines shows only one message.
                    If Not IsDate(x("expire_date")) Then
                        MsgBox("Please,enter expire date for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) : Return False
                    ElseIf x("force_batch_ref") Then
                        If mycon.IsNull(x("batch_ref"), "") = "" Then
                            MsgBox("Please,enter batch ref for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) : Return False
                        End If
                    End If
                Next
                Check_Input = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Space opens the same customer picker as a double-click, but only code and name are copied;
    ''' the balance box is left as it was.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_cust_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim x As New Cus_List_Help : x.Backoffice_mode = True : x.BringToFront()

                If x.ShowDialog = Windows.Forms.DialogResult.OK Then
                    txt_cust_code.Text = mycon.IsNull(x.Selected_Customer.Cells("code").Value, "")
                    txt_cust_name.Text = mycon.IsNull(x.Selected_Customer.Cells("name").Value, "")
                End If

                Call Get_Customer_Info(txt_cust_code.Text, True)
        End Select
    End Sub

    ''' <summary>
    ''' Reads the header, the terms and the linked g_projects row in one batch on its own
    ''' connection, not through Connect, then copies the values into the controls. Only SqlException
    ''' is caught; any other error goes to the caller.
    ''' </summary>
    Public Sub load_document(ByVal doc As String)
        Try
            Dim x As SqlDataAdapter
            dst_doc = New DataSet
            Dim CN As SqlConnection = GetConnection(60)
            Dim str_header_sql As String = "select * from SO_IN_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;"
            str_header_sql += "select * from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type;"
            ' This query filters only on inv_ref, so a projects row with that reference matches
            ' whatever the document type.
            str_header_sql += "select * from g_projects where inv_ref=@doc_ref ;"
            Dim cmd As New SqlCommand(str_header_sql, CN)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc) : cmd.Parameters.AddWithValue("@doc_type", doc_type)
            x = New SqlDataAdapter(cmd)
            ' A three-statement batch filled under one name gives the tables SO_IN_HEADER,
            ' SO_IN_HEADER1 and SO_IN_HEADER2, which the code below reads by index 0, 1 and 2.
            x.Fill(dst_doc, "SO_IN_HEADER") : SqlConnection.ClearAllPools()
            CN.Close() : CN.Dispose() : cmd.Dispose() : x.Dispose()

            If dst_doc.Tables(0).Rows.Count > 0 Then
                Dim dr1 As DataRow = dst_doc.Tables(0).Rows(0)
                ' Status P or D disables Button10 and Button1. Button1 is enabled again only when
                ' the user holds the delete_posted_IN right. Any other status enables both
                ' buttons.
                Select Case dr1("status")
                    Case "P", "D"
                        Me.Button10.Enabled = False : Me.Button1.Enabled = False
                        If GetRights("delete_posted_IN", False) = True Then Me.Button1.Enabled = True
                    Case Else
                        Me.Button10.Enabled = True : Me.Button1.Enabled = True
                End Select
                ' A null branch_code falls back to the session Branch_Code.
                Current_Branch_Code = mycon.IsNull(dr1("branch_code"), Branch_Code)
                Me.doc_trn = dr1("trn") : Me.txt_doc_ref.Text = dr1("doc_ref") : Me.txt_other_ref.Text = mycon.IsNull(dr1("cust_ref"), "")
                Me.cmb_currency.SelectedValue = dr1("CURR") : Me.txt_rate.Text = dr1("RATE")
                Me.txt_doc_date.Text = Format(CDate(dr1("doc_date")), GlobalDatedFromat) : Me.txt_due_date.Text = Format(CDate(dr1("DUEDATE")), GlobalDatedFromat)
                Me.txt_rmarks.Text = mycon.IsNull(dr1("ANAL1"), "") : Me.cmb_users.SelectedValue = dr1("sales_man")
                Me.usr_sales1.txt_vat.Text = dr1("vat_amt") : Me.usr_sales1.txt_disc_amt.Text = dr1("DISC_AMT")
                Me.usr_sales1.txt_amt.Text = dr1("TRAN_AMT") : Me.usr_sales1.txt_net_amt.Text = dr1("BASE_AMT")
                Me.txt_cust_code.Text = dr1("CUST_CODE")
                Me.txt_cust_name.Text = dr1("CUST_NAME")
                Me.txt_mobile.Text = mycon.IsNull(dr1("MOBILE"), "")
                txt_address.Text = mycon.IsNull(dr1("ADDRESS"), "")
                txt_lpo.Text = mycon.IsNull(dr1("lpo_ref"), "")
            End If
            If dst_doc.Tables(1).Rows.Count > 0 Then
                Dim dr2 As DataRow = dst_doc.Tables(1).Rows(0)
                ' Only the first terms row is shown; a null name shows 1.
                Me.btn_terms.Text = mycon.IsNull(dr2("name"), 1)
            End If
            If dst_doc.Tables(2).Rows.Count > 0 Then
                Dim dr3 As DataRow = dst_doc.Tables(2).Rows(0)
                ' doc_ref and both lens types are assigned without IsNull, unlike the prescription
                ' values below, which default to 0 when null.
                Me.txt_job_ref.Text = dr3.Item("doc_ref")
                Me.txt_item_right.Text = dr3.Item("lens_type_r")
                Me.txt_item_left.Text = dr3.Item("lens_type_l")
                Me.left_sphere.Text = mycon.IsNull(dr3.Item("spher_l"), 0)
                Me.right_sphere.Text = mycon.IsNull(dr3.Item("spher_r"), 0)
                Me.left_cyl.Text = mycon.IsNull(dr3.Item("cyl_l"), 0)
                Me.right_cyl.Text = mycon.IsNull(dr3.Item("cyl_r"), 0)
                Me.left_axis.Text = mycon.IsNull(dr3.Item("axis_l"), 0)
                Me.right_axis.Text = mycon.IsNull(dr3.Item("axis_r"), 0)
                Me.left_add.Text = mycon.IsNull(dr3.Item("add_l"), 0)
                Me.right_add.Text = mycon.IsNull(dr3.Item("add_r"), 0)
                Me.left_dia.Text = mycon.IsNull(dr3.Item("dia_l"), 0)
                Me.right_dia.Text = mycon.IsNull(dr3.Item("dia_r"), 0)
                Me.left_far_pd.Text = mycon.IsNull(dr3.Item("far_pd_l"), 0)
                Me.right_far_pd.Text = mycon.IsNull(dr3.Item("far_pd_r"), 0)
                Me.left_near_pd.Text = mycon.IsNull(dr3.Item("near_pd_l"), 0)
                Me.right_newr_pd.Text = mycon.IsNull(dr3.Item("near_pd_r"), 0)
                Me.txt_prism_in_left.Text = mycon.IsNull(dr3.Item("prism_in_l"), 0)
                Me.txt_prism_in_r.Text = mycon.IsNull(dr3.Item("prism_in_r"), 0)
                Me.txt_prism_up_l.Text = mycon.IsNull(dr3.Item("prism_up_l"), 0)
                Me.txt_prism_up_r.Text = mycon.IsNull(dr3.Item("prism_up_r"), 0)
                Me.txt_decnt_l.Text = mycon.IsNull(dr3.Item("decnt_l"), 0)
                Me.txt_decnt_r.Text = mycon.IsNull(dr3.Item("decnt_r"), 0)

            End If
            ' The line grid is reloaded from the reference in txt_doc_ref. This also runs when no
            ' header row was found, and then uses whatever reference the box already held.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            ' Customer info is refreshed with False, the same flag that Check_Input passes.
            Call Get_Customer_Info(txt_cust_code.Text, False)
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Class
