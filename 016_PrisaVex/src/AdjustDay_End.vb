' Lets the operator adjust the point-of-sale business date. The first button runs the Adjust_Date
' stored procedure after two guard checks, and the second button closes the form. The guards run
' in order, checkopenday then nextdaygreater, and either one returning True cancels the adjustment
' before the confirmation prompt appears. The remaining routines read day-end report data, the
' current user's name and the PRINT parameter through the shared connection opened by connect().
' They share state through the class fields dd, day_end_id and uname.
Imports System.Data.SqlClient

Public Class AdjustDay_End
    ''' <summary>
    ''' day_end_report sends dd as a day/full-month-name/year string and sends day_end_id as its id
    ''' parameter.
    ''' </summary>
    Dim dd As Date
    Dim day_end_id As Integer
    Dim CHECKOK As Boolean
    ''' <summary>
    ''' Filled by usernameselect; it keeps its previous value when no user row matches.
    ''' </summary>
    Dim uname As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If checkopenday() = True Then
            Exit Sub
        End If
        If nextdaygreater() = True Then
            Exit Sub
        End If

        ' Only a Yes answer runs the procedure; any other answer leaves the date as it is.
        If MsgBox("Are You Sure You Want Adjust The Date", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then


            Try
                connect()
                Dim cmd As SqlCommand
                Dim strsql As String
                strsql = "Adjust_Date"

                cmd = New SqlCommand(strsql, conn)

                cmd.CommandType = CommandType.StoredProcedure
                'default values inputs 
                cmd.Parameters.AddWithValue("@ETIME", Format(Now, "HH:mm:ss"))
                cmd.Parameters.AddWithValue("@pos_id", pos_id)
                cmd.Parameters.AddWithValue("@user_id", usr_id)
                cmd.Parameters.AddWithValue("@TODAY", Format(Now.Date, "dd/MMMM/yyyy"))

                cmd.ExecuteNonQuery()

                ' Reached only on success; a SqlException skips this line and is just shown in a
                ' message box.
                conn.Close()


            Catch myerror As SqlClient.SqlException
                MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try

        End If

    End Sub

    Function checkopenday() As Boolean
        Try

        Catch myerror As SqlClient.SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Function nextdaygreater() As Boolean
        Try
            ' MAX always yields one row, holding NULL when this point of sale has no day dates, so
            ' the IsDate test below, not the row count, is what lets a first-ever adjustment
            ' through.
            Dim strSql As String = "select max(day_Date) from pos_day_dates where pos_id=@pos_id"
            Dim cmd As New SqlCommand(strSql, Code.GetConnection(60))
            cmd.Parameters.AddWithValue("@pos_id", pos_id)

            Dim dt As New DataTable


            dt.Load(cmd.ExecuteReader)

            If dt.Rows.Count > 0 Then

                If IsDate(dt.Rows(0)(0)) Then

                    ' Compares against the date part of Now: a stored last date of tomorrow blocks
                    ' the adjustment, while one equal to today or earlier allows it.
                    If CDate(dt.Rows(0)(0)) > Now.Date Then
                        MsgBox("Sorry Your Last Sales Date Is Greater Than Computer Date You Can Not Adjust", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return True

                    Else
                        Return False

                    End If
                Else
                    Return False

                End If
            Else
                Return False

            End If
        Catch myerror As SqlClient.SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' A database error counts as a failed check, so the caller exits without adjusting.
            Return True
        End Try
    End Function
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Sub day_end_report()
        Try


            Call connect()

            'generate parameter for store procedure 
            Dim com As New SqlClient.SqlCommand("day_end_report", conn)
            com.CommandType = CommandType.StoredProcedure
            com.Parameters.AddWithValue("@day_End_Date", SqlDbType.VarChar)
            com.Parameters("@day_End_Date").Value = Format(dd, "dd/MMMM/yyyy")
            com.Parameters.AddWithValue("@day_end_id", SqlDbType.VarChar)
            com.Parameters("@day_end_id").Value = day_end_id
            com.Parameters.AddWithValue("@Flag", SqlDbType.VarChar)
            com.Parameters("@Flag").Value = "SP1"
            Dim da As New SqlClient.SqlDataAdapter
            Dim ds As New DataSet

            da.SelectCommand = com
            da.Fill(ds, "day_end_cash")

            'set definet value to flage 
            com.Parameters("@Flag").Value = "SP2"
            da.SelectCommand = com
            da.Fill(ds, "DAY_END_MASTER")
            com.Parameters("@Flag").Value = "SP3"
            da.SelectCommand = com
            da.Fill(ds, "POSmsg")
            Call usernameselect()

            ' With no master row there is nothing to report, so the routine stops here.
            If ds.Tables("DAY_END_MASTER").Rows.Count = 0 Then


                Exit Sub
            End If

            Dim pram As New Validation
            If pram.return_param("HAVE_DRIVER") = "NO" Then

            Else

            End If

        Catch myerror As Exception
            MsgBox(Convert.ToString(myerror.Message), Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Right-pads a name with spaces to 15 characters for fixed-width text: "Tea" (3 characters)
    ''' gets 12 spaces, while a name of 15 or more characters makes the loop count zero or negative,
    ''' so it comes back unchanged.
    ''' </summary>
    Function correctitem(ByVal itemname As String)
        Dim len As Integer
        len = itemname.Length

        Dim addedspace As Integer
        addedspace = 15 - len
        For j As Integer = 0 To (addedspace - 1)
            itemname = itemname & " "

        Next
        Return itemname
    End Function

    Sub usernameselect()

        Try

            Call connect()
            Dim r1 As SqlDataReader
            Dim sqlslct As String
            Dim cmd As SqlCommand

            sqlslct = "select User_Name from usermast where user_id=@user_id"

            cmd = New SqlCommand(sqlslct, conn)
            cmd.Parameters.AddWithValue("@user_id", usr_id)
            r1 = cmd.ExecuteReader()

            If r1.HasRows Then
                r1.Read()
                uname = r1.GetValue(0)
            End If

            conn.Close()


        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try


    End Sub
    ''' <summary>
    ''' Returns True only when the param row with code PRINT holds exactly YES. A missing row or any
    ''' other value gives False, and the connection is closed on each of those paths.
    ''' </summary>
    Function CHECKPRINTER()
        Try
            Dim sqlslct As String
            Call connect()
            Dim r1 As SqlDataReader

            Dim cmd As SqlCommand


            sqlslct = "select valuee from param where code='PRINT'"

            cmd = New SqlCommand(sqlslct, conn)
            r1 = cmd.ExecuteReader()

            If r1.HasRows Then
                r1.Read()
                If r1.GetValue(0) = "YES" Then
                    conn.Close()
                    Return True

                Else
                    conn.Close()
                    Return False

                End If
            End If
            conn.Close()
            Return False

        Catch myerror As SqlException
            MsgBox(myerror.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function

End Class
