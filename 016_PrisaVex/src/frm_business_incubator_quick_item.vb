' A dialog that lets a user holding the incubator item-add right enter one new item for a single
' contract and save it through BusinessIncubatorRepository. The constructor stores the contract id
' and sets default values. OnLoad checks the right and fills the shelf and tax combos, and every
' resize lays the fields out again on a 12-column, 6-row grid. Save requires at least one item
' name, copies the controls into a BusinessIncubatorQuickItemInput, shows the returned code,
' barcode and receive id, and sets DialogResult to OK. Load and save failures are reported in
' message boxes and leave the dialog open.
Imports System.ComponentModel
Imports MaxBootstrapWinFormsControls

Public Class frm_business_incubator_quick_item
    ''' <summary>
    ''' Fixed at construction; it selects which shelves are loaded and is copied into the saved
    ''' input.
    ''' </summary>
    Private ReadOnly _contractId As Integer

    Public Sub New(contractId As Integer)

        _contractId = contractId

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ApplyProjectFormRules()
        ' An untouched form therefore saves unit PCS with an expiry date equal to the product
        ' date, both today.
        _txtUnit.Text = "PCS"
        _dtpProduct.Value = Date.Today
        _dtpExpire.Value = Date.Today

    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)

        MyBase.OnResize(e)
        ' Runs again on every resize so the title panel keeps following the action bar's width;
        ' the repeated mounting only moves controls that are already in the grid.
        ApplyProjectFormRules()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)

        MyBase.OnLoad(e)
        If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", False) Then
            Code.MsgBox("Sorry, no authorization to add incubator items.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Close is queued with BeginInvoke so it runs after OnLoad has returned, and the
            ' Return skips loading the combos.
            BeginInvoke(New MethodInvoker(AddressOf Close))
            Return
        End If

        LoadShelves()
        LoadTaxHeaders()
    End Sub

    Private Sub ApplyProjectFormRules()

        If titlePanel IsNot Nothing AndAlso actionBar IsNot Nothing AndAlso actionBar.LeftPanel IsNot Nothing Then
            ' The width is the left panel's client width minus 4, never below 300: a width of 250
            ' gives 300, and 800 gives 796.
            titlePanel.Size = New Size(Math.Max(300, actionBar.LeftPanel.ClientSize.Width - 4), 46)
        End If

        ' Stops while designer controls are still missing.
        If itemFieldsGrid Is Nothing OrElse itemFieldsGrid.GridPanel Is Nothing Then Return

        Dim grid = itemFieldsGrid.GridPanel
        ' Layout is suspended while the fields are mounted, and the Finally resumes it even if a
        ' mount throws.
        grid.SuspendLayout()
        Try
            grid.AutoSize = True
            grid.BackColor = Color.White
            ConfigureItemGridStyles(grid)
            ' Rows 0 to 2 hold two half-width fields (span 6), rows 3 and 4 hold three fields
            ' (span 4), and row 5 holds the hint across all 12 columns.
            MountItemField(grid, _dtpProduct, 0, 0, 6, 50)
            MountItemField(grid, _dtpExpire, 6, 0, 6, 50)
            MountItemField(grid, _txtEnName, 0, 1, 6, 50)
            MountItemField(grid, _txtArName, 6, 1, 6, 50)
            MountItemField(grid, _txtItemCode, 0, 2, 6, 50)
            MountItemField(grid, _txtBarcode, 6, 2, 6, 50)
            MountItemField(grid, _txtUnit, 0, 3, 4, 50)
            MountItemField(grid, _numQty, 4, 3, 4, 50)
            MountItemField(grid, _cmbShelf, 8, 3, 4, 50)
            MountItemField(grid, _numSalesPrice, 0, 4, 4, 50)
            MountItemField(grid, _numBuyPrice, 4, 4, 4, 50)
            MountItemField(grid, _cmbTaxHeader, 8, 4, 4, 50)
            MountItemField(grid, lblHint, 0, 5, 12, 40)
            itemFieldsGrid.MinimumSize = New Size(740, 340)
            itemFieldsGrid.Visible = True
        Finally
            grid.ResumeLayout(False)
        End Try
    End Sub

    Private Shared Sub ConfigureItemGridStyles(panel As TableLayoutPanel)

        If panel Is Nothing Then Return

        ' Styles are rebuilt only when a count differs from 12, giving each column 100/12, about
        ' 8.33 percent.
        If panel.ColumnCount <> 12 OrElse panel.ColumnStyles.Count <> 12 Then
            panel.ColumnStyles.Clear()
            panel.ColumnCount = 12
            For columnIndex = 0 To panel.ColumnCount - 1
                panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / panel.ColumnCount))
            Next
        End If

        If panel.RowCount <> 6 OrElse panel.RowStyles.Count <> 6 Then
            panel.RowStyles.Clear()
            panel.RowCount = 6
            ' Rows 0 to 4 are fixed at 58 pixels and the hint row at 48.
            For rowIndex = 0 To 4
                panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 58))
            Next
            panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 48))
        End If
    End Sub

    Private Shared Sub MountItemField(panel As TableLayoutPanel, field As Control, columnIndex As Integer, rowIndex As Integer, columnSpan As Integer, minimumHeight As Integer)

        If panel Is Nothing OrElse field Is Nothing OrElse field.IsDisposed Then Return

        ' Positions are clamped into the grid: column 14 on 12 columns becomes 11, and a span of 6
        ' there shrinks to min(6, 12 - 11) = 1.
        Dim safeColumn = Math.Max(0, Math.Min(columnIndex, Math.Max(0, panel.ColumnCount - 1)))
        Dim safeRow = Math.Max(0, Math.Min(rowIndex, Math.Max(0, panel.RowCount - 1)))
        Dim safeSpan = Math.Max(1, Math.Min(columnSpan, panel.ColumnCount - safeColumn))

        ' A field is taken from any other parent into the cell; a field already in the panel only
        ' moves, so repeated calls never add it twice.
        If field.Parent IsNot panel Then
            If field.Parent IsNot Nothing Then field.Parent.Controls.Remove(field)
            panel.Controls.Add(field, safeColumn, safeRow)
        Else
            panel.SetCellPosition(field, New TableLayoutPanelCellPosition(safeColumn, safeRow))
        End If

        panel.SetColumnSpan(field, safeSpan)
        field.Dock = DockStyle.Fill
        field.Margin = New Padding(4)
        field.MinimumSize = New Size(0, minimumHeight)
        field.Visible = True
    End Sub

    Private Sub LoadShelves()

        Try
            Dim table = BusinessIncubatorRepository.LoadContractShelves(_contractId)
            _cmbShelf.DataSource = table
            _cmbShelf.DisplayMember = "display_name"
            ' Save reads shelf_code through SelectedValue, while display_name is what the user
            ' sees.
            _cmbShelf.ValueMember = "shelf_code"
        Catch ex As Exception
            Code.MsgBox("Loading shelves failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub LoadTaxHeaders()

        Try
            Code.LoadTaxHeaders(_cmbTaxHeader.ComboBoxControl)
            ' When loading leaves nothing selected, the combo tries to select value 0.
            If _cmbTaxHeader.SelectedIndex < 0 Then
                _cmbTaxHeader.SelectedValue = 0
            End If
        Catch ex As Exception
            Code.MsgBox("Loading tax profiles failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Save_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        Try
            ' The right is checked again at save time; on False this handler simply returns.
            If Not BusinessIncubatorRepository.HasRight("allow_business_incubator_item_add", True) Then Return
            ' Only one of the two names is required.
            If String.IsNullOrWhiteSpace(_txtEnName.Text) AndAlso String.IsNullOrWhiteSpace(_txtArName.Text) Then
                Code.MsgBox("Enter English or Arabic item name.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                FocusTextField(_txtEnName)
                Return
            End If

            Dim input As New BusinessIncubatorQuickItemInput With {
                .ContractId = _contractId,
                .ProductDate = _dtpProduct.Value.Date,
                .ItemCode = _txtItemCode.Text,
                .Barcode = _txtBarcode.Text,
                .ItemEnName = _txtEnName.Text,
                .ItemArName = _txtArName.Text,
                .Unit = _txtUnit.Text,
                .Qty = _numQty.Value,
                .SalesPrice = _numSalesPrice.Value,
                .BuyPrice = _numBuyPrice.Value,
                .TaxHeaderId = SelectedTaxHeaderId(),
                .ExpireDate = _dtpExpire.Value.Date,
                .ShelfCode = If(_cmbShelf.SelectedValue Is Nothing, String.Empty, _cmbShelf.SelectedValue.ToString())
            }

            Dim result = BusinessIncubatorRepository.CreateQuickIncubatorItem(input, Code.usr_id)
            Dim message = "Item saved. Code: " & result.ItemCode & " | Barcode: " & result.Barcode
            ' The receive id is shown only when it is positive.
            If result.ReceiveActionId > 0 Then message &= " | Receive: #" & result.ReceiveActionId.ToString()
            Code.MsgBox(message, Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            ' Setting DialogResult closes the form when it is shown modally.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            Code.MsgBox("Saving incubator item failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        DialogResult = DialogResult.Cancel
    End Sub

    Private Shared Sub FocusTextField(field As usrBsTextField)

        If field Is Nothing Then Return
        ' Focuses the inner text box when one exists, otherwise the wrapper control.
        If field.TextBoxControl IsNot Nothing Then
            field.TextBoxControl.Focus()
        Else
            field.Focus()
        End If
    End Sub

    Private Function SelectedTaxHeaderId() As Integer

        Dim value = _cmbTaxHeader.SelectedValue
        ' Null or DBNull gives 0, and so does text that is not an integer: "7" gives 7, but "7.5"
        ' gives 0.
        If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0

        Dim result As Integer
        If Integer.TryParse(Convert.ToString(value), result) Then Return result
        Return 0
    End Function
End Class
