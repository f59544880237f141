''' <summary>
''' The item search's filter: what the typed text is matched against, the price list and unit to
''' list, and a supplier, publisher or author to keep to. The lists are filled when the screen is
''' made, so the item search can preset them before showing it and read them back after OK.
''' </summary>
Public Class frm_find_item_filter

    Public Sub New()
        InitializeComponent()
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Using da As New SqlClient.SqlDataAdapter("select price_code, name from so_sales order by name; select '' as code, '' as name union all select code, enName from sc_unit where isnull(active,1)=1 order by name;", con)
                    Dim ds As New DataSet
                    da.Fill(ds)
                    cmb_price_list.DisplayMember = "name"
                    cmb_price_list.ValueMember = "price_code"
                    cmb_price_list.DataSource = ds.Tables(0)
                    cmb_units.DisplayMember = "name"
                    cmb_units.ValueMember = "code"
                    cmb_units.DataSource = ds.Tables(1)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
