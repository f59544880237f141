' Creates or updates a supplier together with its ledger account, using one SqlCommand supplied by
' the caller. Missing codes are generated first. A single batch then inserts or updates the
' cust_master row keyed by CODE, and creates or renames the matching acc_master entry under the
' parent account read from the Supplier_Acc_ref system parameter. A second batch adds the supplier
' group when its code is new. The returned status carries the final account reference and supplier
' code.
Imports System.Data.SqlClient
Public Class cls_supplier_master
    ''' <summary>
    ''' A blank or "0" code is treated as new. On failure Status stays False, and Doc_Ref and
    ''' Acc_ref are left unfilled.
    ''' </summary>
    Public Function Save_supplier(ByVal cmd As SqlCommand, ByVal supp_code As String, ByVal acc_ref As String, ByVal supp_name As String, ByVal Con_name As String, ByVal tel As String, ByVal fax As String, ByVal email As String, ByVal mobile As String, ByVal Address As String, ByVal Remark As String, ByVal curr As String, ByVal payterm As String, ByVal city As String, ByVal country As String, ByVal ship As String, ByVal pobox As String, ByVal tel2 As String, ByVal mobile2 As String, ByVal ID As String, ByVal CrLimit As Double, ByVal vat_ref As String, ByVal supp_group_code As String, ByVal supp_group_name As String) As Max_documents.DocumentStatus
        Dim myDocumentStatus As New Max_documents.DocumentStatus
        myDocumentStatus.Status = False
        Try
            ' An acc_ref of "0" or empty gets a fresh reference from the ACC series before the
            ' batch, so the batch always has an account key.
            If acc_ref = "0" Or acc_ref = "" Then
                acc_ref = Auto_Generate(cmd, "ACC")
            End If

            If supp_code = "" Or supp_code = "0" Then
                supp_code = Auto_Generate(cmd, "SUPP")
            End If

            Dim f As Object
            ' Parent account for new ledger entries; the concatenation with "" further down turns
            ' a missing value into an empty string.
            f = get_system_parameter_value("Supplier_Acc_ref")

            Dim sql As String
            ' Suppliers share cust_master with customers; the count on CODE picks insert or
            ' update.
            sql = "declare @counter int;set @counter = (select count(*) from cust_master where CODE=@code);"
            ' New rows get partyType 2 and link the ledger account through supplier_acc_ref.
            sql += "if @counter  = 0 begin    insert into cust_master (CODE,NAME,CON_NAME,ADDRESS,TEL,fax,EMAIL,MOBILE,Remark,CURR, city, country, Shipping,pobox,TEL2,MOBILE2,ID,crlimit,vat_ref,partyType,supplier_acc_ref,supplier_payterm,supp_group_code,modifiy_date)"
            sql += " values(@code,@name,@con_name,@address,@tel,@fax,@email,@mobile,@remark,@curr, @city, @country, @ship,@pobox,@TEL2,@MOBILE2,@ID,@crlimit,@vat_ref,N'2',@acc_ref,@payterm,@supp_group_code,getdate()) ;"
            ' The ledger account is created with a new supplier, or on update when it is missing,
            ' under the parent from Supplier_Acc_ref.
            sql += "insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@name,@parent_acc_ref,@curr) ;"
            sql += "end  "
            ' On update, partyType stays 2 when it is already 2 or 'Supplier' and becomes 3
            ' otherwise. For example, an existing row with partyType 1 and this code turns into 3.
            sql += "if @counter >0 begin update  cust_master  set NAME=@name,CON_NAME=@con_name,ADDRESS=@address,TEL=@tel,fax=@fax,EMAIL=@email ,MOBILE=@mobile,Remark=@remark,CURR=@curr,supplier_payterm=@payterm,supplier_acc_ref=@acc_ref, city=@city,country=@country,Shipping=@ship,pobox=@pobox,TEL2=@TEL2,MOBILE2=@MOBILE2,ID=@ID,crlimit=@crlimit,vat_ref=@vat_ref,modifiy_date = getdate() ,supp_group_code=@supp_group_code,partyType=case when ltrim(rtrim(isnull(convert(nvarchar(50),partyType),N''))) in (N'2',N'Supplier') then N'2' else N'3' end where CODE=@code;"
            ' On update only the account name follows the supplier name. Currency and parent are
            ' left as first created, unless the account does not exist yet.
            sql += "if not exists (select 1 from acc_master where acc_ref=@acc_ref) insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@name,@parent_acc_ref,@curr) else update acc_master set acc_name=@name  where acc_ref=@acc_ref ;end "
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", supp_code)
            cmd.Parameters.AddWithValue("@name", supp_name)
            cmd.Parameters.AddWithValue("@Con_name", Con_name)
            cmd.Parameters.AddWithValue("@tel", tel)
            cmd.Parameters.AddWithValue("@fax", fax)
            cmd.Parameters.AddWithValue("@email", email)
            cmd.Parameters.AddWithValue("@mobile", mobile)
            cmd.Parameters.AddWithValue("@Address", Address)
            cmd.Parameters.AddWithValue("@Remark", Remark)
            cmd.Parameters.AddWithValue("@curr", curr)
            cmd.Parameters.AddWithValue("@payterm", payterm)
            cmd.Parameters.AddWithValue("@city", city)
            cmd.Parameters.AddWithValue("@country", country)
            cmd.Parameters.AddWithValue("@ship", ship)
            cmd.Parameters.AddWithValue("@pobox", pobox)
            cmd.Parameters.AddWithValue("@tel2", tel2)
            cmd.Parameters.AddWithValue("@mobile2", mobile2)
            cmd.Parameters.AddWithValue("@ID", ID)
            cmd.Parameters.AddWithValue("@CrLimit", IsNull(CrLimit, 0))
            cmd.Parameters.AddWithValue("@vat_ref", vat_ref)
            cmd.Parameters.AddWithValue("@supp_group_code", supp_group_code)
            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
            ' @parent_acc_ref only takes effect when a ledger account is inserted.
            cmd.Parameters.AddWithValue("@parent_acc_ref", "" & f)
            cmd.ExecuteNonQuery()

            ' The group code is optional. When given, the group is inserted once, with the same
            ' name for English and Arabic, and an existing group keeps its names.
            If supp_group_code <> "" Then
                sql = "declare @counter int ;"
                sql += "set @counter = (select count(code) from supplier_group_master where code=@code);"
                sql += " if @counter=0 "
                sql += " begin "
                sql += " insert into supplier_group_master (code,en_name,ar_name) values (@code,@en_name,@ar_name);"
                sql += " end ;"
                cmd.Parameters.Clear()
                cmd.CommandText = sql
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@code", supp_group_code)
                cmd.Parameters.AddWithValue("@en_name", supp_group_name)
                cmd.Parameters.AddWithValue("@ar_name", supp_group_name)
                cmd.ExecuteNonQuery()
            End If

            myDocumentStatus.Acc_ref = acc_ref
            myDocumentStatus.Doc_Ref = supp_code
            myDocumentStatus.Status = True
            Return myDocumentStatus
        Catch ex As Exception
            Try
                ' Errors are shown and swallowed; the final Return then hands back the status with
                ' Status still False.
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlex As SqlException

            End Try

        Finally
            GC.Collect()
        End Try
        Return myDocumentStatus
    End Function
End Class
