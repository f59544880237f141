' Loads a spreadsheet into a DataTable and writes its rows to the database as plain customers, as
' customers with an address and subscription package, or as customer addresses, depending on
' ImportType. Button10 picks the file and asks for confirmation through frm_export_item_master in
' import mode, then fills dst_items and binds it to the grid. Button1 sends dst_items down the
' chosen path. The first two paths share one SqlCommand inside a single transaction, advance
' ProgressBar1 once per row, and roll back every row if any row fails.
Imports System.Data.SqlClient
Imports LanriDex


Public Class frm_imports_customer

#Region " Properties"
    ''' <summary>
    ''' Chooses which import path Button1 runs and which sample workbook Button16_Click_1 writes.
    ''' </summary>
    Public Enum _ImportType_
        Retail = 0
        Subscription_Packages
        CustomerAddress
    End Enum
    ''' <summary>
    ''' Defaults to Retail, so if a caller never sets ImportType, Button1 imports plain customers.
    ''' </summary>
    Private _ImportType As _ImportType_ = _ImportType_.Retail
    Public Property ImportType() As _ImportType_
        Get
            Return _ImportType
        End Get
        Set(ByVal value As _ImportType_)
            _ImportType = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The form is disposed as it closes, so the instance and its loaded table are not reused
    ''' afterwards.
    ''' </summary>
    Private Sub frm_imports_items_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Holds the table read from the confirmed workbook and is read by all three import paths. Each
    ''' path reads cells by column name, so a missing column such as "code" or "balance" throws and
    ''' rolls back the import.
    ''' </summary>
    Dim dst_items As DataTable
    ''' <summary>
    ''' Re-entry guard. Application.DoEvents in the import loops lets a second click reach Button1
    ''' while an import is still running.
    ''' </summary>
    Private _importing As Boolean = False
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Try
            OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim frmx As New frm_export_item_master
                frmx.filepath = OpenFileDialog1.FileName
                frmx.ProcessMode = frm_export_item_master.Process_Mode.Import
                ' Cleared before the confirmation dialog, so a cancelled dialog leaves no earlier
                ' table that could be imported by mistake.
                dst_items = Nothing
                If frmx.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The workbook is read only after the dialog returns OK. The grid binds to the
                    ' table by its TableName.
                    dst_items = ExportModule.ImportExcel_OpenXml_ToDataTable(OpenFileDialog1.FileName, Nothing)
                    DataGridView1.DataSource = dst_items
                    DataGridView1.DataMember = dst_items.TableName
                End If
            End If
        Catch ex As Exception
            ' On any error dst_items stays Nothing, and the import paths then report "No data to
            ' import."
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Close()
    End Sub

    ''' <summary>
    ''' Compares against the lowered string, so "YES" and "True" both give True. Any other text,
    ''' including an empty string, gives False, and a Nothing argument throws.
    ''' </summary>
    Function get_boolean_value(ByVal vl As String) As Boolean
        Select Case vl.ToLower
            Case "y"
                Return True
            Case "Y"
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
    ''' Strips single and double quotes, so O'Neil "Jr" becomes ONeil Jr. A Nothing argument throws.
    ''' </summary>
    Function Filter_String(ByVal vl As String) As String
        vl = vl.Replace("'", "")
        vl = vl.Replace(Chr(34), "")
        Return vl
    End Function

    ''' <summary>
    ''' Retail path. Returns True only after every row has been saved and the transaction committed.
    ''' On any failure it returns False after a rollback.
    ''' </summary>
    Function Import_Item_Master() As Boolean
        If dst_items Is Nothing OrElse dst_items.Rows.Count = 0 Then
            Code.MsgBox("No data to import.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Using cnx As SqlConnection = Code.GetConnection(60)
            ' A Nothing connection returns False without a message from this method.
            If cnx Is Nothing Then Return False
            Using trn As SqlTransaction = cnx.BeginTransaction()
                Using cmd As SqlCommand = cnx.CreateCommand
                    cmd.Transaction = trn
                    ' A timeout of 0 lets each statement wait without limit, so large files cannot
                    ' time out partway through.
                    cmd.CommandTimeout = 0
                    Try
                        ProgressBar1.Minimum = 0
                        ProgressBar1.Maximum = dst_items.Rows.Count
                        ProgressBar1.Value = 0
                        For Each row As DataRow In dst_items.Rows
                            ' Keeps the form painting during long imports. Re-entry into Button1
                            ' is blocked by _importing.
                            Application.DoEvents()
                            ' The shared cmd is passed in, so the customer write joins the open
                            ' transaction. Empty or DBNull cells become empty strings through
                            ' mycon.IsNull.
                            Dim cust As Cust_Info = Code.Update_Customer(cmd, mycon.IsNull(row("acc_ref"), ""), mycon.IsNull(row("code"), ""), mycon.IsNull(row("name"), ""), "", "", "", "", mycon.IsNull(row("mobile"), ""), "", "", Code.Default_Currency_Code, "", "", 1, "", "", "", "", "", "", 0, 0, Code.Default_Price_List_code, "",
                                mycon.IsNull(row("vat_ref"), ""), DBNull.Value, 0, Now, 0, "", "", "", Nothing, 0, 1)
                            ' A failed save throws into the Catch below, which also rolls back the
                            ' rows already written.
                            If Not cust.status Then
                                Throw New Exception("Customer row could not be saved: " & mycon.IsNull(row("code"), "").ToString())
                            End If

                            Dim balance As Decimal = 0
                            ' The sign is dropped, so a cell of -250.5 stores 250.5. Text that is
                            ' not numeric leaves the balance at 0.
                            If IsNumeric(mycon.IsNull(row("balance"), 0)) Then
                                balance = Math.Abs(CDec(mycon.IsNull(row("balance"), 0)))
                            End If

                            ' Update_Customer used the same command, so its parameters must be
                            ' cleared before this statement is built.
                            cmd.Parameters.Clear()
                            ' Keyed on the acc_ref returned in cust, not the sheet's acc_ref cell.
                            cmd.CommandText = "UPDATE acc_master SET balance=@balance WHERE acc_ref=@acc_ref"
                            cmd.Parameters.AddWithValue("@balance", balance)
                            cmd.Parameters.AddWithValue("@acc_ref", cust.acc_ref)
                            cmd.ExecuteNonQuery()

                            Me.ProgressBar1.Value += 1
                        Next
                        ' Committed once, after the last row, so the import succeeds or fails as a
                        ' whole.
                        trn.Commit()
                        Code.MsgBox("Customer file imported successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                        Return True
                    Catch ex As Exception
                        ' The rollback is wrapped so that a failing rollback does not hide the
                        ' original error message.
                        Try : trn.Rollback() : Catch : End Try
                        Code.MsgBox("Import_Item_Master: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        Return False
                    End Try
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Subscription path. Each row creates a customer with one address. When package_name is
    ''' filled, it also adds a subscription under that customer's code.
    ''' </summary>
    Function Import_SubScription_Packages() As Boolean
        If dst_items Is Nothing OrElse dst_items.Rows.Count = 0 Then
            Code.MsgBox("No data to import.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If

        Using cnx As SqlConnection = Code.GetConnection(60)
            If cnx Is Nothing Then Return False
            Using trn As SqlTransaction = cnx.BeginTransaction()
                Using cmd As SqlCommand = cnx.CreateCommand
                    cmd.Transaction = trn
                    cmd.CommandTimeout = 0
                    Try
                        ProgressBar1.Minimum = 0
                        ProgressBar1.Maximum = dst_items.Rows.Count
                        ProgressBar1.Value = 0

                        ' The schema of the address table handed to Update_Customer. The floor,
                        ' full_address, loc_li, loc_it and google_map_address columns are never
                        ' filled from the sheet.
                        Dim dst_address As New DataTable
                        dst_address.Columns.Add("id", GetType(Integer))
                        dst_address.Columns.Add("address_code", GetType(String))
                        dst_address.Columns.Add("address_name", GetType(String))
                        dst_address.Columns.Add("city", GetType(String))
                        dst_address.Columns.Add("block", GetType(String))
                        dst_address.Columns.Add("road", GetType(String))
                        dst_address.Columns.Add("building", GetType(String))
                        dst_address.Columns.Add("flat", GetType(String))
                        dst_address.Columns.Add("floor", GetType(String))
                        dst_address.Columns.Add("note", GetType(String))
                        dst_address.Columns.Add("full_address", GetType(String))
                        dst_address.Columns.Add("loc_li", GetType(String))
                        dst_address.Columns.Add("loc_it", GetType(String))
                        dst_address.Columns.Add("google_map_address", GetType(String))
                        dst_address.Columns.Add("Comment", GetType(String))

                        For Each row As DataRow In dst_items.Rows
                            Application.DoEvents()
                            ' Clone copies only the columns, so each customer receives its own
                            ' one-row address table.
                            Dim dx2 As DataTable = dst_address.Clone
                            Dim srow As DataRow = dx2.NewRow
                            srow("id") = 0
                            srow("address_code") = ""
                            srow("address_name") = mycon.IsNull(row("address_name"), "")
                            srow("city") = mycon.IsNull(row("city"), "")
                            srow("block") = mycon.IsNull(row("block"), "")
                            srow("road") = mycon.IsNull(row("road"), "")
                            srow("building") = mycon.IsNull(row("building"), "")
                            srow("flat") = mycon.IsNull(row("flat"), "")
                            srow("floor") = ""
                            srow("note") = mycon.IsNull(row("address_note"), "")
                            srow("Comment") = mycon.IsNull(row("Comment"), "")
                            dx2.Rows.Add(srow)
                            ' Marks the new row as Unchanged rather than Added before it is handed
                            ' to Update_Customer.
                            dx2.AcceptChanges()
                            ' Passes an empty acc_ref and the one-row address table. The column
                            ' named comment is also read by the Update_Subscription call below.
                            Dim cust As Cust_Info = Code.Update_Customer(cmd, "", mycon.IsNull(row("code"), ""), mycon.IsNull(row("name"), ""), "", "", "", "", mycon.IsNull(row("mobile"), ""), "", "", Code.Default_Currency_Code, "", "", 1, "", "", "", "", "", "", 0, 0, Code.Default_Price_List_code, "", "", DBNull.Value, 0, Now, 0, 0, "", "Male", dx2, 0, 1)
                            If Not cust.status Then
                                Throw New Exception("Customer row could not be saved: " & mycon.IsNull(row("code"), "").ToString())
                            End If
                            ' Rows with an empty or DBNull package_name create only the customer.
                            If mycon.IsNull(row("package_name"), "") <> "" Then
                                ' Empty date cells default to the current time. The Date values
                                ' are passed to string parameters and converted back with CDate.
                                Dim start_date As Date = mycon.IsNull(row("start_date"), Now)
                                Dim end_date As Date = mycon.IsNull(row("end_date"), Now)

                                ' The empty doc_ref makes Update_Subscription generate a new
                                ' reference for each row. The duration passed is 0.
                                Update_Subscription(cmd, "", start_date, end_date, cust.code, mycon.IsNull(row("package_name"), ""), 0, mycon.IsNull(row("comment"), ""))
                            End If
                            Me.ProgressBar1.Value += 1
                        Next
                        trn.Commit()
                        Code.MsgBox("Subscription packages imported successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                        Return True
                    Catch ex As Exception
                        Try : trn.Rollback() : Catch : End Try
                        Code.MsgBox("Import_SubScription_Packages: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                        Return False
                    End Try
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Inserts or updates a subscription keyed by doc_ref, with all seven weekdays set to 1 and an
    ''' empty address code and delivery time. Errors are rethrown, so the caller's loop stops and
    ''' its transaction rolls back.
    ''' </summary>
    Sub Update_Subscription(ByVal cmd As SqlCommand, ByVal doc_ref As String, ByVal startdate As String, ByVal todate As String, ByVal txt_cust_code As String, ByVal txt_package_name As String, ByVal nm_duration As Integer, ByVal comment As String)
        Try
            ' The reference is generated through the same command, and so inside the caller's
            ' transaction.
            If doc_ref = "" Then
                doc_ref = Auto_Generate(cmd, "SUB" )
            End If

            ' A single batch counts the rows with this doc_ref and then inserts when the count is
            ' 0 or updates when it is above 0, so any existing row is overwritten in place.
            Dim sql As String = "declare @counter int ;set @counter =(Select count(*) from cust_subscription_master where doc_ref=@doc_ref) ;"
            sql += "if @counter = 0 begin "
            sql += "insert into cust_subscription_master (doc_ref, doc_date, cust_ref, package_name, from_date, to_date, duration, friday, saturday, sunday, monday, tuesday, wednesday, thursday,address_code,delivery_time,comment)"
            sql += " values (@doc_ref, @doc_date, @cust_ref, @package_name, @from_date, @to_date, @duration, @friday, @saturday, @sunday, @monday, @tuesday, @wednesday, @thursday,@address_code,@delivery_time,@comment)"
            sql += "end ;"
            sql += "if @counter > 0 begin "
            sql += "update  cust_subscription_master set  doc_date=@doc_date, cust_ref=@cust_ref, package_name=@package_name, from_date=@from_date, to_date=@to_date, duration=@duration, friday=@friday, saturday=@saturday, sunday=@sunday, monday=@monday, tuesday=@tuesday, wednesday=@wednesday, thursday=@thursday,address_code=@address_code,delivery_time=@delivery_time,comment=@comment  where doc_ref=@doc_ref"
            sql += " end;"


            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            ' Clearing is required because the command object arrives with parameters from earlier
            ' statements.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@doc_ref", doc_ref)
            ' The start date fills both doc_date and from_date, formatted as text with
            ' GlobalDatedFromat.
            cmd.Parameters.AddWithValue("@doc_date", Format(CDate(startdate), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@cust_ref", txt_cust_code)
            cmd.Parameters.AddWithValue("@package_name", txt_package_name)
            cmd.Parameters.AddWithValue("@from_date", Format(CDate(startdate), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@to_date", Format(CDate(todate), GlobalDatedFromat))
            cmd.Parameters.AddWithValue("@duration", nm_duration)
            cmd.Parameters.AddWithValue("@friday", 1)
            cmd.Parameters.AddWithValue("@saturday", 1)
            cmd.Parameters.AddWithValue("@sunday", 1)
            cmd.Parameters.AddWithValue("@monday", 1)
            cmd.Parameters.AddWithValue("@tuesday", 1)
            cmd.Parameters.AddWithValue("@wednesday", 1)
            cmd.Parameters.AddWithValue("@thursday", 1)
            cmd.Parameters.AddWithValue("@address_code", "")
            cmd.Parameters.AddWithValue("@delivery_time", "")
            cmd.Parameters.AddWithValue("@comment", comment)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace for the caller's Catch.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs the import chosen by ImportType. Only one import can run at a time.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If _importing Then Return
        _importing = True
        Try
        Select Case ImportType
            Case _ImportType_.Retail
                ' Closes only on success. After a failure the form stays open with the loaded
                ' table, so the user can try again.
                If Import_Item_Master() Then Me.Close()
            Case _ImportType_.Subscription_Packages
                If Import_SubScription_Packages() Then Me.Close()
            Case _ImportType_.CustomerAddress
                ' The table is handed to CustomerMasterService with the branch code and progress
                ' bar. This path opens no transaction here and leaves the form open.
                If dst_items IsNot Nothing AndAlso dst_items.Rows.Count > 0 Then
                    LanriDex.CustomerMasterService.ImportFromDataTable(dst_items, Code.Branch_Code, ProgressBar1)
                End If
        End Select
        Finally
            ' Resets the guard even when an import throws, so the button works again afterwards.
            _importing = False
        End Try

    End Sub

    ''' <summary>
    ''' Saves the embedded sample workbook for the current ImportType. CustomerAddress has no sample
    ''' and returns before any file is created.
    ''' </summary>
    Private Sub Button16_Click_1(sender As Object, e As EventArgs)
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Dim mstrm As IO.MemoryStream
            Select Case ImportType
                Case _ImportType_.Retail
                    mstrm = New IO.MemoryStream(My.Resources.Import_Customer_Sample)
                Case _ImportType_.Subscription_Packages
                    mstrm = New IO.MemoryStream(My.Resources.Import_Subscription_Packages_Format)
                Case Else
                    Return
            End Select
            ' FileMode.Create overwrites any existing file at the chosen path.
            Dim fs As New IO.FileStream(SaveFileDialog1.FileName, IO.FileMode.Create)
            mstrm.WriteTo(fs)
            mstrm.Close()
            fs.Close()
        End If
    End Sub

    Private Sub Button10_Click_1()

    End Sub

End Class
