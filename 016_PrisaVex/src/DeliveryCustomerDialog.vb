' Runs a delivery-customer dialog for a bill: it finds a customer by mobile number, lets the user
' pick or enter a delivery address, country, city, postal code and loyalty card, and saves the
' result through CustomerMasterService. On save, the customer and loyalty code are written back
' into selectedBill and the dialog returns OK. Countries and cities are read from the database
' into shared tables, and the country and city boxes show those tables filtered by what is typed.
' Validation marks bad country, city or postal-code boxes in a pink colour and restores each box's
' remembered normal colour once the value is valid. When the country is SA and the customer has
' both a VAT reference and an ID number, a postal code is required, and this check may look the
' customer up by mobile once per edit of the mobile box.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports LanriDex

Public Class DeliveryCustomerDialog
    ''' <summary>
    ''' Shared by every instance and replaced on each form load; country KeyUp filtering builds
    ''' views from it without changing it.
    ''' </summary>
    Public Shared CountryTable As DataTable
    ''' <summary>
    ''' Holds the cities of the most recently loaded country only, since each LoadCitiesToMemory
    ''' call replaces it for every instance.
    ''' </summary>
    Public Shared CityTable As DataTable
    Public Property selectedBill As BillMasterModel
    ''' <summary>
    ''' Read from the POS master row at load; when False, ShowTextPopup returns at once and no text
    ''' popup appears.
    ''' </summary>
    Private Property AutoPopKeys As Boolean = False
    Private Const NoLoyaltyCardText As String = "No Loyalty Card"
    Private Const PostalCodeMaxLength As Integer = 5
    ''' <summary>
    ''' Maps each validated control to its first recorded back colour, so clearing a mark restores
    ''' that colour rather than the pink one.
    ''' </summary>
    Private ReadOnly _addressValidationNormalColors As New Dictionary(Of Control, Color)
    ''' <summary>
    ''' Limits the tax-ID lookup by mobile to one try; it is cleared whenever the mobile text
    ''' changes.
    ''' </summary>
    Private _customerTaxIdsLookupAttempted As Boolean = False

    '=====================================================
    ' Customer Address SelectedIndexChanged
    '=====================================================
    Private Sub cmbFullAdress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFullAdress.SelectedIndexChanged
        Try

            ' Selection can be empty while the data source is being swapped, so nothing is filled
            ' then.
            If cmbFullAdress.SelectedItem Is Nothing OrElse cmbFullAdress.SelectedIndex = -1 Then Exit Sub

            ' The "Add New" item built by BuildAddNewAddressItem has code "-1"; choosing it clears
            ' the address fields for fresh entry.
            If TypeOf cmbFullAdress.SelectedItem Is CustomerMaster.CustomerAddress AndAlso cmbFullAdress.SelectedValue = "-1" Then
                ClearAddressInputs()
                Exit Sub
            End If

            If TypeOf cmbFullAdress.SelectedItem Is CustomerMaster.CustomerAddress Then
                Dim selectedAddress As CustomerMaster.CustomerAddress = cmbFullAdress.SelectedItem
                txtName.Text = selectedAddress.CustomerName
                txtBlock.Text = selectedAddress.Block
                txtRoad.Text = selectedAddress.Road
                txtBuilding.Text = selectedAddress.Building
                txtFlat.Text = selectedAddress.Flat
                ' These set values by key, so the country and city boxes only change if their
                ' bound tables hold matching codes.
                cmbCountry.SelectedValue = selectedAddress.CountryCode
                cmbCity.SelectedValue = selectedAddress.City
                txtPostalCode.Text = If(selectedAddress.PostalCode, String.Empty).Trim
                ' Falls back to the note when the stored postal code is blank and the note is
                ' exactly five digits; for example PostalCode "" and Note " 12345 " fill the box
                ' with "12345".
                If String.IsNullOrWhiteSpace(txtPostalCode.Text) AndAlso IsFiveDigitPostalCode(selectedAddress.Note) Then
                    txtPostalCode.Text = selectedAddress.Note.Trim
                End If
                txtNote.Text = selectedAddress.Note
                ' A stored address is taken as already valid, so any earlier validation marks are
                ' removed.
                ClearAddressValidationColors()
            End If

        Catch ex As Exception
            MsgBox("cmbFullAdress_SelectedIndexChanged: " & ex.Message, "cmbFullAdress_SelectedIndexChanged", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Name, mobile and country are left as they are; only address detail fields and the city are
    ''' reset.
    ''' </summary>
    Private Sub ClearAddressInputs()
        Try
            txtBlock.Clear()
            txtRoad.Clear()
            txtBuilding.Clear()
            txtFlat.Clear()
            cmbCity.SelectedIndex = -1
            txtPostalCode.Clear()
            txtNote.Clear()
            ClearAddressValidationColors()
        Catch ex As Exception
            MsgBox("ClearAddressInputs: " & ex.Message, MsgBoxStyle.Critical, "ClearAddressInputs", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Called from ApplyTouchStyling at load so the designer colours are captured before any
    ''' control can be marked pink.
    ''' </summary>
    Private Sub RegisterAddressValidationControls()
        RememberAddressNormalBackColor(cmbCountry)
        RememberAddressNormalBackColor(cmbCity)
        RememberAddressNormalBackColor(txtPostalCode)
    End Sub

    ''' <summary>
    ''' Only the first colour seen is kept; later calls for the same control change nothing.
    ''' </summary>
    Private Sub RememberAddressNormalBackColor(control As Control)
        If control Is Nothing OrElse _addressValidationNormalColors.ContainsKey(control) Then Exit Sub
        _addressValidationNormalColors.Add(control, control.BackColor)
    End Sub

    ''' <summary>
    ''' Records the normal colour before painting, so the stored value is never the pink marker
    ''' colour, and moves focus to the box at fault.
    ''' </summary>
    Private Sub MarkAddressInvalid(control As Control)
        If control Is Nothing Then Exit Sub
        RememberAddressNormalBackColor(control)
        control.BackColor = Color.MistyRose
        control.Focus()
    End Sub

    ''' <summary>
    ''' Remembering first makes sure the dictionary lookup below always finds the key; an
    ''' unregistered control just keeps its current colour.
    ''' </summary>
    Private Sub ClearAddressInvalid(control As Control)
        If control Is Nothing Then Exit Sub
        RememberAddressNormalBackColor(control)
        control.BackColor = _addressValidationNormalColors(control)
    End Sub

    Private Sub ClearAddressValidationColors()
        ClearAddressInvalid(cmbCountry)
        ClearAddressInvalid(cmbCity)
        ClearAddressInvalid(txtPostalCode)
    End Sub

    ''' <summary>
    ''' The postal code is mandatory only when both conditions hold; otherwise an empty code is
    ''' accepted.
    ''' </summary>
    Private Function RequiresKsaVatCustomerPostalCode() As Boolean
        Return IsSaudiAddressCountrySelected() AndAlso CurrentCustomerHasVatAndCr()
    End Function

    ''' <summary>
    ''' Uses the bound value first and falls back to the typed text, so a user who typed "sa"
    ''' without selecting an item still counts as SA.
    ''' </summary>
    Private Function IsSaudiAddressCountrySelected() As Boolean
        Dim countryCode As String = ""
        If cmbCountry IsNot Nothing AndAlso cmbCountry.SelectedValue IsNot Nothing AndAlso Not TypeOf cmbCountry.SelectedValue Is DBNull Then
            countryCode = cmbCountry.SelectedValue.ToString.Trim
        End If
        If String.IsNullOrWhiteSpace(countryCode) AndAlso cmbCountry IsNot Nothing Then
            countryCode = If(cmbCountry.Text, String.Empty).Trim
        End If
        Return countryCode.Equals("SA", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Decides whether the customer on screen has both a VAT reference and an ID number, using the
    ''' bill's customer first and the database second.
    ''' </summary>
    Private Function CurrentCustomerHasVatAndCr() As Boolean
        Dim mobile As String = If(txtMobile.Text, String.Empty).Trim
        Dim customer As CustomerMaster = If(selectedBill IsNot Nothing, selectedBill.Customer, Nothing)
        ' The bill's customer counts as the one on screen when the mobile box is empty or matches
        ' its mobile ignoring case; for example mobile "555" with a bill customer on "555 "
        ' matches after trimming.
        Dim sameLoadedCustomer As Boolean = customer IsNot Nothing AndAlso (mobile = "" OrElse String.Equals(If(customer.Mobile, String.Empty).Trim, mobile, StringComparison.OrdinalIgnoreCase))
        If sameLoadedCustomer AndAlso Not String.IsNullOrWhiteSpace(customer.VatRef) AndAlso Not String.IsNullOrWhiteSpace(customer.IDNumber) Then
            Return True
        End If

        ' Only one database lookup is made until the mobile text changes again, because this
        ' function also runs on every postal-code keystroke through
        ' ClearPostalCodeInvalidWhenValid.
        If Not _customerTaxIdsLookupAttempted AndAlso mobile <> "" Then
            _customerTaxIdsLookupAttempted = True
            Dim loadedForTax As CustomerMaster = CustomerMasterService.SearchByMobile(mobile)
            If loadedForTax IsNot Nothing Then
                If selectedBill Is Nothing Then selectedBill = New BillMasterModel
                ' A different or missing bill customer is replaced by the found record; the same
                ' customer only has its blank VAT reference or ID number filled in, keeping its
                ' other values.
                If selectedBill.Customer Is Nothing OrElse Not sameLoadedCustomer Then
                    selectedBill.Customer = loadedForTax
                    customer = loadedForTax
                Else
                    If String.IsNullOrWhiteSpace(selectedBill.Customer.VatRef) Then selectedBill.Customer.VatRef = loadedForTax.VatRef
                    If String.IsNullOrWhiteSpace(selectedBill.Customer.IDNumber) Then selectedBill.Customer.IDNumber = loadedForTax.IDNumber
                    customer = selectedBill.Customer
                End If
            End If
        End If

        ' With no lookup made or no record found, the answer rests on whatever customer was
        ' already held.
        Return customer IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(customer.VatRef) AndAlso Not String.IsNullOrWhiteSpace(customer.IDNumber)
    End Function

    Private Sub ClearPostalCodeInvalidWhenValid()
        Dim postalCode As String = txtPostalCode.Text.Trim
        ' Clears the mark once the code is five digits, or when it is empty and not required; a
        ' partly typed code such as "123" keeps the mark.
        If IsFiveDigitPostalCode(postalCode) OrElse (postalCode = "" AndAlso Not RequiresKsaVatCustomerPostalCode()) Then
            ClearAddressInvalid(txtPostalCode)
        End If
    End Sub
    ''' <summary>
    ''' The "-1" code is the marker that the address selection handler and SelectedAddressCodeText
    ''' treat as a new address.
    ''' </summary>
    Private Function BuildAddNewAddressItem() As CustomerMaster.CustomerAddress
        Return New CustomerMaster.CustomerAddress With {
            .AddressCode = "-1",
            .AddressName = "Add New اضف عنوان جديد",
            .FullAddress = "Add New اضف عنوان جديد"
        }
    End Function
    ''' <summary>
    ''' Fills the loyalty box from loyalty_master, sorted by name, with a "No Loyalty Card" row
    ''' first; on a database error a message is shown and the box keeps its earlier list.
    ''' </summary>
    Private Sub LoadLoyaltyCards()
        Try
            Dim dt As New DataTable("loyalty_master")
            dt.Columns.Add("loyalty_code", GetType(String))
            dt.Columns.Add("name", GetType(String))

            Using cn As SqlConnection = GetConnection(60)
                Using cmd As New SqlCommand("SELECT loyalty_code, name FROM loyalty_master ORDER BY name;", cn)
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        dt.Load(dr)
                    End Using
                End Using
            End Using

            ' Codes are trimmed so later comparisons in SetSelectedLoyaltyCard match codes stored
            ' with padding.
            For Each dr As DataRow In dt.Rows
                If Not IsDBNull(dr("loyalty_code")) Then
                    dr("loyalty_code") = dr("loyalty_code").ToString.Trim
                End If
            Next

            ' The blank-coded row at index 0 is what SetSelectedLoyaltyCard falls back to and what
            ' SelectedLoyaltyCodeText turns into an empty loyalty code.
            Dim addNewRow As DataRow = dt.NewRow
            addNewRow("loyalty_code") = ""
            addNewRow("name") = NoLoyaltyCardText
            dt.Rows.InsertAt(addNewRow, 0)

            ' Unbinding first means the member names are set before the new table is bound.
            cmbLoyalty.DataSource = Nothing
            cmbLoyalty.DisplayMember = "name"
            cmbLoyalty.ValueMember = "loyalty_code"
            cmbLoyalty.DataSource = dt
            SelectNoLoyaltyCard()
        Catch ex As Exception
            MsgBox("LoadLoyaltyCards: " & ex.Message, MsgBoxStyle.Critical, "LoadLoyaltyCards", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Gives an empty string when nothing usable is selected, which is the code of the "No Loyalty
    ''' Card" row.
    ''' </summary>
    Private Function SelectedLoyaltyCodeText() As String
        If cmbLoyalty.SelectedValue Is Nothing OrElse TypeOf cmbLoyalty.SelectedValue Is DBNull Then Return ""
        Return cmbLoyalty.SelectedValue.ToString.Trim
    End Function
    ''' <summary>
    ''' Returns "-1" for the add-new item, a blank code or any value starting with "Add New";
    ''' otherwise the trimmed address code, for example " 17 " gives "17".
    ''' </summary>
    Private Function SelectedAddressCodeText() As String
        If TypeOf cmbFullAdress.SelectedItem Is CustomerMaster.CustomerAddress Then
            Dim selectedAddress As CustomerMaster.CustomerAddress = cmbFullAdress.SelectedItem
            Dim selectedAddressCode As String = If(selectedAddress.AddressCode, String.Empty).Trim
            If selectedAddressCode.StartsWith("Add New", StringComparison.OrdinalIgnoreCase) Then Return "-1"
            Return If(String.IsNullOrWhiteSpace(selectedAddressCode), "-1", selectedAddressCode)
        End If

        If cmbFullAdress.SelectedValue Is Nothing OrElse TypeOf cmbFullAdress.SelectedValue Is DBNull Then Return "-1"
        Dim selectedValue As String = cmbFullAdress.SelectedValue.ToString.Trim
        If selectedValue.StartsWith("Add New", StringComparison.OrdinalIgnoreCase) Then Return "-1"
        Return If(String.IsNullOrWhiteSpace(selectedValue), "-1", selectedValue)
    End Function
    ''' <summary>
    ''' Reads a trimmed column value from a bound row, returning an empty string for non-row items,
    ''' missing columns or null values.
    ''' </summary>
    Private Function LoyaltyItemValue(item As Object, columnName As String) As String
        Dim rowView As DataRowView = TryCast(item, DataRowView)
        If rowView Is Nothing OrElse Not rowView.Row.Table.Columns.Contains(columnName) Then
            Return ""
        End If
        Dim value As Object = rowView(columnName)
        If value Is Nothing OrElse TypeOf value Is DBNull Then
            Return ""
        End If
        Return value.ToString.Trim
    End Function
    ''' <summary>
    ''' Selects the loyalty row whose code matches, then one whose name matches, and otherwise the
    ''' first row; for example "" matches the "No Loyalty Card" row by code at index 0.
    ''' </summary>
    Private Sub SetSelectedLoyaltyCard(loyaltyCode As String)
        Try
            If cmbLoyalty.DataSource Is Nothing OrElse cmbLoyalty.Items.Count = 0 Then Exit Sub
            Dim selectedCode As String = If(loyaltyCode, "").Trim

            For i As Integer = 0 To cmbLoyalty.Items.Count - 1
                If String.Equals(LoyaltyItemValue(cmbLoyalty.Items(i), "loyalty_code"), selectedCode, StringComparison.OrdinalIgnoreCase) Then
                    cmbLoyalty.SelectedIndex = i
                    Exit Sub
                End If
            Next

            ' The name pass is skipped for an empty code, since the code pass has already handled
            ' it.
            If selectedCode <> "" Then
                For i As Integer = 0 To cmbLoyalty.Items.Count - 1
                    If String.Equals(LoyaltyItemValue(cmbLoyalty.Items(i), "name"), selectedCode, StringComparison.OrdinalIgnoreCase) Then
                        cmbLoyalty.SelectedIndex = i
                        Exit Sub
                    End If
                Next
            End If

            ' An unknown code lands on the "No Loyalty Card" row.
            cmbLoyalty.SelectedIndex = 0
        Catch
            ' Any failure while matching still leaves the first row selected if the list has
            ' items.
            If cmbLoyalty.Items.Count > 0 Then cmbLoyalty.SelectedIndex = 0
        End Try
    End Sub
    Private Sub SelectNoLoyaltyCard()
        SetSelectedLoyaltyCard("")
    End Sub
    ''' <summary>
    ''' Sets accessible names, the postal-code length limit and the colour registry; it must run
    ''' before any validation so normal colours are known.
    ''' </summary>
    Private Sub ApplyTouchStyling()
        Try
            AutoScroll = False
            txtMobile.AccessibleName = "Mobile number"
            btnFind.AccessibleName = "Find customer by mobile"
            txtName.AccessibleName = "Customer name"
            cmbLoyalty.AccessibleName = "Loyalty card"
            cmbFullAdress.AccessibleName = "Delivery address"
            txtBlock.AccessibleName = "Block"
            txtRoad.AccessibleName = "Road"
            txtBuilding.AccessibleName = "Building"
            txtFlat.AccessibleName = "Flat"
            cmbCountry.AccessibleName = "Country"
            cmbCity.AccessibleName = "City"
            ' Together with the digit-only key filter, this keeps typed postal codes to at most
            ' five digits.
            txtPostalCode.MaxLength = PostalCodeMaxLength
            txtPostalCode.AccessibleName = "Postal code"
            txtNote.AccessibleName = "Delivery note"
            btnDelivery.AccessibleName = "Save delivery customer"
            RegisterAddressValidationControls()
        Catch ex As Exception
            MsgBox("ApplyTouchStyling: " & ex.Message, MsgBoxStyle.Critical, "ApplyTouchStyling", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Leaving the mobile box runs the same lookup as the Find button, skipping blank input.
    ''' </summary>
    Private Sub txtMobile_LostFocus(sender As Object, e As EventArgs) Handles txtMobile.LostFocus
        FindCustomerFromMobile()
    End Sub
    ''' <summary>
    ''' A new mobile number may belong to another customer, so the tax-ID lookup is allowed to run
    ''' again.
    ''' </summary>
    Private Sub txtMobile_TextChanged(sender As Object, e As EventArgs) Handles txtMobile.TextChanged
        _customerTaxIdsLookupAttempted = False
    End Sub
    ''' <summary>
    ''' Validates country, then city, then postal code, stopping at the first failure with a message
    ''' and a marked, focused box; only then builds and saves the customer.
    ''' </summary>
    Private Sub btnDelivery_Click(sender As Object, e As EventArgs) Handles btnDelivery.Click
        Try
            ' Checking SelectedIndex catches typed text that matches no list item.
            If cmbCountry.SelectedIndex = -1 OrElse cmbCountry.SelectedValue Is Nothing Then
                MsgBox("Please select a country.", MsgBoxStyle.Exclamation, "Validation")
                MarkAddressInvalid(cmbCountry)
                Exit Sub
            Else
                ClearAddressInvalid(cmbCountry)
            End If

            If cmbCity.SelectedIndex = -1 OrElse cmbCity.SelectedValue Is Nothing Then
                MsgBox("Please select a city.", MsgBoxStyle.Exclamation, "Validation")
                MarkAddressInvalid(cmbCity)
                Exit Sub
            Else
                ClearAddressInvalid(cmbCity)
            End If
            Dim countryPostalCode As String = txtPostalCode.Text.Trim
            ' The required check comes before the format check, so an empty code for an SA
            ' customer with VAT and ID gets the "required" message.
            If RequiresKsaVatCustomerPostalCode() AndAlso String.IsNullOrWhiteSpace(countryPostalCode) Then
                MsgBox("Postal code is required for KSA customer with VAT and CR number.", MsgBoxStyle.Exclamation, "Validation")
                MarkAddressInvalid(txtPostalCode)
                Exit Sub
            End If
            ' A non-empty code must be exactly five digits; for example "1234" is rejected and
            ' "01234" is accepted.
            If countryPostalCode <> "" AndAlso Not IsFiveDigitPostalCode(countryPostalCode) Then
                MsgBox("Invalid postal code. Please enter 5 digits.", MsgBoxStyle.Exclamation, "Validation")
                MarkAddressInvalid(txtPostalCode)
                Exit Sub
            Else
                ClearAddressInvalid(txtPostalCode)
            End If

            ' A new customer object is built from the screen; fields not on the form are set to
            ' empty strings.
            Dim c As New CustomerMaster
            With c
                ' Keeps the code of the customer held on the bill, which is empty after "New
                ' Customer" or when no customer was found.
                .CustomerCode = If(selectedBill?.Customer?.CustomerCode, String.Empty)
                .Name = If(String.IsNullOrWhiteSpace(txtName.Text), String.Empty, txtName.Text.Trim)
                .ContactName = String.Empty
                .Designation = String.Empty
                .Tel = String.Empty
                .Mobile = If(String.IsNullOrWhiteSpace(txtMobile.Text), String.Empty, txtMobile.Text.Trim)
                .Email = String.Empty
                ' Falls back to "BHD" when the global default currency is blank.
                .defaultCurrency = If(String.IsNullOrWhiteSpace(Default_Currency_Code), "BHD", Default_Currency_Code)
                .Remark = String.Empty
                ' The VAT reference and ID number come from the bill's customer, not from the
                ' form, since the form has no fields for them.
                .VatRef = If(selectedBill?.Customer?.VatRef, String.Empty)
                .IDNumber = If(selectedBill?.Customer?.IDNumber, String.Empty)
                ' The first loyalty row yields an empty loyalty code here.
                .LoyaltyCode = SelectedLoyaltyCodeText()
            End With
            If (c IsNot Nothing) Then
                ' The selected address code is sent with the address, so "-1" marks a new address
                ' and any other value names the stored one.
                Dim cs As New CustomerMaster.CustomerAddress With {
                        .AddressCode = SelectedAddressCodeText(),
                        .City = cmbCity.SelectedValue.ToString(),
                        .Block = txtBlock.Text.Trim,
                        .Road = txtRoad.Text.Trim,
                        .Building = txtBuilding.Text.Trim,
                        .Flat = txtFlat.Text.Trim,
                        .Floor = "",
                        .Note = txtNote.Text.Trim(),
                        .PostalCode = countryPostalCode,
                        .AddressName = "Main",
                        .CountryCode = cmbCountry.SelectedValue.ToString()
                    }

                c.Addresses.Add(cs)
            End If

            If c IsNot Nothing Then
                Try
                    ' On success the bill takes the saved customer and its loyalty code; on a
                    ' false result or an exception a message is shown and the dialog stays open.
                    If CustomerMasterService.Save(c, Branch_Code, Nothing, Nothing) Then
                        ' Update selectedBill with customer
                        If selectedBill Is Nothing Then selectedBill = New BillMasterModel
                        If selectedBill.Bill Is Nothing Then selectedBill.Bill = New BillInfo
                        ' The bill's loyalty code is synced with the one chosen here, so reopening
                        ' the dialog can restore it.
                        selectedBill.Bill.LoyaltyCode = c.LoyaltyCode
                        selectedBill.Customer = c
                        ' The address added above is the last in the list; it is written into slot
                        ' 0 so the bill's first address, which the load step reads, is the one
                        ' just saved.
                        Dim savedAddress As CustomerMaster.CustomerAddress = selectedBill.Customer.Addresses.LastOrDefault
                        If savedAddress IsNot Nothing Then
                            If selectedBill.Customer.Addresses Is Nothing Then selectedBill.Customer.Addresses = New List(Of CustomerMaster.CustomerAddress)
                            If selectedBill.Customer.Addresses.Count > 0 Then
                                selectedBill.Customer.Addresses(0) = savedAddress
                            Else
                                selectedBill.Customer.Addresses.Add(savedAddress)
                            End If
                        End If
                        DialogResult = DialogResult.OK
                        Me.Close()
                    Else
                        MsgBox("Failed to save customer details.", MsgBoxStyle.Critical, "Save Failed")
                    End If
                Catch ex As Exception
                    MsgBox("btnDelivery_Click_Save: " & ex.Message, MsgBoxStyle.Critical, "btnDelivery_Click_Save")
                End Try
            End If
        Catch ex As Exception
            MsgBox("btnDelivery_Click: " & ex.Message, MsgBoxStyle.Critical, "btnDelivery_Click")
        End Try
    End Sub

    '-----------------------------------------------------
    ' Find Customer by Mobile
    '-----------------------------------------------------
    Public Function FindCustomer()
        Try
            ' Looks the customer up by the trimmed mobile, fills name, mobile, loyalty and address
            ' list, and sets country and city from the first address; when nothing is found the
            ' form is left as it is.
            Dim customer As CustomerMaster = CustomerMasterService.SearchByMobile(txtMobile.Text.Trim)
            If customer IsNot Nothing Then
                If selectedBill Is Nothing Then selectedBill = New BillMasterModel
                selectedBill.Customer = customer
                ' Set customer info fields
                txtName.Text = customer.Name
                ' Changing the mobile text here also resets the tax-ID lookup flag through the
                ' TextChanged handler.
                txtMobile.Text = customer.Mobile

                'Load Loyalty card code
                Dim loyaltyCode As String = customer.LoyaltyCode
                ' When the customer record has no loyalty code, the code already stored on the
                ' bill is used instead.
                If String.IsNullOrWhiteSpace(loyaltyCode) AndAlso selectedBill IsNot Nothing AndAlso selectedBill.Bill IsNot Nothing Then
                    loyaltyCode = mycon.IsNull(selectedBill.Bill.LoyaltyCode, "").ToString
                End If
                SetSelectedLoyaltyCard(loyaltyCode)


                '-----------------------------------------------------
                ' Load Customer Addresses
                '-----------------------------------------------------
                ' Clone addresses list to avoid InvalidOperationException
                Dim customerAddresses As New List(Of CustomerMaster.CustomerAddress)
                If customer.Addresses IsNot Nothing Then
                    customerAddresses.AddRange(customer.Addresses)
                End If
                ' The add-new item is always last, so stored addresses come first and index 0 is
                ' the first stored address when one exists.
                customerAddresses.Add(BuildAddNewAddressItem())

                ' Unbinding before changing members avoids binding the list with the old member
                ' names.
                cmbFullAdress.DataSource = Nothing
                cmbFullAdress.DisplayMember = "FullAddress"
                cmbFullAdress.ValueMember = "AddressCode"
                cmbFullAdress.DataSource = customerAddresses

                ' With no stored addresses, index 0 is the add-new item, which clears the address
                ' fields.
                If customerAddresses.Count > 0 Then
                    cmbFullAdress.SelectedIndex = 0
                End If

                ' Runs after the address selection so the country and city follow the customer's
                ' first address, replacing what the selection set.
                SetCountryAndCityFromCustomer(customer)

            Else

            End If
        Catch ex As Exception
            MsgBox("btnFind_Click: " & ex.Message, "btnFind_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub btnFind_Click(sender As Object, e As EventArgs) Handles btnFind.Click
        FindCustomerFromMobile()
    End Sub

    ''' <summary>
    ''' Blank mobile input is ignored, so no lookup is made with an empty number.
    ''' </summary>
    Private Sub FindCustomerFromMobile()
        If String.IsNullOrWhiteSpace(txtMobile.Text) Then Exit Sub
        FindCustomer()
    End Sub

    ''' <summary>
    ''' Reads every country with its two-letter code, name and an Arabic name that falls back to the
    ''' name when null.
    ''' </summary>
    Public Shared Sub LoadCountriesToMemory()
        Try
            Using cn As SqlConnection = GetConnection(60)
                Dim sql As String = "SELECT Alpha2code as code, name, isnull(arName,name) as  arName FROM HR_NAT_MASTER ORDER BY name"
                Using cmd As New SqlCommand(sql, cn)
                    Using r = cmd.ExecuteReader()
                        CountryTable = New DataTable()
                        CountryTable.Load(r)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadCountriesToMemory: " & ex.Message, MsgBoxStyle.Critical, "LoadCountriesToMemory", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Arrow keys pass through for list navigation, Enter closes the list and Escape closes it with
    ''' the caret at the end; other keys filter the list by the typed text.
    ''' </summary>
    Private Sub cmbCountry_KeyUp(sender As Object, e As KeyEventArgs) Handles cmbCountry.KeyUp
        Try
            If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
                Exit Sub
            ElseIf e.KeyCode = Keys.Return Then
                cmbCountry.DroppedDown = False
                e.Handled = True
                Exit Sub
            ElseIf e.KeyCode = Keys.Escape Then
                cmbCountry.DroppedDown = False
                cmbCountry.SelectionStart = cmbCountry.Text.Length
                cmbCountry.SelectionLength = 0
                e.Handled = True
                Exit Sub
            End If
            ' Text and caret are saved because rebinding the data source replaces the box text.
            Dim filterText As String = cmbCountry.Text
            Dim selectionStart As Integer = cmbCountry.SelectionStart
            Dim v As New DataView(CountryTable)
            ' Matches the text anywhere in either name, with single quotes doubled; for example
            ' "in" matches any name containing "in".
            v.RowFilter = String.Format("name LIKE '%{0}%' OR arName LIKE '%{1}%'",
                    filterText.Replace("'", "''"),
                    filterText.Replace("'", "''"))
            Dim dtFiltered = v.ToTable()
            ' The box is bound to a filtered copy, so CountryTable keeps every country for the
            ' next keystroke.
            cmbCountry.DataSource = dtFiltered
            cmbCountry.DisplayMember = If(default_language_master_id = 1, "name", "arName")
            cmbCountry.ValueMember = "code"
            cmbCountry.DroppedDown = True
            ' Restoring the text and caret lets typing continue where it was.
            cmbCountry.Text = filterText
            cmbCountry.SelectionStart = selectionStart
            cmbCountry.SelectionLength = 0
        Catch ex As Exception
            MsgBox("cmbCountry_KeyUp: " & ex.Message, MsgBoxStyle.Critical, "cmbCountry_KeyUp", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the cities of one country through a parameter, replacing the shared CityTable.
    ''' </summary>
    Public Shared Sub LoadCitiesToMemory(countryCode As String)
        Try
            Using cn As SqlConnection = GetConnection(60)
                Dim sql As String = "SELECT cityID, cityEnName, cityArName FROM sysCityMaster WHERE countryID = @countryID ORDER BY cityEnName"
                Using cmd As New SqlCommand(sql, cn)
                    ' The country code is passed as a parameter, not joined into the SQL text.
                    cmd.Parameters.AddWithValue("@countryID", countryCode)
                    Using r = cmd.ExecuteReader()
                        CityTable = New DataTable()
                        CityTable.Load(r)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadCitiesToMemory: " & ex.Message, MsgBoxStyle.Critical, "LoadCitiesToMemory", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Works like the country filter but on CityTable, always showing the English city name.
    ''' </summary>
    Private Sub cmbCity_KeyUp(sender As Object, e As KeyEventArgs) Handles cmbCity.KeyUp
        Try
            If e.KeyCode = Keys.Up OrElse e.KeyCode = Keys.Down Then
                Exit Sub
            ElseIf e.KeyCode = Keys.Return Then
                cmbCity.DroppedDown = False
                e.Handled = True
                Exit Sub
            ElseIf e.KeyCode = Keys.Escape Then
                cmbCity.DroppedDown = False
                cmbCity.SelectionStart = cmbCity.Text.Length
                cmbCity.SelectionLength = 0
                e.Handled = True
                Exit Sub
            End If
            Dim filterText As String = cmbCity.Text
            Dim selectionStart As Integer = cmbCity.SelectionStart

            Dim v As New DataView(CityTable)
            v.RowFilter = String.Format("cityEnName LIKE '%{0}%' OR cityArName LIKE '%{1}%'",
                filterText.Replace("'", "''"),
                filterText.Replace("'", "''"))

            Dim dtFiltered = v.ToTable()
            cmbCity.DataSource = dtFiltered
            ' City values are city IDs, which is why stored addresses select their city by ID.
            cmbCity.DisplayMember = "cityEnName"
            cmbCity.ValueMember = "cityID"
            cmbCity.DroppedDown = True
            cmbCity.Text = filterText
            cmbCity.SelectionStart = selectionStart
            cmbCity.SelectionLength = 0
        Catch ex As Exception
            MsgBox("cmbCity_KeyUp: " & ex.Message, MsgBoxStyle.Critical, "cmbCity_KeyUp", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    '=====================================================
    ' Form Load
    '=====================================================
    Private Function GetPosRowSafe() As DataRow
        ' Returns the first row of the Posmaster table, or Nothing when the data set, table or row
        ' is missing or any error occurs.
        Try
            If PosDataSet Is Nothing Then Return Nothing
            Dim dt As System.Data.DataTable = PosDataSet.Tables("Posmaster")
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return Nothing
            Return dt.Rows(0)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Order matters: styling registers normal colours, countries are bound before InitiatNew picks
    ''' a default, loyalty cards load before InitiatNew selects the blank card, and the earlier
    ''' bill's customer is restored last.
    ''' </summary>
    Private Sub DeliveryCustomerDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim posRow As DataRow = GetPosRowSafe()
            ' With no POS row, the keyboard popups stay off.
            AutoPopKeys = If(posRow IsNot Nothing, mycon.IsNull(posRow("autoPopupKeys"), False), False)
            ApplyTouchStyling()
            ' Countries are reloaded from the database on each load.
            LoadCountriesToMemory()
            With cmbCountry
                .Font = New Font("Segoe UI", 12)
                ' Owner-draw mode makes the DrawItem handlers below responsible for painting every
                ' item.
                .DrawMode = DrawMode.OwnerDrawFixed
                .ItemHeight = 30
                .MaxDropDownItems = 8
                .IntegralHeight = False
            End With

            If CountryTable IsNot Nothing AndAlso CountryTable.Rows.Count > 0 Then
                cmbCountry.DataSource = CountryTable
                Dim dispMem As String = If(default_language_master_id = 1, "name", "arName")
                cmbCountry.DisplayMember = dispMem
                cmbCountry.ValueMember = "code"
                ' Binding selects the first row, so the selection is cleared to leave no country
                ' picked until InitiatNew sets the default.
                cmbCountry.SelectedIndex = -1
            Else
                cmbCountry.DataSource = Nothing
            End If

            ' Style City ComboBox
            With cmbCity
                .Font = New Font("Segoe UI", 12)
                .DrawMode = DrawMode.OwnerDrawFixed
                .ItemHeight = 30
                .MaxDropDownItems = 8
                .IntegralHeight = False
            End With

            With cmbLoyalty
                .Font = New Font("Segoe UI", 12)
                .DropDownStyle = ComboBoxStyle.DropDownList
                .MaxDropDownItems = 8
                .IntegralHeight = False
            End With
            ' InitiatNew relies on this list being present to select the "No Loyalty Card" row.
            LoadLoyaltyCards()
            ' Resets the form before any earlier bill data is put back.
            InitiatNew()
            'make sure the previos selected bill data is loaded
            Try
                ' Only a bill holding both bill info and a customer is restored.
                If selectedBill IsNot Nothing AndAlso
                       selectedBill.Bill IsNot Nothing AndAlso
                       selectedBill.Customer IsNot Nothing Then
                    ' Fill Mobile
                    If Not String.IsNullOrWhiteSpace(selectedBill.Customer.Mobile) Then
                        txtMobile.Text = selectedBill.Customer.Mobile
                    Else
                        txtMobile.Text = ""
                    End If
                    Dim billCustomer As CustomerMaster = selectedBill.Customer
                    FindCustomer()
                    ' FindCustomer may replace selectedBill.Customer with the database record, so
                    ' the bill's own customer is kept beforehand and its first address is read.
                    If billCustomer.Addresses IsNot Nothing AndAlso billCustomer.Addresses.Count > 0 Then
                        Dim addr = billCustomer.Addresses(0)
                        If addr IsNot Nothing Then
                            ' Selecting by code fires the address selection handler, which refills
                            ' the fields from that address.
                            cmbFullAdress.SelectedValue = addr.AddressCode
                        End If
                    End If
                End If
            Catch ex As Exception
                MsgBox("SetCustomerInfo: " & ex.Message, "SetCustomerInfo", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        Catch ex As Exception
            MsgBox("DeliveryCustomerDialog_Load: " & ex.Message, "DeliveryCustomerDialog_Load", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Each country selection reloads that country's cities and clears the city choice; no
    ''' selection unbinds the city list.
    ''' </summary>
    Private Sub cmbCountry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCountry.SelectedIndexChanged
        If cmbCountry.SelectedIndex <> -1 Then
            ClearAddressInvalid(cmbCountry)
            ClearPostalCodeInvalidWhenValid()
            ' The code drives the city query; a country change can also make an empty postal code
            ' acceptable again, hence the check above.
            Dim selectedCountryCode As String = cmbCountry.SelectedValue.ToString()
            ' Load Cities related to selected country
            LoadCitiesToMemory(selectedCountryCode)
            cmbCity.DataSource = CityTable
            cmbCity.DisplayMember = "cityEnName"
            cmbCity.ValueMember = "cityID"
            ' Binding would otherwise select the first city for the user.
            cmbCity.SelectedIndex = -1
        Else
            cmbCity.DataSource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Only a real city choice removes the city mark.
    ''' </summary>
    Private Sub cmbCity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCity.SelectedIndexChanged
        If cmbCity.SelectedIndex <> -1 AndAlso cmbCity.SelectedValue IsNot Nothing Then
            ClearAddressInvalid(cmbCity)
        End If
    End Sub
    ''' <summary>
    ''' Owner-drawn items are painted in black text in the box font, including when highlighted, and
    ''' the background is drawn even with no item.
    ''' </summary>
    Private Sub cmbCountry_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbCountry.DrawItem
        Try
            ' Draw default background
            e.DrawBackground()

            ' Skip text if no item
            If e.Index >= 0 Then
                ' Get combo reference
                Dim combo As ComboBox = DirectCast(sender, ComboBox)
                Dim txt As String = combo.GetItemText(combo.Items(e.Index))

                ' Drawn in the box's own font, Segoe UI 12
                Using textBrush As Brush = New SolidBrush(Color.Black)

                    ' Draw text
                    e.Graphics.DrawString(txt, combo.Font, textBrush, e.Bounds)
                End Using
            End If

            ' Draw focus rectangle (optional)
            e.DrawFocusRectangle()
        Catch ex As Exception
            MsgBox("cmbCountry_DrawItem: " & ex.Message, MsgBoxStyle.Critical, "cmbCountry_DrawItem", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Items are painted in the colour the event supplies, so highlighted rows keep readable
    ''' contrast; with no item nothing is drawn.
    ''' </summary>
    Private Sub cmbCity_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbCity.DrawItem
        Try
            If e.Index < 0 Then Exit Sub

            e.DrawBackground()

            Dim combo As ComboBox = DirectCast(sender, ComboBox)
            Dim txt As String = combo.GetItemText(combo.Items(e.Index))

            Using textBrush As Brush = New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(txt, combo.Font, textBrush, e.Bounds)
            End Using

            e.DrawFocusRectangle()
        Catch ex As Exception
            MsgBox("cmbCity_DrawItem: " & ex.Message, MsgBoxStyle.Critical, "cmbCity_DrawItem", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Selects the country and city of the customer's first address, or clears both when there is
    ''' no address or no country code.
    ''' </summary>
    Private Sub SetCountryAndCityFromCustomer(cust As CustomerMaster)
        Try
            ' Make sure the customer has addresses
            If cust Is Nothing OrElse cust.Addresses Is Nothing OrElse cust.Addresses.Count = 0 Then
                ' No address available, reset country and city controls
                cmbCountry.SelectedIndex = -1
                cmbCity.DataSource = Nothing
                Exit Sub
            End If

            ' Get the first address's CountryCode
            Dim countryCode As String = ""
            ' Only the first address decides the country and city.
            countryCode = cust.Addresses(0).CountryCode

            If Not String.IsNullOrWhiteSpace(countryCode) Then
                ' Select the country in the cmbCountry
                cmbCountry.SelectedValue = countryCode

                ' Load cities for the selected country
                LoadCitiesToMemory(countryCode)
                ' Cities are loaded here as well because setting the same country again raises no
                ' selection event, which would leave the city list unchanged.
                cmbCity.DataSource = CityTable
                cmbCity.DisplayMember = "cityEnName"
                cmbCity.ValueMember = "cityID"

                ' Select the city if present
                Dim cityName As String = cust.Addresses(0).City
                ' The address City value is matched against city IDs; a blank city leaves nothing
                ' selected.
                If Not String.IsNullOrWhiteSpace(cityName) Then
                    cmbCity.SelectedValue = cityName
                Else
                    cmbCity.SelectedIndex = -1
                End If
            Else
                ' If no country code, reset country and city
                cmbCountry.SelectedIndex = -1
                cmbCity.DataSource = Nothing
            End If

        Catch ex As Exception
            MsgBox("SetCountryAndCityFromCustomer: " & ex.Message, MsgBoxStyle.Critical, "SetCountryAndCityFromCustomer", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Closing without saving leaves selectedBill unchanged.
    ''' </summary>
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Resets the form to a blank new customer: fields cleared, the blank loyalty row, a list
    ''' holding only the add-new item, and default country and city.
    ''' </summary>
    Public Sub InitiatNew()
        Try
            ClearAddressInputs()
            txtMobile.Clear()
            txtName.Clear()
            SelectNoLoyaltyCard()

            ' With only the add-new item, selecting index 0 runs the handler that clears the
            ' address fields.
            Dim addresses As New List(Of CustomerMaster.CustomerAddress) From {BuildAddNewAddressItem()}
            cmbFullAdress.DataSource = Nothing
            cmbFullAdress.DisplayMember = "FullAddress"
            cmbFullAdress.ValueMember = "AddressCode"
            cmbFullAdress.DataSource = addresses
            If addresses.Count > 0 Then cmbFullAdress.SelectedIndex = 0
            ' Setting the country first loads its cities, so the default city can then be found in
            ' the list.
            If Not String.IsNullOrEmpty(DefaultCountryCode) AndAlso cmbCountry.Items.Count > 0 Then
                cmbCountry.SelectedValue = DefaultCountryCode
            End If


            ' The default city is a system parameter matched against city IDs; if it is not in the
            ' loaded list, no city ends up selected.
            Dim city As String = get_system_parameter_value("defaultDeilveryCity").ToString
            cmbCity.SelectedValue = city


            txtMobile.Focus()
        Catch ex As Exception
            MsgBox("InitiatNew: " & ex.Message, "InitiatNew", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the form and gives the bill an empty customer, so a later save takes no customer
    ''' code, VAT reference or ID number from the previous customer.
    ''' </summary>
    Private Sub btnNewCustomer_Click(sender As Object, e As EventArgs) Handles btnNewCustomer.Click
        Try
            InitiatNew()
            If selectedBill Is Nothing Then selectedBill = New BillMasterModel
            If selectedBill.Bill Is Nothing Then selectedBill.Bill = New BillInfo
            selectedBill.Customer = New CustomerMaster
        Catch ex As Exception
            MsgBox("btnNewCustomer_Click: " & ex.Message, "btnNewCustomer_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Enter starts the lookup; suppressing the key press stops the KeyPress handler from running
    ''' the lookup a second time.
    ''' </summary>
    Private Sub txtMobile_KeyDown(sender As Object, e As KeyEventArgs) Handles txtMobile.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            e.SuppressKeyPress = True
            FindCustomerFromMobile()
        End If
    End Sub

    ''' <summary>
    ''' Handles Enter when it reaches the key-press stage, such as keys sent without a KeyDown.
    ''' </summary>
    Private Sub txtMobile_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMobile.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            FindCustomerFromMobile()
        End If
    End Sub
    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub

    ''' <summary>
    ''' Opens the text-entry popup for touch use, prefilled with the box text, and copies the result
    ''' back only when the popup returns OK.
    ''' </summary>
    Private Sub ShowTextPopup(targetTextBox As TextBox, captionEnAr As String, titleEnAr As String)
        Try
            ' Popups run only when the POS setting turned them on at load.
            If Not AutoPopKeys Then Return
            If targetTextBox Is Nothing Then Return

            Using dlg As New QTY_Pop
                dlg.QTYMode = False
                dlg.txtFind.Text = targetTextBox.Text
                dlg.Text = titleEnAr
                ' The caption is applied on each activation of the popup, after it has been shown.
                AddHandler dlg.Activated, Sub() dlg.Label1.Text = captionEnAr

                If dlg.ShowDialog() = DialogResult.OK Then
                    targetTextBox.Text = dlg.txtFind.Text
                End If
            End Using
        Catch ex As Exception
            MsgBox("ShowTextPopup: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub txtMobile_Click(sender As Object, e As EventArgs) Handles txtMobile.Click
        ShowTextPopup(txtMobile, "Enter Mobile Number ادخل رقم الجوال", "Mobile Number رقم الجوال")
    End Sub

    Private Sub txtBlock_Click(sender As Object, e As EventArgs) Handles txtBlock.Click
        ShowTextPopup(txtBlock, "Enter Block Number ادخل رقم المجمع", "Block Number رقم المجمع")
    End Sub
    Private Sub txtBuilding_Click(sender As Object, e As EventArgs) Handles txtBuilding.Click
        ShowTextPopup(txtBuilding, "Enter Building Number ادخل رقم المبنى", "Building Number رقم المبنى")
    End Sub
    Private Sub txtFlat_Click(sender As Object, e As EventArgs) Handles txtFlat.Click
        ShowTextPopup(txtFlat, "Enter Flat Number ادخل رقم الشقة", "Flat Number رقم الشقة")
    End Sub


    Private Sub txtPostalCode_Click(sender As Object, e As EventArgs) Handles txtPostalCode.Click
        ShowTextPopup(txtPostalCode, "Enter Postal Code ادخل الرمز البريدي", "Postal Code الرمز البريدي")
    End Sub
    ''' <summary>
    ''' Rejects any typed character that is not 0 to 9, while control keys such as Backspace still
    ''' work.
    ''' </summary>
    Private Sub txtPostalCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPostalCode.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso (e.KeyChar < "0"c OrElse e.KeyChar > "9"c) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Removes the postal-code mark as soon as the typed value becomes acceptable.
    ''' </summary>
    Private Sub txtPostalCode_TextChanged(sender As Object, e As EventArgs) Handles txtPostalCode.TextChanged
        ClearPostalCodeInvalidWhenValid()
    End Sub
    Private Sub txtRoad_Click(sender As Object, e As EventArgs) Handles txtRoad.Click
        ShowTextPopup(txtRoad, "Enter Road Number ادخل رقم الطريق", "Road Number رقم الطريق")
    End Sub
    Private Sub txtNote_Click(sender As Object, e As EventArgs) Handles txtNote.Click
        ShowTextPopup(txtNote, "Enter Delivery Note ادخل ملاحظات التوصيل", "Delivery Note ملاحظات التوصيل")
    End Sub
    ''' <summary>
    ''' Accepts only exactly five ASCII digits after trimming; for example " 12345 " passes, while
    ''' "1234", "123456", "12 45" and Nothing fail.
    ''' </summary>
    Private Shared Function IsFiveDigitPostalCode(value As String) As Boolean
        If value Is Nothing Then Return False
        ' The character class [0-9] does not match digits from other scripts, so only ASCII digits
        ' are accepted.
        Return Regex.IsMatch(value.Trim, "^[0-9]{5}$")
    End Function
End Class
