' Saves a cashier's opening float for the current shift and can print it afterwards. Button3_Click
' reads the user, POS, shift and date, then writes rows through one stored-procedure command, all
' tagged with the same Float_ID. Rows come from three grids built at run time: foreign currency
' (type F), local cash denominations (type C) and other payment methods (type O). An empty
' Float_ID means a first save: a new ID is generated and Float_Master_Insert is used; otherwise
' Float_Master_Update rewrites the rows. After the rows are written, the entered amount is
' validated, UPDATESTATUS marks the float, and PRINT_REPORT can render it.
Imports System.Data.SqlClient
Partial Public Class Cash_Deno
    Inherits MyFrmStyle



    Dim dfrom As Date

    ' Protects the cash-register sum when local denominations are not entered.
    Dim total_denom_registered As Decimal

    ''' <summary>
    ''' Order matters here: the shift is initialised before shift_id and shift_date are read, and
    ''' header fields are filled before any row is written, because every row copies them as
    ''' parameters.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        init_shift(True)
        ' Runs validation on the control that last had focus, before any Text values are read
        ' below.
        Me.Validate()
        cid.Text = Code.usr_id
        cname.Text = Code.user_name
        pid.Text = Code.pos_id
        shifttxt.Text = shift_id
        DateTimePicker1.Value = (shift_date)
        dfrom = DateTimePicker1.Value
        ' dformat is a string built with the global date format, not a Date, so the stored
        ' procedures receive text.
        dformat = Format(dfrom, Code.GlobalDatedFromat)
        ApplyManualSummaryTotalToLocalCash()
        ' Only a numeric value below zero stops the save; for example "-5" shows the message,
        ' while non-numeric text skips this check entirely.
        If IsNumeric(mycon.IsNull(txt_total_amt.Text, 0)) = True Then
            If CDbl(mycon.IsNull(txt_total_amt.Text, 0)) < 0 Then
                Code.MsgBox("Can not enter minus value !", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        ' An empty Float_ID marks the first save of this float; any other value sends the click to
        ' the update branch.
        If Float_ID = "" Then
            Dim v As New Validation
            ' The ID is assigned before the Try, so if the insert raises a SqlException, Float_ID
            ' stays set and the next click takes the update branch.
            Float_ID = v.Auto_Generate("FLT")

            Try
                Code.connect()
                Dim ssql As String = "Float_Master_Insert"
                ' One command object is reused for every row; each row clears its parameters first
                ' so the same names are not added twice.
                Dim cmd As New SqlCommand(ssql, Code.conn)

                cmd.CommandType = CommandType.StoredProcedure

                ' Insert this non-local currency block only when it has being filled.
                If pDataset.Tables.Contains("CURR_MASTER") Then
                    If pDataset.Tables("CURR_MASTER").Rows.Count > 0 Then

                        ' Grid row i is tied to the controls with suffix i (lbl, FTXT, VAL), so
                        ' the table rows and the generated controls must stay in the same order
                        ' and count; the rate comes from column index 3.
                        For i As Integer = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1

                            Dim lbl_code As String = ParentControl.Controls("lbl" & i.ToString).Text
                            Dim qty As String = ParentControl.Controls("FTXT" & i.ToString).Text
                            Dim rate As String = pDataset.Tables("CURR_MASTER").Rows(i).Item(3)
                            Dim amt As String = txtctrl.Controls("VAL" & i.ToString).Text

                            ' On insert, blank, non-numeric, zero and negative amounts are
                            ' skipped, so only lines the cashier filled are stored; "0" is skipped
                            ' and "12.5" is written.
                            If Not IsNumeric(amt) OrElse CDec(amt) <= 0 Then Continue For

                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@User_id", cid.Text)
                            cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                            cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                            cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                            cmd.Parameters.AddWithValue("@ddate", dformat)
                            cmd.Parameters.AddWithValue("@code", lbl_code)
                            cmd.Parameters.AddWithValue("@QTY", qty)
                            cmd.Parameters.AddWithValue("@RATE", rate)
                            cmd.Parameters.AddWithValue("@AMT", amt)
                            cmd.Parameters.AddWithValue("@Float_Type", "F")
                            cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                            ' Every F row carries the foreign-currency grand total from TextBox9,
                            ' not a per-row figure.
                            cmd.Parameters.AddWithValue("@Total_amt", TextBox9.Text)
                            cmd.Parameters.AddWithValue("@LBLNAME", ParentControl.Controls("lbl" & i.ToString).Name)
                            cmd.Parameters.AddWithValue("@TXTQNAME", ParentControl.Controls("FTXT" & i.ToString).Name)
                            cmd.Parameters.AddWithValue("@txtamtname", txtctrl.Controls("VAL" & i.ToString).Name)
                            cmd.ExecuteNonQuery()

                        Next

                    End If
                End If


                ' Denomination rows map to controls lblc, Cash and VALC with the same index; here
                ' the rate comes from column index 2, not 3.
                If cashdataset.Tables("denom_MASTER").Rows.Count > 0 Then
                    ' Reset before the pass so the sum reflects only amounts entered for this
                    ' save.
                    total_denom_registered = 0D
                    For i As Integer = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1

                        Dim lbl_code As String = ParentControlcash.Controls("lblc" & i.ToString).Text
                        Dim qty As String = ParentControlcash.Controls("Cash" & i.ToString).Text
                        Dim rate As String = cashdataset.Tables("denom_MASTER").Rows(i).Item(2)
                        Dim amt As String = cashtxtctrl.Controls("VALC" & i.ToString).Text

                        ' Only positive numeric amounts are summed and written. For example, VALC0
                        ' "100", VALC1 "" and VALC2 "50" write two rows and leave the total at
                        ' 150.
                        If IsNumeric(amt) AndAlso CDec(amt) > 0D Then
                            total_denom_registered += CDec(amt)
                        Else
                            Continue For
                        End If

                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@User_id", cid.Text)
                        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                        cmd.Parameters.AddWithValue("@ddate", dformat)
                        cmd.Parameters.AddWithValue("@code", lbl_code)
                        cmd.Parameters.AddWithValue("@QTY", qty)
                        cmd.Parameters.AddWithValue("@RATE", rate)
                        cmd.Parameters.AddWithValue("@AMT", amt)
                        cmd.Parameters.AddWithValue("@Float_Type", "C")
                        cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                        cmd.Parameters.AddWithValue("@Total_amt", TextBox19.Text)
                        cmd.Parameters.AddWithValue("@LBLNAME", ParentControlcash.Controls("lblc" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@TXTQNAME", ParentControlcash.Controls("Cash" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@txtamtname", cashtxtctrl.Controls("VALC" & i.ToString).Name)
                        cmd.ExecuteNonQuery()


                    Next
                End If

                ' Fallback for a cash total entered without a denomination breakdown. If nothing
                ' was counted above but TextBox19 holds 250, one C row is written with the default
                ' currency code: QTY 250, RATE 1, AMT 250. The currency code also fills the three
                ' control-name columns.
                If total_denom_registered = 0D AndAlso CDec(mycon.IsNull(TextBox19.Text, 0)) > 0D Then
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@User_id", cid.Text)
                    cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                    cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                    cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                    cmd.Parameters.AddWithValue("@ddate", dformat)
                    cmd.Parameters.AddWithValue("@code", Code.Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@QTY", CDec(mycon.IsNull(TextBox19.Text, 0)))
                    cmd.Parameters.AddWithValue("@RATE", 1)
                    cmd.Parameters.AddWithValue("@AMT", CDec(mycon.IsNull(TextBox19.Text, 0)))
                    cmd.Parameters.AddWithValue("@Float_Type", "C")
                    cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                    cmd.Parameters.AddWithValue("@Total_amt", TextBox19.Text)
                    cmd.Parameters.AddWithValue("@LBLNAME", Code.Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@TXTQNAME", Code.Default_Currency_Code)
                    cmd.Parameters.AddWithValue("@txtamtname", Code.Default_Currency_Code)
                    cmd.ExecuteNonQuery()
                End If

                ' Payment-method rows have no quantity or rate, so empty strings are sent for QTY,
                ' RATE and TXTQNAME; TextBox11 supplies their total.
                If otherdataset.Tables.Contains("payment_method") AndAlso otherdataset.Tables("payment_method").Rows.Count > 0 Then


                    For i As Integer = 0 To otherdataset.Tables("payment_method").Rows.Count - 1

                        Dim lbl_code As String = ParentControlother.Controls("lblo" & i.ToString).Text
                        Dim amt As String = othertxtctrl.Controls("pay" & i.ToString).Text

                        ' The same skip rule as the other grids applies: only positive numeric
                        ' amounts are inserted.
                        If Not IsNumeric(amt) OrElse CDec(amt) <= 0 Then Continue For

                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@User_id", cid.Text)
                        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                        cmd.Parameters.AddWithValue("@ddate", dformat)
                        cmd.Parameters.AddWithValue("@code", lbl_code)
                        cmd.Parameters.AddWithValue("@QTY", "")
                        cmd.Parameters.AddWithValue("@RATE", "")
                        cmd.Parameters.AddWithValue("@AMT", amt)
                        cmd.Parameters.AddWithValue("@Float_Type", "O")
                        cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                        cmd.Parameters.AddWithValue("@Total_amt", TextBox11.Text)
                        cmd.Parameters.AddWithValue("@LBLNAME", ParentControlother.Controls("lblo" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@TXTQNAME", "")
                        cmd.Parameters.AddWithValue("@txtamtname", othertxtctrl.Controls("pay" & i.ToString).Name)
                        cmd.ExecuteNonQuery()
                    Next

                End If

                ' Validation runs only after all rows are sent. On failure the shared connection
                ' is closed and the method returns, so rows already written stay in the table
                ' without the status update, the success message or DialogResult.
                If Not ValidateSavedFloatAmount(GetEnteredFloatAmount()) Then
                    If Code.conn IsNot Nothing AndAlso Code.conn.State = ConnectionState.Open Then Code.conn.Close()
                    Exit Sub
                End If

                ' UPDATESTATUS opens its own connection and reports its own errors, so the flow
                ' reaches the success message even if the status update fails.
                UPDATESTATUS()

                ' The shared connection is closed before printing; PRINT_REPORT reopens it through
                ' Code.connect.
                Code.conn.Close()


                If From_Pos = True Then
                    Code.MsgBox("Successfully Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    ' Printing is offered only when the form was opened from the POS and the
                    ' entered total is a positive number.
                    If IsNumeric(txt_total_amt.Text) AndAlso CDec(txt_total_amt.Text) > 0 Then
                        If Code.MsgBox("Do You Want to print report?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
                            PRINT_REPORT()
                        End If
                    End If
                End If
                ' Reached only when no SqlException was raised; for a form shown with ShowDialog,
                ' setting DialogResult also closes it.
                Me.DialogResult = Windows.Forms.DialogResult.OK

            Catch ex As SqlException

                ' Only SqlException is caught here; other exceptions leave this handler.
                Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

            End Try
        Else


            ' The update branch rebuilds the formatted date from the picker before any row is
            ' sent.
            dfrom = DateTimePicker1.Value
            dformat = Format(dfrom, Code.GlobalDatedFromat)

            Try
                Code.connect()
                ' The update procedure receives the same parameter set as the insert, keyed by the
                ' existing Float_ID.
                Dim ssql As String = "[dbo].[Float_Master_Update]"
                Dim cmd As New SqlCommand(ssql, Code.conn)

                cmd.CommandType = CommandType.StoredProcedure

                If pDataset.Tables.Contains("CURR_MASTER") AndAlso pDataset.Tables("CURR_MASTER").Rows.Count > 0 Then

                    ' Unlike the insert, every foreign-currency row is sent, including blank or
                    ' zero amounts, so previously saved lines can be overwritten with those
                    ' values.
                    For i As Integer = 0 To pDataset.Tables("CURR_MASTER").Rows.Count - 1

                        Dim lbl_code As String = ParentControl.Controls("lbl" & i.ToString).Text
                        Dim qty As String = ParentControl.Controls("FTXT" & i.ToString).Text
                        Dim rate As String = pDataset.Tables("CURR_MASTER").Rows(i).Item(3)
                        Dim amt As String = txtctrl.Controls("VAL" & i.ToString).Text

                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@User_id", cid.Text)
                        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                        cmd.Parameters.AddWithValue("@ddate", dformat)
                        cmd.Parameters.AddWithValue("@code", lbl_code)
                        cmd.Parameters.AddWithValue("@QTY", qty)
                        cmd.Parameters.AddWithValue("@RATE", rate)
                        cmd.Parameters.AddWithValue("@AMT", amt)
                        cmd.Parameters.AddWithValue("@Float_Type", "F")
                        cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                        cmd.Parameters.AddWithValue("@Total_amt", TextBox9.Text)
                        cmd.Parameters.AddWithValue("@LBLNAME", ParentControl.Controls("lbl" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@TXTQNAME", ParentControl.Controls("FTXT" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@txtamtname", txtctrl.Controls("VAL" & i.ToString).Name)
                        cmd.ExecuteNonQuery()

                    Next
                End If
                If cashdataset.Tables("denom_MASTER").Rows.Count > 0 Then
                    total_denom_registered = 0D
                    ' Every denomination row is sent whatever its amount; the running sum still
                    ' counts only positive numeric amounts.
                    For i As Integer = 0 To cashdataset.Tables("denom_MASTER").Rows.Count - 1

                        Dim lbl_code As String = ParentControlcash.Controls("lblc" & i.ToString).Text
                        Dim qty As String = ParentControlcash.Controls("Cash" & i.ToString).Text
                        Dim rate As String = cashdataset.Tables("denom_MASTER").Rows(i).Item(2)
                        Dim amt As String = cashtxtctrl.Controls("VALC" & i.ToString).Text

                        If IsNumeric(amt) AndAlso CDec(amt) > 0D Then
                            total_denom_registered += CDec(amt)
                        End If

                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@User_id", cid.Text)
                        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                        cmd.Parameters.AddWithValue("@ddate", dformat)
                        cmd.Parameters.AddWithValue("@code", lbl_code)
                        cmd.Parameters.AddWithValue("@QTY", qty)
                        cmd.Parameters.AddWithValue("@RATE", rate)
                        cmd.Parameters.AddWithValue("@AMT", amt)
                        cmd.Parameters.AddWithValue("@Float_Type", "C")
                        cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                        cmd.Parameters.AddWithValue("@Total_amt", TextBox19.Text)
                        cmd.Parameters.AddWithValue("@LBLNAME", ParentControlcash.Controls("lblc" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@TXTQNAME", ParentControlcash.Controls("Cash" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@txtamtname", cashtxtctrl.Controls("VALC" & i.ToString).Name)
                        cmd.ExecuteNonQuery()

                    Next
                End If

                ' No TextBox19 check is made here; whenever no denomination amount was counted,
                ' the default-currency line is handled by SaveOrUpdateDefaultLocalFloat.
                If total_denom_registered = 0D Then
                    SaveOrUpdateDefaultLocalFloat()
                End If

                If otherdataset.Tables.Contains("payment_method") AndAlso otherdataset.Tables("payment_method").Rows.Count > 0 Then

                    ' All payment-method rows are sent on update, without the positive-amount
                    ' filter used on insert.
                    For i As Integer = 0 To otherdataset.Tables("payment_method").Rows.Count - 1

                        Dim lbl_code As String = ParentControlother.Controls("lblo" & i.ToString).Text
                        Dim amt As String = othertxtctrl.Controls("pay" & i.ToString).Text

                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@User_id", cid.Text)
                        cmd.Parameters.AddWithValue("@User_Name", cname.Text)
                        cmd.Parameters.AddWithValue("@Pos_id", pid.Text)
                        cmd.Parameters.AddWithValue("@Shift_id", shifttxt.Text)
                        cmd.Parameters.AddWithValue("@ddate", dformat)
                        cmd.Parameters.AddWithValue("@code", lbl_code)
                        cmd.Parameters.AddWithValue("@QTY", "")
                        cmd.Parameters.AddWithValue("@RATE", "")
                        cmd.Parameters.AddWithValue("@AMT", amt)
                        cmd.Parameters.AddWithValue("@Float_Type", "O")
                        cmd.Parameters.AddWithValue("@Float_Id", Float_ID)
                        cmd.Parameters.AddWithValue("@Total_amt", TextBox11.Text)
                        cmd.Parameters.AddWithValue("@LBLNAME", ParentControlother.Controls("lblo" & i.ToString).Name)
                        cmd.Parameters.AddWithValue("@TXTQNAME", "")
                        cmd.Parameters.AddWithValue("@txtamtname", othertxtctrl.Controls("pay" & i.ToString).Name)
                        cmd.ExecuteNonQuery()
                    Next

                End If

                ' The same post-save validation as the insert path, with the same early return
                ' that skips the status update.
                If Not ValidateSavedFloatAmount(GetEnteredFloatAmount()) Then
                    If Code.conn IsNot Nothing AndAlso Code.conn.State = ConnectionState.Open Then Code.conn.Close()
                    Exit Sub
                End If

                UPDATESTATUS()

                Code.conn.Close()
                If From_Pos = True Then
                    Code.MsgBox("Successfully Updated", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    If IsNumeric(txt_total_amt.Text) AndAlso CDec(txt_total_amt.Text) > 0 Then
                        If Code.MsgBox("Do You Want to print report?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                            PRINT_REPORT()
                        End If
                    End If
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Catch ex As SqlException
                Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Loads the float report for the current shift and POS and sends it to the thermal report
    ''' routine.
    ''' </summary>
    Sub PRINT_REPORT()
        Try
            Code.connect()
            Dim cmd As New SqlCommand("CashierFloat_Report", Code.conn)
            cmd.CommandType = CommandType.StoredProcedure
            ' Passing SqlDbType to AddWithValue only creates the parameter; the next line replaces
            ' its value. From and To receive the same shift, so the report covers this one shift.
            cmd.Parameters.AddWithValue("@ShiftNumFrom", SqlDbType.VarChar)
            cmd.Parameters("@ShiftNumFrom").Value = Convert.ToString(shift_id)
            cmd.Parameters.AddWithValue("@ShiftNumTo", SqlDbType.VarChar)
            cmd.Parameters("@ShiftNumTo").Value = Convert.ToString(shift_id)

            ' POS range is likewise a single value, the current POS.
            cmd.Parameters.AddWithValue("@PosNumFrom", SqlDbType.VarChar)
            cmd.Parameters("@PosNumFrom").Value = Convert.ToString(Code.pos_id)
            cmd.Parameters.AddWithValue("@PosNumTo", SqlDbType.VarChar)
            cmd.Parameters("@PosNumTo").Value = Convert.ToString(Code.pos_id)

            ' The stored procedure receives the fixed flag "R".
            cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            cmd.Parameters("@flag").Value = "R"

            Dim da As New SqlDataAdapter()
            Dim ds As New DataSet
            cmd.CommandType = CommandType.StoredProcedure
            da.SelectCommand = cmd
            ' Results are filled into a table named vw_Casher_Collection_report, and that dataset
            ' is what the report receives.
            da.Fill(ds, "vw_Casher_Collection_report")


            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim mpath1 As String

            ' A language id other than 1 selects the Arabic layout. An external .rpt file in the
            ' report path is preferred; if it is absent, the compiled report class is used
            ' instead.
            If Code.default_language_master_id <> 1 Then ' Make a condition for check current language
                mpath1 = mycon.con.Report_Path() & "\rpt_Collection_Master_Report_ar.rpt"
                If System.IO.File.Exists(mpath1) = True Then
                    rpt.Load(mpath1)
                Else
                    rpt = New rpt_Collection_Master_Report_ar()
                End If

            Else
                ' The English branch follows the same rule: an external file first, then the
                ' compiled class.
                mpath1 = mycon.con.Report_Path() & "\CLIPCollection_Master_Report.rpt"
                If System.IO.File.Exists(mpath1) = True Then
                    rpt.Load(mpath1)
                Else
                    rpt = New rpt_Collection_Master_Report_en()
                End If
            End If



            rpt.SetDataSource(ds)

            ' Parameters are set after SetDataSource; "curr" receives the default currency's
            ' decimal setting.
            rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)
            If Code.default_language_master_id <> 1 Then ' Make a condition for check current language
                ' The header text matches the language chosen for the layout above.
                rpt.SetParameterValue("header", "مبلغ فتح نوبة العمل")
            Else
                rpt.SetParameterValue("header", "Cashier In (Begin Amount)")
            End If

            Code.SetCrystalReport_as_Thermall(rpt, 1)
        Catch ex As Exception
            ' Any failure, including a missing parameter in the report, is shown in a plain
            ' message box and not rethrown.
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Marks every float_master row with the current Float_ID as status "P".
    ''' </summary>
    Sub UPDATESTATUS()
        Try
            ' Uses a separate connection from Code.GetConnection, independent of the shared
            ' Code.conn used by Button3_Click.
            Using connection As SqlConnection = Code.GetConnection(60)
                Using MyCommand As New SqlCommand("update float_master set status=@status where Float_Id=@float_id", connection)
                    MyCommand.Parameters.AddWithValue("@status", "P")
                    MyCommand.Parameters.AddWithValue("@float_id", Float_ID)
                    MyCommand.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            ' Errors are shown under the "UPDATESTATUS" title and swallowed, so the caller cannot
            ' tell that the update failed.
            Code.MsgBox(ex.Message, "UPDATESTATUS", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Zeroes the foreign-currency quantity boxes and resets the foreign-currency total.
    ''' </summary>
    Sub CLEARCNTRL1()

        ' The bound is the count of all child controls, labels included, so some indices have no
        ' FTXT control; ContainsKey skips those.
        For i As Integer = 0 To ParentControl.Controls.Count - 1
            If Not ParentControl.Controls.ContainsKey("FTXT" & i.ToString) Then Continue For
            ' The integer 0 becomes the text "0" through the implicit conversion.
            ParentControl.Controls("FTXT" & i.ToString).Text = 0
            ' TextBox9 is reset once for each FTXT control found, so it stays unchanged when none
            ' exists.
            TextBox9.Text = Code.Currency(0, False)
        Next
    End Sub


End Class
