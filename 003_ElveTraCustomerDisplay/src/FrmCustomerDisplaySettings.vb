Imports System.ComponentModel

''' <summary>
''' Edits the customer display settings kept in one JSON file. OK saves them back through
''' CustomerDisplaySettingsStore, which refuses settings with validation errors; the form then
''' stays open and shows why. Detect replaces the settings with the best display found.
''' </summary>
Public Class FrmCustomerDisplaySettings
    Inherits Form

    Private ReadOnly _jsonPath As String
    Private _settings As CustomerDisplaySettings
    Private ReadOnly grid As New PropertyGrid()
    Private ReadOnly btnDetect As New Button()
    Private ReadOnly btnOk As New Button()
    Private ReadOnly btnCancel As New Button()

    Shared Sub New()
        ' Lets the grid open the nested settings groups in place.
        For Each nestedType As Type In {GetType(CustomerDisplayLabels), GetType(SerialDisplaySettings), GetType(EscPosDisplaySettings),
                                        GetType(NetworkTcpDisplaySettings), GetType(SecondScreenDisplaySettings), GetType(OposDisplaySettings),
                                        GetType(GenericPrinterDisplaySettings), GetType(VfdDisplaySettings)}
            TypeDescriptor.AddAttributes(nestedType, New TypeConverterAttribute(GetType(ExpandableObjectConverter)))
        Next
    End Sub

    Public Sub New(jsonPath As String)
        _jsonPath = jsonPath
        _settings = CustomerDisplaySettingsStore.LoadOrCreate(jsonPath)

        Text = "Customer Display Settings"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(560, 640)

        Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnOk.Text = "OK"
        btnDetect.Text = "Detect"
        buttons.Controls.AddRange(New Control() {btnCancel, btnOk, btnDetect})

        grid.Dock = DockStyle.Fill
        grid.SelectedObject = _settings
        Controls.Add(grid)
        Controls.Add(buttons)
        AcceptButton = btnOk
        CancelButton = btnCancel

        AddHandler btnOk.Click, AddressOf btnOk_Click
        AddHandler btnDetect.Click, AddressOf btnDetect_Click
    End Sub

    ''' <summary>
    ''' The settings as saved when OK was pressed, or as loaded before that.
    ''' </summary>
    Public ReadOnly Property CurrentSettings As CustomerDisplaySettings
        Get
            Return _settings
        End Get
    End Property

    Private Sub btnOk_Click(sender As Object, e As EventArgs)
        Try
            CustomerDisplaySettingsStore.Save(_jsonPath, _settings)
            _settings = CustomerDisplaySettingsStore.Load(_jsonPath)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnDetect_Click(sender As Object, e As EventArgs)
        Try
            Dim best As CustomerDisplayDetectionResult = CustomerDisplayAutoDetector.DetectBest(_settings)
            _settings = best.Settings
            grid.SelectedObject = _settings
            MessageBox.Show(Me, best.ToString(), Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
