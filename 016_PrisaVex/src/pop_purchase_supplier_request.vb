' Prints a report of supplier request documents (doc_type 'PSR') with their detail lines, item,
' currency and company data, filtered by document range, date range, supplier and status.
' btnPrint_Click binds the filter boxes to the parameters that Get_SQL's text expects. It fills
' one DataSet with the lines and the company master, closes the connection, and hands both tables
' to a Crystal report shown in a viewer. Double-clicking a filter box opens a lookup whose chosen
' row is written back through SetRow, or through Get_Supplier_Info for the supplier.
Imports System.Data
Imports System.Data.SqlClient

Public Class Pop_Purchase_supplier_request
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
	Function Get_SQL() As String
		Dim sSQL As String
		' Blank parameters become null so that each isnull(@x, column) below falls back to the
		' column itself, and that bound then always matches. For example, a blank @docf with @doct
		' 'PSR-10' gives DOC_REF between DOC_REF and 'PSR-10', which is only an upper bound.
		sSQL = "if @docf = '' set @docf = null ;if @doct = '' set @doct  = null;if @datef  = '' set @datef  = null;if @datet  = '' set @datet  =null;if @supf  = '' set @supf  = null;"

        sSQL = sSQL & "SELECT        PO_PO_HEADER.BASE_AMT, PO_PO_DETAIL.ITEM_PRICE, PO_PO_DETAIL.vat_amt AS tran_vat, PO_PO_HEADER.status, PO_PO_HEADER.MOBILE, PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_QTY, "
        sSQL = sSQL & "                         PO_PO_DETAIL.ITEM_UNIT, PO_PO_DETAIL.ITEM_FACTOR, PO_PO_DETAIL.DISC_AMT AS Detail_DISC_AMT, PO_PO_DETAIL.FOR_TOT_AMT, PO_PO_DETAIL.ITEM_PRICE_FOR, PO_PO_HEADER.DOC_REF, "
        sSQL = sSQL & "                         PO_PO_HEADER.DOC_DATE, PO_PO_HEADER.SUPP_CODE, PO_PO_HEADER.TEL, PO_PO_HEADER.SUPP_Date, PO_PO_HEADER.DUEDATE, PO_PO_HEADER.TRAN_AMT, PO_PO_HEADER.locn_code, "
        sSQL = sSQL & "                         PO_PO_HEADER.DISC_AMT AS Header_DISC_AMT, PO_PO_HEADER.SUPP_NAME, PO_PO_HEADER.Fax, '' as CATALOGE_NO, PO_PO_HEADER.SUPP_ref, PO_PO_HEADER.DOC_TYPE, "
        sSQL = sSQL & "                         PO_PO_DETAIL.ITEM_DESCR AS descr, PO_PO_HEADER.CURR, dbo.Curr_Master.Name, PO_PO_HEADER.RATE, dbo.Curr_Master.curr_digit, PO_PO_HEADER.Loc_curr, PO_PO_DETAIL.barcode, PO_PO_DETAIL.comment,PO_PO_HEADER.anal1 "
        sSQL = sSQL & "FROM            dbo.PO_PO_DETAIL AS PO_PO_DETAIL INNER JOIN "
        sSQL = sSQL & "                         dbo.PO_PO_HEADER AS PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF INNER JOIN "
        sSQL = sSQL & "                         dbo.SC_MAST AS SC_MAST ON PO_PO_DETAIL.ITEM_CODE = SC_MAST.code INNER JOIN "
        sSQL = sSQL & "                         dbo.Curr_Master ON PO_PO_HEADER.CURR = dbo.Curr_Master.Code   "


		' Both bounds of BETWEEN are inclusive, so the from and to documents themselves are
		' reported.
		sSQL = sSQL & " where (PO_PO_HEADER.doc_type='PSR') and (PO_PO_HEADER. DOC_REF between isnull(@docf,PO_PO_HEADER.DOC_REF)    and  isnull(@doct,PO_PO_HEADER.DOC_REF))"
        sSQL = sSQL & " and  (PO_PO_HEADER.DOC_DATE   between    isnull(convert(datetime,@datef),PO_PO_HEADER.DOC_DATE)  and  isnull(convert(datetime,@datet),PO_PO_HEADER.DOC_DATE))"
        ' @supf supplies both bounds, so a filled supplier code is an exact match on supp_code and
        ' a blank one matches every supplier.
        sSQL = sSQL & " and  (PO_PO_HEADER.supp_code  between    isnull(@supf,PO_PO_HEADER.supp_code)  and  isnull(@supf,PO_PO_HEADER.supp_code))"
        ' The status value is concatenated into the SQL text rather than bound as a parameter, so
        ' it must carry its own opening parenthesis and list, e.g. "(1,2", for the IN clause to
        ' parse.
        sSQL = sSQL & " and  (PO_PO_HEADER.status in " & Usr_document_status1.Value & ")"

        Return sSQL
	End Function

    Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        Try
            Dim MyConnection As SqlConnection, Sqlstr As String, Cmd As SqlCommand, DA As SqlDataAdapter
            Dim DS As New DataSet
            MyConnection = GetConnection(60)

            ' Any caller other than the print button clears both date boxes, so the date filter is
            ' skipped because the parameters go in as "".
            If Not (sender Is btnPrint) Then
                MaskedTextBox1.Text = ""
                MaskedTextBox2.Text = ""
            End If
            Sqlstr = Get_SQL()
            Cmd = New SqlCommand(Sqlstr, MyConnection)
            Cmd.CommandType = CommandType.Text

            ' Text that is not a date is sent as "" and becomes null in SQL. A valid date is sent
            ' as text and converted server-side by convert(datetime), so the server's date
            ' settings decide how it is read.
            If IsDate(MaskedTextBox1.Text) Then
                Cmd.Parameters.AddWithValue("@datef", MaskedTextBox1.Text)
            Else
                Cmd.Parameters.AddWithValue("@datef", "")
            End If
            If IsDate(MaskedTextBox2.Text) Then
                Cmd.Parameters.AddWithValue("@datet", MaskedTextBox2.Text)
            Else
                Cmd.Parameters.AddWithValue("@datet", "")
            End If

            Cmd.Parameters.AddWithValue("@docf", txtDocRefFrom.Text)
            Cmd.Parameters.AddWithValue("@doct", txtDocRefTo.Text)
            Cmd.Parameters.AddWithValue("@supf", txt_supp_code.Text)
            Cmd.Parameters.AddWithValue("@type", 0)

            DA = New SqlDataAdapter
            DA.SelectCommand = Cmd

            ' This table name must match the report table that receives it through SetDataSource
            ' below.
            DA.Fill(DS, "vw_GoodsReceiptNote_Report")

            Cmd = New SqlCommand("select * from company_master", MyConnection)
            Cmd.CommandType = CommandType.Text
            DA = New SqlDataAdapter(Cmd)
            DA.Fill(DS, "COMPANY_MASTER")


            ' The data is already in DS, so the connection is closed before the report is built.
            ' ClearAllPools empties every SqlClient connection pool, not only this connection's
            ' pool.
            If Not (IsNothing(MyConnection)) Then
                If (MyConnection.State = ConnectionState.Open) Then
                    SqlConnection.ClearAllPools()
                    MyConnection.Close()
                End If
                MyConnection.Dispose()
            End If

            Cmd.Dispose()
            Dim Rptviewer As New frmReports_Viewer
            Dim oRep As New CrystalDecisions.CrystalReports.Engine.ReportDocument
            Dim rptFilePath As String
            ' Any language id other than 1 picks the Arabic layout. If the .rpt file is missing
            ' under Report_Path, the report class built into the program is used instead, so
            ' printing still works without external files.
            If default_language_master_id <> 1 Then
                rptFilePath = con().Report_Path & "\purchase_supplier_request_Report_ar.rpt"
                If System.IO.File.Exists(rptFilePath) = False Then
                    oRep = New purchase_supplier_request_Report_ar
                Else
                    oRep.Load(rptFilePath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            Else
                rptFilePath = con().Report_Path & "\purchase_supplier_request_Report_en.rpt"
                If System.IO.File.Exists(rptFilePath) = False Then
                    oRep = New purchase_supplier_request_Report_en
                Else
                    oRep.Load(rptFilePath, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
                End If
            End If

            oRep.Database.Tables("vw_GoodsReceiptNote_Report").SetDataSource(DS.Tables("vw_GoodsReceiptNote_Report"))
            oRep.Database.Tables("COMPANY_MASTER").SetDataSource(DS.Tables("COMPANY_MASTER"))
            ' The eight positional parameters alternate between the from and to document
            ' references.
            oRep.SetParameterValue(0, txtDocRefFrom.Text)
            oRep.SetParameterValue(1, txtDocRefTo.Text)
            oRep.SetParameterValue(2, txtDocRefFrom.Text)
            oRep.SetParameterValue(3, txtDocRefTo.Text)
            oRep.SetParameterValue(4, txtDocRefFrom.Text)
            oRep.SetParameterValue(5, txtDocRefTo.Text)
            oRep.SetParameterValue(6, txtDocRefFrom.Text)
            oRep.SetParameterValue(7, txtDocRefTo.Text)

            oRep.SetParameterValue("curr", Default_Currency_Decimal)
            Rptviewer.CrystalReportViewer1.ReportSource = oRep
            Rptviewer.Show()

        Catch ex As Exception
            ' Any failure while querying or building the report ends up here as a message box, and
            ' no viewer is shown.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Chooses the target box by comparing the window handle of the focused control. Document boxes
    ''' receive cell 0; the supplier box also puts cell 1 into the name box. If any other control
    ''' has focus, nothing is written.
    ''' </summary>
    Sub SetRow(ByVal DataGridRow As DataGridViewRow)
        Select Case Me.ActiveControl.Handle
            Case Me.txtDocRefFrom.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            Case Me.txtDocRefTo.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
            Case Me.txt_supp_code.Handle
                Me.ActiveControl.Text = DataGridRow.Cells(0).Value
                txt_supp_name.Text = DataGridRow.Cells(1).Value
        End Select
    End Sub
    Private Sub txtDocRefFrom_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDocRefFrom.DoubleClick, txtDocRefTo.DoubleClick
        Dim f As New FrmHelp

        ' Both document boxes share this lookup of distinct doc_Ref and supp_name from
        ' PO_PO_HEADER. The box that was double-clicked still has focus, so SetRow writes into it.
        f.PosHelp("select distinct doc_Ref,supp_name ", FrmHelp.Tables.PO_PO_HEADER, 1, New String() {"doc_Ref", "supp_name"})
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            SetRow(f.DataGridRow)
        Else
            f.Close()
        End If
    End Sub
	Private Sub Pop_Purchase_Order_Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		' Both dates default to today, so an unchanged form reports a single day.
		MaskedTextBox1.Text = Format(Now.Date, GlobalDatedFromat)
		MaskedTextBox2.Text = Format(Now.Date, GlobalDatedFromat)

	End Sub

    Private Sub txtSupp_CodeTo_TextChanged(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Get_Supplier_Info runs whether the dialog was confirmed or cancelled. Because reset is True,
    ''' it clears the name and Tag and then reloads them from the database for whatever code is in
    ''' the box.
    ''' </summary>
    Private Sub txt_supp_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_supp_code.DoubleClick
        Dim f As New Supp_List_Help
        f.Backoffice_mode = True
        f.BringToFront()
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txt_supp_code.Text = IsNull(f.Selected_Supplier.Cells("code").Value, "")
            Me.txt_supp_name.Text = IsNull(f.Selected_Supplier.Cells("name").Value, "")
        End If
        Get_Supplier_Info(Me.txt_supp_code.Text, True)
    End Sub

    ''' <summary>
    ''' Returns True when a supplier row matches codee and stores that DataRow in txt_supp_code.Tag.
    ''' With reset True, it clears the name first and rewrites the code and name from the row. After
    ''' a SqlException it shows the message and returns the default False.
    ''' </summary>
    Function Get_Supplier_Info(ByVal codee As String, ByVal reset As Boolean) As Boolean
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim da As SqlDataAdapter
        Dim sql As String
        Try
            If reset = True Then
                txt_supp_name.Text = ""
                txt_supp_code.Tag = Nothing
            End If

            conn = GetConnection(60)
            sql = "select " & _
                    "a.name,a.address,a.tel,a.mobile," & _
                    "a.curr,a.payterm,b.rate,a.code,a.acc_ref," & _
                     "(select balance from acc_master where acc_master.acc_ref=a.acc_ref) as balance " & _
                    " from dbo.vw_supplier_party a,curr_master b where a.curr=b.code and a.code=@code"

            cmd = New SqlCommand(sql, conn)
            ' A Nothing code is sent as "", so the parameter always has a value.
            cmd.Parameters.AddWithValue("@code", If(codee, ""))
            Dim ds As New DataSet
            da = New SqlDataAdapter(cmd)
            da.Fill(ds, "info")
            conn.Close()
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim row As DataRow = ds.Tables(0).Rows(0)
                    txt_supp_code.Tag = row
                    If reset = True Then
                        txt_supp_code.Text = IsNull(row("code"), "")
                        txt_supp_name.Text = IsNull(row("name"), "")
                    End If
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function

    ''' <summary>
    ''' Reuses the supplier lookup, including the reload through Get_Supplier_Info.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_supp_code_DoubleClick(sender, New EventArgs)
    End Sub
End Class
