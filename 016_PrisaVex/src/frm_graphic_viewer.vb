''' <summary>
''' Prints a shift-end report for each ID in ShiftID. The printer name comes from the first
''' Posmaster row, and if it is empty the user picks a printer from frm_printer_list. Each shift's
''' data goes into the shared cls_Print_Shift_End.dst_shift before Print is called. English is used
''' when default_language_master_id is 1 and Arabic otherwise.
''' </summary>
Public Class frm_graphic_viewer
    Public ShiftID As New List(Of String)
    Private Printer_name As String
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Printer_name = IsNull(PosDataSet.Tables("Posmaster").Rows(0).Item("printer_name"), "")
        For Each sh As String In ShiftID
            Dim prn As New PrintShift(sh, sh, "", "", False, "", Branch_Code)
            Dim PSS As Printing.PrinterSettings
            Dim PRES As cls_Print_Shift_End
            PSS = New Printing.PrinterSettings

            If Printer_name <> "" Then
                PSS.PrinterName = Printer_name
            Else
                Dim frm As New frm_printer_list
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The chosen name is kept in the field, so later shifts in the loop reuse it
                    ' without asking again. A cancelled dialog leaves the name empty.
                    Printer_name = frm.ListBox1.SelectedItem
                End If
            End If
            PRES = New cls_Print_Shift_End(Printer_name)



            If default_language_master_id = 1 Then
                PRES.PrintLanguage = cls_Print_Shift_End.Print_Language.English
            Else
                PRES.PrintLanguage = cls_Print_Shift_End.Print_Language.Arabic
            End If
            cls_Print_Shift_End.dst_shift = prn.Get_Shift_Report()
            PRES.Print()

        Next

    End Sub
End Class
