' Binds an ADO.NET DataSet to a Crystal ReportDocument and its subreports so the report reads
' in-memory tables. PrepareReport is the only public entry. It first blanks every table's logon
' details, then BindDataSetInternal removes table adapters and constraints from the DataSet,
' attaches it to the report and each subreport, and binds each Crystal table to the DataTable of
' the same name. Binding failures become InvalidOperationException messages that name the report,
' the table and the cause. Each nested handler shows a critical box through Code.MsgBox and
' rethrows, so one failure can show several boxes as it unwinds.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Linq
Imports System.Data

Public NotInheritable Class CrystalReportUtility
    ''' <summary>
    ''' The private constructor stops instances from being created; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shows a critical box whose text starts with the function name and includes the stack
    ''' details. Any error from showing the box is swallowed, so the caller's own Throw still runs.
    ''' </summary>
    Private Shared Sub HandleFunctionError(ByVal ex As Exception, ByVal functionName As String)
        Try
            Code.MsgBox(functionName & " failed." _
                        & FormatExceptionDetails(ex) & Environment.NewLine & ex.Message,
                        Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns a multi-line suffix with the exception type, a method name, a line and a file, or ""
    ''' for Nothing. The method name and the line can come from different frames: the method comes
    ''' from the first frame that has one, and the line and file from the first frame with a line
    ''' number above 0.
    ''' </summary>
    Private Shared Function FormatExceptionDetails(ByVal ex As Exception) As String
        If ex Is Nothing Then
            Return ""
        End If

        Dim methodName As String = "N/A"
        Dim fileName As String = "N/A"
        Dim lineNumber As Integer = 0

        Try
            ' Passing True requests file and line data, which exists only when symbol files are
            ' available. Without them GetFileLineNumber gives 0, so Line and File stay N/A.
            Dim trace As New Diagnostics.StackTrace(ex, True)
            Dim frames As Diagnostics.StackFrame() = trace.GetFrames()
            If frames IsNot Nothing Then
                For Each frame As Diagnostics.StackFrame In frames
                    If frame Is Nothing Then Continue For

                    If lineNumber = 0 AndAlso frame.GetFileLineNumber() > 0 Then
                        lineNumber = frame.GetFileLineNumber()
                        fileName = frame.GetFileName()
                    End If

                    If methodName = "N/A" AndAlso frame.GetMethod() IsNot Nothing Then
                        methodName = frame.GetMethod().Name
                    End If

                    ' Stops scanning once both a line and a method name are known; frames run from
                    ' the throw point outward.
                    If lineNumber > 0 AndAlso methodName <> "N/A" Then
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try

        Return Environment.NewLine & _
               "Exception: " & ex.GetType().FullName & Environment.NewLine & _
               "Method: " & methodName & Environment.NewLine & _
               "Line: " & If(lineNumber > 0, lineNumber.ToString(), "N/A") & Environment.NewLine & _
               "File: " & fileName
    End Function

    ''' <summary>
    ''' Never returns normally. It builds the message, using N/A for a blank report or table name,
    ''' and appends the inner exception's details. It then throws, shows that exception in a box
    ''' through the local Catch, and rethrows it unchanged.
    ''' </summary>
    Private Shared Sub ThrowReportBindingError(ByVal reportName As String, ByVal tableName As String, ByVal message As String, Optional ByVal innerException As Exception = Nothing)
        Try
            Dim fullMessage As String = "Crystal report binding failed." & Environment.NewLine & _
                                        "Report: " & If(String.IsNullOrWhiteSpace(reportName), "N/A", reportName) & Environment.NewLine & _
                                        "Table: " & If(String.IsNullOrWhiteSpace(tableName), "N/A", tableName) & Environment.NewLine & _
                                        "Details: " & message & If(innerException Is Nothing, "", FormatExceptionDetails(innerException))
            Throw New InvalidOperationException(fullMessage, innerException)
        Catch ex As Exception
            HandleFunctionError(ex, "ThrowReportBindingError")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Picks a label for messages: the report Name, else the file part of FileName (for example
    ''' "Invoice.rpt" from a full path), else the runtime type name, or N/A for Nothing.
    ''' </summary>
    Private Shared Function GetReportDisplayName(ByVal reportDocument As ReportDocument) As String
        Try
            If reportDocument Is Nothing Then
                Return "N/A"
            End If
            If Not String.IsNullOrWhiteSpace(reportDocument.Name) Then
                Return reportDocument.Name
            End If
            If Not String.IsNullOrWhiteSpace(reportDocument.FileName) Then
                Return System.IO.Path.GetFileName(reportDocument.FileName)
            End If
            Return reportDocument.GetType().Name
        Catch ex As Exception
            HandleFunctionError(ex, "GetReportDisplayName")
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks each precondition in order and raises a binding error at the first that fails. Each
    ''' check relies on ThrowReportBindingError never returning, because the next lines dereference
    ''' what was just checked.
    ''' </summary>
    Private Shared Function GetTableFromDataSet(ByVal ds As DataSet, ByVal reportName As String, ByVal tableName As String) As DataTable
        Try
            If ds Is Nothing Then
                ThrowReportBindingError(reportName, tableName, "DataSet is Nothing.")
            End If

            If ds.Tables Is Nothing OrElse ds.Tables.Count = 0 Then
                ThrowReportBindingError(reportName, tableName, "DataSet contains no tables.")
            End If

            If String.IsNullOrWhiteSpace(tableName) Then
                ThrowReportBindingError(reportName, tableName, "Crystal table name is empty.")
            End If

            ' On a miss, the message lists every DataSet table name, for example "Available
            ' tables: Orders, Customers", so the Crystal name can be compared with what exists.
            If Not ds.Tables.Contains(tableName) Then
                Dim availableTables As String = String.Join(", ", ds.Tables.Cast(Of DataTable)().Select(Function(x) x.TableName))
                ThrowReportBindingError(reportName, tableName, "Matching table was not found in DataSet. Available tables: " & availableTables)
            End If

            Dim table As DataTable = ds.Tables(tableName)
            If table Is Nothing Then
                ThrowReportBindingError(reportName, tableName, "Matched DataTable is Nothing.")
            End If
            If table.Columns Is Nothing OrElse table.Columns.Count = 0 Then
                ThrowReportBindingError(reportName, tableName, "Matched DataTable has no columns.")
            End If

            Return table
        Catch ex As Exception
            HandleFunctionError(ex, "GetTableFromDataSet")
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Binds one Crystal table, from the main report or a subreport, to the DataTable named like
    ''' it. An InvalidCastException from SetDataSource is reported as a column type mismatch; any
    ''' other exception keeps its own message. Both keep the original as the inner exception.
    ''' </summary>
    Private Shared Sub BindSingleTable(ByVal table As Table, ByVal ds As DataSet, ByVal reportName As String)
        Try
            If table Is Nothing Then
                ThrowReportBindingError(reportName, Nothing, "Crystal Table object is Nothing.")
            End If

            Dim tableName As String = table.Name
            Dim dt As DataTable = GetTableFromDataSet(ds, reportName, tableName)

            Try
                table.SetDataSource(dt)
            Catch castEx As InvalidCastException
                ThrowReportBindingError(reportName, tableName, "Column type mismatch detected while binding DataTable.", castEx)
            Catch ex As Exception
                ThrowReportBindingError(reportName, tableName, ex.Message, ex)
            End Try
        Catch ex As Exception
            HandleFunctionError(ex, "BindSingleTable")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Nothing for either argument raises ArgumentNullException, which the Catch below also shows
    ''' before rethrowing. The stored logon details are blanked before any data is attached.
    ''' </summary>
    Public Shared Sub PrepareReport(ByVal rpt As ReportDocument, ByVal ds As DataSet)
        Try
            If rpt Is Nothing Then
                Throw New ArgumentNullException("rpt")
            End If
            If ds Is Nothing Then
                Throw New ArgumentNullException("ds")
            End If

            StripDatabaseInfoInternal(rpt)
            BindDataSetInternal(rpt, ds)
        Catch ex As Exception
            ' Shows a box for any failure, including ones already shown by inner handlers.
            Code.MsgBox("PrepareReport failed." _
                        & FormatExceptionDetails(ex) & Environment.NewLine & ex.Message,
                        Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Clears the connection list and sets empty credentials. Then, for each table, it blanks the
    ''' server, database, user and password on the table's ConnectionInfo and writes the changed
    ''' TableLogOnInfo back with ApplyLogOnInfo.
    ''' </summary>
    Private Shared Sub StripDatabaseInfoInternal(ByVal r As ReportDocument)
        Try
            r.DataSourceConnections.Clear()
            r.SetDatabaseLogon("", "")

            For Each t As Table In r.Database.Tables
                Dim tli As CrystalDecisions.Shared.TableLogOnInfo = t.LogOnInfo
                Dim li As CrystalDecisions.Shared.ConnectionInfo = tli.ConnectionInfo
                li.ServerName = ""
                li.DatabaseName = ""
                li.UserID = ""
                li.Password = ""
                t.ApplyLogOnInfo(tli)
                li = Nothing
            Next t

            ' Subreports get the same treatment; only the direct Subreports collection of r is
            ' visited.
            For Each sr As ReportDocument In r.Subreports
                sr.DataSourceConnections.Clear()
                sr.SetDatabaseLogon("", "")
                For Each t As Table In sr.Database.Tables
                    Dim tli As CrystalDecisions.Shared.TableLogOnInfo = t.LogOnInfo
                    Dim li As CrystalDecisions.Shared.ConnectionInfo = tli.ConnectionInfo
                    li.ServerName = ""
                    li.DatabaseName = ""
                    li.UserID = ""
                    li.Password = ""
                    t.ApplyLogOnInfo(tli)
                    li = Nothing
                Next
            Next
        Catch ex As Exception
            HandleFunctionError(ex, "StripDatabaseInfoInternal")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Attaches ds twice per report: once to the whole ReportDocument, then to each Crystal table
    ''' through BindSingleTable. Subreports repeat both steps, and their errors carry a combined
    ''' name, for example "Invoice -&gt; Lines".
    ''' </summary>
    Private Shared Sub BindDataSetInternal(ByVal rpt As ReportDocument, ByVal ds As DataSet)
        Try
            Dim reportName As String = GetReportDisplayName(rpt)

            If ds Is Nothing Then
                ThrowReportBindingError(reportName, Nothing, "DataSet is Nothing.")
            End If
            If ds.Tables Is Nothing OrElse ds.Tables.Count = 0 Then
                ThrowReportBindingError(reportName, Nothing, "DataSet contains no tables.")
            End If

            ' Changes the caller's DataSet in place, so ds has no adapters, relations or
            ' constraints after binding.
            RemoveAllTableAdaptersAndCleanTables(ds)

            Try
                rpt.DataSourceConnections.Clear()
                rpt.SetDataSource(ds)
            Catch castEx As InvalidCastException
                ThrowReportBindingError(reportName, Nothing, "Crystal rejected the DataSet because of a field type mismatch.", castEx)
            Catch ex As Exception
                ThrowReportBindingError(reportName, Nothing, ex.Message, ex)
            End Try

            ' Every Crystal table must find a same-named DataTable in ds, or binding stops with an
            ' error.
            For Each tbl As Table In rpt.Database.Tables
                BindSingleTable(tbl, ds, reportName)
            Next

            For Each sub_rpt As ReportDocument In rpt.Subreports
                Dim subReportName As String = reportName & " -> " & GetReportDisplayName(sub_rpt)
                Try
                    sub_rpt.DataSourceConnections.Clear()
                    sub_rpt.SetDataSource(ds)
                Catch castEx As InvalidCastException
                    ThrowReportBindingError(subReportName, Nothing, "Crystal rejected the subreport DataSet because of a field type mismatch.", castEx)
                Catch ex As Exception
                    ThrowReportBindingError(subReportName, Nothing, ex.Message, ex)
                End Try

                For Each sub_tbl As Table In sub_rpt.Database.Tables
                    BindSingleTable(sub_tbl, ds, subReportName)
                Next
            Next
        Catch ex As Exception
            HandleFunctionError(ex, "BindDataSetInternal")
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Uses reflection to find private instance fields declared on the DataSet's runtime type. A
    ''' field qualifies if its type derives from Component and its type name ends in "TableAdapter"
    ''' (any case). For each adapter, it clears Connection, the four command properties and a
    ''' _commandCollection field; ?. skips members the adapter type lacks. The field itself is then
    ''' set to Nothing.
    ''' </summary>
    Private Shared Sub RemoveAllTableAdaptersAndCleanTables(ByVal typedDataSet As DataSet)
        ' A Nothing DataSet is left alone without error, unlike the other checks in this class.
        If typedDataSet Is Nothing Then Return
        Try


            For Each field In typedDataSet.GetType().GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
                If GetType(ComponentModel.Component).IsAssignableFrom(field.FieldType) AndAlso field.FieldType.Name.EndsWith("TableAdapter", StringComparison.OrdinalIgnoreCase) Then
                    Dim adapterObj = field.GetValue(typedDataSet)
                    If adapterObj IsNot Nothing Then
                        Dim t = adapterObj.GetType()
                        ' Clear connection, commands, and internal command collection
                        t.GetProperty("Connection")?.SetValue(adapterObj, Nothing)
                        For Each cmdName In New String() {"SelectCommand", "InsertCommand", "UpdateCommand", "DeleteCommand"}
                            t.GetProperty(cmdName)?.SetValue(adapterObj, Nothing)
                        Next
                        t.GetField("_commandCollection", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)?.SetValue(adapterObj, Nothing)
                    End If
                    field.SetValue(typedDataSet, Nothing)
                End If
            Next

            ' Constraint checking is turned off first. Then every relation, constraint, primary
            ' key and extended property is removed, leaving the rows and columns as they were.
            typedDataSet.EnforceConstraints = False

            typedDataSet.Relations.Clear()
            For Each t As System.Data.DataTable In typedDataSet.Tables
                t.BeginLoadData()
                t.Constraints.Clear()
                t.PrimaryKey = Nothing
                t.ExtendedProperties.Clear()
                t.EndLoadData()
            Next
        Catch ex As Exception
            ' Shows a box for the failure and rethrows, like the other handlers.
            Code.MsgBox("RemoveAllTableAdaptersAndCleanTables failed." _
                        & FormatExceptionDetails(ex) & Environment.NewLine & ex.Message,
                        Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Throw
        End Try
    End Sub


End Class
