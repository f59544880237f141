' Builds and shows a daily price-change report from filters for a date range, an item code range
' and an item group. The print handler calls validInput first, which sets the boolDate flags.
' setDateTime1 and setDateTime2 then parse the date boxes into dDateF1 and dDateF2. The query from
' get_sql_query runs with blank filters passed as empty strings, fills a two-table DataSet and
' binds it to a Crystal report picked by CheckBox1 and the language id. Double-click pickers fill
' code and description boxes, and the TextChanged handlers clear a description when its code is
' emptied.
Imports System.Globalization
Imports PrisaVex.Code

Public Class frmDailyPriceChange_Report
    ''' <summary>
    ''' Disposes the form instead of hiding it, so this instance cannot be shown again after Button2
    ''' is pressed.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Day, month and year pieces of the "from" box, joined into sDate1 as day/month/year text
    ''' before parsing. Only setDateTime1 writes them.
    ''' </summary>
    Dim dd1 As String
    Dim mm1 As String
    Dim yy1 As String
    Dim sDate1 As String
    ''' <summary>
    ''' Same pieces for the "to" box, written only by setDateTime2.
    ''' </summary>
    Dim dd2 As String
    Dim mm2 As String
    Dim yy2 As String
    Dim sDate2 As String
    ''' <summary>
    ''' Parsed dates used only as report caption parameters. They are set only when the matching
    ''' setDateTime ran, and otherwise keep their earlier value.
    ''' </summary>
    Dim dDateF1 As Date
    Dim dDateF2 As Date
    ''' <summary>
    ''' validInput sets these flags, and False means the box was blank. The print handler reads them
    ''' to skip parsing an empty box.
    ''' </summary>
    Dim boolDate1 As Boolean = False
    Dim boolDate2 As Boolean = False
    ''' <summary>
    ''' Culture for every Date.Parse of the rebuilt day/month/year strings, so parsing does not
    ''' depend on the machine's current culture.
    ''' </summary>
    Dim Format1 As CultureInfo = DateCultureHelper.EnglishGregorianCulture

    Public Function get_sql_query() As String
        ' strQuery starts as Nothing, and VB's & treats Nothing as an empty string, so the first
        ' append needs no initialisation.
        Dim strQuery As String
        strQuery = strQuery & "if @groupf = '' set @groupf = null ;"
        strQuery = strQuery & "if @DateFrom='' set @DateFrom=null;  if @DateTo='' set @DateTo= null  ; if @ItemFrom='' set @ItemFrom=null ; if @ItemTo='' set @ItemTo=null ;"
        ' Every join is INNER, so a price change is dropped if its item, group, user or a
        ' sales-detail row with the same unit and item code is missing. It repeats once for each
        ' matching sales-detail row.
        strQuery = strQuery & "SELECT        Price_History.code, Price_History.unit, Price_History.old_cost, Price_History.new_cost, Price_History.old_price, Price_History.new_price, Price_History.ttime, Price_History.change_date, " & _
                              "                          Price_History.old_buy_price, Price_History.new_buy_price, SC_MAST.GROUP_A, so_sales_detail.Factor, Price_History.usr, UserMast.User_Id, SC_GROUPS.NAME, SC_MAST.Name as DESCR, UserMast.User_Name, " & _
                              "                          SC_GROUPS.PARENT_KEY, SC_MAST.SUPP_CODE FROM            dbo.Price_History AS Price_History INNER JOIN" & _
                              "                          dbo.SC_GROUPS AS SC_GROUPS INNER JOIN" & _
                              "                          dbo.SC_MAST AS SC_MAST ON SC_GROUPS.CODE = SC_MAST.GROUP_A ON Price_History.code = SC_MAST.code INNER JOIN" & _
                              "                          dbo.UserMast AS UserMast ON Price_History.usr = UserMast.User_Id INNER JOIN" & _
                              "                          dbo.SO_sALES_DETAIL AS so_sales_detail ON Price_History.unit = so_sales_detail.unit AND Price_History.code = so_sales_detail.item_code  " & vbTab & vbTab & vbTab & vbTab & vbTab

        ' convert(datetime, @DateFrom) reads the text the print handler formatted with
        ' GlobalDatedFromat.
        strQuery = strQuery & " where" & _
                    "                  ( Price_History.change_date        between" & _
                    "             isnull(convert(datetime,@DateFrom), Price_History.change_date)         " & _
                    "and             isnull(convert(datetime,@DateTo), Price_History.change_date) )"
        ' A blank item bound becomes NULL and falls back to the row's code. Filling only
        ' txtItemFrom therefore leaves the range open above.
        strQuery = strQuery & "      and (Price_History.code between  isnull(@ItemFrom,Price_History.code)  and isnull(@ItemTo,Price_History.code))   "

        ' Matches the item's group code exactly, and PARENT_KEY is selected but plays no part in
        ' filtering.
        strQuery = strQuery & " and GROUP_A = isnull(@groupf,GROUP_A ) ;"
        ' Second result set, which lands at myDataSet.Tables(1) and is bound to the report's
        ' company_master table.
        strQuery = strQuery & "select * from company_master;"
        Return strQuery
    End Function
    ''' <summary>
    ''' Order is fixed: validation sets the flags, the dates are parsed, the query is filled, and
    ''' then a report is loaded, bound and shown in a new viewer window.
    ''' </summary>
    Private Sub ptnPrint_Click(sender As System.Object, e As System.EventArgs) Handles ptnPrint.Click
        Try
            ' validInput shows its own message on a bad date and returns False, and then nothing
            ' else runs.
            If validInput() = True Then
                If boolDate1 = True Then
                    setDateTime1()
                End If
                If boolDate2 = True Then
                    setDateTime2()
                End If
                ' SqlDataAdapter.Fill opens a closed connection itself and closes it again
                ' afterwards, so it is not opened here.
                Dim mySqlConnection As SqlClient.SqlConnection = GetConnection(60)
                Dim rptCommand As New SqlClient.SqlCommand(get_sql_query(), mySqlConnection)
                rptCommand.CommandType = CommandType.Text

                'MaskBox_Rep
                If IsDate(Me.MaskedTextBox1.Text) Then
                    ' A box that IsDate accepts is sent as text in GlobalDatedFromat. Anything
                    ' else goes as "", which the batch turns into NULL, meaning no lower date
                    ' bound.
                    rptCommand.Parameters.AddWithValue("@DateFrom", Format(CDate(Me.MaskedTextBox1.Text), GlobalDatedFromat))

                Else
                    rptCommand.Parameters.AddWithValue("@DateFrom", "")

                End If
                'MaskBox_Rep
                If IsDate(Me.MaskedTextBox2.Text) Then
                    rptCommand.Parameters.AddWithValue("@DateTo", Format(CDate(Me.MaskedTextBox2.Text), GlobalDatedFromat))

                Else
                    rptCommand.Parameters.AddWithValue("@DateTo", "")

                End If


                ' Item codes go as typed, and an empty box becomes NULL in the batch.
                rptCommand.Parameters.AddWithValue("@ItemFrom", txtItemFrom.Text)
                rptCommand.Parameters.AddWithValue("@ItemTo", txtItemTo.Text)
                rptCommand.Parameters.AddWithValue("@suppF", TextBox1.Text)
                ' Group code taken from TextBox18, which the group picker fills with the tree
                ' node's Name.
                rptCommand.Parameters.AddWithValue("@groupf", TextBox18.Text)
                rptCommand.Parameters.AddWithValue("@suppt", TextBox5.Text)

                Dim mySqlDataAdapter As New SqlClient.SqlDataAdapter
                Dim myDataSet As New DataSet

                mySqlDataAdapter.SelectCommand = rptCommand
                ' Fill gives the first result set this name and the second a generated one, so the
                ' company table is reached by index 1 below.
                mySqlDataAdapter.Fill(myDataSet, "vw_DailyPriceChange__Report")
                Dim objfrmReports_Viewer As New frmReports_Viewer
                objfrmReports_Viewer.Text = Me.Text
                ' Checked selects the "withoutcost" layouts, and unchecked the full layouts. In
                ' both cases a language id other than 1 picks the _ar file and 1 picks _en.
                If CheckBox1.Checked = True Then
                    Dim MyReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument()
                    Dim reportPath As String
                    If default_language_master_id <> 1 Then
                        reportPath = mycon.con.Report_Path & "\DailyPriceChange_Reportwithoutcost_ar.rpt"
                        ' A .rpt file found under Report_Path overrides the compiled-in report
                        ' class, so a layout can be replaced on disk without rebuilding.
                        If System.IO.File.Exists(reportPath) Then
                            MyReport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            MyReport = New DailyPriceChange_Reportwithoutcost_ar()
                        End If

                    Else
                        reportPath = mycon.con.Report_Path & "\DailyPriceChange_Reportwithoutcost_en.rpt"
                        If System.IO.File.Exists(reportPath) Then
                            MyReport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            MyReport = New DailyPriceChange_Reportwithoutcost_en()
                        End If

                    End If
                    ' These table names must exist in the loaded report, or Tables(...) throws and
                    ' the catch below shows the message.
                    MyReport.Database.Tables("vw_DailyPriceChange__Report").SetDataSource(myDataSet.Tables("vw_DailyPriceChange__Report"))
                    MyReport.Database.Tables("company_master").SetDataSource(myDataSet.Tables(1))

                    ' Parameters 0 and 1 are addressed by position and carry the date captions. A
                    ' blank box gets a single space, and dDateF1 is read only when the box was
                    ' non-blank, which is when setDateTime1 ran.
                    If (Me.MaskedTextBox1.Text.Trim <> "") Then
                        MyReport.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                    Else
                        MyReport.SetParameterValue(0, " ")
                    End If
                    If (Me.MaskedTextBox2.Text.Trim <> "") Then
                        MyReport.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                    Else
                        MyReport.SetParameterValue(1, " ")

                    End If

                    ' "curr" receives Default_Currency_Decimal, and "lang" the code of the active
                    ' language.
                    MyReport.SetParameterValue("curr", Default_Currency_Decimal)

                    If default_language_master_id <> 1 Then
                        MyReport.SetParameterValue("lang", "ar")
                    Else
                        MyReport.SetParameterValue("lang", "en")
                    End If

                    objfrmReports_Viewer.CrystalReportViewer1.ReportSource = MyReport
                    objfrmReports_Viewer.Show()
                Else
                    ' Same loading and binding as above, with the full layouts. The parameters are
                    ' set in a different order, which does not change the result because each is
                    ' set by name or index.
                    Dim MyReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument()

                    Dim reportPath As String
                    If default_language_master_id <> 1 Then
                        reportPath = mycon.con.Report_Path & "\DailyPriceChange_Report_ar.rpt"
                        If System.IO.File.Exists(reportPath) Then
                            MyReport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            MyReport = New DailyPriceChange_Report_ar()
                        End If

                    Else
                        reportPath = mycon.con.Report_Path & "\DailyPriceChange_Report_en.rpt"
                        If System.IO.File.Exists(reportPath) Then
                            MyReport.Load(reportPath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                        Else
                            MyReport = New DailyPriceChange_Report_en()
                        End If
                    End If

                    MyReport.Database.Tables("vw_DailyPriceChange__Report").SetDataSource(myDataSet.Tables("vw_DailyPriceChange__Report"))
                    MyReport.Database.Tables("company_master").SetDataSource(myDataSet.Tables(1))
                    MyReport.SetParameterValue("curr", Default_Currency_Decimal)

                    If default_language_master_id <> 1 Then
                        MyReport.SetParameterValue("lang", "ar")
                    Else
                        MyReport.SetParameterValue("lang", "en")
                    End If

                    If (Me.MaskedTextBox1.Text.Trim <> "") Then

                        MyReport.SetParameterValue(0, DateCultureHelper.FormatDisplay(dDateF1))
                    Else
                        MyReport.SetParameterValue(0, " ")
                    End If
                    If (Me.MaskedTextBox2.Text.Trim <> "") Then
                        MyReport.SetParameterValue(1, DateCultureHelper.FormatDisplay(dDateF2))
                    Else
                        MyReport.SetParameterValue(1, " ")

                    End If


                    objfrmReports_Viewer.CrystalReportViewer1.ReportSource = MyReport
                    objfrmReports_Viewer.Show()
                End If

            End If
        Catch ex As Exception
            ' Any failure lands here and is shown as a message box, with the form left open: a
            ' parse error in setDateTime, a SQL error or a report load error.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On OK copies the picked item's code and name. If the "to" box is empty it copies them there
    ''' too, so one pick reports a single item.
    ''' </summary>
    Private Sub txtItemFrom_DoubleClick(sender As Object, e As System.EventArgs) Handles txtItemFrom.DoubleClick
        Dim frm As New Items_HelpBarcode(True, Nothing, False)
        frm.Find_Item_Master = True
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtItemFrom.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
            txtItemDesc_From.Text = frm.DataGridView1.CurrentRow.Cells("name").Value
            If txtItemTo.Text = "" Then
                txtItemTo.Text = txtItemFrom.Text
                txtItemDesc_To.Text = txtItemDesc_From.Text
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets only the upper bound and leaves txtItemFrom untouched.
    ''' </summary>
    Private Sub txtItemTo_DoubleClick(sender As Object, e As System.EventArgs) Handles txtItemTo.DoubleClick
        Dim frm As New Items_HelpBarcode(True, Nothing, False)
        frm.Find_Item_Master = True
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtItemTo.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
            txtItemDesc_To.Text = frm.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub

    ''' <summary>
    ''' Clears both date boxes so a new form starts with no date filter.
    ''' </summary>
    Private Sub frmDailyPriceChange_Report_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        MaskedTextBox1.Text = ""
        MaskedTextBox2.Text = ""
    End Sub

    ''' <summary>
    ''' Chooses a split by length. 6 means ddmmyy, 8 without "/" means ddmmyyyy, 8 with "/" means
    ''' dd/mm/yy, and 10 with "/" means dd/mm/yyyy. Example: "05/03/2024" gives dd "05", mm "03" and
    ''' yy "2024", parsed as "05/03/2024" with Format1. Any other text goes through CDate in the
    ''' current culture and is rebuilt from Day, Month and Year without leading zeros, such as
    ''' "5/3/2024". Unparseable text throws to the print handler's catch.
    ''' </summary>
    Private Sub setDateTime1()
        Dim dsd As Date
        sDate1 = ""
        If Me.MaskedTextBox1.Text.Length = 6 Then
            Me.dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            Me.mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            Me.yy1 = MaskedTextBox1.Text.Substring(4, 2)
            Me.sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 8 And Me.MaskedTextBox1.Text.IndexOf("/") < 0 Then
            Me.dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            Me.mm1 = MaskedTextBox1.Text.Trim.Substring(2, 2)
            Me.yy1 = MaskedTextBox1.Text.Substring(4, 4)
            Me.sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 8 And Me.MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            Me.dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            Me.mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            Me.yy1 = MaskedTextBox1.Text.Substring(6, 2)
            Me.sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, DateTimeStyles.None)
        ElseIf Me.MaskedTextBox1.Text.Length = 10 And Me.MaskedTextBox1.Text.IndexOf("/") >= 0 Then
            Me.dd1 = MaskedTextBox1.Text.Trim.Substring(0, 2)
            Me.mm1 = MaskedTextBox1.Text.Trim.Substring(3, 2)
            Me.yy1 = MaskedTextBox1.Text.Substring(6, 4)
            Me.sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, DateTimeStyles.None)
        Else
            dsd = CDate(Format(CDate(Me.MaskedTextBox1.Text), GlobalDatedFromat))
            Me.dd1 = dsd.Day
            Me.mm1 = dsd.Month
            Me.yy1 = dsd.Year
            Me.sDate1 = dd1 & "/" & mm1 & "/" & yy1
            dDateF1 = Date.Parse(sDate1, Format1, DateTimeStyles.None)
        End If

    End Sub
   
    ''' <summary>
    ''' Mirror of setDateTime1 for MaskedTextBox2, writing dd2, mm2, yy2, sDate2 and dDateF2.
    ''' </summary>
    Private Sub setDateTime2()
        Dim dsd As Date
        sDate2 = ""
        If Me.MaskedTextBox2.Text.Length = 6 Then
            Me.dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            Me.mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            Me.yy2 = MaskedTextBox2.Text.Substring(4, 2)
            Me.sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 8 And Me.MaskedTextBox2.Text.IndexOf("/") < 0 Then
            Me.dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            Me.mm2 = MaskedTextBox2.Text.Trim.Substring(2, 2)
            Me.yy2 = MaskedTextBox2.Text.Substring(4, 4)
            Me.sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 8 And Me.MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            Me.dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            Me.mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            Me.yy2 = MaskedTextBox2.Text.Substring(6, 2)
            Me.sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, DateTimeStyles.None)
        ElseIf Me.MaskedTextBox2.Text.Length = 10 And Me.MaskedTextBox2.Text.IndexOf("/") >= 0 Then
            Me.dd2 = MaskedTextBox2.Text.Trim.Substring(0, 2)
            Me.mm2 = MaskedTextBox2.Text.Trim.Substring(3, 2)
            Me.yy2 = MaskedTextBox2.Text.Substring(6, 4)
            Me.sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, DateTimeStyles.None)
        Else
            dsd = CDate(Format(CDate(Me.MaskedTextBox2.Text), GlobalDatedFromat))
            Me.dd2 = dsd.Day
            Me.mm2 = dsd.Month
            Me.yy2 = dsd.Year
            Me.sDate2 = dd2 & "/" & mm2 & "/" & yy2
            dDateF2 = Date.Parse(sDate2, Format1, DateTimeStyles.None)
        End If
    End Sub
  
    ''' <summary>
    ''' A box passes if validateNewDateFormat or IsDate accepts its text with the slashes removed. A
    ''' blank box passes with its flag cleared. A bad "from" box returns False at once. A bad "to"
    ''' box still reaches the final return, but boolvalue is False by then.
    ''' </summary>
    Function validInput() As Boolean
        Dim isValid As New isValidDate

        Dim boolvalue As Boolean = True
        Me.boolDate1 = True
        Me.boolDate2 = True
        If MaskedTextBox1.Text.Trim <> "" And isValid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then
            boolvalue = True
        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", "")) Then
            boolvalue = True
        ElseIf MaskedTextBox1.Text.Trim = "" Then
            Me.boolDate1 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Focus()
            boolvalue = False
            Return boolvalue
        End If

        If MaskedTextBox2.Text.Trim <> "" And isValid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then
            boolvalue = True
        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", "")) Then
            boolvalue = True
        ElseIf MaskedTextBox2.Text.Trim = "" Then
            Me.boolDate2 = False
        Else
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            boolvalue = False
        End If

        Return boolvalue
    End Function

    ''' <summary>
    ''' Runs when focus leaves the box. Blank text is allowed silently, and text that fails both
    ''' checks is cleared after a message.
    ''' </summary>
    Private Sub MaskedTextBox1_Validated(sender As Object, e As System.EventArgs) Handles MaskedTextBox1.Validated
        Dim isValid As New isValidDate
        If MaskedTextBox1.Text.Trim <> "" And isValid.validateNewDateFormat(MaskedTextBox1.Text.Replace("/", "")) = True Then

        ElseIf MaskedTextBox1.Text.Trim <> "" And IsDate(Me.MaskedTextBox1.Text.Replace("/", "")) Then

        ElseIf MaskedTextBox1.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox1.Text = ""
            Me.MaskedTextBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same check for the "to" box, which focuses before clearing instead of after.
    ''' </summary>
    Private Sub MaskedTextBox2_Validated(sender As Object, e As System.EventArgs) Handles MaskedTextBox2.Validated
        Dim isValid As New isValidDate
        If MaskedTextBox2.Text.Trim <> "" And isValid.validateNewDateFormat(MaskedTextBox2.Text.Replace("/", "")) = True Then

        ElseIf MaskedTextBox2.Text.Trim <> "" And IsDate(Me.MaskedTextBox2.Text.Replace("/", "")) Then

        ElseIf MaskedTextBox2.Text.Trim <> "" Then
            MessageBox.Show("Enter a Valid Date")
            Me.MaskedTextBox2.Focus()
            Me.MaskedTextBox2.Text = ""
        End If

    End Sub

    Private Sub TextBox18_DoubleClick(sender As Object, e As System.EventArgs) Handles TextBox18.DoubleClick
        Dim frm As New frm_select_item_group
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBox18.Text = frm.TreeView1.SelectedNode.Name
            TextBox4.Text = frm.TreeView1.SelectedNode.Text
        End If
    End Sub

    ''' <summary>
    ''' All_Help reads its table, columns, filter and order from these shared variables, so they are
    ''' assigned before ShowDialog. Cells(0) and Cells(1) follow the "code,name" column order.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(sender As Object, e As System.EventArgs) Handles TextBox1.DoubleClick
        Dim h As New All_Help
        clname = "code,name"
        tab_name = "dbo.vw_supplier_party"
        CLWHERE = ""
        clorder = "NAME"
        clcode = "CODE"
        clbname = "NAME"
        If h.ShowDialog = Windows.Forms.DialogResult.OK Then


            Me.TextBox1.Text = h.DataGridView1.CurrentRow.Cells(0).Value
            Me.TextBox2.Text = h.DataGridView1.CurrentRow.Cells(1).Value

        End If
    End Sub

    ''' <summary>
    ''' Same lookup over the sales_man table, writing code and name to TextBox5 and TextBox3.
    ''' </summary>
    Private Sub TextBox5_DoubleClick(sender As Object, e As System.EventArgs) Handles TextBox5.DoubleClick
        Dim h As New All_Help
        clname = "code,name"
        tab_name = "sales_man"
        CLWHERE = ""
        clorder = "NAME"
        clcode = "CODE"
        clbname = "NAME"
        If h.ShowDialog = Windows.Forms.DialogResult.OK Then


            Me.TextBox5.Text = h.DataGridView1.CurrentRow.Cells(0).Value
            Me.TextBox3.Text = h.DataGridView1.CurrentRow.Cells(1).Value

        End If
    End Sub

    Private Sub txtItemFrom_DragDrop(sender As System.Object, e As System.Windows.Forms.DragEventArgs) Handles txtItemFrom.DragDrop

    End Sub

    ''' <summary>
    ''' Clearing an item code also clears its description, so a stale name never sits beside an
    ''' empty code.
    ''' </summary>
    Private Sub txtItemFrom_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtItemFrom.TextChanged
        If txtItemFrom.Text = "" Then
            txtItemDesc_From.Text = ""
        End If
    End Sub

    Private Sub txtItemTo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtItemTo.TextChanged
        If txtItemTo.Text = "" Then
            txtItemDesc_To.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Clearing the group code clears its caption in TextBox4 as well.
    ''' </summary>
    Private Sub TextBox18_TextChanged(sender As Object, e As System.EventArgs) Handles TextBox18.TextChanged
        If TextBox18.Text = "" Then
            TextBox4.Text = ""
        End If
    End Sub
  
End Class
