' Handles the customer and source-reference parts of the debit note form: looking up customers,
' loading their details and addresses, checking header input, guarding the source invoice
' reference against reuse, opening related forms and emailing an exported PDF. Customer entry goes
' through TextChanged (reset and reload) and Validated (existence check through checkcus, then
' reload), and both end in Get_Customer_Info. That method keeps the loaded customer row in
' txt_cust_code.Tag, which the report link later reads for acc_ref. Check_Input stops at the first
' rule that fails. The email export depends on the shared ExportMode and ExportedStream values
' being set and cleared around the report print.
Imports System.Data.SqlClient
Imports LanriDex
Imports maxmail.MaxEmail

Partial Public Class frm_debit_note
    Inherits MyFrmStyle

    ''' <summary>
    ''' Does nothing unless the status, with null treated as empty and then trimmed, equals "P" in
    ''' any case; for example " p " proceeds and "D" returns at once. A missing document or a blank
    ''' docRef also returns without contacting the launcher.
    ''' </summary>
    Private Sub StartPostedDocumentZatcaSubmit(doc As DocumentMasterModel, docStatus As String)
        Try
            If Not String.Equals(If(docStatus, "").Trim(), "P", StringComparison.OrdinalIgnoreCase) Then Return
            If doc Is Nothing OrElse String.IsNullOrWhiteSpace(doc.docRef) Then Return

            ' The document's branch code is passed through mycon.IsNull with Code.Branch_Code as
            ' the second argument, so a null branch on the document still yields a branch to
            ' submit under.
            Dim branchCode = CStr(mycon.IsNull(doc.branchCode, Code.Branch_Code))
            Dim documentKind = CurrentZatcaDocumentKind()
            ' The current badge field is passed in and the result is stored back into it. The same
            ' badge instance is then handed to StartInteractiveSubmit, so the toolbar badge and
            ' the submit share one object.
            debitNoteZatcaStatusBadge = MaxPlusZatcaManagementLauncher.CreateToolStripSubmitStatusBadge(Me, ToolStrip1, documentKind, doc.docRef, branchCode, debitNoteZatcaStatusBadge)
            MaxPlusZatcaManagementLauncher.StartInteractiveSubmit(Me, documentKind, doc.docRef, branchCode, Nothing, Nothing, Nothing, debitNoteZatcaStatusBadge)
        Catch ex As Exception
            ' A failure to start is only shown as a warning. Nothing here reverses the posting
            ' that already happened.
            Code.MsgBox(CurrentZatcaDocumentKind() & " posted, but ZATCA submit could not start: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A single label, used both as the launcher's document kind and in the warning text above.
    ''' </summary>
    Private Function CurrentZatcaDocumentKind() As String
        Return "Debit Note"
    End Function

    ''' <summary>
    ''' Besides the True/False result, a successful lookup writes the customer name into supp_name.
    ''' txt_cust_code_Validated copies that value into the name box right after this call returns.
    ''' </summary>
    Function checkcus(Ent_Val As String) As Boolean
        ' Method: checkcus
        ' Purpose: Verifies that a customer exists and loads the customer name.
        ' Inputs: Ent_Val - Customer code entered by the user.
        ' Returns: True if the customer exists; otherwise False.
        ' Database objects: cust_master.
        Dim Mymethodname = "checkcus"
        Try
            If String.IsNullOrWhiteSpace(Ent_Val) Then Return False

            Using cn = GetConnection(60)
                If cn Is Nothing Then Return False
                Dim q = "SELECT TOP 1 name FROM cust_master WHERE code=@code"

                Using da = New SqlCommand(q, cn)
                    ' A CommandTimeout of 0 lets the query run with no time limit.
                    da.CommandTimeout = 0
                    da.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Ent_Val.Trim

                    Dim obj = da.ExecuteScalar
                    ' ExecuteScalar gives Nothing when no row matches and DBNull when the row's
                    ' name is NULL. Both cases count as "not found", so a customer whose name is
                    ' NULL fails this check.
                    If obj Is Nothing OrElse obj Is DBNull.Value Then Return False
                    supp_name = Convert.ToString(obj)
                    Return True
                End Using
            End Using
        Catch ex As Exception
            MsgBox(Mymethodname & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub txt_cust_code_Validated(sender As Object, e As EventArgs) Handles txt_cust_code.Validated
        ' Method: txt_cust_code_Validated
        ' Purpose: Validates the debit note customer code and loads customer information.
        ' Inputs: UI customer code control and current document data when available.
        ' Database objects: Customer master, address master, and account balance tables.
        Dim mymethodname = "txt_cust_code_Validated"
        Try
            ' The Loaded flag skips validation while the form is still being set up.
            If Loaded = False Then Exit Sub
            Dim customerCode As String = txt_cust_code.Text.Trim
            If customerCode = "" Then Exit Sub
            ' When the lookup fails, the code and name boxes are both cleared and focus goes back
            ' to the code box, so the user must enter a code again.
            If checkcus(customerCode) = False Then
                MsgBox("Wrong Customer Number", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_cust_code.Clear()
                txt_cust_code.Focus()
                txt_cust_name.Clear()
                Exit Sub
            Else
                ' supp_name was filled by the checkcus call just above.
                txt_cust_name.Text = supp_name
                Get_Customer_Info(customerCode)
            End If
        Catch ex As Exception
            MsgBox(mymethodname & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the address code to preselect once Get_Customer_Info rebinds cmb_address; Nothing
    ''' means no preselection.
    ''' </summary>
    Private _selectedAddressCode As String
    Public Property selectedAddressCode As String
        Get
            Return _selectedAddressCode
        End Get
        Set
            _selectedAddressCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Checks only that the code exists; the name column is not read. The value is bound as given,
    ''' without trimming, unlike checkcus, which trims. "SELECT 1" returns 1 for a match and Nothing
    ''' otherwise, so the non-Nothing test is the whole check.
    ''' </summary>
    Private Function ValidateCustomerCode(customerCode As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(customerCode) Then Return False
            Using cn = GetConnection(60)
                If cn Is Nothing Then Return False
                Using cmd As New SqlCommand("SELECT 1 FROM cust_master WITH (NOLOCK) WHERE code = @code", cn)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = customerCode
                    Dim res = cmd.ExecuteScalar
                    Return res IsNot Nothing
                End Using
            End Using
        Catch ex As Exception
            MsgBox("ValidateCustomerCode failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The address list and the Tag are cleared first, so a failed or empty lookup leaves no
    ''' earlier customer behind. With refill False, the name, mobile and price list keep their
    ''' values, but the Tag and the address list are still reloaded.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, Optional refill As Boolean = True) As Boolean
        ' Method: Get_Customer_Info
        ' Purpose: Loads customer address and contact details for the debit note.
        ' Inputs: Customer code and refill flag.
        ' Returns: True when customer information is loaded.
        ' Database objects: Customer master, address master, and customer balance tables.
        Try
            Me.cmb_address.DataSource = Nothing
            txt_cust_code.Tag = Nothing

            Using cn = GetConnection(60)
                If cn Is Nothing Then Return False
                ' Returns two result sets. The first is the customer row with its balance taken
                ' from acc_master through acc_ref. The second is the customer's addresses with an
                ' upper-cased full_address2, where a numeric city is replaced by cityEnName from
                ' sysCityMaster. For example, name "Home", city "Riyadh", block "4", road "10" and
                ' building "7" gives "HOME RIYADH - BLOCK 4 - ROAD 10 - BUILDING 7". Addresses
                ' with a NULL address_code are left out.
                Using cmd As New SqlCommand("SELECT c.*,
        (SELECT balance FROM acc_master WITH (NOLOCK)
         WHERE acc_master.acc_ref = c.acc_ref) AS balance
 FROM cust_master c WITH (NOLOCK)
 WHERE c.code = @code;

 SELECT a.*,
        UPPER(
            ISNULL(a.address_name,'') + ' ' +
            CASE 
              WHEN ISNUMERIC(a.city) = 1 THEN 
                 (SELECT cityEnName FROM sysCityMaster WHERE cityID = CAST(a.city AS INT))
              ELSE ISNULL(a.city,'')
            END +
            ' - Block ' + ISNULL(a.block,'') +
            ' - Road ' + ISNULL(a.road,'') +
            ' - Building ' + ISNULL(a.building,'')
        ) AS full_address2
 FROM cust_address_master a WITH (NOLOCK)
 WHERE a.cust_code = @code AND a.address_code IS NOT NULL;", cn)
                    ' No time limit on the combined query.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar).Value = codee

                    Dim ds As New DataSet()
                    Using sth As New SqlDataAdapter(cmd)
                        sth.Fill(ds)
                    End Using

                    ' A missing customer row returns False and leaves the Tag as Nothing.
                    If ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then Return False

                    Dim dr As DataRow = ds.Tables(0).Rows(0)
                    ' The whole customer row is kept on the code box.
                    ' lbl_customer_report_LinkClicked reads acc_ref from it.
                    txt_cust_code.Tag = dr

                    If refill Then
                        txt_mobile.Text = mycon.IsNull(dr("mobile"), "")
                        txt_cust_name.Text = mycon.IsNull(dr("name"), "")
                        ' When the customer has no price list, Code.Default_Price_List_code is
                        ' selected instead.
                        UsrDocumentTransactions2.cmbPriceList.ComboBox.SelectedValue = mycon.IsNull(dr("price_list"), Code.Default_Price_List_code)
                    End If

                    ' With no address rows, cmb_address stays unbound because its DataSource was
                    ' set to Nothing at the start.
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then

                        Dim custList As New System.Collections.Generic.List(Of CustomerMaster.CustomerAddress)
                        For Each addressRow As DataRow In ds.Tables(1).Rows
                            custList.Add(New CustomerMaster.CustomerAddress() With {
                     .CustomerCode = codee,
                     .AddressCode = mycon.IsNull(addressRow("address_code"), ""),
                     .AddressName = mycon.IsNull(addressRow("address_name"), ""),
                     .City = mycon.IsNull(addressRow("city"), ""),
                     .Block = mycon.IsNull(addressRow("block"), ""),
                     .Road = mycon.IsNull(addressRow("road"), ""),
                     .Building = mycon.IsNull(addressRow("building"), ""),
                     .Flat = mycon.IsNull(addressRow("flat"), ""),
                     .Floor = mycon.IsNull(addressRow("floor"), ""),
                     .Note = mycon.IsNull(addressRow("note"), ""),
                     .CountryCode = mycon.IsNull(addressRow("CountryCode"), ""),
                     .FullAddress = mycon.IsNull(addressRow("full_address2"), ""),
                     .GoogleMapAddress = mycon.IsNull(addressRow("google_map_address"), "")
                 })
                        Next

                        ' The list of CustomerAddress objects becomes the source; the combo shows
                        ' FullAddress and uses AddressCode as its value, which is what
                        ' selectedAddressCode is matched against.
                        Me.cmb_address.DataSource = custList
                        Me.cmb_address.DisplayMember = "FullAddress"
                        Me.cmb_address.ValueMember = "AddressCode"

                        ' The preselection is applied only after binding, because SelectedValue is
                        ' resolved against the bound list.
                        If selectedAddressCode IsNot Nothing Then
                            Me.cmb_address.SelectedValue = selectedAddressCode
                        End If

                    End If

                    Return True

                End Using
            End Using

        Catch ex As Exception
            MsgBox("Get_Customer_Info failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when no item is selected or when the selected item is not a CustomerAddress.
    ''' </summary>
    Private Function GetSelectedAddress() As CustomerMaster.CustomerAddress
        Return TryCast(Me.cmb_address.SelectedItem, CustomerMaster.CustomerAddress)
    End Function
    ''' <summary>
    ''' Runs on every edit of the code box. Each change clears the name and mobile, resets the
    ''' currency and, for a non-empty code, reloads the customer. Get_Customer_Info then refills the
    ''' name and mobile from the database.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        ' Method: txt_cust_code_TextChanged
        ' Purpose: Resets customer and currency fields whenever the customer code changes.
        ' Inputs: UI customer code text input events.
        ' Database: Reloads customer data through Get_Customer_Info.
        If Loaded = False Then Exit Sub
        Try
            Dim custCode = txt_cust_code.Text.Trim

            txt_cust_name.Clear()
            txt_mobile.Clear()

            ' The currency goes back to Default_Currency_Code, and the rate is recomputed from
            ' that selection.
            cmb_currency.SelectedValue = Default_Currency_Code
            SetCurrencyRateFromSelectedCurrency()

            ' Editing the customer is enabled only while a code is present.
            If custCode.Length > 0 Then
                Get_Customer_Info(custCode)
                lbl_edit_customer.Enabled = True
            Else
                lbl_edit_customer.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("Customer code change failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmb_currency_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_currency.SelectedValueChanged
        ' Method: cmb_currency_SelectedValueChanged
        ' Purpose: Refreshes the active currency rate when the selected currency changes.
        ' Inputs: UI currency selection.
        If Loaded = False Then Exit Sub
        ' Recomputes the rate whenever the currency changes after loading. This includes the reset
        ' done by txt_cust_code_TextChanged.
        SetCurrencyRateFromSelectedCurrency()
    End Sub

    ''' <summary>
    ''' Opens the customer picker. Setting the code box's text raises TextChanged, which already
    ''' loads the customer, and the explicit Get_Customer_Info call below runs again even when the
    ''' picker is cancelled, reloading whatever code is in the box.
    ''' </summary>
    Private Sub TextBox4_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim cus As New Cus_List_Help
        cus.Backoffice_mode = True
        cus.BringToFront()
        If cus.ShowDialog = DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(cus.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(cus.Selected_Customer.Cells("name").Value, "")
        End If
        Get_Customer_Info(txt_cust_code.Text)
    End Sub
    ''' <summary>
    ''' The Space key opens the same picker as a double-click and follows the same load sequence.
    ''' </summary>
    Private Sub TextBox4_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_cust_code.KeyDown
        Select Case e.KeyCode
            Case Keys.Space
                Dim cus As New Cus_List_Help
                cus.Backoffice_mode = True
                cus.BringToFront()
                If cus.ShowDialog = DialogResult.OK Then
                    txt_cust_code.Text = cus.Selected_Customer.Cells("code").Value
                    txt_cust_name.Text = mycon.IsNull(cus.Selected_Customer.Cells("name").Value, "")
                End If
                Get_Customer_Info(txt_cust_code.Text)
        End Select
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: payment, cash-customer rule, customer existence, the two dates,
    ''' their order, then lines. The first failure shows its message, focuses the field involved
    ''' where one applies, and returns False.
    ''' </summary>
    Public Function Check_Input() As Boolean
        Try
            ' An unselected payment combo can report Nothing or DBNull; both are rejected before
            ' ToString is called on the value.
            If cmb_payment.SelectedValue Is Nothing OrElse IsDBNull(cmb_payment.SelectedValue) Then
                MsgBox("Please choose payment method!", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                cmb_payment.Focus()
                Return False
            End If

            Dim paymentTerm As String = cmb_payment.SelectedValue.ToString()

            ' A payment term of "0" is refused when the code equals the CASH_CUS system parameter.
            ' For example, if CASH_CUS is "C001" and the box holds " C001 ", the trimmed code
            ' matches and validation stops.
            If paymentTerm = "0" AndAlso txt_cust_code.Text.Trim() = get_system_parameter_value("CASH_CUS") Then
                MsgBox("Cannot continue credit invoice with cash customer!", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If

            If Not ValidateCustomerCode(txt_cust_code.Text) Then
                MsgBox("Invalid customer code.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_cust_code.Focus()
                Return False
            End If

            ' Both dates are parsed with DateTime.TryParse, which uses the current culture's date
            ' format.
            Dim docDate As DateTime
            If Not DateTime.TryParse(txt_doc_date.Text, docDate) Then
                MsgBox("Invalid document date.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_doc_date.Focus()
                Return False
            End If

            Dim dueDate As DateTime
            If Not DateTime.TryParse(txt_due_date.Text, dueDate) Then
                MsgBox("Invalid due date.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_due_date.Focus()
                Return False
            End If

            ' Equal dates pass; only a due date strictly before the document date is refused.
            If dueDate < docDate Then
                MsgBox("Due date cannot be earlier than document date.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txt_due_date.Focus()
                Return False
            End If

            ' At least one line in the transactions control is required.
            If Not HasInvoiceLines() Then
                MsgBox("Please add at least one invoice item.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                UsrDocumentTransactions2.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            MsgBox("Check_Input failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Show runs before the customer code is set, so the receipt voucher form's Load runs with an
    ''' empty customer field.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim frm As New frm_receipt_voucher
        frm.Show()
        frm.txt_customer.Text = txt_cust_code.Text
    End Sub


    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        ' Method: lbl_customer_report_LinkClicked
        ' Purpose: Opens the account journal summary report for the selected customer.
        ' Inputs: Customer code, name and loaded customer row.
        Try
            ' The report form gets the code and name. acc_ref is set only when Get_Customer_Info
            ' has stored a row in the Tag; otherwise Load_report receives the report form's
            ' existing acc_ref text.
            Dim frm As New frm_account_journal_summary_report
            frm.txt_code.Text = txt_cust_code.Text
            frm.txt_name.Text = txt_cust_name.Text
            If Not IsNothing(txt_cust_code.Tag) Then
                frm.txt_acc_ref.Text = txt_cust_code.Tag("acc_ref")
            End If
            frm.Show()
            frm.Load_report(frm.txt_acc_ref.Text)
        Catch ex As Exception
            MsgBox("Customer report failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' The customer form is modal. Once it closes, a non-empty code in it is copied into the header
    ''' and loaded.
    ''' </summary>
    Private Sub lbl_add_new_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_add_new.LinkClicked
        ' Method: lbl_add_new_LinkClicked
        ' Purpose: Opens the customer form to add a new customer and loads the new customer into the header.
        ' Inputs: Customer code entered in the customer form.
        Dim frm As New Cust
        frm.Load_From_Another = True
        frm.Load_From_Another_Clear = True
        frm.ShowDialog()
        If Not frm.txt_code.Text = "" Then
            txt_cust_code.Text = frm.txt_code.Text
            Get_Customer_Info(txt_cust_code.Text)
        End If
    End Sub

    ''' <summary>
    ''' The cash customer named by CASH_CUS cannot be edited. Other customers open non-modally:
    ''' FormClosed is routed to this form's CustomerForm_FormClosed, and Shown goes to the request
    ''' object's own handler.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        ' Method: lbl_edit_customer_LinkClicked
        ' Purpose: Opens the customer master form for the selected debit customer.
        ' Inputs: Current selected customer in the header.
        ' Database objects: Opens customer master data by showing the customer form.
        If txt_cust_code.Text <> get_system_parameter_value("CASH_CUS") Then
            Dim customerEdit As New CustomerEditRequest
            customerEdit.RequestingForm = Me
            customerEdit.CustomerForm = New Cust
            customerEdit.CustomerForm.Load_From_Another = True
            customerEdit.CustomerForm.txt_code.Text = txt_cust_code.Text
            AddHandler customerEdit.CustomerForm.FormClosed, AddressOf CustomerForm_FormClosed
            AddHandler customerEdit.CustomerForm.Shown, AddressOf customerEdit.CustomerForm_Shown
            customerEdit.CustomerForm.Show()
        Else
            MsgBox("can not edit cash customer information!", MsgBoxStyle.Critical, "Error", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' EnsureTermsDataSet runs first so the "terms" table exists before it is cleared. The table
    ''' then always holds exactly one row after a confirmed choice.
    ''' </summary>
    Private Sub btn_terms_Click(sender As Object, e As EventArgs) Handles btn_terms.Click
        ' Method: btn_terms_Click
        ' Purpose: Replaces the selected terms data with the bill terms chosen by the user.
        ' Inputs: User selection from the terms window.
        ' Database: Uses the loaded form data table.
        Try
            EnsureTermsDataSet()
            Using q As New frm_bill_terms
                If q.ShowDialog(Me) = DialogResult.OK Then
                    dst_doc.Tables("terms").Rows.Clear()
                    Dim dr As DataRow = dst_doc.Tables("terms").Rows.Add()
                    dr("condition_en_details") = q.txt_en_cond.Rtf
                    dr("condition_ar_details") = q.txt_ar_cond.Rtf
                    ' An empty terms name falls back to the localized "Terms" label, and the
                    ' button caption is then set from the stored name.
                    dr("name") = ValueParse.ToStr(q.ComboBox1.Text, UiText("Terms", "الشروط"))
                    btn_terms.Text = ValueParse.ToStr(dr("name"), UiText("Terms", "الشروط"))
                End If
            End Using
        Catch ex As Exception
            MsgBox("Terms selection failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A blank reference is always accepted. A missing connection or a database error returns
    ''' False, which callers treat the same as "already used". The current doc_ref is excluded, so
    ''' saving the same note again does not conflict with itself. A NULL cust_ref is compared as an
    ''' empty string.
    ''' </summary>
    Private Function Valid_Other_Ref(ByVal otherRef As String) As Boolean
        ' Method: Valid_Other_Ref
        ' Purpose: Checks whether the source invoice reference is available for this debit note.
        ' Inputs: otherRef - typed customer reference text.
        ' Returns: True when the reference is not already used by another debit note.
        ' Database objects: so_in_header for customer references of debit notes.
        If String.IsNullOrWhiteSpace(otherRef) Then Return True
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Return False

                Using cmd As New SqlCommand("SELECT COUNT(1) FROM so_in_header WITH (NOLOCK) WHERE ISNULL(cust_ref,'')=@cust_ref AND doc_type=@doc_type AND doc_ref<>@doc_ref", cn)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@cust_ref", SqlDbType.NVarChar, 100).Value = otherRef.Trim()
                    cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = doc_type
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(txt_doc_ref.Text, "")
                    ' For example, if one other note of this doc_type has cust_ref "INV-100", the
                    ' count is 1 and the result is False; a count of 0 gives True.
                    Return ValueParse.ToInt(cmd.ExecuteScalar(), 0) = 0
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Customer reference validation failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Uses the same filter as Valid_Other_Ref. When several notes share the reference, the one
    ''' with the latest doc_date is returned. Blank input, no connection, no match or an error all
    ''' return an empty string.
    ''' </summary>
    Private Function Get_Used_Other_Ref(ByVal otherRef As String) As String
        ' Method: Get_Used_Other_Ref
        ' Purpose: Finds the debit note already using this source invoice reference.
        ' Inputs: otherRef - typed customer reference text.
        ' Returns: Debit note reference when found; otherwise empty text.
        ' Database objects: so_in_header for customer references of debit notes.
        If String.IsNullOrWhiteSpace(otherRef) Then Return String.Empty
        Try
            Using cn = GetConnection(60)
                If cn Is Nothing Then Return String.Empty

                Using cmd As New SqlCommand("SELECT TOP (1) doc_ref FROM so_in_header WITH (NOLOCK) WHERE ISNULL(cust_ref,'')=@cust_ref AND doc_type=@doc_type AND doc_ref<>@doc_ref ORDER BY doc_date DESC", cn)
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@cust_ref", SqlDbType.NVarChar, 100).Value = otherRef.Trim()
                    cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 20).Value = doc_type
                    cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = ValueParse.ToStr(txt_doc_ref.Text, "")
                    Return ValueParse.ToStr(cmd.ExecuteScalar(), "")
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Find used customer reference failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Only a non-blank reference that fails Valid_Other_Ref triggers the warning. The text is kept
    ''' and focus returns to the box, so the user can correct it or move on.
    ''' </summary>
    Private Sub txt_other_ref_Validated(sender As Object, e As EventArgs) Handles txt_other_ref.Validated
        ' Method: txt_other_ref_Validated
        ' Purpose: Checks the source invoice reference when it is entered for the debit note.
        ' Inputs: Customer reference text box.
        ' Database: Reads customer references already used by other debit notes.
        Dim otherRef = txt_other_ref.Text.Trim()
        If String.IsNullOrWhiteSpace(otherRef) Then Return
        If Valid_Other_Ref(otherRef) Then Return
        Dim usedDocRef = Get_Used_Other_Ref(otherRef)
        MsgBox("Source invoice reference is already used by debit note " & usedDocRef & ".", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        txt_other_ref.Focus()
    End Sub

    ''' <summary>
    ''' The reference is trimmed before the lookup. A match is opened in this form through
    ''' LoadSalesInvoice.
    ''' </summary>
    Private Sub pic_other_ref_Click(sender As Object, e As EventArgs) Handles pic_other_ref.Click
        ' Method: pic_other_ref_Click
        ' Purpose: Finds and opens the debit note already using the selected source invoice reference.
        ' Inputs: Source invoice reference from the header.
        ' Database: Reads so_in_header by customer reference and current debit note type.
        Dim docRef = Get_Used_Other_Ref(txt_other_ref.Text.Trim())
        If String.IsNullOrWhiteSpace(docRef) Then
            MsgBox("No debit note found for this source invoice reference.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            Return
        End If
        LoadSalesInvoice(docRef)
    End Sub

    ''' <summary>
    ''' The PDF comes from printing the debit note report with ExportMode on. In that mode the
    ''' report's bytes are read back from ExportedStream instead of being printed.
    ''' </summary>
    Private Sub btn_send_mail_Click(sender As Object, e As EventArgs) Handles btn_send_mail.Click
        ' Method: btn_send_mail_Click
        ' Purpose: Prepares the debit note PDF attachment and opens the email sending form.
        ' Inputs: Current debit note reference and document type.
        ' Database: Uses debit note report data to export the attachment.
        If String.IsNullOrWhiteSpace(txt_doc_ref.Text) Then
            MsgBox("Sorry, there is no selected debit note to send!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        Dim documentReference = txt_doc_ref.Text.Trim()

        Try
            Dim frm_send_email As New frm_send_email
            ' The recipient box is left empty for the user to fill in.
            frm_send_email.txt_send_to.Text = String.Empty

            ExportMode = True
            Dim pdfData As Byte()
            Dim newAttachment As maxmail.MaxEmail.AttachedFile
            Try
                Using frm As New frm_debitNote_reports
                    frm.doc_type = Me.doc_type
                    frm.txtDocRefFrom.Text = documentReference
                    frm.txtDocRefTo.Text = documentReference
                    ' chk_all is checked so the note is exported whatever its status.
                    frm.Usr_document_status1.chk_all.Checked = True
                    frm.btnPrint_Click(Me, EventArgs.Empty)
                End Using
            Finally
                ' Finally turns ExportMode off even when the report print throws.
                ExportMode = False
            End Try

            ' ExportedStream is cleared right after it is read, so a later export cannot pick up
            ' this note's bytes.
            pdfData = ExportedStream
            ExportedStream = Nothing

            ' When the export produced nothing, the unused email form is disposed and no email
            ' window opens.
            If pdfData Is Nothing OrElse pdfData.Length = 0 Then
                MsgBox("Failed to export PDF for debit note " & documentReference, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                frm_send_email.Dispose()
                Return
            End If

            ' The attachment is named after the reference; for example "DN-0005" becomes
            ' "DN-0005.pdf".
            newAttachment = New maxmail.MaxEmail.AttachedFile With {
                .FileName = documentReference & ".pdf",
                .Data = pdfData
            }
            frm_send_email.Attachments.Add(newAttachment)
            frm_send_email.Show()
        Catch ex As Exception
            ' Turns ExportMode off again for failures that happen outside the inner Try.
            ExportMode = False
            MsgBox("btn_send_mail_Click failed: " & ex.Message, documentReference, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
