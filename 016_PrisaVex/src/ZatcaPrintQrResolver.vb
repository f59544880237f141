' Picks the QR image that printed invoices and POS receipts carry. Each public entry point opens a
' database connection and decides whether a stored ZATCA QR value is required: this needs an
' active endpoint profile, a Saudi or unknown seller country and a posted document. If it is
' required, the value is looked up first in maxplus_zatca_outbox and then in zatcaSignedDocument.
' A value that is found is rendered with ZXing to a PNG under the temp folder and written back to
' the report row or bill model. Otherwise SolviLorQR.SetQR or the bill's existing QR is kept, and
' every outcome, including caught exceptions, is reported through a ZatcaPrintQrResult rather than
' thrown.
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.IO
Imports LanriDex

''' <summary>
''' Static-only helper: the private constructor blocks instances and every member is Shared, so
''' nothing is kept between calls except the fixed status list.
''' </summary>
Public NotInheritable Class ZatcaPrintQrResolver
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Lower-case status values that count as a finished outbox row. SqlStatusLiteralList quotes
    ''' them into IN lists that are compared against LOWER(...) of the status columns, so entries
    ''' must stay lower-case to match.
    ''' </summary>
    Private Shared ReadOnly TerminalSuccessStatuses As String() = New String() {
        "qr_ready",
        "reported",
        "cleared",
        "accepted_with_warnings",
        "accepted_with_warning",
        "uploaded_legacy"
    }

    ''' <summary>
    ''' Back-office rows demand the stored artifact whenever the gate conditions hold, because
    ''' requireArtifactWhenPosted is passed as True.
    ''' </summary>
    Public Shared Function ApplyBackOfficeQr(dr As DataRow, companyName As String, companyVatRef As String) As ZatcaPrintQrResult
        Return ApplyDataRowQr(dr, companyName, companyVatRef, SolviLorQR.Bill_Type.BackOffice, True)
    End Function

    ''' <summary>
    ''' POS callers may pass requireArtifact False. The gate is then skipped and SolviLorQR.SetQR
    ''' produces the QR whatever the database holds.
    ''' </summary>
    Public Shared Function ApplyPosQr(dr As DataRow, companyName As String, companyVatRef As String, Optional requireArtifact As Boolean = True) As ZatcaPrintQrResult
        Return ApplyDataRowQr(dr, companyName, companyVatRef, SolviLorQR.Bill_Type.POS, requireArtifact)
    End Function

    ''' <summary>
    ''' Works on an in-memory bill instead of a DataRow. A found artifact replaces Bill.QR with the
    ''' saved PNG path and sets QRBase64Override to a 320x320 PNG in Base64. Every fallback clears
    ''' QRBase64Override so the existing Bill.QR is printed. Unlike ApplyDataRowQr, this path never
    ''' calls SolviLorQR.SetQR.
    ''' </summary>
    Public Shared Function ApplyBillModelQr(billModel As BillMasterModel) As ZatcaPrintQrResult
        Dim result As New ZatcaPrintQrResult()

        Try
            If billModel Is Nothing OrElse billModel.Bill Is Nothing Then
                result.Message = "Bill data is required before QR generation."
                Return result
            End If

            Dim invoiceNo As String = ResolveBillModelInvoiceNo(billModel)
            ' Branch comes from the bill, then the header, then Code.Branch_Code. BillHeader is
            ' read without a null check, so a missing header throws and ends in the Catch with
            ' Success False.
            Dim branchCode As String = FirstNonEmpty(
                SafeToString(billModel.Bill.branchCode),
                SafeToString(billModel.BillHeader.BranchCode),
                SafeToString(Code.Branch_Code))
            ' IsPostedBillModel returns True whenever Bill is set, and Bill is set after the check
            ' above, so here the gate depends only on the two database checks.
            Dim isPosted As Boolean = IsPostedBillModel(billModel)

            ' The connection is disposed when the Using block ends, including on the early returns
            ' inside it.
            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then
                    result.Message = "Database connection is not available for ZATCA QR lookup."
                    Return result
                End If

                Dim maxPlusActive As Boolean = IsMaxPlusActive(con)
                Dim saudiScopeOk As Boolean = IsSaudiSellerOrUnknown(con)
                Dim requiresArtifact As Boolean = maxPlusActive AndAlso saudiScopeOk AndAlso isPosted
                result.RequiresArtifact = requiresArtifact

                If requiresArtifact Then
                    ' An empty docRef means only invoice_no and source_doc_ref are matched,
                    ' against the receipt or bill number. The source module is fixed to POS for
                    ' bill models.
                    Dim qrValue As String = LoadMaxPlusQrValue(
                        con,
                        invoiceNo,
                        "",
                        branchCode,
                        "POS",
                        SafeToString(billModel.Bill.BillType))

                    If String.IsNullOrWhiteSpace(qrValue) Then
                        qrValue = LoadLegacyQrValue(
                            con,
                            invoiceNo,
                            "",
                            branchCode,
                            SafeToString(billModel.Bill.BillType))
                        result.UsedLegacy = Not String.IsNullOrWhiteSpace(qrValue)
                    End If

                    ' A missing artifact still reports Success True with UsedLegacy set, so
                    ' printing can go on; RequiresArtifact stays True to show the gate applied.
                    If String.IsNullOrWhiteSpace(qrValue) Then
                        billModel.Bill.QRBase64Override = ""
                        result.QrPath = SafeToString(billModel.Bill.QR)
                        result.Success = True
                        result.UsedLegacy = True
                        result.Message = "Max Plus ZATCA printable QR artifact is not available. Existing QR fallback was used so printing can continue; retry Max Plus ZATCA processing to refresh the official artifact."
                        Return result
                    End If

                    result.QrPath = SaveQrImage(qrValue, invoiceNo)
                    billModel.Bill.QR = result.QrPath
                    billModel.Bill.QRBase64Override = CreateQrImageBase64(qrValue)
                    result.Success = Not String.IsNullOrWhiteSpace(result.QrPath)
                    result.Message = If(result.Success, "ZATCA QR artifact applied.", "Unable to create QR image from the stored ZATCA artifact.")
                    Return result
                End If
            End Using

            ' Reached when the gate is off: the bill's current QR is left untouched and reported
            ' as the path.
            billModel.Bill.QRBase64Override = ""
            result.QrPath = SafeToString(billModel.Bill.QR)
            result.Success = True
            result.Message = "Max Plus ZATCA is not active for this posted KSA artifact gate; existing QR behavior remains available."
            Return result
        Catch ex As Exception
            result.Message = "ZATCA QR resolver failed: " & ex.Message
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Shared engine for both DataRow entry points. It resolves invoice number, document reference,
    ''' branch, module (POS or SALES) and document type from whichever column names the row carries,
    ''' then applies the same gate as ApplyBillModelQr. Unlike the bill-model path, a missing
    ''' artifact falls back to SolviLorQR.SetQR, and Success then depends on that call returning a
    ''' non-blank path.
    ''' </summary>
    Private Shared Function ApplyDataRowQr(dr As DataRow, companyName As String, companyVatRef As String, billType As SolviLorQR.Bill_Type, requireArtifactWhenPosted As Boolean) As ZatcaPrintQrResult
        Dim result As New ZatcaPrintQrResult()

        Try
            If dr Is Nothing Then
                result.Message = "Report row is required before QR generation."
                Return result
            End If

            ' Adding the column before any branch lets the artifact path assign dr("qr") later.
            ' This changes the schema of the row's DataTable, so every row in that table gains the
            ' column.
            EnsureColumn(dr.Table, "qr", GetType(String))

            Dim invoiceNo As String = ResolveInvoiceNo(dr, billType)
            Dim docRef As String = ResolveDocReference(dr, billType)
            Dim branchCode As String = ResolveBranchCode(dr)
            Dim sourceModule As String = If(billType = SolviLorQR.Bill_Type.POS, "POS", "SALES")
            Dim sourceDocType As String = ResolveDocType(dr, billType)
            ' Posting state comes from status columns, e.g. status 'P' or 'POSTED'; IsPostedRow
            ' also covers rows without any status.
            Dim isPosted As Boolean = IsPostedRow(dr, billType)

            Using con As SqlConnection = Code.GetConnection(60)
                If con Is Nothing Then
                    result.Message = "Database connection is not available for ZATCA QR lookup."
                    Return result
                End If

                Dim maxPlusActive As Boolean = IsMaxPlusActive(con)
                Dim saudiScopeOk As Boolean = IsSaudiSellerOrUnknown(con)
                Dim requiresArtifact As Boolean = requireArtifactWhenPosted AndAlso maxPlusActive AndAlso saudiScopeOk AndAlso isPosted
                result.RequiresArtifact = requiresArtifact

                If requiresArtifact Then
                    Dim qrValue As String = LoadMaxPlusQrValue(con, invoiceNo, docRef, branchCode, sourceModule, sourceDocType)

                    If String.IsNullOrWhiteSpace(qrValue) Then
                        qrValue = LoadLegacyQrValue(con, invoiceNo, docRef, branchCode, sourceDocType)
                        result.UsedLegacy = Not String.IsNullOrWhiteSpace(qrValue)
                    End If

                    If String.IsNullOrWhiteSpace(qrValue) Then
                        result.QrPath = SolviLorQR.SetQR(dr, billType, companyName, companyVatRef)
                        result.Success = Not String.IsNullOrWhiteSpace(result.QrPath)
                        result.UsedLegacy = result.Success
                        result.Message = If(result.Success, "Max Plus ZATCA printable QR artifact is not available. Existing QR fallback was used so printing can continue; retry Max Plus ZATCA processing to refresh the official artifact.", "ZATCA printable QR artifact is not available and the existing QR fallback could not be generated.")
                        Return result
                    End If

                    ' The file name prefers the invoice number and falls back to docRef, e.g.
                    ' invoiceNo '' and docRef 'SI-12' gives SI-12_<ticks>.png.
                    result.QrPath = SaveQrImage(qrValue, FirstNonEmpty(invoiceNo, docRef))
                    If Not String.IsNullOrWhiteSpace(result.QrPath) Then
                        ' Only the artifact path writes dr("qr") in this method; the fallback
                        ' paths leave it to SolviLorQR.SetQR.
                        dr("qr") = result.QrPath
                    End If
                    result.Success = Not String.IsNullOrWhiteSpace(result.QrPath)
                    result.Message = If(result.Success, "ZATCA QR artifact applied.", "Unable to create QR image from the stored ZATCA artifact.")
                    Return result
                End If
            End Using

            ' With the gate off, Success is True even if SetQR returns an empty path, unlike the
            ' artifact-missing fallback above.
            result.QrPath = SolviLorQR.SetQR(dr, billType, companyName, companyVatRef)
            result.Success = True
            result.Message = "Legacy QR generated because Max Plus ZATCA artifact gate is not active for this row."
            Return result
        Catch ex As Exception
            result.Message = "ZATCA QR resolver failed: " & ex.Message
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Builds the WHERE clause only from columns that exist, so it tolerates older outbox schemas.
    ''' A row needs a non-blank qr_value, a terminal status, and invoice_no or source_doc_ref equal
    ''' to either the invoice number or docRef. Branch must match exactly, while module and document
    ''' type also accept NULL or empty. The newest row by artifact_received_at, then updated_at,
    ''' then created_at wins, with outbox_id breaking ties.
    ''' </summary>
    Private Shared Function LoadMaxPlusQrValue(con As SqlConnection, invoiceNo As String, docRef As String, branchCode As String, sourceModule As String, sourceDocType As String) As String
        ' A missing table or column returns an empty string, so the caller moves on to the legacy
        ' table instead of failing.
        If con Is Nothing OrElse Not TableExists(con, "maxplus_zatca_outbox") Then Return ""
        If Not ColumnExists(con, "maxplus_zatca_outbox", "qr_value") Then Return ""

        Dim where As New List(Of String)()
        where.Add("NULLIF(LTRIM(RTRIM(CONVERT(NVARCHAR(MAX), qr_value))), N'') IS NOT NULL")
        where.Add(BuildStatusFilter(con))

        Dim refWhere As New List(Of String)()
        If Not String.IsNullOrWhiteSpace(invoiceNo) Then
            refWhere.Add("CONVERT(NVARCHAR(80), invoice_no) = @invoice_no")
        End If

        If Not String.IsNullOrWhiteSpace(docRef) Then
            refWhere.Add("CONVERT(NVARCHAR(80), invoice_no) = @doc_ref")
        End If

        If ColumnExists(con, "maxplus_zatca_outbox", "source_doc_ref") Then
            If Not String.IsNullOrWhiteSpace(invoiceNo) Then
                refWhere.Add("CONVERT(NVARCHAR(80), source_doc_ref) = @invoice_no")
            End If

            If Not String.IsNullOrWhiteSpace(docRef) Then
                refWhere.Add("CONVERT(NVARCHAR(80), source_doc_ref) = @doc_ref")
            End If
        End If

        ' With no reference to match, the query would return the latest artifact of any document,
        ' so the lookup stops here.
        If refWhere.Count = 0 Then Return ""
        where.Add("(" + String.Join(" OR ", refWhere.ToArray()) + ")")

        If Not String.IsNullOrWhiteSpace(branchCode) AndAlso ColumnExists(con, "maxplus_zatca_outbox", "branch_code") Then
            where.Add("CONVERT(NVARCHAR(50), branch_code) = @branch_code")
        End If

        If Not String.IsNullOrWhiteSpace(sourceModule) AndAlso ColumnExists(con, "maxplus_zatca_outbox", "source_module") Then
            where.Add("(source_module IS NULL OR source_module = N'' OR UPPER(CONVERT(NVARCHAR(30), source_module)) = @source_module)")
        End If

        If Not String.IsNullOrWhiteSpace(sourceDocType) AndAlso ColumnExists(con, "maxplus_zatca_outbox", "source_doc_type") Then
            where.Add("(source_doc_type IS NULL OR source_doc_type = N'' OR UPPER(CONVERT(NVARCHAR(30), source_doc_type)) = @source_doc_type)")
        End If

        ' Only fixed column names and status literals are concatenated into the text; every caller
        ' value travels as a parameter.
        Dim sql As String =
            vbLf & "SELECT TOP 1 CONVERT(NVARCHAR(MAX), qr_value)" &
            vbLf & "FROM dbo.maxplus_zatca_outbox WITH (NOLOCK)" &
            vbLf & "WHERE " + String.Join(vbLf & "  AND ", where.ToArray()) +
            vbLf & "ORDER BY COALESCE(artifact_received_at, updated_at, created_at) DESC, outbox_id DESC;"

        Using cmd As New SqlCommand(sql, con)
            ' All five parameters are added even when their clause was left out, since SQL Server
            ' accepts parameters the text does not reference.
            cmd.Parameters.Add("@invoice_no", SqlDbType.NVarChar, 80).Value = If(invoiceNo, "")
            cmd.Parameters.Add("@doc_ref", SqlDbType.NVarChar, 80).Value = If(docRef, "")
            cmd.Parameters.Add("@branch_code", SqlDbType.NVarChar, 50).Value = If(branchCode, "")
            ' Module and type are trimmed and upper-cased to match the UPPER(...) applied to the
            ' columns, e.g. 'pos ' becomes 'POS'.
            cmd.Parameters.Add("@source_module", SqlDbType.NVarChar, 30).Value = If(sourceModule, "").Trim().ToUpperInvariant()
            cmd.Parameters.Add("@source_doc_type", SqlDbType.NVarChar, 30).Value = If(sourceDocType, "").Trim().ToUpperInvariant()

            Dim value As Object = cmd.ExecuteScalar()
            If value Is Nothing OrElse value Is DBNull.Value Then Return ""
            Return Convert.ToString(value).Trim()
        End Using
    End Function

    ''' <summary>
    ''' Returns an OR of whichever status columns exist, so a row passes if either terminal_status
    ''' or local_status is in the list. With neither column, '1 = 1' lets every row through.
    ''' </summary>
    Private Shared Function BuildStatusFilter(con As SqlConnection) As String
        Dim clauses As New List(Of String)()
        If ColumnExists(con, "maxplus_zatca_outbox", "terminal_status") Then
            clauses.Add("LOWER(CONVERT(NVARCHAR(60), terminal_status)) IN (" & SqlStatusLiteralList() & ")")
        End If

        If ColumnExists(con, "maxplus_zatca_outbox", "local_status") Then
            clauses.Add("LOWER(CONVERT(NVARCHAR(60), local_status)) IN (" & SqlStatusLiteralList() & ")")
        End If

        If clauses.Count = 0 Then Return "1 = 1"
        Return "(" & String.Join(" OR ", clauses.ToArray()) & ")"
    End Function

    ''' <summary>
    ''' Produces N'qr_ready',N'reported',... in list order; doubling single quotes keeps an entry
    ''' containing an apostrophe a valid literal.
    ''' </summary>
    Private Shared Function SqlStatusLiteralList() As String
        Dim literals As New List(Of String)()
        For Each status As String In TerminalSuccessStatuses
            literals.Add("N'" + status.Replace("'", "''") + "'")
        Next
        Return String.Join(",", literals.ToArray())
    End Function

    ''' <summary>
    ''' Fallback lookup in zatcaSignedDocument that matches docRef against the invoice number or
    ''' document reference. Unlike the outbox query it applies no status filter, and the branch
    ''' match also accepts NULL or empty branchCode. The newest id wins when an id column exists;
    ''' without one, TOP 1 has no ORDER BY and returns whichever matching row the server yields
    ''' first.
    ''' </summary>
    Private Shared Function LoadLegacyQrValue(con As SqlConnection, invoiceNo As String, docRef As String, branchCode As String, sourceDocType As String) As String
        If con Is Nothing OrElse Not TableExists(con, "zatcaSignedDocument") Then Return ""
        If Not ColumnExists(con, "zatcaSignedDocument", "qr_value") Then Return ""

        Dim where As New List(Of String)()
        where.Add("NULLIF(LTRIM(RTRIM(CONVERT(NVARCHAR(MAX), qr_value))), N'') IS NOT NULL")

        Dim refWhere As New List(Of String)()
        ' Without a docRef column, refWhere stays empty and the method returns an empty string
        ' below.
        If ColumnExists(con, "zatcaSignedDocument", "docRef") Then
            If Not String.IsNullOrWhiteSpace(invoiceNo) Then
                refWhere.Add("CONVERT(NVARCHAR(80), docRef) = @invoice_no")
            End If

            If Not String.IsNullOrWhiteSpace(docRef) Then
                refWhere.Add("CONVERT(NVARCHAR(80), docRef) = @doc_ref")
            End If
        End If

        If refWhere.Count = 0 Then Return ""
        where.Add("(" + String.Join(" OR ", refWhere.ToArray()) + ")")

        If Not String.IsNullOrWhiteSpace(branchCode) AndAlso ColumnExists(con, "zatcaSignedDocument", "branchCode") Then
            where.Add("(branchCode IS NULL OR branchCode = N'' OR CONVERT(NVARCHAR(50), branchCode) = @branch_code)")
        End If

        If Not String.IsNullOrWhiteSpace(sourceDocType) AndAlso ColumnExists(con, "zatcaSignedDocument", "docType") Then
            where.Add("(docType IS NULL OR docType = N'' OR UPPER(CONVERT(NVARCHAR(30), docType)) = @source_doc_type)")
        End If

        ' idColumn can only be the literal "id" or empty, so the ORDER BY text never carries
        ' caller input.
        Dim idColumn As String = If(ColumnExists(con, "zatcaSignedDocument", "id"), "id", "")
        Dim orderBy As String = If(String.IsNullOrWhiteSpace(idColumn), "", " ORDER BY " & idColumn & " DESC")

        Dim sql As String =
            vbLf & "SELECT TOP 1 CONVERT(NVARCHAR(MAX), qr_value)" &
            vbLf & "FROM dbo.zatcaSignedDocument WITH (NOLOCK)" &
            vbLf & "WHERE " + String.Join(vbLf & "  AND ", where.ToArray()) + orderBy + ";"

        Using cmd As New SqlCommand(sql, con)
            cmd.Parameters.Add("@invoice_no", SqlDbType.NVarChar, 80).Value = If(invoiceNo, "")
            cmd.Parameters.Add("@doc_ref", SqlDbType.NVarChar, 80).Value = If(docRef, "")
            cmd.Parameters.Add("@branch_code", SqlDbType.NVarChar, 50).Value = If(branchCode, "")
            cmd.Parameters.Add("@source_doc_type", SqlDbType.NVarChar, 30).Value = If(sourceDocType, "").Trim().ToUpperInvariant()

            Dim value As Object = cmd.ExecuteScalar()
            If value Is Nothing OrElse value Is DBNull.Value Then Return ""
            Return Convert.ToString(value).Trim()
        End Using
    End Function

    ''' <summary>
    ''' Writes the QR as a 400x400 PNG into a FendaVexQR folder under the temp path and returns its
    ''' full path. The UTC tick suffix means repeated prints of one invoice normally create new
    ''' files rather than overwrite one.
    ''' </summary>
    Private Shared Function SaveQrImage(qrValue As String, documentRef As String) As String
        If String.IsNullOrWhiteSpace(qrValue) Then Return ""

        Dim folder As String = Path.Combine(Path.GetTempPath(), "FendaVexQR")
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If

        Dim baseName As String = If(String.IsNullOrWhiteSpace(documentRef), "ZATCA", documentRef.Trim())
        ' Characters illegal in file names become underscores, e.g. 'INV/2' becomes 'INV_2'.
        For Each c As Char In Path.GetInvalidFileNameChars()
            baseName = baseName.Replace(c, "_"c)
        Next

        Dim filePath As String = Path.Combine(folder, baseName & "_" & DateTime.UtcNow.Ticks.ToString() & ".png")
        Using bitmap As System.Drawing.Bitmap = CreateQrBitmap(qrValue, 400, 400)
            bitmap.Save(filePath, ImageFormat.Png)
        End Using

        Return filePath
    End Function

    ''' <summary>
    ''' In-memory variant for the bill model: a smaller 320x320 PNG returned as Base64, with nothing
    ''' written to disk.
    ''' </summary>
    Private Shared Function CreateQrImageBase64(qrValue As String) As String
        If String.IsNullOrWhiteSpace(qrValue) Then Return ""

        Using bitmap As System.Drawing.Bitmap = CreateQrBitmap(qrValue, 320, 320)
            Using ms As New MemoryStream()
                bitmap.Save(ms, ImageFormat.Png)
                Return Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The text is encoded as UTF-8 with ECI disabled, so no ECI header is emitted, and Margin 1
    ''' keeps a narrow quiet zone. The caller owns the returned bitmap and disposes it.
    ''' </summary>
    Private Shared Function CreateQrBitmap(qrValue As String, width As Integer, height As Integer) As System.Drawing.Bitmap
        Dim writer As New ZXing.BarcodeWriter() With {
            .Format = ZXing.BarcodeFormat.QR_CODE,
            .Options = New ZXing.QrCode.QrCodeEncodingOptions() With {
                .DisableECI = True,
                .CharacterSet = "UTF-8",
                .Width = width,
                .Height = height,
                .Margin = 1
            }
        }

        Return writer.Write(qrValue)
    End Function

    ''' <summary>
    ''' True only when at least one row in maxplus_zatca_endpoint_profile has is_active = 1. A
    ''' missing table or column counts as inactive, which turns the artifact gate off.
    ''' </summary>
    Private Shared Function IsMaxPlusActive(con As SqlConnection) As Boolean
        If con Is Nothing Then Return False
        If Not TableExists(con, "maxplus_zatca_endpoint_profile") Then Return False
        If Not ColumnExists(con, "maxplus_zatca_endpoint_profile", "is_active") Then Return False

        Dim sql As String =
            vbLf & "SELECT CASE WHEN EXISTS (" &
            vbLf & "    SELECT 1" &
            vbLf & "    FROM dbo.maxplus_zatca_endpoint_profile WITH (NOLOCK)" &
            vbLf & "    WHERE is_active = 1" &
            vbLf & ") THEN 1 ELSE 0 END;"

        Using cmd As New SqlCommand(sql, con)
            Dim value As Object = cmd.ExecuteScalar()
            Return ConvertToBoolean(value)
        End Using
    End Function

    ''' <summary>
    ''' Reads COUNTRY from the first COMPANY_MASTER row. No connection, table, column or value
    ''' counts as Saudi, so the gate stays on. After upper-casing it matches 'SA', 'SAU', or any
    ''' text containing SAUDI or KSA, e.g. 'Kingdom of Saudi Arabia' passes and 'UAE' fails.
    ''' </summary>
    Private Shared Function IsSaudiSellerOrUnknown(con As SqlConnection) As Boolean
        If con Is Nothing Then Return True
        If Not TableExists(con, "COMPANY_MASTER") Then Return True
        If Not ColumnExists(con, "COMPANY_MASTER", "COUNTRY") Then Return True

        Using cmd As New SqlCommand("SELECT TOP 1 CONVERT(NVARCHAR(100), COUNTRY) FROM dbo.COMPANY_MASTER WITH (NOLOCK);", con)
            Dim value As Object = cmd.ExecuteScalar()
            If value Is Nothing OrElse value Is DBNull.Value Then Return True

            Dim country As String = Convert.ToString(value).Trim().ToUpperInvariant()
            If String.IsNullOrWhiteSpace(country) Then Return True

            Return country = "SA" OrElse country = "SAU" OrElse country.Contains("SAUDI") OrElse country.Contains("KSA")
        End Using
    End Function

    ''' <summary>
    ''' POS rows take receiptNo, receipt_no, then bill_no; other rows take invoice_no then doc_ref,
    ''' so invoiceNo and docRef can end up holding the same value.
    ''' </summary>
    Private Shared Function ResolveInvoiceNo(dr As DataRow, billType As SolviLorQR.Bill_Type) As String
        If billType = SolviLorQR.Bill_Type.POS Then
            Return FirstNonEmpty(FieldText(dr, "receiptNo"), FieldText(dr, "receipt_no"), FieldText(dr, "bill_no"))
        End If

        Return FirstNonEmpty(FieldText(dr, "invoice_no"), FieldText(dr, "doc_ref"))
    End Function

    ''' <summary>
    ''' Second reference searched alongside the invoice number; for POS it is bill_no, which equals
    ''' the invoice number when no receipt column is filled.
    ''' </summary>
    Private Shared Function ResolveDocReference(dr As DataRow, billType As SolviLorQR.Bill_Type) As String
        If billType = SolviLorQR.Bill_Type.POS Then
            Return FieldText(dr, "bill_no")
        End If

        Return FieldText(dr, "doc_ref")
    End Function

    Private Shared Function ResolveBranchCode(dr As DataRow) As String
        Return FirstNonEmpty(FieldText(dr, "branch_code"), FieldText(dr, "branchCode"), SafeToString(Code.Branch_Code))
    End Function

    ''' <summary>
    ''' The defaults 'POS' and 'SI' apply when the row has no type column; the queries still accept
    ''' stored rows whose type is NULL or empty.
    ''' </summary>
    Private Shared Function ResolveDocType(dr As DataRow, billType As SolviLorQR.Bill_Type) As String
        If billType = SolviLorQR.Bill_Type.POS Then
            Return FirstNonEmpty(FieldText(dr, "bill_type"), FieldText(dr, "BillType"), "POS")
        End If

        Return FirstNonEmpty(FieldText(dr, "doc_type"), FieldText(dr, "docType"), "SI")
    End Function

    ''' <summary>
    ''' Status columns decide first, and only 'P' or 'POSTED' count as posted. With no status, a POS
    ''' row counts as posted only if it has a receipt number, while any other row counts as posted.
    ''' For example, a sales row lacking every status column still triggers the artifact lookup.
    ''' </summary>
    Private Shared Function IsPostedRow(dr As DataRow, billType As SolviLorQR.Bill_Type) As Boolean
        Dim statusText As String = FirstNonEmpty(FieldText(dr, "status"), FieldText(dr, "doc_status"), FieldText(dr, "bill_status")).Trim().ToUpperInvariant()
        If String.IsNullOrWhiteSpace(statusText) Then
            If billType = SolviLorQR.Bill_Type.POS Then
                Return Not String.IsNullOrWhiteSpace(FirstNonEmpty(FieldText(dr, "receiptNo"), FieldText(dr, "receipt_no")))
            End If
            Return True
        End If

        Return statusText = "P" OrElse statusText = "POSTED"
    End Function

    Private Shared Function IsPostedBillModel(billModel As BillMasterModel) As Boolean
        If billModel Is Nothing OrElse billModel.Bill Is Nothing Then Return False
        Return True
    End Function

    Private Shared Function ResolveBillModelInvoiceNo(billModel As BillMasterModel) As String
        If billModel Is Nothing OrElse billModel.Bill Is Nothing Then Return ""
        Return FirstNonEmpty(SafeToString(billModel.Bill.receiptNo), SafeToString(billModel.Bill.BillNo))
    End Function

    ''' <summary>
    ''' Missing columns and DBNull give an empty string, which lets the resolvers probe several
    ''' alternative column names in turn.
    ''' </summary>
    Private Shared Function FieldText(dr As DataRow, columnName As String) As String
        If dr Is Nothing OrElse dr.Table Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) Then Return ""
        If Not dr.Table.Columns.Contains(columnName) Then Return ""
        If dr.IsNull(columnName) Then Return ""
        Return Convert.ToString(dr(columnName)).Trim()
    End Function

    Private Shared Sub EnsureColumn(table As DataTable, columnName As String, columnType As Type)
        If table Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) Then Return
        If table.Columns.Contains(columnName) Then Return
        table.Columns.Add(columnName, columnType)
    End Sub

    ''' <summary>
    ''' Looks only for a user table in the dbo schema, through OBJECT_ID with type 'U'.
    ''' </summary>
    Private Shared Function TableExists(con As SqlConnection, tableName As String) As Boolean
        If con Is Nothing OrElse String.IsNullOrWhiteSpace(tableName) Then Return False

        Using cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(@object_name, N'U') IS NULL THEN 0 ELSE 1 END;", con)
            cmd.Parameters.Add("@object_name", SqlDbType.NVarChar, 256).Value = "dbo." & tableName
            Return ConvertToBoolean(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' COL_LENGTH returns NULL when either the table or the column is absent, which maps to False.
    ''' </summary>
    Private Shared Function ColumnExists(con As SqlConnection, tableName As String, columnName As String) As Boolean
        If con Is Nothing OrElse String.IsNullOrWhiteSpace(tableName) OrElse String.IsNullOrWhiteSpace(columnName) Then Return False

        Using cmd As New SqlCommand(vbLf & "SELECT CASE WHEN COL_LENGTH(@table_name, @column_name) IS NULL THEN 0 ELSE 1 END;", con)
            cmd.Parameters.Add("@table_name", SqlDbType.NVarChar, 256).Value = "dbo." & tableName
            cmd.Parameters.Add("@column_name", SqlDbType.NVarChar, 128).Value = columnName
            Return ConvertToBoolean(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Returns the first value that is not null or whitespace, trimmed, e.g. ('', ' 12 ', '9')
    ''' gives '12'; all blank or no values gives an empty string.
    ''' </summary>
    Private Shared Function FirstNonEmpty(ParamArray values() As String) As String
        If values Is Nothing Then Return ""

        For Each value As String In values
            If Not String.IsNullOrWhiteSpace(value) Then
                Return value.Trim()
            End If
        Next

        Return ""
    End Function

    Private Shared Function SafeToString(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Accepts 'True'/'False' text or integers, so the 1/0 from the CASE queries becomes
    ''' True/False; anything else, including NULL, is False.
    ''' </summary>
    Private Shared Function ConvertToBoolean(value As Object) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then Return False

        Dim result As Boolean
        If Boolean.TryParse(Convert.ToString(value), result) Then
            Return result
        End If

        Dim numeric As Integer
        If Integer.TryParse(Convert.ToString(value), numeric) Then
            Return numeric <> 0
        End If

        Return False
    End Function
End Class

''' <summary>
''' Outcome of one resolver call. Success means something printable was settled on, RequiresArtifact
''' records whether the stored-artifact gate applied, UsedLegacy marks a fallback source, and QrPath
''' holds the image path or the existing QR value.
''' </summary>
Public NotInheritable Class ZatcaPrintQrResult
    Public Property Success As Boolean
    Public Property RequiresArtifact As Boolean
    Public Property UsedLegacy As Boolean
    Public Property Message As String
    Public Property QrPath As String
End Class
