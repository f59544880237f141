' Declares the designer half of a user control: disposal of its component container, a shared
' tick-count seed, fields for an item insight drawer and compact totals layout, and the item,
' adjustment and copy events it raises.
Imports System.ComponentModel
Imports LanriDex
Imports LanriDex.BillTransaction

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class UsrDocumentTransactions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class dispose even if disposing the component container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Masking with Integer.MaxValue clears the sign bit, since TickCount turns negative after
    ''' about 24.9 days of uptime; for example -5 And Integer.MaxValue gives 2147483643, so the seed
    ''' is never negative.
    ''' </summary>
    Private Shared _trnSeed As Integer = Environment.TickCount And Integer.MaxValue

    Private _itemInsightHost As TableLayoutPanel
    Private _itemInsightDrawer As Panel
    Private _itemInsightTab As Button
    Private _itemInsightTitle As Label
    Private _itemInsightSubTitle As Label
    Private _itemInsightFlow As FlowLayoutPanel
    Private _itemInsightWarning As Label
    Private _btnItemInsightHistory As Button
    Private _btnItemInsightCard As Button
    Private _btnItemInsightClose As Button
    ''' <summary>
    ''' Nullable, so besides True and False it can also be Nothing.
    ''' </summary>
    Private _summaryTotalsCompact As Boolean?
    Private Const CompactTotalsBreakpoint As Integer = 1100
    Private Const CompactTotalsPanelHeight As Integer = 104
    Private Const ItemInsightTabMinimumHostWidth As Integer = 900
    Private Const ItemInsightCollapsedTabWidth As Single = 42F

    Private _selectedPriceList As String

    Public Event ItemAdded As ItemAddedEventHandler
    Public Event ItemRemoved As ItemRemovedEventHandler
    Public Event ItemValueChanged As ItemValueChangedEventHandler
    Public Event ItemTaxHeaderChanged As ItemTaxHeaderChangedEventHandler

    Public Event DocumentAdjustmentsRequested As DocumentAdjustmentsRequestedEventHandler
    Private _searchTimer As System.Windows.Forms.Timer
    Private _itemEditor As TextBox

    Public Event Copy_Finished As Copy_FinishedEventHandler

End Class
