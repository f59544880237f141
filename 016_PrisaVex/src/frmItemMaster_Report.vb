''' <summary>
''' A form for an item master report: the user picks a code range through a lookup dialog, item
''' classes, an optional creation-date window and several flags, and the form builds a filtered SQL
''' query over the item, group, barcode and price-list tables, fills a DataSet and shows it in a
''' Crystal report viewer. The two double-click handlers fill the code and name boxes that the
''' loaders later read as query parameters. btnPrint_Click picks one of two loaders by the format
''' combo index, and both loaders build the same query and load the same report. Get_Selected_class
''' turns the checked classes into the SQL IN list, and the Load handler sets the starting class
''' selection and report format.
''' </summary>
Public Class frmItemMaster_Report
    ''' <summary>
    ''' Only an OK result from the lookup dialog changes the form; the code and name are read from
    ''' the dialog grid's current row.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_from_item_code.DoubleClick
        Dim f As New Items_HelpBarcode(True, Nothing, False)
        f.Find_Item_Master = True
        f.BringToFront()
        f.TXTFIND.Focus()
        If f.ShowDialog() = DialogResult.OK Then
            txt_from_item_code.Text = f.DataGridView1.CurrentRow.Cells("code").Value
            from_item_name.Text = f.DataGridView1.CurrentRow.Cells("name").Value

            If txt_to_item_code.Text = "" Then 'if to_item is empty fill it with the selected from_item
                txt_to_item_code.Text = txt_from_item_code.Text
                to_item_name.Text = from_item_name.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the from-code handler, this one never copies its pick back into the from box, so an
    ''' empty from box stays empty and the range has no lower bound.
    ''' </summary>
    Private Sub txtAcc_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_to_item_code.DoubleClick
        Dim f As New Items_HelpBarcode(True, Nothing, False)
        f.Find_Item_Master = True
        f.BringToFront()
        f.TXTFIND.Focus()
        If f.ShowDialog() = DialogResult.OK Then
            txt_to_item_code.Text = f.DataGridView1.CurrentRow.Cells("code").Value
            to_item_name.Text = f.DataGridView1.CurrentRow.Cells("name").Value
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The query text is built first and the parameters are added afterwards. An empty code box
    ''' turns into NULL on the server, and the isnull in the where clause then compares the code
    ''' with itself, so that end of the range drops out. For example, from "A100" and an empty to
    ''' box gives code between 'A100' and SC_MAST.code, which keeps every code from A100 upward.
    ''' </summary>
    Sub load_retail_design()
        Try
            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)

            Dim SQLstring As String
            ' These statements run in the same batch before the SELECT and reassign the
            ' parameters, which is why an empty text box acts as "no bound".
            SQLstring = "if @from_item = '' set @from_item = null ;if @to_item = '' set @to_item = null ;"
            ' All the joins are inner joins, so an item appears only if it has a group, a barcode,
            ' a price-list detail that matches both the barcode and its unit, and a price list.
            ' The result has one row for each such barcode, unit and price-list combination, not
            ' one row per item.
            SQLstring &= "SELECT     SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_GROUPS.NAME AS group_name, SC_MAST.AVG_COST, SC_MAST.ON_HAND, ISNULL(SC_MAST.active, 0) " & _
                       "                       AS active, SC_MAST.Stock_type,SC_MAST.taxHeaderID , ISNULL(SC_MAST.open_price, 0) AS open_price, SC_MAST.STND_COST, SC_BAR_CODE.Bar_code, " & _
                       "                       SC_BAR_CODE.uom AS barcode_unit, SO_sALES_DETAIL.AVG_COST AS bar_code_avg_cost, SO_sALES_DETAIL.CUR_PRICE AS barcode_sell_price, " & _
                       "                       SO_sALES_DETAIL.buy_price AS barcode_buy_price, SC_GROUPS.CODE AS group_code,  SC_MAST.saleable, " & _
                       "                       so_sales.name AS price_list_name ,so_sales.PRICE_CODE FROM         SC_GROUPS INNER JOIN" & _
                       "                       SC_MAST ON SC_GROUPS.CODE = SC_MAST.GROUP_A INNER JOIN" & _
                       "                       SC_BAR_CODE ON SC_MAST.code = SC_BAR_CODE.item_code INNER JOIN" & _
                       "                       SO_sALES_DETAIL ON SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit INNER JOIN" & _
                       "                       so_sales ON SO_sALES_DETAIL.Price_Code = so_sales.PRICE_CODE "
            SQLstring &= " where SC_MAST.code between isnull(@from_item,SC_MAST.code) and isnull(@to_item,SC_MAST.code) "

            ' With no class checked, Get_Selected_class returns ('') so the IN clause is still
            ' valid SQL.
            SQLstring = SQLstring & " and sc_mast.stock_type in " & Get_Selected_class()
            If chk_new_items.Checked = True Then
                ' The date parameters are always sent as non-empty strings, so when this clause is
                ' present the date range always applies.
                SQLstring &= " and sc_mast.create_date between isnull(@from_date,sc_mast.create_date) and isnull(@to_date,sc_mast.create_date)"
            End If
            ' Checking chk_inactive keeps only rows whose active flag is 1, with NULL counted as
            ' 0.
            If chk_inactive.Checked = True Then
                SQLstring &= " and isnull(sc_mast.active,0) = 1 "
            End If
            If chk_open_price_items.Checked = True Then
                SQLstring &= " and isnull(sc_mast.open_price,0) = 1 "
            End If
            ' When neither saleable radio button is checked, no saleable filter is added.
            If rd_saleable.Checked Then
                SQLstring &= " and isnull(sc_mast.saleable,0) = 1 "
            End If
            If rd_none_saleable.Checked Then
                SQLstring &= " and isnull(sc_mast.saleable,0) = 0 "
            End If
            Dim cmd2 As New SqlClient.SqlCommand(SQLstring, con)
            cmd2.CommandType = CommandType.Text
            Dim DS As New DataSet
            Dim SDA As New SqlClient.SqlDataAdapter(cmd2)

            ' AddWithValue sends the raw box text as a string, so the item codes never become part
            ' of the SQL text.
            cmd2.Parameters.AddWithValue("@from_item", txt_from_item_code.Text)
            cmd2.Parameters.AddWithValue("@to_item", txt_to_item_code.Text)
            ' The dates are sent as text in the global date format, so the server must be able to
            ' parse that format. For example, both ends of one picked day give a span from
            ' 00:00:00.000 to 23:59:59.997.
            cmd2.Parameters.AddWithValue("@from_date", Format(dt_from.Value, Code.GlobalDatedFromat) & " 00:00:00.000")
            cmd2.Parameters.AddWithValue("@to_date", Format(dt_to.Value, Code.GlobalDatedFromat) & " 23:59:59.997")


            ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
            ' afterwards. The filled table is named item_master.
            SDA.Fill(DS, "item_master")

            Dim view As New frmReports_Viewer
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim report_path As String
            ' Any language id other than 1 selects the _ar layout, and 1 selects the _en layout. A
            ' .rpt file in the configured report folder is used before the compiled report class,
            ' so the layout on disk can be swapped without a rebuild.
            If Not Code.default_language_master_id = 1 Then
                report_path = mycon.con().Report_Path + "\rpt_item_master_ar.rpt"
                If System.IO.File.Exists(report_path) Then
                    rpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    ' The empty ReportDocument created above is replaced by the compiled report
                    ' class when no file is found.
                    rpt = New rpt_item_master_ar
                End If
            Else
                report_path = mycon.con().Report_Path + "\rpt_item_master_en.rpt"
                If System.IO.File.Exists(report_path) Then
                    rpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_item_master_en
                End If
            End If


            ' The parameters are set after the data source. They pass the currency decimal
            ' setting, whether to group the report, and whether the barcode radio button is
            ' checked.
            rpt.SetDataSource(DS)
            rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)
            rpt.SetParameterValue("pergroup", chk_group.Checked)
            rpt.SetParameterValue("barcode", rd_barcode.Checked)
            view.CrystalReportViewer1.ReportSource = rpt
            view.Show()
        Catch ex As Exception
            Code.MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' This loader builds the same query, sends the same parameters and selects the same report
    ''' files as load_retail_design. A change to the filter logic in one loader has to be made in
    ''' the other as well, or the two formats will return different rows.
    ''' </summary>
    Sub load_pharmcy_design()
        Try
            Dim con As SqlClient.SqlConnection = Code.GetConnection(60)

            Dim SQLstring As String
            SQLstring = "if @from_item = '' set @from_item = null ;if @to_item = '' set @to_item = null ;"
            SQLstring &= "SELECT     SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_GROUPS.NAME AS group_name, SC_MAST.AVG_COST, SC_MAST.ON_HAND, ISNULL(SC_MAST.active, 0) " & _
                       "                       AS active, SC_MAST.Stock_type, SC_MAST.taxHeaderID, ISNULL(SC_MAST.open_price, 0) AS open_price, SC_MAST.STND_COST, SC_BAR_CODE.Bar_code, " & _
                       "                       SC_BAR_CODE.uom AS barcode_unit, SO_sALES_DETAIL.AVG_COST AS bar_code_avg_cost, SO_sALES_DETAIL.CUR_PRICE AS barcode_sell_price, " & _
                       " SO_sALES_DETAIL.buy_price AS barcode_buy_price, SC_GROUPS.CODE AS group_code,  SC_MAST.saleable, " & _
                       "                       so_sales.name AS price_list_name ,so_sales.PRICE_CODE FROM         SC_GROUPS INNER JOIN" & _
                       "                       SC_MAST ON SC_GROUPS.CODE = SC_MAST.GROUP_A INNER JOIN" & _
                       "                       SC_BAR_CODE ON SC_MAST.code = SC_BAR_CODE.item_code INNER JOIN" & _
                       "                       SO_sALES_DETAIL ON SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit INNER JOIN" & _
                       "                       so_sales ON SO_sALES_DETAIL.Price_Code = so_sales.PRICE_CODE "
            SQLstring &= " where SC_MAST.code between isnull(@from_item,SC_MAST.code) and isnull(@to_item,SC_MAST.code) "

            SQLstring = SQLstring & " and sc_mast.stock_type in " & Get_Selected_class()
            If chk_new_items.Checked = True Then
                SQLstring &= " and sc_mast.create_date between isnull(@from_date,sc_mast.create_date) and isnull(@to_date,sc_mast.create_date)"
            End If
            If chk_inactive.Checked = True Then
                SQLstring &= " and isnull(sc_mast.active,0) = 1 "
            End If
            If chk_open_price_items.Checked = True Then
                SQLstring &= " and isnull(sc_mast.open_price,0) = 1 "
            End If
            If rd_saleable.Checked Then
                SQLstring &= " and isnull(sc_mast.saleable,0) = 1 "
            End If
            If rd_none_saleable.Checked Then
                SQLstring &= " and isnull(sc_mast.saleable,0) = 0 "
            End If
            Dim cmd2 As New SqlClient.SqlCommand(SQLstring, con)
            cmd2.CommandType = CommandType.Text
            Dim DS As New DataSet
            Dim SDA As New SqlClient.SqlDataAdapter(cmd2)

            cmd2.Parameters.AddWithValue("@from_item", txt_from_item_code.Text)
            cmd2.Parameters.AddWithValue("@to_item", txt_to_item_code.Text)
            cmd2.Parameters.AddWithValue("@from_date", Format(dt_from.Value, Code.GlobalDatedFromat) & " 00:00:00.000")
            cmd2.Parameters.AddWithValue("@to_date", Format(dt_to.Value, Code.GlobalDatedFromat) & " 23:59:59.997")


            SDA.Fill(DS, "item_master")

            Dim view As New frmReports_Viewer
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument

            Dim report_path As String
            If Not Code.default_language_master_id = 1 Then
                report_path = mycon.con().Report_Path + "\rpt_item_master_ar.rpt"
                If System.IO.File.Exists(report_path) Then
                    rpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_item_master_ar
                End If
            Else
                report_path = mycon.con().Report_Path + "\rpt_item_master_en.rpt"
                If System.IO.File.Exists(report_path) Then
                    rpt.Load(report_path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_item_master_en
                End If
            End If


            rpt.SetDataSource(DS)
            rpt.SetParameterValue("curr", Code.Default_Currency_Decimal)
            rpt.SetParameterValue("pergroup", chk_group.Checked)
            rpt.SetParameterValue("barcode", rd_barcode.Checked)
            view.CrystalReportViewer1.ReportSource = rpt
            view.Show()
        Catch ex As Exception
            Code.MsgBox(Convert.ToString(ex.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Index 0 runs the retail loader and index 1 the pharmacy loader. Any other index, such as
        ' -1 when nothing is selected, does nothing.
        Select Case cmb_report_format.SelectedIndex
            Case 0
                load_retail_design()
            Case 1
                load_pharmcy_design()
        End Select
    End Sub

    ''' <summary>
    ''' result starts as Nothing, and IsNothing marks the first checked item, which opens the
    ''' parenthesis. Single quotes are doubled so each class is a valid SQL literal. For example,
    ''' the checked items A and O'B give ('A','O''B').
    ''' </summary>
    Function Get_Selected_class() As String
        Dim result As String
        For Each str As String In lst_item_class.CheckedItems
            If IsNothing(result) Then
                result = "('" & Replace(str, "'", "''") & "'"
            Else
                result = result & ",'" & Replace(str, "'", "''") & "'"
            End If
        Next

        If IsNothing(result) Then Return "('')"

        result &= ")"
        Return result
    End Function
    ''' <summary>
    ''' The sender's Checked value sets every class in the list to checked or every class to
    ''' unchecked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_item_class.CheckedChanged
        If sender.checked = True Then
            For u As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(u, CheckState.Checked)
            Next
        Else
            For u As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(u, CheckState.Unchecked)
            Next
        End If
    End Sub

    Private Sub frmItemMaster_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This checks every class through CheckBox1_CheckedChanged only if the box was not already
        ' checked, because that event fires only when the value changes.
        chk_item_class.Checked = True

        ' Business type 7 starts on format index 1, the pharmacy loader. Every other type starts
        ' on index 0.
        Select Case Code.Business_type
            Case 7
                cmb_report_format.SelectedIndex = 1
            Case Else
                cmb_report_format.SelectedIndex = 0

        End Select
    End Sub

    Private Sub chk_new_items_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_new_items.CheckedChanged
        ' The date panel is enabled only while the same checkbox that adds the create_date filter
        ' in the loaders is checked.
        pnl_new_item_date.Enabled = chk_new_items.Checked
    End Sub

    Private Sub txt_from_item_code_TextChanged(sender As Object, e As EventArgs) Handles txt_from_item_code.TextChanged

    End Sub
End Class
