Imports System.Data.SqlClient

' The members the incubator screens call that the other parts of the repository did not hold:
' saving a contract, its shelves, the deactivate reasons and a supplier's item history.
Partial Public NotInheritable Class BusinessIncubatorRepository

    ''' <summary>
    ''' Inserts the contract (ContractId 0) or updates it, with the supplier's incubator group and
    ''' its shelf, in one transaction. Returns the contract id.
    ''' </summary>
    Public Shared Function SaveSupplierContract(input As BusinessIncubatorContractInput, userId As String) As Integer
        If input Is Nothing Then Throw New ArgumentNullException("input")
        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            Using tran As SqlTransaction = cn.BeginTransaction(IsolationLevel.Serializable)
                Using cm As SqlCommand = cn.CreateCommand()
                    cm.Transaction = tran
                    cm.CommandType = CommandType.Text
                    cm.CommandTimeout = 0
                    Try
                        Dim groupCode = EnsureSupplierIncubatorGroup(cm, input.SuppCode, input.SupplierShortName, userId)
                        cm.Parameters.Clear()
                        cm.CommandText =
"
IF @contract_id > 0
BEGIN
    UPDATE business_incubator_contract
    SET supp_code = @supp_code, supplier_name = @supplier_name, supplier_short_name = @supplier_short_name,
        mobile = @mobile, tel = @tel, email = @email, address = @address, vat_ref = @vat_ref,
        contract_no = @contract_no, status = @status, start_date = @start_date, end_date = @end_date,
        commission_percent = @commission_percent, shelf_rent_amount = @shelf_rent_amount,
        commission_tax_header_id = @commission_tax_header_id, rent_tax_header_id = @rent_tax_header_id,
        settlement_cycle = @settlement_cycle, supplier_group_code = @supplier_group_code, notes = @notes,
        modified_by = @user_id, modified_date = GETDATE()
    WHERE contract_id = @contract_id;
    IF @@ROWCOUNT = 0 THROW 50000, 'Incubator contract not found.', 1;
    SELECT @contract_id;
END
ELSE
BEGIN
    INSERT INTO business_incubator_contract
        (supp_code, supplier_name, supplier_short_name, mobile, tel, email, address, vat_ref, contract_no, status,
         start_date, end_date, commission_percent, shelf_rent_amount, commission_tax_header_id, rent_tax_header_id,
         settlement_cycle, supplier_group_code, notes, created_by, created_date, modified_by, modified_date)
    VALUES
        (@supp_code, @supplier_name, @supplier_short_name, @mobile, @tel, @email, @address, @vat_ref, @contract_no, @status,
         @start_date, @end_date, @commission_percent, @shelf_rent_amount, @commission_tax_header_id, @rent_tax_header_id,
         @settlement_cycle, @supplier_group_code, @notes, @user_id, GETDATE(), @user_id, GETDATE());
    SELECT CAST(SCOPE_IDENTITY() AS int);
END"
                        AddContractParameters(cm, input, groupCode, userId)
                        Dim contractId = Convert.ToInt32(cm.ExecuteScalar())
                        SaveShelfIfNeeded(cm, contractId, input, userId)
                        Audit(cm, If(input.ContractId > 0, "UPDATE_CONTRACT", "CREATE_CONTRACT"), "CONTRACT", contractId.ToString(), CleanText(input.SuppCode), userId)
                        tran.Commit()
                        Return contractId
                    Catch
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

    ''' <summary>The contract's active shelves (shelf_code, display_name "code - name").</summary>
    Public Shared Function LoadContractShelves(contractId As Integer) As DataTable
        Dim dt As New DataTable()
        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            Using cm As New SqlCommand(
"
SELECT cs.shelf_code,
       cs.shelf_code + ' - ' + ISNULL(sm.shelf_name, cs.shelf_code) AS display_name
FROM business_incubator_contract_shelf cs
LEFT JOIN business_incubator_shelf_master sm ON sm.shelf_code = cs.shelf_code
WHERE cs.contract_id = @contract_id
  AND ISNULL(cs.status, 'ACTIVE') = 'ACTIVE'
ORDER BY cs.shelf_code;", cn)
                cm.Parameters.Add("@contract_id", SqlDbType.Int).Value = contractId
                Using da As New SqlDataAdapter(cm)
                    da.Fill(dt)
                End Using
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' The reasons a contract can be deactivated with (reason_code, display_name). No table holds
    ''' them and the code names only CLOSED, so the list holds that one; the code is what the
    ''' contract stores.
    ''' </summary>
    Public Shared Function LoadDeactivateReasons() As DataTable
        Dim dt As New DataTable()
        dt.Columns.Add("reason_code", GetType(String))
        dt.Columns.Add("display_name", GetType(String))
        dt.Rows.Add("CLOSED", "Contract closed")
        Return dt
    End Function

    ''' <summary>
    ''' The item summary of each of the supplier's contracts for the period, one after the other,
    ''' with the received quantity also as receive_qty. No start date means from the first
    ''' movement; no end date means up to today.
    ''' </summary>
    Public Shared Function LoadSupplierItemHistory(suppCode As String, fromDate As Date?, toDate As Date?) As DataTable
        Dim contractIds As New List(Of Integer)
        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureOpenConnection(cn)
            Using cm As New SqlCommand("SELECT contract_id FROM business_incubator_contract WHERE supp_code = @supp_code ORDER BY contract_id;", cn)
                cm.Parameters.Add("@supp_code", SqlDbType.VarChar, 50).Value = CleanText(suppCode)
                Using dr = cm.ExecuteReader()
                    While dr.Read()
                        contractIds.Add(Convert.ToInt32(dr(0)))
                    End While
                End Using
            End Using
        End Using

        Dim history As New DataTable()
        For Each contractId In contractIds
            history.Merge(LoadSupplierItemSummary(contractId, If(fromDate, New Date(1900, 1, 1)), If(toDate, Date.Today)), False, MissingSchemaAction.Add)
        Next
        If history.Columns.Contains("in_qty") AndAlso Not history.Columns.Contains("receive_qty") Then
            history.Columns.Add("receive_qty", GetType(Decimal), "in_qty")
        End If
        Return history
    End Function

End Class
