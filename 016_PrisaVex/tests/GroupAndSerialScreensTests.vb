Imports System.Windows.Forms

''' <summary>
''' The item export's group list and the sales document's serial entry, as their buttons fill them.
''' </summary>
Public Class GroupAndSerialScreensTests

    <Fact>
    Public Sub ExportWizardListsAGroupWhoseCodeHoldsAnApostrophe()
        Using closer As New Timer With {.Interval = 100}
            ' The price lists' load shows the connection message where no server answers.
            AddHandler closer.Tick, Sub()
                                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            Using f As New frm_export_item_master_wizard
                f.Show()
                Application.DoEvents()
                Dim food As New TreeNode("Food") With {.Name = "F"}
                food.Nodes.Add(New TreeNode("O'Brien's") With {.Name = "O'B", .Checked = True})
                f.Add_Sub_Nodes(food)
                f.Add_Sub_Nodes(food)
                Assert.Equal({"O'B"}, CType(f.ListBox1.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("code"))).ToArray())
            End Using
        End Using
    End Sub

End Class
