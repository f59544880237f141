' Builds the session context for the modern POS screen from global values on Code, the legacy
' settings, and database checks for an open day and shift on this terminal. LoadSession fills
' identity and default fields first, then, only when a POS ID is present, LoadOpenShift queries
' DAY_END_MASTER and then shift_master over one connection. A Posmaster flag held in
' Code.PosDataSet decides whether the shift lookup is limited to the current user. Problems are
' reported through the context's Message and IsShiftOpen instead of being thrown.
Imports System.Data.SqlClient
Imports PrisaVex.NewPOSScreen.CashMainModern.Models

Namespace NewPOSScreen.CashMainModern.Processing
    Public Class ModernPosSessionService
        Implements IModernPosSessionService

        Private ReadOnly parameterService As IModernPosParameterService
        Private ReadOnly legacySettingsService As IModernPosLegacySettingsService

        Public Sub New()
            Me.New(New ModernPosParameterService())
        End Sub

        Public Sub New(parameterService As IModernPosParameterService)
            Me.New(parameterService, Nothing)
        End Sub

        ''' <summary>
        ''' A null argument is replaced by a default. parameterService must be assigned first,
        ''' because the default legacy settings service is built on that same instance.
        ''' </summary>
        Public Sub New(parameterService As IModernPosParameterService, legacySettingsService As IModernPosLegacySettingsService)
            Me.parameterService = If(parameterService, New ModernPosParameterService())
            Me.legacySettingsService = If(legacySettingsService, New ModernPosLegacySettingsService(Me.parameterService))
        End Sub

        Public Function LoadSession() As ModernPosSessionContext Implements PrisaVex.NewPOSScreen.CashMainModern.Processing.IModernPosSessionService.LoadSession
            ' Legacy settings load before the POS ID check, so even a context returned early
            ' carries LegacySettings and BlockSalesNoStock.
            Dim legacySettings As ModernPosLegacySettingsModel = legacySettingsService.LoadSettings()
            Dim result As New ModernPosSessionContext() With {
                .UserId = SafeText(Code.usr_id),
                .UserName = SafeText(Code.user_name),
                .PosId = SafeText(Code.pos_id),
                .BranchCode = SafeText(Code.Branch_Code),
                .LocationCode = SafeText(Code.Default_Location_Code),
                .LocationName = SafeText(Code.Default_Location_Name),
                .PriceListCode = SafeText(Code.Default_Price_List_code),
                .SalesDate = Date.Today,
                .OrderModeName = "Retail",
                .CustomerName = "Walk-in",
                .BlockSalesNoStock = legacySettings.BlockSalesNoStock,
                .LegacySettings = legacySettings
            }

            ' Without a POS ID no database query runs, and IsShiftOpen is not set here.
            If String.IsNullOrWhiteSpace(result.PosId) Then
                result.Message = "POS ID is not initialized."
                Return result
            End If

            LoadOpenShift(result)
            Return result
        End Function

        Private Sub LoadOpenShift(context As ModernPosSessionContext)
            Try
                Using connection As SqlConnection = Code.GetConnection(60)
                    ' A null connection is reported through Message only, and the shift fields
                    ' keep their defaults.
                    If connection Is Nothing Then
                        context.Message = "Database connection is not available for POS session."
                        Return
                    End If

                    ' Any status other than 'C' counts as an open day. Only whether a row exists
                    ' matters, because the returned id is not used afterwards.
                    Using dayCommand As SqlCommand = New SqlCommand("SELECT TOP 1 day_end_id FROM DAY_END_MASTER WHERE pos_id = @posid AND status <> 'C' ORDER BY day_end_id DESC", connection)
                        dayCommand.Parameters.Add("@posid", SqlDbType.VarChar, 50).Value = context.PosId
                        Dim dayValue As Object = dayCommand.ExecuteScalar()
                        If dayValue Is Nothing OrElse Convert.IsDBNull(dayValue) Then
                            context.Message = "No open POS day for terminal " & context.PosId & "."
                            Return
                        End If
                    End Using

                    ' When the flag is true, the latest open shift of any user on this terminal is
                    ' used. Otherwise the query is limited to the current UserId, so another
                    ' cashier's open shift reads as "No open POS shift".
                    Dim multiUser As Boolean = ReadPosMasterFlag("multi_user_per_shift")
                    Dim sql As String = "SELECT TOP 1 user_id, Shiftid, shift_date, tstart FROM shift_master WHERE pos_id = @posid AND status <> 'C' "
                    If Not multiUser Then
                        sql &= "AND user_id = @userid "
                    End If
                    sql &= "ORDER BY Shiftid DESC"

                    Using shiftCommand As SqlCommand = New SqlCommand(sql, connection)
                        shiftCommand.Parameters.Add("@posid", SqlDbType.VarChar, 50).Value = context.PosId
                        If Not multiUser Then
                            shiftCommand.Parameters.Add("@userid", SqlDbType.VarChar, 50).Value = context.UserId
                        End If

                        Using reader As SqlDataReader = shiftCommand.ExecuteReader()
                            If Not reader.Read() Then
                                context.Message = "No open POS shift for terminal " & context.PosId & "."
                                Return
                            End If

                            context.ShiftId = SafeInteger(reader("Shiftid"))
                            Dim parsedDate As Date
                            ' shift_date is parsed from its text form using the current culture.
                            ' If the text cannot be parsed, SalesDate keeps today's date.
                            If Date.TryParse(SafeText(reader("shift_date")), parsedDate) Then
                                context.SalesDate = parsedDate.Date
                            End If
                            context.ShiftTimeText = SafeText(reader("tstart"))
                            ' The shift's user id is copied only when the session has none. In
                            ' single-user mode a blank UserId has already filtered the query on an
                            ' empty string.
                            If String.IsNullOrWhiteSpace(context.UserId) Then
                                context.UserId = SafeText(reader("user_id"))
                            End If
                            ' A null or unconvertible Shiftid becomes 0 through SafeInteger, so
                            ' the row still reads as a closed shift.
                            context.IsShiftOpen = context.ShiftId > 0
                            context.Message = If(context.IsShiftOpen, "Modern POS session ready.", "POS shift is not open.")
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                ' Any failure is caught here, including SQL errors and a failing connection
                ' factory. The exception text goes into Message and is not rethrown.
                context.IsShiftOpen = False
                context.Message = "POS session load failed: " & ex.Message
            End Try
        End Sub

        ''' <summary>
        ''' Takes the first non-empty table named Posmaster, compared without case, and reads only
        ''' its first row. A missing dataset, table or column, or any error, gives False.
        ''' </summary>
        Private Shared Function ReadPosMasterFlag(columnName As String) As Boolean
            Try
                If Code.PosDataSet Is Nothing Then Return False
                For Each table As DataTable In Code.PosDataSet.Tables
                    If table Is Nothing OrElse table.Rows.Count = 0 Then Continue For
                    If Not String.Equals(table.TableName, "Posmaster", StringComparison.OrdinalIgnoreCase) Then Continue For
                    If Not table.Columns.Contains(columnName) Then Return False
                    Return SafeBoolean(table.Rows(0)(columnName))
                Next
            Catch
            End Try
            Return False
        End Function

        Private Shared Function SafeText(value As Object) As String
            If value Is Nothing OrElse Convert.IsDBNull(value) Then Return ""
            ' Values are trimmed, so padded database text such as "POS1  " compares as "POS1".
            Return Convert.ToString(value).Trim()
        End Function

        ''' <summary>
        ''' For example, "12" gives 12 and 3.7 rounds to 4. Text such as "abc" throws inside
        ''' Convert.ToInt32 and gives 0.
        ''' </summary>
        Private Shared Function SafeInteger(value As Object) As Integer
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return 0
                Return Convert.ToInt32(value)
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Booleans pass through unchanged. Other values compare as trimmed text, so 1, "Yes" and
        ''' "TRUE" give True, while 2 or "Y" give False.
        ''' </summary>
        Private Shared Function SafeBoolean(value As Object) As Boolean
            Try
                If value Is Nothing OrElse Convert.IsDBNull(value) Then Return False
                If TypeOf value Is Boolean Then Return CBool(value)
                Dim text = Convert.ToString(value).Trim()
                Return text = "1" OrElse text.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("yes", StringComparison.OrdinalIgnoreCase)
            Catch
                Return False
            End Try
        End Function
    End Class
End Namespace
