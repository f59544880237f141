' Saves a supplier party from the form, and maintains the address table that the save updates.
' SaveSupplierParty validates the form and resolves a default supplier GL. In one SQL transaction
' it generates any missing codes, updates the in-memory address row, upserts the ledger account
' and the cust_master record, and replaces the stored picture through updatepic before committing.
' The address helpers create or extend the address DataTable held in dst_cust and fill a row from
' the address text boxes and combos. LoadCountries fills the country combo, with a placeholder
' first entry that UpsertAddressRow reads as "no address".
Imports PrisaVex.Code
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports LanriDex
Imports LanriDex.Logging
Imports GreenTechCheckBox
Imports GreenTechDatabaseManager
Imports GreenTechPrint

Partial Public Class Cust
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Any failure in the transaction rolls back and returns before the success message. The form
    ''' is only cleared or closed after a commit.
    ''' </summary>
    Private Sub SaveSupplierParty()
        Try
            ' Postal-code validation runs before checkempty, and either one returning False ends
            ' the save with nothing written.
            If ValidateAddressPostalCode() = False Then Exit Sub
            If checkempty() = False Then Exit Sub

            ' Supplier_GL keeps its value between saves, so the system parameter is read only
            ' while it is still blank.
            If String.IsNullOrWhiteSpace(Supplier_GL) Then
                Supplier_GL = mycon.IsNull(Code.get_system_parameter_value("Supplier_Acc_ref"), "").ToString
            End If

            If String.IsNullOrWhiteSpace(Supplier_GL) Then
                Code.MsgBox("Please set Default Supplier GL in system parameters before saving.", vbCritical, "Missing Account", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' GetConnection can return Nothing, and then the save ends silently. The command below
            ' is bound to the transaction, so every statement run on it commits or rolls back
            ' together.
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using sqlTran As SqlTransaction = con.BeginTransaction
                    Try
                        Using cmd As SqlCommand = con.CreateCommand
                            cmd.Transaction = sqlTran
                            cmd.CommandTimeout = 0
                            cmd.Parameters.Clear()

                            Dim custCode As String = Trim(txt_code.Text)
                            ' Auto_Generate gets the transaction-bound command, so any statement
                            ' it runs on that command joins the transaction.
                            If custCode = "" Then custCode = Code.Auto_Generate(cmd, "SUPP")

                            Dim acc_ref As String = mycon.IsNull(txt_acc_ref.Text, "").ToString.Trim
                            ' "0" counts as no account reference, the same as blank, so a new ACC
                            ' code is generated.
                            If acc_ref = "" OrElse acc_ref = "0" Then
                                acc_ref = Code.Auto_Generate(cmd, "ACC")
                            End If

                            Dim dt As DataTable = GetAddressTable()
                            Dim selectedId As Integer = GetSelectedAddressId()
                            ' A positive selected id targets the existing grid row, and anything
                            ' else passes Nothing so a new row is appended. A False result means
                            ' postal validation failed or an error was shown.
                            If Not UpsertAddressRow(dt, custCode, If(selectedId > 0, CType(selectedId, Integer?), CType(Nothing, Integer?))) Then
                                ' Rollback errors are swallowed so the original failure path still
                                ' exits cleanly.
                                Try : sqlTran.Rollback() : Catch : End Try
                                Exit Sub
                            End If

                            cmd.CommandType = CommandType.Text
                            ' The ledger account is upserted before cust_master, so
                            ' supplier_acc_ref always points at a row written in the same batch.
                            ' For an existing party, partyType becomes '3' when 3 is requested or
                            ' when it already reads '1', 'Customer', '3' or 'Both'. For example,
                            ' an existing 'Customer' saved with party type 2 becomes '3'.
                            ' Otherwise it becomes '2'. New rows get '3' only when 3 is requested.
                            cmd.CommandText =
"IF EXISTS (SELECT 1 FROM acc_master WHERE acc_ref = @acc_ref)
BEGIN
    UPDATE acc_master
       SET acc_name = @name,
           parent_acc_ref = @supplier_gl,
           curr_code = @curr
     WHERE acc_ref = @acc_ref;
END
ELSE
BEGIN
    INSERT INTO acc_master (acc_ref, acc_name, parent_acc_ref, curr_code)
    VALUES (@acc_ref, @name, @supplier_gl, @curr);
END;

IF EXISTS (SELECT 1 FROM cust_master WHERE CODE = @code)
BEGIN
    UPDATE cust_master
       SET NAME = @name,
           CON_NAME = @con_name,
           ADDRESS = @address,
           TEL = @tel,
           fax = @fax,
           EMAIL = @email,
           MOBILE = @mobile,
           Remark = @remark,
           CURR = @curr,
           city = @city,
           country = @country,
           pobox = @pobox,
           TEL2 = @tel2,
           MOBILE2 = @mobile2,
           ID = @id,
           crlimit = @crlimit,
           vat_ref = @vat_ref,
           supplier_acc_ref = @acc_ref,
           supplier_payterm = @payterm,
           supp_group_code = @supp_group_code,
           modifiy_date = GETDATE(),
           partyType = CASE
                           WHEN @party_type = 3 THEN N'3'
                           WHEN LTRIM(RTRIM(ISNULL(CONVERT(nvarchar(50), partyType), N''))) IN (N'1', N'Customer', N'3', N'Both') THEN N'3'
                           ELSE N'2'
                       END
     WHERE CODE = @code;
END
ELSE
BEGIN
    INSERT INTO cust_master
        (CODE, NAME, CON_NAME, ADDRESS, TEL, fax, EMAIL, MOBILE, Remark, CURR,
         city, country, pobox, TEL2, MOBILE2, ID, crlimit, vat_ref,
         supplier_acc_ref, supplier_payterm, supp_group_code, modifiy_date, partyType)
    VALUES
        (@code, @name, @con_name, @address, @tel, @fax, @email, @mobile, @remark, @curr,
         @city, @country, @pobox, @tel2, @mobile2, @id, @crlimit, @vat_ref,
         @acc_ref, @payterm, @supp_group_code, GETDATE(),
         CASE WHEN @party_type = 3 THEN N'3' ELSE N'2' END);
END;"

                            ' The command is shared with Auto_Generate, so any parameters left on
                            ' it are cleared before binding.
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@code", custCode)
                            cmd.Parameters.AddWithValue("@name", mycon.IsNull(txt_name.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@con_name", mycon.IsNull(txt_contact.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@address", CurrentAddressText())
                            cmd.Parameters.AddWithValue("@tel", mycon.IsNull(txt_phone1.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@fax", mycon.IsNull(txt_fax.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@email", mycon.IsNull(txt_email.Text, "").ToString)
                            ' Unlike the other text fields, mobile falls back to "Unknown" instead
                            ' of an empty string when mycon.IsNull substitutes.
                            cmd.Parameters.AddWithValue("@mobile", mycon.IsNull(txt_mobile1.Text, "Unknown").ToString)
                            cmd.Parameters.AddWithValue("@remark", mycon.IsNull(txt_remark.Text, "").ToString)
                            ' A combo with no selection yields Nothing, which is sent as SQL NULL.
                            cmd.Parameters.AddWithValue("@curr", If(cmb_currency.SelectedValue, DBNull.Value))
                            cmd.Parameters.AddWithValue("@city", SelectedComboValue(cmbCity))
                            cmd.Parameters.AddWithValue("@country", SelectedComboValue(cmbCountry))
                            cmd.Parameters.AddWithValue("@pobox", mycon.IsNull(txt_pobox.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@tel2", mycon.IsNull(txt_phone2.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@mobile2", mycon.IsNull(txt_mobile2.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@id", mycon.IsNull(txtCrno.Text, "").ToString)
                            ' A non-numeric credit limit makes CDec throw, which the catch below
                            ' turns into a rollback.
                            cmd.Parameters.AddWithValue("@crlimit", CDec(mycon.IsNull(txt_credit_limit.Text, 0)))
                            cmd.Parameters.AddWithValue("@vat_ref", mycon.IsNull(txtVatRef.Text, "").ToString)
                            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
                            cmd.Parameters.AddWithValue("@supplier_gl", Supplier_GL)
                            cmd.Parameters.AddWithValue("@payterm", If(cmb_payertms.SelectedValue, DBNull.Value))
                            cmd.Parameters.AddWithValue("@supp_group_code", If(cmb_group.SelectedValue, DBNull.Value))
                            cmd.Parameters.AddWithValue("@party_type", SelectedPartyTypeValue())
                            cmd.ExecuteNonQuery()

                            ' The generated codes are written back before updatepic, because
                            ' updatepic reads the code from txt_code.
                            txt_code.Text = custCode
                            txt_acc_ref.Text = acc_ref

                            ' updatepic catches and reports its own errors, so a picture failure
                            ' does not stop the commit.
                            updatepic(cmd)
                            sqlTran.Commit()
                        End Using
                    Catch ex As Exception
                        Try : sqlTran.Rollback() : Catch : End Try
                        Code.MsgBox("SaveSupplierParty transaction error: " & ex.Message, vbCritical, "SaveSupplierParty", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End Try
                End Using
            End Using

            Code.MsgBox("One record updated successfully.", "Update", vbOKOnly, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            ' Standalone use resets the form for the next entry. When the form was opened by
            ' another screen, it closes with OK instead.
            If Load_From_Another = False AndAlso Load_From_Another_Clear = False Then
                clearall()
                load_accounts()
                Label13.Text = ""
            Else
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If

        Catch ex As Exception
            Code.MsgBox("SaveSupplierParty: " & ex.Message, vbCritical, "SaveSupplierParty", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an empty address table named AddressTableName with the full address column set.
    ''' </summary>
    Private Function CreateAddressTable() As DataTable
        Dim dt As New DataTable(AddressTableName)
        EnsureAddressColumns(dt)
        Return dt
    End Function

    ''' <summary>
    ''' Only missing columns are added, so calling this on a table loaded from the database keeps
    ''' existing columns and their types. A null table is ignored.
    ''' </summary>
    Private Sub EnsureAddressColumns(dt As DataTable)
        If dt Is Nothing Then Exit Sub
        EnsureColumn(dt, "id", GetType(Integer))
        EnsureColumn(dt, "countryCode", GetType(String))
        EnsureColumn(dt, "address_code", GetType(String))
        EnsureColumn(dt, "address_name", GetType(String))
        EnsureColumn(dt, "cust_code", GetType(String))
        EnsureColumn(dt, "city", GetType(String))
        EnsureColumn(dt, "block", GetType(String))
        EnsureColumn(dt, "road", GetType(String))
        EnsureColumn(dt, "building", GetType(String))
        EnsureColumn(dt, "flat", GetType(String))
        EnsureColumn(dt, "floor", GetType(String))
        EnsureColumn(dt, "note", GetType(String))
        EnsureColumn(dt, "postal_code", GetType(String))
        EnsureColumn(dt, "full_address", GetType(String))
        EnsureColumn(dt, "loc_li", GetType(String))
        EnsureColumn(dt, "loc_it", GetType(String))
        EnsureColumn(dt, "google_map_address", GetType(String))
    End Sub

    Private Sub EnsureColumn(dt As DataTable, columnName As String, dataType As Type)
        If Not dt.Columns.Contains(columnName) Then
            dt.Columns.Add(columnName, dataType)
        End If
    End Sub

    ''' <summary>
    ''' When the column is absent, a typed NULL expression takes its place so the same select still
    ''' works.
    ''' </summary>
    Private Function CustomerAddressPostalCodeSelectExpression(con As SqlConnection) As String
        If CustomerAddressPostalCodeColumnExists(con) Then
            Return "postal_code"
        End If
        Return "CAST(NULL AS NVARCHAR(50))"
    End Function

    ''' <summary>
    ''' COL_LENGTH is NULL when either the table or the column is missing. Any query error, such as
    ''' an unopened connection, also returns False.
    ''' </summary>
    Private Function CustomerAddressPostalCodeColumnExists(con As SqlConnection) As Boolean
        Try
            If con Is Nothing Then Return False
            Using cmd As New SqlCommand("SELECT CASE WHEN COL_LENGTH(N'dbo.cust_address_master', N'postal_code') IS NULL THEN 0 ELSE 1 END;", con)
                Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty string for a null row, a column the table lacks, or a DBNull value.
    ''' </summary>
    Private Function AddressRowText(dr As DataRow, columnName As String) As String
        If dr Is Nothing OrElse dr.Table Is Nothing OrElse Not dr.Table.Columns.Contains(columnName) Then Return ""
        If dr(columnName) Is Nothing OrElse dr(columnName) Is DBNull.Value Then Return ""
        Return dr(columnName).ToString
    End Function

    ''' <summary>
    ''' Requires exactly five ASCII digits after trimming, so " 12345 " passes, while "1234",
    ''' "12a45" and Nothing fail.
    ''' </summary>
    Private Function IsFiveDigitPostalCode(value As String) As Boolean
        If value Is Nothing Then Return False
        Return System.Text.RegularExpressions.Regex.IsMatch(value.Trim, "^[0-9]{5}$")
    End Function

    ''' <summary>
    ''' Creates dst_cust and the address table on demand, and adds any missing columns to an
    ''' existing table, so callers always get a full schema.
    ''' </summary>
    Private Function GetAddressTable() As DataTable
        If dst_cust Is Nothing Then dst_cust = New DataSet
        If Not dst_cust.Tables.Contains(AddressTableName) Then
            dst_cust.Tables.Add(CreateAddressTable())
        Else
            EnsureAddressColumns(dst_cust.Tables(AddressTableName))
        End If
        Return dst_cust.Tables(AddressTableName)
    End Function

    ''' <summary>
    ''' Replaces the whole dataset. The "cust" and "images" tables start with no columns, and the
    ''' address table gets its full schema.
    ''' </summary>
    Private Sub InitializeEmptyCustomerDataSet()
        dst_cust = New DataSet
        dst_cust.Tables.Add(New DataTable("cust"))
        dst_cust.Tables.Add(CreateAddressTable())
        dst_cust.Tables.Add(New DataTable("images"))
        BindAddressGrid()
        BindAddresses()
        ClearAddressFields()
        SetDefaultAddressCountry()
        PictureBox3.Image = Nothing
    End Sub

    ''' <summary>
    ''' Cities are loaded only when the combo accepted the default country code. Any error leaves
    ''' the country unset without a message.
    ''' </summary>
    Private Sub SetDefaultAddressCountry()
        Try
            If String.IsNullOrWhiteSpace(Code.DefaultCountryCode) Then Exit Sub
            If SetComboByValue(cmbCountry, Code.DefaultCountryCode) Then
                LoadCities(Code.DefaultCountryCode)
            End If
        Catch : End Try
    End Sub

    ''' <summary>
    ''' The address is optional. With no country or city selected, this returns True and changes
    ''' nothing. It returns False only for a null table, failed postal validation, or an exception.
    ''' </summary>
    Public Function UpsertAddressRow(dt As DataTable, custCode As String, Optional selectedId As Integer? = Nothing) As Boolean
        Try
            If dt Is Nothing Then Return False
            EnsureAddressColumns(dt)
            If ValidateAddressPostalCode() = False Then Return False
            If cmbCountry.SelectedValue Is Nothing OrElse cmbCity.SelectedValue Is Nothing Then Return True

            Dim c As String = cmbCountry.SelectedValue.ToString.Trim
            Dim st As String = cmbCity.SelectedValue.ToString.Trim
            If c = "" OrElse st = "" Then Return True

            Dim dr As DataRow = Nothing
            Dim addressCode As String = ""
            If selectedId.HasValue Then
                ' When no row matches the id, a new row is created below and keeps that id.
                Dim rows() As DataRow = dt.Select("id=" & selectedId.Value)
                If rows.Length > 0 Then
                    dr = rows(0)
                    addressCode = mycon.IsNull(dr("address_code"), "").ToString
                End If
            End If

            If dr Is Nothing Then
                dr = dt.NewRow()
                ' New rows get id 0 when there is no selected id, so several unsaved rows can
                ' share id 0.
                dr("id") = If(selectedId.HasValue, selectedId.Value, 0)
                dt.Rows.Add(dr)
            End If

            Dim block As String = txtBlock.Text.Trim
            Dim road As String = txtRoad.Text.Trim
            Dim building As String = txtBuilding.Text.Trim
            Dim flat As String = txtFlat.Text.Trim
            Dim noteText As String = txtaddressNote.Text.Trim
            Dim postalCode As String = txtAddressPostalCode.Text.Trim
            ' floor is always empty, so the "Floor" part is never added and the floor column is
            ' blanked.
            Dim floor As String = ""

            ' Country and city values come first, then each non-empty part with its label. For
            ' example, country "AA", city "101", block "12" and building "5" with an empty road
            ' give "AA - 101 - Block 12 - Building 5".
            Dim parts As New List(Of String)
            parts.Add(c)
            parts.Add(st)
            If block <> "" Then parts.Add("Block " & block)
            If road <> "" Then parts.Add("Road " & road)
            If building <> "" Then parts.Add("Building " & building)
            If flat <> "" Then parts.Add("Flat " & flat)
            If floor <> "" Then parts.Add("Floor " & floor)
            Dim fullAddress As String = String.Join(" - ", parts)

            dr("countryCode") = c
            ' An existing row keeps its address_code, and a new row gets DBNull.
            dr("address_code") = If(Not String.IsNullOrEmpty(addressCode), CType(addressCode, Object), DBNull.Value)
            dr("address_name") = txtAddressName.Text.Trim
            dr("cust_code") = custCode
            dr("city") = st
            dr("block") = block
            dr("road") = road
            dr("building") = building
            dr("flat") = flat
            dr("floor") = floor
            dr("note") = noteText
            dr("postal_code") = postalCode
            dr("full_address") = fullAddress
            dr("google_map_address") = txtGoogle.Text.Trim
            Return True
        Catch ex As Exception
            Code.MsgBox("UpsertAddressRow: " & ex.Message,,, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the party's picture by deleting any stored image and then inserting the current
    ''' one. With no image shown, only the delete runs. It runs on the caller's command and so
    ''' inside its transaction. Errors are shown here and not rethrown.
    ''' </summary>
    Public Sub updatepic(cmd As SqlCommand)
        Try
            If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Exit Sub
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.Parameters.Clear()

            Dim has_pic As Boolean = (PictureBox3 IsNot Nothing AndAlso PictureBox3.Image IsNot Nothing)
            ' The key comes from txt_code, so the caller must set it before calling.
            Dim custCode As String = mycon.IsNull(txt_code.Text, "").ToString

            If has_pic Then
                Dim b64 As String = LanriDex.LanriDex.ImageToBase64(PictureBox3.Image, 90, 0, 0, False)
                cmd.CommandText = "DELETE FROM cust_master_images WHERE code=@code; INSERT INTO cust_master_images(code,img) VALUES(@code,@img);"
                cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = custCode
                Dim p As SqlParameter = cmd.Parameters.Add("@img", SqlDbType.VarChar, -1)
                ' An empty encoding result is stored as NULL rather than an empty string.
                p.Value = If(Not String.IsNullOrEmpty(b64), CType(b64, Object), DBNull.Value)
            Else
                cmd.CommandText = "DELETE FROM cust_master_images WHERE code=@code;"
                cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = custCode
            End If
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Code.MsgBox("updatepic: " & ex.Message, vbCritical, "updatepic", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The join keeps only countries that have at least one city in sysCityMaster, and DISTINCT
    ''' removes the duplicates it creates. Only one of two fixed column names is placed into the
    ''' ORDER BY.
    ''' </summary>
    Private Sub LoadCountries()
        Dim dispField As String = String.Empty

        If selected_language = LanriDex.LanriDex.Language.Arabic Then
            dispField = "arName"
        Else
            dispField = "Name"
        End If

        Using con As SqlClient.SqlConnection = GetConnection(60)
            Dim sql As String = String.Format("SELECT DISTINCT h.Alpha2code AS CountryID, h.Code AS NatCode, h.Name ,arName
 FROM dbo.HR_NAT_MASTER h
 JOIN dbo.sysCityMaster c ON c.countryID = h.Alpha2code
 ORDER BY {0};", dispField)
            Dim dt As New DataTable

            Using da As New SqlClient.SqlDataAdapter(sql, con)
                da.Fill(dt)
            End Using
            ' The placeholder row has a null CountryID, so selecting it gives an empty value after
            ' ToString. UpsertAddressRow then skips the address.
            Dim emptyRow As DataRow = dt.NewRow()
            emptyRow("CountryID") = DBNull.Value
            emptyRow("NatCode") = DBNull.Value
            ' English shows the English prompt, and every other language gets the Arabic one.
            emptyRow(dispField) = If(selected_language = LanriDex.LanriDex.Language.English, "-- Select Country --", "-- اختر الدولة --")
            dt.Rows.InsertAt(emptyRow, 0)
            cmbCountry.DataSource = dt
            cmbCountry.DisplayMember = dispField
            cmbCountry.ValueMember = "CountryID"
            ' Index 0 selects the placeholder, so the form starts with no country chosen.
            cmbCountry.SelectedIndex = 0
            ApplyAddressLabelRules()
        End Using
    End Sub
End Class
