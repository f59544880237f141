' Builds back-order reports for purchase orders. The form collects optional supplier, customer and
' item codes through lookup dialogs, and the chosen report type picks one of four loaders. Each
' loader runs the same query (Get_PO_Wise_SQL through Get_PO_Wise_Command) and fills an in-memory
' DataSet with the outstanding PO lines and the company master. It then closes the connection and
' binds both tables to a Crystal report. The report file is chosen from the configured report
' folder by language, falling back to a compiled English report when the file is absent. The text
' boxes are read when the query is built, so their contents at click time decide the filter.
Imports System.IO
Public Class frm_back_order
    ''' <summary>
    ''' Member names double as the combo box entries: the Load handler adds each name as text and
    ''' Button1_Click parses the selected text back. Renaming a member therefore changes what users
    ''' see, and both ends stay consistent only because they use the same enum.
    ''' </summary>
    Enum ReportType
        Back_Order_PO_Wise
        Back_Order_PO_Wise_Summary
        Back_Order_Supplier_Wise
        Back_Order_Customer_Wise
        Back_Order_Total_Value
    End Enum
    ''' <summary>
    ''' Returns SQL for purchase-order lines still awaiting delivery, each joined to its header,
    ''' item master row and currency, plus the sales order it came from when there is one. The right
    ''' outer join keeps PO lines whose from_doc_ref matches no sales order; their customer columns
    ''' come back null.
    ''' </summary>
    Public Function Get_PO_Wise_SQL() As String
        ' Blank parameters are turned into null first. Each isnull(@x, column) test below then
        ' falls back to comparing the column with itself, and that test stops filtering.
        Dim SQL As String = "if @docf = '' set @docf = null ;if @doct = '' set @doct  = null;if @datef  = '' set @datef  = null;if @datet  = '' set @datet  =null;if @supf  = '' set @supf  = null;"
        SQL += "if @custf  = '' set @custf  = null;"
        SQL += "SELECT        ISNULL(PO_PO_DETAIL.Order_Qty, 0) AS order_qty, ISNULL(PO_PO_DETAIL.received_qty, 0) AS received_qty, ISNULL(PO_PO_DETAIL.reserved, 0) AS reserved, PO_PO_HEADER.BASE_AMT, " &
                     "                          PO_PO_DETAIL.ITEM_PRICE, PO_PO_DETAIL.vat_amt AS tran_vat, PO_PO_HEADER.status, PO_PO_HEADER.MOBILE, PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_QTY, PO_PO_DETAIL.ITEM_UNIT, " &
                     "                          PO_PO_DETAIL.ITEM_FACTOR, PO_PO_DETAIL.DISC_AMT AS Detail_DISC_AMT, PO_PO_DETAIL.FOR_TOT_AMT, PO_PO_DETAIL.ITEM_PRICE_FOR, PO_PO_HEADER.DOC_REF, PO_PO_HEADER.DOC_DATE, " &
                     "                          PO_PO_HEADER.SUPP_CODE, PO_PO_HEADER.TEL, PO_PO_HEADER.SUPP_Date, PO_PO_HEADER.DUEDATE, PO_PO_HEADER.TRAN_AMT, PO_PO_HEADER.locn_code, " &
                     "                          PO_PO_HEADER.DISC_AMT AS Header_DISC_AMT, PO_PO_HEADER.SUPP_NAME, PO_PO_HEADER.Fax, " &
                     " '' as CATALOGE_NO, PO_PO_HEADER.SUPP_ref, PO_PO_DETAIL.ITEM_DESCR AS descr, " &
                     "                          PO_PO_HEADER.CURR, Curr_Master.Name, PO_PO_HEADER.RATE, Curr_Master.curr_digit, PO_PO_HEADER.Loc_curr, PO_PO_DETAIL.barcode, PO_PO_DETAIL.comment, PO_PO_HEADER.ANAL1, " &
                     "                          PO_PO_HEADER.deliver_method, PO_PO_HEADER.freight_by, PO_PO_HEADER.freight_detail, SO_SO_HEADER.CUST_CODE, SO_SO_HEADER.CUST_NAME, PO_PO_HEADER.DOC_TYPE " &
                     "FROM            SO_SO_HEADER RIGHT OUTER JOIN " &
                     "                         PO_PO_DETAIL AS PO_PO_DETAIL INNER JOIN " &
                     "                         PO_PO_HEADER AS PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF INNER JOIN " &
                     "                         SC_MAST AS SC_MAST ON PO_PO_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN " &
                     "                         Curr_Master ON PO_PO_HEADER.CURR = Curr_Master.Code ON SO_SO_HEADER.DOC_REF = PO_PO_DETAIL.from_doc_ref " &
                     " "
        SQL += " where (PO_PO_HEADER.doc_type='PO') "
        SQL += " and  (PO_PO_HEADER.supp_code  =    isnull(@supf,PO_PO_HEADER.supp_code)  )"
        ' A null status counts as 'O', so only headers explicitly marked 'P' qualify.
        SQL += " and  (isnull(PO_PO_HEADER.status,'O') = 'P')"

        ' Keeps only lines with quantity outstanding, treating missing quantities as zero. A line
        ' ordered 10 and received 4 stays in, and one ordered 10 and received 10 drops out. A line
        ' with no order quantity becomes 0 and is excluded by the second test.
        SQL += "   and  isnull(PO_PO_DETAIL.order_qty,0) <> isnull(PO_PO_DETAIL.received_qty,0) and isnull(PO_PO_DETAIL.order_qty,0) > 0 "


        ' The customer and item conditions are appended only when their boxes hold text. With a
        ' customer filter, PO lines without a linked sales order have a null CUST_CODE. They are
        ' dropped because a comparison with null is not true.
        If txt_cust_code.Text <> "" Then SQL += " and  (SO_SO_HEADER.CUST_CODE  =    isnull(@custf,SO_SO_HEADER.CUST_CODE) )"
        ' @itemf is always supplied as a parameter but is referenced only when this clause is
        ' present; SQL Server accepts parameters the command text never uses.
        If txt_item_code.Text <> "" Then SQL += " and  (PO_PO_DETAIL.ITEM_CODE  =    @itemf )"
        Return SQL
    End Function
    ''' <summary>
    ''' The query of Get_PO_Wise_SQL on mycon, with the parameters that the four reports share.
    ''' </summary>
    Private Function Get_PO_Wise_Command(ByVal mycon As SqlClient.SqlConnection) As SqlClient.SqlCommand
        Dim mycommand As New SqlClient.SqlCommand(Get_PO_Wise_SQL(), mycon)
        mycommand.CommandType = CommandType.Text
        ' Date and document range values are sent blank, which the SQL prefix converts to null.
        mycommand.Parameters.AddWithValue("@datef", "")
        mycommand.Parameters.AddWithValue("@datet", "")
        mycommand.Parameters.AddWithValue("@docf", "")
        mycommand.Parameters.AddWithValue("@doct", "")
        ' Supplier, item and customer values come straight from the text boxes, so the filters
        ' reflect their contents when the report is requested. A blank supplier box becomes null
        ' and matches every supplier.
        mycommand.Parameters.AddWithValue("@supf", txt_supp_code.Text)
        mycommand.Parameters.AddWithValue("@itemf", txt_item_code.Text)
        mycommand.Parameters.AddWithValue("@custf", txt_cust_code.Text)
        mycommand.Parameters.AddWithValue("@type", 0)
        Return mycommand
    End Function
    ''' <summary>
    ''' Shows the detailed PO-wise back-order report. Both queries run on one connection, and the
    ''' report is then built from the DataSet alone, so the connection can be closed before the
    ''' viewer opens.
    ''' </summary>
    Public Sub Load_PO_Wise()
        Try

            Dim mycon As SqlClient.SqlConnection
            mycon = GetConnection(60)
            Dim mycommand As SqlClient.SqlCommand = Get_PO_Wise_Command(mycon)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = mycommand
            Dim ds As DataSet = New DataSet
            ' This table name must match the table inside the .rpt, because SetDataSource below
            ' looks up the report table by the same name.
            da.Fill(ds, "vw_GoodsReceiptNote_Report")
            mycommand = New SqlClient.SqlCommand("select * from company_master", mycon)
            mycommand.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(mycommand)
            da.Fill(ds, "COMPANY_MASTER")

            ' Closing happens before the report is built; the filled DataSet already holds every
            ' row the report reads. ClearAllPools empties every SqlClient pool in the process, not
            ' just this connection's.
            If Not IsNothing(mycon) Then
                If mycon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    mycon.Close()
                End If
                mycon.Dispose()
            End If
            mycommand.Dispose()
            Dim frm As New frmReports_Viewer
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim path As String
            ' Any language id other than 1 looks for the _ar file, and language 1 looks for the
            ' _en file. Either way a missing file falls back to the English report compiled into
            ' the program, so a non-1 language with no _ar file is shown in English.
            If default_language_master_id <> 1 Then
                path = con().Report_Path & "\backorder_po_wise_report_ar.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_po_wise_report_en
                Else
                    ' OpenReportByTempCopy makes the engine read a temporary copy of the file
                    ' rather than the file in the report folder.
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                path = con().Report_Path & "\backorder_po_wise_report_en.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_po_wise_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            ' Binding is by table name on both sides; a report whose tables are named differently
            ' fails here, and the Catch shows the error.
            rpt.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(ds.Tables("vw_GoodsReceiptNote_Report"))
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))

            ' The report must declare a parameter named curr; it receives
            ' Default_Currency_Decimal.
            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt

            frm.Show()
        Catch ex As Exception
            ' Any failure while querying, loading or binding ends here with the message shown;
            ' frm.Show is the last step, so no viewer opens.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Same data flow as Load_PO_Wise, with the same query and parameters; only the report file and
    ''' its compiled fallback differ.
    ''' </summary>
    Public Sub Load_PO_Wise_Summary()
        Try
            Dim mycon As SqlClient.SqlConnection
            mycon = GetConnection(60)
            Dim mycommand As SqlClient.SqlCommand = Get_PO_Wise_Command(mycon)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = mycommand
            Dim ds As DataSet = New DataSet
            da.Fill(ds, "vw_GoodsReceiptNote_Report")
            mycommand = New SqlClient.SqlCommand("select * from company_master", mycon)
            mycommand.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(mycommand)
            da.Fill(ds, "COMPANY_MASTER")

            If Not IsNothing(mycon) Then
                If mycon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    mycon.Close()
                End If
                mycon.Dispose()
            End If
            mycommand.Dispose()
            Dim frm As New frmReports_Viewer
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim path As String
            If default_language_master_id <> 1 Then
                path = con().Report_Path & "\backorder_po_wise_summary_report_ar.rpt"
                ' The fallback here is the compiled summary report, not the detailed one.
                If Not File.Exists(path) Then
                    rpt = New backorder_po_wise_summary_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                path = con().Report_Path & "\backorder_po_wise_summary_report_en.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_po_wise_summary_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            rpt.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(ds.Tables("vw_GoodsReceiptNote_Report"))
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))

            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt

            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Supplier-wise variant: the rows and filters match the PO-wise report exactly, and only the
    ''' layout file named below changes.
    ''' </summary>
    Public Sub Load_Supplier_Wise()
        Try
            Dim mycon As SqlClient.SqlConnection
            mycon = GetConnection(60)
            Dim mycommand As SqlClient.SqlCommand = Get_PO_Wise_Command(mycon)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = mycommand
            Dim ds As DataSet = New DataSet
            da.Fill(ds, "vw_GoodsReceiptNote_Report")
            mycommand = New SqlClient.SqlCommand("select * from company_master", mycon)
            mycommand.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(mycommand)
            da.Fill(ds, "COMPANY_MASTER")

            If Not IsNothing(mycon) Then
                If mycon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    mycon.Close()
                End If
                mycon.Dispose()
            End If
            mycommand.Dispose()
            Dim frm As New frmReports_Viewer
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim path As String
            If default_language_master_id <> 1 Then
                path = con().Report_Path & "\backorder_supp_wise_report_ar.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_supp_wise_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                path = con().Report_Path & "\backorder_supp_wise_report_en.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_supp_wise_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            rpt.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(ds.Tables("vw_GoodsReceiptNote_Report"))
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))

            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt

            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Customer-wise variant on the same rows. PO lines with no linked sales order reach this
    ''' report with null customer columns unless a customer code is entered.
    ''' </summary>
    Public Sub Load_Customer_Wise()
        Try
            Dim mycon As SqlClient.SqlConnection
            mycon = GetConnection(60)
            Dim mycommand As SqlClient.SqlCommand = Get_PO_Wise_Command(mycon)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = mycommand
            Dim ds As DataSet = New DataSet
            da.Fill(ds, "vw_GoodsReceiptNote_Report")
            mycommand = New SqlClient.SqlCommand("select * from company_master", mycon)
            mycommand.CommandType = CommandType.Text
            da = New SqlClient.SqlDataAdapter(mycommand)
            da.Fill(ds, "COMPANY_MASTER")

            If Not IsNothing(mycon) Then
                If mycon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    mycon.Close()
                End If
                mycon.Dispose()
            End If
            mycommand.Dispose()
            Dim frm As New frmReports_Viewer
            Dim rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument = New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim path As String
            If default_language_master_id <> 1 Then
                path = con().Report_Path & "\backorder_cust_wise_report_ar.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_cust_wise_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                path = con().Report_Path & "\backorder_cust_wise_report_en.rpt"
                If Not File.Exists(path) Then
                    rpt = New backorder_cust_wise_report_en
                Else
                    rpt.Load(path, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            rpt.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(ds.Tables("vw_GoodsReceiptNote_Report"))
            rpt.Database.Tables("COMPANY_MASTER").SetDataSource(ds.Tables("COMPANY_MASTER"))

            rpt.SetParameterValue("curr", Default_Currency_Decimal)
            frm.CrystalReportViewer1.ReportSource = rpt

            frm.Show()
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            ' Parse succeeds because the combo holds only enum names added in the Load handler,
            ' and the DropDownList style blocks typed text. A value that is not a member name
            ' would throw and be reported by the Catch.
            Dim RepType As ReportType = [Enum].Parse(GetType(ReportType), cmb_reporttype.SelectedItem)
            Select Case RepType
                Case ReportType.Back_Order_PO_Wise
                    Load_PO_Wise()
                Case ReportType.Back_Order_PO_Wise_Summary
                    Load_PO_Wise_Summary()
                Case ReportType.Back_Order_Supplier_Wise
                    Load_Supplier_Wise()
                Case ReportType.Back_Order_Customer_Wise
                    Load_Customer_Wise()
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the customer lookup modally and copies the chosen customer's code and name into the
    ''' filter boxes only on OK; cancelling keeps the previous values.
    ''' </summary>
    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick

        Dim help As New Cus_List_Help
        help.Backoffice_mode = True
        help.BringToFront()
        If help.ShowDialog() = DialogResult.OK Then
            txt_cust_code.Text = help.Selected_Customer.Cells("code").Value
            txt_cust_name.Text = help.Selected_Customer.Cells("name").Value

        End If

    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The lookup button reuses the double-click handler, so both paths behave the same.
        txt_cust_code_DoubleClick(sender, New EventArgs)
    End Sub
    Private Sub txt_supp_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick

        Dim help As New Supp_List_Help
        help.Backoffice_mode = True
        help.BringToFront()
        If help.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Unlike the customer lookup, the supplier's values are read from the dialog's current
            ' grid row.
            txt_supp_code.Text = IsNull(help.DataGridView1.CurrentRow.Cells("code").Value, "")
            txt_supp_name.Text = IsNull(help.DataGridView1.CurrentRow.Cells("name").Value, "")
        End If

    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        txt_supp_code_DoubleClick(sender, New EventArgs)
    End Sub
    Private Sub btn_find_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Try
            ' Opens the item lookup preloaded with the default price list; on OK its current row
            ' supplies the item filter.
            Dim help As New Items_HelpBarcode(True, Nothing, False)
            help.Find_Item_Master = True
            help.Default_Price_List_code = Default_Price_List_code
            help.BringToFront()
            help.TXTFIND.Focus()
            If help.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Both boxes are cleared before assignment, so if reading the code cell throws,
                ' the item filter is left blank rather than holding the old code.
                txt_item_code.Text = ""
                txt_item_name.Text = ""
                txt_item_code.Text = help.DataGridView1.CurrentRow.Cells("code").Value
                txt_item_name.Text = help.DataGridView1.CurrentRow.Cells("name").Value

            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub txt_item_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_item_code.DoubleClick
        ' Double-clicking the item box runs the same lookup as the find button.
        btn_find_Click(sender, New EventArgs)

    End Sub
    ''' <summary>
    ''' Rebuilds the report-type list from the enum each time the form loads and preselects the
    ''' first entry, so SelectedItem is never empty when Button1 is clicked.
    ''' </summary>
    Private Sub frm_back_order_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb_reporttype.Items.Clear()
        cmb_reporttype.DropDownStyle = ComboBoxStyle.DropDownList
        For Each RepType As [Enum] In [Enum].GetValues(GetType(ReportType))
            cmb_reporttype.Items.Add(RepType.ToString)
        Next
        cmb_reporttype.SelectedIndex = 0
    End Sub
End Class
