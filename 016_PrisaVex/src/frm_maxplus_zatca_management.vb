' Provides the designer disposal override and the shared state of a management form: constants for
' a log source, a Windows service name, direct-submit limits and a status filter label, plus a
' repository, Boolean flags, a cancellation token source and cached status objects.
Imports System.Diagnostics
Imports System.Threading
Imports System.ServiceProcess
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatca.Core
Imports MaxPlusZatca.Data
Imports PrisaVex.MaxPlusZatca
Imports PrisaVex.SharedFunctions
Imports LanriDex.LanguageManager

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_maxplus_zatca_management
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes base-class disposal run even when disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call, where disposing is True;
            ' the Nothing check covers a form whose designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Const LogSource As String = "PrisaVex.frm_maxplus_zatca_management"
    Private Const ZatcaServiceName As String = "ObroVex"
    Private Const DirectSubmitWarningThreshold As Integer = 1
    Private Const DirectSubmitHardLimit As Integer = 50
    Private Const NeedsProcessingStatusFilterText As String = "Not successful / not submitted"

    ''' <summary>
    ''' Being ReadOnly, the repository can be assigned only in this declaration or a constructor.
    ''' </summary>
    Private ReadOnly _repository As MaxPlusZatcaRepository
    Private _totalRows As Integer
    Private _isBusy As Boolean
    Private _isLoadingProfiles As Boolean
    Private _isBindingOutbox As Boolean
    Private _currentProfileId As Integer
    Private _sortAscending As Boolean
    Private _isInitializing As Boolean
    Private _operationCts As CancellationTokenSource
    Private _pendingFilterRefresh As Boolean
    Private _dateDropDownOpen As Boolean
    Private _activeComboFilter As ComboBox
    Private _comboSelectionPending As Boolean
    Private _dateSelectionPending As Boolean
    Private _deviceStatusSnapshot As DataTable
    Private _autoProcessingLeaseStatus As AutoProcessingLeaseStatus
    Private _autoSubmitCancellationSummary As AutoSubmitCancellationSummary
End Class
