' Shows an inventory item's barcodes and prices as a grid, with one row per barcode and unit and
' one decimal column per active price list, and turns the grid back into a flat list of price
' models. BindPriceList must run first. It reads system parameters, loads the price-list and unit
' lookup tables, pivots ItemMaster.PriceList into mainTable and builds the grid columns by hand.
' The add, remove, generate and edit handlers then change mainTable through the grid, and barcode
' edits are checked against the other rows and the database. BuildItemPriceList unpivots the
' visible rows again, giving one model per row and price code.
Imports System.Data
Imports System.Data.SqlClient
Imports LanriDex
Imports LanriDex.Inventory

Public Class usrItemMasterPriceList
    ''' <summary>
    ''' Item being edited. BindPriceList assigns it and replaces a Nothing argument with an empty
    ''' model; AddNewPriceRow exits while it is Nothing.
    ''' </summary>
    Public Property ItemMaster As InventoryItemMasterModel

    ''' <summary>
    ''' Barcode lengths read from system parameters in BindPriceList (defaults 13 and 5) and passed
    ''' to GenerateItemBarcode, which picks the weight length for weighed item types.
    ''' </summary>
    Private Stock_Barcode_Length As Integer
    Private Weight_Barcode_Length As Integer
    Private itemmastercodeformat As String
    Private defaultitemclass As String
    ''' <summary>
    ''' Cached lookup with columns UnitCode, UnitEnName and UnitArName. It feeds the Unit combo
    ''' column, and its first row gives the default unit for new rows.
    ''' </summary>
    Private _unitTable As DataTable
    ''' <summary>
    ''' Cached lookup with columns PRICE_CODE and name. Each non-blank code becomes a Decimal column
    ''' in mainTable and a grid column of the same name, and BuildItemPriceList walks it again to
    ''' unpivot.
    ''' </summary>
    Private _priceListTable As DataTable
    ''' <summary>
    ''' Pivoted data source of the grid: fixed columns ID, BarCodeType, Barcode, UnitCode, factor
    ''' and BuyPrice, plus one column per price code.
    ''' </summary>
    Dim mainTable As DataTable = New DataTable
    ''' <summary>
    ''' Trimmed barcode captured by dgPriceList_CellBeginEdit and written back by RestoreBarcodeCell
    ''' when a new value is rejected.
    ''' </summary>
    Private _oldBarcodeValue As String = ""

    ' --- load UnitTable -------------
    Private Sub EnsureUnitsLoaded()
        Try
            ' The query runs only while the cache is missing or empty, so a table that came back
            ' with no rows is queried again on the next call. Rows are active units ordered by
            ' English name, so row 0, the default unit in AddNewPriceRow, is the first unit
            ' alphabetically.
            If _unitTable IsNot Nothing AndAlso _unitTable.Rows.Count > 0 Then Exit Sub

            Using con = GetConnection(60)
                ' A connection that is Nothing or not open leaves _unitTable as it was, with no
                ' message.
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Exit Sub

                Using da As New SqlDataAdapter(
                "SELECT code AS UnitCode,
        enName AS UnitEnName,
        arName AS UnitArName
 FROM SC_UNIT 
 WHERE active = 1
 ORDER BY enName;", con)

                    Dim dt As New DataTable()
                    da.Fill(dt)
                    ' Assigned only after Fill succeeds, so a failing query keeps the previous
                    ' value.
                    _unitTable = dt
                End Using
            End Using

        Catch ex As Exception
            ' The error is shown and not rethrown, so BindPriceList carries on with whatever cache
            ' exists.
            MsgBox("EnsureUnitsLoaded: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub EnsurePriceListsLoaded()
        Try
            ' Same caching rule as EnsureUnitsLoaded. Ordering by PRICE_CODE fixes the
            ' left-to-right order of the price columns.
            If _priceListTable IsNot Nothing AndAlso _priceListTable.Rows.Count > 0 Then Exit Sub

            Using con = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Exit Sub

                Using da As New SqlDataAdapter("SELECT PRICE_CODE, name 
 FROM so_sales WITH (NOLOCK)
 WHERE active = 1
 ORDER BY PRICE_CODE;", con)

                    Dim dt As New DataTable()
                    da.Fill(dt)

                    _priceListTable = dt
                End Using
            End Using

        Catch ex As Exception
            MsgBox("EnsurePriceListsLoaded: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the table, columns and data source from scratch on every call, so calling it again
    ''' discards unsaved grid edits.
    ''' </summary>
    Public Sub BindPriceList(_ItemMaster As InventoryItemMasterModel)
        Try
            ' Skipped in the designer so that no parameters or database queries run at design
            ' time.
            If Me.DesignMode Then Return

            If _ItemMaster Is Nothing Then
                _ItemMaster = New InventoryItemMasterModel()
            End If

            Me.ItemMaster = _ItemMaster
            mainTable = New DataTable()

            ' Each parameter uses the fallback passed to IsNull when it is not set.
            defaultitemclass = IsNull(get_system_parameter_value("default_item_master_class"), "Stocking").ToString()
            itemmastercodeformat = IsNull(get_system_parameter_value("itemmastercodeformat"), "000000").ToString()
            Weight_Barcode_Length = CInt(IsNull(get_system_parameter_value("weightbarcodelength"), 5))
            Stock_Barcode_Length = CInt(IsNull(get_system_parameter_value("stockbarcodelength"), 13))

            ' Columns are built by hand so the combo columns, formats and hidden ID apply; Clear
            ' removes the columns of an earlier bind.
            dgPriceList.AutoGenerateColumns = False
            dgPriceList.Columns.Clear()

            Dim priceList = ItemMaster.PriceList
            If priceList Is Nothing Then
                priceList = New List(Of InventoryItemPriceListModel)()
            End If

            EnsurePriceListsLoaded()
            EnsureUnitsLoaded()

            ' With no active price lists the grid has no columns and no data source, the method
            ' returns before AddNewPriceRow, and BuildItemPriceList later returns an empty list.
            If _priceListTable Is Nothing OrElse _priceListTable.Rows.Count = 0 Then
                dgPriceList.DataSource = Nothing
                Return
            End If

            ' These column names must match the DataPropertyName values below and the Cells("...")
            ' lookups in BuildItemPriceList and the edit handlers.
            mainTable.Columns.Add("ID", GetType(Integer))
            mainTable.Columns.Add("BarCodeType", GetType(String))
            mainTable.Columns.Add("Barcode", GetType(String))
            mainTable.Columns.Add("UnitCode", GetType(String))
            mainTable.Columns.Add("factor", GetType(Decimal))
            mainTable.Columns.Add("BuyPrice", GetType(Decimal))

            Dim priceCodes As New List(Of String)

            ' Blank codes are skipped. The Contains check stops a repeated code from raising a
            ' duplicate-column exception.
            For Each draw As DataRow In _priceListTable.Rows
                Dim pc As String = CStr(draw("PRICE_CODE")).Trim()

                If pc = "" Then
                    Continue For
                End If

                If Not mainTable.Columns.Contains(pc) Then
                    mainTable.Columns.Add(pc, GetType(Decimal))
                End If

                priceCodes.Add(pc)
            Next

            ' Models with the same barcode and unit share one row, compared case-insensitively.
            ' For example, ("123","PCS",RETAIL,5) and ("123","pcs",WHOLE,4) give one row with
            ' RETAIL=5 and WHOLE=4. ID, factor, BuyPrice and type come from the first model seen.
            Dim rowsByRowKey As New Dictionary(Of String, DataRow)(StringComparer.OrdinalIgnoreCase)

            For Each pl In priceList
                If pl Is Nothing Then Continue For

                Dim barcodeValue As String = If(pl.Barcode, "").Trim()
                Dim unitCodeValue As String = If(pl.UnitCode, "").Trim()

                ' A model with neither barcode nor unit produces no row, matching the skip rule in
                ' BuildItemPriceList.
                If String.IsNullOrEmpty(barcodeValue) AndAlso String.IsNullOrEmpty(unitCodeValue) Then
                    Continue For
                End If

                Dim rowKey As String = barcodeValue & "|" & unitCodeValue
                Dim rowRef As DataRow = Nothing

                If Not rowsByRowKey.TryGetValue(rowKey, rowRef) Then
                    rowRef = mainTable.NewRow()
                    rowRef("ID") = pl.ID
                    rowRef("Barcode") = barcodeValue
                    rowRef("UnitCode") = unitCodeValue
                    rowRef("factor") = pl.factor
                    rowRef("BuyPrice") = pl.BuyPrice
                    ' Any type other than Supplier is shown as In-House, the only two values the
                    ' combo column lists.
                    rowRef("BarCodeType") = If(pl.BarCodeType = InventoryBarcodeType.Supplier, "Supplier", "In-House")

                    ' Every price column starts at 0, so a price list with no entry for this row
                    ' shows 0 instead of DBNull.
                    For Each code As String In priceCodes
                        rowRef(code) = 0D
                    Next

                    mainTable.Rows.Add(rowRef)
                    rowsByRowKey(rowKey) = rowRef
                End If

                Dim priceCode As String = If(pl.PriceListCode, "").Trim()

                ' A price code that is not among the active price lists is dropped while its row
                ' stays. When several models share a row and code, the last CurPrice wins.
                If priceCode <> "" AndAlso mainTable.Columns.Contains(priceCode) Then
                    rowRef(priceCode) = pl.CurPrice
                End If
            Next

            ' The hidden ID column keeps the row key readable through Cells("ID") for
            ' BuildItemPriceList and dgPriceList_CellEndEdit.
            Dim idCol As New DataGridViewTextBoxColumn
            idCol.Name = "ID"
            idCol.DataPropertyName = "ID"
            idCol.Visible = False
            dgPriceList.Columns.Add(idCol)

            Dim barcodeType As New DataGridViewComboBoxColumn
            barcodeType.DataPropertyName = "BarCodeType"
            barcodeType.HeaderText = "Barcode Type"
            barcodeType.Name = "BarCodeType"
            barcodeType.DataPropertyName = "BarCodeType"
            barcodeType.Width = 100
            barcodeType.Items.Add("In-House")
            barcodeType.Items.Add("Supplier")
            barcodeType.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
            barcodeType.FlatStyle = FlatStyle.Flat
            barcodeType.Visible = False
            dgPriceList.Columns.Add(barcodeType)

            Dim barCode As New DataGridViewTextBoxColumn
            barCode.DataPropertyName = "Barcode"
            barCode.HeaderText = "Barcode"
            barCode.Name = "Barcode"
            barCode.DataPropertyName = "Barcode"
            barCode.Width = 150
            dgPriceList.Columns.Add(barCode)

            ' Stores UnitCode and displays the English name. A stored code missing from the active
            ' units raises a DataError, which dgPriceList_DataError swallows.
            Dim unit As New DataGridViewComboBoxColumn
            unit.DataPropertyName = "UnitCode"
            unit.HeaderText = "Unit"
            unit.Name = "UnitCode"
            unit.DataPropertyName = "UnitCode"
            unit.Width = 90
            unit.DataSource = _unitTable
            unit.DisplayMember = "UnitEnName"
            unit.ValueMember = "UnitCode"
            unit.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton
            unit.FlatStyle = FlatStyle.Flat
            dgPriceList.Columns.Add(unit)

            Dim factor As New DataGridViewTextBoxColumn
            factor.DataPropertyName = "factor"
            factor.HeaderText = "Factor"
            factor.Name = "factor"
            factor.DataPropertyName = "factor"
            factor.DefaultCellStyle.Format = "N3"
            factor.Width = 70
            dgPriceList.Columns.Add(factor)

            Dim buyPrice As New DataGridViewTextBoxColumn
            buyPrice.DataPropertyName = "BuyPrice"
            buyPrice.HeaderText = "BuyPrice"
            buyPrice.Name = "BuyPrice"
            buyPrice.DataPropertyName = "BuyPrice"
            buyPrice.DefaultCellStyle.Format = "N3"
            buyPrice.Width = 70
            dgPriceList.Columns.Add(buyPrice)

            ' This second pass over the same rows adds the grid columns in the same order as the
            ' table columns. Naming each one after its code lets BuildItemPriceList find it with
            ' Columns.Contains(priceCode).
            For Each draw As DataRow In _priceListTable.Rows
                Dim pc As String = CStr(draw("PRICE_CODE")).Trim()

                If pc = "" Then
                    Continue For
                End If

                Dim pcl As New DataGridViewTextBoxColumn
                pcl.DataPropertyName = pc
                pcl.HeaderText = If(Selected_language = LanriDex.LanriDex.Language.English,
                CStr(draw("name")),
                CStr(draw("name")))
                pcl.Name = pc
                pcl.DataPropertyName = pc
                pcl.DefaultCellStyle.Format = "N3"
                pcl.Width = 90
                dgPriceList.Columns.Add(pcl)
            Next

            ' A DataTable binds through its DefaultView, which hides rows marked Deleted; the
            ' remove handler relies on this.
            dgPriceList.DataSource = mainTable

            ' An item with no price rows gets one generated row, so the grid is not empty after a
            ' bind.
            If dgPriceList.Rows.Count = 0 Then
                AddNewPriceRow()
            End If

        Catch ex As Exception
            MsgBox("BindPriceList: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' The Static counter lives per control instance. It starts at -1 and is decremented before
    ''' returning, so the first call gives -2, then -3 and -4.
    ''' </summary>
    Private Function NewTempPriceId() As Integer
        ' مؤقت: ID سالب عشان ندلت الاصلي ونعرفه عند الحفظ
        Static s As Integer = -1
        s -= 1
        Return s
    End Function


    Private Sub dgPriceList_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgPriceList.DataError
        ' Bad cell values, such as an unknown unit code or non-numeric text in a decimal column,
        ' are swallowed, so the grid neither throws nor shows its default error dialog.
        e.ThrowException = False
    End Sub

    Private Sub btnItemHistory_Click(sender As Object, e As EventArgs) Handles btnItemHistory.Click
        Try
            ' Needs ItemMaster set by BindPriceList; if it is Nothing the exception is caught and
            ' shown below.
            If String.IsNullOrWhiteSpace(ItemMaster.Code) Then
                MsgBox("No item selected to view history.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim itemForm As frm_item_history = Nothing

            ' The first open history form is reused, so repeated clicks switch one window to this
            ' item instead of opening more.
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frm_item_history Then
                    itemForm = DirectCast(f, frm_item_history)
                    Exit For
                End If
            Next

            If itemForm Is Nothing OrElse itemForm.IsDisposed Then
                itemForm = New frm_item_history()

                ' Closes the history window when the host form closes. It is attached only when a
                ' new window is created, so each window gets one handler.
                AddHandler Me.ParentForm.FormClosed,
                    Sub()
                        Try
                            If itemForm IsNot Nothing AndAlso Not itemForm.IsDisposed Then
                                itemForm.Close()
                            End If
                        Catch
                        End Try
                    End Sub

                ' Shown non-modally with this control as owner.
                itemForm.Show(Me)
            End If

            itemForm.Item_Code = ItemMaster.Code
            itemForm.txt_item_name.Text = ItemMaster.ItemEnShortDescription
            itemForm.WindowState = FormWindowState.Normal
            itemForm.BringToFront()
            itemForm.Activate()

            ' Runs on every click, so a reused window reloads for the current item.
            itemForm.Load_item_details()

        Catch ex As Exception
            MsgBox("btnItemHistory_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnAddPrice_Click(sender As Object, e As EventArgs) Handles btnAddPrice.Click
        AddNewPriceRow()
    End Sub

    Private Sub AddNewPriceRow()
        Try
            ' Both checks guard calls made before BindPriceList has set the item and the table.
            If ItemMaster Is Nothing Then Exit Sub
            If mainTable Is Nothing Then Exit Sub

            Dim defaultUnitCode As String = String.Empty
            If _unitTable IsNot Nothing AndAlso _unitTable.Rows.Count > 0 Then
                defaultUnitCode = Convert.ToString(_unitTable.Rows(0)("UnitCode"))
            End If

            ' Falls back to the Stocking type when the item has no type code, the same rule as
            ' btnGenerateBarcode_Click.
            Dim typeCode As String = "Stocking"
            If ItemMaster.ItemType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(ItemMaster.ItemType.Code) Then
                typeCode = ItemMaster.ItemType.Code
            End If

            ' An empty string comes back when generation fails, and the row is still added with a
            ' blank barcode.
            Dim barcodeVal As String = GenerateItemBarcode(typeCode, Stock_Barcode_Length, Weight_Barcode_Length)

            Dim dr As DataRow = mainTable.NewRow
            dr("ID") = NewTempPriceId()
            dr("Barcode") = barcodeVal
            dr("UnitCode") = defaultUnitCode
            dr("factor") = 1D
            dr("BuyPrice") = 0D
            dr("BarCodeType") = "In-House"

            ' Zero-fills every Decimal column other than factor and BuyPrice, which are exactly
            ' the price-code columns, since ID is Integer.
            For Each c As DataColumn In mainTable.Columns
                If c.DataType = GetType(Decimal) AndAlso c.ColumnName <> "factor" AndAlso c.ColumnName <> "BuyPrice" Then
                    dr(c.ColumnName) = 0D
                End If
            Next

            mainTable.Rows.Add(dr)
            ' AcceptChanges marks every row Unchanged and drops rows already marked Deleted from
            ' the table. A later Delete on this row therefore marks it Deleted rather than
            ' discarding it.
            mainTable.AcceptChanges()
            dgPriceList.Refresh()

        Catch ex As Exception
            MsgBox("AddNewPriceRow: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Unpivots the grid: each visible row yields one model per active price code that has a grid
    ''' column. For example, 2 rows and 3 price codes give up to 6 models. TagPrice copies CurPrice
    ''' and the cost fields are 0.
    ''' </summary>
    Public Function BuildItemPriceList() As List(Of InventoryItemPriceListModel)
        Dim priceList As New List(Of InventoryItemPriceListModel)()

        If dgPriceList Is Nothing OrElse _priceListTable Is Nothing Then Return priceList
        If _priceListTable.Rows.Count = 0 Then Return priceList

        Try
            For Each row As DataGridViewRow In dgPriceList.Rows
                ' Skips the grid's placeholder new row and any row whose DataRow is marked
                ' Deleted.
                If row Is Nothing OrElse row.IsNewRow Then Continue For

                Dim drView As DataRowView = TryCast(row.DataBoundItem, DataRowView)
                If drView IsNot Nothing AndAlso drView.Row.RowState = DataRowState.Deleted Then
                    Continue For
                End If

                Dim id As Integer = 0
                ' An ID that is missing or not an integer becomes 0; rows added in the grid carry
                ' negative IDs from NewTempPriceId.
                Integer.TryParse(CStr(Nz(row.Cells("ID").Value, "0")), id)

                Dim barcodeValue As String = CStr(Nz(row.Cells("Barcode").Value, "")).Trim()
                Dim unitCodeValue As String = CStr(Nz(row.Cells("UnitCode").Value, "")).Trim()

                If String.IsNullOrEmpty(barcodeValue) AndAlso String.IsNullOrEmpty(unitCodeValue) Then
                    Continue For
                End If

                ' The factor stays 1 only when the cell value is Nothing. A DBNull becomes ""
                ' through ToString, and TryParse then sets 0.
                Dim factorValue As Decimal = 1D
                Dim factorObj As Object = row.Cells("factor").Value
                If factorObj IsNot Nothing Then Decimal.TryParse(factorObj.ToString(), factorValue)

                Dim buyPriceValue As Decimal = LanriDex.DbValueHelper.DbDec(row.Cells("BuyPrice").Value)
                ' A missing type counts as In-House; only the text Supplier, in any case, maps to
                ' InventoryBarcodeType.Supplier.
                Dim barcodeTypeText As String = CStr(Nz(row.Cells("BarCodeType").Value, "In-House"))

                Dim barCodeTypeValue As InventoryBarcodeType =
                If(String.Equals(barcodeTypeText, "Supplier", StringComparison.OrdinalIgnoreCase),
                   InventoryBarcodeType.Supplier,
                   InventoryBarcodeType.InHouse)

                ' The names come from the lookup row, not the grid header, and the English and
                ' Arabic names both get the same name value.
                For Each priceRow As DataRow In _priceListTable.Rows
                    If priceRow Is Nothing Then Continue For

                    Dim priceCode As String = CStr(Nz(priceRow("PRICE_CODE"), "")).Trim()
                    If priceCode = "" Then Continue For
                    If Not dgPriceList.Columns.Contains(priceCode) Then Continue For

                    Dim priceValue As Decimal = 0D
                    Dim priceObj As Object = row.Cells(priceCode).Value
                    If priceObj IsNot Nothing Then Decimal.TryParse(priceObj.ToString(), priceValue)

                    ' Zero prices still produce a model; only negative values are left out.
                    If priceValue < 0 Then Continue For

                    priceList.Add(New InventoryItemPriceListModel() With
                    {
                        .ID = id,
                        .PriceListCode = priceCode,
                        .PriceListEnName = CStr(Nz(priceRow("name"), priceCode)),
                        .PriceListArName = CStr(Nz(priceRow("name"), priceCode)),
                        .Barcode = barcodeValue,
                        .UnitCode = unitCodeValue,
                        .factor = factorValue,
                        .BarCodeType = barCodeTypeValue,
                        .CurPrice = priceValue,
                        .TagPrice = priceValue,
                        .BuyPrice = buyPriceValue,
                        .AvgCost = 0D,
                        .LastBuyPrice = 0D,
                        .StdCost = 0D
                    })
                Next
            Next
        Catch ex As Exception
            ' After an error, the models built so far are still returned.
            MsgBox("BuildItemPriceList failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return priceList
    End Function

    ''' <summary>
    ''' Returns def, which defaults to Nothing, for both Nothing and DBNull, so CStr calls on cell
    ''' values never see DBNull.
    ''' </summary>
    Private Function Nz(ByVal v As Object, Optional ByVal def As Object = Nothing) As Object
        If v Is Nothing OrElse IsDBNull(v) Then Return def
        Return v
    End Function

    Private Sub btnRemovePrice_Click(sender As Object, e As EventArgs) Handles btnRemovePrice.Click
        Try
            If dgPriceList Is Nothing OrElse dgPriceList.Rows.Count = 0 Then
                Return
            End If

            Dim dt As DataTable = TryCast(dgPriceList.DataSource, DataTable)
            If dt Is Nothing Then Return

            ' A HashSet merges indexes from selected cells and selected rows, so a row selected
            ' both ways is deleted once.
            Dim rowIndexes As New HashSet(Of Integer)

            For Each cell As DataGridViewCell In dgPriceList.SelectedCells
                If cell.RowIndex >= 0 Then rowIndexes.Add(cell.RowIndex)
            Next

            For Each row As DataGridViewRow In dgPriceList.SelectedRows
                If row.Index >= 0 Then rowIndexes.Add(row.Index)
            Next

            If rowIndexes.Count = 0 Then Return

            ' Deletion only touches mainTable; the item's saved data changes only when the caller
            ' saves the list built by BuildItemPriceList.
            If MsgBox("Remove selected barcode/price row(s)? Changes will be saved only after saving the item.",
              Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then Return

            For Each rowIndex As Integer In rowIndexes
                Dim drView As DataRowView = TryCast(dgPriceList.Rows(rowIndex).DataBoundItem, DataRowView)

                If drView Is Nothing Then Continue For
                If drView.Row.RowState = DataRowState.Deleted Then Continue For

                ' Whatever the row state, the deleted row leaves the DefaultView and so the grid,
                ' and BuildItemPriceList skips it.
                drView.Row.Delete()
            Next

            dgPriceList.ClearSelection()

        Catch ex As Exception
            MsgBox("btnRemovePrice_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnGenerateBarcode_Click(sender As Object, e As EventArgs) Handles btnGenerateBarcode.Click
        ' Generation runs only into a current cell of the Barcode column, since the result
        ' replaces that cell's value.
        If dgPriceList Is Nothing OrElse dgPriceList.CurrentCell Is Nothing OrElse dgPriceList.CurrentCell.OwningColumn Is Nothing Then
            MsgBox("Please select a barcode cell first.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If dgPriceList.CurrentCell.OwningColumn.Name <> "Barcode" Then
            MsgBox("Please select the Barcode column to generate barcode.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Try
            Dim typeCode As String = "Stocking"
            If ItemMaster IsNot Nothing AndAlso ItemMaster.ItemType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(ItemMaster.ItemType.Code) Then
                typeCode = ItemMaster.ItemType.Code
            End If

            Dim barcode As String =
            GenerateItemBarcode(typeCode, Stock_Barcode_Length, Weight_Barcode_Length)

            If String.IsNullOrWhiteSpace(barcode) Then Exit Sub

            ' The value is written straight to the cell, outside the CellBeginEdit and CellEndEdit
            ' events.
            dgPriceList.CurrentCell.Value = barcode

        Catch ex As Exception
            MsgBox("Generate barcode failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Shared, and it uses only its arguments plus Branch_Code. It returns "" for a blank or
    ''' unknown type code, a connection that is not open, or any error. Weighed and WeighedAssembly
    ''' use the weight length; for example, with the parameters unset, Weighed gives length 5 and
    ''' other types give 13.
    ''' </summary>
    Public Shared Function GenerateItemBarcode(ByVal itemTypeCode As String, ByVal stockBarcodeLength As Integer, ByVal weightBarcodeLength As Integer) As String
        Try
            If String.IsNullOrWhiteSpace(itemTypeCode) Then Return String.Empty

            Dim itemType As InventoryItemTypeModel = InventoryItemTypes.GetByCode(itemTypeCode)
            If itemType Is Nothing Then Return String.Empty

            Dim barcodeLength As Integer
            If itemType.Code = "Weighed" OrElse itemType.Code = "WeighedAssembly" Then
                barcodeLength = weightBarcodeLength
            Else
                barcodeLength = stockBarcodeLength
            End If

            Using conn = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then
                    Return String.Empty
                End If

                Return Generate_Barcode(conn, barcodeLength, Branch_Code)
            End Using

        Catch ex As Exception
            MsgBox("GenerateItemBarcode: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return String.Empty
        End Try
    End Function

    Private Sub btnStockDetails_Click(sender As Object, e As EventArgs) Handles btnStockDetails.Click
        ' Opens the stock enquiry form modally, filled with the current item; Button2 is clicked
        ' before ShowDialog. Needs ItemMaster set.
        Dim frm As New EnqStock_in_Hand()
        frm.txtitem.Text = ItemMaster.Code
        frm.txtitemname.Text = ItemMaster.ItemEnShortDescription
        frm.Button2.PerformClick()
        frm.ShowDialog()
    End Sub

    Private Sub dgPriceList_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgPriceList.CellBeginEdit
        If dgPriceList Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

        Dim col As DataGridViewColumn = dgPriceList.Columns(e.ColumnIndex)
        If col Is Nothing OrElse Not String.Equals(col.Name, "Barcode", StringComparison.OrdinalIgnoreCase) Then Exit Sub

        ' Only Barcode cells are recorded, and the value is trimmed, with DBNull read as "".
        _oldBarcodeValue = CStr(Nz(dgPriceList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "")).Trim()
    End Sub

    Private Sub dgPriceList_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgPriceList.CellEndEdit
        Try
            If dgPriceList Is Nothing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub

            Dim col As DataGridViewColumn = dgPriceList.Columns(e.ColumnIndex)
            If col Is Nothing OrElse Not String.Equals(col.Name, "Barcode", StringComparison.OrdinalIgnoreCase) Then Exit Sub

            Dim newBarcode As String = CStr(Nz(dgPriceList.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "")).Trim()
            ' An empty barcode is accepted without any check.
            If newBarcode = "" Then Exit Sub

            ' Compares against every other live row case-insensitively, skipping the edited row,
            ' the placeholder row and deleted rows. For example, typing "ab12" while another row
            ' holds "AB12" is rejected.
            For r As Integer = 0 To dgPriceList.Rows.Count - 1
                If r = e.RowIndex Then Continue For

                Dim row = dgPriceList.Rows(r)
                If row Is Nothing OrElse row.IsNewRow Then Continue For

                Dim drv As DataRowView = TryCast(row.DataBoundItem, DataRowView)
                If drv IsNot Nothing AndAlso drv.Row.RowState = DataRowState.Deleted Then Continue For

                Dim otherBarcode As String = CStr(Nz(row.Cells("Barcode").Value, "")).Trim()

                If String.Equals(otherBarcode, newBarcode, StringComparison.OrdinalIgnoreCase) Then
                    RestoreBarcodeCell(e.RowIndex, e.ColumnIndex, "Barcode already exists in this grid.")
                    Exit Sub
                End If
            Next

            Dim currentRowId As Integer = 0
            Integer.TryParse(CStr(Nz(dgPriceList.Rows(e.RowIndex).Cells("ID").Value, "0")), currentRowId)

            ' "" means either that no other item uses the barcode or that the lookup failed, and
            ' both let the edit stand.
            Dim ownerItemCode As String = GetBarcodeOwnerItemCode(newBarcode, currentRowId, If(ItemMaster Is Nothing, "", ItemMaster.Code))

            If ownerItemCode <> "" Then
                RestoreBarcodeCell(e.RowIndex, e.ColumnIndex, "Barcode is already used by another item: " & ownerItemCode)
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox("dgPriceList_CellEndEdit: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' After an error the old barcode is restored without a second message.
            RestoreBarcodeCell(e.RowIndex, e.ColumnIndex, "")
        End Try
    End Sub

    Private Sub RestoreBarcodeCell(rowIndex As Integer, colIndex As Integer, msg As String)
        If msg <> "" Then MsgBox(msg, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        ' The cell value is reset at once, while the refocus is deferred because changing
        ' CurrentCell inside a CellEndEdit handler raises a reentrant-call
        ' InvalidOperationException. BeginInvoke runs it after the event returns, and
        ' BeginEdit(True) selects the restored text.
        dgPriceList.Rows(rowIndex).Cells(colIndex).Value = _oldBarcodeValue
        Me.BeginInvoke(New MethodInvoker(
            Sub()
                dgPriceList.CurrentCell = dgPriceList.Rows(rowIndex).Cells(colIndex)
                dgPriceList.BeginEdit(True)
            End Sub))
    End Sub

    ''' <summary>
    ''' Returns the code of another item using the barcode. It returns "" when there is none, and
    ''' also when the connection or query fails. A sc_bar_code row of another item counts, and so
    ''' does any so_sales_detail line for another item.
    ''' </summary>
    Private Function GetBarcodeOwnerItemCode(ByVal barcode As String, ByVal currentRowId As Integer, ByVal currentItemCode As String) As String
        Try
            barcode = If(barcode, "").Trim()
            If barcode = "" Then Return ""

            Using con = GetConnection(60)
                If con Is Nothing OrElse con.State <> ConnectionState.Open Then Return ""

                ' Both columns are trimmed and NULL is read as '', matching the trimmed parameter.
                ' NULL item codes compare as '', so a barcode row with no item code counts as
                ' another owner unless the current code is also blank.
                Using cmd As New SqlCommand("SELECT TOP 1 owner_item_code
 FROM (
       SELECT b.item_code AS owner_item_code
       FROM sc_bar_code b WITH (NOLOCK)
       WHERE LTRIM(RTRIM(ISNULL(b.bar_code,''))) = @barcode
         AND ISNULL(b.item_code,'') <> @currentItemCode
       UNION ALL
       SELECT d.item_code AS owner_item_code
       FROM so_sales_detail d WITH (NOLOCK)
       WHERE LTRIM(RTRIM(ISNULL(d.barcode,''))) = @barcode
         AND ISNULL(d.item_code,'') <> @currentItemCode
      ) AS owners;", con)

                    ' A CommandTimeout of 0 lets the query wait with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@barcode", SqlDbType.VarChar, 50).Value = barcode
                    cmd.Parameters.Add("@currentItemCode", SqlDbType.VarChar, 50).Value = If(currentItemCode, "").Trim()

                    Dim o As Object = cmd.ExecuteScalar()

                    If o Is Nothing OrElse IsDBNull(o) Then Return ""
                    Return CStr(o).Trim()
                End Using
            End Using

        Catch ex As Exception
            MsgBox("GetBarcodeOwnerItemCode: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return ""
        End Try
    End Function

    Private Sub btnItemHistory_Click_1(sender As Object, e As EventArgs)

    End Sub
End Class
