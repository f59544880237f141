' Builds an opening-balance journal for a fiscal year from the cumulative balance-sheet balances
' up to December 31 of the prior calendar year. The summary method totals asset, liability and
' equity net debits, and the preview method lists each account's nonzero balance. The generator
' calls both, refuses to post unless the three totals cancel within 0.0005, and turns each preview
' line into an entry dated January 1. Before posting it looks for an existing OPEN header in the
' target year and carries that header's tran_ref into the journal passed to Update_Tran. Each
' method resolves the year through the repository and opens its own connection.
Imports System.Data.SqlClient
Imports LanriDex

Public Class OpeningBalanceService
    ''' <summary>
    ''' Used only to load the fiscal year record when resolving the year number.
    ''' </summary>
    Private ReadOnly _repository As New FinancialCloseRepository()

    Public Function GetBalanceSheetSummaryForOpen(ByVal fiscalYearId As Integer) As BalanceSheetSummary
        Dim targetYear = ResolveFiscalYearNumber(fiscalYearId)
        ' A result of 0 means the fiscal year record was not found.
        If targetYear <= 0 Then Return Nothing

        ' The source period always ends on December 31 of the previous calendar year, whatever the
        ' fiscal start date; target 2025 gives 2024-12-31.
        Dim sourceYearEnd = New Date(targetYear - 1, 12, 31)

        Using cn = Code.GetConnection(60)
            ' With no connection, callers get Nothing, which the generator reports as NO_SOURCE.
            If cn Is Nothing Then Return Nothing

            ' The account type falls back to the parent account's type and matches by substring or
            ' short code. The date filter has no lower bound, so net holds all history up to the
            ' source end as debit minus credit.
            Dim sql As String = "WITH bs AS (
    SELECT
        ISNULL(a.acc_type, p.acc_type) AS acc_type,
        SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0)) AS net
    FROM acc_tran_header h
    INNER JOIN acc_trans_master m ON m.tran_ref = h.tran_ref
    INNER JOIN acc_master a ON a.acc_ref = m.acc_ref
    LEFT JOIN acc_master p ON p.acc_ref = a.parent_acc_ref
    WHERE h.tran_date <= @sourceEnd
      AND (
            UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%ASSET%'
         OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%LIAB%'
         OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%EQUITY%'
         OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) IN ('AST','AS','LIAB','LIABILITY','EQ')
      )
    GROUP BY ISNULL(a.acc_type, p.acc_type)
)
SELECT
  SUM(CASE WHEN UPPER(ISNULL(acc_type,'')) LIKE '%ASSET%' OR UPPER(ISNULL(acc_type,'')) IN ('AST','AS') THEN net ELSE 0 END) AS assets_net,
  SUM(CASE WHEN UPPER(ISNULL(acc_type,'')) LIKE '%LIAB%' OR UPPER(ISNULL(acc_type,'')) IN ('LIAB','LIABILITY') THEN net ELSE 0 END) AS liab_net,
  SUM(CASE WHEN UPPER(ISNULL(acc_type,'')) LIKE '%EQUITY%' OR UPPER(ISNULL(acc_type,'')) IN ('EQ') THEN net ELSE 0 END) AS eq_net
FROM bs;"

            Using cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@sourceEnd", sourceYearEnd)

                Using rd = cmd.ExecuteReader()
                    If rd.Read() Then
                        ' When no rows match, the SUMs come back as DBNull and are read as 0.
                        Dim assets = Convert.ToDecimal(mycon.IsNull(rd("assets_net"), 0D))
                        Dim liabs = Convert.ToDecimal(mycon.IsNull(rd("liab_net"), 0D))
                        Dim eq = Convert.ToDecimal(mycon.IsNull(rd("eq_net"), 0D))
                        ' Debits are positive, so a balanced ledger nets to zero. For example,
                        ' assets 1000, liabilities -600 and equity -400 give a Difference of 0.
                        Return New BalanceSheetSummary With {
                            .SourceEnd = sourceYearEnd,
                            .AssetsNet = assets,
                            .LiabilitiesNet = liabs,
                            .EquityNet = eq,
                            .Difference = assets + liabs + eq
                        }
                    End If
                End Using
            End Using
        End Using

        Return Nothing
    End Function

    Public Function GetBalanceSheetPreviewForOpen(ByVal fiscalYearId As Integer) As List(Of BalanceSheetPreviewLine)
        Dim lines As New List(Of BalanceSheetPreviewLine)()
        Dim targetYear = ResolveFiscalYearNumber(fiscalYearId)
        If targetYear <= 0 Then Return lines

        Dim sourceYearEnd = New Date(targetYear - 1, 12, 31)

        Using cn = Code.GetConnection(60)
            If cn Is Nothing Then Return lines

            ' Uses the same type filter as the summary but groups per account. HAVING drops
            ' balances within 0.0005 of zero. Rows are ordered by type, then account ref.
            Dim sql As String =
                "SELECT m.acc_ref,
        ISNULL(a.acc_name,'') AS acc_name,
        ISNULL(a.acc_type, p.acc_type) AS acc_type,
        SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0)) AS closing_balance
  FROM acc_tran_header h
   INNER JOIN acc_trans_master m ON m.tran_ref = h.tran_ref
   INNER JOIN acc_master a ON a.acc_ref = m.acc_ref
   LEFT JOIN acc_master p ON p.acc_ref = a.parent_acc_ref
  WHERE h.tran_date <= @sourceEnd
    AND (
         UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%ASSET%'
         OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%LIAB%'
         OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) LIKE '%EQUITY%'
         OR UPPER(ISNULL(ISNULL(a.acc_type, p.acc_type),'')) IN ('AST','AS','LIAB','LIABILITY','EQ')
    )
  GROUP BY m.acc_ref, ISNULL(a.acc_name,''), ISNULL(a.acc_type, p.acc_type)
  HAVING ABS(SUM(ISNULL(m.drAmt,0)-ISNULL(m.crAmt,0))) > 0.0005
  ORDER BY ISNULL(a.acc_type, p.acc_type), m.acc_ref;"

            Using cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@sourceEnd", sourceYearEnd)

                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        lines.Add(New BalanceSheetPreviewLine With {
                            .AccountRef = Convert.ToString(rd("acc_ref")),
                            .AccountName = Convert.ToString(rd("acc_name")),
                            .AccountType = Convert.ToString(rd("acc_type")),
                            .ClosingBalance = Convert.ToDecimal(rd("closing_balance"))
                        })
                    End While
                End Using
            End Using
        End Using

        Return lines
    End Function


    Public Function GenerateOpenFromPreviousYear(ByVal fiscalYearId As Integer) As FinancialCloseResult
        Dim targetYear = ResolveFiscalYearNumber(fiscalYearId)
        If targetYear <= 0 Then
            Return Fail("YEAR_NOT_FOUND", "Selected fiscal year was not found.", "لم يتم العثور على السنة المالية المحددة.")
        End If

        ' Balance is checked before any lines are built, so an unbalanced ledger never reaches
        ' Update_Tran.
        Dim summary = GetBalanceSheetSummaryForOpen(fiscalYearId)
        If summary Is Nothing Then
            Return Fail("NO_SOURCE", "Could not load prior-year balance sheet summary.", "تعذر تحميل ملخص ميزانية السنة السابقة.")
        End If

        ' The 0.0005 tolerance matches the preview's HAVING threshold, so rounding residue does
        ' not block posting.
        If Math.Abs(summary.Difference) > 0.0005D Then
            Return Fail("NOT_BALANCED", "OPEN blocked: balance sheet is not balanced.", "تم منع توليد قيد الافتتاح: الميزانية غير متوازنة.")
        End If

        Dim lines = GetBalanceSheetPreviewForOpen(fiscalYearId)
        ' This can still be empty when the summary balanced, for example when every account nets
        ' to within 0.0005 of zero.
        If lines.Count = 0 Then
            Return Fail("NO_SOURCE", "Could not generate OPEN journal because no source balances were found.", "تعذر توليد قيد الافتتاح لعدم وجود أرصدة مصدر.")
        End If

        Dim sourceYearEnd = New Date(targetYear - 1, 12, 31)
        Dim openDate = New Date(targetYear, 1, 1)
        Dim openDesc = "Auto OPEN generated from " & sourceYearEnd.ToString("yyyy-MM-dd")

        ' tran_ref starts at 0 and is replaced below if an OPEN header already exists for the
        ' year. from_doc_ref becomes, for example, "OPEN-2025".
        Dim tran_code = New Accounts.DoubleEntery() With {
            .tran_ref = 0,
            .tran_date = openDate,
            .from_doc_ref = "OPEN-" & targetYear.ToString(),
            .from_doc_type = "OPEN",
            .Description = openDesc,
            .sub_code = String.Empty,
            .sub_name = String.Empty,
            .Enteries = New List(Of Accounts.AccountEntery)
        }

        For Each ln In lines
            ' Each amount is the signed prior-year balance, posted in the default currency at rate
            ' 1.
            tran_code.Enteries.Add(New Accounts.AccountEntery() With {
                .acc_ref = ln.AccountRef,
                .amt = ln.ClosingBalance,
                .curr_code = Code.Default_Currency_Code,
                .rate = 1D,
                .tran_id = 0,
                .user_id = Code.usr_id,
                .descr = "Auto opening balance " & targetYear.ToString()
            })
        Next

        Using cn = Code.GetConnection(60)
            If cn Is Nothing Then
                Return Fail("CONNECTION", "Database connection is not available.", "اتصال قاعدة البيانات غير متاح.")
            End If

            ' Matches OPEN headers by the calendar year of tran_date, ignoring case in the doc
            ' type. If there are several, the lowest tran_ref wins.
            Using cmd As New SqlCommand("SELECT TOP 1 tran_ref FROM acc_tran_header WHERE UPPER(ISNULL(from_doc_type,''))='OPEN' AND YEAR(tran_date)=@yr ORDER BY tran_ref;", cn)
                cmd.Parameters.AddWithValue("@yr", targetYear)
                Dim existingOpenRef = cmd.ExecuteScalar()
                ' A missing row gives Nothing and a NULL column gives DBNull, and both leave
                ' tran_ref at 0.
                If existingOpenRef IsNot Nothing AndAlso Not (TypeOf existingOpenRef Is DBNull) Then
                    tran_code.tran_ref = Convert.ToInt32(existingOpenRef)
                End If
            End Using

            If Not Accounts.Transactions.Update_Tran(tran_code, cn, Code.usr_id, Code.Default_Currency_Code, Accounts.Transactions.EnteryMode.OpenBalance) Then
                ' The English message comes from the Transactions layer, with a fixed fallback
                ' text. The Arabic text stays generic.
                Return Fail("POST_FAILED", Accounts.Transactions.GetLastFailureMessage("Could not generate OPEN journal."), "تعذر توليد قيد الافتتاح.")
            End If
        End Using

        ' GeneratedTranRef is read after the post, so it reflects whatever Update_Tran left on the
        ' object.
        Return New FinancialCloseResult() With {
            .Success = True,
            .StatusCode = "OPEN_DONE",
            .MessageEn = "OPEN journal generated successfully.",
            .MessageAr = "تم توليد قيد الافتتاح بنجاح.",
            .GeneratedTranRef = tran_code.tran_ref
        }
    End Function


    ''' <summary>
    ''' A numeric YearCode wins, so "2025" gives 2025. Otherwise the start date's year is used, so a
    ''' code of "FY25" starting 2024-07-01 gives 2024.
    ''' </summary>
    Private Function ResolveFiscalYearNumber(ByVal fiscalYearId As Integer) As Integer
        Dim fy = _repository.LoadFiscalYear(fiscalYearId)
        If fy Is Nothing Then Return 0

        Dim y As Integer
        If Integer.TryParse(fy.YearCode, y) Then Return y
        Return fy.StartDate.Year
    End Function

    ''' <summary>
    ''' Builds the unsuccessful result with bilingual messages, leaving GeneratedTranRef at its
    ''' default.
    ''' </summary>
    Private Shared Function Fail(ByVal status As String, ByVal messageEn As String, ByVal messageAr As String) As FinancialCloseResult
        Return New FinancialCloseResult() With {
            .Success = False,
            .StatusCode = status,
            .MessageEn = messageEn,
            .MessageAr = messageAr
        }
    End Function
End Class
