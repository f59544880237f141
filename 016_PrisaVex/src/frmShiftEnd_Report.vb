' Lists shift_master rows for a date range and branch, previews the selected shift as
' thermal-layout HTML, and offers printing, PDF and Excel export and re-closing of the listed
' shifts. Button1 runs LoadShiftEndResults, which calls GetShiftEnd, stores the non-empty result
' in dst_bill, binds it with loadGrid and selects the first row. That selection raises
' SelectionChanged, which builds the report HTML through PrintShift and shows it in WebBrowser1
' with RenderPreviewHtml. The shown HTML and its shift id are cached in currentPreviewHtml and
' currentPreviewShiftId, and the exports reuse that cache. currentPreviewZoom holds 0 for fit
' width or a clamped percentage, and it is applied once each document finishes loading. FromDate,
' Todate and Branch_Code are recorded only on a successful search and are passed to every
' PrintShift the form creates.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports GreenTechPrint

Public Class frmShiftEnd_Report
    ''' <summary>
    ''' Last search result that returned rows; LoadShiftEndResults disposes the previous set before
    ''' replacing it, and the re-close handlers read its first table.
    ''' </summary>
    Public Property dst_bill As DataSet
    Public Property Branch_Code As String
    Public Property POS_Shift_Design As cls_Print_Shift_End = New cls_Print_Shift_End
    ''' <summary>
    ''' Raw date-box text saved only when a search returns rows, so printing and preview use the
    ''' last successful criteria, not whatever is currently typed.
    ''' </summary>
    Public Property FromDate As String
    Public Property Todate As String
    Dim Printer_name As String
    ''' <summary>
    ''' 0 is a sentinel for fit-width mode rather than a percentage; stored percentages are always
    ''' clamped to PreviewZoomMin..PreviewZoomMax.
    ''' </summary>
    Private Const PreviewZoomFitWidth As Integer = 0
    Private Const PreviewZoomMin As Integer = 50
    Private Const PreviewZoomMax As Integer = 200
    ''' <summary>
    ''' Steps for the zoom buttons; SelectAdjacentPreviewZoom scans them forwards and backwards for
    ''' the next larger or smaller value, so they must stay in ascending order.
    ''' </summary>
    Private ReadOnly PreviewZoomLevels() As Integer = {75, 100, 125, 150, 200}
    ''' <summary>
    ''' HTML last rendered in the preview, paired with currentPreviewShiftId; exports reuse it when
    ''' the selected id matches instead of querying the report again.
    ''' </summary>
    Private currentPreviewHtml As String = ""
    Private currentPreviewShiftId As String = ""
    Private currentPreviewZoom As Integer = 0
    Private Sub frmShiftEnd_Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Both boxes start at today in the application's date format; no search runs during
            ' load, so the grid stays empty until Button1 unless a caller set dst_bill.
            Dim dateFormat As String = Code.GlobalDatedFromat
            txt_from_date.Text = Format(Date.Today, dateFormat)
            txt_todate.Text = Format(Date.Today, dateFormat)
            ' Starts in fit-width mode; selecting item 0 can raise
            ' cmbPreviewZoom_SelectedIndexChanged, which reads the item text into
            ' currentPreviewZoom.
            InitializePreviewZoomOptions()
            Code.load_branches(cmb_branch, True)
            ' The current branch is selected only if its value exists in the loaded list;
            ' otherwise the combo keeps whatever load_branches selected.
            SafeSelectComboValue(cmb_branch, Code.Branch_Code)
            ' Inner Try keeps a missing Posmaster table or an empty row set from aborting the rest
            ' of the load; the printer name then falls back to an empty string.
            Try
                Printer_name = mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "").ToString
            Catch
                Printer_name = ""
            End Try
        Catch ex As Exception
            Code.MsgBox("frmShiftEnd_Report_Load: " & ex.Message, MsgBoxStyle.Critical, "frmShiftEnd_Report_Load", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frmShiftEnd_Report_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Binds dst_bill only if a caller assigned it before showing the form; otherwise this just
        ' refreshes the shift count.
        loadGrid()
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Private Sub btnHeaderPrint_Click(sender As Object, e As EventArgs) Handles btnHeaderPrint.Click
        ShowHeaderActionMenu(printActionsMenu, btnHeaderPrint)
    End Sub

    Private Sub btnHeaderExport_Click(sender As Object, e As EventArgs) Handles btnHeaderExport.Click
        ShowHeaderActionMenu(exportActionsMenu, btnHeaderExport)
    End Sub

    Private Sub btnHeaderReclose_Click(sender As Object, e As EventArgs) Handles btnHeaderReclose.Click
        ShowHeaderActionMenu(recloseActionsMenu, btnHeaderReclose)
    End Sub

    Private Sub ShowHeaderActionMenu(menu As ContextMenuStrip, owner As Control)
        ' Anchoring at (0, owner.Height) opens the menu directly under the header button's
        ' bottom-left corner.
        If menu Is Nothing OrElse owner Is Nothing Then Exit Sub
        menu.Show(owner, New Point(0, owner.Height))
    End Sub

    ''' <summary>
    ''' Returns a DataSet holding one table named "shift", or an empty DataSet with no tables when
    ''' there is no connection or the query fails; callers check Tables.Count before use.
    ''' </summary>
    Function GetShiftEnd(fromText As String, toText As String, branchCode As Object) As DataSet
        Dim dst As New DataSet()
        Try
            Using connection = Code.GetConnection(60)
                If connection Is Nothing Then Return dst

                ' Each filter uses ISNULL(@p, column), so a DBNull parameter compares the column
                ' with itself and drops that filter; rows whose shift_date or branch_code is NULL
                ' still never match, because comparing NULL gives unknown. A user_id with no
                ' UserMast row yields a NULL Cashier_Name.
                Dim str As String =
                "SELECT     shiftid AS ShiftID," &
                "    shift_date AS Shift_Date," &
                "    (SELECT user_name FROM UserMast WHERE UserMast.user_id = shift_master.user_id) AS Cashier_Name," &
                "    status AS Status," &
                "    tstart AS OpenTime," &
                "    tend AS CloseTime," &
                "    branch_code FROM shift_master WHERE shift_date BETWEEN ISNULL(@fromdate, shift_date) AND ISNULL(@todate, shift_date) " &
                "  AND shift_master.branch_code = ISNULL(@branch_code, shift_master.branch_code);"

                Using cmd As SqlCommand = New SqlCommand(str, connection)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the query run without a time limit.
                    cmd.CommandTimeout = 0

                    ' Empty or unparseable text stays DBNull, dropping that bound; parsing follows
                    ' the current culture, so the box text must be in a format it accepts.
                    Dim fromValue As Object = DBNull.Value
                    Dim parsedFrom As Date
                    If Date.TryParse(fromText, parsedFrom) Then
                        ' Only the calendar day is kept: the lower bound starts at 00:00:00.000
                        ' whatever time the text held.
                        fromValue = New Date(parsedFrom.Year, parsedFrom.Month, parsedFrom.Day, 0, 0, 0, 0)
                    End If

                    Dim toValue As Object = DBNull.Value
                    Dim parsedTo As Date
                    If Date.TryParse(toText, parsedTo) Then
                        ' The upper bound ends at 23:59:59.997 because SQL Server datetime stores
                        ' time in 1/300-second steps and .999 would round up to the next day's
                        ' midnight, pulling in shifts from that day.
                        toValue = New Date(parsedTo.Year, parsedTo.Month, parsedTo.Day, 23, 59, 59, 997)
                    End If

                    Dim branchValue As Object = DBNull.Value
                    ' A blank or whitespace branch becomes DBNull, so shifts from every branch are
                    ' returned; any other value is trimmed and sent as VarChar(50).
                    If branchCode IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(branchCode.ToString()) Then
                        branchValue = branchCode.ToString().Trim()
                    End If

                    cmd.Parameters.Add("@fromdate", SqlDbType.DateTime).Value = fromValue
                    cmd.Parameters.Add("@todate", SqlDbType.DateTime).Value = toValue
                    cmd.Parameters.Add("@branch_code", SqlDbType.VarChar, 50).Value = branchValue

                    Using dataAdapter = New SqlDataAdapter(cmd)
                        dataAdapter.SelectCommand.CommandTimeout = 0
                        ' The table name "shift" is what loadGrid later assigns to DataMember.
                        dataAdapter.Fill(dst, "shift")
                    End Using
                End Using

                Return dst
            End Using
        Catch ex As SqlException
            ' Both handlers show the error and then return a fresh empty DataSet, so
            ' LoadShiftEndResults treats a failure like an empty search.
            Code.MsgBox("GetShiftEnd: " & ex.Message, MsgBoxStyle.Critical, "GetShiftEnd", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New DataSet()
        Catch ex As Exception
            Code.MsgBox("GetShiftEnd: " & ex.Message, MsgBoxStyle.Critical, "GetShiftEnd", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return New DataSet()
        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        LoadShiftEndResults(True)
    End Sub

    ''' <summary>
    ''' showNoDataMessage is True from the search button and False after a re-close, where an empty
    ''' result should clear the grid silently. Only a result with at least one row replaces dst_bill
    ''' and the saved criteria; an empty result unbinds the grid but leaves the old dst_bill and
    ''' criteria in place.
    ''' </summary>
    Private Sub LoadShiftEndResults(showNoDataMessage As Boolean)
        Try
            Dim fromText As String = txt_from_date.Text
            Dim toText As String = txt_todate.Text
            Dim branchCode As Object = If(cmb_branch IsNot Nothing AndAlso cmb_branch.SelectedValue IsNot Nothing, cmb_branch.SelectedValue, Nothing)
            Dim newData As DataSet = GetShiftEnd(fromText, toText, branchCode)

            If newData IsNot Nothing AndAlso newData.Tables.Count > 0 AndAlso newData.Tables(0).Rows.Count > 0 Then
                ' The previous DataSet is disposed before the swap; ReferenceEquals keeps the new
                ' set from being disposed if it were the same object.
                If dst_bill IsNot Nothing AndAlso Not ReferenceEquals(dst_bill, newData) Then
                    dst_bill.Dispose()
                End If

                FromDate = fromText
                Todate = toText
                ' Branch_Code keeps the searched branch text, blank for no selection;
                ' GetCurrentSelectedBranchCode falls back to it when a row has no branch.
                Branch_Code = If(branchCode Is Nothing, "", branchCode.ToString())
                dst_bill = newData
                loadGrid()
                ' Selecting row 0 raises SelectionChanged, which builds and shows the first
                ' shift's preview.
                SelectFirstShiftRow()
            Else
                If newData IsNot Nothing Then newData.Dispose()
                ClearShiftResults()
                If showNoDataMessage Then
                    Code.MsgBox("there is no shift available !", MsgBoxStyle.Information, "Shift End", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox("LoadShiftEndResults: " & ex.Message, MsgBoxStyle.Critical, "LoadShiftEndResults", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' DataSource plus DataMember binds the first table by name; any exception is swallowed, and
    ''' that also skips the summary update.
    ''' </summary>
    Sub loadGrid()
        Try
            If Not IsNothing(dst_bill) Then
                DataGridView1.DataSource = dst_bill
                DataGridView1.DataMember = dst_bill.Tables(0).TableName
            End If
            UpdateShiftListSummary()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unbinds the grid, blanks the preview and empties the HTML cache; dst_bill itself stays
    ''' untouched.
    ''' </summary>
    Private Sub ClearShiftResults()
        Try
            DataGridView1.DataSource = Nothing
            WebBrowser1.DocumentText = ""
            currentPreviewHtml = ""
            currentPreviewShiftId = ""
            UpdateShiftListSummary()
        Catch
        End Try
    End Sub

    Private Sub SelectFirstShiftRow()
        Try
            ' Setting CurrentCell to column 0 throws if that column is hidden; the Catch then
            ' leaves only the row selection in place.
            If DataGridView1.Rows.Count = 0 Then Exit Sub
            DataGridView1.ClearSelection()
            DataGridView1.Rows(0).Selected = True
            DataGridView1.CurrentCell = DataGridView1.Rows(0).Cells(0)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Every selection change rebuilds the report from the database instead of reading the cache,
    ''' and with several rows selected only the first entry of SelectedRows is previewed. A failure
    ''' shows a message and leaves the previous preview and cache as they were.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged

        Try

            UpdateShiftListSummary()
            If (DataGridView1.SelectedRows IsNot Nothing AndAlso DataGridView1.SelectedRows.Count > 0) Then

                Dim row As DataGridViewRow = DataGridView1.SelectedRows(0)
                If row Is Nothing Then Exit Sub

                Dim sid As String = GetShiftIdFromRow(row)

                ' A row without a shift id leaves the earlier preview on screen.
                If sid = "" Then Exit Sub

                Dim html As String = BuildShiftReportHtml(sid)
                If String.IsNullOrWhiteSpace(html) Then Exit Sub
                RenderPreviewHtml(sid, html)
            End If
        Catch ex As Exception
            Code.MsgBox("Shift preview failed : " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the cached preview HTML when its id matches the selected shift, sizes the PDF from the
    ''' thermal width in the current report settings, allows the render 180000 ms, and counts
    ''' success only if the returned path exists on disk.
    ''' </summary>
    Private Sub mnuExportPdf_Click(sender As Object, e As EventArgs) Handles mnuExportPdf.Click
        Try
            Dim sid As String = GetCurrentSelectedShiftId()
            If sid = "" Then
                Code.MsgBox("Please select a shift to export.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim html As String = GetCurrentSelectedShiftHtml(sid)
            If String.IsNullOrWhiteSpace(html) Then
                Code.MsgBox("There is no shift report preview to export.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using sfd As New SaveFileDialog()
                sfd.Title = "Export Shift Report PDF"
                sfd.Filter = "PDF File (*.pdf)|*.pdf"
                ' Suggested name follows Shift_<sid>_yyyyMMdd_HHmm.pdf; see
                ' BuildShiftExportFileName.
                sfd.FileName = BuildShiftExportFileName(sid, ".pdf")
                sfd.OverwritePrompt = True

                If sfd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                Dim generatedFile As String = WkHtmlToPdfPrinter.RenderPDF(
                    html,
                    sfd.FileName,
                    BuildThermalWkhtmlSettingsFromShiftEndParameters(html),
                    180000)

                If String.IsNullOrWhiteSpace(generatedFile) OrElse Not File.Exists(generatedFile) Then
                    Throw New Exception("PDF file was not generated.")
                End If

                Code.MsgBox("PDF exported: " & sfd.FileName, , , MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            End Using
        Catch ex As Exception
            Code.MsgBox("Export PDF failed: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the tables in the preview HTML to an .xlsx workbook; when the export call returns
    ''' False, this handler shows no message.
    ''' </summary>
    Private Sub mnuExportExcel_Click(sender As Object, e As EventArgs) Handles mnuExportExcel.Click
        Try
            Dim sid As String = GetCurrentSelectedShiftId()
            If sid = "" Then
                Code.MsgBox("Please select a shift to export.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Dim html As String = GetCurrentSelectedShiftHtml(sid)
            If String.IsNullOrWhiteSpace(html) Then
                Code.MsgBox("There is no shift report preview to export.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Using sfd As New SaveFileDialog()
                sfd.Title = "Export Shift Report Excel"
                sfd.Filter = "Excel Workbook (*.xlsx)|*.xlsx"
                sfd.FileName = BuildShiftExportFileName(sid, ".xlsx")
                sfd.OverwritePrompt = True

                If sfd.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                Dim ok As Boolean = HtmlViewerControl.ExportHtmlAllTablesToXlsx(
                    sfd.FileName,
                    html,
                    Nothing,
                    Nothing,
                    True,
                    False)

                If ok Then
                    Code.MsgBox("Excel exported: " & sfd.FileName, , , MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Export Excel failed: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for manual choices and for selections made by SelectPreviewZoomPercent; either way it
    ''' stores the parsed zoom and reapplies it.
    ''' </summary>
    Private Sub cmbPreviewZoom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPreviewZoom.SelectedIndexChanged
        Try
            currentPreviewZoom = GetSelectedPreviewZoom()
            ApplyPreviewZoom()
        Catch
        End Try
    End Sub

    Private Sub btnPreviewZoomOut_Click(sender As Object, e As EventArgs) Handles btnPreviewZoomOut.Click
        SelectAdjacentPreviewZoom(-1)
    End Sub

    Private Sub btnPreviewZoomIn_Click(sender As Object, e As EventArgs) Handles btnPreviewZoomIn.Click
        SelectAdjacentPreviewZoom(1)
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' Fit width can only be measured after the new document is laid out, so zoom is reapplied
        ' each time a load completes.
        ApplyPreviewZoom()
    End Sub

    Private Sub WebBrowser1_SizeChanged(sender As Object, e As EventArgs) Handles WebBrowser1.SizeChanged
        ' Only fit-width mode depends on the control's width; fixed percentages are left as they
        ' are when the control resizes.
        If currentPreviewZoom = 0 Then
            ApplyPreviewZoom()
        End If
    End Sub

    ''' <summary>
    ''' Prints every listed shift using FromDate, Todate and Branch_Code from the last search, not
    ''' the per-row branch the preview uses; rows without a shift id are skipped, and a 150 ms pause
    ''' separates the jobs.
    ''' </summary>
    Private Sub mnuPrintAll_Click(sender As Object, e As EventArgs) Handles mnuPrintAll.Click
        Try
            If Not (Code.MsgBox("Are you sure want to print all shifts?", , , MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes) Then
                Exit Sub
            End If

            ' The confirmation comes before this check, so the question is asked even when the
            ' grid is empty.
            If DataGridView1.Rows.Count = 0 Then Exit Sub

            For Each row As DataGridViewRow In DataGridView1.Rows
                If row Is Nothing OrElse row.IsNewRow Then Continue For

                Dim sid As String = GetShiftIdFromRow(row)
                If sid = "" Then Continue For

                ' Each PrintShift prints one copy and is disposed before the next shift starts.
                Using pr As New PrintShift(sid, sid, FromDate, Todate, False, "", Branch_Code)
                    pr.Print(1)
                End Using

                Threading.Thread.Sleep(150)
            Next
        Catch ex As Exception
            Code.MsgBox("Failed to print all shifts: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Same per-row printing as print all, limited to the selected rows and without the pause
    ''' between jobs.
    ''' </summary>
    Private Sub mnuPrintSelected_Click(sender As Object, e As EventArgs) Handles mnuPrintSelected.Click
        Try
            If DataGridView1.SelectedRows Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then
                Code.MsgBox("Please select at least one shift to print.", , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            If Not (Code.MsgBox("Are you sure you want to print selected shifts?", , , MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes) Then
                Exit Sub
            End If

            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                If row Is Nothing OrElse row.IsNewRow Then Continue For

                Dim sid As String = GetShiftIdFromRow(row)
                If sid = "" Then Continue For

                Using pr As New PrintShift(sid, sid, FromDate, Todate, False, "", Branch_Code)
                    pr.Print(1)
                End Using
            Next
        Catch ex As Exception
            Code.MsgBox("Failed to print selected shifts: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Passes a copy of the whole result table to the re-close dialog, so the dialog never holds
    ''' the bound table itself; afterwards the search reruns silently so the grid shows the rows as
    ''' they now are in the database.
    ''' </summary>
    Private Sub mnuRecloseAll_Click(sender As Object, e As EventArgs) Handles mnuRecloseAll.Click
        Try
            Dim allRows As DataTable = Nothing

            ' dst_bill is used only while it is still the grid's source; after ClearShiftResults
            ' the grid is unbound and nothing is passed to the dialog.
            If dst_bill IsNot Nothing AndAlso dst_bill.Tables.Count > 0 AndAlso ReferenceEquals(DataGridView1.DataSource, dst_bill) Then
                allRows = dst_bill.Tables(0).Copy()
            ElseIf TypeOf DataGridView1.DataSource Is DataTable Then
                allRows = DirectCast(DataGridView1.DataSource, DataTable).Copy()
            End If

            If allRows Is Nothing OrElse allRows.Rows.Count = 0 Then Exit Sub

            Using frm As re_close_all_shift = New re_close_all_shift
                frm.dt = allRows
                frm.ShowDialog()
            End Using

            LoadShiftEndResults(False)
        Catch ex As Exception
            Code.MsgBox("Re-close all shifts failed: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike re-close all, this uses dst_bill even when the grid is unbound, but the selection
    ''' check makes nothing happen without selected rows.
    ''' </summary>
    Private Sub mnuRecloseSelected_Click(sender As Object, e As EventArgs) Handles mnuRecloseSelected.Click
        Try
            If DataGridView1.SelectedRows.Count = 0 Then Exit Sub

            Dim sourceTable As DataTable = Nothing
            If dst_bill IsNot Nothing AndAlso dst_bill.Tables.Count > 0 Then
                sourceTable = dst_bill.Tables(0)
            ElseIf TypeOf DataGridView1.DataSource Is DataTable Then
                sourceTable = DirectCast(DataGridView1.DataSource, DataTable)
            End If

            If sourceTable Is Nothing Then Exit Sub

            ' Clone copies only the schema; ImportRow then copies each selected bound row, so the
            ' dialog gets rows separate from the grid's table.
            Dim selectedRows As DataTable = sourceTable.Clone()
            For Each row As DataGridViewRow In DataGridView1.SelectedRows
                If row.IsNewRow Then Continue For

                Dim rowView As DataRowView = TryCast(row.DataBoundItem, DataRowView)
                If rowView Is Nothing Then Continue For
                selectedRows.ImportRow(rowView.Row)
            Next

            If selectedRows.Rows.Count = 0 Then Exit Sub

            Using frm As re_close_all_shift = New re_close_all_shift
                frm.dt = selectedRows
                frm.ShowDialog()
            End Using

            LoadShiftEndResults(False)
        Catch ex As Exception
            Code.MsgBox("Re-close selected shifts failed: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Counts grid rows except the new-row placeholder; e.g. 12 rows with 3 selected show "3
    ''' selected / 12 shifts", and with none selected "12 shifts".
    ''' </summary>
    Private Sub UpdateShiftListSummary()
        Try
            If shiftGridCard Is Nothing OrElse DataGridView1 Is Nothing Then Exit Sub

            Dim totalRows As Integer = 0
            For Each gridRow As DataGridViewRow In DataGridView1.Rows
                If gridRow IsNot Nothing AndAlso Not gridRow.IsNewRow Then totalRows += 1
            Next

            Dim selectedCount As Integer = DataGridView1.SelectedRows.Count
            If selectedCount > 0 Then
                shiftGridCard.SummaryText = selectedCount.ToString() & " selected / " & totalRows.ToString() & " shifts"
            Else
                shiftGridCard.SummaryText = totalRows.ToString() & " shifts"
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Tries four column names through GetCellValue; a missing column or a DBNull cell gives an
    ''' empty string, which every caller treats as "no shift".
    ''' </summary>
    Private Function GetShiftIdFromRow(ByVal row As DataGridViewRow) As String
        If row Is Nothing Then Return ""
        Dim value As Object = GetCellValue(row, "shiftid", "ShiftID", "Shift Id", "Shift No")
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value.ToString().Trim()
    End Function

    Private Function GetCurrentSelectedShiftId() As String
        Dim selectedRow As DataGridViewRow = GetCurrentSelectedShiftRow()
        Return GetShiftIdFromRow(selectedRow)
    End Function

    ''' <summary>
    ''' Prefers the selected row's own branch_code, so a result spanning branches previews each
    ''' shift under its branch; falls back to the searched Branch_Code when nothing is selected or
    ''' the cell is DBNull or blank.
    ''' </summary>
    Private Function GetCurrentSelectedBranchCode() As String
        Dim selectedRow As DataGridViewRow = GetCurrentSelectedShiftRow()
        If selectedRow Is Nothing Then Return If(Branch_Code, "")

        Dim value As Object = GetCellValue(selectedRow, "branch_code", "Branch_Code", "Branch Code")
        If value Is Nothing OrElse IsDBNull(value) Then Return If(Branch_Code, "")

        Dim branchText As String = value.ToString().Trim()
        If branchText = "" Then Return If(Branch_Code, "")

        Return branchText
    End Function

    ''' <summary>
    ''' Falls back to CurrentRow because SelectedRows stays empty when only cells, not whole rows,
    ''' are selected.
    ''' </summary>
    Private Function GetCurrentSelectedShiftRow() As DataGridViewRow
        Try
            If DataGridView1 Is Nothing Then Return Nothing
            If DataGridView1.SelectedRows IsNot Nothing AndAlso DataGridView1.SelectedRows.Count > 0 Then
                Return DataGridView1.SelectedRows(0)
            End If
            If DataGridView1.CurrentRow IsNot Nothing Then Return DataGridView1.CurrentRow
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Fetches the shift's report data through PrintShift with the saved section settings and
    ''' returns thermal HTML in English when that is the selected language, or Arabic for any other
    ''' language. An empty string means a blank id or no tables returned. The Finally disposes the
    ''' report DataSet even on the returns inside the Using.
    ''' </summary>
    Private Function BuildShiftReportHtml(ByVal sid As String) As String
        If String.IsNullOrWhiteSpace(sid) Then Return ""

        Dim reportData As DataSet = Nothing
        Try
            Dim branchCode As String = GetCurrentSelectedBranchCode()
            Dim sectionOptions As PrintShift.ShiftReportSectionOptions = LoadShiftEndReportSettings()
            Using pr As New PrintShift(sid, sid, FromDate, Todate, False, "", branchCode)
                reportData = pr.Get_Shift_Report()
                If reportData Is Nothing OrElse reportData.Tables.Count = 0 Then Return ""

                If Code.Selected_language = LanriDex.LanriDex.Language.English Then
                    Return pr.BuildShiftHtml(reportData, PrintShift.ShiftReportLanguage.English, PrintShift.ShiftReportLayout.Thermal, sectionOptions)
                End If

                Return pr.BuildShiftHtml(reportData, PrintShift.ShiftReportLanguage.Arabic, PrintShift.ShiftReportLayout.Thermal, sectionOptions)
            End Using
        Finally
            If reportData IsNot Nothing Then reportData.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' A cache hit needs the same id, compared case-insensitively, and non-blank HTML; on a miss
    ''' the fresh HTML is cached only when non-blank, so a failed build keeps the previous cache.
    ''' </summary>
    Private Function GetCurrentSelectedShiftHtml(ByVal sid As String) As String
        If String.Equals(currentPreviewShiftId, sid, StringComparison.OrdinalIgnoreCase) AndAlso
           Not String.IsNullOrWhiteSpace(currentPreviewHtml) Then
            Return currentPreviewHtml
        End If
        Dim html As String = BuildShiftReportHtml(sid)
        If Not String.IsNullOrWhiteSpace(html) Then
            currentPreviewShiftId = sid
            currentPreviewHtml = html
        End If
        Return html
    End Function

    ''' <summary>
    ''' Reads the shiftendreportsections system parameter, with PrintShift's default JSON as the
    ''' fallback given to mycon.IsNull; any lookup or parse failure returns default-constructed
    ''' options.
    ''' </summary>
    Private Function LoadShiftEndReportSettings() As PrintShift.ShiftReportSectionOptions
        Try
            Dim jsonToLoad As String = Convert.ToString(mycon.IsNull(Code.get_system_parameter_value("shiftendreportsections"), PrintShift.GetDefaultShiftReportSettingsJson()))
            Return PrintShift.CreateShiftReportSectionOptions(jsonToLoad)
        Catch
            Return New PrintShift.ShiftReportSectionOptions()
        End Try
    End Function

    ''' <summary>
    ''' Reloads the settings on every call, so the PDF uses the thermal width saved at export time;
    ''' PrintShift normalizes the width before building the wkhtml settings.
    ''' </summary>
    Private Function BuildThermalWkhtmlSettingsFromShiftEndParameters(Optional ByVal html As String = "") As WkhtmlSettings
        Dim sectionOptions As PrintShift.ShiftReportSectionOptions = LoadShiftEndReportSettings()
        Dim widthMm As Decimal = PrintShift.NormalizeThermalWidthMm(sectionOptions.ThermalWidthMm)
        Return PrintShift.BuildThermalReportWkhtmlSettings(widthMm, html)
    End Function

    ''' <summary>
    ''' The cache is updated before rendering so it always matches the visible preview; Stop cancels
    ''' any load still in progress, and a failure there is ignored so the new HTML is still
    ''' assigned.
    ''' </summary>
    Private Sub RenderPreviewHtml(ByVal sid As String, ByVal html As String)
        currentPreviewShiftId = If(sid, "")
        currentPreviewHtml = If(html, "")

        Try
            WebBrowser1.Stop()
        Catch
        End Try

        WebBrowser1.DocumentText = currentPreviewHtml
        ' Assigning DocumentText starts an asynchronous load; zoom is applied later in
        ' DocumentCompleted.
        If previewCard IsNot Nothing Then previewCard.SummaryText = "Shift " & sid
    End Sub

    Private Sub InitializePreviewZoomOptions()
        Try
            currentPreviewZoom = 0
            If cmbPreviewZoom IsNot Nothing AndAlso cmbPreviewZoom.Items.Count > 0 Then
                cmbPreviewZoom.SelectedIndex = 0
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Maps the combo text to a zoom: "Fit width" or anything unparseable gives 0, otherwise the
    ''' number without "%" is clamped, e.g. "300%" becomes 200 and "25%" becomes 50.
    ''' </summary>
    Private Function GetSelectedPreviewZoom() As Integer
        If cmbPreviewZoom Is Nothing OrElse cmbPreviewZoom.SelectedItem Is Nothing Then Return PreviewZoomFitWidth

        Dim value As String = cmbPreviewZoom.SelectedItem.ToString().Trim()
        If value.Equals("Fit width", StringComparison.OrdinalIgnoreCase) Then Return PreviewZoomFitWidth

        Dim percentText As String = value.Replace("%", "").Trim()
        Dim percent As Integer
        If Integer.TryParse(percentText, percent) Then
            Return ClampPreviewZoom(percent)
        End If

        Return PreviewZoomFitWidth
    End Function

    ''' <summary>
    ''' In fit width the measured fit zoom is the starting point. E.g. a fit zoom of 110 goes to 125
    ''' when zooming in and to 100 when zooming out; at 200 going in, or at 75 going out, no level
    ''' qualifies and the zoom stays where it is.
    ''' </summary>
    Private Sub SelectAdjacentPreviewZoom(ByVal direction As Integer)
        Try
            Dim currentZoom As Integer = currentPreviewZoom
            If currentZoom = 0 Then currentZoom = CalculateFitWidthZoom()

            Dim nextZoom As Integer = currentZoom
            If direction > 0 Then
                For Each zoomLevel As Integer In PreviewZoomLevels
                    If zoomLevel > currentZoom Then
                        nextZoom = zoomLevel
                        Exit For
                    End If
                Next
            Else
                For index As Integer = PreviewZoomLevels.Length - 1 To 0 Step -1
                    If PreviewZoomLevels(index) < currentZoom Then
                        nextZoom = PreviewZoomLevels(index)
                        Exit For
                    End If
                Next
            End If

            SelectPreviewZoomPercent(nextZoom)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' When the combo has a matching "N%" item, selecting it lets the SelectedIndexChanged handler
    ''' store and apply the zoom, and this method stops there; otherwise the zoom is stored and
    ''' applied directly.
    ''' </summary>
    Private Sub SelectPreviewZoomPercent(ByVal zoomPercent As Integer)
        zoomPercent = ClampPreviewZoom(zoomPercent)
        Dim zoomText As String = zoomPercent.ToString() & "%"

        If cmbPreviewZoom IsNot Nothing Then
            For i As Integer = 0 To cmbPreviewZoom.Items.Count - 1
                If String.Equals(cmbPreviewZoom.Items(i).ToString(), zoomText, StringComparison.OrdinalIgnoreCase) Then
                    cmbPreviewZoom.SelectedIndex = i
                    Exit Sub
                End If
            Next
        End If

        currentPreviewZoom = zoomPercent
        ApplyPreviewZoom()
    End Sub

    ''' <summary>
    ''' Fit width first resets the browser to 100% so widths are measured at natural size, then
    ''' applies the computed percentage; with no document loaded nothing changes.
    ''' </summary>
    Private Sub ApplyPreviewZoom()
        Try
            If WebBrowser1 Is Nothing OrElse WebBrowser1.Document Is Nothing Then Exit Sub

            Dim zoom As Integer = currentPreviewZoom
            If zoom = 0 Then
                SetPreviewBrowserZoom(100)
                zoom = CalculateFitWidthZoom()
            End If

            SetPreviewBrowserZoom(zoom)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Subtracts the vertical scroll bar width and 18 more pixels from the client width. E.g. a
    ''' client width of 600 with a 17-pixel scroll bar leaves 565; for content 300 wide, floor(56500
    ''' / 300) = 188, which is already within 50..200. When no width can be measured, 125 is used.
    ''' </summary>
    Private Function CalculateFitWidthZoom() As Integer
        Try
            Dim contentWidth As Integer = MeasurePreviewContentWidth()
            If contentWidth <= 0 Then Return 125

            Dim availableWidth As Integer = Math.Max(1, WebBrowser1.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 18)
            Dim fitZoom As Integer = CInt(Math.Floor((availableWidth * 100.0) / contentWidth))
            Return ClampPreviewZoom(fitZoom)
        Catch
            Return 125
        End Try
    End Function

    ''' <summary>
    ''' Takes the widest div whose class contains "page" or "receipt", ignoring case, reading
    ''' className first and class as a fallback; otherwise it uses the body's scroll width, and 0
    ''' when neither is available.
    ''' </summary>
    Private Function MeasurePreviewContentWidth() As Integer
        Try
            If WebBrowser1.Document Is Nothing Then Return 0

            Dim widestPage As Integer = 0
            For Each element As HtmlElement In WebBrowser1.Document.GetElementsByTagName("div")
                Dim className As String = ""
                Try
                    className = Convert.ToString(element.GetAttribute("className"))
                    If String.IsNullOrWhiteSpace(className) Then className = Convert.ToString(element.GetAttribute("class"))
                Catch
                End Try

                If className.IndexOf("page", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                   className.IndexOf("receipt", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    widestPage = Math.Max(widestPage, element.OffsetRectangle.Width)
                End If
            Next

            If widestPage > 0 Then Return widestPage

            If WebBrowser1.Document.Body IsNot Nothing Then
                Return WebBrowser1.Document.Body.ScrollRectangle.Width
            End If
        Catch
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Every stored or applied percentage goes through this, which pins it to 50..200.
    ''' </summary>
    Private Function ClampPreviewZoom(ByVal zoomPercent As Integer) As Integer
        If zoomPercent < PreviewZoomMin Then Return PreviewZoomMin
        If zoomPercent > PreviewZoomMax Then Return PreviewZoomMax
        Return zoomPercent
    End Function

    ''' <summary>
    ''' Passes the percentage through a late-bound ExecWB call, made by reflection on the underlying
    ''' ActiveX browser; if there is no instance or the call throws, the zoom stays as it was.
    ''' </summary>
    Private Sub SetPreviewBrowserZoom(ByVal zoomPercent As Integer)
        Try
            Dim activeX As Object = WebBrowser1.ActiveXInstance
            If activeX Is Nothing Then Exit Sub

            activeX.GetType().InvokeMember(
                "ExecWB",
                BindingFlags.InvokeMethod,
                Nothing,
                activeX,
                New Object() {63, 2, zoomPercent, IntPtr.Zero})
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every character that Path.GetInvalidFileNameChars reports with "_" and stamps the
    ''' local time to the minute. E.g. sid "A/7" with ".pdf" gives Shift_A_7_yyyyMMdd_HHmm.pdf, and
    ''' a null sid becomes "Shift_Shift_...".
    ''' </summary>
    Private Function BuildShiftExportFileName(ByVal sid As String, ByVal extension As String) As String
        Dim safeSid As String = If(sid, "Shift").Trim()
        For Each invalidChar As Char In Path.GetInvalidFileNameChars()
            safeSid = safeSid.Replace(invalidChar, "_"c)
        Next
        Return "Shift_" & safeSid & "_" & Date.Now.ToString("yyyyMMdd_HHmm") & extension
    End Function

    ''' <summary>
    ''' The first pass looks the names up in the given order against column names; the second
    ''' compares each column's Name, DataPropertyName and HeaderText without regard to case, and the
    ''' first column in grid order that matches any name wins. Returns Nothing when no column
    ''' matches.
    ''' </summary>
    Private Function GetCellValue(ByVal row As DataGridViewRow, ByVal ParamArray columnNames() As String) As Object
        If row Is Nothing OrElse row.DataGridView Is Nothing Then Return Nothing

        For Each columnName As String In columnNames
            If row.DataGridView.Columns.Contains(columnName) Then
                Return row.Cells(columnName).Value
            End If
        Next

        For Each column As DataGridViewColumn In row.DataGridView.Columns
            For Each columnName As String In columnNames
                If String.Equals(column.Name, columnName, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(column.DataPropertyName, columnName, StringComparison.OrdinalIgnoreCase) OrElse
                   String.Equals(column.HeaderText, columnName, StringComparison.OrdinalIgnoreCase) Then
                    Return row.Cells(column.Index).Value
                End If
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Changes the selection only when the value is found. For a DataView source, direct or through
    ''' a BindingSource, it compares each row's ValueMember column; otherwise it reads each item's
    ''' ValueMember property by reflection, or compares the items themselves when ValueMember is
    ''' empty. Object.Equals also compares types, so a string value does not match a numeric column.
    ''' </summary>
    Private Sub SafeSelectComboValue(ByVal cmb As ComboBox, ByVal desiredValue As Object)
        Try
            If cmb Is Nothing OrElse desiredValue Is Nothing Then Exit Sub

            Dim dv As DataView = Nothing
            Dim bs = TryCast(cmb.DataSource, System.Windows.Forms.BindingSource)
            If bs IsNot Nothing Then
                dv = TryCast(bs.List, DataView)
            Else
                dv = TryCast(cmb.DataSource, DataView)
            End If

            If dv IsNot Nothing AndAlso Not String.IsNullOrEmpty(cmb.ValueMember) Then
                Dim vm As String = cmb.ValueMember
                For i As Integer = 0 To dv.Count - 1
                    If Object.Equals(dv(i)(vm), desiredValue) Then
                        cmb.SelectedValue = desiredValue
                        Exit Sub
                    End If
                Next
            Else
                For i As Integer = 0 To cmb.Items.Count - 1
                    Dim item = cmb.Items(i)
                    If Not String.IsNullOrEmpty(cmb.ValueMember) Then
                        Dim prop = item.GetType().GetProperty(cmb.ValueMember)
                        If prop IsNot Nothing Then
                            Dim v = prop.GetValue(item, Nothing)
                            If Object.Equals(v, desiredValue) Then
                                cmb.SelectedIndex = i
                                Exit Sub
                            End If
                        End If
                    Else
                        If Object.Equals(item, desiredValue) Then
                            cmb.SelectedIndex = i
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Catch
        End Try
    End Sub
End Class
