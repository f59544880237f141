' Runs the sign-in window: it mounts and styles the credential inputs, draws rounded owner-painted
' buttons, and clips the borderless window to a rounded region that can be dragged from its
' surfaces. An on-screen keypad types into whichever login input last had focus, which it finds
' through a window handle stored by the GotFocus handler. On load, visual setup runs on the UI
' thread, while a registry write and the online splash start in the background without being
' awaited. The login button validates the active mode's fields and looks the user up by ID and
' password or by card ID. On a match it stores the user globals, reloads rights, writes a log
' entry and the station version, and closes with DialogResult OK. A separate button writes the
' connection context to a temporary JSON file and starts an external updater with it.
Imports System
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography.X509Certificates
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.IO
Imports System.Web.Script.Serialization
Imports System.Windows.Forms.Design
Imports System.Net
Imports System.Threading.Tasks
Imports System.Collections.Generic

''' <summary>
''' Sign-in form. It closes with DialogResult.OK after a successful lookup and with
''' DialogResult.Cancel from the cancel button, so a caller using ShowDialog can branch on the
''' result.
''' </summary>
Public Class login : Inherits MyFrmStyle
    Enum Login_Mode
        Login = 0
        Safe_Mode = 1
        Change_User = 2
    End Enum
    Public Mode As Login_Mode
    Dim checkvalid As Boolean
    ''' <summary>
    ''' Colours and geometry for one owner-drawn button. ConfigurePaintButton stores an instance in
    ''' _paintButtonStyles, and LoginPaintButton_Paint reads it back on every repaint.
    ''' </summary>
    Private Class LoginPaintButtonStyle
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property BorderColor As Color
        Public Property HoverBackColor As Color
        Public Property PressedBackColor As Color
        Public Property Radius As Integer
        Public Property IconSize As Integer
    End Class
    Dim pth As GraphicsPath
    ''' <summary>
    ''' Re-entrancy guard: Enter in any input and a click both reach Button1_Click, so this flag
    ''' stops a second lookup from starting while one is still awaiting the database. The Finally
    ''' block clears it.
    ''' </summary>
    Private _loginInProgress As Boolean
    ''' <summary>
    ''' Created in Load and cancelled and disposed in OnFormClosed, so the splash initialisation
    ''' stops once the window is gone.
    ''' </summary>
    Private _onlineSplashCts As CancellationTokenSource 'Online Sync
    ''' <summary>
    ''' Per-button paint state: the style dictionary is keyed by button, the hover set is filled by
    ''' MouseEnter, and the pressed set is filled by a left MouseDown; LoginPaintButton_Paint reads
    ''' all three.
    ''' </summary>
    Private ReadOnly _paintButtonStyles As New Dictionary(Of Button, LoginPaintButtonStyle)()
    Private ReadOnly _paintButtonHover As New HashSet(Of Button)()
    Private ReadOnly _paintButtonPressed As New HashSet(Of Button)()
    ''' <summary>
    ''' Drag state. The screen cursor position and the form location are recorded once at
    ''' mouse-down, and each move is measured against them rather than added up event by event, so
    ''' rounding never makes the window drift from the pointer.
    ''' </summary>
    Private _loginDragActive As Boolean
    Private _loginDragStartCursor As Point
    Private _loginDragStartLocation As Point
    ''' <summary>
    ''' Win32 edit-control message that shows grey placeholder text while the box is empty.
    ''' </summary>
    Private Const EM_SETCUEBANNER As Integer = &H1501
    ''' <summary>
    ''' Rounded outline of the whole window, shared by the window Region and the border drawn in
    ''' OnPaint. It is disposed before every rebuild and when the form closes.
    ''' </summary>
    Public Property Rect As GraphicsPath
    ''' <summary>
    ''' The lParam is declared as a Unicode string so the cue text is marshalled as a wide string,
    ''' which the cue-banner message expects.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As String) As IntPtr
    End Function
    ''' <summary>
    ''' Shared palette read by every styling method below, so one change here recolours the whole
    ''' window.
    ''' </summary>
    Private Shared ReadOnly LoginBackgroundColor As Color = Color.FromArgb(242, 246, 250)
    Private Shared ReadOnly LoginSurfaceColor As Color = Color.White
    Private Shared ReadOnly LoginPrimaryColor As Color = Color.FromArgb(15, 123, 143)
    Private Shared ReadOnly LoginPrimaryHoverColor As Color = Color.FromArgb(12, 102, 119)
    Private Shared ReadOnly LoginTextColor As Color = Color.FromArgb(15, 23, 42)
    Private Shared ReadOnly LoginMutedTextColor As Color = Color.FromArgb(100, 116, 139)
    Private Shared ReadOnly LoginBorderColor As Color = Color.FromArgb(203, 213, 225)
    Private Shared ReadOnly LoginSoftSurfaceColor As Color = Color.FromArgb(248, 250, 252)
    Private Shared ReadOnly LoginDangerColor As Color = Color.FromArgb(185, 28, 28)
    Private Shared ReadOnly LoginDisabledTextColor As Color = Color.FromArgb(148, 163, 184)
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Central error box. It walks the exception's stack frames from the throw point outward and
    ''' reports the first frame that has file and line information, which exists only when debug
    ''' symbols are available. The caller's name arrives through CallerMemberName unless one is
    ''' passed explicitly. A null exception shows nothing, and the method is Shared so the Shared
    ''' helpers below can use it.
    ''' </summary>
    Private Shared Sub ShowDetailedError(ByVal ex As Exception, ByVal title As String, Optional ByVal fallbackMessage As String = Nothing, <CallerMemberName> Optional ByVal memberName As String = Nothing)
        'One place for login errors so messages stay consistent.
        If ex Is Nothing Then Return

        Dim fileName As String = "N/A"
        Dim lineNumber As Integer = 0

        ' Reading frame details can fail, so this block swallows its own errors and the original
        ' error is still reported with "N/A" for file and line.
        Try
            Dim stack As New StackTrace(ex, True)
            Dim frames As StackFrame() = stack.GetFrames()
            If frames IsNot Nothing Then
                For Each frame As StackFrame In frames
                    If frame.GetFileLineNumber() > 0 Then
                        lineNumber = frame.GetFileLineNumber()
                        fileName = frame.GetFileName()
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try

        ' With fallback "Login failed" and an exception message of "Timeout expired", the first
        ' line reads "Login failed: Timeout expired"; without a fallback it is just the exception
        ' message.
        Dim message As String = If(String.IsNullOrWhiteSpace(fallbackMessage), ex.Message, fallbackMessage & ": " & ex.Message)
        Dim detailText As String = message & Environment.NewLine &
                                   "Method: " & memberName & Environment.NewLine &
                                   "Line: " & If(lineNumber > 0, lineNumber.ToString(), "N/A") & Environment.NewLine &
                                   "File: " & fileName
        Code.MsgBox(detailText, title, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
    End Sub

    ''' <summary>
    ''' Runs every time the window is activated. In card mode the user ID panel is hidden, so
    ''' CanFocus is false, FocusLoginField returns False and focus stays where it was.
    ''' </summary>
    Private Sub login_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        'Keeps the focus on the login input.
        Try
            FocusLoginField(txt_id)
        Catch ex As Exception
            ShowDetailedError(ex, "Login Activated")
        End Try
    End Sub

    ''' <summary>
    ''' Every container and label in the list starts a drag. For the field controls, mouse events
    ''' over the inner TextBox go to that TextBox, so only the field's border area drags the window
    ''' and text can still be selected.
    ''' </summary>
    Private Sub ConfigureLoginDragSurfaces()
        'Keep the custom-rounded login window draggable from its own surface.
        Try
            Dim dragSurfaces() As Control = {
                Me, MainLayout, LoginPanel, LoginContentLayout, HeaderPanel,
                lblTitle, lblSubtitle, CredentialHost, pnl_user, UserFieldsGrid,
                txt_id, txt_password, pnl_card_id, CardFieldsGrid, txt_card_id,
                KeypadLayout, Panel1
            }

            For Each surface As Control In dragSurfaces
                AddLoginDragSurface(surface)
            Next
        Catch ex As Exception
            ShowDetailedError(ex, "Configure Login Drag")
        End Try
    End Sub

    ''' <summary>
    ''' Removing each handler before adding it keeps one subscription per event even if this runs
    ''' again, because RemoveHandler on a handler that is not attached does nothing.
    ''' </summary>
    Private Sub AddLoginDragSurface(ByVal surface As Control)
        If surface Is Nothing OrElse surface.IsDisposed Then Return

        RemoveHandler surface.MouseDown, AddressOf LoginDrag_MouseDown
        RemoveHandler surface.MouseMove, AddressOf LoginDrag_MouseMove
        RemoveHandler surface.MouseUp, AddressOf LoginDrag_MouseUp

        AddHandler surface.MouseDown, AddressOf LoginDrag_MouseDown
        AddHandler surface.MouseMove, AddressOf LoginDrag_MouseMove
        AddHandler surface.MouseUp, AddressOf LoginDrag_MouseUp
    End Sub

    ''' <summary>
    ''' Drags only with the left button and only in the Normal window state, since moving a
    ''' maximised or minimised window by Location makes no sense. Capturing the mouse on the sender
    ''' keeps MouseMove arriving when the pointer outruns the control.
    ''' </summary>
    Private Sub LoginDrag_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            If e.Button <> MouseButtons.Left OrElse Me.WindowState <> FormWindowState.Normal Then Return

            _loginDragActive = True
            ' Cursor.Position is in screen coordinates, unlike e.Location which is relative to
            ' whichever child raised the event; this makes the offset the same whichever surface
            ' started the drag.
            _loginDragStartCursor = Cursor.Position
            _loginDragStartLocation = Me.Location

            Dim surface As Control = TryCast(sender, Control)
            If surface IsNot Nothing Then
                surface.Capture = True
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Login Drag Start")
        End Try
    End Sub

    ''' <summary>
    ''' If a MouseMove arrives without the left button held (for example, the release happened
    ''' outside a captured control), the drag ends instead of following a loose pointer.
    ''' </summary>
    Private Sub LoginDrag_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            If Not _loginDragActive Then Return

            If e.Button <> MouseButtons.Left Then
                EndLoginDrag(sender)
                Return
            End If

            Dim currentCursor As Point = Cursor.Position
            Dim deltaX As Integer = currentCursor.X - _loginDragStartCursor.X
            Dim deltaY As Integer = currentCursor.Y - _loginDragStartCursor.Y
            ' Example: start cursor (500,300) and start location (200,100); with the cursor now at
            ' (530,290) the offset is (30,-10), so the window moves to (230,90).
            Dim nextLocation As New Point(_loginDragStartLocation.X + deltaX, _loginDragStartLocation.Y + deltaY)

            ' Setting Location only when it differs avoids move and layout work on events where
            ' the pointer did not change position.
            If nextLocation <> Me.Location Then
                Me.Location = nextLocation
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Login Drag Move")
        End Try
    End Sub

    ''' <summary>
    ''' Only a left-button release ends the drag, which matches the button that started it in
    ''' LoginDrag_MouseDown.
    ''' </summary>
    Private Sub LoginDrag_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            If e.Button = MouseButtons.Left Then
                EndLoginDrag(sender)
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Login Drag End")
        End Try
    End Sub

    ''' <summary>
    ''' Releases capture on the sender and on the form, so later mouse input goes to the control
    ''' under the pointer again.
    ''' </summary>
    Private Sub EndLoginDrag(ByVal sender As Object)
        _loginDragActive = False

        Dim surface As Control = TryCast(sender, Control)
        If surface IsNot Nothing Then
            surface.Capture = False
        End If

        Me.Capture = False
    End Sub

    ''' <summary>
    ''' The user grid gets two rows (ID, then password) and the card grid gets one row. The grids
    ''' must be configured before fields are placed, because MountLoginCredentialField clamps the
    ''' row index to the grid's RowCount.
    ''' </summary>
    Private Sub EnsureLoginCredentialFieldsMounted()
        Try
            ConfigureLoginCredentialGrid(UserFieldsGrid, 2)
            MountLoginCredentialField(UserFieldsGrid, txt_id, 0)
            MountLoginCredentialField(UserFieldsGrid, txt_password, 1)

            ConfigureLoginCredentialGrid(CardFieldsGrid, 1)
            MountLoginCredentialField(CardFieldsGrid, txt_card_id, 0)
        Catch ex As Exception
            ShowDetailedError(ex, "Mount Login Inputs")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the rows as equal percentage heights; with rowCount 2 each row takes 50%. A
    ''' rowCount of zero or less is raised to one row at 100%.
    ''' </summary>
    Private Sub ConfigureLoginCredentialGrid(ByVal grid As MaxBootstrapWinFormsControls.usrBsFormGrid, ByVal rowCount As Integer)
        If grid Is Nothing OrElse grid.IsDisposed OrElse grid.GridPanel Is Nothing Then Return

        Dim gridPanel = grid.GridPanel
        ' Layout is suspended while rows are rebuilt, and ResumeLayout(False) in Finally resumes
        ' it without forcing an immediate pass; the pass comes with the next layout event.
        gridPanel.SuspendLayout()
        Try
            gridPanel.AutoSize = False
            gridPanel.Dock = DockStyle.Fill
            gridPanel.Margin = New Padding(0)
            gridPanel.Padding = New Padding(0)
            gridPanel.RowStyles.Clear()
            gridPanel.RowCount = Math.Max(1, rowCount)
            For rowIndex = 0 To gridPanel.RowCount - 1
                gridPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F / gridPanel.RowCount))
            Next
        Finally
            gridPanel.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Places a field in column 0 of the given grid row. The row is clamped into range: with
    ''' RowCount 2, an index of 5 becomes 1 and an index of -1 becomes 0.
    ''' </summary>
    Private Sub MountLoginCredentialField(ByVal grid As MaxBootstrapWinFormsControls.usrBsFormGrid,
                                          ByVal field As MaxBootstrapWinFormsControls.usrBsTextField,
                                          ByVal rowIndex As Integer)
        If grid Is Nothing OrElse grid.IsDisposed OrElse grid.GridPanel Is Nothing Then Return
        If field Is Nothing OrElse field.IsDisposed Then Return

        Dim gridPanel = grid.GridPanel
        Dim safeRow As Integer = Math.Max(0, Math.Min(rowIndex, Math.Max(0, gridPanel.RowCount - 1)))
        gridPanel.SuspendLayout()

        Try
            ' A field already in this grid only has its cell moved. A field elsewhere is detached
            ' from its current parent first, because a control can have only one parent.
            If field.Parent IsNot gridPanel Then
                If field.Parent IsNot Nothing Then
                    field.Parent.Controls.Remove(field)
                End If
                gridPanel.Controls.Add(field, 0, safeRow)
            Else
                gridPanel.SetCellPosition(field, New TableLayoutPanelCellPosition(0, safeRow))
            End If

            ' Spanning every column lets the field fill the grid's full width, whatever column
            ' count the grid was designed with.
            gridPanel.SetColumnSpan(field, Math.Max(1, gridPanel.ColumnCount))
            field.Dock = DockStyle.Fill
            field.Margin = New Padding(0, 0, 0, 4)
            field.MinimumSize = New Size(0, 48)
            field.Visible = True
        Finally
            gridPanel.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Forces creation of the inner TextBox's window handle, because the message needs a real
    ''' handle; it is only sent on NT-family Windows. The cue text never enters the Text property,
    ''' so validation still sees an empty box.
    ''' </summary>
    Private Sub SetCueBanner(ByVal field As MaxBootstrapWinFormsControls.usrBsTextField, ByVal cueText As String)
        'Adds placeholder text visually without mixing it with real input data.
        Try
            Dim inputBox As TextBox = GetLoginTextBox(field)
            If inputBox Is Nothing OrElse inputBox.IsDisposed Then Return
            If Not inputBox.IsHandleCreated Then inputBox.CreateControl()
            If inputBox.IsHandleCreated AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SendMessage(inputBox.Handle, EM_SETCUEBANNER, IntPtr.Zero, cueText)
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Set Cue Banner")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the inner TextBox of a field, or Nothing when the field is missing or disposed;
    ''' every input helper here goes through this method.
    ''' </summary>
    Private Shared Function GetLoginTextBox(ByVal field As MaxBootstrapWinFormsControls.usrBsTextField) As TextBox
        If field Is Nothing OrElse field.IsDisposed Then Return Nothing
        Return field.TextBoxControl
    End Function

    ''' <summary>
    ''' Returns False without moving focus when the inner box cannot take focus, such as when its
    ''' panel is hidden; callers ignore the result.
    ''' </summary>
    Private Function FocusLoginField(ByVal field As MaxBootstrapWinFormsControls.usrBsTextField) As Boolean
        Dim inputBox As TextBox = GetLoginTextBox(field)
        If inputBox Is Nothing OrElse Not inputBox.CanFocus Then Return False
        Return inputBox.Focus()
    End Function

    ''' <summary>
    ''' Unlike FocusLoginField, this skips the CanFocus check and calls Select and then Focus; it is
    ''' used from the deferred mode switch in login_Shown.
    ''' </summary>
    Private Sub SelectLoginField(ByVal field As MaxBootstrapWinFormsControls.usrBsTextField)
        Dim inputBox As TextBox = GetLoginTextBox(field)
        If inputBox Is Nothing Then Return
        inputBox.Select()
        inputBox.Focus()
    End Sub

    ''' <summary>
    ''' Hooks the inner TextBoxes rather than the field containers: KeyDown maps Enter to the login
    ''' button, and GotFocus records which box the keypad should type into.
    ''' </summary>
    Private Sub ConfigureLoginInputEvents()
        'Makes Enter act like the login button from the login inputs.
        Try
            Dim loginInputs() As TextBox = {
                GetLoginTextBox(txt_id),
                GetLoginTextBox(txt_password),
                GetLoginTextBox(txt_card_id)
            }

            For Each loginInput As TextBox In loginInputs
                If loginInput Is Nothing OrElse loginInput.IsDisposed Then Continue For

                RemoveHandler loginInput.GotFocus, AddressOf LoginInput_GotFocus
                RemoveHandler loginInput.KeyDown, AddressOf LoginInput_KeyDown
                AddHandler loginInput.GotFocus, AddressOf LoginInput_GotFocus
                AddHandler loginInput.KeyDown, AddressOf LoginInput_KeyDown
            Next
        Catch ex As Exception
            ShowDetailedError(ex, "Configure Login Inputs")
        End Try
    End Sub

    ''' <summary>
    ''' The radius argument is used as the arc's bounding-box size, so it acts as a diameter; a
    ''' value of 18 gives 18-by-18 corner arcs, a 9-pixel visual radius. Returns Nothing on failure,
    ''' which UpdateWindowRegion checks.
    ''' </summary>
    Private Function DrawRoundRect(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal radius As Single) As GraphicsPath
        Try
            Dim gp As New GraphicsPath
            gp.StartFigure()
            gp.AddArc(x, y, radius, radius, 180, 90)
            gp.AddArc(x + width - radius, y, radius, radius, 270, 90)
            gp.AddArc(x + width - radius, y + height - radius, radius, radius, 0, 90)
            gp.AddArc(x, y + height - radius, radius, radius, 90, 90)
            gp.CloseFigure()
            Return gp
        Catch ex As Exception
            ShowDetailedError(ex, "Draw Round Rect")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The FlatAppearance hover colours are set, and the same colours are then passed to
    ''' ConfigurePaintButton, which takes over drawing; the owner-drawn hover and pressed states
    ''' therefore match the flat ones.
    ''' </summary>
    Private Sub ConfigureCheckUpdateButton()
        Try
            If btnCheckUpdate Is Nothing OrElse btnCheckUpdate.IsDisposed Then Return
            StyleCommandButton(btnCheckUpdate, LoginSoftSurfaceColor, LoginTextColor, LoginBorderColor)
            btnCheckUpdate.Image = My.Resources.Resources.login_update_check_24
            btnCheckUpdate.ImageAlign = ContentAlignment.MiddleLeft
            btnCheckUpdate.TextAlign = ContentAlignment.MiddleCenter
            btnCheckUpdate.TextImageRelation = TextImageRelation.ImageBeforeText
            btnCheckUpdate.FlatAppearance.MouseOverBackColor = Color.FromArgb(235, 244, 248)
            btnCheckUpdate.FlatAppearance.MouseDownBackColor = Color.FromArgb(220, 235, 241)
            btnCheckUpdate.Padding = New Padding(10, 0, 10, 0)
            ConfigurePaintButton(btnCheckUpdate, LoginSoftSurfaceColor, LoginTextColor, LoginBorderColor, Color.FromArgb(235, 244, 248), Color.FromArgb(220, 235, 241), 8, 22)
        Catch ex As Exception
            ShowDetailedError(ex, "Configure Update Button")
        End Try
    End Sub

    ''' <summary>
    ''' Runs once from Load, after the fields are mounted. The responsive button layout comes last
    ''' because it sizes Button1 and Button2, which were restyled just before it.
    ''' </summary>
    Private Sub ApplyModernLoginStyle()
        Try
            BackColor = LoginBackgroundColor
            Me.Font = New Font("Tahoma", 9.75F, FontStyle.Regular)
            If LoginPanel IsNot Nothing Then LoginPanel.BackColor = LoginSurfaceColor
            If Panel1 IsNot Nothing Then Panel1.BackColor = LoginSurfaceColor
            If lblTitle IsNot Nothing Then
                lblTitle.ForeColor = LoginTextColor
                lblTitle.Font = New Font("Tahoma", 20.0F, FontStyle.Bold)
            End If
            If lblSubtitle IsNot Nothing Then
                lblSubtitle.ForeColor = LoginMutedTextColor
                lblSubtitle.Font = New Font("Tahoma", 9.0F, FontStyle.Regular)
            End If
            StyleBootstrapFieldGrid(UserFieldsGrid)
            StyleBootstrapFieldGrid(CardFieldsGrid)
            If lbl_version IsNot Nothing Then
                lbl_version.ForeColor = LoginMutedTextColor
                lbl_version.Font = New Font("Tahoma", 8.5F, FontStyle.Regular)
            End If
            ' Restyles parts of the splash control so it matches the login palette when it covers
            ' the form.
            If UserSplash1.SplashFallbackLayout IsNot Nothing Then UserSplash1.SplashFallbackLayout.BackColor = LoginSurfaceColor
            If UserSplash1.lbl_zatca IsNot Nothing Then
                UserSplash1.lbl_zatca.ForeColor = LoginTextColor
                UserSplash1.lbl_zatca.Font = New Font("Tahoma", 10.0F, FontStyle.Regular)
            End If
            If UserSplash1.LinkLabel1 IsNot Nothing Then
                UserSplash1.LinkLabel1.LinkColor = LoginPrimaryColor
                UserSplash1.LinkLabel1.ActiveLinkColor = LoginPrimaryHoverColor
                UserSplash1.LinkLabel1.VisitedLinkColor = LoginPrimaryColor
            End If
            ' Both the password and the card ID are masked.
            StyleTextField(txt_id, "User ID", False)
            StyleTextField(txt_password, "Password", True)
            StyleTextField(txt_card_id, "Card ID", True)
            ConfigureLoginFieldAccessibility()
            StyleModeButtons()
            ' Button1 is the primary login action and Button2 is the cancel action drawn with
            ' danger-coloured text. Their margins of 6 on the facing sides add up to the 12-pixel
            ' gap used in ApplyResponsiveLoginLayout.
            StyleCommandButton(Button1, LoginPrimaryColor, Color.White, LoginPrimaryColor)
            StyleCommandButton(Button2, LoginSoftSurfaceColor, LoginDangerColor, Color.FromArgb(248, 180, 180))
            If Button1 IsNot Nothing Then
                Button1.Margin = New Padding(6, 0, 0, 0)
                Button1.Padding = New Padding(12, 0, 12, 0)
                Button1.TextAlign = ContentAlignment.MiddleCenter
                Button1.ImageAlign = ContentAlignment.MiddleLeft
                Button1.FlatAppearance.MouseOverBackColor = LoginPrimaryHoverColor
                Button1.FlatAppearance.MouseDownBackColor = Color.FromArgb(8, 81, 96)
                Button1.AccessibleName = "Login"
                ConfigurePaintButton(Button1, LoginPrimaryColor, Color.White, LoginPrimaryColor, LoginPrimaryHoverColor, Color.FromArgb(8, 81, 96), 8, 22)
            End If
            If Button2 IsNot Nothing Then
                Button2.Margin = New Padding(0, 0, 6, 0)
                Button2.Padding = New Padding(12, 0, 12, 0)
                Button2.TextAlign = ContentAlignment.MiddleCenter
                Button2.ImageAlign = ContentAlignment.MiddleLeft
                Button2.FlatAppearance.MouseOverBackColor = Color.FromArgb(254, 226, 226)
                Button2.FlatAppearance.MouseDownBackColor = Color.FromArgb(254, 202, 202)
                Button2.AccessibleName = "Cancel login"
                ConfigurePaintButton(Button2, LoginSoftSurfaceColor, LoginDangerColor, Color.FromArgb(248, 180, 180), Color.FromArgb(254, 226, 226), Color.FromArgb(254, 202, 202), 8, 22)
            End If
            ' Sets the accessible name that screen readers announce for the image-and-text update
            ' button.
            If btnCheckUpdate IsNot Nothing Then btnCheckUpdate.AccessibleName = "Check for updates"
            StyleKeypadButtons()
            UpdateKeypadButtonSizes()
            ApplyResponsiveLoginLayout()
        Catch ex As Exception
            ShowDetailedError(ex, "Apply Login Style")
        End Try
    End Sub

    ''' <summary>
    ''' TabStop is turned off on the grid container so Tab moves straight into the text fields.
    ''' </summary>
    Private Sub StyleBootstrapFieldGrid(ByVal grid As MaxBootstrapWinFormsControls.usrBsFormGrid)
        If grid Is Nothing OrElse grid.IsDisposed Then Return
        grid.BackColor = LoginSurfaceColor
        grid.Font = New Font("Tahoma", 9.0F, FontStyle.Regular)
        grid.TabStop = False
        If grid.GridPanel IsNot Nothing Then
            grid.GridPanel.AutoSize = False
            grid.GridPanel.BackColor = LoginSurfaceColor
            grid.GridPanel.Dock = DockStyle.Fill
            grid.GridPanel.Padding = New Padding(0)
            grid.GridPanel.Margin = New Padding(0)
        End If
    End Sub

    ''' <summary>
    ''' The same accessible name goes on both the container and its inner TextBox, so assistive
    ''' tools report it whichever of the two has focus.
    ''' </summary>
    Private Sub ConfigureLoginFieldAccessibility()
        Dim idInput As TextBox = GetLoginTextBox(txt_id)
        If idInput IsNot Nothing Then
            txt_id.AccessibleName = "User ID"
            idInput.AccessibleName = "User ID"
            idInput.AccessibleDescription = "Enter the login user ID"
        End If
        Dim passwordInput As TextBox = GetLoginTextBox(txt_password)
        If passwordInput IsNot Nothing Then
            txt_password.AccessibleName = "Password"
            passwordInput.AccessibleName = "Password"
            passwordInput.AccessibleDescription = "Enter the login password"
        End If
        Dim cardInput As TextBox = GetLoginTextBox(txt_card_id)
        If cardInput IsNot Nothing Then
            txt_card_id.AccessibleName = "Card ID"
            cardInput.AccessibleName = "Card ID"
            cardInput.AccessibleDescription = "Scan or enter the card ID"
        End If
    End Sub

    ''' <summary>
    ''' The caption and masking go on the container, while the inner TextBox gets a larger 13pt font
    ''' than the caption's 9pt. The method returns early if the inner box is missing, after the
    ''' container is already styled.
    ''' </summary>
    Private Sub StyleTextField(ByVal field As MaxBootstrapWinFormsControls.usrBsTextField, ByVal caption As String, ByVal usePasswordChar As Boolean)
        If field Is Nothing OrElse field.IsDisposed Then Return
        field.BackColor = LoginSurfaceColor
        field.Caption = caption
        field.UseSystemPasswordChar = usePasswordChar
        field.Font = New Font("Tahoma", 9.0F, FontStyle.Regular)
        Dim inputBox As TextBox = GetLoginTextBox(field)
        If inputBox Is Nothing Then Return
        inputBox.BorderStyle = BorderStyle.FixedSingle
        inputBox.BackColor = Color.White
        inputBox.ForeColor = LoginTextColor
        inputBox.Font = New Font("Tahoma", 13.0F, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Called again from both CheckedChanged handlers, so the selected mode's colours follow the
    ''' selection.
    ''' </summary>
    Private Sub StyleModeButtons()
        Try
            StyleModeButton(rd_user)
            StyleModeButton(rd_card)
        Catch ex As Exception
            ShowDetailedError(ex, "Style Login Mode")
        End Try
    End Sub

    ''' <summary>
    ''' All colours depend on Checked at the time of the call: the selected button is filled with
    ''' the primary colour and white text, and the other gets the soft background and a grey border.
    ''' </summary>
    Private Sub StyleModeButton(ByVal modeButton As RadioButton)
        If modeButton Is Nothing OrElse modeButton.IsDisposed Then Return
        modeButton.FlatStyle = FlatStyle.Flat
        modeButton.FlatAppearance.BorderSize = 1
        modeButton.FlatAppearance.BorderColor = If(modeButton.Checked, LoginPrimaryColor, LoginBorderColor)
        modeButton.FlatAppearance.CheckedBackColor = LoginPrimaryColor
        modeButton.FlatAppearance.MouseOverBackColor = If(modeButton.Checked, LoginPrimaryHoverColor, Color.FromArgb(235, 244, 248))
        modeButton.FlatAppearance.MouseDownBackColor = If(modeButton.Checked, LoginPrimaryHoverColor, Color.FromArgb(220, 235, 241))
        modeButton.BackColor = If(modeButton.Checked, LoginPrimaryColor, Color.FromArgb(237, 243, 248))
        modeButton.ForeColor = If(modeButton.Checked, Color.White, LoginTextColor)
        modeButton.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
        modeButton.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Baseline flat styling. For Button1, Button2 and the update button, ConfigurePaintButton
    ''' later replaces the drawing with the owner-drawn rounded version.
    ''' </summary>
    Private Sub StyleCommandButton(ByVal commandButton As Button, ByVal background As Color, ByVal foreground As Color, ByVal border As Color)
        If commandButton Is Nothing OrElse commandButton.IsDisposed Then Return
        commandButton.FlatStyle = FlatStyle.Flat
        commandButton.UseVisualStyleBackColor = False
        commandButton.BackColor = background
        commandButton.ForeColor = foreground
        commandButton.Font = New Font("Tahoma", 10.0F, FontStyle.Bold)
        commandButton.FlatAppearance.BorderSize = 0
        commandButton.FlatAppearance.BorderColor = border
        commandButton.Cursor = Cursors.Hand
        commandButton.TextImageRelation = TextImageRelation.ImageBeforeText
        commandButton.ImageAlign = ContentAlignment.MiddleLeft
        commandButton.TextAlign = ContentAlignment.MiddleCenter
    End Sub

    ''' <summary>
    ''' Styles the keypad container and each key, and hooks every key's Click to KeypadButton_Click.
    ''' </summary>
    Private Sub StyleKeypadButtons()
        If KeypadLayout Is Nothing OrElse KeypadLayout.IsDisposed Then Return
        KeypadLayout.BackColor = LoginSurfaceColor
        KeypadLayout.AccessibleName = "Login numeric keypad"
        KeypadLayout.AccessibleDescription = "Numeric keypad for entering login, password, and card ID values"
        For Each keyButton As Button In GetKeypadButtons()
            StyleKeypadButton(keyButton)
        Next
    End Sub

    ''' <summary>
    ''' Twelve keys listed in rows 7-9, 4-6 and 1-3, then 0, decimal and backspace; the order only
    ''' decides the styling sequence.
    ''' </summary>
    Private Function GetKeypadButtons() As Button()
        Return New Button() {btnKey7, btnKey8, btnKey9, btnKey4, btnKey5, btnKey6, btnKey1, btnKey2, btnKey3, btnKey0, btnKeyDecimal, btnKeyBackspace}
    End Function

    ''' <summary>
    ''' A key counts as backspace when its Tag is "Back" in any letter case, which is the same test
    ''' KeypadButton_Click uses. Other keys are named from their Tag, so Tag "7" gives "Key 7".
    ''' </summary>
    Private Sub StyleKeypadButton(ByVal keyButton As Button)
        If keyButton Is Nothing OrElse keyButton.IsDisposed Then Return
        Dim isBackspace As Boolean = String.Equals(Convert.ToString(keyButton.Tag), "Back", StringComparison.OrdinalIgnoreCase)
        keyButton.FlatStyle = FlatStyle.Flat
        keyButton.UseVisualStyleBackColor = False
        keyButton.BackColor = If(isBackspace, Color.FromArgb(255, 247, 237), LoginSurfaceColor)
        keyButton.ForeColor = If(isBackspace, Color.FromArgb(180, 83, 9), LoginTextColor)
        keyButton.FlatAppearance.BorderColor = If(isBackspace, Color.FromArgb(251, 191, 36), LoginBorderColor)
        keyButton.FlatAppearance.BorderSize = 1
        keyButton.FlatAppearance.MouseOverBackColor = If(isBackspace, Color.FromArgb(254, 243, 199), Color.FromArgb(235, 244, 248))
        keyButton.FlatAppearance.MouseDownBackColor = If(isBackspace, Color.FromArgb(253, 230, 138), Color.FromArgb(220, 235, 241))
        keyButton.Font = New Font("Tahoma", If(isBackspace, 10.0F, 16.0F), FontStyle.Bold)
        keyButton.Cursor = Cursors.Hand
        keyButton.MinimumSize = New Size(44, 36)
        keyButton.AccessibleName = If(isBackspace, "Backspace", "Key " & Convert.ToString(keyButton.Tag))
        RemoveHandler keyButton.Click, AddressOf KeypadButton_Click
        AddHandler keyButton.Click, AddressOf KeypadButton_Click
    End Sub

    ''' <summary>
    ''' The dictionary indexer replaces any earlier style for the same button, and each handler is
    ''' removed before being added, so calling this again restyles a button without adding extra
    ''' subscriptions. Invalidate makes the new style show at once.
    ''' </summary>
    Private Sub ConfigurePaintButton(ByVal paintButton As Button, ByVal normalBackColor As Color, ByVal textForeColor As Color, ByVal edgeColor As Color, ByVal hoverColor As Color, ByVal pressedColor As Color, ByVal cornerRadius As Integer, ByVal imageSize As Integer)
        If paintButton Is Nothing OrElse paintButton.IsDisposed Then Return
        _paintButtonStyles(paintButton) = New LoginPaintButtonStyle() With {
            .BackColor = normalBackColor,
            .ForeColor = textForeColor,
            .BorderColor = edgeColor,
            .HoverBackColor = hoverColor,
            .PressedBackColor = pressedColor,
            .Radius = cornerRadius,
            .IconSize = imageSize
        }
        paintButton.FlatStyle = FlatStyle.Flat
        paintButton.FlatAppearance.BorderSize = 0
        paintButton.UseVisualStyleBackColor = False
        paintButton.BackColor = normalBackColor
        paintButton.ForeColor = textForeColor
        RemoveHandler paintButton.Paint, AddressOf LoginPaintButton_Paint
        RemoveHandler paintButton.MouseEnter, AddressOf LoginPaintButton_MouseEnter
        RemoveHandler paintButton.MouseLeave, AddressOf LoginPaintButton_MouseLeave
        RemoveHandler paintButton.MouseDown, AddressOf LoginPaintButton_MouseDown
        RemoveHandler paintButton.MouseUp, AddressOf LoginPaintButton_MouseUp
        RemoveHandler paintButton.GotFocus, AddressOf LoginPaintButton_FocusChanged
        RemoveHandler paintButton.LostFocus, AddressOf LoginPaintButton_FocusChanged
        RemoveHandler paintButton.EnabledChanged, AddressOf LoginPaintButton_EnabledChanged
        AddHandler paintButton.Paint, AddressOf LoginPaintButton_Paint
        AddHandler paintButton.MouseEnter, AddressOf LoginPaintButton_MouseEnter
        AddHandler paintButton.MouseLeave, AddressOf LoginPaintButton_MouseLeave
        AddHandler paintButton.MouseDown, AddressOf LoginPaintButton_MouseDown
        AddHandler paintButton.MouseUp, AddressOf LoginPaintButton_MouseUp
        AddHandler paintButton.GotFocus, AddressOf LoginPaintButton_FocusChanged
        AddHandler paintButton.LostFocus, AddressOf LoginPaintButton_FocusChanged
        AddHandler paintButton.EnabledChanged, AddressOf LoginPaintButton_EnabledChanged
        paintButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Entering adds the button to the hover set; the repaint then uses the hover fill.
    ''' </summary>
    Private Sub LoginPaintButton_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing Then Return
        _paintButtonHover.Add(paintButton)
        paintButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Leaving clears both hover and pressed, so a button pressed and then dragged off does not
    ''' stay drawn pressed.
    ''' </summary>
    Private Sub LoginPaintButton_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing Then Return
        _paintButtonHover.Remove(paintButton)
        _paintButtonPressed.Remove(paintButton)
        paintButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Only the left button marks the pressed state, matching the buttons' Click behaviour.
    ''' </summary>
    Private Sub LoginPaintButton_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
        _paintButtonPressed.Add(paintButton)
        paintButton.Invalidate()
    End Sub

    Private Sub LoginPaintButton_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing Then Return
        _paintButtonPressed.Remove(paintButton)
        paintButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Focus changes only trigger a repaint; the paint handler reads Focused to choose the hover
    ''' fill, a thicker border and the focus rectangle.
    ''' </summary>
    Private Sub LoginPaintButton_FocusChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing Then Return
        paintButton.Invalidate()
    End Sub

    Private Sub LoginPaintButton_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing Then Return
        ' Clears the pressed state when Enabled changes, for example when Button1 is disabled
        ' during a login started by a click, so it is not drawn pressed when re-enabled.
        _paintButtonPressed.Remove(paintButton)
        paintButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Paints the whole button. Buttons with no stored style are left alone.
    ''' </summary>
    Private Sub LoginPaintButton_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim paintButton As Button = TryCast(sender, Button)
        If paintButton Is Nothing OrElse paintButton.IsDisposed Then Return
        If Not _paintButtonStyles.ContainsKey(paintButton) Then Return
        Dim style As LoginPaintButtonStyle = _paintButtonStyles(paintButton)
        ' The rectangle is one pixel smaller than the control so the border stroke stays inside
        ' it; a 120x40 button gives a 119x39 area. A zero-size button draws nothing.
        Dim area As New Rectangle(0, 0, paintButton.Width - 1, paintButton.Height - 1)
        If area.Width <= 0 OrElse area.Height <= 0 Then Return
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Clearing to the parent's back colour makes the pixels outside the rounded corners match
        ' the surface behind the button.
        e.Graphics.Clear(If(paintButton.Parent IsNot Nothing, paintButton.Parent.BackColor, LoginSurfaceColor))
        ' Fill priority is disabled grey first, then pressed, then hover or focus, then the normal
        ' colour.
        Dim fillColor As Color = style.BackColor
        If Not paintButton.Enabled Then
            fillColor = Color.FromArgb(226, 232, 240)
        ElseIf _paintButtonPressed.Contains(paintButton) Then
            fillColor = style.PressedBackColor
        ElseIf _paintButtonHover.Contains(paintButton) OrElse paintButton.Focused Then
            fillColor = style.HoverBackColor
        End If
        Using buttonPath As GraphicsPath = CreateRoundedPath(area, style.Radius)
            Using fillBrush As New SolidBrush(fillColor)
                ' Disabled buttons get the neutral border, and a focused button gets a 2-pixel
                ' border instead of 1 pixel.
                Using borderPen As New Pen(If(paintButton.Enabled, style.BorderColor, LoginBorderColor), If(paintButton.Focused, 2.0F, 1.0F))
                    e.Graphics.FillPath(fillBrush, buttonPath)
                    e.Graphics.DrawPath(borderPen, buttonPath)
                End Using
            End Using
        End Using
        DrawPaintButtonContent(paintButton, e.Graphics, area, style)
        If paintButton.Focused Then
            ' The dotted focus rectangle is inset 4 pixels so it sits inside the rounded border.
            Dim focusArea As Rectangle = Rectangle.Inflate(area, -4, -4)
            ControlPaint.DrawFocusRectangle(e.Graphics, focusArea, style.ForeColor, fillColor)
        End If
    End Sub

    ''' <summary>
    ''' Uses one of three layouts: an image alone is centred, an image with text is centred as one
    ''' group, and text alone is centred in the whole area with an ellipsis if it is too long.
    ''' </summary>
    Private Sub DrawPaintButtonContent(ByVal paintButton As Button, ByVal canvas As Graphics, ByVal area As Rectangle, ByVal style As LoginPaintButtonStyle)
        Dim caption As String = If(paintButton.Text, "")
        Dim hasText As Boolean = Not String.IsNullOrWhiteSpace(caption)
        Dim hasImage As Boolean = paintButton.Image IsNot Nothing
        Dim textColor As Color = If(paintButton.Enabled, style.ForeColor, LoginDisabledTextColor)
        Dim gap As Integer = If(hasText AndAlso hasImage, 8, 0)
        Dim iconSize As Integer = 0
        ' The icon is capped by the style size and by the area, but never drawn below 16 pixels.
        ' With IconSize 22 on a 119x39 area it stays 22; on a 30x20 area the limit min(18,12)=12
        ' is raised to 16.
        If hasImage Then iconSize = Math.Max(16, Math.Min(style.IconSize, Math.Min(area.Width - 12, area.Height - 8)))
        Dim flags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter
        ' For right-to-left buttons, right-to-left reading and right alignment are added to the
        ' text-only flags.
        If paintButton.RightToLeft = RightToLeft.Yes Then flags = flags Or TextFormatFlags.RightToLeft Or TextFormatFlags.Right
        If hasImage AndAlso Not hasText Then
            Dim iconBounds As New Rectangle(area.Left + CInt((area.Width - iconSize) / 2), area.Top + CInt((area.Height - iconSize) / 2), iconSize, iconSize)
            canvas.DrawImage(paintButton.Image, iconBounds)
        ElseIf hasImage AndAlso hasText Then
            Dim textFlags As TextFormatFlags = TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding
            If paintButton.RightToLeft = RightToLeft.Yes Then
                textFlags = textFlags Or TextFormatFlags.RightToLeft Or TextFormatFlags.Right
            Else
                textFlags = textFlags Or TextFormatFlags.Left
            End If
            Dim textSize As Size = TextRenderer.MeasureText(canvas, caption, paintButton.Font, New Size(area.Width, area.Height), textFlags)
            ' The text width is the measured width plus 2, capped by the space left after the
            ' icon, the gap and a 16-pixel allowance, and never below 4. With a 119 area, a 22
            ' icon and an 8 gap the cap is 73, so a measured width of 50 gives 52.
            Dim textWidth As Integer = Math.Min(textSize.Width + 2, Math.Max(4, area.Width - iconSize - gap - 16))
            Dim contentWidth As Integer = iconSize + gap + textWidth
            ' Continuing the example, the group is 22+8+52=82 wide, and (119-82)/2=18.5 rounds to
            ' 18 under CInt's banker's rounding, so the icon starts 18 pixels in and the text
            ' follows after the gap.
            Dim contentLeft As Integer = area.Left + CInt((area.Width - contentWidth) / 2)
            Dim imageBounds As New Rectangle(contentLeft, area.Top + CInt((area.Height - iconSize) / 2), iconSize, iconSize)
            canvas.DrawImage(paintButton.Image, imageBounds)
            Dim textBounds As New Rectangle(imageBounds.Right + gap, area.Top, textWidth, area.Height)
            TextRenderer.DrawText(canvas, caption, paintButton.Font, textBounds, textColor, textFlags)
        Else
            TextRenderer.DrawText(canvas, caption, paintButton.Font, area, textColor, flags)
        End If
    End Sub

    ''' <summary>
    ''' Unlike DrawRoundRect, the radius here is doubled into a diameter, capped at the shorter side
    ''' and kept at least 2. Radius 8 on 119x39 gives a 16-pixel diameter; radius 30 gives
    ''' min(60,39)=39, a fully rounded end.
    ''' </summary>
    Private Function CreateRoundedPath(ByVal area As Rectangle, ByVal radius As Integer) As GraphicsPath
        Dim roundedPath As New GraphicsPath()
        Dim diameter As Integer = Math.Max(2, Math.Min(radius * 2, Math.Min(area.Width, area.Height)))
        roundedPath.StartFigure()
        roundedPath.AddArc(area.Left, area.Top, diameter, diameter, 180, 90)
        roundedPath.AddArc(area.Right - diameter, area.Top, diameter, diameter, 270, 90)
        roundedPath.AddArc(area.Right - diameter, area.Bottom - diameter, diameter, diameter, 0, 90)
        roundedPath.AddArc(area.Left, area.Bottom - diameter, diameter, diameter, 90, 90)
        roundedPath.CloseFigure()
        Return roundedPath
    End Function

    ''' <summary>
    ''' Only forces a layout pass; the keypad's own layout settings decide the key sizes, and each
    ''' key keeps a minimum size of 44x36.
    ''' </summary>
    Private Sub UpdateKeypadButtonSizes()
        Try
            If KeypadLayout Is Nothing OrElse KeypadLayout.IsDisposed Then Return
            KeypadLayout.PerformLayout()
        Catch ex As Exception
            ShowDetailedError(ex, "Resize Keypad")
        End Try
    End Sub

    ''' <summary>
    ''' Splits the action row into two equal buttons with a 12-pixel gap. Width 300 gives
    ''' floor(288/2)=144 each. Width 200 gives 94, which is raised to 96 because widths under 118
    ''' are floored at 96. Height is held between 40 and 44.
    ''' </summary>
    Private Sub ApplyResponsiveLoginLayout()
        Try
            If ActionsLayout Is Nothing OrElse ActionsLayout.IsDisposed Then Return
            If Button1 Is Nothing OrElse Button1.IsDisposed Then Return
            If Button2 Is Nothing OrElse Button2.IsDisposed Then Return
            ActionsLayout.SuspendLayout()
            Dim availableWidth As Integer = Math.Max(0, ActionsLayout.ClientSize.Width)
            Dim gap As Integer = 12
            Dim buttonWidth As Integer = CInt(Math.Floor((availableWidth - gap) / 2))
            If buttonWidth < 118 Then buttonWidth = Math.Max(96, buttonWidth)
            Dim buttonHeight As Integer = Math.Max(40, Math.Min(44, ActionsLayout.ClientSize.Height))
            Button2.Margin = New Padding(0, 0, 6, 0)
            Button1.Margin = New Padding(6, 0, 0, 0)
            Button2.Size = New Size(buttonWidth, buttonHeight)
            Button1.Size = New Size(buttonWidth, buttonHeight)
            ' Wrapping is turned off so the two buttons stay on one line even when the minimum
            ' width makes them overflow.
            ActionsLayout.WrapContents = False
        Catch ex As Exception
            ShowDetailedError(ex, "Apply Login Layout")
        Finally
            If ActionsLayout IsNot Nothing AndAlso Not ActionsLayout.IsDisposed Then ActionsLayout.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the rounded outline for the current size and replaces the window Region with it, so
    ''' the window is clipped to rounded corners. The old path and region are disposed first. A zero
    ''' width or height skips the rebuild.
    ''' </summary>
    Private Sub UpdateWindowRegion()
        Try
            If Me.Width <= 0 OrElse Me.Height <= 0 Then Return
            If Rect IsNot Nothing Then
                Rect.Dispose()
                Rect = Nothing
            End If
            Rect = DrawRoundRect(0, 0, Me.Width, Me.Height, 18)
            If Rect IsNot Nothing Then
                If Me.Region IsNot Nothing Then Me.Region.Dispose()
                Me.Region = New System.Drawing.Region(Rect)
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Update Login Region")
        End Try
    End Sub

    Dim userrtype As String
    ''' <summary>
    ''' Window handle of the login TextBox that last received focus, stored as an Integer; 0 means
    ''' no input has been focused yet. It is written by LoginInput_GotFocus and read by the keypad
    ''' methods.
    ''' </summary>
    Dim txthnd As Integer
    ''' <summary>
    ''' References to the background tasks started in Load; the shown code does not await either
    ''' one.
    ''' </summary>
    Private _startupRegTask As Task 'Keeps startup registry work off the UI path.
    Private _onlineSplashTask As Task 'Online Sync

    ''' <summary>
    ''' On a thread-pool thread, creates a fixed subkey under HKLM\SOFTWARE if it is missing, then
    ''' writes the product type, startup path, process id and name, and version. The id is an
    ''' Integer, so it is stored as a DWORD. Access-denied and security errors skip the step
    ''' quietly; ConfigureAwait(False) is used because nothing after the await needs the UI thread.
    ''' </summary>
    Private Async Function SetloginregAsync() As Task 'Moves registry setup off the startup UI path.
        Await Task.Run(Sub()
                           Try
                               Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
                                   If regKey Is Nothing Then Return
                                   If regKey.OpenSubKey("Green Tech") Is Nothing Then
                                       regKey.CreateSubKey("Green Tech")
                                   End If
                               End Using

                               Using gtKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Green Tech", True)
                                   If gtKey Is Nothing Then Return
                                   gtKey.SetValue("Type", "Max Retail")
                                   gtKey.SetValue("Path", Application.StartupPath)
                                   gtKey.SetValue("ID", Process.GetCurrentProcess().Id)
                                   gtKey.SetValue("Name", Process.GetCurrentProcess().ProcessName)
                                   gtKey.SetValue("Version", Application.ProductVersion)
                               End Using
                           Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is System.Security.SecurityException
                               'Machine hive is not writable for this user; registry setup is skipped.
                           Catch ex As Exception
                               ShowDetailedError(ex, "Registry Setup")
                           End Try
                       End Sub).ConfigureAwait(False)
    End Function

    'Online Sync START:
    Private Async Function InitializeOnlineSplashAsync(ByVal ct As CancellationToken) As Task
        ' Shows the splash on top and awaits its initialisation with the form's token.
        ' ConfigureAwait(True) resumes on the UI thread, which the catch block relies on to hide
        ' the control; a cancelled run is ignored and any other failure hides the splash so it
        ' stops covering the login.
        Try
            ' Stops before touching any control if the form closed or the token was cancelled
            ' before this started.
            If ct.IsCancellationRequested OrElse Me.IsDisposed Then Return
            If Me.UserSplash1 Is Nothing OrElse Me.UserSplash1.IsDisposed Then Return

            Me.UserSplash1.Visible = True
            Me.UserSplash1.BringToFront()

            Await Me.UserSplash1.InitiateAsync(ct).ConfigureAwait(True)

        Catch tce As TaskCanceledException
            ' silently ignore
        Catch ex As Exception
            If Not Me.IsDisposed AndAlso Me.UserSplash1 IsNot Nothing AndAlso Not Me.UserSplash1.IsDisposed Then
                Me.UserSplash1.Visible = False
            End If
        End Try
    End Function
    'Online Sync END.

    Private Async Sub Form1_LoadAsync(sender As Object, e As EventArgs) Handles MyBase.Load
        'Starts the login window immediately and pushes slow work to background.
        Try
            ' Order matters: fields are mounted into their grids before styling targets them, the
            ' region is built after styling, cue banners are set after mounting because they
            ' create handles, and input events are hooked once the inner boxes exist.
            lbl_version.Text = "Version." & Application.ProductVersion.ToString()
            EnsureLoginCredentialFieldsMounted()
            ApplyModernLoginStyle()
            UpdateWindowRegion()
            SetCueBanner(txt_id, "Enter Login ID")
            SetCueBanner(txt_password, "Enter Login Password")
            SetCueBanner(txt_card_id, "Scan or enter Card ID")
            ConfigureLoginInputEvents()
            ConfigureCheckUpdateButton()
            ConfigureLoginDragSurfaces()
            FocusLoginField(txt_id)

            ' Started but not awaited, so the registry write never delays the window from
            ' appearing.
            _startupRegTask = SetloginregAsync()

            'Online Sync START:
            _onlineSplashCts = New CancellationTokenSource()
            ' The token comes from a source kept on the form, so OnFormClosed can cancel the
            ' splash work.
            _onlineSplashTask = InitializeOnlineSplashAsync(_onlineSplashCts.Token)

            ' Awaiting an already-completed task returns at once; the handler finishes
            ' synchronously.
            Await Task.CompletedTask
            'Online Sync END.
        Catch ex As Exception
            ShowDetailedError(ex, "Login Load")
        End Try

    End Sub

    ''' <summary>
    ''' Writes the running version onto this station's posmaster row, with values passed as
    ''' parameters. Only SqlException is handled here; other errors reach the catch in
    ''' Button1_Click.
    ''' </summary>
    Private Async Function UpdatePcVersionNoAsync() As Task
        Try
            Using dbCon As SqlConnection = Code.GetConnection(60)
                Dim updateQuery As String = "UPDATE posmaster SET version_no = @version WHERE pos_id = @posid"
                Using cmdselect As New SqlCommand(updateQuery, dbCon)
                    cmdselect.Parameters.AddWithValue("@version", Application.ProductVersion.ToString())
                    cmdselect.Parameters.AddWithValue("@posid", pos_id)
                    Await cmdselect.ExecuteNonQueryAsync().ConfigureAwait(False)
                End Using
            End Using
        Catch ex As SqlException
            ShowDetailedError(ex, "Update PC Version")
        End Try
    End Function

    ''' <summary>
    ''' Runs the rights query on a thread-pool thread into a local table and then refreshes the
    ''' shared dataset. An existing table is cleared and merged, with MissingSchemaAction.Add
    ''' bringing in new columns; a missing table is added as a copy. The schema check on the same
    ''' connection runs before the select.
    ''' </summary>
    Public Async Function FillUsrRightsAsync(ByVal roleCode As String) As Task

        'Loads user rights in the background so login is not blocked.
        Try
            Dim UsrRightsTable As New DataTable("PosUserRights")
            Await Task.Run(Sub()
                               Using dbCon As SqlConnection = Code.GetConnection(60)
                                   PosComplimentaryRepository.EnsureComplimentaryRightsColumnReady(dbCon)
                                   Using UsrRightCmd As New SqlCommand("SELECT * FROM PosUserRights WHERE code = @rcode", dbCon)
                                       Using UsrRightAdpt As New SqlDataAdapter(UsrRightCmd)
                                           UsrRightCmd.Parameters.AddWithValue("@rcode", roleCode)

                                           UsrRightAdpt.Fill(UsrRightsTable)
                                       End Using
                                   End Using
                               End Using
                           End Sub).ConfigureAwait(False)


            ' After ConfigureAwait(False) this continuation may run on a thread-pool thread, so
            ' the form is checked for disposal before the shared dataset is changed.
            If Me.IsDisposed Then Return
            If Code.UserDataSet.Tables.Contains("PosUserRights") Then
                Code.UserDataSet.Tables("PosUserRights").Clear()
                Code.UserDataSet.Tables("PosUserRights").Merge(UsrRightsTable, False, MissingSchemaAction.Add)
            Else
                Code.UserDataSet.Tables.Add(UsrRightsTable.Copy())
            End If
        Catch ex As SqlException
            ShowDetailedError(ex, "Fill User Rights")
        End Try

    End Function

    ''' <summary>
    ''' Validation runs before the guard is set and the button is disabled, so a validation message
    ''' never leaves the button disabled.
    ''' </summary>
    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        'Validates input before any database work.
        If _loginInProgress Then Return

        If Not Check_Values() Then Return

        _loginInProgress = True
        Button1.Enabled = False

        Try
            Using dbcon As SqlConnection = Code.GetConnection(60)
                ' A null connection shows a message and leaves through Finally, which re-enables
                ' the button.
                If dbcon Is Nothing Then
                    Code.MsgBox("Database connection failed.", MsgBoxStyle.Critical, "Login", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    Return
                End If

                ' The WHERE clause depends on the mode: user mode matches user_id and password,
                ' card mode matches card_id only. Both skip rows with delflag 'Y' (a null delflag
                ' counts as not deleted), and TOP 1 keeps a single row even if several match.
                ' lang_name comes from a subquery on the language table.
                Dim CmdStg As String = "SELECT TOP 1 user_id, user_name, user_type, lang, (SELECT language_en_name FROM hr_language_master WHERE language_master_id = lang) AS lang_name " &
                     "FROM usermast WHERE " & If(rd_user.Checked,
                     "user_id=@id AND User_PASS=@pass", "card_id=@id") & " AND ISNULL(delflag,'N')<>'Y'"

                Using PosMasterCmd As New SqlCommand(CmdStg, dbcon)
                    PosMasterCmd.CommandTimeout = 30
                    ' The ID or card value is trimmed, but the password is sent exactly as typed,
                    ' so its spaces count.
                    PosMasterCmd.Parameters.AddWithValue("@id", If(rd_user.Checked, txt_id.Text.Trim(), txt_card_id.Text.Trim()))

                    If rd_user.Checked = True Then
                        PosMasterCmd.Parameters.AddWithValue("@pass", txt_password.Text)
                    End If


                    Dim foundUser As Boolean = False
                    Dim userid As String = ""
                    Dim username As String = ""
                    Dim userrole As String = ""
                    ' These defaults (language id 1, "English") stay in place when the row's
                    ' columns are null.
                    Dim langid As Integer = 1
                    Dim language As String = "English"

                    Using reader = Await PosMasterCmd.ExecuteReaderAsync()
                        If Await reader.ReadAsync() Then
                            foundUser = True
                            userid = If(reader("user_id") Is DBNull.Value, "", reader("user_id").ToString())
                            username = If(reader("user_name") Is DBNull.Value, "", reader("user_name").ToString())
                            userrole = If(reader("user_type") Is DBNull.Value, "", reader("user_type").ToString())
                            langid = CInt(mycon.IsNull(reader("lang"), 1))
                            language = mycon.IsNull(reader("lang_name"), "English").ToString()
                        End If
                    End Using

                    ' When no row matches, the ID and password fields are cleared, focus goes back
                    ' to the ID field, and the form stays open.
                    If Not foundUser Then
                        Code.MsgBox("Incorrect Login Data", MsgBoxStyle.Critical, "Login", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        txt_id.Clear()
                        txt_password.Clear()
                        FocusLoginField(txt_id)
                        Return
                    End If

                    ' Publishes the signed-in user through module-level variables and shows the
                    ' user's language name on the main window's language button.
                    user_name = username
                    usr_id = userid
                    role = userrole
                    default_language_master_id = langid
                    Old_Program.frmfirst.btn_change_language.Text = language
                End Using

                ' Runs after the globals are set, so the rights lookup and PosRights see the new
                ' user's role; the log entry is then written on the same open connection.
                Await FillUsrRightsAsync(Code.role)
                Old_Program.PosRights()
                User_Log(dbcon, User_Logs.Login, "Login")
            End Using

            ' Runs after the login connection is disposed and opens its own connection.
            Await UpdatePcVersionNoAsync()
            ' Setting DialogResult before Close hands OK to the code that showed this form.
            DialogResult = DialogResult.OK
            Close()
            'Keeps export traffic out of login startup.
            MenuImages.StartExportFireAndForget(False, 100, 25, True)

        Catch ex As Exception
            ShowDetailedError(ex, "Login", "Login failed")
        Finally
            ' Runs on every path out of the Try, including the early returns, so later login
            ' attempts are never blocked.
            _loginInProgress = False
            Button1.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The button is disabled while the updater starts and re-enabled in Finally. Launching does
    ''' not wait for the updater to finish, so it comes back almost at once.
    ''' </summary>
    Private Async Sub btnCheckUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCheckUpdate.Click
        'Launches the updater from the login so updates can run without the main application open.
        btnCheckUpdate.Enabled = False
        Try
            LaunchExternalUpdater()
        Catch ex As Exception
            ShowDetailedError(ex, "Updates", "Check update failed")
        Finally
            btnCheckUpdate.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Checks only the active mode's fields and focuses the first empty one. If neither mode button
    ''' is checked, nothing is tested and it returns True; any exception returns False after the
    ''' error box.
    ''' </summary>
    Public Function Check_Values() As Boolean
        Try
            If rd_user.Checked Then
                If String.IsNullOrWhiteSpace(txt_id.Text) Then
                    Code.MsgBox("Please Enter User Name", "User Name", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    FocusLoginField(txt_id)
                    Return False
                End If
                If String.IsNullOrWhiteSpace(txt_password.Text) Then
                    Code.MsgBox("Please Enter Password", "Password", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    FocusLoginField(txt_password)
                    Return False
                End If
            ElseIf rd_card.Checked Then
                If String.IsNullOrWhiteSpace(txt_card_id.Text) Then
                    Code.MsgBox("Please Enter Card ID", "Login", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                    FocusLoginField(txt_card_id)
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            ShowDetailedError(ex, "Check Values")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Records the focused box's window handle so keypad presses can later find this control
    ''' through Control.FromHandle.
    ''' </summary>
    Private Sub LoginInput_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim focusedInput As TextBox = TryCast(sender, TextBox)
            If focusedInput Is Nothing Then Return
            txthnd = focusedInput.Handle.ToInt32()
        Catch ex As Exception
            ShowDetailedError(ex, "Textbox Focus")
        End Try
    End Sub

    Private Sub LoginInput_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' Enter calls the click handler directly; because it is an Async Sub this does not
            ' wait, and repeated Enter presses are stopped by _loginInProgress.
            If e.KeyCode = Keys.Enter Then Button1_Click(sender, New EventArgs())
        Catch ex As Exception
            ShowDetailedError(ex, "Textbox KeyDown")
        End Try
    End Sub

    ''' <summary>
    ''' Returns Cancel to the code that showed the dialog.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Try
            DialogResult = DialogResult.Cancel
            Close()
        Catch ex As Exception
            ShowDetailedError(ex, "Cancel Login")
        End Try
    End Sub

    ''' <summary>
    ''' Finds the updater executable and throws if it is missing. It loads the connection file if no
    ''' connection is selected yet, writes version, parent process id, connection details and paths
    ''' as JSON into a new temporary folder, and starts the updater with that file's path. Each run
    ''' uses its own GUID folder, so runs never share a context file.
    ''' </summary>
    Private Sub LaunchExternalUpdater()
        'Passes the connected SQL details so the updater starts from login before the main app exists.
        Try
            Dim updaterPath As String = ResolveUpdaterRunnerPath()
            If Not File.Exists(updaterPath) Then
                Throw New FileNotFoundException("EvteLin.exe was not found.", updaterPath)
            End If

            Dim con As GreenTechConnections.GreenTechConnection = mycon.selectedConnectionDetails
            If con Is Nothing Then
                mycon.LoadConnectionFile(Nothing)
                con = mycon.selectedConnectionDetails
            End If
            If con Is Nothing Then
                Throw New InvalidOperationException("Connection details are not available.")
            End If

            Dim json As New JavaScriptSerializer()
            Dim tempRoot As String = Path.Combine(Path.GetTempPath(), "MaxUpdater", "RunnerLauncher", Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(tempRoot)

            Dim contextPath As String = Path.Combine(tempRoot, "update-context.json")
            Dim payload As New Dictionary(Of String, Object) From {
                {"CurrentVersion", Application.ProductVersion.ToString()},
                {"ParentProcessId", Process.GetCurrentProcess().Id},
                {"Server", ValueToText(con.Server_Name)},
                {"Database", ValueToText(con.Database_Name)},
                {"UserId", ValueToText(con.User)},
                {"Password", PreserveSecret(con.Password)},
                {"ConnectionName", ValueToText(con.Connection_Name)},
                {"AppPath", ResolveApplicationPath(con)},
                {"InstallPath", ResolveInstallPath(con)}
            }

            File.WriteAllText(contextPath, json.Serialize(payload))

            Dim launchInfo As New ProcessStartInfo() With {
                .FileName = updaterPath,
                .Arguments = "--context " & QuoteArgument(contextPath),
                .UseShellExecute = True,
                .WorkingDirectory = Application.StartupPath
            }

            ' The process handle is disposed at once; this form does not wait for the updater or
            ' track it.
            Dim processHandle As Process = Process.Start(launchInfo)
            If processHandle IsNot Nothing Then processHandle.Dispose()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Looks for the updater first in the startup folder and then in its parent, returning the
    ''' first file that exists. If neither exists it returns the startup-folder path, which then
    ''' fails the existence check in LaunchExternalUpdater. At a drive root there is no parent, so
    ''' that candidate is empty and skipped.
    ''' </summary>
    Private Shared Function ResolveUpdaterRunnerPath() As String
        Try
            Dim updaterSameFolder As String = Path.Combine(Application.StartupPath, "EvteLin.exe")
            Dim parentFolder As String = String.Empty
            Dim parentDirectory As DirectoryInfo = Directory.GetParent(Application.StartupPath)
            If parentDirectory IsNot Nothing Then parentFolder = parentDirectory.FullName
            Dim updaterParentFolder As String = If(String.IsNullOrWhiteSpace(parentFolder), String.Empty, Path.Combine(parentFolder, "EvteLin.exe"))
            Dim knownDevelopmentOutput As String = "F:\Projects\Projects\Max Retail\Compile Files\86bits\EvteLin.exe"
            Dim knownDevelopmentOutputConfused As String = "F:\Projects\Projects\Max Retail\Compile Files\86bits\Confused\EvteLin.exe"
            Dim setupWizardResource As String = "F:\Projects\Projects\Max Retail\Setup Wizard\Resources\EvteLin.exe"
            Dim releaseX86 As String = "F:\Projects\Projects\Max Retail\PrisaVexUpdater\UpdaterRunner\bin\x86\Release\EvteLin.exe"
            Dim releaseX64 As String = "F:\Projects\Projects\Max Retail\PrisaVexUpdater\UpdaterRunner\bin\x64\Release\EvteLin.exe"
            Dim debugX86 As String = "F:\Projects\Projects\Max Retail\PrisaVexUpdater\UpdaterRunner\bin\x86\Debug\EvteLin.exe"
            Dim debugX64 As String = "F:\Projects\Projects\Max Retail\PrisaVexUpdater\UpdaterRunner\bin\x64\Debug\EvteLin.exe"

            Dim candidates() As String = {updaterSameFolder, updaterParentFolder}
            For Each candidate As String In candidates
                If Not String.IsNullOrWhiteSpace(candidate) AndAlso File.Exists(candidate) Then
                    Return candidate
                End If
            Next

            Return updaterSameFolder
        Catch
            Return Path.Combine(Application.StartupPath, "EvteLin.exe")
        End Try
    End Function

    ''' <summary>
    ''' A saved App_Path may name the executable itself or its folder. For a folder, it looks for a
    ''' file with the running executable's name inside it. Any other case, including no saved path,
    ''' falls back to the running executable.
    ''' </summary>
    Private Shared Function ResolveApplicationPath(ByVal con As GreenTechConnections.GreenTechConnection) As String
        Try
            If con IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(con.App_Path) Then
                Dim savedPath As String = con.App_Path.Trim()
                If File.Exists(savedPath) Then
                    Return savedPath
                End If

                If Directory.Exists(savedPath) Then
                    Dim exeInFolder As String = Path.Combine(savedPath, Path.GetFileName(Application.ExecutablePath))
                    If File.Exists(exeInFolder) Then
                        Return exeInFolder
                    End If
                End If
            End If

            Return Application.ExecutablePath
        Catch ex As Exception
            ShowDetailedError(ex, "Resolve Application Path")
            Return Application.ExecutablePath
        End Try
    End Function

    ''' <summary>
    ''' Returns the folder of the resolved application file, or the startup folder if that file does
    ''' not exist.
    ''' </summary>
    Private Shared Function ResolveInstallPath(ByVal con As GreenTechConnections.GreenTechConnection) As String
        Try
            Dim appPath As String = ResolveApplicationPath(con)
            If File.Exists(appPath) Then Return Path.GetDirectoryName(appPath)
            If Directory.Exists(appPath) Then Return appPath
            Return Application.StartupPath
        Catch ex As Exception
            ShowDetailedError(ex, "Resolve Install Path")
            Return Application.StartupPath
        End Try
    End Function

    ''' <summary>
    ''' Wraps the value in double quotes and doubles any quote inside it, so a temp path with spaces
    ''' stays a single command-line argument; a blank value becomes a pair of empty quotes.
    ''' </summary>
    Private Shared Function QuoteArgument(ByVal value As String) As String
        Try
            If String.IsNullOrWhiteSpace(value) Then Return """"""
            Return """" & value.Replace("""", """""") & """"
        Catch ex As Exception
            ShowDetailedError(ex, "Quote Argument")
            Return """"""
        End Try
    End Function

    ''' <summary>
    ''' Adds "caption: value" to the list only when the trimmed value is not blank.
    ''' </summary>
    Private Shared Sub AddDetailLine(ByVal lines As List(Of String), ByVal caption As String, ByVal value As String)
        Try
            Dim detailText As String = ValueToText(value)
            If String.IsNullOrWhiteSpace(detailText) Then Return
            lines.Add(caption & ": " & detailText)
        Catch ex As Exception
            ShowDetailedError(ex, "Add Detail Line")
        End Try
    End Sub

    ''' <summary>
    ''' Turns &lt;br&gt; into a line break and &lt;/p&gt; into a blank line, replaces other tags
    ''' with a space, decodes entities, then collapses runs of spaces and tabs while keeping line
    ''' breaks. "&lt;p&gt;A&amp;amp;B&lt;/p&gt;" becomes "A&amp;B" once the trailing breaks are
    ''' trimmed.
    ''' </summary>
    Private Shared Function HtmlToPlainText(ByVal value As String) As String
        Try
            Dim plainText As String = ValueToText(value)
            If String.IsNullOrWhiteSpace(plainText) Then Return ""

            plainText = Regex.Replace(plainText, "<br\s*/?>", Environment.NewLine, RegexOptions.IgnoreCase)
            plainText = Regex.Replace(plainText, "</p\s*>", Environment.NewLine & Environment.NewLine, RegexOptions.IgnoreCase)
            plainText = Regex.Replace(plainText, "<[^>]+>", " ")
            plainText = WebUtility.HtmlDecode(plainText)
            Return Regex.Replace(plainText, "[ \t]+", " ").Trim()
        Catch ex As Exception
            ShowDetailedError(ex, "Html To Plain Text")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Null and DBNull become an empty string; anything else is converted to text and trimmed.
    ''' </summary>
    Private Shared Function ValueToText(ByVal value As Object) As String
        Try
            If value Is Nothing OrElse value Is DBNull.Value Then Return ""
            Return value.ToString().Trim()
        Catch ex As Exception
            ShowDetailedError(ex, "Value To Text")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Handles null and DBNull like ValueToText but does not trim, so leading and trailing spaces
    ''' in the value are kept.
    ''' </summary>
    Private Shared Function PreserveSecret(ByVal value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then Return ""
        Return value.ToString()
    End Function

    ''' <summary>
    ''' Keypad text goes through real keystrokes: the stored handle is resolved to its control,
    ''' focused, and sent keys, so the text lands at the caret with normal input handling. Nothing
    ''' happens before any input has been focused (txthnd 0) or if the handle no longer maps to a
    ''' control.
    ''' </summary>
    Sub write(value As Object)
        Try
            If txthnd > 0 Then
                Dim c = Control.FromHandle(CType(txthnd, IntPtr))
                If c Is Nothing Then
                    Exit Sub
                End If
                c.Focus()
                My.Computer.Keyboard.SendKeys(value.ToString)
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Write Keypad Input")
        End Try
    End Sub

    ''' <summary>
    ''' The key's Tag decides the action: "Back" sends a backspace, "." goes through the duplicate
    ''' check, and any other non-empty Tag is typed as is.
    ''' </summary>
    Private Sub KeypadButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim keyButton As Button = TryCast(sender, Button)
            If keyButton Is Nothing Then Return

            Dim value As String = Convert.ToString(keyButton.Tag)
            If String.Equals(value, "Back", StringComparison.OrdinalIgnoreCase) Then
                SendBackspaceKeypadInput()
            ElseIf String.Equals(value, ".", StringComparison.Ordinal) Then
                WriteDecimalKeypadInput()
            ElseIf Not String.IsNullOrEmpty(value) Then
                write(value)
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Keypad Input")
        End Try
    End Sub

    ''' <summary>
    ''' With txthnd still 0, Control.FromHandle finds no control and the method returns without
    ''' sending anything.
    ''' </summary>
    Private Sub SendBackspaceKeypadInput()
        Try
            Dim c = Control.FromHandle(CType(txthnd, IntPtr))
            If c Is Nothing Then Return
            c.Focus()
            SendKeys.Send("{BACKSPACE}")
        Catch ex As Exception
            ShowDetailedError(ex, "Backspace Keypad Input")
        End Try
    End Sub

    ''' <summary>
    ''' Types "." only when the target box has none yet: "12" becomes "12.", while a press on "12.5"
    ''' is ignored.
    ''' </summary>
    Private Sub WriteDecimalKeypadInput()
        'Blocks duplicate decimals.
        Try
            Dim c = Control.FromHandle(CType(txthnd, IntPtr))
            If c Is Nothing Then Return
            If c.Text.IndexOf(".") = -1 Then
                write(".")
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Decimal Keypad Input")
        End Try
    End Sub
    ''' <summary>
    ''' Unchecking one mode button raises its own CheckedChanged too, so each handler only shows or
    ''' hides its own panel. Both then restyle the two mode buttons.
    ''' </summary>
    Private Sub rd_user_CheckedChanged(sender As Object, e As EventArgs) Handles rd_user.CheckedChanged
        If rd_user.Checked = True Then
            pnl_user.Visible = True
            pnl_user.BringToFront()
            FocusLoginField(txt_id)
        Else
            pnl_user.Visible = False
        End If
        StyleModeButtons()
    End Sub
    Private Sub rd_card_CheckedChanged(sender As Object, e As EventArgs) Handles rd_card.CheckedChanged
        If rd_card.Checked = True Then
            pnl_card_id.Visible = True
            pnl_card_id.BringToFront()
            FocusLoginField(txt_card_id)
        Else
            pnl_card_id.Visible = False
        End If
        StyleModeButtons()
    End Sub
    ''' <summary>
    ''' Reads the station's default mode from the first Posmaster row, defaulting to user mode when
    ''' the value is null, and applies it through BeginInvoke so the selection runs after Shown
    ''' processing and is not overridden by activation. An unrecognised value leaves the current
    ''' mode as it is.
    ''' </summary>
    Private Sub login_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Restores the default login mode on a fresh login.
        Try
            Dim capturedMode As String = mycon.IsNull(PosDataSet.Tables("Posmaster").Rows(0)("default_login_mode"), "User ID And Password").ToString()
            Me.BeginInvoke(Sub()
                               Select Case capturedMode
                                   Case "User ID And Password"
                                       Me.rd_user.Checked = True
                                       Me.SelectLoginField(Me.txt_id)
                                   Case "Card ID"
                                       Me.rd_card.Checked = True
                                       Me.SelectLoginField(Me.txt_card_id)
                               End Select
                           End Sub)
        Catch ex As Exception
            ShowDetailedError(ex, "Login Shown")
        End Try
    End Sub

    ''' <summary>
    ''' The base handler runs first so the new size is in place before the region, the keypad and
    ''' the action buttons are recalculated from it.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        'Keeps rounded region, responsive buttons, and keypad sizing in sync with resize events.
        Try
            MyBase.OnResize(e)
            UpdateWindowRegion()
            UpdateKeypadButtonSizes()
            ApplyResponsiveLoginLayout()
        Catch ex As Exception
            ShowDetailedError(ex, "Login Resize")
        End Try
    End Sub

    Private Sub KeypadLayout_Resize(sender As Object, e As EventArgs) Handles KeypadLayout.Resize
        UpdateKeypadButtonSizes()
    End Sub

    Private Sub ActionsLayout_Resize(sender As Object, e As EventArgs) Handles ActionsLayout.Resize
        ApplyResponsiveLoginLayout()
    End Sub

    ''' <summary>
    ''' Draws a 2-pixel border along the same path that clips the window, so the outer half of the
    ''' stroke is cut off and a thin rounded edge remains.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        'Draws the clipped form edge for a clean application look.
        Try
            MyBase.OnPaint(e)

            If Rect IsNot Nothing Then
                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                Using outlinePen As New Pen(LoginBorderColor, 2)
                    e.Graphics.DrawPath(outlinePen, Rect)
                End Using
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "On Paint")
        End Try
    End Sub

    Private Sub txt_id_TextChanged(sender As Object, e As EventArgs) Handles txt_id.TextChanged

    End Sub

    ''' <summary>
    ''' The splash work is cancelled before cleanup, and the window outline is disposed before the
    ''' base handler raises FormClosed.
    ''' </summary>
    Protected Overrides Sub OnFormClosed(e As System.Windows.Forms.FormClosedEventArgs)
        'Online Sync START:
        Try
            If _onlineSplashCts IsNot Nothing Then
                _onlineSplashCts.Cancel()
                _onlineSplashCts.Dispose()
                _onlineSplashCts = Nothing
            End If
        Catch ex As Exception
            ShowDetailedError(ex, "Form Closed")
        End Try
        'Online Sync END.

        Try
            If Rect IsNot Nothing Then
                Rect.Dispose()
                Rect = Nothing
            End If

            MyBase.OnFormClosed(e)
        Catch ex As Exception
            ShowDetailedError(ex, "Form Closed Cleanup")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the vendor website through OpenExternalUrl.
    ''' </summary>
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        Try
            OpenExternalUrl("https://www.vendor-portal.example")
        Catch ex As Exception
            ShowDetailedError(ex, "Open Website")
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            OpenExternalUrl("https://www.vendor-portal.example")
        Catch ex As Exception
            ShowDetailedError(ex, "Open Website Link")
        End Try
    End Sub

    ''' <summary>
    ''' Starts the URL with the shell on a thread-pool thread so the click returns at once. A
    ''' failure is sent back to the UI thread with BeginInvoke, and the method name is passed to the
    ''' error box explicitly.
    ''' </summary>
    Private Sub OpenExternalUrl(ByVal url As String)
        'Opens browser work in the background so login click response stays immediate.
        Task.Run(Sub()
                     Try
                         Process.Start(New ProcessStartInfo(url) With {.UseShellExecute = True})
                     Catch ex As Exception
                         If Not Me.IsDisposed Then BeginInvoke(New MethodInvoker(Sub() ShowDetailedError(ex, "Open Website", Nothing, "OpenExternalUrl")))
                     End Try
                 End Sub)
    End Sub

End Class
