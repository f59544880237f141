' Tests for the calendar and its grid cell that drive them the way a user would. The calendar is
' clicked through a subclass that reaches the protected mouse handler. The cell is edited inside a
' real grid on a shown form. The tests check which changes raise SelectedDateChanged, how a time
' part is dropped, and what the editor starts from and commits.
Imports MPKCalendar

''' <summary>
''' The leasing screen's from / to calendars, and the date cell that cheque and expiry grids swap
''' into a row.
''' </summary>
Public Class CalendarTests
    ''' <summary>
    ''' Subclassing gives the test access to CellBounds and to the protected OnMouseClick, so a
    ''' click lands on a given day without real mouse input.
    ''' </summary>
    Private Class ClickableCalendar
        Inherits MPK_Calendar

        Public Sub ClickOn(day As Date)
            Dim cell = CellBounds(day)
            ' Integer division finds the middle of the day's cell; for example a cell at X=37 that
            ' is 37 wide gives 37 + 18 = 55.
            Dim centre = New Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2)
            OnMouseClick(New MouseEventArgs(MouseButtons.Left, 1, centre.X, centre.Y, 0))
        End Sub
    End Class

    <Fact>
    Public Sub ClickingADayRaisesSelectedDateChangedButSettingItInCodeDoesNot()
        Dim calendar As New ClickableCalendar() With {.Size = New Size(259, 243)}
        Dim picked As New List(Of Date)()
        AddHandler calendar.SelectedDateChanged, Sub(s, e) picked.Add(e.SelectedDate)

        ' Setting the date in code raises no event, and the time 13:36:56 is dropped, leaving
        ' midnight on the 23rd with intMonth at 10.
        calendar.SelectedDate = New Date(2018, 10, 23, 13, 36, 56)
        Assert.Empty(picked)
        Assert.Equal(New Date(2018, 10, 23), calendar.SelectedDate)
        Assert.Equal(10, calendar.intMonth)

        calendar.ClickOn(New Date(2018, 10, 25))
        Assert.Equal({New Date(2018, 10, 25)}, picked)
        Assert.Equal(New Date(2018, 10, 25), calendar.SelectedDate)
        Assert.Equal(2, DateDiff(DateInterval.Day, New Date(2018, 10, 23), calendar.SelectedDate))

        ' Clicking the day that is already selected raises nothing more, so the list still holds
        ' one date.
        calendar.ClickOn(New Date(2018, 10, 25))
        Assert.Single(picked)
    End Sub

    <Fact>
    Public Sub CalendarCellEditsABlankDateFromTodayAndCommitsThePickedDate()
        Using form As New Form()
            ' With no add-row placeholder, row 0 is the only row, and it holds a blank cheque
            ' date.
            Dim grid As New DataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
            form.Controls.Add(grid)
            grid.Columns.Add("cheque_Date", "Cheque date")
            grid.Rows.Add(DBNull.Value)
            form.Show()

            Dim cell As New CalendarCell()
            ' Putting a CalendarCell into this one cell replaces the column's default text cell
            ' for row 0 only.
            grid.Item("cheque_Date", 0) = cell
            grid.CurrentCell = grid.Item("cheque_Date", 0)
            Assert.True(grid.BeginEdit(True))

            Dim picker = Assert.IsAssignableFrom(Of DateTimePicker)(grid.EditingControl)
            Assert.Equal(Date.Today, picker.Value.Date)
            picker.Value = New Date(2026, 5, 14)
            Assert.True(grid.EndEdit())

            ' The test compares only the date part of the committed value.
            Assert.Equal(New Date(2026, 5, 14), CDate(grid.Item("cheque_Date", 0).Value).Date)
        End Using
    End Sub
End Class
