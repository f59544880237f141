' Lists the PSR purchase headers posted from a chosen source document and shows, for the selected
' header, the supplier-party names behind its detail items. Assigning Doc_Ref writes the text box
' and reloads the header grid. A change of selection in that grid then fills the publisher grid.
' Double-clicking a doc_ref cell opens that document in another form, and the resend button passes
' Doc_Ref to a resend dialog and reloads once it closes.
Imports System.Data.SqlClient

Public Class frm_resend_purchase_request
    Dim cn_ As SqlConnection

    ''' <summary>
    ''' The getter reads the text box, so Load_Documents filters on whatever the box holds at that
    ''' moment.
    ''' </summary>
    Public Property Doc_Ref As String
        Get
            Return txt_doc_ref.Text
        End Get
        Set(value As String)
            txt_doc_ref.Text = value
            Load_Documents()
        End Set
    End Property

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        Dim f As New frm_customer_request
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Uses the first selected row's doc_ref; assigning through the property setter also
            ' reloads the header grid.
            Doc_Ref = f.DataGridView1.SelectedRows(0).Cells("doc_ref").Value

        End If

    End Sub

    ''' <summary>
    ''' Both loaders get their connection here; cn_ is replaced with a fresh GetConnection(60)
    ''' whenever it is Nothing or not open.
    ''' </summary>
    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then cn_ = GetConnection(60)
            If cn_.State <> ConnectionState.Open Then cn_ = GetConnection(60)
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property


    Public Property IsLoaded As Boolean = False

    ''' <summary>
    ''' Matches headers whose posted_from_doc_ref equals Doc_Ref, so an empty box normally yields no
    ''' rows.
    ''' </summary>
    Sub Load_Documents()
        Try
            Dim sql As String = "select doc_ref,doc_date,supp_code,supp_name," _
                & "status from po_po_header where doc_type='PSR' and posted_from_doc_ref=@doc_ref; "


            Dim cmd As SqlCommand

            cmd = New SqlCommand(sql, Connect)

            cmd.Parameters.AddWithValue("@doc_ref", Doc_Ref)

            Dim dst As New DataSet
            Dim da As New SqlDataAdapter(cmd)

            da.Fill(dst, "doc")
            DataGridView1.DataSource = dst
            DataGridView1.DataMember = "doc"

            ' Styles the doc_ref column as a clickable link, matching the double-click handler
            ' that opens the document.
            Dim dgs As New DataGridViewCellStyle
            dgs.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgs.ForeColor = Color.Blue
            dgs.SelectionForeColor = Color.Black
            dgs.Font = New Font("tahoma", 10, FontStyle.Underline)
            DataGridView1.Columns("doc_ref").DefaultCellStyle = dgs

            CType(da, IDisposable).Dispose()
            CType(cmd, IDisposable).Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' The left join keeps items with no supplier party, and isnull labels them 'Non Publisher'.
    ''' Grouping by name and doc_ref with the HAVING filter yields one row per distinct name for
    ''' that document.
    ''' </summary>
    Sub Load_Publisher(doc_ref As String)
        Try
            Dim sql As String = "SELECT     isnull(vw_supplier_party.Name,'Non Publisher') as Name    FROM         po_po_detail INNER JOIN " &
                    "                      SC_MAST ON po_po_detail.ITEM_CODE = SC_MAST.code LEFT OUTER JOIN " &
                    "                      dbo.vw_supplier_party ON SC_MAST.SUPP_CODE = vw_supplier_party.Code " &
                    "GROUP BY vw_supplier_party.Name,po_po_detail.doc_ref " _
                & " having doc_ref=@doc_ref; "


            Dim cmd As SqlCommand

            cmd = New SqlCommand(sql, Connect)

            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)

            Dim dst As New DataSet
            Dim da As New SqlDataAdapter(cmd)

            da.Fill(dst, "doc")
            dg_publisher.DataSource = dst
            dg_publisher.DataMember = "doc"

            CType(da, IDisposable).Dispose()
            CType(cmd, IDisposable).Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim row, col As Integer

        row = e.RowIndex
        col = e.ColumnIndex
        ' A row index of -1 is the column header, which opens nothing.
        If row > -1 Then

            If col = DataGridView1.Columns("doc_ref").Index Then
                ' Only a non-empty doc_ref opens the document form.
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value, "") <> "" Then
                    Dim ugn As New Purchase_supplier_request
                    ugn.Show()
                    ' The form is shown before load_document is called on it.
                    ugn.load_document(DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value)
                End If


            End If

        End If
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Load_Documents()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Dim f As New frm_resend_to_supplier
        f.Doc_Ref = Doc_Ref
        f.ShowDialog()
        ' Reloads after the modal dialog closes so the grid shows any status changes made there.
        Load_Documents()
    End Sub

    Private Sub DataGridView1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView1.SelectionChanged
        Try
            ' CurrentRow is Nothing when the grid is empty, so the publisher grid is cleared
            ' instead of queried.
            If DataGridView1.CurrentRow Is Nothing Then
                dg_publisher.DataSource = Nothing
                Exit Sub
            End If
            Load_Publisher(DataGridView1.CurrentRow.Cells("doc_ref").Value)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_resend_purchase_request_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Marks the form as having completed its Load event.
        IsLoaded = True
    End Sub
End Class
