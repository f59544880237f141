' A Windows form that edits one stock-take document: it loads the document by reference or creates
' a new open one, fills the branch, inventory and period lists, and hands the document to the
' transaction grid control. The constructor sets the initiated flag only at its very end, so grid
' events raised during setup do not count as unsaved changes. Grid events lock the header lists
' once a real item line exists and mark the form as changed, which the close handler checks.
' Saving runs a Post dialog for the status and then copies the header selections into the model
' before StockTakeRepository saves it.
Imports LanriDex
Imports LanriDex.Inventory

Public Class frmStockTakeEdit
    Private _hasChanges As Boolean = False

    ''' <summary>
    ''' The setter ignores writes until initiated is True, so events raised while the constructor
    ''' fills controls leave the flag False.
    ''' </summary>
    Private Property hasChanges As Boolean
        Get
            Return _hasChanges
        End Get
        Set(value As Boolean)
            If initiated Then _hasChanges = value
        End Set
    End Property
    Public Property StockTake As DocumentMasterModel = New DocumentMasterModel
    Dim initiated As Boolean = False
    Public Sub New(docRef As String)

        ' This call is required by the designer.
        InitializeComponent()

        Try

            ' An empty or whitespace reference skips the lookup and keeps the default new model.
            If Not String.IsNullOrWhiteSpace(docRef) Then
                StockTake = StockTakeRepository.GetStockTake(docRef)
            End If


            ' A lookup that returns Nothing also falls back to a fresh model, with status "O".
            If StockTake Is Nothing Then
                StockTake = New DocumentMasterModel
                StockTake.status = "O"
            End If
            ' The type is forced to "ST" even for a loaded document, and it is passed to the Post
            ' dialog on save.
            StockTake.docType = "ST"

            If String.IsNullOrWhiteSpace(StockTake.currencyCode) Then
                StockTake.currencyCode = Code.Default_Currency_Code
            End If

            ' A rate of zero or below becomes 1.
            If StockTake.currencyRate <= 0 Then
                StockTake.currencyRate = 1
            End If
            inventoryModule.load_inventory_period(cmb_period)
            Code.load_branches(cmb_branch_master, False)
            ' The default branch is selected first so the inventory list can be loaded, but only
            ' when the value is a real key and not a DataRowView.
            cmb_branch_master.SelectedValue = Code.Branch_Code
            If cmb_branch_master.SelectedValue Is Nothing = False AndAlso (TypeOf cmb_branch_master.SelectedValue Is DataRowView) = False Then
                Code.load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
            End If
            ' The document's own branch then overrides the default, and a changed selection
            ' reloads inventories through the SelectedIndexChanged handler before InvCode is
            ' applied.
            If Not String.IsNullOrEmpty(StockTake.branchCode) Then cmb_branch_master.SelectedValue = StockTake.branchCode
            If Not String.IsNullOrEmpty(StockTake.InvCode) Then cmb_inv.SelectedValue = StockTake.InvCode
            If StockTake.periodID > 0 Then cmb_period.SelectedValue = StockTake.periodID
            txtDocRef.Text = StockTake.docRef
            ' An unset date (DateTime.MinValue) falls back to the current time.
            dtDocDate.Value = If(StockTake Is Nothing OrElse StockTake.docDate = DateTime.MinValue, DateTime.Now, StockTake.docDate)

            usrDocumentTransactions1.initialGrid(StockTake)


        Catch ex As Exception
            Code.MsgBox("frmStockTakeEdit.New: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try

        ' This is set after the Try block, so changes are tracked even if loading failed.
        initiated = True
    End Sub
    ''' <summary>
    ''' Reloads the inventory list for the chosen branch, skipping Nothing or a DataRowView value
    ''' that is not yet a key.
    ''' </summary>
    Private Sub cmb_branch_master_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_branch_master.SelectedIndexChanged

        Try
            If cmb_branch_master.SelectedValue Is Nothing Then Return
            If TypeOf cmb_branch_master.SelectedValue Is DataRowView Then Return

            Code.load_Inventory(cmb_inv, cmb_branch_master.SelectedValue, False)
        Catch ex As Exception
            Code.MsgBox("cmb_branch_master_SelectedIndexChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    Private Sub btnKeyboard_Click(sender As Object, e As EventArgs)
        Me.ShowKeyboard()
    End Sub



    Private Sub closebutton_Click(sender As Object, e As EventArgs)
        If hasChanges Then
            ' Only a Yes answer closes the form; any other answer keeps it open.
            If Code.MsgBox("are you sure want to close before saving changes ?!", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) = vbYes Then
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs)
        Try
            If StockTake Is Nothing Then Exit Sub

            Using p As New Post(StockTake.docType)
                If p.ShowDialog() <> DialogResult.OK Then Exit Sub
                ' The status from the dialog is written to the model before the required fields
                ' are checked.
                StockTake.status = p.status
            End Using

            If cmb_inv.SelectedValue Is Nothing OrElse
           cmb_branch_master.SelectedValue Is Nothing OrElse
           cmb_period.SelectedItem Is Nothing Then

                Code.MsgBox("Missing required data.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If


            StockTake.InvCode = cmb_inv.SelectedValue
            StockTake.branchCode = cmb_branch_master.SelectedValue

            ' The selected period row's "yer" and "prd" columns go through CInt and then to text;
            ' for example, a prd of 03 is stored as "3".
            Dim row = DirectCast(cmb_period.SelectedItem, DataRowView)
            StockTake.invYear = CStr(CInt(row("yer")))
            StockTake.invMonth = CStr(CInt(row("prd")))
            ' Only the date part is kept, with the time dropped.
            StockTake.docDate = dtDocDate.Value.Date
            StockTake.userID = Code.usr_id

            Dim result = StockTakeRepository.SaveDocument(StockTake)

            ' A Nothing result counts as a failure, and the failure message then shows "N/A" as
            ' the reference.
            If result IsNot Nothing AndAlso result.Result Then
                StockTake.docRef = result.DocRef
                txtDocRef.Text = result.DocRef
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Code.MsgBox(String.Format("Document saved successfully. Ref:{0}", result.DocRef), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Else
                Code.MsgBox(String.Format("Save failed. Ref: {0}", If(result?.DocRef, "N/A")), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End If

        Catch ex As Exception
            Code.MsgBox(String.Format("Button10_Click error: {0}", ex.Message), Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The header lists stay enabled only while no grid line has both an item code and a barcode,
    ''' so blank or partly filled lines do not lock them.
    ''' </summary>
    Private Sub UpdateHeaderControlsState()
        Dim hasItems As Boolean =
        usrDocumentTransactions1.DocumentMaster IsNot Nothing AndAlso
        usrDocumentTransactions1.DocumentMaster.items IsNot Nothing AndAlso
        usrDocumentTransactions1.DocumentMaster.items.Any(Function(it) it IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(it.ItemCode) AndAlso Not String.IsNullOrWhiteSpace(it.Barcode))
        cmb_branch_master.Enabled = Not hasItems
        cmb_inv.Enabled = Not hasItems
        cmb_period.Enabled = Not hasItems
    End Sub

    Private Sub usrDocumentTransactions1_ItemAdded(item As BillTransaction) Handles usrDocumentTransactions1.ItemAdded
        UpdateHeaderControlsState()
        hasChanges = True
    End Sub

    Private Sub usrDocumentTransactions1_ItemRemoved(item As BillTransaction) Handles usrDocumentTransactions1.ItemRemoved
        UpdateHeaderControlsState()
        hasChanges = True
    End Sub

    ''' <summary>
    ''' Tax and value edits only mark changes; they cannot alter whether any item line exists.
    ''' </summary>
    Private Sub usrDocumentTransactions1_ItemTaxHeaderChanged(item As BillTransaction) Handles usrDocumentTransactions1.ItemTaxHeaderChanged
        hasChanges = True
    End Sub

    Private Sub usrDocumentTransactions1_ItemValueChanged(item As BillTransaction) Handles usrDocumentTransactions1.ItemValueChanged
        hasChanges = True
    End Sub

    Private Sub btnDeleteDocument_Click(sender As Object, e As EventArgs)
        ' Runs only for a document that already has a reference.
        If String.IsNullOrWhiteSpace(txtDocRef.Text) Then Return

        Dim res = Code.MsgBox("Delete document or re-open it?" & vbCrLf &
                         "Yes = Delete" & vbCrLf & "No = Re-Open",
                         Nothing, Nothing, MsgBoxStyle.YesNoCancel, MsgBoxStyle.OkOnly)
        If res = MsgBoxResult.Cancel Then Return

        ' Yes deletes the document. No re-opens it through ReOpenDocument.
        Dim action = If(res = MsgBoxResult.Yes, StockTakeAction.DeleteDocument, StockTakeAction.ReOpenDocument)
        ' The repository reverses stock and then deletes or re-opens the document; the form closes
        ' only on success.
        Dim result = StockTakeRepository.ReverseStockAndProcessDocument(txtDocRef.Text, action)

        If Not result.Result Then
            Code.MsgBox(result.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Else
            Code.MsgBox(If(action = StockTakeAction.DeleteDocument, "Document deleted successfully.", "Document re-opened successfully."),
                    Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            Me.Close()
        End If
    End Sub

End Class
