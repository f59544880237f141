' Moves drug-register rows between an Excel workbook and the nahraItemsDetail SQL Server table,
' and searches that table. LoadNahraListFromExcel reads the first sheet through the ACE OLE DB
' provider into NahraItemsDetailModel objects, using GetVal for the one column it treats as
' optional. UpsertNahraItems takes such a list and writes every item in a single transaction. For
' each item it updates the row with the same registration number and medicine name, or inserts a
' new row when none exists. SearchNahraItems reads rows back into the same model by a substring
' match. All three public methods report failures through GreenTechEvent.Message instead of
' throwing.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Reflection
Imports GreenTechEventViewer

''' <summary>
''' Holds only Shared methods and no fields, so no state is shared between calls and each call opens
''' and disposes its own connection.
''' </summary>
Public Class NahraRepository


    '----------------------------------------------------------------------
    '  Excel → List(Of NahraItemsDetailModel)
    '----------------------------------------------------------------------
    Public Shared Function LoadNahraListFromExcel(xlsxPath As String) _
        As List(Of NahraItemsDetailModel)

        ' Any failure inside, including a header name that is not in the sheet, ends in the Catch
        ' and the method returns Nothing. A workbook with no tables returns an empty list instead,
        ' so callers must tell the two results apart.
        Try
            Dim list As New List(Of NahraItemsDetailModel)

            ' HDR=YES makes the first sheet row the column names, which is why the reader below
            ' can look fields up by header text such as "MEDICINE NAME".
            Dim connStr As String =
           "Provider=Microsoft.ACE.OLEDB.12.0;" &
           "Data Source=" & xlsxPath & ";" &
           "Extended Properties='Excel 12.0 Xml;HDR=YES';"

            ' The connection, command and reader are nested Usings, so the workbook is closed even
            ' when a row lookup throws partway through.
            Using conn As New OleDbConnection(connStr)
                conn.Open()

                ' ----- نجيب اسم أول Sheet -----
                Dim schema As DataTable =
                conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)

                If schema Is Nothing OrElse schema.Rows.Count = 0 Then
                    Return list
                End If

                ' Only the first table row the provider lists is read; any other tables in the
                ' workbook are ignored.
                Dim firstSheet As String =
                schema.Rows(0)("TABLE_NAME").ToString()

                ' ----- اقرأ الملف -----
                Using cmd As New OleDbCommand("SELECT * FROM [" & firstSheet & "]", conn)
                    Using rd As OleDbDataReader = cmd.ExecuteReader()

                        ' Every header name is written to the console before any rows are read,
                        ' which shows the names the provider actually produced when a lookup below
                        ' fails.
                        For i As Integer = 0 To rd.FieldCount - 1
                            Console.WriteLine(rd.GetName(i))
                        Next

                        While rd.Read()
                            ' Each header used below must exist in the sheet, or the indexer
                            ' throws and the whole load fails. Empty cells come back as DBNull,
                            ' whose ToString gives an empty string, so a blank cell becomes ""
                            ' here and later NULL in UpsertNahraItems.
                            Dim item As New NahraItemsDetailModel With {
                               .SR = rd("SR").ToString(),
                               .DrugRegistrationNumber = rd("DRUG REGISTRATION NUMBER").ToString(),
                               .MedicineName = rd("MEDICINE NAME").ToString(),
                               .Strength = rd("STRENGTH").ToString(),
                               .UnitOfStrength = rd("UNIT OF STRENGTH").ToString(),
                               .PharmaceuticalForm = rd("PHARMACEUTICAL FORM").ToString(),
                               .PackSize = rd("PACK SIZE").ToString(),
                               .RouteOfAdministration = rd("ROUTE OF ADMINISTRATION").ToString(),
                               .MethodOfSaleSupply = rd("METHOD OF SALE/SUPPLY").ToString(),
                               .ProductType = rd("PRODUCT TYPE").ToString(),
                               .ActiveSubstances = rd("ACTIVE SUBSTANCES").ToString(), ' <-- هنا نفترض أن الاسم كذلك في الشيت
                               .RetailPriceBD = GetVal(rd, "RETAIL PRICE_ BD"),
                               .ShelfLifeMonths = rd("SHELF-LIFE (MONTHS)").ToString(),
                               .AgentName = rd("AGENT NAME").ToString(),
                               .MahCode = rd("MAH CODE").ToString(),
                               .MahName = rd("MAH NAME").ToString(),
                               .BatchReleasingSiteName = rd("BATCH RELEASING SITE NAME").ToString(),
                               .InvoicingCompanyCode = rd("INVOICING COMPANY CODE").ToString(),
                               .InvoicingCompanyNameCountry = rd("INVOICING COMPANY (NAME & COUNTRY)").ToString(),
                               .StorageConditions = rd("STORAGE CONDITIONS").ToString()
                           }
                            list.Add(item)
                        End While

                    End Using
                End Using
            End Using

            Return list

        Catch ex As Exception
            GreenTechEvent.Message(
            "LoadNahraListFromExcel failed: " & ex.Message,
            EventLogEntryType.[Error],
            MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
        ' Reached only from the Catch, because every successful path returns inside the Try.
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks a column up by name, ignoring case, and returns its text, or an empty string when no
    ''' header matches. Unlike the direct lookups above, a missing column therefore does not fail
    ''' the load. For example, a header "Retail Price_ BD" still matches "RETAIL PRICE_ BD".
    ''' </summary>
    Private Shared Function GetVal(rd As OleDbDataReader, col As String) As String
        For i As Integer = 0 To rd.FieldCount - 1
            If String.Equals(rd.GetName(i), col, StringComparison.OrdinalIgnoreCase) Then Return rd(i).ToString()
        Next
        Return ""
    End Function


    '----------------------------------------------------------------------
    '  UPSERT → nahraItemsDetail
    '----------------------------------------------------------------------

    Public Shared Function UpsertNahraItems(
        list As List(Of NahraItemsDetailModel),
        Optional progress As Action(Of Integer) = Nothing) As Integer

        Dim inserted As Integer = 0
        ' An empty or Nothing list returns 0 before any connection is opened.
        If list Is Nothing OrElse list.Count = 0 Then Return 0

        Try
            ' If the connection comes back Nothing or not open, the block is skipped and the
            ' method returns 0, the same value as for an empty list.
            Using cn = LanriDex.GetConnection(60)
                If cn IsNot Nothing AndAlso cn.State = ConnectionState.Open Then
                    ' All items share one transaction. An exception on any item jumps to the Catch
                    ' before Commit, and disposing the uncommitted transaction rolls back every
                    ' row already written, so the table gets all items or none.
                    Using tx = cn.BeginTransaction()
                        ' Rows are matched on registration number plus medicine name. A blank key
                        ' is sent as NULL, and under default ANSI_NULLS, NULL = NULL is never
                        ' true, so a NULL key is matched to a NULL column with IS NULL instead.
                        Using cmd As New SqlCommand(
"IF EXISTS (SELECT 1 FROM nahraItemsDetail WHERE (DRUG_REGISTRATION_NUMBER = @DRUG_REGISTRATION_NUMBER OR (DRUG_REGISTRATION_NUMBER IS NULL AND @DRUG_REGISTRATION_NUMBER IS NULL)) AND (MEDICINE_NAME = @MEDICINE_NAME OR (MEDICINE_NAME IS NULL AND @MEDICINE_NAME IS NULL)))
BEGIN
    UPDATE nahraItemsDetail SET
        SR                             = @SR,
        STRENGTH                       = @STRENGTH,
        UNIT_OF_STRENGTH               = @UNIT_OF_STRENGTH,
        PHARMACEUTICAL_FORM            = @PHARMACEUTICAL_FORM,
        PACK_SIZE                      = @PACK_SIZE,
        ROUTE_OF_ADMINISTRATION        = @ROUTE_OF_ADMINISTRATION,
        METHOD_OF_SALE_SUPPLY          = @METHOD_OF_SALE_SUPPLY,
        PRODUCT_TYPE                   = @PRODUCT_TYPE,
        ACTIVE_SUBSTANCES              = @ACTIVE_SUBSTANCES,
        RETAIL_PRICE_BD                = @RETAIL_PRICE_BD,
        SHELF_LIFE_MONTHS              = @SHELF_LIFE_MONTHS,
        AGENT_NAME                     = @AGENT_NAME,
        MAH_CODE                       = @MAH_CODE,
        MAH_NAME                       = @MAH_NAME,
        BATCH_RELEASING_SITE_NAME      = @BATCH_RELEASING_SITE_NAME,
        INVOICING_COMPANY_CODE         = @INVOICING_COMPANY_CODE,
        INVOICING_COMPANY_NAME_COUNTRY = @INVOICING_COMPANY_NAME_COUNTRY,
        STORAGE_CONDITIONS             = @STORAGE_CONDITIONS
    WHERE (DRUG_REGISTRATION_NUMBER = @DRUG_REGISTRATION_NUMBER OR (DRUG_REGISTRATION_NUMBER IS NULL AND @DRUG_REGISTRATION_NUMBER IS NULL))
      AND (MEDICINE_NAME            = @MEDICINE_NAME OR (MEDICINE_NAME IS NULL AND @MEDICINE_NAME IS NULL))
END
ELSE
BEGIN
    INSERT INTO nahraItemsDetail
    (
        SR,
        DRUG_REGISTRATION_NUMBER,
        MEDICINE_NAME,
        STRENGTH,
        UNIT_OF_STRENGTH,
        PHARMACEUTICAL_FORM,
        PACK_SIZE,
        ROUTE_OF_ADMINISTRATION,
        METHOD_OF_SALE_SUPPLY,
        PRODUCT_TYPE,
        ACTIVE_SUBSTANCES,
        RETAIL_PRICE_BD,
        SHELF_LIFE_MONTHS,
        AGENT_NAME,
        MAH_CODE,
        MAH_NAME,
        BATCH_RELEASING_SITE_NAME,
        INVOICING_COMPANY_CODE,
        INVOICING_COMPANY_NAME_COUNTRY,
        STORAGE_CONDITIONS
    )
    VALUES
    (
        @SR,
        @DRUG_REGISTRATION_NUMBER,
        @MEDICINE_NAME,
        @STRENGTH,
        @UNIT_OF_STRENGTH,
        @PHARMACEUTICAL_FORM,
        @PACK_SIZE,
        @ROUTE_OF_ADMINISTRATION,
        @METHOD_OF_SALE_SUPPLY,
        @PRODUCT_TYPE,
        @ACTIVE_SUBSTANCES,
        @RETAIL_PRICE_BD,
        @SHELF_LIFE_MONTHS,
        @AGENT_NAME,
        @MAH_CODE,
        @MAH_NAME,
        @BATCH_RELEASING_SITE_NAME,
        @INVOICING_COMPANY_CODE,
        @INVOICING_COMPANY_NAME_COUNTRY,
        @STORAGE_CONDITIONS
    )
END", cn, tx)

                            cmd.CommandType = CommandType.Text
                            cmd.CommandTimeout = 0  ' No timeout

                            For i As Integer = 0 To list.Count - 1
                                Dim entity = list(i)
                                ' Nothing entries are skipped without a write and without a
                                ' progress report for that index.
                                If entity Is Nothing Then Continue For

                                ' The one command is reused for every item, so its parameters are
                                ' cleared and re-added each time so that it carries only this
                                ' item's twenty values.
                                cmd.Parameters.Clear()
                                ' Both Nothing and an empty string are sent as DBNull, so a blank
                                ' Excel cell is stored as NULL rather than ''. This also decides
                                ' the key match: a blank registration number or medicine name can
                                ' only match a row whose column is NULL.
                                cmd.Parameters.AddWithValue("@SR", If(Not String.IsNullOrEmpty(entity.SR), entity.SR, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@DRUG_REGISTRATION_NUMBER", If(Not String.IsNullOrEmpty(entity.DrugRegistrationNumber), entity.DrugRegistrationNumber, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@MEDICINE_NAME", If(Not String.IsNullOrEmpty(entity.MedicineName), entity.MedicineName, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@STRENGTH", If(Not String.IsNullOrEmpty(entity.Strength), entity.Strength, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@UNIT_OF_STRENGTH", If(Not String.IsNullOrEmpty(entity.UnitOfStrength), entity.UnitOfStrength, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@PHARMACEUTICAL_FORM", If(Not String.IsNullOrEmpty(entity.PharmaceuticalForm), entity.PharmaceuticalForm, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@PACK_SIZE", If(Not String.IsNullOrEmpty(entity.PackSize), entity.PackSize, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@ROUTE_OF_ADMINISTRATION", If(Not String.IsNullOrEmpty(entity.RouteOfAdministration), entity.RouteOfAdministration, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@METHOD_OF_SALE_SUPPLY", If(Not String.IsNullOrEmpty(entity.MethodOfSaleSupply), entity.MethodOfSaleSupply, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@PRODUCT_TYPE", If(Not String.IsNullOrEmpty(entity.ProductType), entity.ProductType, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@ACTIVE_SUBSTANCES", If(Not String.IsNullOrEmpty(entity.ActiveSubstances), entity.ActiveSubstances, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@RETAIL_PRICE_BD", If(Not String.IsNullOrEmpty(entity.RetailPriceBD), entity.RetailPriceBD, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@SHELF_LIFE_MONTHS", If(Not String.IsNullOrEmpty(entity.ShelfLifeMonths), entity.ShelfLifeMonths, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@AGENT_NAME", If(Not String.IsNullOrEmpty(entity.AgentName), entity.AgentName, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@MAH_CODE", If(Not String.IsNullOrEmpty(entity.MahCode), entity.MahCode, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@MAH_NAME", If(Not String.IsNullOrEmpty(entity.MahName), entity.MahName, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@BATCH_RELEASING_SITE_NAME", If(Not String.IsNullOrEmpty(entity.BatchReleasingSiteName), entity.BatchReleasingSiteName, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@INVOICING_COMPANY_CODE", If(Not String.IsNullOrEmpty(entity.InvoicingCompanyCode), entity.InvoicingCompanyCode, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@INVOICING_COMPANY_NAME_COUNTRY", If(Not String.IsNullOrEmpty(entity.InvoicingCompanyNameCountry), entity.InvoicingCompanyNameCountry, CType(DBNull.Value, Object)))
                                cmd.Parameters.AddWithValue("@STORAGE_CONDITIONS", If(Not String.IsNullOrEmpty(entity.StorageConditions), entity.StorageConditions, CType(DBNull.Value, Object)))

                                '---------------------------------------------------------
                                '  EXECUTE
                                '---------------------------------------------------------
                                inserted += cmd.ExecuteNonQuery()

                                '-----------------------------------------------
                                '  Report Progress
                                '-----------------------------------------------
                                If progress IsNot Nothing Then
                                    ' The division is floating point and CInt rounds, so with 3
                                    ' items the reports are 33, 67 and 100. The final report is
                                    ' 100 only when the last entry is not Nothing.
                                    Dim pct As Integer = CInt(((i + 1) * 100) / list.Count)
                                    progress(pct)
                                End If
                            Next          ' End For

                            ' Commit is reached only after every item ran without an exception.
                            tx.Commit()
                        End Using        ' cmd
                    End Using        ' tx
                End If
            End Using            ' cn

            ' The total is the sum of rows affected by each batch, counting updated rows as well
            ' as inserted ones. An UPDATE that matches two existing rows with the same key adds 2.
            Return inserted

        Catch ex As Exception
            GreenTechEvent.Message(
            "UpsertNahraItems failed: " & ex.Message,
            EventLogEntryType.[Error],
            MethodBase.GetCurrentMethod().DeclaringType.FullName)
            ' -1 marks a failure whose writes were rolled back, distinct from 0 for nothing
            ' written.
            Return -1
        End Try

    End Function


    '----------------------------------------------------------------------
    '  SEARCH  → nahraItemsDetail LIKE '%text%'
    '----------------------------------------------------------------------

    Public Shared Function SearchNahraItems(searchText As String) _
        As List(Of NahraItemsDetailModel)

        ' The list is created before the Try, so a missing connection or a failure returns an
        ' empty list, or the rows read before the failure, never Nothing.
        Dim list As New List(Of NahraItemsDetailModel)

        Try
            ' A connection that is Nothing or not open yields the empty list without anything
            ' being reported.
            Using cn = LanriDex.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then
                    Return list
                End If
                Using cmd As New SqlCommand(
"SELECT *
 FROM nahraItemsDetail
 WHERE
        MEDICINE_NAME LIKE @txt
     OR DRUG_REGISTRATION_NUMBER LIKE @txt
     OR ACTIVE_SUBSTANCES LIKE @txt
     OR AGENT_NAME LIKE @txt
     OR MAH_NAME LIKE @txt", cn)

                    ' SINCE we use Table Query so not a Stored Procedure
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0  ' No timeout
                    ' The text is wrapped in % on both sides and passed as a parameter, so "amox"
                    ' matches any of the five columns containing it. A Nothing or empty searchText
                    ' gives "%%", which matches every row where at least one of those columns is
                    ' not NULL. Any % or _ in the text acts as a LIKE wildcard.
                    cmd.Parameters.AddWithValue("@txt", "%" & searchText & "%")

                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            ' Columns are read by their table names, which use underscores where
                            ' the Excel headers used spaces, and NULL columns come back as empty
                            ' strings.
                            list.Add(New NahraItemsDetailModel With {
                                .SR = rd("SR").ToString(),
                                .DrugRegistrationNumber = rd("DRUG_REGISTRATION_NUMBER").ToString(),
                                .MedicineName = rd("MEDICINE_NAME").ToString(),
                                .Strength = rd("STRENGTH").ToString(),
                                .UnitOfStrength = rd("UNIT_OF_STRENGTH").ToString(),
                                .PharmaceuticalForm = rd("PHARMACEUTICAL_FORM").ToString(),
                                .PackSize = rd("PACK_SIZE").ToString(),
                                .RouteOfAdministration = rd("ROUTE_OF_ADMINISTRATION").ToString(),
                                .MethodOfSaleSupply = rd("METHOD_OF_SALE_SUPPLY").ToString(),
                                .ProductType = rd("PRODUCT_TYPE").ToString(),
                                .ActiveSubstances = rd("ACTIVE_SUBSTANCES").ToString(),
                                .RetailPriceBD = rd("RETAIL_PRICE_BD").ToString(),
                                .ShelfLifeMonths = rd("SHELF_LIFE_MONTHS").ToString(),
                                .AgentName = rd("AGENT_NAME").ToString(),
                                .MahCode = rd("MAH_CODE").ToString(),
                                .MahName = rd("MAH_NAME").ToString(),
                                .BatchReleasingSiteName = rd("BATCH_RELEASING_SITE_NAME").ToString(),
                                .InvoicingCompanyCode = rd("INVOICING_COMPANY_CODE").ToString(),
                                .InvoicingCompanyNameCountry = rd("INVOICING_COMPANY_NAME_COUNTRY").ToString(),
                                .StorageConditions = rd("STORAGE_CONDITIONS").ToString()
                            })
                        End While
                    End Using
                End Using
            End Using
        Catch ex As Exception
            GreenTechEvent.Message(
            "SearchNahraItems failed: " & ex.Message,
            EventLogEntryType.[Error],
            MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try

        Return list
    End Function

End Class
