''' <summary>
''' One kitchen printer: its name, the printer path, the bill template it prints with, and how the
''' kitchen screen type lays out bills. The kitchen printer list saves what it reads after OK.
''' </summary>
Public Class frmKitchenPrinterInput

    Public Property InitialTemplateId As Integer?
    Public Property InitialPrintType As String = "Printer"

    ''' <summary>
    ''' Nothing when the template list has no selection, which is also the case when loading the
    ''' list failed; OK will not close the form until this has a value.
    ''' </summary>
    Public ReadOnly Property SelectedTemplateId As Integer?
        Get
            If cmbTemplate.SelectedValue Is Nothing Then Return Nothing
            Return CInt(cmbTemplate.SelectedValue)
        End Get
    End Property

    Private Sub frmKitchenPrinterInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim types As New DataTable
        types.Columns.Add("code", GetType(String))
        types.Rows.Add("Printer")
        types.Rows.Add("Screen")
        cmbPrintType.DisplayMember = "code"
        cmbPrintType.ValueMember = "code"
        cmbPrintType.DataSource = types
        ' InitialPrintType only takes effect if it is set before the form loads, and the list
        ' offers just Printer and Screen.
        cmbPrintType.SelectedValue = InitialPrintType
        Try
            cmbTemplate.DisplayMember = "DisplayName"
            cmbTemplate.ValueMember = "TemplateId"
            cmbTemplate.DataSource = LanriDex.TemplateRepository.ListAll()
            If InitialTemplateId.HasValue Then cmbTemplate.SelectedValue = InitialTemplateId.Value
        Catch ex As Exception
            MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using pd As New PrintDialog
            ' The path is replaced only when the dialog is confirmed, and it takes the printer's
            ' name rather than a file path.
            If pd.ShowDialog = DialogResult.OK Then txtPath.Text = pd.PrinterSettings.PrinterName
        End Using
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' A name made only of spaces counts as empty.
        If txtName.Text.Trim = "" Then
            txtName.Focus()
            Exit Sub
        End If
        If Not SelectedTemplateId.HasValue Then
            cmbTemplate.Focus()
            Exit Sub
        End If
        ' Setting DialogResult closes the modal form, and the caller then reads the fields and
        ' SelectedTemplateId.
        DialogResult = DialogResult.OK
    End Sub

End Class
