' Reads a sales invoice from SQL Server and maps it onto BillMasterModel. GetBill runs one
' two-statement batch into a DataSet: table 0 holds the header matched by document reference and
' branch, and table 1 holds the detail lines ordered by TRN. ToBill copies header fields into Bill
' and Customer and turns each detail row into a BillTransaction. Text and Number read columns
' defensively, so a missing column or a DBNull gives an empty string or 0 instead of an error.
Imports LanriDex
Imports System.Data.SqlClient

''' <summary>
''' Turns a back-office sales invoice (SO_IN_HEADER and its SO_IN_DETAIL lines) into the
''' BillMasterModel that the POS receipt templates print, so an invoice prints on the till's
''' receipt layout.
''' </summary>
Public NotInheritable Class BackOfficeBillConvertor
    ''' <summary>
    ''' The private constructor means only the shared members are used.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The detail query matches on DOC_REF alone; GetBill uses the lines only when the header,
    ''' which does match the branch, is found.
    ''' </summary>
    Private Const InvoiceSql As String =
"SELECT * FROM SO_IN_HEADER WHERE DOC_REF = @doc_ref AND branch_code = @branch_code;
SELECT d.* FROM SO_IN_DETAIL d WHERE d.DOC_REF = @doc_ref ORDER BY d.TRN;"

    ''' <summary>The invoice as a bill, or Nothing when it is not found.</summary>
    Public Shared Function GetBill(docRef As String, branchCode As String, con As SqlConnection) As BillMasterModel
        ' A missing connection or a blank reference returns Nothing without querying.
        If con Is Nothing OrElse String.IsNullOrWhiteSpace(docRef) Then Return Nothing
        ' A closed connection is opened here and left open; the caller still owns it.
        If con.State <> ConnectionState.Open Then con.Open()
        Dim ds As New DataSet()
        Using cmd As New SqlCommand(InvoiceSql, con)
            cmd.Parameters.AddWithValue("@doc_ref", docRef.Trim())
            ' A Nothing branch becomes an empty string, which matches only headers whose
            ' branch_code is empty.
            cmd.Parameters.AddWithValue("@branch_code", If(branchCode, String.Empty))
            Using da As New SqlDataAdapter(cmd)
                ' Filling from a two-statement command creates one DataTable per result set, in
                ' statement order.
                da.Fill(ds)
            End Using
        End Using
        ' Only the first matching header row is used.
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Return ToBill(ds.Tables(0).Rows(0), ds.Tables(1))
    End Function

    ''' <summary>The header row and detail lines as the POS bill model.</summary>
    Public Shared Function ToBill(header As DataRow, lines As DataTable) As BillMasterModel
        Dim model As New BillMasterModel()
        With model.Bill
            .BillNo = Text(header, "DOC_REF")
            .branchCode = Text(header, "branch_code")
            .NetAmt = Number(header, "TRAN_AMT")
            .DiscAmt = Number(header, "DISC_AMT")
            .VatAmt = Number(header, "vat_amt")
            ' Gross is rebuilt as net plus discount; for example, TRAN_AMT 9.500 and DISC_AMT
            ' 0.500 give Amt 10.000.
            .Amt = .NetAmt + .DiscAmt
            .LocCode = Text(header, "locn_code")
            .SalesMan = Text(header, "sales_man_name")
            .BillType = Text(header, "DOC_TYPE")
            ' When DOC_DATE is missing or null, SalesDate keeps the model's default.
            If header.Table.Columns.Contains("DOC_DATE") AndAlso Not IsDBNull(header("DOC_DATE")) Then .SalesDate = CDate(header("DOC_DATE"))
        End With
        model.Customer.CustomerCode = Text(header, "CUST_CODE")
        model.Customer.Name = Text(header, "CUST_NAME")
        model.Customer.Mobile = Text(header, "MOBILE")
        For Each d As DataRow In lines.Rows
            ' Number returns a Double, so each field is converted with CInt or CDec; absent
            ' columns become 0 or empty text.
            model.TranList.Add(New BillTransaction With {
                .TranId = CInt(Number(d, "TRN")),
                .BillNo = Text(d, "DOC_REF"),
                .ItemCode = Text(d, "ITEM_CODE"),
                .Barcode = Text(d, "barcode"),
                .Unit = Text(d, "ITEM_UNIT"),
                .ItemEnName = Text(d, "ITEM_DESCR"),
                .Factor = CDec(Number(d, "ITEM_FACTOR")),
                .Qty = CDec(Number(d, "ITEM_QTY")),
                .UnitPrice = CDec(Number(d, "ITEM_PRICE")),
                .Discount = CDec(Number(d, "DISC_AMT")),
                .NetPrice = CDec(Number(d, "LOC_TOT_AMT")),
                .VatAmt = CDec(Number(d, "vat_amt")),
                .TaxHeaderId = CInt(Number(d, "taxHeaderID")),
                .TaxPercentage = CDec(Number(d, "taxPercentage")),
                .vatCategory = Text(d, "vatCategory"),
                .itemNote = Text(d, "comment"),
                .isOldRecord = True})
        Next
        Return model
    End Function

    Private Shared Function Text(r As DataRow, column As String) As String
        ' Values are trimmed, so padded character columns come back without trailing spaces.
        If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return String.Empty
        Return Convert.ToString(r(column)).Trim()
    End Function

    Private Shared Function Number(r As DataRow, column As String) As Double
        If Not r.Table.Columns.Contains(column) OrElse IsDBNull(r(column)) Then Return 0
        Return Convert.ToDouble(r(column))
    End Function
End Class
