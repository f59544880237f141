' Gives the invoice queue screen a device object that does no device or network work. The
' constructor only keeps the optional device. The fetch and grid-fill calls hand back empty lists,
' and both processing overloads return a task that has already completed. The stored device is the
' only state, so the calls need no particular order.
Option Strict On
Option Explicit On

Imports PrisaVex
Imports GreenTechConnections

Namespace Global.FendaVex
''' <summary>
''' Compatibility facade for the KSA device invoice-processing screen.
''' </summary>
Public NotInheritable Class ZatcaDevice
    Implements IDisposable

    Private ReadOnly selectedDevice As ZatcaDeviceInfo

    Public Sub New(_con As GreenTechConnection, Optional _device As ZatcaDeviceInfo = Nothing)
        selectedDevice = _device
    End Sub

    Public Function GetSelectedDevice() As ZatcaDeviceInfo
        Return selectedDevice
    End Function

    Public Function FetchRegisteredDevices() As List(Of ZatcaDeviceInfo)
        Return New List(Of ZatcaDeviceInfo)()
    End Function

    ''' <summary>
    ''' A Nothing grid is ignored. Otherwise the grid is bound to an empty InvoiceHeader list, so
    ''' the date, branch and status arguments do not affect the rows.
    ''' </summary>
    Public Sub FillDataGridView(_dg As DataGridView, fromDate As String, toDate As String, branchId As Integer, docStatus As Integer)
        If _dg Is Nothing Then Exit Sub
        _dg.DataSource = New List(Of InvoiceHeader)()
    End Sub

    ''' <summary>
    ''' This only zeroes the progress bar when one is passed. The callback is not invoked, and
    ''' awaiting the returned task finishes at once.
    ''' </summary>
    Public Function StartProcessAsync(_dg As DataGridView, fromDate As String, toDate As String, progressBar As ProgressBar, callback As Action(Of DataGridViewRow, ZatcaInvoice.RowStatus), docStatus As Integer, Optional token As Threading.CancellationToken = Nothing) As Task
        If progressBar IsNot Nothing Then progressBar.Value = 0
        Return Task.FromResult(0)
    End Function

    Public Function StartProcessAsync(token As Threading.CancellationToken) As Task
        Return Task.FromResult(0)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose

    End Sub

End Class


End Namespace
