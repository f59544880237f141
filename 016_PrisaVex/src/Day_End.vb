''' <summary>
''' Closes the business day for the current POS terminal and prints its summary. On load the form
''' reads the configured printer and looks up the terminal's unclosed day record; only when one
''' exists does it fill the grid with the terminal's open shifts. The close button stops while the
''' grid holds any shift. Otherwise it calls a stored procedure that ends the day and returns a
''' status code, the day date and its id. After the call, the shift date is stored in
''' current_shift_date, which the report builders use as both start and end of their date range, and
''' on success the day-end summary is printed.
''' </summary>
Public Class Day_End
    ''' <summary>
    ''' Numeric codes that Selected_Report matches against the comma-separated mail_report_list
    ''' system parameter.
    ''' </summary>
    Enum Mail_Report
        Day_End = 1
        POS_Void = 2
        Pos_Discount = 3
        Pos_Canceled = 4
        Activity_By_Date = 5
        Groupe_Sales = 6
        Sales_Return = 7

    End Enum
    Private dd As Date
    Private day_end_id As Integer
    Private prd As String
    Private yyear As String
    ''' <summary>
    ''' Day that the report builders query. It is set only in Button1_Click after the stored
    ''' procedure runs, so those builders must be called after that.
    ''' </summary>
    Private current_shift_date As Date
    ''' <summary>
    ''' When True, Button1_Click ends the whole application after a confirmed day-end attempt,
    ''' whatever status came back.
    ''' </summary>
    Public From_Pos As Boolean = False
    Private shift_id As Integer
    ''' <summary>
    ''' Holds the open day's date as text in GlobalDatedFromat. Button1_Click parses it back with
    ''' CDate to get the month, the year and current_shift_date.
    ''' </summary>
    Private shift_date As String
    Private shift_time As String
    Private CHECKOK As Boolean
    Private rpt_day_end_report As CrystalDecisions.CrystalReports.Engine.ReportClass
    Private uname As String
    ''' <summary>
    ''' An empty string means no printer is configured for this terminal, which makes day_end_report
    ''' ask the user to choose one.
    ''' </summary>
    Private Printer_name As String
    ''' <summary>
    ''' Loads this terminal's shifts whose status is 'O', oldest start first, with each row's
    ''' cashier name looked up from usermast. The rows are bound to the grid under the table name
    ''' "shifts", and any row left there blocks the day end in Button1_Click.
    ''' </summary>
    Public Sub load_all_shift()
        Try

            Dim cnshift As SqlClient.SqlConnection = GetConnection(60)

            Dim sql As String = "select shiftid,pos_id,(select user_name from usermast " & _
                                " where usermast .user_id = shift_master.user_id ) as cashier,Tstart ," & _
                                "tend ,status  from shift_master where pos_id=@pos_id and status='O' order by Tstart"
            Dim cmd_pr As New SqlClient.SqlCommand(sql, cnshift)
            cmd_pr.Parameters.AddWithValue("@pos_id", pos_id)
            Dim adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd_pr)
            Dim _dataset As DataSet = New DataSet
            adapter.Fill(_dataset, "shifts")
            DataGridView1.DataSource = _dataset
            DataGridView1.DataMember = "shifts"
            If Not IsNothing(cnshift) Then
                If cnshift.State = ConnectionState.Open Then
                    ' ClearAllPools empties every pooled connection of the process, not just this
                    ' one, so later GetConnection calls open fresh physical connections.
                    SqlClient.SqlConnection.ClearAllPools()
                    cnshift.Close()
                End If
                cnshift.Dispose()
            End If

            cmd_pr.Dispose()
            adapter.Dispose()
            ' Raw status codes from the query are turned into display words only after binding.
            update_grid()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites status codes in place: "C" becomes "Closed", and "O" or empty becomes "Open".
    ''' Running it twice changes nothing, because "Open" and "Closed" match none of the codes, so it
    ''' can be rerun after every sort.
    ''' </summary>
    Public Sub update_grid()
        For Each dr As DataGridViewRow In DataGridView1.Rows
            Dim st As Object = dr.Cells("status").Value
            If st = "C" Then
                dr.Cells("status").Value = "Closed"
            ElseIf st = "O" OrElse st = "" Then
                dr.Cells("status").Value = "Open"
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns True when the terminal has a DAY_END_MASTER row not marked 'C', and keeps that row's
    ''' day_end_date and tstart in shift_date and shift_time. If several such rows exist, only the
    ''' first one returned is used. When none exist it shows a message and returns False. On an
    ''' exception, Exit Function leaves the Boolean result at its default, False.
    ''' </summary>
    Public Function init_Day() As Boolean

        Dim x As Boolean, flg As Boolean
        Dim err_no As Integer
        flg = False

        Dim cn As SqlClient.SqlConnection = Nothing
        Try
            x = False
            flg = False
            err_no = 1
            ' Clears the previous values so a failed lookup leaves no earlier day's date or time
            ' behind.
            shift_id = 0 : shift_date = Nothing : shift_time = Nothing

            cn = GetConnection(60)

            Dim sql As String = "select * from DAY_END_MASTER where pos_id=@pos_id and status<>'C';"
            Dim cmd As New SqlClient.SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@pos_id", pos_id)
            Dim _dataset As DataSet = New DataSet
            Dim adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            adapter.Fill(_dataset, "shift_master")
            If _dataset.Tables.Count > 0 Then
                If _dataset.Tables(0).Rows.Count > 0 Then
                    If _dataset.Tables(0).Rows.Count > 0 Then
                        With _dataset.Tables(0).Rows(0)

                            ' The date is formatted with GlobalDatedFromat, and Button1_Click
                            ' later parses this text with CDate.
                            shift_date = Format(CDate(_dataset.Tables(0).Rows(0).Item("day_end_date")), GlobalDatedFromat)
                            shift_time = .Item("tstart")
                            x = True
                        End With
                    Else
                        MsgBox("There is no day to close!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        x = False
                    End If

                Else

                    MsgBox("There is no day to close!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    x = False
                End If
            Else

                MsgBox("There is no day to close!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                x = False

            End If

            err_no = 2

            cn.Close() : cn.Dispose() : cmd.Dispose() : _dataset.Dispose()
            GC.Collect()
            Return x
        Catch ex As Exception
            If cn IsNot Nothing Then cn.Dispose()
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Runs the day end. Any row in the grid means an open shift remains, so the method stops
    ''' before asking for confirmation.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If DataGridView1.Rows.Count > 0 Then

                MsgBox("Please,close all open shift first!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' The printer name is read again from the first Posmaster row before the day end runs.
            Printer_name = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
            If MsgBox("Are You Sure You Want Make Day End", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then

                ' The period and year passed to the procedure come from the open day, not the
                ' clock: month 3 yields "03", and the year is padded to four digits.
                prd = Format(CDate(shift_date).Month, "00")
                yyear = Format(CDate(shift_date).Year, "0000")
                Dim validate As New Validation
                Dim dr1 As SqlClient.SqlConnection = GetConnection(60)

                Dim cmd_pr3 As New SqlClient.SqlCommand("DAY_end", dr1)
                cmd_pr3.CommandType = CommandType.StoredProcedure
                ' CommandTimeout is in seconds, so 1000000 lets the call run for about 11.6 days
                ' before the client stops waiting.
                cmd_pr3.CommandTimeout = 1000000
                ' @msg, @day_end and @day_end_id2 are output parameters read after execution.
                ' Their type, direction and size are set by index 0, 1 and 2, so the order of
                ' these three Add calls must not change.
                cmd_pr3.Parameters.AddWithValue("@msg", "")
                cmd_pr3.Parameters(0).SqlDbType = SqlDbType.VarChar
                cmd_pr3.Parameters(0).Direction = ParameterDirection.Output
                cmd_pr3.Parameters(0).Size = 100

                cmd_pr3.Parameters.AddWithValue("@day_end", "")
                cmd_pr3.Parameters(1).SqlDbType = SqlDbType.DateTime
                cmd_pr3.Parameters(1).Direction = ParameterDirection.Output
                cmd_pr3.Parameters(1).Size = 100


                cmd_pr3.Parameters.AddWithValue("@day_end_id2", "")
                cmd_pr3.Parameters(2).SqlDbType = SqlDbType.Int
                cmd_pr3.Parameters(2).Direction = ParameterDirection.Output
                cmd_pr3.Parameters(2).Size = 100

                cmd_pr3.Parameters.AddWithValue("@ETIME", Format(Now, "HH:mm:ss"))
                cmd_pr3.Parameters.AddWithValue("@pos_id", pos_id)
                cmd_pr3.Parameters.AddWithValue("@loc", Default_Location_Code)
                cmd_pr3.Parameters.AddWithValue("@year", yyear)
                cmd_pr3.Parameters.AddWithValue("@prd", prd)
                cmd_pr3.Parameters.AddWithValue("@doc_Ref", validate.Auto_Generate("PN"))
                ' connect opens the shared conn, which is closed right after execution, while the
                ' procedure itself runs on dr1.
                connect()

                cmd_pr3.ExecuteNonQuery()
                ' current_shift_date is set here, before the status check, so the report builders
                ' see the day that was just processed.
                current_shift_date = CDate(shift_date)
                conn.Close()
                dr1.Close() : dr1.Dispose()

                ' The messages for "NO" and "OPN" report that there is no open day and that a
                ' shift is still open; any other code shows nothing.
                If Not IsDBNull(cmd_pr3.Parameters(0).Value) Then
                    Select Case cmd_pr3.Parameters(0).Value
                        Case "NO"
                            MsgBox("No Open Day To End", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Case "OPN"
                            MsgBox("There Is Open Shift Please Shift End Before Proccessing Day End", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Case "OK"
                            MsgBox("Day Ended Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            ' The form is closed before printing, but the command object and its
                            ' output values stay in memory, so the reads below still work.
                            Me.Close()

                            dd = cmd_pr3.Parameters(1).Value
                            day_end_id = cmd_pr3.Parameters(2).Value

                            ' Printing relies on current_shift_date and Printer_name, both set
                            ' earlier in this method.
                            day_end_report()


                    End Select
                End If
                ' End terminates the application immediately and skips the remaining form events.
                If From_Pos Then End
            End If

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub 

 
    ''' <summary>
    ''' Returns True when the report's number appears in mail_report_list. For example, with
    ''' "1,5,7", Activity_By_Date (5) matches the second entry. Each entry is a string compared with
    ''' an Integer, and Visual Basic converts the values for the comparison.
    ''' </summary>
    Public Function Selected_Report(ByVal mil_report As Mail_Report) As Boolean
        Dim par As String = get_system_parameter_value("mail_report_list")
        Dim list_of_report() As String = par.Split(",")
        Dim rep As Integer = mil_report
        For Each rp In list_of_report
            If rp = rep Then Return True
        Next
        Return False
    End Function

    Public Sub send_closing_by_mail()
        Try

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the summary data through frm_pos_summary_sales_report with both date boxes set to
    ''' current_shift_date, so the summary covers that one day, then prints it with
    ''' cls_Print_Day_End.
    ''' </summary>
    Public Sub day_end_report()
        Try

            Using x As New frm_pos_summary_sales_report
            x.MaskedTextBox1.Text = current_shift_date
            x.MaskedTextBox2.Text = current_shift_date

            Dim prtSet As New System.Drawing.Printing.PrinterSettings()
            Dim prt_Day_end As cls_Print_Day_End
            Dim _frm_printer_list As frm_printer_list

            ' A configured printer is used directly. Otherwise the user picks one from
            ' frm_printer_list, and the choice is kept in Printer_name. Cancelling leaves the day
            ' closed but unprinted, and the Using block still disposes the summary form.
            If Not Printer_name = "" Then
                prtSet.PrinterName = Printer_name
            Else
                _frm_printer_list = New frm_printer_list
                If _frm_printer_list.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Printer_name = _frm_printer_list.ListBox1.SelectedItem
                    prtSet.PrinterName = _frm_printer_list.ListBox1.SelectedItem
                Else
                    MsgBox("Day Closed Successfully Without Printing, please Setup default printer parameter,there is no printer selected to print!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
            prt_Day_end = New cls_Print_Day_End(Printer_name)
            ' Language id 1 prints English and every other id prints Arabic. The same rule chooses
            ' "en" or "ar" in the report builders below.
            If default_language_master_id = 1 Then
                prt_Day_end.PrintLanguage = cls_Print_Day_End.Print_Language.English
            Else
                prt_Day_end.PrintLanguage = cls_Print_Day_End.Print_Language.Arabic
            End If

            ' dst_shift is a shared field, so it must be set before Print, and it stays set for
            ' any later instance.
            cls_Print_Day_End.dst_shift = x.GetDataset()
            prt_Day_end.Print()


            End Using


        Catch ex As Exception
            MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Pads a name with trailing spaces to 15 characters, so "Tea" (3 characters) gets 12 spaces. A
    ''' name of 15 or more characters gives a zero or negative count, so the loop does not run and
    ''' the name comes back unchanged, not cut.
    ''' </summary>
    Public Function correctitem(ByVal itemname As String)

        Dim namelen As Integer = itemname.Length


        Dim needspace As Integer = 15 - namelen

        For y = 0 To needspace - 1
            itemname = itemname & " "
        Next
        Return itemname
    End Function
    ''' <summary>
    ''' Stores in uname the User_Name of the logged-in usr_id, and uname keeps its old value when no
    ''' row matches. Only SqlException is caught; other exceptions reach the caller.
    ''' </summary>
    Public Sub usernameselect()
        Try
            connect()
            Dim sqi As String = "select User_Name from usermast " & _
                                "where user_id=@user_id"

            Dim cmdselectp As New SqlClient.SqlCommand(sqi, conn)
            cmdselectp.Parameters.AddWithValue("@user_id", usr_id)
            Dim reader As SqlClient.SqlDataReader
            reader = cmdselectp.ExecuteReader()
            If reader.HasRows Then
                reader.Read()

                uname = reader.GetValue(0)
            End If

            conn.Close()
        Catch Exp As SqlClient.SqlException
            MsgBox(Exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the first 'PRINT' row of param holds "YES"; no row, or any other
    ''' value, gives False. After a SqlException the message is shown and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function CHECKPRINTER()
        Try
            connect()
            Dim sqi As String = "select valuee from param where code='PRINT'"

            Dim cmdselectp As New SqlClient.SqlCommand(sqi, conn)
            Dim reader As SqlClient.SqlDataReader
            reader = cmdselectp.ExecuteReader()
            If reader.HasRows Then
                reader.Read()

                If reader.GetValue(0) = "YES" Then
                    conn.Close()

                    Return True
                Else
                    conn.Close()

                    Return False
                End If
            End If
            conn.Close()
            Return False
        Catch Exp As SqlClient.SqlException
            MsgBox(Exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Runs POS_Discount_Report with current_shift_date as both DateFrom and DateTo and fills the
    ''' table VW_POSDiscount_Report, which the report's data source binds by name. The layout is
    ''' loaded from the Report_Path file when it exists, otherwise from the built-in report class.
    ''' On any exception the message is shown and the function returns Nothing.
    ''' </summary>
    Public Function get_rpt_pos_discount_report() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim Cmd As New SqlClient.SqlCommand("POS_Discount_Report", cn)
            Cmd.CommandType = CommandType.StoredProcedure

            ' AddWithValue takes the SqlDbType member as its initial value, and the real value is
            ' assigned on the next line.
            Cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            Cmd.Parameters("@flag").Value = "GR"
            Cmd.Parameters.AddWithValue("@DateFrom", SqlDbType.DateTime)
            Cmd.Parameters("@DateFrom").Value = Format(Me.current_shift_date, GlobalDatedFromat)
            Cmd.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
            Cmd.Parameters("@DateTo").Value = Format(Me.current_shift_date, GlobalDatedFromat)

            Dim rptAdapter As New SqlClient.SqlDataAdapter
            Dim rptDataset As New DataSet
            rptAdapter.SelectCommand = Cmd
            rptAdapter.Fill(rptDataset, "VW_POSDiscount_Report")
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            Cmd.Dispose()

            Dim RptDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim de_report As String
            If Not default_language_master_id = 1 Then
                de_report = mycon.con().Report_Path & "\POS_DiscountReport_ar.rpt"
                If System.IO.File.Exists(de_report) = True Then
                    RptDoc.Load(de_report)
                Else

                    RptDoc = New POS_DiscountReport_ar
                End If

            Else
                de_report = mycon.con().Report_Path & "\POS_DiscountReport_en.rpt"
                If System.IO.File.Exists(de_report) = True Then
                    RptDoc.Load(de_report)
                Else

                    RptDoc = New POS_DiscountReport_en
                End If
            End If

            RptDoc.SetDataSource(rptDataset)

            If Not default_language_master_id = 1 Then
                RptDoc.SetParameterValue("lang", "ar")
            Else
                RptDoc.SetParameterValue("lang", "en")
            End If


            ' Parameters 0 and 1 are set by position after "lang" is set by name, so their meaning
            ' depends on the parameter order in the loaded layout.
            RptDoc.SetParameterValue(0, Format(Me.current_shift_date, GlobalDatedFromat))
            RptDoc.SetParameterValue(1, Format(Me.current_shift_date, GlobalDatedFromat))

            get_rpt_pos_discount_report = RptDoc

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as the discount builder, for POS_CanceledBill_Report, except the
    ''' layout is always the built-in English class; only the "lang" parameter varies with the
    ''' language.
    ''' </summary>
    Public Function get_rpt_pos_canceled_report() As CrystalDecisions.CrystalReports.Engine.ReportClass
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim Cmd As New SqlClient.SqlCommand("POS_CanceledBill_Report", cn)
            Cmd.CommandType = CommandType.StoredProcedure

            Cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            Cmd.Parameters("@flag").Value = "GR"
            Cmd.Parameters.AddWithValue("@DateFrom", SqlDbType.DateTime)
            Cmd.Parameters("@DateFrom").Value = Format(Me.current_shift_date, GlobalDatedFromat)
            Cmd.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
            Cmd.Parameters("@DateTo").Value = Format(Me.current_shift_date, GlobalDatedFromat)

            Dim rptAdapter As New SqlClient.SqlDataAdapter
            Dim rptDataset As New DataSet
            rptAdapter.SelectCommand = Cmd
            rptAdapter.Fill(rptDataset, "VW_POSCanceledBill_Report")
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            Cmd.Dispose()

            Dim RptDoc As New PosCanceledBill_Report_en

            RptDoc.SetDataSource(rptDataset)

            RptDoc.SetParameterValue(0, Format(Me.current_shift_date, GlobalDatedFromat))
            If Not default_language_master_id = 1 Then
                RptDoc.SetParameterValue("lang", "ar")
            Else
                RptDoc.SetParameterValue("lang", "en")
            End If


            RptDoc.SetParameterValue(1, Format(Me.current_shift_date, GlobalDatedFromat))
            get_rpt_pos_canceled_report = RptDoc

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern for GroupSalesAnalysis_Report with flag "R". The English file name
    ''' has no language suffix, unlike the Arabic one.
    ''' </summary>
    Public Function get_rpt_pos_group_sales_report() As CrystalDecisions.CrystalReports.Engine.ReportDocument
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim Cmd As New SqlClient.SqlCommand("GroupSalesAnalysis_Report", cn)
            Cmd.CommandType = CommandType.StoredProcedure

            Cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            Cmd.Parameters("@flag").Value = "R"
            Cmd.Parameters.AddWithValue("@DateFrom", SqlDbType.DateTime)
            Cmd.Parameters("@DateFrom").Value = Format(Me.current_shift_date, GlobalDatedFromat)
            Cmd.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
            Cmd.Parameters("@DateTo").Value = Format(Me.current_shift_date, GlobalDatedFromat)

            Dim rptAdapter As New SqlClient.SqlDataAdapter
            Dim rptDataset As New DataSet
            rptAdapter.SelectCommand = Cmd
            rptAdapter.Fill(rptDataset, "vw_GroupSalesAnalysis_Report")
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            Cmd.Dispose()

            Dim RptDoc As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim de_report As String
            If Not default_language_master_id = 1 Then
                de_report = mycon.con().Report_Path & "\GroupSalesAnalysis_Report_ar.rpt"
                If System.IO.File.Exists(de_report) = True Then
                    RptDoc.Load(de_report)
                Else

                    RptDoc = New GroupSalesAnalysis_Report_ar
                End If

            Else
                de_report = mycon.con().Report_Path & "\GroupSalesAnalysis_Report.rpt"
                If System.IO.File.Exists(de_report) = True Then
                    RptDoc.Load(de_report)
                Else

                    RptDoc = New GroupSalesAnalysis_Report_en
                End If
            End If

            RptDoc.SetDataSource(rptDataset)

            ' curr passes Default_Currency_Decimal to the layout, and groupdt "Y" is set by name;
            ' positions 2 and 3 are then set to empty strings.
            RptDoc.SetParameterValue("curr", Default_Currency_Decimal)
            RptDoc.SetParameterValue("Datefrom", Format(Me.current_shift_date, GlobalDatedFromat))
            RptDoc.SetParameterValue("Dateto", Format(Me.current_shift_date, GlobalDatedFromat))
            RptDoc.SetParameterValue("groupdt", "Y")

            RptDoc.SetParameterValue(2, "")
            RptDoc.SetParameterValue(3, "")
            get_rpt_pos_group_sales_report = RptDoc

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern for POS_SalesReturn_Report into vw_PosSalesReturn_Report, always
    ''' with the built-in English layout.
    ''' </summary>
    Public Function get_rpt_pos_sales_return_report() As CrystalDecisions.CrystalReports.Engine.ReportClass
        Try
            Dim cn As SqlClient.SqlConnection = GetConnection(60)
            Dim Cmd As New SqlClient.SqlCommand("POS_SalesReturn_Report", cn)
            Cmd.CommandType = CommandType.StoredProcedure

            Cmd.Parameters.AddWithValue("@flag", SqlDbType.VarChar)
            Cmd.Parameters("@flag").Value = "GR"
            Cmd.Parameters.AddWithValue("@DateFrom", SqlDbType.DateTime)
            Cmd.Parameters("@DateFrom").Value = Format(Me.current_shift_date, GlobalDatedFromat)
            Cmd.Parameters.AddWithValue("@DateTo", SqlDbType.DateTime)
            Cmd.Parameters("@DateTo").Value = Format(Me.current_shift_date, GlobalDatedFromat)

            Dim rptAdapter As New SqlClient.SqlDataAdapter
            Dim rptDataset As New DataSet
            rptAdapter.SelectCommand = Cmd
            rptAdapter.Fill(rptDataset, "vw_PosSalesReturn_Report")


            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            Cmd.Dispose()

            Dim RptDoc As New PosSalesReturn_Report_en

            RptDoc.SetDataSource(rptDataset)

            RptDoc.SetParameterValue(0, Format(Me.current_shift_date, GlobalDatedFromat))
            RptDoc.SetParameterValue(1, Format(Me.current_shift_date, GlobalDatedFromat))
            If Not default_language_master_id = 1 Then
                RptDoc.SetParameterValue("lang", "ar")
            Else
                RptDoc.SetParameterValue("lang", "en")
            End If


            get_rpt_pos_sales_return_report = RptDoc

        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' The shift grid is filled only when init_Day finds an unclosed day, so with no such day the
    ''' grid stays empty.
    ''' </summary>
    Private Sub Day_End_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Printer_name = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
        If init_Day() Then load_all_shift()
    End Sub

    ''' <summary>
    ''' Paints each data row with an open status red; header cells have row index -1 and are
    ''' skipped, and closed rows keep their default colour. Both "O" and "Open" are checked because
    ''' painting can happen before or after update_grid has converted the codes.
    ''' </summary>
    Private Sub DataGridView1_CellPainting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

        If e.RowIndex = -1 Then Exit Sub
        Dim st As Object = DataGridView1.Rows(e.RowIndex).Cells("status").Value
        If st = "C" Then
        ElseIf st = "Open" OrElse st = "" OrElse st = "O" Then
            DataGridView1.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.Red

        End If
    End Sub

    ''' <summary>
    ''' Reapplies the status wording after the user sorts the grid; update_grid leaves rows that are
    ''' already converted unchanged.
    ''' </summary>
    Private Sub DataGridView1_Sorted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Sorted
        update_grid()
    End Sub
End Class
