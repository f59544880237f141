' Recalculates stock cost from purchase and receipt documents dated on or after the date picker's
' value, and is started by ticking the checkbox. load_doc reads the matching po_grn_header rows
' into dst_doc and builds doc_ref_list, and Start_Recalculate reads both, so load_doc must run
' first. In one transaction, Start_Recalculate clears cost and quantity data for the listed
' documents' items, runs calculatcost once per document, and then resets POS transaction costs
' from each item's avg_cost.
Imports System.Data.SqlClient

Public Class frm_recalculate_stock
    ''' <summary>
    ''' 1. Update stock master on hand with sum valued PO and RN documents from the specified date and forward
    ''' 2. execute stored procedure calculatcost for each document (PO or RN)
    ''' 3. Update POS transactions Cost
    ''' Use only for similar database
    ''' make sure that the database is similar to another vital database
    ''' </summary>
    ''' <remarks></remarks>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Holds a comma-separated list of quoted doc_ref values for use in SQL IN clauses. It stays
    ''' Nothing when no document matched or the load failed.
    ''' </summary>
    Dim doc_ref_list As String
    Dim myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Ticking the box loads the documents and starts the run. Start_Recalculate unticks the box
    ''' when it finishes, which re-enters this handler and takes the Else branch, so the label goes
    ''' back to "Start".
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            CheckBox1.Text = "Stop"
            Call load_doc()
            ' An empty document list cancels the run. Unticking the box here also resets the label
            ' through the Else branch.
            If IsNothing(doc_ref_list) Then
                CheckBox1.Checked = False
            Else
                Call Start_Recalculate()
            End If
        Else
            CheckBox1.Text = "Start"
        End If
    End Sub


    Sub load_doc()
        Try
            ' Resets the list so a previous run's values can't carry over into this one.
            doc_ref_list = Nothing
            Dim cn As SqlClient.SqlConnection
            cn = mycon.Get_Connection()
            dst_doc = New DataSet
            Dim sbsql As String = "select * from po_grn_header where doc_date >=@from_date"
            Dim cmd As New SqlClient.SqlCommand(sbsql, cn)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@from_date", DateTimePicker1.Value)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            da.Fill(dst_doc, "trans")
            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    cn.Close()
                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            da.Dispose()
            If IsNothing(dst_doc) = False Then
                If dst_doc.Tables.Count > 0 Then
                    If dst_doc.Tables(0).Rows.Count > 0 Then
                        For Each row As DataRow In dst_doc.Tables(0).Rows
                            If IsNothing(doc_ref_list) Then
                                ' Single quotes are doubled so each value is a valid SQL literal.
                                ' For example, refs A1 and O'B give 'A1','O''B'.
                                doc_ref_list = "'" & Replace(row("doc_ref").ToString(), "'", "''") & "'"
                            Else
                                doc_ref_list = doc_ref_list & "," & "'" & Replace(row("doc_ref").ToString(), "'", "''") & "'"
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Sub Start_Recalculate()
        Dim cn As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = cn.CreateCommand()
        cmd.CommandType = Data.CommandType.StoredProcedure
        myTrans = cn.BeginTransaction()
        cmd.Connection = cn
        cmd.Transaction = myTrans
        Try
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            Dim sb_sql As String
            ' Reset batch for every item in any selected document: it zeroes the cost and quantity
            ' fields and deletes the cost rows of these documents. calculatcost then rebuilds them
            ' from zero.
            sb_sql = "update sc_mast set avg_cost=0,on_hand=0,tot_amt=0 where code in (select item_code from po_grn_detail  where doc_ref in (" & doc_ref_list & "));"
            sb_sql = sb_sql & "delete cost_tran where doc_ref in (" & doc_ref_list & ");"
            sb_sql = sb_sql & "delete COST_SHEET_TBL where doc_ref in (" & doc_ref_list & ");"
            sb_sql = sb_sql & "update sc_qty  set qty=0 where  item_code in (select item_code from po_grn_detail  where doc_ref in (" & doc_ref_list & "));"
            cmd.CommandText = sb_sql
            cmd.ExecuteNonQuery()
            ProgressBar1.Value = 0
            ' The bar advances one step per document.
            ProgressBar1.Maximum = dst_doc.Tables(0).Rows.Count
            ' Documents are processed in the row order the query returned.
            For Each row As DataRow In dst_doc.Tables(0).Rows
                cmd.Parameters.Clear()
                cmd.CommandText = "calculatcost"
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_ref", row("doc_ref"))
                cmd.Parameters.AddWithValue("@usr", usr_id)
                cmd.Parameters.AddWithValue("@ttime", Now.ToString())
                cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                ' The same command object is reused, so parameters are cleared and the type is
                ' switched back to text before the update.
                cmd.CommandType = CommandType.Text
                ' update transactions
                sb_sql = "update transactions set cost  = (select avg_cost from sc_mast where code= (select item_code from sc_bar_code where sc_bar_code.bar_code=transactions.barcode)) where transactions.bill_no in (select Bill_no from bill_mast where Shift_Id in (select shiftid from Shift_Master where shift_date >= @doc_date))"
                cmd.Parameters.AddWithValue("@doc_date", row("doc_date"))
                cmd.CommandText = sb_sql
                cmd.ExecuteNonQuery()
                ProgressBar1.Value += 1
            Next
            ' The commit happens only after every document has succeeded.
            myTrans.Commit()
            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlClient.SqlConnection.ClearAllPools()
                End If
            End If
            cn.Dispose()
            cmd.Dispose()
            GC.Collect()
            CheckBox1.Checked = False
        Catch ex As Exception
            ' On failure the transaction is disposed without a commit, and disposing an
            ' uncommitted SqlTransaction rolls it back. The inner Catch only handles a
            ' SqlException raised during this cleanup.
            Try
                CheckBox1.Checked = False
                myTrans.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlEx As SqlException
                CheckBox1.Checked = False
                If myTrans.Connection IsNot Nothing Then
                    Console.WriteLine("An exception of type " + sqlEx.GetType().ToString() + " was encountered while attempting to roll back the transaction.")
                End If
            End Try
        Finally
            ' This runs after both the commit and the failure paths.
            myTrans.Dispose()
            GC.Collect()
        End Try
    End Sub
End Class
