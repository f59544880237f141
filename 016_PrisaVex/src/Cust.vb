' Declares the controls of a form built on MyFrmStyle as Friend WithEvents fields: two usrBsCard
' panels, text boxes with their labels, combo boxes, buttons, a picture box, a tooltip and a menu
' item. It also keeps two private string fields and fixed values for an address table name, an
' add-new address id of -1, a country code, and lengths of 5, 10 and 15.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Cust
    Inherits MyFrmStyle

    ''' <summary>
    ''' Holds non-visual components; disposing this container disposes every component that was
    ''' added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to this field, and assigning a new control to the field
    ''' moves those handlers onto it.
    ''' </summary>
    Friend WithEvents GroupBox1 As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents Label10 As Label
    Friend WithEvents txt_desgnation As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents txt_remark As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txt_email As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txt_fax As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txt_mobile1 As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txt_phone1 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents txt_contact As TextBox
    Friend WithEvents txt_name As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents lbl_cust_id As Label
    Friend WithEvents gp_main_address As MaxBootstrapWinFormsControls.usrBsCard
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents lblAddress As Label
    Friend WithEvents cmbAddress As ComboBox
    Friend WithEvents cmbCity As ComboBox
    Friend WithEvents cmbCountry As ComboBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Road As Label
    Friend WithEvents txtRoad As TextBox
    Friend WithEvents txtBlock As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents txtBuilding As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents txtFlat As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents txtaddressNote As TextBox
    Friend WithEvents Label30 As Label
    Friend WithEvents txtAddressName As TextBox
    Friend WithEvents lblGoogle As Label
    Friend WithEvents txtGoogle As TextBox
    Friend WithEvents lblAddressPostalCode As Label
    Friend WithEvents txtAddressPostalCode As TextBox
    Friend WithEvents cmbPartyType As ComboBox
    Friend WithEvents lblPartyType As Label
    Friend WithEvents lblCrHint As Label
    Friend WithEvents lblVatHint As Label
    Friend WithEvents btnimportcustomeraddress As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnDeleteAddress As Button
    Friend WithEvents btnCityMaster As Button

    ''' <summary>
    ''' Private per-form string state; each starts as Nothing until assigned.
    ''' </summary>
    Private Customer_GL As String
    Private Supplier_GL As String

    ''' <summary>
    ''' As Private Const values, these are inlined at compile time and visible only inside this
    ''' class.
    ''' </summary>
    Private Const AddressTableName As String = "address"
    Private Const AddNewAddressId As Integer = -1
    Private Const SaudiCountryCode As String = "SA"
    Private Const PostalCodeMaxLength As Integer = 5

    ' KSA e-invoicing validation lengths.
    '   CR  = Commercial Registration  -> 10 digits
    '   VAT = VAT No                   -> 15 digits
    Private Const CR_MAX_LEN As Integer = 10
    Private Const VAT_MAX_LEN As Integer = 15


End Class
