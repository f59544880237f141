' Saves a sales invoice from the form into the database inside one SQL transaction and, when the
' status is "P", also moves stock and posts the accounting double entry. Save_Document first
' inserts or updates the SO_IN_HEADER row and its terms and links any source subscription or
' appointment. It then deletes the stored detail, serial and optical rows and rewrites them from
' the usr_sales1 grid tables. Header totals are then recomputed from SO_IN_DETAIL, and for "P" the
' journal is built from those totals. One shared command carries the transaction through every
' step, and a failure or early exit commits nothing and returns False.
Imports System.Data.SqlTypes
Imports System.Drawing.Drawing2D
Imports LanriDex.LanriDex
Imports PrisaVex.Accounts
Imports System.Drawing.Printing

Partial Public Class SALES_INVOICE_old
    Inherits MyFrmStyle

#Region "Functions"
    ''' <summary>
    ''' Returns True only after the commit. The Boolean result starts as False, so every Exit Try
    ''' before the commit and every caught exception returns False with the work rolled back.
    ''' doc_status "P" turns on stock movement, serial registration, the jewellery updates and
    ''' journal posting; any other value saves the lines only.
    ''' </summary>
    Public Function Save_Document(ByVal doc_status As String) As Boolean
        Dim doc_ref As String
        ' An empty reference means a new document; a reference is generated inside the transaction
        ' below and written back to the textbox only after a successful commit.
        doc_ref = Me.txt_doc_ref.Text
        ' Created lazily by the first expiry-tracked line and then reused for the rest of the
        ' loop.
        Dim expiry_item As LanriDex.cls_expiry_item = Nothing

        ' BeginTransaction on the next line needs an open connection, so GetConnection is expected
        ' to return it already open.
        Dim cn As SqlClient.SqlConnection = GetConnection(100000)
        Dim cmd As SqlClient.SqlCommand = cn.CreateCommand

        Try
            Dim Trans As SqlClient.SqlTransaction = cn.BeginTransaction
            ' Kept in a field so the Catch and Finally blocks can dispose it; disposing an
            ' uncommitted SqlTransaction rolls it back.
            Me.doc_Transactions = Trans

            cmd.Connection = cn
            ' Init command (it will be reused)
            cmd = cn.CreateCommand
            ' The transaction must be attached before any command runs, including
            ' Code.Auto_Generate. SqlClient refuses a command on a connection with a pending local
            ' transaction unless that command is enlisted in it.
            cmd.Transaction = Trans

            ' Auto-generate doc_ref if needed
            If doc_ref = "" Then doc_ref = Code.Auto_Generate(cmd, doc_type)
            '
            ' Insert/Update document header
            Dim lsql As String = ""
            lsql = "if @sales_man='0' set  @sales_man= '0';"
            ' The @trn parameter (doc_trn) picks the branch. At 0 the header is inserted; above 0
            ' the existing row with the same DOC_REF is updated. Money and rate values arrive as
            ' text and are converted on the server.
            lsql = lsql & "if @trn=0  begin INSERT INTO [SO_IN_HEADER] (lpo_ref,sales_man_name,  sales_perc,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     CUST_CODE,     CUST_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code,     locn_code,     cust_ref,     cust_Date,     LPO_NO,     LPO_DATE,     CURR,     RATE,     CUST_AMT,     BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3,     USR,     ROLE,     CREATE_DATE, loc_curr,sales_man,vat_amt ,branch_code,payment_acc_ref,address_code,UNEDIFACT) "
            lsql = lsql & "VALUES (@lpo_ref,@sales_man_name, @sales_perc,   @COMPANY,     @DOC_REF,     @DOC_TYPE,     @DOC_DATE,     @CUST_CODE,     @CUST_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,     @Price_code,     @locn_code,     @cust_ref,     @cust_Date,     @LPO_NO,     @LPO_DATE,     @CURR,     convert(decimal(20,6),@RATE),     convert(money,@CUST_AMT),     convert(money,@BASE_AMT),     @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),     @ANAL1,     @ANAL2,     @ANAL3,     @USR,     @ROLE,     @CREATE_DATE, @loc_curr,@sales_man,@vat_amt,@branch_code,@payment_acc_ref,@address_code,@UNEDIFACT) end ;"

            ' The update matches on DOC_REF alone and does not change DOC_REF or CREATE_DATE, so a
            ' re-save keeps the original creation date.
            lsql = lsql & "if @trn > 0 begin  UPDATE [SO_IN_HEADER] SET  lpo_ref=@lpo_ref,sales_man_name=@sales_man_name, sales_perc=@sales_perc,  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     CUST_CODE = @CUST_CODE,     CUST_NAME = @CUST_NAME,     TEL = @TEL,     MOBILE = @MOBILE,    ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     cust_ref = @cust_ref,     cust_Date = @cust_Date,     LPO_NO = @LPO_NO,     LPO_DATE = @LPO_DATE,     CURR = @CURR,     RATE = @RATE,     CUST_AMT = @CUST_AMT,     BASE_AMT = @BASE_AMT,     DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,     ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr ,sales_man=@sales_man,vat_amt=@vat_amt,branch_code=@branch_code ,payment_acc_ref=@payment_acc_ref,address_code=@address_code ,UNEDIFACT=@UNEDIFACT  Where      DOC_REF = @DOC_REF end ;"

            ' Terms are always replaced rather than merged: the old rows for this reference, type
            ' and branch are deleted first, so a grid with no terms leaves none stored.
            lsql = lsql & "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"

            ' Only the first row of Tables(1) is stored as the document's terms. The matching
            ' parameters are added further down under the same row-count test.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                lsql = lsql & "insert into sc_doc_terms  (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code) values (@doc_ref, @doc_type, @condition_en_details, @condition_ar_details, @name, @branch_code) ;"
            End If
            cmd.Parameters.Clear()
            cmd.CommandText = lsql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@lpo_ref", Me.txt_lpo.Text)
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@CUST_CODE", Me.txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@CUST_NAME", Me.txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", Me.txt_mobile.Text)
            cmd.Parameters.AddWithValue("@ADDRESS", Me.txt_address.Text)
            cmd.Parameters.AddWithValue("@Term_code", "")
            ' The price list and store come from the shared usr_sales1 control. The same store
            ' value is reused for every detail line and every stock call.
            cmd.Parameters.AddWithValue("@Price_code", usr_sales1.cmb_price_list.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@cust_ref", txt_other_ref.Text)
            cmd.Parameters.AddWithValue("@cust_Date", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@LPO_NO", "")

            cmd.Parameters.AddWithValue("@LPO_DATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@CURR", IsNull(cmb_currency.SelectedValue, Code.Default_Currency_Code))
            ' IsNull supplies the fallback when the box has no value: a rate of 1 and amounts of
            ' 0. The header totals written here are overwritten later from the detail lines.
            cmd.Parameters.AddWithValue("@RATE", IsNull(txt_rate.Text, 1))
            cmd.Parameters.AddWithValue("@CUST_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@BASE_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DUEDATE", CDate(txt_due_date.Text))
            cmd.Parameters.AddWithValue("@TRAN_AMT", IsNull(usr_sales1.txt_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_AMT", IsNull(usr_sales1.txt_disc_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DISC_PER", IsNull(usr_sales1.txt_disc_perc.Text, 0))
            cmd.Parameters.AddWithValue("@ANAL1", Me.txt_rmarks.Text)
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")
            cmd.Parameters.AddWithValue("@USR", usr_id)
            cmd.Parameters.AddWithValue("@ROLE", role)
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            ' Drives the insert-or-update branch in the SQL above.
            cmd.Parameters.AddWithValue("@TRN", doc_trn)
            cmd.Parameters.AddWithValue("@loc_curr", Default_Currency_Code)
            cmd.Parameters.AddWithValue("@sales_man_name", cmb_users.Text)
            ' With no salesman selected, the code is stored as an empty string and the commission
            ' as 0. Otherwise the commission comes from the selected item's "comision" column.
            If Not IsNothing(cmb_users.SelectedItem) Then
                cmd.Parameters.AddWithValue("@sales_perc", IsNull(cmb_users.SelectedItem("comision"), 0))
                cmd.Parameters.AddWithValue("@Sales_Man", cmb_users.SelectedValue)
            Else
                cmd.Parameters.AddWithValue("@Sales_Man", "")
                cmd.Parameters.AddWithValue("@sales_perc", 0)
            End If
            cmd.Parameters.AddWithValue("@vat_amt", IsNull(usr_sales1.txt_vat.Text, 0))
            cmd.Parameters.AddWithValue("@branch_code", IsNull(Current_Branch_Code, Branch_Code))
            cmd.Parameters.AddWithValue("@payment_acc_ref", cmb_payment.SelectedValue)
            ' Payment value "0" is the case where no payment account is chosen. Later, in the
            ' journal, it also sends the debit to the customer's own account instead of the
            ' payment account.
            If cmb_payment.SelectedValue = "0" Then
                cmd.Parameters.AddWithValue("@UNEDIFACT", "97") 'WIRE_TRANSFER
            Else
                cmd.Parameters.AddWithValue("@UNEDIFACT", cmb_payment.SelectedItem("UNEDIFACT"))
            End If

            ' Must mirror the test at the top that appended the terms insert. Otherwise the SQL
            ' would reference parameters that were never added. When there are no terms the
            ' parameters are still declared, with DBNull values.
            If dst_doc.Tables(1).Rows.Count > 0 Then
                cmd.Parameters.AddWithValue("@condition_en_details", dst_doc.Tables(1).Rows(0).Item("condition_en_details"))
                cmd.Parameters.AddWithValue("@condition_ar_details", dst_doc.Tables(1).Rows(0).Item("condition_ar_details"))
                cmd.Parameters.AddWithValue("@name", dst_doc.Tables(1).Rows(0).Item("name"))
            Else
                cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@name", DBNull.Value)
            End If
            ' The whole header batch, including the terms delete and re-insert, runs as a single
            ' round trip.
            cmd.Parameters.AddWithValue("@address_code", IsNull(cmb_address.SelectedValue, ""))


            ' Execute document header insert/update
            cmd.ExecuteNonQuery()
            lsql = Nothing

            ' When the invoice was raised from a subscription, that source record is stamped with
            ' this invoice's reference inside the same transaction.
            If From_Healthy_Doc_Ref <> "" Then
                cmd.Parameters.Clear()
                cmd.CommandText = "update cust_subscription_master set inv_doc_ref=@doc_ref where doc_ref=@healthy_doc_ref ;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@healthy_doc_ref", From_Healthy_Doc_Ref)
                cmd.ExecuteNonQuery()
            End If

            ' Same link for a dental appointment, which is also matched on branch code.
            If From_Dental_Appointment_Doc_Ref <> "" Then
                cmd.Parameters.Clear()
                cmd.CommandText = "update cl_appointment_master set inv_doc_ref=@doc_ref where doc_ref=@appointment_doc_ref and branch_code=@branch_code ;"
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                cmd.Parameters.AddWithValue("@appointment_doc_ref", From_Dental_Appointment_Doc_Ref)
                cmd.Parameters.AddWithValue("@branch_code", IsNull(Branch_Code, ""))
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()
            ' A re-save rewrites all lines, serials and optical rows from the grid. Only batch
            ' transactions with status 'O' or NULL are cleared; rows with any other status stay.
            cmd.CommandText = "delete SO_IN_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;delete from sc_optical_tran where doc_ref=@doc_ref and doc_type=@doc_type;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            ' The deletes run before the package rows are merged into the items table, so every
            ' line written below is a fresh insert under this reference.
            cmd.ExecuteNonQuery()
            Dim row As DataRow
            Dim rows As DataRow()
            ' Each package component row is tied to its parent item row by package_trn = parent
            ' TRN. It inherits the parent's doc_ref and store and has its money fields zeroed, so
            ' only the parent carries the price.
            For Each row In usr_sales1.dst_doc.Tables("package").Rows
                rows = usr_sales1.dst_doc.Tables("items").Select("TRN=" & row.Item("package_trn"))
                If rows.Length > 0 Then
                    row.Item("doc_ref") = rows(0).Item("doc_ref")
                    row.Item("locn_code") = rows(0).Item("locn_code")
                    row.Item("discount") = 0
                    row.Item("Total") = 0
                    row.Item("vat_amt") = 0
                    ' GenerateTranID is called again for each component, and the component takes
                    ' one more than its result as its own TRN.
                    row.Item("TRN") = usr_sales1.GenerateTranID() + 1
                    row.Item("local_price") = 0
                    row.Item("comment") = ""
                    row.Item("total_cost") = 0
                End If
            Next

            ' After the merge, components are ordinary item rows and go through the same insert,
            ' stock, serial and expiry steps as any other line.
            usr_sales1.dst_doc.Tables("items").Merge(usr_sales1.dst_doc.Tables("package"))

            ' Only a posting refreshes the grid through RefreshGrid. If that fails, the save stops
            ' here: nothing is committed and the function returns False.
            If doc_status = "P" Then
                If Not RefreshGrid(cmd) Then
                    Exit Try
                End If

            End If
            Dim tran_trn As Integer
            usr_sales1.ProgressBar1.Value = 0
            ' The maximum counts every item row, including rows without a unit that are not
            ' inserted, because the progress step below runs for each row.
            usr_sales1.ProgressBar1.Maximum = usr_sales1.dst_doc.Tables("items").Select("", "TRN asc").Length
            ' Rows are processed in ascending TRN order. When a parent's TRN is lower than its
            ' components', the components' package_trn is already repointed to the parent's
            ' database identity by the time they are inserted.
            For Each row In usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")
                ' Rows with no unit produce no detail, stock, serial or optical records. They
                ' still reach the business-type and expiry steps after this block.
                If IsNull(row.Item("unit"), "") <> "" Then
                    lsql = ""
                    lsql = "insert into so_IN_detail (from_trn,from_doc_ref,total_line_discount,total_cost,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,package_trn,sales_man_code,sales_man_perc,sales_man_amt,lineRounding,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  "
                    ' SCOPE_IDENTITY returns the identity of the row just inserted in this scope.
                    ' It comes back through the @tran_trn output parameter and links the line's
                    ' serial, optical, package and expiry records.
                    lsql = lsql & " values(@from_trn,@from_doc_ref,@total_line_discount,@total_cost,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@package_trn,@sales_man_code,@sales_man_perc,@sales_man_amt,@lineRounding,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);Set @tran_trn = (Select SCOPE_IDENTITY()); "
                    cmd.Parameters.Clear()
                    cmd.CommandText = lsql
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@package_trn", row.Item("package_trn"))
                    cmd.Parameters.AddWithValue("@barcode", row.Item("barcode"))
                    cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                    cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                    cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    cmd.Parameters.AddWithValue("@ITEM_CODE", row.Item("item_code"))
                    cmd.Parameters.AddWithValue("@ITEM_DESCR", row.Item("Name"))
                    cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(row.Item("qty"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_UNIT", IsNull(row.Item("unit"), "PCS"))
                    cmd.Parameters.AddWithValue("@FACTOR", IsNull(row.Item("factor"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE", row.Item("price"))
                    ' The stored DISC_AMT is the per-unit discount and total_line_discount is the
                    ' whole line's. For example, a discount of 10 on qty 4 stores 2.5 per unit. A
                    ' quantity of 0 stores 0 instead of dividing by zero.
                    cmd.Parameters.AddWithValue("@DISC_AMT", Code.Currency(If(IsNull(row.Item("qty"), 1) = 0, 0, IsNull(row.Item("discount"), 0) / IsNull(row.Item("qty"), 1)), False))
                    cmd.Parameters.AddWithValue("@total_line_discount", Code.Currency(IsNull(row.Item("discount"), 0), False))
                    cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                    Dim LOC_TOT_AMT As Double = Currency(IsNull(row.Item("Total"), 0), False)
                    cmd.Parameters.AddWithValue("@LOC_TOT_AMT", IsNull(row.Item("Total"), 0))
                    cmd.Parameters.AddWithValue("@FOR_TOT_AMT", IsNull(row.Item("Total"), 0))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", IsNull(row.Item("price"), 0))
                    cmd.Parameters.AddWithValue("@USR", usr_id)
                    cmd.Parameters.AddWithValue("@trn", IsNull(row.Item("trn"), 0))
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@vat_amt", IsNull(row.Item("vat_amt"), 0))
                    cmd.Parameters.AddWithValue("@comment", row.Item("comment"))
                    cmd.Parameters.AddWithValue("@local_price", IsNull(row.Item("local_price"), 0))
                    cmd.Parameters.AddWithValue("@taxHeaderID", row.Item("taxHeaderID"))
                    cmd.Parameters.AddWithValue("@taxPercentage", row.Item("taxPercentage"))
                    cmd.Parameters.AddWithValue("@taxList", row.Item("taxList"))
                    cmd.Parameters.AddWithValue("@taxValues", row.Item("taxValues"))
                    cmd.Parameters.AddWithValue("@vatCategory", row.Item("vatCategory"))
                    cmd.Parameters.AddWithValue("@lineRounding", row.Item("lineRounding"))
                    cmd.Parameters.AddWithValue("@total_cost", IsNull(row.Item("total_cost"), 0))
                    ' For jewellery with a total cost and a non-zero quantity, the unit cost is
                    ' derived from the total: total_cost 300 over qty 3 gives 100. Otherwise the
                    ' row's item_cost is used as is.
                    If Code.Business_type = BusinessType.Jewellery AndAlso IsNull(row.Item("total_cost"), 0) <> 0 AndAlso IsNull(row.Item("qty"), 0) <> 0 Then
                        cmd.Parameters.AddWithValue("@item_cost", IsNull(row.Item("total_cost"), 0) / row.Item("qty"))
                    Else
                        cmd.Parameters.AddWithValue("@item_cost", IsNull(row.Item("item_cost"), 0))
                    End If
                    cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(row.Item("from_doc_ref"), ""))
                    cmd.Parameters.AddWithValue("@from_trn", row.Item("from_trn"))
                    cmd.Parameters.AddWithValue("@sales_man_code", row.Item("sales_man_code"))
                    cmd.Parameters.AddWithValue("@sales_man_perc", row.Item("sales_man_perc"))
                    cmd.Parameters.AddWithValue("@sales_man_amt", row.Item("sales_man_amt"))
                    ' When posting, any line carrying both a rounding amount and VAT aborts the
                    ' whole save after the warning. Nothing already written is committed. Unposted
                    ' saves allow the combination.
                    If IsNull(row.Item("lineRounding"), 0) <> 0 AndAlso IsNull(row.Item("vat_amt"), 0) <> 0 AndAlso doc_status = "P" Then
                        Code.MsgBox("Warning: There is a rounding amount with VAT!", "Rounding Alert", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
                        Exit Try
                    End If
                    cmd.ExecuteNonQuery()
                    ' Read before the command is cleared and reused for the stock procedures.
                    tran_trn = cmd.Parameters("@tran_trn").Value
                    ' update Stock by Negative
                    If Effect_Stock = "Yes" AndAlso doc_status = "P" Then
                        Dim lDoc_date As String = Format(CDate(Me.txt_doc_date.Text), GlobalDatedFromat)
                        cmd.Parameters.Clear()
                        cmd.CommandText = "IN_Minus_Stock"
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                        ' Year and period are passed as zero-padded text taken from the document
                        ' date. A month of 3 becomes "03".
                        cmd.Parameters.AddWithValue("@year", Format(CDate(lDoc_date).Year, "0000"))
                        cmd.Parameters.AddWithValue("@prd", Format(CDate(lDoc_date).Month, "00"))
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@ITEM_CODE", row.Item("item_code"))
                        cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(row.Item("qty"), 1))
                        ' A factor of 0 is replaced by 1 on the grid row itself, so the expiry
                        ' quantity computed later from qty × factor also uses 1.
                        If IsNull(row.Item("factor"), "") = "0" Then row.Item("factor") = 1
                        cmd.Parameters.AddWithValue("@ITEM_FACTOR", IsNull(row.Item("factor"), 1))
                        cmd.Parameters.AddWithValue("@RATE", IsNull(txt_rate.Text, 1))
                        cmd.Parameters.AddWithValue("@price", Code.Currency(row.Item("price"), False))
                        cmd.Parameters.AddWithValue("@DOC_DATE", lDoc_date)
                        cmd.Parameters.AddWithValue("@UNIT", IsNull(row.Item("unit"), "PCS"))
                        cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
                        cmd.Parameters.AddWithValue("@barcode", row.Item("barcode"))
                        cmd.Parameters.AddWithValue("@cus_supp", txt_cust_code.Text)
                        cmd.Parameters.AddWithValue("@anal1", "")
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        cmd.Parameters.AddWithValue("@fprice", Code.Currency(IsNull(row.Item("local_price"), 0), False))
                        cmd.Parameters.AddWithValue("@total_line_discount", Code.Currency(IsNull(row.Item("discount"), 0), False))
                        ' Same jewellery cost rule as the detail insert, so the stock procedure
                        ' gets the same unit cost that the line stores.
                        If Code.Business_type = BusinessType.Jewellery AndAlso IsNull(row.Item("total_cost"), 0) <> 0 AndAlso IsNull(row.Item("qty"), 0) <> 0 Then
                            cmd.Parameters.AddWithValue("@item_cost", IsNull(row.Item("total_cost"), 0) / row.Item("qty"))
                        Else
                            cmd.Parameters.AddWithValue("@item_cost", IsNull(row.Item("item_cost"), 0))
                        End If
                        '
                        ' Call store procedure
                        cmd.ExecuteNonQuery()
                        ' update Stoke
                        cmd.Parameters.Clear()
                        cmd.CommandText = "Update_SC_STAT"
                        cmd.CommandType = CommandType.StoredProcedure
                        cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                        cmd.Parameters.AddWithValue("@year", Format(CDate(lDoc_date).Year, "0000"))
                        cmd.Parameters.AddWithValue("@prd", Format(CDate(lDoc_date).Month, "00"))
                        cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                        cmd.Parameters.AddWithValue("@ITEM", row.Item("item_code"))
                        cmd.Parameters.AddWithValue("@USR", usr_id)
                        ' call stoer procedure
                        cmd.ExecuteNonQuery()
                    End If
                    ' The grid's TRN is captured before it may be replaced by the database
                    ' identity, because the serial and optical tables are still keyed by the grid
                    ' value.
                    Dim grid_trn As Object = row.Item("trn")
                    ' Finds this line's package components and repoints their package_trn to the
                    ' new identity.
                    rows = usr_sales1.dst_doc.Tables("items").Select("package_trn=" & row.Item("TRN"), "TRN asc")
                    Dim i As Integer = 0
                    While i < rows.Length
                        rows(i).Item("package_trn") = tran_trn
                        ' The row's own trn becomes the identity only when it has package
                        ' components. The serial and optical lookups below use the grid trn
                        ' kept in grid_trn.
                        row.Item("trn") = tran_trn
                        i += 1
                    End While
                    ' Serials selected against this grid line are stored with the line's identity
                    ' as TR_TRN.
                    rows = usr_sales1.dst_doc.Tables("serial").Select("trn=" & grid_trn)
                    If rows.Length > 0 Then
                        For Each serialrow As DataRow In rows  ' Loop over the rows.
                            lsql = "INSERT INTO So_IN_serials (DOC_rEF,CODE,ITEM_CODE,STATUS,TR_TRN) values (@doc_ref,@code,@item_code,@status,@tr_trn);"
                            ' The batch sets sc_serial status from the document type and the row's
                            ' Select flag. For example, IN or CM with Select 1 marks the serial
                            ' Sold with this reference, and with Select 0 makes it Available
                            ' again. SR reverses that pair. PR and DI mark Returned or Damage when
                            ' selected.
                            lsql = lsql & "If @DOC_TYPE In('IN','CM') AND @STATUS=0  BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE in('IN','CM') AND @STATUS=1 BEGIN update sc_serial set status='Sold',doc_ref=@doc_ref  where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE='SR' AND @STATUS=0 BEGIN update sc_serial set status='Sold' where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE='SR' AND @STATUS=1 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE='PR' AND @STATUS=0 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE='PR' AND @STATUS=1 BEGIN update sc_serial set status='Returned' where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE='DI' AND @STATUS=0 BEGIN update sc_serial set status='Available' where item_Code=@item_code and code=@code END ;"
                            lsql = lsql & "IF @DOC_TYPE='DI' AND @STATUS=1 BEGIN update sc_serial set status='Damage' where item_Code=@item_code and code=@code END ;"
                            cmd.Parameters.Clear()
                            cmd.CommandText = lsql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@code", serialrow.Item("code"))
                            cmd.Parameters.AddWithValue("@item_code", row.Item("item_code"))
                            cmd.Parameters.AddWithValue("@status", serialrow.Item("Select"))
                            cmd.Parameters.AddWithValue("@tr_trn", tran_trn)
                            cmd.ExecuteNonQuery()
                            ' A posted invoice also registers each serial through
                            ' mdl_serial_item.Insert, with an empty fifth argument and the current
                            ' store.
                            If doc_status = "P" Then
                                mdl_serial_item.Insert(cmd, row.Item("item_code"), serialrow.Item("code"), doc_ref, doc_type, "", usr_sales1.cmb_store.ComboBox.SelectedValue)
                            End If
                        Next
                    End If

                    rows = usr_sales1.dst_doc.Tables("optical").Select("trn=" & grid_trn)
                    If rows.Length > 0 Then
                        For Each OpticalRow As DataRow In rows  ' Loop over the rows.
                            ' The batch counts existing rows for this identity and reference, then
                            ' inserts when there are none and updates otherwise. That keeps one
                            ' optical row per saved line.
                            lsql = "declare @counter int ; set @counter =(select count(*) from  sc_optical_tran where trn=@trn and  doc_ref=@doc_ref);"
                            lsql = lsql & "if @counter = 0 begin  insert into sc_optical_tran (item_code,barcode,doc_ref, trn, sph, cyl, adds, doc_type, branch_code) values (@item_code,@barcode,@doc_ref, @trn, @sph, @cyl, @adds, @doc_type, @branch_code) ; "
                            lsql = lsql & " end "
                            lsql = lsql & "if @counter > 0 begin  update sc_optical_tran set  item_code=@item_code,barcode=@barcode,sph=@sph, cyl=@cyl, adds=@adds, doc_type=@doc_type, branch_code=@branch_code   where trn=@trn and  doc_ref=@doc_ref ; "
                            lsql = lsql & " end "

                            cmd.Parameters.Clear()
                            cmd.CommandText = lsql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                            cmd.Parameters.AddWithValue("@trn", tran_trn)
                            cmd.Parameters.AddWithValue("@sph", OpticalRow.Item("sph"))
                            cmd.Parameters.AddWithValue("@cyl", OpticalRow.Item("cyl"))
                            cmd.Parameters.AddWithValue("@adds", OpticalRow.Item("adds"))
                            cmd.Parameters.AddWithValue("@item_code", row.Item("item_code"))
                            cmd.Parameters.AddWithValue("@barcode", row.Item("barcode"))
                            cmd.ExecuteNonQuery()
                        Next
                    End If
                End If
                ' DoEvents lets the progress bar repaint during a long save. The step runs for
                ' every grid row, including skipped ones, so the bar reaches its maximum.
                Application.DoEvents()
                usr_sales1.ProgressBar1.Value += 1
                Select Case Code.Business_type
                    ' For a dental lab, each row stamps its source job order with this invoice. A
                    ' row without a source reference matches on an empty string.
                    Case BusinessType.Dental_Lab
                        cmd.Parameters.Clear()
                        cmd.CommandText = " update lab_job_order_master set inv_doc_ref=@doc_ref where doc_ref=@from_doc_ref;"
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                        cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(row.Item("from_doc_ref"), ""))
                        cmd.ExecuteNonQuery()
                    Case BusinessType.Jewellery
                        If doc_status = "P" Then
                            ' The statements cover every stored detail line of the document, not
                            ' only the current row, and they run again for each row. Each product
                            ' sold on the invoice is marked sold with this reference, and the
                            ' line's local total is recorded as the sold amount.
                            lsql = " update sc_jewelery_specifications set sold_out=1,sales_invoice=@doc_ref where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                            lsql = lsql & "update sc_jewelery_specifications set sold_amount=(select top(1) LOC_TOT_AMT from SO_IN_DETAIL where SO_IN_DETAIL.item_code=product_no and   doc_ref=@doc_ref) where product_no in (select item_code from SO_IN_DETAIL where doc_ref=@doc_ref);"
                            cmd.Parameters.Clear()
                            cmd.CommandText = lsql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                            cmd.ExecuteNonQuery()
                        End If
                    Case Else
                End Select

                ' Expiry-tracked rows report the sold quantity in base units: qty × factor, so 2
                ' boxes of factor 12 give 24. This call is made for posted and unposted saves
                ' alike, and doc_status is passed through.
                If IsNull(row.Item("stock_type"), "") = "ExpiryItem" Then
                    If IsNothing(expiry_item) Then
                        expiry_item = New LanriDex.cls_expiry_item
                    End If
                    expiry_item.Update_Expiry_Sold_Item(cmd, row.Item("item_code"), row.Item("barcode"), row.Item("expire_date"), IsNull(row.Item("batch_ref"), ""), doc_ref, tran_trn, doc_type, CDbl(row.Item("qty")) * CDbl(row.Item("factor")), usr_sales1.cmb_store.SelectedItem("code"), doc_status, IsNull(row.Item("production_date"), ""))
                End If
            Next

            cmd.Parameters.Clear()
            ' Header totals are rebuilt from the stored lines, replacing the textbox values
            ' written earlier. avg_cost is Σ qty × cost. vated_amt is the net of VAT over lines
            ' that carry VAT. BASE_AMT and CUST_AMT are Σ for_tot_amt, TRAN_AMT is Σ price × qty,
            ' and vat_amt is Σ line VAT.
            lsql = " update so_in_HEADER set so_in_HEADER.avg_cost = (select sum(item_qty*item_cost) from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=@doc_ref) where doc_ref=@doc_ref; "
            lsql = lsql & "update so_in_header set  vated_amt = (select sum(loc_tot_amt-vat_amt) from so_in_detail where isnull(vat_amt,0) <> 0 and so_in_detail.doc_ref=@doc_Ref) where doc_ref=@doc_Ref ;"
            lsql = lsql & "update SO_IN_HEADER set BASE_AMT = (select sum(for_tot_amt)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            lsql = lsql & "update SO_IN_HEADER set TRAN_AMT =(select  sum(ITEM_PRICE_FOR*item_qty)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            lsql = lsql & "update SO_IN_HEADER set CUST_AMT =(select  sum(for_tot_amt)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            lsql = lsql & "update SO_IN_HEADER set vat_amt =(select  sum(vat_amt)  from SO_IN_DETAIL where SO_IN_DETAIL.doc_ref=SO_IN_HEADER.doc_ref) where SO_IN_HEADER.doc_ref=@doc_ref;"
            cmd.CommandText = lsql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
            cmd.ExecuteNonQuery()
            ' Everything from here to the matching End If posts the accounting entry and runs only
            ' for status "P".
            If doc_status = "P" Then


                Dim Vat_Amt As Decimal = 0
                Dim VAtable_Amt As Decimal = 0
                ' Starts from the form's rate but is replaced by the stored header rate when the
                ' header row is read. A stored rate of 0 is forced to 1.
                Dim rate As Decimal = IsNull(txt_rate.Text, 1D)
                Dim discount_amt As Decimal = 0

                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "SELECT ISNULL(base_amt,0),ISNULL(vat_amt,0),ISNULL(rate,1),ISNULL(disc_amt,0) 
         FROM so_IN_header 
         WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)

                ' All four columns are wrapped in ISNULL, so the Get calls never meet a null. If
                ' no header row is found, the amounts stay 0.
                Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader
                    If reader.Read Then
                        VAtable_Amt = reader.GetDecimal(0)
                        Vat_Amt = reader.GetDecimal(1)
                        rate = reader.GetDecimal(2)
                        discount_amt = reader.GetDecimal(3)
                        If rate = 0 Then rate = 1
                    End If
                End Using

                Dim COGS As Decimal = 0
                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT SUM(ISNULL(disc_amt * ITEM_QTY,0)) 
         FROM SO_IN_DETAIL 
         WHERE doc_ref=@doc_ref"
                cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                ' Despite its name, COGS ends up holding the total line discount, Σ disc_amt ×
                ' item_qty. SUM returns NULL when there are no lines, which leaves it at 0.
                Dim discount_detail_amt = cmd.ExecuteScalar
                If Not discount_detail_amt Is Nothing AndAlso Not IsDBNull(discount_detail_amt) Then
                    COGS = CDec(discount_detail_amt)
                End If

                ' this code just to get the total disc for all item

                Dim Cash_Amt As Decimal = discount_amt + COGS
                ' The amount debited is BASE_AMT, the VAT-inclusive sum of line totals. For
                ' example, lines totalling 115 with VAT 15 debit 115, credit sales 100 and credit
                ' VAT 15, which balances to zero.
                Dim Customer_Amt As Decimal = VAtable_Amt

                Dim Receivable_Acc_Ref As String = IsNull(Code.get_system_parameter_value("receivable_Acc_ref"), "")
                Dim Customer_Acc_Ref As String = ""

                cmd.Parameters.Clear()
                cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code=@c"
                cmd.Parameters.AddWithValue("@c", txt_cust_code.Text)
                Dim cust_acc_obj = cmd.ExecuteScalar
                If Not cust_acc_obj Is Nothing AndAlso Not IsDBNull(cust_acc_obj) Then
                    Customer_Acc_Ref = cust_acc_obj
                End If

                Dim Selling_Acc_Ref As String = ""
                Dim Vat_Acc_Ref As String = ""
                Dim Discount_Acc_Ref As String = ""
                cmd.Parameters.Clear()
                ' The sales, VAT and discount accounts come from the POS master row for pos_id. If
                ' there is no row, all three stay empty.
                cmd.CommandText = "SELECT ISNULL(sales_acc_ref,''), ISNULL(pos_vat_acc_ref,''), ISNULL(pos_discount_acc_ref,'')         FROM posmaster          WHERE pos_id=@pid"
                cmd.Parameters.AddWithValue("@pid", pos_id)
                Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader
                    If reader.Read Then
                        Selling_Acc_Ref = reader.GetString(0)
                        Vat_Acc_Ref = reader.GetString(1)
                        Discount_Acc_Ref = reader.GetString(2)
                    End If
                End Using
                ' A system parameter supplies the VAT account when the POS master has none.
                If Vat_Acc_Ref = "" Then Vat_Acc_Ref = IsNull(Code.get_system_parameter_value("pos_vat_Acc_ref"), "")

                Dim PCN As New LanriDex.Accounts.DoubleEntery
                PCN.tran_date = CDate(txt_doc_date.Text)
                PCN.from_doc_ref = doc_ref
                ' The source type is recorded as "IN" whatever doc_type the form holds.
                PCN.from_doc_type = "IN"
                PCN.sub_code = txt_cust_code.Text
                PCN.sub_name = txt_cust_name.Text
                PCN.Description = IsNull(txt_rmarks.Text, "")
                PCN.Enteries = New List(Of LanriDex.Accounts.AccountEntery)
                Dim CurrencyCode As String = cmb_currency.SelectedValue
                Dim ExchangeRate As Decimal = rate
                Dim Remark As String = PCN.Description
                ' cash account 
                PCN.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id,
                                                         .curr_code = CurrencyCode,
                                                         .rate = ExchangeRate,
                                                         .amt = Customer_Amt,
                                                         .acc_ref = If(cmb_payment.SelectedValue = "0", Customer_Acc_Ref, CStr(cmb_payment.SelectedValue)),
                                                         .descr = Remark})

                ' Sales is credited net of VAT: -base + VAT, so -115 + 15 = -100 in the example
                ' above.
                PCN.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id,
                                                         .curr_code = CurrencyCode,
                                                         .rate = ExchangeRate,
                                                         .amt = -VAtable_Amt + Vat_Amt,
                                                         .acc_ref = Selling_Acc_Ref,
                                                         .descr = Remark})


                ' VAT is credited only when it is positive and an account is known. A zero-VAT
                ' invoice posts just the customer and sales lines.
                If Vat_Amt > 0 AndAlso Vat_Acc_Ref <> "" Then
                    ' vat account 
                    PCN.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id,
                                             .curr_code = CurrencyCode,
                                             .rate = ExchangeRate,
                                             .amt = -Vat_Amt,
                                             .acc_ref = Vat_Acc_Ref,
                                             .descr = Remark})
                End If

                ' The discount entry and its offsetting sales credit are added only for a
                ' positive combined discount with a discount account set.
                If Cash_Amt > 0 AndAlso Discount_Acc_Ref <> "" Then
                    ' Cash_Amt combines the header discount with the line discounts: a header
                    ' discount of 5 plus line discounts of 2.5 × 4 gives 15. It is debited to the
                    ' discount account and credited back to sales, so the pair nets to zero.
                    PCN.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id,
                         .curr_code = CurrencyCode,
                         .rate = ExchangeRate,
                         .amt = Cash_Amt,
                         .acc_ref = Discount_Acc_Ref,
                         .descr = Remark})
                    PCN.Enteries.Add(New LanriDex.Accounts.AccountEntery With {.user_id = Code.usr_id,
                         .curr_code = CurrencyCode,
                         .rate = ExchangeRate,
                         .amt = -Cash_Amt,
                         .acc_ref = Selling_Acc_Ref,
                         .descr = Remark})
                End If

                ' The journal is posted on the same connection and transaction. A failure throws,
                ' which sends control to the Catch, so the invoice and its journal are rolled back
                ' together.
                If Not LanriDex.Accounts.Transactions.Update_Tran(PCN, cmd.Connection, cmd.Transaction, Code.usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery) Then Throw New ApplicationException("Failed to post Invoice (IN) double-entry.")
                ''
                cmd.Parameters.Clear()
                cmd.CommandText = "UPDATE sc_mast 
         SET modifiy_date=GETDATE() 
         WHERE code IN (SELECT item_code FROM so_IN_detail WHERE doc_ref=@d)"
                cmd.Parameters.AddWithValue("@d", doc_ref)
                cmd.ExecuteNonQuery()
            End If
            ''

            ' Update document header
            cmd.Parameters.Clear()
            ' Status and customer balance are written last, so the stored balance is read inside
            ' this transaction after any journal posting above.
            lsql = "update so_IN_header set modifiy_date =(getdate()),status=@status ,customer_balance=(select balance from acc_master where acc_ref=(select acc_ref from cust_master where code=so_IN_header.cust_code)) where doc_ref=@doc_ref ;"
            lsql = lsql & "update sc_mast set   modifiy_date =(getdate()) where code in (select ITEM_CODE from  so_IN_detail where doc_ref=@doc_ref) ;"
            cmd.CommandText = lsql
            cmd.CommandType = CommandType.Text
            ' A Nothing status is stored as an empty string.
            cmd.Parameters.AddWithValue("@status", If(doc_status, ""))
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()

            ' The commit is the only path that makes any of the writes above permanent.
            Trans.Commit()
            txt_doc_ref.Text = doc_ref
            Save_Document = True
            Exit Try

        Catch ex As Exception
            Try
                ' Disposing the uncommitted transaction rolls back every write made on it.
                ' SqlExceptions raised while cleaning up or showing the message are swallowed by
                ' the inner Try.
                Me.doc_Transactions.Dispose()

                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
                GC.Collect()
            Catch exp As SqlClient.SqlException

            End Try
        Finally
            ' Runs on success, failure and early exit alike, resetting the progress bar and
            ' releasing the connection, command and transaction.
            usr_sales1.ProgressBar1.Value = 0
            If IsNothing(cn) = False Then
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                    ' ClearAllPools empties every SqlClient connection pool in the process, not
                    ' just this connection's.
                    cn.ClearAllPools()

                End If
            End If
            cn.Dispose()
            cmd.Dispose()
            GC.Collect()
            ' The field still points at the transaction after a commit or a Catch disposal, so it
            ' can be disposed a second time here.
            If IsNothing(doc_Transactions) = False Then
                Me.doc_Transactions.Dispose()
            End If
            GC.Collect()
        End Try

    End Function
#End Region
End Class
