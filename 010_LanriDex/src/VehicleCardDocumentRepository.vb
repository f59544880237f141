' Saves and reloads vehicle job order documents in SQL Server. Save runs inside one transaction,
' either the caller's or one it opens. It resolves or generates the document reference, upserts
' the master row, deletes the document's detail rows and reinserts the item lines that carry a
' barcode, and sends those lines to stock processing. For status P it then calls the model's
' posting delegate before committing. All steps share one SqlCommand whose text and parameters are
' replaced step by step. LoadDocument reads master, detail and company rows in one batch and maps
' them into a master model with its item list. Public methods log failures and return False
' instead of throwing.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Imaging

''' <summary>
''' Has only shared members, and the private constructor keeps it from being instantiated.
''' </summary>
Public NotInheritable Class VehicleCardDocumentRepository

    ''' <summary>
    ''' Applied to every command here. A CommandTimeout of 0 lets a command wait with no time limit,
    ''' so long stock or posting work is not cut off by the command timeout.
    ''' </summary>
    Private Const CmdTimeoutSeconds As Integer = 0

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Writes an error entry naming the failing function and the exception message, plus optional
    ''' context after a " | " separator, with this class's full name as the source. Any failure of
    ''' the logger itself is swallowed, so calling this from a Catch block cannot raise a second
    ''' exception.
    ''' </summary>
    Private Shared Sub HandleError(fn As String, ex As Exception, Optional more As String = Nothing)
        Try
            GreenTechEventViewer.GreenTechEvent.Message(
                $"{fn} failed: {ex.Message}{If(String.IsNullOrWhiteSpace(more), "", " | " & more)}",
                EventLogEntryType.Error,
                System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.FullName)
        Catch
        End Try
    End Sub

#Region "Save"

    ''' <summary>
    ''' Returns True and sets savedDocRef only when every step succeeded and, if it owns the
    ''' transaction, after the commit. When extTran is supplied the caller owns commit and rollback:
    ''' this method does neither to that transaction, even on failure, so the caller must roll back
    ''' when False comes back. The connection must already be open.
    ''' </summary>
    Public Shared Function Save(con As SqlConnection,
                                ctx As VehicleJobOrderModel,
                                ByRef savedDocRef As String,
                                Optional extTran As SqlTransaction = Nothing) As Boolean

        ' Cleared first so a failed call never leaves a stale reference in the caller's variable.
        savedDocRef = Nothing
        If con Is Nothing OrElse ctx Is Nothing Then Return False
        If con.State <> ConnectionState.Open Then Return False

        Dim ownTran As SqlTransaction = Nothing

        Try
            Using cmd = con.CreateCommand()
                cmd.CommandTimeout = CmdTimeoutSeconds

                ' A transaction is opened here only when the caller gave none. ownTran stays
                ' Nothing otherwise, and that is how the later commit and rollback code tells the
                ' two cases apart.
                Dim tran As SqlTransaction = extTran
                If tran Is Nothing Then
                    ownTran = con.BeginTransaction("car_job_order")
                    tran = ownTran
                End If
                ' Every helper and the posting delegate run through this one command, so all their
                ' statements join the same transaction.
                cmd.Transaction = tran

                ' The reference is resolved through the same command, so any statements the
                ' generator runs also belong to the transaction.
                Dim docRef As String = GetOrCreateDocRef(cmd, ctx)
                If String.IsNullOrWhiteSpace(docRef) Then
                    Throw New ApplicationException("Invalid doc_ref")
                End If

                ' Order matters: the header is written before the details are replaced, and the
                ' details are rewritten before posting sees them. Each helper logs its own error
                ' and returns False, and throwing here sends every failure to the single rollback
                ' in the Catch.
                If Not SaveJobOrderHeader(cmd, docRef, ctx) Then
                    Throw New ApplicationException("SaveJobOrderHeader failed")
                End If

                ' All existing lines are deleted first, so the insert that follows is a full
                ' replacement. An edited document keeps no removed lines, and saving again does
                ' not duplicate lines.
                If Not DeleteJobOrderDetails(cmd, docRef) Then
                    Throw New ApplicationException("DeleteJobOrderDetails failed")
                End If

                If Not SaveJobOrderDetails(cmd, docRef, ctx) Then
                    Throw New ApplicationException("SaveJobOrderDetails failed")
                End If

                ' Only status P, in either letter case, triggers posting and invoicing; any other
                ' status just saves the card.
                If String.Equals(ctx.Status, "P", StringComparison.OrdinalIgnoreCase) Then
                    If ctx.HandlePostingAndInvoice Is Nothing Then
                        Throw New ApplicationException("HandlePostingAndInvoice delegate is missing")
                    End If

                    ' The delegate receives the shared command and the active transaction. A False
                    ' result is treated as a handled refusal: the owned transaction is rolled back
                    ' and False is returned without logging, while exceptions go to the Catch
                    ' below.
                    If Not ctx.HandlePostingAndInvoice.Invoke(cmd, tran, docRef) Then
                        If ownTran IsNot Nothing Then
                            Try : ownTran.Rollback() : Catch : End Try
                        End If
                        Return False
                    End If
                End If

                If ownTran IsNot Nothing Then ownTran.Commit()

                savedDocRef = docRef
                Return True
            End Using

        Catch ex As Exception
            If ownTran IsNot Nothing Then
                Try : ownTran.Rollback() : Catch : End Try
            End If
            ' The logged context is the model's docRef, which is still blank when the failure hits
            ' a document whose reference was being generated.
            HandleError("VehicleCardDocumentRepository.Save", ex, "docRef=" & ctx.docRef)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A reference already on the model means an existing document and is reused as is. Only a
    ''' blank one asks LanriDex.Auto_Generate for a new number from the document type and branch.
    ''' Errors yield an empty string, which Save turns into an exception and a rollback.
    ''' </summary>
    Private Shared Function GetOrCreateDocRef(cmd As SqlCommand, ctx As VehicleJobOrderModel) As String
        Try
            If ctx Is Nothing Then Return ""
            If Not String.IsNullOrWhiteSpace(ctx.docRef) Then Return ctx.docRef
            Return LanriDex.Auto_Generate(cmd, ctx.DocType, ctx.BranchCode)
        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.GetOrCreateDocRef", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Upserts the master row keyed by doc_ref plus branch_code, using a COUNT to choose INSERT or
    ''' UPDATE within one batch. doc_type is written only by the INSERT, so a later save leaves an
    ''' existing document's type unchanged.
    ''' </summary>
    Private Shared Function SaveJobOrderHeader(cmd As SqlCommand,
                                               docRef As String,
                                               ctx As VehicleJobOrderModel) As Boolean
        If cmd Is Nothing OrElse ctx Is Nothing OrElse String.IsNullOrWhiteSpace(docRef) Then Return False
        Try
            cmd.Parameters.Clear()

            cmd.CommandText =
"DECLARE @counter INT;
SELECT @counter = COUNT(*)
FROM vehicle_job_order_master
WHERE doc_ref=@doc_ref AND branch_code=@branch_code;

IF @counter = 0
    INSERT INTO vehicle_job_order_master
    (doc_ref, branch_code, doc_date, vehicle_no, board_no, brand, model, vehicle_type,
     vehicle_color, counter_km, cust_code, cust_name, status, isue_list, note, issue_image,
     doc_type, computer_machine, computer_machine_per, gear, difference_revers, chassise,
     body, double_gear)
    VALUES
    (@doc_ref,@branch_code,@doc_date,@vehicle_no,@board_no,@brand,@model,@vehicle_type,
     @vehicle_color,@counter_km,@cust_code,@cust_name,@status,@isue_list,@note,@issue_image,
     @doc_type,@computer_machine,@computer_machine_per,@gear,@difference_revers,@chassise,
     @body,@double_gear);
ELSE
    UPDATE vehicle_job_order_master SET
doc_date=@doc_date,
        vehicle_no=@vehicle_no,
        board_no=@board_no,
        brand=@brand,
        model=@model,
        vehicle_type=@vehicle_type,
        vehicle_color=@vehicle_color,
        counter_km=@counter_km,
        cust_code=@cust_code,
        cust_name=@cust_name,
        status=@status,
        isue_list=@isue_list,
        note=@note,
        issue_image=@issue_image,
        computer_machine=@computer_machine,
        computer_machine_per=@computer_machine_per,
        gear=@gear,
        difference_revers=@difference_revers,
        chassise=@chassise,
        body=@body,
        double_gear=@double_gear
    WHERE doc_ref=@doc_ref AND branch_code=@branch_code;"

            ' The image is stored as the text returned by the model's conversion delegate. With no
            ' image the parameter is NULL, and the UPDATE branch then clears any image stored
            ' before.
            Dim issueImageValue As Object = DBNull.Value
            If ctx.IssueImage IsNot Nothing Then
                If ctx.ConvertImageToBase64 Is Nothing Then
                    Throw New ApplicationException("ConvertImageToBase64 delegate is missing")
                End If
                ' A missing format defaults to JPEG.
                Dim imgFormat As ImageFormat = If(ctx.IssueImageFormat, ImageFormat.Jpeg)
                issueImageValue = DbVal(ctx.ConvertImageToBase64.Invoke(ctx.IssueImage, imgFormat))
            End If

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", docRef)
            ' DbVal turns Nothing and blank strings into DBNull, so empty text fields are stored
            ' as NULL rather than as empty strings.
            cmd.Parameters.AddWithValue("@doc_type", DbVal(ctx.DocType))
            cmd.Parameters.AddWithValue("@branch_code", DbVal(ctx.BranchCode))
            cmd.Parameters.AddWithValue("@vehicle_no", DbVal(ctx.VehicleNo))
            cmd.Parameters.AddWithValue("@board_no", DbVal(ctx.BoardNo))
            cmd.Parameters.AddWithValue("@brand", DbVal(ctx.Brand))
            cmd.Parameters.AddWithValue("@model", DbVal(ctx.Model))
            cmd.Parameters.AddWithValue("@vehicle_type", DbVal(ctx.VehicleType))
            cmd.Parameters.AddWithValue("@vehicle_color", DbVal(ctx.VehicleColor))
            cmd.Parameters.AddWithValue("@counter_km", DbVal(ctx.CounterKm))
            cmd.Parameters.AddWithValue("@cust_code", DbVal(ctx.CustCode))
            cmd.Parameters.AddWithValue("@cust_name", DbVal(ctx.CustName))
            cmd.Parameters.AddWithValue("@status", DbVal(ctx.Status))
            cmd.Parameters.AddWithValue("@isue_list", DbVal(ctx.IssueList))
            cmd.Parameters.AddWithValue("@note", DbVal(ctx.Note))
            cmd.Parameters.AddWithValue("@issue_image", issueImageValue)
            cmd.Parameters.AddWithValue("@computer_machine", DbVal(ctx.ComputerMachine))
            cmd.Parameters.AddWithValue("@gear", DbVal(ctx.Gear))
            cmd.Parameters.AddWithValue("@difference_revers", DbVal(ctx.DifferenceRevers))
            cmd.Parameters.AddWithValue("@chassise", DbVal(ctx.Chassise))
            cmd.Parameters.AddWithValue("@body", DbVal(ctx.Body))
            cmd.Parameters.AddWithValue("@double_gear", DbVal(ctx.DoubleGear))
            ' Typed explicitly as DateTime instead of leaving the type to AddWithValue inference.
            cmd.Parameters.Add("@doc_date", SqlDbType.DateTime).Value = ctx.DocDate
            ' Declared as decimal(18,3), the same shape used for the amounts elsewhere in this
            ' class.
            Dim pctParam = cmd.Parameters.Add("@computer_machine_per", SqlDbType.Decimal)
            pctParam.Precision = 18
            pctParam.Scale = 3
            pctParam.Value = DbVal(ctx.ComputerMachinePerc)

            For Each paramName In {"@total_amt", "@total_disc", "@vat_amt", "@vat_perc", "@net_amt"}
                Dim p = cmd.Parameters.Add(paramName, SqlDbType.Decimal)
                p.Precision = 18 : p.Scale = 3
                p.Value = 0D
            Next
            cmd.Parameters.Add("@vat_mode", SqlDbType.Int).Value = 0

            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.SaveJobOrderHeader", ex, "docRef=" & docRef)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes by doc_ref alone, unlike the header, which also keys on branch_code. Every detail
    ''' row with this reference is removed whatever its branch.
    ''' </summary>
    Private Shared Function DeleteJobOrderDetails(cmd As SqlCommand, docRef As String) As Boolean
        If cmd Is Nothing OrElse String.IsNullOrWhiteSpace(docRef) Then Return False
        Try
            cmd.Parameters.Clear()
            cmd.CommandText = "DELETE vehicle_job_order_detail WHERE doc_ref=@doc_ref;"
            AddParam(cmd, "@doc_ref", SqlDbType.VarChar, 50, docRef)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.DeleteJobOrderDetails", ex, "docRef=" & docRef)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row for each item that has a barcode and collects a matching stock
    ''' transaction for each inserted row. The whole batch then goes to stock processing on the same
    ''' command, so stock changes join the save's transaction. A missing or empty item list returns
    ''' True, which leaves the document with no lines after the earlier delete.
    ''' </summary>
    Private Shared Function SaveJobOrderDetails(cmd As SqlCommand,
                                                docRef As String,
                                                ctx As VehicleJobOrderModel) As Boolean
        If cmd Is Nothing OrElse ctx Is Nothing OrElse String.IsNullOrWhiteSpace(docRef) Then Return False
        Try
            Dim dataItem As List(Of BillTransaction) = ctx.Items
            If dataItem Is Nothing OrElse dataItem.Count = 0 Then Return True

            Dim stockTrns As New List(Of Inventory.ScTranModel)(dataItem.Count)

            ' The explicitly selected inventory location wins. Otherwise the model's default
            ' location is used for every line and every stock movement.
            Dim locationCode As String =
            If(String.IsNullOrWhiteSpace(ctx.SelectedInventoryCode), ctx.DefaultLocationCode, ctx.SelectedInventoryCode)
            If String.IsNullOrWhiteSpace(locationCode) Then locationCode = ctx.DefaultLocationCode

            ' Set once before the loop, and only the parameters are rebuilt for each item.
            ' Literals fix LINE_TYPE to 'S' and DISC_PERC and disc_amt_loc to 0, and single_price
            ' reuses the line total parameter @LOC_TOT_AMT.
            cmd.CommandText =
"INSERT INTO vehicle_job_order_detail
(from_trn,from_doc_ref,total_line_discount,total_cost,vat_mode,barcode,vat_amt,item_cost,
 DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY,ITEM_FACTOR,
 DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,
 disc_amt_loc,single_price,comment,local_price,package_trn,
 sales_man_code,sales_man_perc,sales_man_amt)
VALUES
(@from_trn,@from_doc_ref,@total_line_discount,@total_cost,@vat_mode,@barcode,@vat_amt,@item_cost,
 @DOC_REF,'S',@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY,@FACTOR,
 @DISC_AMT,0,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,
 0,@LOC_TOT_AMT,@comment,@local_price,@package_trn,
 @sales_man_code,@sales_man_perc,@sales_man_amt);"

            For Each item In dataItem
                ' Lines without a barcode are skipped entirely: they are neither stored nor sent
                ' to stock processing.
                If item Is Nothing Then Continue For
                If String.IsNullOrWhiteSpace(item.Barcode) Then Continue For

                cmd.Parameters.Clear()
                AddParam(cmd, "@DOC_REF", SqlDbType.VarChar, 50, docRef)
                AddParam(cmd, "@LOCN_CODE", SqlDbType.VarChar, 20, DbVal(locationCode))
                AddParam(cmd, "@ITEM_CODE", SqlDbType.VarChar, 50, DbVal(item.ItemCode))
                AddParam(cmd, "@ITEM_DESCR", SqlDbType.NVarChar, 250, DbVal(item.ItemEnName))
                ' A blank unit is stored as PCS, while the stock transaction below receives
                ' item.Unit unchanged.
                AddParam(cmd, "@ITEM_UNIT", SqlDbType.VarChar, 20, DbVal(If(String.IsNullOrWhiteSpace(item.Unit), "PCS", item.Unit)))
                AddParam(cmd, "@ITEM_QTY", SqlDbType.Decimal, item.Qty, 18, 3)
                ' A factor of zero or less is stored as 1.
                AddParam(cmd, "@FACTOR", SqlDbType.Decimal, If(item.Factor <= 0, 1D, item.Factor), 18, 6)
                ' The unit price fills ITEM_PRICE, ITEM_PRICE_FOR and local_price, and NetPrice
                ' fills both total columns. MapDocumentItems reads back local_price and
                ' loc_tot_amt.
                AddParam(cmd, "@ITEM_PRICE", SqlDbType.Decimal, item.UnitPrice, 18, 3)
                AddParam(cmd, "@ITEM_PRICE_FOR", SqlDbType.Decimal, item.UnitPrice, 18, 3)
                AddParam(cmd, "@LOC_TOT_AMT", SqlDbType.Decimal, item.NetPrice, 18, 3)
                AddParam(cmd, "@FOR_TOT_AMT", SqlDbType.Decimal, item.NetPrice, 18, 3)

                ' DISC_AMT holds the discount per unit and total_line_discount holds the line
                ' total. For example, a Discount of 6 on Qty 3 gives 2. Qty 0 leaves 0, because
                ' decimal division by zero would throw.
                Dim discAmtPerUnit As Decimal = 0D
                If item.Qty <> 0 Then discAmtPerUnit = item.Discount / item.Qty
                AddParam(cmd, "@DISC_AMT", SqlDbType.Decimal, discAmtPerUnit, 18, 3)

                AddParam(cmd, "@total_line_discount", SqlDbType.Decimal, item.Discount, 18, 3)
                AddParam(cmd, "@vat_amt", SqlDbType.Decimal, item.VatAmt, 18, 3)
                AddParam(cmd, "@vat_mode", SqlDbType.Int, DbVal(item.VatMode))
                AddParam(cmd, "@barcode", SqlDbType.VarChar, 50, DbVal(item.Barcode))
                ' Cost fills both total_cost and item_cost.
                AddParam(cmd, "@total_cost", SqlDbType.Decimal, item.Cost, 18, 3)
                AddParam(cmd, "@item_cost", SqlDbType.Decimal, item.Cost, 18, 3)
                AddParam(cmd, "@from_doc_ref", SqlDbType.VarChar, 50, DbVal(item.fromDocRef))
                AddParam(cmd, "@from_trn", SqlDbType.Int, DbVal(item.fromTranID))
                AddParam(cmd, "@package_trn", SqlDbType.Int, 0)
                AddParam(cmd, "@comment", SqlDbType.NVarChar, -1, DbVal(item.itemNote))
                AddParam(cmd, "@local_price", SqlDbType.Decimal, item.UnitPrice, 18, 3)
                AddParam(cmd, "@sales_man_code", SqlDbType.VarChar, 50, DbVal(item.SalesRep))
                AddParam(cmd, "@sales_man_perc", SqlDbType.Decimal, 0D, 18, 3)
                AddParam(cmd, "@sales_man_amt", SqlDbType.Decimal, 0D, 18, 3)

                cmd.ExecuteNonQuery()

                ' Added only after the row insert has succeeded, using the header's date, type and
                ' customer. Cost is converted to Double for the stock model.
                stockTrns.Add(New Inventory.ScTranModel With {
                    .DOC_REF = docRef,
                    .DOC_DATE = ctx.DocDate,
                    .DOC_TYPE = ctx.DocType,
                    .CUS_SUPP = ctx.CustCode,
                    .QTY = item.Qty,
                    .ITEM = item.ItemCode,
                    .LOCN_CODE = locationCode,
                    .PRICE = item.UnitPrice,
                    .COST = CDbl(item.Cost),
                    .UNIT = item.Unit
                })
            Next

            If stockTrns.Count > 0 Then
                ' Runs once for the whole batch after all inserts, through the same command and
                ' transaction. An exception here is caught below and makes Save fail.
                Inventory.InventoryStockProcess.ProcessStock(stockTrns, cmd)
            End If

            Return True
        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.SaveJobOrderDetails", ex, "docRef=" & docRef)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps Nothing and empty or whitespace-only strings to DBNull.Value. Other values, including 0
    ''' and False, pass through unchanged.
    ''' </summary>
    Private Shared Function DbVal(value As Object) As Object
        If value Is Nothing Then Return DBNull.Value
        If TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value)) Then Return DBNull.Value
        Return value
    End Function

    ''' <summary>
    ''' Size and precision are left for SqlClient to infer, and Nothing becomes DBNull.
    ''' </summary>
    Private Shared Sub AddParam(cmd As SqlCommand, name As String, dbType As SqlDbType, value As Object)
        Dim p = cmd.Parameters.Add(name, dbType)
        p.Value = If(value Is Nothing, DBNull.Value, value)
    End Sub

    Private Shared Sub AddParam(cmd As SqlCommand, name As String, dbType As SqlDbType, size As Integer, value As Object)
        Dim p = cmd.Parameters.Add(name, dbType)
        If size > 0 Then p.Size = size
        p.Value = If(value Is Nothing, DBNull.Value, value)
    End Sub

    ''' <summary>
    ''' Overload resolution picks this one for Decimal values. A Decimal cannot be Nothing, so it
    ''' needs no DBNull mapping.
    ''' </summary>
    Private Shared Sub AddParam(cmd As SqlCommand, name As String, dbType As SqlDbType,
                             value As Decimal, precision As Byte, scale As Byte)
        Dim p = cmd.Parameters.Add(name, dbType)
        p.Precision = precision : p.Scale = scale
        p.Value = value
    End Sub

    ''' <summary>
    ''' Same as the Decimal overload but takes an Object value and maps Nothing to DBNull.
    ''' </summary>
    Private Shared Sub AddParam(cmd As SqlCommand, name As String, dbType As SqlDbType,
                             value As Object, precision As Byte, scale As Byte)
        Dim p = cmd.Parameters.Add(name, dbType)
        p.Precision = precision : p.Scale = scale
        p.Value = If(value Is Nothing, DBNull.Value, value)
    End Sub

#End Region

#Region "LoadDocument"

    ''' <summary>
    ''' Loads one document with a single batch of three statements. The master row is matched on
    ''' doc_ref and doc_type (with an extra empty qr column), the detail rows on doc_ref alone, and
    ''' the company result returns every row of COMPANY_MASTER. Returns True only when a master row
    ''' exists. If none is found, dstDoc still gets the filled DataSet and documentMaster stays
    ''' Nothing. On an exception both out values stay Nothing.
    ''' </summary>
    Public Shared Function LoadDocument(con As SqlConnection,
                                        docRef As String,
                                        docType As String,
                                        ByRef dstDoc As DataSet,
                                        ByRef documentMaster As VehicleCardDocumentMasterModel) As Boolean
        dstDoc = Nothing
        documentMaster = Nothing

        If String.IsNullOrWhiteSpace(docRef) OrElse String.IsNullOrWhiteSpace(docType) Then Return False
        If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False

        Try
            Using cmd As New SqlCommand(
"
SELECT *, '' AS qr
FROM vehicle_job_order_master
WHERE doc_ref = @doc_ref AND doc_type = @doc_type;

SELECT *
FROM vehicle_job_order_detail
WHERE doc_ref = @doc_ref;

SELECT 
    CODE, NAME, CON_NAME, LIC_NO, DESG, TEL, TEL2,
    MOBILE, FAX, BOBOX, CITY, COUNTRY, company_vat_ref
FROM COMPANY_MASTER;",
                con)
                cmd.CommandTimeout = CmdTimeoutSeconds
                ' Inputs are trimmed, so stray spaces in the caller's values don't cause a missed
                ' match.
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = docRef.Trim()
                cmd.Parameters.Add("@doc_type", SqlDbType.VarChar, 30).Value = docType.Trim()

                Dim ds As New DataSet()
                Using da As New SqlDataAdapter(cmd)
                    ' Fill creates one table per result set, named Table, Table1 and Table2 by
                    ' default. They are renamed below so consumers can find them by name.
                    da.Fill(ds)
                End Using

                If ds.Tables.Count < 2 OrElse ds.Tables(0).Rows.Count = 0 Then
                    dstDoc = ds
                    Return False
                End If

                ds.Tables(0).TableName = "vehicle_job_order_master"
                ds.Tables(1).TableName = "vehicle_job_order_detail"
                If ds.Tables.Count > 2 Then
                    ds.Tables(2).TableName = "COMPANY_MASTER"
                End If

                ' Only the first master row is mapped, and the item list comes from the detail
                ' table.
                Dim master As VehicleCardDocumentMasterModel = MapDocumentMaster(ds.Tables(0).Rows(0))
                master.items = MapDocumentItems(ds.Tables(1))

                dstDoc = ds
                documentMaster = master
                Return True
            End Using

        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.LoadDocument", ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each column goes through ColValue and a ValueParse default, so a missing column takes the
    ''' default given. If an exception still occurs, it is logged and the partly filled model is
    ''' returned instead of Nothing.
    ''' </summary>
    Private Shared Function MapDocumentMaster(dr As DataRow) As VehicleCardDocumentMasterModel
        Dim m As New VehicleCardDocumentMasterModel

        Try
            Dim customerMaster As New CustomerMaster With {
                .CustomerCode = ValueParse.ToStr(ColValue(dr, "cust_code"), ""),
                .Name = ValueParse.ToStr(ColValue(dr, "cust_name"), "")
            }

            ' Now is passed as the default and used again if no date value comes back.
            Dim docDate As Date? = ValueParse.ToDate(ColValue(dr, "doc_date"), Now)

            With m
                .entityMaster = customerMaster

                .docRef = ValueParse.ToStr(ColValue(dr, "doc_ref"), "")
                .branchCode = ValueParse.ToStr(ColValue(dr, "branch_code"), "")
                .docDate = If(docDate.HasValue, docDate.Value, Now)
                .status = ValueParse.ToStr(ColValue(dr, "status"), "")
                .docType = ValueParse.ToStr(ColValue(dr, "doc_type"), "")

                .VehicleNo = ValueParse.ToStr(ColValue(dr, "vehicle_no"), "")
                .BoardNo = ValueParse.ToStr(ColValue(dr, "board_no"), "")
                .Brand = ValueParse.ToStr(ColValue(dr, "brand"), "")
                .Model = ValueParse.ToStr(ColValue(dr, "model"), "")
                .VehicleType = ValueParse.ToStr(ColValue(dr, "vehicle_type"), "")
                .VehicleColor = ValueParse.ToStr(ColValue(dr, "vehicle_color"), "")
                .CounterKm = ValueParse.ToDec(ColValue(dr, "counter_km"), 0)
                .IssueList = ValueParse.ToStr(ColValue(dr, "isue_list"), "")
                .Note = ValueParse.ToStr(ColValue(dr, "note"), "")
                ' Read back as the text that SaveJobOrderHeader stored, not as an image object.
                .IssueImage = ValueParse.ToStr(ColValue(dr, "issue_image"), "")
                .ComputerMachine = ValueParse.ToStr(ColValue(dr, "computer_machine"), "")
                .ComputerMachinePerc = ValueParse.ToDec(ColValue(dr, "computer_machine_per"), 0)
                .Gear = ValueParse.ToStr(ColValue(dr, "gear"), "")
                .DifferenceRevers = ValueParse.ToStr(ColValue(dr, "difference_revers"), "")
                .Chassise = ValueParse.ToStr(ColValue(dr, "chassise"), "")
                .Body = ValueParse.ToStr(ColValue(dr, "body"), "")
                .DoubleGear = ValueParse.ToStr(ColValue(dr, "double_gear"), "")
            End With

        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.MapDocumentMaster", ex)
        End Try

        Return m
    End Function

    ''' <summary>
    ''' Maps each detail row to a BillTransaction. On an exception the items mapped so far are
    ''' returned.
    ''' </summary>
    Private Shared Function MapDocumentItems(dt As DataTable) As List(Of BillTransaction)
        Dim items As New List(Of BillTransaction)

        Try
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return items

            ' Factor is read back as stored, with 0 as the default, and VatMode is read as an
            ' integer and turned into text. TranId comes from the trn column, which the insert in
            ' SaveJobOrderDetails does not supply.
            For Each dr As DataRow In dt.Rows
                ' The raw cells are kept so the fallback below can test local_price and item_cost
                ' before choosing a source.
                Dim localPrice = ColValue(dr, "local_price")
                Dim itemPrice = ColValue(dr, "item_price")
                Dim itemCost = ColValue(dr, "item_cost")
                Dim totalCost = ColValue(dr, "total_cost")

                ' UnitPrice reads local_price and falls back to item_price only when local_price
                ' is null or empty. Cost does the same with item_cost and total_cost. SalesRep is
                ' read as text with an empty default.
                Dim item As New BillTransaction With {
                    .TranId = ValueParse.ToInt(ColValue(dr, "trn"), 0),
                    .ItemCode = ValueParse.ToStr(ColValue(dr, "item_code"), ""),
                    .ItemEnName = ValueParse.ToStr(ColValue(dr, "item_descr"), ""),
                    .Unit = ValueParse.ToStr(ColValue(dr, "item_unit"), ""),
                    .Qty = ValueParse.ToDec(ColValue(dr, "item_qty"), 0),
                    .Factor = ValueParse.ToDec(ColValue(dr, "item_factor"), 0),
                    .UnitPrice = ValueParse.ToDec(
                If(ValueParse.ToStr(localPrice, "") <> "", localPrice, itemPrice), 0),
                    .NetPrice = ValueParse.ToDec(ColValue(dr, "loc_tot_amt"), 0),
                    .Discount = ValueParse.ToDec(ColValue(dr, "total_line_discount"), 0),
                    .VatAmt = ValueParse.ToDec(ColValue(dr, "vat_amt"), 0),
                    .VatMode = ValueParse.ToInt(ColValue(dr, "vat_mode"), 0).ToString,
                    .Barcode = ValueParse.ToStr(ColValue(dr, "barcode"), ""),
                    .Cost = ValueParse.ToDec(
                If(ValueParse.ToStr(itemCost, "") <> "", itemCost, totalCost), 0),
                    .fromDocRef = ValueParse.ToStr(ColValue(dr, "from_doc_ref"), ""),
                    .fromTranID = ValueParse.ToInt(ColValue(dr, "from_trn"), 0),
                    .itemNote = ValueParse.ToStr(ColValue(dr, "comment"), ""),
                    .SalesRep = ValueParse.ToStr(ColValue(dr, "sales_man_code"), "")
                }

                items.Add(item)
            Next

        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.MapDocumentItems", ex)
        End Try

        Return items
    End Function

    ''' <summary>
    ''' Returns Nothing when the row or column is missing, so the ValueParse defaults apply, and
    ''' returns DBNull.Value for a NULL cell. DataColumnCollection lookups ignore letter case, so
    ''' item_code matches the ITEM_CODE column written by the insert.
    ''' </summary>
    Private Shared Function ColValue(dr As DataRow, colName As String) As Object
        Try
            If dr Is Nothing OrElse dr.Table Is Nothing Then Return Nothing
            If Not dr.Table.Columns.Contains(colName) Then Return Nothing
            Return dr(colName)
        Catch ex As Exception
            HandleError("VehicleCardDocumentRepository.ColValue." & colName, ex)
            Return Nothing
        End Try
    End Function

#End Region

End Class
