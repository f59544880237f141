' Loads a document chosen with doc_type "SQ" into a "Main" tab, then opens one usr_estimation tab
' for each PI or ES purchase document whose supp_ref points at it. Every usr_estimation the form
' creates is also kept in Grids. Later handlers look those controls up by DocType, Name or
' txt_doc_ref. The toolbar can build a "LowPrice" tab that keeps the cheapest PI line for each
' Main item, narrow every tab to one item, or print the selected tab. Saving writes a header
' through cls_estimation_document and replaces the sc_estaimation_details rows inside one
' transaction. After a save, the items can be handed to a Sales_Qu form. Loading must be True
' while tabs are rebuilt so the tab-change handler does nothing.
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Public Class frm_estimation_price

    ''' <summary>
    ''' Used as the doc_type filter when load_document reads SO_IN_HEADER.
    ''' </summary>
    Public Property Doc_Type As String = "ES"
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' Each read hands back cn_, first replacing it with a new GetConnection(60) result when it is
    ''' Nothing or not Open. Every read also clears all pools. Commands in GetPI_Documents and
    ''' Add_MainTab are built on whatever connection this returns at that moment.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get


        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled by load_document with the single result set "SO_IN_HEADER".
    ''' </summary>
    Dim dst_doc As DataSet

    ''' <summary>
    ''' Resets the customer fields, re-enables Button10 and starts a new empty Grids list. Tab pages
    ''' are left in place, so callers such as Button9_Click clear them separately.
    ''' </summary>
    Public Sub CLEARALL()
        Me.txt_cust_code.Text = ""
        Me.txt_cust_name.Text = ""
        Me.txt_other_ref.Text = ""
        Button10.Enabled = True
        Grids = New List(Of usr_estimation)
    End Sub
    Dim doc_Transactions As SqlTransaction
    ''' <summary>
    ''' Reads the SO_IN_HEADER row that matches doc and Doc_Type, then copies its customer fields
    ''' into the textboxes. Only SqlException is caught here, so other errors such as a null column
    ''' reach the caller.
    ''' </summary>
    Public Sub load_document(doc As String)
        Try


            dst_doc = New DataSet
            Dim Mcon As SqlConnection = GetConnection(60)

            Dim sql As String = "select * from SO_IN_HEADER where doc_ref=@doc_ref and doc_type=@doc_type;"

            Dim sqlcommand As New SqlCommand(sql, Mcon)

            sqlcommand.CommandType = CommandType.Text
            sqlcommand.Parameters.AddWithValue("@doc_ref", doc)
            sqlcommand.Parameters.AddWithValue("@doc_type", Doc_Type)
            Dim ad_ As New SqlDataAdapter(sqlcommand)
            ad_.Fill(dst_doc, "SO_IN_HEADER")
            ' The connection is closed right after the fill because the DataSet keeps the rows
            ' after the reader is gone.
            SqlConnection.ClearAllPools()
            Mcon.Close()
            Mcon.Dispose()
            sqlcommand.Dispose()
            ad_.Dispose()
            ' When no header matches, the textboxes keep whatever they held before.
            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    ' Status "P" or "D" disables Button10 for this document; CLEARALL turns it
                    ' back on.
                    If .Item("status") = "P" OrElse .Item("status") = "D" Then
                        Me.Button10.Enabled = False
                    End If


                    Me.txt_other_ref.Text = .Item("cust_ref")
                    Me.txt_cust_code.Text = .Item("CUST_CODE")

                    Me.txt_cust_name.Text = .Item("CUST_NAME")
                End With
            End If
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Selects every PI or ES header with status P or O whose supp_ref equals the given reference.
    ''' For each one it loads the header and its lines, then adds a tab to TabControl1 and an entry
    ''' to Grids.
    ''' </summary>
    Public Function GetPI_Documents(SQ_doc_ref As String) As List(Of String)
        Dim lst As New List(Of String)

        Dim sql As String = "Select * from pO_pO_HEADER where supp_ref  = @supp_ref and doc_type in ('PI','ES') and status in ('P','O');"

        Dim dt_comm As New SqlCommand(sql, Connect)
        ' A Nothing reference is sent as an empty string rather than DBNull.
        dt_comm.Parameters.AddWithValue("@supp_ref", If(SQ_doc_ref, ""))
        Dim table As New DataTable

        table.Load(dt_comm.ExecuteReader)


        Dim dt_adapt As New SqlDataAdapter
        ' The reference is shown on the form even when no matching document is found.
        txt_other_ref.Text = SQ_doc_ref


        For Each dr As DataRow In table.Rows
            ' Keeps the UI responsive while one query runs per document.
            Application.DoEvents()
            'ADD PIs
            Dim profit_margin As Double
            ' First result set: the header for one doc_ref, with the supplier name from
            ' vw_supplier_party, curr_digit from curr_master, and profit_margin turned to 0 when
            ' null.
            sql = "select status,doc_ref,doc_type,doc_date,supp_code,(select name from dbo.vw_supplier_party where code=supp_code) as supp_name,price_code,locn_code,supp_ref,curr,rate,supp_amt,base_amt,tran_amt,disc_amt,disc_per,anal1,vat_amt,posted_from_doc_ref,freight_amt,freight_perc,(select curr_digit from curr_master where curr_master.code=pO_pO_HEADER.curr) as curr_digit,isnull(profit_margin,0) as profit_margin from pO_pO_HEADER  where doc_ref=@doc_ref ;"

            ' Second result set: the lines. The p_ columns are in the document's own amounts, and
            ' the l_ columns multiply them by the header RATE. Example: ITEM_PRICE 10, DISC_AMT 2,
            ' ITEM_QTY 5 and RATE 3.75 give p_unit_cost 8, p_net_price 40, l_unit_cost 30 and
            ' l_net_price 150. Freight, quote and profit values come from any saved
            ' sc_estaimation_details row joined on doc_ref and TRN = from_trn, and are 0 when
            ' there is none. When no saved row exists, DOC_REF and Publisher fall back to the PO
            ' header.
            sql += "SELECT     PO_PO_DETAIL.comment,PO_PO_DETAIL.TRN, PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_DESCR, PO_PO_DETAIL.ITEM_QTY, PO_PO_DETAIL.ITEM_PRICE, " & _
                   "                       PO_PO_DETAIL.ITEM_PRICE * PO_PO_DETAIL.ITEM_QTY AS p_total_price, PO_PO_DETAIL.DISC_AMT AS p_disc_amt, " & _
                   "                       PO_PO_DETAIL.ITEM_PRICE - PO_PO_DETAIL.DISC_AMT AS p_unit_cost, (PO_PO_DETAIL.ITEM_PRICE - PO_PO_DETAIL.DISC_AMT) " & _
                   "                       * PO_PO_DETAIL.ITEM_QTY AS p_net_price, PO_PO_DETAIL.ITEM_PRICE * PO_PO_HEADER.RATE AS l_ITEM_PRICE, " & _
                   "                       PO_PO_DETAIL.ITEM_PRICE * PO_PO_DETAIL.ITEM_QTY * PO_PO_HEADER.RATE AS l_total_price, PO_PO_DETAIL.DISC_AMT * PO_PO_HEADER.RATE AS l_disc_amt, " & _
                   "                       (PO_PO_DETAIL.ITEM_PRICE - PO_PO_DETAIL.DISC_AMT) * PO_PO_HEADER.RATE AS l_unit_cost, (PO_PO_DETAIL.ITEM_PRICE - PO_PO_DETAIL.DISC_AMT) " & _
                   "                       * PO_PO_DETAIL.ITEM_QTY * PO_PO_HEADER.RATE AS l_net_price, ISNULL(sc_estaimation_details.fr_perc, 0) AS fr_perc, ISNULL(sc_estaimation_details.fr_value, 0) AS fr_value, " & _
                   "                       ISNULL(sc_estaimation_details.fr_unit_cost, 0) AS fr_unit_cost, ISNULL(sc_estaimation_details.fr_amt, 0) AS fr_amt, ISNULL(sc_estaimation_details.q_perc, 0) AS q_perc, " & _
                   "                       ISNULL(sc_estaimation_details.q_unit_price, 0) AS q_unit_price, ISNULL(sc_estaimation_details.q_net_price, 0) AS q_net_price, ISNULL(sc_estaimation_details.u_profit, 0) AS u_profit, " & _
                   "                       ISNULL(sc_estaimation_details.total_profit, 0) AS total_profit, PO_PO_HEADER.CURR, PO_PO_HEADER.RATE, PO_PO_HEADER.SUPP_ref, " & _
                   "                       ISNULL(sc_estaimation_details.from_doc_ref, PO_PO_DETAIL.DOC_REF) AS DOC_REF, Curr_Master.curr_digit, isnull(sc_estaimation_details.supp_code,PO_PO_HEADER.supp_code) AS Publisher_code, " & _
                   "                          (SELECT     Name " & _
                   " FROM dbo.vw_supplier_party " & _
                   " WHERE (Code = isnull(sc_estaimation_details.supp_code,PO_PO_HEADER.supp_code))) AS Publisher" & _
                   " FROM         PO_PO_DETAIL INNER JOIN " & _
                   "                      PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF LEFT OUTER JOIN " & _
                   "                      sc_estaimation_details ON PO_PO_DETAIL.DOC_REF = sc_estaimation_details.doc_ref AND PO_PO_DETAIL.TRN = sc_estaimation_details.from_trn LEFT OUTER JOIN " & _
                   "                      Curr_Master ON PO_PO_HEADER.CURR = Curr_Master.Code" & _
                   "     WHERE     (PO_PO_HEADER.DOC_REF = @doc_ref)  ;"


            dt_comm = New SqlCommand(sql, Connect)
            dt_comm.Parameters.AddWithValue("@doc_ref", dr.Item("doc_ref"))
            Dim dst As New DataSet

            dt_adapt = New SqlDataAdapter(dt_comm)
            ' Filling two SELECTs under "doc" yields the tables "doc" and "doc1".
            dt_adapt.Fill(dst, "doc")

            ' The lines table must be called "items", because usr_estimation and later code look
            ' it up by that name.
            dst.Tables(1).TableName = "items"

            Dim usr As New usr_estimation
            usr.Dock = DockStyle.Fill
            ' The doc_ref came from the outer query on the same table, so Rows(0) is expected to
            ' be there.
            usr.DocType = dst.Tables(0).Rows(0).Item("doc_type")
            usr.Name = dst.Tables(0).Rows(0).Item("doc_ref")
            ' The control is added to Grids before SetDataSource runs, so it stays in Grids even
            ' when SetDataSource returns False and no tab is made.
            Grids.Add(usr)
            If usr.SetDataSource(dst) Then
                profit_margin = IsNull(dst.Tables(0).Rows(0).Item("profit_margin"), 0)
                ' The tab key is the doc_ref, which Get_Selected_USR matches against usr.Name. The
                ' caption is the supplier name, or the doc_ref when that is null.
                TabControl1.TabPages.Add(dst.Tables(0).Rows(0).Item("doc_ref"), IsNull(dst.Tables(0).Rows(0).Item("supp_name"), dst.Tables(0).Rows(0).Item("doc_ref")))
                TabControl1.TabPages(dst.Tables(0).Rows(0).Item("doc_ref")).Controls.Add(usr)
                ' The page handle is kept so that Control.FromHandle below can reach the TabPage
                ' and set its icon.
                usr.ParentHandle = TabControl1.TabPages(dst.Tables(0).Rows(0).Item("doc_ref")).Handle

                usr.Text = IsNull(dst.Tables(0).Rows(0).Item("supp_name"), dst.Tables(0).Rows(0).Item("doc_ref"))
                usr.DataGridView1.EndEdit()
                usr.DataGridView1.RefreshEdit()
                If usr.DocType = "PI" Then
                    For Each r As DataGridViewRow In usr.DataGridView1.Rows
                        ' On PI tabs, every grid row's q_perc is overwritten with (100 −
                        ' profit_margin) / 100, replacing any saved value. Example: a margin of 20
                        ' gives 0.8, and a margin of 0 gives 1. ES tabs keep their saved q_perc.
                        r.Cells("q_perc").Value = ((100 - profit_margin) / 100)
                    Next
                End If
                If usr.Status = "P" Then
                    ' Status "P" shows image 1 on the tab; any other status shows image 0.
                    CType(Control.FromHandle(usr.ParentHandle), TabPage).ImageIndex = 1
                Else
                    CType(Control.FromHandle(usr.ParentHandle), TabPage).ImageIndex = 0
                End If
                ' Marks the loaded and adjusted rows as unchanged before the totals are
                ' recalculated.
                usr.dst_Document.AcceptChanges()
                usr.Update_Total()
                usr.DataGridView1.EndEdit()
                usr.DataGridView1.RefreshEdit()
            End If
        Next

        dt_adapt.Dispose()
        table.Dispose()
        dt_comm.Dispose()
        Return lst
    End Function
    ''' <summary>
    ''' Creates a tab whose key, caption, DocType and Name are all Name. Add_MainTab's "Main" tab
    ''' therefore gets DocType "Main", which ToolStripButton1_Click and the focus filter depend on.
    ''' Unlike GetPI_Documents, it does not check what SetDataSource returns.
    ''' </summary>
    Public Sub AddTab(Name As String, dst As DataSet)

        TabControl1.TabPages.Add(Name, Name)
        Dim usr As New usr_estimation
        usr.Dock = DockStyle.Fill
        usr.DocType = Name
        usr.SetDataSource(dst)
        usr.Name = Name
        Grids.Add(usr)
        usr.Text = Name
        TabControl1.TabPages(Name).Controls.Add(usr)
        usr.ParentHandle = TabControl1.TabPages(Name).Handle
    End Sub
    ''' <summary>
    ''' Loads the SO_SO_HEADER row plus the PI lines whose header supp_ref equals doc_ref, grouped
    ''' by code, description and quantity. "Proforma Invoice" counts the lines in each group.
    ''' Example: the same item and quantity on three PI documents becomes one row with count 3,
    ''' while a different quantity becomes its own row.
    ''' </summary>
    Public Sub Add_MainTab(doc_ref)


        Try
            Dim sql As String = "select * from SO_SO_HEADER where doc_ref=@doc_ref ;"


            sql += "SELECT     PO_PO_DETAIL.ITEM_CODE, PO_PO_DETAIL.ITEM_DESCR, PO_PO_DETAIL.ITEM_QTY, COUNT(PO_PO_DETAIL.ITEM_CODE) AS [Proforma Invoice] FROM         PO_PO_DETAIL INNER JOIN  " & _
                                     "                     PO_PO_HEADER ON PO_PO_DETAIL.DOC_REF = PO_PO_HEADER.DOC_REF WHERE     (PO_PO_HEADER.DOC_TYPE = 'PI') AND (PO_PO_HEADER.SUPP_ref = @doc_ref) GROUP BY PO_PO_DETAIL.ITEM_DESCR, PO_PO_DETAIL.ITEM_QTY, PO_PO_DETAIL.ITEM_CODE ;"


            Dim Cmd As New SqlCommand(sql, Connect)
            Cmd.Parameters.AddWithValue("@doc_ref", doc_ref)


            Dim dst As New DataSet

            Dim dt_adapt As New SqlDataAdapter(Cmd)
            dt_adapt.Fill(dst, "doc")

            ' Renamed so the items grid finds it, just as in GetPI_Documents.
            dst.Tables(1).TableName = "items"


            AddTab("Main", dst)

            Cmd.Dispose()
            dt_adapt.Dispose()
        Catch ex As Exception
            ' On any failure the message is shown and no Main tab is added.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub
    ''' <summary>
    ''' Looks up cust_master by code, together with the balance from acc_master. Returns True when a
    ''' row exists and False when it does not. refill decides whether the name textbox is
    ''' overwritten. On SqlException the message is shown and the function falls through to its
    ''' default False. The Finally block disposes the connection on every path, including the
    ''' Returns inside the Try.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Dim cn As SqlConnection = Nothing
        Try
            ' The balance is reset first, so an unknown code leaves it at 0.
            txt_customer_balance.Text = 0
            cn = GetConnection(60)
            Dim sql As String = "select *,(select balance from acc_master where acc_master.acc_ref=cust_master.acc_ref) as balance from cust_master  where code=@code;"

            Dim sqlcomand As New SqlCommand(sql, cn)
            sqlcomand.Parameters.AddWithValue("@code", If(codee, ""))

            Dim dst As New DataSet

            Dim dat As New SqlDataAdapter(sqlcomand)
            dat.Fill(dst, "info")

            If dst.Tables.Count > 0 Then
                If dst.Tables(0).Rows.Count > 0 Then
                    With dst.Tables(0).Rows(0)

                        If refill = True Then
                            Me.txt_cust_name.Text = IsNull(.Item("name"), "")

                        End If
                        Me.txt_customer_balance.Text = IsNull(.Item("balance"), "")

                        Return True
                    End With
                Else
                    Return False
                End If

            Else
                Return False
            End If

        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If Not IsNothing(cn) Then cn.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the whole form from the document picked in frm_find_document. The Main tab is added
    ''' first, then the customer fields are set, then the PI/ES tabs are added. Setting
    ''' txt_cust_code fires its TextChanged handler, which refills the name from cust_master. The
    ''' next line then overwrites it with the finder's name, so the finder's value wins.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim fr As New frm_find_document
        fr.doc_type = "SQ"

        If fr.ShowDialog = Windows.Forms.DialogResult.OK Then
            CLEARALL()
            ' Holds off TabControl1_SelectedIndexChanged while pages are cleared and added.
            Loading = True

            TabControl1.TabPages.Clear()
            Add_MainTab( _
                fr.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)

            txt_cust_code.Text = fr.DataGridView1.SelectedRows(0).Cells("Customer Code").Value
            txt_cust_name.Text = fr.DataGridView1.SelectedRows(0).Cells("name").Value
            GetPI_Documents(fr.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)

            Loading = False
        Else
            Loading = False
        End If

    End Sub
    ''' <summary>
    ''' Returns the first usr_estimation hosted directly on the page, or Nothing if there is none.
    ''' </summary>
    Public Function GetUSR(tp As TabPage) As usr_estimation
        For Each C As Control In tp.Controls
            If TypeOf C Is usr_estimation Then
                Return C
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Hides the convert button and shows it again only for "LowPrice" or "ES" tabs, so Main and PI
    ''' tabs cannot be converted. Freezing a column keeps it and every column to its left in place
    ''' during horizontal scrolling.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If Loading Then
            Exit Sub
        End If
        Dim current_usr As usr_estimation = GetUSR(TabControl1.SelectedTab)

        btn_converttoquotation.Visible = False
        If Not IsNothing(current_usr) Then

            Select Case current_usr.DocType
                Case Is = "LowPrice"
                    current_usr.DataGridView1.Columns("Publisher").Frozen = True
                    btn_converttoquotation.Visible = True
                Case Is = "ES"
                    btn_converttoquotation.Visible = True

                    current_usr.DataGridView1.Columns("item_qty").Frozen = True
            End Select
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs)

        CLEARALL()
    End Sub
    ''' <summary>
    ''' True while Button9_Click rebuilds tabs; both the tab-change handler and the convert button
    ''' return early while it is set.
    ''' </summary>
    Public Property Loading As Boolean
    ''' <summary>
    ''' Holds every usr_estimation the form creates. CLEARALL replaces the whole list.
    ''' </summary>
    Public Property Grids As New List(Of usr_estimation)
    ''' <summary>
    ''' Builds a "LowPrice" tab; it needs a Main tab and at least one PI grid. All PI items are
    ''' merged into one table. For each Main item, only the PI line with the lowest l_unit_cost is
    ''' kept.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If TabControl1.TabPages.ContainsKey("Main") Then
            Dim main_tab = Grids.Find(Function(x) x.DocType = "Main")
            If Grids.FindAll(Function(x) x.DocType = "PI").Count > 0 Then
                Dim pi_tabe = Grids.FindAll(Function(x) x.DocType = "PI")(0)
                If Not IsNothing(main_tab) AndAlso Not IsNothing(pi_tabe) Then
                    Dim dst_1 = main_tab.dst_Document
                    ' Copy brings the schema and data, and the tables are then emptied. What
                    ' remains is an empty structure, so merging cannot touch the first PI tab's
                    ' own data.
                    Dim dst_2 As DataSet = pi_tabe.dst_Document.Copy
                    For Each tb As DataTable In dst_2.Tables
                        tb.Clear()
                    Next
                    dst_2.AcceptChanges()
                    ' add new tab...
                    Dim docname = "Estemation" & Grids.FindAll(Function(x) x.DocType = "LowPrice").Count + 1
                    TabControl1.TabPages.Add(docname, docname)
                    Dim usr As New usr_estimation
                    usr.Dock = DockStyle.Fill
                    usr.DocType = "LowPrice"
                    usr.Name = docname

                    For Each pItem In Grids.FindAll(Function(x) x.DocType = "PI")
                        ' Merges a copy of each PI's items, with preserveChanges set to True.
                        dst_2.Tables("items").Merge(pItem.dst_Document.Tables("items").Copy, True)
                        For Each r As DataRow In dst_2.Tables("items").Rows
                            ' Rows that arrive with no Publisher take the name and code of the PI
                            ' header they came from. Rows filled on an earlier pass are skipped.
                            If IsNull(r.Item("Publisher"), "") = "" Then
                                r.Item("Publisher") = pItem.dst_Document.Tables(0).Rows(0).Item("supp_name")
                                r.Item("Publisher_code") = pItem.dst_Document.Tables(0).Rows(0).Item("supp_code")
                            End If
                        Next
                        dst_2.AcceptChanges()
                    Next


                    Dim bs As New BindingSource(dst_2, "items")
                    bs.Filter = "item_descr<>'Total'"
                    bs.Sort = "item_code asc"
                    ' A snapshot of the sorted rows without the Total line, used only to pick the
                    ' cheapest row for each item.
                    Dim dtt As DataTable = CType(bs.List, DataView).ToTable
                    Dim sql_filter As String

                    For Each r As DataRow In dst_1.Tables("items").Rows
                        ' Sorting by l_unit_cost ascending puts the cheapest candidate in lst(0).
                        ' Example: item A at 30 from one PI and 27 from another keeps the 27 row.
                        ' Main items that no PI carries add nothing.
                        Dim lst = dtt.Select("item_code='" & r.Item("item_code") & "'", "l_unit_cost asc")
                        If lst.Length > 0 Then
                            ' The first match opens the filter; later matches are joined with
                            ' "or".
                            If IsNothing(sql_filter) Then
                                ' One row is identified by its trn together with its Publisher and doc_ref,
                                ' because trn values can repeat across different PI documents.
                                sql_filter &= " (trn=" & lst(0).Item("trn") & " and Publisher='" & lst(0).Item("Publisher").ToString.Replace("'", "''") & "' and doc_ref='" & lst(0).Item("doc_ref").ToString.Replace("'", "''") & "')"
                            Else
                                sql_filter &= " or (  trn=" & lst(0).Item("trn") & " and Publisher='" & lst(0).Item("Publisher").ToString.Replace("'", "''") & "' and doc_ref='" & lst(0).Item("doc_ref").ToString.Replace("'", "''") & "')"
                            End If
                        End If
                    Next
                    ' If no Main item matched, sql_filter is still Nothing, which clears the
                    ' filter so that every merged row is kept.
                    bs.Filter = sql_filter
                    dst_2.Tables.Remove("items")
                    ' The filtered view replaces the items table. Being added after the header
                    ' table, it lands at index 1.
                    dst_2.Tables.Add(CType(bs.List, DataView).ToTable)
                    dst_2.Tables(1).TableName = "items"
                    dst_2.AcceptChanges()
                    bs.Dispose()
                    ' The currency format is set before SetDataSource so it is in place when the
                    ' data binds.
                    usr.Order_Curr_Format = Currency_Format
                    usr.SetDataSource(dst_2)
                    Grids.Add(usr)
                    usr.Text = docname
                    TabControl1.TabPages(docname).Controls.Add(usr)
                    usr.ParentHandle = TabControl1.TabPages(docname).Handle

                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Finds the grid whose txt_doc_ref text equals doc_ref and returns its header supp_code. When
    ''' no grid matches, reading dst_Document from Nothing throws, the message is shown and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function GetSupplierCode(doc_ref As String) As String
        Try
            Return Grids.Find(Function(x) x.txt_doc_ref.Text = doc_ref).dst_Document.Tables(0).Rows(0).Item("supp_code")
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Inside one transaction, saves the header through cls_estimation_document, then replaces
    ''' every sc_estaimation_details row for the resulting doc_ref with one row per non-Total item,
    ''' in TRN order. Returns True only after the commit. The Finally block disposes the transaction
    ''' and connection on every path.
    ''' </summary>
    Public Function Save_Estimation_Document(doc_status As String, doc_ref As String, usr As usr_estimation) As Boolean
        Dim con As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = con.CreateCommand
        Try

            Est_Transactions = con.BeginTransaction()

            cmd.Connection = con
            ' A fresh command is created and bound to the transaction. SqlCommand requires its
            ' Transaction to be set while the connection has a pending transaction.
            cmd = con.CreateCommand
            cmd.Transaction = Est_Transactions

            Try
                Dim doc As New cls_estimation_document

                If doc.Save(cmd, doc_ref, "O", Format(Now(), GlobalDatedFromat), txt_cust_code.Text, txt_cust_name.Text, Default_Location_Code, txt_other_ref.Text, 0, 0, 0, 0, "", 0, "", usr.dst_Document, txt_other_ref.Text, Default_Price_List_code, Default_Currency_Code, 1, 0, 0, 0) Then
                    ' Save may produce a different reference; using it keeps the delete, the
                    ' inserts and the textbox on the same doc_ref.
                    doc_ref = doc.DocRef
                Else
                    Est_Transactions.Rollback()

                    If Not IsNothing(con) Then

                        If con.State = ConnectionState.Open Then
                            con.Close()
                            SqlConnection.ClearAllPools()
                        End If
                    End If
                    con.Dispose()
                    cmd.Dispose()
                    GC.Collect()
                    Return False
                End If
            Catch ex As Exception
                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End Try
            If Not IsNothing(usr) Then
                ' Deleting before inserting means rows taken out of the grid do not remain in the
                ' table.
                Dim sql As String = "delete from sc_estaimation_details where  doc_ref=@doc_ref;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text

                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@from_doc_ref", doc_ref)
                cmd.ExecuteNonQuery()

                Dim insert_sql As String = "insert into sc_estaimation_details (doc_ref, from_doc_ref, from_trn, q_perc, q_unit_price, q_net_price, u_profit, total_profit,fr_perc, fr_value, fr_amt, fr_unit_cost,supp_code) values (@doc_ref, @from_doc_ref, @from_trn, @q_perc, @q_unit_price, @q_net_price, @u_profit, @total_profit, @fr_perc, @fr_value, @fr_amt, @fr_unit_cost, @supp_code) ;"
                ' A comparison with a null item_descr is not true in DataTable expressions, so the
                ' IS NULL clause is what keeps those rows.
                For Each r As DataRow In usr.dst_Document.Tables("items").Select("item_descr<>'Total' OR item_descr IS NULL", "TRN asc")
                    cmd.Parameters.Clear()
                    cmd.CommandText = insert_sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.Parameters.AddWithValue("@from_doc_ref", r.Item("doc_ref"))
                    cmd.Parameters.AddWithValue("@from_trn", r.Item("trn"))
                    cmd.Parameters.AddWithValue("@q_perc", r.Item("q_perc"))
                    cmd.Parameters.AddWithValue("@q_unit_price", r.Item("q_unit_price"))
                    cmd.Parameters.AddWithValue("@q_net_price", r.Item("q_net_price"))
                    cmd.Parameters.AddWithValue("@u_profit", r.Item("u_profit"))
                    cmd.Parameters.AddWithValue("@total_profit", r.Item("total_profit"))
                    cmd.Parameters.AddWithValue("@fr_perc", r.Item("fr_perc"))
                    cmd.Parameters.AddWithValue("@fr_value", r.Item("fr_value"))
                    cmd.Parameters.AddWithValue("@fr_amt", r.Item("fr_amt"))
                    cmd.Parameters.AddWithValue("@fr_unit_cost", r.Item("fr_unit_cost"))
                    ' The supplier comes from the grid that holds the line's source document, and
                    ' an empty string is sent when none is found.
                    cmd.Parameters.AddWithValue("@supp_code", If(GetSupplierCode(r.Item("doc_ref")), ""))
                    cmd.ExecuteNonQuery()
                Next
            End If

            Est_Transactions.Commit()
            ' The new reference is written back after the commit; btn_converttoquotation reads it
            ' from this textbox.
            usr.txt_doc_ref.Text = doc_ref
            If Not IsNothing(con) Then

                If con.State = ConnectionState.Open Then
                    con.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            con.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return True
        Catch ex As Exception
            Try
                Est_Transactions.Dispose()

                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException

            End Try
        Finally
            If Not IsNothing(Est_Transactions) Then
                Est_Transactions.Dispose()
            End If
            con.Dispose()
            GC.Collect()
        End Try

    End Function
    ''' <summary>
    ''' Holds the transaction of the save in progress, shared by the nested Try blocks of
    ''' Save_Estimation_Document.
    ''' </summary>
    Private Est_Transactions As SqlTransaction
    ''' <summary>
    ''' Matches the selected tab's key against usr.Name. That holds for every tab type, because the
    ''' key and the Name are always set to the same value.
    ''' </summary>
    Public Function Get_Selected_USR() As usr_estimation
        If TabControl1.TabPages.Count > 0 Then
            If Grids.FindAll(Function(x) x.Name = TabControl1.SelectedTab.Name).Count > 0 Then
                Return Grids.FindAll(Function(x) x.Name = TabControl1.SelectedTab.Name)(0)
            End If
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Only toggles Checked; the CheckStateChanged handler applies or clears the filter.
    ''' </summary>
    Private Sub btn_focus_selected_item_Click(sender As Object, e As EventArgs) Handles btn_focus_selected_item.Click
        If btn_focus_selected_item.Checked Then
            btn_focus_selected_item.Checked = False
        Else
            btn_focus_selected_item.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' When checked, every non-Main grid is filtered to the item_code of the current row in the
    ''' selected grid, with single quotes doubled. When unchecked, the filters are removed. The Main
    ''' grid is never filtered.
    ''' </summary>
    Private Sub btn_focus_selected_item_CheckStateChanged(sender As Object, e As EventArgs) Handles btn_focus_selected_item.CheckStateChanged
        Select Case btn_focus_selected_item.Checked
            Case Is = True
                btn_focus_selected_item.Text = "Remove Focus Item"
                Dim p = Get_Selected_USR()
                If Not IsNothing(p) AndAlso Not IsNothing(p.DataGridView1.CurrentRow) Then
                    Dim itc As String = p.DataGridView1.CurrentRow.Cells("item_code").Value
                    For Each m In Grids.FindAll(Function(x) x.DocType <> "Main")
                        m.Filter("item_code='" & Replace(itc, "'", "''") & "'")
                    Next
                End If
            Case Else
                btn_focus_selected_item.Text = "Focus Item"
                For Each m In Grids.FindAll(Function(x) x.DocType <> "Main")
                    m.Filter(Nothing)
                Next
        End Select

    End Sub

    Private Sub btn_print_Click(sender As Object, e As EventArgs) Handles btn_print.Click
        Try
            Dim usr = Get_Selected_USR()
            If Not IsNothing(usr) Then
                Dim fr As New frmReports_Viewer
                ' Total rows are filtered out only while the visible rows are copied, and the
                ' filter is then cleared again.
                usr.Filter("item_descr<>'Total'")
                Dim DS As New DataSet
                DS.Tables.Add(CType(usr.bs.List, DataView).ToTable.Copy)
                usr.Filter(Nothing)
                ' The copied table keeps the name "items", and the report expects it as
                ' "est_view".
                DS.Tables("items").TableName = "est_view"

                Dim Report_Document As New ReportDocument
                Dim Report_Dox As String = mycon.con.Report_Path & "\rpt_estemation.rpt"
                ' A report file under Report_Path takes precedence; if none is found, the built-in
                ' rpt_estemation is used.
                If IO.File.Exists(Report_Dox) Then
                    Report_Document.Load(Report_Dox)
                Else
                    Report_Document = New rpt_estemation
                End If
                Report_Document.SetDataSource(DS)
                Report_Document.SetParameterValue("curr", Default_Currency_Decimal)
                ' Passes False for "total", the only difference from ToolStripButton3_Click.
                Report_Document.SetParameterValue("total", False)
                Report_Document.SetParameterValue("cust_ref", Me.txt_cust_code.Text)
                Report_Document.SetParameterValue("cust_name", Me.txt_cust_name.Text)
                Report_Document.SetParameterValue("com_name", frmfirst.lbl_companyname.Text)
                fr.CrystalReportViewer1.ReportSource = Report_Document

                fr.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the selected grid under its current doc_ref. On success the tab caption becomes the
    ''' saved reference, and for LowPrice or ES tabs a Sales_Qu form opens with the customer and
    ''' items. A failed save leaves everything as it was.
    ''' </summary>
    Private Sub btn_converttoquotation_Click(sender As Object, e As EventArgs) Handles btn_converttoquotation.Click
        If Loading Then
            Exit Sub
        End If
        Dim current_usr As usr_estimation = GetUSR(TabControl1.SelectedTab)


        If Save_Estimation_Document("O", current_usr.txt_doc_ref.Text, current_usr) Then
            TabControl1.SelectedTab.Text = current_usr.txt_doc_ref.Text
            If Not IsNothing(current_usr) Then
                Select Case current_usr.DocType
                    Case "LowPrice", "ES"
                        Dim p_frm As New Sales_Qu
                        p_frm.Show()
                        p_frm.LoadFromEstimation(txt_cust_code.Text, txt_cust_name.Text, current_usr.txt_doc_ref.Text, current_usr.dst_Document.Tables("items"))

                End Select
            End If
        End If


    End Sub

    ''' <summary>
    ''' Every keystroke triggers a customer lookup, refreshing both the name and the balance.
    ''' </summary>
    Private Sub txt_cust_code_TextChanged(sender As Object, e As EventArgs) Handles txt_cust_code.TextChanged
        Get_Customer_Info(Me.txt_cust_code.Text, True)
    End Sub

    ''' <summary>
    ''' Prints the same as btn_print_Click, but passes True for "total".
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Try
            Dim usr = Get_Selected_USR()
            If Not IsNothing(usr) Then
                Dim fr As New frmReports_Viewer
                usr.Filter("item_descr<>'Total'")
                Dim DS As New DataSet
                DS.Tables.Add(CType(usr.bs.List, DataView).ToTable.Copy)
                usr.Filter(Nothing)
                DS.Tables("items").TableName = "est_view"

                Dim Report_Document As New ReportDocument
                Dim Report_Dox As String = mycon.con.Report_Path & "\rpt_estemation.rpt"
                If IO.File.Exists(Report_Dox) Then
                    Report_Document.Load(Report_Dox)
                Else
                    Report_Document = New rpt_estemation
                End If
                Report_Document.SetDataSource(DS)
                Report_Document.SetParameterValue("curr", Default_Currency_Decimal)
                Report_Document.SetParameterValue("total", True)
                Report_Document.SetParameterValue("cust_ref", Me.txt_cust_code.Text)
                Report_Document.SetParameterValue("cust_name", Me.txt_cust_name.Text)
                Report_Document.SetParameterValue("com_name", frmfirst.lbl_companyname.Text)
                fr.CrystalReportViewer1.ReportSource = Report_Document

                fr.Show()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub
End Class
