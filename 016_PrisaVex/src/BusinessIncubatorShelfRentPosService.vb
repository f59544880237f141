' Turns a Business Incubator shelf-rent charge into a one-line POS sale invoice and links the
' posted bill back to the charge. ProcessShelfRent loads the charge and its configured service
' item, finds or opens a POS day and shift, and builds the bill with its VAT split. It prefills
' the supplier's linked customer and hands everything to BillPaymentProcessor.Pay_Bill through a
' context of callbacks. The payment popup callback checks credit payments against the supplier's
' customer and makes sure that customer has a receivable account. The posting callback records the
' link and reports back through variables captured by ProcessShelfRent.
Imports System.Data.SqlClient

Public NotInheritable Class BusinessIncubatorShelfRentPosService
    ''' <summary>
    ''' Marker used as both code and name of the synthetic price list in the payment context, so the
    ''' posted bill carries a fixed tag instead of a real price list.
    ''' </summary>
    Private Const ShelfRentPriceListContext As String = "__BI_SHELF_RENT__"
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns True when an invoice already exists or a new one was posted and linked, and False on
    ''' every refusal, cancel or failure. Errors are shown to the user rather than thrown, because
    ''' the outer Try catches everything, including the exceptions ValidateShelfRentItem raises.
    ''' </summary>
    Public Shared Function ProcessShelfRent(ByVal contractId As Integer, ByVal owner As IWin32Window) As Boolean
        Try
            If contractId <= 0 Then Return False
            ' The rights check runs before EnsureShelfRentCharge, so a user without the right
            ' never reaches that repository call.
            If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_shelf_rent_invoice", True) Then Return False

            ' EnsureShelfRentCharge is given the current user id; a Nothing result ends the
            ' process quietly with False.
            Dim charge As BusinessIncubatorShelfRentCharge = BusinessIncubatorRepository.EnsureShelfRentCharge(contractId, Code.usr_id)
            If charge Is Nothing Then Return False

            ' Makes a repeat call harmless: an already invoiced charge only shows its POS bill
            ' number and counts as success, so no duplicate invoice is built.
            If charge.HasInvoice Then
                Code.MsgBox("Shelf rent POS invoice already exists: " & charge.PosBillNo, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return True
            End If

            ' The item is validated before the shift is resolved, so a badly configured item fails
            ' before any day or shift dialog opens.
            Dim item As BusinessIncubatorShelfRentItemInfo = BusinessIncubatorRepository.LoadShelfRentItemInfo(Code.usr_id)
            ValidateShelfRentItem(item)

            ' ResolveOpenShift may show dialogs or generate a POS day, and returns Nothing on
            ' cancel or error; a non-positive ShiftId is also rejected.
            Dim shift As BusinessIncubatorOpenShiftInfo = ResolveOpenShift(owner)
            If shift Is Nothing OrElse shift.ShiftId <= 0 Then Return False

            Dim orderMode As LanriDex.OrderModeModel = ResolveOrderMode()
            ' PrefillSupplierCustomer must run after the bill is built because it writes into
            ' bill.Customer and bill.Bill; the context built next reads bill.Customer for the
            ' advance customer fields.
            Dim bill As LanriDex.BillMasterModel = BuildShelfRentBill(charge, item, shift, orderMode)
            PrefillSupplierCustomer(bill, charge)
            Dim postedBillNo As String = String.Empty
            Dim linkError As String = String.Empty
            ' The posting callback cannot return a value to this method, so it reports through the
            ' captured postedBillNo and linkError. A failed link is kept as text instead of
            ' thrown, so Pay_Bill is not interrupted after the POS bill already exists.
            Dim paymentContext As BillPaymentProcessor.Context = BuildPaymentContext(bill, orderMode, shift, charge, owner, Sub(postedBill, submitMode)
                                                                                                                               Try
                                                                                                                                   BusinessIncubatorRepository.AttachShelfRentInvoice(charge.RentChargeId, postedBill, submitMode, Code.usr_id)
                                                                                                                                   postedBillNo = postedBill.Bill.BillNo
                                                                                                                               Catch ex As Exception
                                                                                                                                   linkError = ex.Message
                                                                                                                               End Try
                                                                                                                           End Sub)
            ' Runs the payment flow synchronously; the captured variables are read only after it
            ' returns.
            BillPaymentProcessor.Pay_Bill(paymentContext, "P", False)

            ' A link error wins over a posted bill number, because the POS bill exists but the
            ' charge is not marked as invoiced.
            If linkError <> String.Empty Then
                Code.MsgBox("POS invoice was created, but Business Incubator invoice link failed: " & linkError, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' A non-empty number means the callback ran and the link succeeded.
            If postedBillNo <> String.Empty Then
                Code.MsgBox("Shelf rent POS invoice linked: " & postedBillNo, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Return True
            End If

            ' Neither variable was set, so the posting callback never ran, for example when the
            ' payment popup was cancelled.
            Return False
        Catch ex As Exception
            Code.MsgBox("Processing shelf rent POS invoice failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Every check throws instead of returning, and ProcessShelfRent turns the exception text into
    ''' the user message. A Service stock type is required so the sale moves no stock; the
    ''' comparison ignores case.
    ''' </summary>
    Private Shared Sub ValidateShelfRentItem(ByVal item As BusinessIncubatorShelfRentItemInfo)
        If item Is Nothing OrElse String.IsNullOrWhiteSpace(item.ItemCode) Then Throw New InvalidOperationException("Shelf rent item could not be created or loaded.")
        If Not item.Active Then Throw New InvalidOperationException("Configured shelf rent item is inactive. Activate it in Item Master first.")
        If Not item.Saleable Then Throw New InvalidOperationException("Configured shelf rent item must be saleable.")
        ' For example, a StockType of "service" passes, while "Stock" throws.
        If Not String.Equals(item.StockType, "Service", StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("Configured shelf rent item must be an inventory Service item to avoid stock movement.")
        End If
    End Sub

    ''' <summary>
    ''' Wires the bill into BillPaymentProcessor. The sales-screen hooks (barcode focus, grid
    ''' reload, totals, pole display, balance form, bill clearing) are empty because no sales screen
    ''' is open. Customer, sales rep and terms prompts are switched off, and the payment screen is
    ''' replaced by ShowPaymentPopup.
    ''' </summary>
    Private Shared Function BuildPaymentContext(ByVal bill As LanriDex.BillMasterModel,
                                                ByVal orderMode As LanriDex.OrderModeModel,
                                                ByVal shift As BusinessIncubatorOpenShiftInfo,
                                                ByVal charge As BusinessIncubatorShelfRentCharge,
                                                ByVal owner As IWin32Window,
                                                ByVal onPosted As Action(Of LanriDex.BillMasterModel, String)) As BillPaymentProcessor.Context
        ' Checked up front so a missing connection fails before the context is built, not partway
        ' through posting.
        If mycon.selectedConnectionDetails Is Nothing Then
            Throw New InvalidOperationException("Database connection details are not available for POS posting.")
        End If

        ' A synthetic price list built from the marker constant, so no real price list is tied to
        ' the bill.
        Dim priceList As New BillPaymentProcessor.Price_List() With {
            .Code = ShelfRentPriceListContext,
            .Name = ShelfRentPriceListContext
        }

        ' The advance customer fields take their values from bill.Customer as
        ' PrefillSupplierCustomer left it, with empty strings when the customer or its fields are
        ' missing.
        Return New BillPaymentProcessor.Context() With {
            .CurrentBill = bill,
            .CurrentOrderMode = orderMode,
            .Selected_Price_List = priceList,
            .shift_id = shift.ShiftId,
            .shift_date = shift.ShiftDate.ToString(Code.GlobalDatedFromat),
            .Ask_Customer_Details = False,
            .Ask_Sales_Repr = False,
            .Ask_Terms_Condition = False,
            .advacne_customer_code = If(bill.Customer IsNot Nothing, If(bill.Customer.CustomerCode, String.Empty), String.Empty),
            .advacne_customer_name = If(bill.Customer IsNot Nothing, If(bill.Customer.Name, String.Empty), String.Empty),
            .user_name = Code.user_name,
            .selectedConnectionDetails = mycon.selectedConnectionDetails,
            .FocusBarcode = Sub()
                            End Sub,
            .LoadTranListToGrid = Sub()
                                  End Sub,
            .Update_Total_Info = Sub()
                                 End Sub,
            .Clear_New_Bill = Sub()
                              End Sub,
            .PrintToPole = Sub(value As String, header As String, footer As String, copies As String)
                           End Sub,
            .PrintBill = Sub(postedBill As LanriDex.BillMasterModel, copies As Integer)
                             ' Receipt settings are read each time a bill is printed, so the
                             ' current roll printer and layout are used.
                             Dim receiptSettings As Code.ReceiptSettingsResult = Code.GetReceiptSettings()
                             ' A copy count of zero or below is raised to one, so the processor
                             ' never asks for no print at all.
                             If copies <= 0 Then copies = 1
                             Code.PrintBill(postedBill, copies, receiptSettings.RollPrinter, receiptSettings.SelectedReceiptLayout, True)
                         End Sub,
            .ShowPaymentScreen = Function(paymentBill As LanriDex.BillMasterModel)
                                     ' The shift and charge are captured here so the popup can
                                     ' show the shift date and check credit payments against this
                                     ' charge's supplier.
                                     Return ShowPaymentPopup(paymentBill, shift, charge, owner)
                                 End Function,
            .Show_Balance_Form = Sub(postedBill As LanriDex.BillMasterModel)
                                 End Sub,
            .BeforePaidBillPrint = Function(postedBill As LanriDex.BillMasterModel, submitMode As String) True,
            .OnPaidBillSubmitted = onPosted,
            .Set_Customer_Information = Sub(customerRow As DataRow) ApplyCustomerRow(bill, customerRow),
            .Get_Selected_Customer_info = Function(customerId As String) Code.Get_Selected_Customer_info(customerId),
            .Set_Terms_And_Condition = Function() True,
            .NetBillGetter = Function() If(bill IsNot Nothing AndAlso bill.Bill IsNot Nothing, CDbl(bill.Bill.NetAmt), 0R),
            .DisplayPaymentScreen = True
        }
    End Function

    ''' <summary>
    ''' Shows the payment screen for the bill and returns True only when the user confirms and any
    ''' credit payment passes ValidateCreditCustomerPayment. The screen is disposed on every path by
    ''' the Using block.
    ''' </summary>
    Private Shared Function ShowPaymentPopup(ByVal paymentBill As LanriDex.BillMasterModel,
                                             ByVal shift As BusinessIncubatorOpenShiftInfo,
                                             ByVal charge As BusinessIncubatorShelfRentCharge,
                                             ByVal owner As IWin32Window) As Boolean
        Using screen As New frmPaymentScreen()
            screen.Text = "Payment"
            screen.shift_date = shift.ShiftDate.ToString(Code.GlobalDatedFromat)
            screen.UseAdjustedHeaderTotal = True
            screen.CurrentBill = paymentBill

            ' The screen is modal to the owner window when one is given, and falls back to an
            ' ownerless dialog otherwise.
            Dim result As DialogResult = If(owner Is Nothing, screen.ShowDialog(), screen.ShowDialog(owner))

            If result <> DialogResult.OK Then Return False

            ' The credit check reads screen.CurrentBill after the dialog closes, so it sees the
            ' payment lines the user entered.
            If Not ValidateCreditCustomerPayment(screen.CurrentBill, charge) Then Return False

            Return True
        End Using
    End Function

    ''' <summary>
    ''' Only payment lines with a non-empty CardNo, an empty PayType and PAYMODETYPE "O" (any case)
    ''' are checked as credit lines. Each such line must name the charge's supplier code, and gets
    ''' the customer's receivable account written into AccRef. The first failing line shows a
    ''' message and returns False.
    ''' </summary>
    Private Shared Function ValidateCreditCustomerPayment(ByVal paymentBill As LanriDex.BillMasterModel,
                                                          ByVal charge As BusinessIncubatorShelfRentCharge) As Boolean
        ' No bill or no payment list means there is nothing to check, so the payment is allowed.
        If paymentBill Is Nothing OrElse paymentBill.PaymentList Is Nothing Then Return True
        ' Without a charge no credit line can be matched, so the payment is refused.
        If charge Is Nothing Then Return False

        Dim expectedCustomerCode As String = CleanText(charge.SuppCode)
        ' For example, with SuppCode "S001", a line with CardNo "s001", empty PayType and mode "o"
        ' passes the code check, while CardNo "S002" is refused.
        For Each payment As LanriDex.PaymentDetail In paymentBill.PaymentList
            If payment Is Nothing Then Continue For

            Dim supplierCode As String = CleanText(payment.CardNo)
            Dim payType As String = CleanText(payment.PayType)
            Dim paymentMode As String = CleanText(payment.PAYMODETYPE)
            ' Lines without a code, with a pay type or with another mode are skipped, so cash and
            ' card lines never need a customer account.
            If supplierCode = String.Empty Then Continue For
            If payType <> String.Empty Then Continue For
            If Not String.Equals(paymentMode, "O", StringComparison.OrdinalIgnoreCase) Then Continue For

            If Not String.Equals(supplierCode, expectedCustomerCode, StringComparison.OrdinalIgnoreCase) Then
                Code.MsgBox("Credit shelf rent must be posted to the supplier's linked customer account.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            Try
                Dim accountName As String = ResolveCreditCustomerAccountName(paymentBill, payment, charge, supplierCode)
                ' May create the account and update cust_master in its own transaction; any
                ' exception, including a missing parent account parameter, is caught below and
                ' refuses the payment.
                Dim receivableAccount As String = EnsureCustomerReceivableAccount(supplierCode, accountName)
                If receivableAccount = String.Empty Then
                    Code.MsgBox("Credit shelf rent requires a customer receivable account for supplier " & supplierCode & ".", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If

                ' The line and the bill's customer both get the same reference, so the posted
                ' credit points at one receivable account.
                payment.AccRef = receivableAccount
                ApplyBillCustomerAccountRef(paymentBill, supplierCode, receivableAccount)
            Catch ex As Exception
                Code.MsgBox("Credit shelf rent customer account setup failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return False
            End Try
        Next

        Return True
    End Function

    ''' <summary>
    ''' Picks the name for a new receivable account in a fixed order: the supplier name on the
    ''' charge, the payment line's customer name, the bill customer's name, and finally the code
    ''' itself. Each candidate is trimmed, and a blank candidate moves on to the next.
    ''' </summary>
    Private Shared Function ResolveCreditCustomerAccountName(ByVal paymentBill As LanriDex.BillMasterModel,
                                                             ByVal payment As LanriDex.PaymentDetail,
                                                             ByVal charge As BusinessIncubatorShelfRentCharge,
                                                             ByVal customerCode As String) As String
        Dim accountName As String = CleanText(If(charge Is Nothing, String.Empty, charge.SupplierName))
        If accountName <> String.Empty Then Return accountName

        accountName = CleanText(If(payment Is Nothing, String.Empty, payment.CustomerName))
        If accountName <> String.Empty Then Return accountName

        If paymentBill IsNot Nothing AndAlso paymentBill.Customer IsNot Nothing Then
            accountName = CleanText(paymentBill.Customer.Name)
            If accountName <> String.Empty Then Return accountName
        End If

        ' The code is the last fallback, so the name is empty only when the code is empty too.
        Return CleanText(customerCode)
    End Function

    ''' <summary>
    ''' Returns the customer's usable receivable account and creates one when needed, inside one
    ''' transaction. Returns an empty string for a blank code, and throws when the customer row is
    ''' missing or an account cannot be made or saved.
    ''' </summary>
    Private Shared Function EnsureCustomerReceivableAccount(ByVal customerCode As String, ByVal accountName As String) As String
        customerCode = CleanText(customerCode)
        accountName = CleanText(accountName)
        If customerCode = String.Empty Then Return String.Empty
        ' A blank name falls back to the code, so the generated account always gets a label.
        If accountName = String.Empty Then accountName = customerCode

        ' The connection is opened here when GetConnection hands back a closed one, since
        ' BeginTransaction needs an open connection.
        Using conn As SqlConnection = Code.GetConnection(60)
            If conn Is Nothing Then Throw New InvalidOperationException("Database connection is not available.")
            If conn.State <> ConnectionState.Open Then conn.Open()

            ' All queries and the account generation share this one command, which is bound to the
            ' transaction, so they commit or roll back together.
            Using tran As SqlTransaction = conn.BeginTransaction()
                Using cmd As SqlCommand = conn.CreateCommand()
                    cmd.Transaction = tran
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Try
                        ' UPDLOCK with HOLDLOCK keeps the customer row locked until commit, so two
                        ' concurrent calls cannot both see an empty acc_ref and each generate an
                        ' account. Both sides use the database default collation so the code
                        ' comparison does not fail on a collation mismatch.
                        cmd.CommandText = "SELECT TOP 1 ISNULL(acc_ref, '')" & vbLf &
                                          "FROM dbo.cust_master WITH (UPDLOCK, HOLDLOCK)" & vbLf &
                                          "WHERE code COLLATE DATABASE_DEFAULT = @customer_code COLLATE DATABASE_DEFAULT;"
                        cmd.Parameters.Add("@customer_code", SqlDbType.VarChar, 50).Value = customerCode
                        Dim existingAccountObject As Object = cmd.ExecuteScalar()
                        ' ExecuteScalar returns Nothing when no row matches, which means the
                        ' supplier code has no customer record.
                        If existingAccountObject Is Nothing Then Throw New InvalidOperationException("Supplier is not linked to a customer account.")

                        ' A NULL acc_ref comes back as DBNull and becomes an empty string, so
                        ' NULL, blank and spaces are treated alike.
                        Dim accountRef As String = CleanText(Convert.ToString(If(existingAccountObject Is DBNull.Value, String.Empty, existingAccountObject)))
                        ' An existing reference other than "0" is reused; empty and "0" both count
                        ' as no account.
                        If accountRef <> String.Empty AndAlso Not String.Equals(accountRef, "0", StringComparison.OrdinalIgnoreCase) Then
                            ' The reference is first checked against acc_master; only when no
                            ' account row exists is an account generated.
                            If Not AccountMasterExists(cmd, accountRef) Then
                                Dim accountLength As String = accountRef
                                ' Generation gets the same command, so it runs on the open
                                ' transaction, and receives the existing reference as its first
                                ' text argument.
                                accountRef = LanriDex.Accounts.AccountsManager.GenerateNewAccount(cmd, accountLength, accountName, ResolveCustomerParentAccount(), Code.Branch_Code, Code.Default_Currency_Code)
                            End If

                            tran.Commit()
                            Return accountRef
                        End If

                        ' No usable reference exists, so a new account is generated with an empty
                        ' first argument, then stored on the customer.
                        Dim prefix As String = String.Empty
                        accountRef = LanriDex.Accounts.AccountsManager.GenerateNewAccount(cmd, prefix, accountName, ResolveCustomerParentAccount(), Code.Branch_Code, Code.Default_Currency_Code)
                        If CleanText(accountRef) = String.Empty Then Throw New InvalidOperationException("Customer receivable account could not be generated.")

                        ' The SELECT parameter must be cleared before the UPDATE reuses the same
                        ' command, or the parameter names would clash.
                        cmd.Parameters.Clear()
                        cmd.CommandText = "UPDATE dbo.cust_master" & vbLf &
                                          "SET acc_ref = @acc_ref," & vbLf &
                                          "    modifiy_date = GETDATE()" & vbLf &
                                          "WHERE code COLLATE DATABASE_DEFAULT = @customer_code COLLATE DATABASE_DEFAULT;"
                        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accountRef
                        cmd.Parameters.Add("@customer_code", SqlDbType.VarChar, 50).Value = customerCode

                        ' Zero affected rows means the customer row was not updated; throwing
                        ' sends control to the rollback below.
                        If cmd.ExecuteNonQuery() <= 0 Then
                            Throw New InvalidOperationException("Supplier customer account link could not be saved.")
                        End If

                        tran.Commit()
                        Return accountRef
                    Catch ex As Exception
                        ' Rollback errors are swallowed so the original exception is the one
                        ' rethrown to the caller.
                        Try
                            tran.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Runs on the caller's command, and therefore inside its transaction and lock scope. It clears
    ''' that command's parameters and replaces its text, so callers must set both again before
    ''' reusing it.
    ''' </summary>
    Private Shared Function AccountMasterExists(ByVal cmd As SqlCommand, ByVal accountRef As String) As Boolean
        If cmd Is Nothing Then Return False
        accountRef = CleanText(accountRef)
        If accountRef = String.Empty Then Return False

        cmd.Parameters.Clear()
        ' The lock hints keep the found account row held until the surrounding transaction ends.
        cmd.CommandText = "SELECT TOP 1 1 FROM dbo.acc_master WITH (UPDLOCK, HOLDLOCK) WHERE acc_ref = @acc_ref;"
        cmd.Parameters.Add("@acc_ref", SqlDbType.VarChar, 50).Value = accountRef
        Return cmd.ExecuteScalar() IsNot Nothing
    End Function

    ''' <summary>
    ''' Reads the Customer_Acc_ref system parameter as the parent for new customer accounts. A NULL,
    ''' blank or "0" value throws with a message that names the parameter, so no account is
    ''' generated without a parent.
    ''' </summary>
    Private Shared Function ResolveCustomerParentAccount() As String
        Dim parentAcc As String = CleanText(Convert.ToString(mycon.IsNull(Code.get_system_parameter_value("Customer_Acc_ref"), String.Empty)))
        If parentAcc = String.Empty OrElse String.Equals(parentAcc, "0", StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("Please set Default Customer GL (Customer_Acc_ref) in system parameters.")
        End If

        Return parentAcc
    End Function

    ''' <summary>
    ''' Makes the bill's customer carry the receivable account. A missing customer is created, and
    ''' an empty customer code adopts the supplier code. The account is written only when the bill's
    ''' customer code matches, ignoring case, so another customer's record is never changed.
    ''' </summary>
    Private Shared Sub ApplyBillCustomerAccountRef(ByVal paymentBill As LanriDex.BillMasterModel,
                                                   ByVal customerCode As String,
                                                   ByVal accountRef As String)
        If paymentBill Is Nothing Then Return

        If paymentBill.Customer Is Nothing Then paymentBill.Customer = New LanriDex.CustomerMaster()
        If CleanText(paymentBill.Customer.CustomerCode) = String.Empty Then paymentBill.Customer.CustomerCode = CleanText(customerCode)
        If String.Equals(CleanText(paymentBill.Customer.CustomerCode), CleanText(customerCode), StringComparison.OrdinalIgnoreCase) Then
            paymentBill.Customer.acc_ref = CleanText(accountRef)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new bill with one sale line for the rent amount. VAT comes from the charge's tax
    ''' header, and the order mode can override whether the price includes VAT. Totals are rounded
    ''' to the currency's decimals and stored on the header as Double.
    ''' </summary>
    Private Shared Function BuildShelfRentBill(ByVal charge As BusinessIncubatorShelfRentCharge,
                                               ByVal item As BusinessIncubatorShelfRentItemInfo,
                                               ByVal shift As BusinessIncubatorOpenShiftInfo,
                                               ByVal orderMode As LanriDex.OrderModeModel) As LanriDex.BillMasterModel
        ' A missing tax header leaves the header id and VAT rate at zero, so the bill carries no
        ' VAT.
        Dim taxHeader As GreenTechTaxManager.SysTaxHeader = ResolveTaxHeader(charge.TaxHeaderId)
        Dim taxHeaderId As Integer = If(taxHeader Is Nothing, 0, taxHeader.Id)
        Dim vatPercentage As Decimal = If(taxHeader Is Nothing, 0D, taxHeader.TaxPercentage)
        ' Resolved once and used both in the VAT split and in the line's VatMode flag.
        Dim vatIncluded As Boolean = IsVatIncluded(orderMode, taxHeader)
        Dim rentAmount As Decimal = RoundCurrencyAmount(charge.RentAmount)
        Dim unitPrice As Decimal = rentAmount
        Dim gross As Decimal = rentAmount
        Dim vatAmount As Decimal = 0D
        Dim netPrice As Decimal = rentAmount

        ' For example, rent 115 with 15 percent included gives a factor of 1.15, a gross of 100,
        ' VAT of 15 and a net of 115. With VAT excluded, rent 100 gives VAT of 15 and a net of
        ' 115.
        If vatPercentage > 0D Then
            If vatIncluded Then
                ' When VAT is included, VAT is taken as rent minus the rounded gross, so gross
                ' plus VAT always equals the rent even after rounding.
                Dim factor As Decimal = 1D + (vatPercentage / 100D)
                gross = RoundCurrencyAmount(rentAmount / factor)
                unitPrice = gross
                vatAmount = RoundCurrencyAmount(rentAmount - gross)
                netPrice = rentAmount
            Else
                ' When VAT is excluded, the rent is the gross and VAT is added on top, so the net
                ' goes above the rent.
                gross = rentAmount
                vatAmount = RoundCurrencyAmount(gross * vatPercentage / 100D)
                netPrice = RoundCurrencyAmount(gross + vatAmount)
            End If
        End If

        ' The same note goes on the bill note, the voucher note and the line note, so each of them
        ' names the supplier, the contract and the period.
        Dim note As String = BuildReferenceNote(charge)
        Dim bill As New LanriDex.BillMasterModel()
        bill.Bill.BillNo = String.Empty
        bill.Bill.Amt = CDbl(gross)
        bill.Bill.GrossAmt = CDbl(gross)
        bill.Bill.DiscAmt = 0R
        bill.Bill.NetAmt = CDbl(netPrice)
        bill.Bill.VatAmt = CDbl(vatAmount)
        bill.Bill.VatPerc = CDbl(vatPercentage)
        bill.Bill.Note = note
        bill.Bill.VoucherNote = note
        bill.Bill.LocCode = Code.Default_Location_Code
        bill.Bill.UserName = Code.user_name
        bill.Bill.PosId = Code.pos_id
        bill.Bill.SalesDate = shift.ShiftDate.Date
        bill.Bill.ShiftId = shift.ShiftId
        bill.Bill.orderMode = If(orderMode Is Nothing, 0, orderMode.orderModeID)
        bill.Bill.BillOrderMode = orderMode
        bill.Bill.BillType = "IN"
        bill.Bill.branchCode = Code.Branch_Code
        bill.Bill.stampdatetime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        ' A single line with quantity 1, so unit price, gross and total price are equal. BookRef
        ' ties the line to the charge, for example RentChargeId 42 gives "BI-RENT-42".
        Dim tran As New LanriDex.BillTransaction() With {
            .SN = 1,
            .TranId = 1,
            .ItemCode = item.ItemCode,
            .Barcode = item.Barcode,
            .Qty = 1D,
            .Unit = item.Unit,
            .UnitPrice = unitPrice,
            .Gross = gross,
            .TotalPrice = gross,
            .NetPrice = netPrice,
            .Discount = 0D,
            .VatAmt = vatAmount,
            .VatMode = If(vatIncluded, "1", "0"),
            .TranType = "SA",
            .ItemType = item.StockType,
            .ItemEnName = item.ItemEnName,
            .ItemArName = If(String.IsNullOrWhiteSpace(item.ItemArName), item.ItemEnName, item.ItemArName),
            .Cost = item.AvgCost,
            .Factor = If(item.Factor <= 0D, 1D, item.Factor),
            .FactorPrice = unitPrice,
            .TaxHeaderId = taxHeaderId,
            .TaxPercentage = vatPercentage,
            .TaxList = If(taxHeader Is Nothing, String.Empty, If(taxHeader.TaxList, String.Empty)),
            .TaxValues = If(taxHeader Is Nothing, String.Empty, If(taxHeader.TaxValues, String.Empty)),
            .vatCategory = If(taxHeader Is Nothing, String.Empty, If(taxHeader.VatCategory, String.Empty)),
            .userID = Code.usr_id,
            .userName = Code.user_name,
            .itemNote = note,
            .BookRef = "BI-RENT-" & charge.RentChargeId.ToString()
        }

        ' The list is cleared first so the new bill holds exactly this one line, whatever the
        ' model may already contain.
        bill.TranList.Clear()
        bill.TranList.Add(tran)
        Return bill
    End Function

    ''' <summary>
    ''' Fills the bill's customer from the supplier's customer record. When no record is found it
    ''' only warns and continues, because cash and card can go ahead without it; credit is refused
    ''' later by ValidateCreditCustomerPayment.
    ''' </summary>
    Private Shared Sub PrefillSupplierCustomer(ByVal bill As LanriDex.BillMasterModel,
                                               ByVal charge As BusinessIncubatorShelfRentCharge)
        If bill Is Nothing Then Return

        ' The supplier code is used as the customer lookup key, the same code the credit check
        ' later expects on credit lines.
        Dim customerInfo As DataRow = Code.Get_Selected_Customer_info(charge.SuppCode)
        If customerInfo Is Nothing Then
            Code.MsgBox("Supplier is not linked to a customer account. Cash/card can continue, but credit shelf rent requires a customer link.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If

        ApplyCustomerRow(bill, customerInfo)
    End Sub

    ''' <summary>
    ''' Overwrites every customer field from the row; missing columns and NULLs become empty
    ''' strings, or zero for the credit limit. The payment processor uses it too, through
    ''' Set_Customer_Information, when a customer is picked during payment.
    ''' </summary>
    Private Shared Sub ApplyCustomerRow(ByVal bill As LanriDex.BillMasterModel, ByVal customerRow As DataRow)
        If bill Is Nothing OrElse customerRow Is Nothing Then Return
        If bill.Customer Is Nothing Then bill.Customer = New LanriDex.CustomerMaster()
        If bill.Bill Is Nothing Then bill.Bill = New LanriDex.BillInfo()

        ' acc_ref is copied as stored, so it may be empty or "0" until a credit payment runs
        ' EnsureCustomerReceivableAccount.
        With bill.Customer
            .CustomerCode = RowText(customerRow, "Cust_Id")
            .Name = RowText(customerRow, "Cust_name")
            .MainAddress = RowText(customerRow, "Cust_address")
            .Tel = RowText(customerRow, "Cust_tel")
            .Mobile = RowText(customerRow, "Cust_mobile")
            .Email = RowText(customerRow, "Cust_mail")
            .Mobile2 = RowText(customerRow, "Cust_mobile2")
            .Tel2 = RowText(customerRow, "Cust_tel2")
            .CreditLimit = RowDecimal(customerRow, "cust_credit_limit")
            .VatRef = RowText(customerRow, "vat_ref")
            .PriceList = RowText(customerRow, "price_list")
            .acc_ref = RowText(customerRow, "acc_ref")
        End With

        ' The loyalty code is stored on the bill header, not on the customer.
        bill.Bill.LoyaltyCode = RowText(customerRow, "loyality")
    End Sub

    ''' <summary>
    ''' Finds an open POS day and shift for this POS, or opens them with the user's help. It loops
    ''' until both exist: with no open day it generates one, and with a day but no shift it shows
    ''' the cash denomination screen. Cancelling that screen or any exception returns Nothing.
    ''' </summary>
    Private Shared Function ResolveOpenShift(ByVal owner As IWin32Window) As BusinessIncubatorOpenShiftInfo
        Try
            Dim multiUserPerShift As Boolean = False
            ' The multi-user flag decides whether the shift search is limited to the current user;
            ' a missing table, row or column leaves it False.
            If Code.PosDataSet IsNot Nothing AndAlso Code.PosDataSet.Tables.Contains("Posmaster") AndAlso Code.PosDataSet.Tables("Posmaster").Rows.Count > 0 Then
                Dim posMasterRow As DataRow = Code.PosDataSet.Tables("Posmaster").Rows(0)
                If posMasterRow.Table.Columns.Contains("multi_user_per_shift") Then
                    multiUserPerShift = Convert.ToBoolean(mycon.IsNull(posMasterRow("multi_user_per_shift"), 0))
                End If
            End If

            Do
                Dim sql As String

                ' Both queries run in one batch and fill two tables: the open day-end rows first,
                ' then the latest open shift.
                If Not multiUserPerShift Then
                    sql = "SELECT * FROM DAY_END_MASTER WHERE pos_id=@posid AND status<>'C' ORDER BY day_end_id DESC;" &
                          "SELECT TOP 1 user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id=@posid AND status<>'C' AND user_id=@userid ORDER BY shiftid DESC;"
                Else
                    sql = "SELECT * FROM DAY_END_MASTER WHERE pos_id=@posid AND status<>'C' ORDER BY day_end_id DESC;" &
                        "SELECT TOP 1 user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id=@posid AND status<>'C' ORDER BY shiftid DESC;"
                End If

                Dim ds As New DataSet()
                Using conn As SqlConnection = Code.GetConnection(60)
                    Using cmd As New SqlCommand(sql, conn)
                        cmd.Parameters.Add("@posid", SqlDbType.VarChar, 50).Value = Code.pos_id
                        If Not multiUserPerShift Then
                            cmd.Parameters.Add("@userid", SqlDbType.VarChar, 50).Value = Code.usr_id
                        End If
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(ds)
                        End Using
                    End Using
                End Using

                ' The first table decides whether a day is open; the bill date comes from the
                ' newest open day-end, not from the shift row.
                If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    ' Together with the day date, the shift id from the second table is all the
                    ' caller uses.
                    Dim billDate As DateTime = Convert.ToDateTime(ds.Tables(0).Rows(0)("day_end_date"))
                    If ds.Tables.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                        Dim row As DataRow = ds.Tables(1).Rows(0)
                        Return New BusinessIncubatorOpenShiftInfo() With {
                            .ShiftId = Convert.ToInt32(row("Shiftid")),
                            .ShiftDate = billDate
                        }
                    End If

                    ' An open day without an open shift shows the cash denomination screen; after
                    ' OK the loop runs the query again to pick up the shift it created.
                    Using scr As New Cash_Deno()
                        scr.TopMost = True
                        scr.From_Pos = True
                        Dim result As DialogResult = If(owner Is Nothing, scr.ShowDialog(), scr.ShowDialog(owner))
                        If result <> DialogResult.OK Then Return Nothing
                    End Using
                Else
                    ' No open day exists, so Generate_Day is called and the loop checks again.
                    Using openConn As SqlConnection = Code.GetConnection(60)
                        Code.Generate_Day(openConn, Code.usr_id, Code.pos_id)
                    End Using
                End If
            Loop
        Catch ex As Exception
            Code.MsgBox("Opening POS shift for shelf rent failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the POS's default order mode, or a built-in Retail mode with id 1 when it cannot be
    ''' found. Any exception is swallowed and also leads to the fallback.
    ''' </summary>
    Private Shared Function ResolveOrderMode() As LanriDex.OrderModeModel
        Dim defaultOrderMode As Integer = 1
        Try
            If Code.PosDataSet IsNot Nothing AndAlso Code.PosDataSet.Tables.Contains("Posmaster") AndAlso Code.PosDataSet.Tables("Posmaster").Rows.Count > 0 Then
                Dim row As DataRow = Code.PosDataSet.Tables("Posmaster").Rows(0)
                If row.Table.Columns.Contains("defaultOrderMode") Then
                    ' A NULL value becomes 1, but text that does not parse makes TryParse write 0,
                    ' so the lookup then searches for code 0.
                    Integer.TryParse(Convert.ToString(mycon.IsNull(row("defaultOrderMode"), 1)), defaultOrderMode)
                End If
            End If

            ' The order-mode list is loaded once and reused; it is reloaded only when it is empty.
            If LanriDex.LanriDex.OrderModeMaster Is Nothing OrElse LanriDex.LanriDex.OrderModeMaster.Count = 0 Then
                Using conn As SqlConnection = Code.GetConnection(60)
                    LanriDex.LanriDex.OrderModeMaster = LanriDex.LanriDex.LoadOrderModes(conn)
                End Using
            End If

            ' Not finding the code falls through to the fallback below, just like an exception
            ' does.
            Dim existing As LanriDex.OrderModeModel = LanriDex.LanriDex.FindOrderModeByCode(defaultOrderMode)
            If existing IsNot Nothing Then Return existing
        Catch
        End Try

        ' vatInclude -1 means "no override", so with this fallback IsVatIncluded follows the tax
        ' header alone.
        Return New LanriDex.OrderModeModel() With {
            .orderModeID = 1,
            .orderModeEnName = "Retail",
            .orderModeArName = "Retail",
            .countPaidReceipt = 1,
            .countHoldReceipt = 0,
            .priceListCode = Code.Default_Price_List_code,
            .vatInclude = -1
        }
    End Function

    ''' <summary>
    ''' Loads the tax header list on first use, then looks up the charge's header. If loading or
    ''' lookup throws, it returns the header for id 0 instead.
    ''' </summary>
    Private Shared Function ResolveTaxHeader(ByVal taxHeaderId As Integer) As GreenTechTaxManager.SysTaxHeader
        Try
            If LanriDex.LanriDex.SysTaxHeaders Is Nothing OrElse LanriDex.LanriDex.SysTaxHeaders.Count = 0 Then
                LanriDex.LanriDex.SysTaxHeaders = GreenTechTaxManager.TaxDataLoader.LoadAllSysTaxHeaders()
            End If

            Return LanriDex.LanriDex.GetTaxHeader(taxHeaderId)
        Catch
            ' This second lookup is outside the Try, so an exception here reaches
            ' BuildShelfRentBill and then ProcessShelfRent's handler.
            Return LanriDex.LanriDex.GetTaxHeader(0)
        End Try
    End Function

    ''' <summary>
    ''' The tax header's VatIncludePrice is the default, and an order mode with any value other than
    ''' -1 replaces it. Only a final value of 1 means included.
    ''' </summary>
    Private Shared Function IsVatIncluded(ByVal orderMode As LanriDex.OrderModeModel,
                                          ByVal taxHeader As GreenTechTaxManager.SysTaxHeader) As Boolean
        Dim vatInclude As Integer = If(taxHeader Is Nothing, 0, taxHeader.VatIncludePrice)
        ' For example, a header value of 1 with an order mode of -1 gives True, while the same
        ' header with an order mode of 0 gives False.
        If orderMode IsNot Nothing AndAlso orderMode.vatInclude <> -1 Then vatInclude = orderMode.vatInclude
        Return vatInclude = 1
    End Function

    ''' <summary>
    ''' The period reads "from to to" in yyyy-MM-dd form, or only the start date when RentPeriodTo
    ''' has no value.
    ''' </summary>
    Private Shared Function BuildReferenceNote(ByVal charge As BusinessIncubatorShelfRentCharge) As String
        Dim period As String = charge.RentPeriodFrom.ToString("yyyy-MM-dd")
        If charge.RentPeriodTo.HasValue Then period &= " to " & charge.RentPeriodTo.Value.ToString("yyyy-MM-dd")

        Return "Business Incubator shelf rent - Supplier " & charge.SuppCode &
               " - Contract " & charge.ContractId.ToString() &
               " - Period " & period
    End Function

    Private Shared Function RoundCurrencyAmount(ByVal value As Decimal) As Decimal
        ' The currency decimals are clamped to 0 through 6, so a setting of 8 rounds to 6 places
        ' and -1 rounds to whole units.
        Dim decimals As Integer = Math.Max(0, Math.Min(6, Code.Default_Currency_Decimal))
        Return Math.Round(value, decimals, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Returns the trimmed text of the column, or an empty string for a missing row, a missing
    ''' column or DBNull.
    ''' </summary>
    Private Shared Function RowText(ByVal row As DataRow, ByVal columnName As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(columnName) OrElse row(columnName) Is DBNull.Value Then Return String.Empty
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    ''' <summary>
    ''' Parses with the current culture; empty or unparsable text gives 0.
    ''' </summary>
    Private Shared Function RowDecimal(ByVal row As DataRow, ByVal columnName As String) As Decimal
        Dim value As String = RowText(row, columnName)
        Dim result As Decimal
        If Decimal.TryParse(value, result) Then Return result
        Return 0D
    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string, so callers can compare against String.Empty without a null
    ''' check.
    ''' </summary>
    Private Shared Function CleanText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Trim()
    End Function
End Class
