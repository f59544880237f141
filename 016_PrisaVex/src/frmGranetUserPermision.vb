' A modal dialog that checks whether a user holds one permission code, identified either by user
' ID and password or by card ID. When the form is shown it loads the permission's English or
' Arabic name into the label and starts in user mode. The radio buttons swap the visible panel,
' and an on-screen keypad types into the remembered text box of that panel. Button1 clears the
' authorized user, runs the check for the selected mode, and closes with OK only on success, so a
' caller should read AuthorizedUserId and AuthorizedUserName after an OK result.
Imports System.Data.SqlClient

Public Class frmGranetUserPermision
    Public Property PermisionCode As Integer
    ''' <summary>
    ''' Filled only when a check grants the right; it is cleared to Nothing at the start of each
    ''' login attempt, on denial, and on error.
    ''' </summary>
    Public Property AuthorizedUserId As String
    Public Property AuthorizedUserName As String
    ''' <summary>
    ''' Last text box that received focus; stays Nothing until one is entered, and GetActiveTextBox
    ''' falls back to a default in that case.
    ''' </summary>
    Private _activeTextBox As TextBox
    Public Sub New(_PermisionCode As Integer)
        InitializeComponent()
        PermisionCode = _PermisionCode
    End Sub

    ''' <summary>
    ''' Runs once the form is displayed, so the label can be loaded and focus can go to a visible
    ''' txt_id; the panel setup repeats what rd_user_CheckedChanged does in case the radio was
    ''' already checked and no change event fires.
    ''' </summary>
    Private Sub frmGranetUserPermision_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            LoadPermissionName()
            rd_user.Checked = True
            pnl_user.Visible = True
            pnl_card_id.Visible = False
            txt_id.Focus()
        Catch ex As Exception
            Code.MsgBox("frmGranetUserPermision_Shown: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' ===== Load permission name for label =====
    Private Sub LoadPermissionName()

        ' If GetConnection returns Nothing or a closed connection, the label is left unchanged and
        ' no message is shown.
        Using cn As SqlConnection = GetConnection(60)
            Try
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return
                Using cmd As New SqlCommand("SELECT id, en_name, ar_name, module_code FROM sys_user_right_master WITH (NOLOCK) WHERE id = @id", cn)
                    cmd.CommandType = CommandType.Text
                    ' A timeout of 0 lets the query wait without limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = PermisionCode

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        If rdr.Read() Then
                            ' TryCast of a DBNull value gives Nothing, so a NULL column becomes ""
                            ' before Trim instead of raising an error.
                            Dim enName As String = If(TryCast(rdr("en_name"), String), "").Trim()
                            Dim arName As String = If(TryCast(rdr("ar_name"), String), "").Trim()
                            Dim moduleCode As String = If(TryCast(rdr("module_code"), String), "").Trim()
                            Dim displayName As String = enName
                            ' Any language other than English shows ar_name, which may be an empty
                            ' string if that column is NULL.
                            If (Selected_language = LanriDex.LanriDex.Language.English) Then
                                lblPermisionName.Text = enName
                            Else
                                lblPermisionName.Text = arName
                            End If

                        Else
                            ' Fallback when no row matches; for example, code 12 shows "Permission
                            ' 12".
                            lblPermisionName.Text = "Permission " & PermisionCode.ToString()
                        End If
                    End Using
                End Using
            Catch ex As Exception
                Code.MsgBox("LoadPermissionName: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            End Try
        End Using
    End Sub

    ' ===== Auth type toggle =====
    Private Sub rd_user_CheckedChanged(sender As Object, e As EventArgs) Handles rd_user.CheckedChanged
        ' Both radio handlers fire on a toggle, once for the button being cleared and once for the
        ' one being set; only the checked one changes panels and focus.
        Try
            If rd_user.Checked Then
                pnl_user.Visible = True
                pnl_card_id.Visible = False
                txt_id.Focus()
            End If
        Catch ex As Exception
            Code.MsgBox("rd_user_CheckedChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub rd_card_CheckedChanged(sender As Object, e As EventArgs) Handles rd_card.CheckedChanged
        Try
            ' Card mode hides the ID/password panel, so only txt_card_id is used for input and
            ' validation.
            If rd_card.Checked Then
                pnl_user.Visible = False
                pnl_card_id.Visible = True
                txt_card_id.Focus()
            End If
        Catch ex As Exception
            Code.MsgBox("rd_card_CheckedChanged: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    ' ===== Keyboard focus tracking =====
    Private Sub txt_id_Enter(sender As Object, e As EventArgs) Handles txt_id.Enter
        ' Keypad buttons are clicked after a text box loses focus, so the last entered box is
        ' stored here for the keypad to use.
        _activeTextBox = txt_id
    End Sub

    Private Sub txt_password_Enter(sender As Object, e As EventArgs) Handles txt_password.Enter
        _activeTextBox = txt_password
    End Sub

    Private Sub txt_card_id_Enter(sender As Object, e As EventArgs) Handles txt_card_id.Enter
        _activeTextBox = txt_card_id
    End Sub

    Private Function GetActiveTextBox() As TextBox
        Try
            ' Returns the remembered box only if it belongs to the panel of the current mode.
            ' Otherwise it returns txt_password in user mode and txt_card_id in card mode, so a
            ' box in the hidden panel never gets keypad input.
            If rd_user.Checked Then
                If _activeTextBox Is txt_id OrElse _activeTextBox Is txt_password Then Return _activeTextBox
                Return txt_password
            Else
                If _activeTextBox Is txt_card_id Then Return _activeTextBox
                Return txt_card_id
            End If
        Catch ex As Exception
            Code.MsgBox("GetActiveTextBox: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return Nothing
        End Try
    End Function

    ' ===== Numeric keypad =====
    Private Sub KeyButton_Click(sender As Object, e As EventArgs) Handles n7.Click, n8.Click, n9.Click,
                                                                           n4.Click, n5.Click, n6.Click,
                                                                           n1.Click, n2.Click, n3.Click,
                                                                           n0.Click, ncom.Click
        Try
            ' The button's own caption is inserted, whether a digit or whatever ncom shows.
            Dim tb As TextBox = GetActiveTextBox()
            If tb Is Nothing Then Return
            Dim btn As Button = TryCast(sender, Button)
            If btn Is Nothing Then Return
            Dim val As String = btn.Text
            ' Replaces any selection at the caret and then moves the caret to the end. For
            ' example, "12" with the caret at 1 and pressing 5 gives "152", with the caret at 3.
            tb.SelectedText = val
            tb.SelectionStart = tb.TextLength
        Catch ex As Exception
            Code.MsgBox("KeyButton_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub nb_Click(sender As Object, e As EventArgs) Handles nb.Click
        Try
            Dim tb As TextBox = GetActiveTextBox()
            If tb Is Nothing Then Return
            ' Backspace removes the single character before the caret and ignores any selection
            ' length. For example, "1234" with the caret at 2 becomes "134" with the caret at 1.
            ' The caret is restored because assigning Text resets it. Nothing happens when the
            ' caret is at 0.
            If tb.SelectionStart > 0 AndAlso tb.TextLength > 0 Then
                Dim pos As Integer = tb.SelectionStart
                tb.Text = tb.Text.Remove(pos - 1, 1)
                tb.SelectionStart = Math.Max(0, pos - 1)
            End If
        Catch ex As Exception
            Code.MsgBox("nb_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function ValidatePermissionByUser() As Boolean
        Try
            Dim userId As String = txt_id.Text.Trim()
            Dim userPass As String = txt_password.Text.Trim()
            ' Both fields must be non-blank after trimming before the database is queried.
            If userId = "" OrElse userPass = "" Then
                Code.MsgBox("Please enter user ID and password.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False
                ' The batch always returns exactly one row. If no user matches, @roll_code stays
                ' NULL and the row has HasRight 0 with NULL id and name. Otherwise HasRight is 1
                ' only if sys_user_right links the user's User_Type to the permission.
                Using cmd As New SqlCommand("DECLARE @roll_code VARCHAR(50),
        @user_id  VARCHAR(50),
        @user_name NVARCHAR(200);

SELECT TOP (1)
    @user_id = USER_ID,
    @user_name = USER_NAME,
    @roll_code = User_Type
FROM UserMast WITH (NOLOCK)
WHERE USER_ID = @userid
  AND User_Pass = @password;

IF @roll_code IS NULL
BEGIN
    SELECT CAST(0 AS BIT) AS HasRight, @user_id AS UserID, @user_name AS UserName;
    RETURN;
END

IF EXISTS (SELECT 1
           FROM sys_user_right WITH (NOLOCK)
           WHERE roll_code = @roll_code
             AND user_right_id = @PermisionCode)
    SELECT CAST(1 AS BIT) AS HasRight, @user_id AS UserID, @user_name AS UserName;
ELSE
    SELECT CAST(0 AS BIT) AS HasRight, @user_id AS UserID, @user_name AS UserName;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    ' The ID is sent trimmed, while the password is sent as typed, so leading or
                    ' trailing spaces in the password take part in the match.
                    cmd.Parameters.Add("@userid", SqlDbType.VarChar, 50).Value = userId
                    cmd.Parameters.Add("@password", SqlDbType.VarChar, 100).Value = txt_password.Text
                    cmd.Parameters.Add("@PermisionCode", SqlDbType.Int).Value = PermisionCode

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        ' Stays False when no row is read or HasRight is NULL.
                        Dim hasRight As Boolean = False
                        If rdr.Read() Then
                            If Not Convert.IsDBNull(rdr("HasRight")) Then
                                hasRight = Convert.ToBoolean(rdr("HasRight"))
                            End If
                            If hasRight Then
                                ' DBNull is not Nothing, so the If keeps it, and Convert.ToString
                                ' turns DBNull into "".
                                AuthorizedUserId = Convert.ToString(If(rdr("UserID"), "")).Trim()
                                AuthorizedUserName = Convert.ToString(If(rdr("UserName"), "")).Trim()
                            Else
                                AuthorizedUserId = Nothing
                                AuthorizedUserName = Nothing
                            End If
                        End If
                        ' The same message covers wrong credentials and a missing right, because
                        ' the batch returns HasRight 0 for both.
                        If Not hasRight Then
                            Code.MsgBox("Access denied for this permission.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        End If
                        ' Returning inside the Using blocks still disposes the reader, the command
                        ' and the connection.
                        Return hasRight
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("ValidatePermissionByUser: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            ' Clears the authorized user so that a failed query never leaves a previous identity
            ' in place.
            AuthorizedUserId = Nothing
            AuthorizedUserName = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as ValidatePermissionByUser, but the user is found by Card_ID alone, with no
    ''' password.
    ''' </summary>
    Private Function ValidatePermissionByCard() As Boolean
        Try
            Dim cardId As String = txt_card_id.Text.Trim()
            If cardId = "" Then
                Code.MsgBox("Please scan/enter Card ID.", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            Using cn As SqlConnection = GetConnection(60)
                If cn Is Nothing OrElse cn.State <> ConnectionState.Open Then Return False
                ' Same single-row batch as the user check, keyed on Card_ID; if several users
                ' share a card, TOP (1) picks an arbitrary one.
                Using cmd As New SqlCommand("DECLARE @roll_code VARCHAR(50),
        @user_id  VARCHAR(50),
        @user_name NVARCHAR(200);

SELECT TOP (1)
    @user_id = USER_ID,
    @user_name = USER_NAME,
    @roll_code = User_Type
FROM UserMast WITH (NOLOCK)
WHERE Card_ID = @card_id;

IF @roll_code IS NULL
BEGIN
    SELECT CAST(0 AS BIT) AS HasRight, @user_id AS UserID, @user_name AS UserName;
    RETURN;
END

IF EXISTS (SELECT 1
           FROM sys_user_right WITH (NOLOCK)
           WHERE roll_code = @roll_code
             AND user_right_id = @PermisionCode)
    SELECT CAST(1 AS BIT) AS HasRight, @user_id AS UserID, @user_name AS UserName;
ELSE
    SELECT CAST(0 AS BIT) AS HasRight, @user_id AS UserID, @user_name AS UserName;", cn)
                    cmd.CommandType = CommandType.Text
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@card_id", SqlDbType.VarChar, 50).Value = cardId
                    cmd.Parameters.Add("@PermisionCode", SqlDbType.Int).Value = PermisionCode

                    Using rdr As SqlDataReader = cmd.ExecuteReader()
                        Dim hasRight As Boolean = False
                        If rdr.Read() Then
                            If Not Convert.IsDBNull(rdr("HasRight")) Then
                                hasRight = Convert.ToBoolean(rdr("HasRight"))
                            End If
                            If hasRight Then
                                AuthorizedUserId = Convert.ToString(If(rdr("UserID"), "")).Trim()
                                AuthorizedUserName = Convert.ToString(If(rdr("UserName"), "")).Trim()
                            Else
                                AuthorizedUserId = Nothing
                                AuthorizedUserName = Nothing
                            End If
                        End If
                        If Not hasRight Then
                            Code.MsgBox("Access denied for this permission (Card).", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                        End If
                        Return hasRight
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Code.MsgBox("ValidatePermissionByCard: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            AuthorizedUserId = Nothing
            AuthorizedUserName = Nothing
            Return False
        End Try
    End Function

    ' ===== Login / Cancel =====
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            ' Resets first so that a denied or failed attempt leaves no stale user for the caller.
            AuthorizedUserId = Nothing
            AuthorizedUserName = Nothing

            Dim hasRight As Boolean
            ' The mode is taken from rd_user; anything else is treated as card mode.
            If rd_user.Checked Then
                hasRight = ValidatePermissionByUser()
            Else
                hasRight = ValidatePermissionByCard()
            End If
            ' On denial the form stays open, so the user can correct the input and try again.
            If hasRight Then
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            Code.MsgBox("Button1_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Cancel result with the authorized user left as it was, which is Nothing unless a
            ' check succeeded earlier in this form's life.
            DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Code.MsgBox("Button2_Click: " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
