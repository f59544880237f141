' Edits the price and discount of one sales line in a dialog. load_user_permision reads the user's
' maximum discount percent, the item's current price and its lowest permitted price from the
' database into boxes on the form. When the form is shown, init_values uses those boxes and the
' user's rights to enable the discount and price boxes, so the load must come first. As the user
' types, the amount and percent boxes recompute each other from the item price. check_values must
' pass before OK closes the dialog.
Imports System.Data.SqlClient

Public Class frm_line_discount
    ''' <summary>
    ''' Set by the caller before load_user_permision; both become query parameters, and Nothing is
    ''' sent as an empty string.
    ''' </summary>
    Public unit, price_code As String

    ''' <summary>
    ''' Maps the three radio buttons to Code.VAT_MODE values; with none checked the getter returns
    ''' 0, and a set value matching no case leaves the buttons unchanged.
    ''' </summary>
    Public Property VAT_Mode() As Integer
            Get
          If rd_includ.Checked = True Then
            VAT_Mode = Code.VAT_MODE.VAT_INCLUDE_PRICE
          ElseIf rd_exclud.Checked = True Then
            VAT_Mode = Code.VAT_MODE.VAT_EXCLUD_PRICE
          ElseIf rd_non.Checked = True Then
            VAT_Mode = Code.VAT_MODE.NOT_VAT
          End If
            End Get
            Set(ByVal value As Integer)
                  Select Case value
                    Case Code.VAT_MODE.NOT_VAT : rd_non.Checked = True
                    Case Code.VAT_MODE.VAT_EXCLUD_PRICE : rd_exclud.Checked = True
                    Case Code.VAT_MODE.VAT_INCLUDE_PRICE : rd_includ.Checked = True
                  End Select
            End Set
          End Property

    Public Sub load_user_permision(ByVal _user_id As String, ByVal item_code As String)
    Try
      ' Zeroed first so that a failed query or an empty result leaves zeros rather than values
      ' from an earlier item.
      txt_disc_permit_user.Text = 0
      txt_disc_permit_item.Text = 0
      txt_current_price.Text = 0
      Dim myconn As SqlConnection = Code.GetConnection(60)
      Dim myds As New DataSet
      ' One row with three scalar subqueries; a subquery with no matching row yields NULL, which
      ' the IsNull calls below turn into 0.
      Dim mysql As String = "select (select isnull(u_maxdix,0) from usermast where User_Id =@user_id) as maxdisc," & _
      "(select top(1) isnull(max_discount,0)  from SO_sALES_DETAIL where item_code=@item_code and unit=@unit and price_code=@price_code) as max_item," & _
      "(select top(1) isnull(cur_price,0)  from SO_sALES_DETAIL where item_code=@item_code and unit=@unit and price_code=@price_code) as curr_price"
      Dim mycmd As New SqlCommand(mysql, myconn)
      mycmd.CommandType = CommandType.Text
      ' If(x, "") passes an empty string instead of Nothing, so every parameter has a value.
      mycmd.Parameters.AddWithValue("@user_id", If(_user_id, ""))
      mycmd.Parameters.AddWithValue("@item_code", If(item_code, ""))
      mycmd.Parameters.AddWithValue("@unit", If(Me.unit, ""))
      mycmd.Parameters.AddWithValue("@price_code", If(Me.price_code, ""))
      Dim myda As New SqlDataAdapter
      myda.SelectCommand = mycmd
      myda.Fill(myds, "discount")
      If Not IsNothing(myconn) Then
        If myconn.State = ConnectionState.Open Then
          SqlClient.SqlConnection.ClearAllPools()
          myconn.Close()
        End If
        myconn.Dispose()
      End If
      mycmd.Dispose()
      myda.Dispose()
      If Not IsNothing(myds) Then
        If myds.Tables.Count > 0 Then
          If myds.Tables(0).Rows.Count > 0 Then
            txt_disc_permit_user.Text = mycon.IsNull(myds.Tables(0).Rows(0).Item("maxdisc"), 0)
            txt_current_price.Text = mycon.IsNull(myds.Tables(0).Rows(0).Item("curr_price"), 0)
            ' The item limit is a percent of the current price, turned into a minimum price: for
            ' 10 and a price of 200, 200 - (10 * 200) / 100 = 180. A zero or missing limit gives a
            ' minimum of 0.
            If mycon.IsNull(myds.Tables(0).Rows(0).Item("max_item"), 0) > 0 Then
              txt_disc_permit_item.Text = Format(CDec(txt_current_price.Text - ((mycon.IsNull(myds.Tables(0).Rows(0).Item("max_item"), 0) * txt_current_price.Text) / 100)), Code.Currency_Format)
            Else
              txt_disc_permit_item.Text = 0
            End If
          End If
        End If
      End If
    Catch ex As Exception
      Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
    End Try
  End Sub

  Public Sub init_values()
    Try
        ' Each right is read from the first user row by its enum member name used as a column
        ' name, then converted with CBool.
        Dim _line_permission = CBool(Code.UserDataSet.Tables(0).Rows(0).Item(System.Enum.GetName(GetType(Code.Rights), Code.Rights.Linedisc)))
        Dim _line_Permission_per = CBool(Code.UserDataSet.Tables(0).Rows(0).Item(System.Enum.GetName(GetType(Code.Rights), Code.Rights.Linediscp)))
        Dim _price_change = CBool(Code.UserDataSet.Tables(0).Rows(0).Item(System.Enum.GetName(GetType(Code.Rights), Code.Rights.pchange)))

        ' When the user's maximum discount is 0, both discount boxes stay disabled whatever the
        ' rights allow; the price box depends only on its own right.
        If mycon.IsNull(CDbl(txt_disc_permit_user.Text) > 0, "") Then
            txt_disc_perc.Enabled = _line_Permission_per
            txt_disc_amt.Enabled = _line_permission
        Else
            txt_disc_perc.Enabled = False
            txt_disc_amt.Enabled = False
        End If

            txt_item_price.Enabled = _price_change
    Catch ex As Exception
      Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
    End Try
  End Sub

  Public Function check_values() As Boolean
    ' A non-numeric price becomes 0 first. The minimum-price checks then run before the clamping
    ' below changes any other box.
    If Not IsNumeric(txt_item_price.Text) Then txt_item_price.Text = 0
    ' With a minimum of 180, a price of 175 fails here.
    If CDec(mycon.IsNull(txt_item_price.Text, 0)) < CDec(mycon.IsNull(txt_disc_permit_item.Text, 0)) Then
      Code.MsgBox("Can not sell item less than item price permited!", , , MsgBoxStyle.Exclamation)
      Return False
    ElseIf CDec(mycon.IsNull(txt_item_price.Text, 0) - CDec(mycon.IsNull(txt_disc_amt.Text, 0))) < CDec(mycon.IsNull(txt_disc_permit_item.Text, 0)) Then
      Code.MsgBox("Can not sell item less than item price permited!", , , MsgBoxStyle.Exclamation)
      Return False
    ElseIf CDec(mycon.IsNull(txt_disc_perc.Text, 0)) > CDec(mycon.IsNull(txt_disc_permit_user.Text, 0)) Then
      Code.MsgBox("Can not give discount more than permited!", , , MsgBoxStyle.Exclamation)
      Return False
    End If
        ' Clamping happens only after all three checks pass, so the checks see the raw typed
        ' values.
        If CDbl(txt_disc_amt.Text) > CDbl(txt_item_price.Text) Then txt_disc_amt.Text = txt_item_price.Text
        If CDbl(txt_disc_amt.Text) < 0 Then txt_disc_amt.Text = 0
        If CDbl(txt_disc_perc.Text) > 100 Then txt_disc_perc.Text = 100
        If CDbl(txt_disc_perc.Text) < 0 Then txt_disc_perc.Text = 0
        ' A negative price restores the current price, so the user sees the original value again.
        If CDbl(txt_item_price.Text) < 0 Then
            Code.MsgBox("Can not sell item less than zero price!", , , MsgBoxStyle.Exclamation)
            txt_item_price.Text = txt_current_price.Text
            Return False
        End If
    Return True
  End Function

  Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
    ' Setting DialogResult closes the modal dialog; a failed check keeps it open.
    If check_values() Then
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub txt_disc_amt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_disc_amt.GotFocus
  End Sub

  Private Sub txt_disc_amt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_disc_amt.LostFocus
        ' Keeps the box non-empty, since the CDbl calls elsewhere cannot convert an empty string.
        If txt_disc_amt.Text = "" Then txt_disc_amt.Text = "0"
    End Sub

    Private Sub txt_disc_perc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_disc_perc.GotFocus
    End Sub

    Private Sub txt_disc_perc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_disc_perc.LostFocus

        If txt_disc_perc.Text = "" Then txt_disc_perc.Text = "0"

    End Sub

    Public Sub Update_net_price()

  End Sub

  Private Sub txt_item_price_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_item_price.TextChanged
    ' Only typing by the user recomputes. Changes made in code by the other handlers are ignored,
    ' so the boxes do not update each other in a loop.
    If txt_item_price.Focused = True Then
      If IsNumeric(txt_item_price.Text) Then
        If mycon.IsNull(txt_item_price.Text, 0) > 0 Then
          If CDec(mycon.IsNull(txt_disc_perc.Text, 0)) > 0 Then
            ' The percent stays fixed and the amount follows the new price: 10% of 250 gives 25.
            txt_disc_amt.Text = Code.Currency((CDbl(txt_disc_perc.Text) * CDbl(txt_item_price.Text)) / 100, False)
          Else
            txt_disc_amt.Text = 0
          End If
        Else
          ' A zero or negative price is reset to 0, which leaves the discount amount as it was.
          txt_item_price.Text = 0
        End If
      End If
    End If

  End Sub

  Private Sub frm_line_discount_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
    init_values()
  End Sub

  Private Sub txt_disc_amt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_disc_amt.MouseDown
    ' Selecting all on click lets a new value replace the old one rather than being added to it.
    Dim txtSender As TextBox = sender
    txtSender.SelectAll()
  End Sub

  Private Sub txt_disc_amt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_disc_amt.TextChanged
    If txt_disc_amt.Focused = True Then
      ' A missing or non-positive price is replaced by the current price, so the division below
      ' has a positive divisor.
      If Not IsNumeric(txt_item_price.Text) Then txt_item_price.Text = txt_current_price.Text
      If CDec(txt_item_price.Text) <= 0 Then
        txt_item_price.Text = txt_current_price.Text
      End If
      If Not IsNumeric(txt_disc_amt.Text) Then txt_disc_amt.Text = 0
            ' The amount is kept between 0 and the price, so the percent stays within 0 to 100.
            If CDbl(txt_disc_amt.Text) > CDbl(txt_item_price.Text) Then txt_disc_amt.Text = txt_item_price.Text
            If CDbl(txt_disc_amt.Text) < 0 Then txt_disc_amt.Text = 0
            If CDec(mycon.IsNull(txt_item_price.Text, 0)) > 0 Then
        ' For an amount of 30 on 200 the percent is 15.00; the "00.00" format shows 5 percent as
        ' 05.00.
        txt_disc_perc.Text = Format(CDec((mycon.IsNull(txt_disc_amt.Text, 0) / txt_item_price.Text) * 100), "00.00")
      Else
        txt_disc_perc.Text = 0
      End If

    End If
  End Sub

  Private Sub txt_disc_perc_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_disc_perc.MouseDown
    Dim txtSender As TextBox = sender
    txtSender.SelectAll()
  End Sub

  Private Sub txt_disc_perc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_disc_perc.TextChanged
    If txt_disc_perc.Focused = True Then
      ' Same price repair as the amount handler, so the percent applies to a valid price.
      If Not IsNumeric(txt_item_price.Text) Then txt_item_price.Text = txt_current_price.Text
      If CDec(txt_item_price.Text) <= 0 Then
        txt_item_price.Text = txt_current_price.Text
      End If
      If Not IsNumeric(txt_disc_perc.Text) Then txt_disc_perc.Text = 0
            If CDbl(txt_disc_perc.Text) > 100 Then txt_disc_perc.Text = 100
            If CDbl(txt_disc_perc.Text) < 0 Then txt_disc_perc.Text = 0
            ' Percent drives amount: 15% of 200 gives 30, formatted by Code.Currency.
            txt_disc_amt.Text = Code.Currency((CDbl(txt_disc_perc.Text) * CDbl(txt_item_price.Text)) / 100, False)
    End If
  End Sub

End Class
