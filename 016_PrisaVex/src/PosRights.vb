' Half of a designer-generated form, inheriting MyFrmStyle, that holds the form's checkboxes and
' tab pages as fields plus one group box field. Every checkbox and tab page is declared Friend
' WithEvents, so event handlers can bind to them, while the group box is a plain private field.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PosRights
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Friend makes each control reachable from elsewhere in the assembly, and WithEvents moves any
    ''' Handles-bound handlers when a field is assigned a new control.
    ''' </summary>
    Friend WithEvents chk_expired_item_alert As System.Windows.Forms.CheckBox
    Friend WithEvents chk_allow_edit_jewelery_items As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents chk_see_other_emp_job As System.Windows.Forms.CheckBox
    Friend WithEvents chk_delete_manpower_order As System.Windows.Forms.CheckBox
    Friend WithEvents chk_delete_laborator_order As System.Windows.Forms.CheckBox
    Friend WithEvents chk_delete_laborator_operation As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents chk_alllow_change_user_accounts As System.Windows.Forms.CheckBox
    Friend WithEvents chk_delete_double_entery_manual As System.Windows.Forms.CheckBox
    Friend WithEvents chk_allow_edit_all_double_entery As System.Windows.Forms.CheckBox
    Friend WithEvents chk_allow_change_item_history_cost As System.Windows.Forms.CheckBox
    Friend WithEvents chk_cancel_bill As System.Windows.Forms.CheckBox
    Friend WithEvents chk_allow_change_dc As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage9 As TabPage
    Friend WithEvents chk_501 As CheckBox
    Friend WithEvents chk_502 As CheckBox
    Friend WithEvents TabPage10 As TabPage
    Friend WithEvents chk_503 As CheckBox
    Friend WithEvents chk_504 As CheckBox
    Friend WithEvents chk_505 As CheckBox
    Friend WithEvents chk_506 As CheckBox
    Friend WithEvents chk_507 As CheckBox
    Friend WithEvents chk_508 As CheckBox
    Friend WithEvents chk_509 As CheckBox
    Friend WithEvents chk_510 As CheckBox
#End Region

    ''' <summary>
    ''' This field is declared outside the designer region and without WithEvents, so Handles
    ''' clauses cannot bind to its events.
    ''' </summary>
    Private _businessIncubatorGroup As GroupBox
End Class
