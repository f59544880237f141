' Keeps the chosen database connection profile in module state and hands it out to the rest of the
' program. LoadConnectionFile must run first. It fetches the named profile for "RETA", makes sure
' a reports folder exists, and publishes the profile to LanriDex. con and GetDBmanager then read
' that stored profile. IsNull and GenerateMachineID are standalone helpers.
Imports System.Data.SqlClient
Imports LanriDex
Imports System.IO
Module mycon
    Public Property selectedConnectionDetails As GreenTechConnections.GreenTechConnection = Nothing
    Public Property RequestedConnectionName As String = Nothing
    Public Function GetDBmanager() As GreenTechDatabaseManager.DatabaseManager
        Return New GreenTechDatabaseManager.DatabaseManager(selectedConnectionDetails)
    End Function

    Public Function LoadConnectionFile(Optional ByVal connectionName As String = Nothing) As Boolean
        If DesignTime.InDesigner Then Return False
        Try
            ' A blank argument falls back to RequestedConnectionName.
            Dim selectedName As String = If(String.IsNullOrWhiteSpace(connectionName), RequestedConnectionName, connectionName)
            selectedConnectionDetails = GreenTechConnections.MyRegistryConnection.Get_Connection(False, "RETA", selectedName)
            ' A missing profile or blank server name returns False. The module field has already
            ' been overwritten by then, but the profile published to LanriDex keeps its earlier
            ' value.
            If selectedConnectionDetails Is Nothing OrElse String.IsNullOrWhiteSpace(selectedConnectionDetails.Server_Name) Then
                Return False
            End If
            Dim reportPath As String = selectedConnectionDetails.Report_Path
            ' A report path of "/reports" is treated as unset and replaced with a reports folder
            ' under the startup path. That path is written back into the profile.
            If String.IsNullOrWhiteSpace(reportPath) OrElse reportPath = "/reports" Then
                reportPath = Path.Combine(Application.StartupPath, "reports")
                selectedConnectionDetails.Report_Path = reportPath
            End If
            If Not Directory.Exists(reportPath) Then
                Directory.CreateDirectory(reportPath)
            End If
            LanriDex.LanriDex.selectedConnectionDetails = selectedConnectionDetails
            Return True
        Catch ex As Exception
            MsgBox("LoadConnectionFile: " & ex.Message, MsgBoxStyle.Critical, "LoadConnectionFile", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Public Function con() As GreenTechConnections.GreenTechConnection
        ' Returns Nothing until a profile has been loaded. A blank report path is filled from the
        ' AppDomain base directory, and its folder is created first.
        If DesignTime.InDesigner Then Return Nothing
        Try
            If selectedConnectionDetails Is Nothing Then
                Return Nothing
            End If
            Dim reportPath As String = selectedConnectionDetails.Report_Path
            If String.IsNullOrWhiteSpace(reportPath) Then
                reportPath = IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "reports")
                If Not IO.Directory.Exists(reportPath) Then
                    IO.Directory.CreateDirectory(reportPath)
                End If
                selectedConnectionDetails.Report_Path = reportPath
            End If
            Return selectedConnectionDetails
        Catch ex As Exception
            MsgBox("con: " & ex.Message, MsgBoxStyle.Critical, "con", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    Public Function Get_Connection() As SqlConnection
        If DesignTime.InDesigner Then Return Nothing
        Try
            Dim connection As SqlConnection = GetConnection(60)
            ' Failures are reported in a message box and give Nothing, so callers must check for
            ' Nothing.
            If connection Is Nothing Then
                Return Nothing
            End If
            Return connection
        Catch ex As Exception
            MsgBox("Get_Connection: " & ex.Message, MsgBoxStyle.Critical, "Get_Connection", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns New_value for Nothing, DBNull, "" and ".", and Value otherwise. Dates and numbers
    ''' return before the string comparisons, so IsNull(0, "X") gives 0 while IsNull(".", "X") gives
    ''' "X".
    ''' </summary>
    Public Function IsNull(ByVal Value As Object, Optional ByVal New_value As Object = "") As Object
        If IsNothing(Value) Then
            Return New_value

        ElseIf IsDate(Value) Then
            Return Value

        ElseIf IsDBNull(Value) Then
            Return New_value

        ElseIf IsNumeric(Value) Then
            Return Value

        ElseIf Value = "" Then
            Return New_value

        ElseIf Value = "." Then
            Return New_value

        Else
            Return Value
        End If
    End Function
    Public Function GenerateMachineID(ByVal deviceId As String, ByVal connection As GreenTechConnections.GreenTechConnection) As String
        ' Joins the device id, server, database and license type with "|".
        Return String.Format("{0}|{1}|{2}|{3}", deviceId, connection.Server_Name, connection.Database_Name, connection.License_Type)
    End Function
End Module
