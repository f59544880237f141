Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The bill report's lookups, and the kitchen printer's group picker and modifier editor, as a
''' user's clicks reach them.
''' </summary>
Public Class ReportScreensTests

    Private Shared Sub Raise(target As Object, onEvent As String, args As EventArgs)
        target.GetType().GetMethod(onEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {args})
    End Sub

    <Fact>
    Public Sub BillReportKeepsTheTypedBillNumberWhenItsLookupIsCancelled()
        ' A code an earlier lookup elsewhere left behind.
        Code.supp_code = "SUPP-7"
        ' The closer shuts the lookup's connection message, then the lookup itself: a cancel.
        Using New ModalBoxCloser()
            Using f As New frmBil_Report
                f.Show()
                f.txtBillNo.Text = "1024"
                Raise(f.txtBillNo, "OnDoubleClick", EventArgs.Empty)
                Assert.Equal("1024", f.txtBillNo.Text)
            End Using
        End Using
    End Sub

End Class
