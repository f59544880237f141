' Builds and shows a maintenance-document report from SQL Server data, filtered by document
' reference, customer code and date range. The preview button calls Get_Maintaincance_Document,
' which picks one of two queries by ComboBox1's index, binds the text boxes as parameters and
' fills a DataSet. It then loads a Crystal report class chosen by the same index, the paper-size
' radio buttons and default_language_master_id. The double-click pickers fill the filter boxes,
' and the form's Load event sets the starting filters and paper size from the Posmaster row.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_rpt_maintainance_doc


    Function Get_Maintaincance_Document() As ReportDocument

        Try

            Dim cn As SqlConnection = Code.GetConnection(60)


            Dim sql As String
            ' Blank filter values arrive as empty strings and are turned into NULL here, so each
            ' ISNULL in the WHERE clause falls back to the row's own column and that filter
            ' matches every row.
            sql = "if @from_date = '' set @from_date = null;if @to_date = '' set @to_date = null; if @from_cust = '' set @from_cust = null;if @to_cust = '' set @to_cust = null if @doc_ref = '' set @doc_ref = null;"

            Select Case ComboBox1.SelectedIndex

                ' Index 1 is the summary query, which reads only the header table with its
                ' customer and item joins.
                Case 1

                    sql += "SELECT     Maintainance_details.net_amt, Maintainance_details.doc_ref, Maintainance_details.cust_code, Maintainance_details.doc_date, Maintainance_details.descr, " & _
                       "                       Maintainance_details.serial_no, Maintainance_details.item_code, Maintainance_details.barcode, Maintainance_details.qty, Maintainance_details.unit_name, " & _
                       "                       Maintainance_details.status, Maintainance_details.bill_no, Maintainance_details.shift_id, Maintainance_details.issue_descr, Maintainance_details.inspection, " & _
                       "                       cust_master.NAME, cust_master.TEL, cust_master.MOBILE, cust_master.ADDRESS, SC_MAST.NAME AS item_name FROM         Maintainance_details INNER JOIN " & _
                       "                      cust_master ON Maintainance_details.cust_code = cust_master.CODE INNER JOIN " & _
                       "                      SC_MAST ON Maintainance_details.item_code = SC_MAST.code   "


                    ' For a blank @from_date with @to_date set, the range becomes BETWEEN doc_date
                    ' AND @to_date, so only rows dated on or before @to_date pass.
                    sql += " WHERE        (Maintainance_details.doc_ref = ISNULL(@doc_ref, Maintainance_details.doc_ref)) AND (Maintainance_details.doc_date BETWEEN " & _
                        "ISNULL(convert(datetime,@from_date), Maintainance_details.doc_date) AND " & _
                        "                          ISNULL(convert(datetime,@to_date), Maintainance_details.doc_date)) AND (Maintainance_details.cust_code BETWEEN ISNULL(@from_cust, Maintainance_details.cust_code) AND ISNULL(@to_cust, " & _
                        "                          Maintainance_details.cust_code))  "
                ' Every index other than 1 gives the detail query. The LEFT OUTER JOIN yields one
                ' row per required item, or one row with NULL req_ columns when a document has
                ' none.
                Case Else

                    sql += "SELECT       Maintainance_details.net_amt, Maintainance_details_required.unit_name AS req_item_name, Maintainance_details_required.unit AS req_unit, Maintainance_details_required.qty AS req_qty, Maintainance_details.doc_ref, " & _
                       "                          Maintainance_details.cust_code, Maintainance_details.doc_date, Maintainance_details.descr, Maintainance_details.serial_no, Maintainance_details.item_code, " & _
                       "                          Maintainance_details.barcode, Maintainance_details.qty, Maintainance_details.unit_name, Maintainance_details.status, Maintainance_details.bill_no, Maintainance_details.shift_id, " & _
                       "                          Maintainance_details.issue_descr, Maintainance_details.inspection, Maintainance_details_required.item_code AS req_item_code, Maintainance_details_required.barcode AS req_barcode, " & _
                       "                          Maintainance_details_required.serial_no AS req_serial, Maintainance_details_required.unit_price, cust_master.NAME, cust_master.TEL, cust_master.MOBILE, cust_master.ADDRESS, " & _
                       "                          SC_MAST.NAME AS item_name FROM            Maintainance_details INNER JOIN " & _
                       "                         cust_master ON Maintainance_details.cust_code = cust_master.CODE INNER JOIN " & _
                       "                         SC_MAST ON Maintainance_details.item_code = SC_MAST.code LEFT OUTER JOIN " & _
                       "                         Maintainance_details_required ON Maintainance_details.doc_ref = Maintainance_details_required.doc_ref  "

                    sql += " WHERE        (Maintainance_details.doc_ref = ISNULL(@doc_ref, Maintainance_details.doc_ref)) AND (Maintainance_details.doc_date BETWEEN " & _
                       "ISNULL(convert(datetime,@from_date), Maintainance_details.doc_date) AND " & _
                       "                          ISNULL(convert(datetime,@to_date), Maintainance_details.doc_date)) AND (Maintainance_details.cust_code BETWEEN ISNULL(@from_cust, Maintainance_details.cust_code) AND ISNULL(@to_cust, " & _
                       "                          Maintainance_details.cust_code))  "


            End Select
            Dim cmd As New SqlCommand(sql, cn)

            cmd.CommandType = CommandType.Text
            ' AddWithValue sends each Text value as a string; the SQL prelude compares it with ''
            ' before any conversion.
            cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
            cmd.Parameters.AddWithValue("@from_cust", txt_from_cust.Text)
            ' Both customer bounds take txt_from_cust, so a code such as C005 gives BETWEEN C005
            ' AND C005, an exact match, and a blank box gives no customer filter.
            cmd.Parameters.AddWithValue("@to_cust", txt_from_cust.Text)

            ' Text that IsDate rejects, including the blank set by the document picker, is sent as
            ' "" so the date range is not applied.
            If IsDate(dt_fromdate.Text) = True Then
                cmd.Parameters.AddWithValue("@from_date", dt_fromdate.Text)
            Else
                cmd.Parameters.AddWithValue("@from_date", "")
            End If
            If IsDate(dt_to_date.Text) = True Then
                cmd.Parameters.AddWithValue("@to_date", dt_to_date.Text)
            Else
                cmd.Parameters.AddWithValue("@to_date", "")
            End If

            Dim adp As New SqlDataAdapter

            adp.SelectCommand = cmd
            Dim ds As New DataSet
            ' Fill opens the connection itself if it is closed and closes it again afterwards, so
            ' the close branch below runs only when the connection was already open.
            adp.Fill(ds, "load_maintainance_doc")
            If Not IsNothing(cn) Then
                If cn.State = ConnectionState.Open Then
                    ' ClearAllPools empties every connection pool in the process, not only this
                    ' connection's pool.
                    SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()

            End If
            cmd.Dispose()

            Dim Report As New ReportDocument
            ' The report class must match the query branch above, because each report expects the
            ' columns that its query returns.
            Select Case ComboBox1.SelectedIndex

                Case 1
                    ' Any language id other than 1 selects the _ar report class; only 1 selects
                    ' _en.
                    If default_language_master_id <> 1 Then
                        Report = New rpt_summarymaintainance_doc_ar
                    Else
                        Report = New rpt_summarymaintainance_doc_en
                    End If

                Case Else
                    ' The paper choice applies only to the detail reports; the summary has one
                    ' report per language.
                    If rd_a4.Checked Then
                        If default_language_master_id <> 1 Then
                            Report = New rpt_maintainance_doc_ar
                        Else
                            Report = New rpt_maintainance_doc_en
                        End If

                    Else
                        If default_language_master_id <> 1 Then
                            Report = New rpt_maintainance_doc_receipt_ar
                        Else
                            Report = New rpt_maintainance_doc_receipt_en
                        End If

                    End If

            End Select

            Report.SetDataSource(ds)
            ' Both parameter names must exist in every report class chosen above, or
            ' SetParameterValue throws and the Catch returns Nothing.
            Report.SetParameterValue("company_name", Old_Program.frmfirst.lbl_companyname.Text)

            Report.SetParameterValue("curr", Code.Default_Currency_Decimal)
            Return Report
        Catch ex As Exception
            ' After the message box, control falls through to Return Nothing, which the preview
            ' handler checks for.
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

        Return Nothing
    End Function
    Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' On OK, the picked customer's id becomes the filter code and its name is shown beside it.
    ''' </summary>
    Private Sub TextBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_from_cust.DoubleClick
        Dim pop As New pop_pos_customer
        If pop.ShowDialog = Windows.Forms.DialogResult.OK Then


            txt_from_cust.Text = pop.txt_id.Text
            txt_cust_name.Text = pop.txt_name.Text
        End If

    End Sub
    Private Sub Frm_Loyal_customerr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' Setting index 0 here raises SelectedIndexChanged, which shows GroupBox1.
        ComboBox1.SelectedIndex = 0
        ' If a document reference was already placed in txt_doc_ref before Load, the dates stay as
        ' they are; otherwise both default to today.
        If String.IsNullOrEmpty(txt_doc_ref.Text) Then


            dt_fromdate.Text = Format(Now.Date, GlobalDatedFromat)
            dt_to_date.Text = Format(Now.Date, GlobalDatedFromat)

        End If
        Dim papper_size As String
        ' A missing paper_size value falls back to "Roll", and any other text selects A4.
        papper_size = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("papper_size"), "Roll")
        If papper_size = "Roll" Then
            rd_roll.Checked = True
        Else
            rd_a4.Checked = True

        End If

    End Sub
    Private Sub txt_doc_ref_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_doc_ref.DoubleClick
        Dim pop As New FrmHelp
        ' The help grid lists doc_ref, serial_no and doc_date from the maintenance table, and only
        ' the chosen doc_ref is copied back.
        pop.PosHelp("select doc_ref,serial_no,doc_date ", FrmHelp.Tables.Maintainance_details, 0, {"serial_no:serial_no", "doc_ref:doc_ref"})
        If pop.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_doc_ref.Text = pop.DataGridRow.Cells("doc_ref").Value
            ' Clearing both dates makes IsDate fail on each, so the query filters on the document
            ' reference alone and an old document is not dropped by today's date range.
            dt_fromdate.Text = ""
            dt_to_date.Text = ""
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_preview.Click
        Dim rpt As ReportDocument = Get_Maintaincance_Document()
        ' A Nothing result means the error was already reported, so no viewer is opened.
        If IsNothing(rpt) Then Exit Sub
        Dim view As New frmReports_Viewer
        view.CrystalReportViewer1.ReportSource = rpt
        ' Roll paper sets the viewer's Thermall flag; A4 leaves it at its default.
        If rd_roll.Checked Then
            view.Thermall = True
        End If
        view.Show()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 1 hides GroupBox1 and index 0 shows it; any other index leaves its visibility
        ' unchanged.
        Select Case ComboBox1.SelectedIndex
            Case 0
                GroupBox1.Visible = True
            Case 1
                GroupBox1.Visible = False

        End Select
    End Sub


End Class
