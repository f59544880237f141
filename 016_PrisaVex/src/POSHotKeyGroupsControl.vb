' Draws a paged grid of selectable POS group tiles and reports the chosen tile through
' SelectedGroupChanged. Items come either from SetItems or from LoadGroups, which queries two
' tables and passes the rows through LoadFromDataTable into SetItems. Column and row counts come
' from Column_Count/Row_Count, from the "pos_groups" system parameter read once on creation, or,
' when zero, from how many TileWidth/TileHeight cells fit. Tiles are then stretched to fill the
' grid area. Most setters and OnResize call NormalizePagingAndSelection to keep the shared
' _selectedIndex and _currentPage consistent before Invalidate leads to OnPaint. Mouse, arrow keys
' and the side navigation buttons all move the selection and then raise the event.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Imports LanriDex

''' <summary>
''' Makes SelectedGroupChanged the event the WinForms designer wires up when the control is
''' double-clicked.
''' </summary>
<DefaultEvent("SelectedGroupChanged")>
Public Class POSHotKeyGroupsControl
    Inherits UserControl

    ''' <summary>
    ''' Raised after any user or programmatic selection move, and again when the already selected
    ''' tile is clicked. Programmatic moves include page changes, arrow keys, SelectFirst and a
    ''' changed SelectedIndex. SetItems and NormalizePagingAndSelection change the selection without
    ''' raising it.
    ''' </summary>
    Public Event SelectedGroupChanged As EventHandler(Of POSHotKeyGroupSelectedEventArgs)

    ''' <summary>
    ''' Holds only items that passed the SetItems filter. Items whose OwnsImage is set have their
    ''' Img disposed here when the list is replaced, cleared or the control is disposed.
    ''' </summary>
    Private ReadOnly _items As New List(Of POSHotKeyGroupItem)

    ''' <summary>
    ''' Absolute index into _items, not into the page; -1 means nothing is selected, which
    ''' NormalizePagingAndSelection allows only for an empty list.
    ''' </summary>
    Private _selectedIndex As Integer = -1
    ''' <summary>
    ''' Index of the tile under the mouse, or -1; used only to tint the tile and darken its border
    ''' in DrawTile.
    ''' </summary>
    Private _hoverIndex As Integer = -1
    ''' <summary>
    ''' Zero-based page number; EnsureSelectedItemVisible derives it from _selectedIndex, while the
    ''' page buttons move it directly and then select the page's first tile.
    ''' </summary>
    Private _currentPage As Integer = 0

    ''' <summary>
    ''' Preferred tile size and spacing. Width and height only decide how many columns and rows fit
    ''' when the explicit counts are zero; drawn tiles are stretched to the grid by
    ''' GetActualTileWidth/Height.
    ''' </summary>
    Private _tileWidth As Integer = 190
    Private _tileHeight As Integer = 88
    Private _tileGap As Integer = 5
    Private _tileRadius As Integer = 3

    ''' <summary>
    ''' Outer margin on every side of the control, used by both the grid bounds and the navigation
    ''' button rectangles.
    ''' </summary>
    Private _paddingAll As Integer = 2
    Private _showNavButtons As Boolean = True
    ''' <summary>
    ''' Width of each side navigation button. GetGridBounds reserves this width plus _navButtonGap
    ''' on both sides whenever buttons are enabled and items exist, even when there is a single page
    ''' and no buttons are drawn.
    ''' </summary>
    Private _navButtonWidth As Integer = 40
    Private _navButtonGap As Integer = 1
    Private _showPageInfo As Boolean = True
    ''' <summary>
    ''' Extra space reserved below the grid when ShowPageInfo is on and items exist; at its starting
    ''' value of 0 it reserves nothing.
    ''' </summary>
    Private _pageInfoHeight As Integer = 0

    ''' <summary>
    ''' When True, the selected tile also gets a small "v" mark in its top-right corner from
    ''' DrawSelectedHint.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowSelectedHint As Boolean = True

    ''' <summary>
    ''' One-shot flag so the system parameter is applied on the first OnCreateControl only, not each
    ''' time the handle is recreated.
    ''' </summary>
    Private _layoutLoadedFromSystem As Boolean = False
    ''' <summary>
    ''' Zero means "auto": GetColumnCount/GetRowCount then compute how many preferred-size tiles fit
    ''' in the current grid area.
    ''' </summary>
    Private _columnCount As Integer = 0
    Private _rowCount As Integer = 0

    ''' <summary>
    ''' Re-entrancy guard for NormalizePagingAndSelection, whose helpers read properties that could
    ''' otherwise call back into it.
    ''' </summary>
    Private _isNormalizingPaging As Boolean = False

    ''' <summary>
    ''' When True, OnCreateControl queries the database through LoadGroups at run time; nothing is
    ''' loaded in the designer.
    ''' </summary>
    <DefaultValue(False)>
    Public Property AutoLoadGroups As Boolean = False

    <DefaultValue(0)>
    Public Property Column_Count As Integer
        Get
            Return _columnCount
        End Get
        Set(value As Integer)
            ' Negative values become 0, which switches columns back to auto-fit; there is no upper
            ' bound here, unlike the 1–12 clamp applied to the system parameter.
            If value < 0 Then value = 0
            If _columnCount = value Then Return
            _columnCount = value
            ' The column count changes items per page, so the page holding the selection must be
            ' recomputed before repainting.
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    <DefaultValue(0)>
    Public Property Row_Count As Integer
        Get
            Return _rowCount
        End Get
        Set(value As Integer)
            If value < 0 Then value = 0
            If _rowCount = value Then Return
            _rowCount = value
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Returns False when the license manager, the site or DesignMode reports design time, and True
    ''' otherwise, including when one of the checks throws.
    ''' </summary>
    Private Function IsInDesignRuntime() As Boolean
        Try
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
                Return False
            End If

            If Site IsNot Nothing AndAlso Site.DesignMode Then
                Return False
            End If

            If DesignMode Then
                Return False
            End If
        Catch
        End Try

        Return True
    End Function

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        Try
            ' Leaves the designer surface free of database and parameter access; only a running
            ' form continues past this point.
            If Not IsInDesignRuntime() Then Return

            If Not _layoutLoadedFromSystem Then
                _layoutLoadedFromSystem = True
                ' Applied before LoadGroups so the first page computed for the loaded items
                ' already uses the configured grid.
                LoadLayoutFromSystemParameter()
            End If

            If AutoLoadGroups Then LoadGroups()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads "pos_groups" as a columns/rows pair and writes the fields directly, so the property
    ''' setters' checks are bypassed. For example "4x2" gives 4 columns and 2 rows, and "20;9" is
    ''' clamped to 12 columns and 4 rows. A part that is not a positive integer leaves that count as
    ''' it was. Any failure is swallowed and the layout stays unchanged.
    ''' </summary>
    Public Sub LoadLayoutFromSystemParameter()
        Try
            Dim rawValue As String =
                Convert.ToString(Code.get_system_parameter_value("pos_groups")).Trim()

            If String.IsNullOrWhiteSpace(rawValue) Then Return

            ' Accepts x, X, ;, | or a comma as the separator by turning all of them into commas
            ' before splitting.
            Dim normalized As String = rawValue _
                .Replace("x"c, ","c) _
                .Replace("X"c, ","c) _
                .Replace(";"c, ","c) _
                .Replace("|"c, ","c)

            Dim parts() As String = normalized.Split(New Char() {","c})

            ' A single number with no separator is ignored entirely rather than setting only the
            ' column count.
            If parts Is Nothing OrElse parts.Length < 2 Then Return

            Dim cols As Integer = 0
            Dim rows As Integer = 0

            ' TryParse leaves 0 on bad text, and the checks below treat 0 as "keep the current
            ' value".
            Integer.TryParse(parts(0).Trim(), cols)
            Integer.TryParse(parts(1).Trim(), rows)

            If cols > 0 Then
                _columnCount = ClampInt(cols, 1, 12)
            End If

            If rows > 0 Then
                ' Rows from this parameter are limited to 4, whereas per-row counts read in
                ' LoadFromDataTable allow up to 8.
                _rowCount = ClampInt(rows, 1, 4)
            End If

            NormalizePagingAndSelection()
            Invalidate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Sets up a self-painted, double-buffered control that can take keyboard focus; Selectable
    ''' together with TabStop lets arrow keys reach it.
    ''' </summary>
    Public Sub New()
        Try
            SetStyle(ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or
                     ControlStyles.UserPaint Or
                     ControlStyles.SupportsTransparentBackColor Or
                     ControlStyles.Selectable, True)

            DoubleBuffered = True
            TabStop = True

            BackColor = Color.WhiteSmoke
            ForeColor = Color.Black
            Size = New Size(700, 240)
            ' Keeps the control large enough that GetGridBounds and the button rectangles stay
            ' positive in normal layouts.
            MinimumSize = New Size(150, 80)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the live list; adding or removing through it skips filtering,
    ''' NormalizePagingAndSelection and Invalidate, which SetItems performs.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property Items As List(Of POSHotKeyGroupItem)
        Get
            Return _items
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when nothing is selected or the stored index is out of range.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property SelectedItem As POSHotKeyGroupItem
        Get
            Try
                If _selectedIndex >= 0 AndAlso _selectedIndex < _items.Count Then
                    Return _items(_selectedIndex)
                End If
            Catch
            End Try

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Out-of-range values are clamped instead of rejected: with 7 items, -5 selects 0 and 100
    ''' selects 6. Setting the current index again does nothing and raises no event.
    ''' </summary>
    <Browsable(False)>
    Public Property SelectedIndex As Integer
        Get
            Return _selectedIndex
        End Get
        Set(value As Integer)
            Try
                ' With no items the index is forced to -1 and the page to 0, and no event is
                ' raised.
                If _items.Count = 0 Then
                    _selectedIndex = -1
                    _currentPage = 0
                    Invalidate()
                    Return
                End If

                If value < 0 Then value = 0
                If value > _items.Count - 1 Then value = _items.Count - 1

                If _selectedIndex = value Then Return

                _selectedIndex = value
                ' Moves the page to the one holding the new selection before the repaint and
                ' before handlers read CurrentPage.
                EnsureSelectedItemVisible()
                Invalidate()
                RaiseSelectedGroupChanged()
            Catch
            End Try
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property CurrentPage As Integer
        Get
            Return _currentPage
        End Get
    End Property

    ''' <summary>
    ''' Ceiling of items over tiles per page; for example 10 items at 4 per page gives 3 pages. An
    ''' empty list gives 0.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property TotalPages As Integer
        Get
            Try
                Dim perPage As Integer = GetItemsPerPage()
                If perPage <= 0 OrElse _items.Count = 0 Then Return 0
                Return CInt(Math.Ceiling(CDbl(_items.Count) / CDbl(perPage)))
            Catch
                Return 0
            End Try
        End Get
    End Property

    <DefaultValue(190)>
    Public Property TileWidth As Integer
        Get
            Return _tileWidth
        End Get
        Set(value As Integer)
            ' Minimum preferred sizes keep the auto-fit column and row counts from growing without
            ' bound.
            If value < 70 Then value = 70
            If _tileWidth = value Then Return

            _tileWidth = value
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    <DefaultValue(88)>
    Public Property TileHeight As Integer
        Get
            Return _tileHeight
        End Get
        Set(value As Integer)
            If value < 40 Then value = 40
            If _tileHeight = value Then Return

            _tileHeight = value
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    <DefaultValue(5)>
    Public Property TileGap As Integer
        Get
            Return _tileGap
        End Get
        Set(value As Integer)
            If value < 2 Then value = 2
            If _tileGap = value Then Return

            _tileGap = value
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    <DefaultValue(3)>
    Public Property TileRadius As Integer
        Get
            Return _tileRadius
        End Get
        Set(value As Integer)
            If value < 2 Then value = 2
            If _tileRadius = value Then Return

            _tileRadius = value
            ' Radius only changes corner drawing, not layout, so no paging recalculation is
            ' needed.
            Invalidate()
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowNavButtons As Boolean
        Get
            Return _showNavButtons
        End Get
        Set(value As Boolean)
            If _showNavButtons = value Then Return
            _showNavButtons = value
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only affects the bottom padding in GetGridBounds; the "page/total" text itself is drawn
    ''' inside the navigation buttons.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowPageInfo As Boolean
        Get
            Return _showPageInfo
        End Get
        Set(value As Boolean)
            If _showPageInfo = value Then Return
            _showPageInfo = value
            NormalizePagingAndSelection()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole list. Images owned by the previous items are disposed first, and then
    ''' nulls and items with DisplayInPos False are dropped. The first item is selected and page 0
    ''' shown. No SelectedGroupChanged is raised, so callers that need it must call SelectFirst.
    ''' </summary>
    Public Sub SetItems(items As IEnumerable(Of POSHotKeyGroupItem))
        Try
            ' Must run before Clear, because once the old items leave the list their owned images
            ' can no longer be reached for disposal.
            ClearOwnedImages()
            _items.Clear()

            If items IsNot Nothing Then
                For Each item In items
                    If item Is Nothing Then Continue For
                    If Not item.DisplayInPos Then Continue For
                    ' Gives every kept item a style object so DrawTile can read colors and fonts
                    ' without a null check on the item's own property.
                    If item.GroupStyle Is Nothing Then item.GroupStyle = New cl_shortcut()
                    _items.Add(item)
                Next
            End If

            _hoverIndex = -1
            _currentPage = 0

            If _items.Count > 0 Then
                _selectedIndex = 0
            Else
                _selectedIndex = -1
            End If

            NormalizePagingAndSelection()
            Invalidate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Empties the grid like SetItems with no input, but writes the state directly instead of
    ''' normalizing, and raises no event.
    ''' </summary>
    Public Sub ClearItems()
        Try
            ClearOwnedImages()
            _items.Clear()
            _selectedIndex = -1
            _hoverIndex = -1
            _currentPage = 0
            Invalidate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads groups from the database and hands them to LoadFromDataTable. If no connection is
    ''' returned or anything throws, the current items stay as they were.
    ''' </summary>
    Public Sub LoadGroups()
        Dim dt As New DataTable()

        Try
            Using conn = Code.GetConnection(60)
                If conn Is Nothing Then Return

                Using cmd As New SqlCommand("", conn)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets ADO.NET wait indefinitely for the query.
                    cmd.CommandTimeout = 0

                    ' Merges rows from sc_groups (shown in POS, is_group 1, no per-row grid size)
                    ' with active rows from pos_short_groups (status NULL or 1, is_group 0, with
                    ' their own column/row counts). Groups are listed first, then everything by
                    ' name. img is always NULL here, so tiles loaded this way carry no image.
                    cmd.CommandText =
                    "SELECT group_id, group_name, display_in_pos, group_style, column_count, row_count, img, is_group" & vbLf &
                    "FROM" & vbLf &
                    "(" & vbLf &
                    "    SELECT " & vbLf &
                    "        CAST(code AS varchar(50)) AS group_id," & vbLf &
                    "        name AS group_name," & vbLf &
                    "        CONVERT(bit, 1) AS display_in_pos," & vbLf &
                    "        group_style," & vbLf &
                    "        CAST(NULL AS int) AS column_count," & vbLf &
                    "        CAST(NULL AS int) AS row_count," & vbLf &
                    "        CAST(NULL AS varbinary(max)) AS img," & vbLf &
                    "        CONVERT(bit, 1) AS is_group" & vbLf &
                    "    FROM sc_groups" & vbLf &
                    "    WHERE ISNULL(display_in_pos, 0) = 1" & vbCrLf &
                    "" & vbCrLf &
                    "    UNION ALL" & vbCrLf &
                    "" & vbCrLf &
                    "    SELECT " & vbCrLf &
                    "        CONVERT(varchar(50), group_id) AS group_id," & vbLf &
                    "        group_name," & vbLf &
                    "        CONVERT(bit, 1) AS display_in_pos," & vbLf &
                    "        group_style," & vbLf &
                    "        column_count," & vbLf &
                    "        row_count," & vbLf &
                    "        CAST(NULL AS varbinary(max)) AS img," & vbLf &
                    "        CONVERT(bit, 0) AS is_group" & vbLf &
                    "    FROM pos_short_groups" & vbLf &
                    "    WHERE ISNULL(status, 1) = 1" & vbCrLf &
                    ") T" & vbCrLf &
                    "ORDER BY is_group DESC, group_name"

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using

            ' Runs while dt is still alive; the items copy values, styles and images out of the
            ' rows and keep no reference to the table disposed below.
            LoadFromDataTable(dt)
        Catch
        Finally
            If dt IsNot Nothing Then dt.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one item per row, tolerating missing columns and NULLs through the GetRow* helpers. A
    ''' bad style string or image falls back to defaults for that row only. A null or empty table
    ''' clears the grid through SetItems.
    ''' </summary>
    Public Sub LoadFromDataTable(dt As DataTable)
        Try
            Dim list As New List(Of POSHotKeyGroupItem)

            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                SetItems(list)
                Return
            End If

            For Each row As DataRow In dt.Rows
                Dim style As cl_shortcut = Nothing
                Dim img As Image = Nothing
                Dim ownsImage As Boolean = False

                Try
                    Dim styleStr As String = String.Empty
                    If dt.Columns.Contains("group_style") AndAlso row("group_style") IsNot DBNull.Value Then
                        styleStr = Convert.ToString(row("group_style")).Trim()
                    End If

                    If String.IsNullOrWhiteSpace(styleStr) Then
                        style = New cl_shortcut()
                    Else
                        ' The style text is parsed by cl_shortcut.DeserializeShortcut; a Nothing
                        ' result or an exception (caught below) gives a default style.
                        style = cl_shortcut.DeserializeShortcut(styleStr)
                        If style Is Nothing Then style = New cl_shortcut()
                    End If

                    Dim colsCount As Integer = GetRowInt(dt, row, "column_count", 0)
                    Dim rowsCount As Integer = GetRowInt(dt, row, "row_count", 0)

                    ' Per-row grid sizes are stored on the style, clamped to 1–12 columns and 1–8
                    ' rows; 0 or NULL leaves the style's own values.
                    If colsCount > 0 Then style.ItemsColumnsCount = ClampInt(colsCount, 1, 12)
                    If rowsCount > 0 Then style.ItemsRowsCount = ClampInt(rowsCount, 1, 8)
                Catch
                    ' Any failure while reading the style, including the size columns, replaces it
                    ' with a default style rather than skipping the row.
                    style = New cl_shortcut()
                End Try

                Try
                    If dt.Columns.Contains("img") AndAlso row("img") IsNot DBNull.Value Then
                        If TypeOf row("img") Is Byte() Then
                            Dim imgBytes() As Byte = DirectCast(row("img"), Byte())
                            If imgBytes IsNot Nothing AndAlso imgBytes.Length > 0 Then
                                ' Image.FromStream needs its stream kept open, so the decoded
                                ' image is copied into a new Bitmap. The stream and temporary
                                ' image can then be closed, and the copy belongs to this control
                                ' (ownsImage True).
                                Using ms As New MemoryStream(imgBytes)
                                    Using tmp As Image = Image.FromStream(ms)
                                        img = New Bitmap(tmp)
                                    End Using
                                End Using
                                ownsImage = True
                            End If
                        ElseIf TypeOf row("img") Is Image Then
                            img = DirectCast(row("img"), Image)
                            ownsImage = False
                        End If
                    End If
                Catch
                    img = Nothing
                    ownsImage = False
                End Try

                ' DisplayInPos and IsGroup default to True when their column is missing or NULL;
                ' rows with DisplayInPos False are dropped in SetItems.
                list.Add(New POSHotKeyGroupItem() With {
                    .GroupId = GetRowString(dt, row, "group_id"),
                    .GroupName = GetRowString(dt, row, "group_name"),
                    .DisplayInPos = GetRowBool(dt, row, "display_in_pos", True),
                    .GroupStyle = style,
                    .Img = img,
                    .IsGroup = GetRowBool(dt, row, "is_group", True),
                    .OwnsImage = ownsImage
                })
            Next

            SetItems(list)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Matches the id case-insensitively and selects the first match through SelectedIndex, so the
    ''' event fires only if the index actually changes. Returns True on a match even when it was
    ''' already selected, and False for blank ids or no match.
    ''' </summary>
    Public Function SetSelectedByGroupId(groupId As String) As Boolean
        Try
            If String.IsNullOrWhiteSpace(groupId) Then Return False

            For i As Integer = 0 To _items.Count - 1
                If String.Equals(_items(i).GroupId, groupId, StringComparison.OrdinalIgnoreCase) Then
                    SelectedIndex = i
                    Return True
                End If
            Next
        Catch
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Guarantees a SelectedGroupChanged for the first item even when it is already selected,
    ''' because the SelectedIndex setter returns early for an unchanged value.
    ''' </summary>
    Public Sub SelectFirst()
        Try
            If _items.Count = 0 Then Return

            If _selectedIndex = 0 Then
                EnsureSelectedItemVisible()
                Invalidate()
                RaiseSelectedGroupChanged()
                Return
            End If
            SelectedIndex = 0
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves back one page and selects its first tile. For example, going from page 1 to page 0
    ''' with 8 tiles per page selects index 0. Does nothing on the first page or with fewer than two
    ''' pages.
    ''' </summary>
    Public Sub GoToPreviousPage()
        Try
            If TotalPages <= 1 Then Return
            If _currentPage <= 0 Then Return

            _currentPage -= 1
            ' The page is changed first, so the start index is computed for the new page.
            Dim nextIndex As Integer = GetPageStartIndex()
            If nextIndex >= 0 AndAlso nextIndex < _items.Count Then
                _selectedIndex = nextIndex
            End If

            Invalidate()
            RaiseSelectedGroupChanged()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves forward one page and selects its first tile. For example, going from page 0 to page 1
    ''' with 8 per page selects index 8, which always exists because the page is below TotalPages.
    ''' </summary>
    Public Sub GoToNextPage()
        Try
            If TotalPages <= 1 Then Return
            If _currentPage >= TotalPages - 1 Then Return

            _currentPage += 1
            Dim nextIndex As Integer = GetPageStartIndex()
            If nextIndex >= 0 AndAlso nextIndex < _items.Count Then
                _selectedIndex = nextIndex
            End If

            Invalidate()
            RaiseSelectedGroupChanged()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stops at index 0 without wrapping; the event is raised even when the selection did not move.
    ''' </summary>
    Public Sub MoveSelectionLeft()
        Try
            If _items.Count = 0 Then Return

            If _selectedIndex > 0 Then
                _selectedIndex -= 1
            Else
                _selectedIndex = 0
            End If

            EnsureSelectedItemVisible()
            Invalidate()
            RaiseSelectedGroupChanged()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Stops at the last item; a selection of -1 becomes 0.
    ''' </summary>
    Public Sub MoveSelectionRight()
        Try
            If _items.Count = 0 Then Return

            If _selectedIndex < 0 Then
                _selectedIndex = 0
            ElseIf _selectedIndex < _items.Count - 1 Then
                _selectedIndex += 1
            End If

            EnsureSelectedItemVisible()
            Invalidate()
            RaiseSelectedGroupChanged()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves one row up by subtracting the column count. With 4 columns, index 5 becomes 1 and
    ''' index 2 becomes 0 through the clamp. This can cross onto the previous page, which
    ''' EnsureSelectedItemVisible then shows.
    ''' </summary>
    Public Sub MoveSelectionUp()
        Try
            If _items.Count = 0 Then Return

            Dim cols As Integer = GetColumnCount()
            If cols <= 0 Then cols = 1

            If _selectedIndex < 0 Then
                _selectedIndex = 0
            Else
                _selectedIndex -= cols
                If _selectedIndex < 0 Then _selectedIndex = 0
            End If

            EnsureSelectedItemVisible()
            Invalidate()
            RaiseSelectedGroupChanged()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves one row down by adding the column count, clamped to the last item. With 4 columns and
    ''' 7 items, index 5 would become 9 and is clamped to 6.
    ''' </summary>
    Public Sub MoveSelectionDown()
        Try
            If _items.Count = 0 Then Return

            Dim cols As Integer = GetColumnCount()
            If cols <= 0 Then cols = 1

            If _selectedIndex < 0 Then
                _selectedIndex = 0
            Else
                _selectedIndex += cols
                If _selectedIndex > _items.Count - 1 Then _selectedIndex = _items.Count - 1
            End If

            EnsureSelectedItemVisible()
            Invalidate()
            RaiseSelectedGroupChanged()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Paints the background, then either the empty message or each tile of the current page, then
    ''' the navigation buttons when there is more than one page.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Try
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            e.Graphics.PixelOffsetMode = PixelOffsetMode.HighQuality
            e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
            ' Clearing with BackColor covers the whole client area each frame, so no tile from a
            ' previous page shows through.
            e.Graphics.Clear(BackColor)

            If _items.Count = 0 Then
                DrawEmptyState(e.Graphics)
                Return
            End If

            Dim startIndex As Integer = GetPageStartIndex()
            Dim endIndex As Integer = GetPageEndIndex()

            For i As Integer = startIndex To endIndex
                Dim rc As Rectangle = GetTileRectangle(i)
                ' GetTileRectangle returns an empty rectangle for indices it cannot place, and
                ' those are skipped.
                If rc.Width <= 0 OrElse rc.Height <= 0 Then Continue For

                DrawTile(e.Graphics, rc, _items(i), i = _selectedIndex, i = _hoverIndex)
            Next

            ' Both buttons show the same one-based "page/total" text under their arrow; a button
            ' at the end of the range is drawn in the disabled colors.
            If _showNavButtons AndAlso TotalPages > 1 Then
                Dim pageText As String = (_currentPage + 1).ToString() & "/" & TotalPages.ToString()
                DrawNavButton(e.Graphics, GetPrevButtonRect(), "◀", CanGoPreviousPage(), pageText)
                DrawNavButton(e.Graphics, GetNextButtonRect(), "▶", CanGoNextPage(), pageText)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Picks the largest font size, in half-point steps, at which the text fits the rectangle. The
    ''' start is the preferred size, capped at 42% of the height and 18% of the width, neither cap
    ''' going below 8. For a 178x76 text area and preferred size 12, both caps exceed 12, so 12 is
    ''' tried first. Returns 7 when nothing down to 7 fits, and 8 for blank text.
    ''' </summary>
    Private Function GetResponsiveTileFontSize(g As Graphics,
                                           text As String,
                                           fontName As String,
                                           fontStyle As FontStyle,
                                           preferredSize As Single,
                                           textRect As Rectangle) As Single
        Try
            If String.IsNullOrWhiteSpace(text) Then Return 8.0F
            If String.IsNullOrWhiteSpace(fontName) Then fontName = "Tahoma"
            If preferredSize <= 0 Then preferredSize = 12.0F

            Dim maxAllowed As Single = preferredSize
            maxAllowed = Math.Min(maxAllowed, CSng(Math.Max(8.0F, textRect.Height * 0.42F)))
            maxAllowed = Math.Min(maxAllowed, CSng(Math.Max(8.0F, textRect.Width * 0.18F)))

            Dim minAllowed As Single = 7.0F
            ' With tiny rectangles the caps can fall below the floor; raising the start to 7 keeps
            ' the loop running at least once.
            If maxAllowed < minAllowed Then maxAllowed = minAllowed

            Using sf As New StringFormat()
                sf.Alignment = StringAlignment.Center
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.EllipsisCharacter
                sf.FormatFlags = StringFormatFlags.LineLimit

                Dim size As Single = maxAllowed
                Do While size >= minAllowed
                    Using testFont As New Font(fontName, size, fontStyle, GraphicsUnit.Point)
                        Dim measured As SizeF = g.MeasureString(text, testFont, textRect.Size, sf)
                        ' MeasureString is bounded by the rectangle and wraps the text, so mostly
                        ' the height decides whether a size fits. The extra 2 pixels absorb
                        ' measurement rounding.
                        If measured.Width <= textRect.Width + 2 AndAlso
                       measured.Height <= textRect.Height + 2 Then
                            Return size
                        End If
                    End Using

                    size -= 0.5F
                Loop
            End Using
        Catch
        End Try

        ' Reached when no size fits or when anything throws.
        Return 7.0F
    End Function

    ''' <summary>
    ''' Page text scales with 16% of the button height, kept between 6 and 9 points; the arrow
    ''' caption uses 34%, kept between 10 and 18. For a 232-pixel button the caption gets 18 and the
    ''' page text 9, and DrawNavButton then subtracts 1 from each.
    ''' </summary>
    Private Function GetResponsiveButtonFontSize(rc As Rectangle, isPageText As Boolean) As Single
        Try
            If isPageText Then
                Return CSng(Math.Max(6.0F, Math.Min(9.0F, rc.Height * 0.16F)))
            End If

            Return CSng(Math.Max(10.0F, Math.Min(18.0F, rc.Height * 0.34F)))
        Catch
            Return If(isPageText, 7.0F, 12.0F)
        End Try
    End Function

    ''' <summary>
    ''' Draws the grey "No POS groups" message centered in the whole client area.
    ''' </summary>
    Private Sub DrawEmptyState(g As Graphics)
        Try
            Using br As New SolidBrush(Color.FromArgb(125, 125, 125))
                Using f As New Font("Tahoma", 11, FontStyle.Regular)
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString("No POS groups", f, br, ClientRectangle, sf)
                    End Using
                End Using
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws one tile in layers: rounded fill, border, left accent bar and hint mark when selected,
    ''' optional image, then the name in the largest fitting font. Empty colors and font settings
    ''' from the style fall back to white, black, Tahoma and 12 points.
    ''' </summary>
    Private Sub DrawTile(g As Graphics, rc As Rectangle, item As POSHotKeyGroupItem, isSelected As Boolean, isHover As Boolean)
        Try
            If item Is Nothing Then Return

            Dim st As cl_shortcut = item.GroupStyle
            If st Is Nothing Then st = New cl_shortcut()

            Dim backC As Color = st.GroupBackColor
            Dim fontC As Color = st.GroupFontColor
            Dim fontName As String = st.GroupFontName
            Dim fontSize As Single = st.GroupFontSize
            Dim fontStyle As FontStyle = st.GroupFontStyle
            Dim align As StringAlignment = st.GroupNameAlignment

            If String.IsNullOrWhiteSpace(fontName) Then fontName = "Tahoma"
            If fontSize <= 0 Then fontSize = 12.0F
            If backC = Color.Empty Then backC = Color.White
            If fontC = Color.Empty Then fontC = Color.Black

            Dim fillColor As Color = backC
            ' The border is darkened from the base color, 28% when selected, 18% on hover and 12%
            ' otherwise, so it stays related to each tile's own color.
            Dim borderColor As Color = GetBorderColor(backC, isSelected, isHover)

            ' Selection takes precedence: a selected tile under the mouse gets the selected tint,
            ' not both.
            If isHover AndAlso Not isSelected Then
                fillColor = ControlPaint.Light(fillColor, 0.03F)
            End If
            If isSelected Then
                fillColor = ControlPaint.Light(fillColor, 0.04F)
            End If

            Using path As GraphicsPath = CreateRoundPath(rc, _tileRadius)
                Using fillBrush As New SolidBrush(fillColor)
                    g.FillPath(fillBrush, path)
                End Using

                Using borderPen As New Pen(borderColor, If(isSelected, 2.0F, 1.0F))
                    ' Inset alignment keeps the 2-pixel selected border inside the path so
                    ' neighbouring tiles do not overlap it.
                    borderPen.Alignment = PenAlignment.Inset
                    g.DrawPath(borderPen, path)
                End Using
            End Using

            If isSelected Then
                Using accentBrush As New SolidBrush(Color.FromArgb(160, 183, 202))
                    g.FillRectangle(accentBrush, New Rectangle(rc.X, rc.Y, 4, rc.Height))
                End Using
            End If

            If isSelected AndAlso ShowSelectedHint Then
                DrawSelectedHint(g, rc, fontC)
            End If

            ' The 6-pixel inset keeps the image and text clear of the border and the 4-pixel
            ' accent bar.
            Dim contentRect As Rectangle = Rectangle.Inflate(rc, -6, -6)
            Dim textRect As Rectangle = contentRect

            If item.Img IsNot Nothing Then
                ' The image is a square of at most 32 pixels, vertically centered on the left;
                ' below 9 pixels it is skipped and the text keeps the full width.
                Dim imgSide As Integer = Math.Min(32, Math.Min(contentRect.Width - 4, contentRect.Height - 4))
                If imgSide > 8 Then
                    Dim imgRect As New Rectangle(contentRect.X,
                                                 contentRect.Y + (contentRect.Height - imgSide) \ 2,
                                                 imgSide,
                                                 imgSide)
                    Try
                        g.DrawImage(item.Img, imgRect)
                        ' The text area starts 6 pixels right of the image; if DrawImage throws,
                        ' the text falls back to the full content area.
                        textRect = New Rectangle(imgRect.Right + 6,
                                                 contentRect.Y,
                                                 contentRect.Width - imgSide - 6,
                                                 contentRect.Height)
                    Catch
                        textRect = contentRect
                    End Try
                End If
            End If

            ' A blank name is shown as "-" so the tile is never empty.
            Dim txt As String = If(String.IsNullOrWhiteSpace(item.GroupName), "-", item.GroupName)

            Dim finalFontSize As Single = GetResponsiveTileFontSize(g, txt, fontName, fontStyle, fontSize, textRect)

            Using fontBrush As New SolidBrush(fontC)
                Using f As New Font(fontName, finalFontSize, fontStyle, GraphicsUnit.Point)
                    Using sf As New StringFormat()
                        sf.Alignment = align
                        sf.LineAlignment = StringAlignment.Center
                        sf.Trimming = StringTrimming.EllipsisCharacter
                        sf.FormatFlags = StringFormatFlags.LineLimit
                        g.DrawString(txt, f, fontBrush, textRect, sf)
                    End Using
                End Using
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws a small "v" in the tile's top-right corner. Its box side is 14% of the tile's shorter
    ''' side, kept between 10 and 16; a 201x114 tile gives 16 with a 3-pixel pad. The textColor
    ''' argument is not used; the mark has a fixed grey.
    ''' </summary>
    Private Sub DrawSelectedHint(g As Graphics, rc As Rectangle, textColor As Color)
        Try
            Dim hintSide As Integer = CInt(Math.Max(10.0F, Math.Min(16.0F, Math.Min(rc.Width, rc.Height) * 0.14F)))
            Dim pad As Integer = Math.Max(3, hintSide \ 5)
            Dim checkRect As New Rectangle(rc.Right - hintSide - pad, rc.Y + pad, hintSide, hintSide)

            Using bgBrush As New SolidBrush(Color.FromArgb(150, 156, 164))
                Using f As New Font("Tahoma", Math.Max(7.0F, hintSide - 4.0F), FontStyle.Regular, GraphicsUnit.Point)
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center

                        g.DrawString("v", f, bgBrush, checkRect, sf)
                    End Using
                End Using
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Draws a rounded button whose top 56% shows the arrow and whose remaining strip shows the
    ''' page text. enabled_ only switches the colors; clicks are handled in OnMouseDown by
    ''' rectangle.
    ''' </summary>
    Private Sub DrawNavButton(g As Graphics, rc As Rectangle, caption As String, enabled_ As Boolean, pageText As String)
        Try
            Dim fillColor As Color = If(enabled_, Color.FromArgb(236, 240, 244), Color.FromArgb(240, 242, 245))
            Dim borderColor As Color = If(enabled_, Color.FromArgb(210, 216, 222), Color.FromArgb(224, 228, 233))
            Dim textColor As Color = If(enabled_, Color.FromArgb(68, 78, 90), Color.FromArgb(160, 166, 172))

            Using path As GraphicsPath = CreateRoundPath(rc, 6)
                Using b As New SolidBrush(fillColor)
                    g.FillPath(b, path)
                End Using

                Using p As New Pen(borderColor, 1.0F)
                    p.Alignment = PenAlignment.Inset
                    g.DrawPath(p, path)
                End Using
            End Using

            Dim arrowRect As New Rectangle(rc.X,
                                           rc.Y + 2,
                                           rc.Width,
                                           CInt(rc.Height * 0.56F))

            ' The page strip starts 2 pixels above the arrow area's bottom and is inset 2 pixels
            ' on each side.
            Dim pageRect As New Rectangle(rc.X + 2,
                                          arrowRect.Bottom - 2,
                                          rc.Width - 4,
                                          rc.Bottom - arrowRect.Bottom - 2)

            Using txtBrush As New SolidBrush(textColor)
                Using f As New Font("Tahoma",
                                    Math.Max(8.5F, GetResponsiveButtonFontSize(rc, False) - 1.0F),
                                    FontStyle.Bold,
                                    GraphicsUnit.Point)
                    Using sf As New StringFormat()
                        sf.Alignment = StringAlignment.Center
                        sf.LineAlignment = StringAlignment.Center
                        g.DrawString(caption, f, txtBrush, arrowRect, sf)
                    End Using
                End Using

                Using f2 As New Font("Tahoma",
                                     Math.Max(7.0F, GetResponsiveButtonFontSize(rc, True) - 1.0F),
                                     FontStyle.Regular,
                                     GraphicsUnit.Point)
                    Using sf2 As New StringFormat()
                        sf2.Alignment = StringAlignment.Center
                        sf2.LineAlignment = StringAlignment.Center
                        sf2.Trimming = StringTrimming.EllipsisCharacter
                        g.DrawString(pageText, f2, txtBrush, pageRect, sf2)
                    End Using
                End Using
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Takes focus so arrow keys work afterwards. It then checks the navigation buttons before the
    ''' tiles, because a button click must not also select a tile.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        Try
            Focus()

            If _showNavButtons AndAlso TotalPages > 1 Then
                If GetPrevButtonRect().Contains(e.Location) Then
                    GoToPreviousPage()
                    Return
                End If

                If GetNextButtonRect().Contains(e.Location) Then
                    GoToNextPage()
                    Return
                End If
            End If

            ' HitTest only looks at tiles on the current page, so clicks in gaps, padding or
            ' beyond the last tile return -1 and are ignored.
            Dim idx As Integer = HitTest(e.Location)

            If idx >= 0 AndAlso idx < _items.Count Then
                If _selectedIndex <> idx Then
                    _selectedIndex = idx
                    EnsureSelectedItemVisible()
                    Invalidate()
                    RaiseSelectedGroupChanged()
                Else
                    Invalidate()
                    RaiseSelectedGroupChanged()
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Repaints only when the hovered tile changes, which avoids redrawing on every mouse move.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)

        Try
            Dim newHoverIndex As Integer = HitTest(e.Location)
            If _hoverIndex <> newHoverIndex Then
                _hoverIndex = newHoverIndex
                Invalidate()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears the hover tint when the pointer leaves, since no OnMouseMove arrives outside the
    ''' control.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)

        Try
            If _hoverIndex <> -1 Then
                _hoverIndex = -1
                Invalidate()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Arrow keys are normally used by WinForms to move focus between controls. Returning True
    ''' delivers them to OnKeyDown instead, and masking with KeyCode makes modified arrows count
    ''' too.
    ''' </summary>
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Try
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down
                    Return True
            End Select
        Catch
        End Try

        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' Runs first so subscribed KeyDown handlers see the key before the selection moves.
        MyBase.OnKeyDown(e)

        Try
            Select Case e.KeyCode
                Case Keys.Left
                    MoveSelectionLeft()
                    e.Handled = True

                Case Keys.Right
                    MoveSelectionRight()
                    e.Handled = True

                Case Keys.Up
                    MoveSelectionUp()
                    e.Handled = True

                Case Keys.Down
                    MoveSelectionDown()
                    e.Handled = True
            End Select
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Repaints whenever focus is gained or lost.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Try
            Invalidate()
        Catch
        End Try
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Try
            Invalidate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' With auto-fit counts, resizing changes tiles per page, so the page holding the selection is
    ''' recomputed.
    ''' </summary>
    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Try
            NormalizePagingAndSelection()
            Invalidate()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds a snapshot of the selected item, its index, page and page count at the moment of
    ''' raising; exceptions from handlers are swallowed.
    ''' </summary>
    Private Sub RaiseSelectedGroupChanged()
        Try
            RaiseEvent SelectedGroupChanged(Me, New POSHotKeyGroupSelectedEventArgs(
                                            SelectedItem,
                                            _selectedIndex,
                                            _currentPage,
                                            TotalPages))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Restores the paging invariants after a layout or list change. An empty list means index -1
    ''' and page 0. Otherwise the index is clamped into range, the page is set to the one holding
    ''' it, and the page is then bounded by TotalPages. No event is raised.
    ''' </summary>
    Private Sub NormalizePagingAndSelection()
        If _isNormalizingPaging Then Return

        Try
            _isNormalizingPaging = True

            If _items.Count = 0 Then
                _selectedIndex = -1
                _currentPage = 0
                Return
            End If

            If _selectedIndex < 0 Then _selectedIndex = 0
            If _selectedIndex > _items.Count - 1 Then _selectedIndex = _items.Count - 1

            EnsureSelectedItemVisible()

            Dim pagesCount As Integer = TotalPages
            If pagesCount <= 0 Then
                _currentPage = 0
            ElseIf _currentPage > pagesCount - 1 Then
                _currentPage = pagesCount - 1
            ElseIf _currentPage < 0 Then
                _currentPage = 0
            End If
        Catch
        Finally
            ' Cleared in Finally so an exception or the early return cannot leave later
            ' normalizations permanently disabled.
            _isNormalizingPaging = False
        End Try
    End Sub

    ''' <summary>
    ''' Sets the page from the selected index, for example index 9 with 4 per page gives page 2; no
    ''' selection means page 0.
    ''' </summary>
    Private Sub EnsureSelectedItemVisible()
        Try
            If _selectedIndex < 0 Then
                _currentPage = 0
                Return
            End If

            Dim perPage As Integer = GetItemsPerPage()
            If perPage <= 0 Then
                _currentPage = 0
                Return
            End If

            _currentPage = _selectedIndex \ perPage
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the area the tiles may occupy: the control minus padding on every side, minus both
    ''' button widths when buttons are enabled and items exist, and minus the page-info height when
    ''' that is shown. Width and height are at least 1.
    ''' </summary>
    Private Function GetGridBounds() As Rectangle
        Try
            Dim leftPad As Integer = _paddingAll
            Dim rightPad As Integer = _paddingAll
            Dim topPad As Integer = _paddingAll
            Dim bottomPad As Integer = _paddingAll

            If _showNavButtons AndAlso _items.Count > 0 Then
                leftPad += _navButtonWidth + _navButtonGap
                rightPad += _navButtonWidth + _navButtonGap
            End If

            If _showPageInfo AndAlso _items.Count > 0 Then
                bottomPad += _pageInfoHeight
            End If

            Dim w As Integer = ClientSize.Width - leftPad - rightPad
            Dim h As Integer = ClientSize.Height - topPad - bottomPad

            If w < 1 Then w = 1
            If h < 1 Then h = 1

            Return New Rectangle(leftPad, topPad, w, h)
        Catch
            Return New Rectangle(0, 0, Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
        End Try
    End Function

    ''' <summary>
    ''' Stretches tiles to fill the grid width. For example 3 columns in a 614-pixel area with
    ''' 5-pixel gaps leave 604 pixels, giving 201-pixel tiles; the remainder of the integer division
    ''' is centered by GetTileRectangle.
    ''' </summary>
    Private Function GetActualTileWidth() As Integer
        Try
            Dim cols As Integer = Math.Max(1, GetColumnCount())
            Dim area As Rectangle = GetGridBounds()
            Dim totalGapWidth As Integer = (cols - 1) * _tileGap
            Dim usableWidth As Integer = area.Width - totalGapWidth

            ' Keeps at least one pixel per column when gaps alone exceed the area.
            If usableWidth < cols Then usableWidth = cols

            Dim tileWidth As Integer = usableWidth \ cols
            If tileWidth < 1 Then tileWidth = 1

            Return tileWidth
        Catch
            Return Math.Max(1, _tileWidth)
        End Try
    End Function

    ''' <summary>
    ''' Same stretching as the width calculation, applied to rows and heights.
    ''' </summary>
    Private Function GetActualTileHeight() As Integer
        Try
            Dim rows As Integer = Math.Max(1, GetRowCount())
            Dim area As Rectangle = GetGridBounds()
            Dim totalGapHeight As Integer = (rows - 1) * _tileGap
            Dim usableHeight As Integer = area.Height - totalGapHeight

            If usableHeight < rows Then usableHeight = rows

            Dim tileHeight As Integer = usableHeight \ rows
            If tileHeight < 1 Then tileHeight = 1

            Return tileHeight
        Catch
            Return Math.Max(1, _tileHeight)
        End Try
    End Function

    ''' <summary>
    ''' Tiles per page, at least 1, so the divisions in TotalPages and EnsureSelectedItemVisible
    ''' never divide by zero.
    ''' </summary>
    Private Function GetItemsPerPage() As Integer
        Try
            Dim cols As Integer = Math.Max(1, GetColumnCount())
            Dim rows As Integer = Math.Max(1, GetRowCount())

            Return Math.Max(1, cols * rows)
        Catch
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Returns the explicit count when set; otherwise how many preferred-width tiles fit. Adding
    ''' one gap to the width accounts for n tiles needing only n-1 gaps. For example (614 + 5) \
    ''' (190 + 5) gives 3.
    ''' </summary>
    Private Function GetColumnCount() As Integer
        Try
            If _columnCount > 0 Then Return _columnCount

            Dim area As Rectangle = GetGridBounds()
            Dim tileArea As Integer = Math.Max(1, _tileWidth + _tileGap)
            Dim cols As Integer = (area.Width + _tileGap) \ tileArea
            If cols <= 0 Then cols = 1
            Return cols
        Catch
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Same auto-fit rule as GetColumnCount, using TileHeight: (236 + 5) \ (88 + 5) gives 2 rows.
    ''' </summary>
    Private Function GetRowCount() As Integer
        Try
            If _rowCount > 0 Then Return _rowCount

            Dim area As Rectangle = GetGridBounds()
            Dim tileArea As Integer = Math.Max(1, _tileHeight + _tileGap)
            Dim rows As Integer = (area.Height + _tileGap) \ tileArea
            If rows <= 0 Then rows = 1
            Return rows
        Catch
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' First absolute item index shown on the current page.
    ''' </summary>
    Private Function GetPageStartIndex() As Integer
        Try
            Return _currentPage * GetItemsPerPage()
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Last absolute index on the current page, cut at the list end. For example page 2 with 4 per
    ''' page and 10 items gives start 8 and end 9 instead of 11.
    ''' </summary>
    Private Function GetPageEndIndex() As Integer
        Try
            Dim endIndex As Integer = GetPageStartIndex() + GetItemsPerPage() - 1
            If endIndex > _items.Count - 1 Then endIndex = _items.Count - 1
            Return endIndex
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Maps an absolute item index to its cell on the current page in row-major order, with the
    ''' grid centered in the leftover space. Returns an empty rectangle for indices outside the
    ''' current page.
    ''' </summary>
    Private Function GetTileRectangle(index As Integer) As Rectangle
        Try
            Dim perPage As Integer = GetItemsPerPage()
            If perPage <= 0 Then Return Rectangle.Empty

            Dim startIndex As Integer = GetPageStartIndex()
            Dim positionInPage As Integer = index - startIndex
            If positionInPage < 0 OrElse positionInPage >= perPage Then Return Rectangle.Empty

            Dim area As Rectangle = GetGridBounds()
            Dim cols As Integer = Math.Max(1, GetColumnCount())
            Dim rows As Integer = Math.Max(1, GetRowCount())
            Dim actualW As Integer = GetActualTileWidth()
            Dim actualH As Integer = GetActualTileHeight()

            ' The true grid size after stretching; integer division can leave a few pixels less
            ' than the area, which the offsets split on both sides.
            Dim gridW As Integer = cols * actualW + (cols - 1) * _tileGap
            Dim gridH As Integer = rows * actualH + (rows - 1) * _tileGap

            Dim offsetX As Integer = 0
            Dim offsetY As Integer = 0

            If area.Width > gridW Then offsetX = (area.Width - gridW) \ 2
            If area.Height > gridH Then offsetY = (area.Height - gridH) \ 2

            ' Row-major placement: with 3 columns, position 4 is row 1, column 1.
            Dim rowIndex As Integer = positionInPage \ cols
            Dim colIndex As Integer = positionInPage Mod cols

            If rowIndex >= rows Then Return Rectangle.Empty

            Dim x As Integer = area.X + offsetX + colIndex * (actualW + _tileGap)
            Dim y As Integer = area.Y + offsetY + rowIndex * (actualH + _tileGap)

            Return New Rectangle(x, y, actualW, actualH)
        Catch
            Return Rectangle.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the absolute index of the current-page tile containing the point, or -1.
    ''' </summary>
    Private Function HitTest(pt As Point) As Integer
        Try
            Dim startIndex As Integer = GetPageStartIndex()
            Dim endIndex As Integer = GetPageEndIndex()

            For i As Integer = startIndex To endIndex
                If GetTileRectangle(i).Contains(pt) Then
                    Return i
                End If
            Next
        Catch
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Both buttons span the control's height minus 4 pixels top and bottom, at least 20 pixels.
    ''' They sit inside the side space GetGridBounds reserves, so they do not overlap tiles.
    ''' </summary>
    Private Function GetPrevButtonRect() As Rectangle
        Try
            Return New Rectangle(_paddingAll, 4, _navButtonWidth, Math.Max(20, ClientSize.Height - 8))
        Catch
            Return Rectangle.Empty
        End Try
    End Function

    Private Function GetNextButtonRect() As Rectangle
        Try
            Return New Rectangle(
                ClientSize.Width - _paddingAll - _navButtonWidth,
                4,
                _navButtonWidth,
                Math.Max(20, ClientSize.Height - 8))
        Catch
            Return Rectangle.Empty
        End Try
    End Function

    ''' <summary>
    ''' False on the first page; only used for the button's drawn state.
    ''' </summary>
    Private Function CanGoPreviousPage() As Boolean
        Try
            Return _currentPage > 0
        Catch
            Return False
        End Try
    End Function

    Private Function CanGoNextPage() As Boolean
        Try
            Return _currentPage < TotalPages - 1
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a rounded rectangle from four quarter arcs going clockwise from the top-left corner.
    ''' The arc diameter is twice the radius, capped at the rectangle's width and height. The caller
    ''' owns the returned path and disposes it with Using.
    ''' </summary>
    Private Function CreateRoundPath(r As Rectangle, radius As Integer) As GraphicsPath
        Dim path As New GraphicsPath()

        Try
            If r.Width <= 0 OrElse r.Height <= 0 Then Return path

            Dim d As Integer = radius * 2
            If d > r.Width Then d = r.Width
            If d > r.Height Then d = r.Height

            ' A diameter under 2 would make degenerate arcs, so a plain rectangle is used instead.
            If d < 2 Then
                path.AddRectangle(r)
                Return path
            End If

            path.AddArc(r.X, r.Y, d, d, 180, 90)
            path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
        Catch
        End Try

        Return path
    End Function

    ''' <summary>
    ''' Falls back to grey if darkening the color throws.
    ''' </summary>
    Private Function GetBorderColor(baseColor As Color, isSelected As Boolean, isHover As Boolean) As Color
        Try
            If isSelected Then Return ControlPaint.Dark(baseColor, 0.28F)
            If isHover Then Return ControlPaint.Dark(baseColor, 0.18F)
            Return ControlPaint.Dark(baseColor, 0.12F)
        Catch
            Return Color.Gray
        End Try
    End Function

    ''' <summary>
    ''' Missing column, NULL or conversion failure all give an empty string; otherwise the value is
    ''' trimmed.
    ''' </summary>
    Private Function GetRowString(dt As DataTable, r As DataRow, columnName As String) As String
        Try
            If dt Is Nothing OrElse r Is Nothing Then Return String.Empty
            If Not dt.Columns.Contains(columnName) Then Return String.Empty
            If r(columnName) Is DBNull.Value Then Return String.Empty
            Return Convert.ToString(r(columnName)).Trim()
        Catch
            Return String.Empty
        End Try
    End Function

    Private Function GetRowBool(dt As DataTable, r As DataRow, columnName As String, defaultValue As Boolean) As Boolean
        Try
            If dt Is Nothing OrElse r Is Nothing Then Return defaultValue
            If Not dt.Columns.Contains(columnName) Then Return defaultValue
            If r(columnName) Is DBNull.Value Then Return defaultValue
            ' Accepts SQL bit values and "True"/"False" text; anything that cannot convert returns
            ' the default.
            Return Convert.ToBoolean(r(columnName))
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Parses through the value's string form, so text that is not a plain integer returns the
    ''' default.
    ''' </summary>
    Private Function GetRowInt(dt As DataTable, r As DataRow, columnName As String, defaultValue As Integer) As Integer
        Try
            If dt Is Nothing OrElse r Is Nothing Then Return defaultValue
            If Not dt.Columns.Contains(columnName) Then Return defaultValue
            If r(columnName) Is DBNull.Value Then Return defaultValue

            Dim v As Integer = defaultValue
            If Not Integer.TryParse(Convert.ToString(r(columnName)), v) Then
                v = defaultValue
            End If
            Return v
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Assumes minValue &lt;= maxValue; for example 20 clamped to 1–12 gives 12.
    ''' </summary>
    Private Function ClampInt(value As Integer, minValue As Integer, maxValue As Integer) As Integer
        Return Math.Max(minValue, Math.Min(maxValue, value))
    End Function

    ''' <summary>
    ''' Disposes and clears only images created by LoadFromDataTable (OwnsImage True). Images
    ''' supplied by callers stay alive; a failure on one item does not stop the rest.
    ''' </summary>
    Private Sub ClearOwnedImages()
        Try
            For Each item As POSHotKeyGroupItem In _items
                Try
                    If item IsNot Nothing AndAlso item.OwnsImage AndAlso item.Img IsNot Nothing Then
                        item.Img.Dispose()
                        item.Img = Nothing
                    End If
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Frees owned images when disposing managed resources; the base Dispose runs in Finally so it
    ''' happens even if that cleanup throws.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                ClearOwnedImages()
            End If
        Catch
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' One tile's data. GroupStyle supplies colors, font and alignment for DrawTile. Img is drawn
    ''' on the left of the name.
    ''' </summary>
    Public Class POSHotKeyGroupItem
        Public Property GroupId As String
        Public Property GroupName As String
        Public Property DisplayInPos As Boolean = True
        Public Property GroupStyle As cl_shortcut
        Public Property Img As Image
        Public Property IsGroup As Boolean = True

        ''' <summary>
        ''' True when the control created Img itself and must dispose it; callers that set their own
        ''' images should leave it False.
        ''' </summary>
        <Browsable(False)>
        Public Property OwnsImage As Boolean = False
    End Class

    ''' <summary>
    ''' Immutable snapshot handed to SelectedGroupChanged handlers. CurrentPage is zero-based, and
    ''' Item is Nothing when no item is selected.
    ''' </summary>
    Public Class POSHotKeyGroupSelectedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As POSHotKeyGroupItem
        Public ReadOnly Property SelectedIndex As Integer
        Public ReadOnly Property CurrentPage As Integer
        Public ReadOnly Property TotalPages As Integer

        Public Sub New(item_ As POSHotKeyGroupItem, selectedIndex_ As Integer, currentPage_ As Integer, totalPages_ As Integer)
            Item = item_
            SelectedIndex = selectedIndex_
            CurrentPage = currentPage_
            TotalPages = totalPages_
        End Sub
    End Class

End Class
