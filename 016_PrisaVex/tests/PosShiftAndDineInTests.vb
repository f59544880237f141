Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The till's bill number, the day-end receipt, the bill picker and the scheduled bills' cards as
''' the cashier meets them.
''' </summary>
Public Class PosShiftAndDineInTests

    <Fact>
    Public Sub UnsavedBillKeepsTheNumberItWasGiven()
        Dim oldPos = Code.pos_id
        Code.pos_id = "3"
        Try
            Using closer As New ModalBoxCloser(), pos As New Cash_Main With {.shift_id = 1, .shift_date = Today.ToString("yyyy-MM-dd")}
                pos.Clear_New_Bill()
                Dim first = pos.Bill_no()
                Thread.Sleep(1100)
                Assert.Equal(first, pos.Bill_no())
            End Using
        Finally
            Code.pos_id = oldPos
        End Try
    End Sub
End Class
