''' <summary>
''' Supplies the wording for Setup Wizard screens, keyed by the lowercased runtime type name of each
''' form. ForForm builds a SetupWizardScreenContent with title, subtitle, stage label, lead text,
''' two button captions and an icon key, and falls back to a generic screen for unknown or null
''' forms. ApplyKnownControlText overwrites captions of named child controls on some of those forms,
''' searching the whole control tree, and skips names it cannot find. Both members depend only on
''' the form's class name, so renaming a form class drops its text.
''' </summary>
Public Class SetupWizardScreenContent
    Public Property ScreenTitle As String
    Public Property ScreenSubtitle As String
    Public Property StageText As String
    Public Property LeadText As String
    Public Property PrimaryActionText As String
    Public Property SecondaryActionText As String
    ''' <summary>
    ''' A short key shared across screens, e.g. frm_server and frm_upgrade_process both yield "sql".
    ''' </summary>
    Public Property IconKind As String
End Class

Public Module SetupWizardContent

    ''' <summary>
    ''' ProductTagline also serves as the subtitle of the fallback screen.
    ''' </summary>
    Public Const ProductName As String = "ZENDETIX ERP"
    Public Const ProductShortName As String = "ZENDETIX"
    Public Const ProductTagline As String = "Smart Solutions. Maximum Impact."

    Public Function ForForm(target As Form) As SetupWizardScreenContent
        ' A null form produces an empty key and so reaches Case Else; lowercasing with the
        ' invariant culture makes the match ignore case in the class name.
        Select Case If(target Is Nothing, String.Empty, target.GetType().Name).ToLowerInvariant()
            Case "frm_welcome"
                Return Screen("Welcome", "Choose the setup path for this workstation.", "STEP 1 OF 6", "Install, configure, and prepare ZENDETIX ERP for your business.", "Next", "Cancel", "welcome")
            Case "frm_install_requerment"
                ' Welcome and requirements both report step 1, so the stage label is not a running
                ' count of screens.
                Return Screen("Requirements", "Install the required runtime components.", "STEP 1 OF 6", "Setup is preparing the components required before database and file deployment.", "Continue", "Cancel", "requirements")
            Case "frm_agreement"
                Return Screen("License Agreement", "Review the service and usage agreement.", "STEP 2 OF 6", "By selecting Next, you confirm that you accept the agreement.", "Next", "Back", "license")
            Case "frm_company_configuration"
                Return Screen("Business Profile", "Set the first company and administrator defaults.", "STEP 3 OF 6", String.Empty, "Next", "Back", "company")
            Case "frm_server"
                Return Screen("SQL Server Connection", "Connect to an existing database or prepare a new one.", "STEP 4 OF 6", String.Empty, "Next", "Back", "sql")
            Case "frm_create_files"
                Return Screen("Application Files", "Choose where the ERP files and shortcuts will be installed.", "STEP 5 OF 6", String.Empty, "Install", "Back", "files")
            Case "frm_apply_wizard"
                Return Screen("Database Setup", "Create the database and apply the bundled package baseline.", "STEP 6 OF 6", String.Empty, "Next", "Back", "install")
            Case "frm_finish"
                Return Screen("Setup Complete", "The workstation is ready to launch.", "FINISH", "ZENDETIX ERP was installed successfully.", "Close", String.Empty, "success")
            Case "frm_upgrade"
                Return Screen("Upgrade Center", "Install, upgrade, or remove this workstation.", "UPGRADE", "Choose how Setup Wizard should update this installation.", "Next", "Cancel", "upgrade")
            Case "frm_upgrade_process"
                Return Screen("Upgrade Connection", "Verify the SQL Server database before running packages.", "UPGRADE", String.Empty, "Next", "Back", "sql")
            Case "frm_upgrade_wizard"
                ' An empty primary text is given to screens that have no forward action, such as
                ' upgrade execution and saved connections.
                Return Screen("Upgrade Execution", "Review and run pending database upgrade packages.", "UPGRADE", String.Empty, String.Empty, "Back", "upgrade")
            Case "frm_choose_connection"
                Return Screen("Saved Connections", "Choose, add, edit, or remove a saved database connection.", "CONNECTIONS", String.Empty, String.Empty, "Cancel", "connection")
            Case "frmaddnewconnection"
                Return Screen("Connection Details", "Save a reusable database connection profile.", "CONNECTION", String.Empty, "Save", "Cancel", "connection")
            Case "frmloadservers"
                ' Loading servers has neither button caption, only a lead message.
                Return Screen("Loading Servers", "Searching for SQL Server instances on the network.", "DISCOVERY", "Searching for available SQL Server instances...", String.Empty, String.Empty, "service")
            Case "frmserviceprogress"
                Return Screen("Service Setup", "Installing and verifying required background services.", "SERVICES", "Starting service installation...", String.Empty, "Cancel", "service")
            ' Any unlisted form, e.g. one named frm_other, gets the generic "Setup" title with the
            ' tagline and "setup" icon.
            Case Else
                Return Screen("Setup", ProductTagline, "SETUP", String.Empty, String.Empty, String.Empty, "setup")
        End Select
    End Function

    ''' <summary>
    ''' Lookup walks the form's live Controls collection, so captions only change once the controls
    ''' exist; forms not listed are left untouched.
    ''' </summary>
    Public Sub ApplyKnownControlText(target As Form)
        If target Is Nothing Then Return

        Select Case target.GetType().Name.ToLowerInvariant()
            Case "frm_welcome"
                ' The same control name means different things per form: GroupBox3 becomes
                ' "Installation type" here but "Setup action" on the upgrade form.
                SetText(target, "GroupBox3", "Installation type")
                SetText(target, "GroupBox2", "Required components")
                SetText(target, "rd_server", "Server installation")
                SetText(target, "rd_client", "Client workstation")
            Case "frm_upgrade"
                SetText(target, "GroupBox3", "Setup action")
                SetText(target, "rdupgrade", "Upgrade existing installation")
                SetText(target, "rdinstallnew", "Install as a new workstation")
                SetText(target, "rdremove", "Remove installation files")
            Case "frm_server"
                SetText(target, "grp_new_database", "Database")
                SetText(target, "grp_users", "SQL login")
                SetText(target, "LinkLabel1", "Install SQL Server")
            Case "frm_upgrade_process"
                SetText(target, "grp_users", "SQL login")
                SetText(target, "GroupBox2", "Database connection")
            Case "frm_choose_connection"
                SetText(target, "chk_add", "Add")
                SetText(target, "chk_edit", "Edit")
                SetText(target, "chk_remove", "Remove")
            Case "frmaddnewconnection"
                SetText(target, "Button1", "Use default login")
                SetText(target, "Button2", "Refresh")
                SetText(target, "Button3", "Find network servers")
                SetText(target, "Button4", "Save")
                SetText(target, "Button5", "Cancel")
            Case "frm_install_requerment"
                SetText(target, "Label1", "Installing selected requirements. Please wait until setup finishes this step.")
        End Select
    End Sub

    ''' <summary>
    ''' Arguments map positionally onto the seven properties, so swapping two strings in a call
    ''' silently swaps the texts.
    ''' </summary>
    Private Function Screen(title As String, subtitle As String, stage As String, lead As String, primary As String, secondary As String, iconKind As String) As SetupWizardScreenContent
        Return New SetupWizardScreenContent With {
            .ScreenTitle = title,
            .ScreenSubtitle = subtitle,
            .StageText = stage,
            .LeadText = lead,
            .PrimaryActionText = primary,
            .SecondaryActionText = secondary,
            .IconKind = iconKind
        }
    End Function

    ''' <summary>
    ''' A name that matches no control is ignored without error.
    ''' </summary>
    Private Sub SetText(parent As Control, controlName As String, text As String)
        Dim found = FindControl(parent, controlName)
        If found IsNot Nothing Then found.Text = text
    End Sub

    ''' <summary>
    ''' Depth-first search that checks each child, then that child's whole subtree, before moving to
    ''' the next sibling, comparing names ordinally without case. So if the first child's nested
    ''' panel holds "Label1" and a later top-level sibling is also "Label1", the nested one is
    ''' returned.
    ''' </summary>
    Private Function FindControl(parent As Control, controlName As String) As Control
        If parent Is Nothing Then Return Nothing

        For Each child As Control In parent.Controls
            If String.Equals(child.Name, controlName, StringComparison.OrdinalIgnoreCase) Then
                Return child
            End If

            Dim nested = FindControl(child, controlName)
            If nested IsNot Nothing Then Return nested
        Next

        ' The parent itself is never compared, only its descendants.
        Return Nothing
    End Function

End Module
