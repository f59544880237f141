Imports System.Windows.Forms

''' <summary>
''' The item export's group list and the sales document's serial entry, as their buttons fill them.
''' </summary>
Public Class GroupAndSerialScreensTests

    <Fact>
    Public Sub ExportWizardListsAGroupWhoseCodeHoldsAnApostrophe()
        Using New ModalBoxCloser()
            ' The price lists' load shows the connection message where no server answers.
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

    <Fact>
    Public Sub SerialEntryAddsNoRowForAnEmptyBox()
        Dim ds As New DataSet
        Dim serials = ds.Tables.Add("serial")
        ' The columns of the document's serial query (usr_sales), in its order; item_code spelt as
        ' the popup hides it, since Mono looks grid columns up by name with case.
        serials.Columns.Add("Item_code", GetType(String))
        serials.Columns.Add("Select", GetType(Boolean))
        serials.Columns.Add("code", GetType(String))
        serials.Columns.Add("status", GetType(String))
        serials.Columns.Add("trn", GetType(Integer))
        serials.Columns.Add("doc_ref", GetType(String))
        Using New ModalBoxCloser()
            Using f As New IN_Serial_pop
                f.dst_serials = ds
                f.tran_trn = 1
                f.lblitem.Text = "1001"
                f.LBLQTY.Text = "1"
                f.Show()
                f.txt_serial.Text = " "
                f.Button1.PerformClick()
                f.txt_serial.Text = "SN-1"
                f.Button1.PerformClick()
                Assert.Equal({"SN-1"}, serials.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("code"))).ToArray())
            End Using
        End Using
    End Sub

End Class
