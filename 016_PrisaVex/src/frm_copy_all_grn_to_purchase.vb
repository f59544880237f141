' Loads open goods-received headers (status 'O') into a grid where only a Select checkbox column
' can be edited. A master checkbox sets or clears Select on every loaded row. load_grn runs once
' when the form loads, so dst_grn is filled before the checkbox handler uses it.
Imports System.Data.SqlClient
Imports SolviLor
Public Class frm_copy_all_grn_to_purchase
    Dim cn_ As SqlConnection
    Dim dst_grn As DataSet


    Public Property Connect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = Code.GetConnection(60)

            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = Code.GetConnection(60)
            End If
            SqlConnection.ClearAllPools()

            Return cn_
        End Get
        Set(value As SqlConnection)
            cn_ = value
        End Set
    End Property

    Sub load_grn()
        Try

            dst_grn = New DataSet

            ' convert(bit,0) adds a Select column that starts false on every row, giving the grid
            ' a checkbox column that is not stored in po_grn_header.
            Dim sSql As String = "select doc_ref,doc_date,supp_code,supp_name,supp_ref,base_amt,tran_amt,disc_amt,convert(bit,0) as [Select],vat_amt from po_grn_header where status = 'O';"
            Dim mCmd As New SqlCommand(sSql, Connect())
            Dim mAdp As New SqlDataAdapter(mCmd)
            mAdp.Fill(dst_grn, "grn")
            DataGridView1.DataSource = dst_grn
            DataGridView1.DataMember = "grn"
            For Each c As DataGridViewColumn In DataGridView1.Columns
                c.ReadOnly = True
            Next
            ' This runs after every column has been locked, so Select is the only column a user
            ' can tick. The name must match the alias in the query.
            DataGridView1.Columns("Select").ReadOnly = False

        Catch ex As Exception
            Code.MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub frm_copy_all_grn_to_purchase_Load(sender As Object, e As EventArgs) Handles Me.Load
        load_grn()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' This writes to the DataRows rather than to the grid cells, so the bound grid shows the
        ' new value on every row at once.
        For Each r As DataRow In dst_grn.Tables(0).Rows
            r("Select") = CheckBox1.Checked

        Next
        ' AcceptChanges makes the bulk edit the rows' original values, so RowState no longer marks
        ' these ticks as modifications.
        dst_grn.AcceptChanges()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub
End Class
