' Check-in for appointments: the module caches one SQL connection behind MyConnect and refreshes
' it whenever it is missing or not open. Re_CheckIn stamps the server time into checked_in for the
' appointment that matches a document reference and branch. The two-argument overload builds a
' command on that connection and hands it to the three-argument version. Both return True on
' success, or show a message box and return False on failure.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Module cl_Appointment
    Dim cn_ As SqlConnection
    ''' <summary>
    ''' The getter replaces the cached connection with a fresh GetConnection(60) result when it is
    ''' Nothing or in any state other than Open.
    ''' </summary>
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
    Function Re_CheckIn(ByVal cmd As SqlCommand, ByVal doc_ref As String, ByVal branch_code As String) As Boolean
        Try
            cmd.Parameters.Clear()
            ' The "checked_in is null" condition keeps the first check-in time. A repeat call
            ' updates no rows, raises no error and still returns True.
            Dim strSQL As String = " update  cl_appointment_master set checked_in=getdate() where doc_ref=@doc_ref and branch_code=@branch_code and checked_in is null;"

            cmd.CommandText = strSQL
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@Branch_Code", branch_code)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            ' After the message the function ends without a Return, so the caller receives False.
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Function Re_CheckIn(ByVal doc_ref As String, ByVal branch_code As String) As Boolean
        Try
            Dim cmd As New SqlCommand("", MyConnect)
            Return Re_CheckIn(cmd, doc_ref, branch_code)
        Catch ex As Exception
            MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
End Module
