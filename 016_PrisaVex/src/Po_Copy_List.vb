' Shows a pick list of documents of one type for one party, so the caller can copy from a chosen
' document or from chosen lines of it. The caller sets doc_type_list and supplier_code before
' showing the form. Every change to the dates, the search text or the status runs find_documents,
' which rebuilds the query and refills the grid. find_documents also records the detail table that
' Button3_Click later hands to So_Show_Items. The caller reads DialogResult, from_doc_ref or
' Selected_Trn, where Selected_Trn is a comma-joined list of line trn values.
Imports CustomerDisplay.Shared
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Linq
Public Class Po_Copy_List
    ''' <summary>
    ''' Holds the result table under the fixed name "so_so_header" for every document type; the grid
    ''' and the row handlers look the table up by that name.
    ''' </summary>
    Dim DSET As New DataSet
    Public doc_type_list As String = ""
    Public supplier_code As String
    Dim tablename As String
    ''' <summary>
    ''' Filled only on the Erp path of Button3_Click with the trn values of the picked lines, for
    ''' example "12,15".
    ''' </summary>
    Public Property Selected_Trn As String
    Sub find_documents()
        Try
            ' Keeps the picker values in form fields; the query below formats the pickers again
            ' with GlobalDatedFromat.
            dfrom = DateTimePicker1.Value
            dformat = Format(dfrom, "dd/MMMM/yyyy")
            dfrom2 = DateTimePicker2.Value
            dformat2 = Format(dfrom2, "dd/MMMM/yyyy")
            Dim cn As SqlConnection
            cn = GetConnection(60)
            Dim com As SqlCommand
            Dim DA As SqlDataAdapter
            ' Empty inputs become NULL so that isnull(@supplier_code, A.cust_code) compares the
            ' column with itself, which matches every party. For example, a supplier_code of ""
            ' lists documents of all suppliers or customers.
            Dim sql As String = "if @supplier_code = '' set @supplier_code = null;"
            sql &= "if @status = '' set @status = null;"
            ' doc_type_list is spliced between quotes inside in (...), so a value of "PO" becomes
            ' in ('PO'). Each case picks the header and detail tables and the columns to show.
            ' Every case puts doc_ref first, because the row handlers read column 0.
            Select Case doc_type_list
                Case "IN", "SR"
                    sql = sql & "select distinct A.doc_ref,A.doc_date,A.cust_code,A.cust_name,a.base_amt ,A.TRN from SO_IN_header A,SO_IN_DETAIL B where A.cust_code=isnull(@supplier_code,A.cust_code) and A.DOC_REF=B.DOC_REF AND ISNULL(P_Flag,'N')='N' AND DOC_TYPE in ('" & doc_type_list & "')"
                    tablename = "SO_IN_DETAIL"
                Case "PSR"
                    ' Adds From_Ref, and looks up the customer name through the sales order whose
                    ' doc_ref equals Posted_from_doc_ref.
                    sql = sql & "select  distinct A.doc_ref,a.Posted_from_doc_ref as From_Ref,(select name from cust_master where code = (select cust_code from so_so_header where doc_ref=a.Posted_from_doc_ref)) as Customer,A.doc_date,A.supp_code,A.supp_name,a.base_amt,A.TRN from po_po_header A,po_po_detail B where A.supp_code=isnull(@supplier_code,A.supp_code)  AND A.DOC_REF=B.DOC_REF AND ISNULL(P_Flag,'N')='N' AND DOC_TYPE in ('" & doc_type_list & "')  "
                    tablename = "po_po_detail"
                Case "PO", "PINV", "PI"
                    sql = sql & "select distinct A.doc_ref,a.Posted_from_doc_ref as From_Ref,A.doc_date,A.supp_code,A.supp_name,a.base_amt,A.TRN from po_po_header A,po_po_detail B where A.supp_code=isnull(@supplier_code,A.supp_code)  AND A.DOC_REF=B.DOC_REF AND ISNULL(P_Flag,'N')='N' AND DOC_TYPE in ('" & doc_type_list & "')"
                    tablename = "po_po_detail"
                Case "GRN"
                    sql = sql & "select  distinct A.doc_ref,A.doc_date,A.supp_code,A.supp_name,a.base_amt,A.TRN from po_grn_header A,po_grn_detail B where A.supp_code=isnull(@supplier_code,A.supp_code)  AND A.DOC_REF=B.DOC_REF AND ISNULL(P_Flag,'N')='N' AND DOC_TYPE in ('" & doc_type_list & "')"
                    tablename = "po_grn_detail"
                Case "PR" ' (Posting)
                    ' Unlike the other cases, this one has no P_Flag condition, so flagged rows
                    ' are listed as well.
                    sql = sql & "select distinct A.doc_ref,A.doc_date,A.supp_code,A.supp_name,a.base_amt,A.TRN from pO_pr_HEADER A,pO_pr_detail B where A.supp_code=isnull(@supplier_code,A.supp_code) and A.DOC_REF=B.DOC_REF  AND DOC_TYPE in ('" & doc_type_list & "')"
                    tablename = "pO_pr_detail"
                Case "DT"
                    sql = sql & "select distinct A.doc_ref,A.doc_date,A.cust_code,A.cust_name,a.base_amt,A.TRN from so_so_HEADER A,SO_DT_DETAIL B where A.cust_code=isnull(@supplier_code,A.cust_code) and  A.DOC_REF=B.DOC_REF AND ISNULL(P_Flag,'N')='N' AND DOC_TYPE in ('" & doc_type_list & "')"
                    tablename = "SO_DT_DETAIL"
                ' Any type not named above is read from the sales order tables.
                Case Else ''SO,QT,PO_RD,QT_RD,CN,DN etc
                    sql = sql & "select distinct  A.doc_ref,A.doc_date,A.cust_code,A.cust_name,a.base_amt,A.TRN from so_so_header A,SO_SO_DETAIL B where A.cust_code=isnull(@supplier_code,A.cust_code) and  A.DOC_REF=B.DOC_REF AND ISNULL(P_Flag,'N')='N' AND DOC_TYPE in ('" & doc_type_list & "')"
                    tablename = "SO_SO_DETAIL"
            End Select

            ' The text search is added only while TextBox1 has focus. If the box holds text but
            ' another control fired the search, neither the text nor the date and status filters
            ' apply, and all rows for the type and party are listed.
            If mycon.IsNull(TextBox1.Text, "") <> "" Then
                If TextBox1.Focused = True Then
                    sql = sql & " and  a.doc_ref like '%' + @find + '%' "
                End If
            Else
                sql = sql & "and a.doc_date between convert (datetime,'" & Format(DateTimePicker1.Value, GlobalDatedFromat) & "') and convert(datetime,'" & Format(DateTimePicker2.Value, GlobalDatedFromat) & "')"
                ' A document with no status counts as open ('O').
                sql &= " and (isnull(a.status,'O')=@status)"
            End If

            ' desc applies only to doc_ref, so dates run oldest first and references run newest
            ' first within each date.
            sql = sql & " order by a.doc_date,a.doc_ref desc "
            com = New SqlCommand(sql, cn)
            com.Parameters.AddWithValue("@supplier_code", mycon.IsNull(supplier_code, ""))
            com.Parameters.AddWithValue("@status", get_status())
            ' All three parameters are always added, even when the text does not use @find; SQL
            ' Server ignores a declared parameter the statement does not reference.
            com.Parameters.AddWithValue("@find", TextBox1.Text)
            ' Clearing the DataSet first makes Fill replace the earlier results instead of adding
            ' to them.
            DSET.Clear()
            DA = New SqlDataAdapter
            DA.SelectCommand = com
            DA.Fill(DSET, "so_so_header")
            DataGridView1.DataMember = "so_so_header"
            DataGridView1.DataSource = DSET
            DataGridView1.Columns("trn").Visible = False
            DataGridView1.Columns("base_amt").DefaultCellStyle.Format = Currency_Format
            SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            com.Dispose()
        Catch ex As SqlException
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the status combo text into the single-letter status code compared in the query.
    ''' </summary>
    Function get_status() As String
        Select Case cmb_doc_status.Text
            Case "Open"
                Return "O"
            Case "Posted"
                Return "P"
            Case "Deleted"
                Return "D"
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' Setting the index raises SelectedIndexChanged, which runs the first search.
    ''' </summary>
    Private Sub So_Copy_List_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmb_doc_status.SelectedIndex = 0
    End Sub
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        find_documents()
    End Sub
    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker2.ValueChanged
        find_documents()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' A double-click works the same as the OK button.
    ''' </summary>
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        Button1_Click(sender, New EventArgs)
    End Sub
    ''' <summary>
    ''' Opens the lines of the current document, taking doc_ref from column 0 and using the detail
    ''' table chosen by the last search.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If DSET.Tables("so_so_header").Rows.Count > 0 Then
            If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                Dim frm As New So_Show_Items
                frm.from_doc_ref = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)
                frm.tablename = tablename
                frm.filldata()
                Select Case Business_type
                    Case LanriDex.LanriDex.BusinessType.Erp
                        ' When the line list has more than one row, the user picks lines.
                        ' Otherwise the form closes with OK and Selected_Trn set to Nothing, so
                        ' the caller takes the document without specific lines.
                        If frm.DataGridView1.Rows.Count > 1 Then
                            If frm.ShowDialog() = DialogResult.OK Then
                                ' Each selected line's trn is appended to whatever Selected_Trn
                                ' already holds, separated by commas.
                                For Each dgvr As DataGridViewRow In frm.DataGridView1.SelectedRows()
                                    If IsNothing(Selected_Trn) Then
                                        Selected_Trn = dgvr.Cells("trn").Value
                                    Else
                                        Selected_Trn = Selected_Trn & "," & dgvr.Cells("trn").Value
                                    End If
                                Next
                                Me.DialogResult = DialogResult.OK
                            End If
                        Else
                            Selected_Trn = Nothing
                            Me.DialogResult = DialogResult.OK
                        End If
                    ' Outside Erp, the lines are only shown, and this form's DialogResult stays
                    ' unchanged.
                    Case Else
                        frm.ShowDialog()
                End Select

            End If
        End If
    End Sub
    ''' <summary>
    ''' On Erp, confirming goes through line picking. Elsewhere, OK needs both a current row and a
    ''' selected row.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Select Case Business_type
            Case LanriDex.LanriDex.BusinessType.Erp
                Button3_Click(sender, New EventArgs)
            Case Else
                If Not IsNothing(DataGridView1.CurrentRow) Then
                    If DataGridView1.SelectedRows.Count > 0 Then
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
        End Select
    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Errors here are skipped, such as a missing table before any search has run, so
                ' the form still closes.
                On Error Resume Next
                If DSET.Tables("so_so_header").Rows.Count > 0 Then
                    If Not IsDBNull(CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)) Then
                        ' from_doc_ref is set only on this Enter path. The OK button path does not
                        ' set it.
                        from_doc_ref = CType(DataGridView1.CurrentRow.DataBoundItem, DataRowView).Row.Item(0)
                    End If
                End If
                Me.Close()
        End Select
    End Sub
    ''' <summary>
    ''' Every keystroke runs a new query.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        find_documents()
    End Sub
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public from_doc_ref As String
    Dim dfrom As Date
    Dim dfrom2 As Date
    Dim dformat As String
    Dim dformat2 As String

    Private Sub cmb_doc_status_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_doc_status.SelectedIndexChanged
        find_documents()
    End Sub

    ''' <summary>
    ''' Enter acts like the OK button, and Escape cancels the form.
    ''' </summary>
    Private Sub Po_Copy_List_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Button1_Click(sender, New EventArgs)
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
        End Select
    End Sub
End Class
