' Runs the damage issue form, which records stock taken out of a store as damaged under document
' type "DI". A document's header lives in SC_TRHD, and its item lines and serial selections are
' edited in the embedded usr_sales1 control. Saving first runs Check_Input, then asks the Post
' dialog for a status, and then Save_Document writes the header, lines, serials and expiry data in
' one SQL transaction. A posted document also runs the DI stored procedure and books a balanced
' ledger entry, all before commit. load_document then reloads the saved document, which locks a
' posted or "D" document against editing.
Imports LanriDex.Accounts
Public Class Damage_issue
    ''' <summary>
    ''' Header trn of the loaded document, or 0 after CLEARALL.
    ''' </summary>
    Dim doc_trn As Integer
    ''' <summary>
    ''' Document type used on every query, on the serial status rules, on reference auto-generation
    ''' and on the find dialog, so all of them stay scoped to damage issues.
    ''' </summary>
    Dim doc_type As String = "DI"
    Dim Format1 As System.Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture
    ''' <summary>
    ''' Header rows filled by load_document, which is rebuilt on every load and later passed to
    ''' usr_sales1.Delete_Document.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Created on first use inside Save_Document and then reused for every later expiry row and
    ''' save.
    ''' </summary>
    Dim expiry As LanriDex.cls_expiry_item
    ''' <summary>
    ''' Held at form level so the Catch and Finally blocks of Save_Document can dispose the same
    ''' transaction the Try block began.
    ''' </summary>
    Dim doc_Transactions As SqlClient.SqlTransaction

    Private Sub ToolStripButton1_Click(sender As System.Object, e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the price list, copy button, label and Panel2 of the shared control; Button16 repeats
    ''' the same hiding after a new document is started.
    ''' </summary>
    Private Sub Bank_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        usr_sales1.cmb_price_list.Visible = False
        usr_sales1.btn_copy.Visible = False
        usr_sales1.ToolStripLabel2.Visible = False
        usr_sales1.Panel2.Visible = False
        ' An empty reference loads no header unless one is stored with that ref, so in practice
        ' this only resets the grid through usr_sales1.Clear.
        load_document("")
        usr_sales1.Init_Information()
    End Sub

    ''' <summary>
    ''' Starts a new document. CLEARALL empties the reference first, so the check below always
    ''' auto-generates a fresh one before the grid is reset under it.
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        CLEARALL()
        Button10.Enabled = True

        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        If txt_doc_ref.Text = "" Then
            txt_doc_ref.Text = Auto_Generate(doc_type)
        End If
        ' Runs after the reference is generated, so usr_sales1.Clear receives the new ref rather
        ' than an empty one.
        load_document("")
        usr_sales1.cmb_price_list.Visible = False
        usr_sales1.btn_copy.Visible = False
        usr_sales1.ToolStripLabel2.Visible = False
        usr_sales1.Panel2.Visible = False

    End Sub
    ''' <summary>
    ''' Prints the current document without showing the report form: setting both the from and the
    ''' to codes to the same ref limits the report to this one document.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Dim frm2 As New frmDamageIssue_Report
        frm2.BringToFront()
        frm2.txtAcc_CodeFrom.Text = txt_doc_ref.Text
        frm2.txtAcc_CodeTo.Text = txt_doc_ref.Text

        frm2.btnPrint_Click(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' The save order matters: validate, choose a status, commit the grid edits, write, offer to
    ''' print, then reload.
    ''' </summary>
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        If Check_Input() = False Then
            Exit Sub
        End If
        Dim doc_status As String
        Dim post_form As New Post(doc_type)
        ' Cancelling the Post dialog aborts the save before anything is written.
        If post_form.ShowDialog = Windows.Forms.DialogResult.OK Then
            doc_status = post_form.status
        Else
            Exit Sub
        End If
        ' EndEdit pushes the cell still being edited into the items DataTable; without it, the
        ' last typed value would be missing from what Save_Document reads.
        usr_sales1.DataGridView1.EndEdit()
        usr_sales1.DataGridView1.Refresh()
        If Save_Document(doc_status) Then
            Dim frm As New Print_Msg
            If frm.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                Dim frm2 As New frmDamageIssue_Report
                frm2.txtAcc_CodeFrom.Text = txt_doc_ref.Text
                frm2.txtAcc_CodeTo.Text = txt_doc_ref.Text
                frm2.MaskedTextBox1.Text = ""
                frm2.MaskedTextBox2.Text = ""
                frm2.btnPrint_Click(Me, New EventArgs)
            End If


            ' The reload re-reads the header status, so a document just posted as "P" comes back
            ' with its save and delete buttons disabled.
            load_document(txt_doc_ref.Text)
        End If
    End Sub
    ''' <summary>
    ''' Resets the header fields and the store to the default location, and refills the grid empty
    ''' for this doc_type.
    ''' </summary>
    Sub CLEARALL()
        txt_doc_ref.Text = ""
        doc_trn = 0
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)
        txt_other_ref.Text = ""
        txt_rmarks.Text = ""

        usr_sales1.cmb_store.ComboBox.SelectedValue = Default_Location_Code
        Button10.Enabled = True
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)

    End Sub
    ''' <summary>
    ''' Fills in a missing reference or an unparsable date instead of rejecting them, then checks
    ''' only the rows whose stock_type is 'ExpiryItem'.
    ''' </summary>
    Function Check_Input() As Boolean
        Try
            If txt_doc_ref.Text = "" Then
                txt_doc_ref.Text = Auto_Generate(doc_type)

            End If
            If Not IsDate(txt_doc_date.Text) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If

            ' Every expiry row needs a valid expire date; a batch ref is required only when that
            ' row's force_batch_ref is true.
            For Each row As DataRow In usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")

                If Not IsDate(row!expire_date) Then
                    MsgBox("Please,enter expire date for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
                If CBool(row!force_batch_ref) AndAlso mycon.IsNull(row!batch_ref, "") = "" Then
                    MsgBox("Please,enter batch ref for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next

            ' Any exception is shown and the function falls through to its default return value of
            ' False, so the save is blocked.
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Loads the header matching both the ref and "DI", sets the button state from its status,
    ''' copies the header fields onto the form, and always finishes by reloading the grid through
    ''' usr_sales1.Clear.
    ''' </summary>
    Public Sub load_document(ByVal doc As String)
        Try
            dst_doc = New DataSet
            Dim con_temp As SqlClient.SqlConnection = GetConnection()
            Dim Query As String = "select * from SC_TRHD where doc_ref=@doc_ref and doc_type=@doc_type;"


            Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(Query, con_temp)
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
            Try
                ' The adapter opens and closes the connection itself if it is closed. The Finally
                ' block releases everything even when Fill throws.
                da.Fill(dst_doc, "SO_IN_HEADER")
            Finally
                ' Clears every pooled connection in the process, not only this one, after each
                ' load.
                SqlClient.SqlConnection.ClearAllPools()
                con_temp.Close()
                con_temp.Dispose()
                cmd.Dispose()
                da.Dispose()
            End Try
            If dst_doc.Tables(0).Rows.Count > 0 Then
                Dim r As DataRow =
                                     dst_doc.Tables(0).Rows(0)

                ' Statuses "P" and "D" lock both save and delete; the delete_posted_DI right
                ' re-enables delete only. Any other status, such as a draft, unlocks both.
                Select Case r("status")
                    Case "P", "D"
                        Button10.Enabled = False
                        Button1.Enabled = False
                        If GetRights("delete_posted_DI") Then
                            Button1.Enabled = True
                        End If
                    Case Else
                        Button10.Enabled = True
                        Button1.Enabled = True
                End Select

                doc_trn = r("trn")
                txt_doc_ref.Text = r("doc_ref")
                txt_doc_date.Text = Format(CDate(r("doc_date")), GlobalDatedFromat)
                txt_rmarks.Text = r!ANAL1

                ' A null location falls back to the default store, and a null tot_cost shows as 0.
                usr_sales1.cmb_store.ComboBox.SelectedValue = mycon.IsNull(r("F_locn"), Default_Location_Code)
                usr_sales1.txt_net_amt.Text = mycon.IsNull(r("tot_cost"), 0)




            End If
            usr_sales1.Clear(txt_doc_ref.Text, doc_type)
        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only after commit. Any exception rolls back by disposing the uncommitted
    ''' transaction and returns the default False, so nothing partial is saved.
    ''' </summary>
    Function Save_Document(ByVal doc_status As String) As Boolean
        Dim doc As String = txt_doc_ref.Text
        Dim con As SqlClient.SqlConnection = GetConnection()
        Dim cmd As SqlClient.SqlCommand = con.CreateCommand()
        Try
            Dim tran_trn As Integer
            ' BeginTransaction needs an open connection, so this relies on GetConnection returning
            ' one already opened.
            doc_Transactions = con.BeginTransaction()

            cmd.Connection = con


            cmd = con.CreateCommand()

            cmd.Transaction = doc_Transactions


            ' Upserts the header by counting rows with this doc_ref alone, not doc_ref plus type.
            ' A count of 0 inserts; otherwise every header with that ref is updated.
            Dim Query As String = "declare @counter int ;set @counter = (select count(*) from SC_TRHD where doc_ref=@doc_ref);"
            Query = Query & "if @counter = 0 begin insert into SC_TRHD (COMPANY, doc_ref, doc_date, doc_type,  othr_date, F_LOCN,  ANAL1,  F_LOCN_NAME,  CURR, TOT_COST,       STATUS) values (@COMPANY, @doc_ref, @doc_date, @doc_type,  @othr_date, @F_LOCN,  @ANAL1,  @F_LOCN_NAME,  @CURR, @TOT_COST,  @STATUS)  end ;"
            Query = Query & "if @counter > 0 begin update SC_TRHD set COMPANY=@COMPANY, doc_date=@doc_date,   othr_date=@othr_date, F_LOCN=@F_LOCN,  ANAL1=@ANAL1,  F_LOCN_NAME=@F_LOCN_NAME,  CURR=@CURR, TOT_COST=@TOT_COST,  STATUS=@STATUS where doc_ref=@doc_ref end ;"


            cmd.Parameters.Clear()
            cmd.CommandText = Query
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@COMPANY", "01")

            cmd.Parameters.AddWithValue("@DOC_REF", doc)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            ' Both dates are sent as text in GlobalDatedFromat, so the server has to convert that
            ' format back into a date.
            cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@F_LOCN", usr_sales1.cmb_store.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@F_LOCN_NAME", usr_sales1.cmb_store.ComboBox.Text)
            cmd.Parameters.AddWithValue("@CURR", Default_Currency_Code)
            cmd.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
            cmd.Parameters.AddWithValue("@TRN", doc_trn)
            cmd.Parameters.AddWithValue("@othr_date", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@TOT_COST", usr_sales1.txt_net_amt.Text)
            cmd.Parameters.AddWithValue("@STATUS", doc_status)


            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            ' Lines and serials are deleted and then rewritten from the grid on every save, so
            ' rows removed in the grid disappear from the database too.
            cmd.CommandText = "delete from SC_TRLN where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc)

            cmd.ExecuteNonQuery()

            For Each r As DataRow In usr_sales1.dst_doc.Tables("items").Rows


                ' Rows with no unit are treated as blank grid rows and get no line or serials,
                ' though the expiry check below still runs for them.
                If mycon.IsNull(r!unit, "") <> "" Then
                    'Insert Items

                    Query = "insert into SC_TRLN (DOC_REF,DOC_TYPE,ITEM,QTY,FACTOR,UNIT,UNIT_COST,COST_PER_UNIT,item_tot,ITEM_NAME,barcode,comment) " &
                            "values (@DOC_REF,@DOC_TYPE,@ITEM,@QTY,@FACTOR,@UNIT,@UNIT_COST,@COST_PER_UNIT,@item_tot,@ITEM_NAME,@barcode,@comment);set @tran_trn = (SELECT SCOPE_IDENTITY()); "
                    cmd.Parameters.Clear()
                    cmd.CommandText = Query
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@DOC_REF", doc)
                    cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    cmd.Parameters.AddWithValue("@ITEM", r!item_code)
                    cmd.Parameters.AddWithValue("@ITEM_NAME", r!Name)

                    cmd.Parameters.AddWithValue("@QTY", r!qty)
                    cmd.Parameters.AddWithValue("@UNIT", r!unit)
                    cmd.Parameters.AddWithValue("@FACTOR", r!factor)
                    cmd.Parameters.AddWithValue("@COST_PER_UNIT", r!price)
                    cmd.Parameters.AddWithValue("@UNIT_COST", r!price)
                    cmd.Parameters.AddWithValue("@item_tot", r!Total)
                    cmd.Parameters.AddWithValue("@barcode", r!barcode)

                    ' An InputOutput parameter lets the batch hand back SCOPE_IDENTITY() of the
                    ' new SC_TRLN row in the same round trip.
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@comment", r!comment)


                    cmd.ExecuteNonQuery()
                    tran_trn = cmd.Parameters("@tran_trn").Value
                    ' Serial rows are matched to their item by the grid's own trn value, not by
                    ' the new identity captured above.
                    Dim rows_serial() As DataRow = usr_sales1.dst_doc.Tables("serial").Select("trn=" & r!trn)
                    If rows_serial.Length > 0 Then
                        For Each r_serial As DataRow In rows_serial
                            Query = "INSERT INTO So_IN_serials (DOC_rEF,CODE,ITEM_CODE,STATUS,TR_TRN) values " &
                       "(@doc_ref,@code,@item_code,@status,@tr_trn);"
                            Query = Query & "IF @DOC_TYPE in('IN','CM') AND @STATUS=0  BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            Query = Query & "IF @DOC_TYPE in('IN','CM') AND @STATUS=1 BEGIN update sc_serial set status='Sold',doc_ref=@doc_ref  where item_Code=@item_code and code=@code END ;"
                            Query = Query & "IF @DOC_TYPE='SR' AND @STATUS=0 BEGIN update sc_serial set status='Sold' where item_Code=@item_code and code=@code END ;"
                            Query = Query & "IF @DOC_TYPE='SR' AND @STATUS=1 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            Query = Query & "IF @DOC_TYPE='PR' AND @STATUS=0 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            Query = Query & "IF @DOC_TYPE='PR' AND @STATUS=1 BEGIN update sc_serial set status='Returned' where item_Code=@item_code and code=@code END ;"
                            ' Because @DOC_TYPE is always "DI" here, only these two branches
                            ' apply: Select = 1 marks the serial 'Damage', and 0 returns it to
                            ' 'Available'.
                            Query = Query & "IF @DOC_TYPE='DI' AND @STATUS=0 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            Query = Query & "IF @DOC_TYPE='DI' AND @STATUS=1 BEGIN update sc_serial set status='Damage' where item_Code=@item_code and code=@code END ;"
                            cmd.Parameters.Clear()
                            cmd.CommandText = Query
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@code", r_serial!code)
                            cmd.Parameters.AddWithValue("@item_code", r!item_code)

                            cmd.Parameters.AddWithValue("@status", r_serial!Select)
                            cmd.Parameters.AddWithValue("@tr_trn", tran_trn)

                            cmd.ExecuteNonQuery()
                            ' Insert receives the same command, so it runs inside the open
                            ' transaction, and only for posted documents.
                            If doc_status = "P" Then
                                Insert(cmd, r!item_code, r_serial!code, doc, doc_type, "", usr_sales1.cmb_store.ComboBox.SelectedValue)
                            End If
                        Next
                    End If

                End If

                ' tran_trn is the identity captured by the most recent line insert.
                If mycon.IsNull(r!stock_type, "") = "ExpiryItem" Then
                    If IsNothing(expiry) Then
                        expiry = New LanriDex.cls_expiry_item
                    End If
                    ' The quantity is converted to base units with qty * factor; for example, 3
                    ' units of factor 12 pass 36.
                    expiry.Update_Expiry_Item(cmd,
                                             r!item_code,
                                             r!barcode,
                                             r!expire_date,
                                             mycon.IsNull(r!batch_ref, ""),
                                             doc,
                                             tran_trn,
                                             doc_type,
                                             r!qty * r!factor,
                                             usr_sales1.cmb_store.SelectedItem("code"),
                                             doc_status,
                                             r!production_date)


                End If


            Next
            ' The posting steps below run only for status "P".
            If doc_status = "P" Then

                ' The period is sent as a two-digit month and a four-digit year; month 3 becomes
                ' "03".
                Dim prd As String = Format(CDate(txt_doc_date.Text).Month, "00")
                Dim year As String = Format(CDate(txt_doc_date.Text).Year, "0000")

                cmd.Parameters.Clear()
                cmd.CommandText = "UPDATESC_TRAN_DI"
                cmd.CommandType = CommandType.StoredProcedure

                cmd.Parameters.AddWithValue("@doc_Ref", doc)
                cmd.Parameters.AddWithValue("@prd", prd)
                cmd.Parameters.AddWithValue("@year", year)
                cmd.ExecuteNonQuery()

                ' Both accounts must be configured; throwing here rolls back everything written so
                ' far.
                Dim damageStockAdjustmentAccRef As String = mycon.IsNull(get_system_parameter_value("Stock_Adjustment_Acc_ref"), "")
                Dim damageInventoryAccRef As String = mycon.IsNull(usr_sales1.cmb_store.SelectedItem("acc_ref"), "")
                If String.IsNullOrWhiteSpace(damageStockAdjustmentAccRef) OrElse String.IsNullOrWhiteSpace(damageInventoryAccRef) Then
                    Throw New ApplicationException("Stock adjustment or inventoryModule account not configured.")
                End If

                cmd.Parameters.Clear()
                ' Reads tot_cost back inside the same transaction, so it sees the header written
                ' above; a null counts as 0.
                cmd.CommandText = "SELECT ISNULL(tot_cost,0) FROM SC_TRHD WHERE doc_ref=@doc_ref"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc)
                Dim totalCostScalar As Object = cmd.ExecuteScalar()
                Dim totalCost As Decimal = If(totalCostScalar Is Nothing OrElse IsDBNull(totalCostScalar), 0D, CDec(totalCostScalar))
                ' A zero or negative total aborts the whole save, including the lines already
                ' written.
                If totalCost <= 0D Then
                    Throw New ApplicationException("Total cost for damage stock is zero.")
                End If

                Dim ledgerDate As Date = CDate(txt_doc_date.Text)
                Dim ledgerDescription As String = mycon.IsNull(txt_rmarks.Text, "")
                Dim damageCurrency As String = Default_Currency_Code

                ' The ledger entry is tagged with from_doc_type "PR" and uses the document ref as
                ' its sub code.
                Dim damageEntery = New DoubleEntery With {
                    .tran_ref = 0,
                    .tran_date = ledgerDate,
                    .from_doc_ref = doc,
                    .from_doc_type = "PR",
                    .sub_code = doc,
                    .sub_name = "Damage Stock For Store :" & usr_sales1.cmb_store.Text,
                    .Description = ledgerDescription,
                    .Enteries = New List(Of AccountEntery)
                }
                ' The two lines cancel out. A total of 150 debits the stock adjustment account
                ' with +150 and credits the store's inventory account with -150.
                Dim debitLine = New AccountEntery With {
                    .tran_ref = 0,
                    .tran_id = 0,
                    .user_id = usr_id,
                    .curr_code = damageCurrency,
                    .rate = 1,
                    .amt = totalCost,
                    .acc_ref = damageStockAdjustmentAccRef,
                    .descr = ledgerDescription
                }
                Dim creditLine = New AccountEntery With {
                    .tran_ref = 0,
                    .tran_id = 0,
                    .user_id = usr_id,
                    .curr_code = damageCurrency,
                    .rate = 1,
                    .amt = -totalCost,
                    .acc_ref = damageInventoryAccRef,
                    .descr = ledgerDescription
                }

                damageEntery.Enteries.Add(debitLine)
                damageEntery.Enteries.Add(creditLine)

                ' Uses the same connection and transaction, so a failed ledger update also rolls
                ' back the stock changes.
                If Not Transactions.Update_Tran(damageEntery, cmd.Connection, cmd.Transaction, usr_id, Default_Currency_Code) Then
                    Throw New ApplicationException("Failed to post damage stock accounting (PR).")
                End If

            End If

            ' Commit is the only path that keeps the writes; every earlier exception skips
            ' straight to the Catch.
            doc_Transactions.Commit()

            ' The connection is closed in the Finally block below.
            cmd.Dispose()
            GC.Collect()

            Return True

        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back, which discards every
                ' statement of this save.
                doc_Transactions.Dispose()
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlClient.SqlException

            End Try
        Finally
            ' Disposing again after a commit or a rollback leaves the committed data unchanged;
            ' the connection is always closed here.
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If
            If Not IsNothing(con) Then
                con.Close()
                con.Dispose()
            End If

            GC.Collect()
        End Try

    End Function


    ''' <summary>
    ''' Loads the document chosen in the find dialog, which is filtered to this doc_type, using its
    ''' "Doc Ref" cell.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim frm As New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)
        End If
    End Sub
    ''' <summary>
    ''' Builds a comma-separated list of the positive numeric trn values from the grid rows, such as
    ''' "12,15"; it returns Nothing when there are none.
    ''' </summary>
    Function Get_Old_Trn() As String
        Dim old_trn As String
        Try
            ' AcceptChanges drops rows marked deleted, so those trn values are left out.
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each r As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                If IsNumeric(r!trn) Then
                    If r!trn > 0 Then
                        If IsNothing(old_trn) Then
                            old_trn = r!trn
                        Else
                            old_trn = old_trn & "," & r!trn
                        End If
                    End If
                End If
            Next
            Get_Old_Trn = old_trn
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function


    ''' <summary>
    ''' Deletion is handled by the shared control with the header dataset; the form is cleared only
    ''' when that call reports success.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc) Then
            CLEARALL()
        End If
    End Sub

    ''' <summary>
    ''' Ties the grid toolbar to the save button, so a posted document loaded with save disabled
    ''' also locks item editing.
    ''' </summary>
    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        usr_sales1.ToolStrip1.Enabled = sender.Enabled

    End Sub


End Class
