' Data access for closing financial periods, all through ADO.NET SQL commands. It confirms the
' four close tables exist and seeds fiscal years and monthly periods. It reads years, periods and
' close-run history, resolves the retained-earnings and suspense accounts, and counts or repairs
' journal lines whose amt disagrees with drAmt minus crAmt. It also records close runs and period
' status changes and assembles a report DataSet. Most public methods open their own connection
' from Code.GetConnection and return an empty list, zero, False or Nothing when none comes back.
' Validation issues are produced elsewhere and passed in, and LoadPeriodSummary and
' BuildCloseReportData only count or tabulate them.
Imports System.Data.SqlClient

Public Class FinancialCloseRepository

    ''' <summary>
    ''' Returns True only when all four close tables exist and seeding then completes. Any
    ''' exception, including one thrown inside EnsureSeedFiscalYearsAndPeriods, is caught and gives
    ''' False. The method never creates tables.
    ''' </summary>
    Public Function EnsureFinancialFoundation() As Boolean
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return False

                Dim missing As Integer
                ' The VALUES list turns the four names into rows, and OBJECT_ID with type 'U' is
                ' NULL for each one not present as a dbo user table. The count is therefore the
                ' number missing: 1 when only acc_close_config is absent, 0 when all exist.
                Using chk As New SqlCommand("SELECT COUNT(*)
FROM (VALUES
 ('acc_fiscal_year'),
 ('acc_fiscal_period'),
 ('acc_close_config'),
 ('acc_period_close_run')
) v(t)
WHERE OBJECT_ID('dbo.' + v.t, 'U') IS NULL;", con)
                    missing = Convert.ToInt32(mycon.IsNull(chk.ExecuteScalar(), 0))
                End Using

                ' Seeding is skipped when any table is missing, because it inserts into
                ' acc_fiscal_year and acc_fiscal_period.
                If missing > 0 Then Return False

                EnsureSeedFiscalYearsAndPeriods(con)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds rows only where none exist. Years are inserted only when acc_fiscal_year is empty, and
    ''' twelve periods only for a year that has no periods at all, so repeated calls add nothing. A
    ''' year that already has some periods is not topped up. It runs on the caller's open connection
    ''' with no transaction.
    ''' </summary>
    Public Sub EnsureSeedFiscalYearsAndPeriods(con As SqlConnection)
        If con Is Nothing Then Exit Sub

        Dim yearCount As Integer
        Using c As New SqlCommand("SELECT COUNT(*) FROM acc_fiscal_year;", con)
            yearCount = Convert.ToInt32(mycon.IsNull(c.ExecuteScalar(), 0))
        End Using

        If yearCount = 0 Then
            ' The start year is the earliest transaction year in acc_tran_header when that is
            ' above 1900, otherwise today's year. ISNULL(...,0) turns an empty table into 0, which
            ' falls back to today. Example: an earliest transaction in 2021 seeds 2021, 2022 and
            ' 2023.
            Dim startYear As Integer = Date.Today.Year
            Using c As New SqlCommand("SELECT ISNULL(MIN(YEAR(tran_date)), 0) FROM acc_tran_header;", con)
                Dim minYear As Integer = Convert.ToInt32(mycon.IsNull(c.ExecuteScalar(), 0))
                If minYear > 1900 Then startYear = minYear
            End Using

            ' Seeds three calendar years, startYear through startYear+2, each running 1 January to
            ' 31 December with status OPEN. year_code is the plain number as text, which
            ' LoadFiscalYearByYearNumber can parse back.
            For y As Integer = startYear To startYear + 2
                Using ins As New SqlCommand("INSERT INTO acc_fiscal_year(year_code, year_name, start_date, end_date, status_code, created_by) VALUES(@c,@n,@s,@e,'OPEN',@u);", con)
                    ins.Parameters.AddWithValue("@c", y.ToString())
                    ins.Parameters.AddWithValue("@n", "Fiscal " & y.ToString())
                    ins.Parameters.AddWithValue("@s", New Date(y, 1, 1))
                    ins.Parameters.AddWithValue("@e", New Date(y, 12, 31))
                    ins.Parameters.AddWithValue("@u", CurrentUser())
                    ins.ExecuteNonQuery()
                End Using
            Next
        End If

        ' Reads every year, not only those just inserted, so years added by other means also
        ' receive periods here.
        Dim years As New DataTable()
        Using da As New SqlDataAdapter("SELECT fiscal_year_id, start_date, end_date FROM acc_fiscal_year;", con)
            da.Fill(years)
        End Using

        For Each r As DataRow In years.Rows
            Dim yearId As Integer = Convert.ToInt32(r("fiscal_year_id"))
            Dim st As Date = Convert.ToDateTime(r("start_date"))

            Dim pCount As Integer
            Using c As New SqlCommand("SELECT COUNT(*) FROM acc_fiscal_period WHERE fiscal_year_id=@id;", con)
                c.Parameters.AddWithValue("@id", yearId)
                pCount = Convert.ToInt32(mycon.IsNull(c.ExecuteScalar(), 0))
            End Using

            If pCount = 0 Then
                ' Periods are the calendar months of the start date's year; the stored end_date is
                ' not consulted. AddMonths(1).AddDays(-1) lands on the month's last day, leap
                ' years included. Example: m=2 in 2024 gives 2024-02-01 to 2024-02-29, code
                ' "2024-02", name "Period 02". Every seeded period is OPEN with
                ' allow_adjustment_post 0.
                For m As Integer = 1 To 12
                    Dim ps As New Date(st.Year, m, 1)
                    Dim pe As Date = ps.AddMonths(1).AddDays(-1)
                    Using ins As New SqlCommand("INSERT INTO acc_fiscal_period(fiscal_year_id, period_no, period_code, period_name, start_date, end_date, status_code, allow_adjustment_post) VALUES(@fy,@no,@code,@name,@s,@e,'OPEN',0);", con)
                        ins.Parameters.AddWithValue("@fy", yearId)
                        ins.Parameters.AddWithValue("@no", m)
                        ins.Parameters.AddWithValue("@code", st.Year.ToString() & "-" & m.ToString("00"))
                        ins.Parameters.AddWithValue("@name", "Period " & m.ToString("00"))
                        ins.Parameters.AddWithValue("@s", ps)
                        ins.Parameters.AddWithValue("@e", pe)
                        ins.ExecuteNonQuery()
                    End Using
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rows come back ordered by start_date. LoadFiscalYearByYearNumber returns the first match in
    ''' this order, and LoadFiscalYearsThroughTarget keeps it. Returns an empty list when no
    ''' connection is available.
    ''' </summary>
    Public Function LoadFiscalYears() As List(Of FiscalYearInfo)
        Dim res As New List(Of FiscalYearInfo)
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return res
            Using cmd As New SqlCommand("SELECT fiscal_year_id, year_code, year_name, start_date, end_date, status_code FROM acc_fiscal_year ORDER BY start_date;", con)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        res.Add(New FiscalYearInfo With {
                            .FiscalYearId = Convert.ToInt32(rd("fiscal_year_id")),
                            .YearCode = Convert.ToString(rd("year_code")),
                            .YearName = Convert.ToString(rd("year_name")),
                            .StartDate = Convert.ToDateTime(rd("start_date")),
                            .EndDate = Convert.ToDateTime(rd("end_date")),
                            .StatusCode = Convert.ToString(rd("status_code"))
                        })
                    End While
                End Using
            End Using
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Nothing means either that no connection was available or that the id matched no row; callers
    ''' cannot tell these apart.
    ''' </summary>
    Public Function LoadFiscalYear(fiscalYearId As Integer) As FiscalYearInfo
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return Nothing
            Using cmd As New SqlCommand("SELECT fiscal_year_id, year_code, year_name, start_date, end_date, status_code FROM acc_fiscal_year WHERE fiscal_year_id=@id;", con)
                cmd.Parameters.AddWithValue("@id", fiscalYearId)
                Using rd = cmd.ExecuteReader()
                    If rd.Read() Then
                        Return New FiscalYearInfo With {
                            .FiscalYearId = Convert.ToInt32(rd("fiscal_year_id")),
                            .YearCode = Convert.ToString(rd("year_code")),
                            .YearName = Convert.ToString(rd("year_name")),
                            .StartDate = Convert.ToDateTime(rd("start_date")),
                            .EndDate = Convert.ToDateTime(rd("end_date")),
                            .StatusCode = Convert.ToString(rd("status_code"))
                        }
                    End If
                End Using
            End Using
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Periods come back in period_no order, each mapped by ReadPeriod, so this SELECT must keep
    ''' every column ReadPeriod reads.
    ''' </summary>
    Public Function LoadPeriods(fiscalYearId As Integer) As List(Of FiscalPeriodInfo)
        Dim res As New List(Of FiscalPeriodInfo)
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return res
            Using cmd As New SqlCommand("SELECT fiscal_period_id, fiscal_year_id, period_no, period_code, period_name, start_date, end_date, status_code FROM acc_fiscal_period WHERE fiscal_year_id=@fy ORDER BY period_no;", con)
                cmd.Parameters.AddWithValue("@fy", fiscalYearId)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        res.Add(ReadPeriod(rd))
                    End While
                End Using
            End Using
        End Using
        Return res
    End Function

    Public Function LoadPeriod(periodId As Integer) As FiscalPeriodInfo
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return Nothing
            Using cmd As New SqlCommand("SELECT fiscal_period_id, fiscal_year_id, period_no, period_code, period_name, start_date, end_date, status_code FROM acc_fiscal_period WHERE fiscal_period_id=@id;", con)
                cmd.Parameters.AddWithValue("@id", periodId)
                Using rd = cmd.ExecuteReader()
                    If rd.Read() Then Return ReadPeriod(rd)
                End Using
            End Using
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the summary from the period row and its year's code, which is an empty string if the
    ''' year row is gone. It adds a journal count over the period's dates, the BLOCKING, WARNING and
    ''' INFO counts from the supplied issues, and the latest close run text. Returns Nothing when
    ''' the period is not found. Each helper opens its own connection in turn. StoreStatusText is
    ''' fixed text, not read from data.
    ''' </summary>
    Public Function LoadPeriodSummary(periodId As Integer, validationIssues As List(Of ValidationIssue)) As PeriodSummaryInfo
        Dim p = LoadPeriod(periodId)
        If p Is Nothing Then Return Nothing

        Dim yearCode As String = String.Empty
        Dim y = LoadFiscalYear(p.FiscalYearId)
        If y IsNot Nothing Then yearCode = y.YearCode

        Return New PeriodSummaryInfo With {
            .FiscalYearId = p.FiscalYearId,
            .FiscalPeriodId = p.FiscalPeriodId,
            .YearCode = yearCode,
            .PeriodNo = p.PeriodNo,
            .PeriodCode = p.PeriodCode,
            .StatusCode = p.StatusCode,
            .StartDate = p.StartDate,
            .EndDate = p.EndDate,
            .JournalCount = GetJournalCount(p.StartDate, p.EndDate),
            .BlockingCount = FinancialCloseValidationService.CountSeverity(validationIssues, "BLOCKING"),
            .WarningCount = FinancialCloseValidationService.CountSeverity(validationIssues, "WARNING"),
            .InfoCount = FinancialCloseValidationService.CountSeverity(validationIssues, "INFO"),
            .LastCloseText = LoadLastCloseText(periodId),
            .StoreStatusText = FinancialCloseText.T("Store checklist ready", "قائمة المخزون جاهزة")
        }
    End Function

    Public Function LoadCloseHistory(Optional periodId As Integer = 0) As List(Of CloseRunInfo)
        Dim res As New List(Of CloseRunInfo)
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return res

            ' DATEDIFF yields NULL while finished_at is NULL, and ISNULL turns it into 0, so an
            ' unfinished run shows a zero duration. A NULL generated_tran_ref and NULL notes
            ' likewise become 0 and an empty string.
            Dim sql As String = "SELECT TOP 50 close_run_id, close_type, run_status, started_by, started_at, finished_at,
        ISNULL(DATEDIFF(second, started_at, finished_at),0) AS duration_sec,
        ISNULL(generated_tran_ref,0) AS generated_tran_ref, ISNULL(notes,'') AS notes
 FROM acc_period_close_run
 WHERE (@pid=0 OR fiscal_period_id=@pid)
 ORDER BY close_run_id DESC;"

            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.AddWithValue("@pid", periodId)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        Dim durSec As Integer = CInt(mycon.IsNull(rd("duration_sec"), 0))
                        Dim finishedAt As Date? = Nothing
                        If rd("finished_at") IsNot DBNull.Value Then finishedAt = Convert.ToDateTime(rd("finished_at"))

                        ' RunNo pads the id to at least four digits: id 7 gives "CLS-0007" and id
                        ' 12345 gives "CLS-12345". DurationText uses TimeSpan formatting, so 3725
                        ' seconds shows as "01:02:05".
                        res.Add(New CloseRunInfo With {
                            .CloseRunId = Convert.ToInt32(rd("close_run_id")),
                            .RunNo = "CLS-" & Convert.ToInt32(rd("close_run_id")).ToString("0000"),
                            .CloseType = Convert.ToString(rd("close_type")),
                            .RunStatus = Convert.ToString(rd("run_status")),
                            .StartedBy = Convert.ToString(rd("started_by")),
                            .StartedAt = Convert.ToDateTime(rd("started_at")),
                            .FinishedAt = finishedAt,
                            .DurationText = TimeSpan.FromSeconds(durSec).ToString(),
                            .GeneratedTranRef = CInt(mycon.IsNull(rd("generated_tran_ref"), 0)),
                            .Notes = Convert.ToString(rd("notes"))
                        })
                    End While
                End Using
            End Using
        End Using
        Return res
    End Function

    ''' <summary>
    ''' Looks in three places in order. First the newest active acc_close_config row, where a NULL
    ''' active_flag counts as active. Next the GL parameter ProfitLoss_Acc_ref in Param. Last the
    ''' literal "ACC/RETAINED". A NULL or whitespace value moves on to the next source, and any
    ''' exception is swallowed and returns the literal.
    ''' </summary>
    Public Function LoadRetainedEarningsAccount() As String
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return "ACC/RETAINED"

                Using cmd As New SqlCommand("SELECT TOP 1 retained_earnings_acc_ref FROM acc_close_config WHERE ISNULL(active_flag,1)=1 ORDER BY close_config_id DESC;", con)
                    Dim obj = cmd.ExecuteScalar()
                    If obj IsNot Nothing AndAlso obj IsNot DBNull.Value AndAlso Not String.IsNullOrWhiteSpace(Convert.ToString(obj)) Then
                        Return Convert.ToString(obj)
                    End If
                End Using

                ' Second fallback, used only when the close configuration has no usable
                ' retained-earnings account.
                Using cmd As New SqlCommand("SELECT TOP 1 Valuee FROM Param WHERE Modd='GL' AND Code='ProfitLoss_Acc_ref';", con)
                    Dim obj = cmd.ExecuteScalar()
                    If obj IsNot Nothing AndAlso obj IsNot DBNull.Value AndAlso Not String.IsNullOrWhiteSpace(Convert.ToString(obj)) Then
                        Return Convert.ToString(obj)
                    End If
                End Using
            End Using
        Catch
        End Try
        Return "ACC/RETAINED"
    End Function

    ''' <summary>
    ''' Consults only acc_close_config. Unlike the retained-earnings lookup, a stored blank value is
    ''' returned as is. An empty string comes back when there is no connection, no row or an error.
    ''' </summary>
    Public Function LoadSuspenseAccount() As String
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return String.Empty

                Using cmd As New SqlCommand("SELECT TOP 1 suspense_acc_ref FROM acc_close_config WHERE ISNULL(active_flag,1)=1 ORDER BY close_config_id DESC;", con)
                    Dim obj = cmd.ExecuteScalar()
                    If obj IsNot Nothing AndAlso obj IsNot DBNull.Value Then
                        Return Convert.ToString(obj)
                    End If
                End Using
            End Using
        Catch
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' For each year in start_date order, tries first a numeric YearCode equal to yearNumber, then
    ''' the calendar year of StartDate; the first year matching either test wins. Example: a code of
    ''' "FY24" does not parse, but a start of 2024-01-01 still matches 2024. Returns Nothing when no
    ''' year matches.
    ''' </summary>
    Public Function LoadFiscalYearByYearNumber(yearNumber As Integer) As FiscalYearInfo
        For Each yearInfo In LoadFiscalYears()
            Dim parsed As Integer = 0
            If Integer.TryParse(yearInfo.YearCode, parsed) AndAlso parsed = yearNumber Then
                Return yearInfo
            End If

            If yearInfo.StartDate.Year = yearNumber Then
                Return yearInfo
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns every year starting on or before the target's start, the target included, oldest
    ''' first. The list is empty when the target id is not found.
    ''' </summary>
    Public Function LoadFiscalYearsThroughTarget(targetFiscalYearId As Integer) As List(Of FiscalYearInfo)
        Dim target = LoadFiscalYear(targetFiscalYearId)
        Dim result As New List(Of FiscalYearInfo)

        If target Is Nothing Then Return result

        For Each yearInfo In LoadFiscalYears()
            If yearInfo.StartDate <= target.StartDate Then
                result.Add(yearInfo)
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Prefers the first period, in period_no order, whose end date falls on 31 December. Otherwise
    ''' it takes the latest-ending period, and Nothing when the year has no periods. For the seeded
    ''' calendar periods this is period 12.
    ''' </summary>
    Public Function GetYearEndPeriod(fiscalYearId As Integer) As FiscalPeriodInfo
        Dim periods = LoadPeriods(fiscalYearId)
        Dim yearEnd = periods.FirstOrDefault(Function(p) p.EndDate.Month = 12 AndAlso p.EndDate.Day = 31)
        If yearEnd IsNot Nothing Then Return yearEnd
        If periods.Count = 0 Then Return Nothing
        Return periods.OrderBy(Function(p) p.EndDate).Last()
    End Function

    ''' <summary>
    ''' The document reference is "YE-" plus the period's start year, "-P" and the two-digit period
    ''' number. Example: period 12 starting 2024-12-01 gives "YE-2024-P12". Both sides go through
    ''' UPPER and NULLs compare as empty, so matching ignores case and only YE_CLOSE headers are
    ''' counted.
    ''' </summary>
    Public Function CountYearEndEntries(periodId As Integer) As Integer
        Dim period = LoadPeriod(periodId)
        If period Is Nothing Then Return 0

        Dim yeDocRef As String = "YE-" & period.StartDate.Year.ToString() & "-P" & period.PeriodNo.ToString("00")

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0

            Using cmd As New SqlCommand("SELECT COUNT(*) FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='YE_CLOSE' AND UPPER(ISNULL(from_doc_ref,''))=UPPER(@docRef);", con)
                cmd.Parameters.AddWithValue("@docRef", yeDocRef)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Opening entries are headers with from_doc_type OPEN whose tran_date falls in the same
    ''' calendar year as the fiscal year's start. The year's own start and end dates are not used as
    ''' the range.
    ''' </summary>
    Public Function CountOpenEntriesForYear(fiscalYearId As Integer) As Integer
        Dim fiscalYear = LoadFiscalYear(fiscalYearId)
        If fiscalYear Is Nothing Then Return 0

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0

            Using cmd As New SqlCommand("SELECT COUNT(*) FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='OPEN' AND YEAR(tran_date)=@yr;", con)
                cmd.Parameters.AddWithValue("@yr", fiscalYear.StartDate.Year)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Uses the same filter as CountOpenEntriesForYear and returns the lowest matching tran_ref, or
    ''' 0 when there is none or the year is unknown.
    ''' </summary>
    Public Function GetExistingOpenTranRef(fiscalYearId As Integer) As Integer
        Dim fiscalYear = LoadFiscalYear(fiscalYearId)
        If fiscalYear Is Nothing Then Return 0

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0

            Using cmd As New SqlCommand("SELECT TOP 1 tran_ref FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='OPEN' AND YEAR(tran_date)=@yr ORDER BY tran_ref;", con)
                cmd.Parameters.AddWithValue("@yr", fiscalYear.StartDate.Year)
                Dim value = cmd.ExecuteScalar()
                If value Is Nothing OrElse value Is DBNull.Value Then Return 0
                Return Convert.ToInt32(value)
            End Using
        End Using
    End Function

    Public Function CountDerivedAmountMismatches(upToDate As Date) As Integer
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0

            Using cmd As New SqlCommand("SELECT COUNT(*) FROM acc_trans_master WHERE tran_date < DATEADD(day,1,@e) AND ABS(ISNULL(amt,0) - (ISNULL(drAmt,0) - ISNULL(crAmt,0))) > 0.0005;", con)
                cmd.Parameters.AddWithValue("@e", upToDate)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The WHERE clause matches CountDerivedAmountMismatches, so the rows counted are the rows
    ''' rewritten; any change to one should be made to both. amt is set to drAmt minus crAmt, and
    ''' the number of rows updated is returned, or 0 without a connection.
    ''' </summary>
    Public Function RepairDerivedAmountMismatches(upToDate As Date) As Integer
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0

            Using cmd As New SqlCommand("UPDATE acc_trans_master SET amt = ISNULL(drAmt,0) - ISNULL(crAmt,0) WHERE tran_date < DATEADD(day,1,@e) AND ABS(ISNULL(amt,0) - (ISNULL(drAmt,0) - ISNULL(crAmt,0))) > 0.0005;", con)
                cmd.Parameters.AddWithValue("@e", upToDate)
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A blank reference returns False without querying; otherwise acc_ref must match exactly.
    ''' </summary>
    Public Function AccountExists(accountRef As String) As Boolean
        If String.IsNullOrWhiteSpace(accountRef) Then Return False

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return False

            Using cmd As New SqlCommand("SELECT COUNT(*) FROM acc_master WHERE acc_ref=@accRef;", con)
                cmd.Parameters.AddWithValue("@accRef", accountRef)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0)) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The account type comes from the account itself, or from its direct parent when its own type
    ''' is NULL; only one level is checked. The test is case-insensitive and accepts any type
    ''' containing ASSET, LIAB or EQUITY, or the exact codes listed. Example: a NULL type under a
    ''' parent typed "Current Assets" is True. A missing parent leaves the type empty and gives
    ''' False.
    ''' </summary>
    Public Function IsBalanceSheetAccount(accountRef As String) As Boolean
        If String.IsNullOrWhiteSpace(accountRef) Then Return False

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return False

            Dim sql As String =
"SELECT COUNT(*)
 FROM acc_master a
 LEFT JOIN acc_master p ON p.acc_ref = a.parent_acc_ref
 WHERE a.acc_ref=@accRef
   AND (
        UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%ASSET%'
        OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%LIAB%'
        OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%EQUITY%'
        OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) IN ('AST','AS','LIAB','LIABILITY','EQ')
   );"

            Using cmd As New SqlCommand(sql, con)
                cmd.Parameters.AddWithValue("@accRef", accountRef)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0)) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Records the run as already finished, with started_at and finished_at both set from the
    ''' server's GETDATE(), so history shows a zero duration. SCOPE_IDENTITY in the same batch
    ''' returns the new id, and 0 comes back without a connection. Nothing strings are stored as
    ''' empty.
    ''' </summary>
    Public Function InsertCloseRun(periodId As Integer, closeType As String, runStatus As String, Optional notes As String = "", Optional generatedTranRef As Integer = 0) As Integer
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0
            Using cmd As New SqlCommand("INSERT INTO acc_period_close_run(fiscal_period_id, close_type, run_status, started_by, started_at, finished_at, generated_tran_ref, notes) VALUES(@pid,@t,@s,@u,GETDATE(),GETDATE(),@g,@n); SELECT CAST(SCOPE_IDENTITY() AS int);", con)
                cmd.Parameters.AddWithValue("@pid", periodId)
                cmd.Parameters.AddWithValue("@t", If(closeType, ""))
                cmd.Parameters.AddWithValue("@s", If(runStatus, ""))
                cmd.Parameters.AddWithValue("@u", CurrentUser())
                cmd.Parameters.AddWithValue("@g", generatedTranRef)
                cmd.Parameters.AddWithValue("@n", If(notes, ""))
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sets status_code and stamps audit columns by target status. SOFT_CLOSED fills soft_closed_by
    ''' and soft_closed_at, and HARD_CLOSED fills the hard_closed pair. OPEN fills reopened_by,
    ''' reopened_at and reopen_reason. Stamps for other states keep their old values, and any other
    ''' status changes only status_code. Returns True when a row matched; no check is made on which
    ''' transition is allowed.
    ''' </summary>
    Public Function UpdatePeriodStatus(periodId As Integer, newStatus As String, Optional reopenReason As String = "") As Boolean
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return False

            Using cmd As New SqlCommand("UPDATE acc_fiscal_period SET status_code=@s, soft_closed_by=CASE WHEN @s='SOFT_CLOSED' THEN @u ELSE soft_closed_by END, soft_closed_at=CASE WHEN @s='SOFT_CLOSED' THEN GETDATE() ELSE soft_closed_at END, hard_closed_by=CASE WHEN @s='HARD_CLOSED' THEN @u ELSE hard_closed_by END, hard_closed_at=CASE WHEN @s='HARD_CLOSED' THEN GETDATE() ELSE hard_closed_at END, reopened_by=CASE WHEN @s='OPEN' THEN @u ELSE reopened_by END, reopened_at=CASE WHEN @s='OPEN' THEN GETDATE() ELSE reopened_at END, reopen_reason=CASE WHEN @s='OPEN' THEN @r ELSE reopen_reason END WHERE fiscal_period_id=@id;", con)
                cmd.Parameters.AddWithValue("@s", If(newStatus, ""))
                cmd.Parameters.AddWithValue("@u", CurrentUser())
                cmd.Parameters.AddWithValue("@r", If(reopenReason, ""))
                cmd.Parameters.AddWithValue("@id", periodId)
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The DataSet CloseReport holds the tables Summary, Validation and CloseRuns in that order. It
    ''' is returned with no tables for periodId of zero or less, or without a connection. An unknown
    ''' period still yields all three tables, with Summary empty.
    ''' </summary>
    Public Function BuildCloseReportData(periodId As Integer, validationIssues As List(Of ValidationIssue)) As DataSet
        Dim ds As New DataSet("CloseReport")
        If periodId <= 0 Then Return ds

        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return ds

            Dim summary As New DataTable("Summary")
            ' journal_count uses the same whole-day range as GetJournalCount, so the report and
            ' the period summary agree. close_runs counts every run recorded for the period.
            Using cmd As New SqlCommand("SELECT y.year_code,
        p.period_no,
        p.period_code,
        p.status_code,
        p.start_date,
        p.end_date,
        (SELECT COUNT(*) FROM acc_tran_header h WHERE h.tran_date >= p.start_date AND h.tran_date < DATEADD(day,1,p.end_date)) AS journal_count,
        (SELECT COUNT(*) FROM acc_period_close_run r WHERE r.fiscal_period_id = p.fiscal_period_id) AS close_runs
 FROM acc_fiscal_period p
 INNER JOIN acc_fiscal_year y ON y.fiscal_year_id = p.fiscal_year_id
 WHERE p.fiscal_period_id=@pid;", con)
                cmd.Parameters.AddWithValue("@pid", periodId)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(summary)
                End Using
            End Using
            ds.Tables.Add(summary)

            ' The issue list is tabulated by the validation service and renamed to Validation to
            ' sit beside the other named tables.
            Dim validation As DataTable = FinancialCloseValidationService.ToDataTable(validationIssues)
            validation.TableName = "Validation"
            ds.Tables.Add(validation)

            Dim runs As New DataTable("CloseRuns")
            Using cmd As New SqlCommand("SELECT close_run_id, close_type, run_status, started_by, started_at, finished_at, generated_tran_ref, notes
 FROM acc_period_close_run
 WHERE fiscal_period_id=@pid
 ORDER BY close_run_id DESC;", con)
                cmd.Parameters.AddWithValue("@pid", periodId)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(runs)
                End Using
            End Using
            ds.Tables.Add(runs)
        End Using

        Return ds
    End Function

    ''' <summary>
    ''' The range runs from periodStart up to, but not including, the day after periodEnd, so the
    ''' whole end day counts. Example: 2024-02-01 to 2024-02-29 includes an entry at 2024-02-29
    ''' 23:59.
    ''' </summary>
    Public Function GetJournalCount(periodStart As Date, periodEnd As Date) As Integer
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return 0

            Using cmd As New SqlCommand("SELECT COUNT(*) FROM acc_tran_header WHERE tran_date >= @s AND tran_date < DATEADD(day,1,@e);", con)
                cmd.Parameters.AddWithValue("@s", periodStart)
                cmd.Parameters.AddWithValue("@e", periodEnd)
                Return Convert.ToInt32(mycon.IsNull(cmd.ExecuteScalar(), 0))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Both LoadPeriods and LoadPeriod select these exact columns, so adding a field here means
    ''' updating both SELECT lists.
    ''' </summary>
    Private Function ReadPeriod(rd As SqlDataReader) As FiscalPeriodInfo
        Return New FiscalPeriodInfo With {
            .FiscalPeriodId = Convert.ToInt32(rd("fiscal_period_id")),
            .FiscalYearId = Convert.ToInt32(rd("fiscal_year_id")),
            .PeriodNo = Convert.ToInt32(rd("period_no")),
            .PeriodCode = Convert.ToString(rd("period_code")),
            .PeriodName = Convert.ToString(rd("period_name")),
            .StartDate = Convert.ToDateTime(rd("start_date")),
            .EndDate = Convert.ToDateTime(rd("end_date")),
            .StatusCode = Convert.ToString(rd("status_code"))
        }
    End Function

    ''' <summary>
    ''' Formats the newest run by id as "type - status @ " plus started_at in ODBC canonical style
    ''' 120. If close_type or run_status is NULL, the concatenation normally yields NULL and the
    ''' no-history text is returned. A missing connection gets a shorter no-history message.
    ''' </summary>
    Private Function LoadLastCloseText(periodId As Integer) As String
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return FinancialCloseText.T("No close history.", "لا يوجد سجل إقفال.")

            Using cmd As New SqlCommand("SELECT TOP 1 close_type + ' - ' + run_status + ' @ ' + CONVERT(varchar(19), started_at, 120) FROM acc_period_close_run WHERE fiscal_period_id=@id ORDER BY close_run_id DESC;", con)
                cmd.Parameters.AddWithValue("@id", periodId)
                Dim v = cmd.ExecuteScalar()
                If v IsNot Nothing AndAlso v IsNot DBNull.Value Then Return Convert.ToString(v)
            End Using
        End Using

        Return FinancialCloseText.T("No close history for selected period.", "لا يوجد سجل إقفال للفترة المحددة.")
    End Function

    ''' <summary>
    ''' Uses Code.usr_id as text, falling back to "system" when it is blank or reading it throws.
    ''' This name is stored as created_by, started_by and in the period close and reopen stamps.
    ''' </summary>
    Private Shared Function CurrentUser() As String
        Try
            Dim usr As String = Convert.ToString(Code.usr_id)
            If Not String.IsNullOrWhiteSpace(usr) Then Return usr
        Catch
        End Try
        Return "system"
    End Function

End Class
