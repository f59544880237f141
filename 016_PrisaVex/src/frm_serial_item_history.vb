' Looks up a serial number, works out which item it belongs to, and shows that serial's movement
' history in a grid, with the counterparty or location name for each document resolved by document
' type. Find runs Get_Serial_Details and then Load_Serial_History in that order, because the
' history query reads the item code the first step writes into txt_item_code. The loaded DataSet
' is kept in dst_items and is reused by Print to fill the Crystal report.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Public Class frm_serial_item_history

    ''' <summary>
    ''' Holds the last loaded history table plus company_master; it is replaced on every load and
    ''' read by btn_print_Click.
    ''' </summary>
    Dim dst_items As New DataSet
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Item fields are cleared first, so a serial with no match, or a cancelled picker, leaves them
    ''' empty and the history query that follows returns no rows. One matching row fills the fields
    ''' directly; several rows mean the serial exists under more than one item, and the user chooses
    ''' one.
    ''' </summary>
    Function Get_Serial_Details()
        Try
            txt_item_code.Text = ""
            txt_item_name.Text = ""
            Dim sql As String = "select *,(select name from sc_mast where sc_mast.code=sc_serial.item_code) as name from sc_serial where code=@serial"
            Dim cmn As New SqlCommand(sql, GetConnection(60))
            cmn.Parameters.AddWithValue("@serial", txt_serial.Text)
            Dim dt As New DataTable
            dt.Load(cmn.ExecuteReader)

            If Not IsNothing(dt) Then
                If dt.Rows.Count = 1 Then
                    txt_item_code.Text = CStr(dt.Rows(0).Item("item_code"))
                    txt_item_name.Text = dt.Rows(0).Item("name").ToString()
                End If
                If dt.Rows.Count > 1 Then
                    ' The picker grid shows only item_code and name; every other column of
                    ' sc_serial stays hidden.
                    Dim ch As New frmchooseserialitem
                    ch.DataGridView1.DataSource = dt
                    For Each col As DataGridViewColumn In ch.DataGridView1.Columns
                        col.Visible = False
                    Next
                    ch.DataGridView1.Columns("item_code").Visible = True
                    ch.DataGridView1.Columns("name").Visible = True
                    If ch.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' If OK is returned with no row selected, SelectedRows(0) throws and the
                        ' Catch shows the exception.
                        txt_item_code.Text = CStr(ch.DataGridView1.SelectedRows(0).Cells("item_code").Value)
                        txt_item_name.Text = ch.DataGridView1.SelectedRows(0).Cells("name").Value.ToString()
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' The batch returns two result sets, which Fill names serial_item_history and
    ''' serial_item_history1; the second is renamed to company_master for the report.
    ''' </summary>
    Sub Load_Serial_History()
        Try
            ' The CASE picks the name source from doc_type. PINV, GRN and PR use the supplier. IN,
            ' SR, CM, CR and DT use the customer. POSBill and POSReturn go through
            ' bill_mast.cust_id to cust_master. LI uses the destination location, and LO and DI
            ' use the source location. MN uses the maintenance customer. Any other type gets an
            ' empty string.
            Dim sql = "Select *,(select name from sc_mast where sc_mast.code=sc_serial_item_history.item_code) as name,(CASE doc_type  "
            sql += " WHEN 'PINV' THEN (select supp_name from po_po_header where po_po_header.doc_ref=sc_serial_item_history.doc_ref)  "
            sql += "WHEN 'GRN' THEN (select supp_name from po_grn_header where po_grn_header.doc_ref=sc_serial_item_history.doc_ref)"
            sql += "WHEN 'IN' THEN (select cust_name from so_in_header where so_in_header.doc_ref=sc_serial_item_history.doc_ref) "
            sql += "WHEN 'SR' THEN (select cust_name from so_in_header where so_in_header.doc_ref=sc_serial_item_history.doc_ref) "
            sql += "WHEN 'CM' THEN (select cust_name from so_in_header where so_in_header.doc_ref=sc_serial_item_history.doc_ref) "
            sql += "WHEN 'CR' THEN (select cust_name from so_in_header where so_in_header.doc_ref=sc_serial_item_history.doc_ref) "
            sql += "WHEN 'DT' THEN (select cust_name from SO_SO_HEADER where SO_SO_HEADER.doc_ref=sc_serial_item_history.doc_ref)"
            sql += "WHEN 'POSBill' THEN (select name  from cust_master where code = (select cust_id from bill_mast where bill_no=sc_serial_item_history.doc_ref))"
            sql += "WHEN 'POSReturn' THEN (select name  from cust_master where code = (select cust_id from bill_mast where bill_no=sc_serial_item_history.doc_ref))"
            sql += "WHEN 'LI' THEN (select t_locn_name  from SC_TRHD where SC_TRHD.doc_ref=sc_serial_item_history.doc_ref)"
            sql += "WHEN 'LO' THEN (select f_locn_name  from SC_TRHD where SC_TRHD.doc_ref=sc_serial_item_history.doc_ref)"
            sql += "WHEN 'DI' THEN (select f_locn_name  from SC_TRHD where SC_TRHD.doc_ref=sc_serial_item_history.doc_ref)"
            sql += "WHEN 'PR' THEN (select supp_name from pO_pr_HEADER where pO_pr_HEADER.doc_ref=sc_serial_item_history.doc_ref)  "
            sql += "WHEN 'MN' THEN (select (select name  from cust_master where cust_master.code =Maintainance_details.cust_code) from Maintainance_details where Maintainance_details.doc_ref=sc_serial_item_history.doc_ref)  "
            sql += "ELSE ''  END  ) as cust_supp"
            sql += " ,(select name from SC_LOC where SC_LOC.code=sc_serial_item_history.loc_code) as inv_name"
            sql += " From sc_serial_item_history  "
            sql += " where  sc_serial_item_history.serial_no=@serial and item_code= @item_code"
            ' Sorting by stampdatetime lists the serial's movements in time order.
            sql += " order by stampdatetime ;"
            sql += "select * from company_master;"
            Dim cmn As New SqlCommand(sql, GetConnection(60))
            cmn.Parameters.AddWithValue("@serial", txt_serial.Text)
            cmn.Parameters.AddWithValue("@item_code", txt_item_code.Text)
            Dim sa As New SqlDataAdapter(cmn)
            ' A fresh DataSet is made before Fill, so if the query fails, dst_items lacks
            ' company_master and Print does nothing.
            dst_items = New DataSet
            sa.Fill(dst_items, "serial_item_history")
            dst_items.Tables(1).TableName = "company_master"

            DataGridView1.DataSource = dst_items
            DataGridView1.DataMember = "serial_item_history"

            ' All columns are hidden first so only the five history columns below remain visible,
            ' whatever sc_serial_item_history contains.
            For Each col As DataGridViewColumn In DataGridView1.Columns
                col.Visible = False
            Next

            DataGridView1.Columns("doc_ref").Visible = True
            DataGridView1.Columns("doc_type").Visible = True
            DataGridView1.Columns("stampdatetime").Visible = True
            DataGridView1.Columns("cust_supp").Visible = True
            DataGridView1.Columns("inv_name").Visible = True

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles btn_find.Click
        Get_Serial_Details()
        Load_Serial_History()

    End Sub

    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        ' Printing is only possible after a load has filled both tables.
        If Not IsNothing(dst_items) AndAlso dst_items.Tables.Contains("company_master") Then

            Dim vwr As New frmReports_Viewer
            Dim rpt As New rpt_serial_item_history

            rpt.SetDataSource(dst_items)
            ' The report's company_master table is bound explicitly to the renamed second result
            ' set.
            rpt.Database.Tables("company_master").SetDataSource(dst_items.Tables("company_master"))
            vwr.CrystalReportViewer1.ReportSource = rpt

            vwr.Show()

        End If
    End Sub

    Private Sub txt_serial_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_serial.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter runs the same lookup as the Find button, and Escape closes the form.
                Button2_Click(sender, New EventArgs)
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
End Class
