' Creates or updates a stock item together with its product group, barcode and retail price row,
' and optionally records an opening stock quantity, all inside one SQL transaction.
' Save_Item_Master fills in a missing item code or barcode, then runs the batch from
' BuildSaveItemSql on the same command. The batch may replace the group code, which is read back
' into the result. When a non-zero quantity is given, Update_Open_Stock reuses that command so the
' stock-take document commits or rolls back with the item. Delete_Item_Master removes the item's
' master, barcode and price rows.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization
Public Class cls_item_master

    ''' <summary>
    ''' Result of Save_Item_Master, carrying the item code, barcode and group code as they were
    ''' finally stored, including generated ones.
    ''' </summary>
    Public Class ItemMaster
        Public Property Item_Code As String
        Public Property item_en_name As String
        Public Property item_ar_name As String
        Public Property stock_type As String
        Public Property unit As String
        Public Property barcode As String
        Public Property sales_price As Double
        Public Property buy_price As Double
        Public Property group_code As String
        Public Property taxHeaderID As Integer
        Public Property on_hand As Double
    End Class

    ''' <summary>
    ''' Returns only after a successful commit; any failure is rethrown after rollback, so callers
    ''' never receive a half-saved item. group_name and sub_code are written to the group tables but
    ''' are not echoed in the result.
    ''' </summary>
    <System.ComponentModel.Description("VAT billModel : 0 Non Vat, 1 Exclude Vat , 2 Include Vat")>
    Public Function Save_Item_Master(ByVal item_code As String, ByVal item_en_name As String, ByVal item_ar_name As String, ByVal stock_type As String, ByVal unit As String, ByVal barcode As String, ByVal sales_price As Double, ByVal buy_price As Double, ByVal group_code As String, ByVal taxHeaderID As Integer, ByVal on_hand As Double, ByVal group_name As String, ByVal sub_code As String) As ItemMaster
        Dim item As New ItemMaster

        ' The connection must come back already open; the method never opens it itself.
        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Database connection is not available.")
            End If

            ' The command is bound to this transaction before any step, so generated codes, the
            ' item batch and the opening stock document all share one unit of work.
            Using Transactions As SqlTransaction = con.BeginTransaction()
                Using cmd As SqlCommand = con.CreateCommand()
                    cmd.Connection = con
                    cmd.Transaction = Transactions
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        ' The generated code is drawn through the transactional command, so it is
                        ' discarded if the save later rolls back.
                        If String.IsNullOrWhiteSpace(item_code) Then
                            item_code = Code.Auto_Generate(cmd, "IM")
                        End If

                        If String.IsNullOrWhiteSpace(barcode) Then
                            ' An existing item keeps the barcode already on its retail price row.
                            cmd.CommandText = "SELECT TOP 1 barcode FROM so_sales_detail WHERE item_code = @code AND price_code = 'RTL'"
                            cmd.Parameters.Clear()
                            cmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = item_code.Trim()
                            barcode = Convert.ToString(cmd.ExecuteScalar())
                            cmd.Parameters.Clear()
                        End If

                        ' Reached when the item is new or has no retail row; Convert.ToString
                        ' turns a missing row or DBNull into an empty string, which lands here.
                        If String.IsNullOrWhiteSpace(barcode) Then
                            barcode = Code.Auto_Generate(cmd, "Barcode")
                        End If

                        ' The batch references @group_a, @code and the other parameters below, so
                        ' they must all be present before ExecuteNonQuery.
                        cmd.CommandText = BuildSaveItemSql()
                        cmd.Parameters.Clear()
                        cmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = item_code.Trim()
                        cmd.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = If(item_en_name, String.Empty)
                        cmd.Parameters.Add("@ar_name", SqlDbType.NVarChar, 200).Value = If(item_ar_name, String.Empty)
                        cmd.Parameters.Add("@stock_type", SqlDbType.NVarChar, 50).Value = If(stock_type, String.Empty)
                        cmd.Parameters.Add("@s_unit", SqlDbType.NVarChar, 50).Value = If(unit, String.Empty)
                        ' Sales and purchase units are always the same single unit passed in.
                        cmd.Parameters.Add("@b_unit", SqlDbType.NVarChar, 50).Value = If(unit, String.Empty)
                        cmd.Parameters.Add("@barcode", SqlDbType.NVarChar, 100).Value = If(barcode, String.Empty)
                        cmd.Parameters.Add("@cur_price", SqlDbType.Decimal).Value = Convert.ToDecimal(sales_price)
                        cmd.Parameters.Add("@buy_price", SqlDbType.Decimal).Value = Convert.ToDecimal(buy_price)
                        ' Always true, so new and updated items are stored as VAT items and, on
                        ' update, as saleable.
                        cmd.Parameters.Add("@vat", SqlDbType.Bit).Value = True
                        ' InputOutput because the batch overwrites @group_a with a newly allocated
                        ' group code when no group matches the parsed one.
                        Dim parmgroup_code As SqlParameter = cmd.Parameters.Add("@group_a", SqlDbType.Int)
                        parmgroup_code.Direction = ParameterDirection.InputOutput
                        parmgroup_code.Value = ParseGroupCode(group_code)
                        cmd.Parameters.Add("@group_name", SqlDbType.NVarChar, 200).Value = If(group_name, String.Empty)
                        cmd.Parameters.Add("@sub_code", SqlDbType.NVarChar, 50).Value = If(sub_code, String.Empty)
                        cmd.Parameters.Add("@taxHeaderID", SqlDbType.Int).Value = taxHeaderID
                        cmd.ExecuteNonQuery()
                        ' Picks up the server-side value, e.g. input "abc" parses to 0; if no
                        ' group 0 exists and the highest TRN is 7, the item is saved under group
                        ' 1007.
                        group_code = Convert.ToString(parmgroup_code.Value)

                        ' Tolerance check on the Double so that tiny rounding residues do not
                        ' create an empty stock-take document; negative quantities still post.
                        If Math.Abs(on_hand) > 0.0000001 Then
                            Update_Open_Stock(cmd, item_code, on_hand, buy_price, item_en_name)
                        End If

                        Transactions.Commit()
                    Catch ex As Exception
                        ' A failing rollback is ignored so that the original error, not the
                        ' rollback error, is what the caller sees.
                        Try
                            Transactions.Rollback()
                        Catch
                        End Try

                        ' Wraps the error with the resolved item code and barcode, which may be
                        ' generated values not known to the caller.
                        Throw New Exception("cls_item_master.Save_Item_Master failed for item_code=" & (If(item_code, String.Empty)) & ", barcode=" & (If(barcode, String.Empty)) & ". " & ex.Message, ex)
                    End Try
                End Using
            End Using
        End Using

        ' The returned Item_Code is the value as given or generated, not trimmed, while the
        ' database rows use the trimmed form.
        With item
            .Item_Code = item_code
            .group_code = group_code
            .item_ar_name = item_ar_name
            .item_en_name = item_en_name
            .on_hand = on_hand
            .sales_price = sales_price
            .buy_price = buy_price
            .stock_type = stock_type
            .unit = unit
            .taxHeaderID = taxHeaderID
            .barcode = barcode
        End With

        Return item

    End Function

    ''' <summary>
    ''' Expects a command already enlisted in the caller's transaction; it opens nothing itself, and
    ''' the stock-take document lives or dies with that transaction.
    ''' </summary>
    Public Sub Update_Open_Stock(ByVal cmd As SqlCommand, ByVal item_code As String, ByVal qty As Double, ByVal avg_code As Double, ByVal item_name As String)

        If cmd Is Nothing Then Throw New ArgumentNullException("cmd")

        Try
            Dim doc_type As String = "P"
            ' A fresh reference is generated for every call, so each opening quantity becomes its
            ' own document.
            Dim doc_ref As String = Code.Auto_Generate(cmd, "ST")

            ' The header is stamped with the current time, the default location and the current
            ' user, and the line below uses the same reference, document type "P" and location.
            Dim stock_take As New cl_stock_take
            stock_take.Save_Header(
                            cmd,
                            doc_type, doc_ref,
                            Format(Now, GlobalDatedFromat), "ST", "",
                            Default_Location_Code, "", "",
                            usr_id
                            )

            ' One line in unit "PCS" with factor 1; avg_code is passed both as the line cost and
            ' as the average cost.
            stock_take.Add_Item(
                          cmd,
                          doc_type,
                          Format(Now, GlobalDatedFromat), doc_ref, "ST",
                          item_code, qty, "PCS", 1, avg_code, item_name, "", item_code, 0,
                          Default_Location_Code, avg_code, False
                          )
        Catch ex As Exception
            Throw New Exception("cls_item_master.Update_Open_Stock failed for item_code=" & (If(item_code, String.Empty)) & ". " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Blank codes are rejected up front so the deletes can never run with an empty key.
    ''' </summary>
    Public Sub Delete_Item_Master(ByVal item_code As String)
        If String.IsNullOrWhiteSpace(item_code) Then
            Throw New ArgumentException("item_code is required.", NameOf(item_code))
        End If

        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("Database connection is not available.")
            End If

            ' All three deletes share the one trimmed @code; an unknown code simply deletes
            ' nothing without raising an error.
            Using cmd As New SqlCommand("
DELETE FROM sc_mast WHERE code=@code;
DELETE FROM sc_bar_code WHERE item_code=@code;
DELETE FROM so_sales_detail WHERE item_code=@code;", con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = item_code.Trim()

                Try
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                    Throw New Exception("cls_item_master.Delete_Item_Master failed for item_code=" & item_code.Trim() & ". " & ex.Message, ex)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Null, blank or non-numeric input yields 0, e.g. " 12 " gives 12 and "G1" gives 0.
    ''' </summary>
    Private Function ParseGroupCode(ByVal group_code As String) As Integer
        Dim parsedCode As Integer

        If Integer.TryParse((If(group_code, String.Empty)).Trim(), parsedCode) Then
            Return parsedCode
        End If

        Return 0
    End Function

    Private Function BuildSaveItemSql() As String
        Return "
DECLARE @group_counter INT;
SET @group_counter = (SELECT COUNT(*) FROM sc_groups WHERE code = @group_a);

IF @group_counter = 0
BEGIN
    SET @group_a = ISNULL((SELECT MAX(TRN) + 1000 FROM sc_groups), 1000);
    INSERT INTO sc_groups (code, name, sub_code)
    VALUES (@group_a, @group_name, @sub_code);
END
ELSE
BEGIN
    UPDATE sc_groups
    SET name = @group_name,
        sub_code = @sub_code
    WHERE code = @group_a;
END;

UPDATE cust_master
SET sub_code = CONVERT(VARCHAR, @group_a)
WHERE code = @sub_code
  AND LTRIM(RTRIM(ISNULL(CONVERT(nvarchar(50), partyType), N''))) IN (N'2', N'3', N'Supplier', N'Both');

DECLARE @item_counter INT;
SET @item_counter = (SELECT COUNT(*) FROM sc_mast WHERE code = @code);

IF @item_counter = 0
BEGIN
    INSERT INTO sc_mast (code, name, stock_type, s_unit, b_unit, vat, Purchase_VAT, saleable, group_a, ar_descr, taxHeaderID)
    VALUES (@code, @name, @stock_type, @s_unit, @b_unit, @vat, 1, 1, @group_a, @ar_name, @taxHeaderID);

    INSERT INTO sc_bar_code (item_code, Bar_code, bar_code_type, uom, factor)
    VALUES (@code, @barcode, 'In-House', @s_unit, 1);

    INSERT INTO so_sales_detail (price_code, unit, cur_price, factor, pro_price, item_code, bro_code, barcode, buy_price)
    VALUES ('RTL', @s_unit, @cur_price, 1, 0, @code, @barcode, @barcode, @buy_price);
END
ELSE
BEGIN
    UPDATE sc_mast
    SET name = @name,
        stock_type = @stock_type,
        s_unit = @s_unit,
        b_unit = @b_unit,
        vat = @vat,
        Purchase_VAT = 1,
        saleable = @vat,
        group_a = @group_a,
        ar_descr = @ar_name,
        taxHeaderID = @taxHeaderID
    WHERE code = @code;

    UPDATE so_sales_detail
    SET cur_price = @cur_price,
        buy_price = @buy_price
    WHERE item_code = @code
      AND barcode = @barcode;
END;"
    End Function
End Class
