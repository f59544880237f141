' Holds the designer-managed side of this form: it releases the designer component container on
' disposal, declares the controls wired with WithEvents, fixes string names for tables, modes and
' discount-value kinds, and keeps flags and a reference number for rule-control setup and editor
' state.
Imports System.ComponentModel
Imports GreenTechDatabaseManager
Imports MaxBootstrapWinFormsControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_promotion_setup
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes base disposal run even if disposing the container throws.
        Try
            ' The container is released only on explicit disposal, not during finalization, and
            ' only when it exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chk_exclude_promoted_items As System.Windows.Forms.CheckBox
    Friend WithEvents detailGridCard As MaxBootstrapWinFormsControls.usrBsGridCard
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Panel1 As MaxBootstrapWinFormsControls.usrBsActionBar
    Friend WithEvents Button2 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents btn_apply_to_all As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents ToolTip1 As ToolTip

    ''' <summary>
    ''' Keeping these names as constants keeps every comparison on one spelling.
    ''' </summary>
    Private Const HeaderTableName As String = "header"
    Private Const DetailsTableName As String = "details"
    Private Const ModeSalesPrice As String = "Sales_Price"
    Private Const ModeQty As String = "Qty"
    Private Const ModeAmountDiscountPercentage As String = "Amount_Discount_Percentage"
    Private Const ModeItemQtyPoints As String = "Item_Qty_Points"
    Private Const DiscountValuePercentage As String = "Percentage"
    Private Const DiscountValueFixedAmount As String = "Fixed_Amount"
    Private Const UnitNameColumnName As String = "unit_name"

    ''' <summary>
    ''' These start as False, False and 0, the Visual Basic defaults.
    ''' </summary>
    Private _promotionRuleControlsConfigured As Boolean
    Private _editorMode As Boolean
    Private _editorDocRef As Integer
End Class
