' Builds a new SQL Server database from SQL scripts embedded in the assembly, then seeds it with
' the company, currency and user details entered on earlier wizard forms. The Shown event calls
' Run, which reads the embedded XML into a DataSet, cleans each script's name and text with
' GetObjectName and Filter_Query, creates the database, and runs the scripts grouped by type in a
' fixed order: tables, queries, views, stored procedures, functions, triggers. RunBatches executes
' each script one GO-separated batch at a time on a shared connection. After the scripts, Run
' turns on snapshot isolation, writes the seed rows and registers the new connection. The
' stop_install flag is polled between steps, and cancel_setup closes the connection, drops the
' database and disposes the form.
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions


Public Class frm_apply_wizard
    ''' <summary>
    ''' Cancellation flag shared by Run, FormClosing and the Cancel button. Run pumps messages with
    ''' Application.DoEvents, so a form close can set this flag while Run is still working; Run only
    ''' notices it at its next explicit check.
    ''' </summary>
    Dim stop_install As Boolean = False

    Public Enum SQLTypes
        StoredProcedure
        View
        Tables
        Query
    End Enum

    ''' <summary>
    ''' Any close that does not carry an OK result from the Next button counts as a cancel. The flag
    ''' is raised so Run stops at its next check, and the result is forced to Cancel for whoever
    ''' showed this form.
    ''' </summary>
    Private Sub frm_welcome_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            stop_install = True
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Drops the target database on a connection from frmserver.connect(True), the same kind Run
    ''' uses to create it. The name is bracket-quoted with every ] doubled, so a]b becomes [a]]b].
    ''' On Error Resume Next makes each step best-effort, so a failed drop leaves no message.
    ''' </summary>
    Sub drop_database()
        On Error Resume Next
        ' Releases pooled connections first, because SQL Server will not drop a database that
        ' still has open connections to it.
        SqlConnection.ClearAllPools()
        Dim sqlcon As SqlClient.SqlConnection = frmserver.connect(True)
        Dim cmd As New SqlClient.SqlCommand("drop database [" & Replace(frmserver.Selected_Database, "]", "]]") & "]", sqlcon)
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        sqlcon.Close()
        sqlcon.Dispose()

    End Sub
    ''' <summary>
    ''' Reduces a stored script name to the bare object name by removing schema prefixes, type
    ''' suffixes and brackets. For example, dbo.Orders_StoredProcedure loses _StoredProcedure and
    ''' then dbo., giving Orders. Each Replace removes every occurrence, including one in the middle
    ''' of a name. Run uses the result both in its log lines and as the object name in its
    ''' drop-if-exists checks.
    ''' </summary>
    Function GetObjectName(ByVal vl As String) As String

        vl = vl.Replace("dbo_", "")
        vl = vl.Replace("_View", "")
        vl = vl.Replace("_StoredProcedure", "")
        vl = vl.Replace("_TRIGGER", "")
        vl = vl.Replace("_Table", "")
        vl = vl.Replace("dbo.", "")

        vl = vl.Replace("[", "")
        vl = vl.Replace("]", "")
        Return vl
    End Function
    ''' <summary>
    ''' Performs the whole install on the UI thread. A failing script is logged with its name and
    ''' skipped, while any error during seeding sets stop_install and rolls back through
    ''' cancel_setup.
    ''' </summary>
    Sub Run()
        Try

            Dim dt As New DataSet()
            ' Table 0 of the resource holds the scripts (file_id, file_name, file_type, file_data,
            ' version_id) and table 1 holds version rows.
            dt.ReadXml(Me.[GetType]().Assembly.GetManifestResourceStream("Setup_Wizard.aitdata.xml"), XmlReadMode.Auto)

            Dim state = False
            btn_cancel.Enabled = False

            RichTextBox1.AppendText("Please Wait ... ")
            Application.DoEvents()

            ProgressBar1.Maximum = 0
            Application.DoEvents()
            Dim ds As New DataSet
            ' Sorting by version_id descending puts the newest row first. Its first column becomes
            ' Application_Version, so the fixed value below is kept only when table 1 is empty.
            Dim dt_version As DataRow() = dt.Tables(1).Select("", "version_id desc")
            frmcreatefiles.Application_Version = "1.1.16"
            If dt_version.Length > 0 Then
                frmcreatefiles.Application_Version = dt_version(0).Item(0)
            End If

            ' The install works on a copy, so the added state column and the rewritten names and
            ' scripts leave the DataSet read from the resource untouched.
            ds = dt.Copy

            ' state marks scripts that have already run. Every Select below picks only rows whose
            ' state is False, and each successful script sets its row to True.
            ds.Tables(0).Columns.Add("state", GetType(Boolean))

            For Each dr As DataRow In ds.Tables(0).Rows
                ' The string "False" is converted to the Boolean column type on assignment.
                dr("state") = "False"
                dr("file_name") = GetObjectName(dr("file_name"))

                dr("file_data") = Filter_Query(dr("file_data"))
            Next
            ' Commits the rewrites so every row is Unchanged before the Select filters run. The
            ' loops commit again after each state change.
            ds.AcceptChanges()

            ' One progress step per script row. Only successful scripts advance the bar, so it
            ' ends below the maximum when a script fails or has a type none of the loops handle.
            ProgressBar1.Maximum = ds.Tables(0).Rows.Count
            ProgressBar1.Value = 0

            'Create Database 
            RichTextBox1.AppendText(vbNewLine & "Generating DataBase")
            Dim sqlcon As SqlClient.SqlConnection = frmserver.connect(True)
            ' Creation runs on the connect(True) connection, while the scripts later run on
            ' connect(False). The name is quoted with ] doubled, as in drop_database.
            Dim cmd As New SqlClient.SqlCommand("create database [" & Replace(frmserver.Selected_Database, "]", "]]") & "]", sqlcon)
            cmd.ExecuteNonQuery()
            sqlcon.Close()
            sqlcon.Dispose()
            cmd.Dispose()
            ' A cancel already requested by now makes cancel_setup drop the database that was just
            ' created.
            If stop_install Then
                cancel_setup(sqlcon)
                Exit Sub
            End If
            Application.DoEvents()
            'Insert  
            RichTextBox1.AppendText(vbNewLine & "Start Update DataBase ... Please Wait")

            ' One connection is shared by all six script loops and is closed only after the last
            ' loop.
            sqlcon = frmserver.connect(False)
            Application.DoEvents()
            Dim file As String = ""
            'insert tables
            For Each dr As DataRow In ds.Tables(0).Select("state='False' and file_type='Tables'", "file_id asc")
                Try
                    ' Exit For leaves only this loop. Each later loop starts with the same check,
                    ' so once the flag is set every remaining loop stops at its first row.
                    If stop_install Then
                        Exit For
                    End If

                    file = dr("file_name")
                    cmd = New SqlCommand(dr("file_data"), sqlcon)
                    cmd.CommandType = CommandType.Text
                    ' Each script runs batch by batch on the shared connection.
                    RunBatches(cmd)
                    ' Set only after every batch of the script has succeeded. A failing script
                    ' keeps state False, is logged with its name, and the loop moves on to the
                    ' next row.
                    dr("state") = True
                    ds.AcceptChanges()

                    ProgressBar1.Value += 1
                    Application.DoEvents()
                Catch ex As Exception
                    RichTextBox1.AppendText(vbNewLine & file + "   error " & ex.Message)

                End Try
            Next

            'Insert Querys
            For Each dr As DataRow In ds.Tables(0).Select("state='False' and file_type='Query'", "file_id asc")
                Try
                    If stop_install Then
                        Exit For
                    End If

                    file = dr("file_name")
                    cmd = New SqlCommand(dr("file_data"), sqlcon)
                    cmd.CommandType = CommandType.Text
                    RunBatches(cmd)
                    dr("state") = True
                    ds.AcceptChanges()

                    ProgressBar1.Value += 1
                    Application.DoEvents()
                Catch ex As Exception
                    RichTextBox1.AppendText(vbNewLine & file + "   error " & ex.Message)

                End Try
            Next

            'Insert Views
            For Each dr As DataRow In ds.Tables(0).Select("state='False' and file_type='View'", "file_id asc")
                Try
                    If stop_install Then
                        Exit For
                    End If

                    file = dr("file_name")
                    cmd = New SqlCommand(dr("file_data"), sqlcon)
                    cmd.CommandType = CommandType.Text
                    RunBatches(cmd)
                    dr("state") = True
                    ds.AcceptChanges()

                    ProgressBar1.Value += 1
                    Application.DoEvents()
                Catch ex As Exception
                    RichTextBox1.AppendText(vbNewLine & file + "   error " & ex.Message)

                End Try
            Next

            'Insert Stored Procedure
            For Each dr As DataRow In ds.Tables(0).Select("state='False' and file_type='StoredProcedure'", "version_id,file_id asc")
                Try
                    If stop_install Then
                        Exit For
                    End If

                    file = dr("file_name")
                    ' Drops any procedure with the same name first, so the script's CREATE
                    ' succeeds on a rerun. The lookup takes the name as the @name parameter, but
                    ' the DROP must splice it in as an identifier with ] doubled, because
                    ' identifiers cannot be passed as parameters.
                    cmd = New SqlCommand("IF EXISTS (SELECT * FROM sys.objects WHERE type = 'P' AND name = @name) " & _
                                                " begin " & _
                                                "  drop procedure  [" & Replace(file, "]", "]]") & "]" & _
                                                "   end", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@name", file)
                    cmd.ExecuteNonQuery()
                    ' A new command replaces the one holding the DROP text and the @name parameter
                    ' before the script itself runs.
                    cmd = New SqlCommand(dr("file_data"), sqlcon)
                    cmd.CommandType = CommandType.Text
                    RunBatches(cmd)
                    dr("state") = True
                    ds.AcceptChanges()

                    ProgressBar1.Value += 1
                    Application.DoEvents()

                Catch ex As Exception
                    RichTextBox1.AppendText(vbNewLine & file + "   error " & ex.Message)

                End Try
            Next

            'Insert Functions
            For Each dr As DataRow In ds.Tables(0).Select("state='False' and file_type='Function'", "version_id,file_id asc")
                Try
                    If stop_install Then
                        Exit For
                    End If

                    file = dr("file_name")
                    ' The existence check matches only the object types TF (table-valued) and FN
                    ' (scalar) before dropping the function.
                    cmd = New SqlCommand("IF EXISTS (SELECT * FROM sys.objects WHERE type in ('TF','FN') AND name = @name) " & _
                                                " begin " & _
                                                "  drop Function  [" & Replace(file, "]", "]]") & "]" & _
                                                "   end", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@name", file)
                    cmd.ExecuteNonQuery()

                    cmd = New SqlCommand(dr("file_data"), sqlcon)
                    cmd.CommandType = CommandType.Text
                    RunBatches(cmd)
                    dr("state") = True
                    ds.AcceptChanges()

                    ProgressBar1.Value += 1
                    Application.DoEvents()

                Catch ex As Exception
                    RichTextBox1.AppendText(vbNewLine & file + "   error " & ex.Message)

                End Try
            Next

            'Insert TRIGGER
            For Each dr As DataRow In ds.Tables(0).Select("state='False' and file_type='TRIGGER'", "version_id,file_id asc")
                Try
                    If stop_install Then
                        Exit For
                    End If

                    file = dr("file_name")
                    ' Triggers are looked up by type TR and dropped the same way before their
                    ' script recreates them.
                    cmd = New SqlCommand("IF EXISTS (SELECT * FROM sys.objects WHERE type = 'TR' AND name = @name) " & _
                                                " begin " & _
                                                "  drop TRIGGER  [" & Replace(file, "]", "]]") & "]" & _
                                                "   end", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@name", file)
                    cmd.ExecuteNonQuery()
                    cmd = New SqlCommand(dr("file_data"), sqlcon)
                    cmd.CommandType = CommandType.Text
                    RunBatches(cmd)
                    dr("state") = True
                    ds.AcceptChanges()

                    ProgressBar1.Value += 1
                    Application.DoEvents()

                Catch ex As Exception
                    RichTextBox1.AppendText(vbNewLine & file + "   error " & ex.Message)
                End Try

            Next

            'After Insert

            sqlcon.Close()
            sqlcon.Dispose()
            cmd.Dispose()
            ' Seeding goes ahead whether or not some scripts failed, because those failures were
            ' only logged.
            state = True
            If stop_install Then
                cancel_setup(sqlcon)
                Exit Sub
            End If
            If state Then
                Try
                    Application.DoEvents()
                    RichTextBox1.AppendText(vbNewLine & "Creating System Parameters ..")
                    Dim sb As String
                    sqlcon = frmserver.connect(False)

                    Try
                        Dim sqlcmd As String = ""
                        sqlcmd = ""
                        ' The three statements run as one batch separated by semicolons. USE
                        ' master moves this connection out of the new database before the two
                        ' ALTER DATABASE statements.
                        sqlcmd = sqlcmd & "USE master" & "  ;"

                        sqlcmd = sqlcmd & "ALTER DATABASE [" & Replace(frmserver.Selected_Database, "]", "]]") & "] SET READ_COMMITTED_SNAPSHOT ON " & " ;"
                        sqlcmd = sqlcmd & "ALTER DATABASE [" & Replace(frmserver.Selected_Database, "]", "]]") & "] SET ALLOW_SNAPSHOT_ISOLATION ON " & " ;"

                        cmd = New SqlCommand(sqlcmd, sqlcon)
                        cmd.CommandType = CommandType.Text
                        cmd.ExecuteNonQuery()
                        If stop_install Then
                            cancel_setup(sqlcon)
                            Exit Sub
                        End If
                    Catch ex As Exception
                        RichTextBox1.AppendText(vbNewLine & ex.Message)
                    End Try
                    sqlcon.Close()
                    sqlcon.Dispose()
                    ' The batch above switched this connection to master, so the seeding
                    ' statements run on a fresh connection from connect(False).
                    sqlcon = frmserver.connect(False)
                    cmd = New SqlCommand("update  so_sales set curr=@curr", sqlcon)
                    cmd.CommandType = CommandType.Text
                    ' SelectedValue & "" turns a Nothing selection into an empty string, so the
                    ' parameter is never null. The same currency code is written by each currency
                    ' statement below.
                    cmd.Parameters.AddWithValue("@curr", frmcompany.cmb_currency.SelectedValue & "")
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If
                    ' Seeds cost center 01 with the chosen currency. Its code matches the company
                    ' code 01 and the cost_loc used by the location inserted below.
                    cmd = New SqlCommand("insert into cost_center (code,Name,Curr ,Company,Create_date ) values ('01','Main Branch',@curr,'01',(getdate()))", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@curr", frmcompany.cmb_currency.SelectedValue & "")
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If
                    cmd = New SqlCommand("update param set valuee = @curr where code='CURR'", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@curr", frmcompany.cmb_currency.SelectedValue & "")
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If
                    cmd = New SqlCommand("update posmsg set HdLine1 = @HdLine1,HdLine2=@HdLine2,HdLine3='' ,HdLine4='' where loc_id='01'", sqlcon)

                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@HdLine1", frmcompany.txt_company_name.Text)
                    cmd.Parameters.AddWithValue("@HdLine2", "Tel-" & frmcompany.txt_phone1.Text & "          Mobile-" & frmcompany.txt_mobile.Text)
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If
                    ' Marks the chosen currency active with a rate of 1.
                    cmd = New SqlCommand("update curr_master set rate=1,active=1 where code=@curr", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@curr", frmcompany.cmb_currency.SelectedValue & "")
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If
                    ' With no WHERE clause, every row in acc_master gets the chosen currency.
                    cmd = New SqlCommand("update acc_master set curr_code=@curr", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@curr", frmcompany.cmb_currency.SelectedValue & "")
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If

                    ' Inserts inventory location 01 with fixed values for owner, company, role and
                    ' branch, plus the chosen currency.
                    cmd = New SqlCommand("insert into sc_loc (code,name,curr,cost_loc,usr,company,role,branch_code) values ('01','Main Inventory',@curr,'01','10','01','ADMIN','MN')", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@curr", frmcompany.cmb_currency.SelectedValue & "")
                    cmd.ExecuteNonQuery()

                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If

                    ' The two payment rows are inserted only when pos_pay_master exists, so the
                    ' step does nothing on a database built without that table.
                    cmd = New SqlCommand("IF OBJECT_ID(N'pos_pay_master', N'U') IS NOT NULL " & _
                                         "begin " & _
                                         "insert into pos_pay_master (pay_id, pay_en_name, pay_ar_name, descr, pay_type) values ('1','General Revenue','General Revenue','','Cash In') " & _
                                         ";insert into pos_pay_master (pay_id, pay_en_name, pay_ar_name, descr, pay_type) values ('2','General Expense','General Expense','','Cash Out') " & _
                                         "; " & _
                                         "end ", sqlcon)

                    cmd.CommandType = CommandType.Text
                    cmd.ExecuteNonQuery()

                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If

                    ' Rewrites the seeded user whose User_Id is 10 with the ID, name and password
                    ' from the company form. txt_id fills both User_Id and usr.
                    cmd = New SqlCommand("update UserMast set User_Id = @User_Id " & _
                                         ",User_Name = @User_Name " & _
                                         ",User_Pass = @User_Pass " & _
                                         " ,usr = @usr" & _
                                         ",U_MaxDix = 100" & _
                                         ",company=@company where User_Id = 10", sqlcon)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.AddWithValue("@User_Id", frmcompany.txt_id.Text)
                    cmd.Parameters.AddWithValue("@User_Name", frmcompany.txt_user_name.Text)
                    cmd.Parameters.AddWithValue("@User_Pass", frmcompany.txt_password.Text)
                    cmd.Parameters.AddWithValue("@usr", frmcompany.txt_id.Text)
                    cmd.Parameters.AddWithValue("@company", "01")
                    cmd.ExecuteNonQuery()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If

                    sb = ("update COMPANY_MASTER set name=@name,con_name=@con_name,lic_no=@lic_no,tel2=@tel2" & _
                                   ",mobile=@mobile,fax=@fax,bobox=@bobox,city=@city,country=@country,delflag=@delflag" & _
                                   ",format=@format,reg=@reg,hdrimg='NULL',ftrimg='NULL' where code=@code")
                    cmd = New SqlCommand(sb, sqlcon)
                    cmd.CommandType = CommandType.Text

                    cmd.Parameters.AddWithValue("@code", "01")
                    cmd.Parameters.AddWithValue("@name", frmcompany.txt_company_name.Text)
                    cmd.Parameters.AddWithValue("@con_name", "")
                    ' lic_no reuses the same ID text that was written to UserMast.
                    cmd.Parameters.AddWithValue("@lic_no", frmcompany.txt_id.Text)
                    cmd.Parameters.AddWithValue("@tel2", frmcompany.txt_phone2.Text)
                    cmd.Parameters.AddWithValue("@mobile", frmcompany.txt_mobile.Text)
                    cmd.Parameters.AddWithValue("@fax", "")
                    cmd.Parameters.AddWithValue("@bobox", "")
                    cmd.Parameters.AddWithValue("@city", "")
                    ' Country defaults to BH and is replaced only when the selected item exposes a
                    ' Code property. Reading selectedCountry.Code is late-bound, which needs
                    ' Option Strict Off. Any error is shown in a message box and leaves the
                    ' default in place.
                    Dim country = "BH"
                    Try

                        If frmcompany.cmb_country.SelectedItem IsNot Nothing Then
                            Dim selectedCountry As Object = frmcompany.cmb_country.SelectedItem
                            If selectedCountry IsNot Nothing AndAlso selectedCountry.GetType().GetProperty("Code") IsNot Nothing Then
                                country = Convert.ToString(selectedCountry.Code)
                            End If
                        End If

                    Catch ex As Exception
                        MsgBox("cmb_country_SelectedItem: " & ex.Message, MsgBoxStyle.Critical, "cmb_country_SelectedItem")
                    End Try
                    cmd.Parameters.AddWithValue("@country", country)
                    cmd.Parameters.AddWithValue("@delflag", "N")
                    ' Reads curr_digit late-bound from the selected currency item. If nothing is
                    ' selected this line throws, and the outer handler then cancels the install
                    ' and drops the database.
                    Dim format_digit = frmcompany.cmb_currency.SelectedItem.item("curr_digit")
                    cmd.Parameters.AddWithValue("@format", format_digit)
                    cmd.Parameters.AddWithValue("@reg", "")

                    cmd.ExecuteNonQuery()
                    Application.DoEvents()
                    If stop_install Then
                        cancel_setup(sqlcon)
                        Exit Sub
                    End If

                    cmd.Dispose()
                    sqlcon.Close()
                    sqlcon.Dispose()

                    ' Resets the progress bar once every seeding step has succeeded.
                    ProgressBar1.Value = 0

                    RichTextBox1.AppendText(vbNewLine & "Database Created Successfully ...")
                    Me.btn_next.Enabled = True
                    ' Cancel is re-enabled only on success. Clicking it now drops the finished
                    ' database.
                    Me.btn_cancel.Enabled = True

                    ' Registers the new database as a saved connection, using the server, database
                    ' and login from frmserver and the application's product version. This is
                    ' reached only when every seeding step has succeeded.
                    frm_conn.Add_New_Connection("PrisaVex", frmserver.cmbServer.Text, frmserver.ComboBox2.Text, frmserver.txt_user_id.Text, frmserver.txt_password.Text, System.Windows.Forms.Application.ProductVersion, "RETA", frmcreatefiles.TextBox1.Text, True)
                Catch ex As Exception
                    ' Any seeding error stops the install: the flag is set, the database is
                    ' dropped through cancel_setup, and the error message is shown.
                    stop_install = True
                    cancel_setup(sqlcon)

                    MsgBox(ex.Message)
                End Try

            End If

        Catch ex As Exception

            ' Errors outside the seeding block, such as a missing resource or a failed CREATE
            ' DATABASE, are shown in a message box without calling cancel_setup.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rolls back an install: closes the given connection if there is one, drops the target
    ''' database, and disposes this form. btn_cancel passes Nothing because it holds no connection,
    ''' while Run passes its current connection.
    ''' </summary>
    Sub cancel_setup(ByVal cn As SqlConnection)

        RichTextBox1.AppendText(vbNewLine & "Process Canceled Created  ...")

        If Not IsNothing(cn) Then
            cn.Close()
            cn.Dispose()

        End If
        drop_database()
        GC.Collect()
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Adapts each stored script to this install. USE statements naming either of the two source
    ''' databases are pointed at the selected database, with a line break added. The ANSI_NULLS and
    ''' QUOTED_IDENTIFIER SET statements are removed; where one stood alone between GO lines, it
    ''' leaves an empty batch that RunBatches skips.
    ''' </summary>
    Function Filter_Query(ByVal i As String) As String
        i = i.Replace("USE [ait2]", "USE [" + frmserver.Selected_Database + "]" & vbNewLine)
        i = i.Replace("USE [ait_erp]", "USE [" + frmserver.Selected_Database + "]" & vbNewLine)

        ' SqlCommand cannot run the GO batch separator, so GO lines are kept here and RunBatches
        ' runs the text between them as separate batches. A GO after one leading space is moved
        ' to the start of its line.
        i = i.Replace(Chr(10) & " GO", Chr(10) & "GO")
        i = i.Replace("SET ANSI_NULLS ON", "")
        i = i.Replace("SET QUOTED_IDENTIFIER ON", "")
        i = i.Replace("SET QUOTED_IDENTIFIER OFF", "")
        i = i.Replace("SET ANSI_NULLS OFF", "")
        Return i
    End Function

    ''' <summary>
    ''' Splits the command text on lines that hold only GO, ignoring case and any surrounding spaces
    ''' or tabs, and runs each non-blank part on the same command and connection. For example,
    ''' "CREATE TABLE t(a int)", a GO line, then "INSERT t VALUES(1)" runs as two statements. A
    ''' failing batch throws at once, so the earlier batches of that script stay applied and the
    ''' later ones never run.
    ''' </summary>
    Private Sub RunBatches(ByVal cmd As SqlCommand)
        For Each batch As String In Regex.Split(cmd.CommandText, "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
            If batch.Trim() <> "" Then
                cmd.CommandText = batch
                cmd.ExecuteNonQuery()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cancel is disabled while Run works and is enabled again only after a successful install.
    ''' Clicking it drops the created database, disposes this form and reopens the server form.
    ''' </summary>
    Private Sub btn_cancel_Click(sender As Object, e As EventArgs) Handles btn_cancel.Click
        stop_install = True
        cancel_setup(Nothing)
        frmserver.Show()
    End Sub

    ''' <summary>
    ''' Opens the file-creation form and sets the result to OK, which FormClosing checks so that
    ''' leaving this way is not treated as a cancel.
    ''' </summary>
    Private Sub btn_next_Click(sender As Object, e As EventArgs) Handles btn_next.Click

        frmcreatefiles.Show()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Run starts on Shown rather than Load, so the form is already visible when the long install
    ''' begins on the UI thread.
    ''' </summary>
    Private Sub frm_apply_wizard_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Run()

    End Sub
End Class
