' Manages modifier groups in a Windows form. It lists groups in one grid and the headers of the
' current group in another, and it edits groups and headers through dialog forms. It also moves
' the three modifier tables (groups, headers and details) to and from an indented JSON package.
' Export reads each table in id order over one connection and then writes the file as UTF-8
' without a byte order mark. Import runs inside one SQL transaction in a fixed order (groups, then
' headers, then details) because each level rewrites its parent ids through a map of file id to
' database id built by the level before it. Matching rows are reused and the rest are inserted
' with new identities; no existing row is updated, and the Shared import and export functions
' report progress through a delegate that the form points at its own progress-bar method.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json

Public Class frmModifiers
    ''' <summary>
    ''' Set by LoadHeadersOnce while a header reload runs, so a nested call made during that reload
    ''' returns at once instead of querying again.
    ''' </summary>
    Private _loadingHeaders As Boolean = False

#Region "Modifier JSON Import/Export"

    ''' <summary>
    ''' Signature shared by UpdateModifierJsonProgress and the progress argument of the Shared
    ''' export and import functions. It lets those functions report a percent and a status text
    ''' without holding a reference to the form; passing Nothing turns reporting off.
    ''' </summary>
    Private Delegate Sub ModifierProgressCallback(ByVal percent As Integer, ByVal message As String)

    ''' <summary>
    ''' Root object of the JSON file, and its property names are the exact JSON keys. Renaming a
    ''' property changes the key written on export, and a file that uses the old key is then read
    ''' with that property left empty. Import uses only the three lists.
    ''' </summary>
    Private Class ModifierJsonPackage
        Public Property schema_version As Integer
        Public Property exported_at As DateTime
        Public Property source As String
        ''' <summary>
        ''' A list absent from the JSON deserializes as Nothing, and ImportModifierPackage replaces
        ''' it with an empty list before use.
        ''' </summary>
        Public Property pos_modifier_groups As List(Of ModifierGroupJsonRow)
        Public Property pos_modifier_header As List(Of ModifierHeaderJsonRow)
        Public Property pos_modifier_details As List(Of ModifierDetailJsonRow)
    End Class

    ''' <summary>
    ''' One row of dbo.pos_modifier_groups as written to or read from JSON. Every value is nullable,
    ''' so a NULL column or an absent JSON key becomes Nothing rather than a default such as 0.
    ''' </summary>
    Private Class ModifierGroupJsonRow
        ''' <summary>
        ''' On import this id is only a lookup key into the target table and a key of the group id
        ''' map; it is never written as the new row's id.
        ''' </summary>
        Public Property modifire_group_id As Integer?
        Public Property modifire_group_en_name As String
        Public Property modifire_group_ar_name As String
        Public Property modifiy_date As Date?
        Public Property auto_popup As Integer?
    End Class

    ''' <summary>
    ''' One row of dbo.pos_modifier_header in the JSON package, with the same nullable convention as
    ''' the group row.
    ''' </summary>
    Private Class ModifierHeaderJsonRow
        Public Property pos_modifier_id As Integer?
        Public Property pos_modifier_en_name As String
        Public Property pos_modifier_ar_name As String
        Public Property pos_modifier_print_en_name As String
        Public Property pos_modifier_print_ar_name As String
        Public Property modifiy_date As Date?
        ''' <summary>
        ''' This is the group id on the file side. Import translates it through the group id map
        ''' before comparing or storing it, so the raw number never reaches the database.
        ''' </summary>
        Public Property modifire_group_id As Integer?
        Public Property singleChoice As Integer?
    End Class

    ''' <summary>
    ''' One row of dbo.pos_modifier_details in the JSON package. Numeric columns travel as Double
    ''' whatever their SQL type.
    ''' </summary>
    Private Class ModifierDetailJsonRow
        Public Property pos_modifier_item_id As Integer?
        ''' <summary>
        ''' Header id on the file side, translated through the header id map. A detail whose header
        ''' cannot be mapped is counted as an orphan and not inserted.
        ''' </summary>
        Public Property pos_modifier_id As Integer?
        Public Property itemCode As String
        Public Property qty As Double?
        Public Property barcode As String
        Public Property factor As Double?
        Public Property min_qty As Double?
        Public Property max_qty As Double?
        Public Property price As Double?
        Public Property modifiy_date As Date?
        Public Property caption_en_name As String
        Public Property caption_ar_name As String
    End Class

    ''' <summary>
    ''' Snapshot of a group already in the database, or of one inserted earlier in the same import,
    ''' used only for matching. Id is non-nullable because it comes either from the id column or
    ''' from the insert's OUTPUT value.
    ''' </summary>
    Private Class ExistingModifierGroup
        Public Property Id As Integer
        Public Property EnglishName As String
        Public Property ArabicName As String
        Public Property AutoPopup As Integer?
    End Class

    ''' <summary>
    ''' Snapshot of an existing or just-inserted header, used for the id match and for the content
    ''' index; GroupId holds a database id, never a file id.
    ''' </summary>
    Private Class ExistingModifierHeader
        Public Property Id As Integer
        Public Property EnglishName As String
        Public Property ArabicName As String
        Public Property PrintEnglishName As String
        Public Property PrintArabicName As String
        Public Property GroupId As Integer?
        Public Property SingleChoice As Integer?
    End Class

    ''' <summary>
    ''' Snapshot of an existing or just-inserted detail; HeaderId holds a database header id and the
    ''' other fields feed the content key.
    ''' </summary>
    Private Class ExistingModifierDetail
        Public Property Id As Integer
        Public Property HeaderId As Integer?
        Public Property ItemCode As String
        Public Property Qty As Double?
        Public Property Barcode As String
        Public Property Factor As Double?
        Public Property MinQty As Double?
        Public Property MaxQty As Double?
        Public Property Price As Double?
        Public Property CaptionEnglishName As String
        Public Property CaptionArabicName As String
    End Class

    ''' <summary>
    ''' Row counts per table written by ExportModifierPackage, shown to the user when the export
    ''' ends.
    ''' </summary>
    Private Class ModifierExportResult
        Public Property GroupCount As Integer
        Public Property HeaderCount As Integer
        Public Property DetailCount As Integer
    End Class

    ''' <summary>
    ''' Counters filled by the Resolve functions and by ImportModifierPackage. For groups and
    ''' headers, inserted plus reused equals the rows processed at that level; for details, orphans
    ''' make up the rest of the total.
    ''' </summary>
    Private Class ModifierImportResult
        Public Property GroupsInserted As Integer
        Public Property GroupsReused As Integer
        Public Property HeadersInserted As Integer
        Public Property HeadersReused As Integer
        Public Property DetailsInserted As Integer
        Public Property DetailsReused As Integer
        Public Property OrphanDetailsSkipped As Integer
    End Class

    ''' <summary>
    ''' Disables both JSON buttons first so that clicks processed by Application.DoEvents during the
    ''' long operation cannot start a second export or import. The buttons and cursor are restored
    ''' in the Finally blocks of the click handlers, not here.
    ''' </summary>
    Private Sub BeginModifierJsonOperation(ByVal message As String)
        SetModifierJsonButtonsEnabled(False)
        Me.UseWaitCursor = True
        UpdateModifierJsonProgress(0, message)
    End Sub

    ''' <summary>
    ''' Only moves the bar to 100 with a final message. It runs on both success and failure paths
    ''' and re-enables nothing.
    ''' </summary>
    Private Sub CompleteModifierJsonOperation(ByVal message As String)
        UpdateModifierJsonProgress(100, message)
    End Sub

    Private Sub SetModifierJsonButtonsEnabled(ByVal enabled As Boolean)
        If btnExportModifiersJson IsNot Nothing Then btnExportModifiersJson.Enabled = enabled
        If btnImportModifiersJson IsNot Nothing Then btnImportModifiersJson.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Progress sink for export and import. That work runs synchronously on the UI thread, so each
    ''' update forces its own repaint.
    ''' </summary>
    Private Sub UpdateModifierJsonProgress(ByVal percent As Integer, ByVal message As String)
        ' When called from another thread, the same method is re-run on the UI thread through the
        ' delegate, and the calling thread waits for it to finish.
        If Me.InvokeRequired Then
            Me.Invoke(New ModifierProgressCallback(AddressOf UpdateModifierJsonProgress), percent, message)
            Return
        End If

        ' Clamps out-of-range input, for example -5 to 0 and 140 to 100, because setting a
        ' progress bar Value outside its range throws.
        If percent < 0 Then percent = 0
        If percent > 100 Then percent = 100

        If tspModifierProgress IsNot Nothing Then
            tspModifierProgress.Value = percent
        End If

        If lblModifierProgress IsNot Nothing Then
            ' A blank or Nothing message falls back to a generic text, so the label is not left
            ' empty.
            lblModifierProgress.Text = If(String.IsNullOrWhiteSpace(message), "Processing...", message)
        End If

        ' Refresh paints the strip and DoEvents pumps pending messages, which lets the bar move
        ' while the calling loop still holds the UI thread. It also lets queued input run, which
        ' is why the buttons are disabled beforehand.
        ToolStrip1.Refresh()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Builds the whole package in memory and only then writes the file, so a database failure
    ''' throws before the file is touched. Throws ArgumentException for a blank path.
    ''' </summary>
    Private Shared Function ExportModifierPackage(ByVal filePath As String, ByVal progress As ModifierProgressCallback) As ModifierExportResult
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("Export file path is required.")
        End If

        If progress IsNot Nothing Then
            progress(3, "Opening database connection...")
        End If

        Dim result As New ModifierExportResult()
        ' schema_version is fixed at 1 and exported_at uses local time. ImportModifierPackage
        ' reads neither these two fields nor source.
        Dim exportPackage As New ModifierJsonPackage() With {
            .schema_version = 1,
            .exported_at = DateTime.Now,
            .source = "Max Retail 2026 Modifiers Master"
        }

        ' One connection serves all three reads. The progress steps 3, 35, 65 and 85 mark each
        ' table as finished, leaving 85 to 100 for serializing and saving.
        Using con As SqlConnection = GetConnection(60)
            exportPackage.pos_modifier_groups = LoadModifierGroupRows(con)
            result.GroupCount = exportPackage.pos_modifier_groups.Count

            If progress IsNot Nothing Then
                progress(35, "Modifier groups exported: " & result.GroupCount.ToString())
            End If

            exportPackage.pos_modifier_header = LoadModifierHeaderRows(con)
            result.HeaderCount = exportPackage.pos_modifier_header.Count

            If progress IsNot Nothing Then
                progress(65, "Modifier headers exported: " & result.HeaderCount.ToString())
            End If

            exportPackage.pos_modifier_details = LoadModifierDetailRows(con)
            result.DetailCount = exportPackage.pos_modifier_details.Count

            If progress IsNot Nothing Then
                progress(85, "Modifier details exported: " & result.DetailCount.ToString())
            End If
        End Using

        ' Serialization happens after the Using block has disposed the connection, so the database
        ' is not held while the file is written.
        Dim json As String = JsonConvert.SerializeObject(exportPackage, Formatting.Indented)
        ' UTF8Encoding(False) writes UTF-8 without a byte order mark. The import reads with
        ' Encoding.UTF8, which reads such a file the same as one with a mark.
        File.WriteAllText(filePath, json, New UTF8Encoding(False))

        If progress IsNot Nothing Then
            progress(100, "JSON file saved")
        End If

        Return result
    End Function

    ''' <summary>
    ''' Reconciles the package with the current database inside one transaction. Every lookup and
    ''' insert uses the same connection and transaction, and any exception rolls all of it back, so
    ''' either the whole file is applied or none of it.
    ''' </summary>
    Private Shared Function ImportModifierPackage(ByVal filePath As String, ByVal progress As ModifierProgressCallback) As ModifierImportResult
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("Import file path is required.")
        End If

        ' Checked before opening a connection, so a bad path fails without touching the database.
        If Not File.Exists(filePath) Then
            Throw New FileNotFoundException("Import file was not found.", filePath)
        End If

        If progress IsNot Nothing Then
            progress(3, "Reading JSON file...")
        End If

        ' A file containing only the JSON literal null yields Nothing and is rejected here;
        ' malformed JSON makes the deserializer throw before this check.
        Dim package As ModifierJsonPackage = JsonConvert.DeserializeObject(Of ModifierJsonPackage)(File.ReadAllText(filePath, Encoding.UTF8))
        If package Is Nothing Then
            Throw New InvalidDataException("The selected file is not a valid modifiers JSON package.")
        End If

        ' Absent lists become empty ones, so the loops below run zero times instead of failing on
        ' Nothing.
        If package.pos_modifier_groups Is Nothing Then package.pos_modifier_groups = New List(Of ModifierGroupJsonRow)()
        If package.pos_modifier_header Is Nothing Then package.pos_modifier_header = New List(Of ModifierHeaderJsonRow)()
        If package.pos_modifier_details Is Nothing Then package.pos_modifier_details = New List(Of ModifierDetailJsonRow)()

        Dim result As New ModifierImportResult()

        Using con As SqlConnection = GetConnection(60)
            Using tr As SqlTransaction = con.BeginTransaction()
                Try
                    ' Existing groups are read inside the transaction. Rows inserted during the
                    ' import are added to these dictionaries by the Register helpers, so a
                    ' duplicate later in the file reuses the row just inserted.
                    Dim existingGroupsById As Dictionary(Of Integer, ExistingModifierGroup) = LoadExistingModifierGroups(con, tr)
                    Dim groupIdsByName As Dictionary(Of String, Integer) = BuildGroupNameIndex(existingGroupsById.Values)
                    ' Maps a group id from the file to the database id that row was resolved to;
                    ' header rows are translated through it.
                    Dim groupIdMap As New Dictionary(Of Integer, Integer)()
                    ' Math.Max keeps the divisor at least 1 for ReportScaledProgress; with an
                    ' empty list the loop never runs and the value goes unused.
                    Dim totalGroups As Integer = Math.Max(package.pos_modifier_groups.Count, 1)
                    Dim groupCounter As Integer = 0

                    For Each groupRow As ModifierGroupJsonRow In package.pos_modifier_groups
                        Dim mappedGroupId As Integer = ResolveImportedGroup(groupRow, existingGroupsById, groupIdsByName, con, tr, result)
                        ' Only the first row with a given file id is recorded. A later row with
                        ' the same id is still resolved and may insert, but headers pointing at
                        ' that id follow the first row's result. A row without an id is resolved
                        ' but cannot be referenced by headers.
                        If groupRow.modifire_group_id.HasValue AndAlso Not groupIdMap.ContainsKey(groupRow.modifire_group_id.Value) Then
                            groupIdMap.Add(groupRow.modifire_group_id.Value, mappedGroupId)
                        End If
                        groupCounter += 1
                        ' Groups fill 5 to 35 percent. For example, the 3rd of 10 groups reports 5
                        ' + 0.3 × 30 = 14.
                        ReportScaledProgress(progress, groupCounter, totalGroups, 5, 35, "Importing modifier groups")
                    Next

                    ' Headers start only after every group is resolved, because header matching
                    ' compares mapped group ids and so needs the complete group map.
                    Dim existingHeadersById As Dictionary(Of Integer, ExistingModifierHeader) = LoadExistingModifierHeaders(con, tr)
                    Dim headerIdsByContent As Dictionary(Of String, Integer) = BuildHeaderContentIndex(existingHeadersById.Values)
                    Dim headerIdMap As New Dictionary(Of Integer, Integer)()
                    Dim totalHeaders As Integer = Math.Max(package.pos_modifier_header.Count, 1)
                    Dim headerCounter As Integer = 0

                    For Each headerRow As ModifierHeaderJsonRow In package.pos_modifier_header
                        ' A header whose group id is missing, or is absent from the groups in the
                        ' file, gets Nothing here. It is then matched and inserted with a NULL
                        ' group.
                        Dim mappedGroupId As Integer? = MapNullableId(headerRow.modifire_group_id, groupIdMap)
                        Dim mappedHeaderId As Integer = ResolveImportedHeader(headerRow, mappedGroupId, existingHeadersById, headerIdsByContent, con, tr, result)
                        ' Same first-wins rule as for groups: details that reference this file
                        ' header id follow the first header row that carried it.
                        If headerRow.pos_modifier_id.HasValue AndAlso Not headerIdMap.ContainsKey(headerRow.pos_modifier_id.Value) Then
                            headerIdMap.Add(headerRow.pos_modifier_id.Value, mappedHeaderId)
                        End If
                        headerCounter += 1
                        ReportScaledProgress(progress, headerCounter, totalHeaders, 35, 65, "Importing modifier headers")
                    Next

                    ' The detail index is built after all header inserts, over details that
                    ' already exist; those rows can only match through database header ids.
                    Dim existingDetailsById As Dictionary(Of Integer, ExistingModifierDetail) = LoadExistingModifierDetails(con, tr)
                    Dim detailIdsByContent As Dictionary(Of String, Integer) = BuildDetailContentIndex(existingDetailsById.Values)
                    Dim totalDetails As Integer = Math.Max(package.pos_modifier_details.Count, 1)
                    Dim detailCounter As Integer = 0

                    For Each detailRow As ModifierDetailJsonRow In package.pos_modifier_details
                        ' Details are attached only to headers that appeared in this file, since
                        ' the map holds no other ids. A detail is never linked to an existing
                        ' header by its raw file id.
                        Dim mappedHeaderId As Integer? = MapNullableId(detailRow.pos_modifier_id, headerIdMap)

                        If Not mappedHeaderId.HasValue Then
                            ' A detail with no header id, or one pointing at a header missing from
                            ' the file, is counted and dropped rather than inserted with a NULL
                            ' header.
                            result.OrphanDetailsSkipped += 1
                        Else
                            Call ResolveImportedDetail(detailRow, mappedHeaderId.Value, existingDetailsById, detailIdsByContent, con, tr, result)
                        End If

                        detailCounter += 1
                        ' Details fill 65 to 95 percent, leaving the last step for the commit
                        ' message.
                        ReportScaledProgress(progress, detailCounter, totalDetails, 65, 95, "Importing modifier details")
                    Next

                    ' Reached only after all three levels succeed, so the counts returned to the
                    ' caller describe committed work.
                    tr.Commit()

                    If progress IsNot Nothing Then
                        progress(100, "Import committed")
                    End If
                Catch
                    Try
                        tr.Rollback()
                    Catch
                    End Try
                    Throw
                End Try
            End Using
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Reads every group in id order for export. CommandTimeout 0 removes the client-side time
    ''' limit, so large tables are not cut off.
    ''' </summary>
    Private Shared Function LoadModifierGroupRows(ByVal con As SqlConnection) As List(Of ModifierGroupJsonRow)
        Dim items As New List(Of ModifierGroupJsonRow)()
        Const sql As String = "SELECT modifire_group_id, modifire_group_en_name, modifire_group_ar_name, modifiy_date, auto_popup " &
                              "FROM dbo.pos_modifier_groups ORDER BY modifire_group_id"

        Using cmd As New SqlCommand(sql, con)
            cmd.CommandTimeout = 0
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    items.Add(New ModifierGroupJsonRow() With {
                        .modifire_group_id = ReadNullableInteger(rd, "modifire_group_id"),
                        .modifire_group_en_name = ReadNullableString(rd, "modifire_group_en_name"),
                        .modifire_group_ar_name = ReadNullableString(rd, "modifire_group_ar_name"),
                        .modifiy_date = ReadNullableDate(rd, "modifiy_date"),
                        .auto_popup = ReadNullableInteger(rd, "auto_popup")
                    })
                End While
            End Using
        End Using

        Return items
    End Function

    ''' <summary>
    ''' Reads every header in id order for export, keeping modifire_group_id as the source
    ''' database's raw value.
    ''' </summary>
    Private Shared Function LoadModifierHeaderRows(ByVal con As SqlConnection) As List(Of ModifierHeaderJsonRow)
        Dim items As New List(Of ModifierHeaderJsonRow)()
        Const sql As String = "SELECT pos_modifier_id, pos_modifier_en_name, pos_modifier_ar_name, pos_modifier_print_en_name, pos_modifier_print_ar_name, modifiy_date, modifire_group_id, singleChoice " &
                              "FROM dbo.pos_modifier_header ORDER BY pos_modifier_id"

        Using cmd As New SqlCommand(sql, con)
            cmd.CommandTimeout = 0
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    items.Add(New ModifierHeaderJsonRow() With {
                        .pos_modifier_id = ReadNullableInteger(rd, "pos_modifier_id"),
                        .pos_modifier_en_name = ReadNullableString(rd, "pos_modifier_en_name"),
                        .pos_modifier_ar_name = ReadNullableString(rd, "pos_modifier_ar_name"),
                        .pos_modifier_print_en_name = ReadNullableString(rd, "pos_modifier_print_en_name"),
                        .pos_modifier_print_ar_name = ReadNullableString(rd, "pos_modifier_print_ar_name"),
                        .modifiy_date = ReadNullableDate(rd, "modifiy_date"),
                        .modifire_group_id = ReadNullableInteger(rd, "modifire_group_id"),
                        .singleChoice = ReadNullableInteger(rd, "singleChoice")
                    })
                End While
            End Using
        End Using

        Return items
    End Function

    ''' <summary>
    ''' Reads every detail in id order for export, with numeric columns converted to Double through
    ''' ReadNullableDouble.
    ''' </summary>
    Private Shared Function LoadModifierDetailRows(ByVal con As SqlConnection) As List(Of ModifierDetailJsonRow)
        Dim items As New List(Of ModifierDetailJsonRow)()
        Const sql As String = "SELECT pos_modifier_item_id, pos_modifier_id, itemCode, qty, barcode, factor, min_qty, max_qty, price, modifiy_date, caption_en_name, caption_ar_name " &
                              "FROM dbo.pos_modifier_details ORDER BY pos_modifier_item_id"

        Using cmd As New SqlCommand(sql, con)
            cmd.CommandTimeout = 0
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    items.Add(New ModifierDetailJsonRow() With {
                        .pos_modifier_item_id = ReadNullableInteger(rd, "pos_modifier_item_id"),
                        .pos_modifier_id = ReadNullableInteger(rd, "pos_modifier_id"),
                        .itemCode = ReadNullableString(rd, "itemCode"),
                        .qty = ReadNullableDouble(rd, "qty"),
                        .barcode = ReadNullableString(rd, "barcode"),
                        .factor = ReadNullableDouble(rd, "factor"),
                        .min_qty = ReadNullableDouble(rd, "min_qty"),
                        .max_qty = ReadNullableDouble(rd, "max_qty"),
                        .price = ReadNullableDouble(rd, "price"),
                        .modifiy_date = ReadNullableDate(rd, "modifiy_date"),
                        .caption_en_name = ReadNullableString(rd, "caption_en_name"),
                        .caption_ar_name = ReadNullableString(rd, "caption_ar_name")
                    })
                End While
            End Using
        End Using

        Return items
    End Function

    ''' <summary>
    ''' Returns groups keyed by id for the id-then-content match. The command is bound to the import
    ''' transaction, which SqlClient requires for any command on a connection with a pending local
    ''' transaction. Convert.ToInt32 throws on a NULL id.
    ''' </summary>
    Private Shared Function LoadExistingModifierGroups(ByVal con As SqlConnection, ByVal tr As SqlTransaction) As Dictionary(Of Integer, ExistingModifierGroup)
        Dim items As New Dictionary(Of Integer, ExistingModifierGroup)()
        Const sql As String = "SELECT modifire_group_id, modifire_group_en_name, modifire_group_ar_name, auto_popup " &
                              "FROM dbo.pos_modifier_groups ORDER BY modifire_group_id"

        Using cmd As New SqlCommand(sql, con, tr)
            cmd.CommandTimeout = 0
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim item As New ExistingModifierGroup() With {
                        .Id = Convert.ToInt32(rd("modifire_group_id")),
                        .EnglishName = ReadNullableString(rd, "modifire_group_en_name"),
                        .ArabicName = ReadNullableString(rd, "modifire_group_ar_name"),
                        .AutoPopup = ReadNullableInteger(rd, "auto_popup")
                    }
                    ' Indexer assignment instead of Add, so a repeated id replaces the earlier
                    ' entry rather than throwing.
                    items(item.Id) = item
                End While
            End Using
        End Using

        Return items
    End Function

    ''' <summary>
    ''' Same pattern as the group loader. GroupId stays nullable here because a header may have no
    ''' group.
    ''' </summary>
    Private Shared Function LoadExistingModifierHeaders(ByVal con As SqlConnection, ByVal tr As SqlTransaction) As Dictionary(Of Integer, ExistingModifierHeader)
        Dim items As New Dictionary(Of Integer, ExistingModifierHeader)()
        Const sql As String = "SELECT pos_modifier_id, pos_modifier_en_name, pos_modifier_ar_name, pos_modifier_print_en_name, pos_modifier_print_ar_name, modifire_group_id, singleChoice " &
                              "FROM dbo.pos_modifier_header ORDER BY pos_modifier_id"

        Using cmd As New SqlCommand(sql, con, tr)
            cmd.CommandTimeout = 0
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim item As New ExistingModifierHeader() With {
                        .Id = Convert.ToInt32(rd("pos_modifier_id")),
                        .EnglishName = ReadNullableString(rd, "pos_modifier_en_name"),
                        .ArabicName = ReadNullableString(rd, "pos_modifier_ar_name"),
                        .PrintEnglishName = ReadNullableString(rd, "pos_modifier_print_en_name"),
                        .PrintArabicName = ReadNullableString(rd, "pos_modifier_print_ar_name"),
                        .GroupId = ReadNullableInteger(rd, "modifire_group_id"),
                        .SingleChoice = ReadNullableInteger(rd, "singleChoice")
                    }
                    items(item.Id) = item
                End While
            End Using
        End Using

        Return items
    End Function

    ''' <summary>
    ''' Same pattern for details; the modifiy_date column is not read because it takes no part in
    ''' matching.
    ''' </summary>
    Private Shared Function LoadExistingModifierDetails(ByVal con As SqlConnection, ByVal tr As SqlTransaction) As Dictionary(Of Integer, ExistingModifierDetail)
        Dim items As New Dictionary(Of Integer, ExistingModifierDetail)()
        Const sql As String = "SELECT pos_modifier_item_id, pos_modifier_id, itemCode, qty, barcode, factor, min_qty, max_qty, price, caption_en_name, caption_ar_name " &
                              "FROM dbo.pos_modifier_details ORDER BY pos_modifier_item_id"

        Using cmd As New SqlCommand(sql, con, tr)
            cmd.CommandTimeout = 0
            Using rd As SqlDataReader = cmd.ExecuteReader()
                While rd.Read()
                    Dim item As New ExistingModifierDetail() With {
                        .Id = Convert.ToInt32(rd("pos_modifier_item_id")),
                        .HeaderId = ReadNullableInteger(rd, "pos_modifier_id"),
                        .ItemCode = ReadNullableString(rd, "itemCode"),
                        .Qty = ReadNullableDouble(rd, "qty"),
                        .Barcode = ReadNullableString(rd, "barcode"),
                        .Factor = ReadNullableDouble(rd, "factor"),
                        .MinQty = ReadNullableDouble(rd, "min_qty"),
                        .MaxQty = ReadNullableDouble(rd, "max_qty"),
                        .Price = ReadNullableDouble(rd, "price"),
                        .CaptionEnglishName = ReadNullableString(rd, "caption_en_name"),
                        .CaptionArabicName = ReadNullableString(rd, "caption_ar_name")
                    }
                    items(item.Id) = item
                End While
            End Using
        End Using

        Return items
    End Function

    ''' <summary>
    ''' Resolves one group row to a database id in three steps. It reuses the row with the same id
    ''' if its names and auto_popup also match, otherwise any row whose normalized name pair
    ''' matches, and otherwise it inserts. Example: the file has id 7 named Sauces while database id
    ''' 7 is named Sizes; the id step fails, and if no group is named Sauces a new group is inserted
    ''' and 7 maps to its id.
    ''' </summary>
    Private Shared Function ResolveImportedGroup(ByVal row As ModifierGroupJsonRow, ByVal groupsById As Dictionary(Of Integer, ExistingModifierGroup), ByVal groupIdsByName As Dictionary(Of String, Integer), ByVal con As SqlConnection, ByVal tr As SqlTransaction, ByVal result As ModifierImportResult) As Integer
        If row Is Nothing Then
            Throw New InvalidDataException("Modifier group row is empty.")
        End If

        If row.modifire_group_id.HasValue AndAlso groupsById.ContainsKey(row.modifire_group_id.Value) Then
            Dim existing As ExistingModifierGroup = groupsById(row.modifire_group_id.Value)
            ' An id match alone does not reuse the row, because the same number can name a
            ' different group in this database. A content mismatch falls through to the name step
            ' instead of updating the existing row.
            If GroupMatches(existing, row) Then
                result.GroupsReused += 1
                Return existing.Id
            End If
        End If

        ' The name key ignores auto_popup, so a group with the same names but a different popup
        ' flag is reused here even though the id step rejected it.
        Dim nameKey As String = BuildGroupNameKey(row.modifire_group_en_name, row.modifire_group_ar_name)
        If Not String.IsNullOrWhiteSpace(nameKey) AndAlso groupIdsByName.ContainsKey(nameKey) Then
            result.GroupsReused += 1
            Return groupIdsByName(nameKey)
        End If

        ' The new row is registered at once, so later rows in the same file with the same names
        ' reuse it instead of inserting again.
        Dim newId As Integer = InsertModifierGroup(row, con, tr)
        RegisterGroup(groupsById, groupIdsByName, New ExistingModifierGroup() With {
            .Id = newId,
            .EnglishName = row.modifire_group_en_name,
            .ArabicName = row.modifire_group_ar_name,
            .AutoPopup = row.auto_popup
        })

        result.GroupsInserted += 1
        Return newId
    End Function

    ''' <summary>
    ''' Same three-step resolution as for groups. The content key includes the mapped group id, all
    ''' four names and singleChoice, so identical names under a different group count as a different
    ''' header.
    ''' </summary>
    Private Shared Function ResolveImportedHeader(ByVal row As ModifierHeaderJsonRow, ByVal mappedGroupId As Integer?, ByVal headersById As Dictionary(Of Integer, ExistingModifierHeader), ByVal headerIdsByContent As Dictionary(Of String, Integer), ByVal con As SqlConnection, ByVal tr As SqlTransaction, ByVal result As ModifierImportResult) As Integer
        If row Is Nothing Then
            Throw New InvalidDataException("Modifier header row is empty.")
        End If

        ' Matching uses the mapped group id, so a header whose group received a new id on insert
        ' does not match its same-numbered row here.
        If row.pos_modifier_id.HasValue AndAlso headersById.ContainsKey(row.pos_modifier_id.Value) Then
            Dim existing As ExistingModifierHeader = headersById(row.pos_modifier_id.Value)
            If HeaderMatches(existing, row, mappedGroupId) Then
                result.HeadersReused += 1
                Return existing.Id
            End If
        End If

        ' A blank content key, which an all-empty header produces, skips this step and goes
        ' straight to insert.
        Dim contentKey As String = BuildHeaderContentKey(mappedGroupId, row.pos_modifier_en_name, row.pos_modifier_ar_name, row.pos_modifier_print_en_name, row.pos_modifier_print_ar_name, row.singleChoice)
        If Not String.IsNullOrWhiteSpace(contentKey) AndAlso headerIdsByContent.ContainsKey(contentKey) Then
            result.HeadersReused += 1
            Return headerIdsByContent(contentKey)
        End If

        Dim newId As Integer = InsertModifierHeader(row, mappedGroupId, con, tr)
        RegisterHeader(headersById, headerIdsByContent, New ExistingModifierHeader() With {
            .Id = newId,
            .EnglishName = row.pos_modifier_en_name,
            .ArabicName = row.pos_modifier_ar_name,
            .PrintEnglishName = row.pos_modifier_print_en_name,
            .PrintArabicName = row.pos_modifier_print_ar_name,
            .GroupId = mappedGroupId,
            .SingleChoice = row.singleChoice
        })

        result.HeadersInserted += 1
        Return newId
    End Function

    ''' <summary>
    ''' Same resolution as for headers but returns nothing, because no later level references
    ''' details; a reused detail leaves the database unchanged. Content covers the mapped header id,
    ''' item code, barcode, the five numeric fields and both captions.
    ''' </summary>
    Private Shared Sub ResolveImportedDetail(ByVal row As ModifierDetailJsonRow, ByVal mappedHeaderId As Integer, ByVal detailsById As Dictionary(Of Integer, ExistingModifierDetail), ByVal detailIdsByContent As Dictionary(Of String, Integer), ByVal con As SqlConnection, ByVal tr As SqlTransaction, ByVal result As ModifierImportResult)
        If row Is Nothing Then
            Throw New InvalidDataException("Modifier detail row is empty.")
        End If

        If row.pos_modifier_item_id.HasValue AndAlso detailsById.ContainsKey(row.pos_modifier_item_id.Value) Then
            Dim existing As ExistingModifierDetail = detailsById(row.pos_modifier_item_id.Value)
            If DetailMatches(existing, row, mappedHeaderId) Then
                result.DetailsReused += 1
                Return
            End If
        End If

        ' Numbers enter the key as formatted text, so 2 and 2.0 both give 2, while values that
        ' differ only beyond twelve decimal places produce the same key.
        Dim contentKey As String = BuildDetailContentKey(mappedHeaderId, row.itemCode, row.qty, row.barcode, row.factor, row.min_qty, row.max_qty, row.price, row.caption_en_name, row.caption_ar_name)
        If Not String.IsNullOrWhiteSpace(contentKey) AndAlso detailIdsByContent.ContainsKey(contentKey) Then
            result.DetailsReused += 1
            Return
        End If

        ' Inserted details are registered too, so an identical detail later in the same file is
        ' counted as reused.
        Dim newId As Integer = InsertModifierDetail(row, mappedHeaderId, con, tr)
        RegisterDetail(detailsById, detailIdsByContent, New ExistingModifierDetail() With {
            .Id = newId,
            .HeaderId = mappedHeaderId,
            .ItemCode = row.itemCode,
            .Qty = row.qty,
            .Barcode = row.barcode,
            .Factor = row.factor,
            .MinQty = row.min_qty,
            .MaxQty = row.max_qty,
            .Price = row.price,
            .CaptionEnglishName = row.caption_en_name,
            .CaptionArabicName = row.caption_ar_name
        })

        result.DetailsInserted += 1
    End Sub

    ''' <summary>
    ''' Inserts one group and returns the database-assigned id from OUTPUT INSERTED, which
    ''' ExecuteScalar reads as the single result value; the file's id is not sent. COALESCE keeps
    ''' the file's modifiy_date when present and uses server time when it is missing.
    ''' </summary>
    Private Shared Function InsertModifierGroup(ByVal row As ModifierGroupJsonRow, ByVal con As SqlConnection, ByVal tr As SqlTransaction) As Integer
        Const sql As String = "INSERT INTO dbo.pos_modifier_groups (modifire_group_en_name, modifire_group_ar_name, modifiy_date, auto_popup) " &
                              "OUTPUT INSERTED.modifire_group_id VALUES (@en, @ar, COALESCE(@modifiedDate, GETDATE()), @autoPopup)"

        Using cmd As New SqlCommand(sql, con, tr)
            ' Size -1 declares nvarchar(max), so the parameter length does not depend on the
            ' value.
            AddTextParameter(cmd, "@en", row.modifire_group_en_name, True, -1)
            AddTextParameter(cmd, "@ar", row.modifire_group_ar_name, True, -1)
            AddNullableDateParameter(cmd, "@modifiedDate", row.modifiy_date)
            AddNullableIntegerParameter(cmd, "@autoPopup", row.auto_popup)

            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Inserts one header under the already-mapped group id, which may be Nothing and then becomes
    ''' NULL, and returns the new id from OUTPUT INSERTED.
    ''' </summary>
    Private Shared Function InsertModifierHeader(ByVal row As ModifierHeaderJsonRow, ByVal mappedGroupId As Integer?, ByVal con As SqlConnection, ByVal tr As SqlTransaction) As Integer
        Const sql As String = "INSERT INTO dbo.pos_modifier_header (pos_modifier_en_name, pos_modifier_ar_name, pos_modifier_print_en_name, pos_modifier_print_ar_name, modifiy_date, modifire_group_id, singleChoice) " &
                              "OUTPUT INSERTED.pos_modifier_id VALUES (@en, @ar, @printEn, @printAr, COALESCE(@modifiedDate, GETDATE()), @groupId, @singleChoice)"

        Using cmd As New SqlCommand(sql, con, tr)
            AddTextParameter(cmd, "@en", row.pos_modifier_en_name, True, -1)
            AddTextParameter(cmd, "@ar", row.pos_modifier_ar_name, True, -1)
            AddTextParameter(cmd, "@printEn", row.pos_modifier_print_en_name, True, -1)
            AddTextParameter(cmd, "@printAr", row.pos_modifier_print_ar_name, True, -1)
            AddNullableDateParameter(cmd, "@modifiedDate", row.modifiy_date)
            AddNullableIntegerParameter(cmd, "@groupId", mappedGroupId)
            AddNullableIntegerParameter(cmd, "@singleChoice", row.singleChoice)

            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Inserts one detail under a mapped header id and returns the new id from OUTPUT INSERTED; the
    ''' file's pos_modifier_item_id is not sent.
    ''' </summary>
    Private Shared Function InsertModifierDetail(ByVal row As ModifierDetailJsonRow, ByVal mappedHeaderId As Integer, ByVal con As SqlConnection, ByVal tr As SqlTransaction) As Integer
        Const sql As String = "INSERT INTO dbo.pos_modifier_details (pos_modifier_id, itemCode, qty, barcode, factor, min_qty, max_qty, price, modifiy_date, caption_en_name, caption_ar_name) " &
                              "OUTPUT INSERTED.pos_modifier_item_id VALUES (@headerId, @itemCode, @qty, @barcode, @factor, @minQty, @maxQty, @price, COALESCE(@modifiedDate, GETDATE()), @captionEn, @captionAr)"

        Using cmd As New SqlCommand(sql, con, tr)
            ' The header id here is always a real mapped value. It goes through the nullable
            ' helper only because that helper builds Int parameters.
            AddNullableIntegerParameter(cmd, "@headerId", mappedHeaderId)
            ' itemCode and barcode go as non-Unicode varchar(50), while the caption texts go as
            ' nvarchar(max).
            AddTextParameter(cmd, "@itemCode", row.itemCode, False, 50)
            AddNullableDoubleParameter(cmd, "@qty", row.qty)
            AddTextParameter(cmd, "@barcode", row.barcode, False, 50)
            AddNullableDoubleParameter(cmd, "@factor", row.factor)
            AddNullableDoubleParameter(cmd, "@minQty", row.min_qty)
            AddNullableDoubleParameter(cmd, "@maxQty", row.max_qty)
            AddNullableDoubleParameter(cmd, "@price", row.price)
            AddNullableDateParameter(cmd, "@modifiedDate", row.modifiy_date)
            AddTextParameter(cmd, "@captionEn", row.caption_en_name, True, -1)
            AddTextParameter(cmd, "@captionAr", row.caption_ar_name, True, -1)

            Return Convert.ToInt32(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>
    ''' Builds the name index over existing groups through RegisterGroup. It passes Nothing for the
    ''' id dictionary because the rows already come from it.
    ''' </summary>
    Private Shared Function BuildGroupNameIndex(ByVal groups As IEnumerable(Of ExistingModifierGroup)) As Dictionary(Of String, Integer)
        Dim index As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each groupRow As ExistingModifierGroup In groups
            RegisterGroup(Nothing, index, groupRow)
        Next
        Return index
    End Function

    ''' <summary>
    ''' Builds the content index over existing headers; keys already carry database group ids.
    ''' </summary>
    Private Shared Function BuildHeaderContentIndex(ByVal headers As IEnumerable(Of ExistingModifierHeader)) As Dictionary(Of String, Integer)
        Dim index As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each headerRow As ExistingModifierHeader In headers
            RegisterHeader(Nothing, index, headerRow)
        Next
        Return index
    End Function

    ''' <summary>
    ''' Builds the content index over existing details; keys already carry database header ids.
    ''' </summary>
    Private Shared Function BuildDetailContentIndex(ByVal details As IEnumerable(Of ExistingModifierDetail)) As Dictionary(Of String, Integer)
        Dim index As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        For Each detailRow As ExistingModifierDetail In details
            RegisterDetail(Nothing, index, detailRow)
        Next
        Return index
    End Function

    ''' <summary>
    ''' Adds a group to the id dictionary when one is given and to the name index. When two groups
    ''' share a name key the first registered keeps it, so rows present before the import win over
    ''' rows inserted during it.
    ''' </summary>
    Private Shared Sub RegisterGroup(ByVal groupsById As Dictionary(Of Integer, ExistingModifierGroup), ByVal groupIdsByName As Dictionary(Of String, Integer), ByVal row As ExistingModifierGroup)
        If row Is Nothing Then Return
        If groupsById IsNot Nothing Then groupsById(row.Id) = row
        Dim key As String = BuildGroupNameKey(row.EnglishName, row.ArabicName)
        ' Blank keys are not stored, so a group with no names can only be matched by id.
        If Not String.IsNullOrWhiteSpace(key) AndAlso Not groupIdsByName.ContainsKey(key) Then
            groupIdsByName.Add(key, row.Id)
        End If
    End Sub

    ''' <summary>
    ''' Same registration rule for headers: the first header registered under a content key keeps
    ''' that key.
    ''' </summary>
    Private Shared Sub RegisterHeader(ByVal headersById As Dictionary(Of Integer, ExistingModifierHeader), ByVal headerIdsByContent As Dictionary(Of String, Integer), ByVal row As ExistingModifierHeader)
        If row Is Nothing Then Return
        If headersById IsNot Nothing Then headersById(row.Id) = row
        Dim key As String = BuildHeaderContentKey(row.GroupId, row.EnglishName, row.ArabicName, row.PrintEnglishName, row.PrintArabicName, row.SingleChoice)
        If Not String.IsNullOrWhiteSpace(key) AndAlso Not headerIdsByContent.ContainsKey(key) Then
            headerIdsByContent.Add(key, row.Id)
        End If
    End Sub

    ''' <summary>
    ''' Same registration rule for details; registering only feeds later matches within this import.
    ''' </summary>
    Private Shared Sub RegisterDetail(ByVal detailsById As Dictionary(Of Integer, ExistingModifierDetail), ByVal detailIdsByContent As Dictionary(Of String, Integer), ByVal row As ExistingModifierDetail)
        If row Is Nothing Then Return
        If detailsById IsNot Nothing Then detailsById(row.Id) = row
        Dim key As String = BuildDetailContentKey(row.HeaderId, row.ItemCode, row.Qty, row.Barcode, row.Factor, row.MinQty, row.MaxQty, row.Price, row.CaptionEnglishName, row.CaptionArabicName)
        If Not String.IsNullOrWhiteSpace(key) AndAlso Not detailIdsByContent.ContainsKey(key) Then
            detailIdsByContent.Add(key, row.Id)
        End If
    End Sub

    ''' <summary>
    ''' Content equality for the id-match step. Names compare trimmed and case-insensitively, and a
    ''' NULL auto_popup equals 0.
    ''' </summary>
    Private Shared Function GroupMatches(ByVal existing As ExistingModifierGroup, ByVal row As ModifierGroupJsonRow) As Boolean
        Return TextEquals(existing.EnglishName, row.modifire_group_en_name) AndAlso
               TextEquals(existing.ArabicName, row.modifire_group_ar_name) AndAlso
               NullableIntegerEquals(existing.AutoPopup, row.auto_popup)
    End Function

    ''' <summary>
    ''' Header content equality against the mapped group id; a NULL group and group 0 compare equal,
    ''' as do a NULL singleChoice and 0.
    ''' </summary>
    Private Shared Function HeaderMatches(ByVal existing As ExistingModifierHeader, ByVal row As ModifierHeaderJsonRow, ByVal mappedGroupId As Integer?) As Boolean
        Return NullableIntegerEquals(existing.GroupId, mappedGroupId) AndAlso
               TextEquals(existing.EnglishName, row.pos_modifier_en_name) AndAlso
               TextEquals(existing.ArabicName, row.pos_modifier_ar_name) AndAlso
               TextEquals(existing.PrintEnglishName, row.pos_modifier_print_en_name) AndAlso
               TextEquals(existing.PrintArabicName, row.pos_modifier_print_ar_name) AndAlso
               NullableIntegerEquals(existing.SingleChoice, row.singleChoice)
    End Function

    ''' <summary>
    ''' Detail content equality: text fields compare trimmed and case-insensitively, and numbers
    ''' compare within the tolerance of NullableDoubleEquals.
    ''' </summary>
    Private Shared Function DetailMatches(ByVal existing As ExistingModifierDetail, ByVal row As ModifierDetailJsonRow, ByVal mappedHeaderId As Integer) As Boolean
        Return NullableIntegerEquals(existing.HeaderId, mappedHeaderId) AndAlso
               TextEquals(existing.ItemCode, row.itemCode) AndAlso
               NullableDoubleEquals(existing.Qty, row.qty) AndAlso
               TextEquals(existing.Barcode, row.barcode) AndAlso
               NullableDoubleEquals(existing.Factor, row.factor) AndAlso
               NullableDoubleEquals(existing.MinQty, row.min_qty) AndAlso
               NullableDoubleEquals(existing.MaxQty, row.max_qty) AndAlso
               NullableDoubleEquals(existing.Price, row.price) AndAlso
               TextEquals(existing.CaptionEnglishName, row.caption_en_name) AndAlso
               TextEquals(existing.CaptionArabicName, row.caption_ar_name)
    End Function

    ''' <summary>
    ''' Translates a file id through a map. Both a missing id and an id absent from the map return
    ''' Nothing, which callers treat as having no parent.
    ''' </summary>
    Private Shared Function MapNullableId(ByVal sourceId As Integer?, ByVal map As Dictionary(Of Integer, Integer)) As Integer?
        If Not sourceId.HasValue Then Return Nothing
        If map.ContainsKey(sourceId.Value) Then Return map(sourceId.Value)
        Return Nothing
    End Function

    ''' <summary>
    ''' Example: Cheese with spaces around it and Nothing give CHEESE|. Two missing names give a
    ''' bare separator, which becomes the empty key that callers skip.
    ''' </summary>
    Private Shared Function BuildGroupNameKey(ByVal enName As String, ByVal arName As String) As String
        Dim key As String = NormalizeText(enName) & "|" & NormalizeText(arName)
        If key = "|" Then Return ""
        Return key
    End Function

    ''' <summary>
    ''' Example: group 5, English name Size, no other names and singleChoice 1 give 5|SIZE||||1. An
    ''' all-empty header gives 0|||||0.
    ''' </summary>
    Private Shared Function BuildHeaderContentKey(ByVal groupId As Integer?, ByVal enName As String, ByVal arName As String, ByVal printEn As String, ByVal printAr As String, ByVal singleChoice As Integer?) As String
        Dim key As String = NormalizeNullableInteger(groupId).ToString(CultureInfo.InvariantCulture) & "|" &
                            NormalizeText(enName) & "|" &
                            NormalizeText(arName) & "|" &
                            NormalizeText(printEn) & "|" &
                            NormalizeText(printAr) & "|" &
                            NormalizeNullableInteger(singleChoice).ToString(CultureInfo.InvariantCulture)
        ' Removing the separators from an all-empty header key leaves 00, which is blanked so that
        ' empty headers are not matched by content.
        If key.Replace("|", "") = "00" Then Return ""
        Return key
    End Function

    ''' <summary>
    ''' Example: header 12, item a1, qty 2, price 1.5 and the rest empty give 12|A1|2||0|0|0|1.5||.
    ''' </summary>
    Private Shared Function BuildDetailContentKey(ByVal headerId As Integer?, ByVal itemCode As String, ByVal qty As Double?, ByVal barcode As String, ByVal factor As Double?, ByVal minQty As Double?, ByVal maxQty As Double?, ByVal price As Double?, ByVal captionEn As String, ByVal captionAr As String) As String
        Dim key As String = NormalizeNullableInteger(headerId).ToString(CultureInfo.InvariantCulture) & "|" &
                            NormalizeText(itemCode) & "|" &
                            FormatDoubleKey(qty) & "|" &
                            NormalizeText(barcode) & "|" &
                            FormatDoubleKey(factor) & "|" &
                            FormatDoubleKey(minQty) & "|" &
                            FormatDoubleKey(maxQty) & "|" &
                            FormatDoubleKey(price) & "|" &
                            NormalizeText(captionEn) & "|" &
                            NormalizeText(captionAr)
        ' The key is blanked only when the text left after removing separators is exactly 00000; a
        ' blank key is neither indexed nor looked up.
        If key.Replace("|", "") = "00000" Then Return ""
        Return key
    End Function

    ''' <summary>
    ''' Applies Trim and invariant uppercase and treats Nothing as empty. Every text comparison and
    ''' key goes through it, so abc with a trailing space equals ABC with a leading one.
    ''' </summary>
    Private Shared Function NormalizeText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Trim().ToUpperInvariant()
    End Function

    Private Shared Function NormalizeNullableInteger(ByVal value As Integer?) As Integer
        Return If(value.HasValue, value.Value, 0)
    End Function

    ''' <summary>
    ''' NULL numbers count as 0 in both comparisons and keys.
    ''' </summary>
    Private Shared Function NormalizeNullableDouble(ByVal value As Double?) As Double
        Return If(value.HasValue, value.Value, 0.0R)
    End Function

    Private Shared Function NullableIntegerEquals(ByVal left As Integer?, ByVal right As Integer?) As Boolean
        Return NormalizeNullableInteger(left) = NormalizeNullableInteger(right)
    End Function

    ''' <summary>
    ''' Differences under one millionth count as equal, so 0.1 + 0.2 matches 0.3; a NULL equals 0.
    ''' </summary>
    Private Shared Function NullableDoubleEquals(ByVal left As Double?, ByVal right As Double?) As Boolean
        Return Math.Abs(NormalizeNullableDouble(left) - NormalizeNullableDouble(right)) < 0.000001R
    End Function

    ''' <summary>
    ''' OrdinalIgnoreCase repeats the uppercasing already done, so it does not change the result.
    ''' </summary>
    Private Shared Function TextEquals(ByVal left As String, ByVal right As String) As Boolean
        Return String.Equals(NormalizeText(left), NormalizeText(right), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The format drops trailing zeros, keeps up to twelve decimals and uses a dot in every
    ''' culture: 3.0 gives 3, 2.50 gives 2.5 and NULL gives 0.
    ''' </summary>
    Private Shared Function FormatDoubleKey(ByVal value As Double?) As String
        Return NormalizeNullableDouble(value).ToString("0.############", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Maps processed/total into the band from fromPercent to toPercent, capped at toPercent if
    ''' processed exceeds total, and appends the count to the text. For example, 4 of 8 headers
    ''' gives Importing modifier headers 4/8 at 35 + 0.5 × 30 = 50.
    ''' </summary>
    Private Shared Sub ReportScaledProgress(ByVal progress As ModifierProgressCallback, ByVal processed As Integer, ByVal total As Integer, ByVal fromPercent As Integer, ByVal toPercent As Integer, ByVal message As String)
        If progress Is Nothing Then Return
        If total <= 0 Then total = 1
        Dim range As Integer = toPercent - fromPercent
        ' CInt rounds to the nearest integer with ties to even; 1 of 3 in the band 5 to 35 gives 5
        ' + 10 = 15.
        Dim percent As Integer = fromPercent + CInt(Math.Min(1.0R, CDbl(processed) / CDbl(total)) * range)
        progress(percent, message & " " & processed.ToString() & "/" & total.ToString())
    End Sub

    ''' <summary>
    ''' Looks the column up by name and turns DBNull into Nothing; Convert.ToString accepts any
    ''' column type.
    ''' </summary>
    Private Shared Function ReadNullableString(ByVal rd As SqlDataReader, ByVal columnName As String) As String
        Dim ordinal As Integer = rd.GetOrdinal(columnName)
        If rd.IsDBNull(ordinal) Then Return Nothing
        Return Convert.ToString(rd.GetValue(ordinal))
    End Function

    ''' <summary>
    ''' Convert.ToInt32 turns any numeric or bit column into Integer, and NULL becomes Nothing.
    ''' </summary>
    Private Shared Function ReadNullableInteger(ByVal rd As SqlDataReader, ByVal columnName As String) As Integer?
        Dim ordinal As Integer = rd.GetOrdinal(columnName)
        If rd.IsDBNull(ordinal) Then Return Nothing
        Return Convert.ToInt32(rd.GetValue(ordinal))
    End Function

    ''' <summary>
    ''' Converts decimal, real or float columns to Double, so exported numbers can lose precision
    ''' beyond Double's range of digits.
    ''' </summary>
    Private Shared Function ReadNullableDouble(ByVal rd As SqlDataReader, ByVal columnName As String) As Double?
        Dim ordinal As Integer = rd.GetOrdinal(columnName)
        If rd.IsDBNull(ordinal) Then Return Nothing
        Return Convert.ToDouble(rd.GetValue(ordinal))
    End Function

    Private Shared Function ReadNullableDate(ByVal rd As SqlDataReader, ByVal columnName As String) As Date?
        Dim ordinal As Integer = rd.GetOrdinal(columnName)
        If rd.IsDBNull(ordinal) Then Return Nothing
        Return Convert.ToDateTime(rd.GetValue(ordinal))
    End Function

    ''' <summary>
    ''' Chooses nvarchar or varchar from the unicode flag, with size -1 meaning max. Nothing is sent
    ''' as DBNull, so the column receives NULL rather than an empty string.
    ''' </summary>
    Private Shared Sub AddTextParameter(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As String, ByVal unicode As Boolean, ByVal size As Integer)
        Dim parameter As SqlParameter = If(unicode, cmd.Parameters.Add(name, SqlDbType.NVarChar, size), cmd.Parameters.Add(name, SqlDbType.VarChar, size))
        parameter.Value = If(value IsNot Nothing, CType(value, Object), CType(DBNull.Value, Object))
    End Sub

    ''' <summary>
    ''' A typed Int parameter whose NULL is sent as DBNull, so COALESCE and nullable columns see a
    ''' real NULL.
    ''' </summary>
    Private Shared Sub AddNullableIntegerParameter(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As Integer?)
        Dim parameter As SqlParameter = cmd.Parameters.Add(name, SqlDbType.Int)
        parameter.Value = If(value.HasValue, CType(value.Value, Object), CType(DBNull.Value, Object))
    End Sub

    Private Shared Sub AddNullableDoubleParameter(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As Double?)
        ' SqlDbType.Float is SQL float, the type that holds a .NET Double.
        Dim parameter As SqlParameter = cmd.Parameters.Add(name, SqlDbType.Float)
        parameter.Value = If(value.HasValue, CType(value.Value, Object), CType(DBNull.Value, Object))
    End Sub

    Private Shared Sub AddNullableDateParameter(ByVal cmd As SqlCommand, ByVal name As String, ByVal value As Date?)
        Dim parameter As SqlParameter = cmd.Parameters.Add(name, SqlDbType.DateTime)
        parameter.Value = If(value.HasValue, CType(value.Value, Object), CType(DBNull.Value, Object))
    End Sub

#End Region

    ''' <summary>
    ''' Fills only the group grid; the header grid stays empty until a group is clicked or selected
    ''' while the grid has focus.
    ''' </summary>
    Private Sub frmModifiers_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadModifierGroups()
        Catch ex As Exception
            MsgBox("frmModifiers_Load: " & ex.Message, MsgBoxStyle.Critical, "frmModifiers_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadModifierGroups()
        Try
            Using con As SqlConnection = GetConnection(60)
                ' Highest id appears at the top. SELECT * turns every table column into a grid
                ' column, including the ones the edit and delete handlers read by name.
                Dim sql As String = "SELECT * FROM pos_modifier_groups ORDER BY modifire_group_id DESC"
                Using cmd As New SqlCommand(sql, con)
                    Using rd As SqlDataReader = cmd.ExecuteReader()
                        Dim dt As New DataTable()
                        ' The DataTable is filled before the reader and connection close, so the
                        ' grid works on this in-memory copy.
                        dt.Load(rd)
                        dgvModifierGroups.DataSource = dt

                        With dgvModifierGroups
                            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                            .RowTemplate.Height = 35
                            .AllowUserToResizeRows = False
                        End With

                        For Each col As DataGridViewColumn In dgvModifierGroups.Columns
                            col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                        Next
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("LoadModifierGroups: " & ex.Message, MsgBoxStyle.Critical, "LoadModifierGroups", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            Using frm As New frmModifireGroup()
                frm.TextBox1.Text = "0"  ' New record

                If frm.ShowDialog() = DialogResult.OK Then
                    Dim en As String = frm.txtmodifire_group_en_name.Text.Trim()
                    Dim ar As String = frm.TextBox2.Text.Trim()
                    Dim auto As Boolean = frm.CheckBox1.Checked

                    ' Validation happens after the dialog has closed, so an empty English name
                    ' discards the entry instead of reopening the dialog.
                    If en = "" Then
                        MsgBox("English Name is required.", MsgBoxStyle.Exclamation, "btnAdd_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    Using con As SqlConnection = GetConnection(60)
                        ' Only the names and auto_popup are supplied; modifiy_date is not in the
                        ' column list.
                        Dim sql As String = "INSERT INTO pos_modifier_groups (modifire_group_en_name, modifire_group_ar_name, auto_popup) VALUES (@en, @ar, @popup)"
                        Using cmd As New SqlCommand(sql, con)
                            cmd.Parameters.AddWithValue("@en", en)
                            cmd.Parameters.AddWithValue("@ar", ar)
                            ' auto_popup is stored as 1 or 0 from the check box.
                            cmd.Parameters.AddWithValue("@popup", If(auto, 1, 0))
                            cmd.ExecuteNonQuery()
                        End Using
                    End Using

                    LoadModifierGroups()
                End If
            End Using

        Catch ex As Exception
            MsgBox("btnAdd_Click: " & ex.Message, MsgBoxStyle.Critical, "btnAdd_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        Try
            If dgvModifierGroups.SelectedRows.Count = 0 Then
                MsgBox("Please select a row to edit.", MsgBoxStyle.Exclamation, "btnEdit_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim row As DataGridViewRow = dgvModifierGroups.SelectedRows(0)
            ' Cells are read by column name, which relies on the SELECT * in LoadModifierGroups
            ' returning these columns.
            Dim id As Integer = Convert.ToInt32(row.Cells("modifire_group_id").Value)
            Dim en As String = row.Cells("modifire_group_en_name").Value.ToString()
            Dim ar As String = row.Cells("modifire_group_ar_name").Value.ToString()
            ' DBNull counts as unchecked; otherwise a non-zero or true value checks the box.
            Dim auto As Boolean = Not IsDBNull(row.Cells("auto_popup").Value) AndAlso Convert.ToBoolean(row.Cells("auto_popup").Value)

            Using frm As New frmModifireGroup()
                frm.TextBox1.Text = id.ToString()
                frm.txtmodifire_group_en_name.Text = en
                frm.TextBox2.Text = ar
                frm.CheckBox1.Checked = auto

                If frm.ShowDialog() = DialogResult.OK Then
                    Dim newEn As String = frm.txtmodifire_group_en_name.Text.Trim()
                    Dim newAr As String = frm.TextBox2.Text.Trim()
                    ' Unlike adding, editing replaces an empty Arabic name with the English name.
                    If String.IsNullOrWhiteSpace(newAr) Then newAr = newEn
                    Dim newAuto As Boolean = frm.CheckBox1.Checked

                    If newEn = "" Then
                        MsgBox("English Name is required.", MsgBoxStyle.Exclamation, "btnEdit_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If

                    Using con As SqlConnection = GetConnection(60)
                        Dim sql As String = "UPDATE pos_modifier_groups SET modifire_group_en_name = @en,  " &
                                           "   modifire_group_ar_name = @ar,  " &
                                           "   auto_popup = @popup WHERE modifire_group_id = @id"
                        Using cmd As New SqlCommand(sql, con)
                            cmd.Parameters.AddWithValue("@id", id)
                            cmd.Parameters.AddWithValue("@en", newEn)
                            cmd.Parameters.AddWithValue("@ar", newAr)
                            cmd.Parameters.AddWithValue("@popup", If(newAuto, 1, 0))
                            cmd.ExecuteNonQuery()
                        End Using
                    End Using

                    LoadModifierGroups()
                End If
            End Using

        Catch ex As Exception
            MsgBox("btnEdit_Click: " & ex.Message, MsgBoxStyle.Critical, "btnEdit_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            If dgvModifierGroups.SelectedRows.Count = 0 Then Exit Sub
            ' Kept as Object and passed straight to AddWithValue, so the parameter type follows
            ' the cell value's type.
            Dim id As Object = dgvModifierGroups.SelectedRows(0).Cells("modifire_group_id").Value

            If MsgBox("Are you sure to delete this modifier group?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Using con As SqlConnection = GetConnection(60)
                    Dim sql As String = "DELETE FROM pos_modifier_groups WHERE modifire_group_id=@id"
                    Using cmd As New SqlCommand(sql, con)
                        cmd.Parameters.AddWithValue("@id", id)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                ' Reloading rebinds the group grid; the header grid keeps its old rows until
                ' another group is selected.
                LoadModifierGroups()
            End If

        Catch ex As Exception
            MsgBox("btnDelete_Click: " & ex.Message, MsgBoxStyle.Critical, "btnDelete_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub

    ''' <summary>
    ''' Shows the headers of the current group. With no current row or a non-numeric id, the query
    ''' runs with -1 as the group id.
    ''' </summary>
    Private Sub LoadModifierHeaders()
        Try
            Dim groupId As Integer = -1
            Dim currentGroupId As Object

            If dgvModifierGroups.CurrentRow IsNot Nothing Then
                currentGroupId = dgvModifierGroups.CurrentRow.Cells("modifire_group_id").Value
                If currentGroupId IsNot Nothing AndAlso IsNumeric(currentGroupId) Then
                    groupId = Convert.ToInt32(currentGroupId)
                End If
            End If

            Using con As SqlConnection = GetConnection(60)

                Dim sql As String =
                " select pos_modifier_id, pos_modifier_en_name, pos_modifier_ar_name," &
                " pos_modifier_print_en_name, pos_modifier_print_ar_name from " & vbCrLf &
                "pos_modifier_header where modifire_group_id=@modifire_group_id "

                Using cmdd As New SqlCommand(sql, con)
                    cmdd.Parameters.AddWithValue("@modifire_group_id", groupId)

                    Using rdd As SqlDataReader = cmdd.ExecuteReader()
                        Dim dt As New DataTable()
                        dt.Load(rdd)
                        dgvModifierHeaders.DataSource = dt
                    End Using

                End Using

            End Using

            ' Applied after every reload. ClearSelection leaves no header selected, so editing
            ' requires clicking a row first.
            With dgvModifierHeaders
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ReadOnly = True
                .MultiSelect = False
                .ClearSelection()
            End With
        Catch ex As Exception
            MsgBox("LoadModifierHeaders: " & ex.Message, MsgBoxStyle.Critical, "LoadModifierHeaders", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts only while the grid has focus, so selection changes raised while another control
    ''' holds focus, such as during rebinding, do not query the database.
    ''' </summary>
    Private Sub dgvModifierGroups_SelectionChanged(sender As Object, e As EventArgs) Handles dgvModifierGroups.SelectionChanged
        If Not dgvModifierGroups.Focused Then Exit Sub
        LoadHeadersOnce()
    End Sub

    ''' <summary>
    ''' Focusing the grid first lets the click load headers even when focus was elsewhere; the
    ''' column header row (index -1) is ignored.
    ''' </summary>
    Private Sub dgvModifierGroups_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvModifierGroups.CellClick
        If e.RowIndex < 0 Then Exit Sub
        dgvModifierGroups.Focus()
        LoadHeadersOnce()
    End Sub

    ''' <summary>
    ''' Same as a cell click, for clicks on the row header at the left edge.
    ''' </summary>
    Private Sub dgvModifierGroups_RowHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvModifierGroups.RowHeaderMouseClick
        If e.RowIndex < 0 Then Exit Sub
        dgvModifierGroups.Focus()
        LoadHeadersOnce()
    End Sub

    ''' <summary>
    ''' Any header reload started by grid events passes through here. The Finally clears the flag
    ''' even if loading throws, so loading cannot stay blocked.
    ''' </summary>
    Private Sub LoadHeadersOnce()
        If _loadingHeaders Then Exit Sub
        Try
            _loadingHeaders = True
            LoadModifierHeaders()
        Finally
            _loadingHeaders = False
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the add and edit header buttons. It requires a numeric current group and passes it
    ''' as GroupID, with HeaderID 0 for a new header or the selected header's id for an edit; the
    ''' header grid reloads only when the dialog returns OK.
    ''' </summary>
    Private Sub OpenModifierHeaderForm(ByVal isEdit As Boolean)

        Try
            If dgvModifierGroups.CurrentRow Is Nothing Then
                MsgBox("You must choose a group first!", MsgBoxStyle.Exclamation, "Modifier Header", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim rawGroupId As Object = dgvModifierGroups.CurrentRow.Cells("modifire_group_id").Value
            If rawGroupId Is Nothing OrElse Not IsNumeric(rawGroupId) Then
                MsgBox("Invalid group selection.", MsgBoxStyle.Exclamation, "Modifier Header", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim groupId As Integer = Convert.ToInt32(rawGroupId)

            Using frm As New frmGroupHeader()
                frm.GroupID = groupId

                If isEdit Then
                    If dgvModifierHeaders.SelectedRows.Count = 0 Then
                        MsgBox("Please choose a record to edit!", MsgBoxStyle.Exclamation, "Modifier Header", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        ' Exit Sub inside the Using block still disposes the dialog, which was
                        ' never shown.
                        Exit Sub
                    End If

                    Dim row As DataGridViewRow = dgvModifierHeaders.SelectedRows(0)
                    frm.HeaderID = Convert.ToInt32(row.Cells("pos_modifier_id").Value)
                Else
                    frm.HeaderID = 0
                End If

                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    LoadModifierHeaders()
                End If
            End Using

        Catch ex As Exception
            MsgBox("OpenModifierHeaderForm: " & ex.Message, MsgBoxStyle.Critical, "OpenModifierHeaderForm", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddHeader_Click(sender As Object, e As EventArgs) Handles btnAddHeader.Click
        OpenModifierHeaderForm(False)
    End Sub

    Private Sub btnEditHeader_Click(sender As Object, e As EventArgs) Handles btnEditHeader.Click
        OpenModifierHeaderForm(True)
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Assigns the current modifier group to every sc_mast row whose group_a equals one of the
    ''' codes chosen in frmGroupSelector, and stamps modifiy_date with server time.
    ''' </summary>
    Private Sub btnChooseItems_Click(sender As Object, e As EventArgs)
        Try
            Dim intModiferGroupId As Integer = -1
            Dim rawGroupId As Object

            If dgvModifierGroups IsNot Nothing AndAlso dgvModifierGroups.CurrentRow IsNot Nothing Then
                rawGroupId = dgvModifierGroups.CurrentRow.Cells("modifire_group_id").Value
                If rawGroupId IsNot Nothing AndAlso IsNumeric(rawGroupId) Then
                    intModiferGroupId = Convert.ToInt32(rawGroupId)
                End If
            End If

            ' -1 means there is no usable current group, so the selector is not opened.
            If intModiferGroupId < 0 Then Exit Sub

            Using frm As New frmGroupSelector()

                If frm.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                If frm.SelectedGroupCodes Is Nothing OrElse frm.SelectedGroupCodes.Count = 0 Then Exit Sub

                Using Con As SqlConnection = GetConnection(60)
                    If Con Is Nothing OrElse Con.State <> ConnectionState.Open Then Exit Sub

                    Using cmd As New SqlCommand("UPDATE sc_mast SET modifire_group_id=@modifire_group_id,modifiy_date=getdate() WHERE group_a=@groupCode ;", Con)
                        cmd.CommandType = CommandType.Text
                        cmd.CommandTimeout = 0
                        cmd.Parameters.Add("@modifire_group_id", SqlDbType.Int).Value = intModiferGroupId
                        ' The command is prepared once and only the value of @groupCode changes
                        ' per code. Each code runs as its own statement with no transaction, so
                        ' rows updated before a failure stay updated.
                        cmd.Parameters.Add("@groupCode", SqlDbType.VarChar, 50)

                        For Each code As String In frm.SelectedGroupCodes
                            ' Blank codes are skipped, so they never match rows whose group_a is
                            ' empty.
                            If String.IsNullOrWhiteSpace(code) Then Continue For

                            cmd.Parameters("@groupCode").Value = code
                            cmd.ExecuteNonQuery()
                        Next

                        MsgBox("Update completed successfully.", Nothing, Nothing, CType(536870912, MsgBoxStyle), MsgBoxStyle.OkOnly)
                    End Using
                End Using

            End Using

        Catch ex As Exception
            MsgBox("btnChooseItems_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current header by id inside a transaction, and the grid reloads only after the
    ''' commit. The statement touches only pos_modifier_header, not that header's details.
    ''' </summary>
    Private Sub btnDeleteHeader_Click(sender As Object, e As EventArgs)
        Try
            If dgvModifierHeaders.CurrentRow Is Nothing Then Exit Sub

            Dim rawId As Object = dgvModifierHeaders.CurrentRow.Cells("pos_modifier_id").Value
            If rawId Is Nothing OrElse Not IsNumeric(rawId) Then Exit Sub

            Dim modifierId As Integer = CInt(rawId)

            If MsgBox("Delete selected modifier header?", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub
            Using con As SqlConnection = GetConnection(60)
                Using tr As SqlTransaction = con.BeginTransaction
                    Try
                        Using cmd As New SqlCommand("DELETE FROM pos_modifier_header WHERE pos_modifier_id=@id", con, tr)
                            cmd.Parameters.Add("@id", SqlDbType.Int).Value = modifierId
                            cmd.ExecuteNonQuery()
                        End Using
                        tr.Commit()
                    Catch
                        Try
                            tr.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using

            LoadModifierHeaders()
        Catch ex As Exception
            MsgBox("Failed to delete modifier header " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the export synchronously on the UI thread. The Finally block restores the buttons and
    ''' cursor on every path, including a cancelled dialog where they were never disabled.
    ''' </summary>
    Private Sub btnExportModifiersJson_Click(sender As Object, e As EventArgs) Handles btnExportModifiersJson.Click
        Try
            Using saveDialog As New SaveFileDialog()
                saveDialog.Title = "Export modifiers to JSON"
                saveDialog.Filter = "JSON file (*.json)|*.json|All files (*.*)|*.*"
                saveDialog.DefaultExt = "json"
                saveDialog.AddExtension = True
                saveDialog.OverwritePrompt = True
                ' The default name carries a yyyyMMdd-HHmmss stamp, so repeated exports do not
                ' propose the same file.
                saveDialog.FileName = "modifiers-export-" & DateTime.Now.ToString("yyyyMMdd-HHmmss") & ".json"

                If saveDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                BeginModifierJsonOperation("Exporting modifiers...")
                ' The progress shows on screen because UpdateModifierJsonProgress refreshes the
                ' strip and pumps messages during each step.
                Dim exportResult As ModifierExportResult = ExportModifierPackage(saveDialog.FileName, AddressOf UpdateModifierJsonProgress)
                CompleteModifierJsonOperation("Export completed")

                MsgBox("Export completed successfully." & vbCrLf &
                       "Groups: " & exportResult.GroupCount.ToString() & vbCrLf &
                       "Headers: " & exportResult.HeaderCount.ToString() & vbCrLf &
                       "Details: " & exportResult.DetailCount.ToString(),
                       Nothing, Nothing,
                       MsgBoxStyle.Information,
                       MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            ' On failure the bar still jumps to 100, with a failure text, before the error message
            ' appears.
            CompleteModifierJsonOperation("Export failed")
            MsgBox("Export modifiers failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            SetModifierJsonButtonsEnabled(True)
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub btnImportModifiersJson_Click(sender As Object, e As EventArgs) Handles btnImportModifiersJson.Click
        Try
            Using openDialog As New OpenFileDialog()
                openDialog.Title = "Import modifiers from JSON"
                openDialog.Filter = "JSON file (*.json)|*.json|All files (*.*)|*.*"
                openDialog.CheckFileExists = True
                openDialog.Multiselect = False

                If openDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                ' The prompt matches the import logic: rows are only reused or inserted, and
                ' differing rows become new records.
                If MsgBox("Import modifiers from the selected JSON file?" & vbCrLf &
                          "Existing records will not be overwritten. Conflicting imported records will be created as new records.",
                          Nothing, Nothing,
                          MsgBoxStyle.YesNo,
                          MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                ' Nothing is disabled before the user confirms, so cancelling leaves the form as
                ' it was.
                BeginModifierJsonOperation("Importing modifiers...")
                Dim importResult As ModifierImportResult = ImportModifierPackage(openDialog.FileName, AddressOf UpdateModifierJsonProgress)
                CompleteModifierJsonOperation("Import completed")

                ' Both grids reload after a successful import; headers reload for whichever group
                ' row is current after the group grid is rebound.
                LoadModifierGroups()
                LoadModifierHeaders()

                ' DetailsReused covers details matched either by id or by content, hence the
                ' reused/skipped label.
                MsgBox("Import completed successfully." & vbCrLf &
                       "Groups inserted: " & importResult.GroupsInserted.ToString() & vbCrLf &
                       "Groups reused: " & importResult.GroupsReused.ToString() & vbCrLf &
                       "Headers inserted: " & importResult.HeadersInserted.ToString() & vbCrLf &
                       "Headers reused: " & importResult.HeadersReused.ToString() & vbCrLf &
                       "Details inserted: " & importResult.DetailsInserted.ToString() & vbCrLf &
                       "Details reused/skipped: " & importResult.DetailsReused.ToString() & vbCrLf &
                       "Orphan details skipped: " & importResult.OrphanDetailsSkipped.ToString(),
                       Nothing, Nothing,
                       MsgBoxStyle.Information,
                       MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            CompleteModifierJsonOperation("Import failed")
            MsgBox("Import modifiers failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            SetModifierJsonButtonsEnabled(True)
            Me.UseWaitCursor = False
        End Try
    End Sub

    Private Sub btnDelete_Click_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnImportModifiersJson_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
