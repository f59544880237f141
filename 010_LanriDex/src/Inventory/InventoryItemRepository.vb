' Saves, deletes, imports and reads inventory items in SQL Server. It works on the master table
' SC_MAST and on the item's images, kitchen-printer links, price rows in SO_sALES_DETAIL, barcodes
' in SC_BAR_CODE and units in SC_UNIT. UpsertItemCore writes the master row and its child rows,
' then hands off to UpsertPriceListCore. For each price row, UpsertPriceListCore resolves a unit,
' generates or normalizes a barcode and upserts that barcode before inserting the price row. The
' write methods use the caller's open connection and transaction and never commit or roll back;
' only ImportItemsFromExcelData begins and commits transactions, in chunks of 100 items.
' FindItemByCode opens its own connection and reads an item back through LoadItemPriceList,
' outside any transaction.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.SqlClient

Namespace Inventory

''' <summary>
''' All members are Shared and the class holds no fields, so everything the methods share travels
''' through the connection, transaction and model arguments.
''' </summary>
Public Class InventoryItemRepository

#Region "Save  & Delete "

    ''' <summary>
    ''' Delete_Item returns one of these outcome codes instead of throwing. Only MissingItemCode and
    ''' SqlError come with a message in errMsg; InvalidConnection and InvalidTransaction leave
    ''' errMsg as Nothing.
    ''' </summary>
    Public Enum DeleteItemStatus
        Success = 0
        MissingItemCode = 1
        InvalidConnection = 2
        InvalidTransaction = 3
        SqlError = 4
    End Enum

    ''' <summary>
    ''' Inserts or updates one item and all its child rows inside the caller's transaction. It
    ''' returns True or throws InvalidOperationException, except that a SqlException in the image
    ''' step is only logged. The master row is written first, so every later step uses the final
    ''' item code, including a newly generated one. branchCode is passed on to the code, unit and
    ''' barcode generators.
    ''' </summary>
    Public Shared Function UpsertItemCore(
    model As InventoryItemMasterModel,
    con As SqlConnection,
    tran As SqlTransaction, branchCode As String) As Boolean
        Try
            ' These checks throw inside the Try, so they surface wrapped by the outer Catch with
            ' the "UpsertItemCore:" prefix, like every other failure in the method.
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Connection is not open.")
            End If
            If model Is Nothing Then
                Throw New InvalidOperationException("Model is required.")
            End If

            Dim exists As Boolean = False

            '-----------------------------------------------------------------
            ' 1) Check existence
            '-----------------------------------------------------------------

            If Not String.IsNullOrWhiteSpace(model.Code) Then

                ' Existence is probed only for a non-blank code. A blank code leaves exists False,
                ' so the item takes the insert path.
                Using chk As New SqlCommand("SELECT 1 FROM SC_MAST WHERE code = @code", con, tran)
                    chk.CommandTimeout = 0
                    chk.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = model.Code

                    Using rdr = chk.ExecuteReader()
                        exists = rdr.Read()
                    End Using
                End Using
            End If


            '-----------------------------------------------------------------
            ' 2) Auto-generate if missing/empty and new => insert new code
            '-----------------------------------------------------------------
            If (((Not exists) AndAlso String.IsNullOrEmpty(model.Code)) Or (model.Code = "0")) Then
                ' A code is generated when the item is new and has no code, or when the code is
                ' the literal "0", even if a row with code "0" exists. Example: Code = "0" with an
                ' SC_MAST row "0" gives exists = True, but the code is replaced and exists is
                ' reset, so a new row is inserted and row "0" is untouched. The command is created
                ' with empty text and the caller's connection and transaction, then handed to
                ' Auto_Generate.
                Using ag As New SqlCommand("", con, tran)

                    model.Code = LanriDex.Auto_Generate(ag, "IM", branchCode)
                End Using
                ' Forcing exists to False makes the "0" case insert under the new code instead of
                ' updating.
                exists = False
            End If

            '-----------------------------------------------------------------
            ' 3) Build SQL based on existence
            '-----------------------------------------------------------------
            Dim sql As String

            ' The UPDATE stamps modifiy_date with getdate(), while the INSERT leaves that column
            ' out. Both statements use the same parameter names, so one binding block below serves
            ' either statement.
            If exists Then
                sql =
                    "UPDATE SC_MAST SET
 NAME=@name,
 DESCR=@descr,
 ar_descr=@ar_descr,
 ar_long_descr=@ar_long_descr,
 GROUP_A=@groupA,
 MIN_LEVEL=@minLevel,
 MAX_LEVEL=@maxLevel,
 RE_ORD_LEVEL=@reOrderLevel,
 active=@active,
 open_price=@openPrice,
 taxHeaderID=@taxHeaderID,
 modifire_group_id=@modifierGroupID,
 Stock_type=@itemTypeCode,
 saleable=@saleable,
 NahraCode=@NahraCode,
SUPP_CODE=@SUPP_CODE,
modifiy_date=getdate()
 WHERE code=@code"
            Else
                sql =
                    "INSERT INTO SC_MAST
 (code,NAME,DESCR,ar_descr,ar_long_descr,
  GROUP_A,MIN_LEVEL,MAX_LEVEL,RE_ORD_LEVEL,
  active,open_price,taxHeaderID,
  modifire_group_id,Stock_type,saleable,NahraCode,SUPP_CODE)
 VALUES
 (@code,@name,@descr,@ar_descr,@ar_long_descr,
  @groupA,@minLevel,@maxLevel,@reOrderLevel,@active,@openPrice,@taxHeaderID,
  @modifierGroupID,@itemTypeCode,@saleable,@NahraCode,@SUPP_CODE)"
            End If

            '-----------------------------------------------------------------
            ' 4) Resolve group code (from repository helper)
            '-----------------------------------------------------------------
            Dim groupCode As String =
                InventoryGroupRepository.ResolveGroupCode(model.GroupA, con, tran)

            '-----------------------------------------------------------------
            ' 5) Execute
            '-----------------------------------------------------------------
            Using cmd As New SqlCommand(sql, con, tran)
                ' A CommandTimeout of 0 removes the time limit for this statement.
                cmd.CommandTimeout = 0

                cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value =
                    DbValueHelper.DbStr(model.Code, Nothing)

                cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value =
                    DbValueHelper.DbStr(model.ItemEnShortDescription, Nothing)

                cmd.Parameters.Add("@descr", SqlDbType.NVarChar).Value =
                    DbValueHelper.DbStr(model.ItemEnLongDescription, Nothing)

                cmd.Parameters.Add("@ar_descr", SqlDbType.NVarChar, 200).Value =
                    DbValueHelper.DbStr(model.ItemArShortDescription, Nothing)

                cmd.Parameters.Add("@ar_long_descr", SqlDbType.NVarChar).Value =
                    DbValueHelper.DbStr(model.ItemArLongDescription, Nothing)

                ' @groupA is bound to the code returned by ResolveGroupCode for model.GroupA, not
                ' to model.GroupA itself.
                cmd.Parameters.Add("@groupA", SqlDbType.VarChar, 50).Value =
                    DbValueHelper.DbStr(groupCode, Nothing)

                cmd.Parameters.Add("@minLevel", SqlDbType.Decimal).Value =
                    DbValueHelper.DbDec(model.MinLevel)

                cmd.Parameters.Add("@maxLevel", SqlDbType.Decimal).Value =
                    DbValueHelper.DbDec(model.MaxLevel)

                cmd.Parameters.Add("@reOrderLevel", SqlDbType.Decimal).Value =
                    DbValueHelper.DbDec(model.ReOrderLevel)

                cmd.Parameters.Add("@active", SqlDbType.Bit).Value =
                    DbValueHelper.DbBool(model.Active)

                cmd.Parameters.Add("@openPrice", SqlDbType.Bit).Value =
                    DbValueHelper.DbBool(model.OpenPrice)

                cmd.Parameters.Add("@saleable", SqlDbType.Bit).Value =
                    DbValueHelper.DbBool(model.Saleable)

                cmd.Parameters.Add("@taxHeaderID", SqlDbType.Int).Value =
                    DbValueHelper.DbInt(model.TaxHeaderID)

                cmd.Parameters.Add("@modifierGroupID", SqlDbType.Int).Value =
                    DbValueHelper.DbInt(model.ModifierGroupID)

                ' An item with no ItemType passes Nothing to DbStr for Stock_type instead of
                ' failing on ItemType.Code.
                Dim itemTypeCode As String = If(model.ItemType Is Nothing, Nothing, model.ItemType.Code)
                cmd.Parameters.Add("@itemTypeCode", SqlDbType.VarChar, 50).Value =
                    DbValueHelper.DbStr(itemTypeCode, Nothing)

                cmd.Parameters.Add("@NahraCode", SqlDbType.NVarChar).Value =
                    DbValueHelper.DbStr(model.NahraCode, Nothing)
                cmd.Parameters.Add("@SUPP_CODE", SqlDbType.NVarChar).Value =
                    DbValueHelper.DbStr(model.MainSupplier, Nothing)

                cmd.ExecuteNonQuery()
            End Using

            '-----------------------------------------------------------------
            ' 6) image operations
            '-----------------------------------------------------------------
            Try


                ' The command is created with the upsert SQL, but its CommandText is replaced
                ' before anything runs. Images are replaced wholesale: all sc_mast_images rows for
                ' the code are deleted, and a row is inserted only when model.Img is set. An item
                ' saved with Img Nothing therefore ends up with no image.
                Using imgCmd As New SqlCommand(sql, con, tran)
                    imgCmd.CommandTimeout = 0
                    imgCmd.Parameters.Clear()


                    imgCmd.CommandText = "delete sc_mast_images where item_code=@item_code"
                    imgCmd.CommandType = CommandType.Text
                    imgCmd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = If(model.Code, String.Empty)


                    imgCmd.ExecuteNonQuery()

                    If IsNothing(model.Img) = False Then
                        imgCmd.CommandText = "insert into sc_mast_images (item_code,item_image) values (@item_code,@img)"
                        Dim ms As New System.IO.MemoryStream

                        imgCmd.Parameters.Clear()

                        imgCmd.CommandType = CommandType.Text

                        imgCmd.Parameters.AddWithValue("@img", CObj(model.Img))
                        imgCmd.Parameters.AddWithValue("@item_code", CObj(model.Code))
                        imgCmd.ExecuteNonQuery()


                        ms.Close()
                        ms.Dispose()
                    End If
                End Using
            Catch ex As SqlException
                ' A SqlException from the image steps is logged and swallowed, so the save
                ' continues and can still return True. Any other exception type reaches the outer
                ' Catch.
                GreenTechEventViewer.GreenTechEvent.Message("UpsertItemCore-saving image: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            End Try

            Try
                ' Kitchen-printer links are rebuilt: every pos_kitchen_printer_items row for the
                ' item is deleted, then one INSERT runs per id in selectedPrinterIds, each on its
                ' own command. A Nothing list leaves the item with no printer links, and a
                ' repeated id produces two INSERT statements.
                Using sql_pos_printers As New SqlCommand(sql, con, tran)
                    sql_pos_printers.CommandTimeout = 0
                    sql_pos_printers.Parameters.Clear()

                    sql_pos_printers.CommandText = "DELETE FROM pos_kitchen_printer_items WHERE item_code = @itemCode;"
                    sql_pos_printers.CommandType = CommandType.Text

                    ' Parameter for item code
                    sql_pos_printers.Parameters.Add("@itemCode", SqlDbType.NVarChar, 50).Value = model.Code

                    sql_pos_printers.ExecuteNonQuery()

                    If IsNothing(model.selectedPrinterIds) = False Then
                        For Each pid As Integer In model.selectedPrinterIds
                            Using cmdInsert As New SqlCommand("INSERT INTO pos_kitchen_printer_items(item_code, pos_kitchen_printer_id,modifiy_date) VALUES (@itemCode, @pid,getdate());", con, tran)

                                cmdInsert.Parameters.Add("@itemCode", SqlDbType.NVarChar, 50).Value = model.Code
                                cmdInsert.Parameters.AddWithValue("@pid", SqlDbType.Int).Value = pid


                                cmdInsert.ExecuteNonQuery()

                            End Using
                        Next
                    End If
                End Using
            Catch ex As SqlException
                GreenTechEventViewer.GreenTechEvent.Message("UpsertItemCore-pos_kitchen_printer_items: " & ex.Message,
                                                           EventLogEntryType.Error,
                                                           System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)

                ' Unlike the image block, a printer SqlException aborts the save. It is logged
                ' here and rethrown, then logged and wrapped again by the outer Catch, so the
                ' final message carries both prefixes.
                Throw New InvalidOperationException("Database operation failed in UpsertItemCore-pos_kitchen_printer_items." & ex.Message, ex)
            End Try

            '-----------------------------------------------------------------
            ' 7) Insert/Update Pricelist
            '-----------------------------------------------------------------

            UpsertPriceListCore(model, con, tran, branchCode)

            ' Price rows are written last through UpsertPriceListCore, whose exceptions also pass
            ' through the outer Catch. Reaching this line means every step succeeded, or only an
            ' image SqlException was swallowed.
            Return True

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("UpsertItemCore: " & ex.Message,
                                                       EventLogEntryType.Error,
                                                       System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            ' Do NOT rollback here – caller owns tran
            Throw New InvalidOperationException("UpsertItemCore:" & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites one item's price rows inside the caller's transaction, one price code at a time.
    ''' For each code present in model.PriceList, it deletes that code's SO_sALES_DETAIL rows and
    ''' inserts the model's rows again. Codes absent from the model are left alone: stored RTL and
    ''' WHS rows with a model holding only RTL keep their WHS rows. Returns True or throws. The
    ''' price-row objects passed in get their UnitCode and Barcode overwritten with the resolved
    ''' values.
    ''' </summary>
    Public Shared Function UpsertPriceListCore(
    model As InventoryItemMasterModel,
    con As SqlConnection,
    tran As SqlTransaction, branchCode As String) As Boolean
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Connection is not open.")
            End If

            ' The code must already be final; when called from UpsertItemCore it already is,
            ' including a generated code.
            If model Is Nothing OrElse String.IsNullOrWhiteSpace(model.Code) Then
                Throw New InvalidOperationException("Item code is required in UpsertPriceListCore.")
            End If

            ' An empty or missing price list returns before anything is deleted, so the existing
            ' price rows stay as they are.
            If model.PriceList Is Nothing OrElse model.PriceList.Count = 0 Then
                Return True
            End If
            Dim stockLen As Integer
            Dim weightLen As Integer
            ' Barcode lengths are read from Param on each call, before any row is processed. A
            ' missing or non-numeric setting leaves that length at 0.
            LoadBarcodeLengths(con, tran, stockLen, weightLen)

            ' 1) Group price lists by price code
            Dim groups = model.PriceList _
            .Where(Function(x) x IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(x.PriceListCode)) _
            .GroupBy(Function(x) x.PriceListCode, StringComparer.OrdinalIgnoreCase)

            ' GroupBy ignores case, so price codes that differ only in case share one
            ' group.
            For Each grp In groups
                ' grp.Key is the first spelling met for the code and drives the DELETE, while each
                ' inserted row keeps its own PriceListCode spelling.
                Dim priceCode = grp.Key

                ' 1.1 delete old rows for (item_code, price_code)
                Using del As New SqlCommand("DELETE FROM SO_sALES_DETAIL WHERE item_code=@code AND price_code=@Price_Code", con, tran)

                    del.CommandTimeout = 0
                    del.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = model.Code
                    del.Parameters.Add("@Price_Code", SqlDbType.VarChar, 50).Value = priceCode
                    del.ExecuteNonQuery()
                End Using

                ' 1.2 Prepare reusable INSERT command (under tran)
                Using ins As New SqlCommand(
                "INSERT INTO SO_sALES_DETAIL
 (item_code,Price_Code,CUR_PRICE,AVG_COST,tag_price,
  last_buy_price,std_cost,buy_price,barcode,unit,factor)
 VALUES
 (@item_code,@Price_Code,@CUR_PRICE,@AVG_COST,@tag_price,
  @last_buy_price,@std_cost,@buy_price,@Barcode,@Unit,@factor)", con, tran)
                    ' Parameters are declared once per price group and only their values change
                    ' per row, so one command object serves every INSERT in the group.
                    ins.CommandTimeout = 0
                    ins.Parameters.Add("@item_code", SqlDbType.VarChar, 50)
                    ins.Parameters.Add("@Price_Code", SqlDbType.VarChar, 50)
                    ins.Parameters.Add("@CUR_PRICE", SqlDbType.Decimal)
                    ins.Parameters.Add("@AVG_COST", SqlDbType.Decimal)
                    ins.Parameters.Add("@tag_price", SqlDbType.Decimal)
                    ins.Parameters.Add("@last_buy_price", SqlDbType.Decimal)
                    ins.Parameters.Add("@std_cost", SqlDbType.Decimal)
                    ins.Parameters.Add("@buy_price", SqlDbType.Decimal)
                    ins.Parameters.Add("@Barcode", SqlDbType.VarChar, 100)
                    ins.Parameters.Add("@Unit", SqlDbType.VarChar, 50)
                    ins.Parameters.Add("@factor", SqlDbType.Decimal)

                    ' The item type defaults to "Stocking" when the model has none or its code is
                    ' blank, which GenerateBarcodeForItem treats as the non-weighed path.
                    Dim stockType As String = "Stocking"


                    If model.ItemType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(model.ItemType.Code) Then
                        stockType = model.ItemType.Code.Trim()

                    End If

                    ' 1.3 insert each row in this price group
                    For Each pr In grp
                        If pr Is Nothing Then
                            Continue For
                        End If
                        If String.IsNullOrWhiteSpace(pr.PriceListCode) Then
                            Throw New InvalidOperationException(
                            "Price list code is required (item=" & model.Code & ").")
                        End If

                        ' All three lookup arguments are the same raw UnitCode, so an existing
                        ' unit matches on its CODE, its English name or its Arabic name. The
                        ' returned code, possibly newly generated, replaces pr.UnitCode. Example:
                        ' "Box" stored as the enName of unit "U7" yields "U7".
                        Dim unitCode As String = EnsureUnitExistsDb(con, tran, pr.UnitCode, pr.UnitCode, pr.UnitCode, branchCode)

                        pr.UnitCode = unitCode
                        ' A Nothing barcode becomes empty and surrounding spaces are trimmed.
                        ' GenerateBarcodeForItem therefore always gets a non-Nothing string, and
                        ' an empty one means "generate".
                        Dim barcode As String = If(pr.Barcode, String.Empty).Trim()

                        barcode = GenerateBarcodeForItem(stock_type:=stockType,
                                                         barcode:=barcode,
                                                         branchCode:=branchCode,
                                                         Weight_Barcode_Length:=weightLen,
                                                         Stock_Barcode_Length:=stockLen,
                                                         con:=con,
                                                         tran:=tran,
                                                         cmdCheckBarcode:=Nothing)
                        ' An empty result throws here, which fails the whole item through the
                        ' Catch below.
                        If String.IsNullOrWhiteSpace(barcode) Then
                            Throw New InvalidOperationException(
                            "Barcode generation failed (item=" & model.Code & ", price=" & pr.PriceListCode & ").")
                        End If
                        pr.Barcode = barcode

                        Dim unitCodeForBarcode As String =
                        If(String.IsNullOrWhiteSpace(pr.UnitCode), "PCS", pr.UnitCode)

                        ' The barcode is upserted into SC_BAR_CODE with the price row's unit and
                        ' factor before the price row is inserted. LoadItemPriceList's join on
                        ' item code and barcode then finds it.
                        EnsureBarcodeExists(
                        itemCode:=model.Code,
                        barcode:=barcode,
                        unitCode:=unitCodeForBarcode,
                        factor:=pr.factor,
                        con:=con,
                        tran:=tran)
                        ins.Parameters("@item_code").Value = model.Code
                        ins.Parameters("@Price_Code").Value = pr.PriceListCode
                        ins.Parameters("@CUR_PRICE").Value = pr.CurPrice
                        ins.Parameters("@AVG_COST").Value = pr.AvgCost
                        ins.Parameters("@tag_price").Value = pr.TagPrice
                        ins.Parameters("@last_buy_price").Value = pr.LastBuyPrice
                        ins.Parameters("@std_cost").Value = pr.StdCost
                        ins.Parameters("@buy_price").Value = pr.BuyPrice
                        ins.Parameters("@Barcode").Value = barcode
                        ins.Parameters("@Unit").Value = unitCodeForBarcode
                        ins.Parameters("@factor").Value = pr.factor

                        ins.ExecuteNonQuery()
                    Next
                End Using
            Next

            Return True
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("UpsertPriceListCore: " & ex.Message,
                                                       EventLogEntryType.Error,
                                                       System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw New InvalidOperationException("UpsertPriceListCore:" & ex.Message, ex)
        End Try
    End Function

    '--------------------------------------------------------------------
    '  HELPER: Load Barcode Lengths from Param table
    '  Reads once, used for all items in the flow
    '--------------------------------------------------------------------
    Private Shared Sub LoadBarcodeLengths(
    con As SqlConnection,
    tran As SqlTransaction,
    ByRef stockLen As Integer,
    ByRef weightLen As Integer)
        ' Both outputs are zeroed first. A closed connection returns quietly with 0 and 0, and a
        ' missing or NULL Param row leaves its length at 0.
        Try
            stockLen = 0
            weightLen = 0

            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Exit Sub
            End If

            Using cmd As New SqlCommand(
            "SELECT code, valuee 
             FROM Param 
             WHERE code IN ('stockbarcodelength','weightbarcodelength')", con, tran)

                cmd.CommandTimeout = 0

                Using rdr As SqlDataReader = cmd.ExecuteReader()
                    While rdr.Read()
                        If rdr.IsDBNull(0) OrElse rdr.IsDBNull(1) Then
                            Continue While
                        End If

                        ' The key is lower-cased before comparison, so Param codes match in any
                        ' case. The value goes through GetValue and ToString, so both numeric and
                        ' text columns parse. A failed TryParse writes 0 (for example "12a" gives
                        ' 0), and if a code appears twice the later row wins.
                        Dim codeKey As String = rdr.GetString(0).ToLowerInvariant()
                        Dim valueStr As String = rdr.GetValue(1).ToString()

                        If codeKey = "stockbarcodelength" Then
                            Integer.TryParse(valueStr, stockLen)
                        ElseIf codeKey = "weightbarcodelength" Then
                            Integer.TryParse(valueStr, weightLen)
                        End If
                    End While
                End Using

            End Using

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(
                "LoadBarcodeLengths: " & ex.Message,
                EventLogEntryType.Error,
                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw New InvalidOperationException("LoadBarcodeLengths:" & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Upserts one SC_BAR_CODE row keyed by item code and barcode: an existing row gets its unit,
    ''' type and factor overwritten, otherwise a row is inserted. The type is always written as
    ''' "In-House", so a row stored as "Supplier" becomes "In-House" on save and LoadItemPriceList
    ''' then reports it as InHouse. A blank unit falls back to "PCS".
    ''' </summary>
    Private Shared Sub EnsureBarcodeExists(
    itemCode As String,
    barcode As String,
    unitCode As String,
    factor As Decimal,
    con As SqlConnection,
    tran As SqlTransaction)
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Connection is not open.")
            End If

            If String.IsNullOrWhiteSpace(itemCode) Then
                Throw New InvalidOperationException("itemCode is required in EnsureBarcodeExists.")
            End If

            If String.IsNullOrWhiteSpace(barcode) Then
                Throw New InvalidOperationException("barcode is required in EnsureBarcodeExists.")
            End If

            Dim barCodeType As String = "In-House"

            Dim u As String = If(String.IsNullOrWhiteSpace(unitCode), "PCS", unitCode)

            ' The count filters on both item and barcode, so the same barcode under another item
            ' is not seen here and leads to an insert.
            Dim cnt As Integer
            Using cnt_sql As New SqlCommand(
                "SELECT COUNT(1) FROM SC_BAR_CODE WITH (NOLOCK) WHERE item_code = @item_code   AND Bar_code = @Bar_code ;", con, tran)

                cnt_sql.CommandType = CommandType.Text
                cnt_sql.CommandTimeout = 0
                cnt_sql.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                cnt_sql.Parameters.Add("@Bar_code", SqlDbType.VarChar, 100).Value = barcode
                cnt_sql.Parameters.Add("@uom", SqlDbType.VarChar, 50).Value = u


                Dim obj = cnt_sql.ExecuteScalar()
                cnt = If(obj Is Nothing OrElse obj Is DBNull.Value, 0, Convert.ToInt32(obj))
            End Using

            If cnt > 0 Then
                ' 3A) Row exists -> UPDATE
                Using upd As New SqlCommand(
                    "UPDATE SC_BAR_CODE SET uom = @uom,     bar_code_type = @bar_code_type,     factor = @factor WHERE item_code = @item_code   AND Bar_code = @Bar_code;", con, tran)

                    upd.CommandType = CommandType.Text
                    upd.CommandTimeout = 0
                    upd.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                    upd.Parameters.Add("@Bar_code", SqlDbType.VarChar, 100).Value = barcode

                    upd.Parameters.Add("@uom", SqlDbType.VarChar, 50).Value = u
                    upd.Parameters.Add("@bar_code_type", SqlDbType.VarChar, 50).Value = barCodeType
                    upd.Parameters.Add("@factor", SqlDbType.Decimal).Value = factor

                    upd.ExecuteNonQuery()
                End Using
            Else
                ' 3B) Row not found -> INSERT
                Using ins As New SqlCommand(
                    "INSERT INTO SC_BAR_CODE (item_code, Bar_code, uom, bar_code_type, factor) VALUES (@item_code, @Bar_code, @uom, @bar_code_type, @factor);", con, tran)

                    ins.CommandType = CommandType.Text
                    ins.CommandTimeout = 0
                    ins.Parameters.Add("@item_code", SqlDbType.VarChar, 50).Value = itemCode
                    ins.Parameters.Add("@Bar_code", SqlDbType.VarChar, 100).Value = barcode

                    ins.Parameters.Add("@uom", SqlDbType.VarChar, 50).Value = u
                    ins.Parameters.Add("@bar_code_type", SqlDbType.VarChar, 50).Value = barCodeType
                    ins.Parameters.Add("@factor", SqlDbType.Decimal).Value = factor

                    ins.ExecuteNonQuery()
                End Using
            End If


        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message(
                "EnsureBarcodeExists: " & ex.Message,
                EventLogEntryType.Error,
                System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw New InvalidOperationException(
                $"EnsureBarcodeExists:{ex.Message}", ex)
        End Try
    End Sub


    '--------------------------------------------------------------------
    '  HELPER: Format Numeric Barcode with Length
    '--------------------------------------------------------------------
    Public Shared Function Length_Format(ByVal vl As Integer) As String
        ' Builds a custom numeric pattern of vl zeros for Format. For example, 6 gives "000000",
        ' which pads a number to at least six digits; a zero or negative length gives an empty
        ' pattern.
        If vl <= 0 Then
            Return ""
        End If

        Return New String("0"c, vl)
    End Function

    '--------------------------------------------------------------------
    '  CORE: Generate Barcode for a Single Item
    '  Stock Type logic + SC_BAR_CODE barcode generation
    '--------------------------------------------------------------------
    Private Shared Function GenerateBarcodeForItem(
    stock_type As String,
    barcode As String,
    branchCode As String,
    Weight_Barcode_Length As Integer,
    Stock_Barcode_Length As Integer,
    con As SqlConnection,
    tran As SqlTransaction,
    cmdCheckBarcode As SqlCommand
) As String
        ' Weighed and Weighed Assembly, compared case-sensitively, use the weight length; every
        ' other type uses the stock length. An empty barcode is replaced by Auto_Generate output,
        ' retried until no SC_BAR_CODE row holds that barcode. A supplied barcode is never checked
        ' for uniqueness. barcode must not be Nothing, because its Length is read.
        If con Is Nothing OrElse con.State <> ConnectionState.Open Then
            Throw New InvalidOperationException("Connection is not open.")
        End If

        ' localCommand records whether the check command was created here, so the Finally disposes
        ' only that command and leaves a caller-supplied one open for reuse.
        Dim localCommand As Boolean = False

        Try
            ' 1) Create reusable check command (or reuse outer one)
            If cmdCheckBarcode Is Nothing Then
                ' This check counts the barcode across all items, unlike EnsureBarcodeExists,
                ' which also filters by item code.
                cmdCheckBarcode = New SqlCommand(
                "
                SELECT COUNT(1)
                FROM SC_BAR_CODE WITH (NOLOCK)
                WHERE Bar_code = @Bar_code;
            ", con, tran)

                cmdCheckBarcode.CommandType = CommandType.Text
                cmdCheckBarcode.CommandTimeout = 0

                cmdCheckBarcode.Parameters.Add("@Bar_code", SqlDbType.VarChar, 100)

                localCommand = True
            Else
                ' If outer command is provided, just make sure it's attached
                If cmdCheckBarcode.Connection Is Nothing Then
                    cmdCheckBarcode.Connection = con
                End If
                If cmdCheckBarcode.Transaction Is Nothing Then
                    cmdCheckBarcode.Transaction = tran
                End If
                ' A supplied command is adopted as it is: a missing connection, transaction or
                ' @Bar_code parameter is filled in, but its CommandText is kept.
                If Not cmdCheckBarcode.Parameters.Contains("@Bar_code") Then
                    cmdCheckBarcode.Parameters.Add("@Bar_code", SqlDbType.VarChar, 100)
                End If
                cmdCheckBarcode.CommandTimeout = 0
            End If

            ' 2) Decide barcode length mode (Weight vs Stock)
            Dim useWeightLength As Boolean =
            (stock_type = "Weighed" OrElse stock_type = "Weighed Assembly")

            ' Weighed path. A generated barcode is kept as produced, without padding. A supplied
            ' numeric barcode longer than the weight length is parsed and reformatted, which drops
            ' leading zeros down to the pattern width: "000123" with length 4 becomes 123, then
            ' "0123". A value with more significant digits than the length keeps them all, because
            ' a zero pattern only pads.
            If useWeightLength Then
                If barcode.Length = 0 Then
                    Dim exists As Integer
                    ' Each attempt gets a fresh value from Auto_Generate through its own command
                    ' on the caller's transaction, then counts that barcode. The loop ends on the
                    ' first value with a count of 0.
                    Do
                        Dim barString As String
                        Using barCmd = con.CreateCommand()
                            barCmd.Transaction = tran
                            barString = LanriDex.Auto_Generate(barCmd, "Barcode", branchCode)
                        End Using
                        barcode = barString

                        cmdCheckBarcode.Parameters("@Bar_code").Value = barcode
                        Dim obj = cmdCheckBarcode.ExecuteScalar()
                        exists = If(obj Is Nothing OrElse obj Is DBNull.Value, 0, CInt(obj))
                    Loop While exists <> 0
                ElseIf barcode.Length > Weight_Barcode_Length AndAlso IsNumeric(barcode) Then
                    barcode = Format(CLng(barcode), Length_Format(Weight_Barcode_Length))
                End If
            Else
                ' Stock path. Only an empty barcode is changed. A numeric generated value is
                ' padded to the stock length, so "57" with length 6 becomes "000057", and the
                ' padded form is the one checked for uniqueness. A non-empty stock barcode is
                ' returned unchanged.
                If barcode.Length = 0 Then
                    Dim exists As Integer
                    Do
                        Dim barString As String
                        Using barCmd = con.CreateCommand()
                            barCmd.Transaction = tran
                            barString = LanriDex.Auto_Generate(barCmd, "Barcode", branchCode)
                        End Using

                        If IsNumeric(barString) Then
                            barcode = Format(CLng(barString), Length_Format(Stock_Barcode_Length))
                        Else
                            barcode = barString
                        End If

                        cmdCheckBarcode.Parameters("@Bar_code").Value = barcode
                        Dim obj = cmdCheckBarcode.ExecuteScalar()
                        exists = If(obj Is Nothing OrElse obj Is DBNull.Value, 0, CInt(obj))
                    Loop While exists <> 0
                End If
            End If

            ' 3) Return final barcode (unique or generated)
            Return barcode

        Finally
            If localCommand AndAlso cmdCheckBarcode IsNot Nothing Then
                cmdCheckBarcode.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Deletes an item and its dependent rows from eight tables in one batch, using the caller's
    ''' command, connection and transaction. The outcome comes back as a DeleteItemStatus instead of
    ''' an exception. Nothing is committed or rolled back here; on SqlError, statements earlier in
    ''' the batch may already have taken effect inside the transaction, and the caller decides what
    ''' to do.
    ''' </summary>
    Public Shared Function Delete_Item(ByVal cmd As SqlCommand, ByVal item_code As String, ByRef errMsg As String) As DeleteItemStatus

        errMsg = Nothing

        ' Basic validation
        If String.IsNullOrWhiteSpace(item_code) Then
            errMsg = "Missing item code."
            Return DeleteItemStatus.MissingItemCode
        End If

        ' Ensure we have a valid command + connection + transaction
        If cmd Is Nothing OrElse cmd.Connection Is Nothing OrElse cmd.Connection.State <> ConnectionState.Open Then
            ' This status and InvalidTransaction leave errMsg as Nothing, so callers need to check
            ' the status, not only errMsg.
            Return DeleteItemStatus.InvalidConnection
        End If

        If cmd.Transaction Is Nothing Then
            ' In this pattern, the caller owns the transaction.
            ' Here we just say "no transaction context".
            Return DeleteItemStatus.InvalidTransaction
        End If

        Try
            ' 1) Reset state for a clean delete
            cmd.Parameters.Clear()
            ' The caller's command is repurposed: its parameters, type, timeout and text are all
            ' replaced, so whatever it held before is lost after this call. The bound item code is
            ' trimmed.
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0

            ' 2) Build delete statements
            cmd.CommandText =
            "DELETE FROM SC_MAST WHERE code=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM SC_BAR_CODE WHERE ITEM_CODE=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM SO_SALES_DETAIL WHERE ITEM_CODE=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM sc_packages_items WHERE ITEM_CODE=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM sc_mast_images WHERE ITEM_CODE=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM SC_TRAN WHERE ITEM=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM SC_STAT WHERE item=@ITEM_CODE;" & vbCrLf &
            " DELETE FROM SC_Qty WHERE item_code=@ITEM_CODE;"

            ' 3) Bind parameter
            cmd.Parameters.Add("@ITEM_CODE", SqlDbType.VarChar, 50).Value = item_code.Trim()

            ' 4) Execute
            cmd.ExecuteNonQuery()

            ' 5) Done (caller commits / rollsback)
            Return DeleteItemStatus.Success

        Catch ex As Exception
            ' Any exception type, not only SqlException, is reported as SqlError with its message.
            errMsg = ex.Message
            Return DeleteItemStatus.SqlError
        End Try
    End Function


#End Region

#Region "Import Excel"

    ''' <summary>
    ''' Imports grid rows as inventory items. Rows are mapped to models, and each model is saved
    ''' with UpsertItemCore on one connection whose transaction is committed after every 100 items.
    ''' Each source row's "status" column is stamped. Returns False early when there are no rows, no
    ''' mapped items or no open connection; a failing item makes the whole call throw.
    ''' </summary>
    Public Shared Function ImportItemsFromExcelData(
    dsItems As DataTable,
    userId As String,
    logPath As String,
    token As System.Threading.CancellationToken,
    progress As Action(Of Integer)
) As Boolean

        Try

            If dsItems Is Nothing OrElse dsItems.Rows.Count = 0 Then
                ' A logPath of "" or Nothing skips the file, because Nothing compares equal to ""
                ' in Visual Basic string comparison.
                If logPath <> "" Then System.IO.File.WriteAllText(logPath, "No rows to import.")
                Return False
            End If

            Dim dt As DataTable = dsItems

            '--------------------------------------------------------------
            ' 1) Map ALL rows → InventoryItemMasterModel list
            '--------------------------------------------------------------
            Dim allItems = MapExcelToInventoryModels(dsItems)
            ' The mapper drops groups whose code or name is blank, so a table of only such rows
            ' returns False here without writing a log.
            If allItems.Count = 0 Then Return False

            '--------------------------------------------------------------
            ' 2) Group original DataRows by item code
            ' Each original row must receive its own "status" stamp,
            ' but the model does not know which rows belong to it
            ' (multiple price lists share the same model).
            '--------------------------------------------------------------
            Dim rowsByItem As Dictionary(Of String, List(Of DataRow)) =
            dt.AsEnumerable() _
              .Where(Function(r) Not r.IsNull("code")) _
              .GroupBy(Function(r) Convert.ToString(r("code")).Trim(),
                       StringComparer.OrdinalIgnoreCase) _
              .ToDictionary(Function(g) g.Key, Function(g) g.ToList(), StringComparer.OrdinalIgnoreCase)

            '--------------------------------------------------------------
            ' 3) Import logging
            '--------------------------------------------------------------

            Dim sb As New System.Text.StringBuilder(allItems.Count * 32)
            Dim hasErrors As Boolean = False
            ' storecode is read only from the first row, defaults to "01" when that cell is NULL,
            ' and is passed as the branch code for every item.
            Dim storecode As String = Nz(dt.Rows(0)("storecode"), "01").ToString()

            '--------------------------------------------------------------
            ' 4) Open ONE main connection + transaction
            '--------------------------------------------------------------
            Using conn As SqlConnection = GetConnection(60)

                ' The connection is checked before any transaction starts; a closed connection
                ' returns False without writing a log.
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    Return False
                End If

                Dim tran As SqlTransaction =
                conn.BeginTransaction(IsolationLevel.ReadCommitted)

                '----------------------------------------------------------
                ' 5) Chunking: commit every 100 items
                '----------------------------------------------------------
                Dim chunkCounter As Integer = 0
                Dim lastReport As Long = Environment.TickCount
                Dim chunkRows As New List(Of KeyValuePair(Of DataRow, Object))

                Try

                    For i As Integer = 0 To allItems.Count - 1

                        Dim model = allItems(i)
                        If model Is Nothing Then Continue For

                        ' The dictionary keys are trimmed codes compared ignoring case, matching
                        ' the trimmed model.Code produced by the mapper.
                        Dim hasRows = rowsByItem.ContainsKey(model.Code)
                        Dim rows = If(hasRows, rowsByItem(model.Code), Nothing)
                        ' Each row's current status is captured before the save, because
                        ' SaveInventoryItemMasterFast overwrites it with "Imported" or the error
                        ' text. The captured values are what the Catch restores.
                        Dim prior = If(rows Is Nothing, Nothing, rows.Select(Function(r) New KeyValuePair(Of DataRow, Object)(r, r("status"))).ToList())

                        Dim ok = SaveInventoryItemMasterFast(
                        model,
                        rows,
                        conn,
                        tran, storecode
                    )

                        ' Only successful items join chunkRows. After a rollback, the failing
                        ' item's rows keep their error text, while the other rows in the same
                        ' chunk get their old status back.
                        If ok Then
                            If prior IsNot Nothing Then chunkRows.AddRange(prior)
                            sb.AppendLine("OK  " & model.Code)
                        Else
                            hasErrors = True
                            sb.AppendLine("ERR " & model.Code)
                        End If

                        chunkCounter += 1

                        ' Commit in chunks
                        If chunkCounter = 100 Then
                            ' Committing makes the chunk's statuses final, so chunkRows is cleared
                            ' and a later rollback restores only the current chunk. Example: with
                            ' 250 items and item 230 failing, items 1–200 stay committed and
                            ' marked Imported. Items 201–229 are rolled back with their old status
                            ' restored, and item 230 keeps its error text.
                            tran.Commit()
                            tran.Dispose()
                            ' The new transaction replaces tran, and the Finally disposes
                            ' whichever transaction is current when the loop ends.
                            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
                            chunkCounter = 0
                            chunkRows.Clear()
                        End If

                        ' Report progress every ~120 ms
                        If progress IsNot Nothing AndAlso
                       (Environment.TickCount - lastReport > 120 OrElse i = allItems.Count - 1) Then

                            ' The callback receives the number of items processed so far, i + 1,
                            ' at most about every 120 ms, plus once for the last item.
                            lastReport = Environment.TickCount
                            progress(i + 1)
                        End If

                    Next

                    tran.Commit()

                Catch
                    ' Rollback errors are swallowed so that the original exception is the one
                    ' rethrown. The log file is not written in this case.
                    Try : tran.Rollback() : Catch : End Try
                    For Each p In chunkRows
                        p.Key("status") = p.Value
                    Next
                    Throw
                Finally
                    tran.Dispose()
                End Try

            End Using

            '--------------------------------------------------------------
            ' 6) Write log
            '--------------------------------------------------------------

            If logPath <> "" Then
                System.IO.File.WriteAllText(logPath, sb.ToString())
            End If

            Return Not hasErrors

        Catch ex As Exception
            Throw New InvalidOperationException("ImportItemsFromExcelData:" & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Saves one model with UpsertItemCore on the caller's transaction and stamps every source row:
    ''' "Imported" on success, the exception message on failure. It returns True or rethrows, so a
    ''' failure always stops the import loop.
    ''' </summary>
    Private Shared Function SaveInventoryItemMasterFast(
    model As InventoryItemMasterModel,
    rows As List(Of DataRow),
    conn As SqlConnection,
    tran As SqlTransaction, branchCode As String
) As Boolean

        Try
            ' Uses the caller's connection and transaction.
            UpsertItemCore(model, conn, tran, branchCode)


            '' mark all original grid rows as Imported
            If rows IsNot Nothing Then
                For Each row In rows
                    row("status") = "Imported"
                Next
            End If

            Return True


        Catch ex As Exception
            ' stamp error on all related rows
            If rows IsNot Nothing Then
                For Each row In rows
                    row("status") = ex.Message
                Next
            End If
            GreenTechEventViewer.GreenTechEvent.Message("SaveInventoryItemMasterFast: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw New InvalidOperationException("SaveInventoryItemMasterFast:" & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Turns grid rows into one model per item code. Master fields come from the first row of each
    ''' group, and one price entry is created per distinct price code, barcode and unit. Rows are
    ''' grouped by the raw code text, case-sensitive and untrimmed. The columns code, name, descr,
    ''' ar_descr, group_a, Stock_type, barcode, price_code, sell_unit, buy_price, sell_price and
    ''' factor must exist; open_price, NahraCode, taxHeaderID and ModifierGroupID are optional.
    ''' </summary>
    Public Shared Function MapExcelToInventoryModels(dsItems As DataTable) As List(Of InventoryItemMasterModel)

        Dim result As New List(Of InventoryItemMasterModel)

        Try


            If dsItems Is Nothing Then Return result

            Dim dt As DataTable = dsItems
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return result

            ' Group rows by item code (one master + many price rows)

            Dim groupedRows =
                    dt.AsEnumerable() _
                      .GroupBy(Function(r) CStr(Nz(r("code"), "")))

            For Each g In groupedRows   'filling the model with the master data
                Dim firstRow As DataRow = g.First()

                Dim itemCode As String = CStr(Nz(firstRow("code"), "")).Trim()
                If itemCode = "" Then Continue For ' skip invalid code


                Dim itemName As String = CStr(Nz(firstRow("name"), "")).Trim()
                ' descr and ar_descr fall back to the name only when the cell is NULL; an
                ' empty-string cell stays empty. The Arabic value fills both the short and the
                ' long Arabic descriptions.
                Dim descr As String = CStr(Nz(firstRow("descr"), itemName)).Trim()
                Dim arDescr As String = CStr(Nz(firstRow("ar_descr"), itemName)).Trim()
                Dim groupA As String = CStr(Nz(firstRow("group_a"), "")).Trim()
                Dim taxcode As String = String.Empty
                ' Only the first row's name is checked, so a group whose first row has no name is
                ' skipped even if later rows carry one.
                If String.IsNullOrEmpty(itemName) Then Continue For

                Dim openPrice As Boolean = False

                ' Optional columns are read only when present. Otherwise open_price is False, the
                ' tax code is empty, and both ids are 0.
                If dt.Columns.Contains("open_price") Then
                    openPrice = ToBool(Nz(firstRow("open_price"), "False"))
                End If
                If dt.Columns.Contains("NahraCode") Then
                    taxcode = CStr(Nz(firstRow("NahraCode"), Nothing))
                End If
                ' An unknown or empty Stock_type falls back to the "Stocking" type.
                Dim stockTypeText As String = CStr(Nz(firstRow("Stock_type"), "")).Trim()
                Dim stockType As InventoryItemTypeModel = InventoryItemTypes.GetByCode(stockTypeText)
                If IsNothing(stockType) Then
                    stockType = InventoryItemTypes.GetByCode("Stocking")
                End If

                Dim taxHeaderId As Integer
                If dt.Columns.Contains("taxHeaderID") Then
                    ' With Option Strict Off, the cell converts implicitly to Integer; a value
                    ' that cannot convert throws and aborts the whole mapping.
                    taxHeaderId = Nz(firstRow("taxHeaderID"), 0)
                End If

                Dim modifierGroupId As Integer = 0
                If dt.Columns.Contains("ModifierGroupID") Then
                    modifierGroupId = Nz(firstRow("ModifierGroupID"), 0)
                End If

                ' Master model
                Dim model As New InventoryItemMasterModel With {     '' the repeated one is the master
                    .Code = itemCode,
                    .ItemEnShortDescription = itemName,
                    .ItemEnLongDescription = descr,
                    .ItemArShortDescription = arDescr,
                    .ItemArLongDescription = arDescr,
                    .GroupA = groupA,
                    .MinLevel = 0D,
                    .MaxLevel = 0D,
                    .ReOrderLevel = 0D,
                    .Img = Nothing,
                    .Active = True,
                    .OpenPrice = openPrice,
                    .TaxHeaderID = taxHeaderId,
                    .ModifierGroupID = modifierGroupId,
                    .ItemType = stockType,
                    .Saleable = True, '' Set just because we need sold items 
                    .NahraCode = taxcode
                }

                'filling the model PriceList
                Dim priceList As New List(Of InventoryItemPriceListModel)
                ' pricesSeen is rebuilt for each item, so the same price code, barcode and unit
                ' may repeat across different items.
                Dim pricesSeen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

                For Each r As DataRow In g
                    Dim barcode As String = CStr(Nz(r("barcode"), "")).Trim()
                    ' A NULL price_code becomes "RTL" and a NULL sell_unit becomes "PCS". Empty
                    ' strings are kept as they are, and an empty price code is later dropped by
                    ' UpsertPriceListCore's filter.
                    Dim priceCode As String = CStr(Nz(r("price_code"), "RTL")).Trim()
                    Dim sellUnit As String = CStr(Nz(r("sell_unit"), "PCS")).Trim()
                    Dim key As String = priceCode & "|" & barcode & "|" & sellUnit
                    ' The key is lower-cased, so "RTL|123|PCS" and "rtl|123|pcs" count as the same
                    ' entry and only the first row is kept.
                    key = key.ToLowerInvariant()

                    If pricesSeen.Contains(key) Then Continue For '' a price list row is taken only once per price code, barcode and unit
                    pricesSeen.Add(key)

                    Dim buyPrice As Decimal
                    ' A missing or unparseable price becomes 0 and a missing or unparseable factor
                    ' becomes 1.
                    If r.IsNull("buy_price") OrElse Not Decimal.TryParse(r("buy_price").ToString(), buyPrice) Then buyPrice = 0D

                    Dim sellPrice As Decimal
                    If r.IsNull("sell_price") OrElse Not Decimal.TryParse(r("sell_price").ToString(), sellPrice) Then sellPrice = 0D


                    Dim factor As Decimal  ' need default decimal
                    If r.IsNull("factor") OrElse Not Decimal.TryParse(r("factor").ToString(), factor) Then factor = 1D



                    ' The buy price fills all four cost fields, and the sell price fills both the
                    ' current price and the tag price.
                    Dim priceModel As New InventoryItemPriceListModel With {
                        .PriceListCode = priceCode,
                        .CurPrice = sellPrice,
                        .AvgCost = buyPrice,
                        .TagPrice = sellPrice,
                        .LastBuyPrice = buyPrice,
                        .StdCost = buyPrice,
                        .BuyPrice = buyPrice,
                        .Barcode = barcode,
                        .UnitCode = sellUnit,
                        .factor = factor
                    }

                    priceList.Add(priceModel)

                Next

                ' Every mapped item is built with Active and Saleable True, zero stock levels and
                ' no image, whatever the grid holds.
                model.PriceList = priceList

                result.Add(model)
            Next

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("MapExcelToInventoryModels: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw New InvalidOperationException("MapExcelToInventoryModels" & ex.Message, ex)
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Returns def for Nothing or DBNull and the value itself otherwise, so an empty string or 0
    ''' passes through unchanged.
    ''' </summary>
    Private Shared Function Nz(v As Object, Optional def As Object = Nothing) As Object

        If v Is Nothing OrElse IsDBNull(v) Then Return def
        Return v
    End Function

    ''' <summary>
    ''' Returns True only for "1", "true" or "yes" after trimming and lower-casing; anything else,
    ''' including "Y" or "on", is False.
    ''' </summary>
    Private Shared Function ToBool(v As Object) As Boolean
        If v Is Nothing OrElse IsDBNull(v) Then Return False
        Dim s = v.ToString().Trim().ToLowerInvariant()
        Return (s = "1" Or s = "true" Or s = "yes")
    End Function

    ''' <summary>
    ''' Returns the SC_UNIT code for a unit, creating the unit when none matches. A blank code falls
    ''' back to "PCS", and blank names fall back to that code. The lookup takes the first unit whose
    ''' CODE, English name or Arabic name equals the given value. A new unit gets a code from
    ''' Auto_Generate rather than the requested one: "BOX" with no match becomes a unit with a
    ''' generated code and "BOX" as both names.
    ''' </summary>
    Private Shared Function EnsureUnitExistsDb(con As SqlConnection, tran As SqlTransaction,
                                              unitCode As String,
                                              unitEnName As String,
                                              unitArName As String, branchCode As String) As String
        If con Is Nothing OrElse con.State <> ConnectionState.Open Then
            Throw New InvalidOperationException("Connection is not open.")
        End If

        Try
            Dim uCode As String = If(String.IsNullOrWhiteSpace(unitCode), "PCS", unitCode.Trim())
            Dim uEn As String = If(String.IsNullOrWhiteSpace(unitEnName), uCode, unitEnName.Trim())
            Dim uAr As String = If(String.IsNullOrWhiteSpace(unitArName), uCode, unitArName.Trim())

            ' 1) Find existing unit
            Dim existingCode As String = Nothing

            Using findCmd As New SqlCommand(
            "SELECT TOP (1) CODE FROM SC_UNIT WITH (NOLOCK) WHERE CODE = @code OR enName = @en OR arName = @ar;", con, tran)

                findCmd.CommandType = CommandType.Text
                findCmd.CommandTimeout = 0

                findCmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = uCode
                findCmd.Parameters.Add("@en", SqlDbType.NVarChar, 50).Value = uEn
                findCmd.Parameters.Add("@ar", SqlDbType.NVarChar, 50).Value = uAr

                Dim obj = findCmd.ExecuteScalar()
                If obj IsNot Nothing AndAlso obj IsNot DBNull.Value Then
                    existingCode = CType(obj, String)
                End If
            End Using

            ' A whitespace-only CODE found in the table counts as no match, so a new unit is
            ' created.
            If String.IsNullOrWhiteSpace(existingCode) Then
                ' 2) Create new unit with auto code if not found
                Dim newCode As String
                Using inv_cmd As New SqlCommand
                    inv_cmd.Connection = con
                    inv_cmd.Transaction = tran
                    inv_cmd.CommandTimeout = 0
                    newCode = Auto_Generate(inv_cmd, "UNIT", branchCode)
                End Using

                If String.IsNullOrWhiteSpace(newCode) Then
                    Throw New InvalidOperationException("Auto_Generate returned empty UNIT code.")
                End If

                Using ins As New SqlCommand(
                "INSERT INTO SC_UNIT (CODE, DESCR, FACTOR, TIMESTAMP, Create_date, role, active, enName, arName) VALUES (@code, @descr, 1, GETDATE(), GETDATE(), 'ITEM', 1, @en, @ar);", con, tran)

                    ins.CommandType = CommandType.Text
                    ins.CommandTimeout = 0

                    ins.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = newCode
                    ins.Parameters.Add("@descr", SqlDbType.NVarChar, 50).Value = uEn   ' DESCR is English name
                    ins.Parameters.Add("@en", SqlDbType.NVarChar, 50).Value = uEn
                    ins.Parameters.Add("@ar", SqlDbType.NVarChar, 50).Value = uAr

                    ins.ExecuteNonQuery()
                End Using

                existingCode = newCode
            End If

            Return existingCode
        Catch ex As Exception

            ' Failures are wrapped here without logging; the calling method's Catch logs them.
            Throw New InvalidOperationException("EnsureUnitExistsDb" & ex.Message, ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Loads one item with its on-hand quantity at locn and its price rows, on its own connection
    ''' and without a transaction. Returns Nothing for a blank code, a connection that is not open,
    ''' or no matching SC_MAST row. Any other failure is logged and rethrown wrapped.
    ''' </summary>
    Public Shared Function FindItemByCode(itemCode As String, locn As String) As InventoryItemMasterModel
        Try

            If String.IsNullOrWhiteSpace(itemCode) Then
                Return Nothing
            End If

            Dim result As New InventoryItemMasterModel

            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Return Nothing
                End If

                ' 1) Load master row
                Using cmdMaster As New SqlCommand(
            "SELECT TOP 1 
     code,
     name,
     descr,
     ar_descr,
     ar_long_descr,
     group_a,
     MIN_LEVEL,
     MAX_LEVEL,
     RE_ORD_LEVEL,
     (select top(1) item_image from sc_mast_images where item_code=@code) as img,
     active,
     open_price,
     taxHeaderID,
     modifire_group_id,
     Stock_type,
     saleable,
     NahraCode,
     SUPP_CODE,
(select top(1) qty from sc_qty where item_code=@code and locn=@locn) as onHand
FROM SC_MAST WITH (NOLOCK)
WHERE code = @code;", con)

                    cmdMaster.CommandType = CommandType.Text
                    cmdMaster.CommandTimeout = 0
                    cmdMaster.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = itemCode
                    ' @locn selects the sc_qty row for the on-hand subquery; with no such row,
                    ' onHand is NULL and reads as 0. Only the first image found for the item is
                    ' returned.
                    cmdMaster.Parameters.Add("@locn", SqlDbType.VarChar, 50).Value = locn

                    Using rdr As SqlDataReader = cmdMaster.ExecuteReader()
                        If Not rdr.Read() Then
                            Return Nothing
                        End If

                        result.Code = rdr("code").ToString()
                        result.ItemEnShortDescription = rdr("name").ToString()
                        result.ItemEnLongDescription = rdr("descr").ToString()
                        result.ItemArShortDescription = rdr("ar_descr").ToString()
                        result.ItemArLongDescription = rdr("ar_long_descr").ToString()
                        result.GroupA = rdr("group_a").ToString()
                        result.MinLevel = If(IsDBNull(rdr("MIN_LEVEL")), 0D, CDec(rdr("MIN_LEVEL")))
                        result.MaxLevel = If(IsDBNull(rdr("MAX_LEVEL")), 0D, CDec(rdr("MAX_LEVEL")))
                        result.ReOrderLevel = If(IsDBNull(rdr("RE_ORD_LEVEL")), 0D, CDec(rdr("RE_ORD_LEVEL")))

                        result.Img = If(IsDBNull(rdr("img")), Nothing, CStr(rdr("img")))
                        ' A NULL active or open_price reads as False, while a NULL saleable below
                        ' reads as True.
                        result.Active = (Not IsDBNull(rdr("active"))) AndAlso CBool(rdr("active"))
                        result.OpenPrice = (Not IsDBNull(rdr("open_price"))) AndAlso CBool(rdr("open_price"))
                        result.TaxHeaderID = If(IsDBNull(rdr("taxHeaderID")), 0, CInt(rdr("taxHeaderID")))
                        result.ModifierGroupID = If(IsDBNull(rdr("modifire_group_id")), 0, CInt(rdr("modifire_group_id")))
                        Dim stockTypeCode As String = rdr("Stock_type").ToString()
                        ' ItemType is whatever GetByCode returns for the stored text, without the
                        ' "Stocking" fallback the Excel mapper applies.
                        result.ItemType = InventoryItemTypes.GetByCode(stockTypeCode)
                        result.Saleable = IsDBNull(rdr("saleable")) OrElse CBool(rdr("saleable"))
                        result.NahraCode = rdr("NahraCode").ToString()
                        result.MainSupplier = rdr("SUPP_CODE").ToString()
                        result.OnHand = If(IsDBNull(rdr("onHand")), 0D, CDec(rdr("onHand")))
                        ' LoadItemPriceList swallows its own errors, so a failed price load leaves
                        ' an empty or partial list instead of failing the whole item.
                        result.PriceList = LoadItemPriceList(con, result.Code)
                    End Using
                End Using
            End Using

            Return result

        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("FindItemByCode: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Throw New InvalidOperationException("FindItemByCode" & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads every SO_sALES_DETAIL row of the item, adding the price-list name from so_sales and
    ''' the barcode type from the matching SC_BAR_CODE row. Errors are logged and not rethrown, so
    ''' the returned list holds whatever rows were read before the failure.
    ''' </summary>
    Private Shared Function LoadItemPriceList(
    con As SqlConnection,
    itemCode As String) As List(Of InventoryItemPriceListModel)
        Dim list As New List(Of InventoryItemPriceListModel)
        Try

            Using cmdPr As New SqlCommand(
        "SELECT 
         d.trn as ID,
         d.Price_Code,
         d.CUR_PRICE,
         d.AVG_COST,
         d.tag_price,
         d.last_buy_price,
         d.std_cost,
         d.buy_price,
         d.barcode,
         d.unit,
         d.factor,
         s.name AS PriceListEnName,
         CAST(NULL AS nvarchar(200)) AS PriceListArName,
         bc.bar_code_type
FROM SO_sALES_DETAIL d WITH (NOLOCK)
LEFT JOIN so_sales s WITH (NOLOCK)
       ON s.PRICE_CODE = d.Price_Code
LEFT JOIN SC_BAR_CODE bc WITH (NOLOCK)
       ON bc.item_code = d.item_code
      AND bc.Bar_code = d.barcode
WHERE d.item_code = @code;", con)

                cmdPr.CommandType = CommandType.Text
                cmdPr.CommandTimeout = 0
                cmdPr.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = itemCode

                Using rdr As SqlDataReader = cmdPr.ExecuteReader()
                    While rdr.Read()
                        Dim m As New InventoryItemPriceListModel
                        m.ID = CInt(rdr("ID"))
                        m.PriceListCode = rdr("Price_Code").ToString()
                        m.PriceListEnName = rdr("PriceListEnName").ToString()
                        ' PriceListArName is always NULL in the query, so it reads as an empty
                        ' string.
                        m.PriceListArName = rdr("PriceListArName").ToString()
                        Dim barcodeTypeRaw As String
                        barcodeTypeRaw = If(IsDBNull(rdr("bar_code_type")), "", rdr("bar_code_type").ToString())

                        ' Only an exact "Supplier", after trimming, maps to Supplier. Anything
                        ' else, including NULL and the "In-House" written by EnsureBarcodeExists,
                        ' maps to InHouse.
                        Select Case barcodeTypeRaw.Trim()
                            Case "Supplier"
                                m.BarCodeType = InventoryBarcodeType.Supplier
                            Case Else
                                m.BarCodeType = InventoryBarcodeType.InHouse
                        End Select

                        m.CurPrice = If(IsDBNull(rdr("CUR_PRICE")), 0D, CDec(rdr("CUR_PRICE")))
                        m.AvgCost = If(IsDBNull(rdr("AVG_COST")), 0D, CDec(rdr("AVG_COST")))
                        m.TagPrice = If(IsDBNull(rdr("tag_price")), 0D, CDec(rdr("tag_price")))
                        m.LastBuyPrice = If(IsDBNull(rdr("last_buy_price")), 0D, CDec(rdr("last_buy_price")))
                        m.StdCost = If(IsDBNull(rdr("std_cost")), 0D, CDec(rdr("std_cost")))
                        m.BuyPrice = If(IsDBNull(rdr("buy_price")), 0D, CDec(rdr("buy_price")))
                        m.Barcode = rdr("barcode").ToString()
                        m.UnitCode = rdr("unit").ToString()
                        ' A NULL factor reads as 1, matching the mapper's default, while NULL
                        ' prices read as 0.
                        m.factor = If(IsDBNull(rdr("factor")), 1D, CDec(rdr("factor")))

                        list.Add(m)
                    End While
                End Using
            End Using
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("LoadItemPriceList: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
        End Try
        Return list
    End Function

End Class

End Namespace
