' Handles customer lookup and the per-day menu tabs on the subscription form. Double-clicking the
' customer code opens a help list, copies the chosen code and name, and then queries the
' customer's mobile and open subscription count. Ticking a day checkbox inserts that day's tab in
' Friday-to-Thursday order, using the TabIndex stamped by GetPage, and recomputes the end date
' from the unticked days. The grid on the selected tab is bound to a filtered view of the second
' table of dst_doc. SetApply_To_All_Address copies the delivery settings to the "delivery" row of
' every open tab.
Imports GreenTech.BussinessLogic.SubscripeDoc

Partial Public Class frm_subscripe_master
    Inherits MyFrmStyle

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        Dim Help As New Cus_List_Help
        Help.Backoffice_mode = True
        Help.BringToFront()
        If Help.ShowDialog() = Windows.Forms.DialogResult.OK Then

            txt_cust_code.Text = mycon.IsNull(Help.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(Help.Selected_Customer.Cells("name").Value, "")
        End If
        ' This runs even when the dialog is cancelled, so it looks up whatever code is already in
        ' the box.
        Get_Customer_Info(txt_cust_code.Text)

    End Sub

    Function Get_Customer_Info(ByVal codee As String, Optional ByVal refill As Boolean = True) As Boolean
        Dim Cn As SqlClient.SqlConnection
        Try
            Cn = GetConnection(60)
            ' The subscriptions column counts this customer's subscription rows whose doc_status
            ' is 'P'. isnull makes a NULL status count as 'P' too. Balance comes from a scalar
            ' subquery on acc_master matched by acc_ref.
            Dim Cmd As New SqlClient.SqlCommand("select *,(select count(doc_ref) from cust_subscription_master where cust_subscription_master.cust_ref=cust_master.code and isnull(cust_subscription_master.doc_status,'P')='P') as subscriptions,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master  where code=@code;", Cn)
            ' A Nothing code is sent as an empty string, so the parameter is never null.
            Cmd.Parameters.AddWithValue("@code", If(codee, ""))

            Dim Ds As New DataSet
            Dim Da As New SqlClient.SqlDataAdapter(Cmd)
            Da.Fill(Ds, "info")
            If Ds.Tables.Count > 0 Then
                If Ds.Tables(0).Rows.Count > 0 Then
                    With Ds.Tables(0).Rows(0)
                        ' With refill False the text fields are left alone, but the addresses
                        ' still reload and the found or not-found result is still returned.
                        If refill Then
                            txt_mobile.Text = mycon.IsNull(.Item("mobile"), "")
                            txt_cust_name.Text = mycon.IsNull(.Item("name"), "")
                            ' The history button's caption is the open-subscription count from the
                            ' query.
                            btn_subscrip_history.Text = mycon.IsNull(.Item("subscriptions"), 0)
                        End If

                        ' Addresses load from the code text box, not from codee. The two differ if
                        ' a caller passes another code.
                        load_customer_address(txt_cust_code.Text)
                    End With
                    Return True
                Else
                    ' An SqlException or an empty table set falls through to the Function's
                    ' default, False.
                    Return False
                End If
            End If

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        Finally
            ' Closing in Finally releases the connection on success, on a missing customer and
            ' after an SqlException.
            If Cn IsNot Nothing Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Maps a Day value to its tab page and stamps TabIndex 0 to 6 with Friday first.
    ''' Calculate_End_Date sorts the tabs by that index; for example, Monday gets 3. Any other value
    ''' returns Nothing.
    ''' </summary>
    Public Function GetPage(i As Integer) As TabPage
        Select Case i
            Case System.Windows.Forms.Day.Friday
                Friday.TabIndex = 0
                Return Friday
            Case System.Windows.Forms.Day.Saturday
                Saturday.TabIndex = 1
                Return Saturday
            Case System.Windows.Forms.Day.Sunday
                Sunday.TabIndex = 2
                Return Sunday
            Case System.Windows.Forms.Day.Monday
                Monday.TabIndex = 3
                Return Monday
            Case System.Windows.Forms.Day.Tuesday
                Tuesday.TabIndex = 4
                Return Tuesday
            Case System.Windows.Forms.Day.Wednesday
                Wednesday.TabIndex = 5
                Return Wednesday
            Case System.Windows.Forms.Day.Thursday
                Thursday.TabIndex = 6
                Return Thursday
        End Select
    End Function
    Public Sub Load_Day_Menu(vl As String)
        If Loaded Then
            Try
                If IsNothing(dst_doc) = False Then

                    ' The day name is concatenated straight into the RowFilter, so only rows whose
                    ' day_name equals the tab text show.
                    Dim v As New DataView(dst_doc.Tables(1), "day_name='" & vl & "' ", "", DataViewRowState.CurrentRows)
                    Current_Day_Grid.DataSource = v
                    ' Every column is first hidden, locked and greyed. The lines below then reveal
                    ' the nine menu columns and reopen only qty and comment for editing, giving
                    ' them the grid's background colour.
                    For Each col As DataGridViewColumn In Current_Day_Grid.Columns
                        col.Visible = False
                        col.ReadOnly = True
                        col.DefaultCellStyle.BackColor = Color.LightGray
                    Next
                    Current_Day_Grid.Columns("NAME").Visible = True
                    Current_Day_Grid.Columns("descr").Visible = True
                    Current_Day_Grid.Columns("qty").Visible = True
                    Current_Day_Grid.Columns("qty").ReadOnly = False
                    Current_Day_Grid.Columns("qty").DefaultCellStyle.BackColor = Current_Day_Grid.BackgroundColor
                    Current_Day_Grid.Columns("comment").Visible = True
                    Current_Day_Grid.Columns("comment").ReadOnly = False
                    Current_Day_Grid.Columns("comment").DefaultCellStyle.BackColor = Current_Day_Grid.BackgroundColor

                    Current_Day_Grid.Columns("category").Visible = True
                    Current_Day_Grid.Columns("calories").Visible = True
                    Current_Day_Grid.Columns("fat").Visible = True
                    Current_Day_Grid.Columns("carbs").Visible = True
                    Current_Day_Grid.Columns("protein").Visible = True
                    Current_Day_Grid.Refresh()
                End If

            Catch ex As Exception
                ' Any failure, such as a missing column name, shows the stack trace instead of the
                ' message.
                MsgBox(ex.StackTrace.ToString, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The getter ignores _Current_Day_Grid. It returns the first DataGridView on the selected tab,
    ''' or Nothing if that tab has none.
    ''' </summary>
    Public Property Current_Day_Grid As DataGridView
        Get
            Dim X As DataGridView
            For Each c As Control In TabControl1.SelectedTab.Controls
                If TypeOf (c) Is DataGridView Then
                    X = c
                    Try

                        ' Every read of the property repeats this remove-then-add, so
                        ' MyCellValueChanged stays attached once no matter how often the property
                        ' is read.
                        RemoveHandler X.CellValueChanged, AddressOf MyCellValueChanged
                    Catch ex As Exception
                        MsgBox("", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End Try
                    AddHandler X.CellValueChanged, AddressOf MyCellValueChanged

                    Exit For
                End If
            Next
            Return X
        End Get
        Set(value As DataGridView)
            _Current_Day_Grid = value
        End Set
    End Property

    Public Function Calculate_End_Date(sender As CheckBox, StartDate As Date) As Date
        Try


            If Not IsNothing(sender) Then

                If TypeOf (sender) Is CheckBox Then


                    If sender.Checked Then
                        Dim P As TabPage = GetPage(sender.Tag)
                        ' Only a first tab triggers Load_Day_Menu here; tabs inserted later are
                        ' not reloaded by this method.
                        If TabControl1.TabPages.Count = 0 Then
                            TabControl1.TabPages.Insert(0, P)
                            Load_Day_Menu(P.Text)
                        Else

                            ' N defaults to the end, so a day later than every open tab is
                            ' appended. With Friday(0) and Monday(3) open, adding Sunday(2) stops
                            ' at i=1 and inserts between them.
                            Dim N As Integer = TabControl1.TabPages.Count
                            Try


                                For i As Integer = 0 To TabControl1.TabPages.Count - 1
                                    If TabControl1.TabPages(i).TabIndex > P.TabIndex Then
                                        N = i
                                        Exit For
                                    End If
                                Next
                            Catch ex As Exception

                            End Try

                            TabControl1.TabPages.Insert(N, P)
                        End If
                        TabControl1.SelectedTab = P
                        P.Select()
                    Else
                        If TabControl1.TabPages.Count > 0 Then
                            ' Unticking removes that day's page, located through the same
                            ' Tag-to-page mapping.
                            TabControl1.TabPages.Remove(GetPage(sender.Tag))
                        End If
                    End If
                End If
            End If
            Dim strExpression As String
            ' Builds the duration, then "D:{", then the captions of the ticked days with the
            ' trailing comma trimmed. With 30 days and two ticked boxes this gives
            ' "30D:{first,second}".
            strExpression = nm_duration.Value & "D:{"
            ' The end date is reset to the start first, so it stays equal to the start when no day
            ' is ticked.
            dt_to_date.Value = dt_from_date.Value
            Dim d As New List(Of System.Windows.Forms.Day)

            ' Each control in pnl_days is cast to CheckBox. The unticked ones' Tags collect in d
            ' as the days passed to the date calculation.
            For Each ch As CheckBox In pnl_days.Controls
                If Not ch.Checked Then
                    d.Add(ch.Tag)

                Else

                    strExpression &= ch.Text & ","
                End If
            Next
            If strExpression.Contains(",") Then
                strExpression = strExpression.Substring(0, strExpression.Length - 1)
            End If
            strExpression &= "}"
            Dim ed As Date = StartDate

            ' With all seven days unticked, nothing is computed and the Function returns the
            ' default Date.
            If d.Count <> 7 Then

                Dim FrozenDays As Integer = get_Frozed_days()
                ' Frozen days lengthen the span. For example, a duration of 30 with 5 frozen days
                ' passes 35, along with the unticked days.
                ed = addDays_WithoutWeekend(StartDate, nm_duration.Value + FrozenDays, d)

                Me.dt_to_date.Value = ed

                Return ed
            End If
        Catch ex As Exception

        End Try
    End Function



    Public Sub SetApply_To_All_Address()
        Try
            For Each row As TabPage In TabControl1.TabPages
                ' Rows are matched on the tab's Name, not its Text, and only the first match is
                ' updated.
                Dim drw() As DataRow = dst_doc.Tables("delivery").Select("day_name='" & row.Name & "' ", "")
                If drw.Length > 0 Then
                    With drw(0)
                        .Item("address_code") = Me.cmb_day_address.SelectedValue
                        .Item("delivery_time") = Me.cmb_delivery_method.SelectedValue
                        .Item("note") = Me.txt_delivery_note.Text

                    End With
                    ' AcceptChanges commits the edit at once, leaving the row in the Unchanged
                    ' state.
                    dst_doc.Tables("delivery").AcceptChanges()
                Else
                    ' Rows.Add with no values appends a blank row and returns it, so a day without
                    ' a delivery row gets one here.
                    With dst_doc.Tables("delivery").Rows.Add


                        .Item("day_name") = row.Name
                        .Item("address_code") = Me.cmb_day_address.SelectedValue
                        .Item("delivery_time") = Me.cmb_delivery_method.SelectedValue
                        .Item("note") = Me.txt_delivery_note.Text

                    End With
                    dst_doc.Tables("delivery").AcceptChanges()
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
End Class
