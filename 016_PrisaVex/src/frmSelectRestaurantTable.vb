' Shows a restaurant's tables one section at a time and lets the user either pick a table, which
' closes the dialog with that table's active bill, or run an action on a clicked table: split,
' transfer, guest count, clean or print. The section slider drives LoadSectionTables, which
' rebuilds the table list from SQL Server and passes it to the layout control. The layout's
' selection event then dispatches on _currentMode. ChooseSourceTran is the shared step that
' resolves which active RestaurantTableTran row a click refers to, and it prompts when a table
' holds several. Transfer needs two clicks, linked through SelectedSourceTable, while the handler
' otherwise ends each click by calling ResetButtons.
Imports System.Data.SqlClient
Imports LanriDex
Public Class frmSelectRestaurantTable

    ''' <summary>
    ''' Created in the Load handler; its SectionChanged event is attached there with AddHandler,
    ''' because sections_SectionChanged has no Handles clause.
    ''' </summary>
    Private WithEvents sections As ucSectionSlider
    ''' <summary>
    ''' Created in the Load handler; its TableSelectChanged event is the single entry point for
    ''' every table click on this form.
    ''' </summary>
    Private WithEvents tblLayoutControl As ucTableLayout

    Public Property CurrentBillMasterModel As BillMasterModel
    Public Property SelectedTable As RestaurantTableMaster
    ''' <summary>
    ''' Replaced by a new list on every LoadSectionTables call, so it only ever holds the rows of
    ''' the section last loaded.
    ''' </summary>
    Private currentSetionTables As New List(Of RestaurantTableMaster)
    ''' <summary>
    ''' Becomes True only on the pick-a-table path (mode None), just before DialogResult is set to
    ''' OK.
    ''' </summary>
    Private _confirmed As Boolean = False
    ''' <summary>
    ''' Day_End_Mode, shift_id and shift_date are not used by this form itself; they are copied onto
    ''' frmSpliteBill before it opens.
    ''' </summary>
    Public Property Day_End_Mode As String
    Public Property shift_id As Integer
    Public Property shift_date As String
    ''' <summary>
    ''' SelectedBillNo and SelectedBranchCode come from ChooseSourceTran on the pick path. They are
    ''' empty strings when the chosen table has no active bill.
    ''' </summary>
    Public Property SelectedBillNo As String
    Public Property SelectedBranchCode As String


    ''' <summary>
    ''' Decides what a table click does. None means pick the table and close; the other values run
    ''' an action and stay on the form.
    ''' </summary>
    Private _currentMode As TableActionMode = TableActionMode.None
    ''' <summary>
    ''' Set on the first Transfer click. It is cleared after ProcessTransfer succeeds or when a mode
    ''' button is clicked, so a rejected same-table target keeps the source and the user can pick again.
    ''' </summary>
    Private SelectedSourceTable As TransfereSource = Nothing
#Region "Fields"

#End Region

#Region "Properties"

    Public ReadOnly Property IsConfirmed As Boolean
        Get
            Return _confirmed
        End Get
    End Property

#End Region

#Region "Enums"

    Private Enum TableActionMode
        None
        Split
        Merge
        Transfer
        Guest
        CleanTable
        Print
    End Enum

#End Region

#Region "Radio Buttons"

    ''' <summary>
    ''' AutoCheck is off for all six buttons, so this handler alone sets their Checked state.
    ''' Clicking the active button turns every mode off. Clicking any other button makes it the only
    ''' checked one.
    ''' </summary>
    Private Sub ModeRadio_Click(sender As Object, e As EventArgs) Handles btnSplit.Click, tbnMerge.Click, btnTransfere.Click, btnGuest.Click,
                                                                         btnCleanTable.Click, btnPrint.Click
        Try
            Dim rb = DirectCast(sender, RadioButton)
            ' Read before the reset loop clears it. Without this, a second click on the same
            ' button could not be told apart from a first click, and the mode could never be
            ' toggled back to None.
            Dim wasChecked = rb.Checked

            ' Reset all buttons
            For Each r In {btnSplit, tbnMerge, btnTransfere, btnGuest, btnCleanTable, btnPrint}
                r.Checked = False
            Next
            ' Any mode change discards a transfer whose source was picked but whose target was
            ' not, so a later Transfer starts again from its first click.
            SelectedSourceTable = Nothing

            If Not wasChecked Then

                rb.Checked = True

                If rb Is btnSplit Then
                    _currentMode = TableActionMode.Split
                ElseIf rb Is tbnMerge Then
                    _currentMode = TableActionMode.Merge
                ElseIf rb Is btnTransfere Then
                    _currentMode = TableActionMode.Transfer
                ElseIf rb Is btnGuest Then
                    _currentMode = TableActionMode.Guest
                ElseIf rb Is btnCleanTable Then
                    _currentMode = TableActionMode.CleanTable
                ElseIf rb Is btnPrint Then
                    _currentMode = TableActionMode.Print

                End If
            Else
                _currentMode = TableActionMode.None
            End If
        Catch ex As Exception
            MsgBox("ModeRadio_Click failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

#End Region

#Region "Table Selection Logic"

    ''' <summary>
    ''' Receives the table clicked in the layout. A Nothing argument only shows a warning. Transfer
    ''' exits before the final ResetButtons call; every other path that gets through without an
    ''' exception ends in ResetButtons.
    ''' </summary>
    Private Sub tblLayoutControl_TableSelectChanged(e As RestaurantTableMaster) Handles tblLayoutControl.TableSelectChanged
        Try
            If e Is Nothing Then
                MsgBox("No table selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Select Case _currentMode

                Case TableActionMode.None 'Select Table


                    ' Set selected table 
                    Me.SelectedTable = e


                    Dim billNo As String = Nothing
                    Dim branchCode As String = Nothing
                    ' -1 means the bill chooser was cancelled or failed, and the dialog stays
                    ' open. A result of 0 (no active bill) still confirms the table, with
                    ' SelectedBillNo and SelectedBranchCode left as empty strings.
                    Dim reslt = ChooseSourceTran(e, billNo, branchCode)
                    If reslt = -1 Then
                        Exit Sub
                    End If
                    Me.SelectedBillNo = billNo
                    Me.SelectedBranchCode = branchCode
                    Me._confirmed = True
                    ' Setting DialogResult on a form shown with ShowDialog already ends the modal
                    ' loop; IsConfirmed lets the caller read the same outcome through a property.
                    Me.DialogResult = DialogResult.OK
                    Me.Close()

                Case TableActionMode.Split

                    Dim frmSplit As New frmSpliteBill
                    frmSplit.shift_date = Me.shift_date
                    frmSplit.shift_id = Me.shift_id
                    frmSplit.Day_End_Mode = Me.Day_End_Mode

                    frmSplit.SelectedTable = e
                    frmSplit.ShowDialog()
                    ' Reloads after the split dialog closes so SplitedCount, guestCount and the
                    ' status colour show whatever that dialog wrote.
                    LoadSectionTables(e.sectionID)
                Case TableActionMode.Merge


                Case TableActionMode.Transfer
                    ' Exit Sub skips ResetButtons, so Transfer mode stays active between the
                    ' source click and the target click. HandleTransferClick resets the buttons
                    ' itself once the transfer completes.
                    HandleTransferClick(e)
                    Exit Sub

                Case TableActionMode.Guest
                    Try
                        If e Is Nothing Then Exit Sub

                        Using guestDlg As New frmGuestCount
                            ' requestGuestCount is a nullable Integer. When it is Nothing,
                            ' ToString gives an empty string, so the dialog opens with an empty
                            ' box.
                            guestDlg.txtGuestCount.Text = e.requestGuestCount.ToString()

                            If guestDlg.ShowDialog() = DialogResult.OK Then
                                Dim guestCount As Integer =
                    CInt(mycon.IsNull(guestDlg.txtGuestCount.Text, 1))

                                ' Find the tran ID for this table
                                Dim billNo As String = Nothing
                                Dim branchCode As String = Nothing
                                Dim reslt = ChooseSourceTran(e, billNo, branchCode)
                                ' Only a real tran id (>0) is updated. A table with no active bill
                                ' (0) or a cancelled chooser (-1) leaves the data unchanged and
                                ' skips the reload.
                                If reslt > 0 Then
                                    UpdateGuestCount(e.tableID, guestCount, reslt)
                                    LoadSectionTables(e.sectionID)
                                End If
                            End If
                        End Using

                    Catch ex As Exception
                        MsgBox("Guest Mode Error: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
                    End Try

                Case TableActionMode.CleanTable
                    Try
                        If e Is Nothing Then Exit Sub

                        ' The layout gives 1 to a table with no active bill, the only one that can be
                        ' cleaned; 2, 7, 8 and 9 are tables in use.
                        If e.tableStatusID = 1 Then
                            ' The dialog offers Yes and No. Answering No returns before any
                            ' database write or reload.
                            Dim result = MsgBox("Mark this table as Clean?", Nothing, Nothing,
                                                MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
                            If result = MsgBoxResult.No Then Exit Sub

                            CleanTableStatus(e.sectionID, e.tableID)
                            LoadSectionTables(e.sectionID)
                        End If

                    Catch ex As Exception
                        MsgBox("CleanTable Error: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
                    End Try
                Case TableActionMode.Print


                    Me.SelectedTable = e


                    Dim billNo As String = Nothing
                    Dim branchCode As String = Nothing
                    Dim reslt = ChooseSourceTran(e, billNo, branchCode)
                    ' Only -1 (cancel or error) skips printing. Exit Select still reaches
                    ' ResetButtons below, so Print mode is cleared either way.
                    If reslt = -1 Then
                        Exit Select
                    End If

                    Code.PrintBill(billNo, branchCode, True, "Printing...")

            End Select
            ' Returns the form to pick mode after a one-click action, so the next table click
            ' selects a table unless the user chooses a mode again.
            ResetButtons()

        Catch ex As Exception
            MsgBox("tblLayoutControl_TableSelectChanged: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Writes guestCount onto the chosen active RestaurantTableTran row. The row is found by tran
    ''' id alone. LoadSectionTables later reports the largest guestCount among a table's active
    ''' trans.
    ''' </summary>
    Private Sub UpdateGuestCount(tableID As Integer, guestCount As Integer, tranId As Integer)
        Try
            Using connection = Code.GetConnection(60)
                If connection Is Nothing Then Exit Sub

                Using httpRequest = New SqlCommand("UPDATE RestaurantTableTran SET guestCount=@cnt " & " WHERE id=@tranId", connection)
                    httpRequest.CommandType = CommandType.Text
                    ' In ADO.NET a CommandTimeout of 0 means no time limit. The same setting is
                    ' used on every command in this form.
                    httpRequest.CommandTimeout = 0
                    httpRequest.Parameters.AddWithValue("@cnt", guestCount)
                    httpRequest.Parameters.AddWithValue("@tranId", tranId)
                    httpRequest.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("UpdateGuestCount: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the master row's tableStatusID to NULL. The row is matched on both tableID and
    ''' sectionID, because a tableID is only unique together with its section in these queries.
    ''' </summary>
    Private Sub CleanTableStatus(sectionID As Integer, tableID As Integer)
        Try
            Using connection = Code.GetConnection(60)
                If connection Is Nothing Then Exit Sub
                Using httpRequest = New SqlCommand("Update RestaurantTableMaster SET tableStatusID = null WHERE tableID=@tid and sectionID=@sid;", connection)
                    httpRequest.CommandType = CommandType.Text
                    httpRequest.CommandTimeout = 0
                    httpRequest.Parameters.AddWithValue("@sid", sectionID)
                    httpRequest.Parameters.AddWithValue("@tid", tableID)
                    httpRequest.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("CleanTableStatus: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Unchecks every mode button and returns to None. Each button is checked for Nothing first, so
    ''' the method can be called before the controls exist or after they are disposed.
    ''' </summary>
    Public Sub ResetButtons()
        Try
            If btnSplit IsNot Nothing Then btnSplit.Checked = False
            If tbnMerge IsNot Nothing Then tbnMerge.Checked = False
            If btnTransfere IsNot Nothing Then btnTransfere.Checked = False
            If btnGuest IsNot Nothing Then btnGuest.Checked = False
            If btnCleanTable IsNot Nothing Then btnCleanTable.Checked = False
            If btnPrint IsNot Nothing Then btnPrint.Checked = False

            _currentMode = TableActionMode.None
        Catch ex As Exception
            MsgBox("ResetButtons: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


#End Region


#Region "FormLoad"

    Private Sub frmSelectRestaurantTable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Try
                ' With AutoCheck off, clicking a button no longer flips its Checked state.
                ' ModeRadio_Click sets it instead, which is how clicking the checked button can
                ' uncheck it.
                btnSplit.AutoCheck = False
                tbnMerge.AutoCheck = False
                btnTransfere.AutoCheck = False
                btnGuest.AutoCheck = False
                btnCleanTable.AutoCheck = False
                btnPrint.AutoCheck = False
            Catch ex As Exception
                MsgBox("frmSelectRestaurantTable_Load failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

            ' Create and add the section slider
            sections = New ucSectionSlider()
            sections.Dock = DockStyle.Fill
            pnlSections.Controls.Add(sections)

            ' Hook change event (so when selection changes, reload the table layout)
            AddHandler sections.SectionChanged, AddressOf sections_SectionChanged

            sections.InitializeData()

            ' Create and add the table layout control
            tblLayoutControl = New ucTableLayout()
            tblLayoutControl.Dock = DockStyle.Fill
            tblLayoutControl.BackColor = Color.White
            tblLayoutControl._DesignMode = False
            tblLayoutControl.AutoScroll = True
            pnlTables.Controls.Add(tblLayoutControl)

            ' The first section is loaded here explicitly, after both controls exist. When
            ' SelectedSectionID is 0 or less, the layout stays empty until a SectionChanged event
            ' arrives.
            Dim sid As Integer = sections.SelectedSectionID
            If sid > 0 Then
                LoadSectionTables(sid) ' <-- load tables from DB
                Dim bg() As Byte = GetSectionBackgroundBytes(sid)
                tblLayoutControl.SetSectionBackground(bg)
            End If

            Dim _FastAccessMode As Boolean = False
            If Selected_language = Global.LanriDex.LanriDex.Language.English Then
                _FastAccessMode = True
            End If


        Catch ex As Exception
            MsgBox("frmSelectRestaurantTable_Load: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for each section change. Tables load first, then the background, and both replace what
    ''' the layout showed for the previous section.
    ''' </summary>
    Private Sub sections_SectionChanged(sectionID As Integer)
        Try
            ' Load tables into the layout control
            LoadSectionTables(sectionID)
            Dim bg() As Byte = GetSectionBackgroundBytes(sectionID)
            tblLayoutControl.SetSectionBackground(bg)
        Catch ex As Exception
            MsgBox("sections_SectionChanged: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads every table of the section, builds a RestaurantTableMaster for each row and hands the
    ''' whole list to the layout control. On any error a message is shown and the layout keeps its
    ''' previous tables.
    ''' </summary>
    Private Sub LoadSectionTables(sectionID As Integer)
        Try
            currentSetionTables = New List(Of RestaurantTableMaster)

            Using con = Code.GetConnection(60)
                If con Is Nothing Then Exit Sub

                ' Only active ('A') trans with status 2, 7, 8 or 9 count. Worked example: a table
                ' with two such trans (statuses 2 and 8, guest counts 3 and 5) gives SplitedCount
                ' 2, tableStatusID 8 and guestCount 5. A table with none gives status 1 and zero
                ' counts. A NULL or 0 width or height becomes 64.
                Dim sql As String =
"
;WITH T AS
(
    SELECT tableID, sectionID,
           COUNT(*) AS Splited,
           MAX(ISNULL(guestCount,0)) AS guestCount
    FROM RestaurantTableTran WITH (NOLOCK)
    WHERE tableStatusID IN (2,7,8,9) and tranStatus in ('A') 
    GROUP BY tableID, sectionID
),
S AS
(
    SELECT tableID, sectionID, MAX(tableStatusID) AS tableStatusID
    FROM RestaurantTableTran WITH (NOLOCK)
    WHERE tableStatusID IN (2,7,8,9) and tranStatus in ('A')
    GROUP BY tableID, sectionID
)
SELECT
    m.tableID,
    m.sectionID,
    m.tableCode,
    m.tableEnName,
    m.tableArName,
    m.seatsCount,
    m.requestGuestCount,
    ISNULL(m.iconKey,'') AS iconKey,
    ISNULL(m.locationX,0) AS locationX,
    ISNULL(m.locationY,0) AS locationY,
    CASE WHEN ISNULL(m.tableWidth,0)=0  THEN 64 ELSE m.tableWidth  END AS tableWidth,
    CASE WHEN ISNULL(m.tableHeight,0)=0 THEN 64 ELSE m.tableHeight END AS tableHeight,
    ISNULL(m.openCharge,0) AS openCharge,
    ISNULL(m.servciceChargeAmt,0) AS servciceChargeAmt,
    ISNULL(m.servciceChargePerc,0) AS servciceChargePerc,
    ISNULL(s.tableStatusID,1) AS tableStatusID,
    ISNULL(t.Splited,0) AS SplitedCount,
    ISNULL(t.guestCount,0) AS guestCount
FROM RestaurantTableMaster m WITH (NOLOCK)
LEFT JOIN T t
    ON t.tableID = m.tableID
   AND t.sectionID = m.sectionID
LEFT JOIN S s
    ON s.tableID = m.tableID
   AND s.sectionID = m.sectionID
WHERE m.sectionID = @sid
ORDER BY m.tableID;
"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' The section id is sent as a typed Int parameter, not joined into the SQL
                    ' text.
                    cmd.Parameters.Add("@sid", SqlDbType.Int).Value = sectionID

                    Using rdr = cmd.ExecuteReader()
                        While rdr.Read()
                            Dim t As New RestaurantTableMaster

                            t.tableID = SafeGetInt(rdr, "tableID")
                            t.sectionID = SafeGetInt(rdr, "sectionID")
                            t.tableCode = SafeGetString(rdr, "tableCode")
                            t.tableEnName = SafeGetString(rdr, "tableEnName")
                            t.tableArName = SafeGetString(rdr, "tableArName")
                            ' seatsCount and requestGuestCount keep NULL as Nothing rather than
                            ' turning it into 0, unlike the other integer columns.
                            t.seatsCount = SafeGetNullableInt(rdr, "seatsCount")
                            t.requestGuestCount = SafeGetNullableInt(rdr, "requestGuestCount")

                            t.iconKey = SafeGetString(rdr, "iconKey")
                            t.locationX = SafeGetInt(rdr, "locationX")
                            t.locationY = SafeGetInt(rdr, "locationY")
                            t.tableWidth = SafeGetInt(rdr, "tableWidth")
                            t.tableHeight = SafeGetInt(rdr, "tableHeight")

                            t.openCharge = SafeGetDecimal(rdr, "openCharge")
                            t.servciceChargeAmt = SafeGetDecimal(rdr, "servciceChargeAmt")
                            t.servciceChargePerc = SafeGetDecimal(rdr, "servciceChargePerc")

                            t.IsSelected = False

                            t.tableStatusID = SafeGetInt(rdr, "tableStatusID")

                            t.SplitedCount = SafeGetInt(rdr, "SplitedCount")

                            t.guestCount = SafeGetInt(rdr, "guestCount")

                            currentSetionTables.Add(t)
                        End While
                    End Using
                End Using
            End Using

            ' The layout receives the same list instance that currentSetionTables now refers to.
            tblLayoutControl.SetTables(currentSetionTables)

            Dim statusMap = Me.GetStatusColorMap()


            ' Clears any earlier pick, because the previous object is not in the new list.
            SelectedTable = Nothing


        Catch ex As Exception
            MsgBox("LoadSectionTables: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 for a NULL value. It also returns 0 when the column is missing (GetOrdinal throws)
    ''' or the value cannot be converted, so a bad column reads as 0 instead of aborting the whole
    ''' load.
    ''' </summary>
    Private Function SafeGetInt(rdr As SqlDataReader, colName As String) As Integer
        Try
            Dim idx = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(idx) Then Return 0
            Return Convert.ToInt32(rdr.GetValue(idx))
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Like SafeGetInt, but a NULL, a missing column or a conversion failure yields Nothing, so
    ''' callers can tell no value apart from 0.
    ''' </summary>
    Private Function SafeGetNullableInt(rdr As SqlDataReader, colName As String) As Integer?
        Try
            Dim idx = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(idx) Then Return Nothing
            Return Convert.ToInt32(rdr.GetValue(idx))
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a trimmed string, and an empty string for NULL, a missing column or any failure.
    ''' </summary>
    Private Function SafeGetString(rdr As SqlDataReader, colName As String) As String
        Try
            Dim idx = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(idx) Then Return ""
            Return Convert.ToString(rdr.GetValue(idx)).Trim()
        Catch
            Return ""
        End Try
    End Function

    Private Function SafeGetDecimal(rdr As SqlDataReader, colName As String) As Decimal
        Try
            Dim idx = rdr.GetOrdinal(colName)
            If rdr.IsDBNull(idx) Then Return 0D
            Return Convert.ToDecimal(rdr.GetValue(idx))
        Catch
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Fetches the background image bytes for a section. It has no Try block, so database errors
    ''' surface in the calling handler's catch.
    ''' </summary>
    Private Function GetSectionBackgroundBytes(sectionID As Integer) As Byte()
        Using con = Code.GetConnection(60)
            If con Is Nothing Then Return Nothing

            Dim sql As String = "
SELECT b.fileBytes
FROM RestaurantSectionMaster m
LEFT JOIN RestaurantSectionBackground b ON b.bgID = m.bgID
WHERE m.sectionID = @id;"

            Using cmd As New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.Add("@id", SqlDbType.Int).Value = sectionID

                Dim result = cmd.ExecuteScalar()
                ' A section with no background (the LEFT JOIN yields NULL) gives DBNull. A section
                ' id with no master row gives Nothing. Both become Nothing for
                ' SetSectionBackground.
                If result Is DBNull.Value OrElse result Is Nothing Then Return Nothing
                Return DirectCast(result, Byte())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Builds a map from status id to display colour. Any error is swallowed, and whatever rows
    ''' were read before it are returned, possibly an empty map.
    ''' </summary>
    Private Function GetStatusColorMap() As Dictionary(Of Integer, Color)
        Dim dict As New Dictionary(Of Integer, Color)
        Try
            Using con = Code.GetConnection(60)
                If con Is Nothing Then Return dict

                Dim sql = "
SELECT tableStatusID, colorHex
FROM RestaurantTableStatusMaster WITH (NOLOCK);"

                Using cmd As New SqlCommand(sql, con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        While rdr.Read()

                            Dim statusID As Integer = If(rdr.IsDBNull(0), 0, rdr.GetInt32(0))
                            ' A NULL colour uses the same gray that HexToColor returns for
                            ' unparsable input, so both cases look alike.
                            Dim colorHex As String = If(rdr.IsDBNull(1), "#9E9E9E", rdr.GetString(1))

                            Dim c As Color = HexToColor(colorHex)

                            ' Status ids of 0 or less, including NULL ones read as 0, are skipped.
                            ' For a duplicate id, the first row read wins.
                            If statusID > 0 AndAlso Not dict.ContainsKey(statusID) Then
                                dict.Add(statusID, c)
                            End If

                        End While
                    End Using
                End Using
            End Using

        Catch
        End Try

        Return dict
    End Function


    ''' <summary>
    ''' Parses RRGGBB with an optional leading '#'. Example: "#1A2B3C" gives R=26, G=43, B=60.
    ''' "#FFF" leaves "FFF" with length 3 and returns the gray fallback, as does any non-hex digit
    ''' through the Catch.
    ''' </summary>
    Private Function HexToColor(hex As String) As Color
        Try
            Dim h = hex.Trim()
            If h.StartsWith("#") Then h = h.Substring(1)
            If h.Length <> 6 Then Return Color.FromArgb(158, 158, 158)

            Dim r = Convert.ToInt32(h.Substring(0, 2), 16)
            Dim g = Convert.ToInt32(h.Substring(2, 2), 16)
            Dim b = Convert.ToInt32(h.Substring(4, 2), 16)

            Return Color.FromArgb(r, g, b)
        Catch
            Return Color.FromArgb(158, 158, 158)
        End Try
    End Function

#End Region


    ''' <summary>
    ''' On a modal form, setting DialogResult closes it. _confirmed stays False, so IsConfirmed
    ''' reports the cancel.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

#Region "Funcation"

    ''' <summary>
    ''' Holds what the first Transfer click found: the source table, the tran id chosen for it and
    ''' that tran's billNo and branchCode. The second click needs all of these.
    ''' </summary>
    Private Class TransfereSource
        Public Property SourceTable As RestaurantTableMaster
        Public Property BillNo As String
        Public Property BranchCode As String
        Public Property RestaurantTableTranID As Integer
    End Class

    ''' <summary>
    ''' Handles the logic when the user clicks a table in Transfer mode.
    ''' 1) First click: store the source table and load its active bill info (billNo + branchCode).
    ''' 2) Second click: process transfer on the newly selected target table.
    ''' 3) Then reload tables and reset button state.
    ''' </summary>
    Private Sub HandleTransferClick(tbl As RestaurantTableMaster)
        Try
            ' STEP 1: No source table stored yet
            ' -> We are in "first click" mode: the table clicked is the SOURCE.
            If SelectedSourceTable Is Nothing Then

                Dim tf As New TransfereSource
                Dim billNo As String = ""
                Dim branchCode As String = ""
                ' Resolves which active tran to move. When the table holds several, this is where
                ' the user picks one.
                Dim resl As Integer = ChooseSourceTran(tbl, billNo, branchCode)

                ' This covers both 0 (no active bill) and -1 (chooser cancelled or failed); both
                ' show the same message and leave no source stored.
                If resl <= 0 Then
                    MsgBox("This table has no active bill.", Nothing, Nothing, vbExclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If


                tf.SourceTable = tbl
                tf.BillNo = billNo
                tf.BranchCode = branchCode
                tf.RestaurantTableTranID = resl

                ' Save as source table in memory for the next click
                SelectedSourceTable = tf

                ' Inform the user what to do next
                MsgBox("Press Ok now, and select the table you want to transfer To.", Nothing, Nothing,
                       MsgBoxStyle.Information, MsgBoxStyle.OkOnly)

                ' Ends the first click. Transfer mode stays on because the caller does not reset
                ' the buttons for Transfer.
                Exit Sub
            End If

            ' STEP 2: We already have a SourceTable
            ' -> This second click is the TARGET table
            Dim Target = tbl
            ' The same-table check below compares tableID only. On rejection, SelectedSourceTable
            ' is kept, so the next click is treated as a target again.
            If Target Is Nothing Then Exit Sub

            ' Prevent transferring to the same table
            If Target.tableID = SelectedSourceTable.SourceTable.tableID Then
                MsgBox("Cannot transfer to same table.", Nothing, Nothing, vbExclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' STEP 3: Now process the real transfer:
            ' Transfer bill from SelectedSourceTable to TargetTable
            ' Uses:
            '   - tranID from SelectedSourceTable
            '   - tableID / sectionID from TargetTable
            '   - billNo / branchCode from SelectedSourceTable

            ProcessTransfer(
                SelectedSourceTable.RestaurantTableTranID,
                Target.tableID,
                Target.sectionID,
                SelectedSourceTable.BillNo,
                SelectedSourceTable.BranchCode,
                SelectedSourceTable.SourceTable.tableID,
                SelectedSourceTable.SourceTable.sectionID)

            ' Reset saved source table
            SelectedSourceTable = Nothing

            ' Reload layout so changes load
            LoadSectionTables(Target.sectionID)

            ' Reset radio button state
            ResetButtons()

            ' Reached only when ProcessTransfer did not throw. If it throws, the catch below runs,
            ' and the source and mode are not reset.
            MsgBox("Table transferred successfully.", Nothing, Nothing, vbInformation, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            MsgBox("HandleTransferClick: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches any "A" (active) bill for this tableID + sectionID.
    ''' If multiple bills exist → asks user to choose one.
    ''' </summary>
    ''' <param name="tbl">Selected Table</param>
    ''' <param name="billNo">Selected Bill No (OUT)</param>
    ''' <param name="branchCode">Branch Code (OUT)</param>
    ''' <returns>
    ''' - Returns the tran id (>0) for success,
    ''' 0 if no active bill, or -1 on cancel or error.
    ''' </returns>

    Private Function ChooseSourceTran(tbl As RestaurantTableMaster, ByRef billNo As String, ByRef branchCode As String) As Integer

        ' The out parameters are cleared first, so every early return (no connection, no rows,
        ' cancel, error) leaves them as empty strings.
        billNo = ""
        branchCode = ""

        Try
            Using connection = Code.GetConnection(60)

                ' Returns -1 when no connection is available, the same value as a cancel, so
                ' callers treat it as abort rather than "no bill".
                If connection Is Nothing Then Return -1

                Dim sql As String =
"SELECT id, billNo, billName, branchCode 
     FROM RestaurantTableTran 
     WHERE tranStatus='A' AND tableID=@tid AND sectionID=@sid;"

                Using rq = New SqlCommand(sql, connection)
                    rq.CommandTimeout = 0
                    rq.Parameters.Add("@tid", SqlDbType.Int).Value = tbl.tableID
                    rq.Parameters.Add("@sid", SqlDbType.Int).Value = tbl.sectionID

                    Dim dt As New DataTable
                    dt.Load(rq.ExecuteReader())

                    ' Result meanings: 0 when no active tran exists, the row's id when there is
                    ' exactly one, and otherwise the id the user picks from the dialog.
                    If dt.Rows.Count = 0 Then
                        Return 0
                    End If

                    If dt.Rows.Count = 1 Then
                        billNo = dt.Rows(0)("billNo").ToString()
                        branchCode = dt.Rows(0)("branchCode").ToString()
                        ' The id cell comes back as Object and is converted to the Integer return
                        ' type on return.
                        Return dt.Rows(0)("id")
                    End If

                    ' -----------------------------
                    ' IF MORE THAN ONE  show dialog
                    ' -----------------------------
                    dt.Columns.Add("DisplayText", GetType(String))

                    ' Builds the list text "billNo - billName". A NULL billName gives, for
                    ' example, "B12 - " with nothing after the dash.
                    For Each r As DataRow In dt.Rows
                        Dim b = r("billNo").ToString()
                        Dim n = If(IsDBNull(r("billName")), "", r("billName").ToString())
                        Dim total As Decimal = 0

                        r("DisplayText") = $"{b} - {n}"
                    Next

                    Using dlg As New frmChooseBillNo
                        Try
                            ' Because the list is bound to a DataTable, each item is a
                            ' DataRowView. That is why SelectedItem is cast to DataRowView below,
                            ' and why a missing selection returns -1.
                            dlg.ListBox1.DataSource = dt
                            dlg.ListBox1.DisplayMember = "DisplayText"
                            dlg.ListBox1.ValueMember = "id"

                            If dlg.ShowDialog() <> DialogResult.OK Then
                                Return -1
                            End If

                            Dim drv = TryCast(dlg.ListBox1.SelectedItem, DataRowView)
                            If drv Is Nothing Then
                                Return -1
                            End If
                            billNo = drv("billNo").ToString()
                            branchCode = drv("branchCode").ToString()
                            Return drv("id")

                        Catch ex As Exception
                            MsgBox("frmChooseBillNo failed: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
                            Return -1
                        End Try
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("GetActiveBillForTable failed: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Move a RestaurantTableTran row from a SOURCE table to a TARGET table.
    ''' 1) Update the tran with new tableID / sectionID (+ billNo/branchCode sanity).
    ''' 2) Cleanup: if source table has NO more active trans → clear tableStatusID to NULL.
    ''' 3) Always mark the TARGET table's status as 8.
    ''' </summary>
    Private Sub ProcessTransfer(sourceTranID As Integer, targetTableID As Integer, targetSectionID As Integer,
                            billNo As String, branchCode As String, sourceTableID As Integer, sourceSectionID As Integer)
        Try
            Using connection = Code.GetConnection(60)
                If connection Is Nothing Then Exit Sub

                ' Three statements run in one batch, and their order matters. The tran is moved
                ' first, so the NOT EXISTS test sees the source table without it and clears the
                ' source status only when no active tran remains there. The target is then always
                ' set to status 8, whatever its previous status.
                Dim sql As String = "UPDATE RestaurantTableTran SET tableID   = @targetTableID,     sectionID = @targetSectionID,     billNo    = @billNo,     branchCode= @branchCode WHERE id = @sourceID   AND tranStatus = 'A'; UPDATE RestaurantTableMaster SET tableStatusID = NULL WHERE tableID = @sourceTableID   AND sectionID = @sourceSectionID   AND NOT EXISTS (SELECT 1                   FROM RestaurantTableTran t                   WHERE t.tranStatus = 'A'                     AND t.tableID = RestaurantTableMaster.tableID                     AND t.sectionID = RestaurantTableMaster.sectionID); UPDATE RestaurantTableMaster SET tableStatusID = 8 WHERE tableID = @targetTableID   AND sectionID = @targetSectionID;"

                Using cmd As New SqlCommand(sql, connection)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    cmd.Parameters.Add("@targetTableID", SqlDbType.Int).Value = targetTableID
                    cmd.Parameters.Add("@targetSectionID", SqlDbType.Int).Value = targetSectionID
                    ' billNo and branchCode are written back onto the moved row, and the row is
                    ' matched by id with tranStatus 'A'. If that tran is no longer active, the
                    ' first UPDATE changes nothing, but the two status updates still run.
                    cmd.Parameters.Add("@billNo", SqlDbType.VarChar, 50).Value = billNo
                    cmd.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = branchCode
                    cmd.Parameters.Add("@sourceID", SqlDbType.Int).Value = sourceTranID
                    cmd.Parameters.Add("@sourceTableID", SqlDbType.Int).Value = sourceTableID
                    cmd.Parameters.Add("@sourceSectionID", SqlDbType.Int).Value = sourceSectionID

                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox("ProcessTransfer failed: " & ex.Message, Nothing, Nothing, vbCritical, MsgBoxStyle.OkOnly)
            ' Rethrowing passes the failure to HandleTransferClick. Its catch then skips clearing
            ' SelectedSourceTable, reloading and resetting, so the user can pick the target again.
            Throw
        End Try
    End Sub
#End Region


End Class
