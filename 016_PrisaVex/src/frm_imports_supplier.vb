' Imports suppliers from an Excel workbook into cust_master and acc_master. One button saves a
' sample workbook from embedded resources. Another reads a chosen workbook into dst_items and
' shows it in the grid. The import button then runs Import_Item_Master, which walks those rows
' inside one SQL transaction, calling Update_Supplier for each row and then writing its opening
' balance. dst_items must be loaded before importing, and _importing stops a second import from
' starting while one runs; PartyTypes defines values 1 to 3, matching the N'2' and N'3' the SQL
' writes to partyType.
Imports System.Data.SqlClient
Imports System.IO
Imports DocumentFormat.OpenXml.Office.Word

Public Class frm_imports_supplier
    ''' <summary>
    ''' Selects which embedded sample workbook Button16 saves; Button1 only imports for Retail, so
    ''' Subscription_Packages does nothing there.
    ''' </summary>
    Enum _ImportType_
        Retail = 0
        Subscription_Packages
    End Enum
    Public Property ImportType As _ImportType_ = _ImportType_.Retail
    ''' <summary>
    ''' Rows read from the chosen workbook; it is set to Nothing before each load, so a cancelled
    ''' confirmation leaves nothing to import.
    ''' </summary>
    Private dst_items As DataTable
    Private _importing As Boolean = False
    ''' <summary>
    ''' Saves the sample workbook for the current ImportType to a file the user picks.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        If SaveFileDialog1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Dim ms As MemoryStream
        Select Case ImportType
            Case _ImportType_.Retail
                ms = New MemoryStream(My.Resources.Import_Customer_Sample)
            Case _ImportType_.Subscription_Packages
                ms = New MemoryStream(My.Resources.Import_Subscription_Packages_Format)
        End Select

        ' FileMode.Create replaces any existing file at the chosen path.
        Dim fs As FileStream = New FileStream(SaveFileDialog1.FileName, FileMode.Create)
        ms.WriteTo(fs)
        ms.Close()
        fs.Close()
    End Sub

    Private Sub frm_imports_items_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Dispose()
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim frm As New frm_export_item_master
                frm.filepath = OpenFileDialog1.FileName
                frm.ProcessMode = frm_export_item_master.Process_Mode.Import
                ' Cleared first so that if the confirmation dialog is cancelled,
                ' Import_Item_Master stops with "No data to import." and does not reuse a previous
                ' load.
                dst_items = Nothing

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The workbook is read from its path only after frm_export_item_master returns
                    ' OK.
                    dst_items = ExportModule.ImportExcel_OpenXml_ToDataTable(OpenFileDialog1.FileName, Nothing)

                    DataGridView1.DataSource = dst_items
                    DataGridView1.DataMember = dst_items.TableName

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only after every row is saved and the transaction commits; an empty table, a
    ''' missing connection or any failed row returns False, and a failed row rolls back all earlier
    ''' rows too.
    ''' </summary>
    Function Import_Item_Master() As Boolean
        If dst_items Is Nothing OrElse dst_items.Rows.Count = 0 Then
            MsgBox("No data to import.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Return False
        End If


        Using con As SqlConnection = GetConnection(60)
            If con Is Nothing Then Return False

            Using tr As SqlTransaction = con.BeginTransaction
                Using cmd As SqlCommand = con.CreateCommand
                    cmd.Transaction = tr
                    ' A timeout of 0 means the command never times out.
                    cmd.CommandTimeout = 0 ' important for large updates
                    Try
                        ProgressBar1.Minimum = 0
                        ' The bar advances by one per row, so it reaches Maximum exactly when the
                        ' last row is done.
                        ProgressBar1.Maximum = dst_items.Rows.Count
                        ProgressBar1.Value = 0


                        For Each row As DataRow In dst_items.Rows
                            Application.DoEvents()

                            ' Only the acc_ref, code, name, mobile, vat_ref and balance columns
                            ' come from the sheet; a sheet missing any of these columns makes
                            ' row(...) throw, which rolls back the whole import. Currency and
                            ' price list come from defaults and payment term is fixed at "1".
                            Dim m_cust_info = Update_Supplier(cmd, mycon.IsNull(row("acc_ref"), ""), mycon.IsNull(row("code"), ""), mycon.IsNull(row("name"), ""), "", "", "", "", mycon.IsNull(row("mobile"), ""), "", "", Default_Currency_Code, "", "", "1", "", "", "", "", "", "", 0, 0, Default_Price_List_code, "", mycon.IsNull(row("vat_ref"), ""), "", "")
                            If Not m_cust_info.status Then
                                ' Update_Supplier catches its own errors and only reports them
                                ' through status, so the failure is raised here to reach the
                                ' rollback.
                                Throw New Exception("Supplier row could not be saved: " & mycon.IsNull(row("code"), "").ToString())
                            End If

                            ' Update the opening balance (Amount column)
                            Dim dblAmount As Decimal = 0.0
                            ' A non-numeric balance is stored as 0, and the sign is dropped: a
                            ' balance of -250.5 is stored as 250.5.
                            If IsNumeric(mycon.IsNull(row("balance"), 0)) Then
                                dblAmount = Math.Abs(CDec(mycon.IsNull(row("balance"), 0)))
                            End If


                            ' The parameters left by Update_Supplier on this shared command must
                            ' be cleared before binding this update's own parameters.
                            cmd.Parameters.Clear()
                            cmd.CommandText = "UPDATE acc_master SET balance=@balance WHERE acc_ref=@acc_ref"
                            cmd.Parameters.AddWithValue("@balance", dblAmount)
                            ' Uses the acc_ref returned by Update_Supplier, which may be newly
                            ' generated rather than the one in the sheet.
                            cmd.Parameters.AddWithValue("@acc_ref", m_cust_info.acc_ref)
                            cmd.ExecuteNonQuery()

                            ProgressBar1.Value += 1
                        Next


                        ' Committing only after the loop means every row is saved, or none is.
                        tr.Commit()

                        MsgBox("Supplier file imported successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                        Return True

                    Catch ex As Exception
                        ' The rollback has its own Try so that a failing rollback does not replace
                        ' the original error in the message below.
                        Try
                            tr.Rollback()
                        Catch
                        End Try
                        MsgBox("Import_Item_Master: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        Return False
                    End Try
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Builds one SQL batch that adds or updates the account in acc_master and the supplier in
    ''' cust_master, then runs it on the caller's command and transaction. An empty code or account
    ''' ref is replaced by a generated one. It never throws: any error returns status False.
    ''' </summary>
    Function Update_Supplier(ByVal cmd As SqlCommand, ByVal acc_ref As String, ByVal cusT_code As String, ByVal name As String, ByVal Con_name As String, ByVal tel As String, ByVal fax As String, ByVal email As String, ByVal mobile As String, ByVal Address As String, ByVal Remark As String, ByVal curr As String, ByVal desg As String, ByVal cus As String, ByVal payterm As String, ByVal city As String, ByVal COUNTRY As String, ByVal shipping As String, ByVal tel2 As String, ByVal mobile2 As String, ByVal ID As String, ByVal CrLimit As String, ByVal limitation_block As String, ByVal price_list As String, ByVal loyality As String, ByVal vat_ref As String, ByVal cust_group_code As Object, ByVal supplier_type_id As String) As Cust_Info
        Dim obj As New Cust_Info
        obj.status = False
        Try

            If cusT_code = "" Then
                cusT_code = Auto_Generate(cmd, "SUPP")
            End If

            ' The parent account for supplier accounts; a null parameter value gives an empty
            ' string.
            Dim sup_acc_code As String = mycon.IsNull(get_system_parameter_value("Supplier_Acc_ref"), "").ToString()

            Dim sqlQuery = ""
            ' "0" or "" gets a new generated ACC ref and an insert. A ref found in acc_master is
            ' only moved under the supplier parent. A ref not found is inserted as given.
            Select Case acc_ref
                Case "0", ""
                    acc_ref = Auto_Generate(cmd, "ACC")
                    sqlQuery &= "insert into acc_master (acc_ref, acc_name, parent_acc_ref, curr_code) values (@acc_ref, @name, @sup_acc_code, @curr);"
                Case Else
                    Dim chkQuery As String = "SELECT COUNT(1) FROM acc_master WHERE acc_ref = @acc_ref"

                    cmd.Parameters.Clear()
                    cmd.CommandType = Data.CommandType.Text
                    cmd.CommandText = chkQuery
                    cmd.Parameters.AddWithValue("@acc_ref", acc_ref)

                    Dim acc_exists As Boolean = Convert.ToInt32(cmd.ExecuteScalar()) > 0

                    If acc_exists Then
                        sqlQuery &= "update acc_master set parent_acc_ref = @sup_acc_code where acc_ref = @acc_ref;"
                    Else
                        sqlQuery &= "insert into acc_master (acc_ref, acc_name, parent_acc_ref, curr_code) values (@acc_ref, @name, @sup_acc_code, @curr);"
                    End If

            End Select

            ' A blank mobile is saved as "Unknown".
            If mobile = "" Then
                mobile = "Unknown"
            End If
            ' @counter, the number of cust_master rows with this code, decides inside the batch
            ' whether the supplier is inserted or updated.
            sqlQuery &= "declare @counter int;set @counter = (select count(*) from cust_master where CODE=@code);"

            ' New rows are always written with partyType N'2'.
            sqlQuery &= "if @counter  = 0 begin    insert into cust_master (CODE,NAME,CON_NAME,ADDRESS,TEL,fax,EMAIL,MOBILE,Remark,CURR, city, country, Shipping,pobox,TEL2,MOBILE2,ID,crlimit,vat_ref,supp_group_code,supplier_type_id,partyType,supplier_acc_ref,supplier_payterm,modifiy_date)"
            sqlQuery &= " values(@code,@name,@con_name,@address,@tel,@fax,@email,@mobile,@remark,@curr, @city, @country, @ship,@pobox,@TEL2,@MOBILE2,@ID,@crlimit,@vat_ref,@supp_group_code,@supplier_type_id,N'2',@acc_ref,@payterm,getdate()) ;"

            sqlQuery &= "end  "

            sqlQuery &= "if @counter >0 begin update  cust_master  set NAME=@name,CON_NAME=@con_name,ADDRESS=@address,TEL=@tel,fax=@fax,EMAIL=@email ,MOBILE=@mobile,Remark=@remark,CURR=@curr,supplier_payterm=@payterm,supplier_acc_ref=@acc_ref, city=@city,country=@country,Shipping=@ship,pobox=@pobox,TEL2=@TEL2,MOBILE2=@MOBILE2,ID=@ID,crlimit=@crlimit,vat_ref=@vat_ref,modifiy_date = getdate() ,supp_group_code=@supp_group_code,supplier_type_id=@supplier_type_id"
            ' An existing row already marked as a supplier ('2' or 'Supplier') stays 2; any other
            ' value, for example a customer with 1, becomes 3.
            sqlQuery += ",partyType=case when ltrim(rtrim(isnull(convert(nvarchar(50),partyType),N''))) in (N'2',N'Supplier') then N'2' else N'3' end"
            sqlQuery += " where CODE=@code;"

            ' The account name is synced only in the update branch, inside the same begin...end as
            ' the cust_master update.
            sqlQuery &= "update acc_master set acc_name=@name  where acc_ref=@acc_ref ;end "

            cmd.CommandText = sqlQuery
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", cusT_code)
            cmd.Parameters.AddWithValue("@name", name)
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
            cmd.Parameters.AddWithValue("@country", COUNTRY)
            cmd.Parameters.AddWithValue("@ship", shipping)
            cmd.Parameters.AddWithValue("@pobox", "")
            cmd.Parameters.AddWithValue("@tel2", tel2)
            cmd.Parameters.AddWithValue("@mobile2", mobile2)
            cmd.Parameters.AddWithValue("@ID", ID)
            cmd.Parameters.AddWithValue("@CrLimit", CrLimit)
            cmd.Parameters.AddWithValue("@vat_ref", vat_ref)
            cmd.Parameters.AddWithValue("@supp_group_code", cust_group_code)
            cmd.Parameters.AddWithValue("@supplier_type_id", supplier_type_id)
            cmd.Parameters.AddWithValue("@acc_ref", acc_ref)
            cmd.Parameters.AddWithValue("@sup_acc_code", sup_acc_code)
            cmd.ExecuteNonQuery()
            ' code and acc_ref are returned because either may have been generated here, and the
            ' caller needs acc_ref for the balance update.
            With obj
                .acc_ref = acc_ref
                .code = cusT_code
                .status = True
            End With
            Return obj
        Catch ex As Exception
            ' No message is shown here; the caller reports the failed row code.
            Return obj
        End Try

    End Function
    ''' <summary>
    ''' Runs the import for Retail and closes the form only on success.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The import's DoEvents lets a second click start a nested import that waits forever on
        ' the first one's locks, so such a click is ignored.
        If _importing Then Return
        _importing = True
        Try
        Select Case ImportType
            Case _ImportType_.Retail
                If Import_Item_Master() Then
                    Me.Close()
                End If
        End Select
        Finally
            ' Reset in Finally so an exception does not leave further clicks blocked.
            _importing = False
        End Try

    End Sub

End Class
''' <summary>
''' One party type with an English and an Arabic name.
''' </summary>
Public Class PartyTypeItem
    Public Property Value As Integer
    Public Property EnglishName As String
    Public Property ArabicName As String

    Public Sub New(v As Integer, en As String, ar As String)
        Value = v
        EnglishName = en
        ArabicName = ar
    End Sub

    ''' <summary>
    ''' Controls that display items through ToString show the English name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return EnglishName
    End Function

End Class
Public Class PartyTypes
    Public Shared ReadOnly Customer As New PartyTypeItem(1, "Customer", "عميل")
    Public Shared ReadOnly Supplier As New PartyTypeItem(2, "Supplier", "مورد")
    Public Shared ReadOnly Both As New PartyTypeItem(3, "Both", "عميل ومورد")
    ''' <summary>
    ''' Returns a new list on every call, so a caller can change it without affecting other callers.
    ''' </summary>
    Public Shared Function GetAll() As List(Of PartyTypeItem)
        Return New List(Of PartyTypeItem) From {
            Customer, Supplier, Both
        }
    End Function
End Class
