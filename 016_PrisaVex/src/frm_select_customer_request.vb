' Lists supplier requests and lets the user pick a customer. When the form first appears it asks
' for a customer through a Cus_List_Help dialog, putting the code and name into two text boxes,
' and cancels itself if none is chosen. Load_Documents fills DataGridView1 from po_po_header, and
' double-clicking a doc_ref cell opens that document in a new Purchase_supplier_request window.
' Every query goes through the Connect property, which reopens cn_ when needed.
Imports System.Data.SqlClient
Public Class frm_select_customer_request

    Public Property Connect() As SqlConnection
        Get
            ' cn_ is replaced when it was never created or when its state is anything but Open, so
            ' callers get a connection that has just been checked.
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' This runs on every read of Connect, so each query built through the property clears
            ' all connection pools first.
            SqlConnection.ClearAllPools()
            Return (cn_)
        End Get
        Set(ByVal Value As SqlConnection)
            cn_ = Value
        End Set
    End Property

    Private cn_ As SqlConnection

    Public Sub Load_Documents()

        Try
            ' Only PSR rows whose posted_from_doc_ref is an empty string are listed.
            Dim doc1 As String = "select doc_ref,doc_date,supp_code,supp_name,status from po_po_header where doc_type='PSR' and posted_from_doc_ref=''; "

            Dim cmd1 As SqlCommand = New SqlCommand(doc1, Me.Connect)
            Dim ds1 As DataSet = New DataSet()
            Dim adapter As SqlDataAdapter = New SqlDataAdapter(cmd1)

            adapter.Fill(ds1, "doc")
            DataGridView1.DataSource = ds1
            DataGridView1.DataMember = "doc"
            Dim cellstyle As DataGridViewCellStyle = New DataGridViewCellStyle()
            cellstyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            cellstyle.ForeColor = Color.Blue

            cellstyle.SelectionForeColor = Color.Black
            cellstyle.Font = New Font("tahoma", 10, FontStyle.Underline)
            ' The doc_ref column exists only once the filled table is bound, so styling must
            ' follow the DataSource and DataMember assignments.
            DataGridView1.Columns("doc_ref").DefaultCellStyle = cellstyle
            adapter.Dispose()
            cmd1.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim r As Int32 = e.RowIndex
        ' A RowIndex of -1 is the header row, so header double-clicks do nothing.
        If r > -1 Then
            Dim cc As Int32 = e.ColumnIndex
            If cc = DataGridView1.Columns.Item("doc_ref").Index Then
                If mycon.IsNull(DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value, "") <> "" Then
                    Dim frm = New Purchase_supplier_request()
                    frm.Show()
                    frm.load_document(DataGridView1.Rows(e.RowIndex).Cells("doc_ref").Value)
                End If


            End If


        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Public Function SelectCustomer() As Boolean
        Dim f As Cus_List_Help = New Cus_List_Help()
        f.Backoffice_mode = True
        f.BringToFront()
        ' Only an OK result copies the values. Any other close leaves both text boxes unchanged
        ' and returns False.
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            txt_cust_code.Text = mycon.IsNull(f.Selected_Customer.Cells("code").Value, "")
            txt_cust_name.Text = mycon.IsNull(f.Selected_Customer.Cells("name").Value, "")
            Return True
        End If
        Return False

    End Function

    Private Sub txt_cust_code_DoubleClick(sender As Object, e As EventArgs) Handles txt_cust_code.DoubleClick
        SelectCustomer()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        SelectCustomer()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

    End Sub

    Private Sub frm_select_customer_request_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If Not SelectCustomer() Then
            MsgBox("Please,choose customer first!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' If this form was opened with ShowDialog, setting DialogResult closes it and returns
            ' Cancel to the caller.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Class
