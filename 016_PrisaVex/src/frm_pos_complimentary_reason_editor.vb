' Dialog form for adding or editing one POS complimentary reason. The constructor's code argument
' sets the mode: a blank or Nothing code opens an empty editor, while any other code is loaded
' through PosComplimentaryRepository when the form loads. If that load fails, the form cancels and
' closes. Save checks the English name, builds a PosComplimentaryReason from the controls and the
' stored code, and passes it to the repository with the current user id. Callers read
' DialogResult: OK after a successful save, Cancel otherwise.
Imports System.ComponentModel
Imports MaxBootstrapWinFormsControls

Public Class frm_pos_complimentary_reason_editor

    ''' <summary>
    ''' Fixed at construction; an empty value means a new reason, and Save sends it as the reason's
    ''' code.
    ''' </summary>
    Private editorReasonCode As String = ""

    Public Sub New()
        InitializeComponent()
        AddHandler btnSave.Click, AddressOf btnSave_Click
        AddHandler btnClose.Click, AddressOf btnClose_Click
    End Sub

    Public Sub New(ByVal reasonCode As String)
        Me.New()
        ' Nothing and whitespace-only codes both become "", which selects add mode.
        editorReasonCode = If(reasonCode, "").Trim()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Skips repository access while the form is shown in the Visual Studio designer.
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then Return

        If editorReasonCode = "" Then
            ClearEditor()
        Else
            If Not LoadReasonForEdit(editorReasonCode) Then
                ' Cancel tells the caller nothing was edited when the reason is missing or loading
                ' threw.
                DialogResult = DialogResult.Cancel
                Close()
            End If
        End If
    End Sub

    Private Sub ClearEditor()
        ' The code box is read-only in both modes, so users never type a code.
        _txtCode.ReadOnly = True
        _txtCode.Clear()
        _txtEnName.Clear()
        _txtArName.Clear()
        _chkDescription.Checked = False
        _chkApproval.Checked = False
        _chkInactive.Checked = False
        _numSort.Value = 0D
        _txtEnName.TextBoxControl.Focus()
    End Sub

    Private Function LoadReasonForEdit(ByVal reasonCode As String) As Boolean
        Try
            Dim row As PosComplimentaryReason = PosComplimentaryRepository.LoadReason(reasonCode)
            If row Is Nothing Then
                MsgBox("Selected complimentary reason was not found.", MsgBoxStyle.Exclamation, "POS Complimentary Reasons", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False
            End If

            _txtCode.Text = row.ReasonCode
            _txtCode.ReadOnly = True
            _txtEnName.Text = row.ReasonEnName
            _txtArName.Text = row.ReasonArName
            _chkDescription.Checked = row.RequiresDescription
            _chkApproval.Checked = row.RequiresManagerApproval
            _chkInactive.Checked = row.Inactive
            ' Clamps the stored sort order into the control's range, because assigning a value
            ' outside Minimum..Maximum would throw; with a range of 0 to 999, a stored -3 shows as
            ' 0.
            _numSort.Value = Math.Max(_numSort.Minimum, Math.Min(_numSort.Maximum, CDec(row.SortOrder)))
            _txtEnName.TextBoxControl.Focus()
            Return True
        Catch ex As Exception
            MsgBox("Loading complimentary reason failed: " & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        Try
            Dim message As String = ""
            If Not ValidateEditor(message) Then
                MsgBox(message, MsgBoxStyle.Exclamation, "POS Complimentary Reasons", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return
            End If

            Dim reason As New PosComplimentaryReason()
            ' Comes from the constructor argument, not the code box, so a new reason is saved with
            ' an empty code.
            reason.ReasonCode = editorReasonCode
            reason.ReasonEnName = _txtEnName.Text
            reason.ReasonArName = _txtArName.Text
            reason.RequiresDescription = _chkDescription.Checked
            reason.RequiresManagerApproval = _chkApproval.Checked
            reason.Inactive = _chkInactive.Checked
            reason.SortOrder = Convert.ToInt32(_numSort.Value)

            PosComplimentaryRepository.SaveReason(reason, Code.usr_id)
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ' A failed save leaves the dialog open with its entries intact so the user can retry.
            MsgBox("Saving complimentary reason failed: " & ex.Message, Text, MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Function ValidateEditor(ByRef message As String) As Boolean
        message = ""

        ' Only the English name is required, and whitespace alone counts as empty.
        If _txtEnName.Text.Trim() = "" Then
            message = "English reason name is required."
            _txtEnName.TextBoxControl.Focus()
            Return False
        End If

        Return True
    End Function

    Private Sub btnClose_Click(sender As Object, e As EventArgs)
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
