' Records cash drawer transactions for a POS shift. Choosing a document type in ComboBox1 loads
' the matching pos_pay_master rows into an owner-drawn list. The user then enters an amount and a
' description and saves. Saving checks the amount, the selected row's account and pay id, and the
' shift id and date that outside code set on the form. It then passes everything to
' cls_pos_cash.Add_Cash_Tran and prints the returned document number. The DataRow objects
' themselves are the list items, so drawing, navigation and saving all read columns straight from
' them; clearall resets the form on load and on request, and keyboard shortcuts reuse the button
' handlers.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports CrystalDecisions.CrystalReports.Engine
Imports LanriDex.Accounts

Public Class frm_cash
    Private Const FormCaption As String = "Cash Drawer Transactions"
    ''' <summary>
    ''' Replaced with a new DataSet on every Load_Cash_Type call; its rows become the ListBox1
    ''' items, so the save path reads acc_ref and pay_id from rows held here.
    ''' </summary>
    Dim dst_pay_type_master As New DataSet
    ''' <summary>
    ''' One StringFormat shared by every DrawItem call; its alignment, flags and trimming are
    ''' reassigned on each draw.
    ''' </summary>
    Private ReadOnly frmt As New StringFormat
    Private _shift_id As String
    ''' <summary>
    ''' Kept as text and parsed to a positive integer only at save time, in TryGetShiftContext.
    ''' </summary>
    Public Property shift_id() As String
        Get
            Return _shift_id
        End Get

        Set(ByVal Value As String)
            _shift_id = Value
        End Set
    End Property
    ''' <summary>
    ''' Also kept as text; TryGetShiftContext parses it with the current culture first and the
    ''' invariant culture second.
    ''' </summary>
    Public shift_date As String

    ''' <summary>
    ''' Rebuilds the transaction-type list for one document type. BeginUpdate is paired with
    ''' EndUpdate in Finally, so the list repaints even after an early Exit Sub or an exception. A
    ''' blank type leaves the list empty and both arrow buttons disabled.
    ''' </summary>
    Public Sub Load_Cash_Type(ByVal paytype As String)
        Try
            ' A fresh DataSet keeps rows from the previously chosen type from piling into the same
            ' table on Fill.
            dst_pay_type_master = New DataSet
            ListBox1.BeginUpdate()
            ListBox1.Items.Clear()

            If String.IsNullOrWhiteSpace(paytype) Then
                UpdatePaySelectionButtons()
                Exit Sub
            End If

            Using con = Code.GetConnection(60)
                If Not EnsureOpenConnection(con) Then Exit Sub

                Using sqlComm As New SqlCommand("SELECT * FROM pos_pay_master WHERE pay_type = @pay_type ORDER BY pay_id;", con)
                    sqlComm.CommandType = System.Data.CommandType.Text
                    sqlComm.CommandTimeout = 0
                    sqlComm.Parameters.Add("@pay_type", SqlDbType.VarChar, 20).Value = paytype

                    Using da As New SqlDataAdapter(sqlComm)
                        da.Fill(dst_pay_type_master, "pos_pay_master")
                    End Using
                End Using
            End Using

            ' When the query returns no rows, the list stays empty, and the save path later
            ' reports that no types are configured.
            If dst_pay_type_master IsNot Nothing AndAlso dst_pay_type_master.Tables.Count > 0 AndAlso dst_pay_type_master.Tables(0).Rows.Count > 0 Then
                For Each dr As DataRow In dst_pay_type_master.Tables(0).Rows
                    ListBox1.Items.Add(dr)
                Next
                ' Rows are ordered by pay_id, so the lowest pay_id is preselected and a save
                ' straight after loading uses it.
                ListBox1.SelectedIndex = 0
            End If

            UpdatePaySelectionButtons()

        Catch ex As Exception
            Code.MsgBox("Load cash transaction types failed: " & ex.Message, Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' EndUpdate has its own Try, so a failure here cannot mask the message already shown
            ' from the Catch above.
            Try
                ListBox1.EndUpdate()
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Paints each row as a bordered card with pay_en_name centred. Selected rows get a light blue
    ''' fill, a blue border and dark text. A negative index is raised when the list has no items, so
    ''' nothing is drawn for it.
    ''' </summary>
    Private Sub MyListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem
        If Me.DesignMode OrElse e.Index < 0 Then Exit Sub

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        Dim isSelected As Boolean = CBool(e.State And DrawItemState.Selected)
        Dim backgroundColor As Color = If(isSelected, Color.FromArgb(219, 234, 254), Color.White)
        Dim borderColor As Color = If(isSelected, Color.FromArgb(37, 99, 235), Color.FromArgb(203, 213, 225))
        Dim foreColor As Color = If(isSelected, Color.FromArgb(15, 23, 42), ListBox1.ForeColor)

        Using backBrush = New SolidBrush(backgroundColor)
            e.Graphics.FillRectangle(backBrush, e.Bounds)
        End Using

        Using borderPen = New Pen(borderColor)
            ' One pixel is taken off the width and height because DrawRectangle covers width+1 by
            ' height+1 pixels; Math.Max stops a zero-size item from producing a negative
            ' rectangle.
            Dim borderBounds = New Rectangle(e.Bounds.Left, e.Bounds.Top, Math.Max(0, e.Bounds.Width - 1), Math.Max(0, e.Bounds.Height - 1))
            e.Graphics.DrawRectangle(borderPen, borderBounds)
        End Using

        If ListBox1.Items.Count > 0 AndAlso TypeOf ListBox1.Items(e.Index) Is DataRow Then
            Dim row = DirectCast(ListBox1.Items(e.Index), DataRow)
            Dim pay_name = Convert.ToString(mycon.IsNull(row("pay_en_name"), ""))

            frmt.LineAlignment = StringAlignment.Center
            frmt.Alignment = StringAlignment.Center
            frmt.FormatFlags = StringFormatFlags.FitBlackBox Or StringFormatFlags.NoWrap
            frmt.Trimming = StringTrimming.EllipsisCharacter

            Using foreBrush = New SolidBrush(foreColor)
                ' The text is inset by 6 px on each side: a 200 px wide item gets a text box
                ' starting at Left+6 with width 188, and long names end in an ellipsis instead of
                ' wrapping.
                Dim textBounds = New RectangleF(e.Bounds.Left + 6, e.Bounds.Top, Math.Max(0, e.Bounds.Width - 12), e.Bounds.Height)
                e.Graphics.DrawString(pay_name, ListBox1.Font, foreBrush, textBounds, frmt)
            End Using
        End If

        e.DrawFocusRectangle()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs)
        Shell("calc.exe", AppWinStyle.NormalFocus, False, -1) ' Start the Windows Calculator
    End Sub

    ''' <summary>
    ''' Lets through control keys, digits and the first decimal separator only. When the culture
    ''' separator is ",", a "." is also accepted once if the text has no "." yet. A second
    ''' separator, letters and any other characters are blocked by setting Handled.
    ''' </summary>
    Private Sub TXTAMT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_amt.KeyPress

        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Exit Sub

        Dim cur_decimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        If e.KeyChar.ToString = cur_decimal Then
            If Not txt_amt.Text.Contains(cur_decimal) Then Exit Sub
        ElseIf e.KeyChar = "."c Then
            If cur_decimal <> "." Then
                If Not txt_amt.Text.Contains(".") Then
                    Exit Sub
                End If
            End If
        End If

        e.Handled = True

    End Sub

    ''' <summary>
    ''' Normalises the text after focus leaves: blank or unparsable input becomes 0, and every value
    ''' is rewritten in Code.Currency_Format.
    ''' </summary>
    Private Sub TXTAMT_Validated(sender As Object, e As EventArgs) Handles txt_amt.Validated
        Dim amount As Decimal
        If Not TryParseAmount(amount) Then
            amount = 0D
        End If
        txt_amt.Text = FormatAmount(amount)
    End Sub

    ''' <summary>
    ''' Checks run in order: amount above zero, a selected row, a non-blank acc_ref, a positive
    ''' pay_id, then a valid shift. Each failure shows a message and exits before any database work.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles btn_save.Click
        Try
            Dim amount As Decimal
            If Not TryParseAmount(amount) OrElse amount <= 0D Then
                ShowValidationMessage("Please enter an amount greater than zero.")
                txt_amt.SelectAll()
                txt_amt.Focus()
                Exit Sub
            End If

            Dim selectedPay As DataRow = Nothing
            If Not TryGetSelectedPayType(selectedPay) Then
                Exit Sub
            End If

            Dim acc_ref = Convert.ToString(mycon.IsNull(selectedPay("acc_ref"), "")).Trim
            If acc_ref = "" Then
                ShowValidationMessage("Selected transaction type is not linked to an account. Please update POS payment master.")
                ListBox1.Focus()
                Exit Sub
            End If

            Dim payId As Integer
            ' pay_id is read as text, so a null column becomes "0" and fails the positive check
            ' rather than throwing.
            If Not Integer.TryParse(Convert.ToString(mycon.IsNull(selectedPay("pay_id"), "0")), payId) OrElse payId <= 0 Then
                ShowValidationMessage("Selected transaction type has an invalid payment code.")
                ListBox1.Focus()
                Exit Sub
            End If

            Dim currentShiftId As Integer
            Dim currentShiftDate As Date
            If Not TryGetShiftContext(currentShiftId, currentShiftDate) Then
                Exit Sub
            End If

            ' Disabled before the call and left disabled after a successful save, so the same
            ' entry cannot be posted twice. Every failure path below re-enables it, and clearall
            ' does as well.
            btn_save.Enabled = False
            Cursor = Cursors.WaitCursor

            Using con = Code.GetConnection(60)
                If Not EnsureOpenConnection(con) Then
                    btn_save.Enabled = True
                    Code.MsgBox("Database connection is not available.", Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                ' The amount is passed as Double. A result above zero is taken as the new document
                ' id and shown in txt_doc_id.
                Dim return_value = LanriDex.Accounts.cls_pos_cash.Add_Cash_Tran(
                    con,
                    Convert.ToDouble(amount),
                    acc_ref,
                    currentShiftId,
                    txt_descr.Text.Trim,
                    payId,
                    ComboBox1.Text,
                    currentShiftDate,
                    "C",
                    Code.Default_Currency_Code,
                    Code.Branch_Code,
                    Code.usr_id,
                    Nothing
                )

                If return_value > 0 Then
                    txt_doc_id.Text = return_value.ToString
                    txt_amt.Text = FormatAmount(amount)
                    Button15.Enabled = True
                    ' Print errors are caught on their own so that a transaction already saved is
                    ' not reported as a failed save. Button15 is already enabled, so a reprint is
                    ' possible.
                    Try
                        PrintCashTransaction(con, return_value)
                    Catch printEx As Exception
                        Code.MsgBox("Cash transaction saved, but printing failed: " & printEx.Message, Nothing, FormCaption, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                    Code.MsgBox("Cash transaction saved successfully.", Nothing, FormCaption, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                Else
                    btn_save.Enabled = True
                    Code.MsgBox("Error saving cash transaction.", Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                End If
            End Using
        Catch ex As Exception
            btn_save.Enabled = True
            Code.MsgBox("Save cash transaction failed: " & ex.Message, Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Resets the inputs for a new entry. txt_doc_id goes back to "0", which blocks printing until
    ''' the next save, and the type list is reloaded for the current ComboBox1 choice.
    ''' </summary>
    Sub clearall()
        Try
            txt_doc_id.Text = "0"
            txt_amt.Text = FormatAmount(0D)
            txt_descr.Clear()
            btn_save.Enabled = True
            Button15.Enabled = False
            lbl_currency.Text = Code.Default_Currency_Code

            If ComboBox1.Items.Count > 0 Then
                ' Setting index 0 raises SelectedIndexChanged, whose handler calls Load_Cash_Type.
                If ComboBox1.SelectedIndex < 0 Then
                    ComboBox1.SelectedIndex = 0
                Else
                    ' If selectedIndex is already set, the SelectedIndexChanged event does not fire
                    Load_Cash_Type(ComboBox1.Text)
                End If

            End If

            txt_amt.SelectAll()
            txt_amt.Focus()
        Catch ex As Exception
            Code.MsgBox("Clear cash transaction form failed: " & ex.Message, Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selection down one row and stops at the last row; with no selection, it jumps to
    ''' the first row.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If ListBox1.Items.Count = 0 Then Exit Sub

        If ListBox1.SelectedIndex < 0 Then
            ListBox1.SelectedIndex = 0
        ElseIf ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
            ListBox1.SelectedIndex += 1
        End If

        UpdatePaySelectionButtons()
    End Sub

    ''' <summary>
    ''' Moves the selection up one row and stops at the first row; with no selection, it jumps to
    ''' the first row.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        If ListBox1.Items.Count = 0 Then Exit Sub

        If ListBox1.SelectedIndex < 0 Then
            ListBox1.SelectedIndex = 0
        ElseIf ListBox1.SelectedIndex > 0 Then
            ListBox1.SelectedIndex -= 1
        End If

        UpdatePaySelectionButtons()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Load_Cash_Type(ComboBox1.Text)
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        clearall()
    End Sub

    Private Sub frm_cash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        clearall()
    End Sub

    ''' <summary>
    ''' Reprints the document whose id is in txt_doc_id; blank or non-numeric text parses to 0 and
    ''' is refused.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            Dim field As Integer = 0
            Integer.TryParse(Convert.ToString(mycon.IsNull(txt_doc_id.Text, "0")), field)

            If field <= 0 Then
                ShowValidationMessage("Please save a cash transaction before printing.")
                Exit Sub
            End If

            Using con = Code.GetConnection(60)
                If Not EnsureOpenConnection(con) Then
                    Code.MsgBox("Database connection is not available.", Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                PrintCashTransaction(con, field)
            End Using

        Catch ex As Exception
            Code.MsgBox("Print failed: " & ex.Message, Nothing, FormCaption, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim frmpost As New frm_pos_cash_transactions_report
        frmpost.Show()
    End Sub

    ''' <summary>
    ''' Ctrl+S runs the save only while btn_save is enabled, so the shortcut follows the same
    ''' double-save guard; Ctrl+N clears, Ctrl+P prints and Escape closes.
    ''' </summary>
    Private Sub frm_cash_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.S Then
            e.SuppressKeyPress = True
            If btn_save.Enabled Then Button10_Click(btn_save, EventArgs.Empty)
        ElseIf e.Control AndAlso e.KeyCode = Keys.N Then
            e.SuppressKeyPress = True
            clearall()
        ElseIf e.Control AndAlso e.KeyCode = Keys.P Then
            e.SuppressKeyPress = True
            Button15_Click(Button15, EventArgs.Empty)
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The item count is checked before the selection, so an empty list reports missing
    ''' configuration instead of asking the user to select. selectedPay is assigned first and is
    ''' Nothing when no DataRow is selected.
    ''' </summary>
    Private Function TryGetSelectedPayType(ByRef selectedPay As DataRow) As Boolean
        selectedPay = TryCast(ListBox1.SelectedItem, DataRow)
        If ListBox1.Items.Count = 0 Then
            ShowValidationMessage("No cash transaction types are configured for the selected document type.")
            Return False
        End If

        If selectedPay Is Nothing Then
            ShowValidationMessage("Please select a transaction name.")
            ListBox1.Focus()
            Return False
        End If

        Return True
    End Function

    Private Function TryGetShiftContext(ByRef currentShiftId As Integer, ByRef currentShiftDate As Date) As Boolean
        ' A shift_id of "0", a negative number or non-numeric text fails here, and the save stops.
        If Not Integer.TryParse(Convert.ToString(mycon.IsNull(shift_id, "0")), currentShiftId) OrElse currentShiftId <= 0 Then
            ShowValidationMessage("Shift information is not available. Please reopen the active POS shift.")
            Return False
        End If

        Dim shiftDateText = Convert.ToString(mycon.IsNull(shift_date, "")).Trim
        ' The invariant culture is tried only when the current culture rejects the text; empty
        ' text fails both attempts.
        If Date.TryParse(shiftDateText, System.Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.None, currentShiftDate) _
           OrElse Date.TryParse(shiftDateText, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, currentShiftDate) Then
            Return True
        End If

        ShowValidationMessage("Shift date is not valid. Please reopen the active POS shift.")
        Return False
    End Function

    ''' <summary>
    ''' Returns False with amount 0 for blank text. Otherwise it parses with the current culture and
    ''' falls back to the invariant culture only if that fails. NumberStyles.Number allows signs,
    ''' thousands separators and surrounding spaces, so callers must still check that the amount is
    ''' above zero.
    ''' </summary>
    Private Function TryParseAmount(ByRef amount As Decimal) As Boolean
        Dim text = Convert.ToString(mycon.IsNull(txt_amt.Text, "")).Trim
        If text = "" Then
            amount = 0D
            Return False
        End If

        If Decimal.TryParse(text, Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, amount) Then
            Return True
        End If

        Return Decimal.TryParse(text, Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, amount)
    End Function

    Private Shared Function FormatAmount(ByVal amount As Decimal) As String
        Return Format(amount, Code.Currency_Format)
    End Function

    ''' <summary>
    ''' Returns False for Nothing and opens the connection if it is not open. Exceptions from Open
    ''' reach the caller's Try block, where they are shown as a failure message.
    ''' </summary>
    Private Shared Function EnsureOpenConnection(ByVal con As SqlConnection) As Boolean
        If con Is Nothing Then Return False
        If con.State <> ConnectionState.Open Then con.Open()
        Return con.State = ConnectionState.Open
    End Function

    ''' <summary>
    ''' A new report instance is created for every print, and the amount display uses the default
    ''' currency code and decimals.
    ''' </summary>
    Private Sub PrintCashTransaction(ByVal con As SqlConnection, ByVal docId As Integer)
        LanriDex.Accounts.cls_pos_cash.Print_Report(
            con,
            docId,
            New rpt_cash_transactions,
            GetPosPrinterName(),
            Code.Default_Currency_Decimal,
            Code.Default_Currency_Code,
            Nothing
        )
    End Sub

    ''' <summary>
    ''' The printer name comes from the first Posmaster row. A missing DataSet, table or row, or any
    ''' read error, gives "".
    ''' </summary>
    Private Shared Function GetPosPrinterName() As String
        Try
            If Code.PosDataSet Is Nothing OrElse Not Code.PosDataSet.Tables.Contains("Posmaster") OrElse Code.PosDataSet.Tables("Posmaster").Rows.Count = 0 Then
                Return ""
            End If

            Return Convert.ToString(mycon.IsNull(Code.PosDataSet.Tables("Posmaster").Rows(0)("printer_name"), "")).Trim
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' With 3 items and index 2 selected, Button7 is enabled and Button8 is disabled; with index -1
    ''' or an empty list, both are disabled.
    ''' </summary>
    Private Sub UpdatePaySelectionButtons()
        Dim hasItems = ListBox1.Items.Count > 0
        Button7.Enabled = hasItems AndAlso ListBox1.SelectedIndex > 0
        Button8.Enabled = hasItems AndAlso ListBox1.SelectedIndex >= 0 AndAlso ListBox1.SelectedIndex < ListBox1.Items.Count - 1
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        UpdatePaySelectionButtons()
    End Sub

    Private Shared Sub ShowValidationMessage(ByVal message As String)
        Code.MsgBox(message, Nothing, FormCaption, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
    End Sub

End Class
