' Collects a customer payment amount in a modal dialog, optionally paid from loyalty points.
' Setting Customer_code, either directly or from the lookup dialog, changes the id box and
' triggers Find_Customer_Details, which fills in the customer's details, card and available points
' and prefills the amount with those points. OK validates the amount, caps it at the required
' amount, stores it in for_currency and closes with an OK result. Callers then read for_currency,
' acc_ref and LoyailityCardID.
Imports System.Data.SqlClient
Public Class frm_enter_customer_payment : Inherits MyFrmStyle

    Public Property loyiality As Boolean = False
    Public LoyailityCardID As String
    Public Property Is_Sales_Return As Boolean = False
    ''' <summary>
    ''' Removes every minus sign as it is typed, so the amount cannot go negative. Assigning Text
    ''' raises this handler again, but that second pass finds nothing to strip.
    ''' </summary>
    Private Sub txt_amt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_amt.TextChanged
        If txt_amt.Text.Contains("-") Then
            txt_amt.Text = txt_amt.Text.Replace("-", "")
        End If
    End Sub

    ''' <summary>
    ''' Backed by the id text box, so assigning a different code raises txt_customer_id_TextChanged
    ''' and reloads the customer.
    ''' </summary>
    Public Property Customer_code() As String
        Get
            Return txt_customer_id.Text
        End Get
        Set(ByVal value As String)
            txt_customer_id.Text = value
        End Set
    End Property

    Public CurrCode As String
    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Public acc_ref As String
    Public for_currency As Double
    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' A non-numeric amount leaves the dialog open without any message.
        If IsNumeric(txt_amt.Text) Then
            If loyiality = True Then
                ' For a sales return, the positive-balance check and the balance cap are both
                ' skipped. Only the card check and the cap at the required amount still apply.
                If Is_Sales_Return = False Then
                    If CDec(mycon.IsNull(txt_points.Text, 0)) <= 0 Then
                        MsgBox("This Customer Have No Points To Use It!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                End If
                If LoyailityCardID = "" Then
                    MsgBox("There is no loyality card selected to this customer!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                ' The cap runs before the points comparison. For example, with 50 required, 80
                ' typed and 60 points, the amount becomes 50 and passes. Without the cap, 80 would
                ' exceed 60 and be rejected.
                If CDbl(txt_amt.Text) > CDbl(txt_requir_amt.Text) Then txt_amt.Text = txt_requir_amt.Text
                If Is_Sales_Return = False Then
                    If CDbl(txt_amt.Text) > CDec(mycon.IsNull(txt_points.Text, 0)) Then
                        MsgBox("Amount must be less than or equal [Total Points : ] " & Currency(CDec(mycon.IsNull(txt_points.Text, 0)), False), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                End If
            End If
            ' This cap also covers non-loyalty payments. For example, with 120 required, a typed
            ' 150 is returned as 120.
            If CDbl(txt_amt.Text) > CDbl(txt_requir_amt.Text) Then txt_amt.Text = txt_requir_amt.Text
            for_currency = CDbl(mycon.IsNull(txt_amt.Text, ""))
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private cn_ As SqlClient.SqlConnection
    Public Property Connect() As SqlClient.SqlConnection
        Get
            ' Replaces the cached connection when none exists or when the existing one is not
            ' open.
            If IsNothing(cn_) = True Then cn_ = Code.GetConnection(60)
            If cn_.State <> ConnectionState.Open Then cn_ = Code.GetConnection(60)
            Return cn_
        End Get
        Set(ByVal value As SqlClient.SqlConnection)
            cn_ = value
        End Set
    End Property
    ''' <summary>
    ''' Resets every field first, so an unknown code, a closed connection or an error leaves blank
    ''' details and zero points.
    ''' </summary>
    Public Sub Find_Customer_Details(ByVal vl As String)
        Try
            txt_customer_name.Text = ""
            acc_ref = ""
            txt_points.Text = "0"
            txt_mobile.Text = ""
            txt_amt.Text = "0"
            LoyailityCardID = ""

            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Exit Sub

                ' 1. تم إضافة cust_points في أسماء الأعمدة المسترجعة
                ' 2. تم استخدام OUTER APPLY للحفاظ على بنية الاستعلام النقية مع تجميع صحيح تماماً
                Dim sql As String =
"SELECT cm.name, cm.cust_points, 
                        ISNULL(cm.cust_points,0) - ISNULL(pt.points_used,0) AS points,
                        cm.mobile, cm.loyality, cm.acc_ref
                 FROM cust_master cm
                 OUTER APPLY (
                     SELECT SUM(PAYMENTGIVEN) AS points_used
                     FROM POS_PAYMENT_TEMP 
                     WHERE card_no = @cust_code AND PAYTYPE = 'cust_points'
                 ) pt
                 WHERE cm.code = @cust_code;"

                ' Available points equal the stored points minus the sum of PAYMENTGIVEN rows of
                ' type cust_points whose card_no matches the customer code. For example, 200
                ' stored with uses of 30 and 20 gives 150. OUTER APPLY keeps the customer row when
                ' no uses exist, and ISNULL turns the empty sum into 0.
                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.AddWithValue("@cust_code", vl)
                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        If rdr.Read() Then
                            txt_customer_name.Text = CStr(mycon.IsNull(rdr("name"), ""))
                            acc_ref = CStr(mycon.IsNull(rdr("acc_ref"), ""))
                            txt_mobile.Text = CStr(mycon.IsNull(rdr("mobile"), ""))
                            txt_points.Text = Convert.ToString(mycon.IsNull(rdr("points"), 0))
                            ' Prefills the amount with the formatted available points, overriding
                            ' the required amount set when the form was shown.
                            txt_amt.Text = Currency(mycon.IsNull(txt_points.Text, 0), False)
                            LoyailityCardID = CStr(mycon.IsNull(rdr("loyality"), ""))
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Find_Customer_Details: " & ex.Message, MsgBoxStyle.Critical, "Find_Customer_Details", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_customer_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_customer_id.TextChanged
        Find_Customer_Details(txt_customer_id.Text)
    End Sub

    Private Sub btn_find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_find.Click
        Dim custmer As New Cus_List_Help
        If custmer.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only an OK result changes the code, and the new code reloads the customer through
            ' the text-change handler.
            Customer_code = CStr(mycon.IsNull(custmer.Selected_Customer.Cells("code").Value, ""))
        End If
    End Sub

    Private Sub frm_enter_customer_payment_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' The amount starts at the required amount until a customer lookup replaces it with the
        ' points.
        txt_amt.Text = txt_requir_amt.Text
    End Sub

    ''' <summary>
    ''' Routes keys to the button handlers, so Enter runs the same validation as OK and F opens the
    ''' customer lookup.
    ''' </summary>
    Private Sub frm_enter_card_amt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Me.btn_ok_Click(btn_ok, New EventArgs)
            Case Keys.Escape
                Me.btn_cancel_Click(btn_cancel, New EventArgs)
            Case Keys.F
                btn_find_Click(sender, New EventArgs)
        End Select
    End Sub

End Class
