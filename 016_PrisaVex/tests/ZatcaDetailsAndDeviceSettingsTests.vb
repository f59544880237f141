Imports System.Windows.Forms

''' <summary>
''' The signed invoice's details screen as the e-invoicing management opens it, and the device
''' settings' save, which stops the device service while it writes.
''' </summary>
Public Class ZatcaDetailsAndDeviceSettingsTests

    <Fact>
    Public Sub HistoryEntryShowsItsValidationMessageAsWritten()
        Dim signed As New DataTable()
        Dim history As New DataTable()
        history.Columns.Add("response", GetType(String))
        history.Rows.Add("{""hash"":""H1"",""response"":{""validationResults"":{""status"":""WARNING"",""warningMessages"":[{""category"":""KSA"",""message"":""Path C:\\inv {1} تحذير""}],""errorMessages"":[]}}}")
        Using f As New DetailsForm(signed, history)
            f.Show()
            Application.DoEvents()
            f.DataGridViewHistory.Rows(0).Selected = True
            Application.DoEvents()
            Assert.Equal("H1", f.txtHash.Text)
            Assert.Contains("KSA:", f.RichTextBox1.Text)
            Assert.Contains("Path C:\inv {1} تحذير", f.RichTextBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceSettingsSaveStartsTheServiceAgainWhenTheWriteCannotRun()
        Dim shown As New List(Of String)()
        Using New ModalBoxCloser(shown)
            Using f As New FrmDeviceSettings With {.Device = New FendaVex.ZatcaDeviceInfo()}
                f.Show()
                ' No database here: the save stops the service, gets no connection and returns.
                f.btnSave.PerformClick()
            End Using
        End Using
        Assert.Contains(shown, Function(s) s.StartsWith("Stop_FendaVexService"))
        Assert.Contains(shown, Function(s) s.StartsWith("Start_FendaVexService"))
    End Sub

End Class
