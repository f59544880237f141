Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The item master's price grid: the weighed-barcode check before a save.
''' </summary>
Public Class ItemMasterScreensTests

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
        Dim parameters As DataSet = LanriDex.LanriDex.dstSystemParameter
        Try
            SetParameter("Weighed", "KG")
            Using f As New Item_Master_Pharmacy
                f.cmb_item_type.SelectedItem = "Weighed"
                Dim prices As New DataTable
                prices.Columns.Add("barcode", GetType(String))
                prices.Rows.Add("6291041500213")
                prices.AcceptChanges()
                prices.Rows(0).Delete()
                f.dt_price_list = prices
                Assert.True(f.check_Weighed_item())
            End Using
        Finally
            LanriDex.LanriDex.dstSystemParameter = parameters
        End Try
    End Sub

End Class
