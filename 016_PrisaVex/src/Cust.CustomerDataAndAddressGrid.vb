' Loads one customer or supplier record by code into the form and drives the editing of its
' delivery addresses. Load_Customer_Data runs a three-statement batch into dst_cust, with tables
' cust, the address table and images, then copies the header row into controls. It then binds the
' address grid and the cmbAddress selector and decodes the stored picture. Choosing an address in
' cmbAddress fills or clears the address fields, and a country must be set before its city list is
' loaded from sysCityMaster. The _bindingAddr flag mutes the selector's handler while its list is
' rebuilt, and address ids of 0 or less mean an unsaved entry.
Imports System.Data.SqlClient
Imports SolviLorDatabaseManager
Imports LanriDex
Partial Public Class Cust
    Inherits PrisaVex.MyFrmStyle

    ' ================= LOADING DATA =================
    Public Sub Load_Customer_Data(ByVal cust_code As String)
        Try
            ' A blank code runs no query. The form gets an empty data set instead, and the delete
            ' button is refreshed because no saved address can be selected.
            If String.IsNullOrWhiteSpace(cust_code) Then
                InitializeEmptyCustomerDataSet()
                UpdateAddressDeleteState()
                Exit Sub
            End If

            Using oconsql = GetConnection(60)
                ' Without a connection the sub returns before dst_cust is replaced, so the
                ' controls keep whatever they showed before.
                If oconsql Is Nothing Then Exit Sub

                ' The postal code expression is built against the open connection and spliced into
                ' the address SELECT as text. The code and the mode travel as parameters.
                Dim address_postal_code_clause As String = CustomerAddressPostalCodeSelectExpression(oconsql)
                ' In supplier mode the first SELECT returns a row only when partyType is 2, 3,
                ' Supplier or Both. Otherwise "cust" is empty and the form is cleared as for a
                ' new record, so no address or image of that code is bound.
                Dim sql As String = "
SELECT  code, Name, Con_name AS [Contact Name], desg AS [Desgnation], Tel AS [Phone], Mobile,
        Fax, email AS [E-Mail], address, Remark, curr, curr AS [Currancy], payterm AS [Pay Term],
        supplier_payterm AS [Supplier Pay Term], trn, ar_code AS [AR Code], CITY, COUNTRY, SHIPPING, pobox, MOBILE2, TEL2, ID,
        crlimit AS [Credite Limit], cust_type, price_list, limitation_block, acc_ref,
        supplier_acc_ref,
        CASE WHEN @supplier_mode = 1
             THEN ISNULL(cust_master.supplier_acc_ref, '') COLLATE DATABASE_DEFAULT
             ELSE ISNULL(cust_master.acc_ref, '') COLLATE DATABASE_DEFAULT
        END AS party_acc_ref,
        loyality, cust_points, vat_ref, cust_group_code, supp_group_code, birthday, gender, body_weight,
        physical_activity, chronic_dis, ISNULL(body_lenght,0) AS body_lenght,
        (SELECT ISNULL(acc_name,'') FROM acc_master
          WHERE acc_master.acc_ref COLLATE DATABASE_DEFAULT = CASE WHEN @supplier_mode = 1
                                                                  THEN ISNULL(cust_master.supplier_acc_ref, '') COLLATE DATABASE_DEFAULT
                                                                  ELSE ISNULL(cust_master.acc_ref, '') COLLATE DATABASE_DEFAULT
                                                              END) AS acc_name,partyType
FROM cust_master
WHERE code = @code
  AND (@supplier_mode = 0 OR LTRIM(RTRIM(ISNULL(CONVERT(nvarchar(50), partyType), N''))) IN (N'2', N'3', N'Supplier', N'Both'));

SELECT  id,countryCode, address_code, address_name, cust_code, city, block, road, building, flat, floor,
        note, " & address_postal_code_clause & " AS postal_code, full_address, loc_li, loc_it, google_map_address
FROM cust_address_master  WHERE cust_code = @code AND address_code is not null;" & vbCrLf &
"SELECT code, img FROM cust_master_images  WHERE code = @code;" & vbCrLf

                Using com As New SqlClient.SqlCommand(sql, oconsql)
                    com.CommandType = CommandType.Text
                    ' A timeout of 0 makes ADO.NET wait for the batch with no time limit.
                    com.CommandTimeout = 0
                    com.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = cust_code
                    ' The bit flag chooses between the supplier and customer account reference and
                    ' switches on the partyType filter in the first statement.
                    com.Parameters.Add("@supplier_mode", SqlDbType.Bit).Value = _supplierMode
                    ' A fresh DataSet is assigned before the fill, so tables from the previously
                    ' loaded record are not carried over.
                    dst_cust = New DataSet
                    Using adap As New SqlClient.SqlDataAdapter(com)
                        ' The adapter names the result sets Table, Table1 and Table2 in statement
                        ' order. These mappings therefore depend on the order of the SELECTs in
                        ' the batch, and reordering them would put addresses under "cust".
                        adap.TableMappings.Add("Table", "cust")
                        adap.TableMappings.Add("Table1", AddressTableName)
                        adap.TableMappings.Add("Table2", "images")
                        adap.Fill(dst_cust)
                    End Using
                End Using
            End Using

            ' Only the first returned row is used for the header fields.
            If dst_cust IsNot Nothing AndAlso dst_cust.Tables.Contains("cust") AndAlso dst_cust.Tables("cust").Rows.Count > 0 Then
                With dst_cust.Tables("cust").Rows(0)
                    ' Once a record is loaded its code can no longer be edited.
                    txt_code.ReadOnly = True
                    txt_code.Text = mycon.IsNull(.Item("code"), "").ToString
                    txt_name.Text = mycon.IsNull(.Item("Name"), "").ToString
                    txt_contact.Text = mycon.IsNull(.Item("Contact Name"), "").ToString
                    txt_desgnation.Text = mycon.IsNull(.Item("Desgnation"), "").ToString
                    txt_phone1.Text = mycon.IsNull(.Item("Phone"), "").ToString
                    txt_mobile1.Text = mycon.IsNull(.Item("Mobile"), "").ToString
                    txt_fax.Text = mycon.IsNull(.Item("Fax"), "").ToString
                    txt_email.Text = mycon.IsNull(.Item("E-Mail"), "").ToString
                    txt_remark.Text = mycon.IsNull(.Item("Remark"), "").ToString
                    Dim currencyValue As Object = mycon.IsNull(.Item("curr"), Default_Currency_Code)
                    cmb_currency.SelectedValue = If(currencyValue Is Nothing, Default_Currency_Code, currencyValue)
                    ' In supplier mode the customer pay term is set first and is replaced only by
                    ' a non-blank supplier pay term. A supplier with no term of its own therefore
                    ' shows the customer pay term.
                    cmb_payertms.SelectedValue = mycon.IsNull(.Item("Pay Term"), "").ToString
                    If _supplierMode Then
                        Dim supplierPayTerm As String = mycon.IsNull(.Item("Supplier Pay Term"), "").ToString
                        If supplierPayTerm <> "" Then
                            cmb_payertms.SelectedValue = supplierPayTerm
                        End If
                    End If
                    txt_mobile2.Text = mycon.IsNull(.Item("MOBILE2"), "").ToString
                    txt_phone2.Text = mycon.IsNull(.Item("TEL2"), "").ToString
                    txtCrno.Text = mycon.IsNull(.Item("ID"), "").ToString
                    txt_pobox.Text = mycon.IsNull(.Item("pobox"), "").ToString
                    txt_credit_limit.Text = mycon.IsNull(.Item("Credite Limit"), 0).ToString
                    ' The limit is always displayed, but editing is enabled only when the
                    ' allowchangecustlimit right is granted.
                    txt_credit_limit.Enabled = GetRights(Rights.allowchangecustlimit, False)
                    ' A null price list leaves the combo on its current selection.
                    If Not IsDBNull(.Item("price_list")) Then cmb_price_list.SelectedValue = .Item("price_list")
                    ' The flag goes through Val, so "1" checks the box while null, "0" or
                    ' non-numeric text leave it unchecked.
                    chk_limit.Checked = Val(mycon.IsNull(.Item("limitation_block"), 0).ToString) <> 0
                    ' party_acc_ref holds the supplier or customer account for the current mode,
                    ' and acc_name is looked up with that same reference, so the two fields always
                    ' describe one account.
                    txt_acc_ref.Text = mycon.IsNull(.Item("party_acc_ref"), "0").ToString
                    txt_acc_name.Text = mycon.IsNull(.Item("acc_name"), "").ToString
                    Dim loyaltyValue As Object = mycon.IsNull(.Item("loyality"), DBNull.Value)
                    cmb_loyalty.SelectedValue = If(TypeOf loyaltyValue Is DBNull, DBNull.Value, loyaltyValue)
                    txt_points.Text = mycon.IsNull(.Item("cust_points"), 0).ToString
                    txtVatRef.Text = mycon.IsNull(.Item("vat_ref"), "").ToString
                    ' Suppliers and customers keep their group in different columns, so the column
                    ' read follows the mode.
                    Dim groupColumn As String = If(_supplierMode, "supp_group_code", "cust_group_code")
                    Dim groupValue As Object = mycon.IsNull(.Item(groupColumn), DBNull.Value)
                    cmb_group.SelectedValue = If(TypeOf groupValue Is DBNull, DBNull.Value, groupValue)
                    cmb_gender.Text = mycon.IsNull(.Item("gender"), "").ToString
                    Dim dobValue As Date
                    ' A null birthday is replaced by Now before parsing, and unparseable text also
                    ' falls back to Now, so both cases show the current date.
                    If Date.TryParse(mycon.IsNull(.Item("birthday"), Now).ToString, dobValue) Then
                        dt_date_of_birth.Value = dobValue
                    Else
                        dt_date_of_birth.Value = Now
                    End If
                    txt_weight.Text = mycon.IsNull(.Item("body_weight"), 0).ToString
                    cmb_physical_activity.Text = mycon.IsNull(.Item("physical_activity"), "").ToString
                    txt_chronic_dis.Text = mycon.IsNull(.Item("chronic_dis"), "").ToString
                    txt_body_length.Text = mycon.IsNull(.Item("body_lenght"), 0).ToString
                    ' A null or blank partyType is shown as 1, and the names Customer, Supplier and
                    ' Both, which the queries accept beside the codes, as their codes. CInt throws
                    ' on any other non-numeric value, and the exception reaches the outer Catch, so
                    ' the address and image steps below are skipped.
                    Dim partyTypeText As String = mycon.IsNull(.Item("partyType"), "").ToString.Trim
                    ' The name match ignores case, so "both" matches the Both item. Text matching
                    ' no English name goes to CInt instead.
                    Dim namedPartyType As PartyTypeItem = PartyTypes.GetAll().Find(Function(p) String.Equals(p.EnglishName, partyTypeText, StringComparison.OrdinalIgnoreCase))
                    cmbPartyType.SelectedValue = If(namedPartyType IsNot Nothing, namedPartyType.Value, If(partyTypeText = "", 1, CInt(partyTypeText)))
                End With
            Else
                ' No row means the code is unknown or, in supplier mode, the party is not a
                ' supplier type. The form is then cleared.
                clearall()
            End If

            ' The grid and selector are rebound even when no header row was found. They read the
            ' address table from the newly filled data set.
            BindAddressGrid()
            BindAddresses()
            UpdateAddressDeleteState()

            ' Load Image
            If dst_cust.Tables.Contains("images") AndAlso dst_cust.Tables("images").Rows.Count > 0 Then
                ' The inner Try limits a decoding failure to an empty picture, so the rest of the
                ' load is not reported as failed.
                Try
                    Dim imgStr As String = mycon.IsNull(dst_cust.Tables("images").Rows(0).Item("img"), "").ToString
                    If imgStr.Length > 0 Then
                        PictureBox3.Image = LanriDex.LanriDex.Base64ToImage(imgStr)
                    Else
                        PictureBox3.Image = Nothing
                    End If
                Catch
                    PictureBox3.Image = Nothing
                End Try
            Else
                PictureBox3.Image = Nothing
            End If

        Catch ex As Exception
            ' Controls filled before an exception keep their new values, and the message names the
            ' method that failed.
            MsgBox("Load_Customer_Data: " & ex.Message, MsgBoxStyle.Critical, "Load_Customer_Data", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub BindAddressGrid()
        Dim addrSrc = GetAddressTable()
        ' Clearing the DataSource first forces a full rebind even when GetAddressTable returns the
        ' same table object. The hiding and renaming below then act on the freshly generated
        ' columns.
        dg_address.DataSource = Nothing
        dg_address.DataSource = addrSrc
        FormatAddressGrid()
        ' Hide columns
        For Each col In {"id", "address_code", "cust_code", "full_address", "loc_li", "loc_it"}
            ' Each column is checked first, so a column absent from the result is skipped rather
            ' than raising an error.
            If dg_address.Columns.Contains(col) Then dg_address.Columns(col).Visible = False
        Next
        ' Rename headers
        SetAddressGridHeader("countryCode", "Country")
        SetAddressGridHeader("address_name", "Name")
        SetAddressGridHeader("city", "City")
        SetAddressGridHeader("block", "Block")
        SetAddressGridHeader("road", "Road")
        SetAddressGridHeader("building", "Building")
        SetAddressGridHeader("flat", "Flat")
        SetAddressGridHeader("floor", "Floor")
        SetAddressGridHeader("postal_code", "Postal Code")
        SetAddressGridHeader("note", "Note")
        SetAddressGridHeader("google_map_address", "Google Map")
    End Sub

    ''' <summary>
    ''' A header for a column that is not present is ignored silently.
    ''' </summary>
    Private Sub SetAddressGridHeader(columnName As String, headerText As String)
        If dg_address.Columns.Contains(columnName) Then
            dg_address.Columns(columnName).HeaderText = headerText
        End If
    End Sub

    ''' <summary>
    ''' A separate id/display table is built for the selector so that the "Add New" entry can sit
    ''' first without adding a row to the address data.
    ''' </summary>
    Private Sub BindAddresses()
        Dim addrSrc = GetAddressTable()
        Dim dt As New DataTable()
        dt.Columns.Add("id", GetType(Integer))
        dt.Columns.Add("display", GetType(String))
        Dim newRow As DataRow = dt.NewRow()
        ' AddNewAddressId is the sentinel for a new address. GetAddressRowById and the delete
        ' button treat any id of 0 or less as unsaved.
        newRow("id") = AddNewAddressId
        newRow("display") = "-- Add New --"
        dt.Rows.Add(newRow)
        For Each row As DataRow In addrSrc.Rows
            ' Deleted rows are skipped because reading their current values would throw, and a
            ' deleted address must not be offered for selection.
            If row.RowState = DataRowState.Deleted Then Continue For
            Dim display As String = BuildAddressDisplay(row)
            Dim dr As DataRow = dt.NewRow()
            dr("id") = row("id")
            dr("display") = display
            dt.Rows.Add(dr)
        Next
        ' While the flag is set, the SelectedIndexChanged events raised by the DataSource and
        ' SelectedValue assignments return at once without touching the fields.
        _bindingAddr = True
        With cmbAddress
            .DisplayMember = "display"
            .ValueMember = "id"
            .DataSource = dt
            ' This parks the selection on the sentinel. The real choice is made after the guard is
            ' lifted.
            .SelectedValue = AddNewAddressId
        End With
        _bindingAddr = False
        ' Setting the index after the guard is lifted raises SelectedIndexChanged, so the last
        ' address is loaded into the fields. With no addresses the last item is "-- Add New --",
        ' which clears the fields and applies the default country instead. Setting the index the
        ' binding already left raises no event, so the handler is then called directly.
        If cmbAddress.SelectedIndex = cmbAddress.Items.Count - 1 Then cmbAddress_SelectedIndexChanged(cmbAddress, EventArgs.Empty)
        cmbAddress.SelectedIndex = cmbAddress.Items.Count - 1
        ' The delete button is refreshed once the final selection is in place.
        UpdateAddressDeleteState()
    End Sub

    ''' <summary>
    ''' The display text is built from non-blank parts joined by " - ". For example, name "Home",
    ''' blank city, block "12" and road "5" give "Home - 12 - 5". If every part is blank,
    ''' full_address is used, and failing that "(Untitled address)".
    ''' </summary>
    Private Function BuildAddressDisplay(r As DataRow) As String
        Dim parts As New List(Of String)
        For Each col In {"address_name", "city", "block", "road", "building", "flat"}
            If r.Table.Columns.Contains(col) Then
                Dim val As String = mycon.IsNull(r(col), "").ToString().Trim()
                If val <> "" Then parts.Add(val)
            End If
        Next
        If parts.Count = 0 AndAlso r.Table.Columns.Contains("full_address") Then
            Dim fa As String = mycon.IsNull(r("full_address"), "").ToString().Trim()
            If fa <> "" Then Return fa
        End If
        If parts.Count = 0 Then Return "(Untitled address)"
        Return String.Join(" - ", parts)
    End Function

    Private Sub cmbAddress_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAddress.SelectedIndexChanged
        ' Events raised during BindAddresses are ignored, as the selector list is still being
        ' built.
        If _bindingAddr Then Return
        Dim id As Integer = GetSelectedAddressId()
        ' The sentinel starts a new address with empty fields and the default country.
        If id = AddNewAddressId Then
            ClearAddressFields()
            SetDefaultAddressCountry()
            UpdateAddressDeleteState()
            Return
        End If
        ' An id with no matching row, such as the -1 returned when nothing is selected, clears the
        ' fields.
        Dim dr As DataRow = GetAddressRowById(id)
        If dr IsNot Nothing Then
            FillAddressFields(dr)
        Else
            ClearAddressFields()
        End If
        UpdateAddressDeleteState()
    End Sub

    Private Function GetSelectedAddressId() As Integer
        Return ToInt(cmbAddress.SelectedValue, -1)
    End Function

    Private Function ToInt(value As Object, defaultValue As Integer) As Integer
        Try
            ' Nothing, DBNull and a DataRowView all count as no value. A DataRowView is what
            ' SelectedValue can hold before ValueMember takes effect.
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse TypeOf value Is DataRowView Then Return defaultValue
            Dim parsed As Integer
            ' Text that is not an integer, for example "abc", gives the default value, and any
            ' exception during conversion is swallowed with the same result.
            If Integer.TryParse(value.ToString(), parsed) Then Return parsed
        Catch
        End Try
        Return defaultValue
    End Function

    Private Function GetSelectedAddressRow() As DataRow
        Return GetAddressRowById(GetSelectedAddressId())
    End Function

    Private Function GetAddressRowById(id As Integer) As DataRow
        ' Sentinel and default ids are never looked up, so unsaved entries always yield Nothing.
        If id <= 0 Then Return Nothing
        Dim tbl = GetAddressTable()
        ' DataTable.Select with a filter such as "id=7" searches current rows only, which excludes
        ' deleted ones. The first match is returned.
        Dim found() As DataRow = tbl.Select("id=" & id)
        If found.Length = 0 Then Return Nothing
        Return found(0)
    End Function

    Private Sub UpdateAddressDeleteState()
        If btnDeleteAddress Is Nothing Then Return
        Dim id As Integer = GetSelectedAddressId()
        ' Deleting requires three things: the main action button must be enabled, the record must
        ' have a code and a saved address (id above 0) must be selected. The "Add New" entry
        ' therefore always disables the button.
        btnDeleteAddress.Enabled = Button1.Enabled AndAlso Not String.IsNullOrWhiteSpace(txt_code.Text) AndAlso id > 0
    End Sub

    Private Function SetComboByValue(c As ComboBox, v As Object) As Boolean
        Try
            ' An unbound combo or one without a ValueMember is left untouched and reported as not
            ' set.
            If c Is Nothing OrElse c.DataSource Is Nothing OrElse String.IsNullOrEmpty(c.ValueMember) Then Return False
            c.SelectedValue = v
            ' A value that is not in the list leaves SelectedIndex at -1, so False tells callers
            ' to fall back to showing plain text.
            Return c.SelectedIndex <> -1
        Catch
            Return False
        End Try
    End Function

    Private Function SelectedComboValue(c As ComboBox) As String
        ' The "-- Select City --" placeholder has a DBNull id, so it reads back as an empty
        ' string.
        If c Is Nothing OrElse c.SelectedValue Is Nothing OrElse TypeOf c.SelectedValue Is DBNull Then Return ""
        Return c.SelectedValue.ToString().Trim()
    End Function

    Private Sub LoadCities(ByVal countryAlpha2 As String)
        ' The city list is dropped first, so a blank country or a missing connection leaves no
        ' cities from the previous country.
        cmbCity.DataSource = Nothing
        If String.IsNullOrWhiteSpace(countryAlpha2) Then Exit Sub
        Using orcn = GetConnection(60)
            If orcn Is Nothing Then Exit Sub
            Using ocmd As New SqlClient.SqlCommand("SELECT cityID, cityEnName, cityArName FROM dbo.sysCityMaster WHERE countryID=@id ORDER BY cityEnName;", orcn)
                ' The country code is passed as varchar(4) and matched against countryID.
                ocmd.Parameters.Add("@id", SqlDbType.VarChar, 4).Value = countryAlpha2
                Dim dt As New DataTable
                Using da As New SqlClient.SqlDataAdapter(ocmd)
                    da.Fill(dt)
                End Using
                ' A placeholder row with a DBNull id is inserted at index 0, so the first item
                ' always means no city has been chosen.
                Dim empty As DataRow = dt.NewRow()
                empty("cityID") = DBNull.Value
                empty("cityEnName") = "-- Select City --"
                empty("cityArName") = "-- اختر المدينة --"
                dt.Rows.InsertAt(empty, 0)
                ' Only the displayed column changes with the language. The value stays cityID in
                ' both languages.
                If Code.Selected_language = LanriDex.LanriDex.Language.Arabic Then
                    cmbCity.DisplayMember = "cityArName"
                Else
                    cmbCity.DisplayMember = "cityEnName"
                End If
                cmbCity.ValueMember = "cityID"
                cmbCity.DataSource = dt
                ' Each new list starts on the placeholder rather than on the first real city.
                cmbCity.SelectedIndex = 0
            End Using
        End Using
    End Sub
    ' Fill controls from a DataRow
    Private Sub FillAddressFields(dr As DataRow)
        ' Set Country first so the city list can be loaded
        Dim country As String = If(IsDBNull(dr("countryCode")), "", dr("countryCode"))
        ' A stored country that is not in the list is still shown as text, and cities are loaded
        ' for that code either way.
        If Not String.IsNullOrEmpty(country) Then
            If Not SetComboByValue(cmbCountry, country) Then
                cmbCountry.SelectedIndex = -1
                cmbCountry.Text = country
            End If
            LoadCities(country)
        Else
            cmbCountry.SelectedIndex = -1
            cmbCountry.Text = ""
            cmbCity.DataSource = Nothing
            cmbCity.Text = ""
        End If
        ' Now the City can bind correctly
        Dim city As String = If(IsDBNull(dr("city")), "", dr("city"))
        ' The stored city is matched against cityID values. When the country is blank the city
        ' list is unbound, so the stored value is shown as text.
        If Not SetComboByValue(cmbCity, city) Then
            ' City missing from list - DO NOT inject fake row
            cmbCity.Text = city
        End If
        ' Other fields
        txtAddressName.Text = If(IsDBNull(dr("address_name")), "", dr("address_name"))
        txtBlock.Text = If(IsDBNull(dr("block")), "", dr("block"))
        txtRoad.Text = If(IsDBNull(dr("road")), "", dr("road"))
        txtBuilding.Text = If(IsDBNull(dr("building")), "", dr("building"))
        txtFlat.Text = If(IsDBNull(dr("flat")), "", dr("flat"))
        txtAddressPostalCode.Text = AddressRowText(dr, "postal_code")
        ' A five-digit note is used as the postal code only when the postal code itself is blank.
        ' The note field is still filled with the full note.
        If String.IsNullOrWhiteSpace(txtAddressPostalCode.Text) AndAlso IsFiveDigitPostalCode(AddressRowText(dr, "note")) Then
            txtAddressPostalCode.Text = AddressRowText(dr, "note").Trim()
        End If
        txtaddressNote.Text = If(IsDBNull(dr("note")), "", dr("note"))
        txtGoogle.Text = If(IsDBNull(dr("google_map_address")), "", dr("google_map_address"))

        ' Validation colours from the previous address are cleared before the label rules run for
        ' the new values.
        ClearAddressValidationColors()
        ApplyAddressLabelRules()
    End Sub

    Private Sub ClearAddressFields()
        cmbCountry.SelectedIndex = -1
        cmbCountry.Text = ""
        ' The city list is dropped together with the country because cities depend on it.
        cmbCity.DataSource = Nothing
        cmbCity.SelectedIndex = -1
        cmbCity.Text = ""
        txtBlock.Clear()
        txtRoad.Clear()
        txtBuilding.Clear()
        txtFlat.Clear()
        txtAddressPostalCode.Clear()
        txtaddressNote.Clear()
        txtAddressName.Clear()
        txtGoogle.Clear()
        ClearAddressValidationColors()
        ApplyAddressLabelRules()
        UpdateAddressDeleteState()
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, so programmatic country changes must
    ''' call LoadCities themselves, as FillAddressFields and RefreshCityLookupsAfterCityMaster do.
    ''' </summary>
    Private Sub cmbCountry_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbCountry.SelectionChangeCommitted
        Try
            ' A null selection becomes an empty code, and LoadCities then leaves the city list
            ' empty.
            Dim countryAlpha2 As String = If(cmbCountry.SelectedValue, "").ToString()
            LoadCities(countryAlpha2)
            ApplyAddressLabelRules()
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub cmbCountry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCountry.SelectedIndexChanged
        ' The invalid mark is cleared only when a real list item is selected, not when the text is
        ' typed or cleared.
        If cmbCountry.SelectedIndex <> -1 AndAlso cmbCountry.SelectedValue IsNot Nothing Then
            ClearAddressInvalid(cmbCountry)
        End If
        ClearPostalCodeInvalidWhenValid()
        ApplyAddressLabelRules()
    End Sub

    Private Sub cmbCity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCity.SelectedIndexChanged
        If cmbCity.SelectedIndex <> -1 AndAlso cmbCity.SelectedValue IsNot Nothing Then
            ClearAddressInvalid(cmbCity)
        End If
    End Sub

    Private Sub btnCityMaster_Click(sender As Object, e As EventArgs) Handles btnCityMaster.Click
        Try
            ' The current selections are captured before the dialog because the refresh afterwards
            ' rebinds both lists.
            Dim selectedCountry As String = SelectedComboValue(cmbCountry)
            Dim selectedCity As String = SelectedComboValue(cmbCity)

            Using f As New frm_sys_city_master()
                f.StartPosition = FormStartPosition.CenterParent
                f.ShowDialog(Me)
            End Using

            ' The refresh runs however the dialog was closed, since cities may have been edited in
            ' it.
            RefreshCityLookupsAfterCityMaster(selectedCountry, selectedCity)
        Catch ex As Exception
            MsgBox("Open City Master: " & ex.Message, MsgBoxStyle.Critical, "City Master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub RefreshCityLookupsAfterCityMaster(selectedCountry As String, selectedCity As String)
        ' Reloading the countries loses the current selection, so the saved code is applied again
        ' below.
        LoadCountries()
        If Not String.IsNullOrWhiteSpace(selectedCountry) Then
            ' When the saved country is no longer in the list it is kept as text, and cities are
            ' still loaded for that code.
            If SetComboByValue(cmbCountry, selectedCountry) Then
                LoadCities(selectedCountry)
            Else
                cmbCountry.SelectedIndex = -1
                cmbCountry.Text = selectedCountry
                LoadCities(selectedCountry)
            End If
            ' The city is restored by its id only if it still exists after the City Master edits.
            If Not String.IsNullOrWhiteSpace(selectedCity) Then SetComboByValue(cmbCity, selectedCity)
        End If
        ApplyAddressLabelRules()
    End Sub

End Class
