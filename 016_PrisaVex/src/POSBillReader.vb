' GetPOSBillDataset runs one five-statement batch and uses table mappings to give each result set
' a name. FillBillModel checks that a header row exists, builds the model from the tables with
' ToBillModel, and disposes the DataSet. ToBillModel reads the header and customer, then the
' lines, then the package and modifier rows, which it attaches to their parent lines, then
' payments and kids rows. Text and Number turn a missing column or a DBNull into "" or 0, so a
' schema without a column still loads.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Namespace Global.LanriDex

    ''' <summary>
    ''' Reads a saved POS bill back from the tables BillMasterService writes: bill_mast (header),
    ''' Transactions (lines; sub_tranid 0 for a line, the parent's tranid for its package and
    ''' modifier rows), pos_bill_payment and pos_kids_tran. GetPOSBillDataset gives the tables the
    ''' receipt and booking screens bind ("bill", "tran", "package", "payment", "kids");
    ''' FillBillModel turns them into the BillMasterModel the POS screens edit and print. The
    ''' caller's connection stays open.
    ''' </summary>
    Public NotInheritable Class POSBillReader
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The order of the five statements must match TableNames. The LEFT JOINs keep the bill row
        ''' when no customer or order mode matches, and the names then come back as DBNull.
        ''' </summary>
        Private Const BillSql As String =
"SELECT bm.*, cm.NAME AS cust_name, cm.MOBILE AS cust_mobile,
       (SELECT TOP 1 ca.full_address FROM cust_address_master ca WHERE ca.cust_code = bm.Cust_Id) AS cust_address,
       om.orderModeEnName, om.orderModeArname
FROM bill_mast bm
LEFT JOIN cust_master cm ON cm.CODE = bm.Cust_Id
LEFT JOIN OrderModesMaster om ON om.orderModeID = bm.orderMode
WHERE bm.bill_no = @bill_no AND bm.branch_code = @branch_code;
SELECT * FROM Transactions WHERE bill_no = @bill_no AND branch_code = @branch_code AND ISNULL(sub_tranid, 0) = 0 ORDER BY tranid;
SELECT * FROM Transactions WHERE bill_no = @bill_no AND branch_code = @branch_code AND ISNULL(sub_tranid, 0) <> 0 ORDER BY tranid;
SELECT * FROM pos_bill_payment WHERE bill_no = @bill_no AND branch_code = @branch_code;
SELECT * FROM pos_kids_tran WHERE bill_no = @bill_no AND branch_code = @branch_code;"

        ''' <summary>
        ''' Position i names result set i: "Table" becomes "bill", "Table1" becomes "tran", and so
        ''' on.
        ''' </summary>
        Private Shared ReadOnly TableNames As String() = {"bill", "tran", "package", "payment", "kids"}

        ''' <summary>
        ''' The bill's tables by name; Nothing when the bill number is blank or the read fails.
        ''' </summary>
        Public Shared Function GetPOSBillDataset(con As SqlConnection, billNo As String, branchCode As String) As DataSet
            If con Is Nothing OrElse String.IsNullOrWhiteSpace(billNo) Then Return Nothing
            Try
                ' The connection is opened here only if needed and is never closed, so it stays
                ' open for the caller.
                If con.State <> ConnectionState.Open Then con.Open()
                Using cmd As New SqlCommand(BillSql, con)
                    cmd.Parameters.Add("@bill_no", SqlDbType.VarChar, 50).Value = billNo.Trim()
                    ' A Nothing branch becomes an empty string, so only rows whose branch_code is
                    ' empty match.
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, String.Empty)
                    Using da As New SqlDataAdapter(cmd)
                        For i As Integer = 0 To TableNames.Length - 1
                            ' For example, i = 0 maps "Table" to "bill" and i = 3 maps "Table3" to
                            ' "payment".
                            da.TableMappings.Add(If(i = 0, "Table", "Table" & i), TableNames(i))
                        Next
                        Dim ds As New DataSet()
                        da.Fill(ds)
                        Return ds
                    End Using
                End Using
            Catch ex As Exception
                MsgBox("GetPOSBillDataset: " & ex.Message, MsgBoxStyle.Critical)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The saved bill as a model, its lines marked isOldRecord so a later submit updates
        ''' rather than inserts them. Nothing when the bill is not found.
        ''' </summary>
        Public Shared Function FillBillModel(con As SqlConnection, billNo As String, branchCode As String) As BillMasterModel
            Using ds = GetPOSBillDataset(con, billNo, branchCode)
                If ds Is Nothing OrElse ds.Tables("bill").Rows.Count = 0 Then Return Nothing
                Return ToBillModel(ds)
            End Using
        End Function

        ''' <summary>The model built from a bill's tables as GetPOSBillDataset names them.</summary>
        Public Shared Function ToBillModel(ds As DataSet) As BillMasterModel
            ' Only the first header row is read. Callers must make sure it exists, as
            ' FillBillModel does.
            Dim r As DataRow = ds.Tables("bill").Rows(0)
            Dim model As New BillMasterModel()
            With model.Bill
                .BillNo = Text(r, "bill_no")
                .branchCode = Text(r, "branch_code")
                .Amt = Number(r, "amt")
                .DiscAmt = Number(r, "disc_amt")
                .NetAmt = Number(r, "net_amt")
                .VatAmt = Number(r, "vat_amt")
                .VatPerc = Number(r, "vat_perc")
                .RoundAmt = Number(r, "round_amt")
                .Note = Text(r, "note")
                .VoucherNote = Text(r, "voucher_note")
                .LocCode = Text(r, "loc_code")
                .WaiterId = Text(r, "waiter_id")
                .WaiterPerc = Number(r, "waiter_perc")
                .SalesMan = Text(r, "sales_man")
                .BillModeRef = Text(r, "bill_mode_ref")
                .PosId = Text(r, "pos_id")
                ' Number returns a Double, and CInt rounds halves to even: 2.5 gives 2.
                .ShiftId = CInt(Number(r, "shift_id"))
                .orderMode = CInt(Number(r, "orderMode"))
                .orderModeEnName = Text(r, "orderModeEnName")
                .orderModeArname = Text(r, "orderModeArname")
                .BillType = Text(r, "BillType")
                .stampdatetime = Text(r, "stampdatetime")
                If r.Table.Columns.Contains("sales_date") AndAlso Not IsDBNull(r("sales_date")) Then .SalesDate = CDate(r("sales_date"))
            End With
            Dim custCode As String = Text(r, "Cust_Id")
            ' Customer fields are set only when Cust_Id is not blank; otherwise model.Customer
            ' stays as the model created it.
            If custCode <> "" Then
                model.Customer.CustomerCode = custCode
                model.Customer.Name = Text(r, "cust_name")
                model.Customer.Mobile = Text(r, "cust_mobile")
            End If

            For Each t As DataRow In ds.Tables("tran").Rows
                Dim line As New BillTransaction()
                FillLine(line, t)
                model.TranList.Add(line)
            Next
            ' Package rows are read after all lines, so the parent lookup can see every line. A
            ' child with sub_tranid 3 joins the line with tranid 3. A child with no matching
            ' parent stays only in PackageList.
            For Each t As DataRow In ds.Tables("package").Rows
                Dim child As New PackageItem()
                FillLine(child, t)
                model.PackageList.Add(child)
                Dim parent = model.TranList.Find(Function(x) x.TranId = child.SubTranId)
                If parent IsNot Nothing Then parent.Modifires.Add(child)
            Next
            For Each p As DataRow In ds.Tables("payment").Rows
                ' A bill_no that does not parse as a number gives 0, because Number returns 0 for
                ' unreadable text.
                model.PaymentList.Add(New PaymentDetail With {
                    .BillNo = CInt(Number(p, "bill_no")),
                    .PayMode = Text(p, "PAYMODE"),
                    .PaymentName = Text(p, "PAYMODE"),
                    .PAYMODETYPE = Text(p, "PAYMODETYPE"),
                    .PayType = Text(p, "paytype"),
                    .CardNo = Text(p, "card_no"),
                    .FcAmt = Number(p, "PAYFCAMT"),
                    .LcAmt = Number(p, "PAYamt"),
                    .PaymentGiven = Number(p, "PAYMENTGIVEN"),
                    .OtherBalance = Number(p, "BALANCE"),
                    .Rate = Number(p, "RATE")})
            Next
            For Each k As DataRow In ds.Tables("kids").Rows
                model.KidsList.Add(New KidsTransaction With {
                    .BillNo = CInt(Number(k, "bill_no")),
                    .BranchCode = Text(k, "Branch_Code"),
                    .TranId = CInt(Number(k, "tranid")),
                    .CustomerCode = Text(k, "cust_code"),
                    .Age = CInt(Number(k, "age")),
                    .Qty = Number(k, "qty"),
                    .NetPrice = Number(k, "net_price"),
                    .KidsName = Text(k, "kids_name"),
                    .InTime = If(IsDBNull(k("in_time")), Date.MinValue, CDate(k("in_time")))})
            Next
            Return model
        End Function

        ' The columns InsertBillTransactions writes, read back into the line.
        Private Shared Sub FillLine(line As BillTransaction, t As DataRow)
            ' FillLine fills lines and package rows alike, since PackageItem is passed as a
            ' BillTransaction. Unit_Name goes into ItemEnName.
            line.TranId = CInt(Number(t, "tranid"))
            line.SubTranId = CInt(Number(t, "sub_tranid"))
            line.BillNo = Text(t, "bill_no")
            line.ItemCode = Text(t, "item_code")
            line.Barcode = Text(t, "Barcode")
            line.Unit = Text(t, "Unit")
            line.ItemEnName = Text(t, "Unit_Name")
            line.Serial = Text(t, "serial")
            line.BookRef = Text(t, "book_ref")
            line.TranType = Text(t, "Tran_Type")
            line.Factor = CDec(Number(t, "factor"))
            line.Cost = CDec(Number(t, "COST"))
            line.Qty = CDec(Number(t, "Qty"))
            line.UnitPrice = CDec(Number(t, "Unit_Price"))
            line.Discount = CDec(Number(t, "amt_disc"))
            line.NetPrice = CDec(Number(t, "Net_Price"))
            line.VatAmt = CDec(Number(t, "vat_amt"))
            line.TaxHeaderId = CInt(Number(t, "taxHeaderID"))
            line.TaxPercentage = CDec(Number(t, "taxPercentage"))
            line.TaxList = Text(t, "taxList")
            line.TaxValues = Text(t, "taxValues")
            line.vatCategory = Text(t, "vatCategory")
            line.SalesMan = Text(t, "sales_man_name")
            line.SalesRep = Text(t, "sales_rep")
            line.RepPerc = CDec(Number(t, "rep_perc"))
            line.CommissionAmt = CDec(Number(t, "comision_amt"))
            line.PromotionDocRef = Text(t, "promotion_doc_ref")
            line.userID = Text(t, "userID")
            line.itemNote = Text(t, "itemNote")
            ' This flag is what makes a later submit update these lines rather than insert them.
            line.isOldRecord = True
        End Sub

        Private Shared Function Text(r As DataRow, column As String) As String
            ' A missing column and a DBNull both read as "", and any other value is trimmed.
            If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return String.Empty
            Return Convert.ToString(r(column)).Trim()
        End Function

        Private Shared Function Number(r As DataRow, column As String) As Double
            If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return 0
            Dim value As Double
            ' The value is written as invariant-culture text and parsed back. NumberStyles.Any
            ' accepts signs, separators and currency symbols. Text that does not parse leaves
            ' value at 0; for example "12.50" gives 12.5.
            Double.TryParse(Convert.ToString(r(column), System.Globalization.CultureInfo.InvariantCulture), System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, value)
            Return value
        End Function
    End Class

End Namespace
