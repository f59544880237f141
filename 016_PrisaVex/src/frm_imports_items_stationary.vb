' Imports stationery items from an Excel sheet into the stock, supplier, pricing and accounting
' tables. One button saves a sample workbook, another opens a chosen file through
' frm_export_item_master and binds the returned DataSet to the grid, and the import button walks
' that DataSet row by row. Each row runs in its own transaction, which upserts groups, the item
' master, its supplier, the stationery lookups, barcodes and prices, then calls Add_Item when the
' sheet has stock. Add_Item adds each row's stock value to one of two form-level totals, and after
' the loop those totals are posted as a single accounting entry in a final transaction. A file
' must be loaded before the import runs, because the import reads dst_items.Tables(0) directly.
Imports System.Data.SqlClient
Imports System.IO
Imports PrisaVex.Documents

Public Class frm_imports_items_stationary

    ''' <summary>
    ''' Set only when the import dialog returns OK, and set to Nothing before every file pick.
    ''' Clicking import while it is Nothing makes the first Tables(0) access throw, and the outer
    ''' Catch of the import shows that message.
    ''' </summary>
    Dim dst_items As DataSet
    Dim item_code_format As String
    ''' <summary>
    ''' Shared by every phase of the import: the header transaction, each row's transaction and the
    ''' final posting transaction are all stored here in turn. The row Catch rolls back whatever it
    ''' holds, and the outer Finally disposes the last one.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' Set on entry to the import and cleared in its outermost Finally, so it resets even when the
    ''' import throws.
    ''' </summary>
    Private _importing As Boolean = False
    ''' <summary>
    ''' Reset to zero at the start of each import. Add_Item adds to this total for items that
    ''' already existed in sc_mast. A failing row restores the value it had before that row.
    ''' </summary>
    Dim adjusted_item_amount As Decimal
    ''' <summary>
    ''' Same rules as the adjusted total, but Add_Item adds here when the row's item code was not
    ''' yet in sc_mast.
    ''' </summary>
    Dim new_item_amount As Decimal
    ''' <summary>
    ''' Holds the current barcode row's factor so that the price row written for the same barcode
    ''' reuses it. It is read only when the sheet has a "factor" column.
    ''' </summary>
    Dim factor As Double

    ''' <summary>
    ''' Copies the embedded sample workbook into the file the user picks. FileMode.Create overwrites
    ''' any existing file of that name.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Dim str As New MemoryStream(My.Resources.Import_Stationary_Items_Sample)

            Dim fs As New FileStream(SaveFileDialog1.FileName, FileMode.Create)
            str.WriteTo(fs)
            str.Close()
            fs.Close()
        End If

    End Sub

    ''' <summary>
    ''' Disposing on close frees the form and its controls, so a closed instance cannot be shown
    ''' again.
    ''' </summary>
    Private Sub frm_imports_items_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Hands the chosen path to frm_export_item_master in Import mode and shows it modally. Only an
    ''' OK result replaces dst_items, and the grid is then bound to the first table. A cancel leaves
    ''' dst_items Nothing but does not clear the grid's existing binding.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                Dim x As New frm_export_item_master
                x.filepath = OpenFileDialog1.FileName
                x.ProcessMode = frm_export_item_master.Process_Mode.Import

                dst_items = Nothing
                If x.ShowDialog = DialogResult.OK Then
                    dst_items = x.dst_
                    DataGridView1.DataSource = dst_items
                    DataGridView1.DataMember = dst_items.Tables(0).TableName
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try



    End Sub


    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The input is lowercased before matching, so the test ignores case: "YES", "y" and "True"
    ''' give True. "n", "no", "false", any other text and the empty string all give False. A Nothing
    ''' argument throws on ToLower.
    ''' </summary>
    Function get_boolean_value(ByVal vl As String) As Boolean
        Select Case vl.ToLower
            Case "Y"
                Return True
            Case "y"
                Return True
            Case "yes"
                Return True
            Case "n"
                Return False
            Case "false"
                Return False
            Case "true"
                Return True
            Case "no"
                Return False
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Takes the next branch barcode number from CODE_G inside whatever transaction cmd carries and
    ''' formats it with Length_Format(11). It then checks sc_bar_code, and when the number is
    ''' already used it jumps back to take another. The function returns Nothing when a step throws,
    ''' because the Catch only shows a message.
    ''' </summary>
    Function Generate_Barcode(ByVal cmd As SqlCommand) As String
        Try

baa:        Dim bar_no As Integer = 1
            Dim bar_length As Integer = 11
            Dim sql_me As String = ""

            ' If CODE_G has ncode 41 for this branch, @barcode becomes 42 and 42 is stored back.
            ' If the branch has no Barcode row, @barcode stays NULL and the CInt below throws.
            sql_me += "set @barcode  = (select (isnull(ncode,0)+1)  from CODE_G where code='Barcode' and branch_code=@branch_code) ;"
            sql_me += "update CODE_G set ncode= @barcode where code='Barcode'  and branch_code=@branch_code ;"

            cmd.Parameters.Clear()
            cmd.CommandText = sql_me
            cmd.CommandType = CommandType.Text
            ' InputOutput lets the value that the batch assigns to @barcode be read back after
            ' ExecuteNonQuery. The initial value is overwritten with 0 right away.
            cmd.Parameters.AddWithValue("@barcode", SqlDbType.Int).Direction = ParameterDirection.InputOutput
            cmd.Parameters("@barcode").Value = 0
            cmd.Parameters.AddWithValue("@branch_code", Code.Branch_Code)
            cmd.ExecuteNonQuery()
            Dim new_barcode = Format(CInt(cmd.Parameters("@barcode").Value), Length_Format(bar_length))
            cmd.Parameters.Clear()

            cmd.CommandType = CommandType.Text
            cmd.CommandText = "select count(bar_code) as counter from sc_bar_code where bar_code=@bar_code"
            cmd.Parameters.AddWithValue("@bar_code", new_barcode)
            Dim dst As New DataSet
            Dim dad As New SqlDataAdapter(cmd)
            dad.Fill(dst)
            If dst.Tables.Count > 0 Then
                If dst.Tables(0).Rows.Count > 0 Then
                    ' A count above zero means another item already holds this number. Each retry
                    ' consumes one more counter value, so the counter can skip numbers that are
                    ' already taken.
                    If dst.Tables(0).Rows(0)("counter") > 0 Then
                        GoTo baa
                    Else
                        dst.Dispose()
                        dad.Dispose()
                        Return new_barcode
                    End If
                End If
            End If
            dst.Dispose()
            dad.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Runs the code_ref procedure with type "IM" and formats its varchar(10) output as six digits,
    ''' so "42" becomes "000042". The output is read as Parameters(0), so cmd must carry no
    ''' parameters on entry. Only SqlException is caught, so a non-numeric output makes CInt throw
    ''' to the caller.
    ''' </summary>
    Function generate_item_code(ByVal cmd As SqlCommand) As String
        Try
            cmd.CommandText = "code_ref"
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", "")
            cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(0).Size = 10
            cmd.Parameters(0).Direction = ParameterDirection.Output

            cmd.Parameters.AddWithValue("@type", "IM")

            cmd.ExecuteNonQuery()

            Dim item_format As String = item_code_format
            Return Format(CInt(cmd.Parameters(0).Value), "000000")
        Catch ex As SqlException
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Drops double quotes: Kid's "Pen" becomes Kid's Pen. The text goes in as a parameter, so
    ''' single quotes stay. A Nothing argument throws.
    ''' </summary>
    Function Filter_String(ByVal vl As String) As String
        vl = vl.Replace(Chr(34), "")
        Return vl
    End Function

    ''' <summary>
    ''' Returns the row count of SC_GROUPS, not the largest code. count(*) always returns one row,
    ''' so the HasRows branch is the path taken and the reader is closed there.
    ''' </summary>
    Function Get_New_Group_Id(ByVal cmd As SqlCommand) As Integer
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "select count(*) from SC_GROUPS ;"

        Dim dr As SqlDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            Dim new_group_id As Integer = dr(0)
            dr.Close()
            Return new_group_id
        End If

    End Function
    Function Get_Doc_Ref(ByVal cmd As SqlCommand) As String

baa:    Dim doc_ref As String = Auto_Generate(cmd, "ST")

        Dim sql_me As String = "select count(*) from SC_TRHD where doc_ref=@doc_ref"

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql_me
        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        Dim tbl As New DataTable
        tbl.Load(cmd.ExecuteReader)
        cmd.Parameters.Clear()
        If tbl.Rows.Count > 0 Then
            If tbl.Rows(0)(0) > 0 Then
                GoTo baa
            End If
        End If
        Return doc_ref

    End Function

    ''' <summary>
    ''' Inserts the unit into sc_unit, using the same text for code and descr, only when no row has
    ''' that descr, so repeated calls add nothing. Errors are shown and swallowed, so the caller's
    ''' transaction continues.
    ''' </summary>
    Sub Add_Unit(ByVal cmd As SqlCommand, ByVal unit As String)
        Try
            cmd.Parameters.Clear()
            Dim str As String = "declare @counter int ;"
            str += "set @counter = (select count(*) from sc_unit where descr=@unit)"
            str += "if @counter = 0 begin  insert into  sc_unit  (code,descr) values (@unit,@unit) end "
            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@unit", unit)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    ''' <summary>
    ''' The import runs in phases that each commit on their own: the header in one transaction,
    ''' every sheet row in its own, and the accounting entry last. Because of this split, rows that
    ''' fail leave the header and the successful rows in place.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The import's DoEvents lets a second click start a nested import that waits forever on
        ' the first one's locks, so such a click is ignored.
        If _importing Then Return
        _importing = True
        Try

        item_code_format = get_system_parameter_value("Ask Code Formate").ToString

        ' Missing settings fall back to "" for the two account references and to 5 and 11 for the
        ' barcode lengths. An empty account reference goes into the acc_ref of its posting line as
        ' it is.
        Dim Stock_Adjustment_Acc_ref As String = IsNull(Code.get_system_parameter_value("Stock_Adjustment_Acc_ref"), "").ToString
        Dim Capital_Account_Ref As String = IsNull(Code.get_system_parameter_value("Capital_Acc_ref"), "").ToString
        Dim weightbarcodelength As Integer = IsNull(Code.get_system_parameter_value("weightbarcodelength"), 5)
        Dim stockbarcodelength As Integer = IsNull(Code.get_system_parameter_value("stockbarcodelength"), 11)

        ' Add_Item adds to these totals row by row, and the final posting reads them, so they must
        ' start at zero for each run.
        adjusted_item_amount = 0
        new_item_amount = 0


        Dim sqlCon As SqlConnection = GetConnection(60)
        Dim cmd As SqlCommand = sqlCon.CreateCommand

        Dim loc_code As String
        Try

            ProgressBar1.Value = 0

            ' The bar moves one step per row before that row's database work, so it ends full even
            ' when rows fail later.
            ProgressBar1.Maximum = dst_items.Tables(0).Rows.Count
            myTrans = sqlCon.BeginTransaction


            cmd.Connection = sqlCon
            ' SqlClient refuses to run a command on a connection that has a pending transaction
            ' unless the command's Transaction is set. A fresh command is therefore bound to the
            ' new transaction before any use.
            cmd = sqlCon.CreateCommand
            cmd.Transaction = myTrans

            Dim sql_me As String

            ' The document reference is taken once, before any row. Every row's stock lines and
            ' the final posting share it.
            Dim stock_ref = Me.Get_Doc_Ref(cmd)

            ' The header location comes from the first row's storecode. An empty sheet makes
            ' Rows(0) throw here, and the outer Catch shows the message while Finally disposes the
            ' still-pending transaction.
            Dim svf As String = IsNull(dst_items.Tables(0).Rows(0)("storecode"), Code.Default_Location_Code)


            Dim ST As New cl_stock_take

            ST.Save_Header(cmd, "P", stock_ref, Format(Now, GlobalDatedFromat), "ST", "", svf, "Update Stock From Excel Sheet", "", Code.usr_id)
            ' Committed before the loop, so whatever the header step wrote stays even when every
            ' row fails.
            myTrans.Commit()

            Dim new_item As Boolean = False
            For Each dr As DataRow In dst_items.Tables(0).Rows
                ' These snapshots let the row Catch undo this row's contribution to the totals.
                ' Add_Item adds its value after its own batch succeeds, but the later modifiy_date
                ' update or the second stock call can still fail the row.
                Dim new_amount_before As Decimal = new_item_amount
                Dim adjusted_amount_before As Decimal = adjusted_item_amount
                Try
                    new_item = False
                    ' The cleaned values are written back into the DataRow, so the later reads in
                    ' this row and the grid both see the text without double quotes.
                    dr("name") = Me.Filter_String(IsNull(dr("name"), ""))
                    dr("descr") = Me.Filter_String(IsNull(dr("descr"), ""))
                    dr("group_a") = Me.Filter_String(IsNull(dr("group_a"), ""))
                    dr("group_b") = Me.Filter_String(IsNull(dr("group_b"), ""))
                    dr("product_type") = Me.Filter_String(IsNull(dr("product_type"), ""))
                    cmd = sqlCon.CreateCommand
                    ' Every row gets its own command and transaction, so one bad row rolls back
                    ' only its own writes.
                    myTrans = sqlCon.BeginTransaction
                    cmd.Transaction = myTrans
                    Dim new_id As String = dr("code").ToString
                    ' A blank code is replaced by a generated one and stored in the row. The
                    ' code-based Select further down depends on that stored value to find this
                    ' row's barcodes.
                    If IsNull(new_id, "") = "" Then
                        Dim ma As New Validation
                        new_id = ma.Auto_Generate("IM")
                        dr("code") = new_id
                    End If

                    ProgressBar1.Value += 1
                    ' Lets the progress bar repaint during the long loop. The _importing guard
                    ' handles the re-entry this allows.
                    Application.DoEvents()
                    If IsNull(dr("group_a"), "") <> "" Then
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@code", new_id)
                        cmd.Parameters.AddWithValue("@group_a", IsNull(dr("group_a"), ""))
                        ' A group A is created only when no group has that name. Its code is the
                        ' largest numeric code plus one, so codes 1 through 7 give 8. If SC_GROUPS
                        ' is empty, max is NULL and so is the new code. Any non-numeric code makes
                        ' convert fail, and the row fails with it.
                        cmd.CommandText = "declare @mainTable    datetime;declare @new_group  int ;set @mainTable = (select getdate()); set @new_group = (select max(convert(int,code)) from SC_GROUPS) ;declare @counter int ; set @counter = (select count(code) from SC_GROUPS where name=@group_a) ; if @counter = 0 begin insert into SC_GROUPS (code,name,company,type,create_date) values (@new_group+1,@group_a,1,'A',@mainTable);  end  "
                        cmd.ExecuteNonQuery()
                        If IsNull(dr("group_b"), "") <> "" Then
                            cmd.Parameters.Clear()
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@code", new_id)
                            cmd.Parameters.AddWithValue("@group_a", dr("group_a"))
                            cmd.Parameters.AddWithValue("@group_b", dr("group_b"))
                            ' Group B is created only inside the group A branch, with type 'B'.
                            ' Its parent is the code of the first group named group_a, whether
                            ' that group already existed or was just inserted.
                            cmd.CommandText = "declare @mainTable    datetime;declare @parent_group_code varchar(50) ;set @mainTable = (select getdate()); set @parent_group_code = (select top(1) code from sc_groups where  name=@group_a);declare @new_group  int ; set @new_group = (select max(convert(int,code)) from SC_GROUPS) ;declare @counter int ; set @counter = (select count(code) from SC_GROUPS where name=@group_b) ; if @counter = 0 begin insert into SC_GROUPS (code,name,company,type,parent,create_date) values (@new_group+1,@group_b,1,'B',@parent_group_code,@mainTable); end"
                            cmd.ExecuteNonQuery()
                        End If
                    End If

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select count(*) from  sc_mast where code=@code;"
                    cmd.Parameters.AddWithValue("@code", new_id)
                    Dim dr_mast = cmd.ExecuteReader
                    If dr_mast.HasRows Then
                        dr_mast.Read()
                        ' new_item records whether the code was absent from sc_mast before this
                        ' row. Add_Item uses it to choose which total receives the row's stock
                        ' value.
                        If dr_mast(0) = 0 Then
                            new_item = True
                        End If
                    End If
                    dr_mast.Close()
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' All of the item's SC_QTY rows are removed, for every location. The guarded
                    ' insert further down then recreates a single row at the sheet's store.
                    cmd.CommandText = "delete SC_QTY where item_code=@item_code"
                    cmd.Parameters.AddWithValue("@item_code", new_id)
                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' Upsert keyed on the item code. A new item gets its units, on_hand and
                    ' stnd_cost set here. An existing item keeps those values and its group_b, and
                    ' only its names, group_a, stock type, price, tax and product type are
                    ' updated. When the group name is not found, group_a falls back to the default
                    ' group code.
                    sql_me = "declare @mainTable    datetime;set @mainTable = (select getdate());declare @group_a_code varchar(50) ;set @group_a_code = (select code from SC_GROUPS where name=@group_a);declare @group_b_code varchar(50) ;set @group_b_code = (select code from SC_GROUPS where name=@group_b) ;declare @counter int ; set @counter = (select count(code) from sc_mast where code=@code) ; if @counter = 0  begin  insert into  sc_mast (code,name,descr,ar_descr,group_a,group_b,unit,B_UNIT,S_UNIT,Stock_type,open_price,on_hand,Create_date,stnd_cost,saleable,taxHeaderID,product_type_en)  values (@code,@name,@descr,@ar_descr,isnull(@group_a_code,@default_group_code),@group_b_code,@unit,@B_UNIT,@S_UNIT,@Stock_type,@open_price,@on_hand,@mainTable,@stnd_cost,@saleable,@taxHeaderID,@product_type_en)  end;"
                    sql_me += "if @counter > 0  begin update sc_mast set name=@name ,descr=@descr ,ar_descr=@ar_descr , group_a=isnull(@group_a_code,@default_group_code) ,Stock_type=@Stock_type,open_price=@open_price,saleable=@saleable,taxHeaderID=@taxHeaderID,product_type_en=@product_type_en where code = @code end ;"
                    cmd.CommandText = sql_me

                    cmd.Parameters.AddWithValue("@product_type_en", IsNull(dr("product_type"), ""))
                    cmd.Parameters.AddWithValue("@code", new_id)
                    cmd.Parameters.AddWithValue("@name", IsNull(dr("name"), ""))
                    cmd.Parameters.AddWithValue("@descr", IsNull(dr("descr"), dr("name")))
                    ' When group_b is filled in, its name is bound to @group_a, so group_a gets
                    ' group B's code. For a new item group_b gets that same code too. Without
                    ' group_b, group_a takes group A's code.
                    If IsNull(dr("group_b"), "") <> "" Then
                        cmd.Parameters.AddWithValue("@group_a", IsNull(dr("group_b"), ""))
                    Else
                        cmd.Parameters.AddWithValue("@group_a", IsNull(dr("group_a"), ""))

                    End If
                    cmd.Parameters.AddWithValue("@group_b", IsNull(dr("group_b"), ""))
                    cmd.Parameters.AddWithValue("@unit", "PCS")
                    cmd.Parameters.AddWithValue("@B_UNIT", "PCS")
                    cmd.Parameters.AddWithValue("@S_UNIT", "PCS")
                    cmd.Parameters.AddWithValue("@stnd_cost", IsNull(dr("buy_price"), 0))
                    cmd.Parameters.AddWithValue("@Stock_type", "Stocking")
                    cmd.Parameters.AddWithValue("@open_price", 0)
                    cmd.Parameters.AddWithValue("@on_hand", IsNull(dr("on_hand"), "0"))
                    cmd.Parameters.AddWithValue("@saleable", 1)
                    cmd.Parameters.AddWithValue("@taxHeaderID", 1)
                    cmd.Parameters.AddWithValue("@ar_descr", IsNull(dr("ar_descr"), dr("name")))
                    cmd.Parameters.AddWithValue("@default_group_code", Code.Default_Group_Code)
                    cmd.ExecuteNonQuery()

                    sql_me = ""
                    ' Deleting before inserting keeps a single link per item and supplier pair. A
                    ' blank supp_code still inserts a link with "".
                    sql_me += "delete from PO_SUPP_ITEM where item_code=@item_code and supp_code=@supp_code;"
                    sql_me += "insert into PO_SUPP_ITEM (item_code,supp_code) values (@item_code,@supp_code) ;"
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = sql_me
                    cmd.Parameters.AddWithValue("@item_code", new_id)
                    cmd.Parameters.AddWithValue("@supp_code", IsNull(dr("supp_code"), ""))
                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' The item's SC_QTY rows were deleted earlier in this row, so this writes the
                    ' starting quantity at the sheet's store, or "01" when no store is given.
                    cmd.CommandText = "declare @counter int ; set @counter = (select count(item_code) from sc_qty where item_code=@code) ; if @counter = 0  begin  insert into  sc_qty (item_code,qty,LOCN)  values (@code,@qty,@LOCN)  end"
                    cmd.Parameters.AddWithValue("@code", new_id)
                    cmd.Parameters.AddWithValue("@qty", IsNull(dr("on_hand"), 0))
                    cmd.Parameters.AddWithValue("@LOCN", IsNull(dr("storecode"), "01"))
                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    ' Clears the item's barcodes, price rows and stationery detail, so the sheet's
                    ' values replace them completely. The stationery insert has no existence check
                    ' and depends on this delete.
                    cmd.CommandText = "delete sc_bar_code where item_code=@item_code;delete So_sales_detail where item_code=@item_code;delete sc_mast_stationary where item_code=@item_code;"
                    cmd.Parameters.AddWithValue("@item_code", new_id)
                    cmd.ExecuteNonQuery()

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select code from dbo.vw_supplier_party where name=@name;"
                    cmd.Parameters.AddWithValue("@name", Filter_String(IsNull(dr("publisher_en_name"), "")))
                    ' The supplier is matched by the publisher's English name. When there is no
                    ' match, a new supplier code is generated and Update_Supplier is called with
                    ' the English name in several positions and the Arabic name in one. An empty
                    ' publisher name is matched, or created, the same way.
                    Dim supp_code As String = IsNull(cmd.ExecuteScalar, "")
                    If supp_code = "" Then
                        Dim supp As New Supplier_File
                        supp_code = Auto_Generate(cmd, "supp")

                        supp.Update_Supplier(cmd, supp_code, Filter_String(IsNull(dr("publisher_en_name"), "")), Filter_String(IsNull(dr("publisher_en_name"), "")), "", Filter_String(IsNull(dr("publisher_en_name"), "")), "", "", Filter_String(IsNull(dr("publisher_en_name"), "")), "", "", "", "", Filter_String(IsNull(dr("publisher_ar_name"), "")), "", "", "", "", "", 0, "", "")
                        supp.Dispose()
                    End If
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "update sc_mast set supp_code=@supp_code where code=@code;"
                    cmd.Parameters.AddWithValue("@code", new_id)
                    cmd.Parameters.AddWithValue("@supp_code", supp_code)
                    cmd.ExecuteNonQuery()


                    Dim book_language_id As Integer

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select book_language_id from sc_stationary_book_language where language_en_name=@language_en_name;"
                    cmd.Parameters.AddWithValue("@language_en_name", IsNull(dr("Language"), ""))
                    ' Look-up-or-create: a found id is used as is. When the result is 0 or NULL, a
                    ' new id of the current maximum plus one is made, so a maximum of 4 gives 5
                    ' and an empty table gives 1. The same pattern repeats for category, subject,
                    ' type and grade. An existing row whose id is 0 would be treated as missing.
                    book_language_id = IsNull(cmd.ExecuteScalar, 0)
                    If book_language_id = 0 Then
                        cmd.Parameters.Clear()
                        sql_me = "set @book_language_id = isnull((select max(book_language_id) from sc_stationary_book_language),0)+1; "
                        sql_me += "insert into sc_stationary_book_language (book_language_id,language_en_name) values (@book_language_id,@language_en_name) ;"
                        sql_me += "select @book_language_id ;"
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = sql_me
                        cmd.Parameters.AddWithValue("@language_en_name", IsNull(dr("Language"), ""))
                        ' The id is read back from this InputOutput parameter, not from the
                        ' batch's trailing select.
                        cmd.Parameters.AddWithValue("@book_language_id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@book_language_id").Value = 0
                        cmd.ExecuteNonQuery()

                        book_language_id = cmd.Parameters("@book_language_id").Value
                    End If

                    Dim sc_category_id As Integer

                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select sc_category_id from sc_stationary_categories where sc_category_en_name=@sc_category_en_name;"
                    cmd.Parameters.AddWithValue("@sc_category_en_name", Filter_String(IsNull(dr("category"), "")))
                    sc_category_id = IsNull(cmd.ExecuteScalar, 0)
                    If sc_category_id = 0 Then
                        cmd.Parameters.Clear()
                        sql_me = "set @sc_category_id = isnull((select max(sc_category_id) from sc_stationary_categories),0)+1; "
                        sql_me += "insert into sc_stationary_categories (sc_category_id,sc_category_en_name) values (@sc_category_id,@sc_category_en_name) ;"
                        sql_me += "select @sc_category_id ;"
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = sql_me
                        cmd.Parameters.AddWithValue("@sc_category_en_name", Filter_String(IsNull(dr("category"), "")))
                        cmd.Parameters.AddWithValue("@sc_category_id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@sc_category_id").Value = 0
                        cmd.ExecuteNonQuery()

                        sc_category_id = cmd.Parameters("@sc_category_id").Value
                    End If
                    Dim item_subject As Integer
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select id from sc_stationary_subject where name_en=@name_en;"
                    cmd.Parameters.AddWithValue("@name_en", IsNull(dr("item_subject"), ""))
                    item_subject = IsNull(cmd.ExecuteScalar, 0)
                    If item_subject = 0 Then
                        cmd.Parameters.Clear()
                        sql_me = "set @id = isnull((select max(id) from sc_stationary_subject),0)+1; "
                        sql_me += "insert into sc_stationary_subject (id,name_en) values (@id,@name_en) ;"
                        sql_me += "select @id ;"
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = sql_me
                        cmd.Parameters.AddWithValue("@name_en", IsNull(dr("item_subject"), ""))
                        cmd.Parameters.AddWithValue("@id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@id").Value = 0
                        cmd.ExecuteNonQuery()

                        item_subject = cmd.Parameters("@id").Value
                    End If

                    Dim itemtype As Integer
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select id from sc_stationary_types where name_en=@name_en;"
                    cmd.Parameters.AddWithValue("@name_en", IsNull(dr("itemtype"), ""))
                    itemtype = IsNull(cmd.ExecuteScalar, 0)
                    If itemtype = 0 Then
                        cmd.Parameters.Clear()
                        sql_me = "set @id = isnull((select max(id) from sc_stationary_types),0)+1; "
                        sql_me += "insert into sc_stationary_types (id,name_en) values (@id,@name_en) ;"
                        sql_me += "select @id ;"
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = sql_me
                        cmd.Parameters.AddWithValue("@name_en", IsNull(dr("itemtype"), ""))
                        cmd.Parameters.AddWithValue("@id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@id").Value = 0
                        cmd.ExecuteNonQuery()
                        itemtype = cmd.Parameters("@id").Value
                    End If

                    Dim grade As Integer
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "select id from sc_stationary_grade where name_en=@name_en;"
                    cmd.Parameters.AddWithValue("@name_en", IsNull(dr("grade"), ""))
                    grade = IsNull(cmd.ExecuteScalar, 0)
                    If grade = 0 Then
                        cmd.Parameters.Clear()
                        ' Unlike the other lookups, grade converts id to int before taking max, so
                        ' a non-numeric grade id fails the row.
                        sql_me = "set @id = isnull((select max(convert(int,id)) from sc_stationary_grade),0) + 1; "
                        sql_me += "insert into sc_stationary_grade (id,name_en) values (@id,@name_en) ;"
                        sql_me += "select @id ;"
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = sql_me
                        cmd.Parameters.AddWithValue("@name_en", IsNull(dr("grade"), ""))
                        cmd.Parameters.AddWithValue("@id", SqlDbType.Int).Direction = ParameterDirection.InputOutput
                        cmd.Parameters("@id").Value = 0
                        cmd.ExecuteNonQuery()
                        grade = cmd.Parameters("@id").Value
                    End If
                    cmd.Parameters.Clear()
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = "insert into  sc_mast_stationary (item_code,  lang, category, item_subject, grade, itemtype, auther) values (@item_code,@lang, @category, @item_subject, @grade, @itemtype, @auther);"
                    cmd.Parameters.AddWithValue("@item_code", new_id)
                    cmd.Parameters.AddWithValue("@lang", book_language_id)
                    cmd.Parameters.AddWithValue("@category", sc_category_id)
                    cmd.Parameters.AddWithValue("@item_subject", item_subject)
                    cmd.Parameters.AddWithValue("@grade", grade)
                    cmd.Parameters.AddWithValue("@itemtype", itemtype)
                    cmd.Parameters.AddWithValue("@auther", IsNull(dr("auther"), ""))
                    cmd.ExecuteNonQuery()

                    ' Collects every sheet row that carries this code, with quotes doubled for the
                    ' filter syntax, so several rows give one item several barcodes. Each of those
                    ' rows is also imported on its own turn. With two rows coded A1, the second
                    ' pass deletes and reinserts both barcodes again.
                    Dim dr_items() As DataRow = dst_items.Tables(0).Select("code='" & new_id.Replace("'", "''") & "'")
                    ' With wh_factor fixed to "Stocking", the Case Else path applies: a blank
                    ' barcode is generated at stockbarcodelength, and a filled-in one is kept as
                    ' it is.
                    Dim wh_factor As String = "Stocking"
                    For Each dr_item In dr_items
                        Dim bar_code As String
                        bar_code = IsNull(dr_item("barcode"), "").ToString
                        Select Case wh_factor
                            Case "Weighed", "Weighed Assembly"
                                Dim barcode_length As Integer = bar_code.Length
                                Select Case barcode_length
                                    Case 0
                                        bar_code = Code.Generate_Barcode(cmd, weightbarcodelength)
                                    Case Is > weightbarcodelength
                                        If IsNumeric(bar_code) Then
                                            bar_code = Format(CInt(bar_code), Length_Format(weightbarcodelength))
                                        End If
                                End Select

                            Case Else

                                Select Case bar_code.Length
                                    Case 0
                                        bar_code = Code.Generate_Barcode(cmd, stockbarcodelength)
                                End Select
                        End Select

                        Dim doublicate_barcode_counter As Integer
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        ' The barcode is inserted only when no item holds it. @doublicate returns
                        ' that count, so a barcode owned by another item, or one repeated earlier
                        ' in this loop, marks the row's status and skips the price row.
                        cmd.CommandText = "declare @mainTable    datetime;set @mainTable = ( getdate());declare @counter  int  ;set @counter = (select count(*) from sc_bar_code where  bar_code=@bar_code) ;set @doublicate = @counter; if @counter = 0 begin  insert into  sc_bar_code (item_code,bar_code,bar_code_type,uom,factor) values  (@item_code,@bar_code,@bar_code_type,@uom,@factor) end"
                        cmd.Parameters.AddWithValue("@item_code", new_id)
                        cmd.Parameters.AddWithValue("@bar_code", bar_code)
                        cmd.Parameters.AddWithValue("@bar_code_type", "In-House")
                        cmd.Parameters.AddWithValue("@uom", "PCS")
                        If dr.Table.Columns.Contains("factor") Then
                            ' The factor comes from the current barcode row and defaults to 1. It
                            ' is kept in the field so the price row below can reuse it.
                            factor = IsNull(dr_item("factor"), 1)
                            cmd.Parameters.AddWithValue("@factor", factor)
                        Else
                            cmd.Parameters.AddWithValue("@factor", 1)
                        End If
                        ' Output direction lets the count set inside the batch be read back after
                        ' it runs.
                        cmd.Parameters.AddWithValue("@doublicate", SqlDbType.Int).Direction = ParameterDirection.Output
                        cmd.ExecuteNonQuery()
                        doublicate_barcode_counter = cmd.Parameters("@doublicate").Value
                        If doublicate_barcode_counter > 0 Then
                            dr("status") = "Doublicate Barcode :" & bar_code
                        Else


                            cmd.Parameters.Clear()
                            cmd.CommandType = CommandType.Text

                            ' Price rows are keyed by barcode, price code and item, and the price
                            ' code defaults to "RTL". An existing row is updated in place instead
                            ' of duplicated.
                            sql_me = "declare @counter int ; set @counter = (select count(*) from so_sales_detail where barcode=@barcode and price_code=@price_code and item_code=@item_code);"
                            sql_me += "declare @mainTable    datetime;set @mainTable = ( getdate());"
                            sql_me += "if @counter = 0 begin  insert into  So_sales_detail (item_code,unit,cur_price,factor,price_code,buy_price,barcode) values  (@item_code,@unit,@cur_price,@factor,@price_code,@buy_price,@barcode) end ;"
                            sql_me += " if @counter > 0 begin  update So_sales_detail set unit=@unit,cur_price=@cur_price,factor=@factor,buy_price=@buy_price where barcode=@barcode and price_code=@price_code and item_code=@item_code  end ; "
                            cmd.CommandText = sql_me
                            cmd.Parameters.AddWithValue("@item_code", new_id)
                            cmd.Parameters.AddWithValue("@unit", "PCS")
                            cmd.Parameters.AddWithValue("@cur_price", IsNull(dr_item("sell_price"), 0))

                            If dr.Table.Columns.Contains("factor") Then
                                cmd.Parameters.AddWithValue("@factor", factor)
                            Else
                                cmd.Parameters.AddWithValue("@factor", 1)
                            End If

                            cmd.Parameters.AddWithValue("@price_code", IsNull(dr_item("price_code"), "RTL"))
                            cmd.Parameters.AddWithValue("@buy_price", IsNull(dr_item("buy_price"), 0))
                            cmd.Parameters.AddWithValue("@barcode", bar_code)
                            cmd.ExecuteNonQuery()

                            ' buy_price becomes avg_cost only while avg_cost is NULL or 0, so an
                            ' average cost that is already set is kept.
                            sql_me = "update sc_mast set avg_cost = @buy_price  where isnull(avg_cost,0) = 0  and code=@item_code;"
                            cmd.Parameters.Clear()
                            cmd.CommandText = sql_me
                            cmd.CommandType = CommandType.Text
                            cmd.Parameters.AddWithValue("@item_code", new_id)
                            cmd.Parameters.AddWithValue("@buy_price", IsNull(dr_item("buy_price"), 0))
                            cmd.ExecuteNonQuery()
                        End If

                    Next

                    ' Only a positive on_hand posts stock. QTY and ACT_QTY both receive on_hand
                    ' and the unit cost is buy_price, so the line's variance is zero. loc_code
                    ' keeps the store of the last row that reached this step, for the inventory
                    ' account in the posting.
                    If IsNull(dr("on_hand"), 0) > 0 Then
                        Me.Add_Item(cmd, new_id, "PCS", IsNull(dr("on_hand"), 0), IsNull(dr("buy_price"), 0), stock_ref, IsNull(dr("buy_price"), 0) * IsNull(dr("on_hand"), 0), "ST", 0, IsNull(dr("name"), "New Item"), "", "", IsNull(dr("on_hand"), 0), IsNull(dr("storecode"), "01"), Format(Now, GlobalDatedFromat), new_item)
                        loc_code = IsNull(dr("storecode"), "01")
                    End If

                    sql_me = "update sc_mast set modifiy_date =(select  getdate()) where code=@item_code;"
                    cmd.Parameters.Clear()
                    cmd.CommandText = sql_me
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@item_code", new_id)
                    cmd.ExecuteNonQuery()

                    If IsNull(dr("on_hand"), 0) > 0 Then
                        ST.Add_Item(cmd, "P", Format(Now, GlobalDatedFromat), stock_ref, "ST", new_id, IsNull(dr("on_hand"), 0), "PCS", 1, IsNull(dr("buy_price"), 0), IsNull(dr("name"), ""), "", new_id, 0, Code.Default_Location_Code, IsNull(dr("buy_price"), 0), False)
                    End If

                    myTrans.Commit()
                Catch ex As Exception
                    ' A failing row records its message in status, its writes are rolled back,
                    ' and the loop goes on with the next row.
                    dr("status") = ex.Message
                    ' After Commit or Rollback, a transaction's Connection is Nothing. If the
                    ' failure happened before this row's BeginTransaction, myTrans still holds the
                    ' previous committed transaction, and the check skips the rollback.
                    If Not IsNothing(myTrans.Connection) Then myTrans.Rollback()
                    new_item_amount = new_amount_before
                    adjusted_item_amount = adjusted_amount_before
                End Try


            Next

            ' The final posting gets its own transaction and a fresh command bound to it, for the
            ' same reason as the header phase.
            myTrans = sqlCon.BeginTransaction


            cmd.Connection = sqlCon
            cmd = sqlCon.CreateCommand
            cmd.Transaction = myTrans

            cmd.Parameters.Clear()
            ' The new header's tran_ref is read back as the largest one that has this date and
            ' document reference. Every line in the batch uses it.
            sql_me = "declare @tran_ref    int ; insert into acc_tran_header ( tran_date, from_doc_ref, from_doc_type, sub_code, sub_name, descr,user_id) values (@tran_date, @doc_ref, 'ST', @sub_code, @sub_name, @descr,@user_id);"
            sql_me += "set @tran_ref = (select max(tran_ref) from  acc_tran_header where tran_date=@tran_date and from_doc_ref=@doc_ref ) ;"


            ' The inventory account is taken from the sc_loc row of loc_code. When no row reached
            ' the stock step, the lookup uses "" and @inv_acc_ref is NULL.
            sql_me += "declare @inv_acc_ref varchar(50) ;set @inv_acc_ref= (select  acc_ref from  sc_loc where code=@loc_code);"

            ' Add_Item is always given equal counted and system quantities here, so each line's
            ' COST_VAR is 0, and this turns them all into NULL.
            sql_me += "update SC_STDL set COST_VAR=Null where COST_VAR=0 and doc_ref=@doc_ref ;"

            ' The new-item total goes to the capital account and the adjusted total to the stock
            ' adjustment account, each as its own item line. The inventory line below always
            ' takes the sum of both totals.
            ' When both totals are zero the jump skips the posting. No accounting header
            ' or lines are written, and this second transaction is not committed.
            If new_item_amount = 0 AndAlso adjusted_item_amount = 0 Then GoTo new_findings
            ' Each item line takes the side opposite the inventory line below, with amt
            ' negated: 150 gives drAmt 0 and crAmt 150; -150 gives drAmt 150 and crAmt 0.
            If new_item_amount <> 0 Then
                sql_me += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @item_amount * -1, CASE WHEN @item_amount < 0 THEN (@item_amount * -1) ELSE 0 END, CASE WHEN @item_amount > 0 THEN @item_amount ELSE 0 END, @item_acc_ref)"
                cmd.Parameters.AddWithValue("@item_amount", new_item_amount)
                cmd.Parameters.AddWithValue("@item_acc_ref", Capital_Account_Ref)
            End If
            If adjusted_item_amount <> 0 Then
                sql_me += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @adj_amount * -1, CASE WHEN @adj_amount < 0 THEN (@adj_amount * -1) ELSE 0 END, CASE WHEN @adj_amount > 0 THEN @adj_amount ELSE 0 END, @adj_acc_ref)"
                cmd.Parameters.AddWithValue("@adj_amount", adjusted_item_amount)
                cmd.Parameters.AddWithValue("@adj_acc_ref", Stock_Adjustment_Acc_ref)
            End If
            ' Inventory debit when the sum is positive. With a new total of 150 and an adjusted
            ' total of -40, capital is credited 150, adjustment is debited 40 and inventory is
            ' debited 110, which balances at 150 on each side.
            sql_me += "insert into acc_trans_master (tran_ref, tran_date, user_id, curr_code, rate, amt, drAmt, crAmt, acc_ref) values (@tran_ref, @tran_date, @user_id, @curr_code, @rate, @total_amount, CASE WHEN @total_amount > 0 THEN @total_amount ELSE 0 END, CASE WHEN @total_amount < 0 THEN (@total_amount * -1) ELSE 0 END, @inv_acc_ref)"
            cmd.Parameters.AddWithValue("@total_amount", new_item_amount + adjusted_item_amount)
            cmd.Parameters.AddWithValue("@loc_code", IsNull(loc_code, ""))


            cmd.CommandText = sql_me
            cmd.CommandType = CommandType.Text
            ' The same formatted date string feeds the header insert and the max(tran_ref) lookup,
            ' so that lookup finds the header just written.
            cmd.Parameters.AddWithValue("@tran_date", Format(Now, GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@doc_ref", stock_ref)
            cmd.Parameters.AddWithValue("@sub_code", stock_ref)
            cmd.Parameters.AddWithValue("@sub_name", "Open Stock From Import Process")
            cmd.Parameters.AddWithValue("@curr_code", Code.Default_Currency_Code)
            cmd.Parameters.AddWithValue("@rate", 1)
            cmd.Parameters.AddWithValue("@user_id", Code.usr_id)
            cmd.Parameters.AddWithValue("@descr", "Open Stock From Import Process")
            cmd.ExecuteNonQuery()
            myTrans.Commit()


New_Findings:
            ' In a single-line If, the statements after the colon belong to the inner If, so
            ' ClearAllPools runs only when the connection was open. ClearAllPools empties every
            ' SqlClient pool in the process, not just this connection's pool.
            If Not IsNothing(sqlCon) Then If sqlCon.State = ConnectionState.Open Then sqlCon.Close() : SqlConnection.ClearAllPools()
            sqlCon.Dispose()
            cmd.Dispose()
            GC.Collect()

            MsgBox("Finished Import Process", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Try
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Console.WriteLine("An exception of type " + ex2.GetType().ToString() + _
                                      " was encountered while attempting to roll back the transaction.")
                End If
            End Try

            Console.WriteLine("An exception of type " + e.GetType().ToString() + _
                              "was encountered while inserting the data.")
            Console.WriteLine("Neither record was written to database.")

        Finally
            ' Disposing a transaction that is still pending rolls it back. This covers the posting
            ' transaction skipped by the zero-total jump and any phase cut short by an exception.
            If Not IsNothing(myTrans) Then myTrans.Dispose()
            GC.Collect()
        End Try

        Finally
            _importing = False
        End Try
    End Sub

    Sub FILLHEADER(ByVal cmd As SqlCommand, ByVal doc_ref As String, ByVal loc_code As String)
        Dim sql_me As String

        sql_me += "if @f_locn = ''  begin set @f_locn = @loc_code end ;"
        sql_me += "if @f_locn = ''  begin set @f_locn_name = (select name from SC_LOC where code=@loc_code ) end ;"
        sql_me += "if (@trn=0)  begin INSERT INTO SC_STHD             (status,doc_ref,doc_date ,doc_type ,othr_ref  ,othr_date,LOCN_CODE  ,TOT_cOST  ,ANAL1  ,DETAIL ,F_LOCN_NAME   ,USR ,ROLE   ,CREATE_DATE,COMPANY    ) VALUES  (@status,@doc_ref  ,@doc_date  ,@doc_type   ,@othr_ref ,@othr_date  ,@F_LOCN   ,@TOT_cOST   ,@ANAL1    ,@DETAIL,@F_LOCN_NAME    ,@USR  ,@ROLE   ,@CREATE_DATE,@COMPANY            )  end ;"
        sql_me += "if (@trn>0) begin update sc_SThd set doc_date=@doc_date,othr_Ref=@othr_ref,othr_date=@othr_date,LOCN_CODE=@f_locn, f_locn_name=@f_locn_name,anal1=@anal1,detail=@detail,usr=@usr,role=@role,TOT_cOST=@TOT_cOST where trn=@trn end ;"

        cmd.Parameters.Clear()
        cmd.CommandText = sql_me
        cmd.CommandType = CommandType.Text

        cmd.Parameters.AddWithValue("@DOC_REF", doc_ref)
        cmd.Parameters.AddWithValue("@DOC_DATE", Format(Now, GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@OTHR_REF", "")
        cmd.Parameters.AddWithValue("@OTHR_DATE", Format(Now, GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@F_LOCN", loc_code)
        cmd.Parameters.AddWithValue("@F_LOCN_NAME", "")
        cmd.Parameters.AddWithValue("@TOT_COST", 0)
        cmd.Parameters.AddWithValue("@TRN", 0)
        cmd.Parameters.AddWithValue("@USR", Code.usr_id)
        cmd.Parameters.AddWithValue("@ROLE", Code.role)
        cmd.Parameters.AddWithValue("@CREATE_DATE", Format(Now.Date, GlobalDatedFromat))
        cmd.Parameters.AddWithValue("@ANAL1", "Stock Take From Import Items, Excel File")
        cmd.Parameters.AddWithValue("@DETAIL", "")
        cmd.Parameters.AddWithValue("@COMPANY", IsNull(companyid, "01"))
        cmd.Parameters.AddWithValue("@DOC_TYPE", "ST")
        cmd.Parameters.AddWithValue("@status", "P")
        cmd.Parameters.AddWithValue("@loc_code", IsNull(loc_code, ""))
        cmd.ExecuteNonQuery()
    End Sub


    Sub Add_Item(ByVal cmd As System.Data.SqlClient.SqlCommand, ByVal item As String, ByVal unit As String, ByVal QTY As Decimal, ByVal UNIT_COST As Decimal, ByVal doc_ref As String, ByVal ITEM_TOT As Decimal, ByVal doc_type As String, ByVal trn As Integer, ByVal ITEM_NAME As String, ByVal SPB As String, ByVal lot_code As String, ByVal ACT_QTY As Decimal, ByVal loc_code As String, ByVal DOC_DATE As String, ByVal Is_New_Item As Boolean)

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text

        Dim sql_me As String = ""
        ' Sums every doc type's quantity for this period. A missing SC_STAT row gives NULL, which
        ' the next statement treats as 0.
        sql_me += "DECLARE @new_qty DECIMAL(20,3) ;set @new_qty = (select  sum(isnull(qty,0)) from SC_STAT where  LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM_code);"
        sql_me += " set @new_qty = (@qty - isnull(@new_qty,0))  ;"

        sql_me += " INSERT INTO SC_STDL (DOC_REF, DOC_TYPE, ITEM, ACT_QTY,UNIT,FACTOR, ACT_TOTOL_COST, COST_PER_UNIT, ST_QTY, item_name,  ST_TOTAL_COST, QTY_VAR,  COST_VAR ) VALUES ( @DOC_REF, @DOC_TYPE,@ITEM_cODE,@ACT_QTY, @UNIT, @FACTOR,@ACT_TOTOL_COST,@COST_PER_UNIT, @ST_QTY,     @item_name,     @ST_TOTAL_COST,     @QTY_VAR,     @COST_VAR) ;"

        'Cost Transaction
        sql_me += "DECLARE @AMT DECIMAL(20,3);DECLARE @BQTY DECIMAL(20,3);DECLARE @BAMT  DECIMAL(20,3);DECLARE @ITEM_QTY DECIMAL(20,3);DECLARE @SINGLE_P DECIMAL(20,3);DECLARE @BASE_AMT DECIMAL(20,3);DECLARE @RATE DECIMAL(20,3);DECLARE @HDDISC DECIMAL(20,3);DECLARE @price DECIMAL(20,3);DECLARE @NCOST DECIMAL(20,3);"
        ' @AMT is QTY times COST, and @BAMT is the item's stnd_cost plus @AMT. With stnd_cost 2.5,
        ' a quantity of 10 and a cost of 2.5, that gives 27.5, which is stored as TOT_aMT.
        sql_me += "SELECT @AMT=ISNULL(@QTY,0.000)*ISNULL(@COST,0.000);"
        sql_me += "SELECT @BQTY=ISNULL(ON_HAND,0.000)+@QTY FROM SC_MAST WHERE CODE=@ITEM_CODE;"
        sql_me += "SELECT @BAMT=ISNULL(stnd_cost,0.000) FROM SC_MAST WHERE CODE=@ITEM_CODE;"
        sql_me += "SELECT @BAMT=ISNULL(@BAMT,0.000)+ISNULL(@AMT,0.000);"
        sql_me += "SELECT @NCOST=@COST;"
        sql_me += " INSERT INTO  COST_TRAN  (DOC_DATE  ,DOC_TYPE,DOC_REF ,QTY,PRICE  ,AMT ,BQTY   ,BAMT,COST,ITEM_CODE,UNIT)  "
        sql_me += " VALUES (@DOC_DATE ,@DOC_TYPE ,@DOC_REF ,@new_qty ,@COST ,@AMT ,@BQTY ,@BAMT,@NCOST,@ITEM_CODE,@UNIT) ;"


        sql_me += "declare @counter   int ;set @counter = (select count(*) from sc_qty where item_code=@item_CODE and locn=@loc_code);"
        ' sc_qty is set to the counted quantity rather than increased, and its avg_cost becomes
        ' the unit cost.
        sql_me += "if @counter >0 begin  update sc_qty set qty=@QTY,avg_cost=@COST_PER_UNIT where item_code=@item_CODE and locn=@loc_code end ;"
        sql_me += "if @counter =0 begin  insert into sc_qty (item_code,qty,locn,avg_cost) VALUES(@ITEM_CODE,@QTY,@loc_code,@COST_PER_UNIT) end ;"


        sql_me += "UPDATE SC_MAST SET ON_HAND=@QTY,TOT_aMT=@BAMT WHERE CODE=@ITEM_CODE;"

        ' SC_TRAN always records the literal doc type 'SA', while SC_STAT uses the doc_type that
        ' was passed in.
        sql_me += "INSERT INTO SC_TRAN   (YEAR  ,PRD ,LOCN_CODE ,ITEM ,DOC_TYPE ,DOC_REF  ,DOC_DATE    ,QTY   ,PRICE    ,MODULE  ,UNIT   ,USR  ,COST) "
        sql_me += "VALUES (@YEAR ,@PRD ,@loc_code ,@ITEM_code  ,'SA'  ,@DOC_REF  ,@DOC_DATE      ,@new_QTY  ,@COST    ,'SC'  ,@UNIT ,@USR  ,@COST);"
        sql_me += "select @last_value = (@new_QTY*@COST);"


        ' SC_STAT holds one row per location, year, period, item and doc type. new_qty is added to
        ' the existing row or starts a new one, and later calls subtract that total.
        sql_me += "declare @statcounter int ; set @statcounter = (SELECT COUNT(*) FROM SC_STAT WHERE LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM_code AND DOC_TYPE=@DOC_TYPE) ;"
        sql_me += "if @statcounter>0 begin UPDATE SC_STAT SET QTY=ISNULL(QTY,0.000)+@new_qty,PRICE=ISNULL(PRICE,0.000),[USER]=@USR WHERE LOCN_CODE=@loc_code AND YEAR=@YEAR AND PRD=@PRD AND ITEM=@ITEM_code AND DOC_TYPE=@DOC_TYPE end ;"
        sql_me += "if @statcounter = 0 begin INSERT INTO SC_STAT   (YEAR  ,PRD   ,LOCN_CODE  ,ITEM   ,DOC_TYPE ,QTY  ,COST  ,PRICE   ,[USER])  VALUES (@YEAR   ,@PRD ,@loc_code  ,@ITEM_code ,@DOC_TYPE  ,@new_qty   ,@COST ,@COST  ,@USR)  end ;"


        ' The cost variance is UNIT_COST times (ACT_QTY − QTY), so it is zero whenever the two
        ' quantities match.
        Dim var As Decimal = (UNIT_COST * ACT_QTY) - (UNIT_COST * QTY)


        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql_me
        cmd.Parameters.AddWithValue("@ITEM_cODE", item)
        cmd.Parameters.AddWithValue("@unit", unit)
        cmd.Parameters.AddWithValue("@ACT_QTY", ACT_QTY)
        ' @qty is bound to ACT_QTY, so the stock written is the counted quantity. QTY feeds only
        ' ST_QTY, ST_TOTAL_COST and the variances.
        cmd.Parameters.AddWithValue("@qty", ACT_QTY)
        cmd.Parameters.AddWithValue("@ACT_TOTOL_COST", UNIT_COST * ACT_QTY)

        cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        cmd.Parameters.AddWithValue("@COST_PER_UNIT", UNIT_COST)
        cmd.Parameters.AddWithValue("@doc_type", doc_type)
        cmd.Parameters.AddWithValue("@ST_QTY", QTY)
        cmd.Parameters.AddWithValue("@trn", trn)
        cmd.Parameters.AddWithValue("@usr", Code.usr_id)
        cmd.Parameters.AddWithValue("@ST_TOTAL_COST", UNIT_COST * QTY)
        cmd.Parameters.AddWithValue("@QTY_VAR", QTY - ACT_QTY)
        cmd.Parameters.AddWithValue("@COST_VAR", var)
        cmd.Parameters.AddWithValue("@ITEM_NAME", ITEM_NAME)
        cmd.Parameters.AddWithValue("@lot_code", lot_code)
        cmd.Parameters.AddWithValue("@loc_code", loc_code)
        cmd.Parameters.AddWithValue("@DOC_DATE", DOC_DATE)
        ' YEAR is parsed from DOC_DATE with CDate, but PRD comes from the current month on the
        ' clock. Button1 passes the current time, so both refer to the present.
        cmd.Parameters.AddWithValue("@YEAR", CDate(DOC_DATE).Year.ToString)
        cmd.Parameters.AddWithValue("@PRD", Format(Now.Month, "00"))
        cmd.Parameters.AddWithValue("@FACTOR", 1)
        cmd.Parameters.AddWithValue("@COST", UNIT_COST)
        ' Add is used instead of AddWithValue so that precision and scale can be set to match the
        ' DECIMAL(20,3) value the batch assigns.
        cmd.Parameters.Add("@last_value", SqlDbType.Decimal).Direction = ParameterDirection.Output
        cmd.Parameters("@last_value").Precision = 20
        cmd.Parameters("@last_value").Scale = 3
        cmd.ExecuteNonQuery()

        Dim last_adjust_price As Decimal = cmd.Parameters("@last_value").Value
        ' The flag the caller passes chooses the total, so a row's stock value lands in exactly
        ' one of the two posting lines.
        If Is_New_Item Then
            new_item_amount += last_adjust_price
        Else
            adjusted_item_amount += last_adjust_price
        End If


    End Sub
End Class
