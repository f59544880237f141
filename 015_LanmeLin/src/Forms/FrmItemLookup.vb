' A lookup dialog that searches items through a repository and hands the chosen one back to the
' caller. SearchNow sends the search text, price code and row limit to SearchItems. It fills one
' grid row per result and keeps the item object in that row's Tag. Double-clicking a row or
' pressing Select reads the Tag back through CurrentItem, stores it in SelectedItem and closes
' with OK. Close returns Cancel and leaves SelectedItem unchanged.
Imports System.Globalization
Imports LanmeLin.Data
Imports LanmeLin.Models

Namespace Forms
    Public Class FrmItemLookup
        ''' <summary>
        ''' Stays Nothing when the parameterless constructor is used, so SearchNow reports the
        ''' missing connection instead of querying.
        ''' </summary>
        Private ReadOnly _repository As MaxItemLookupRepository

        ''' <summary>
        ''' The item chosen by the user.
        ''' </summary>
        Public Property SelectedItem As MaxItemInfo

        ''' <summary>
        ''' Creates the form without a repository.
        ''' </summary>
        Public Sub New()
            InitializeComponent()
        End Sub

        ''' <summary>
        ''' Creates the form with repository and price code.
        ''' </summary>
        ''' <param name="repository" />
        ''' <param name="priceCode" />
        Public Sub New(repository As MaxItemLookupRepository, priceCode As String)
            InitializeComponent()
            _repository = repository
            ' A null price code is replaced with an empty string before it reaches the text box.
            _txtPriceCode.Text = If(priceCode, "")
        End Sub

        Private Sub FrmItemLookup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
            ConfigureGrid()
            ' Focus starts in the search box so the user can type and press Enter straight away.
            _txtSearch.Select()
        End Sub

        ''' <summary>
        ''' Configures search result columns.
        ''' </summary>
        Private Sub ConfigureGrid()
            ' Columns are added only once, so the guard skips everything if columns already exist.
            If _gridItems.Columns.Count > 0 Then Return
            ' Columns are defined by hand because SearchNow adds rows by position, so the Rows.Add
            ' argument order there must match the column order here.
            _gridItems.AutoGenerateColumns = False
            _gridItems.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            _gridItems.MultiSelect = False
            _gridItems.ReadOnly = True
            _gridItems.AllowUserToAddRows = False
            _gridItems.AllowUserToDeleteRows = False
            _gridItems.Columns.Add("Barcode", "Barcode")
            _gridItems.Columns.Add("ItemCode", "Item Code")
            _gridItems.Columns.Add("ProductName", "Product Name")
            _gridItems.Columns.Add("ProductNameAr", "Arabic Name")
            _gridItems.Columns.Add("Price", "Price")
            _gridItems.Columns.Add("Unit", "Unit")
            _gridItems.Columns.Add("StockType", "Stock Type")
            _gridItems.Columns.Add("OnHand", "On Hand")
            _gridItems.Columns("ProductName").Width = 220
            _gridItems.Columns("ProductNameAr").Width = 180
            _gridItems.Columns("Barcode").Width = 120
            _gridItems.Columns("ItemCode").Width = 90
        End Sub

        ''' <summary>
        ''' Runs the item search query and shows the results.
        ''' </summary>
        Private Sub SearchNow()
            If _repository Is Nothing Then
                _lblStatus.Text = "No database connection."
                Return
            End If
            Try
                ' Old rows are cleared before the query, so a failed search leaves the grid empty
                ' or part-filled.
                _gridItems.Rows.Clear()
                Dim items = _repository.SearchItems(_txtSearch.Text, _txtPriceCode.Text, CInt(_nudLimit.Value))
                For Each item In items
                    ' Price always shows three decimals (12.5 gives "12.500"), while on-hand drops
                    ' trailing zeros (4.250 gives "4.25", 7 gives "7"). The invariant culture
                    ' keeps a dot separator whatever the user's locale.
                    Dim rowIndex As Integer = _gridItems.Rows.Add(item.Barcode, item.ItemCode, item.ProductName, item.ProductNameAr, item.Price.ToString("0.000", CultureInfo.InvariantCulture), item.Unit, item.StockType, item.OnHand.ToString("0.###", CultureInfo.InvariantCulture))
                    ' Keeping the item in Tag lets CurrentItem return the original object without
                    ' parsing cell text back.
                    _gridItems.Rows(rowIndex).Tag = item
                Next
                _lblStatus.Text = items.Count.ToString(CultureInfo.CurrentCulture) & " item(s)."
            Catch ex As Exception
                ' The error goes to both the status label and a message box.
                _lblStatus.Text = ex.Message
                MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Reads the selected row into a MaxItemInfo object.
        ''' </summary>
        Private Function CurrentItem() As MaxItemInfo
            ' MultiSelect is off, so at most one row can be selected, and with none selected there
            ' is no item.
            If _gridItems.SelectedRows.Count = 0 Then Return Nothing
            ' A row whose Tag is not a MaxItemInfo yields Nothing instead of throwing.
            Return TryCast(_gridItems.SelectedRows(0).Tag, MaxItemInfo)
        End Function

        ''' <summary>
        ''' Selects the current item and closes the lookup.
        ''' </summary>
        Private Sub SelectCurrent()
            Dim item As MaxItemInfo = CurrentItem()
            If item Is Nothing Then
                MessageBox.Show(Me, "Select an item first.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            SelectedItem = item
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles _btnSearch.Click
            SearchNow()
        End Sub

        Private Sub txtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles _txtSearch.KeyDown
            If e.KeyCode <> Keys.Enter Then Return
            ' Suppressing the key press keeps Enter from reaching the text box after it triggers
            ' the search.
            e.SuppressKeyPress = True
            SearchNow()
        End Sub

        Private Sub gridItems_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles _gridItems.CellDoubleClick
            ' A RowIndex of -1 means the column header was double-clicked, which must not select
            ' anything.
            If e.RowIndex < 0 Then Return
            SelectCurrent()
        End Sub

        Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles _btnSelect.Click
            SelectCurrent()
        End Sub

        Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles _btnClose.Click
            DialogResult = DialogResult.Cancel
            Close()
        End Sub

    End Class
End Namespace
