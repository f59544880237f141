' Produces the end-of-shift summary for the point of sale and sends it to a printer. Print reads
' the layout and printer names from the Posmaster row. It then calls Get_Shift_Report, which fills
' one DataSet with named tables from several SQL batches, passes that DataSet to BuildShiftHtml,
' and hands the HTML to WkHtmlToPdfPrinter once per copy, with page settings sized from the same
' HTML. Most batches share the shift range and branch held in the instance properties, and turn an
' empty value into NULL so that bound drops out. BuildShiftHtml finds tables only by name, so a
' loader that failed and showed its message leaves its section empty or zero. The shared members
' parse, normalize and serialize the section and paper choices, which are stored as CSV or JSON in
' a system parameter.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Web.Script.Serialization
Imports GreenTechPrint

''' <summary>
''' Holds the report filters set by the constructor, instance methods that query and render, and
''' shared helpers for report settings. The instance keeps no connection of its own.
''' Get_Shift_Report opens one per call, and each loader receives that connection as a parameter,
''' together with the DataSet it fills.
''' </summary>
Public Class PrintShift
    Implements IDisposable
    ''' <summary>
    ''' Key passed to Code.get_system_parameter_value when the saved section and paper settings are
    ''' loaded. The stored value may be CSV or JSON, and CreateShiftReportSectionOptions accepts
    ''' both forms.
    ''' </summary>
    Public Const ShiftReportSectionsParamCode As String = "shiftendreportsections"
    ''' <summary>
    ''' Section list used when the input is blank, and the first entry of the preset list. It names
    ''' all seven sections, so it parses to the same selection as a new ShiftReportSectionOptions.
    ''' </summary>
    Private Const DefaultShiftReportSectionsCsv As String = "cash,sales,payments,order,gift,groups,items"
    ''' <summary>
    ''' Value that NormalizeShiftReportPaperSize returns for anything that is not A4. An unknown,
    ''' empty or missing paper size therefore becomes this value.
    ''' </summary>
    Private Const DefaultShiftReportPaperSize As String = "Thermal"
    Public dst As DataSet
    ''' <summary>
    ''' Width given to a new ShiftReportSectionOptions. Saved widths are later clamped to 58–120 mm
    ''' by NormalizeThermalWidthMm, so this default sits inside that range.
    ''' </summary>
    Private Const DefaultThermalPaperWidthMm As Decimal = 80D
    Private Const DefaultThermalPaperMarginMm As Decimal = 3D
    ''' <summary>
    ''' Lower bound of the estimated thermal page height. A short report whose estimate comes out
    ''' below 90 mm is padded up to this value.
    ''' </summary>
    Private Const ThermalReportMinimumPageHeightMm As Decimal = 90D
    ''' <summary>
    ''' Upper bound of the estimated thermal page height. Estimates above 5000 mm are cut to this
    ''' value however much content the HTML holds.
    ''' </summary>
    Private Const ThermalReportMaximumPageHeightMm As Decimal = 5000D
    ''' <summary>
    ''' Fixed length added to every nonblank height estimate, after the weighted content terms and
    ''' before rounding up to a multiple of 5 mm.
    ''' </summary>
    Private Const ThermalReportBottomFeedMm As Decimal = 8D
    ''' <summary>
    ''' Fixed order in which BuildShiftReportSectionsCsv emits section keys, so the output order
    ''' does not depend on the input order: 'items,cash' normalizes to 'cash,items'. These keys must
    ''' match the Select Case labels in that method and the keys written by
    ''' SerializeShiftReportSettings.
    ''' </summary>
    Private Shared ReadOnly ShiftReportSectionOrder As String() = New String() {"cash", "sales", "payments", "order", "gift", "groups", "items"}
    ''' <summary>
    ''' Chooses the label set and the text direction. Print picks Arabic when the global selected
    ''' language is Arabic and English otherwise.
    ''' </summary>
    Public Enum ShiftReportLanguage
        English = 1
        Arabic = 2
    End Enum

    ''' <summary>
    ''' A4 gives the wide report with summary cards and full column sets. Thermal gives the narrow
    ''' roll layout, sized by the saved width. Print chooses between them from the Posmaster paper
    ''' size column.
    ''' </summary>
    Public Enum ShiftReportLayout
        A4 = 1
        Thermal = 2
    End Enum

    ''' <summary>
    ''' Stores the filters used by the queries. Shift and branch values go out as SQL parameters;
    ''' inside the batches an empty string becomes NULL and removes that bound. Dates are formatted
    ''' only when IsDate accepts them, and are otherwise sent as empty strings.
    ''' </summary>
    Public Sub New(from_shift As String, to_shift As String, from_date As String, to_date As String, Is_Day_End_Report As Boolean, posid As String, _branch_code As String)
        Me.fromshift = from_shift
        Me.toshift = to_shift
        Me.fromdate = from_date
        Me.todate = to_date
        Me.isdayendreport = Is_Day_End_Report
        Me.pos_id = posid
        Me.branch_code = _branch_code

    End Sub
    Public Property fromshift As String
    Public Property toshift As String
    Public Property fromdate As String
    Public Property todate As String
    Public Property isdayendreport As Boolean
    Public Property pos_id As String
    Public Property branch_code As String
    ''' <summary>
    ''' Builds one batch that returns payment totals from four grouped selects joined by UNION ALL.
    ''' They cover bill payments and customer transaction payments, each split into cash
    ''' (PAYMODETYPE 'C', named from Curr_Master) and other methods ('O', named from
    ''' payment_method). The SourceType column tags each row so IsCashSalesPaymentRow can tell
    ''' drawer cash from other money. BuildShiftHtml also sums these rows by Name for the payment
    ''' table.
    ''' </summary>
    Public Function Get_Payment_Details_SQL() As String
        Dim sql As New StringBuilder

        ' Normalize empty strings to NULL
        sql.AppendLine("IF @fromshift='' SET @fromshift=NULL;")
        ' Turning empty strings into NULL lets each filter use ISNULL(@param, column), which
        ' compares a column with itself and so removes that bound. With @fromshift empty and
        ' @toshift '12', the range becomes every shift up to 12.
        sql.AppendLine("IF @toshift='' SET @toshift=NULL;")
        sql.AppendLine("IF @fromdate='' SET @fromdate=NULL;")
        sql.AppendLine("IF @todate='' SET @todate=NULL;")
        sql.AppendLine("IF @pos_id='' SET @pos_id=NULL;")
        sql.AppendLine("IF @branch_code='' SET @branch_code=NULL;")

        ' Branch 1 : POS_CASH + POS_OTHER
        sql.AppendLine("SELECT")
        sql.AppendLine("   p.Shift_Id AS ShiftId,")
        sql.AppendLine("   c.Name,")
        sql.AppendLine("   SUM(p.PAYMENTGIVEN) AS amount,")
        sql.AppendLine("   ISNULL(p.PAYTYPE, '') AS PayType,")
        sql.AppendLine("   s.shift_date,")
        sql.AppendLine("   'POS_CASH' AS SourceType")
        sql.AppendLine("FROM pos_bill_payment p")
        ' Inner joins drop any payment whose PAYMODE has no Curr_Master row. They also drop any
        ' payment without a Shift_Master row for the same shift and branch, so such amounts appear
        ' in no part of the union.
        sql.AppendLine("INNER JOIN Curr_Master c ON p.PAYMODE = c.Code")
        sql.AppendLine("INNER JOIN Shift_Master s ON p.shift_id = s.Shiftid AND p.branch_code = s.branch_code")
        sql.AppendLine("WHERE p.PAYMODETYPE='C'")
        ' The cash selects filter on the Shift_Master id, while the other-method selects filter on
        ' the payment's own Shift_Id. The join on shift and branch makes these equal, so both give
        ' the same range.
        sql.AppendLine("  AND s.Shiftid BETWEEN ISNULL(@fromshift,s.Shiftid) AND ISNULL(@toshift,s.Shiftid)")
        sql.AppendLine("  AND p.branch_code = ISNULL(@branch_code,p.branch_code)")
        ' Grouping by PayType as well as name yields one row per name and pay type per shift, for
        ' example separate 'Cash' rows for sales and for 'Cash In'. BuildShiftHtml merges these by
        ' name, and IsCashSalesPaymentRow needs the PayType to leave out cash that is not a sale.
        sql.AppendLine("GROUP BY p.Shift_Id,c.Name,ISNULL(p.PAYTYPE, ''),s.shift_date")
        ' UNION ALL keeps rows that coincide across selects. A currency used both on bills and on
        ' customer transactions therefore stays as two rows with different SourceType values.
        sql.AppendLine("UNION ALL")

        sql.AppendLine("SELECT")
        sql.AppendLine("   p.Shift_Id AS ShiftId,")
        sql.AppendLine("   pm.Name,")
        sql.AppendLine("   SUM(p.PAYMENTGIVEN) AS amount,")
        sql.AppendLine("   ISNULL(p.PAYTYPE, '') AS PayType,")
        sql.AppendLine("   s.shift_date,")
        sql.AppendLine("   'POS_OTHER' AS SourceType")
        sql.AppendLine("FROM pos_bill_payment p")
        ' Other payment methods take their names from payment_method, so a method code missing
        ' from that table drops the payment row entirely.
        sql.AppendLine("INNER JOIN payment_method pm ON p.PAYMODE = pm.Code")
        sql.AppendLine("INNER JOIN Shift_Master s ON p.shift_id = s.Shiftid AND p.branch_code = s.branch_code")
        sql.AppendLine("WHERE p.PAYMODETYPE='O'")
        sql.AppendLine("  AND p.Shift_id BETWEEN ISNULL(@fromshift,p.Shift_id) AND ISNULL(@toshift,p.Shift_id)")
        sql.AppendLine("  AND p.branch_code = ISNULL(@branch_code,p.branch_code)")
        sql.AppendLine("GROUP BY p.Shift_Id,pm.Name,ISNULL(p.PAYTYPE, ''),s.shift_date")
        sql.AppendLine("UNION ALL")

        ' Branch 2 : CUST_CASH + CUST_OTHER
        sql.AppendLine("SELECT")
        sql.AppendLine("   ctp.Shift_Id AS ShiftId,")
        sql.AppendLine("   c.Name,")
        sql.AppendLine("   SUM(ctp.PAYMENTGIVEN) AS amount,")
        sql.AppendLine("   ISNULL(ctp.PAYTYPE, '') AS PayType,")
        sql.AppendLine("   s.shift_date,")
        sql.AppendLine("   'CUST_CASH' AS SourceType")
        ' Customer transaction payments follow the same shape. Rows tagged CUST_CASH are all
        ' counted as cash sales by IsCashSalesPaymentRow, whatever their PayType.
        sql.AppendLine("FROM CustTranPaymentDetails ctp")
        sql.AppendLine("INNER JOIN Curr_Master c ON ctp.PAYMODE = c.Code")
        sql.AppendLine("INNER JOIN Shift_Master s ON ctp.shift_id = s.Shiftid AND ctp.branch_code = s.branch_code")
        sql.AppendLine("WHERE ctp.PAYMODETYPE='C'")
        sql.AppendLine("  AND s.Shiftid BETWEEN ISNULL(@fromshift,s.Shiftid) AND ISNULL(@toshift,s.Shiftid)")
        sql.AppendLine("  AND ctp.branch_code = ISNULL(@branch_code,ctp.branch_code)")
        sql.AppendLine("GROUP BY ctp.Shift_Id,c.Name,ISNULL(ctp.PAYTYPE, ''),s.shift_date")
        sql.AppendLine("UNION ALL")

        sql.AppendLine("SELECT")
        sql.AppendLine("   ctp.Shift_Id AS ShiftId,")
        sql.AppendLine("   pm.Name,")
        sql.AppendLine("   SUM(ctp.PAYMENTGIVEN) AS amount,")
        sql.AppendLine("   ISNULL(ctp.PAYTYPE, '') AS PayType,")
        sql.AppendLine("   s.shift_date,")
        sql.AppendLine("   'CUST_OTHER' AS SourceType")
        sql.AppendLine("FROM CustTranPaymentDetails ctp")
        sql.AppendLine("INNER JOIN payment_method pm ON ctp.PAYMODE = pm.Code")
        sql.AppendLine("INNER JOIN Shift_Master s ON ctp.shift_id = s.Shiftid AND ctp.branch_code = s.branch_code")
        sql.AppendLine("WHERE ctp.PAYMODETYPE='O'")
        sql.AppendLine("  AND ctp.Shift_id BETWEEN ISNULL(@fromshift,ctp.Shift_Id) AND ISNULL(@toshift,ctp.Shift_Id)")
        sql.AppendLine("  AND ctp.branch_code = ISNULL(@branch_code,ctp.branch_code)")
        sql.AppendLine("GROUP BY ctp.Shift_Id,pm.Name,ISNULL(ctp.PAYTYPE, ''),s.shift_date")

        Return sql.ToString()
    End Function

    ''' <summary>
    ''' Returns a batch that totals bill payments by the bill's order mode. Only payment rows
    ''' matching a Bill_Mast row on bill number and branch are counted. Bills flagged cancelled are
    ''' excluded, as are bills with a status other than 'P'; a NULL status counts as 'P' and a NULL
    ''' cancel flag as not cancelled.
    ''' </summary>
    Private Function Get_Order_Mode_SQL() As String
        Dim sb As New StringBuilder()
        sb.AppendLine("IF @fromshift='' SET @fromshift=NULL;")
        sb.AppendLine("IF @toshift='' SET @toshift=NULL;")
        sb.AppendLine("IF @branch_code='' SET @branch_code=NULL;")
        sb.AppendLine("SELECT")
        ' A NULL order mode is treated as mode 1. The same ISNULL expression appears in the
        ' select, the join and the GROUP BY, and all three must stay identical, or SQL Server
        ' rejects the grouping or splits mode 1 into two rows.
        sb.AppendLine("   ISNULL(bm.orderMode, 1) AS orderModeID,")
        sb.AppendLine("   ISNULL(om.orderModeEnName, 'Unknown') AS orderModeEnName,")
        sb.AppendLine("   ISNULL(om.orderModeArname, N'غير محدد') AS orderModeArname,")
        sb.AppendLine("   SUM(ISNULL(p.PAYMENTGIVEN, 0)) AS amount")
        sb.AppendLine("FROM pos_bill_payment p")
        sb.AppendLine("INNER JOIN Bill_Mast bm ON p.BILL_NO = bm.bill_no AND p.branch_code = bm.branch_code")
        ' The LEFT JOIN keeps modes missing from OrderModesMaster. Their names then come from the
        ' ISNULL defaults in the select list.
        sb.AppendLine("LEFT JOIN OrderModesMaster om ON om.orderModeID = ISNULL(bm.orderMode, 1)")
        sb.AppendLine("WHERE ISNULL(bm.Cancled, 'N') <> 'Y'")
        sb.AppendLine("  AND ISNULL(bm.status, 'P') = 'P'")
        sb.AppendLine("  AND p.shift_id BETWEEN ISNULL(@fromshift, p.shift_id) AND ISNULL(@toshift, p.shift_id)")
        sb.AppendLine("  AND p.branch_code = ISNULL(@branch_code, p.branch_code)")
        sb.AppendLine("GROUP BY ISNULL(bm.orderMode, 1), om.orderModeEnName, om.orderModeArname")
        ' Rows come back in mode id order, and BuildShiftHtml prints them in that order.
        sb.AppendLine("ORDER BY ISNULL(bm.orderMode, 1)")
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Fills 'paymentdetails_raw' from Get_Payment_Details_SQL, then 'posmsg_header' with the
    ''' company and branch header for the current branch code. Any exception shows a message and
    ''' stops the method. If the payment fill already ran, that table stays in the DataSet and the
    ''' header table is absent.
    ''' </summary>
    Private Sub LoadPaymentDetails(con As SqlConnection, dst As DataSet)
        Try
            ' A missing or closed connection makes the method return at once without a message,
            ' leaving both tables absent.
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return

            Dim sql As String = Get_Payment_Details_SQL()

            Using cmd As New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                ' A CommandTimeout of 0 lets the command run without a time limit. Every command
                ' in this class uses the same setting.
                cmd.CommandTimeout = 0
                ' Date parameters
                If IsDate(Me.fromdate) Then
                    ' A parseable date is reformatted with GlobalDatedFromat. Anything else is
                    ' sent as an empty string, which the batch turns into NULL.
                    cmd.Parameters.AddWithValue("@fromdate", Format(CDate(Me.fromdate), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@fromdate", "")
                End If
                If IsDate(Me.todate) Then
                    cmd.Parameters.AddWithValue("@todate", Format(CDate(Me.todate), GlobalDatedFromat))
                Else
                    cmd.Parameters.AddWithValue("@todate", "")
                End If

                ' Shift parameters
                cmd.Parameters.AddWithValue("@fromshift", Me.fromshift)
                cmd.Parameters.AddWithValue("@toshift", Me.toshift)

                ' Other parameters
                cmd.Parameters.AddWithValue("@pos_id", Me.pos_id)

                cmd.Parameters.AddWithValue("@branch_code", Me.branch_code)

                ' The table name given to Fill is the name BuildShiftHtml looks up. A different
                ' name would hide the payment section and the cash-sales fallback.
                Using da As New SqlDataAdapter(cmd)
                    ' Fill result into dataset as "paymentdetails_raw"
                    da.Fill(dst, "paymentdetails_raw")
                End Using
            End Using

            ' --- POS message header ---
            Dim sqlPosMsg As String = ""
            ' Header query: the branch row is joined to its posmsg lines and its company. Because
            ' the WHERE tests posmsg.Loc_id, only a branch with a posmsg row returns anything.
            ' With no match the table is empty, and BuildShiftHtml takes the company and branch
            ' names from shift_master instead.
            sqlPosMsg &= "SELECT posmsg.Loc_id, posmsg.Loc_name, posmsg.HdLine1, posmsg.HdLine2, posmsg.HdLine3, posmsg.HdLine4, "
            sqlPosMsg &= "       posmsg.Dline1, posmsg.Dline2, posmsg.Dline3, posmsg.Dline4, "
            sqlPosMsg &= "       COMPANY_MASTER.NAME AS CompanyEnName, COMPANY_MASTER.MOBILE, COMPANY_MASTER.TEL, "
            sqlPosMsg &= "       COMPANY_MASTER.TEL2, COMPANY_MASTER.ARNAME AS CompanyArName, COMPANY_MASTER.COUNTRY, "
            sqlPosMsg &= "       COMPANY_MASTER.company_vat_ref, sys_branch_master.branch_name, sys_branch_master.branch_code, "
            sqlPosMsg &= "       COMPANY_MASTER.LIC_NO AS CRNo, COMPANY_MASTER.FAX, COMPANY_MASTER.BOBOX "
            sqlPosMsg &= "FROM   sys_branch_master "
            sqlPosMsg &= "       LEFT OUTER JOIN posmsg ON sys_branch_master.branch_code = posmsg.Loc_id "
            sqlPosMsg &= "       RIGHT OUTER JOIN COMPANY_MASTER ON sys_branch_master.company_code = COMPANY_MASTER.CODE "
            sqlPosMsg &= "WHERE  posmsg.Loc_id = @branch_code"

            Using cmdPMsg As New SqlCommand(sqlPosMsg, con)
                cmdPMsg.CommandType = CommandType.Text
                cmdPMsg.CommandTimeout = 0
                ' This query has no empty-to-NULL step, so an empty branch code is compared
                ' literally with Loc_id.
                cmdPMsg.Parameters.AddWithValue("@branch_code", Me.branch_code)

                Using daPMsg As New SqlDataAdapter(cmdPMsg)
                    daPMsg.Fill(dst, "posmsg_header")
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to load payment details: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes per-shift closing figures from the transaction tables, rather than reading the
    ''' stored Shift_Master totals. It fills 'shift_close_totals' with one row per shift in the
    ''' range, and BuildShiftHtml prefers this table over shift_master whenever it has rows. Each
    ''' figure comes from a subquery grouped by shift, most also by branch, and left-joined, so a
    ''' shift with no activity of a kind gets 0 through ISNULL.
    ''' </summary>
    Private Sub LoadCloseProcessTotals(con As SqlConnection, dst As DataSet)
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return

            Dim sql As New StringBuilder()
            ' Normalize
            sql.AppendLine("IF @fromshift = '' SET @fromshift = NULL;")
            sql.AppendLine("IF @toshift = '' SET @toshift = NULL;")
            sql.AppendLine("IF @branch_code = '' SET @branch_code = NULL;")
            sql.AppendLine("")
            sql.AppendLine("SELECT")
            sql.AppendLine("    s.Shiftid,")
            sql.AppendLine("    ISNULL(fl.tot_float, 0) AS tot_Float,")
            ' Cash sales combine bill cash payments, already limited to sale pay types, with all
            ' customer transaction cash payments.
            sql.AppendLine("    ISNULL(cash.cash_sales, 0) + ISNULL(cust_cash.customer_cash_sales, 0) AS CashSales,")
            sql.AppendLine("    ISNULL(cash_in.cash_payment_in, 0) AS CashPaymentIn,")
            sql.AppendLine("    ISNULL(cash_out.cash_payment_out, 0) AS CashPaymentout,")
            ' tot_cus is the constant 0 here. When this table feeds BuildShiftHtml, the credit
            ' customer figure is therefore 0.
            sql.AppendLine("    CAST(0 AS money) AS tot_cus,")
            sql.AppendLine("    ISNULL(pgrn.total_pgrn, 0) AS TotalPGRN,")
            sql.AppendLine("    ISNULL(coll.tot_coll, 0) AS Tot_Coll,")
            ' Tot_Coll is emitted twice. BuildShiftHtml reads the TOT_COLL_LOCAL name as the
            ' delivered amount.
            sql.AppendLine("    ISNULL(coll.tot_coll, 0) AS TOT_COLL_LOCAL,")
            sql.AppendLine("    ISNULL(sales.tot_sales, 0) AS Tot_Sales,")
            ' Return bills add net_sales_return, which is never positive: a return stored with
            ' Net_Amt 100 gives -100, and one stored as -100 also gives -100. With 1,000 of sales
            ' and that return, NET_SALES is 900.
            sql.AppendLine("    ISNULL(sales.net_sales, 0) + ISNULL(bill_totals.net_sales_return, 0) AS NET_SALES,")
            sql.AppendLine("    ISNULL(gift_new.new_gift_card, 0) AS new_gift_card,")
            sql.AppendLine("    ISNULL(gift_recharge.recharge_gift_card, 0) AS recharge_gift_card,")
            sql.AppendLine("    ISNULL(bill_totals.disc_amt, 0) AS disc_amt,")
            sql.AppendLine("    ISNULL(bill_totals.total_vat, 0) AS total_vat,")
            sql.AppendLine("    ISNULL(line_totals.ln_dis_amt, 0) AS LN_DIS_AMT,")
            sql.AppendLine("    ISNULL(complimentary_totals.complimentary_count, 0) AS Complimentary_Count,")
            sql.AppendLine("    ISNULL(complimentary_totals.complimentary_amount, 0) AS Complimentary_Amount,")
            sql.AppendLine("    ISNULL(bill_totals.tot_sales_return, 0) AS Tot_Sales_Return,")
            ' Voids computed from TransactionsVoid take precedence. The stored Shift_Master column
            ' is used only when no void rows match the shift and branch.
            sql.AppendLine("    ISNULL(void_totals.total_sales_void, ISNULL(s.Tot_Sales_Void, 0)) AS Tot_Sales_Void,")
            ' The register total is float plus cash sales, customer cash, cash in, cash out and
            ' purchase-return cash, each added as stored, so the sign of cash-out amounts comes
            ' from the data. For example, 200 + 1,000 + 50 + 30 + (-80) + 0 = 1,200.
            sql.AppendLine("    ISNULL(fl.tot_float, 0) +")
            sql.AppendLine("        ISNULL(cash.cash_sales, 0) + ISNULL(cust_cash.customer_cash_sales, 0) +")
            sql.AppendLine("        ISNULL(cash_in.cash_payment_in, 0) + ISNULL(cash_out.cash_payment_out, 0) +")
            sql.AppendLine("        ISNULL(pgrn.total_pgrn, 0) AS TotalCashInRegister,")
            ' SHORTACCESS is the collected amount minus that register total. Collecting 1,150
            ' against 1,200 gives -50; collecting 1,250 gives 50.
            sql.AppendLine("    ISNULL(coll.tot_coll, 0) -")
            sql.AppendLine("       (ISNULL(fl.tot_float, 0) +")
            sql.AppendLine("        ISNULL(cash.cash_sales, 0) + ISNULL(cust_cash.customer_cash_sales, 0) +")
            sql.AppendLine("        ISNULL(cash_in.cash_payment_in, 0) + ISNULL(cash_out.cash_payment_out, 0) +")
            sql.AppendLine("        ISNULL(pgrn.total_pgrn, 0)) AS SHORTACCESS")
            sql.AppendLine("FROM Shift_Master s")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT")
            ' A void is assigned to its voidShiftID when that is non-blank, and otherwise to the
            ' shift of the voided bill. Both are converted to varchar, which is why the join below
            ' converts Shiftid too. Only void lines (Tran_Type 'V') with sub_tranid 0 count, each
            ' at its absolute Net_Price.
            sql.AppendLine("        COALESCE(NULLIF(LTRIM(RTRIM(CONVERT(varchar(50), tv.voidShiftID))), ''), CONVERT(varchar(50), bm.Shift_Id)) AS shift_id,")
            sql.AppendLine("        tv.branch_code,")
            sql.AppendLine("        SUM(ABS(ISNULL(tv.Net_Price, 0))) AS total_sales_void")
            sql.AppendLine("    FROM TransactionsVoid tv")
            sql.AppendLine("    LEFT JOIN Bill_Mast bm")
            sql.AppendLine("        ON tv.bill_no = bm.bill_no")
            sql.AppendLine("       AND tv.branch_code = bm.branch_code")
            sql.AppendLine("    WHERE ISNULL(tv.Tran_Type, '') = 'V'")
            sql.AppendLine("      AND ISNULL(tv.sub_tranid, 0) = 0")
            sql.AppendLine("    GROUP BY COALESCE(NULLIF(LTRIM(RTRIM(CONVERT(varchar(50), tv.voidShiftID))), ''), CONVERT(varchar(50), bm.Shift_Id)), tv.branch_code")
            sql.AppendLine(") void_totals ON void_totals.shift_id = CONVERT(varchar(50), s.Shiftid)")
            sql.AppendLine("    AND void_totals.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            ' Float and collection totals are grouped and joined on shift id alone, while the
            ' other subqueries also match branch.
            sql.AppendLine("    SELECT shift_id, SUM(ISNULL(amt, 0)) AS tot_float")
            sql.AppendLine("    FROM Float_Master")
            sql.AppendLine("    GROUP BY shift_id")
            sql.AppendLine(") fl ON fl.shift_id = s.Shiftid")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT pbp.shift_id, pbp.branch_code, SUM(ISNULL(pbp.PAYMENTGIVEN, 0)) AS cash_sales")
            sql.AppendLine("    FROM pos_bill_payment pbp")
            sql.AppendLine("    INNER JOIN Bill_Mast bm ON pbp.BILL_NO = bm.bill_no AND pbp.branch_code = bm.branch_code")
            sql.AppendLine("    WHERE pbp.PAYMODETYPE = 'C'")
            ' This exclusion list must match IsCashDrawerSalesPayType, which applies the same rule
            ' to the payment detail rows used as a cash-sales fallback.
            sql.AppendLine("      AND ISNULL(pbp.PAYTYPE, '') NOT IN ('Cash In', 'Cash Out', 'PGRN', 'Collect Credit Customer', 'cust_points')")
            sql.AppendLine("      AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("      AND ISNULL(bm.status, 'P') = 'P'")
            sql.AppendLine("    GROUP BY pbp.shift_id, pbp.branch_code")
            sql.AppendLine(") cash ON cash.shift_id = s.Shiftid AND cash.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            ' Customer cash payments are taken without a bill join and without any cancel or
            ' status filter.
            sql.AppendLine("    SELECT ctpd.shift_id, ctpd.branch_code, SUM(ISNULL(ctpd.PAYMENTGIVEN, 0)) AS customer_cash_sales")
            sql.AppendLine("    FROM CustTranPaymentDetails ctpd")
            sql.AppendLine("    WHERE ctpd.PAYMODETYPE = 'C'")
            sql.AppendLine("    GROUP BY ctpd.shift_id, ctpd.branch_code")
            sql.AppendLine(") cust_cash ON cust_cash.shift_id = s.Shiftid AND cust_cash.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            ' Cash In and Cash Out totals come straight from the payment table by pay type. Unlike
            ' cash sales they are not joined to Bill_Mast, so they need no matching bill.
            sql.AppendLine("    SELECT shift_id, branch_code, SUM(ISNULL(PAYMENTGIVEN, 0)) AS cash_payment_in")
            sql.AppendLine("    FROM pos_bill_payment")
            sql.AppendLine("    WHERE PAYMODETYPE = 'C' AND PAYTYPE = 'Cash In'")
            sql.AppendLine("    GROUP BY shift_id, branch_code")
            sql.AppendLine(") cash_in ON cash_in.shift_id = s.Shiftid AND cash_in.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT shift_id, branch_code, SUM(ISNULL(PAYMENTGIVEN, 0)) AS cash_payment_out")
            sql.AppendLine("    FROM pos_bill_payment")
            sql.AppendLine("    WHERE PAYMODETYPE = 'C' AND PAYTYPE = 'Cash Out'")
            sql.AppendLine("    GROUP BY shift_id, branch_code")
            sql.AppendLine(") cash_out ON cash_out.shift_id = s.Shiftid AND cash_out.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT pbp.shift_id, pbp.branch_code, SUM(ISNULL(pbp.PAYMENTGIVEN, 0)) AS total_pgrn")
            sql.AppendLine("    FROM pos_bill_payment pbp")
            sql.AppendLine("    INNER JOIN Bill_Mast bm ON pbp.BILL_NO = bm.bill_no AND pbp.branch_code = bm.branch_code")
            ' Purchase-return cash (PayType 'PGRN') counts only when tied to a bill that is not
            ' cancelled; the bill's status is not tested here.
            sql.AppendLine("    WHERE pbp.PAYTYPE = 'PGRN' AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("    GROUP BY pbp.shift_id, pbp.branch_code")
            sql.AppendLine(") pgrn ON pgrn.shift_id = s.Shiftid AND pgrn.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT shift_id, SUM(ISNULL(amt, 0)) AS tot_coll")
            sql.AppendLine("    FROM Collection_Master")
            sql.AppendLine("    GROUP BY shift_id")
            sql.AppendLine(") coll ON coll.shift_id = s.Shiftid")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT bm.Shift_Id AS shift_id, bm.branch_code,")
            ' Gross bill sales add back the invoice discount: a bill with Net_Amt 90 and Disc_amt
            ' 10 contributes 100 to tot_sales and 90 to net_sales. Return and credit-note bills
            ' ('SR', 'CN') are left out here and handled in bill_totals.
            sql.AppendLine("           SUM(ISNULL(bm.Net_Amt, 0) + ISNULL(bm.Disc_amt, 0)) AS tot_sales,")
            sql.AppendLine("           SUM(ISNULL(bm.Net_Amt, 0)) AS net_sales")
            sql.AppendLine("    FROM Bill_Mast bm")
            sql.AppendLine("    WHERE ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("      AND ISNULL(bm.status, 'P') = 'P'")
            sql.AppendLine("      AND ISNULL(bm.billType, 'IN') NOT IN ('SR', 'CN')")
            sql.AppendLine("    GROUP BY bm.Shift_Id, bm.branch_code")
            sql.AppendLine(") sales ON sales.shift_id = s.Shiftid AND sales.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT pbp.shift_id, pbp.branch_code, SUM(ISNULL(pbp.PAYMENTGIVEN, 0)) AS new_gift_card")
            sql.AppendLine("    FROM pos_bill_payment pbp")
            sql.AppendLine("    INNER JOIN Bill_Mast bm ON pbp.BILL_NO = bm.bill_no AND pbp.branch_code = bm.branch_code")
            sql.AppendLine("    WHERE pbp.PAYTYPE = 'Generate Gift Card' AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("    GROUP BY pbp.shift_id, pbp.branch_code")
            sql.AppendLine(") gift_new ON gift_new.shift_id = s.Shiftid AND gift_new.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT pbp.shift_id, pbp.branch_code, SUM(ISNULL(pbp.PAYMENTGIVEN, 0)) AS recharge_gift_card")
            sql.AppendLine("    FROM pos_bill_payment pbp")
            sql.AppendLine("    INNER JOIN Bill_Mast bm ON pbp.BILL_NO = bm.bill_no AND pbp.branch_code = bm.branch_code")
            sql.AppendLine("    WHERE pbp.PAYTYPE = 'Recharge Gift Card' AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("    GROUP BY pbp.shift_id, pbp.branch_code")
            sql.AppendLine(") gift_recharge ON gift_recharge.shift_id = s.Shiftid AND gift_recharge.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT bm.Shift_Id, bm.branch_code,")
            sql.AppendLine("           SUM(ISNULL(bm.Disc_amt, 0)) AS disc_amt,")
            ' VAT on return or credit-note bills is negated when stored positive, so a sale with
            ' VAT 15 and a return with VAT 5 give total_vat 10. Return VAT already stored as
            ' negative is added as it is.
            sql.AppendLine("           SUM(CASE WHEN ISNULL(bm.billType, 'IN') IN ('SR', 'CN') AND ISNULL(bm.vat_amt, 0) > 0 THEN -ISNULL(bm.vat_amt, 0) ELSE ISNULL(bm.vat_amt, 0) END) AS total_vat,")
            ' tot_sales_return uses Net_Amt plus Disc_amt, with the sign forced from Net_Amt. Net
            ' 100 and Disc 10 give -110; Net -100 and Disc -10 also give -110. BuildShiftHtml adds
            ' the absolute value of this figure to gross sales.
            sql.AppendLine("           SUM(CASE WHEN ISNULL(bm.billType, 'IN') IN ('SR', 'CN') THEN")
            sql.AppendLine("                    CASE WHEN ISNULL(bm.Net_Amt, 0) > 0 THEN -1 ELSE 1 END *")
            sql.AppendLine("                    (ISNULL(bm.Net_Amt, 0) + ISNULL(bm.Disc_amt, 0))")
            sql.AppendLine("                    ELSE 0 END) AS tot_sales_return,")
            ' net_sales_return applies the same sign rule to Net_Amt alone, and the outer select
            ' adds it to net sales.
            sql.AppendLine("           SUM(CASE WHEN ISNULL(bm.billType, 'IN') IN ('SR', 'CN') THEN")
            sql.AppendLine("                    CASE WHEN ISNULL(bm.Net_Amt, 0) > 0 THEN -1 ELSE 1 END *")
            sql.AppendLine("                    ISNULL(bm.Net_Amt, 0)")
            sql.AppendLine("                    ELSE 0 END) AS net_sales_return")
            sql.AppendLine("    FROM Bill_Mast bm")
            sql.AppendLine("    WHERE ISNULL(bm.Cancled, 'N') <> 'Y' AND ISNULL(bm.status, 'P') = 'P'")
            sql.AppendLine("    GROUP BY bm.Shift_Id, bm.branch_code")
            sql.AppendLine(") bill_totals ON bill_totals.Shift_Id = s.Shiftid AND bill_totals.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT bm.Shift_Id, bm.branch_code,")
            ' Line discounts exclude lines that carry an active complimentary record. A
            ' complimentary line is therefore counted in the complimentary totals and not as a
            ' discount.
            sql.AppendLine("           SUM(CASE WHEN ct.complimentary_id IS NULL THEN ISNULL(t.amt_disc, 0) ELSE 0 END) AS ln_dis_amt")
            sql.AppendLine("    FROM Transactions t")
            sql.AppendLine("    INNER JOIN Bill_Mast bm ON t.bill_no = bm.bill_no AND t.branch_code = bm.branch_code")
            ' A complimentary record matches a line by branch, bill and line id, and a NULL status
            ' counts as active.
            sql.AppendLine("    LEFT JOIN pos_complimentary_tran ct ON ct.branch_code = t.branch_code AND ct.bill_no = t.bill_no AND ct.tranid = t.tranid AND ISNULL(ct.status, 'ACTIVE') = 'ACTIVE'")
            sql.AppendLine("    WHERE ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("      AND ISNULL(bm.status, 'P') = 'P'")
            ' Only lines with sub_tranid 0 count, the same rule used by the void totals and the
            ' item totals.
            sql.AppendLine("      AND ISNULL(t.sub_tranid, 0) = 0")
            sql.AppendLine("    GROUP BY bm.Shift_Id, bm.branch_code")
            sql.AppendLine(") line_totals ON line_totals.Shift_Id = s.Shiftid AND line_totals.branch_code = s.branch_code")
            sql.AppendLine("LEFT JOIN (")
            sql.AppendLine("    SELECT bm.Shift_Id, bm.branch_code,")
            ' Counts complimentary records, not bills: a bill with three active complimentary
            ' lines adds 3. Return and credit-note bills are excluded.
            sql.AppendLine("           COUNT(*) AS complimentary_count,")
            sql.AppendLine("           SUM(ISNULL(ct.complimentary_amount, 0)) AS complimentary_amount")
            sql.AppendLine("    FROM pos_complimentary_tran ct")
            sql.AppendLine("    INNER JOIN Bill_Mast bm ON ct.bill_no = bm.bill_no AND ct.branch_code = bm.branch_code")
            sql.AppendLine("    WHERE ISNULL(ct.status, 'ACTIVE') = 'ACTIVE'")
            sql.AppendLine("      AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("      AND ISNULL(bm.status, 'P') = 'P'")
            sql.AppendLine("      AND ISNULL(bm.billType, 'IN') NOT IN ('SR', 'CN')")
            sql.AppendLine("    GROUP BY bm.Shift_Id, bm.branch_code")
            sql.AppendLine(") complimentary_totals ON complimentary_totals.Shift_Id = s.Shiftid AND complimentary_totals.branch_code = s.branch_code")
            ' The shift range and branch filter apply to Shift_Master only. The subqueries total
            ' every shift, and the joins then keep the shifts in range.
            sql.AppendLine("WHERE s.Shiftid BETWEEN ISNULL(@fromshift, s.Shiftid) AND ISNULL(@toshift, s.Shiftid)")
            sql.AppendLine("  AND s.branch_code = ISNULL(@branch_code, s.branch_code);")

            ' Only the shift range and branch are bound, since this batch references no other
            ' parameters.
            Using cmd As New SqlCommand(sql.ToString(), con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@fromshift", Me.fromshift)
                cmd.Parameters.AddWithValue("@toshift", Me.toshift)
                cmd.Parameters.AddWithValue("@branch_code", Me.branch_code)

                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dst, "shift_close_totals")
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to load shift close totals: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fills 'shift_adjustment_summary' with document and settlement adjustments on sales documents
    ''' of the selected shifts. Rows are grouped by adjustment type, processing kind and effect
    ''' sign. The batch first collects the bills in range into a temp table, then returns one of
    ''' three result shapes depending on which adjustment tables exist. All three shapes have the
    ''' same columns.
    ''' </summary>
    Private Sub LoadAdjustmentSummary(con As SqlConnection, dst As DataSet)
        Try
            ' Unlike the other loaders, this one also returns early when the DataSet is missing.
            If con Is Nothing OrElse con.State <> ConnectionState.Open OrElse dst Is Nothing Then Return

            Dim sql As New StringBuilder()
            sql.AppendLine("IF @fromshift = '' SET @fromshift = NULL;")
            sql.AppendLine("IF @toshift = '' SET @toshift = NULL;")
            sql.AppendLine("IF @branch_code = '' SET @branch_code = NULL;")
            sql.AppendLine("")
            ' The temp table is dropped first in case one with this name remains in the session.
            ' Its text columns use COLLATE DATABASE_DEFAULT so comparisons with the user
            ' database's columns do not fail when tempdb has a different collation.
            sql.AppendLine("IF OBJECT_ID('tempdb..#shift_bill_refs') IS NOT NULL DROP TABLE #shift_bill_refs;")
            sql.AppendLine("CREATE TABLE #shift_bill_refs")
            sql.AppendLine("(")
            sql.AppendLine("    shift_id int NULL,")
            sql.AppendLine("    branch_code varchar(50) COLLATE DATABASE_DEFAULT NOT NULL,")
            sql.AppendLine("    bill_no int NOT NULL,")
            sql.AppendLine("    doc_type varchar(50) COLLATE DATABASE_DEFAULT NOT NULL,")
            sql.AppendLine("    return_sign int NOT NULL,")
            sql.AppendLine("    doc_ref varchar(50) COLLATE DATABASE_DEFAULT NOT NULL")
            sql.AppendLine(");")
            sql.AppendLine("")
            ' Each valid bill in range is recorded once by bill number, with its bill type as
            ' doc_type and 1 or -1 as return_sign.
            sql.AppendLine("INSERT INTO #shift_bill_refs (shift_id, branch_code, bill_no, doc_type, return_sign, doc_ref)")
            sql.AppendLine("SELECT DISTINCT")
            sql.AppendLine("    bm.Shift_Id,")
            sql.AppendLine("    bm.branch_code,")
            sql.AppendLine("    bm.bill_no,")
            sql.AppendLine("    ISNULL(bm.billType, 'IN') AS doc_type,")
            ' return_sign is -1 for return and credit-note bills. The sums below multiply absolute
            ' adjustment amounts by it, so adjustments on returns reduce the totals.
            sql.AppendLine("    CASE WHEN ISNULL(bm.billType, 'IN') IN ('SR', 'CN') THEN -1 ELSE 1 END AS return_sign,")
            sql.AppendLine("    CONVERT(varchar(50), bm.bill_no) AS doc_ref")
            sql.AppendLine("FROM dbo.Bill_Mast bm")
            sql.AppendLine("WHERE bm.Shift_Id BETWEEN ISNULL(@fromshift, bm.Shift_Id) AND ISNULL(@toshift, bm.Shift_Id)")
            sql.AppendLine("  AND bm.branch_code = ISNULL(@branch_code, bm.branch_code)")
            sql.AppendLine("  AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("  AND ISNULL(bm.status, 'P') = 'P';")
            sql.AppendLine("")
            ' When Bill_Mast has a receiptNo column, bills are also recorded under their receipt
            ' number. The insert runs through sp_executesql so the batch still compiles on
            ' databases without that column. The string literal doubles each quote, and the outer
            ' parameters are passed in under new names.
            sql.AppendLine("IF COL_LENGTH(N'dbo.Bill_Mast', N'receiptNo') IS NOT NULL")
            sql.AppendLine("BEGIN")
            sql.AppendLine("    EXEC sp_executesql N'")
            sql.AppendLine("    INSERT INTO #shift_bill_refs (shift_id, branch_code, bill_no, doc_type, return_sign, doc_ref)")
            sql.AppendLine("    SELECT DISTINCT")
            sql.AppendLine("        bm.Shift_Id,")
            sql.AppendLine("        bm.branch_code,")
            sql.AppendLine("        bm.bill_no,")
            sql.AppendLine("        ISNULL(bm.billType, ''IN'') AS doc_type,")
            sql.AppendLine("        CASE WHEN ISNULL(bm.billType, ''IN'') IN (''SR'', ''CN'') THEN -1 ELSE 1 END AS return_sign,")
            sql.AppendLine("        CONVERT(varchar(50), bm.receiptNo) AS doc_ref")
            sql.AppendLine("    FROM dbo.Bill_Mast bm")
            sql.AppendLine("    WHERE bm.Shift_Id BETWEEN ISNULL(@p_fromshift, bm.Shift_Id) AND ISNULL(@p_toshift, bm.Shift_Id)")
            sql.AppendLine("      AND bm.branch_code = ISNULL(@p_branch_code, bm.branch_code)")
            sql.AppendLine("      AND ISNULL(bm.Cancled, ''N'') <> ''Y''")
            sql.AppendLine("      AND ISNULL(bm.status, ''P'') = ''P''")
            ' Bills with no receipt number are skipped. NOT EXISTS avoids a second row when the
            ' receipt number equals a reference already recorded for that bill, which would double
            ' its adjustments in the join below.
            sql.AppendLine("      AND ISNULL(bm.receiptNo, 0) <> 0")
            sql.AppendLine("      AND NOT EXISTS (")
            sql.AppendLine("          SELECT 1")
            sql.AppendLine("          FROM #shift_bill_refs existing_ref")
            sql.AppendLine("          WHERE existing_ref.branch_code COLLATE DATABASE_DEFAULT = bm.branch_code COLLATE DATABASE_DEFAULT")
            sql.AppendLine("            AND existing_ref.bill_no = bm.bill_no")
            sql.AppendLine("            AND existing_ref.doc_ref COLLATE DATABASE_DEFAULT = CONVERT(varchar(50), bm.receiptNo) COLLATE DATABASE_DEFAULT")
            sql.AppendLine("      );',")
            sql.AppendLine("      N'@p_fromshift varchar(50), @p_toshift varchar(50), @p_branch_code varchar(50)',")
            sql.AppendLine("      @p_fromshift = @fromshift, @p_toshift = @toshift, @p_branch_code = @branch_code;")
            sql.AppendLine("END")
            sql.AppendLine("")
            ' Without the adjustment table, the batch returns the result columns with no rows
            ' (WHERE 1 = 0). BuildShiftAdjustmentSummaryRows then yields an empty list, and gross
            ' sales uses the invoice discount.
            sql.AppendLine("IF OBJECT_ID(N'dbo.doc_adjustment_trans', N'U') IS NULL")
            sql.AppendLine("BEGIN")
            sql.AppendLine("    SELECT")
            sql.AppendLine("        CAST('' AS varchar(50)) AS adjustment_type_code,")
            sql.AppendLine("        CAST('' AS nvarchar(100)) AS adjustment_name_en,")
            sql.AppendLine("        CAST('' AS nvarchar(100)) AS adjustment_name_ar,")
            sql.AppendLine("        CAST('' AS varchar(30)) AS processing_kind,")
            sql.AppendLine("        CAST(0 AS smallint) AS effect_sign,")
            sql.AppendLine("        CAST(0 AS int) AS adjustment_count,")
            sql.AppendLine("        CAST(0 AS decimal(18,3)) AS adjustment_amount,")
            sql.AppendLine("        CAST(0 AS decimal(18,3)) AS adjustment_tax,")
            sql.AppendLine("        CAST(0 AS decimal(18,3)) AS net_impact")
            sql.AppendLine("    WHERE 1 = 0;")
            sql.AppendLine("END")
            ' Without the type master, the adjustment code doubles as both the English and the
            ' Arabic display name.
            sql.AppendLine("ELSE IF OBJECT_ID(N'dbo.doc_adjustment_type_master', N'U') IS NULL")
            sql.AppendLine("BEGIN")
            sql.AppendLine("    SELECT")
            sql.AppendLine("        dat.adjustment_type_code COLLATE DATABASE_DEFAULT AS adjustment_type_code,")
            sql.AppendLine("        CAST(dat.adjustment_type_code COLLATE DATABASE_DEFAULT AS nvarchar(100)) AS adjustment_name_en,")
            sql.AppendLine("        CAST(dat.adjustment_type_code COLLATE DATABASE_DEFAULT AS nvarchar(100)) AS adjustment_name_ar,")
            sql.AppendLine("        dat.processing_kind,")
            sql.AppendLine("        dat.effect_sign,")
            sql.AppendLine("        COUNT(*) AS adjustment_count,")
            ' Amounts are taken as absolute values and signed by the document. An adjustment of 20
            ' with tax 3 gives amount 20 and tax 3 on a sale, and -20 and -3 on a return.
            sql.AppendLine("        SUM(br.return_sign * ABS(ISNULL(dat.amount_lc, 0))) AS adjustment_amount,")
            sql.AppendLine("        SUM(br.return_sign * ABS(ISNULL(dat.tax_amt_lc, 0))) AS adjustment_tax,")
            ' net_impact also applies the effect sign to amount plus tax; a negative effect_sign
            ' gives -1, and anything else, including NULL, gives 1. Amount 20 and tax 3 with
            ' effect_sign -1 give -23 on a sale and +23 on a return. BuildShiftHtml treats a
            ' negative net impact on a document adjustment as a discount to refund.
            sql.AppendLine("        SUM(br.return_sign * CASE WHEN ISNULL(dat.effect_sign, 1) < 0 THEN -1 ELSE 1 END * (ABS(ISNULL(dat.amount_lc, 0)) + ABS(ISNULL(dat.tax_amt_lc, 0)))) AS net_impact")
            sql.AppendLine("    FROM dbo.doc_adjustment_trans dat")
            sql.AppendLine("    INNER JOIN #shift_bill_refs br")
            sql.AppendLine("        ON dat.branch_code COLLATE DATABASE_DEFAULT = br.branch_code COLLATE DATABASE_DEFAULT")
            sql.AppendLine("       AND dat.doc_type COLLATE DATABASE_DEFAULT = br.doc_type COLLATE DATABASE_DEFAULT")
            sql.AppendLine("       AND dat.doc_ref COLLATE DATABASE_DEFAULT = br.doc_ref COLLATE DATABASE_DEFAULT")
            sql.AppendLine("    WHERE dat.doc_side = 'SALES'")
            sql.AppendLine("      AND dat.processing_kind IN ('DOCUMENT_ADJUSTMENT', 'SETTLEMENT_ADJUSTMENT')")
            sql.AppendLine("    GROUP BY dat.adjustment_type_code COLLATE DATABASE_DEFAULT, dat.processing_kind, dat.effect_sign")
            sql.AppendLine("    ORDER BY dat.adjustment_type_code COLLATE DATABASE_DEFAULT, dat.processing_kind;")
            sql.AppendLine("END")
            sql.AppendLine("ELSE")
            sql.AppendLine("BEGIN")
            sql.AppendLine("    SELECT")
            sql.AppendLine("        dat.adjustment_type_code COLLATE DATABASE_DEFAULT AS adjustment_type_code,")
            ' Names fall back in order. The English name uses the master's English name, then the
            ' code. The Arabic name tries Arabic, then English, then the code, and empty strings
            ' count as missing.
            sql.AppendLine("        COALESCE(NULLIF(atm.name_en COLLATE DATABASE_DEFAULT, N''), dat.adjustment_type_code COLLATE DATABASE_DEFAULT) AS adjustment_name_en,")
            sql.AppendLine("        COALESCE(NULLIF(atm.name_ar COLLATE DATABASE_DEFAULT, N''), NULLIF(atm.name_en COLLATE DATABASE_DEFAULT, N''), dat.adjustment_type_code COLLATE DATABASE_DEFAULT) AS adjustment_name_ar,")
            sql.AppendLine("        dat.processing_kind,")
            sql.AppendLine("        dat.effect_sign,")
            sql.AppendLine("        COUNT(*) AS adjustment_count,")
            sql.AppendLine("        SUM(br.return_sign * ABS(ISNULL(dat.amount_lc, 0))) AS adjustment_amount,")
            sql.AppendLine("        SUM(br.return_sign * ABS(ISNULL(dat.tax_amt_lc, 0))) AS adjustment_tax,")
            sql.AppendLine("        SUM(br.return_sign * CASE WHEN ISNULL(dat.effect_sign, 1) < 0 THEN -1 ELSE 1 END * (ABS(ISNULL(dat.amount_lc, 0)) + ABS(ISNULL(dat.tax_amt_lc, 0)))) AS net_impact")
            sql.AppendLine("    FROM dbo.doc_adjustment_trans dat")
            sql.AppendLine("    INNER JOIN #shift_bill_refs br")
            sql.AppendLine("        ON dat.branch_code COLLATE DATABASE_DEFAULT = br.branch_code COLLATE DATABASE_DEFAULT")
            sql.AppendLine("       AND dat.doc_type COLLATE DATABASE_DEFAULT = br.doc_type COLLATE DATABASE_DEFAULT")
            sql.AppendLine("       AND dat.doc_ref COLLATE DATABASE_DEFAULT = br.doc_ref COLLATE DATABASE_DEFAULT")
            sql.AppendLine("    LEFT JOIN dbo.doc_adjustment_type_master atm")
            sql.AppendLine("        ON dat.adjustment_type_code COLLATE DATABASE_DEFAULT = atm.adjustment_type_code COLLATE DATABASE_DEFAULT")
            sql.AppendLine("    WHERE dat.doc_side = 'SALES'")
            sql.AppendLine("      AND dat.processing_kind IN ('DOCUMENT_ADJUSTMENT', 'SETTLEMENT_ADJUSTMENT')")
            ' sort_order is in the grouping so the ORDER BY can use it. Types without a master row
            ' sort as 0.
            sql.AppendLine("    GROUP BY dat.adjustment_type_code COLLATE DATABASE_DEFAULT, COALESCE(NULLIF(atm.name_en COLLATE DATABASE_DEFAULT, N''), dat.adjustment_type_code COLLATE DATABASE_DEFAULT), COALESCE(NULLIF(atm.name_ar COLLATE DATABASE_DEFAULT, N''), NULLIF(atm.name_en COLLATE DATABASE_DEFAULT, N''), dat.adjustment_type_code COLLATE DATABASE_DEFAULT), dat.processing_kind, dat.effect_sign, ISNULL(atm.sort_order, 0)")
            sql.AppendLine("    ORDER BY ISNULL(atm.sort_order, 0), adjustment_name_en, dat.processing_kind;")
            sql.AppendLine("END")

            Using cmd As New SqlCommand(sql.ToString(), con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@fromshift", Me.fromshift)
                cmd.Parameters.AddWithValue("@toshift", Me.toshift)
                cmd.Parameters.AddWithValue("@branch_code", Me.branch_code)

                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dst, "shift_adjustment_summary")
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("Failed to load shift adjustment summary: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Gives callers the default section list, which names every section.
    ''' </summary>
    Public Shared Function GetDefaultShiftReportSectionsCsv() As String
        Return DefaultShiftReportSectionsCsv
    End Function

    ''' <summary>
    ''' Default settings JSON, built from a new options object: all sections on, and Thermal paper
    ''' 80 mm wide with a 3 mm margin.
    ''' </summary>
    Public Shared Function GetDefaultShiftReportSettingsJson() As String
        Return SerializeShiftReportSettings(New ShiftReportSectionOptions())
    End Function

    ''' <summary>
    ''' Preset choices, from all sections down to cash and sales. CreateShiftReportOptionsFromCsv
    ''' reads the last entry, 'all', as every section.
    ''' </summary>
    Public Shared Function GetShiftReportSectionPresetValues() As String()
        Return New String() {
            DefaultShiftReportSectionsCsv,
            "cash,sales,payments,order,gift,groups",
            "cash,sales,payments,order,gift,items",
            "cash,sales,payments,order,gift",
            "cash,sales,payments",
            "cash,sales",
            "all"
        }
    End Function

    ''' <summary>
    ''' Parses CSV or JSON and rebuilds a canonical CSV in ShiftReportSectionOrder. For example,
    ''' 'Items; CASH' splits into 'items' and 'cash' and returns 'cash,items'. Input with no known
    ''' key returns the full default list.
    ''' </summary>
    Public Shared Function NormalizeShiftReportSections(value As String) As String
        Return BuildShiftReportSectionsCsv(CreateShiftReportSectionOptions(value))
    End Function

    ''' <summary>
    ''' Parses CSV or JSON and writes the JSON settings form. An older CSV value such as
    ''' 'cash,sales' comes back as JSON with those two sections on and default paper settings.
    ''' </summary>
    Public Shared Function NormalizeShiftReportSettingsJson(value As String) As String
        Return SerializeShiftReportSettings(CreateShiftReportSectionOptions(value))
    End Function

    ''' <summary>
    ''' Writes the settings as JSON: a schema tag, a sections object of seven booleans, and the
    ''' paper size, width and margin, each normalized. A missing options object, or one with no
    ''' section selected, is replaced by defaults before writing, so the stored value selects at
    ''' least one section.
    ''' </summary>
    Public Shared Function SerializeShiftReportSettings(options As ShiftReportSectionOptions) As String
        If options Is Nothing Then options = New ShiftReportSectionOptions()
        If Not options.HasAnySelection Then options = New ShiftReportSectionOptions()

        Dim sections As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        sections("cash") = options.IncludeCash
        sections("sales") = options.IncludeSales
        sections("payments") = options.IncludePayments
        sections("order") = options.IncludeOrderMode
        sections("gift") = options.IncludeGift
        sections("groups") = options.IncludeGroups
        sections("items") = options.IncludeItems

        Dim data As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        data("schema") = "shiftEndReportSettings.v1"
        data("sections") = sections
        ' Paper values pass through the same normalizers used when reading, so a saved width of 50
        ' is written as 58 and 'a-4' as 'A4'.
        data("paperSize") = NormalizeShiftReportPaperSize(options.PaperSize)
        data("thermalWidthMm") = NormalizeThermalWidthMm(options.ThermalWidthMm)
        data("thermalMarginMm") = NormalizeThermalMarginMm(options.ThermalMarginMm)

        Dim serializer As New JavaScriptSerializer()
        Return serializer.Serialize(data)
    End Function

    ''' <summary>
    ''' Builds a one-line description for display, such as 'Sections: Cash, Sales | Paper: Thermal
    ''' 80mm'. The width is appended whatever the paper size, and groups and items appear under the
    ''' names Category and Item.
    ''' </summary>
    Public Shared Function FormatShiftReportSettingsSummary(value As String) As String
        Dim options As ShiftReportSectionOptions = CreateShiftReportSectionOptions(value)
        Dim parts As New List(Of String)()
        If options.IncludeCash Then parts.Add("Cash")
        If options.IncludeSales Then parts.Add("Sales")
        If options.IncludePayments Then parts.Add("Payments")
        If options.IncludeOrderMode Then parts.Add("Order")
        If options.IncludeGift Then parts.Add("Gift")
        If options.IncludeGroups Then parts.Add("Category")
        If options.IncludeItems Then parts.Add("Item")

        Return "Sections: " & String.Join(", ", parts.ToArray()) & " | Paper: " & NormalizeShiftReportPaperSize(options.PaperSize) & " " & FormatMm(NormalizeThermalWidthMm(options.ThermalWidthMm)) & "mm"
    End Function

    ''' <summary>
    ''' Clamps a thermal width to 58–120 mm and rounds it to two decimals: 50 becomes 58, 130
    ''' becomes 120, and 79.996 becomes 80.
    ''' </summary>
    Public Shared Function NormalizeThermalWidthMm(value As Decimal) As Decimal
        If value < 58D Then Return 58D
        If value > 120D Then Return 120D
        Return Math.Round(value, 2)
    End Function

    ''' <summary>
    ''' Clamps a margin to 0–10 mm and rounds it to two decimals, so -1 becomes 0 and 12 becomes 10.
    ''' </summary>
    Public Shared Function NormalizeThermalMarginMm(value As Decimal) As Decimal
        If value < 0D Then Return 0D
        If value > 10D Then Return 10D
        Return Math.Round(value, 2)
    End Function

    Public Shared Function GetDefaultThermalReportMarginMm() As Decimal
        Return DefaultThermalPaperMarginMm
    End Function

    ''' <summary>
    ''' Page settings for the thermal layout. The width is normalized, the margin is the fixed
    ''' default on all four sides, and the height comes from EstimateThermalReportPageHeightMm. With
    ''' no HTML the estimate is 0 and PageHeight is left as Nothing; otherwise it is set to a value
    ''' such as '265mm'. PageSize is Nothing because the page is given by explicit width and height.
    ''' </summary>
    Public Shared Function BuildThermalReportWkhtmlSettings(widthMm As Decimal, Optional html As String = "") As WkhtmlSettings
        Dim normalizedWidth As Decimal = NormalizeThermalWidthMm(widthMm)
        Dim marginMm As Decimal = GetDefaultThermalReportMarginMm()
        Dim marginText As String = FormatMm(marginMm) & "mm"
        Dim estimatedHeight As Decimal = EstimateThermalReportPageHeightMm(html)

        Return New WkhtmlSettings() With {
            .PageSize = Nothing,
            .PageWidth = FormatMm(normalizedWidth) & "mm",
            .PageHeight = If(estimatedHeight > 0D, FormatMm(estimatedHeight) & "mm", Nothing),
            .Orientation = "Portrait",
            .MarginTop = marginText,
            .MarginRight = marginText,
            .MarginBottom = marginText,
            .MarginLeft = marginText,
            .DisableSmartShrinking = True,
            .PrintMediaType = True,
            .MinimumFontSize = 12
        }
    End Function

    ''' <summary>
    ''' Estimates the printed length of a thermal report from its HTML. It counts table rows,
    ''' tables, section and hero class attributes, and the length of visible text, weights each in
    ''' millimetres, rounds up to a multiple of 5 and clamps to 90–5000 mm. For 20 rows, 5 tables, 6
    ''' section classes, 1 hero and 1,040 text characters (20 lines): 32 + 128 + 15 + 42 + 10 + 30 +
    ''' 8 = 265 mm.
    ''' </summary>
    Public Shared Function EstimateThermalReportPageHeightMm(html As String) As Decimal
        ' Blank HTML returns 0, which BuildThermalReportWkhtmlSettings takes as no fixed height.
        ' The 90 mm minimum applies only to nonblank input.
        If String.IsNullOrWhiteSpace(html) Then Return 0D

        Dim rowCount As Integer = CountHtmlMatches(html, "<tr\b")
        Dim tableCount As Integer = CountHtmlMatches(html, "<table\b")
        ' The word boundary in \bsection\b also matches before a hyphen, so the class attributes
        ' 'section-title' and 'section-note' are counted along with 'section'.
        Dim sectionCount As Integer = CountHtmlMatches(html, "class\s*=\s*[""'][^""']*\bsection\b")
        Dim metricCount As Integer = CountHtmlMatches(html, "class\s*=\s*[""'][^""']*\bmetric\b")
        Dim heroCount As Integer = CountHtmlMatches(html, "class\s*=\s*[""'][^""']*\bsummary-hero\b")
        ' Script and style blocks are removed before tags are stripped, so CSS text does not count
        ' as visible text. The backreference makes each block end at its own closing tag.
        Dim cleanHtml As String = Text.RegularExpressions.Regex.Replace(html, "<(script|style)\b[\s\S]*?</\1>", " ", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim plainText As String = Text.RegularExpressions.Regex.Replace(cleanHtml, "<[^>]+>", " ")
        plainText = Text.RegularExpressions.Regex.Replace(plainText, "\s+", " ").Trim()

        ' Visible text is capped at 12,000 characters and divided by 52 characters per line,
        ' rounded up, so 12,000 or more characters give 231 lines.
        Dim estimatedTextLines As Integer = CInt(Math.Ceiling(Math.Min(plainText.Length, 12000) / 52.0R))
        Dim estimatedHeight As Decimal = 32D +
                                         (rowCount * 6.4D) +
                                         (tableCount * 3D) +
                                         (sectionCount * 7D) +
                                         (metricCount * 3.5D) +
                                         (heroCount * 10D) +
                                         (estimatedTextLines * 1.5D) +
                                         ThermalReportBottomFeedMm

        ' Rounding up to a multiple of 5 turns 263.2 into 265, and the clamp then keeps the result
        ' within 90–5000 mm.
        estimatedHeight = Math.Ceiling(estimatedHeight / 5D) * 5D
        Return Math.Min(ThermalReportMaximumPageHeightMm, Math.Max(ThermalReportMinimumPageHeightMm, estimatedHeight))
    End Function

    ''' <summary>
    ''' A pattern that throws counts as 0 matches instead of failing the whole estimate.
    ''' </summary>
    Private Shared Function CountHtmlMatches(html As String, pattern As String) As Integer
        Try
            Return Text.RegularExpressions.Regex.Matches(html, pattern, Text.RegularExpressions.RegexOptions.IgnoreCase).Count
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' A value starting with '{' is tried as JSON first. If that parse fails, the same text goes on
    ''' to the CSV parser. Either way EnsureValidShiftReportOptions checks the result, so a
    ''' selection with every section off becomes the full default set, paper values included.
    ''' </summary>
    Private Shared Function CreateShiftReportSectionOptions(value As String, fallbackToDefault As Boolean) As ShiftReportSectionOptions
        Dim raw As String = (If(value, String.Empty)).Trim()
        If raw.StartsWith("{", StringComparison.Ordinal) Then
            Dim jsonOptions As ShiftReportSectionOptions = TryCreateShiftReportOptionsFromJson(raw)
            If jsonOptions IsNot Nothing Then Return EnsureValidShiftReportOptions(jsonOptions)
        End If

        If fallbackToDefault AndAlso String.IsNullOrWhiteSpace(raw) Then raw = DefaultShiftReportSectionsCsv
        Return EnsureValidShiftReportOptions(CreateShiftReportOptionsFromCsv(raw))
    End Function

    ''' <summary>
    ''' Parses a stored settings value in JSON or CSV form, with blank input meaning every section.
    ''' </summary>
    Public Shared Function CreateShiftReportSectionOptions(value As String) As ShiftReportSectionOptions
        Return CreateShiftReportSectionOptions(value, True)
    End Function

    ''' <summary>
    ''' Reads the JSON settings form. JavaScriptSerializer.DeserializeObject gives dictionaries for
    ''' JSON objects; anything else, or any exception, returns Nothing, and the caller then tries
    ''' CSV parsing. Section flags missing from the JSON keep the constructor's default of True.
    ''' </summary>
    Private Shared Function TryCreateShiftReportOptionsFromJson(raw As String) As ShiftReportSectionOptions
        Try
            Dim serializer As New JavaScriptSerializer()
            ' TryCast yields Nothing for JSON that is an array or a plain value, and that returns
            ' Nothing here.
            Dim data As Dictionary(Of String, Object) = TryCast(serializer.DeserializeObject(raw), Dictionary(Of String, Object))
            If data Is Nothing Then Return Nothing

            Dim options As New ShiftReportSectionOptions()
            ' Keys are found without regard to case, through GetJsonValue.
            Dim sections As IDictionary(Of String, Object) = TryCast(GetJsonValue(data, "sections"), IDictionary(Of String, Object))

            If sections IsNot Nothing Then
                options.IncludeCash = ReadJsonBoolean(sections, "cash", options.IncludeCash)
                options.IncludeSales = ReadJsonBoolean(sections, "sales", options.IncludeSales)
                options.IncludePayments = ReadJsonBoolean(sections, "payments", options.IncludePayments)
                options.IncludeOrderMode = ReadJsonBoolean(sections, "order", options.IncludeOrderMode)
                options.IncludeGift = ReadJsonBoolean(sections, "gift", options.IncludeGift)
                options.IncludeGroups = ReadJsonBoolean(sections, "groups", options.IncludeGroups)
                options.IncludeItems = ReadJsonBoolean(sections, "items", options.IncludeItems)
            End If

            ' A missing paperSize becomes 'Thermal' and a missing width 80. These values are
            ' normalized later by EnsureValidShiftReportOptions.
            options.PaperSize = Convert.ToString(If(GetJsonValue(data, "paperSize"), DefaultShiftReportPaperSize))
            options.ThermalWidthMm = ReadJsonDecimal(data, "thermalWidthMm", 80D)
            options.ThermalMarginMm = ReadJsonDecimal(data, "thermalMarginMm", DefaultThermalPaperMarginMm)

            ' A nested 'paper' object with size, widthMm and marginMm overrides the top-level
            ' values, so either JSON layout is accepted. When both are present, the nested one
            ' wins.
            Dim paper As IDictionary(Of String, Object) = TryCast(GetJsonValue(data, "paper"), IDictionary(Of String, Object))
            If paper IsNot Nothing Then
                options.PaperSize = Convert.ToString(If(GetJsonValue(paper, "size"), options.PaperSize))
                options.ThermalWidthMm = ReadJsonDecimal(paper, "widthMm", options.ThermalWidthMm)
                options.ThermalMarginMm = ReadJsonDecimal(paper, "marginMm", options.ThermalMarginMm)
            End If

            Return options
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Parses a list of section names separated by commas, semicolons or pipes. Unknown names are
    ''' skipped, and a list with no known names returns every section. Paper values keep the
    ''' constructor defaults in this path, since the CSV form carries none.
    ''' </summary>
    Private Shared Function CreateShiftReportOptionsFromCsv(raw As String) As ShiftReportSectionOptions
        If String.IsNullOrWhiteSpace(raw) Then raw = DefaultShiftReportSectionsCsv

        Dim selected As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim parts As String() = raw.Replace(";", ",").Replace("|", ",").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

        For Each part As String In parts
            ' Names are lower-cased and stripped of spaces, underscores and hyphens, so
            ' 'Cash-Drawer', 'cash_drawer' and 'CASH DRAWER' all become 'cashdrawer' and select
            ' cash.
            Dim key As String = part.Trim().ToLowerInvariant().Replace(" ", "").Replace("_", "").Replace("-", "")
            Select Case key
                ' This case returns immediately, so 'cash,all' gives every section, not just cash.
                Case "all", "*", "default", "standard"
                    Return New ShiftReportSectionOptions()
                Case "cash", "cashblock", "cashinout", "cashdrawer"
                    selected.Add("cash")
                Case "sales", "salessummary"
                    selected.Add("sales")
                Case "payment", "payments", "paymentdetails"
                    selected.Add("payments")
                Case "order", "ordermode", "ordermodes", "ordermodesummary"
                    selected.Add("order")
                Case "gift", "gifts", "giftcard", "giftcards"
                    selected.Add("gift")
                Case "group", "groups", "category", "categories", "categorywise"
                    selected.Add("groups")
                Case "item", "items", "itemwise"
                    selected.Add("items")
            End Select
        Next

        ' Reached when no part named a known section, for example ',,;' or 'foo'. The result is
        ' the full default selection.
        If selected.Count = 0 Then Return New ShiftReportSectionOptions()

        Return New ShiftReportSectionOptions() With {
            .IncludeCash = selected.Contains("cash"),
            .IncludeSales = selected.Contains("sales"),
            .IncludePayments = selected.Contains("payments"),
            .IncludeOrderMode = selected.Contains("order"),
            .IncludeGift = selected.Contains("gift"),
            .IncludeGroups = selected.Contains("groups"),
            .IncludeItems = selected.Contains("items")
        }
    End Function

    ''' <summary>
    ''' Guarantees at least one section and normalized paper values. When nothing is selected, a
    ''' fresh default object replaces the input, so the input's paper settings are discarded too.
    ''' </summary>
    Private Shared Function EnsureValidShiftReportOptions(options As ShiftReportSectionOptions) As ShiftReportSectionOptions
        If options Is Nothing OrElse Not options.HasAnySelection Then options = New ShiftReportSectionOptions()
        options.PaperSize = NormalizeShiftReportPaperSize(options.PaperSize)
        options.ThermalWidthMm = NormalizeThermalWidthMm(options.ThermalWidthMm)
        options.ThermalMarginMm = NormalizeThermalMarginMm(options.ThermalMarginMm)
        Return options
    End Function

    ''' <summary>
    ''' Produces the selected section keys in ShiftReportSectionOrder, joined by commas. After
    ''' EnsureValidShiftReportOptions the result cannot be empty.
    ''' </summary>
    Private Shared Function BuildShiftReportSectionsCsv(options As ShiftReportSectionOptions) As String
        options = EnsureValidShiftReportOptions(options)

        Dim parts As New List(Of String)()
        For Each section As String In ShiftReportSectionOrder
            Select Case section
                Case "cash"
                    If options.IncludeCash Then parts.Add(section)
                Case "sales"
                    If options.IncludeSales Then parts.Add(section)
                Case "payments"
                    If options.IncludePayments Then parts.Add(section)
                Case "order"
                    If options.IncludeOrderMode Then parts.Add(section)
                Case "gift"
                    If options.IncludeGift Then parts.Add(section)
                Case "groups"
                    If options.IncludeGroups Then parts.Add(section)
                Case "items"
                    If options.IncludeItems Then parts.Add(section)
            End Select
        Next

        Return String.Join(",", parts.ToArray())
    End Function

    ''' <summary>
    ''' Only 'A4' survives normalization, after trimming, lower-casing and removing spaces and
    ''' hyphens, so 'a-4' and ' A 4 ' both give 'A4'. Every other value, including 'Roll', gives
    ''' 'Thermal'.
    ''' </summary>
    Private Shared Function NormalizeShiftReportPaperSize(value As String) As String
        Dim normalized As String = (If(value, String.Empty)).Trim().ToLowerInvariant().Replace(" ", "").Replace("-", "")
        Select Case normalized
            Case "a4"
                Return "A4"
            Case Else
                Return DefaultShiftReportPaperSize
        End Select
    End Function

    ''' <summary>
    ''' Scans the pairs and returns the first whose key equals the requested key ignoring case, so
    ''' lookups work whatever comparer the dictionary was built with. A missing source, a blank key
    ''' or a missing entry gives Nothing.
    ''' </summary>
    Private Shared Function GetJsonValue(source As IDictionary(Of String, Object), key As String) As Object
        If source Is Nothing OrElse String.IsNullOrWhiteSpace(key) Then Return Nothing

        For Each pair As KeyValuePair(Of String, Object) In source
            If String.Equals(pair.Key, key, StringComparison.OrdinalIgnoreCase) Then Return pair.Value
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads a flag that may be a JSON boolean or text such as '1', 'yes', 'n' or 'false'. Any
    ''' other value, or a missing key, keeps the fallback.
    ''' </summary>
    Private Shared Function ReadJsonBoolean(source As IDictionary(Of String, Object), key As String, fallback As Boolean) As Boolean
        Dim value As Object = GetJsonValue(source, key)
        If value Is Nothing Then Return fallback
        ' A JSON true or false is returned directly; values of other types are read through their
        ' text.
        If TypeOf value Is Boolean Then Return CBool(value)

        Dim text As String = Convert.ToString(value).Trim().ToLowerInvariant()
        Select Case text
            Case "1", "true", "yes", "y"
                Return True
            Case "0", "false", "no", "n"
                Return False
            Case Else
                Return fallback
        End Select
    End Function

    Private Shared Function ReadJsonDecimal(source As IDictionary(Of String, Object), key As String, fallback As Decimal) As Decimal
        Dim value As Object = GetJsonValue(source, key)
        If value Is Nothing Then Return fallback

        Try
            ' Numbers and numeric strings convert with the invariant culture, so '80.5' is 80.5 on
            ' any machine. If that throws, a looser parse with NumberStyles.Any is tried, and text
            ' such as '80mm' ends at the fallback.
            Return Convert.ToDecimal(value, Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Dim parsedValue As Decimal
            If Decimal.TryParse(Convert.ToString(value), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, parsedValue) Then
                Return parsedValue
            End If
            Return fallback
        End Try
    End Function

    ''' <summary>
    ''' Formats millimetre values with at most two decimals and a dot separator, whatever the
    ''' culture: 80 gives '80' and 80.5 gives '80.5'. These strings go into CSS and the wkhtml
    ''' settings, where CSS expects a dot.
    ''' </summary>
    Private Shared Function FormatMm(value As Decimal) As String
        Return value.ToString("0.##", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads the saved settings from the system parameter, passing the default settings JSON as the
    ''' alternative value to mycon.IsNull, and parses the result. Any exception yields a new options
    ''' object with every section on.
    ''' </summary>
    Private Shared Function LoadSavedShiftReportSectionOptions() As ShiftReportSectionOptions
        Try
            Dim raw As String = Convert.ToString(mycon.IsNull(Code.get_system_parameter_value(ShiftReportSectionsParamCode), GetDefaultShiftReportSettingsJson()))
            Return CreateShiftReportSectionOptions(raw)
        Catch ex As Exception
            Return New ShiftReportSectionOptions()
        End Try
    End Function

    ''' <summary>
    ''' Fills 'order_mode_totals' from Get_Order_Mode_SQL, bound only to the shift range and branch.
    ''' It returns early on a missing or closed connection and reports failures by message, like the
    ''' other loaders.
    ''' </summary>
    Private Sub LoadOrderModeTotals(con As SqlConnection, dst As DataSet)
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return

            Dim sql As String = Get_Order_Mode_SQL()
            Using cmd As New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@fromshift", Me.fromshift)
                cmd.Parameters.AddWithValue("@toshift", Me.toshift)
                cmd.Parameters.AddWithValue("@branch_code", Me.branch_code)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dst, "order_mode_totals")
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to load order mode totals: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one batch with two result sets, per-item totals and per-category totals, over the lines
    ''' of valid bills in the shift range. Fill without a table name adds them as new tables under
    ''' default names, and the code then renames the last two. This loader must therefore be the
    ''' last Fill into the DataSet.
    ''' </summary>
    Private Sub LoadItemAndGroupTotals(con As SqlConnection, dst As DataSet)
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return

            Dim sql As New StringBuilder()
            sql.AppendLine("IF @fromshift = '' SET @fromshift = NULL;")
            sql.AppendLine("IF @toshift = '' SET @toshift = NULL;")
            sql.AppendLine("IF @branch_code = '' SET @branch_code = NULL;")
            sql.AppendLine("")
            sql.AppendLine("SELECT")
            sql.AppendLine("    t.item_code,")
            sql.AppendLine("    ISNULL(sm.Name, t.item_code) AS item_name,")
            sql.AppendLine("    ISNULL(sg.Name, 'Unassigned') AS group_name,")
            ' Quantities are ABS(Qty × factor), so a sale of 3 packs with factor 2 is 6 units and
            ' a return of 1 pack is 2, giving net_qty 4. Transaction types other than 'SA' and
            ' 'SR' count as positive in the net columns but not in the sales columns.
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SA' THEN ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE 0 END) AS sales_qty,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE 0 END) AS return_qty,")
            ' Returns subtract: in net_qty and net_sales an 'SR' line counts as negative, so sales
            ' of 100 and a return of 30 give net_sales 70.
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN -ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) END) AS net_qty,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SA' THEN ABS(ISNULL(t.Net_Price, 0)) ELSE 0 END) AS gross_sales,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN ABS(ISNULL(t.Net_Price, 0)) ELSE 0 END) AS return_amount,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN -ABS(ISNULL(t.Net_Price, 0)) ELSE ABS(ISNULL(t.Net_Price, 0)) END) AS net_sales,")
            ' Net cost multiplies cost by quantity and factor, with returns negative: cost 5,
            ' quantity 3 and factor 2 give 30.
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN -ABS(ISNULL(t.Cost, 0) * ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE ABS(ISNULL(t.Cost, 0) * ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) END) AS net_cost")
            sql.AppendLine("FROM Transactions t")
            sql.AppendLine("INNER JOIN Bill_Mast bm")
            sql.AppendLine("    ON t.bill_no = bm.bill_no")
            sql.AppendLine("   AND t.branch_code = bm.branch_code")
            ' LEFT JOINs keep items missing from SC_MAST, which are named by their code, and items
            ' without a group, which are shown as 'Unassigned'.
            sql.AppendLine("LEFT JOIN SC_MAST sm")
            sql.AppendLine("    ON t.item_code = sm.code")
            sql.AppendLine("LEFT JOIN SC_GROUPS sg")
            sql.AppendLine("    ON sm.GROUP_A = sg.CODE")
            ' The filter uses the bill's shift and branch. It excludes cancelled bills, non-posted
            ' bills and sub-lines, the same rules as the close totals.
            sql.AppendLine("WHERE bm.Shift_Id BETWEEN ISNULL(@fromshift, bm.Shift_Id) AND ISNULL(@toshift, bm.Shift_Id)")
            sql.AppendLine("  AND bm.branch_code = ISNULL(@branch_code, bm.branch_code)")
            sql.AppendLine("  AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("  AND ISNULL(bm.status, 'P') = 'P'")
            sql.AppendLine("  AND ISNULL(t.sub_tranid, 0) = 0")
            sql.AppendLine("GROUP BY t.item_code, ISNULL(sm.Name, t.item_code), ISNULL(sg.Name, 'Unassigned')")
            ' Items are listed from highest net sales down, with ties ordered by name, and the
            ' item section prints them in this order.
            sql.AppendLine("ORDER BY net_sales DESC, item_name;")
            sql.AppendLine("")
            sql.AppendLine("SELECT")
            sql.AppendLine("    ISNULL(sm.GROUP_A, '') AS group_code,")
            sql.AppendLine("    ISNULL(sg.Name, 'Unassigned') AS group_name,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SA' THEN ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE 0 END) AS sales_qty,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE 0 END) AS return_qty,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN -ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE ABS(ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) END) AS net_qty,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SA' THEN ABS(ISNULL(t.Net_Price, 0)) ELSE 0 END) AS gross_sales,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN ABS(ISNULL(t.Net_Price, 0)) ELSE 0 END) AS return_amount,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN -ABS(ISNULL(t.Net_Price, 0)) ELSE ABS(ISNULL(t.Net_Price, 0)) END) AS net_sales,")
            sql.AppendLine("    SUM(CASE WHEN t.Tran_Type = 'SR' THEN -ABS(ISNULL(t.Cost, 0) * ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) ELSE ABS(ISNULL(t.Cost, 0) * ISNULL(t.Qty, 0) * ISNULL(t.factor, 1)) END) AS net_cost")
            sql.AppendLine("FROM Transactions t")
            sql.AppendLine("INNER JOIN Bill_Mast bm")
            sql.AppendLine("    ON t.bill_no = bm.bill_no")
            sql.AppendLine("   AND t.branch_code = bm.branch_code")
            sql.AppendLine("LEFT JOIN SC_MAST sm")
            sql.AppendLine("    ON t.item_code = sm.code")
            sql.AppendLine("LEFT JOIN SC_GROUPS sg")
            sql.AppendLine("    ON sm.GROUP_A = sg.CODE")
            sql.AppendLine("WHERE bm.Shift_Id BETWEEN ISNULL(@fromshift, bm.Shift_Id) AND ISNULL(@toshift, bm.Shift_Id)")
            sql.AppendLine("  AND bm.branch_code = ISNULL(@branch_code, bm.branch_code)")
            sql.AppendLine("  AND ISNULL(bm.Cancled, 'N') <> 'Y'")
            sql.AppendLine("  AND ISNULL(bm.status, 'P') = 'P'")
            sql.AppendLine("  AND ISNULL(t.sub_tranid, 0) = 0")
            ' Items with no group code share an empty code. A code with no SC_GROUPS row shows the
            ' name 'Unassigned'.
            sql.AppendLine("GROUP BY ISNULL(sm.GROUP_A, ''), ISNULL(sg.Name, 'Unassigned')")
            sql.AppendLine("ORDER BY net_sales DESC, group_name;")

            Using cmd As New SqlCommand(sql.ToString(), con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@fromshift", Me.fromshift)
                cmd.Parameters.AddWithValue("@toshift", Me.toshift)
                cmd.Parameters.AddWithValue("@branch_code", Me.branch_code)

                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dst)
                End Using
            End Using

            ' The guard checks only the table count. With fewer than two tables nothing is
            ' renamed, and the item and category sections stay hidden.
            If dst.Tables.Count >= 2 Then
                dst.Tables(dst.Tables.Count - 2).TableName = "shift_item_totals"
                dst.Tables(dst.Tables.Count - 1).TableName = "shift_group_totals"
            End If
        Catch ex As Exception
            Code.MsgBox("Failed to load shift item/category totals: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a connection and fills shift_master and company_master here, then calls the five
    ''' loaders and returns the DataSet. Returns Nothing when no open connection is obtained, or
    ''' when the shift or company query throws. A loader failure shows that loader's message, but
    ''' the DataSet is still returned without its tables. The Using block disposes the connection on
    ''' every exit.
    ''' </summary>
    Public Function Get_Shift_Report() As DataSet
        Try
            ' Anything other than an open connection returns Nothing, without a message.
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                    Return Nothing
                End If


                Dim dst As New DataSet
                ' SHIFT MASTER REPORT
                Dim sqlmaster As New StringBuilder
                sqlmaster.AppendLine("IF @pos_id = '' SET @pos_id = NULL;")
                sqlmaster.AppendLine("IF @fromshift = '' SET @fromshift = NULL;")
                sqlmaster.AppendLine("IF @toshift = '' SET @toshift = NULL;")
                sqlmaster.AppendLine("IF @fromdate = '' SET @fromdate = NULL;")
                sqlmaster.AppendLine("IF @todate = '' SET @todate = NULL;")
                sqlmaster.AppendLine("IF @branch_code = '' SET @branch_code = NULL;")

                ' Unlike close totals, this query reads the totals stored on Shift_Master rows for
                ' the range and branch. The branch and company names come through inner joins, so
                ' a shift whose branch has no company row is left out.
                sqlmaster.AppendLine("SELECT     Shift_Master.Shiftid, Shift_Master.shift_date, Shift_Master.user_id, Shift_Master.pos_id,")
                sqlmaster.AppendLine("           Shift_Master.Tstart, Shift_Master.tend, Shift_Master.status, Shift_Master.disc_amt,")
                sqlmaster.AppendLine("           Shift_Master.tot_Float, Shift_Master.Tot_Coll, Shift_Master.Tot_Sales,")
                ' The void total is recomputed from TransactionsVoid exactly as in
                ' LoadCloseProcessTotals, falling back to the stored column, so both tables agree
                ' on voids.
                sqlmaster.AppendLine("           ISNULL(void_totals.total_sales_void, ISNULL(Shift_Master.Tot_Sales_Void, 0)) AS Tot_Sales_Void,")
                sqlmaster.AppendLine("           Shift_Master.Tot_Sales_Return, Shift_Master.NET_SALES,")
                sqlmaster.AppendLine("           Shift_Master.LN_DIS_AMT, Shift_Master.LOYAL_DIS_AMT, Shift_Master.TOT_FLOAT_LOCAL,")
                sqlmaster.AppendLine("           Shift_Master.TOT_FLOAT_FOR, Shift_Master.TOT_FLOAT_OTHR, Shift_Master.TOT_COLL_LOCAL,")
                sqlmaster.AppendLine("           Shift_Master.TOT_COLL_FOR, Shift_Master.TOT_COLL_OTHR, Shift_Master.TOT_FOR_PAY,")
                sqlmaster.AppendLine("           Shift_Master.TOT_LOC_PAY, Shift_Master.TOT_OTHR_PAY, Shift_Master.TOT_PAY,")
                sqlmaster.AppendLine("           Shift_Master.SHORTACCESS, Shift_Master.tot_cc, Shift_Master.tot_bd, Shift_Master.tot_qtr,")
                sqlmaster.AppendLine("           Shift_Master.tot_kd, Shift_Master.tot_sa, Shift_Master.tot_uae, Shift_Master.tot_chq,")
                sqlmaster.AppendLine("           Shift_Master.tot_cus, Shift_Master.tot_usa, Shift_Master.TOT_CN, Shift_Master.No_Cust,")
                sqlmaster.AppendLine("           Shift_Master.TOTAMX, Shift_Master.CashSales, Shift_Master.CashPaymentIn,")
                sqlmaster.AppendLine("           Shift_Master.CashPaymentout, Shift_Master.TotalCashInRegister, Shift_Master.TotalPGRN,")
                sqlmaster.AppendLine("           ISNULL(Shift_Master.total_vat, 0) AS total_vat,")
                sqlmaster.AppendLine("           ISNULL(Shift_Master.new_gift_card, 0) AS new_gift_card,")
                sqlmaster.AppendLine("           ISNULL(Shift_Master.recharge_gift_card, 0) AS recharge_gift_card,")
                sqlmaster.AppendLine("           sys_branch_master.branch_name, COMPANY_MASTER.NAME")
                sqlmaster.AppendLine("FROM       Shift_Master")
                sqlmaster.AppendLine("INNER JOIN sys_branch_master ON Shift_Master.branch_code = sys_branch_master.branch_code")
                sqlmaster.AppendLine("INNER JOIN COMPANY_MASTER    ON sys_branch_master.company_code = COMPANY_MASTER.CODE")
                sqlmaster.AppendLine("LEFT JOIN (")
                sqlmaster.AppendLine("    SELECT")
                sqlmaster.AppendLine("        COALESCE(NULLIF(LTRIM(RTRIM(CONVERT(varchar(50), tv.voidShiftID))), ''), CONVERT(varchar(50), bm.Shift_Id)) AS shift_id,")
                sqlmaster.AppendLine("        tv.branch_code,")
                sqlmaster.AppendLine("        SUM(ABS(ISNULL(tv.Net_Price, 0))) AS total_sales_void")
                sqlmaster.AppendLine("    FROM TransactionsVoid tv")
                sqlmaster.AppendLine("    LEFT JOIN Bill_Mast bm")
                sqlmaster.AppendLine("        ON tv.bill_no = bm.bill_no")
                sqlmaster.AppendLine("       AND tv.branch_code = bm.branch_code")
                sqlmaster.AppendLine("    WHERE ISNULL(tv.Tran_Type, '') = 'V'")
                sqlmaster.AppendLine("      AND ISNULL(tv.sub_tranid, 0) = 0")
                sqlmaster.AppendLine("    GROUP BY COALESCE(NULLIF(LTRIM(RTRIM(CONVERT(varchar(50), tv.voidShiftID))), ''), CONVERT(varchar(50), bm.Shift_Id)), tv.branch_code")
                sqlmaster.AppendLine(") void_totals ON void_totals.shift_id = CONVERT(varchar(50), Shift_Master.Shiftid)")
                sqlmaster.AppendLine("    AND void_totals.branch_code = Shift_Master.branch_code")
                sqlmaster.AppendLine("WHERE      Shift_Master.Shiftid BETWEEN ISNULL(@fromshift, Shift_Master.Shiftid)")
                sqlmaster.AppendLine("                                   AND ISNULL(@toshift, Shift_Master.Shiftid)")
                sqlmaster.AppendLine("  AND      Shift_Master.branch_code = ISNULL(@branch_code, Shift_Master.branch_code);")


                Using cmd As New SqlCommand(sqlmaster.ToString(), con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' Date parameters
                    If IsDate(Me.fromdate) Then
                        ' Dates are formatted as in LoadPaymentDetails and become NULL in the
                        ' batch when sent empty.
                        cmd.Parameters.AddWithValue("@fromdate", Format(CDate(Me.fromdate), GlobalDatedFromat))
                    Else
                        cmd.Parameters.AddWithValue("@fromdate", "")
                    End If
                    If IsDate(Me.todate) Then
                        cmd.Parameters.AddWithValue("@todate", Format(CDate(Me.todate), GlobalDatedFromat))
                    Else
                        cmd.Parameters.AddWithValue("@todate", "")
                    End If


                    cmd.Parameters.AddWithValue("@pos_id", Me.pos_id)

                    ' Shift parameters
                    cmd.Parameters.AddWithValue("@fromshift", Me.fromshift)
                    cmd.Parameters.AddWithValue("@toshift", Me.toshift)

                    cmd.Parameters.AddWithValue("@branch_code", Me.branch_code)

                    Using da As New SqlDataAdapter(cmd)
                        ' shift_master is the table Print checks for rows before building HTML. It
                        ' also supplies the header details and, when close totals are empty, the
                        ' figures.
                        da.Fill(dst, "shift_master")
                    End Using
                End Using

                ' COMPANY MASTER REPORT
                Using cmd As New SqlCommand("SELECT * FROM company_master", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dst, "company_master")
                    End Using
                End Using


                ' The loaders run in this order on the same connection. LoadItemAndGroupTotals has
                ' to stay last because it renames the last two tables of the DataSet.
                LoadPaymentDetails(con, dst)
                LoadCloseProcessTotals(con, dst)
                LoadAdjustmentSummary(con, dst)
                LoadOrderModeTotals(con, dst)
                LoadItemAndGroupTotals(con, dst)

                ' Returned even when some loaders failed, so callers cannot assume every named
                ' table exists.
                Return dst
            End Using
        Catch ex As Exception
            Code.MsgBox("Failed to load shift report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Prints the shift report copyCount times. It needs a Posmaster row, a printer name for the
    ''' chosen layout, a non-empty shift_master table and non-blank HTML; each missing piece shows a
    ''' message and returns False. Returns True only after every copy has reported success.
    ''' </summary>
    Public Function Print(Optional copyCount As Integer = 1) As Boolean
        Try
            If PosDataSet Is Nothing OrElse Not PosDataSet.Tables.Contains("Posmaster") OrElse PosDataSet.Tables("Posmaster").Rows.Count = 0 Then
                Code.MsgBox("POS settings (Posmaster) not found for shift report printing.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            Dim pm As DataRow = PosDataSet.Tables("Posmaster").Rows(0)
            ' Saved section options are loaded once, before the data, so the same object drives
            ' both the HTML sections and the thermal page width.
            Dim shiftSettings As ShiftReportSectionOptions = LoadSavedShiftReportSectionOptions()

            ' Layout & printer from Posmaster
            Dim paperSize As String = "Roll"
            ' The layout comes from the Posmaster paper size column, not from the saved PaperSize
            ' setting. 'A4' in any letter case selects A4 and its printer. Any other value selects
            ' the thermal layout and roll printer, including the 'Roll' default used when the
            ' column is absent or NULL.
            If pm.Table.Columns.Contains("papper_size") AndAlso Not IsDBNull(pm("papper_size")) Then
                paperSize = pm("papper_size").ToString().Trim()
            End If
            Dim rollPrinter As String = ""
            If pm.Table.Columns.Contains("printer_name") AndAlso Not IsDBNull(pm("printer_name")) Then
                rollPrinter = pm("printer_name").ToString().Trim()
            End If
            Dim a4Printer As String = ""
            If pm.Table.Columns.Contains("a4_printer_name") AndAlso Not IsDBNull(pm("a4_printer_name")) Then
                a4Printer = pm("a4_printer_name").ToString().Trim()
            End If

            Dim layout As ShiftReportLayout
            Dim printerName As String
            If String.Equals(paperSize, "A4", StringComparison.OrdinalIgnoreCase) Then
                layout = ShiftReportLayout.A4
                printerName = a4Printer
            Else
                layout = ShiftReportLayout.Thermal
                printerName = rollPrinter
            End If

            ' Checked before any query, so a missing printer name costs no database work.
            If String.IsNullOrWhiteSpace(printerName) Then
                Code.MsgBox("Printer name is not configured for the selected paper size (Shift report).", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' Get shift report dataset
            Dim dst As DataSet = Get_Shift_Report()
            ' Get_Shift_Report returns Nothing on failure, and a range with no shifts gives an
            ' empty shift_master; either one stops printing here.
            If dst Is Nothing OrElse Not dst.Tables.Contains("shift_master") OrElse dst.Tables("shift_master").Rows.Count = 0 Then
                Code.MsgBox("No data found to print shift report.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' Language from global selected language
            Dim lang As ShiftReportLanguage = If(Code.Selected_language = LanriDex.LanriDex.Language.arabic,
                                                 ShiftReportLanguage.Arabic,
                                                 ShiftReportLanguage.English)

            ' Build HTML
            Dim html As String = BuildShiftHtml(dst, lang, layout, shiftSettings)
            ' BuildShiftHtml returns an empty string, after its own message, when it throws or
            ' when the DataSet has no tables.
            If String.IsNullOrWhiteSpace(html) Then
                Code.MsgBox("Failed to generate shift report HTML.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' The finished HTML goes into the page settings so the thermal page height can be
            ' estimated from its content.
            Dim settings As WkhtmlSettings = BuildShiftReportWkhtmlSettings(layout, shiftSettings, html)
            ' A copy count below 1 prints one copy.
            If copyCount < 1 Then copyCount = 1

            For i As Integer = 1 To copyCount
                ' The same HTML and settings are rendered again for each copy. An empty path from
                ' RenderAndPrint is treated as failure and stops the loop. Copies already printed
                ' stay printed, and the method returns False.
                Dim pdfPath As String = WkHtmlToPdfPrinter.RenderAndPrint(html, printerName, "", settings, False, 180000, 60000)
                If String.IsNullOrWhiteSpace(pdfPath) Then
                    Code.MsgBox(
                        "Shift report could not be printed on '" & printerName & "'. Check wkhtmltopdf.exe, SumatraPDF.exe, printer name, and printer availability.",
                        Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            Code.MsgBox("Failed to print shift report: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
    Private Shared Function BuildShiftReportWkhtmlSettings(layout As PrintShift.ShiftReportLayout, sections As ShiftReportSectionOptions, Optional html As String = "") As WkhtmlSettings
        If sections Is Nothing Then sections = New ShiftReportSectionOptions()

        If layout = ShiftReportLayout.Thermal Then
            Return BuildThermalReportWkhtmlSettings(sections.ThermalWidthMm, html)
        End If

        Return New WkhtmlSettings() With {
            .Orientation = "Portrait",
            .DisableSmartShrinking = True,
            .PrintMediaType = True,
            .PageSize = "A4",
            .PageWidth = Nothing,
            .PageHeight = Nothing,
            .MarginTop = "10mm",
            .MarginRight = "10mm",
            .MarginBottom = "10mm",
            .MarginLeft = "10mm"
        }
    End Function

    ''' <summary>
    ''' Turns the report DataSet into a complete HTML document. It collects figures from
    ''' shift_close_totals (or from shift_master when that is empty), from the payment rows and from
    ''' the adjustment rows, and derives gross sales and the drawer total. It then writes either the
    ''' thermal or the A4 markup. Each section appears only when the options select it, and most
    ''' also need data. Missing tables count as zero.
    ''' </summary>
    Public Function BuildShiftHtml(dst As DataSet,
                                   lang As ShiftReportLanguage,
                                   layout As ShiftReportLayout,
                                   Optional sections As ShiftReportSectionOptions = Nothing) As String
        Try
            If dst Is Nothing OrElse dst.Tables.Count = 0 Then Return String.Empty
            ' When the caller passes no options, the saved settings are used, and a result with
            ' nothing selected is replaced by the full default list.
            If sections Is Nothing Then sections = LoadSavedShiftReportSectionOptions()
            If sections Is Nothing OrElse Not sections.HasAnySelection Then sections = CreateShiftReportSectionOptions(DefaultShiftReportSectionsCsv)

            Dim masterDt As DataTable = Nothing
            Dim closeTotalsDt As DataTable = Nothing
            Dim payDetailsDt As DataTable = Nothing
            Dim orderModeDt As DataTable = Nothing
            Dim posMsgDt As DataTable = Nothing
            Dim itemTotalsDt As DataTable = Nothing
            Dim groupTotalsDt As DataTable = Nothing
            Dim adjustmentSummaryDt As DataTable = Nothing

            ' Each table is optional. A loader that failed leaves its variable as Nothing, and the
            ' dependent section is skipped or shows zeros.
            If dst.Tables.Contains("shift_master") Then masterDt = dst.Tables("shift_master")
            If dst.Tables.Contains("shift_close_totals") Then closeTotalsDt = dst.Tables("shift_close_totals")
            If dst.Tables.Contains("paymentdetails_raw") Then payDetailsDt = dst.Tables("paymentdetails_raw")
            If dst.Tables.Contains("order_mode_totals") Then orderModeDt = dst.Tables("order_mode_totals")
            If dst.Tables.Contains("posmsg_header") Then posMsgDt = dst.Tables("posmsg_header")
            If dst.Tables.Contains("shift_item_totals") Then itemTotalsDt = dst.Tables("shift_item_totals")
            If dst.Tables.Contains("shift_group_totals") Then groupTotalsDt = dst.Tables("shift_group_totals")
            If dst.Tables.Contains("shift_adjustment_summary") Then adjustmentSummaryDt = dst.Tables("shift_adjustment_summary")

            Dim labels As ShiftReportLabels = GetShiftReportLabels(lang)
            Dim isArabic As Boolean = (lang = ShiftReportLanguage.Arabic)
            ' Adjustment rows are built before the totals, because they decide which discount
            ' figure enters gross sales and are listed in the sales table.
            Dim adjustmentSummaryRows As List(Of ShiftAdjustmentSummaryRow) = BuildShiftAdjustmentSummaryRows(adjustmentSummaryDt, isArabic)

            ' ===== ACCUMULATORS FROM SHIFT_MASTER / CLOSE TOTALS =====
            Dim grossSales As Decimal = 0D      ' GROSS SALES = NET SALES + RETURN + VOID + DISCOUNTS + COMPLIMENTARY
            Dim totalSalesReturn As Decimal = 0D ' TOTAL SALES RETURN
            Dim totalSalesVoid As Decimal = 0D  ' TOTAL SALES VOID
            Dim netSalesInvoiceDiscount As Decimal = 0D ' NET SALES
            Dim totalVat As Decimal = 0D        ' VAT
            Dim complimentaryCount As Integer = 0
            Dim complimentaryAmount As Decimal = 0D
            Dim shopDiscount As Decimal = 0D    ' Short / Over

            Dim openingFloat As Decimal = 0D    ' Opening Float
            Dim cashSalesM As Decimal = 0D      ' Cash Sales
            Dim otherIn As Decimal = 0D         ' Other Cash In
            Dim expensesOut As Decimal = 0D     ' Cash Out
            Dim cashPaymentOutTotal As Decimal = 0D
            Dim deliveredAmount As Decimal = 0D ' Delivered Amount
            Dim totalInDrawer As Decimal = 0D   ' Total Calculated at ClosedSales
            Dim creditCustomers As Decimal = 0D ' Credit customers
            Dim purchaseReturnCash As Decimal = 0D
            Dim giftSold As Decimal = 0D        ' New gift cards
            Dim giftRecharge As Decimal = 0D    ' Gift card recharge
            Dim hasTotalInDrawer As Boolean = False

            Dim totalsTable As DataTable = masterDt
            ' Close totals, recomputed from transactions, take the place of the stored
            ' Shift_Master totals whenever they returned at least one row.
            If closeTotalsDt IsNot Nothing AndAlso closeTotalsDt.Rows.Count > 0 Then totalsTable = closeTotalsDt

            If totalsTable IsNot Nothing Then
                ' Totals are usually one row per shift
                For Each r As DataRow In totalsTable.Rows
                    'Shift totals
                    Dim tSales As Decimal = SafeDec(r, "Tot_Sales")
                    Dim tRetSales As Decimal = SafeDec(r, "Tot_Sales_Return")
                    Dim tVoid As Decimal = SafeDec(r, "Tot_Sales_Void")
                    Dim netSales As Decimal = SafeDec(r, "NET_SALES")
                    ' A zero net sales falls back to the row's gross sales: Tot_Sales 500 with
                    ' NET_SALES 0 gives 500.
                    If netSales = 0D AndAlso tSales <> 0D Then netSales = tSales
                    Dim vat As Decimal = SafeDec(r, "total_vat")
                    Dim compCount As Integer = CInt(SafeDec(r, "Complimentary_Count"))
                    Dim compAmount As Decimal = SafeDec(r, "Complimentary_Amount")

                    Dim cash As Decimal = SafeDec(r, "tot_Float")         ' opening float
                    Dim cashSales As Decimal = SafeDec(r, "CashSales")
                    Dim cashIn As Decimal = SafeDec(r, "CashPaymentIn")
                    Dim cashOut As Decimal = SafeDec(r, "CashPaymentout")
                    ' Close totals return tot_cus as the constant 0, so credit customers are
                    ' non-zero only when shift_master supplies the totals.
                    Dim custCredit As Decimal = SafeDec(r, "tot_cus")
                    Dim creditAmount As Decimal = SafeDec(r, "TOT_COLL_LOCAL")
                    Dim totInDrawer As Decimal = SafeDec(r, "TotalCashInRegister")
                    ' Set if any row has a non-null register total. Close totals compute that
                    ' column through ISNULL sums, so the flag is set whenever that table is used.
                    If r.Table.Columns.Contains("TotalCashInRegister") AndAlso Not IsDBNull(r("TotalCashInRegister")) Then hasTotalInDrawer = True
                    Dim shortAmount As Decimal = SafeDec(r, "SHORTACCESS")
                    Dim purchaseReturn As Decimal = SafeDec(r, "TotalPGRN")
                    Dim giftCard As Decimal = SafeDec(r, "new_gift_card")
                    Dim rechargeGift As Decimal = SafeDec(r, "recharge_gift_card")

                    ' Values are summed across every shift in the range, so a multi-shift report
                    ' shows combined figures.
                    netSalesInvoiceDiscount += netSales
                    totalSalesReturn += tRetSales
                    totalSalesVoid += tVoid
                    totalVat += vat
                    complimentaryCount += compCount
                    complimentaryAmount += compAmount
                    openingFloat += cash
                    cashSalesM += cashSales
                    otherIn += cashIn
                    cashPaymentOutTotal += cashOut
                    ' Cash out is kept signed for the drawer formula and shown as an absolute
                    ' value in the cash table.
                    expensesOut += Math.Abs(cashOut)
                    creditCustomers += Math.Abs(custCredit)
                    deliveredAmount += creditAmount
                    totalInDrawer += totInDrawer
                    shopDiscount += shortAmount
                    purchaseReturnCash += purchaseReturn
                    giftSold += giftCard
                    giftRecharge += rechargeGift

                Next
            End If

            ' ===== PAYMENT TOTALS (from paymentdetails_raw) =====
            Dim paymentCashSales As Decimal = 0D
            ' Cash sales from the payment rows serve only as a fallback, used when the totals
            ' table gave no cash sales.
            If payDetailsDt IsNot Nothing AndAlso payDetailsDt.Rows.Count > 0 Then
                For Each r As DataRow In payDetailsDt.Rows
                    If IsCashSalesPaymentRow(r) Then
                        paymentCashSales += SafeDec(r, "amount")
                    End If
                Next
            End If
            ' For example, if the totals table gives 0 cash sales and the payment rows hold 950 of
            ' cash sales, the cash table shows 950.
            If cashSalesM = 0D AndAlso paymentCashSales <> 0D Then cashSalesM = paymentCashSales
            ' The local drawer total is float + cash sales + other in + signed cash out + credit
            ' customers + purchase-return cash. For example, 200 + 1,000 + 30 + (-80) + 0 + 0 =
            ' 1,150.
            Dim totalInDrawerAtClosedSales As Decimal = openingFloat +
                                                       cashSalesM +
                                                       otherIn +
                                                       cashPaymentOutTotal +
                                                       creditCustomers +
                                                       purchaseReturnCash

            ' The register total from the totals table is used when present, unless it is 0 while
            ' the local sum is not, in which case the local sum is shown. A register value of 0
            ' with a local sum of 1,150 prints 1,150; a register value of 1,200 prints 1,200.
            Dim drawerTotal As Decimal = If(hasTotalInDrawer AndAlso Not (totalInDrawer = 0D AndAlso totalInDrawerAtClosedSales <> 0D),
                                                     totalInDrawer,
                                                     totalInDrawerAtClosedSales)
            ' ===== SALES TABLE (close totals + invoice discount summary) =====
            Dim itemDiscount As Decimal = 0D
            Dim invoiceDiscount As Decimal = 0D
            If masterDt IsNot Nothing Then
                ' Discounts come from the same table chosen for the totals. The whole block is
                ' skipped when shift_master is missing, even if close totals exist.
                Dim shiftDiscountTable As DataTable = If(closeTotalsDt IsNot Nothing AndAlso closeTotalsDt.Rows.Count > 0, closeTotalsDt, masterDt)
                If shiftDiscountTable IsNot Nothing Then
                    For Each dr As DataRow In shiftDiscountTable.Rows
                        itemDiscount += SafeDec(dr, "LN_DIS_AMT")
                        ' LOYAL_DIS_AMT exists only in shift_master, and SafeDec gives 0 for it
                        ' when close totals are used.
                        invoiceDiscount += SafeDec(dr, "disc_amt") + SafeDec(dr, "LOYAL_DIS_AMT")
                    Next
                End If
            End If

            ' Discounts to refund are the absolute amounts of document adjustments with a negative
            ' net impact. When any adjustment row exists, this sum replaces the
            ' invoice-plus-loyalty discount in gross sales. Example: net 900 + returns 110 + void
            ' 20 + line discount 30 + refund discount 20 + complimentary 10 = 1,090.
            Dim discountsToRefund As Decimal = 0D
            For Each adjustmentSummaryRow As ShiftAdjustmentSummaryRow In adjustmentSummaryRows
                If String.Equals(adjustmentSummaryRow.ProcessingKind, "DOCUMENT_ADJUSTMENT", StringComparison.OrdinalIgnoreCase) AndAlso adjustmentSummaryRow.NetImpact < 0D Then
                    discountsToRefund += Math.Abs(adjustmentSummaryRow.Amount)
                End If
            Next
            ' Discounts to refund are shown inside the Sales Summary matrix.
            Dim sales_discount As Decimal = If(adjustmentSummaryRows.Count > 0, discountsToRefund, invoiceDiscount)

            ' ===== APPLY GROSS SALES FORMULA HERE =====
            ' Gross Sales = Net Sales + Total Sales Return + Total Sales Void + Discounts + Complimentary
            grossSales = netSalesInvoiceDiscount + Math.Abs(totalSalesReturn) + totalSalesVoid + itemDiscount + sales_discount + complimentaryAmount

            ' ===== PAYMENT DETAILS =====
            Dim paymentsDict As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)
            ' Payment rows are merged by name, ignoring case, across shifts, pay types and
            ' sources. Every row adds to the payment total, including Cash In and Cash Out rows.
            Dim totalPayments As Decimal = 0D
            If payDetailsDt IsNot Nothing AndAlso payDetailsDt.Rows.Count > 0 Then
                For Each r As DataRow In payDetailsDt.Rows
                    Dim payName As String = SafeStr(r, "Name")
                    Dim amount As Decimal = SafeDec(r, "amount")
                    totalPayments += amount
                    If paymentsDict.ContainsKey(payName) Then
                        paymentsDict(payName) += amount
                    Else
                        paymentsDict(payName) = amount
                    End If
                Next
            End If

            ' Fallback when no totals source gave net sales: the payment total becomes net sales
            ' and gross sales is recomputed with the same formula. For example, 1,000 + returns
            ' 50 + void 20 + line discount 30 + discount 40 + complimentary 10 = 1,150. Returns
            ' are added at their absolute value, as close totals report them negative.
            If netSalesInvoiceDiscount = 0D AndAlso totalPayments <> 0D Then
                netSalesInvoiceDiscount = totalPayments
                grossSales = netSalesInvoiceDiscount _
                    + Math.Abs(totalSalesReturn) _
                    + totalSalesVoid _
                    + itemDiscount _
                    + sales_discount _
                    + complimentaryAmount
            End If

            ' ===== HEADER (company + branch + meta) =====
            Dim companyName As String = ""
            Dim companyAr As String = ""
            Dim branchName As String = ""
            ' Header names come from the posmsg header when it has a row. Arabic reports use the
            ' Arabic company name when it is not empty. Without a header row, the names come from
            ' the first shift_master row.
            If posMsgDt IsNot Nothing AndAlso posMsgDt.Rows.Count > 0 Then
                Dim r As DataRow = posMsgDt.Rows(0)
                Dim cEn As String = SafeStr(r, "CompanyEnName")
                Dim cAr As String = SafeStr(r, "CompanyArName")
                Dim bName As String = SafeStr(r, "branch_name")

                If lang = ShiftReportLanguage.Arabic AndAlso Not String.IsNullOrEmpty(cAr) Then
                    companyName = cAr
                ElseIf Not String.IsNullOrEmpty(cEn) Then
                    companyName = cEn
                End If
                branchName = bName
            ElseIf masterDt IsNot Nothing AndAlso masterDt.Rows.Count > 0 Then
                Dim r As DataRow = masterDt.Rows(0)
                Dim cName As String = SafeStr(r, "NAME")
                Dim bName As String = SafeStr(r, "branch_name")
                companyName = cName
                branchName = bName


            End If

            ' ===== METADATA FROM masterDt =====
            Dim shiftNo As String = ""
            Dim shiftDate As String = ""
            Dim userId As String = ""
            Dim posId As String = ""
            Dim tstart As String = ""
            Dim tend As String = ""

            ' Shift number, user and times come from the first shift_master row only, so a
            ' multi-shift report shows the first shift's details above combined totals.
            If masterDt IsNot Nothing AndAlso masterDt.Rows.Count > 0 Then
                Dim r As DataRow = masterDt.Rows(0)
                shiftNo = SafeStr(r, "Shiftid")
                shiftDate = SafeStr(r, "shift_date")
                userId = SafeStr(r, "user_id")
                posId = SafeStr(r, "pos_id")
                Dim tstartRaw As String = SafeStr(r, "Tstart")
                Dim tendRaw As String = SafeStr(r, "tend")
                tstart = tstartRaw
                tend = tendRaw
                Dim dtOut As DateTime
                ' Times that parse as dates are rewritten as 'yyyy-MM-dd HH:mm:ss', and the shift
                ' date as 'yyyy-MM-dd'. Values that do not parse are printed as read.
                If DateTime.TryParse(tstartRaw, dtOut) Then
                    tstart = dtOut.ToString("yyyy-MM-dd HH:mm:ss")
                End If
                If DateTime.TryParse(tendRaw, dtOut) Then
                    tend = dtOut.ToString("yyyy-MM-dd HH:mm:ss")
                End If
                Dim sDateRaw As String = shiftDate
                If DateTime.TryParse(sDateRaw, dtOut) Then
                    shiftDate = dtOut.ToString("yyyy-MM-dd")
                End If
            End If

            ' ===== BUILD HTML STRUCTURE =====
            Dim sb As New StringBuilder()
            sb.AppendLine("<!DOCTYPE html>")


            ' Arabic sets dir='rtl', and the CSS rules keyed on html[dir='rtl'] use it to
            ' right-align text columns and headings.
            sb.AppendLine("<html dir=""" & If(isArabic, "rtl", "ltr") & """ lang=""" & If(isArabic, "ar", "en") & """>")
            sb.AppendLine("<head>")
            sb.AppendLine("<meta charset=""utf-8"" />")
            sb.AppendLine("<meta name=""pdf-report-name"" content=""pos-shift-end-summary"" />")
            ' These meta tags record the paper in the document. The thermal width is normalized
            ' the same way as in the page settings built for printing, so the two agree.
            If layout = ShiftReportLayout.Thermal Then
                Dim thermalWidthMm As Decimal = NormalizeThermalWidthMm(sections.ThermalWidthMm)
                sb.AppendLine("<meta name=""pdf-width"" content=""" & FormatMm(thermalWidthMm) & "mm"" />")
            Else
                sb.AppendLine("<meta name=""pdf-paper"" content=""A4"" />")
            End If
            sb.AppendLine("<style>")

            ' The thermal CSS forces black text on a white background for every element, with
            ' borders in black only.
            If layout = ShiftReportLayout.Thermal Then
                Dim thermalWidthMm As Decimal = NormalizeThermalWidthMm(sections.ThermalWidthMm)
                Dim thermalMarginMm As Decimal = GetDefaultThermalReportMarginMm()
                ' Content width is the paper width minus the margin on both sides, at least 40 mm:
                ' 80 mm paper gives 74 mm, and 58 mm paper gives 52 mm.
                Dim contentWidthMm As Decimal = Math.Max(40D, thermalWidthMm - (thermalMarginMm * 2D))
                ' The CSS page height is 'auto'. The printed height is set by the thermal page
                ' settings, from the height estimate.
                sb.AppendLine("@page { size: " & FormatMm(thermalWidthMm) & "mm auto; margin: " & FormatMm(thermalMarginMm) & "mm; }")
                sb.AppendLine("html,body{font-family:'Segoe UI',Tahoma,Arial,sans-serif;font-size:14px;margin:0;padding:0;color:#000000;background:#ffffff;-webkit-print-color-adjust:exact;print-color-adjust:exact;}")
                sb.AppendLine("*{color:#000000!important;}")
                sb.AppendLine(".page{width:" & FormatMm(contentWidthMm) & "mm;margin:0 auto;padding:0;background:#ffffff;}")
                sb.AppendLine(".header{text-align:center;margin-bottom:3mm;padding:2mm 1mm 2.6mm 1mm;border-bottom:1px dashed #000000;background:#ffffff;}")
                sb.AppendLine(".title{font-size:20px;font-weight:800;line-height:1.2;color:#000000;}")
                sb.AppendLine(".subtitle{font-size:14px;color:#000000;line-height:1.38;margin-top:1mm;}")
                sb.AppendLine(".section{margin-top:3.8mm;page-break-inside:avoid;}")
                sb.AppendLine(".section-title{font-size:15px;font-weight:800;background:#ffffff;border:1px solid #000000;padding:1.5mm 1.5mm;margin-bottom:1.3mm;text-transform:uppercase;letter-spacing:0;color:#000000;}")
                sb.AppendLine(".section-note{font-size:13px;color:#000000;margin:0 0 1.3mm 0;text-align:center;}")
                sb.AppendLine(".meta,.table{width:100%;border-collapse:collapse;table-layout:fixed;}")
                sb.AppendLine(".meta td{padding:1.1mm 0.5mm;vertical-align:top;word-wrap:break-word;word-break:break-word;font-size:14px;line-height:1.35;}")
                sb.AppendLine(".meta td:first-child{font-weight:700;color:#000000;width:29mm;}")
                sb.AppendLine(".table th,.table td{padding:1.2mm 0.8mm;border-bottom:1px solid #000000;vertical-align:top;white-space:normal;word-wrap:break-word;word-break:break-word;font-size:14px;line-height:1.35;}")
                sb.AppendLine(".table th{text-align:left;font-weight:800;background:#ffffff;color:#000000;}")
                sb.AppendLine(".total-row td{background:#ffffff;font-weight:900;border-top:1px solid #000000;}")
                sb.AppendLine(".summary-hero{border:1px solid #000000;background:#ffffff;color:#000000;padding:2.2mm 1.8mm;margin-bottom:1.7mm;text-align:center;}")
                sb.AppendLine(".hero-label{font-size:13px;text-transform:uppercase;letter-spacing:0;color:#000000;}")
                sb.AppendLine(".hero-value{font-size:22px;font-weight:800;line-height:1.16;margin-top:0.5mm;color:#000000;}")
            Else
                ' A4 styling uses a coloured header, summary cards and alternating row shading,
                ' and its 10 mm page margin matches the A4 page settings.
                sb.AppendLine("@page { size: A4; margin: 10mm; }")
                sb.AppendLine("html,body{font-family:'Segoe UI',Tahoma,Arial,sans-serif;font-size:14px;color:#203040;margin:0;padding:0;background:#ffffff;-webkit-print-color-adjust:exact;}")
                sb.AppendLine(".page{width:100%;box-sizing:border-box;background:#ffffff;padding:16px 18px 22px 18px;border:1px solid #d5dde6;}")
                sb.AppendLine(".header{display:table;width:100%;background:#183a56;color:#ffffff;padding:18px 20px;margin-bottom:18px;box-sizing:border-box;}")
                sb.AppendLine(".header>div{display:table-cell;width:50%;vertical-align:top;}")
                sb.AppendLine(".title{font-size:32px;font-weight:800;line-height:1.16;margin-bottom:7px;letter-spacing:0.2px;}")
                sb.AppendLine(".subtitle{font-size:14px;color:#edf4fb;line-height:1.5;}")
                sb.AppendLine(".meta{width:100%;border-collapse:collapse;table-layout:fixed;}")
                sb.AppendLine(".meta td{padding:9px 11px;border-bottom:1px solid #48657f;vertical-align:top;color:#ffffff;font-size:14px;line-height:1.35;word-wrap:break-word;word-break:break-word;}")
                sb.AppendLine(".meta td:first-child{font-weight:700;width:34%;color:#d9e7f4;}")
                sb.AppendLine(".section{margin-top:20px;page-break-inside:avoid;}")
                sb.AppendLine(".section-title{font-size:20px;font-weight:700;color:#17324a;background:#eef4fb;padding:12px 14px;border:1px solid #c9d5e1;margin-bottom:12px;}")
                sb.AppendLine(".section-note{font-size:13px;color:#607286;margin:0 0 12px 2px;}")
                sb.AppendLine(".table{width:100%;border-collapse:collapse;table-layout:fixed;border:1px solid #d9e3ee;}")
                sb.AppendLine(".table th,.table td{padding:10px 11px;border:1px solid #e0e8f0;vertical-align:top;white-space:normal;word-wrap:break-word;word-break:break-word;font-size:14px;line-height:1.38;}")
                sb.AppendLine(".table th{text-align:left;font-weight:700;background:#edf3f9;color:#24384f;font-size:13px;text-transform:uppercase;letter-spacing:0.2px;}")
                sb.AppendLine(".table tbody tr:nth-child(even) td{background:#fbfdff;}")
                sb.AppendLine(".total-row td{background:#e6eff8;font-weight:900;}")
                sb.AppendLine(".grid{display:table;width:100%;border-collapse:separate;border-spacing:10px 0;margin-top:8px;}")
                sb.AppendLine(".card{display:table-cell;width:33.333%;border:1px solid #d8e2ed;background:#f8fbff;padding:12px 14px;vertical-align:top;}")
                sb.AppendLine(".card .label{font-size:13px;color:#5c6f82;text-transform:uppercase;line-height:1.25;}")
                sb.AppendLine(".card .value{font-size:23px;font-weight:800;color:#17314a;margin-top:6px;line-height:1.18;}")
                sb.AppendLine(".summary-hero{display:table;width:100%;border:1px solid #d7e2ed;background:#eef5fb;padding:16px 18px;margin-bottom:14px;box-sizing:border-box;}")
                sb.AppendLine(".summary-hero>div{display:table-cell;vertical-align:bottom;}")
                sb.AppendLine(".hero-label{font-size:13px;text-transform:uppercase;letter-spacing:1px;color:#5c7186;margin-bottom:5px;}")
                sb.AppendLine(".hero-value{font-size:38px;font-weight:800;line-height:1.05;color:#13314a;}")
            End If

            sb.AppendLine(".right{text-align:right;}")
            sb.AppendLine(".left{text-align:left;}")
            ' .num forces left-to-right digits inside a right-to-left page, so amounts keep their
            ' digit order and sign in Arabic reports.
            sb.AppendLine(".num{text-align:right;font-variant-numeric:tabular-nums;direction:ltr;unicode-bidi:embed;}")
            sb.AppendLine(".txt{text-align:left;}")
            sb.AppendLine("html[dir='rtl'] .txt{ text-align:right; }")
            sb.AppendLine("html[dir='rtl'] .table th:not(.num){ text-align:right; }")
            sb.AppendLine(".bold{font-weight:bold;}")
            sb.AppendLine("</style>")


            sb.AppendLine("</head>")
            sb.AppendLine("<body>")
            sb.AppendLine("<div class=""page"">")

            ' The thermal branch writes a single column: a centred header, the meta table, then
            ' the sections in fixed order. The A4 branch repeats the same sections with column
            ' headings, summary cards and wider tables.
            If layout = ShiftReportLayout.Thermal Then
                sb.AppendLine("<div class=""header"">")
                If Not String.IsNullOrWhiteSpace(companyName) Then
                    sb.AppendLine("<div class=""title"">" & HtmlText(companyName) & "</div>")
                End If
                If Not String.IsNullOrWhiteSpace(branchName) Then
                    sb.AppendLine("<div class=""subtitle"">" & HtmlText(branchName) & "</div>")
                End If
                sb.AppendLine("<div class=""subtitle"">" & HtmlText(labels.Title) & "</div>")
                sb.AppendLine("</div>")

                sb.AppendLine("<table class=""meta"">")
                ' Meta rows put the label on the left and the value on the right, one pair per row
                ' on narrow paper.
                sb.AppendLine("<tr><td>" & HtmlText(labels.ShiftNo) & "</td><td class=""right"">" & HtmlText(shiftNo) & "</td></tr>")
                sb.AppendLine("<tr><td>" & HtmlText(labels.Date) & "</td><td class=""right"">" & HtmlText(shiftDate) & "</td></tr>")
                sb.AppendLine("<tr><td>" & HtmlText(labels.UserId) & "</td><td class=""right"">" & HtmlText(userId) & "</td></tr>")
                sb.AppendLine("<tr><td>" & HtmlText(labels.PosId) & "</td><td class=""right"">" & HtmlText(posId) & "</td></tr>")
                sb.AppendLine("<tr><td>" & HtmlText(labels.OpenTime) & "</td><td class=""right"">" & HtmlText(tstart) & "</td></tr>")
                sb.AppendLine("<tr><td>" & HtmlText(labels.CloseTime) & "</td><td class=""right"">" & HtmlText(tend) & "</td></tr>")
                sb.AppendLine("</table>")

                If sections.IncludeCash Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.CashBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.DrawerOpen) & "</td><td class=""num"">" & openingFloat.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.CashSales) & "</td><td class=""num"">" & cashSalesM.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.OtherIn) & "</td><td class=""num"">" & otherIn.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.ExpensesOut) & "</td><td class=""num"">" & expensesOut.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.CreditCustomers) & "</td><td class=""num"">" & creditCustomers.ToString(Currency_Format) & "</td></tr>")
                    ' The purchase-return row appears only when non-zero, in both layouts, while
                    ' the drawer total includes that amount either way.
                    If purchaseReturnCash <> 0D Then
                        sb.AppendLine("<tr><td>" & HtmlText(labels.PurchaseReturnCash) & "</td><td class=""num"">" & purchaseReturnCash.ToString(Currency_Format) & "</td></tr>")
                    End If
                    ' Total in drawer prints drawerTotal, which can be the register total from the
                    ' database rather than the sum of the rows listed above it.
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.DrawerTotal) & "</td><td class=""num"">" & drawerTotal.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.DeliveredAmount) & "</td><td class=""num"">" & deliveredAmount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.DiffShortOver) & "</td><td class=""num"">" & shopDiscount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                If sections.IncludeSales Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.SalesBlock) & "</div>")
                    ' Net sales is shown large in a hero block, and that class adds 10 mm to the
                    ' thermal height estimate.
                    sb.AppendLine("<div class=""summary-hero""><div class=""hero-label"">" & HtmlText(labels.NetSales) & "</div><div class=""hero-value"">" & netSalesInvoiceDiscount.ToString(Currency_Format) & "</div></div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.GrossSales) & "</td><td class=""num"">" & grossSales.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.TotalSalesReturn) & "</td><td class=""num"">" & totalSalesReturn.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.totalSalesVoid) & "</td><td class=""num"">" & totalSalesVoid.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.ItemDiscount) & "</td><td class=""num"">" & itemDiscount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.ComplimentaryCount) & "</td><td class=""num"">" & complimentaryCount.ToString(Globalization.CultureInfo.InvariantCulture) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.Complimentary) & "</td><td class=""num"">" & complimentaryAmount.ToString(Currency_Format) & "</td></tr>")
                    ' Adjustment rows are inserted between complimentary and VAT, one row for each
                    ' non-zero adjustment group.
                    AppendShiftAdjustmentSummaryRows(sb, adjustmentSummaryRows)
                    sb.AppendLine("<tr><td>" & HtmlText(labels.Vat) & "</td><td class=""num"">" & totalVat.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                ' Payment and order-mode sections print only when selected and non-empty. The gift
                ' section needs a non-zero sale or recharge.
                If sections.IncludePayments AndAlso paymentsDict.Count > 0 Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.PaymentDetails) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    For Each kv As KeyValuePair(Of String, Decimal) In paymentsDict
                        sb.AppendLine("<tr><td>" & HtmlText(kv.Key) & "</td><td class=""num"">" & kv.Value.ToString(Currency_Format) & "</td></tr>")
                    Next
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.PaymentTotal) & "</td><td class=""num"">" & totalPayments.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                Dim orderModeSummaryRows As New List(Of KeyValuePair(Of String, Decimal))
                Dim totalOrderMode As Decimal = 0D
                ' Order-mode rows keep the query's mode-id order. A blank name in the chosen
                ' language prints the Unknown label.
                If orderModeDt IsNot Nothing AndAlso orderModeDt.Rows.Count > 0 Then
                    For Each r As DataRow In orderModeDt.Rows
                        Dim modeName As String = If(isArabic, SafeStr(r, "orderModeArname"), SafeStr(r, "orderModeEnName"))
                        Dim modeAmount As Decimal = SafeDec(r, "amount")

                        If String.IsNullOrWhiteSpace(modeName) Then modeName = labels.Unknown
                        orderModeSummaryRows.Add(New KeyValuePair(Of String, Decimal)(modeName, modeAmount))
                        totalOrderMode += modeAmount
                    Next
                End If

                If sections.IncludeOrderMode AndAlso orderModeSummaryRows.Count > 0 Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.OrderModeBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    For Each kv As KeyValuePair(Of String, Decimal) In orderModeSummaryRows
                        sb.AppendLine("<tr><td>" & HtmlText(kv.Key) & "</td><td class=""num"">" & kv.Value.ToString(Currency_Format) & "</td></tr>")
                    Next
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.OrderModeTotal) & "</td><td class=""num"">" & totalOrderMode.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                If sections.IncludeGift AndAlso (giftSold <> 0D OrElse giftRecharge <> 0D) Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.GiftBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.GiftSold) & "</td><td class=""num"">" & giftSold.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.GiftRecharge) & "</td><td class=""num"">" & giftRecharge.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                ' Category and item sections write nothing when their tables are missing or empty.
                If sections.IncludeGroups Then
                    AppendShiftGroupSummarySection(sb, groupTotalsDt, labels, layout)
                End If

                If sections.IncludeItems Then
                    AppendShiftItemSummarySection(sb, itemTotalsDt, labels, layout)
                End If

            Else
                ' The A4 header is a two-cell block: company and branch in one cell, and the title
                ' with a four-column meta table in the other.
                sb.AppendLine("<div class=""header"">")
                sb.AppendLine("  <div>")
                sb.AppendLine("    <div class=""title"">" & HtmlText(If(String.IsNullOrWhiteSpace(companyName), "", companyName)) & "</div>")
                sb.AppendLine("    <div class=""subtitle"">" & HtmlText(If(String.IsNullOrWhiteSpace(branchName), "", branchName)) & "</div>")
                sb.AppendLine("  </div>")
                sb.AppendLine("  <div>")
                sb.AppendLine("    <div class=""title"">" & HtmlText(labels.Title) & "</div>")
                sb.AppendLine("    <table class=""meta"">")
                sb.AppendLine("    <tr><td>" & HtmlText(labels.ShiftNo) & "</td><td class=""right"">" & HtmlText(shiftNo) & "</td><td>" & HtmlText(labels.UserId) & "</td><td class=""right"">" & HtmlText(userId) & "</td></tr>")
                sb.AppendLine("    <tr><td>" & HtmlText(labels.Date) & "</td><td class=""right"">" & HtmlText(shiftDate) & "</td><td>" & HtmlText(labels.PosId) & "</td><td class=""right"">" & HtmlText(posId) & "</td></tr>")
                sb.AppendLine("    <tr><td>" & HtmlText(labels.OpenTime) & "</td><td class=""right"">" & HtmlText(tstart) & "</td><td>" & HtmlText(labels.CloseTime) & "</td><td class=""right"">" & HtmlText(tend) & "</td></tr>")
                sb.AppendLine("    </table>")
                sb.AppendLine("  </div>")
                sb.AppendLine("</div>") ' header

                ' Summary cards
                sb.AppendLine("<div class=""grid"">")
                ' Three summary cards repeat net sales, drawer total and short/over above the
                ' detailed sections.
                sb.AppendLine("  <div class=""card""><div class=""label"">" & HtmlText(labels.NetSales) & "</div><div class=""value"">" & netSalesInvoiceDiscount.ToString(Currency_Format) & "</div></div>")
                sb.AppendLine("  <div class=""card""><div class=""label"">" & HtmlText(labels.DrawerTotal) & "</div><div class=""value"">" & drawerTotal.ToString(Currency_Format) & "</div></div>")
                sb.AppendLine("  <div class=""card""><div class=""label"">" & HtmlText(labels.DiffShortOver) & "</div><div class=""value"">" & shopDiscount.ToString(Currency_Format) & "</div></div>")
                sb.AppendLine("</div>")

                If sections.IncludeCash Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.CashBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.DrawerOpen) & "</td><td class=""num"">" & openingFloat.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.CashSales) & "</td><td class=""num"">" & cashSalesM.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.OtherIn) & "</td><td class=""num"">" & otherIn.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.ExpensesOut) & "</td><td class=""num"">" & expensesOut.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.CreditCustomers) & "</td><td class=""num"">" & creditCustomers.ToString(Currency_Format) & "</td></tr>")
                    If purchaseReturnCash <> 0D Then
                        sb.AppendLine("<tr><td>" & HtmlText(labels.PurchaseReturnCash) & "</td><td class=""num"">" & purchaseReturnCash.ToString(Currency_Format) & "</td></tr>")
                    End If
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.DrawerTotal) & "</td><td class=""num"">" & drawerTotal.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.DeliveredAmount) & "</td><td class=""num"">" & deliveredAmount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.DiffShortOver) & "</td><td class=""num"">" & shopDiscount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                If sections.IncludeSales Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.SalesBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.GrossSales) & "</td><td class=""num"">" & grossSales.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.TotalSalesReturn) & "</td><td class=""num"">" & totalSalesReturn.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.totalSalesVoid) & "</td><td class=""num"">" & totalSalesVoid.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.ItemDiscount) & "</td><td class=""num"">" & itemDiscount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.ComplimentaryCount) & "</td><td class=""num"">" & complimentaryCount.ToString(Globalization.CultureInfo.InvariantCulture) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.Complimentary) & "</td><td class=""num"">" & complimentaryAmount.ToString(Currency_Format) & "</td></tr>")
                    AppendShiftAdjustmentSummaryRows(sb, adjustmentSummaryRows)
                    sb.AppendLine("<tr><td>" & HtmlText(labels.Vat) & "</td><td class=""num"">" & totalVat.ToString(Currency_Format) & "</td></tr>")
                    ' Only the A4 sales table closes with a net sales total row; the thermal
                    ' layout shows net sales in the hero block instead.
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.NetSales) & "</td><td class=""num"">" & netSalesInvoiceDiscount.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                If sections.IncludePayments AndAlso paymentsDict.Count > 0 Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.PaymentDetails) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    ' A4 tables get heading rows, while the thermal tables leave them out and show
                    ' label and value only.
                    sb.AppendLine("<tr><th>" & HtmlText(labels.PaymentType) & "</th><th class=""num"">" & HtmlText(labels.Amount) & "</th></tr>")
                    For Each kv As KeyValuePair(Of String, Decimal) In paymentsDict
                        sb.AppendLine("<tr><td>" & HtmlText(kv.Key) & "</td><td class=""num"">" & kv.Value.ToString(Currency_Format) & "</td></tr>")
                    Next
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.PaymentTotal) & "</td><td class=""num"">" & totalPayments.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                ' Order-mode rows are built for the A4 branch the same way as in the thermal
                ' branch.
                Dim orderModeSummaryRows As New List(Of KeyValuePair(Of String, Decimal))
                Dim totalOrderMode As Decimal = 0D
                If orderModeDt IsNot Nothing AndAlso orderModeDt.Rows.Count > 0 Then
                    For Each r As DataRow In orderModeDt.Rows
                        Dim modeName As String = If(isArabic, SafeStr(r, "orderModeArname"), SafeStr(r, "orderModeEnName"))
                        Dim modeAmount As Decimal = SafeDec(r, "amount")

                        If String.IsNullOrWhiteSpace(modeName) Then modeName = labels.Unknown
                        orderModeSummaryRows.Add(New KeyValuePair(Of String, Decimal)(modeName, modeAmount))
                        totalOrderMode += modeAmount
                    Next
                End If

                If sections.IncludeOrderMode AndAlso orderModeSummaryRows.Count > 0 Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.OrderModeBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><th>" & HtmlText(labels.OrderMode) & "</th><th class=""num"">" & HtmlText(labels.Amount) & "</th></tr>")
                    For Each kv As KeyValuePair(Of String, Decimal) In orderModeSummaryRows
                        sb.AppendLine("<tr><td>" & HtmlText(kv.Key) & "</td><td class=""num"">" & kv.Value.ToString(Currency_Format) & "</td></tr>")
                    Next
                    sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.OrderModeTotal) & "</td><td class=""num"">" & totalOrderMode.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                If sections.IncludeGift AndAlso (giftSold <> 0D OrElse giftRecharge <> 0D) Then
                    sb.AppendLine("<div class=""section""><div class=""section-title"">" & HtmlText(labels.GiftBlock) & "</div>")
                    sb.AppendLine("<table class=""table"">")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.GiftSold) & "</td><td class=""num"">" & giftSold.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("<tr><td>" & HtmlText(labels.GiftRecharge) & "</td><td class=""num"">" & giftRecharge.ToString(Currency_Format) & "</td></tr>")
                    sb.AppendLine("</table></div>")
                End If

                If sections.IncludeGroups Then
                    AppendShiftGroupSummarySection(sb, groupTotalsDt, labels, layout)
                End If

                If sections.IncludeItems Then
                    AppendShiftItemSummarySection(sb, itemTotalsDt, labels, layout)
                End If

            End If
            ' Closes the page container opened before the layout branch.
            sb.AppendLine("</div>") ' page
            sb.AppendLine("</body></html>")

            Return sb.ToString()
        Catch ex As Exception
            Code.MsgBox("Failed to build shift HTML: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Turns adjustment summary rows into display rows. The name is the Arabic or English one, then
    ''' the type code, then 'Adjustment'. Rows where amount, tax and net impact are all zero are
    ''' dropped, so they neither print nor count toward the row total that decides which discount
    ''' enters gross sales.
    ''' </summary>
    Private Function BuildShiftAdjustmentSummaryRows(adjustmentTable As DataTable, isArabic As Boolean) As List(Of ShiftAdjustmentSummaryRow)
        Dim rows As New List(Of ShiftAdjustmentSummaryRow)()

        If adjustmentTable Is Nothing OrElse adjustmentTable.Rows.Count = 0 Then
            Return rows
        End If

        For Each r As DataRow In adjustmentTable.Rows
            Dim displayName As String = If(isArabic, SafeStr(r, "adjustment_name_ar"), SafeStr(r, "adjustment_name_en"))
            If String.IsNullOrWhiteSpace(displayName) Then displayName = SafeStr(r, "adjustment_type_code")
            If String.IsNullOrWhiteSpace(displayName) Then displayName = "Adjustment"

            Dim amount As Decimal = SafeDec(r, "adjustment_amount")
            Dim tax As Decimal = SafeDec(r, "adjustment_tax")
            Dim netImpact As Decimal = SafeDec(r, "net_impact")

            If amount = 0D AndAlso tax = 0D AndAlso netImpact = 0D Then
                Continue For
            End If

            rows.Add(New ShiftAdjustmentSummaryRow() With {
                .DisplayName = displayName,
                .ProcessingKind = SafeStr(r, "processing_kind"),
                .Amount = amount,
                .TaxAmount = tax,
                .NetImpact = netImpact
            })
        Next

        Return rows
    End Function

    ''' <summary>
    ''' Writes one two-cell row per adjustment, showing the amount, or the net impact when the
    ''' amount is zero. A tax-only adjustment with net impact 3 prints 3.
    ''' </summary>
    Private Sub AppendShiftAdjustmentSummaryRows(sb As StringBuilder, adjustmentRows As List(Of ShiftAdjustmentSummaryRow))
        If sb Is Nothing OrElse adjustmentRows Is Nothing OrElse adjustmentRows.Count = 0 Then
            Return
        End If

        For Each adjustmentRow As ShiftAdjustmentSummaryRow In adjustmentRows
            Dim fieldAmount As Decimal = adjustmentRow.Amount
            If fieldAmount = 0D Then fieldAmount = adjustmentRow.NetImpact

            sb.AppendLine("<tr><td>" & HtmlText(adjustmentRow.DisplayName) & "</td><td class=""num"">" & fieldAmount.ToString(Currency_Format) & "</td></tr>")
        Next
    End Sub

    ''' <summary>
    ''' Writes the category table after summing every numeric column for the total row. The thermal
    ''' version shows name, net quantity and net sales. The A4 version adds sales and return
    ''' quantities, gross sales, return amount and net cost.
    ''' </summary>
    Private Sub AppendShiftGroupSummarySection(sb As StringBuilder, groupTable As DataTable, labels As ShiftReportLabels, layout As ShiftReportLayout)
        If groupTable Is Nothing OrElse groupTable.Rows.Count = 0 Then Return

        Dim grandSalesQty As Decimal = 0
        Dim grandReturnQty As Decimal = 0
        Dim grandNetQty As Decimal = 0
        Dim grandGrossSales As Decimal = 0
        Dim grandReturnAmount As Decimal = 0
        Dim grandNetSales As Decimal = 0
        Dim grandNetCost As Decimal = 0

        For Each r As DataRow In groupTable.Rows
            grandSalesQty += SafeDec(r, "sales_qty")
            grandReturnQty += SafeDec(r, "return_qty")
            grandNetQty += SafeDec(r, "net_qty")
            grandGrossSales += SafeDec(r, "gross_sales")
            grandReturnAmount += SafeDec(r, "return_amount")
            grandNetSales += SafeDec(r, "net_sales")
            grandNetCost += SafeDec(r, "net_cost")
        Next

        sb.AppendLine("<div class=""section"">")
        sb.AppendLine("<div class=""section-title"">" & HtmlText(labels.GroupSummary) & "</div>")
        ' The note above the table shows how many categories are listed.
        sb.AppendLine("<div class=""section-note"">" & HtmlText(labels.Groups & ": " & groupTable.Rows.Count.ToString()) & "</div>")
        sb.AppendLine("<table class=""table"">")

        If layout = ShiftReportLayout.Thermal Then
            sb.AppendLine("<tr><th>" & HtmlText(labels.GroupName) & "</th><th class=""num"">" & HtmlText(labels.NetQty) & "</th><th class=""num"">" & HtmlText(labels.NetSales) & "</th></tr>")
            For Each r As DataRow In groupTable.Rows
                sb.AppendLine("<tr><td class=""txt"">" & HtmlText(SafeStr(r, "group_name")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "net_qty")) & "</td><td class=""num"">" & SafeDec(r, "net_sales").ToString(Currency_Format) & "</td></tr>")
            Next
            sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.Total) & "</td><td class=""num"">" & FormatQty(grandNetQty) & "</td><td class=""num"">" & grandNetSales.ToString(Currency_Format) & "</td></tr>")
        Else
            sb.AppendLine("<tr><th>" & HtmlText(labels.GroupName) & "</th><th class=""num"">" & HtmlText(labels.SalesQty) & "</th><th class=""num"">" & HtmlText(labels.ReturnQty) & "</th><th class=""num"">" & HtmlText(labels.NetQty) & "</th><th class=""num"">" & HtmlText(labels.GrossSales) & "</th><th class=""num"">" & HtmlText(labels.ReturnAmount) & "</th><th class=""num"">" & HtmlText(labels.NetSales) & "</th><th class=""num"">" & HtmlText(labels.NetCost) & "</th></tr>")
            For Each r As DataRow In groupTable.Rows
                sb.AppendLine("<tr><td class=""txt"">" & HtmlText(SafeStr(r, "group_name")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "sales_qty")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "return_qty")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "net_qty")) & "</td><td class=""num"">" & SafeDec(r, "gross_sales").ToString(Currency_Format) & "</td><td class=""num"">" & SafeDec(r, "return_amount").ToString(Currency_Format) & "</td><td class=""num"">" & SafeDec(r, "net_sales").ToString(Currency_Format) & "</td><td class=""num"">" & SafeDec(r, "net_cost").ToString(Currency_Format) & "</td></tr>")
            Next
            sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.Total) & "</td><td class=""num"">" & FormatQty(grandSalesQty) & "</td><td class=""num"">" & FormatQty(grandReturnQty) & "</td><td class=""num"">" & FormatQty(grandNetQty) & "</td><td class=""num"">" & grandGrossSales.ToString(Currency_Format) & "</td><td class=""num"">" & grandReturnAmount.ToString(Currency_Format) & "</td><td class=""num"">" & grandNetSales.ToString(Currency_Format) & "</td><td class=""num"">" & grandNetCost.ToString(Currency_Format) & "</td></tr>")
        End If

        sb.AppendLine("</table></div>")
    End Sub

    ''' <summary>
    ''' Writes the item table the same way. The A4 version adds item code and category columns, so
    ''' its total label spans three cells.
    ''' </summary>
    Private Sub AppendShiftItemSummarySection(sb As StringBuilder, itemTable As DataTable, labels As ShiftReportLabels, layout As ShiftReportLayout)
        If itemTable Is Nothing OrElse itemTable.Rows.Count = 0 Then Return

        Dim grandSalesQty As Decimal = 0
        Dim grandReturnQty As Decimal = 0
        Dim grandNetQty As Decimal = 0
        Dim grandGrossSales As Decimal = 0
        Dim grandReturnAmount As Decimal = 0
        Dim grandNetSales As Decimal = 0
        Dim grandNetCost As Decimal = 0

        For Each r As DataRow In itemTable.Rows
            grandSalesQty += SafeDec(r, "sales_qty")
            grandReturnQty += SafeDec(r, "return_qty")
            grandNetQty += SafeDec(r, "net_qty")
            grandGrossSales += SafeDec(r, "gross_sales")
            grandReturnAmount += SafeDec(r, "return_amount")
            grandNetSales += SafeDec(r, "net_sales")
            grandNetCost += SafeDec(r, "net_cost")
        Next

        sb.AppendLine("<div class=""section"">")
        sb.AppendLine("<div class=""section-title"">" & HtmlText(labels.ItemSummary) & "</div>")
        sb.AppendLine("<div class=""section-note"">" & HtmlText(labels.Items & ": " & itemTable.Rows.Count.ToString()) & "</div>")
        sb.AppendLine("<table class=""table"">")

        If layout = ShiftReportLayout.Thermal Then
            sb.AppendLine("<tr><th>" & HtmlText(labels.ItemName) & "</th><th class=""num"">" & HtmlText(labels.NetQty) & "</th><th class=""num"">" & HtmlText(labels.NetSales) & "</th></tr>")
            For Each r As DataRow In itemTable.Rows
                sb.AppendLine("<tr><td class=""txt"">" & HtmlText(SafeStr(r, "item_name")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "net_qty")) & "</td><td class=""num"">" & SafeDec(r, "net_sales").ToString(Currency_Format) & "</td></tr>")
            Next
            sb.AppendLine("<tr class=""total-row""><td>" & HtmlText(labels.Total) & "</td><td class=""num"">" & FormatQty(grandNetQty) & "</td><td class=""num"">" & grandNetSales.ToString(Currency_Format) & "</td></tr>")
        Else
            sb.AppendLine("<tr><th>" & HtmlText(labels.ItemCode) & "</th><th>" & HtmlText(labels.ItemName) & "</th><th>" & HtmlText(labels.GroupName) & "</th><th class=""num"">" & HtmlText(labels.SalesQty) & "</th><th class=""num"">" & HtmlText(labels.ReturnQty) & "</th><th class=""num"">" & HtmlText(labels.NetQty) & "</th><th class=""num"">" & HtmlText(labels.GrossSales) & "</th><th class=""num"">" & HtmlText(labels.ReturnAmount) & "</th><th class=""num"">" & HtmlText(labels.NetSales) & "</th><th class=""num"">" & HtmlText(labels.NetCost) & "</th></tr>")
            For Each r As DataRow In itemTable.Rows
                sb.AppendLine("<tr><td class=""txt"">" & HtmlText(SafeStr(r, "item_code")) & "</td><td class=""txt"">" & HtmlText(SafeStr(r, "item_name")) & "</td><td class=""txt"">" & HtmlText(SafeStr(r, "group_name")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "sales_qty")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "return_qty")) & "</td><td class=""num"">" & FormatQty(SafeDec(r, "net_qty")) & "</td><td class=""num"">" & SafeDec(r, "gross_sales").ToString(Currency_Format) & "</td><td class=""num"">" & SafeDec(r, "return_amount").ToString(Currency_Format) & "</td><td class=""num"">" & SafeDec(r, "net_sales").ToString(Currency_Format) & "</td><td class=""num"">" & SafeDec(r, "net_cost").ToString(Currency_Format) & "</td></tr>")
            Next
            sb.AppendLine("<tr class=""total-row""><td colspan=""3"">" & HtmlText(labels.Total) & "</td><td class=""num"">" & FormatQty(grandSalesQty) & "</td><td class=""num"">" & FormatQty(grandReturnQty) & "</td><td class=""num"">" & FormatQty(grandNetQty) & "</td><td class=""num"">" & grandGrossSales.ToString(Currency_Format) & "</td><td class=""num"">" & grandReturnAmount.ToString(Currency_Format) & "</td><td class=""num"">" & grandNetSales.ToString(Currency_Format) & "</td><td class=""num"">" & grandNetCost.ToString(Currency_Format) & "</td></tr>")
        End If

        sb.AppendLine("</table></div>")
    End Sub

    ' ===== Helpers for HTML text / numbers =====

    Private Function HtmlText(value As Object) As String
        ' Encodes text with WebUtility.HtmlEncode, so names containing '<' or '&' print as text.
        ' Nothing and DBNull give an empty string.
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return Net.WebUtility.HtmlEncode(Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Shows up to three decimals without trailing zeros, using the current culture: 2.500 prints
    ''' as '2.5' and 4 as '4'.
    ''' </summary>
    Private Function FormatQty(value As Decimal) As String
        Return value.ToString("0.###")
    End Function

    ''' <summary>
    ''' Decides whether a payment detail row counts as a cash sale for the cash-sales fallback. POS
    ''' cash rows count unless their pay type is one of the excluded drawer types. Customer cash
    ''' rows always count, and rows from any other source do not.
    ''' </summary>
    Private Function IsCashSalesPaymentRow(r As DataRow) As Boolean
        Dim sourceType As String = SafeStr(r, "SourceType").Trim()
        Dim payType As String = SafeStr(r, "PayType").Trim()

        If String.Equals(sourceType, "POS_CASH", StringComparison.OrdinalIgnoreCase) Then
            Return IsCashDrawerSalesPayType(payType)
        End If

        If String.Equals(sourceType, "CUST_CASH", StringComparison.OrdinalIgnoreCase) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Uses the same exclusion list as the cash_sales subquery in LoadCloseProcessTotals, compared
    ''' here ignoring case. A change to one list has to be made to the other.
    ''' </summary>
    Private Function IsCashDrawerSalesPayType(payType As String) As Boolean
        Dim pt As String = (If(payType, String.Empty)).Trim()

        Return Not String.Equals(pt, "Cash In", StringComparison.OrdinalIgnoreCase) AndAlso
               Not String.Equals(pt, "Cash Out", StringComparison.OrdinalIgnoreCase) AndAlso
               Not String.Equals(pt, "PGRN", StringComparison.OrdinalIgnoreCase) AndAlso
               Not String.Equals(pt, "Collect Credit Customer", StringComparison.OrdinalIgnoreCase) AndAlso
               Not String.Equals(pt, "cust_points", StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Returns the column's text. A missing row, table or column, or a NULL value, gives an empty
    ''' string.
    ''' </summary>
    Private Function SafeStr(r As DataRow, col As String) As String
        If r IsNot Nothing AndAlso r.Table IsNot Nothing AndAlso r.Table.Columns.Contains(col) AndAlso Not IsDBNull(r(col)) Then
            Return r(col).ToString()
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads a column as Decimal through its string form, parsed with the current culture. Missing
    ''' columns, NULLs and unparseable text give 0. The row must not be Nothing.
    ''' </summary>
    Private Function SafeDec(r As DataRow, col As String) As Decimal
        If r.Table.Columns.Contains(col) AndAlso Not IsDBNull(r(col)) Then
            Dim v As Decimal
            If Decimal.TryParse(r(col).ToString(), v) Then
                Return v
            End If
        End If
        Return 0D
    End Function
#Region "IDisposable Support"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes any Dispose call after the first do nothing.
        If Not disposedValue Then
            If disposing Then
            End If
            disposedValue = True
        End If
    End Sub

    ' Standard Dispose pattern
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the fixed label set for the chosen language; English is used for any value other
    ''' than Arabic.
    ''' </summary>
    Private Function GetShiftReportLabels(lang As ShiftReportLanguage) As ShiftReportLabels
        Dim labels As New ShiftReportLabels()

        If lang = ShiftReportLanguage.Arabic Then
            ' === Arabic labels ===
            labels.Title = "تقرير نوبة العمل"
            labels.ShiftNo = "رقم نوبة العمل"
            labels.Date = "التاريخ"
            labels.UserId = "User ID"
            labels.PosId = "رقم الجهاز"
            labels.OpenTime = "وقت فتح النوبة"
            labels.CloseTime = "وقت إغلاق النوبة"

            labels.CashBlock = "النقدية المستلمة والمسلمة"
            labels.DrawerOpen = "رصيد فتح الدرج"
            labels.CashSales = "المبيعات النقدية"
            labels.OtherIn = "مبالغ أخرى داخلة"
            labels.ExpensesOut = "مصروفات خارجة"
            labels.CreditCustomers = "عملاء مديونون"
            labels.PurchaseReturnCash = "نقدية مرتجع مشتريات"
            labels.DrawerTotal = "إجمالي المبلغ بالدرج"
            labels.DeliveredAmount = "المبلغ المسلم"
            labels.DiffShortOver = "فارق العجز أو الزيادة"

            labels.SalesBlock = "إجمالي المبيعات"
            labels.GrossSales = "إجمالي المبيعات"
            labels.ItemDiscount = "خصم على الأصناف"
            labels.InvoiceDiscount = "خصم على الفواتير"
            labels.Complimentary = "الضيافة"
            labels.ComplimentaryCount = "عدد الضيافة"
            labels.Vat = "ضريبة المبيعات"
            labels.NetSales = "صافي المبيعات"

            labels.PaymentDetails = "تفاصيل طرق الدفع"
            labels.PaymentTotal = "إجمالي طرق الدفع"
            labels.PaymentType = "طريقة الدفع"
            labels.Amount = "المبلغ"

            labels.OrderModeBlock = "إجمالي حسب طريقة الطلب"
            labels.OrderMode = "طريقة الطلب"
            labels.OrderModeTotal = "الإجمالي"
            labels.Unknown = "غير محدد"


            labels.ShiftCol = "نوبة"

            labels.GiftBlock = "تقرير كوبونات الهدايا"
            labels.GiftSold = "مبيعات كوبون الهدايا"
            labels.GiftRecharge = "شحن كوبونات الهدايا"

            labels.SalesByUser = "مبيعات حسب المستخدم"
            labels.UserCol = "المستخدم"
            labels.TotalSalesReturn = " اجمالى المرتجعات"
            labels.totalSalesVoid = "إجمالي إلغاء البيع"

            labels.ItemSummary = "ملخص الأصناف"
            labels.GroupSummary = "ملخص المجموعات"
            labels.ItemCode = "كود الصنف"
            labels.ItemName = "اسم الصنف"
            labels.GroupName = "المجموعة"
            labels.SalesQty = "كمية المبيعات"
            labels.ReturnQty = "كمية المرتجع"
            labels.NetQty = "صافي الكمية"
            labels.ReturnAmount = "قيمة المرتجع"
            labels.NetCost = "صافي التكلفة"
            labels.Items = "الأصناف"
            labels.Groups = "المجموعات"
            labels.Total = "الإجمالي"
        Else
            ' === English labels (default) ===
            labels.Title = "Shift Report"
            labels.ShiftNo = "Shift No"
            labels.Date = "Date"
            labels.UserId = "User ID"
            labels.PosId = "POS ID"
            labels.OpenTime = "Open Time"
            labels.CloseTime = "Close Time"

            labels.CashBlock = "Cash In/Out"
            labels.DrawerOpen = "Opening Float"
            labels.CashSales = "Cash Sales"
            labels.OtherIn = "Other Cash In"
            labels.ExpensesOut = "Cash Expenses"
            labels.CreditCustomers = "Credit Customers"
            labels.PurchaseReturnCash = "Purchase Return Cash"
            labels.DrawerTotal = "Total in Drawer"
            labels.DeliveredAmount = "Delivered Amount"
            labels.DiffShortOver = "Short / Over"

            labels.SalesBlock = "Sales Summary"
            labels.GrossSales = "Gross Sales"
            labels.ItemDiscount = "Line Discount"
            labels.InvoiceDiscount = "Invoice Discount"
            labels.Complimentary = "Complimentary"
            labels.ComplimentaryCount = "Complimentary Count"
            labels.Vat = "Sales VAT"
            labels.NetSales = "Net Sales"

            labels.PaymentDetails = "Payment Details"
            labels.PaymentTotal = "Total Payments"
            labels.PaymentType = "Payment Type"
            labels.Amount = "Amount"

            labels.OrderModeBlock = "Order Mode Summary"
            labels.OrderMode = "Order Mode"
            labels.OrderModeTotal = "Total"
            labels.Unknown = "Unknown"

            labels.ShiftCol = "Shift"

            labels.GiftBlock = "Gift Voucher Report"
            labels.GiftSold = "New Gift Cards"
            labels.GiftRecharge = "Gift Card Recharge"

            labels.SalesByUser = "Sales by User"
            labels.UserCol = "User"
            labels.TotalSalesReturn = "Total Sales Return"
            labels.totalSalesVoid = "Total Sales Void"

            labels.ItemSummary = "Item Wise Totals"
            labels.GroupSummary = "Category Wise Totals"
            labels.ItemCode = "Item Code"
            labels.ItemName = "Item Name"
            labels.GroupName = "Category"
            labels.SalesQty = "Sales Qty"
            labels.ReturnQty = "Return Qty"
            labels.NetQty = "Net Qty"
            labels.ReturnAmount = "Return Amount"
            labels.NetCost = "Net Cost"
            labels.Items = "Items"
            labels.Groups = "Categories"
            labels.Total = "Total"
        End If
        Return labels
    End Function

    ''' <summary>
    ''' Section and paper choices for the report. A new instance selects every section, with Thermal
    ''' paper 80 mm wide and a 3 mm margin. This is the default that the fallbacks in this class
    ''' return.
    ''' </summary>
    Public NotInheritable Class ShiftReportSectionOptions
        Public Sub New()
            IncludeCash = True
            IncludeSales = True
            IncludePayments = True
            IncludeOrderMode = True
            IncludeGift = True
            IncludeGroups = True
            IncludeItems = True
            ' The PaperSize default is the Thermal constant; Print still chooses the actual layout
            ' from Posmaster.
            PaperSize = DefaultShiftReportPaperSize
            ThermalWidthMm = DefaultThermalPaperWidthMm
            ThermalMarginMm = DefaultThermalPaperMarginMm
        End Sub

        Public Property IncludeCash As Boolean
        Public Property IncludeSales As Boolean
        Public Property IncludePayments As Boolean
        Public Property IncludeOrderMode As Boolean
        Public Property IncludeGift As Boolean
        Public Property IncludeGroups As Boolean
        Public Property IncludeItems As Boolean
        Public Property PaperSize As String
        Public Property ThermalWidthMm As Decimal
        Public Property ThermalMarginMm As Decimal

        ''' <summary>
        ''' True when at least one section is on. When it is false, the parsers and the serializer
        ''' replace the whole object with defaults.
        ''' </summary>
        Public ReadOnly Property HasAnySelection As Boolean
            Get
                Return IncludeCash OrElse IncludeSales OrElse IncludePayments OrElse IncludeOrderMode OrElse IncludeGift OrElse IncludeGroups OrElse IncludeItems
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One adjustment line for the sales table, with amounts already signed by document type and
    ''' effect, as computed in LoadAdjustmentSummary.
    ''' </summary>
    Private Class ShiftAdjustmentSummaryRow
        Public Property DisplayName As String
        Public Property ProcessingKind As String
        Public Property Amount As Decimal
        Public Property TaxAmount As Decimal
        Public Property NetImpact As Decimal
    End Class
End Class
