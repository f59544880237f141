' Registers manpower service orders: the form collects a customer, nationality, agent, service
' type and the cost and price amounts, derives office fee, VAT and related totals, and saves the
' order to mp_register_header. Lookup combos are filled from master tables in a chain, where
' nationality selects the agents and the agent selects the service types with that agent's
' charges. The Loaded flag keeps those handlers quiet until Load finishes. Amount boxes
' recalculate through Update_Total only while the user has focus in them. Saving runs in one SQL
' transaction that, for a posted document, also writes a sales invoice and an agent purchase
' invoice, and then reloads the saved record through load_document.
Imports PrisaVex.Max_documents

Partial Public Class frm_manpower_register
    ''' <summary>
    ''' Transaction used by btn_save_Click. It is kept as a field so the Finally block can dispose
    ''' it whichever path the save took; disposing an uncommitted SqlTransaction rolls it back.
    ''' </summary>
    Dim doc_Transactions As SqlClient.SqlTransaction
    Private Sub closebutton_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets the form for a new order. txt_code is set to 0, which btn_save_Click treats as a
    ''' request for a new reference from Auto_Generate. Save and refund are re-enabled, since
    ''' load_document disables them for posted documents, and delete follows the
    ''' delete_manpower_order right.
    ''' </summary>
    Sub Clear()
        amt_refund.Enabled = True
        txt_gross_profit.Text = 0
        txt_code.Text = 0
        DateTimePicker1.Value = Now
        txt_cust_code.Text = ""
        txt_cust_name.Text = ""
        amt_agent_charge.Text = 0
        amt_corona.Text = 0
        amt_discount.Text = 0
        amt_insurance.Text = 0
        amt_net.Text = 0
        amt_total_vated_amount.Text = 0
        amt_vat.Text = 0
        amt_work_visa.Text = 0
        cmb_agent.SelectedValue = DBNull.Value
        cmb_description.SelectedText = Nothing
        cmb_service_type.SelectedText = Nothing
        amt_refund.Text = 0
        btn_save.Enabled = True
        If GetRights("delete_manpower_order", False) Then
            btn_delete.Enabled = True
        Else
            btn_delete.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Binds the nationality combo to HR_NAT_MASTER sorted by name, with code as the value; that
    ''' code later feeds load_agent as the country filter. Any failure is swallowed and the combo
    ''' keeps its previous binding.
    ''' </summary>
    Sub load_nationality()
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim st As String = "select code,name from HR_NAT_MASTER  order by name"
            Dim cmd As New SqlClient.SqlCommand(st, cn)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmb_nationality.DataSource = dt
            cmb_nationality.DisplayMember = "name"
            cmb_nationality.ValueMember = "code"
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Binds the description combo by id. btn_save_Click stores the combo's displayed text rather
    ''' than its id, and load_document restores it by text.
    ''' </summary>
    Sub load_description()
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim st As String = "select id,name from mp_description_master"
            Dim cmd As New SqlClient.SqlCommand(st, cn)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmb_description.DataSource = dt
            cmb_description.DisplayMember = "name"
            cmb_description.ValueMember = "id"
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Lists agents registered for the given country code. A Nothing country is sent as an empty
    ''' string, so the query then matches only agents whose country is empty. The agent charge
    ''' amount on the form comes from the service type list, not from this charge column.
    ''' </summary>
    Sub load_agent(ByVal country As String)
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim st As String = "select id,name,charge from mp_agent_master   where country=@country"
            Dim cmd As New SqlClient.SqlCommand(st, cn)
            cmd.Parameters.AddWithValue("@country", If(country, ""))
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmb_agent.DataSource = dt
            cmb_agent.DisplayMember = "name"
            cmb_agent.ValueMember = "id"
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lists every service type with the charge this agent has set for it. The same correlated
    ''' subquery appears twice: once appended to the display name so the user sees the charge, and
    ''' once as a plain charge column read by cmb_service_type_SelectedIndexChanged. Types with no
    ''' row for this agent get a charge of 0, so they display as the type name followed by 0.
    ''' </summary>
    Sub load_service_type(ByVal agent_code As String)
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim st As String = "select type_id, type_name + '              ' +  convert(varchar(50),isnull((select charge from mp_agent_service_list where agent_id =@agent_code and service_type_id=type_id),0)) as type_name,isnull((select charge from mp_agent_service_list where agent_id =@agent_code and service_type_id=type_id),0) as charge  from mp_service_type_master "
            Dim cmd As New SqlClient.SqlCommand(st, cn)
            cmd.Parameters.AddWithValue("@agent_code", If(agent_code, ""))
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            cmb_service_type.DataSource = dt
            cmb_service_type.DisplayMember = "type_name"
            cmb_service_type.ValueMember = "type_id"
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the nationality master editor modally, then rebinds the combo so added or renamed
    ''' entries appear.
    ''' </summary>
    Private Sub btn_nationality_Click(sender As System.Object, e As System.EventArgs) Handles btn_nationality.Click
        Dim nat As New frmNationaltyMstr
        nat.ShowDialog()
        load_nationality()
    End Sub

    ''' <summary>
    ''' VAT rate as a percentage, where 15 means 15% because Update_Total divides by 1 + Vat_Perc /
    ''' 100. It is read once at load and saved with each document.
    ''' </summary>
    Public Property Vat_Perc As Decimal
    ''' <summary>
    ''' False while Load binds the combos. The SelectedIndexChanged handlers check it so that
    ''' selection changes made during binding do not trigger agent reloads or charge updates.
    ''' </summary>
    Public Property Loaded As Boolean = False
    ''' <summary>
    ''' Service types are loaded with an empty agent so the combo is filled before any agent is
    ''' picked. Clear runs after the bindings, and Loaded is set last so the chained handlers stay
    ''' inactive throughout.
    ''' </summary>
    Private Sub frm_manpoer_register_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.load_nationality()
        Me.load_description()
        Me.load_service_type("")
        Vat_Perc = mycon.IsNull(get_system_parameter_value("VAT"), 0)
        Me.Clear()
        Loaded = True
    End Sub

    Private Sub cmb_nationality_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_nationality.SelectedIndexChanged
        If Loaded Then
            ' While the combo is binding, SelectedValue can be the whole DataRowView instead of
            ' the code, so only a real code is passed on. The agent charge is zeroed because the
            ' previous agent's charge no longer applies. Rebinding cmb_agent can raise its own
            ' SelectedIndexChanged, which reloads the service types.
            If TypeOf cmb_nationality.SelectedValue Is DataRowView = False Then
                amt_agent_charge.Text = 0
                Me.load_agent(cmb_nationality.SelectedValue)
                Me.Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the customer picker; on OK the code and name are copied from the chosen grid row, with
    ''' nulls turned into empty strings.
    ''' </summary>
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim help As New Cus_List_Help
        help.Backoffice_mode = True
        help.BringToFront()
        If help.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Setting the code fires txt_cust_code_TextChanged, which looks the name up; the
            ' following assignment then overwrites it with the name from the picker.
            txt_cust_code.Text = mycon.IsNull(help.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(help.Selected_Customer.Cells("name").Value, "")
        End If
    End Sub

    ''' <summary>
    ''' Button alternative to double-clicking the customer code box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Reloads the service types and their charges for the chosen agent. It skips Nothing and the
    ''' DataRowView seen during binding.
    ''' </summary>
    Private Sub cmb_agent_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_agent.SelectedIndexChanged
        If Loaded Then
            If Not IsNothing(cmb_agent.SelectedValue) Then
                If TypeOf cmb_agent.SelectedValue Is DataRowView = False Then
                    load_service_type(cmb_agent.SelectedValue)
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Recomputes the derived amounts from the entered ones. Cost is agent charge + corona test +
    ''' work visa; insurance is not part of it. Office fee (gross profit) is net amount minus cost,
    ''' and net profit is office fee minus discount. Net profit is treated as VAT-inclusive and
    ''' split into a pre-VAT part and VAT. Example with Vat_Perc 15: costs 100+20+30 = 150; net 500
    ''' gives office fee 350; discount 50 gives 300; 300 / 1.15 is about 260.87 and VAT about 39.13.
    ''' A conversion error stops the update part-way and leaves the boxes already written as they
    ''' are.
    ''' </summary>
    Sub Update_Total()
        Try
            Dim total_price As Double = Convert.ToDouble(CDec(mycon.IsNull(amt_agent_charge.Text, 0)) + CDec(mycon.IsNull(amt_corona.Text, 0)) + CDec(mycon.IsNull(amt_work_visa.Text, 0)))
            Dim Net_Amount As Double = mycon.IsNull(amt_net.Text, 0)
            ' Currency is applied to the cost before subtracting, and the exempt amount box shows
            ' that same Currency value of the cost.
            Dim gross_profit As Double = Net_Amount - Currency(total_price, False)
            txt_gross_profit.Text = gross_profit
            txt_net_profit.Text = CDec(mycon.IsNull(txt_gross_profit.Text, 0)) - CDec(mycon.IsNull(amt_discount.Text, 0))
            amt_total_vated_amount.Text = Currency(CDec(mycon.IsNull(txt_net_profit.Text, 0)) / (1 + Vat_Perc / 100), False)
            ' VAT is taken as a difference, so the pre-VAT amount plus VAT always equals net
            ' profit after Currency has been applied to the pre-VAT part.
            amt_vat.Text = CDec(txt_net_profit.Text) - CDec(amt_total_vated_amount.Text)
            amt_total_exempt_amount.Text = Currency(total_price, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Handles typing in the agent charge. It acts only while the box has focus, so values set by
    ''' code (Clear, load_document, service type selection) do not come through here. Zero, negative
    ''' and non-numeric input are all replaced with 0 before recalculating; for example, -5 or abc
    ''' becomes 0.
    ''' </summary>
    Private Sub amt_agent_charge_TextChanged(sender As Object, e As EventArgs) Handles amt_agent_charge.TextChanged
        If amt_agent_charge.Focused Then
            If IsNumeric(amt_agent_charge.Text) Then
                If CDec(amt_agent_charge.Text) > 0 Then
                    Update_Total()
                Else
                    amt_agent_charge.Text = 0
                    Update_Total()
                End If
            Else
                amt_agent_charge.Text = 0
                Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same input rule as the agent charge: anything that is not a positive number becomes 0, and
    ''' then the totals are recomputed.
    ''' </summary>
    Private Sub amt_work_visa_TextChanged(sender As Object, e As EventArgs) Handles amt_work_visa.TextChanged
        If amt_work_visa.Focused Then
            If IsNumeric(amt_work_visa.Text) Then
                If CDec(amt_work_visa.Text) > 0 Then
                    Update_Total()
                Else
                    amt_work_visa.Text = 0
                    Update_Total()
                End If
            Else
                amt_work_visa.Text = 0
                Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the other amounts. Insurance is saved, but Update_Total does not add it to the
    ''' cost, so changing it moves no derived amount.
    ''' </summary>
    Private Sub amt_insurance_TextChanged(sender As Object, e As EventArgs) Handles amt_insurance.TextChanged
        If amt_insurance.Focused Then
            If IsNumeric(amt_insurance.Text) Then
                If CDec(amt_insurance.Text) > 0 Then
                    Update_Total()
                Else
                    amt_insurance.Text = 0
                    Update_Total()
                End If
            Else
                amt_insurance.Text = 0
                Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Corona test amount, one of the three cost parts in Update_Total. Non-positive or non-numeric
    ''' input becomes 0.
    ''' </summary>
    Private Sub amt_corona_TextChanged(sender As Object, e As EventArgs) Handles amt_corona.TextChanged
        If amt_corona.Focused Then
            If IsNumeric(amt_corona.Text) Then
                If CDec(amt_corona.Text) > 0 Then
                    Update_Total()
                Else
                    amt_corona.Text = 0
                    Update_Total()
                End If
            Else
                amt_corona.Text = 0
                Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Discount is subtracted from the office fee in Update_Total; the same positive-or-zero rule
    ''' applies.
    ''' </summary>
    Private Sub amt_discount_TextChanged(sender As Object, e As EventArgs) Handles amt_discount.TextChanged
        If amt_discount.Focused Then
            If IsNumeric(amt_discount.Text) Then
                If CDec(amt_discount.Text) > 0 Then
                    Update_Total()
                Else
                    amt_discount.Text = 0
                    Update_Total()
                End If
            Else
                amt_discount.Text = 0
                Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts a new document by resetting the form.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        Clear()
    End Sub

    ''' <summary>
    ''' The refund amount is only normalised, not recalculated. It does not feed Update_Total and is
    ''' saved as entered. load_document disables the box for posted documents.
    ''' </summary>
    Private Sub amt_refund_TextChanged(sender As Object, e As EventArgs) Handles amt_refund.TextChanged
        If amt_refund.Focused Then
            If IsNumeric(amt_refund.Text) Then
                If CDec(amt_refund.Text) > 0 Then

                Else

                    amt_refund.Text = 0
                End If
            Else

                amt_refund.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Document type code passed to the posting dialog, the find dialog and the delete routine.
    ''' </summary>
    Public Property Doc_Type As String = "MN"
    ''' <summary>
    ''' Saves the order in this sequence: validate inputs, ask for a status through Post, and for
    ''' status P collect payment. Cancelling either dialog returns before any database work. Then,
    ''' in one transaction, the header is inserted or updated and, for a posted document, the sales
    ''' and agent purchase invoices are written. The transaction commits only if these steps report
    ''' success.
    ''' </summary>
    Private Sub btn_save_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        If txt_cust_name.Text = "" Then
            MsgBox("please choose customer!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' A negative office fee means costs exceed the net amount, so saving is refused.
        If CDec(txt_gross_profit.Text) < 0 Then
            MsgBox("please check office fee amount!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If CDec(amt_net.Text) < 0 Then
            MsgBox("please check net amount!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If IsNothing(cmb_agent.SelectedValue) Then
            MsgBox("please,select agent!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If IsNothing(cmb_description.SelectedText) Then
            MsgBox("please,select description!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If IsNothing(cmb_service_type.SelectedText) Then
            MsgBox("please,select document type!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If IsNothing(cmb_nationality.SelectedValue) Then
            MsgBox("please,select nationality!", Nothing, Nothing, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Post document
        Dim frm_document_status As New Post(Doc_Type)

        Dim Document_Status As String
        ' The status comes from the Post dialog. Only P leads to payment and invoice posting; any
        ' other status saves the header alone.
        If frm_document_status.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Document_Status = frm_document_status.status
        Else
            Exit Sub
        End If
        'If user select post ,we will show payment form
        Dim Payment_Frm As New frm_invoice_payment

        ' The payment form is prefilled with the net amount and the default currency. It is later
        ' passed to the sales invoice save, so it is created even when it is not shown.
        If Document_Status = "P" Then

            Payment_Frm.txt_amt.Text = amt_net.Text
            Payment_Frm.txt_invoice_amt.Text = amt_net.Text
            Payment_Frm.cmb_currency.SelectedValue = Default_Currency_Code
            If Payment_Frm.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

        End If



        Dim cn As SqlClient.SqlConnection = GetConnection(60)
        Dim st As String
        Dim cmd As SqlClient.SqlCommand = cn.CreateCommand()
        Dim insert_result As Max_documents.DocumentStatus
        Try
            ' Every command from here runs on cmd, which is bound to this transaction. That
            ' includes reference generation and the invoice saves that receive cmd.
            doc_Transactions = cn.BeginTransaction("update_mp_register_header")
            cmd.Connection = cn
            cmd = cn.CreateCommand
            cmd.Transaction = doc_Transactions
            'auto generate
            Dim Doc_Ref As String = txt_code.Text
            ' A cleared form has code 0 and gets a new reference from Auto_Generate with the IN
            ' prefix. An existing code is reused, so the save becomes an update.
            If Doc_Ref = "0" Or Doc_Ref = "" Then
                Doc_Ref = Auto_Generate(cmd, "IN")

            End If
            'Master Information
            st = " declare @counter int ;"
            ' Upsert in one batch: the count of rows with this reference in this branch decides
            ' between insert and update. Saving a loaded document again therefore overwrites its
            ' header instead of duplicating it.
            st = st & " set @counter = (select count(doc_ref) from mp_register_header where doc_ref=@doc_ref and branch_code=@branch_code);"
            st = st & " if @counter = 0 begin  "
            st = st & " insert into  mp_register_header (doc_ref, branch_code, doc_date, cust_code, cust_name, descr, doc_type, nation_code, agent_code, refund_amt, agent_charge, work_visa, insurance, corona_test, total, disc_amt, vat_amt, net_amt, state,vat_perc,office_fee,service_type_id) values (@doc_ref,@branch_code, @doc_date, @cust_code, @cust_name, @descr, @doc_type, @nation_code, @agent_code, @refund_amt, @agent_charge, @work_visa, @insurance, @corona_test, @total, @disc_amt, @vat_amt, @net_amt, @state,@vat_perc,@office_fee,@service_type_id)"
            st = st & " end "
            st = st & " if @counter > 0 begin  "
            st = st & "update mp_register_header set doc_date=@doc_date, cust_code=@cust_code, cust_name=@cust_name, descr=@descr, doc_type=@doc_type, nation_code=@nation_code, agent_code=@agent_code, refund_amt=@refund_amt, agent_charge=@agent_charge, work_visa=@work_visa, insurance=@insurance, corona_test=@corona_test, total=@total, disc_amt=@disc_amt, vat_amt=@vat_amt, net_amt=@net_amt, state=@state,vat_perc=@vat_perc,office_fee=@office_fee,service_type_id=@service_type_id  where doc_ref=@doc_ref and branch_code=@branch_code;"

            st = st & " end "
            cmd.CommandText = st
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", Doc_Ref)
            cmd.Parameters.AddWithValue("@Branch_Code", Branch_Code)
            ' Dates are sent as text in the application's global date format.
            cmd.Parameters.AddWithValue("@doc_date", Format(DateTimePicker1.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@cust_code", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@cust_name", txt_cust_name.Text)
            ' Description and document type are stored as the combos' display text. For the
            ' service type, that text includes the charge appended by load_service_type; the type
            ' id is stored separately in service_type_id.
            cmd.Parameters.AddWithValue("@descr", cmb_description.Text)
            cmd.Parameters.AddWithValue("@doc_type", cmb_service_type.Text)
            cmd.Parameters.AddWithValue("@nation_code", cmb_nationality.SelectedValue)
            cmd.Parameters.AddWithValue("@agent_code", cmb_agent.SelectedValue)
            cmd.Parameters.AddWithValue("@refund_amt", amt_refund.Text)
            cmd.Parameters.AddWithValue("@agent_charge", amt_agent_charge.Text)
            cmd.Parameters.AddWithValue("@work_visa", amt_work_visa.Text)
            cmd.Parameters.AddWithValue("@insurance", amt_insurance.Text)
            cmd.Parameters.AddWithValue("@corona_test", amt_corona.Text)
            ' total holds the pre-VAT net profit and office_fee the gross profit, both as computed
            ' by Update_Total; every amount is passed as its box text.
            cmd.Parameters.AddWithValue("@total", amt_total_vated_amount.Text)
            cmd.Parameters.AddWithValue("@disc_amt", amt_discount.Text)
            cmd.Parameters.AddWithValue("@vat_amt", amt_vat.Text)
            cmd.Parameters.AddWithValue("@net_amt", amt_net.Text)
            cmd.Parameters.AddWithValue("@state", Document_Status)
            cmd.Parameters.AddWithValue("@vat_perc", Vat_Perc)
            cmd.Parameters.AddWithValue("@office_fee", txt_gross_profit.Text)
            cmd.Parameters.AddWithValue("@service_type_id", cmb_service_type.SelectedValue)
            cmd.ExecuteNonQuery()
            ' Reads back the reference that was passed in; the SQL does not change it.
            Doc_Ref = cmd.Parameters("@doc_ref").Value
            insert_result = New DocumentStatus
            ' A posted document also produces a sales invoice under this document's reference,
            ' holding a single descriptive line that carries the VAT amount.
            If Document_Status = "P" Then
                Dim sales_class As New cls_sales_invoice

                Dim item_list As New List(Of Max_documents.Item_Details)
                Dim item As New Max_documents.Item_Details
                item.barcode = ""
                item.comment = ""
                item.DISC_AMT = 0
                item.DISC_PERC = 0
                item.FACTOR = 1
                item.ITEM_CODE = ""
                item.ITEM_DESCR = "ManPower Invoice"
                item.vat_amt = amt_vat.Text
                item.LOCN_CODE = Default_Location_Code
                item.from_doc_ref = ""
                item.from_trn = 0
                item.sales_man_code = 0
                item.sales_man_perc = 0
                item.sales_man_amt = 0
                item_list.Add(item)
                ' Discount percent is discount over net times 100; for example, 50 / 500 * 100 =
                ' 10.
                insert_result = sales_class.Save_Document(cmd, Document_Status, Payment_Frm, Doc_Ref, "", Format(DateTimePicker1.Value, GlobalDatedFromat), Format(DateTimePicker1.Value, GlobalDatedFromat), txt_cust_code.Text, txt_cust_name.Text, "", "", Default_Price_List_code, Default_Location_Code, "", Default_Currency_Code, 1, amt_net.Text, amt_net.Text, amt_net.Text, amt_discount.Text, amt_discount.Text / amt_net.Text * 100, "", "", amt_vat.Text, Branch_Code, item_list)
                ' The agent purchase invoice is attempted only after the sales invoice succeeds.
                ' The status is reset so the final result reflects this second step.
                If insert_result.Status Then
                    'run purchage invoice against mnapower agent.
                    insert_result.Status = False 'turn checking status to false
                    Dim cls_purchase As New cls_purchase_invoice
                    Dim agent_charge As Double = amt_agent_charge.Text
                    ' The purchase invoice is raised against the selected agent for the agent
                    ' charge. With no agent charge there is nothing to invoice, and the step
                    ' counts as successful.
                    If agent_charge > 0 Then
                        insert_result = cls_purchase.Save_Document(cmd, Document_Status, "", Format(DateTimePicker1.Value, GlobalDatedFromat), cmb_agent.SelectedValue, mycon.IsNull(cmb_agent.SelectedText, ""), Default_Price_List_code, Default_Location_Code, "", Default_Currency_Code, 1, agent_charge, agent_charge, agent_charge, 0, 0, "")
                    Else
                        insert_result.Status = True
                    End If
                End If
                ' Keeps this document's reference in the result whichever way the invoice steps
                ' went.
                insert_result.Doc_Ref = Doc_Ref
            Else
                insert_result.Doc_Ref = Doc_Ref
                insert_result.Status = True
            End If
            ' If a step reported failure, the transaction is never committed and is rolled back
            ' when Finally disposes it.
            If insert_result.Status Then
                doc_Transactions.Commit()
                ' The reference is written back to the form so later saves update this document
                ' and the print prompt uses it.
                txt_code.Text = Doc_Ref
                If Not IsNothing(cn) Then
                    If cn.State = ConnectionState.Open Then
                        cn.Close()
                        SqlClient.SqlConnection.ClearAllPools()
                    End If
                End If
                cn.Dispose()
                cmd.Dispose()
                GC.Collect()

                ' Optionally prints the invoice report for just this reference, then reloads the
                ' saved record. Reloading disables saving for a posted document.
                Dim print_prompt As New Print_Msg
                If print_prompt.ShowDialog = Windows.Forms.DialogResult.Yes Then
                    Dim frm_report As New frm_mn_SalesInvoice_Report
                    frm_report.rd_details.Checked = True
                    frm_report.txtDocRefFrom.Text = txt_code.Text
                    frm_report.txtDocRefTo.Text = txt_code.Text
                    frm_report.MaskedTextBox1.Text = ""
                    frm_report.MaskedTextBox2.Text = ""
                    frm_report.cmb_payment_mode.SelectedIndex = 0
                    frm_report.btnPrint_Click(Me, New EventArgs)
                End If


                load_document(Doc_Ref)
            End If

        Catch ex As Exception
            ' On any error the message is shown. The transaction is disposed, which rolls back
            ' uncommitted work.
            Try
                doc_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch ex2 As SqlClient.SqlException

            End Try
        Finally
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If

            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the agent master editor, then reloads the agents for the current nationality to pick
    ''' up changes.
    ''' </summary>
    Private Sub btn_agent_Click(sender As Object, e As EventArgs) Handles btn_agent.Click
        Dim mn_agent As New frm_mn_agent_master
        mn_agent.ShowDialog()
        load_agent(cmb_nationality.SelectedValue)
    End Sub

    ''' <summary>
    ''' A typed office fee follows the same non-positive-to-zero rule. Update_Total then recomputes
    ''' the office fee from the net amount and the costs.
    ''' </summary>
    Private Sub amt_office_fee_TextChanged(sender As Object, e As EventArgs) Handles txt_gross_profit.TextChanged
        If txt_gross_profit.Focused Then
            If IsNumeric(txt_gross_profit.Text) Then
                If CDec(txt_gross_profit.Text) > 0 Then
                    Update_Total()
                Else
                    txt_gross_profit.Text = 0
                    Update_Total()
                End If
            Else
                txt_gross_profit.Text = 0
                Update_Total()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints the report for the current document only, using its code as both ends of the
    ''' reference range.
    ''' </summary>
    Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim frm_report As New frm_mn_SalesInvoice_Report
        frm_report.rd_details.Checked = True
        frm_report.txtDocRefFrom.Text = Me.txt_code.Text
        frm_report.txtDocRefTo.Text = Me.txt_code.Text
        frm_report.cmb_payment_mode.SelectedIndex = 0
        frm_report.btnPrint_Click(Me, New EventArgs)
    End Sub


    ''' <summary>
    ''' Loads a saved header by reference and fills the form. Documents in state P or D become
    ''' read-only for save and refund. Delete stays available if the user holds either the
    ''' delete_manpower_order or the delete_posted_IN right. Other states leave the buttons as Clear
    ''' set them. Errors are shown in a message box.
    ''' </summary>
    Sub load_document(ByVal doc_ref As String)
        Try

            Dim ds As New DataSet
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim st As String = "select * from mp_register_header where doc_ref=@doc_ref ;"
            Dim cmd As New SqlClient.SqlCommand(st, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "mp_register_header")

            SqlClient.SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            cmd.Dispose()
            da.Dispose()
            If ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                Dim state As Object = dr("state")
                If state = "P" OrElse state = "D" Then
                    btn_save.Enabled = False
                    btn_delete.Enabled = GetRights("delete_manpower_order", False)
                    If GetRights("delete_posted_IN", False) Then
                        btn_delete.Enabled = True
                    End If
                    amt_refund.Enabled = False
                Else

                End If
                ' Setting nationality, agent and service type fires their SelectedIndexChanged
                ' handlers, which rebind agents and service types and overwrite the agent charge.
                ' The stored amounts are assigned after those handlers run, so the saved values
                ' are what remain on the form.
                txt_code.Text = dr("doc_ref")
                DateTimePicker1.Value = dr("doc_date")
                txt_cust_code.Text = dr("cust_code")
                txt_cust_name.Text = dr("cust_name")
                cmb_description.Text = dr("descr")
                cmb_nationality.SelectedValue = dr("nation_code")
                cmb_agent.SelectedValue = dr("agent_code")
                cmb_service_type.SelectedValue = mycon.IsNull(dr("service_type_id"), 0)
                amt_agent_charge.Text = mycon.IsNull(dr("agent_charge"), 0)
                amt_corona.Text = mycon.IsNull(dr("corona_test"), 0)
                amt_discount.Text = mycon.IsNull(dr("disc_amt"), 0)
                amt_insurance.Text = mycon.IsNull(dr("insurance"), 0)
                amt_net.Text = mycon.IsNull(dr("net_amt"), 0)
                txt_gross_profit.Text = mycon.IsNull(dr("office_fee"), 0)
                amt_refund.Text = mycon.IsNull(dr("refund_amt"), 0)
                amt_total_vated_amount.Text = mycon.IsNull(dr("total"), 0)
                amt_vat.Text = mycon.IsNull(dr("vat_amt"), 0)
                amt_work_visa.Text = mycon.IsNull(dr("work_visa"), 0)
            End If

            ' Derived amounts are recomputed from the loaded inputs with the current Vat_Perc. The
            ' displayed office fee, VAT and pre-VAT total therefore come from Update_Total, not
            ' from the stored columns.
            Update_Total()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick a document of this type. The form is cleared first so fields that
    ''' load_document does not fill start from their defaults.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim frm_find As New frm_find_document
        frm_find.doc_type = Doc_Type
        If frm_find.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Clear()
            Me.load_document(frm_find.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
        End If
    End Sub

    ''' <summary>
    ''' The net amount drives the office fee. The form recalculates when the user types here, and
    ''' any error is ignored.
    ''' </summary>
    Private Sub amt_net_TextChanged(sender As Object, e As EventArgs) Handles amt_net.TextChanged
        On Error Resume Next
        If amt_net.Focused Then Update_Total()

    End Sub

    ''' <summary>
    ''' Looks up the customer on each change of the code. The name is blanked first, so an unknown
    ''' code leaves no name and btn_save_Click will refuse to save.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        Dim r As DataRow = Get_Customer_Info(txt_cust_code.Text)
        txt_cust_name.Text = ""
        If Not IsNothing(r) Then
            txt_cust_name.Text = r("name")
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected service type's agent charge (from the charge column built in
    ''' load_service_type) into the agent charge box, using 0 if it is null, then recomputes.
    ''' </summary>
    Private Sub cmb_service_type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_service_type.SelectedIndexChanged
        If Loaded Then
            If Not IsNothing(cmb_service_type.SelectedValue) Then
                If TypeOf cmb_service_type.SelectedValue Is DataRowView = False Then
                    amt_agent_charge.Text = mycon.IsNull(cmb_service_type.SelectedItem("charge"), 0)
                    Update_Total()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes this document through cls_delete_document using a fresh
    ''' connection and the form's document type. The form is cleared only when that call returns
    ''' True.
    ''' </summary>
    Private Sub btn_delete_Click(sender As Object, e As EventArgs) Handles btn_delete.Click
        Try
            If MsgBox("are you sure want to delete selected document?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Dim cls As New cls_delete_document
                Dim result As Boolean = cls.Delete_ManPower_Document(GetConnection(60), txt_code.Text, Doc_Type)
                If result = True Then
                    MsgBox("Document Deleted", Nothing, Nothing, MsgBoxStyle.Exclamation)
                    Clear()

                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the credit note form with this customer and one Refund service line for the refund
    ''' amount. AcceptChanges marks the added line as unchanged before the grid is bound to the
    ''' items table.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim sale_ret As New frm_credit_note_deleted
        sale_ret.Button16_Click(sender, New EventArgs)
        sale_ret.txt_cust_code.Text = txt_cust_code.Text
        sale_ret.txt_cust_name.Text = txt_cust_name.Text
        sale_ret.usr_sales1.AddItem(1, 1, 1, "Refund", "PCS", 1, CDec(amt_refund.Text), 0, 0, 0, "Service", 0, False, "S", Nothing, Nothing)
        sale_ret.usr_sales1.dst_doc.AcceptChanges()
        sale_ret.usr_sales1.DataGridView1.DataSource = sale_ret.usr_sales1.dst_doc
        sale_ret.usr_sales1.DataGridView1.DataMember = "items"
        If Not IsNothing(sale_ret.usr_sales1.DataGridView1.CurrentRow) Then
            If sale_ret.usr_sales1.DataGridView1.CurrentRow.IsNewRow Then
                SendKeys.Send("{Enter}")
            Else
            End If
        End If
        sale_ret.Show()
    End Sub
End Class
