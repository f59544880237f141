' Produces a POS discount report. The form collects an optional sales-date range, POS and cashier
' ranges and a location, then runs one parameterised SQL query that lists each bill carrying a
' header or line discount, and shows the rows in a Crystal report viewer. On load the location
' combo is filled before the default location is picked. Print validates both date boxes, parses
' them into dDateF1/dDateF2 and only then builds the command, using the boolDate flags to send
' each date as a value or as nothing. Double-clicking a POS or cashier box opens a lookup dialog
' seeded with the same dates.
Imports CrystalDecisions.CrystalReports.Engine
Public Class frmPOS_Discount_Report
    Dim dd1, mm1, yy1, sDate1 As String
    Dim dd2, mm2, yy2, sDate2 As String
    Dim dDateF1 As DateTime
    Dim dDateF2 As DateTime
    ''' <summary>
    ''' Set by validInput: True when the matching date box holds an accepted date, False when it is
    ''' blank. Print reads these flags to choose between the parsed dDateF value and a null
    ''' parameter.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Binds cmb_loc to every row of sc_loc, showing name and storing code, and then appends an
    ''' extra "All" entry. Any error is reported in a message box and leaves the combo as far as it
    ''' got.
    ''' </summary>
    Sub load_locations()

        Try
            Dim ds As New DataSet
            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim sql As String
            sql = "select * from sc_loc ;"
            Dim cmd As New SqlClient.SqlCommand(sql, con)
            cmd.CommandType = CommandType.Text

            Dim da As New SqlClient.SqlDataAdapter(cmd)
            da.Fill(ds, "sc_loc")


            With cmb_loc
                .DataSource = ds.Tables("sc_loc")
                .DisplayMember = "name"
                .ValueMember = "code"
            End With


            ' The "All" row has a null code and goes into the already bound table, so it appears
            ' in the list. Choosing it sends DBNull as @loc_code, which isnull(@loc_code,
            ' Bill_Mast.loc_code) in the query turns into a match on every location.
            Dim row0 As DataRow
            row0 = ds.Tables(0).Rows.Add()
            row0("code") = DBNull.Value
            row0("name") = "All"
            ds.AcceptChanges()


            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()

            ' Selects the "All" row by its null code. The Load handler replaces this with the
            ' default location right after.
            cmb_loc.SelectedValue = DBNull.Value

        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try

    End Sub

    Private Sub ffrmPOS_Discount_Report_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Both boxes start at today's date, so an untouched form reports a single day.
        MaskedTextBox1.Text = Format(Now.Date, Code.GlobalDatedFromat)
        MaskedTextBox2.Text = Format(Now.Date, Code.GlobalDatedFromat)
        load_locations()
        ' Must run after load_locations, because SelectedValue can only pick a code once the
        ' combo's table is bound.
        cmb_loc.SelectedValue = Code.Default_Location_Code
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the report SQL as one batch. It first normalises blank range parameters to null,
    ''' then selects one row per discounted bill, filtered by the date, cashier, POS and location
    ''' parameters that btnPrint_Click adds.
    ''' </summary>
    Function get_sql() As String
        Dim myrep As String
        ' Each text box arrives as a string, so an empty box becomes '' here. Turning it into null
        ' lets the isnull(...) bounds below fall back to the row's own value, which switches that
        ' end of the range off.
        myrep += "if @CashierFrom =''   set @CashierFrom =null; if @CashierTo =''   set @CashierTo =null; if(@POSFrom)='' set @POSFrom=null;if(@POSTo)='' set @POSTo=null;if(@POSFrom)='' set @POSFrom=null;if(@POSTo)='' set @POSTo=null;"
        ' amt and cost are summed over the bill's transaction lines. line_disc_amt skips lines
        ' that have a complimentary record whose status is ACTIVE or null. Bill_Mast.Disc_amt is
        ' repeated once per joined line, so AVG returns the header value. For example, three lines
        ' with Disc_amt 5 give AVG 5, where SUM would give 15.
        myrep += "SELECT        Bill_Mast.Bill_no, SUM(Transactions.Unit_Price * Transactions.Qty) AS amt, SUM(CASE WHEN ComplimentaryTran.complimentary_id IS NULL THEN ISNULL(Transactions.amt_disc,0) ELSE 0 END) AS line_disc_amt, AVG(Bill_Mast.Disc_amt) AS disc_amt,                           Bill_Mast.Net_Amt AS net_amt, Shift_Master.user_id, Shift_Master.pos_id, Shift_Master.shift_date, UserMast.User_Name, SUM(Transactions.Cost * Transactions.Qty) AS cost, Bill_Mast.Cancled FROM            dbo.Transactions AS Transactions INNER JOIN                          dbo.Bill_Mast AS Bill_Mast ON Transactions.bill_no = Bill_Mast.Bill_no INNER JOIN                          dbo.Shift_Master AS Shift_Master ON Bill_Mast.Shift_Id = Shift_Master.Shiftid INNER JOIN                          dbo.UserMast AS UserMast ON Shift_Master.user_id = UserMast.User_Id LEFT JOIN dbo.pos_complimentary_tran AS ComplimentaryTran ON ComplimentaryTran.branch_code = Transactions.branch_code AND ComplimentaryTran.bill_no = Transactions.bill_no AND ComplimentaryTran.tranid = Transactions.tranid AND ISNULL(ComplimentaryTran.status,'ACTIVE') = 'ACTIVE' "
        ' The upper date bound is exclusive at the day after @dateTo, so sales at any time on the
        ' To day are kept. POS ids are compared as integers, so POS 9 falls between 2 and 10,
        ' which a text comparison would not allow. Cashier ids are compared in their column's own
        ' type.
        myrep += " where  (@DateFrom is null or Bill_Mast.sales_date >= @DateFrom) and (@dateTo is null or Bill_Mast.sales_date < DATEADD(DAY, 1, @dateTo)) and  Shift_Master.user_id      between isnull(@CashierFrom,Shift_Master.user_id)  and   isnull(@CashierTo,Shift_Master.user_id) " & vbTab & vbTab & "and  convert(int,Shift_Master.pos_id) between isnull(convert(int,@POSFrom),convert(int,Shift_Master.pos_id))  and   isnull(convert(int,@POSTo),convert(int,Shift_Master.pos_id)) "
        ' sales_date, loc_code and status are grouped even though they aren't selected, so the
        ' HAVING clause can test location and status.
        myrep += "GROUP BY Bill_Mast.Bill_no, Shift_Master.user_id, Shift_Master.pos_id, Shift_Master.shift_date, UserMast.User_Name, Bill_Mast.Cancled, Bill_Mast.Net_Amt,Bill_Mast.sales_date,Bill_Mast.loc_code,Bill_Mast.status"
        ' A bill is kept when either its header discount or its non-complimentary line discount is
        ' non-zero. The summed header value is the per-line value times the line count, so it is
        ' zero only when the header discount is zero.
        myrep += " HAVING      ((SUM(Bill_Mast.Disc_amt) <> 0.000) OR     (SUM(CASE WHEN ComplimentaryTran.complimentary_id IS NULL THEN ISNULL(Transactions.amt_disc,0) ELSE 0 END) <> 0.000)   )"
        myrep += " and (Bill_Mast.loc_code =isnull(@loc_code,Bill_Mast.loc_code))"
        ' A bill with a null status counts as 'P', so only 'P' or status-less bills are reported.
        myrep += " and (isnull(Bill_Mast.status,'P')='P')"
        Return myrep
    End Function

    ''' <summary>
    ''' Runs only when validInput accepts both date boxes. It fills two DataSet tables, picks the
    ''' .rpt file or the built-in report for the current language, sets the date, language and
    ''' currency parameters, and opens the viewer non-modally.
    ''' </summary>
    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        Try
            If validInput() = True Then

                ' Parsing happens here, after validation. When a box is blank, dDateF1 or dDateF2
                ' keeps whatever value it had before.
                If boolDate1 = True Then
                    setDateTime1()
                End If

                If boolDate2 = True Then
                    setDateTime2()
                End If

                Dim rep As New CrystalDecisions.CrystalReports.Engine.ReportDocument
                Dim ds1 As New DataSet
                Dim cmd As SqlClient.SqlCommand

                Dim con As SqlClient.SqlConnection = Code.GetConnection(60)
                cmd = New SqlClient.SqlCommand(get_sql(), con)
                cmd.CommandType = CommandType.Text
                ' A blank date box sends Nothing, which the query's "@DateFrom is null" / "@dateTo
                ' is null" tests treat as an open end.
                If boolDate1 = True Then
                    DateCultureHelper.AddNullableDateParameter(cmd, "@DateFrom", dDateF1)
                Else
                    DateCultureHelper.AddNullableDateParameter(cmd, "@DateFrom", Nothing)
                End If
                If boolDate2 = True Then
                    DateCultureHelper.AddNullableDateParameter(cmd, "@DateTo", dDateF2)
                Else
                    DateCultureHelper.AddNullableDateParameter(cmd, "@DateTo", Nothing)
                End If

                ' Raw text is sent as strings. Blank boxes are turned into nulls by the first
                ' statement of the query.
                cmd.Parameters.AddWithValue("@POSFrom", txtPOSFrom.Text)
                cmd.Parameters.AddWithValue("@POSTo", txtPOSTo.Text)
                cmd.Parameters.AddWithValue("@CashierFrom", txtCashierFrom.Text)
                cmd.Parameters.AddWithValue("@CashierTo", txtCashierTo.Text)
                ' SelectedValue is DBNull when "All" is chosen, which disables the location
                ' filter.
                cmd.Parameters.AddWithValue("@loc_code", cmb_loc.SelectedValue)
                Dim da As New SqlClient.SqlDataAdapter

                da.SelectCommand = cmd
                ' The report's tables bind to the DataSet by name, so "VW_POSDiscount_Report" and
                ' "company_master" must match the names inside the .rpt.
                da.Fill(ds1, "VW_POSDiscount_Report")
                cmd = New SqlClient.SqlCommand("select * from company_master", con)
                da = New SqlClient.SqlDataAdapter

                da.SelectCommand = cmd
                da.Fill(ds1, "company_master")



                Dim frm As frmReports_Viewer = New frmReports_Viewer

                Dim path As String
                ' Any language id other than 1 uses the _ar report and passes "ar" as lang. Id 1
                ' uses _en.
                If default_language_master_id <> 1 Then
                    path = mycon.con().Report_Path & "\POS_DiscountReport_ar.rpt"
                    ' A report file in Report_Path takes precedence. When it is absent, the
                    ' compiled-in report class of the same name is used.
                    If System.IO.File.Exists(path) = False Then
                        rep = New POS_DiscountReport_ar
                    Else
                        rep.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If


                Else

                    path = mycon.con().Report_Path & "\POS_DiscountReport_en.rpt"
                    If System.IO.File.Exists(path) = False Then
                        rep = New POS_DiscountReport_en
                    Else
                        rep.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                    End If
                End If

                rep.SetDataSource(ds1)
                If default_language_master_id <> 1 Then
                    rep.SetParameterValue("lang", "ar")
                Else

                    rep.SetParameterValue("lang", "en")

                End If
                ' Parameters 0 and 1 are set by position and carry the displayed From/To dates. A
                ' blank box sends a single space.
                If MaskedTextBox1.Text.Trim() <> "" Then
                    rep.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                Else
                    rep.SetParameterValue(0, " ")
                End If

                If MaskedTextBox2.Text.Trim() <> "" Then
                    rep.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                Else
                    rep.SetParameterValue(1, " ")
                End If
                rep.SetParameterValue("curr", Code.Default_Currency_Decimal)

                frm.CrystalReportViewer1.ReportSource = rep
                frm.Show()
            End If
        Catch ex As Exception
            MessageBox.Show(Convert.ToString(ex.Message))

        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup on Shift_master with dataField "R" and no POS range, passing the current
    ''' dates. It copies the chosen value into the POS boxes.
    ''' </summary>
    Private Sub txtDocRefFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtPOSFrom.DoubleClick
        Dim help As New frmPOS_DiscountReport_help
        help.dataField = "R"
        help.Table_Name = "Shift_master"
        Dim dateValid As New isValidDate
        ' A date is accepted in either of two forms: validateNewDateFormat or IsDate on the text
        ' with slashes removed. Both paths parse the same way through setDateTime1.
        If MaskedTextBox1.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        Else
            ' When the box is blank or unparseable, the fixed date 01/JAN/9998 is passed to the
            ' dialog instead.
            help.mydatefrom = CDate("01/JAN/9998")
        End If
        If MaskedTextBox2.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        Else
            help.mydateTo = CDate("01/JAN/9998")
        End If

        help.myPOsfrom = ""
        help.myPOsTo = ""
        Dim r As DialogResult
        r = New DialogResult
        r = help.ShowDialog(Me)
        ' From here on, a runtime error skips to the next statement. For example, a missing
        ' CurrentRow leaves the text boxes as they were instead of raising.
        On Error Resume Next
        If help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.OK Then
            ' Picking a POS from the From box fills both ends, giving a one-POS range that the
            ' user can widen afterwards.
            txtPOSFrom.Text = help.DataGridView1.CurrentRow.Cells(0).Value

            txtPOSTo.Text = help.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.Yes Then
            ' A Yes result copies the value of supp_code rather than a grid cell.
            txtPOSFrom.Text = supp_code
        End If
    End Sub
    ''' <summary>
    ''' Same lookup as the From box, but an OK result sets only the To end of the POS range.
    ''' </summary>
    Private Sub txtDocRefTo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtPOSTo.DoubleClick
        Dim help As New frmPOS_DiscountReport_help
        help.dataField = "R"
        help.Table_Name = "Shift_master"
        Dim dateValid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        Else
            help.mydatefrom = CDate("01/JAN/9998")
        End If
        If MaskedTextBox2.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        Else
            help.mydateTo = CDate("01/JAN/9998")
        End If

        help.myPOsfrom = ""
        help.myPOsTo = ""

        Dim r As DialogResult
        r = New DialogResult
        r = help.ShowDialog(Me)
        On Error Resume Next
        If help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.OK Then
            txtPOSTo.Text = help.DataGridView1.CurrentRow.Cells(0).Value
        ElseIf help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.Yes Then
            txtPOSTo.Text = supp_code
        End If
    End Sub

    ''' <summary>
    ''' Cashier lookup on userMast with dataField "S". Unlike the POS lookups, it passes the current
    ''' POS range so the dialog can use it.
    ''' </summary>
    Private Sub txtCust_CodeFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtCashierFrom.DoubleClick
        Dim help As New frmPOS_DiscountReport_help
        help.dataField = "S"
        help.Table_Name = "userMast"
        Dim dateValid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        Else
            help.mydatefrom = CDate("01/JAN/9998")
        End If
        If MaskedTextBox2.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        Else
            help.mydateTo = CDate("01/JAN/9998")
        End If

        help.myPOsfrom = Me.txtPOSFrom.Text.Trim()
        help.myPOsTo = Me.txtPOSTo.Text.Trim()

        Dim r As DialogResult
        r = New DialogResult
        r = help.ShowDialog(Me)
        On Error Resume Next
        If help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.OK Then
            txtCashierFrom.Text = help.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCFrom.Text = help.DataGridView1.CurrentRow.Cells(1).Value
            ' Choosing from the From box copies code and name to both ends, giving a
            ' single-cashier range.
            txtCashierTo.Text = help.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = help.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.Yes Then
            ' A Yes result takes supp_code and supp_name, and changes only the From end.
            txtCashierFrom.Text = supp_code
            txtDESCFrom.Text = supp_name
        End If
    End Sub

    ''' <summary>
    ''' Cashier To lookup. An OK or Yes result changes only the To code and its description.
    ''' </summary>
    Private Sub txtCust_CodeTo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtCashierTo.DoubleClick
        Dim help As New frmPOS_DiscountReport_help
        help.dataField = "S"
        help.Table_Name = "userMast"
        Dim dateValid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            setDateTime1()
            help.mydatefrom = CDate(DateCultureHelper.FormatDisplay(dDateF1))
        Else
            help.mydatefrom = CDate("01/JAN/9998")
        End If
        If MaskedTextBox2.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            setDateTime2()
            help.mydateTo = CDate(DateCultureHelper.FormatDisplay(dDateF2))
        Else
            help.mydateTo = CDate("01/JAN/9998")
        End If
        help.myPOsfrom = Me.txtPOSFrom.Text.Trim()
        help.myPOsTo = Me.txtPOSTo.Text.Trim()
        Dim r As DialogResult
        r = New DialogResult
        r = help.ShowDialog(Me)
        On Error Resume Next
        If help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.OK Then
            txtCashierTo.Text = help.DataGridView1.CurrentRow.Cells(0).Value
            txtDESCTo.Text = help.DataGridView1.CurrentRow.Cells(1).Value
        ElseIf help.DataGridView1.RowCount > 0 And r = Windows.Forms.DialogResult.Yes Then
            txtCashierTo.Text = supp_code
            txtDESCTo.Text = supp_name
        End If

    End Sub
    ''' <summary>
    ''' Overwrites dDateF1 from the box text. Callers check the text first, because ParseUserDate is
    ''' given whatever the box holds.
    ''' </summary>
    Private Sub setDateTime1()

        dDateF1 = DateCultureHelper.ParseUserDate(MaskedTextBox1.Text)
    End Sub
    Private Sub setDateTime2()

        dDateF2 = DateCultureHelper.ParseUserDate(MaskedTextBox2.Text)
    End Sub
    ''' <summary>
    ''' Returns False and focuses the box on the first unacceptable non-blank date. Otherwise it
    ''' falls through with validInput still True. Both flags start True and are cleared only for
    ''' blank boxes, so after a True result they describe exactly which dates Print must send.
    ''' </summary>
    Function validInput() As Boolean
        Dim dateValid As New isValidDate
        validInput = True
        boolDate1 = True
        boolDate2 = True

        If MaskedTextBox1.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then
            validInput = True

        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then
            validInput = True

        ElseIf MaskedTextBox1.Text.Trim = "" Then
            ' A blank date is allowed and means no bound on that side.
            boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox1.Focus()
            Return False
        End If

        If MaskedTextBox2.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then
            validInput = True

        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then
            validInput = True

        ElseIf MaskedTextBox2.Text.Trim = "" Then
            boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            MaskedTextBox2.Focus()
            Return False
        End If

    End Function
    ''' <summary>
    ''' Runs when focus leaves the box. Text that passes neither date check is cleared with a
    ''' message, while blank text is left alone so the From bound can stay open.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As System.Object, e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim dateValid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox1.Text.Replace("/", ""))) = True Then

        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(MaskedTextBox1.Text.Replace("/", "")) = True Then

        Else
            If MaskedTextBox1.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox1.Text = ""
                MaskedTextBox1.Focus()
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same check for the To box. Here the text is cleared after focus is requested, and the
    ''' outcome is the same.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As System.Object, e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim dateValid As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And dateValid.validateNewDateFormat((MaskedTextBox2.Text.Replace("/", ""))) = True Then

        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(MaskedTextBox2.Text.Replace("/", "")) = True Then

        Else
            If MaskedTextBox2.Text.Trim <> "" Then
                MessageBox.Show("Enter a Valid Date")
                MaskedTextBox2.Focus()
                MaskedTextBox2.Text = ""
                Exit Sub
            End If
        End If
    End Sub

    Private Sub txtPOSFrom_TextChanged(sender As Object, e As EventArgs) Handles txtPOSFrom.TextChanged

    End Sub

    Private Sub txtCashierFrom_TextChanged(sender As Object, e As EventArgs) Handles txtCashierFrom.TextChanged

    End Sub
End Class
