Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The location help's pick on a sorted grid, the location screen's delete check and the
''' purchase return's rate after New, as a user's clicks and keys reach them.
''' </summary>
Public Class LocationHelpAndPurchaseReturnTests

    <Fact>
    Public Sub LocationHelpEnterOnASortedGridPicksTheRowShown()
        Using New ModalBoxCloser()
            Using f As New loc_help
                f.Show()
                ' The rows the load's query would give, in code order; with no server the load gives none.
                Dim dset As DataSet = Field(f, "dset").GetValue(f)
                Dim locations = dset.Tables.Add("SC_LOC")
                For Each name In {"CODE", "NAME", "COST CENTER"}
                    locations.Columns.Add(name)
                Next
                locations.Rows.Add("L1", "Main store", "")
                locations.Rows.Add("L2", "Annex", "")
                ' Bound as the load binds it, source first, the order Mono's grid takes a member in.
                f.DataGridView1.DataSource = dset
                f.DataGridView1.DataMember = "SC_LOC"
                ' The user sorts by code, newest first, and presses Enter on the top row.
                f.DataGridView1.Sort(f.DataGridView1.Columns(0), ListSortDirection.Descending)
                f.DataGridView1.CurrentCell = f.DataGridView1.Rows(0).Cells(0)
                Run(f, "DataGridView1_KeyDown", f.DataGridView1, New KeyEventArgs(Keys.Enter))
                Assert.Equal("Annex", Code.supp_name)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LocationDeleteCheckThatFailsCountsTheLocationAsUsed()
        Using New ModalBoxCloser()
            Using f As New Location_center
                ' With no server the usage query fails; a failed check must not let the delete on.
                Assert.True(f.CheckUsed_Inventory("L1", False))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PurchaseReturnNewTakesTheChosenCurrencysRateNotTheLastReturns()
        Dim currencies As New DataTable
        For Each name In {"code", "name", "rate", "curr_digit"}
            currencies.Columns.Add(name)
        Next
        currencies.Rows.Add("SAR", "Riyal", "1", "2")
        currencies.Rows.Add("USD", "Dollar", "3.75", "2")
        ' The header of a return loaded earlier, in dollars at the rate it was saved with.
        Dim loaded As New DataSet
        Dim header = loaded.Tables.Add("header")
        header.Columns.Add("CURR")
        header.Columns.Add("RATE")
        header.Rows.Add("USD", "3.60")
        ' The defaults the start reads from the server, which New selects.
        Dim oldCurrency = Code.Default_Currency_Code
        Dim oldLocation = Code.Default_Location_Code
        Code.Default_Currency_Code = "SAR"
        Code.Default_Location_Code = "L1"
        Try
            Using New ModalBoxCloser()
                Using f As New purchase_return
                    f.Show()
                    f.cmb_currency.DataSource = currencies
                    f.cmb_currency.DisplayMember = "name"
                    f.cmb_currency.ValueMember = "code"
                    Field(f, "dst_doc").SetValue(f, loaded)
                    f.Button16.PerformClick()
                    f.cmb_currency.SelectedValue = "USD"
                    Assert.Equal("3.75", f.txt_rate.Text)
                End Using
            End Using
        Finally
            Code.Default_Currency_Code = oldCurrency
            Code.Default_Location_Code = oldLocation
        End Try
    End Sub

End Class
