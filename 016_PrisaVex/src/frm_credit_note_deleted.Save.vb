' Saves a credit note form's header, terms, detail lines, serials and optical readings to the
' sales invoice tables, all inside one SQL transaction. When the document is posted, it also moves
' stock, updates serial and jewellery records and writes a balanced accounting entry.
' Save_Document first upserts the header keyed on doc_trn, then deletes and rebuilds the
' detail-level rows from the usr_sales1 dataset, then recomputes the header totals from the saved
' lines. Every command reuses one SqlCommand bound to doc_Transactions, so all steps commit
' together or none do. The posting block reads back the recomputed totals, so it has to run after
' that recompute.
Imports LanriDex
Imports System.Data.SqlClient
Imports GreenTechConnections.GreenTechConnections
Imports System.ComponentModel
Imports zxing
Imports System.Drawing.Printing
Imports System.Drawing
Imports Newtonsoft.Json
Imports GreenTechSmsConfigurations
Imports GreenTechTaxManager
Imports FendaVex
Imports System.Text


Partial Public Class frm_credit_note_deleted
    Inherits MyFrmStyle


    ''' <summary>
    ''' Returns True only after the transaction commits. Any exception, or a False result from
    ''' RefreshGrid, leaves the return value at its default False. A doc_status of "P" turns on
    ''' posting: grid refresh, stock movement, serial registry, jewellery marking, expiry handling
    ''' for the posted state and the journal entry. Any other status saves rows and totals only, and
    ''' that status is stored on the header at the end.
    ''' </summary>
    Public Function Save_Document(ByVal doc_status As String) As Boolean
        ' Holds the SO_IN_DETAIL identity of the last inserted line. The serial, optical and
        ' expiry steps use it as the line key.
        Dim tran_trn As Integer
        ' Created only when the first expiry-tracked line is met, then reused for the rest of the
        ' loop.
        Dim exp_item As cls_expiry_item
        ' An empty reference box means a new document. Its reference is then generated inside the
        ' transaction, below.
        Dim doc_ref As String = txt_doc_ref.Text
        Dim cn As SqlConnection = GetConnection(100000)
        Dim cmd As SqlCommand = cn.CreateCommand
        Try

            ' Every later command runs on this transaction. The commit near the end is the only
            ' point where the work becomes permanent.
            doc_Transactions = cn.BeginTransaction
            cmd.Connection = cn
            cmd = cn.CreateCommand
            cmd.Transaction = doc_Transactions

            ' The reference is generated on the same transactional command, so a failed save does
            ' not keep the generated reference's database work.
            If doc_ref = "" Then doc_ref = Auto_Generate(cmd, doc_type)
            Dim sql As String
            sql = "if @sales_man='0' set  @sales_man= '0';"
            ' The header is upserted on @TRN (doc_trn). Zero inserts a new row, a positive value
            ' updates the row with the same DOC_REF, and a negative value matches neither branch.
            sql = sql & "if @trn=0  begin INSERT INTO [SO_IN_HEADER] (lpo_ref,sales_man_name,  sales_perc,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     CUST_CODE,     CUST_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     cust_ref,     cust_Date,     LPO_NO,     LPO_DATE,     CURR,     RATE,     CUST_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,     USR,     ROLE,     CREATE_DATE, loc_curr,sales_man,vat_amt ,branch_code,payment_acc_ref,address_code,UNEDIFACT) "
            sql = sql & "VALUES (@lpo_ref,@sales_man_name, @sales_perc,   @COMPANY,     @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @CUST_CODE,     @CUST_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @cust_ref,     @cust_Date,     @LPO_NO,     @LPO_DATE,     @CURR,     convert(decimal(20,6),@RATE),     convert(money,@CUST_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,     @USR,     @ROLE,     @CREATE_DATE, @loc_curr,@sales_man,@vat_amt,@branch_code,@payment_acc_ref,@address_code,@UNEDIFACT) end ;"
            ' DOC_REF is only the match key in the update, so an existing document keeps its
            ' reference while every other header column is overwritten.
            sql = sql & "if @trn > 0 begin  UPDATE [SO_IN_HEADER] SET  lpo_ref=@lpo_ref,sales_man_name=@sales_man_name, sales_perc=@sales_perc,  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     CUST_CODE = @CUST_CODE,     CUST_NAME = @CUST_NAME,     TEL = @TEL,     MOBILE = @MOBILE,    ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     cust_ref = @cust_ref,     cust_Date = @cust_Date,     LPO_NO = @LPO_NO,     LPO_DATE = @LPO_DATE,     CURR = @CURR,     RATE = @RATE,     CUST_AMT = @CUST_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr ,sales_man=@sales_man,vat_amt=@vat_amt,branch_code=@branch_code ,payment_acc_ref=@payment_acc_ref,address_code=@address_code,UNEDIFACT=@UNEDIFACT Where      DOC_REF = @DOC_REF end ;"
            ' Terms are replaced, not merged. The old terms row for this reference, type and
            ' branch is always deleted, and a new one is inserted only when the terms table has
            ' rows.
            sql = sql & "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"
            ' The same row-count test is repeated when the parameters are filled below, so the
            ' insert never runs without its values.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                sql = sql & "insert into sc_doc_terms  (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code) values (@doc_ref, @doc_type, @condition_en_details, @condition_ar_details, @name, @branch_code) ;"
            End If
            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@lpo_ref", txt_lpo.Text)
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            ' DOC_DATE is sent as text formatted with GlobalDatedFromat, while cust_Date, LPO_DATE
            ' and DUEDATE get the parsed date value. A date box that cannot be parsed throws here
            ' and rolls the whole save back.
            cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@CUST_CODE", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@CUST_NAME", txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", txt_mobile.Text)
            cmd.Parameters.AddWithValue("@ADDRESS", txt_address.Text)
            cmd.Parameters.AddWithValue("@Term_code", "")
            cmd.Parameters.AddWithValue("@Price_code", usr_sales1.cmb_price_list.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@cust_ref", txt_other_ref.Text)
            cmd.Parameters.AddWithValue("@cust_Date", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@LPO_NO", "")
            cmd.Parameters.AddWithValue("@LPO_DATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@CURR", IsNull(cmb_currency.SelectedValue, Default_Currency_Code))
            cmd.Parameters.AddWithValue("@RATE", IsNull(txt_rate.Text, 1))
            ' CUST_AMT, BASE_AMT, TRAN_AMT and vat_amt are only provisional. They are recalculated
            ' from the saved detail lines after the line loop.
            cmd.Parameters.AddWithValue("@CUST_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@BASE_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DUEDATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@TRAN_AMT", IsNull(usr_sales1.txt_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_AMT", IsNull(usr_sales1.txt_disc_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_PER", IsNull(usr_sales1.txt_disc_perc.Text, 0))
            cmd.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")
            cmd.Parameters.AddWithValue("@USR", usr_id)
            cmd.Parameters.AddWithValue("@ROLE", role)
            ' CREATE_DATE is sent only on insert. The update branch leaves the original creation
            ' date untouched.
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            cmd.Parameters.AddWithValue("@TRN", doc_trn)
            cmd.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
            cmd.Parameters.AddWithValue("@sales_man_name", cmb_users.Text)

            ' The commission rate comes from the "comision" column of the selected user row. With
            ' no selection, both the salesman code and the rate are empty or zero.
            If IsNothing(cmb_users.SelectedItem) = False Then
                cmd.Parameters.AddWithValue("@sales_perc", IsNull(cmb_users.SelectedItem("comision"), 0))
                cmd.Parameters.AddWithValue("@Sales_Man", cmb_users.SelectedValue)
            Else
                cmd.Parameters.AddWithValue("@Sales_Man", "")
                cmd.Parameters.AddWithValue("@sales_perc", 0)

            End If
            cmd.Parameters.AddWithValue("@vat_amt", IsNull(usr_sales1.txt_vat.Text, 0))
            cmd.Parameters.AddWithValue("@branch_code", IsNull(Current_Branch_Code, Branch_Code))
            cmd.Parameters.AddWithValue("@payment_acc_ref", cmb_payment.SelectedValue)
            ' A payment selection of "0" gets the fixed UNEDIFACT code "97". Any other selection
            ' takes the code from its own row. The same "0" value later sends the credit leg to
            ' the customer's account.
            If cmb_payment.SelectedValue = "0" Then
                cmd.Parameters.AddWithValue("@UNEDIFACT", "97")
            Else
                cmd.Parameters.AddWithValue("@UNEDIFACT", cmb_payment.SelectedItem("UNEDIFACT"))
            End If

            ' Only the first row of the terms table is saved. Extra rows in that table are
            ' ignored.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                cmd.Parameters.AddWithValue("@condition_en_details", dst_doc.Tables(1).Rows(0)("condition_en_details"))
                cmd.Parameters.AddWithValue("@condition_ar_details", dst_doc.Tables(1).Rows(0)("condition_ar_details"))
                cmd.Parameters.AddWithValue("@name", dst_doc.Tables(1).Rows(0)("name"))
            Else
                cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@name", DBNull.Value)
            End If
            ' With no delivery address chosen, address_code is stored as NULL rather than an empty
            ' string.
            If IsNothing(cmb_address.SelectedValue) = False Then
                cmd.Parameters.AddWithValue("@address_code", cmb_address.SelectedValue)
            Else
                cmd.Parameters.AddWithValue("@address_code", DBNull.Value)
            End If
            ' The header and terms script runs as one batch. The detail inserts below depend on
            ' the header reference already existing in this transaction.
            cmd.ExecuteNonQuery()
            sql = Nothing

            'update clinic subscription 
            If From_Healthy_Doc_Ref <> "" Then
                cmd.Parameters.Clear()
                cmd.CommandText = "update cust_subscription_master set inv_doc_ref=@doc_ref where doc_ref=@from_doc_ref ;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@from_doc_ref", From_Healthy_Doc_Ref)
                cmd.ExecuteNonQuery()
            End If

            'update appointment 
            If From_Dental_Appointment_Doc_Ref <> "" Then
                cmd.Parameters.Clear()
                cmd.CommandText = "update cl_appointment_master set inv_doc_ref=@doc_ref where doc_ref=@from_doc_ref and branch_code=@branch_code ;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@from_doc_ref", From_Dental_Appointment_Doc_Ref)
                cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()
            ' Every save deletes and re-inserts all detail, serial and optical rows. Batch
            ' transactions are removed only while their status is 'O' or null, so batch rows with
            ' any other status are kept.
            cmd.CommandText = "delete SO_IN_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;delete from sc_optical_tran where doc_ref=@doc_ref and doc_type=@doc_type;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            ' This wipe runs before any detail insert. The loop below can therefore insert every
            ' grid line again without creating duplicates.
            cmd.ExecuteNonQuery()
            'update package for items
            For Each package_row As DataRow In usr_sales1.dst_doc.Tables("package").Rows
                Dim items() As DataRow = usr_sales1.dst_doc.Tables("items").Select("TRN=" & package_row("package_trn"))
                If items.Length > 0 Then
                    package_row("doc_ref") = items(0)("doc_ref")
                    package_row("locn_code") = items(0)("locn_code")
                    package_row("discount") = 0
                    package_row("Total") = 0
                    package_row("vat_amt") = 0
                    package_row("TRN") = usr_sales1.GenerateTranID() + 1
                    package_row("local_price") = 0
                    package_row("comment") = ""
                    package_row("total_cost") = 0
                End If
            Next
            ' From here on, the items table holds both the normal lines and the prepared package
            ' lines, and both go through the same insert loop.
            usr_sales1.dst_doc.Tables("items").Merge(usr_sales1.dst_doc.Tables("package"))
            If doc_status = "P" Then
                ' A failed refresh leaves the function before anything is committed. The Finally
                ' block then disposes the open transaction, which rolls back everything written so
                ' far, and the caller gets False.
                If RefreshGrid(cmd) = False Then
                    Exit Function
                End If
            End If

            usr_sales1.ProgressBar1.Value = 0
            ' The bar's maximum is the total item row count, including rows skipped for having no
            ' unit. The bar advances once per row either way.
            usr_sales1.ProgressBar1.Maximum = usr_sales1.dst_doc.Tables("items").Select("", "TRN asc").Length

            ' Rows are processed in ascending TRN order. Parents therefore get their detail
            ' identity before their child rows are inserted, as the re-pointing below requires.
            For Each ROW_DETAIL As DataRow In usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")

                ' Rows whose unit is empty or null are not saved. The business-type and expiry
                ' steps after this block still run for them.
                If IsNull(ROW_DETAIL("unit"), "") <> "" Then
                    sql = ""
                    sql = "insert into so_IN_detail (from_trn,from_doc_ref,total_line_discount,total_cost,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,package_trn,sales_man_code,sales_man_perc,sales_man_amt,lineRounding,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                    ' SCOPE_IDENTITY returns the identity of this insert, and it is copied into
                    ' the InputOutput parameter @tran_trn, which is read back after execution.
                    ' single_price reuses @LOC_TOT_AMT, so it stores the line total.
                    sql = sql & " values(@from_trn,@from_doc_ref,@total_line_discount,@total_cost,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@package_trn,@sales_man_code,@sales_man_perc,@sales_man_amt,@lineRounding,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);Set @tran_trn = (Select SCOPE_IDENTITY()); "
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@package_trn", ROW_DETAIL("package_trn"))
                    cmd.Parameters.AddWithValue("@barcode", ROW_DETAIL("barcode"))
                    cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                    cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                    cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    cmd.Parameters.AddWithValue("@ITEM_CODE", ROW_DETAIL("item_code"))
                    cmd.Parameters.AddWithValue("@ITEM_DESCR", ROW_DETAIL("Name"))
                    cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(ROW_DETAIL("qty"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_UNIT", IsNull(ROW_DETAIL("unit"), "PCS"))
                    cmd.Parameters.AddWithValue("@FACTOR", IsNull(ROW_DETAIL("factor"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE", ROW_DETAIL("price"))
                    ' The stored discount is per unit: the line discount divided by quantity. For
                    ' example, a discount of 6 on a quantity of 3 stores 2. A quantity of 0 stores
                    ' 0 instead of dividing. The full line discount goes separately into
                    ' total_line_discount.
                    cmd.Parameters.AddWithValue("@DISC_AMT", Currency(If(IsNull(ROW_DETAIL("qty"), 1) = 0, 0, IsNull(ROW_DETAIL("discount"), 0) / IsNull(ROW_DETAIL("qty"), 1)), False))
                    cmd.Parameters.AddWithValue("@total_line_discount", Currency(IsNull(ROW_DETAIL("discount"), 0), False))
                    cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                    Dim total_amt As Double = Currency(IsNull(ROW_DETAIL("Total"), 0), False)
                    cmd.Parameters.AddWithValue("@LOC_TOT_AMT", IsNull(ROW_DETAIL("Total"), 0))
                    cmd.Parameters.AddWithValue("@FOR_TOT_AMT", IsNull(ROW_DETAIL("Total"), 0))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", IsNull(ROW_DETAIL("price"), 0))
                    cmd.Parameters.AddWithValue("@USR", usr_id)
                    cmd.Parameters.AddWithValue("@trn", IsNull(ROW_DETAIL("trn"), 0))
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    cmd.Parameters("@tran_trn").Direction = System.Data.ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@vat_amt", IsNull(ROW_DETAIL("vat_amt"), 0))
                    cmd.Parameters.AddWithValue("@comment", ROW_DETAIL("comment"))
                    cmd.Parameters.AddWithValue("@local_price", IsNull(ROW_DETAIL("local_price"), 0))
                    cmd.Parameters.AddWithValue("@taxHeaderID", ROW_DETAIL("taxHeaderID"))
                    cmd.Parameters.AddWithValue("@taxPercentage", ROW_DETAIL("taxPercentage"))
                    cmd.Parameters.AddWithValue("@taxList", ROW_DETAIL("taxList"))
                    cmd.Parameters.AddWithValue("@taxValues", ROW_DETAIL("taxValues"))
                    cmd.Parameters.AddWithValue("@vatCategory", ROW_DETAIL("vatCategory"))
                    cmd.Parameters.AddWithValue("@total_cost", IsNull(ROW_DETAIL("total_cost"), 0))
                    ' For jewellery lines with both a total cost and a quantity, the unit cost is
                    ' derived. For example, a total cost of 300 over a quantity of 2 gives 150.
                    ' Otherwise, the row's own item_cost is used.
                    If Business_type = LanriDex.LanriDex.BusinessType.Jewellery AndAlso IsNull(ROW_DETAIL("total_cost"), 0) <> 0 AndAlso IsNull(ROW_DETAIL("qty"), 0) <> 0 Then
                        cmd.Parameters.AddWithValue("@item_cost", IsNull(ROW_DETAIL("total_cost"), 0) / ROW_DETAIL("qty"))
                    Else
                        cmd.Parameters.AddWithValue("@item_cost", IsNull(ROW_DETAIL("item_cost"), 0))
                    End If
                    cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(ROW_DETAIL("from_doc_ref"), ""))
                    cmd.Parameters.AddWithValue("@from_trn", ROW_DETAIL("from_trn"))
                    cmd.Parameters.AddWithValue("@sales_man_code", ROW_DETAIL("sales_man_code"))
                    cmd.Parameters.AddWithValue("@sales_man_perc", ROW_DETAIL("sales_man_perc"))
                    cmd.Parameters.AddWithValue("@sales_man_amt", ROW_DETAIL("sales_man_amt"))
                    cmd.Parameters.AddWithValue("@lineRounding", ROW_DETAIL("lineRounding"))
                    cmd.ExecuteNonQuery()

                    ' Needed by the serial, optical and expiry steps for this line, and by the
                    ' child re-pointing below.
                    tran_trn = CInt(cmd.Parameters("@tran_trn").Value)


                    ' Stock moves only when the Effect_Stock setting is "Yes" and the document is
                    ' being posted. A saved draft leaves stock unchanged.
                    If Effect_Stock = "Yes" AndAlso doc_status = "P" Then
                        Dim the_date As String
                        the_date = Format(CDate(txt_doc_date.Text), GlobalDatedFromat)
                        cmd.Parameters.Clear()
                        cmd.CommandText = "IN_Minus_Stock"
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                        ' Year and period are passed as zero-padded text. Month 3 becomes "03",
                        ' and the year is padded to four digits.
                        cmd.Parameters.AddWithValue("@year", Format(CDate(the_date).Year, "0000"))
                        cmd.Parameters.AddWithValue("@prd", Format(CDate(the_date).Month, "00"))
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", ROW_DETAIL("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(ROW_DETAIL("qty"), 1))
                        cmd.Parameters.AddWithValue("@ITEM_FACTOR", IsNull(ROW_DETAIL("factor"), 1))
                        cmd.Parameters.AddWithValue("@RATE", IsNull(txt_rate.Text, 1))
                        cmd.Parameters.AddWithValue("@price", Currency(ROW_DETAIL("price"), False))
                        cmd.Parameters.AddWithValue("@DOC_DATE", the_date)
                        cmd.Parameters.AddWithValue("@UNIT", IsNull(ROW_DETAIL("unit"), "PCS"))
                        cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
                        cmd.Parameters.AddWithValue("@barcode", ROW_DETAIL("barcode"))
                        cmd.Parameters.AddWithValue("@cus_supp", txt_cust_code.Text)
                        cmd.Parameters.AddWithValue("@anal1", "")
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.Parameters.AddWithValue("@fprice", Currency(IsNull(ROW_DETAIL("local_price"), 0), False))
                        cmd.Parameters.AddWithValue("@total_line_discount", Currency(IsNull(ROW_DETAIL("discount"), 0), False))
                        If Business_type = LanriDex.LanriDex.BusinessType.Jewellery AndAlso IsNull(ROW_DETAIL("total_cost"), 0) <> 0 AndAlso IsNull(ROW_DETAIL("qty"), 0) <> 0 Then
                            ' Uses the same jewellery unit-cost rule as the detail insert, so the
                            ' stock movement and the saved line carry the same cost.
                            cmd.Parameters.AddWithValue("@item_cost", IsNull(ROW_DETAIL("total_cost"), 0) / ROW_DETAIL("qty"))
                        Else
                            cmd.Parameters.AddWithValue("@item_cost", IsNull(ROW_DETAIL("item_cost"), 0))
                        End If
                        cmd.ExecuteNonQuery()
                        cmd.Parameters.Clear()
                        ' After the stock movement, this refreshes the item's statistics for the
                        ' same location, year and period.
                        cmd.CommandText = "Update_SC_STAT"
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                        cmd.Parameters.AddWithValue("@year", Format(CDate(the_date).Year, "0000"))
                        cmd.Parameters.AddWithValue("@prd", Format(CDate(the_date).Month, "00"))
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@ITEM", ROW_DETAIL("item_code"))
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.ExecuteNonQuery()

                    End If
                    ' Child lines point at their parent through the parent's TRN. Once the parent
                    ' is inserted, they are re-pointed to its detail identity. This reaches only
                    ' children not yet saved, so it relies on TRN order placing the parent first.
                    ' The row's own trn also changes here, so the serial and optical lookups below
                    ' use the grid trn kept in grid_trn.
                    Dim grid_trn As Object = ROW_DETAIL("trn")
                    Dim child_rows_ As DataRow() = usr_sales1.dst_doc.Tables("items").Select("package_trn=" & ROW_DETAIL("TRN"), "TRN asc")
                    For Each child_row As DataRow In child_rows_
                        child_row("package_trn") = tran_trn
                        ROW_DETAIL("trn") = tran_trn
                    Next

                    ' Serials are matched on the row's grid trn, kept before the block above may
                    ' have replaced it with the detail identity.
                    Dim SerialDetailtado As DataRow() = usr_sales1.dst_doc.Tables("serial").Select("trn=" & grid_trn)
                    If SerialDetailtado.Length > 0 Then
                        ' Each selected serial is stored against the line's detail identity. It
                        ' then updates sc_serial according to the document type and its Select
                        ' flag. For IN or CM, 1 marks the serial Sold to this document and 0
                        ' returns it to Available. SR does the opposite. For PR and DI, 1 sets
                        ' Returned or Damage. Other types only get the so_in_serials row.
                        For Each drowSerie As DataRow In SerialDetailtado
                            sql = "INSERT INTO So_IN_serials (DOC_rEF,CODE,ITEM_CODE,STATUS,TR_TRN) values (@doc_ref,@code,@item_code,@status,@tr_trn);"
                            sql = sql & "If @DOC_TYPE In('IN','CM') AND @STATUS=0  BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE in('IN','CM') AND @STATUS=1 BEGIN update sc_serial set status='Sold',doc_ref=@doc_ref  where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE='SR' AND @STATUS=0 BEGIN update sc_serial set status='Sold' where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE='SR' AND @STATUS=1 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE='PR' AND @STATUS=0 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE='PR' AND @STATUS=1 BEGIN update sc_serial set status='Returned' where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE='DI' AND @STATUS=0 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            sql = sql & "IF @DOC_TYPE='DI' AND @STATUS=1 BEGIN update sc_serial set status='Damage' where item_Code=@item_code and code=@code END ;"

                            cmd.Parameters.Clear()
                            cmd.CommandText = sql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@code", drowSerie("code"))
                            cmd.Parameters.AddWithValue("@item_code", ROW_DETAIL("item_code"))
                            cmd.Parameters.AddWithValue("@status", drowSerie("Select"))
                            cmd.Parameters.AddWithValue("@tr_trn", tran_trn)
                            cmd.ExecuteNonQuery()
                            ' The serial registry entry is written only when the document is
                            ' posted. A draft records the serial link only.
                            If doc_status = "P" Then
                                Call mdl_serial_item.Insert(cmd, ROW_DETAIL("item_code"), drowSerie("code"), doc_ref, doc_type, "", usr_sales1.cmb_store.ComboBox.SelectedValue)
                            End If

                        Next
                    End If

                    Dim OpticalDetailtado As DataRow() = usr_sales1.dst_doc.Tables("optical").Select("trn=" & grid_trn)
                    If OpticalDetailtado.Length > 0 Then
                        For Each drowOptical As DataRow In OpticalDetailtado
                            ' Upsert on the detail identity and reference. The delete before the
                            ' loop means the first reading for a line inserts, and any further
                            ' reading for the same line overwrites it.
                            sql = "declare @counter int ; set @counter =(select count(*) from  sc_optical_tran where trn=@trn and  doc_ref=@doc_ref);"
                            sql = sql & "if @counter = 0 begin  insert into sc_optical_tran (item_code,barcode,doc_ref, trn, sph, cyl, adds, doc_type, branch_code) values (@item_code,@barcode,@doc_ref, @trn, @sph, @cyl, @adds, @doc_type, @branch_code) ; "
                            sql = sql & " end "
                            sql = sql & "if @counter > 0 begin  update sc_optical_tran set  item_code=@item_code,barcode=@barcode,sph=@sph, cyl=@cyl, adds=@adds, doc_type=@doc_type, branch_code=@branch_code   where trn=@trn and  doc_ref=@doc_ref ; "
                            sql = sql & " end "

                            cmd.Parameters.Clear()
                            cmd.CommandText = sql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                            cmd.Parameters.AddWithValue("@trn", tran_trn)
                            cmd.Parameters.AddWithValue("@sph", drowOptical("sph"))
                            cmd.Parameters.AddWithValue("@cyl", drowOptical("cyl"))
                            cmd.Parameters.AddWithValue("@adds", drowOptical("adds"))
                            cmd.Parameters.AddWithValue("@item_code", ROW_DETAIL("item_code"))
                            cmd.Parameters.AddWithValue("@barcode", ROW_DETAIL("barcode"))
                            cmd.ExecuteNonQuery()
                        Next


                    End If

                End If

                ' Lets the form repaint the progress bar during a long save, because the loop runs
                ' on the UI thread.
                Call Application.DoEvents()
                usr_sales1.ProgressBar1.Value += 1

                Select Case Business_type
                    ' For a dental lab, every row links the job order named in its from_doc_ref to
                    ' this document. Rows without a source pass an empty string.
                    Case LanriDex.LanriDex.BusinessType.Dental_Lab
                        cmd.Parameters.Clear()
                        cmd.CommandText = " update lab_job_order_master set inv_doc_ref=@doc_ref where doc_ref=@from_doc_ref;"
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(ROW_DETAIL("from_doc_ref"), ""))
                        cmd.ExecuteNonQuery()
                    Case LanriDex.LanriDex.BusinessType.Jewellery
                        If doc_status = "P" Then
                            ' Runs once per row but covers the whole document each time. Every
                            ' product on the saved lines is marked sold to this document, and its
                            ' sold amount is taken from the first matching line total.
                            sql = " update sc_jewelery_specifications set sold_out=1,sales_invoice=@doc_ref where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                            sql = sql & "update sc_jewelery_specifications set sold_amount=(select top(1) LOC_TOT_AMT from SO_IN_DETAIL where SO_IN_DETAIL.item_code=product_no and   doc_ref=@doc_ref) where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"

                            cmd.Parameters.Clear()
                            cmd.CommandText = sql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.ExecuteNonQuery()
                        End If
                End Select
                ' Expiry-tracked lines hand the quantity in base units to the expiry class. For
                ' example, a quantity of 2 with a factor of 12 passes 24, together with batch,
                ' expiry and production dates and the posting status.
                If IsNull(ROW_DETAIL("stock_type"), "") = "ExpiryItem" Then
                    If IsNothing(exp_item) Then exp_item = New cls_expiry_item
                    exp_item.Update_Expiry_Sold_Item(cmd, ROW_DETAIL("item_code"), ROW_DETAIL("barcode"), IsNull(ROW_DETAIL("expire_date"), ""), IsNull(ROW_DETAIL("batch_ref"), ""), doc_ref, tran_trn, doc_type, CDbl(ROW_DETAIL("qty")) * CDbl(ROW_DETAIL("factor")), usr_sales1.cmb_store.SelectedItem("code"), doc_status, IsNull(ROW_DETAIL("production_date"), ""))
                End If
            Next
            cmd.Parameters.Clear()
            ' Header totals are rebuilt from the saved lines, replacing the values taken from the
            ' text boxes. avg_cost is the sum of quantity times unit cost. vated_amt sums total
            ' minus VAT over lines that carry VAT. BASE_AMT and CUST_AMT sum the line totals,
            ' TRAN_AMT sums price times quantity, and vat_amt sums the line VAT.
            sql = " update so_in_HEADER set so_in_HEADER.avg_cost = (select sum(item_qty*item_cost) from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=@doc_ref) where doc_ref=@doc_ref; "
            sql = sql & "update so_in_header set  vated_amt = (select sum(loc_tot_amt-vat_amt) from so_in_detail where isnull(vat_amt,0) <> 0 and so_in_detail.doc_ref=@doc_Ref) where doc_ref=@doc_Ref ;"
            sql = sql & "update SO_IN_HEADER set BASE_AMT = (select sum(for_tot_amt)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            sql = sql & "update SO_IN_HEADER set TRAN_AMT =(select  sum(ITEM_PRICE_FOR*item_qty)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            sql = sql & "update SO_IN_HEADER set CUST_AMT =(select  sum(for_tot_amt)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            sql = sql & "update SO_IN_HEADER set vat_amt =(select  sum(vat_amt)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
            cmd.ExecuteNonQuery()
            '***** Posting Blocl ****
            If doc_status = "P" Then
                Dim taxableDocAmount As Decimal = 0D
                Dim taxAmount As Decimal = 0D
                Dim headerDiscValue As Decimal = 0D

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' The rate column is read but only columns 0, 1 and 3 are used. A missing header
                ' row leaves all three amounts at zero.
                cmd.CommandText = "SELECT ISNULL(base_amt,0),ISNULL(vat_amt,0),ISNULL(rate,1),ISNULL(disc_amt,0) FROM so_IN_header WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)

                Using rdrTax = cmd.ExecuteReader
                    If rdrTax.Read Then
                        taxableDocAmount = rdrTax.GetDecimal(0)
                        taxAmount = rdrTax.GetDecimal(1)
                        headerDiscValue = rdrTax.GetDecimal(3)
                    End If
                End Using

                Dim lineDiscountSum As Decimal = 0D
                cmd.Parameters.Clear()
                ' Multiplying the per-unit discount by quantity restores each line's full
                ' discount. For example, 2 times 3 gives back 6.
                cmd.CommandText = "SELECT SUM(ISNULL(disc_amt * ITEM_QTY,0)) FROM SO_IN_DETAIL WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                Dim discSumObj = cmd.ExecuteScalar
                If discSumObj IsNot Nothing AndAlso Not IsDBNull(discSumObj) Then lineDiscountSum = CDec(discSumObj)

                ' Header and line discounts are combined into one discount figure for the journal.
                Dim totalDiscAll As Decimal = headerDiscValue + lineDiscountSum
                ' Net return value is the header base, less VAT. BASE_AMT is the sum of line totals,
                ' which include VAT. For example, base 115 and VAT 15 give 100.
                Dim revenueAmount As Decimal = taxableDocAmount - taxAmount
                Dim docLocAmount As Decimal = taxableDocAmount
                Dim salesReturnExpenseAcc As String = ""
                Dim cogsAccToReturn As String = ""
                Dim discountOnSalesAcc As String = ""
                Dim vatOnSalesAcc As String = ""

                cmd.Parameters.Clear()
                ' Ledger accounts come from this point of sale's posmaster row. Blank sales-return
                ' and VAT accounts fall back to Param values below, but the discount account has
                ' no fallback.
                cmd.CommandText = "SELECT ISNULL(sales_return_acc_ref,''),ISNULL(cos_acc_ref,''),ISNULL(pos_discount_acc_ref,''),ISNULL(pos_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pos_id"
                cmd.Parameters.AddWithValue("@pos_id", pos_id)
                Using rdrPos = cmd.ExecuteReader
                    If rdrPos.Read Then
                        salesReturnExpenseAcc = rdrPos.GetString(0)
                        cogsAccToReturn = rdrPos.GetString(1)
                        discountOnSalesAcc = rdrPos.GetString(2)
                        vatOnSalesAcc = rdrPos.GetString(3)
                    End If
                End Using

                If String.IsNullOrWhiteSpace(salesReturnExpenseAcc) Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT valuee FROM Param WHERE code='sales_return'"
                    Dim srObj = cmd.ExecuteScalar
                    If srObj IsNot Nothing AndAlso Not IsDBNull(srObj) Then salesReturnExpenseAcc = CStr(srObj)
                End If
                If String.IsNullOrWhiteSpace(vatOnSalesAcc) Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT valuee FROM Param WHERE code='pos_vat_Acc_ref'"
                    Dim vaObj = cmd.ExecuteScalar
                    If vaObj IsNot Nothing AndAlso Not IsDBNull(vaObj) Then vatOnSalesAcc = CStr(vaObj)
                End If

                Dim custControlAcc As String = ""
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code=@code"
                cmd.Parameters.AddWithValue("@code", txt_cust_code.Text)
                Dim custAccObj = cmd.ExecuteScalar
                If custAccObj IsNot Nothing AndAlso Not IsDBNull(custAccObj) Then custControlAcc = CStr(custAccObj)

                ' Throwing here lands in the Catch block, which disposes the uncommitted
                ' transaction and so rolls back the whole save.
                If custControlAcc = "" Then Throw New ApplicationException("Customer account not configured.")

                Dim totalEntery As New Accounts.DoubleEntery
                ' The entry starts with tran_ref 0 and is tagged with type "CN" and this
                ' document's reference, so the journal can be traced back to it.
                totalEntery.tran_ref = 0
                totalEntery.tran_date = CDate(txt_doc_date.Text)
                totalEntery.from_doc_ref = doc_ref
                totalEntery.from_doc_type = "CN"
                totalEntery.sub_code = txt_cust_code.Text
                totalEntery.sub_name = txt_cust_name.Text
                totalEntery.Description = IsNull(txt_rmarks.Text, "")
                totalEntery.Enteries = New List(Of Accounts.AccountEntery)()

                Dim entCurr As String = CStr(cmb_currency.SelectedValue)
                ' A rate box that is not numeric posts at a rate of 1.
                Dim entRate As Decimal = If(IsNumeric(txt_rate.Text), CDec(txt_rate.Text), 1D)

                Dim docCreditAcc As String
                ' A payment value of "0" credits the customer's own account. Otherwise, the
                ' selected payment value is itself used as the account reference.
                If cmb_payment.SelectedValue IsNot Nothing AndAlso cmb_payment.SelectedValue.ToString() = "0" Then
                    docCreditAcc = custControlAcc
                Else
                    docCreditAcc = cmb_payment.SelectedValue
                End If

                If String.IsNullOrWhiteSpace(docCreditAcc) Then Throw New ApplicationException("Credit account for CN not resolved.")

                ' The customer or payment account takes the gross amount as a negative figure.
                ' Return and VAT legs are positive, and the discount leg is negative and is added
                ' back on the return leg. Without a discount, -115, +100 and +15 sum to zero.
                totalEntery.Enteries.Add(New Accounts.AccountEntery With {.user_id = usr_id, .curr_code = entCurr, .rate = entRate, .amt = -docLocAmount, .acc_ref = docCreditAcc, .descr = totalEntery.Description})

                ' The discount leg is posted only when there is a positive discount and a discount
                ' account. When it is not posted, the return leg also skips the add-back, so the
                ' entry still balances.
                Dim discPosted As Boolean = totalDiscAll > 0 AndAlso Not String.IsNullOrWhiteSpace(discountOnSalesAcc)
                If revenueAmount <> 0 AndAlso Not String.IsNullOrWhiteSpace(salesReturnExpenseAcc) Then
                    ' For example, with base 115, VAT 15 and discount 10, the legs are -115, 110,
                    ' 15 and -10, which sum to zero. Without a return account, the return leg is
                    ' dropped.
                    totalEntery.Enteries.Add(New Accounts.AccountEntery With {.user_id = usr_id, .curr_code = entCurr, .rate = entRate, .amt = revenueAmount + If(discPosted, totalDiscAll, 0D), .acc_ref = salesReturnExpenseAcc, .descr = totalEntery.Description})
                End If
                ' VAT is posted only when positive and only when a VAT account was found.
                If taxAmount > 0 AndAlso Not String.IsNullOrWhiteSpace(vatOnSalesAcc) Then
                    totalEntery.Enteries.Add(New Accounts.AccountEntery With {.user_id = usr_id, .curr_code = entCurr, .rate = entRate, .amt = taxAmount, .acc_ref = vatOnSalesAcc, .descr = totalEntery.Description})
                End If
                If discPosted Then
                    totalEntery.Enteries.Add(New Accounts.AccountEntery With {.user_id = usr_id, .curr_code = entCurr, .rate = entRate, .amt = -totalDiscAll, .acc_ref = discountOnSalesAcc, .descr = totalEntery.Description})
                End If

                ' cmd was bound to doc_Transactions at the start, so the journal is written inside
                ' the same transaction as the document.
                If cmd.Transaction IsNot Nothing Then
                    If Not Accounts.Transactions.Update_Tran(totalEntery, cmd.Connection, cmd.Transaction, usr_id, Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then Throw New ApplicationException("Failed to post Credit Note (CN) accounting.")
                Else
                    If Not Accounts.Transactions.Update_Tran(totalEntery, cmd.Connection, usr_id, Default_Currency_Code, Accounts.Transactions.EnteryMode.NormalEntery) Then Throw New ApplicationException("Failed to post Credit Note (CN) accounting.")
                End If

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                ' The journal header amount becomes the sum of the positive legs. In the example
                ' above, 110 plus 15 gives 125. It uses tran_ref as it stands on the entry after
                ' Update_Tran.
                cmd.CommandText = "UPDATE acc_tran_header SET amt = (SELECT SUM(amt) FROM acc_trans_master WHERE tran_ref=@ref AND amt>0) WHERE tran_ref=@ref;"
                cmd.Parameters.AddWithValue("@ref", totalEntery.tran_ref)
                cmd.ExecuteNonQuery()
            End If

            cmd.Parameters.Clear()
            ' Stores the status and stamps the modify date. It also snapshots the customer's
            ' current account balance onto the document and touches the modify date of every item
            ' on it.
            sql = "update so_IN_header set modifiy_date =(getdate()),status=@doc_status ,customer_balance=(select balance from acc_master where acc_ref=(select acc_ref from cust_master where code=so_IN_header.cust_code)) where doc_ref=@doc_ref ;"
            sql = sql & "update sc_mast set   modifiy_date =(getdate()) where code in (select ITEM_CODE from  so_IN_detail where doc_ref=@doc_ref) ;"

            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_status", doc_status)
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()

            ' Nothing written since BeginTransaction is visible to other connections until this
            ' commit.
            doc_Transactions.Commit()

            ' Shows the reference in the form, which matters when it was generated during this
            ' save.
            txt_doc_ref.Text = doc_ref
            Save_Document = True
        Catch ex As Exception
            Try
                ' Disposing an uncommitted SqlTransaction rolls it back, so a failure at any step
                ' discards the header, lines, stock and journal writes together.
                doc_Transactions.Dispose()

                MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch ex2 As SqlException

            End Try
        Finally
            ' Runs on success, on failure and on the early exit after RefreshGrid, so the bar is
            ' always reset and the connection always released.
            usr_sales1.ProgressBar1.Value = 0

            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    SqlConnection.ClearAllPools()
                End If
            End If
            cn.Dispose()
            cmd.Dispose()
            GC.Collect()

            ' On the success path the transaction is already committed, so disposing it only
            ' releases resources.
            If Not IsNothing(doc_Transactions) Then
                doc_Transactions.Dispose()
            End If
            GC.Collect()
        End Try
    End Function

End Class
