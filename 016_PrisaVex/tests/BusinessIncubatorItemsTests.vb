Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The incubator items' search, as a user's typing reaches it.
''' </summary>
Public Class BusinessIncubatorItemsTests

    <Fact>
    Public Sub IncubatorItemSearchFindsANameWithSquareBrackets()
        ' The columns of the supplier's item summary that the search filter names.
        Dim items As New DataTable
        For Each name In {"item_code", "barcode", "item_name", "item_ar_name"}
            items.Columns.Add(name)
        Next
        items.Rows.Add("1001", "6291041500213", "Dates box [1 kg]", "")
        items.Rows.Add("1002", "6291041500220", "Honey jar", "")
        Using f As New frm_business_incubator_items(1)
            Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
            Field(f, "_itemsTable").SetValue(f, items)
            Dim view As New DataView(items)
            Field(f, "_itemsView").SetValue(f, view)
            Dim search = DirectCast(GetType(frm_business_incubator_items).GetProperty("_txtSearch", flags).GetValue(f), Control)
            search.Text = "[1 kg]"
            ' The pause in typing fires the search timer.
            Raise(f._searchTimer, "OnTick", EventArgs.Empty)
            Assert.Equal(1, view.Count)
        End Using
    End Sub

End Class
