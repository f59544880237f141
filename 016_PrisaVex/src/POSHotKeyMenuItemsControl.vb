' Shows a paged grid of clickable item cards for one hotkey group and raises events when an item
' is clicked or the selection changes. LoadItems reads the group's items from SQL Server into the
' _items list. It then settles a single control-wide cl_shortcut style, whose column and row
' counts fix how many cards fit on a page. Every paint rebuilds the card rectangles for the
' current page and draws the cards, the price badges, the selection tick and the two side paging
' buttons. Mouse and keyboard handlers hit-test against the rectangles from the last paint and
' move _pageIndex and _selectedIndex. Those two fields, _items and _style are the state that every
' region reads and writes.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
Imports LanriDex

<DefaultEvent("ItemClicked")>
Partial Public Class POSHotKeyMenuItemsControl

    ''' <summary>
    ''' Raised on a left click on a card and on Enter while an item is selected. The arguments carry
    ''' the item, its index in the whole list and the page index at the moment of raising.
    ''' </summary>
    Public Event ItemClicked As EventHandler(Of POSHotKeyMenuItemEventArgs)
    ''' <summary>
    ''' Raised only through SetSelectedIndex or ClearSelection, and only when the index actually
    ''' changes. When the selection is cleared the arguments carry Nothing and -1.
    ''' </summary>
    Public Event SelectedItemChanged As EventHandler(Of POSHotKeyMenuItemEventArgs)

#Region "Structures"

    ''' <summary>
    ''' One visible card on the current page. It pairs the card's index in _items with its pixel
    ''' rectangle, so hit-testing can map a point back to an item.
    ''' </summary>
    Private Structure ItemLayoutInfo
        Public ItemIndex As Integer
        Public Bounds As Rectangle
    End Structure

#End Region

#Region "Model"

    ''' <summary>
    ''' One card's data, filled from a query row by MapRowToItem. ShowSalesPrice and SalesPrice are
    ''' not read from the row; ApplySingleSizeSalesPrice derives them afterwards from the in-memory
    ''' item master list.
    ''' </summary>
    Public Class POSHotKeyMenuItem
        Public Property ItemCode As String
        Public Property ItemEnName As String
        Public Property ItemArName As String
        Public Property GroupCode As Integer
        Public Property GroupStyle As cl_shortcut
        Public Property ImageKey As String
        Public Property Barcode As String
        Public Property UnitName As String
        Public Property StockType As String
        Public Property ShowSalesPrice As Boolean
        Public Property SalesPrice As Decimal

        ''' <summary>
        ''' Falls back step by step. With useArabic True and a blank Arabic name, the English name
        ''' is used. If that is also blank, the item code is used, so a row with both names empty
        ''' still gets a label.
        ''' </summary>
        Public Function GetDisplayName(ByVal useArabic As Boolean) As String
            If useArabic AndAlso Not String.IsNullOrWhiteSpace(ItemArName) Then
                Return ItemArName
            End If

            If Not String.IsNullOrWhiteSpace(ItemEnName) Then
                Return ItemEnName
            End If

            Return ItemCode
        End Function
    End Class

    ''' <summary>
    ''' Immutable event payload. ItemIndex is the position in the full item list, not on the page,
    ''' and PageIndex is zero-based.
    ''' </summary>
    Public Class POSHotKeyMenuItemEventArgs
        Inherits EventArgs

        Private _item As POSHotKeyMenuItem
        Private _itemIndex As Integer
        Private _pageIndex As Integer

        Public Sub New(ByVal item As POSHotKeyMenuItem, ByVal itemIndex As Integer, ByVal pageIndex As Integer)
            _item = item
            _itemIndex = itemIndex
            _pageIndex = pageIndex
        End Sub

        Public ReadOnly Property Item As POSHotKeyMenuItem
            Get
                Return _item
            End Get
        End Property

        Public ReadOnly Property ItemIndex As Integer
            Get
                Return _itemIndex
            End Get
        End Property

        Public ReadOnly Property PageIndex As Integer
            Get
                Return _pageIndex
            End Get
        End Property
    End Class

#End Region

#Region "Fields"

    ''' <summary>
    ''' Every loaded item, in query order, across all pages. Page membership is computed from index
    ''' arithmetic rather than stored.
    ''' </summary>
    Private ReadOnly _items As New List(Of POSHotKeyMenuItem)()
    ''' <summary>
    ''' Rebuilt from scratch at the start of every paint. Hit-testing between paints therefore uses
    ''' the layout of the last painted page and size.
    ''' </summary>
    Private ReadOnly _pageItemLayouts As New List(Of ItemLayoutInfo)()
    ''' <summary>
    ''' Maps an image key to its resolved file path. An empty string records a key already found to
    ''' have no file, so the disk is not probed again until the cache is cleared.
    ''' </summary>
    Private ReadOnly _imagePathCache As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Decoded images keyed by file path, case-insensitive like the path cache. The control owns
    ''' these bitmaps and disposes them whenever the cache is cleared.
    ''' </summary>
    Private ReadOnly _menuImageCache As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The one style used to draw every card. Nothing means "not settled yet", and
    ''' GetEffectiveStyle replaces it with a default on first use.
    ''' </summary>
    Private _style As cl_shortcut = Nothing
    ''' <summary>
    ''' Zero-based index into _items, or -1 for no selection. SetSelectedIndex keeps it within -1 to
    ''' Count - 1.
    ''' </summary>
    Private _selectedIndex As Integer = -1
    Private _hoverIndex As Integer = -1
    ''' <summary>
    ''' Zero-based page number. EnsurePageInRange pulls it back inside 0 to PageCount - 1 whenever
    ''' the page size or the item count may have changed.
    ''' </summary>
    Private _pageIndex As Integer = 0

    Private _hoverLeftButton As Boolean = False
    Private _hoverRightButton As Boolean = False

    ''' <summary>
    ''' The paging button and card-area rectangles are computed in RebuildLayout and read by the
    ''' mouse handlers. Before the first paint they are empty, so clicks hit nothing.
    ''' </summary>
    Private _leftButtonRect As Rectangle = Rectangle.Empty
    Private _rightButtonRect As Rectangle = Rectangle.Empty
    Private _contentRect As Rectangle = Rectangle.Empty

    Private _useArabicName As Boolean = False
    Private _showSelectedHint As Boolean = True

    Private _outerPadding As Integer = 4
    Private _itemGap As Integer = 4
    Private _itemRadius As Integer = 2

    ''' <summary>
    ''' Remembered by LoadItems so ReloadData can repeat the query. The price list is also used by
    ''' ResolveSingleSizePriceItem when looking up prices.
    ''' </summary>
    Private _lastGroup As POSHotKeyGroupsControl.POSHotKeyGroupItem = Nothing
    Private _lastPriceList As String = String.Empty
    ''' <summary>
    ''' Clamped to 42..64 in the layout code, so with this value of 38 the buttons are actually
    ''' drawn 42 pixels wide.
    ''' </summary>
    Private _navButtonWidth As Integer = 38

    Private _useResponsiveGrid As Boolean = False
    Private _responsiveTargetItemWidth As Integer = 170
    Private _responsiveTargetItemHeight As Integer = 108
    Private _flatVisualStyle As Boolean = False
    Private _showSingleSizeSalesPrice As Boolean = False

    ''' <summary>
    ''' When a cache reaches its cap, it is emptied entirely rather than trimmed entry by entry.
    ''' </summary>
    Private Const MaxMenuImageCacheItems As Integer = 96
    Private Const MaxImagePathCacheItems As Integer = 256

#End Region

#Region "Properties"

    <Browsable(True)>
    <DefaultValue(False)>
    Public Property UseArabicName As Boolean
        Get
            Return _useArabicName
        End Get
        Set(ByVal value As Boolean)
            ' Equal values return early so that re-assigning the same setting does not trigger a
            ' repaint.
            If _useArabicName = value Then
                Return
            End If

            _useArabicName = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(True)>
    Public Property ShowSelectedHint As Boolean
        Get
            Return _showSelectedHint
        End Get
        Set(ByVal value As Boolean)
            If _showSelectedHint = value Then
                Return
            End If

            _showSelectedHint = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing whenever the stored index is out of range, including -1 and the state right
    ''' after the items are cleared.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedItem As POSHotKeyMenuItem
        Get
            If _selectedIndex < 0 OrElse _selectedIndex >= _items.Count Then
                Return Nothing
            End If

            Return _items(_selectedIndex)
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ItemsCount As Integer
        Get
            Return _items.Count
        End Get
    End Property

    ''' <summary>
    ''' One-based for display, so it is 0 only when there are no pages. For example, _pageIndex 1
    ''' reads as page 2.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property CurrentPage As Integer
        Get
            If PageCount <= 0 Then
                Return 0
            End If

            Return _pageIndex + 1
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property PageCount As Integer
        Get
            Dim pageSize As Integer = GetPageSize()
            If pageSize <= 0 Then
                Return 0
            End If

            If _items.Count <= 0 Then
                Return 0
            End If

            Return CInt(Math.Ceiling(CDbl(_items.Count) / CDbl(pageSize)))
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property CurrentStyle As cl_shortcut
        Get
            Return GetEffectiveStyle()
        End Get
    End Property

    <Browsable(True)>
    <DefaultValue(False)>
    Public Property UseResponsiveGrid As Boolean
        Get
            Return _useResponsiveGrid
        End Get
        Set(ByVal value As Boolean)
            ' Changing any of the grid-sizing settings re-clamps the current page, because the
            ' number of pages may have changed.
            If _useResponsiveGrid = value Then
                Return
            End If

            _useResponsiveGrid = value
            EnsurePageInRange()
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(170)>
    Public Property ResponsiveTargetItemWidth As Integer
        Get
            Return _responsiveTargetItemWidth
        End Get
        Set(ByVal value As Integer)
            ' The width floor of 76 and the height floor of 54 below match the floors that the
            ' responsive calculations apply again.
            value = Math.Max(76, value)
            If _responsiveTargetItemWidth = value Then
                Return
            End If

            _responsiveTargetItemWidth = value
            EnsurePageInRange()
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(108)>
    Public Property ResponsiveTargetItemHeight As Integer
        Get
            Return _responsiveTargetItemHeight
        End Get
        Set(ByVal value As Integer)
            value = Math.Max(54, value)
            If _responsiveTargetItemHeight = value Then
                Return
            End If

            _responsiveTargetItemHeight = value
            EnsurePageInRange()
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(False)>
    Public Property FlatVisualStyle As Boolean
        Get
            Return _flatVisualStyle
        End Get
        Set(ByVal value As Boolean)
            If _flatVisualStyle = value Then
                Return
            End If

            _flatVisualStyle = value
            Invalidate()
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(False)>
    Public Property ShowSingleSizeSalesPrice As Boolean
        Get
            Return _showSingleSizeSalesPrice
        End Get
        Set(ByVal value As Boolean)
            ' Prices are recomputed for the items already loaded, so toggling this shows or hides
            ' badges without querying the database again.
            If _showSingleSizeSalesPrice = value Then
                Return
            End If

            _showSingleSizeSalesPrice = value
            RefreshLoadedItemPriceDisplay()
            Invalidate()
        End Set
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()

        ' Owner-drawn and double-buffered, which avoids flicker because OnPaint redraws
        ' everything. ResizeRedraw repaints on every size change, and Selectable with TabStop lets
        ' the control take keyboard focus for arrow navigation.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.OptimizedDoubleBuffer Or _
                 ControlStyles.ResizeRedraw Or _
                 ControlStyles.UserPaint Or _
                 ControlStyles.Selectable Or _
                 ControlStyles.SupportsTransparentBackColor, True)

        DoubleBuffered = True
        BackColor = Color.FromArgb(245, 247, 250)
        ForeColor = Color.FromArgb(33, 37, 41)
        Font = New Font("Tahoma", 10.0!, FontStyle.Regular)
        TabStop = True
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Entry point for showing a group. An invalid or non-positive group id empties the grid
    ''' instead of querying. Failures are reported through Code.MsgBox, and the table is disposed in
    ''' Finally because LoadItemsFromDataTable has already copied each row into item objects.
    ''' </summary>
    Public Sub LoadItems(Group As POSHotKeyGroupsControl.POSHotKeyGroupItem, ByVal priceList As Object)

        Dim dt As DataTable = Nothing

        Try
            If Group Is Nothing Then
                ClearItems()
                Exit Sub
            End If

            Dim groupId As Integer = 0
            ' GroupId goes through a string before parsing, so any type it holds is accepted. For
            ' example, "12" gives 12, while "abc" or "0" clear the grid.
            If Not Integer.TryParse(Convert.ToString(Group.GroupId), groupId) OrElse groupId <= 0 Then
                ClearItems()
                Exit Sub
            End If

            _lastGroup = Group
            ' Must be set before the rows are mapped: MapRowToItem calls
            ' ApplySingleSizeSalesPrice, which reads _lastPriceList to find each price.
            _lastPriceList = SafeToString(priceList)

            dt = GetMergedItemsDataTable(groupId, _lastPriceList, Group.IsGroup)

            ' The group's own style is passed as the fallback, so it takes precedence over any
            ' style stored on the rows.
            LoadItemsFromDataTable(dt, CloneShortcutStyle(Group.GroupStyle))

        Catch ex As Exception
            Code.MsgBox("LoadItems failed: " & ex.Message, "LoadItems", Nothing, MsgBoxStyle.Critical)
        Finally
            If dt IsNot Nothing Then
                dt.Dispose()
                dt = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Repeats the last LoadItems call with the same group and price list. Items loaded directly
    ''' from a DataTable do not update _lastGroup, so they are not what gets reloaded.
    ''' </summary>
    Public Sub ReloadData()
        If IsNothing(_lastGroup) Then Exit Sub
        LoadItems(_lastGroup, _lastPriceList)
    End Sub

    Public Sub LoadItemsFromDataTable(ByVal dt As DataTable)
        LoadItemsFromDataTable(dt, Nothing)
    End Sub

    ''' <summary>
    ''' Replaces the list, the selection, the page and the caches, then chooses the control style.
    ''' The chosen style is the fallback if one is given, otherwise the first row that carries a
    ''' parseable style, otherwise the default. Per-row styles are stored on the items, but drawing
    ''' uses only the control-wide style.
    ''' </summary>
    Private Sub LoadItemsFromDataTable(ByVal dt As DataTable, ByVal fallbackStyle As cl_shortcut)

        Try
            ClearItemsInternal()

            Dim baseFallbackStyle As cl_shortcut = CloneShortcutStyle(fallbackStyle)

            ' An empty or missing table still settles a style, so the empty grid and the paging
            ' buttons paint with valid column and row counts.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                _style = If(baseFallbackStyle, CreateDefaultStyle())
                NormalizeStyle()
                Invalidate()
                Exit Sub
            End If

            Dim firstRowStyle As cl_shortcut = Nothing

            For Each row As DataRow In dt.Rows
                Dim item As POSHotKeyMenuItem = MapRowToItem(row)

                If item Is Nothing Then
                    Continue For
                End If

                ' Items without their own style get the fallback. The clone round-trip is applied
                ' separately for each item.
                If item.GroupStyle Is Nothing AndAlso baseFallbackStyle IsNot Nothing Then
                    item.GroupStyle = CloneShortcutStyle(baseFallbackStyle)
                End If

                _items.Add(item)

                If firstRowStyle Is Nothing AndAlso item.GroupStyle IsNot Nothing Then
                    firstRowStyle = item.GroupStyle
                End If
            Next

            If baseFallbackStyle IsNot Nothing Then
                _style = baseFallbackStyle
            ElseIf firstRowStyle IsNot Nothing Then
                _style = firstRowStyle
            Else
                _style = CreateDefaultStyle()
            End If

            NormalizeStyle()
            ' Clamps the page after the new count is known. ClearItemsInternal has already reset
            ' the page to 0, so this mostly guards an empty result.
            EnsurePageInRange()
            Invalidate()

        Catch ex As Exception
            Code.MsgBox("LoadItemsFromDataTable failed: " & ex.Message, "LoadItemsFromDataTable", Nothing, MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Sub ClearItems()
        ClearItemsInternal()
        Invalidate()
    End Sub

    Public Sub ClearSelection()
        ' The event fires only if something was actually selected, so clearing twice raises it
        ' once.
        Dim hadSelection As Boolean = _selectedIndex >= 0
        _selectedIndex = -1

        If hadSelection Then
            RaiseSelectedItemChanged(Nothing, -1)
        End If

        Invalidate()
    End Sub

    ''' <summary>
    ''' Looks the item up case-insensitively and takes the first match, then jumps to the page
    ''' holding it. For example, index 20 with 16 per page gives page index 1. An unknown or blank
    ''' code leaves the selection unchanged.
    ''' </summary>
    Public Sub SelectItemByCode(ByVal itemCode As String)

        If String.IsNullOrWhiteSpace(itemCode) Then
            Exit Sub
        End If

        Dim index As Integer = -1

        For i As Integer = 0 To _items.Count - 1
            If String.Compare(_items(i).ItemCode, itemCode, True) = 0 Then
                index = i
                Exit For
            End If
        Next

        If index < 0 Then
            Exit Sub
        End If

        Dim pageSize As Integer = GetPageSize()
        If pageSize > 0 Then
            _pageIndex = index \ pageSize
        End If

        SetSelectedIndex(index, True, True)
    End Sub

    Public Sub GoNextPage()

        ' Does nothing on the last page or when there are no items. The keyboard and the right
        ' paging button both rely on this guard.
        If PageCount <= 0 Then
            Exit Sub
        End If

        If _pageIndex >= (PageCount - 1) Then
            Exit Sub
        End If

        _pageIndex += 1
        EnsurePageInRange()
        Invalidate()
    End Sub

    Public Sub GoPreviousPage()

        If PageCount <= 0 Then
            Exit Sub
        End If

        If _pageIndex <= 0 Then
            Exit Sub
        End If

        _pageIndex -= 1
        EnsurePageInRange()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Takes a one-based page number and clamps it into range. For example, GoToPage(0) goes to the
    ''' first page and GoToPage(99) with 3 pages goes to the third.
    ''' </summary>
    Public Sub GoToPage(ByVal pageNumber As Integer)
        If PageCount <= 0 Then
            Exit Sub
        End If

        Dim newPageIndex As Integer = pageNumber - 1
        If newPageIndex < 0 Then newPageIndex = 0
        If newPageIndex > (PageCount - 1) Then newPageIndex = PageCount - 1

        If _pageIndex = newPageIndex Then
            Exit Sub
        End If

        _pageIndex = newPageIndex
        EnsurePageInRange()
        Invalidate()
    End Sub

#End Region

#Region "Item Loading"

    Private Function GetMergedItemsDataTable(ByVal groupId As Integer, _
                                    ByVal priceList As String, _
                                    ByVal isSystemItemGroup As Boolean) As DataTable

        Dim dt As New DataTable()

        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                ' A missing connection is treated like "no items" rather than as an error.
                If cn Is Nothing Then Return dt

                ' Items of the group that appear in sales detail rows for the given price list and
                ' are both active and saleable. Names, barcode and unit are collapsed with MAX per
                ' code and group style, and the item code doubles as the image key.
                Dim salesQuery As String = _
                    "    SELECT" & vbCrLf & _
                    "        CAST(SC_MAST.code AS varchar(50)) AS item_code," & vbCrLf & _
                    "        MAX(ISNULL(SC_MAST.NAME, '')) AS item_en_name," & vbCrLf & _
                    "        MAX(ISNULL(SC_MAST.ar_descr, '')) AS ar_name," & vbCrLf & _
                    "        MAX(SC_MAST.GROUP_A) AS groupCode," & vbCrLf & _
                    "        SC_GROUPS.group_style AS group_style," & vbLf & _
                    "        CAST(SC_MAST.code AS varchar(50)) AS img," & vbLf & _
                    "        MAX(ISNULL(CAST(SO_sALES_DETAIL.barcode AS varchar(100)), '')) AS barcode," & vbLf & _
                    "        MAX(ISNULL(CAST(SO_sALES_DETAIL.unit AS varchar(100)), '')) AS unit," & vbLf & _
                    "        MAX(ISNULL(CAST(SC_MAST.Stock_type AS varchar(50)), '')) AS stock_type" & vbLf & _
                    "    FROM SO_sALES_DETAIL" & vbCrLf & _
                    "    INNER JOIN SC_MAST" & vbCrLf & _
                    "        ON SO_sALES_DETAIL.item_code = SC_MAST.code" & vbCrLf & _
                    "    INNER JOIN SC_GROUPS" & vbCrLf & _
                    "        ON SC_MAST.GROUP_A = SC_GROUPS.CODE" & vbCrLf & _
                    "    WHERE @is_group = 1" & vbLf & _
                    "      AND SC_MAST.GROUP_A = @group_id" & vbLf & _
                    "      AND SO_sALES_DETAIL.Price_Code = @price_list" & vbCrLf & _
                    "      AND ISNULL(SC_MAST.active, 0) = 1" & vbCrLf & _
                    "      AND ISNULL(SC_MAST.saleable, 0) = 1" & vbCrLf & _
                    "    GROUP BY" & vbCrLf & _
                    "        SC_MAST.code," & vbCrLf & _
                    "        SC_GROUPS.group_style" & vbCrLf

                ' Items configured directly in the shortcut tables for this group. The group's
                ' style is used when it is non-empty, otherwise the item's own style. The English
                ' name prefers the shortcut's trimmed name over the master name, and grouping by
                ' barcode and unit keeps one row for each packaging variant.
                Dim itemQuery As String = _
                    "    SELECT" & vbCrLf & _
                    "        CAST(pos_short_items.item_code AS varchar(50)) AS item_code," & vbCrLf & _
                    "        MAX(ISNULL(NULLIF(LTRIM(RTRIM(pos_short_items.item_en_name)), ''), ISNULL(SC_MAST.NAME, ''))) AS item_en_name," & vbLf & _
                    "        MAX(ISNULL(NULLIF(LTRIM(RTRIM(SC_MAST.ar_descr)), ''), '')) AS ar_name," & vbLf & _
                    "        MAX(pos_short_items.group_id) AS groupCode," & vbLf & _
                    "        CASE" & vbLf & _
                    "            WHEN pos_short_groups.group_style IS NULL OR pos_short_groups.group_style = '' THEN pos_short_items.item_style" & vbLf & _
                    "            ELSE pos_short_groups.group_style" & vbLf & _
                    "        END AS group_style," & vbLf & _
                    "        CAST(pos_short_items.item_code AS varchar(50)) AS img," & vbLf & _
                    "        MAX(ISNULL(CAST(pos_short_items.barcode AS varchar(100)), '')) AS barcode," & vbLf & _
                    "        MAX(ISNULL(CAST(pos_short_items.unit AS varchar(100)), '')) AS unit," & vbLf & _
                    "        MAX(ISNULL(CAST(SC_MAST.Stock_type AS varchar(50)), '')) AS stock_type" & vbLf & _
                    "    FROM pos_short_items" & vbLf & _
                    "    LEFT OUTER JOIN SC_MAST" & vbLf & _
                    "        ON pos_short_items.item_code = SC_MAST.code" & vbLf & _
                    "    LEFT OUTER JOIN pos_short_groups" & vbLf & _
                    "        ON pos_short_items.group_id = pos_short_groups.group_id" & vbLf & _
                    "    WHERE @is_group = 0" & vbLf & _
                    "      AND pos_short_items.group_id = @group_id" & vbLf & _
                    "    GROUP BY" & vbLf & _
                    "        pos_short_items.item_code," & vbLf & _
                    "        ISNULL(CAST(pos_short_items.barcode AS varchar(100)), '')," & vbLf & _
                    "        ISNULL(CAST(pos_short_items.unit AS varchar(100)), '')," & vbLf & _
                    "        CASE" & vbLf & _
                    "            WHEN pos_short_groups.group_style IS NULL OR pos_short_groups.group_style = '' THEN pos_short_items.item_style" & vbLf & _
                    "            ELSE pos_short_groups.group_style" & vbLf & _
                    "        END" & vbLf

                ' src_order gives sales rows priority over shortcut rows in the ranking. Within
                ' one source, the row kept for each code, barcode and unit is the one with the
                ' smallest English name, then the smallest code.
                Dim fullQuery As String = _
                    vbCrLf & _
                    ";WITH sales_items AS" & vbCrLf & _
                    "(" & vbCrLf & _
                    salesQuery & _
                    ")," & vbCrLf & _
                    "shortcut_items AS" & vbCrLf & _
                    "(" & vbCrLf & _
                    itemQuery & _
                    ")," & vbCrLf & _
                    "merged AS" & vbCrLf & _
                    "(" & vbCrLf & _
                    "    SELECT" & vbCrLf & _
                    "        1 AS src_order," & vbCrLf & _
                    "        sales_items.item_code," & vbCrLf & _
                    "        sales_items.item_en_name," & vbCrLf & _
                    "        sales_items.ar_name," & vbCrLf & _
                    "        sales_items.groupCode," & vbLf & _
                    "        sales_items.group_style," & vbLf & _
                    "        sales_items.img," & vbLf & _
                    "        sales_items.barcode," & vbLf & _
                    "        sales_items.unit," & vbLf & _
                    "        sales_items.stock_type" & vbLf & _
                    "    FROM sales_items" & vbCrLf & _
                    vbCrLf & _
                    "    UNION ALL" & vbCrLf & _
                    vbCrLf & _
                    "    SELECT" & vbCrLf & _
                    "        2 AS src_order," & vbCrLf & _
                    "        shortcut_items.item_code," & vbCrLf & _
                    "        shortcut_items.item_en_name," & vbCrLf & _
                    "        shortcut_items.ar_name," & vbCrLf & _
                    "        shortcut_items.groupCode," & vbLf & _
                    "        shortcut_items.group_style," & vbLf & _
                    "        shortcut_items.img," & vbLf & _
                    "        shortcut_items.barcode," & vbLf & _
                    "        shortcut_items.unit," & vbLf & _
                    "        shortcut_items.stock_type" & vbLf & _
                    "    FROM shortcut_items" & vbCrLf & _
                    ")," & vbCrLf & _
                    "ranked AS" & vbCrLf & _
                    "(" & vbCrLf & _
                    "    SELECT" & vbCrLf & _
                    "        merged.item_code," & vbCrLf & _
                    "        merged.item_en_name," & vbCrLf & _
                    "        merged.ar_name," & vbCrLf & _
                    "        merged.groupCode," & vbLf & _
                    "        merged.group_style," & vbLf & _
                    "        merged.img," & vbLf & _
                    "        merged.barcode," & vbLf & _
                    "        merged.unit," & vbLf & _
                    "        merged.stock_type," & vbLf & _
                    "        ROW_NUMBER() OVER" & vbLf & _
                    "        (" & vbLf & _
                    "            PARTITION BY merged.item_code, merged.barcode, merged.unit" & vbLf & _
                    "            ORDER BY merged.src_order, merged.item_en_name, merged.item_code" & vbCrLf & _
                    "        ) AS rn" & vbCrLf & _
                    "    FROM merged" & vbCrLf & _
                    ")" & vbCrLf & _
                    "SELECT" & vbCrLf & _
                    "    ranked.item_code," & vbCrLf & _
                    "    ranked.item_en_name," & vbCrLf & _
                    "    ranked.ar_name," & vbCrLf & _
                    "    ranked.groupCode," & vbLf & _
                    "    ranked.group_style," & vbLf & _
                    "    ranked.img," & vbLf & _
                    "    ranked.barcode," & vbLf & _
                    "    ranked.unit," & vbLf & _
                    "    ranked.stock_type" & vbLf & _
                    "FROM ranked" & vbCrLf & _
                    "WHERE ranked.rn = 1" & vbCrLf & _
                    "ORDER BY" & vbLf & _
                    "    ranked.item_code ASC," & vbLf & _
                    "    ranked.item_en_name ASC" & vbLf

                Using cmd As New SqlCommand(fullQuery, cn)

                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the command run without a time limit.
                    cmd.CommandTimeout = 0

                    cmd.Parameters.Add("@group_id", SqlDbType.Int).Value = groupId
                    cmd.Parameters.Add("@price_list", SqlDbType.VarChar).Value = SafeToString(priceList)
                    ' Both sources are always in the batch; this bit alone decides which one can
                    ' return rows.
                    cmd.Parameters.Add("@is_group", SqlDbType.Bit).Value = isSystemItemGroup

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using

                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("GetMergedItemsDataTable failed: " & ex.Message, "GetMergedItemsDataTable", Nothing, MsgBoxStyle.Critical)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Missing or DBNull values become empty strings or 0. barcode, unit and stock_type are read
    ''' defensively, so tables without those columns still load.
    ''' </summary>
    Private Function MapRowToItem(ByVal row As DataRow) As POSHotKeyMenuItem

        Dim item As New POSHotKeyMenuItem()

        item.ItemCode = SafeToString(row("item_code"))
        item.ItemEnName = SafeToString(row("item_en_name"))
        item.ItemArName = SafeToString(row("ar_name"))
        item.GroupCode = SafeToInt(row("groupCode"))
        item.ImageKey = SafeToString(row("img"))
        item.GroupStyle = ParseShortcutStyle(row("group_style"))

        item.Barcode = SafeGetRowString(row, "barcode")
        item.UnitName = SafeGetRowString(row, "unit")
        item.StockType = SafeGetRowString(row, "stock_type")
        ApplySingleSizeSalesPrice(item)

        Return item

    End Function

    Private Sub RefreshLoadedItemPriceDisplay()
        ' Any failure while recomputing prices is ignored, so the properties may be left with
        ' whatever values were assigned before the error.
        Try
            For Each itm In _items
                ApplySingleSizeSalesPrice(itm)
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears the price first, so an item shows no badge whenever the setting is off or no single
    ''' match is found.
    ''' </summary>
    Private Sub ApplySingleSizeSalesPrice(ByVal item As POSHotKeyMenuItem)
        If item Is Nothing Then Exit Sub

        item.ShowSalesPrice = False
        item.SalesPrice = 0D

        If Not _showSingleSizeSalesPrice Then Exit Sub

        Dim sourceItem As Inventory.ItemMasterModel = ResolveSingleSizePriceItem(item)
        If sourceItem Is Nothing Then Exit Sub

        item.ShowSalesPrice = True
        item.SalesPrice = sourceItem.SellPrice
    End Sub

    ''' <summary>
    ''' Finds exactly one master row for the item under the active price list, which is the last
    ''' loaded list or else the default list. If some matches sit in the default location, only
    ''' those are kept. For example, two rows for the item at locations L1 and L2 with default L1
    ''' leave one row and show a price, while two rows and no default location show none.
    ''' </summary>
    Private Function ResolveSingleSizePriceItem(ByVal item As POSHotKeyMenuItem) As Inventory.ItemMasterModel
        If item Is Nothing Then Return Nothing
        If Code.ItemMasterList Is Nothing OrElse Code.ItemMasterList.Count = 0 Then Return Nothing

        Dim itemCode As String = SafeToString(item.ItemCode)
        If String.IsNullOrWhiteSpace(itemCode) Then Return Nothing

        Dim priceCode As String = SafeToString(_lastPriceList)
        If String.IsNullOrWhiteSpace(priceCode) Then priceCode = SafeToString(Code.Default_Price_List_code)
        If String.IsNullOrWhiteSpace(priceCode) Then Return Nothing

        Dim matches = Code.ItemMasterList.Where(Function(x) x IsNot Nothing AndAlso
                              String.Equals(SafeToString(x.Code), itemCode, StringComparison.OrdinalIgnoreCase) AndAlso
                              String.Equals(SafeToString(x.PriceCode), priceCode, StringComparison.OrdinalIgnoreCase)).ToList()

        Dim defaultLocationCode As String = SafeToString(Code.Default_Location_Code)
        If Not String.IsNullOrWhiteSpace(defaultLocationCode) Then
            Dim defaultLocationMatches = matches.Where(Function(x) String.Equals(SafeToString(x.Locn), defaultLocationCode, StringComparison.OrdinalIgnoreCase)).ToList()
            If defaultLocationMatches.Count > 0 Then matches = defaultLocationMatches
        End If

        ' Zero matches or an ambiguous match both mean that no price is shown.
        If matches.Count <> 1 Then Return Nothing
        Return matches(0)
    End Function

#End Region

#Region "Style Helpers"

    ''' <summary>
    ''' Guarantees a non-null style with usable font settings and column and row counts. Callers can
    ''' therefore read ItemsColumnsCount and similar values without null checks.
    ''' </summary>
    Private Function GetEffectiveStyle() As cl_shortcut

        If _style Is Nothing Then
            _style = CreateDefaultStyle()
        End If

        NormalizeStyle()
        Return _style

    End Function

    ''' <summary>
    ''' Repairs the control style in place. A blank font becomes Tahoma and a non-positive size
    ''' becomes 15. A non-positive column or row count becomes 4, while positive counts are clamped
    ''' to 1..12 columns and 1..8 rows, so 20 columns become 12.
    ''' </summary>
    Private Sub NormalizeStyle()

        If _style Is Nothing Then
            _style = CreateDefaultStyle()
        End If

        If String.IsNullOrWhiteSpace(_style.ItemFontName) Then
            _style.ItemFontName = "Tahoma"
        End If

        If _style.ItemFontSize <= 0 Then
            _style.ItemFontSize = 15
        End If

        If _style.ItemsColumnsCount <= 0 Then
            _style.ItemsColumnsCount = 4
        Else
            _style.ItemsColumnsCount = Me.ClampInt(_style.ItemsColumnsCount, 1, 12)
        End If

        If _style.ItemsRowsCount <= 0 Then
            _style.ItemsRowsCount = 4
        Else
            _style.ItemsRowsCount = Me.ClampInt(_style.ItemsRowsCount, 1, 8)
        End If

    End Sub

    ''' <summary>
    ''' Round-trips the style through cl_shortcut's own serialize and deserialize pair. If that
    ''' throws, the same instance is returned, and any later normalisation then also changes the
    ''' caller's object.
    ''' </summary>
    Private Shared Function CloneShortcutStyle(ByVal source As cl_shortcut) As cl_shortcut

        Try
            If source Is Nothing Then
                Return Nothing
            End If

            Return cl_shortcut.DeserializeShortcut(cl_shortcut.SerializeShortcut(source))

        Catch
            Return source

        End Try

    End Function

    Private Function CreateDefaultStyle() As cl_shortcut

        Dim s As New cl_shortcut()
        s.ItemFontName = "Tahoma"
        s.ItemFontSize = 15.0!
        s.ItemFontColor = Color.FromArgb(44, 62, 80)
        s.ItemsBackColor = Color.FromArgb(255, 255, 255)
        s.ItemsFontStyle = FontStyle.Regular
        s.ItemNameAlignment = StringAlignment.Center
        s.Display_Item_Image = True
        s.ItemsColumnsCount = 4
        s.ItemsRowsCount = 4

        Return s

    End Function

    ''' <summary>
    ''' Tries every stored format in turn and returns the first that yields a style. The order is an
    ''' object already deserialized, binary bytes, bytes as UTF-8 XML, bytes as UTF-16 XML, text as
    ''' XML, and text as Base64 holding binary or UTF-8 XML. Anything unparseable returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Private Function ParseShortcutStyle(ByVal rawValue As Object) As cl_shortcut

        Try
            If rawValue Is Nothing OrElse rawValue Is DBNull.Value Then
                Return Nothing
            End If

            If TypeOf rawValue Is cl_shortcut Then
                Return DirectCast(rawValue, cl_shortcut)
            End If

            If TypeOf rawValue Is Byte() Then
                Dim rawBytes() As Byte = DirectCast(rawValue, Byte())

                Dim styleFromBinary As cl_shortcut = DeserializeShortcutFromBinary(rawBytes)
                If styleFromBinary IsNot Nothing Then
                    Return styleFromBinary
                End If

                ' The same bytes are tried as both UTF-8 and UTF-16 text. Decoding with the wrong
                ' encoding just fails the XML parse, and the next attempt runs.
                Dim xmlTextUtf8 As String = System.Text.Encoding.UTF8.GetString(rawBytes)
                Dim styleFromUtf8 As cl_shortcut = DeserializeShortcutFromXml(xmlTextUtf8)
                If styleFromUtf8 IsNot Nothing Then
                    Return styleFromUtf8
                End If

                Dim xmlTextUnicode As String = System.Text.Encoding.Unicode.GetString(rawBytes)
                Dim styleFromUnicode As cl_shortcut = DeserializeShortcutFromXml(xmlTextUnicode)
                If styleFromUnicode IsNot Nothing Then
                    Return styleFromUnicode
                End If

            End If

            ' A byte array that failed every attempt above also reaches this point. Its string
            ' form is its type name, which the XML and Base64 attempts below reject.
            Dim textValue As String = Convert.ToString(rawValue)

            If String.IsNullOrWhiteSpace(textValue) Then
                Return Nothing
            End If

            Dim styleFromXml As cl_shortcut = DeserializeShortcutFromXml(textValue)
            If styleFromXml IsNot Nothing Then
                Return styleFromXml
            End If

            ' A separate Try is used because FromBase64String throws on ordinary non-Base64 text.
            ' That case must quietly return Nothing.
            Try
                Dim converted() As Byte = Convert.FromBase64String(textValue)

                Dim styleFromBase64Binary As cl_shortcut = DeserializeShortcutFromBinary(converted)
                If styleFromBase64Binary IsNot Nothing Then
                    Return styleFromBase64Binary
                End If

                Dim xmlFromBase64 As String = System.Text.Encoding.UTF8.GetString(converted)
                Dim styleFromBase64Xml As cl_shortcut = DeserializeShortcutFromXml(xmlFromBase64)
                If styleFromBase64Xml IsNot Nothing Then
                    Return styleFromBase64Xml
                End If
            Catch
            End Try

        Catch
        End Try

        Return Nothing

    End Function

    Private Function DeserializeShortcutFromXml(ByVal xmlText As String) As cl_shortcut

        Try
            If String.IsNullOrWhiteSpace(xmlText) Then
                Return Nothing
            End If

            ' Embedded null characters, such as those left by decoding single-byte text as UTF-16,
            ' are stripped. Text with no "<" is then rejected before the XmlSerializer is created.
            xmlText = xmlText.Replace(vbNullChar, String.Empty).Trim()

            If String.IsNullOrWhiteSpace(xmlText) Then
                Return Nothing
            End If

            If xmlText.IndexOf("<") < 0 Then
                Return Nothing
            End If

            Dim ser As New XmlSerializer(GetType(cl_shortcut))

            Using sr As New StringReader(xmlText)
                Dim obj As Object = ser.Deserialize(sr)
                Return TryCast(obj, cl_shortcut)
            End Using

        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Uses BinaryFormatter restricted by ShortcutStyleBinder. A type that the binder refuses
    ''' throws, which is caught here and returns Nothing, so the caller moves on to its next format.
    ''' </summary>
    Private Function DeserializeShortcutFromBinary(ByVal rawBytes() As Byte) As cl_shortcut

        Try
            If rawBytes Is Nothing OrElse rawBytes.Length = 0 Then
                Return Nothing
            End If

            Dim formatter As New BinaryFormatter()
            formatter.Binder = New ShortcutStyleBinder()

            Using ms As New MemoryStream(rawBytes)
                Dim obj As Object = formatter.Deserialize(ms)
                Return TryCast(obj, cl_shortcut)
            End Using

        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Resolves serialized type names only against three assemblies: the one defining cl_shortcut,
    ''' the one defining Color, and the core library. From the core library only primitives, enums,
    ''' Decimal and DateTime are accepted. Any other type raises SerializationException.
    ''' </summary>
    Private NotInheritable Class ShortcutStyleBinder
        Inherits System.Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim simpleName As String = New System.Reflection.AssemblyName(assemblyName).Name
            For Each asm As System.Reflection.Assembly In New System.Reflection.Assembly() {GetType(cl_shortcut).Assembly, GetType(Color).Assembly, GetType(Integer).Assembly}
                If String.Equals(asm.GetName().Name, simpleName, StringComparison.OrdinalIgnoreCase) Then
                    Dim t As Type = asm.GetType(typeName, False)
                    If t IsNot Nothing AndAlso (asm IsNot GetType(Integer).Assembly OrElse t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime)) Then
                        Return t
                    End If
                End If
            Next
            Throw New System.Runtime.Serialization.SerializationException("Type not permitted: " & typeName)
        End Function
    End Class

#End Region

#Region "Layout"

    ''' <summary>
    ''' Called from OnPaint on every paint. It splits the client area into two full-height paging
    ''' buttons and a centred grid of equal cells, and records a rectangle for each item on the
    ''' current page. With an 800x500 client and a 4x4 grid, the buttons are 42 wide, the card area
    ''' is 700x492, and each cell is 172x120 with 4-pixel gaps.
    ''' </summary>
    Private Sub RebuildLayout()

        _pageItemLayouts.Clear()

        Dim rc As Rectangle = ClientRectangle
        rc.Inflate(-_outerPadding, -_outerPadding)

        ' If the control is too small after padding, the rectangles are emptied, so the mouse
        ' handlers cannot hit stale buttons.
        If rc.Width <= 0 OrElse rc.Height <= 0 Then
            _contentRect = Rectangle.Empty
            _leftButtonRect = Rectangle.Empty
            _rightButtonRect = Rectangle.Empty
            Exit Sub
        End If

        Dim sideBtnW As Integer = Math.Max(42, Math.Min(64, _navButtonWidth))
        Dim gapSide As Integer = 4

        _leftButtonRect = New Rectangle(rc.X, rc.Y, sideBtnW, rc.Height)
        _rightButtonRect = New Rectangle(rc.Right - sideBtnW, rc.Y, sideBtnW, rc.Height)

        _contentRect = New Rectangle( _
            _leftButtonRect.Right + gapSide, _
            rc.Y, _
            rc.Width - _leftButtonRect.Width - _rightButtonRect.Width - (gapSide * 2), _
            rc.Height)

        If _contentRect.Width <= 0 OrElse _contentRect.Height <= 0 Then
            Exit Sub
        End If

        Dim columns As Integer = GetColumnsCount()
        Dim rows As Integer = GetRowsCount()

        If columns <= 0 OrElse rows <= 0 Then
            Exit Sub
        End If

        Dim totalGapsX As Integer = (columns - 1) * _itemGap
        Dim totalGapsY As Integer = (rows - 1) * _itemGap

        Dim contentW As Integer = _contentRect.Width - totalGapsX
        Dim contentH As Integer = _contentRect.Height - totalGapsY

        ' Integer division can leave a few spare pixels. The grid is centred in the card area, so
        ' the spare pixels are split evenly on both sides.
        Dim cellW As Integer = contentW \ columns
        Dim cellH As Integer = contentH \ rows

        If cellW <= 0 OrElse cellH <= 0 Then
            Exit Sub
        End If

        Dim gridTotalW As Integer = (cellW * columns) + totalGapsX
        Dim gridTotalH As Integer = (cellH * rows) + totalGapsY

        Dim startX As Integer = _contentRect.X + ((_contentRect.Width - gridTotalW) \ 2)
        Dim startY As Integer = _contentRect.Y + ((_contentRect.Height - gridTotalH) \ 2)

        Dim pageSize As Integer = GetPageSize()
        If pageSize <= 0 Then
            Exit Sub
        End If

        Dim firstItemIndex As Integer = _pageIndex * pageSize
        ' This is the last index included on the page, not one past it. For example, page 2 of 37
        ' items at 16 per page covers indexes 32 through 36.
        Dim lastItemIndexExclusive As Integer = Math.Min(_items.Count - 1, firstItemIndex + pageSize - 1)

        ' An empty list gives a last index of -1, which fails this check, so no cards are laid
        ' out.
        If firstItemIndex < 0 OrElse firstItemIndex > lastItemIndexExclusive Then
            Exit Sub
        End If

        Dim visibleSlot As Integer = 0

        For itemIndex As Integer = firstItemIndex To lastItemIndexExclusive
            ' Cards fill the page row by row. Slot 5 in a 4-column grid lands in row 1, column 1.
            Dim visibleRow As Integer = visibleSlot \ columns
            Dim visibleCol As Integer = visibleSlot Mod columns

            Dim x As Integer = startX + (visibleCol * (cellW + _itemGap))
            Dim y As Integer = startY + (visibleRow * (cellH + _itemGap))

            Dim info As New ItemLayoutInfo()
            info.ItemIndex = itemIndex
            info.Bounds = New Rectangle(x, y, cellW, cellH)

            _pageItemLayouts.Add(info)
            visibleSlot += 1
        Next

    End Sub

    ''' <summary>
    ''' The style's column count is used whenever it is positive, clamped to 1..12. The responsive
    ''' estimate and the constant 4 are consulted only when it is not positive.
    ''' </summary>
    Private Function GetColumnsCount() As Integer

        Dim s As cl_shortcut = GetEffectiveStyle()

        If s IsNot Nothing AndAlso s.ItemsColumnsCount > 0 Then
            Return ClampInt(s.ItemsColumnsCount, 1, 12)
        End If

        If _useResponsiveGrid Then
            Return GetResponsiveColumnsCount()
        End If

        Return 4

    End Function

    Private Function GetRowsCount() As Integer

        Dim s As cl_shortcut = GetEffectiveStyle()

        If s IsNot Nothing AndAlso s.ItemsRowsCount > 0 Then
            Return ClampInt(s.ItemsRowsCount, 1, 8)
        End If

        If _useResponsiveGrid Then
            Return GetResponsiveRowsCount()
        End If

        Return 4

    End Function

    ''' <summary>
    ''' Columns times rows. With the defaults this gives 16 cards per page, and paging, selection
    ''' and keyboard moves all divide by it.
    ''' </summary>
    Private Function GetPageSize() As Integer
        Return GetColumnsCount() * GetRowsCount()
    End Function

    ''' <summary>
    ''' Estimates how many target-width cells fit between the paging buttons, then raises the
    ''' estimate on wider controls: at least 5 from 900 pixels, 4 from 680 and 3 from 440. For an
    ''' 800-pixel client: 800 - 8 - 92 = 700 available, (700 + 4) \ (170 + 4) = 4 columns, and the
    ''' 680 rule keeps 4.
    ''' </summary>
    Private Function GetResponsiveColumnsCount() As Integer

        Try
            Dim sideBtnW As Integer = Math.Max(42, Math.Min(64, _navButtonWidth))
            Dim gapSide As Integer = 4
            Dim availableWidth As Integer = Math.Max(1, Me.ClientSize.Width - (_outerPadding * 2) - ((sideBtnW + gapSide) * 2))
            Dim targetWidth As Integer = Math.Max(76, _responsiveTargetItemWidth)
            Dim estimatedColumns As Integer = Math.Max(1, (availableWidth + _itemGap) \ (targetWidth + _itemGap))

            If availableWidth >= 900 Then
                estimatedColumns = Math.Max(estimatedColumns, 5)
            ElseIf availableWidth >= 680 Then
                estimatedColumns = Math.Max(estimatedColumns, 4)
            ElseIf availableWidth >= 440 Then
                estimatedColumns = Math.Max(estimatedColumns, 3)
            End If

            Return ClampInt(estimatedColumns, 1, 8)

        Catch
            Return Math.Max(1, GetEffectiveStyle().ItemsColumnsCount)
        End Try

    End Function

    ''' <summary>
    ''' Same approach for rows, capped at 5. For a 500-pixel client: 492 available, (492 + 4) \ (108
    ''' + 4) = 4 rows, and the floor of 3 at 430 pixels does not change that.
    ''' </summary>
    Private Function GetResponsiveRowsCount() As Integer

        Try
            Dim availableHeight As Integer = Math.Max(1, Me.ClientSize.Height - (_outerPadding * 2))
            Dim targetHeight As Integer = Math.Max(54, _responsiveTargetItemHeight)
            Dim estimatedRows As Integer = Math.Max(1, (availableHeight + _itemGap) \ (targetHeight + _itemGap))

            If availableHeight >= 430 Then
                estimatedRows = Math.Max(estimatedRows, 3)
            ElseIf availableHeight >= 250 Then
                estimatedRows = Math.Max(estimatedRows, 2)
            End If

            Return ClampInt(estimatedRows, 1, 5)

        Catch
            Return Math.Max(1, GetEffectiveStyle().ItemsRowsCount)
        End Try

    End Function

    ''' <summary>
    ''' With no pages the index is reset to 0; otherwise it is clamped to the last valid page.
    ''' Callers invoke this after anything that may shrink the page count.
    ''' </summary>
    Private Sub EnsurePageInRange()

        Dim pc As Integer = PageCount

        If pc <= 0 Then
            _pageIndex = 0
            Exit Sub
        End If

        If _pageIndex < 0 Then _pageIndex = 0
        If _pageIndex > (pc - 1) Then _pageIndex = pc - 1

    End Sub

#End Region

#Region "Painting"

    ''' <summary>
    ''' Painting recomputes the layout before drawing, so the card positions always match the
    ''' current size, page and style. The paging buttons are drawn even for an empty list, so their
    ''' page label still shows "0 / 0".
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

        e.Graphics.Clear(BackColor)

        RebuildLayout()
        DrawSurface(e.Graphics)

        If _items Is Nothing OrElse _items.Count = 0 Then
            DrawEmptyHint(e.Graphics, ClientRectangle)
            DrawNavigation(e.Graphics)
            Exit Sub
        End If

        For Each info As ItemLayoutInfo In _pageItemLayouts
            ' A guard for layout entries that no longer point into the list, for example if items
            ' changed after the layout was built.
            If info.ItemIndex < 0 OrElse info.ItemIndex >= _items.Count Then Continue For

            DrawItemCard( _
                e.Graphics, _
                info.Bounds, _
                _items(info.ItemIndex), _
                info.ItemIndex = _selectedIndex, _
                info.ItemIndex = _hoverIndex)
        Next

        DrawNavigation(e.Graphics)

    End Sub

    ''' <summary>
    ''' The message is inset 20 pixels and drawn bold, two points larger than the control font, in a
    ''' semi-transparent version of the fore colour.
    ''' </summary>
    Private Sub DrawEmptyHint(ByVal g As Graphics, ByVal bounds As Rectangle)

        Dim rc As Rectangle = Rectangle.Inflate(bounds, -20, -20)

        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            sf.Trimming = StringTrimming.EllipsisWord
            sf.FormatFlags = StringFormatFlags.LineLimit

            Using f As New Font(Font.FontFamily, Math.Max(10.0!, Font.Size + 2.0!), FontStyle.Bold)
                Using br As New SolidBrush(Color.FromArgb(140, ForeColor))
                    g.DrawString("No items found", f, br, rc, sf)
                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Draws the rounded background panel inset by 2 pixels. The grid and the paging buttons are
    ''' painted on top of it.
    ''' </summary>
    Private Sub DrawSurface(ByVal g As Graphics)

        If ClientRectangle.Width <= 0 OrElse ClientRectangle.Height <= 0 Then Exit Sub

        Dim rc As Rectangle = ClientRectangle
        rc.Inflate(-2, -2)

        Using path As GraphicsPath = CreateRoundRectPath(rc, 18)
            Using br As New SolidBrush(Color.FromArgb(248, 249, 251))
                g.FillPath(br, path)
            End Using

            Using pen As New Pen(Color.FromArgb(224, 229, 236), 1.0!)
                g.DrawPath(pen, path)
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Draws one card: shadow, body and border, an optional cover-cropped image with a dark text
    ''' band over it, the wrapped label, the price badge, and the selection tick. Hover and
    ''' selection only tint the fill and border, and selection is applied second, so a card that is
    ''' both selected and hovered looks selected.
    ''' </summary>
    Private Sub DrawItemCard(ByVal g As Graphics, _
                             ByVal cardRect As Rectangle, _
                             ByVal item As POSHotKeyMenuItem, _
                             ByVal isSelected As Boolean, _
                             ByVal isHovered As Boolean)

        If item Is Nothing Then Exit Sub
        If cardRect.Width <= 1 OrElse cardRect.Height <= 1 Then Exit Sub

        Dim s As cl_shortcut = GetEffectiveStyle()

        Dim itemBackColor As Color = s.ItemsBackColor
        Dim itemForeColor As Color = s.ItemFontColor

        If itemBackColor = Color.Empty Then itemBackColor = Color.White
        If itemForeColor = Color.Empty Then itemForeColor = Color.FromArgb(33, 37, 41)

        Dim fillColor As Color = itemBackColor
        Dim borderColor As Color = Color.FromArgb(218, 224, 232)
        Dim accentColor As Color = Color.FromArgb(13, 110, 253)

        If isHovered Then
            ' With the blend helper, a white card blended 7% toward the accent (13,110,253)
            ' becomes (238,245,255) when selected. Blending hover toward white leaves a white card
            ' unchanged.
            fillColor = Blend(itemBackColor, Color.White, 0.08!)
            borderColor = Blend(accentColor, Color.White, 0.55!)
        End If

        If isSelected Then
            fillColor = Blend(itemBackColor, accentColor, 0.07!)
            borderColor = accentColor
        End If

        Dim radius As Integer = If(_flatVisualStyle, 2, _itemRadius)

        ' The shadow is the same shape, shifted 3 pixels down and drawn almost transparent before
        ' the card body. The flat style skips it.
        If Not _flatVisualStyle Then
            Dim shadowRect As Rectangle = cardRect
            shadowRect.Offset(0, 3)

            Using shadowPath As GraphicsPath = CreateRoundRectPath(shadowRect, radius)
                Using shadowBrush As New SolidBrush(Color.FromArgb(18, 0, 0, 0))
                    g.FillPath(shadowBrush, shadowPath)
                End Using
            End Using
        End If

        Using path As GraphicsPath = CreateRoundRectPath(cardRect, radius)
            Using br As New SolidBrush(fillColor)
                g.FillPath(br, path)
            End Using

            Using pen As New Pen(borderColor, If(isSelected, 2.0!, 1.0!))
                g.DrawPath(pen, path)
            End Using
        End Using

        ' Cards under 72 pixels high or 100 wide use tighter insets, a smaller text band and a
        ' smaller badge.
        Dim compactCard As Boolean = (cardRect.Height < 72 OrElse cardRect.Width < 100)
        Dim contentRect As Rectangle = cardRect
        contentRect.Inflate(If(compactCard, -4, -5), If(compactCard, -4, -5))

        If contentRect.Width <= 1 OrElse contentRect.Height <= 1 Then Exit Sub

        Dim showItemImage As Boolean = s.Display_Item_Image
        Dim itemImageFilePath As String = If(showItemImage, ResolveMenuImageFilePath(item), String.Empty)
        ' A card counts as having an image only if the style enables images and a file actually
        ' exists at the resolved path.
        Dim hasItemImage As Boolean = (showItemImage AndAlso Not String.IsNullOrWhiteSpace(itemImageFilePath) AndAlso File.Exists(itemImageFilePath))
        Dim badgeText As String = BuildSalesPriceBadgeText(item)
        Dim badgeRect As Rectangle = If(Not String.IsNullOrWhiteSpace(badgeText),
                                        GetSalesPriceBadgeRect(g, contentRect, badgeText, compactCard),
                                        Rectangle.Empty)
        Dim imageRect As Rectangle = Rectangle.Empty
        Dim textRect As Rectangle = Rectangle.Empty

        ' With an image, the text sits in a band centred vertically over the picture, half the
        ' content height, bounded to 24..38 pixels on compact cards and 32..52 otherwise. Without
        ' an image, the text uses the whole content area.
        If hasItemImage Then
            imageRect = contentRect
            Dim textBandH As Integer = If(compactCard, Math.Max(24, Math.Min(38, contentRect.Height \ 2)), Math.Max(32, Math.Min(52, contentRect.Height \ 2)))
            textBandH = Math.Min(textBandH, contentRect.Height)
            textRect = New Rectangle(contentRect.X + If(compactCard, 3, 5), _
                                     contentRect.Y + ((contentRect.Height - textBandH) \ 2), _
                                     Math.Max(1, contentRect.Width - If(compactCard, 6, 10)), _
                                     textBandH)
        Else
            textRect = New Rectangle(contentRect.X, contentRect.Y + 2, Math.Max(1, contentRect.Width), Math.Max(1, contentRect.Height - 2))
        End If

        If hasItemImage Then
            Using imagePath As GraphicsPath = CreateRoundRectPath(imageRect, Math.Max(2, radius))
                Dim oldClip As Region = g.Clip

                Try
                    ' The clip is limited to the rounded image path, so the picture follows the
                    ' card's corners. The previous clip is restored in Finally even if drawing
                    ' fails.
                    g.SetClip(imagePath)
                    DrawMenuImageFromFile(g, imageRect, itemImageFilePath)
                Finally
                    g.Clip = oldClip
                    oldClip.Dispose()
                End Try
            End Using
        End If

        Dim displayText As String = BuildItemDisplayText(item, s)

        Dim requestedStyle As FontStyle = s.ItemsFontStyle
        If requestedStyle = FontStyle.Regular Then
            requestedStyle = FontStyle.Regular
        End If

        Dim effectiveFontName As String = SafeToString(s.ItemFontName)
        If String.IsNullOrWhiteSpace(effectiveFontName) Then effectiveFontName = SafeToString(Me.Font.Name)
        If String.IsNullOrWhiteSpace(effectiveFontName) Then effectiveFontName = System.Drawing.SystemFonts.DefaultFont.Name

        Dim flags As TextFormatFlags = _
            TextFormatFlags.TextBoxControl Or _
            TextFormatFlags.VerticalCenter Or _
            TextFormatFlags.WordBreak Or _
            TextFormatFlags.NoPadding

        ' Arabic mode renders right-to-left. Text over an image is always centred and white for
        ' contrast with the dark band.
        If _useArabicName Then
            flags = flags Or TextFormatFlags.RightToLeft
        End If

        If hasItemImage Then
            flags = flags Or TextFormatFlags.HorizontalCenter
            itemForeColor = Color.White
        Else
            flags = flags Or GetTextAlignmentFlag(s.ItemNameAlignment)
        End If

        Dim effectiveFontSize As Single = s.ItemFontSize
        If effectiveFontSize <= 0 Then effectiveFontSize = Me.Font.Size

        ' If the style's font cannot be created, the same size and style are retried with the
        ' system default font family, so the card still gets its label.
        Try
            Using f As New Font(effectiveFontName, effectiveFontSize, requestedStyle)
                If hasItemImage Then
                    Using textBgPath As GraphicsPath = CreateRoundRectPath(textRect, 10)
                        Using textBgBrush As New SolidBrush(Color.FromArgb(70, 20, 24, 28))
                            g.FillPath(textBgBrush, textBgPath)
                        End Using
                    End Using
                End If

                DrawClippedText(g, displayText, f, textRect, itemForeColor, flags)
            End Using
        Catch
            Using f As New Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, effectiveFontSize, requestedStyle)
                If hasItemImage Then
                    Using textBgPath As GraphicsPath = CreateRoundRectPath(textRect, 10)
                        Using textBgBrush As New SolidBrush(Color.FromArgb(70, 20, 24, 28))
                            g.FillPath(textBgBrush, textBgPath)
                        End Using
                    End Using
                End If

                DrawClippedText(g, displayText, f, textRect, itemForeColor, flags)
            End Using
        End Try

        If Not badgeRect.IsEmpty Then
            DrawSalesPriceBadge(g, badgeRect, badgeText, compactCard, hasItemImage)
        End If

        If isSelected AndAlso _showSelectedHint Then
            DrawSelectedHint(g, cardRect, itemForeColor)
        End If

    End Sub

    ''' <summary>
    ''' Empty unless a single matching price was found, so the badge is skipped. The number is
    ''' formatted with the shared currency format.
    ''' </summary>
    Private Function BuildSalesPriceBadgeText(ByVal item As POSHotKeyMenuItem) As String
        If item Is Nothing OrElse Not item.ShowSalesPrice Then Return String.Empty
        Return Format(item.SalesPrice, Code.Currency_Format)
    End Function

    ''' <summary>
    ''' Clips to the text rectangle so wrapped lines cannot spill into neighbouring cards, then
    ''' restores the previous clip.
    ''' </summary>
    Private Sub DrawClippedText(ByVal g As Graphics, _
                                ByVal text As String, _
                                ByVal font As Font, _
                                ByVal bounds As Rectangle, _
                                ByVal foreColor As Color, _
                                ByVal flags As TextFormatFlags)

        If g Is Nothing OrElse font Is Nothing Then Exit Sub
        If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Exit Sub

        Dim oldClip As Region = g.Clip

        Try
            g.SetClip(bounds, CombineMode.Intersect)
            TextRenderer.DrawText(g, text, font, bounds, foreColor, flags)
        Finally
            g.Clip = oldClip
            oldClip.Dispose()
        End Try

    End Sub

    Private Function GetSalesPriceBadgeHeight(ByVal compactCard As Boolean) As Integer
        Return If(compactCard, 16, 20)
    End Function

    Private Function GetSalesPriceBadgeMargin(ByVal compactCard As Boolean) As Integer
        Return If(compactCard, 3, 5)
    End Function

    ''' <summary>
    ''' Places the badge in the top-right corner of the content area. Its width is the measured text
    ''' plus padding, at least 36 pixels and at most the content width minus margins. If it would
    ''' start left of the margin, it is shifted right. Areas 10 pixels or smaller in either
    ''' direction get no badge.
    ''' </summary>
    Private Function GetSalesPriceBadgeRect(ByVal g As Graphics, _
                                            ByVal bounds As Rectangle, _
                                            ByVal badgeText As String, _
                                            ByVal compactCard As Boolean) As Rectangle
        Try
            If String.IsNullOrWhiteSpace(badgeText) Then Return Rectangle.Empty
            If bounds.Width <= 10 OrElse bounds.Height <= 10 Then Return Rectangle.Empty

            Dim badgeH As Integer = GetSalesPriceBadgeHeight(compactCard)
            Dim margin As Integer = GetSalesPriceBadgeMargin(compactCard)
            Dim horizontalPad As Integer = If(compactCard, 5, 7)
            Dim fontSize As Single = If(compactCard, 7.0!, 8.0!)
            Dim maxTextWidth As Integer = Math.Max(1, bounds.Width - (margin * 2))

            Using badgeFont As New Font("Tahoma", fontSize, FontStyle.Bold)
                Dim textSize As Size = TextRenderer.MeasureText(g, badgeText, badgeFont, New Size(1000, badgeH), TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine)
                Dim badgeW As Integer = Math.Min(maxTextWidth, Math.Max(36, textSize.Width + (horizontalPad * 2)))

                If badgeW <= 0 Then Return Rectangle.Empty

                Dim badgeRect As New Rectangle(bounds.Right - badgeW - margin, _
                                               bounds.Y + margin, _
                                               badgeW, _
                                               badgeH)

                If badgeRect.X < (bounds.X + margin) Then
                    badgeRect.X = bounds.X + margin
                End If

                Return badgeRect
            End Using
        Catch
            Return Rectangle.Empty
        End Try
    End Function

    ''' <summary>
    ''' Draws a translucent green pill with single-line centred text that ends in an ellipsis if it
    ''' overflows. Text is white over images and dark green otherwise. Any drawing error is ignored,
    ''' so only the badge is lost.
    ''' </summary>
    Private Sub DrawSalesPriceBadge(ByVal g As Graphics, _
                                    ByVal badgeRect As Rectangle, _
                                    ByVal badgeText As String, _
                                    ByVal compactCard As Boolean, _
                                    ByVal hasImageFile As Boolean)
        Try
            If String.IsNullOrWhiteSpace(badgeText) Then Return
            If badgeRect.Width <= 1 OrElse badgeRect.Height <= 1 Then Return

            Dim horizontalPad As Integer = If(compactCard, 5, 7)
            Dim fontSize As Single = If(compactCard, 7.0!, 8.0!)
            Dim radius As Integer = badgeRect.Height

            Using badgeFont As New Font("Tahoma", fontSize, FontStyle.Bold)
                Dim badgeFillColor As Color = Color.FromArgb(128, 18, 137, 93)
                Dim badgeTextColor As Color = If(hasImageFile, Color.White, Color.FromArgb(12, 78, 58))

                Using badgePath As GraphicsPath = CreateRoundRectPath(badgeRect, Math.Max(6, radius \ 2))
                    Using badgeBackBrush As New SolidBrush(badgeFillColor)
                        g.FillPath(badgeBackBrush, badgePath)
                    End Using
                End Using

                Dim textRect As Rectangle = Rectangle.Inflate(badgeRect, -horizontalPad, -1)
                If textRect.Width <= 0 OrElse textRect.Height <= 0 Then textRect = badgeRect

                Using textBrush As New SolidBrush(badgeTextColor)
                    Using sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        sf.Trimming = StringTrimming.EllipsisCharacter
                        Dim textRectF As New RectangleF(CSng(textRect.X), CSng(textRect.Y), CSng(textRect.Width), CSng(textRect.Height))
                        g.DrawString(badgeText, badgeFont, textBrush, textRectF, sf)
                    End Using
                End Using
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Joins the visible parts on separate lines: the name (unless the style hides it), then the
    ''' barcode and the unit if the style enables them and they are non-blank. With nothing to show,
    ''' the item code is used so the card is never blank.
    ''' </summary>
    Private Function BuildItemDisplayText(ByVal item As POSHotKeyMenuItem, ByVal style As cl_shortcut) As String

        Dim parts As New List(Of String)()

        If style Is Nothing OrElse style.Display_Item_Name Then
            Dim itemNameText As String = SafeToString(item.GetDisplayName(_useArabicName))
            If Not String.IsNullOrWhiteSpace(itemNameText) Then
                parts.Add(itemNameText)
            End If
        End If

        If style IsNot Nothing AndAlso style.Display_barcode AndAlso Not String.IsNullOrWhiteSpace(item.Barcode) Then
            parts.Add(item.Barcode)
        End If

        If style IsNot Nothing AndAlso style.Display_Barcode_Unit AndAlso Not String.IsNullOrWhiteSpace(item.UnitName) Then
            parts.Add(item.UnitName)
        End If

        If parts.Count = 0 Then
            parts.Add(SafeToString(item.ItemCode))
        End If

        Return String.Join(Environment.NewLine, parts.ToArray())

    End Function

    ''' <summary>
    ''' Near and Far are mirrored in Arabic mode, so Near aligns to the reading start. For example,
    ''' Near gives right alignment in Arabic and left otherwise. Center and any other value give
    ''' horizontal centring.
    ''' </summary>
    Private Function GetTextAlignmentFlag(ByVal alignment As StringAlignment) As TextFormatFlags

        Select Case alignment
            Case StringAlignment.Near
                Return If(_useArabicName, TextFormatFlags.Right, TextFormatFlags.Default)

            Case StringAlignment.Far
                Return If(_useArabicName, TextFormatFlags.Default, TextFormatFlags.Right)

            Case Else
                Return TextFormatFlags.HorizontalCenter
        End Select

    End Function

    ''' <summary>
    ''' Resolves the image key, or the item code if the key is blank. It tries the key as a full
    ''' path, then as a file name in the MenuImages folder under the start-up directory with invalid
    ''' file-name characters replaced by underscores, then that name with each common extension
    ''' appended. Both hits and misses are cached, so an image added later is seen only after the
    ''' cache is cleared.
    ''' </summary>
    Private Function ResolveMenuImageFilePath(ByVal item As POSHotKeyMenuItem) As String

        Try
            If item Is Nothing Then Return ""

            Dim imageKeyValue As String = SafeToString(item.ImageKey)
            If String.IsNullOrWhiteSpace(imageKeyValue) Then
                imageKeyValue = SafeToString(item.ItemCode)
            End If

            If String.IsNullOrWhiteSpace(imageKeyValue) Then Return ""

            Dim cachedPath As String = Nothing
            If _imagePathCache.TryGetValue(imageKeyValue, cachedPath) Then
                Return cachedPath
            End If

            If File.Exists(imageKeyValue) Then
                AddResolvedImagePath(imageKeyValue, imageKeyValue)
                Return imageKeyValue
            End If

            Dim menuImagesFolderPath As String = Path.Combine(Application.StartupPath, "MenuImages")
            ' A missing folder is recorded as a miss for this key, so later paints skip the disk
            ' checks.
            If Not Directory.Exists(menuImagesFolderPath) Then
                AddResolvedImagePath(imageKeyValue, String.Empty)
                Return ""
            End If

            Dim sanitizedImageKey As String = imageKeyValue
            For Each invalidChar As Char In Path.GetInvalidFileNameChars()
                sanitizedImageKey = sanitizedImageKey.Replace(invalidChar, "_"c)
            Next

            Dim pathFromSanitizedName As String = Path.Combine(menuImagesFolderPath, sanitizedImageKey)

            If File.Exists(pathFromSanitizedName) Then
                AddResolvedImagePath(imageKeyValue, pathFromSanitizedName)
                Return pathFromSanitizedName
            End If

            Dim commonImageExtensions() As String = {".png", ".jpg", ".jpeg", ".bmp", ".gif", ".webp", ".bin"}

            For Each ext As String In commonImageExtensions
                Dim candidatePath As String = pathFromSanitizedName & ext
                If File.Exists(candidatePath) Then
                    AddResolvedImagePath(imageKeyValue, candidatePath)
                    Return candidatePath
                End If
            Next

        Catch
        End Try

        ' Reached after no candidate matched or after an exception. The miss is recorded under the
        ' same key that lookups use.
        If item IsNot Nothing Then
            AddResolvedImagePath(SafeToString(If(String.IsNullOrWhiteSpace(item.ImageKey), item.ItemCode, item.ImageKey)), String.Empty)
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Fills the bounds like a cover crop: it scales by the larger ratio and takes a centred slice
    ''' of the source. A 400x400 image in 160x100 bounds uses scale 0.4, so the source slice is
    ''' 400x250 starting at y=75.
    ''' </summary>
    Private Sub DrawMenuImageFromFile(ByVal g As Graphics, _
                                      ByVal bounds As Rectangle, _
                                      ByVal imageFilePath As String)

        Try
            If String.IsNullOrWhiteSpace(imageFilePath) Then Return
            If Not File.Exists(imageFilePath) Then Return

            Dim img As Image = GetCachedMenuImage(imageFilePath)
            If img Is Nothing Then Return

            Dim scale As Single = Math.Max(CSng(bounds.Width) / CSng(img.Width), CSng(bounds.Height) / CSng(img.Height))
            If scale <= 0 Then Return

            Dim srcW As Integer = Math.Max(1, CInt(Math.Round(bounds.Width / scale)))
            Dim srcH As Integer = Math.Max(1, CInt(Math.Round(bounds.Height / scale)))
            Dim srcX As Integer = Math.Max(0, (img.Width - srcW) \ 2)
            Dim srcY As Integer = Math.Max(0, (img.Height - srcH) \ 2)

            ' Rounding can push the slice one pixel past the image edge; these lines trim it back.
            If srcX + srcW > img.Width Then srcW = img.Width - srcX
            If srcY + srcH > img.Height Then srcH = img.Height - srcY

            Dim srcRect As New Rectangle(srcX, srcY, srcW, srcH)

            g.DrawImage(img, bounds, srcRect, GraphicsUnit.Pixel)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Stores a resolved path, or an empty string for a miss. A blank key is never stored, and
    ''' reaching the 256-entry cap empties the whole cache first.
    ''' </summary>
    Private Sub AddResolvedImagePath(ByVal imageKey As String, ByVal imageFilePath As String)

        If String.IsNullOrWhiteSpace(imageKey) Then Return

        Try
            If _imagePathCache.Count >= MaxImagePathCacheItems Then
                _imagePathCache.Clear()
            End If

            _imagePathCache(imageKey) = If(imageFilePath, String.Empty)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Loads each file once and serves later paints from the cache. The decoded image is copied
    ''' into a new Bitmap so the file stream can be closed immediately. The file is opened with
    ''' ReadWrite sharing so other processes may keep writing to it. A load failure returns Nothing
    ''' and the card is drawn without the picture.
    ''' </summary>
    Private Function GetCachedMenuImage(ByVal imageFilePath As String) As Image

        If String.IsNullOrWhiteSpace(imageFilePath) Then Return Nothing

        Try
            Dim existing As Image = Nothing
            If _menuImageCache.TryGetValue(imageFilePath, existing) Then
                Return existing
            End If

            ' Reaching 96 images disposes and drops all cached images, not just the oldest.
            If _menuImageCache.Count >= MaxMenuImageCacheItems Then
                ClearMenuImageCache()
            End If

            Using fs As New FileStream(imageFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using loadedImage As Image = Image.FromStream(fs)
                    existing = New Bitmap(loadedImage)
                End Using
            End Using

            _menuImageCache(imageFilePath) = existing
            Return existing

        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Disposes every cached image before emptying the cache. The Finally block clears the
    ''' dictionary even if a Dispose throws, so no disposed image stays reachable.
    ''' </summary>
    Private Sub ClearMenuImageCache()

        Try
            For Each img As Image In _menuImageCache.Values
                If img IsNot Nothing Then
                    img.Dispose()
                End If
            Next
        Catch
        Finally
            _menuImageCache.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Draws a white circular badge in the card's top-right corner with a check mark inside. The
    ''' size is 18% of the card's shorter side, clamped to 12..20 pixels: a 172x120 card gets a
    ''' 20-pixel badge with a 5-pixel margin.
    ''' </summary>
    Private Sub DrawSelectedHint(ByVal g As Graphics, ByVal rc As Rectangle, ByVal textColor As Color)

        Try
            Dim badgeSize As Integer = CInt(Math.Max(12.0!, Math.Min(20.0!, Math.Min(rc.Width, rc.Height) * 0.18!)))
            Dim margin As Integer = Math.Max(4, badgeSize \ 4)

            Dim badgeRect As New Rectangle( _
                rc.Right - badgeSize - margin, _
                rc.Y + margin, _
                badgeSize, _
                badgeSize)

            Using fillBrush As New SolidBrush(Color.FromArgb(235, 255, 255, 255))
                g.FillEllipse(fillBrush, badgeRect)
            End Using

            Using borderPen As New Pen(Color.FromArgb(70, 70, 70), 1.2!)
                g.DrawEllipse(borderPen, badgeRect)
            End Using

            Dim p1 As New Point( _
                CInt(badgeRect.X + badgeRect.Width * 0.24!), _
                CInt(badgeRect.Y + badgeRect.Height * 0.54!))

            Dim p2 As New Point( _
                CInt(badgeRect.X + badgeRect.Width * 0.43!), _
                CInt(badgeRect.Y + badgeRect.Height * 0.72!))

            Dim p3 As New Point( _
                CInt(badgeRect.X + badgeRect.Width * 0.76!), _
                CInt(badgeRect.Y + badgeRect.Height * 0.3!))

            Using tickPen As New Pen(GetSelectedHintColor(textColor), 2.0!)
                tickPen.StartCap = LineCap.Round
                tickPen.EndCap = LineCap.Round
                tickPen.LineJoin = LineJoin.Round

                g.DrawLines(tickPen, New Point() {p1, p2, p3})
            End Using

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Picks the tick colour from the card's text colour: a brighter blue for empty or dark text
    ''' (brightness under 0.45), a deeper blue otherwise.
    ''' </summary>
    Private Function GetSelectedHintColor(ByVal textColor As Color) As Color

        Try
            If textColor = Color.Empty Then
                Return Color.FromArgb(40, 120, 220)
            End If

            If textColor.GetBrightness() < 0.45! Then
                Return Color.FromArgb(40, 120, 220)
            End If

            Return Color.FromArgb(30, 90, 180)

        Catch
            Return Color.FromArgb(40, 120, 220)

        End Try

    End Function

#End Region

#Region "Navigation Drawing"

    ''' <summary>
    ''' The left button pages back and the right one pages forward. Each is drawn greyed when it
    ''' cannot move, and both show the same "current/total" label.
    ''' </summary>
    Private Sub DrawNavigation(ByVal g As Graphics)
        DrawSideNavButton(g, _leftButtonRect, "◀", CanGoPrevious(), _hoverLeftButton, True)
        DrawSideNavButton(g, _rightButtonRect, "▶", CanGoNext(), _hoverRightButton, False)
    End Sub

    Private Sub DrawSideNavButton(ByVal g As Graphics, _
                                  ByVal rect As Rectangle, _
                                  ByVal arrowText As String, _
                                  ByVal enabled As Boolean, _
                                  ByVal hovered As Boolean, _
                                  ByVal isLeft As Boolean)

        If rect.Width <= 0 OrElse rect.Height <= 0 Then Exit Sub

        Dim fillColor As Color = Color.FromArgb(250, 250, 251)
        Dim borderColor As Color = Color.FromArgb(220, 226, 233)
        Dim textColor As Color = Color.FromArgb(73, 80, 87)

        If hovered AndAlso enabled Then
            fillColor = Color.FromArgb(242, 247, 255)
            borderColor = Color.FromArgb(13, 110, 253)
            textColor = Color.FromArgb(13, 110, 253)
        End If

        If Not enabled Then
            fillColor = Color.FromArgb(245, 246, 248)
            borderColor = Color.FromArgb(232, 236, 240)
            textColor = Color.FromArgb(170, 176, 183)
        End If

        Using br As New SolidBrush(fillColor)
            g.FillRectangle(br, rect)
        End Using

        Using pen As New Pen(borderColor, 1.0!)
            g.DrawRectangle(pen, rect)
        End Using

        ' The arrow sits in a 32-pixel band a little above the vertical middle of the button, with
        ' the page label 6 pixels below it.
        Dim arrowRect As New Rectangle(rect.X, rect.Y + ((rect.Height - 44) \ 2) - 10, rect.Width, 32)
        Dim pageRect As New Rectangle(rect.X + 2, arrowRect.Bottom + 6, rect.Width - 4, 18)

        Using arrowFont As New Font("Tahoma", 14.0!, FontStyle.Bold)
            Using pageFont As New Font("Tahoma", 7.5!, FontStyle.Regular)
                Using textBrush As New SolidBrush(textColor)
                    Dim sfArrow As New StringFormat()
                    sfArrow.Alignment = StringAlignment.Center
                    sfArrow.LineAlignment = StringAlignment.Center

                    g.DrawString(arrowText, arrowFont, textBrush, arrowRect, sfArrow)

                    ' "0 / 0" with spaces appears only when there are no pages; otherwise the
                    ' label has no spaces, for example "2/3".
                    Dim pageText As String = "0 / 0"
                    If PageCount > 0 Then
                        pageText = CurrentPage.ToString() & "/" & PageCount.ToString()
                    End If

                    g.DrawString(pageText, pageFont, textBrush, pageRect, sfArrow)
                    sfArrow.Dispose()
                End Using
            End Using
        End Using

    End Sub

#End Region

#Region "Mouse"

    ''' <summary>
    ''' Recomputes which card or button is under the pointer. Paging buttons count as hovered only
    ''' when they can move. It repaints only when some hover state actually changed, and shows the
    ''' hand cursor over anything clickable.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim oldHoverIndex As Integer = _hoverIndex
        Dim oldHoverLeft As Boolean = _hoverLeftButton
        Dim oldHoverRight As Boolean = _hoverRightButton

        _hoverIndex = HitTestItemIndex(e.Location)
        _hoverLeftButton = _leftButtonRect.Contains(e.Location) AndAlso CanGoPrevious()
        _hoverRightButton = _rightButtonRect.Contains(e.Location) AndAlso CanGoNext()

        If oldHoverIndex <> _hoverIndex OrElse oldHoverLeft <> _hoverLeftButton OrElse oldHoverRight <> _hoverRightButton Then
            Invalidate()
        End If

        If _hoverIndex >= 0 OrElse _hoverLeftButton OrElse _hoverRightButton Then
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Default
        End If

    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)

        _hoverIndex = -1
        _hoverLeftButton = False
        _hoverRightButton = False
        Cursor = Cursors.Default
        Invalidate()

    End Sub

    ''' <summary>
    ''' Takes focus first so the arrow keys work after a click. Only left clicks act: a paging
    ''' button pages, and a card is selected and then reported through ItemClicked. Clicks in the
    ''' gaps between cards do nothing.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)

        Focus()

        If e.Button <> MouseButtons.Left Then Exit Sub

        If _leftButtonRect.Contains(e.Location) AndAlso CanGoPrevious() Then
            GoPreviousPage()
        ElseIf _rightButtonRect.Contains(e.Location) AndAlso CanGoNext() Then
            GoNextPage()
        Else
            Dim itemIndex As Integer = HitTestItemIndex(e.Location)
            If itemIndex < 0 Then Exit Sub

            SetSelectedIndex(itemIndex, True, True)
            RaiseItemClicked(_items(itemIndex), itemIndex)
        End If

    End Sub

#End Region

#Region "Keyboard"

    ''' <summary>
    ''' Claims the arrow keys, Enter and the paging keys as input so they reach OnKeyDown instead of
    ''' moving focus to another control.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean

        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Enter, Keys.PageUp, Keys.PageDown
                Return True
        End Select

        Return MyBase.IsInputKey(keyData)

    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            Case Keys.PageUp
                GoPreviousPage()
                e.Handled = True

            Case Keys.PageDown
                GoNextPage()
                e.Handled = True

            Case Keys.Left
                MoveSelectionHorizontal(-1)
                e.Handled = True

            Case Keys.Right
                MoveSelectionHorizontal(1)
                e.Handled = True

            Case Keys.Up
                MoveSelectionVertical(-1)
                e.Handled = True

            Case Keys.Down
                MoveSelectionVertical(1)
                e.Handled = True

            Case Keys.Enter
                If _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
                    RaiseItemClicked(_items(_selectedIndex), _selectedIndex)
                End If

                e.Handled = True

            ' Home and End are matched but deliberately do nothing, and they are left unhandled.
            Case Keys.Home
            Case Keys.End
        End Select
    End Sub

    ''' <summary>
    ''' Moves the selection along the flat list without wrapping, clamping at the first and last
    ''' item. It can cross page boundaries and follows onto the new page. With nothing selected, the
    ''' first press selects item 0.
    ''' </summary>
    Private Sub MoveSelectionHorizontal(ByVal stepValue As Integer)

        If _items.Count <= 0 Then Exit Sub

        If _selectedIndex < 0 Then
            SetSelectedIndex(0, True, True)
            Exit Sub
        End If

        Dim newIndex As Integer = _selectedIndex + stepValue

        If newIndex < 0 Then newIndex = 0
        If newIndex > (_items.Count - 1) Then newIndex = _items.Count - 1

        Dim pageSize As Integer = GetPageSize()
        If pageSize > 0 Then
            _pageIndex = newIndex \ pageSize
        End If

        SetSelectedIndex(newIndex, True, True)

    End Sub

    ''' <summary>
    ''' Moves by whole rows using the column count. For example, index 5 with 4 columns moves to 9
    ''' on Down. A move past either end clamps to the first or last item instead of being rejected.
    ''' </summary>
    Private Sub MoveSelectionVertical(ByVal stepRows As Integer)

        If _items.Count <= 0 Then Exit Sub

        Dim colCount As Integer = GetColumnsCount()
        If colCount <= 0 Then colCount = 1

        If _selectedIndex < 0 Then
            SetSelectedIndex(0, True, True)
            Exit Sub
        End If

        Dim newIndex As Integer = _selectedIndex + (stepRows * colCount)

        If newIndex < 0 Then newIndex = 0
        If newIndex > (_items.Count - 1) Then newIndex = _items.Count - 1

        Dim pageSize As Integer = GetPageSize()
        If pageSize > 0 Then
            _pageIndex = newIndex \ pageSize
        End If

        SetSelectedIndex(newIndex, True, True)

    End Sub

#End Region

#Region "Selection"

    ''' <summary>
    ''' Clamps the index to -1..Count - 1, so an empty list always ends with no selection. It can
    ''' bring the selected item's page into view and fires SelectedItemChanged only on a real
    ''' change. The event's page index is read after the page has moved.
    ''' </summary>
    Private Sub SetSelectedIndex(ByVal index As Integer, _
                                 ByVal raiseChangeEvent As Boolean, _
                                 ByVal refreshPage As Boolean)

        If index < -1 Then index = -1
        If index >= _items.Count Then index = _items.Count - 1

        Dim changed As Boolean = (_selectedIndex <> index)
        _selectedIndex = index

        If refreshPage AndAlso index >= 0 Then
            Dim pageSize As Integer = GetPageSize()
            If pageSize > 0 Then
                _pageIndex = index \ pageSize
            End If
        End If

        EnsurePageInRange()

        If changed AndAlso raiseChangeEvent Then
            If index >= 0 AndAlso index < _items.Count Then
                RaiseSelectedItemChanged(_items(index), index)
            Else
                RaiseSelectedItemChanged(Nothing, -1)
            End If
        End If

        Invalidate()

    End Sub

    Private Sub RaiseItemClicked(ByVal item As POSHotKeyMenuItem, ByVal itemIndex As Integer)
        RaiseEvent ItemClicked(Me, New POSHotKeyMenuItemEventArgs(item, itemIndex, _pageIndex))
    End Sub

    Private Sub RaiseSelectedItemChanged(ByVal item As POSHotKeyMenuItem, ByVal itemIndex As Integer)
        RaiseEvent SelectedItemChanged(Me, New POSHotKeyMenuItemEventArgs(item, itemIndex, _pageIndex))
    End Sub

#End Region

#Region "Hit Test"

    ''' <summary>
    ''' These guards are shared by painting, hover tracking and clicks, so a disabled button cannot
    ''' be activated.
    ''' </summary>
    Private Function CanGoPrevious() As Boolean
        Return PageCount > 0 AndAlso _pageIndex > 0
    End Function

    Private Function CanGoNext() As Boolean
        Return PageCount > 0 AndAlso _pageIndex < (PageCount - 1)
    End Function

    ''' <summary>
    ''' Uses the rectangles from the last paint. Points in gaps, on paging buttons or outside the
    ''' grid return -1.
    ''' </summary>
    Private Function HitTestItemIndex(ByVal location As Point) As Integer

        For Each info As ItemLayoutInfo In _pageItemLayouts
            If info.Bounds.Contains(location) Then
                Return info.ItemIndex
            End If
        Next

        Return -1

    End Function

#End Region

#Region "Paint Events"

    ''' <summary>
    ''' A resize can change the responsive page size, so the page index is re-clamped before
    ''' repainting.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        EnsurePageInRange()
        Invalidate()
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Resets the item state. It also disposes cached images, forgets resolved paths, and sets the
    ''' style back to Nothing. The remembered group and price list are kept, so ReloadData still
    ''' works afterwards.
    ''' </summary>
    Private Sub ClearItemsInternal()

        _items.Clear()
        _pageItemLayouts.Clear()
        ClearMenuImageCache()
        _imagePathCache.Clear()
        _selectedIndex = -1
        _hoverIndex = -1
        _pageIndex = 0
        _style = Nothing

    End Sub

    ''' <summary>
    ''' Treats Nothing and DBNull as empty and trims surrounding whitespace, so values padded with
    ''' spaces in the database compare correctly.
    ''' </summary>
    Private Function SafeToString(ByVal value As Object) As String

        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If

        Return Convert.ToString(value).Trim()

    End Function

    Private Function SafeGetRowString(ByVal row As DataRow, ByVal columnName As String) As String

        Try
            If row Is Nothing OrElse row.Table Is Nothing Then Return String.Empty
            If Not row.Table.Columns.Contains(columnName) Then Return String.Empty

            Return SafeToString(row(columnName))
        Catch
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns 0 for Nothing, DBNull or any text that is not a whole number. For example, "12.5"
    ''' and "abc" both give 0.
    ''' </summary>
    Private Function SafeToInt(ByVal value As Object) As Integer

        If value Is Nothing OrElse value Is DBNull.Value Then Return 0

        Dim result As Integer = 0
        Integer.TryParse(Convert.ToString(value), result)
        Return result

    End Function

    Private Function ClampInt(ByVal value As Integer, ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        Return Math.Max(minValue, Math.Min(maxValue, value))
    End Function

    ''' <summary>
    ''' Linear per-channel mix toward blendColor, with the amount clamped to 0..1. Alpha is ignored,
    ''' so the result is always opaque.
    ''' </summary>
    Private Function Blend( _
        ByVal baseColor As Color, _
        ByVal blendColor As Color, _
        ByVal amount As Single) As Color

        Try
            If amount < 0 Then amount = 0
            If amount > 1 Then amount = 1

            Dim br As Integer = baseColor.R
            Dim bg As Integer = baseColor.G
            Dim bb As Integer = baseColor.B

            Dim cr As Integer = blendColor.R
            Dim cg As Integer = blendColor.G
            Dim cb As Integer = blendColor.B

            Dim nr As Integer = CInt(br + (cr - br) * amount)
            Dim ng As Integer = CInt(bg + (cg - bg) * amount)
            Dim nb As Integer = CInt(bb + (cb - bb) * amount)

            If nr < 0 Then nr = 0 Else If nr > 255 Then nr = 255
            If ng < 0 Then ng = 0 Else If ng > 255 Then ng = 255
            If nb < 0 Then nb = 0 Else If nb > 255 Then nb = 255

            Return Color.FromArgb(nr, ng, nb)

        Catch ex As Exception
            Code.MsgBox("Blend failed: " & ex.Message, "Blend", Nothing, MsgBoxStyle.Critical)

            Return baseColor

        End Try

    End Function

    ''' <summary>
    ''' Builds four corner arcs of diameter 2 x radius joined into a closed figure. A radius below 1
    ''' produces a plain rectangle.
    ''' </summary>
    Private Function CreateRoundRectPath( _
        ByVal rect As Rectangle, _
        ByVal radius As Integer) As GraphicsPath

        Dim path As New GraphicsPath()

        If radius < 1 Then
            path.AddRectangle(rect)
            Return path
        End If

        Dim d As Integer = radius * 2

        path.StartFigure()
        path.AddArc(rect.X, rect.Y, d, d, 180, 90)
        path.AddArc(rect.Right - d, rect.Y, d, d, 270, 90)
        path.AddArc(rect.Right - d, rect.Bottom - d, d, d, 0, 90)
        path.AddArc(rect.X, rect.Bottom - d, d, d, 90, 90)
        path.CloseFigure()

        Return path

    End Function

#End Region

End Class
