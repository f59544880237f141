' Maintains gift-voucher batches: a header row in vouch_master_header and one numbered row per
' voucher in Vouch_Master, both keyed by doc_ref. The New button clears the form and generates a
' code. The Search button picks an existing header through a find dialog. The Save button upserts
' the header and then inserts the missing voucher numbers. Every path ends in load_voucher, which
' refills the fields from the header and binds the grid to the voucher rows. The from, count and
' to boxes are kept in step by TextChanged handlers.
Imports System.Data.SqlClient
Public Class Vouch_Master
    Private Sub Vouch_Master_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        load_voucher(0)
    End Sub
    ''' <summary>
    ''' Resets the form for a new batch and unlocks the range and amount fields that the Search
    ''' button locks.
    ''' </summary>
    Sub clearall()
        ComboBox1.Text = "Open"
        txt_voucher_code.Text = ""
        txt_amt.Text = ""
        txt_narration.Text = ""
        txt_customer.Text = ""
        txt_issuer_name.Text = ""
        dt_expire_date.Enabled = True
        dt_valid_date.Enabled = True
        txt_to.ReadOnly = False
        txt_from_no.ReadOnly = False
        txt_count.ReadOnly = False
        txt_amt.ReadOnly = False
        DataGridView1.DataSource = Nothing
    End Sub
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Try
            clearall()
            ' clearall has just emptied the code, so a new "VOCH" code is always generated here.
            If txt_voucher_code.Text = "" Then
                Dim v As New Validation
                Me.txt_voucher_code.Text = v.Auto_Generate("VOCH")
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Sub
    ''' <summary>
    ''' Runs both SELECTs in one batch. Fill names the first result "header" and the second
    ''' "header1", which is then renamed "details" for the grid. On Load the integer 0 becomes the
    ''' string "0", so normally no header matches, the fields stay as they are, and the grid binds
    ''' to an empty details table.
    ''' </summary>
    Sub load_voucher(ByVal doc_ref As String)
        Try
            Dim con As SqlConnection = GetConnection(60)
            Using con
            Dim query As String
            query = "select  * from vouch_master_header where doc_ref=@doc_ref;" _
                & "select convert(int,voch_no) as voch_no,amt,used,status,used_amt " _
                & " from Vouch_Master where doc_ref=@doc_ref order by  voch_no asc;"

            Dim cmd As New SqlCommand(query, con)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.CommandType = CommandType.Text
            Dim ds1 As New DataSet
            Dim da1 As New SqlDataAdapter(cmd)
            da1.Fill(ds1, "header")
            ds1.Tables(1).TableName = "details"
            If ds1.Tables(0).Rows.Count > 0 Then
                With ds1.Tables(0).Rows(0)
                    txt_voucher_code.Text = .Item("doc_ref")
                    txt_amt.Text = .Item("amt")
                    txt_from_no.Text = .Item("from_no")
                    txt_to.Text = .Item("to_no")
                    ' Count is derived as to minus from, e.g. from 100 and to 150 gives 50.
                    ' Setting txt_count fires txt_count_TextChanged, which recomputes to as 100 +
                    ' 50 = 150, matching the stored value.
                    txt_count.Text = IsNull(.Item("to_no"), 0) - IsNull(.Item("from_no"), 0)
                    dt_expire_date.Value = IsNull(.Item("expire_date"), Now)
                    dt_valid_date.Value = IsNull(.Item("valid_date"), Now)
                    txt_narration.Text = .Item("narr")
                    txt_customer.Text = .Item("cust_code")
                    ComboBox1.Text = .Item("status")
                    ' The stored multi_used value, or 0, is converted to Boolean for the checkbox.
                    chk_multi_used.Checked = IsNull(.Item("multi_used"), 0)
                    txt_issuer_name.Text = IsNull(.Item("issuer_name"), "")

                End With
            End If
            DataGridView1.DataSource = ds1
            DataGridView1.DataMember = "details"
            End Using
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Locks the range and amount fields, so a loaded batch's vouchers cannot be renumbered or
    ''' repriced from here. Only New unlocks them again.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            txt_to.ReadOnly = True
            txt_from_no.ReadOnly = True
            txt_count.ReadOnly = True
            txt_amt.ReadOnly = True
            Dim p As New pop_find()

            p.Find("select doc_ref,doc_date,amt,from_no,to_no", _
                   "vouch_master_header", "", "", 1, _
                   {"doc_ref", "doc_date"})

            If p.ShowDialog = Windows.Forms.DialogResult.OK Then
                If Not IsNothing(p.DataGridRow) Then
                    ' Only an OK result with a selected row triggers a reload. Only SqlException
                    ' is caught in this handler.
                    load_voucher(IsNull(p.DataGridRow.Cells("doc_ref").Value, ""))
                End If

            End If
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when every check passes. On the first failure it shows a message, focuses the
    ''' field where one applies, and returns False.
    ''' </summary>
    Function invalid() As Boolean
        If IsNumeric(txt_amt.Text) = False Then
            Code.MsgBox("Please,enter amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If
        ' The text is already known to be numeric, so VB converts it for this comparison. Zero and
        ' negative amounts are rejected.
        If txt_amt.Text <= 0 Then
            Code.MsgBox("Please,enter amount!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_amt.Focus()
            Return False
        End If
        If IsNumeric(txt_from_no.Text) = False Then
            Code.MsgBox("Please,enter from No.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_from_no.Focus()
            Return False
        End If
        If IsNumeric(txt_to.Text) = False Then
            Code.MsgBox("Please,enter to No.!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            txt_to.Focus()
            Return False
        End If
        ' Equal valid and expire dates pass; only a valid date later than the expiry is refused.
        If dt_valid_date.Value > dt_expire_date.Value Then
            Code.MsgBox("Please,correct valid and expire date,valid date can not be upper expire date", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Builds one batch that counts headers with this doc_ref, then updates when one exists and
    ''' inserts when none does. STATUS is written only on insert, so an existing header keeps its
    ''' stored status.
    ''' </summary>
    Function get_Vouch_Master_update() As String
        Dim str As String
        str = "declare @counter int;"
        str += "select @counter  = (select count(DOC_REF) from vouch_master_header where doc_ref=@DOC_REF);"
        str += "if @counter >0 begin update vouch_master_header set  doc_date=@doc_date,narr=@narr " _
                & ",amt=@amt,from_no=@from_no,to_no=@to_no,cust_code=@cust_code,valid_date=@valid_date" _
                & ",expire_date=@expire_date,multi_used=@multi_used,issuer_name=@issuer_name " _
                & " where doc_Ref=@doc_Ref end ;"

        str += "if @counter = 0  begin insert into vouch_master_header (DOC_REF, DOC_DATE, NARR, Amt,  " _
                & "  STATUS,from_no,to_no,cust_code,valid_date,expire_date,multi_used, issuer_name) values " _
                & " (@DOC_REF, @DOC_DATE, @NARR, @Amt, " _
                & "   @STATUS,@from_no,@to_no,@cust_code,@valid_date,@expire_date,@multi_used,@issuer_name) " _
                & " end ;"

        Return str
    End Function
    ''' <summary>
    ''' Saves the batch. It checks from and count, then runs invalid(), upserts the header, and
    ''' inserts one Vouch_Master row per voucher number. Finally it reloads everything through
    ''' load_voucher.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Me.Validate()
        Try
            If IsNumeric(txt_from_no.Text) = False Then
                Code.MsgBox("Please,enter from which no you want to start generete voucher no !.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_from_no.Focus()
                Exit Sub
            End If
            If IsNumeric(txt_count.Text) = False Then
                Code.MsgBox("Please,enter count of voucher you want to generete !.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                txt_count.Focus()
                Exit Sub
            End If
            If invalid() = False Then
                Exit Sub
            End If
            Dim cmd As SqlCommand
            Dim con As New SqlConnection
            con = GetConnection(60)
            Using con

            cmd = New SqlCommand(get_Vouch_Master_update(), con)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", txt_voucher_code.Text)
            ' Dates are sent as text in the GlobalDatedFromat layout rather than as DateTime
            ' values.
            cmd.Parameters.AddWithValue("@doc_DATE", Format(Now, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@cust_code", IsNull(txt_customer.Text, ""))
            cmd.Parameters.AddWithValue("@issuer_name", IsNull(txt_issuer_name.Text, ""))
            cmd.Parameters.AddWithValue("@NARR", txt_narration.Text)
            cmd.Parameters.AddWithValue("@Amt", txt_amt.Text)
            cmd.Parameters.AddWithValue("@STATUS", ComboBox1.Text)
            cmd.Parameters.AddWithValue("@expire_date", Format(dt_expire_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@valid_date", Format(dt_valid_date.Value, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@from_no", txt_from_no.Text)
            cmd.Parameters.AddWithValue("@to_no", txt_to.Text)
            cmd.Parameters.AddWithValue("@multi_used", chk_multi_used.Checked)
            cmd.ExecuteNonQuery()
            Dim str As String
            ' Runs count times with t from 0 to count-1. A count of 0 or below runs no iterations,
            ' so only the header is saved.
            For t As Integer = 0 To CInt(txt_count.Text) - 1
                ' Each voucher number is inserted only if that number does not already exist under
                ' this doc_ref. Existing voucher rows are left unchanged, even if the amount,
                ' status or dates have changed.
                str = "declare @counter int ; " _
                & "set @counter = (select count(voch_no) from Vouch_Master where voch_no=@VOCH_NO and doc_ref=@doc_ref);"

                str += "if @counter = 0 begin insert into Vouch_Master (DOC_REF, ISS_DATE, " _
                        & " Amt,  VOCH_NO, used, status, expire_date, valid_date) values " _
                        & "(@DOC_REF, @ISS_DATE,  @Amt,  @VOCH_NO, @used, @status, @expire_date, @valid_date) end ;"

                cmd = New SqlCommand(str, con)
                cmd.Parameters.AddWithValue("@doc_ref", txt_voucher_code.Text)
                cmd.Parameters.AddWithValue("@ISS_DATE", Format(Now, GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@Amt", txt_amt.Text)
                ' With a text from number of "100", VB adds numerically: t = 0, 1, 2 gives
                ' vouchers 100, 101 and 102. The to box shows 103, since it is from + count.
                cmd.Parameters.AddWithValue("@VOCH_NO", IsNull(txt_from_no.Text, 0) + t)
                cmd.Parameters.AddWithValue("@used", "N")
                cmd.Parameters.AddWithValue("@status", ComboBox1.Text)
                cmd.Parameters.AddWithValue("@expire_date", Format(dt_expire_date.Value, GlobalDatedFromat))
                cmd.Parameters.AddWithValue("@valid_date", Format(dt_valid_date.Value, GlobalDatedFromat))
                cmd.ExecuteNonQuery()
            Next
2:          Code.MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

            If Not IsNothing(con) Then
                If con.State = ConnectionState.Open Then
                    SqlConnection.ClearAllPools()
                    con.Close()
                End If
                con.Dispose()
            End If
            cmd.Dispose()
            load_voucher(Me.txt_voucher_code.Text)
            End Using
        Catch ex As SqlException
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Choosing a customer in the help dialog fills the code and name. Setting the code also fires
    ''' the TextChanged lookup below, which rewrites the name from cust_master.
    ''' </summary>
    Private Sub TextBox6_DoubleClick(sender As Object, e As EventArgs) Handles txt_customer.DoubleClick
        Dim p As New FrmHelp
        p.PosHelp("select code,name ", FrmHelp.Tables.cust_master, 0, {"code", "name"})
        If p.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txt_customer.Text = p.DataGridRow.Cells("code").Value
            txt_issuer_name.Text = p.DataGridRow.Cells("name").Value
        End If

    End Sub

    ''' <summary>
    ''' Looks up the customer name on every change of the code. An unmatched or partial code blanks
    ''' the issuer name but keeps the typed code.
    ''' </summary>
    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles txt_customer.TextChanged
        Dim con As New SqlConnection
        con = GetConnection(60)
        Dim str As String
        Try
            str = "select code ,name from cust_master where code =@code"
            Dim cmd As New SqlCommand(str, con)
            cmd.Parameters.AddWithValue("@code", txt_customer.Text)
            Dim rd As SqlDataReader
            rd = cmd.ExecuteReader
            If rd.HasRows Then
                rd.Read()
                txt_issuer_name.Text = rd.Item("name")
            Else
                txt_issuer_name.Text = ""
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If con IsNot Nothing Then con.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as TextChanged, but once the field is validated, an unknown code also clears the
    ''' customer code itself, so only codes found in cust_master stay.
    ''' </summary>
    Private Sub TextBox6_Validated(sender As Object, e As EventArgs) Handles txt_customer.Validated
        Dim con As New SqlConnection
        con = GetConnection(60)
        Dim str As String
        Try
            str = "select code ,name from cust_master where code =@code"
            Dim cmd As New SqlCommand(str, con)
            cmd.Parameters.AddWithValue("@code", txt_customer.Text)
            Dim rd As SqlDataReader
            rd = cmd.ExecuteReader
            If rd.HasRows Then
                rd.Read()
                txt_issuer_name.Text = rd.Item("name")
            Else
                txt_issuer_name.Text = ""
                txt_customer.Text = ""
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            If con IsNot Nothing Then con.Dispose()
        End Try
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
    End Sub

    ''' <summary>
    ''' Keeps to equal to from + count, e.g. 100 + 50 = 150. If either box is not numeric, to shows
    ''' 0. The count handler below does the same, so editing either box updates to.
    ''' </summary>
    Private Sub txt_from_no_TextChanged(sender As Object, e As EventArgs) Handles txt_from_no.TextChanged
        If IsNumeric(txt_from_no.Text) AndAlso IsNumeric(txt_count.Text) Then
            txt_to.Text = CInt(txt_from_no.Text) + CInt(txt_count.Text)
        Else
            txt_to.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' During load_voucher this fires after from and to are set, bringing to back to the stored
    ''' to_no, since count was derived as to − from.
    ''' </summary>
    Private Sub txt_count_TextChanged(sender As Object, e As EventArgs) Handles txt_count.TextChanged
        If IsNumeric(txt_from_no.Text) AndAlso IsNumeric(txt_count.Text) Then
            txt_to.Text = CInt(txt_from_no.Text) + CInt(txt_count.Text)
        Else
            txt_to.Text = 0
        End If
    End Sub
End Class
