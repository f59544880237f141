' Shows shortcut groups as a strip of tiles and the items of the selected group as a second tile
' area, raising Selected_Group when a group is selected and Selected_Item when an item tile is
' clicked. Group and item rows are kept in pos_short_groups and pos_short_items, and the toolbar
' handlers insert, update or soft-delete groups and add or remove items only while edit mode is
' on, reloading the tile controls after each change. Items are loaded for a pair of selected group
' id and price list. That pair is remembered, so Refresh reloads items only when either part
' differs from what is on screen. Tile sizes and panel heights are recomputed from the client size
' on load, resize and refresh, with a compact variant when the width is at most 680 or the height
' at most 360.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports LanriDex
Imports PrisaVex.POSHotKeyGroupsControl
Imports PrisaVex.POSHotKeyMenuItemsControl

Public Class usr_pos_shortcut

    ''' <summary>
    ''' Raised from the items control's ItemClicked handler with the clicked tile's item, but not in
    ''' design mode.
    ''' </summary>
    Public Event Selected_Item(ByVal e As POSHotKeyMenuItemsControl.POSHotKeyMenuItem)
    ''' <summary>
    ''' Carries the groups control itself rather than a group item, so handlers read the current
    ''' selection from that control; raised only when LoadSelectedGroupItems is asked to raise it.
    ''' </summary>
    Public Event Selected_Group(ByVal e As POSHotKeyGroupsControl)

    ''' <summary>
    ''' Set on the first Load so the one-time setup in the Load handler does not run again if Load
    ''' fires a second time.
    ''' </summary>
    Dim isLoaded As Boolean = False
    ''' <summary>
    ''' Guards ApplyResponsiveShortcutLayout against running inside itself. It is reached from
    ''' SizeChanged, Refresh, Load_Groups and RefreshShortcutLayout, and it calls PerformLayout and
    ''' InvalidateShortcutSurface itself.
    ''' </summary>
    Private isApplyingResponsiveShortcutLayout As Boolean = False
    ''' <summary>
    ''' Makes ApplyShortcutDatabaseOptions a one-shot. The flag is set before the groups control
    ''' loads its layout, so a failure in that load is not retried on a later call.
    ''' </summary>
    Private shortcutDatabaseOptionsApplied As Boolean = False
    ''' <summary>
    ''' Stored trimmed and never Nothing; an empty value makes GetCurrentPriceList fall back to the
    ''' default price list code.
    ''' </summary>
    Private _priceList As String = String.Empty
    Private _showSingleSizeSalesPrice As Boolean = False
    ''' <summary>
    ''' Group id and price list of the items now shown in the items control; 0 and empty mean
    ''' nothing is loaded. LoadSelectedGroupItems and RefreshVisibleItemsIfContextChanged compare
    ''' against these to decide whether a reload is needed.
    ''' </summary>
    Private lastLoadedGroupId As Integer = 0
    Private lastLoadedPriceList As String = String.Empty
    ''--------------------------------------------------------------------------------------------------------
    ''--------------------------------------------------------------------------------------------------------
    Public Property price_list As String
        Get
            Return _priceList
        End Get
        Set(value As String)
            ' Nothing becomes empty and surrounding spaces are dropped before comparing. The
            ' comparison ignores case: if the stored value is "A1", setting " a1 " returns early
            ' and "A1" is kept.
            Dim newPriceList As String = (If(value, String.Empty)).Trim()
            If String.Equals(_priceList, newPriceList, StringComparison.OrdinalIgnoreCase) Then Return

            _priceList = newPriceList
            ' Clearing the remembered price list guarantees that the next Refresh sees a changed
            ' context and reloads items with the new prices. The setter itself only repaints.
            lastLoadedPriceList = String.Empty
            InvalidateShortcutSurface()
        End Set
    End Property

    Public Property ShowSingleSizeSalesPrice As Boolean
        Get
            Return _showSingleSizeSalesPrice
        End Get
        Set(value As Boolean)
            ' The flag is pushed down to the items control only when it actually changes.
            If _showSingleSizeSalesPrice = value Then Return

            _showSingleSizeSalesPrice = value
            ApplyShortcutPriceDisplayOption()
        End Set
    End Property

    Public Property IsEditMode As Boolean
        Get
            ' Edit mode is not stored separately; it is read from toolbar visibility and is True
            ' if either toolbar is visible.
            Return tl_groups.Visible OrElse tl_items.Visible
        End Get
        Set(value As Boolean)
            ' Returns early only when both toolbars already match. Otherwise it sets both and
            ' re-lays out, because visible toolbar heights feed the group panel height and the
            ' items area height in ApplyResponsiveShortcutLayout.
            If tl_groups.Visible = value AndAlso tl_items.Visible = value Then Return

            tl_groups.Visible = value
            tl_items.Visible = value
            RefreshShortcutLayout()
        End Set
    End Property

    Private Function GetCurrentPriceList() As String
        ' A blank or whitespace price list falls back to Code.Default_Price_List_code, converted
        ' to a string so it can be passed like a chosen list.
        If String.IsNullOrWhiteSpace(price_list) Then Return Convert.ToString(Code.Default_Price_List_code)
        Return price_list
    End Function

    ''' <summary>
    ''' Returns False with groupId 0 when no tile is selected or when the tile's GroupId text does
    ''' not parse as an Integer. In the parse-failure case groupItem still holds the selection.
    ''' </summary>
    Private Function TryGetSelectedGroup(ByRef groupId As Integer, ByRef groupItem As POSHotKeyGroupsControl.POSHotKeyGroupItem) As Boolean
        groupItem = PosHotKeyGroupsControl1.SelectedItem
        groupId = 0
        If groupItem Is Nothing Then Return False
        ' GroupId goes through Convert.ToString first, so any value whose text is a whole number
        ' works: "12" gives 12, while "abc" or "" fails.
        If Not Integer.TryParse(Convert.ToString(groupItem.GroupId), groupId) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Adds one rule to TryGetSelectedGroup: editing applies only to shortcut groups, and tiles
    ''' flagged IsGroup are rejected with a message. caller prefixes the message text and titles the
    ''' box.
    ''' </summary>
    Private Function TryGetEditableShortcutGroup(ByRef groupId As Integer, ByRef groupItem As POSHotKeyGroupsControl.POSHotKeyGroupItem, ByVal caller As String) As Boolean
        If Not TryGetSelectedGroup(groupId, groupItem) Then
            Code.MsgBox(caller & ": No Group Selected!", caller, vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        If groupItem.IsGroup Then
            Code.MsgBox("This is a POS item group from SC_GROUPS. Select a shortcut group first.", caller, vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ' Check if group exist in pos_short_groups
    Public Function Already_added(ByVal id As Integer) As Boolean
        ' Returns True when any pos_short_groups row has this id, whatever its status, so a group
        ' with status 0 still counts as taken. Design mode returns False without querying, and a
        ' database error is shown and reported as False.
        Try
            If Me.DesignMode Then Return False

            Dim query As String = "SELECT COUNT(*) FROM pos_short_groups WHERE group_id = @id"
            Using connection As SqlConnection = Code.GetConnection(60)
                Using command As New SqlCommand(query, connection)
                    command.Parameters.AddWithValue("@id", id)
                    ' COUNT(*) always returns exactly one row, so the scalar is a number even when
                    ' nothing matches.
                    Dim count As Integer = Convert.ToInt32(command.ExecuteScalar())
                    Return count > 0
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Already_added: " & ex.Message, "Already_added", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ' Generate Unique id for groups 
    Public Function Generate_Group_ID() As Integer
        ' Starts from the largest stored group_id and steps upward until Already_added finds no
        ' row. Example: with a maximum of 7, the id 7 exists and 8 does not, so 8 is returned.
        ' Design mode and errors return 0.
        Try
            If Me.DesignMode Then Return 0

            Dim nextId As Integer = 0
            ' ISNULL turns an empty table's NULL maximum into 0, which the loop below then moves
            ' up to 1.
            Dim q As String = "SELECT ISNULL(MAX(group_id), 0) FROM pos_short_groups"
            Using conn As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand(q, conn)
                    Dim o = cmd.ExecuteScalar()
                    If o IsNot DBNull.Value Then nextId = Convert.ToInt32(o)
                End Using
            End Using
            ' Each check opens its own connection, and because the loop starts at the existing
            ' maximum, every call makes at least two queries when the table has rows.
            While Already_added(nextId)
                nextId += 1
            End While
            ' Covers the empty table, where Already_added(0) is False and the loop leaves 0; the
            ' first id handed out is then 1.
            If nextId <= 0 Then nextId = 1
            Return nextId
        Catch ex As Exception
            Code.MsgBox("Generate_Group_ID: " & ex.Message, "Generate_Group_ID", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return 0
        End Try
    End Function

    ''--------------------------------------------------------------------------------------------------------
    ''--------------------------------------------------------------------------------------------------------
    Private Sub usr_pos_shortcut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Nothing below runs in the designer, so no database connection is opened there.
        If Me.DesignMode Then Exit Sub
        If isLoaded = True Then Exit Sub

        isLoaded = True
        ' Database layout options come first, so whatever LoadLayoutFromSystemParameter sets on
        ' the groups control is in place before the layout pass reads Column_Count and Row_Count.
        ' Language and price display are set on the items control before Load_Groups fills it.
        ApplyShortcutDatabaseOptions()
        ApplyResponsiveShortcutLayout()
        ApplyItemTileLanguage()
        ApplyShortcutPriceDisplayOption()
        Load_Groups()
    End Sub

    ''' <summary>
    ''' Overrides Control.Refresh. It re-lays out, reloads items only if the selected group or price
    ''' list differs from what is loaded, then repaints. The base Refresh sits in Finally, so it
    ''' still runs after the early Return or an exception.
    ''' </summary>
    Public Overrides Sub Refresh()
        Try
            If Me.DesignMode OrElse Me.IsDisposed Then Return

            ApplyResponsiveShortcutLayout()
            RefreshVisibleItemsIfContextChanged()
            InvalidateShortcutSurface()
        Finally
            MyBase.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' With reloadGroups False and a group selected, only that group's items are reloaded and
    ''' Selected_Group is not raised. Otherwise Load_Groups rebuilds the group tiles and may raise
    ''' it.
    ''' </summary>
    Public Sub RefreshShortcutData(Optional ByVal reloadGroups As Boolean = False)
        Try
            If Me.DesignMode Then Exit Sub

            ApplyShortcutDatabaseOptions()
            ApplyResponsiveShortcutLayout()
            ApplyItemTileLanguage()
            ApplyShortcutPriceDisplayOption()

            If Not reloadGroups AndAlso PosHotKeyGroupsControl1 IsNot Nothing AndAlso
               PosHotKeyGroupsControl1.SelectedItem IsNot Nothing Then
                ' forceReload True ignores the remembered context so fresh rows are read.
                ' raiseGroupEvent False keeps listeners from hearing about a selection that did
                ' not change.
                LoadSelectedGroupItems(True, False)
            Else
                Load_Groups()
            End If
            RefreshShortcutLayout()
        Catch ex As Exception
            Code.MsgBox("RefreshShortcutData: " & ex.Message, "RefreshShortcutData", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry for re-running layout, for example after edit mode toggles the toolbars. Any
    ''' exception is swallowed so a layout failure never reaches the caller.
    ''' </summary>
    Public Sub RefreshShortcutLayout()
        Try
            If Me.IsDisposed Then Return

            ApplyResponsiveShortcutLayout()
            If pnl_groups IsNot Nothing Then pnl_groups.PerformLayout()
            If pnl_items IsNot Nothing Then pnl_items.PerformLayout()
            Me.PerformLayout()
            InvalidateShortcutSurface()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Invalidate(True) on the panels and on the control also repaints their child controls, so
    ''' every tile and toolbar is redrawn. The tile controls are also invalidated directly.
    ''' </summary>
    Public Sub InvalidateShortcutSurface()
        Try
            If Me.IsDisposed Then Return

            If PosHotKeyGroupsControl1 IsNot Nothing Then PosHotKeyGroupsControl1.Invalidate()
            If PosHotKeyMenuItemsControl1 IsNot Nothing Then PosHotKeyMenuItemsControl1.Invalidate()
            If pnl_groups IsNot Nothing Then pnl_groups.Invalidate(True)
            If pnl_items IsNot Nothing Then pnl_items.Invalidate(True)
            Me.Invalidate(True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Adding a group needs edit mode. The dialog starts from a cl_shortcut(0) with a 4 by 4 item
    ''' grid. After OK, an id is generated if the dialog left it at 0, the row is written, the group
    ''' tiles are rebuilt, and the new group is selected by its id text.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If Not IsEditMode Then
            Code.MsgBox("Enable edit mode first to add groups.", "Add Group", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim sh As New pop_shortcut_groups
        sh.Group = New cl_shortcut(0)
        sh.Group.ItemsColumnsCount = 4
        sh.Group.ItemsRowsCount = 4
        If sh.ShowDialog = Windows.Forms.DialogResult.OK Then
            If sh.Group.ID = 0 Then sh.Group.ID = Generate_Group_ID()
            Update_Groups(sh.Group)
            Load_Groups()
            ' Selection happens after Load_Groups because that call rebuilds the tile list the id
            ' is looked up in.
            PosHotKeyGroupsControl1.SetSelectedByGroupId(sh.Group.ID.ToString)
        End If
    End Sub
    ''--------------------------------------------------------------------------------------------------------
    Public Sub Update_Groups(ByVal cl As cl_shortcut)
        Try
            If Me.DesignMode Then Exit Sub

            ' IDENTITY_INSERT is switched on only around the INSERT so the caller's id can be
            ' written into the identity column, and switched off again right after. The final
            ' UPDATE runs on both branches.
            Dim q As String =
            "
            DECLARE @counter INT;
            SET @counter = (SELECT COUNT(group_id) FROM pos_short_groups WHERE group_id = @group_id);

            IF @counter = 0
            BEGIN
                SET IDENTITY_INSERT pos_short_groups ON;
                INSERT INTO pos_short_groups (group_id, group_name, group_style, status)
                VALUES (@group_id, @group_name, @group_style, 1);
                SET IDENTITY_INSERT pos_short_groups OFF;
            END
            ELSE
            BEGIN
                UPDATE pos_short_groups
                SET group_name = @group_name,
                    group_style = @group_style,
                    modifiy_date = GETDATE()
                WHERE group_id = @group_id;
            END;

            UPDATE pos_short_groups
            SET column_count = @column_count,
                row_count = @row_count
            WHERE group_id = @group_id;
        "
            Using con As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand(q, con)
                    cmd.Parameters.AddWithValue("@group_id", cl.ID)
                    cmd.Parameters.AddWithValue("@group_name", cl.GroupName)
                    ' The whole cl_shortcut is stored as one serialized string in group_style, so
                    ' every style setting travels in that column.
                    cmd.Parameters.AddWithValue("@group_style", cl_shortcut.SerializeShortcut(cl))
                    ' Counts are floored at 1, so a style with 0 columns and 3 rows is stored as 1
                    ' column and 3 rows.
                    cmd.Parameters.AddWithValue("@column_count", Math.Max(1, cl.ItemsColumnsCount))
                    cmd.Parameters.AddWithValue("@row_count", Math.Max(1, cl.ItemsRowsCount))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Update_Groups: " & ex.Message, "Update_Groups", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''--------------------------------------------------------------------------------------------------------
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Try
            Dim group_id As Integer = 0
            Dim selectedGroup As POSHotKeyGroupsControl.POSHotKeyGroupItem = Nothing
            If Not TryGetSelectedGroup(group_id, selectedGroup) Then
                Code.MsgBox("ToolStripButton2_Click: No Group Selected!", "ToolStripButton2_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ' POS item group tiles are handled here even when edit mode is off; only the
            ' shortcut-group branch checks it.
            If selectedGroup.IsGroup Then
                Dim f As New Groups
                f.Show()
                f.select_group(group_id.ToString)
                Load_Groups()
            Else
                If Not IsEditMode Then
                    Code.MsgBox("Enable edit mode first to edit shortcut groups.", "Edit Group", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                Dim sh As New pop_shortcut_groups
                ' A tile without a style gets a fresh cl_shortcut(0). ID is forced to the selected
                ' group's id so Update_Groups takes its UPDATE branch for this row.
                sh.Group = selectedGroup.GroupStyle
                If sh.Group Is Nothing Then sh.Group = New cl_shortcut(0)
                sh.Group.ID = group_id
                If sh.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Update_Groups(sh.Group)
                    Load_Groups()
                    PosHotKeyGroupsControl1.SetSelectedByGroupId(group_id.ToString)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("ToolStripButton2_Click: " & ex.Message, "ToolStripButton2_Click", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''--------------------------------------------------------------------------------------------------------
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Try
            If Me.DesignMode Then Exit Sub

            If Not IsEditMode Then
                Code.MsgBox("Enable edit mode first to add items.", "ToolStripButton4_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim group_id As Integer = 0
            Dim selectedGroup As POSHotKeyGroupsControl.POSHotKeyGroupItem = Nothing
            If Not TryGetEditableShortcutGroup(group_id, selectedGroup, "ToolStripButton4_Click") Then Exit Sub

            Dim shortcutItemsPicker As New Items_HelpBarcode(True, Nothing, True)
            With shortcutItemsPicker
                ' The picker gets Code.Default_Price_List_code, not this control's price_list
                ' property.
                .Default_Price_List_code = Code.Default_Price_List_code
                .Find_Item_Master = False
                .TXTFIND.Text = ""
                .BringToFront()
                .TXTFIND.Focus()
            End With

            ' The group style is serialized once and stored as item_style on every item row
            ' inserted in this call. A tile without a style uses cl_shortcut(0) carrying the
            ' group's id.
            Dim shortcutStyle As cl_shortcut = selectedGroup.GroupStyle
            If shortcutStyle Is Nothing Then shortcutStyle = New cl_shortcut(0)
            shortcutStyle.ID = group_id
            Dim serializedShortcutStyle As String = cl_shortcut.SerializeShortcut(shortcutStyle)

            If shortcutItemsPicker.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Pending edits in the picker's dataset are committed before its rows are filtered
                ' on the Select column.
                shortcutItemsPicker.dst_items.AcceptChanges()
                ' The filter compares the Select column with the text 'True', so only rows checked
                ' in the picker are inserted; none checked means no database work at all.
                Dim selectedRows() As DataRow = shortcutItemsPicker.dst_items.Tables(0).Select("Select='True'")
                If selectedRows.Length > 0 Then
                    Using connection As SqlConnection = Code.GetConnection(60)
                        Dim command As New SqlCommand With {.Connection = connection}
                        Using command
                            ' WHERE NOT EXISTS makes re-adding an item a no-op. If the group
                            ' already holds code 100 with the same barcode and unit, nothing is
                            ' inserted. The same code with a different unit is inserted as a
                            ' separate tile.
                            Dim insertQuery As String = "INSERT INTO pos_short_items (" &
                                                "group_id, " &
                                                "item_en_name, " &
                                                "item_style, " &
                                                "barcode, " &
                                                "unit, " &
                                                "item_code" &
                                            ")" & vbCrLf &
                                            "SELECT @groupid, @name, @style, @barcode, @unit, @code" & vbCrLf &
                                            "WHERE NOT EXISTS" & vbCrLf &
                                            "(" & vbCrLf &
                                            "    SELECT 1" & vbCrLf &
                                            "    FROM pos_short_items" & vbCrLf &
                                            "    WHERE group_id = @groupid" & vbCrLf &
                                            "      AND item_code = @code" & vbCrLf &
                                            "      AND barcode = @barcode" & vbCrLf &
                                            "      AND unit = @unit" & vbCrLf &
                                            ")"
                            For Each insertedRow As DataRow In selectedRows
                                ' The command object is reused for each row, so parameters are
                                ' cleared first; otherwise AddWithValue would add a second set
                                ' with the same names.
                                command.Parameters.Clear()
                                command.Parameters.AddWithValue("@groupid", group_id)
                                ' Single quotes are stripped from the stored name, so a name like
                                ' O'Neil is saved as ONeil.
                                command.Parameters.AddWithValue("@name", insertedRow("name").ToString().Replace("'", ""))
                                command.Parameters.AddWithValue("@style", serializedShortcutStyle)
                                command.Parameters.AddWithValue("@barcode", insertedRow("bar_code"))
                                command.Parameters.AddWithValue("@unit", insertedRow("unit"))
                                command.Parameters.AddWithValue("@code", insertedRow("code"))
                                command.CommandText = insertQuery
                                command.ExecuteNonQuery()
                            Next

                            ' The modify date is updated once after all inserts rather than per
                            ' row.
                            command.Parameters.Clear()
                            command.Parameters.AddWithValue("@groupid", group_id)
                            command.CommandText = "UPDATE pos_short_groups SET modifiy_date = GETDATE() WHERE group_id = @groupid;"
                            command.ExecuteNonQuery()
                        End Using
                    End Using
                    ' is_group is False because only shortcut groups pass
                    ' TryGetEditableShortcutGroup.
                    Load_Items(group_id, shortcutStyle, False)
                End If
            End If

        Catch ex As Exception
            Code.MsgBox("ToolStripButton4_Click: " & ex.Message, "ToolStripButton4_Click", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every item row of the selected shortcut group after a Yes answer, updates the
    ''' group's modify date, then reloads, leaving the items area empty.
    ''' </summary>
    Private Sub RemoveAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveAllToolStripMenuItem.Click
        Try
            If Me.DesignMode Then Exit Sub

            If Not IsEditMode Then
                Code.MsgBox("Enable edit mode first to delete items.", "RemoveAllToolStripMenuItem_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim group_id As Integer = 0
            Dim selectedGroup As POSHotKeyGroupsControl.POSHotKeyGroupItem = Nothing
            If Not TryGetEditableShortcutGroup(group_id, selectedGroup, "RemoveAllToolStripMenuItem_Click") Then Exit Sub

            ' Any answer other than Yes leaves the group untouched.
            If Code.MsgBox("Do you want to delete all items?", "Remove All", vbYesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim q As String = "DELETE FROM pos_short_items WHERE group_id = @groupid"
                Using con As SqlConnection = Code.GetConnection(60)
                    Using cmd As New SqlCommand(q, con)
                        cmd.Parameters.AddWithValue("@groupid", group_id)
                        cmd.ExecuteNonQuery()
                    End Using
                    ' The second command reuses the open connection; the two statements are not in
                    ' one transaction.
                    Using cmd As New SqlCommand("UPDATE pos_short_groups SET modifiy_date = GETDATE() WHERE group_id = @groupid", con)
                        cmd.Parameters.AddWithValue("@groupid", group_id)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
                Load_Items(group_id, selectedGroup.GroupStyle, False)
            End If
        Catch ex As Exception
            Code.MsgBox("RemoveAllToolStripMenuItem_Click: " & ex.Message, "RemoveAllToolStripMenuItem_Click", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected tile's item from the selected shortcut group, matching on group, item
    ''' code, barcode and unit. The item code must not be blank.
    ''' </summary>
    Private Sub RemoveSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveSelectedToolStripMenuItem.Click
        Try
            If Me.DesignMode Then Exit Sub

            If Not IsEditMode Then
                Code.MsgBox("Enable edit mode first to delete items.", "RemoveSelectedToolStripMenuItem_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim group_id As Integer = 0
            Dim selectedGroup As POSHotKeyGroupsControl.POSHotKeyGroupItem = Nothing
            If Not TryGetEditableShortcutGroup(group_id, selectedGroup, "RemoveSelectedToolStripMenuItem_Click") Then Exit Sub

            Dim selectedItem As POSHotKeyMenuItemsControl.POSHotKeyMenuItem = PosHotKeyMenuItemsControl1.SelectedItem
            If selectedItem Is Nothing Then
                Code.MsgBox("RemoveSelectedToolStripMenuItem_Click: No Item Selected!", "RemoveSelectedToolStripMenuItem_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(selectedItem.ItemCode) Then
                Code.MsgBox("RemoveSelectedToolStripMenuItem_Click: Invalid item code.", "RemoveSelectedToolStripMenuItem_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Barcode and unit are cast to text with NULL mapped to '', and the tile's Nothing
            ' values are sent as ''. So a tile with no barcode matches a row whose barcode is
            ' NULL. Every row matching all four values is deleted, duplicates included.
            Dim q As String = "
            DELETE FROM pos_short_items
            WHERE group_id = @groupid
              AND item_code = @code
              AND ISNULL(CAST(barcode AS varchar(100)), '') = @barcode
              AND ISNULL(CAST(unit AS varchar(100)), '') = @unit"
            Using con As SqlConnection = Code.GetConnection(60)
                Using cmd As New SqlCommand(q, con)
                    cmd.Parameters.AddWithValue("@groupid", group_id)
                    cmd.Parameters.AddWithValue("@code", selectedItem.ItemCode)
                    cmd.Parameters.AddWithValue("@barcode", If(selectedItem.Barcode, String.Empty))
                    cmd.Parameters.AddWithValue("@unit", If(selectedItem.UnitName, String.Empty))
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New SqlCommand("UPDATE pos_short_groups SET modifiy_date = GETDATE() WHERE group_id = @groupid", con)
                    cmd.Parameters.AddWithValue("@groupid", group_id)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Load_Items(group_id, selectedGroup.GroupStyle, False)
        Catch ex As Exception
            Code.MsgBox("RemoveSelectedToolStripMenuItem_Click: " & ex.Message, "RemoveSelectedToolStripMenuItem_Click", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Deleting a shortcut group, after confirmation, sets its status to 0 and deletes its item
    ''' rows in one batch. The group row stays in pos_short_groups, so its id is still taken for
    ''' Generate_Group_ID.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Try
            If Me.DesignMode Then Exit Sub
            If Not IsEditMode Then
                Code.MsgBox("Enable edit mode first to delete groups.", "ToolStripButton3_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim group_id As Integer = 0
            Dim selectedGroup As POSHotKeyGroupsControl.POSHotKeyGroupItem = Nothing
            If Not TryGetEditableShortcutGroup(group_id, selectedGroup, "ToolStripButton3_Click") Then Exit Sub
            If Code.MsgBox("Do you want to delete the selected group with its items?", "Confirm Delete", vbYesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                Dim q As String =
                "
                UPDATE pos_short_groups SET status = 0 WHERE group_id = @groupid;
                DELETE FROM pos_short_items WHERE group_id = @groupid;"
                Using con As SqlConnection = Code.GetConnection(60)
                    Using cmd As New SqlCommand(q, con)
                        cmd.Parameters.AddWithValue("@groupid", group_id)
                        cmd.ExecuteNonQuery()
                    End Using
                End Using

                ' The deleted group's tiles are cleared and the remembered context reset right
                ' away, so no stale items stay visible whatever Load_Groups selects next.
                PosHotKeyMenuItemsControl1.ClearItems()
                ResetLoadedShortcutItemState()
                Load_Groups()
            End If
        Catch ex As Exception
            Code.MsgBox("ToolStripButton3_Click: " & ex.Message, "ToolStripButton3_Click", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''--------------------------------------------------------------------------------------------------------
    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        If Not IsEditMode Then
            Code.MsgBox("Enable edit mode first to use multi-edit.", "ToolStripButton5_Click", vbExclamation, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim frm As New frm_multieditgroups()
        ' The dialog works on copies: each style is cloned through a serialize and deserialize
        ' round trip, and the copy shares the tile's Img with OwnsImage set to False.
        frm.GroupItems = PosHotKeyGroupsControl1.Items.Where(Function(x) x IsNot Nothing AndAlso x.IsGroup).Select(Function(x) New POSHotKeyGroupItem() With {
            .GroupId = x.GroupId,
            .GroupName = x.GroupName,
            .DisplayInPos = x.DisplayInPos,
            .GroupStyle = If(x.GroupStyle Is Nothing, New cl_shortcut(), cl_shortcut.DeserializeShortcut(cl_shortcut.SerializeShortcut(x.GroupStyle))),
            .Img = x.Img,
            .IsGroup = x.IsGroup,
            .OwnsImage = False
        }).ToList()
        If frm.ShowDialog() = DialogResult.OK Then
            ' The property grid's selected object holds the edited values. If it is not a
            ' cl_shortcut, nothing is saved.
            Dim sc As cl_shortcut = TryCast(frm.PropertyGrid1.SelectedObject, cl_shortcut)
            If sc Is Nothing Then Exit Sub

            ' For each chosen group, only the properties named in ChangedStyleProperties are
            ' copied over that group's own style. Settings the user did not touch stay different
            ' per group.
            For Each groupItem As POSHotKeyGroupItem In frm.SelectedGroupItems
                Dim mergedStyle As cl_shortcut = MergeShortcutStyleChanges(groupItem.GroupStyle, sc, frm.ChangedStyleProperties)
                ' Val reads the leading number of the id text, so "15" gives 15. ID and GroupName
                ' are restored from the group because the merge never copies them.
                mergedStyle.ID = Val(groupItem.GroupId)
                mergedStyle.GroupName = groupItem.GroupName
                Update_Groups(mergedStyle)
            Next
            Load_Groups()
        End If
    End Sub

    ''' <summary>
    ''' Starts from a deep copy of the target style, or a new one, so the target itself is never
    ''' modified. It then copies the named properties from the source through TypeDescriptor. With
    ''' no source or no name list, the copy is returned unchanged.
    ''' </summary>
    Private Shared Function MergeShortcutStyleChanges(ByVal targetStyle As cl_shortcut,
                                                      ByVal sourceStyle As cl_shortcut,
                                                      ByVal changedPropertyNames As IEnumerable(Of String)) As cl_shortcut
        Dim mergedStyle As cl_shortcut = If(targetStyle Is Nothing,
                                            New cl_shortcut,
                                            cl_shortcut.DeserializeShortcut(cl_shortcut.SerializeShortcut(targetStyle)))
        If sourceStyle Is Nothing OrElse changedPropertyNames Is Nothing Then Return mergedStyle

        Dim blockedProperties As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "ID",
            "GroupName"
        }
        Dim sourceProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(GetType(cl_shortcut))

        ' Names are de-duplicated ignoring case and blanked or blocked names are skipped. For
        ' example, ItemsColumnsCount, ID and itemscolumnscount copy only ItemsColumnsCount.
        For Each propertyName As String In changedPropertyNames.Distinct(StringComparer.OrdinalIgnoreCase)
            If String.IsNullOrWhiteSpace(propertyName) OrElse blockedProperties.Contains(propertyName) Then Continue For

            ' Find is called with ignoreCase True, so "itemscolumnscount" still finds
            ' ItemsColumnsCount. Unknown, read-only and non-browsable properties are skipped
            ' instead of raising an error.
            Dim descriptor As PropertyDescriptor = sourceProperties.Find(propertyName, True)
            If descriptor Is Nothing OrElse descriptor.IsReadOnly OrElse Not descriptor.IsBrowsable Then Continue For

            descriptor.SetValue(mergedStyle, descriptor.GetValue(sourceStyle))
        Next

        Return mergedStyle
    End Function

    Private Sub PosHotKeyGroupsControl1_SelectedGroupChanged(sender As Object, e As POSHotKeyGroupsControl.POSHotKeyGroupSelectedEventArgs) Handles PosHotKeyGroupsControl1.SelectedGroupChanged
        ' A new selection always reloads the items and raises Selected_Group.
        LoadSelectedGroupItems(True, True)
    End Sub

    Private Sub PosHotKeyMenuItemsControl1_SelectedItemChanged(sender As Object, e As POSHotKeyMenuItemsControl.POSHotKeyMenuItemEventArgs) Handles PosHotKeyMenuItemsControl1.SelectedItemChanged
    End Sub

    ''' <summary>
    ''' Rebuilds the group tiles from the groups control's own loading. If that leaves no selection,
    ''' the items are cleared and the remembered context reset. Otherwise the selected group's items
    ''' are reloaded and Selected_Group is raised.
    ''' </summary>
    Public Sub Load_Groups()
        Try
            If Me.DesignMode Then Exit Sub

            ApplyResponsiveShortcutLayout()
            ApplyItemTileLanguage()
            PosHotKeyGroupsControl1.LoadGroups()
            If PosHotKeyGroupsControl1.SelectedItem Is Nothing Then
                PosHotKeyMenuItemsControl1.ClearItems()
                ResetLoadedShortcutItemState()
            Else
                LoadSelectedGroupItems(True, True)
            End If
        Catch ex As Exception
            Code.MsgBox("Load_Groups: " & ex.Message, "Load_Groups", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' update items in selected group (by query)
    Public Sub Load_Items(ByVal group_id As Integer, ByVal cl As cl_shortcut, ByVal is_group As Boolean)
        Try
            If Me.DesignMode Then Exit Sub

            If group_id <= 0 Then
                PosHotKeyMenuItemsControl1.ClearItems()
                ResetLoadedShortcutItemState()
                Exit Sub
            End If

            Dim group As New POSHotKeyGroupsControl.POSHotKeyGroupItem
            group.GroupId = group_id.ToString()
            group.GroupStyle = cl
            group.IsGroup = is_group
            group.DisplayInPos = True

            ApplyItemTileLanguage()
            ApplyShortcutPriceDisplayOption()
            Dim priceListCode As String = GetCurrentPriceList()
            PosHotKeyMenuItemsControl1.LoadItems(group, priceListCode)
            RememberLoadedShortcutItems(group_id, priceListCode)
        Catch ex As Exception
            Code.MsgBox("Load_Items: " & ex.Message, "Load_Items", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub PosHotKeyMenuItemsControl1_ItemClicked(sender As Object, e As POSHotKeyMenuItemsControl.POSHotKeyMenuItemEventArgs) Handles PosHotKeyMenuItemsControl1.ItemClicked
        ' The clicked item is forwarded to this control's own Selected_Item listeners.
        If Not Me.DesignMode Then RaiseEvent Selected_Item(e.Item)
    End Sub

    Private Sub usr_pos_shortcut_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Re-runs layout on every resize; the reentrancy flag stops nested passes.
        ApplyResponsiveShortcutLayout()
    End Sub
    ''' <summary>
    ''' Central item loader for the current selection. With no valid selection it clears the tiles
    ''' and resets the remembered context. Otherwise it reloads when forced or when group or price
    ''' list changed, and only repaints when neither holds.
    ''' </summary>
    Private Sub LoadSelectedGroupItems(ByVal forceReload As Boolean, ByVal raiseGroupEvent As Boolean)
        Try
            If PosHotKeyGroupsControl1 Is Nothing OrElse PosHotKeyMenuItemsControl1 Is Nothing Then Exit Sub

            Dim selectedGroupId As Integer = 0
            Dim selectedGroup As POSHotKeyGroupItem = Nothing
            If Not TryGetSelectedGroup(selectedGroupId, selectedGroup) Then
                PosHotKeyMenuItemsControl1.ClearItems()
                ResetLoadedShortcutItemState()
                Exit Sub
            End If

            Dim priceListCode As String = GetCurrentPriceList()
            ' Example: last loaded group 5 with list "A1". Group 5 with "a1" is no change, since
            ' case is ignored. Group 6, or group 5 with "B2", is a change.
            Dim contextChanged As Boolean = (lastLoadedGroupId <> selectedGroupId OrElse _
                                             Not String.Equals(lastLoadedPriceList, priceListCode, StringComparison.OrdinalIgnoreCase))
            ApplyItemTileLanguage()
            ApplyShortcutPriceDisplayOption()
            If forceReload OrElse contextChanged Then
                PosHotKeyMenuItemsControl1.LoadItems(selectedGroup, priceListCode)
                RememberLoadedShortcutItems(selectedGroupId, priceListCode)
            Else
                PosHotKeyMenuItemsControl1.Invalidate()
            End If

            ' Raised after the items are loaded, so handlers already see the new tiles.
            If raiseGroupEvent Then RaiseEvent Selected_Group(PosHotKeyGroupsControl1)
        Catch ex As Exception
            Code.MsgBox("LoadSelectedGroupItems: " & ex.Message, "LoadSelectedGroupItems", vbCritical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Used by Refresh. It reloads the selected group's items only when group or price list differs
    ''' from what is loaded, and does not raise Selected_Group. Errors are swallowed.
    ''' </summary>
    Private Sub RefreshVisibleItemsIfContextChanged()
        Try
            If PosHotKeyGroupsControl1 Is Nothing OrElse PosHotKeyGroupsControl1.SelectedItem Is Nothing Then Exit Sub

            Dim selectedGroupId As Integer = 0
            Dim selectedGroup As POSHotKeyGroupItem = Nothing
            If Not TryGetSelectedGroup(selectedGroupId, selectedGroup) Then Exit Sub

            Dim priceListCode As String = GetCurrentPriceList()
            If lastLoadedGroupId <> selectedGroupId OrElse _
               Not String.Equals(lastLoadedPriceList, priceListCode, StringComparison.OrdinalIgnoreCase) Then
                LoadSelectedGroupItems(True, False)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is stored as empty so later case-insensitive comparisons never see a null.
    ''' </summary>
    Private Sub RememberLoadedShortcutItems(ByVal groupId As Integer, ByVal priceListCode As String)
        lastLoadedGroupId = groupId
        lastLoadedPriceList = If(priceListCode, String.Empty)
    End Sub

    Private Sub ResetLoadedShortcutItemState()
        lastLoadedGroupId = 0
        lastLoadedPriceList = String.Empty
    End Sub

    ''' <summary>
    ''' Copies the stored flag to the items control; errors are swallowed.
    ''' </summary>
    Private Sub ApplyShortcutPriceDisplayOption()
        Try
            If PosHotKeyMenuItemsControl1 IsNot Nothing Then
                PosHotKeyMenuItemsControl1.ShowSingleSizeSalesPrice = _showSingleSizeSalesPrice
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes colors, docking, panel heights and tile sizes from the client size inside
    ''' Suspend/ResumeLayout. Tile properties are assigned only when the new value differs, so a
    ''' pass that changes nothing leaves them untouched.
    ''' </summary>
    Private Sub ApplyResponsiveShortcutLayout()
        ' LicenseManager.UsageMode is checked because DesignMode is not yet reliable while the
        ' designer is still constructing the control.
        If Me.IsDisposed OrElse LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Exit Sub
        If isApplyingResponsiveShortcutLayout Then Exit Sub

        Try
            isApplyingResponsiveShortcutLayout = True
            Me.SuspendLayout()

            If pnl_groups IsNot Nothing Then pnl_groups.SuspendLayout()
            If pnl_items IsNot Nothing Then pnl_items.SuspendLayout()

            ' Example: 800 by 340 is compact because the height is at most 360; 900 by 500 is not.
            Dim compactShortcutLayout As Boolean = Me.ClientSize.Width <= 680 OrElse Me.ClientSize.Height <= 360

            Me.BackColor = Color.FromArgb(245, 247, 250)
            Me.Padding = New Padding(0)

            If pnl_groups IsNot Nothing Then
                pnl_groups.BackColor = Color.White
                pnl_groups.Padding = If(compactShortcutLayout,
                                        New Padding(0, 0, 0, 5),
                                        New Padding(0, 0, 0, 8))
            End If

            If pnl_items IsNot Nothing Then
                pnl_items.BackColor = Color.FromArgb(245, 247, 250)
                pnl_items.Padding = New Padding(0)
            End If

            If tl_groups IsNot Nothing Then
                tl_groups.BackColor = Color.White
                tl_groups.Dock = DockStyle.Top
                tl_groups.GripStyle = ToolStripGripStyle.Hidden
                tl_groups.RenderMode = ToolStripRenderMode.System
            End If

            If tl_items IsNot Nothing Then
                tl_items.BackColor = Color.White
                tl_items.Dock = DockStyle.Top
                tl_items.GripStyle = ToolStripGripStyle.Hidden
                tl_items.RenderMode = ToolStripRenderMode.System
            End If

            If PosHotKeyGroupsControl1 IsNot Nothing Then
                ' A column count of 0 or less means no fixed column count, and tile width then
                ' comes from a fraction of the client width. Rows are floored at 1 to keep the
                ' divisions below valid.
                Dim configuredColumns As Integer = Math.Max(0, PosHotKeyGroupsControl1.Column_Count)
                Dim configuredRows As Integer = Math.Max(1, PosHotKeyGroupsControl1.Row_Count)
                ' A visible edit toolbar makes pnl_groups taller by its own height, so the tile
                ' area keeps the same height in and out of edit mode.
                Dim editToolbarHeight As Integer = If(tl_groups IsNot Nothing AndAlso tl_groups.Visible, tl_groups.Height, 0)
                Dim groupPanelHeight As Integer = GetTargetGroupPanelHeight(configuredRows)
                Dim totalGroupPanelHeight As Integer = groupPanelHeight + editToolbarHeight

                If pnl_groups IsNot Nothing AndAlso pnl_groups.Height <> totalGroupPanelHeight Then
                    pnl_groups.Height = totalGroupPanelHeight
                End If

                ' The tile area excludes the panel's vertical padding, and is at least 1.
                Dim groupsAreaHeight As Integer = Math.Max(1, groupPanelHeight - If(pnl_groups Is Nothing, 0, pnl_groups.Padding.Vertical))
                Dim tileWidth As Integer
                If configuredColumns > 0 Then
                    ' Example, not compact: width 1000 with 4 columns gives (1000 - 118) / 4 =
                    ' 220.5, which CInt rounds to 220, within 128 to 230. Compact: width 600 with
                    ' 4 columns gives 124, within 70 to 140.
                    tileWidth = If(compactShortcutLayout,
                                   ClampInt(CInt((Math.Max(1, Me.ClientSize.Width) - 104) / configuredColumns), 70, 140),
                                   ClampInt(CInt((Math.Max(1, Me.ClientSize.Width) - 118) / configuredColumns), 128, 230))
                Else
                    tileWidth = If(compactShortcutLayout,
                                   ClampInt(CInt(Math.Max(1, Me.ClientSize.Width) / 7), 72, 120),
                                   ClampInt(CInt(Math.Max(1, Me.ClientSize.Width) / 5), 150, 220))
                End If

                ' Rows share the area after a margin and the gaps between rows. Example, not
                ' compact: area 124 with 1 row gives 124 - 18 = 106, clamped to 90.
                Dim tileHeight As Integer = If(compactShortcutLayout,
                                               ClampInt(CInt((groupsAreaHeight - 12 - ((configuredRows - 1) * 5)) / configuredRows), 46, 64),
                                               ClampInt(CInt((groupsAreaHeight - 18 - ((configuredRows - 1) * 8)) / configuredRows), 58, 90))
                Dim tileGap As Integer = If(compactShortcutLayout, 5, 8)

                PosHotKeyGroupsControl1.BackColor = Color.White
                If PosHotKeyGroupsControl1.TileWidth <> tileWidth Then PosHotKeyGroupsControl1.TileWidth = tileWidth
                If PosHotKeyGroupsControl1.TileHeight <> tileHeight Then PosHotKeyGroupsControl1.TileHeight = tileHeight
                If PosHotKeyGroupsControl1.TileGap <> tileGap Then PosHotKeyGroupsControl1.TileGap = tileGap
                If PosHotKeyGroupsControl1.TileRadius <> 2 Then PosHotKeyGroupsControl1.TileRadius = 2
            End If

            If PosHotKeyMenuItemsControl1 IsNot Nothing Then
                ' Item tile width is a target for the items control's responsive grid. Example:
                ' width 1000, not compact, gives 200, within 168 to 224.
                Dim itemTileWidth As Integer = If(compactShortcutLayout,
                                                  ClampInt(CInt(Math.Max(1, Me.ClientSize.Width) / 6), 76, 112),
                                                  ClampInt(CInt(Math.Max(1, Me.ClientSize.Width) / 5), 168, 224))
                Dim itemToolbarHeight As Integer = If(tl_items IsNot Nothing AndAlso tl_items.Visible, tl_items.Height, 0)
                ' The items area excludes a visible toolbar and padding, but only the compact
                ' branch uses it; the normal branch divides the whole client height by 4. Example:
                ' height 600 gives 150, clamped to 132.
                Dim itemsAreaHeight As Integer = If(pnl_items Is Nothing,
                                                    Math.Max(1, Me.ClientSize.Height),
                                                    Math.Max(1, pnl_items.ClientSize.Height - itemToolbarHeight - pnl_items.Padding.Vertical))
                Dim itemTileHeight As Integer = If(compactShortcutLayout,
                                                   ClampInt(CInt(itemsAreaHeight / 4), 54, 78),
                                                   ClampInt(CInt(Math.Max(1, Me.ClientSize.Height) / 4), 96, 132))

                PosHotKeyMenuItemsControl1.BackColor = Color.FromArgb(245, 247, 250)
                ' The same language flag is set by ApplyItemTileLanguage; both read
                ' IsArabicUiLanguage.
                PosHotKeyMenuItemsControl1.UseArabicName = IsArabicUiLanguage()
                PosHotKeyMenuItemsControl1.UseResponsiveGrid = True
                PosHotKeyMenuItemsControl1.FlatVisualStyle = True
                If PosHotKeyMenuItemsControl1.ResponsiveTargetItemWidth <> itemTileWidth Then PosHotKeyMenuItemsControl1.ResponsiveTargetItemWidth = itemTileWidth
                If PosHotKeyMenuItemsControl1.ResponsiveTargetItemHeight <> itemTileHeight Then PosHotKeyMenuItemsControl1.ResponsiveTargetItemHeight = itemTileHeight
            End If
        Catch
        Finally
            ' Layout is resumed in reverse order of suspension, then performed and repainted. The
            ' guard is cleared here so later passes still run after an exception in the body.
            If pnl_items IsNot Nothing Then
                pnl_items.ResumeLayout(False)
                pnl_items.PerformLayout()
            End If

            If pnl_groups IsNot Nothing Then
                pnl_groups.ResumeLayout(False)
                pnl_groups.PerformLayout()
            End If

            Me.ResumeLayout(False)
            Me.PerformLayout()
            InvalidateShortcutSurface()
            isApplyingResponsiveShortcutLayout = False
        End Try
    End Sub

    ''' <summary>
    ''' Keeps value within minValue and maxValue, e.g. ClampInt(250, 128, 230) is 230. If minValue
    ''' exceeds maxValue, minValue is returned.
    ''' </summary>
    Private Function ClampInt(ByVal value As Integer, ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        Return Math.Max(minValue, Math.Min(maxValue, value))
    End Function

    ''' <summary>
    ''' Rows are limited to 1 through 4. The result is the larger of a per-row minimum and a
    ''' fraction of the client height, kept between a floor (70 or 96) and a cap. Example at 1000 by
    ''' 600 with 3 rows: the minimum is 72 + 156 + 24 = 252, the fraction 600 * 0.34 = 204, and the
    ''' cap 276, so the height is 252.
    ''' </summary>
    Private Function GetTargetGroupPanelHeight(ByVal configuredRows As Integer) As Integer
        configuredRows = ClampInt(configuredRows, 1, 4)

        Dim availableHeight As Integer = Math.Max(1, Me.ClientSize.Height)
        Dim compactShortcutLayout As Boolean = Me.ClientSize.Width <= 680 OrElse availableHeight <= 360
        Dim requiredHeightForConfiguredRows As Integer = If(compactShortcutLayout,
                                                            58 + ((configuredRows - 1) * 58) + 12,
                                                            72 + ((configuredRows - 1) * 78) + 24)
        ' More than one row gets a larger share of the height. Example: one row at height 600, not
        ' compact, gives 132.
        Dim proportionHeight As Integer = CInt(availableHeight * If(configuredRows > 1,
                                                                     If(compactShortcutLayout, 0.28, 0.34),
                                                                     If(compactShortcutLayout, 0.18, 0.22)))
        ' The cap is itself bounded, so a very tall control cannot give the group strip more than
        ' 360 pixels, or 260 when compact.
        Dim maxHeight As Integer = If(compactShortcutLayout,
                                      ClampInt(CInt(availableHeight * 0.38), 72, 260),
                                      ClampInt(CInt(availableHeight * 0.46), 132, 360))

        Return ClampInt(Math.Max(requiredHeightForConfiguredRows, proportionHeight),
                        If(compactShortcutLayout, 70, 96),
                        maxHeight)
    End Function

    ''' <summary>
    ''' Runs once per control instance and not in the designer. Any error from loading the stored
    ''' layout is swallowed and not retried.
    ''' </summary>
    Private Sub ApplyShortcutDatabaseOptions()
        If shortcutDatabaseOptionsApplied Then Exit Sub
        If Me.IsDisposed OrElse LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Exit Sub

        Try
            shortcutDatabaseOptionsApplied = True
            If PosHotKeyGroupsControl1 IsNot Nothing Then PosHotKeyGroupsControl1.LoadLayoutFromSystemParameter()
        Catch
        End Try
    End Sub

    Private Sub ApplyItemTileLanguage()
        ' Only the name language is set here; the layout pass sets it as well.
        If PosHotKeyMenuItemsControl1 Is Nothing Then Exit Sub

        PosHotKeyMenuItemsControl1.UseArabicName = IsArabicUiLanguage()
    End Sub

    ''' <summary>
    ''' Arabic names are used when the selected language is Arabic or when
    ''' default_language_master_id is anything other than 1. Any exception while reading those
    ''' values yields False.
    ''' </summary>
    Private Function IsArabicUiLanguage() As Boolean
        Try
            Return Code.Selected_language = LanriDex.LanriDex.Language.Arabic OrElse
                   Code.default_language_master_id <> 1
        Catch
            Return False
        End Try
    End Function

End Class
