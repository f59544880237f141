' Builds a field-by-field pass/fail comparison between a prepared modern POS bill and payment
' draft and the shared posting context, then writes it to a text file without posting anything.
' BuildComparison runs six row builders in a fixed order, and each adds rows through AddRow, which
' turns failing rows into blocker or warning messages by severity. The report passes only when no
' blockers exist. The export then runs, and an export failure adds a blocker and clears Passed.
' The operation result succeeds only when the comparison passed and the file was written.
Imports System.IO
Imports System.Text
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing

    ''' <summary>
    ''' The only instance state is the read-only folder delegate; every row builder and helper is
    ''' Shared and works only on the report passed in.
    ''' </summary>
    Public Class ModernPosPostingComparisonService
        Implements IModernPosPostingComparisonService

        ''' <summary>
        ''' Severity labels stored on each row; AddRow sends a failing row to Warnings only when its
        ''' severity equals "Warning" ignoring case, and every other label becomes a blocker.
        ''' </summary>
        Private Const RequiredSeverity As String = "Required"
        Private Const WarningSeverity As String = "Warning"
        ''' <summary>
        ''' Allowed currency difference, applied after rounding in AmountEquals and as slack in
        ''' coverage checks; 10.00 against 10.01 passes, 10.00 against 10.02 fails.
        ''' </summary>
        Private Const Tolerance As Decimal = 0.01D
        Private ReadOnly resolveExportFolder As Func(Of String)

        ''' <summary>
        ''' Replacing a missing delegate with one that returns Nothing lets ExportReport invoke it
        ''' without a null check and fall back to its default folder.
        ''' </summary>
        Public Sub New(Optional resolveExportFolder As Func(Of String) = Nothing)
            If resolveExportFolder Is Nothing Then
                resolveExportFolder = Function() Nothing
            End If

            Me.resolveExportFolder = resolveExportFolder
        End Sub

        Public Function BuildComparison(readiness As ModernPosPostingReadiness,
                                        simulationReport As ModernPosPostingSimulationReport) _
            As ModernPosOperationResult _
            Implements IModernPosPostingComparisonService.BuildComparison

            ' ReportId is local time to the millisecond and becomes part of the export file name,
            ' so two comparisons in the same millisecond write to the same path and the later one
            ' overwrites.
            Dim report As New ModernPosPostingComparisonReport() With {
                .Readiness = readiness,
                .SimulationReport = simulationReport,
                .ReportId = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff")
            }

            ' Builder order is the row order in the exported file, and the first messages shown in
            ' BuildMessage follow it; every builder tolerates a null readiness and records its own
            ' "missing" row.
            AddReadinessRows(report, readiness, simulationReport)
            AddBillRows(report, readiness)
            AddTransactionRows(report, readiness)
            AddPaymentRows(report, readiness)
            AddContextRows(report, readiness)
            AddNoWriteRows(report, readiness)

            ' Passed is set before export so the rendered file shows the comparison outcome;
            ' ExportReport may later force it to False.
            report.Passed = report.Blockers.Count = 0
            ExportReport(report)

            ' Focus returns to the barcode input whatever the outcome.
            Return New ModernPosOperationResult() With {
                .Success = report.Passed AndAlso report.ExportSucceeded,
                .Message = BuildMessage(report),
                .Data = report,
                .RequiresFocusBarcode = True
            }
        End Function

        ''' <summary>
        ''' Adds the gate rows and copies the simulation's own blockers and warnings into the
        ''' report, prefixed with "Simulation: ".
        ''' </summary>
        Private Shared Sub AddReadinessRows(report As ModernPosPostingComparisonReport,
                                            readiness As ModernPosPostingReadiness,
                                            simulationReport As ModernPosPostingSimulationReport)
            ' With no readiness only this row is written here; the later builders add their own
            ' missing-data rows.
            AddRow(report, "Gate", "Readiness exists", If(readiness Is Nothing, "missing", "available"), "available", readiness IsNot Nothing, RequiredSeverity, "Posting readiness is required before comparison.")
            If readiness Is Nothing Then
                Return
            End If

            ' A null blocker list fails this row even though JoinMessages shows it as "none".
            AddRow(report, "Gate", "Readiness blockers", JoinMessages(readiness.Blockers), "none", readiness.Blockers IsNot Nothing AndAlso readiness.Blockers.Count = 0, RequiredSeverity, "Readiness still has blockers.")
            AddRow(report, "Gate", "Simulation status", If(simulationReport Is Nothing, "missing", If(simulationReport.Passed, "passed", "blocked")), "passed", simulationReport IsNot Nothing AndAlso simulationReport.Passed, RequiredSeverity, "Simulation must pass before posting UAT can be considered ready.")

            ' Simulation messages enter the lists directly without a row, deduplicated
            ' case-insensitively against messages already present.
            If simulationReport IsNot Nothing Then
                For Each blocker In simulationReport.Blockers
                    AddUnique(report.Blockers, "Simulation: " & blocker)
                Next
                For Each warning In simulationReport.Warnings
                    AddUnique(report.Warnings, "Simulation: " & warning)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Compares the bill header with the context and with totals summed from its own
        ''' transaction lines.
        ''' </summary>
        Private Shared Sub AddBillRows(report As ModernPosPostingComparisonReport,
                                       readiness As ModernPosPostingReadiness)
            Dim bill As LanriDex.BillMasterModel = GetBill(readiness)
            Dim context As BillPaymentProcessor.Context = If(readiness Is Nothing, Nothing, readiness.Context)

            AddRow(report, "Bill Header", "Bill model", If(bill Is Nothing, "missing", "available"), "available", bill IsNot Nothing, RequiredSeverity, "Prepared bill model is missing.")
            If bill Is Nothing Then
                Return
            End If

            ' Reference equality: a context holding an equal but separate bill object still fails.
            AddRow(report, "Bill Header", "Context bill reference", If(context Is Nothing, "context missing", If(Object.ReferenceEquals(context.CurrentBill, bill), "same", "different")), "same", context IsNot Nothing AndAlso Object.ReferenceEquals(context.CurrentBill, bill), RequiredSeverity, "Posting context must reference the same prepared bill instance.")
            If bill.Bill Is Nothing Then
                AddRow(report, "Bill Header", "Bill header", "missing", "available", False, RequiredSeverity, "Bill header is missing.")
                Return
            End If

            ' ReadContextNet yields 0 when the context or its getter is missing or throws; a bill
            ' net of 125.50 is then compared with 0.00 and fails.
            Dim expectedContextNet As Decimal = ReadContextNet(context)
            AddAmountRow(report, "Bill Header", "Net amount", ReadDecimal(bill.Bill.NetAmt), expectedContextNet, "Bill net should match context net getter.")
            AddAmountRow(report, "Bill Header", "Gross amount", ReadDecimal(bill.Bill.GrossAmt), ReadDecimal(bill.Bill.Amt), "Gross and amount should remain aligned for this prepared sale.")
            ' Example: line VAT of 0.50 and 0.75 sums to 1.25; a header of 1.24 passes within
            ' tolerance, 1.22 fails.
            AddAmountRow(report, "Bill Header", "VAT amount", ReadDecimal(bill.Bill.VatAmt), SumVat(bill.TranList), "Header VAT should match transaction VAT summary.")
            AddAmountRow(report, "Bill Header", "Discount amount", ReadDecimal(bill.Bill.DiscAmt), SumDiscount(bill.TranList), "Header discount should match transaction discount summary.")
            ' Shift ids are compared numerically; a non-numeric bill shift id reads as 0, and with
            ' no context the expected text shows 0 and the row fails.
            AddRow(report, "Bill Header", "Shift id", SafeText(bill.Bill.ShiftId), SafeText(If(context Is Nothing, 0, context.shift_id)), context IsNot Nothing AndAlso ReadDecimal(bill.Bill.ShiftId) = context.shift_id, RequiredSeverity, "Bill and context shift id must match.")
            AddRow(report, "Bill Header", "POS id", SafeText(bill.Bill.PosId), SafeText(If(readiness Is Nothing, "", readiness.PosId)), TextEquals(SafeText(bill.Bill.PosId), If(readiness Is Nothing, "", readiness.PosId)), RequiredSeverity, "Bill POS id must match the modern session POS id.")
            ' Branch uses Warning severity, so a mismatch is reported but does not block.
            AddRow(report, "Bill Header", "Branch", SafeText(bill.Bill.branchCode), SafeText(If(readiness Is Nothing, "", readiness.BranchCode)), TextEquals(SafeText(bill.Bill.branchCode), If(readiness Is Nothing, "", readiness.BranchCode)), WarningSeverity, "Branch code should match the modern session.")
        End Sub

        ''' <summary>
        ''' Checks each transaction line; lines are numbered from 1 in list order.
        ''' </summary>
        Private Shared Sub AddTransactionRows(report As ModernPosPostingComparisonReport,
                                              readiness As ModernPosPostingReadiness)
            Dim bill As LanriDex.BillMasterModel = GetBill(readiness)
            Dim transactions As List(Of LanriDex.BillTransaction) = If(bill Is Nothing, Nothing, bill.TranList)
            ' A null list counts as zero lines and fails; an empty list also fails but continues
            ' into a loop that adds nothing.
            Dim count As Integer = If(transactions Is Nothing, 0, transactions.Count)
            AddRow(report, "Transactions", "Line count", count.ToString(), "one or more", count > 0, RequiredSeverity, "Prepared bill must include transaction lines.")
            If transactions Is Nothing Then
                Return
            End If

            Dim index As Integer = 1
            For Each transaction In transactions
                If transaction Is Nothing Then
                    Continue For
                End If

                Dim lineName As String = "Line " & index.ToString()
                AddRow(report, lineName, "Item code", SafeText(transaction.ItemCode), "not blank", Not String.IsNullOrWhiteSpace(SafeText(transaction.ItemCode)), RequiredSeverity, "Line item code is required.")
                AddRow(report, lineName, "Barcode", SafeText(transaction.Barcode), "not blank", Not String.IsNullOrWhiteSpace(SafeText(transaction.Barcode)), WarningSeverity, "Line barcode is useful for UAT traceability.")
                ' Quantity must be strictly positive; an unreadable value reads as 0 and fails.
                AddAmountPositiveRow(report, lineName, "Quantity", ReadDecimal(transaction.Qty), "greater than zero")
                AddAmountRow(report, lineName, "Net amount", ReadDecimal(transaction.NetPrice), ReadDecimal(transaction.TotalPrice), "Line net and total price should match for this prepared sale.")
                ' Type must equal "SA" after trimming, ignoring case.
                AddRow(report, lineName, "Tran type", SafeText(transaction.TranType), "SA", TextEquals(SafeText(transaction.TranType), "SA"), RequiredSeverity, "Only sale transaction lines are supported in this UAT slice.")
                index += 1
            Next
        End Sub

        ''' <summary>
        ''' Checks each payment row, then checks the running totals against the bill net and against
        ''' each other.
        ''' </summary>
        Private Shared Sub AddPaymentRows(report As ModernPosPostingComparisonReport,
                                          readiness As ModernPosPostingReadiness)
            Dim bill As LanriDex.BillMasterModel = GetBill(readiness)
            Dim payments As List(Of LanriDex.PaymentDetail) = If(bill Is Nothing, Nothing, bill.PaymentList)
            Dim count As Integer = If(payments Is Nothing, 0, payments.Count)
            AddRow(report, "Payments", "Payment count", count.ToString(), "one or more", count > 0, RequiredSeverity, "Prepared bill must include payment rows.")
            If payments Is Nothing Then
                Return
            End If

            ' Totals accumulate over non-null payments only, with the same fallback for the given
            ' amount as the per-row checks.
            Dim totalGiven As Decimal = 0D
            Dim totalLc As Decimal = 0D
            Dim index As Integer = 1
            For Each payment In payments
                If payment Is Nothing Then
                    Continue For
                End If

                Dim paymentName As String = "Payment " & index.ToString()
                totalGiven += ReadPaymentGiven(payment)
                totalLc += ReadDecimal(payment.LcAmt)
                AddRow(report, paymentName, "Pay mode", SafeText(payment.PayMode), "not blank", Not String.IsNullOrWhiteSpace(SafeText(payment.PayMode)), RequiredSeverity, "Payment mode is required.")
                ' Payment type must equal "C" after trimming, ignoring case.
                AddRow(report, paymentName, "Payment type", SafeText(payment.PAYMODETYPE), "C", TextEquals(SafeText(payment.PAYMODETYPE), "C"), RequiredSeverity, "Only cash payment drafts are supported in this UAT slice.")
                AddAmountPositiveRow(report, paymentName, "Payment given", ReadPaymentGiven(payment), "greater than zero")
                ' When PaymentGiven is zero or unreadable, ReadPaymentGiven returns LcAmt, so this
                ' row compares LcAmt with itself and passes.
                AddCoverageAmountRow(report, paymentName, "Collected amount", ReadDecimal(payment.LcAmt), ReadPaymentGiven(payment), "Collected local amount should cover payment given.")
                AddAmountPositiveRow(report, paymentName, "Rate", ReadDecimal(payment.Rate), "greater than zero")
                AddRow(report, paymentName, "POS id", SafeText(payment.posID), SafeText(If(readiness Is Nothing, "", readiness.PosId)), TextEquals(SafeText(payment.posID), If(readiness Is Nothing, "", readiness.PosId)), WarningSeverity, "Payment POS id should match the session POS.")
                index += 1
            Next

            ' Compared with readiness.NetAmount rather than the bill header: net 100.00 with
            ' payments 60 and 40 passes, total 99.98 fails.
            AddCoverageAmountRow(report, "Payments", "Payment coverage", totalGiven, If(readiness Is Nothing, 0D, readiness.NetAmount), "Payment given must cover bill net.")
            AddCoverageAmountRow(report, "Payments", "Collected coverage", totalLc, totalGiven, "Collected amount must cover payment given.")
        End Sub

        ''' <summary>
        ''' Checks that the shared posting context is set up consistently with readiness.
        ''' </summary>
        Private Shared Sub AddContextRows(report As ModernPosPostingComparisonReport,
                                          readiness As ModernPosPostingReadiness)
            Dim context As BillPaymentProcessor.Context = If(readiness Is Nothing, Nothing, readiness.Context)
            AddRow(report, "Context", "Context exists", If(context Is Nothing, "missing", "available"), "available", context IsNot Nothing, RequiredSeverity, "Shared posting context is required.")
            If context Is Nothing Then
                Return
            End If

            ' DisplayPaymentScreen must be False, so the posting context does not open its own
            ' payment screen.
            AddRow(report, "Context", "Display payment screen", context.DisplayPaymentScreen.ToString(), "False", context.DisplayPaymentScreen = False, RequiredSeverity, "Modern POS owns the payment UI; legacy popup must stay disabled.")
            AddRow(report, "Context", "Connection", If(context.selectedConnectionDetails Is Nothing, "missing", "available"), "available", context.selectedConnectionDetails IsNot Nothing, RequiredSeverity, "Connection details are required for future posting UAT.")
            AddRow(report, "Context", "Price list", SafeText(context.Selected_Price_List.Code), SafeText(If(readiness Is Nothing, "", readiness.PriceListCode)), TextEquals(SafeText(context.Selected_Price_List.Code), If(readiness Is Nothing, "", readiness.PriceListCode)), RequiredSeverity, "Context price list should match readiness.")
            ' Order mode ids are compared numerically with Warning severity; a missing order mode
            ' fails.
            AddRow(report, "Context", "Order mode", If(context.CurrentOrderMode Is Nothing, "missing", SafeText(context.CurrentOrderMode.orderModeID)), SafeText(If(readiness Is Nothing, 0, readiness.OrderModeId)), context.CurrentOrderMode IsNot Nothing AndAlso context.CurrentOrderMode.orderModeID = If(readiness Is Nothing, 0, readiness.OrderModeId), WarningSeverity, "Order mode should match the modern session.")
            ' Shift dates are compared as trimmed text, so the same date in two text formats
            ' fails.
            AddRow(report, "Context", "Shift date", SafeText(context.shift_date), SafeText(If(readiness Is Nothing, "", readiness.ShiftDateText)), TextEquals(SafeText(context.shift_date), If(readiness Is Nothing, "", readiness.ShiftDateText)), RequiredSeverity, "Context shift date should match readiness.")
        End Sub

        ''' <summary>
        ''' Both the readiness flag and the payment draft flag must be False; a missing readiness or
        ''' draft counts as a blocker.
        ''' </summary>
        Private Shared Sub AddNoWriteRows(report As ModernPosPostingComparisonReport,
                                          readiness As ModernPosPostingReadiness)
            AddRow(report, "No Write Boundary", "Readiness posting enabled", If(readiness Is Nothing, "missing", readiness.PostingEnabled.ToString()), "False", readiness IsNot Nothing AndAlso Not readiness.PostingEnabled, RequiredSeverity, "Posting must remain disabled.")
            Dim draftEnabled As String = "missing"
            Dim draftOk As Boolean = False
            If readiness IsNot Nothing AndAlso readiness.PaymentDraft IsNot Nothing Then
                draftEnabled = readiness.PaymentDraft.PostingEnabled.ToString()
                draftOk = Not readiness.PaymentDraft.PostingEnabled
            End If
            AddRow(report, "No Write Boundary", "Draft posting enabled", draftEnabled, "False", draftOk, RequiredSeverity, "Payment draft posting must remain disabled.")
        End Sub

        ''' <summary>
        ''' Any exception while resolving the folder, creating it or writing the file is caught and
        ''' becomes a blocker; ExportPath may already hold the attempted path when the write fails.
        ''' </summary>
        Private Sub ExportReport(report As ModernPosPostingComparisonReport)
            Try
                Dim exportFolder As String = resolveExportFolder.Invoke()
                ' A blank or missing folder falls back to logs/modern-pos-uat under the
                ' application base directory.
                If String.IsNullOrWhiteSpace(exportFolder) Then
                    exportFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", "modern-pos-uat")
                End If

                If Not Directory.Exists(exportFolder) Then
                    Directory.CreateDirectory(exportFolder)
                End If

                report.ExportPath = Path.Combine(exportFolder, "posting-comparison-" & report.ReportId & ".txt")
                ' The file is rendered before ExportSucceeded is set, so it records the comparison
                ' result and not the export status.
                File.WriteAllText(report.ExportPath, RenderReport(report), Encoding.UTF8)
                report.ExportSucceeded = True
            Catch ex As Exception
                report.ExportSucceeded = False
                report.ExportError = ex.Message
                AddUnique(report.Blockers, "Comparison report export failed: " & ex.Message)
                report.Passed = False
            End Try
        End Sub

        ''' <summary>
        ''' Renders a plain-text report: a header, the blocker and warning lists, then one
        ''' pipe-delimited line per row in insertion order.
        ''' </summary>
        Private Shared Function RenderReport(report As ModernPosPostingComparisonReport) As String
            Dim builder As New StringBuilder()
            builder.AppendLine("Modern POS Posting UAT Comparison")
            builder.AppendLine("Report Id: " & report.ReportId)
            builder.AppendLine("Created: " & report.CreatedAt.ToString("yyyy-MM-dd HH:mm:ss"))
            builder.AppendLine("Passed: " & report.Passed.ToString())
            builder.AppendLine("Posting: DISABLED / NO WRITE")
            builder.AppendLine()
            builder.AppendLine("Blockers:")
            AppendMessages(builder, report.Blockers)
            builder.AppendLine()
            builder.AppendLine("Warnings:")
            AppendMessages(builder, report.Warnings)
            builder.AppendLine()
            builder.AppendLine("Rows:")
            builder.AppendLine("Section | Field | Modern Value | Expected Context Value | Result | Severity | Notes")
            builder.AppendLine(New String("-"c, 130))
            For Each row In report.Rows
                ' Each cell passes through Clean so line breaks or pipes inside values cannot
                ' break the column layout.
                builder.AppendLine(Clean(row.Section) & " | " & Clean(row.FieldName) & " | " & Clean(row.ModernValue) & " | " & Clean(row.ExpectedContextValue) & " | " & If(row.Passed, "PASS", "FAIL") & " | " & Clean(row.Severity) & " | " & Clean(row.Notes))
            Next
            Return builder.ToString()
        End Function

        ''' <summary>
        ''' A null or empty list prints a single "- none" line, so each section always has content.
        ''' </summary>
        Private Shared Sub AppendMessages(builder As StringBuilder,
                                          values As List(Of String))
            If values Is Nothing OrElse values.Count = 0 Then
                builder.AppendLine("- none")
                Return
            End If

            For Each value In values
                builder.AppendLine("- " & value)
            Next
        End Sub

        ''' <summary>
        ''' Export failure is checked first because it also adds a blocker, and that would otherwise
        ''' produce the blocker wording.
        ''' </summary>
        Private Shared Function BuildMessage(report As ModernPosPostingComparisonReport) As String
            If report Is Nothing Then
                Return "Posting comparison report was not created."
            End If

            If Not report.ExportSucceeded Then
                Return "Posting comparison export failed: " & report.ExportError
            End If

            Dim fileName As String = Path.GetFileName(report.ExportPath)
            If report.Passed Then
                Return "Posting comparison exported (no write): " & fileName & ". Submit locked."
            End If

            ' Example: blockers "A" and "B" plus a third give "A; B", and only the first two are
            ' shown.
            Dim first As String = String.Join("; ", report.Blockers.Take(2).ToArray())
            ' Gives generic text when the joined blockers are blank.
            If String.IsNullOrWhiteSpace(first) Then
                first = "review comparison report"
            End If
            Return "Posting comparison exported with blockers (no write): " & first & "."
        End Function

        ''' <summary>
        ''' Displays both amounts rounded to two decimals in the current culture's number format and
        ''' passes when their rounded difference is within Tolerance.
        ''' </summary>
        Private Shared Sub AddAmountRow(report As ModernPosPostingComparisonReport,
                                        section As String,
                                        fieldName As String,
                                        modernValue As Decimal,
                                        expectedValue As Decimal,
                                        notes As String)
            AddRow(report, section, fieldName, RoundCurrency(modernValue).ToString("N2"), RoundCurrency(expectedValue).ToString("N2"), AmountEquals(modernValue, expectedValue), RequiredSeverity, notes)
        End Sub

        ''' <summary>
        ''' One-sided check: the value may exceed the expected amount by any margin but may fall
        ''' short by at most 0.01, so 49.99 covers 50.00 and 49.98 does not; the check uses
        ''' unrounded values while the display uses rounded ones.
        ''' </summary>
        Private Shared Sub AddCoverageAmountRow(report As ModernPosPostingComparisonReport,
                                                section As String,
                                                fieldName As String,
                                                modernValue As Decimal,
                                                expectedValue As Decimal,
                                                notes As String)
            AddRow(report, section, fieldName, RoundCurrency(modernValue).ToString("N2"), "at least " & RoundCurrency(expectedValue).ToString("N2"), modernValue + Tolerance >= expectedValue, RequiredSeverity, notes)
        End Sub

        ''' <summary>
        ''' Strictly greater than zero with no tolerance; the note is built from the field name and
        ''' the expected text.
        ''' </summary>
        Private Shared Sub AddAmountPositiveRow(report As ModernPosPostingComparisonReport,
                                                section As String,
                                                fieldName As String,
                                                value As Decimal,
                                                expectedText As String)
            AddRow(report, section, fieldName, RoundCurrency(value).ToString("N2"), expectedText, value > 0D, RequiredSeverity, fieldName & " must be " & expectedText & ".")
        End Sub

        ''' <summary>
        ''' Central row sink: null texts become empty, a null severity becomes Required, and each
        ''' failing row yields a "Section - Field: Notes" message that is added only if that message
        ''' is not already present.
        ''' </summary>
        Private Shared Sub AddRow(report As ModernPosPostingComparisonReport,
                                  section As String,
                                  fieldName As String,
                                  modernValue As String,
                                  expectedContextValue As String,
                                  passed As Boolean,
                                  severity As String,
                                  notes As String)
            Dim row As New ModernPosPostingComparisonRow() With {
                .Section = If(section, ""),
                .FieldName = If(fieldName, ""),
                .ModernValue = If(modernValue, ""),
                .ExpectedContextValue = If(expectedContextValue, ""),
                .Passed = passed,
                .Severity = If(severity, RequiredSeverity),
                .Notes = If(notes, "")
            }

            report.Rows.Add(row)
            If Not passed Then
                Dim message As String = row.Section & " - " & row.FieldName & ": " & row.Notes
                If TextEquals(row.Severity, WarningSeverity) Then
                    AddUnique(report.Warnings, message)
                Else
                    AddUnique(report.Blockers, message)
                End If
            End If
        End Sub

        ''' <summary>
        ''' The bill under comparison is always the payment draft's bill; a missing readiness or
        ''' draft returns Nothing.
        ''' </summary>
        Private Shared Function GetBill(readiness As ModernPosPostingReadiness) As LanriDex.BillMasterModel
            If readiness Is Nothing OrElse readiness.PaymentDraft Is Nothing Then
                Return Nothing
            End If
            Return readiness.PaymentDraft.Bill
        End Function

        ''' <summary>
        ''' Any exception from the getter or from the decimal conversion yields 0, so a failing
        ''' getter shows up as a net mismatch and not as an exception.
        ''' </summary>
        Private Shared Function ReadContextNet(context As BillPaymentProcessor.Context) As Decimal
            If context Is Nothing OrElse context.NetBillGetter Is Nothing Then
                Return 0D
            End If

            Try
                Return CDec(context.NetBillGetter.Invoke())
            Catch
                Return 0D
            End Try
        End Function

        Private Shared Function SumVat(transactions As List(Of LanriDex.BillTransaction)) As Decimal
            If transactions Is Nothing Then
                Return 0D
            End If

            ' Null lines are skipped and the total is rounded once after summing, not per line.
            Return RoundCurrency(transactions.Where(Function(item) item IsNot Nothing).Sum(Function(item) ReadDecimal(item.VatAmt)))
        End Function

        Private Shared Function SumDiscount(transactions As List(Of LanriDex.BillTransaction)) As Decimal
            If transactions Is Nothing Then
                Return 0D
            End If

            Return RoundCurrency(transactions.Where(Function(item) item IsNot Nothing).Sum(Function(item) ReadDecimal(item.Discount)))
        End Function

        ''' <summary>
        ''' A positive PaymentGiven is used as is; zero, negative or unreadable values fall back to
        ''' LcAmt, so given 0 with LcAmt 20 reads as 20.
        ''' </summary>
        Private Shared Function ReadPaymentGiven(payment As LanriDex.PaymentDetail) As Decimal
            If payment Is Nothing Then
                Return 0D
            End If

            Dim value As Decimal = ReadDecimal(payment.PaymentGiven)
            If value > 0D Then
                Return value
            End If

            Return ReadDecimal(payment.LcAmt)
        End Function

        ''' <summary>
        ''' Missing or unconvertible values read as 0, so bad data surfaces as zero amounts in rows.
        ''' </summary>
        Private Shared Function ReadDecimal(value As Object) As Decimal
            If value Is Nothing Then
                Return 0D
            End If

            Try
                Return CDec(value)
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' Uses the totals service's rounding so comparisons round the same way the totals service
        ''' does.
        ''' </summary>
        Private Shared Function RoundCurrency(value As Decimal) As Decimal
            Return ModernPosTotalsService.RoundCurrency(value)
        End Function

        ''' <summary>
        ''' Both sides are rounded before subtracting, then compared with Tolerance.
        ''' </summary>
        Private Shared Function AmountEquals(left As Decimal, right As Decimal) As Boolean
            Return Math.Abs(RoundCurrency(left) - RoundCurrency(right)) <= Tolerance
        End Function

        ''' <summary>
        ''' Converts any value to trimmed text; null or a failed conversion gives an empty string.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing Then
                Return ""
            End If

            Try
                Return Convert.ToString(value).Trim()
            Catch
                Return ""
            End Try
        End Function

        ''' <summary>
        ''' Blank entries are dropped, so a list holding only blanks gives an empty string and not
        ''' "none".
        ''' </summary>
        Private Shared Function JoinMessages(values As List(Of String)) As String
            If values Is Nothing OrElse values.Count = 0 Then
                Return "none"
            End If

            Return String.Join("; ", values.Where(Function(item) Not String.IsNullOrWhiteSpace(item)).ToArray())
        End Function

        ''' <summary>
        ''' Null becomes empty, CR and LF become spaces and pipes become slashes, keeping one table
        ''' line per row.
        ''' </summary>
        Private Shared Function Clean(value As String) As String
            Return (If(value, "")).Replace(vbCr, " ").Replace(vbLf, " ").Replace("|", "/").Trim()
        End Function

        ''' <summary>
        ''' Duplicates are detected with TextEquals, so messages differing only in case or outer
        ''' spaces are stored once; a null list or a blank value is ignored.
        ''' </summary>
        Private Shared Sub AddUnique(values As List(Of String),
                                     value As String)
            If values Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then
                Return
            End If

            If values.Any(Function(item) TextEquals(item, value)) Then
                Return
            End If

            values.Add(value)
        End Sub

        ''' <summary>
        ''' Null counts as empty and both sides are trimmed, so "  sa " equals "SA".
        ''' </summary>
        Private Shared Function TextEquals(left As String,
                                           right As String) As Boolean
            Return String.Equals((If(left, "")).Trim(), (If(right, "")).Trim(), StringComparison.OrdinalIgnoreCase)
        End Function

    End Class

End Namespace
