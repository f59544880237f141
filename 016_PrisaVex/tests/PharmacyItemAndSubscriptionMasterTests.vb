Imports System.Windows.Forms

''' <summary>
''' The pharmacy item master's price grid for a row with no buy price, and the subscription
''' screen's own load.
''' </summary>
Public Class PharmacyItemAndSubscriptionMasterTests

    <Fact>
    Public Sub PharmacyPriceGridShowsThePriceOfARowWithNoBuyPrice()
        Using closer As New ModalBoxCloser(), f As New Item_Master_Pharmacy
            Dim units As New DataSet
            units.Tables.Add("units").Columns.Add("code", GetType(String))
            units.Tables("units").Columns.Add("descr", GetType(String))
            units.Tables.Add("barcode").Columns.Add("name", GetType(String))
            Dim lists = units.Tables.Add("pricelist")
            lists.Columns.Add("price_code", GetType(String))
            lists.Columns.Add("name", GetType(String))
            lists.Rows.Add("01", "Retail")
            f.dst_units = units
            Dim item = DirectCast(Field(f, "dst_item").GetValue(f), DataSet)
            Dim prices = item.Tables.Add("price_list")
            For Each c In {"barcode", "caption", "barcode_type", "unit", "price_code"}
                prices.Columns.Add(c, GetType(String))
            Next
            For Each c In {"factor", "buy_price", "calories", "fat", "carbs", "protein", "selling_price"}
                prices.Columns.Add(c, GetType(Decimal))
            Next
            ' A price saved with the buy price left empty.
            prices.Rows.Add("6291041500213", "Syrup", "In-House", "PCS", "01", 1D, DBNull.Value, 0D, 0D, 0D, 0D, 2.5D)
            f.Load_price_list()
            Assert.Equal(2.5, CDbl(f.dt_price_list.Rows(0)("PR/01")))
        End Using
    End Sub

    <Fact>
    Public Sub SubscriptionScreenRunsItsLoad()
        ' The closer shuts the connection messages of the timing, comment and package loads.
        Using closer As New ModalBoxCloser(), f As New frm_subscripe_master
            f.Show()
            ' Only the load sets Loaded, which the day tabs wait for before they show a day.
            Assert.True(f.Loaded)
        End Using
    End Sub

End Class
