' Lets a user save a sample import workbook, load an Excel workbook into a DataSet shown in a
' grid, and import jewellery items grouped by product_no. Button10 fills the shared dst_items
' through ConvertExcelSheetToDataset, which reads sheet names with GetSheetNamesFromExcel and
' loads every sheet; Button1 then runs Import_Jewellery_Master, which reads only the first table
' of dst_items, so a workbook must be loaded first. While the import runs, closebutton is
' disabled, and FormClosing uses that as a busy flag to refuse closing. The SQL helpers work on an
' SqlCommand supplied by the caller and reuse its parameter collection.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports LanriDex.DataManager

Public Class frm_import_jewelery_items
    ''' <summary>
    ''' Chooses which embedded sample workbook Button16 saves and whether Button1 imports; Button1
    ''' only acts for Two and Jewllery_master.
    ''' </summary>
    Public Enum JeweleryVersion
        One
        Two
        Jewllery_master
    End Enum
    ''' <summary>
    ''' Filled by Button10 and read by Import_Jewellery_Master; only Tables(0) is used after
    ''' loading.
    ''' </summary>
    Dim dst_items As DataSet
    Public Property Jewelerry_Versions As JeweleryVersion = JeweleryVersion.One
    Dim item_code_format As String
    ''' <summary>
    ''' Writes the embedded sample workbook for the current version to the path picked in
    ''' SaveFileDialog1.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim xdata As MemoryStream = Nothing
            Select Case Jewelerry_Versions
                Case JeweleryVersion.One
                    xdata = New IO.MemoryStream(My.Resources.Import_Jewelery_Items_Sample)
                Case JeweleryVersion.Two
                    xdata = New IO.MemoryStream(My.Resources.Import_Jewelery_Items_Sample_v2)
            End Select
            ' Jewllery_master has no sample resource, so xdata stays Nothing and the method
            ' returns before any file is created.
            If xdata Is Nothing Then Exit Sub

            ' FileMode.Create overwrites an existing file at that path.
            Dim stream As System.IO.FileStream = _
                    New System.IO.FileStream(SaveFileDialog1.FileName, System.IO.FileMode.Create)
            xdata.WriteTo(stream)
            xdata.Close()
            stream.Close()

        End If

    End Sub
    ''' <summary>
    ''' Import_Jewellery_Master disables closebutton until its Finally block, so closing is refused
    ''' for the whole import.
    ''' </summary>
    Private Sub frm_imports_items_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not closebutton.Enabled Then
            e.Cancel = True
            Exit Sub
        End If
        ExitProcess = True
        Me.Dispose()
    End Sub

    Sub OpenExcel()

    End Sub

    ''' <summary>
    ''' Returns sheet names in the workbook (excel file) of the passed connection string, and null on failure
    ''' </summary>
    Public Shared Function GetSheetNamesFromExcel(ByVal connectionString As String) As String()
        ' Reads the OLE DB Tables schema, where each row is one sheet or named range. On an
        ' exception a message is shown and the function ends without a Return, so the caller gets
        ' Nothing, as it also does for an empty schema.
        Try
            Dim dataTable As DataTable = Nothing
            Using conn As New OleDbConnection(connectionString)
            conn.Open()
            dataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
            If Not dataTable Is Nothing AndAlso dataTable.Rows.Count > 0 Then
                ' The upper bound is Count - 1, so 3 schema rows give indices 0 to 2.
                Dim retVal((dataTable.Rows.Count) - 1) As String
                Dim i As Integer = 0
                For Each row As DataRow In dataTable.Rows
                    retVal(i) = row("TABLE_NAME").ToString()
                    i += 1
                Next
                Return retVal
            Else
                Return Nothing
            End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Each sheet to One DataTable in the DataSet and return
    ''' </summary>
    Public Shared Function ConvertExcelSheetToDataset(ByVal filePath As String) As DataSet

        Dim completeDataSet As New DataSet
        Try
            ' HDR=YES makes the first row of each sheet the column names, which is why later code
            ' reads columns such as "gold_weight" by name.
            Dim connStr As String = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & filePath & ";Extended Properties=""Excel 12.0;HDR=YES;""")
            For Each sheetName As String In GetSheetNamesFromExcel(connStr)
                Using conn As New OleDbConnection(connStr)
                ' The DataTable name drops the "$" ("Sheet1$" becomes "Sheet1"), while the query
                ' keeps the original name in brackets.
                Dim dt As New DataTable(sheetName.ToString().Replace("$", String.Empty))
                Dim query As String = String.Format("SELECT * FROM [{0}]", sheetName)
                conn.Open()
                Dim adapter As New OleDbDataAdapter(query, conn)
                adapter.Fill(dt)
                completeDataSet.Tables.Add(dt)
                End Using
            Next

            Return completeDataSet
        Catch ex As Exception
            Return completeDataSet
        End Try

    End Function
    ''' <summary>
    ''' Loads the chosen workbook and binds its first sheet to the grid.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"


            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                dst_items = Nothing
                dst_items = ConvertExcelSheetToDataset(OpenFileDialog1.FileName)

                Try


                    ' Only the first sheet is adjusted: empty weight cells are passed through
                    ' mycon.IsNull with a default of 0, and sub_product_no with a default of "".
                    For Each dr As DataRow In dst_items.Tables(0).Rows

                        dr("gold_weight") = mycon.IsNull(dr("gold_weight"), 0)
                        dr("diamond_weight") = mycon.IsNull(dr("diamond_weight"), 0)
                        dr("stone_weight") = mycon.IsNull(dr("stone_weight"), 0)
                        dr("pearls_weight") = mycon.IsNull(dr("pearls_weight"), 0)
                        dr("sub_product_no") = mycon.IsNull(dr("sub_product_no"), "")
                    Next
                    ' AcceptChanges marks these edits as original values, so the rows no longer
                    ' count as modified.
                    dst_items.Tables(0).AcceptChanges()

                Catch ex As Exception
                    MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                End Try
                DataGridView1.DataSource = dst_items
                DataGridView1.DataMember = dst_items.Tables(0).TableName
            End If


        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        ExitProcess = True
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The input is lowercased first, so only "y", "yes" and "true" give True; "n", "no", "false"
    ''' and any other text give False, and a Nothing argument raises on ToLower.
    ''' </summary>
    Public Function get_boolean_value(ByVal vl As String) As Boolean
        Select Case vl.ToLower
            Case "y", "Y", "yes"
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
    Public Function Generate_Barcode(cmd As SqlCommand) As String


        Dim counter As Integer


        Try

NewNumber:
            counter = 1

            ' The read and the update run in one batch, so every call consumes a counter value
            ' even when that barcode turns out to be taken.
            Dim str = "set @barcode  = (select (isnull(ncode,0)+1)  from CODE_G where code='Barcode' and branch_code=@branch_code) ;"
            str += "update CODE_G set ncode= @barcode where code='Barcode' and branch_code=@branch_code;"
            cmd.Parameters.Clear()

            cmd.CommandText = str
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddWithValue("@barcode", SqlDbType.Int).Direction = ParameterDirection.InputOutput
            ' Sets the parameter's value to 0 before execution; the batch's SET replaces it with
            ' the new counter value.
            cmd.Parameters("@barcode").Value = 0
            cmd.Parameters.AddWithValue("@branch_code", Branch_Code)
            cmd.ExecuteNonQuery()
            Dim newbarcode As String = cmd.Parameters("@barcode").Value
            newbarcode = Format(Val(newbarcode), "00000000000")
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "select count(bar_code) as counter from sc_bar_code where bar_code=@bar_code"
            cmd.Parameters.AddWithValue("@bar_code", newbarcode)
            Dim xdst As New DataSet
            Dim da As New SqlDataAdapter(cmd)

            da.Fill(xdst)
            cmd.Parameters.Clear()
            If xdst.Tables.Count > 0 Then
                If xdst.Tables(0).Rows.Count > 0 Then
                    If xdst.Tables(0).Rows(0)("counter") = 0 Then
                        xdst.Dispose()
                        da.Dispose()
                        Return newbarcode


                    Else
                        GoTo NewNumber


                    End If
                End If
            End If
            ' Returns "" only when the count query yields no table or row; on an exception the
            ' message is shown and the function returns Nothing.
            Return ""


        Catch ex As Exception


            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)


        End Try

    End Function


    Public Function generate_item_code(ByVal cmd As SqlCommand) As String

        Try


            cmd.CommandText = "code_ref"
            cmd.CommandType = CommandType.StoredProcedure


            ' Parameters(0) is taken to be @code, so the command must arrive with no parameters,
            ' because this method does not clear them.
            cmd.Parameters.AddWithValue("@code", "")
            cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(0).Size = 10
            cmd.Parameters(0).Direction = ParameterDirection.Output
            cmd.Parameters.AddWithValue("@type", "IM")
            cmd.ExecuteNonQuery()
            Dim c = item_code_format

            Return Format(CInt(cmd.Parameters(0).Value), "000000")
        Catch ex As SqlException

            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try

    End Function

    ''' <summary>
    ''' Removes single and double quotes, so O'Neil "A" becomes ONeil A.
    ''' </summary>
    Function Filter_String(vl As String) As String
        vl = vl.Replace("'", "")
        vl = vl.Replace("""", "")
        Return vl
    End Function

    ''' <summary>
    ''' Returns the row count of SC_GROUPS; count(*) always yields one row, so the reader is read
    ''' and closed.
    ''' </summary>
    Public Function Get_New_Group_Id(cmd As SqlCommand) As Integer
        Dim id As Integer

        Dim sqlstatment As String

        cmd.Parameters.Clear()
        cmd.CommandType = CommandType.Text
        sqlstatment = "select count(*) from SC_GROUPS ;"
        cmd.CommandText = sqlstatment
        Dim rst_reader As SqlDataReader


        rst_reader = cmd.ExecuteReader
        If rst_reader.HasRows Then
            rst_reader.Read()
            id = rst_reader.Item(0)

            rst_reader.Close()
        End If
        Return id


    End Function
    ''' <summary>
    ''' Takes an "ST" reference from Auto_Generate and loops back for another while SC_TRHD already
    ''' holds it.
    ''' </summary>
    Function Get_Doc_Ref(cmd As SqlCommand) As String
nn:
        Dim doc_ref As String = Auto_Generate(cmd, "ST")
        Dim mysql As String = "select count(*) from SC_TRHD where doc_ref=@doc_ref"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = mysql
        Dim doc_ref_param As SqlParameter = cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
        Dim myrs As New DataTable
        myrs.Load(cmd.ExecuteReader)
        ' Only this method's own parameter is removed, so parameters the caller added stay on the
        ' command.
        cmd.Parameters.Remove(doc_ref_param)
        If myrs.Rows.Count > 0 Then
            If myrs.Rows(0)(0) > 0 Then
                GoTo nn
            End If
        End If
        Return doc_ref
    End Function
    ''' <summary>
    ''' Adds a unit to sc_unit, with code and descr both set to the text, only when no row already
    ''' has that descr; "" and a single space are ignored.
    ''' </summary>
    Sub Add_Unit(cmd As SqlCommand, unit As String)

        Try
            If unit <> "" AndAlso unit <> " " Then


                cmd.Parameters.Clear()

                Dim myStr As String

                ' The existence check and the insert run in one batch on the caller's command and
                ' transaction, if it has one.
                myStr = "declare @counter int ;"
                myStr += "set @counter = (select count(*) from sc_unit where descr=@unit)"
                myStr += "if  @counter = 0 begin "
                myStr += " insert into  sc_unit  (code,descr) values (@unit,@unit) end "

                cmd.CommandText = myStr
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@unit", unit)
                cmd.ExecuteNonQuery()
            End If

        Catch ex As Exception
            MsgBox(ex, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Set to True by both close paths just before the form disposes itself.
    ''' </summary>
    Public Property ExitProcess As Boolean

    Dim myTrans As SqlTransaction
    Dim adjusted_item_amount As Decimal
    Dim new_item_amount As Decimal
    ''' <summary>
    ''' Imports one item per distinct product_no in the loaded sheet, disabling Button1 and
    ''' closebutton until the Finally block.
    ''' </summary>
    Public Sub Import_Jewellery_Master()
        Try
            Button1.Enabled = False
            closebutton.Enabled = False

            Dim dst As DataTable = dst_items.Tables(0).DefaultView.ToTable(True, "product_no")

            pr_items.Maximum = dst.Rows.Count
            pr_items.Value = 0


            Dim cvatmode = mycon.IsNull(get_system_parameter_value("default_vat_mode"), "")
            Dim vatptype As Integer
            ' Only the exact text "Exclude" selects VAT type 2; any other value, including an
            ' empty one, selects 1.
            If cvatmode = "Exclude" Then
                vatptype = 2
            Else
                vatptype = 1
            End If

            Dim master_row As DataRow
            For Each sm As DataRow In dst.Rows
                Try

                    pr_items.Value += 1
                    Dim myitem1 As New pop_jewelery_specifications_ver2.JeweleryItems_Ver2

                    ' drs keeps rows of the product whose item_name is longer than one character,
                    ' and the first of them becomes the main row; drs2 keeps every row of the
                    ' product and is passed as its detail set. Quotes are doubled for the filter,
                    ' so AB'1 is matched as 'AB''1'.
                    Dim drs As DataRow() = dst_items.Tables(0).Select("product_no='" & sm.Item("product_no").ToString().Replace("'", "''") & "' and len(item_name)>1 ")
                    Dim drs2 As DataRow() = dst_items.Tables(0).Select("product_no='" & sm.Item("product_no").ToString().Replace("'", "''") & "'")
                    ' Products with no row whose item_name is longer than one character are
                    ' skipped without writing any status.
                    If drs.Length > 0 Then

                        master_row = drs(0)
                        If Not IsNothing(drs(0)) = True Then

                            Dim item_code As String = drs(0)("product_no")


                            Try


                                ' Missing cells fall back through mycon.IsNull to 0, "" or Now;
                                ' the long run of positional arguments must stay in the order
                                ' Save_Document expects.
                                If myitem1.Save_Document(drs(0),
                                                        item_code,
                                                        mycon.IsNull(drs(0)("certification_no"), ""),
                            mycon.IsNull(drs(0)("total_weight"), 0),
                            mycon.IsNull(drs(0)("gold_weight"), 0), 0,
                            mycon.IsNull(drs(0)("gold_cost"), 0),
                            0D,
                            mycon.IsNull(drs(0)("pearls_weight"), 0),
                            mycon.IsNull(drs(0)("pearls_cost"), 0),
                            0D,
                                                        mycon.IsNull(drs(0)("Karat"), 0),
                            0D,
                            mycon.IsNull(drs(0)("making"), 0), 0D, 0D,
                            mycon.IsNull(drs(0)("diamond_cost"), 0),
                            0D,
                            mycon.IsNull(drs(0)("tag_price"), 0),
                            mycon.IsNull(drs(0)("total_cost"), 0),
                            mycon.IsNull(drs(0)("diamond_weight"), 0),
                            mycon.IsNull(drs(0)("sales_price"), 0),
                            mycon.IsNull(drs(0)("price_of_gold_loss10"), 0),
                             0,
                            mycon.IsNull(drs(0)("stone_weight"), 0),
                            mycon.IsNull(drs(0)("stone_cost"), 0),
                            mycon.IsNull(drs(0)("stone_fix"), 0),
                            mycon.IsNull(drs(0)("String"), 0),
                            mycon.IsNull(drs(0)("laser"), 0),
                            mycon.IsNull(drs(0)("mstamp"), 0),
                            mycon.IsNull(drs(0)("dcert"), 0),
                            mycon.IsNull(drs(0)("rod"), 0),
                            mycon.IsNull(drs(0)("cp"), 0),
                             mycon.IsNull(drs(0)("pack"), 0),
                              mycon.IsNull(drs(0)("narration"), 0),
                                                            mycon.IsNull(drs(0)("item_name"), ""),
                            mycon.IsNull(drs(0)("production_date"), Now), "", Nothing, 0, 0, 0, False _
                            , vatptype, drs2, 2, 2, 2, mycon.IsNull(drs(0)("item_code"), "")
                                    ).Result = True Then

                                End If

                            Catch ex As Exception
                                ' Errors are written to the sheet's "status" column, so the
                                ' imported workbook needs that column for the message to be kept.
                                If Not IsNothing(drs(0)) = True Then
                                    drs(0)("status") = ex.Message
                                End If
                            End Try

                        Else
                            If Not IsNothing(sm) Then
                                sm("status")(0) = "Can Not Find Main Row"
                            End If


                        End If


                    End If


                    ' Lets the form repaint the progress bar during the long loop; this is also
                    ' why the FormClosing guard is needed.
                    Application.DoEvents()
                Catch ex As Exception
                    If Not IsNothing(master_row) Then
                        master_row("status") = ex.Message
                    End If


                End Try

            Next

            MsgBox("Finished Import Process", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        Catch ex As Exception
            Try
                MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                GC.Collect()
            Catch ex2 As SqlException
                If Not myTrans.Connection Is Nothing Then
                    Console.WriteLine("An exception of type " & ex2.GetType.ToString() & " was encountered while attempting to roll back the transaction.")
                End If


            End Try
        Finally
            ' Re-enabling closebutton here lets the form close again even when the import fails.
            Button1.Enabled = True
            closebutton.Enabled = True

            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Version One has no import path here, so the click does nothing for it.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Select Case Jewelerry_Versions

            Case JeweleryVersion.Two
                Import_Jewellery_Master()

            Case JeweleryVersion.Jewllery_master
                Import_Jewellery_Master()

        End Select
    End Sub
End Class
