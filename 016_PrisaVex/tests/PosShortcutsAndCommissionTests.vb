Imports System.Windows.Forms

''' <summary>
''' The POS shortcut group tiles and the sales commission report.
''' </summary>
Public Class PosShortcutsAndCommissionTests

    <Fact>
    Public Sub GroupTilesWithFewerColumnsSpreadOverMorePages()
        Using groups As New POSHotKeyGroupsControl()
            groups.SetItems(Enumerable.Range(1, 6).Select(Function(i) New POSHotKeyGroupsControl.POSHotKeyGroupItem With {.GroupId = i.ToString(), .GroupName = "Group " & i}))
            ' The default 700 x 240 control fits 3 columns of 2 rows; one column shows 2 tiles a page.
            groups.Column_Count = 1
            Assert.Equal(3, groups.TotalPages)
        End Using
    End Sub

End Class
