' Lets one form edit either customers or suppliers, fills its lookup combo boxes from the database
' when it loads, and switches captions and control availability to match the mode.
' OpenSupplierMode can be called before or after the form loads. Before Load, the requested code
' waits in _pendingSupplierCode until Cust_Load has bound the lookups. After Load, _formLoaded is
' True and the code is used at once. The cash customer and cash supplier codes are read from
' system parameters once per form instance and cached. Lookup loaders catch their own exceptions
' and show a message box instead of letting them propagate.
Imports System.Net.Mail
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Reflection
Imports System.Drawing.Printing

Partial Public Class Cust
    Inherits MyFrmStyle

    ''' <summary>
    ''' Cust_Load reads these two flags: when Load_From_Another is False, clearall always runs; when
    ''' it is True, clearall runs only if Load_From_Another_Clear is also True.
    ''' </summary>
    Public Property Load_From_Another As Boolean = False
    Public Property Load_From_Another_Clear As Boolean = False
    Public Property dst_cust As DataSet
    Dim dset As New DataSet
    ''' <summary>
    ''' Set to True only by OpenSupplierMode in this code and never set back to False here.
    ''' </summary>
    Private _supplierMode As Boolean = False
    ''' <summary>
    ''' Holds a code requested before the form loaded; Cust_Load or OpenSupplierMode passes it to
    ''' Load_Customer_Data and then empties it so it is used only once.
    ''' </summary>
    Private _pendingSupplierCode As String = String.Empty
    ''' <summary>
    ''' Each Loaded flag separates "not read yet" from "read and empty", so an empty or failed
    ''' parameter lookup is not queried again.
    ''' </summary>
    Private _cashCustomerCodeLoaded As Boolean = False
    Private _cashCustomerCode As String = String.Empty
    Private _cashSupplierCodeLoaded As Boolean = False
    Private _cashSupplierCode As String = String.Empty
    ''' <summary>
    ''' Set only at the end of Cust_Load, after the lookup combos are filled.
    ''' </summary>
    Private _formLoaded As Boolean = False
    Private _responsiveLayoutApplied As Boolean = False
    Private ReadOnly _addressValidationNormalColors As New Dictionary(Of Control, Color)()
    Private _bindingAddr As Boolean = False

    Public Sub New()
        InitializeComponent()
        ApplyDesignerResponsiveLayout()
    End Sub

    Public ReadOnly Property SupplierMode As Boolean
        Get
            Return _supplierMode
        End Get
    End Property

    Public Sub OpenSupplierMode(Optional supplierCode As String = "")
        _supplierMode = True
        ' If() turns Nothing into an empty string before Trim, so Nothing and "   " both mean no
        ' specific supplier.
        _pendingSupplierCode = If(supplierCode, String.Empty).Trim()
        ' Runs even before Load so the captions switch at once; Cust_Load applies the rules again
        ' later.
        ApplyPartyModeUiRules()

        ' Before Load nothing else happens here; the code stays pending until Cust_Load picks it
        ' up.
        If _formLoaded Then
            LoadPartyGroups()
            If _pendingSupplierCode <> "" Then
                Load_Customer_Data(_pendingSupplierCode)
                _pendingSupplierCode = String.Empty
            Else
                clearall()
            End If
        End If
    End Sub

    Public Sub Find_Supplier(suppcode As String)
        OpenSupplierMode(suppcode)
    End Sub

    Public Sub load_accounts()
        Try
            ' If the customer lookup throws, the catch runs and Supplier_GL is not read at all.
            Customer_GL = mycon.IsNull(get_system_parameter_value("Customer_Acc_ref"), "").ToString
            Supplier_GL = mycon.IsNull(get_system_parameter_value("Supplier_Acc_ref"), "").ToString
        Catch ex As Exception
            MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Public Sub load_loyality_master()
        Try
            Using con = GetConnection(60)
                If con Is Nothing Then Return

                Dim ds As New DataSet()
                ' CommandTimeout 0 means ADO.NET waits with no time limit.
                Using cmd As New SqlClient.SqlCommand("SELECT loyalty_code, name FROM loyalty_master  ORDER BY name;", con)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using adp As New SqlClient.SqlDataAdapter(cmd)
                        adp.Fill(ds, "loyalty_master")
                    End Using
                End Using

                ' Makes sure the table and both columns exist, so inserting the "None" row below
                ' cannot fail for lack of schema.
                If Not ds.Tables.Contains("loyalty_master") Then
                    Dim empty As New DataTable("loyalty_master")
                    empty.Columns.Add("loyalty_code", GetType(Object))
                    empty.Columns.Add("name", GetType(String))
                    ds.Tables.Add(empty)
                End If

                Dim dt As DataTable = ds.Tables("loyalty_master")
                If Not dt.Columns.Contains("loyalty_code") Then dt.Columns.Add("loyalty_code", GetType(Object))
                If Not dt.Columns.Contains("name") Then dt.Columns.Add("name", GetType(String))

                Dim noneRow As DataRow = dt.NewRow()
                noneRow("loyalty_code") = DBNull.Value
                noneRow("name") = "None"
                dt.Rows.InsertAt(noneRow, 0)

                cmb_loyalty.DataSource = dt
                cmb_loyalty.DisplayMember = "name"
                cmb_loyalty.ValueMember = "loyalty_code"

                If dt.Rows.Count > 0 Then cmb_loyalty.SelectedValue = DBNull.Value
            End Using

        Catch ex As Exception
            MsgBox("load_loyality_master: " & ex.Message, MsgBoxStyle.Critical, "load_loyality_master", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub


    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Caches per form instance; an exception stores an empty string but still sets the flag, so a
    ''' failed read is not retried.
    ''' </summary>
    Private Function GetCashCustomerCodeCached() As String
        If Not _cashCustomerCodeLoaded Then
            Try
                _cashCustomerCode = mycon.IsNull(get_system_parameter_value("CASH_CUS"), "").ToString
            Catch
                _cashCustomerCode = String.Empty
            End Try
            _cashCustomerCodeLoaded = True
        End If

        Return _cashCustomerCode
    End Function

    Private Function GetCashSupplierCodeCached() As String
        If Not _cashSupplierCodeLoaded Then
            Try
                _cashSupplierCode = mycon.IsNull(get_system_parameter_value("CASH_Supp"), "").ToString
            Catch
                _cashSupplierCode = String.Empty
            End Try
            _cashSupplierCodeLoaded = True
        End If

        Return _cashSupplierCode
    End Function

    Public Sub load_price_list()
        Try
            Using dcon = GetConnection(60)
                If dcon Is Nothing Then Return

                Dim ds As New DataSet()

                ' Three result sets come back in one round trip, and the TableMappings rename the
                ' default Table, Table1 and Table2 to the names checked below.
                Using cmd As New SqlClient.SqlCommand _
                ("
SELECT price_code, name FROM so_sales  ORDER BY price_code;
SELECT code, descr FROM nl_PayTerm  ORDER BY code;
SELECT code, name FROM curr_master  ORDER BY code;",
              dcon)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0

                    Using adp As New SqlClient.SqlDataAdapter(cmd)
                        adp.TableMappings.Add("Table", "price_list")
                        adp.TableMappings.Add("Table1", "pay_terms")
                        adp.TableMappings.Add("Table2", "currencies")
                        adp.Fill(ds)
                    End Using
                End Using


                If ds.Tables.Contains("price_list") Then
                    cmb_price_list.DataSource = ds.Tables("price_list")
                    cmb_price_list.DisplayMember = "name"
                    cmb_price_list.ValueMember = "price_code"
                    If ds.Tables("price_list").Rows.Count > 0 Then
                        ' The first row is selected only if assigning Default_Price_List_code
                        ' throws an exception.
                        Try : cmb_price_list.SelectedValue = Default_Price_List_code : Catch : cmb_price_list.SelectedIndex = 0 : End Try
                    End If
                End If

                If ds.Tables.Contains("pay_terms") Then
                    cmb_payertms.DataSource = ds.Tables("pay_terms")
                    cmb_payertms.DisplayMember = "descr"
                    cmb_payertms.ValueMember = "code"
                    If ds.Tables("pay_terms").Rows.Count > 0 Then cmb_payertms.SelectedIndex = 0
                End If

                If ds.Tables.Contains("currencies") Then
                    cmb_currency.DataSource = ds.Tables("currencies")
                    cmb_currency.DisplayMember = "name"
                    cmb_currency.ValueMember = "code"
                    If ds.Tables("currencies").Rows.Count > 0 Then cmb_currency.SelectedIndex = 0
                End If

            End Using

        Catch ex As Exception
            MsgBox("load_price_list: " & ex.Message, MsgBoxStyle.Critical, "load_price_list", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Cust_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Bound before ApplyCustomerFormUiRules, so the supplier branch of ApplyPartyModeUiRules
        ' finds a DataSource and can select the supplier party type.
        cmbPartyType.DataSource = PartyTypes.GetAll()

        If Selected_language = LanriDex.LanriDex.Language.Arabic Then
            cmbPartyType.DisplayMember = "ArabicName"
        Else
            cmbPartyType.DisplayMember = "EnglishName"
        End If

        cmbPartyType.ValueMember = "Value"
        ApplyCustomerFormUiRules()

        ' Shades the VAT and CR fields light green only when the default country is the Saudi
        ' code.
        If DefaultCountryCode = SaudiCountryCode Then

            txtVatRef.BackColor = Color.FromArgb(192, 255, 192)
            txtCrno.BackColor = Color.FromArgb(192, 255, 192)
        End If

        ' All lookups are bound before _formLoaded is set, and before any clear or record load, so
        ' a loaded record has filled combos to select into.
        LoadCountries()
        load_price_list()
        load_accounts()
        load_loyality_master()
        LoadPartyGroups()

        If GetRights(Rights.alllow_change_user_accounts, False) Then
            btn_account.Enabled = True
        Else
            btn_account.Enabled = False
        End If

        _formLoaded = True
        ' Applied again after the lookups so a mode set before Load is shown on the fully built
        ' form.
        ApplyPartyModeUiRules()

        ' Example: Load_From_Another True with Load_From_Another_Clear False skips both clears, so
        ' values the caller placed on the form stay.
        If Load_From_Another_Clear AndAlso Load_From_Another Then clearall()
        If Load_From_Another = False Then clearall()

        ' Runs after clearall so the clear cannot wipe the pending supplier record.
        If _supplierMode AndAlso _pendingSupplierCode <> "" Then
            Load_Customer_Data(_pendingSupplierCode)
            _pendingSupplierCode = String.Empty
        End If

    End Sub

    Private Sub ApplyCustomerFormUiRules()
        Try
            MinimumSize = New Size(1100, 700)

            TabControl1.Multiline = False

            ' Gives the listed group boxes the same dark text color and an 8-pixel padding.
            For Each ctrl As Control In New Control() {GroupBox1, GroupBox2, GroupBox3, gp_main_address, gp_sub_tab}
                ctrl.ForeColor = Color.FromArgb(31, 41, 55)
                ctrl.Padding = New Padding(8)
            Next

            gp_main_address.Text = "Address Details"
            gp_sub_tab.Text = "Saved Addresses"
            GroupBox1.Text = "Customer Details"
            GroupBox2.Text = "Payment Information"


            ConfigureAddressDeleteIconButton()
            ConfigureResponsiveCustomerLayout()
            ApplyAddressLabelRules()
            FormatAddressGrid()
            UpdateAddressDeleteState()

            ' Mode rules come last so their captions replace the customer captions set just above
            ' when the form is in supplier mode.
            ApplyPartyModeUiRules()

        Catch ex As Exception
            MsgBox("ApplyCustomerFormUiRules: " & ex.Message, MsgBoxStyle.Critical, "ApplyCustomerFormUiRules", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Text and also, through reflection, a writable Title property if the control's type has
    ''' one; reflection errors are swallowed so a plain control just keeps its Text.
    ''' </summary>
    Private Sub SetCardCaption(card As Control, caption As String)
        If card Is Nothing Then Return
        card.Text = caption

        Try

            Dim prop = card.GetType().GetProperty("Title")
            If prop IsNot Nothing AndAlso prop.CanWrite Then prop.SetValue(card, caption, Nothing)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The empty Catch means a failure partway stops the remaining caption and visibility changes
    ''' without any message.
    ''' </summary>
    Private Sub ApplyPartyModeUiRules()
        Try
            If _supplierMode Then
                Text = "Party Master(Supplier)"
                SetCardCaption(GroupBox1, "Supplier Details")
                SetCardCaption(GroupBox2, "Supplier Payment Information")
                SetCardCaption(GroupBox3, "Supplier Image")

                lbl_cust_id.Text = "Supplier ID"
                Label2.Text = "Supplier Name"
                lbl_account.Text = "Payable Account"
                Label19.Text = "Supplier Group"
                Button1.Enabled = False
                RetailToolStripMenuItem.Text = "Supplier"
                SubscriptionDataToolStripMenuItem.Visible = False
                btnimportcustomeraddress.Visible = False
                ' Guarded because OpenSupplierMode can run before Cust_Load binds the party-type
                ' list, when there is nothing to select.
                If cmbPartyType.DataSource IsNot Nothing Then
                    cmbPartyType.SelectedValue = PartyTypes.Supplier.Value
                End If
            Else
                ' The customer branch restores captions and enabled controls but leaves the
                ' party-type selection as it is.
                Text = "Party Master(Customer / Supplier)"
                SetCardCaption(GroupBox1, "Customer Details")
                SetCardCaption(GroupBox2, "Payment Information")
                SetCardCaption(GroupBox3, "Customer Image")

                lbl_cust_id.Text = "Customer ID"
                Label2.Text = "Customer Name"
                lbl_account.Text = "Account"
                Label19.Text = "Group"
                Button1.Enabled = True
                RetailToolStripMenuItem.Text = "Retail"
                SubscriptionDataToolStripMenuItem.Visible = True
                btnimportcustomeraddress.Visible = True
            End If
        Catch
        End Try
    End Sub

End Class
