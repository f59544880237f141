''' <summary>
''' Stock documents as their save buttons write them: a failed line write must reach the save,
''' whose transaction then rolls back instead of committing part of the document.
''' </summary>
Public Class InventoryDocumentsTests

    <Fact>
    Public Sub OpenInventoryLineFailureReachesTheSave()
        Using New ModalBoxCloser()
            ' A command on no connection fails at its first statement, as any database error does.
            Using cmd As New SqlClient.SqlCommand()
                Assert.Throws(Of InvalidOperationException)(
                    Sub() Call New cl_close_inventory().Add_Item(cmd, "P", New Date(2024, 5, 1), "CI1", "CINV", "1001", 3, "PCS", 1, 2.5, "Milk", "", "6291041500213", 1, "01", 2.5))
            End Using
        End Using
    End Sub

End Class
