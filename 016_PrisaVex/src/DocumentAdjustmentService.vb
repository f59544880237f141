' Stores document adjustments against a document identified by side, type and reference, keeps a
' master of adjustment types that supplies their defaults, and turns adjustment rows into document
' totals. Every database method first runs EnsureTables on the same connection and transaction, so
' the two tables exist before any read or write. SaveDocumentAdjustments replaces a document's
' rows wholesale, after which ApplySalesHeaderTotals can fold them into the sales header in SQL.
' CalculateSummary and ApplySummaryToDocument do the same totalling in memory. IsPercent, KindOf
' and EffectiveAmountLc are the shared rules that decide a row's mode, kind and local amount in
' every one of these paths.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Namespace Global.LanriDex

    ''' <summary>
    ''' Reads and writes document adjustments (doc_adjustment_trans) and their types
    ''' (doc_adjustment_type_master), and works out their totals. The tables are created on first
    ''' use when the database lacks them. Amounts are local currency unless named Fc.
    ''' </summary>
    Public NotInheritable Class DocumentAdjustmentService
        ''' <summary>
        ''' Only shared members exist, so the private constructor keeps the class from being
        ''' instantiated.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' The three processing kinds CalculateSummary separates; the document kind's text must
        ''' match the table default and the literal the header update filters on.
        ''' </summary>
        Private Const KindDocument As String = "DOCUMENT_ADJUSTMENT"
        Private Const KindSettlement As String = "SETTLEMENT_ADJUSTMENT"
        Private Const KindLandedCost As String = "LANDED_COST"

        ''' <summary>
        ''' Each table is created only when OBJECT_ID finds none, and an existing table is never
        ''' altered, so a column added to this script reaches only databases that do not yet have
        ''' the table.
        ''' </summary>
        Private Const EnsureTablesSql As String =
    "IF OBJECT_ID(N'dbo.doc_adjustment_type_master', N'U') IS NULL
    CREATE TABLE dbo.doc_adjustment_type_master (
        adjustment_type_code varchar(50) NOT NULL PRIMARY KEY,
        name_en nvarchar(100) NULL,
        name_ar nvarchar(100) NULL,
        default_processing_kind varchar(30) NOT NULL DEFAULT('DOCUMENT_ADJUSTMENT'),
        default_effect_sign smallint NOT NULL DEFAULT(1),
        default_calc_mode varchar(10) NOT NULL DEFAULT('AMOUNT'),
        tax_behavior varchar(30) NULL,
        affects_tax_base bit NOT NULL DEFAULT(0),
        affects_document_total bit NOT NULL DEFAULT(1),
        affects_net_due bit NOT NULL DEFAULT(1),
        affects_inventory_cost bit NOT NULL DEFAULT(0),
        allow_landed_cost bit NOT NULL DEFAULT(0),
        default_allocation_method varchar(20) NULL,
        posting_acc_ref varchar(50) NULL,
        contra_acc_ref varchar(50) NULL,
        active bit NOT NULL DEFAULT(1),
        sort_order int NOT NULL DEFAULT(0),
        updated_by varchar(50) NULL,
        updated_at datetime NULL);
    IF OBJECT_ID(N'dbo.doc_adjustment_trans', N'U') IS NULL
    CREATE TABLE dbo.doc_adjustment_trans (
        adjustment_id bigint IDENTITY(1,1) NOT NULL PRIMARY KEY,
        doc_side varchar(20) NOT NULL,
        doc_type varchar(20) NOT NULL,
        doc_ref varchar(50) NOT NULL,
        branch_code varchar(50) NULL,
        adjustment_type_code varchar(50) NOT NULL,
        processing_kind varchar(30) NOT NULL,
        effect_sign smallint NOT NULL,
        calc_mode varchar(10) NOT NULL,
        percent_value decimal(18,3) NOT NULL DEFAULT(0),
        amount_fc decimal(18,3) NOT NULL DEFAULT(0),
        amount_lc decimal(18,3) NOT NULL DEFAULT(0),
        tax_amt_fc decimal(18,3) NOT NULL DEFAULT(0),
        tax_amt_lc decimal(18,3) NOT NULL DEFAULT(0),
        base_amount_fc decimal(18,3) NOT NULL DEFAULT(0),
        base_amount_lc decimal(18,3) NOT NULL DEFAULT(0),
        currency_code varchar(10) NULL,
        currency_rate decimal(18,6) NOT NULL DEFAULT(1),
        allocation_method varchar(20) NULL,
        posting_acc_ref varchar(50) NULL,
        contra_acc_ref varchar(50) NULL,
        narration nvarchar(500) NULL,
        status varchar(20) NULL,
        created_by varchar(50) NULL,
        created_at datetime NOT NULL DEFAULT(GETDATE()));"

        ''' <summary>
        ''' Shared by the SELECT in LoadTypes and the INSERT in SaveAdjustmentType; its column order
        ''' must stay in step with that INSERT's VALUES list.
        ''' </summary>
        Private Const TypeColumns As String =
            "adjustment_type_code, name_en, name_ar, default_processing_kind, default_effect_sign, default_calc_mode, tax_behavior, " &
            "affects_tax_base, affects_document_total, affects_net_due, affects_inventory_cost, allow_landed_cost, " &
            "default_allocation_method, posting_acc_ref, contra_acc_ref, active, sort_order"

        ''' <summary>
        ''' Called at the top of every database method, so each call costs one extra round trip
        ''' running the create-if-missing batch.
        ''' </summary>
        Private Shared Sub EnsureTables(con As SqlConnection, Optional tr As SqlTransaction = Nothing)
            ' Opens a closed connection and leaves it open; the caller still owns closing it.
            If con.State <> ConnectionState.Open Then con.Open()
            Using cmd As New SqlCommand(EnsureTablesSql, con, tr)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>The active types, for the adjustments grid.</summary>
        Public Shared Function LoadAdjustmentTypes(con As SqlConnection) As List(Of DocumentAdjustmentType)
            Return LoadTypes(con, False)
        End Function

        ''' <summary>Every type, active or not, for the type master screen.</summary>
        Public Shared Function LoadAllAdjustmentTypes(con As SqlConnection) As List(Of DocumentAdjustmentType)
            Return LoadTypes(con, True)
        End Function

        ''' <summary>
        ''' Backs both public loaders; includeInactive decides whether inactive types are returned.
        ''' </summary>
        Private Shared Function LoadTypes(con As SqlConnection, includeInactive As Boolean) As List(Of DocumentAdjustmentType)
            Dim rows As New List(Of DocumentAdjustmentType)
            ' A missing connection yields an empty list rather than an error, so the grid simply
            ' shows no types.
            If con Is Nothing Then Return rows
            ' Runs before the SELECT so a database without the master table returns no rows
            ' instead of failing.
            EnsureTables(con)
            Using cmd As New SqlCommand("SELECT " & TypeColumns & " FROM dbo.doc_adjustment_type_master " &
                                        "WHERE (@all = 1 OR active = 1) ORDER BY sort_order, name_en, adjustment_type_code", con)
                ' With @all = 1 the active filter is bypassed; with 0 only rows having active = 1
                ' come back, ordered by sort_order, then English name, then code.
                cmd.Parameters.Add("@all", SqlDbType.Bit).Value = includeInactive
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        ' Every column goes through ValueParse, so nullable columns such as
                        ' name_ar or tax_behavior are read without DBNull errors.
                        rows.Add(New DocumentAdjustmentType With {
                            .AdjustmentTypeCode = ValueParse.ToStr(dr("adjustment_type_code")),
                            .NameEn = ValueParse.ToStr(dr("name_en")),
                            .NameAr = ValueParse.ToStr(dr("name_ar")),
                            .DefaultProcessingKind = ValueParse.ToStr(dr("default_processing_kind")),
                            .DefaultEffectSign = ValueParse.ToInt(dr("default_effect_sign")),
                            .DefaultCalcMode = ValueParse.ToStr(dr("default_calc_mode")),
                            .TaxBehavior = ValueParse.ToStr(dr("tax_behavior")),
                            .AffectsTaxBase = ValueParse.ToBool(dr("affects_tax_base")),
                            .AffectsDocumentTotal = ValueParse.ToBool(dr("affects_document_total")),
                            .AffectsNetDue = ValueParse.ToBool(dr("affects_net_due")),
                            .AffectsInventoryCost = ValueParse.ToBool(dr("affects_inventory_cost")),
                            .AllowLandedCost = ValueParse.ToBool(dr("allow_landed_cost")),
                            .DefaultAllocationMethod = ValueParse.ToStr(dr("default_allocation_method")),
                            .PostingAccRef = ValueParse.ToStr(dr("posting_acc_ref")),
                            .ContraAccRef = ValueParse.ToStr(dr("contra_acc_ref")),
                            .Active = ValueParse.ToBool(dr("active")),
                            .SortOrder = ValueParse.ToInt(dr("sort_order"))})
                    End While
                End Using
            End Using
            Return rows
        End Function

        ''' <summary>
        ''' Inserts the type, or updates it when its code exists. The role is part of the screen's
        ''' call; the master records only the user.
        ''' </summary>
        Public Shared Sub SaveAdjustmentType(con As SqlConnection, tr As SqlTransaction, record As DocumentAdjustmentType, userId As String, role As String)
            ' Fails before touching the database when there is nothing to save.
            If record Is Nothing Then Throw New ArgumentNullException(NameOf(record))
            ' Runs on the caller's transaction so the table check and the upsert share the same
            ' transaction.
            EnsureTables(con, tr)
            ' One batch decides insert or update by whether the code already exists, so saving an
            ' existing code overwrites all its defaults and stamps updated_by and updated_at.
            Using cmd As New SqlCommand(
    "IF EXISTS (SELECT 1 FROM dbo.doc_adjustment_type_master WHERE adjustment_type_code = @code)
        UPDATE dbo.doc_adjustment_type_master SET name_en = @name_en, name_ar = @name_ar,
            default_processing_kind = @kind, default_effect_sign = @sign, default_calc_mode = @mode,
            tax_behavior = @tax_behavior, affects_tax_base = @tax_base, affects_document_total = @doc_total,
            affects_net_due = @net_due, affects_inventory_cost = @inv_cost, allow_landed_cost = @landed,
            default_allocation_method = @allocation, posting_acc_ref = @posting, contra_acc_ref = @contra,
            active = @active, sort_order = @sort, updated_by = @user, updated_at = GETDATE()
        WHERE adjustment_type_code = @code
    ELSE
        INSERT INTO dbo.doc_adjustment_type_master (" & TypeColumns & ", updated_by, updated_at)
        VALUES (@code, @name_en, @name_ar, @kind, @sign, @mode, @tax_behavior, @tax_base, @doc_total, @net_due,
            @inv_cost, @landed, @allocation, @posting, @contra, @active, @sort, @user, GETDATE());", con, tr)
                With cmd.Parameters
                    ' Null strings are stored as empty text here and below, so the columns receive
                    ' empty strings rather than NULL.
                    .Add("@code", SqlDbType.VarChar, 50).Value = If(record.AdjustmentTypeCode, "")
                    .Add("@name_en", SqlDbType.NVarChar, 100).Value = If(record.NameEn, "")
                    .Add("@name_ar", SqlDbType.NVarChar, 100).Value = If(record.NameAr, "")
                    ' A type with no processing kind is saved as DOCUMENT_ADJUSTMENT, the same
                    ' default the table declares.
                    .Add("@kind", SqlDbType.VarChar, 30).Value = If(record.DefaultProcessingKind, KindDocument)
                    ' The sign is stored as -1 or 1 only: any negative value becomes -1, and 0 or
                    ' any positive value becomes 1.
                    .Add("@sign", SqlDbType.SmallInt).Value = If(record.DefaultEffectSign < 0, -1, 1)
                    ' A type with no calculation mode is saved as AMOUNT.
                    .Add("@mode", SqlDbType.VarChar, 10).Value = If(record.DefaultCalcMode, "AMOUNT")
                    .Add("@tax_behavior", SqlDbType.VarChar, 30).Value = If(record.TaxBehavior, "")
                    .Add("@tax_base", SqlDbType.Bit).Value = record.AffectsTaxBase
                    .Add("@doc_total", SqlDbType.Bit).Value = record.AffectsDocumentTotal
                    .Add("@net_due", SqlDbType.Bit).Value = record.AffectsNetDue
                    .Add("@inv_cost", SqlDbType.Bit).Value = record.AffectsInventoryCost
                    .Add("@landed", SqlDbType.Bit).Value = record.AllowLandedCost
                    .Add("@allocation", SqlDbType.VarChar, 20).Value = If(record.DefaultAllocationMethod, "")
                    .Add("@posting", SqlDbType.VarChar, 50).Value = If(record.PostingAccRef, "")
                    .Add("@contra", SqlDbType.VarChar, 50).Value = If(record.ContraAccRef, "")
                    .Add("@active", SqlDbType.Bit).Value = record.Active
                    .Add("@sort", SqlDbType.Int).Value = record.SortOrder
                    .Add("@user", SqlDbType.VarChar, 50).Value = If(userId, "")
                End With
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>Marks the type inactive; saved documents keep their rows.</summary>
        Public Shared Sub DeactivateAdjustmentType(con As SqlConnection, tr As SqlTransaction, code As String, userId As String, role As String)
            ' Uses the caller's transaction, like the save, so deactivation can be rolled back
            ' with the rest of the screen's work.
            EnsureTables(con, tr)
            ' A code that does not exist updates no row and raises no error.
            Using cmd As New SqlCommand("UPDATE dbo.doc_adjustment_type_master SET active = 0, updated_by = @user, updated_at = GETDATE() " &
                                        "WHERE adjustment_type_code = @code", con, tr)
                cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = If(code, "")
                cmd.Parameters.Add("@user", SqlDbType.VarChar, 50).Value = If(userId, "")
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>The saved adjustments of one document, in the order they were saved.</summary>
        Public Shared Function LoadAdjustments(con As SqlConnection, docSide As String, docType As String, docRef As String) As List(Of DocumentAdjustment)
            Dim rows As New List(Of DocumentAdjustment)
            ' A blank document reference returns an empty list without querying, so an unsaved
            ' document shows no adjustments.
            If con Is Nothing OrElse String.IsNullOrWhiteSpace(docRef) Then Return rows
            ' Creates the tables if absent so that loading a document on a fresh database returns
            ' an empty list rather than failing.
            EnsureTables(con)
            Using cmd As New SqlCommand(
    "SELECT adjustment_id, doc_side, doc_type, doc_ref, adjustment_type_code, processing_kind, effect_sign, calc_mode,
        percent_value, amount_fc, amount_lc, tax_amt_fc, tax_amt_lc, base_amount_fc, base_amount_lc, currency_code,
        currency_rate, allocation_method, posting_acc_ref, contra_acc_ref, narration, status
    FROM dbo.doc_adjustment_trans
    WHERE doc_side = @side AND doc_type = @type AND doc_ref = @ref
    ORDER BY adjustment_id", con)
                cmd.Parameters.Add("@side", SqlDbType.VarChar, 20).Value = If(docSide, "")
                cmd.Parameters.Add("@type", SqlDbType.VarChar, 20).Value = If(docType, "")
                ' Safe to pass directly because the blank case already returned above.
                cmd.Parameters.Add("@ref", SqlDbType.VarChar, 50).Value = docRef
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        rows.Add(New DocumentAdjustment With {
                            .AdjustmentId = CLng(dr("adjustment_id")),
                            .DocSide = ValueParse.ToStr(dr("doc_side")),
                            .DocType = ValueParse.ToStr(dr("doc_type")),
                            .DocRef = ValueParse.ToStr(dr("doc_ref")),
                            .AdjustmentTypeCode = ValueParse.ToStr(dr("adjustment_type_code")),
                            .ProcessingKind = ValueParse.ToStr(dr("processing_kind")),
                            .EffectSign = ValueParse.ToInt(dr("effect_sign")),
                            .CalcMode = ValueParse.ToStr(dr("calc_mode")),
                            .PercentValue = ValueParse.ToDec(dr("percent_value")),
                            .AmountFc = ValueParse.ToDec(dr("amount_fc")),
                            .AmountLc = ValueParse.ToDec(dr("amount_lc")),
                            .TaxAmountFc = ValueParse.ToDec(dr("tax_amt_fc")),
                            .TaxAmountLc = ValueParse.ToDec(dr("tax_amt_lc")),
                            .BaseAmountFc = ValueParse.ToDec(dr("base_amount_fc")),
                            .BaseAmountLc = ValueParse.ToDec(dr("base_amount_lc")),
                            .CurrencyCode = ValueParse.ToStr(dr("currency_code")),
                            .CurrencyRate = ValueParse.ToDec(dr("currency_rate")),
                            .AllocationMethod = ValueParse.ToStr(dr("allocation_method")),
                            .PostingAccRef = ValueParse.ToStr(dr("posting_acc_ref")),
                            .ContraAccRef = ValueParse.ToStr(dr("contra_acc_ref")),
                            .Narration = ValueParse.ToStr(dr("narration")),
                            .Status = ValueParse.ToStr(dr("status"))})
                    End While
                End Using
            End Using
            Return rows
        End Function

        ''' <summary>
        ''' Replaces the saved adjustments of the document with the given list, on the command's
        ''' connection and transaction. A PERCENT row is stored with the amount its percent gives.
        ''' Rows take the document's status when one is given. The role is part of the caller's
        ''' signature; rows record only the user.
        ''' </summary>
        Public Shared Sub SaveDocumentAdjustments(cmd As SqlCommand, docSide As String, docType As String, docRef As String,
                                                  branchCode As String, currencyCode As String, currencyRate As Decimal,
                                                  adjustments As IEnumerable(Of DocumentAdjustment), userId As String,
                                                  role As String, status As String)
            ' Runs on the caller's command connection and transaction, so the delete and inserts
            ' below commit or roll back together with the rest of the document save.
            EnsureTables(cmd.Connection, cmd.Transaction)
            ' The document rate falls back to 1 when zero or negative, so the divisions below
            ' never divide by zero.
            Dim rate As Decimal = If(currencyRate <= 0D, 1D, currencyRate)

            ' The caller's command is reused, so its earlier parameters are cleared first;
            ' afterwards it is left holding this method's INSERT text and parameters.
            cmd.Parameters.Clear()
            cmd.CommandText = "DELETE FROM dbo.doc_adjustment_trans WHERE doc_side = @side AND doc_type = @type AND doc_ref = @ref"
            cmd.Parameters.Add("@side", SqlDbType.VarChar, 20).Value = If(docSide, "")
            cmd.Parameters.Add("@type", SqlDbType.VarChar, 20).Value = If(docType, "")
            cmd.Parameters.Add("@ref", SqlDbType.VarChar, 50).Value = If(docRef, "")
            ' The delete runs before the null check, so passing Nothing removes every saved
            ' adjustment of the document.
            cmd.ExecuteNonQuery()
            ' With no list there is nothing to insert after the old rows are gone.
            If adjustments Is Nothing Then Return

            cmd.CommandText =
    "INSERT INTO dbo.doc_adjustment_trans (doc_side, doc_type, doc_ref, branch_code, adjustment_type_code, processing_kind,
        effect_sign, calc_mode, percent_value, amount_fc, amount_lc, tax_amt_fc, tax_amt_lc, base_amount_fc, base_amount_lc,
        currency_code, currency_rate, allocation_method, posting_acc_ref, contra_acc_ref, narration, status, created_by)
    VALUES (@side, @type, @ref, @branch, @code, @kind, @sign, @mode, @percent, @amount_fc, @amount_lc, @tax_fc, @tax_lc,
        @base_fc, @base_lc, @currency, @rate, @allocation, @posting, @contra, @narration, @status, @user)"
            ' Parameters are declared once and only their values change per row, so the same
            ' command executes once per adjustment.
            Dim p = cmd.Parameters
            p.Add("@branch", SqlDbType.VarChar, 50)
            p.Add("@code", SqlDbType.VarChar, 50)
            p.Add("@kind", SqlDbType.VarChar, 30)
            p.Add("@sign", SqlDbType.SmallInt)
            p.Add("@mode", SqlDbType.VarChar, 10)
            ' Precision 18 with scale 3, and scale 6 for the rate, matches the decimal columns of
            ' doc_adjustment_trans.
            For Each name In {"@percent", "@amount_fc", "@amount_lc", "@tax_fc", "@tax_lc", "@base_fc", "@base_lc", "@rate"}
                Dim d = p.Add(name, SqlDbType.Decimal)
                d.Precision = 18
                d.Scale = CByte(If(name = "@rate", 6, 3))
            Next
            p.Add("@currency", SqlDbType.VarChar, 10)
            p.Add("@allocation", SqlDbType.VarChar, 20)
            p.Add("@posting", SqlDbType.VarChar, 50)
            p.Add("@contra", SqlDbType.VarChar, 50)
            p.Add("@narration", SqlDbType.NVarChar, 500)
            p.Add("@status", SqlDbType.VarChar, 20)
            ' The user is the same for every row, so it is set once outside the loop.
            p.Add("@user", SqlDbType.VarChar, 50).Value = If(userId, "")

            For Each adj In adjustments
                ' Null rows and rows without a type code are skipped silently rather than
                ' rejected.
                If adj Is Nothing OrElse String.IsNullOrWhiteSpace(adj.AdjustmentTypeCode) Then Continue For
                ' A row's own positive rate wins; otherwise it takes the document rate, which is
                ' itself at least 1 when unset.
                Dim rowRate As Decimal = If(adj.CurrencyRate <= 0D, rate, adj.CurrencyRate)
                ' For a PERCENT row with a base this is recomputed from base and percent, so any
                ' amount typed on the row is replaced.
                Dim amountLc As Decimal = EffectiveAmountLc(adj)
                ' A PERCENT row's FC amount is derived from the LC amount, e.g. LC 10.000 at rate
                ' 2 gives 5.000; an AMOUNT row keeps its own FC magnitude.
                Dim amountFc As Decimal = If(IsPercent(adj), Math.Round(amountLc / rowRate, 3, MidpointRounding.AwayFromZero), Math.Abs(adj.AmountFc))
                p("@branch").Value = If(branchCode, "")
                p("@code").Value = adj.AdjustmentTypeCode
                p("@kind").Value = KindOf(adj)
                ' Signs are normalised to -1 or 1 and amounts below are stored as magnitudes, so
                ' direction lives only in effect_sign.
                p("@sign").Value = If(adj.EffectSign < 0, -1, 1)
                ' A row marked PERCENT but with a zero percent fails IsPercent and is stored as
                ' AMOUNT.
                p("@mode").Value = If(IsPercent(adj), "PERCENT", "AMOUNT")
                p("@percent").Value = Math.Abs(adj.PercentValue)
                p("@amount_fc").Value = amountFc
                p("@amount_lc").Value = amountLc
                p("@tax_fc").Value = Math.Abs(adj.TaxAmountFc)
                p("@tax_lc").Value = Math.Abs(adj.TaxAmountLc)
                p("@base_fc").Value = Math.Abs(adj.BaseAmountFc)
                p("@base_lc").Value = Math.Abs(adj.BaseAmountLc)
                p("@currency").Value = If(String.IsNullOrWhiteSpace(adj.CurrencyCode), If(currencyCode, ""), adj.CurrencyCode)
                p("@rate").Value = rowRate
                p("@allocation").Value = If(adj.AllocationMethod, "")
                p("@posting").Value = If(adj.PostingAccRef, "")
                p("@contra").Value = If(adj.ContraAccRef, "")
                p("@narration").Value = If(adj.Narration, "")
                ' A non-blank document status overrides each row's own status; otherwise the row's
                ' status, or empty text, is kept.
                p("@status").Value = If(String.IsNullOrWhiteSpace(status), If(adj.Status, ""), status)
                cmd.ExecuteNonQuery()
            Next
        End Sub

        ''' <summary>
        ''' Sets the SO_IN_HEADER totals of the document from its saved lines plus its saved document
        ''' adjustments: BASE_AMT and TRAN_AMT are the line nets plus the adjustments' amount and tax,
        ''' vat_amt adds their tax, DISC_AMT adds the adjustments that lower the document.
        ''' </summary>
        Public Shared Sub ApplySalesHeaderTotals(cmd As SqlCommand, docRef As String)
            ' Like the save, this uses the command's connection and transaction, so it sees the
            ' adjustment rows just written in that transaction.
            EnsureTables(cmd.Connection, cmd.Transaction)
            cmd.Parameters.Clear()
            ' Example: lines net 1000, VAT 150, discount 20; adjustments +50 with tax 7.5 and -30
            ' with no tax give impact 27.5, so BASE_AMT and TRAN_AMT 1027.5, vat_amt 157.5,
            ' DISC_AMT 50. Aggregates with ISNULL always yield one row, so a document with no
            ' lines or adjustments gets zeros.
            cmd.CommandText =
    "UPDATE h SET
        BASE_AMT = l.net_amt + a.impact_amt,
        TRAN_AMT = l.net_amt + a.impact_amt,
        vat_amt = l.vat_amt + a.tax_amt,
        DISC_AMT = l.disc_amt + a.disc_amt
    FROM SO_IN_HEADER h
    CROSS APPLY (SELECT ISNULL(SUM(d.LOC_TOT_AMT), 0) AS net_amt, ISNULL(SUM(d.vat_amt), 0) AS vat_amt,
                        ISNULL(SUM(d.total_line_discount), 0) AS disc_amt
                 FROM SO_IN_DETAIL d WHERE d.DOC_REF = h.DOC_REF) l
    CROSS APPLY (SELECT ISNULL(SUM(CASE WHEN t.effect_sign < 0 THEN -1 ELSE 1 END * (ABS(t.amount_lc) + ABS(t.tax_amt_lc))), 0) AS impact_amt,
                        ISNULL(SUM(CASE WHEN t.effect_sign < 0 THEN -1 ELSE 1 END * ABS(t.tax_amt_lc)), 0) AS tax_amt,
                        ISNULL(SUM(CASE WHEN t.effect_sign < 0 THEN ABS(t.amount_lc) ELSE 0 END), 0) AS disc_amt
                 FROM dbo.doc_adjustment_trans t
                 WHERE t.doc_side = 'SALES' AND t.doc_type = h.DOC_TYPE AND t.doc_ref = h.DOC_REF
                   AND t.processing_kind = 'DOCUMENT_ADJUSTMENT') a
    WHERE h.DOC_REF = @docRef"
            ' Every header row with this reference is updated, each matched to adjustments of its
            ' own DOC_TYPE; only rows stored with processing_kind DOCUMENT_ADJUSTMENT count.
            cmd.Parameters.Add("@docRef", SqlDbType.VarChar, 50).Value = If(docRef, "")
            cmd.ExecuteNonQuery()
        End Sub

        ''' <summary>
        ''' Rebases every PERCENT row on the given document amount and works out its amounts again:
        ''' base 200 at 5% gives 10.000; with rate 2 the FC figures are 100 and 5.
        ''' </summary>
        Public Shared Sub RefreshPercentBaseAmounts(adjustments As IEnumerable(Of DocumentAdjustment), baseAmountLc As Decimal, currencyRate As Decimal)
            ' Rows are changed in place, so the caller's list holds the new amounts afterwards.
            If adjustments Is Nothing Then Return
            Dim rate As Decimal = If(currencyRate <= 0D, 1D, currencyRate)
            ' The base is taken as a magnitude, so a negative document amount gives the same
            ' adjustment as a positive one.
            Dim baseLc As Decimal = Math.Abs(baseAmountLc)
            For Each adj In adjustments
                ' AMOUNT rows, and PERCENT rows whose percent is zero, keep their amounts
                ' untouched.
                If adj Is Nothing OrElse Not IsPercent(adj) Then Continue For
                adj.BaseAmountLc = baseLc
                ' The FC base uses the rate passed here, not each row's own rate.
                adj.BaseAmountFc = Math.Round(baseLc / rate, 3, MidpointRounding.AwayFromZero)
                ' Uses the base set just above, so the amount follows the new document amount.
                adj.AmountLc = EffectiveAmountLc(adj)
                ' Rounds away from zero to three places, the scale of the amount columns.
                adj.AmountFc = Math.Round(adj.AmountLc / rate, 3, MidpointRounding.AwayFromZero)
            Next
        End Sub

        ''' <summary>
        ''' Totals of the list by processing kind (blank counts as DOCUMENT_ADJUSTMENT), each row
        ''' signed by its EffectSign. Null rows are skipped; Nothing gives an empty summary.
        ''' </summary>
        Public Shared Function CalculateSummary(adjustments As IEnumerable(Of DocumentAdjustment)) As DocumentAdjustmentSummary
            Dim s As New DocumentAdjustmentSummary()
            If adjustments Is Nothing Then Return s
            For Each adj In adjustments
                If adj Is Nothing Then Continue For
                ' Zero or positive EffectSign counts as raising the total; only negative lowers
                ' it.
                Dim sign As Decimal = If(adj.EffectSign < 0, -1D, 1D)
                Dim amount As Decimal = EffectiveAmountLc(adj)
                Dim tax As Decimal = Math.Abs(adj.TaxAmountLc)
                ' KindOf trims and upper-cases, so unknown kinds fall into Case Else and count as
                ' document adjustments here, whereas the SQL in ApplySalesHeaderTotals counts only
                ' rows stored as DOCUMENT_ADJUSTMENT.
                Select Case KindOf(adj)
                    Case KindSettlement
                        ' Settlement totals include tax: amount 100, tax 5, sign -1 adds -105.
                        s.SettlementAmountLc += sign * (amount + tax)
                    Case KindLandedCost
                        ' Landed cost totals leave tax out.
                        s.LandedCostAmountLc += sign * amount
                    Case Else
                        s.DocumentAdjustmentAmountLc += sign * amount
                        s.DocumentTaxAmountLc += sign * tax
                        ' Lowering rows add their positive magnitude to the discount: a -30 row
                        ' adds -30 to the adjustment total and 30 to the discount.
                        If sign < 0D Then s.DocumentDiscountAmountLc += amount
                End Select
            Next
            Return s
        End Function

        ''' <summary>
        ''' Sets the document's totals from its line totals plus its adjustments: discount adds the
        ''' lowering adjustments, VAT adds their tax, net adds their document impact.
        ''' </summary>
        Public Shared Sub ApplySummaryToDocument(doc As DocumentMasterModel, lineDiscount As Decimal, lineVat As Decimal, lineNetAmount As Decimal)
            If doc Is Nothing Then Return
            ' Recomputed from the document's current list, so stale PERCENT amounts should be
            ' refreshed with RefreshPercentBaseAmounts first.
            Dim s = CalculateSummary(doc.DocumentAdjustments)
            doc.DiscountAmount = lineDiscount + s.DocumentDiscountAmountLc
            doc.VatAmount = lineVat + s.DocumentTaxAmountLc
            ' DocumentTotalImpactLc is derived inside DocumentAdjustmentSummary from the totals
            ' gathered above.
            doc.NetAmount = lineNetAmount + s.DocumentTotalImpactLc
        End Sub

        Private Shared Function IsPercent(adj As DocumentAdjustment) As Boolean
            ' Mode comparison ignores case and surrounding spaces; a zero percent makes the row
            ' count as AMOUNT everywhere.
            Return String.Equals(If(adj.CalcMode, "").Trim(), "PERCENT", StringComparison.OrdinalIgnoreCase) AndAlso adj.PercentValue <> 0D
        End Function

        Private Shared Function KindOf(adj As DocumentAdjustment) As String
            ' Normalises the kind so comparisons with the constants ignore case and spaces, and
            ' blank maps to DOCUMENT_ADJUSTMENT.
            Dim kind As String = If(adj.ProcessingKind, "").Trim().ToUpperInvariant()
            Return If(kind = "", KindDocument, kind)
        End Function

        ''' <summary>The row's local amount as a magnitude; a PERCENT row's comes from its base.</summary>
        Private Shared Function EffectiveAmountLc(adj As DocumentAdjustment) As Decimal
            ' A PERCENT row with a zero base falls back to its stored amount; otherwise base 200
            ' at 5% (or -5%) gives 10.000, signs being dropped.
            If IsPercent(adj) AndAlso adj.BaseAmountLc <> 0D Then
                Return Math.Round(Math.Abs(adj.BaseAmountLc) * Math.Abs(adj.PercentValue) / 100D, 3, MidpointRounding.AwayFromZero)
            End If
            Return Math.Abs(adj.AmountLc)
        End Function
    End Class

End Namespace
