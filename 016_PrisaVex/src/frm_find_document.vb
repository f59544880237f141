''' <summary>
''' Searches one family of stored documents, chosen by the caller through doc_type, and lists the
''' matches in a grid so the user can pick one, print it or ask to reopen it. Every filter change
''' (date range, status, customer code or the reference box) reruns find_document, which picks a
''' header table and column list by doc_type, adds either a reference filter or a date, customer and
''' status filter depending on which control has focus, and rebinds the shared DataSet. A customer
''' or supplier code can be typed, with its name looked up by Get_Customer_name, or picked from a
''' help list. OK sets DialogResult.OK only when a row is selected, and the re-open button does the
''' same after setting Re_Open.
''' </summary>
Public Class frm_find_document
    ''' <summary>
    ''' Code of the document family to search. It selects the table and columns in find_document,
    ''' the lookup source in Get_Customer_name, the help list, the report form and the rights
    ''' checked. A value with no case in find_document leaves the query with no SELECT, so SQL
    ''' Server rejects it and the error appears in a message box.
    ''' </summary>
    Public doc_type As String

    ''' <summary>
    ''' Shared handler for both date pickers, the status combo and the customer code box. The name
    ''' lookup runs only while the code box has focus, that is while the user is typing in it; every
    ''' change, focused or not, reruns the search.
    ''' </summary>
    Private Sub dt_from_ValueChanged(sender As Object, e As EventArgs) Handles dt_from.ValueChanged, dt_to.ValueChanged, cmb_doc_status.SelectedIndexChanged, txt_find_cust_code.TextChanged
        If txt_find_cust_code.Focused Then
            Get_Customer_name(txt_find_cust_code.Text)
        End If
        find_document()
    End Sub
    ''' <summary>
    ''' Reused by every search: it is cleared at the start of each find_document and refilled into a
    ''' table named SO_IN_HEADER whatever the doc_type, and that table name is the grid's
    ''' DataMember.
    ''' </summary>
    Dim dset As New DataSet
    ''' <summary>
    ''' Builds one SQL text per call from doc_type and the current filters, runs it and rebinds the
    ''' grid. The filter depends on focus: while TextBox1 has focus only the doc_ref substring
    ''' filter applies, and dates, customer and status are ignored; otherwise the date range,
    ''' customer code and status apply. Only SqlException is caught here.
    ''' </summary>
    Sub find_document()
        Try
            ' Until the caller assigns doc_type, every trigger, including the date change made at
            ' load, returns here without querying.
            If IsNothing(doc_type) Then
                Exit Sub
            End If
            ' Clearing first keeps rows from an earlier doc_type or filter from mixing with the
            ' new result.
            dset.Clear()
            ' Must run before Get_Status below: it may remove Any and Deleted from the status
            ' list, and then Get_Status falls back to O.
            apply_user_right()
            Dim my_con As SqlClient.SqlConnection
            Dim sqlstr As String
            Dim sCmd As SqlClient.SqlCommand
            Dim da As SqlClient.SqlDataAdapter
            my_con = GetConnection(60)
            ' Decides below whether a status condition is added at all; Any adds none.
            Dim status = Get_Status()
            ' An empty customer code becomes NULL, so cust_code = isnull(@cust_code, cust_code)
            ' compares the column with itself and the customer filter drops out; a typed code
            ' instead matches only that customer.
            sqlstr = "if @cust_code ='' set @cust_code = null;"
            Select Case doc_type
                Case "MN"
                    ' The MN register gets no doc_type condition in either branch, so all of
                    ' mp_register_header in the date range is listed.
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],[CUST_CODE] as [Customer Code],[CUST_NAME] as [Name]" &
                    "      ,net_amt as [CUST_AMT]" &
                    ", disc_amt as [DISC_AMT]     ,0 as [DISC_PER],isnull(vat_amt,0) as vat_amt     ,mp_register_header.state as status       FROM mp_register_header "
                    ' With TextBox1 empty this branch adds no WHERE at all, so the whole table is
                    ' returned with no doc_type or date limit until the user types a reference or
                    ' moves focus to another filter.
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        ' Both dates arrive as non-empty text, so isnull never takes the column
                        ' fallback here; BETWEEN makes the range inclusive at both ends.
                        sqlstr = sqlstr & " where   (mp_register_header.doc_date between isnull(@from_date,mp_register_header.doc_date) and isnull(@to_date,mp_register_header.doc_date)) "
                        sqlstr = sqlstr & " and (cust_code = isnull(@cust_code,cust_code))"
                        ' Rows whose state is NULL count as open, so choosing Open (O) returns
                        ' them as well.
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(mp_register_header.state,'O')=@status)  "
                    End If
                ' These types share SO_IN_HEADER and are told apart only by the doc_type condition
                ' added below.
                Case "IN", "SR", "CN", "DN"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],cust_ref as [Other Ref],[CUST_CODE] as [Customer Code],[CUST_NAME] as [Name]" &
                    "      ,[TEL] ,[MOBILE],[ADDRESS],[Term_code] as [Term Code],[Price_code] as [Price Code],[locn_code] as [Location]       ,[cust_ref] as [Customer Ref],[cust_Date] as [Customer Date],[LPO_NO],[LPO_DATE],[CURR] as [Currency] ,[RATE],[CUST_AMT],[DUEDATE],[BASE_AMT],[DISC_AMT]" &
                    "     ,[DISC_PER],[ANAL1],[ANAL2],[ANAL3],[TRN],loc_curr as [Local Currency] ,isnull(vat_amt,0) as vat_amt  ,SO_IN_HEADER.status          FROM SO_IN_HEADER "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (SO_IN_HEADER.doc_date between isnull(@from_date,SO_IN_HEADER.doc_date) and isnull(@to_date,SO_IN_HEADER.doc_date)) "
                        sqlstr = sqlstr & " and (doc_type=@doc_type) and (cust_code = isnull(@cust_code,cust_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(SO_IN_HEADER.status,'O')=@status)  "
                    End If
                ' CAR_M pads the sales column list with blank constant columns, so names such as
                ' Name still exist when the grid code after the query looks them up.
                Case "CAR_M"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],'' as [Other Ref],[CUST_CODE] as [Customer Code],'' as [Name]" &
                        "      ,'' as [TEL] ,'' as [MOBILE],'' as [ADDRESS],'' as [Term Code],'' as [Price Code],'' as [Location]       ,'' as [Customer Ref],'' as [Customer Date],'' as [LPO_NO],'' as [LPO_DATE],'' as [Currency] ,'' as [RATE],'' as [CUST_AMT],'' as [DUEDATE],'' as [BASE_AMT],'' as [DISC_AMT]" &
                        "     ,'' as [DISC_PER],'' as [ANAL1],'' as [ANAL2],'' as [ANAL3],'' as [TRN],'' as [Local Currency],'' as [Shipping Address] ,0 as vat_amt ,vehicle_job_order_master.status FROM vehicle_job_order_master "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (vehicle_job_order_master.doc_date between isnull(@from_date,vehicle_job_order_master.doc_date) and isnull(@to_date,vehicle_job_order_master.doc_date)) "
                        sqlstr = sqlstr & "  and (doc_type=@doc_type) and (cust_code = isnull(@cust_code,cust_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(vehicle_job_order_master.status,'O')=@status)  "
                    End If
                ' Sales orders and related types come from SO_so_HEADER; unlike SO_IN_HEADER, this
                ' select returns no vat_amt column.
                Case "DT", "SO", "QU", "SQ", "BS"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],cust_ref as [Other Ref],[CUST_CODE] as [Customer Code],[CUST_NAME] as [Name]" &
                    "      ,[TEL] ,[MOBILE],[ADDRESS],[Term_code] as [Term Code],[Price_code] as [Price Code],[locn_code] as [Location]       ,[cust_ref] as [Customer Ref],[cust_Date] as [Customer Date],[LPO_NO],[LPO_DATE],[CURR] as [Currency] ,[RATE],[CUST_AMT],[DUEDATE],[BASE_AMT],[DISC_AMT]" &
                    "     ,[DISC_PER],[ANAL1],[ANAL2],[ANAL3],[TRN],loc_curr as [Local Currency]  ,SO_so_HEADER.status         FROM SO_so_HEADER "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (SO_so_HEADER.doc_date between isnull(@from_date,SO_so_HEADER.doc_date) and isnull(@to_date,SO_so_HEADER.doc_date)) "
                        sqlstr = sqlstr & "  and (doc_type=@doc_type) and (cust_code = isnull(@cust_code,cust_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(SO_so_HEADER.status,'O')=@status)  "
                    End If
                ' Purchase types alias supp_code and reuse @cust_code as the supplier filter, so
                ' the same code box and the same empty-to-NULL rule serve suppliers.
                Case "GRN"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],supp_ref as [Other Ref]" &
                        ",[supp_CODE] as [Supplier Code]" &
                        ",[SUPP_NAME] as [Name]      ,[TEL] ,[MOBILE],[ADDRESS],[Term_code] as [Term Code],[Price_code] as [Price Code],[locn_code] as [Location],[CURR] as [Currency] ,[RATE],[Supp_AMT],[BASE_AMT]" &
                    ",[DUEDATE],[DISC_AMT]     ,[DISC_PER]      ,supp_ref   ,supp_invoice_no ,po_grn_header.status   FROM po_grn_header "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (po_grn_header.doc_date between isnull(@from_date,po_grn_header.doc_date) and isnull(@to_date,po_grn_header.doc_date)) "
                        sqlstr = sqlstr & "   and (doc_type=@doc_type) and (supp_code = isnull(@cust_code,supp_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(po_grn_header.status,'O')=@status)  "
                    End If

                ' CustomerName finds, through cust_master, the customer of the sales order whose
                ' doc_ref equals this purchase header's supp_ref; as a scalar subquery it is NULL
                ' when no such order exists.
                Case "PO", "PINV", "PSR", "PI"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],supp_ref as [Other Ref]" &
                        ",[supp_CODE] as [Supplier Code]" &
                        ",[SUPP_NAME] as [Name]" & _
                        "   ,(select name from cust_master where code =(select cust_code from so_so_header where doc_ref=po_po_header.supp_ref)) as [CustomerName]" & _
                    "  ,[TEL] ,[MOBILE],[ADDRESS],[Term_code] as [Term Code],[Price_code] as [Price Code],[locn_code] as [Location],[CURR] as [Currency] ,[RATE],[Supp_AMT],[BASE_AMT]" &
                    ",[DUEDATE],[DISC_AMT]     ,[DISC_PER]    ,po_po_header.status        FROM po_po_header "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (po_po_header.doc_date between isnull(@from_date,po_po_header.doc_date) and isnull(@to_date,po_po_header.doc_date)) "
                        sqlstr = sqlstr & "  and (doc_type=@doc_type) and (supp_code = isnull(@cust_code,supp_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(po_po_header.status,'O')=@status)  "
                    End If
                Case "PR"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],supp_ref as [Other Ref]" &
                        ",[supp_CODE] as [Supplier Code]" &
                        ",[SUPP_NAME] as [Name]      ,[TEL] ,[MOBILE],[ADDRESS],[Term_code] as [Term Code],[Price_code] as [Price Code],[locn_code] as [Location],[CURR] as [Currency] ,[RATE],[Supp_AMT],[BASE_AMT]" &
                    ",[DUEDATE],[DISC_AMT]     ,[DISC_PER]  ,pO_pr_HEADER.status          FROM pO_pr_HEADER "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (pO_pr_HEADER.doc_date between isnull(@from_date,pO_pr_HEADER.doc_date) and isnull(@to_date,pO_pr_HEADER.doc_date)) "
                        sqlstr = sqlstr & "  and (doc_type=@doc_type) and (supp_code = isnull(@cust_code,supp_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(pO_pr_HEADER.status,'O')=@status)  "
                    End If
                ' Transfers have no customer, so the customer controls are hidden on each search;
                ' Get_Customer_name checks that visibility and then does nothing. Name is built
                ' from the from and to location names.
                Case "DI", "LT"
                    txt_find_cust_code.Visible = False
                    txt_find_cust_name.Visible = False
                    lbl_object.Visible = False
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],(isnull(f_locn_name,'') " &
                        " + '  .. To ..  ' " &
                        " + isnull(t_locn_name,'')) as Name ,SC_TRHD.status      FROM SC_TRHD "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (SC_TRHD.doc_date between isnull(@from_date,SC_TRHD.doc_date) and isnull(@to_date,SC_TRHD.doc_date)) "
                        sqlstr = sqlstr & "  and (doc_type=@doc_type) "
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(SC_TRHD.status,'O')=@status)  "
                    End If
                ' The lab job table supplies no doc type, so LJO is returned as a constant and no
                ' doc_type condition is added.
                Case "LJO"
                    sqlstr = sqlstr & "SELECT [doc_ref] as [Doc Ref],'LJO' as [Doc Type],[doc_date] as [Doc Date],[CUST_CODE] as [Customer Code],[CUST_NAME] as [Name]  ,lab_job_order_master.status       FROM lab_job_order_master "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (lab_job_order_master.doc_date between isnull(@from_date,lab_job_order_master.doc_date) and isnull(@to_date,lab_job_order_master.doc_date)) "
                        sqlstr = sqlstr & "    and  (lab_job_order_master.cust_code = isnull(@cust_code,lab_job_order_master.cust_code))"
                        If status <> "Any" Then sqlstr = sqlstr & " and (isnull(lab_job_order_master.status,'O')=@status)  "
                    End If
                ' INDISC adds no status condition and returns no status column, so the status
                ' choice has no effect for it.
                Case "INDISC"
                    sqlstr = sqlstr & "SELECT [DOC_REF] as [Doc Ref],[DOC_TYPE] as [Doc Type],[DOC_DATE] as [Doc Date],'' as [Other Ref],[CUST_CODE] as [Customer Code],(select name from cust_master where code=cust_code) as [Name]" &
            "      ,'' as [TEL] ,'' as [MOBILE],'' as [ADDRESS],'' as [Term Code],'' as [Price Code],'' as [Location]       ,'' as [Customer Ref],'' as [Customer Date],'' as [LPO_NO],'' as [LPO_DATE],'' as [Currency] ,'' as [RATE],'' as [CUST_AMT],'' as [DUEDATE],'' as [BASE_AMT],'' as [DISC_AMT]" &
            "     ,'' as [DISC_PER],'' as [ANAL1],'' as [ANAL2],'' as [ANAL3],'' as [TRN],'' as [Local Currency],'' as [Shipping Address] ,0 as vat_amt,disc_amt as Amount,reason,voucher_ref  FROM so_in_discount "
                    If TextBox1.Focused Then
                        If Not mycon.IsNull(TextBox1.Text, "") = "" Then sqlstr &= " where  (doc_ref like '%' + @find_text + '%' )"
                    Else
                        sqlstr = sqlstr & " where   (so_in_discount.doc_date between isnull(@from_date,so_in_discount.doc_date) and isnull(@to_date,so_in_discount.doc_date)) "
                        sqlstr = sqlstr & " and (doc_type=@doc_type) and (cust_code = isnull(@cust_code,cust_code))"
                    End If
            End Select
            ' Appended after every case. Only doc_ref is descending here, doc_date is ascending,
            ' and the grid is resorted by Doc Ref after binding.
            sqlstr = sqlstr & " order by doc_date,doc_ref desc "

            ' User input reaches SQL only as parameters; the concatenated text is fixed and chosen
            ' by doc_type, focus and status. All six parameters are added even when the chosen
            ' text does not reference some of them.
            sCmd = New SqlClient.SqlCommand(sqlstr, my_con)
            sCmd.CommandType = CommandType.Text
            sCmd.Parameters.AddWithValue("@from_date", Format(dt_from.Value, GlobalDatedFromat) & " 00:00:00")
            ' The range is sent as text, from 00:00:00 to 23:59:59.997, so picking the 1st to the 7th
            ' covers the 1st at midnight through the whole of the 7th. The string must be in a format
            ' SQL Server parses under its own date settings.
            sCmd.Parameters.AddWithValue("@to_date", Format(dt_to.Value, GlobalDatedFromat) & " 23:59:59.997")
            ' Get_Status is called again for the value; nothing changes the combo between the two
            ' calls, so it matches the code used to build the text.
            sCmd.Parameters.AddWithValue("@status", Get_Status)
            ' Sent as typed, possibly empty, which the first SQL statement turns into NULL.
            sCmd.Parameters.AddWithValue("@cust_code", txt_find_cust_code.Text)
            ' Used only inside '%' + @find_text + '%', so characters such as % or _ typed by the
            ' user act as LIKE wildcards.
            sCmd.Parameters.AddWithValue("@find_text", TextBox1.Text)
            sCmd.Parameters.AddWithValue("@doc_type", doc_type)

            da = New SqlClient.SqlDataAdapter(sCmd)
            ' Fill opens and closes the connection as needed; ClearAllPools afterwards empties the
            ' connection pools of the whole process, not only this connection's pool.
            da.Fill(dset, "SO_IN_HEADER")
            SqlClient.SqlConnection.ClearAllPools()
            my_con.Close()
            my_con.Dispose()
            sCmd.Dispose()
            da.Dispose()
            ' The visibility settings below follow each rebind because the grid's columns come
            ' from the new result.
            DataGridView1.DataSource = dset
            DataGridView1.DataMember = "SO_IN_HEADER"
            ' Everything is hidden first; only the columns named below are shown, depending on
            ' doc_type.
            For Each column As DataGridViewColumn In DataGridView1.Columns
                column.Visible = False
            Next
            ' Every SELECT above must return columns named Doc Ref, Doc Date and Name; status is shown when present.
            ' Columns() gives Nothing for a missing name, and the resulting NullReferenceException
            ' is not caught by the SqlException handler below.
            DataGridView1.Columns("Doc Ref").Visible = True
            DataGridView1.Columns("Doc Date").Visible = True
            If DataGridView1.Columns.Contains("status") Then DataGridView1.Columns("status").Visible = True
            DataGridView1.Columns("Name").Visible = True
            ' LT and DI show only the shared columns; MN, CAR_M, LJO and the sales types fall to
            ' Case Else and show the same shared set.
            Select Case doc_type
                Case "LT", "DI"
                Case "GRN"
                    DataGridView1.Columns("Other Ref").Visible = True
                    DataGridView1.Columns("BASE_AMT").Visible = True
                    DataGridView1.Columns("DISC_AMT").Visible = True
                    DataGridView1.Columns("supp_ref").Visible = True
                    ' Only the header text changes; the column is still addressed as
                    ' supp_invoice_no.
                    DataGridView1.Columns("supp_invoice_no").HeaderText = "Invoice No."
                    DataGridView1.Columns("supp_invoice_no").Visible = True
                Case "PO", "PINV", "PSR", "PI"
                    DataGridView1.Columns("Other Ref").Visible = True
                    ' CustomerName exists only in the PO family's select, so this line must stay
                    ' paired with that query.
                    DataGridView1.Columns("CustomerName").Visible = True
                    DataGridView1.Columns("BASE_AMT").Visible = True
                    DataGridView1.Columns("DISC_AMT").Visible = True
                Case "INDISC"
                    DataGridView1.Columns("Amount").Visible = True
                Case Else

            End Select
            ' Overrides the query's ORDER BY, so the list always opens newest reference first by
            ' Doc Ref comparison.
            DataGridView1.Sort(DataGridView1.Columns("Doc Ref"), System.ComponentModel.ListSortDirection.Descending)

        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the combo text to the status code stored in the header tables: Open gives O, Deleted D,
    ''' Posted P. Any other text, including Any or a blank combo, gives Any while the list still
    ''' offers it and O otherwise, so a user whose list was trimmed by apply_user_right searches
    ''' open documents.
    ''' </summary>
    Function Get_Status() As String
        Select Case cmb_doc_status.Text
            Case "Open" : Return "O"
            Case "Deleted" : Return "D"
            Case "Posted" : Return "P"
            Case Else
                If cmb_doc_status.Items.Contains("Any") Then
                    Return "Any"
                Else
                    Return "O"
                End If

        End Select
    End Function

    ''' <summary>
    ''' Opens the supplier or customer help list by doc_type and copies the chosen row's code and
    ''' name into the filter boxes. Types in neither list, such as DI, LT, LJO and INDISC, do
    ''' nothing.
    ''' </summary>
    Private Sub txt_find_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_find_cust_code.DoubleClick
        Select Case doc_type
            Case "GRN", "PR", "PO", "PINV", "PSR", "PI"
                Dim f As New Supp_List_Help
                f.Backoffice_mode = True
                f.BringToFront()
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Setting Text raises TextChanged at once, so the search reruns with the new
                    ' code before the name is filled on the next line.
                    txt_find_cust_code.Text = f.DataGridView1.CurrentRow.Cells("code").Value
                    txt_find_cust_name.Text = f.DataGridView1.CurrentRow.Cells("name").Value
                End If

            Case "IN", "SR", "DT", "QU", "SO", "CAR_M", "MN", "CN", "DN"
                Dim f As New Cus_List_Help
                f.Backoffice_mode = True
                f.BringToFront()
                If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                    txt_find_cust_code.Text = f.DataGridView1.CurrentRow.Cells("code").Value
                    txt_find_cust_name.Text = f.DataGridView1.CurrentRow.Cells("name").Value
                End If

            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Fills txt_find_cust_name from a code: the supplier view for purchase types, cust_master for
    ''' sales types. The name is cleared first, so an unknown code, a blank code or a doc_type with
    ''' no lookup (MN, CAR_M, LJO, INDISC) leaves it empty. Nothing happens while the code box is
    ''' hidden, as after a DI or LT search.
    ''' </summary>
    Sub Get_Customer_name(cust_code As String)
        Try
            If txt_find_cust_code.Visible Then
                txt_find_cust_name.Text = ""
                Dim sqlstr As String
                Select Case doc_type
                    Case "GRN", "PR", "PO", "PINV", "PSR", "PI"
                        sqlstr = "select code, name from dbo.vw_supplier_party where code=@code"
                    Case "IN", "SR", "DT", "QU", "SO", "CN", "DN"
                        sqlstr = "select * from cust_master where code=@code"
                    Case Else
                        Exit Sub

                End Select
                Dim my_con As SqlClient.SqlConnection
                Dim sCmd As SqlClient.SqlCommand
                Dim sdr As SqlClient.SqlDataReader
                my_con = GetConnection(60)

                sCmd = New SqlClient.SqlCommand(sqlstr, my_con)
                ' If() turns a Nothing code into an empty string, which matches only a row whose
                ' code is empty.
                sCmd.Parameters.AddWithValue("@code", If(cust_code, ""))
                ' ExecuteReader needs an open connection, so this relies on GetConnection
                ' returning one already opened.
                sdr = sCmd.ExecuteReader
                ' Only the first matching row is read, and only its name column is used, which is
                ' why select * serves for cust_master.
                If sdr.HasRows Then
                    sdr.Read()
                    txt_find_cust_name.Text = mycon.IsNull(sdr.Item("name"), "")
                    sdr.Close()
                Else
                    sdr.Close()
                    txt_find_cust_name.Text = ""
                End If
                SqlClient.SqlConnection.ClearAllPools()
                my_con.Close()
                my_con.Dispose()
                sCmd.Dispose()
            End If
        Catch ex As SqlClient.SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub

    ''' <summary>
    ''' Prints the first selected document: it creates the matching report form, narrows its
    ''' reference range to that single Doc Ref, clears both masked boxes, ticks all statuses and
    ''' calls its print handler directly without showing the form. MN, CAR_M, DI, LT, LJO, INDISC,
    ''' SQ and BS have no case and print nothing.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Select Case doc_type
            Case "GRN"
                ' SelectedRows counts only fully selected rows, so without a full-row selection
                ' nothing prints.
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frmGoodsReceiptNote_Report
                    f.rd_document.Checked = True
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""

                    ' From and To get the same reference, so a selected ref X prints the range X
                    ' to X, that is exactly one document.
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If


            Case "PINV"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New Pop_Purchase_iNVOICE_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If

            Case "IN"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frmSalesInvoice_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If

            Case "CN"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frm_creditNote_reports
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If
            Case "DN"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frm_debitNote_reports
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If

            Case "SR"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frmSalesReturn_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If
            Case "DT"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frmDeliveryNote_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If
            Case "SO"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frmSalesOrder_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If
            Case "QU"
                If DataGridView1.SelectedRows.Count > 0 Then
                    ' Quotations choose their report by Business_type; only the jewellery report
                    ' is also given doc_type QU.
                    Select Case Business_type
                        Case LanriDex.LanriDex.BusinessType.Jewellery
                            Dim f As New frm_jewllery_quotation_report
                            f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                            f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                            f.MaskedTextBox1.Text = ""
                            f.MaskedTextBox2.Text = ""
                            f.doc_type = "QU"
                            f.Usr_document_status1.chk_all.Checked = True
                            f.btnPrint_Click(Me, New EventArgs)
                        Case Else
                            Dim f As New frmQuote_Report
                            f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                            f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                            f.MaskedTextBox1.Text = ""
                            f.MaskedTextBox2.Text = ""
                            f.Usr_document_status1.chk_all.Checked = True
                            f.btnPrint_Click(Me, New EventArgs)

                    End Select


                End If
            Case "PR"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New frmPurchaseReturn_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If
            ' PSR and PI reuse the purchase order report, while PINV has its own case above.
            Case "PO", "PSR", "PI"
                If DataGridView1.SelectedRows.Count > 0 Then
                    Dim f As New Pop_Purchase_Order_Report
                    f.txtDocRefFrom.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.txtDocRefTo.Text = DataGridView1.SelectedRows(0).Cells("Doc Ref").Value
                    f.MaskedTextBox1.Text = ""
                    f.MaskedTextBox2.Text = ""
                    f.Usr_document_status1.chk_all.Checked = True
                    f.btnPrint_Click(Me, New EventArgs)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Repeats the lookup when focus leaves the code box. e.Cancel is never set, so an unknown code
    ''' does not keep focus; it just leaves the name blank.
    ''' </summary>
    Private Sub txt_find_cust_code_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txt_find_cust_code.Validating
        Get_Customer_name(txt_find_cust_code.Text)
    End Sub

    ''' <summary>
    ''' OK requires a selected row; setting DialogResult closes a form shown with ShowDialog, so
    ''' with no selection the click does nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Starts the range seven days before now. When this changes the value, ValueChanged fires and
    ''' runs the first search, provided doc_type is already set; dt_to is left as it is.
    ''' </summary>
    Private Sub frm_find_document_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        dt_from.Value = DateAdd(DateInterval.Day, -7, Now)

    End Sub

    ''' <summary>
    ''' Double-click acts as OK, with the same selected-row check.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Button1_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Opens the same help list as double-clicking the code box.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        txt_find_cust_code_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Typing a reference reruns the search, and because TextBox1 has focus then, find_document
    ''' takes its reference branch.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        find_document()

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Re-open is disabled on every selection change and enabled again only for IN, CN, DN, SR,
    ''' PINV and PR when Get_New_User_Right_System grants the matching right to usr_id; the selected
    ''' row itself is not examined.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        btn_re_open.Enabled = False
        Select Case doc_type
            Case "IN", "CN", "DN"
                btn_re_open.Enabled = Get_New_User_Right_System(504, usr_id, False, Nothing)
            Case "SR"
                btn_re_open.Enabled = Get_New_User_Right_System(507, usr_id, False, Nothing)
            Case "PINV"
                btn_re_open.Enabled = Get_New_User_Right_System(505, usr_id, False, Nothing)

            Case "PR"
                btn_re_open.Enabled = Get_New_User_Right_System(506, usr_id, False, Nothing)

            Case Else


        End Select

    End Sub

    ''' <summary>
    ''' A form-level KeyDown sees keys while a child control has focus only when KeyPreview is on.
    ''' </summary>
    Private Sub frm_find_document_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    ''' <summary>
    ''' Set only by the re-open button and never reset here, so after one click it stays True even
    ''' if no row was selected and the form stayed open.
    ''' </summary>
    Property Re_Open As Boolean = False
    Private Sub btn_re_open_Click(sender As Object, e As EventArgs) Handles btn_re_open.Click
        Re_Open = True
        Button1_Click(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' For the listed types, a user without the matching delete_posted right loses the Any and
    ''' Deleted status choices, which limits searches to Open or Posted documents. It runs at the
    ''' start of every search and never restores the choices; types with no case, such as CN, DN, MN
    ''' and PSR, keep every choice.
    ''' </summary>
    Public Sub apply_user_right()

        Select Case doc_type
            Case "IN"
                If GetRights("delete_posted_IN", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If
            Case "DT"
                If GetRights("delete_posted_dt", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case "PINV"
                If GetRights("delete_posted_pinv", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case "GRN"
                If GetRights("delete_posted_grn", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If
            Case "DI"
                If GetRights("delete_posted_DI", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case "LT"
                If GetRights("delete_posted_LT", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case "SR"
                If GetRights("delete_posted_sr", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case "QU"
                If GetRights("delete_posted_qu", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If
            Case "PO"
                If GetRights("delete_posted_po", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case "PR"
                If GetRights("delete_posted_pr", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If


            Case "SO"
                If GetRights("delete_posted_so", False) = False Then
                    cmb_doc_status.Items.Remove("Any")
                    cmb_doc_status.Items.Remove("Deleted")
                End If

            Case Else


        End Select
    End Sub

    Private Sub frm_find_document_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

    End Sub
End Class
