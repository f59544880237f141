' Draws a month calendar and maps clicks back to dates. ShownMonth comes from intYear and
' intMonth, FirstCellDate backs up to the culture's first weekday, and CellBounds places each of
' 42 days in a seven-by-six grid below the header and weekday rows. OnPaint and OnMouseClick both
' go through CellBounds, so a click at a point picks the day drawn there. The previous and next
' buttons move the month through ShowMonth. A day click goes through the SelectedDate setter
' before the event is raised, and SelectedDate, BoldedDates and ShowMonth call Invalidate to
' repaint.
Imports System.Globalization

''' <summary>
''' A month calendar drawn as a grid of six weeks under a header with the month, its year and
''' previous / next buttons. intYear / intMonth / intDay name the day shown. A click on a day makes
''' it the SelectedDate (a day, without a time) and raises SelectedDateChanged; setting
''' SelectedDate in code moves the calendar to that day without raising the event. BoldedDates
''' (days with appointments) are drawn in ApptFont and BoldedDateFontColor, other days in NoApptFont.
''' </summary>
<DefaultEvent("SelectedDateChanged")>
Public Class MPK_Calendar
    Inherits UserControl

    ''' <summary>
    ''' Kept as a date at midnight so it can be compared with cell dates.
    ''' </summary>
    Private selected As Date = Date.Today
    Private appointmentDays As Date()

    Public Event SelectedDateChanged(sender As Object, e As SelectedDateChangedEventArgs)

    Public Sub New()
        ' All drawing happens in OnPaint on a double buffer, and a resize repaints because cell
        ' sizes follow ClientSize.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        intYear = selected.Year
        intMonth = selected.Month
        intDay = selected.Day
    End Sub

    Public Property intDay As Integer
    Public Property intMonth As Integer
    Public Property intYear As Integer

    Public Property SelectedDate As Date
        Get
            Return selected
        End Get
        Set(value As Date)
            ' The time is dropped so that equality with the midnight cell dates in OnPaint and
            ' OnMouseClick holds.
            selected = value.Date
            intYear = selected.Year
            intMonth = selected.Month
            intDay = selected.Day
            ' No SelectedDateChanged here; only a click raises it.
            Invalidate()
        End Set
    End Property

    ''' <summary>Days with appointments; Nothing for none.</summary>
    Public Property BoldedDates As Date()
        Get
            Return appointmentDays
        End Get
        Set(value As Date())
            appointmentDays = value
            Invalidate()
        End Set
    End Property

    Public Property AbbreviateWeekDayHeader As Boolean = True
    Public Property ActiveMonthColor As Color = Color.White
    Public Property InactiveMonthColor As Color = Color.WhiteSmoke
    Public Property BackgroundColor As Color = Color.WhiteSmoke
    Public Property HeaderColor As Color = Color.LightSteelBlue
    Public Property HeaderFont As Font = New Font("Microsoft Sans Serif", 9.0!)
    Public Property ApptFont As Font = New Font("Microsoft Sans Serif", 10.0!, FontStyle.Bold)
    Public Property NoApptFont As Font = New Font("Microsoft Sans Serif", 10.0!)
    Public Property BoldedDateFontColor As Color = Color.Red
    Public Property NonselectedDayFontColor As Color = Color.Black
    Public Property SelectedDayColor As Color = Color.SlateBlue
    Public Property SelectedDayFontColor As Color = Color.WhiteSmoke
    Public Property GridColor As Color = Color.Silver
    Public Property ShowGrid As Boolean
    Public Property ShowPrevNextButton As Boolean = True
    Public Property DisplayWeekendsDarker As Boolean
    ''' <summary>Writes the month's short name beside the day number in the shown month's days.</summary>
    Public Property ShowCurrentMonthInDay As Boolean

    ''' <summary>The first day of the month shown, from intYear and intMonth.</summary>
    Private ReadOnly Property ShownMonth As Date
        Get
            ' Out-of-range values are clamped instead of throwing: intMonth 13 shows December and
            ' intYear 0 shows year 1. intDay plays no part.
            Dim year = Math.Min(Math.Max(intYear, 1), 9998)
            Dim month = Math.Min(Math.Max(intMonth, 1), 12)
            Return New Date(year, month, 1)
        End Get
    End Property

    Private ReadOnly Property HeaderHeight As Integer
        Get
            ' Pads the header font by 10 pixels. The previous and next buttons are squares of this
            ' height.
            Return HeaderFont.Height + 10
        End Get
    End Property

    Private ReadOnly Property WeekDayRowHeight As Integer
        Get
            Return Font.Height + 6
        End Get
    End Property

    ''' <summary>The date in the first cell: the first day of the week that holds the 1st.</summary>
    Private ReadOnly Property FirstCellDate As Date
        Get
            Dim first = ShownMonth
            ' Days to step back from the 1st. With Sunday first and a month starting on Wednesday,
            ' (3 - 0 + 7) Mod 7 = 3. With Monday first and a month starting on Sunday, (0 - 1 + 7)
            ' Mod 7 = 6.
            Dim offset = (CInt(first.DayOfWeek) - CInt(CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek) + 7) Mod 7
            Return first.AddDays(-offset)
        End Get
    End Property

    ''' <summary>Where the given day is drawn; Empty when it is not in the six weeks shown.</summary>
    Friend Function CellBounds(day As Date) As Rectangle
        ' Index counts days from the first cell; 42 cells are six weeks of seven, enough for any
        ' month.
        Dim index = CInt((day.Date - FirstCellDate).TotalDays)
        If index < 0 OrElse index >= 42 Then Return Rectangle.Empty
        Dim top = HeaderHeight + WeekDayRowHeight
        Dim cellWidth = ClientSize.Width / 7.0
        ' The space under the weekday row is split into six equal rows. Both edges are rounded
        ' from the same products, so neighbouring cells share an edge with no gap.
        Dim cellHeight = (ClientSize.Height - top) / 6.0
        ' For example, index 15 is column 1, row 2; with a 350-pixel width that column runs from x
        ' 50 to 100.
        Dim column = index Mod 7, row = index \ 7
        Return Rectangle.FromLTRB(CInt(column * cellWidth), top + CInt(row * cellHeight),
                                  CInt((column + 1) * cellWidth), top + CInt((row + 1) * cellHeight))
    End Function

    Private Function PreviousButtonBounds() As Rectangle
        Return New Rectangle(0, 0, HeaderHeight, HeaderHeight)
    End Function

    Private Function NextButtonBounds() As Rectangle
        Return New Rectangle(ClientSize.Width - HeaderHeight, 0, HeaderHeight, HeaderHeight)
    End Function

    Private Sub ShowMonth(day As Date)
        intYear = day.Year
        intMonth = day.Month
        intDay = day.Day
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then Return
        If ShowPrevNextButton AndAlso PreviousButtonBounds().Contains(e.Location) Then
            ' Keeps the shown month at February of year 1 or later, so FirstCellDate never steps
            ' back before Date.MinValue.
            If ShownMonth > Date.MinValue.AddMonths(1) Then ShowMonth(ShownMonth.AddMonths(-1))
            Return
        End If
        If ShowPrevNextButton AndAlso NextButtonBounds().Contains(e.Location) Then
            ' The year clamp in ShownMonth bounds how far forward this can go.
            ShowMonth(ShownMonth.AddMonths(1))
            Return
        End If
        Dim first = FirstCellDate
        For index = 0 To 41
            Dim day = first.AddDays(index)
            If CellBounds(day).Contains(e.Location) Then
                ' Compared before the setter overwrites selected; a click on the already selected
                ' day repaints but raises no event.
                Dim changed = day <> selected
                ' A grey day from the neighbouring month also moves the calendar to that month
                ' through the setter.
                SelectedDate = day
                If changed Then RaiseEvent SelectedDateChanged(Me, New SelectedDateChangedEventArgs(day))
                Return
            End If
        Next
    End Sub

    Private Function IsBolded(day As Date) As Boolean
        If appointmentDays Is Nothing Then Return False
        For Each bolded In appointmentDays
            ' Only the date part of each entry counts, so times in BoldedDates are ignored.
            If bolded.Date = day Then Return True
        Next
        Return False
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.Clear(BackgroundColor)
        Dim culture = CultureInfo.CurrentCulture.DateTimeFormat
        Dim centred = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
        Dim month = ShownMonth

        Dim header As New Rectangle(0, 0, ClientSize.Width, HeaderHeight)
        Using fill As New SolidBrush(HeaderColor)
            g.FillRectangle(fill, header)
        End Using
        ' Month name and year in the current culture, centred across the whole header, beneath the
        ' buttons.
        TextRenderer.DrawText(g, month.ToString("MMMM yyyy"), HeaderFont, header, ForeColor, centred)
        If ShowPrevNextButton Then
            TextRenderer.DrawText(g, "<", HeaderFont, PreviousButtonBounds(), ForeColor, centred)
            TextRenderer.DrawText(g, ">", HeaderFont, NextButtonBounds(), ForeColor, centred)
        End If

        Dim cellWidth = ClientSize.Width / 7.0
        For column = 0 To 6
            ' Same rotation as FirstCellDate, so the headings line up with the days. With Monday
            ' first, column 6 is (1 + 6) Mod 7 = 0, Sunday.
            Dim weekDay = CType((CInt(culture.FirstDayOfWeek) + column) Mod 7, DayOfWeek)
            Dim name = If(AbbreviateWeekDayHeader, culture.GetAbbreviatedDayName(weekDay), culture.GetDayName(weekDay))
            Dim bounds = Rectangle.FromLTRB(CInt(column * cellWidth), HeaderHeight, CInt((column + 1) * cellWidth), HeaderHeight + WeekDayRowHeight)
            TextRenderer.DrawText(g, name, Font, bounds, ForeColor, centred)
        Next

        Dim first = FirstCellDate
        For index = 0 To 41
            Dim day = first.AddDays(index)
            Dim bounds = CellBounds(day)
            ' Comparing the month number is enough because 42 days never reach the same month
            ' number in another year.
            Dim inMonth = day.Month = month.Month
            Dim back = If(inMonth, ActiveMonthColor, InactiveMonthColor)
            ' Weekends are Saturday and Sunday whatever the culture's first day of the week.
            If DisplayWeekendsDarker AndAlso (day.DayOfWeek = DayOfWeek.Saturday OrElse day.DayOfWeek = DayOfWeek.Sunday) Then
                back = ControlPaint.Dark(back, 0.05!)
            End If
            Dim bolded = IsBolded(day)
            Dim textColor = If(bolded, BoldedDateFontColor, NonselectedDayFontColor)
            ' Selection overrides the weekend shading and the bolded colour, but a bolded selected
            ' day keeps ApptFont.
            If day = selected Then
                back = SelectedDayColor
                textColor = SelectedDayFontColor
            End If
            Using fill As New SolidBrush(back)
                g.FillRectangle(fill, bounds)
            End Using
            If ShowGrid Then
                Using line As New Pen(GridColor)
                    ' One pixel less on width and height keeps the outline inside the cell.
                    g.DrawRectangle(line, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
                End Using
            End If
            Dim text = day.Day.ToString()
            If ShowCurrentMonthInDay AndAlso inMonth Then text &= " " & culture.GetAbbreviatedMonthName(day.Month)
            TextRenderer.DrawText(g, text, If(bolded, ApptFont, NoApptFont), bounds, textColor, centred)
        Next
    End Sub
End Class
