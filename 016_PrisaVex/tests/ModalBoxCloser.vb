Imports System.Windows.Forms

''' <summary>
''' Closes every modal box that a screen under test opens, on a 100 ms timer, so that a failure
''' cannot hang the run, and adds the text of each to the list handed in.
''' </summary>
Friend NotInheritable Class ModalBoxCloser
    Implements IDisposable

    Private ReadOnly _timer As New Timer With {.Interval = 100}

    Public Sub New(Optional shown As List(Of String) = Nothing)
        AddHandler _timer.Tick, Sub()
                                    For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                        shown?.Add(If(TryCast(box, frmmsg)?.messageText.Text, box.Text))
                                        box.Close()
                                    Next
                                End Sub
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub
End Class
