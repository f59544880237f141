' Drives the address part of the customer form and the form's delete and save buttons. It switches
' address captions and tooltips between Saudi and general wording by detecting the selected
' country. It tints invalid address fields and restores their first-seen colours from
' _addressValidationNormalColors, so each colour must be recorded before a control is tinted.
' Delete and save each pass a chain of guards before running inside one SqlTransaction, which is
' rolled back on any failure. Supplier entries leave the customer save at its first guard and go
' to a separate save routine.
#Region "Imports"

Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports LanriDex.LanriDex
Imports System.Drawing
Imports System.Drawing.Imaging

#End Region

#Region "Class-Header"

Partial Public Class Cust
    Inherits MyFrmStyle

#Region "Class-Variables"

#End Region

    Private Sub ConfigureAddressDeleteIconButton()
        ' The button shows only the icon, so AccessibleName and the tooltip are its only readable
        ' name for screen readers and hover text.
        btnDeleteAddress.Text = ""
        btnDeleteAddress.AccessibleName = "Delete selected address"
        btnDeleteAddress.AccessibleDescription = "Deletes the selected address only when it is not used by documents"
        btnDeleteAddress.Cursor = Cursors.Hand
        btnDeleteAddress.BackColor = Color.FromArgb(254, 242, 242)
        btnDeleteAddress.FlatStyle = FlatStyle.Flat
        btnDeleteAddress.FlatAppearance.BorderColor = Color.FromArgb(220, 38, 38)
        btnDeleteAddress.FlatAppearance.BorderSize = 1
        btnDeleteAddress.FlatAppearance.MouseDownBackColor = Color.FromArgb(254, 202, 202)
        btnDeleteAddress.FlatAppearance.MouseOverBackColor = Color.FromArgb(254, 226, 226)
        btnDeleteAddress.Image = My.Resources.Delete
        btnDeleteAddress.ImageAlign = ContentAlignment.MiddleCenter
        btnDeleteAddress.TextImageRelation = TextImageRelation.Overlay
        btnDeleteAddress.Padding = New Padding(0)
        btnDeleteAddress.UseVisualStyleBackColor = False
        ToolTip1.SetToolTip(btnDeleteAddress, "Delete selected address")
    End Sub


    ''' <summary>
    ''' Docks the tab control, tool strip and group boxes so the form resizes instead of keeping
    ''' fixed positions. It hides a picture box and three captions and makes the note fields scroll
    ''' vertically.
    ''' </summary>
    Private Sub ConfigureResponsiveCustomerLayout()
        TabControl1.Dock = DockStyle.Fill
        ToolStrip1.Dock = DockStyle.Top
        GroupBox2.Dock = DockStyle.Bottom
        GroupBox2.Height = 132
        GroupBox1.Dock = DockStyle.Fill
        TabPage1.AutoScroll = True
        TabPage2.AutoScroll = True
        PictureBox1.Visible = False
        Label12.Visible = False
        ComboBox1.Visible = False
        Label13.Visible = False
        txt_remark.Multiline = True
        txt_remark.ScrollBars = ScrollBars.Vertical
        txtaddressNote.Multiline = True
        txtaddressNote.ScrollBars = ScrollBars.Vertical
        ' The limit of five characters matches the five-digit postal rule that
        ' ClearPostalCodeInvalidWhenValid and the tooltips refer to.
        txtAddressPostalCode.MaxLength = 5
        ' Runs after the layout is set so each field's normal colour is recorded before any
        ' validation can tint it.
        RegisterAddressValidationControls()

    End Sub

    ''' <summary>
    ''' Records the untinted colours of the six address fields that validation may mark, so
    ''' ClearAddressValidationColors can restore them later.
    ''' </summary>
    Private Sub RegisterAddressValidationControls()
        RememberAddressNormalBackColor(cmbCountry)
        RememberAddressNormalBackColor(cmbCity)
        RememberAddressNormalBackColor(txtRoad)
        RememberAddressNormalBackColor(txtBlock)
        RememberAddressNormalBackColor(txtBuilding)
        RememberAddressNormalBackColor(txtAddressPostalCode)
    End Sub

    ''' <summary>
    ''' Keeps only the first colour seen for a control. Later calls, including the one in
    ''' MarkAddressInvalid, cannot overwrite it with the tint.
    ''' </summary>
    Private Sub RememberAddressNormalBackColor(control As Control)
        If control Is Nothing OrElse _addressValidationNormalColors.ContainsKey(control) Then Exit Sub
        _addressValidationNormalColors.Add(control, control.BackColor)
    End Sub

    Private Sub MarkAddressInvalid(control As Control)
        If control Is Nothing Then Exit Sub
        ' This must come before the colour change, or a control not seen before would record
        ' MistyRose as its normal colour.
        RememberAddressNormalBackColor(control)
        control.BackColor = Color.MistyRose
        control.Focus()
    End Sub

    Private Sub ClearAddressInvalid(control As Control)
        If control Is Nothing Then Exit Sub
        ' For a control not recorded before, this stores its current colour, so the next line
        ' leaves that colour unchanged.
        RememberAddressNormalBackColor(control)
        control.BackColor = _addressValidationNormalColors(control)
    End Sub

    Private Sub ClearAddressValidationColors()
        ClearAddressInvalid(cmbCountry)
        ClearAddressInvalid(cmbCity)
        ClearAddressInvalid(txtRoad)
        ClearAddressInvalid(txtBlock)
        ClearAddressInvalid(txtBuilding)
        ClearAddressInvalid(txtAddressPostalCode)
    End Sub

    ''' <summary>
    ''' Postal code is mandatory only when all three hold: a Saudi country is selected, and both the
    ''' VAT number and the CR number are filled in.
    ''' </summary>
    Private Function RequiresKsaVatCustomerPostalCode() As Boolean
        Return IsSaudiAddressCountrySelected() _
            AndAlso Not String.IsNullOrWhiteSpace(txtVatRef.Text) _
            AndAlso Not String.IsNullOrWhiteSpace(txtCrno.Text)
    End Function

    ''' <summary>
    ''' Removes the postal-code tint only once the value is acceptable. For example, "1234" stays
    ''' tinted. An empty value stays tinted when RequiresKsaVatCustomerPostalCode is true, such as a
    ''' Saudi customer with VAT and CR numbers.
    ''' </summary>
    Private Sub ClearPostalCodeInvalidWhenValid()
        Dim postalCode As String = txtAddressPostalCode.Text.Trim()
        If IsFiveDigitPostalCode(postalCode) OrElse
           (postalCode = "" AndAlso Not RequiresKsaVatCustomerPostalCode()) Then
            ClearAddressInvalid(txtAddressPostalCode)
        End If
    End Sub

    ''' <summary>
    ''' Picks the caption set from the country and the UI language. The Saudi set renames Block,
    ''' Road, Building, Flat and Google to District, Street Name, Building No., Additional No. and
    ''' Short Address. The controls behind those captions stay the same.
    ''' </summary>
    Private Sub ApplyAddressLabelRules()
        Try
            Dim useSaudiLabels As Boolean = IsSaudiAddressCountrySelected()
            Dim isArabic As Boolean = (Code.Selected_language = Language.Arabic)

            If useSaudiLabels Then
                lblAddress.Text = If(isArabic, "العنوان", "Address")
                Label30.Text = If(isArabic, "اسم العنوان", "Address Name")
                Label25.Text = If(isArabic, "رمز الدولة / المدينة", "Country Code / City")
                Label26.Text = If(isArabic, "الحي", "District")
                Road.Text = If(isArabic, "اسم الشارع", "Street Name")
                Label27.Text = If(isArabic, "رقم المبنى", "Building No.")
                Label28.Text = If(isArabic, "الرقم الإضافي", "Additional No.")
                lblGoogle.Text = If(isArabic, "العنوان المختصر", "Short Address")
                lblAddressPostalCode.Text = If(isArabic, "الرمز البريدي", "Postal Code")
                Label29.Text = If(isArabic, "ملاحظات", "Notes")
            Else
                lblAddress.Text = If(isArabic, "العنوان", "Address")
                Label30.Text = If(isArabic, "الاسم", "Name")
                Label25.Text = If(isArabic, "الدولة / المدينة", "Country / City")
                Label26.Text = If(isArabic, "البلوك", "Block")
                Road.Text = If(isArabic, "الطريق", "Road")
                Label27.Text = If(isArabic, "المبنى", "Building")
                Label28.Text = If(isArabic, "الشقة", "Flat")
                lblGoogle.Text = If(isArabic, "خرائط جوجل", "Google")
                lblAddressPostalCode.Text = If(isArabic, "الرمز البريدي", "Postal Code")
                Label29.Text = If(isArabic, "ملاحظات", "Note")
            End If
            ' Tooltips follow the same country and language choice, so captions and hints change
            ' together.
            ApplyAddressToolTips(useSaudiLabels, isArabic)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds one uppercase string from the selected value, or the typed text when that is blank.
    ''' When the item is a DataRowView, it appends the CountryID, NatCode, Name and arName columns,
    ''' joined by spaces. For example, value "1", CountryID "SA" and Name "Saudi Arabia" give "1 SA
    ''' ... SAUDI ARABIA", which matches both " SA " and "SAUDI".
    ''' </summary>
    Private Function IsSaudiAddressCountrySelected() As Boolean
        Dim countryText As String = SelectedComboValue(cmbCountry)
        If String.IsNullOrWhiteSpace(countryText) Then countryText = If(cmbCountry.Text, String.Empty).Trim()
        Dim selectedRow As DataRowView = TryCast(cmbCountry.SelectedItem, DataRowView)
        If selectedRow IsNot Nothing Then
            countryText = countryText & " " & GetRowViewText(selectedRow, "CountryID")
            countryText = countryText & " " & GetRowViewText(selectedRow, "NatCode")
            countryText = countryText & " " & GetRowViewText(selectedRow, "Name")
            countryText = countryText & " " & GetRowViewText(selectedRow, "arName")
        End If
        ' ToUpperInvariant leaves Arabic text unchanged, so the Arabic substring test below still
        ' works after this line.
        countryText = countryText.Trim().ToUpperInvariant()
        ' The equality test succeeds only when nothing was appended, for example when no row is
        ' bound. " SA " matches only as an inner word, because the string was trimmed and SA needs
        ' a space on both sides.
        Return countryText = SaudiCountryCode _
            OrElse countryText.Contains(" SA ") _
            OrElse countryText.Contains("KSA") _
            OrElse countryText.Contains("SAUDI") _
            OrElse countryText.Contains("SAUDIA") _
            OrElse countryText.Contains("سعود")
    End Function

    ''' <summary>
    ''' Returns the trimmed column text, or an empty string when the row or column is missing, the
    ''' value is Nothing or DBNull, or reading fails. That lets callers concatenate the result
    ''' without checks.
    ''' </summary>
    Private Function GetRowViewText(rowView As DataRowView, columnName As String) As String
        Try
            If rowView Is Nothing OrElse rowView.Row Is Nothing Then Return String.Empty
            If Not rowView.Row.Table.Columns.Contains(columnName) Then Return String.Empty
            If rowView(columnName) Is Nothing OrElse rowView(columnName) Is DBNull.Value Then Return String.Empty
            Return rowView(columnName).ToString().Trim()
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Gives the city-master button its localized accessible text and tooltip whatever the country.
    ''' </summary>
    Private Sub ApplyAddressToolTips(useSaudiLabels As Boolean, isArabic As Boolean)
        If ToolTip1 Is Nothing Then Exit Sub

        If btnCityMaster IsNot Nothing Then
            Dim ArText As String = If(isArabic, "إضافة أو تعديل المدن", "Add or edit cities")
            btnCityMaster.AccessibleName = ArText
            btnCityMaster.AccessibleDescription = If(isArabic, "فتح شاشة المدن لإضافة أو تعديل مدينة", "Open City Master to add or edit a city")
            ToolTip1.SetToolTip(btnCityMaster, ArText)
        End If

        ' The Saudi branch labels each field with its ZATCA e-invoice field reference. The other
        ' branch sets those tooltips to empty strings, so switching away from Saudi removes the
        ' hints, and only the postal-code hint remains.
        If useSaudiLabels Then
            ToolTip1.SetToolTip(txtRoad, If(isArabic, "زاتكا: اسم الشارع BT-50", "ZATCA: Street Name BT-50"))
            ToolTip1.SetToolTip(txtBuilding, If(isArabic, "زاتكا: رقم المبنى KSA-18", "ZATCA: Building Number KSA-18"))
            ToolTip1.SetToolTip(txtBlock, If(isArabic, "زاتكا: الحي KSA-4", "ZATCA: District KSA-4"))
            ToolTip1.SetToolTip(cmbCity, If(isArabic, "زاتكا: المدينة BT-52", "ZATCA: City BT-52"))
            ToolTip1.SetToolTip(cmbCountry, If(isArabic, "زاتكا: رمز الدولة BT-55", "ZATCA: Country Code BT-55"))
            ToolTip1.SetToolTip(txtFlat, If(isArabic, "زاتكا: الرقم الإضافي إن وجد", "ZATCA: Additional Number when available"))
            ToolTip1.SetToolTip(txtAddressPostalCode, If(isArabic, "الرمز البريدي للعنوان، 5 أرقام.", "Address postal code, 5 digits."))
            ToolTip1.SetToolTip(txtaddressNote, If(isArabic, "ملاحظات العنوان فقط.", "Address notes only."))
            ToolTip1.SetToolTip(txtGoogle, If(isArabic, "العنوان المختصر أو رابط الخريطة.", "Short address or map link."))
        Else
            ToolTip1.SetToolTip(txtRoad, String.Empty)
            ToolTip1.SetToolTip(txtBuilding, String.Empty)
            ToolTip1.SetToolTip(txtBlock, String.Empty)
            ToolTip1.SetToolTip(cmbCity, String.Empty)
            ToolTip1.SetToolTip(cmbCountry, String.Empty)
            ToolTip1.SetToolTip(txtFlat, String.Empty)
            ToolTip1.SetToolTip(txtAddressPostalCode, If(isArabic, "الرمز البريدي، 5 أرقام.", "Postal code, 5 digits."))
            ToolTip1.SetToolTip(txtaddressNote, String.Empty)
            ToolTip1.SetToolTip(txtGoogle, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Makes the address grid read-only with single full-row selection, which the code that reads
    ''' the selected address depends on. Columns fill the width, and headers use custom colours
    ''' because header visual styles are turned off.
    ''' </summary>
    Private Sub FormatAddressGrid()
        If dg_address Is Nothing Then Exit Sub
        dg_address.AllowUserToAddRows = False
        dg_address.AllowUserToDeleteRows = False
        dg_address.AllowUserToResizeRows = False
        dg_address.MultiSelect = False
        dg_address.ReadOnly = True
        dg_address.RowHeadersVisible = False
        dg_address.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dg_address.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dg_address.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dg_address.BackgroundColor = Color.White
        dg_address.BorderStyle = BorderStyle.FixedSingle
        dg_address.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
        dg_address.EnableHeadersVisualStyles = False
        dg_address.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(229, 237, 247)
        dg_address.ColumnHeadersDefaultCellStyle.ForeColor = Color.FromArgb(31, 41, 55)
        dg_address.ColumnHeadersDefaultCellStyle.Font = New Font("Tahoma", 8.5!, FontStyle.Bold)
        dg_address.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(248, 250, 252)
        dg_address.DefaultCellStyle.SelectionBackColor = Color.FromArgb(219, 234, 254)
        dg_address.DefaultCellStyle.SelectionForeColor = Color.Black
        EnableGridDoubleBuffering(dg_address)
    End Sub

    Private Sub EnableGridDoubleBuffering(grid As DataGridView)
        Try
            ' DoubleBuffered is a protected property of the control, so it is set through
            ' reflection with NonPublic. Any failure is ignored and only affects redraw
            ' smoothness.
            Dim prop = GetType(DataGridView).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If prop IsNot Nothing Then prop.SetValue(grid, True, Nothing)
        Catch
        End Try
    End Sub

    Public Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clearall()
    End Sub

    ''' <summary>
    ''' Returns True when the param row with code CASH_CUS holds this customer's code as its value,
    ''' which means the customer is the configured cash customer. It returns False when there is no
    ''' connection or on any error, after showing the error message.
    ''' </summary>
    Public Function Check_Set_As_Parameter() As Boolean
        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Return False

                Const sql As String = "Select 1 FROM param  WHERE code = 'CASH_CUS' AND valuee = @val;"
                Using cmd As New SqlCommand(sql, conn)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@val", SqlDbType.VarChar, 50).Value = txt_code.Text

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        ' HasRows is enough because the query selects a constant, so only the
                        ' existence of a match matters.
                        Return rdr.HasRows
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("Check_Set_As_Parameter: " & ex.Message, MsgBoxStyle.Critical, "Check_Set_As_Parameter", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the current customer after four checks in order: a code is present, it is not the
    ''' cash-customer parameter, CHECKUSED does not block it, and the user confirms.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim custCode As String = txt_code.Text.Trim()
            If String.IsNullOrWhiteSpace(custCode) Then
                MsgBox("Please select a customer before deleting.", "Delete", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Check_Set_As_Parameter() Then
                MsgBox("Sorry, cannot delete this customer because it is selected as the cash customer in system parameters.", "Delete", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If CHECKUSED() Then Exit Sub

            If MsgBox("Are you sure you want to delete this record?", "Delete", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Using tx As SqlTransaction = conn.BeginTransaction()
                    Try
                        ' All three statements run in one batch in the transaction. The customer
                        ' and ledger rows are physically deleted, while the POS copy is only
                        ' flagged with delflag 'Y'.
                        Dim sql As String = "DELETE FROM cust_master WHERE code=@code;" & vbCrLf &
                            " DELETE FROM act_ledger WHERE code=@code;" & vbCrLf &
                            " UPDATE pos_cust_master SET delflag='Y' WHERE code=@code;"
                        Using cmd As New SqlCommand(sql, conn, tx)
                            cmd.CommandType = CommandType.Text
                            ' A timeout of zero makes ADO.NET wait without limit for the batch to
                            ' finish.
                            cmd.CommandTimeout = 0
                            cmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = custCode
                            cmd.ExecuteNonQuery()
                        End Using


                        tx.Commit()
                    Catch
                        Try : tx.Rollback() : Catch : End Try
                        ' Rethrowing after the rollback sends the error to the outer handler, so
                        ' the form is not cleared and no success message is shown.
                        Throw
                    End Try
                End Using

            End Using

            clearall()

            MsgBox("One record deleted successfully.", "Delete", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, MsgBoxStyle.Critical, "Button1_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the customer in one transaction. Me.Validate fires pending control validation,
    ''' supplier entries take their own save path, and postal code, ZATCA rules, the default
    ''' customer GL and the required fields must all pass before the database is touched.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            If Not Me.Validate() Then Exit Sub
            If IsSupplierEntryMode() Then
                SaveSupplierParty()
                Exit Sub
            End If
            If Not ValidateAddressPostalCode() Then Exit Sub
            If Not ValidateKSA_ZATCA() Then Exit Sub
            If String.IsNullOrWhiteSpace(Customer_GL) Then
                MsgBox("Please set Default Customer GL in system parameters before saving.", MsgBoxStyle.Critical, "Missing Account", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If Not checkempty() Then Exit Sub

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Using tx As SqlTransaction = conn.BeginTransaction()
                    Try
                        Using cmd As SqlCommand = conn.CreateCommand()
                            cmd.Transaction = tx
                            cmd.CommandTimeout = 0
                            ' Parameters are cleared before the shared command is reused by the
                            ' code generator, the address upsert, the customer update and
                            ' updatepic, which all run on the same transaction.
                            cmd.Parameters.Clear()

                            Dim custCode As String = Trim(txt_code.Text)
                            ' A blank code means a new customer. The code is generated inside the
                            ' transaction, so a rollback also discards the new code's insert.
                            If custCode = "" Then custCode = Code.Auto_Generate(cmd, "Cust")

                            Dim dt = GetAddressTable()
                            Dim addressId = GetSelectedAddressId()
                            ' The selected address ID is passed when it is positive, otherwise
                            ' Nothing, which is the new-address case. A False result rolls back
                            ' and exits without a message here.
                            If Not UpsertAddressRow(dt, custCode, If(addressId > 0, New Integer?(addressId), New Integer?())) Then
                                Try : tx.Rollback() : Catch : End Try
                                Exit Sub
                            End If

                            ' CType throws when the selected item is not a PartyTypeItem. The
                            ' catch below turns that into a rollback and an error message.
                            Dim partyType As PartyTypeItem = CType(cmbPartyType.SelectedItem, PartyTypeItem)

                            ' Both the resolved custCode and the raw txt_code text are passed. For
                            ' a new customer the raw text is still blank, while custCode holds the
                            ' generated code.
                            Dim res As Cust_Info = Code.Update_Customer(cmd, mycon.IsNull(txt_acc_ref.Text, "").ToString(), custCode, mycon.IsNull(txt_name.Text, "").ToString, mycon.IsNull(txt_contact.Text, "").ToString, mycon.IsNull(txt_phone1.Text, "").ToString, mycon.IsNull(txt_fax.Text, "").ToString, mycon.IsNull(txt_email.Text, "").ToString, mycon.IsNull(txt_mobile1.Text, "").ToString, "", mycon.IsNull(txt_remark.Text, "").ToString, cmb_currency.SelectedValue.ToString, mycon.IsNull(txt_desgnation.Text, "").ToString, mycon.IsNull(txt_code.Text, "").ToString, mycon.IsNull(cmb_payertms.SelectedValue, "").ToString, "", "", "", mycon.IsNull(txt_phone2.Text, "").ToString(), mycon.IsNull(txt_mobile2.Text, "").ToString(), mycon.IsNull(txtCrno.Text, "").ToString(), mycon.IsNull(txt_credit_limit.Text, "").ToString(), mycon.IsNull(chk_limit.Checked, 0).ToString(), mycon.IsNull(cmb_price_list.SelectedValue, Code.Default_Price_List_code).ToString(), mycon.IsNull(cmb_loyalty.SelectedValue, "").ToString(), mycon.IsNull(txtVatRef.Text, "").ToString(), cmb_group.SelectedValue, mycon.IsNull(txt_points.Text, 0), Format(dt_date_of_birth.Value, Code.GlobalDatedFromat), mycon.IsNull(txt_weight.Text, 0), cmb_physical_activity.Text, txt_chronic_dis.Text, cmb_gender.Text, dt, mycon.IsNull(txt_body_length.Text, 0), partyType.Value)

                            If res.status Then
                                ' The code that was saved is copied back to the form so the reload
                                ' below can find it.
                                txt_code.Text = res.code
                                updatepic(cmd)
                                MsgBox("One record updated successfully.", "Update", MsgBoxStyle.OkOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Else
                                ' A False status is turned into an exception so the catch below
                                ' rolls the transaction back.
                                Throw New Exception("Customer could not be saved: " & custCode)
                            End If

                            tx.Commit()
                        End Using

                    Catch ex As Exception
                        ' The sub exits after the rollback, so the reload or close below runs only
                        ' after a commit.
                        Try : tx.Rollback() : Catch : End Try
                        MsgBox("Button10_Click transaction error: " & ex.Message, MsgBoxStyle.Critical, "Button10_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End Try
                End Using
            End Using

            ' Only reached after a commit, because the transaction catch exits the sub. When the
            ' form was opened from another form, it returns DialogResult.OK and closes so the
            ' caller can pick up the saved customer. Otherwise it resets and reloads in place.
            If Me.Load_From_Another = False AndAlso Me.Load_From_Another_Clear = False Then
                clearall()
                load_accounts()
                Label13.Text = ""

                Load_Customer_Data(txt_code.Text)
            Else
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            MsgBox("Button10_Click: " & ex.Message, MsgBoxStyle.Critical, "Button10_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prefers the combo's SelectedValue converted to an integer, then the Value of a selected
    ''' PartyTypeItem. It falls back to the customer type when neither is available or the
    ''' conversion throws.
    ''' </summary>
    Private Function SelectedPartyTypeValue() As Integer
        Try
            If cmbPartyType.SelectedValue IsNot Nothing AndAlso Not TypeOf cmbPartyType.SelectedValue Is DBNull Then
                Return CInt(cmbPartyType.SelectedValue)
            End If

            Dim item As PartyTypeItem = TryCast(cmbPartyType.SelectedItem, PartyTypeItem)
            If item IsNot Nothing Then Return item.Value
        Catch
        End Try

        Return PartyTypes.Customer.Value
    End Function

    ''' <summary>
    ''' The _supplierMode flag forces supplier handling whatever the party-type combo shows.
    ''' </summary>
    Private Function IsSupplierEntryMode() As Boolean
        Return _supplierMode OrElse SelectedPartyTypeValue() = PartyTypes.Supplier.Value
    End Function

    ''' <summary>
    ''' Joins the non-empty address parts with " - ", prefixing block, road, building and flat with
    ''' English words whatever the country. For example, name "Home", block "10" and road "5" give
    ''' "Home - Block 10 - Road 5", and an all-empty form gives an empty string.
    ''' </summary>
    Private Function CurrentAddressText() As String
        Dim parts As New List(Of String)
        If txtAddressName.Text.Trim() <> "" Then parts.Add(txtAddressName.Text.Trim())
        If txtaddressNote.Text.Trim() <> "" Then parts.Add(txtaddressNote.Text.Trim())
        If SelectedComboValue(cmbCountry) <> "" Then parts.Add(SelectedComboValue(cmbCountry))
        If SelectedComboValue(cmbCity) <> "" Then parts.Add(SelectedComboValue(cmbCity))
        If txtBlock.Text.Trim() <> "" Then parts.Add("Block " & txtBlock.Text.Trim())
        If txtRoad.Text.Trim() <> "" Then parts.Add("Road " & txtRoad.Text.Trim())
        If txtBuilding.Text.Trim() <> "" Then parts.Add("Building " & txtBuilding.Text.Trim())
        If txtFlat.Text.Trim() <> "" Then parts.Add("Flat " & txtFlat.Text.Trim())
        Return String.Join(" - ", parts)
    End Function

End Class
#End Region
