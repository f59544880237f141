' Decides whether a posted sales invoice must be locked under Saudi ZATCA e-invoicing, and holds
' the appointment form's keyboard, close and customer lookup handlers plus the code that rewrites
' an appointment's service lines and their servers. The lock check opens one connection and passes
' it through a chain of shared helpers: the invoice must be posted, the company must be Saudi with
' a VAT reference, and then a registered device or a signed or reported record for this invoice is
' enough. The save helpers run on a caller-supplied open connection and transaction, delete
' existing rows before inserting, and report failure with a message and False.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports SolviLorMessaging
Imports Newtonsoft.Json
Imports System.Windows.Forms.DataVisualization.Charting
Imports zxing
Imports System.Drawing.Printing
Imports System.Data
Imports System.ComponentModel
Imports MaxBootstrapWinFormsControls


Partial Public Class frmSalonNewAppointment
    Inherits MyFrmStyle

    ''' <summary>
    ''' Checks run cheapest-to-decide first: a blank invoice number returns at once, then posting
    ''' status and company country gate everything else. Once both pass, any registered device locks
    ''' the invoice even without a per-invoice record. For example, a posted KSA invoice with no
    ''' device locks only if a legacy signed document or a successful outbox row names it.
    ''' </summary>
    Private Shared Function ShouldLockPostedSalonInvoiceForZatca(invoiceNo As String, branchCode As String) As Boolean
        If String.IsNullOrWhiteSpace(invoiceNo) Then Return False

        Try

            ' One connection is shared by every helper below, so each of them can assume it is the
            ' same open connection and none closes it.
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return False
                If Not IsPostedSalesInvoice(con, invoiceNo, branchCode) Then Return False
                If Not IsCompanyMasterKsa(con) Then Return False
                If HasRegisteredZatcaDevice(con) Then Return True

                Return HasLegacySignedZatcaDocument(con, invoiceNo, branchCode) OrElse
                       HasMaxPlusSuccessfulZatcaOutbox(con, invoiceNo, branchCode)
            End Using

        Catch
            ' Any exception, including a failed connection or query, makes the answer False, so on
            ' error the invoice is treated as not locked.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when at least one header row exists for the reference with status P, compared
    ''' case-insensitively through UPPER and ISNULL.
    ''' </summary>
    Private Shared Function IsPostedSalesInvoice(con As SqlClient.SqlConnection, invoiceNo As String, branchCode As String) As Boolean
        If con Is Nothing OrElse String.IsNullOrWhiteSpace(invoiceNo) Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 1
FROM dbo.SO_IN_HEADER WITH (NOLOCK)
WHERE DOC_REF = @doc_ref
  AND (@branch_code = '' OR ISNULL(branch_code,'') = @branch_code)
  AND UPPER(ISNULL(status,'')) = 'P';", con)
                ' A CommandTimeout of 0 means no client-side time limit; every query in this file
                ' uses it.
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = invoiceNo.Trim()
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "").Trim()
                Dim found = cmd.ExecuteScalar()
                ' TOP 1 1 yields the scalar 1 on a match and no row otherwise, so ExecuteScalar
                ' returns Nothing when nothing matched.
                Return found IsNot Nothing AndAlso found IsNot DBNull.Value
            End Using

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' A device in either the newer profile table or the legacy device table counts. The legacy
    ''' table is only queried when the newer one has no qualifying row.
    ''' </summary>
    Private Shared Function HasRegisteredZatcaDevice(con As SqlClient.SqlConnection) As Boolean
        If con Is Nothing Then Return False
        Return HasRegisteredMaxPlusZatcaDevice(con) OrElse
               HasLegacyRegisteredZatcaDevice(con)
    End Function

    Private Shared Function HasRegisteredMaxPlusZatcaDevice(con As SqlClient.SqlConnection) As Boolean
        If con Is Nothing Then Return False
        ' The table may be absent from a given database. Checking first makes its absence answer
        ' False instead of relying on the catch.
        If Not TableExists(con, "dbo.maxplus_zatca_endpoint_profile") Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 1
FROM dbo.maxplus_zatca_endpoint_profile WITH (NOLOCK)
WHERE ISNULL(is_active, 0) = 1
  AND ISNULL(device_identity_id, '') <> ''
  AND ISNULL(client_id, '') <> ''
  AND client_secret_ciphertext IS NOT NULL
  AND DATALENGTH(client_secret_ciphertext) > 0;", con)
                cmd.CommandTimeout = 0
                Dim found = cmd.ExecuteScalar()
                Return found IsNot Nothing AndAlso found IsNot DBNull.Value
            End Using

        Catch
            Return False
        End Try

    End Function

    Private Shared Function HasLegacyRegisteredZatcaDevice(con As SqlClient.SqlConnection) As Boolean
        If con Is Nothing Then Return False
        If Not TableExists(con, "dbo.sys_zatca_devices") Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 1
FROM dbo.sys_zatca_devices WITH (NOLOCK)
WHERE ISNULL(device_id, '') <> ''
  AND ISNULL(isSynchDevice, 1) = 1;", con)
                cmd.CommandTimeout = 0
                Dim found = cmd.ExecuteScalar()
                Return found IsNot Nothing AndAlso found IsNot DBNull.Value
            End Using

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads a single company_master row. Both conditions must hold: the country must be recognised
    ''' as Saudi and the VAT reference must be non-blank after trimming.
    ''' </summary>
    Private Shared Function IsCompanyMasterKsa(con As SqlClient.SqlConnection) As Boolean
        If con Is Nothing Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1
       ISNULL(COUNTRY,'') AS country_code,
       ISNULL(company_vat_ref,'') AS vat_ref
FROM dbo.company_master WITH (NOLOCK);", con)
                cmd.CommandTimeout = 0
                Using rs = cmd.ExecuteReader(CommandBehavior.SingleRow)
                    ' An empty company_master table gives no row, which means not KSA.
                    If Not rs.Read() Then Return False

                    Dim countryCode = Convert.ToString(rs("country_code")).Trim()
                    Dim vatRef = Convert.ToString(rs("vat_ref")).Trim()
                    Return IsKsaCountryValue(countryCode) AndAlso Not String.IsNullOrWhiteSpace(vatRef)
                End Using
            End Using

        Catch
            Return False
        End Try

    End Function

    Private Shared Function IsKsaCountryValue(value As String) As Boolean
        Dim country = If(value, "").Trim().ToUpperInvariant()
        ' Matching is case- and space-insensitive. For example, " saudi arabia " becomes "SAUDI
        ' ARABIA" and passes through Contains, "sa" becomes "SA" and matches exactly, and "SAR"
        ' fails both tests.
        Return (country = "SA" OrElse country = "KSA" OrElse country = "SAU") OrElse country.Contains("SAUDI")
    End Function

    ''' <summary>
    ''' Looks for a legacy signed-document row for this reference. The branch rule is the same as in
    ''' IsPostedSalesInvoice: a blank branch matches every branch.
    ''' </summary>
    Private Shared Function HasLegacySignedZatcaDocument(con As SqlClient.SqlConnection, invoiceNo As String, branchCode As String) As Boolean
        If con Is Nothing Then Return False
        If Not TableExists(con, "dbo.zatcaSignedDocument") Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 1
FROM dbo.zatcaSignedDocument WITH (NOLOCK)
WHERE docRef = @doc_ref
  AND (@branch_code = '' OR ISNULL(branchCode,'') = @branch_code);", con)
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = invoiceNo.Trim()
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "").Trim()
                Dim found = cmd.ExecuteScalar()
                Return found IsNot Nothing AndAlso found IsNot DBNull.Value
            End Using

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Finds an outbox row for the invoice whose terminal or local status shows the submission went
    ''' through. Either column is enough on its own.
    ''' </summary>
    Private Shared Function HasMaxPlusSuccessfulZatcaOutbox(con As SqlClient.SqlConnection, invoiceNo As String, branchCode As String) As Boolean
        If con Is Nothing Then Return False
        If Not TableExists(con, "dbo.maxplus_zatca_outbox") Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("
SELECT TOP 1 1
FROM dbo.maxplus_zatca_outbox WITH (NOLOCK)
WHERE (invoice_no = @invoice_no OR source_doc_ref = @invoice_no)
  AND (@branch_code = '' OR ISNULL(branch_code,'') = @branch_code)
  AND (
        LOWER(ISNULL(terminal_status,'')) IN ('reported','cleared','accepted_with_warnings','accepted_with_warning')
        OR LOWER(ISNULL(local_status,'')) IN ('reported','cleared','accepted_with_warnings','accepted_with_warning','success','completed')
      )
ORDER BY updated_at DESC;", con)
                cmd.CommandTimeout = 0
                ' This reference parameter is NVarChar(80), while the header and signed-document
                ' lookups bind the same trimmed value as VarChar(50).
                cmd.Parameters.Add("@invoice_no", SqlDbType.NVarChar, 80).Value = invoiceNo.Trim()
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = If(branchCode, "").Trim()
                Dim found = cmd.ExecuteScalar()
                Return found IsNot Nothing AndAlso found IsNot DBNull.Value
            End Using

        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' OBJECT_ID with type N'U' only finds user tables, so a view or synonym of the same name
    ''' reports False. Callers pass schema-qualified names such as dbo.zatcaSignedDocument.
    ''' </summary>
    Private Shared Function TableExists(con As SqlClient.SqlConnection, tableName As String) As Boolean
        If con Is Nothing OrElse String.IsNullOrWhiteSpace(tableName) Then Return False

        Try

            Using cmd As New SqlClient.SqlCommand("SELECT CASE WHEN OBJECT_ID(@table_name, N'U') IS NULL THEN 0 ELSE 1 END;", con)
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = tableName
                ' The CASE always yields one row of 0 or 1, so the scalar is never Nothing on
                ' success. Any failure falls to the catch and reads as the table not existing.
                Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
            End Using

        Catch
            Return False
        End Try

    End Function

    Private Sub btnKeyboard_Click(sender As Object, e As System.EventArgs) Handles btnKeyboard.Click
        Try
            ShowKeyboard()
        Catch ex As Exception
            MsgBox("btnKeyboard_Click: " & ex.Message, MsgBoxStyle.Critical, "btnKeyboard_Click")
        End Try
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox("closebutton_Click: " & ex.Message, MsgBoxStyle.Critical, "closebutton_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Empties the three customer text boxes. The lookup handler calls it before filling them so no
    ''' value from an earlier customer survives.
    ''' </summary>
    Public Sub clearNewCustomer()
        Try
            Me.txtCustomerMobile.Clear()
            Me.txtCustomerCode.Clear()
            Me.txtCusomerName.Clear()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnFindCustomer_Click(sender As Object, e As System.EventArgs) Handles btnFindCustomer.Click
        Try
            ' The Using block disposes the lookup dialog once the selected row has been copied out
            ' of it.
            Using mycustomer As New Cus_List_Help()
                mycustomer.Backoffice_mode = False
                mycustomer.BringToFront()
                ' Fields change only when the dialog returns OK with a row selected. Cancelling,
                ' or OK with no selection, leaves the current customer untouched.
                If mycustomer.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso mycustomer.Selected_Customer IsNot Nothing Then

                    Call clearNewCustomer()

                    Dim r As DataGridViewRow = mycustomer.Selected_Customer
                    ' Each cell value goes through mycon.IsNull with an empty-string fallback
                    ' before ToString. The column names code, name and mobile must exist in the
                    ' lookup grid.
                    Me.txtCustomerCode.Text = mycon.IsNull(r.Cells("code").Value, "").ToString()
                    Me.txtCusomerName.Text = mycon.IsNull(r.Cells("name").Value, "").ToString()
                    Me.txtCustomerMobile.Text = mycon.IsNull(r.Cells("mobile").Value, "").ToString()
                End If
            End Using
        Catch ex As Exception
            MsgBox("btnFindCustomer_Click: " & ex.Message, MsgBoxStyle.Critical, "btnFindCustomer_Click")
        End Try

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clearNewCustomer()
    End Sub
    ''' <summary>
    ''' Removes every server row for the appointment inside the caller's transaction, so the removal
    ''' commits or rolls back with the rest of the save.
    ''' </summary>
    Private Function DeleteAppointmentServers(con As SqlClient.SqlConnection, tran As SqlClient.SqlTransaction,
                                             docRef As String, branchCode As String) As Boolean
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False

            Using cmd As New SqlClient.SqlCommand("
DELETE FROM dbo.cl_appointment_details_serveres
WHERE ISNULL(doc_ref,'')=@doc_ref AND ISNULL(branch_code,'')=@branch_code;", con, tran)
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@doc_ref", SqlDbType.VarChar, 50).Value = If(docRef, "")
                cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 20).Value = If(branchCode, "")
                cmd.ExecuteNonQuery()
            End Using

            Return True
        Catch ex As Exception
            MsgBox("DeleteAppointmentServers: " & ex.Message,,,MsgBoxStyle.Critical)
            ' On error the user sees the message and the caller gets False. Deciding what to do
            ' with the open transaction is left to the caller.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Writes one server row per entry in servers, all linked to the appointment line identified by
    ''' fromTrn.
    ''' </summary>
    Private Function InsertAppointmentServersForLine(con As SqlClient.SqlConnection, tran As SqlClient.SqlTransaction,
                                                    docRef As String, branchCode As String,
                                                    fromTrn As Integer,
                                                    servers As List(Of SelectedSalesRep)) As Boolean
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False
            ' A non-positive line key or an empty server list counts as success with nothing
            ' written. For example, a line whose insert returned no trn (0) adds no servers and
            ' still returns True.
            If fromTrn <= 0 Then Return True
            If servers Is Nothing OrElse servers.Count = 0 Then Return True

            Using cmd As New SqlClient.SqlCommand("
INSERT INTO dbo.cl_appointment_details_serveres
(fromTrn, doc_ref, branch_code, salesManID, salesManComPerc, salesManComAmt)
VALUES(@fromTrn, @doc_ref, @branch_code, @salesManID, @salesManComPerc, @salesManComAmt);", con, tran)
                cmd.CommandTimeout = 0

                ' Parameters are created once and only their values change per server, so a single
                ' command serves the whole loop.
                cmd.Parameters.Add(New SqlClient.SqlParameter("@fromTrn", SqlDbType.Int))
                cmd.Parameters.Add(New SqlClient.SqlParameter("@doc_ref", SqlDbType.VarChar, 50))
                cmd.Parameters.Add(New SqlClient.SqlParameter("@branch_code", SqlDbType.VarChar, 20))
                cmd.Parameters.Add(New SqlClient.SqlParameter("@salesManID", SqlDbType.VarChar, 50))
                cmd.Parameters.Add(New SqlClient.SqlParameter("@salesManComPerc", SqlDbType.Decimal) With {.Precision = 18, .Scale = 2})
                cmd.Parameters.Add(New SqlClient.SqlParameter("@salesManComAmt", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3})

                For Each s In servers
                    cmd.Parameters("@fromTrn").Value = fromTrn
                    cmd.Parameters("@doc_ref").Value = If(docRef, "")
                    cmd.Parameters("@branch_code").Value = If(branchCode, "")
                    ' A Nothing server code is stored as DBNull rather than an empty string.
                    cmd.Parameters("@salesManID").Value = If(s.Code, CType(DBNull.Value, Object))
                    ' Negative commission values are clamped to zero. For example, a percentage of
                    ' -5 is stored as 0 and 12.5 is kept.
                    cmd.Parameters("@salesManComPerc").Value = Math.Max(0D, s.CommissionPerc)
                    cmd.Parameters("@salesManComAmt").Value = Math.Max(0D, s.CommissionAmt)
                    cmd.ExecuteNonQuery()
                Next
            End Using

            Return True
        Catch ex As Exception
            MsgBox("InsertAppointmentServersForLine: " & ex.Message,,,MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces all service lines of an appointment with the grid's current rows, then rewrites
    ''' each line's servers, all within the caller's transaction.
    ''' </summary>
    Private Function SaveAppointmentServicesFromGrid(con As SqlClient.SqlConnection, tran As SqlClient.SqlTransaction,
                                                 docRef As String, branchCode As String,
                                                 userId As String,
                                                 dg As DataGridView) As Boolean
        Try
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return False
            If dg Is Nothing Then Return False

            ' Ending edit mode and committing pushes a half-typed cell value into its bound item.
            ' Without this, the last edited cell would be saved with its old value.
            If dg.IsCurrentCellInEditMode Then dg.EndEdit()
            dg.CommitEdit(DataGridViewDataErrorContexts.Commit)

            Dim servicesList As List(Of AppointmentDetailRow) = Nothing
            ' The rows are found in three ways, in order: a BindingSource wrapping a BindingList,
            ' a BindingList bound directly, or, as a fallback, each grid row's DataBoundItem.
            Dim bs = TryCast(dg.DataSource, BindingSource)
            Dim blAppt = If(bs IsNot Nothing, TryCast(bs.DataSource, BindingList(Of AppointmentDetailRow)), Nothing)

            If blAppt Is Nothing Then blAppt = TryCast(dg.DataSource, BindingList(Of AppointmentDetailRow))

            If blAppt IsNot Nothing Then
                servicesList = blAppt.ToList()
            Else
                servicesList = New List(Of AppointmentDetailRow)
                For Each row As DataGridViewRow In dg.Rows
                    If row.DataBoundItem Is Nothing Then Continue For
                    Dim itm = TryCast(row.DataBoundItem, AppointmentDetailRow)
                    If itm IsNot Nothing Then servicesList.Add(itm)
                Next

                ' Only the fallback path rejects an empty result. An empty BindingList passes on,
                ' and its lines are then deleted with nothing inserted.
                If servicesList.Count = 0 Then
                    MsgBox("no service selected!")
                    Return False
                End If
            End If

            ' The loop works on the bound objects themselves, so the grid's rows also receive the
            ' reference, branch and user and the clamped values. For example, a qty of -2 becomes
            ' 0 both in the grid and in the table.
            For Each r In servicesList
                If r Is Nothing Then Continue For
                r.doc_ref = If(docRef, "")
                r.branch_code = If(branchCode, "")
                r.user_id = If(userId, "")
                r.qty = Math.Max(0D, r.qty)
                r.unit_price = Math.Max(0D, r.unit_price)
                r.unit_cost = Math.Max(0D, r.unit_cost)
                r.taxPercentage = Math.Max(0D, r.taxPercentage)
            Next

            ' Exact equality is used here without ISNULL, so detail rows with NULL doc_ref or
            ' branch_code are not removed, unlike in the server delete.
            Using delCmd As New SqlClient.SqlCommand("DELETE FROM dbo.cl_appointment_details WITH (ROWLOCK) WHERE doc_ref=@doc AND branch_code=@br;", con, tran)
                delCmd.CommandTimeout = 0
                delCmd.Parameters.Add("@doc", SqlDbType.VarChar, 50).Value = If(docRef, "")
                delCmd.Parameters.Add("@br", SqlDbType.VarChar, 20).Value = If(branchCode, "")
                delCmd.ExecuteNonQuery()
            End Using

            ' Details and servers are both cleared before any insert, so the save is a full
            ' replace of the appointment rather than a merge.
            If Not DeleteAppointmentServers(con, tran, docRef, branchCode) Then Return False

            ' With no lines the appointment is left empty and the save still counts as success.
            If servicesList Is Nothing OrElse servicesList.Count = 0 Then Return True

            Using insCmd As New SqlClient.SqlCommand("
INSERT INTO dbo.cl_appointment_details
(doc_ref, branch_code, item_code, descr, barcode, qty, unit_price, unit_cost, user_id,
 taxHeaderID, taxPercentage, taxList, taxValues, vatCategory,
 taxAmount, discountAmout, netAmount, itemUnit, salesManID, salesManComPerc, salesManComAmt,factor)
OUTPUT INSERTED.trn
VALUES
(@doc,@br,@item_code,@descr,@barcode,@qty,@unit_price,@unit_cost,@user_id,
 @taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory,
 @taxAmount,@discountAmout,@netAmount,@itemUnit,@salesManID,@salesManComPerc,@salesManComAmt,@factor);", con, tran)

                insCmd.CommandTimeout = 0
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@doc", SqlDbType.VarChar, 50))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@br", SqlDbType.VarChar, 20))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@item_code", SqlDbType.VarChar, 50))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@descr", SqlDbType.NVarChar, 200))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@barcode", SqlDbType.VarChar, 100))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@factor", SqlDbType.Int))

                ' Decimal parameters carry explicit precision and scale. The tax percentage allows
                ' 9 digits, and commission percentage uses scale 2 against scale 3 for amounts.
                Dim pQty = New SqlClient.SqlParameter("@qty", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}
                Dim pPrice = New SqlClient.SqlParameter("@unit_price", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}
                Dim pCost = New SqlClient.SqlParameter("@unit_cost", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}
                Dim pTaxPct = New SqlClient.SqlParameter("@taxPercentage", SqlDbType.Decimal) With {.Precision = 9, .Scale = 3}
                Dim pTaxAmt = New SqlClient.SqlParameter("@taxAmount", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}
                Dim pDisc = New SqlClient.SqlParameter("@discountAmout", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}
                Dim pNet = New SqlClient.SqlParameter("@netAmount", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}

                Dim pComPerc = New SqlClient.SqlParameter("@salesManComPerc", SqlDbType.Decimal) With {.Precision = 18, .Scale = 2}
                Dim pComAmt = New SqlClient.SqlParameter("@salesManComAmt", SqlDbType.Decimal) With {.Precision = 18, .Scale = 3}

                insCmd.Parameters.Add(pQty)
                insCmd.Parameters.Add(pPrice)
                insCmd.Parameters.Add(pCost)
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@user_id", SqlDbType.VarChar, 50))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@taxHeaderID", SqlDbType.Int))
                insCmd.Parameters.Add(pTaxPct)
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@taxList", SqlDbType.VarChar, -1))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@taxValues", SqlDbType.VarChar, -1))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@vatCategory", SqlDbType.VarChar, 50))
                insCmd.Parameters.Add(pTaxAmt)
                insCmd.Parameters.Add(pDisc)
                insCmd.Parameters.Add(pNet)
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@itemUnit", SqlDbType.VarChar, 50))
                insCmd.Parameters.Add(New SqlClient.SqlParameter("@salesManID", SqlDbType.VarChar, 50))
                insCmd.Parameters.Add(pComPerc)
                insCmd.Parameters.Add(pComAmt)

                For Each r In servicesList
                    insCmd.Parameters("@doc").Value = If(docRef, "")
                    insCmd.Parameters("@br").Value = If(branchCode, "")
                    insCmd.Parameters("@item_code").Value = If(r.item_code, "")
                    insCmd.Parameters("@descr").Value = If(r.descr, "")
                    insCmd.Parameters("@barcode").Value = If(r.barcode, "")
                    insCmd.Parameters("@qty").Value = r.qty
                    insCmd.Parameters("@unit_price").Value = r.unit_price
                    insCmd.Parameters("@unit_cost").Value = r.unit_cost
                    insCmd.Parameters("@user_id").Value = If(userId, "")
                    insCmd.Parameters("@taxHeaderID").Value = r.taxHeaderID
                    insCmd.Parameters("@taxPercentage").Value = r.taxPercentage
                    insCmd.Parameters("@taxList").Value = If(r.taxList, "")
                    insCmd.Parameters("@taxValues").Value = If(r.taxValues, "")
                    insCmd.Parameters("@vatCategory").Value = If(r.vatCategory, "")
                    ' Tax, discount and net amounts are written as they are, without the zero
                    ' clamp applied to quantity, prices and commission.
                    insCmd.Parameters("@taxAmount").Value = r.tax_amount
                    insCmd.Parameters("@discountAmout").Value = r.discount_amount
                    insCmd.Parameters("@netAmount").Value = r.net_amount
                    insCmd.Parameters("@itemUnit").Value = If(r.itemUnit, "")
                    insCmd.Parameters("@salesManID").Value = If(r.salesManID, "")
                    insCmd.Parameters("@salesManComPerc").Value = Math.Max(0D, r.salesManComPerc)
                    insCmd.Parameters("@salesManComAmt").Value = Math.Max(0D, r.salesManComAmt)
                    insCmd.Parameters("@factor").Value = r.factor
                    Dim newTrnObj = insCmd.ExecuteScalar()
                    ' If no key comes back, newTrn becomes 0, and InsertAppointmentServersForLine
                    ' treats a key of 0 or less as nothing to save.
                    Dim newTrn As Integer = If(newTrnObj IsNot Nothing AndAlso newTrnObj IsNot DBNull.Value, Convert.ToInt32(newTrnObj), 0)

                    ' A failed server save stops the loop at once and returns False, leaving the
                    ' lines already inserted in the caller's transaction.
                    If Not SaveServersForAppointmentLine(con, tran, docRef, branchCode, newTrn, r.serverList) Then
                        Return False
                    End If
                Next
            End Using

            Return True
        Catch ex As Exception
            MsgBox("SaveAppointmentServicesFromGrid: " & ex.Message,,,MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

End Class
