' Maintains a bilingual city master in SQL Server through a Windows Forms screen: the user picks a
' country and optionally a governorate, enters English and Arabic city names, and saves or deletes
' records chosen from a searchable grid. Country lists merge the nationality table with country
' codes already used by cities. Governorate lists come from a dedicated governorate table when it
' exists with the expected columns, otherwise from distinct values stored on cities. Two flags
' guard control events: _isBinding stops grid queries and governorate reloads while combos are
' filled or reset, and _isSyncingGovernorate stops the English and Arabic governorate combos from
' echoing each other. Every successful save or delete reloads the country lists, then clears the
' edit fields, then requeries the grid, and IsArabicUi decides labels, display columns and sort
' order throughout.
Imports System.Data.SqlClient
Imports LanriDex.LanriDex

Public Class frm_sys_city_master
    Inherits MyFrmStyle

    ''' <summary>
    ''' True while combo data sources or selections are being set in code; both country
    ''' SelectedIndexChanged handlers, FillGrid and SyncGovernorateSelection return at once while it
    ''' is set. Most setters save and restore the previous value so a nested call does not clear it
    ''' early, but LoadCountryLists sets it back to False in its Finally block.
    ''' </summary>
    Private _isBinding As Boolean
    ''' <summary>
    ''' Set while one governorate combo copies its key into the other, or while
    ''' SelectGovernorateValue sets both, so the target's SelectedIndexChanged does not write back
    ''' into the source.
    ''' </summary>
    Private _isSyncingGovernorate As Boolean

    ''' <summary>
    ''' Order matters: localized layout first, then the country lists (which select the filter's
    ''' "All" row under _isBinding, so no grid query runs yet), then a reset of the edit fields, and
    ''' only then a single FillGrid with the filter already in place.
    ''' </summary>
    Private Sub frm_sys_city_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ApplyFormRulesLayoutStyle()
            LoadCountryLists()
            ClearAll(False)
            FillGrid()
        Catch ex As Exception
            ShowError("Load city master", ex)
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ClearAll(True)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveCity()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteCity()
    End Sub

    ''' <summary>
    ''' Requeries on every keystroke, so the grid always reflects the current search text.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As EventArgs) Handles txtSearch.TextChanged
        FillGrid()
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps the Enter key from reaching the text box after the explicit
            ' requery.
            e.Handled = True
            e.SuppressKeyPress = True
            FillGrid()
        End If
    End Sub

    Private Sub cmbCountryFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCountryFilter.SelectedIndexChanged
        ' Setting the filter's data source raises this event; skipping it during binding avoids
        ' querying before the "All" row is selected.
        If _isBinding Then Return
        FillGrid()
    End Sub

    Private Sub cmbCountry_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCountry.SelectedIndexChanged
        If _isBinding Then Return
        ' A country picked by the user replaces both governorate lists with that country's
        ' governorates and leaves no governorate selected.
        LoadGovernorateLists(GetEditCountry(), String.Empty, String.Empty)
    End Sub

    Private Sub cmbGovernorateEnName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGovernorateEnName.SelectedIndexChanged
        ' Each governorate combo pushes its selected key to the other so the English and Arabic
        ' names always point at the same row.
        SyncGovernorateSelection(cmbGovernorateEnName, cmbGovernorateArName)
    End Sub

    Private Sub cmbGovernorateArName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGovernorateArName.SelectedIndexChanged
        SyncGovernorateSelection(cmbGovernorateArName, cmbGovernorateEnName)
    End Sub

    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        LoadSelectedCity()
    End Sub

    Private Sub DataGridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridView1.KeyDown
        ' Enter in the grid loads the current row into the edit fields, the same as a
        ' double-click.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            LoadSelectedCity()
        End If
    End Sub

    Private Sub frm_sys_city_master_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+S saves and Escape closes from the form-level key handler.
        If e.Control AndAlso e.KeyCode = Keys.S Then
            e.Handled = True
            SaveCity()
        ElseIf e.KeyCode = Keys.Escape Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the edit area to a new-record state: an empty txtCityId makes GetCurrentCityId
    ''' return 0, so the next save inserts. The country combo is cleared under _isBinding so its
    ''' handler does not reload governorates; the governorate lists are then emptied explicitly. The
    ''' grid selection is cleared but the grid itself is not requeried.
    ''' </summary>
    Private Sub ClearAll(focusCityName As Boolean)
        txtCityId.Text = String.Empty
        txtCityEnName.Text = String.Empty
        txtCityArName.Text = String.Empty

        ' Keeps the caller's flag value so a caller already inside a binding step stays protected
        ' after this block.
        Dim oldBinding = _isBinding
        _isBinding = True
        Try
            cmbCountry.SelectedIndex = -1
            cmbCountry.Text = String.Empty
            DataGridView1.ClearSelection()
        Finally
            _isBinding = oldBinding
        End Try

        ' An empty country makes LoadGovernorateLists skip the database and bind an empty table to
        ' both governorate combos.
        LoadGovernorateLists(String.Empty, String.Empty, String.Empty)
        If focusCityName Then txtCityEnName.Focus()
    End Sub

    ''' <summary>
    ''' Builds one country table and binds two copies: the edit combo gets the plain list, and the
    ''' filter combo gets an extra first row with an empty countryID that stands for all countries.
    ''' Separate copies give each combo its own binding position, so a selection in one does not
    ''' move the other.
    ''' </summary>
    Private Sub LoadCountryLists()
        Try
            ' Forced to True here and reset to False in Finally, whatever value it had when the
            ' method was called.
            _isBinding = True

            Dim countries As New DataTable()
            countries.Columns.Add("countryID", GetType(String))
            countries.Columns.Add("countryEnName", GetType(String))
            countries.Columns.Add("countryArName", GetType(String))

            Using cn As SqlConnection = Code.GetConnection(60)
                EnsureConnectionOpen(cn)
                ' Countries come from two sources: every nationality row with a nonblank
                ' Alpha2code, plus every countryID already stored on a city (LEFT JOIN, so a code
                ' with no nationality row still appears). GROUP BY merges duplicates and MAX keeps
                ' one name per code. English falls back to the code; Arabic falls back to English,
                ' then to the code. A city with countryID 'XX' and no nationality row yields
                ' ('XX', 'XX', 'XX'). ORDER BY uses the alias for the current language.
                Dim sql As String = "SELECT countryID, MAX(countryEnName) AS countryEnName, MAX(countryArName) AS countryArName " &
                                    "FROM (" &
                                    "SELECT h.Alpha2code AS countryID, " &
                                    "ISNULL(NULLIF(h.[Name], N''), h.Alpha2code) AS countryEnName, " &
                                    "ISNULL(NULLIF(h.arName, N''), ISNULL(NULLIF(h.[Name], N''), h.Alpha2code)) AS countryArName " &
                                    "FROM dbo.HR_NAT_MASTER AS h " &
                                    "WHERE ISNULL(h.Alpha2code, '') <> '' " &
                                    "UNION ALL " &
                                    "SELECT c.countryID, " &
                                    "ISNULL(NULLIF(h.[Name], N''), c.countryID) AS countryEnName, " &
                                    "ISNULL(NULLIF(h.arName, N''), ISNULL(NULLIF(h.[Name], N''), c.countryID)) AS countryArName " &
                                    "FROM dbo.sysCityMaster AS c " &
                                    "LEFT JOIN dbo.HR_NAT_MASTER AS h ON h.Alpha2code = c.countryID " &
                                    "WHERE ISNULL(c.countryID, '') <> '') AS countrySource " &
                                    "GROUP BY countryID " &
                                    "ORDER BY " & CurrentCountryDisplayMember() & ";"
                Using cmd As New SqlCommand(sql, cn)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(countries)
                    End Using
                End Using
            End Using

            ' Copied before the "All" row is added, so only the filter list gets that row.
            Dim editCountries = countries.Copy()
            Dim filterCountries = countries.Copy()
            Dim allRow = filterCountries.NewRow()
            allRow("countryID") = String.Empty
            allRow("countryEnName") = "All Countries"
            allRow("countryArName") = "كل الدول"
            filterCountries.Rows.InsertAt(allRow, 0)

            cmbCountry.DataSource = editCountries
            cmbCountry.DisplayMember = CurrentCountryDisplayMember()
            cmbCountry.ValueMember = "countryID"
            ' No country is preselected for editing; clearing Text as well removes any leftover
            ' typed text.
            cmbCountry.SelectedIndex = -1
            cmbCountry.Text = String.Empty

            cmbCountryFilter.DataSource = filterCountries
            cmbCountryFilter.DisplayMember = CurrentCountryDisplayMember()
            cmbCountryFilter.ValueMember = "countryID"
            ' Selects the "All" row; with _isBinding set, the filter handler does not query, so
            ' each caller runs FillGrid itself.
            If cmbCountryFilter.Items.Count > 0 Then cmbCountryFilter.SelectedIndex = 0
        Catch ex As Exception
            ShowError("Load country list", ex)
        Finally
            _isBinding = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills both governorate combos for a country and then selects the given names. An empty
    ''' country skips the query, leaving only the row EnsureSelectedGovernorateRow may add. The
    ''' order is needed: the missing selected row is added first, then the lists are bound, then the
    ''' selection is searched among the bound items.
    ''' </summary>
    Private Sub LoadGovernorateLists(countryId As String, selectedEn As String, selectedAr As String)
        Try
            countryId = NormalizeText(countryId)
            Dim governorates As DataTable = CreateEmptyGovernorateTable()

            If countryId <> String.Empty Then
                Using cn As SqlConnection = Code.GetConnection(60)
                    EnsureConnectionOpen(cn)
                    Dim sql As String
                    ' The source is chosen on every call by checking the schema on the open
                    ' connection.
                    If GovernorateMasterExists(cn) Then
                        ' Key is "country|English|Arabic" built from trimmed values, with Arabic
                        ' replaced by English only when it is NULL. A NULL active flag counts as
                        ' active, and rows sort by sort_order then English name. The displayed
                        ' Arabic name also replaces an empty string with English, so a row ('AA',
                        ' 'North', '') shows 'North' in Arabic while its key is 'AA|North|'.
                        sql = "SELECT LTRIM(RTRIM(countryID)) + N'|' + " &
                              "LTRIM(RTRIM(governorateEnName)) + N'|' + " &
                              "LTRIM(RTRIM(ISNULL(governorateArName, governorateEnName))) AS governorateKey, " &
                              "LTRIM(RTRIM(countryID)) AS countryID, " &
                              "governorateEnName, " &
                              "ISNULL(NULLIF(governorateArName, N''), governorateEnName) AS governorateArName " &
                              "FROM dbo.sysGovernorateMaster " &
                              "WHERE countryID = @countryID " &
                              "AND ISNULL(active, 1) = 1 " &
                              "ORDER BY sort_order, governorateEnName;"
                    Else
                        ' Distinct governorate pairs already stored on cities of the country; each
                        ' side falls back to the other when blank, is trimmed and cut to 100
                        ' characters, and pairs where both sides are blank are dropped. A city
                        ' with English 'North' and no Arabic name yields ('North', 'North') with
                        ' key 'AA|North|North' for country 'AA'.
                        sql = "SELECT LTRIM(RTRIM(countryID)) + N'|' + governorateEnName + N'|' + governorateArName AS governorateKey, " &
                              "countryID, governorateEnName, governorateArName " &
                              "FROM (SELECT DISTINCT LTRIM(RTRIM(countryID)) AS countryID, " &
                              "LEFT(LTRIM(RTRIM(COALESCE(NULLIF(governorateEnName, N''), NULLIF(governorateArName, N'')))), 100) AS governorateEnName, " &
                              "LEFT(LTRIM(RTRIM(COALESCE(NULLIF(governorateArName, N''), NULLIF(governorateEnName, N'')))), 100) AS governorateArName " &
                              "FROM dbo.sysCityMaster " &
                              "WHERE ISNULL(countryID, '') = @countryID " &
                              "AND COALESCE(NULLIF(LTRIM(RTRIM(governorateEnName)), N''), NULLIF(LTRIM(RTRIM(governorateArName)), N'')) IS NOT NULL) AS governorates " &
                              "ORDER BY governorateEnName;"
                    End If
                    Using cmd As New SqlCommand(sql, cn)
                        ' The same parameter serves both queries; AddTextParameter trims it to
                        ' match the trimmed countryID values.
                        AddTextParameter(cmd, "@countryID", 50, countryId)
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(governorates)
                        End Using
                    End Using
                End Using
            End If

            ' Guarantees the record's stored governorate is selectable even when it is inactive,
            ' missing from the master or absent from the fallback list.
            EnsureSelectedGovernorateRow(governorates, countryId, selectedEn, selectedAr)
            BindGovernorateLists(governorates)
            SelectGovernorateValue(selectedEn, selectedAr)
        Catch ex As Exception
            ShowError("Load governorate list", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when dbo.sysGovernorateMaster exists as a user table and has all five
    ''' columns the master query reads; COL_LENGTH returns NULL for a missing column, which makes
    ''' the CASE yield 0.
    ''' </summary>
    Private Function GovernorateMasterExists(cn As SqlConnection) As Boolean
        Dim sql As String = "SELECT CASE WHEN OBJECT_ID(N'dbo.sysGovernorateMaster', N'U') IS NOT NULL " &
                            "AND COL_LENGTH(N'dbo.sysGovernorateMaster', N'countryID') IS NOT NULL " &
                            "AND COL_LENGTH(N'dbo.sysGovernorateMaster', N'governorateEnName') IS NOT NULL " &
                            "AND COL_LENGTH(N'dbo.sysGovernorateMaster', N'governorateArName') IS NOT NULL " &
                            "AND COL_LENGTH(N'dbo.sysGovernorateMaster', N'active') IS NOT NULL " &
                            "AND COL_LENGTH(N'dbo.sysGovernorateMaster', N'sort_order') IS NOT NULL " &
                            "THEN 1 ELSE 0 END;"
        Using cmd As New SqlCommand(sql, cn)
            Return Convert.ToInt32(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    ''' <summary>
    ''' Column names match the aliases of both governorate queries, so Fill maps results by name,
    ''' and an empty table still carries the display and value members the combos bind to.
    ''' </summary>
    Private Function CreateEmptyGovernorateTable() As DataTable
        Dim table As New DataTable()
        table.Columns.Add("governorateKey", GetType(String))
        table.Columns.Add("countryID", GetType(String))
        table.Columns.Add("governorateEnName", GetType(String))
        table.Columns.Add("governorateArName", GetType(String))
        Return table
    End Function

    ''' <summary>
    ''' When a governorate is given, each side defaults to the other, so ("", "Y") becomes ("Y",
    ''' "Y"). If no row already has the same English name (trimmed, case-insensitive), a row is
    ''' appended with a key in the same "country|English|Arabic" shape as the queried rows. Only the
    ''' English column is compared, so a row matching on Arabic alone does not prevent the append.
    ''' </summary>
    Private Sub EnsureSelectedGovernorateRow(governorateTable As DataTable, countryId As String, selectedEn As String, selectedAr As String)
        Dim governorateEn As String = NormalizeText(selectedEn)
        Dim governorateAr As String = NormalizeText(selectedAr)

        If governorateEn = String.Empty AndAlso governorateAr = String.Empty Then Return
        If governorateEn = String.Empty Then governorateEn = governorateAr
        If governorateAr = String.Empty Then governorateAr = governorateEn

        For Each row As DataRow In governorateTable.Rows
            If String.Equals(NormalizeText(row("governorateEnName").ToString()), governorateEn, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If
        Next

        Dim newRow As DataRow = governorateTable.NewRow()
        newRow("governorateKey") = BuildGovernorateKey(countryId, governorateEn, governorateAr)
        newRow("countryID") = countryId
        newRow("governorateEnName") = governorateEn
        newRow("governorateArName") = governorateAr
        governorateTable.Rows.Add(newRow)
    End Sub

    ''' <summary>
    ''' Each combo gets its own copy so selections stay independent and are linked only by
    ''' SyncGovernorateSelection. Both use governorateKey as ValueMember, which is what lets a key
    ''' picked in one be set as SelectedValue in the other. Selection is reset after each assignment
    ''' because binding a data source selects the first item.
    ''' </summary>
    Private Sub BindGovernorateLists(governorateTable As DataTable)
        Dim oldBinding = _isBinding
        _isBinding = True
        Try
            cmbGovernorateEnName.DataSource = governorateTable.Copy()
            cmbGovernorateEnName.DisplayMember = "governorateEnName"
            cmbGovernorateEnName.ValueMember = "governorateKey"
            cmbGovernorateEnName.SelectedIndex = -1

            cmbGovernorateArName.DataSource = governorateTable.Copy()
            cmbGovernorateArName.DisplayMember = "governorateArName"
            cmbGovernorateArName.ValueMember = "governorateKey"
            cmbGovernorateArName.SelectedIndex = -1
        Finally
            _isBinding = oldBinding
        End Try
    End Sub

    ''' <summary>
    ''' Selects the same key in both combos under _isSyncingGovernorate so neither handler copies
    ''' the value back; an unmatched name leaves both combos with no selection.
    ''' </summary>
    Private Sub SelectGovernorateValue(selectedEn As String, selectedAr As String)
        Dim key As String = FindGovernorateKey(selectedEn, selectedAr)
        _isSyncingGovernorate = True
        Try
            If key <> String.Empty Then
                cmbGovernorateEnName.SelectedValue = key
                cmbGovernorateArName.SelectedValue = key
            Else
                cmbGovernorateEnName.SelectedIndex = -1
                cmbGovernorateArName.SelectedIndex = -1
            End If
        Finally
            _isSyncingGovernorate = False
        End Try
    End Sub

    ''' <summary>
    ''' Searches the English combo's items, which hold the same rows as the Arabic combo. The first
    ''' row whose English name or Arabic name matches, trimmed and case-insensitive, wins, and an
    ''' empty input side is not compared. For ("", "Y") the first row whose Arabic name is "Y" is
    ''' returned; with both sides empty the result is empty without searching.
    ''' </summary>
    Private Function FindGovernorateKey(selectedEn As String, selectedAr As String) As String
        Dim governorateEn As String = NormalizeText(selectedEn)
        Dim governorateAr As String = NormalizeText(selectedAr)
        If governorateEn = String.Empty AndAlso governorateAr = String.Empty Then Return String.Empty

        For Each item In cmbGovernorateEnName.Items
            Dim row As DataRowView = TryCast(item, DataRowView)
            ' Items that are not data rows carry no key and are skipped.
            If row Is Nothing Then Continue For

            Dim en As String = RowText(row, "governorateEnName")
            Dim ar As String = RowText(row, "governorateArName")
            If (governorateEn <> String.Empty AndAlso String.Equals(en, governorateEn, StringComparison.OrdinalIgnoreCase)) OrElse
               (governorateAr <> String.Empty AndAlso String.Equals(ar, governorateAr, StringComparison.OrdinalIgnoreCase)) Then
                Return RowText(row, "governorateKey")
            End If
        Next

        Return String.Empty
    End Function

    ''' <summary>
    ''' Copies the source combo's key into the target so both show the same governorate row.
    ''' </summary>
    Private Sub SyncGovernorateSelection(sourceCombo As ComboBox, targetCombo As ComboBox)
        If _isBinding OrElse _isSyncingGovernorate Then Return
        ' Before ValueMember is applied, SelectedValue returns the row object itself rather than a
        ' key, so only a real key value is copied.
        If sourceCombo.SelectedValue Is Nothing OrElse TypeOf sourceCombo.SelectedValue Is DataRowView Then Return

        _isSyncingGovernorate = True
        Try
            targetCombo.SelectedValue = sourceCombo.SelectedValue.ToString()
        Finally
            _isSyncingGovernorate = False
        End Try
    End Sub

    ''' <summary>
    ''' Queries cities matching the filter country and search text and rebinds the grid; it does
    ''' nothing while _isBinding is set, so binding steps can change the filter without triggering
    ''' queries.
    ''' </summary>
    Private Sub FillGrid()
        If _isBinding Then Return

        Try
            Dim dt As New DataTable()
            Using cn As SqlConnection = Code.GetConnection(60)
                EnsureConnectionOpen(cn)
                ' The country name is chosen for the UI language, and the same expression is
                ' reused in ORDER BY so the grid sorts by what it shows.
                Dim countryNameExpression As String = If(IsArabicUi(),
                    "ISNULL(NULLIF(h.arName, N''), ISNULL(NULLIF(h.[Name], N''), c.countryID))",
                    "ISNULL(NULLIF(h.[Name], N''), c.countryID)")
                ' An empty @countryID disables the country condition and an empty @search disables
                ' the text condition; otherwise "%text%" is matched against the city ID, both city
                ' names, the country code, the nationality Code and names, and both governorate
                ' names. Searching "12" returns city 120 as well as any name containing "12".
                ' Characters such as % or _ typed by the user act as LIKE wildcards.
                Dim sql As String = "SELECT c.cityID, c.cityEnName, c.cityArName, c.countryID, " &
                                        countryNameExpression & " AS countryDisplayName, " &
                                        "c.governorateEnName, c.governorateArName " &
                                        "FROM dbo.sysCityMaster AS c " &
                                        "LEFT JOIN dbo.HR_NAT_MASTER AS h ON h.Alpha2code = c.countryID " &
                                        "WHERE (@countryID = '' OR ISNULL(c.countryID, '') = @countryID) " &
                                        "AND (@search = '' OR CONVERT(NVARCHAR(50), c.cityID) LIKE @searchLike " &
                                        "OR ISNULL(c.cityEnName, '') LIKE @searchLike " &
                                        "OR ISNULL(c.cityArName, '') LIKE @searchLike " &
                                        "OR ISNULL(c.countryID, '') LIKE @searchLike " &
                                        "OR ISNULL(CONVERT(NVARCHAR(50), h.Code), '') LIKE @searchLike " &
                                        "OR ISNULL(h.[Name], '') LIKE @searchLike " &
                                        "OR ISNULL(h.arName, '') LIKE @searchLike " &
                                        "OR ISNULL(c.governorateEnName, '') LIKE @searchLike " &
                                        "OR ISNULL(c.governorateArName, '') LIKE @searchLike) " &
                                        "ORDER BY " & countryNameExpression & ", c.cityEnName;"
                Using cmd As New SqlCommand(sql, cn)
                    AddTextParameter(cmd, "@countryID", 50, GetFilterCountry())
                    ' @search is only tested for emptiness; the actual matching uses @searchLike.
                    AddTextParameter(cmd, "@search", 100, txtSearch.Text.Trim())
                    AddTextParameter(cmd, "@searchLike", 110, "%" & txtSearch.Text.Trim() & "%")
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            DataGridView1.DataSource = dt
            ' Runs after binding because the grid's columns come from the bound table's columns.
            FormatGrid()
        Catch ex As Exception
            ShowError("Load cities", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Relies on the column names from FillGrid's SELECT; Arabic name columns are always
    ''' right-aligned, while the country name column is right-aligned only in the Arabic UI, where
    ''' it holds Arabic names.
    ''' </summary>
    Private Sub FormatGrid()
        If DataGridView1.Columns.Count = 0 Then Return

        SetGridColumn("cityID", "ID", 55, True)
        SetGridColumn("cityEnName", UiText("City (English)", "المدينة (إنجليزي)"), 185, True)
        SetGridColumn("cityArName", UiText("City (Arabic)", "المدينة (عربي)"), 185, True)
        SetGridColumn("countryID", UiText("Country Code", "كود الدولة"), 85, True)
        SetGridColumn("countryDisplayName", UiText("Country", "الدولة"), 155, True)
        SetGridColumn("governorateEnName", UiText("Governorate (English)", "المحافظة (إنجليزي)"), 165, True)
        SetGridColumn("governorateArName", UiText("Governorate (Arabic)", "المحافظة (عربي)"), 165, True)

        If DataGridView1.Columns.Contains("cityArName") Then
            DataGridView1.Columns("cityArName").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        If DataGridView1.Columns.Contains("governorateArName") Then
            DataGridView1.Columns("governorateArName").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        If DataGridView1.Columns.Contains("countryDisplayName") AndAlso IsArabicUi() Then
            DataGridView1.Columns("countryDisplayName").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
    End Sub

    ''' <summary>
    ''' A column absent from the grid is ignored. The width serves both as minimum width and as fill
    ''' weight, so in fill sizing a 185 column takes roughly 185/55 the share of a 55 column.
    ''' </summary>
    Private Sub SetGridColumn(columnName As String, headerText As String, width As Integer, visible As Boolean)
        If Not DataGridView1.Columns.Contains(columnName) Then Return
        With DataGridView1.Columns(columnName)
            .HeaderText = headerText
            .Visible = visible
            .MinimumWidth = width
            .FillWeight = width
        End With
    End Sub

    ''' <summary>
    ''' Validation runs in order (English name, country, duplicate check) and stops at the first
    ''' failure with focus on the field to fix. A city ID of 0 inserts, any positive ID updates.
    ''' Afterwards the country lists are reloaded, which also resets the filter to all countries,
    ''' the edit fields are cleared and the grid is requeried.
    ''' </summary>
    Private Sub SaveCity()
        Try
            Dim cityName As String = txtCityEnName.Text.Trim()
            Dim countryId As String = GetEditCountry()
            Dim cityId As Integer = GetCurrentCityId()

            If cityName = String.Empty Then
                Code.MsgBox("Please enter English city name.", MsgBoxStyle.Exclamation, "City Master",
                            MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txtCityEnName.Focus()
                Exit Sub
            End If
            If countryId = String.Empty Then
                Code.MsgBox(UiText("Please select country.", "يرجى اختيار الدولة."), MsgBoxStyle.Exclamation, "City Master",
                            MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmbCountry.Focus()
                Exit Sub
            End If
            ' Passing the current ID lets an update keep its own name without counting itself as a
            ' duplicate.
            If IsDuplicateCity(cityId, cityName, countryId) Then
                Code.MsgBox("City already exists for this country.", MsgBoxStyle.Exclamation, "City Master",
                            MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txtCityEnName.Focus()
                Exit Sub
            End If

            Using cn As SqlConnection = Code.GetConnection(60)
                EnsureConnectionOpen(cn)
                Dim sql As String
                ' INSERT leaves cityID to the database; AddCityParameters still adds @cityID,
                ' which the INSERT text does not use.
                If cityId > 0 Then
                    sql = "UPDATE dbo.sysCityMaster " &
                          "SET cityEnName = @cityEnName, cityArName = @cityArName, countryID = @countryID, " &
                          "governorateEnName = @governorateEnName, governorateArName = @governorateArName " &
                          "WHERE cityID = @cityID;"
                Else
                    sql = "INSERT INTO dbo.sysCityMaster " &
                          "(cityEnName, cityArName, countryID, governorateEnName, governorateArName) " &
                          "VALUES (@cityEnName, @cityArName, @countryID, @governorateEnName, @governorateArName);"
                End If

                Using cmd As New SqlCommand(sql, cn)
                    AddCityParameters(cmd, cityId, countryId)
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            Code.MsgBox("City saved successfully.", "City Master", MessageBoxButtons.OK,
                        MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            LoadCountryLists()
            ClearAll(False)
            FillGrid()
        Catch ex As Exception
            ShowError("Save city", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs a loaded city ID, refuses when address or company records still point at the city, and
    ''' asks for confirmation before deleting; a confirmed delete refreshes the screen the same way
    ''' as a save.
    ''' </summary>
    Private Sub DeleteCity()
        Try
            Dim cityId As Integer = GetCurrentCityId()
            If cityId <= 0 Then
                Code.MsgBox("Please select a city to delete.", MsgBoxStyle.Exclamation, "City Master",
                            MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim refCount As Integer = GetReferenceCount(cityId)
            If refCount > 0 Then
                Code.MsgBox("This city is used by existing address records and cannot be deleted.",
                            MsgBoxStyle.Exclamation, "City Master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Code.MsgBox("Are you sure you want to delete this city?",
                           MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "City Master",
                           MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Using cn As SqlConnection = Code.GetConnection(60)
                    EnsureConnectionOpen(cn)
                    Using cmd As New SqlCommand("DELETE FROM dbo.sysCityMaster WHERE cityID = @cityID;", cn)
                        cmd.Parameters.Add("@cityID", SqlDbType.Int).Value = cityId
                        cmd.ExecuteNonQuery()
                    End Using
                End Using

                Code.MsgBox("City deleted successfully.", "City Master", MessageBoxButtons.OK,
                            MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                LoadCountryLists()
                ClearAll(False)
                FillGrid()
            End If
        Catch ex As Exception
            ShowError("Delete city", ex)
        End Try
    End Sub

    Private Function IsDuplicateCity(cityId As Integer, cityName As String, countryId As String) As Boolean
        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureConnectionOpen(cn)
            Dim sql As String = "SELECT COUNT(1) FROM dbo.sysCityMaster " &
                                "WHERE UPPER(LTRIM(RTRIM(CONVERT(NVARCHAR(200), cityEnName)))) = UPPER(LTRIM(RTRIM(@cityEnName))) " &
                                "AND ISNULL(countryID, '') = @countryID " &
                                "AND (@cityID = 0 OR cityID <> @cityID);"
            Using cmd As New SqlCommand(sql, cn)
                cmd.Parameters.Add("@cityID", SqlDbType.Int).Value = cityId
                AddTextParameter(cmd, "@cityEnName", 200, cityName)
                AddTextParameter(cmd, "@countryID", 50, countryId)
                Return Convert.ToInt32(cmd.ExecuteScalar()) > 0
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Adds up matching rows from up to four tables; each table is counted only if it exists and
    ''' has its city column, so missing tables contribute 0. The city column is compared as text
    ''' against the ID string, so both numeric and text columns match; city 15 matches any value
    ''' that converts to '15'.
    ''' </summary>
    Private Function GetReferenceCount(cityId As Integer) As Integer
        Using cn As SqlConnection = Code.GetConnection(60)
            EnsureConnectionOpen(cn)
            Dim sql As String = "DECLARE @count INT; SET @count = 0; " &
                                "IF OBJECT_ID('dbo.COMPANY_MASTER', 'U') IS NOT NULL AND COL_LENGTH('dbo.COMPANY_MASTER', 'CITY') IS NOT NULL " &
                                "BEGIN SELECT @count = @count + COUNT(1) FROM dbo.COMPANY_MASTER WHERE CONVERT(NVARCHAR(50), CITY) = @cityIDText; END; " &
                                "IF OBJECT_ID('dbo.cust_master', 'U') IS NOT NULL AND COL_LENGTH('dbo.cust_master', 'city') IS NOT NULL " &
                                "BEGIN SELECT @count = @count + COUNT(1) FROM dbo.cust_master WHERE CONVERT(NVARCHAR(50), city) = @cityIDText; END; " &
                                "IF OBJECT_ID('dbo.cust_address_master', 'U') IS NOT NULL AND COL_LENGTH('dbo.cust_address_master', 'city') IS NOT NULL " &
                                "BEGIN SELECT @count = @count + COUNT(1) FROM dbo.cust_address_master WHERE CONVERT(NVARCHAR(50), city) = @cityIDText; END; " &
                                "IF OBJECT_ID('dbo.customer_address_master', 'U') IS NOT NULL AND COL_LENGTH('dbo.customer_address_master', 'city') IS NOT NULL " &
                                "BEGIN SELECT @count = @count + COUNT(1) FROM dbo.customer_address_master WHERE CONVERT(NVARCHAR(50), city) = @cityIDText; END; " &
                                "SELECT @count;"
            Using cmd As New SqlCommand(sql, cn)
                AddTextParameter(cmd, "@cityIDText", 50, cityId.ToString())
                Return Convert.ToInt32(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Reads values straight from the edit controls. The Arabic city name and both governorates
    ''' become NULL when blank. Governorate names come from each combo's selected row, so text typed
    ''' in a governorate combo that matches no list item is saved as NULL.
    ''' </summary>
    Private Sub AddCityParameters(cmd As SqlCommand, cityId As Integer, countryId As String)
        cmd.Parameters.Add("@cityID", SqlDbType.Int).Value = cityId
        AddTextParameter(cmd, "@cityEnName", 4000, txtCityEnName.Text.Trim())
        AddNullableTextParameter(cmd, "@cityArName", 4000, txtCityArName.Text.Trim())
        AddTextParameter(cmd, "@countryID", 50, countryId)
        AddNullableTextParameter(cmd, "@governorateEnName", 100, GetGovernorateText(cmbGovernorateEnName, "governorateEnName"))
        AddNullableTextParameter(cmd, "@governorateArName", 100, GetGovernorateText(cmbGovernorateArName, "governorateArName"))
    End Sub

    ''' <summary>
    ''' A null value is stored as an empty string rather than NULL, and every value is trimmed; the
    ''' size fixes the declared NVARCHAR length.
    ''' </summary>
    Private Sub AddTextParameter(cmd As SqlCommand, name As String, size As Integer, value As String)
        Dim param As SqlParameter = cmd.Parameters.Add(name, SqlDbType.NVarChar, size)
        param.Value = If(value Is Nothing, String.Empty, value.Trim())
    End Sub

    ''' <summary>
    ''' Null, empty or whitespace-only input is stored as DBNull; anything else is trimmed.
    ''' </summary>
    Private Sub AddNullableTextParameter(cmd As SqlCommand, name As String, size As Integer, value As String)
        Dim param As SqlParameter = cmd.Parameters.Add(name, SqlDbType.NVarChar, size)
        If value Is Nothing OrElse value.Trim() = String.Empty Then
            param.Value = DBNull.Value
        Else
            param.Value = value.Trim()
        End If
    End Sub

    ''' <summary>
    ''' Copies the grid's current row into the edit fields. The country is set under _isBinding so
    ''' its handler does not reload governorates with no selection; LoadGovernorateLists then runs
    ''' once with the stored governorate names so they end up selected. Empty and new rows are
    ''' ignored.
    ''' </summary>
    Private Sub LoadSelectedCity()
        If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.IsNewRow Then Return

        txtCityId.Text = GridText("cityID")
        txtCityEnName.Text = GridText("cityEnName")
        txtCityArName.Text = GridText("cityArName")
        Dim countryId As String = GridText("countryID")
        Dim governorateEn As String = GridText("governorateEnName")
        Dim governorateAr As String = GridText("governorateArName")

        SetCountryValue(countryId)
        LoadGovernorateLists(countryId, governorateEn, governorateAr)
        txtCityEnName.Focus()
    End Sub

    ''' <summary>
    ''' Selects a country by code without triggering the country handler. If the code is not in the
    ''' list, or the selected value differs from it ignoring case, the combo is left with no
    ''' selection; any error while selecting also clears it.
    ''' </summary>
    Private Sub SetCountryValue(countryId As String)
        countryId = NormalizeText(countryId)
        Dim oldBinding = _isBinding
        _isBinding = True
        Try
            If countryId = String.Empty Then
                cmbCountry.SelectedIndex = -1
                cmbCountry.Text = String.Empty
            Else
                cmbCountry.SelectedValue = countryId
                If cmbCountry.SelectedValue Is Nothing OrElse Not String.Equals(cmbCountry.SelectedValue.ToString(), countryId, StringComparison.OrdinalIgnoreCase) Then
                    cmbCountry.SelectedIndex = -1
                End If
            End If
        Catch
            cmbCountry.SelectedIndex = -1
        Finally
            _isBinding = oldBinding
        End Try
    End Sub

    ''' <summary>
    ''' Reads the named column from the selected data row rather than the combo's Text, so only list
    ''' items yield a value.
    ''' </summary>
    Private Function GetGovernorateText(combo As ComboBox, columnName As String) As String
        Dim row As DataRowView = TryCast(combo.SelectedItem, DataRowView)
        If row Is Nothing Then Return String.Empty
        Return RowText(row, columnName)
    End Function

    ''' <summary>
    ''' A missing column, null or DBNull returns an empty string; other values come back trimmed.
    ''' </summary>
    Private Function RowText(row As DataRowView, columnName As String) As String
        If row Is Nothing OrElse Not row.Row.Table.Columns.Contains(columnName) Then Return String.Empty
        Dim value = row(columnName)
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return value.ToString().Trim()
    End Function

    ''' <summary>
    ''' Produces the same "country|English|Arabic" shape as the SQL keys, for example ("AA",
    ''' "North", "North") gives "AA|North|North", so added rows can be found and synchronized like
    ''' queried ones.
    ''' </summary>
    Private Function BuildGovernorateKey(countryId As String, governorateEn As String, governorateAr As String) As String
        Return NormalizeText(countryId) & "|" & NormalizeText(governorateEn) & "|" & NormalizeText(governorateAr)
    End Function

    Private Function NormalizeText(value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Returns the raw cell text without trimming, unlike RowText; missing rows, missing columns,
    ''' null and DBNull give an empty string.
    ''' </summary>
    Private Function GridText(columnName As String) As String
        If DataGridView1.CurrentRow Is Nothing Then Return String.Empty
        If Not DataGridView1.Columns.Contains(columnName) Then Return String.Empty
        Dim value = DataGridView1.CurrentRow.Cells(columnName).Value
        If value Is Nothing OrElse value Is DBNull.Value Then Return String.Empty
        Return value.ToString()
    End Function

    ''' <summary>
    ''' Empty or non-numeric text yields 0, which SaveCity treats as a new record and DeleteCity
    ''' refuses.
    ''' </summary>
    Private Function GetCurrentCityId() As Integer
        Dim value As Integer
        If Integer.TryParse(txtCityId.Text.Trim(), value) Then Return value
        Return 0
    End Function

    ''' <summary>
    ''' Returns the selected country code, or empty when nothing is selected or the combo still
    ''' returns the whole row instead of a key.
    ''' </summary>
    Private Function GetEditCountry() As String
        If cmbCountry.SelectedValue IsNot Nothing AndAlso Not TypeOf cmbCountry.SelectedValue Is DataRowView Then
            Return cmbCountry.SelectedValue.ToString().Trim()
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' The filter's "All" row has an empty countryID, so it yields an empty string, which FillGrid
    ''' treats as no country condition.
    ''' </summary>
    Private Function GetFilterCountry() As String
        If cmbCountryFilter.SelectedValue IsNot Nothing AndAlso Not TypeOf cmbCountryFilter.SelectedValue Is DataRowView Then
            Return cmbCountryFilter.SelectedValue.ToString().Trim()
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Applies language-dependent texts, label alignment and reading direction. Country combos
    ''' follow the UI language, while the English governorate combo is always left-to-right and the
    ''' Arabic one always right-to-left.
    ''' </summary>
    Private Sub ApplyFormRulesLayoutStyle()
        Dim arabic As Boolean = IsArabicUi()
        Dim snug As ContentAlignment = If(arabic, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        Dim textDirection As RightToLeft = If(arabic, RightToLeft.Yes, RightToLeft.No)

        Text = UiText("City Master", "إعداد المدن")
        GroupBox1.Text = UiText("City Info.", "بيانات المدينة")
        btnNew.Text = UiText("New", "جديد")
        btnSave.Text = UiText("Save", "حفظ")
        btnDelete.Text = UiText("Delete", "حذف")
        btnClose.Text = UiText("Close", "إغلاق")

        lblCityId.Text = UiText("City ID", "رقم المدينة")
        lblCountry.Text = UiText("Country *", "الدولة *")
        lblCityEnName.Text = UiText("English City *", "اسم المدينة بالإنجليزية *")
        lblCityArName.Text = UiText("Arabic City", "اسم المدينة بالعربية")
        lblGovernorateEnName.Text = UiText("Governorate (En)", "المحافظة بالإنجليزية")
        lblGovernorateArName.Text = UiText("Governorate (Ar)", "المحافظة بالعربية")
        lblSearch.Text = UiText("Search", "بحث")
        lblCountryFilter.Text = UiText("Country", "الدولة")

        For Each labelControl In {lblCityId, lblCountry, lblCityEnName, lblCityArName, lblGovernorateEnName, lblGovernorateArName, lblSearch, lblCountryFilter}
            labelControl.TextAlign = snug
            labelControl.AutoEllipsis = True
            labelControl.Margin = New Padding(3, 0, 8, 0)
        Next

        For Each textBoxControl In {txtCityId, txtCityEnName, txtCityArName, txtSearch}
            textBoxControl.MinimumSize = New Size(100, 24)
            textBoxControl.Margin = New Padding(3, 8, 10, 3)
        Next

        For Each comboControl In {cmbCountry, cmbGovernorateEnName, cmbGovernorateArName, cmbCountryFilter}
            comboControl.MinimumSize = New Size(120, 24)
        Next

        cmbCountry.RightToLeft = textDirection
        cmbGovernorateEnName.RightToLeft = RightToLeft.No
        cmbGovernorateArName.RightToLeft = RightToLeft.Yes
        cmbCountryFilter.RightToLeft = textDirection
        cmbCountry.AccessibleName = UiText("Country", "الدولة")
        cmbGovernorateEnName.AccessibleName = UiText("Governorate English", "المحافظة بالإنجليزية")
        cmbGovernorateArName.AccessibleName = UiText("Governorate Arabic", "المحافظة بالعربية")
        cmbGovernorateEnName.AccessibleDescription = UiText("Governorates are loaded after selecting a country.", "يتم تحميل المحافظات بعد اختيار الدولة.")
        cmbGovernorateArName.AccessibleDescription = cmbGovernorateEnName.AccessibleDescription
        txtSearch.AccessibleName = UiText("Search cities", "بحث المدن")
        txtSearch.AccessibleDescription = UiText("Filters by city ID, English or Arabic city, country code, country name, and governorate.", "بحث برقم المدينة أو اسم المدينة بالإنجليزية أو العربية أو كود الدولة أو اسم الدولة أو المحافظة.")
        cmbCountryFilter.AccessibleName = UiText("Country filter", "تصفية الدولة")

        DataGridView1.EnableHeadersVisualStyles = False
        DataGridView1.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(238, 241, 245)
        DataGridView1.ColumnHeadersDefaultCellStyle.ForeColor = Color.Black
        DataGridView1.DefaultCellStyle.SelectionBackColor = Color.FromArgb(220, 236, 252)
        DataGridView1.DefaultCellStyle.SelectionForeColor = Color.Black
        DataGridView1.RowTemplate.Height = 26
    End Sub

    Private Function UiText(englishText As String, arabicText As String) As String
        ' Chooses between the two texts on each call by calling IsArabicUi.
        Return If(IsArabicUi(), arabicText, englishText)
    End Function

    Private Function CurrentCountryDisplayMember() As String
        ' Must match the country column aliases in LoadCountryLists, because the result is used
        ' both as the combos' DisplayMember and in that query's ORDER BY.
        Return If(IsArabicUi(), "countryArName", "countryEnName")
    End Function

    Private Function IsArabicUi() As Boolean
        ' Treated as Arabic when the selected language is Arabic or when
        ' default_language_master_id is anything other than 1.
        Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic OrElse
               Code.default_language_master_id <> 1
    End Function

    Private Sub EnsureConnectionOpen(cn As SqlConnection)
        ' A null connection raises an error that the caller's handler reports; an already open
        ' connection is left as is.
        If cn Is Nothing Then Throw New InvalidOperationException("Database connection is not available.")
        If cn.State <> ConnectionState.Open Then cn.Open()
    End Sub

    Private Sub ShowError(actionName As String, ex As Exception)
        ' Reports the failed action's name together with the exception message; each calling
        ' method's Catch block routes its errors here.
        Code.MsgBox(actionName & ": " & ex.Message, "City Master", MsgBoxStyle.OkOnly,
                    MsgBoxStyle.Critical,
                    MsgBoxStyle.OkOnly)
    End Sub
End Class
