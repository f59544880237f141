' Maintains the payment_method table from a Windows form, with a grid listing the stored methods
' and edit fields for the selected one. Selecting a grid row copies its values into the fields and
' stores its key in trn; trn = 0 means a new record. Save checks the fields, then runs an INSERT
' or UPDATE inside one transaction, and on insert may first create a linked account under a
' configured parent. Delete is refused while bills still reference the code. After each successful
' change the fields are cleared, the grid is reloaded and frmsplash.load_payment_methode is
' called.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports GreenTechDatabaseManager
Imports LanriDex

Public Class Payment_Methods


    ''' <summary>
    ''' Canonical spellings of the assign-to values. Any assign-to value other than these three
    ''' causes a new account to be created when a record is inserted.
    ''' </summary>
    Private Const AssignCustomer As String = "Customer"
    Private Const AssignLoyaltyCustomer As String = "L_Customer"
    Private Const AssignInsurance As String = "Insurance"

    ''' <summary>
    ''' Only this method type shows the card-reference checkbox. Insurance is the only method type
    ''' whose casing is normalised before saving.
    ''' </summary>
    Private Const PaymentTypeCreditCard As String = "CREDIT CARD"
    Private Const PaymentTypeInsurance As String = "Insurance"

    Dim change As Boolean

    ''' <summary>
    ''' Shows the name of the account with the given reference. The reference is kept in
    ''' txt_acc_name.Tag, and that Tag is what btnSave_Click saves as acc_ref. If no row matches,
    ''' both Text and Tag are cleared, so an update then saves an empty acc_ref.
    ''' </summary>
    Private Sub load_accounts(ByVal accRef As String)
        Try
            ' If GetConnection gives Nothing or a connection that is not open, the method returns
            ' without changing the display.
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Exit Sub

                Using command As New SqlCommand("SELECT acc_name FROM acc_master WHERE acc_ref = @accRef;", conn)
                    command.CommandType = CommandType.Text
                    command.CommandTimeout = 0

                    command.Parameters.Add("@accRef", SqlDbType.VarChar, 50).Value = accRef

                    Using dr As SqlDataReader = command.ExecuteReader()
                        If dr.Read() Then
                            txt_acc_name.Text = Convert.ToString(dr.Item("acc_name"))
                            txt_acc_name.Tag = accRef
                        Else
                            txt_acc_name.Text = ""
                            txt_acc_name.Tag = Nothing
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Exception
            MsgBox("load_accounts failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ConfigureForm runs first so the Insurance items exist before anything is selected. Selecting
    ''' the first method type afterwards raises SelectedIndexChanged, which sets the visibility of
    ''' the card-reference checkbox.
    ''' </summary>
    Private Sub Bank_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ConfigureForm()
        fillgrid()

        If ComboBox1.Items.Count > 0 AndAlso ComboBox1.SelectedIndex < 0 Then
            ComboBox1.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Key of the selected row. It is 0 when no row is selected or after New, and save uses that 0
    ''' to choose INSERT over UPDATE. clearall does not reset it, so each caller sets it back to 0
    ''' itself.
    ''' </summary>
    Dim trn As Integer = 0
    ' Delete OK
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' The usage check reads the code in TextBox1, but the delete itself uses trn. Both
            ' come from the same row only while TextBox1 still holds the selected row's code.
            If trn <= 0 Then Exit Sub
            ' CHECKUSED returns False when the code appears in pos_bill_payment, when it cannot
            ' connect and when it fails. In all three cases nothing is deleted.
            Dim flag As Boolean = CHECKUSED()
            If flag = False Then Exit Sub

            Dim returnValue As MsgBoxResult = MsgBox("Are You Sure You Want To Delete This Recrod", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly)
            If returnValue <> MsgBoxResult.Yes Then Exit Sub

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Exit Sub

                ' Deletes through the stored procedure, which is given only the row key.
                Using cmd As New SqlCommand("payment_Method_delete", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@trn", SqlDbType.Int).Value = trn
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            MsgBox("One Record Deleted Successfully", "Delete", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            clearall()
            fillgrid()
            trn = 0
            change = False
            Old_Program.frmsplash.load_payment_methode()

        Catch ex As SqlException
            MsgBox("Button1_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox("Button1_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Shared by fillgrid and the search. Each of them clears the DataSet's rows before filling it
    ''' again.
    ''' </summary>
    Dim dset As New DataSet
    Dim uflag As Boolean
    Dim CHECKLOCKED As Boolean
    Dim LOCK_USR As String
    ''' <summary>
    ''' Puts the form into new-record mode. Because trn is reset, the next save inserts a row and
    ''' checks the code for duplicates.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Try
            clearall()
            uflag = False
            trn = 0
            change = False
            TextBox1.Focus()
        Catch ex As Exception
            MsgBox("Button16_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim procName As String = "btnSave_Click"

        Try
            ' Validate forces pending validation of the focused control, so the values read below
            ' are the ones last typed.
            Me.Validate()
            If Not checkempty() Then Exit Sub
            ' The duplicate-code check runs only for inserts. An update is matched on both trn and
            ' code, so it cannot create a duplicate.
            If TextBox1.Text <> "" AndAlso trn = 0 Then
                If Not checkdublicate() Then Exit Sub
            End If

            Dim isInsert As Boolean = (trn = 0)
            Dim assignTo As String = NormalizeAssignTo(cmb_assign_to.Text)
            Dim payType As String = NormalizePayType(ComboBox1.Text)
            ' On update this reference is saved as it stands. It comes from load_accounts, the
            ' account picker or a remove that cleared it.
            Dim accountRef As String = If(txt_acc_name.Tag IsNot Nothing, txt_acc_name.Tag.ToString(), String.Empty)

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Exit Sub

                ' The optional account creation and the INSERT or UPDATE share this transaction,
                ' so a failure in either one leaves neither in place.
                Using transaction As SqlTransaction = conn.BeginTransaction()
                    Try
                        If isInsert = True Then
                            ' Example: assign-to "Bank" needs an account, so one is generated,
                            ' while "customer" normalises to Customer and needs none. On insert, a
                            ' method with no account gets an empty acc_ref even if an account was
                            ' picked on the form.
                            If RequiresPaymentMethodAccount(assignTo) Then
                                Dim parentAccRef As String = GetPaymentMethodParentAccount(assignTo)

                                If String.IsNullOrWhiteSpace(parentAccRef) Then
                                    ' This exception is caught by the inner Catch, which rolls
                                    ' back and rethrows, so the outer handler shows the message
                                    ' and nothing is saved.
                                    Throw New ApplicationException("Please configure the parent account for this payment method type.")
                                End If

                                ' The command is given the open connection and the current
                                ' transaction. The value returned by GenerateNewAccount replaces
                                ' accountRef and is stored in acc_ref.
                                Using cmd As New SqlCommand()
                                    cmd.Connection = conn
                                    cmd.Transaction = transaction
                                    cmd.CommandTimeout = 0
                                    accountRef = LanriDex.Accounts.AccountsManager.GenerateNewAccount(cmd, accountRef, TextBox4.Text, parentAccRef, Code.Branch_Code, Code.Default_Currency_Code)
                                End Using
                            Else
                                accountRef = String.Empty
                            End If
                        End If

                        ' Both trn and code must match, so an edit only reaches the row while the
                        ' code box still holds the saved code. If the code has been changed, no
                        ' row matches and the save is rolled back with a message.
                        Dim stmtSql As String = If(isInsert,
                            "INSERT INTO payment_method (charge_perc,acc_ref,code,acc_code,act_code,act_type,name,pay_type,usr,img,ORD,assign_to,active,requirecardref)
                            VALUES (@charge_perc,@acc_ref,@code,@acc_code,@act_code,@act_type,@name,@pay_type,@usr,@img,'P',@assign_to,@active,@requirecardref)",
                            "UPDATE payment_method SET ORD='P',acc_ref=@acc_ref,acc_code=@acc_code,act_code=@act_code,act_type=@act_type,
                            name=@name,pay_type=@pay_type,usr=@usr,img=@img,assign_to=@assign_to,active=@active,requirecardref=@requirecardref,
                            charge_perc=@charge_perc WHERE trn=@trn AND code=@code")

                        Using stmt As New SqlCommand(stmtSql, conn, transaction)
                            stmt.CommandType = CommandType.Text
                            stmt.CommandTimeout = 0

                            ' An empty or unreadable charge is saved as 0, because SafeDecimal
                            ' returns its default in that case.
                            stmt.Parameters.Add("@charge_perc", SqlDbType.Decimal).Value = SafeDecimal(txt_charge.Text)
                            stmt.Parameters.Add("@acc_ref", SqlDbType.NVarChar, 50).Value = accountRef
                            stmt.Parameters.Add("@code", SqlDbType.NVarChar, 50).Value = Trim(TextBox1.Text)
                            ' acc_code, act_code and act_type are always written as empty strings.
                            ' ORD is set to the literal 'P' inside the SQL itself.
                            stmt.Parameters.Add("@acc_code", SqlDbType.NVarChar, 50).Value = ""
                            stmt.Parameters.Add("@act_code", SqlDbType.NVarChar, 50).Value = ""
                            stmt.Parameters.Add("@act_type", SqlDbType.NVarChar, 50).Value = ""
                            stmt.Parameters.Add("@name", SqlDbType.NVarChar, 200).Value = Trim(TextBox4.Text)
                            stmt.Parameters.Add("@pay_type", SqlDbType.NVarChar, 50).Value = payType
                            stmt.Parameters.Add("@usr", SqlDbType.NVarChar, 50).Value = Code.usr_id
                            stmt.Parameters.Add("@assign_to", SqlDbType.NVarChar, 50).Value = assignTo
                            stmt.Parameters.Add("@active", SqlDbType.Bit).Value = chk_status.Checked
                            stmt.Parameters.Add("@requirecardref", SqlDbType.Bit).Value = chk_requir_card_ref.Checked

                            If isInsert = False Then
                                stmt.Parameters.Add("@trn", SqlDbType.Int).Value = trn
                            End If

                            ' The image is re-encoded as PNG from a fresh Bitmap copy, so any
                            ' loaded format is stored the same way. If encoding throws, the save
                            ' is rolled back. On update, an empty picture box also
                            ' clears the stored image.
                            If PictureBox1 IsNot Nothing AndAlso PictureBox1.Image IsNot Nothing Then
                                Using ms As New MemoryStream()
                                    Using bmp As New Bitmap(PictureBox1.Image)
                                        bmp.Save(ms, Imaging.ImageFormat.Png)
                                    End Using

                                    stmt.Parameters.Add("@img", SqlDbType.VarBinary, -1).Value = ms.ToArray()
                                End Using
                            Else
                                stmt.Parameters.Add("@img", SqlDbType.VarBinary, -1).Value = DBNull.Value
                            End If

                            Dim affected As Integer = stmt.ExecuteNonQuery()
                            ' An INSERT either adds a row or throws, so only an UPDATE that
                            ' matched no row is treated as a failure here.
                            If isInsert = False AndAlso affected = 0 Then
                                Throw New ApplicationException("The record was not updated. The code of an existing payment method cannot be changed.")
                            End If
                        End Using

                        transaction.Commit()

                    Catch
                        ' The rollback is wrapped so that its own failure cannot replace the
                        ' original exception, which the bare Throw passes on unchanged.
                        Try
                            transaction.Rollback()
                        Catch
                        End Try
                        Throw
                    End Try
                End Using
            End Using

            ' This runs only after a commit, because any failure has already jumped to the outer
            ' Catch. The same message is shown for inserts and updates.
            MsgBox("Record Updated Successfully", "Update", MessageBoxButtons.OK, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
            clearall()
            fillgrid()
            trn = 0
            change = False
            Old_Program.frmsplash.load_payment_methode()

        Catch ex As SqlException
            MsgBox(procName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            MsgBox(procName & ": " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' One-time setup at load. It adds the Insurance choices if the designer did not include them
    ''' and makes the grid single-row, full-row selection, which the SelectionChanged handler relies
    ''' on to load one record.
    ''' </summary>
    Private Sub ConfigureForm()
        EnsureComboItem(ComboBox1, "Insurance")
        EnsureComboItem(cmb_assign_to, "Insurance")
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.MultiSelect = False
        DataGridView1.RowHeadersVisible = False
        DataGridView1.AllowUserToResizeRows = False
        txt_acc_name.TabStop = False
        SyncPaymentTypeOptions()
    End Sub

    ''' <summary>
    ''' The check ignores case, so an existing "INSURANCE" item stops a second "Insurance" from
    ''' being added. A null combo box or a blank value is ignored.
    ''' </summary>
    Private Sub EnsureComboItem(ByVal cmb As ComboBox, ByVal value As String)
        If cmb Is Nothing OrElse String.IsNullOrWhiteSpace(value) Then Return

        For Each itm As Object In cmb.Items
            If String.Equals(Convert.ToString(itm), value, StringComparison.OrdinalIgnoreCase) Then Return
        Next

        cmb.Items.Add(value)
    End Sub

    ''' <summary>
    ''' Trims the text and gives known values their canonical casing. Example: " l_customer "
    ''' becomes "L_Customer". Any other text comes back trimmed but otherwise unchanged, so free
    ''' text such as "Bank" is saved as typed.
    ''' </summary>
    Private Function NormalizeAssignTo(ByVal value As String) As String
        Dim textValue As String = If(value, String.Empty).Trim()

        If String.Equals(textValue, AssignInsurance, StringComparison.OrdinalIgnoreCase) Then
            Return AssignInsurance
        End If

        If String.Equals(textValue, AssignCustomer, StringComparison.OrdinalIgnoreCase) Then
            Return AssignCustomer
        End If

        If String.Equals(textValue, AssignLoyaltyCustomer, StringComparison.OrdinalIgnoreCase) Then
            Return AssignLoyaltyCustomer
        End If

        Return textValue
    End Function

    ''' <summary>
    ''' Only Insurance is canonicalised. " insurance" gives "Insurance", while "credit card" stays
    ''' in lower case.
    ''' </summary>
    Private Function NormalizePayType(ByVal value As String) As String
        Dim textValue As String = If(value, String.Empty).Trim()

        If String.Equals(textValue, PaymentTypeInsurance, StringComparison.OrdinalIgnoreCase) Then
            Return PaymentTypeInsurance
        End If

        Return textValue
    End Function

    ''' <summary>
    ''' True for every assign-to value outside the three known ones, including an empty string. It
    ''' is called only on insert.
    ''' </summary>
    Private Function RequiresPaymentMethodAccount(ByVal assignTo As String) As Boolean
        If String.Equals(assignTo, AssignCustomer, StringComparison.OrdinalIgnoreCase) Then Return False
        If String.Equals(assignTo, AssignLoyaltyCustomer, StringComparison.OrdinalIgnoreCase) Then Return False
        If String.Equals(assignTo, AssignInsurance, StringComparison.OrdinalIgnoreCase) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Reads the system parameter Bank_Acc_ref and trims it. The result is the same whatever
    ''' assign-to value is passed in.
    ''' </summary>
    Private Function GetPaymentMethodParentAccount(ByVal assignTo As String) As String
        Return Convert.ToString(Code.get_system_parameter_value("Bank_Acc_ref")).Trim()
    End Function

    ''' <summary>
    ''' Never throws. Null input, text that neither attempt can parse and any exception all return
    ''' def, which is 0 by default.
    ''' </summary>
    Private Function SafeDecimal(ByVal input As Object, Optional ByVal def As Decimal = 0D) As Decimal
        Try
            If input Is Nothing Then Return def

            Dim result As Decimal
            ' The invariant culture is tried first, with NumberStyles.Any but no thousands
            ' separator. "2.5" gives 2.5 and "abc" gives 0. "1,5" fails there, so the
            ' current-culture attempt reads it.
            If Decimal.TryParse(CStr(input), NumberStyles.Any And Not NumberStyles.AllowThousands, CultureInfo.InvariantCulture, result) Then Return result
            ' This second attempt accepts thousands separators, so how text such as "1,5" is read
            ' depends on the current culture.
            If Decimal.TryParse(CStr(input), NumberStyles.Any, CultureInfo.CurrentCulture, result) Then Return result

            Return def
        Catch
            Return def
        End Try
    End Function
    ''' <summary>
    ''' Searches through PAYMENT_METHOD_search using the code and name fields as criteria. The other
    ''' search criteria are sent as empty strings.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Try
            If dset Is Nothing Then dset = New DataSet()
            dset.Clear()

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Exit Sub

                Using cmd As New SqlCommand("PAYMENT_METHOD_search", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.CommandTimeout = 0

                    cmd.Parameters.AddWithValue("@code", TextBox1.Text.Trim())
                    cmd.Parameters.AddWithValue("@acc_ref", String.Empty)
                    cmd.Parameters.AddWithValue("@act_code", String.Empty)
                    cmd.Parameters.AddWithValue("@name", TextBox4.Text.Trim())
                    cmd.Parameters.AddWithValue("@act_type", String.Empty)

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dset, "PAYMENT_METHOD")
                    End Using
                End Using
            End Using

            With Me.DataGridView1
                ' Turning automatic columns back on lets the grid show whatever columns the
                ' procedure returns, in place of the fixed set that fillgrid builds. The sixth
                ' column is then hidden when it exists.
                .AutoGenerateColumns = True
                .DataSource = dset.Tables("PAYMENT_METHOD")
                If .Columns.Count > 5 Then .Columns(5).Visible = False
            End With

            TextBox1.Focus()
            ' Binding the result can raise SelectionChanged and fill the edit fields, so they are
            ' cleared once the grid is bound.
            clearall()
            uflag = True

        Catch ex As Exception
            MsgBox("PAYMENT_METHOD_search failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
    End Sub

    ''' <summary>
    ''' Resets the edit fields to the defaults for a new record: charge "0", active checked, no card
    ''' reference and the first assign-to item. Setting ComboBox1 to no selection raises
    ''' SelectedIndexChanged, which hides the card-reference checkbox again.
    ''' </summary>
    Public Sub clearall()
        Try
            TextBox1.Clear()
            TextBox4.Clear()
            ComboBox1.SelectedIndex = -1
            change = False
            txt_charge.Text = "0"
            chk_status.Checked = True
            chk_requir_card_ref.Checked = False

            ' The image is disposed before it is detached so that its resources are released at
            ' once.
            If PictureBox1.Image IsNot Nothing Then
                PictureBox1.Image.Dispose()
                PictureBox1.Image = Nothing
            End If

            If cmb_assign_to.Items.Count > 0 Then cmb_assign_to.SelectedIndex = 0
            txt_acc_name.Clear()
            txt_acc_name.Tag = Nothing
            TextBox1.Focus()

        Catch ex As Exception
            MsgBox("clearall failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' A method is in use when pos_bill_payment holds any row whose paymode equals the trimmed
    ''' code. The NOLOCK hint means the read does not wait on locks held by other transactions.
    ''' </summary>
    Public Function CHECKUSED() As Boolean
        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Return False

                Using cmd As New SqlCommand("SELECT TOP(1) paymode FROM pos_bill_payment WITH (NOLOCK) WHERE paymode = @paymode", conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@paymode", TextBox1.Text.Trim())

                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.HasRows Then
                            MsgBox("Sorry, payment method is already in use", "In Use", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If
                    End Using
                End Using
            End Using

            Return True

        Catch ex As Exception
            MsgBox("CHECKUSED failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the fields in screen order and stops at the first blank one, moving the focus there.
    ''' Whitespace-only text counts as blank.
    ''' </summary>
    Public Function checkempty() As Boolean
        Try
            If String.IsNullOrWhiteSpace(TextBox1.Text) Then
                MsgBox("Please enter payment method", "Payment Method", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox1.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(TextBox4.Text) Then
                MsgBox("Please enter name", "Fill Name", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                TextBox4.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(ComboBox1.Text) Then
                MsgBox("Please select method type", "Payment Method", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                ComboBox1.Focus()
                Return False
            End If

            If String.IsNullOrWhiteSpace(cmb_assign_to.Text) Then
                MsgBox("Please select assign to", "Payment Method", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                cmb_assign_to.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            MsgBox("checkempty failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The query is skipped in the designer because it needs a live database connection.
    ''' </summary>
    Public Sub fillgrid()
        If Me.DesignMode Then Exit Sub

        Try
            If dset Is Nothing Then dset = New DataSet
            dset.Clear()

            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Exit Sub

                Using cmd As New SqlCommand(
                    "SELECT code,
                        name        AS NAME,
                        pay_type    AS MethodType,
                        active,
                        requirecardref,
                        assign_to,
                        charge_perc,
                        trn,
                        img,
                        acc_ref
                 FROM payment_method WITH (NOLOCK)", conn)

                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dset, "payment_method")
                    End Using
                End Using
            End Using

            Dim dt As DataTable = dset.Tables("payment_method")

            With Me.DataGridView1
                ' Columns are cleared and rebuilt on every call, which also removes any columns
                ' the search added automatically. Only seven columns are created, so trn, img and
                ' acc_ref are not displayed, but they stay in each row for the selection handler
                ' to read.
                .AutoGenerateColumns = False
                .DataSource = dt
                .Columns.Clear()

                .Columns.Add(New DataGridViewTextBoxColumn() With {
                    .HeaderText = "Code",
                    .DataPropertyName = "code"
                })

                .Columns.Add(New DataGridViewTextBoxColumn() With {
                    .HeaderText = "Name",
                    .DataPropertyName = "NAME"
                })

                .Columns.Add(New DataGridViewTextBoxColumn() With {
                    .HeaderText = "Method Type",
                    .DataPropertyName = "MethodType"
                })

                .Columns.Add(New DataGridViewCheckBoxColumn() With {
                    .HeaderText = "Active",
                    .DataPropertyName = "active"
                })

                .Columns.Add(New DataGridViewCheckBoxColumn() With {
                    .HeaderText = "Req Card Ref",
                    .DataPropertyName = "requirecardref"
                })

                .Columns.Add(New DataGridViewTextBoxColumn() With {
                    .HeaderText = "Assign To",
                    .DataPropertyName = "assign_to"
                })

                .Columns.Add(New DataGridViewTextBoxColumn() With {
                    .HeaderText = "Charge %",
                    .DataPropertyName = "charge_perc"
                })

                dt.Columns("trn").ColumnMapping = MappingType.Hidden
                dt.Columns("img").ColumnMapping = MappingType.Hidden
                dt.Columns("acc_ref").ColumnMapping = MappingType.Hidden
            End With

        Catch ex As Exception
            MsgBox("fillgrid failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the selected row into the edit fields and sets trn, which switches the next save to
    ''' UPDATE.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.SelectionChanged
        Try
            If Me.DesignMode Then Exit Sub
            If DataGridView1.CurrentRow Is Nothing OrElse DataGridView1.CurrentRow.Index < 0 Then Exit Sub
            If DataGridView1.CurrentRow.DataBoundItem Is Nothing Then Exit Sub

            Dim rowView As DataRowView = TryCast(DataGridView1.CurrentRow.DataBoundItem, DataRowView)
            If rowView Is Nothing Then Exit Sub
            Dim dr As DataRow = rowView.Row

            ' Clearing first means a field whose column is missing or NULL shows its default, not
            ' the value from the previously selected row.
            clearall()

            If dr.Table.Columns.Contains("code") AndAlso Not IsDBNull(dr("code")) Then
                TextBox1.Text = dr("code").ToString().Trim()
            End If

            ' Each field also checks an alternative column name, so rows from both the fillgrid
            ' query (NAME, MethodType) and the search procedure can be loaded.
            If dr.Table.Columns.Contains("NAME") AndAlso Not IsDBNull(dr("NAME")) Then
                TextBox4.Text = dr("NAME").ToString().Trim()
            ElseIf dr.Table.Columns.Contains("name") AndAlso Not IsDBNull(dr("name")) Then
                TextBox4.Text = dr("name").ToString().Trim()
            End If

            If dr.Table.Columns.Contains("trn") AndAlso Not IsDBNull(dr("trn")) Then
                trn = Convert.ToInt32(dr("trn"))
            End If

            If dr.Table.Columns.Contains("MethodType") AndAlso Not IsDBNull(dr("MethodType")) Then
                ComboBox1.Text = dr("MethodType").ToString().Trim()
            ElseIf dr.Table.Columns.Contains("pay_type") AndAlso Not IsDBNull(dr("pay_type")) Then
                ComboBox1.Text = dr("pay_type").ToString().Trim()
            End If

            If dr.Table.Columns.Contains("acc_ref") AndAlso Not IsDBNull(dr("acc_ref")) AndAlso Not String.IsNullOrWhiteSpace(dr("acc_ref").ToString().Trim()) Then
                load_accounts(dr("acc_ref").ToString().Trim())
            Else
                txt_acc_name.Clear()
                txt_acc_name.Tag = Nothing
            End If

            If dr.Table.Columns.Contains("active") AndAlso Not IsDBNull(dr("active")) Then
                ' Converting to an integer accepts both bit columns, which arrive as Boolean, and
                ' integer columns. Example: True becomes 1, which checks the box.
                chk_status.Checked = (Convert.ToInt32(dr("active")) <> 0)
            End If

            If dr.Table.Columns.Contains("requirecardref") AndAlso Not IsDBNull(dr("requirecardref")) Then
                chk_requir_card_ref.Checked = (Convert.ToInt32(dr("requirecardref")) <> 0)
            End If

            If dr.Table.Columns.Contains("assign_to") AndAlso Not IsDBNull(dr("assign_to")) Then
                cmb_assign_to.Text = dr("assign_to").ToString().Trim()
            End If

            If dr.Table.Columns.Contains("charge_perc") AndAlso Not IsDBNull(dr("charge_perc")) Then
                ' The charge is shown in current-culture format, and SafeDecimal reads it back
                ' when the record is saved.
                txt_charge.Text = Convert.ToDecimal(dr("charge_perc")).ToString()
            Else
                txt_charge.Text = "0"
            End If

            If dr.Table.Columns.Contains("img") AndAlso Not IsDBNull(dr("img")) AndAlso TypeOf dr("img") Is Byte() Then
                Dim bytes As Byte() = CType(dr("img"), Byte())

                If bytes IsNot Nothing AndAlso bytes.Length > 0 Then
                    If PictureBox1.Image IsNot Nothing Then
                        PictureBox1.Image.Dispose()
                        PictureBox1.Image = Nothing
                    End If

                    ' The image is decoded from the stored bytes and then copied into a new
                    ' Bitmap. A Bitmap made from a stream needs that stream to stay open, and the
                    ' copy has no such tie, so the stream can be disposed here.
                    Using ms As New MemoryStream(bytes, writable:=False)
                        Using loaded As New Bitmap(ms)
                            PictureBox1.Image = New Bitmap(loaded)
                        End Using
                    End Using
                Else
                    If PictureBox1.Image IsNot Nothing Then
                        PictureBox1.Image.Dispose()
                        PictureBox1.Image = Nothing
                    End If
                End If
            Else
                If PictureBox1.Image IsNot Nothing Then
                    PictureBox1.Image.Dispose()
                    PictureBox1.Image = Nothing
                End If
            End If

        Catch ex As Exception
            MsgBox("Payment method selection failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when no row already has the trimmed code. A failed connection or an
    ''' exception also returns False, which blocks the insert.
    ''' </summary>
    Public Function checkdublicate() As Boolean
        Try
            Using conn As SqlConnection = GetConnection(60)
                If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Return False

                Using cmd As New SqlCommand("SELECT TOP(1) code FROM payment_method WITH (NOLOCK) WHERE code = @code", conn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@code", TextBox1.Text.Trim())

                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.HasRows Then
                            MsgBox("Sorry, this code is already in use", "Duplicate", Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                            Return False
                        End If
                    End Using
                End Using
            End Using
            Return True
        Catch ex As Exception
            MsgBox("checkdublicate failed: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Either key press marks the form as edited. The flag is reset by clearall, New, save and
    ''' delete.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        change = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        change = True
    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        Try
            OpenFileDialog1.Filter = "Image Files|*.jpg;*.gif;*.png;*.bmp"

            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If OpenFileDialog1.FileName <> "" Then

                    ' The file is copied into a new Bitmap and the loaded image is disposed, which
                    ' releases the file that Image.FromFile holds open. The previous picture is
                    ' disposed only after the new one is in place.
                    Using original As Image = Image.FromFile(OpenFileDialog1.FileName)
                        Dim previous As Image = PictureBox1.Image
                        PictureBox1.Image = New Bitmap(original)
                        If previous IsNot Nothing Then previous.Dispose()
                    End Using

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' With the picture box empty, the next save writes NULL to img.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        PictureBox1.Image = Nothing
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        SyncPaymentTypeOptions()
    End Sub

    ''' <summary>
    ''' Choosing Insurance as the assign-to value also sets the method type to Insurance. Choosing
    ''' any other value leaves the method type as it is.
    ''' </summary>
    Private Sub cmb_assign_to_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_assign_to.SelectedIndexChanged
        If String.Equals(cmb_assign_to.Text, AssignInsurance, StringComparison.OrdinalIgnoreCase) Then
            ComboBox1.Text = PaymentTypeInsurance
        End If
    End Sub

    ''' <summary>
    ''' The checkbox is hidden first and then shown only when the method type is CREDIT CARD,
    ''' ignoring case. Its checked value is still saved while it is hidden.
    ''' </summary>
    Private Sub SyncPaymentTypeOptions()
        chk_requir_card_ref.Visible = False
        If String.Equals(ComboBox1.Text, PaymentTypeCreditCard, StringComparison.OrdinalIgnoreCase) Then
            chk_requir_card_ref.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Clearing the Tag makes the next update save an empty acc_ref.
    ''' </summary>
    Private Sub btnRemoveAccount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAccount.Click
        txt_acc_name.Clear()
        txt_acc_name.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Opens the account form in selection mode. Only an OK result that comes with a selected
    ''' account changes the name shown and the reference that will be saved.
    ''' </summary>
    Private Sub btn_account_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_account.Click
        Try
            Using accountFrm As New frm_account_master()
                accountFrm.SelectionMode = True

                If accountFrm.ShowDialog() = DialogResult.OK Then
                    If accountFrm.SelectedAccount IsNot Nothing Then
                        txt_acc_name.Text = accountFrm.SelectedAccount.AccName
                        txt_acc_name.Tag = accountFrm.SelectedAccount.AccRef
                    Else
                        MsgBox("No account selected.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    End If
                End If
            End Using

        Catch ex As Exception
            MsgBox("Failed to select account: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
