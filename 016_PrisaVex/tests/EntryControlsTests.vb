Imports System.Windows.Forms

''' <summary>
''' Shared entry controls as the screens hold them: the report filters' date box.
''' </summary>
Public Class EntryControlsTests

    <Fact>
    Public Sub ReportDateBoxTakesAYearFirstDate()
        Using box As New MaskBox_Rep
            box.MaskedTextBox1.Text = "2024-03-05"
            Assert.Equal(New Date?(New Date(2024, 3, 5)), box.GetDateValue())
        End Using
    End Sub

End Class
