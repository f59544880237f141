' Produces an item price-list report from a filter form. The user picks an item code range, item
' classes, optional creation dates and flags, and the form runs a SQL query joining items, groups,
' barcodes and price-list rows, then shows the result in a Crystal Reports viewer. Double-clicking
' either code box opens an item lookup dialog and copies the chosen code and name back. The print
' handler builds the WHERE clause from the form's controls, fills a DataSet and binds it to a
' report chosen by the default language. On load every class is checked, so the class filter
' starts out covering all listed classes.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class frm_item_price_list_report

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Takes the code and name from the row selected in the lookup grid. If To is still empty it is
    ''' set to the same item, so one double-click gives a one-item range.
    ''' </summary>
    Private Sub txtAcc_CodeFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_from_item_code.DoubleClick
        Dim frm As New Items_HelpBarcode(True, Nothing, False)
        frm.Find_Item_Master = True
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog = DialogResult.OK Then
            If True Then
                txt_from_item_code.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
                from_item_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value

                If txt_to_item_code.Text = "" Then
                    txt_to_item_code.Text = txt_from_item_code.Text
                    to_item_name.Text = from_item_name.Text
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets only the To end of the range and leaves From as it is.
    ''' </summary>
    Private Sub txtAcc_CodeTo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_to_item_code.DoubleClick
        Dim frm As New Items_HelpBarcode(True, Nothing, False)
        frm.Find_Item_Master = True
        frm.BringToFront()
        frm.TXTFIND.Focus()
        If frm.ShowDialog = DialogResult.OK Then
            If True Then
                txt_to_item_code.Text = frm.DataGridView1.CurrentRow.Cells("code").Value
                to_item_name.Text = frm.DataGridView1.CurrentRow.Cells("name").Value

            End If
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try


            Dim con As SqlConnection = GetConnection(60)
            Dim sql_str As String = ""
            ' Empty code boxes become NULL on the server, so isnull(...) in the WHERE clause falls
            ' back to the row's own code and that end of the range is open. For example, From = ""
            ' and To = "A100" selects every code up to A100.
            sql_str = "if @from_item = '' set @from_item = null ;" & _
            "if @to_item = '' set @to_item = null ;"
            ' Because these are inner joins, an item appears only if it has a group, a barcode and
            ' a price-list detail row that matches both that barcode and its unit. The result has
            ' one row per barcode, unit and price list.
            sql_str += "SELECT     SC_MAST.code, SC_MAST.NAME, SC_MAST.DESCR, SC_GROUPS.NAME AS group_name, SC_MAST.AVG_COST, SC_MAST.ON_HAND, ISNULL(SC_MAST.active, 0) " & _
                       "                       AS active, SC_MAST.Stock_type,SC_MAST.taxHeaderID , ISNULL(SC_MAST.open_price, 0) AS open_price, SC_MAST.STND_COST, SC_BAR_CODE.Bar_code, " & _
                       "                       SC_BAR_CODE.uom AS barcode_unit, SO_sALES_DETAIL.AVG_COST AS bar_code_avg_cost, SO_sALES_DETAIL.CUR_PRICE AS barcode_sell_price, " & _
                       "                       SO_sALES_DETAIL.buy_price AS barcode_buy_price, SC_GROUPS.CODE AS group_code,  SC_MAST.saleable, " & _
                       "                       so_sales.name AS price_list_name ,so_sales.PRICE_CODE FROM         SC_GROUPS INNER JOIN " & _
                       "                       SC_MAST ON SC_GROUPS.CODE = SC_MAST.GROUP_A INNER JOIN " & _
                       "                       SC_BAR_CODE ON SC_MAST.code = SC_BAR_CODE.item_code INNER JOIN " & _
                       "                       SO_sALES_DETAIL ON SC_BAR_CODE.Bar_code = SO_sALES_DETAIL.barcode AND SC_BAR_CODE.uom = SO_sALES_DETAIL.unit INNER JOIN " & _
                       "                       so_sales ON SO_sALES_DETAIL.Price_Code = so_sales.PRICE_CODE  "

            sql_str += " where SC_MAST.code between isnull(@from_item,SC_MAST.code) And isnull(@to_item,SC_MAST.code) "
            ' The class list is written into the text as an IN list by Get_Selected_class. With no
            ' class checked the list is ('').
            sql_str += " And sc_mast.stock_type In " & Get_Selected_class()
            If chk_new_items.Checked = True Then
                ' The date condition is added only when this box is checked. The date parameters
                ' below are added in every case.
                sql_str += " And sc_mast.create_date between isnull(@from_date,sc_mast.create_date) And isnull(@to_date,sc_mast.create_date)"
            End If
            If chk_inactive.Checked = True Then
                sql_str += " And isnull(sc_mast.active,0) = 1 "
            End If
            If chk_open_price_items.Checked = True Then
                sql_str += " And isnull(sc_mast.open_price,0) = 1 "
            End If
            ' If neither saleable radio button is checked, no saleable condition is added.
            If rd_saleable.Checked = True Then
                sql_str += " And isnull(sc_mast.saleable,0) = 1 "
            End If
            If rd_none_saleable.Checked = True Then
                sql_str += " And isnull(sc_mast.saleable,0) = 0 "
            End If
            Dim cmd As New SqlCommand(sql_str, con)
            cmd.CommandType = CommandType.Text
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter(cmd)
            ' These names must match the @-names used in the SQL text built above.
            cmd.Parameters.AddWithValue("@from_item", txt_from_item_code.Text)
            cmd.Parameters.AddWithValue("@to_item", txt_to_item_code.Text)
            ' The range covers whole days, from the start of the From day to 23:59:59.997 of the To day.
            cmd.Parameters.AddWithValue("@from_date", Format(dt_from.Value, GlobalDatedFromat) & " 00:00:00.000")
            cmd.Parameters.AddWithValue("@to_date", Format(dt_to.Value, GlobalDatedFromat) & " 23:59:59.997")
            ' The report gets its rows from this DataSet, under the table name item_master.
            da.Fill(ds, "item_master")
            Dim frmt As New frmReports_Viewer
            Dim rpt As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim path As String
            ' Any language id other than 1 selects the _ar report; id 1 selects the _en report.
            If Not default_language_master_id = 1 Then
                path = mycon.con().Report_Path & "\rpt_item_master_ar.rpt"
                ' If a report file exists on the report path it is loaded; otherwise the compiled
                ' report class is used.
                If System.IO.File.Exists(path) Then
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_item_master_ar
                End If
            Else
                path = mycon.con().Report_Path & "\rpt_item_master_en.rpt"
                If System.IO.File.Exists(path) Then
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByDefault)
                Else
                    rpt = New rpt_item_master_en
                End If
            End If
            rpt.SetDataSource(ds)
            ' Passes the currency decimal setting and the group and barcode choices as report
            ' parameters, by these exact names.
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            rpt.SetParameterValue("pergroup", chk_group.Checked)
            rpt.SetParameterValue("barcode", rd_barcode.Checked)
            frmt.CrystalReportViewer1.ReportSource = rpt
            frmt.Show()
        Catch ex As Exception
            ' Any failure while querying or loading the report shows its message and opens no
            ' viewer.
            Dim mystring As String
            mystring = Convert.ToString(ex.Message)
            MsgBox(mystring, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a quoted, comma-separated list in parentheses from the checked class items. For
    ''' example, checked A and B give ('A','B'). myvalue starts as Nothing, so the first item opens
    ''' the parenthesis.
    ''' </summary>
    Function Get_Selected_class() As String
        Dim myvalue As String
        For Each i As String In lst_item_class.CheckedItems
            If IsNothing(myvalue) Then
                myvalue = "('" & i & "'"
            Else
                myvalue = myvalue & ",'" & i & "'"
            End If
        Next
        If IsNothing(myvalue) Then
            Return "('')"
        End If
        myvalue = myvalue & ")"
        Return myvalue
    End Function
    ''' <summary>
    ''' The master check box sets every class item to its own state, checked or unchecked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_item_class.CheckedChanged
        If sender.checked = True Then
            For i As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(i, CheckState.Checked)
            Next
        Else
            For i As Integer = 0 To lst_item_class.Items.Count - 1
                lst_item_class.SetItemCheckState(i, CheckState.Unchecked)
            Next
        End If
    End Sub
    Private Sub frmItemMaster_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting this raises CheckBox1_CheckedChanged, which checks every class item.
        chk_item_class.Checked = True
    End Sub
    Private Sub chk_new_items_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_new_items.CheckedChanged
        ' The date pickers can be used only while the new-items filter is on.
        pnl_new_item_date.Enabled = chk_new_items.Checked
    End Sub

    Private Sub txt_from_item_code_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_from_item_code.TextChanged

    End Sub
End Class
