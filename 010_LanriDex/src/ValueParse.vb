' Converts loosely typed values, such as database fields that may hold DBNull, into strings,
' integers, decimals, booleans and nullable dates. Each public converter first calls
' IsNullOrEmpty, so null, DBNull and blank text all return the caller's default, and otherwise
' parses the value's text. Any exception is logged through GreenTechEvent.Message and also returns
' the default, so callers never see an exception from these conversions.
Option Strict On
Option Explicit On

Imports GreenTechEventViewer

Public NotInheritable Class ValueParse
    ''' <summary>
    ''' The private constructor blocks instances, since every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    Private Shared Function IsNullOrEmpty(v As Object) As Boolean
        Try
            If v Is Nothing OrElse IsDBNull(v) Then Return True
            ' Whitespace-only strings count as empty, so "   " returns the default from every
            ' converter and never reaches a parser.
            If TypeOf v Is String AndAlso String.IsNullOrWhiteSpace(CStr(v)) Then Return True
            Return False
        Catch ex As Exception
            GreenTechEvent.Message($"ValueParse.IsNullOrEmpty : {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return True
        End Try
    End Function

    ''' <summary>Returns trimmed string or <paramref name="def"/> if null/empty.</summary>
    Public Shared Function ToStr(v As Object, Optional def As Object = "") As String
        Try
            If IsNullOrEmpty(v) Then Return def.ToString()
            ' IConvertible values such as numbers go through CStr, which formats with the current
            ' culture, so 1.5D may become "1,5" on a comma-decimal system; either branch is then
            ' trimmed.
            Return If(TypeOf v Is IConvertible, CStr(v), v.ToString()).Trim()
        Catch ex As Exception
            GreenTechEvent.Message($"ValueParse.ToStr : {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return def.ToString()
        End Try
    End Function

    ''' <summary>Parses integer using TryParse. Returns <paramref name="def"/> when null/empty/invalid.</summary>
    Public Shared Function ToInt(v As Object, Optional def As Integer = 0) As Integer
        Try
            If IsNullOrEmpty(v) Then Return def
            Dim parsed As Integer
            ' Integer.TryParse uses the current culture and allows surrounding spaces but no
            ' decimal point or group separator, so " 42 " gives 42 while "12.5" and "1,000" give
            ' def.
            If Integer.TryParse(v.ToString(), parsed) Then Return parsed
            Return def
        Catch ex As Exception
            GreenTechEvent.Message($"ValueParse.ToInt : {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return def
        End Try
    End Function

    ''' <summary>Parses decimal using TryParse. Returns <paramref name="def"/> when null/empty/invalid.</summary>
    Public Shared Function ToDec(v As Object, Optional def As Decimal = 0D) As Decimal
        Try
            If IsNullOrEmpty(v) Then Return def
            Dim parsed As Decimal
            ' Decimal.TryParse accepts a decimal point and group separators in the current
            ' culture, so under en-US "1,234.5" becomes 1234.5.
            If Decimal.TryParse(v.ToString(), parsed) Then Return parsed
            Return def
        Catch ex As Exception
            GreenTechEvent.Message($"ValueParse.ToDec : {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return def
        End Try
    End Function

    ''' <summary>Parses boolean using case-insensitive token mapping. Accepts 1/true/yes/y and 0/false/no/n.</summary>
    Public Shared Function ToBool(v As Object, Optional def As Boolean = False) As Boolean
        Try
            If IsNullOrEmpty(v) Then Return def
            ' Matching is on trimmed, lower-cased text, so "Y" and " TRUE " map to True, while
            ' unlisted tokens such as "on" or "2" return def.
            Select Case v.ToString().Trim().ToLower()
                Case "1", "true", "yes", "y" : Return True
                Case "0", "false", "no", "n" : Return False
                Case Else : Return def
            End Select
        Catch ex As Exception
            GreenTechEvent.Message($"ValueParse.ToBool : {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return def
        End Try
    End Function

    ''' <summary>Parses DateTime using TryParse. Returns <paramref name="def"/> when null/empty/invalid.</summary>
    Public Shared Function ToDate(v As Object, Optional def As DateTime? = Nothing) As DateTime?
        Try
            If IsNullOrEmpty(v) Then Return def
            Dim parsed As DateTime
            ' Text is read with the current culture's date formats, and on failure the nullable
            ' def comes back, which is Nothing unless the caller passed a value.
            If DateTime.TryParse(v.ToString(), parsed) Then Return parsed
            Return def
        Catch ex As Exception
            GreenTechEvent.Message($"ValueParse.ToDate : {ex.Message}", EventLogEntryType.Error, Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return def
        End Try
    End Function
End Class
