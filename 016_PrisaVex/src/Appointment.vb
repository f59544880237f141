' Saves and cancels appointment rows in the app_header table, and keeps the SMS configuration
' given to the constructor. Add_New_Appointment opens its own connection and transaction, makes a
' reference with the "APP" prefix when none is given, inserts or updates the header row, and
' returns the values as an Appointment_Details, also kept in Details. Cancel_appointment sets a
' row's status to 'c' and logs the cancellation on the same connection. Errors are shown in a
' message box rather than thrown.
Imports PrisaVex.Code
Imports System.Data.SqlClient


Public Class Appointment

    Private SMSConfig As GreenTechMessaging.SMS_Configurations
    Private Details As Appointment_Details
    Sub New(ByVal em As GreenTechMessaging.SMS_Configurations)
        Me.SMSConfig = em
    End Sub
    ''' <summary>
    ''' On failure the function ends without a Return, so the caller gets a default
    ''' Appointment_Details whose fields are all Nothing.
    ''' </summary>
    Public Function Add_New_Appointment(ByVal doc_ref As String, ByVal cust_code As String, ByVal sales_rep_code As String, ByVal app_date As String, ByVal status As String, ByVal loc_code As String, ByVal start_app_tm As String, ByVal cust_mobile As String, ByVal cust_name As String) As Appointment_Details
        Dim det As New Appointment_Details
        Dim Cn As SqlConnection = GetConnection(60)
        Dim SqlTran As SqlTransaction = Nothing
        Using Cn
            Try

                Dim cmd As SqlCommand = Cn.CreateCommand
                SqlTran = Cn.BeginTransaction("delete_document")
                cmd.Connection = Cn
                cmd.Transaction = SqlTran
                ' A null or empty doc_ref gets a generated one on the transactional command, so
                ' the number is drawn inside the same transaction as the save.
                If mycon.IsNull(doc_ref, "").ToString = "" Then
                    doc_ref = Auto_Generate(cmd, "APP")
                End If
                ' The row count picks the branch in one batch: 0 inserts a new appointment, any
                ' higher count updates the existing doc_ref, so this call serves both new and
                ' edited appointments.
                Dim sql As String = "declare @counter int ;set @counter = (select count(*) from app_header where doc_ref=@doc_ref);"
                sql += "if @counter = 0 begin insert into app_header (user_id,doc_ref, cust_code, sales_rep_code, app_date, status, loc_code,start_app_tm) values (@user_id,@doc_ref, @cust_code, @sales_rep_code, @app_date,  @status, @loc_code,convert(datetime,@start_app_tm)) end ;"
                sql += "if @counter > 0 begin    update  app_header set   cust_code=@cust_code, sales_rep_code=@sales_rep_code, app_date=@app_date, status=@status, loc_code=@loc_code,start_app_tm=@start_app_tm where doc_ref=@doc_ref  end ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@cust_code", cust_code)
                cmd.Parameters.AddWithValue("@sales_rep_code", sales_rep_code)
                ' app_date must parse with CDate under the current culture; a bad string throws
                ' here and reaches the rollback handler.
                cmd.Parameters.AddWithValue("@app_date", Format(CDate(app_date), GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@start_app_tm", start_app_tm)
                cmd.Parameters.AddWithValue("@status", status)
                cmd.Parameters.AddWithValue("@loc_code", loc_code)
                ' user_id is written only by the insert branch, so an update keeps the user who
                ' first saved the row.
                cmd.Parameters.AddWithValue("@user_id", usr_id)

                cmd.ExecuteNonQuery()
                SqlTran.Commit()

                ' The result echoes the inputs, including the raw app_date string; cust_mobile and
                ' cust_name are not written to app_header and exist only in the returned value.
                det.app_date = app_date
                det.cust_code = cust_code
                det.cust_mobile = cust_mobile
                det.cust_name = cust_name
                det.doc_ref = doc_ref
                det.loc_code = loc_code
                det.sales_rep_code = sales_rep_code
                det.start_app_tm = start_app_tm
                det.status = status
                Details = det
                Return det
            Catch ex As Exception
                ' If the rollback or message fails, the rollback is tried once more with any
                ' further error ignored.
                Try
                    If Not IsNothing(SqlTran) Then
                        SqlTran.Rollback()
                    End If
                    MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Catch exx As Exception
                    Try
                        SqlTran.Rollback()
                    Catch
                    End Try
                    MsgBox(exx.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
            End Try
        End Using
    End Function
    Sub Send_sms()
        Dim x = SMSConfig
    End Sub
    ''' <summary>
    ''' Returns True when the update and the log both finish, even if no row matched doc_ref, since
    ''' the affected count is not checked.
    ''' </summary>
    Function Cancel_appointment(ByVal doc_ref As String) As Boolean
        Try
            Dim sql As String = "update  app_header set status = 'c' where doc_ref=@doc_ref;"
            Using con As SqlConnection = GetConnection(60)
                Using cmd As New SqlCommand(sql, con)
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    cmd.ExecuteNonQuery()
                End Using
                ' Runs after the command is disposed but on the same open connection, outside any
                ' transaction, so the status change stays even if logging fails.
                User_Log(con, User_Logs.Cancel_Appointment, doc_ref)
            End Using
            Return True
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return False
    End Function
    Public Structure Appointment_Details
        Dim doc_ref As String
        Dim cust_code As String
        Dim sales_rep_code As String
        Dim app_date As String
        Dim status As String
        Dim loc_code As String
        Dim start_app_tm As String
        Dim cust_mobile As String
        Dim cust_name As String
    End Structure

End Class
