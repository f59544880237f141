' A Windows Forms list of purchase replacement documents. On load it does nothing if hosted in the
' designer; otherwise it sets right-to-left layout for Arabic, defaults the date range to the
' current month, fills the status filter and runs the first query. The date, status, supplier and
' search filters go to PurchaseReplacementRepository.LoadMaster, and the returned table is bound
' to the grid. New, Edit, Display and double-click each open frm_purchase_replacement modally, and
' the list reloads only when that dialog returns OK.
Imports System.ComponentModel
Imports System.Diagnostics

Public Class frm_purchase_replacement_master

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frm_purchase_replacement_master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Returning here keeps the designer from running the language, repository and grid code,
        ' which needs the running application.
        If IsDesignerHosted() Then Return
        ApplyRuntimeDirection()
        ' The range runs from the first day of the current month through today.
        dtFrom.Value = New Date(Today.Year, Today.Month, 1)
        dtTo.Value = Today
        LoadStatusList()
        RefreshDocuments()
    End Sub

    Private Shared Function IsDesignerHosted() As Boolean
        Try
            ' A design-time license context is checked first. The process name then catches
            ' designer hosts: a process named devenv or one whose name contains designtools. Any
            ' exception counts as not designer-hosted, so the form loads normally.
            If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return True
            Dim processName As String = Process.GetCurrentProcess().ProcessName
            Return String.Equals(processName, "devenv", StringComparison.OrdinalIgnoreCase) _
                OrElse processName.IndexOf("designtools", StringComparison.OrdinalIgnoreCase) >= 0
        Catch
            Return False
        End Try
    End Function

    Private Sub ApplyRuntimeDirection()
        Dim arabic As Boolean = Code.Selected_language = LanriDex.LanriDex.Language.Arabic
        Me.RightToLeft = If(arabic, RightToLeft.Yes, RightToLeft.No)
    End Sub
    Private Sub LoadStatusList()
        Dim DT As New DataTable()
        DT.Columns.Add("value", GetType(String))
        DT.Columns.Add("name", GetType(String))
        ' The empty value means no status filter; RefreshDocuments passes it through as an empty
        ' status code.
        DT.Rows.Add("", "Any")
        DT.Rows.Add("O", "Draft")
        DT.Rows.Add("S", "Sent To Supplier")
        DT.Rows.Add("R", "Partial Received")
        DT.Rows.Add("C", "Completed")
        DT.Rows.Add("D", "Deleted/Reversed")
        ' DataSource is assigned before ValueMember, so during binding SelectedValue can briefly
        ' be a DataRowView rather than a code string.
        cmbStatus.DataSource = DT
        cmbStatus.ValueMember = "value"
        cmbStatus.DisplayMember = "name"
    End Sub

    Private Sub RefreshDocuments()
        Try
            Dim statusCode As String = ""
            ' A missing selection, or a DataRowView seen before ValueMember applies, leaves
            ' statusCode empty, meaning any status.
            If cmbStatus.SelectedValue IsNot Nothing AndAlso TypeOf cmbStatus.SelectedValue IsNot DataRowView Then
                statusCode = Convert.ToString(cmbStatus.SelectedValue)
            End If
            Dim dt As DataTable = PurchaseReplacementRepository.LoadMaster(
                dtFrom.Value.Date, dtTo.Value.Date, statusCode, txtSupplierCode.Text.Trim(), txtSearch.Text.Trim())
            grdDocuments.DataSource = dt
            lblRecordCount.Text = dt.Rows.Count.ToString("0") & " document(s)"
            ' Layout is applied after each bind because the grid's columns follow the newly bound
            ' table.
            ApplyGridColumnLayout()
        Catch ex As Exception
            Code.MsgBox("Refresh purchase replacements failed: " & ex.Message, MsgBoxStyle.Critical, "Purchase Replacement", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ApplyGridColumnLayout()
        ' Each column is adjusted only if present, so a table without these headings is simply
        ' left as bound.
        If grdDocuments Is Nothing OrElse grdDocuments.Columns Is Nothing OrElse grdDocuments.Columns.Count = 0 Then Return
        If grdDocuments.Columns.Contains("Status Code") Then
            grdDocuments.Columns("Status Code").Visible = False
        End If
        If grdDocuments.Columns.Contains("Supplier") Then
            grdDocuments.Columns("Supplier").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            grdDocuments.Columns("Supplier").MinimumWidth = 220
        End If
        If grdDocuments.Columns.Contains("Doc Ref") Then grdDocuments.Columns("Doc Ref").MinimumWidth = 120
        If grdDocuments.Columns.Contains("Other Ref") Then grdDocuments.Columns("Other Ref").MinimumWidth = 120
    End Sub

    Private Sub OpenSelected(readOnlyMode As Boolean)
        If grdDocuments.CurrentRow Is Nothing Then Return
        If Not grdDocuments.Columns.Contains("Doc Ref") Then Return
        ' The Doc Ref cell identifies the document to open; a blank value aborts without opening
        ' anything.
        Dim docRef As String = Convert.ToString(grdDocuments.CurrentRow.Cells("Doc Ref").Value)
        If String.IsNullOrWhiteSpace(docRef) Then Return
        ' Display passes true and Edit or double-click pass false; Using disposes the dialog once
        ' it closes.
        Using frm As New frm_purchase_replacement(docRef, readOnlyMode)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                RefreshDocuments()
            End If
        End Using
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshDocuments()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' An empty document reference opens the editor on a new document.
        Using frm As New frm_purchase_replacement("", False)
            If frm.ShowDialog(Me) = DialogResult.OK Then
                RefreshDocuments()
            End If
        End Using
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        OpenSelected(False)
    End Sub

    Private Sub btnDisplay_Click(sender As Object, e As EventArgs) Handles btnDisplay.Click
        OpenSelected(True)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnKeyBoard_Click(sender As Object, e As EventArgs) Handles btnKeyBoard.Click
        ShowKeyboard()
    End Sub

    Private Sub grdDocuments_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdDocuments.CellDoubleClick
        ' Double-clicking the header row gives RowIndex -1, which is ignored.
        If e.RowIndex < 0 Then Return
        OpenSelected(False)
    End Sub

    Private Sub btnSupplier_Click(sender As Object, e As EventArgs) Handles btnSupplier.Click
        Using frm As New FrmHelp()
            ' The lookup lists supplier code and name; on OK the chosen row fills both text boxes.
            frm.PosHelp("select code,name", FrmHelp.Tables.SupplierParty, 0, New String() {"code", "name"})
            If frm.ShowDialog(Me) = DialogResult.OK Then
                txtSupplierCode.Text = Convert.ToString(frm.DataGridRow.Cells("code").Value)
                txtSupplierName.Text = Convert.ToString(frm.DataGridRow.Cells("name").Value)
            End If
        End Using
    End Sub

    Private Sub txtSupplierCode_Leave(sender As Object, e As EventArgs) Handles txtSupplierCode.Leave
        If String.IsNullOrWhiteSpace(txtSupplierCode.Text) Then
            txtSupplierName.Clear()
            Return
        End If
        ' An unknown code clears the name but leaves the typed code in place.
        Dim supplier As DataRow = PurchaseReplacementRepository.GetSupplier(txtSupplierCode.Text.Trim())
        If supplier Is Nothing Then
            txtSupplierName.Clear()
            Return
        End If
        txtSupplierName.Text = Convert.ToString(supplier("name"))
    End Sub

    Private Sub btnClearSupplier_Click(sender As Object, e As EventArgs) Handles btnClearSupplier.Click
        txtSupplierCode.Clear()
        txtSupplierName.Clear()
    End Sub

    Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode <> Keys.Enter Then Return
        ' Suppressing the key press keeps Enter from reaching the text box after it triggers a
        ' refresh.
        e.SuppressKeyPress = True
        RefreshDocuments()
    End Sub

End Class
