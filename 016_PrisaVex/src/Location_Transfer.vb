' Runs a stock transfer document that moves items from one location to another. The header fields
' are on this form, while the line grid, serials and totals come from usr_sales1. load_document
' reads a header by reference and hands the lines to usr_sales1. The save button checks the input
' with Check_Input, asks for a status, then calls Save_Document. Save_Document writes the header,
' lines, serials, expiry movements and, for status P, the cost procedures, all inside one SQL
' transaction. The source location drives the destination list and the grid's store, and a posted
' or status-D document locks editing.
Imports System.Data.SqlClient
Imports System.Globalization
Imports GreenTechFramework.Extensions
Imports PrisaVex.BaseCode
Public Class Location_Transfer
    Inherits MyFrmStyle
    ''' <summary>
    ''' Holds the sc_loc table. cmb_loc_from binds to it directly, and cmb_loc_to gets a filtered
    ''' view of the same table, so both lists stay in step after load_locations refills it.
    ''' </summary>
    Dim dst_locations As New DataSet

    ' Variable Definition 
    Dim doc_trn As Integer
    ''' <summary>
    ''' Fixed document type. It is used as the header and line DOC_TYPE, in header lookups, in
    ''' report and find dialogs, and in the serial SQL condition.
    ''' </summary>
    Dim doc_type As String = "LT"
    Dim Format1 As CultureInfo = DateCultureHelper.EnglishGregorianCulture

    ''' <summary>
    ''' Set on load from the block_transfere_with_non_stock system parameter. When True, posting
    ''' runs CheckStockAvailability and aborts if any item is short.
    ''' </summary>
    Public Property block_transfere_without_stock As Boolean = False

    ''' <summary>
    ''' Header DataSet from the last load_document call. Its first table is the SC_TRHD row, and
    ''' Button1_Click passes it to Delete_Document.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Created on first use in SaveLines and then reused for every later expiry item.
    ''' </summary>
    Dim expiry As LanriDex.cls_expiry_item
    Dim doc_Transactions As SqlTransaction

    Public Sub load_locations()
        Try
            ' A new DataSet is created before connecting. If no connection is returned, the method
            ' exits with an empty set and the combo keeps its previous binding.
            dst_locations = New DataSet
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Exit Sub
                Dim sSQLString As String = "SELECT * FROM sc_loc;"
                Using CMD As SqlCommand = New SqlCommand(sSQLString, con)
                    CMD.CommandType = CommandType.Text
                    Using DAP As New SqlDataAdapter(CMD)
                        DAP.Fill(dst_locations, "sc_loc")
                    End Using
                End Using
            End Using

            ' Setting DataSource raises cmb_loc_from's change events, which rebuild cmb_loc_to and
            ' sync the grid store. The handlers skip the DataRowView values that appear before
            ' ValueMember is assigned.
            cmb_loc_from.DataSource = dst_locations.Tables("sc_loc")
            cmb_loc_from.DisplayMember = "name"
            cmb_loc_from.ValueMember = "code"
        Catch ex As Exception
            MsgBox("load_locations: " & ex.Message, MsgBoxStyle.Critical, "load_locations", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

#Region "Methods"

    Private Sub Bank_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the exact text "Yes" turns blocking on. A null parameter is read as "No", and any
        ' other value also leaves it off. The same flag goes to usr_sales1 so the grid checks
        ' stock on its side too.
        Dim block = CStr(IsNull(get_system_parameter_value("block_transfere_with_non_stock"), "No"))
        If block = "Yes" Then
            block_transfere_without_stock = True
            Me.usr_sales1.check_stock_before_sales = block_transfere_without_stock
        Else
            block_transfere_without_stock = False
            Me.usr_sales1.check_stock_before_sales = block_transfere_without_stock
        End If

        ' Locations must be loaded before load_document, because a loaded header sets cmb_loc_from
        ' and cmb_loc_to by value.
        load_locations()
        'Set Date
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        ' Hides the grid controls that do not apply to a transfer, such as the price list and
        ' copy.
        usr_sales1.cmb_price_list.Visible = False
        usr_sales1.btn_copy.Visible = False
        usr_sales1.ToolStripLabel2.Visible = False
        usr_sales1.ToolStripLabel1.Visible = False
        usr_sales1.Panel2.Visible = False
        'Load Last Document
        load_document("")
        ' After init, the grid's store is forced to the source location and locked. From then on
        ' it only changes through cmb_loc_from_SelectedIndexChanged.
        usr_sales1.Init_Information()
        usr_sales1.cmb_store.ComboBox.SelectedValue = Me.cmb_loc_from.SelectedValue
        usr_sales1.cmb_store.Enabled = False
    End Sub
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' CLEARALL empties txt_doc_ref, so the check below always generates a fresh reference for
        ' the new document.
        CLEARALL()

        Button10.Enabled = True
        Button1.Enabled = True
        txt_doc_date.Text = Format(Now.Date, GlobalDatedFromat)
        If txt_doc_ref.Text = "" Then
            txt_doc_ref.Text = Auto_Generate(doc_type)
        End If
        ' Passes an empty reference to reset header state. The Clear call inside load_document
        ' then uses the newly generated txt_doc_ref.
        load_document("")
    End Sub
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim frm As New frmlocation_transfere_Report
        frm.BringToFront()
        ' Both ends of the report's reference range are the current reference, so the report
        ' prints this one document.
        frm.txtAcc_CodeFrom.Text = Me.txt_doc_ref.Text
        frm.txtAcc_CodeTo.Text = Me.txt_doc_ref.Text
        frm.Usr_document_status1.chk_all.Checked = True
        frm.btnPrint_Click(Me, New EventArgs)
    End Sub
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim doc_status As String
        ' Validation may also fill in a missing reference or date, so this call must come before
        ' anything is written.
        If Check_Input() Then
            Dim Post_Doc As New Post(doc_type)
            ' Cancelling the status dialog exits before any database work. Otherwise its status,
            ' for example P, decides whether stock is checked and costs are posted.
            If Post_Doc.ShowDialog() = DialogResult.OK Then
                doc_status = Post_Doc.status
            Else : Exit Sub
            End If
            'Save Document
            Me.usr_sales1.DataGridView1.EndEdit()
            Me.usr_sales1.DataGridView1.Refresh()
            If Save_Document(doc_status) Then
                Dim print_msg As New Print_Msg
                Dim DialogResault As DialogResult = print_msg.ShowDialog
                If DialogResault = Windows.Forms.DialogResult.Yes Then
                    Dim frm As New frmlocation_transfere_Report
                    frm.txtAcc_CodeFrom.Text = Me.txt_doc_ref.Text
                    frm.txtAcc_CodeTo.Text = Me.txt_doc_ref.Text
                    frm.MaskedTextBox1.Text = ""
                    frm.MaskedTextBox2.Text = ""
                    frm.Usr_document_status1.chk_all.Checked = True
                    frm.btnPrint_Click(Me, New EventArgs)
                End If
                ' Reloads the saved header so the buttons reflect the new status. A posted
                ' document disables save and delete.
                load_document(Me.txt_doc_ref.Text)
            End If
        End If
    End Sub

    Sub CLEARALL()
        txt_doc_ref.Text = ""
        ' Resets doc_trn so no earlier header row id carries over into the new document.
        doc_trn = 0
        txt_doc_date.Text = Format(Now, GlobalDatedFromat)

        txt_other_ref.Text = ""
        txt_rmarks.Text = ""


        Button10.Enabled = True

        ' Gives the grid the transfer type before Fill_Grid empties it for a new document.
        usr_sales1.doc_type = doc_type
        usr_sales1.Fill_Grid("", Nothing, True)
    End Sub
    Function Check_Input() As Boolean
        Try
            ' A null source or destination stops validation with a message. cmb_loc_to can be null
            ' when the filter leaves no other location.
            If IsNothing(cmb_loc_from.SelectedValue) Then
                MsgBox("Please,choose inventoryModule you want to transfere stock!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If
            If IsNothing(cmb_loc_to.SelectedValue) Then
                MsgBox("Please,choose inventoryModule you want to transfere stock!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            If txt_doc_ref.Text = "" Then
                txt_doc_ref.Text = Auto_Generate(doc_type)
            End If
            ' An unparsable date is replaced with today without a message, so SaveHeader's CDate
            ' always gets a valid date.
            If Not IsDate(txt_doc_date.Text) Then
                txt_doc_date.Text = Format(Now, GlobalDatedFromat)
            End If
            ' Checks only expiry items. Each one needs a date, and needs a batch ref when
            ' force_batch_ref is set. The first failing row ends validation.
            For Each view_row As DataRow In usr_sales1.dst_doc.Tables("items").Select("stock_type='ExpiryItem'")
                If Not IsDate(view_row("expire_date")) Then
                    MsgBox("Please,enter expire date for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
                If CBool(view_row("force_batch_ref")) AndAlso IsNull(view_row("batch_ref"), "") = "" Then
                    MsgBox("Please,enter batch ref for expire items!", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            ' After an exception the function ends without a Return, so VB returns the default
            ' False and the save does not go ahead.
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Function load_document(ByVal doc As String) As DataSet
        Try
            dst_doc = New DataSet
            Using con As SqlConnection = GetConnection(60)
                If con Is Nothing Then Return Nothing

                ' The lookup uses both reference and type, so a reference saved under another type
                ' is not loaded here.
                Dim sSQLString As String = "SELECT * FROM SC_TRHD WHERE doc_ref=@doc_ref AND doc_type=@doc_type;"
                Using cmd As New SqlCommand(sSQLString, con)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_ref", doc)
                    cmd.Parameters.AddWithValue("@doc_type", doc_type)
                    Using dpa As New SqlDataAdapter(cmd)
                        dpa.Fill(Me.dst_doc, "SO_IN_HEADER")
                    End Using
                End Using
            End Using
            ' When no header matches, the form fields keep their current values, and only the grid
            ' is reloaded below.
            If dst_doc.Tables(0).Rows.Count > 0 Then
                With dst_doc.Tables(0).Rows(0)
                    Select Case .Item("status").ToString()
                        ' P and D lock the document. Delete comes back only for users with the
                        ' delete_posted_LT right, and save stays off, which also disables the grid
                        ' toolbar through Button10_EnabledChanged.
                        Case "P", "D"
                            Button10.Enabled = False
                            Button1.Enabled = False
                            If GetRights("delete_posted_LT", False) Then
                                Button1.Enabled = True
                            End If
                        Case Else
                            Button10.Enabled = True
                            Button1.Enabled = True
                    End Select
                    doc_trn = .Item("trn")
                    txt_doc_ref.Text = .Item("doc_ref").ToString
                    txt_doc_date.Text = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_rmarks.Text = .Item("ANAL1").ToString
                    ' A null F_locn falls back to Default_Location_Code for the grid store.
                    ' cmb_loc_from is then set to the raw value.
                    Me.usr_sales1.cmb_store.ComboBox.SelectedValue = IsNull(.Item("F_locn"), Default_Location_Code)
                    usr_sales1.txt_net_amt.Text = CStr(IsNull(.Item("tot_cost"), 0))
                    cmb_loc_from.SelectedValue = .Item("f_locn")
                    cmb_loc_to.SelectedValue = .Item("t_locn")
                End With
            End If
            ' Runs whether or not a header was found, so the grid always shows the lines for
            ' txt_doc_ref. It does not run if the connection or query failed.
            usr_sales1.Clear(txt_doc_ref.Text, doc_type, True)
            Return dst_doc
        Catch ex As Exception
            MsgBox("load_document: " & ex.Message, MsgBoxStyle.Critical, "load_document", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function
    Function Save_Document(ByVal doc_status As String) As Boolean
        Try
            Using Con As SqlConnection = GetConnection(60)
                If Con Is Nothing Then Return False
                ' Snapshot isolation needs ALLOW_SNAPSHOT_ISOLATION enabled on the SQL Server
                ' database. Without it BeginTransaction throws, and the outer Catch reports it as
                ' a connection error.
                Using trn As SqlTransaction = Con.BeginTransaction(IsolationLevel.Snapshot, "LocationTransfere")
                    Try
                        ' Order matters. The header is upserted first. Old lines and serials are
                        ' deleted before new ones are inserted, so a re-save replaces lines
                        ' instead of duplicating them. The cost procedures run last, when the
                        ' lines exist inside this transaction.
                        SaveHeader(Con, trn, doc_status)
                        DeleteOldLines(Con, trn)

                        ' The stock check runs only when posting with blocking on. A draft save
                        ' never checks stock.
                        If doc_status = "P" AndAlso block_transfere_without_stock Then
                            If Not CheckStockAvailability(Con, trn) Then
                                MsgBox("Save_Document: Not enough stock for some items!", MsgBoxStyle.Critical, "Save_Document", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                                ' Rolls back the header and the line deletions already done in
                                ' this transaction, so the stored document is left as it was
                                ' before the save.
                                trn.Rollback()
                                Return False
                            End If
                        End If

                        SaveLines(Con, trn, doc_status)

                        If doc_status = "P" Then
                            RunCostProcedures(Con, trn)
                        End If

                        trn.Commit()
                        Return True
                    Catch ex As Exception
                        ' Each sub-routine shows its own message and rethrows. A failure therefore
                        ' shows two messages, and every write in the transaction is undone.
                        trn.Rollback()
                        MsgBox("Save_Document (Transaction): " & ex.Message, MsgBoxStyle.Critical, "Save_Document", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        Return False
                    End Try
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Save_Document (Connection): " & ex.Message, MsgBoxStyle.Critical, "Save_Document", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function
#Region "Save Sub-Routines"

    Private Sub SaveHeader(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal doc_status As String)
        Try
            ' The upsert is keyed on doc_ref alone. On update, doc_ref and doc_type are left
            ' unchanged and every other header column is overwritten.
            Dim header_sql As String = "IF NOT EXISTS (SELECT 1 FROM SC_TRHD WHERE doc_ref=@doc_ref) 
                INSERT INTO SC_TRHD (t_locn,t_locn_name,COMPANY,doc_ref,doc_date,doc_type,othr_date,F_LOCN,ANAL1,F_LOCN_NAME,CURR,TOT_COST,STATUS)
                VALUES (@t_locn,@t_locn_name,@COMPANY,@doc_ref,@doc_date,@doc_type,@othr_date,@F_LOCN,@ANAL1,@F_LOCN_NAME,@CURR,@TOT_COST,@STATUS)
             ELSE
                UPDATE SC_TRHD 
                SET t_locn=@t_locn,t_locn_name=@t_locn_name,COMPANY=@COMPANY,doc_date=@doc_date,othr_date=@othr_date,
                    F_LOCN=@F_LOCN,ANAL1=@ANAL1,F_LOCN_NAME=@F_LOCN_NAME,CURR=@CURR,TOT_COST=@TOT_COST,STATUS=@STATUS
                WHERE doc_ref=@doc_ref;"

            Using cmd As New SqlCommand(header_sql, con, tran)
                ' The company code is a fixed literal for every header written here.
                cmd.Parameters.AddWithValue("@COMPANY", "01")
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                cmd.Parameters.AddWithValue("@doc_type", doc_type)
                ' CDate parses with the current culture. Check_Input has already replaced
                ' unparsable text with today's date.
                cmd.Parameters.AddWithValue("@doc_date", CDate(txt_doc_date.Text))
                cmd.Parameters.AddWithValue("@othr_date", CDate(txt_doc_date.Text))

                cmd.Parameters.AddWithValue("@F_LOCN", cmb_loc_from.SelectedValue)
                cmd.Parameters.AddWithValue("@F_LOCN_NAME", cmb_loc_from.Text)
                cmd.Parameters.AddWithValue("@t_locn", cmb_loc_to.SelectedValue)
                cmd.Parameters.AddWithValue("@t_locn_name", cmb_loc_to.Text)

                cmd.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
                cmd.Parameters.AddWithValue("@CURR", Default_Currency_Code)
                ' The grid's net amount text is passed as-is and becomes the header's total cost.
                cmd.Parameters.AddWithValue("@TOT_COST", usr_sales1.txt_net_amt.Text)
                cmd.Parameters.AddWithValue("@STATUS", doc_status)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("SaveHeader: " & ex.Message, MsgBoxStyle.Critical, "SaveHeader", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    Private Sub DeleteOldLines(ByVal con As SqlConnection, ByVal tran As SqlTransaction)
        Try
            ' Both deletes run in one batch under the transaction. A rollback therefore restores
            ' the old lines and serials together.
            Using cmd As New SqlCommand("DELETE FROM SC_TRLN WHERE doc_ref=@doc_ref; DELETE FROM so_in_serials WHERE doc_ref=@doc_ref;", con, tran)
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("DeleteOldLines: " & ex.Message, MsgBoxStyle.Critical, "DeleteOldLines", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns False as soon as the lines of one item need more than the source location holds.
    ''' Returns True when there are no lines.
    ''' </summary>
    Private Function CheckStockAvailability(ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Boolean
        Try
            Dim detailsTable As DataTable = usr_sales1.dst_doc.Tables("items")
            ' A missing or empty items table passes the check, which the summary also states for
            ' the no-lines case.
            If detailsTable Is Nothing OrElse detailsTable.Rows.Count = 0 Then Return True

            ' Distinct makes each item code get one placeholder and one required total, even when
            ' it appears on several lines.
            Dim itemCodes = detailsTable.AsEnumerable().
            Select(Function(r) r("item_code").ToString()).Distinct().ToList()
            ' Builds one placeholder per code by position. For example, codes A and B give
            ' "@item0,@item1", and each is bound to its code in the loop below.
            Dim codes = String.Join(",", itemCodes.Select(Function(itemCode, position) "@item" & position.ToString()))

            If String.IsNullOrWhiteSpace(codes) Then Return True

            Dim stockTable As New DataTable()
            Dim stockSql = $"SELECT item_code, qty FROM sc_qty WHERE item_code IN ({codes}) AND locn=@locn"

            Using cmd As New SqlCommand(stockSql, con, tran)
                cmd.Parameters.AddWithValue("@locn", cmb_loc_from.SelectedValue)
                For index As Integer = 0 To itemCodes.Count - 1
                    cmd.Parameters.AddWithValue("@item" & index.ToString(), itemCodes(index))
                Next
                ' Reads the source location's stock within the same transaction that has already
                ' written this document's header and deleted its old lines.
                stockTable.Load(cmd.ExecuteReader())
            End Using
            For Each itemCode As String In itemCodes
                Dim filter = "item_code='" & itemCode & "'"
                ' Only the first matched sc_qty row is compared for an item at this location.
                Dim matchedRows = stockTable.Select(filter)

                ' The requirement is in base units, so qty is multiplied by factor. 3 units with
                ' factor 12 need 36. A null qty counts as 0 and a null factor as 1. It is summed
                ' over all lines of the same item.
                Dim requiredQty = detailsTable.AsEnumerable().
                    Where(Function(r) r("item_code").ToString() = itemCode).
                    Sum(Function(r) CDbl(IsNull(r("qty"), 0)) * CDbl(IsNull(r("factor"), 1)))

                ' A missing stock row counts as no stock. For example, on-hand 30 against a
                ' requirement of 36 fails, and the first failing item ends the check.
                If matchedRows.Length = 0 OrElse CDbl(matchedRows(0)("qty")) < requiredQty Then
                    Return False
                End If
            Next

            Return True
        Catch ex As Exception
            MsgBox("CheckStockAvailability: " & ex.Message, MsgBoxStyle.Critical, "CheckStockAvailability", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Function

    Private Sub SaveLines(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal doc_status As String)
        Try
            For Each view_row As DataRow In usr_sales1.dst_doc.Tables("items").Rows
                ' Rows with an empty unit, such as blank grid rows, are neither saved nor given
                ' serial or expiry entries.
                If IsNull(view_row("unit"), "") = "" Then
                    Continue For
                End If

                Dim tran_id As Integer
                ' OUTPUT Inserted.trn returns the new line's id. That id links the line's serials
                ' and expiry movements to it.
                Dim InsertString As String = "INSERT INTO SC_TRLN (DOC_REF,DOC_TYPE,ITEM,QTY,FACTOR,UNIT,UNIT_COST,COST_PER_UNIT,item_tot,ITEM_NAME,barcode,comment)
                 OUTPUT Inserted.trn
                 VALUES (@DOC_REF,@DOC_TYPE,@ITEM,@QTY,@FACTOR,@UNIT,@UNIT_COST,@COST_PER_UNIT,@item_tot,@ITEM_NAME,@barcode,@comment);"

                Using cmd As New SqlCommand(InsertString, con, tran)
                    cmd.Parameters.AddWithValue("@DOC_REF", txt_doc_ref.Text)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@ITEM", view_row("item_code"))
                    cmd.Parameters.AddWithValue("@ITEM_NAME", view_row("Name"))
                    cmd.Parameters.AddWithValue("@QTY", view_row("qty"))
                    cmd.Parameters.AddWithValue("@UNIT", view_row("unit"))
                    cmd.Parameters.AddWithValue("@FACTOR", view_row("factor"))
                    cmd.Parameters.AddWithValue("@UNIT_COST", view_row("price"))
                    cmd.Parameters.AddWithValue("@COST_PER_UNIT", view_row("price"))
                    cmd.Parameters.AddWithValue("@item_tot", view_row("Total"))
                    cmd.Parameters.AddWithValue("@barcode", view_row("barcode"))
                    cmd.Parameters.AddWithValue("@comment", view_row("comment"))
                    ' ExecuteScalar reads the single OUTPUT value. CInt would fail if no row came
                    ' back, and that failure rolls back the save.
                    tran_id = CInt(cmd.ExecuteScalar())
                End Using

                ' Serials are matched by the grid row's own trn value, not the new id. The new id
                ' is then written into each serial's TR_TRN.
                Dim serial_rows = usr_sales1.dst_doc.Tables("serial").Select("trn=" & view_row("trn"))
                For Each dst_serial As DataRow In serial_rows
                    SaveSerial(con, tran, view_row("item_code").ToString(), dst_serial, tran_id, doc_status)
                Next

                ' Each expiry line is recorded twice: once leaving the source with LO and once
                ' entering the destination with LI. Both use the base quantity qty × factor, so 2
                ' × 6 gives 12 out and 12 in.
                If IsNull(view_row("stock_type"), "").ToString() = "ExpiryItem" Then
                    If expiry Is Nothing Then expiry = New LanriDex.cls_expiry_item
                    expiry.Update_Expiry_Item(New SqlCommand() With {
                .Connection = con, .Transaction = tran
            },
                            view_row("item_code"),
                            view_row("barcode"),
                            view_row("expire_date"),
                            IsNull(view_row("batch_ref"), ""),
                            txt_doc_ref.Text, tran_id, "LO", view_row("qty") * view_row("factor"),
                            cmb_loc_from.SelectedValue, doc_status, view_row("production_date"))

                    expiry.Update_Expiry_Item(New SqlCommand() With {
                        .Connection = con, .Transaction = tran
                    },
                            view_row("item_code"),
                            view_row("barcode"),
                            view_row("expire_date"), IsNull(view_row("batch_ref"), ""),
                            txt_doc_ref.Text, tran_id, "LI", view_row("qty") * view_row("factor"),
                      cmb_loc_to.SelectedValue, doc_status, view_row("production_date"))
                End If
            Next
        Catch ex As Exception
            MsgBox("SaveLines: " & ex.Message, MsgBoxStyle.Critical, "SaveLines", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    Private Sub SaveSerial(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal itemCode As String, d As DataRow, tran_trn As Integer, doc_status As String)
        Try
            Dim sqlString As String = "INSERT INTO So_IN_serials (DOC_REF,CODE,ITEM_CODE,STATUS,TR_TRN)
             VALUES (@doc_ref,@code,@item_code,@status,@tr_trn);
             IF @DOC_TYPE='LT' AND @STATUS=1 
                 UPDATE sc_serial SET status='Transfered' WHERE item_code=@item_code AND code=@code;"

            Using cmd As New SqlCommand(sqlString, con, tran)
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.Parameters.AddWithValue("@code", d("code"))
                cmd.Parameters.AddWithValue("@item_code", itemCode)
                cmd.Parameters.AddWithValue("@status", d("Select"))
                cmd.Parameters.AddWithValue("@tr_trn", tran_trn)
                cmd.ExecuteNonQuery()
            End Using

            ' Serial location movements out of the source and into the destination are written
            ' only on post and only for selected serials. A saved draft keeps just the
            ' So_IN_serials rows.
            If doc_status = "P" AndAlso CBool(IsNull(d("Select"), False)) Then
                mdl_serial_item.Insert(New SqlCommand() With {.Connection = con, .Transaction = tran}, itemCode,
                                       d("code"), txt_doc_ref.Text, "LO", "", cmb_loc_from.SelectedValue)
                mdl_serial_item.Insert(New SqlCommand() With {.Connection = con, .Transaction = tran}, itemCode,
                                       d("code"), txt_doc_ref.Text, "LI", "", cmb_loc_to.SelectedValue)
            End If
        Catch ex As Exception
            MsgBox("SaveSerial: " & ex.Message, MsgBoxStyle.Critical, "SaveSerial", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    Private Sub RunCostProcedures(ByVal con As SqlConnection, ByVal tran As SqlTransaction)
        Try
            ' The period is the two-digit month and the year is four digits. A March document
            ' gives prd "03".
            Dim prd = Format(CDate(txt_doc_date.Text).Month, "00")
            Dim year = Format(CDate(txt_doc_date.Text).Year, "0000")
            ' Both procedures receive the same reference, period and year. Any exception rolls
            ' back the whole save, so costs are never posted without the lines.
            Using cmd As New SqlCommand("LT_AVG_COST_INSERT", con, tran)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                cmd.Parameters.AddWithValue("@prd", prd)
                cmd.Parameters.AddWithValue("@year", year)
                cmd.ExecuteNonQuery()
            End Using

            Using cmd As New SqlCommand("UPDATESC_TRAN_LT", con, tran)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@doc_ref", txt_doc_ref.Text)
                cmd.Parameters.AddWithValue("@prd", prd)
                cmd.Parameters.AddWithValue("@year", year)
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            MsgBox("RunCostProcedures: " & ex.Message, MsgBoxStyle.Critical, "RunCostProcedures", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub
#End Region
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim Find_Document As New frm_find_document
        Find_Document.doc_type = doc_type

        If Find_Document.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Loads the first selected row of the find dialog by its "Doc Ref" cell. Cancelling
            ' the dialog leaves the form unchanged.
            load_document(Find_Document.DataGridView1.SelectedRows.Item(0).Cells("Doc Ref").Value)
        End If
    End Sub
    Function Get_Old_Trn() As String
        Dim View_Row As DataRow
        Dim Old_Trn As String
        Try
            ' AcceptChanges commits all pending row states in the grid's items table, so rows
            ' marked deleted are removed and edits count as unchanged.
            usr_sales1.dst_doc.Tables("items").AcceptChanges()
            For Each View_Row In usr_sales1.dst_doc.Tables("items").Rows
                ' Collects positive numeric trn values into a comma list. For example, trn values
                ' 5, 0 and 9 give "5,9". With no such rows it returns Nothing.
                If IsNumeric(View_Row("trn")) Then
                    If View_Row("trn") > 0 Then
                        If IsNothing(Old_Trn) Then
                            Old_Trn = View_Row("trn")
                        Else
                            Old_Trn = Old_Trn & "," & View_Row("trn")
                        End If
                    End If
                End If
            Next
            Return Old_Trn
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
        Return Nothing
    End Function
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Deletion is handled by usr_sales1 using the reference and header DataSet. The form is
        ' cleared only when it reports success.
        If usr_sales1.Delete_Document(Me.txt_doc_ref.Text, Me.dst_doc, False) = True Then
            CLEARALL()
        End If

    End Sub


    Private Sub cmb_loc_from_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_loc_from.SelectedValueChanged
        ' Skips the event while SelectedValue is still a DataRowView during binding. That happens
        ' before ValueMember is assigned.
        If TypeOf cmb_loc_from.SelectedValue Is DataRowView Then
            Return
        End If

        ' A new BindingSource over the same sc_loc table excludes the chosen source. This way a
        ' location can never be its own destination.
        Dim View1 As New BindingSource(dst_locations, "sc_loc")

        View1.Filter = "code <> '" & cmb_loc_from.SelectedValue & "'"

        cmb_loc_to.DataSource = View1
        cmb_loc_to.DisplayMember = "name"
        cmb_loc_to.ValueMember = "code"
    End Sub


    Private Sub Button10_EnabledChanged(sender As Object, e As EventArgs) Handles Button10.EnabledChanged
        ' Ties the grid toolbar to the save button. Whenever load_document locks a P or D
        ' document, line editing is locked too.
        usr_sales1.ToolStrip1.Enabled = sender.Enabled
    End Sub


    Private Sub cmb_loc_from_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_loc_from.SelectedIndexChanged
        If TypeOf cmb_loc_from.SelectedValue Is DataRowView Then
            Return
        End If
        ' Keeps the grid's store equal to the source location. The store combo is disabled on
        ' load, so this is its only route.
        usr_sales1.cmb_store.ComboBox.SelectedValue = cmb_loc_from.SelectedValue
    End Sub

#End Region

    Private Sub Location_Transfer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Called on every close of this form.
        Old_Program.PosRights()

    End Sub
End Class
