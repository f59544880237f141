' Stores and reads the complimentary reason list in SQL Server through SqlClient, and builds a
' report of complimentary transactions. Each reason load, save, deactivate and report call first
' runs EnsureReasonMasterReady once it has an open connection. That method seeds function 53 in
' pos_function_master, then creates or repairs pos_complimentary_reason_master and inserts three
' default reasons. The seed step and the repair step each run in their own Serializable
' transaction, which is rolled back and rethrown on failure. Reason codes pass through
' NormalizeReasonCode before any lookup or write. EnsureComplimentaryRightsColumnReady is a
' separate public repair of the rights column on dbo.PosUserRights and is not called from this
' class.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Every member is Shared and the only constructor is private, so the class works as a static
''' module. Callers use the class name and never create an instance.
''' </summary>
Public NotInheritable Class PosComplimentaryRepository
    ''' <summary>
    ''' Prefix for codes that GenerateNextReasonCode creates. Only codes of this prefix followed by
    ''' exactly five digits count when the next number is worked out.
    ''' </summary>
    Private Const GeneratedReasonPrefix As String = "COMP"
    ''' <summary>
    ''' Value written to created_user_id on the default reasons that SeedDefaultReason inserts. It
    ''' marks those rows apart from rows saved by a user id.
    ''' </summary>
    Private Const DefaultReasonCreatedBy As String = "runtime_seed"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns the reasons as typed objects, ordered by sort_order, then English name, then code.
    ''' It leaves out inactive rows unless includeInactive is True. If GetConnection gives Nothing,
    ''' an empty list comes back with no error.
    ''' </summary>
    Public Shared Function LoadReasons(Optional includeInactive As Boolean = False) As List(Of PosComplimentaryReason)
        Dim rows As New List(Of PosComplimentaryReason)

        ' The connection is disposed at the end of the Using block. EnsureReasonMasterReady opens
        ' it if it is not already open.
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return rows
            ' Runs before the query, so on a database that lacks the table, the table is created
            ' and seeded and the default reasons come back on the first call.
            EnsureReasonMasterReady(con)

            ' The TOP 0 branch returns an empty result with the same column names and types when
            ' the table is missing. The reader then finds no rows instead of failing on an unknown
            ' object.
            Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    SELECT TOP 0
           CONVERT(varchar(50), '') AS reason_code,
           CONVERT(nvarchar(100), '') AS reason_en_name,
           CONVERT(nvarchar(100), '') AS reason_ar_name,
           CONVERT(bit, 0) AS requires_description,
           CONVERT(bit, 0) AS requires_manager_approval,
           CONVERT(bit, 0) AS inactive,
           CONVERT(int, 0) AS sort_order;
    RETURN;
END;

SELECT reason_code, reason_en_name, reason_ar_name, requires_description,
       requires_manager_approval, inactive, sort_order
FROM dbo.pos_complimentary_reason_master
WHERE (@includeInactive = 1 OR inactive = 0)
ORDER BY sort_order, reason_en_name, reason_code;", con)
                cmd.CommandType = CommandType.Text
                ' Passed as a bit, so True makes "@includeInactive = 1" hold for every row and
                ' False keeps only rows with inactive = 0.
                cmd.Parameters.Add("@includeInactive", SqlDbType.Bit).Value = includeInactive
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        ' Each column goes through the Safe* helpers, so a NULL name reads as "",
                        ' a NULL flag as False and a NULL sort_order as 0.
                        rows.Add(New PosComplimentaryReason With {
                            .ReasonCode = SafeString(dr("reason_code")),
                            .ReasonEnName = SafeString(dr("reason_en_name")),
                            .ReasonArName = SafeString(dr("reason_ar_name")),
                            .RequiresDescription = SafeBool(dr("requires_description")),
                            .RequiresManagerApproval = SafeBool(dr("requires_manager_approval")),
                            .Inactive = SafeBool(dr("inactive")),
                            .SortOrder = SafeInt(dr("sort_order"))
                        })
                    End While
                End Using
            End Using
        End Using

        Return rows
    End Function

    ''' <summary>
    ''' Same query as LoadReasons, returned as a DataTable for grid binding. Unlike LoadReasons, it
    ''' includes inactive rows by default. The table keeps its name and gets an empty result when
    ''' there is no connection.
    ''' </summary>
    Public Shared Function LoadReasonDataTable(Optional includeInactive As Boolean = True) As DataTable
        Dim table As New DataTable("pos_complimentary_reason_master")

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return table
            EnsureReasonMasterReady(con)

            Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    SELECT TOP 0
           CONVERT(varchar(50), '') AS reason_code,
           CONVERT(nvarchar(100), '') AS reason_en_name,
           CONVERT(nvarchar(100), '') AS reason_ar_name,
           CONVERT(bit, 0) AS requires_description,
           CONVERT(bit, 0) AS requires_manager_approval,
           CONVERT(bit, 0) AS inactive,
           CONVERT(int, 0) AS sort_order;
    RETURN;
END;

SELECT reason_code, reason_en_name, reason_ar_name, requires_description,
       requires_manager_approval, inactive, sort_order
FROM dbo.pos_complimentary_reason_master
WHERE (@includeInactive = 1 OR inactive = 0)
ORDER BY sort_order, reason_en_name, reason_code;", con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@includeInactive", SqlDbType.Bit).Value = includeInactive
                ' The adapter opens nothing here because the connection is already open, and Fill
                ' builds the columns from the result schema, including the TOP 0 fallback.
                Using adp As New SqlDataAdapter(cmd)
                    adp.Fill(table)
                End Using
            End Using
        End Using

        Return table
    End Function

    ''' <summary>
    ''' Looks up one reason by its normalized code, so " house " finds HOUSE. It returns Nothing for
    ''' a blank code, a missing connection or an unknown code, and inactive rows are returned as
    ''' well.
    ''' </summary>
    Public Shared Function LoadReason(reasonCode As String) As PosComplimentaryReason
        Dim normalizedCode = NormalizeReasonCode(reasonCode)
        If normalizedCode = "" Then Return Nothing

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return Nothing
            EnsureReasonMasterReady(con)

            Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    SELECT TOP 0
           CONVERT(varchar(50), '') AS reason_code,
           CONVERT(nvarchar(100), '') AS reason_en_name,
           CONVERT(nvarchar(100), '') AS reason_ar_name,
           CONVERT(bit, 0) AS requires_description,
           CONVERT(bit, 0) AS requires_manager_approval,
           CONVERT(bit, 0) AS inactive,
           CONVERT(int, 0) AS sort_order;
    RETURN;
END;

SELECT TOP 1 reason_code, reason_en_name, reason_ar_name, requires_description,
       requires_manager_approval, inactive, sort_order
FROM dbo.pos_complimentary_reason_master
WHERE reason_code = @reason_code;", con)
                cmd.CommandType = CommandType.Text
                ' The code is sent as varchar(50) to match the reason_code column, so the lookup
                ' compares like with like.
                cmd.Parameters.Add("@reason_code", SqlDbType.VarChar, 50).Value = normalizedCode
                Using dr = cmd.ExecuteReader()
                    ' Returning inside the nested Using blocks still disposes the reader, command
                    ' and connection.
                    If Not dr.Read() Then Return Nothing
                    Return New PosComplimentaryReason With {
                        .ReasonCode = SafeString(dr("reason_code")),
                        .ReasonEnName = SafeString(dr("reason_en_name")),
                        .ReasonArName = SafeString(dr("reason_ar_name")),
                        .RequiresDescription = SafeBool(dr("requires_description")),
                        .RequiresManagerApproval = SafeBool(dr("requires_manager_approval")),
                        .Inactive = SafeBool(dr("inactive")),
                        .SortOrder = SafeInt(dr("sort_order"))
                    }
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Inserts or updates one reason, keyed by its normalized code. The reason object must not be
    ''' Nothing and must have a non-blank English name. A blank code gets a generated COMP code,
    ''' which is written back to reason.ReasonCode. A missing connection raises
    ''' InvalidOperationException instead of returning quietly.
    ''' </summary>
    Public Shared Sub SaveReason(reason As PosComplimentaryReason, userId As String)
        If reason Is Nothing Then Throw New ArgumentNullException(NameOf(reason))

        ' Normalizes the code before the check, so "service recovery" is saved as SERVICE_RECOVERY
        ' and matches an existing row of that code.
        Dim reasonCode = NormalizeReasonCode(reason.ReasonCode)
        If String.IsNullOrWhiteSpace(reason.ReasonEnName) Then
            Throw New InvalidOperationException("English reason name is required.")
        End If

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Throw New InvalidOperationException("Database connection is not available.")
            EnsureReasonMasterReady(con)

            ' Serializable isolation together with the UPDLOCK, HOLDLOCK read in
            ' GenerateNextReasonCode makes two concurrent saves without a code take turns, so they
            ' cannot both compute the same next number.
            Using tran = con.BeginTransaction(IsolationLevel.Serializable)
                Try
                    If reasonCode = "" Then
                        ' Generation runs inside the same transaction as the insert, so the
                        ' generated code stays locked until commit.
                        reasonCode = GenerateNextReasonCode(con, tran)
                    End If

                    ' An existing code updates every editable field, including inactive, and sets
                    ' the modified_* columns. created_* is written only on insert. The RAISERROR
                    ' at severity 16 reaches .NET as a SqlException.
                    Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    RAISERROR('POS complimentary reason master table is not available.', 16, 1);
    RETURN;
END;

IF EXISTS (SELECT 1 FROM dbo.pos_complimentary_reason_master WHERE reason_code = @reason_code)
BEGIN
    UPDATE dbo.pos_complimentary_reason_master
       SET reason_en_name = @reason_en_name,
           reason_ar_name = @reason_ar_name,
           requires_description = @requires_description,
           requires_manager_approval = @requires_manager_approval,
           inactive = @inactive,
           sort_order = @sort_order,
           modified_user_id = @user_id,
           modified_datetime = GETDATE()
     WHERE reason_code = @reason_code;
END
ELSE
BEGIN
    INSERT INTO dbo.pos_complimentary_reason_master
        (reason_code, reason_en_name, reason_ar_name, requires_description, requires_manager_approval,
         inactive, sort_order, created_user_id, created_datetime)
    VALUES
        (@reason_code, @reason_en_name, @reason_ar_name, @requires_description, @requires_manager_approval,
         @inactive, @sort_order, @user_id, GETDATE());
END;", con, tran)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.Add("@reason_code", SqlDbType.VarChar, 50).Value = reasonCode
                        ' The English name is trimmed. The Arabic name and user id become DBNull
                        ' when blank, so NULL is stored instead of whitespace.
                        cmd.Parameters.Add("@reason_en_name", SqlDbType.NVarChar, 100).Value = reason.ReasonEnName.Trim()
                        cmd.Parameters.Add("@reason_ar_name", SqlDbType.NVarChar, 100).Value = DbNullableString(reason.ReasonArName)
                        cmd.Parameters.Add("@requires_description", SqlDbType.Bit).Value = reason.RequiresDescription
                        cmd.Parameters.Add("@requires_manager_approval", SqlDbType.Bit).Value = reason.RequiresManagerApproval
                        cmd.Parameters.Add("@inactive", SqlDbType.Bit).Value = reason.Inactive
                        cmd.Parameters.Add("@sort_order", SqlDbType.Int).Value = reason.SortOrder
                        cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = DbNullableString(userId)
                        cmd.ExecuteNonQuery()
                    End Using

                    ' Written back before commit so the caller sees the generated code. On an
                    ' exception the catch block rolls back and rethrows.
                    reason.ReasonCode = reasonCode
                    tran.Commit()
                Catch
                    ' A failed rollback, for example on an already broken connection, is swallowed
                    ' so that the original exception is the one rethrown.
                    Try
                        tran.Rollback()
                    Catch
                    End Try
                    Throw
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the next free COMPnnnnn code. It takes the highest five-digit number among existing
    ''' COMP codes and adds 1. For example, COMP00007 and COMP00012 give 13, padded to COMP00013.
    ''' With no match, ISNULL gives 0 + 1 = 1, so the result is COMP00001. Codes such as COMP123 or
    ''' COMPX0001 fail the LIKE pattern and are ignored. Reaching 99999 raises a "range is full"
    ''' error.
    ''' </summary>
    Private Shared Function GenerateNextReasonCode(con As SqlConnection, tran As SqlTransaction) As String
        Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    RAISERROR('POS complimentary reason master table is not available.', 16, 1);
    RETURN;
END;

DECLARE @next int;

SELECT @next = ISNULL(MAX(CAST(SUBSTRING(reason_code, LEN(@prefix) + 1, 5) AS int)), 0) + 1
FROM dbo.pos_complimentary_reason_master WITH (UPDLOCK, HOLDLOCK)
WHERE reason_code LIKE @prefix + '[0-9][0-9][0-9][0-9][0-9]';

IF @next > 99999
BEGIN
    RAISERROR('POS complimentary reason code range is full.', 16, 1);
    RETURN;
END;

SELECT @prefix + RIGHT('00000' + CONVERT(varchar(10), @next), 5);", con, tran)
            cmd.CommandType = CommandType.Text
            ' LEN(@prefix) + 1 is 5 for "COMP", so SUBSTRING reads the five digits after the
            ' prefix. RIGHT('00000' + '13', 5) then pads the number back to 00013.
            cmd.Parameters.Add("@prefix", SqlDbType.VarChar, 10).Value = GeneratedReasonPrefix
            Return Convert.ToString(cmd.ExecuteScalar())
        End Using
    End Function

    Public Shared Sub DeactivateReason(reasonCode As String, userId As String)
        Dim normalizedCode = NormalizeReasonCode(reasonCode)
        If normalizedCode = "" Then Throw New InvalidOperationException("Reason code is required.")

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Throw New InvalidOperationException("Database connection is not available.")
            EnsureReasonMasterReady(con)

            Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    RAISERROR('POS complimentary reason master table is not available.', 16, 1);
    RETURN;
END;

UPDATE dbo.pos_complimentary_reason_master
   SET inactive = 1,
       modified_user_id = @user_id,
       modified_datetime = GETDATE()
 WHERE reason_code = @reason_code;

IF @@ROWCOUNT = 0
BEGIN
    RAISERROR('Selected complimentary reason was not found.', 16, 1);
END;", con)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.Add("@reason_code", SqlDbType.VarChar, 50).Value = normalizedCode
                cmd.Parameters.Add("@user_id", SqlDbType.VarChar, 50).Value = DbNullableString(userId)
                ' The UPDATE is a single statement run without an explicit transaction.
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns complimentary transaction rows filtered by the given values. Any Nothing, blank or
    ''' non-positive shift filter means "no filter" for that field. If any required table is
    ''' missing, it throws and lists the missing objects.
    ''' </summary>
    Public Shared Function LoadReport(dateFrom As Date?, dateTo As Date?, shiftId As Integer?, posId As String, cashierId As String, customerId As String, itemCode As String, reasonCode As String) As DataTable
        Dim table As New DataTable("pos_complimentary_report")

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return table
            EnsureReasonMasterReady(con)
            ' Runs after EnsureReasonMasterReady, so the reason master check passes whenever that
            ' repair succeeded. The other five tables are never created here.
            EnsureReportBaseObjectsAvailable(con)

            ' The stored procedure is used only when both it and its view exist. Otherwise the
            ' inline query in FillReportFromBaseTables runs with the same filter parameters.
            If ReportProcedureIsAvailable(con) Then
                FillReportFromProcedure(table, con, dateFrom, dateTo, shiftId, posId, cashierId, customerId, itemCode, reasonCode)
            Else
                FillReportFromBaseTables(table, con, dateFrom, dateTo, shiftId, posId, cashierId, customerId, itemCode, reasonCode)
            End If
        End Using

        Return table
    End Function

    ''' <summary>
    ''' Makes dbo.PosUserRights.allow_pos_complimentary exist as a NOT NULL bit column with a
    ''' default of 0. A Nothing connection is ignored and a closed one is opened. Each step depends
    ''' on the one before: add the column, check its type, fill NULLs, make it NOT NULL, add a
    ''' default, confirm. Any failure rolls back all of them and rethrows.
    ''' </summary>
    Public Shared Sub EnsureComplimentaryRightsColumnReady(con As SqlConnection)
        If con Is Nothing Then Exit Sub
        If con.State <> ConnectionState.Open Then con.Open()

        Using tran = con.BeginTransaction(IsolationLevel.Serializable)
            Try
                Using cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(N'dbo.PosUserRights', N'U') IS NULL THEN 0 ELSE 1 END;", con, tran)
                    ' A missing rights table is an error instead of being created, because the
                    ' column is only added to an existing table.
                    If Convert.ToInt32(cmd.ExecuteScalar()) = 0 Then
                        Throw New InvalidOperationException("POS complimentary rights repair failed: dbo.PosUserRights is missing.")
                    End If
                End Using

                Dim complimentaryColumnExists As Boolean
                Using cmd As New SqlCommand("SELECT CASE WHEN COL_LENGTH(N'dbo.PosUserRights', N'allow_pos_complimentary') IS NULL THEN 0 ELSE 1 END;", con, tran)
                    complimentaryColumnExists = Convert.ToInt32(cmd.ExecuteScalar()) = 1
                End Using

                If Not complimentaryColumnExists Then
                    ' WITH VALUES writes 0 into existing rows as the column is added, so the NOT
                    ' NULL add works on a filled table. If the named default already exists
                    ' elsewhere in the schema, an unnamed default is used instead, since
                    ' constraint names must be unique.
                    Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.DF_PosUserRights_allow_pos_complimentary', N'D') IS NULL
BEGIN
    ALTER TABLE dbo.PosUserRights
        ADD allow_pos_complimentary bit NOT NULL
            CONSTRAINT DF_PosUserRights_allow_pos_complimentary DEFAULT ((0)) WITH VALUES;
END
ELSE
BEGIN
    ALTER TABLE dbo.PosUserRights
        ADD allow_pos_complimentary bit NOT NULL DEFAULT ((0)) WITH VALUES;
END;", con, tran)
                        cmd.CommandType = CommandType.Text
                        cmd.ExecuteNonQuery()
                    End Using
                End If

                ' Rejects a column already present with a system type other than 104, which the
                ' message reports as a non-bit column. This keeps the later ALTER to bit from
                ' silently converting some other type.
                Using cmd As New SqlCommand(
"
IF EXISTS
(
    SELECT 1
    FROM sys.columns
    WHERE object_id = OBJECT_ID(N'dbo.PosUserRights')
      AND name = N'allow_pos_complimentary'
      AND system_type_id <> 104
)
BEGIN
    RAISERROR('POS complimentary rights repair failed: dbo.PosUserRights.allow_pos_complimentary must be a bit column.', 16, 1);
    RETURN;
END;", con, tran)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using

                ' NULLs must be cleared before the following ALTER COLUMN ... NOT NULL, which
                ' would fail on any NULL row.
                Using cmd As New SqlCommand(
"
UPDATE dbo.PosUserRights
   SET allow_pos_complimentary = 0
 WHERE allow_pos_complimentary IS NULL;", con, tran)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using

                Using cmd As New SqlCommand(
"
IF EXISTS
(
    SELECT 1
    FROM sys.columns
    WHERE object_id = OBJECT_ID(N'dbo.PosUserRights')
      AND name = N'allow_pos_complimentary'
      AND is_nullable = 1
)
BEGIN
    ALTER TABLE dbo.PosUserRights ALTER COLUMN allow_pos_complimentary bit NOT NULL;
END;", con, tran)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using

                ' Adds a default only when the column has none. It uses the fixed name unless that
                ' name is already taken by another object.
                Using cmd As New SqlCommand(
"
IF NOT EXISTS
(
    SELECT 1
    FROM sys.default_constraints dc
    INNER JOIN sys.columns c ON c.object_id = dc.parent_object_id AND c.column_id = dc.parent_column_id
    WHERE dc.parent_object_id = OBJECT_ID(N'dbo.PosUserRights')
      AND c.name = N'allow_pos_complimentary'
)
BEGIN
    IF OBJECT_ID(N'dbo.DF_PosUserRights_allow_pos_complimentary', N'D') IS NULL
    BEGIN
        ALTER TABLE dbo.PosUserRights
            ADD CONSTRAINT DF_PosUserRights_allow_pos_complimentary DEFAULT ((0)) FOR allow_pos_complimentary;
    END
    ELSE
    BEGIN
        ALTER TABLE dbo.PosUserRights
            ADD DEFAULT ((0)) FOR allow_pos_complimentary;
    END;
END;", con, tran)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using

                ' Final guard so the commit never goes ahead without the column in place.
                Using cmd As New SqlCommand(
"
IF COL_LENGTH(N'dbo.PosUserRights', N'allow_pos_complimentary') IS NULL
BEGIN
    RAISERROR('POS complimentary rights repair failed: dbo.PosUserRights.allow_pos_complimentary is still missing.', 16, 1);
    RETURN;
END;", con, tran)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using

                tran.Commit()
            Catch
                Try
                    tran.Rollback()
                Catch
                End Try
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Makes row 53 of pos_function_master the Complimentary function. A Nothing connection is
    ''' ignored and a closed one is opened. The table and all twelve listed columns must exist. An
    ''' existing row 53 whose English and Arabic names both differ is treated as a clash and raises
    ''' an error. A row matching either name is renamed to both, and its blank styling columns are
    ''' filled.
    ''' </summary>
    Public Shared Sub EnsureComplimentaryFunctionMasterReady(con As SqlConnection)
        If con Is Nothing Then Exit Sub
        If con.State <> ConnectionState.Open Then con.Open()

        Using tran = con.BeginTransaction(IsolationLevel.Serializable)
            Try
                ' Row 53 is inserted with IDENTITY_INSERT turned on so the explicit id can be
                ' written. The CATCH block turns it back off, because it stays on for the session
                ' otherwise, then re-raises the original message. The UPDATE branch forces both
                ' names but uses ISNULL so that styling values already set are kept.
                Using cmd As New SqlCommand(
"
IF OBJECT_ID(N'dbo.pos_function_master', N'U') IS NULL
BEGIN
    RAISERROR('POS function master table is not available.', 16, 1);
    RETURN;
END;

IF COL_LENGTH(N'dbo.pos_function_master', N'function_id') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'function_en_name') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'function_ar_name') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'short_cut_key') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'function_icon') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'forecolor') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'backcolor') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'font_size') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'font_name') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'function_column_count') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'function_row_count') IS NULL
   OR COL_LENGTH(N'dbo.pos_function_master', N'font_style') IS NULL
BEGIN
    RAISERROR('POS function master table is missing required columns for Complimentary function 53.', 16, 1);
    RETURN;
END;

IF EXISTS
(
    SELECT 1
    FROM dbo.pos_function_master WITH (UPDLOCK, HOLDLOCK)
    WHERE function_id = 53
      AND ISNULL(LTRIM(RTRIM(CAST(function_en_name AS nvarchar(4000)))), N'') <> N'Complimentary'
      AND ISNULL(LTRIM(RTRIM(CAST(function_ar_name AS nvarchar(4000)))), N'') <> N'ضيافة'
)
BEGIN
    RAISERROR('POS function master seed failed: function_id 53 already exists with another meaning.', 16, 1);
    RETURN;
END;

IF NOT EXISTS (SELECT 1 FROM dbo.pos_function_master WITH (UPDLOCK, HOLDLOCK) WHERE function_id = 53)
BEGIN
    DECLARE @identity_insert_on bit;
    SET @identity_insert_on = 0;

    BEGIN TRY
        SET IDENTITY_INSERT dbo.pos_function_master ON;
        SET @identity_insert_on = 1;

        INSERT INTO dbo.pos_function_master
            (function_id, function_en_name, function_ar_name, short_cut_key, function_icon, forecolor, backcolor,
             font_size, font_name, function_column_count, function_row_count, font_style)
        VALUES
            (53, N'Complimentary', N'ضيافة', N'', NULL, N'-16777216', N'-2039584',
             N'10', N'Arial', NULL, NULL, NULL);

        SET IDENTITY_INSERT dbo.pos_function_master OFF;
        SET @identity_insert_on = 0;
    END TRY
    BEGIN CATCH
        IF @identity_insert_on = 1
        BEGIN
            SET IDENTITY_INSERT dbo.pos_function_master OFF;
        END;

        DECLARE @error_message nvarchar(4000);
        SET @error_message = ERROR_MESSAGE();
        RAISERROR(@error_message, 16, 1);
        RETURN;
    END CATCH;
END
ELSE
BEGIN
    UPDATE dbo.pos_function_master
       SET function_en_name = N'Complimentary',
           function_ar_name = N'ضيافة',
           short_cut_key = ISNULL(short_cut_key, N''),
           forecolor = ISNULL(forecolor, N'-16777216'),
           backcolor = ISNULL(backcolor, N'-2039584'),
           font_size = ISNULL(font_size, N'10'),
           font_name = ISNULL(font_name, N'Arial')
     WHERE function_id = 53;
END;", con, tran)
                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()
                End Using

                ' The commit is separate from the reason master transaction that follows in
                ' EnsureReasonMasterReady, so the function row stays even if the reason repair
                ' later fails.
                tran.Commit()
            Catch
                Try
                    tran.Rollback()
                Catch
                End Try
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Creates or repairs pos_complimentary_reason_master and seeds the default reasons. It runs on
    ''' every public reason or report call. Order matters: create the table, require reason_code,
    ''' add missing columns, backfill NULLs, reject blank or duplicate codes, tighten to NOT NULL,
    ''' add the primary key, then seed. Each step expects the previous one to have succeeded.
    ''' </summary>
    Private Shared Sub EnsureReasonMasterReady(con As SqlConnection)
        If con Is Nothing Then Exit Sub
        If con.State <> ConnectionState.Open Then con.Open()
        ' Runs first and commits on its own, before this method's transaction begins.
        EnsureComplimentaryFunctionMasterReady(con)

        Using tran = con.BeginTransaction(IsolationLevel.Serializable)
            Try
                ExecuteReasonMasterSql(con, tran,
"
IF OBJECT_ID(N'dbo.pos_complimentary_reason_master', N'U') IS NULL
BEGIN
    CREATE TABLE dbo.pos_complimentary_reason_master
    (
        reason_code varchar(50) NOT NULL,
        reason_en_name nvarchar(100) NOT NULL,
        reason_ar_name nvarchar(100) NULL,
        requires_description bit NOT NULL CONSTRAINT DF_pos_complimentary_reason_requires_description DEFAULT ((0)),
        requires_manager_approval bit NOT NULL CONSTRAINT DF_pos_complimentary_reason_requires_manager DEFAULT ((0)),
        inactive bit NOT NULL CONSTRAINT DF_pos_complimentary_reason_inactive DEFAULT ((0)),
        sort_order int NOT NULL CONSTRAINT DF_pos_complimentary_reason_sort_order DEFAULT ((0)),
        created_user_id varchar(50) NULL,
        created_datetime datetime NOT NULL CONSTRAINT DF_pos_complimentary_reason_created DEFAULT (GETDATE()),
        modified_user_id varchar(50) NULL,
        modified_datetime datetime NULL,
        CONSTRAINT PK_pos_complimentary_reason_master PRIMARY KEY CLUSTERED (reason_code)
    );
END;")

                ' A table that exists but has no reason_code cannot be repaired, because every
                ' key, lookup and seed depends on it.
                ExecuteReasonMasterSql(con, tran,
"
IF COL_LENGTH(N'dbo.pos_complimentary_reason_master', N'reason_code') IS NULL
BEGIN
    RAISERROR('POS complimentary reason master is installed with an invalid structure: reason_code is missing.', 16, 1);
    RETURN;
END;")

                ' Columns added to an existing table are created nullable or with WITH VALUES
                ' defaults, so the ALTER works on rows already present. Names and definitions are
                ' literal text spliced into the SQL.
                EnsureReasonMasterColumn(con, tran, "reason_en_name", "reason_en_name nvarchar(100) NULL")
                EnsureReasonMasterColumn(con, tran, "reason_ar_name", "reason_ar_name nvarchar(100) NULL")
                EnsureReasonMasterColumn(con, tran, "requires_description", "requires_description bit NOT NULL CONSTRAINT DF_pos_complimentary_reason_requires_description DEFAULT ((0)) WITH VALUES")
                EnsureReasonMasterColumn(con, tran, "requires_manager_approval", "requires_manager_approval bit NOT NULL CONSTRAINT DF_pos_complimentary_reason_requires_manager DEFAULT ((0)) WITH VALUES")
                EnsureReasonMasterColumn(con, tran, "inactive", "inactive bit NOT NULL CONSTRAINT DF_pos_complimentary_reason_inactive DEFAULT ((0)) WITH VALUES")
                EnsureReasonMasterColumn(con, tran, "sort_order", "sort_order int NOT NULL CONSTRAINT DF_pos_complimentary_reason_sort_order DEFAULT ((0)) WITH VALUES")
                EnsureReasonMasterColumn(con, tran, "created_user_id", "created_user_id varchar(50) NULL")
                EnsureReasonMasterColumn(con, tran, "created_datetime", "created_datetime datetime NOT NULL CONSTRAINT DF_pos_complimentary_reason_created DEFAULT (GETDATE()) WITH VALUES")
                EnsureReasonMasterColumn(con, tran, "modified_user_id", "modified_user_id varchar(50) NULL")
                EnsureReasonMasterColumn(con, tran, "modified_datetime", "modified_datetime datetime NULL")

                ' Backfills NULLs so the NOT NULL alters below succeed. A blank English name falls
                ' back to the reason's own code, so HOUSE with no name reads as HOUSE.
                ExecuteReasonMasterSql(con, tran,
"
UPDATE dbo.pos_complimentary_reason_master
   SET reason_en_name = reason_code
 WHERE reason_en_name IS NULL
    OR LTRIM(RTRIM(reason_en_name)) = N'';

UPDATE dbo.pos_complimentary_reason_master
   SET requires_description = 0
 WHERE requires_description IS NULL;

UPDATE dbo.pos_complimentary_reason_master
   SET requires_manager_approval = 0
 WHERE requires_manager_approval IS NULL;

UPDATE dbo.pos_complimentary_reason_master
   SET inactive = 0
 WHERE inactive IS NULL;

UPDATE dbo.pos_complimentary_reason_master
   SET sort_order = 0
 WHERE sort_order IS NULL;

UPDATE dbo.pos_complimentary_reason_master
   SET created_datetime = GETDATE()
 WHERE created_datetime IS NULL;")

                ' Blank or duplicate codes would make the primary key add fail, so they are
                ' reported by name here first and not repaired automatically.
                ExecuteReasonMasterSql(con, tran,
"
IF EXISTS (SELECT 1 FROM dbo.pos_complimentary_reason_master WHERE reason_code IS NULL OR LTRIM(RTRIM(reason_code)) = '')
BEGIN
    RAISERROR('POS complimentary reason master has blank reason codes.', 16, 1);
    RETURN;
END;

IF EXISTS
(
    SELECT reason_code
    FROM dbo.pos_complimentary_reason_master
    GROUP BY reason_code
    HAVING COUNT(*) > 1
)
BEGIN
    RAISERROR('POS complimentary reason master has duplicate reason codes.', 16, 1);
    RETURN;
END;")

                ExecuteReasonMasterSql(con, tran,
"
ALTER TABLE dbo.pos_complimentary_reason_master ALTER COLUMN reason_en_name nvarchar(100) NOT NULL;
ALTER TABLE dbo.pos_complimentary_reason_master ALTER COLUMN requires_description bit NOT NULL;
ALTER TABLE dbo.pos_complimentary_reason_master ALTER COLUMN requires_manager_approval bit NOT NULL;
ALTER TABLE dbo.pos_complimentary_reason_master ALTER COLUMN inactive bit NOT NULL;
ALTER TABLE dbo.pos_complimentary_reason_master ALTER COLUMN sort_order int NOT NULL;
ALTER TABLE dbo.pos_complimentary_reason_master ALTER COLUMN created_datetime datetime NOT NULL;")

                ' The key is added only when the table has no primary key of any name. The
                ' reason_code column is used in the code's own statements, which stay consistent
                ' with its single-row lookups.
                ExecuteReasonMasterSql(con, tran,
"
IF NOT EXISTS
(
    SELECT 1
    FROM sys.key_constraints
    WHERE parent_object_id = OBJECT_ID(N'dbo.pos_complimentary_reason_master')
      AND type = 'PK'
)
BEGIN
    ALTER TABLE dbo.pos_complimentary_reason_master
      ADD CONSTRAINT PK_pos_complimentary_reason_master PRIMARY KEY CLUSTERED (reason_code);
END;")

                ' Seeds insert only missing codes. Edits to these rows, including deactivation,
                ' survive later calls.
                SeedDefaultReason(con, tran, "HOUSE", "House Complimentary", "ضيافة من المحل", requiresDescription:=False, requiresManagerApproval:=False, sortOrder:=10)
                SeedDefaultReason(con, tran, "SERVICE_RECOVERY", "Service Recovery", "تعويض خدمة", requiresDescription:=True, requiresManagerApproval:=True, sortOrder:=20)
                SeedDefaultReason(con, tran, "MANAGEMENT", "Management Approval", "موافقة الإدارة", requiresDescription:=True, requiresManagerApproval:=True, sortOrder:=30)

                tran.Commit()
            Catch
                Try
                    tran.Rollback()
                Catch
                End Try
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Adds one column if COL_LENGTH finds it absent. columnName and columnDefinition are
    ''' concatenated straight into the SQL text, and every call in this class passes fixed literals.
    ''' </summary>
    Private Shared Sub EnsureReasonMasterColumn(con As SqlConnection, tran As SqlTransaction, columnName As String, columnDefinition As String)
        ExecuteReasonMasterSql(con, tran,
            "IF COL_LENGTH(N'dbo.pos_complimentary_reason_master', N'" & columnName & "') IS NULL" & vbCrLf &
            "BEGIN" & vbCrLf &
            "    ALTER TABLE dbo.pos_complimentary_reason_master ADD " & columnDefinition & ";" & vbCrLf &
            "END;")
    End Sub

    ''' <summary>
    ''' Inserts one active default reason unless its code already exists. UPDLOCK, HOLDLOCK keep the
    ''' existence check and the insert together, so two sessions seeding at once do not both insert.
    ''' </summary>
    Private Shared Sub SeedDefaultReason(con As SqlConnection, tran As SqlTransaction, reasonCode As String, reasonEnName As String, reasonArName As String, requiresDescription As Boolean, requiresManagerApproval As Boolean, sortOrder As Integer)
        Using cmd As New SqlCommand(
"
IF NOT EXISTS
(
    SELECT 1
    FROM dbo.pos_complimentary_reason_master WITH (UPDLOCK, HOLDLOCK)
    WHERE reason_code = @reason_code
)
BEGIN
    INSERT INTO dbo.pos_complimentary_reason_master
        (reason_code, reason_en_name, reason_ar_name, requires_description, requires_manager_approval,
         inactive, sort_order, created_user_id, created_datetime)
    VALUES
        (@reason_code, @reason_en_name, @reason_ar_name, @requires_description, @requires_manager_approval,
         0, @sort_order, @created_user_id, GETDATE());
END;", con, tran)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@reason_code", SqlDbType.VarChar, 50).Value = reasonCode
            cmd.Parameters.Add("@reason_en_name", SqlDbType.NVarChar, 100).Value = reasonEnName
            cmd.Parameters.Add("@reason_ar_name", SqlDbType.NVarChar, 100).Value = reasonArName
            cmd.Parameters.Add("@requires_description", SqlDbType.Bit).Value = requiresDescription
            cmd.Parameters.Add("@requires_manager_approval", SqlDbType.Bit).Value = requiresManagerApproval
            cmd.Parameters.Add("@sort_order", SqlDbType.Int).Value = sortOrder
            cmd.Parameters.Add("@created_user_id", SqlDbType.VarChar, 50).Value = DefaultReasonCreatedBy
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Runs a batch inside the caller's transaction. A severity-16 RAISERROR surfaces as a
    ''' SqlException, which the caller's catch turns into rollback and rethrow.
    ''' </summary>
    Private Shared Sub ExecuteReasonMasterSql(con As SqlConnection, tran As SqlTransaction, sql As String)
        Using cmd As New SqlCommand(sql, con, tran)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub FillReportFromProcedure(table As DataTable, con As SqlConnection, dateFrom As Date?, dateTo As Date?, shiftId As Integer?, posId As String, cashierId As String, customerId As String, itemCode As String, reasonCode As String)
        Using cmd As New SqlCommand("POS_Complimentary_Report", con)
            cmd.CommandType = CommandType.StoredProcedure
            AddReportFilterParameters(cmd, dateFrom, dateTo, shiftId, posId, cashierId, customerId, itemCode, reasonCode)
            cmd.Parameters.Add("@IncludeInactive", SqlDbType.Bit).Value = True
            cmd.Parameters.Add("@flag", SqlDbType.VarChar, 3).Value = "GR"
            Using adp As New SqlDataAdapter(cmd)
                adp.Fill(table)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Inline report used when the procedure or view is missing. Every string join and filter uses
    ''' COLLATE DATABASE_DEFAULT, so tables with different column collations compare without a
    ''' collation conflict error. Values on the complimentary row win over the bill's through
    ''' ISNULL, for shift, POS and sales date alike.
    ''' </summary>
    Private Shared Sub FillReportFromBaseTables(table As DataTable, con As SqlConnection, dateFrom As Date?, dateTo As Date?, shiftId As Integer?, posId As String, cashierId As String, customerId As String, itemCode As String, reasonCode As String)
        Using cmd As New SqlCommand(
"
SELECT
    ct.complimentary_id,
    ct.branch_code COLLATE DATABASE_DEFAULT AS branch_code,
    ct.bill_no,
    ct.tranid,
    ISNULL(ct.shift_id, bm.Shift_Id) AS shift_id,
    ISNULL(ct.pos_id COLLATE DATABASE_DEFAULT, bm.pos_id COLLATE DATABASE_DEFAULT) AS pos_id,
    ISNULL(ct.sales_date, bm.sales_date) AS sales_date,
    bm.Cust_Id COLLATE DATABASE_DEFAULT AS customer_code,
    cust.NAME COLLATE DATABASE_DEFAULT AS customer_name,
    bm.user_id COLLATE DATABASE_DEFAULT AS cashier_id,
    cashier.User_Name COLLATE DATABASE_DEFAULT AS cashier_name,
    ct.item_code COLLATE DATABASE_DEFAULT AS item_code,
    ct.barcode COLLATE DATABASE_DEFAULT AS barcode,
    item.name COLLATE DATABASE_DEFAULT AS item_name,
    item.ar_descr COLLATE DATABASE_DEFAULT AS item_ar_name,
    ct.unit COLLATE DATABASE_DEFAULT AS unit,
    ct.qty,
    ct.original_unit_price,
    ct.original_gross_amount,
    ct.complimentary_amount,
    ct.reason_code COLLATE DATABASE_DEFAULT AS reason_code,
    reason.reason_en_name COLLATE DATABASE_DEFAULT AS reason_en_name,
    reason.reason_ar_name COLLATE DATABASE_DEFAULT AS reason_ar_name,
    ct.manual_reason_description COLLATE DATABASE_DEFAULT AS manual_reason_description,
    ct.created_user_id COLLATE DATABASE_DEFAULT AS created_user_id,
    ct.created_datetime,
    ct.approved_user_id COLLATE DATABASE_DEFAULT AS approved_user_id,
    approver.User_Name COLLATE DATABASE_DEFAULT AS approved_user_name,
    ct.approved_datetime,
    ct.status COLLATE DATABASE_DEFAULT AS status
FROM dbo.pos_complimentary_tran AS ct
INNER JOIN dbo.Bill_Mast AS bm
    ON ct.bill_no = bm.Bill_no
   AND ct.branch_code COLLATE DATABASE_DEFAULT = bm.branch_code COLLATE DATABASE_DEFAULT
LEFT JOIN dbo.cust_master AS cust
    ON bm.Cust_Id COLLATE DATABASE_DEFAULT = cust.CODE COLLATE DATABASE_DEFAULT
LEFT JOIN dbo.UserMast AS cashier
    ON bm.user_id COLLATE DATABASE_DEFAULT = cashier.User_Id COLLATE DATABASE_DEFAULT
LEFT JOIN dbo.UserMast AS approver
    ON ct.approved_user_id COLLATE DATABASE_DEFAULT = approver.User_Id COLLATE DATABASE_DEFAULT
LEFT JOIN dbo.sc_mast AS item
    ON ct.item_code COLLATE DATABASE_DEFAULT = item.code COLLATE DATABASE_DEFAULT
LEFT JOIN dbo.pos_complimentary_reason_master AS reason
    ON ct.reason_code COLLATE DATABASE_DEFAULT = reason.reason_code COLLATE DATABASE_DEFAULT
WHERE ISNULL(bm.Cancled COLLATE DATABASE_DEFAULT, 'N') <> 'Y'
  AND ISNULL(bm.status COLLATE DATABASE_DEFAULT, 'P') = 'P'
  AND ISNULL(ct.status COLLATE DATABASE_DEFAULT, 'ACTIVE') = 'ACTIVE'
  AND (@DateFrom IS NULL OR ISNULL(ct.sales_date, bm.sales_date) >= @DateFrom)
  AND (@DateTo IS NULL OR ISNULL(ct.sales_date, bm.sales_date) < DATEADD(DAY, 1, @DateTo))
  AND (@ShiftId IS NULL OR ISNULL(ct.shift_id, bm.Shift_Id) = @ShiftId)
  AND (@POSId IS NULL OR ISNULL(ct.pos_id COLLATE DATABASE_DEFAULT, bm.pos_id COLLATE DATABASE_DEFAULT) = @POSId COLLATE DATABASE_DEFAULT)
  AND (@CashierId IS NULL OR bm.user_id COLLATE DATABASE_DEFAULT = @CashierId COLLATE DATABASE_DEFAULT)
  AND (@CustomerId IS NULL OR bm.Cust_Id COLLATE DATABASE_DEFAULT = @CustomerId COLLATE DATABASE_DEFAULT)
  AND (@ItemCode IS NULL OR ct.item_code COLLATE DATABASE_DEFAULT = @ItemCode COLLATE DATABASE_DEFAULT)
  AND (@ReasonCode IS NULL OR ct.reason_code COLLATE DATABASE_DEFAULT = @ReasonCode COLLATE DATABASE_DEFAULT)
ORDER BY ISNULL(ct.sales_date, bm.sales_date), ISNULL(ct.shift_id, bm.Shift_Id), ISNULL(ct.pos_id COLLATE DATABASE_DEFAULT, bm.pos_id COLLATE DATABASE_DEFAULT), ct.bill_no, ct.tranid;", con)
            ' It excludes bills with Cancled = 'Y', keeps only bills whose status is 'P' or NULL,
            ' and keeps only complimentary rows whose status is ACTIVE or NULL. The date range is
            ' inclusive of the whole dateTo day because of the "< dateTo + 1 day" test.
            cmd.CommandType = CommandType.Text
            AddReportFilterParameters(cmd, dateFrom, dateTo, shiftId, posId, cashierId, customerId, itemCode, reasonCode)
            Using adp As New SqlDataAdapter(cmd)
                adp.Fill(table)
            End Using
        End Using
    End Sub

    Private Shared Sub AddReportFilterParameters(cmd As SqlCommand, dateFrom As Date?, dateTo As Date?, shiftId As Integer?, posId As String, cashierId As String, customerId As String, itemCode As String, reasonCode As String)
        cmd.Parameters.Add("@DateFrom", SqlDbType.DateTime).Value = If(dateFrom.HasValue, CType(dateFrom.Value.Date, Object), DBNull.Value)
        cmd.Parameters.Add("@DateTo", SqlDbType.DateTime).Value = If(dateTo.HasValue, CType(dateTo.Value.Date, Object), DBNull.Value)
        cmd.Parameters.Add("@ShiftId", SqlDbType.Int).Value = If(shiftId.HasValue AndAlso shiftId.Value > 0, CType(shiftId.Value, Object), DBNull.Value)
        cmd.Parameters.Add("@POSId", SqlDbType.VarChar, 50).Value = DbNullableString(posId)
        cmd.Parameters.Add("@CashierId", SqlDbType.VarChar, 50).Value = DbNullableString(cashierId)
        cmd.Parameters.Add("@CustomerId", SqlDbType.VarChar, 50).Value = DbNullableString(customerId)
        cmd.Parameters.Add("@ItemCode", SqlDbType.VarChar, 50).Value = DbNullableString(itemCode)
        cmd.Parameters.Add("@ReasonCode", SqlDbType.VarChar, 50).Value = DbNullableString(reasonCode)
    End Sub

    ''' <summary>
    ''' Checks each table the inline report joins. It throws one InvalidOperationException naming
    ''' every missing table, not just the first one found.
    ''' </summary>
    Private Shared Sub EnsureReportBaseObjectsAvailable(con As SqlConnection)
        Dim missing As New List(Of String)
        AddMissingObject(missing, con, "dbo.pos_complimentary_tran", "U")
        AddMissingObject(missing, con, "dbo.pos_complimentary_reason_master", "U")
        AddMissingObject(missing, con, "dbo.Bill_Mast", "U")
        AddMissingObject(missing, con, "dbo.UserMast", "U")
        AddMissingObject(missing, con, "dbo.cust_master", "U")
        AddMissingObject(missing, con, "dbo.sc_mast", "U")

        If missing.Count = 0 Then Exit Sub
        Throw New InvalidOperationException("POS complimentary report database objects are not installed. Apply the current database upgrade package 2026.08.27.002-new-change. Missing: " & String.Join(", ", missing.ToArray()))
    End Sub

    ''' <summary>
    ''' Both the procedure (type P) and the view (type V) must exist for the procedure path to be
    ''' chosen.
    ''' </summary>
    Private Shared Function ReportProcedureIsAvailable(con As SqlConnection) As Boolean
        Return ObjectExists(con, "dbo.POS_Complimentary_Report", "P") AndAlso ObjectExists(con, "dbo.vw_POSComplimentary_Report", "V")
    End Function

    Private Shared Sub AddMissingObject(missing As List(Of String), con As SqlConnection, objectName As String, objectType As String)
        If Not ObjectExists(con, objectName, objectType) Then missing.Add(objectName)
    End Sub

    ''' <summary>
    ''' Returns False for a Nothing connection. Otherwise it opens the connection if needed and asks
    ''' OBJECT_ID with the given type code, so a table name checked as type P is reported as
    ''' missing.
    ''' </summary>
    Private Shared Function ObjectExists(con As SqlConnection, objectName As String, objectType As String) As Boolean
        If con Is Nothing Then Return False
        If con.State <> ConnectionState.Open Then con.Open()

        Using cmd As New SqlCommand("SELECT CASE WHEN OBJECT_ID(@object_name, @object_type) IS NULL THEN 0 ELSE 1 END;", con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.Add("@object_name", SqlDbType.NVarChar, 256).Value = objectName
            cmd.Parameters.Add("@object_type", SqlDbType.NVarChar, 2).Value = objectType
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Trims, upper-cases with invariant rules and turns each space into an underscore, so "
    ''' service recovery " becomes SERVICE_RECOVERY. Nothing becomes "", which callers treat as "no
    ''' code". Inner runs of spaces each become their own underscore.
    ''' </summary>
    Private Shared Function NormalizeReasonCode(value As String) As String
        Return (If(value, "")).Trim().ToUpperInvariant().Replace(" "c, "_"c)
    End Function

    ''' <summary>
    ''' NULL or DBNull becomes "". Other values are converted and trimmed, so padded char columns
    ''' come back without trailing spaces.
    ''' </summary>
    Private Shared Function SafeString(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' NULL or DBNull reads as False. A bit column arrives as Boolean and CBool passes it through.
    ''' </summary>
    Private Shared Function SafeBool(value As Object) As Boolean
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return False
        Return CBool(value)
    End Function

    ''' <summary>
    ''' NULL or DBNull reads as 0. Val parses the leading number of the text, so "12abc" gives 12
    ''' and "abc" gives 0, and CInt rounds "12.5" to 12 by banker's rounding.
    ''' </summary>
    Private Shared Function SafeInt(value As Object) As Integer
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
        Return CInt(Val(Convert.ToString(value)))
    End Function

    ''' <summary>
    ''' Nothing, "" and all-whitespace become DBNull, so the column stores NULL and report filters
    ''' are switched off. Other values are trimmed before being sent.
    ''' </summary>
    Private Shared Function DbNullableString(value As String) As Object
        If String.IsNullOrWhiteSpace(value) Then Return DBNull.Value
        Return value.Trim()
    End Function
End Class
