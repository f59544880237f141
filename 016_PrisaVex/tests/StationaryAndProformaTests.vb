' Tests three screens without a database by filling their data fields directly and driving their
' methods and buttons. The stationery price grid is filled from the units' "pricelist" table and
' the item's "price_list" table, and one column per price code is read back as "PR/" plus the
' code. The proforma's ClearAll is run against a currency list bound by hand. The tax header's
' delete button is clicked after the grid is sorted, so grid and table row order differ.
Imports System.Windows.Forms

''' <summary>
''' The stationery item master's price grid, the proforma invoice's clearing for New and Delete,
''' and the tax header's component grid, as the screens fill and edit them.
''' </summary>
Public Class StationaryAndProformaTests

    <Fact>
    Public Sub StationaryPriceGridShowsThePriceOfARowWithNoBuyPrice()
        ' With two resources in one Using, f is disposed before closer, so any box shown while the
        ' form closes is still shut.
        Using closer As New ModalBoxCloser(), f As New item_master_stationary
            Dim units As New DataSet
            Dim lists = units.Tables.Add("pricelist")
            lists.Columns.Add("price_code", GetType(String))
            lists.Columns.Add("name", GetType(String))
            lists.Rows.Add("01", "Retail")
            f.dst_units = units
            Dim prices = f.dst_item.Tables.Add("price_list")
            For Each c In {"barcode", "caption", "barcode_type", "unit", "price_code"}
                prices.Columns.Add(c, GetType(String))
            Next
            For Each c In {"factor", "tag_price", "buy_price", "calories", "fat", "carbs", "protein", "selling_price"}
                prices.Columns.Add(c, GetType(Decimal))
            Next
            ' A price saved with the buy price left empty.
            prices.Rows.Add("6291041500213", "Pen", "In-House", "PCS", "01", 1D, 0D, DBNull.Value, 0D, 0D, 0D, 0D, 2.5D)
            ' Runs after both tables exist, because it reads the price codes from dst_units and
            ' the prices from dst_item.
            f.Load_price_list()
            ' The column is "PR/" & "01". It must hold the selling price 2.5 even though buy_price
            ' is DBNull.
            Assert.Equal(2.5, CDbl(f.dt_price_list.Rows(0)("PR/01")))
        End Using
    End Sub

    <Fact>
    Public Sub ProformaClearingTakesTheDefaultDigitsForACurrencyWithNone()
        ' Keeps the shared default so the Finally block can put it back for the other tests
        ' whatever the assertion does.
        Dim currency = Code.Default_Currency_Code
        Try
            Code.Default_Currency_Code = "SAR"
            Using closer As New ModalBoxCloser(), f As New proforma_invoice
                Dim currencies As New DataTable
                currencies.Columns.Add("code", GetType(String))
                currencies.Columns.Add("name", GetType(String))
                currencies.Columns.Add("rate", GetType(Decimal))
                currencies.Columns.Add("curr_digit", GetType(Integer))
                ' A DBNull curr_digit is the currency with no digits of its own.
                currencies.Rows.Add("SAR", "Riyal", 1D, DBNull.Value)
                ' Gives the combo its own binding context, so the list binds and SelectedValue can
                ' be read without showing the form.
                f.cmb_currency.BindingContext = New BindingContext()
                f.cmb_currency.DataSource = currencies
                f.cmb_currency.ValueMember = "code"
                f.cmb_currency.DisplayMember = "name"
                ' What New and Delete run first; the rest of New needs the server.
                f.ClearAll()
                Assert.Equal("SAR", f.cmb_currency.SelectedValue)
            End Using
        Finally
            Code.Default_Currency_Code = currency
        End Try
    End Sub

    <Fact>
    Public Sub TaxHeaderRemovesTheSelectedComponentOfASortedGrid()
        Using New ModalBoxCloser()
            Using f As New frm_sys_tax_header
                f.Show()
                Dim details As New DataTable
                details.Columns.Add("sys_tax_master_id", GetType(Integer))
                details.Columns.Add("en_name", GetType(String))
                details.Columns.Add("tax_perc", GetType(Decimal))
                details.Rows.Add(1, "Excise", 50D)
                details.Rows.Add(2, "VAT", 15D)
                ' The private dstDetail and the grid share one table, so a removal by the button
                ' shows in `details`.
                Field(f, "dstDetail").SetValue(f, details)
                f.dgDetails.DataSource = details
                ' The user sorts by name, Z to A, and picks the top row, VAT.
                f.dgDetails.Sort(f.dgDetails.Columns("en_name"), System.ComponentModel.ListSortDirection.Descending)
                f.dgDetails.CurrentCell = f.dgDetails.Rows(0).Cells("en_name")
                f.Button3.PerformClick()
                ' Only Excise is left, so the removal followed the selected grid row and not table
                ' row 0.
                Assert.Equal("Excise", details.Rows.Cast(Of DataRow)().Single()("en_name"))
            End Using
        End Using
    End Sub

End Class
