''' <summary>
''' Edits an HTML bill template in RichTextBox1, loads a bill model from the database (either the
''' number typed in txtBillNo or a random bill), and renders the template against that model. The
''' result goes to WebBrowser1 for preview, or through a print dialog to WkHtmlToPdfPrinter.
''' CurrentBill and loadedBillNo together cache the last bill that loaded, and EnsureBillLoaded must
''' succeed before preview, print or the field explorer read CurrentBill. Apply sets DialogResult to
''' OK so the caller can take the edited text. On closing, the text is compared with the snapshot
''' taken at load to decide whether to ask before discarding changes.
''' </summary>
Public Class frmHTMLDesigner

    ''' <summary>
    ''' Assigned only in EnsureBillLoaded, together with loadedBillNo, and only after a successful
    ''' load, so the two always describe the same bill.
    ''' </summary>
    Private CurrentBill As LanriDex.BillMasterModel = Nothing
    Private loadedBillNo As Integer? = Nothing
    ''' <summary>
    ''' Snapshot of the editor text taken at Load; OnDesignerFormClosing compares the current text
    ''' with it to decide whether edits are unapplied.
    ''' </summary>
    Private originalTemplateText As String = String.Empty
    ''' <summary>
    ''' The zoom handlers keep this between 0.6 and 3.0 in steps of 0.1; the starting 1.0 is pushed
    ''' into the editor at Load.
    ''' </summary>
    Public Property currentZoom As Single = 1.0! ' Variable to store the current zoom level

#Region "Form Hooks"
    ' -----------------------------------------------------------------
    ' Form-level wiring: the designer loads templates, shortcuts close,
    ' and editor zoom.
    ' -----------------------------------------------------------------

    ' 1. Hook form-level events/shortcuts directly in code.
    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Remember the original template text and apply the initial zoom.
        originalTemplateText = If(RichTextBox1.Text, String.Empty)
        SetStatus("Enter a bill number or leave it blank for a random preview.")

        ' The starting value of 1.0 is applied here and reported as 100%.
        ApplyZoom()
    End Sub
    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs) Handles btnKeyboard.Click
        ShowKeyboard()
    End Sub
    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
    Private Sub btnZoomOut_Click(sender As Object, e As EventArgs) Handles btnZoomOut.Click
        ' Raises the zoom by one step, capped at 3.0; for example 2.95 becomes 3.05 and is clamped
        ' back to 3.0.
        currentZoom += 0.1F
        If currentZoom > 3.0! Then currentZoom = 3.0!
        ApplyZoom()
    End Sub
    Private Sub btnZoomIn_Click(sender As Object, e As EventArgs) Handles btnZoomIn.Click
        ' Lowers the zoom by one step, floored at 0.6; for example 0.65 becomes 0.55 and is raised
        ' back to 0.6.
        currentZoom -= 0.1F
        If currentZoom < 0.6! Then currentZoom = 0.6!
        ApplyZoom()
    End Sub
    Private Sub ApplyZoom()
        Try
            ' If the editor rejects the factor, the catch reports it, but currentZoom keeps the
            ' new value.
            RichTextBox1.ZoomFactor = currentZoom
            ' CInt rounds, so a zoom of 1.1 shows as 110%.
            SetStatus($"Editor zoom {CInt(currentZoom * 100)}%.")
        Catch ex As Exception
            SetStatus("Zoom could not be applied.")
        End Try
    End Sub

#End Region
#Region "Bill Model Explorer Launcher"
    ' -----------------------------------------------------------------
    ' Opens FrmBillModelExplorer to list every property on the preview
    ' BillMasterModel, so users can browse sample data before editing templates.
    ' -----------------------------------------------------------------

    Public Sub ShowBillMasterModelExplorer(ByVal owner As System.Windows.Forms.IWin32Window, ByVal model As LanriDex.BillMasterModel)
        Try
            ' A missing model returns quietly without opening the explorer.
            If model Is Nothing Then Exit Sub
            Using frm As New FrmBillModelExplorer(model)
                frm.ShowDialog(owner)
            End Using
        Catch ex As Exception
            MsgBox("ShowBillMasterModelExplorer: " & ex.Message, vbCritical, "ShowBillMasterModelExplorer", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Launch the field explorer after the current bill is loaded.
        Try
            ' Passing True means a bad or missing bill is reported in a message box; the explorer
            ' opens only when a bill has loaded.
            If EnsureBillLoaded(True) Then ShowBillMasterModelExplorer(Me, CurrentBill)
        Catch ex As Exception
            MsgBox("Fields: " & ex.Message, vbCritical, "Fields", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
#End Region
#Region "Bill Loading And Preview"

#Region "Bill Loading Helpers"
    ' -----------------------------------------------------------------
    ' Local helper that parses bill fields and swaps in a random bill
    ' before preview/printing; allows blank inputs for randomness.
    ' -----------------------------------------------------------------

    ' 2. Resolve bill input and load the bill model.
    Private Function EnsureBillLoaded(ByVal showValidationMessage As Boolean) As Boolean
        ' Nothing means the text was invalid and has already been reported; a blank box comes back
        ' as 0, which selects a random bill.
        Dim inputNo = ReadBillNoFromTextBox(showValidationMessage)
        If Not inputNo.HasValue Then Return False

        ' A value of 0 is replaced by a random bill number from the database, and any positive
        ' number passes through unchanged.
        Dim billNo = ResolveBillNoOrRandom(inputNo)
        If Not billNo.HasValue Then
            If showValidationMessage Then
                MsgBox("No bill could be found for preview.", vbInformation, "Bill preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            SetStatus("No bill could be found for preview.")
            Return False
        End If

        ' Cache hit: the same bill number is already loaded, so the database is not queried again.
        If CurrentBill IsNot Nothing AndAlso loadedBillNo.HasValue AndAlso loadedBillNo.Value = billNo.Value Then Return True

        ' LoadBillModel returns Nothing both for an unknown number and after a connection or read
        ' error, and both cases are reported as not found here.
        Dim model = LoadBillModel(billNo.Value)
        If model Is Nothing Then
            If showValidationMessage Then
                MsgBox("Bill number was not found.", vbInformation, "Bill preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End If
            SetStatus($"Bill {billNo.Value} was not found.")
            Return False
        End If

        CurrentBill = model
        loadedBillNo = billNo.Value
        ' The resolved number is written back to the box, so after a random pick later previews
        ' and prints reuse that same bill through the cache check above rather than drawing a new
        ' one.
        txtBillNo.Text = billNo.Value.ToString()
        SetStatus($"Loaded bill {billNo.Value}.")
        Return True
    End Function
    Private Function ReadBillNoFromTextBox(ByVal showValidationMessage As Boolean) As Integer?
        Dim input = If(txtBillNo.Text, String.Empty).Trim()

        ' Blank or whitespace-only input maps to 0, the random-bill signal.
        If String.IsNullOrWhiteSpace(input) Then Return 0

        Dim parsed As Integer
        ' Negative, non-numeric or too-large text such as "-5", "12a" or "99999999999" fails here;
        ' a typed "0" is accepted and also means random.
        If Integer.TryParse(input, parsed) AndAlso parsed >= 0 Then Return parsed

        If showValidationMessage Then
            MsgBox("Enter a valid bill number, or leave it blank for a random preview.", vbInformation, "Bill preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End If
        ' The field is focused and selected so the user can retype at once; the status line is set
        ' even when the message box is suppressed.
        txtBillNo.Focus()
        txtBillNo.SelectAll()
        SetStatus("Invalid bill number.")
        Return Nothing
    End Function
#End Region

#Region "Bill Loading Helpers"
    Private Function ResolveBillNoOrRandom(ByVal inputNo As Integer?) As Integer?
        ' Returns a valid bill No. If inputNo is Nothing or 0, fetches a random bill_no.
        Try
            ' EnsureBillLoaded never passes Nothing, so in practice only 0 reaches this branch.
            If Not inputNo.HasValue OrElse inputNo.Value = 0 Then
                Dim randomStr = GetRandomBillNo()
                ' Nothing here means no bills exist or the query failed, and the caller reports
                ' that no bill could be found.
                If String.IsNullOrEmpty(randomStr) Then Return Nothing
                Dim parsed As Integer
                ' The stored bill_no text must parse as an Integer; for example "1024" becomes
                ' 1024.
                If Integer.TryParse(randomStr, parsed) Then Return parsed
                MsgBox("Random bill_no is not numeric.", MsgBoxStyle.Critical, "Bill preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return Nothing
            End If
            Return inputNo.Value
        Catch ex As Exception
            MsgBox("ResolveBillNoOrRandom: " & ex.Message, vbCritical, "ResolveBillNoOrRandom", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function
    Private Function LoadBillModel(ByVal billNo As Integer) As LanriDex.BillMasterModel
        Try
            ' The connection is disposed when the read finishes or fails, and a missing connection
            ' counts as a failed load.
            Using con = GetConnection(60)
                If con Is Nothing Then Return Nothing
                ' The number is passed as text together with the branch code from
                ' Code.Branch_Code.
                Return LanriDex.POSBillReader.FillBillModel(con, billNo.ToString(), Code.Branch_Code)
            End Using
        Catch ex As Exception
            MsgBox("LoadBillModel: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function
#End Region
    Private Function GetRandomBillNo() As String
        ' Grabs a random top-level bill number to fall back on when the user leaves the box blank.
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Return Nothing
                ' ORDER BY NEWID() gives every row a fresh random key and TOP 1 takes the first,
                ' so one random bill is returned; the whole table is sorted to do it.
                Using cmd As New Data.SqlClient.SqlCommand("SELECT TOP 1 bill_no FROM Bill_Mast ORDER BY NEWID()", con)
                    Dim val = cmd.ExecuteScalar()
                    ' An empty table gives Nothing and a null bill_no gives DBNull, and both end
                    ' as Nothing.
                    If val IsNot Nothing AndAlso val IsNot DBNull.Value Then
                        Return val.ToString()
                    End If
                End Using
            End Using
            Return Nothing
        Catch ex As System.Exception
            MsgBox("GetRandomBillNo: " & ex.Message, vbCritical, "GetRandomBillNo", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function
    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged
        ' Stay informational in the status bar, nothing else should happen while the editor buffer constantly fires this event.
        If Me.IsHandleCreated Then
            SetStatus("Template edited. Click Apply to return changes to the manager.")
        End If
    End Sub
#Region "Template Preview"
    ' -----------------------------------------------------------------
    ' Preview button runs the bill data through HtmlTemplateEngine2.Render
    ' and writes the resulting HTML to the WebBrowser control so staff see the appearance immediately.
    ' -----------------------------------------------------------------
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        PreviewTemplate()
    End Sub
    Private Function PreviewTemplate() As Boolean
        Try
            ' Passing False keeps the loader from showing message boxes; failures appear only in
            ' the status line.
            If Not EnsureBillLoaded(False) Then Return False

            Dim template = If(RichTextBox1.Text, String.Empty)

            ' A template that is only whitespace is refused before rendering.
            If String.IsNullOrWhiteSpace(template) Then
                MsgBox("Template HTML is empty.", vbInformation, "Preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                SetStatus("Template HTML is empty.")
                Return False
            End If

            ' The template is rendered against the cached bill that EnsureBillLoaded just
            ' confirmed.
            Dim html = GreenTechPrint.HtmlTemplateEngine2.Render(template, CurrentBill)
            If Not RenderHtmlToWebBrowser(WebBrowser1, html) Then
                MsgBox("Failed to render HTML preview.", vbCritical, "Preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            ' The box holds the resolved number, so a random preview shows the bill actually used.
            SetStatus($"Preview loaded for bill {txtBillNo.Text.Trim()}.")
            Return True
        Catch ex As Exception
            MsgBox("Preview: " & ex.Message, vbCritical, "Preview", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            SetStatus("Preview failed.")
            Return False
        End Try
    End Function
    Private Function RenderHtmlToWebBrowser(ByVal wb As WebBrowser, ByVal html As String) As Boolean

        ' Render HTML into a WebBrowser control by writing into the document.
        ' Returns True on success, False on failure.
        Try
            If wb Is Nothing Then Return False
            ' Script errors in the rendered template are kept from raising browser dialogs.
            wb.ScriptErrorsSuppressed = True
            ' Clear an existing document; fall back to a blank page if that fails
            If wb.Document IsNot Nothing Then
                Try
                    ' Replaces the current document with an empty one before new HTML is assigned.
                    wb.Document.OpenNew(True)
                Catch
                    ' As a fallback, the browser navigates to a blank page and pumps UI messages
                    ' until it reports Complete, because navigation finishes on the UI thread.
                    wb.Navigate("about:blank")
                    While wb.ReadyState <> WebBrowserReadyState.Complete
                        Application.DoEvents()
                    End While
                End Try
            End If
            ' Assign HTML
            wb.DocumentText = html
            ' True only means the assignment did not throw; DocumentText loads asynchronously, so
            ' the page may not be shown yet.
            Return True
        Catch ex As Exception
            MsgBox("RenderHtmlToWebBrowser: " & ex.Message, vbCritical, "RenderHtmlToWebBrowser", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
#End Region
#End Region
#Region "Save, Print, And Close"

#Region "Apply And Print"

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Marks the dialog OK so the caller can take the current template text.
        If String.IsNullOrWhiteSpace(RichTextBox1.Text) Then
            MsgBox("Template HTML is empty.", vbInformation, "Apply", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            RichTextBox1.Focus()
            Exit Sub
        End If
        ' On a modal form, setting DialogResult closes it, and OnDesignerFormClosing lets an OK
        ' result through without asking.
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            ' This is a silent load, as in preview, so failures show only in the status line.
            If Not EnsureBillLoaded(False) Then Exit Sub

            If String.IsNullOrWhiteSpace(RichTextBox1.Text) Then
                MsgBox("Template HTML is empty.", vbInformation, "Print", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Using Dlg As New PrintDialog
                Dlg.AllowSomePages = False
                Dlg.ShowHelp = False
                Dlg.UseEXDialog = True
                ' The template is rendered only after a printer has been chosen, so cancelling the
                ' dialog does no rendering work.
                If Dlg.ShowDialog() = DialogResult.OK Then
                    Dim PrinterName = Dlg.PrinterSettings.PrinterName
                    Dim html = GreenTechPrint.HtmlTemplateEngine2.Render(RichTextBox1.Text, CurrentBill)
                    ' The rendered HTML and the chosen printer name are handed to
                    ' WkHtmlToPdfPrinter.
                    GreenTechPrint.WkHtmlToPdfPrinter.RenderAndPrint(html, PrinterName, "", Nothing, True, 180000, 60000)
                    SetStatus($"Sent bill {txtBillNo.Text.Trim()} preview to printer.")
                End If
            End Using
        Catch ex As Exception
            MsgBox("Print: " & ex.Message, vbCritical, "Print", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            SetStatus("Print failed.")
        End Try
    End Sub
#End Region
#Region "IDs Keyboard Shortcuts"
    ' -----------------------------------------------------------------
    ' Hooks Ctrl+S (apply), F5 (preview), Ctrl+P (print), Ctrl+L (focus bill
    ' number), Ctrl+± (zoom), Escape (close) to keep the designer keyboard-friendly.
    ' -----------------------------------------------------------------
    Private Sub OnDesignerKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.S Then
            ' Ctrl+S goes through the Apply handler, so the same empty-template check applies.
            Button10_Click(Button10, EventArgs.Empty)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.F5 Then
            PreviewTemplate()
            e.SuppressKeyPress = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.P Then
            Button15_Click(Button15, EventArgs.Empty)
            e.SuppressKeyPress = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.L Then
            txtBillNo.Focus()
            txtBillNo.SelectAll()
            e.SuppressKeyPress = True
        ElseIf e.Control AndAlso (e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus) Then
            ' Ctrl with either plus key calls btnZoomOut_Click, which raises the zoom; Ctrl with
            ' either minus key calls btnZoomIn_Click, which lowers it.
            btnZoomOut_Click(btnZoomOut, EventArgs.Empty)
            e.SuppressKeyPress = True
        ElseIf e.Control AndAlso (e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus) Then
            btnZoomIn_Click(btnZoomIn, EventArgs.Empty)
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape closes through Close, so the unsaved-changes prompt in FormClosing still
            ' runs.
            Me.Close()
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region
#Region "FormClosing Confirmation"
    ' -----------------------------------------------------------------
    ' Prompts the user if they try to close with unapplied edits so they can save before discarding changes.
    ' -----------------------------------------------------------------

    Private Sub OnDesignerFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' An OK result from Apply, or from an earlier Yes, closes without asking.
        If Me.DialogResult = DialogResult.OK Then Exit Sub
        ' Ordinal comparison means any change, even whitespace, triggers the prompt; text edited
        ' back to match the snapshot exactly does not.
        If String.Equals(originalTemplateText, If(RichTextBox1.Text, String.Empty), StringComparison.Ordinal) Then Exit Sub

        ' Yes marks the result OK so the caller takes the text, No closes without changing the
        ' result, and Cancel keeps the designer open.
        Dim answer = MessageBox.Show("Apply template changes before closing?", "Template changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        If answer = DialogResult.Cancel Then
            e.Cancel = True
        ElseIf answer = DialogResult.Yes Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
#End Region

    Private Sub SetStatus(ByVal message As String)
        ' The label is null-checked, so status calls made before the controls exist do nothing.
        If lblDesignerStatus IsNot Nothing Then lblDesignerStatus.Text = message
    End Sub
#End Region
End Class
