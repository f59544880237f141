' Runs a dialog that finds, creates and saves one customer record in cust_master, along with its
' linked account row in acc_master. Lookups by code, by mobile number or through the picker all
' end in load_customer, which clears the form, refills it and keeps the customer's account
' reference in Current_Customer_Acc_ref for the next save. Saving checks name and mobile, lets
' Check_Mobile_No switch to an existing customer with that mobile, asks the code_ref procedure for
' a new code when none is set, then runs one SQL batch that either inserts or updates. The loyalty
' list is loaded on Load before any customer is shown, so the combo can match a customer's stored
' loyalty code. The caller reads the outcome from DialogResult, which is OK after a successful
' save and Cancel from the close button.
Imports System.ComponentModel
Imports System.Data.SqlClient

Public Class frm_reservation_customer
    ''' <summary>
    ''' Account reference of the loaded customer; empty means no account is known yet, so
    ''' update_cust_master generates one on save. clear resets it and load_customer sets it.
    ''' </summary>
    Dim Current_Customer_Acc_ref As String
    ''' <summary>
    ''' Price list code written only when a new cust_master row is inserted. The caller may set it
    ''' before showing the form; otherwise the Shown handler fills it.
    ''' </summary>
    Public price_list As String
    ''' <summary>
    ''' Returns the first matching cust_master row with aliased column names, or Nothing when no row
    ''' has that code. On an exception the message is shown and the function also returns Nothing.
    ''' </summary>
    Public Function Get_Selected_Customer_info(cust_code As String) As DataRow
        Dim Selected_Row As DataRow = Nothing
        Try
            'get data 
            Dim Searchcon As SqlConnection = GetConnection(60)
            Dim Searchsql As String = "select code as Cust_Id,name as Cust_name ,ADDRESS as Cust_address,tel as Cust_tel,MOBILE  as Cust_mobile,email as Cust_mail,fax as Cust_fax ,country as Cust_country,city as Cust_city,MOBILE2  as Cust_mobile2 ,TEL2  as Cust_tel2,crlimit  as cust_credit_limit,loyality,vat_ref from cust_master where code=@code"

            Dim Searchcmd As New SqlCommand(Searchsql, Searchcon)

            Searchcmd.Parameters.AddWithValue("@code", cust_code)
            Dim dt As New DataTable()
            ' ExecuteReader needs an open connection, so this relies on GetConnection returning
            ' one already open.
            dt.Load(Searchcmd.ExecuteReader())

            If dt.Rows.Count > 0 Then

                Selected_Row = dt.Rows(0)

            End If

            dt.Dispose()
            Searchcmd.Dispose()
            Searchcon.Dispose()
            Return Selected_Row
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Fills the loyalty combo from loyalty_master and adds a "None" entry so a customer can have
    ''' no loyalty scheme.
    ''' </summary>
    Public Sub load_loyality_master()
        Try

            Dim Loyalty_con As SqlConnection = mycon.Get_Connection()
            Dim Mydataset As New DataSet
            Dim Mysql As String = "select * from loyalty_master ;"
            Dim Mycmd As New SqlCommand(Mysql, Loyalty_con)
            Mycmd.CommandType = CommandType.Text
            Dim myadapter As New SqlDataAdapter(Mycmd)
            myadapter.Fill(Mydataset, "loyalty_master")
            If Not IsNothing(Loyalty_con) Then

                If Loyalty_con.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    Loyalty_con.Close()
                End If
                Loyalty_con.Dispose()
            End If
            Mycmd.Dispose()
            myadapter.Dispose()
            ' Rows.Add fills columns in table order, so this row gets DBNull in the first column
            ' and "None" in the second. It is added after the connection is closed because the
            ' DataSet is disconnected.
            Mydataset.Tables(0).Rows.Add(DBNull.Value, "None")
            Me.cmb_loyalty.DataSource = Mydataset.Tables("loyalty_master")
            Me.cmb_loyalty.DisplayMember = "name"
            Me.cmb_loyalty.ValueMember = "loyalty_code"

            Me.txt_discount.DataBindings.Clear()
            ' The combo and this text box bind to the same DataTable, so they share one position
            ' in the form's BindingContext. Choosing a loyalty entry therefore shows that entry's
            ' disc_amt here.
            Me.txt_discount.DataBindings.Add("Text", Mydataset.Tables(0), "disc_amt")

            ' Selects the "None" row by its DBNull value, so a fresh form starts with no loyalty
            ' scheme.
            If Mydataset.Tables("loyalty_master").Rows.Count > 0 Then Me.cmb_loyalty.SelectedValue = DBNull.Value

        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the form first, so an unknown code leaves every field blank and the account reference
    ''' empty. That makes the next save treat the record as new.
    ''' </summary>
    Public Sub load_customer(cust_code As String)

        Try
            clear()
            Dim Searchcon As SqlConnection = GetConnection(60)
            Dim Searchsql As String = "select * from cust_master where code=@cust_code"

            Dim Searchcmd As New SqlCommand(Searchsql, Searchcon)
            Searchcmd.CommandType = CommandType.Text
            Searchcmd.Parameters.AddWithValue("@cust_code", cust_code)
            Dim Mydataset As New DataSet
            Dim myadapter As New SqlDataAdapter(Searchcmd)
            myadapter.Fill(Mydataset, "cust_master")
            If Not IsNothing(Mydataset) Then
                If Mydataset.Tables.Count > 0 Then
                    If Mydataset.Tables(0).Rows.Count > 0 Then
                        Me.txt_id.Text = cust_code
                        Me.txt_name.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("name"), "")
                        Me.txt_mobile.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("mobile"), "")
                        Me.txt_address.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("address"), "")
                        Me.txt_mail.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("email"), "")
                        Me.txt_remark.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("remark"), "")
                        Current_Customer_Acc_ref = mycon.IsNull(Mydataset.Tables(0).Rows(0)("acc_ref"), "")
                        ' Assigned without a null check; a DBNull loyalty value matches the "None"
                        ' row added by load_loyality_master.
                        Me.cmb_loyalty.SelectedValue = Mydataset.Tables(0).Rows(0)("loyality")
                        Me.txt_points.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("cust_points"), 0)
                        ' The stored value is implicitly converted to Boolean, so 0 or null gives
                        ' unchecked and any nonzero value gives checked.
                        Me.chk_limit.Checked = mycon.IsNull(Mydataset.Tables(0).Rows(0)("limitation_block"), 0)
                        Me.txt_credit_limit.Text = Currency(CDec(mycon.IsNull(Mydataset.Tables(0).Rows(0)("crlimit"), 0)), False)
                        ' Only a loaded customer's credit limit depends on the user's rights.
                        ' clear enables the box again for a new customer.
                        Me.txt_credit_limit.Enabled = GetRights(Rights.allowchangecustlimit, False)
                        Me.txt_vat_ref.Text = mycon.IsNull(Mydataset.Tables(0).Rows(0)("vat_ref"), 0)
                    End If
                End If
            End If

            If Not IsNothing(Searchcon) Then

                If Searchcon.State = ConnectionState.Open Then
                        SqlClient.SqlConnection.ClearAllPools()
                        Searchcon.Close()
                    End If
                    Searchcon.Dispose()
                End If
            Searchcmd.Dispose()
            myadapter.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the customer whose code is in txt_id, if one exists; when nothing matches, the form
    ''' is left as it is. No return value is assigned, so callers get False.
    ''' </summary>
    Public Function Check_Code() As Boolean
        Try
            'get data 
            Dim Searchcon As SqlConnection = GetConnection(60)
            Dim Searchsql As String = "select * from cust_master where code=@code"

            Dim Searchcmd As New SqlCommand(Searchsql, Searchcon)
            Searchcmd.CommandType = CommandType.Text
            Searchcmd.Parameters.AddWithValue("@code", txt_id.Text)

            Dim Mydataset As New DataSet
            Dim myadapter As New SqlDataAdapter(Searchcmd)
            myadapter.Fill(Mydataset, "cust_master")


            If Not IsNothing(Mydataset) Then

                If Mydataset.Tables.Count > 0 Then
                    If Mydataset.Tables(0).Rows.Count > 0 Then
                        Dim ccode As String = Mydataset.Tables(0).Rows(0)("code")

                        load_customer(ccode)

                    End If
                End If
            End If

            If Not IsNothing(Searchcon) Then

                If Searchcon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    Searchcon.Close()
                End If
                Searchcon.Dispose()
            End If
            Searchcmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the first customer whose mobile equals txt_mobile and loads that customer into the
    ''' form.
    ''' </summary>
    Public Function Check_Mobile_No() As Boolean
        Try
            'get data 
            Dim Searchcon As SqlConnection = GetConnection(60)
            Dim Searchsql As String = "select * from cust_master where mobile=@mobile"

            Dim Searchcmd As New SqlCommand(Searchsql, Searchcon)
            Searchcmd.CommandType = CommandType.Text
            Searchcmd.Parameters.AddWithValue("@mobile", txt_mobile.Text)

            Dim Mydataset As New DataSet
            Dim myadapter As New SqlDataAdapter(Searchcmd)
            myadapter.Fill(Mydataset, "cust_master")


            If Not IsNothing(Mydataset) Then

                If Mydataset.Tables.Count > 0 Then
                    If Mydataset.Tables(0).Rows.Count > 0 Then
                        Dim ccode As String = Mydataset.Tables(0).Rows(0)("code")
                        ' Loads only when the match differs from the code already shown.
                        ' load_customer clears the form, so reloading the same customer would wipe
                        ' unsaved edits each time the mobile field is validated.
                        If mycon.IsNull(txt_id.Text, "0") <> ccode Then
                            load_customer(ccode)
                        End If
                        
                    End If
                End If
            End If

            If Not IsNothing(Searchcon) Then

                If Searchcon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    Searchcon.Close()
                End If
                Searchcon.Dispose()
            End If
            Searchcmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Save button. Order matters: the mobile lookup may swap in an existing customer, and only
    ''' when no code remains is a new one drawn from code_ref.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If txt_name.Text = "" Then MsgBox("Please enter customer name!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) : Exit Sub
            If txt_mobile.Text = "" Then MsgBox("Please enter customer mobile!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) : Exit Sub

            ' If the mobile belongs to an existing customer, that record's stored values replace
            ' what was typed, and that customer is updated instead of a second one being created.
            Check_Mobile_No()
            If txt_id.Text = "" Then filldata()
            ' update_cust_master returns False after showing an error, so the dialog stays open
            ' and DialogResult is not set.
            If Not update_cust_master() Then Exit Sub
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the form in one SQL batch and returns True only after ExecuteNonQuery succeeds. On an
    ''' exception it returns the default False.
    ''' </summary>
    Public Function update_cust_master() As Boolean
        Try
            Dim Mysqlcon As SqlConnection = GetConnection(60)

            ' A customer without an account reference gets a new one from Auto_Generate. The batch
            ' then stores it in cust_master.acc_ref and creates the acc_master row if it is
            ' missing.
            If mycon.IsNull(Current_Customer_Acc_ref, "") = "" Then
                Current_Customer_Acc_ref = Auto_Generate("ACC")
            Else
                Current_Customer_Acc_ref = Current_Customer_Acc_ref
            End If

            ' The parent account is used only when an acc_master row is inserted.
            Dim parent_acc_ref As String = get_system_parameter_value("Customer_Acc_ref")

            Dim Mysqlstr As String
            Mysqlstr = "declare @terms  varchar(50) ; declare @deff_curr	varchar(50);declare @check		int ;"
            ' New customers get the first payment term with zero days and the currency from Param
            ' code 'CURR'. The acc_master row instead uses @curr, taken from
            ' Default_Currency_Code.
            Mysqlstr = Mysqlstr & "set @terms = (select top(1) code  from  nl_PayTerm where dayys=0);"
            Mysqlstr = Mysqlstr & "set @deff_curr = (select Valuee  from Param  where code='CURR');"

            ' @check decides between insert and update. For example, 0 means no row has this code,
            ' so both a cust_master row and an acc_master row are inserted.
            Mysqlstr = Mysqlstr & "select @check = (select count(code) from cust_master where code=@code );"
            Mysqlstr = Mysqlstr & "if @check = 0 begin insert into cust_master (code,name,MOBILE ,ADDRESS, Payterm ,CURR ,email ,remark,price_list,loyality,limitation_block,crlimit,vat_ref) values (@code ,@name ,@mobile,@address  ,@terms,@deff_curr,@email,@remark,@price_list,@loyality,@limitation_block,@crlimit,@vat_ref) ; "

            Mysqlstr = Mysqlstr & "insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@name,@parent_acc_ref,@curr) "

            Mysqlstr = Mysqlstr & "end  ;"
            ' Updates leave Payterm, CURR and price_list unchanged. Only fields editable on this
            ' form are written.
            Mysqlstr = Mysqlstr & "if @check >0 begin update cust_master set limitation_block=@limitation_block,crlimit=@crlimit,loyality=@loyality,name=@name ,ADDRESS = @address ,MOBILE = @mobile,email=@email,remark=@remark,vat_ref=@vat_ref  where code=@code  ;"
            ' An existing customer whose account row is missing, such as one just given a
            ' generated reference, gets its acc_master row inserted here rather than only renamed.
            Mysqlstr = Mysqlstr & "update acc_master set acc_name=@name where acc_ref=@acc_ref ; if not exists (select acc_ref from acc_master where acc_ref=@acc_ref) insert into acc_master (acc_ref,acc_name,parent_acc_ref,curr_code) values (@acc_ref,@name,@parent_acc_ref,@curr) end ;"
            ' Runs in both branches, so cust_master.acc_ref always ends up equal to the reference
            ' used for acc_master.
            Mysqlstr = Mysqlstr & "update cust_master set acc_ref=@acc_ref where code=@code;"

            Dim Mysqlcmd As SqlCommand = New SqlCommand(Mysqlstr, Mysqlcon)
            Mysqlcmd.CommandType = CommandType.Text
            Mysqlcmd.Parameters.AddWithValue("@code", txt_id.Text)
            Mysqlcmd.Parameters.AddWithValue("@name", txt_name.Text)
            Mysqlcmd.Parameters.AddWithValue("@address", txt_address.Text)
            Mysqlcmd.Parameters.AddWithValue("@mobile", txt_mobile.Text)
            Mysqlcmd.Parameters.AddWithValue("@email", txt_mail.Text)
            Mysqlcmd.Parameters.AddWithValue("@remark", txt_remark.Text)
            Mysqlcmd.Parameters.AddWithValue("@curr", Default_Currency_Code)
            Mysqlcmd.Parameters.AddWithValue("@price_list", price_list)
            ' SelectedValue is DBNull when "None" is chosen, which stores NULL in loyality.
            Mysqlcmd.Parameters.AddWithValue("@loyality", Me.cmb_loyalty.SelectedValue)
            Mysqlcmd.Parameters.AddWithValue("@limitation_block", Me.chk_limit.Checked)
            ' The credit limit is sent as the text shown, which load_customer formats with
            ' Currency.
            Mysqlcmd.Parameters.AddWithValue("@crlimit", Me.txt_credit_limit.Text)
            Mysqlcmd.Parameters.AddWithValue("@vat_ref", Me.txt_vat_ref.Text)
            Mysqlcmd.Parameters.AddWithValue("@acc_ref", If(Current_Customer_Acc_ref, ""))
            Mysqlcmd.Parameters.AddWithValue("@parent_acc_ref", If(parent_acc_ref, ""))
            Mysqlcmd.ExecuteNonQuery()
            update_cust_master = True

            If Not IsNothing(Mysqlcon) Then

                If Mysqlcon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    Mysqlcon.Close()
                End If
                Mysqlcon.Dispose()
            End If
            Mysqlcmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim ff As New Cus_List_Help
        supp_code = ""
        supp_name = ""
        ff.BringToFront()
        If ff.ShowDialog = Windows.Forms.DialogResult.OK Then

            load_customer(ff.Selected_Customer.Cells("code").Value)
        End If
    End Sub
    ''' <summary>
    ''' Gets the next customer code from the code_ref stored procedure through an output parameter,
    ''' and shows it zero-padded in txt_id.
    ''' </summary>
    Public Sub filldata()
        Try

            Dim NYcon As SqlConnection = GetConnection(60)
            Dim Mysql As String = "code_ref"

            Dim Mycmd As New SqlCommand(Mysql, NYcon)
            Mycmd.CommandType = CommandType.StoredProcedure
            Mycmd.Parameters.AddWithValue("@code", "")
            Mycmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            Mycmd.Parameters(0).Size = 10
            ' A varchar output parameter must have a size; 10 characters is the most the procedure
            ' can return here.
            Mycmd.Parameters(0).Direction = ParameterDirection.Output
            Mycmd.Parameters.AddWithValue("@type", "Cust")
            Mycmd.ExecuteNonQuery()
            If Not IsNothing(NYcon) Then

                If NYcon.State = ConnectionState.Open Then
                    SqlClient.SqlConnection.ClearAllPools()
                    NYcon.Close()
                End If
                NYcon.Dispose()
            End If
            Mycmd.Dispose()
            ' The parameter value stays readable after the command is disposed. For example, an
            ' output of "42" becomes 42 and is shown as "00042". Only SqlException is caught, so a
            ' failed conversion propagates to the caller.
            Me.txt_id.Text = Format(CType(Mycmd.Parameters(0).Value, Integer), "00000")


        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every field to a blank new-customer state and forgets the account reference, so the
    ''' next save creates a new account.
    ''' </summary>
    Public Sub clear()
        txt_address.Text = ""
        txt_name.Text = ""
        txt_mobile.Text = ""
        txt_mail.Text = ""
        txt_remark.Text = ""
        txt_points.Text = 0
        txt_credit_limit.Text = 0
        txt_vat_ref.Text = ""
        chk_limit.Checked = False
        Current_Customer_Acc_ref = ""
        cmb_loyalty.SelectedValue = DBNull.Value
        txt_credit_limit.Enabled = True
    End Sub
    ''' <summary>
    ''' Starts a new customer with a fresh code already filled in.
    ''' </summary>
    Private Sub btn_new_Click(sender As Object, e As EventArgs) Handles btn_new.Click
        clear()
        filldata()
    End Sub

    ''' <summary>
    ''' The loyalty list must exist before any customer is loaded, otherwise the combo has no value
    ''' to select.
    ''' </summary>
    Private Sub pop_pos_customer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.txt_mobile.Focus()
        load_loyality_master()

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ShowKeyboard()
    End Sub

    Private Sub txt_mobile_Validating(sender As Object, e As CancelEventArgs) Handles txt_mobile.Validating
        Check_Mobile_No()
    End Sub

    ''' <summary>
    ''' Takes price_code from the first row so_sales returns; if there are no rows, price_list stays
    ''' Nothing.
    ''' </summary>
    Public Sub Get_Price_List()
        Try
            Dim MYsql As String = "select price_code from so_sales;"
            Dim Myconn As SqlConnection = GetConnection(60)
            Dim Mycmd As SqlCommand = New SqlCommand(MYsql, Myconn)
            Dim Myreader As SqlDataReader = Mycmd.ExecuteReader()
            If Myreader.HasRows Then
                Myreader.Read()
                Me.price_list = Myreader(0)
            End If
            SqlConnection.ClearAllPools()
            Myconn.Close()
            Myconn.Dispose()
            Mycmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Fetches a price list only when the caller did not supply one before showing the form.
    ''' </summary>
    Private Sub pop_pos_customer_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If IsNothing(price_list) Then
            Get_Price_List()
        End If
    End Sub

    ''' <summary>
    ''' load_customer clears first, so an unknown code leaves the other fields empty.
    ''' </summary>
    Private Sub txt_id_Validating(sender As Object, e As CancelEventArgs) Handles txt_id.Validating
        load_customer(txt_id.Text)
    End Sub

    Private Sub btn_find_by_mobile_Click(sender As Object, e As EventArgs) Handles btn_find_by_mobile.Click
        ' An empty mobile is ignored here, so the button does not look up customers with a blank
        ' mobile.
        If txt_mobile.Text = "" Then Exit Sub
        Check_Mobile_No()
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
