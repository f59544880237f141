' Shows a grid of documents linked to one document, built from a single multi-statement query that
' runs when the form is first shown. Only the "QU" document type has a query. Each SELECT returns
' the same column aliases, so the result sets can be merged into one table. That table is sorted
' by creation date to show the chain of related documents in order. The connection comes from the
' Connect property, which replaces the cached connection whenever it is not open.
Imports System.Data.SqlClient
Imports LanriDex

Public Class frm_doc_information
    Public Property Doc_Ref As String

    Public Property Doc_Type As String

    Private cn_ As SqlConnection

    ''' <summary>
    ''' Lazily gets a connection and gets a new one whenever the cached one is missing or not open.
    ''' </summary>
    Public Property Connect As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            System.Data.SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the related-document batch for Doc_Ref and binds the merged results to DataGridView1.
    ''' </summary>
    Public Sub Fill()
        Try
            Dim ds As New DataSet()
            Dim cmd As SqlCommand
            Dim da As SqlDataAdapter
            Dim sqlstr As String
            Select Case Doc_Type
                Case "QU"

                    sqlstr = "select doc_ref,doc_type,doc_date,cust_code as Code,Cust_name as Name,status As Status,modifiy_date as Created ,(select user_name from usermast where usermast.user_id = usr) as UserName from so_so_header where doc_ref=@doc_ref;"
                    ' Sales invoices whose doc_ref equals this document's cust_ref.
                    sqlstr = sqlstr & "select doc_ref,doc_type,doc_date,cust_code as Code,Cust_name as Name,status As Status,modifiy_date as Created,(select user_name from usermast where usermast.user_id = usr) as UserName  from SO_IN_HEADER where doc_ref in (select cust_ref from so_so_header where doc_ref=@doc_ref);"
                    ' Purchase documents posted directly from this document.
                    sqlstr = sqlstr & "select doc_ref,doc_type,doc_date,supp_code as Code,supp_name as Name,status As Status,modifiy_date as Created,(select user_name from usermast where usermast.user_id = usr) as UserName  from po_po_header where posted_from_doc_ref =@doc_ref;"
                    ' Purchase invoices that this document's detail lines were copied from.
                    sqlstr = sqlstr & "select doc_ref,doc_type,doc_date,supp_code as Code,supp_name as Name,status As Status,modifiy_date as Created,(select user_name from usermast where usermast.user_id = usr) as UserName  from po_po_header where doc_type = 'PI' and " & _
                        " doc_ref in (select distinct from_doc_ref from so_so_detail where doc_ref = @doc_ref);"
                    sqlstr = sqlstr & "select doc_ref,doc_type,doc_date,supp_code as Code,supp_name as Name,status As Status,modifiy_date as Created,(select user_name from usermast where usermast.user_id = usr) as UserName  from po_po_header where doc_type = 'PO' and " & _
                       " doc_ref in (select distinct doc_ref from po_po_detail where from_doc_ref = @doc_ref);"

                    ' Two hops back: documents of type SQ whose doc_ref is the supp_ref of those
                    ' purchase invoices.
                    sqlstr = sqlstr & " select doc_ref,doc_type,doc_date,cust_code as Code,cust_name as Name,status As Status,modifiy_date as Created,(select user_name from usermast where usermast.user_id = usr) as UserName  from so_so_header where doc_type = 'SQ'  and doc_ref in " & _
                        "(select supp_ref  from po_po_header where doc_type = 'PI' and  doc_ref in (select distinct from_doc_ref from so_so_detail where doc_ref = @doc_ref));"

                    ' Supplier columns are aliased to Code and Name so every result set has the
                    ' same shape as the customer queries and merges column for column.
                    sqlstr = sqlstr & "select doc_ref,doc_type,doc_date,supp_code as Code,supp_name as Name,status As Status,modifiy_date as Created,(select user_name from usermast where usermast.user_id = usr) as UserName  from po_po_header where doc_type = 'ES' and  doc_ref in (select distinct cust_ref from so_so_header where doc_ref = @doc_ref);"

                Case Else

            End Select
            cmd = New SqlCommand(sqlstr, Connect)
            cmd.Parameters.AddWithValue("@doc_ref", If(Doc_Ref, ""))
            da = New SqlDataAdapter(cmd)
            ' SqlDataAdapter names the first result set "items" and the following ones "items1",
            ' "items2" and so on, so table 0 is the one bound below.
            da.Fill(ds, "items")
            ' Each later result set is appended into table 0 with preserveChanges True, leaving
            ' one combined table of every related document.
            For I As Integer = 1 To ds.Tables.Count - 1
                ds.Tables(0).Merge(ds.Tables(I), True)
            Next
            ds.AcceptChanges()
            DataGridView1.DataSource = ds
            DataGridView1.DataMember = "items"
            ' Sorting by Created puts the documents in the order they were last modified.
            DataGridView1.Sort(DataGridView1.Columns("Created"), System.ComponentModel.ListSortDirection.Ascending)
            DataGridView1.Columns("Doc_type").Width = 50
            DataGridView1.Columns("Status").Width = 50
            DataGridView1.Columns("doc_date").Width = 80
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_doc_information_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Fill()
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the form when it is shown modally.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
