Public NotInheritable Class SalesInvoiceReportDataService



    ''' <summary>
    ''' Holds no state; each call to GetDataSetSeparate gets its own connection from GetConnection
    ''' and disposes it at the end of its Using block.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Finds the first stack frame of the exception that reports a line number above zero, for use
    ''' in the error messages of the loaders; frames without symbol data report 0 and are passed
    ''' over.
    ''' </summary>
    Private Function GetErrLine(ex As Exception) As Integer

        Try


            Return New StackTrace(ex, True).GetFrames().
                          Select(Function(f) f.GetFileLineNumber()).
                          FirstOrDefault(Function(ln) ln > 0)

        Catch

            ' Any failure while reading the trace also yields 0, so building an error message
            ' never throws a second time.
            Return 0
        End Try

    End Function



#Region "Public Standard I/O"

    ''' <summary>
    ''' Filters that map directly to the parameters of the header query.
    ''' The query result is based on SO_IN_HEADER filters (doc_type/date/customer/item/branch/status).
    ''' </summary>
    Public Class Filters
        ''' <summary>
        ''' Compared with = in the header query, so a blank DocType becomes DBNull through AddParam
        ''' and then no header row can match.
        ''' </summary>
        Public Property DocType As String
        ''' <summary>
        ''' CodeFrom and CodeTo bound a BETWEEN on DOC_REF; a blank end falls back to the row's own
        ''' DOC_REF, which leaves that side of the range open.
        ''' </summary>
        Public Property CodeFrom As String
        Public Property CodeTo As String
        ''' <summary>
        ''' Sent as text and converted with CONVERT(datetime, ...) on the server, so a string the
        ''' server cannot parse makes the header query fail.
        ''' </summary>
        Public Property DateFrom As String   ' expect yyyy-MM-dd or any CONVERT(datetime, ...) acceptable string
        Public Property DateTo As String
        ''' <summary>
        ''' Despite the name, this is an exact match on CUST_CODE and not the start of a range.
        ''' </summary>
        Public Property CustFrom As String
        ''' <summary>
        ''' Used twice: in Load_Header it keeps only headers with at least one detail line of this
        ''' item, and in Load_Detail it keeps only that item's lines.
        ''' </summary>
        Public Property ItemFrom As String
        ''' <summary>
        ''' Blank means all branches; the query also checks for an empty string, though AddParam
        ''' already turns blank text into DBNull.
        ''' </summary>
        Public Property BranchCode As String
    End Class

#End Region


    ''' <summary>
    ''' Single form to load ALL required data for the Sales Invoice report.
    ''' - Each table is added separately.
    ''' - All SQL contains doc_ref filtering (no full-table selects).
    ''' - Use this DataSet as DataSource for CrystalReportViewer.
    ''' </summary>
    Public Function GetDataSetSeparate(sender As Object, f As Filters, biz As LanriDex.LanriDex.BusinessType, statusListSql As String) As DataSet
        ' Returned as it stands on the early exits, so the caller can get a DataSet holding only
        ' posmsg, or no tables at all when there is no connection.
        Dim dstRet As New DataSet()
        Try
            ' One connection serves every loader in turn; each command below sets CommandTimeout
            ' to 0, which means no time limit.
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Return dstRet

                ' 1) so_in_header
                Dim dtHeader As DataTable = Load_Header(con, f, statusListSql)
                ' Only a header table with rows is added; when nothing matches, the company master
                ' is still loaded so branch and company details are present.
                If dtHeader IsNot Nothing AndAlso dtHeader.Rows.Count > 0 Then
                    dstRet.Tables.Add(dtHeader)
                Else
                    ' No headers, skip loading detail and others
                    Load_Company_Master(con, dstRet)
                    Return dstRet
                End If

                ' The distinct DOC_REF list is the one key that every later query filters on.
                Dim docRefs As List(Of String) = ExtractDocRefs(dtHeader)
                ' Headers whose DOC_REF is null or empty are dropped by ExtractDocRefs, and if
                ' none remain only the company data is loaded.
                If docRefs Is Nothing OrElse docRefs.Count = 0 Then
                    Load_Company_Master(con, dstRet)
                    Return dstRet
                End If

                ' 2) detail (SO_IN_DETAIL) filtered by doc_ref
                Load_Detail(con, dstRet, docRefs, f)
                ' 3) company master
                Load_Company_Master(con, dstRet)


                ' 4) payment header (acc_receipt_voucher_header/details) filtered by doc_ref
                Load_Payments(con, dstRet, docRefs)
                ' Load_Payments above fills payment from posted receipt vouchers, while this call
                ' fills multi_payment from per-invoice payment rows; both filter on the same
                ' docRefs.
                Load_Multi_Payment(con, dstRet, docRefs)

                ' 5) doc terms
                Load_Doc_Terms(con, dstRet, docRefs)

                ' 6) header cargo
                Load_Header_Cargo(con, dstRet, docRefs)

                ' 7) freight master (linked from cargo)
                Load_Freight_Master(con, dstRet, docRefs)
                ' Addresses are found through the address_code on the header rows, so this needs
                ' only the doc ref list and not the header table.
                Load_Cust_Address_Master(con, dstRet, docRefs)
                ' Business-specific extras
                Load_Business_Extras(con, dstRet, docRefs, biz)
                ' Delivery method
                Load_sys_delivery_method(con, dstRet, docRefs)
                ' Runs last and returns rows only when the adjustment table exists in the
                ' database; the delivery method call just above skips itself when the Jewellery
                ' extras already filled sys_delivery_method.
                Load_doc_adjustment_trans(con, dstRet, docRefs)
            End Using
            ' Loaders that failed have already shown their message and added nothing, so the
            ' returned set can lack some tables.
            Return dstRet
        Catch ex As Exception
            ' Only errors outside the loaders reach this point, such as one raised while getting
            ' the connection; the partly filled DataSet is discarded and an empty one returned.
            Code.MsgBox("GetDataSetSeparate: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "GetDataSetSeparate", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New DataSet()
        End Try
    End Function

    ''' <summary>
    ''' Reads DOC_REF as text from every header row; Convert.ToString turns DBNull into an empty
    ''' string, which is then filtered out along with duplicates. For refs A, B, A and NULL the
    ''' result is A, B.
    ''' </summary>
    Private Function ExtractDocRefs(dtHeader As DataTable) As List(Of String)
        Try
            ' A missing table or a table without DOC_REF gives an empty list, which makes the
            ' caller load only company data.
            If dtHeader Is Nothing OrElse Not dtHeader.Columns.Contains("DOC_REF") Then Return New List(Of String)()
            Return dtHeader.AsEnumerable() _
                .Select(Function(r) Convert.ToString(r("DOC_REF"))) _
                .Where(Function(s) Not String.IsNullOrEmpty(s)) _
                .Distinct() _
                .ToList()
        Catch
            ' Any failure while reading the rows is treated the same as finding no refs.
            Return New List(Of String)()
        End Try
    End Function

#Region "Table Loaders (each adds its own DataTable and uses doc_ref filter)"

    ''' <summary>SO_IN_HEADER - filtered by user-provided params; used to derive doc_ref list.</summary>
    Private Function Load_Header(con As SqlClient.SqlConnection, f As Filters, statusListSql As String) As DataTable
        ' The table is named SO_IN_HEADER so it keeps that name when the caller adds it to the
        ' DataSet.
        Dim dt As New DataTable("SO_IN_HEADER")
        Try
            If con Is Nothing Then Return dt
            ' Each optional filter uses ISNULL(@p, column), so a DBNull parameter compares the
            ' column with itself; rows whose column is NULL still drop out, because NULL BETWEEN
            ' NULL is not true. The cargo subquery collapses several cargo rows per doc_ref into
            ' one with MAX, so the join cannot repeat a header. statusListSql is placed verbatim
            ' after IN and must be a complete parenthesized list.
            Dim sqlHeader As String =
"SELECT
    -- header
    soh.DOC_REF, soh.DOC_DATE, soh.DOC_TYPE, soh.CUST_CODE, soh.USR, soh.branch_code,
    soh.address_code, soh.DUEDATE, soh.delivery_method_id, soh.TRAN_AMT, soh.DISC_AMT,
    soh.BASE_AMT, soh.vat_amt, soh.vated_amt, soh.cust_ref, soh.LPO_NO, soh.lpo_ref, soh.ANAL1,
    soh.Sales_man, soh.sales_man_name, soh.customer_balance, soh.CURR, soh.RATE,
    soh.status, soh.stampdatetime,
    (select User_Name from usermast where User_Id=soh.USR) as userName,
    ISNULL(soh.payment_acc_ref, N'0') AS payment_acc_ref,
    (select acc_name from acc_master where  acc_master.acc_ref=soh.payment_acc_ref) AS payment_acc_name,
    N'' AS arabicnum,
    N'' AS qr,
    -- billing customer (cust_master)
    cm.NAME  AS CUST_NAME,
    cm.TEL,
    cm.MOBILE,
    cm.EMAIL AS cust_mail,
    cm.fax   AS cust_fax,
    cm.vat_ref as customerVatNumber,
    cm.ID as customerCRNo,

    -- cargo summary (single row per doc_ref)
    cargo.freight_code,
    cargo.to_cust_code,

    -- cargo 'to' customer
    cm_to.NAME AS to_cust_name

FROM SO_IN_HEADER soh
LEFT JOIN cust_master cm
       ON soh.CUST_CODE = cm.CODE

LEFT JOIN (
    SELECT doc_ref,
           MAX(freight_code) AS freight_code,
           MAX(to_cust_code) AS to_cust_code
    FROM so_in_header_cargo
    GROUP BY doc_ref
) cargo
       ON cargo.doc_ref = soh.DOC_REF

LEFT JOIN cust_master cm_to
       ON cm_to.CODE = cargo.to_cust_code

WHERE
    soh.DOC_TYPE = @doc_type AND
    soh.DOC_REF BETWEEN ISNULL(@codef, soh.DOC_REF) AND ISNULL(@codet, soh.DOC_REF) AND
    soh.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), soh.DOC_DATE) AND ISNULL(CONVERT(datetime, @datet), soh.DOC_DATE) AND
    soh.CUST_CODE = ISNULL(@custfrom, soh.CUST_CODE) AND
    (@itemf IS NULL OR EXISTS (
        SELECT 1
        FROM SO_IN_DETAIL sid
        WHERE sid.DOC_REF = soh.DOC_REF
          AND sid.ITEM_CODE = @itemf
    )) AND
    (@branch_code IS NULL OR @branch_code = '' OR soh.branch_code = @branch_code) AND
    soh.status IN " & statusListSql & "
ORDER BY soh.stampdatetime;"

            ' it is required that the caller provides at least basic filters (DocType, dates) to avoid heavy loads.
            Using cmd As New SqlClient.SqlCommand(sqlHeader, con)


                ' No command time limit, so a broad filter set can run as long as the server
                ' allows.
                cmd.CommandTimeout = 0
                ' Every filter goes through AddParam, so blank or whitespace values become DBNull
                ' and turn that filter off in the SQL.
                AddParam(cmd, "@doc_type", f.DocType)
                AddParam(cmd, "@codef", f.CodeFrom)
                AddParam(cmd, "@codet", f.CodeTo)
                AddParam(cmd, "@datef", f.DateFrom)
                AddParam(cmd, "@datet", f.DateTo)
                AddParam(cmd, "@custfrom", f.CustFrom)
                AddParam(cmd, "@itemf", f.ItemFrom)
                AddParam(cmd, "@branch_code", f.BranchCode)


                Using da As New SqlClient.SqlDataAdapter(cmd)
                    ' Columns come back under the aliases from the SELECT, such as CUST_NAME,
                    ' customerVatNumber and to_cust_name.
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        Catch ex As Exception
            ' The error is shown with the first known line number, and a fresh empty table is
            ' returned so the caller sees zero rows and loads only company data.
            Code.MsgBox("Load_Header: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Header", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New DataTable("SO_IN_HEADER")
        End Try
    End Function

    ''' <summary>SO_IN_DETAIL - filtered by doc_ref list.</summary>
    Private Sub Load_Detail(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String), f As Filters)
        ' Depends on the header step for docRefs; with none there is nothing to filter on, so no
        ' detail table is added.
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            ' Builds @d0 to @dN-1, one name per doc ref; the same prefix and list must go to
            ' AddInListParameters so that the names match.
            Dim inParams As String = BuildInListParameters("d", docRefs)

            ' The batch tables are RIGHT joined onto SO_IN_DETAIL, so every detail line is kept
            ' even without a batch, while a line with several matching batch transactions comes
            ' back once per batch. The retail subquery takes the highest RTL price per barcode.
            ' The @itemf test repeats the header's item filter at line level.
            Dim sqlDetail As String =
"SELECT sid.DOC_REF, sid.TRN, sid.LINE_TYPE, sid.ITEM_CODE, sid.ITEM_DESCR, sid.ITEM_UNIT, sid.ITEM_FACTOR, sid.ITEM_PRICE, sid.ITEM_PRICE_FOR, sid.FOR_TOT_AMT, sid.DISC_AMT AS DTL_DISC_AMT, sid.ITEM_QTY, 
                  sid.vat_amt AS tran_vat_amt, sid.total_line_discount, sid.total_cost, sid.vat_mode, sid.total, sid.local_price, sid.serv, sid.barcode, ISNULL(sid.comment, '') AS comment, sid.stampdatetime, sid.taxHeaderID, sid.taxList, sid.taxPercentage, 
                  sid.taxValues, sid.vatCategory, bc.descr AS barcode_caption, im.ar_descr AS ITEM_DESCR_AR, bim.batch_ref, bim.expire_date, bim.production_date, rtl.rtl_price AS other_price, @defDec AS Format, un.enName AS enMeasureName, 
                  un.arName AS arMeasureName
FROM     dbo.sc_batch_item_master AS bim RIGHT OUTER JOIN
                  dbo.sc_batch_item_trans AS bit ON bim.batch_ref = bit.batch_ref AND bim.item_code = bit.item_code RIGHT OUTER JOIN
                  dbo.SO_IN_DETAIL AS sid LEFT OUTER JOIN
                  dbo.SC_BAR_CODE AS bc ON bc.Bar_code = sid.barcode LEFT OUTER JOIN
                  dbo.SC_UNIT AS un ON un.CODE = sid.ITEM_UNIT LEFT OUTER JOIN
                  dbo.SC_MAST AS im ON im.code = sid.ITEM_CODE ON bit.doc_ref = sid.DOC_REF AND bit.tranid = sid.TRN LEFT OUTER JOIN
                      (SELECT barcode, MAX(CUR_PRICE) AS rtl_price
                       FROM      dbo.SO_sALES_DETAIL
                       WHERE   (Price_Code = 'RTL')
                       GROUP BY barcode) AS rtl ON rtl.barcode = sid.barcode

WHERE sid.DOC_REF IN (" & inParams & ")
  AND (@itemf IS NULL OR sid.ITEM_CODE = @itemf)
ORDER BY sid.stampdatetime;"

            Dim dtDetail As New DataTable("SO_IN_DETAIL")
            Using cmd As New SqlClient.SqlCommand(sqlDetail, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                AddParam(cmd, "@itemf", f.ItemFrom)

                ' The second argument of AddWithValue is the value, so the parameter is created
                ' holding SqlDbType.Int and then given Default_Currency_Decimal; the query returns
                ' it as the Format column on every row.
                cmd.Parameters.AddWithValue("@defDec", SqlDbType.Int).Value = Default_Currency_Decimal


                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dtDetail)
                End Using
            End Using

            ' Added only after a successful fill, so a failing query leaves SO_IN_DETAIL out of
            ' the DataSet.
            dst.Tables.Add(dtDetail)
        Catch ex As Exception
            Code.MsgBox("Load_Detail: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Detail", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads company, branch and posmsg text for the current Branch_Code, not for the branches of
    ''' the selected invoices, into a table named posmsg.
    ''' </summary>
    Private Sub Load_Company_Master(con As SqlClient.SqlConnection, dst As DataSet)
        Try
            If con Is Nothing Then Return
            ' The WHERE on Loc_id discards rows whose posmsg side is missing, so no row comes back
            ' for a branch that has no posmsg record.
            Using cmd As New SqlClient.SqlCommand("SELECT   posmsg.Loc_id as BranchCode, posmsg.Loc_name as BranchName, posmsg.HdLine1, posmsg.HdLine2, posmsg.HdLine3, posmsg.HdLine4, posmsg.Dline1, posmsg.Dline2, 
                         posmsg.Dline3, posmsg.Dline4, posmsg.ARNAME, COMPANY_MASTER.CODE, COMPANY_MASTER.NAME as CompanyEnName, COMPANY_MASTER.LIC_NO as CRNo, 
                         COMPANY_MASTER.TEL, COMPANY_MASTER.TEL2, COMPANY_MASTER.MOBILE, COMPANY_MASTER.CON_NAME, COMPANY_MASTER.ar_address, 
                         COMPANY_MASTER.en_address, COMPANY_MASTER.company_vat_ref, COMPANY_MASTER.ARNAME AS CompanyArName, sys_branch_master.branch_name, 
                         sys_branch_master.prefix, sys_branch_master.item_master_code
FROM         sys_branch_master RIGHT OUTER JOIN
                         COMPANY_MASTER ON sys_branch_master.company_code = COMPANY_MASTER.CODE LEFT OUTER JOIN
                         posmsg  ON sys_branch_master.branch_code = posmsg.Loc_id WHERE Loc_id = @branch", con)
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@branch", Branch_Code)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    ' Fill with a table name creates posmsg on first use; a second call on the
                    ' same DataSet would append rows to it.
                    da.Fill(dst, "posmsg")

                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Company_Master: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Company_Master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Only posted receipt vouchers (STATUS 'P') are used; invoices are linked through
    ''' collect_from_doc_ref on the detail, and one row comes back for each matching voucher detail
    ''' line.
    ''' </summary>
    Private Sub Load_Payments(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            Dim sql As String =
"SELECT h.doc_date, d.collect_from_doc_ref, h.doc_ref, h.pay_mode, h.method_name, h.bank_name,
        h.ref_no, h.ref_date, d.doc_tran_amt, d.amount
 FROM acc_receipt_voucher_details d
 INNER JOIN acc_receipt_voucher_header h ON d.doc_ref = h.doc_ref
 WHERE h.STATUS = 'P' AND d.collect_from_doc_ref IN (" & inParams & ");"


            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandTimeout = 0

                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "payment")
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Payments: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Payments", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the payment lines recorded against each invoice, with the account name and the name of
    ''' the user who entered them.
    ''' </summary>
    Private Sub Load_Multi_Payment(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' The INNER JOIN on UserMast drops any payment whose user_code has no user, while the
            ' account join is optional and leaves acc_name empty when there is no match.
            Dim sql As String = "SELECT  cl_sales_invoice_payment.id, cl_sales_invoice_payment.doc_ref, cl_sales_invoice_payment.branch_code, 
                  cl_sales_invoice_payment.amount, cl_sales_invoice_payment.payment_code, cl_sales_invoice_payment.payment_class, cl_sales_invoice_payment.payment_acc_ref, cl_sales_invoice_payment.cheque_ref, 
                  cl_sales_invoice_payment.cheque_date, cl_sales_invoice_payment.bank_name, cl_sales_invoice_payment.tran_type, cl_sales_invoice_payment.user_code, cl_sales_invoice_payment.pos_id, 
                  cl_sales_invoice_payment.stampdatetime, acc_master.acc_name, UserMast.User_Name
FROM     cl_sales_invoice_payment INNER JOIN
                  UserMast ON cl_sales_invoice_payment.user_code = UserMast.User_Id LEFT OUTER JOIN
                  acc_master ON cl_sales_invoice_payment.payment_acc_ref = acc_master.acc_ref  "

            ' The IN list is appended separately but uses the same @d names that are bound below.
            sql &= " where  cl_sales_invoice_payment.doc_ref    in (" & inParams & ")  ;"

            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandTimeout = 0

                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "multi_payment")
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("multi_payment: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "multi_payment", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>sc_doc_terms - filtered by doc_ref list.</summary>
    Private Sub Load_Doc_Terms(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        ' Terms are looked up by doc_ref only, so terms stored under a ref are returned whatever
        ' their doc_type or branch_code.
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' A document can have several terms rows, each carrying English and Arabic text.
            Dim sql As String =
"SELECT doc_ref, doc_type, branch_code, condition_en_details, condition_ar_details
 FROM sc_doc_terms
 WHERE doc_ref IN (" & inParams & ");"

            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "sc_doc_terms")
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Doc_Terms: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Doc_Terms", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>so_in_header_cargo - filtered by doc_ref list.</summary>
    Private Sub Load_Header_Cargo(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' Unlike the header query, which collapses cargo into one row per doc_ref with MAX,
            ' this table keeps every cargo row with the full sender and receiver details.
            Dim sql As String =
"SELECT doc_ref, freight_code, from_cust_code, from_cust_mobile, from_cust_address, from_country,
        to_cust_code, to_cust_mobile, to_cust_address, to_country
 FROM so_in_header_cargo
 WHERE doc_ref IN (" + inParams + ");"

            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "so_in_header_cargo")
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Header_Cargo: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Header_Cargo", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>sys_freight_master - joined by freight_code found in cargo for given doc_ref list.</summary>
    Private Sub Load_Freight_Master(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' Freight codes are found through the cargo table, so documents without cargo rows
            ' contribute none; each freight record comes back once however many invoices use it.
            Dim sql As String =
"SELECT fm.freight_code, fm.name, fm.address, fm.tel1, fm.tel2
 FROM sys_freight_master fm
 WHERE fm.freight_code IN (
     SELECT DISTINCT freight_code FROM so_in_header_cargo WHERE doc_ref IN (" + inParams + ")
 );"

            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "sys_freight_master")
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Freight_Master: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Freight_Master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up only the delivery methods chosen on the selected headers.
    ''' </summary>
    Private Sub Load_sys_delivery_method(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        Try
            If con Is Nothing Then Return
            ' The Jewellery extras may already have loaded this table with decoded images.
            If dst.Tables.Contains("sys_delivery_method") Then Return
            ' Checked after the table test, so an existing table wins even when the list is empty.
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' A header with a NULL delivery_method_id matches no method and adds nothing.
            Dim sqlAddress As String =
            "SELECT id, en_name, ar_name, img FROM sys_delivery_method WHERE id IN (SELECT DISTINCT delivery_method_id FROM SO_IN_HEADER WHERE doc_ref IN (" + inParams + "))"
            Using cmd As New SqlClient.SqlCommand(sqlAddress, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "sys_delivery_method")
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Load_sys_delivery_method: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_sys_delivery_method", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the delivery addresses referenced by the headers' address_code.
    ''' </summary>
    Private Sub Load_Cust_Address_Master(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))

        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' city can hold an ID or plain text; only all-digit values are cast and joined to
            ' sysCityMaster, otherwise the raw city text fills both name columns. Example: city
            ' '12' looks up cityID 12, while city 'North' shows North in both columns and an empty
            ' city gives no lookup. HR_NAT_MASTER is joined twice on the same code to take the
            ' English and the Arabic country name.
            Dim sqlAddress As String =
"SELECT
    cam.id,
    cam.address_code,
    cam.cust_code,
    cam.city,
    COALESCE(city_lookup.cityEnName, cam.city) AS cityEnName,
    COALESCE(city_lookup.cityArName, cam.city) AS cityArName,
    cam.block,
    cam.road,
    cam.building,
    cam.flat,
    cam.floor,
    cam.note,
    cam.full_address,
    cam.loc_li,
    cam.loc_it,
    cam.google_map_address,
    cam.address_name,
    cntryEn.NAme AS countryEnName,
    cntryAr.arName AS countryArName,
    cam.countryCode
FROM cust_address_master AS cam
LEFT JOIN sysCityMaster AS city_lookup
    ON city_lookup.cityID =
       CASE
         WHEN ISNUMERIC(cam.city) = 1 AND cam.city NOT LIKE '%[^0-9]%'
         THEN CAST(cam.city AS INT)
         ELSE NULL
       END
LEFT JOIN HR_NAT_MASTER cntryEn ON cntryEn.Alpha2code = cam.countryCode
LEFT JOIN HR_NAT_MASTER cntryAr ON cntryAr.Alpha2code = cam.countryCode 
WHERE cam.address_code IN (
    SELECT DISTINCT address_code
    FROM SO_IN_HEADER
    WHERE DOC_REF IN (" + inParams + ")
);"

            Using cmd As New SqlClient.SqlCommand(sqlAddress, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "cust_address_master")
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Load_Cust_Address_Master: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Cust_Address_Master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>Optional business-specific tables.</summary>
    Private Sub Load_Business_Extras(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String), biz As LanriDex.LanriDex.BusinessType)
        ' Each business type adds its own table names, so the report for one type can rely on
        ' tables that never appear for the others.
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)

            ' Only one branch runs per call, chosen by biz; a type not listed adds nothing.
            Select Case biz
                Case LanriDex.LanriDex.BusinessType.Concert
                    ' Concert rows link directly by the invoice doc_ref.
                    Dim sql As String = "SELECT * FROM concert_master WHERE doc_ref IN (" & inParams & ")"
                    Using cmd As New SqlClient.SqlCommand(sql, con)
                        cmd.CommandTimeout = 0
                        AddInListParameters(cmd, "d", docRefs)
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            da.Fill(dst, "concert_master")
                        End Using
                    End Using

                Case LanriDex.LanriDex.BusinessType.Dental_Lab
                    ' Dental lab job orders link through the from_doc_ref of the invoice's detail
                    ' lines, and closed_time is the latest closing time recorded for each job in
                    ' lab_job_order_status.
                    Dim sql As String = "SELECT *, (SELECT MAX(closed_time) FROM lab_job_order_status WHERE doc_ref = lab_job_order_master.doc_ref) AS closed_time FROM lab_job_order_master WHERE doc_ref IN (SELECT from_doc_ref FROM SO_IN_DETAIL WHERE doc_ref IN (" & inParams & "))"
                    Using cmd As New SqlClient.SqlCommand(sql, con)
                        cmd.CommandTimeout = 0
                        AddInListParameters(cmd, "d", docRefs)
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            da.Fill(dst, "lab_job_order_master")
                        End Using
                    End Using

                Case LanriDex.LanriDex.BusinessType.Jewellery
                    ' sc_jewellery_details (notes per item)
                    Dim sql As String = "SELECT item_code, note FROM sc_jewellery_details WHERE note IS NOT NULL AND ISNULL(note,'')<>'' AND item_code IN (SELECT barcode FROM SO_IN_DETAIL WHERE doc_ref IN (" & inParams & "))"
                    Using cmd As New SqlClient.SqlCommand(sql, con)
                        cmd.CommandTimeout = 0
                        AddInListParameters(cmd, "d", docRefs)
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            da.Fill(dst, "jewelery_details_note")
                        End Using
                    End Using

                    ' sc_jewelery_specifications (details about item)

                    Dim sqlDetail As String = "SELECT *, '' AS record_note FROM sc_jewelery_specifications WHERE CONVERT(VARCHAR(50), product_no) IN (SELECT barcode FROM SO_IN_DETAIL WHERE doc_ref IN (" & inParams & "))"
                    Using cmd2 As New SqlClient.SqlCommand(sqlDetail, con)
                        cmd2.CommandTimeout = 0
                        AddInListParameters(cmd2, "d", docRefs)
                        Using da2 As New SqlClient.SqlDataAdapter(cmd2)
                            da2.Fill(dst, "jewelery_details")
                        End Using
                    End Using

                    ' Merges the notes into each specification row in memory, keyed by item_code
                    ' when that column exists and otherwise by product_no. Example: notes 'A' and
                    ' 'B' for the same code give record_note 'A|B'; with no notes it becomes an
                    ' empty string.
                    If dst.Tables.Contains("jewelery_details") AndAlso dst.Tables.Contains("jewelery_details_note") Then
                        For Each drJ As DataRow In dst.Tables("jewelery_details").Rows
                            Dim itemCode As String = ""
                            If drJ.Table.Columns.Contains("item_code") Then
                                itemCode = Convert.ToString(drJ("item_code"))
                            ElseIf drJ.Table.Columns.Contains("product_no") Then
                                itemCode = Convert.ToString(drJ("product_no"))
                            End If
                            If String.IsNullOrEmpty(itemCode) Then Continue For
                            ' Quotes are doubled so that a code containing an apostrophe does not
                            ' break the DataTable.Select filter expression.
                            Dim safe As String = itemCode.Replace("'", "''")
                            Dim noteRows() As DataRow = dst.Tables("jewelery_details_note").Select("item_code = '" & safe & "'")
                            Dim notes() As String = noteRows.Select(Function(n) Convert.ToString(n("note"))).ToArray()
                            If drJ.Table.Columns.Contains("record_note") Then
                                drJ("record_note") = String.Join("|", notes)
                            End If
                        Next
                        ' AcceptChanges marks the in-memory edits as unchanged, so the rows look
                        ' like freshly loaded data.
                        dst.Tables("jewelery_details").AcceptChanges()
                    End If


                    ' Delivery methods are loaded here so their images can be decoded; the later
                    ' call from GetDataSetSeparate then finds the table and returns.
                    Load_sys_delivery_method(con, dst, docRefs)

                    ' Decode image column to byte[] for Crystal Report display
                    If dst.Tables.Contains("sys_delivery_method") Then
                        ' Guarded so the column is added only once, even when the table already
                        ' has it.
                        If Not dst.Tables("sys_delivery_method").Columns.Contains("decoded_image") Then
                            dst.Tables("sys_delivery_method").Columns.Add("decoded_image", GetType(Byte()))
                        End If
                        For Each drAddr As DataRow In dst.Tables("sys_delivery_method").Rows
                            Try
                                ' A row whose conversion throws keeps decoded_image empty; the
                                ' empty Catch lets the remaining rows go on.
                                drAddr("decoded_image") = LanriDex.LanriDex.Base64ToBytes(Convert.ToString(drAddr("img")))
                            Catch
                            End Try
                        Next
                        dst.Tables("sys_delivery_method").AcceptChanges()
                    End If

                Case LanriDex.LanriDex.BusinessType.Optical
                    ' Projects link to invoices through inv_REF and come back as one wide row with
                    ' treatment, lens add, customer and both lens item columns; duplicate column
                    ' names from SELECT * are renamed with numeric suffixes when the adapter fills
                    ' the table.
                    Dim sql As String = "SELECT * FROM g_projects LEFT JOIN g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT JOIN g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code LEFT JOIN cust_master ON g_projects.cust_code = cust_master.CODE LEFT JOIN SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT JOIN SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code WHERE g_projects.inv_REF IN (" & inParams & ")"
                    Using cmd As New SqlClient.SqlCommand(sql, con)
                        cmd.CommandTimeout = 0
                        AddInListParameters(cmd, "d", docRefs)
                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            da.Fill(dst, "optical")
                        End Using
                    End Using

                Case LanriDex.LanriDex.BusinessType.Dental_Cinic
                    Try
                        Call Load_Multi_Payment(con, dst)
                    Catch ex As Exception
                        Code.MsgBox("Load_Business_Extras (Dental_Cinic): " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Business_Extras", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try

                ' Other business types add no tables.
                Case Else
                    ' No business-specific tables
            End Select
        Catch ex As Exception
            ' An error in any branch is shown here, and tables already filled by that branch stay
            ' in the DataSet.
            Code.MsgBox("Load_Business_Extras: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_Business_Extras", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the adjustment rows saved with the selected sales invoices.
    ''' </summary>
    Private Sub Load_doc_adjustment_trans(con As SqlClient.SqlConnection, dst As DataSet, docRefs As List(Of String))
        Try
            If con Is Nothing Then Return
            If docRefs Is Nothing OrElse docRefs.Count = 0 Then Return

            Dim inParams As String = BuildInListParameters("d", docRefs)
            ' The adjustments saved with the invoices. A database that has never saved one lacks
            ' the table; then no result comes back and the table stays out of the DataSet.
            Dim sql As String =
"IF OBJECT_ID(N'dbo.doc_adjustment_trans', N'U') IS NOT NULL
SELECT dat.*
FROM dbo.doc_adjustment_trans AS dat
WHERE dat.doc_side = 'SALES' AND dat.doc_ref IN (" + inParams + ")
    AND EXISTS (SELECT 1 FROM SO_IN_HEADER AS h WHERE h.DOC_REF = dat.doc_ref AND h.DOC_TYPE = dat.doc_type)
ORDER BY dat.doc_ref, dat.adjustment_id;"

            Using cmd As New SqlClient.SqlCommand(sql, con)
                cmd.CommandTimeout = 0
                AddInListParameters(cmd, "d", docRefs)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(dst, "doc_adjustment_trans")
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Load_doc_adjustment_trans: " & ex.Message & " [Line " & GetErrLine(ex) & "]", MsgBoxStyle.Critical, "Load_doc_adjustment_trans", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region

#Region "Helpers"

    ' Adds a parameter and converts empty strings/nothing to DBNull.Value
    Private Shared Sub AddParam(cmd As SqlClient.SqlCommand, name As String, valueOrNothing As Object)
        ' Whitespace-only strings count as empty too: '  ' becomes DBNull, while a value that is
        ' not a string, such as 0, passes through unchanged.
        Dim v As Object = If(valueOrNothing Is Nothing OrElse (TypeOf valueOrNothing Is String AndAlso String.IsNullOrWhiteSpace(CType(valueOrNothing, String))), DBNull.Value, valueOrNothing)
        ' AddWithValue infers the parameter type from the .NET type of the value.
        cmd.Parameters.AddWithValue(name, v)
    End Sub

    ' Builds a list of named parameters for an IN clause (avoid SQL injection). Use with AddInListParameters().
    ' Example: BuildInListParameters("d", list) => @d0,@d1,@d2 and then AddInListParameters(cmd, "d", list)
    Private Shared Function BuildInListParameters(prefix As String, values As IList(Of String)) As String
        ' Returns a single placeholder name so the SQL still parses; AddInListParameters binds a
        ' new GUID string to that same name, which is not expected to equal any real doc ref.
        If values Is Nothing OrElse values.Count = 0 Then
            ' Empty IN can break; caller should check before building SQL.
            Return "@__empty_" & prefix
        Else


            ' For three values this yields @d0, @d1 and @d2, which are joined into '@d0,@d1,@d2'.
            Dim parts As String() = Enumerable.Range(0, values.Count).Select(Function(i) "@" & prefix & i.ToString()).ToArray()


            Return String.Join(",", parts)
        End If
    End Function

    Private Shared Sub AddInListParameters(cmd As SqlClient.SqlCommand, prefix As String, values As IList(Of String))

        If values Is Nothing OrElse values.Count = 0 Then
            ' Pairs with the placeholder from BuildInListParameters, so a command built from an
            ' empty list still has its one parameter bound.
            cmd.Parameters.AddWithValue("@__empty_" & prefix, Guid.NewGuid().ToString())
            Return
        End If
        ' Each name is rebuilt from the same prefix and index, so the value at position i is bound
        ' to @d + i; a very long list can exceed SQL Server's limit of 2100 parameters per
        ' command.
        For i As Integer = 0 To values.Count - 1
            cmd.Parameters.AddWithValue("@" & prefix & i.ToString(), values(i))
        Next

    End Sub



    Private Sub Load_Multi_Payment(con As SqlClient.SqlConnection, dst As DataSet)
    End Sub

#End Region

End Class
