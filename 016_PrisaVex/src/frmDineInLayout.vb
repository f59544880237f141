' Edits the dine-in floor plan of one restaurant section: the user picks a branch, which fills the
' section combo, and a section, whose tables and background image are then loaded from the
' database. The tables live in the in-memory list currentSetionTables, which is pushed to the
' ucTableLayout control through SetTables after every change, so the list and the control show the
' same table objects. Adding and editing tables only changes this list until Save writes every
' entry in one transaction and reloads the section. Delete is the exception: it removes saved
' tables from the database at once. The layout control must be created in frmDineInLayout_Load
' before any table or section handler runs.
Imports LanriDex

Public Class frmDineInLayout

    Private _isMarqueeSelecting As Boolean = False
    Private _marqueeStart As Point
    Private _marqueeRect As Rectangle
    Private _marqueeBox As Control = Nothing

    ''' <summary>
    ''' Working set of tables for the selected section. LoadSectionTables replaces it with a new
    ''' list, the add, edit and delete handlers change it in place, and btnSaveTables_Click writes
    ''' every entry back. Entries with tableID 0 or less have not been inserted yet.
    ''' </summary>
    Private currentSetionTables As New List(Of RestaurantTableMaster)

    ''' <summary>
    ''' Needs a branch, because the new section is created under it. On OK the section combo is
    ''' refilled for that branch, and the new section is selected through SavedSectionID.
    ''' </summary>
    Private Sub btnAddSection_Click(sender As Object, e As EventArgs) Handles btnAddSection.Click
        Try
            ' TryCast gives Nothing when the combo has no selection or its value is not a String,
            ' and the IsNullOrEmpty check below catches both cases.
            Dim branchCode As String = TryCast(cmbBranchMaster.SelectedValue, String)

            If String.IsNullOrEmpty(branchCode) Then
                Code.MsgBox("Select branch first.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Dim frm As New frmSectionMaster()
            frm.LoadForNew(branchCode)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                LoadSectionsIntoCombo(branchCode, frm.SavedSectionID)
            End If

        Catch ex As Exception
            Code.MsgBox("btnAddSection_Click error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Only the section is checked. The branch code is read but not validated, and it is passed on
    ''' both to the dialog and to the combo refill.
    ''' </summary>
    Private Sub btnEditSection_Click(sender As Object, e As EventArgs) Handles btnEditSection.Click
        Try
            Dim branchCode As String = TryCast(cmbBranchMaster.SelectedValue, String)
            Dim sectionID As Integer = GetSelectedSectionID()

            If sectionID <= 0 Then
                Code.MsgBox("Select a section.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Dim frm As New frmSectionMaster()
            frm.LoadForEdit(sectionID, branchCode)

            If frm.ShowDialog(Me) = DialogResult.OK Then
                LoadSectionsIntoCombo(branchCode, frm.SavedSectionID)
            End If

        Catch ex As Exception
            Code.MsgBox("btnEditSection_Click error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds cmbSectionMaster to the sections of one branch, ordered by English name. A
    ''' selectSectionID of 0 or less leaves the selection to the binding, normally the first row.
    ''' Any failure, including a missing connection, leaves the combo as it was and shows a message
    ''' or returns quietly.
    ''' </summary>
    Private Sub LoadSectionsIntoCombo(branchCode As String, selectSectionID As Integer)
        Try
            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return

                Dim sql As String = vbCrLf &
            "SELECT sectionID, sectionEnName" & vbCrLf &
            "FROM RestaurantSectionMaster" & vbCrLf &
            "WHERE branchCode = @branchCode" & vbCrLf &
            "ORDER BY sectionEnName;"

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@branchCode", SqlDbType.NVarChar, 50).Value = branchCode

                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable()
                        da.Fill(dt)

                        ' DisplayMember and ValueMember are set before DataSource so that
                        ' SelectedValue yields sectionID from the first bind.
                        cmbSectionMaster.DisplayMember = "sectionEnName"
                        cmbSectionMaster.ValueMember = "sectionID"
                        cmbSectionMaster.DataSource = dt

                        ' The selection is forced only after DataSource is assigned, since
                        ' SelectedValue can only match rows that are already bound.
                        If selectSectionID > 0 Then
                            cmbSectionMaster.SelectedValue = selectSectionID
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox("LoadSectionsIntoCombo error: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads sections for the newly chosen branch and passes 0, so no particular section is
    ''' forced. If SelectedValue is Nothing, ToString throws and the empty Catch swallows the
    ''' exception, leaving the section combo unchanged.
    ''' </summary>
    Private Sub cmbBranchMaster_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBranchMaster.SelectedIndexChanged
        Try
            LoadSectionsIntoCombo(cmbBranchMaster.SelectedValue.ToString, 0)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The order matters. Branches are loaded first, then the sections of the selected branch, and
    ''' the section handler is attached only after that, so the first bind does not call ShowSection
    ''' before tblLayoutControl exists.
    ''' </summary>
    Private Sub frmDineInLayout_Load(sender As Object, e As EventArgs)
        Try

            load_branches(cmbBranchMaster, False)
            LoadSectionsIntoCombo(cmbBranchMaster.SelectedValue.ToString, 0)

            AddHandler cmbSectionMaster.SelectedIndexChanged, AddressOf cmbSectionMaster_SelectedIndexChanged
            AddHandler Button1.Click, AddressOf Button1_AddTable_Click
            AddHandler btnAddMultiTables.Click, AddressOf Button2_AddMultiTables_Click
            AddHandler btnDeleteTables.Click, AddressOf btnDeleteTables_Click
            AddHandler btnSaveTables.Click, AddressOf btnSaveTables_Click


            ' The layout control is built in its own Try so that a failure here is reported
            ' separately. ShowSection below still runs, and it will fail if tblLayoutControl was
            ' not created.
            Try
                ' Initialize TableLayout control
                tblLayoutControl = New ucTableLayout()
                tblLayoutControl.Dock = DockStyle.Fill
                tblLayoutControl.BackColor = Color.LightYellow

                ' Subscribe to events
                AddHandler tblLayoutControl.LayoutChanged, AddressOf LayoutChanged_Handler
                AddHandler tblLayoutControl.TableDoubleClicked, AddressOf ucLayout_TableDoubleClicked

                ' Add to panel
                pnlTablesLayout.Controls.Add(tblLayoutControl)

            Catch ex As Exception
                Code.MsgBox("frmDineInLayout_Load: " & ex.Message, , , MsgBoxStyle.Critical)
            End Try
            ' The first section's tables and background are loaded explicitly, because the handler was not
            ' attached when the combo was filled.
            ShowSection(GetSelectedSectionID)

        Catch ex As Exception
            Code.MsgBox("frmDineInLayout_Load: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the table details dialog for one table and, on OK, copies the edited fields back onto
    ''' the matching entry in currentSetionTables. tableID and sectionID are not copied, so the
    ''' entry keeps its identity and its section.
    ''' </summary>
    Private Sub ucLayout_TableDoubleClicked(tableInfo As RestaurantTableMaster)
        Try
            If tableInfo Is Nothing Then Return
            ' The clicked reference is kept because tableInfo is overwritten by frm.ResultTable
            ' below, which may be a different object from the one in the list.
            Dim original As RestaurantTableMaster = tableInfo

            Dim frm As New frmTableDetails()
            frm.LoadForEdit(tableInfo)
            Call frm.LoadIconsFromTableIconResource()
            frm.SetSelectedIconByKey(tableInfo.iconKey)
            Dim dr As DialogResult = frm.ShowDialog(Me)
            tableInfo = frm.ResultTable
            ' ResultTable is read before Dispose, so the edited values survive the dialog being
            ' released.
            frm.Dispose()
            If dr = DialogResult.OK Then

                ' The match is by the clicked instance, and by tableID only for saved tables.
                Dim lst = currentSetionTables.FirstOrDefault(Function(x) x Is original)
                If lst Is Nothing AndAlso tableInfo.tableID > 0 Then lst = currentSetionTables.FirstOrDefault(Function(x) x.tableID = tableInfo.tableID)
                If lst IsNot Nothing Then
                    lst.tableCode = tableInfo.tableCode
                    lst.tableEnName = tableInfo.tableEnName
                    lst.tableArName = tableInfo.tableArName
                    lst.seatsCount = tableInfo.seatsCount

                    lst.iconKey = tableInfo.iconKey
                    lst.openCharge = tableInfo.openCharge
                    lst.servciceChargeAmt = tableInfo.servciceChargeAmt
                    lst.servciceChargePerc = tableInfo.servciceChargePerc
                    lst.locationX = tableInfo.locationX
                    lst.locationY = tableInfo.locationY
                    lst.tableWidth = tableInfo.tableWidth
                    lst.tableHeight = tableInfo.tableHeight

                    lst.requestGuestCount = tableInfo.requestGuestCount

                End If
                ' SetTables is called even when no entry matched, so the control always reflects
                ' the list after an OK.
                tblLayoutControl.SetTables(currentSetionTables)
            End If
        Catch ex As Exception
            Code.MsgBox("ucLayout_TableDoubleClicked: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub LayoutChanged_Handler()
    End Sub
    ''' <summary>
    ''' Returns 0 for no selection, a non-numeric value, or any exception. Every caller treats 0 or
    ''' less as "no section selected", so 0 must never be a real section ID.
    ''' </summary>
    Private Function GetSelectedSectionID() As Integer
        Try
            If cmbSectionMaster.SelectedValue Is Nothing Then
                Return 0
            End If

            If IsNumeric(cmbSectionMaster.SelectedValue) Then
                Return CInt(cmbSectionMaster.SelectedValue)
            End If

            Return 0
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the background image bytes of a section, or Nothing. The LEFT JOIN still yields a
    ''' row when the section has no background, with fileBytes NULL, and that NULL becomes Nothing
    ''' through the DBNull check. An unknown sectionID gives no row, ExecuteScalar returns Nothing,
    ''' and the result is also Nothing. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Private Function GetSectionBackgroundBytes(sectionID As Integer) As Byte()
        Dim bytes As Byte() = Nothing

        Using cn As SqlClient.SqlConnection = GetConnection(60)
            Using cmd As New SqlClient.SqlCommand("
SELECT b.fileBytes
FROM RestaurantSectionMaster m
LEFT JOIN RestaurantSectionBackground b ON b.bgID = m.bgID
WHERE m.sectionID = @id;", cn)

                cmd.Parameters.Add("@id", SqlDbType.Int).Value = sectionID

                Dim obj = cmd.ExecuteScalar()

                If obj IsNot Nothing AndAlso obj IsNot DBNull.Value Then
                    bytes = CType(obj, Byte())
                End If
            End Using
        End Using

        Return bytes
    End Function
    ''' <summary>
    ''' CInt throws when SelectedValue is Nothing or not numeric, for example while the combo is
    ''' rebinding. The Catch then reports the error instead of loading a section.
    ''' </summary>
    Private Sub cmbSectionMaster_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            ShowSection(CInt(cmbSectionMaster.SelectedValue))
        Catch ex As Exception
            Code.MsgBox("cmbSectionMaster_SelectedIndexChanged: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Tables are loaded before the background is set, so a failing background query still leaves
    ''' the section's tables shown. LoadSectionTables catches its own errors, while
    ''' GetSectionBackgroundBytes passes them on to ShowSection's caller.
    ''' </summary>
    Private Sub ShowSection(sectionID As Integer)
        LoadSectionTables(sectionID)
        tblLayoutControl.SetSectionBackground(GetSectionBackgroundBytes(sectionID))
    End Sub
    ''' <summary>
    ''' Replaces currentSetionTables with the section's rows ordered by tableID and pushes them to
    ''' the layout control. The list is reset before the connection is checked, so a missing
    ''' connection leaves an empty list and skips the SetTables call, which means the control still
    ''' shows the previous tables.
    ''' </summary>
    Private Sub LoadSectionTables(ByVal sectionID As Integer)
        Try
            currentSetionTables = New List(Of RestaurantTableMaster)

            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return

                ' The SQL sets defaults so the layout always has drawable values: a missing icon
                ' becomes '', a missing position becomes 0, and a width or height that is NULL or
                ' 0 becomes 64. For example, a row with tableWidth NULL and tableHeight 80 is
                ' drawn as 64 by 80. Money fields default to 0.
                Dim sql As String = vbCrLf &
"SELECT" & vbCrLf &
"    tableID," & vbCrLf &
"    sectionID," & vbCrLf &
"    tableCode," & vbCrLf &
"    tableEnName," & vbCrLf &
"    tableArName," & vbCrLf &
"    seatsCount," & vbCrLf &
"    requestGuestCount," & vbCrLf &
"    ISNULL(iconKey,'')            AS iconKey," & vbCrLf &
"    ISNULL(locationX,0)           AS locationX," & vbCrLf &
"    ISNULL(locationY,0)           AS locationY," & vbCrLf &
"    CASE WHEN ISNULL(tableWidth,0)=0  THEN 64 ELSE tableWidth  END AS tableWidth," & vbCrLf &
"    CASE WHEN ISNULL(tableHeight,0)=0  THEN 64 ELSE tableHeight  END AS tableHeight," & vbCrLf &
"    ISNULL(openCharge,0)          AS openCharge," & vbCrLf &
"    ISNULL(servciceChargeAmt,0)   AS servciceChargeAmt," & vbCrLf &
"    ISNULL(servciceChargePerc,0)  AS servciceChargePerc" & vbCrLf &
"FROM RestaurantTableMaster" & vbCrLf &
"WHERE sectionID = @sid" & vbCrLf &
"ORDER BY tableID;"

                Using cmd As New SqlClient.SqlCommand(sql, cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@sid", SqlDbType.Int).Value = sectionID

                    Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While rdr.Read()
                            Dim table As New RestaurantTableMaster()

                            table.tableID = SafeGetInt(rdr, "tableID")
                            table.sectionID = SafeGetInt(rdr, "sectionID")
                            table.tableCode = SafeGetString(rdr, "tableCode")
                            table.tableEnName = SafeGetString(rdr, "tableEnName")
                            table.tableArName = SafeGetString(rdr, "tableArName")
                            ' seatsCount and requestGuestCount stay nullable so that
                            ' btnSaveTables_Click can write NULL back instead of turning an empty
                            ' value into 0.
                            table.seatsCount = SafeGetNullableInt(rdr, "seatsCount")
                            table.requestGuestCount = SafeGetNullableInt(rdr, "requestGuestCount")
                            table.iconKey = SafeGetString(rdr, "iconKey")
                            table.locationX = SafeGetInt(rdr, "locationX")
                            table.locationY = SafeGetInt(rdr, "locationY")
                            table.tableWidth = SafeGetInt(rdr, "tableWidth")
                            table.tableHeight = SafeGetInt(rdr, "tableHeight")
                            table.openCharge = SafeGetDecimal(rdr, "openCharge")
                            table.servciceChargeAmt = SafeGetDecimal(rdr, "servciceChargeAmt")
                            table.servciceChargePerc = SafeGetDecimal(rdr, "servciceChargePerc")
                            ' IsSelected is cleared so that a reload never carries selection into
                            ' the delete or edit-selected handlers.
                            table.IsSelected = False
                            currentSetionTables.Add(table)
                        End While

                    End Using
                End Using
            End Using

            tblLayoutControl.SetTables(currentSetionTables)

        Catch ex As Exception
            Code.MsgBox("LoadSectionTables: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Each of these reader helpers returns a default (0, Nothing, "" or 0D) when the column is
    ''' NULL and also when any exception occurs, such as a missing column or a failed conversion. A
    ''' bad column therefore shows up as a default value rather than an error.
    ''' </summary>
    Private Function SafeGetInt(rdr As SqlClient.SqlDataReader, colName As String) As Integer
        Try
            Dim ord As Integer = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(ord) Then Return 0
            Return Convert.ToInt32(rdr.GetValue(ord))
        Catch
            Return 0
        End Try
    End Function

    Private Function SafeGetNullableInt(rdr As SqlClient.SqlDataReader, colName As String) As Integer?
        Try
            Dim ord As Integer = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(ord) Then Return Nothing
            Return Convert.ToInt32(rdr.GetValue(ord))
        Catch
            Return Nothing
        End Try
    End Function

    Private Function SafeGetString(rdr As SqlClient.SqlDataReader, colName As String) As String
        Try
            Dim ord As Integer = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(ord) Then Return ""
            ' String values are trimmed, so trailing padding from the database never reaches the
            ' UI or the duplicate check.
            Return Convert.ToString(rdr.GetValue(ord)).Trim()
        Catch
            Return ""
        End Try
    End Function

    Private Function SafeGetDecimal(rdr As SqlClient.SqlDataReader, colName As String) As Decimal
        Try
            Dim ord As Integer = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(ord) Then Return 0D
            Return Convert.ToDecimal(rdr.GetValue(ord))
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Pushes the current list to the control and forces a repaint. It is used after any change to
    ''' currentSetionTables that does not come from a reload.
    ''' </summary>
    Private Sub RedrawTables()
        Try
            tblLayoutControl.SetTables(currentSetionTables)
            tblLayoutControl.Invalidate()
        Catch ex As Exception
            Code.MsgBox("RedrawTables: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Checks the new code against the in-memory list only, ignoring case and surrounding spaces.
    ''' For example, " t01 " matches an existing "T01". A blank code never counts as a duplicate. If
    ''' an error occurs, the method returns True so that the add is blocked rather than allowed.
    ''' </summary>
    Private Function IsTableCodeDuplicate(secID As Integer, code As String) As Boolean
        Try
            Dim t = If(code, "").Trim()
            If t = "" Then Return False

            Return currentSetionTables.Any(Function(tt)
                                               Return tt IsNot Nothing AndAlso
                                                      tt.sectionID = secID AndAlso
                                                      String.Equals(If(tt.tableCode, "").Trim(), t, StringComparison.OrdinalIgnoreCase)
                                           End Function)
        Catch ex As Exception
            PrisaVex.Code.MsgBox("IsTableCodeDuplicate: " & ex.Message, , , MsgBoxStyle.Critical)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Adds one table to the in-memory list. It is written to the database only when Save is
    ''' pressed.
    ''' </summary>
    Private Sub Button1_AddTable_Click(sender As Object, e As EventArgs)
        Try

            Dim sectionID As Integer = GetSelectedSectionID()
            If sectionID <= 0 Then
                Code.MsgBox("Select a section.", , , MsgBoxStyle.Exclamation)
                Return
            End If
            Using frm As New frmTableDetails()
            frm.LoadIconsFromTableIconResource()
            frm.LoadForNew(sectionID)
' Cancelling the dialog at any point, including after a duplicate warning, leaves the list
' unchanged.
Loop1:
            Dim dr = frm.ShowDialog(Me)
            If dr = DialogResult.OK Then
                Dim newTable As RestaurantTableMaster = frm.ResultTable


                If newTable Is Nothing Then Return
                If IsTableCodeDuplicate(sectionID, newTable.tableCode) Then
                    Code.MsgBox("Table code already exists in this section: " & newTable.tableCode, , , MsgBoxStyle.Critical)
                    ' Jumps back and shows the same dialog instance again without calling
                    ' LoadForNew, so the user can change the code and confirm again.
                    GoTo Loop1

                End If
                ' New tables are stacked down the left edge, 10 pixels apart per existing table.
                ' For example, with 3 tables already in the list the new one goes to (20, 50).
                newTable.locationX = 20
                newTable.locationY = 20 + (currentSetionTables.Count * 10)
                currentSetionTables.Add(newTable)
                RedrawTables()
            End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Button1_AddTable_Click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Creates count new, unsaved tables laid out in rows of four from (20, 20). Each step is the
    ''' table size plus 20 pixels. For example, with a width and height of 64, the sixth table (i =
    ''' 5) lands in column 1 and row 1, at (104, 104).
    ''' </summary>
    Private Sub Button2_AddMultiTables_Click(sender As Object, e As EventArgs)
        Try

            Dim sectionID As Integer = GetSelectedSectionID()
            If sectionID <= 0 Then
                Code.MsgBox("Select a section.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Using frm As New frmMultiTables()

                Dim dr As DialogResult = frm.ShowDialog(Me)
                If dr <> DialogResult.OK Then Return

                ' All values are read before the Using block disposes the dialog. They are then
                ' validated here rather than trusted from the dialog.
                Dim count As Integer = frm.TableCountValue
                Dim width As Integer = frm.TableWidthValue
                Dim height As Integer = frm.TableHeightValue
                Dim iconKey As String = frm.IconKeyValue
                Dim seatCount As Integer = frm.SeatCount
                Dim prefixCode As String = frm.PrefixCode

                If count <= 0 Then
                    Code.MsgBox("Count must be greater than zero.", , , MsgBoxStyle.Exclamation)
                    Return
                End If
                If width <= 0 OrElse height <= 0 Then
                    Code.MsgBox("Width and Height must be greater than zero.", , , MsgBoxStyle.Exclamation)
                    Return
                End If
                If String.IsNullOrEmpty(iconKey) Then
                    Code.MsgBox("Select table icon.", , , MsgBoxStyle.Exclamation)
                    Return
                End If

                Dim startX As Integer = 20
                Dim startY As Integer = 20
                Dim gapX As Integer = width + 20
                Dim gapY As Integer = height + 20

                Dim perRow As Integer = 4
                ' Numbering continues from the list count. With 3 tables and the prefix "T", the
                ' new codes are T004, T005 and so on, with names "Table 4" onward. PadLeft only
                ' pads, so number 1000 stays "1000".
                Dim startNumber As Integer = currentSetionTables.Count + 1

                For i As Integer = 0 To count - 1

                    Dim t As New RestaurantTableMaster()
                    t.tableID = 0
                    t.sectionID = sectionID

                    ' These codes are not passed through IsTableCodeDuplicate.
                    t.tableCode = prefixCode & (startNumber + i).ToString.PadLeft(3, "0"c)
                    t.tableEnName = "Table " & (startNumber + i).ToString
                    t.tableArName = ""

                    t.seatsCount = seatCount
                    t.iconKey = iconKey

                    Dim col As Integer = i Mod perRow
                    Dim row As Integer = i \ perRow

                    t.locationX = startX + (col * gapX)
                    t.locationY = startY + (row * gapY)

                    t.tableWidth = width
                    t.tableHeight = height
                    currentSetionTables.Add(t)
                Next
            End Using
            RedrawTables()

        Catch ex As Exception
            Code.MsgBox("Button2_AddMultiTables_Click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the tables selected in the layout control. Saved tables (tableID &gt; 0) are deleted
    ''' from the database at once in one transaction. Unsaved tables are only dropped from memory.
    ''' </summary>
    Private Sub btnDeleteTables_Click(sender As Object, e As EventArgs)
        Try
            Dim sectionID As Integer = GetSelectedSectionID()
            If sectionID <= 0 Then Return

            ' The selection is read from the control's Tables rather than from
            ' currentSetionTables. This relies on both holding the same objects, which SetTables
            ' provides.
            Dim selected = tblLayoutControl.Tables.Where(Function(x) x.IsSelected).ToList()
            If selected.Count = 0 Then
                Code.MsgBox("No tables selected.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Dim r = Code.MsgBox("Delete " & selected.Count.ToString() & " table(s)?", , , MsgBoxStyle.YesNo)
            If r = MsgBoxResult.No Then Return

            Dim idsToDelete As List(Of Integer) =
            selected.Where(Function(t) t.tableID > 0).Select(Function(t) t.tableID).ToList()


            If idsToDelete.Count > 0 Then
                Using cn As SqlClient.SqlConnection = GetConnection(60)
                    If cn Is Nothing Then Return
                    ' If any DELETE fails, the transaction is rolled back and the exception is
                    ' rethrown to the outer Catch. In that case nothing is removed from the
                    ' control or the list, so the screen still matches the database.
                    Using tr As SqlClient.SqlTransaction = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                        Try
                            For Each rid As Integer In idsToDelete
                                Using cmd As New SqlClient.SqlCommand("
DELETE FROM RestaurantTableMaster
WHERE tableID=@tableID AND sectionID=@sectionID;", cn, tr)

                                    cmd.CommandType = CommandType.Text
                                    cmd.CommandTimeout = 0
                                    cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = rid
                                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = sectionID
                                    cmd.ExecuteNonQuery()
                                End Using
                            Next
                            tr.Commit()
                        Catch ex As Exception
                            Try
                                tr.Rollback()
                            Catch
                            End Try
                            Throw
                        End Try
                    End Using
                End Using
            End If

            ' This runs only after a successful commit, or when no saved table was selected.
            tblLayoutControl.RemoveSelected()
            ' Only the deleted tables leave the list, so unsaved tables and edits stay.
            currentSetionTables.RemoveAll(Function(x) selected.Contains(x))
            RedrawTables()

        Catch ex As Exception
            Code.MsgBox("btnDeleteTables_Click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every table in currentSetionTables in one transaction: rows with tableID 0 or less
    ''' are inserted and the rest are updated. Afterwards the section is reloaded from the database.
    ''' Any failure rolls back all rows and skips both the success message and the reload.
    ''' </summary>
    Private Sub btnSaveTables_Click(sender As Object, e As EventArgs)
        Try
            Dim sectionID As Integer = GetSelectedSectionID()
            If sectionID <= 0 Then
                Code.MsgBox("Select a section.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Dim tables As List(Of RestaurantTableMaster) = currentSetionTables


            Using cn As SqlClient.SqlConnection = GetConnection(60)
                If cn Is Nothing Then Return

                Using tr As SqlClient.SqlTransaction = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                    Try
                        For Each t As RestaurantTableMaster In tables

                            ' Empty nullable counts are sent as DBNull so that the columns become
                            ' NULL rather than 0.
                            Dim reqVal As Object = If(t.requestGuestCount.HasValue,
                                                    CType(t.requestGuestCount.Value, Object),
                                                    CType(DBNull.Value, Object))
                            Dim seatsVal As Object = If(t.seatsCount.HasValue,
                                                    CType(t.seatsCount.Value, Object),
                                                    CType(DBNull.Value, Object))

                            ' A tableID of 0 or less marks a table that exists only in memory,
                            ' such as one created by the add buttons.
                            If t.tableID <= 0 Then
                                Using cmd As New SqlClient.SqlCommand("
INSERT INTO RestaurantTableMaster
(
    sectionID,
    tableCode,
    tableEnName,
    tableArName,
    seatsCount,
    requestGuestCount,
    iconKey,
    locationX,
    locationY,
    tableWidth,
    tableHeight,
    openCharge,
    servciceChargeAmt,
    servciceChargePerc,
    createdTime
)
OUTPUT INSERTED.tableID
VALUES
(
    @sectionID,
    @tableCode,
    @tableEnName,
    @tableArName,
    @seatsCount,
    @requestGuestCount,
    @iconKey,
    @locationX,
    @locationY,
    @tableWidth,
    @tableHeight,
    @openCharge,
    @servciceChargeAmt,
    @servciceChargePerc,
    GETDATE()
);", cn, tr)

                                    cmd.CommandType = CommandType.Text
                                    cmd.CommandTimeout = 0

                                    ' The section comes from the combo, not from t.sectionID, so
                                    ' every table is saved under the currently selected section.
                                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = sectionID
                                    cmd.Parameters.Add("@tableCode", SqlDbType.NVarChar, 50).Value = If(t.tableCode, "").ToString.Trim()
                                    cmd.Parameters.Add("@tableEnName", SqlDbType.NVarChar, 200).Value = If(t.tableEnName, "").ToString.Trim()
                                    cmd.Parameters.Add("@tableArName", SqlDbType.NVarChar, 200).Value = If(t.tableArName, "").ToString.Trim()
                                    cmd.Parameters.Add("@seatsCount", SqlDbType.Int).Value = seatsVal

                                    Dim p1 = cmd.Parameters.Add("@requestGuestCount", SqlDbType.Int)
                                    p1.Value = reqVal

                                    cmd.Parameters.Add("@iconKey", SqlDbType.NVarChar, 50).Value = If(t.iconKey, "").ToString.Trim()
                                    cmd.Parameters.Add("@locationX", SqlDbType.Int).Value = t.locationX
                                    cmd.Parameters.Add("@locationY", SqlDbType.Int).Value = t.locationY
                                    cmd.Parameters.Add("@tableWidth", SqlDbType.Int).Value = t.tableWidth
                                    cmd.Parameters.Add("@tableHeight", SqlDbType.Int).Value = t.tableHeight

                                    ' The charge parameters are declared as decimal(18,3), so
                                    ' values are sent with three decimal places.
                                    Dim pOpen = cmd.Parameters.Add("@openCharge", SqlDbType.Decimal)
                                    pOpen.Precision = 18
                                    pOpen.Scale = 3
                                    pOpen.Value = t.openCharge

                                    Dim pAmt = cmd.Parameters.Add("@servciceChargeAmt", SqlDbType.Decimal)
                                    pAmt.Precision = 18
                                    pAmt.Scale = 3
                                    pAmt.Value = t.servciceChargeAmt

                                    Dim pPerc = cmd.Parameters.Add("@servciceChargePerc", SqlDbType.Decimal)
                                    pPerc.Precision = 18
                                    pPerc.Scale = 3
                                    pPerc.Value = t.servciceChargePerc

                                    ' OUTPUT INSERTED.tableID returns the new key, and it is
                                    ' stored on the object so that the row would be updated rather
                                    ' than inserted again if it were saved a second time before a
                                    ' reload.
                                    Dim newID As Object = cmd.ExecuteScalar()
                                    If newID IsNot Nothing AndAlso IsNumeric(newID) Then
                                        t.tableID = CInt(newID)
                                    End If
                                End Using

                            Else
                                ' The update also matches on sectionID, so a table from another
                                ' section is left untouched and no error is raised.
                                Using cmd As New SqlClient.SqlCommand("
UPDATE RestaurantTableMaster
SET tableCode           = @tableCode,
    tableEnName         = @tableEnName,
    tableArName         = @tableArName,
    seatsCount          = @seatsCount,
    requestGuestCount   = @requestGuestCount,
    iconKey             = @iconKey,
    locationX           = @locationX,
    locationY           = @locationY,
    tableWidth          = @tableWidth,
    tableHeight          = @tableHeight,
    openCharge          = @openCharge,
    servciceChargeAmt   = @servciceChargeAmt,
    servciceChargePerc  = @servciceChargePerc
WHERE tableID = @tableID
  AND sectionID = @sectionID;", cn, tr)

                                    cmd.CommandType = CommandType.Text
                                    cmd.CommandTimeout = 0

                                    cmd.Parameters.Add("@tableCode", SqlDbType.NVarChar, 50).Value = If(t.tableCode, "").ToString.Trim()
                                    cmd.Parameters.Add("@tableEnName", SqlDbType.NVarChar, 200).Value = If(t.tableEnName, "").ToString.Trim()
                                    cmd.Parameters.Add("@tableArName", SqlDbType.NVarChar, 200).Value = If(t.tableArName, "").ToString.Trim()
                                    cmd.Parameters.Add("@seatsCount", SqlDbType.Int).Value = seatsVal

                                    Dim p2 = cmd.Parameters.Add("@requestGuestCount", SqlDbType.Int)
                                    p2.Value = reqVal

                                    cmd.Parameters.Add("@iconKey", SqlDbType.NVarChar, 50).Value = If(t.iconKey, "").ToString.Trim()
                                    cmd.Parameters.Add("@locationX", SqlDbType.Int).Value = t.locationX
                                    cmd.Parameters.Add("@locationY", SqlDbType.Int).Value = t.locationY
                                    cmd.Parameters.Add("@tableWidth", SqlDbType.Int).Value = t.tableWidth
                                    cmd.Parameters.Add("@tableHeight", SqlDbType.Int).Value = t.tableHeight

                                    Dim pOpen = cmd.Parameters.Add("@openCharge", SqlDbType.Decimal)
                                    pOpen.Precision = 18
                                    pOpen.Scale = 3
                                    pOpen.Value = t.openCharge

                                    Dim pAmt = cmd.Parameters.Add("@servciceChargeAmt", SqlDbType.Decimal)
                                    pAmt.Precision = 18
                                    pAmt.Scale = 3
                                    pAmt.Value = t.servciceChargeAmt

                                    Dim pPerc = cmd.Parameters.Add("@servciceChargePerc", SqlDbType.Decimal)
                                    pPerc.Precision = 18
                                    pPerc.Scale = 3
                                    pPerc.Value = t.servciceChargePerc

                                    cmd.Parameters.Add("@tableID", SqlDbType.Int).Value = t.tableID
                                    cmd.Parameters.Add("@sectionID", SqlDbType.Int).Value = sectionID

                                    cmd.ExecuteNonQuery()
                                End Using
                            End If
                        Next

                        tr.Commit()

                    Catch ex As Exception
                        Try
                            tr.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using

            Code.MsgBox("Tables saved.", , , MsgBoxStyle.Information)
            ' The reload replaces the list with fresh objects that carry database defaults, such
            ' as a width of 64 for width 0. It uses CInt on the combo value directly, so a
            ' non-numeric value here ends in the outer Catch after the data has already been
            ' saved.
            LoadSectionTables(CInt(cmbSectionMaster.SelectedValue))

        Catch ex As Exception
            Code.MsgBox("btnSaveTables_Click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub closebutton_Click_1()
        Try
            Me.Close()
        Catch ex As Exception
            Code.MsgBox("closebutton_Click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Edits only the first selected table, and does so through the same path as a double-click, so
    ''' the changes land in currentSetionTables the same way.
    ''' </summary>
    Private Sub btnEditSelectedTable_Click(sender As Object, e As EventArgs)
        Try
            Dim selectedList = tblLayoutControl.Tables.Where(Function(x) x.IsSelected).ToList()

            If selectedList Is Nothing OrElse selectedList.Count = 0 Then
                Code.MsgBox("No tables selected.", , , MsgBoxStyle.Exclamation)
                Return
            End If

            Dim t As RestaurantTableMaster = selectedList.First()

            ucLayout_TableDoubleClicked(t)
        Catch ex As Exception
            Code.MsgBox("btnEditSelectedTable_Click: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Created and added to pnlTablesLayout in frmDineInLayout_Load. Every handler that draws,
    ''' selects or arranges tables relies on that setup having run.
    ''' </summary>
    Private tblLayoutControl As ucTableLayout ' Declare the control reference
    ''' <summary>
    ''' The layout control arranges the tables itself. This handler keeps no positions of its own.
    ''' </summary>
    Private Sub btnAutoArrabge_Click(sender As Object, e As EventArgs) Handles btnAutoArrabge.Click
        tblLayoutControl.AutoArrange()
    End Sub
End Class
