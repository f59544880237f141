' Builds and prints sales invoice reports from filters entered on the form: document reference
' range, date range, customer, item, branch and document status list. Two data paths feed the
' print. If the chosen Crystal report has an SO_IN_HEADER table, the data comes from getNewDataset
' through SalesInvoiceReportDataService. Otherwise get_dataset runs the inline Get_Sql query and
' then follow-up queries keyed on the returned doc refs. Get_RPT picks the layout from
' Business_type, default_language_master_id and ComboBox1. btnPrint_Click fills the QR and
' amount-in-words fields, sets parameters, then exports, prints or opens a viewer. The summary
' buttons go through a stored procedure and render an HTML collection summary instead.
Imports CrystalDecisions.CrystalReports.Engine
Imports LanriDex
Public Class frmSalesInvoice_Report

    Public doc_type As String = "In"
    ''' <summary>
    ''' Set during Load from the Posmaster a4_printer_name column and passed to SetDefaultPrinter;
    ''' the AutoPrint path in btnPrint_Click reads Posmaster again rather than this property.
    ''' </summary>
    Public Property Printer_Name As String

    Private Sub frmSalesInvoice_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both date boxes start at today in GlobalDatedFromat, so an untouched form reports
        ' today's documents. get_dataset sends these texts unparsed and the SQL converts them with
        ' CONVERT(DATETIME, ...), so the format must be one the server accepts.
        MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)
        ' Fills the branch combo. Get_Sql adds the branch condition only when the selected value
        ' is not empty, so an empty selection means all branches.
        load_branches(cmb_branch, True)
        ' Index 0 sends Get_RPT to its default layout for business types without their own layout;
        ' index 1 picks the cargo layout and 2 the thermal layout.
        ComboBox1.SelectedIndex = 0
        ' Reads the first Posmaster row of PosDataSet, so a Posmaster table with no rows raises an
        ' exception here. A null printer name becomes an empty string.
        Me.Printer_Name = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("a4_printer_name"), "").ToString()
        SetDefaultPrinter(Printer_Name)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Public Function Get_Sql() As String
        Dim SQL As String = String.Empty
        ' Returns one row per invoice detail line. Inner joins to the header, customer and user
        ' drop any line missing one of them; every other join is LEFT, so its columns are NULL
        ' when absent. A line that matches several batch transaction rows appears once per batch.
        ' total_paid sums all receipt-voucher detail amounts per collected doc ref, with no status
        ' filter, and is 0 when none exist. qr and arabicnum are empty placeholders that
        ' btnPrint_Click overwrites. Each optional filter is ISNULL(@param, column): passing
        ' DBNull turns it into column = column. For example, @codef = 'A5' with a null @codet
        ' gives DOC_REF BETWEEN 'A5' AND DOC_REF, which means DOC_REF >= 'A5'.
        SQL = "SELECT
    cm.vat_ref                          AS customerVatNumber,
    sid.taxHeaderID,
    sid.taxList,
    sid.taxPercentage,
    sid.taxValues,
    sid.vatCategory,

    soh.DUEDATE                         AS due_date,
    soh.delivery_method_id,
    sid.from_doc_ref,
    soh.address_code,
    sid.LINE_TYPE,
    soh.branch_code,
    soh.stampdatetime,

    soh.vated_amt,
    ''                                  AS qr,
    ISNULL(rv.total_paid, 0)            AS total_paid,
    bc.descr                            AS barcode_caption,
    CONVERT(INT, 3)                     AS Format,

    im.ar_descr                         AS ITEM_DESCR_AR,
    N''                                 AS arabicnum,

    soh.status,
    sid.ITEM_CODE,
    sid.ITEM_UNIT,
    sid.ITEM_FACTOR,

    sid.DISC_AMT                        AS DTL_DISC_AMT,
    sid.FOR_TOT_AMT,
    sid.ITEM_PRICE_FOR,

    soh.DOC_REF,
    soh.DOC_DATE,
    soh.CUST_CODE,

    cm.TEL,
    cm.MOBILE,

    soh.TRAN_AMT,
    soh.DISC_AMT                        AS HDR_DISC_AMT,

    sid.ITEM_QTY,
    sid.ITEM_DESCR,

    cm.NAME                             AS CUST_NAME,
    soh.ADDRESS,
    soh.DOC_TYPE,
    soh.cust_ref,
    soh.LPO_NO,

    sid.serv,
    soh.ANAL1,

    cm.fax                              AS cust_fax,
    soh.Sales_man,

    soh.vat_amt,
    soh.BASE_AMT,

    sid.vat_amt                         AS tran_vat_amt,
    soh.sales_man_name                  AS [sales_man Name],

    cm.vat_ref,
    sid.ITEM_PRICE,

    soh.customer_balance                AS balance,

    sr.Mobile                           AS sales_man_mobile,
    sid.barcode                         AS Bar_code,

    ISNULL(sid.comment, '')             AS comment,

    bim.batch_ref,
    bim.expire_date,

    sid.stampdatetime                   AS Expr1,
    ISNULL(sid.package_trn, 0)          AS package_trn,

    cargo.freight_code,
    cargo.from_cust_code,
    cargo.from_cust_mobile,
    cargo.from_cust_address,
    cargo.from_country,

    cargo.to_cust_code,
    cargo.to_cust_mobile,
    cargo.to_cust_address,
    cargo.to_country,

    cm1.NAME                            AS to_cust_name,

    fm.name                             AS freight_name,
    fm.address                          AS freight_address,
    fm.tel1                             AS freight_tel1,
    fm.tel2                             AS freight_tel2,

    terms.condition_en_details,
    terms.condition_ar_details,

    sid.total_line_discount,
    sid.total_cost,
    sid.vat_mode,
    sid.total,
    sid.local_price,

    cm.EMAIL                            AS cust_mail,
    soh.lpo_ref,

    acc.acc_name                        AS payment_acc_name,
    ISNULL(soh.payment_acc_ref, N'0')   AS payment_acc_ref,

    um.User_Name,
    um.User_Id,

    soh.CURR                            AS curr_code,
    curM.Name                           AS curr_name,
    soh.RATE                            AS curr_rate,

    (
        SELECT TOP (1) CUR_PRICE
        FROM dbo.SO_SALES_DETAIL
        WHERE Price_Code = 'RTL'
          AND barcode = sid.barcode
    )                                   AS other_price,

    u.enName                            AS enMeasureName,
    u.arName                            AS arMeasureName

FROM dbo.SO_IN_DETAIL sid
INNER JOIN dbo.SO_IN_HEADER soh
    ON sid.DOC_REF = soh.DOC_REF

INNER JOIN dbo.cust_master cm
    ON soh.CUST_CODE = cm.CODE

INNER JOIN dbo.UserMast um
    ON soh.USR = um.User_Id

LEFT JOIN dbo.SC_UNIT u
    ON sid.ITEM_UNIT = u.CODE

LEFT JOIN dbo.acc_master acc
    ON soh.payment_acc_ref = acc.acc_ref

LEFT JOIN dbo.sc_doc_terms terms
    ON soh.DOC_REF = terms.doc_ref
   AND soh.DOC_TYPE = terms.doc_type
   AND soh.branch_code = terms.branch_code

LEFT JOIN dbo.so_in_header_cargo cargo
    ON soh.DOC_REF = cargo.doc_ref

LEFT JOIN dbo.sys_freight_master fm
    ON cargo.freight_code = fm.freight_code

LEFT JOIN dbo.cust_master cm1
    ON cargo.to_cust_code = cm1.CODE

LEFT JOIN dbo.sc_batch_item_trans bit
    ON sid.DOC_REF = bit.doc_ref
   AND sid.TRN = bit.tranid

LEFT JOIN dbo.sc_batch_item_master bim
    ON bit.batch_ref = bim.batch_ref
   AND bit.item_code = bim.item_code

LEFT JOIN dbo.Sales_Repr sr
    ON soh.Sales_man = sr.Code

LEFT JOIN dbo.Curr_Master curM
    ON curM.Code = soh.CURR

LEFT JOIN (
    SELECT collect_from_doc_ref,
           SUM(amount) AS total_paid
    FROM dbo.acc_receipt_voucher_details
    GROUP BY collect_from_doc_ref
) rv
    ON rv.collect_from_doc_ref = soh.DOC_REF

LEFT JOIN dbo.SC_BAR_CODE bc
    ON bc.Bar_code = sid.barcode

LEFT JOIN dbo.SC_MAST im
    ON im.code = sid.ITEM_CODE

WHERE
    soh.DOC_TYPE = @doc_type
    AND soh.DOC_REF BETWEEN ISNULL(@codef, soh.DOC_REF)
                         AND ISNULL(@codet, soh.DOC_REF)
    AND soh.DOC_DATE BETWEEN ISNULL(CONVERT(DATETIME, @datef), soh.DOC_DATE)
                          AND ISNULL(CONVERT(DATETIME, @datet), soh.DOC_DATE)
    AND soh.CUST_CODE = ISNULL(@custfrom, soh.CUST_CODE)
    AND sid.ITEM_CODE = ISNULL(@itemf, sid.ITEM_CODE)
"

        ' The status list from Usr_document_status1.Value is appended as literal SQL after IN, so
        ' the value must already be a parenthesised, quoted list. get_collection_summary strips
        ' exactly those parentheses and quotes from the same value before sending it as a
        ' parameter.
        SQL &= " AND soh.status IN " & Usr_document_status1.Value

        ' SelectedValue is an Object. A Nothing value compares equal to "" here, so no branch
        ' clause is added, and get_dataset then passes DBNull for the unused @branch_code.
        If cmb_branch.SelectedValue <> "" Then
            SQL &= " AND soh.branch_code = @branch_code"
        End If

        Return SQL
    End Function


    ''' <summary>
    ''' Same column list, joins and filters as Get_Sql. Here the barcode and item-master joins go
    ''' through projection subqueries, and the status list is concatenated into the WHERE text
    ''' directly.
    ''' </summary>
    Public Function Get_Sql2() As String
        Dim SQL As String = ""

        SQL = "


SELECT  cm.vat_ref as customerVatNumber, sid.taxHeaderID, sid.taxList, sid.taxPercentage, sid.taxValues, sid.vatCategory, soh.DUEDATE AS due_date, soh.delivery_method_id, sid.from_doc_ref, soh.address_code, sid.LINE_TYPE, soh.branch_code, soh.stampdatetime, 
                  soh.vated_amt, '' AS qr, ISNULL(rv.total_paid, 0) AS total_paid, bc.descr AS barcode_caption, CONVERT(int, 3) AS Format, im.ar_descr AS ITEM_DESCR_AR, N'' AS arabicnum, soh.status, sid.ITEM_CODE, sid.ITEM_UNIT, sid.ITEM_FACTOR, 
                  sid.DISC_AMT AS DTL_DISC_AMT, sid.FOR_TOT_AMT, sid.ITEM_PRICE_FOR, soh.DOC_REF, soh.DOC_DATE, soh.CUST_CODE, cm.TEL, cm.MOBILE, soh.TRAN_AMT, soh.DISC_AMT AS HDR_DISC_AMT, sid.ITEM_QTY, sid.ITEM_DESCR, 
                  cm.NAME AS CUST_NAME, soh.ADDRESS, soh.DOC_TYPE, soh.cust_ref, soh.LPO_NO, sid.serv, soh.ANAL1, cm.fax AS cust_fax, soh.Sales_man, soh.vat_amt, soh.BASE_AMT, sid.vat_amt AS tran_vat_amt, 
                  soh.sales_man_name AS [sales_man Name], cm.vat_ref, sid.ITEM_PRICE, soh.customer_balance AS balance, sr.Mobile AS sales_man_mobile, sid.barcode AS Bar_code, ISNULL(sid.comment, '') AS comment, bim.batch_ref, 
                  bim.expire_date, sid.stampdatetime AS Expr1, ISNULL(sid.package_trn, 0) AS package_trn, cargo.freight_code, cargo.from_cust_code, cargo.from_cust_mobile, cargo.from_cust_address, cargo.from_country, cargo.to_cust_code, 
                  cargo.to_cust_mobile, cargo.to_cust_address, cargo.to_country, cm1.NAME AS to_cust_name, fm.name AS freight_name, fm.address AS freight_address, fm.tel1 AS freight_tel1, fm.tel2 AS freight_tel2, terms.condition_en_details, 
                  terms.condition_ar_details, sid.total_line_discount, sid.total_cost, sid.vat_mode, sid.total, sid.local_price, cm.EMAIL AS cust_mail, soh.lpo_ref, acc.acc_name AS payment_acc_name, ISNULL(soh.payment_acc_ref, N'0') 
                  AS payment_acc_ref, um.User_Name, um.User_Id, soh.CURR AS curr_code, curM.Name AS curr_name, soh.RATE AS curr_rate,
                      (SELECT TOP (1) CUR_PRICE
                       FROM      dbo.SO_sALES_DETAIL
                       WHERE   (Price_Code = 'RTL') AND (barcode = sid.barcode)) AS other_price, dbo.SC_UNIT.enName AS enMeasureName, dbo.SC_UNIT.arName AS arMeasureName
FROM     dbo.SO_IN_DETAIL AS sid INNER JOIN
                  dbo.SO_IN_HEADER AS soh ON sid.DOC_REF = soh.DOC_REF INNER JOIN
                  dbo.cust_master AS cm ON soh.CUST_CODE = cm.CODE INNER JOIN
                  dbo.UserMast AS um ON soh.USR = um.User_Id LEFT OUTER JOIN
                  dbo.SC_UNIT ON sid.ITEM_UNIT = dbo.SC_UNIT.CODE LEFT OUTER JOIN
                  dbo.acc_master AS acc ON soh.payment_acc_ref = acc.acc_ref LEFT OUTER JOIN
                  dbo.sc_doc_terms AS terms ON soh.DOC_REF = terms.doc_ref AND soh.DOC_TYPE = terms.doc_type AND soh.branch_code = terms.branch_code LEFT OUTER JOIN
                  dbo.so_in_header_cargo AS cargo ON soh.DOC_REF = cargo.doc_ref LEFT OUTER JOIN
                  dbo.sys_freight_master AS fm ON cargo.freight_code = fm.freight_code LEFT OUTER JOIN
                  dbo.cust_master AS cm1 ON cargo.to_cust_code = cm1.CODE LEFT OUTER JOIN
                  dbo.sc_batch_item_trans AS bit ON sid.DOC_REF = bit.doc_ref AND sid.TRN = bit.tranid LEFT OUTER JOIN
                  dbo.sc_batch_item_master AS bim ON bit.batch_ref = bim.batch_ref AND bit.item_code = bim.item_code LEFT OUTER JOIN
                  dbo.Sales_Repr AS sr ON soh.Sales_man = sr.Code LEFT OUTER JOIN
                  dbo.Curr_Master AS curM ON curM.Code = soh.CURR LEFT OUTER JOIN
                      (SELECT collect_from_doc_ref, SUM(amount) AS total_paid
                       FROM      dbo.acc_receipt_voucher_details
                       GROUP BY collect_from_doc_ref) AS rv ON rv.collect_from_doc_ref = soh.DOC_REF LEFT OUTER JOIN
                      (SELECT Bar_code, descr
                       FROM      dbo.SC_BAR_CODE) AS bc ON bc.Bar_code = sid.barcode LEFT OUTER JOIN
                      (SELECT code, ar_descr
                       FROM      dbo.SC_MAST) AS im ON im.code = sid.ITEM_CODE

WHERE 
    soh.DOC_TYPE = @doc_type AND
    soh.DOC_REF BETWEEN ISNULL(@codef, soh.DOC_REF) AND ISNULL(@codet, soh.DOC_REF) AND
    soh.DOC_DATE BETWEEN ISNULL(CONVERT(datetime, @datef), soh.DOC_DATE) AND ISNULL(CONVERT(datetime, @datet), soh.DOC_DATE) AND
    soh.CUST_CODE = ISNULL(@custfrom, soh.CUST_CODE) AND
    sid.ITEM_CODE = ISNULL(@itemf, sid.ITEM_CODE) AND
    soh.status IN " & Usr_document_status1.Value

        ' Same branch rule as Get_Sql. The clause must be added before ORDER BY, because anything
        ' appended after ORDER BY would break the statement.
        If cmb_branch.SelectedValue <> "" Then
            SQL &= " AND soh.branch_code = @branch_code"
        End If

        ' Sorts the lines by the detail row's stampdatetime rather than by document, so lines of
        ' different invoices can interleave.
        SQL &= " ORDER BY sid.stampdatetime"

        Return SQL
    End Function
    ''' <summary>
    ''' Builds the dataset for the HTML collection summary. The invoice rows come from the stored
    ''' procedure frmSalesInvoice_Report_summary. Company data follows, then two queries into one
    ''' "payment" table: posted receipt vouchers and cl_sales_invoice_payment rows. Unlike
    ''' get_dataset, the raw control texts are sent, so an empty box arrives as an empty string, not
    ''' NULL. On any exception the message is shown and the function returns Nothing, which
    ''' btn_summary_Click checks for.
    ''' </summary>
    Public Function get_collection_summary(ByVal sender As Object) As DataSet
        Try
            ' Neither the connection nor the adapters are opened explicitly. SqlDataAdapter.Fill
            ' opens a closed connection for each call and closes it again afterwards.
            Dim conn As SqlClient.SqlConnection = GetConnection(60)
            Dim CMD As String = "frmSalesInvoice_Report_summary"
            Dim myCmd As New SqlClient.SqlCommand(CMD, conn)
            myCmd.CommandType = CommandType.StoredProcedure
            myCmd.Parameters.AddWithValue("@custfrom", txtCust_CodeFrom.Text)
            myCmd.Parameters.AddWithValue("@custTO", txtCust_CodeFrom.Text)
            myCmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            myCmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            myCmd.Parameters.AddWithValue("@codef", txtDocRefFrom.Text)
            myCmd.Parameters.AddWithValue("@codet", txtDocRefTo.Text)
            myCmd.Parameters.AddWithValue("@doc_type", doc_type)
            myCmd.Parameters.AddWithValue("@itemf", txt_item_code.Text)
            myCmd.Parameters.AddWithValue("@itemt", txt_item_code.Text)
            myCmd.Parameters.AddWithValue("@branch_code", mycon.IsNull(cmb_branch.SelectedValue, ""))
            ' Turns the literal IN-list text into a bare comma list for the procedure's
            ' @doc_status; for example ('X','Y') becomes X,Y.
            Dim doc_status As String = Usr_document_status1.Value
            doc_status = doc_status.Replace("(", "")
            doc_status = doc_status.Replace(")", "")
            doc_status = doc_status.Replace("'", "")
            myCmd.Parameters.AddWithValue("@doc_status", doc_status)

            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = myCmd
            Dim ds As New DataSet

            ' The procedure result becomes table 0, which the doc ref loop below and
            ' Print_Collection_summary_HTML_Report read by index.
            da.Fill(ds, "Sales_Invoice_report")
            myCmd = New SqlClient.SqlCommand("Select * from company_master", conn)
            myCmd.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(myCmd)

            da.Fill(ds, "COMPANY_MASTER")
            Dim doc_refs As String

            ' Builds a quoted, comma-separated list of the doc refs in table 0, doubling embedded
            ' quotes; refs A1 and B'2 give 'A1','B''2'. A doc ref repeats once per returned line,
            ' which IN tolerates.
            Dim dr As DataRow
            For Each dr In ds.Tables(0).Rows
                If (IsNothing(doc_refs)) Then
                    doc_refs = "'" & dr.Item("doc_ref").ToString().Replace("'", "''") & "'"
                Else
                    doc_refs = doc_refs & ",'" & dr.Item("doc_ref").ToString().Replace("'", "''") & "'"
                End If
            Next
            ' With no rows the list becomes '', so IN ('') stays valid SQL and matches only empty
            ' refs instead of failing on IN ().
            If IsNothing(doc_refs) Then
                doc_refs = "''"
            End If
            ' Only vouchers whose header STATUS is 'P' count. Each row carries the invoice it pays
            ' in collect_from_doc_ref and the voucher's pay_mode, which the summary uses to split
            ' amounts into columns.
            CMD = "SELECT   acc_receipt_voucher_header.doc_date,acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date,acc_receipt_voucher_details.doc_tran_amt, 
                                     acc_receipt_voucher_details.amount  FROM   acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref
            where acc_receipt_voucher_header.STATUS='P' and acc_receipt_voucher_details.collect_from_doc_ref in (" & doc_refs & ")  ;"
            myCmd = New SqlClient.SqlCommand(CMD, conn)
            myCmd.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(myCmd)
            da.Fill(ds, "payment")

            ' Aliases reshape point-of-sale payments into the payment table's columns. The invoice
            ' doc_ref becomes collect_from_doc_ref, the payment id becomes doc_ref and
            ' payment_class becomes pay_mode. method_name is looked up from acc_master, bank and
            ' ref_no are blank, and amount fills both amount columns.
            CMD = "select doc_date,doc_ref as collect_from_doc_ref,id as doc_ref,payment_class as pay_mode ,
(select acc_name from acc_master where acc_master.acc_ref=cl_sales_invoice_payment.payment_acc_ref) as method_name,'' as bank_name ,'' as ref_no ,doc_date as ref_date,amount as doc_tran_amt,amount   from cl_sales_invoice_payment where  cl_sales_invoice_payment.doc_ref in (" & doc_refs & ")  ;"
            myCmd = New SqlClient.SqlCommand(CMD, conn)
            myCmd.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(myCmd)
            ' Filling an existing table appends rows matched by column name, so "payment" ends up
            ' holding vouchers and direct payments together.
            da.Fill(ds, "payment")

            ' ClearAllPools empties every pooled connection in the process, not only this one,
            ' before the connection is closed and disposed.
            If Not IsNothing(conn) Then
                If conn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    conn.Close()
                End If
                conn.Dispose()
            End If
            myCmd.Dispose()

            Return ds
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Builds the legacy report dataset on one connection. It fills Sales_Invoice_report (table 0),
    ''' COMPANY_MASTER and payment, then business-type extras, then cust_address_master. All
    ''' follow-up queries are keyed on the doc refs found in table 0, so that table must be filled
    ''' first. Blank filters become DBNull so the ISNULL conditions in Get_Sql ignore them. On any
    ''' exception the message is shown and Nothing is returned.
    ''' </summary>
    Public Function get_dataset(ByVal sender As Object) As DataSet
        Try
            Using conn As SqlClient.SqlConnection = GetConnection(60)
                ' sender.Name is late-bound. Callers other than the print and summary buttons get
                ' both date boxes cleared on the form, which makes the date filter null and covers
                ' every date.
                Select Case sender.Name
                    Case "btnPrint",
                       "btn_summary",
                       "btn_collection_summary"
                    Case Else
                        MaskedTextBox1.Text = ""
                        MaskedTextBox2.Text = ""
                End Select

                ' Whitespace-only text counts as empty; non-empty text is trimmed before it
                ' becomes a parameter.
                Dim docRefFrom = If(String.IsNullOrWhiteSpace(txtDocRefFrom.Text), Nothing, txtDocRefFrom.Text.Trim())
                Dim docRefTo = If(String.IsNullOrWhiteSpace(txtDocRefTo.Text), Nothing, txtDocRefTo.Text.Trim())

                Dim dateFrom = If(String.IsNullOrWhiteSpace(MaskedTextBox1.Text), Nothing, MaskedTextBox1.Text.Trim())
                Dim dateTo = If(String.IsNullOrWhiteSpace(MaskedTextBox2.Text), Nothing, MaskedTextBox2.Text.Trim())

                Dim custFrom = If(String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), Nothing, txtCust_CodeFrom.Text.Trim())
                Dim itemFrom = If(String.IsNullOrWhiteSpace(txt_item_code.Text), Nothing, txt_item_code.Text.Trim())

                ' Converted to text without a blank check. When SelectedValue is empty, Get_Sql
                ' leaves out the branch clause, so the value sent is not used.
                Dim branchCode = If(cmb_branch.SelectedValue Is Nothing, Nothing, cmb_branch.SelectedValue.ToString())

                Dim ds As New DataSet

                ' ===== Main Report =====
                Using cmd As New SqlClient.SqlCommand(Get_Sql(), conn)
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.AddWithValue("@codef", If(docRefFrom Is Nothing, DBNull.Value, docRefFrom))
                    cmd.Parameters.AddWithValue("@codet", If(docRefTo Is Nothing, DBNull.Value, docRefTo))
                    cmd.Parameters.AddWithValue("@datef", If(dateFrom Is Nothing, DBNull.Value, dateFrom))
                    cmd.Parameters.AddWithValue("@datet", If(dateTo Is Nothing, DBNull.Value, dateTo))
                    cmd.Parameters.AddWithValue("@custfrom", If(custFrom Is Nothing, DBNull.Value, custFrom))
                    cmd.Parameters.AddWithValue("@itemf", If(itemFrom Is Nothing, DBNull.Value, itemFrom))
                    cmd.Parameters.AddWithValue("@branch_code", If(branchCode Is Nothing, DBNull.Value, branchCode))
                    ' doc_type is always sent as given, so the query returns only that document
                    ' type.
                    cmd.Parameters.AddWithValue("@doc_type", doc_type)

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds, "Sales_Invoice_report")
                    End Using
                End Using

                ' ===== Company Master =====
                Using cmd As New SqlClient.SqlCommand("SELECT * FROM company_master", conn)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds, "COMPANY_MASTER")
                    End Using
                End Using

                ' ===== Build doc_refs string dynamically =====
                Dim docRefs As String = String.Join(",", ds.Tables(0).AsEnumerable().Select(Function(dr) $"'{dr("doc_ref").ToString().Replace("'", "''")}'"))
                ' An empty result gives '' so the later IN clauses stay valid and return no rows.
                If String.IsNullOrEmpty(docRefs) Then
                    docRefs = "''"
                End If

                Dim sql As String = ""
                ' Adds posted receipt vouchers only. Unlike get_collection_summary, no
                ' cl_sales_invoice_payment rows are added here; the dental clinic and jewellery
                ' paths load those separately as multi_payment.
                sql = $"SELECT acc_receipt_voucher_header.doc_date, acc_receipt_voucher_details.collect_from_doc_ref, acc_receipt_voucher_header.doc_ref, acc_receipt_voucher_header.pay_mode, acc_receipt_voucher_header.method_name, acc_receipt_voucher_header.bank_name, acc_receipt_voucher_header.ref_no, acc_receipt_voucher_header.ref_date, acc_receipt_voucher_details.doc_tran_amt, acc_receipt_voucher_details.amount FROM acc_receipt_voucher_details INNER JOIN acc_receipt_voucher_header ON acc_receipt_voucher_details.doc_ref = acc_receipt_voucher_header.doc_ref WHERE acc_receipt_voucher_header.STATUS = 'P' AND acc_receipt_voucher_details.collect_from_doc_ref IN ({docRefs})"

                Using cmd As New SqlClient.SqlCommand(sql, conn)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds, "payment")
                    End Using
                End Using
                ' Extra tables depend on the global Business_type. Concert, Dental_Lab, Jewellery,
                ' Optical and Dental_Cinic each add data. The three empty cases and any other type
                ' add nothing.
                Select Case Business_type
                    Case LanriDex.LanriDex.BusinessType.Concert
                        ' One concert_master row set per referenced invoice, with the doc_ref list
                        ' inlined.
                        sql = $"SELECT * FROM concert_master WHERE doc_ref IN ({docRefs})"

                        Using cmd As New SqlClient.SqlCommand(sql, conn)
                            Using da As New SqlClient.SqlDataAdapter(cmd)
                                da.Fill(ds, "concert_master")
                            End Using
                        End Using


                    Case LanriDex.LanriDex.BusinessType.Dental_Lab

                        ' Lab job orders are found through the from_doc_ref of the selected
                        ' invoices' lines, not the invoice refs themselves. closed_time is the
                        ' latest closed_time recorded for each job.
                        sql = $"SELECT *, (SELECT MAX(closed_time) FROM lab_job_order_status WHERE doc_ref = lab_job_order_master.doc_ref) AS closed_time FROM lab_job_order_master WHERE doc_ref IN (SELECT from_doc_ref FROM SO_IN_DETAIL WHERE doc_ref IN ({docRefs}))"

                        Using cmd As New SqlClient.SqlCommand(sql, conn)
                            Using da As New SqlClient.SqlDataAdapter(cmd)
                                da.Fill(ds, "lab_job_order_master")
                            End Using
                        End Using
                    Case LanriDex.LanriDex.BusinessType.Jewellery
                        ' CreateCommand gives a command bound to this connection, which
                        ' Load_Jewellery_Data reuses for several queries. Its Boolean result is
                        ' ignored; on failure it has already shown a message, and any tables
                        ' filled before the error stay in the dataset.
                        Using cmd As SqlClient.SqlCommand = conn.CreateCommand
                            Load_Jewellery_Data(conn, cmd, docRefs, ds)
                        End Using
                    Case LanriDex.LanriDex.BusinessType.Optical
                        ' SC_MAST is joined twice, once for the right and once for the left lens
                        ' item. Because SELECT * returns repeated column names from the joined
                        ' tables, Fill keeps the first name and adds a numeric suffix to later
                        ' duplicates.
                        sql = $"SELECT * FROM g_projects LEFT JOIN g_lens_treatment ON g_projects.doc_ref = g_lens_treatment.doc_ref AND g_projects.branch_code = g_lens_treatment.branch_code LEFT JOIN g_lens_add ON g_projects.doc_ref = g_lens_add.doc_ref AND g_projects.branch_code = g_lens_add.branch_code LEFT JOIN cust_master ON g_projects.cust_code = cust_master.CODE LEFT JOIN SC_MAST ON g_projects.lens_type_r_item_code = SC_MAST.code LEFT JOIN SC_MAST AS SC_MAST_1 ON g_projects.lens_type_l_item_code = SC_MAST_1.code WHERE g_projects.inv_REF IN ({docRefs})"

                        Using cmd As New SqlClient.SqlCommand(sql, conn)
                            Using da As New SqlClient.SqlDataAdapter(cmd)
                                da.Fill(ds, "optical")
                            End Using
                        End Using

                    Case LanriDex.LanriDex.BusinessType.Dental_Cinic
                        ' Dental clinic reports get the multi_payment table keyed on doc ref and
                        ' branch.
                        Load_Multi_Payment(conn, ds)
                    Case LanriDex.LanriDex.BusinessType.Contracting_Management_System

                    Case LanriDex.LanriDex.BusinessType.Habitat_Hyper_Market_System

                    Case LanriDex.LanriDex.BusinessType.Restaurant

                End Select
                ' ===== Customer Addresses =====
                sql = $"SELECT 
    id, 
    address_code, 
    cust_code, 
    city, 
    COALESCE(city_lookup.cityEnName, city) AS cityEnName, 
    COALESCE(city_lookup.cityArName, city) AS cityArName, 
    block, 
    road, 
    building, 
    flat, 
    floor, 
    note, 
    full_address, 
    loc_li, 
    loc_it, 
    google_map_address, 
    address_name
FROM cust_address_master
OUTER APPLY (
    SELECT TOP 1 cityEnName, cityArName
    FROM sysCityMaster
    WHERE cityID = CASE 
                      WHEN ISNUMERIC(cust_address_master.city) = 1 
                      THEN CAST(cust_address_master.city AS INT) 
                      ELSE NULL 
                   END
) AS city_lookup
WHERE address_code IN (
    SELECT DISTINCT address_code 
    FROM so_in_header 
    WHERE doc_ref IN ({docRefs}) 
) AND (address_code is not null and address_code <> '') ;"

                ' The address query keeps only address codes used by the selected invoice headers
                ' and skips null or empty codes. OUTER APPLY looks up a city name only when the
                ' city column is numeric; otherwise, or when no sysCityMaster row matches,
                ' COALESCE shows the raw city text in both name columns.
                Using cmd As New SqlClient.SqlCommand(sql, conn)
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds, "cust_address_master")
                    End Using
                End Using

                ' Returning inside the Using block still disposes the connection before the
                ' dataset reaches the caller.
                Return ds
            End Using

        Catch ex As Exception
            ' Reports the failure and returns Nothing; btnPrint_Click checks for Nothing before
            ' editing rows.
            MsgBox("get_dataset: " & ex.Message, MsgBoxStyle.Critical, "get_dataset", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Loads jewellery detail notes and images into the dataset.
    ''' </summary>
    Private Function Load_Jewellery_Data(ByVal con As SqlClient.SqlConnection,
                                    ByVal cmd As SqlClient.SqlCommand,
                                    ByVal all_inv_doc As String,
                                    ByVal dst As DataSet) As Boolean
        Try
            ' The command must come with an already open connection. A missing or closed
            ' connection makes the method return False without adding any table.
            If con Is Nothing OrElse cmd Is Nothing Then Return False
            If con.State <> ConnectionState.Open Then Return False

            ' A timeout of 0 lets each of the following queries run without a time limit.
            cmd.CommandTimeout = 0
            ' The shared command is reused for each query, so its parameters are cleared every
            ' time. The doc ref list is embedded in the SQL text instead of being passed as a
            ' parameter.
            cmd.Parameters.Clear()


            ' Fetches every note for jewellery items whose item_code matches a barcode on the
            ' selected invoices; null notes become empty strings.
            cmd.CommandText = "SELECT d.item_code, isnull(d.note,'') as note, d.purity
         FROM sc_jewellery_details d
         INNER JOIN SO_IN_DETAIL s ON s.barcode = d.item_code
         WHERE s.doc_ref IN (" & all_inv_doc & ")"
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dst, "jewelery_details_note")
            End Using

            cmd.Parameters.Clear()
            ' Specification rows are matched to invoice lines by comparing the barcode with
            ' product_no converted to VARCHAR(50). record_note and purity are placeholder columns
            ' that the loop below fills.
            cmd.CommandText = "SELECT s.*, '' AS record_note, 0 AS purity
         FROM sc_jewelery_specifications s
         INNER JOIN SO_IN_DETAIL d
            ON d.barcode = CONVERT(VARCHAR(50), s.product_no)
         WHERE d.doc_ref IN (" & all_inv_doc & ")"
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dst, "jewelery_details")
            End Using

            ' For each specification row, finds its notes by item_code, with quotes doubled for
            ' the DataTable filter. Matching notes are joined with "|", so notes "A" and "B" give
            ' "A|B", and purity is taken from the first match. Rows without notes keep the empty
            ' note and purity 0.
            Dim noteTable As DataTable = dst.Tables("jewelery_details_note")
            For Each row As DataRow In dst.Tables("jewelery_details").Rows
                Dim itemCode As String = row("item_code").ToString().Replace("'", "''")
                Dim descRows As DataRow() = noteTable.Select("item_code = '" & itemCode & "'")
                If descRows.Length > 0 Then


                    row("record_note") = String.Join("|",
                        descRows.Select(Function(r) r("note").ToString()))


                    row("purity") = descRows(0)("purity")
                End If
            Next
            ' Marks the edited rows as unchanged so the report receives them as plain current
            ' rows.
            dst.Tables("jewelery_details").AcceptChanges()


            ' Jewellery reports also get multi_payment, built from table 0 of the same dataset.
            Load_Multi_Payment(con, dst)


            cmd.Parameters.Clear()
            ' Loads only the delivery methods referenced by the selected headers'
            ' delivery_method_id.
            cmd.CommandText = "SELECT id, en_name, ar_name, img
         FROM sys_delivery_method
         WHERE id IN (
            SELECT delivery_method_id
            FROM SO_IN_HEADER
            WHERE doc_ref IN (" & all_inv_doc & ")
         )"
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dst, "sys_delivery_method")
            End Using

            ' Adds a Byte() column and stores the result of LanriDex.Base64ToBytes on each row's
            ' img text. The report can then bind binary image data instead of the text column.
            dst.Tables("sys_delivery_method").Columns.Add("decoded_image", GetType(Byte()))
            For Each dr As DataRow In dst.Tables("sys_delivery_method").Rows
                dr("decoded_image") = LanriDex.LanriDex.Base64ToBytes(dr("img").ToString())
            Next
            dst.Tables("sys_delivery_method").AcceptChanges()

            Return True

        Catch ex As Exception
            ' Shows the error and returns False. The caller continues building the rest of the
            ' dataset either way.
            MsgBox("Load_Jewellery_Data failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads point-of-sale payments for the invoices in dst.Tables(0), so the caller must have
    ''' filled that table first. Each key is doc_ref &amp; "-" &amp; branch_code, matched against
    ''' the same concatenation on the server; doc IN5 in branch 02 gives 'IN5-02'. Errors are shown
    ''' and swallowed, which leaves no multi_payment table.
    ''' </summary>
    Public Sub Load_Multi_Payment(ByVal cn As SqlClient.SqlConnection, ByVal dst As DataSet)
        ' Holds the quoted key list, not a statement. It stays Nothing until the first row so the
        ' first key gets no leading comma.
        Dim sql As String
        Try

            Dim Doc As String
            For Each dr As DataRow In dst.Tables(0).Rows
                Doc = dr.Item("doc_ref") & "-" & dr.Item("branch_code")
                If IsNothing(sql) Then
                    sql = "'" & Doc.Replace("'", "''") & "'"
                Else
                    sql = sql & ",'" & Doc.Replace("'", "''") & "'"
                End If

            Next

            ' With no invoice rows the list becomes '' so the IN clause stays valid.
            If IsNothing(sql) Then sql = "''"

            Dim CMD As String = "SELECT  cl_sales_invoice_payment.id, cl_sales_invoice_payment.doc_ref, cl_sales_invoice_payment.branch_code, 
                  cl_sales_invoice_payment.amount, cl_sales_invoice_payment.payment_code, cl_sales_invoice_payment.payment_class, cl_sales_invoice_payment.payment_acc_ref, cl_sales_invoice_payment.cheque_ref, 
                  cl_sales_invoice_payment.cheque_date, cl_sales_invoice_payment.bank_name, cl_sales_invoice_payment.tran_type, cl_sales_invoice_payment.user_code, cl_sales_invoice_payment.pos_id, 
                  cl_sales_invoice_payment.stampdatetime, acc_master.acc_name, UserMast.User_Name
FROM     cl_sales_invoice_payment INNER JOIN
                  UserMast ON cl_sales_invoice_payment.user_code = UserMast.User_Id LEFT OUTER JOIN
                  acc_master ON cl_sales_invoice_payment.payment_acc_ref = acc_master.acc_ref  "
            ' A payment whose branch_code is NULL makes the server concatenation NULL, so it never
            ' matches any key.
            CMD = CMD & " where  (cl_sales_invoice_payment.doc_ref + '-' +  cl_sales_invoice_payment.branch_code)   in (" & sql & ")  ;"
            Dim myCmd As New SqlClient.SqlCommand(CMD, cn)
            myCmd.CommandType = CommandType.Text
            Dim da As New SqlClient.SqlDataAdapter(myCmd)
            ' Fill opens and closes the connection itself if it is not already open.
            da.Fill(dst, "multi_payment")
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Picks the report layout. Dental clinic, optical and jewellery choose only by language; every
    ''' other business type also uses ComboBox1 (1 cargo, 2 thermal, anything else default). A
    ''' default_language_master_id of 1 selects the English file and any other value the Arabic one.
    ''' Each layout loads from an .rpt under Report_Path when that file exists, otherwise the
    ''' compiled report class is created.
    ''' </summary>
    Public Function Get_RPT() As ReportDocument
        ' A blank document is created first and replaced whenever the compiled class is used
        ' instead of a file.
        Dim Rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Dim strReportpath As String
        Select Case Business_type
            Case LanriDex.LanriDex.BusinessType.Dental_Cinic
                ' When the Arabic dental file is missing, the fallback is the English compiled
                ' dental report.
                If default_language_master_id <> 1 Then
                    strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_dental_ar.rpt"
                    If Not System.IO.File.Exists(strReportpath) Then
                        Rpt = New SalesInvoice_Report_dental_en
                    Else
                        ' OpenReportByTempCopy makes Crystal load a temporary copy of the file
                        ' rather than the file itself.
                        Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_dental_en.rpt"
                    If Not System.IO.File.Exists(strReportpath) Then
                        Rpt = New SalesInvoice_Report_dental_en
                    Else
                        Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If

            Case LanriDex.LanriDex.BusinessType.Optical

                If default_language_master_id <> 1 Then
                    strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_ar_optical.rpt"
                    If Not System.IO.File.Exists(strReportpath) Then
                        Rpt = New SalesInvoice_Report_ar_optical
                    Else
                        Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_en_optical.rpt"
                    If Not System.IO.File.Exists(strReportpath) Then
                        Rpt = New SalesInvoice_Report_en_optical
                    Else
                        Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If

            Case LanriDex.LanriDex.BusinessType.Jewellery
                If default_language_master_id <> 1 Then
                    strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_ar_jewellery.rpt"
                    If Not System.IO.File.Exists(strReportpath) Then
                        Rpt = New SalesInvoice_Report_ar_jewellery
                    Else
                        Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                Else
                    strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_en_Jewellery.rpt"
                    If Not System.IO.File.Exists(strReportpath) Then
                        Rpt = New SalesInvoice_Report_en_Jewellery
                    Else
                        Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If
            Case Else
                Select Case ComboBox1.SelectedIndex
                    Case 1
                        If default_language_master_id <> 1 Then
                            strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_ar_cargo.rpt"
                            If Not System.IO.File.Exists(strReportpath) Then
                                Rpt = New SalesInvoice_Report_ar_cargo
                            Else
                                Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                            End If
                        Else
                            strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_en_cargo.rpt"
                            If Not System.IO.File.Exists(strReportpath) Then
                                Rpt = New SalesInvoice_Report_en_cargo
                            Else
                                Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                            End If
                        End If
                        ' The cargo, thermal and default branches return directly; the first three
                        ' business types reach the final Return.
                        Return Rpt
                    Case 2
                        If default_language_master_id <> 1 Then
                            strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_thermall_ar.rpt"
                            If Not System.IO.File.Exists(strReportpath) Then
                                Rpt = New SalesInvoice_Report_thermall_ar
                            Else
                                Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                            End If
                        Else
                            strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_thermall_en.rpt"
                            If Not System.IO.File.Exists(strReportpath) Then
                                Rpt = New SalesInvoice_Report_thermall_en
                            Else
                                Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                            End If
                        End If
                        Return Rpt
                    Case Else
                        ' When the Arabic default file is missing, the fallback is the English
                        ' compiled report.
                        If default_language_master_id <> 1 Then
                            strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_ar.rpt"
                            If Not System.IO.File.Exists(strReportpath) Then
                                Rpt = New SalesInvoice_Report_en
                            Else
                                Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                            End If
                        Else
                            strReportpath = mycon.con().Report_Path & "\SalesInvoice_Report_en.rpt"
                            If Not System.IO.File.Exists(strReportpath) Then
                                Rpt = New SalesInvoice_Report_en
                            Else
                                Rpt.Load(strReportpath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                            End If
                        End If
                        Return Rpt
                End Select

        End Select
        Return Rpt
    End Function
    ''' <summary>
    ''' When True, btnPrint_Click sends the report straight to a printer taken from Posmaster
    ''' instead of opening the viewer.
    ''' </summary>
    Public Property AutoPrint As Boolean = False
    ''' <summary>
    ''' Builds the same filters as get_dataset, trimming text and treating blanks as Nothing. It
    ''' passes them with Business_type and the literal status list to
    ''' SalesInvoiceReportDataService.GetDataSetSeparate. Unlike get_dataset, it never clears the
    ''' date boxes based on sender.
    ''' </summary>
    Private Function getNewDataset(sender As Object) As DataSet
        Dim svc As New SalesInvoiceReportDataService()
        Dim f As New SalesInvoiceReportDataService.Filters With {
    .DocType = doc_type,
    .CodeFrom = If(String.IsNullOrWhiteSpace(txtDocRefFrom.Text), Nothing, txtDocRefFrom.Text.Trim()),
    .CodeTo = If(String.IsNullOrWhiteSpace(txtDocRefTo.Text), Nothing, txtDocRefTo.Text.Trim()),
    .DateFrom = If(String.IsNullOrWhiteSpace(MaskedTextBox1.Text), Nothing, MaskedTextBox1.Text.Trim()),
    .DateTo = If(String.IsNullOrWhiteSpace(MaskedTextBox2.Text), Nothing, MaskedTextBox2.Text.Trim()),
    .CustFrom = If(String.IsNullOrWhiteSpace(txtCust_CodeFrom.Text), Nothing, txtCust_CodeFrom.Text.Trim()),
    .ItemFrom = If(String.IsNullOrWhiteSpace(txt_item_code.Text), Nothing, txt_item_code.Text.Trim()),
    .BranchCode = If(cmb_branch.SelectedValue Is Nothing, Nothing, cmb_branch.SelectedValue.ToString())
}
        Return svc.GetDataSetSeparate(sender, f, Business_type, Usr_document_status1.Value)
    End Function
    ''' <summary>
    ''' Full print sequence: choose the layout, pick the matching data path, and stamp QR and
    ''' amount-in-words into every row. It then binds the data, sets parameters, and finally
    ''' exports, auto-prints or shows the viewer. The report is closed and disposed by whichever
    ''' path finishes with it.
    ''' </summary>
    Public Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Dim Rpt = Get_RPT()


            ' Any table named SO_IN_HEADER in the report (compared case-insensitively) marks a
            ' layout built for the service dataset. That one test decides both the data source and
            ' the table whose rows get the QR and words.
            Dim useNewDs As Boolean = Rpt.Database.Tables.Cast(Of CrystalDecisions.CrystalReports.Engine.Table)() _
                                                     .Any(Function(t) t.Name.Equals("SO_IN_HEADER", StringComparison.OrdinalIgnoreCase))
            Dim tableName As String = If(useNewDs, "SO_IN_HEADER", "Sales_Invoice_report")


            Dim ds As DataSet = If(useNewDs, getNewDataset(sender), get_dataset(sender))
            ' A missing dataset or table skips the row edits, but the report is still prepared and
            ' shown.
            If ds IsNot Nothing AndAlso ds.Tables.Contains(tableName) Then
                Dim companyName As String
                Dim companyVatNo As String


                ' Get company info once, based on dataset version
                If tableName = "SO_IN_HEADER" Then
                    ' Company name and VAT number come from the first row of posmsg in the service
                    ' dataset, or of company_master in the legacy one. The legacy lookup finds
                    ' "COMPANY_MASTER" because DataSet table lookup ignores case when there is no
                    ' exact match. An empty table raises an exception, caught below.
                    Dim headerTable As DataTable = ds.Tables("posmsg")
                    companyName = headerTable.Rows(0)("CompanyEnName").ToString()
                    companyVatNo = headerTable.Rows(0)("company_vat_ref").ToString()
                Else
                    Dim companyTable As DataTable = ds.Tables("company_master")
                    companyName = companyTable.Rows(0)("NAME").ToString()
                    companyVatNo = companyTable.Rows(0)("company_vat_ref").ToString()
                End If

                Dim targetTable = ds.Tables(tableName)


                For Each row As DataRow In targetTable.Rows

                    ' Each row gets its QR data from ZatcaPrintQrResolver. If a row needs the QR
                    ' artifact and it cannot be produced, the message is shown and the whole print
                    ' stops before any report is shown or printed.
                    Dim qrResult = ZatcaPrintQrResolver.ApplyBackOfficeQr(row, companyName, companyVatNo)
                    If qrResult.RequiresArtifact AndAlso Not qrResult.Success Then
                        MsgBox(qrResult.Message, MsgBoxStyle.Exclamation, "ZATCA QR", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If


                    ' Writes the amount-in-words for base_amt into arabicnum, treating an
                    ' unparsable amount as 0. Any exception, such as the column not existing in
                    ' the dataset, is ignored and the row keeps its value.
                    Try
                        row("arabicnum") = NumericToLiteral.Convert(ValueParse.ToDec(row("base_amt"), 0), False, "", "")
                    Catch arabicEx As Exception
                    End Try
                Next

                ' Accepts all the row edits so the bound rows carry no pending changes.
                ds.AcceptChanges()
            End If


            ' The data is handed to the report before any parameter is set.
            CrystalReportUtility.PrepareReport(Rpt, ds)


            ' The Arabic header text is used for any language id other than 1, matching the layout
            ' language chosen in Get_RPT.
            Dim header As String = If(default_language_master_id <> 1, "فاتورة بيع", "Sales Invoice")
            ' TrySetParameter ignores parameters the layout does not define, so every layout can
            ' receive the same calls.
            TrySetParameter(Rpt, "header", header)
            TrySetParameter(Rpt, "curr", Default_Currency_Decimal)


            ' A missing user name becomes empty. The user parameter combines the id and name, for
            ' example "7 - Admin".
            Dim userName As String = If(IsNothing(user_name), "", user_name)
            TrySetParameter(Rpt, "username", userName)
            TrySetParameter(Rpt, "user", usr_id & " - " & userName)
            ' In ExportMode the report is rendered to a PDF stream and read fully. It is then
            ' closed and disposed, even if the export fails, and neither the viewer nor the
            ' printer path runs.
            If Code.ExportMode Then
                Try
                    Using s = Rpt.ExportToStream(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat)
                        ReadFully(s)
                    End Using
                Finally
                    Rpt.Close()
                    Rpt.Dispose()
                End Try

                Exit Sub
            End If
            ' The thermal layout (index 2) prints on Posmaster printer_name; every other choice
            ' uses a4_printer_name. One copy is printed without collation, and the report is
            ' released in Finally.
            If AutoPrint Then
                Try
                    Dim selectedPrinter As String
                    If ComboBox1 IsNot Nothing AndAlso ComboBox1.SelectedIndex = 2 Then
                        selectedPrinter = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "").ToString()
                    Else
                        selectedPrinter = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("a4_printer_name"), "").ToString()
                    End If


                    Dim objPrinterSettings As New System.Drawing.Printing.PrinterSettings()
                    objPrinterSettings.Copies = 1
                    objPrinterSettings.PrinterName = selectedPrinter
                    Dim objPageSettings As New System.Drawing.Printing.PageSettings(objPrinterSettings)
                    Rpt.PrintToPrinter(objPrinterSettings, objPageSettings, False)

                Finally
                    Rpt.Close()
                    Rpt.Dispose()

                End Try

            Else
                ' The viewer owns the report after Show, so closing and disposing are tied to the
                ' viewer's FormClosed event rather than done here.
                Dim Report As New frmReports_Viewer
                AddHandler Report.FormClosed, Sub(_s, _e)
                                                  Try
                                                      Rpt.Close()
                                                  Finally
                                                      Rpt.Dispose()
                                                  End Try
                                              End Sub
                Report.CrystalReportViewer1.ReportSource = Rpt
                ' Keeps the parameter values set above when the viewer refreshes, instead of
                ' prompting for them again.
                Report.CrystalReportViewer1.ReuseParameterValuesOnRefresh = True
                Report.Show()
            End If

        Catch cx As SqlClient.SqlException
            ' Database errors are reported the same way as any other failure; nothing is printed
            ' or shown afterwards.
            MsgBox("btnPrint_Click: " & cx.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("btnPrint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnPrint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Sets a parameter only where it is defined. It checks the main report's parameter definitions
    ''' by case-insensitive name, then each subreport's, and sets the value in every place it
    ''' exists. A parameter defined only in one subreport is set only there. Any exception, such as
    ''' a value of the wrong type, is swallowed and leaves the parameter unset.
    ''' </summary>
    Private Sub TrySetParameter(rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument,
                            paramName As String, value As Object)
        Try
            If rpt Is Nothing OrElse String.IsNullOrWhiteSpace(paramName) Then Exit Sub

            Dim found As Boolean = False
            For Each p As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In rpt.DataDefinition.ParameterFields
                If p.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                    found = True : Exit For
                End If
            Next
            If found Then rpt.SetParameterValue(paramName, value)


            For i As Integer = 0 To rpt.Subreports.Count - 1
                Dim sub_ = rpt.Subreports(i)
                If sub_ Is Nothing Then Continue For
                Dim fOk As Boolean = False
                For Each sp As CrystalDecisions.CrystalReports.Engine.ParameterFieldDefinition In sub_.DataDefinition.ParameterFields
                    If sp.ParameterFieldName.Equals(paramName, StringComparison.OrdinalIgnoreCase) Then
                        fOk = True : Exit For
                    End If
                Next
                If fOk Then sub_.SetParameterValue(paramName, value)
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves both doc ref boxes. The chosen value goes to Me.ActiveControl, which is
    ''' the box that was double-clicked. The lookup lists only headers of the current doc_type, with
    ''' quotes in doc_type doubled.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim Help As New FrmHelp
        Help.PosHelp("Select distinct doc_ref,cust_name from SO_IN_HEADER WHERE DOC_TYPE='" & Replace(doc_type, "'", "''") & "'",
                     FrmHelp.Tables.SO_IN_HEADER, "doc_type",
                     doc_type, 1, {"doc_ref", "cust_name"})
        If Help.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Cell 0 is doc_ref, the first column listed for the lookup.
            Me.ActiveControl.Text = Help.DataGridRow.Cells(0).Value

        Else
            Help.Close()
            Exit Sub
        End If
    End Sub

    Private Sub txtCust_CodeFrom_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.TextChanged

    End Sub

    ''' <summary>
    ''' The customer picker fills the code used as the customer filter and a name box shown for
    ''' display only.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCust_CodeFrom.DoubleClick
        Dim _CodeFromInfo As New Cus_List_Help
        If _CodeFromInfo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCust_CodeFrom.Text = _CodeFromInfo.Selected_Customer.Cells("code").Value
            txtDESCFrom.Text = _CodeFromInfo.Selected_Customer.Cells("Name").Value
        End If

    End Sub

    ''' <summary>
    ''' The item picker fills the item code filter and its display name; Find_Item_Master and the
    ''' default price list are set before the dialog opens.
    ''' </summary>
    Private Sub txt_item_code_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_item_code.DoubleClick
        Dim control As New Items_HelpBarcode(True, Nothing, False)
        control.Find_Item_Master = True
        control.Default_Price_List_code = Default_Price_List_code
        control.BringToFront()
        control.TXTFIND.Focus()
        If control.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_item_code.Text = control.DataGridView1.CurrentRow.Cells("code").Value
            txt_item_name.Text = control.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    ''' <summary>
    ''' Both summary buttons produce the same HTML collection summary. A Nothing dataset means
    ''' get_collection_summary already reported an error.
    ''' </summary>
    Public Sub btn_summary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_summary.Click, btn_collection_summary.Click
        Dim ds As DataSet = get_collection_summary(sender)
        If ds Is Nothing Then Exit Sub
        Print_Collection_summary_HTML_Report(ds)
    End Sub
    ''' <summary>
    ''' Builds one HTML row per invoice header from the line-level data, sorted by date then ref.
    ''' Payments from the "payment" table are split into five pay-mode columns, a grand-totals row
    ''' is added, and the page opens in a preview form.
    ''' </summary>
    Public Sub Print_Collection_summary_HTML_Report(ByVal e As DataSet)
        ' Takes the company name from the first COMPANY_MASTER row; no rows raises an exception.
        Dim company_name As String = e.Tables("COMPANY_MASTER").Rows(0).Item("NAME")

        Dim header As String = "Sales Invoice Summary"
        Dim html_string As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
             font-family: 'tahoma', cursive, sans-serif;

                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 4px;
                margin:4px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }
 h1,h4{
                padding: 1px;
                margin:1px;
            }

        </style>

            </head>
            <body>
        <div id='header'>


                    <h1>" & company_name & "</h1>
                    <h1>" & header & "</h1>
                   <div> <h4> From Date " & MaskedTextBox1.Text & "</h4>
                    <h4> To Date " & MaskedTextBox2.Text & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        html_string &= " <table id='orders' > 
            <tr>
                    <th>Doc Ref.</th>
                    <th>Doc Date</th>
                    <th>Customer Code/Name</th>
                    <th>Doc Type</th>
                    <th class='amount'>Total Before Vat</th>
                    <th class='amount'>Discount</th>
                    <th class='amount'>Vat Amt</th>
                    <th class='amount'>Net Amt</th>
                    <th class='amount'>Total Paid</th>
                    <th class='amount'>Cash</th>
                    <th class='amount'>Cheques</th>
                    <th class='amount'>Transfere</th>
                    <th class='amount'>Credit Card</th>
                    <th class='amount'>Insurance</th>
                    <th class='amount'>Balance</th>
                        </tr>"

        Dim row_index As Integer
        Dim doc_ref As String
        Dim disc_amt As Double

        Dim dtax_amt As Double

        Dim tran_amt As Double
        Dim cash As Double
        Dim cheques As Double
        Dim transfere As Double
        Dim credit_card As Double
        Dim insurance As Double
        Dim total_total_paid As Double
        Dim Net_paid As Double

        Dim total_HDR_FOR_TOT_AMT As Double = 0
        Dim total_disc_amt As Double = 0
        Dim total_dtax_amt As Double = 0
        Dim total_tran_amt As Double = 0
        Dim total_paid As Double = 0
        Dim total_cash As Double = 0
        Dim total_cheques As Double = 0
        Dim total_transfere As Double = 0
        Dim total_credit_card As Double = 0
        Dim total_insurance As Double = 0

        Dim total_balance As Double = 0

        Dim dt As DataTable



        ' Distinct rows over these header columns collapse the detail lines into one row per
        ' invoice. If two lines of one invoice differ in any listed column, that invoice appears
        ' more than once.
        dt = e.Tables(0).DefaultView.ToTable(True, New String() {"doc_ref", "HDR_DISC_AMT", "vat_amt", "BASE_AMT", "DOC_TYPE", "total_paid", "doc_date", "cust_code", "CUST_NAME"})
        dt.DefaultView.Sort = "doc_date,doc_ref"

        Dim i_row As DataRow

        ' The sort is applied by copying the sorted view to a new table, which is then enumerated.
        For Each i_row In dt.DefaultView.ToTable().Rows
            row_index = row_index + 1

            ' Quotes are doubled because the ref goes inside the Compute filters below.
            doc_ref = i_row.Item("doc_ref").ToString().Replace("'", "''")

            disc_amt = mycon.IsNull(i_row.Item("HDR_DISC_AMT"), 0)
            dtax_amt = mycon.IsNull(i_row.Item("vat_amt"), 0)
            tran_amt = mycon.IsNull(i_row.Item("BASE_AMT"), 0)

            ' Compute returns DBNull when no payment matches, which becomes 0. Only the exact
            ' pay_mode values Cash, Cheques, Transfer, Credit Card and Insurance are counted. A
            ' payment with any other pay_mode counts in no column and does not reduce the balance.
            cash = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cash' and collect_from_doc_ref='" & doc_ref & "'"), 0)
            cheques = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Cheques'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            transfere = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Transfer'  and collect_from_doc_ref='" & doc_ref & "'"), 0)
            credit_card = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Credit Card'  and collect_from_doc_ref='" & doc_ref & "'"), 0)

            insurance = mycon.IsNull(e.Tables("payment").Compute("sum(amount)", "pay_mode ='Insurance'  and collect_from_doc_ref='" & doc_ref & "'"), 0)

            ' Numbered ids give each row and its balance cell a unique id in the page, for example
            ' row3 and balance3.
            html_string = html_string & "<tr id='row" & row_index & "'>"
            html_string = html_string & "<td>" & i_row.Item("doc_ref") & "</td> "

            html_string = html_string & "<td>" & i_row.Item("doc_date") & "</td> "


            html_string = html_string & "<td>" & i_row.Item("cust_code") & "/" & i_row.Item("CUST_NAME") & "</td> "

            html_string = html_string & "<td>" & i_row.Item("DOC_TYPE") & "</td> "
            ' Total before VAT is BASE_AMT minus VAT plus the header discount; base 115, VAT 15
            ' and discount 10 give 110.
            html_string = html_string & "<td class='amount'>" & Currency(tran_amt - dtax_amt + disc_amt, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(disc_amt, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(dtax_amt, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(tran_amt, False) & "</td> "
            ' Total paid is the sum of the five pay-mode amounts, and the balance is BASE_AMT
            ' minus that sum. Base 115 with cash 50 and card 30 gives paid 80 and balance 35.
            total_total_paid = cash + cheques + transfere + insurance + credit_card
            Net_paid = tran_amt - total_total_paid
            html_string = html_string & "<td class='amount'>" & Currency(total_total_paid, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(cash, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(cheques, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(transfere, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(credit_card, False) & "</td> "
            html_string = html_string & "<td class='amount'>" & Currency(insurance, False) & "</td> "
            html_string = html_string & "<td id='balance" & row_index & "' class='amount'>" & Currency(Net_paid, False) & "</td> "

            html_string = html_string & "</tr>"


            ' Grand totals accumulate the same per-row figures, so the totals row equals the
            ' column sums shown above it.
            total_HDR_FOR_TOT_AMT = total_HDR_FOR_TOT_AMT + (tran_amt - dtax_amt + disc_amt)
            total_disc_amt = total_disc_amt + disc_amt
            total_dtax_amt = total_dtax_amt + dtax_amt
            total_tran_amt = total_tran_amt + tran_amt
            total_paid = total_paid + total_total_paid
            total_cash = total_cash + cash
            total_cheques = total_cheques + cheques
            total_transfere = total_transfere + transfere
            total_credit_card = total_credit_card + credit_card
            total_insurance = total_insurance + insurance
            total_balance = total_balance + Net_paid
        Next

        html_string = html_string & "<tr>"

        html_string = html_string & "<td>Total</td> "
        html_string = html_string & "<td></td> "
        html_string = html_string & "<td></td> "
        html_string = html_string & "<td></td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_HDR_FOR_TOT_AMT, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_disc_amt, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_dtax_amt, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_tran_amt, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_paid, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_cash, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_cheques, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_transfere, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_credit_card, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_insurance, False) & "</td> "
        html_string = html_string & "<td class='amount'>" & Currency(total_balance, False) & "</td> "

        html_string = html_string & "</tr>"


        html_string = html_string & " </table> "

        html_string = html_string & "
            </body>
        </html>"
        Dim frm As New frm_html_preview
        ' Shows the preview form's action button labelled Hide Zero Balance; only this summary
        ' turns it on.
        frm.btn_action.Visible = True
        frm.btn_action.Text = "Hide Zero Balance"

        frm.WebBrowser1.DocumentText = html_string
        ' Guarded because Document can still be Nothing right after DocumentText is assigned.
        If frm.WebBrowser1.Document IsNot Nothing Then frm.WebBrowser1.Document.Window.Size = New Size(80, 80) 'new size
        frm.Show()
    End Sub

    ''' <summary>
    ''' Renders an item-level HTML report grouped by customer, then by document. Each document's ref
    ''' and date sit in a cell spanning its lines, followed by one row per line. The discount, VAT
    ''' and line totals accumulate across all customers.
    ''' </summary>
    Public Sub Print_HTML_Report(ByVal e As DataSet)
        Dim company_name As String = e.Tables("COMPANY_MASTER").Rows(0).Item("NAME")

        Dim header As String = "Item Sales Document Summary"
        Dim html_string As String = "<!DOCTYPE html>
      
        <html>
            <head>
               <meta charset='UTF-8'>
                            <meta http-equiv=""X-UA-Compatible"" content=""IE=edge,chrome=1"">
                <meta name='viewport' content='width=device-width, initial-scale=1.0'>
                 <style>
         

@page {
  size: A4;
}


      
            
            table {
                font-family: tahoma;
                font-size:10px;
                border-collapse: collapse;
                width: 100%;
            }

            td, th {
                border: 1px solid #dddddd;
                border-radius:  3px;
                text-align: left;
                padding: 8px;
                margin:8px;
            }

         

        .cust_group {
                background-color: lavender;
                text-align:  center;
                 }
        .amount {
                text-align:   right;
                 }


        </style>

            </head>
            <body>
        <div id='header'>


                    <h1>" & company_name & "</h1>
                    <h1>" & header & "</h1>
                   <div> <h4> From Date " & MaskedTextBox1.Text & "</h4>
                    <h4> To Date " & MaskedTextBox2.Text & "</h4> </div>
        </div>

                    <div class='col-md-8' style='border-bottom: 1px solid black;  height: 2px;width: 100%'></div>"

        html_string &= " <table id='orders' > 
            <tr>
                <th>Document Header</th>
                <th>Description</th>
                <th>Qty</th>
                <th class='amount'>Price</th>
                <th class='amount'>Discount</th>
                <th class='amount'>Vat Amt</th>
                <th class='amount'>Total</th>
                        </tr>"

        Dim total_disc As Decimal
        Dim total_vat As Decimal
        Dim total As Decimal


        'Group details by customer
        For Each dr As DataRow In e.Tables(0).DefaultView.ToTable(True, "CUST_CODE", "CUST_NAME").Rows
            Dim cust As String = dr("CUST_CODE")
            ' Adds a customer band cell spanning the seven columns before that customer's
            ' documents.
            html_string = vbNewLine & html_string & " <td class='cust_group' colspan = '7' >" & cust & "  " & dr("CUST_NAME") & "</td>"

            ' The view filter narrows table 0 to this customer, so the distinct doc ref list in
            ' the next loop covers only that customer's documents.
            e.Tables(0).DefaultView.RowFilter = "cust_code='" & cust & "'"

            'Print Header
            For Each master_dr As DataRow In e.Tables(0).DefaultView.ToTable(True, "doc_ref", "DOC_DATE").Rows
                ' The filter is then replaced by doc_ref alone, and the outer loop is unaffected
                ' because it enumerates a copied table. The last filter is still set on
                ' e.Tables(0).DefaultView when the method returns.
                e.Tables(0).DefaultView.RowFilter = "doc_ref='" & master_dr("doc_ref") & "'"

                Dim count As Integer = 0
                Dim group_code As String = master_dr.Item("doc_ref")
                ' The number of lines in the document sets the rowspan, so the header cell covers
                ' all of its line rows.
                Dim rows_count As Integer = e.Tables(0).DefaultView.ToTable.Select("doc_ref='" & group_code & "'").Length

                For Each detail_dr As DataRow In e.Tables(0).DefaultView.ToTable.Rows
                    ' Only the first line of a document opens the row with the spanning header
                    ' cell; later lines add just their own cells.
                    If count = 0 Then

                        html_string &= "<tr><td rowspan = '" & rows_count & "'><p>" & master_dr("doc_ref") & " </p><p>" & master_dr("DOC_DATE") & "</p>"
                    End If
                    total_vat += detail_dr("tran_vat_amt")
                    total_disc += detail_dr("DTL_DISC_AMT")
                    total += detail_dr("FOR_TOT_AMT")
                    html_string = html_string & "</td><td>" & detail_dr("ITEM_DESCR") & "</td><td>" & detail_dr("ITEM_QTY") & "</td><td class='amount'>" & detail_dr("ITEM_PRICE_FOR") & "</td><td class='amount'>" & detail_dr("DTL_DISC_AMT") & "</td><td class='amount'>" & detail_dr("tran_vat_amt") & "</td><td class='amount'>" & detail_dr("FOR_TOT_AMT") & "</td></tr> "

                    count += 1
                Next
            Next
        Next

        ' The totals row shows the discount, VAT and line totals summed over every line of every
        ' customer.
        html_string &= "<tr>
                          <th>Total</th>
                          <th></th>
                          <th></th>
                          <th></th>
                          <th class='amount'>" & total_disc & "</th>
                          <th class='amount'>" & total_vat & "</th>
                          <th class='amount'>" & total & "</th>
                      </tr>"
        html_string &= " </table>    "

        html_string = html_string & "
            </body>
        </html>"
        Dim frm As New frm_html_preview


        frm.WebBrowser1.DocumentText = html_string
        frm.Show()
    End Sub

    ''' <summary>
    ''' No action on change; Get_RPT and the AutoPrint printer choice read SelectedIndex when
    ''' printing.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub
End Class
