' Serves catalog data to a point-of-sale screen by reading a shared in-memory item list, narrowing
' it to the default location and price list, and turning each item into a screen model. Every
' public query (categories, category listing, free-text search, barcode lookup, scan lookup) first
' calls LoadFilteredSourceItems. Each call therefore re-reads and re-filters the source and
' overwrites lastStatus as a side effect. Filtering falls back in a fixed order: location and
' price together, then price only, then location only, then everything. MapItem joins each item
' with its tax header and takes its caption from ResolveLocalizedItemName, which also decides sort
' order everywhere.
Imports Newtonsoft.Json.Linq
Imports LanriDex.Inventory
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
Public Class ModernPosCatalogService
    Implements IModernPosCatalogService

    ''' <summary>
    ''' Holds the message from the most recent LoadFilteredSourceItems call. Every public query
    ''' overwrites it, so callers should read LastStatusMessage right after the query whose outcome
    ''' they want explained. It is empty until the first load.
    ''' </summary>
    Private lastStatus As String = ""

    Public ReadOnly Property LastStatusMessage As String Implements IModernPosCatalogService.LastStatusMessage
        Get
            Return lastStatus
        End Get
    End Property

    ''' <summary>
    ''' The first entry is a synthetic "All Items" entry with an empty Code, counting every filtered
    ''' item. Because LoadItems treats an empty code as no filter, selecting that entry lists the
    ''' whole catalog. Up to 40 real groups follow it.
    ''' </summary>
    Public Function LoadCategories() As List(Of ModernPosCategoryModel) Implements IModernPosCatalogService.LoadCategories
        Dim sourceItems = LoadFilteredSourceItems()
        Dim categories As New List(Of ModernPosCategoryModel) From {
            New ModernPosCategoryModel With {
                .Code = "",
                .Name = "All Items",
                .ItemCount = sourceItems.Count,
                .IsAllItems = True
            }
        }
        ' Groups are keyed on the trimmed code and name together, so one code under two different
        ' names yields two entries. Groups where both are blank are dropped, so those items appear
        ' only under "All Items". Example: (A1,"Drinks") x3, (A1,"") x1 and ("","") x2 give All
        ' Items 6, "A1" 1 and "Drinks" 3. The sort by name (falling back to code) runs before
        ' Take(40), so the first 40 in that order survive.
        Dim groupedCategories = sourceItems _
            .Where(Function(item) item IsNot Nothing) _
            .GroupBy(Function(item) New With {Key .Code = SafeText(item.GroupCode), Key .Name = SafeText(item.GroupName)}) _
            .Where(Function(group) Not String.IsNullOrWhiteSpace(group.Key.Code) OrElse Not String.IsNullOrWhiteSpace(group.Key.Name)) _
            .OrderBy(Function(group) If(String.IsNullOrWhiteSpace(group.Key.Name), group.Key.Code, group.Key.Name)) _
            .Take(40)
        For Each group In groupedCategories
            categories.Add(New ModernPosCategoryModel With {
                .Code = group.Key.Code,
                .Name = If(String.IsNullOrWhiteSpace(group.Key.Name), group.Key.Code, group.Key.Name),
                .ItemCount = group.Count()
            })
        Next
        Return categories
    End Function

    ''' <summary>
    ''' A blank category code returns items from every group; otherwise GroupCode must match
    ''' case-insensitively after trimming. A limit below 1 is raised to 1, so limit 0 still returns
    ''' one item when any exist. Items sort by the same display name later used as Caption.
    ''' </summary>
    Public Function LoadItems(categoryCode As String, Optional limit As Integer = 80) As List(Of ModernPosItemModel) Implements IModernPosCatalogService.LoadItems
        Dim selectedCategoryCode = SafeText(categoryCode)
        Dim sourceItems = LoadFilteredSourceItems().AsEnumerable()
        If Not String.IsNullOrWhiteSpace(selectedCategoryCode) Then
            sourceItems = sourceItems.Where(Function(item) item IsNot Nothing AndAlso String.Equals(SafeText(item.GroupCode), selectedCategoryCode, StringComparison.OrdinalIgnoreCase))
        End If
        Return sourceItems _
            .Where(Function(item) item IsNot Nothing) _
            .OrderBy(Function(item) ResolveLocalizedItemName(item)) _
            .Take(Math.Max(1, limit)) _
            .Select(Function(item) MapItem(item)) _
            .ToList()
    End Function

    ''' <summary>
    ''' A blank query skips filtering, and both ranking keys are then False for every item, so the
    ''' result is simply the catalog by name up to the limit. Otherwise ItemMatchesSearch selects
    ''' substring matches. Ranking puts exact barcode matches first, then items where barcode, code,
    ''' Name, ArDescr or Caption starts with the query, then the rest by name. Example: query "12"
    ''' over barcodes "9912", "1234", "12" returns "12", "1234", "9912". Items found only through
    ''' their group fields rank below every prefix hit.
    ''' </summary>
    Public Function SearchItems(query As String, Optional limit As Integer = 160) As List(Of ModernPosItemModel) Implements IModernPosCatalogService.SearchItems
        Dim cleanQuery = SafeText(query)
        Dim sourceItems = LoadFilteredSourceItems().AsEnumerable()
        If Not String.IsNullOrWhiteSpace(cleanQuery) Then
            sourceItems = sourceItems.Where(Function(item) ItemMatchesSearch(item, cleanQuery))
        End If
        Return sourceItems _
            .Where(Function(item) item IsNot Nothing) _
            .OrderByDescending(Function(item) Not String.IsNullOrWhiteSpace(cleanQuery) AndAlso String.Equals(SafeText(item.Barcode), cleanQuery, StringComparison.OrdinalIgnoreCase)) _
            .ThenByDescending(Function(item) StartsWithAny(item, cleanQuery)) _
            .ThenBy(Function(item) ResolveLocalizedItemName(item)) _
            .Take(Math.Max(1, limit)) _
            .Select(Function(item) MapItem(item)) _
            .ToList()
    End Function

    ''' <summary>
    ''' Accepts either a barcode or an item code. It returns the first item in source order matching
    ''' either one, with no preference for barcode over code. Blank input or no match gives Nothing.
    ''' </summary>
    Public Function FindItemByBarcode(barcode As String) As ModernPosItemModel Implements IModernPosCatalogService.FindItemByBarcode
        Dim cleanBarcode = SafeText(barcode)
        If String.IsNullOrWhiteSpace(cleanBarcode) Then Return Nothing
        Dim item = LoadFilteredSourceItems().FirstOrDefault(Function(catalogItem) catalogItem IsNot Nothing AndAlso (String.Equals(SafeText(catalogItem.Barcode), cleanBarcode, StringComparison.OrdinalIgnoreCase) _
                                                               OrElse String.Equals(SafeText(catalogItem.Code), cleanBarcode, StringComparison.OrdinalIgnoreCase)))
        If item Is Nothing Then Return Nothing
        Return MapItem(item)
    End Function

    ''' <summary>
    ''' With specificBarcode set, only exact barcode or code matches count; otherwise this uses the
    ''' same substring test as SearchItems. Exact barcode matches rank before exact code matches,
    ''' then the rest sort by display name. The cap is fixed at 160. Blank input returns an empty
    ''' list rather than Nothing.
    ''' </summary>
    Public Function FindItemsForScan(scanText As String, specificBarcode As Boolean) As List(Of ModernPosItemModel) Implements IModernPosCatalogService.FindItemsForScan
        Dim cleanText = SafeText(scanText)
        If String.IsNullOrWhiteSpace(cleanText) Then Return New List(Of ModernPosItemModel)

        Dim matches = LoadFilteredSourceItems().Where(Function(item) item IsNot Nothing)
        If specificBarcode Then
            matches = matches.Where(Function(item) String.Equals(SafeText(item.Barcode), cleanText, StringComparison.OrdinalIgnoreCase) _
                                                OrElse String.Equals(SafeText(item.Code), cleanText, StringComparison.OrdinalIgnoreCase))
        Else
            matches = matches.Where(Function(item) ItemMatchesSearch(item, cleanText))
        End If

        Return matches _
            .OrderByDescending(Function(item) String.Equals(SafeText(item.Barcode), cleanText, StringComparison.OrdinalIgnoreCase)) _
            .ThenByDescending(Function(item) String.Equals(SafeText(item.Code), cleanText, StringComparison.OrdinalIgnoreCase)) _
            .ThenBy(Function(item) ResolveLocalizedItemName(item)) _
            .Take(160) _
            .Select(Function(item) MapItem(item)) _
            .ToList()
    End Function

    ''' <summary>
    ''' Each exit sets lastStatus to describe which branch produced the list. Missing cache, no
    ''' usable items and exceptions all return an empty list rather than Nothing, so callers can
    ''' enumerate the result directly.
    ''' </summary>
    Private Function LoadFilteredSourceItems() As List(Of LanriDex.Inventory.ItemMasterModel)
        Try
            Dim sourceItems = Code.ItemMasterList
            If sourceItems Is Nothing OrElse sourceItems.Count = 0 Then
                lastStatus = "Item master cache is not loaded yet."
                Return New List(Of LanriDex.Inventory.ItemMasterModel)()
            End If

            ' Both readers swallow exceptions and return an empty string. An empty value disables
            ' that filter in FilterByLocationAndPrice.
            Dim locationCode = ReadDefaultLocation()
            Dim priceCode = ReadDefaultPriceList()
            Dim usableItems = sourceItems.Where(Function(item) item IsNot Nothing).ToList()
            If usableItems.Count = 0 Then
                lastStatus = "Item master cache contains no usable items."
                Return New List(Of LanriDex.Inventory.ItemMasterModel)()
            End If

            ' Example: location "L1" and price "P2", with no item carrying both. If 50 items carry
            ' P2, those 50 are returned under the price-list fallback message. If neither code
            ' matches alone either, every usable item is returned.
            Dim filteredItems = FilterByLocationAndPrice(usableItems, locationCode, priceCode)
            If filteredItems.Count > 0 Then
                lastStatus = BuildReadyStatus(filteredItems.Count, usableItems.Count, locationCode, priceCode)
                Return filteredItems
            End If

            ' Price list is tried before location, so when each single filter would match
            ' something, the price-list subset wins.
            If Not String.IsNullOrWhiteSpace(priceCode) Then
                filteredItems = usableItems.Where(Function(item) String.Equals(SafeText(item.PriceCode), priceCode, StringComparison.OrdinalIgnoreCase)).ToList()
                If filteredItems.Count > 0 Then
                    lastStatus = "Catalog fallback: no items matched location " & FormatFilterValue(locationCode) & "; showing price-list " & FormatFilterValue(priceCode) & " cached items (" & filteredItems.Count.ToString("N0") & ")."
                    Return filteredItems
                End If
            End If

            If Not String.IsNullOrWhiteSpace(locationCode) Then
                filteredItems = usableItems.Where(Function(item) String.Equals(SafeText(item.Locn), locationCode, StringComparison.OrdinalIgnoreCase)).ToList()
                If filteredItems.Count > 0 Then
                    lastStatus = "Catalog fallback: no items matched price-list " & FormatFilterValue(priceCode) & "; showing location " & FormatFilterValue(locationCode) & " cached items (" & filteredItems.Count.ToString("N0") & ")."
                    Return filteredItems
                End If
            End If

            ' This is the last resort: every non-null item is returned regardless of location or
            ' price. The screen therefore lists items whenever the cache holds any.
            filteredItems = usableItems
            lastStatus = "Catalog fallback: no cached items matched current location/price-list; showing all cached items for Modern POS UAT (" & filteredItems.Count.ToString("N0") & ")."
            Return filteredItems
        Catch ex As Exception
            lastStatus = "Catalog load failed: " & ex.Message
            Return New List(Of LanriDex.Inventory.ItemMasterModel)()
        End Try
    End Function

    ''' <summary>
    ''' Applies only the filters whose values are non-blank. With both blank it returns every
    ''' non-null item, so the first branch of LoadFilteredSourceItems succeeds whenever defaults are
    ''' unset. Item values are trimmed before comparison; the codes passed in are already trimmed by
    ''' the readers.
    ''' </summary>
    Private Shared Function FilterByLocationAndPrice(source As IEnumerable(Of LanriDex.Inventory.ItemMasterModel), locationCode As String, priceCode As String) As List(Of LanriDex.Inventory.ItemMasterModel)
        Dim filteredItems = source.Where(Function(item) item IsNot Nothing)
        If Not String.IsNullOrWhiteSpace(locationCode) Then
            filteredItems = filteredItems.Where(Function(item) String.Equals(SafeText(item.Locn), locationCode, StringComparison.OrdinalIgnoreCase))
        End If
        If Not String.IsNullOrWhiteSpace(priceCode) Then
            filteredItems = filteredItems.Where(Function(item) String.Equals(SafeText(item.PriceCode), priceCode, StringComparison.OrdinalIgnoreCase))
        End If
        Return filteredItems.ToList()
    End Function

    ''' <summary>
    ''' The short form is used only when neither filter is set. If just one is set, the other prints
    ''' as "not set" through FormatFilterValue.
    ''' </summary>
    Private Shared Function BuildReadyStatus(count As Integer, totalCount As Integer, locationCode As String, priceCode As String) As String
        If String.IsNullOrWhiteSpace(locationCode) AndAlso String.IsNullOrWhiteSpace(priceCode) Then
            Return "Catalog ready: " & count.ToString("N0") & " item(s)."
        End If
        Return "Catalog ready: " & count.ToString("N0") & " item(s) for location " & FormatFilterValue(locationCode) & " and price-list " & FormatFilterValue(priceCode) & " from " & totalCount.ToString("N0") & " cached item(s)."
    End Function

    ''' <summary>
    ''' Quotes the trimmed value so blank or padded codes are visible in status text. Example: " L1
    ''' " prints as 'L1'.
    ''' </summary>
    Private Shared Function FormatFilterValue(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return "not set"
        Return "'" & value.Trim() & "'"
    End Function

    ''' <summary>
    ''' Price uses UnitPrice when positive, otherwise SellPrice as is. A zero or negative Factor
    ''' becomes 1. With no tax header, tax is 0, VatIncluded is False and the tax strings are empty.
    ''' Any nonzero VatIncludePrice counts as included. IsPromoted is simply whether PromotionDocRef
    ''' is non-blank. SourceItem keeps the original item for later use.
    ''' </summary>
    Private Shared Function MapItem(item As LanriDex.Inventory.ItemMasterModel) As ModernPosItemModel
        If item Is Nothing Then Return Nothing
        Dim taxHeader = ResolveTaxHeader(item.TaxHeaderID)
        Dim taxPercentage As Decimal = 0D
        Dim vatIncluded As Boolean = False
        Dim taxList = ""
        Dim taxValues = ""
        Dim vatCategory = ""
        If taxHeader IsNot Nothing Then
            taxPercentage = SafeDecimal(taxHeader.TaxPercentage)
            vatIncluded = taxHeader.VatIncludePrice <> 0
            taxList = SafeText(taxHeader.TaxList)
            taxValues = SafeText(taxHeader.TaxValues)
            vatCategory = SafeText(taxHeader.VatCategory)
        End If
        ' UnitName prefers EnUnitName and falls back to the Unit field when that is blank.
        Dim englishUnitName = SafeText(item.EnUnitName)
        Dim arabicUnitName = SafeText(item.ArUnitName)
        Dim unitName = If(String.IsNullOrWhiteSpace(englishUnitName), SafeText(item.Unit), englishUnitName)
        Dim promotionDocRef = SafeText(item.PromotionDocRef)
        Dim cleanItemName = SafeText(item.Name)
        ' Uses ArName, or ArDescr when ArName is blank, matching the rule in
        ' ResolveLocalizedItemName.
        Dim arabicItemName = If(String.IsNullOrWhiteSpace(SafeText(item.ArName)), SafeText(item.ArDescr), SafeText(item.ArName))
        Dim localizedItemName = ResolveLocalizedItemName(item)
        Return New ModernPosItemModel With {
            .Code = SafeText(item.Code),
            .Barcode = SafeText(item.Barcode),
            .Name = cleanItemName,
            .ArabicName = arabicItemName,
            .Caption = localizedItemName,
            .Unit = SafeText(item.Unit),
            .UnitName = unitName,
            .EnglishUnitName = englishUnitName,
            .ArabicUnitName = arabicUnitName,
            .Price = If(item.UnitPrice > 0D, item.UnitPrice, item.SellPrice),
            .Factor = If(item.Factor > 0D, item.Factor, 1D),
            .AvgCost = item.AvgCost,
            .BuyPrice = item.BuyPrice,
            .GroupCode = SafeText(item.GroupCode),
            .GroupName = SafeText(item.GroupName),
            .PriceCode = SafeText(item.PriceCode),
            .LocationCode = SafeText(item.Locn),
            .StockType = SafeText(item.StockType),
            .IsOpenPrice = item.IsOpenPrice,
            .OnHand = item.OnHand,
            .TaxHeaderId = item.TaxHeaderID,
            .TaxPercentage = taxPercentage,
            .TaxList = taxList,
            .TaxValues = taxValues,
            .VatCategory = vatCategory,
            .VatIncluded = vatIncluded,
            .BatchRef = SafeText(item.BatchRef),
            .Leasing = item.Leasing,
            .SalesLessStock = item.SalesLessStock,
            .SalesLessCost = item.SalesLessCost,
            .ForceBatchRef = item.ForceBatchRef,
            .ModifierGroupId = item.ModifireGroupId,
            .PromotionDocRef = promotionDocRef,
            .IsPromoted = Not String.IsNullOrWhiteSpace(promotionDocRef),
            .SourceItem = item
        }
    End Function

    ''' <summary>
    ''' Any exception from the lookup becomes Nothing, which MapItem treats as an item with no tax
    ''' data.
    ''' </summary>
    Private Shared Function ResolveTaxHeader(taxHeaderId As Integer) As GreenTechTaxManager.SysTaxHeader
        Try
            Return LanriDex.LanriDex.GetTaxHeader(taxHeaderId)
        Catch
            Return Nothing
        End Try
    End Function

    Private Shared Function ReadDefaultLocation() As String
        Try
            Return SafeText(Code.Default_Location_Code)
        Catch
            Return ""
        End Try
    End Function

    Private Shared Function ReadDefaultPriceList() As String
        Try
            Return SafeText(Code.Default_Price_List_code)
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' When default_language_master_id is anything other than 1 and an ArName/ArDescr value exists,
    ''' that name is returned. Otherwise the order is Name, ArName/ArDescr, Caption, Barcode, then
    ''' Code. A failure reading the language id is ignored, and selection proceeds Name-first. If
    ''' every field is blank the result is the empty Code.
    ''' </summary>
    Private Shared Function ResolveLocalizedItemName(item As LanriDex.Inventory.ItemMasterModel) As String
        If item Is Nothing Then Return ""
        Dim englishName = SafeText(item.Name)
        Dim arabicName = If(String.IsNullOrWhiteSpace(SafeText(item.ArName)), SafeText(item.ArDescr), SafeText(item.ArName))
        Dim caption = SafeText(item.Caption)
        Try
            If Code.default_language_master_id <> 1 AndAlso Not String.IsNullOrWhiteSpace(arabicName) Then Return arabicName
        Catch
        End Try
        If Not String.IsNullOrWhiteSpace(englishName) Then Return englishName
        If Not String.IsNullOrWhiteSpace(arabicName) Then Return arabicName
        If Not String.IsNullOrWhiteSpace(caption) Then Return caption
        If Not String.IsNullOrWhiteSpace(SafeText(item.Barcode)) Then Return SafeText(item.Barcode)
        Return SafeText(item.Code)
    End Function

    ''' <summary>
    ''' This is a case-insensitive substring test over seven fields, including the group name and
    ''' code. Group fields are absent from StartsWithAny, so group-only hits rank lower in
    ''' SearchItems.
    ''' </summary>
    Private Shared Function ItemMatchesSearch(item As LanriDex.Inventory.ItemMasterModel, query As String) As Boolean
        If item Is Nothing Then Return False
        Return ContainsText(item.Barcode, query) _
            OrElse ContainsText(item.Code, query) _
            OrElse ContainsText(item.Name, query) _
            OrElse ContainsText(item.ArDescr, query) _
            OrElse ContainsText(item.Caption, query) _
            OrElse ContainsText(item.GroupName, query) _
            OrElse ContainsText(item.GroupCode, query)
    End Function

    ''' <summary>
    ''' Checks prefixes on five fields. A blank query returns False, which keeps every item equal on
    ''' this key when SearchItems runs unfiltered.
    ''' </summary>
    Private Shared Function StartsWithAny(item As LanriDex.Inventory.ItemMasterModel, query As String) As Boolean
        If item Is Nothing OrElse String.IsNullOrWhiteSpace(query) Then Return False
        Return SafeText(item.Barcode).StartsWith(query, StringComparison.OrdinalIgnoreCase) _
            OrElse SafeText(item.Code).StartsWith(query, StringComparison.OrdinalIgnoreCase) _
            OrElse SafeText(item.Name).StartsWith(query, StringComparison.OrdinalIgnoreCase) _
            OrElse SafeText(item.ArDescr).StartsWith(query, StringComparison.OrdinalIgnoreCase) _
            OrElse SafeText(item.Caption).StartsWith(query, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' A blank value or blank query never matches. The query is used as given; callers pass it
    ''' already trimmed by SafeText.
    ''' </summary>
    Private Shared Function ContainsText(value As Object, query As String) As Boolean
        Dim clean = SafeText(value)
        If String.IsNullOrWhiteSpace(clean) OrElse String.IsNullOrWhiteSpace(query) Then Return False
        Return clean.IndexOf(query, StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Null and DBNull become ""; anything else goes through Convert.ToString and is trimmed. Every
    ''' comparison in the class goes through this helper, so surrounding whitespace never affects a
    ''' match and null fields behave like blanks.
    ''' </summary>
    Private Shared Function SafeText(value As Object) As String
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
        Return Convert.ToString(value).Trim()
    End Function

    ''' <summary>
    ''' Null, DBNull and any value Convert.ToDecimal rejects all yield 0, so a bad tax percentage
    ''' reads as no tax.
    ''' </summary>
    Private Shared Function SafeDecimal(value As Object) As Decimal
        Try
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0D
            Return Convert.ToDecimal(value)
        Catch
            Return 0D
        End Try
    End Function
End Class
End Namespace
