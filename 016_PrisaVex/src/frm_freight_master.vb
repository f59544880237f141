' Maintains one record of sys_freight_master through this form. Find_Freight loads a row by code
' into the controls, the Button10 handler sends an insert-or-update batch built from the same
' controls, and the Button9 handler lets the user pick a code from a list dialog and then loads
' it. txt_code links loading and saving: an empty code makes the save generate one from Doc_Type
' and write it back. Every query runs on the connection handed out by the Connect property.
Imports System.Data.SqlClient

Public Class frm_freight_master

       ''' <summary>
       ''' Prefix passed to Auto_Generate when a record is saved without a code.
       ''' </summary>
       Public Property Doc_Type As String = "FR"

       ''' <summary>
       ''' Resets every control that Find_Freight fills except dt_agreement, which keeps its current
       ''' value. The status box goes back to checked, matching the default used when a loaded
       ''' status is null.
       ''' </summary>
       Sub Clear()
        chk_status.Checked = True
        txt_address.Text = ""
        txt_agreement_ref.Text = ""
        txt_balance.Text = ""
        txt_bank.Text = ""
        txt_bleep.Text = ""
        txt_code.Text = ""
        txt_contact.Text = ""
        txt_country.Text = ""
        txt_creditdays.Text = ""
        txt_creditlimit.Text = ""
        txt_curreny.Text = ""
        txt_designation.Text = ""
        txt_email.Text = ""
        txt_fax1.Text = ""
        txt_fax2.Text = ""
        txt_name.Text = ""
        txt_paymentmethod.Text = ""
        txt_tel1.Text = ""
        txt_tel2.Text = ""
        txt_tel3.Text = ""
    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Cached connection that the Connect getter hands out, shared by loading and saving.
    ''' </summary>
    Private cn_ As SqlClient.SqlConnection
    Public Property Connect() As SqlClient.SqlConnection
        Get
            ' A new connection from GetConnection(60) replaces the cached one when there is none
            ' yet or its State is anything other than Open, such as Closed or Broken.
            If IsNothing(cn_) Then
                cn_ = GetConnection(60)
            End If

            If cn_.State <> ConnectionState.Open Then
                cn_ = GetConnection(60)
            End If
            ' This runs on every read of Connect, even when the cached connection is returned
            ' unchanged.
            SqlClient.SqlConnection.ClearAllPools()
            Return cn_
        End Get
        Set(v As SqlClient.SqlConnection)
            cn_ = v
        End Set
    End Property

    ''' <summary>
    ''' Uses only the first matching row. When no row matches, the controls keep their previous
    ''' contents, which is why the Button9 handler calls Clear first.
    ''' </summary>
    Sub Find_Freight(code As String)
        Try
            Dim str = "select * from sys_freight_master where freight_code=@freight_code;"
            Dim cmd As New SqlCommand(str, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@freight_code", code)
            Dim dt As New DataTable
            dt.Load(cmd.ExecuteReader)
            If dt.Rows.Count > 0 Then
                With dt.Rows(0)
                    txt_code.Text = mycon.IsNull(.Item("freight_code"), "")
                    txt_name.Text = mycon.IsNull(.Item("name"), "")
                    txt_address.Text = mycon.IsNull(.Item("address"), "")
                    txt_tel1.Text = mycon.IsNull(.Item("tel1"), "")
                    txt_tel2.Text = mycon.IsNull(.Item("tel2"), "")
                    txt_fax1.Text = mycon.IsNull(.Item("fax1"), "")
                    txt_fax2.Text = mycon.IsNull(.Item("fax2"), "")
                    txt_country.Text = mycon.IsNull(.Item("country"), "")
                    txt_contact.Text = mycon.IsNull(.Item("contact"), "")
                    txt_designation.Text = mycon.IsNull(.Item("designation"), "")
                    txt_bleep.Text = mycon.IsNull(.Item("bleep"), "")
                    txt_bank.Text = mycon.IsNull(.Item("bank"), "")
                    txt_curreny.Text = mycon.IsNull(.Item("currency_code"), "")
                    txt_email.Text = mycon.IsNull(.Item("contact_email"), "")
                    txt_tel3.Text = mycon.IsNull(.Item("tel3"), "")
                    txt_creditdays.Text = mycon.IsNull(.Item("credit_days"), "")
                    txt_creditlimit.Text = mycon.IsNull(.Item("credit_limit"), "")
                    txt_balance.Text = mycon.IsNull(.Item("current_balance"), "")
                    txt_paymentmethod.Text = mycon.IsNull(.Item("payment_method"), "")
                    ' A null agreement date shows the current date and time instead.
                    dt_agreement.Value = mycon.IsNull(.Item("agreement_date"), Now)
                    txt_agreement_ref.Text = mycon.IsNull(.Item("agreement_no"), "")
                    ' A null status falls back to 1, so the box shows as checked.
                    chk_status.Checked = mycon.IsNull(.Item("status"), 1)
                End With
            End If
        Catch ex As Exception
            ' Any failure is shown as a message, and controls filled before the failing column
            ' keep their new values.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form as one record, inserting it or updating it according to whether its code
    ''' already exists.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            Dim str As String
            Dim code = txt_code.Text
            ' The generated code reaches txt_code only after ExecuteNonQuery succeeds. If the save
            ' fails, the box stays empty and the next save generates a fresh code.
            If code = "" Then
                code = Auto_Generate(Doc_Type)
            End If

            ' The batch counts rows with this code. A count of 0 inserts every column, and any
            ' count above 0 updates every column except the key. For example, an existing code
            ' gives @counter = 1, so only the update branch runs.
            str = "declare @counter int ;"
            str &= "set @counter = (select count(freight_code) from  sys_freight_master where freight_code=@freight_code);"
            str &= "if @counter = 0 begin insert into sys_freight_master (freight_code, name, address, tel1, tel2, fax1, fax2, country, contact, designation, bleep, bank, currency_code, contact_email, tel3, credit_days, credit_limit, current_balance, payment_method, agreement_date, agreement_no,branch_code,status) values (@freight_code, @name, @address, @tel1, @tel2, @fax1, @fax2, @country, @contact, @designation, @bleep, @bank, @currency_code, @contact_email, @tel3, @credit_days, @credit_limit, @current_balance, @payment_method, @agreement_date, @agreement_no,@branch_code,@status) ; end "
            str &= " if @counter > 0 begin  update sys_freight_master set name=@name, address=@address, tel1=@tel1, tel2=@tel2, fax1=@fax1, fax2=@fax2, country=@country, contact=@contact, designation=@designation, bleep=@bleep, bank=@bank, currency_code=@currency_code, contact_email=@contact_email, tel3=@tel3, credit_days=@credit_days, credit_limit=@credit_limit, current_balance=@current_balance, payment_method=@payment_method, agreement_date=@agreement_date, agreement_no=@agreement_no,branch_code=@branch_code,status=@status where freight_code=@freight_code ; end "
            Dim cmd As New SqlCommand(str, Connect)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@freight_code", code)
            cmd.Parameters.AddWithValue("@name", txt_name.Text)
            cmd.Parameters.AddWithValue("@address", txt_address.Text)
            cmd.Parameters.AddWithValue("@tel1", txt_tel1.Text)
            cmd.Parameters.AddWithValue("@tel2", txt_tel2.Text)
            cmd.Parameters.AddWithValue("@fax1", txt_fax1.Text)
            cmd.Parameters.AddWithValue("@fax2", txt_fax2.Text)
            cmd.Parameters.AddWithValue("@country", txt_country.Text)
            cmd.Parameters.AddWithValue("@contact", txt_contact.Text)
            cmd.Parameters.AddWithValue("@designation", txt_designation.Text)
            cmd.Parameters.AddWithValue("@bleep", txt_bleep.Text)
            cmd.Parameters.AddWithValue("@bank", txt_bank.Text)
            cmd.Parameters.AddWithValue("@currency_code", txt_curreny.Text)
            cmd.Parameters.AddWithValue("@contact_email", txt_email.Text)
            cmd.Parameters.AddWithValue("@tel3", txt_tel3.Text)
            ' Credit days and credit limit go through mycon.IsNull with 0 as the fallback, while
            ' the balance is sent as the raw text.
            cmd.Parameters.AddWithValue("@credit_days", mycon.IsNull(txt_creditdays.Text, 0))
            cmd.Parameters.AddWithValue("@credit_limit", mycon.IsNull(txt_creditlimit.Text, 0))
            cmd.Parameters.AddWithValue("@current_balance", txt_balance.Text)
            cmd.Parameters.AddWithValue("@payment_method", txt_paymentmethod.Text)
            cmd.Parameters.AddWithValue("@agreement_date", dt_agreement.Value)
            cmd.Parameters.AddWithValue("@agreement_no", txt_agreement_ref.Text)
            ' The branch is written on insert and also overwritten on update, so re-saving a
            ' record stamps it with the current Branch_Code.
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            ' The checkbox Boolean is sent directly as the status value.
            cmd.Parameters.AddWithValue("@status", chk_status.Checked)
            cmd.ExecuteNonQuery()
            ' Shows the code actually used, including a newly generated one.
            txt_code.Text = code
            MsgBox("One Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the freight list modally and loads the selected code from the grid's current row only
    ''' when the dialog returns OK.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim find As New freight_List_Help
            find.BringToFront()
            If find.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Clear()
                Find_Freight(find.DataGridView1.CurrentRow.Cells("freight_code").Value)
            End If
        Catch ex As SqlException
            ' Only SqlException is caught here. Other exceptions from the dialog or from reading
            ' the grid row leave the handler uncaught, while Find_Freight already catches its own
            ' errors.
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub
End Class
