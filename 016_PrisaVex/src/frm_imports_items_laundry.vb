' Imports laundry package items from an Excel sheet into the stock tables. Button16 saves the
' embedded template, Button10 loads a chosen sheet through frm_export_item_master into dst_items
' and the grid, and Button1 writes the loaded rows inside snapshot transactions. Each sheet column
' outside a fixed list names a service: a first pass creates one service item per such column,
' then each row becomes a package item whose children are the services priced above zero in that
' row. The helpers share the caller's SqlCommand and transaction, resetting its text and
' parameters before each statement, so they must run one after another on that command.
Imports GreenTechConnections.GreenTech
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatcaCore.Handlers

Public Class frm_imports_items_laundry

    ''' <summary>
    ''' Set only by Button10; it stays Nothing until an import dialog returns OK, and Button1 reads
    ''' Tables(0) of it without checking.
    ''' </summary>
    Dim dst_items As DataSet

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Copies the embedded AIT_Laundry_Format resource byte for byte into the chosen file,
        ' overwriting any existing file through FileMode.Create.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim ms As New System.IO.MemoryStream(My.Resources.AIT_Laundry_Format)
            Dim fs As New System.IO.FileStream(SaveFileDialog1.FileName, System.IO.FileMode.Create)
            ms.WriteTo(fs)
            ms.Close()
            fs.Close()
        End If

    End Sub

    Private Sub frm_imports_items_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Disposes the form as it closes.
        MyBase.Dispose()
        Exit Sub
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try

            OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The other form does the actual sheet reading in Import mode and hands the result
                ' back through its dst_ field.
                Dim frm As New frm_export_item_master
                frm.filepath = OpenFileDialog1.FileName
                frm.ProcessMode = frm_export_item_master.Process_Mode.Import


                ' Cleared first so that a cancelled or failed dialog leaves no earlier sheet
                ' loaded for Button1.
                dst_items = Nothing

                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    dst_items = frm.dst_
                    DataGridView1.DataSource = dst_items
                    ' Binds the grid to the first table only, the same table Button1 imports.
                    DataGridView1.DataMember = dst_items.Tables(0).TableName
                End If
            End If

        Catch exp As Exception

            Code.MsgBox(exp.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Sub


    Private Sub closebutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub


    Function get_boolean_value(ByVal vl As String) As Boolean
        ' Compares against the lower-cased text, so "y", "yes" and "true" give True in any casing
        ' and every other value, including unknown words, gives False.
        Select Case vl.ToLower
            Case "Y", "y", "yes" : Return True
            Case "n" : Return False
            Case "false" : Return False
            Case "true" : Return True
            Case "no" : Return False
            Case Else : Return False
        End Select
    End Function

    Dim item_code_format As String
    ''' <summary>
    ''' Draws candidates from Code.Auto_Generate until one, padded by Format, is not yet present in
    ''' sc_bar_code, and returns it; an empty candidate returns "" at once.
    ''' </summary>
    Function Generate_Barcode(ByVal cmd As SqlCommand) As String
        Try
            Dim stl As Integer
            Dim barcode As String
again:

            stl = 1
            barcode = Code.Auto_Generate(cmd, "Barcode")
            If barcode <> "" Then
                Dim barcode_ As String
                barcode_ = Format(barcode, "00000000000")

                ' Parameters are cleared because Auto_Generate may have left its own on the shared
                ' command.
                cmd.Parameters.Clear()
                cmd.CommandType = CommandType.Text
                cmd.CommandText = "select count(bar_code) as counter from sc_bar_code where bar_code=@bar_code"
                cmd.Parameters.AddWithValue("@bar_code", barcode_)
                Dim dst As New DataSet
                Dim da_sc_bar_code As New SqlClient.SqlDataAdapter(cmd)
                da_sc_bar_code.Fill(dst)
                ' If the count query yields no table or row, control falls out of the If and the
                ' function returns Nothing.
                If dst.Tables.Count > 0 Then
                    If dst.Tables(0).Rows.Count > 0 Then
                        If dst.Tables(0).Rows(0)("counter") = 0 Then
                            dst.Dispose()
                            da_sc_bar_code.Dispose()
                            Return barcode_
                        Else
                            GoTo again
                        End If
                    End If
                End If

            Else
                Return ""
            End If
        Catch exp As Exception
            ' Errors are shown and swallowed, so the caller receives Nothing rather than an
            ' exception.
            Code.MsgBox(exp.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)

        End Try
    End Function

    ''' <summary>
    ''' Runs the code_ref stored procedure with type "IM" and turns its output into a six-digit
    ''' code; for example an output of 42 gives "000042".
    ''' </summary>
    Function generate_item_code(ByVal cmd As SqlCommand) As String
        Try
            cmd.CommandText = "code_ref"
            cmd.CommandType = CommandType.StoredProcedure
            ' The output parameter must land at index 0, so the command has to arrive with an
            ' empty parameter collection, as nothing here clears it.
            cmd.Parameters.AddWithValue("@code", "")
            cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(0).Size = 10
            cmd.Parameters(0).Direction = ParameterDirection.Output
            cmd.Parameters.AddWithValue("@type", "IM")
            cmd.ExecuteNonQuery()

            Dim last_item_code As Integer
            Dim item_code As String

            ' CInt throws if the output is not numeric; only SqlException is caught below, so that
            ' error reaches the caller.
            last_item_code = CInt(cmd.Parameters(0).Value)

            item_code = item_code_format




            Return Format(last_item_code, "000000")

        Catch exp As System.Data.SqlClient.SqlException
            Code.MsgBox(exp.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Function

    ''' <summary>
    ''' Strips single and double quotes, so O'Neil "X" becomes ONeil X; a Nothing argument throws on
    ''' Replace.
    ''' </summary>
    Function Filter_String(ByVal vl As String) As String
        vl = vl.Replace("'", "")
        vl = vl.Replace("""", "")

        Return vl

    End Function
    ''' <summary>
    ''' Returns the current row count of SC_GROUPS, or 0 when the reader has no rows.
    ''' </summary>
    Function Get_New_Group_Id(ByVal cmd As SqlCommand) As Integer
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        cmd.CommandText = "select count(*) from SC_GROUPS ;"
        Dim reader As SqlDataReader
        reader = cmd.ExecuteReader
        If reader.HasRows Then
            reader.Read()
            Get_New_Group_Id = reader(0)
            reader.Close()
        End If

    End Function
    ''' <summary>
    ''' Keeps asking Code.Auto_Generate for an "ST" reference until one is absent from SC_TRHD, and
    ''' returns that reference.
    ''' </summary>
    Function Get_Doc_Ref(ByVal cmd As SqlCommand) As String
again:
        Get_Doc_Ref = Code.Auto_Generate(cmd, "ST")
        Dim q As String

        q = "select count(*) from SC_TRHD where doc_ref=@doc_ref"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = q
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@doc_ref", Get_Doc_Ref)
        Dim dt As New DataTable
        dt.Load(cmd.ExecuteReader())
        If dt.Rows.Count > 0 Then
            If dt.Rows(0)(0) > 0 Then
                GoTo again
            End If
        End If
    End Function

    ''' <summary>
    ''' Adds a unit whose code and description both equal the given text, only when no unit with
    ''' that description exists, so repeated calls with "PCS" add it once.
    ''' </summary>
    Sub Add_Unit(ByVal cmd As SqlCommand, ByVal unit As String)
        Try
            cmd.Parameters.Clear()
            Dim q As String
            q = "declare @counter int ;"
            q &= "set @counter = (select count(*) from sc_unit where descr=@unit)"
            q &= "if @counter = 0 begin  insert into  sc_unit  (code,descr) values (@unit,@unit) end "
            cmd.CommandText = q
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@unit", unit)
            cmd.ExecuteNonQuery()
        Catch exp As Exception
            ' Failures are shown but not rethrown, so Add_Item_Master carries on after a unit
            ' error.
            Code.MsgBox(exp, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds one item from scratch on the shared command: quantity rows, master row, unit,
    ''' barcodes, retail price row and its own package rows. It has no Try, so any SQL error goes to
    ''' the caller, which in the row loop records it in that row's status.
    ''' </summary>
    Sub Add_Item_Master(ByVal cmd As SqlCommand, ByVal barcode As String, ByVal itemcode As String, ByVal en_name As String, ByVal ar_name As String, ByVal group_a As String, ByVal Stock_type As String)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Clearing SC_QTY first means the quantity insert further down always finds no row and
        ' writes a fresh zero quantity.
        cmd.CommandText = "delete SC_QTY where item_code=@item_code"
        cmd.Parameters.AddWithValue("@item_code", itemcode)
        cmd.ExecuteNonQuery()

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text

        Dim q As String
        ' Inserts when the code is new, otherwise updates names, group, stock type, price,
        ' saleable flag and tax header; units, cost and on-hand are set only on insert. The group
        ' is looked up by name, and a missing name falls back to Code.Default_Group_Code through
        ' isnull.
        q = "declare @mainTable    datetime;set @mainTable = (select getdate());declare @group_a_code varchar(50) ;set @group_a_code = (select code from SC_GROUPS where name=@group_a);declare @group_b_code varchar(50) ;set @group_b_code = (select code from SC_GROUPS where name=@group_b) ;declare @counter int ; set @counter = (select count(code) from sc_mast where code=@code) ; if @counter = 0  begin  insert into  sc_mast (code,name,descr,ar_descr,group_a,group_b,unit,B_UNIT,S_UNIT,Stock_type,open_price,on_hand,Create_date,stnd_cost,saleable,taxHeaderID)  values (@code,@name,@descr,@ar_descr,isnull(@group_a_code,@default_group_code),@group_b_code,@unit,@B_UNIT,@S_UNIT,@Stock_type,@open_price,@on_hand,@mainTable,@stnd_cost,@saleable,@taxHeaderID)  end;"
        q &= "if @counter > 0  begin update sc_mast set name=@name ,descr=@descr ,ar_descr=@ar_descr , group_a=isnull(@group_a_code,@default_group_code) ,Stock_type=@Stock_type,open_price=@open_price,saleable=@saleable,taxHeaderID=@taxHeaderID where code = @code end ;"
        cmd.CommandText = q
        cmd.Parameters.AddWithValue("@default_group_code", Code.Default_Group_Code)
        cmd.Parameters.AddWithValue("@code", itemcode)
        cmd.Parameters.AddWithValue("@name", en_name)
        cmd.Parameters.AddWithValue("@descr", en_name)
        cmd.Parameters.AddWithValue("@group_a", group_a)
        cmd.Parameters.AddWithValue("@group_b", "")
        cmd.Parameters.AddWithValue("@unit", "PCS")
        cmd.Parameters.AddWithValue("@B_UNIT", "PCS")
        cmd.Parameters.AddWithValue("@S_UNIT", "PCS")
        cmd.Parameters.AddWithValue("@stnd_cost", 0)

        cmd.Parameters.AddWithValue("@Stock_type", Stock_type)
        cmd.Parameters.AddWithValue("@open_price", 0)
        cmd.Parameters.AddWithValue("@on_hand", 0)
        cmd.Parameters.AddWithValue("@saleable", 1)
        cmd.Parameters.AddWithValue("@taxHeaderID", 1)
        cmd.Parameters.AddWithValue("@ar_descr", ar_name)

        cmd.ExecuteNonQuery()

        Call Add_Unit(cmd, "PCS")

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Removing the item's barcodes, sales prices and the packages it heads makes a re-import
        ' replace them rather than add duplicates.
        cmd.CommandText = "delete sc_bar_code where item_code=@item_code;delete So_sales_detail where item_code=@item_code;delete from Sc_packages_items where main_item_code=@item_code"
        cmd.Parameters.AddWithValue("@item_code", itemcode)

        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text

        cmd.CommandText = "declare @counter int ; set @counter = (select count(item_code) from sc_qty where item_code=@code) ; if @counter = 0  begin  insert into  sc_qty (item_code,qty,LOCN)  values (@code,@qty,@LOCN)  end"
        cmd.Parameters.AddWithValue("@code", itemcode)
        cmd.Parameters.AddWithValue("@qty", 0)
        ' The quantity row goes to location "01" at zero, whatever default location Button1 has
        ' read.
        cmd.Parameters.AddWithValue("@LOCN", "01")
        cmd.ExecuteNonQuery()

        ' The barcode argument is replaced here, so every call issues a fresh 11-digit barcode
        ' from Code.Generate_Barcode.
        barcode = Code.Generate_Barcode(cmd, 11)
        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text


        ' The insert is skipped if the barcode already exists; @doublicate returns that count to
        ' the command.
        cmd.CommandText = "declare @mainTable    datetime;set @mainTable = ( getdate());declare @counter  int  ;set @counter = (select count(*) from sc_bar_code where  bar_code=@bar_code) ;set @doublicate = @counter; if @counter = 0 begin  insert into  sc_bar_code (item_code,bar_code,bar_code_type,uom,factor) values  (@item_code,@bar_code,@bar_code_type,@uom,@factor) end"
        cmd.Parameters.AddWithValue("@item_code", itemcode)
        cmd.Parameters.AddWithValue("@bar_code", barcode)
        cmd.Parameters.AddWithValue("@bar_code_type", "In-House")
        cmd.Parameters.AddWithValue("@uom", "PCS")
        cmd.Parameters.AddWithValue("@factor", 1)
        cmd.Parameters.AddWithValue("@doublicate", SqlDbType.Int).Direction = ParameterDirection.Output
        cmd.ExecuteNonQuery()

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        ' Upserts the "RTL" price row keyed by barcode, price code and item, at a price of zero
        ' and a factor of 1 in PCS.
        q = "declare @counter int ; set @counter = (select count(*) from so_sales_detail where barcode=@barcode and price_code=@price_code and item_code=@item_code);"
        q &= "declare @mainTable    datetime;set @mainTable = ( getdate());"
        q &= "if @counter = 0 begin  insert into  So_sales_detail (item_code,unit,cur_price,factor,price_code,buy_price,barcode) values  (@item_code,@unit,@cur_price,@factor,@price_code,@buy_price,@barcode) end ;"
        q &= " if @counter > 0 begin  update So_sales_detail set unit=@unit,cur_price=@cur_price,factor=@factor,buy_price=@buy_price where barcode=@barcode and price_code=@price_code and item_code=@item_code  end ; "
        cmd.CommandText = q


        cmd.Parameters.AddWithValue("@item_code", itemcode)
        cmd.Parameters.AddWithValue("@unit", "PCS")
        cmd.Parameters.AddWithValue("@cur_price", 0)
        cmd.Parameters.AddWithValue("@factor", 1)
        cmd.Parameters.AddWithValue("@price_code", "RTL")
        cmd.Parameters.AddWithValue("@buy_price", 0)
        cmd.Parameters.AddWithValue("@barcode", barcode)
        cmd.ExecuteNonQuery()

    End Sub

    ''' <summary>
    ''' Writes one Sc_packages_items row that links an item to the package headed by mainitemcode;
    ''' the qty argument is not used, the stored qty is 1.
    ''' </summary>
    Sub add_Package(ByVal cmd As SqlCommand, ByVal mainitemcode As String, ByVal item_code As String, ByVal barcode As String, ByVal package_id As Integer, ByVal parent_package_id As Integer, ByVal package_name As String, ByVal max_package_level As Integer, ByVal qty As Double, ByVal item_price As Double)
        Try

            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            Dim q As String
            q = "insert into Sc_packages_items (barcode,item_code,main_item_code, package_id, parent_package_id, package_name, max_package_level, qty, btn_color, fnt_color, change_package_price, price_list, asksalesman, allow_change_qty,item_price)  "
            q &= " values (@barcode,@item_code,@main_item_code, @package_id, @parent_package_id, @package_name, @max_package_level, @qty, @btn_color, @fnt_color, @change_package_price, @price_list, @asksalesman, @allow_change_qty,@item_price) "
            cmd.CommandText = q
            cmd.Parameters.AddWithValue("@item_code", item_code)
            cmd.Parameters.AddWithValue("@barcode", barcode)
            cmd.Parameters.AddWithValue("@main_item_code", mainitemcode)
            cmd.Parameters.AddWithValue("@package_id", package_id)
            cmd.Parameters.AddWithValue("@parent_package_id", parent_package_id)
            cmd.Parameters.AddWithValue("@package_name", package_name)
            cmd.Parameters.AddWithValue("@max_package_level", max_package_level)
            cmd.Parameters.AddWithValue("@qty", 1)
            ' Button and font colours are stored as comma-separated numbers.
            cmd.Parameters.AddWithValue("@btn_color", "255,255,255,255")
            cmd.Parameters.AddWithValue("@fnt_color", "255,0,0,0")
            cmd.Parameters.AddWithValue("@change_package_price", 1)
            cmd.Parameters.AddWithValue("@price_list", Code.Default_Price_List_code)
            cmd.Parameters.AddWithValue("@asksalesman", 0)
            cmd.Parameters.AddWithValue("@allow_change_qty", 1)
            cmd.Parameters.AddWithValue("@item_price", item_price)

            cmd.ExecuteNonQuery()
        Catch exp As Exception
            ' Errors are shown and swallowed, so the row loop in Button1 goes on without marking
            ' the row's status.
            Code.MsgBox(exp.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Held in a field so the Finally block of Button1 can dispose whichever transaction is
    ''' current.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' Guards Button1 against re-entry while its loop yields to the message pump.
    ''' </summary>
    Private _importing As Boolean = False
    Dim adjusted_item_amount As Decimal = 0
    Dim new_item_amount As Decimal = 0
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The import's DoEvents lets a second click start a nested import that waits forever on
        ' the first one's locks, so such a click is ignored.
        If _importing Then Return
        ' Reset in the outer Finally, so a failed import still allows another click.
        _importing = True
        Try
        item_code_format = Code.get_system_parameter_value("Ask Code Formate")
        Dim adjustment_code As String = mycon.IsNull(Code.get_system_parameter_value("Stock_Adjustment_Acc_ref"), "")
        Dim capital_code As String = mycon.IsNull(Code.get_system_parameter_value("Capital_Acc_ref"), "")
        adjusted_item_amount = 0
        new_item_amount = 0

        ' A null dst_items or a bad connection throws inside the inner Try and is reported there.
        Dim con As SqlConnection = Code.GetConnection(60)
        Dim cmd As SqlCommand = con.CreateCommand
        Try

            ProgressBar1.Value = 0
            ProgressBar1.Maximum = dst_items.Tables(0).Rows.Count


            ' Snapshot isolation requires the database to permit it; otherwise BeginTransaction
            ' fails and the import stops with a message.
            myTrans = con.BeginTransaction(IsolationLevel.Snapshot)
            cmd.Connection = con
            cmd = con.CreateCommand
            cmd.Transaction = myTrans

            Dim q, qty_locn, loc_code As String
            Dim bookedAccount As Boolean = False
            Dim itemcode, packageitemcode As String

            'defualt location code
            qty_locn = Code.Default_Location_Code
            ' These columns carry item data or results; every other column header is taken as the
            ' name of a service.
            Dim skiped_fields As New List(Of String)
            skiped_fields.Add("code")
            skiped_fields.Add("barcode")
            skiped_fields.Add("en_name")
            skiped_fields.Add("ar_name")
            skiped_fields.Add("choise_count")
            skiped_fields.Add("auto_sales_price")
            skiped_fields.Add("group_a")
            skiped_fields.Add("status")
            skiped_fields.Add("package_name")
            ' First pass: each service column becomes its own service item, named by the header in
            ' both languages, in group "Services" with stock type "Service".
            For Each col As DataColumn In dst_items.Tables(0).Columns

                If skiped_fields.Contains(col.ColumnName) Then


                Else
                    itemcode = Code.Auto_Generate(cmd, "IM")

                    Add_Item_Master(cmd, "", itemcode, col.ColumnName, col.ColumnName, "Services", "Service")
                End If

            Next

            ' Committed and restarted so the service items exist before the row pass looks them up
            ' by name.
            myTrans.Commit()
            myTrans = con.BeginTransaction(IsolationLevel.Snapshot)
            cmd.Connection = con
            cmd = con.CreateCommand
            cmd.Transaction = myTrans

            cmd.Parameters.Clear()
            ' Second pass: one package item per sheet row, built inside a single transaction
            ' committed once at the end.
            For Each row As DataRow In dst_items.Tables(0).Rows
                Try
                    bookedAccount = False

                    ' Names are stripped of quotes and nulls replaced by "" before they are
                    ' written to the database.
                    row("en_name") = Me.Filter_String(mycon.IsNull(row("en_name"), ""))
                    row("ar_name") = Me.Filter_String(mycon.IsNull(row("ar_name"), ""))
                    row("group_a") = Me.Filter_String(mycon.IsNull(row("group_a"), ""))
                    row("package_name") = Me.Filter_String(mycon.IsNull(row("package_name"), ""))

                    ' A new command per row drops parameters left from the previous row while
                    ' staying in the same transaction.
                    cmd = con.CreateCommand
                    cmd.Transaction = myTrans

                    itemcode = row("code").ToString
                    ' A blank code gets a generated one, written back to the row so the grid shows
                    ' it.
                    If mycon.IsNull(itemcode, "") = "" Then
                        Dim cod_ As New Validation()
                        itemcode = cod_.Auto_Generate("IM")
                        row("code") = itemcode
                    End If
                    ProgressBar1.Value += 1
                    ' Lets the progress bar repaint during the long loop.
                    System.Windows.Forms.Application.DoEvents()

                    If mycon.IsNull(row("group_a"), "") <> "" Then
                        cmd.Parameters.Clear()
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.AddWithValue("@code", itemcode)
                        cmd.Parameters.AddWithValue("@group_name", mycon.IsNull(row("group_a"), ""))
                        ' Creates the group when no group has that name, coded one above the
                        ' highest numeric code; codes 1, 2 and 7 give 8. Every existing code has
                        ' to convert to int for this to run.
                        cmd.CommandText = "declare @mainTable    datetime;declare @new_group  int ;set @mainTable = (select getdate()); set @new_group = (select max(convert(int,code)) from SC_GROUPS) ;declare @counter int ; set @counter = (select count(code) from SC_GROUPS where name=@group_name) ; if @counter = 0 begin insert into SC_GROUPS (code,name,company,type,create_date) values (@new_group+1,@group_name,1,'A',@mainTable);  end  "
                        cmd.ExecuteNonQuery()
                    End If
                    Me.Add_Item_Master(cmd, "", itemcode, row("en_name"), row("ar_name"), row("group_a"), "Package Item")


                    Dim item_categoty As String = "Service"

                    'add item

                    add_Package(cmd, itemcode, "", "", 1, 0, row("package_name"), 2, 1, 0)
                    'add childeren
                    Dim child_id As Integer = 1
                    ' Child ids start at 2 and rise for every service column, priced or not; with
                    ' Wash at 5 and Iron at 0, Wash is added as id 2 and id 3 is skipped.
                    For Each col As DataColumn In dst_items.Tables(0).Columns
                        If col.ColumnName = "" Then Continue For

                        If skiped_fields.Contains(col.ColumnName) Then
                        Else
                            If col.ColumnName.Length > 0 Then
                                child_id += 1
                                ' Finds the service item by name together with one of its
                                ' barcodes; when several items share the name, the first returned
                                ' row is used.
                                q = "select code,(select top(1) bar_code from sc_bar_code where item_code=code) as barcode from sc_mast where name=@name;"
                                cmd.Parameters.Clear()
                                cmd.CommandText = q
                                cmd.CommandType = CommandType.Text
                                cmd.Parameters.AddWithValue("@name", col.ColumnName)
                                Dim dsst As New DataTable
                                dsst.Load(cmd.ExecuteReader)
                                If dsst.Rows.Count > 0 Then
                                    Dim item_price As Double = CDbl(mycon.IsNull(row(col.ColumnName), 0))
                                    If item_price > 0 Then
                                        add_Package(cmd, itemcode, dsst.Rows(0)("Code"), dsst.Rows(0)("barcode"), child_id, 1, row("package_name"), 2, 1, item_price)

                                    End If
                                End If
                            End If
                        End If
                    Next

                Catch exp As System.Exception
                    ' The error text goes into the row's status column and the loop moves to the
                    ' next row; writes already made for this row stay in the transaction.
                    row("status") = exp.Message
                End Try
            Next


            myTrans.Commit()

            If Not IsNothing(con) Then
                If (con.State = ConnectionState.Open) Then
                    con.Close()
                    ' Clearing every pool closes pooled connections for the whole process, not
                    ' just this one.
                    SqlConnection.ClearAllPools()
                End If
            End If
            con.Dispose()
            cmd.Dispose()

            GC.Collect()

            Code.MsgBox("Finished Import Process", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)


        Catch exp As System.Exception
            ' A failure in the first pass leaves its open transaction uncommitted; the Finally
            ' disposes it, which rolls it back.
            Try
                Code.MsgBox(exp.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch sqlExc As SqlException
                If Not (myTrans.Connection Is Nothing) Then
                    Console.WriteLine("An exception of type " + sqlExc.GetType().ToString() + " was encountered while attempting to roll back the transaction.")
                End If
            End Try
            Console.WriteLine("An exception of type " + exp.GetType().ToString() + "was encountered while inserting the data.")
            Console.WriteLine("Neither record was written to database.")

        Finally
            ' Disposing after a commit has no effect on the committed data.
            If Not (IsNothing(myTrans)) Then
                myTrans.Dispose()
            End If
            GC.Collect()
        End Try
        Finally
            _importing = False
        End Try
    End Sub


End Class
