''' <summary>
''' The POS serial pick for a serial-numbered item: the available serials of the item behind the
''' scanned barcode (sc_serial), each ticked one added as a line at the price-list price less the
''' discount. The till reads dst_multi (code, warranty), item_name, txt_unit_price and
''' txt_disc_amt after OK.
''' </summary>
Public Class frm_select_serial_items

    Public Property barcode As String
    Public Property Selected_price_list As String
    Public Property price_code As String
    Public Property item_name As String
    Public Property dst_multi As DataSet

    Private Sub frm_select_serial_items_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Using con As SqlClient.SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                ' One batch returns two result sets. The first is a single row, since it has no
                ' FROM: the item behind the barcode, its name and one CUR_PRICE for that barcode
                ' and price code. The second is the item's Available serials with a Select column
                ' starting at 0 for ticking. An unknown barcode leaves @item_code null, so name
                ' and price come back null and the serial list is empty.
                Dim sql As String = "declare @item_code varchar(50) = (select top 1 item_code from SC_BAR_CODE where Bar_code=@barcode);" &
                    "select @item_code as item_code, (select name from sc_mast where code=@item_code) as name, " &
                    "(select top 1 CUR_PRICE from SO_sALES_DETAIL where barcode=@barcode and Price_Code=@price_code) as price;" &
                    "select convert(bit,0) as [Select], code, isnull(warranty,0) as warranty from sc_serial where item_code=@item_code and status='Available' order by code;"
                Using cmd As New SqlClient.SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@barcode", barcode & "")
                    ' price_code is used when set, otherwise Selected_price_list; if both are
                    ' Nothing an empty string is sent.
                    cmd.Parameters.AddWithValue("@price_code", If(price_code, Selected_price_list) & "")
                    Dim ds As New DataSet
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(ds)
                    End Using
                    If ds.Tables(0).Rows.Count > 0 Then
                        ' A null name becomes an empty string and a null price becomes 0.
                        item_name = mycon.IsNull(ds.Tables(0).Rows(0)("name"), "")
                        txt_unit_price.Text = mycon.IsNull(ds.Tables(0).Rows(0)("price"), 0)
                    End If
                    lbl_item.Text = item_name
                    DataGridView1.DataSource = ds.Tables(1)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The ticked serials of the list, one row each (code, warranty).
    ''' </summary>
    Public Function Selected_Serials() As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("serials")
        dt.Columns.Add("code", GetType(String))
        dt.Columns.Add("warranty", GetType(String))
        ' Ticks are read from the bound DataTable rather than the grid rows, which is why btn_ok
        ' calls EndEdit first.
        Dim src As DataTable = TryCast(DataGridView1.DataSource, DataTable)
        If src IsNot Nothing Then
            For Each r As DataRow In src.Rows
                ' Both columns are stored as strings, and a null warranty becomes "0".
                If CBool(mycon.IsNull(r("Select"), False)) Then dt.Rows.Add(CStr(r("code")), CStr(mycon.IsNull(r("warranty"), "0")))
            Next
        End If
        Return ds
    End Function

    Private Sub btn_ok_Click(sender As Object, e As EventArgs) Handles btn_ok.Click
        DataGridView1.EndEdit()
        dst_multi = Selected_Serials()
        ' With nothing ticked, dst_multi still holds the empty set, but the dialog stays open.
        If dst_multi.Tables(0).Rows.Count = 0 Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub

End Class
