' Designer-generated part of a form deriving from MyFrmStyle, declaring English and Arabic name
' and description boxes, a panel, a link label, a tax header combo box, and form-level state
' fields.
Imports MaxBootsrapWinForm
Imports System.Data.SqlClient
Imports GreenTechDatabaseManager
Imports System.Drawing
Imports GeneralClassLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class item_master_stationary
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in this class attach to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents txt_ar_name As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_en_description As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_ar_description As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_en_name As System.Windows.Forms.RichTextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents cmbTaxHeader As System.Windows.Forms.ComboBox

#Region "Variables"
    Dim Weight_Barcode_Length As Integer
    Private itemmastercodeformat As String
    Private defaultitemclass As String
    ''' <summary>
    ''' Kept at form level so one SqlTransaction can span several method calls.
    ''' </summary>
    Dim Items_Transactions As SqlTransaction
    Dim old_item_code As String
    Dim gname As String
    Dim gcode As String
    Private checkparent As Boolean
    Dim frmt As StringFormat

    ''' <summary>
    ''' Public, so code outside the form can read or assign this DataRow directly.
    ''' </summary>
    Public Selected_Item As DataRow
#End Region

End Class
