' Turns the salon appointment form's service grid and payment screen into invoice data, and writes
' that invoice and its appointment link to the database. BuildSalonBillTransactions maps grid rows
' to bill lines. BuildSalonPaymentAllocations collects the insurance share and the payment-table
' rows, and ResolveHeaderPaymentAccount takes the account of the first allocation that has one.
' The methods that take a SalesInvoiceSaveContext or a SqlCommand run on a caller-supplied
' connection. On an update, Delete_SO_IN_DETAIL is meant to run before Insert_SO_IN_DETAIL so the
' detail lines are replaced rather than added to.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports LanriDex
Imports GreenTechConnections.mycon

Partial Public Class frmSalonNewAppointment
	Inherits MyFrmStyle

	' list بعد التحويل لـ BindingList

	Private Function BuildSalonBillTransactions() As List(Of BillTransaction)
		Dim docDetails As New List(Of BillTransaction)()
		' The grid may be bound through a BindingSource. If it is, the list behind that
		' BindingSource is used and _svcList is ignored, even when the cast yields Nothing.
		Dim bindingSource = TryCast(dgServices.DataSource, BindingSource)
		Dim dataList = If(bindingSource IsNot Nothing,
			TryCast(bindingSource.DataSource, BindingList(Of AppointmentDetailRow)),
			_svcList)
		' If there is no usable list, an empty collection is returned rather than Nothing, so
		' callers can always enumerate the result.
		If dataList Is Nothing Then Return docDetails
		For Each r In dataList
			' Rows with no item code are treated as blank grid lines and produce no bill line.
			If r Is Nothing OrElse String.IsNullOrWhiteSpace(r.item_code) Then Continue For
			' Quantity and price are clamped at zero before multiplying, and the product is
			' rounded to 3 decimals with halves away from zero. Example: qty 2 at 10.005 gives
			' 20.01.
			Dim grossTotal = Decimal.Round(Math.Max(0D, r.qty) * Math.Max(0D, r.unit_price), 3, MidpointRounding.AwayFromZero)
			Dim discAmt = Math.Max(0D, r.discount_amount)
			' Gross is the amount after the line discount. Continuing the example, a discount of 1
			' gives 19.01.
			Dim gross = Decimal.Round(grossTotal - discAmt, 3, MidpointRounding.AwayFromZero)
			' A discount larger than the line total would make gross negative, so it is floored at
			' zero.
			If gross < 0D Then gross = 0D
			Dim vatAmt = Math.Max(0D, r.tax_amount)
			Dim netAmt = Math.Max(0D, r.net_amount)
			' The rounding amount is whatever the stored net differs from gross plus VAT. Example:
			' gross 19.01 and VAT 2.85 sum to 21.86, so a net of 21.87 gives a rounding of 0.01.
			' It is later stored as a Double on the bill line.
			Dim roundingAmt = Decimal.Round(netAmt - (gross + vatAmt), 3, MidpointRounding.AwayFromZero)
			' A factor of 0 is written as 1 so unit conversions never multiply by zero. NetPrice
			' and TotalPrice both carry the row's net amount.
			docDetails.Add(New BillTransaction With {
				.ItemCode = ValueParse.ToStr(r.item_code, ""),
				.ItemEnName = ValueParse.ToStr(r.descr, ""),
				.Barcode = ValueParse.ToStr(r.barcode, ""),
				.Qty = Math.Max(0D, r.qty),
				.Unit = ValueParse.ToStr(r.itemUnit, "PCS"),
				.Factor = If(r.factor = 0, 1D, CType(r.factor, System.Decimal)),
				.UnitPrice = Math.Max(0D, r.unit_price),
				.Discount = discAmt,
				.Gross = gross,
				.NetPrice = netAmt,
				.VatAmt = vatAmt,
				.TotalPrice = netAmt,
				.Cost = Math.Max(0D, r.unit_cost),
				.TaxHeaderId = r.taxHeaderID,
				.TaxPercentage = Math.Max(0D, r.taxPercentage),
				.TaxList = ValueParse.ToStr(r.taxList, ""),
				.TaxValues = ValueParse.ToStr(r.taxValues, ""),
				.vatCategory = ValueParse.ToStr(r.vatCategory, ""),
				.SalesRep = ValueParse.ToStr(r.salesManID, ""),
				.RepPerc = r.salesManComPerc,
				.CommissionAmt = r.salesManComAmt,
				.fromDocRef = DocRef,
				.fromTranID = r.fromTrn,
				.userID = usr_id,
				.roundingAmt = Convert.ToDouble(roundingAmt)
			})
		Next
		Return docDetails
	End Function

	''' <summary>
	''' Builds the payment split only for posted documents. Any insurance share comes first,
	''' followed by every nonzero row of the payment screen's first table.
	''' </summary>
	Private Function BuildSalonPaymentAllocations(frm_payment As frm_multi_payment_screen, docDate As Date, branchCode As String, docStatus As String) As List(Of SalesInvoicePaymentAllocation)
		Dim allocations As New List(Of SalesInvoicePaymentAllocation)()
		' Any status other than "P" (case-insensitive) yields no allocations, so drafts post no
		' payments.
		If Not String.Equals(ValueParse.ToStr(docStatus, ""), "P", StringComparison.OrdinalIgnoreCase) Then Return allocations
		If frm_payment Is Nothing Then Return allocations

		Dim insurancePaymentCode As Integer = 0
		' A non-numeric or empty combo selection leaves the code at 0, which means no insurance.
		If frm_payment.cmb_insurance.SelectedValue IsNot Nothing AndAlso IsNumeric(frm_payment.cmb_insurance.SelectedValue) Then
			insurancePaymentCode = CInt(frm_payment.cmb_insurance.SelectedValue)
		End If
		If insurancePaymentCode > 0 Then
			Dim insAmt As Decimal = ParseDecSafe(frm_payment.txt_insurance_amt.Text)
			If insAmt > 0D Then
				' The company is looked up with Nothing for both connection and transaction, so
				' this read runs outside any save transaction.
				Dim payCompany = InsuranceService.GetCompany(insurancePaymentCode, Nothing, Nothing)
				' Posting requires the insurer to have both a receivable account and a customer
				' code. Otherwise the whole build is aborted with an exception rather than
				' skipping the insurance share.
				If payCompany Is Nothing OrElse String.IsNullOrWhiteSpace(payCompany.AccountRef) OrElse String.IsNullOrWhiteSpace(payCompany.CustomerCode) Then
					Throw New ApplicationException("Selected insurance company must have linked customer and receivable account before posting.")
				End If
				allocations.Add(New SalesInvoicePaymentAllocation() With {
					.Amount = insAmt,
					.PaymentCode = insurancePaymentCode.ToString(),
					.PaymentClass = "Insurance",
					.PaymentAccRef = payCompany.AccountRef,
					.BankName = payCompany.EnglishName,
					.TranType = Default_Currency_Code,
					.BranchCode = branchCode,
					.PosId = pos_id,
					.DocDate = docDate
				})
			End If
		End If

		' Only the first table of dt_payment is read. A missing DataSet or one without tables
		' simply adds no further allocations.
		If frm_payment.dt_payment IsNot Nothing AndAlso frm_payment.dt_payment.Tables.Count > 0 Then
			For Each row As DataRow In frm_payment.dt_payment.Tables(0).Select("amount<>0")
				Dim paymentAmount As Decimal = CDec(IsNull(row("amount"), 0D))
				' A row that passes the filter but converts to 0 (for example a null amount mapped
				' through IsNull) is still skipped.
				If paymentAmount = 0D Then Continue For
				allocations.Add(New SalesInvoicePaymentAllocation() With {
					.Amount = paymentAmount,
					.PaymentCode = ValueParse.ToStr(row("code"), ""),
					.PaymentClass = ValueParse.ToStr(row("acc_class"), ""),
					.PaymentAccRef = ValueParse.ToStr(row("acc_ref"), ""),
					.ChequeRef = ValueParse.ToStr(IsNull(row("cheque_ref"), ""), ""),
					.ChequeDate = IsNull(row("cheque_date"), ""),
					.BankName = ValueParse.ToStr(IsNull(row("bank_name"), ""), ""),
					.TranType = Default_Currency_Code,
					.BranchCode = branchCode,
					.PosId = pos_id,
					.DocDate = docDate
				})
			Next
		End If

		' Because insurance is added first, ResolveHeaderPaymentAccount picks the insurer's
		' account whenever an insurance share exists.
		Return allocations
	End Function
	''' <summary>
	''' Returns "0" when the list is null, empty, or has no allocation with a non-blank account.
	''' Otherwise it returns the account of the first allocation in list order.
	''' </summary>
	Private Shared Function ResolveHeaderPaymentAccount(allocations As List(Of SalesInvoicePaymentAllocation)) As String
		If allocations Is Nothing Then Return "0"
		Dim firstAllocation = allocations.FirstOrDefault(Function(p) p IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(p.PaymentAccRef))
		If firstAllocation Is Nothing Then Return "0"
		Return firstAllocation.PaymentAccRef
	End Function
	Private Sub UpdateSalonAppointmentInvoiceLink(ctx As SalesInvoiceSaveContext, appointmentDocRef As String)
		If ctx Is Nothing OrElse ctx.Document Is Nothing Then Return
		' The command comes from the save context, so this update shares its connection and
		' transaction. It marks the appointment as invoiced by storing the new invoice's docRef.
		Using cmd As SqlCommand = ctx.CreateCommand()
			cmd.CommandText = "UPDATE cl_appointment_master" & vbLf &
				" SET inv_doc_ref=@inv_doc_ref," & vbLf &
				"     status='invoice'" & vbLf &
				" WHERE doc_ref=@appRef"
			cmd.Parameters.AddWithValue("@inv_doc_ref", ctx.Document.docRef)
			cmd.Parameters.AddWithValue("@appRef", appointmentDocRef)
			cmd.ExecuteNonQuery()
		End Using
	End Sub
	''' <summary>
	''' Replaces any draft insurance claim for this invoice with one built from the payment screen,
	''' using the context's connection and transaction.
	''' </summary>
	Private Sub SaveSalonInsuranceInTransaction(ctx As SalesInvoiceSaveContext, frm_payment As frm_multi_payment_screen)
		If ctx Is Nothing OrElse ctx.Document Is Nothing Then Return
		' Only posted ("P") documents get claims. For other statuses existing drafts are left
		' untouched.
		If Not String.Equals(ValueParse.ToStr(ctx.Document.status, ""), "P", StringComparison.OrdinalIgnoreCase) Then Return
		' The existing draft is cleared before any checks on the screen. Re-saving with no
		' insurance selected, or with no payment form, therefore leaves the invoice without a
		' claim.
		InsuranceService.ClearDraftInsuranceForInvoice(ctx.Document.docRef, ValueParse.ToStr(ctx.Document.branchCode, Branch_Code), "Salon", ctx.Connection, ctx.Transaction)
		If frm_payment Is Nothing Then Return
		Dim insuranceCompanyId As Integer = 0
		If frm_payment.cmb_insurance.SelectedValue IsNot Nothing AndAlso IsNumeric(frm_payment.cmb_insurance.SelectedValue) Then
			insuranceCompanyId = CInt(frm_payment.cmb_insurance.SelectedValue)
		End If
		Dim insuranceAmount As Decimal = ParseDecSafe(frm_payment.txt_insurance_amt.Text)
		' Either a missing company or a zero or negative amount means no claim is written after
		' the clearing step.
		If insuranceCompanyId <= 0 OrElse insuranceAmount <= 0D Then Return
		' Unlike the allocation builder, this lookup runs inside the save transaction.
		Dim company = InsuranceService.GetCompany(insuranceCompanyId, ctx.Connection, ctx.Transaction)
		If company Is Nothing OrElse String.IsNullOrWhiteSpace(company.AccountRef) OrElse String.IsNullOrWhiteSpace(company.CustomerCode) Then
			Throw New ApplicationException("Selected insurance company must have linked customer and receivable account before posting.")
		End If
		' The invoice total is read from the form's net-invoice text box, not from the saved
		' document.
		Dim totalInvoiceAmount As Decimal = ParseDecSafe(txtNetInvoice.Text)
		' The patient share is the total minus the insurance amount, floored at zero. Example:
		' total 100 and insurance 120 give a patient share of 0.
		InsuranceService.SaveInvoiceInsuranceClaim(New InsuranceService.ClaimInput() With {
			.SourceDocType = "Salon",
			.DocRef = ctx.Document.docRef,
			.BranchCode = ValueParse.ToStr(ctx.Document.branchCode, Branch_Code),
			.InvoiceDate = ctx.Document.docDate,
			.InsuranceCompanyId = insuranceCompanyId,
			.InsuranceCustomerCode = company.CustomerCode,
			.PatientCustomerCode = txtCustomerCode.Text,
			.AccountRef = company.AccountRef,
			.TotalInvoiceAmount = totalInvoiceAmount,
			.InsuranceAmount = insuranceAmount,
			.PatientAmount = Math.Max(0D, totalInvoiceAmount - insuranceAmount),
			.DeductAmount = ParseDecSafe(frm_payment.txt_deduct_amt.Text),
			.DeductPercentage = frm_payment.num_deduct_perc.Value,
			.Status = "Draft",
			.UserId = usr_id
		}, ctx.Connection, ctx.Transaction)
	End Sub

	''' <summary>
	''' Writes one SO_IN_HEADER row, updating by DOC_REF and branch when isUpdate is True and
	''' inserting a type 'IN' row otherwise. Returns False without running SQL when the command,
	''' connection, header or branch is missing.
	''' </summary>
	Private Function Save_SO_IN_HEADER(cmd As SqlCommand, hdr As AppointmentHeaderInput, branchCode As String, isUpdate As Boolean) As Boolean
		If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False
		If hdr Is Nothing OrElse String.IsNullOrWhiteSpace(branchCode) Then Return False
		Try
			cmd.CommandTimeout = 0  ' 0 = بلا توقيت
			' The command object is reused across these methods, so parameters left from a
			' previous statement are removed first.
			cmd.Parameters.Clear()

			If isUpdate Then
				cmd.CommandText =
"UPDATE SO_IN_HEADER SET
 DOC_DATE=@DOC_DATE, CUST_CODE=@CUST_CODE, CUST_NAME=@CUST_NAME, MOBILE=@MOBILE,
 Price_code=@Price_code, locn_code=@locn_code, CURR=@CURR, RATE=@RATE,
 CUST_AMT=@CUST_AMT, BASE_AMT=@BASE_AMT, TRAN_AMT=@TRAN_AMT,
 DISC_AMT=@DISC_AMT, DISC_PER=@DISC_PER, vat_amt=@vat_amt,
 status=@status, payment_method=@payment_method, payment_acc_ref=@payment_acc_ref
 WHERE DOC_REF=@DOC_REF AND branch_code=@branch_code"
			Else
				cmd.CommandText =
"INSERT INTO SO_IN_HEADER
( DOC_REF, DOC_TYPE, DOC_DATE, CUST_CODE, CUST_NAME, MOBILE, Price_code,
  locn_code, CURR, RATE, CUST_AMT, BASE_AMT, TRAN_AMT,
  DISC_AMT, DISC_PER, vat_amt, status, payment_method,
  payment_acc_ref, branch_code )
VALUES
( @DOC_REF, 'IN', @DOC_DATE, @CUST_CODE, @CUST_NAME, @MOBILE, @Price_code,
  @locn_code, @CURR, @RATE, @CUST_AMT, @BASE_AMT, @TRAN_AMT,
  @DISC_AMT, @DISC_PER, @vat_amt, @status, @payment_method,
  @payment_acc_ref, @branch_code )"
			End If

			cmd.Parameters.AddWithValue("@DOC_REF", hdr.DocRef)
			cmd.Parameters.AddWithValue("@DOC_DATE", hdr.DocDate)
			' Reference-typed header fields that are Nothing are sent as DBNull, because
			' AddWithValue needs a non-null value.
			cmd.Parameters.AddWithValue("@CUST_CODE", If(CObj(hdr.CustCode), DBNull.Value))
			cmd.Parameters.AddWithValue("@CUST_NAME", If(CObj(hdr.CustName), DBNull.Value))
			cmd.Parameters.AddWithValue("@MOBILE", If(CObj(hdr.Mobile), DBNull.Value))
			cmd.Parameters.AddWithValue("@Price_code", If(CObj(hdr.PriceCode), DBNull.Value))
			cmd.Parameters.AddWithValue("@locn_code", If(CObj(hdr.LocnCode), DBNull.Value))
			cmd.Parameters.AddWithValue("@CURR", hdr.Curr)
			cmd.Parameters.AddWithValue("@RATE", hdr.Rate)
			cmd.Parameters.AddWithValue("@CUST_AMT", hdr.CustAmt)
			cmd.Parameters.AddWithValue("@BASE_AMT", hdr.BaseAmt)
			cmd.Parameters.AddWithValue("@TRAN_AMT", hdr.TranAmt)
			cmd.Parameters.AddWithValue("@DISC_AMT", hdr.DiscAmt)
			cmd.Parameters.AddWithValue("@DISC_PER", hdr.DiscPer)
			cmd.Parameters.AddWithValue("@vat_amt", hdr.Vat_Amt)
			cmd.Parameters.AddWithValue("@status", hdr.Status)
			cmd.Parameters.AddWithValue("@payment_method", If(CObj(hdr.Payment_Method), DBNull.Value))
			cmd.Parameters.AddWithValue("@payment_acc_ref", If(CObj(hdr.Payment_Acc_Ref), DBNull.Value))
			cmd.Parameters.AddWithValue("@branch_code", branchCode)

			cmd.ExecuteNonQuery()
			Return True
		Catch ex As Exception
			' Errors are shown to the user and turned into a False return instead of being
			' rethrown. The caller must check the result to decide whether to continue or roll
			' back.
			Code.MsgBox("Save_SO_IN_HEADER: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
			Return False
		End Try
	End Function
	' ============================================================
	' حذف الأسطر قبل إعادة الإدراج (عند التعديل)
	' ============================================================
	Private Function Delete_SO_IN_DETAIL(cmd As SqlCommand, docRef As String, branchCode As String) As Boolean
		' Deletes the detail lines stored under the given DOC_REF. It returns False after showing
		' a message if the command fails.
		If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False
		Try
			cmd.CommandTimeout = 0  ' 0 = بلا توقيت
			cmd.Parameters.Clear()
			' The WHERE clause filters on DOC_REF alone, even though a branch parameter is also
			' added.
			cmd.CommandText = "DELETE FROM SO_IN_DETAIL  WHERE DOC_REF=@DOC_REF "
			cmd.Parameters.AddWithValue("@DOC_REF", docRef)
			cmd.Parameters.AddWithValue("@branch_code", branchCode)

			cmd.ExecuteNonQuery()
			Return True
		Catch ex As Exception
			Code.MsgBox("Delete_SO_IN_DETAIL: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
			Return False
		End Try
	End Function

	' ============================================================
	' إدراج الأسطر في SO_IN_DETAIL
	' ============================================================
	Private Function Insert_SO_IN_DETAIL(cmd As SqlCommand, docRef As String, det As List(Of AppointmentDetailInput)) As Boolean
		If cmd Is Nothing OrElse cmd.Connection Is Nothing Then Return False
		' An empty or null line list counts as success with nothing written.
		If det Is Nothing OrElse det.Count = 0 Then Return True
		Try
			cmd.CommandTimeout = 0  ' 0 = بلا توقيت
			' The statement text is set once and reused for every line. Only the parameter values
			' change inside the loop.
			cmd.CommandText =
"INSERT INTO dbo.SO_IN_DETAIL
( DOC_REF, LINE_TYPE, LOCN_CODE, ITEM_CODE, ITEM_DESCR, ITEM_QTY, ITEM_UNIT, ITEM_FACTOR,
  ITEM_PRICE, DISC_AMT, DISC_PERC, LOC_TOT_AMT, FOR_TOT_AMT, ITEM_PRICE_FOR,
  vat_amt, barcode, comment, total, total_cost, total_line_discount,
  sales_man_code, sales_man_perc, sales_man_amt, lineRounding,
  taxHeaderID, taxPercentage, taxList, taxValues, vatCategory )
VALUES
( @DOC_REF, @LINE_TYPE, @LOCN_CODE, @ITEM_CODE, @ITEM_DESCR, @ITEM_QTY, @ITEM_UNIT, @ITEM_FACTOR,
  @ITEM_PRICE, @DISC_AMT, @DISC_PERC, @LOC_TOT_AMT, @FOR_TOT_AMT, @ITEM_PRICE_FOR,
  @vat_amt, @barcode, @comment, @total, @total_cost, @total_line_discount,
  @sales_man_code, @sales_man_perc, @sales_man_amt, @lineRounding,
  @taxHeaderID, @taxPercentage, @taxList, @taxValues, @vatCategory )"

			For Each d In det
				' Parameters are cleared on each pass so every line binds a fresh set of values.
				cmd.Parameters.Clear()
				cmd.Parameters.AddWithValue("@DOC_REF", docRef)
				' Lines with no type are written as "I".
				cmd.Parameters.AddWithValue("@LINE_TYPE", If(d.Line_Type, "I"))
				cmd.Parameters.AddWithValue("@LOCN_CODE", If(CObj(d.Locn_Code), DBNull.Value))
				cmd.Parameters.AddWithValue("@ITEM_CODE", If(CObj(d.Item_Code), DBNull.Value))
				cmd.Parameters.AddWithValue("@ITEM_DESCR", If(CObj(d.Item_Descr), DBNull.Value))
				cmd.Parameters.AddWithValue("@ITEM_QTY", d.Item_Qty)
				cmd.Parameters.AddWithValue("@ITEM_UNIT", If(CObj(d.Item_Unit), DBNull.Value))
				cmd.Parameters.AddWithValue("@ITEM_FACTOR", d.Item_Factor)
				cmd.Parameters.AddWithValue("@ITEM_PRICE", d.Item_Price)
				cmd.Parameters.AddWithValue("@DISC_AMT", d.Disc_Amt)
				cmd.Parameters.AddWithValue("@DISC_PERC", d.Disc_Perc)
				cmd.Parameters.AddWithValue("@LOC_TOT_AMT", d.Loc_Tot_Amt)
				cmd.Parameters.AddWithValue("@FOR_TOT_AMT", d.For_Tot_Amt)
				cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", d.Item_Price_For)
				cmd.Parameters.AddWithValue("@vat_amt", d.Vat_Amt)
				cmd.Parameters.AddWithValue("@barcode", If(CObj(d.Barcode), DBNull.Value))
				cmd.Parameters.AddWithValue("@comment", If(CObj(d.Comment), DBNull.Value))
				cmd.Parameters.AddWithValue("@total", d.Total)
				cmd.Parameters.AddWithValue("@total_cost", d.Total_Cost)
				cmd.Parameters.AddWithValue("@total_line_discount", d.Total_Line_Discount)
				cmd.Parameters.AddWithValue("@sales_man_code", If(CObj(d.Sales_Man_Code), DBNull.Value))
				cmd.Parameters.AddWithValue("@sales_man_perc", d.Sales_Man_Perc)
				cmd.Parameters.AddWithValue("@sales_man_amt", d.Sales_Man_Amt)
				cmd.Parameters.AddWithValue("@lineRounding", d.LineRounding)
				cmd.Parameters.AddWithValue("@taxHeaderID", d.TaxHeaderID)
				cmd.Parameters.AddWithValue("@taxPercentage", d.TaxPercentage)
				cmd.Parameters.AddWithValue("@taxList", If(CObj(d.TaxList), DBNull.Value))
				cmd.Parameters.AddWithValue("@taxValues", If(CObj(d.TaxValues), DBNull.Value))
				cmd.Parameters.AddWithValue("@vatCategory", If(CObj(d.VatCategory), DBNull.Value))

				cmd.ExecuteNonQuery()
			Next
			Return True
		Catch ex As Exception
			' If a line fails, the lines inserted before it stay on the command's connection or
			' transaction. The caller's False handling decides whether they are kept.
			Code.MsgBox("Insert_SO_IN_DETAIL: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
			Return False
		End Try
	End Function

End Class
