' Supplier_File saves one supplier record into cust_master through a SqlCommand that the caller
' supplies, so the caller controls the connection and any transaction. Update_Supplier fills in a
' blank code from Code.Auto_Generate, then sends one T-SQL batch that updates the row if that code
' exists and inserts it if not. Errors are shown in a message box with their stack trace and then
' thrown again. The IDisposable members only record that disposal has happened.
Namespace Documents
Public Class Supplier_File
    Implements IDisposable


    ''' <summary>
    ''' Set on the first Dispose call so that later calls skip the cleanup branch.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing branch is empty, so at present disposal only flips the flag.
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing True marks an explicit call rather than a finalizer call.
        Dispose(True)
    End Sub
#End Region


    Sub Update_Supplier(ByVal cmd As SqlClient.SqlCommand,
                        ByVal supp_code As String,
                        ByVal name As String,
                        ByVal con_name As String,
                        ByVal address As String,
                        ByVal tel As String,
                        ByVal fax As String,
                        ByVal email As String,
                        ByVal mobile As String,
                        ByVal remark As String,
                        ByVal curr As String,
                        ByVal status As String,
                        ByVal payterm As String,
                        ByVal ar_name As String,
                        ByVal city As String,
                        ByVal country As String,
                        ByVal pobox As String,
                        ByVal mobile2 As String,
                        ByVal tel2 As String,
                        ByVal crlimit As Double,
                        ByVal acc_ref As String,
                        ByVal vat_ref As String)
        Try
            ' Only an empty string triggers generation; the generated value then serves as @code
            ' in both the update and the insert.
            If supp_code = "" Then
                supp_code = Code.Auto_Generate(cmd, "Supp")
            End If

            ' The count is taken inside the same batch, so deciding between update and insert
            ' costs a single round trip.
            Dim Sqlstr As String = " declare @counter int ;set   @counter = (select count(CODE) from cust_master where CODE=@code); "
            Sqlstr += " if    @counter > 0 begin "
            ' On update, partyType is normalised: an existing value that trims to '2' or
            ' 'Supplier' stays '2', while anything else, including NULL (read as empty), becomes
            ' '3'. For example, an existing '1' becomes '3'.
            Sqlstr += " update cust_master set NAME=@name,CON_NAME=@con_name,ADDRESS=@address,TEL=@tel,fax=@fax,EMAIL=@email,MOBILE=@mobile,Remark=@remark,CURR=@curr,supplier_status=@status,supplier_payterm=@payterm,AR_NAME=@ar_name,city=@city,country=@country,pobox=@pobox,MOBILE2=@mobile2,TEL2=@tel2,crlimit=@crlimit,supplier_acc_ref=@acc_ref,vat_ref=@vat_ref,modifiy_date=getdate(),partyType=case when ltrim(rtrim(isnull(convert(nvarchar(50),partyType),N''))) in (N'2',N'Supplier') then N'2' else N'3' end   where CODE=@code; "
            Sqlstr += " end "
            Sqlstr += " if    @counter = 0 begin "
            ' New rows always start with partyType '2'.
            Sqlstr += " insert into  cust_master (CODE,NAME,CON_NAME,ADDRESS,TEL,fax,EMAIL,MOBILE,Remark,CURR,supplier_status,supplier_payterm,AR_NAME,city,country,pobox,MOBILE2,TEL2,crlimit,supplier_acc_ref,vat_ref,partyType,modifiy_date )  values (@code,@name,@con_name,@address,@tel,@fax,@email,@mobile,@remark,@curr,@status,@payterm,@ar_name,@city,@country,@pobox,@mobile2,@tel2,@crlimit,@acc_ref,@vat_ref,N'2',getdate()); "
            Sqlstr += " end "
            ' The command is shared with the caller, so parameters from earlier use are cleared
            ' before the names below are added again.
            cmd.Parameters.Clear()
            cmd.CommandText = Sqlstr
            cmd.Parameters.AddWithValue("@code", supp_code)
            cmd.Parameters.AddWithValue("@name", name)
            cmd.Parameters.AddWithValue("@con_name", con_name)
            cmd.Parameters.AddWithValue("@address", address)
            cmd.Parameters.AddWithValue("@tel", tel)
            cmd.Parameters.AddWithValue("@fax", fax)
            cmd.Parameters.AddWithValue("@email", email)
            cmd.Parameters.AddWithValue("@mobile", mobile)
            cmd.Parameters.AddWithValue("@remark", remark)
            cmd.Parameters.AddWithValue("@curr", curr)
            cmd.Parameters.AddWithValue("@status", status)
            cmd.Parameters.AddWithValue("@payterm", payterm)
            cmd.Parameters.AddWithValue("@ar_name", ar_name)
            cmd.Parameters.AddWithValue("@city", city)
            cmd.Parameters.AddWithValue("@country", country)
            cmd.Parameters.AddWithValue("@pobox", pobox)
            cmd.Parameters.AddWithValue("@mobile2", mobile2)
            cmd.Parameters.AddWithValue("@tel2", tel2)
            ' AddWithValue infers the SQL type from the .NET type, so crlimit goes in as a
            ' floating-point value.
            cmd.Parameters.AddWithValue("@crlimit", crlimit)
            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
            cmd.Parameters.AddWithValue("@vat_ref", vat_ref)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()

        Catch ex As Exception
            Try
                GC.Collect()
                Code.MsgBox("Update_Supplier" & ex.StackTrace, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Catch exx As SqlClient.SqlException
                Code.MsgBox("Update_Supplier" & exx.StackTrace, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            End Try
            ' The original exception is rethrown with its stack intact, so the caller still sees
            ' the failure.
            Throw
        Finally
            Me.Finalize()

        End Try
    End Sub



End Class
End Namespace
