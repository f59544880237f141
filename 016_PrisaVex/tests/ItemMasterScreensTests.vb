' Drives the item master and item history forms with in-memory tables in place of the database.
' SetParameter replaces the shared system-parameter dataset, so the test that uses it saves the
' old dataset first and puts it back in Finally. The other two tests bind a price grid or a
' history grid and then change a control or a cell, checking the padded barcode or how many
' message boxes the edit raises.
Imports System.Windows.Forms

''' <summary>
''' The item master's price grid: the weighed-barcode check before a save and the barcode length
''' a class change gives.
''' </summary>
Public Class ItemMasterScreensTests

    ''' <summary>
    ''' Replaces the whole shared dstSystemParameter dataset with one holding a single row, so any
    ''' other parameter lookup during the test finds nothing; callers must restore the previous
    ''' dataset themselves.
    ''' </summary>
    Private Shared Sub SetParameter(code As String, value As String)
        Dim ds As New DataSet()
        Dim t = ds.Tables.Add("system_parameter")
        t.Columns.Add("code", GetType(String))
        t.Columns.Add("Valuee", GetType(String))
        t.Rows.Add(code, value)
        LanriDex.LanriDex.dstSystemParameter = ds
    End Sub

    <Fact>
    Public Sub WeighedCheckSkipsAPriceRowTheUserRemoved()
        ' Kept so the Finally block restores the shared parameters even when an assertion throws.
        Dim parameters As DataSet = LanriDex.LanriDex.dstSystemParameter
        Try
            SetParameter("Weighed", "KG")
            Using f As New Item_Master_Pharmacy
                f.cmb_item_type.SelectedItem = "Weighed"
                Dim prices As New DataTable
                prices.Columns.Add("barcode", GetType(String))
                prices.Rows.Add("6291041500213")
                ' AcceptChanges followed by Delete leaves the row in the table with RowState
                ' Deleted instead of removing it; a deleted row's values cannot be read, so the
                ' check has to pass over it.
                prices.AcceptChanges()
                prices.Rows(0).Delete()
                f.dt_price_list = prices
                Assert.True(f.check_Weighed_item())
            End Using
        Finally
            LanriDex.LanriDex.dstSystemParameter = parameters
        End Try
    End Sub

    <Fact>
    Public Sub StockClassPadsAWeighedBarcodeToTheStockLength()
        Using f As New Item_Master_Pharmacy
            ' The field is private, so reflection sets it; 5 matches the length of the barcode
            ' "12345" in the row below.
            Field(f, "Weight_Barcode_Length").SetValue(f, 5)
            f.Stock_Barcode_Length = 13
            Dim prices As New DataTable
            prices.Columns.Add("barcode", GetType(String))
            prices.Columns.Add("unit", GetType(String))
            prices.Columns.Add("factor", GetType(Decimal))
            prices.Columns.Add("buy_price", GetType(Decimal))
            prices.Rows.Add("12345", "KG", 1D, 0D)
            f.dt_price_list = prices
            ' A grid that sits on no form has no BindingContext, and without one DataSource
            ' produces no rows.
            f.dg_price_list.BindingContext = New BindingContext()
            f.dg_price_list.DataSource = prices
            f.cmb_item_type.SelectedItem = "Stocking"
            ' Switching to Stocking pads the 5-digit barcode with 8 leading zeros to the 13-digit
            ' stock length: "12345" becomes "0000000012345".
            Assert.Equal("0000000012345", CStr(f.dg_price_list.Rows(0).Cells("barcode").Value))
        End Using
    End Sub

    <Fact>
    Public Sub ItemHistoryPriceEditOnAPurchaseRowIsSent()
        Dim shown As New List(Of String)
        Using New ModalBoxCloser(shown)
            Using f As New frm_item_history
                Dim rows As New DataTable
                rows.Columns.Add("doc_type")
                rows.Columns.Add("trn", GetType(Integer))
                rows.Columns.Add("UnitCost", GetType(Decimal))
                rows.Columns.Add("UnitPrice", GetType(Decimal))
                rows.Rows.Add("GRN", 5, 2D, 3D)
                f.DataGridView1.BindingContext = New BindingContext()
                f.DataGridView1.DataSource = rows
                ' Cleared after binding, so the single message asserted below comes only from the
                ' cell edit.
                shown.Clear()
                ' The row's doc_type GRN marks it as a purchase line; writing to a bound cell goes
                ' through to the DataRow.
                f.DataGridView1.Rows(0).Cells("UnitPrice").Value = 4D
                ' The save's connection message: where no server answers, the edit was sent.
                Assert.Single(shown)
            End Using
        End Using
    End Sub

End Class
