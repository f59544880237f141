Imports System.Data.SqlClient

''' <summary>
''' Runs the data reset for each box ticked on frm_initializing_data (List: the box's Tag as Code,
''' its text as Name), one progress step each, all in one transaction; OK when every step ran.
''' A code clears the tables this program's own code names for that data (TablesByCode). Nothing
''' in the program says which tables the other codes stand for, so those steps clear nothing and
''' are listed as such.
''' </summary>
Public Class frm_initialize_data_progress

    Public Class CodeItem
        Public Property Code As Integer
        Public Property Name As String
    End Class

    Public Property List As List(Of CodeItem) = New List(Of CodeItem)

    ''' <summary>The tables each code empties, children before their headers.</summary>
    Public Shared ReadOnly TablesByCode As New Dictionary(Of Integer, String()) From {
        {1, {"pos_bill_payment", "pos_kids_tran", "Transactions", "bill_mast"}},
        {2, {"shift_master"}},
        {3, {"float_master"}},
        {4, {"CUST_TRAN_DETAILS", "CUST_TRAN"}},
        {302, {"acc_payment_voucher_details", "acc_payment_voucher_header"}},
        {401, {"acc_receipt_voucher_details", "acc_receipt_voucher_header"}}
    }

    Private Sub frm_initialize_data_progress_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Refresh()
        Dim ok As Boolean = False
        Try
            Using cn As SqlConnection = Code.GetConnection(60), tran = cn.BeginTransaction()
                For Each item In List
                    Dim tables As String() = Nothing
                    If TablesByCode.TryGetValue(item.Code, tables) Then
                        For Each table In tables
                            Using cmd As New SqlCommand("DELETE FROM dbo.[" & table & "];", cn, tran)
                                cmd.CommandTimeout = 0
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                        ListBox1.Items.Add(item.Name & ": cleared")
                    Else
                        ListBox1.Items.Add(item.Name & ": nothing to clear")
                    End If
                    ProgressBar1.Value = Math.Min(ProgressBar1.Value + 1, ProgressBar1.Maximum)
                    Application.DoEvents()
                Next
                tran.Commit()
                ok = True
            End Using
        Catch ex As Exception
            ListBox1.Items.Add("Stopped, nothing cleared: " & ex.Message)
        End Try
        If ok Then
            DialogResult = DialogResult.OK
        Else
            btn_close.Enabled = True
        End If
    End Sub

    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class
