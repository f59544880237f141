' A point-of-sale dialog for editing one sale line's unit price and tax category. When shown, it
' applies the user's rights to the price box and tax combo, loads the tax headers, and fills a
' grid with the item's prices by barcode. load_user_permision reads the unit and price_code fields
' and fills the boxes that check_values later reads: the current price and the lowest permitted
' price. The OK button returns DialogResult.OK only when check_values passes.
Imports System.Data
Imports System.Data.SqlClient
Imports GreenTechTaxManager

Public Class frm_pos_unit_price


    ''' <summary>
    ''' load_user_permision uses these as query parameters, so they must be set before it is called.
    ''' </summary>
    Public unit As String
    Public price_code As String
    ''' <summary>
    ''' Load_item_price_list uses this to filter the price grid when the form is shown.
    ''' </summary>
    Public Property Barcode As String

    ''' <summary>
    ''' Zero means no preselection. Any other value is assigned to the tax combo's SelectedValue on
    ''' Shown.
    ''' </summary>
    Public Property SelectedTaxHeader As Integer = 0

    ''' <summary>
    ''' Each row's name comes from so_sales, matched on the detail row's price_code. On any error a
    ''' message box is shown and the grid is left as it was.
    ''' </summary>
    Public Sub Load_item_price_list()
        Try
            Using Connection As SqlConnection = Code.GetConnection(60)
                Dim _sql As String = "
                SELECT 
                    (SELECT name FROM so_sales WHERE so_sales.price_code = d.price_code) AS Name,
                    cur_price AS [Sales Price]
                FROM so_sales_detail d
                WHERE barcode = @barcode"
                Using command As New SqlCommand(_sql, Connection)
                    command.CommandType = CommandType.Text
                    command.Parameters.AddWithValue("@barcode", Barcode)

                    Using reader As SqlDataReader = command.ExecuteReader()
                        Dim table As New DataTable()
                        table.Load(reader)
                        DataGridView1.DataSource = table
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_item_price_list: " & ex.Message, "Load_item_price_list", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Public Sub load_user_permision(_user_id As String, item_code As String)
        Try

            ' The boxes are reset first, so that if the query fails or returns no row,
            ' check_values parses zeros rather than values left from an earlier call.
            txt_disc_permit_user.Text = "0"
            txt_disc_permit_item.Text = "0"
            txt_current_price.Text = "0"
            Using connection As SqlConnection = Code.GetConnection(60)
                ' Every column is a scalar subquery, so one row comes back even when no user or
                ' item matches. Those columns are then NULL and go through mycon.IsNull with 0 as
                ' the fallback.
                Dim _sql As String = "
                SELECT
                    (SELECT TOP 1 ISNULL(u_maxdix, 0) FROM usermast WHERE User_Id = @user_id) AS maxdisc,
                    (SELECT TOP 1 ISNULL(max_discount, 0) FROM SO_SALES_DETAIL WHERE item_code = @item_code AND unit = @unit AND price_code = @price_code) AS max_item,
                    (SELECT TOP 1 ISNULL(cur_price, 0) FROM SO_SALES_DETAIL WHERE item_code = @item_code AND unit = @unit AND price_code = @price_code) AS curr_price"

                Using sqlcmd As New SqlCommand(_sql, connection)
                    sqlcmd.Parameters.AddWithValue("@user_id", _user_id)
                    sqlcmd.Parameters.AddWithValue("@item_code", item_code)
                    sqlcmd.Parameters.AddWithValue("@unit", unit)
                    sqlcmd.Parameters.AddWithValue("@price_code", price_code)

                    Using oda As New SqlDataAdapter(sqlcmd)
                        Dim dts As New DataSet
                        oda.Fill(dts, "discount")

                        If dts.Tables.Count > 0 AndAlso dts.Tables(0).Rows.Count > 0 Then
                            Dim row As DataRow = dts.Tables(0).Rows(0)

                            Dim maxDisc = mycon.IsNull(row("maxdisc"), 0)
                            Dim maxItem = mycon.IsNull(row("max_item"), 0)
                            Dim currPrice = mycon.IsNull(row("curr_price"), 0)

                            txt_disc_permit_user.Text = maxDisc
                            txt_current_price.Text = currPrice

                            ' The item's max_discount is a percentage of the current price. For
                            ' example, a price of 200 with max 10 gives 200 - 10*200/100 = 180 as
                            ' the lowest allowed price. If either value is zero, the floor stays
                            ' "0".
                            If maxItem > 0 AndAlso currPrice > 0 Then
                                Dim discPrice As Decimal = currPrice - (maxItem * currPrice / 100)
                                txt_disc_permit_item.Text = Format(discPrice, Code.Currency_Format)
                            Else
                                txt_disc_permit_item.Text = "0"
                            End If

                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("load_user_permision: " & ex.Message, "load_user_permision", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Public Sub init_values()
        Try
            ' Each right is read from the first user row, using the Code.Rights enum member's name
            ' as the column name.
            Dim _line_disc = CBool(Code.UserDataSet.Tables(0).Rows(0)([Enum].GetName(GetType(Code.Rights), Code.Rights.Linedisc)))
            Dim _line_disc_per = CBool(Code.UserDataSet.Tables(0).Rows(0)([Enum].GetName(GetType(Code.Rights), Code.Rights.Linediscp)))
            Dim _unit_price_change = CBool(Code.UserDataSet.Tables(0).Rows(0)([Enum].GetName(GetType(Code.Rights), Code.Rights.pchange)))
            ' Changing an item's tax category depends on the allow_change_item_vat_mode right.
            cmbTaxHeader.Enabled = mycon.IsNull(Code.UserDataSet.Tables(0).Rows(0)([Enum].GetName(GetType(Code.Rights), Code.Rights.allow_change_item_vat_mode)), 0)

            ' Bind TaxHeaders list
            Code.LoadTaxHeaders(cmbTaxHeader)

            txt_unit_price.Enabled = _unit_price_change

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' The checks run in order: permitted floor, then negative price, then tax category. The first
    ''' failure shows a message and returns False. An unparseable unit price is treated as 0 and
    ''' written back to the box.
    ''' </summary>
    Private Function check_values() As Boolean
        Dim _unit_price As Decimal
        If Not Decimal.TryParse(txt_unit_price.Text, _unit_price) Then
            _unit_price = 0
            txt_unit_price.Text = "0"
        End If

        Dim _max_disc_price As Decimal
        If Not Decimal.TryParse(txt_disc_permit_item.Text, _max_disc_price) Then
            _max_disc_price = 0
        End If

        Dim cur_unit_price As Decimal
        If Not Decimal.TryParse(txt_current_price.Text, cur_unit_price) Then
            cur_unit_price = 0
        End If

        ' With a floor of 180, a typed price of 170 is rejected here. Because this check runs
        ' first, a negative price with a positive floor gets this message rather than the
        ' zero-price one.
        If _unit_price < _max_disc_price Then
            Code.MsgBox("Can not sell item less than item price permitted!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        If _unit_price < 0 Then
            Code.MsgBox("Can not sell item less than zero price!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' Puts the current price back into the box so the user restarts from a valid value.
            txt_unit_price.Text = cur_unit_price.ToString()
            Return False
        End If

        ' Both Nothing and DBNull count as no selection.
        If cmbTaxHeader.SelectedValue Is Nothing OrElse cmbTaxHeader.SelectedValue Is DBNull.Value Then
            Code.MsgBox("Please select tax category for this item.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' DialogResult is set only when validation passes, so a failed check leaves the dialog open.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        If check_values() Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Closes without validation, so the caller can ignore the dialog's values.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = Windows.Forms.DialogResult.Cancel


    End Sub

    ''' <summary>
    ''' init_values must run first so the combo holds the tax headers before SelectedTaxHeader is
    ''' matched against them. The explicit sync then covers the case where the selection does not
    ''' change.
    ''' </summary>
    Private Sub frm_line_discount_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        init_values()
        Load_item_price_list()

        ' Preselect the tax header, then sync the checkbox
        If SelectedTaxHeader <> 0 Then cmbTaxHeader.SelectedValue = SelectedTaxHeader
        SyncVatIncludeCheckBox()
    End Sub

    ''' <summary>
    ''' Opens the tax-header maintenance form non-modally, so this dialog stays usable.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim frm As New frm_sys_tax_header
        frm.Show()
        frm.BringToFront()
    End Sub

    ''' <summary>
    ''' The checkbox is ticked only when VatIncludePrice equals 1. If the selected item is not a
    ''' SysTaxHeader, the checkbox is left unchanged, and exceptions are ignored.
    ''' </summary>
    Private Sub SyncVatIncludeCheckBox()
        Try
            Dim selected As SysTaxHeader = TryCast(cmbTaxHeader.SelectedItem, SysTaxHeader)
            If selected IsNot Nothing Then
                chkVatInclude.Checked = (selected.VatIncludePrice = 1)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the checkbox in step whenever the user picks a different header.
    ''' </summary>
    Private Sub cmbTaxHeader_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTaxHeader.SelectedIndexChanged
        SyncVatIncludeCheckBox()
    End Sub

End Class
