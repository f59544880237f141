' Shows the current branch's scheduled bills for one day as cards, lets staff filter them by
' status, mark orders ready or delivered, reprint a receipt, and print an 80 mm summary. Data
' flows from GetSummaryData, a single SQL query filtered by branch, date and date mode, through
' BuildCards into _allCards, then through ApplyStatusFilter into _cards, which BindCards hands to
' CardList1, so CardList1 indexes are indexes into _cards. Each card action writes through
' UpdateScheduleAction and then calls LoadSummary with that card's trn, so the refreshed list
' reselects the same order. The summary printout is built from _cards, so it follows the active
' status filter, and BuildPrintHtml sorts and HTML-encodes it before WkHtmlToPdfPrinter prints it.
Imports System.Data.SqlClient
Imports System.Text
Imports GreenTechPrint

Public Class frmSchedualBillSummary

    ''' <summary>
    ''' Chooses which posSchedualBill column UpdateScheduleAction stamps with GETDATE(); Ready and
    ''' Delivered also record the current user id.
    ''' </summary>
    Private Enum SchedualBillCardUpdateAction
        Printed = 0
        Ready = 1
        Delivered = 2
    End Enum

    ''' <summary>
    ''' Status filters applied in memory by ApplyStatusFilter, so changing the filter never queries
    ''' the database again.
    ''' </summary>
    Private Enum SchedualBillSummaryStatusFilter
        AllItems = 0
        NonDelivered = 1
        NotReady = 2
        Completed = 3
    End Enum

    ''' <summary>
    ''' Stays False until Load has set the combo box and date picker, because both assignments raise
    ''' change events that would otherwise each run LoadSummary before the form is ready.
    ''' </summary>
    Private _isReady As Boolean = False
    ''' <summary>
    ''' Every card returned by the last successful query, before status filtering; UpdateFormCaption
    ''' uses its count as the denominator.
    ''' </summary>
    Private _allCards As List(Of SchedualBillSummaryCardItem) = New List(Of SchedualBillSummaryCardItem)
    ''' <summary>
    ''' The filtered subset currently bound to CardList1; GetSelectedTrn, PrintSummary and the
    ''' caption all read this list, not _allCards.
    ''' </summary>
    Private _cards As List(Of SchedualBillSummaryCardItem) = New List(Of SchedualBillSummaryCardItem)
    Private _currentStatusFilter As SchedualBillSummaryStatusFilter = SchedualBillSummaryStatusFilter.AllItems

    Private Sub frmSchedualBillSummary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Index 0 makes the query filter on ReceiveDate and index 1 on the bill's stamp date; see
        ' @filter_mode in GetSummaryData.
        ComboBox1.SelectedIndex = 0
        DateTimePicker1.Value = DateTime.Today
        _isReady = True
        LoadSummary()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not _isReady Then Return
        LoadSummary()
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        If Not _isReady Then Return
        LoadSummary()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        PrintSummary()
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        SetStatusFilter(SchedualBillSummaryStatusFilter.AllItems)
    End Sub

    Private Sub btnNonDelivered_Click(sender As Object, e As EventArgs) Handles btnNonDelivered.Click
        SetStatusFilter(SchedualBillSummaryStatusFilter.NonDelivered)
    End Sub

    Private Sub btnNotReady_Click(sender As Object, e As EventArgs) Handles btnNotReady.Click
        SetStatusFilter(SchedualBillSummaryStatusFilter.NotReady)
    End Sub

    Private Sub btnCompleted_Click(sender As Object, e As EventArgs) Handles btnCompleted.Click
        SetStatusFilter(SchedualBillSummaryStatusFilter.Completed)
    End Sub

    ''' <summary>
    ''' The card list raises its own events carrying the clicked item, so these handlers act on
    ''' e.Item rather than on the current selection.
    ''' </summary>
    Private Sub CardList1_ReadyClicked(sender As Object, e As SchedualBillSummaryCardActionEventArgs) Handles CardList1.ReadyClicked
        MarkSelectedOrderReady(e.Item)
    End Sub

    Private Sub CardList1_DeliveredClicked(sender As Object, e As SchedualBillSummaryCardActionEventArgs) Handles CardList1.DeliveredClicked
        MarkSelectedOrderDelivered(e.Item)
    End Sub

    Private Sub CardList1_PrintReceiptClicked(sender As Object, e As SchedualBillSummaryCardActionEventArgs) Handles CardList1.PrintReceiptClicked
        PrintSelectedReceipt(e.Item)
    End Sub

    ''' <summary>
    ''' selectedTrn is the trn to reselect after reloading; 0 means no preference, and BindCards
    ''' then selects the first card.
    ''' </summary>
    Private Sub LoadSummary(Optional selectedTrn As Integer = 0)
        Try
            Dim table As DataTable = GetSummaryData()
            _allCards = BuildCards(table)
            BindCards(selectedTrn)
        Catch ex As Exception
            CardList1.SetItems(New List(Of SchedualBillSummaryCardItem)())
            _allCards = New List(Of SchedualBillSummaryCardItem)()
            _cards = New List(Of SchedualBillSummaryCardItem)()
            Button1.Enabled = False
            UpdateStatusFilterButtons()
            UpdateFormCaption()
            Code.MsgBox("Failed to load scheduled order summary: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub SetStatusFilter(statusFilter As SchedualBillSummaryStatusFilter)
        ' Clicking the already-active filter while nothing is loaded only restyles the buttons,
        ' because rebinding would change nothing.
        If _currentStatusFilter = statusFilter AndAlso _cards.Count = 0 AndAlso _allCards.Count = 0 Then
            UpdateStatusFilterButtons()
            Return
        End If
        ' The trn is read before _currentStatusFilter changes, because BindCards replaces _cards
        ' and the old index would then point into a different list.
        Dim selectedTrn As Integer = GetSelectedTrn()
        _currentStatusFilter = statusFilter
        BindCards(selectedTrn)
    End Sub

    ''' <summary>
    ''' Selection order: the card whose trn equals selectedTrn, else the first card, else none; for
    ''' example, after an order is marked ready under the Not Ready filter it drops out and index 0
    ''' is selected.
    ''' </summary>
    Private Sub BindCards(Optional selectedTrn As Integer = 0)
        _cards = ApplyStatusFilter(_allCards, _currentStatusFilter)
        CardList1.SetItems(_cards)
        Dim nextIndex As Integer = -1
        If selectedTrn > 0 Then
            nextIndex = _cards.FindIndex(Function(x) x.Trn = selectedTrn)
        End If
        If nextIndex >= 0 Then
            CardList1.SelectedIndex = nextIndex
        ElseIf _cards.Count > 0 Then
            CardList1.SelectedIndex = 0
        Else
            CardList1.SelectedIndex = -1
        End If
        ' Summary printing is allowed only while the filtered list has at least one card.
        Button1.Enabled = _cards.Count > 0
        UpdateStatusFilterButtons()
        UpdateFormCaption()
    End Sub

    ''' <summary>
    ''' Returns a new list, so source is never altered; Nothing entries are skipped and a Nothing
    ''' source gives an empty list.
    ''' </summary>
    Private Function ApplyStatusFilter(source As List(Of SchedualBillSummaryCardItem), statusFilter As SchedualBillSummaryStatusFilter) As List(Of SchedualBillSummaryCardItem)
        Dim filtered As New List(Of SchedualBillSummaryCardItem)()
        If source Is Nothing Then Return filtered
        For Each item As SchedualBillSummaryCardItem In source
            If item Is Nothing Then Continue For
            Dim includeItem As Boolean
            Select Case statusFilter
                Case SchedualBillSummaryStatusFilter.NonDelivered
                    includeItem = Not item.DeliveredTime.HasValue
                Case SchedualBillSummaryStatusFilter.NotReady
                    includeItem = Not item.MarkedReadyTime.HasValue
                ' Completed needs both timestamps, so an order delivered without a ready time
                ' shows under Not Ready but not under Completed.
                Case SchedualBillSummaryStatusFilter.Completed
                    includeItem = item.MarkedReadyTime.HasValue AndAlso item.DeliveredTime.HasValue
                Case Else
                    includeItem = True
            End Select
            If includeItem Then
                filtered.Add(item)
            End If
        Next
        Return filtered
    End Function

    ''' <summary>
    ''' Returns 0 when nothing valid is selected, which BindCards treats as no selection to restore.
    ''' </summary>
    Private Function GetSelectedTrn() As Integer
        If CardList1.SelectedIndex >= 0 AndAlso CardList1.SelectedIndex < _cards.Count Then
            Return _cards(CardList1.SelectedIndex).Trn
        End If
        Return 0
    End Function

    Private Sub UpdateStatusFilterButtons()
        ApplyStatusButtonStyle(btnAll, _currentStatusFilter = SchedualBillSummaryStatusFilter.AllItems)
        ApplyStatusButtonStyle(btnNonDelivered, _currentStatusFilter = SchedualBillSummaryStatusFilter.NonDelivered)
        ApplyStatusButtonStyle(btnNotReady, _currentStatusFilter = SchedualBillSummaryStatusFilter.NotReady)
        ApplyStatusButtonStyle(btnCompleted, _currentStatusFilter = SchedualBillSummaryStatusFilter.Completed)
    End Sub

    ''' <summary>
    ''' Restyles every button the same way and switches only the colours by isActive; turning off
    ''' UseVisualStyleBackColor and using FlatStyle.Flat lets BackColor and the border colour take
    ''' effect.
    ''' </summary>
    Private Sub ApplyStatusButtonStyle(button As Button, isActive As Boolean)
        If button Is Nothing Then Return
        button.UseVisualStyleBackColor = False
        button.FlatStyle = FlatStyle.Flat
        button.FlatAppearance.BorderSize = 1
        If isActive Then
            button.BackColor = Color.FromArgb(39, 110, 241)
            button.ForeColor = Color.White
            button.FlatAppearance.BorderColor = Color.FromArgb(39, 110, 241)
        Else
            button.BackColor = Color.White
            button.ForeColor = Color.FromArgb(50, 62, 78)
            button.FlatAppearance.BorderColor = Color.FromArgb(204, 214, 226)
        End If
    End Sub

    ''' <summary>
    ''' With All the caption shows only the visible count, for example "Schedual Bill Summary (10)";
    ''' with Not Ready showing 3 of 10 it becomes "Schedual Bill Summary - Not Ready (3/10)".
    ''' </summary>
    Private Sub UpdateFormCaption()
        Dim caption As String = "Schedual Bill Summary"
        Dim statusLabel As String = GetStatusFilterLabel()

        If _currentStatusFilter = SchedualBillSummaryStatusFilter.AllItems Then
            caption &= String.Format(" ({0})", _cards.Count)
        Else
            caption &= String.Format(" - {0} ({1}/{2})", statusLabel, _cards.Count, _allCards.Count)
        End If

        Me.Text = caption
    End Sub

    ''' <summary>
    ''' The bill number must parse as a positive integer, otherwise the method returns silently;
    ''' printedTime is stamped only after Code.PrintBill returns without throwing, and the Boolean
    ''' result of that update is not checked here.
    ''' </summary>
    Private Sub PrintSelectedReceipt(item As SchedualBillSummaryCardItem)
        Try
            If item Is Nothing Then Return
            Dim billNo As Integer = 0
            If Not Integer.TryParse(Convert.ToString(item.BillNo), billNo) Then
                Return
            End If
            If billNo <= 0 Then Return
            Code.PrintBill(CStr(billNo), Code.Branch_Code, True, "Printing...")
            UpdateScheduleAction(item, SchedualBillCardUpdateAction.Printed)
            ' Reloading from the database shows the new printedTime and reselects the same order
            ' by its trn.
            LoadSummary(item.Trn)
        Catch ex As Exception
            Code.MsgBox("btnReprint_Click: " & ex.Message, MsgBoxStyle.Critical, "btnReprint_Click", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MarkSelectedOrderReady(item As SchedualBillSummaryCardItem)
        Try
            If item Is Nothing Then Return
            ' An order that already has a ready time returns before the confirmation prompt, so
            ' the stored time and user are not overwritten from this path.
            If item.MarkedReadyTime.HasValue Then Return
            If Not ConfirmCardAction(item, "ready") Then Return
            ' False means either no identity could be bound or the UPDATE changed no rows, for
            ' example if the schedule row no longer exists.
            If Not UpdateScheduleAction(item, SchedualBillCardUpdateAction.Ready) Then
                Code.MsgBox("Failed to mark the selected order as ready.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return
            End If
            LoadSummary(item.Trn)
        Catch ex As Exception
            Code.MsgBox("Mark ready failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub MarkSelectedOrderDelivered(item As SchedualBillSummaryCardItem)
        Try
            If item Is Nothing Then Return
            ' Same guard as the ready path: an existing delivered time is never re-stamped from
            ' here.
            If item.DeliveredTime.HasValue Then Return
            If Not ConfirmCardAction(item, "delivered") Then Return
            If Not UpdateScheduleAction(item, SchedualBillCardUpdateAction.Delivered) Then
                Code.MsgBox("Failed to mark the selected order as delivered.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Return
            End If
            LoadSummary(item.Trn)
        Catch ex As Exception
            Code.MsgBox("Mark delivered failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a two-line prompt, for example "Are you sure you want to mark Bill #1205 as ready?"
    ''' followed by "Walk-In Customer" when the card has no customer name; only a Yes answer returns
    ''' True.
    ''' </summary>
    Private Function ConfirmCardAction(item As SchedualBillSummaryCardItem, actionName As String) As Boolean
        If item Is Nothing Then Return False
        Dim billNo As String = DefaultText(item.BillNo, "-")
        Dim customerName As String = DefaultText(item.CustomerName, "Walk-In Customer")
        Dim message As String = String.Format("Are you sure you want to mark Bill #{0} as {1}?" & vbCrLf & "{2}", billNo, actionName, customerName)
        Return Code.MsgBox(message, Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes
    End Function

    Private Function GetSummaryData() As DataTable
        Dim table = New DataTable()

        ' The connection is obtained with 60 passed in, and a Nothing connection yields an empty
        ' table, so the form shows no cards instead of an error.
        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then
                Return table
            End If

            ' The INNER JOIN keeps only bills that have a posSchedualBill row, the LEFT JOINs keep
            ' orders with no customer or user match, and ISNULL turns missing text into empty
            ' strings. Cancelled bills are excluded, and a NULL Cancled counts as 'N'. Both sides
            ' of the date test go through CONVERT(date, ...), so the time of day is ignored.
            ' @filter_mode 0 compares and sorts by ReceiveDate; any other value uses
            ' bm.stampdatetime.
            Dim sql As String =
                "SELECT" & vbCrLf &
                "    sb.trn," & vbCrLf &
                "    bm.bill_no," & vbCrLf &
                "    bm.branch_code," & vbCrLf &
                "    bm.stampdatetime AS orderDate," & vbCrLf &
                "    sb.ReceiveDate," & vbCrLf &
                "    sb.KitchenTime," & vbCrLf &
                "    ISNULL(sb.SchedualNote,'') AS SchedualNote," & vbCrLf &
                "    sb.createDatetime," & vbCrLf &
                "    sb.printedTime," & vbCrLf &
                "    sb.markedReadyTime," & vbCrLf &
                "    sb.deliveredTime," & vbCrLf &
                "    ISNULL(sb.userID,'') AS userID," & vbCrLf &
                "    ISNULL(sb.markedReadyUserID,'') AS markedReadyUserID," & vbCrLf &
                "    ISNULL(sb.deliveredUserID,'') AS deliveredUserID," & vbCrLf &
                "    ISNULL(createUser.User_Name,'') AS createdUserName," & vbCrLf &
                "    ISNULL(readyUser.User_Name,'') AS markedReadyUserName," & vbCrLf &
                "    ISNULL(deliveredUser.User_Name,'') AS deliveredUserName," & vbCrLf &
                "    CAST(ISNULL(bm.Net_Amt,0) AS DECIMAL(18,3)) AS Net_Amt," & vbCrLf &
                "    ISNULL(cm.NAME,'') AS custName," & vbCrLf &
                "    ISNULL(cm.MOBILE,'') AS MOBILE," & vbCrLf &
                "    ISNULL(cm.TEL,'') AS TEL," & vbCrLf &
                "    ISNULL(cm.ADDRESS,'') AS ADDRESS" & vbCrLf &
                "FROM dbo.Bill_Mast bm" & vbCrLf &
                "LEFT JOIN dbo.cust_master cm" & vbCrLf &
                "    ON bm.Cust_Id = cm.CODE" & vbCrLf &
                "INNER JOIN dbo.posSchedualBill sb" & vbCrLf &
                "    ON bm.bill_no = sb.billNo" & vbCrLf &
                "   AND bm.branch_code = sb.branchCode" & vbCrLf &
                "LEFT JOIN dbo.UserMast createUser" & vbCrLf &
                "    ON sb.userID = createUser.User_Id" & vbCrLf &
                "LEFT JOIN dbo.UserMast readyUser" & vbCrLf &
                "    ON sb.markedReadyUserID = readyUser.User_Id" & vbCrLf &
                "LEFT JOIN dbo.UserMast deliveredUser" & vbCrLf &
                "    ON sb.deliveredUserID = deliveredUser.User_Id" & vbCrLf &
                "WHERE bm.branch_code = @branch_code" & vbCrLf &
                "  AND ISNULL(bm.Cancled,'N') <> 'Y'" & vbCrLf &
                "  AND CONVERT(date, CASE WHEN @filter_mode = 0 THEN sb.ReceiveDate ELSE bm.stampdatetime END) = CONVERT(date, @filter_date)" & vbCrLf &
                "ORDER BY" & vbCrLf &
                "    CASE WHEN @filter_mode = 0 THEN sb.ReceiveDate ELSE bm.stampdatetime END," & vbCrLf &
                "    bm.bill_no;"

            Using cmd As SqlCommand = New SqlCommand(sql, con)
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
                ' The combo box index is passed directly as the mode, which keeps GetSummaryData
                ' and GetFilterLabel in step: index 1 means Order Date, and any other index means
                ' ReceiveDate.
                cmd.Parameters.AddWithValue("@filter_mode", ComboBox1.SelectedIndex)
                cmd.Parameters.AddWithValue("@filter_date", DateTimePicker1.Value.Date)

                Using adp As SqlDataAdapter = New SqlDataAdapter(cmd)
                    adp.Fill(table)
                End Using
            End Using
        End Using

        Return table
    End Function

    ''' <summary>
    ''' Produces one card per row in query order; missing columns or NULL values become 0, an empty
    ''' string or Nothing through the Read helpers, while a value that cannot be converted throws
    ''' into LoadSummary's Catch.
    ''' </summary>
    Private Function BuildCards(table As DataTable) As List(Of SchedualBillSummaryCardItem)
        Dim items As List(Of SchedualBillSummaryCardItem) = New List(Of SchedualBillSummaryCardItem)()
        If table Is Nothing Then Return items

        For Each row As DataRow In table.Rows
            Dim item As SchedualBillSummaryCardItem = New SchedualBillSummaryCardItem() With {
                .Trn = ReadInteger(row, "trn"),
                .BillNo = ReadString(row, "bill_no"),
                .BranchCode = ReadString(row, "branch_code"),
                .CustomerName = ReadString(row, "custName"),
                .Mobile = ReadString(row, "MOBILE"),
                .Tel = ReadString(row, "TEL"),
                .Address = ReadString(row, "ADDRESS"),
                .NetAmount = ReadDecimal(row, "Net_Amt"),
                .UserId = ReadString(row, "userID"),
                .CreatedUserName = ReadString(row, "createdUserName"),
                .OrderDate = ReadNullableDate(row, "orderDate"),
                .ReceiveDate = ReadNullableDate(row, "ReceiveDate"),
                .KitchenTime = ReadNullableDate(row, "KitchenTime"),
                .CreateDateTime = ReadNullableDate(row, "createDatetime"),
                .PrintedTime = ReadNullableDate(row, "printedTime"),
                .MarkedReadyTime = ReadNullableDate(row, "markedReadyTime"),
                .MarkedReadyUserId = ReadString(row, "markedReadyUserID"),
                .MarkedReadyUserName = ReadString(row, "markedReadyUserName"),
                .DeliveredTime = ReadNullableDate(row, "deliveredTime"),
                .DeliveredUserId = ReadString(row, "deliveredUserID"),
                .DeliveredUserName = ReadString(row, "deliveredUserName"),
                .SchedualNote = ReadString(row, "SchedualNote")
            }
            items.Add(item)
        Next

        Return items
    End Function

    ''' <summary>
    ''' Prints only the filtered cards, and the checks run in order: no cards, then no printer, then
    ''' empty HTML, each showing its own message before returning.
    ''' </summary>
    Private Sub PrintSummary()
        If _cards Is Nothing OrElse _cards.Count = 0 Then
            Code.MsgBox("There are no scheduled orders to print.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return
        End If
        Dim printerName As String = GetSummaryPrinterName()
        If String.IsNullOrWhiteSpace(printerName) Then
            Code.MsgBox("No printer is configured in POS settings.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return
        End If
        Dim html As String = BuildPrintHtml(_cards)
        If String.IsNullOrWhiteSpace(html) Then
            Code.MsgBox("Failed to prepare the scheduled order summary for printing.", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return
        End If
        WkHtmlToPdfPrinter.RenderAndPrint(html, printerName, "", Nothing, False, 180000, 60000)
    End Sub

    ''' <summary>
    ''' Returns True only when the UPDATE changed at least one row. Times come from the database
    ''' server's GETDATE(), and each call overwrites the previous value, so every reprint refreshes
    ''' printedTime.
    ''' </summary>
    Private Function UpdateScheduleAction(item As SchedualBillSummaryCardItem, action As SchedualBillCardUpdateAction) As Boolean
        If item Is Nothing Then Return False
        Using con As SqlConnection = Code.GetConnection(60)
            If con Is Nothing Then Return False
            Using cmd As SqlCommand = New SqlCommand()
                cmd.Connection = con
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = 0
                ' Identity parameters are added here, before the action-specific ones, and only
                ' the fixed WHERE text it returns is concatenated into the SQL.
                Dim whereText As String = BindScheduleIdentity(cmd, item)
                If String.IsNullOrWhiteSpace(whereText) Then Return False
                Select Case action
                    Case SchedualBillCardUpdateAction.Printed
                        cmd.CommandText = "UPDATE dbo.posSchedualBill SET printedTime = GETDATE() WHERE " & whereText
                    Case SchedualBillCardUpdateAction.Ready
                        cmd.CommandText = "UPDATE dbo.posSchedualBill SET markedReadyTime = GETDATE(), markedReadyUserID = @user_id WHERE " & whereText
                        cmd.Parameters.AddWithValue("@user_id", GetCurrentUserId())
                    Case SchedualBillCardUpdateAction.Delivered
                        cmd.CommandText = "UPDATE dbo.posSchedualBill SET deliveredTime = GETDATE(), deliveredUserID = @user_id WHERE " & whereText
                        cmd.Parameters.AddWithValue("@user_id", GetCurrentUserId())
                    Case Else
                        Return False
                End Select
                Return cmd.ExecuteNonQuery() > 0
            End Using
        End Using
    End Function

    Private Function BindScheduleIdentity(cmd As SqlCommand, item As SchedualBillSummaryCardItem) As String
        If cmd Is Nothing OrElse item Is Nothing Then Return ""
        If item.Trn > 0 Then
            cmd.Parameters.Add("@trn", SqlDbType.Int).Value = item.Trn
            Return "trn = @trn"
        End If
        Dim billNo As Integer = 0
        If Not Integer.TryParse(Convert.ToString(item.BillNo), billNo) Then Return ""
        If billNo <= 0 Then Return ""
        cmd.Parameters.Add("@billNo", SqlDbType.Int).Value = billNo
        cmd.Parameters.Add("@branchCode", SqlDbType.VarChar, 50).Value = DefaultText(item.BranchCode, Code.Branch_Code)
        Return "billNo = @billNo AND branchCode = @branchCode"
    End Function

    ''' <summary>
    ''' Any exception while reading the user id gives an empty string, so the UPDATE then stores an
    ''' empty user id.
    ''' </summary>
    Private Function GetCurrentUserId() As String
        Try
            Return Convert.ToString(Code.usr_id).Trim()
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Uses printer_name from the first Posmaster row, or a4_printer_name when that is blank; a
    ''' missing table, no rows or any exception yields an empty string, which PrintSummary reports
    ''' as no printer configured.
    ''' </summary>
    Private Function GetSummaryPrinterName() As String
        Try
            If Code.PosDataSet IsNot Nothing AndAlso Code.PosDataSet.Tables.Contains("Posmaster") AndAlso Code.PosDataSet.Tables("Posmaster").Rows.Count > 0 Then
                Dim row As DataRow = Code.PosDataSet.Tables("Posmaster").Rows(0)
                Dim printerName As String = Convert.ToString(mycon.IsNull(row("printer_name"), "")).Trim()
                If printerName <> "" Then
                    Return printerName
                End If
                Dim a4PrinterName As String = Convert.ToString(mycon.IsNull(row("a4_printer_name"), "")).Trim()
                If a4PrinterName <> "" Then
                    Return a4PrinterName
                End If
            End If
        Catch
        End Try

        Return ""
    End Function

    Private Function BuildPrintHtml(items As List(Of SchedualBillSummaryCardItem)) As String
        Dim totalNet As Decimal = 0D
        Dim printableItems As List(Of SchedualBillSummaryCardItem) = New List(Of SchedualBillSummaryCardItem)()
        Dim html As StringBuilder = New StringBuilder()

        If items IsNot Nothing Then
            For Each item As SchedualBillSummaryCardItem In items
                If item Is Nothing Then Continue For
                totalNet += item.NetAmount
                printableItems.Add(item)
            Next
        End If

        ' Sorting happens after totals are summed, so it affects only the order in which cards
        ' appear on the printout.
        printableItems.Sort(AddressOf ComparePrintItems)

        html.AppendLine("<!DOCTYPE html>")
        html.AppendLine("<html>")
        html.AppendLine("<head>")
        html.AppendLine("<meta charset=""utf-8"" />")
        html.AppendLine("<style>")
        html.AppendLine("@page { size: 80mm auto; margin: 3mm 2.5mm; }")
        html.AppendLine("body{font-family:Tahoma,Arial,sans-serif;font-size:10.5px;color:#111;margin:0;padding:0;}")
        html.AppendLine(".page{width:72mm;margin:0 auto;box-sizing:border-box;}")
        html.AppendLine(".center{text-align:center;}")
        html.AppendLine(".title{font-size:15px;font-weight:700;line-height:1.2;margin-bottom:0.8mm;}")
        html.AppendLine(".company{font-size:11px;font-weight:700;line-height:1.25;margin-bottom:1.4mm;text-transform:uppercase;}")
        html.AppendLine(".rule{border-top:1px dashed #555;margin:1.8mm 0;}")
        html.AppendLine(".meta-table,.totals-table,.head-table,.kv-table{width:100%;border-collapse:collapse;table-layout:fixed;}")
        html.AppendLine(".meta-table td,.totals-table td,.kv-table td{padding:0.45mm 0;vertical-align:top;}")
        html.AppendLine(".meta-label,.totals-label,.kv-label{width:20mm;font-weight:700;white-space:nowrap;text-align:left;}")
        html.AppendLine(".meta-value,.totals-value,.kv-value{text-align:right;word-break:break-word;overflow-wrap:anywhere;}")
        html.AppendLine(".totals-value{font-weight:700;}")
        html.AppendLine(".order{page-break-inside:avoid;margin-bottom:1.2mm;}")
        html.AppendLine(".head-table td{padding:0;vertical-align:top;}")
        html.AppendLine(".bill{font-size:13px;font-weight:700;}")
        html.AppendLine(".amount{text-align:right;font-size:13px;font-weight:700;white-space:nowrap;}")
        html.AppendLine(".customer{font-size:12px;font-weight:700;line-height:1.25;margin:0.8mm 0 0.6mm 0;}")
        html.AppendLine(".status{font-size:10px;font-weight:700;margin-bottom:0.8mm;}")
        html.AppendLine("</style>")
        html.AppendLine("</head>")
        html.AppendLine("<body>")
        html.AppendLine("<div class=""page"">")
        html.AppendLine("<div class=""center title"">Scheduled Orders Summary</div>")
        ' Every dynamic text value passes through HtmlEncode, either here or inside
        ' AppendPrintTableRow, so names or notes containing markup characters print as literal
        ' text.
        html.AppendLine("<div class=""center company"">" & HtmlEncode(GetCompanyName()) & "</div>")
        html.AppendLine("<table class=""meta-table"">")
        AppendPrintTableRow(html, "Date Filter", GetFilterLabel(), "meta-label", "meta-value")
        AppendPrintTableRow(html, "Status Filter", GetStatusFilterLabel(), "meta-label", "meta-value")
        AppendPrintTableRow(html, "Selected Date", DateCultureHelper.FormatDisplay(DateTimePicker1.Value), "meta-label", "meta-value")
        AppendPrintTableRow(html, "Printed At", DateCultureHelper.FormatDisplayDateTime(DateTime.Now), "meta-label", "meta-value")
        html.AppendLine("</table>")
        html.AppendLine("<div class=""rule""></div>")
        html.AppendLine("<table class=""totals-table"">")
        AppendPrintTableRow(html, "Orders", printableItems.Count.ToString(), "totals-label", "totals-value")
        AppendPrintTableRow(html, "Total Net", totalNet.ToString("0.000"), "totals-label", "totals-value")
        html.AppendLine("</table>")

        For Each item As SchedualBillSummaryCardItem In printableItems
            html.AppendLine("<div class=""rule""></div>")
            html.AppendLine("<div class=""order"">")
            html.AppendLine("<table class=""head-table""><tr><td class=""bill"">Bill #" & HtmlEncode(item.BillNo) & "</td><td class=""amount"">" & HtmlEncode(item.NetAmount.ToString("0.000")) & "</td></tr></table>")
            html.AppendLine("<div class=""customer"">" & HtmlEncode(DefaultText(item.CustomerName, "Walk-In Customer")) & "</div>")
            html.AppendLine("<div class=""status"">" & HtmlEncode(BuildPrintStatusSummary(item)) & "</div>")
            html.AppendLine("<table class=""kv-table"">")
            AppendPrintTableRow(html, "TRN", item.Trn.ToString(), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Branch", DefaultText(item.BranchCode, "-"), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Created", DateText(item.CreateDateTime), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Contact", BuildContactText(item), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Address", DefaultText(item.Address, "No address provided"), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Created By", ResolveUserText(item.CreatedUserName, item.UserId), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Order", DateText(item.OrderDate), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Receive", DateText(item.ReceiveDate), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Kitchen", DateText(item.KitchenTime), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Printed", DateText(item.PrintedTime), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Ready", BuildStatusText(item.MarkedReadyTime, item.MarkedReadyUserName, item.MarkedReadyUserId), "kv-label", "kv-value")
            AppendPrintTableRow(html, "Delivered", BuildStatusText(item.DeliveredTime, item.DeliveredUserName, item.DeliveredUserId), "kv-label", "kv-value")
            ' The note row is written only when a note exists, unlike the other rows, which print
            ' "-" when empty.
            If Not String.IsNullOrWhiteSpace(item.SchedualNote) Then
                AppendPrintTableRow(html, "Note", item.SchedualNote.Trim(), "kv-label", "kv-value")
            End If
            html.AppendLine("</table>")
            html.AppendLine("</div>")
        Next

        html.AppendLine("<div class=""rule""></div>")
        html.AppendLine("</div>")
        html.AppendLine("</body>")
        html.AppendLine("</html>")
        Return html.ToString()
    End Function

    ''' <summary>
    ''' Falls back to the branch code when the start form or its label is unavailable or reading
    ''' them throws; a label that exists but is blank returns an empty string.
    ''' </summary>
    Private Function GetCompanyName() As String
        Try
            If Old_Program.frmfirst IsNot Nothing AndAlso Old_Program.frmfirst.lbl_companyname IsNot Nothing Then
                Return Convert.ToString(Old_Program.frmfirst.lbl_companyname.Text).Trim()
            End If
        Catch
        End Try
        Return Code.Branch_Code
    End Function

    Private Function GetFilterLabel() As String
        If ComboBox1.SelectedIndex = 1 Then
            Return "Order Date"
        End If
        Return "Received Date"
    End Function

    Private Function GetStatusFilterLabel() As String
        Select Case _currentStatusFilter
            Case SchedualBillSummaryStatusFilter.NonDelivered
                Return "Non Delivered"
            Case SchedualBillSummaryStatusFilter.NotReady
                Return "Not Ready"
            Case SchedualBillSummaryStatusFilter.Completed
                Return "Completed"
            Case Else
                Return "All"
        End Select
    End Function

    ''' <summary>
    ''' Labels and values are both encoded, and a blank value prints as "-", so every row keeps two
    ''' cells.
    ''' </summary>
    Private Shared Sub AppendPrintTableRow(html As StringBuilder, label As String, value As String, labelClass As String, valueClass As String)
        If html Is Nothing Then Return
        html.AppendLine("<tr><td class=""" & labelClass & """>" & HtmlEncode(label) & "</td><td class=""" & valueClass & """>" & HtmlEncode(DefaultText(value, "-")) & "</td></tr>")
    End Sub

    ''' <summary>
    ''' Delivery takes precedence over readiness, so a delivered order reads "Completed" even
    ''' without a ready time; this differs from the Completed filter, which needs both.
    ''' </summary>
    Private Shared Function BuildPrintStatusSummary(item As SchedualBillSummaryCardItem) As String
        If item Is Nothing Then Return "Pending"
        If item.DeliveredTime.HasValue Then
            Return "Completed"
        End If
        If item.MarkedReadyTime.HasValue Then
            Return "Ready / Waiting Delivery"
        End If
        Return "Pending / Not Ready"
    End Function

    ''' <summary>
    ''' Sort keys in order: status rank (pending 0, ready 1, delivered 2), ReceiveDate, OrderDate,
    ''' numeric bill number, then case-insensitive bill text. For example, bills "98" and "1205"
    ''' with equal earlier keys sort 98 first by number, although "1205" would come first as text.
    ''' </summary>
    Private Shared Function ComparePrintItems(left As SchedualBillSummaryCardItem, right As SchedualBillSummaryCardItem) As Integer
        Dim rankCompare As Integer = GetPrintSortRank(left).CompareTo(GetPrintSortRank(right))
        If rankCompare <> 0 Then Return rankCompare
        Dim receiveCompare As Integer = CompareNullableDate(left.ReceiveDate, right.ReceiveDate)
        If receiveCompare <> 0 Then Return receiveCompare
        Dim orderCompare As Integer = CompareNullableDate(left.OrderDate, right.OrderDate)
        If orderCompare <> 0 Then Return orderCompare
        Dim billCompare As Integer = ParseBillNumber(left.BillNo).CompareTo(ParseBillNumber(right.BillNo))
        If billCompare <> 0 Then Return billCompare
        Return String.Compare(DefaultText(left.BillNo, ""), DefaultText(right.BillNo, ""), StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Nothing gets Integer.MaxValue so it would sort last, though BuildPrintHtml already drops
    ''' Nothing entries before sorting.
    ''' </summary>
    Private Shared Function GetPrintSortRank(item As SchedualBillSummaryCardItem) As Integer
        If item Is Nothing Then Return Integer.MaxValue
        If item.DeliveredTime.HasValue Then Return 2
        If item.MarkedReadyTime.HasValue Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Dated items come before undated ones, and two missing dates count as equal so the next key
    ''' decides.
    ''' </summary>
    Private Shared Function CompareNullableDate(left As Date?, right As Date?) As Integer
        If left.HasValue AndAlso right.HasValue Then
            Return Date.Compare(left.Value, right.Value)
        End If
        If left.HasValue Then Return -1
        If right.HasValue Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' A blank or non-numeric bill number maps to Integer.MaxValue, so it sorts after every numeric
    ''' one; two such bills are then ordered by the final text comparison.
    ''' </summary>
    Private Shared Function ParseBillNumber(value As String) As Integer
        Dim num As Integer = Integer.MaxValue
        If Integer.TryParse(DefaultText(value, ""), num) Then
            Return num
        End If
        Return Integer.MaxValue
    End Function

    ''' <summary>
    ''' Gives "Mobile: x | Tel: y", either part alone, or "No contact details" when both are blank;
    ''' item must not be Nothing.
    ''' </summary>
    Private Shared Function BuildContactText(item As SchedualBillSummaryCardItem) As String
        Dim parts As List(Of String) = New List(Of String)
        If Not String.IsNullOrWhiteSpace(item.Mobile) Then
            parts.Add("Mobile: " & item.Mobile.Trim())
        End If
        If Not String.IsNullOrWhiteSpace(item.Tel) Then
            parts.Add("Tel: " & item.Tel.Trim())
        End If
        If parts.Count = 0 Then Return "No contact details"
        Return String.Join(" | ", parts.ToArray())
    End Function

    ''' <summary>
    ''' Joins the time and user text with " / ", dropping whichever part is absent, and returns "-"
    ''' when both are absent, so a user recorded without a time still prints.
    ''' </summary>
    Private Shared Function BuildStatusText(value As Date?, userName As String, userId As String) As String
        Dim parts As List(Of String) = New List(Of String)
        If value.HasValue Then parts.Add(value.Value.ToString("dd/MM hh:mm tt"))
        Dim userText As String = ResolveUserText(userName, userId)
        If userText <> "-" Then parts.Add(userText)
        If parts.Count = 0 Then Return "-"
        Return String.Join(" / ", parts.ToArray())
    End Function

    ''' <summary>
    ''' Name "admin" with id "U7" gives "admin (U7)"; name "u7" with id "U7" gives just "u7", since
    ''' the comparison ignores case; name and id both blank gives "-", which BuildStatusText treats
    ''' as no user.
    ''' </summary>
    Private Shared Function ResolveUserText(userName As String, userId As String) As String
        If Not String.IsNullOrWhiteSpace(userName) Then
            If Not String.IsNullOrWhiteSpace(userId) AndAlso Not String.Equals(userName.Trim(), userId.Trim(), StringComparison.OrdinalIgnoreCase) Then
                Return userName.Trim() & " (" & userId.Trim() & ")"
            End If
            Return userName.Trim()
        End If
        If Not String.IsNullOrWhiteSpace(userId) Then Return userId.Trim()
        Return "-"
    End Function

    ''' <summary>
    ''' Uses a 12-hour day/month format without the year, and the AM/PM designator comes from the
    ''' current culture.
    ''' </summary>
    Private Shared Function DateText(value As Date?) As String
        If value.HasValue Then Return value.Value.ToString("dd/MM hh:mm tt")
        Return "-"
    End Function

    ''' <summary>
    ''' Whitespace-only input counts as empty, and any other value is returned trimmed.
    ''' </summary>
    Private Shared Function DefaultText(value As String, fallback As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return fallback
        Return value.Trim()
    End Function

    ''' <summary>
    ''' "&amp;" is replaced first so the ampersands introduced by the later entities are not encoded
    ''' a second time.
    ''' </summary>
    Private Shared Function HtmlEncode(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    ''' <summary>
    ''' These four readers share one rule: a Nothing row, a missing column or a DBNull returns the
    ''' type's default (an empty string, 0 or Nothing), and only present values are converted.
    ''' </summary>
    Private Shared Function ReadString(row As DataRow, columnName As String) As String
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return ""
        If row.IsNull(columnName) Then Return ""
        Return Convert.ToString(row(columnName)).Trim()
    End Function

    Private Shared Function ReadDecimal(row As DataRow, columnName As String) As Decimal
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return 0D
        If row.IsNull(columnName) Then Return 0D
        Return Convert.ToDecimal(row(columnName))
    End Function

    Private Shared Function ReadInteger(row As DataRow, columnName As String) As Integer
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return 0
        If row.IsNull(columnName) Then Return 0
        Return Convert.ToInt32(row(columnName))
    End Function

    Private Shared Function ReadNullableDate(row As DataRow, columnName As String) As Date?
        If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(columnName) Then Return Nothing
        If row.IsNull(columnName) Then Return Nothing
        Return Convert.ToDateTime(row(columnName))
    End Function

End Class
