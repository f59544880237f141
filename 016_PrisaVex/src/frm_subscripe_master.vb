' Declares the designer-side fields and shared state of a partial form class derived from
' MyFrmStyle. It holds WithEvents control references, whose events other parts of the class can
' handle with Handles clauses, plus datasets, a SQL transaction and flags that those parts share.
' No logic runs here; every member is only a declaration.
Imports System.Data.SqlClient
Imports MaxPrint
Imports GreenTechGeneralClass
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frm_subscripe_master
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets any method in this class bind to these controls' events through
    ''' Handles clauses, and reassigning a field moves those bindings to the new control.
    ''' </summary>
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btn_pinding As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents dg_packages As System.Windows.Forms.DataGridView
    Friend WithEvents cmb_delivery_method As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents cmb_day_address As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_delivery_note As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents chk_aplly_to_all As System.Windows.Forms.CheckBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents cmb_comments As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents btn_first As System.Windows.Forms.Button
    Friend WithEvents btn_last As System.Windows.Forms.Button
    Friend WithEvents btn_next As System.Windows.Forms.Button
    Friend WithEvents btn_prev As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents btn_subscrip_history As System.Windows.Forms.Button
    Friend WithEvents cmb_doc_status As System.Windows.Forms.ComboBox
    Friend WithEvents btn_multi_menu As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_edit_customer As LinkLabel
    Friend WithEvents lbl_add_new As LinkLabel
    Friend WithEvents btn_copy_to_new As ToolStripButton

#Region "Class Variables"
    ''' <summary>
    ''' Auto-implemented properties; the Boolean ones start False and the object ones start Nothing
    ''' until other code assigns them.
    ''' </summary>
    Property doc_type As String
    Dim _Current_Day_Grid As DataGridView
    Property IsClear As Boolean
    Dim dst_package As DataSet
    ''' <summary>
    ''' Held at class level so one SqlTransaction can span several methods; it stays Nothing until a
    ''' transaction is begun and assigned here.
    ''' </summary>
    Dim Items_Transactions As SqlClient.SqlTransaction
    Property dst_doc As DataSet
    Property Loaded As Boolean

#End Region

End Class
