' Attaches a customer to the current bill and session, or clears it back to a walk-in sale.
' AttachCustomer looks up the trimmed code through Code.Get_Selected_Customer_info and copies the
' returned row's columns into a new CustomerMaster. It writes that customer to state.Bill and to
' state.Session, each only if present. ClearCustomer undoes the customer part. Every outcome,
' success or failure, is wrapped in a ModernPosOperationResult.
Imports LanriDex
Imports LanriDex.POSGlobal
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class ModernPosCustomerService
    Implements IModernPosCustomerService

    Public Function AttachCustomer(state As ModernPosBillState, customerCode As String) As ModernPosOperationResult Implements IModernPosCustomerService.AttachCustomer
        If state Is Nothing Then Return ModernPosOperationResult.Fail("Bill state is not initialized.", True)

        Dim safeCode = customerCode
        If String.IsNullOrWhiteSpace(safeCode) Then Return ModernPosOperationResult.Fail("Customer code is required.", True)

        ' The code is trimmed only for the lookup; a blank code has already been rejected above,
        ' so a lookup is never made with an empty key.
        Dim row = Code.Get_Selected_Customer_info(safeCode.Trim)
        If row Is Nothing Then Return ModernPosOperationResult.Fail("Customer was not found.", True)

        ' Every field goes through SafeText, so a missing column or a DBNull value becomes ""
        ' instead of throwing.
        Dim customer As New CustomerMaster With {
            .CustomerCode = SafeText(row, "Cust_Id"),
            .Name = SafeText(row, "Cust_name"),
            .Mobile = SafeText(row, "Cust_mobile"),
            .Email = SafeText(row, "Cust_mail"),
            .PriceList = SafeText(row, "price_list"),
            .VatRef = SafeText(row, "vat_ref"),
            .acc_ref = SafeText(row, "acc_ref")
        }

        If state.Bill IsNot Nothing Then state.Bill.Customer = customer
        If state.Session IsNot Nothing Then
            state.Session.CustomerCode = customer.CustomerCode
            ' The display name falls back to the code when the name is blank, e.g. Name "" and
            ' code "C001" gives "C001"; the success message below uses the same fallback.
            state.Session.CustomerName = If(String.IsNullOrWhiteSpace(customer.Name), customer.CustomerCode, customer.Name)
            ' A customer without a price list keeps the session's current PriceListCode rather
            ' than blanking it.
            If Not String.IsNullOrWhiteSpace(customer.PriceList) Then state.Session.PriceListCode = customer.PriceList
        End If

        Return ModernPosOperationResult.Ok("Customer attached: " & If(String.IsNullOrWhiteSpace(customer.Name), customer.CustomerCode, customer.Name), customer, True)
    End Function

    Public Function ClearCustomer(state As ModernPosBillState) As ModernPosOperationResult Implements IModernPosCustomerService.ClearCustomer
        If state Is Nothing Then Return ModernPosOperationResult.Fail("Bill state is not initialized.", True)
        ' The customer is replaced with an empty instance rather than Nothing, so later reads of
        ' Bill.Customer members still find an object.
        If state.Bill IsNot Nothing Then state.Bill.Customer = New CustomerMaster
        If state.Session IsNot Nothing Then
            state.Session.CustomerCode = ""
            ' Only the code and name are reset here; PriceListCode keeps whatever AttachCustomer
            ' last set.
            state.Session.CustomerName = "Walk-in"
        End If
        Return ModernPosOperationResult.Ok("Customer cleared.", Nothing, True)
    End Function

    ''' <summary>
    ''' Returns the trimmed text of a column, or "" when the row, table or column is absent, the
    ''' value is Nothing or DBNull, or any conversion throws.
    ''' </summary>
    Private Shared Function SafeText(row As DataRow, columnName As String) As String
        Try
            If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""
            If row(columnName) Is Nothing OrElse Convert.IsDBNull(row(columnName)) Then Return ""
            Return Convert.ToString(row(columnName)).Trim
        Catch
            Return ""
        End Try
    End Function
End Class
End Namespace
