Imports Newtonsoft.Json
Public Class frm_imports_items
    Public Property dst_items As DataTable

    ''' <summary>
    ''' Writes the embedded sample workbook resource, byte for byte, to the path chosen in the save
    ''' dialog, creating the file or overwriting an existing one.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            Dim ms As New System.IO.MemoryStream(My.Resources.Import_Items_Sample)
            Dim fs As New System.IO.FileStream(SaveFileDialog1.FileName, IO.FileMode.Create)
            ms.WriteTo(fs)
            ms.Close()
            fs.Close()
        End If
	End Sub

	''' <summary>
	''' FrmImport_FormClosing also handles this event and cancels a running import; this handler
	''' sets ExitProcess and disposes the form.
	''' </summary>
	Private Sub frm_imports_items_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		ExitProcess = True
		Me.Dispose()
	End Sub

	''' <summary>
	''' Opens an OLE DB connection and reads the Tables schema, turning each schema row's TABLE_NAME
	''' into one array entry in schema order. It returns Nothing when the schema is empty, or after
	''' showing the error message when anything throws.
	''' </summary>
	Public Shared Function GetSheetNamesFromExcel(ByVal connectionString As String) As String()
		Try
            Dim schemaTable As DataTable = Nothing
            Dim connection As New OleDb.OleDbConnection(connectionString)
			connection.Open()
			schemaTable = connection.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)

			If schemaTable IsNot Nothing AndAlso schemaTable.Rows.Count > 0 Then

				' The array is sized to the row count, and j advances once per row, so every slot
				' is filled exactly once.
				Dim sheetNames As String() = New String(schemaTable.Rows.Count - 1) {}
				Dim j As Int32 = 0
				For Each row As DataRow In schemaTable.Rows
					sheetNames(j) = row("TABLE_NAME").ToString()
					j += 1
				Next
				Return sheetNames
			End If
		Catch ex As Exception
			Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' HDR=YES makes the first row of each sheet supply column names. Each sheet becomes a
	''' DataTable named after the sheet with "$" removed. On any exception the method returns the
	''' tables added so far, so a failure on the second sheet still returns the first.
	''' </summary>
	Public Shared Function ConvertExcelSheetToDataset(ByVal filePath As String) As DataSet
		Dim dataSet As New DataSet()
		Try
			Dim connectionString As String = String.Format(("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + filePath + ";Extended Properties=""Excel 12.0;HDR=YES;"""))
			Dim sheets As String() = GetSheetNamesFromExcel(connectionString)
			For Each sheetName As String In sheets
				Dim connection As New Data.OleDb.OleDbConnection(connectionString)
				Dim dataTable As New System.Data.DataTable(sheetName.ToString.Replace("$", String.Empty))
				Dim query As String = String.Format(("SELECT * FROM [{0}]"), sheetName)
				connection.Open()
				Dim adapter As Data.OleDb.OleDbDataAdapter = New Data.OleDb.OleDbDataAdapter(query, connection)
				adapter.Fill(dataTable)
				dataSet.Tables.Add(dataTable)
			Next
			Return dataSet
		Catch exception As Exception
			Return dataSet
		End Try
	End Function

	''' <summary>
	''' The chosen file is loaded through ExportModule.ImportExcel_OpenXml_ToDataTable rather than
	''' the OLE DB helpers above. The loaded table becomes dst_items, which btnStartImport_Click
	''' needs to be non-null.
	''' </summary>
	Private Sub Button10_Click(sender As Object, e As EventArgs) Handles btnOpenFile.Click
		Try
			OpenFileDialog1.Filter = "All Excel Files|*.xlsx;*.xlsm;*.xlsb;*.xltx;*.xltm;*.xls;*.xlt;*.xls;*.xml;*.xml;*.xlam;*.xla;*.xlw;*.xlr"
			If OpenFileDialog1.ShowDialog = DialogResult.OK Then
				' Clearing the field first means that if the load throws, dst_items stays Nothing
				' and a later start-import click returns immediately.
				dst_items = Nothing
				dst_items = ExportModule.ImportExcel_OpenXml_ToDataTable(OpenFileDialog1.FileName, Nothing)
				DataGridView1.DataSource = dst_items
				DataGridView1.DataMember = dst_items.TableName
			End If
		Catch ex As Exception
			Code.MsgBox(ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
		End Try
	End Sub

	Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
		ExitProcess = True
		' Cancels the token before disposing so a running import observes cancellation. The guard
		' skips runs that never started or were already cancelled.
		If _cts IsNot Nothing AndAlso Not _cts.IsCancellationRequested Then _cts.Cancel()
		Me.Dispose()
	End Sub


	''' <summary>
	''' The input is lowercased before matching, so "YES" becomes "yes" and returns True. Any
	''' unmatched text, such as "1", falls through to False. vl must not be Nothing.
	''' </summary>
	Public Function get_boolean_value(ByVal vl As String) As Boolean
		Select Case vl.ToLower
			Case "Y", "y", "yes" : Return True
			Case "n", "false" : Return False
			Case "true" : Return True
			Case "no" : Return False
		End Select
		Return False
	End Function


	''' <summary>
	''' Strips every single and double quote, so O'Neil "A" becomes ONeil A.
	''' </summary>
	Public Function Filter_String(ByVal vl As String) As String
		vl = vl.Replace("'", "")
		vl = vl.Replace("""", "")

		Return vl
	End Function

	Dim _ExitProcess As Boolean
	Public Property ExitProcess As Boolean
		Get
			Return _ExitProcess
		End Get
		Set(value As Boolean)
			_ExitProcess = value
		End Set
	End Property
	''' <summary>
	''' A new source is created for each import run and is shared with closebutton_Click and
	''' FrmImport_FormClosing, so either can cancel the run.
	''' </summary>
	Private _cts As Threading.CancellationTokenSource

	Private Sub btnStartImport_Click(sender As Object, e As EventArgs) Handles btnStartImport.Click
		If dst_items Is Nothing Then Return
		' The button stays disabled until the continuation re-enables it, which prevents a second
		' concurrent run over the same table.
		btnStartImport.Enabled = False
		Me.Cursor = Cursors.WaitCursor

		_cts = New Threading.CancellationTokenSource()

		' The bar spans 0 to the row count, so each progress value v is treated as rows processed
		' and clamped to Maximum.
		pr_items.Minimum = 0
		pr_items.Maximum = dst_items.Rows.Count
		pr_items.Value = 0
		' The timestamp goes down to the second, so runs started a second apart write separate log
		' files.
		Dim logFile = IO.Path.Combine(Application.StartupPath, "import_log_" & Now.ToString("yyyyMMdd_HHmmss") & ".txt")


		' The import runs on the thread pool, so the progress callback arrives off the UI thread.
		' BeginInvoke posts the bar update without blocking the worker, and the update is skipped
		' once the form or bar is disposed.
		Task.Run(Function() LanriDex.Inventory.InventoryItemRepository.ImportItemsFromExcelData(dst_items, Code.usr_id,
				logFile,
				_cts.Token,
				Sub(v)
					If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
					Me.BeginInvoke(Sub()
									   If pr_items.IsDisposed Then Return
									   pr_items.Value = Math.Min(v, pr_items.Maximum)
								   End Sub)
				End Sub
				)).ContinueWith(Sub(t)
									' The continuation runs whatever the outcome. Cancellation and
									' fault are checked before t.Result, because reading Result on
									' a faulted task would throw. A False result means the import
									' finished but reported errors.
									If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return
									Me.Invoke(Sub()
												  Me.Cursor = Cursors.Default
												  btnStartImport.Enabled = True

												  If t.IsCanceled Then
													  Code.MsgBox("Import cancelled", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
												  ElseIf t.Exception IsNot Nothing Then
													  Code.MsgBox(t.Exception.GetBaseException().Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
												  ElseIf t.Result Then
													  Code.MsgBox("Import completed successfully", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
												  Else
													  Code.MsgBox("Import completed with errors", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
												  End If
											  End Sub)
								End Sub)
	End Sub

	Private Sub FrmImport_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		If _cts IsNot Nothing AndAlso Not _cts.IsCancellationRequested Then
			_cts.Cancel()
		End If
	End Sub

    Public Function GetOrCreateUnitCode(cmd As SqlClient.SqlCommand,
                                    factor As Integer, unitName As String, Optional arabicName As String = Nothing) As String
        Try
            Dim en = If(String.IsNullOrWhiteSpace(unitName), "PCS", unitName.Trim())
            Dim ar = If(String.IsNullOrWhiteSpace(arabicName), en, arabicName.Trim())
            Dim gen = Code.Auto_Generate(cmd, "UNIT")
            If factor <= 0 Then factor = 1

            ' Parameters are cleared because the same command is reused by the caller and by
            ' Code.Auto_Generate. A CommandTimeout of 0 lets the batch run without a time limit.
            cmd.Parameters.Clear()
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = 0
            cmd.CommandText =
"DECLARE @code_out varchar(50) = NULL;
SELECT @code_out = code FROM sc_unit WHERE enName = @en or code = @en or arName=@en;
IF @code_out IS NULL
BEGIN
    SET @code_out = @gen;
    INSERT INTO sc_unit(code,enName,arName,descr,FACTOR) VALUES(@code_out,@en,@ar,@en,@factor);
END
SET @out = @code_out;"

            cmd.Parameters.AddWithValue("@en", en)
            cmd.Parameters.AddWithValue("@ar", ar)
            cmd.Parameters.AddWithValue("@gen", gen)
            cmd.Parameters.AddWithValue("@factor", factor)
            cmd.Parameters.Add("@out", SqlDbType.VarChar, 50).Direction = ParameterDirection.Output
            cmd.ExecuteNonQuery()

            Return mycon.IsNull(cmd.Parameters("@out").Value, en)
        Catch ex As Exception
            Code.MsgBox("GetOrCreateUnitCode: " & ex.Message, MsgBoxStyle.Critical, "GetOrCreateUnitCode", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            ' On failure the error is passed on to the caller.
            Throw
        End Try
    End Function

End Class
