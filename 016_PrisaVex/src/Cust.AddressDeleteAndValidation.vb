' Runs the customer and supplier maintenance form's actions: deleting a saved address, picking a
' party from a lookup, resetting the form, checking whether a customer is referenced, validating
' Saudi VAT, CR and address input, and handling the picture, credit limit and Excel export.
' Address deletion first counts references to the address code and then deletes and logs, all on
' one command inside one transaction. The Saudi checks apply only when DefaultCountryCode is
' SaudiCountryCode and Company_Vat_Ref matters to them. Validation marks a failing control
' invalid, and the text-changed handlers clear that mark once the input becomes acceptable.
' _supplierMode selects supplier or customer behaviour for lookup and group loading.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex
Imports PrisaVex.AppSettings
Imports PrisaVex.Code
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions
Imports CrystalDecisions.CrystalReports.Engine
Imports GreenTechTaxManager

Partial Public Class Cust
    Inherits MyFrmStyle

    ''' <summary>
    ''' An address is deleted only if it has a positive id, the form has a customer code, the user
    ''' confirms, and no other table references its address code. The usage check and the delete
    ''' share one transaction, and the customer data is reloaded only after the commit succeeds.
    ''' </summary>
    Private Sub btnDeleteAddress_Click(sender As Object, e As EventArgs) Handles btnDeleteAddress.Click
        Try
            Dim selectedRow = GetSelectedAddressRow()
            If selectedRow Is Nothing Then
                MsgBox("Please select a saved address before deleting.", "Delete Address", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            ' ToInt falls back to 0, so a row without a stored id yields 0 and is rejected by the
            ' check below.
            Dim addressId = ToInt(selectedRow("id"), 0)
            ' The address code is what the usage check matches on, while the delete itself is
            ' keyed on id and customer code.
            Dim addressCode = mycon.IsNull(selectedRow("address_code"), "").ToString().Trim()
            Dim customerCode = txt_code.Text.Trim()
            Dim addressDisplay = BuildAddressDisplay(selectedRow)

            If addressId <= 0 OrElse String.IsNullOrWhiteSpace(customerCode) Then
                MsgBox("Only saved customer addresses can be deleted.", "Delete Address", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim answer = MsgBox("Delete selected address?" & Environment.NewLine & addressDisplay,
                                "Delete Address",
                                MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            If answer <> MsgBoxResult.Yes Then Return

            ' When no connection is returned the method ends without any message and without
            ' reloading.
            Using conn = GetConnection(60)
                If conn Is Nothing Then Return
                Using trn = conn.BeginTransaction()
                    Try
                        Using cmd = conn.CreateCommand()
                            cmd.Transaction = trn
                            ' A CommandTimeout of 0 means SqlClient waits without limit for both
                            ' the usage query and the delete.
                            cmd.CommandTimeout = 0

                            ' The usage query runs on this same command, so it is inside the
                            ' transaction; a blank address code returns an empty summary without
                            ' querying.
                            Dim usage = GetAddressUsageSummary(cmd, addressCode)
                            If usage <> "" Then
                                ' The transaction is rolled back explicitly before returning; the
                                ' Using blocks then dispose the command, transaction and
                                ' connection.
                                trn.Rollback()
                                MsgBox("This address is already used and cannot be deleted safely." & Environment.NewLine & usage,
                                       "Delete Address",
                                       MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                Return
                            End If

                            ' GetAddressUsageSummary left @address_code on this shared command, so
                            ' the parameters must be cleared before the delete's own are added.
                            cmd.Parameters.Clear()
                            ' Matching cust_code as well as id limits the delete to a row that
                            ' belongs to the customer currently on the form.
                            cmd.CommandText = "DELETE FROM cust_address_master WHERE id=@id AND cust_code=@cust_code;"
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.Add("@id", SqlDbType.Int).Value = addressId
                            cmd.Parameters.Add("@cust_code", SqlDbType.VarChar, 50).Value = customerCode

                            ' Zero affected rows (row gone, or id belonging to another customer)
                            ' throws, so the catch below rolls back and the outer handler reports
                            ' the message.
                            If cmd.ExecuteNonQuery() = 0 Then
                                Throw New ApplicationException("Address was not found or was already deleted.")
                            End If

                            ' User_Log receives the command that carries the transaction, and the
                            ' commit follows it, so the log entry and the delete are committed
                            ' together.
                            User_Log(cmd, User_Logs.Delete_Customer_Address, "Customer " & customerCode & " address " & addressCode & " deleted: " & addressDisplay)
                            trn.Commit()
                        End Using
                    Catch
                        ' The rollback has its own Try so that a failing rollback cannot replace
                        ' the original exception, which is rethrown to the outer handler.
                        Try
                            trn.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using

            Load_Customer_Data(customerCode)
            MsgBox("Address deleted successfully.", "Delete Address", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("btnDeleteAddress_Click: " & ex.Message, MsgBoxStyle.Critical, "btnDeleteAddress_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a summary with one line for each table that references the address code, or returns
    ''' an empty string when cmd is Nothing, the code is blank, or nothing references it. Example: 2
    ''' sales documents and 1 subscription give "Sales documents: 2" and "Subscriptions: 1" joined
    ''' by a newline.
    ''' </summary>
    Private Function GetAddressUsageSummary(cmd As SqlCommand, addressCode As String) As String
        If cmd Is Nothing OrElse String.IsNullOrWhiteSpace(addressCode) Then Return ""

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Each count runs only if OBJECT_ID and COL_LENGTH find the table and column, so a
        ' database without one of them reports 0 for it instead of failing; ISNULL makes NULL
        ' codes compare as empty text.
        cmd.CommandText = "DECLARE @salesDocs INT, @posBills INT, @subscriptions INT, @deliveryDays INT;
SET @salesDocs = 0;
SET @posBills = 0;
SET @subscriptions = 0;
SET @deliveryDays = 0;

IF OBJECT_ID('dbo.SO_IN_HEADER', 'U') IS NOT NULL AND COL_LENGTH('dbo.SO_IN_HEADER', 'address_code') IS NOT NULL
    SELECT @salesDocs = COUNT(1) FROM dbo.SO_IN_HEADER WHERE ISNULL(address_code,'') = @address_code;

IF OBJECT_ID('dbo.Bill_Mast', 'U') IS NOT NULL AND COL_LENGTH('dbo.Bill_Mast', 'addressCode') IS NOT NULL
    SELECT @posBills = COUNT(1) FROM dbo.Bill_Mast WHERE ISNULL(addressCode,'') = @address_code;

IF OBJECT_ID('dbo.cust_subscription_master', 'U') IS NOT NULL AND COL_LENGTH('dbo.cust_subscription_master', 'address_code') IS NOT NULL
    SELECT @subscriptions = COUNT(1) FROM dbo.cust_subscription_master WHERE ISNULL(address_code,'') = @address_code;

IF OBJECT_ID('dbo.cust_subscription_delivery', 'U') IS NOT NULL AND COL_LENGTH('dbo.cust_subscription_delivery', 'address_code') IS NOT NULL
    SELECT @deliveryDays = COUNT(1) FROM dbo.cust_subscription_delivery WHERE ISNULL(address_code,'') = @address_code;

SELECT @salesDocs AS sales_docs, @posBills AS pos_bills, @subscriptions AS subscriptions, @deliveryDays AS delivery_days;"
        ' The parameter is VarChar(50), so the address code is sent as non-Unicode text of at most
        ' 50 characters.
        cmd.Parameters.Add("@address_code", SqlDbType.VarChar, 50).Value = addressCode

        Dim blocks As New List(Of String)
        Using reader = cmd.ExecuteReader()
            ' The final SELECT always returns exactly one row; if no row is read the list stays
            ' empty and the method returns an empty string.
            If reader.Read() Then
                AddUsageLine(blocks, "Sales documents", ToInt(reader("sales_docs"), 0))
                AddUsageLine(blocks, "POS bills", ToInt(reader("pos_bills"), 0))
                AddUsageLine(blocks, "Subscriptions", ToInt(reader("subscriptions"), 0))
                AddUsageLine(blocks, "Subscription delivery days", ToInt(reader("delivery_days"), 0))
            End If
        End Using

        If blocks.Count = 0 Then Return ""
        Return String.Join(Environment.NewLine, blocks)
    End Function

    ''' <summary>
    ''' Only positive counts are added, so categories with no usage are left out and an all-zero
    ''' result yields an empty list.
    ''' </summary>
    Private Sub AddUsageLine(blocks As List(Of String), label As String, count As Integer)
        If count > 0 Then blocks.Add(label & ": " & count.ToString())
    End Sub

    ''' <summary>
    ''' Opens the supplier lookup in supplier mode, otherwise the customer lookup; after OK the form
    ''' is cleared before the chosen record is loaded. Only SqlException is caught here, so any
    ''' other exception is not handled by this method.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            If _supplierMode Then
                Using l As New Supp_List_Help
                    l.Backoffice_mode = True
                    If l.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' Closing the supplier dialog with OK but no selected row leaves the form
                        ' untouched.
                        If l.Selected_Supplier Is Nothing Then Exit Sub
                        clearall()
                        Find_Supplier(l.Selected_Supplier.Cells("code").Value.ToString)
                    End If
                End Using
                Exit Sub
            End If

            Using l2 As New Cus_List_Help
            If l2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                clearall()
                Load_Customer_Data(l2.Selected_Customer.Cells("code").Value.ToString)
                ' set points text box readonly depended on right
                If Code.GetRights("allow_edit_cust_point", False) Then
                    txt_points.ReadOnly = False
                Else
                    txt_points.ReadOnly = True
                End If
            End If
            End Using
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the entry controls to new-record values: an editable empty code, account reference
    ''' "0", the default currency, first gender and activity, today's birth date, and the default
    ''' country with its cities. ApplyPartyModeUiRules runs last, after all of these resets.
    ''' </summary>
    Sub clearall()
        Try
            txt_code.ReadOnly = False
            txt_code.Clear()
            txt_name.Clear()
            txt_contact.Clear()
            txt_phone1.Clear()
            txt_mobile1.Clear()
            txt_fax.Clear()
            txt_email.Clear()
            txt_remark.Clear()
            txt_desgnation.Clear()
            txt_acc_ref.Text = "0"
            txt_acc_name.Clear()
            ' Without a default currency code the currency combo keeps its previous selection.
            If Code.Default_Currency_Code IsNot Nothing Then
                cmb_currency.SelectedValue = Code.Default_Currency_Code
            End If
            ComboBox1.Text = String.Empty


            Code.Clear_All(GroupBox1)
            PictureBox3.Image = Nothing
            txt_credit_limit.Enabled = True

            If cmb_gender.Items.Count > 0 Then cmb_gender.SelectedIndex = 0
            dt_date_of_birth.Value = Now
            txt_weight.Text = "0"
            If cmb_physical_activity.Items.Count > 0 Then cmb_physical_activity.SelectedIndex = 0
            txt_chronic_dis.Clear()

            ' The country is set before its cities are loaded, so the city list matches the
            ' selected country.
            cmbCountry.SelectedValue = Code.DefaultCountryCode
            LoadCities(Code.DefaultCountryCode)
            Load_Customer_Data("")

            ApplyPartyModeUiRules()
        Catch ex As Exception
            MsgBox("clearall: " & ex.Message, MsgBoxStyle.Critical, "clearall")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True and shows a message when the code is in CUST_STAT, is a cust_id in Bill_Mast,
    ''' or belongs to a pending subscription. A blank code or a missing connection returns False,
    ''' while any exception returns True, so a failed check counts as in use.
    ''' </summary>
    Function CHECKUSED() As Boolean
        Try
            Dim custCode As String = txt_code.Text.Trim()
            If String.IsNullOrEmpty(custCode) Then Return False

            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Return False

                Using cmd As New SqlClient.SqlCommand(
                "IF EXISTS (SELECT 1 FROM CUST_STAT  WHERE code=@code) OR
    EXISTS (SELECT 1 FROM Bill_Mast  WHERE cust_id=@code) OR
    EXISTS (SELECT 1 FROM cust_subscription_master  WHERE cust_ref=@code AND ISNULL(doc_status,'P')='P')
    SELECT 1 ELSE SELECT 0;", conn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = custCode

                    ' The SQL always selects 1 or 0, so ExecuteScalar returns a value that CInt
                    ' can convert.
                    Dim cnt As Integer = CInt(cmd.ExecuteScalar())

                    If cnt > 0 Then
                        Code.MsgBox("Sorry customer is already in use", "In Use", MessageBoxButtons.OK, MsgBoxStyle.Exclamation)
                        Return True
                    End If
                End Using
            End Using
            Return False
        Catch ex As Exception
            Code.MsgBox("CHECKUSED: " & ex.Message, MsgBoxStyle.Critical, "CHECKUSED")
            Return True
        End Try
    End Function
    ''' <summary>
    ''' Five-digit codes pass; an empty code passes unless RequiresKsaVatCustomerPostalCode demands
    ''' one; anything else is rejected and marked. Example: "12345" passes, "1234" fails, and ""
    ''' passes for a customer without that requirement.
    ''' </summary>
    Private Function ValidateAddressPostalCode() As Boolean
        Dim postal As String = txtAddressPostalCode.Text.Trim()
        If IsFiveDigitPostalCode(postal) Then
            ClearAddressInvalid(txtAddressPostalCode)
            Return True
        End If
        If postal = "" Then
            If RequiresKsaVatCustomerPostalCode() Then
                MsgBox(If(Selected_language = Language.Arabic, "الرمز البريدي مطلوب للعميل السعودي الذي لديه رقم ضريبي وسجل تجاري.", "Postal code is required for KSA customer with VAT and CR number."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                MarkAddressInvalid(txtAddressPostalCode)
                Return False
            Else
                ClearAddressInvalid(txtAddressPostalCode)
                Return True
            End If
        End If
        MsgBox(If(Selected_language = Language.Arabic, "الرمز البريدي غير صالح (5 أرقام).", "Invalid postal code (5 digits)."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        MarkAddressInvalid(txtAddressPostalCode)
        Return False
    End Function

    Private Sub txtAddressPostalCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAddressPostalCode.KeyPress
        ' Only digits and control keys such as Backspace are accepted from typing; pasted text
        ' does not go through KeyPress, so the format is still checked during validation.
        If Not Char.IsControl(e.KeyChar) AndAlso (e.KeyChar < "0"c OrElse e.KeyChar > "9"c) Then
            e.Handled = True
        End If
    End Sub


    Private Sub txtAddressPostalCode_TextChanged(sender As Object, e As EventArgs) Handles txtAddressPostalCode.TextChanged
        ClearPostalCodeInvalidWhenValid()
    End Sub

    ''' <summary>
    ''' Clears the invalid mark as soon as a required address field becomes acceptable, using the
    ''' same rules as ValidateKSA_ZATCA: building needs 1 to 5 digits, and road or block need
    ''' non-blank text. It never sets the mark.
    ''' </summary>
    Private Sub AddressRequiredTextChanged(sender As Object, e As EventArgs) Handles txtRoad.TextChanged, txtBlock.TextChanged, txtBuilding.TextChanged
        Dim tb = TryCast(sender, TextBox)
        If tb Is Nothing Then Return
        If tb Is txtBuilding Then
            If Regex.IsMatch(tb.Text.Trim(), "^\d{1,5}$") Then ClearAddressInvalid(tb)
        ElseIf tb.Text.Trim() <> "" Then
            ClearAddressInvalid(tb)
        End If
    End Sub

    ''' <summary>
    ''' The counter is coloured white when empty, red over CR_MAX_LEN, and green otherwise, so a
    ''' short number also shows green; the exact 10-digit rule is enforced in ValidateKSA_ZATCA. A
    ''' postal-code recheck follows because the postal requirement message refers to the VAT and CR
    ''' numbers.
    ''' </summary>
    Private Sub txtCRNo_TextChanged(sender As Object, e As EventArgs) Handles txtCrno.TextChanged
        Try

            lblCrHint.Visible = False
            ' Only show/update counter when country is Saudi AND the company has a VAT number
            If DefaultCountryCode = SaudiCountryCode AndAlso Not String.IsNullOrEmpty(Company_Vat_Ref) Then
                lblCrHint.Visible = True
                Dim len As Integer = txtCrno.Text.Trim().Length
                lblCrHint.Text = len & " / " & CR_MAX_LEN & " digits"
                If len = 0 Then
                    txtCrno.BackColor = Color.White
                    lblCrHint.ForeColor = SystemColors.GrayText
                ElseIf len > CR_MAX_LEN Then
                    txtCrno.BackColor = Color.MistyRose
                    lblCrHint.ForeColor = Color.Red
                Else
                    txtCrno.BackColor = Color.Honeydew
                    lblCrHint.ForeColor = Color.Green
                End If
            End If
            ClearPostalCodeInvalidWhenValid()
        Catch ex As Exception
            MsgBox("txtCRNo_TextChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the CR counter with VAT_MAX_LEN: white when empty, red when too long, green
    ''' otherwise; exact length is checked in ValidateKSA_ZATCA.
    ''' </summary>
    Private Sub txtVatRef_TextChanged(sender As Object, e As EventArgs) Handles txtVatRef.TextChanged
        Try
            ' Only show/update counter when country is Saudi AND the company has a VAT number
            lblVatHint.Visible = False
            If DefaultCountryCode = SaudiCountryCode AndAlso Not String.IsNullOrEmpty(Company_Vat_Ref) Then
                lblVatHint.Visible = True

                Dim len As Integer = txtVatRef.Text.Trim().Length
                lblVatHint.Text = len & " / " & VAT_MAX_LEN & " digits"
                If len = 0 Then
                    txtVatRef.BackColor = Color.White
                    lblVatHint.ForeColor = SystemColors.GrayText
                ElseIf len > VAT_MAX_LEN Then
                    txtVatRef.BackColor = Color.MistyRose
                    lblVatHint.ForeColor = Color.Red
                Else
                    txtVatRef.BackColor = Color.Honeydew
                    lblVatHint.ForeColor = Color.Green
                End If
            End If
            ' The VAT number is part of the Saudi postal-code requirement, so its mark is
            ' rechecked here too.
            ClearPostalCodeInvalidWhenValid()
        Catch ex As Exception
            MsgBox("txtVatRef_TextChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Applies only when the default country is Saudi; otherwise returns True. Checks run in a
    ''' fixed order, and the first failure shows a message, focuses or marks its control and returns
    ''' False, so the user fixes one field at a time. Each passing address field has its mark
    ''' cleared.
    ''' </summary>
    Private Function ValidateKSA_ZATCA() As Boolean
        If DefaultCountryCode = SaudiCountryCode Then
            ' When the company has a VAT number and the customer VAT box is empty, every later
            ' check, including the address, is skipped and True is returned.
            If Not String.IsNullOrEmpty(Company_Vat_Ref) AndAlso String.IsNullOrEmpty(txtVatRef.Text) Then Return True
            ' A VAT number without a CR number is rejected, while a CR number alone is allowed.
            If String.IsNullOrWhiteSpace(txtCrno.Text) AndAlso Not String.IsNullOrWhiteSpace(txtVatRef.Text) Then
                Code.MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                       "من فضلك أدخل رقم السجل التجاري.",
                       "Please enter Customer CR number."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txtCrno.Focus() : Return False
            End If
            ' After trimming, a CR number that is entered must be exactly 10 digits. Fewer or more fail.
            If txtCrno.Text.Trim() <> "" AndAlso Not Regex.IsMatch(txtCrno.Text.Trim(), "^\d{10}$") Then
                Code.MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                       "رقم السجل التجاري غير صالح (10 أرقام).",
                       "Invalid CR number (10 digits)."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txtCrno.Focus() : Return False
            End If
            ' After trimming, a VAT number that is entered must be exactly 15 digits.
            If txtVatRef.Text.Trim() <> "" AndAlso Not Regex.IsMatch(txtVatRef.Text.Trim(), "^\d{15}$") Then
                Code.MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                       "الرقم الضريبي غير صالح (15 رقمًا).",
                       "Invalid VAT number (15 digits)."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                txtVatRef.Focus() : Return False
            End If
            Dim c = SelectedComboValue(cmbCountry).ToUpperInvariant()
            Dim city = SelectedComboValue(cmbCity)
            ' All address texts are trimmed, so input made only of spaces counts as empty.
            Dim st = txtRoad.Text.Trim(), blk = txtBlock.Text.Trim(), bldg = txtBuilding.Text.Trim(), postal = txtAddressPostalCode.Text.Trim()
            If String.IsNullOrWhiteSpace(c) Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                          "من فضلك اختر الدولة.", "Please choose country."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly) : MarkAddressInvalid(cmbCountry) : Return False
            End If
            ClearAddressInvalid(cmbCountry)
            If String.IsNullOrWhiteSpace(city) Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                          "من فضلك أدخل المدينة.", "Please enter City."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly) : MarkAddressInvalid(cmbCity) : Return False
            End If
            ClearAddressInvalid(cmbCity)
            ' Here only a missing postal code is rejected, and only when
            ' RequiresKsaVatCustomerPostalCode says one is required.
            If RequiresKsaVatCustomerPostalCode() AndAlso String.IsNullOrWhiteSpace(postal) Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                          "الرمز البريدي مطلوب للعميل السعودي الذي لديه رقم ضريبي وسجل تجاري.",
                          "Postal code is required for KSA customer with VAT and CR number."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                MarkAddressInvalid(txtAddressPostalCode)
                Return False
            End If
            ClearAddressInvalid(txtAddressPostalCode)
            If st = "" Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                          "من فضلك أدخل اسم الشارع.", "Please enter Street name."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly) : MarkAddressInvalid(txtRoad) : Return False
            End If
            ClearAddressInvalid(txtRoad)
            If blk = "" Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                          "من فضلك أدخل الحي/المنطقة.", "Please enter District."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly) : MarkAddressInvalid(txtBlock) : Return False
            End If
            ClearAddressInvalid(txtBlock)
            ' The building number must be 1 to 5 digits: "123" passes, while "", "12A" and
            ' "123456" fail.
            If Not Regex.IsMatch(bldg, "^\d{1,5}$") Then
                MsgBox(If(Selected_language = LanriDex.LanriDex.Language.Arabic,
                          "رقم المبنى غير صالح (أرقام فقط حتى 5 خانات).",
                          "Invalid Building number (digits only, up to 5)."), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly) : MarkAddressInvalid(txtBuilding) : Return False
            End If
            ClearAddressInvalid(txtBuilding)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Requires a non-blank name and a selected currency, focusing the first field that fails; any
    ''' exception also returns False.
    ''' </summary>
    Function checkempty() As Boolean
        Try
            'check name empty
            If String.IsNullOrWhiteSpace(txt_name.Text) Then
                Code.MsgBox("Please Enter Customer Name!", "Name", MessageBoxButtons.OK, vbExclamation)
                txt_name.Focus()
                Return False
            End If

            'check currency
            If IsNothing(cmb_currency.SelectedValue) OrElse cmb_currency.SelectedIndex < 0 Then
                Code.MsgBox("Please Enter Currency", "Currency", MessageBoxButtons.OK, vbExclamation)
                cmb_currency.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            Code.MsgBox("checkempty: " & ex.Message, MsgBoxStyle.Critical, "checkempty")
            Return False
        End Try
    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Using ofd As New OpenFileDialog()
                ofd.Filter = "Image Files|*.bmp;*.gif;*.jpg;*.jpeg;*.png|All Files|*.*"
                ofd.Title = "Select Image"

                If ofd.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso Not String.IsNullOrWhiteSpace(ofd.FileName) Then
                    ' The image is copied into a new Bitmap and the loaded image is disposed, so
                    ' the picture box does not keep the chosen file locked.
                    Using imgTemp As Image = Image.FromFile(ofd.FileName)
                        PictureBox3.Image = New Bitmap(imgTemp)
                    End Using
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Button2_Click: " & ex.Message, MsgBoxStyle.Critical, "Button2_Click")
        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        PictureBox3.Image = Nothing
    End Sub

    ''' <summary>
    ''' Numeric text is reformatted with Code.Currency, non-numeric text is cleared after a warning,
    ''' and empty text is left unchanged.
    ''' </summary>
    Private Sub TextBox36_Validated(sender As Object, e As EventArgs) Handles txt_credit_limit.Validated
        If txt_credit_limit.Text <> "" Then
            If IsNumeric(txt_credit_limit.Text) Then
                txt_credit_limit.Text = Code.Currency(CDec(txt_credit_limit.Text), False)
            Else
                Code.MsgBox("Please Enter Numaric Value", "Numaric", MessageBoxButtons.OK, vbExclamation)
                txt_credit_limit.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports code, name, mobile, account reference, points, VAT reference and balance for every
    ''' customer to the chosen .xls path. The LEFT JOIN keeps customers without a matching account,
    ''' and ISNULL shows their balance as 0.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            Using SaveFileDialog1 As New SaveFileDialog
                SaveFileDialog1.Filter = "Excel File|*.xls"
                SaveFileDialog1.Title = "Save an Excel File"
                SaveFileDialog1.OverwritePrompt = True
                SaveFileDialog1.AddExtension = True
                SaveFileDialog1.CheckPathExists = True
                If Not SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then Return
                If String.IsNullOrWhiteSpace(SaveFileDialog1.FileName) Then Return

                Using conn = Code.GetConnection(60)
                    If conn Is Nothing Then Return
                    Using cmd As New SqlCommand("SELECT cm.CODE," & vbCrLf & "        cm.NAME," & vbCrLf & "        cm.MOBILE," & vbCrLf & "        cm.acc_ref," & vbCrLf & "        cm.cust_points," & vbCrLf & "        cm.vat_ref," & vbCrLf & "        ISNULL(am.balance,0) AS balance" & vbCrLf & "FROM cust_master AS cm " & vbCrLf & "LEFT JOIN acc_master AS am " & vbCrLf & "       ON am.acc_code = cm.acc_ref;", conn)
                        cmd.CommandTimeout = 0
                        Dim dst As New DataTable("items")
                        Using reader = cmd.ExecuteReader()
                            dst.Load(reader)
                        End Using

                        Using fm As New frm_export_item_master
                            fm.ProcessMode = frm_export_item_master.Process_Mode.Export
                            fm.dst_items = dst
                            fm.filepath = SaveFileDialog1.FileName

                            ' The DataTable is also passed to Dataset_To_Excel directly; its
                            ' Boolean result decides whether the success or failure message is
                            ' shown.
                            If fm.Dataset_To_Excel(dst) Then
                                Code.MsgBox("Export process completed successfully", MsgBoxStyle.Information, "Export")
                            Else
                                Code.MsgBox("Export process failed", MsgBoxStyle.Critical, "Export")
                            End If
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("ToolStripButton2_Click: " & ex.Message, MsgBoxStyle.Critical, "ToolStripButton2_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the supplier groups in supplier mode and the customer groups otherwise.
    ''' </summary>
    Private Sub LoadPartyGroups()
        If _supplierMode Then
            Load_supplier_groups()
        Else
            Load_customer_groups()
        End If
    End Sub

End Class
