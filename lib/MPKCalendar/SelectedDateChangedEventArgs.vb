''' <summary>The date the user has picked on an MPK_Calendar.</summary>
Public Class SelectedDateChangedEventArgs
    Inherits EventArgs

    Public Sub New(selectedDate As Date)
        Me.SelectedDate = selectedDate
    End Sub

    Public ReadOnly Property SelectedDate As Date
End Class
