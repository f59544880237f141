Imports System.Data
Imports System.Data.SqlClient

Partial Public NotInheritable Class BusinessIncubatorRepository

    Private Const IncubatorGroupType As String = "BUSINESS_INCUBATOR"
    ''' <summary>
    ''' Used both as the name for a newly created shelf-rent item and, uppercased, to find an
    ''' existing one by its English or Arabic name.
    ''' </summary>
    Private Const ShelfRentDefaultItemName As String = "Shelf Rent"
    ''' <summary>
    ''' Written when the item is created, written again by EnsureDefaultShelfRentItemFlags, and
    ''' matched in uppercase by FindExistingShelfRentServiceItemCode.
    ''' </summary>
    Private Const ShelfRentDefaultStockType As String = "Service"
    ''' <summary>
    ''' Sales unit used when the DEF_UNIT system parameter is missing, blank, or fails to load.
    ''' </summary>
    Private Const ShelfRentDefaultUnit As String = "PCS"
    ''' <summary>
    ''' Descr stored on the dbo.Param row that holds the chosen shelf-rent item code.
    ''' </summary>
    Private Const ShelfRentParameterDescription As String = "Business Incubator Shelf Rent Service Item"
    Private Const StockDocumentMarker As String = "BUSINESS_INCUBATOR"

    ''' <summary>
    ''' Private constructor: every member shown is Shared, so the class is used without an instance.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Checks the right in up to three stages and stops at the first one that grants it:
    ''' Code.GetRights, then HasRightFromDatabase, then a Form1 dialog. Names that
    ''' BusinessIncubatorRights.IsKnown rejects return False before any stage runs.
    ''' </summary>
    Public Shared Function HasRight(ByVal rightName As String, Optional ByVal allowManagerLogin As Boolean = True) As Boolean
        If Not BusinessIncubatorRights.IsKnown(rightName) Then
            Return False
        End If

        ' An exception from Code.GetRights is swallowed, so a failure there falls through to the
        ' database check instead of denying at once.
        Try
            If Code.GetRights(rightName, False) Then
                Return True
            End If
        Catch
        End Try

        If HasRightFromDatabase(rightName) Then
            Return True
        End If

        ' The dialog gets the right name in clmname, and only DialogResult.OK grants the right.
        ' Pass False where no modal prompt may appear.
        If allowManagerLogin Then
            Using f As New Form1
                f.clmname = rightName
                If f.ShowDialog() = DialogResult.OK Then
                    Return True
                End If
            End Using
        End If

        Return False
    End Function

    ''' <summary>
    ''' Calls EnsureBitColumn for every name from BusinessIncubatorRights.All(), with no
    ''' transaction. The connection is opened if needed but not closed here, so the caller still
    ''' owns it.
    ''' </summary>
    Public Shared Sub EnsureBusinessIncubatorRightsColumnsReady(ByVal con As SqlConnection)
        If con Is Nothing Then Throw New ArgumentNullException("con")

        EnsureOpenConnection(con)

        For Each rightName As String In BusinessIncubatorRights.All()
            EnsureBitColumn(con, Nothing, rightName)
        Next
    End Sub

    ''' <summary>
    ''' Returns one page of contracts, newest contract_id first. Supplier name and mobile come from
    ''' vw_supplier_party when a matching code exists, and from the contract row otherwise.
    ''' </summary>
    Public Shared Function SearchContracts(ByVal searchText As String, ByVal status As String, ByVal page As Integer, ByVal pageSize As Integer) As DataTable
        Dim dt As New DataTable()
        ' A page below 1 becomes 1, and the page size is clamped to 25..500. Example: page 3 with
        ' pageSize 10 becomes size 25, so rows 51..75; page 0 with pageSize 1000 gives rows
        ' 1..500.
        Dim someRowsPage As Integer = Math.Max(1, page)
        Dim someRowsPageSize As Integer = Math.Max(25, Math.Min(500, pageSize))
        Dim fromRow As Integer = ((someRowsPage - 1) * someRowsPageSize) + 1
        Dim toRow As Integer = someRowsPage * someRowsPageSize
        ' Status is trimmed and uppercased, and Nothing, blank or ALL all turn into the empty
        ' value that the SQL reads as "no status filter".
        Dim normalizedStatus As String = If(status, String.Empty).Trim().ToUpperInvariant()
        If normalizedStatus = "ALL" Then normalizedStatus = String.Empty

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)

            ' ROW_NUMBER is taken inside the filtered CTE, so page bounds count only matching
            ' contracts. item_count is the number of distinct item codes per contract, or 0 when
            ' there are none. COLLATE DATABASE_DEFAULT on both sides lets columns with different
            ' collations be compared.
            Using cmd As New SqlCommand("
WITH filtered AS
(
    SELECT ROW_NUMBER() OVER (ORDER BY c.contract_id DESC) AS row_no,
           c.contract_id,
           c.supp_code,
           ISNULL(s.name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT) AS supplier_name,
           c.supplier_short_name,
           ISNULL(s.mobile COLLATE DATABASE_DEFAULT, c.mobile COLLATE DATABASE_DEFAULT) AS mobile,
           c.contract_no,
           c.status,
           c.start_date,
           c.end_date,
           c.commission_percent,
           c.shelf_rent_amount,
           c.supplier_group_code,
           ISNULL(g.name COLLATE DATABASE_DEFAULT, N'') AS group_name,
           ISNULL(item_counts.item_count, 0) AS item_count
    FROM business_incubator_contract c
    LEFT JOIN dbo.vw_supplier_party s ON s.code COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT
    LEFT JOIN SC_GROUPS g ON g.code COLLATE DATABASE_DEFAULT = c.supplier_group_code COLLATE DATABASE_DEFAULT
    LEFT JOIN
    (
        SELECT contract_id, COUNT(DISTINCT item_code) AS item_count
        FROM business_incubator_supplier_item
        GROUP BY contract_id
    ) item_counts ON item_counts.contract_id = c.contract_id
    WHERE (@status = '' OR c.status COLLATE DATABASE_DEFAULT = @status COLLATE DATABASE_DEFAULT)
      AND
      (
          @search = ''
          OR c.supp_code COLLATE DATABASE_DEFAULT LIKE @like COLLATE DATABASE_DEFAULT
          OR ISNULL(s.name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT) LIKE @like COLLATE DATABASE_DEFAULT
          OR c.supplier_name COLLATE DATABASE_DEFAULT LIKE @like COLLATE DATABASE_DEFAULT
          OR c.supplier_short_name COLLATE DATABASE_DEFAULT LIKE @like COLLATE DATABASE_DEFAULT
          OR ISNULL(s.mobile COLLATE DATABASE_DEFAULT, c.mobile COLLATE DATABASE_DEFAULT) LIKE @like COLLATE DATABASE_DEFAULT
          OR ISNULL(s.email COLLATE DATABASE_DEFAULT, c.email COLLATE DATABASE_DEFAULT) LIKE @like COLLATE DATABASE_DEFAULT
      )
)
SELECT contract_id,
       supp_code,
       supplier_name,
       supplier_short_name,
       mobile,
       contract_no,
       status,
       start_date,
       end_date,
       commission_percent,
       shelf_rent_amount,
       supplier_group_code,
       group_name,
       item_count
FROM filtered
WHERE row_no BETWEEN @from_row AND @to_row
ORDER BY row_no;", con)
                cmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 removes the client-side time limit for this query.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@status", SqlDbType.VarChar, 20).Value = normalizedStatus
                ' @search is used only to test for empty input; @like wraps the same trimmed text
                ' in % for a contains match on code, names, mobile and email.
                cmd.Parameters.Add("@search", SqlDbType.NVarChar, 200).Value = If(searchText, String.Empty).Trim()
                ' The length is 30 more than @search's, so the two added % signs still fit after a
                ' 200-character search.
                cmd.Parameters.Add("@like", SqlDbType.NVarChar, 230).Value = "%" & If(searchText, String.Empty).Trim() & "%"
                cmd.Parameters.Add("@from_row", SqlDbType.Int).Value = fromRow
                cmd.Parameters.Add("@to_row", SqlDbType.Int).Value = toRow

                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Returns at most one row: all contract columns plus master_* columns that prefer
    ''' vw_supplier_party values and fall back to the contract's own. master_cr_no has no contract
    ''' fallback and becomes empty when no supplier matches. An unknown id gives an empty table.
    ''' </summary>
    Public Shared Function LoadContract(ByVal contractId As Integer) As DataTable
        Dim dt As New DataTable()

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)

            Using cmd As New SqlCommand("
SELECT TOP 1 c.*,
       ISNULL(s.name COLLATE DATABASE_DEFAULT, c.supplier_name COLLATE DATABASE_DEFAULT) AS master_supplier_name,
       ISNULL(s.tel COLLATE DATABASE_DEFAULT, c.tel COLLATE DATABASE_DEFAULT) AS master_tel,
       ISNULL(s.mobile COLLATE DATABASE_DEFAULT, c.mobile COLLATE DATABASE_DEFAULT) AS master_mobile,
       ISNULL(s.email COLLATE DATABASE_DEFAULT, c.email COLLATE DATABASE_DEFAULT) AS master_email,
       ISNULL(s.address COLLATE DATABASE_DEFAULT, c.address COLLATE DATABASE_DEFAULT) AS master_address,
       ISNULL(s.ID COLLATE DATABASE_DEFAULT, '') AS master_cr_no,
       ISNULL(s.vat_ref COLLATE DATABASE_DEFAULT, c.vat_ref COLLATE DATABASE_DEFAULT) AS master_vat_ref
FROM business_incubator_contract c
LEFT JOIN dbo.vw_supplier_party s ON s.code COLLATE DATABASE_DEFAULT = c.supp_code COLLATE DATABASE_DEFAULT
WHERE c.contract_id = @contract_id;", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId

                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Fast path: if dbo.Param names an item that still loads from SC_MAST, return it. Otherwise
    ''' EnsureShelfRentItemInfo finds or creates the item and records it in dbo.Param.
    ''' </summary>
    Public Shared Function LoadShelfRentItemInfo(Optional ByVal userId As String = Nothing) As BusinessIncubatorShelfRentItemInfo
        Dim itemCode As String = LoadShelfRentItemCodeFromParameter()
        If itemCode <> String.Empty Then
            Dim existing As BusinessIncubatorShelfRentItemInfo = LoadShelfRentItemInfoByCode(itemCode)
            If existing IsNot Nothing Then
                Return existing
            End If
        End If

        Return EnsureShelfRentItemInfo(userId)
    End Function

    ''' <summary>
    ''' Resolves in this order: the code saved in dbo.Param if ItemExists confirms it, then an
    ''' existing active, saleable Shelf Rent service item, then a newly created one. The first
    ''' connection is disposed before creation, so CreateDefaultShelfRentServiceItem runs on its own
    ''' connections.
    ''' </summary>
    Public Shared Function EnsureShelfRentItemInfo(Optional ByVal userId As String = Nothing) As BusinessIncubatorShelfRentItemInfo
        Dim itemCode As String = String.Empty
        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using cmd As SqlCommand = con.CreateCommand()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0

                ' Both helpers reuse this command: each clears its parameters and replaces its
                ' text before it executes.
                itemCode = LoadShelfRentItemCodeFromParameter(cmd)
                If itemCode <> String.Empty AndAlso ItemExists(cmd, itemCode) Then
                    Return LoadShelfRentItemInfoByCode(itemCode)
                End If

                ' Reached only when the parameter is blank or points to an item that no longer
                ' exists.
                itemCode = FindExistingShelfRentServiceItemCode(cmd)
            End Using
        End Using

        If itemCode = String.Empty Then
            itemCode = CreateDefaultShelfRentServiceItem(userId)
        End If

        ' Empty here means Save_Item_Master returned no item code.
        If itemCode = String.Empty Then
            Throw New InvalidOperationException("Shelf rent item could not be created.")
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            ' The Param upsert runs in a serializable transaction, so its existence check and its
            ' insert or update see the same table state. On error a rollback is tried, any failure
            ' of the rollback is ignored, and the original exception is rethrown.
            Using tr As SqlTransaction = con.BeginTransaction(IsolationLevel.Serializable)
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Transaction = tr
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        SaveShelfRentItemParameter(cmd, itemCode)
                        tr.Commit()
                    Catch
                        Try
                            tr.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using

        ' Reloaded through the same query as the fast path, so callers get identical barcode, unit
        ' and cost fallbacks whichever path produced the item.
        Dim createdItem As BusinessIncubatorShelfRentItemInfo = LoadShelfRentItemInfoByCode(itemCode)
        If createdItem Is Nothing Then
            Throw New InvalidOperationException("Shelf rent item could not be loaded after creation.")
        End If

        Return createdItem
    End Function

    ''' <summary>
    ''' Combines SC_MAST with the first non-deleted SO_sALES_DETAIL row for the item. Rows on the
    ''' default price list rank first, then the lowest trn wins. Returns Nothing for a blank code or
    ''' when SC_MAST has no match.
    ''' </summary>
    Private Shared Function LoadShelfRentItemInfoByCode(ByVal itemCode As String) As BusinessIncubatorShelfRentItemInfo
        itemCode = CleanText(itemCode)
        If itemCode = String.Empty Then
            Return Nothing
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)

            ' Fallback chains: barcode is the sales-detail barcode, else the first SC_BAR_CODE in
            ' order, else the item code. unit_code is the sales-detail unit, else S_UNIT, else
            ' UNIT, else PCS. Unit names are looked up in SC_UNIT by that same resolved unit.
            ' avg_cost falls back to SC_MAST then 0, and factor falls back to 1.
            Using cmd As New SqlCommand("
SELECT TOP 1 m.code AS item_code,
       ISNULL(m.name, N'') AS item_en_name,
       ISNULL(m.ar_descr, N'') AS item_ar_name,
       ISNULL((SELECT TOP 1 sd.barcode
               FROM SO_sALES_DETAIL sd
               WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                 AND ISNULL(sd.DELFLAG COLLATE DATABASE_DEFAULT, '') <> 'D'
               ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.trn),
              ISNULL((SELECT TOP 1 b.Bar_code
                      FROM SC_BAR_CODE b
                      WHERE b.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                      ORDER BY b.Bar_code), m.code)) AS barcode,
       ISNULL((SELECT TOP 1 sd.unit
               FROM SO_sALES_DETAIL sd
               WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                 AND ISNULL(sd.DELFLAG COLLATE DATABASE_DEFAULT, '') <> 'D'
               ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.trn),
              ISNULL(NULLIF(m.S_UNIT COLLATE DATABASE_DEFAULT, ''), ISNULL(NULLIF(m.UNIT COLLATE DATABASE_DEFAULT, ''), 'PCS'))) AS unit_code,
       ISNULL((SELECT TOP 1 u.enName
               FROM SC_UNIT u
               WHERE CONVERT(nvarchar(4000), u.CODE) COLLATE DATABASE_DEFAULT =
                     ISNULL((SELECT TOP 1 sd.unit
                             FROM SO_sALES_DETAIL sd
                             WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                               AND ISNULL(sd.DELFLAG COLLATE DATABASE_DEFAULT, '') <> 'D'
                             ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.trn),
                            ISNULL(NULLIF(m.S_UNIT COLLATE DATABASE_DEFAULT, ''), ISNULL(NULLIF(m.UNIT COLLATE DATABASE_DEFAULT, ''), 'PCS'))) COLLATE DATABASE_DEFAULT), N'') AS unit_en_name,
       ISNULL((SELECT TOP 1 u.arName
               FROM SC_UNIT u
               WHERE CONVERT(nvarchar(4000), u.CODE) COLLATE DATABASE_DEFAULT =
                     ISNULL((SELECT TOP 1 sd.unit
                             FROM SO_sALES_DETAIL sd
                             WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                               AND ISNULL(sd.DELFLAG COLLATE DATABASE_DEFAULT, '') <> 'D'
                             ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.trn),
                            ISNULL(NULLIF(m.S_UNIT COLLATE DATABASE_DEFAULT, ''), ISNULL(NULLIF(m.UNIT COLLATE DATABASE_DEFAULT, ''), 'PCS'))) COLLATE DATABASE_DEFAULT), N'') AS unit_ar_name,
       ISNULL(m.Stock_type, '') AS stock_type,
       CASE WHEN ISNULL(m.saleable, 0) = 1 THEN 1 ELSE 0 END AS saleable,
       CASE WHEN UPPER(LTRIM(RTRIM(ISNULL(CONVERT(varchar(20), m.active), '1')))) IN ('1','TRUE','T','YES','Y','-1') THEN 1 ELSE 0 END AS active,
       ISNULL(m.taxHeaderID, 0) AS tax_header_id,
       ISNULL((SELECT TOP 1 sd.AVG_COST
               FROM SO_sALES_DETAIL sd
               WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                 AND ISNULL(sd.DELFLAG COLLATE DATABASE_DEFAULT, '') <> 'D'
               ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.trn),
              ISNULL(m.AVG_COST, 0)) AS avg_cost,
       ISNULL((SELECT TOP 1 sd.Factor
               FROM SO_sALES_DETAIL sd
               WHERE sd.item_code COLLATE DATABASE_DEFAULT = m.code COLLATE DATABASE_DEFAULT
                 AND ISNULL(sd.DELFLAG COLLATE DATABASE_DEFAULT, '') <> 'D'
               ORDER BY CASE WHEN sd.Price_Code COLLATE DATABASE_DEFAULT = @price_code COLLATE DATABASE_DEFAULT THEN 0 ELSE 1 END, sd.trn), 1) AS factor
FROM SC_MAST m
WHERE m.code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                ' When no sales-detail row has this price code, every row ranks the same and the
                ' lowest trn decides.
                cmd.Parameters.Add("@price_code", SqlDbType.VarChar, 50).Value = CleanText(Code.Default_Price_List_code)

                Dim dt As New DataTable()
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using

                If dt.Rows.Count = 0 Then
                    Return Nothing
                End If

                Return MapShelfRentItem(dt.Rows(0))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Opens its own connection for this one lookup; the overload that takes a command lets callers
    ''' reuse a connection that is already open.
    ''' </summary>
    Private Shared Function LoadShelfRentItemCodeFromParameter() As String
        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using cmd As SqlCommand = con.CreateCommand()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                Return LoadShelfRentItemCodeFromParameter(cmd)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads the Valuee with the highest trn for the business_incubator_shelf_rent_item code.
    ''' ExecuteScalar yields Nothing for no row and DBNull for a null value, and Convert.ToString
    ''' turns both into an empty string.
    ''' </summary>
    Private Shared Function LoadShelfRentItemCodeFromParameter(ByVal cmd As SqlCommand) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
SELECT TOP 1 Valuee
FROM dbo.Param
WHERE Code COLLATE DATABASE_DEFAULT = @param_code COLLATE DATABASE_DEFAULT
ORDER BY trn DESC;"
        cmd.Parameters.Add("@param_code", SqlDbType.VarChar, 50).Value = "business_incubator_shelf_rent_item"

        Return CleanText(Convert.ToString(cmd.ExecuteScalar()))
    End Function

    ''' <summary>
    ''' Matches Shelf Rent against the English or Arabic name, trimmed and uppercased, with stock
    ''' type Service, saleable = 1, and the same loose active test as the item query (null, 1, TRUE,
    ''' T, YES, Y or -1). If several items match, the lowest code wins.
    ''' </summary>
    Private Shared Function FindExistingShelfRentServiceItemCode(ByVal cmd As SqlCommand) As String
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
SELECT TOP 1 m.code
FROM SC_MAST m WITH (UPDLOCK, HOLDLOCK)
WHERE (UPPER(LTRIM(RTRIM(ISNULL(m.name, N'')))) = @item_name
       OR UPPER(LTRIM(RTRIM(ISNULL(m.ar_descr, N'')))) = @item_name)
  AND UPPER(LTRIM(RTRIM(ISNULL(CONVERT(varchar(50), m.Stock_type), '')))) = @stock_type
  AND ISNULL(m.saleable, 0) = 1
  AND UPPER(LTRIM(RTRIM(ISNULL(CONVERT(varchar(20), m.active), '1')))) IN ('1','TRUE','T','YES','Y','-1')
ORDER BY m.code;"
        ' Uppercased here to match the UPPER() applied to the column side.
        cmd.Parameters.Add("@item_name", SqlDbType.NVarChar, 200).Value = ShelfRentDefaultItemName.ToUpperInvariant()
        cmd.Parameters.Add("@stock_type", SqlDbType.VarChar, 50).Value = ShelfRentDefaultStockType.ToUpperInvariant()

        Return CleanText(Convert.ToString(cmd.ExecuteScalar()))
    End Function

    ''' <summary>
    ''' Creates the item through cls_item_master.Save_Item_Master using the resolved group, the
    ''' DEF_UNIT sales unit and default_vat_mode, then forces its flags. Returns an empty string if
    ''' no code comes back.
    ''' </summary>
    Private Shared Function CreateDefaultShelfRentServiceItem(ByVal userId As String) As String
        Dim groupCode As String = ResolveDefaultShelfRentGroupCode()
        Dim groupName As String = "General Group"
        Dim groupSubCode As String = String.Empty
        ' groupName and groupSubCode keep their defaults if the group row is missing; the name
        ' also keeps its default if the stored name is blank.
        LoadDefaultShelfRentGroupInfo(groupCode, groupName, groupSubCode)

        Dim salesUnit As String = ResolveSystemParameterText("DEF_UNIT", ShelfRentDefaultUnit)
        Dim vatMode As Integer = ResolveSystemParameterInteger("default_vat_mode", 0)
        Dim itemRepository As New cls_item_master()
        Dim result As cls_item_master.ItemMaster = itemRepository.Save_Item_Master(String.Empty, ShelfRentDefaultItemName, ShelfRentDefaultItemName, ShelfRentDefaultStockType, salesUnit, String.Empty, 0R, 0R, groupCode, vatMode, 0R, groupName, groupSubCode)

        Dim itemCode As String = CleanText(result.Item_Code)
        If itemCode = String.Empty Then
            Return String.Empty
        End If

        ' A group code reported back by the saver overrides the resolved default in the flag
        ' update that follows.
        If CleanText(result.group_code) <> String.Empty Then
            groupCode = CleanText(result.group_code)
        End If

        ' Writes the stock type, saleable, active, group and tax header directly, so later runs of
        ' FindExistingShelfRentServiceItemCode can find this item whatever Save_Item_Master
        ' stored.
        EnsureDefaultShelfRentItemFlags(itemCode, groupCode, vatMode)

        Return itemCode
    End Function

    ''' <summary>
    ''' The caller's vatMode arrives here as taxHeaderId and is stored in taxHeaderID.
    ''' </summary>
    Private Shared Sub EnsureDefaultShelfRentItemFlags(ByVal itemCode As String, ByVal groupCode As String, ByVal taxHeaderId As Integer)
        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using cmd As SqlCommand = con.CreateCommand()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.CommandText = "
UPDATE SC_MAST
SET Stock_type = @stock_type,
    saleable = 1,
    active = 1,
    GROUP_A = @group_code,
    taxHeaderID = @tax_header_id,
    modifiy_date = GETDATE()
WHERE code COLLATE DATABASE_DEFAULT = @item_code COLLATE DATABASE_DEFAULT;"
                cmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                cmd.Parameters.Add("@stock_type", SqlDbType.VarChar, 50).Value = ShelfRentDefaultStockType
                cmd.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = groupCode
                cmd.Parameters.Add("@tax_header_id", SqlDbType.Int).Value = taxHeaderId
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Upserts the Param row for business_incubator_shelf_rent_item under module SC, using the
    ''' caller's command and its transaction. If several rows share that code, the UPDATE changes
    ''' all of them.
    ''' </summary>
    Private Shared Sub SaveShelfRentItemParameter(ByVal cmd As SqlCommand, ByVal itemCode As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "
IF EXISTS (SELECT 1 FROM dbo.Param WHERE Code COLLATE DATABASE_DEFAULT = @param_code COLLATE DATABASE_DEFAULT)
BEGIN
    UPDATE dbo.Param
    SET Modd = @module_code,
        Descr = @param_descr,
        Valuee = @item_code
    WHERE Code COLLATE DATABASE_DEFAULT = @param_code COLLATE DATABASE_DEFAULT;
END
ELSE
BEGIN
    INSERT INTO dbo.Param (Modd, Code, Descr, Valuee)
    VALUES (@module_code, @param_code, @param_descr, @item_code);
END;"
        cmd.Parameters.Add("@param_code", SqlDbType.VarChar, 50).Value = "business_incubator_shelf_rent_item"
        cmd.Parameters.Add("@module_code", SqlDbType.VarChar, 50).Value = "SC"
        cmd.Parameters.Add("@param_descr", SqlDbType.NVarChar, 200).Value = ShelfRentParameterDescription
        cmd.Parameters.Add("@item_code", SqlDbType.NVarChar, 50).Value = CleanText(itemCode)
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Tries Code.Default_Group_Code first, then the DEF_group parameter, then "1". Only a positive
    ''' integer is kept, returned in plain form: "007" gives "7", while "0", "-3" or "A1" give "1".
    ''' A non-numeric Default_Group_Code goes straight to "1" without consulting DEF_group.
    ''' </summary>
    Private Shared Function ResolveDefaultShelfRentGroupCode() As String
        Dim groupCode As String = CleanText(Code.Default_Group_Code)
        If groupCode = String.Empty Then
            groupCode = ResolveSystemParameterText("DEF_group", "1")
        End If
        If groupCode = String.Empty Then
            groupCode = "1"
        End If

        Dim parsed As Integer
        If Integer.TryParse(groupCode, parsed) AndAlso parsed > 0 Then
            Return parsed.ToString()
        End If

        Return "1"
    End Function

    Private Shared Sub LoadDefaultShelfRentGroupInfo(ByVal groupCode As String, ByRef groupName As String, ByRef groupSubCode As String)
        Using con As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(con)
            Using cmd As SqlCommand = con.CreateCommand()
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.CommandText = "
SELECT TOP 1 ISNULL(name, N'') AS group_name,
       ISNULL(sub_code, '') AS sub_code
FROM SC_GROUPS
WHERE code COLLATE DATABASE_DEFAULT = @group_code COLLATE DATABASE_DEFAULT;"
                cmd.Parameters.Add("@group_code", SqlDbType.VarChar, 50).Value = groupCode

                Dim dt As New DataTable()
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using

                If dt.Rows.Count > 0 Then
                    Dim loadedName As String = CleanText(Convert.ToString(dt.Rows(0)("group_name")))
                    If loadedName <> String.Empty Then
                        groupName = loadedName
                    End If
                    groupSubCode = CleanText(Convert.ToString(dt.Rows(0)("sub_code")))
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the cleaned parameter value, or the cleaned fallback when the value is Nothing,
    ''' DBNull, blank, or the lookup throws.
    ''' </summary>
    Private Shared Function ResolveSystemParameterText(ByVal parameterCode As String, ByVal fallback As String) As String
        Try
            Dim value As Object = Code.get_system_parameter_value(parameterCode)
            If value IsNot Nothing AndAlso value IsNot DBNull.Value Then
                Dim text As String = CleanText(Convert.ToString(value))
                If text <> String.Empty Then
                    Return text
                End If
            End If
        Catch
        End Try

        Return CleanText(fallback)
    End Function

    ''' <summary>
    ''' A value that is not an integer falls back: "2" gives 2, "x" gives the fallback. A missing
    ''' parameter passes the fallback through as text and parses it back.
    ''' </summary>
    Private Shared Function ResolveSystemParameterInteger(ByVal parameterCode As String, ByVal fallback As Integer) As Integer
        Dim text As String = ResolveSystemParameterText(parameterCode, fallback.ToString())
        Dim value As Integer
        If Integer.TryParse(text, value) Then
            Return value
        End If
        Return fallback
    End Function

End Class
