' Decides which add-to-sale workflow a selected POS item needs from its stock type and batch
' fields. It reads the choices that workflow offers from SQL Server and, once a choice is
' accepted, returns a resolved item. A caller typically runs Evaluate first, then the matching
' Load method (batches, serials or package contents) to fill a picker. It then passes the user's
' result to the matching Apply method. The Apply methods write only to a copy made by CloneItem
' and return the input item unchanged when the result is missing or not accepted. The class holds
' no instance state, and the shared Safe helpers turn DB nulls and unreadable values into fixed
' defaults.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Class ModernPosSpecialItemWorkflowService
        Implements IModernPosSpecialItemWorkflowService

        ''' <summary>
        ''' The checks run in a fixed order and the first match wins: package, specific ID, blocked
        ''' booking types, batch, then normal. So a "Package Item" that also has ForceBatchRef set
        ''' returns PackageRequired and is never asked for a batch. A Nothing item returns Blocked
        ''' with BlocksAdd set, and no other result sets BlocksAdd.
        ''' </summary>
        Public Function Evaluate(item As ModernPosItemModel) As ModernPosSpecialItemWorkflowResult Implements IModernPosSpecialItemWorkflowService.Evaluate
            If item Is Nothing Then
                Return New ModernPosSpecialItemWorkflowResult() With {
                    .Kind = ModernPosSpecialItemWorkflowKind.Blocked,
                    .BlocksAdd = True,
                    .Message = "No item was selected."
                }
            End If

            ' SafeText maps Nothing to "" and trims, so every later check and the blocked message
            ' see the trimmed stock type.
            Dim stockType As String = SafeText(item.StockType)
            If IsPackageItemType(stockType) Then
                Return New ModernPosSpecialItemWorkflowResult() With {
                    .Kind = ModernPosSpecialItemWorkflowKind.PackageRequired,
                    .RequiresPackage = True,
                    .Message = "Package selection required for " & item.DisplayName & "."
                }
            End If

            ' The kind is SpecificIdRequired, but the message shown to the user speaks of a
            ' serial, matching the serial lookup in LoadSerialOptions.
            If IsSpecificIdType(stockType) Then
                Return New ModernPosSpecialItemWorkflowResult() With {
                    .Kind = ModernPosSpecialItemWorkflowKind.SpecificIdRequired,
                    .RequiresSpecificId = True,
                    .Message = "Serial selection required for " & item.DisplayName & "."
                }
            End If

            If IsBlockedSpecialType(stockType) Then
                Return New ModernPosSpecialItemWorkflowResult() With {
                    .Kind = ModernPosSpecialItemWorkflowKind.Blocked,
                    .BlocksAdd = True,
                    .Message = stockType & " requires a dedicated Modern POS workflow before it can be sold here."
                }
            End If

            ' Batch is checked last, and RequiresBatch returns False once BatchRef holds text.
            ' Re-evaluating an item resolved by ApplyBatchSelection with a non-blank batch ref
            ' therefore yields Normal. Evaluate does not look at Serial or PackageComponents, so a
            ' resolved package or specific-ID item still evaluates to its required kind.
            If RequiresBatch(item) Then
                Return New ModernPosSpecialItemWorkflowResult() With {
                    .Kind = ModernPosSpecialItemWorkflowKind.BatchRequired,
                    .RequiresBatch = True,
                    .Message = "Batch reference required for " & item.DisplayName & "."
                }
            End If

            Return New ModernPosSpecialItemWorkflowResult() With {
                .Kind = ModernPosSpecialItemWorkflowKind.Normal,
                .Message = "Normal item workflow."
            }
        End Function

        ''' <summary>
        ''' On-hand stock per batch is the signed sum of movements: GRN, PC, ST and PINV add
        ''' quantity, while PN and PR subtract it. Only batches with a positive sum are returned, at
        ''' most 80, earliest expiry first. Example: GRN 10, PR 3 and PN 2 give 5 on hand and the
        ''' batch is listed, while GRN 4 and PR 4 give 0 and it is left out. Factor is the SQL
        ''' constant 1.
        ''' </summary>
        Public Function LoadBatchOptions(item As ModernPosItemModel,
                                         session As ModernPosSessionContext) As List(Of ModernPosBatchOptionModel) _
            Implements IModernPosSpecialItemWorkflowService.LoadBatchOptions

            Dim result As New List(Of ModernPosBatchOptionModel)()
            ' A Nothing item returns an empty list without opening a connection.
            If item Is Nothing Then Return result

            Try
                ' A Nothing connection also yields an empty list, so callers cannot tell a
                ' connection failure from an item with no stocked batches.
                Using con As SqlConnection = Code.GetConnection(60)
                    If con Is Nothing Then Return result
                    Using cmd As New SqlCommand(
                        "SELECT TOP 80 " &
                        "batch_ref, " &
                        "expire_date, " &
                        "product_date AS production_date, " &
                        "CONVERT(decimal(18,3), 1) AS factor, " &
                        "CONVERT(decimal(18,3), SUM(" &
                        "CASE WHEN doc_type = 'GRN' THEN qty " &
                        "WHEN doc_type = 'PN' THEN -qty " &
                        "WHEN doc_type = 'PR' THEN -qty " &
                        "WHEN doc_type = 'PC' THEN qty " &
                        "WHEN doc_type = 'ST' THEN qty " &
                        "WHEN doc_type = 'PINV' THEN qty ELSE 0 END)" &
                        ") AS on_hand " &
                        "FROM sc_batch_item_trans WITH (NOLOCK) " &
                        "WHERE item_code = @item_code " &
                        "AND doc_type IN ('PR','GRN','PN','PC','ST','PINV') " &
                        "GROUP BY batch_ref, expire_date, product_date " &
                        "HAVING SUM(" &
                        "CASE WHEN doc_type = 'GRN' THEN qty " &
                        "WHEN doc_type = 'PN' THEN -qty " &
                        "WHEN doc_type = 'PR' THEN -qty " &
                        "WHEN doc_type = 'PC' THEN qty " &
                        "WHEN doc_type = 'ST' THEN qty " &
                        "WHEN doc_type = 'PINV' THEN qty ELSE 0 END) > 0 " &
                        "ORDER BY expire_date, batch_ref;", con)
                        ' Thirty seconds per query, separate from the value passed to
                        ' GetConnection.
                        cmd.CommandTimeout = 30
                        cmd.Parameters.AddWithValue("@item_code", item.Code)
                        Using dr As SqlDataReader = cmd.ExecuteReader()
                            ' Each row goes through the Safe helpers, so a DBNull expiry or
                            ' production date becomes Nothing, and a missing or non-positive
                            ' factor becomes 1.
                            While dr.Read()
                                result.Add(New ModernPosBatchOptionModel() With {
                                    .BatchRef = SafeText(dr("batch_ref")),
                                    .QuantityOnHand = SafeDecimal(dr("on_hand")),
                                    .Factor = SafePositiveDecimal(dr("factor"), 1D),
                                    .ExpireDate = SafeNullableDate(dr("expire_date")),
                                    .ProductionDate = SafeNullableDate(dr("production_date"))
                                })
                            End While
                        End Using
                    End Using
                End Using
            Catch
                ' Clearing drops rows read before the exception, so a partial list is never
                ' returned; any failure looks the same as no batches.
                result.Clear()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' A Nothing item returns Nothing. A Nothing or unaccepted result returns the same
        ''' instance, not a copy, so only an accepted result produces a new object.
        ''' </summary>
        Public Function ApplyBatchSelection(item As ModernPosItemModel,
                                            batchResult As ModernPosBatchEntryResult) As ModernPosItemModel _
            Implements IModernPosSpecialItemWorkflowService.ApplyBatchSelection

            If item Is Nothing Then Return Nothing
            If batchResult Is Nothing OrElse Not batchResult.Accepted Then Return item

            Dim resolved As ModernPosItemModel = CloneItem(item)
            resolved.BatchRef = SafeText(batchResult.BatchRef)
            ' Both dates are taken as given, even Nothing, so an accepted batch without dates
            ' clears dates the item had before.
            resolved.ExpireDate = batchResult.ExpireDate
            resolved.ProductionDate = batchResult.ProductionDate
            ' Factor is replaced only by a positive value. Example: a result factor of 0 keeps the
            ' item's own factor, while 6 replaces it.
            resolved.Factor = If(batchResult.Factor > 0D, batchResult.Factor, resolved.Factor)
            Return resolved
        End Function

        ''' <summary>
        ''' Lists up to 300 serial codes for the item whose status is "Available", ordered by trn
        ''' and then code. An optional search text narrows the codes.
        ''' </summary>
        Public Function LoadSerialOptions(item As ModernPosItemModel,
                                          session As ModernPosSessionContext,
                                          searchText As String) As List(Of ModernPosSerialOptionModel) _
            Implements IModernPosSpecialItemWorkflowService.LoadSerialOptions

            Dim result As New List(Of ModernPosSerialOptionModel)()
            If item Is Nothing Then Return result

            Try
                Using con As SqlConnection = Code.GetConnection(60)
                    If con Is Nothing Then Return result
                    Dim query As String =
                        "SELECT TOP 300 code, warranty, trn " &
                        "FROM sc_serial WITH (NOLOCK) " &
                        "WHERE item_code = @item_code " &
                        "AND status = @status "
                    ' The LIKE clause and the @search parameter are added under the same test.
                    ' Adding the clause without the parameter would make the command fail and,
                    ' through the Catch, return an empty list.
                    If Not String.IsNullOrWhiteSpace(searchText) Then
                        query &= "AND code LIKE @search "
                    End If
                    query &= "ORDER BY trn, code;"

                    Using cmd As New SqlCommand(query, con)
                        cmd.CommandTimeout = 30
                        cmd.Parameters.AddWithValue("@item_code", item.Code)
                        cmd.Parameters.AddWithValue("@status", "Available")
                        If Not String.IsNullOrWhiteSpace(searchText) Then
                            ' The search is trimmed and wrapped in wildcards for a contains-match.
                            ' Example: " 12A " becomes "%12A%" and matches "X12A9". Any % or _ the
                            ' user types keeps its LIKE meaning.
                            cmd.Parameters.AddWithValue("@search", "%" & searchText.Trim() & "%")
                        End If
                        Using dr As SqlDataReader = cmd.ExecuteReader()
                            While dr.Read()
                                result.Add(New ModernPosSerialOptionModel() With {
                                    .SerialCode = SafeText(dr("code")),
                                    .WarrantyDays = SafeInteger(dr("warranty")),
                                    .TransactionReference = SafeText(dr("trn"))
                                })
                            End While
                        End Using
                    End Using
                End Using
            Catch
                ' As with batches, any database error returns an empty list rather than the rows
                ' read so far.
                result.Clear()
            End Try

            Return result
        End Function

        ''' <summary>
        ''' A Nothing item returns Nothing, and a blank serial code returns the item unchanged.
        ''' Otherwise a copy gets the trimmed serial, a warranty clamped to zero or more, the unit
        ''' price only when it is positive, and a non-negative default discount.
        ''' </summary>
        Public Function ApplySpecificIdSelection(item As ModernPosItemModel,
                                                 serial As ModernPosSelectedSerialModel,
                                                 unitPrice As Decimal,
                                                 discountAmount As Decimal) As ModernPosItemModel _
            Implements IModernPosSpecialItemWorkflowService.ApplySpecificIdSelection

            If item Is Nothing Then Return Nothing
            If serial Is Nothing OrElse String.IsNullOrWhiteSpace(serial.SerialCode) Then Return item

            Dim resolved As ModernPosItemModel = CloneItem(item)
            resolved.Serial = serial.SerialCode.Trim()
            resolved.SerialWarrantyDays = Math.Max(0, serial.WarrantyDays)
            resolved.Price = If(unitPrice > 0D, unitPrice, resolved.Price)
            ' The discount is always written, so passing 0 removes any default line discount the
            ' item carried, and a negative amount also becomes 0.
            resolved.DefaultLineDiscountAmount = Math.Max(0D, discountAmount)

            ' Example: DisplayName "Phone X", serial "ab1" and 365 warranty days give a three-line
            ' caption ending "Warranty: 365 Days". With 0 days the caption stops after the "S.N.:
            ' ab1" line.
            Dim detail As String = resolved.DisplayName & Environment.NewLine & "S.N.: " & resolved.Serial
            If resolved.SerialWarrantyDays > 0 Then
                detail &= Environment.NewLine & "Warranty: " & resolved.SerialWarrantyDays.ToString() & " Days"
            End If
            resolved.Caption = detail

            Return resolved
        End Function

        ''' <summary>
        ''' Parent fields are copied before any database work, so even an empty or failed load
        ''' returns a model that names the parent item, price and book ref.
        ''' </summary>
        Public Function LoadPackageSelection(item As ModernPosItemModel,
                                             session As ModernPosSessionContext) As ModernPosPackageSelectionModel _
            Implements IModernPosSpecialItemWorkflowService.LoadPackageSelection

            Dim result As New ModernPosPackageSelectionModel()
            If item Is Nothing Then Return result

            result.ParentItemCode = item.Code
            result.ParentBarcode = item.Barcode
            result.ParentItemName = item.DisplayName
            result.ParentUnit = item.Unit
            result.UnitPrice = item.Price
            result.BookRef = item.BookRef

            Dim groupMap As New Dictionary(Of Integer, ModernPosPackageGroupModel)()
            ' Session price list first, then the default price list, else "". With "" only rows
            ' whose parent_package_id is 0 pass the price-list filter.
            Dim priceList As String = ResolvePriceList(session)

            Try
                Using con As SqlConnection = Code.GetConnection(60)
                    If con Is Nothing Then Return result
                    Using cmd As New SqlCommand(
                        "SELECT p.main_item_code, p.package_id, ISNULL(p.parent_package_id,0) AS parent_package_id, " &
                        "p.package_name, ISNULL(p.max_package_level,0) AS max_package_level, p.item_code, p.barcode, p.unit, " &
                        "ISNULL(p.qty,1) AS qty, ISNULL(p.max_item_level,0) AS max_item_level, p.btn_color, p.fnt_color, " &
                        "ISNULL(p.item_price,0) AS item_price, ISNULL(p.change_package_price,0) AS change_package_price, " &
                        "p.price_list, ISNULL(p.asksalesman,0) AS asksalesman, m.NAME AS item_name, m.ar_descr AS ar_name, " &
                        "ISNULL(m.AVG_COST,0) AS avg_cost, ISNULL(p.allow_change_qty,0) AS allow_change_qty " &
                        "FROM sc_packages_items p WITH (NOLOCK) " &
                        "LEFT JOIN SC_MAST m WITH (NOLOCK) ON p.item_code = m.code " &
                        "WHERE p.main_item_code = CASE WHEN @item_code <> '' THEN @item_code " &
                        "ELSE (SELECT TOP 1 item_code FROM sc_bar_code WITH (NOLOCK) WHERE bar_code = @barcode) END " &
                        "AND (p.price_list = @price_list OR ISNULL(p.parent_package_id,0) = 0) " &
                        "ORDER BY ISNULL(p.parent_package_id,0), p.package_id, p.item_code;", con)
                        cmd.CommandTimeout = 30
                        ' Passing "" instead of Nothing lets the SQL CASE see an empty code and
                        ' fall back to the first item code found for the barcode in sc_bar_code.
                        cmd.Parameters.AddWithValue("@item_code", If(item.Code, ""))
                        cmd.Parameters.AddWithValue("@barcode", If(item.Barcode, ""))
                        cmd.Parameters.AddWithValue("@price_list", priceList)
                        Using dr As SqlDataReader = cmd.ExecuteReader()
                            ' Rows with parent_package_id 0 define groups, and all other rows are
                            ' component options of the group whose package_id equals their parent
                            ' id. The ORDER BY puts every group row first, so groupMap is filled
                            ' before any component looks up its group.
                            While dr.Read()
                                Dim packageId As Integer = SafeInteger(dr("package_id"))
                                Dim parentPackageId As Integer = SafeInteger(dr("parent_package_id"))
                                If parentPackageId = 0 Then
                                    Dim group As New ModernPosPackageGroupModel() With {
                                        .PackageId = packageId,
                                        .ParentPackageId = parentPackageId,
                                        .PackageName = SafeText(dr("package_name")),
                                        .MaxPackageLevel = SafeInteger(dr("max_package_level")),
                                        .MaxItemLevel = SafeInteger(dr("max_item_level")),
                                        .ButtonBackColorText = SafeText(dr("btn_color")),
                                        .ButtonForeColorText = SafeText(dr("fnt_color")),
                                        .ChangePackagePrice = SafeBool(dr("change_package_price")),
                                        .PriceListCode = SafeText(dr("price_list")),
                                        .AskSalesman = SafeBool(dr("asksalesman")),
                                        .AllowChangeQuantity = SafeBool(dr("allow_change_qty"))
                                    }

                                    ' The first group with a positive level sets the model's
                                    ' MaxPackageLevel, and later groups never override it.
                                    ' Example: group levels 0, 3, 5 give 3.
                                    If group.MaxPackageLevel > 0 AndAlso Not result.MaxPackageLevel > 0 Then
                                        result.MaxPackageLevel = group.MaxPackageLevel
                                    End If
                                    ' AutoPrice becomes True if any group allows a package price
                                    ' change and is never set back to False.
                                    If group.ChangePackagePrice Then
                                        result.AutoPrice = True
                                    End If

                                    ' A repeated package_id keeps the first row's group, and later
                                    ' duplicates are skipped.
                                    If Not groupMap.ContainsKey(group.PackageId) Then
                                        groupMap.Add(group.PackageId, group)
                                        result.Groups.Add(group)
                                    End If
                                Else
                                    ' When the parent group was loaded, the option takes its name
                                    ' and its quantity, price-change and salesman flags from the
                                    ' group. Otherwise it falls back to the row's own columns.
                                    ' Factor is always 1 for package components.
                                    Dim group As ModernPosPackageGroupModel = Nothing
                                    groupMap.TryGetValue(parentPackageId, group)
                                    result.Options.Add(New ModernPosPackageComponentOptionModel() With {
                                        .GroupId = parentPackageId,
                                        .GroupName = If(group Is Nothing, SafeText(dr("package_name")), group.DisplayName),
                                        .ItemCode = SafeText(dr("item_code")),
                                        .Barcode = SafeText(dr("barcode")),
                                        .Unit = SafeText(dr("unit")),
                                        .ItemName = SafeText(dr("item_name")),
                                        .ArabicName = SafeText(dr("ar_name")),
                                        .Quantity = SafePositiveDecimal(dr("qty"), 1D),
                                        .UnitPrice = SafeDecimal(dr("item_price")),
                                        .Factor = 1D,
                                        .Cost = SafeDecimal(dr("avg_cost")),
                                        .AllowChangeQuantity = If(group Is Nothing, SafeBool(dr("allow_change_qty")), group.AllowChangeQuantity),
                                        .ChangePackagePrice = If(group Is Nothing, SafeBool(dr("change_package_price")), group.ChangePackagePrice),
                                        .AskSalesman = If(group Is Nothing, SafeBool(dr("asksalesman")), group.AskSalesman)
                                    })
                                End If
                            End While
                        End Using
                    End Using
                End Using
            Catch
                ' Both lists are cleared, but the parent fields set above remain, so a failed load
                ' reads as a package with no contents.
                result.Groups.Clear()
                result.Options.Clear()
            End Try

            ' When components arrived but none of their groups did, a single catch-all group with
            ' id 0 that allows quantity changes is added. The options keep their original GroupId
            ' values.
            If result.Groups.Count = 0 AndAlso result.Options.Count > 0 Then
                result.Groups.Add(New ModernPosPackageGroupModel() With {
                    .PackageId = 0,
                    .PackageName = "Components",
                    .AllowChangeQuantity = True
                })
            End If

            Return result
        End Function

        ''' <summary>
        ''' A Nothing item returns Nothing, and a missing or unaccepted result returns the same
        ''' instance. Otherwise the copy's BookRef is always replaced, with "" when the result has
        ''' none, and the price only when the result's price is positive.
        ''' </summary>
        Public Function ApplyPackageSelection(item As ModernPosItemModel,
                                              packageResult As ModernPosPackageSelectionResult) As ModernPosItemModel _
            Implements IModernPosSpecialItemWorkflowService.ApplyPackageSelection

            If item Is Nothing Then Return Nothing
            If packageResult Is Nothing OrElse Not packageResult.Accepted Then Return item

            Dim resolved As ModernPosItemModel = CloneItem(item)
            resolved.BookRef = SafeText(packageResult.BookRef)
            resolved.Price = If(packageResult.UnitPrice > 0D, packageResult.UnitPrice, resolved.Price)
            ' The selected components are copied through ClonePackageComponents, which returns an
            ' empty list for Nothing input and drops Nothing entries, so this is never Nothing.
            resolved.PackageComponents = ClonePackageComponents(packageResult.SelectedItems)

            ' The caption changes only when at least one component was chosen. Example: three
            ' components add "Package items: 3" under the name, and an empty selection keeps the
            ' cloned caption.
            If resolved.PackageComponents IsNot Nothing AndAlso resolved.PackageComponents.Count > 0 Then
                resolved.Caption = resolved.DisplayName & Environment.NewLine & "Package items: " & resolved.PackageComponents.Count.ToString()
            End If

            Return resolved
        End Function

        ''' <summary>
        ''' Returns True only when the session, its legacy settings and the SellSerialNoneStock flag
        ''' are all present and set. Any Nothing along the chain gives False.
        ''' </summary>
        Public Function CanEnterUnlistedSerial(session As ModernPosSessionContext) As Boolean _
            Implements IModernPosSpecialItemWorkflowService.CanEnterUnlistedSerial
            Return session IsNot Nothing AndAlso session.LegacySettings IsNot Nothing AndAlso session.LegacySettings.SellSerialNoneStock
        End Function

        ''' <summary>
        ''' An existing batch ref satisfies the check even when ForceBatchRef is set. Without one,
        ''' ForceBatchRef alone forces a batch. Otherwise only a stock type equal to "ExpiryItem",
        ''' ignoring case and surrounding spaces, requires one.
        ''' </summary>
        Private Shared Function RequiresBatch(item As ModernPosItemModel) As Boolean
            If item Is Nothing Then Return False
            If Not String.IsNullOrWhiteSpace(item.BatchRef) Then Return False
            If item.ForceBatchRef Then Return True
            Return SafeText(item.StockType).Equals("ExpiryItem", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' The type is trimmed and upper-cased first, so "booking" and " Kids_Booking " are both
        ''' blocked. "Kids Booking" with a space is not.
        ''' </summary>
        Private Shared Function IsBlockedSpecialType(stockType As String) As Boolean
            If String.IsNullOrWhiteSpace(stockType) Then Return False
            Select Case stockType.Trim().ToUpperInvariant()
                Case "BOOKING", "KIDS_BOOKING"
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Only the exact words "Package Item" match, ignoring case and outer spaces, so
        ''' "PackageItem" falls through to the later checks.
        ''' </summary>
        Private Shared Function IsPackageItemType(stockType As String) As Boolean
            If String.IsNullOrWhiteSpace(stockType) Then Return False
            Return stockType.Trim().Equals("Package Item", StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function IsSpecificIdType(stockType As String) As Boolean
            If String.IsNullOrWhiteSpace(stockType) Then Return False
            ' Underscores become spaces before the comparison, so "specific_id", "Specific ID" and
            ' "SPECIFICID" all match, while "Specific-ID" does not.
            Dim normalized As String = stockType.Trim().ToUpperInvariant().Replace("_", " ")
            Return normalized = "SPECIFIC ID" OrElse normalized = "SPECIFICID"
        End Function

        ''' <summary>
        ''' Builds a new item property by property, and the Apply methods change only this copy.
        ''' Package components are rebuilt through ClonePackageComponents, and every other member is
        ''' assigned directly. A property added to ModernPosItemModel is lost from resolved items
        ''' unless it is also listed here.
        ''' </summary>
        Private Shared Function CloneItem(item As ModernPosItemModel) As ModernPosItemModel
            Return New ModernPosItemModel() With {
                .Code = item.Code,
                .Barcode = item.Barcode,
                .Name = item.Name,
                .ArabicName = item.ArabicName,
                .Caption = item.Caption,
                .Unit = item.Unit,
                .UnitName = item.UnitName,
                .EnglishUnitName = item.EnglishUnitName,
                .ArabicUnitName = item.ArabicUnitName,
                .Price = item.Price,
                .Factor = item.Factor,
                .AvgCost = item.AvgCost,
                .BuyPrice = item.BuyPrice,
                .GroupCode = item.GroupCode,
                .GroupName = item.GroupName,
                .PriceCode = item.PriceCode,
                .LocationCode = item.LocationCode,
                .StockType = item.StockType,
                .IsOpenPrice = item.IsOpenPrice,
                .OnHand = item.OnHand,
                .TaxHeaderId = item.TaxHeaderId,
                .TaxPercentage = item.TaxPercentage,
                .TaxList = item.TaxList,
                .TaxValues = item.TaxValues,
                .VatCategory = item.VatCategory,
                .VatIncluded = item.VatIncluded,
                .BatchRef = item.BatchRef,
                .ExpireDate = item.ExpireDate,
                .ProductionDate = item.ProductionDate,
                .Serial = item.Serial,
                .SerialWarrantyDays = item.SerialWarrantyDays,
                .DefaultLineDiscountAmount = item.DefaultLineDiscountAmount,
                .Leasing = item.Leasing,
                .SalesLessStock = item.SalesLessStock,
                .SalesLessCost = item.SalesLessCost,
                .ForceBatchRef = item.ForceBatchRef,
                .ModifierGroupId = item.ModifierGroupId,
                .PromotionDocRef = item.PromotionDocRef,
                .IsPromoted = item.IsPromoted,
                .BookRef = item.BookRef,
                .PackageComponents = ClonePackageComponents(item.PackageComponents),
                .SourceItem = item.SourceItem
            }
        End Function

        ''' <summary>
        ''' Nothing input gives an empty list, never Nothing. Nothing entries are skipped, so the
        ''' result may have fewer items than the input.
        ''' </summary>
        Private Shared Function ClonePackageComponents(components As IEnumerable(Of ModernPosSelectedPackageComponentModel)) _
            As List(Of ModernPosSelectedPackageComponentModel)

            Dim result As New List(Of ModernPosSelectedPackageComponentModel)()
            If components Is Nothing Then Return result

            For Each component As ModernPosSelectedPackageComponentModel In components
                If component Is Nothing Then Continue For
                result.Add(New ModernPosSelectedPackageComponentModel() With {
                    .TranId = component.TranId,
                    .SubTranId = component.SubTranId,
                    .GroupId = component.GroupId,
                    .PackageGroupName = component.PackageGroupName,
                    .ItemCode = component.ItemCode,
                    .Barcode = component.Barcode,
                    .Unit = component.Unit,
                    .ItemName = component.ItemName,
                    .ArabicName = component.ArabicName,
                    .Quantity = component.Quantity,
                    .UnitPrice = component.UnitPrice,
                    .Factor = component.Factor,
                    .Cost = component.Cost,
                    .AllowChangeQuantity = component.AllowChangeQuantity,
                    .SalesRep = component.SalesRep,
                    .RepPercentage = component.RepPercentage,
                    .SalesMan = component.SalesMan,
                    .Serial = component.Serial,
                    .TranType = component.TranType
                })
            Next

            Return result
        End Function

        ''' <summary>
        ''' Any exception while reading the default price list is swallowed, and the method falls
        ''' back to "".
        ''' </summary>
        Private Shared Function ResolvePriceList(session As ModernPosSessionContext) As String
            If session IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(session.PriceListCode) Then
                Return session.PriceListCode.Trim()
            End If

            Try
                If Not String.IsNullOrWhiteSpace(Code.Default_Price_List_code) Then
                    Return Code.Default_Price_List_code.Trim()
                End If
            Catch
            End Try

            Return ""
        End Function

        ''' <summary>
        ''' DBNull and Nothing become "", and all other values are converted to text and trimmed.
        ''' </summary>
        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            Return Convert.ToString(value).Trim()
        End Function

        ''' <summary>
        ''' DBNull, Nothing or an unconvertible value such as "abc" all give 0, so a bad quantity or
        ''' price reads as zero.
        ''' </summary>
        Private Shared Function SafeDecimal(value As Object) As Decimal
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
                Return Convert.ToDecimal(value)
            Catch
                Return 0D
            End Try
        End Function

        ''' <summary>
        ''' Nothing, DBNull, non-numeric text or a value outside the Int32 range all give 0. A
        ''' package_id of 0 therefore reads the same as a missing one.
        ''' </summary>
        Private Shared Function SafeInteger(value As Object) As Integer
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
                Return Convert.ToInt32(value)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Booleans pass through. The words true/yes and false/no are matched ignoring case, and
        ''' anything else is read as a number that is True when non-zero. Example: "1" gives True, 0
        ''' gives False, and "Y" fails conversion and gives False.
        ''' </summary>
        Private Shared Function SafeBool(value As Object) As Boolean
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return False
                If TypeOf value Is Boolean Then Return CBool(value)
                Dim text As String = Convert.ToString(value).Trim()
                If text.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("yes", StringComparison.OrdinalIgnoreCase) Then Return True
                If text.Equals("false", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("no", StringComparison.OrdinalIgnoreCase) Then Return False
                Return Convert.ToDecimal(value) <> 0D
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Zero, negative and unreadable values all fall back to the default. Example: a package
        ''' qty of 0 or DBNull becomes 1.
        ''' </summary>
        Private Shared Function SafePositiveDecimal(value As Object, defaultValue As Decimal) As Decimal
            Dim parsed As Decimal = SafeDecimal(value)
            Return If(parsed > 0D, parsed, defaultValue)
        End Function

        ''' <summary>
        ''' DBNull, Nothing or an unconvertible value give Nothing instead of throwing, so a bad
        ''' date column leaves the date empty.
        ''' </summary>
        Private Shared Function SafeNullableDate(value As Object) As Date?
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return Nothing
                Return Convert.ToDateTime(value)
            Catch
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
