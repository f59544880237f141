' Centralises how the program reads, writes and stores dates. Text or values typed by users go
' through TryParseUserDate or TryParseUserDateTime, are checked against the SQL Server datetime
' range, and come back out through fixed day-first display and input formats. Every parse and
' display call uses a private en-GB Gregorian culture that is built once and handed out as a fresh
' clone. The remaining helpers shape dates for SqlCommand parameters, DataView row filters and
' in-memory DataTable searches, so the same date rules hold from screen to database.
Imports System.ComponentModel
Imports System.Data
Imports System.Globalization
Imports System.Data.SqlClient

Public Module DateCultureHelper

    Public Const DisplayDateFormat As String = "dd/MMM/yyyy"
    Public Const InputDateFormat As String = "dd/MM/yyyy"
    Public Const DisplayDateTimeFormat As String = "dd/MMM/yyyy hh:mm tt"
    Public Const TimeDisplayFormat As String = "hh:mm tt"

    Private Const BaseCultureName As String = "en-GB"
    ''' <summary>
    ''' Built once on first use of the module and only ever handed out as a clone, so callers cannot
    ''' change the shared settings.
    ''' </summary>
    Private ReadOnly BaseCulture As CultureInfo = CreateBaseCulture()

    Public ReadOnly Property EnglishGregorianCulture() As CultureInfo
        Get
            ' A new clone per call means a caller that edits the returned culture changes only its
            ' own copy.
            Return CType(BaseCulture.Clone(), CultureInfo)
        End Get
    End Property

    Public Function CreateEnglishGregorianCulture() As CultureInfo
        Return EnglishGregorianCulture
    End Function

    Public Function FormatDisplay(ByVal value As Object) As String
        Dim d As Date
        If Not TryParseUserDate(value, d) Then
            Return String.Empty
        End If
        ' Month names come from the culture, so 5 March 2024 at any time of day prints as
        ' 05/Mar/2024.
        Return d.ToString(DisplayDateFormat, EnglishGregorianCulture)
    End Function

    Public Function FormatDisplayDateTime(ByVal value As Object) As String
        Dim d As Date
        If Not TryParseUserDateTime(value, d) Then
            Return String.Empty
        End If
        ' For example, 5 March 2024 14:30 prints as 05/Mar/2024 02:30 PM.
        Return d.ToString(DisplayDateTimeFormat, EnglishGregorianCulture)
    End Function


    Public Function FormatInput(ByVal value As Object) As String
        Dim d As Date
        If Not TryParseUserDate(value, d) Then
            Return String.Empty
        End If
        ' The invariant culture is enough here because the input format is all digits, giving
        ' 05/03/2024.
        Return d.ToString(InputDateFormat, CultureInfo.InvariantCulture)
    End Function

    Public Function ParseUserDate(ByVal value As Object) As Date
        Dim parsedDate As Date
        If Not TryParseUserDate(value, parsedDate) Then
            Throw New FormatException("The supplied value is not a valid project date.")
        End If
        Return parsedDate.Date
    End Function

    ''' <summary>
    ''' Returns True only when a date is read and its year passes IsSqlDateSupported, and every
    ''' accepted result has its time dropped. parsedDate is reset first, so the early False returns
    ''' for Nothing, DBNull or blank text leave it at Date.MinValue.
    ''' </summary>
    Public Function TryParseUserDate(ByVal value As Object, ByRef parsedDate As Date) As Boolean
        parsedDate = Date.MinValue

        If value Is Nothing OrElse value Is DBNull.Value Then
            Return False
        End If

        If TypeOf value Is Date Then
            parsedDate = CDate(value).Date
            Return IsSqlDateSupported(parsedDate)
        End If

        If TypeOf value Is DateTime Then
            parsedDate = CDate(value).Date
            Return IsSqlDateSupported(parsedDate)
        End If

        Dim raw As String = Convert.ToString(value).Trim()
        If raw.Length = 0 Then
            Return False
        End If

        ' Dashes and dots become slashes, so 05-03-2024, 05.03.2024 and 2024-03-05 all meet the
        ' slash-based patterns below.
        Dim normalized As String = raw.Replace("-", "/").Replace(".", "/").Trim()
        ' When the separators and spaces are removed, six or eight digits are read positionally as
        ' ddMMyy or ddMMyyyy. Other lengths, and digits that do not read that way, go on to the
        ' pattern list.
        Dim digitsOnly As String = normalized.Replace("/", "").Replace(" ", "")

        If digitsOnly.Length = 6 AndAlso IsNumeric(digitsOnly) Then
            Dim day As Integer = CInt(digitsOnly.Substring(0, 2))
            Dim month As Integer = CInt(digitsOnly.Substring(2, 2))
            Dim yearShort As Integer = CInt(digitsOnly.Substring(4, 2))
            Dim year As Integer

            ' Two-digit year pivot: 01-49 gives 2001-2049 and 50-99 gives 1950-1999. For example,
            ' 050324 becomes 05/03/2024. A year of 00 is not read this way.
            If yearShort > 0 AndAlso yearShort <= 49 Then
                year = 2000 + yearShort
            ElseIf yearShort > 49 Then
                year = 1900 + yearShort
            End If

            Dim candidate As String = day.ToString("00") & "/" & month.ToString("00") & "/" & year.ToString("0000")
            ' A day or month out of range, such as 310224 for 31 February, fails here and falls
            ' through to the later checks.
            If year > 0 AndAlso Date.TryParseExact(candidate, InputDateFormat, EnglishGregorianCulture, DateTimeStyles.None, parsedDate) Then
                Return IsSqlDateSupported(parsedDate)
            End If
        End If

        If digitsOnly.Length = 8 AndAlso IsNumeric(digitsOnly) Then
            ' For example, 05032024 becomes 05/03/2024. A year-first run such as 20240305 reads as
            ' month 24, fails, and continues to the pattern list.
            Dim candidate As String = digitsOnly.Substring(0, 2) & "/" & digitsOnly.Substring(2, 2) & "/" & digitsOnly.Substring(4, 4)
            If Date.TryParseExact(candidate, InputDateFormat, EnglishGregorianCulture, DateTimeStyles.None, parsedDate) AndAlso IsSqlDateSupported(parsedDate) Then
                Return True
            End If
        End If

        ' TryParseExact tries these as a group and takes the first pattern that matches the whole
        ' string, covering numeric, month-name and year-first forms.
        Dim formats As String() = {
            InputDateFormat,
            "d/M/yyyy",
            "dd/MM/yy",
            "d/M/yy",
            DisplayDateFormat,
            "d/MMM/yyyy",
            "dd/MMMM/yyyy",
            "dd MMM yyyy",
            "dd MMMM yyyy",
            "d MMM yyyy",
            "d MMMM yyyy",
            "yyyy/MM/dd"
        }

        If Date.TryParseExact(normalized, formats, EnglishGregorianCulture, DateTimeStyles.AllowWhiteSpaces, parsedDate) Then
            parsedDate = parsedDate.Date
            Return IsSqlDateSupported(parsedDate)
        End If

        ' As a last resort, this uses general parsing with the custom culture.
        If Date.TryParse(normalized, EnglishGregorianCulture, DateTimeStyles.AllowWhiteSpaces, parsedDate) Then
            parsedDate = parsedDate.Date
            Return IsSqlDateSupported(parsedDate)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Works like TryParseUserDate but keeps the time of day and does not swap separators, so the
    ''' year-first patterns below keep their dashes.
    ''' </summary>
    Public Function TryParseUserDateTime(ByVal value As Object, ByRef parsedDate As Date) As Boolean
        parsedDate = Date.MinValue

        If value Is Nothing OrElse value Is DBNull.Value Then
            Return False
        End If

        If TypeOf value Is Date Then
            parsedDate = CDate(value)
            Return IsSqlDateSupported(parsedDate)
        End If

        If TypeOf value Is DateTime Then
            parsedDate = CDate(value)
            Return IsSqlDateSupported(parsedDate)
        End If

        Dim raw As String = Convert.ToString(value).Trim()
        If raw.Length = 0 Then
            Return False
        End If

        Dim formats As String() = {
            DisplayDateTimeFormat,
            "dd/MMM/yyyy HH:mm",
            "dd/MMM/yyyy H:mm",
            DisplayDateTimeFormat,
            "dd/MM/yyyy HH:mm",
            "dd/MM/yyyy H:mm",
            "dd/MM/yyyy hh:mm tt",
            "yyyy-MM-dd HH:mm:ss",
            "yyyy-MM-dd HH:mm"
        }

        If Date.TryParseExact(raw, formats, EnglishGregorianCulture, DateTimeStyles.AllowWhiteSpaces, parsedDate) Then
            Return IsSqlDateSupported(parsedDate)
        End If

        If Date.TryParse(raw, EnglishGregorianCulture, DateTimeStyles.AllowWhiteSpaces, parsedDate) Then
            Return IsSqlDateSupported(parsedDate)
        End If

        Return False
    End Function


    Public Function IsSqlDateSupported(ByVal value As Date) As Boolean
        ' Years 1753 to 9998 keep values inside the SQL Server datetime type. The top year stops
        ' short of 9999, so adding a day in NextDay or EndOfDay cannot pass Date.MaxValue.
        Return value.Year >= 1753 AndAlso value.Year <= 9998
    End Function

    Public Function StartOfDay(ByVal value As Date) As Date
        Return value.Date
    End Function

    Public Function EndOfDay(ByVal value As Date) As Date
        ' Gives the last millisecond of the day, so 05/03/2024 14:00 becomes 05/03/2024
        ' 23:59:59.999.
        Return value.Date.AddDays(1).AddMilliseconds(-1)
    End Function

    Public Function NextDay(ByVal value As Date) As Date
        ' Gives midnight of the following day, which can serve as an exclusive upper bound.
        Return value.Date.AddDays(1)
    End Function

    Public Function CombineDateAndTime(ByVal dateValue As Date, ByVal timeValue As Date) As Date
        ' Takes only the date from the first value and only the time of day from the second.
        Return dateValue.Date.Add(timeValue.TimeOfDay)
    End Function

    Public Sub AddDateParameter(ByVal cmd As SqlCommand, ByVal parameterName As String, ByVal value As Date)
        Dim param As SqlParameter = cmd.Parameters.Add(parameterName, SqlDbType.DateTime)
        ' Sends the full value, time included, with no range check made here.
        param.Value = CType(value, Object)
    End Sub

    Public Sub AddNullableDateParameter(ByVal cmd As SqlCommand, ByVal parameterName As String, ByVal value As Object)
        Dim param As SqlParameter = cmd.Parameters.Add(parameterName, SqlDbType.DateTime)
        Dim parsedDate As Date
        ' Any value that TryParseUserDate rejects, including Nothing, blank text or years outside
        ' the SQL range, is stored as NULL, and an accepted value loses its time.
        If TryParseUserDate(value, parsedDate) Then
            param.Value = parsedDate.Date
        Else
            param.Value = DBNull.Value
        End If
    End Sub

    Public Function FormatRowFilterDate(ByVal value As Date) As String
        ' DataView row filters read #...# literals as month-first in the invariant culture.
        ' Quoting the slashes keeps them literal, so 5 March 2024 becomes #03/05/2024#.
        Return "#" & value.ToString("MM'/'dd'/'yyyy", CultureInfo.InvariantCulture) & "#"
    End Function

    Public Function TableContainsDateTimeValue(ByVal table As DataTable, ByVal columnName As String, ByVal targetValue As Date) As Boolean
        If table Is Nothing OrElse String.IsNullOrWhiteSpace(columnName) OrElse Not table.Columns.Contains(columnName) Then
            Return False
        End If

        For Each row As DataRow In table.Rows
            ' Deleted rows are skipped because reading their current values throws.
            If row.RowState <> DataRowState.Deleted Then
                If Not IsDBNull(row(columnName)) Then
                    ' Equality compares the full value, time included, so 05/03/2024 09:00 does
                    ' not match 05/03/2024 00:00.
                    If CDate(row(columnName)) = targetValue Then
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function


    Private Function CreateBaseCulture() As CultureInfo
        ' GetCultureInfo returns a read-only culture, so it is cloned before its format settings
        ' are changed.
        Dim culture As CultureInfo = CType(CultureInfo.GetCultureInfo(BaseCultureName).Clone(), CultureInfo)
        culture.DateTimeFormat.Calendar = New GregorianCalendar()
        ' These patterns make general formatting with this culture use the same day-first layout
        ' as the display constants.
        culture.DateTimeFormat.ShortDatePattern = DisplayDateFormat
        culture.DateTimeFormat.LongDatePattern = DisplayDateFormat
        culture.DateTimeFormat.ShortTimePattern = TimeDisplayFormat
        culture.DateTimeFormat.LongTimePattern = "hh:mm:ss tt"
        ' AM and PM are set explicitly so that tt in the time formats prints and parses as exactly
        ' these strings.
        culture.DateTimeFormat.AMDesignator = "AM"
        culture.DateTimeFormat.PMDesignator = "PM"
        culture.DateTimeFormat.DateSeparator = "/"
        culture.DateTimeFormat.FirstDayOfWeek = DayOfWeek.Sunday
        culture.NumberFormat.NumberDecimalDigits = 2
        Return culture
    End Function

End Module
