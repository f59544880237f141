Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' Gives the date columns of a bound grid the program's date format (Code.GlobalDatedFromat), and
''' the same format with the time where the column's values carry a time of day.
''' </summary>
Public NotInheritable Class DataGridViewDateFormatHelper
    Private Sub New()
    End Sub

    ''' <summary>
    ''' skipColumns names columns the screen formats itself (names compare without case).
    ''' dateFormat and dateTimeFormat default to Code.GlobalDatedFromat and that plus " HH:mm".
    ''' </summary>
    Public Shared Sub ApplyProjectDateFormats(grid As DataGridView, skipColumns As IEnumerable(Of String), dateFormat As String, dateTimeFormat As String)
        If grid Is Nothing Then Return
        Dim skip As New HashSet(Of String)(If(skipColumns, Enumerable.Empty(Of String)()), StringComparer.OrdinalIgnoreCase)
        Dim dateOnly As String = If(String.IsNullOrWhiteSpace(dateFormat), Code.GlobalDatedFromat, dateFormat)
        Dim withTime As String = If(String.IsNullOrWhiteSpace(dateTimeFormat), dateOnly & " HH:mm", dateTimeFormat)

        For Each col As DataGridViewColumn In grid.Columns
            If skip.Contains(col.Name) OrElse skip.Contains(col.DataPropertyName) Then Continue For
            If col.ValueType IsNot GetType(Date) AndAlso col.ValueType IsNot GetType(Date?) Then Continue For
            col.DefaultCellStyle.Format = If(ColumnHasTimeOfDay(grid, col.Index), withTime, dateOnly)
        Next
    End Sub

    Private Shared Function ColumnHasTimeOfDay(grid As DataGridView, columnIndex As Integer) As Boolean
        For Each row As DataGridViewRow In grid.Rows
            If row.IsNewRow Then Continue For
            Dim value = row.Cells(columnIndex).Value
            If TypeOf value Is Date AndAlso CDate(value).TimeOfDay <> TimeSpan.Zero Then Return True
        Next
        Return False
    End Function
End Class
