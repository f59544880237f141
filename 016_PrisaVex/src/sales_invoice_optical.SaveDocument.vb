' Saves an optical sales invoice in one SQL transaction. It first stores the optical job, meaning
' the prescription values for both eyes, through cls_optical_project. It then inserts or updates
' the SO_IN_HEADER row and its terms, and rebuilds the detail lines, serial movements, optical
' lens rows and expiry batches from the in-memory datasets of usr_sales1. For a posted document
' (status "P") it also builds a balanced journal from the saved header and lines, and it generates
' a receipt voucher when a payment type is chosen on frm_invoice_payment. All statements share one
' SqlCommand, whose parameters are cleared and rebound before each batch, and the class field
' doc_Transactions holds the transaction from start to commit. On success the document and job
' references are written back to the form, so the next save updates the same records.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports GreenTechConnections.mycon
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports MaxBootstrapWinFormsControls.MaxBootstrapCards

Partial Public Class sales_invoice_optical
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Returns True only after a commit. It returns False when the optical job save fails, when the
    ''' receipt voucher fails, or when any exception is caught. doc_status "P" turns on serial
    ''' registration, journal posting and receipt generation. frm_payment is read only in that case.
    ''' </summary>
    Function Save_Document(ByVal doc_status As String, frm_payment As frm_invoice_payment) As Boolean

        ' Holds the SCOPE_IDENTITY of the most recent SO_IN_DETAIL insert. Serial, optical,
        ' package and expiry rows use it to point at their line.
        Dim trans_ref As Integer
        ' Created on the first expiry-tracked row and reused for the rest of the loop.
        Dim expiry_item As LanriDex.cls_expiry_item
        ' Starts from the form's reference. If that is empty, a new number is generated below.
        ' Once this method has succeeded, later saves therefore reuse the same reference and
        ' update instead of creating a new document.
        Dim print_doc_ref As String

        print_doc_ref = txt_doc_ref.Text
        Dim cnt As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = cnt.CreateCommand

        Try


            ' doc_Transactions is not declared in this method, so the transaction lives beyond it.
            ' The Finally block disposes it on every exit path.
            doc_Transactions = cnt.BeginTransaction

            cmd.Connection = cnt
            ' Replaces the command created above with a fresh one that is bound to the
            ' transaction. Every statement below must run on this command so that it takes part in
            ' the same commit or rollback.
            cmd = cnt.CreateCommand
            cmd.Transaction = doc_Transactions

            Dim job_ref As String
            Dim doc_status_result As Max_documents.DocumentStatus
            Dim opt As cls_optical_project = New cls_optical_project
            ' The optical job is saved first, on the same transaction, from the prescription
            ' fields for both eyes. The prism and decentration fields default to 0 and the other
            ' eye fields to "". Its Doc_Ref becomes job_ref, which is later linked to this invoice
            ' in g_projects.
            doc_status_result = opt.Save_Optical_project(cmd, txt_job_ref.Text, txt_other_ref.Text, Branch_Code, Format(CDate(txt_doc_date.Text), GlobalDatedFromat), txt_cust_code.Text, "", "", Now, IsNull(txt_item_right.Text, ""), IsNull(txt_item_right.Tag, ""), IsNull(txt_item_left.Text, ""), IsNull(txt_item_left.Tag, ""), "", 0, IsNull(left_sphere.Text, ""), IsNull(right_sphere.Text, ""), IsNull(left_cyl.Text, ""), IsNull(right_cyl.Text, ""), IsNull(left_axis.Text, ""), IsNull(right_axis.Text, ""), IsNull(left_add.Text, ""), IsNull(right_add.Text, ""), IsNull(left_dia.Text, ""), IsNull(right_dia.Text, ""), IsNull(left_far_pd.Text, ""), IsNull(right_far_pd.Text, ""), IsNull(left_near_pd.Text, ""), IsNull(right_newr_pd.Text, ""), IsNull(txt_prism_in_left.Text, 0), IsNull(txt_prism_in_r.Text, 0), IsNull(txt_prism_up_l.Text, 0), IsNull(txt_prism_up_r.Text, 0), IsNull(txt_decnt_l.Text, 0), IsNull(txt_decnt_r.Text, 0), txt_cust_name.Text, Nothing, Nothing)

            If doc_status_result.Status Then
                job_ref = doc_status_result.Doc_Ref
            Else
                ' The job save failed, so nothing further is written and the caller gets False.
                Return False
            End If

            If print_doc_ref = "" Then
                ' Numbering runs on the transaction's command, so the generated reference belongs
                ' to the same unit of work as the invoice.
                print_doc_ref = Auto_Generate(cmd, doc_type)
            End If

            Dim sql As String

            sql = "if @sales_man='0' set  @sales_man= '0';"
            ' @trn carries doc_trn. A value of 0 inserts a new header, and any positive value
            ' updates the existing header matched by DOC_REF. The update leaves CREATE_DATE and
            ' DOC_REF unchanged.
            sql = sql & "if @trn=0  begin INSERT INTO [SO_IN_HEADER] (lpo_ref,sales_man_name, " _
            & " sales_perc,   COMPANY,     DOC_REF,     DOC_TYPE,     DOC_DATE,     CUST_CODE,     CUST_NAME,     TEL,     MOBILE,     ADDRESS,     Term_code,     Price_code, " _
            & "   locn_code,     cust_ref,     cust_Date,     LPO_NO,     LPO_DATE,     CURR,     RATE,     CUST_AMT,     " _
            & " BASE_AMT,     DUEDATE,     TRAN_AMT,     DISC_AMT,     DISC_PER,     ANAL1,     ANAL2,     ANAL3, " _
            & "    USR,     ROLE,     CREATE_DATE, loc_curr,sales_man,vat_amt ,branch_code) " _
            & "VALUES (@lpo_ref,@sales_man_name, @sales_perc,   @COMPANY,     @DOC_REF,     @DOC_TYPE,     " _
            & "@DOC_DATE,     @CUST_CODE,     @CUST_NAME,     @TEL,     @MOBILE,     @ADDRESS,     @Term_code,  " _
            & "   @Price_code,     @locn_code,     @cust_ref,     @cust_Date,     @LPO_NO,     @LPO_DATE, " _
            & "    @CURR,     convert(decimal(20,6),@RATE),     convert(money,@CUST_AMT),     convert(money,@BASE_AMT), " _
            & "    @DUEDATE,     convert(money,@TRAN_AMT),     convert(decimal(20,3),@DISC_AMT),     convert(decimal(20,3),@DISC_PER),    " _
            & " @ANAL1,     @ANAL2,     @ANAL3,     @USR,     @ROLE,     @CREATE_DATE, @loc_curr,@sales_man,@vat_amt,@branch_code) end ;"
            sql = sql & "if @trn > 0 begin  UPDATE [SO_IN_HEADER] SET  lpo_ref=@lpo_ref,sales_man_name=@sales_man_name, sales_perc=@sales_perc," _
            & "  COMPANY = @COMPANY,     DOC_TYPE = @DOC_TYPE,     DOC_DATE = @DOC_DATE,     " _
            & "CUST_CODE = @CUST_CODE,     CUST_NAME = @CUST_NAME,     TEL = @TEL,     MOBILE = @MOBILE,    " _
            & "ADDRESS = @ADDRESS,     Term_code = @Term_code,     Price_code = @Price_code,     locn_code = @locn_code,     " _
            & "cust_ref = @cust_ref,     cust_Date = @cust_Date,     LPO_NO = @LPO_NO,     LPO_DATE = @LPO_DATE,     " _
            & "CURR = @CURR,     RATE = @RATE,     CUST_AMT = @CUST_AMT,     BASE_AMT = @BASE_AMT,     " _
            & "DUEDATE = @DUEDATE,     TRAN_AMT = @TRAN_AMT,     DISC_AMT = @DISC_AMT,     DISC_PER = @DISC_PER,    " _
            & " ANAL1 = @ANAL1,     ANAL2 = @ANAL2,     ANAL3 = @ANAL3,    USR = @USR,     ROLE = @ROLE, loc_curr=@loc_curr ,sales_man=@sales_man,vat_amt=@vat_amt,branch_code=@branch_code  " _
             & "Where      DOC_REF = @DOC_REF end ;"

            ' Terms are always deleted and then reinserted. Only one insert is issued, bound to
            ' the first row of dst_doc.Tables(1), so at most one terms row is stored per save.
            sql = sql & "delete from sc_doc_terms where doc_ref=@doc_ref and doc_type=@doc_type and branch_code=@branch_code;"
            If dst_doc.Tables(1).Rows.Count > 0 Then
                sql = sql & "insert into sc_doc_terms  (doc_ref, doc_type, condition_en_details, condition_ar_details, name, branch_code) values (@doc_ref, @doc_type, @condition_en_details, @condition_ar_details, @name, @branch_code) ;"
            End If

            cmd.Parameters.Clear()
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@lpo_ref", txt_lpo.Text)
            cmd.Parameters.AddWithValue("@DOC_REF", print_doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)

            ' DOC_DATE is sent as a string in GlobalDatedFromat. cust_Date, LPO_DATE and DUEDATE
            ' below are all taken as the same document date, parsed with CDate.
            cmd.Parameters.AddWithValue("@DOC_DATE", Format(CDate(txt_doc_date.Text), Code.GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@CUST_CODE", txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@CUST_NAME", txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", txt_mobile.Text)
            cmd.Parameters.AddWithValue("@ADDRESS", txt_address.Text)
            cmd.Parameters.AddWithValue("@Term_code", "")

            ' The price list and store come from the combos inside usr_sales1. The same store
            ' value is also written on every detail line.
            cmd.Parameters.AddWithValue("@Price_code", usr_sales1.cmb_price_list.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@locn_code", usr_sales1.cmb_store.ComboBox.SelectedValue)
            cmd.Parameters.AddWithValue("@cust_ref", txt_other_ref.Text)
            cmd.Parameters.AddWithValue("@cust_Date", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@LPO_NO", "")
            cmd.Parameters.AddWithValue("@LPO_DATE", CDate(txt_doc_date.Text))
            ' Without a selected currency the default currency code is used. The rate falls back
            ' to 1 when its box is empty.
            cmd.Parameters.AddWithValue("@CURR", IsNull(cmb_currency.SelectedValue, Code.Default_Currency_Code))
            cmd.Parameters.AddWithValue("@RATE", IsNull(txt_rate.Text, 1))
            ' CUST_AMT and BASE_AMT both take the net amount, and TRAN_AMT takes the gross amount.
            ' Posting later reads BASE_AMT back as the amount debited to the customer.
            cmd.Parameters.AddWithValue("@CUST_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@BASE_AMT", IsNull(usr_sales1.txt_net_amt.Text, 0))
            cmd.Parameters.AddWithValue("@DUEDATE", CDate(txt_doc_date.Text))
            cmd.Parameters.AddWithValue("@TRAN_AMT", IsNull(usr_sales1.txt_amt.Text, 0))

            ' The header discount amount is always written as 0. Discounts therefore reach the
            ' journal only through the per-line discounts.
            cmd.Parameters.AddWithValue("@DISC_AMT", 0D)
            cmd.Parameters.AddWithValue("@DISC_PER", IsNull(usr_sales1.txt_disc_perc.Text, 0))
            cmd.Parameters.AddWithValue("@ANAL1", txt_rmarks.Text)
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")

            cmd.Parameters.AddWithValue("@USR", Code.usr_id)
            cmd.Parameters.AddWithValue("@ROLE", Code.role)

            ' Passed as text in day/month-name/year form, for example 05/March/2024, and converted
            ' by SQL Server on insert.
            cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, "dd/MMMM/yyyy"))
            cmd.Parameters.AddWithValue("@TRN", doc_trn)
            cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)

            cmd.Parameters.AddWithValue("@sales_man_name", cmb_users.Text)

            ' With a salesman selected, the commission comes from that item's "comision" column,
            ' defaulting to 0. With none selected, an empty code and 0 percent are used.
            If IsNothing(cmb_users.SelectedItem) = False Then
                cmd.Parameters.AddWithValue("@sales_perc", IsNull(cmb_users.SelectedItem("comision"), 0))
                cmd.Parameters.AddWithValue("@Sales_Man", cmb_users.SelectedValue)
            Else
                cmd.Parameters.AddWithValue("@Sales_Man", "")
                cmd.Parameters.AddWithValue("@sales_perc", 0)
            End If
            cmd.Parameters.AddWithValue("@vat_amt", IsNull(usr_sales1.txt_vat.Text, 0))
            cmd.Parameters.AddWithValue("@branch_code", IsNull(Current_Branch_Code, Code.Branch_Code))

            ' These three parameters are bound either way, because the batch text always declares
            ' them when the insert is present. With no terms row they are sent as NULL.
            If dst_doc.Tables(1).Rows.Count > 0 Then

                cmd.Parameters.AddWithValue("@condition_en_details", dst_doc.Tables(1).Rows(0).Item("condition_en_details"))
                cmd.Parameters.AddWithValue("@condition_ar_details", dst_doc.Tables(1).Rows(0).Item("condition_ar_details"))
                cmd.Parameters.AddWithValue("@name", dst_doc.Tables(1).Rows(0).Item("name"))

            Else
                cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
                cmd.Parameters.AddWithValue("@name", DBNull.Value)
            End If

            ' Runs the header upsert and the terms rewrite as one batch.
            cmd.ExecuteNonQuery()

            sql = Nothing

            cmd.Parameters.Clear()
            ' Lines, serials, optical rows and open batch rows (status null or 'O') are removed and
            ' rebuilt on every save, so a resave does not duplicate them. Batch rows with any other
            ' status are kept.
            cmd.CommandText = "delete SO_IN_DETAIL where doc_ref=@doc_ref;delete so_in_serials where doc_ref=@doc_ref;delete from sc_batch_item_trans where doc_ref=@doc_ref and isnull(status,'O') = 'O' ;delete from sc_optical_tran where doc_ref=@doc_ref and doc_type=@doc_type;"
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", print_doc_ref)
            cmd.Parameters.AddWithValue("@doc_type", doc_type)
            cmd.ExecuteNonQuery()



            Dim pack_row As DataRow
            Dim pack_data As DataRow()
            ' Each package row is stamped from the first item row whose TRN equals its
            ' package_trn. It copies that row's doc_ref and locn_code, gets zero money values and
            ' a new TRN, and is then merged into the items table. A package row with no matching
            ' item keeps its own values.
            For Each pack_row In usr_sales1.dst_doc.Tables("package").Rows

                pack_data = usr_sales1.dst_doc.Tables("items").Select("TRN=" & pack_row("package_trn"))
                If pack_data.Length > 0 Then
                    pack_row("doc_ref") = pack_data(0)("doc_ref")
                    pack_row("locn_code") = pack_data(0)("locn_code")
                    pack_row("discount") = 0
                    pack_row("Total") = 0
                    pack_row("vat_amt") = 0
                    ' The TRN is set to one above the value returned by GenerateTranID.
                    pack_row("TRN") = usr_sales1.GenerateTranID() + 1
                    pack_row("local_price") = 0
                    pack_row("comment") = ""
                    pack_row("total_cost") = 0

                End If

            Next
            ' After the merge, package rows go through the same detail loop as ordinary items.
            ' They are written only if they carry a unit.
            usr_sales1.dst_doc.Tables("items").Merge(usr_sales1.dst_doc.Tables("package"))


            Dim dsr2 As DataRow()


            ' An empty filter selects every row, sorted by ascending TRN. The array is fixed here,
            ' so changes made to rows during the loop do not change which rows are visited.
            dsr2 = usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")

            For Each row As DataRow In dsr2
                ' A row with a null or empty unit gets no detail line, serial rows or optical
                ' rows. The expiry step after this block still runs for it.
                If IsNull(row("unit"), "") <> "" Then
                    ' The batch ends by copying SCOPE_IDENTITY() into the output parameter
                    ' @tran_trn. This returns the new line's identity in the same round trip.
                    sql = "insert into so_IN_detail (from_trn,from_doc_ref,total_line_discount,total_cost,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT,ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price,package_trn,sales_man_code,sales_man_perc,sales_man_amt,taxHeaderID,taxPercentage,taxList,taxValues,vatCategory)  " _
                  & " values(@from_trn,@from_doc_ref,@total_line_discount,@total_cost,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price,@package_trn,@sales_man_code,@sales_man_perc,@sales_man_amt,@taxHeaderID,@taxPercentage,@taxList,@taxValues,@vatCategory);Set @tran_trn = (Select SCOPE_IDENTITY()); "

                    cmd.Parameters.Clear()
                    cmd.CommandText = sql
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.AddWithValue("@package_trn", row("package_trn"))
                    cmd.Parameters.AddWithValue("@barcode", (row("barcode")))
                    cmd.Parameters.AddWithValue("@DOC_REF", print_doc_ref)
                    cmd.Parameters.AddWithValue("@LINE_TYPE", "S")
                    cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                    cmd.Parameters.AddWithValue("@ITEM_CODE", (row("item_code")))
                    cmd.Parameters.AddWithValue("@ITEM_DESCR", (row("Name")))
                    cmd.Parameters.AddWithValue("@ITEM_QTY", IsNull(row("qty"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_UNIT", IsNull(row("unit"), "PCS"))
                    cmd.Parameters.AddWithValue("@FACTOR", IsNull(row("factor"), 1))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE", (row("price")))
                    ' This stores a per-unit discount. For example, a line discount of 10 on qty 4
                    ' gives 2.5, and a qty of 0 gives 0. Posting later rebuilds the total as
                    ' disc_amt * ITEM_QTY, so 2.5 * 4 = 10.
                    cmd.Parameters.AddWithValue("@DISC_AMT", If(IsNull(row("qty"), 1) = 0, 0, IsNull(row("discount"), 0) / IsNull(row("qty"), 1)))
                    cmd.Parameters.AddWithValue("@total_line_discount", IsNull(row("discount"), 0))
                    cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                    Dim AMT_L As Double = Currency(IsNull(row("Total"), 0), False)
                    cmd.Parameters.AddWithValue("@LOC_TOT_AMT", Currency(IsNull(row("Total"), 0), False))
                    cmd.Parameters.AddWithValue("@FOR_TOT_AMT", Currency(IsNull(row("Total"), 0), False))
                    cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", IsNull(row("price"), 0))
                    cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                    cmd.Parameters.AddWithValue("@trn", IsNull(row("trn"), 0))
                    cmd.Parameters.AddWithValue("@tran_trn", 0)
                    ' The parameter is marked InputOutput so that the value set inside the batch
                    ' can be read back after ExecuteNonQuery.
                    cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                    cmd.Parameters("@tran_trn").Size = 1000
                    cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                    cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                    cmd.Parameters.AddWithValue("@vat_amt", IsNull(row("vat_amt"), 0))
                    cmd.Parameters.AddWithValue("@comment", row("comment"))
                    cmd.Parameters.AddWithValue("@local_price", IsNull(row("local_price"), 0))

                    cmd.Parameters.AddWithValue("@taxHeaderID", row("taxHeaderID"))
                    cmd.Parameters.AddWithValue("@taxPercentage", row("taxPercentage"))
                    cmd.Parameters.AddWithValue("@taxList", row("taxList"))
                    cmd.Parameters.AddWithValue("@taxValues", row("taxValues"))
                    cmd.Parameters.AddWithValue("@vatCategory", row("vatCategory"))


                    cmd.Parameters.AddWithValue("@total_cost", IsNull(row("total_cost"), 0))

                    ' For retail businesses with a non-zero cost and qty, the unit cost is derived
                    ' from the row total. For example, a total_cost of 30 for qty 3 gives 10.
                    ' Otherwise the row's item_cost is used as it is.
                    If Business_type = LanriDex.LanriDex.BusinessType.Retail AndAlso IsNull(row("total_cost"), 0) <> 0 AndAlso IsNull(row("qty"), 0) <> 0 Then
                        cmd.Parameters.AddWithValue("@item_cost", IsNull(row("total_cost"), 0) / row("qty"))
                    Else
                        cmd.Parameters.AddWithValue("@item_cost", IsNull(row("item_cost"), 0))
                    End If

                    cmd.Parameters.AddWithValue("@from_doc_ref", IsNull(row("from_doc_ref"), ""))
                    cmd.Parameters.AddWithValue("@from_trn", row("from_trn"))

                    cmd.Parameters.AddWithValue("@sales_man_code", row("sales_man_code"))
                    cmd.Parameters.AddWithValue("@sales_man_perc", row("sales_man_perc"))
                    cmd.Parameters.AddWithValue("@sales_man_amt", row("sales_man_amt"))

                    cmd.ExecuteNonQuery()
                    ' The new identity is kept so that this line's serial, optical and expiry
                    ' rows, and its package children, can reference it.
                    trans_ref = cmd.Parameters("@tran_trn").Value

                    Dim dt() As DataRow
                    ' The in-memory trn is captured before the code below can overwrite it. The
                    ' serial and optical lookups match on this original value, not on the database
                    ' identity.
                    Dim line_trn As Object = row("trn")
                    ' Child rows whose package_trn points at this row are repointed to the new
                    ' identity, so any of them written after this point carry the database id. The
                    ' parent row's own trn is replaced only when at least one child exists.
                    dt = usr_sales1.dst_doc.Tables("items").Select("package_trn=" & row("TRN"), "TRN asc")
                    For Each row1 As DataRow In dt
                        row1("package_trn") = trans_ref
                        row("trn") = trans_ref
                    Next

                    Dim sr() As DataRow
                    sr = usr_sales1.dst_doc.Tables("serial").Select("trn=" & line_trn)
                    If sr.Length > 0 Then
                        For Each row2 As DataRow In sr
                            ' Each serial is recorded against the line, and sc_serial is then
                            ' moved according to doc type and the row's "Select" flag. For IN or
                            ' CM, selected means Sold with this doc_ref and unselected means
                            ' Available. SR reverses these. PR gives Returned or Available, and DI
                            ' gives Damage or Available. Any other doc type only gets the
                            ' So_IN_serials insert.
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
                            cmd.Parameters.AddWithValue("@doc_ref", print_doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@code", row2("code"))
                            cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                            cmd.Parameters.AddWithValue("@status", row2("Select"))
                            cmd.Parameters.AddWithValue("@tr_trn", trans_ref)
                            cmd.ExecuteNonQuery()
                            ' Extra serial registration through mdl_serial_item happens only for
                            ' posted documents.
                            If doc_status = "P" Then
                                mdl_serial_item.Insert(cmd, row("item_code"), row2("code"), print_doc_ref, doc_type, "", usr_sales1.cmb_store.ComboBox.SelectedValue)
                            End If

                        Next

                    End If
                    Dim optic() As DataRow

                    optic = usr_sales1.dst_doc.Tables("optical").Select("trn=" & line_trn)

                    If optic.Length > 0 Then
                        For Each row1 As DataRow In optic
                            ' The lens row is keyed by the new line identity and doc_ref. It is
                            ' inserted when no row with that pair exists and updated otherwise.
                            ' The sph, cyl and adds values come from the optical row, and the item
                            ' code and barcode come from the parent line.
                            sql = "declare @counter int ; set @counter =(select count(*) from  sc_optical_tran where trn=@trn and  doc_ref=@doc_ref);"
                            sql = sql & "if @counter = 0 begin  insert into sc_optical_tran (item_code,barcode,doc_ref, trn, sph, cyl, adds, doc_type, branch_code) values (@item_code,@barcode,@doc_ref, @trn, @sph, @cyl, @adds, @doc_type, @branch_code) ; "
                            sql = sql & " end "
                            sql = sql & "if @counter > 0 begin  update sc_optical_tran set  item_code=@item_code,barcode=@barcode,sph=@sph, cyl=@cyl, adds=@adds, doc_type=@doc_type, branch_code=@branch_code   where trn=@trn and  doc_ref=@doc_ref ; "
                            sql = sql & " end "

                            cmd.Parameters.Clear()
                            cmd.CommandText = sql
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@doc_ref", print_doc_ref)
                            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
                            cmd.Parameters.AddWithValue("@trn", trans_ref)
                            cmd.Parameters.AddWithValue("@sph", row1("sph"))
                            cmd.Parameters.AddWithValue("@cyl", row1("cyl"))
                            cmd.Parameters.AddWithValue("@adds", row1("adds"))
                            cmd.Parameters.AddWithValue("@item_code", row("item_code"))
                            cmd.Parameters.AddWithValue("@barcode", row("barcode"))
                            cmd.ExecuteNonQuery()


                        Next
                    End If
                End If

                ' This is checked for every row, including rows without a unit. It passes whatever
                ' trans_ref the last inserted line produced. The quantity is converted to base
                ' units, so qty 2 with factor 12 gives 24. The store code is read from the store
                ' combo's selected item.
                If IsNull(row("stock_type"), "") = "ExpiryItem" Then
                    If IsNothing(expiry_item) Then expiry_item = New LanriDex.cls_expiry_item
                    expiry_item.Update_Expiry_Item(cmd, row("item_code"), row("barcode"), row("expire_date"), IsNull(row("batch_ref"), ""), print_doc_ref, trans_ref, doc_type, row("qty") * row("factor"), usr_sales1.cmb_store.SelectedItem("code"), doc_status, IsNull(row("production_date"), ""))
                End If
            Next

            cmd.Parameters.Clear()

            ' Header totals are recomputed from the lines just written. avg_cost is the sum of
            ' item_cost * qty. vated_amt sums loc_tot_amt - vat_amt over lines with non-zero VAT;
            ' for example, a 115 line with 15 VAT contributes 100. An empty payment_acc_ref is
            ' normalised to 0.
            sql = " update so_in_header set avg_cost = (select sum(isnull(item_cost,0) * isnull(item_qty,0)) from so_in_detail where so_in_detail.doc_ref=@doc_Ref),vated_amt = (select sum(loc_tot_amt-vat_amt) from so_in_detail where isnull(vat_amt,0) <> 0 and so_in_detail.doc_ref=@doc_Ref) where doc_ref=@doc_Ref ;"
            sql = sql & "update so_IN_header set so_IN_header.payment_acc_ref=0 where so_IN_header.payment_acc_ref='' and doc_ref=@doc_ref;"
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_Ref", print_doc_ref)
            cmd.ExecuteNonQuery()


            ' Posting runs on the same connection and transaction. An error inside is shown in a
            ' message box and the invoice is rolled back, so no posted invoice is left without
            ' its journal entries.
            If doc_status = "P" Then
                Try
                    Dim doc_ref As String = print_doc_ref
                    Dim trn_date As Date = CDate(txt_doc_date.Text)
                    Dim description As String = IsNull(txt_rmarks.Text, "")

                    ' Amount fields
                    Dim base_amt As Decimal = 0D      ' BASE_AMT from header (net amt local)
                    ' The declared defaults apply only if the header row cannot be read back.
                    Dim vat_amt As Decimal = 0D       ' VAT amount from header
                    Dim rate As Decimal = IsNull(txt_rate.Text, 1D)  ' local currency rate

                    Dim disc_amt As Decimal = 0D ' total discount sales

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' The amounts are read back from the header written earlier in this
                    ' transaction, so the journal matches what was stored rather than the form
                    ' text. A stored rate of 0 is treated as 1.
                    cmd.CommandText = "SELECT ISNULL(base_amt,0),ISNULL(vat_amt,0),ISNULL(rate,1),ISNULL(disc_amt,0) FROM so_IN_header WHERE doc_ref=@doc_ref"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    Using dr = cmd.ExecuteReader()
                        If dr.Read() Then
                            base_amt = dr.GetDecimal(0)
                            vat_amt = dr.GetDecimal(1)
                            rate = dr.GetDecimal(2)
                            disc_amt = dr.GetDecimal(3)
                            If rate = 0 Then rate = 1
                        End If
                    End Using


                    ' Total line discount for the invoice, rebuilt from the per-unit discounts
                    ' stored on the detail lines.
                    Dim item_disc_amt As Decimal = 0D
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT SUM(ISNULL(disc_amt * ITEM_QTY,0)) FROM SO_IN_DETAIL WHERE doc_ref=@doc_ref"
                    cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
                    Dim disc_obj = cmd.ExecuteScalar()
                    If disc_obj IsNot Nothing AndAlso Not IsDBNull(disc_obj) Then
                        item_disc_amt = CDec(disc_obj)
                    End If

                    ' The header part is always 0 for invoices saved by this method, so in
                    ' practice this equals the line discounts.
                    Dim total_disc As Decimal = disc_amt + item_disc_amt
                    Dim debit As Decimal = base_amt

                    ' The receivable account comes from a system parameter. The customer side uses
                    ' the acc_ref of the customer's own cust_master record.
                    Dim recv_acc As String = IsNull(get_system_parameter_value("receivable_Acc_ref"), "")
                    Dim sales_acc As String = ""
                    cmd.Parameters.Clear()
                    cmd.CommandText = "SELECT acc_ref FROM cust_master WHERE code=@code"
                    cmd.Parameters.AddWithValue("@code", txt_cust_code.Text)
                    Dim custObj = cmd.ExecuteScalar()
                    If custObj IsNot Nothing AndAlso Not IsDBNull(custObj) Then sales_acc = CStr(custObj)

                    Dim disc_acc As String = ""
                    Dim vat_acc As String = ""
                    cmd.Parameters.Clear()
                    ' The discount and VAT accounts are taken from the POS master row for pos_id.
                    ' Only the VAT account has a system-parameter fallback, so an empty discount
                    ' account means the discount is not posted.
                    cmd.CommandText = "SELECT ISNULL(pos_discount_acc_ref,''),ISNULL(pos_vat_acc_ref,'') FROM posmaster WHERE pos_id=@pos_id"
                    cmd.Parameters.AddWithValue("@pos_id", pos_id)
                    Using dr2 = cmd.ExecuteReader()
                        If dr2.Read() Then
                            disc_acc = dr2.GetString(0)
                            vat_acc = dr2.GetString(1)
                        End If
                    End Using


                    If String.IsNullOrWhiteSpace(vat_acc) Then
                        vat_acc = IsNull(get_system_parameter_value("pos_vat_Acc_ref"), "")
                    End If

                    ' These exceptions are caught just below and rethrown with the "Posting Sales
                    ' Invoice (IN) failed" prefix.
                    If String.IsNullOrWhiteSpace(recv_acc) Then
                        Throw New ApplicationException("receivable_Acc_ref parameter not configured.")
                    End If
                    If String.IsNullOrWhiteSpace(sales_acc) Then
                        Throw New ApplicationException("Customer account not configured.")
                    End If

                    ' The journal header is always tagged "IN" as its source type with this
                    ' invoice's reference. tran_ref 0 is passed into Update_Tran, which receives
                    ' this object below.
                    Dim db As New LanriDex.Accounts.DoubleEntery With {
                                .tran_ref = 0,
                                .tran_date = trn_date,
                                .from_doc_ref = doc_ref,
                                .from_doc_type = "IN",
                                .sub_code = txt_cust_code.Text,
                                .sub_name = txt_cust_name.Text,
                                .Description = description,
                                .Enteries = New List(Of LanriDex.Accounts.AccountEntery)
                            }
                    ' Posting currency & rate (document based)
                    Dim post_currency As String = IsNull(cmb_currency.SelectedValue, Code.Default_Currency_Code)
                    Dim post_rate As Decimal = rate
                    ' A VAT or discount line is added only when its amount is positive and an
                    ' account is known. The receivable credit uses the same flags, so the entries
                    ' still sum to zero when either line is skipped.
                    Dim vat_posted As Boolean = vat_amt > 0 AndAlso Not String.IsNullOrWhiteSpace(vat_acc)
                    Dim disc_posted As Boolean = total_disc > 0 AndAlso Not String.IsNullOrWhiteSpace(disc_acc)


                    ' Positive amt is a debit and negative amt a credit, as the receivable entry
                    ' below marks. The customer is debited base_amt and the receivable account
                    ' credited base_amt less any VAT credited below, plus any discount debited below.
                    db.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                        .user_id = usr_id,
                        .curr_code = post_currency,
                        .rate = CDbl(post_rate),
                        .amt = debit,
                        .acc_ref = sales_acc,
                        .descr = description
                    })


                    ' Worked example: base 115, VAT 15 and discount 10 give customer +115,
                    ' receivable -(115 - 15 + 10) = -110, VAT -15 and discount +10, which totals
                    ' 0. Without a discount account the receivable is -100 and VAT -15, which
                    ' again balances.
                    db.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                        .user_id = usr_id,
                        .curr_code = post_currency,
                        .rate = CDbl(post_rate),
                        .amt = -(debit - If(vat_posted, vat_amt, 0D) + If(disc_posted, total_disc, 0D)), ' credit
                        .acc_ref = recv_acc,
                        .descr = description
                    })


                    If vat_posted Then
                        db.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                            .user_id = usr_id,
                            .curr_code = post_currency,
                            .rate = CDbl(post_rate),
                            .amt = -vat_amt,
                            .acc_ref = vat_acc,
                            .descr = description
                        })
                    End If


                    If disc_posted Then
                        db.Enteries.Add(New LanriDex.Accounts.AccountEntery With {
                            .user_id = usr_id,
                            .curr_code = post_currency,
                            .rate = CDbl(post_rate),
                            .amt = total_disc,
                            .acc_ref = disc_acc,
                            .descr = description
                        })
                    End If

                    ' The journal is written on this command's connection and transaction, so it
                    ' commits or rolls back together with the invoice. A False result is turned
                    ' into an exception.
                    Dim posted As Boolean = LanriDex.Accounts.Transactions.Update_Tran(db, cmd.Connection, cmd.Transaction, usr_id, Code.Default_Currency_Code, LanriDex.Accounts.Transactions.EnteryMode.NormalEntery)
                    If Not posted Then
                        Throw New ApplicationException("Failed to post Sales Invoice (IN) accounting.")
                    End If
                Catch exPost As Exception
                    Throw New ApplicationException("Posting Sales Invoice (IN) failed: " & exPost.Message, exPost)
                End Try
            End If

            cmd.Parameters.Clear()
            ' Stamps the final status and the modify time. It stores the customer's account
            ' balance as it stands inside this transaction, touches the modify date of every item
            ' on the invoice, and links the optical job from the first step to this invoice.
            sql = "update so_IN_header set modifiy_date =(getdate()),status=@doc_status ,customer_balance=(select balance from acc_master where acc_ref=(select acc_ref from cust_master where code=so_IN_header.cust_code)) where doc_ref=@doc_ref ;"
            sql = sql & "update sc_mast set   modifiy_date =(getdate()) where code in (select ITEM_CODE from  so_IN_detail where doc_ref=@doc_ref) ;"
            sql = sql & "update g_projects set inv_ref=@doc_ref where doc_ref=@job_ref;"
            cmd.CommandText = sql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_status", If(doc_status, ""))
            cmd.Parameters.AddWithValue("@doc_ref", If(print_doc_ref, ""))
            cmd.Parameters.AddWithValue("@job_ref", If(job_ref, ""))
            cmd.ExecuteNonQuery()

            If doc_status = "P" Then


                ' A receipt is generated only when a payment type other than the first entry is
                ' chosen. Cash leaves bank_ref empty, and any other type takes bank_ref from the
                ' selected source.
                If frm_payment.cmb_type.SelectedIndex <> 0 Then
                    Dim bank_ref = ""
                    Select Case frm_payment.cmb_type.Text
                        Case "Cash"
                        Case Else
                            bank_ref = frm_payment.cmb_source.SelectedItem("bank_ref")
                    End Select

                    ' The remaining balance passed to the voucher is the invoice amount minus the
                    ' paid amount; for example, 100 - 60 gives 40. The form's rate and amount
                    ' texts are parsed with CDbl, so a non-numeric entry raises an exception that
                    ' is handled by the Catch block.
                    If mdl_receipt_voucher.Generate_Receipt_Voucher(cmd, print_doc_ref, doc_type, "", txt_doc_date.Text, txt_cust_code.Text, frm_payment.cmb_source.SelectedValue, CDbl(frm_payment.txt_rate.Text), CDbl(frm_payment.txt_invoice_amt.Text), frm_payment.txt_cheques_ref.Text, CStr(frm_payment.dt_cheque_date.Value), frm_payment.cmb_source.Text, frm_payment.txt_note.Text, txt_cust_name.Text, CDbl(frm_payment.txt_amt.Text), frm_payment.cmb_type.Text, frm_payment.cmb_currency.Text, frm_payment.txt_amt.Text, CDbl(frm_payment.txt_invoice_amt.Text) - CDbl(frm_payment.txt_amt.Text), Current_Branch_Code, cmb_currency.SelectedValue, bank_ref) = False Then
                        ' A failed voucher undoes the whole save. Exit Function leaves without an
                        ' explicit Return, so the Boolean result is False.
                        doc_Transactions.Rollback()
                        If IsNothing(doc_Transactions) = False Then doc_Transactions.Dispose()
                        Exit Function
                    End If

                End If

            End If

            ' Only here do the header, lines, serials, journal and receipt all become permanent
            ' together.
            doc_Transactions.Commit()

            ' Writing the reference back means the next save skips numbering and updates this
            ' document.
            txt_doc_ref.Text = print_doc_ref
            txt_job_ref.Text = job_ref

            If IsNothing(cnt) = False Then
                If cnt.State = ConnectionState.Open Then
                    cnt.Close()
                    ' ClearAllPools empties every SqlClient connection pool in the process, not
                    ' only the pool of this connection.
                    SqlConnection.ClearAllPools()
                End If
            End If
            cnt.Dispose()
            cmd.Dispose()
            GC.Collect()
            Return True

        Catch ex As Exception

            Try
                ' Disposing a transaction that was never committed rolls it back. The message box
                ' then shows the error, including any posting failure, and the function ends
                ' without a Return, so it yields False.
                doc_Transactions.Dispose()
                Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()


            Catch ex2 As SqlException

            End Try

        Finally
            ' This runs on every exit path, including success and the Exit Function after a
            ' voucher failure.
            If IsNothing(doc_Transactions) = False Then doc_Transactions.Dispose()
            GC.Collect()

        End Try

    End Function


End Class
