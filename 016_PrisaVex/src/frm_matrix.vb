''' <summary>
''' Builds a list of item names with new stock barcodes from one or two value columns. Each column
''' is entered in frm_matrix_details and kept as a usr_matrix_list in FlowLayoutPanel1, whose text
''' holds the values joined by "|". btn_build makes one row per value for a single column, or a row
''' for every pairing of two columns, calling AddBarcode for each row added to dst_items, which the
''' grid shows. Load must run first, since it creates dst_items and reads the barcode length. The
''' caller reads dst_items after an OK result.
''' </summary>
Public Class frm_matrix
    Public Property dst_items As DataTable
    Private Sub Button14_Click_2(sender As Object, e As EventArgs) Handles Button14.Click
        ' Caps the panel at two columns, since btn_build only handles counts of one and two.
        If FlowLayoutPanel1.Controls.Count > 1 Then
            Exit Sub
        End If
        Dim f As New frm_matrix_details
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim usr As New usr_matrix_list
            usr.txt_value.Text = f.Value
            usr.ID = f.ID
            If f.txt_name.Text = "" Then
                ' The count is read before the Add, so the first unnamed column is Column0 and the
                ' second is Column1.
                usr.lbl_name.Text = "Column" & FlowLayoutPanel1.Controls.Count
            Else
                usr.lbl_name.Text = f.txt_name.Text
            End If

            FlowLayoutPanel1.Controls.Add(usr)

        End If
    End Sub
    Public Property Stock_Barcode_Length As Integer
    Private Sub frm_matrix_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The barcode length comes from the stockbarcodelength system parameter, with 13 passed to
        ' IsNull as the fallback.
        Stock_Barcode_Length = mycon.IsNull(Code.get_system_parameter_value("stockbarcodelength"), 13)
        dst_items = New DataTable
        dst_items.Columns.Add("Barcode", GetType(String))
        dst_items.Columns.Add("Name", GetType(String))


        DataGridView2.DataSource = dst_items


    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        If DataGridView2.SelectedRows.Count > 0 Then
            ' Only the first selected row is removed, even if several are selected.
            DataGridView2.Rows.Remove(DataGridView2.SelectedRows(0))
            dst_items.AcceptChanges()
        End If
    End Sub

    Private Sub btn_build_Click(sender As Object, e As EventArgs) Handles btn_build.Click
        Select Case FlowLayoutPanel1.Controls.Count

            Case 0
                Exit Sub
            Case 1
                For Each usr As usr_matrix_list In FlowLayoutPanel1.Controls

                    Dim split = usr.txt_value.Text.Split("|")
                    For Each item As String In split

                        AddBarcode(item)


                    Next
                Next

            ' Builds every pairing in column order: "Red|Blue" with "S|M" adds "Red S", "Red M",
            ' "Blue S" and "Blue M". Rows are appended to any already there, so building twice
            ' repeats the names with new barcodes.
            Case 2
                Dim usr1 = DirectCast(FlowLayoutPanel1.Controls(0), usr_matrix_list)
                Dim usr2 = DirectCast(FlowLayoutPanel1.Controls(1), usr_matrix_list)

                Dim col1 = usr1.txt_value.Text.Split("|")
                Dim col2 = usr2.txt_value.Text.Split("|")

                For Each item As String In col1
                    For Each it2 As String In col2
                        AddBarcode(item & " " & it2)

                    Next

                Next
        End Select
        dst_items.AcceptChanges()
        DataGridView2.Refresh()
    End Sub
    Sub AddBarcode(Name As String)
        ' Each row asks for its own barcode of Stock_Barcode_Length, so rows in one build get
        ' separate codes.
        Dim barcode As String = Code.Generate_Barcode(Code.GetConnection(60), "Stock", Stock_Barcode_Length)

        dst_items.Rows.Add(barcode, Name)

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If Code.MsgBox("Are you sure want to remove all?", "", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            dst_items.Rows.Clear()
            dst_items.AcceptChanges()
            DataGridView2.DataSource = dst_items
            DataGridView2.Refresh()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' With no rows, the form stays open.
        If dst_items.Rows.Count > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
