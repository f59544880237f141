' Saves and loads customers and their addresses in the cust_master and cust_address_master tables
' through parameterised ADO.NET commands, and bulk-imports customers from a DataTable. Save
' chooses update or insert by counting rows with the customer's code. It writes the master row,
' then hands each address to SaveOrUpdateAddress on the same connection and transaction, so master
' and addresses commit or roll back together when Save owns the transaction. The loaders map
' reader rows into CustomerMaster objects, turning NULL columns into empty strings, and the
' parameter builders turn blanks back into NULL on the next save. Save and the search and load
' methods catch their own errors, show them in a message box and return False, Nothing or the rows
' read so far.
Imports System.Data.SqlClient
Imports LanriDex.CustomerMaster

Public NotInheritable Class CustomerMasterService
    ''' <summary>
    ''' Returns True when the customer and every address were written. A supplied connection is
    ''' opened if closed but never disposed here. A supplied transaction is neither committed nor
    ''' rolled back here, so the caller must finish it, also after a False result. Without a
    ''' connection, Save gets one from GetConnection(60), begins and commits its own transaction,
    ''' and disposes the connection in Finally. cust is changed in place: a generated CustomerCode
    ''' and each address's code are written back to it.
    ''' </summary>
    Public Shared Function Save(ByRef cust As CustomerMaster,
                                branchCode As String,
                                Optional ByVal con As SqlConnection = Nothing,
                                Optional ByVal trExternal As SqlTransaction = Nothing) As Boolean

        Dim allInserted As New List(Of CustomerAddress)()
        Dim ownConnection As Boolean = (con Is Nothing)
        Dim ownTransaction As Boolean = (trExternal Is Nothing)

        Dim connection As SqlConnection = Nothing
        Dim transaction As SqlTransaction = Nothing

        Try
            If ownConnection Then
                connection = LanriDex.GetConnection(60)
            Else
                connection = con
            End If

            If connection Is Nothing Then Throw New Exception("Connection is null")
            ' A supplied connection may arrive closed; it is opened here and left open afterwards.
            If connection.State <> ConnectionState.Open Then connection.Open()

            If ownTransaction Then
                transaction = connection.BeginTransaction()
            Else
                transaction = trExternal
            End If

            Dim isEdit As Boolean = False
            ' The existence check runs only when CustomerCode is not Nothing. Example: Nothing
            ' skips it, so isEdit stays False and the insert branch generates a code; a non-empty
            ' code with no matching row also inserts, keeping that code as given.
            If Not IsNothing(cust.CustomerCode) Then
                Using checkCmd As New SqlCommand("SELECT COUNT(*) FROM cust_master WHERE CODE = @CODE", connection, transaction)
                    checkCmd.Parameters.AddWithValue("@CODE", cust.CustomerCode)
                    isEdit = Convert.ToInt32(checkCmd.ExecuteScalar()) > 0
                End Using
            End If

            If isEdit Then
                Dim updateSql As String = "UPDATE cust_master SET NAME=@NAME, CON_NAME=@CON_NAME, DESG=@DESG, ADDRESS=@ADDRESS, TEL=@TEL, MOBILE=@MOBILE, EMAIL=@EMAIL, CURR=@CURR, Remark=@Remark WHERE CODE=@CODE"
                Using cmd As New SqlCommand(updateSql, connection, transaction)
                    ' The update writes every column, so a field that is blank in cust overwrites
                    ' the stored value with NULL.
                    AddCustomerParameters(cmd, cust)
                    cmd.ExecuteNonQuery()
                End Using
            Else
                If String.IsNullOrEmpty(cust.CustomerCode) Then
                    Using cmd As New SqlCommand("", connection, transaction)
                        ' The empty command is bound to this connection and transaction, so
                        ' whatever Auto_Generate executes with it runs inside the same transaction
                        ' as the insert.
                        cust.CustomerCode = LanriDex.Auto_Generate(cmd, "Cust", branchCode)
                    End Using
                End If

                Dim insertSql As String = "INSERT INTO cust_master (CODE, NAME, CON_NAME, DESG, ADDRESS, TEL, MOBILE, EMAIL, CURR, Remark) " &
                                      "VALUES (@CODE,@NAME,@CON_NAME,@DESG,@ADDRESS,@TEL,@MOBILE,@EMAIL,@CURR,@Remark)"
                Using cmd As New SqlCommand(insertSql, connection, transaction)
                    AddCustomerParameters(cmd, cust)
                    cmd.ExecuteNonQuery()
                End Using
            End If

            ' Each address is stamped with the final customer code, which may have been
            ' generated just above. An address that fails throws, so the whole save fails and
            ' returns False.
            For Each dr In cust.Addresses
                dr.CustomerCode = cust.CustomerCode
                dr.CustomerName = cust.Name
                Dim inserted = SaveOrUpdateAddress(dr, connection, transaction, branchCode)
                If inserted IsNot Nothing Then allInserted.Add(inserted)
            Next

            If ownTransaction Then transaction.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rollback is tried only on a transaction Save began, and any error from it is
                ' swallowed so the original message is the one shown.
                If ownTransaction AndAlso transaction IsNot Nothing Then transaction.Rollback()
            Catch
            End Try
            ' The exception is shown and turned into False, so callers such as ImportFromDataTable
            ' never receive it.
            MsgBox("SaveWithAddress: " & ex.Message, vbCritical)
            Return False
        Finally
            ' Only a connection Save obtained itself is disposed; a caller's connection stays
            ' open.
            If ownConnection AndAlso connection IsNot Nothing Then
                Try : connection.Dispose() : Catch : End Try
            End If
        End Try
    End Function

    ''' <summary>
    ''' Nothing, and any value whose text is empty or whitespace, goes in as DBNull; other values
    ''' are sent untrimmed. Example: Flat Nothing and Block "  " both become NULL, which the ISNULL
    ''' comparisons in the address check treat as ''.
    ''' </summary>
    Private Shared Sub AddParam(cmd As SqlCommand, name As String, value As Object)
        If value Is Nothing OrElse String.IsNullOrWhiteSpace(value.ToString()) Then
            cmd.Parameters.AddWithValue(name, DBNull.Value)
        Else
            cmd.Parameters.AddWithValue(name, value)
        End If
    End Sub


    ''' <summary>
    ''' Inserts addr unless a matching row exists. Any exception is passed on to Save, which
    ''' shows it and returns False.
    ''' </summary>
    Private Shared Function SaveOrUpdateAddress(addr As CustomerMaster.CustomerAddress,
                                               con As SqlConnection,
                                               tr As SqlTransaction,
                                               branchCode As String) As CustomerMaster.CustomerAddress
        Try
            ' Build full address text if missing
            If String.IsNullOrWhiteSpace(addr.FullAddress) Then
                ' Blank parts keep their labels. Example: Block "12", Road "", Building "7", City
                ' "C1" gives "Block 12, Road , Building 7, C1"; flat and floor are left out.
                addr.FullAddress = $"Block {addr.Block}, Road {addr.Road}, Building {addr.Building}, {addr.City}"
            End If

            ' Check if address already exists (by unique key)
            Dim checkSql As String =
            "SELECT address_code
             FROM cust_address_master
             WHERE cust_code = @cust_code
               AND ISNULL(city,'') = ISNULL(@city,'')
               AND ISNULL(block,'') = ISNULL(@block,'')
               AND ISNULL(road,'') = ISNULL(@road,'')
               AND ISNULL(building,'') = ISNULL(@building,'')
               AND ISNULL(flat,'') = ISNULL(@flat,'')"

            ' The key columns other than cust_code compare through ISNULL, so a blank part,
            ' sent as NULL, matches a stored NULL or empty one.
            Using checkCmd As New SqlCommand(checkSql, con, tr)
                ' Floor, note, address name and country code are not part of the match, so an
                ' address differing only in those counts as existing and its new values are not
                ' stored.
                AddParam(checkCmd, "@cust_code", addr.CustomerCode)
                AddParam(checkCmd, "@city", addr.City)
                AddParam(checkCmd, "@block", addr.Block)
                AddParam(checkCmd, "@road", addr.Road)
                AddParam(checkCmd, "@building", addr.Building)
                AddParam(checkCmd, "@flat", addr.Flat)

                ' ExecuteScalar gives the first address_code found, or Nothing when no row
                ' matches; on a match the code is copied onto addr and the stored row is not
                ' updated.
                Dim existingCode = checkCmd.ExecuteScalar()
                If existingCode IsNot Nothing Then
                    addr.AddressCode = existingCode.ToString()
                    Return addr ' already exists → return same object
                End If
            End Using

            ' Generate auto code if not provided
            If String.IsNullOrWhiteSpace(addr.AddressCode) Then
                Using autoCmd As New SqlCommand("", con, tr)
                    addr.AddressCode = LanriDex.Auto_Generate(autoCmd, "SUBAD", branchCode)
                End Using
            End If

            ' Insert new address
            Dim insertSql As String =
            "INSERT INTO cust_address_master
            (address_code, cust_code, city, block, road, building, flat, floor,
             note, full_address, address_name, countryCode)
            VALUES
            (@address_code, @cust_code, @city, @block, @road, @building, @flat, @floor,
             @note, @full_address, @address_name, @countryCode)"

            Using cmd As New SqlCommand(insertSql, con, tr)
                AddAddressParameters(cmd, addr)
                cmd.ExecuteNonQuery()
            End Using

            Return addr
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Parameter names must match those in the insert statement of SaveOrUpdateAddress; blanks
    ''' become NULL through AddParam.
    ''' </summary>
    Private Shared Sub AddAddressParameters(cmd As SqlCommand, addr As CustomerMaster.CustomerAddress)
        AddParam(cmd, "@address_code", addr.AddressCode)
        AddParam(cmd, "@cust_code", addr.CustomerCode)
        AddParam(cmd, "@city", addr.City)
        AddParam(cmd, "@block", addr.Block)
        AddParam(cmd, "@road", addr.Road)
        AddParam(cmd, "@building", addr.Building)
        AddParam(cmd, "@flat", addr.Flat)
        AddParam(cmd, "@floor", addr.Floor)
        AddParam(cmd, "@note", addr.Note)
        AddParam(cmd, "@full_address", addr.FullAddress)
        AddParam(cmd, "@address_name", addr.AddressName)
        AddParam(cmd, "@countryCode", addr.CountryCode)
    End Sub


    ''' <summary>
    ''' Same blank-to-NULL rule as AddParam, applied with IsNullOrWhiteSpace on each string. Every
    ''' parameter named by both the update and the insert statements must be added here.
    ''' </summary>
    Private Shared Sub AddCustomerParameters(cmd As SqlCommand, cust As CustomerMaster)

        cmd.Parameters.AddWithValue("@CODE", If(String.IsNullOrWhiteSpace(cust.CustomerCode), DBNull.Value, CType(cust.CustomerCode, Object)))
        cmd.Parameters.AddWithValue("@NAME", If(String.IsNullOrWhiteSpace(cust.Name), DBNull.Value, CType(cust.Name, Object)))
        cmd.Parameters.AddWithValue("@CON_NAME", If(String.IsNullOrWhiteSpace(cust.ContactName), DBNull.Value, CType(cust.ContactName, Object)))
        cmd.Parameters.AddWithValue("@DESG", If(String.IsNullOrWhiteSpace(cust.Designation), DBNull.Value, CType(cust.Designation, Object)))

        ' Whatever the customer holds, ADDRESS is written as NULL, on update as well as insert.
        cmd.Parameters.AddWithValue("@ADDRESS", DBNull.Value)
        cmd.Parameters.AddWithValue("@TEL", If(String.IsNullOrWhiteSpace(cust.Tel), DBNull.Value, CType(cust.Tel, Object)))
        cmd.Parameters.AddWithValue("@MOBILE", If(String.IsNullOrWhiteSpace(cust.Mobile), DBNull.Value, CType(cust.Mobile, Object)))
        cmd.Parameters.AddWithValue("@EMAIL", If(String.IsNullOrWhiteSpace(cust.Email), DBNull.Value, CType(cust.Email, Object)))
        cmd.Parameters.AddWithValue("@CURR", If(String.IsNullOrWhiteSpace(cust.defaultCurrency), DBNull.Value, CType(cust.defaultCurrency, Object)))
        cmd.Parameters.AddWithValue("@Remark", If(String.IsNullOrWhiteSpace(cust.Remark), DBNull.Value, CType(cust.Remark, Object)))

    End Sub

    ''' <summary>
    ''' cn must already be open, because ExecuteReader needs an open connection. The Using block
    ''' disposes it when the method returns, so the caller cannot reuse it. Only cust_master fields
    ''' are loaded; Addresses is not set. Returns Nothing for no match or, after showing the
    ''' message, for an error.
    ''' </summary>
    Public Shared Function SearchByCode(CustomerCode As String, cn As SqlConnection) As CustomerMaster
        Try
            Using con As SqlConnection = cn
                Dim sql As String = "SELECT * FROM cust_master WHERE CODE = @code"
                Using cmd As New SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@code", CustomerCode)
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        If rdr.Read() Then
                            Return MapReaderToCustomer(rdr)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("SearchByCode: " & ex.Message, vbCritical)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' ToString turns NULL columns into empty strings, so these fields are never Nothing after
    ''' loading. The reader must expose all nine columns named here, or the indexer throws.
    ''' </summary>
    Private Shared Function MapReaderToCustomer(rdr As SqlDataReader) As CustomerMaster
        Dim c As New CustomerMaster()
        c.CustomerCode = rdr("CODE").ToString()
        c.Name = rdr("NAME").ToString()
        c.ContactName = rdr("CON_NAME").ToString()
        c.Designation = rdr("DESG").ToString()
        c.Tel = rdr("TEL").ToString()
        c.Mobile = rdr("MOBILE").ToString()
        c.Email = rdr("EMAIL").ToString()
        c.defaultCurrency = rdr("CURR").ToString()
        c.Remark = rdr("Remark").ToString()
        Return c
    End Function

    ''' <summary>
    ''' Opens its own connection. Returns the first customer with exactly this mobile, loading
    ''' its cust_master fields and addresses. Returns Nothing for a blank mobile, no match or
    ''' an error.
    ''' </summary>
    Public Shared Function SearchByMobile(mobile As String) As CustomerMaster
        Try
            If String.IsNullOrWhiteSpace(mobile) Then Return Nothing

            Dim foundCode As String = ""
            Dim customer As CustomerMaster = Nothing

            ' open connection
            Using conn As SqlConnection = LanriDex.GetConnection(60)

                ' 1️⃣ Query customer master by mobile
                Using cmd As New SqlCommand("SELECT * FROM cust_master WHERE MOBILE = @mobile", conn)
                    cmd.Parameters.AddWithValue("@mobile", mobile)
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        ' Only the first row is used; when several customers share the mobile, the
                        ' query has no ORDER BY, so the server decides which row comes first.
                        If rdr.Read() Then
                            foundCode = rdr("code").ToString()
                            customer = MapReaderToCustomer(rdr)
                            customer.Addresses = New List(Of CustomerMaster.CustomerAddress)()
                        End If
                    End Using
                End Using

                ' 2️⃣ If found, load addresses from cust_address_master
                If customer IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(foundCode) Then
                    ' This query reuses conn only after the first reader has been disposed, since
                    ' by default a SqlConnection allows one open reader at a time.
                    ' GetAddressesByCustomerCode catches its own errors, so a failed address load
                    ' still returns the customer with the addresses read so far.
                    customer.Addresses = GetAddressesByCustomerCode(foundCode, conn)
                End If

            End Using
            Return customer

        Catch ex As Exception
            MsgBox("SearchByMobile: " & ex.Message, vbCritical)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the customer's addresses, highest id first, each carrying the name from cust_master,
    ''' or "" when no master row matches. A blank code returns an empty list without a query. con
    ''' must be open and is left open. On error the message is shown and the addresses read before
    ''' the failure are returned.
    ''' </summary>
    Public Shared Function GetAddressesByCustomerCode(
            cust_code As String, con As SqlConnection) As List(Of CustomerMaster.CustomerAddress)

        Dim list As New List(Of CustomerMaster.CustomerAddress)()

        Try
            If String.IsNullOrWhiteSpace(cust_code) Then Return list

            Dim sql As String =
            "
            SELECT *, 
                (SELECT name FROM cust_master WHERE cust_master.code = cust_address_master.cust_code) AS cust_name
            FROM cust_address_master 
            WHERE cust_code = @code 
            ORDER BY id DESC"

            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.AddWithValue("@code", cust_code)

                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        list.Add(New CustomerMaster.CustomerAddress() With {
                        .CustomerName = rdr("cust_name").ToString(),
                        .CustomerCode = rdr("cust_code").ToString(),
                        .AddressCode = rdr("address_code").ToString(),
                        .City = rdr("city").ToString(),
                        .Block = rdr("block").ToString(),
                        .Road = rdr("road").ToString(),
                        .Building = rdr("building").ToString(),
                        .Flat = rdr("flat").ToString(),
                        .Floor = rdr("floor").ToString(),
                        .Note = rdr("note").ToString(),
                        .FullAddress = rdr("full_address").ToString(),
                        .AddressName = rdr("address_name").ToString(),
                        .CountryCode = rdr("CountryCode").ToString()
                    })
                    End While
                End Using
            End Using

        Catch ex As Exception
            MsgBox("GetAddressesByCustomerCode: " & ex.Message, vbCritical)
        End Try

        Return list
    End Function


    ''' <summary>
    ''' Same mapping as GetAddressesByCustomerCode, but rows come in no fixed order and a blank code
    ''' is sent to the query as is.
    ''' </summary>
    Private Shared Function LoadAddressesByCustCode(custCode As String, con As SqlConnection) As List(Of CustomerMaster.CustomerAddress)
        Dim list As New List(Of CustomerMaster.CustomerAddress)()
        Try
            Dim s As String = "SELECT *,(select name from cust_master where cust_master.code=cust_address_master.cust_code) as cust_name FROM cust_address_master WHERE cust_code = @cust_code"
            Using cmd As New SqlCommand(s, con)
                cmd.Parameters.AddWithValue("@cust_code", custCode)
                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        list.Add(New CustomerMaster.CustomerAddress() With {
                            .CustomerName = rdr("cust_name").ToString,
                            .AddressCode = rdr("address_code").ToString(),
                            .CustomerCode = rdr("cust_code").ToString(),
                            .City = rdr("city").ToString(),
                            .Block = rdr("block").ToString(),
                            .Road = rdr("road").ToString(),
                            .Building = rdr("building").ToString(),
                            .Flat = rdr("flat").ToString(),
                            .Floor = rdr("floor").ToString(),
                            .Note = rdr("note").ToString(),
                            .FullAddress = rdr("full_address").ToString(),
                            .AddressName = rdr("address_name").ToString(),
                            .CountryCode = rdr("countryCode").ToString()
                        })
                    End While
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadAddressesByCustCode: " & ex.Message, vbCritical)
        End Try
        Return list
    End Function


    ''' <summary>
    ''' Imports one address per row from the columns mobile, customer_name_en, city_id, block, road,
    ''' building, other and country_id. The outcome of each row goes into a status column, added
    ''' when missing. Returns False only for a Nothing or empty table; otherwise True whatever the
    ''' rows' outcomes, so callers read the status column for results.
    ''' </summary>
    Public Shared Function ImportFromDataTable(dt As DataTable, branchCode As String, pb As ProgressBar) As Boolean
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False

        If Not dt.Columns.Contains("status") Then
            dt.Columns.Add("status", GetType(String))
        End If

        ' Reset progress bar
        If pb IsNot Nothing Then
            pb.Minimum = 0
            pb.Maximum = dt.Rows.Count
            pb.Value = 0
        End If

        Dim processed As Integer = 0

        ' Each row gets its own Save call, with its own connection and transaction, so a failed
        ' row does not undo rows already imported. A missing column throws inside the Try and
        ' marks only that row as Error.
        For Each dr As DataRow In dt.Rows
            Try
                dr("status") = ""

                ' Mobile check
                Dim mobile = If(IsDBNull(dr("mobile")), "", dr("mobile").ToString().Trim())
                If mobile = "" Then
                    dr("status") = "Skipped: Mobile empty"
                Else
                    ' Search existing customer
                    Dim customer = SearchByMobile(mobile)

                    ' For an existing customer the file's name is ignored, and the update in Save
                    ' writes back the other cust_master fields as they were loaded.
                    If customer Is Nothing Then
                        customer = New CustomerMaster With {
                        .CustomerCode = Nothing,
                        .Name = If(IsDBNull(dr("customer_name_en")), "", dr("customer_name_en").ToString()),
                        .Mobile = mobile,
                        .Addresses = New List(Of CustomerMaster.CustomerAddress)()
                    }
                    End If

                    ' Add new address
                    Dim addr As New CustomerMaster.CustomerAddress With {
                    .City = If(IsDBNull(dr("city_id")), "", dr("city_id").ToString()),
                    .Block = If(IsDBNull(dr("block")), "", dr("block").ToString()),
                    .Road = If(IsDBNull(dr("road")), "", dr("road").ToString()),
                    .Building = If(IsDBNull(dr("building")), "", dr("building").ToString()),
                    .Flat = Nothing,
                    .Floor = Nothing,
                    .Note = If(IsDBNull(dr("other")), "", dr("other").ToString()),
                    .CountryCode = If(IsDBNull(dr("country_id")), "", dr("country_id").ToString())
                }

                    ' Loaded addresses stay in the list, so Save passes them all to
                    ' SaveOrUpdateAddress; they match their stored rows and are not inserted
                    ' again. Only a new combination of city, block, road, building and flat adds a
                    ' row. Example: a file row repeating a stored address leaves the table
                    ' unchanged but still reports Imported.
                    customer.Addresses.Add(addr)

                    ' A failed Save has already shown its own message box, so each failing row
                    ' shows one.
                    If Save(customer, branchCode) Then
                        dr("status") = "Imported"
                    Else
                        dr("status") = "Failed"
                    End If
                End If

            Catch ex As Exception
                dr("status") = "Error"
            End Try

            ' Update progress
            processed += 1
            If pb IsNot Nothing Then
                ' Invoke is used when the loop runs off the control's thread; DoEvents lets the
                ' form repaint and take input between rows.
                If pb.InvokeRequired Then
                    pb.Invoke(Sub() pb.Value = processed)
                Else
                    pb.Value = processed
                End If
            End If

            Application.DoEvents()
        Next

        Return True
    End Function


End Class
