' Declares part of a Windows form that derives from MyFrmStyle: it holds the form's layout panels,
' inputs, grid, radio buttons and toolbar buttons as event-bound fields, along with a few private
' state fields. The constructor calls InitializeComponent, and the Dispose override releases the
' component container before handing off to the base form.
Imports System.Data.SqlClient
Imports System.Net.Http
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GreenTechConnections.Connections
Imports LanriDex.Global
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Parameters
    Inherits MyFrmStyle

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose, not during finalization. The
        ' Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both the disposing and finalizer paths, so the base form always gets to release
        ' its own resources.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls with Handles clauses, and reassigning a
    ''' field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents MainLayout As TableLayoutPanel
    Friend WithEvents DetailsLayout As TableLayoutPanel
    Friend WithEvents ValueLayout As TableLayoutPanel
    Friend WithEvents ValueActionsPanel As FlowLayoutPanel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt_param_code As TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label

    Friend WithEvents cmb_values As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents HeaderTitleLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents HeaderSubtitleLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Button10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents closebutton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents RadioButton7 As System.Windows.Forms.RadioButton
    Friend WithEvents pnl_close_day As System.Windows.Forms.Panel
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnl_item As System.Windows.Forms.Panel
    Friend WithEvents txt_item_name As System.Windows.Forms.TextBox
    Friend WithEvents btn_find_item As System.Windows.Forms.Button
    Friend WithEvents btn_sms_configuration As System.Windows.Forms.Button
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton
    Friend WithEvents btn_find_acc As System.Windows.Forms.Button
    Friend WithEvents btn_medical_signature_import As System.Windows.Forms.Button
    Friend WithEvents btn_medical_signature_test As System.Windows.Forms.Button
    Friend WithEvents lbl_medical_signature_client_status As System.Windows.Forms.Label
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As ToolTip

    ''' <summary>
    ''' These Boolean flags start as False, and nothing in this class sets them.
    ''' </summary>
    Private medicalSignatureTestRunning As Boolean
    Private change As Boolean
    Private isLoadingSelectedParameter As Boolean

    ''' <summary>
    ''' Dim at class level makes this field private. It starts as "POS" before any other code runs.
    ''' </summary>
    Dim Selected_mode As String = "POS"
    Dim UFLAG As Boolean



    Dim check As Boolean
    Dim sql As String

    ''' <summary>
    ''' trn starts at 0, and dst_parameters and db start as Nothing, so any code reading them must
    ''' run after they are assigned.
    ''' </summary>
    Private trn As Integer
    Private dst_parameters As DataSet
    Private db As BindingSource

    ''' <summary>
    ''' Calls InitializeComponent first, so the control fields are set before any other constructor
    ''' logic touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
