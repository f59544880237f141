' Runs a Windows Forms screen for building, saving, reloading and printing event quotations of
' document type "QU". A quotation holds a customer, a party date, a hall, a photographer and a
' restaurant, each with a package, plus extra item lines kept in the usr_sales1 control. On load,
' the VAT rate, the payment list and the three supplier lists are filled and then the screen is
' reset. Picking a supplier reloads that supplier's packages, and picking a package shows its
' price. Posting calls Save_Document, which writes the customer, header, detail lines, stock flags
' and status in one transaction, then prints and reloads the document through load_document.
Imports System.Data.SqlClient

Public Class frm_concert_qoutation

    ''' <summary>
    ''' Set once in the Load handler from the "VAT" system parameter, with 0 passed to mycon.IsNull
    ''' as the fallback.
    ''' </summary>
    Public Property VAT_Perc As Double
    ''' <summary>
    ''' Fills the photographer, restaurant and hall combos from supp_master, filtered by
    ''' supplier_type_id 3, 2 and 4 in that order. A null sub_code is read as 0, and the package
    ''' loaders later use sub_code as the GROUP_A filter. Any error stops the rest of the filling,
    ''' so later combos may stay unbound.
    ''' </summary>
    Sub load_all()
        Try
            Dim Str As String = "select code,name,supplier_type_id,acc_ref,isnull(sub_code,0) as sub_code from supp_master " &
                    " where supplier_type_id =3 ; "
            ' One connection serves all three queries. Each reader is consumed by Table.Load
            ' before the next command is built on the same connection.
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Dim Table As New DataTable
            Table.Load(Command.ExecuteReader)

            ' Adds a "Non" row whose values follow the select's column order: code, name,
            ' supplier_type_id, acc_ref, sub_code. Its code "0" lets clear() and Save_Document
            ' express "no supplier chosen".
            Table.Rows.Add("0", "Non", "0", "", 0)
            ' Binding the DataSource can raise SelectedIndexChanged. The supplier handlers then
            ' load packages straight away, and they use On Error Resume Next to survive the moment
            ' before DisplayMember and ValueMember are set.
            cmb_photographer.DataSource = Table
            cmb_photographer.DisplayMember = "name"
            cmb_photographer.ValueMember = "code"

            Str = "select code,name,supplier_type_id,acc_ref ,isnull(sub_code,0) as sub_code from supp_master " &
                    " where supplier_type_id =2 ; "
            Command = New SqlClient.SqlCommand(Str, Connection)
            Dim Table2 As New DataTable
            Table2.Load(Command.ExecuteReader)
            Table2.Rows.Add("0", "Non", "0", "", 0)
            cmb_restaurant.DataSource = Table2
            cmb_restaurant.DisplayMember = "name"
            cmb_restaurant.ValueMember = "code"



            Str = "select code,name,supplier_type_id,acc_ref,isnull(sub_code,0) as sub_code from supp_master " &
                    " where supplier_type_id =4 ; "
            Command = New SqlClient.SqlCommand(Str, Connection)
            Dim Table3 As New DataTable
            Table3.Load(Command.ExecuteReader)
            Table3.Rows.Add("0", "Non", "0", "", 0)
            cmb_halls.DataSource = Table3
            cmb_halls.DisplayMember = "name"
            cmb_halls.ValueMember = "code"


            Connection.Close()
            Connection.Dispose()
            Command.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)

        End Try
    End Sub
    ''' <summary>
    ''' Loads the packages for the selected hall: items from SC_MAST joined to their SO_sALES_DETAIL
    ''' rows whose GROUP_A equals the hall supplier's sub_code. Each row carries Code, Name, Price,
    ''' Cost and barcode. A Nothing code is sent as an empty string.
    ''' </summary>
    Sub load_hall_packages(_code As String)

        Try

            Dim Str As String = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Command.Parameters.AddWithValue("@group_a", If(_code, ""))
            Dim Table As New DataTable
            Table.Load(Command.ExecuteReader)
            ' The "Non" row fills Code, Name, Price, Cost and barcode in order. Its Price and Cost
            ' of "0" make Save_Document send zero price and cost when no package is picked.
            Table.Rows.Add("0", "Non", "0", "0", "0")
            cmb_hall_package.DataSource = Table
            ' DisplayMember "name" and ValueMember "code" match the aliases Name and Code because
            ' DataTable column lookup falls back to a case-insensitive match. Save_Document's
            ' reads of SelectedItem("price") and ("cost") rely on the same rule.
            cmb_hall_package.DisplayMember = "name"
            cmb_hall_package.ValueMember = "code"

            Connection.Close()
            Connection.Dispose()
            Command.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Same query and "Non" row as the hall loader, but bound to the photographer package combo and
    ''' filtered by the photographer's sub_code.
    ''' </summary>
    Sub load_photographer_packages(_code As String)

        Try

            Dim Str As String = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Command.Parameters.AddWithValue("@group_a", If(_code, ""))
            Dim Table As New DataTable
            Table.Load(Command.ExecuteReader)
            Table.Rows.Add("0", "Non", "0", "0", "0")
            cmb_photograph_package.DataSource = Table
            cmb_photograph_package.DisplayMember = "name"
            cmb_photograph_package.ValueMember = "code"

            Connection.Close()
            Connection.Dispose()
            Command.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Same query and "Non" row as the hall loader, but bound to the restaurant package combo and
    ''' filtered by the restaurant's sub_code.
    ''' </summary>
    Sub load_restaurtant_packages(_code As String)

        Try

            Dim Str As String = "SELECT SC_MAST.code as Code, SC_MAST.NAME as Name, SO_sALES_DETAIL.CUR_PRICE as Price, SO_sALES_DETAIL.buy_price as Cost, SO_sALES_DETAIL.barcode
FROM     SC_MAST INNER JOIN SO_sALES_DETAIL ON SC_MAST.code = SO_sALES_DETAIL.item_code where GROUP_A=@group_a"
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)
            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Command.Parameters.AddWithValue("@group_a", If(_code, ""))
            Dim Table As New DataTable
            Table.Load(Command.ExecuteReader)
            Table.Rows.Add("0", "Non", "0", "0", "0")
            cmb_restaurant_package.DataSource = Table
            cmb_restaurant_package.DisplayMember = "name"
            cmb_restaurant_package.ValueMember = "code"

            Connection.Close()
            Connection.Dispose()
            Command.Dispose()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters. Load_payments and load_all must bind their combos first, because clear()
    ''' then selects the credit payment entry and the "Non" supplier rows by value.
    ''' </summary>
    Private Sub frm_concert_invoice_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VAT_Perc = CDbl(mycon.IsNull(Code.get_system_parameter_value("VAT"), 0))
        Load_payments()
        load_all()
        clear()
    End Sub
    ''' <summary>
    ''' Shared with Save_Document. It is created at the start of each save and disposed in that
    ''' save's Finally block.
    ''' </summary>
    Dim doc_Transactions As SqlClient.SqlTransaction
    ''' <summary>
    ''' Document type sent to the save procedure, to Auto_Generate, to the Post and find dialogs, to
    ''' usr_sales1.Clear and to the header filter in load_document.
    ''' </summary>
    Public Property doc_type As String = "QU"
    ''' <summary>
    ''' Replaced in clear() and load_document. After a load, Tables(0) is the header, Tables(1) the
    ''' detail lines and Tables(2) the concert_master row.
    ''' </summary>
    Dim dst_doc As DataSet
    ''' <summary>
    ''' Returns True only after the commit succeeds. The steps run in order on one transactional
    ''' command: insert or update the customer, generate a doc ref if none exists, save the header
    ''' through concert_save_quotation, replace the detail lines, flag stock for each line, then set
    ''' the status. Any exception shows a message and the function returns False.
    ''' </summary>
    Function Save_Document(ByVal doc_status As String, ByVal frm_payment As cls_sales_invoice.Payment) As Boolean

        ' clear() leaves this empty, so a new quotation gets a generated ref. A loaded document
        ' keeps its ref, and the save then overwrites it.
        Dim doc_ref = txt_doc_ref.Text

        Dim Connection As SqlConnection = Code.GetConnection(60)
        Dim cmd As SqlCommand = Connection.CreateCommand

        Try

            ' BeginTransaction requires an open connection, so this relies on
            ' Code.GetConnection(60) returning one already opened.
            doc_Transactions = Connection.BeginTransaction
            cmd.Connection = Connection
            cmd = Connection.CreateCommand
            ' SqlClient rejects any command run on a connection with a pending local transaction
            ' unless the command's Transaction is set. That is why the fresh command is bound here
            ' before anything executes.
            cmd.Transaction = doc_Transactions
            Dim Str As String = "select code,acc_ref from cust_master where code=@code"
            cmd.Parameters.Clear()
            cmd.CommandText = Str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@code", Me.txt_cust_code.Text)
            Dim Table As New DataTable
            Table.Load(cmd.ExecuteReader)
            ' A customer code not yet in cust_master is saved with an empty acc_ref. An existing
            ' customer keeps the acc_ref read from its row. All other arguments are the same in
            ' both branches.
            If Table.Rows.Count = 0 Then

                Code.Update_Customer(cmd, "",
                                     Me.txt_cust_code.Text,
                                     Me.txt_cust_name.Text,
                                     "",
                                     Me.txt_mobile.Text,
                                     "",
                                     "",
                                     Me.txt_mobile.Text,
                                     "",
                                     "",
                                     Code.Default_Currency_Code,
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "RTL", "", "",
                                     "", 0,
                                     Now(), 0, "", "", "", Nothing, 0, 1)
            Else

                Code.Update_Customer(cmd,
                                     Table.Rows(0)!acc_ref,
                                     Me.txt_cust_code.Text,
                                     Me.txt_cust_name.Text,
                                     "",
                                     Me.txt_mobile.Text,
                                     "",
                                     "",
                                     Me.txt_mobile.Text,
                                     "",
                                     "",
                                     Code.Default_Currency_Code,
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "",
                                     "RTL", "", "",
                                     "", 0,
                                     Now(), 0, "", "", "", Nothing, 0, 1)
            End If
            Table.Dispose()
            ' Auto_Generate runs on the transactional command, so the new ref comes from inside
            ' the same transaction.
            If doc_ref = "" Then
                doc_ref = Code.Auto_Generate(cmd, doc_type)
            End If
            Str = "concert_save_quotation"
            ' The document date is sent as a string in GlobalDatedFromat, while @cust_Date and
            ' @LPO_DATE receive the raw DateTime value.
            Dim date_from As String = Format(dt_doc_date.Value, GlobalDatedFromat)


            cmd.Parameters.Clear()
            cmd.CommandText = Str
            cmd.CommandType = CommandType.StoredProcedure

            cmd.Parameters.AddWithValue("@COMPANY", "01")
            cmd.Parameters.AddWithValue("@lpo_ref", "")
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
            cmd.Parameters.AddWithValue("@DOC_DATE", date_from)
            cmd.Parameters.AddWithValue("@CUST_CODE", Me.txt_cust_code.Text)
            cmd.Parameters.AddWithValue("@CUST_NAME", Me.txt_cust_name.Text)
            cmd.Parameters.AddWithValue("@TEL", "")
            cmd.Parameters.AddWithValue("@MOBILE", Me.txt_mobile.Text)
            cmd.Parameters.AddWithValue("@ADDRESS", "")
            cmd.Parameters.AddWithValue("@Term_code", "")
            cmd.Parameters.AddWithValue("@Price_code", "RTL")
            cmd.Parameters.AddWithValue("@locn_code", Code.Default_Location_Code)
            cmd.Parameters.AddWithValue("@cust_ref", "")
            cmd.Parameters.AddWithValue("@cust_Date", dt_doc_date.Value)
            cmd.Parameters.AddWithValue("@LPO_NO", "")
            cmd.Parameters.AddWithValue("@LPO_DATE", dt_doc_date.Value)
            cmd.Parameters.AddWithValue("@CURR", Code.Default_Currency_Code)
            cmd.Parameters.AddWithValue("@RATE", 1)

            ' The same net amount is sent as customer, base and transaction amount, because the
            ' currency is the default one and the rate is 1.
            cmd.Parameters.AddWithValue("@CUST_AMT", CDbl(mycon.IsNull(Me.txt_net_amt.Text, 0)))
            cmd.Parameters.AddWithValue("@BASE_AMT", CDbl(mycon.IsNull(Me.txt_net_amt.Text, 0)))
            cmd.Parameters.AddWithValue("@TRAN_AMT", CDbl(mycon.IsNull(Me.txt_net_amt.Text, 0)))
            cmd.Parameters.AddWithValue("@DISC_AMT", CDbl(mycon.IsNull(Me.txt_discount.Text, 0)))

            ' The discount percent is discount divided by the amount before VAT, times 100. For
            ' example, 50 / 1000 * 100 = 5. A zero discount skips the division and sends 0.
            ' txt_discount_TextChanged keeps the discount no larger than the amount before VAT.
            If mycon.IsNull(txt_discount.Text, 0) <> 0 Then
                cmd.Parameters.AddWithValue("@DISC_PER", CDbl(mycon.IsNull(txt_discount.Text, 0) / mycon.IsNull(txt_amt_before_vat.Text, 0) * 100))
            Else
                cmd.Parameters.AddWithValue("@DISC_PER", 0)
            End If

            cmd.Parameters.AddWithValue("@ANAL1", "")
            cmd.Parameters.AddWithValue("@ANAL2", "")
            cmd.Parameters.AddWithValue("@ANAL3", "")
            cmd.Parameters.AddWithValue("@USR", Code.usr_id)
            cmd.Parameters.AddWithValue("@ROLE", Code.role)
            cmd.Parameters.AddWithValue("@loc_curr", Code.Default_Currency_Code)
            cmd.Parameters.AddWithValue("@sales_man_name", "")
            cmd.Parameters.AddWithValue("@Sales_Man", "")
            cmd.Parameters.AddWithValue("@sales_perc", 0)
            cmd.Parameters.AddWithValue("@vat_amt", CDbl(mycon.IsNull(Me.txt_vat_amt.Text, 0)))
            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            ' cmb_payment's ValueMember is acc_ref, so the credit entry built in Load_payments
            ' sends "0".
            cmd.Parameters.AddWithValue("@payment_acc_ref", mycon.IsNull(Me.cmb_payment.SelectedValue, ""))
            cmd.Parameters.AddWithValue("@condition_en_details", DBNull.Value)
            cmd.Parameters.AddWithValue("@condition_ar_details", DBNull.Value)
            cmd.Parameters.AddWithValue("@party_date", Format(Me.dt_partydate.Value, GlobalDatedFromat))
            ' When "Non" is selected, the supplier and package codes sent are "0", and that row's
            ' Price and Cost of "0" become 0.0.
            cmd.Parameters.AddWithValue("@photographer_code", Me.cmb_photographer.SelectedValue)
            cmd.Parameters.AddWithValue("@photographer_package_code", Me.cmb_photograph_package.SelectedValue)
            cmd.Parameters.AddWithValue("@photographer_price", CDbl(mycon.IsNull(cmb_photograph_package.SelectedItem("price"), 0)))
            cmd.Parameters.AddWithValue("@photographer_cost", CDbl(mycon.IsNull(cmb_photograph_package.SelectedItem("cost"), 0)))
            cmd.Parameters.AddWithValue("@restaurant_code", Me.cmb_restaurant.SelectedValue)
            cmd.Parameters.AddWithValue("@restaurant_package_code", Me.cmb_restaurant_package.SelectedValue)
            cmd.Parameters.AddWithValue("@restaurant_price", CDbl(cmb_restaurant_package.SelectedItem("price")))
            cmd.Parameters.AddWithValue("@restaurant_cost", CDbl(cmb_restaurant_package.SelectedItem("cost")))

            cmd.Parameters.AddWithValue("@guest_count", CDbl(mycon.IsNull(Me.txt_guest_count.Text, 0)))
            cmd.Parameters.AddWithValue("@hall_code", cmb_halls.SelectedValue)
            cmd.Parameters.AddWithValue("@hall_package_code", cmb_hall_package.SelectedValue)
            cmd.Parameters.AddWithValue("@hall_price", CDbl(mycon.IsNull(cmb_hall_package.SelectedItem("price"), 0)))
            cmd.Parameters.AddWithValue("@hall_cost", CDbl(mycon.IsNull(cmb_hall_package.SelectedItem("cost"), 0)))
            cmd.Parameters.AddWithValue("@advance_payment", CDbl(mycon.IsNull(txt_pay_now.Text, 0)))
            cmd.Parameters.AddWithValue("@payment_method_name", mycon.IsNull(cmb_payment.Text, ""))
            cmd.Parameters.AddWithValue("@insurance_amt", CDbl(mycon.IsNull(txt_insurance.Text, 0)))
            cmd.Parameters.AddWithValue("@insurance_amt_balance_due", 0)

            cmd.ExecuteNonQuery()
            Str = Nothing

            ' Deletes this ref's existing detail rows first, so saving a loaded quotation again
            ' replaces its lines instead of adding duplicates.
            Str = "delete from SO_SO_DETAIL where doc_ref=@doc_ref ;"
            cmd.Parameters.Clear()
            cmd.CommandText = Str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
            cmd.ExecuteNonQuery()

            ' The extra items come from usr_sales1's own "items" table, not from this form's
            ' dst_doc. Sorting by TRN ascending inserts the lines in entry order.
            For Each row As DataRow In usr_sales1.dst_doc.Tables("items").Select("", "TRN asc")

                Str = ""
                ' The column list includes single_price, and the values list fills it with
                ' @LOC_TOT_AMT, the same line total as LOC_TOT_AMT.
                Str = "insert into SO_SO_DETAIL " & _
                    "(from_trn,from_doc_ref,total_line_discount,vat_mode,barcode,vat_amt,item_cost,DOC_REF,LINE_TYPE,LOCN_CODE,ITEM_CODE,ITEM_DESCR,ITEM_UNIT,ITEM_QTY, " & _
                    "ITEM_FACTOR,DISC_AMT,DISC_PERC,LOC_TOT_AMT,FOR_TOT_AMT," & _
                    "ITEM_PRICE_FOR,ITEM_PRICE,disc_amt_loc, single_price,comment,local_price)  "
                Str &= " values(@from_trn,@from_doc_ref,@total_line_discount,@vat_mode,@barcode,@vat_amt,@item_cost,@DOC_REF,@LINE_TYPE,@LOCN_CODE,@ITEM_CODE,@ITEM_DESCR,@ITEM_UNIT,@ITEM_QTY, @factor,@DISC_AMT,@DISC_PERC,@LOC_TOT_AMT,@FOR_TOT_AMT,@ITEM_PRICE_FOR,@ITEM_PRICE,@disc_amt_loc, @LOC_TOT_AMT,@comment,@local_price);"
                ' SCOPE_IDENTITY returns the identity of the row just inserted in this batch. It
                ' is returned through the InputOutput parameter @tran_trn.
                Str = Str & "Set @tran_trn = (Select SCOPE_IDENTITY()); "
                cmd.Parameters.Clear()
                cmd.CommandText = Str
                cmd.CommandType = CommandType.Text

                cmd.Parameters.AddWithValue("@barcode", row!barcode)
                cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
                cmd.Parameters.AddWithValue("@LINE_TYPE", mycon.IsNull(row!LINE_TYPE, "S"))
                cmd.Parameters.AddWithValue("@LOCN_CODE", usr_sales1.cmb_store.ComboBox.SelectedValue)
                cmd.Parameters.AddWithValue("@ITEM_CODE", row!item_code)
                cmd.Parameters.AddWithValue("@ITEM_DESCR", row!Name)
                ' A missing quantity, unit or factor defaults to 1, "PCS" and 1 through the
                ' mycon.IsNull fallbacks.
                cmd.Parameters.AddWithValue("@ITEM_QTY", mycon.IsNull(row!qty, 1))
                cmd.Parameters.AddWithValue("@ITEM_UNIT", mycon.IsNull(row!unit, "PCS"))
                cmd.Parameters.AddWithValue("@FACTOR", mycon.IsNull(row!factor, 1))
                cmd.Parameters.AddWithValue("@ITEM_PRICE", row!price)
                ' Per-unit discount is the line discount divided by quantity. For example, a
                ' discount of 30 on qty 3 gives 10. A quantity of 0 sends 0 instead of dividing.
                cmd.Parameters.AddWithValue("@DISC_AMT", If(mycon.IsNull(row!qty, 1) = 0, 0, mycon.IsNull(row!discount, 0) / mycon.IsNull(row!qty, 1)))
                cmd.Parameters.AddWithValue("@total_line_discount", mycon.IsNull(row!discount, 0))
                cmd.Parameters.AddWithValue("@DISC_PERC", 0)
                Dim amt As Double = Code.Currency(mycon.IsNull(row!Total, 0), False)
                cmd.Parameters.AddWithValue("@LOC_TOT_AMT", Code.Currency(mycon.IsNull(row!Total, 0), False))
                cmd.Parameters.AddWithValue("@FOR_TOT_AMT", Code.Currency(mycon.IsNull(row!Total, 0), False))
                cmd.Parameters.AddWithValue("@ITEM_PRICE_FOR", mycon.IsNull(row!price, 0))
                cmd.Parameters.AddWithValue("@USR", Code.usr_id)
                cmd.Parameters.AddWithValue("@trn", mycon.IsNull(row!trn, 0))
                cmd.Parameters.AddWithValue("@tran_trn", 0)
                ' The direction must be InputOutput, with a size, for the value set inside the
                ' batch to be readable after ExecuteNonQuery.
                cmd.Parameters("@tran_trn").Direction = ParameterDirection.InputOutput
                cmd.Parameters("@tran_trn").Size = 1000
                cmd.Parameters.AddWithValue("@disc_amt_loc", 0)
                cmd.Parameters.AddWithValue("@DOC_TYPE", doc_type)
                cmd.Parameters.AddWithValue("@vat_amt", mycon.IsNull(row!vat_amt, 0))
                cmd.Parameters.AddWithValue("@comment", row!comment)
                cmd.Parameters.AddWithValue("@local_price", mycon.IsNull(row!local_price, 0))
                cmd.Parameters.AddWithValue("@vat_mode", row!vat_mode)
                ' For Business_type 2 with a non-zero total cost, unit cost is total_cost / qty.
                ' For example, 90 / 3 = 30. Otherwise the row's item_cost is sent, or 0 when it is
                ' missing.
                If Code.Business_type = 2 AndAlso mycon.IsNull(row!total_cost, 0) <> 0 Then
                    cmd.Parameters.AddWithValue("@item_cost", mycon.IsNull(row!total_cost, 0) / row!qty)
                Else
                    cmd.Parameters.AddWithValue("@item_cost", mycon.IsNull(row!item_cost, 0))
                End If
                cmd.Parameters.AddWithValue("@from_doc_ref", mycon.IsNull(row!from_doc_ref, ""))
                cmd.Parameters.AddWithValue("@from_trn", row!from_trn)
                cmd.ExecuteNonQuery()
                Dim tran_trn As Integer = cmd.Parameters("@tran_trn").Value

                Str = ""

                ' The line type picks the stock side effect. "R" clears the sale on the jewelery
                ' specification and sets qty back to 1. "S" marks the item sold under this doc
                ' ref, with the line total as sold amount, and sets qty to 0. "p" only sets qty to
                ' 1. Any other type leaves Str empty.
                Select Case mycon.IsNull(row!LINE_TYPE, "S")

                    Case "R"
                        Str = " update sc_jewelery_specifications set sales_invoice = null ,sold_amount= null,sold_out=0 where product_no =@item_code; "
                        Str &= "update sc_qty set qty =1 where item_code=@item_code ;"
                    Case "S"
                        Str = "update sc_jewelery_specifications set sales_invoice = @doc_Ref ,sold_amount= @sold_price,sold_out=1 where product_no =@item_code ;"
                        Str &= "update sc_qty set qty = 0 where item_code=@item_code ;"
                    Case "p"
                        Str = "update sc_qty set qty = 1 where item_code=@item_code ;"
                End Select
                ' Str is longer than one character only when a Case branch above filled it, so
                ' other line types run no update.
                If Str.Length > 1 Then
                    cmd.Parameters.Clear()
                    cmd.CommandText = Str
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
                    cmd.Parameters.AddWithValue("@item_code", row!item_code)
                    cmd.Parameters.AddWithValue("@sold_price", mycon.IsNull(row!Total, 0))
                    cmd.ExecuteNonQuery()
                End If


            Next row

            cmd.Parameters.Clear()
            ' The status is written last, after the header and lines exist. modifiy_date takes the
            ' server time, which load_document later turns into time_limit.
            Str = "update so_so_HEADER set modifiy_date =(getdate()),status=@status  where doc_ref=@doc_ref ;"
            cmd.CommandText = Str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@status", If(doc_status, ""))
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.ExecuteNonQuery()



            doc_Transactions.Commit()
            ' Setting the ref raises txt_doc_ref_TextChanged, which enables the print buttons for
            ' the saved quotation.
            Me.txt_doc_ref.Text = doc_ref
            Return True


        Catch ex As Exception

            ' Disposing an uncommitted SqlTransaction rolls it back, so the customer, header and
            ' line writes from this attempt are undone before the message is shown.
            Try
                doc_Transactions.Dispose()
                Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)

                GC.Collect()
            Catch ex2 As SqlException

            End Try

        Finally

            If Not IsNothing(Connection) Then
                If Connection.State = ConnectionState.Open Then
                    Connection.Close()
                    ' ClearAllPools empties every SqlClient connection pool in the process, not
                    ' only the pool of this connection.
                    SqlClient.SqlConnection.ClearAllPools()
                End If
            End If
            Connection.Dispose()
            cmd.Dispose()
            GC.Collect()
            If Not IsNothing(doc_Transactions) Then doc_Transactions.Dispose()
            GC.Collect()
        End Try
    End Function

    Sub CalculateTotal()


        Try



        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one payment row into cl_sales_invoice_payment using the caller's command. That
    ''' command keeps whatever Transaction the caller set on it. The user and POS id come from Code
    ''' rather than from the arguments.
    ''' </summary>
    Sub Add_Payment(ByVal cmd As SqlClient.SqlCommand, ByVal doc_ref As String, ByVal branch_code As String,
               ByVal amount As Double, ByVal payment_code As String, ByVal payment_class As String,
                         ByVal payment_acc_ref As String, ByVal cheque_ref As String,
                         ByVal cheque_date As Object, ByVal bank_name As String, ByVal tran_type As String, ByVal doc_date As String)
        Try
            Dim Str As String = ""

            Str = "insert into  cl_sales_invoice_payment (doc_ref, branch_code,amount, payment_code, payment_class, payment_acc_ref, cheque_ref, cheque_date, bank_name, tran_type, user_code, pos_id,doc_date) values (@doc_ref, @branch_code,@amount, @payment_code,@payment_class, @payment_acc_ref, @cheque_ref, @cheque_date, @bank_name, @tran_type, @user_code, @pos_id,@doc_date) ;"
            cmd.Parameters.Clear()
            cmd.CommandText = Str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            cmd.Parameters.AddWithValue("@branch_code", branch_code)
            cmd.Parameters.AddWithValue("@amount", amount)
            cmd.Parameters.AddWithValue("@payment_code", payment_code)
            cmd.Parameters.AddWithValue("@payment_class", payment_class)
            cmd.Parameters.AddWithValue("@payment_acc_ref", payment_acc_ref)
            cmd.Parameters.AddWithValue("@cheque_ref", cheque_ref)
            ' Any cheque_date that IsDate rejects, such as Nothing or "", is stored as NULL.
            If Not IsDate(cheque_date) Then cheque_date = DBNull.Value
            cmd.Parameters.AddWithValue("@cheque_date", cheque_date)
            cmd.Parameters.AddWithValue("@bank_name", bank_name)
            cmd.Parameters.AddWithValue("@user_code", Code.usr_id)
            cmd.Parameters.AddWithValue("@tran_type", tran_type)
            cmd.Parameters.AddWithValue("@pos_id", Code.pos_id)
            cmd.Parameters.AddWithValue("@doc_date", doc_date)


            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Sub


    ''' <summary>
    ''' Posting flow. The Post dialog supplies the status, and cancelling it saves nothing. After a
    ''' successful save, the document is printed according to that status and then reloaded, so the
    ''' buttons reflect its stored state.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try

            Dim status As String
            Dim st_type As String
            Dim frmPost = New Post(doc_type)
            Dim frm_payment As cls_sales_invoice.Payment

            If frmPost.ShowDialog() = Windows.Forms.DialogResult.OK Then
                status = frmPost.status

            Else
                Return
            End If

            ' frm_payment stays Nothing for any status other than "P".
            If status = "P" Then frm_payment = New cls_sales_invoice.Payment

            If Save_Document(status, frm_payment) Then
                Print_Invoice(status)
                load_document(txt_doc_ref.Text)
            End If


        Catch ex As Exception

        End Try
    End Sub
    Public Property Current_Branch_Code As String
    ''' <summary>
    ''' Resets the screen for a new quotation. Selecting value 0 aims every supplier and package
    ''' combo at its "Non" row, and the payment combo goes back to the credit entry.
    ''' </summary>
    Sub clear()

        Try
            ' Setting "0" and then "" at the end guarantees at least one TextChanged that ends on
            ' empty text. That disables the print buttons and makes the next save generate a ref.
            txt_doc_ref.Text = "0"
            Button10.Enabled = True

            txt_amt_before_vat.Text = 0
            txt_cust_code.Text = ""
            txt_cust_name.Text = ""
            txt_mobile.Text = ""
            Me.txt_discount.Text = 0
            txt_pay_now.Text = "0"
            Me.txt_discount.Text = 0
            txt_guest_count.Text = 0
            txt_net_amt.Text = 0
            txt_vat_amt.Text = 0
            cmb_halls.SelectedValue = 0
            cmb_hall_package.SelectedValue = 0
            cmb_photographer.SelectedValue = 0
            cmb_photograph_package.SelectedValue = 0
            cmb_restaurant.SelectedValue = 0
            cmb_restaurant_package.SelectedValue = 0

            dst_doc = New DataSet
            ' Resets the item grid of the embedded control for this document type.
            usr_sales1.Clear("", doc_type, True)
            cmb_payment.SelectedValue = "0"
            CalculateTotal()
            txt_doc_ref.Text = ""
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the header, detail lines and concert_master row for one ref in a single batch, then
    ''' fills the controls. The header query also filters by doc_type, so a ref of another type
    ''' leaves Tables(0) empty. The item grid itself is refilled by usr_sales1.Fill_Grid.
    ''' </summary>
    Sub load_document(_doc_ref As String)
        Try
            dst_doc = New DataSet
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)

            ' time_limit is the number of hours since the header was last modified.
            Dim Str As String = "select *,Datediff(HH,modifiy_date,getdate()) as time_limit from so_so_HEADER where doc_ref = @doc_ref and doc_type=@doc_type;"
            Str &= "select item_code,ITEM_DESCR,ITEM_QTY,ITEM_PRICE,ITEM_COST,TRN from SO_SO_DETAIL where DOC_REF=@doc_ref "


            Str &= "select * from concert_master  where DOC_REF=@doc_ref"

            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Command.CommandType = CommandType.Text
            Command.Parameters.AddWithValue("@doc_ref", _doc_ref)
            Command.Parameters.AddWithValue("@doc_type", doc_type)
            Dim Adapter As New SqlClient.SqlDataAdapter(Command)


            ' With three result sets, Fill names the tables so_so_HEADER, so_so_HEADER1 and
            ' so_so_HEADER2. The code below reads them by index 0 and 2.
            Adapter.Fill(dst_doc, "so_so_HEADER")

            SqlClient.SqlConnection.ClearAllPools()
            Connection.Close()
            Connection.Dispose()
            Command.Dispose()
            Adapter.Dispose()


            usr_sales1.Fill_Grid(_doc_ref, Nothing, True)


            If dst_doc.Tables(0).Rows.Count > 0 Then

                With dst_doc.Tables(0).Rows(0)

                    Button1.Enabled = True

                    ' A status of "P" or "D" blocks posting again. Button1 stays disabled unless
                    ' the user holds the "delete_posted_IN" right.
                    Select Case .Item("status")
                        Case "P", "D"
                            Button10.Enabled = False
                            Button1.Enabled = False
                            If Code.GetRights("delete_posted_IN", False) Then Button1.Enabled = True
                    End Select

                    txt_doc_ref.Text = .Item("doc_ref")
                    ' When the stored branch_code is null, the current Branch_Code is used.
                    Current_Branch_Code = mycon.IsNull(.Item("branch_code"), Branch_Code)
                    dt_doc_date.Value = Format(CDate(.Item("doc_date")), GlobalDatedFromat)
                    txt_cust_code.Text = .Item("CUST_CODE")
                    txt_cust_name.Text = .Item("CUST_NAME")
                    txt_mobile.Text = .Item("MOBILE")
                    txt_discount.Text = mycon.IsNull(.Item("disc_amt"), "")

                End With
            End If
            ' The hall is set before its package, and the same goes for the photographer and
            ' restaurant. Each supplier change raises SelectedIndexChanged, which reloads that
            ' supplier's packages, so the package value can only be selected afterwards.
            If dst_doc.Tables(2).Rows.Count > 0 Then
                With dst_doc.Tables(2).Rows(0)
                    txt_guest_count.Text = .Item("guest_count")
                    dt_partydate.Value = .Item("party_date")
                    cmb_halls.SelectedValue = .Item("hall_code")
                    cmb_hall_package.SelectedValue = .Item("hall_package_code")

                    cmb_photographer.SelectedValue = .Item("photographer_code")
                    cmb_photograph_package.SelectedValue = .Item("photographer_package_code")
                    cmb_restaurant.SelectedValue = .Item("restaurant_code")
                    cmb_restaurant_package.SelectedValue = .Item("restaurant_package_code")
                    txt_insurance.Text = mycon.IsNull(.Item("insurance_amt"), 0)
                End With

            End If

            CalculateTotal()
        Catch ex As SqlException

            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Both paths print through the quotation print button's handler for the current doc ref.
    ''' </summary>
    Sub PrintInvoice(ByVal AutoPrint As Boolean)

        ToolStripButton1_Click(Me, New System.EventArgs)
    End Sub
    ''' <summary>
    ''' Status "O" and status "P" each consult their own system parameter. "Yes" prints at once.
    ''' Anything else asks through the Print_Msg dialog and prints only on Yes. Other statuses print
    ''' nothing.
    ''' </summary>
    Sub Print_Invoice(ByVal st As String)
        Dim pr = New Print_Msg

        Dim auto_print_sales As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_sales"), "No")
        Dim auto_print_open_sales_invoice As String = mycon.IsNull(Code.get_system_parameter_value("auto_print_open_sales_invoice"), "No")

        Select Case st
            Case "O"
                If auto_print_open_sales_invoice = "Yes" Then
                    PrintInvoice(True)
                Else
                    If pr.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If
            Case "P"

                If auto_print_sales = "Yes" Then
                    PrintInvoice(True)
                Else
                    If pr.ShowDialog = Windows.Forms.DialogResult.Yes Then
                        PrintInvoice(False)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens the customer picker. Get_Customer_Info runs even if the picker is cancelled, so name
    ''' and mobile are always refreshed from the database for whatever code is in the box.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim frm As New Cus_List_Help
        frm.Backoffice_mode = True

        frm.BringToFront()
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txt_cust_code.Text = mycon.IsNull(frm.Selected_Customer.Cells.Item("code").Value, "")
            Me.txt_cust_name.Text = mycon.IsNull(frm.Selected_Customer.Cells.Item("name").Value, "")
            Me.txt_mobile.Text = mycon.IsNull(frm.Selected_Customer.Cells.Item("mobile").Value, "")

        End If
        Get_Customer_Info(txt_cust_code.Text, True)

    End Sub

    ''' <summary>
    ''' Name, mobile and the Tag are cleared before the lookup. An unknown code therefore leaves
    ''' them empty and returns False. On a match, the whole cust_master row, with its patient
    ''' details, is kept in txt_cust_code.Tag. A SqlException shows a message and the function
    ''' returns the Boolean default, False.
    ''' </summary>
    Public Function Get_Customer_Info(codee As String, refill As Boolean) As Boolean
        Try
            Me.txt_cust_code.Tag = Nothing


            Me.txt_cust_name.Text = ""
            Me.txt_mobile.Text = ""


            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)

            Dim Str As String = "SELECT cust_master.CODE, cust_master.NAME, cust_master.CON_NAME AS [Contact Name], cust_master.DESG AS Desgnation, cust_master.TEL AS Phone, cust_master.MOBILE AS Mobile, cust_master.fax, 
                  cust_master.EMAIL AS [E-Mail], cust_master.ADDRESS, cust_master.Remark, cust_master.CURR AS Currancy, cust_master.Payterm AS [Pay Term], cust_master.trn, cust_master.AR_CODE AS [AR Code], 
                  cust_master.city, cust_master.country, cust_master.Shipping, cust_master.MOBILE2, cust_master.TEL2, cust_master.ID, cust_master.crlimit AS [Credite Limit], cust_master.cust_type, 
                  cust_master.price_list, cust_master.limitation_block, cust_master.acc_ref, cust_master.loyality, cust_master.cust_points, cust_master.vat_ref, cust_master.cust_group_code, cust_master.birthday, 
                  cust_master.gender, cust_master.body_weight, cust_master.physical_activity, cust_master.chronic_dis, ISNULL(cust_master.body_lenght, 0) AS body_lenght,
                      (SELECT ISNULL(acc_name, '') AS Expr1
                       FROM      acc_master
                       WHERE   (acc_ref = cust_master.acc_ref)) AS acc_name, cl_patient_details.ins_com_id, cl_patient_details.nationality_code, cl_patient_details.company_name, cl_patient_details.deduct_amt, 
                  cl_patient_details.deduct_perc
FROM     cust_master LEFT OUTER JOIN
                  cl_patient_details ON cust_master.CODE = cl_patient_details.cust_code    where code=@code;"
            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Command.Parameters.AddWithValue("@code", If(codee, ""))


            Dim Table As New DataTable
            Table.Load(Command.ExecuteReader)
            Connection.Close()
            Connection.Dispose()
            Command.Dispose()
            If Table.Rows.Count > 0 Then
                With Table.Rows(0)

                    Me.txt_cust_code.Tag = Table.Rows(0)
                    Me.txt_cust_name.Text = mycon.IsNull(.Item("name"), "")
                    Me.txt_mobile.Text = mycon.IsNull(.Item("Mobile"), "")

                End With
                Return True
            End If

            Return False
        Catch ex As SqlException

            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)

        End Try
    End Function

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved

    End Sub

    Private Sub cmb_restaurant_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_restaurant.SelectedIndexChanged
        ' When SelectedItem is Nothing or not yet a data row during binding, the error is ignored
        ' and the package list is left as it was.
        On Error Resume Next
        load_restaurtant_packages(cmb_restaurant.SelectedItem("sub_code"))
    End Sub

    Private Sub cmb_photographer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_photographer.SelectedIndexChanged
        On Error Resume Next
        load_photographer_packages(cmb_photographer.SelectedItem("sub_code"))
    End Sub



    Private Sub cmb_photograph_package_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_photograph_package.SelectedIndexChanged
        ' The label is reset to 0 before the read. If reading the price fails under Resume Next,
        ' the label then shows 0 instead of the previous package's price.
        Me.lbl_package_price.Text = 0
        CalculateTotal()
        On Error Resume Next
        lbl_package_price.Text = cmb_photograph_package.SelectedItem("Price")
        CalculateTotal()
    End Sub

    Private Sub cmb_restaurant_package_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_restaurant_package.SelectedIndexChanged
        lbl_restaurant_price.Text = 0
        CalculateTotal()
        On Error Resume Next
        lbl_restaurant_price.Text = cmb_restaurant_package.SelectedItem("Price")
        CalculateTotal()
    End Sub
    ''' <summary>
    ''' Keeps the discount within the amount before VAT. Text that is not numeric, not positive, or
    ''' larger than that amount is replaced with 0. For example, with 1000 before VAT, an entry of
    ''' 1200 becomes 0 and an entry of 50 stays.
    ''' </summary>
    Private Sub txt_discount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_discount.TextChanged

        Try


            If Not IsNumeric(txt_discount.Text) Then
                txt_discount.Text = 0
            Else
                If mycon.IsNull(txt_discount.Text, 0) > 0 Then
                    If CDbl(txt_discount.Text) > CDbl(txt_amt_before_vat.Text) Then
                        txt_discount.Text = 0
                    End If
                Else
                    txt_discount.Text = 0
                End If
            End If

        Catch ex As Exception

        Finally
            CalculateTotal()
        End Try
    End Sub



    ''' <summary>
    ''' A hall change also changes which bookings can clash, so the party date is checked again.
    ''' Under Resume Next, that check still runs if loading the packages fails.
    ''' </summary>
    Private Sub cmb_halls_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_halls.SelectedIndexChanged
        On Error Resume Next
        load_hall_packages(cmb_halls.SelectedItem("sub_code"))

        valid_party_date()
    End Sub

    ''' <summary>
    ''' Opens the document finder, resets the screen and loads the chosen ref. When the finder asks
    ''' to re-open the document, usr_sales1.Delete_Document is called for it, and posting is enabled
    ''' again if that succeeds.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim frm = New frm_find_document
        frm.doc_type = doc_type
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            clear()
            load_document(frm.DataGridView1.SelectedRows(0).Cells("Doc Ref").Value)

            If frm.Re_Open Then
                If usr_sales1.Delete_Document(txt_doc_ref.Text, dst_doc, True) Then Button10.Enabled = True
            End If

        End If
    End Sub

    Private Sub Label20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_hall_package_price.Click

    End Sub

    Private Sub Label19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label19.Click

    End Sub

    Private Sub cmb_hall_package_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_hall_package.SelectedIndexChanged
        lbl_hall_package_price.Text = 0
        CalculateTotal()
        On Error Resume Next
        lbl_hall_package_price.Text = cmb_hall_package.SelectedItem("Price")
        CalculateTotal()
    End Sub


    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        clear()
    End Sub
    Function xrand() As Long
        Dim rnd As Long
        Dim a As Long

        a = CLng(Now.Day & Now.Month & Now.Year & Now.Hour & Now.Minute & Now.Second & Now.Millisecond)


        rnd = Math.Max(a, a * 2)
        Return rnd
    End Function
    ''' <summary>
    ''' Returns one more than the highest trn in the loaded detail table. For example, trns 1, 2 and
    ''' 5 give 6, and an empty table gives 1. With no dataset it returns 0. An exception, such as a
    ''' dataset with fewer than two tables, shows a message and returns the Integer default 0.
    ''' </summary>
    Function GenerateID() As Integer
        Try
            If Not IsNothing(dst_doc) AndAlso Not IsNothing(dst_doc.Tables(1)) Then
                Do
                    Dim mtrn As Integer = CInt(mycon.IsNull(dst_doc.Tables(1).Compute("max(trn)", ""), 0)) + 1
                    Dim dr() As DataRow = dst_doc.Tables(1).Select("trn=" & mtrn)
                    If dr.Length > 0 Then
                    Else
                        Return mtrn
                    End If
                Loop
            Else
                Return 0
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Builds the payment list from cash accounts, tagged class 'Cash', and bank accounts, whose
    ''' class defaults to 'Cheques'. Both sets land in one table, and a credit entry with acc_ref
    ''' "0" is added and selected by default.
    ''' </summary>
    Sub Load_payments()


        Try
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)


            Dim Str As String = "select cash_ref as code ,cash_name as name,acc_ref,N'Cash' as acc_class  from  acc_cash_master ;"
            Str &= "select bank_ref as code ,bank_name as name,acc_ref,isnull(acc_class,'Cheques') as acc_class  from  acc_bank_master;"

            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Dim dst As New DataSet
            Dim dad As New SqlClient.SqlDataAdapter(Command)
            ' Two result sets fill the tables "payment" and "payment1". The Merge below appends
            ' the bank rows to the cash rows, matching columns by name.
            dad.Fill(dst, "payment")

            Connection.Close()
            Connection.Dispose()
            dad.Dispose()
            Command.Dispose()

            dst.Tables(0).Merge(dst.Tables(1))
            Dim nr = dst.Tables(0).Rows.Add
            nr("code") = "0"
            nr("name") = "Credit Sales بيع اجل"
            nr("acc_ref") = "0"
            nr("acc_class") = "Credit"

            ' AcceptChanges marks the merged rows and the added credit row as unchanged before
            ' binding.
            dst.AcceptChanges()
            cmb_payment.DataSource = dst.Tables(0)
            cmb_payment.DisplayMember = "name"
            cmb_payment.ValueMember = "acc_ref"
            cmb_payment.SelectedValue = "0"


        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End Try


    End Sub

    Private Sub usr_sales1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles usr_sales1.Load

    End Sub

    ''' <summary>
    ''' Mirrors the embedded item control's net amount into txt_extars whenever that control reports
    ''' a change.
    ''' </summary>
    Private Sub usr_sales1_NetAmountChanged(ByVal e As String) Handles usr_sales1.NetAmountChanged
        txt_extars.Text = usr_sales1.txt_net_amt.Text
        CalculateTotal()
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' Builds the contract report from the quotation data for the current ref. Any failure is
    ''' swallowed without a message.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Try
            Dim dst = Wedding_concert.get_Qoutation_dst(Me.txt_doc_ref.Text)
            Dim ds As DataSet = dst

            Wedding_concert.Print_concert_contract_HTML_Report(ds)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txt_guest_count_TextChanged(sender As Object, e As EventArgs) Handles txt_guest_count.TextChanged
        CalculateTotal()
    End Sub

    ''' <summary>
    ''' Prints the quotation report for the current ref. PrintInvoice also calls this handler
    ''' directly. Failures are swallowed.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles btn_print_quotation.Click
        Try
            Dim dst = Wedding_concert.get_Qoutation_dst(Me.txt_doc_ref.Text)

            Wedding_concert.Print_concert_quotation_HTML_Report(dst)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation before clearing the customer fields only when a customer code is
    ''' present.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles btn_new_customer.Click
        If Me.txt_cust_code.Text <> "" Then
            If Code.MsgBox("are you sure want to remove current customer informations?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation) = MsgBoxResult.Yes Then
                Me.txt_cust_code.Text = ""
                Me.txt_cust_name.Text = ""
                Me.txt_mobile.Text = ""
            End If
        Else
            Me.txt_cust_code.Text = ""
            Me.txt_cust_name.Text = ""
            Me.txt_mobile.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' The customer code is set after Show, so it is in place once the voucher form has loaded.
    ''' </summary>
    Private Sub lbl_receipt_voucher_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_receipt_voucher.LinkClicked
        Dim frm As New frm_receipt_voucher
        frm.Show()
        frm.txt_customer.Text = txt_cust_code.Text

    End Sub

    ''' <summary>
    ''' Looks up the customer's acc_ref and opens the journal summary report for that account. When
    ''' no customer row is found, txt_acc_ref keeps whatever value the report form already had.
    ''' </summary>
    Private Sub lbl_customer_report_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_customer_report.LinkClicked
        Try

            Dim frm As New frm_account_journal_summary_report
            frm.txt_code.Text = Me.txt_cust_code.Text
            frm.txt_name.Text = Me.txt_cust_name.Text
            Dim acc_ref As String = Nothing
            Dim Connection As SqlClient.SqlConnection = Code.GetConnection(60)

            Dim Str As String = "select code,acc_ref from cust_master where code=@code"
            Dim Command As New SqlClient.SqlCommand(Str, Connection)
            Command.CommandType = CommandType.Text
            Command.Parameters.AddWithValue("@code", Me.txt_cust_code.Text)
            Dim Table As New DataTable

            Table.Load(Command.ExecuteReader)
            If Table.Rows.Count > 0 Then
                acc_ref = Table.Rows(0)!acc_ref
            End If
            Table.Dispose()
            Command.Dispose()
            Connection.Close()
            Connection.Dispose()
            If Not IsNothing(acc_ref) Then
                frm.txt_acc_ref.Text = acc_ref
            End If
            frm.Show()
            frm.Load_report(frm.txt_acc_ref.Text)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both print buttons need a saved doc ref, so they are enabled only while the ref box is not
    ''' empty.
    ''' </summary>
    Private Sub txt_doc_ref_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_doc_ref.TextChanged
        If txt_doc_ref.Text <> "" Then
            btn_print_quotation.Enabled = True
            Button15.Enabled = True
        Else
            btn_print_quotation.Enabled = False
            Button15.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Asks Wedding_concert whether the chosen party date and hall are already used, passing this
    ''' quotation's ref, and shows lbl_alert when they are. The date is sent as a culture-formatted
    ''' string, and a missing hall is sent as "".
    ''' </summary>
    Sub valid_party_date()

        Dim exist = Wedding_concert.check_quotation_party_date_is_used(txt_doc_ref.Text, CStr(dt_partydate.Value), CStr(mycon.IsNull(cmb_halls.SelectedValue, "")))

        lbl_alert.Visible = exist
    End Sub

    Private Sub dt_partydate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dt_partydate.ValueChanged
        valid_party_date()
    End Sub

    Private Sub txt_cust_code_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_cust_code.TextChanged

    End Sub

    ''' <summary>
    ''' Leaving the customer code box looks the customer up and refills the name and mobile, or
    ''' clears them when the code is unknown.
    ''' </summary>
    Private Sub txt_cust_code_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_cust_code.Validating
        Get_Customer_Info(txt_cust_code.Text, True)
    End Sub

    Private Sub lbl_alert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_alert.Click

    End Sub

    ''' <summary>
    ''' The customer whose code equals the "CASH_CUS" system parameter cannot be edited. Any other
    ''' customer opens in the customer form, and after that dialog closes the name and mobile are
    ''' read again.
    ''' </summary>
    Private Sub lbl_edit_customer_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbl_edit_customer.LinkClicked
        If txt_cust_code.Text <> Code.get_system_parameter_value("CASH_CUS") Then
            Dim frm As New Cust
            frm.Load_From_Another = True
            frm.txt_code.Text = txt_cust_code.Text
            frm.Load_Customer_Data(txt_cust_code.Text)
            frm.ShowDialog()
            Get_Customer_Info(txt_cust_code.Text, True)

        Else
            Code.MsgBox("can not edit cash customer information!", "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation)
        End If
    End Sub

    Private Sub txt_insurance_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_insurance.TextChanged
        CalculateTotal()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub
End Class
