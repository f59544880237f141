' The Cust form's partial code loads customer or supplier groups into cmb_group, opens group
' editors, import dialogs, an account picker and a card-reader dialog, and exports customers to
' Excel. Most handlers branch on _supplierMode, so the same form serves customers and suppliers.
' Both group loaders read a master table, put a "None" row with a null code first, and rebind
' cmb_group. btn_add_group opens the editor that matches the mode and then reloads through
' LoadPartyGroups. The supp subclass is the same form, switched to supplier mode when it is
' constructed.
Imports System.Data.SqlClient
Imports LanriDex
Imports System.IO
Imports MaxPlusZatcaCore
Imports BH.CIO.Smartcard.Data
Imports SolviLorConnections


Partial Public Class Cust
    Inherits PrisaVex.MyFrmStyle

    ''' <summary>
    ''' Fills cmb_group from customer_group_master, sorted by English name, and always shows en_name
    ''' whatever the language. If GetConnection returns Nothing, the method exits without a message
    ''' and the combo keeps its previous binding.
    ''' </summary>
    Public Sub Load_customer_groups()
        Try
            Using conn = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Using cmd As New SqlClient.SqlCommand("SELECT code, en_name, ar_name FROM customer_group_master  ORDER BY en_name;", conn)
                    ' A CommandTimeout of 0 lets the query run with no time limit.
                    cmd.CommandTimeout = 0
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable("customer_group_master")
                        da.Fill(dt)

                        ' The placeholder row goes in at index 0 with a DBNull code so the user
                        ' can choose no group. Selecting index 0 afterwards means SelectedValue is
                        ' DBNull straight after loading.
                        Dim r As DataRow = dt.NewRow()
                        r("code") = DBNull.Value
                        r("en_name") = "None"
                        r("ar_name") = ""
                        dt.Rows.InsertAt(r, 0)

                        ' Clearing DataSource first means the new DisplayMember and ValueMember
                        ' are in place before the new table is bound, so the control binds only
                        ' once, against the new table.
                        cmb_group.DataSource = Nothing
                        cmb_group.DisplayMember = "en_name"
                        cmb_group.ValueMember = "code"
                        cmb_group.DataSource = dt
                        cmb_group.SelectedIndex = 0
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Connection, query and binding errors are shown in a critical message box and not
            ' rethrown, so the caller carries on with whatever binding the combo was left in.
            MsgBox("Load_customer_groups: " + ex.Message, MsgBoxStyle.Critical, "Load_customer_groups")
        End Try
    End Sub

    Public Sub Load_supplier_groups()
        Try
            Using conn = GetConnection(60)
                If conn Is Nothing Then Exit Sub

                Using cmd As New SqlClient.SqlCommand("SELECT code, en_name, ar_name FROM supplier_group_master  ORDER BY en_name;", conn)
                    cmd.CommandTimeout = 0
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        Dim dt As New DataTable("supplier_group_master")
                        da.Fill(dt)

                        Dim r As DataRow = dt.NewRow()
                        r("code") = DBNull.Value
                        r("en_name") = "None"
                        r("ar_name") = ""
                        dt.Rows.InsertAt(r, 0)

                        cmb_group.DataSource = Nothing
                        ' The display column follows Selected_language: Arabic shows ar_name, and
                        ' any other language shows en_name. In Arabic the "None" row therefore
                        ' appears blank, because its ar_name is "".
                        cmb_group.DisplayMember = If(Selected_language = LanriDex.LanriDex.Language.arabic, "ar_name", "en_name")
                        cmb_group.ValueMember = "code"
                        cmb_group.DataSource = dt
                        cmb_group.SelectedIndex = 0
                    End Using
                End Using
            End Using
        Catch ex As Exception
            MsgBox("Load_supplier_groups: " + ex.Message, MsgBoxStyle.Critical, "Load_supplier_groups")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the supplier or customer group editor modally, depending on the mode. The groups are
    ''' reloaded after the dialog closes, whatever its result, so newly added groups appear in
    ''' cmb_group.
    ''' </summary>
    Private Sub btn_add_group_Click(sender As Object, e As EventArgs) Handles btn_add_group.Click
        If _supplierMode Then
            ' Only show supplier group window
            Dim fb As New frm_supplier_group
            fb.ShowDialog()
        'supplier mode
        Else
            Dim fb As New frm_customer_group
            fb.ShowDialog()
        'mode default for customer
        End If
        LoadPartyGroups()
    End Sub

    ''' <summary>
    ''' In supplier mode this opens the supplier importer. Otherwise it opens the customer importer
    ''' set to the Retail import type.
    ''' </summary>
    Private Sub RetailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RetailToolStripMenuItem.Click
        If _supplierMode Then
            Dim fb As New frm_imports_supplier
            fb.ShowDialog()
        Else
            Dim fb As New frm_imports_customer
            fb.ImportType = frm_imports_customer._ImportType_.Retail
            fb.ShowDialog()


        End If
    End Sub

    ''' <summary>
    ''' Always opens the customer importer with the subscription-package type, even in supplier
    ''' mode.
    ''' </summary>
    Private Sub SubscriptionDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SubscriptionDataToolStripMenuItem.Click
        Dim fb As New frm_imports_customer
        fb.ImportType = frm_imports_customer._ImportType_.Subscription_Packages
        fb.ShowDialog()
    End Sub

    Private Sub txt_code_TextChanged(sender As Object, e As EventArgs) Handles txt_code.TextChanged
        ' The code is compared with the cached cash-party code for the current mode. For example,
        ' if txt_code holds exactly the cash customer code in customer mode, Button10 is disabled,
        ' and any other text enables it. The address delete state is then refreshed.
        Dim nextCode As String = If(_supplierMode, GetCashSupplierCodeCached(), GetCashCustomerCodeCached())
        If txt_code.Text <> nextCode Then
            Button10.Enabled = True
        Else
            Button10.Enabled = False
        End If
        UpdateAddressDeleteState()
    End Sub

    ''' <summary>
    ''' The account picker runs in selection mode. On OK, the chosen account's name and reference
    ''' are copied, and the reference is kept in both Tag and Text of txt_acc_ref.
    ''' </summary>
    Private Sub btn_account_Click(sender As Object, e As EventArgs) Handles btn_account.Click
        Try
            Using fb As New frm_account_master()
                fb.SelectionMode = True
                If fb.ShowDialog() = DialogResult.OK Then
                    ' Use the strongly typed object
                    If fb.SelectedAccount IsNot Nothing Then
                        txt_acc_name.Text = fb.SelectedAccount.AccName
                        txt_acc_ref.Tag = fb.SelectedAccount.AccRef
                        txt_acc_ref.Text = fb.SelectedAccount.AccRef
                    Else
                        MsgBox("No account selected.", , , MsgBoxStyle.Exclamation)
                    End If
                End If
            End Using
        Catch ex As Exception
            MsgBox("Failed to select account: " & ex.Message, , , MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Copies the card-reader results into the form. The code is copied only while txt_code is
    ''' editable, so an existing record's code is not overwritten.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim fb As New frm_cpr_reader
        If fb.ShowDialog = DialogResult.OK Then
            If txt_code.ReadOnly = False Then txt_code.Text = fb.txt_code.Text
            txtCrno.Text = fb.txt_id.Text
            txt_name.Text = fb.txt_name.Text
            cmb_gender.Text = fb.cmb_gender.Text
            Dim value As String = fb.txt_mobile1.Text
            txt_mobile1.Text = value.Trim
            txt_mobile2.Clear()
            ' One mobile value may carry two numbers separated by "|". For example, "0501 | 0502"
            ' gives txt_mobile1 "0501" and txt_mobile2 "0502". Without a pipe, the whole trimmed
            ' value goes to txt_mobile1 and txt_mobile2 stays cleared. Any parts after the second
            ' are ignored.
            If Not String.IsNullOrWhiteSpace(value) AndAlso value.Contains("|") Then
                Dim parts = value.Split("|"c)
                txt_mobile1.Text = parts(0).Trim()
                If parts.Length > 1 Then
                    txt_mobile2.Text = parts(1).Trim()
                Else
                    txt_mobile2.Clear()
                End If
            End If
            dt_date_of_birth.Value = fb.dt_date_of_birth.Value
            PictureBox3.Image = fb.PictureBox3.Image
        End If

    End Sub
    ''' <summary>
    ''' Asks for an .xlsx path, runs the customer query and passes the result table to
    ''' ExportDataTableToExcel_OpenXml. Cancelling the dialog or leaving the file name blank ends
    ''' the handler before the database is touched.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        Try

            Using fb As New SaveFileDialog()
                fb.Filter = "Excel File|*.xlsx"
                fb.Title = "Save an Excel File"
                fb.AddExtension = True
                fb.OverwritePrompt = True
                fb.CheckPathExists = True

                If fb.ShowDialog() <> DialogResult.OK Then Exit Sub
                If String.IsNullOrWhiteSpace(fb.FileName) Then Exit Sub

                Using conn = GetConnection(60)
                    If conn Is Nothing Then Exit Sub

                    ' The LEFT JOIN keeps customers whose acc_ref matches no account, and ISNULL
                    ' reports a balance of 0 for them.
                    Using cmd As New SqlClient.SqlCommand("SELECT cm.CODE,
        cm.NAME,
        cm.MOBILE,
        cm.acc_ref,
        cm.cust_points,
        cm.vat_ref,
        ISNULL(am.balance,0) AS balance
FROM cust_master AS cm 
LEFT JOIN acc_master AS am 
  ON am.acc_code = cm.acc_ref;", conn)
                        cmd.CommandTimeout = 0

                        Using da As New SqlClient.SqlDataAdapter(cmd)
                            Dim ds As New DataSet


                            ' The table is named customer_export, so the exporter receives a table
                            ' by that name.
                            ds.Tables.Add("customer_export")
                            da.Fill(ds.Tables("customer_export"))

                            If Not ExportDataTableToExcel_OpenXml(ds.Tables("customer_export"), fb.FileName) Then
                                MsgBox("Export failed", MsgBoxStyle.Critical, "ToolStripButton1_Click_1")
                                Exit Sub
                            End If

                        End Using
                    End Using

                End Using

                ' Shown only when the exporter succeeded; if the connection is Nothing or the
                ' export failed the handler exits before this.
                MsgBox("Export process completed successfully", MsgBoxStyle.Information, "ToolStripButton1_Click_1")
            End Using

        Catch ex As Exception
            MsgBox("ToolStripButton1_Click_1: " + ex.Message, MsgBoxStyle.Critical, "ToolStripButton1_Click_1")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the customer importer in customer-address mode, whatever the current mode.
    ''' </summary>
    Private Sub btnimportcustomeraddress_Click(sender As Object, e As EventArgs) Handles btnimportcustomeraddress.Click
        Dim fb As New frm_imports_customer
        fb.ImportType = frm_imports_customer._ImportType_.CustomerAddress
        fb.ShowDialog()
    End Sub

End Class


''' <summary>
''' A Cust form that starts in supplier mode, so the mode-dependent handlers above take their
''' supplier branches.
''' </summary>
Public Class supp
    Inherits Cust

    Public Sub New()
        ' The base constructor builds the form first, and then OpenSupplierMode is called with an
        ' empty argument to switch the mode.
        MyBase.New()
        ' Call the base class's method to initialize supplier mode
        OpenSupplierMode("")
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        ' Load_From_Another is set only when the form is shown as a dialog. It is set before the
        ' base OnShown raises the Shown event, so Shown handlers already see the flag.
        If Me.Modal Then
            Load_From_Another = True
        End If
        MyBase.OnShown(e)
    End Sub

End Class
