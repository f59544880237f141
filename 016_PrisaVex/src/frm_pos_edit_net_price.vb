' Lets a point-of-sale user change an item's net price and line discount, checked against the
' user's discount limit and the item's lowest allowed price. The caller sets unit, price_code and
' Barcode. init_values reads the user limit in txt_disc_permit_user, which only
' load_user_permision fills, so that method has to run before the form is shown. On Shown, the
' user's rights decide which discount boxes can be edited, and the item's prices across price
' lists fill the grid. The TextChanged handlers keep the amount and percentage in step, and
' check_values decides whether OK is returned.
Imports SolviLor.Connections
Imports SolviLor.Data

Public Class frm_pos_edit_net_price
    ''' <summary>
    ''' Used together with price_code to pick the so_sales_detail row that supplies the discount
    ''' limits.
    ''' </summary>
    Public unit As String
    Public price_code As String 'this from previous screen

    ''' <summary>
    ''' A Nothing barcode is sent to the query as an empty string.
    ''' </summary>
    Public Property Barcode As String

    ''' <summary>
    ''' Lists each so_sales_detail row for the barcode, with its price-list name from a subquery and
    ''' its cur_price, and binds that table to the grid.
    ''' </summary>
    Sub Load_item_price_list()
        Try
            Dim cn As New SqlClient.SqlConnection : cn = GetConnection()
            Dim ds As New DataSet
            Dim qry As String = "select (select  name from so_sales where so_sales.price_code=so_sales_detail.price_code) as  Name,cur_price as [Sales Price] from so_sales_detail where barcode=@barcode"
            Dim sqlCommand As New SqlClient.SqlCommand(qry, cn)
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.Parameters.AddWithValue("@barcode", If(Barcode, ""))
            Dim dt As New DataTable
            ' ExecuteReader needs an open connection, so this relies on GetConnection returning
            ' one already open.
            dt.Load(sqlCommand.ExecuteReader)
            DataGridView1.DataSource = dt
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the three limit boxes to 0, so a failed or empty query leaves zero limits, which
    ''' init_values treats as no discount allowed.
    ''' </summary>
    Sub load_user_permision(_user_id As String, item_code As String)
        Try

            txt_disc_permit_user.Text = 0
            txt_disc_permit_item.Text = 0
            txt_current_price.Text = 0
            Dim cn As New SqlClient.SqlConnection : cn = GetConnection()
            Dim ds As New DataSet
            '####          get max consumer discount
            Dim mysql As String = "select (select top(1)  isnull(u_maxdix,0) from usermast where User_Id =@user_id) as maxdisc,(select top(1) isnull(max_discount,0)  from SO_sALES_DETAIL where item_code=@item_code and unit=@unit and price_code=@price_code) as max_item,(select top(1) isnull(cur_price,0)  from SO_sALES_DETAIL where item_code=@item_code and unit=@unit and price_code=@price_code) as curr_price"
            Dim sqlCommand As New SqlClient.SqlCommand(mysql, cn)
            sqlCommand.CommandType = CommandType.Text
            sqlCommand.Parameters.AddWithValue("@user_id", If(_user_id, ""))
            sqlCommand.Parameters.AddWithValue("@item_code", If(item_code, ""))
            sqlCommand.Parameters.AddWithValue("@unit", If(unit, ""))
            sqlCommand.Parameters.AddWithValue("@price_code", If(price_code, ""))
            Dim da As New SqlClient.SqlDataAdapter : da.SelectCommand = sqlCommand
            da.Fill(ds, "discount") : If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool of the SQL client, not only this
                    ' connection's.
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            sqlCommand.Dispose() : da.Dispose()
            '##### get permission
            If Not IsNothing(ds) Then
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        txt_disc_permit_user.Text = IsNull(ds.Tables(0).Rows(0)("maxdisc"), 0)
                        txt_current_price.Text = IsNull(ds.Tables(0).Rows(0)("curr_price"), 0)
                        ' The item limit is turned into a lowest allowed price: cur_price 200 with
                        ' max_item 10 gives 200 - 10 * 200 / 100 = 180. A max_item of 0 leaves 0,
                        ' so there is no floor.
                        If IsNull(ds.Tables(0).Rows(0)("max_item"), 0) > 0 Then
                            txt_disc_permit_item.Text = Format(CDec(txt_current_price.Text - ((IsNull(ds.Tables(0).Rows(0)("max_item"), 0) * txt_current_price.Text) / 100)), Code.Currency_Format)
                        Else
                            txt_disc_permit_item.Text = 0
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Sub init_values()
        Try

            ' Each right is a column of the first row of Code.UserDataSet, named after the Rights
            ' enum member.
            Dim line_disc As Boolean = Code.UserDataSet.Tables(0).Rows(0)(System.Enum.GetName(GetType(Rights), Rights.Linedisc))
            Dim line_discp As Boolean = Code.UserDataSet.Tables(0).Rows(0)(System.Enum.GetName(GetType(Rights), Rights.Linediscp))
            Dim pchange As Boolean = Code.UserDataSet.Tables(0).Rows(0)(System.Enum.GetName(GetType(Rights), Rights.pchange))
            cmbTaxHeader.Enabled = IsNull(Code.UserDataSet.Tables(0).Rows(0)(System.Enum.GetName(GetType(Rights), Rights.allow_change_item_vat_mode)), 0)
            ' Discount entry opens only when the user's maximum discount is above 0, and then each
            ' box follows its own right.
            If IsNull(txt_disc_permit_user.Text > 0, "") Then
                txt_disc_perc.Enabled = line_discp
                txt_disc_amt.Enabled = line_disc
            Else
                txt_disc_perc.Enabled = False
                txt_disc_amt.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The floor checks run first, then the percentage limit. The clamps and the negative-price
    ''' check run only after those checks pass.
    ''' </summary>
    Function check_values() As Boolean
        If Not IsNumeric(txt_net_price.Text) Then txt_net_price.Text = 0
        If CDec(IsNull(txt_net_price.Text, 0)) < CDec(IsNull(txt_disc_permit_item.Text, 0)) Then
            MsgBox("Can not sell item less than item price permited!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        ' Also applies the floor after the discount amount: net 200, amount 25 and floor 180 give
        ' 175, which is rejected.
        If CDec(IsNull(txt_net_price.Text, 0) - CDec(IsNull(txt_disc_amt.Text, 0))) < CDec(IsNull(txt_disc_permit_item.Text, 0)) Then
            MsgBox("Can not sell item less than item price permited!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        If CDec(IsNull(txt_disc_perc.Text, 0)) > CDec(IsNull(txt_disc_permit_user.Text, 0)) Then
            MsgBox("Can not give discount more than permited!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        ' These clamps change values already accepted by the checks above. They do not send them
        ' through the checks again.
        If txt_disc_amt.Text < 0 Then txt_disc_amt.Text = 0
        If txt_disc_perc.Text > 100 Then txt_disc_perc.Text = 100
        If txt_disc_perc.Text < 0 Then txt_disc_perc.Text = 0
        If txt_net_price.Text < 0 Then
            MsgBox("Can not sell item less than zero price!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' A negative net price is put back to the loaded current price before the form returns
            ' False.
            txt_net_price.Text = txt_current_price.Text
            Return False
        End If
        Return True
    End Function

    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        ' Setting DialogResult closes the modal form, so the form only closes with OK once every
        ' check passes.
        If check_values() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txt_disc_amt_GotFocus(sender As Object, e As EventArgs) Handles txt_disc_amt.GotFocus
    End Sub

    Private Sub txt_disc_amt_LostFocus(sender As Object, e As EventArgs) Handles txt_disc_amt.LostFocus
        ' An emptied box is set back to "0", so later CDec and comparison calls never see an empty
        ' string.
        If txt_disc_amt.Text = "" Then txt_disc_amt.Text = "0"
    End Sub

    Private Sub txt_disc_perc_GotFocus(sender As Object, e As EventArgs) Handles txt_disc_perc.GotFocus
    End Sub

    Private Sub txt_disc_perc_LostFocus(sender As Object, e As EventArgs) Handles txt_disc_perc.LostFocus
        If txt_disc_perc.Text = "" Then txt_disc_perc.Text = "0"

    End Sub

    Sub Update_net_price()

    End Sub

    Private Sub txt_item_price_TextChanged(sender As Object, e As EventArgs) Handles txt_net_price.TextChanged
        ' Only typing by the user counts: changes made from code while another box has focus are
        ' ignored, so the handlers do not start each other in turn.
        If Not txt_net_price.Focused Then Return
        If IsNumeric(txt_net_price.Text) Then

            If IsNull(txt_net_price.Text, 0) > 0 Then
                If CDec(IsNull(txt_disc_perc.Text, 0)) > 0 Then
                    ' The amount follows the kept percentage: 10 percent of a net price of 150
                    ' gives 15, shaped by Currency.
                    txt_disc_amt.Text = Currency(txt_disc_perc.Text * txt_net_price.Text / 100, False)
                Else
                    txt_disc_amt.Text = 0
                End If
            Else
                txt_net_price.Text = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Load runs before Shown, so the tax combo is already filled when init_values enables or
    ''' disables it.
    ''' </summary>
    Private Sub frm_line_discount_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        init_values()
        Load_item_price_list()
    End Sub

    Private Sub txt_disc_amt_MouseDown(sender As Object, e As MouseEventArgs) Handles txt_disc_amt.MouseDown
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub txt_disc_amt_TextChanged(sender As Object, e As EventArgs) Handles txt_disc_amt.TextChanged

        If Not txt_disc_amt.Focused Then Return
        If Not IsNumeric(txt_net_price.Text) Then
            ' An invalid or non-positive net price falls back to the loaded current price before
            ' it is used as a divisor.
            txt_net_price.Text = txt_current_price.Text
        End If
        If Not CDec(txt_net_price.Text) > 0 Then
            txt_net_price.Text = txt_current_price.Text
        End If
        If Not IsNumeric(txt_disc_amt.Text) Then txt_disc_amt.Text = 0

        If txt_disc_amt.Text < 0 Then txt_disc_amt.Text = 0
        If CDec(IsNull(txt_net_price.Text, 0)) > 0 Then
            ' The percentage is worked out from the amount: 15 of 150 gives "10.00", and 5 of 200
            ' gives "02.50" because of the two-digit format.
            txt_disc_perc.Text = Format(CDec(IsNull(txt_disc_amt.Text, 0) / txt_net_price.Text * 100), "00.00")
        Else
            txt_disc_perc.Text = 0
        End If
    End Sub

    Private Sub txt_disc_perc_MouseDown(sender As Object, e As MouseEventArgs) Handles txt_disc_perc.MouseDown
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub txt_disc_perc_TextChanged(sender As Object, e As EventArgs) Handles txt_disc_perc.TextChanged

        If Not txt_disc_perc.Focused Then Return
        If Not IsNumeric(txt_net_price.Text) Then
            txt_net_price.Text = txt_current_price.Text

        End If
        If Not CDec(txt_net_price.Text) > 0 Then
            txt_net_price.Text = txt_current_price.Text
        End If

        If Not IsNumeric(txt_disc_perc.Text) Then txt_disc_perc.Text = 0

        ' The percentage is kept within 0 to 100 before the amount is worked out from it.
        If txt_disc_perc.Text > 100 Then txt_disc_perc.Text = 100
        If txt_disc_perc.Text < 0 Then txt_disc_perc.Text = 0
        ' Amount = percent * net / 100, for example 10 percent of 200 gives 20.
        txt_disc_amt.Text = Currency(txt_disc_perc.Text * txt_net_price.Text / 100, False)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs)
        txt_disc_amt.Text = "0"
        txt_disc_perc.Text = 0
    End Sub
    Private Sub frm_pos_edit_net_price_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter goes through the same validation as the OK button, and Escape cancels.
                Button25_Click(sender, New EventArgs)
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    ''' <summary>
    ''' Set by the caller before showing the form. 0 leaves the combo at the selection
    ''' LoadTaxHeaders gives it.
    ''' </summary>
    Public Property SelectedTaxHeader As Integer = 0

    Private Sub frm_pos_edit_net_price_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadTaxHeaders(cmbTaxHeader)
        If SelectedTaxHeader <> 0 Then cmbTaxHeader.SelectedValue = SelectedTaxHeader
    End Sub
End Class
