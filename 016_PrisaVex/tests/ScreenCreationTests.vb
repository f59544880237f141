Imports System.Windows.Forms

''' <summary>
''' Screens as the menu creates them: no exception and no message box while they are built.
''' </summary>
Public Class ScreenCreationTests

    <Fact>
    Public Sub ScreensAreCreatedWithoutErrorOrMessage()
        Dim messages As New List(Of String)()
        Using closer As New Timer With {.Interval = 100}
            AddHandler closer.Tick, Sub()
                                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            messages.Add(box.GetType().Name & ": " & If(TryCast(box, frmmsg)?.messageText.Text, box.Text))
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' Image lists read from .resx, a numeric field's BeginInit, a twelve-column form grid,
            ' the reports' date box, and the POS screen's function keys cell.
            Dim screens As New List(Of Func(Of Control)) From {
                Function() New frm_sys_page_privilage(), Function() New ZatcaLogViewerForm(),
                Function() New frm_pos_complimentary_reason_editor(), Function() New pop_sales_item_vat(),
                Function() New frmQuote_Report(), Function() New Cash_Main()}
            For Each create In screens
                create().Dispose()
            Next
        End Using
        Assert.Empty(messages)
    End Sub

End Class
