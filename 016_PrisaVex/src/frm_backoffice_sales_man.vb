''' <summary>
''' A dialog for choosing one or more active sales reps and setting each one's commission percentage
''' and amount. When shown, it loads the reps from the database as cards in a flow panel and
''' pre-checks any that match what the caller passed in. It then copies the caller's global values
''' into the text boxes and fills in missing amounts from the transaction amount. The user can push
''' global values onto the checked cards. OK rebuilds SelectedReps from the checked cards and, when
''' exactly one is checked, also writes it back to the single-rep input properties.
''' </summary>
Public Class frm_backoffice_sales_man

    ' ===== INPUT (المنتَج من الشاشة الأم عشان التعديل) =====
    Public Property Sales_Man As String
    ''' <summary>
    ''' Used as the global default percentage on Shown only when it is greater than zero;
    ''' btnOk_Click overwrites it, along with Sales_Man and Comision_amt, only when exactly one rep
    ''' is selected, so with several selected it keeps the caller's value.
    ''' </summary>
    Public Property Comision_perc As Decimal
    Public Property Comision_amt As Decimal

    ' (اختياري: لو الشاشة الأم تقدر تمرّر المحددين الحاليين لإظهارهم أول مرة)
    Public Property InitialSelectedReps As List(Of SelectedSalesRep)

    ' ===== OUTPUT =====
    Public ReadOnly Property SelectedReps As New List(Of SelectedSalesRep)


    ''' <summary>
    ''' Runs once from the Shown handler; every other method works on the cards this creates, so it
    ''' must finish first. Any database or binding failure is reported and leaves the panel as far
    ''' as it got.
    ''' </summary>
    Private Sub Load_Sales_Reps()
        Try
            Using cn = Code.GetConnection(60)
                ' A missing connection exits without a message and leaves the panel empty.
                If cn Is Nothing Then Exit Sub


                ' A null active flag counts as active and a null commission reads as 0; rows come
                ' back ordered by name, and cards are added in that order.
                Using cmd As New SqlClient.SqlCommand("SET NOCOUNT ON;" & vbCrLf &
                    "SELECT code," & vbCrLf &
                    "       name," & vbCrLf &
                    "       ISNULL(comision,0) AS comision," & vbCrLf &
                    "       from_users as salesManID" & vbCrLf &
                    "FROM dbo.sales_repr" & vbCrLf &
                    "WHERE ISNULL(active,1)=1" & vbCrLf &
                    "ORDER BY name;", cn)
                    ' A value of 0 removes the command time limit, so a slow query blocks the UI
                    ' thread until it returns.
                    cmd.CommandTimeout = 0

                    ' نفس حسابات الكود، بس بنقلبها Cards
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable("sales_repr")
                        da.Fill(dt)

                        ' --- [تجهيز قواميس لربط المتسلسل بالقادمين من الشاشة الأم] ---
                        Dim dictByCode As New Dictionary(Of String, SelectedSalesRep)(StringComparer.OrdinalIgnoreCase)
                        Dim dictBySalesManID As New Dictionary(Of String, SelectedSalesRep)(StringComparer.OrdinalIgnoreCase)
                        If Not InitialSelectedReps Is Nothing Then
                            For Each s In InitialSelectedReps
                                If s Is Nothing Then Continue For
                                Dim k1 As String = If(s.Code, "")
                                Dim k2 As String = If(s.SalesManID, "")
                                If String.IsNullOrEmpty(k1) = False AndAlso Not dictByCode.ContainsKey(k1) Then dictByCode(k1) = s
                                If String.IsNullOrEmpty(k2) = False AndAlso Not dictBySalesManID.ContainsKey(k2) Then dictBySalesManID(k2) = s
                            Next
                        End If
                        ' -----------------------------------------------------------------

                        flpCards.SuspendLayout()
                        Try
                            ' Clearing first means calling this again rebuilds the list rather
                            ' than appending duplicates.
                            flpCards.Controls.Clear()

                            For Each r As DataRow In dt.Rows
                                Dim c As New ucSalesRepCard()
                                c.Bind(r)

                                ' Preselect حسب المرسل من الشاشة الأم (لو موجود)
                                If Not String.IsNullOrEmpty(Me.Sales_Man) AndAlso String.Equals(Me.Sales_Man, Convert.ToString(If(r("code"), "")), StringComparison.OrdinalIgnoreCase) Then
                                    For Each ctl As Control In c.Controls
                                        Dim chk = TryCast(ctl, CheckBox)
                                        If Not chk Is Nothing Then
                                            chk.Checked = True
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' --- [Preselect كامل: يشيك + يحط النِسَب/المبالغ المخزنة] ---
                                Try
                                    Dim codeStr As String = Convert.ToString(If(r("code"), ""))
                                    Dim smidStr As String = Convert.ToString(If(r("salesManID"), ""))
                                    Dim match As SelectedSalesRep = Nothing
                                    ' Code lookup takes priority: the salesManID lookup runs only
                                    ' when the row's code is empty or not found. Both branches are
                                    ' empty because TryGetValue fills match on success.
                                    If Not String.IsNullOrEmpty(codeStr) AndAlso dictByCode.TryGetValue(codeStr, match) Then
                                    ElseIf Not String.IsNullOrEmpty(smidStr) AndAlso dictBySalesManID.TryGetValue(smidStr, match) Then
                                    End If

                                    If Not match Is Nothing Then
                                        ' علّمي الكارت checked
                                        For Each ctl As Control In c.Controls
                                            Dim chk = TryCast(ctl, CheckBox)
                                            If Not chk Is Nothing Then
                                                chk.Checked = True
                                                Exit For
                                            End If
                                        Next
                                        ' خلّي القيم التي جت من الشاشة الأم هي المعتمدة
                                        c.CommissionPerc = Math.Max(0D, match.CommissionPerc)
                                        c.CommissionAmt = Math.Max(0D, match.CommissionAmt)
                                    End If
                                Catch preEx As Exception
                                    ' A preselect failure is reported for that row only; the card
                                    ' is still added below.
                                    Code.MsgBox("Load_Sales_Reps.Preselect: " & preEx.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                                End Try
                                ' ---------------------------------------------------------------------

                                flpCards.Controls.Add(c)
                            Next
                        Finally
                            ' Placed in Finally so layout resumes even when a row throws mid-loop.
                            flpCards.ResumeLayout()
                        End Try
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("Load_Sales_Reps: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_backoffice_sales_man_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Load_Sales_Reps()

            ' Zero or negative values leave the text box as designed; they never write "0".
            If Comision_perc > 0 Then txtGlobalPerc.Text = Comision_perc.ToString()
            If Comision_amt > 0 Then txtGlobalAmt.Text = Comision_amt.ToString()

            ' Must come after Load_Sales_Reps, because it walks the cards that method creates.
            RecalcAllFromTrans()

        Catch ex As Exception
            Code.MsgBox("frm_backoffice_sales_man_Shown: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub btnApplySelected_Click(sender As Object, e As EventArgs) Handles btnApplySelected.Click
        Try
            Dim perc As Decimal, amt As Decimal
            ' Unparseable text parses as 0, and a 0 here means "leave this value unchanged" in the
            ' checks below.
            Decimal.TryParse(txtGlobalPerc.Text, perc)
            Decimal.TryParse(txtGlobalAmt.Text, amt)
            If perc < 0 Then perc = 0D
            If amt < 0 Then amt = 0D

            For Each ctl As Control In flpCards.Controls
                Dim card = TryCast(ctl, ucSalesRepCard)
                If card Is Nothing Then Continue For
                If Not card.IsSelected Then Continue For

                ' When both are positive, the percentage is set first and the amount last, so the
                ' amount is the final value written to the card.
                If perc > 0 Then card.CommissionPerc = perc ' دالة TS ستحسب الـ amt
                If amt > 0 Then card.CommissionAmt = amt    ' دالة SP ستحسب الـ perc
            Next
        Catch ex As Exception
            Code.MsgBox("btnApplySelected_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            ' Cleared on each press, so pressing OK again after a failed attempt does not
            ' accumulate duplicates.
            Me.SelectedReps.Clear()

            For Each ctl As Control In flpCards.Controls
                Dim card = TryCast(ctl, ucSalesRepCard)
                If card Is Nothing Then Continue For
                If Not card.IsSelected Then Continue For

                Me.SelectedReps.Add(New SelectedSalesRep() With {
            .Code = card.SalesCode,
                .SalesManID = card.SalesManID,
            .Name = card.SalesName,
            .CommissionPerc = card.CommissionPerc,
            .CommissionAmt = card.CommissionAmt
        })

                ' لو تعديل بشريبة واحدة (Sales_Man واحد)، رجّع واحدة في الخصائص القديمة
            Next
            ' Zero or several selections leave Sales_Man and the commission properties as the
            ' caller set them.
            If Me.SelectedReps.Count = 1 Then
                Me.Sales_Man = Me.SelectedReps(0).Code
                    Me.Comision_perc = Me.SelectedReps(0).CommissionPerc
                Me.Comision_amt = Me.SelectedReps(0).CommissionAmt
            End If


            ' Reached only if no exception occurred; on an error DialogResult stays unset and the
            ' form remains open.
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            Code.MsgBox("btnOk_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frm_backoffice_sales_man_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' Keys.Enter and Keys.Return are the same key value, so either case calls the OK
            ' handler with the same effect.
            Case Keys.Enter, Keys.Return
                btnOk_Click(sender, e)  ' نفس كود الزر من غير تكرار
            Case Keys.Escape
                btnCancel_Click(sender, e)
        End Select
    End Sub
    ''' <summary>
    ''' Only fills cards that have a positive percentage but no amount; any amount already set is
    ''' never overwritten. Example: a transaction amount of 33.335 and 10% gives 3.3335, which
    ''' rounds away from zero to 3.334. An unparseable or negative transaction amount becomes 0, so
    ''' such cards get 0.
    ''' </summary>
    Private Sub RecalcAllFromTrans()
        Try
            Dim tAmt As Decimal
            Decimal.TryParse(txt_trans_amt.Text, tAmt)
            If tAmt < 0 Then tAmt = 0D

            For Each ctl As Control In flpCards.Controls
                Dim card = TryCast(ctl, ucSalesRepCard)
                If card Is Nothing Then Continue For

                If card.CommissionAmt <= 0D AndAlso card.CommissionPerc > 0D Then
                    Dim calc = Math.Round(tAmt * (card.CommissionPerc / 100D), 3, MidpointRounding.AwayFromZero)
                    card.CommissionAmt = calc
                End If
            Next
        Catch ex As Exception
            Code.MsgBox("RecalcAllFromTrans: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub txt_trans_amt_VisibleChanged(sender As Object, e As EventArgs) Handles txt_trans_amt.VisibleChanged
        ' Both labels follow the text box's visibility, so hiding the transaction amount also
        ' hides its captions.
        Label2.Visible = txt_trans_amt.Visible
        Label4.Visible = txt_trans_amt.Visible
    End Sub


End Class
