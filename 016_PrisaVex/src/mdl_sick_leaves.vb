' Loads sick leave records with optional filters. The module holds the same cached-connection
' property as the appointment module. The query function opens its own connection instead of using
' that property. It sends one SQL batch that first turns the sentinel inputs ('0' for the
' employee, '' for the others) into NULL. ISNULL then compares each column with itself, which
' disables that filter. The result comes back as a DataSet, or Nothing after an error message.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Module mdl_sick_leaves
    Dim cn_ As SqlConnection
    Public Property MyConnect() As SqlConnection
        Get
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If
            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(ByVal value As SqlConnection)
            cn_ = value
        End Set
    End Property
    Function load_cl_patient_sick_leave(ByVal doc_ref As String, ByVal emp_id As String, ByVal fdate As String, ByVal tdate As String, ByVal pat_code As String) As DataSet
        Try

            Dim cn As SqlConnection = GetConnection(60)
            Dim ds As New DataSet()
            ' These resets make an empty input mean "no filter" inside SQL. Calling with fdate ""
            ' and tdate "" gives "doc_date between doc_date and doc_date", which is true for every
            ' non-null date.
            Dim sSQL As String = "if @emp_id = '0' set @emp_id = null;if @doc_ref = '' set @doc_ref = null;if @fdate = '' set @fdate = null;if @tdate = '' set @tdate = null;if @pat_code = '' set @pat_code = null;"
            sSQL += "select *,(select  Name from cust_master where cust_master.code= cl_patient_sick_leave.pat_code) as pat_name from cl_patient_sick_leave "
            ' Because NULL never equals NULL, rows whose doc_ref, doc_date or pat_code is null are
            ' excluded even when the matching filter is off.
            sSQL += " where doc_ref=isnull(@doc_ref,doc_ref) and doc_date between isnull(convert(datetime,@fdate),doc_date) and isnull(convert(datetime,@tdate),doc_date)   and cl_patient_sick_leave.pat_code = isnull(@pat_code,cl_patient_sick_leave.pat_code) "
            ' For '0' the employee clause is omitted entirely. Any other value, including an empty
            ' string, filters on emp_id.
            If emp_id <> "0" Then
                sSQL += " and emp_id = isnull(@emp_id,emp_id) "
            End If
            Dim cmd As New SqlCommand(sSQL, cn)

            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@emp_id", emp_id)
            cmd.Parameters.AddWithValue("@fdate", fdate)
            cmd.Parameters.AddWithValue("@tdate", tdate)
            cmd.Parameters.AddWithValue("@pat_code", pat_code)

            Dim adp As New SqlDataAdapter(cmd)
            adp.Fill(ds, "load_cl_patient_sick_leave")

            ' The connection belongs to this function, so it is closed and disposed here. The
            ' DataSet is already filled in memory and stays usable.
            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    cn.Close()

                End If
                cn.Dispose()
            End If
            cmd.Dispose()
            adp.Dispose()
            Return ds
        Catch ex As Exception
            ' The function then ends without a Return, so the caller gets Nothing and must check
            ' for it.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
End Module
