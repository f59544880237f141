' Turns a scanned barcode into a scan result with item candidates, a quantity and, for weighed
' goods, an embedded weight or amount. ResolveScan trims the input and takes its flags from the
' session's legacy settings. ApplyWeightedBarcode rewrites the lookup code when the first two
' characters match a weighted department; the catalog service is then queried, and the message is
' set from the candidate count. Department rows come from the constructor or are read once from
' sc_weight_item_departments and cached on the instance. For net-price scales with a single
' candidate, ApplyWeightedCandidateDefaults converts the embedded amount into a quantity.
Imports System.Data.SqlClient

Namespace NewPOSScreen.CashMainModern.Processing

    Public Class ModernPosScannerService
        Implements IModernPosScannerService

        Private ReadOnly catalogService As IModernPosCatalogService
        ''' <summary>
        ''' When supplied, this list replaces the database read entirely. An empty injected list
        ''' still counts as supplied and so turns weighted parsing off.
        ''' </summary>
        Private ReadOnly injectedDepartments As List(Of PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosWeightedBarcodeDepartmentModel)
        ''' <summary>
        ''' Set on the first LoadWeightedDepartments call, even to an empty list after a failure, so
        ''' the read is not retried for this instance.
        ''' </summary>
        Private cachedDepartments As List(Of PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosWeightedBarcodeDepartmentModel)

        Public Sub New(catalogService As IModernPosCatalogService)
            Me.New(catalogService, Nothing)
        End Sub

        Public Sub New(catalogService As IModernPosCatalogService,
                       weightedDepartments As IEnumerable(Of PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosWeightedBarcodeDepartmentModel))
            ' A null catalog service is replaced by a new ModernPosCatalogService, and null
            ' department entries are dropped.
            Me.catalogService = If(catalogService, New ModernPosCatalogService())
            If weightedDepartments IsNot Nothing Then
                Me.injectedDepartments = weightedDepartments _
                    .Where(Function(item) item IsNot Nothing) _
                    .ToList()
            End If
        End Sub

        Public Function ResolveScan(rawBarcode As String,
                                    session As PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosSessionContext,
                                    Optional forceSpecificBarcode As Boolean = False) _
            As PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosScanResult _
            Implements IModernPosScannerService.ResolveScan
            ' SafeText trims the input, so a whitespace-only scan becomes empty and fails here.
            Dim raw = SafeText(rawBarcode)

            If String.IsNullOrWhiteSpace(raw) Then
                Return PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosScanResult.Fail(raw, "Empty barcode.")
            End If

            ' A missing session or missing settings fall back to default objects, so later
            ' property reads never hit null.
            Dim settings = (If(session, New PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosSessionContext())).LegacySettings
            If settings Is Nothing Then
                settings = New PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosLegacySettingsModel()
            End If

            ' The result starts as a success with quantity 1 and the raw code as the lookup;
            ' weighted parsing may overwrite all three.
            Dim result As New PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosScanResult() With {
                .Success = True,
                .RawBarcode = raw,
                .LookupBarcode = raw,
                .IsSpecificBarcode = forceSpecificBarcode OrElse settings.UsesBarcodeScanMode,
                .ScaleMethod = settings.ScaleMethod,
                .Quantity = 1D
            }

            ApplyWeightedBarcode(result, settings)

            ' The lookup uses LookupBarcode, which weighted parsing may have shortened and forced
            ' into specific mode.
            result.Candidates = catalogService.FindItemsForScan(result.LookupBarcode, result.IsSpecificBarcode)
            If result.Candidates Is Nothing Then
                result.Candidates = New List(Of PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosItemModel)()
            End If

            If result.Candidates.Count = 0 Then
                result.Success = False
                result.Message = "Barcode not found: " & raw & ". Use F3 search or add the item from Item Master."
                Return result
            End If

            ' Weighted results keep the message set by ApplyWeightedBarcode, even when several
            ' candidates match.
            If result.IsWeightedBarcode Then
                ApplyWeightedCandidateDefaults(result)
            ElseIf result.Candidates.Count = 1 Then
                result.Message = "Scanned " & result.Candidates(0).DisplayName
            Else
                result.Message = "Multiple items match " & raw & ". Select the correct item."
            End If

            Return result
        End Function

        Private Sub ApplyWeightedBarcode(result As PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosScanResult,
                                         settings As PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosLegacySettingsModel)

            If result Is Nothing OrElse settings Is Nothing Then Return

            Dim raw = result.RawBarcode
            ' Codes shorter than 13 characters skip weighted parsing and are looked up as plain
            ' barcodes.
            If String.IsNullOrWhiteSpace(raw) OrElse raw.Length < 13 Then Return

            Dim departments = LoadWeightedDepartments()
            If departments Is Nothing OrElse departments.Count = 0 Then Return

            Dim prefix = raw.Substring(0, 2)
            Dim department = departments.FirstOrDefault(Function(item) String.Equals(item.Code, prefix, StringComparison.OrdinalIgnoreCase))
            If department Is Nothing OrElse String.IsNullOrWhiteSpace(department.Code) Then Return

            ' Example: raw "2112345001250", prefix "21", WeightBarcodeLength 5 gives Max(1, Min(5,
            ' 11)) = 5, so the lookup is "12345". The clamp keeps Substring inside the string.
            Dim itemCodeLength = Math.Max(1, Math.Min(settings.WeightBarcodeLength, raw.Length - 2))
            result.LookupBarcode = raw.Substring(2, itemCodeLength)
            result.IsSpecificBarcode = True
            result.IsWeightedBarcode = True

            Dim weightedValue = ParseWeightedValue(raw)
            ' A zero or negative AdjustPrice is treated as a multiplier of 1.
            Dim departmentMultiplier = If(department.AdjustPrice > 0D, department.AdjustPrice, 1D)
            result.WeightedValue = weightedValue

            Select Case SafeText(settings.ScaleMethod).ToUpperInvariant()
                Case "NETPRICE"
                    ' Example: a weighted value of 1.25 with AdjustPrice 10 gives a net amount of
                    ' 12.50.
                    result.WeightedNetAmount = ModernPosTotalsService.RoundCurrency(weightedValue * departmentMultiplier)
                    result.Message = "Weighted barcode net amount " & result.WeightedNetAmount.ToString("N2") & " for " & result.LookupBarcode & "."
                Case "BARCODE"
                    ' The quantity stays at 1, and the embedded value is only stored on
                    ' WeightedValue.
                    result.RequiresQuantityEntry = True
                    result.Message = "Weighted barcode recognized for " & result.LookupBarcode & ". Enter quantity."
                Case Else
                    ' Any other or blank method uses value times multiplier as the quantity: 1.25
                    ' × 1 gives 1.25.
                    result.Quantity = RoundQuantity(weightedValue * departmentMultiplier)
                    result.Message = "Weighted barcode quantity " & result.Quantity.ToString("0.###") & " for " & result.LookupBarcode & "."
            End Select
        End Sub

        ''' <summary>
        ''' Runs only for one candidate, a NetPrice scale (any case) and a positive amount. For an
        ''' amount of 12.50 at price 5, the quantity is 2.5. For price 0, the quantity is 1 and
        ''' 12.50 becomes the unit price override.
        ''' </summary>
        Private Shared Sub ApplyWeightedCandidateDefaults(result As PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosScanResult)
            If result Is Nothing OrElse Not result.IsWeightedBarcode OrElse result.Candidates Is Nothing OrElse result.Candidates.Count <> 1 Then Return
            If Not SafeText(result.ScaleMethod).Equals("NetPrice", StringComparison.OrdinalIgnoreCase) Then Return
            If result.WeightedNetAmount <= 0D Then Return

            Dim item = result.Candidates(0)
            If item Is Nothing Then Return

            If item.Price > 0D Then
                Dim qty = result.WeightedNetAmount / item.Price
                result.Quantity = RoundQuantity(qty)
            Else
                result.Quantity = 1D
                result.UnitPriceOverride = result.WeightedNetAmount
            End If
        End Sub

        Private Function LoadWeightedDepartments() _
            As List(Of PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosWeightedBarcodeDepartmentModel)

            If injectedDepartments IsNot Nothing Then Return injectedDepartments
            If cachedDepartments IsNot Nothing Then Return cachedDepartments

            Dim rows As New List(Of PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosWeightedBarcodeDepartmentModel)()
            Try
                Using con = Code.GetConnection(60)
                    If con Is Nothing Then
                        cachedDepartments = rows
                        Return cachedDepartments
                    End If

                    ' A null adjust_price becomes 1, which matches the non-positive fallback used
                    ' when the multiplier is applied.
                    Using cmd = New SqlCommand("SELECT department_code, barcode_format, adjust_price, price_format FROM sc_weight_item_departments WITH (NOLOCK);",
                                             con)
                        cmd.CommandTimeout = 30
                        Using rd = cmd.ExecuteReader()
                            While rd.Read()
                                rows.Add(New PrisaVex.NewPOSScreen.CashMainModern.Models.ModernPosWeightedBarcodeDepartmentModel() With {
                                    .Code = SafeText(rd("department_code")),
                                    .BarcodeFormat = SafeText(rd("barcode_format")),
                                    .AdjustPrice = SafeDecimal(rd("adjust_price"), 1D),
                                    .PriceFormat = SafeText(rd("price_format"))
                                })
                            End While
                        End Using
                    End Using
                End Using
            Catch
                ' Partly read rows are discarded, so any failure caches an empty list rather than
                ' a partial one.
                rows.Clear()
            End Try

            cachedDepartments = rows
            Return cachedDepartments
        End Function

        ''' <summary>
        ''' Characters 7–9 form the integer part and 10–11 the decimals: "2112345001250" gives
        ''' "001.25", which is 1.25. The invariant culture makes "." the separator on any machine
        ''' locale, and non-digits make the parse fail, which returns 0.
        ''' </summary>
        Private Shared Function ParseWeightedValue(raw As String) As Decimal
            If String.IsNullOrWhiteSpace(raw) OrElse raw.Length < 12 Then Return 0D

            Dim valueText = raw.Substring(7, 3) & "." & raw.Substring(10, 2)
            Dim parsed As Decimal
            If Decimal.TryParse(valueText, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, parsed) Then
                Return parsed
            End If

            Return 0D
        End Function

        Private Shared Function RoundQuantity(value As Decimal) As Decimal
            ' Three decimals, with midpoints away from zero, so 1.2345 becomes 1.235.
            Return Decimal.Round(value, 3, MidpointRounding.AwayFromZero)
        End Function

        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Return Convert.ToString(value).Trim()
        End Function

        ''' <summary>
        ''' Null, DBNull or an unconvertible value yields the given default instead of throwing.
        ''' </summary>
        Private Shared Function SafeDecimal(value As Object, defaultValue As Decimal) As Decimal
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return defaultValue
                Return Convert.ToDecimal(value)
            Catch
                Return defaultValue
            End Try
        End Function

    End Class

End Namespace
