' Sets up and loads the POS user-rights screen. On load it adds two things to the second tab page:
' a complimentary checkbox and a group of business incubator checkboxes. It then makes sure the
' database columns behind those rights exist, and fills the grid from PosUserRights. The grid load
' runs only if that storage step succeeded. The business incubator checkboxes are kept in
' _businessIncubatorChecks, keyed by right name, and the grid is bound to the shared dset dataset.
' Update_New_User_Right writes the numbered rights in sys_user_right for the role typed in
' txt_code, on a connection the caller opens and passes in.
Imports System.Data.SqlClient
Partial Public Class PosRights
    Inherits MyFrmStyle

    ''' <summary>
    ''' Created in code, not by the designer. EnsureComplimentaryRightsCheckBox builds it once and
    ''' reuses the same instance after that.
    ''' </summary>
    Private WithEvents chk_allow_pos_complimentary As CheckBox

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Controls are added before the database step, so the tab still shows them if that step fails.
    ''' On failure the message has already been shown and the grid stays empty.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnsureComplimentaryRightsCheckBox()
        EnsureBusinessIncubatorRightsControls()
        If Not EnsureComplimentaryRightsStorage() Then Return
        fillgrid()
    End Sub

    ''' <summary>
    ''' Both schema calls share one connection, which the Using block disposes. If either call
    ''' throws, the user sees the message and the result is False, so Load stops before fillgrid.
    ''' </summary>
    Private Function EnsureComplimentaryRightsStorage() As Boolean
        Try
            Using cn As SqlConnection = GetConnection(60)
                PosComplimentaryRepository.EnsureComplimentaryRightsColumnReady(cn)
                BusinessIncubatorRepository.EnsureBusinessIncubatorRightsColumnsReady(cn)
            End Using
            Return True
        Catch ex As Exception
            MsgBox("Preparing POS special rights failed: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Safe to call more than once: the checkbox is created only when missing and added only when
    ''' not already on the tab. If TabPage2 is Nothing, the checkbox is built but never placed.
    ''' </summary>
    Private Sub EnsureComplimentaryRightsCheckBox()
        If chk_allow_pos_complimentary Is Nothing Then
            chk_allow_pos_complimentary = New CheckBox With {
                .AutoSize = True,
                .Location = New Point(323, 251),
                .Margin = New Padding(4),
                .Name = "chk_allow_pos_complimentary",
                .Size = New Size(190, 20),
                .TabIndex = 46,
                .Text = "Allow POS Complimentary",
                .UseVisualStyleBackColor = True
            }
        End If

        If TabPage2 Is Nothing OrElse TabPage2.Controls.Contains(chk_allow_pos_complimentary) Then
            Return
        End If
        TabPage2.Controls.Add(chk_allow_pos_complimentary)
    End Sub

    ''' <summary>
    ''' Builds the group only once. A FlowLayoutPanel fills the group and stacks one checkbox per
    ''' name returned by BusinessIncubatorRights.All(), top to bottom, with scrolling when they
    ''' overflow.
    ''' </summary>
    Private Sub EnsureBusinessIncubatorRightsControls()
        If _businessIncubatorGroup Is Nothing Then
            Dim listHost = New FlowLayoutPanel With {
                .Dock = DockStyle.Fill,
                .FlowDirection = FlowDirection.TopDown,
                .WrapContents = False,
                .AutoScroll = True,
                .Padding = New Padding(8)
            }

            _businessIncubatorGroup = New GroupBox With {
                .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                .Location = New Point(606, 8),
                .Name = "grp_business_incubator_rights",
                .Size = New Size(382, 270),
                .Text = "Business Incubator Rights",
                .Font = New Font("Tahoma", 8.5F, FontStyle.Bold)
            }
            _businessIncubatorGroup.Controls.Add(listHost)

            For Each rightName In BusinessIncubatorRights.All()
                Dim chkElement = BuildBusinessIncubatorCheckBox(rightName)
                ' Stored by right name, so the checkbox for a given rights column can be found
                ' without searching the panel.
                _businessIncubatorChecks(rightName) = chkElement
                listHost.Controls.Add(chkElement)
            Next
        End If

        ' Skipping the add when the group is already on the tab keeps a repeated call from
        ' attaching it twice.
        If TabPage2 Is Nothing OrElse TabPage2.Controls.Contains(_businessIncubatorGroup) Then
            Return
        End If

        TabPage2.Controls.Add(_businessIncubatorGroup)
        ' The group is anchored top-right at x=606. BringToFront puts it above any designer
        ' controls it overlaps.
        _businessIncubatorGroup.BringToFront()
    End Sub

    ''' <summary>
    ''' The control name is "chk_" plus the right name, for example "chk_allow_business_incubator".
    ''' Regular weight is set explicitly so the checkbox does not inherit the group's bold font.
    ''' </summary>
    Private Function BuildBusinessIncubatorCheckBox(rightName As String) As CheckBox
        Return New CheckBox With {
            .AutoSize = True,
            .Margin = New Padding(4),
            .Name = "chk_" & rightName,
            .Text = BusinessIncubatorRightCaption(rightName),
            .UseVisualStyleBackColor = True,
            .Font = New Font("Tahoma", 8.5F, FontStyle.Regular)
        }
    End Function

    ''' <summary>
    ''' Maps each known right name to a readable caption. An unknown name falls back to the raw
    ''' name, so a right added to BusinessIncubatorRights.All() still gets a checkbox, labelled with
    ''' its column name.
    ''' </summary>
    Private Function BusinessIncubatorRightCaption(rightName As String) As String
        Select Case rightName
            Case "allow_business_incubator"
                Return "Open Business Incubator"
            Case "allow_business_incubator_supplier_edit"
                Return "Edit supplier information"
            Case "allow_business_incubator_contract_edit"
                Return "Create / edit contracts"
            Case "allow_business_incubator_contract_deactivate"
                Return "Deactivate contracts"
            Case "allow_business_incubator_contract_delete"
                Return "Delete draft contracts"
            Case "allow_business_incubator_item_add"
                Return "Add incubator items"
            Case "allow_business_incubator_item_view"
                Return "View supplier items"
            Case "allow_business_incubator_item_group_attach"
                Return "Attach items to supplier group"
            Case "allow_business_incubator_shelf_rent_invoice"
                Return "Create shelf rent POS invoice"
            Case Else
                Return rightName
        End Select
    End Function
    ''' <summary>
    ''' Resets the form for a new entry and puts the cursor in the code field.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clearall()
        txt_code.Focus()
    End Sub
    ''' <summary>
    ''' True gives "1" and anything else gives "0". The Integer literals are converted to String on
    ''' return.
    ''' </summary>
    Function get_bool_val(ByVal vl As Boolean) As String
        Select Case vl
            Case True
                Return 1
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Replaces the stored rights for the role in txt_code. The batch first deletes every row for
    ''' that roll_code, then inserts right ids 500 through 510. Afterwards the role has exactly
    ''' these eleven rows from this form. Only the role code is a parameter. Each _value is the
    ''' checkbox's Boolean concatenated as text, so it is stored as 'True' or 'False', not through
    ''' get_bool_val.
    ''' </summary>
    Sub Update_New_User_Right(ByVal cn As SqlClient.SqlConnection)
        Try
            Dim qut As String = "delete from sys_user_right where roll_code=@roll_code;"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 500, '" & chk_allow_change_dc.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 501, '" & chk_501.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 502, '" & chk_502.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 503, '" & chk_503.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 504, '" & chk_504.Checked & "');"

            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 505, '" & chk_505.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 506, '" & chk_506.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 507, '" & chk_507.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 508, '" & chk_508.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 509, '" & chk_509.Checked & "');"
            qut = qut & "insert into sys_user_right (roll_code, user_right_id, _value) values (@roll_code, 510, '" & chk_510.Checked & "');"
            ' All eleven inserts and the delete go to the server as one command text, run in one
            ' ExecuteNonQuery call.
            Dim cmd As New SqlClient.SqlCommand(qut, cn)
            cmd.Parameters.AddWithValue("@roll_code", txt_code.Text)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A bare Throw rethrows the original exception with its stack trace, so the caller
            ' decides how to report the failure.
            Throw
        End Try
    End Sub
    Sub clearall()
        Clear_All(Me)
    End Sub
    ''' <summary>
    ''' Checks the code first, then the name. The first blank or whitespace-only field shows a
    ''' message, gets focus and makes the result False. An unexpected error is reported and also
    ''' counts as not valid.
    ''' </summary>
    Private Function CheckEmpty() As Boolean
        Try
            If String.IsNullOrWhiteSpace(txt_code.Text) Then
                MsgBox("Please enter code", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_code.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(txt_name.Text) Then
                MsgBox("Please enter name", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_name.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            MsgBox("CheckEmpty failed: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads every role's rights into dset under the table name "posuserrights". If GetConnection
    ''' returns Nothing, it returns silently and leaves the grid as it was.
    ''' </summary>
    Private Sub fillgrid()
        Try
            Dim qry As String
            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing Then
                    Return
                End If

                ' The schema calls run again here so the business incubator and complimentary
                ' columns named in the SELECT exist before it runs.
                PosComplimentaryRepository.EnsureComplimentaryRightsColumnReady(cn)
                BusinessIncubatorRepository.EnsureBusinessIncubatorRightsColumnsReady(cn)

                ' The aliases rename columns for the grid, for example Prv becomes "Price Varify".
                ' Code and name are not aliased, so the visibility lookups below find them by
                ' those names.
                qry = "SELECT Code,name,Discount,Prv AS [Price Varify],VoidL AS [Void Limit],VoidRL AS [Void Return Limit] ,Hold,Linedisc AS [Line Discount],"
                qry = qry & "Linediscp AS [Line Discount Percentage],Reprint,Repeat,Egoods,Loylcus,qty AS [Quantaty],PayMode,Drawer,salrtn AS [Sales Return],"
                qry = qry & "defrtn AS [Defect Return],excrtn AS [exchange Return],Report,cbill,pchange AS [Price Chnage],void,voidrtn AS [Void Return],"
                qry = qry & "ret AS [Retrive],cashcol AS [Cash Collection],shiftend,Dayend,Posp AS [Pos Parameters],Userp AS [User Parameters],Inventory,"
                qry = qry & "Denomp AS [Denom Parameters],trn,cashin,cashout,ncashin,ncashout,hdmaster AS [Bill Header And Detail],"
                qry = qry & "loyalform AS [Loyal Customer],genvouch AS [Generate Voucher],vouchmast AS [Voucher Master],usrrights AS [User Rights],"
                qry = qry & "display_pos,hr_alert_doc,inv_reorder_alert,allow_delete_item_master_Permanently,allowchoosepricelist,"
                qry = qry & "allowchooseinventory,allowchangecustlimit,post_pinv,post_po,post_grn,post_pr,post_salesinv,post_cashmemo,"
                qry = qry & "post_cashmemoreturn,post_salesreturn,post_salesdelivery,createposgrn,post_damageissue,post_locationtransfere,"
                qry = qry & "delete_posted_DI,delete_posted_LT,delete_posted_IN,delete_posted_cm,delete_posted_cr,delete_posted_sr,"
                qry = qry & "delete_posted_qu,delete_posted_dt,delete_posted_pinv,delete_posted_grn,delete_posted_po,delete_posted_pr,"
                qry = qry & "post_sales_qutation,delete_posted_so,post_so,post_slip_salary,edit_pos_cust_information,reset_gift_card_balance,"
                qry = qry & "change_sales_unit_price,post_sq,post_close_inventory,delete_posted_close_inventory,"
                qry = qry & "post_assembly_document,delete_posted_assembly_document,allow_change_item_vat_mode,allow_edit_cust_point,"
                qry = qry & "allow_expired_item_alert,allow_edit_jewelery_item,see_other_emp_job,delete_manpower_order,delete_laborator_order,"
                qry = qry & "delete_laborator_operation,alllow_change_user_accounts,delete_double_entery_manual,allow_edit_all_double_entery "
                qry = qry & ",allow_change_item_history_cost,allow_business_incubator,allow_business_incubator_supplier_edit,"
                qry = qry & "allow_business_incubator_contract_edit,allow_business_incubator_contract_deactivate,"
                qry = qry & "allow_business_incubator_contract_delete,allow_business_incubator_item_add,allow_business_incubator_item_view,"
                qry = qry & "allow_business_incubator_item_group_attach,allow_business_incubator_shelf_rent_invoice,"
                qry = qry & "allow_pos_complimentary FROM PosUserRights;"

                Using cmd As New SqlCommand(qry, cn)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 means the query waits without a time limit.
                    cmd.CommandTimeout = 0
                    Using da As New SqlDataAdapter(cmd)
                        ' Clearing first keeps a reload from adding rows to those already in the
                        ' dataset.
                        dset.Clear()
                        da.Fill(dset, "posuserrights")
                    End Using
                End Using
            End Using

            ' Binding happens after the connection is disposed, which works because the filled
            ' DataSet holds its data without a connection.
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "posuserrights"

            ' Every rights column is hidden, and only Code and name stay visible. The other values
            ' remain in the bound rows for code that reads them.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.Visible = False
            Next

            DataGridView1.Columns("Code").Visible = True
            DataGridView1.Columns("name").Visible = True
        Catch ex As Exception
            MsgBox("Loading POS user rights grid failed: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
