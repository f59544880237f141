' Edits one inventory item master record in a Windows form, giving new items the ExpiryItem type
' by default. The constructor picks or creates the model, Load reads the default tax header and
' then calls BindItemToUi to fill the controls, and btnSave_Click maps the controls back onto that
' same model and upserts it in one SQL transaction. The ItemMaster property is the shared state:
' some TextChanged handlers write into it as the user types, and the price list control is bound
' from it and rebuilt into it. Changing the item type combo passes the same model on to another
' editor, while delete runs through the repository in its own transaction after a rights check and
' a confirmation.
Imports LanriDex.CredentialGlobal
Imports LanriDex.LanriDex
Imports LanriDex.Inventory
Imports GreenTechDatabaseManager.GreenTechDataBaseConnection
Imports MaxBootstrapWinFormsControls
Imports System.Data.SqlClient
Imports System.IO

Public Class frmItemMasterExpireItems
    Inherits MyFrmStyle

    ''' <summary>
    ''' Starts True so that events raised while the controls are being filled are ignored, above all
    ''' the item type combo's SelectedIndexChanged. BindItemToUi and the Load handler both set it to
    ''' False once binding is finished.
    ''' </summary>
    Private _loading As Boolean = True
    Public Property ItemMaster As InventoryItemMasterModel
    ''' <summary>
    ''' Tax header id read from the "default_vat_mode" system parameter in Load. It is used only
    ''' when the item has no tax header of its own.
    ''' </summary>
    Public Property defultTaxHeader As Integer

    ''' <summary>
    ''' Set together with RequestedItemType just before the form closes to switch editors. A modal
    ''' caller can read both after it sees DialogResult.Retry.
    ''' </summary>
    Public Property ItemTypeChangeRequested As Boolean
    Public Property RequestedItemType As InventoryItemTypeModel

    ''' <summary>
    ''' A model passed in wins and itemCode is then ignored. Otherwise the code is looked up at the
    ''' default location. When the code is blank or no record is found, a new active model typed
    ''' ExpiryItem is built. If anything throws, an empty model is used so that later binding still
    ''' has an object.
    ''' </summary>
    Public Sub New(itemCode As String, Optional _ItemMaster As InventoryItemMasterModel = Nothing)
        InitializeComponent()
        Try
            ' Load by code via repository
            If IsNothing(_ItemMaster) Then
                If Not IsNothing(itemCode) AndAlso Not String.IsNullOrWhiteSpace(itemCode) Then
                    ItemMaster = InventoryItemRepository.FindItemByCode(itemCode, Code.Default_Location_Code)
                End If
                If ItemMaster Is Nothing Then
                    ItemMaster = New InventoryItemMasterModel()
                    With ItemMaster
                        .ItemType = InventoryItemTypes.GetByEnum(InventoryItemTypeEnum.ExpiryItem)
                        .Active = True
                    End With
                End If
            Else
                ItemMaster = _ItemMaster
            End If

            ' The code box starts read-only and becomes editable only when the user right check
            ' passes.
            txtItemCode.ReadOnly = True
            If Get_New_User_Right_System(510, usr_id, False, Nothing) Then
                txtItemCode.ReadOnly = False
            End If
        Catch ex As Exception
            Code.MsgBox("frmItemMasterExpireItems.New: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ItemMaster = New InventoryItemMasterModel
        End Try

    End Sub

    Private Sub frmItemMasterExpireItems_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' A missing parameter falls back to 0 through IsNull. This must run before
            ' BindItemToUi, which reads defultTaxHeader for items with TaxHeaderID 0.
            defultTaxHeader = CInt(mycon.IsNull(get_system_parameter_value("default_vat_mode"), 0))
            BindItemToUi()
        Catch ex As Exception
            Code.MsgBox("frmItemMasterExpireItems_Load: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            ' Give focus to item name
            txtName.Select()
            txtName.Focus()
            _loading = False
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a single tax header form. An open instance is reused and a new one is created and
    ''' shown only when none exists or the one found is disposed.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            ' If there is a perivious instance in open forms then bring it to front else show it
            Dim formInstance As Form = Nothing
            For Each frm As Form In Application.OpenForms
                If TypeOf frm Is frm_sys_tax_header Then
                    formInstance = frm
                    Exit For ' Found the open instance so exit the loop
                End If
            Next

            ' Check if the form instance is found; if not, create a new one
            If formInstance Is Nothing OrElse formInstance.IsDisposed Then
                formInstance = New frm_sys_tax_header()
                formInstance.Show()
            End If

            ' Set the form's window state to normal and bring it to the front
            formInstance.WindowState = FormWindowState.Normal
            formInstance.BringToFront()
            formInstance.Activate()
        Catch ex As Exception
            Code.MsgBox("LinkLabel2_LinkClicked: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Fills every control from ItemMaster. Null strings become empty text so that the boxes never
    ''' hold Nothing.
    ''' </summary>
    Private Sub BindItemToUi()
        Try
            ' The checkboxes are forced to two states here. btnSave_Click tests
            ' CheckState.Checked, so an indeterminate state would save as 0.
            chkActive.ThreeState = False
            chkActive.Checked = False
            chkOpenPrice.ThreeState = False
            chkOpenPrice.Checked = False
            If ItemMaster Is Nothing Then ItemMaster = New InventoryItemMasterModel
            txtItemCode.Text = If(ItemMaster.Code, String.Empty)
            txtName.Text = If(ItemMaster.ItemEnShortDescription, String.Empty)
            txtLongDescription.Text = If(ItemMaster.ItemEnLongDescription, String.Empty)
            TextBox1.Text = If(ItemMaster.NahraCode, String.Empty)
            ' A blank GroupA shows Default_Group_Code, and its name is then resolved for display.
            ' The model keeps the blank value until txt_group_code_TextChanged writes the
            ' displayed code into GroupA.
            txt_group_code.Text = If(String.IsNullOrWhiteSpace(ItemMaster.GroupA), Default_Group_Code, ItemMaster.GroupA)
            ' The name lookup returns the code itself when no name is found. For example, an
            ' unknown group "G01" shows "G01" in the name box.
            txt_group_name.Text = ResolveGroupName(txt_group_code.Text)
            txtSUpplierCode.Text = If(ItemMaster.MainSupplier, String.Empty)
            txtSupplierName.Text = ResolveSupplierName(ItemMaster.MainSupplier)
            txtOnHand.Text = ItemMaster.OnHand.ToString
            txtReorderLevel.Text = ItemMaster.ReOrderLevel.ToString

            chkActive.Checked = ItemMaster.Active
            chkOpenPrice.Checked = ItemMaster.OpenPrice
            ' The tax header list has to be loaded before SelectedValue is set, or the selection
            ' has nothing to match.
            Code.LoadTaxHeaders(cmbTaxHeader)
            ' For example, an item with TaxHeaderID 0 gets whatever defultTaxHeader held when Load
            ' ran.
            If ItemMaster.TaxHeaderID > 0 Then
                Me.cmbTaxHeader.SelectedValue = ItemMaster.TaxHeaderID
            Else
                cmbTaxHeader.SelectedValue = Me.defultTaxHeader
            End If
            itemPicture.Image = ItemMaster.ItemImage
            Me.UsrItemMasterPriceList1.BindPriceList(ItemMaster)
            ' Binding the combo raises SelectedIndexChanged, which is ignored because _loading is
            ' still True at this point.
            LoadItemTypesToCombo(Me.cmbItemTypes.ComboBox)
            ' Writes the bound model as JSON to the console output.
            Console.WriteLine(ItemMaster.ToJson(False))
            _loading = False
        Catch ex As Exception
            Code.MsgBox("BindItemToUi: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the raw InventoryItemTypeEnum values, so SelectedItem is compared against boxed enum
    ''' values. The current type's EnumValue is preselected, and ExpiryItem is used when there is no
    ''' model or no type.
    ''' </summary>
    Public Sub LoadItemTypesToCombo(cmb As ComboBox)
        If cmb Is Nothing Then Return

        Try
            ' Basic setup
            cmb.DropDownStyle = ComboBoxStyle.DropDownList

            ' Bind the enum list
            cmb.DataSource = [Enum].GetValues(GetType(InventoryItemTypeEnum))

            ' Pre-select the current item type if available
            If ItemMaster IsNot Nothing AndAlso ItemMaster.ItemType IsNot Nothing Then
                cmb.SelectedItem = ItemMaster.ItemType.EnumValue
            Else
                ' Default selection
                cmb.SelectedItem = InventoryItemTypeEnum.ExpiryItem
            End If

        Catch ex As Exception
            Code.MsgBox("Failed to load item types: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only after loading is over. It maps the chosen enum to its type model and does nothing
    ''' when that model cannot be found.
    ''' </summary>
    Private Sub cmbItemTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbItemTypes.SelectedIndexChanged
        Try
            If _loading Then Return
            If cmbItemTypes.SelectedItem Is Nothing Then Return

            ' Get the selected item type enum
            Dim selectedEnum As InventoryItemTypeEnum = CType(cmbItemTypes.SelectedItem, InventoryItemTypeEnum)
            Dim selectedItemType As InventoryItemTypeModel = InventoryItemTypes.GetByEnum(selectedEnum)
            If selectedItemType Is Nothing Then Return

            ' Prevent reload if the type hasn't actually changed
            Dim currentTypeCode As String = String.Empty
            If ItemMaster IsNot Nothing AndAlso ItemMaster.ItemType IsNot Nothing Then
                currentTypeCode = If(ItemMaster.ItemType.Code, String.Empty)
            End If
            ' Codes are compared ignoring case, so "ExpiryItem" against "expiryitem" counts as no
            ' change and nothing is reopened.
            If String.Equals(currentTypeCode, selectedItemType.Code, StringComparison.OrdinalIgnoreCase) Then
                Return
            End If

            ' Continue the current item edit into the selected item type editor
            ItemMaster.ItemType = selectedItemType
            ItemTypeChangeRequested = True
            RequestedItemType = selectedItemType

            ' A modal caller receives Retry and is expected to read RequestedItemType. In the
            ' modeless case the owner is captured before Close, and that owner or else the
            ' frmItemMaster name opens the editor for the new type with the same model.
            If Me.Modal Then
                Me.DialogResult = DialogResult.Retry
                Me.Close()
            Else
                Dim parentList = TryCast(Me.Owner, frmItemMaster)
                Me.Close()
                If parentList IsNot Nothing AndAlso Not parentList.IsDisposed Then
                    parentList.OpenItemTypeForm(selectedItemType, ItemMaster.Code, ItemMaster)
                Else
                    frmItemMaster.OpenItemTypeForm(selectedItemType, ItemMaster.Code, ItemMaster)
                End If
            End If

        Catch ex As Exception
            Code.MsgBox("Failed to handle item type selection: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the group name for a code. It returns an empty string for a blank code, and the code
    ''' itself when there is no open connection, no row, a DBNull name or an error. That way the
    ''' name box never stays empty for a non-blank code.
    ''' </summary>
    Private Function ResolveGroupName(groupCode As String) As String
        If String.IsNullOrWhiteSpace(groupCode) Then Return String.Empty
        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return groupCode
                Dim cmdText As String = "SELECT name FROM sc_groups WITH (NOLOCK) WHERE code=@code;"
                Using cmd As New SqlCommand(cmdText, cn)
                    cmd.CommandType = CommandType.Text
                    ' A CommandTimeout of 0 lets the query wait without a time limit. The code is
                    ' sent as a VarChar(50) parameter, not joined into the SQL text.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = groupCode
                    Dim result = cmd.ExecuteScalar()
                    If result Is Nothing OrElse IsDBNull(result) Then Return groupCode
                    Return CStr(result)
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("ResolveGroupName: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return groupCode
        End Try
    End Function

    ''' <summary>
    ''' Same contract as ResolveGroupName, run against the supplier party view. It returns empty for
    ''' a blank code and echoes the code itself when no name can be read.
    ''' </summary>
    Private Function ResolveSupplierName(suppCode As String) As String
        If String.IsNullOrWhiteSpace(suppCode) Then Return String.Empty
        Try
            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return suppCode
                Dim cmdText As String = "SELECT name FROM dbo.vw_supplier_party WITH (NOLOCK) WHERE code=@code;"
                Using cmd As New SqlCommand(cmdText, cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = suppCode
                    Dim result = cmd.ExecuteScalar()
                    If result Is Nothing OrElse IsDBNull(result) Then Return suppCode
                    Return CStr(result)
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("ResolveSupplierName: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return suppCode
        End Try
    End Function

    Private Sub closebutton_Click(sender As Object, e As EventArgs) Handles closebutton.Click
        Me.Close()

    End Sub

    Private Sub btnKeyBoard_Click(sender As Object, e As EventArgs) Handles btnKeyBoard.Click
        ShowKeyboard()

    End Sub

    Private Sub btn_Browse_Click(sender As Object, e As EventArgs) Handles btn_Browse.Click
        Try
            ' The dialog accepts only one existing file with the listed image extensions.
            ' Cancelling or getting an empty file name leaves the current picture unchanged.
            Using dlg As New OpenFileDialog()
                dlg.Title = "Select Image"
                dlg.Filter = "Image files (*.jpg; *.jpeg; *.jpe; *.jfif; *.png)|*.jpg;*.jpeg;*.jpe;*.jfif;*.png"
                dlg.CheckFileExists = True
                dlg.Multiselect = False
                If dlg.ShowDialog() <> DialogResult.OK Then Return
                If String.IsNullOrWhiteSpace(dlg.FileName) Then Return

                ' The image keeps its own copy of the file's bytes, as GDI+ reads its stream again
                ' when the picture is encoded on save; the file itself is not held open.
                Dim loadedImage As Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(dlg.FileName)))

                itemPicture.Image = loadedImage
            End Using
        Catch ex As Exception
            Code.MsgBox("btn_Browse_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the picture. Save then encodes whatever Image the picture box holds at that moment.
    ''' </summary>
    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles btn_reset.Click
        itemPicture.Image = Nothing
    End Sub

    ''' <summary>
    ''' Maps the controls onto ItemMaster before validating, so a save that stops on validation
    ''' still leaves the model holding the edited values. Only after the reorder level, name, group
    ''' and price list checks pass does it open a transaction and upsert.
    ''' </summary>
    Public Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If ItemMaster Is Nothing Then ItemMaster = New InventoryItemMasterModel

            ' Commit grids safely
            Me.Invalidate()
            ' EndEdit commits a cell still being edited in the price grid, so that
            ' BuildItemPriceList further down sees its value.
            UsrItemMasterPriceList1.dgPriceList.EndEdit()
            UsrItemMasterPriceList1.dgPriceList.Invalidate()

            ' Map UI -> model
            ItemMaster.Code = txtItemCode.Text.Trim
            ItemMaster.ItemEnShortDescription = txtName.Text.Trim
            ItemMaster.ItemEnLongDescription = txtLongDescription.Text.Trim
            ItemMaster.ItemArShortDescription = ItemMaster.ItemEnShortDescription  ' copy same text
            ItemMaster.ItemArLongDescription = ItemMaster.ItemEnLongDescription ' copy same text
            ItemMaster.NahraCode = TextBox1.Text.Trim
            ItemMaster.GroupA = txt_group_code.Text.Trim
            ItemMaster.MainSupplier = txtSUpplierCode.Text.Trim
            ' reorder level
            Dim reorderLevelTemp As Decimal
            ' TryParse uses the current culture. For example, "5" stores 5, while "abc" or an
            ' empty box shows the message and stops the save.
            If Not Decimal.TryParse(If(txtReorderLevel.Text, String.Empty).Trim, reorderLevelTemp) Then
                Code.MsgBox("Reorder level must be a valid number", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            ItemMaster.ReOrderLevel = reorderLevelTemp
            ' The tax header id is taken only when the combo's SelectedValue is numeric. With
            ' nothing selected, 0 is stored.
            If cmbTaxHeader.SelectedValue IsNot Nothing AndAlso IsNumeric(cmbTaxHeader.SelectedValue) Then
                ItemMaster.TaxHeaderID = CInt(cmbTaxHeader.SelectedValue)
            Else
                ItemMaster.TaxHeaderID = 0
            End If
            ' image -> IMG
            ItemMaster.Img = ImageToBase64(Me.itemPicture.Image, 90, 0, 0, False)
            ' An item still without a type at save time gets the "ExpiryItem" type by code.
            If ItemMaster.ItemType Is Nothing Then
                ItemMaster.ItemType = InventoryItemTypes.GetByCode("ExpiryItem")
            End If
            If ItemMaster.MinLevel = 0 Then ItemMaster.MinLevel = 0
            If ItemMaster.MaxLevel = 0 Then ItemMaster.MaxLevel = 0
            ItemMaster.Active = If(chkActive.CheckState = CheckState.Checked, 1, 0)
            ItemMaster.OpenPrice = If(chkOpenPrice.CheckState = CheckState.Checked, 1, 0)
            ' Every item saved from this form is marked saleable, whatever it held before.
            ItemMaster.Saleable = True


            ' Push grid -> model
            Dim prices = UsrItemMasterPriceList1.BuildItemPriceList()
            ItemMaster.PriceList = prices

            ' Validate minimal fields
            If String.IsNullOrWhiteSpace(ItemMaster.ItemEnShortDescription) Then
                Code.MsgBox("Item name is required", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If String.IsNullOrWhiteSpace(ItemMaster.GroupA) Then
                Code.MsgBox("Item category is required", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            If ItemMaster.PriceList.Count = 0 Then
                Code.MsgBox("Item price list is required", Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            ' Persist via repository
            Using cn As SqlConnection = Code.GetConnection(60)
                ' If no open connection is returned, the save ends here without a message.
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return
                Using tran = cn.BeginTransaction()
                    Try
                        ' Code.Branch_Code goes through NzHelpers.Nz with "01" as the fallback
                        ' value.
                        Dim branchCode As String = NzHelpers.Nz(Code.Branch_Code, "01")
                        InventoryItemRepository.UpsertItemCore(ItemMaster, cn, tran, branchCode)
                        tran.Commit()
                        Code.MsgBox("Item saved successfully", Nothing, Nothing, CType(536870912, MsgBoxStyle), MsgBoxStyle.OkOnly)
                        ' The caller sees OK only after the commit. The image export is started
                        ' once the form has been asked to close.
                        Me.DialogResult = DialogResult.OK
                        Me.Close()
                        MenuImages.StartExportFireAndForget(False, 100, 25, True)
                    Catch exTx As Exception
                        ' A failure inside Rollback is swallowed, so the message shown is always
                        ' the one from the original failure.
                        Try
                            tran.Rollback()
                        Catch
                        End Try
                        Code.MsgBox("Save item failed: " & exTx.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
                    End Try
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("btnSave_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' In the group picker, the selected tree node's Name holds the group code and its Text holds
    ''' the display name.
    ''' </summary>
    Private Sub btnCategory_Click(sender As Object, e As EventArgs) Handles btnCategory.Click
        Using s As New frm_select_item_group
            If s.ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_group_code.Text = s.TreeView1.SelectedNode.Name
                txt_group_name.Text = s.TreeView1.SelectedNode.Text
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Uses the same reuse-or-create pattern as the tax header link, for the supplier form.
    ''' </summary>
    Private Sub lblSuppliers_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSuppliers.LinkClicked
        Try
            Dim formInstance As Form = Nothing
            For Each frm As Form In Application.OpenForms
                If TypeOf frm Is supp Then
                    formInstance = frm
                    Exit For
                End If
            Next

            If formInstance Is Nothing OrElse formInstance.IsDisposed Then
                formInstance = New supp
                formInstance.Show()
            End If

            formInstance.WindowState = FormWindowState.Normal
            formInstance.BringToFront()
            formInstance.Activate()
        Catch ex As Exception
            Code.MsgBox("lblSuppliers_LinkClicked: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Works in back-office mode. After OK it copies the current row's "code" and "name" cells, and
    ''' an empty grid or no current row leaves the boxes as they were.
    ''' </summary>
    Private Sub btnFindSupplier_Click(sender As Object, e As EventArgs) Handles btnFindSupplier.Click
        Try
            Using dlg As New Supp_List_Help
                dlg.Backoffice_mode = True
                If dlg.ShowDialog = DialogResult.OK Then
                    If dlg.DataGridView1 Is Nothing OrElse dlg.DataGridView1.CurrentRow Is Nothing Then Exit Sub
                    Dim suppCode As String = dlg.DataGridView1.CurrentRow.Cells("code").Value.ToString
                    Dim suppName As String = dlg.DataGridView1.CurrentRow.Cells("name").Value.ToString
                    txtSUpplierCode.Text = suppCode
                    txtSupplierName.Text = suppName
                End If
            End Using
        Catch ex As Exception
            Code.MsgBox("Open Supplier List: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Validated fires once focus leaves the box and validation succeeds. A blank code clears the
    ''' name without a database call.
    ''' </summary>
    Private Sub txt_group_code_Validated(sender As Object, e As EventArgs) Handles txt_group_code.Validated
        Try
            Dim groupCode As String = txt_group_code.Text.Trim
            If groupCode = "" Then
                txt_group_name.Text = ""
                Exit Sub
            End If
            txt_group_name.Text = ResolveGroupName(groupCode)
        Catch ex As Exception
            Code.MsgBox("txt_group_code_Validated: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Works like the group handler. A blank supplier code clears the name, and any other code is
    ''' resolved through ResolveSupplierName.
    ''' </summary>
    Private Sub txtSUpplierCode_Validated(sender As Object, e As EventArgs) Handles txtSUpplierCode.Validated
        Try
            Dim suppCode As String = txtSUpplierCode.Text.Trim
            If suppCode = "" Then
                txtSupplierName.Text = ""
                Exit Sub
            End If
            txtSupplierName.Text = ResolveSupplierName(suppCode)
        Catch ex As Exception
            Code.MsgBox("txtSUpplierCode_Validated: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub btn_reset_Click(sender As Object, e As EventArgs)
        itemPicture.Image = Nothing

    End Sub

    ''' <summary>
    ''' The preview dialog is given the same Image object the form shows, not a copy made here.
    ''' </summary>
    Private Sub itemPicture_Click(sender As Object, e As EventArgs) Handles itemPicture.Click
        Using f As New frm_preveiw_image
            f.PictureBox1.Image = itemPicture.Image
            f.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' The link opens the same preview as clicking the picture.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        itemPicture_Click(sender, New EventArgs())
    End Sub

    ''' <summary>
    ''' These handlers write the untrimmed text into the model on each keystroke. btnSave_Click
    ''' later writes the trimmed values over them.
    ''' </summary>
    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged
        ItemMaster.ItemEnShortDescription = txtName.Text
    End Sub

    Private Sub txtLongDescription_TextChanged(sender As Object, e As EventArgs) Handles txtLongDescription.TextChanged
        ItemMaster.ItemEnLongDescription = txtLongDescription.Text
    End Sub

    Private Sub txt_group_code_TextChanged(sender As Object, e As EventArgs) Handles txt_group_code.TextChanged
        ItemMaster.GroupA = txt_group_code.Text
    End Sub

    ''' <summary>
    ''' Needs a code, the permanent-delete right and a Yes confirmation. The repository decides
    ''' whether references block the delete. The transaction is committed only on
    ''' DeleteItemStatus.Success; any other status rolls back and shows that status with its message.
    ''' </summary>
    Private Sub btnDeleteItemMaster_Click(sender As Object, e As EventArgs) Handles btnDeleteItemMaster.Click
        Try
            If ItemMaster Is Nothing OrElse String.IsNullOrWhiteSpace(ItemMaster.Code) Then Return

            If Not HasPermanentDeleteRight() Then
                Code.MsgBox("You do not have permission to permanently delete item master records.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            If Code.MsgBox("Delete item '" & ItemMaster.Code & "'? This is allowed only when no inventory, sales, purchase, package, or stock history references exist.", Nothing, Nothing, MsgBoxStyle.YesNo, MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
                Return
            End If

            Using cn As SqlConnection = Code.GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return
                ' The delete uses a ReadCommitted transaction on one command. Delete_Item receives
                ' that command, so its work stays inside the transaction.
                Using tx = cn.BeginTransaction(IsolationLevel.ReadCommitted)
                    Using cmd As SqlCommand = cn.CreateCommand()
                        cmd.Transaction = tx
                        cmd.CommandTimeout = 0
                        ' Starts empty and is shown after the status name when the delete does not
                        ' succeed.
                        Dim errMessage As String = Nothing
                        Dim result = InventoryItemRepository.Delete_Item(cmd, ItemMaster.Code, errMessage)
                        If result = InventoryItemRepository.DeleteItemStatus.Success Then
                            tx.Commit()
                            Code.MsgBox("Item deleted successfully.", Nothing, Nothing, MsgBoxStyle.Information, MsgBoxStyle.OkOnly)
                            ' After a delete the form closes with Cancel, not OK, so a caller
                            ' checking for OK does not treat it as a save.
                            Me.DialogResult = DialogResult.Cancel
                            Me.Close()
                        Else
                            Try
                                tx.Rollback()
                            Catch
                            End Try
                            Code.MsgBox("Delete failed (" & result.ToString & "). " & errMessage, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("btnDeleteItemMaster_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the permanent-delete right, with False as the fallback for a null value. Any exception
    ''' also returns False, so an error denies the delete.
    ''' </summary>
    Private Function HasPermanentDeleteRight() As Boolean
        Try
            Return CBool(mycon.IsNull(GetRights(Rights.allow_delete_item_master_Permanently, True), False))
        Catch
            Return False
        End Try
    End Function

End Class
