' Declares an employee master form derived from MyFrmStyle, with WithEvents input controls and
' private state shared across the class: two DataSets, a SqlTransaction, and integer selection
' fields.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEmployeeMstr
    Inherits PrisaVex.MyFrmStyle

    'Required by the Windows Form Designer

    Friend WithEvents chk_transfer_salary As CheckBox
    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents Label23 As Label
    Friend WithEvents txt_allo_descr As TextBox
    Friend WithEvents txt_allo_amt As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents chk_doc_active As CheckBox
    Friend WithEvents dt_doc_alert_date As DateTimePicker
    Friend WithEvents Label25 As Label
    Friend WithEvents cmb_acc_ref As ComboBox
    Friend WithEvents Label27 As Label

    Dim salary_gl As String
    Dim change As Boolean

    Dim dst_master As DataSet
    Dim dst_employee As DataSet

    ''' <summary>
    ''' Declared without New, so it stays Nothing until a transaction is assigned.
    ''' </summary>
    Dim Employee_Transactions As SqlClient.SqlTransaction
    Dim LangTrn As Integer
    ''' <summary>
    ''' These selection fields start at 0 until assigned.
    ''' </summary>
    Dim Selected_Dependant_trn As Integer
    Dim Selected_Qualification_Trn As Integer
    Dim Selected_Experiance_Trn As Integer
    Dim Selected_Document_Trn As Integer
    Dim Selected_Language_Trn As Integer
    Dim Selectd_Allow_Trn As Integer

End Class
