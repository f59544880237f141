' Lists the bills of a supplied DataSet in a grid, previews the selected bill as HTML rendered
' from a chosen print template, and prints, tags, cancels, re-settles or exports bills to PDF.
' Shown binds the template combo before the grid, so any render triggered by grid or combo
' selection can already read a template id. Load_Bill renders into the WebBrowser, and
' OnDocumentCompleted sets _htmlReady, which PrintWithDialog requires. Bill printing goes through
' PrintBill, which reads its printers and paper size from the first Posmaster row. PDF export
' derives page settings from the template's meta tags and @page rule, then exports each bill on
' its own STA thread inside a background task.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports LanriDex
Imports GreenTechPrint


Public Class frm_bill_details
    ''' <summary>
    ''' Read only once, in Shown, so it must be assigned before the form is shown. Only its first
    ''' table is bound to the grid.
    ''' </summary>
    Public Property dst_bill As DataSet
    ''' <summary>
    ''' Used only by the tag print to fetch the bill dataset. The other actions take the branch from
    ''' the grid row instead.
    ''' </summary>
    Public Property Branch_Code As String
    ''' <summary>
    ''' Set to True by OnDocumentCompleted and not reset anywhere in this class, so once one preview
    ''' has finished loading, PrintWithDialog stays enabled.
    ''' </summary>
    Private _htmlReady As Boolean = False
    ''' <summary>
    ''' Runs after the form first appears. It binds the templates first, then the grid, and last
    ''' applies the stored bill_language. Grid binding raises SelectionChanged, and that calls
    ''' Load_Bill, which needs the combo already bound.
    ''' </summary>
    Private Sub frm_bill_details_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' ===== Templates =====
            Dim templates As List(Of LanriDex.TemplateListItem) = Nothing
            ' If the template list cannot be read, the error is shown and an empty list is used
            ' instead, so the combo binding below still runs.
            Try
                templates = TemplateRepository.ListAll().ToList()
            Catch exListAll As Exception
                MsgBox("frm_bill_details_Shown(ListAll): " & exListAll.Message, MsgBoxStyle.Critical, "frm_bill_details_Shown", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                templates = New List(Of LanriDex.TemplateListItem)()
            End Try

            ' Suspend ComboBox update events
            With cmbTemplate.ComboBox
                ' BeginUpdate holds back repainting while the list is swapped. The matching
                ' EndUpdate sits in Finally, so the combo repaints even if binding throws.
                .BeginUpdate()
                Try
                    ' Unhook older callback (if re-run) then hook new one.
                    RemoveHandler .Format, AddressOf TemplateCombo_Format
                    AddHandler .Format, AddressOf TemplateCombo_Format
                    .FormattingEnabled = True
                    ' Clearing DataSource before DisplayMember and ValueMember are set means these
                    ' members are not applied to the old list.
                    .DataSource = Nothing

                    .DisplayMember = "DisplayName"
                    .ValueMember = "TemplateId"
                    .DataSource = New System.ComponentModel.BindingList(Of TemplateListItem)(templates)

                    ' Selection order is: the first template flagged IsMain, then the first item,
                    ' then no selection when the list is empty. Each assignment can raise
                    ' SelectedIndexChanged and re-render the selected bill.
                    If templates IsNot Nothing AndAlso templates.Count > 0 Then
                        Dim main As TemplateListItem = templates.FirstOrDefault(Function(x) x IsNot Nothing AndAlso x.IsMain)
                        If main IsNot Nothing Then
                            .SelectedValue = main.TemplateId
                        Else
                            .SelectedIndex = 0
                        End If
                    Else
                        .SelectedIndex = -1
                    End If
                Finally
                    .EndUpdate()
                End Try
            End With

            ' ===== Grid (Form-level, not dataset tab) =====
            DataGridView1.SuspendLayout()
            Try
                ' The grid is bound to the whole DataSet, so DataMember names the first table to
                ' show. With no DataSet or no tables, the grid is unbound.
                If dst_bill IsNot Nothing AndAlso dst_bill.Tables.Count > 0 Then
                    DataGridView1.AutoGenerateColumns = True
                    DataGridView1.DataSource = dst_bill
                    DataGridView1.DataMember = dst_bill.Tables(0).TableName
                Else
                    DataGridView1.DataSource = Nothing
                End If
                ' Hide the branch_code column in the grid.
                If DataGridView1.Columns.Contains("branch_code") Then DataGridView1.Columns("branch_code").Visible = False
            Finally
                DataGridView1.ResumeLayout()
            End Try

            ' ===== Bill language =====
            Dim Rw As DataRow = PosDataSet.Tables("Posmaster").Rows(0)
            Dim langValue As Integer
            ' A stored bill_language value replaces the template chosen above. If the value is not
            ' numeric, TryParse leaves langValue at 0, and that is what gets assigned.
            If Rw.Table.Columns.Contains("bill_language") AndAlso Not IsDBNull(Rw("bill_language")) Then
                Integer.TryParse(Rw("bill_language").ToString(), langValue)
                cmbTemplate.ComboBox.SelectedValue = langValue
            End If

        Catch ex As Exception
            MsgBox("frm_bill_details_Shown: " & ex.Message, MsgBoxStyle.Critical, "frm_bill_details_Shown", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the display text of each combo item. It tries DisplayName, then TemplateName, then
    ''' "Template #&lt;id&gt;", so an item with TemplateId 7 and both names empty shows "Template
    ''' #7". GetProperty returns Nothing for a missing property, and ?. then yields Nothing. Items
    ''' that are not TemplateListItem show as blank.
    ''' </summary>
    Private Sub TemplateCombo_Format(sender As Object, e As ListControlConvertEventArgs)
        ' DisplayName contract. Safe against older TemplateListItem variants whose
        ' model may or may not expose DisplayName; we fallback via reflection too.
        Try
            ' TryCast returns Nothing for any other item type, and that blank case is handled
            ' first.
            Dim it As TemplateListItem = TryCast(e.ListItem, TemplateListItem)
            If it Is Nothing Then
                e.Value = ""
            Else
                Dim displayValue As String = TryCast(GetType(TemplateListItem).GetProperty("DisplayName")?.GetValue(it, Nothing), String)
                If Not String.IsNullOrEmpty(displayValue) Then
                    e.Value = displayValue
                Else
                    Dim templateName As String = TryCast(GetType(TemplateListItem).GetProperty("TemplateName")?.GetValue(it, Nothing), String)
                    e.Value = If(Not String.IsNullOrEmpty(templateName), templateName, $"Template #{it.TemplateId}")
                End If
            End If
        Catch ex As Exception
            MsgBox("frm_bill_details_Shown(TemplateCombo_Format): " & ex.Message, MsgBoxStyle.Critical, "frm_bill_details_Shown", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Previews the first selected row. On Error Resume Next lets the handler carry on past
    ''' failures when reading cells, such as a missing column. Load_Bill catches its own errors.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        On Error Resume Next
        If DataGridView1.SelectedRows.Count > 0 Then
            Load_Bill(CInt(DataGridView1.SelectedRows(0).Cells("bill_no").Value), DataGridView1.SelectedRows(0).Cells("branch_code").Value)
        End If

    End Sub

    ''' <summary>
    ''' Reads the bill model, renders it with the combo's template and loads the HTML into
    ''' WebBrowser1. It exits without changing the preview when there is no connection, no model, no
    ''' positive template id or blank HTML. Exceptions go to the event log, not to a message box.
    ''' </summary>
    Public Sub Load_Bill(bill_no As Integer, branch_code As String)
        Try
            Dim model As BillMasterModel = Nothing
            ' Read the bill model from the database.
            Using con As SqlConnection = GetConnection(ConnectionsCategory.Database)
                If con Is Nothing Then Exit Sub
                model = POSBillReader.FillBillModel(con, bill_no.ToString(), branch_code)
            End Using
            If model Is Nothing Then Exit Sub

            ' An empty selection or a non-numeric value leaves templateId at 0, and the check
            ' below then stops the render.
            Dim templateId As Integer = 0
            If cmbTemplate.ComboBox.SelectedValue IsNot Nothing Then
                Integer.TryParse(cmbTemplate.ComboBox.SelectedValue.ToString(), templateId)
            End If
            If templateId <= 0 Then Exit Sub

            ' Report_Path is passed through to the render service together with the template id
            ' and the model.
            Dim html As String = PrintTemplateService.RenderByTemplateId(templateId, model, mycon.con.Report_Path)
            If String.IsNullOrWhiteSpace(html) Then Exit Sub

            ' Remove then Add keeps a single DocumentCompleted subscription, however many bills
            ' are loaded.
            RemoveHandler WebBrowser1.DocumentCompleted, AddressOf OnDocumentCompleted
            AddHandler WebBrowser1.DocumentCompleted, AddressOf OnDocumentCompleted
            ' Setting DocumentText loads the page asynchronously. _htmlReady only turns True
            ' later, when DocumentCompleted fires.
            WebBrowser1.DocumentText = html
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("Load_Bill error: " & ex.Message,
                                  EventLogEntryType.Error,
                                  "BillForm")
        End Try
    End Sub
    ''' <summary>
    ''' Marks the preview as printable. Exceptions are logged rather than raised into the browser's
    ''' event dispatch.
    ''' </summary>
    Private Sub OnDocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        Try
            _htmlReady = True
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message($"OnDocumentCompleted error: {ex.Message}",
                                  EventLogEntryType.Error,
                                  "BillForm")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the browser's own print dialog for the current preview. Nothing happens until at least
    ''' one preview has finished loading.
    ''' </summary>
    Public Sub PrintWithDialog()
        Try
            If WebBrowser1 Is Nothing Then Exit Sub
            If Not _htmlReady Then Exit Sub

            WebBrowser1.ShowPrintDialog()
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message($"PrintWithDialog error: {ex.Message}",
                                  EventLogEntryType.Error,
                                  "BillForm")
        End Try
    End Sub

    ''' <summary>
    ''' Re-renders the selected bill with the newly chosen template. This also fires during the
    ''' combo binding in Shown, but it only renders once the grid has a selected row.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTemplate.SelectedIndexChanged
        If DataGridView1.SelectedRows.Count > 0 Then
            Load_Bill(CInt(DataGridView1.SelectedRows(0).Cells("bill_no").Value), DataGridView1.SelectedRows(0).Cells("branch_code").Value.ToString)
        End If
    End Sub

    ''' <summary>
    ''' The cancel button appears only when GetRights(Rights.cbill, False) returns True. The
    ''' re-settle button is always made visible.
    ''' </summary>
    Private Sub frm_bill_details_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            If GetRights(Rights.cbill, False) Then
                btnCancelSelected.Visible = True

            End If
            btnResettleBillPayment.Visible = True

        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prints every grid row through PrintBill on the printer chosen in the dialog. A
    ''' failing row is reported and the loop continues, and the total counts only bills PrintBill
    ''' reported as printed.
    ''' </summary>
    Private Sub btnPrintAll_Click(sender As Object, e As EventArgs) Handles mnuPrintAll.Click
        Try
            ' The print run starts only after the user answers Yes.
            If MsgBox("Are you sure want to print all receipt?", MsgBoxStyle.YesNo, "Print All", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            Using dlg As New PrintDialog()
                ' Every bill in this run goes to the printer chosen here, whatever the Posmaster
                ' paper size settings say.
                If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                Dim targetPrinter As String = dlg.PrinterSettings.PrinterName
                ' CInt throws when no template is selected. The outer Catch then ends the run
                ' before anything prints.
                Dim templateId As Integer = CInt(cmbTemplate.ComboBox.SelectedValue)

                ' The grid's new-row placeholder is left out, so the progress total counts only
                ' real rows.
                Dim eligibleRows As List(Of DataGridViewRow) = DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList()
                Dim printedCount As Integer = 0

                Dim pf As New FrmProgress(eligibleRows.Count)
                pf.Show(Me)

                Dim processedCount As Integer = 0
                For Each row As DataGridViewRow In eligibleRows
                    processedCount += 1
                    ' Progress is updated before the cancel check. If cancel is pressed while row
                    ' 2 prints, the bar shows 3/N and the loop exits before printing row 3.
                    pf.UpdateProgress(processedCount, $"Printing {processedCount}/{eligibleRows.Count}")
                    If pf.Cancelled Then Exit For
                    Try
                        Dim billNoObj = row.Cells("bill_no")?.Value
                        Dim branchObj = row.Cells("branch_code")?.Value
                        ' Rows missing either value are skipped without being counted. A DBNull
                        ' bill number is not Nothing, so Convert.ToInt32 throws, and the row Catch
                        ' reports it.
                        If billNoObj Is Nothing OrElse branchObj Is Nothing Then Continue For
                        Dim billNo As Integer = Convert.ToInt32(billNoObj)
                        Dim branchCode As String = Convert.ToString(branchObj)
                        ' Passing targetPrinter as the override bypasses the A4/roll printer
                        ' choice inside PrintBill. Only a True result is counted.
                        Dim ok = PrintBill(billNo, branchCode, targetPrinter)
                        If ok Then printedCount += 1
                    Catch exRow As Exception
                        ' A failing row is reported and the loop moves on to the next row.
                        MsgBox("btn_print_all_Click/Row: " & exRow.Message, MsgBoxStyle.Critical, "btn_print_all_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                Next

                pf.Close()
                ' Shows how many bills PrintBill reported as printed, which can be lower than the
                ' number of rows.
                MsgBox($"Printed: {printedCount}", MsgBoxStyle.Information, "btn_print_all_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Using

        Catch ex As Exception
            MsgBox("btn_print_all_Click: " & ex.Message, MsgBoxStyle.Critical, "btn_print_all_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Prints the row holding the current cell rather than the selected rows. No printer is passed,
    ''' so PrintBill chooses one from the Posmaster settings.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles mnuPrintSelected.Click
        Try
            If DataGridView1 Is Nothing OrElse DataGridView1.CurrentRow Is Nothing Then Exit Sub

            Dim billNo As Integer = 0
            ' A missing branch_code value makes ToString throw, and the Catch below shows the
            ' message.
            Dim branchCode As String = DataGridView1.CurrentRow.Cells("branch_code").Value.ToString
            Dim billNoCell = DataGridView1.CurrentRow.Cells("bill_no").Value
            ' A non-numeric or missing bill number stays 0, and the next line stops.
            If billNoCell IsNot Nothing Then Integer.TryParse(billNoCell.ToString(), billNo)
            If billNo <= 0 Then Exit Sub

            PrintBill(billNo, branchCode)
        Catch ex As Exception
            MsgBox(ex.Message, , , MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Prints one barcode sticker for each transaction line of the selected bill through a Crystal
    ''' Reports document. The chosen printer name is passed to SetDefaultPrinter for the run, and
    ''' the name read before the dialog opened is passed back in Finally, even when printing fails.
    ''' The bill is fetched with the form's Branch_Code, not the row's.
    ''' </summary>
    Private Sub btnPrintTag_Click(sender As Object, e As EventArgs) Handles mnuPrintTag.Click
        Dim defaultPrinter As String = String.Empty
        Dim printerName As String = String.Empty
        Try
            If DataGridView1 Is Nothing OrElse DataGridView1.SelectedRows.Count = 0 Then Exit Sub
            ' DBNull is checked because ToString on a DBNull value would produce an empty bill
            ' number.
            If DataGridView1.SelectedRows(0).Cells("bill_no") Is Nothing OrElse IsDBNull(DataGridView1.SelectedRows(0).Cells("bill_no").Value) Then Exit Sub

            Dim billNo As String = DataGridView1.SelectedRows(0).Cells("bill_no").Value.ToString()
            Dim dst_bill As DataSet = Nothing
            Using con As SqlConnection = GetConnection(ConnectionsCategory.Database)
                If con Is Nothing Then Exit Sub
                dst_bill = POSBillReader.GetPOSBillDataset(con, billNo, Branch_Code)
            End Using
            ' Both the "tran" and "bill" tables must exist and have rows. Otherwise there is
            ' nothing to print and no printer is touched.
            If dst_bill Is Nothing OrElse Not dst_bill.Tables.Contains("tran") OrElse Not dst_bill.Tables.Contains("bill") Then Exit Sub
            If dst_bill.Tables("tran").Rows.Count = 0 OrElse dst_bill.Tables("bill").Rows.Count = 0 Then Exit Sub

            Using tagDialog As New PrintDialog()
                ' The default printer is read from a fresh dialog before it is shown, because
                ' ShowDialog replaces PrinterSettings with the user's choice.
                defaultPrinter = tagDialog.PrinterSettings.PrinterName
                If tagDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                printerName = tagDialog.PrinterSettings.PrinterName
            End Using
            ' On a blank choice the method exits. Finally still passes the captured name back to
            ' SetDefaultPrinter.
            If String.IsNullOrWhiteSpace(printerName) Then Exit Sub
            SetDefaultPrinter(printerName)

            ' Copies = 1S (a Short) means each PrintToPrinter call below prints exactly one
            ' sticker.
            Dim pd As New PrinterSettings() With {.PrinterName = printerName, .Copies = 1S}
            Dim ps As New PageSettings(pd)
            ps.PrinterSettings.PrinterName = printerName

            Using rpt As New ReportDocument()
                Dim rptPath = mycon.con.Report_Path & "\rpt_bill_barcode_sticker.rpt"
                ' A sticker report file under Report_Path is used when it exists. Otherwise the
                ' file name of the rpt_bill_barcode_sticker report class is loaded.
                If Not File.Exists(rptPath) Then
                    rpt.Load((New rpt_bill_barcode_sticker).FileName, OpenReportMethod.OpenReportByTempCopy)
                Else
                    rpt.Load(rptPath, OpenReportMethod.OpenReportByTempCopy)
                End If

                ' Customer fields come from the first bill row and are repeated on every sticker.
                ' The item fields change for each transaction row.
                Dim r As DataRow = dst_bill.Tables("bill").Rows(0)
                Dim totalItems As Integer = dst_bill.Tables("tran").Rows.Count
                Dim itemCounter As Integer = 0
                For Each i As DataRow In dst_bill.Tables("tran").Rows
                    itemCounter += 1
                    rpt.SetParameterValue("bill_no", mycon.IsNull(i("bill_no"), ""))
                    rpt.SetParameterValue("cust_name", mycon.IsNull(r("cust_name"), ""))
                    rpt.SetParameterValue("cust_mobile", mycon.IsNull(r("cust_mobile"), ""))
                    rpt.SetParameterValue("address", mycon.IsNull(r("cust_address"), ""))

                    rpt.SetParameterValue("item_code", mycon.IsNull(i("barcode"), ""))
                    rpt.SetParameterValue("item_name", mycon.IsNull(i("Unit_Name"), ""))
                    ' VB strings keep the backslash literally, so the third of five items prints
                    ' "3\5".
                    rpt.SetParameterValue("item_no", itemCounter.ToString() & "\" & totalItems.ToString())
                    ' Parameters are set again before each print, so every sticker carries only
                    ' its own line's values.
                    rpt.PrintToPrinter(pd, ps, False)
                Next
                rpt.Close()
            End Using

        Catch ex As Exception
            MsgBox("btnPrintTag_Click: " & ex.Message, , , MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Try
                ' Errors while restoring are swallowed so they don't replace the message already
                ' shown for a failure.
                If Not String.IsNullOrWhiteSpace(defaultPrinter) Then SetDefaultPrinter(defaultPrinter)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Cancels the currently selected bill: reverses its document, resets its stock,
    ''' marks it cancelled and removes its returns and payments.
    ''' </summary>
    Private Sub btnCancelSelected_Click(sender As Object, e As EventArgs) Handles btnCancelSelected.Click
        Try
            ' Acts only on the first selected row. With no selection there is nothing to cancel.
            If DataGridView1.SelectedRows.Count = 0 Then Exit Sub
            Dim row = DataGridView1.SelectedRows(0)


            ' Rights are checked again at click time with True as the second argument, separately
            ' from the visibility check in Load.
            If Not GetRights(Rights.cbill, True) Then
                Exit Sub
            End If

            If MsgBox("Are you sure you want to cancel this bill?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            Dim billNo = CInt(row.Cells("bill_no").Value)
            Dim branchCode = row.Cells("branch_code").Value.ToString()
            ' shift_id must be a grid column. A missing column or value throws, and the outer
            ' Catch reports it.
            Dim shiftId = row.Cells("shift_id").Value.ToString()
            Using ConnectionPOS = GetConnection(ConnectionsCategory.Database)

                ' Item codes are read before the transaction starts. Their count fixes how many
                ' Update_SC_STAT calls the script will contain.
                Dim tranDataTable As New DataTable()
                Using cmd As New SqlCommand("SELECT * FROM transactions WHERE bill_no = @bill_no AND branch_code = @branch_code", ConnectionPOS)
                    cmd.Parameters.AddWithValue("@bill_no", billNo)
                    cmd.Parameters.AddWithValue("@branch_code", branchCode)
                    tranDataTable.Load(cmd.ExecuteReader())
                End Using
                Dim Query As New StringBuilder
                ' The script runs as one batch, in the order written. First the document is
                ' reversed and issued items are cancelled. Then stock rows are zeroed and stock
                ' statistics recalculated, and last the bill, serials, returns, holds and payments
                ' are updated.
                Query.AppendLine("EXEC dbo.POS_CN_ReverseDocument @source_type='POS_BILL', @document_no=@bill_no, @branch_code=@branch_code, @user_id=@user_id, @pos_id=@pos_id, @shift_id=@shift_id, @reason=@reason;")
                Query.AppendLine("EXEC dbo.POS_CN_CancelIssuedByBill @bill_no=@bill_no, @branch_code=@branch_code, @user_id=@user_id, @reason=@reason;")
                ' Stock rows are matched only on OTH_REF equal to the bill number.
                Query.AppendLine("UPDATE sc_tran SET QTY = 0, cost = 0, PRICE = 0 WHERE OTH_REF = @bill_no;")
                ' These values are read after the zeroing update from any sc_tran row with this
                ' OTH_REF. TOP 1 has no ORDER BY, and when no row matches, all four variables are
                ' NULL.
                Query.AppendLine("DECLARE @LOCN_CODE VARCHAR(50) = (SELECT TOP 1 locn_code FROM sc_tran WHERE OTH_REF = @bill_no);")
                Query.AppendLine("DECLARE @prd VARCHAR(50) = (SELECT TOP 1 prd FROM sc_tran WHERE OTH_REF = @bill_no);")
                Query.AppendLine("DECLARE @year VARCHAR(50) = (SELECT TOP 1 [year] FROM sc_tran WHERE OTH_REF = @bill_no);")
                Query.AppendLine("DECLARE @DOC_TYPE VARCHAR(50) = (SELECT TOP 1 doc_type FROM sc_tran WHERE OTH_REF = @bill_no);")
                Dim itemCodes As New List(Of String)
                For Each tRow As DataRow In tranDataTable.Rows
                    ' The placeholder index is read before Add, so three transaction rows produce
                    ' @item_code0, @item_code1 and @item_code2. These match the parameters added
                    ' in the loop further down.
                    Query.AppendLine(String.Format("EXEC Update_SC_STAT @LOCN_CODE, @prd, @year, @item_code{0}, @DOC_TYPE, @user_id;", itemCodes.Count))
                    itemCodes.Add(Convert.ToString(tRow("item_code")))
                Next
                ' The bill is flagged as cancelled in both status columns.
                Query.AppendLine("UPDATE bill_mast SET status = 'C', Cancled = 'Y' WHERE bill_no = @bill_no AND branch_code = @branch_code;")
                ' Serial numbers sold on this bill and shift go back to Available, with their
                ' warranty and sale date cleared.
                Query.AppendLine("UPDATE sc_serial SET status = 'Available', warranty = 0, sold_warranty = 0, sold_date = NULL WHERE bill_no = @bill_no AND shift_id = @shift_id;")
                Query.AppendLine("DELETE FROM pos_return_bill WHERE bill_no = @bill_no AND branch_code = @branch_code;")
                Query.AppendLine("UPDATE Hold_Trans SET retr = 'Y' WHERE bill_no = @bill_no;")
                Query.AppendLine("DELETE FROM pos_bill_payment WHERE bill_no = @bill_no AND branch_code = @branch_code;")
                ' Records the cancellation with the fixed reason and the current user.
                Query.AppendLine("INSERT INTO sys_doc_deleted_master (doc_ref, branch_code, reason, user_id) VALUES (@bill_no, @branch_code, @reason, @user_id);")
                ' All statements commit together or not at all. The transaction is bound to the
                ' same connection the command uses.
                Using trn As SqlTransaction = ConnectionPOS.BeginTransaction()

                    Try
                        Using cmd As New SqlCommand(Query.ToString(), ConnectionPOS, trn)
                            cmd.Parameters.AddWithValue("@bill_no", billNo)
                            cmd.Parameters.AddWithValue("@branch_code", branchCode)
                            cmd.Parameters.AddWithValue("@shift_id", shiftId)
                            cmd.Parameters.AddWithValue("@reason", "Bill cancellation")
                            ' The user and POS ids come from Code and are shared by every
                            ' statement in the batch that uses them.
                            cmd.Parameters.AddWithValue("@user_id", Code.usr_id)
                            cmd.Parameters.AddWithValue("@pos_id", Code.pos_id)
                            ' One parameter is added per collected item code, in the same order as
                            ' the placeholders were numbered.
                            For itemIndex As Integer = 0 To itemCodes.Count - 1
                                cmd.Parameters.AddWithValue("@item_code" & itemIndex, itemCodes(itemIndex))
                            Next
                            cmd.ExecuteNonQuery()
                        End Using
                        trn.Commit()
                    Catch ex As Exception
                        ' After a commit or a server-side rollback, trn.Connection is Nothing. The
                        ' check avoids calling Rollback on a finished transaction, and the
                        ' exception is then rethrown to the outer handler.
                        If trn.Connection IsNot Nothing Then trn.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' Reached only after Commit, so the message means every statement in the batch
            ' succeeded.
            MsgBox("Bill canceled successfully.", MsgBoxStyle.Information, "Cancel Bill", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        Catch ex As Exception
            MsgBox("btn_cancel_Click: " & ex.Message, "btn_cancel_Click", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' =================================================================
    ' Export helpers - the selected template's pdf meta tags and its
    ' @page size rule set the page settings of the exported PDF.
    ' =================================================================

    ''' <summary>Executes the given work on a dedicated STA thread and returns its result.</summary>
    Private Shared Function RunSTA(Of T)(work As Func(Of T)) As T
        Dim result As T = Nothing
        Dim ex As Exception = Nothing
        ' The lambda writes result or the caught exception into these locals. They are read only
        ' after Join, so the values are fully written by then.
        Dim staThread As New Threading.Thread(Sub()
                                                  Try
                                                      result = work()
                                                  Catch inner As Exception
                                                      ex = inner
                                                  End Try
                                              End Sub)
        ' The apartment state has to be set before Start, or the thread would run as MTA.
        staThread.SetApartmentState(Threading.ApartmentState.STA)
        ' As a background thread, it does not keep the process alive if the application exits
        ' during an export.
        staThread.IsBackground = True
        staThread.Start()
        ' Join blocks the caller until the work finishes. The exports call this from a Task.Run
        ' worker, so the UI thread is not blocked.
        staThread.Join()
        ' An exception from the work is rethrown on the calling thread, so the caller's own Catch
        ' sees it.
        If ex IsNot Nothing Then Throw ex
        Return result
    End Function

    ''' <summary>
    ''' Reads the template HTML from disk under reportPath first, then falls back to the repository
    ''' copy by id. Errors are logged, and parsing then continues with whatever HTML was obtained.
    ''' Empty HTML yields default settings.
    ''' </summary>
    Private Shared Function BuildSelectedTemplatePdfSettings(templateId As Integer, reportPath As String) As WkhtmlSettings
        Dim html As String = String.Empty

        Try
            If templateId > 0 AndAlso Not String.IsNullOrWhiteSpace(reportPath) Then
                html = TemplateRepository.LoadHtmlFromDiskById(reportPath, templateId)
            End If

            If String.IsNullOrWhiteSpace(html) AndAlso templateId > 0 Then
                Dim selectedTemplate As TemplateWithContent = TemplateRepository.LoadById(templateId)
                If selectedTemplate IsNot Nothing Then html = selectedTemplate.Html
            End If
        Catch ex As Exception
            GreenTechEventViewer.GreenTechEvent.Message("BuildSelectedTemplatePdfSettings: " & ex.Message,
                         EventLogEntryType.Error, "BillForm")
        End Try

        Return BuildPdfSettingsFromTemplateHtml(html)
    End Function

    Private Shared Function BuildPdfSettingsFromTemplateHtml(html As String) As WkhtmlSettings
        Dim settings As New WkhtmlSettings()
        If String.IsNullOrWhiteSpace(html) Then Return settings

        Dim explicitDimensionsDeclared As Boolean = False

        Dim paper As String = GetMetaValue(html, "pdf-paper")
        Dim orientation As String = GetMetaValue(html, "pdf-orientation")
        Dim pdfWidth As String = GetMetaValue(html, "pdf-width")
        Dim pdfHeight As String = GetMetaValue(html, "pdf-height")

        If Not String.IsNullOrWhiteSpace(paper) Then ApplyNamedPaperSize(settings, paper)
        If Not String.IsNullOrWhiteSpace(orientation) Then settings.Orientation = NormalizeOrientation(orientation)

        If Not String.IsNullOrWhiteSpace(pdfWidth) OrElse Not String.IsNullOrWhiteSpace(pdfHeight) Then
            ' PageSize is cleared so the explicit width and height apply instead of a named size.
            settings.PageSize = Nothing
            If Not String.IsNullOrWhiteSpace(pdfWidth) Then settings.PageWidth = pdfWidth.Trim()
            ' Only the height is normalized, so a pdf-height of "auto" becomes Nothing. With a
            ' narrow width, that leads to the thermal settings below.
            If Not String.IsNullOrWhiteSpace(pdfHeight) Then settings.PageHeight = NormalizePageDimension(pdfHeight)
            explicitDimensionsDeclared = True
        End If

        ' Captures the value after "size:" in an @page block, up to the next ";" or "}". For
        ' "@page { margin: 0; size: 80mm auto; }" it captures "80mm auto".
        Dim pageSizeMatch As Match = Regex.Match(html, "@page\s*(?:[^{]*){[^}]*size\s*:\s*([^;}{]+)", RegexOptions.IgnoreCase)
        If pageSizeMatch.Success Then
            ' The call is the left operand of OrElse, so it always runs, even when the meta tags
            ' already declared dimensions.
            explicitDimensionsDeclared = ApplyPageSizeDeclaration(settings, pageSizeMatch.Groups(1).Value) OrElse explicitDimensionsDeclared
        End If

        ' Widths without mm, cm or in convert to 0, so they never take the thermal path.
        Dim widthMm As Decimal = ConvertToMillimeters(settings.PageWidth)
        ' The thermal builder is used only when dimensions were declared explicitly, the width is
        ' above 0 and at most 120 mm, and no height remains.
        If explicitDimensionsDeclared AndAlso widthMm > 0D AndAlso widthMm <= 120D AndAlso String.IsNullOrWhiteSpace(settings.PageHeight) Then
            Return PrintShift.BuildThermalReportWkhtmlSettings(widthMm, html)
        End If

        Return settings
    End Function

    Private Shared Function ApplyPageSizeDeclaration(settings As WkhtmlSettings, declaration As String) As Boolean
        If settings Is Nothing OrElse String.IsNullOrWhiteSpace(declaration) Then Return False

        Dim dimensions As New List(Of String)()
        Dim parts As String() = declaration.Trim().Split(New Char() {" "c, ChrW(9), ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)

        For Each rawPart As String In parts
            Dim part As String = rawPart.Trim().Trim(","c)
            If String.IsNullOrWhiteSpace(part) OrElse part.Equals("auto", StringComparison.OrdinalIgnoreCase) Then Continue For

            If part.Equals("landscape", StringComparison.OrdinalIgnoreCase) OrElse part.Equals("portrait", StringComparison.OrdinalIgnoreCase) Then
                settings.Orientation = NormalizeOrientation(part)
            ElseIf part.IndexOf("x", StringComparison.OrdinalIgnoreCase) >= 0 Then
                ' "80mmx200mm" splits into 80mm and 200mm. In "80mm x 200mm", the lone "x" token
                ' splits into empty strings, and those are ignored.
                Dim mixedDimensions As String() = Regex.Split(part, "\s*[xX]\s*")
                For Each rawDimension As String In mixedDimensions
                    If IsPageDimension(rawDimension) Then dimensions.Add(NormalizePageDimension(rawDimension))
                Next
            ElseIf IsPageDimension(part) Then
                dimensions.Add(NormalizePageDimension(part))
            Else
                ' A paper name clears width and height. Dimensions found anywhere in the
                ' declaration still override it below, because they are applied after the loop.
                ApplyNamedPaperSize(settings, part)
            End If
        Next

        If dimensions.Count > 0 Then
            settings.PageSize = Nothing
            settings.PageWidth = dimensions(0)
            ' A single dimension sets only the width and leaves the height empty.
            settings.PageHeight = If(dimensions.Count > 1, dimensions(1), Nothing)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' "roll", "thermal" and "receipt" clear PageSize and keep any width and height. Any other name
    ''' becomes an upper-case PageSize ("a5" becomes "A5") and clears width and height.
    ''' </summary>
    Private Shared Sub ApplyNamedPaperSize(settings As WkhtmlSettings, paper As String)
        If settings Is Nothing OrElse String.IsNullOrWhiteSpace(paper) Then Exit Sub

        Dim normalizedPaper As String = paper.Trim()
        If normalizedPaper.Equals("roll", StringComparison.OrdinalIgnoreCase) OrElse normalizedPaper.Equals("thermal", StringComparison.OrdinalIgnoreCase) OrElse normalizedPaper.Equals("receipt", StringComparison.OrdinalIgnoreCase) Then
            settings.PageSize = Nothing
        Else
            settings.PageSize = normalizedPaper.ToUpperInvariant()
            settings.PageWidth = String.Empty
            settings.PageHeight = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Maps landscape and portrait in any case to their capitalised form, turns blank into
    ''' "Portrait", and passes any other value through trimmed.
    ''' </summary>
    Private Shared Function NormalizeOrientation(orientation As String) As String
        If String.IsNullOrWhiteSpace(orientation) Then Return "Portrait"
        If orientation.Equals("landscape", StringComparison.OrdinalIgnoreCase) Then Return "Landscape"
        If orientation.Equals("portrait", StringComparison.OrdinalIgnoreCase) Then Return "Portrait"
        Return orientation.Trim()
    End Function

    ''' <summary>
    ''' Blank and "auto" both become Nothing, so they leave the height unset rather than storing
    ''' text.
    ''' </summary>
    Private Shared Function NormalizePageDimension(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return Nothing
        If value.Equals("auto", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return value.Trim()
    End Function

    ''' <summary>
    ''' Tests only whether the text contains mm, cm or in, in any case. It does not check for a
    ''' number, and px or pt values are not recognized.
    ''' </summary>
    Private Shared Function IsPageDimension(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False
        Return value.IndexOf("mm", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               value.IndexOf("cm", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
               value.IndexOf("in", StringComparison.OrdinalIgnoreCase) >= 0
    End Function

    ''' <summary>
    ''' Strips everything except digits, "." and "-", parses the rest with the invariant culture,
    ''' then scales by the unit suffix. "8cm" gives 80 and "3.15in" gives 80.01. A missing or other
    ''' suffix gives 0.
    ''' </summary>
    Private Shared Function ConvertToMillimeters(sizeText As String) As Decimal
        If String.IsNullOrWhiteSpace(sizeText) Then Return 0D

        Dim normalized As String = sizeText.Trim().ToLowerInvariant()
        Dim numericPart As String = Regex.Replace(normalized, "[^0-9\.\-]", String.Empty)
        If String.IsNullOrWhiteSpace(numericPart) Then Return 0D

        Dim value As Decimal
        If Not Decimal.TryParse(numericPart, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, value) Then Return 0D

        If normalized.EndsWith("mm") Then Return value
        If normalized.EndsWith("cm") Then Return value * 10D
        If normalized.EndsWith("in") Then Return value * 25.4D

        Return 0D
    End Function

    ''' <summary>
    ''' The name attribute must come before content in the tag. &lt;meta name="pdf-paper"
    ''' content="A4"&gt; yields "A4", while a tag with content first does not match. No match
    ''' returns an empty string.
    ''' </summary>
    Private Shared Function GetMetaValue(html As String, name As String) As String
        If String.IsNullOrWhiteSpace(html) OrElse String.IsNullOrWhiteSpace(name) Then Return String.Empty
        Dim pattern As String = "<meta\s+[^>]*name\s*=\s*[""']" & Regex.Escape(name) & "[""'][^>]*content\s*=\s*[""']([^""']+)[""'][^>]*>"
        Dim m As Match = Regex.Match(html, pattern, RegexOptions.IgnoreCase)
        If m.Success AndAlso m.Groups.Count > 1 Then Return m.Groups(1).Value.Trim()
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns True only when Code.PrintBill reports success. Returns False for a non-positive bill
    ''' number, a blank branch, a missing or empty Posmaster table, a connection that is not open, a
    ''' missing bill model, or any exception, which is also shown in a message box.
    ''' </summary>
    Public Function PrintBill(billNo As Integer, BranchCode As String, Optional printerOverride As String = Nothing) As Boolean

        Dim posRowLocal As DataRow = Nothing
        Dim templateLocal As TemplateListItem = Nothing
        Dim printFormat As String = "Roll"
        Dim printerName As String = ""
        Dim a4PrinterName As String = ""
        Dim templateIdLocal As Integer = 0
        Dim bIsPrintok As Boolean = False

        Try
            If billNo <= 0 OrElse String.IsNullOrWhiteSpace(BranchCode) Then Return False
            If PosDataSet Is Nothing Then Return False
            If Not PosDataSet.Tables.Contains("Posmaster") Then Return False
            If PosDataSet.Tables("Posmaster").Rows.Count = 0 Then Return False
            posRowLocal = PosDataSet.Tables("Posmaster").Rows(0)

            ' Template: prefer the currently selected template combo value.
            ' Fall back to posRow["bill_language"].
            templateIdLocal = 0
            ' The Then branch is empty on purpose: a successful parse keeps the combo's id. A
            ' failed TryParse resets the id to 0 and falls through to bill_language. For example,
            ' a combo value of 5 gives 5, while no combo value and a bill_language of "3" gives 3.
            If cmbTemplate IsNot Nothing AndAlso cmbTemplate.ComboBox IsNot Nothing AndAlso cmbTemplate.ComboBox.SelectedValue IsNot Nothing AndAlso Integer.TryParse(cmbTemplate.ComboBox.SelectedValue.ToString(), templateIdLocal) Then
            ElseIf posRowLocal.Table.Columns.Contains("bill_language") AndAlso Not IsDBNull(posRowLocal("bill_language")) Then
                Integer.TryParse(posRowLocal("bill_language").ToString(), templateIdLocal)
            End If
            ' The id is looked up even when it is still 0, and the result is passed on unchanged.
            templateLocal = TemplateRepository.GetById(templateIdLocal)
            ' The format keeps its "Roll" default when the papper_size column is absent or null.
            If posRowLocal.Table.Columns.Contains("papper_size") AndAlso Not IsDBNull(posRowLocal("papper_size")) Then printFormat = posRowLocal("papper_size").ToString()
            If posRowLocal.Table.Columns.Contains("printer_name") AndAlso Not IsDBNull(posRowLocal("printer_name")) Then printerName = posRowLocal("printer_name").ToString()

            If posRowLocal.Table.Columns.Contains("a4_printer_name") AndAlso Not IsDBNull(posRowLocal("a4_printer_name")) Then a4PrinterName = posRowLocal("a4_printer_name").ToString()
            Using connectionPOS = GetConnection(ConnectionsCategory.Database)
                ' A connection that is missing or not open ends the print with False, before the
                ' bill is read.
                If connectionPOS Is Nothing OrElse connectionPOS.State <> ConnectionState.Open Then Return False
                Dim billModel As BillMasterModel = POSBillReader.FillBillModel(connectionPOS, CStr(billNo), BranchCode)
                If billModel Is Nothing Then Return False

                ' "A4" in any case prints on a4_printer_name. Every other paper size, including
                ' the "Roll" default, uses printer_name. A printer passed in, as Print All does,
                ' takes precedence.
                Dim targetPrinter As String = If(String.Equals(printFormat, "A4", StringComparison.OrdinalIgnoreCase), a4PrinterName, printerName)
                If Not String.IsNullOrWhiteSpace(printerOverride) Then targetPrinter = printerOverride
                bIsPrintok = Code.PrintBill(billModel, 1, targetPrinter, templateLocal, True)
            End Using

            Return bIsPrintok

        Catch ex As Exception
            MsgBox("PrintBill: " & ex.Message, MsgBoxStyle.Critical, "PrintBill", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        Finally

            templateLocal = Nothing
            posRowLocal = Nothing
        End Try
    End Function

    Private Sub btnExportSelected_Click_1(sender As Object, e As EventArgs)
    End Sub


    ''' <summary>
    ''' Re-settles the payment of the row holding the current cell. It does nothing unless that row
    ''' has a positive bill number and a branch.
    ''' </summary>
    Private Sub btnResettleBillPayment_Click(sender As Object, e As EventArgs) Handles btnResettleBillPayment.Click
        Try
            Dim billNo As Integer
            Dim branchCode As String = Nothing
            Dim shiftId As Integer
            If Not TryGetSelectedBillInfo(billNo, branchCode, shiftId) Then Exit Sub
            BillPaymentResettlementService.Resettle(Me, billNo, branchCode, shiftId)
        Catch ex As Exception
            MsgBox("btnResettleBillPayment_Click: " & ex.Message, MsgBoxStyle.Critical, "Re-Settle Payment", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clears all three outputs first, so a False result leaves 0, empty string and 0. shift_id is
    ''' optional and stays 0 when the column or value is missing. A DBNull branch converts to an
    ''' empty string, so the result is False.
    ''' </summary>
    Private Function TryGetSelectedBillInfo(ByRef billNo As Integer,
                                            ByRef branchCode As String,
                                            ByRef shiftId As Integer) As Boolean
        billNo = 0
        branchCode = String.Empty
        shiftId = 0

        If DataGridView1 Is Nothing OrElse DataGridView1.CurrentRow Is Nothing Then Return False
        If DataGridView1.CurrentRow.Cells("bill_no").Value Is Nothing Then Return False
        If DataGridView1.CurrentRow.Cells("branch_code").Value Is Nothing Then Return False

        Integer.TryParse(Convert.ToString(DataGridView1.CurrentRow.Cells("bill_no").Value), billNo)
        branchCode = Convert.ToString(DataGridView1.CurrentRow.Cells("branch_code").Value)
        If DataGridView1.Columns.Contains("shift_id") AndAlso DataGridView1.CurrentRow.Cells("shift_id").Value IsNot Nothing Then
            Integer.TryParse(Convert.ToString(DataGridView1.CurrentRow.Cells("shift_id").Value), shiftId)
        End If
        Return billNo > 0 AndAlso Not String.IsNullOrWhiteSpace(branchCode)
    End Function


    ''' <summary>
    ''' Exports every grid row as its own PDF into the chosen folder. The template settings are
    ''' computed once for the whole run. The export loop runs on a worker task, and progress and
    ''' cancellation pass through the UI thread.
    ''' </summary>
    Private Async Sub btnExportAllPdf_Click(sender As Object, e As EventArgs) Handles mnuExportAllPdf.Click
        Try
            If MsgBox("Are you sure want to export all receipt?", MsgBoxStyle.YesNo, "Export All", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            Using folderDialog As New FolderBrowserDialog()
                If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                Dim folderPath As String = folderDialog.SelectedPath
                ' CInt throws when no template is selected, and the outer Catch ends the run
                ' before any file is written.
                Dim templateId As Integer = CInt(cmbTemplate.ComboBox.SelectedValue)
                Dim reportPath As String = mycon.con.Report_Path
                Dim wkhtmlSettings As WkhtmlSettings = BuildSelectedTemplatePdfSettings(templateId, reportPath)

                ' The bill numbers and branches are copied out of the grid on the UI thread, so
                ' the worker task never touches the grid. Rows missing either value are dropped.
                Dim rows =
                    DataGridView1.Rows.Cast(Of DataGridViewRow)().
                    Where(Function(r) Not r.IsNewRow).
                    Select(Function(r) New With {.BillNoObj = r.Cells("bill_no")?.Value, .BranchObj = r.Cells("branch_code")?.Value}).
                    Where(Function(x) x.BillNoObj IsNot Nothing AndAlso x.BranchObj IsNot Nothing).
                    Select(Function(x) New With {.BillNo = Convert.ToInt32(x.BillNoObj), .BranchCode = Convert.ToString(x.BranchObj)}).
                    ToList()

                Dim total As Integer = rows.Count
                Dim exportedCount As Integer = 0
                Dim cts As New CancellationTokenSource()

                Using pf As New FrmProgress(total)
                    pf.Show(Me)
                    ' The Progress object is created on the UI thread, so its callback runs there.
                    ' Cancellation is therefore noticed only after a report: pressing cancel stops
                    ' the loop at the next row.
                    Dim progress As IProgress(Of Tuple(Of Integer, String)) = New Progress(Of Tuple(Of Integer, String))(Sub(tu)
                                                                                                                              Try
                                                                                                                                  pf.UpdateProgress(tu.Item1, tu.Item2)
                                                                                                                                  If pf.Cancelled Then cts.Cancel()
                                                                                                                              Catch
                                                                                                                              End Try
                                                                                                                          End Sub)

                    ' Export actions are disabled for the run and enabled again after the Await
                    ' resumes on the UI thread.
                    btnExportActions.Enabled = False

                    ' The token only stops the task from starting if cancel was already requested.
                    ' After that, the loop checks IsCancellationRequested itself.
                    Await Task.Run(Sub()
                                       Try
                                           Dim progressIndex As Integer = 0
                                           For Each item In rows
                                               If cts.IsCancellationRequested Then Exit For
                                               progressIndex += 1
                                               progress.Report(Tuple.Create(progressIndex, $"Exporting {progressIndex}/{total} (Bill {item.BillNo})"))
                                               Try
                                                   Dim billModel As BillMasterModel = Nothing
                                                   Using connectionPOS = GetConnection(ConnectionsCategory.Database)
                                                       ' Continue For leaves the Using block, so the
                                                       ' connection is disposed before the next bill is
                                                       ' read.
                                                       If connectionPOS Is Nothing OrElse connectionPOS.State <> ConnectionState.Open Then Continue For
                                                       billModel = POSBillReader.FillBillModel(connectionPOS, CStr(item.BillNo), item.BranchCode)
                                                   End Using
                                                   If billModel Is Nothing Then Continue For
                                                   ' The millisecond timestamp gives repeated exports
                                                   ' of the same bill and branch distinct file names in
                                                   ' the same folder.
                                                   Dim fileName As String = Path.Combine(folderPath, $"receipt_{item.BillNo}_{item.BranchCode}_{DateTime.Now:yyyyMMddHHmmssfff}.pdf")
                                                   ' Each export runs on its own STA thread through
                                                   ' RunSTA, and the worker waits for it to finish. A
                                                   ' non-empty returned path counts as exported.
                                                   Dim resultFile As String = RunSTA(Function() PrintTemplateService.ExportHTMLtoPdf(templateId, billModel, Nothing, 1, reportPath, fileName, wkhtmlSettings))
                                                   If Not String.IsNullOrEmpty(resultFile) Then Interlocked.Increment(exportedCount)
                                               Catch exRow As Exception
                                                   MsgBox("btnExportAllPdf_Click/Row: " & exRow.Message, MsgBoxStyle.Critical, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                               End Try
                                           Next
                                       Catch exTask As Exception
                                           MsgBox("btnExportAllPdf_Click/Task: " & exTask.Message, MsgBoxStyle.Critical, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                       End Try
                                   End Sub, cts.Token)

                    ' Reached after the Await on the UI thread. The progress form is closed here
                    ' and then disposed by Using.
                    pf.Close()
                    btnExportActions.Enabled = True
                End Using

                ' Shows the number of successful exports, which can be lower than the total when
                ' rows were skipped or failed.
                MsgBox($"Exported: {exportedCount}", MsgBoxStyle.Information, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Using

        Catch ex As Exception
            MsgBox("btnExportAllPdf_Click: " & ex.Message, MsgBoxStyle.Critical, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the Export All handler above, but only for the selected rows. Missing cell values
    ''' convert to 0 or an empty string, and the filter then drops those rows.
    ''' </summary>
    Private Async Sub btnExportSelected_Click(sender As Object, e As EventArgs) Handles mnuExportSelected.Click
        Try
            If MsgBox("Are you sure want to export all receipt?", MsgBoxStyle.YesNo, "Export All", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Exit Sub

            Using folderDialog As New FolderBrowserDialog()
                If folderDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                Dim folderPath As String = folderDialog.SelectedPath
                Dim templateId As Integer = CInt(cmbTemplate.ComboBox.SelectedValue)
                Dim reportPath As String = mycon.con.Report_Path
                Dim wkhtmlSettings As WkhtmlSettings = BuildSelectedTemplatePdfSettings(templateId, reportPath)

                Dim rows =
                    DataGridView1.SelectedRows.Cast(Of DataGridViewRow)().
                    Where(Function(r) Not r.IsNewRow).
                    OrderBy(Function(r) r.Index).
                    Select(Function(r) New With {.BillNo = Convert.ToInt32(r.Cells("bill_no")?.Value), .BranchCode = Convert.ToString(r.Cells("branch_code")?.Value)}).
                    Where(Function(x) x.BillNo > 0 AndAlso Not String.IsNullOrWhiteSpace(x.BranchCode)).
                    ToList()

                Dim total As Integer = rows.Count
                Dim exportedCount As Integer = 0
                Dim cts As New CancellationTokenSource()

                Using pf As New FrmProgress(total)
                    pf.Show(Me)
                    Dim progress As IProgress(Of Tuple(Of Integer, String)) = New Progress(Of Tuple(Of Integer, String))(Sub(tu)
                                                                                                                              Try
                                                                                                                                  pf.UpdateProgress(tu.Item1, tu.Item2)
                                                                                                                                  If pf.Cancelled Then cts.Cancel()
                                                                                                                              Catch
                                                                                                                              End Try
                                                                                                                          End Sub)

                    btnExportActions.Enabled = False

                    ' This loop matches the Export All loop above: it checks cancellation, reports
                    ' progress, reads each bill on its own connection and exports it on an STA
                    ' thread.
                    Await Task.Run(Sub()
                                       Try
                                           Dim progressIndex As Integer = 0
                                           For Each item In rows
                                               If cts.IsCancellationRequested Then Exit For
                                               progressIndex += 1
                                               progress.Report(Tuple.Create(progressIndex, $"Exporting {progressIndex}/{total} (Bill {item.BillNo})"))
                                               Try
                                                   Dim billModel As BillMasterModel = Nothing
                                                   Using connectionPOS = GetConnection(ConnectionsCategory.Database)
                                                       If connectionPOS Is Nothing OrElse connectionPOS.State <> ConnectionState.Open Then Continue For
                                                       billModel = POSBillReader.FillBillModel(connectionPOS, CStr(item.BillNo), item.BranchCode)
                                                   End Using
                                                   If billModel Is Nothing Then Continue For
                                                   Dim fileName As String = Path.Combine(folderPath, $"receipt_{item.BillNo}_{item.BranchCode}_{DateTime.Now:yyyyMMddHHmmssfff}.pdf")
                                                   Dim resultFile As String = RunSTA(Function() PrintTemplateService.ExportHTMLtoPdf(templateId, billModel, Nothing, 1, reportPath, fileName, wkhtmlSettings))
                                                   If Not String.IsNullOrEmpty(resultFile) Then Interlocked.Increment(exportedCount)
                                               Catch exRow As Exception
                                                   MsgBox("btnExportAllPdf_Click/Row: " & exRow.Message, MsgBoxStyle.Critical, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                               End Try
                                           Next
                                       Catch exTask As Exception
                                           MsgBox("btnExportAllPdf_Click/Task: " & exTask.Message, MsgBoxStyle.Critical, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                       End Try
                                   End Sub, cts.Token)

                    pf.Close()
                    btnExportActions.Enabled = True
                End Using

                ' The count includes only exports that returned a file path.
                MsgBox($"Exported: {exportedCount}", MsgBoxStyle.Information, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Using

        Catch ex As Exception
            MsgBox("btnExportAllPdf_Click: " & ex.Message, MsgBoxStyle.Critical, "btnExportAllPdf_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
