Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' Screens of the POS path as they are shown: the shift dialog's fields, the salon appointment's
''' services grid, and the loader shown while the POS starts.
''' </summary>
Public Class PosDialogsTests

    <Fact>
    Public Sub ShiftDialogIsBuiltWithItsFields()
        Using f As New Cash_Deno
            ' The cashier box inside the dialog's layout, which its Load lays out.
            Assert.NotEmpty(f.Controls.Find("cid", True))
        End Using
    End Sub

    <Fact>
    Public Sub AppointmentServicesGridGetsItsSalesmanColumns()
        Using New ModalBoxCloser()
            Using f As New frmSalonNewAppointment
                f.Show()
                Dim names = f.dgServices.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.Name).ToList()
                Assert.Contains("salesManID", names)
                Assert.Contains("SalesManName", names)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LoaderClosedRaisesNoLateException()
        Dim errors As New List(Of Exception)()
        Dim handler As ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, handler
        Try
            Dim loader As New frmLoader
            loader.Show()
            Application.DoEvents()
            loader.Close()
            For i = 1 To 20
                Application.DoEvents()
                Thread.Sleep(50)
            Next
        Finally
            RemoveHandler Application.ThreadException, handler
        End Try
        Assert.Empty(errors)
    End Sub

    <Fact>
    Public Sub PriceOverrideOkOnAnEmptyBoxCancels()
        Using f As New Price_Ovr
            f.Show()
            f.txtFind.Text = ""
            f.MyKeys1.btnOK.PerformClick()
            ' OK would hand the till an empty price, which it reads as 0.
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

End Class
