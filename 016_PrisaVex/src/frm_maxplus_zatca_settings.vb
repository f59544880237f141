' Declares the state of a settings form: the controls and fields its logic shares, plus fixed
' defaults, timeouts and confirmation texts. The controls cover an artifact path with browse,
' validate, reset, open, preview and archive buttons; save, refresh and close actions; a status
' strip; device identity and secret fields; and timing labels. Each control is declared
' WithEvents, so handlers in other parts of this partial class can bind to them through Handles
' clauses.
Imports System.Linq
Imports System.Net.NetworkInformation
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports GreenTech.Intergration
Imports MaxPlusZatca.Data
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_maxplus_zatca_settings
    Inherits MyFrmStyle

    ''' <summary>
    ''' Declared Private, unlike the Friend controls below, so other classes in the assembly cannot
    ''' reach this container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend access lets any code in the same assembly reach these controls, not only this form.
    ''' </summary>
    Friend WithEvents artifactPageLayout As Windows.Forms.TableLayoutPanel
    Friend WithEvents _txtArtifactPath As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents artifactPathActions As Windows.Forms.FlowLayoutPanel
    Friend WithEvents _btnArtifactBrowse As Windows.Forms.Button
    Friend WithEvents _btnArtifactValidate As Windows.Forms.Button
    Friend WithEvents _btnArtifactResetDefault As Windows.Forms.Button
    Friend WithEvents _btnArtifactOpen As Windows.Forms.Button
    Friend WithEvents artifactArchiveActions As Windows.Forms.FlowLayoutPanel
    Friend WithEvents _btnArtifactPreviewExisting As Windows.Forms.Button
    Friend WithEvents _btnArtifactArchiveExisting As Windows.Forms.Button
    Friend WithEvents _lblArtifactStatus As Windows.Forms.Label
    Friend WithEvents actionsPanel As Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnSave As Windows.Forms.Button
    Friend WithEvents btnRefresh As Windows.Forms.Button
    Friend WithEvents btnClose As Windows.Forms.Button
    Friend WithEvents statusStrip As Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As Windows.Forms.ToolStripStatusLabel
    Friend WithEvents compatibilityPanel As Windows.Forms.Panel
    Friend WithEvents txtSourceToken As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtCommonName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtRegisteredAddress As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtOrganizationUnitName As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtEgsUnitUuid As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents txtSecret As MaxBootstrapWinFormsControls.usrBsTextField
    Friend WithEvents btnResetDevice As Windows.Forms.Button
    Friend WithEvents lblPoll As Windows.Forms.Label
    Friend WithEvents lblBatch As Windows.Forms.Label
    Friend WithEvents lblRetryCount As Windows.Forms.Label
    Friend WithEvents lblRetryDelay As Windows.Forms.Label
    Friend WithEvents lblTimeout As Windows.Forms.Label

    ''' <summary>
    ''' Held as a constant, so this address is fixed when compiled and cannot be changed at run
    ''' time.
    ''' </summary>
    Private Const FatooraPortalUrl As String = "https://fatoora.zatca.gov.sa/"
    Private Const DefaultProfileName As String = "Max Desktop Solution ZATCA"
    Private Const DefaultEgsManufacturer As String = "MaxPlus"
    Private Const DefaultEgsModelVersion As String = "POS2026"
    ''' <summary>
    ''' Because this is a Const set to True, any branch that tests it always takes the same path; to
    ''' change how device identity is handled, edit this value.
    ''' </summary>
    Private Const UseHashedDeviceIdentity As Boolean = True
    Private Const DeviceIdentityHashLength As Integer = 32
    ''' <summary>
    ''' 300 seconds is 5 minutes, while the production value below, 900 seconds, is 15 minutes,
    ''' three times as long.
    ''' </summary>
    Private Const SaveAndRegisterTimeoutSeconds As Integer = 300
    Private Const ProductionSaveAndRegisterTimeoutSeconds As Integer = 900
    ''' <summary>
    ''' Keeping the wording here puts it in one place; the delete text says that both remote and
    ''' local deletion are attempted even if one of them fails.
    ''' </summary>
    Private Const DeleteDeviceConfirmationMessage As String = "Delete this device in Max Plus Platform and delete the local ZATCA profile from this database? The app will try both actions even if one side fails. Pending invoice history is preserved."
    Private Const ResetDeviceConfirmationMessage As String = "Reset this device in Max Plus Platform? This revokes active API clients/certificates, removes stored standalone credentials for this device, and clears the local encrypted client secret. Pending invoice history is preserved."

    ''' <summary>
    ''' ReadOnly, so it can be assigned only where it is declared or in a constructor, and it then
    ''' stays the same object for the form's lifetime.
    ''' </summary>
    Private ReadOnly _repository As MaxPlusZatcaRepository
    ''' <summary>
    ''' As an Integer field, it holds 0 until it is assigned.
    ''' </summary>
    Private _currentProfileId As Integer
    ''' <summary>
    ''' Not declared WithEvents, so its events cannot be bound with Handles clauses.
    ''' </summary>
    Private _artifactToolTip As System.Windows.Forms.ToolTip

End Class
